Imports TrackerClass.DorrovelTracker
Imports System.Threading
Partial Public Class FormMain
    ''' <summary>
    ''' Runs the instrument's bench diagnostics window. On first show it connects through Tracker
    ''' and fills the serial number, date and version boxes. It also builds the per-unit log path,
    ''' which each test handler opens for appending, passes to a Tracker routine along with the
    ''' results and status boxes, and then closes. Almost every handler wraps its work in
    ''' EnableButtons(False) and EnableButtons(True), and EnableButtons sets each control from its
    ''' argument, bMfgMode and Tracker.bCypressMode. Firmware programming is asynchronous: a Program
    ''' routine starts a job on oTracker, enables timerProgram and spins on Application.DoEvents
    ''' until timerProgram_Tick or the abort button clears gbProgramming, then reads
    ''' gbProgramSuccess. After the main firmware update the unit is hardware-reset and its identity
    ''' and dates are re-read, so the log path follows the serial number the unit then reports.
    ''' </summary>
    Dim bCancel As Boolean = False

    ''' <summary>
    ''' Path of the per-unit text log, rebuilt by GetLogFilePath after the serial number box is
    ''' filled or written back. The serial number shown when it was last rebuilt decides which file
    ''' later test results are appended to.
    ''' </summary>
    Dim sLogFilePath As String

    ''' <summary>
    ''' Copy of the last non-empty serial number seen in the box. The write and lost-focus handlers
    ''' refresh it only when the text differs, and the EEPROM test clears it.
    ''' </summary>
    Dim gsSerialNumber As String
    ''' <summary>
    ''' Handshake flag between the Program routines and timerProgram_Tick. A routine sets it True
    ''' after starting a job and waits until the tick handler or the abort button sets it False.
    ''' </summary>
    Dim gbProgramming As Boolean
    ''' <summary>
    ''' Read by the waiting loops once gbProgramming is False, where False counts as failure. Only
    ''' timerProgram_Tick sets it True and only btnUpdateAbort_Click sets it False; the Program
    ''' routines do not reset it before starting a job, so an earlier value carries over until one
    ''' of those writes it.
    ''' </summary>
    Dim gbProgramSuccess As Boolean

    ''' <summary>
    ''' Only builds the designer controls; the device is not touched until the form is shown.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Runs once the window is visible, which lets the status text painted by Update() appear while
    ''' Tracker.Init blocks the UI thread for several seconds.
    ''' </summary>
    Private Sub FormMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Text = "Tracker Model 30 Diagnostics " & Application.ProductVersion
        ' Visibility of the manufacturing-only controls is fixed here for the session; whether
        ' they are enabled is decided separately by EnableButtons.
        If bMfgMode Then
            btnEEPROMTest.Visible = True
            btnWriteSerialNumber.Visible = True
            btnWriteMfgDate.Visible = True
            btnEraseIF.Visible = True
        Else
            btnEEPROMTest.Visible = False
            btnWriteSerialNumber.Visible = False
            btnWriteMfgDate.Visible = False
            btnEraseIF.Visible = False
        End If
        ' Update forces an immediate repaint, because the Init call below blocks the message loop
        ' and pending paints would not otherwise run before it returns.
        Me.Update()
        txtStatus.Text = "Initializing Tracker Model 30...This may take several seconds..."
        txtStatus.Update()
        ' Init is called with 1 here, whereas the scanner-test and sample-app handlers pass the
        ' scanner combo selection plus one. On failure the handler returns before reading identity
        ' or computing the log path, but buttons are still enabled.
        If Tracker.Init(1) = False Then
            MsgBox("Restart Tracker Model 30 Diagnostics to try to connect again.", MsgBoxStyle.Exclamation, "Tracker Model 30 Diagnostics")
            EnableButtons(True)
            Exit Sub
        End If

        ' Fills the identity and date boxes that GetLogFilePath and EnableButtons read afterward.
        UpdateDatesVersions()

        'Alert user that the Tracker must warm up before the Verify Hardware test is run
        MsgBox("Make sure that the Tracker Model 30 has been ON for 10 minutes before proceeding.", MsgBoxStyle.Exclamation, "Tracker Model 30 Diagnostics")
        ' Repeated here because UpdateDatesVersions skips everything, including the log path,
        ' while the unit is in bCypressMode. In that case the serial number box is empty and the
        ' fallback file name is used.
        sLogFilePath = GetLogFilePath()
        txtStatus.Text = ""
        txtStatus.Update()
        ' Buttons become usable only after the warm-up prompt has been dismissed.
        EnableButtons(True)

    End Sub

    ' This is the part of FormMain_Shown that should be run 
    ' after a firmware update to wait for the serial number to change
    Private Sub UpdateDatesVersions()
        ' Get the calibration dates and Mfg data currently in the Tracker
        If Not Tracker.bCypressMode Then
            ' While Tracker.bCypressMode is set none of these queries run, and the boxes and
            ' sLogFilePath keep their old values. btnUpdateFirmware_Click clears that flag after a
            ' successful reconnect, so its final call here does read the unit.
            txtStatus.Text = "Getting Serial Number and Dates"
            txtStatus.Update()
            txtSerialNumber.Text = Tracker.QuerySerialNumber()
            txtMfgDate.Text = Tracker.QueryMfgDate()
            txtVersion.Text = Tracker.QueryVersion()
            txtDateVerification.Text = Tracker.QueryCalVerifyDate()
            txtDateCalibration.Text = Tracker.QueryCalDate()
            txtDateMeter.Text = Tracker.QueryMeterDate()
            ' The serial number just read names the log file, so the path is rebuilt only after
            ' the box is filled.
            sLogFilePath = GetLogFilePath()
            txtStatus.Text = ""
            txtStatus.Update()
        End If
    End Sub

    ''' <summary>
    ''' Releases the device on every way the window closes, including the Close button and the
    ''' title-bar close box.
    ''' </summary>
    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Tracker.Close()
    End Sub

    ''' <summary>
    ''' Writes the typed text to the unit and reads it back, so the box ends up showing what the
    ''' unit actually stores. The log path is rebuilt last, naming later log files after that
    ''' read-back value.
    ''' </summary>
    Private Sub btnWriteSerialNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteSerialNumber.Click

        EnableButtons(False)
        Tracker.WriteSerialNumber(txtSerialNumber.Text)
        txtSerialNumber.Text = Tracker.QuerySerialNumber()
        ' VB's And does not short-circuit, so both comparisons are always evaluated; the cached
        ' copy changes only for a non-empty value that differs.
        If txtSerialNumber.Text.Length > 0 And gsSerialNumber <> txtSerialNumber.Text Then
            gsSerialNumber = txtSerialNumber.Text
        End If

        EnableButtons(True)
        sLogFilePath = GetLogFilePath()
    End Sub

    ''' <summary>
    ''' Same write-then-read-back pattern as the serial number, so the box shows the date in the
    ''' form the unit returns it.
    ''' </summary>
    Private Sub btnWriteMfgDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteMfgDate.Click
        EnableButtons(False)

        Tracker.WriteMfgDate(txtMfgDate.Text)
        txtMfgDate.Text = Tracker.QueryMfgDate()
        EnableButtons(True)
    End Sub

    ''' <summary>
    ''' Opens the log for appending, lets VerifyCalibration write its own lines through the writer
    ''' and the two text boxes, and closes the file only after that call returns.
    ''' </summary>
    Private Sub btnVerify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerify.Click
        Dim bRslt As Integer
        Dim sWriter As System.IO.StreamWriter = New System.IO.StreamWriter(sLogFilePath, True)
        ' The writer was opened with append set to True, so the stream already starts at its end;
        ' this Seek keeps the write position there explicitly before anything is written.
        sWriter.BaseStream.Seek(0, System.IO.SeekOrigin.End)

        EnableButtons(False)
        txtResults.AppendText(vbCrLf)
        bRslt = Tracker.VerifyCalibration(txtResults, txtStatus, sWriter)
        txtResults.AppendText(vbCrLf)
        txtResults.ScrollToCaret()
        txtResults.Focus()
        ' Re-read from the unit so the box shows any verification date the routine stored.
        txtDateVerification.Text = Tracker.QueryCalVerifyDate()
        EnableButtons(True)

        ' Flushing and closing releases the file so View Log and the next handler can open it
        ' again.
        If Not sWriter Is Nothing Then
            sWriter.Flush()
            sWriter.Close()
            sWriter = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Same open, run, re-read-date, close sequence as btnVerify_Click, with Calibrate as the
    ''' routine and the alignment date refreshed afterward.
    ''' </summary>
    Private Sub btnCalibrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalibrate.Click

        Dim sWriter As System.IO.StreamWriter = New System.IO.StreamWriter(sLogFilePath, True)
        sWriter.BaseStream.Seek(0, System.IO.SeekOrigin.End)

        EnableButtons(False)
        Tracker.Calibrate(txtResults, txtStatus, sWriter)
        txtResults.AppendText(vbCrLf)
        txtResults.ScrollToCaret()
        txtResults.Focus()
        txtDateCalibration.Text = Tracker.QueryCalDate()
        EnableButtons(True)

        If Not sWriter Is Nothing Then
            sWriter.Flush()
            sWriter.Close()
            sWriter = Nothing
        End If
    End Sub

    ''' <summary>
    ''' After the operator confirms the loopback wiring, each Tracker test fills a result string by
    ''' reference and returns pass or fail. Every string goes to both the results box and the log,
    ''' and the meter date is written to the unit only when every test passed.
    ''' </summary>
    Private Sub btnMeter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMeter.Click
        ' Starts True and is only ever cleared, so one failing test fails the run while the
        ' remaining tests still execute and are logged.
        Dim bResult As Boolean = True
        Dim sResult As String
        Dim sWriter As System.IO.StreamWriter = New System.IO.StreamWriter(sLogFilePath, True)
        Try
            sWriter.BaseStream.Seek(0, System.IO.SeekOrigin.End)

            EnableButtons(False)

            ' Cancel closes the writer and returns before any header is written or any test runs.
            If MsgBox("The banana jacks should be shorted together and the BNC connectors should be shorted together." & vbCrLf & _
                               "This test requires an AUX module or that AUX connector pins (4 and 5) and (6 and 7) are connected together.", _
                               MsgBoxStyle.OkCancel, "Hardware Verification") = MsgBoxResult.Cancel Then

                sResult = "Verify Hardware Canceled FAILED" & "***" & vbCrLf
                EnableButtons(True)
                sWriter.Flush()
                sWriter.Close()
                sWriter.Dispose()
                Exit Sub
            End If

            ' Log head 
            sResult = "Hardware Verification run on " & Now.ToLongDateString & " at " & Now.ToLongTimeString
            ' The header goes to both the screen and the log. The previous meter date is read
            ' here, before a passing run can overwrite it.
            txtResults.AppendText(sResult & vbCrLf)
            sWriter.WriteLine(sResult)
            sResult = "Serial Number: " & Tracker.QuerySerialNumber
            txtResults.AppendText(sResult & vbCrLf)
            sWriter.WriteLine(sResult)
            sResult = "Previous Meter/Frequency Verification Date: " & Tracker.QueryMeterDate
            txtResults.AppendText(sResult & vbCrLf & vbCrLf)
            sWriter.WriteLine(sResult)

            ' sResult is reset before each ByRef call so the line logged for one test never
            ' contains the previous test's text. The tests always run in this fixed order.
            sResult = ""
            If Not Tracker.PowerSupplyTest(sResult) Then bResult = False
            txtResults.AppendText(sResult)
            sWriter.WriteLine(sResult)

            sResult = ""
            If Not Tracker.AUXTriggerTest(sResult) Then bResult = False
            txtResults.AppendText(sResult)
            sWriter.WriteLine(sResult)

            sResult = ""
            If Not Tracker.AUXLineTest(sResult) Then bResult = False
            txtResults.AppendText(sResult)
            sWriter.WriteLine(sResult)

            sResult = ""
            ' RelayTest is the only test that also receives bMfgMode.
            If Not Tracker.RelayTest(sResult, bMfgMode) Then bResult = False
            txtResults.AppendText(sResult)
            sWriter.WriteLine(sResult)

            sResult = ""
            If Not Tracker.SineMeterTest(sResult) Then bResult = False
            txtResults.AppendText(sResult)
            sWriter.WriteLine(sResult)

            sResult = ""
            If Not Tracker.SineFrequencyTest(sResult) Then bResult = False
            txtResults.AppendText(sResult)
            sWriter.WriteLine(sResult)

            sResult = ""
            If Not Tracker.SineZeroCrossingTest(sResult) Then bResult = False
            txtResults.AppendText(sResult)
            sWriter.WriteLine(sResult)

            sResult = ""
            If Not Tracker.OutputTest(sResult) Then bResult = False
            txtResults.AppendText(sResult)
            sWriter.WriteLine(sResult)

            txtResults.AppendText(vbCrLf)

            If bResult = True Then
                ' Uses the same MM/dd/yyyy pattern that EnableButtons parses the date boxes with:
                ' two-digit month and day and a four-digit year.
                Tracker.WriteMeterDate(Format(Today, "MM/dd/yyyy"))
                sResult = "Hardware Verification" & " PASSED***"
                txtResults.AppendText(sResult & vbCrLf)
                sWriter.WriteLine(sResult)
            Else
                sResult = "Hardware Verification" & " FAILED***"
                txtResults.AppendText(sResult & vbCrLf)
                sWriter.WriteLine(sResult)
            End If

            txtResults.ScrollToCaret()
            txtResults.Focus()
            ' Re-read from the unit, so a passing run shows the new date and a failing run keeps
            ' the previous one.
            txtDateMeter.Text = Tracker.QueryMeterDate()

            EnableButtons(True)
        Catch ex As Exception

        End Try

        ' Reached on every path except the cancel return, because the empty Catch absorbs any
        ' exception thrown by the tests.
        If Not sWriter Is Nothing Then
            sWriter.Flush()
            sWriter.Close()
            sWriter.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when the box is changed from code, and every change is sent
    ''' straight to the unit.
    ''' </summary>
    Private Sub chkLineOut_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLineOut.CheckedChanged
        Tracker.SetLineOut(chkLineOut.Checked)
    End Sub

    Private Sub chkTriggerOut_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTriggerOut.CheckedChanged
        Tracker.SetTriggerOut(chkTriggerOut.Checked)
    End Sub

    'Allow the end user to use their own test application instead of the Tracker Model 30 Test Application, TrackerTestApp.exe
    Private Sub btnSampleApp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The device is closed before the external program starts and reopened after it exits.
        ' Shell is called with Wait set to True, so this handler blocks until that program closes;
        ' if the executable is missing from the startup folder, nothing but the button toggling
        ' happens.
        EnableButtons(False)
        Dim sFileName As String = Application.StartupPath + "\TrackerTestApp.exe"
        If IO.File.Exists(sFileName) Then
            Tracker.Close()
            Shell(sFileName, AppWinStyle.NormalFocus, True)
            'Add reopening to tracker device since the sample app just closed the tracker device
            oTracker = New TrackerClass.DorrovelTracker
            ' SelectedIndex is zero-based, so the first entry gives 1; with no item selected it is
            ' -1 and 0 is passed.
            Tracker.Init(cbConnectedScanners.SelectedIndex + 1)
        End If
        EnableButtons(True)

    End Sub

    ''' <summary>
    ''' Copies the whole results box as plain text. Clipboard.SetDataObject without the copy flag
    ''' keeps the data only while this process runs.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        EnableButtons(False)
        Clipboard.SetDataObject(txtResults.Text.ToString)
        EnableButtons(True)
    End Sub

    ''' <summary>
    ''' Fires whenever focus leaves the box. The log path is not rebuilt here, so a typed serial
    ''' number changes the log file name only after Write S/N reads it back from the unit.
    ''' </summary>
    Private Sub txtSerialNumber_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSerialNumber.LostFocus

        If txtSerialNumber.Text.Length > 0 And gsSerialNumber <> txtSerialNumber.Text Then
            gsSerialNumber = txtSerialNumber.Text
        End If

        ' Enables buttons except AUX reporting
        EnableButtons(True)
    End Sub

    ''' <summary>
    ''' Only re-evaluates control states; the typed date reaches the unit only through Write Mfg
    ''' Date.
    ''' </summary>
    Private Sub txtMfgDate_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMfgDate.LostFocus


        EnableButtons(True)
    End Sub

    ''' <summary>
    ''' Refreshes the read-only input checkboxes from the unit. The output checkboxes are left
    ''' alone, so their CheckedChanged handlers do not fire here.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        EnableButtons(False)
        Dim bLineOut As Boolean
        Dim bLineIn As Boolean
        Dim bTriggerOut As Boolean
        Dim bTriggerIn As Boolean
        Dim bRowAfterStopReq As Boolean
        Dim bLeftAfterStopReq As Boolean
        Dim bRightAfterStopReq As Boolean
        Dim bRowAfterStop As Boolean
        Dim bLeftAfterStop As Boolean
        ' QueryStatus fills the flags by position, so the order in this call decides which flag
        ' lands where, not the declaration order above. Only line-in and trigger-in are displayed.
        Tracker.QueryStatus(bTriggerIn, bRowAfterStopReq, bLeftAfterStopReq, bRightAfterStopReq, bTriggerOut, bLineIn, bLineOut, bRowAfterStop, bLeftAfterStop)
        chkLineIn.Checked = bLineIn
        chkTriggerIn.Checked = bTriggerIn
        EnableButtons(True)
    End Sub

    ''' <summary>
    ''' Sets Enabled in three passes: manufacturing-only controls from bMfgMode, date-dependent test
    ''' buttons when not in bCypressMode, then a final block chosen by bCypressMode. The final block
    ''' assigns many of the same controls again, and since it runs last its values are the ones
    ''' left. bAbort alone controls the Update Abort button, and omitting it disables that button.
    ''' </summary>
    Private Sub EnableButtons(ByVal bEnable As Boolean, Optional ByVal bAbort As Boolean = False)
        Dim sDate As String
        Dim dDate As Date
        ' Outside manufacturing mode these controls are forced off whatever bEnable is.
        If bMfgMode Then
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

        If Not Tracker.bCypressMode Then

            sDate = txtDateMeter.Text
            ' TryParseExact accepts only MM/dd/yyyy, so a month or day without a leading zero
            ' fails. On failure it sets dDate to Date's default, which is the value the comparison
            ' with Nothing tests. Each call overwrites dDate, so an earlier successful parse never
            ' leaks into the next check.
            Date.TryParseExact(sDate, New String() {"MM/dd/yyyy"}, Nothing, Globalization.DateTimeStyles.AdjustToUniversal, dDate)
            If bMfgMode Then
                btnCalibrate.Enabled = bEnable
            Else
                ' Outside manufacturing mode, alignment is offered only when a previous hardware
                ' verification date parses.
                If dDate <> Nothing Then
                    btnCalibrate.Enabled = bEnable
                Else
                    btnCalibrate.Enabled = False
                End If
            End If

            sDate = txtMfgDate.Text
            Date.TryParseExact(sDate, New String() {"MM/dd/yyyy"}, Nothing, Globalization.DateTimeStyles.AdjustToUniversal, dDate)
            ' Verify Hardware needs a non-empty serial number and a manufacture date that parses.
            If txtSerialNumber.Text <> "" And dDate <> Nothing Then
                btnMeter.Enabled = bEnable
            Else
                btnMeter.Enabled = False
            End If

            sDate = txtDateCalibration.Text
            Date.TryParseExact(sDate, New String() {"MM/dd/yyyy"}, Nothing, Globalization.DateTimeStyles.AdjustToUniversal, dDate)
            ' Verify Alignment needs an alignment date that parses.
            If dDate <> Nothing Then
                btnVerify.Enabled = bEnable
            Else
                btnVerify.Enabled = False
            End If
        End If

        If bAbort Then
            btnUpdateAbort.Enabled = True
        Else
            btnUpdateAbort.Enabled = False
        End If

        ' Outside bCypressMode every listed control follows bEnable, replacing the choices above
        ' for the write buttons, btnWS42Firmware and the three date-dependent test buttons. In
        ' bCypressMode only firmware update, the WS 4.2 button, log, copy, close, results and
        ' debug follow bEnable; all test, AUX and scanner controls are forced off.
        If Not Tracker.bCypressMode Then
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
            btnUpdate.Enabled = bEnable
            chkLineOut.Enabled = bEnable
            chkTriggerOut.Enabled = bEnable
            chkLogUpdateDebug.Enabled = bEnable
            cbChannels.Enabled = bEnable
            cbConnectedScanners.Enabled = bEnable
            btnCalibrate.Enabled = bEnable
            btnVerify.Enabled = bEnable
            btnMeter.Enabled = bEnable
            btnScannerTest.Enabled = bEnable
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
            btnUpdate.Enabled = False
            chkLineOut.Enabled = False
            chkTriggerOut.Enabled = False
            chkLogUpdateDebug.Enabled = bEnable
            cbChannels.Enabled = False
            cbConnectedScanners.Enabled = False
            btnCalibrate.Enabled = False
            btnVerify.Enabled = False
            btnMeter.Enabled = False
            btnScannerTest.Enabled = False
            btnWS42Firmware.Enabled = bEnable
        End If


    End Sub

    ''' <summary>
    ''' Writes a counting pattern over the buffer range from EEPROM address 0, reads it back and
    ''' lists every mismatching byte. It then overwrites the range with zeros and blanks the
    ''' identity and date boxes instead of re-reading them.
    ''' </summary>
    Private Sub btnEEPROMTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEEPROMTest.Click
        Dim EEPROMWriteBuffer() As Byte
        Dim EEPROMReadBuffer() As Byte
        ' The buffer covers indices 0 through 131071.
        Dim bufferSize As Integer = &H20000
        '128k byte buffer
        ReDim EEPROMWriteBuffer(bufferSize - 1)
        ReDim EEPROMReadBuffer(bufferSize - 1)
        Dim i As Integer
        Dim nErrors As Integer
        ' The log gets only a start line, and only when a serial number is shown. The writer is
        ' closed before any device work, so mismatches and the error count appear only in the
        ' results box.
        Dim sWriter As System.IO.StreamWriter = New System.IO.StreamWriter(sLogFilePath, True)
        sWriter.BaseStream.Seek(0, System.IO.SeekOrigin.End)

        If txtSerialNumber.Text.Length > 0 Then
            sWriter.WriteLine("EEPROMTest run on " & Now.ToLongDateString & " at " & Now.ToLongTimeString)
            gsSerialNumber = ""
        End If
        If Not sWriter Is Nothing Then
            sWriter.Flush()
            sWriter.Close()
            sWriter = Nothing
        End If

        ' Each call's status is stored here, but the next stage runs whatever the value is.
        Dim ierr As TrackerError

        Me.Cursor = Cursors.WaitCursor
        txtStatus.Text = "Creating EEPROM Data"
        txtStatus.Update()
        ' DoEvents lets the wait cursor and status text repaint before the long loop and the
        ' blocking device calls that follow.
        Application.DoEvents()

        For i = 0 To bufferSize - 1
            ' Byte i holds i Mod 256, so values 0 to 255 repeat 512 times across the buffer; for
            ' example, address 257 holds 1 and address 511 holds 255. The result always fits a
            ' Byte because Mod 256 is at most 255.
            EEPROMWriteBuffer(i) = (i Mod 256)
        Next i

        Me.Cursor = Cursors.Default
        Me.Cursor = Cursors.WaitCursor


        txtStatus.Text = "Writing EEPROM Data"
        txtStatus.Update()
        Application.DoEvents()

        ierr = oTracker.WriteEEPROM(0, EEPROMWriteBuffer)

        Me.Cursor = Cursors.Default
        Me.Cursor = Cursors.WaitCursor

        txtStatus.Text = "Reading EEPROM Data"
        txtStatus.Update()
        Application.DoEvents()

        ' Reads bufferSize bytes from address 0 into a separate buffer, so the comparison checks
        ' what the device returned rather than what was sent.
        ierr = oTracker.ReadEEPROM(0, EEPROMReadBuffer, bufferSize)

        Me.Cursor = Cursors.Default
        Me.Cursor = Cursors.WaitCursor

        txtStatus.Text = "Comparing EEPROM Data"
        txtStatus.Update()
        Application.DoEvents()
        nErrors = 0

        For i = 0 To bufferSize - 1
            ' Each mismatch prints its address and both values and refreshes the screen. A part
            ' that fails everywhere therefore produces up to 131072 lines.
            If EEPROMWriteBuffer(i) <> EEPROMReadBuffer(i) Then
                txtResults.AppendText("EEPROM Error at " & i & " Write: " & EEPROMWriteBuffer(i) & " Read: " & EEPROMReadBuffer(i) & vbCrLf)
                txtResults.ScrollToCaret()
                txtResults.Focus()
                txtResults.Refresh()
                nErrors = nErrors + 1
            End If
            ' The write buffer is zeroed in the same pass, right after each byte is compared, so
            ' it is ready to clear the device without a second loop.
            EEPROMWriteBuffer(i) = 0
        Next i

        Me.Cursor = Cursors.Default
        Me.Cursor = Cursors.WaitCursor

        txtStatus.Text = "Clearing EEPROM Data"
        txtStatus.Update()
        Application.DoEvents()

        ' Writing the zeroed buffer leaves the tested range holding zeros rather than the test
        ' pattern.
        ierr = oTracker.WriteEEPROM(0, EEPROMWriteBuffer)


        txtStatus.Text = ""
        txtStatus.Update()

        txtResults.AppendText("EEPROM Test has " & nErrors & " Errors" & vbCrLf)
        txtResults.ScrollToCaret()
        txtResults.Focus()

        Me.Cursor = Cursors.Default

        txtSerialNumber.Text = ""
        txtMfgDate.Text = ""
        txtDateMeter.Text = ""
        txtDateCalibration.Text = ""
        txtDateVerification.Text = ""
    End Sub


    ''' <summary>
    ''' Opens the log in Notepad. The path is rebuilt from the current serial number box rather than
    ''' taken from sLogFilePath, so a typed but unwritten serial number opens a different file.
    ''' </summary>
    Private Sub btnViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewLog.Click
        Dim sA As String

        System.Windows.Forms.Application.DoEvents()

        sA = "notepad.exe "
        ' The path is wrapped in double quotes because the documents folder path can contain
        ' spaces.
        sA &= Chr(34) & GetLogFilePath() & Chr(34)


        ' The form is minimized while Notepad runs. Shell waits for Notepad to exit, so the UI
        ' thread is blocked until then, and the form is restored and repainted afterward.
        WindowState = FormWindowState.Minimized
        Shell(sA, AppWinStyle.NormalFocus, True)
        WindowState = FormWindowState.Normal

        Me.Refresh()


    End Sub


    ''' <summary>
    ''' Each run reconnects first: the current connection is closed, a new oTracker is created and
    ''' Init receives the scanner combo selection plus one. ScannerTest then gets the numeric values
    ''' of both combo boxes.
    ''' </summary>
    Private Sub btnScannerTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScannerTest.Click
        Dim sWriter As System.IO.StreamWriter = New System.IO.StreamWriter(sLogFilePath, True)

        'create new tracker device object
        Tracker.Close()
        oTracker = New TrackerClass.DorrovelTracker
        Tracker.Init(cbConnectedScanners.SelectedIndex + 1)

        sWriter.BaseStream.Seek(0, System.IO.SeekOrigin.End)

        EnableButtons(False)
        txtResults.AppendText(vbCrLf)
        ' Val reads the leading number in the combo text, so 3 gives 3 and non-numeric text gives
        ' 0; CInt converts that Double to the Integer the test takes.
        Tracker.ScannerTest(txtResults, txtStatus, CInt(Val(cbConnectedScanners.Text)), CInt(Val(cbChannels.Text)), sWriter)
        txtResults.AppendText(vbCrLf)
        txtResults.ScrollToCaret()
        txtResults.Focus()
        ' The verification date is re-read after the scanner test, the same as after Verify
        ' Alignment.
        txtDateVerification.Text = Tracker.QueryCalVerifyDate()
        EnableButtons(True)

        If Not sWriter Is Nothing Then
            sWriter.Flush()
            sWriter.Close()
            sWriter = Nothing
        End If
    End Sub

    Private Function CheckDate(ByVal sDate As String) As Boolean

        Dim cultureInfo As New System.Globalization.CultureInfo("en-US")
        Dim tdt As DateTime
        DateTime.TryParse(sDate, cultureInfo, Globalization.DateTimeStyles.None, tdt)

    End Function

    ''' <summary>
    ''' Joins the My Documents folder, a fixed subfolder and a file name from the serial number box;
    ''' a box holding A123 followed by spaces gives A123.txt. Only trailing whitespace is trimmed.
    ''' Nothing here creates the folder, and a StreamWriter opened on a path whose folder does not
    ''' exist throws.
    ''' </summary>
    Private Function GetLogFilePath() As String
        Dim sLogFolderName As String
        ' Get the logging folder: MyDocuments/Dorrovel/Hardware

        sLogFolderName = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ' A backslash is added only when the folder path lacks one, so the joined path never has a
        ' doubled separator.
        If sLogFolderName.Substring(sLogFolderName.Length - 1, 1) <> "\" Then sLogFolderName &= "\"
        sLogFolderName &= "Dorrovel\Hardware\"

        If txtSerialNumber.Text.Length > 0 Then
            sLogFolderName &= txtSerialNumber.Text.TrimEnd & ".txt"
        Else
            ' With an empty box, every unit writes to this one shared file.
            sLogFolderName &= "NoSerialNumber.Text"
        End If

        Return sLogFolderName

    End Function

    ''' <summary>
    ''' Unlike the test handlers, buttons are disabled before the log is opened. FirmwareCheck
    ''' writes its report through the writer and both text boxes, and the status box is cleared
    ''' afterward.
    ''' </summary>
    Private Sub btnCheckFirmware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckFirmware.Click

        EnableButtons(False)

        Dim sWriter As System.IO.StreamWriter = New System.IO.StreamWriter(sLogFilePath, True)
        sWriter.BaseStream.Seek(0, System.IO.SeekOrigin.End)

        Tracker.FirmwareCheck(txtResults, txtStatus, sWriter)

        txtStatus.Text = ""
        txtStatus.Update()

        If Not sWriter Is Nothing Then
            sWriter.Flush()
            sWriter.Close()
            sWriter = Nothing
        End If

        EnableButtons(True)

    End Sub

    ''' <summary>
    ''' Two-stage update: ProgramCypressRAM loads the .bix image, and in bCypressMode the device is
    ''' then closed, the handler waits five seconds and reconnects. Only after that does
    ''' ProgramCypressEEPROM write the .iic image. A failure skips the later stages, but the summary
    ''' line, hardware reset and identity re-read still run.
    ''' </summary>
    Private Sub btnUpdateFirmware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateFirmware.Click
        Dim sWriter As System.IO.StreamWriter = New System.IO.StreamWriter(sLogFilePath, True)
        Try

            Dim sResults As String
            Dim bErr As Boolean
            EnableButtons(False)
            sWriter.BaseStream.Seek(0, System.IO.SeekOrigin.End)

            bErr = False

            'Log Milestones to Log File
            sResults = "Firmware update run on " & Now.ToLongDateString & " at " & Now.ToLongTimeString & vbCrLf
            txtResults.AppendText(sResults)
            sWriter.WriteLine(sResults)
            txtResults.ScrollToCaret()

            txtResults.Focus()

            txtStatus.Text = "Start IF RAM Update "
            txtStatus.Update()
            sResults = ""
            ' sResults is filled by reference so the routine's messages can be written to the log
            ' here; the routine has already shown them in the results box.
            If Not ProgramCypressRAM(sResults) Then bErr = True
            sWriter.WriteLine(sResults)

            'On Error do not proceed
            'If Cypress Mode then Close Tracker object and Cypress process should automatically restart
            If Not bErr Then
                ' A reconnect is needed only in bCypressMode. A successful Init clears that flag,
                ' so EnableButtons and UpdateDatesVersions treat the unit normally from then on.
                If Tracker.bCypressMode Then
                    txtStatus.Text = "Resetting Tracker...This will take several seconds..."
                    txtStatus.Update()
                    If Tracker.Close Then
                        Application.DoEvents()
                        ' Sleep blocks the UI thread for 5000 ms; the DoEvents calls on either
                        ' side let pending paints run before and after the pause.
                        System.Threading.Thread.Sleep(5000)
                        Application.DoEvents()
                        If Tracker.Init(1) Then
                            Tracker.bCypressMode = False
                        Else
                            bErr = True
                        End If
                    Else
                        bErr = True
                    End If
                End If

            End If
            ' Enable error checking on the firmware update
            If Not bErr Then
                txtStatus.Text = "Start IF EEPROM Update "
                txtStatus.Update()
                sResults = ""
                ' False selects the prefix-and-extension search instead of the fixed WS 4.2 file.
                If Not ProgramCypressEEPROM(sResults, False) Then bErr = True
                sWriter.WriteLine(sResults)
            End If

            If Not bErr Then
                sResults = "Firmware update finished Successfully on " & Now.ToLongDateString & " at " & Now.ToLongTimeString & vbCrLf
            Else
                sResults = "Firmware update Failed on " & Now.ToLongDateString & " at " & Now.ToLongTimeString & vbCrLf
            End If
            txtResults.AppendText(sResults)
            sWriter.WriteLine(sResults)
            txtResults.ScrollToCaret()
            txtResults.Focus()
            ' The writer is closed before the reset, so the log already holds the summary if the
            ' reset or re-read throws into the empty Catch.
            If Not sWriter Is Nothing Then
                sWriter.Flush()
                sWriter.Close()
                sWriter = Nothing
            End If


            'After updating the firmware, then some commands will not work until the tracker is restarted
            ' do a hard reset
            oTracker.HardwareReset()

            ' Re-reads identity, dates and version and rebuilds sLogFilePath, so later tests log
            ' under the serial number the unit reports after the update.
            UpdateDatesVersions()

            txtStatus.Text = ""
            EnableButtons(True)

        Catch ex As Exception

        End Try
    End Sub


    ' The User can only press abort if not programming in the controller
    Private Sub btnUpdateAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateAbort.Click

        ' Ends a running job: ProgramAbort stops it, the unit is reset and both flags are cleared.
        ' With gbProgramming and gbProgramSuccess both False, the waiting loop in the Program
        ' routines exits on its next pass and reports failure.
        EnableButtons(False)
        txtStatus.Text = "Update Abort"
        txtResults.AppendText("Update Aborted" & vbCrLf)
        txtResults.AppendText("Close the Application." & vbCrLf)
        txtResults.AppendText("Power cycle the Tracker 32." & vbCrLf)
        txtResults.AppendText("Restart the Application." & vbCrLf)
        txtResults.AppendText("Click Update Firmware." & vbCrLf)
        txtStatus.Update()

        oTracker.ProgramAbort()

        'Reset the Tracker so that it can enter the Cypress program mode
        oTracker.HardwareReset()

        'Following ResetTracker, fix global variables in VB.Net program after restart
        gbProgramming = False
        ' EnableButtons is called without bAbort, so the abort button itself ends up disabled.
        gbProgramSuccess = False
        EnableButtons(True)

    End Sub
    ''' <summary>
    ''' Buttons are not disabled around this call and no reconnect is attempted, so the closing
    ''' message asks the operator to restart.
    ''' </summary>
    Private Sub btnEraseIF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEraseIF.Click
        Dim Err As TrackerClass.DorrovelTracker.TrackerError

        txtStatus.Text = "Erasing Cypress"
        txtStatus.Update()

        'Erase the Cypress
        Err = oTracker.EraseCypress()
        ' Zero counts as success, as in every TrackerError check in this class; any other value is
        ' turned into text by ErrorMessage.
        If Err = 0 Then
            txtResults.AppendText("Cypress Erased" & vbCrLf)
        Else
            txtResults.AppendText("Error Erasing Cypress: " & oTracker.ErrorMessage(Err) & vbCrLf)
        End If

        txtStatus.Text = ""
        txtStatus.Update()
        MsgBox("Exit the application and restart the tracker")
    End Sub

    ' Returns true if programming succeeded
    Private Function ProgramCypressRAM(ByRef sResults As String) As Boolean
        ' Looks in the Firmware folder under the startup folder for a file whose lower-cased name
        ' starts with the fixed prefix and ends in .bix. If found, it sets the debug level, starts
        ' the job and waits in a DoEvents loop for timerProgram_Tick or an abort to clear
        ' gbProgramming. It returns True only if no step set bError.
        Dim bProgStarted As Boolean
        Dim nProgramProgress As Integer
        Dim sFilePath As String
        Dim sExt As String
        Dim sLower As String
        Dim asFiles() As String
        Dim sFirmwareFilePath As String = ""
        Dim sLogFile As String
        Dim bError As Boolean
        Dim Err As TrackerClass.DorrovelTracker.TrackerError
        Dim sDate As String

        'Search for Firmware file
        'Find the most recent firmware file in the Firmware Directory
        sFilePath = Application.StartupPath
        If sFilePath.Substring(sFilePath.Length - 1, 1) <> "\" Then sFilePath &= "\"
        sFilePath &= "Firmware\"

        sLower = "cypress-30-v".ToLower
        ' Directory.GetFiles does not guarantee any order and the loop stops at the first match,
        ' so when several files match, the one used depends on the order returned.
        asFiles = System.IO.Directory.GetFiles(sFilePath)

        sFirmwareFilePath = ""
        bError = False

        For Each sFile As String In asFiles
            sExt = System.IO.Path.GetFileName(sFile).ToLower
            ' The length test keeps both Substring calls in range. With the 12-character prefix
            ' and a 4-character extension, a name needs at least 17 characters, for example the
            ' prefix plus 1.bix.
            If sExt.Length > sLower.Length + 4 Then
                If (sExt.Substring(0, sLower.Length) = sLower) And (sExt.Substring(sExt.Length - 4) = ".bix") Then
                    sFirmwareFilePath = sFile
                    Exit For
                End If
            End If
        Next
        If sFirmwareFilePath <> "" Then

            ' Set program debug level

            If chkLogUpdateDebug.CheckState = CheckState.Checked Then
                Err = oTracker.ProgramDebugLevel(debugLevel.MaxDebug)
                sLogFile = sLogFilePath
            Else
                Err = oTracker.ProgramDebugLevel(debugLevel.Progress)
                sLogFile = ""
            End If

            If Err = 0 Then
                Err = oTracker.ProgramCypressRAM(sLogFile, sFirmwareFilePath)

                If Err = 0 Then
                    nProgramProgress = 0
                    bProgStarted = False
                    gbProgramming = True
                    ' Enabling the timer starts the polling in timerProgram_Tick. The loop below
                    ' only watches gbProgramming, so either the tick handler or the abort button
                    ' must clear it for this routine to return.
                    timerProgram.Enabled = True

                    'Waiting until Program Complete or Abort is requested
                    While (Not bProgStarted)

                        If gbProgramming = False Then
                            bProgStarted = True
                            'If programming is stopped
                            'and the programming was completed
                            If gbProgramSuccess = False Then
                                'Abort has been pressed
                                bError = True
                            End If
                        End If
                        ' The timer ticks and the abort click are both delivered through this
                        ' thread's message loop, so without DoEvents neither could run and the
                        ' loop would never end.
                        System.Windows.Forms.Application.DoEvents()

                    End While
                Else
                    txtStatus.Text = oTracker.ErrorMessage(Err)
                    txtResults.AppendText(oTracker.ErrorMessage(Err) & vbCrLf)
                    txtStatus.Update()
                    bError = True
                End If
            Else
                sDate = "IF RAM File Debug Error!"
                txtStatus.Text = (sDate)
                txtResults.AppendText(sDate)
                sResults = sResults & sDate
                txtStatus.Update()
                bError = True
            End If
        Else
            sDate = "IF RAM File Not Found!"
            txtStatus.Text = (sDate)
            txtResults.AppendText(sDate)
            sResults = sResults & sDate
            txtStatus.Update()
            bError = True
        End If

        ' The final line is appended to sResults on both outcomes, so the caller's log entry
        ' always ends with success or failure.
        If bError = True Then
            sDate = "IF RAM File Failure!" & vbCrLf
            txtStatus.Text = (sDate)
            txtStatus.Update()
            txtResults.AppendText(sDate)
            sResults = sResults & sDate
            txtResults.ScrollToCaret()
            txtResults.Focus()
        Else
            sDate = "IF RAM File Updated Successfully" & vbCrLf
            txtStatus.Text = (sDate)
            txtStatus.Update()
            txtResults.AppendText(sDate)
            sResults = sResults & sDate
            txtResults.ScrollToCaret()
            txtResults.Focus()
        End If

        Return Not bError

    End Function

    ' Program the Cypress EEPROM firmware if found
    ' The Cypress EEPROM includes both the firmware "bix File" and the Tracker Board Identification Data
    Private Function ProgramCypressEEPROM(ByRef sResults As String, ByVal b42 As Boolean) As Boolean
        ' Same find, set-debug, start and wait sequence as ProgramCypressRAM, but for an .iic
        ' image. With b42 True it uses a fixed file name and returns False at once if that file is
        ' missing; otherwise it searches by prefix and extension.
        Dim bProgStarted As Boolean
        Dim nProgramProgress As Integer
        Dim sFilePath As String
        Dim bError As Boolean
        Dim Err As TrackerClass.DorrovelTracker.TrackerError
        Dim sExt As String
        Dim sLower As String
        Dim asFiles() As String
        Dim sFirmwareFilePath As String = ""
        Dim sLogFile As String
        Dim sDate As String

        sFilePath = Application.StartupPath
        If sFilePath.Substring(sFilePath.Length - 1, 1) <> "\" Then sFilePath &= "\"
        sFilePath &= "Firmware\"
        ' The fixed file is looked up only in the Firmware folder under the startup folder, the
        ' same folder the search below uses.
        If b42 Then
            sFirmwareFilePath = sFilePath & "Tracker 30.iic"
            If Not System.IO.File.Exists(sFirmwareFilePath) Then
                sDate = "IF EEPROM File WS 4.2 Not Found!"
                txtStatus.Text = (sDate)
                txtStatus.Update()
                txtResults.AppendText(sDate & vbCrLf)
                sResults &= (sDate) & vbCrLf
                txtResults.ScrollToCaret()
                txtResults.Focus()
                Return False
            End If
        Else
            sLower = "cypress-30-v".ToLower
            asFiles = System.IO.Directory.GetFiles(sFilePath)


            sFirmwareFilePath = ""
            bError = False

            For Each sFile As String In asFiles
                sExt = System.IO.Path.GetFileName(sFile).ToLower
                ' Same length guard as in ProgramCypressRAM, which keeps both Substring calls in
                ' range.
                If sExt.Length > sLower.Length + 4 Then
                    If (sExt.Substring(0, sLower.Length) = sLower) And (sExt.Substring(sExt.Length - 4) = ".iic") Then
                        sFirmwareFilePath = sFile
                        Exit For
                    End If
                End If
            Next

        End If
        ' This line is written even when the search found nothing, in which case it shows an empty
        ' path just before the Not Found message below.
        sDate = "IF EEPROM File Found: " & sFirmwareFilePath
        txtStatus.Text = (sDate)
        txtStatus.Update()
        txtResults.AppendText(sDate & vbCrLf)
        txtResults.ScrollToCaret()
        txtResults.Focus()

        sResults &= (sDate) & vbCrLf

        If sFirmwareFilePath <> "" Then

            ' Set program debug level

            If chkLogUpdateDebug.CheckState = CheckState.Checked Then
                Err = oTracker.ProgramDebugLevel(debugLevel.MaxDebug)
                sLogFile = sLogFilePath
            Else
                Err = oTracker.ProgramDebugLevel(debugLevel.Progress)
                sLogFile = ""
            End If

            If Err = 0 Then
                Err = oTracker.ProgramCypressEEPROM(sLogFile, sFirmwareFilePath)
                If Err = 0 Then
                    nProgramProgress = 0
                    bProgStarted = False
                    gbProgramming = True
                    timerProgram.Enabled = True

                    'Waiting until Program Complete or Abort is requested
                    While (Not bProgStarted)

                        If gbProgramming = False Then
                            bProgStarted = True
                            'If programming is stopped
                            'and the programming was completed
                            If gbProgramSuccess = False Then
                                'Abort has been pressed
                                bError = True
                            End If
                        End If
                        System.Windows.Forms.Application.DoEvents()

                    End While
                Else
                    txtStatus.Text = oTracker.ErrorMessage(Err)
                    txtResults.AppendText(oTracker.ErrorMessage(Err) & vbCrLf)
                    sResults &= (oTracker.ErrorMessage(Err)) & vbCrLf
                    txtStatus.Update()
                    bError = True
                End If
            Else
                sDate = "IF EEPROM Debug Error!"
                txtStatus.Text = sDate
                txtResults.AppendText(sDate & vbCrLf)
                sResults &= (sDate) & vbCrLf
                txtStatus.Update()
                bError = True
            End If
        Else
            sDate = "IF EEPROM File Not Found!"
            txtStatus.Text = sDate
            txtResults.AppendText(sDate & vbCrLf)
            sResults &= (sDate) & vbCrLf
            txtStatus.Update()
            bError = True
        End If
        txtStatus.Update()

        If bError = True Then
            sDate = "IF EEPROM File Failure!"
            txtStatus.Text = sDate
            txtStatus.Update()
            txtResults.AppendText(sDate & vbCrLf)
            sResults &= (sDate) & vbCrLf
            txtResults.ScrollToCaret()
            txtResults.Focus()
        Else
            sDate = "IF EEPROM File Updated Successfully"
            txtStatus.Text = (sDate)
            txtStatus.Update()
            txtResults.AppendText(sDate & vbCrLf)
            txtResults.ScrollToCaret()
            txtResults.Focus()
            sResults &= (sDate) & vbCrLf
        End If

        Return Not bError

    End Function

    Private Function ProgramNXP(ByRef sResults As String) As Boolean
        Dim bProgStarted As Boolean
        Dim nProgramProgress As Integer
        Dim sFilePath As String = ""
        Dim bError As Boolean
        Dim Err As TrackerClass.DorrovelTracker.TrackerError
        Dim sExt As String
        Dim sLower As String
        Dim asFiles() As String
        Dim sFirmwareFilePath As String = ""
        Dim sLogFile As String
        Dim sDate As String
        sFilePath = Application.StartupPath
        If sFilePath.Substring(sFilePath.Length - 1, 1) <> "\" Then sFilePath &= "\"
        sFilePath &= "Firmware\"

        sLower = "nxp-30-v".ToLower
        asFiles = System.IO.Directory.GetFiles(sFilePath)

        sFirmwareFilePath = ""
        bError = False

        For Each sFile As String In asFiles
            sExt = System.IO.Path.GetFileName(sFile).ToLower
            If sExt.Length > sLower.Length + 4 Then
                If (sExt.Substring(0, sLower.Length) = sLower) And (sExt.Substring(sExt.Length - 4) = ".hex") Then
                    sFirmwareFilePath = sFile
                    Exit For
                End If
            End If
        Next

        If sFirmwareFilePath <> "" Then

            ' Set program debug level

            If chkLogUpdateDebug.CheckState = CheckState.Checked Then
                Err = oTracker.ProgramDebugLevel(debugLevel.MaxDebug)
                sLogFile = sLogFilePath
            Else
                Err = oTracker.ProgramDebugLevel(debugLevel.Progress)
                sLogFile = ""
            End If

            If Err = 0 Then
                Err = oTracker.ProgramNXP(sLogFile, sFirmwareFilePath)

                If Err = 0 Then
                    nProgramProgress = 0
                    bProgStarted = False
                    gbProgramming = True
                    timerProgram.Enabled = True

                    'Waiting until Program Complete or Abort is requested
                    While (Not bProgStarted)

                        If gbProgramming = False Then
                            bProgStarted = True

                        End If

                        If gbProgramSuccess = False Then
                            'Abort has been pressed
                            bError = True
                        End If
                        System.Windows.Forms.Application.DoEvents()

                    End While
                Else
                    txtStatus.Text = oTracker.ErrorMessage(Err)
                    txtResults.AppendText(oTracker.ErrorMessage(Err) & vbCrLf)
                    sResults &= (oTracker.ErrorMessage(Err)) & vbCrLf
                    txtStatus.Update()
                    bError = True
                End If
            Else
                sDate = "OS Debug Error!"
                txtStatus.Text = sDate
                txtResults.AppendText(sDate & vbCrLf)
                sResults &= (sDate) & vbCrLf
                txtStatus.Update()
                bError = True
            End If
        Else
            sDate = "OS File Not Found!"
            txtStatus.Text = sDate
            txtResults.AppendText(sDate & vbCrLf)
            sResults &= (sDate) & vbCrLf
            txtStatus.Update()
            bError = True
        End If

        txtStatus.Update()

        If bError = True Then
            sDate = "OS File Failure!"
            txtStatus.Text = sDate
            txtStatus.Update()
            txtResults.AppendText(sDate & vbCrLf)
            sResults &= (sDate) & vbCrLf
            txtResults.ScrollToCaret()
            txtResults.Focus()
        Else
            sDate = "OS File Updated Successfully"
            txtStatus.Text = sDate
            txtStatus.Update()
            txtResults.AppendText(sDate & vbCrLf)
            sResults &= (sDate) & vbCrLf
            txtResults.ScrollToCaret()
            txtResults.Focus()
        End If


        Return Not bError

    End Function

    Private Function ProgramXilinx(ByRef sResults As String) As Boolean
        Dim bProgStarted As Boolean
        Dim nProgramProgress As Integer
        Dim sFilePath As String = ""
        Dim bError As Boolean
        Dim Err As TrackerClass.DorrovelTracker.TrackerError
        Dim sExt As String
        Dim sLower As String
        Dim asFiles() As String
        Dim sFirmwareFilePath As String = ""
        Dim sLogFile As String
        Dim sDate As String
        sFilePath = Application.StartupPath
        If sFilePath.Substring(sFilePath.Length - 1, 1) <> "\" Then sFilePath &= "\"
        sFilePath &= "Firmware\"

        sLower = "xilinx-30-v".ToLower
        asFiles = System.IO.Directory.GetFiles(sFilePath)

        sFirmwareFilePath = ""
        bError = False

        For Each sFile As String In asFiles
            sExt = System.IO.Path.GetFileName(sFile).ToLower
            If sExt.Length > sLower.Length + 4 Then
                If (sExt.Substring(0, sLower.Length) = sLower) And (sExt.Substring(sExt.Length - 5) = ".xsvf") Then
                    sFirmwareFilePath = sFile
                    Exit For
                End If
            End If
        Next

        If sFirmwareFilePath <> "" Then

            ' Set program debug level

            If chkLogUpdateDebug.CheckState = CheckState.Checked Then
                Err = oTracker.ProgramDebugLevel(debugLevel.MaxDebug)
                sLogFile = sLogFilePath
            Else
                Err = oTracker.ProgramDebugLevel(debugLevel.Progress)
                sLogFile = ""
            End If

            If Err = 0 Then
                Err = oTracker.ProgramFPGA(sLogFile, sFirmwareFilePath)

                If Err = 0 Then
                    nProgramProgress = 0
                    bProgStarted = False
                    gbProgramming = True
                    timerProgram.Enabled = True

                    'Waiting until Program Complete or Abort is requested
                    While (Not bProgStarted)

                        If gbProgramming = False Then
                            bProgStarted = True
                            'If programming is stopped
                            'and the programming was completed
                            If gbProgramSuccess = False Then
                                'Abort has been pressed
                                bError = True
                            End If
                        End If
                        System.Windows.Forms.Application.DoEvents()

                    End While
                Else
                    txtStatus.Text = oTracker.ErrorMessage(Err)
                    txtResults.AppendText(oTracker.ErrorMessage(Err) & vbCrLf)
                    sResults &= (oTracker.ErrorMessage(Err)) & vbCrLf
                    txtStatus.Update()
                    bError = True
                End If
            Else
                sDate = "F/W Debug Error!"
                txtStatus.Text = sDate
                txtResults.AppendText(sDate & vbCrLf)
                sResults &= (sDate) & vbCrLf
                txtStatus.Update()
                bError = True
            End If
        Else
            sDate = "F/W File Not Found!"
            txtStatus.Text = sDate
            txtResults.AppendText(sDate & vbCrLf)
            sResults &= (sDate) & vbCrLf
            txtStatus.Update()
            bError = True
        End If

        txtStatus.Update()

        If bError = True Then
            sDate = "F/W File Failure!"
            txtStatus.Text = sDate
            txtResults.AppendText(sDate & vbCrLf)
            txtResults.ScrollToCaret()
            txtResults.Focus()
            sResults &= (sDate) & vbCrLf
        Else
            sDate = "F/W File Updated Successfully"
            txtStatus.Text = sDate
            txtResults.AppendText(sDate & vbCrLf)
            txtResults.ScrollToCaret()
            txtResults.Focus()
            sResults &= (sDate) & vbCrLf
        End If


        Return Not bError

    End Function

    ' Called each time through the timer event
    ' Will be canceled when the Programming is complete
    Private Sub timerProgram_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerProgram.Tick
        ' Each tick makes one ProgramStatus call. This handler is the only place that sets
        ' gbProgramSuccess True, and apart from the abort button the only place that clears
        ' gbProgramming.
        Dim Err As TrackerClass.DorrovelTracker.TrackerError
        Dim bfin As Boolean
        Dim nprg As Integer
        Dim sErr As String = ""

        ' The timer is stopped on entry and re-enabled only when a poll finds the job unfinished,
        ' so polling stops unless a branch below explicitly continues it.
        timerProgram.Enabled = False

        'If Programming has started, check the programming
        If gbProgramming = True Then

            'Look for new status
            Err = oTracker.ProgramStatus(nprg, bfin)

            ' nprg is the percentage from ProgramStatus and is displayed even when the call
            ' returned an error.
            txtStatus.Text = "File Progress " & nprg.ToString & "%"
            txtStatus.Update()

            ' A finished job sets gbProgramSuccess before clearing gbProgramming, so the waiting
            ' loop finds the success flag already set when it sees the job stop.
            If Err = 0 Then
                'If Programming is done
                If (bfin = True) Then
                    'Disable the Timer
                    timerProgram.Enabled = False
                    'Reset the Programming State
                    gbProgramSuccess = True
                    gbProgramming = False
                Else
                    'Re-enable the Programming
                    timerProgram.Enabled = True
                End If
            Else
                'Reset the Programming State
                oTracker.ProgramAbort()
                ' On a status error the job is aborted, the error text goes to both boxes and
                ' polling ends by clearing gbProgramming.
                txtStatus.Text = oTracker.ErrorMessage(Err)
                txtResults.AppendText(oTracker.ErrorMessage(Err) & vbCrLf)
                txtStatus.Update()
                timerProgram.Enabled = False
                gbProgramming = False
                gbProgramSuccess = True
            End If
        Else
            ' A tick with no job running just leaves the timer off.
            timerProgram.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Writes only the fixed WS 4.2 EEPROM image through ProgramCypressEEPROM with b42 True, with
    ''' no RAM stage and no reconnect. It then logs the outcome, closes the log and hardware-resets
    ''' the unit.
    ''' </summary>
    Private Sub btnWS42Firmware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWS42Firmware.Click
        Dim sWriter As System.IO.StreamWriter = New System.IO.StreamWriter(sLogFilePath, True)
        Try
            Dim sResults As String
            Dim bErr As Boolean
            EnableButtons(False)
            sWriter.BaseStream.Seek(0, System.IO.SeekOrigin.End)

            bErr = False

            'Log Milestones to Log File
            sResults = "WS 4.2 Firmware update run on " & Now.ToLongDateString & " at " & Now.ToLongTimeString & vbCrLf
            txtResults.AppendText(sResults)
            sWriter.WriteLine(sResults)
            txtResults.ScrollToCaret()

            txtResults.Focus()

            ' Enable error checking on the firmware update
            If Not bErr Then
                txtStatus.Text = "Start IF EEPROM Update "
                txtStatus.Update()
                sResults = ""
                ' True makes ProgramCypressEEPROM use the fixed file name and fail at once if that
                ' file is absent.
                If Not ProgramCypressEEPROM(sResults, True) Then bErr = True
                sWriter.WriteLine(sResults)
            End If

            If Not bErr Then
                sResults = "Firmware update finished Successfully on " & Now.ToLongDateString & " at " & Now.ToLongTimeString & vbCrLf & " Restart the Tracker Model 30 after exiting diagnostics and then update the driver to the Workstation 4.2 driver!" & vbCrLf
            Else
                sResults = "Firmware update Failed on " & Now.ToLongDateString & " at " & Now.ToLongTimeString & vbCrLf
            End If
            txtResults.AppendText(sResults)
            sWriter.WriteLine(sResults)
            txtResults.ScrollToCaret()
            txtResults.Focus()
            If Not sWriter Is Nothing Then
                sWriter.Flush()
                sWriter.Close()
                sWriter = Nothing
            End If


            'After updating the firmware, then some commands will not work until the tracker is restarted
            ' do a hard reset
            oTracker.HardwareReset()

            ' Identity and dates are not re-read after this update; the version box gets a fixed
            ' message instead, and sLogFilePath keeps its old value.
            txtVersion.Text = "Unable to Read from W/S 4.2 firmware"
            txtStatus.Text = ""
            EnableButtons(True)

        Catch ex As Exception

        End Try

    End Sub
End Class
