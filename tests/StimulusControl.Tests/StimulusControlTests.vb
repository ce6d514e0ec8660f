' Each test names its own devices, so the stand-in drivers' device state of one test is not seen by another.
Public Class StimulusControlTests

    Private Shared Function WriteStimulus(ByVal sBody As String) As String
        Dim sPath As String = Path.Combine(Path.GetTempPath(), "h6stim-" & Guid.NewGuid().ToString("N") & ".xml")
        File.WriteAllText(sPath, "<?xml version=""1.0"" encoding=""utf-8""?><Stimulus>" & sBody & "</Stimulus>")
        Return sPath
    End Function

    Private Shared Function Block4110(ByVal sName As String, ByVal bEnabled As Boolean, ByVal sDevice As String) As String
        Return "<" & sName & " Enabled=""" & bEnabled.ToString & """ ConnectionString=""" & sDevice & """ PostDelay=""0""><Channels>" &
               "<Channel0 Enabled=""True"" Mode=""DC Voltage"" Volts=""5.0000"" Amps=""0.5000"" VoltageRange=""6"" CurrentRange=""1"" Sense="""" />" &
               "<Channel1 Enabled=""False"" Mode=""DC Current"" Volts=""12.0000"" Amps=""0.0100"" VoltageRange=""20"" CurrentRange=""0.020"" Sense=""Remote"" />" &
               "<Channel2 Enabled=""True"" Mode=""DC Voltage"" Volts=""-3.00000"" Amps=""0.2000"" VoltageRange=""20"" CurrentRange=""1"" Sense=""Local"" />" &
               "</Channels></" & sName & ">"
    End Function

    Private Shared Function Block6541(ByVal bEnabled As Boolean, ByVal sDevice As String, ByVal sWaveform As String) As String
        Return "<NIPXI6541 Enabled=""" & bEnabled.ToString & """ ConnectionString=""" & sDevice & """ PostDelay=""0"" Waveform=""" & sWaveform & """ OutputLevel=""3.3"" Continuous=""True"" Channel32=""True""><Ports>" &
               "<Port0 Static=""True"" Bit7=""True"" Bit6=""False"" Bit5=""False"" Bit4=""False"" Bit3=""False"" Bit2=""False"" Bit1=""False"" Bit0=""True"" />" &
               "<Port1 Static=""False"" Bit7=""True"" Bit6=""True"" Bit5=""True"" Bit4=""True"" Bit3=""True"" Bit2=""True"" Bit1=""True"" Bit0=""True"" />" &
               "<Port2 Static=""True"" Bit7=""False"" Bit6=""False"" Bit5=""False"" Bit4=""False"" Bit3=""False"" Bit2=""False"" Bit1=""True"" Bit0=""False"" />" &
               "<Port3 Static=""False"" Bit7=""False"" Bit6=""False"" Bit5=""False"" Bit4=""False"" Bit3=""False"" Bit2=""False"" Bit1=""False"" Bit0=""False"" />" &
               "<PortPFI Static=""True"" Bit3=""True"" Bit2=""False"" Bit1=""False"" Bit0=""True"" />" &
               "</Ports></NIPXI6541>"
    End Function

    Private Shared Function Block5412(ByVal bEnabled As Boolean, ByVal sDevice As String) As String
        Return "<NIPXI5412 Enabled=""" & bEnabled.ToString & """ ConnectionString=""" & sDevice & """ PostDelay=""0"" WaveformFile="""" Trigger=""Continuous"" RefClock=""Internal"" SampleClock=""Automatic"" PFI0=""Sample Clock"" PFI1=""None"">" &
               "<Channels><Channel0 Channel=""0"" Enabled=""True"" Type=""Square"" Frequency=""2500"" Amplitude=""2"" StartPhase=""90"" DCOffset=""0.5"" OutputImpedance=""75"" /></Channels></NIPXI5412>"
    End Function

    Private Shared Function DCPowerOutput(ByVal sDevice As String, ByVal sChannel As String) As Boolean
        Using dc As niDCPower = niDCPower.InitializeWithChannels(sDevice, "0,1,2", False, "")
            Dim bOn As Boolean
            dc.GetAttributeViBoolean(sChannel, niDCPower.AttrOutputEnabled, bOn)
            Return bOn
        End Using
    End Function

    <Fact>
    Public Sub ActivateThenDeactivate_SwitchesEveryEnabledInstrument()
        Dim sHwsFile As String = Path.GetTempFileName()
        File.WriteAllBytes(sHwsFile, New Byte(399) {})
        Dim sFile As String = WriteStimulus(Block4110("NIPXI4110_1", True, "DC1-a") & Block4110("NIPXI4110_2", True, "DC2-a") & Block6541(True, "HS-a", sHwsFile) & Block5412(True, "FG-a"))
        Dim sc As New StimulusControl.StimulusControl

        Assert.Equal(StimulusControl.StimulusControl.ErrorCodes.NoError, sc.ActivateFile(sFile))

        ' PXI-4110: channel 0 and 2 on at their levels, channel 1 off as its block says.
        Assert.True(DCPowerOutput("DC1-a", "0"))
        Assert.False(DCPowerOutput("DC1-a", "1"))
        Assert.True(DCPowerOutput("DC2-a", "2"))
        Using dc As niDCPower = niDCPower.InitializeWithChannels("DC1-a", "0,1,2", False, "")
            Dim dVolts As Double
            dc.GetAttributeViReal64("2", niDCPower.AttrVoltageLevel, dVolts)
            Assert.Equal(-3.0, dVolts)
        End Using
        ' PXI-6541: static port bits (P0 bit 7 and 0, P2 bit 1) and PFI bits written; the waveform runs continuously.
        Using hs As niHSDIO = niHSDIO.InitGenerationSession("HS-a", False, False, "")
            Dim uData As UInteger
            hs.ReadStaticU32(uData)
            Assert.Equal(&H20081UI, uData)
            hs.ReadStaticPFIU32(uData)
            Assert.Equal(&H9UI, uData)
            Dim bDone As Boolean
            hs.IsDone(bDone)
            Assert.False(bDone)
        End Using
        ' PXI-5412: square wave at 2.5 kHz, 75 ohm, output on and generating.
        Using fg As New niFgen("FG-a", False, False)
            Assert.True(fg.GetBoolean(niFgenProperties.OutputEnabled, "0"))
            Assert.Equal(niFgenConstants.WfmSquare, fg.GetInt32(niFgenProperties.FuncWaveform, "0"))
            Assert.Equal(2500.0, fg.GetDouble(niFgenProperties.FuncFrequency, "0"))
            Assert.Equal(75.0, fg.GetDouble(niFgenProperties.OutputImpedance, "0"))
            Dim iState As Integer
            fg.GetHardwareState(iState)
            Assert.Equal(1, iState)
        End Using

        ' ZenmeLia deactivates with the very file it activated.
        Assert.Equal(StimulusControl.StimulusControl.ErrorCodes.NoError, sc.DeactivateFile(sFile))
        Assert.False(DCPowerOutput("DC1-a", "0"))
        Assert.False(DCPowerOutput("DC2-a", "2"))
        Using hs As niHSDIO = niHSDIO.InitGenerationSession("HS-a", False, False, "")
            Dim uData As UInteger
            hs.ReadStaticU32(uData)
            Assert.Equal(0UI, uData)
            hs.ReadStaticPFIU32(uData)
            Assert.Equal(0UI, uData)
        End Using
        Using fg As New niFgen("FG-a", False, False)
            Assert.False(fg.GetBoolean(niFgenProperties.OutputEnabled, "0"))
        End Using
        File.Delete(sFile)
        File.Delete(sHwsFile)
    End Sub

    <Fact>
    Public Sub DisabledInstrument_IsNotActivated_ButIsSwitchedOffByDeactivate()
        Dim sc As New StimulusControl.StimulusControl
        Dim sOn As String = WriteStimulus(Block4110("NIPXI4110_1", True, "DC1-b"))
        Dim sOff As String = WriteStimulus(Block4110("NIPXI4110_1", False, "DC1-b") & Block5412(False, "FG-b"))

        Assert.Equal(StimulusControl.StimulusControl.ErrorCodes.NoError, sc.ActivateFile(sOff))
        Using fg As New niFgen("FG-b", False, False)
            Dim iState As Integer
            fg.GetHardwareState(iState)
            Assert.Equal(0, iState)
        End Using

        Assert.Equal(StimulusControl.StimulusControl.ErrorCodes.NoError, sc.ActivateFile(sOn))
        Assert.True(DCPowerOutput("DC1-b", "0"))
        ' The Stimulus program deactivates with Enabled written False.
        Assert.Equal(StimulusControl.StimulusControl.ErrorCodes.NoError, sc.DeactivateFile(sOff))
        Assert.False(DCPowerOutput("DC1-b", "0"))
    End Sub

    <Fact>
    Public Sub MissingOrUnreadableFile_ReturnsFileErrors()
        Dim sc As New StimulusControl.StimulusControl
        Dim sMissing As String = Path.Combine(Path.GetTempPath(), "no-such-stimulus.xml")
        Assert.Equal(StimulusControl.StimulusControl.ErrorCodes.FileNotFound, sc.ActivateFile(sMissing))
        Assert.Contains("not found", sc.ErrorMessage(StimulusControl.StimulusControl.ErrorCodes.FileNotFound))

        Dim sBroken As String = Path.GetTempFileName()
        File.WriteAllText(sBroken, "<Stimulus><NIPXI5412")
        Assert.Equal(StimulusControl.StimulusControl.ErrorCodes.FileInvalid, sc.DeactivateFile(sBroken))
        File.Delete(sBroken)
    End Sub

    <Fact>
    Public Sub DriverError_StopsWithTheInstrumentsCodeAndTheDriversText()
        Dim sc As New StimulusControl.StimulusControl
        ' An enabled supply with no connection string: the driver finds no resource.
        Dim sNoDevice As String = WriteStimulus(Block4110("NIPXI4110_2", True, ""))
        Assert.Equal(StimulusControl.StimulusControl.ErrorCodes.NIPXI4110Error, sc.ActivateFile(sNoDevice))
        Assert.Contains("Resource not found", sc.ErrorMessage(StimulusControl.StimulusControl.ErrorCodes.NIPXI4110Error))

        ' A waveform file that is not there: the pattern generator refuses it and later blocks are not reached.
        Dim sNoWaveform As String = WriteStimulus(Block6541(True, "HS-c", "/nonexistent/pattern.hws") & Block5412(True, "FG-c"))
        Assert.Equal(StimulusControl.StimulusControl.ErrorCodes.NIPXI6541Error, sc.ActivateFile(sNoWaveform))
        Assert.Contains("Waveform file could not be opened", sc.ErrorMessage(StimulusControl.StimulusControl.ErrorCodes.NIPXI6541Error))
        Using fg As New niFgen("FG-c", False, False)
            Assert.False(fg.GetBoolean(niFgenProperties.OutputEnabled, "0"))
        End Using
    End Sub

End Class
