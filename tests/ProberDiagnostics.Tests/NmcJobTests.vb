''' <summary>
''' The NMC Diagnostics tab on the stand-in USB controller, each job from the serial number typed
''' on the first tab and the Connect button.
''' </summary>
Public Class NmcJobTests

    ''' <summary>
    ''' Builds a driver, types the serial number, clicks Connect and requires "Prober Connected"
    ''' before returning; the caller owns the driver and disposes it with Using.
    ''' </summary>
    Private Shared Function Connected(ByVal sSerial As String, Optional ByVal bMfg As Boolean = False) As FormDriver
        Dim d As New FormDriver(bMfg)
        d.SetText("txtSerialNumber", sSerial)
        d.Click("btnConnectNMC")
        Assert.Contains("Prober Connected", d.Text("txtResultsNMC"))
        Return d
    End Function

    <Fact>
    Public Sub ConnectAndStatusReport()
        Using d As FormDriver = Connected("522-00001")
            Assert.True(d.Ctl(Of Button)("btnCheckComNMC").Enabled)
            d.Click("btnCheckComNMC")
            Dim sInfo As String = d.Text("txtInfoNMC")
            ' The status report shows each input as a name and its value, and all these inputs
            ' read False here.
            Assert.Contains("Door = False", sInfo)
            Assert.Contains("Limit 7 CW = False", sInfo)
        End Using
    End Sub

    <Fact>
    Public Sub CheckVersion_ReadsTheBootAndMotorVersionsWhereTheyStand()
        Using d As FormDriver = Connected("522-00001")
            d.Click("btnCheckVerNMC")
            Dim sResults As String = d.Text("txtResultsNMC")
            ' The boot line keeps a trailing space after the version, so the expected text
            ' includes it.
            Assert.Contains("Controller Boot Firmware Version 1.00 ", sResults)
            Assert.Contains("Motor 2 Firmware Version 1.00", sResults)
        End Using
    End Sub

    <Fact>
    Public Sub CheckVersion_ControllerNoLongerAnswering_IsNotUpToDate()
        Using d As FormDriver = Connected("522-00001")
            ' Closing the controller directly, without the form, makes the version check fail and
            ' end with the out-of-date message box.
            CallByName(d.Field("gProberController"), "Close", CallType.Method)
            d.Click("btnCheckVerNMC")
            Assert.Contains("Firmware Out Off Date. Click Update Firmware to use the latest versions.", d.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Alignment_UploadThenSaveGivesTheSameFile()
        Dim sUpload As String = Path.Combine(Path.GetTempPath(), "prober-test-align.HPA")
        Dim sSaved As String = Path.Combine(Path.GetTempPath(), "prober-test-saved.HPA")
        File.WriteAllText(sUpload, "Z1 10 20" & vbCrLf & "Z2 30 40" & vbCrLf)
        ' Removing any earlier saved file means the equality below can only come from this run's
        ' save.
        If File.Exists(sSaved) Then File.Delete(sSaved)
        ' Uploading and saving the alignment file run with bMfgMode on.
        Using d As FormDriver = Connected("522-00001", True)
            d.FileToPick = sUpload
            d.Click("btnUpdateAlignmentNMC")
            Assert.Equal("Load Files Successful", d.Text("txtStatusNMC"))
            d.FileToPick = sSaved
            d.Click("btnCreateAlignNMC")
            Assert.Equal(File.ReadAllText(sUpload), File.ReadAllText(sSaved))
        End Using
    End Sub

    <Fact>
    Public Sub RelayTest_PollingAndClearStop()
        Using d As FormDriver = Connected("672-00001")
            d.Click("btnRelayTest")
            Assert.Contains("Z1 A Z1 COM Successful", d.Text("txtResultsNMC"))

            ' Clicking the check box toggles Checked; the door box stays Indeterminate until the
            ' first poll has read it.
            d.Click("chkNMCUpdate")
            Assert.Equal(CheckState.Indeterminate, d.Ctl(Of CheckBox)("chkNMCDoor").CheckState)
            ' Runs timerNMCUpdate's tick handler once, directly, so the poll does not wait on the
            ' timer.
            d.Tick()
            Assert.Equal(CheckState.Unchecked, d.Ctl(Of CheckBox)("chkNMCDoor").CheckState)
            Assert.Equal(CheckState.Unchecked, d.Ctl(Of CheckBox)("chkNMCStop").CheckState)
            Assert.True(d.Ctl(Of CheckBox)("chkNMCUpdate").Checked)

            d.Click("btnNMCClearStop")
            Assert.Equal("", d.Text("txtStatusNMC"))
        End Using
    End Sub

    <Fact>
    Public Sub Polling_StopsWhenTheControllerNoLongerAnswers()
        Using d As FormDriver = Connected("672-00001")
            ' Polling is on and the controller is closed before the tick, so the poll fails. The
            ' failing poll writes the door-interlock query to the status box, unticks the box and
            ' disables the timer.
            d.Click("chkNMCUpdate")
            CallByName(d.Field("gProberController"), "Close", CallType.Method)
            d.Tick()
            Assert.Contains("Query Door Interlock Stop", d.Text("txtStatusNMC"))
            Assert.False(d.Ctl(Of CheckBox)("chkNMCUpdate").Checked)
            Assert.False(d.Ctl(Of Timer)("timerNMCUpdate").Enabled)
        End Using
    End Sub
End Class

