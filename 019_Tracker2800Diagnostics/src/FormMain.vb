Imports System.IO
Imports System.Threading
Imports TrackerClass
Imports TrackerClass.DorrovelTracker

''' <summary>
''' All device work runs on the UI thread, with DoEvents pumping messages. Each handler brackets its
''' work with EnableButtons(False, …) at the start and EnableButtons(True, False) at the end, so the
''' buttons show whether an operation is in progress.
''' </summary>
Public Class FormMain
    Dim bCancel As Boolean = False
    ''' <summary>
    ''' Per-unit log file path built by GetLogFilePath from the serial number text box. It is
    ''' rebuilt on Shown, after a serial write, in UpdateDatesVersions and at the start of a
    ''' firmware update. Each test opens its own append-mode writer on it and closes that writer
    ''' before returning.
    ''' </summary>
    Private sLogFilePath As String
    ''' <summary>
    ''' Last known non-empty serial number, taken from the unit's read-back or from the text box
    ''' when it loses focus. The EEPROM test blanks it.
    ''' </summary>
    Dim gsSerialNumber As String
    ''' <summary>
    ''' Selects the firmware file set and update flow. 0 runs the RAM, EEPROM, OS and FPGA stages
    ''' with timer-polled progress. 1 runs the boot loader, main and FPGA stages, then asks the user
    ''' to power-cycle the unit.
    ''' </summary>
    Dim giInterfaceType As Integer
    ''' <summary>
    ''' Handshake flag between the Program* wait loops and timerProgram_Tick. A loop sets it True
    ''' and starts the timer, then spins until the tick or the abort button clears it.
    ''' </summary>
    Dim gbProgramming As Boolean
    ''' <summary>
    ''' Read by the wait loops once gbProgramming drops: True means the device reported completion,
    ''' False means an error or an abort.
    ''' </summary>
    Dim gbProgramSuccess As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the typed serial, then reads it back. The text box therefore ends up showing what the
    ''' unit actually holds, not what was typed.
    ''' </summary>
    Private Sub btnWriteSerialNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteSerialNumber.Click
        Dim sSerialNumber As String = ""

        EnableButtons(False, False)
        sSerialNumber = txtSerialNumber.Text
        Tracker.WriteSerialNumber(sSerialNumber)
        sSerialNumber = Tracker.QuerySerialNumber()
        ' An empty read-back leaves gsSerialNumber unchanged, but the text box below is still
        ' overwritten with the empty value.
        If (sSerialNumber.Length > 0 And sSerialNumber <> gsSerialNumber) Then
            gsSerialNumber = sSerialNumber
        End If
        txtSerialNumber.Text = sSerialNumber
        EnableButtons(True, False)

        ' Must follow the text box assignment, because GetLogFilePath builds the file name from
        ' txtSerialNumber.Text. Later tests then log to the file named after the serial the unit
        ' reported.
        sLogFilePath = GetLogFilePath()

    End Sub

    Private Sub btnWriteMfgDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteMfgDate.Click
        Dim dtTemp As DateTime
        Try
            ' The text is only validated here with the current culture's rules. The raw string,
            ' not dtTemp, is what gets sent to the unit.
            If DateTime.TryParse(txtMfgDate.Text, dtTemp) Then
                EnableButtons(False, False)
                Tracker.WriteMfgDate(txtMfgDate.Text)
                ' Reading the date back shows the value the unit stored.
                txtMfgDate.Text = Tracker.QueryMfgDate
                EnableButtons(True, False)
            Else
                MsgBox("Invalid date entered", MsgBoxStyle.OkOnly, "Mfg Date")
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, vbOKOnly, "Hardware Error")
            EnableButtons(True, False)
        End Try
    End Sub

    Private Sub btnVerify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerify.Click
        Dim iResult As Integer
        ' Opening with append set to True creates the file if it is missing and otherwise adds to
        ' its end.
        Dim swLogFile As StreamWriter = New StreamWriter(sLogFilePath, True)

        EnableButtons(False, False)
        Try
        ' An append-mode stream already starts at the end of the file, so this seek leaves the
        ' position where it was.
        swLogFile.BaseStream.Seek(0, SeekOrigin.End)
        txtResults.AppendText(vbNewLine)
        ' The results box, the status box and the open log writer are all handed to the library
        ' routine, which reports through them while it runs.
        iResult = Tracker.VerifyCalibration(txtResults, txtStatus, swLogFile)
        txtResults.AppendText(vbNewLine)
        txtResults.ScrollToCaret()
        txtResults.Focus()
        ' Re-read after the run so the box reflects whatever verification date the routine stored
        ' on the unit.
        txtDateVerification.Text = Tracker.QueryCalVerifyDate()
        Finally

        ' Closing flushes the buffered lines, so the log on disk is complete before another
        ' handler opens the same file.
        If Not (swLogFile Is Nothing) Then
            swLogFile.Flush()
            swLogFile.Close()
            swLogFile = Nothing
        End If
        EnableButtons(True, False)
        End Try
    End Sub

    Private Sub btnCalibrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalibrate.Click
        Dim swLogFile As StreamWriter = New StreamWriter(sLogFilePath, True)

        EnableButtons(False, False)
        Try
        swLogFile.BaseStream.Seek(0, SeekOrigin.End)
        ' Same pattern as the verification handler: the library routine writes progress to both
        ' boxes and the log, then the alignment date is re-read from the unit.
        Tracker.Calibrate(txtResults, txtStatus, swLogFile)
        txtResults.AppendText(vbNewLine)
        txtResults.ScrollToCaret()
        txtResults.Focus()
        txtDateCalibration.Text = Tracker.QueryCalDate()
        Finally

        If Not (swLogFile Is Nothing) Then
            swLogFile.Flush()
            swLogFile.Close()
            swLogFile = Nothing
        End If
        EnableButtons(True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Runs eight hardware sub-tests in a fixed order. Each fills sResults by reference and returns
    ''' pass or fail. A failure only clears bPass, so every later test still runs and every result
    ''' is logged.
    ''' </summary>
    Private Sub btnMeter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMeter.Click
        Dim bPass As Boolean = True
        Dim sResults As String
        Dim swLogFile As StreamWriter = New StreamWriter(sLogFilePath, True)

        Try
            EnableButtons(False, False)
            swLogFile.BaseStream.Seek(0, SeekOrigin.End)
            ' Cancel closes the log writer and returns before any line is written to the file.
            If MsgBox("The banana jacks should be shorted together." & vbNewLine & "This test requires an AUX module or that AUX connector pins (4 and 5) and (6 and 7) are connected together.", MsgBoxStyle.OkCancel, "Hardware Verification") = MsgBoxResult.Cancel Then
                sResults = "Verify Hardware Canceled FAILED***" & vbNewLine
                EnableButtons(True, False)
                swLogFile.Flush()
                swLogFile.Close()
                swLogFile.Dispose()
                Exit Sub
            End If

            ' The header line groups this run's results in the shared per-unit log.
            sResults = "Hardware Verification run on " & Now.ToLongDateString() & " at " & Now.ToLongTimeString()
            txtResults.AppendText(sResults & vbNewLine)
            swLogFile.WriteLine(sResults)

            sResults = "Serial Number: " & Tracker.QuerySerialNumber()
            txtResults.AppendText(sResults & vbNewLine)
            swLogFile.WriteLine(sResults)

            ' Read before the tests, so the log records the date from the previous run, not the
            ' one this run may write.
            sResults = "Previous Meter/Frequency Verification Date: " & Tracker.QueryMeterDate()
            txtResults.AppendText(sResults & vbNewLine & vbNewLine)
            swLogFile.WriteLine(sResults)

            ' sResults is reset before each call because every sub-test appends to the string it
            ' is given.
            sResults = ""
            If Not Tracker.PowerSupplyTest(sResults) Then bPass = False
            txtResults.AppendText(sResults)
            swLogFile.WriteLine(sResults)

            sResults = ""
            If Not Tracker.AUXTriggerTest(sResults) Then bPass = False
            txtResults.AppendText(sResults)
            swLogFile.WriteLine(sResults)

            sResults = ""
            If Not Tracker.AUXLineTest(sResults) Then bPass = False
            txtResults.AppendText(sResults)
            swLogFile.WriteLine(sResults)

            sResults = ""
            ' RelayTest is the only sub-test that also receives the manufacturing-mode flag.
            If Not Tracker.RelayTest(sResults, ModGlobal.bMfgMode) Then bPass = False
            txtResults.AppendText(sResults)
            swLogFile.WriteLine(sResults)

            sResults = ""
            If Not Tracker.SineMeterTest(sResults) Then bPass = False
            txtResults.AppendText(sResults)
            swLogFile.WriteLine(sResults)

            sResults = ""
            If Not Tracker.SineFrequencyTest(sResults) Then bPass = False
            txtResults.AppendText(sResults)
            swLogFile.WriteLine(sResults)

            sResults = ""
            If Not Tracker.SineZeroCrossingTest(sResults) Then bPass = False
            txtResults.AppendText(sResults)
            swLogFile.WriteLine(sResults)

            sResults = ""
            If Not Tracker.OutputTest(sResults) Then bPass = False
            txtResults.AppendText(sResults)
            swLogFile.WriteLine(sResults)
            txtResults.AppendText(vbNewLine)

            ' Only a run where all eight sub-tests passed reaches the date write. A single failure
            ' leaves the stored hardware verification date untouched.
            If (bPass = True) Then
                ' Written in the same MM/dd/yyyy form that EnableButtons parses with
                ' TryParseExact. Outside manufacturing mode, this date is what unlocks the
                ' Alignment button.
                Tracker.WriteMeterDate(Format(Today, "MM/dd/yyyy"))
                sResults = "Hardware Verification PASSED***"
                txtResults.AppendText(sResults & vbNewLine)
                swLogFile.WriteLine(sResults)
            Else
                sResults = "Hardware Verification FAILED***"
                txtResults.AppendText(sResults & vbNewLine)
                swLogFile.WriteLine(sResults)
            End If
            txtResults.ScrollToCaret()
            txtResults.Focus()
            ' Refreshing the box lets the next EnableButtons call see the new date.
            txtDateMeter.Text = Tracker.QueryMeterDate()
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, vbOKOnly, "Hardware Error")
        End Try
        ' The writer is closed after the Try block, so it is also closed when a sub-test throws
        ' and the message box has been shown.
        If Not (swLogFile Is Nothing) Then
            swLogFile.Flush()
            swLogFile.Close()
            swLogFile.Dispose()
        End If
        EnableButtons(True, False)

    End Sub

    Private Sub chkLineOut_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLineOut.CheckedChanged
        ' Applies the checkbox state to the unit as soon as it changes; there is no separate apply
        ' step.
        Tracker.SetLineOut(chkLineOut.Checked)
    End Sub

    Private Sub chkTriggerOut_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTriggerOut.CheckedChanged
        Tracker.SetTriggerOut(chkTriggerOut.Checked)
    End Sub

    ''' <summary>
    ''' The device connection is closed for the whole external run. Shell with Wait set blocks this
    ''' thread until that process exits, then a new oTracker is created and Init is called again
    ''' with the current interface type.
    ''' </summary>
    Private Sub btnSampleApp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim pid As Integer
        Dim sSampleApplicatiion As String

        EnableButtons(False, False)
        ' The helper program is looked up next to this executable. When it is missing, nothing
        ' happens apart from toggling the buttons.
        sSampleApplicatiion = System.Windows.Forms.Application.StartupPath & "\TrackerTestApp.exe"
        If File.Exists(sSampleApplicatiion) Then
            Tracker.Close(True)
            pid = Shell(sSampleApplicatiion, AppWinStyle.NormalFocus, True)
            oTracker = New TrackerClass.DorrovelTracker
            Tracker.Init(1, giInterfaceType)
        End If
        EnableButtons(True, False)

    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click

        EnableButtons(False, False)
        ' Copies the whole results box, including earlier runs, as plain text.
        Clipboard.SetDataObject(txtResults.Text.ToString)
        EnableButtons(True, False)

    End Sub

    ''' <summary>
    ''' Keeps gsSerialNumber in step with manual edits. The EnableButtons call re-checks the Verify
    ''' Hardware gate, which needs a non-empty serial.
    ''' </summary>
    Private Sub txtSerialNumber_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSerialNumber.LostFocus

        If (txtSerialNumber.Text.Length > 0 And txtSerialNumber.Text <> gsSerialNumber) Then
            gsSerialNumber = txtSerialNumber.Text
        End If
        EnableButtons(True, False)

    End Sub

    Private Sub txtMfgDate_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMfgDate.LostFocus
        ' Re-checks the Verify Hardware gate, which needs a manufacturing date in exact MM/dd/yyyy
        ' form.
        EnableButtons(True, False)
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Dim bPowerOn As Boolean = False
        Dim bRelayOn As Boolean = False
        Dim bSerialOn As Boolean = False
        Dim bCal1 As Boolean = False
        Dim bCal2 As Boolean = False
        Dim bLineIn As Boolean = False
        Dim bLineOut As Boolean = False
        Dim bTriggerIn As Boolean = False
        Dim bTriggerOut As Boolean = False

        EnableButtons(False, False)
        ' QueryStatus fills nine flags by reference in this positional order. Only the line-in and
        ' trigger-in results are shown; the others are read and discarded.
        Tracker.QueryStatus(bTriggerIn, bPowerOn, bRelayOn, bSerialOn, bCal1, bLineIn, bCal2, bLineOut, bTriggerOut)
        chkLineIn.Checked = bLineIn
        chkTriggerIn.Checked = bTriggerIn
        EnableButtons(True, False)
    End Sub

    ''' <summary>
    ''' Central enable logic for the form. bEnable is False while an operation runs and True
    ''' afterwards. bAbort is True only during firmware programming, where Update Abort must stay
    ''' clickable while everything else is off.
    ''' </summary>
    Private Sub EnableButtons(ByVal bEnable As Boolean, ByVal bAbort As Boolean)

        ' Serial and date writing, the EEPROM test, the IF erase and the WS 4.2 update are offered
        ' only in manufacturing mode.
        If (ModGlobal.bMfgMode) Then
            btnWriteMfgDate.Enabled = bEnable
            btnWriteSerialNumber.Enabled = bEnable
            txtSerialNumber.Enabled = bEnable
            txtMfgDate.Enabled = bEnable
            btnEEPROMTest.Enabled = bEnable
            btnEraseIF.Enabled = bEnable
            btnWS42Firmware.Enabled = bEnable
        Else
            btnWriteMfgDate.Enabled = False
            btnWriteSerialNumber.Enabled = False
            txtSerialNumber.Enabled = False
            txtMfgDate.Enabled = False
            btnEEPROMTest.Enabled = False
            btnEraseIF.Enabled = False
            btnWS42Firmware.Enabled = False
        End If

        ' When Tracker.bCypressMode is True this whole block is skipped, and Alignment, Verify
        ' Hardware and Verify Alignment keep whatever enabled state they already had.
        If (Tracker.bCypressMode = False) Then
            Dim dtTempDate As New DateTime
            Dim sDate As String = txtDateMeter.Text
            If (ModGlobal.bMfgMode = True) Then
                btnCalibrate.Enabled = bEnable
            ElseIf (DateTime.TryParseExact(sDate, {"MM/dd/yyyy"}, Nothing, System.Globalization.DateTimeStyles.AdjustToUniversal, dtTempDate) = True) Then
                ' Nothing for a DateTime is its default value, DateTime.MinValue, so this rejects
                ' a parse that landed on that minimum.
                If (dtTempDate <> Nothing) Then
                    btnCalibrate.Enabled = bEnable
                Else
                    btnCalibrate.Enabled = False
                End If
            Else
                btnCalibrate.Enabled = False
            End If

            sDate = txtMfgDate.Text
            ' Verify Hardware needs both a non-empty serial number and a manufacturing date in
            ' exact MM/dd/yyyy form.
            If ((txtSerialNumber.Text <> "") And (DateTime.TryParseExact(sDate, {"MM/dd/yyyy"}, Nothing, System.Globalization.DateTimeStyles.AdjustToUniversal, dtTempDate) = True)) Then
                If (dtTempDate <> Nothing) Then
                    btnMeter.Enabled = bEnable
                Else
                    btnMeter.Enabled = False
                End If
            Else
                btnMeter.Enabled = False
            End If

            sDate = txtDateCalibration.Text
            ' Verify Alignment is offered only once an alignment date in MM/dd/yyyy form has been
            ' read from the unit.
            If (DateTime.TryParseExact(sDate, {"MM/dd/yyyy"}, Nothing, System.Globalization.DateTimeStyles.AdjustToUniversal, dtTempDate) = True) Then
                If (dtTempDate <> Nothing) Then
                    btnVerify.Enabled = bEnable
                Else
                    btnVerify.Enabled = False
                End If
            Else
                btnVerify.Enabled = False
            End If
        End If

        If (bAbort = True) Then
            btnUpdateAbort.Enabled = True
        Else
            btnUpdateAbort.Enabled = False
        End If

        ' The general controls follow bEnable in normal mode.
        If (Tracker.bCypressMode = False) Then
            btnUpdate.Enabled = bEnable
            btnWriteMfgDate.Enabled = bEnable
            btnWriteSerialNumber.Enabled = bEnable
            chkLineOut.Enabled = bEnable
            chkTriggerOut.Enabled = bEnable
            btnCheckFirmware.Enabled = bEnable
            btnUpdateFirmware.Enabled = bEnable
            btnScannerTest.Enabled = bEnable

            btnViewLog.Enabled = bEnable
            btnCopy.Enabled = bEnable
            btnClose.Enabled = bEnable
            txtResults.Enabled = bEnable
            btnWS42Firmware.Enabled = bEnable
        Else
            btnUpdate.Enabled = False
            btnWriteMfgDate.Enabled = False
            btnWriteSerialNumber.Enabled = False
            chkLineOut.Enabled = False
            chkTriggerOut.Enabled = False
            btnCheckFirmware.Enabled = False
            btnUpdateFirmware.Enabled = bEnable
            btnScannerTest.Enabled = False

            btnViewLog.Enabled = bEnable
            btnCopy.Enabled = bEnable
            btnClose.Enabled = bEnable
            txtResults.Enabled = bEnable
            btnWS42Firmware.Enabled = bEnable
        End If

    End Sub

    ''' <summary>
    ''' Fills 131072 bytes (upper bound 131071) with a rising pattern, writes it to EEPROM address
    ''' 0, and reads the same length back. It counts mismatching bytes, then overwrites the whole
    ''' range with zeros.
    ''' </summary>
    Private Sub btnEEPROMTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEEPROMTest.Click
        Dim iTemp(131071) As Byte
        Dim iCompare(131071) As Byte
        Dim iIndex, iErrorNumber As Integer
        Dim swLogFile As StreamWriter = New StreamWriter(sLogFilePath, True)

        EnableButtons(False, False)
        swLogFile.BaseStream.Seek(0, SeekOrigin.End)
        ' The header is logged only when a serial is shown, and gsSerialNumber is cleared. The
        ' writer is closed before the test itself runs, so per-byte errors and the error count
        ' appear only in the results box.
        If (txtSerialNumber.Text.Length > 0) Then
            swLogFile.WriteLine("EEPROMTest run on " & Now.ToLongDateString() & " at " & Now.ToLongTimeString())
            gsSerialNumber = ""
        End If

        If Not (swLogFile Is Nothing) Then
            swLogFile.Flush()
            swLogFile.Close()
            swLogFile = Nothing
        End If

        'EEPROM Test 

        Cursor = Cursors.WaitCursor
        txtStatus.Text = "Creating EEPROM Data"
        txtStatus.Update()
        ' DoEvents lets the status text and wait cursor repaint before the long blocking device
        ' call.
        System.Windows.Forms.Application.DoEvents()
        For iIndex = 0 To 131071
            ' Each byte gets its index modulo 256, so the pattern repeats every 256 bytes. For
            ' example, index 300 holds 44 and index 256 holds 0.
            iTemp(iIndex) = iIndex Mod 256
        Next iIndex
        Cursor = Cursors.Default

        Cursor = Cursors.WaitCursor
        txtStatus.Text = "Writing EEPROM Data"
        txtStatus.Update()
        System.Windows.Forms.Application.DoEvents()
        ' The whole 128 KiB buffer is written in one call starting at address 0.
        oTracker.WriteEEPROM(0, iTemp)
        Cursor = Cursors.Default

        Cursor = Cursors.WaitCursor
        txtStatus.Text = "Reading EEPROM Data"
        txtStatus.Update()
        System.Windows.Forms.Application.DoEvents()
        ' The explicit length 131072 matches the size of iCompare, so the read-back covers exactly
        ' the range that was written.
        oTracker.ReadEEPROM(0, iCompare, 131072)
        Cursor = Cursors.Default

        Cursor = Cursors.WaitCursor
        txtStatus.Text = "Comparing EEPROM Data"
        txtStatus.Update()
        System.Windows.Forms.Application.DoEvents()
        iErrorNumber = 0
        ' Every mismatch is reported with its index and both values, and the scan continues to the
        ' end, so iErrorNumber is the total count.
        For iIndex = 0 To 131071
            If (iTemp(iIndex) <> iCompare(iIndex)) Then
                txtResults.AppendText("EEPROM Error at " & iIndex & " Write: " & iTemp(iIndex) & " Read: " & iCompare(iIndex) & vbNewLine)
                txtResults.ScrollToCaret()
                txtResults.Focus()
                txtResults.Refresh()
                iErrorNumber += 1
            End If
            ' The write buffer is zeroed during the same pass, so it can be reused for the
            ' clearing write below without a second loop.
            iTemp(iIndex) = 0
        Next iIndex
        Cursor = Cursors.Default

        Cursor = Cursors.WaitCursor
        txtStatus.Text = "Clearing EEPROM Data"
        txtStatus.Update()
        System.Windows.Forms.Application.DoEvents()
        ' Writing the zeroed buffer leaves the tested range cleared after the test, whatever it
        ' held before.
        oTracker.WriteEEPROM(0, iTemp)
        txtStatus.Text = ""
        txtStatus.Update()
        txtResults.AppendText("EEPROM Test has " & iErrorNumber & " Errors" & vbNewLine)
        txtResults.ScrollToCaret()
        txtResults.Focus()
        Cursor = Cursors.Default

        ' Blanking these fields makes the EnableButtons call below switch off Verify Hardware and
        ' Verify Alignment. Outside manufacturing mode it also switches off Alignment, because
        ' those gates read these text boxes.
        txtSerialNumber.Text = ""
        txtMfgDate.Text = ""
        txtDateMeter.Text = ""
        txtDateCalibration.Text = ""
        txtDateVerification.Text = ""
        EnableButtons(True, False)

    End Sub

    Private Sub btnViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewLog.Click
        Dim iPID As Integer
        Dim s As String

        Application.DoEvents()
        s = "notepad.exe "
        ' The path is quoted so a Documents folder containing spaces reaches the editor as one
        ' argument. It is rebuilt from the current serial text, not taken from sLogFilePath.
        s = s + """" & GetLogFilePath() + """"
        WindowState = FormWindowState.Minimized
        ' Shell with Wait set blocks until the editor closes. The form stays minimized during that
        ' time and is restored afterwards.
        iPID = Shell(s, AppWinStyle.NormalFocus, True)
        WindowState = FormWindowState.Normal

        Refresh()
    End Sub

    Private Sub btnScannerTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScannerTest.Click
        Dim swLogFile As StreamWriter = New StreamWriter(sLogFilePath, True)

        EnableButtons(False, False)
        Try

        ' For interface type 0 the connection is closed and rebuilt with a fresh oTracker before
        ' the scanner test; type 1 keeps the existing connection.
        If (giInterfaceType = 0) Then
            Tracker.Close(True)
            oTracker = New TrackerClass.DorrovelTracker
            Tracker.Init(1, giInterfaceType)
        End If

        swLogFile.BaseStream.Seek(0, SeekOrigin.End)
        txtResults.AppendText(vbNewLine)
        ' The scanner routine reports through both boxes and writes to the log writer passed in.
        Tracker.ScannerTest(txtResults, txtStatus, 1, 2, swLogFile)
        txtResults.AppendText(vbNewLine)
        txtResults.ScrollToCaret()
        txtResults.Focus()
        Finally

        If Not (swLogFile Is Nothing) Then
            swLogFile.Flush()
            swLogFile.Close()
            swLogFile = Nothing
        End If
        EnableButtons(True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the per-unit log path from the user's Documents folder, a fixed two-level subfolder
    ''' and the serial text with trailing spaces trimmed. A serial text of "A123  " gives A123.txt
    ''' in that folder; an empty serial gives the fixed fallback name.
    ''' </summary>
    Private Function GetLogFilePath() As String
        Dim sDorrovelApplicationsPath As String

        sDorrovelApplicationsPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ' Adds a separator only when the folder path does not already end with one, so the
        ' subfolder is never joined with a doubled or missing backslash.
        If (sDorrovelApplicationsPath.Substring(sDorrovelApplicationsPath.Length - 1, 1) <> "\") Then
            sDorrovelApplicationsPath += "\"
        End If
        sDorrovelApplicationsPath += "Dorrovel\Hardware\"
        If (txtSerialNumber.Text.Length > 0) Then
            sDorrovelApplicationsPath = sDorrovelApplicationsPath & txtSerialNumber.Text.TrimEnd & ".txt"
        Else
            sDorrovelApplicationsPath += "NoSerialNumber.Text"
        End If
        GetLogFilePath = sDorrovelApplicationsPath

    End Function

    ''' <summary>
    ''' Opening the log writer and the firmware check share one Try, so a failure in either is
    ''' reported in a message box with the stack trace.
    ''' </summary>
    Private Sub btnCheckFirmware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckFirmware.Click
        Dim swLogFile As StreamWriter

        Try
            EnableButtons(False, False)
            swLogFile = New StreamWriter(sLogFilePath, True)

            swLogFile.BaseStream.Seek(0, SeekOrigin.End)
            ' The firmware check writes its findings to the results box and the log writer it is
            ' given.
            Tracker.FirmwareCheck(txtResults, txtStatus, swLogFile)
            txtStatus.Text = ""
            txtStatus.Update()

            If Not (swLogFile Is Nothing) Then
                swLogFile.Flush()
                swLogFile.Close()
                swLogFile = Nothing
            End If
            EnableButtons(True, False)
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, vbOKOnly, "Check Firmware Error")
            If Not (swLogFile Is Nothing) Then
                swLogFile.Close()
                swLogFile = Nothing
            End If
            EnableButtons(True, False)
        End Try

    End Sub

    ''' <summary>
    ''' Main firmware update. Each stage runs only when all earlier stages passed, every stage's
    ''' text is written to the per-unit log, and the unit is hardware-reset and re-queried at the
    ''' end whether the update passed or not.
    ''' </summary>
    Private Sub btnUpdateFirmware_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateFirmware.Click
        Dim bPass As Boolean
        Dim sResults As String
        Dim swLogFile As StreamWriter


        Try
            ' Only interface type 1 offers a chance to cancel before anything starts.
            If (giInterfaceType = 1) Then
                If (MsgBox("This process may take up to 5 minutes!", MsgBoxStyle.OkCancel, "Firmware Update") = MsgBoxResult.Cancel) Then Exit Sub
            End If

            EnableButtons(False, False)
            ' Recomputed from the current serial text so the update log goes to the file of the
            ' unit now shown.
            sLogFilePath = GetLogFilePath()
            swLogFile = New StreamWriter(sLogFilePath, True)
            bPass = True
            sResults = "Firmware update run on " & Now.ToLongDateString() & " at " & Now.ToLongTimeString() & vbNewLine
            txtResults.AppendText(sResults)
            swLogFile.WriteLine(sResults)
            txtResults.ScrollToCaret()
            txtResults.Focus()

            bPass = True
            Select Case giInterfaceType
                ' Interface type 0 order: RAM image, optional reconnect, EEPROM image, OS, then
                ' FPGA.
                Case 0 ' Cypress
                    txtStatus.Text = "Start IF RAM Update "
                    txtStatus.Update()

                    sResults = ""
                    ' The RAM stage result decides whether the reconnect and every later stage run
                    ' at all.
                    If (ProgramCypressRAM(sResults) = False) Then bPass = False
                    swLogFile.WriteLine(sResults)
                    If (bPass = True) Then
                        ' In bCypressMode, after the RAM load the connection is closed, left idle
                        ' for 5 s and re-initialised. bCypressMode is cleared only when Init
                        ' succeeds, and a failed Close or Init fails the whole update.
                        If (Tracker.bCypressMode = True) Then
                            txtStatus.Text = "Resetting Tracker"
                            txtStatus.Update()

                            If (Tracker.Close(True) = True) Then
                                Application.DoEvents()
                                ' Thread.Sleep blocks the UI thread. The DoEvents calls on either
                                ' side let pending paints and input run before and after the
                                ' pause.
                                Thread.Sleep(5000)
                                Application.DoEvents()

                                If (Tracker.Init(1, giInterfaceType) = True) Then
                                    Tracker.bCypressMode = False
                                Else
                                    bPass = False
                                End If
                            Else
                                bPass = False
                            End If
                        End If
                    End If

                    If (bPass = True) Then
                        txtStatus.Text = "Start IF EEPROM Update "
                        txtStatus.Update()

                        sResults = ""
                        If (ProgramCypressEEPROM(sResults, False) = False) Then bPass = False
                        swLogFile.WriteLine(sResults)
                    End If

                    ' Update Abort becomes clickable only from here on, for the OS and FPGA
                    ' stages. Their wait loops keep pumping messages, so its click handler can
                    ' run.
                    EnableButtons(False, True)
                    If (bPass = True) Then
                        txtStatus.Text = "Start OS Update "
                        txtStatus.Update()

                        sResults = ""
                        If (ProgramNXP(sResults, False) = False) Then bPass = False
                        swLogFile.WriteLine(sResults)
                    End If

                    If (bPass = True) Then
                        txtStatus.Text = "Start F/W Update "
                        txtStatus.Update()

                        sResults = ""
                        If (ProgramXilinx(sResults, False) = False) Then bPass = False
                        swLogFile.WriteLine(sResults)
                    End If

                    If (bPass = True) Then
                        sResults = "Firmware update finished Successfully on " & Now.ToLongDateString() & " at " & Now.ToLongTimeString() & vbNewLine
                    Else
                        sResults = "Firmware update Failed on " & Now.ToLongDateString() & " at " & Now.ToLongTimeString() & vbNewLine
                    End If
                    txtResults.AppendText(sResults)
                    swLogFile.WriteLine(sResults)
                    txtResults.ScrollToCaret()
                    txtResults.Focus()

                ' Interface type 1 order: boot loader, main firmware, then FPGA, followed by a
                ' guided power-cycle and reconnect.
                Case 1 ' Tracker
                    txtStatus.Text = "Start Boot Loader (BL) Update. This could take a few minutes!"
                    txtStatus.Update()
                    sResults = ""
                    If (ProgramCypressEEPROM(sResults, False) = False) Then bPass = False
                    swLogFile.WriteLine(sResults)

                    If (bPass = True) Then
                        txtStatus.Text = "Start Firmware (OS) Update. This could take a few minutes! "
                        txtStatus.Update()
                        sResults = ""
                        If (ProgramNXP(sResults, False) = False) Then bPass = False
                        swLogFile.WriteLine(sResults)
                    End If

                    If (bPass = True) Then
                        txtStatus.Text = "Start FPGA (FW) Update. This could take a few minutes! "
                        txtStatus.Update()
                        sResults = ""
                        If (ProgramXilinx(sResults, False) = False) Then bPass = False
                        swLogFile.WriteLine(sResults)
                    End If

                    txtStatus.Text = "Restart Tracker"
                    txtStatus.Update()
                    ' Close is called with False here, unlike the other closes in this form, and a
                    ' failed close marks the update as failed.
                    If (Tracker.Close(False) = False) Then bPass = False

                    MsgBox("1. Turn off the Tracker 2800(S). " & vbNewLine _
                    & "2. Wait 10 seconds. " & vbNewLine _
                    & "3. Turn on the Tracker 2800(S). " & vbNewLine _
                    & "4. Click OK on this window and wait 90 seconds for the next window.", MsgBoxStyle.OkOnly, "Update Firmware")
                    ' Blocks the UI thread for 90 s (90 × 1000 ms) after the user clicks OK. The
                    ' window does not repaint or respond during this time.
                    Thread.Sleep(90 * 1000)

                    MsgBox("1. Turn off the Tracker 2800(S). " & vbNewLine _
                    & "2. Wait 10 seconds. " & vbNewLine _
                    & "3. Turn on the Tracker 2800(S). " & vbNewLine _
                    & "4. Click OK on this window and wait 30 seconds for the next window.", MsgBoxStyle.OkOnly, "Update Firmware")
                    ' A second blocking 30 s pause (30 × 1000 ms) before reconnecting.
                    Thread.Sleep(30 * 1000)

                    ' Reconnects with interface type 1 passed as a literal, then re-reads the
                    ' serial, dates, version and LCD setting.
                    If (Tracker.Init(1, 1) = False) Then
                        bPass = False
                    End If
                    UpdateDatesVersions()


                    If (bPass = True) Then
                        MsgBox("Verify the new versions are displayed in the Version field.", MsgBoxStyle.OkOnly, "Update Firmware")
                        sResults = "Firmware update finished Successfully on " & Now.ToLongDateString() & " at " & Now.ToLongTimeString() & vbNewLine
                    Else
                        sResults = "Firmware update Failed on " & Now.ToLongDateString() & " at " & Now.ToLongTimeString() & vbNewLine
                    End If
                    txtResults.AppendText(sResults)
                    swLogFile.WriteLine(sResults)
                    txtResults.ScrollToCaret()
                    txtResults.Focus()

            End Select

            If Not (swLogFile Is Nothing) Then
                swLogFile.Flush()
                swLogFile.Close()
                swLogFile = Nothing
            End If
            ' Runs after both interface flows, whether the stages passed or failed, and is
            ' followed by a fresh read of serial, dates and versions.
            oTracker.HardwareReset()
            UpdateDatesVersions()
            txtStatus.Text = ""
            txtStatus.Update()
            EnableButtons(True, False)

        Catch ex1 As Exception
            MsgBox(ex1.Message & vbNewLine & ex1.Source & vbNewLine & ex1.StackTrace, vbOKOnly, "Update Firmware Error")
            If Not (swLogFile Is Nothing) Then
                swLogFile.Close()
                swLogFile = Nothing
            End If
            EnableButtons(True, False)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the interface RAM image. It finds the file, sets the library's debug level, starts the
    ''' transfer, then spins until timerProgram_Tick or the abort button ends it. Messages are shown
    ''' and appended to sResults, which the caller logs.
    ''' </summary>
    Private Function ProgramCypressRAM(ByRef sResults As String) As Boolean
        Dim nTimeOut As Integer
        Dim nCount As Integer
        Dim fDone As Boolean
        Dim fError As Boolean
        Dim sFilePath As String
        Dim oError As TrackerError
        Dim sFileX As String
        Dim sFileName As String
        Dim sPath As String
        Dim asFiles() As String
        Dim sFileSpec As String
        Dim sLogFilePathX As String
        Dim sTemp As String

        sFilePath = ""
        sPath = System.Windows.Forms.Application.StartupPath
        If (sPath.Substring(sPath.Length - 1, 1) <> "\") Then sPath += "\"
        sPath = sPath + "Firmware\"

        sFileName = "cypress-2800-v"
        ' The search uses the Firmware folder beside the executable.
        asFiles = Directory.GetFiles(sPath)
        sFilePath = ""
        fError = False
        ' Takes the first file whose lowercase name starts with the prefix and ends with .bix.
        ' When several match, the winner depends on the order Directory.GetFiles returns, which is
        ' not guaranteed.
        For Each sFile As String In asFiles
            sFileX = Path.GetFileName(sFile).ToLower
            ' The length guard keeps Substring in range. The 14-character prefix plus 4 means the
            ' name must exceed 18 characters: a name of the prefix followed by 1.bix (19
            ' characters) passes, while the prefix followed directly by .bix (18) fails.
            If (sFileX.Length > sFileName.Length + 4) AndAlso ((sFileX.Substring(0, sFileName.Length) = sFileName) And (sFileX.Substring(sFileX.Length - 4) = ".bix")) Then
                sFilePath = sFile
                Exit For
            End If
        Next

        If (sFilePath <> "") Then
            ' With debug logging checked, the library gets level 5 and the per-unit log path.
            ' Otherwise it gets level 0 and an empty path.
            If (chkLogUpdateDebug.CheckState = CheckState.Checked) Then
                oError = oTracker.ProgramDebugLevel(5)
                sLogFilePathX = sLogFilePath
            Else
                oError = oTracker.ProgramDebugLevel(0)
                sLogFilePathX = ""
            End If
            If (oError = TrackerError.TCERR_SUCCESS) Then
                oError = oTracker.ProgramCypressRAM(sLogFilePathX, sFilePath)
                If (oError = TrackerError.TCERR_SUCCESS) Then
                    nCount = 0
                    fDone = False
                    gbProgramming = True
                    timerProgram.Enabled = True
                    ' Busy-waits with DoEvents so timer ticks and the abort click can run on this
                    ' thread. The loop ends only when gbProgramming is cleared, and
                    ' gbProgramSuccess then decides pass or fail.
                    Do Until (fDone = True)
                        If (gbProgramming = False) Then
                            fDone = True
                            If (gbProgramSuccess = False) Then
                                fError = True
                            End If
                        End If
                        System.Windows.Forms.Application.DoEvents()
                    Loop
                Else
                    txtStatus.Text = oTracker.ErrorMessage(oError)
                    txtResults.AppendText(oTracker.ErrorMessage(oError) & vbNewLine)
                    txtStatus.Update()
                    fError = True
                End If
            Else
                sTemp = "IF RAM File Debug Error!"
                txtStatus.Text = sTemp
                txtResults.AppendText(sTemp)
                sResults += sTemp
                txtStatus.Update()
                fError = True
            End If
        Else
            sTemp = "IF RAM File Not Found!"
            txtStatus.Text = sTemp
            txtResults.AppendText(sTemp)
            sResults += sTemp
            txtStatus.Update()
            fError = True
        End If

        If (fError = True) Then
            sTemp = "IF RAM File Failure!" & vbNewLine
            txtStatus.Text = sTemp
            txtStatus.Update()
            txtResults.AppendText(sTemp)
            sResults += sTemp
            txtResults.ScrollToCaret()
            txtResults.Focus()
        Else
            sTemp = "IF RAM File Updated Successfully" & vbNewLine
            txtStatus.Text = sTemp
            txtStatus.Update()
            txtResults.AppendText(sTemp)
            sResults += sTemp
            txtResults.ScrollToCaret()
            txtResults.Focus()
        End If

        ' Returns True only when no error flag was raised on any path.
        ProgramCypressRAM = Not fError

    End Function

    ''' <summary>
    ''' Loads the interface EEPROM or boot loader image. With b42 set it uses one fixed file name
    ''' and fails at once when that file is absent; otherwise it searches by interface type. It
    ''' reports through both boxes and sResults, like the RAM loader.
    ''' </summary>
    Private Function ProgramCypressEEPROM(ByRef sResults As String, ByVal b42 As Boolean) As Boolean
        Dim nTimeOut As Integer
        Dim nCount As Integer
        Dim fDone As Boolean
        Dim fError As Boolean
        Dim sFilePath As String
        Dim sFileX As String
        Dim sFileName As String
        Dim sPath As String
        Dim asFiles() As String
        Dim sFileSpec As String
        Dim oError As TrackerError
        Dim sLogFilePathX As String
        Dim sTemp As String
        Dim sExtension As String

        sFilePath = ""
        sPath = System.Windows.Forms.Application.StartupPath
        If (sPath.Substring(sPath.Length - 1, 1) <> "\") Then sPath += "\"
        sPath = sPath + "Firmware\"
        If (b42 = True) Then
            sFilePath = sPath & "Tracker 2800.iic"
            If (File.Exists(sFilePath) = False) Then
                sTemp = "IF EEPROM File WS 4.2 Not Found!"
                txtStatus.Text = sTemp
                txtStatus.Update()
                txtResults.AppendText(sTemp & vbNewLine)
                sResults += sTemp & vbNewLine
                txtResults.ScrollToCaret()
                txtResults.Focus()
                ProgramCypressEEPROM = False
                Exit Function
            End If
        Else
            Select Case giInterfaceType
                Case 0 ' Cypress
                    ' The prefix is lowercased because candidate file names are lowercased before
                    ' comparison. For example, TrackerBoot-v2.bin becomes trackerboot-v2.bin,
                    ' whose 18 characters exceed 13 + 4.
                    sFileName = "cypress-2800-v".ToLower()
                    sExtension = ".iic"
                Case 1 ' Tracker
                    sFileName = "TrackerBoot-v".ToLower()
                    sExtension = ".bin"
                ' Any interface type other than 0 or 1 fails immediately, without touching the
                ' device.
                Case Else
                    sTemp = "Boot Loader File Not Found!"
                    txtStatus.Text = sTemp
                    txtResults.AppendText(sTemp & vbNewLine)
                    sResults += sTemp & vbNewLine
                    txtStatus.Update()
                    ProgramCypressEEPROM = False
                    Exit Function
            End Select
            asFiles = Directory.GetFiles(sPath)
            sFilePath = ""
            fError = False
            For Each sFile As String In asFiles
                sFileX = Path.GetFileName(sFile).ToLower
                ' Both extensions used here, .iic and .bin, are four characters long, matching the
                ' fixed 4 in this comparison.
                If (sFileX.Length > sFileName.Length + 4) AndAlso ((sFileX.Substring(0, sFileName.Length) = sFileName) And (sFileX.Substring(sFileX.Length - 4) = sExtension)) Then
                    sFilePath = sFile
                    Exit For
                End If
            Next
        End If


        If (sFilePath <> "") Then
            If (chkLogUpdateDebug.CheckState = CheckState.Checked) Then
                oError = oTracker.ProgramDebugLevel(5)
                sLogFilePathX = sLogFilePath
            Else
                oError = oTracker.ProgramDebugLevel(0)
                sLogFilePathX = ""
            End If
            If (oError = TrackerError.TCERR_SUCCESS) Then
                oError = oTracker.ProgramCypressEEPROM(sLogFilePathX, sFilePath)
                If (oError = TrackerError.TCERR_SUCCESS) Then
                    ' Only interface type 0 polls progress through the timer. For type 1, the
                    ' library call's success return is taken as completion and the timer is never
                    ' started.
                    Select Case giInterfaceType
                        Case 0 ' Cypress
                            nCount = 0
                            fDone = False
                            gbProgramming = True
                            timerProgram.Enabled = True
                            Do Until (fDone = True)
                                If (gbProgramming = False) Then
                                    fDone = True
                                    If (gbProgramSuccess = False) Then
                                        fError = True
                                    End If
                                End If
                                System.Windows.Forms.Application.DoEvents()
                            Loop

                        Case 1 ' Tracker
                            gbProgramSuccess = True ' simulate programming success
                            gbProgramming = False
                            fDone = True
                    End Select
                Else
                    txtStatus.Text = oTracker.ErrorMessage(oError)
                    txtResults.AppendText(oTracker.ErrorMessage(oError) & vbNewLine)
                    ' Unlike the RAM loader, library errors are also appended to sResults here, so
                    ' they reach the log.
                    sResults += oTracker.ErrorMessage(oError) & vbNewLine
                    txtStatus.Update()
                    fError = True
                End If
            Else
                Select Case giInterfaceType
                    Case 0 ' Cypress
                        sTemp = "IF EEPROM Debug Error!"
                    Case 1 ' Tracker
                        sTemp = "Boot Loader Debug Error!"
                    Case Else
                        sTemp = "Unknown Debug Error!"
                End Select
                txtStatus.Text = sTemp
                txtResults.AppendText(sTemp & vbNewLine)
                sResults += sTemp & vbNewLine
                txtStatus.Update()
                fError = True
            End If
        Else
            ' The not-found message names the stage by interface type, so the log shows which file
            ' set was missing.
            Select Case giInterfaceType
                Case 0 ' Cypress
                    sTemp = "IF EEPROM File Not Found!"
                Case 1 ' Tracker
                    sTemp = "Boot Loader File Not Found!"
                Case Else
                    sTemp = "Unknown File Not Found!"
            End Select
            txtStatus.Text = sTemp
            txtResults.AppendText(sTemp & vbNewLine)
            sResults += sTemp & vbNewLine
            txtStatus.Update()
            fError = True
        End If

        txtStatus.Update()
        If (fError = True) Then
            Select Case giInterfaceType
                Case 0 ' Cypress
                    sTemp = "IF EEPROM File Failure!"
                Case 1
                    sTemp = "Boot Loader File Failure!"
                Case Else
                    sTemp = "Unknown File Failure!"
            End Select
            txtStatus.Text = sTemp
            txtStatus.Update()
            txtResults.AppendText(sTemp & vbNewLine)
            sResults += sTemp & vbNewLine
            txtResults.ScrollToCaret()
            txtResults.Focus()
        Else
            Select Case giInterfaceType
                Case 0 ' Cypress
                    sTemp = "IF EEPROM File Updated Successfully"
                Case 1
                    sTemp = "Boot Loader File Updated Successfully"
                Case Else
                    sTemp = "Unknown File Updated Successfully"
            End Select
            txtStatus.Text = sTemp
            txtStatus.Update()
            txtResults.AppendText(sTemp & vbNewLine)
            txtResults.ScrollToCaret()
            txtResults.Focus()
            sResults += sTemp & vbNewLine
        End If

        ' Returns True only when no error flag was raised on any path.
        ProgramCypressEEPROM = Not fError

    End Function

    ''' <summary>
    ''' Loads the OS image. File selection follows the EEPROM loader: a fixed name with b42 set,
    ''' otherwise a prefix and extension chosen by interface type. The timer-polled wait happens
    ''' only for type 0.
    ''' </summary>
    Private Function ProgramNXP(ByRef sResults As String, ByVal b42 As Boolean) As Boolean
        Dim nTimeOut As Integer
        Dim nCount As Integer
        Dim fDone As Boolean
        Dim fError As Boolean
        Dim sFilePath As String
        Dim sFileX As String
        Dim sFileName As String
        Dim sExt As String
        Dim sPath As String
        Dim asFiles() As String
        Dim sLogFilePathX As String
        Dim oError As TrackerError
        Dim sTemp As String

        sFilePath = ""
        sPath = System.Windows.Forms.Application.StartupPath
        If (sPath.Substring(sPath.Length - 1, 1) <> "\") Then sPath += "\"
        sPath = sPath + "Firmware\"
        If (b42 = True) Then
            sFilePath = sPath & "Tracker 2800.hex"
            If (File.Exists(sFilePath) = False) Then
                sTemp = "IF EEPROM File WS 4.2 Not Found!"
                txtStatus.Text = sTemp
                txtStatus.Update()
                txtResults.AppendText(sTemp & vbNewLine)
                sResults += sTemp & vbNewLine
                txtResults.ScrollToCaret()
                txtResults.Focus()
                ProgramNXP = False
                Exit Function
            End If
        Else
            Select Case giInterfaceType
                Case 0
                    ' Interface type 0 looks for nxp-2800-v*.hex and type 1 for
                    ' trackermain-v*.bin, both matched case-insensitively through the lowercased
                    ' file name.
                    sFileName = "nxp-2800-v".ToLower()
                    sExt = ".hex"
                Case 1
                    sFileName = "TrackerMain-v".ToLower()
                    sExt = ".bin"
                Case Else
                    sTemp = "OS File Not Found!"
                    txtStatus.Text = sTemp
                    txtResults.AppendText(sTemp & vbNewLine)
                    sResults += sTemp & vbNewLine
                    txtStatus.Update()
                    ProgramNXP = False
                    Exit Function
            End Select
            asFiles = Directory.GetFiles(sPath)
            sFilePath = ""
            fError = False
            For Each sFile As String In asFiles
                sFileX = Path.GetFileName(sFile).ToLower
                If (sFileX.Length > sFileName.Length + 4) AndAlso ((sFileX.Substring(0, sFileName.Length) = sFileName) And (sFileX.Substring(sFileX.Length - 4) = sExt)) Then
                    sFilePath = sFile
                    Exit For
                End If
            Next
        End If

        If (sFilePath <> "") Then
            If (chkLogUpdateDebug.CheckState = CheckState.Checked) Then
                oError = oTracker.ProgramDebugLevel(5)
                sLogFilePathX = sLogFilePath
            Else
                oError = oTracker.ProgramDebugLevel(0)
                sLogFilePathX = ""
            End If
            If (oError = TrackerError.TCERR_SUCCESS) Then
                ' The OS image goes through the library's ProgramNXP call with the same debug log
                ' path choice as the other stages.
                oError = oTracker.ProgramNXP(sLogFilePathX, sFilePath)
                If (oError = TrackerError.TCERR_SUCCESS) Then
                    Select Case giInterfaceType
                        Case 0 ' Cypress
                            nCount = 0
                            fDone = False
                            gbProgramming = True
                            timerProgram.Enabled = True
                            ' Same busy-wait as the other stages; it ends only when gbProgramming
                            ' is cleared by timerProgram_Tick or by Update Abort.
                            Do Until (fDone = True)
                                If (gbProgramming = False) Then
                                    fDone = True
                                    If (gbProgramSuccess = False) Then
                                        fError = True
                                    End If
                                End If
                                System.Windows.Forms.Application.DoEvents()
                            Loop
                        Case 1 ' Tracker
                            gbProgramSuccess = True ' simulate programming success
                            gbProgramming = False
                            fDone = True
                    End Select
                Else
                    txtStatus.Text = oTracker.ErrorMessage(oError)
                    txtResults.AppendText(oTracker.ErrorMessage(oError) & vbNewLine)
                    sResults += oTracker.ErrorMessage(oError) & vbNewLine
                    txtStatus.Update()
                    fError = True
                End If
            Else
                sTemp = "OS Debug Error!"
                txtStatus.Text = sTemp
                txtResults.AppendText(sTemp & vbNewLine)
                sResults += sTemp & vbNewLine
                txtStatus.Update()
                fError = True
            End If
        Else
            sTemp = "OS File Not Found!"
            txtStatus.Text = sTemp
            txtResults.AppendText(sTemp & vbNewLine)
            sResults += sTemp & vbNewLine
            txtStatus.Update()
            fError = True
        End If

        txtStatus.Update()
        If (fError = True) Then
            sTemp = "OS File Failure!"
            txtStatus.Text = sTemp
            txtStatus.Update()
            txtResults.AppendText(sTemp & vbNewLine)
            sResults += sTemp & vbNewLine
            txtResults.ScrollToCaret()
            txtResults.Focus()
        Else
            sTemp = "OS File Updated Successfully"
            txtStatus.Text = sTemp
            txtStatus.Update()
            txtResults.AppendText(sTemp & vbNewLine)
            sResults += sTemp & vbNewLine
            txtResults.ScrollToCaret()
            txtResults.Focus()
        End If

        ProgramNXP = Not fError

    End Function

    ''' <summary>
    ''' Loads the FPGA image through the library's ProgramFPGA call. File selection and waiting
    ''' follow the other stages, except that the extension length varies.
    ''' </summary>
    Private Function ProgramXilinx(ByRef sResults As String, ByVal b42 As Boolean) As Boolean
        Dim nTimeOut As Integer
        Dim nCount As Integer
        Dim fDone As Boolean
        Dim fError As Boolean
        Dim sFilePath As String
        Dim sFileX As String
        Dim sFileName As String
        Dim sPath As String
        Dim asFiles() As String
        Dim sFileSpec As String
        Dim oError As TrackerError
        Dim sLogFilePathX As String
        Dim sTemp As String
        Dim sExtX As String

        sFilePath = ""
        sPath = System.Windows.Forms.Application.StartupPath
        If (sPath.Substring(sPath.Length - 1, 1) <> "\") Then sPath += "\"
        sPath = sPath + "Firmware\"
        If (b42 = True) Then
            sFilePath = sPath & "Tracker 2800.xsvf"
            If (File.Exists(sFilePath) = False) Then
                sTemp = "IF EEPROM File WS 4.2 Not Found!"
                txtStatus.Text = sTemp
                txtStatus.Update()
                txtResults.AppendText(sTemp & vbNewLine)
                sResults += sTemp & vbNewLine
                txtResults.ScrollToCaret()
                txtResults.Focus()
                ProgramXilinx = False
                Exit Function
            End If
        Else
            Select Case giInterfaceType
                Case 0 ' Cypress
                    sFileName = "xilinx-2800-v".ToLower()
                    ' .xsvf has five characters, which is why the extension check below uses the
                    ' extension's own length instead of a fixed 4.
                    sExtX = ".xsvf"
                Case 1 ' Tracker
                    sFileName = "Efinix-v".ToLower()
                    sExtX = ".bin"
                Case Else
                    sTemp = "F/W File Not Found!"
                    txtStatus.Text = sTemp
                    txtResults.AppendText(sTemp & vbNewLine)
                    sResults += sTemp & vbNewLine
                    txtStatus.Update()
                    ProgramXilinx = False
                    Exit Function
            End Select
            asFiles = Directory.GetFiles(sPath)
            sFilePath = ""
            fError = False
            For Each sFile As String In asFiles
                sFileX = Path.GetFileName(sFile).ToLower
                ' Compares the tail of the name against sExtX.Length characters, so the same test
                ' works for .xsvf and .bin.
                If (sFileX.Length > sFileName.Length + 4) AndAlso ((sFileX.Substring(0, sFileName.Length) = sFileName) And (sFileX.Substring(sFileX.Length - sExtX.Length) = sExtX)) Then
                    sFilePath = sFile
                    Exit For
                End If
            Next
        End If

        If (sFilePath <> "") Then
            If (chkLogUpdateDebug.CheckState = CheckState.Checked) Then
                oError = oTracker.ProgramDebugLevel(5)
                sLogFilePathX = sLogFilePath
            Else
                oError = oTracker.ProgramDebugLevel(0)
                sLogFilePathX = ""
            End If
            If (oError = TrackerError.TCERR_SUCCESS) Then
                oError = oTracker.ProgramFPGA(sLogFilePathX, sFilePath)
                If (oError = TrackerError.TCERR_SUCCESS) Then
                    ' Interface type 0 waits on the timer handshake; type 1 treats the call's
                    ' success return as completion.
                    Select Case giInterfaceType
                        Case 0 ' Cypress
                            nCount = 0
                            fDone = False
                            gbProgramming = True
                            timerProgram.Enabled = True
                            Do Until (fDone = True)
                                If (gbProgramming = False) Then
                                    fDone = True
                                    If (gbProgramSuccess = False) Then
                                        fError = True
                                    End If
                                End If
                                System.Windows.Forms.Application.DoEvents()
                            Loop
                        Case 1 ' Tracker
                            gbProgramSuccess = True ' simulate programming success
                            gbProgramming = False
                            fDone = True
                    End Select
                Else
                    txtStatus.Text = oTracker.ErrorMessage(oError)
                    txtResults.AppendText(oTracker.ErrorMessage(oError) & vbNewLine)
                    sResults += oTracker.ErrorMessage(oError) & vbNewLine
                    txtStatus.Update()
                    fError = True
                End If
            Else
                sTemp = "F/W Debug Error!"
                txtStatus.Text = sTemp
                txtResults.AppendText(sTemp & vbNewLine)
                sResults += sTemp & vbNewLine
                txtStatus.Update()
                fError = True
            End If
        Else
            sTemp = "F/W File Not Found!"
            txtStatus.Text = sTemp
            txtResults.AppendText(sTemp & vbNewLine)
            sResults += sTemp & vbNewLine
            txtStatus.Update()
            fError = True
        End If

        txtStatus.Update()
        If (fError = True) Then
            sTemp = "F/W File Failure!"
            txtStatus.Text = sTemp
            txtResults.AppendText(sTemp & vbNewLine)
            txtResults.ScrollToCaret()
            txtResults.Focus()
            sResults += sTemp & vbNewLine
        Else
            sTemp = "F/W File Updated Successfully"
            txtStatus.Text = sTemp
            txtResults.AppendText(sTemp & vbNewLine)
            txtResults.ScrollToCaret()
            txtResults.Focus()
            sResults += sTemp & vbNewLine
        End If

        ' Returns True only when no error flag was raised on any path.
        ProgramXilinx = Not fError

    End Function

    ''' <summary>
    ''' Stops a running transfer and resets the device. Clearing gbProgramming with gbProgramSuccess
    ''' False makes any spinning wait loop exit on its next pass and report failure. A still-enabled
    ''' timer then finds gbProgramming False on its next tick and turns itself off.
    ''' </summary>
    Private Sub btnUpdateAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateAbort.Click
        EnableButtons(False, False)
        txtStatus.Text = "Update Abort"
        txtResults.AppendText("Update Aborted" & vbNewLine)
        txtStatus.Update()
        oTracker.ProgramAbort()
        oTracker.HardwareReset()
        gbProgramming = False
        gbProgramSuccess = False
        EnableButtons(True, False)
    End Sub

    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Releases the device connection whenever the form closes, including through btnClose.
        Tracker.Close(True)
    End Sub

    ''' <summary>
    ''' Runs after the form is first shown, so the window is painted before the blocking device
    ''' Init. The log path is computed only after Init and UpdateDatesVersions have filled in the
    ''' serial.
    ''' </summary>
    Private Sub FormMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim bTrackerStatus As Boolean = False


        Me.Text = "Tracker 2800 Diagnostics " + Application.ProductVersion
        ' Manufacturing-only controls are shown or hidden once here; their enabled state is
        ' handled later by EnableButtons.
        If (ModGlobal.bMfgMode = True) Then
            btnEEPROMTest.Visible = True
            btnWriteSerialNumber.Visible = True
            btnWriteMfgDate.Visible = True
            btnEraseIF.Visible = True
            gbLCD.Visible = True
        Else
            btnEEPROMTest.Visible = False
            btnWriteSerialNumber.Visible = False
            btnWriteMfgDate.Visible = False
            btnEraseIF.Visible = False
            gbLCD.Visible = True
        End If

        Me.Update()
        txtStatus.Text = "Initializing Tracker Model 2800..."
        txtStatus.Update()
        ' Init returns a Boolean, so Case True is success and Case Else covers a failed
        ' connection.
        Select Case (Tracker.Init(1, giInterfaceType))
            Case True
                UpdateDatesVersions()
                If (giInterfaceType = 1) Then ' Tracker
                    ' For interface type 1, VerifyModel is given 2. When it fails, the user is
                    ' told the unit is not supported and the form is closed.
                    If (Tracker.VerifyModel(2)) Then
                        MsgBox("Make sure that the Tracker 2800 has been ON for 10 minutes before proceeding.", MsgBoxStyle.Exclamation, "Tracker 2800 Diagnostics")
                    Else
                        MsgBox("The Tracker connected is not an Tracker 2800 or 2800S. This application will close!", MsgBoxStyle.OkOnly, "Tracker Initialize")
                        Me.Close()
                    End If
                Else
                    MsgBox("Make sure that the Tracker 2800 has been ON for 10 minutes before proceeding.", MsgBoxStyle.Exclamation, "Tracker 2800 Diagnostics")
                End If

            Case Else
                MsgBox("Restart Tracker 2800 Diagnostics to try to connect again.", MsgBoxStyle.Exclamation, "Tracker 2800 Diagnostics")
        End Select


        ' A failed Init still reaches this point, so the log path falls back to whatever serial
        ' text the form holds.
        sLogFilePath = GetLogFilePath()
        txtStatus.Text = ""
        txtStatus.Update()
        ' The first EnableButtons(True, False) call applies manufacturing mode and the date gates
        ' to the values just read.
        EnableButtons(True, False)
    End Sub

    ''' <summary>
    ''' Refreshes serial, dates, version and LCD selection from the unit, then rebuilds the log path
    ''' from the new serial. In bCypressMode nothing is queried and the fields keep their old text.
    ''' </summary>
    Private Sub UpdateDatesVersions()
        Dim nLCD As Integer

        If (Tracker.bCypressMode = False) Then
            txtStatus.Text = "Getting Serial Number and Dates"
            txtStatus.Update()
            txtSerialNumber.Text = Tracker.QuerySerialNumber()
            txtMfgDate.Text = Tracker.QueryMfgDate()
            txtVersion.Text = Tracker.QueryVersion()
            txtDateVerification.Text = Tracker.QueryCalVerifyDate()
            txtDateCalibration.Text = Tracker.QueryCalDate()
            txtDateMeter.Text = Tracker.QueryMeterDate()
            ' Val turns the reply into a number, and the combo box has four entries, so only 0 to
            ' 3 change the selection. A reply of "2" selects the third entry, while a non-numeric
            ' reply gives 0.
            nLCD = Val(Tracker.QueryLCD)
            If (nLCD >= 0 And nLCD < cbLCD.Items.Count) Then
                cbLCD.SelectedIndex = nLCD
            End If

            ' Rebuilt here because the serial text box was just overwritten with the unit's value.
            sLogFilePath = GetLogFilePath()
            txtStatus.Text = ""
            txtStatus.Update()
        End If

    End Sub

    ' The timer kicks off the next time interval for the file progress transfers.
    ' wait for the previous time interval to complete before starting another check
    Private Sub timerProgram_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerProgram.Tick
        Dim fComplete As Boolean
        Dim nPercent As Integer
        Dim oError As TrackerError
        Dim sTemp As String = ""

        ' Disabled on entry so a slow ProgramStatus call cannot overlap another tick. It is
        ' re-enabled only when the transfer is still in progress, and with no Interval set the
        ' Windows Forms default of 100 ms applies.
        timerProgram.Enabled = False
        If (gbProgramming = True) Then
            oError = oTracker.ProgramStatus(nPercent, fComplete)
            ' The percentage is displayed even when ProgramStatus returned an error.
            txtStatus.Text = "File Progress " + nPercent.ToString + "%"
            txtStatus.Update()
            If (oError = TrackerError.TCERR_SUCCESS) Then
                ' Completion sets the success flag before clearing gbProgramming, so a wait loop
                ' that sees gbProgramming False always reads the final result.
                If (fComplete = True) Then
                    timerProgram.Enabled = False
                    gbProgramSuccess = True
                    gbProgramming = False
                Else
                    timerProgram.Enabled = True
                End If
            Else
                ' Any status error aborts the transfer and ends the wait as a failure.
                oTracker.ProgramAbort()
                txtStatus.Text = oTracker.ErrorMessage(oError)
                txtResults.AppendText(oTracker.ErrorMessage(oError) & vbNewLine)
                txtStatus.Update()
                timerProgram.Enabled = False
                gbProgramming = False
                gbProgramSuccess = False
            End If
        Else ' program is not running, shutdown timer
            timerProgram.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Erases the interface part through the library and reports the result, then asks for an
    ''' application and unit restart. The buttons are not disabled during the call.
    ''' </summary>
    Private Sub btnEraseIF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEraseIF.Click
        Dim hr As TrackerError

        txtStatus.Text = "Erasing Cypress"
        txtStatus.Update()
        hr = oTracker.EraseCypress()
        If (hr = TrackerError.TCERR_SUCCESS) Then
            txtResults.AppendText("Cypress Erased" & vbNewLine)
        Else
            txtResults.AppendText("Error Erasing Cypress: " + oTracker.ErrorMessage(hr) & vbNewLine)
        End If
        txtStatus.Text = ""
        txtStatus.Update()
        MsgBox("Exit the application and restart the tracker")
    End Sub

    ''' <summary>
    ''' WS 4.2 update using the fixed-name image files. The order is FPGA, OS, then EEPROM, reversed
    ''' from the normal type 0 update, and each stage runs only if the previous ones passed. Update
    ''' Abort is enabled for the whole run.
    ''' </summary>
    Private Sub btnWS42Firmware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWS42Firmware.Click
        Dim bPass As Boolean
        Dim sResults As String
        ' Logs to the current sLogFilePath without recomputing it from the serial text first.
        Dim swLogFile As StreamWriter = New StreamWriter(sLogFilePath, True)

        Try
            EnableButtons(False, False)
            swLogFile.BaseStream.Seek(0, SeekOrigin.End)

            bPass = True
            sResults = "WS 4.2 Firmware update run on " & Now.ToLongDateString() & " at " & Now.ToLongTimeString() & vbNewLine
            txtResults.AppendText(sResults)
            swLogFile.WriteLine(sResults)
            txtResults.ScrollToCaret()
            txtResults.Focus()
            EnableButtons(False, True)

            txtStatus.Text = "Start F/W Update "
            txtStatus.Update()
            sResults = ""
            ' b42 set to True makes each loader use its fixed file name instead of the prefix
            ' search.
            If (ProgramXilinx(sResults, True) = False) Then bPass = False
            swLogFile.WriteLine(sResults)

            If (bPass = True) Then
                txtStatus.Text = "Start OS Update "
                txtStatus.Update()
                sResults = ""
                If (ProgramNXP(sResults, True) = False) Then bPass = False
                swLogFile.WriteLine(sResults)
            End If

            If (bPass = True) Then
                txtStatus.Text = "Start IF EEPROM Update "
                txtStatus.Update()
                sResults = ""
                If (ProgramCypressEEPROM(sResults, True) = False) Then bPass = False
                swLogFile.WriteLine(sResults)
            End If

            If (bPass = True) Then
                ' On success the message also tells the user to restart the unit and update the
                ' driver after leaving the program.
                sResults = "Firmware update finished Successfully on " & Now.ToLongDateString() & " at " & Now.ToLongTimeString() & vbNewLine & " Restart Tracker 2800 after exiting Diagnostics and then update the driver to the Workstation 4.2 driver!" & vbNewLine
            Else
                sResults = "Firmware update Failed on " & Now.ToLongDateString() & " at " & Now.ToLongTimeString() & vbNewLine
            End If
            txtResults.AppendText(sResults)
            swLogFile.WriteLine(sResults)
            txtResults.ScrollToCaret()
            txtResults.Focus()


            If Not (swLogFile Is Nothing) Then
                swLogFile.Flush()
                swLogFile.Close()
                swLogFile = Nothing
            End If
            ' Reset and refresh run on both the pass and fail paths, as in the main update
            ' handler.
            oTracker.HardwareReset()
            UpdateDatesVersions()
            txtStatus.Text = ""
            txtStatus.Update()
            EnableButtons(True, False)

        Catch ex1 As Exception
            MsgBox(ex1.Message & vbNewLine & ex1.Source & vbNewLine & ex1.StackTrace, vbOKOnly, "Update 4.2 Firmware Error")
            If Not (swLogFile Is Nothing) Then
                swLogFile.Close()
                swLogFile = Nothing
            End If
            EnableButtons(True, False)
        End Try

    End Sub

    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        Dim hr As TrackerError

        txtStatus.Text = "Setting LCD"
        txtStatus.Update()
        ' Sends the combo box's SelectedIndex, so the entry order in the designer list decides the
        ' value the unit receives. It is -1 when nothing is selected.
        hr = oTracker.SetLCD(cbLCD.SelectedIndex)
        ' The result of SetLCD decides between a confirmation line and the library's error text in
        ' the results box.
        If (hr = TrackerError.TCERR_SUCCESS) Then
            txtResults.AppendText("LCD Set" & vbNewLine)
        Else
            txtResults.AppendText("Error Setting LCD: " + oTracker.ErrorMessage(hr) & vbNewLine)
        End If
        txtStatus.Text = ""
        txtStatus.Update()

    End Sub

End Class
