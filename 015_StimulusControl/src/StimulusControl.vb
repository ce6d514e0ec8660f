''' <summary>
''' Switches the stimulus instruments described by a stimulus XML file (as the Stimulus program
''' writes it): the two PXI-4110 supplies through niDCPower, the PXI-6541 pattern generator through
''' niHSDIO and the PXI-5412 waveform generator through niFgen. ActivateFile configures every
''' enabled instrument block and switches its outputs on; DeactivateFile switches the outputs of
''' every instrument block of the file off. After each instrument the block's PostDelay
''' (milliseconds) is waited. Sessions opened by ActivateFile stay open until DeactivateFile.
''' </summary>
Public Class StimulusControl

    ''' <summary>
    ''' Result of ActivateFile and DeactivateFile; 0 is success. ErrorMessage gives the text.
    ''' </summary>
    Public Enum ErrorCodes
        ''' <summary>
        ''' Codes 3 to 5 are picked in SwitchFile from the instrument element's name, and
        ''' ErrorMessage turns each code into text.
        ''' </summary>
        NoError = 0
        FileNotFound = 1
        FileInvalid = 2
        NIPXI4110Error = 3
        NIPXI6541Error = 4
        NIPXI5412Error = 5
    End Enum

    ' Generation repeat modes of the pattern generator.
    Private Const HSDIO_Finite As Int32 = 0
    ''' <summary>
    ''' Passed to ConfigureGenerationRepeat; the port block's Continuous attribute chooses between
    ''' this value and HSDIO_Finite.
    ''' </summary>
    Private Const HSDIO_Continuous As Int32 = 1
    ' The name under which the pattern generator keeps the waveform of the file.
    Private Const HSDIO_WaveformName As String = "StimulusWaveform"

    ' Open driver sessions by instrument element name, from ActivateFile to DeactivateFile.
    Private mSessions As New Dictionary(Of String, IDisposable)
    ' Driver text of the last failure, shown by ErrorMessage after the instrument's name.
    Private msLastError As String = ""

    ''' <summary>
    ''' Each enabled instrument's session is left open in mSessions after this call. Calling it
    ''' again for the same element closes the old session before opening a new one.
    ''' </summary>
    Public Function ActivateFile(ByVal sFilePath As String) As ErrorCodes
        Return SwitchFile(sFilePath, True)
    End Function

    ''' <summary>
    ''' Uses the session left by ActivateFile when there is one; otherwise it opens a fresh session
    ''' from the connection string. In both cases the session is closed afterwards.
    ''' </summary>
    Public Function DeactivateFile(ByVal sFilePath As String) As ErrorCodes
        Return SwitchFile(sFilePath, False)
    End Function

    ''' <summary>
    ''' Appends msLastError, which the most recent SwitchFile call filled in. A code outside the
    ''' enum, such as 9, gives "Unknown error 9.".
    ''' </summary>
    Public Function ErrorMessage(ByVal Code As ErrorCodes) As String
        Select Case Code
            Case ErrorCodes.NoError
                Return "No error."
            Case ErrorCodes.FileNotFound
                Return "The stimulus file was not found." & vbCrLf & msLastError
            Case ErrorCodes.FileInvalid
                Return "The stimulus file could not be read." & vbCrLf & msLastError
            Case ErrorCodes.NIPXI4110Error
                Return "NI PXI-4110 error." & vbCrLf & msLastError
            Case ErrorCodes.NIPXI6541Error
                Return "NI PXI-6541 error." & vbCrLf & msLastError
            Case ErrorCodes.NIPXI5412Error
                Return "NI PXI-5412 error." & vbCrLf & msLastError
        End Select
        Return "Unknown error " & CInt(Code).ToString & "."
    End Function

    ''' <summary>
    ''' Reads the file and walks its instrument elements in file order. The first failing
    ''' instrument ends the walk with its code.
    ''' </summary>
    Private Function SwitchFile(ByVal sFilePath As String, ByVal bActivate As Boolean) As ErrorCodes
        Dim xDoc As New XmlDocument
        ' Cleared at the start so that an earlier failure's text is never shown for this call.
        msLastError = ""
        If Not System.IO.File.Exists(sFilePath) Then
            ' For a missing file the detail text is the path itself.
            msLastError = sFilePath
            Return ErrorCodes.FileNotFound
        End If
        Try
            xDoc.Load(sFilePath)
        Catch ex As Exception
            msLastError = ex.Message
            Return ErrorCodes.FileInvalid
        End Try
        ' This path returns FileInvalid with msLastError left empty.
        If xDoc.DocumentElement Is Nothing Then Return ErrorCodes.FileInvalid

        ' File order decides the switching order and when each PostDelay wait happens.
        For Each xnInstrument As XmlNode In xDoc.DocumentElement.ChildNodes
            ' Comments, whitespace and other non-element nodes are skipped.
            If Not TypeOf xnInstrument Is XmlElement Then Continue For
            Dim xeInstrument As XmlElement = CType(xnInstrument, XmlElement)
            Dim Code As ErrorCodes
            ' Both supply elements share one error code. Elements with any other name are ignored
            ' without error.
            Select Case xeInstrument.Name
                Case "NIPXI4110_1", "NIPXI4110_2"
                    Code = ErrorCodes.NIPXI4110Error
                Case "NIPXI6541"
                    Code = ErrorCodes.NIPXI6541Error
                Case "NIPXI5412"
                    Code = ErrorCodes.NIPXI5412Error
                Case Else
                    Continue For
            End Select
            ' Activation takes only the enabled blocks. Deactivation switches off every block that
            ' names a device, because the Stimulus program writes its deactivation files with
            ' Enabled False and ZenmeLia deactivates with the file it activated.
            If bActivate And Not AttrBool(xeInstrument, "Enabled") Then Continue For
            ' During deactivation a block is skipped only when it has no ConnectionString and no
            ' session is open under its name. Such a block could be neither reused nor reopened.
            ' Example: an element with an empty ConnectionString but a session left by
            ' ActivateFile is still switched off.
            If Not bActivate And xeInstrument.GetAttribute("ConnectionString") = "" And Not mSessions.ContainsKey(xeInstrument.Name) Then Continue For
            Try
                Select Case Code
                    Case ErrorCodes.NIPXI4110Error
                        If bActivate Then Activate4110(xeInstrument) Else Deactivate4110(xeInstrument)
                    Case ErrorCodes.NIPXI6541Error
                        If bActivate Then Activate6541(xeInstrument) Else Deactivate6541(xeInstrument)
                    Case ErrorCodes.NIPXI5412Error
                        If bActivate Then Activate5412(xeInstrument) Else Deactivate5412(xeInstrument)
                End Select
            Catch ex As Exception
                ' Builds the detail text as the element name, then the connection string, then the
                ' driver's message.
                msLastError = xeInstrument.Name & " " & xeInstrument.GetAttribute("ConnectionString") & ": " & ex.Message
                ' Drops the failing instrument's session, even if it was only half-configured.
                ' Instruments handled earlier in this walk stay as they were switched, and their
                ' sessions stay open.
                CloseSession(xeInstrument.Name)
                ' Returning here leaves all later elements of the file unprocessed.
                Return Code
            End Try
            ' Val reads the leading number and gives 0 for an empty or non-numeric attribute, so
            ' no wait happens. Example: "12.7" becomes 12.7, and CInt rounds it to a 13 ms sleep.
            Dim dDelay As Double = Val(xeInstrument.GetAttribute("PostDelay"))
            If dDelay > 0 Then System.Threading.Thread.Sleep(CInt(dDelay))
        Next
        Return ErrorCodes.NoError
    End Function

#Region "NI PXI-4110"

    Private Sub Activate4110(ByVal xeInstrument As XmlElement)
        ' Closes any session still open under this element's name before the new one replaces it
        ' in mSessions.
        CloseSession(xeInstrument.Name)
        ' Every session opens all three channels, whatever Channels child elements the file holds.
        Dim dcPower As niDCPower = niDCPower.InitializeWithChannels(xeInstrument.GetAttribute("ConnectionString"), "0,1,2", False, "")
        ' Stored before configuration begins, so a failing configure call leaves a session that
        ' SwitchFile's catch can close.
        mSessions(xeInstrument.Name) = dcPower
        Dim xeChannels As XmlNode = xeInstrument.SelectSingleNode("Channels")
        If xeChannels IsNot Nothing Then
            For Each xnChannel As XmlNode In xeChannels.ChildNodes
                If Not TypeOf xnChannel Is XmlElement Then Continue For
                Dim xeChannel As XmlElement = CType(xnChannel, XmlElement)
                ' An element name such as "Channel1" becomes the driver channel name "1".
                Dim sChannel As String = xeChannel.Name.Replace("Channel", "")
                ' A missing attribute reads as "", which Val turns into 0.
                Dim dVolts As Double = Val(xeChannel.GetAttribute("Volts"))
                Dim dAmps As Double = Val(xeChannel.GetAttribute("Amps"))
                Dim dVoltageRange As Double = Val(xeChannel.GetAttribute("VoltageRange"))
                Dim dCurrentRange As Double = Val(xeChannel.GetAttribute("CurrentRange"))
                ' "DC Voltage" sets the voltage and limits the current; "DC Current" the reverse.
                If xeChannel.GetAttribute("Mode") = "DC Current" Then
                    dcPower.ConfigureOutputFunction(sChannel, niDCPower.DCCurrent)
                    ' A range is set only when it is non-zero, so a missing or zero range
                    ' attribute leaves the driver's range untouched. In current mode Amps is the
                    ' level and Volts the limit.
                    If dCurrentRange <> 0 Then dcPower.ConfigureCurrentLevelRange(sChannel, dCurrentRange)
                    dcPower.ConfigureCurrentLevel(sChannel, dAmps)
                    If dVoltageRange <> 0 Then dcPower.ConfigureVoltageLimitRange(sChannel, dVoltageRange)
                    dcPower.ConfigureVoltageLimit(sChannel, dVolts)
                Else
                    dcPower.ConfigureOutputFunction(sChannel, niDCPower.DCVoltage)
                    If dVoltageRange <> 0 Then dcPower.ConfigureVoltageLevelRange(sChannel, dVoltageRange)
                    dcPower.ConfigureVoltageLevel(sChannel, dVolts)
                    If dCurrentRange <> 0 Then dcPower.ConfigureCurrentLimitRange(sChannel, dCurrentRange)
                    ' In voltage mode Volts is the level and Amps the limit, with CurrentRegulate
                    ' as the limit behaviour.
                    dcPower.ConfigureCurrentLimit(sChannel, niDCPower.CurrentRegulate, dAmps)
                End If
                ' Channel 0 has no sense setting; its Sense attribute is written empty.
                Select Case xeChannel.GetAttribute("Sense")
                    Case "Local"
                        dcPower.ConfigureSense(sChannel, niDCPower.SenseLocal)
                    Case "Remote"
                        dcPower.ConfigureSense(sChannel, niDCPower.SenseRemote)
                End Select
                ' A missing Enabled attribute counts as False, so that channel's output stays off.
                dcPower.ConfigureOutputEnabled(sChannel, AttrBool(xeChannel, "Enabled"))
            Next
        End If
        ' Called once, after every listed channel has been configured.
        dcPower.Initiate()
    End Sub

    ''' <summary>
    ''' Ignores the Enabled attributes. It turns off all three channels with one channel-list call,
    ''' aborts, and closes the session.
    ''' </summary>
    Private Sub Deactivate4110(ByVal xeInstrument As XmlElement)
        Dim dcPower As niDCPower
        If mSessions.ContainsKey(xeInstrument.Name) Then
            dcPower = CType(mSessions(xeInstrument.Name), niDCPower)
        Else
            dcPower = niDCPower.InitializeWithChannels(xeInstrument.GetAttribute("ConnectionString"), "0,1,2", False, "")
            mSessions(xeInstrument.Name) = dcPower
        End If
        dcPower.ConfigureOutputEnabled("0,1,2", False)
        dcPower.Abort()
        CloseSession(xeInstrument.Name)
    End Sub

#End Region

#Region "NI PXI-6541"

    Private Sub Activate6541(ByVal xeInstrument As XmlElement)
        CloseSession(xeInstrument.Name)
        Dim hsdio As niHSDIO = niHSDIO.InitGenerationSession(xeInstrument.GetAttribute("ConnectionString"), False, False, "")
        mSessions(xeInstrument.Name) = hsdio
        ' 32 or 16 data channels: ports 0 to 3, or ports 0 and 1.
        Dim iPorts As Integer = If(AttrBool(xeInstrument, "Channel32"), 4, 2)
        Dim sStatic As String = ""
        Dim sDynamic As String = ""
        Dim uStaticData As UInteger = 0
        Dim uStaticMask As UInteger = 0
        Dim uPFIData As UInteger = 0
        Dim bPFIStatic As Boolean = False
        Dim xnPorts As XmlNode = xeInstrument.SelectSingleNode("Ports")
        If xnPorts IsNot Nothing Then
            ' Each port covers eight channels, numbered iPort * 8 + iBit. Example: Port2 Bit5 is
            ' channel 21, so a static Port2 sets mask bit 1 << 21, and sets data bit 21 only when
            ' Bit5 is True.
            For iPort As Integer = 0 To iPorts - 1
                Dim xePort As XmlElement = CType(xnPorts.SelectSingleNode("Port" & iPort.ToString), XmlElement)
                ' A missing port element puts its eight channels in neither list, so they are left
                ' unassigned.
                If xePort Is Nothing Then Continue For
                Dim bStatic As Boolean = AttrBool(xePort, "Static")
                For iBit As Integer = 0 To 7
                    Dim iChannel As Integer = iPort * 8 + iBit
                    If bStatic Then
                        sStatic = sStatic & If(sStatic = "", "", ",") & iChannel.ToString
                        ' The highest channel is 31, so the shifted bit always fits in the 32-bit
                        ' UInteger.
                        uStaticMask = uStaticMask Or (1UI << iChannel)
                        If AttrBool(xePort, "Bit" & iBit.ToString) Then uStaticData = uStaticData Or (1UI << iChannel)
                    Else
                        sDynamic = sDynamic & If(sDynamic = "", "", ",") & iChannel.ToString
                    End If
                Next
            Next
            ' The PFI block is used only when its Static attribute is True, and only bits 0 to 3
            ' are read.
            Dim xePFI As XmlElement = CType(xnPorts.SelectSingleNode("PortPFI"), XmlElement)
            If xePFI IsNot Nothing AndAlso AttrBool(xePFI, "Static") Then
                bPFIStatic = True
                For iBit As Integer = 0 To 3
                    If AttrBool(xePFI, "Bit" & iBit.ToString) Then uPFIData = uPFIData Or (1UI << iBit)
                Next
            End If
        End If
        Dim dLevel As Double = Val(xeInstrument.GetAttribute("OutputLevel"))
        ' A positive OutputLevel is applied with an empty channel list; zero or a missing
        ' attribute leaves the voltage level unchanged.
        If dLevel > 0 Then hsdio.ConfigureDataVoltageCustomLevels("", 0, dLevel)
        ' The mask limits the write to the static channels. A static bit that is False is driven
        ' low, not skipped.
        If sStatic <> "" Then
            hsdio.AssignStaticChannels(sStatic)
            hsdio.WriteStaticU32(uStaticData, uStaticMask)
        End If
        ' Mask &HF covers PFI bits 0 to 3, matching the four bits read above.
        If bPFIStatic Then hsdio.WriteStaticPFIU32(uPFIData, &HFUI)
        ' The dynamic channels play the waveform of the file, once or continuously.
        Dim sWaveform As String = xeInstrument.GetAttribute("Waveform")
        ' Generation needs at least one dynamic channel and a waveform path. With static ports
        ' only, the session is configured but not initiated.
        If sDynamic <> "" And sWaveform <> "" Then
            Dim iSize As Int32
            hsdio.AssignDynamicChannels(sDynamic)
            hsdio.WriteNamedWaveformFromFileHWS(HSDIO_WaveformName, sWaveform, True, iSize)
            hsdio.ConfigureWaveformToGenerate(HSDIO_WaveformName)
            hsdio.ConfigureGenerationRepeat(If(AttrBool(xeInstrument, "Continuous"), HSDIO_Continuous, HSDIO_Finite), 1)
            hsdio.Initiate()
        End If
    End Sub

    Private Sub Deactivate6541(ByVal xeInstrument As XmlElement)
        Dim hsdio As niHSDIO
        If mSessions.ContainsKey(xeInstrument.Name) Then
            hsdio = CType(mSessions(xeInstrument.Name), niHSDIO)
        Else
            hsdio = niHSDIO.InitGenerationSession(xeInstrument.GetAttribute("ConnectionString"), False, False, "")
            mSessions(xeInstrument.Name) = hsdio
        End If
        ' Stop any generation, let every data channel go to high impedance and set the PFI lines low.
        hsdio.Abort()
        ' "0-31" covers all 32 channels, even when the file selected only 16.
        hsdio.TristateChannels("0-31", True)
        hsdio.WriteStaticPFIU32(0, &HFUI)
        CloseSession(xeInstrument.Name)
    End Sub

#End Region

#Region "NI PXI-5412"

    Private Sub Activate5412(ByVal xeInstrument As XmlElement)
        CloseSession(xeInstrument.Name)
        Dim fgen As New niFgen(xeInstrument.GetAttribute("ConnectionString"), False, False)
        mSessions(xeInstrument.Name) = fgen
        Dim sChannel As String = "0"
        Dim xeChannel As XmlElement = CType(xeInstrument.SelectSingleNode("Channels/Channel0"), XmlElement)
        ' If Channel0 is missing, a detached empty element stands in for it. Every attribute then
        ' reads as "", so the values become 0 and the output stays disabled.
        If xeChannel Is Nothing Then xeChannel = xeInstrument.OwnerDocument.CreateElement("Channel0")
        Dim dAmplitude As Double = Val(xeChannel.GetAttribute("Amplitude"))
        Dim dOffset As Double = Val(xeChannel.GetAttribute("DCOffset"))
        ' A waveform file is played as an arbitrary waveform, otherwise the standard waveform type.
        Dim sWaveformFile As String = xeInstrument.GetAttribute("WaveformFile")
        ' With a waveform file, Amplitude is not used. The file is played with gain 1.0 plus
        ' DCOffset.
        If sWaveformFile <> "" Then
            Dim iHandle As Integer
            fgen.ConfigureOutputMode(niFgenConstants.OutputArb)
            fgen.CreateWaveformFromFileHWS(sChannel, sWaveformFile, True, False, iHandle)
            fgen.ConfigureArbWaveform(sChannel, iHandle, 1.0, dOffset)
        Else
            Dim iWaveform As Integer
            Select Case xeChannel.GetAttribute("Type")
                Case "Square" : iWaveform = niFgenConstants.WfmSquare
                Case "Triangle" : iWaveform = niFgenConstants.WfmTriangle
                Case "Ramp Up" : iWaveform = niFgenConstants.WfmRampUp
                Case "Ramp Down" : iWaveform = niFgenConstants.WfmRampDown
                Case "DC" : iWaveform = niFgenConstants.WfmDc
                Case "Noise" : iWaveform = niFgenConstants.WfmNoise
                ' A missing or unrecognised Type falls back to a sine wave.
                Case Else : iWaveform = niFgenConstants.WfmSine
            End Select
            fgen.ConfigureOutputMode(niFgenConstants.OutputFunc)
            fgen.ConfigureStandardWaveform(sChannel, iWaveform, dAmplitude, dOffset, Val(xeChannel.GetAttribute("Frequency")), Val(xeChannel.GetAttribute("StartPhase")))
        End If
        Dim dImpedance As Double = Val(xeChannel.GetAttribute("OutputImpedance"))
        ' Output impedance is set only when positive; 0 or a missing attribute leaves it
        ' unchanged.
        If dImpedance > 0 Then fgen.ConfigureOutputImpedance(sChannel, dImpedance)
        ' Any Trigger value other than "Continuous", including a missing one, selects single
        ' triggering.
        fgen.ConfigureTriggerMode(sChannel, If(xeInstrument.GetAttribute("Trigger") = "Continuous", niFgenConstants.Continuous, niFgenConstants.Single))
        fgen.ConfigureRefClockSource(If(xeInstrument.GetAttribute("RefClock") = "CLK IN", niFgenConstants.ClkIn, niFgenConstants.RefClockInternal))
        ' "CLK IN" sets the sample clock source rather than a clock mode, so the clock mode keeps
        ' whatever value the session opened with.
        Select Case xeInstrument.GetAttribute("SampleClock")
            Case "High Resolution" : fgen.ConfigureClockMode(niFgenConstants.HighResolution)
            Case "CLK IN" : fgen.ConfigureSampleClockSource("ClkIn")
            Case Else : fgen.ConfigureClockMode(niFgenConstants.Automatic)
        End Select
        ExportToPFI(fgen, xeInstrument.GetAttribute("PFI0"), "PFI0")
        ExportToPFI(fgen, xeInstrument.GetAttribute("PFI1"), "PFI1")
        ' Enabling comes after all other settings, so generation starts on a fully configured
        ' channel.
        fgen.ConfigureOutputEnabled(sChannel, AttrBool(xeChannel, "Enabled"))
        fgen.InitiateGeneration()
    End Sub

    ''' <summary>
    ''' An empty or unrecognised signal name exports nothing to that terminal.
    ''' </summary>
    Private Sub ExportToPFI(ByVal fgen As niFgen, ByVal sSignal As String, ByVal sTerminal As String)
        Select Case sSignal
            Case "Sample Clock" : fgen.ExportSignal(niFgenConstants.SampleClock, "", sTerminal)
            Case "Sample Clock Timebase" : fgen.ExportSignal(niFgenConstants.BoardClock, "", sTerminal)
            Case "Reference Clock" : fgen.ExportSignal(niFgenConstants.ReferenceClock, "", sTerminal)
        End Select
    End Sub

    ''' <summary>
    ''' Aborts generation, disables channel "0" and closes the session. A new session is opened
    ''' first when ActivateFile left none.
    ''' </summary>
    Private Sub Deactivate5412(ByVal xeInstrument As XmlElement)
        Dim fgen As niFgen
        If mSessions.ContainsKey(xeInstrument.Name) Then
            fgen = CType(mSessions(xeInstrument.Name), niFgen)
        Else
            fgen = New niFgen(xeInstrument.GetAttribute("ConnectionString"), False, False)
            mSessions(xeInstrument.Name) = fgen
        End If
        fgen.AbortGeneration()
        fgen.ConfigureOutputEnabled("0", False)
        CloseSession(xeInstrument.Name)
    End Sub

#End Region

    ''' <summary>
    ''' A name that is not in mSessions is a no-op. Dispose errors are swallowed so that this can
    ''' run inside SwitchFile's catch without replacing the original error. The entry is removed
    ''' either way.
    ''' </summary>
    Private Sub CloseSession(ByVal sInstrument As String)
        If mSessions.ContainsKey(sInstrument) Then
            Try
                mSessions(sInstrument).Dispose()
            Catch
            End Try
            mSessions.Remove(sInstrument)
        End If
    End Sub

    ''' <summary>
    ''' "True"/"False" as Boolean.ToString writes them; a missing or other value counts as False.
    ''' </summary>
    Private Shared Function AttrBool(ByVal xeNode As XmlElement, ByVal sName As String) As Boolean
        ' The comparison ignores case, so "true" and "TRUE" count as True, while "1" or "yes"
        ' count as False.
        Return String.Compare(xeNode.GetAttribute(sName), "True", True) = 0
    End Function

End Class
