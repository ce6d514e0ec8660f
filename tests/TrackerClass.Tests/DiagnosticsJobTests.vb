
''' <summary>One test per diagnostics job, through the programs' Tracker module against the stand-in.</summary>
Public Class DiagnosticsJobTests
    Implements IDisposable

    ''' <summary>
    ''' Receives the results that the alignment, verification and scanner jobs write. xUnit builds a
    ''' new instance for each test, so the text is never carried over from another test.
    ''' </summary>
    Private ReadOnly txtResults As New TextBox With {.Multiline = True}
    Private ReadOnly txtStatus As New TextBox

    Private Sub Connect(ByVal sLoad As String)
        StandIn.Configure(sLoad)
        Assert.True(Tracker.Init(1, Tracker.giInterfaceType))
    End Sub

    ''' <summary>
    ''' Builds the 2800 instance itself instead of going through Tracker.Init. The Tracker calls
    ''' that follow then run against that model.
    ''' </summary>
    Private Sub Connect2800(ByVal sLoad As String)
        StandIn.Configure(sLoad)
        oTracker = New TrackerClass.DorrovelTracker
        Assert.Equal(TrackerClass.DorrovelTracker.TrackerError.None, oTracker.Init(TrackerClass.DorrovelTracker.TrackerType.Tracker2800, TrackerClass.DorrovelTracker.TrackerPort.USB, ""))
    End Sub

    ''' <summary>
    ''' The close is skipped while oTracker is Nothing, so a test that failed before connecting does
    ''' not fail again here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If oTracker IsNot Nothing Then Tracker.Close()
    End Sub

    <Fact>
    Public Sub Connect_ReadsVersionsFromTheDevice()
        Connect("Open")
        ' The blank device reports 1.00 for every part. The firmware test later raises the OS part
        ' to 1.5.
        Assert.Equal("IF 1.00 OS 1.00 FW 1.00 BR: B", Tracker.QueryVersion())
        Assert.True(Tracker.VerifyModel(0))
    End Sub

    <Fact>
    Public Sub SerialNumberAndMfgDate_AreKeptByTheDevice()
        Connect("Open")
        Tracker.WriteSerialNumber("T32-0042")
        Tracker.WriteMfgDate("12/18/2026")
        Tracker.Close()
        Assert.True(Tracker.Init(1, Tracker.giInterfaceType))
        Assert.Equal("T32-0042", Tracker.QuerySerialNumber())
        Assert.Equal("12/18/2026", Tracker.QueryMfgDate())
    End Sub

    <Fact>
    Public Sub VerifyAlignment_RunsTheSelfTest()
        Connect("Open")
        ' The operator gives no readings, so any prompt is answered with an empty string. Message
        ' boxes are confirmed with OK.
        Using New BenchOperator()
            Tracker.VerifyCalibration(txtResults, txtStatus)
        End Using
        Assert.Contains("PASSED", txtResults.Text)
    End Sub

    ''' <summary>
    ''' The whole alignment: every range's trim DACs, the phase offsets, then the pulse generator walked
    ''' level by level until each of the 101 levels measures on voltage (about half a minute).
    ''' </summary>
    <Fact>
    Public Sub Alignment_RunsToTheEndAndDatesIt()
        Connect("Open")
        Using New BenchOperator()
            ' 0 is the success code. The shorted test below gets the Shorted error's number
            ' instead.
            Assert.Equal(0, Tracker.Calibrate(txtResults, txtStatus))
        End Using
        Assert.Contains("Alignment successfully completed", txtResults.Text)
        Assert.DoesNotContain("FAILED", txtResults.Text)
        ' A completed alignment stamps today's date, in the same MM/dd/yyyy format that is
        ' compared here.
        Assert.Equal(Format(Today, "MM/dd/yyyy"), Tracker.QueryCalDate())
    End Sub

    ''' <summary>The alignment's first step, the check that nothing is connected: shorted outputs stop it.</summary>
    <Fact>
    Public Sub Alignment_RefusesShortedOutputs()
        Connect("Short")
        Using New BenchOperator()
            Assert.Equal(CInt(TrackerClass.DorrovelTracker.TrackerError.Shorted), Tracker.Calibrate(txtResults, txtStatus))
        End Using
        Assert.Equal("Banana Jack and/or BNCs shorted", oTracker.ErrorMessage(TrackerClass.DorrovelTracker.TrackerError.Shorted))
        ' The refused alignment leaves the calibration date empty, because the blank device has
        ' none.
        Assert.Equal("", Tracker.QueryCalDate())
    End Sub

    <Fact>
    Public Sub VerifyHardware_PowerSuppliesAndRelays()
        Connect("Short")
        Dim sResults As String = ""
        ' The results text is passed as the assert message, so a failure shows what the test
        ' wrote.
        Assert.True(Tracker.PowerSupplyTest(sResults), sResults)
        Assert.True(Tracker.RelayTest(sResults, True), sResults)
    End Sub

    <Fact>
    Public Sub VerifyHardware_SineMeterTakesTheOperatorsReading()
        Connect("Open")
        Dim sResults As String = ""
        ' The first answer is the RMS of a 0.6 V peak sine: 0.6 / √2 = 0.42426…, formatted in
        ' invariant culture as "0.4243". The second answer, "0.1", is far off, so the second run
        ' must fail.
        Using New BenchOperator((0.6 / Math.Sqrt(2)).ToString("0.0000", Globalization.CultureInfo.InvariantCulture), "0.1")
            Assert.True(Tracker.SineMeterTest(sResults), sResults)
            Assert.False(Tracker.SineMeterTest(sResults), sResults)
        End Using
    End Sub

    ''' <summary>The 2800 takes the meter test's 0.6 V, which its own range table lacks.</summary>
    <Fact>
    Public Sub VerifyHardware_SineMeterOnThe2800()
        Connect2800("Short")
        Dim sResults As String = ""
        Using New BenchOperator((0.6 / Math.Sqrt(2)).ToString("0.0000", Globalization.CultureInfo.InvariantCulture))
            Assert.True(Tracker.SineMeterTest(sResults), sResults)
        End Using
    End Sub

    ''' <summary>The meter prompt shows its whole instruction, which ends with the reading's format.</summary>
    <Fact>
    Public Sub VerifyHardware_MeterPromptShowsItsWholeText()
        Connect("Open")
        Dim sResults As String = "", bShown As Boolean
        Using oOperator As New BenchOperator("0.4243")
            ' Measures the prompt text word-wrapped at the label's width with unbounded height. It
            ' counts as shown only if that height fits inside the label's own height.
            oOperator.BeforeAnswer = Sub(f) bShown = TextRenderer.MeasureText(f.lblPrompt.Text, f.lblPrompt.Font, New Drawing.Size(f.lblPrompt.Width, Integer.MaxValue), TextFormatFlags.WordBreak).Height <= f.lblPrompt.Height
            Tracker.SineMeterTest(sResults)
        End Using
        Assert.True(bShown)
    End Sub

    <Fact>
    Public Sub VerifyHardware_SineFrequencyAndZeroCrossing()
        Connect("Open")
        Dim sResults As String = ""
        ' The two answers are used in turn: 200 for the frequency test, then 50 for the
        ' zero-crossing test.
        Using New BenchOperator("200", "50")
            Assert.True(Tracker.SineFrequencyTest(sResults), sResults)
            Assert.True(Tracker.SineZeroCrossingTest(sResults), sResults)
        End Using
    End Sub

    <Fact>
    Public Sub VerifyHardware_AUXLoopBackAndShortedOutputs()
        Connect("Short")
        Dim sResults As String = ""
        Assert.True(Tracker.AUXTriggerTest(sResults), sResults)
        Assert.True(Tracker.AUXLineTest(sResults), sResults)
        Assert.True(Tracker.OutputTest(sResults), sResults)
        ' The connection is closed before Connect switches the load. Then OutputTest, which passed
        ' with shorted outputs, must fail with open ones.
        Tracker.Close()
        Connect("Open")
        Assert.False(Tracker.OutputTest(sResults), sResults)
    End Sub

    <Fact>
    Public Sub EEPROMTest_WriteIsReadBack()
        Connect("Open")
        Dim baWrite() As Byte = {1, 2, 3, 250}
        ' An upper bound of 3 gives 4 bytes, matching the 4 written at address 100 and the count
        ' passed to ReadEEPROM.
        Dim baRead(3) As Byte
        Assert.Equal(TrackerClass.DorrovelTracker.TrackerError.None, oTracker.WriteEEPROM(100, baWrite))
        Assert.Equal(TrackerClass.DorrovelTracker.TrackerError.None, oTracker.ReadEEPROM(100, baRead, 4))
        Assert.Equal(baWrite, baRead)
    End Sub

    ''' <summary>Nothing fitted to the scanner, as the test asks: each relay alone reads open, a channel's pair short.</summary>
    <Fact>
    Public Sub ScannerTest_PassesWithNothingFitted()
        Connect("Open")
        Using New BenchOperator()
            Assert.True(Tracker.ScannerTest(txtResults, txtStatus, 1, 2), txtResults.Text)
        End Using
    End Sub

    ''' <summary>The 2800's relays through the cables it asks for: shorting cables, then (at its second prompt) resistor cables.</summary>
    <Fact>
    Public Sub ScannerTest_2800ShortingThenResistorCables()
        Connect2800("Short")
        Using oOperator As New BenchOperator()
            ' BeforeOk runs before each OK press. Seen also counts prompt titles, so the load
            ' changes to a 1000 Ω resistor only when the second dialog seen is a message box,
            ' before it is confirmed.
            oOperator.BeforeOk = Sub() If oOperator.Seen.Count = 2 Then StandIn.Configure("Resistor", 1000)
            Assert.True(Tracker.ScannerTest(txtResults, txtStatus, 1, 2), txtResults.Text)
        End Using
    End Sub

    ''' <summary>012's own start with both switches: the Access DH2 variant in factory mode, named so in its title and warm-up box.</summary>
    <Fact>
    Public Sub Tracker3200S_StartsAsAccessDH2InFactoryMode()
        StandIn.Configure("Open")
        Dim saOld() As String = Environment.GetCommandLineArgs()
        Dim sTitle As String = "", bFactory As Boolean
        ' The timer ticks inside the program's own message loop. It lets the test look at the main
        ' form once the program's start-up has finished.
        Using oOperator As New BenchOperator(), tmrClose As New Timer With {.Interval = 100}
            AddHandler tmrClose.Tick, Sub()
                                          Dim fMain As Form = Application.OpenForms.OfType(Of Tracker_3200S_Diagnostics.FormMain)().FirstOrDefault()
                                          ' Waits until the main form exists, its Close button is
                                          ' enabled and no modal dialog is open. Find(...)(0)
                                          ' throws if the control is missing.
                                          If fMain Is Nothing OrElse Not fMain.Controls.Find("btnClose", True)(0).Enabled OrElse Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Modal) Then Return
                                          tmrClose.Stop()
                                          sTitle = fMain.Text
                                          bFactory = fMain.Controls.Find("btnEEPROMTest", True)(0).Visible
                                          ' BeginInvoke closes the form after the tick returns.
                                          ' That ends the message loop, so the entry point's
                                          ' Invoke returns to the test.
                                          fMain.BeginInvoke(New MethodInvoker(AddressOf fMain.Close))
                                      End Sub
            tmrClose.Start()
            ' Command() in the program reads these words. The Finally block restores the test
            ' runner's own arguments even if the program throws.
            StandIn.SetCommandLine({"Tracker 3200S Diagnostics.exe", "/DH2", "/Mfg"})
            Try
                GetType(Tracker_3200S_Diagnostics.FormMain).Assembly.EntryPoint.Invoke(Nothing, Nothing)
            Finally
                StandIn.SetCommandLine(saOld)
            End Try
            ' Seen holds the titles of the dialogs the operator confirmed, so this checks that the
            ' warm-up box was titled for the DH2 variant.
            Assert.Contains("Access DH2 Tracker Diagnostics", oOperator.Seen)
        End Using
        Assert.StartsWith("Access DH2 Tracker Diagnostics", sTitle)
        Assert.True(bFactory)
    End Sub

    ''' <summary>012's own start on a 3200S in factory mode, then Update Firmware: it programs the 3200S's files.</summary>
    <Fact>
    Public Sub Tracker3200S_UpdatesFirmwareFromThe3200SFiles()
        StandIn.Configure("Open")
        Dim saOld() As String = Environment.GetCommandLineArgs()
        StandIn.SetCommandLine({GetType(Tracker_3200S_Diagnostics.FormMain).Assembly.Location, "/Mfg"})
        Dim sFolder As String = Path.Combine(Application.StartupPath, "Firmware")
        ' All four file names carry 1.05. That is the version txtVersion is expected to show for
        ' every part after the update.
        Dim saFiles() As String = {"cypress-3200s-v1.05.bix", "cypress-3200s-v1.05.iic", "nxp-3200s-v1.05.hex", "xilinx-3200s-v1.05.xsvf"}
        Directory.CreateDirectory(sFolder)
        Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Dorrovel", "Hardware"))
        For Each sFile As String In saFiles
            ' Each file holds only the Intel HEX end-of-file record.
            File.WriteAllText(Path.Combine(sFolder, sFile), ":00000001FF")
        Next
        Dim sVersion As String = ""
        Using oOperator As New BenchOperator(), tmrUpdate As New Timer With {.Interval = 100}
            AddHandler tmrUpdate.Tick, Sub()
                                           Dim fMain As Form = Application.OpenForms.OfType(Of Tracker_3200S_Diagnostics.FormMain)().FirstOrDefault()
                                           If fMain Is Nothing OrElse Not fMain.Controls.Find("btnClose", True)(0).Enabled OrElse Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Modal) Then Return
                                           tmrUpdate.Stop()
                                           ' PerformClick runs the update synchronously inside the
                                           ' tick, so txtVersion already holds the new versions
                                           ' when it is read on the next line.
                                           CType(fMain.Controls.Find("btnUpdateFirmware", True)(0), Button).PerformClick()
                                           sVersion = fMain.Controls.Find("txtVersion", True)(0).Text
                                           fMain.BeginInvoke(New MethodInvoker(AddressOf fMain.Close))
                                       End Sub
            tmrUpdate.Start()
            Try
                GetType(Tracker_3200S_Diagnostics.FormMain).Assembly.EntryPoint.Invoke(Nothing, Nothing)
            Finally
                StandIn.SetCommandLine(saOld)
                ' The firmware files are deleted in the Finally block, so a failed run does not
                ' leave them for other tests.
                For Each sFile As String In saFiles
                    File.Delete(Path.Combine(sFolder, sFile))
                Next
            End Try
        End Using
        Assert.Equal("IF 1.05 OS 1.05 FW 1.05 BR: B", sVersion)
    End Sub

    <Fact>
    Public Sub SetLCD_IsReadBack()
        Connect("Open")
        Assert.Equal(TrackerClass.DorrovelTracker.TrackerError.None, oTracker.SetLCD(1))
        Assert.Equal("1", Tracker.QueryLCD())
    End Sub

    <Fact>
    Public Sub Firmware_CheckAgainstFolderThenUpdate()
        Connect("Open")
        ' The GUID's "N" format gives 32 hex digits without dashes, so each run gets its own
        ' folder.
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "firmware-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(sFolder)
        File.WriteAllText(Path.Combine(sFolder, "nxp-32-v1.05.hex"), ":00000001FF")
        Try
            oTracker.FirmwareCheck(sFolder, txtResults)
            ' The check reads the file name's v1.05 as 1.5 and the device's 1.00 as 1.0.
            Assert.Contains("Tracker OS (1.0) is older than file (1.5)", txtResults.Text)

            Dim iProgress As Integer, bDone As Boolean
            Assert.Equal(TrackerClass.DorrovelTracker.TrackerError.None, oTracker.ProgramNXP("", Path.Combine(sFolder, "nxp-32-v1.05.hex")))
            ' Programming runs on after ProgramNXP returns. Each status poll must succeed until
            ' bDone is set, and progress must end at 100.
            Do
                Assert.Equal(TrackerClass.DorrovelTracker.TrackerError.None, oTracker.ProgramStatus(iProgress, bDone))
            Loop Until bDone
            Assert.Equal(100, iProgress)
            txtResults.Clear()
            oTracker.FirmwareCheck(sFolder, txtResults)
            Assert.Contains("Tracker OS (1.5) matches file (1.5)", txtResults.Text)
        Finally
            ' Removes the folder and its file recursively whether or not the assertions passed.
            Directory.Delete(sFolder, True)
        End Try
    End Sub

End Class
