Imports TrackerClass

''' <summary>
''' Drives a single diagnostics window over an instrument reached through the shared Tracker and
''' oTracker objects. On first show it connects, reads the stored serial number, dates and versions,
''' and then enables buttons. EnableButtons alone decides which controls are usable, from bMfgMode,
''' bFENRATOMode, bCypressMode and the dates shown. So a stored hardware verification date unlocks
''' Alignment outside bMfgMode, and an alignment date unlocks Verify Alignment. Each test opens its
''' own append-mode StreamWriter on the per-serial log file in sLogFilePath, reports to txtResults
''' and txtStatus, and closes the writer before buttons come back. Firmware updates call the
''' programming helpers in a fixed order; for interface type 0 each helper busy-waits while
''' timerProgram polls progress through gbProgramming and gbProgramSuccess.
''' </summary>
Public Class FormMain

    Private bCancel As Boolean = False
    ''' <summary>
    ''' Per-serial log file path, cached from GetLogFilePath. It is refreshed only where
    ''' GetLogFilePath is assigned to it (first show, UpdateDatesVersions, serial write, firmware
    ''' update). Every handler that opens a log writer uses whatever value is cached at that moment.
    ''' </summary>
    Private sLogFilePath As String

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Last non-blank serial number seen, kept in step by the serial write and LostFocus handlers
    ''' and cleared by the EEPROM test. The log file name does not come from here: GetLogFilePath
    ''' reads txtSerialNumber directly.
    ''' </summary>
    Private gsSerialNumber As String


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closing raises FormClosing, which closes the instrument connection.
        Me.Close()
    End Sub


    Private Sub FormMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' ProductVersion comes from the running assembly, so the title shows the build in use.
        Me.Text = sTrackerName & " Diagnostics " & Application.ProductVersion

        'disable different buttons per mode
        If bMfgMode Then
            ' In bMfgMode every factory control is shown. Visibility is set once here, while
            ' EnableButtons later decides which visible controls are usable.
            btnEEPROMTest.Visible = True
            btnWriteSerialNumber.Visible = True
            btnWriteMfgDate.Visible = True
            btnEraseIF.Visible = True
            chkLoop.Enabled = True
            gbLCD.Visible = True
        Else
            btnEEPROMTest.Visible = False
            ' Outside bMfgMode only the serial write button can remain visible, and only when
            ' bFENRATOMode is set; the other factory controls are hidden.
            If bFENRATOMode Then
                btnWriteSerialNumber.Visible = True
            Else
                btnWriteSerialNumber.Visible = False
            End If

            btnWriteMfgDate.Visible = False
            btnEraseIF.Visible = False
            chkLoop.Enabled = False
            gbLCD.Visible = False
        End If

        ' Repaint now so the mode-dependent layout appears before the connection attempt below
        ' holds the UI thread.
        Me.Update()

        txtStatus.Text = "Initializing " & sTrackerName & "..."
        txtStatus.Update()
        ' The Update call above forces the status text to paint before Init, since this handler
        ' keeps the UI thread until Init returns. On failure only the basic buttons follow
        ' bEnable, and the handler returns before reading data or setting sLogFilePath.
        If Not Tracker.Init(1, Tracker.giInterfaceType) Then
            MsgBox("Restart " & sTrackerName & " Diagnostics to try to connect again.", MsgBoxStyle.Exclamation, sTrackerName & " Diagnostics")
            txtStatus.Text = ""
            txtStatus.Update()
            ' With bCheckFirmware False, no firmware check is run on a connection that failed.
            Me.EnableButtons(True, False, False)
            Return
        End If

        ' Fills the serial, date and version fields that EnableButtons and GetLogFilePath read
        ' later, so it must run before both.
        UpdateDatesVersions()

        ' Only interface type 1 is checked with VerifyModel, and a mismatch closes the form. Other
        ' types go straight to the warm-up reminder.
        If Tracker.giInterfaceType = 1 Then
            If Tracker.VerifyModel(0) Then
                MsgBox("Make sure that the " & sTrackerName & " has been ON for 10 minutes before proceeding.", MsgBoxStyle.Exclamation, sTrackerName & " Diagnostics")
            Else
                MsgBox("The Tracker connected is not an " & sTrackerName & ". This application will close!", MsgBoxStyle.OkOnly, "Tracker Initialize")
                Me.Close()
            End If
        Else
            MsgBox("Make sure that the " & sTrackerName & " has been ON for 10 minutes before proceeding.", MsgBoxStyle.Exclamation, sTrackerName & " Diagnostics")
        End If

        ' Recomputed here as well because UpdateDatesVersions sets the path only outside
        ' bCypressMode. In bCypressMode the serial field stays blank and the path ends in
        ' NoSerialNumber.txt.
        sLogFilePath = GetLogFilePath()
        txtStatus.Text = ""
        txtStatus.Update()

        ' bCheckFirmware True makes EnableButtons query the instrument's firmware, and that result
        ' decides whether Update or Check Firmware starts enabled.
        Me.EnableButtons(True, False, True)

    End Sub


    ''' <summary>
    ''' Reads the identity and date fields from the instrument into the form. In bCypressMode
    ''' nothing is queried and the fields keep their previous text, so EnableButtons keeps judging
    ''' from that text.
    ''' </summary>
    Private Sub UpdateDatesVersions()
        Dim lMode As Integer

        If Not Tracker.bCypressMode Then
            txtStatus.Text = "Getting Serial Number and Dates"
            txtStatus.Update()
            txtSerialNumber.Text = Tracker.QuerySerialNumber
            txtMfgDate.Text = Tracker.QueryMfgDate
            txtVersion.Text = Tracker.QueryVersion
            txtDateVerification.Text = Tracker.QueryCalVerifyDate
            txtDateCalibration.Text = Tracker.QueryCalDate
            txtDateMeter.Text = Tracker.QueryMeterDate
            ' Val turns leading digits into a number and yields 0 for text without any, so an
            ' unreadable reply selects the first entry. A reply of 2 selects the third entry. A
            ' reply of 7 is out of range for the four designer items and leaves the selection
            ' unchanged.
            lMode = CInt(Val(Tracker.QueryLCD))
            If lMode >= 0 And lMode < cbLCD.Items.Count Then
                cbLCD.SelectedIndex = lMode
            End If

            ' The log name follows the serial number just read, so later logs go to that
            ' instrument's file.
            sLogFilePath = GetLogFilePath()
            txtStatus.Text = ""
            txtStatus.Update()
        End If


    End Sub


    ''' <summary>
    ''' Writes the typed serial number, then reads it back so the field shows what the instrument
    ''' actually stored rather than what was typed.
    ''' </summary>
    Private Sub btnWriteSerialNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteSerialNumber.Click
        Dim sSerialNumber As String

        sSerialNumber = ""

        ' Buttons are disabled for the write and re-enabled with bCheckFirmware False, so no
        ' firmware query follows.
        EnableButtons(False, False, False)
        sSerialNumber = txtSerialNumber.Text
        Tracker.WriteSerialNumber(sSerialNumber)
        sSerialNumber = Tracker.QuerySerialNumber
        ' A blank read-back leaves gsSerialNumber unchanged, though the field below is still
        ' overwritten with it.
        If sSerialNumber.Length > 0 And gsSerialNumber <> sSerialNumber Then
            gsSerialNumber = sSerialNumber
        End If
        txtSerialNumber.Text = sSerialNumber
        EnableButtons(True, False, False)

        ' Recomputed after the write so later tests log to the file named by the new serial
        ' number.
        sLogFilePath = GetLogFilePath()

    End Sub


    ''' <summary>
    ''' Writes the manufacturing date. Any exception from the write or the read-back is shown with
    ''' its stack trace, and the field keeps whatever it held.
    ''' </summary>
    Private Sub btnWriteMfgDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteMfgDate.Click
        Dim date_test As Date

        Try
            ' TryParse with the current culture serves only as a gate. The text is sent as typed,
            ' not reformatted, and the field is then replaced by the instrument's read-back.
            If Date.TryParse(txtMfgDate.Text, date_test) Then
                Tracker.WriteMfgDate(txtMfgDate.Text)
                txtMfgDate.Text = Tracker.QueryMfgDate
            Else
                MsgBox("Invalid date entered", MsgBoxStyle.OkOnly, "Mfg Date")
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.OkOnly, "Hardware Error")
        End Try
    End Sub


    ''' <summary>
    ''' Runs the alignment verification, once or repeatedly while Loop is checked, and appends
    ''' everything to the per-serial log.
    ''' </summary>
    Private Sub btnVerify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerify.Click
        Dim swLogOutput As IO.StreamWriter = Nothing
        Dim lStatus As Integer

        Try
            EnableButtons(False, False, False)

            ' Append mode creates the file when it is absent. A missing folder makes the
            ' constructor throw; the Catch reports it and the writer stays Nothing.
            swLogOutput = New System.IO.StreamWriter(sLogFilePath, True)
            'Put file pointer at end of file 
            swLogOutput.BaseStream.Seek(0, System.IO.SeekOrigin.End)

            txtResults.AppendText(vbNewLine)
            ' Do...Loop Until runs at least once. chkLoop is re-read after every pass, so
            ' unchecking it stops the loop after the current pass, and a non-zero status ends the
            ' loop at once whatever the box says.
            Do
                lStatus = Tracker.VerifyCalibration(txtResults, txtStatus, swLogOutput)
            Loop Until chkLoop.Checked = False Or lStatus <> 0

            txtResults.AppendText(vbNewLine)
            txtResults.ScrollToCaret()
            txtResults.Focus()
            ' The verification date is re-read from the instrument, so the field shows whether the
            ' run stored a new date.
            txtDateVerification.Text = Tracker.QueryCalVerifyDate

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.OkOnly, "UVerify Error")
        End Try

        ' Closed outside the Try so the file handle is released even after an exception. The
        ' writer shares the file for reading only, so a second writer on the same path, such as
        ' the one IsFirmwareUpToDate opens, would fail while this one is open.
        If Not swLogOutput Is Nothing Then
            swLogOutput.Flush()
            swLogOutput.Close()
            swLogOutput = Nothing
        End If

        EnableButtons(True, False, False)

    End Sub


    ''' <summary>
    ''' Runs the alignment and logs it. The alignment date is re-read before EnableButtons so a
    ''' newly stored date enables Verify Alignment straight away.
    ''' </summary>
    Private Sub btnCalibrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalibrate.Click
        Dim swLogOutput As IO.StreamWriter = Nothing

        Try
            EnableButtons(False, False, False)
            swLogOutput = New System.IO.StreamWriter(sLogFilePath, True)
            'Put file pointer at end of file 
            swLogOutput.BaseStream.Seek(0, System.IO.SeekOrigin.End)

            Tracker.Calibrate(txtResults, txtStatus, swLogOutput)
            txtResults.AppendText(vbNewLine)
            txtResults.ScrollToCaret()
            txtResults.Focus()
            txtDateCalibration.Text = Tracker.QueryCalDate

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.OkOnly, "Alignment Error")
        End Try

        If Not swLogOutput Is Nothing Then
            swLogOutput.Flush()
            swLogOutput.Close()
            swLogOutput = Nothing
        End If

        EnableButtons(True, False, False)

    End Sub


    ''' <summary>
    ''' Hardware verification asks for the test leads to be shorted, runs each hardware test in turn
    ''' and records the results in txtResults and the log. Every test runs even after an earlier one
    ''' fails. bSuccess only goes from True to False, so one failure fails the whole run.
    ''' </summary>
    Private Sub btnMeter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMeter.Click
        Dim bSuccess As Boolean = True
        Dim sResults As String
        Dim swLogOutput As IO.StreamWriter = Nothing

        Try
            EnableButtons(False, False, False)

            swLogOutput = New System.IO.StreamWriter(sLogFilePath, True)
            'Put file pointer at end of file 
            swLogOutput.BaseStream.Seek(0, System.IO.SeekOrigin.End)

            ' The bMfgMode prompt adds the BNC shorts. Cancel closes the writer and returns at
            ' once, so the final EnableButtons below is not reached and the buttons are re-enabled
            ' inside this branch.
            If bMfgMode Then
                If MsgBox("Channel A, B and Common Bananas should be shorted together. Channel A, B and Common BNCs should be shorted together.", MsgBoxStyle.OkCancel, "Hardware Verification") = MsgBoxResult.Cancel Then
                    sResults = "Verify Hardware Canceled FAILED***" & vbNewLine
                    EnableButtons(True, False, False)
                    swLogOutput.Flush()
                    swLogOutput.Close()
                    swLogOutput.Dispose()
                    Return
                End If
            Else
                If MsgBox("Channel A, B and Common Bananas should be shorted together.", MsgBoxStyle.OkCancel, "Hardware Verification") = MsgBoxResult.Cancel Then
                    sResults = "Verify Hardware Canceled FAILED***" & vbNewLine
                    EnableButtons(True, False, False)
                    swLogOutput.Flush()
                    swLogOutput.Close()
                    swLogOutput.Dispose()
                    Return
                End If
            End If

            ' Header lines go to both the results box and the log. The previous verification date
            ' is read before this run can overwrite it.
            sResults = "Hardware Verification run on " & Now.ToLongDateString & " at " & Now.ToLongTimeString
            txtResults.AppendText(sResults & vbNewLine)
            swLogOutput.WriteLine(sResults)

            sResults = "Serial Number: " & Tracker.QuerySerialNumber
            txtResults.AppendText(sResults & vbNewLine)
            swLogOutput.WriteLine(sResults)

            sResults = "Previous Hardware Verification Date: " & Tracker.QueryMeterDate()
            txtResults.AppendText(sResults & vbNewLine & vbNewLine)
            swLogOutput.WriteLine(sResults)

            sResults = ""
            ' The power supply test runs only in bMfgMode. Each test's text is taken from sResults
            ' after the call, and sResults is reset before the next test, so no output is written
            ' twice.
            If bMfgMode Then
                If Not Tracker.PowerSupplyTest(sResults) Then
                    bSuccess = False
                End If
                txtResults.AppendText(sResults)
                swLogOutput.WriteLine(sResults)
                sResults = ""
            End If


            If Not Tracker.RelayTest(sResults, bMfgMode) Then
                bSuccess = False
            End If
            txtResults.AppendText(sResults)
            swLogOutput.WriteLine(sResults)
            sResults = ""

            If Not Tracker.SineMeterTest(sResults) Then
                bSuccess = False
            End If
            txtResults.AppendText(sResults)
            swLogOutput.WriteLine(sResults)
            sResults = ""

            If Not Tracker.SineFrequencyTest(sResults) Then
                bSuccess = False
            End If
            txtResults.AppendText(sResults)
            swLogOutput.WriteLine(sResults)
            sResults = ""

            sResults = ""
            txtResults.AppendText(vbNewLine)

            ' Only a full pass stores today's date, formatted MM/dd/yyyy to match the exact format
            ' EnableButtons parses. Outside bMfgMode that stored date enables Alignment once the
            ' field is re-read below.
            If bSuccess Then
                Tracker.WriteMeterDate(Format$(Today(), "MM/dd/yyyy"))
                sResults = "Hardware Verification PASSED***"
                txtResults.AppendText(sResults & vbNewLine)
                swLogOutput.WriteLine(sResults)
            Else
                sResults = "Hardware Verification FAILED***"
                txtResults.AppendText(sResults & vbNewLine)
                swLogOutput.WriteLine(sResults)
            End If


            txtResults.ScrollToCaret()
            txtResults.Focus()
            ' Re-read before EnableButtons so the new date is seen when the buttons are
            ' recomputed.
            txtDateMeter.Text = Tracker.QueryMeterDate

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.OkOnly, "Hardware Error")
        End Try

        ' Runs after both normal completion and an exception. On the normal path the writer is
        ' still open here, because the Try does not close it.
        If Not swLogOutput Is Nothing Then
            swLogOutput.Flush()
            swLogOutput.Close()
            swLogOutput.Dispose()
        End If
        EnableButtons(True, False, False)

    End Sub


    ''' <summary>
    ''' SetDataObject with one argument keeps the text on the clipboard only while this application
    ''' runs.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        EnableButtons(False, False, False)
        Clipboard.SetDataObject(txtResults.Text.ToString)
        EnableButtons(True, False, False)
    End Sub

    ''' <summary>
    ''' Keeps gsSerialNumber in step with typed text. Clearing the field does not clear
    ''' gsSerialNumber.
    ''' </summary>
    Private Sub txtSerialNumber_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSerialNumber.LostFocus
        If txtSerialNumber.Text.Length > 0 And gsSerialNumber <> txtSerialNumber.Text Then
            gsSerialNumber = txtSerialNumber.Text
        End If
    End Sub

    ''' <summary>
    ''' While the date field is editable, leaving it re-runs EnableButtons, so Verify Hardware
    ''' follows whether the typed text is a valid MM/dd/yyyy date.
    ''' </summary>
    Private Sub txtMfgDate_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMfgDate.LostFocus
        If txtMfgDate.ReadOnly = False Then
            EnableButtons(True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' This is the single place that sets control availability. bEnable is the general on/off
    ''' switch, bAbort turns on Update Abort alone, and bCheckFirmware asks the instrument whether
    ''' its firmware is current. The blocks apply in order, and a later assignment to the same
    ''' control overrides an earlier one, so the last block that touches a control decides its
    ''' state.
    ''' </summary>
    Private Sub EnableButtons(ByVal bEnable As Boolean, ByVal bAbort As Boolean, ByVal bCheckFirmware As Boolean)
        Dim dateTemp As DateTime

        ' The factory edit controls follow bEnable only in bMfgMode. Otherwise the date stays
        ' read-only, and the serial number is editable only under bFENRATOMode.
        If bMfgMode Then
            btnWriteMfgDate.Enabled = bEnable
            btnWriteSerialNumber.Enabled = bEnable
            txtSerialNumber.ReadOnly = Not bEnable
            txtMfgDate.ReadOnly = Not bEnable
            btnEEPROMTest.Enabled = bEnable
            btnEraseIF.Enabled = bEnable
            chkLoop.Enabled = bEnable
        Else
            btnWriteMfgDate.Enabled = False
            If bFENRATOMode Then
                btnWriteSerialNumber.Enabled = bEnable
                txtSerialNumber.ReadOnly = Not bEnable
            Else
                btnWriteSerialNumber.Enabled = False
                txtSerialNumber.ReadOnly = True
            End If

            txtMfgDate.ReadOnly = True
            btnEEPROMTest.Enabled = False
            btnEraseIF.Enabled = False
            chkLoop.Enabled = False
        End If

        If Not Tracker.bCypressMode Then
            ' TryParseExact sets dateTemp to Date.MinValue when the text does not match, so
            ' comparing with MinValue means no valid date, and a blank field gives MinValue.
            ' dateTemp is reused, but every call overwrites it, so no earlier field's date carries
            ' over.
            Date.TryParseExact(txtDateMeter.Text, "MM/dd/yyyy", Nothing, System.Globalization.DateTimeStyles.AdjustToUniversal, dateTemp)
            If bMfgMode Then
                btnCalibrate.Enabled = bEnable
            Else
                ' Outside bMfgMode, Alignment needs a stored hardware verification date; in
                ' bMfgMode it only follows bEnable.
                If Date.Compare(dateTemp, Date.MinValue) <> 0 Then
                    btnCalibrate.Enabled = bEnable
                Else
                    btnCalibrate.Enabled = False
                End If
            End If

            Date.TryParseExact(txtMfgDate.Text, "MM/dd/yyyy", Nothing, System.Globalization.DateTimeStyles.AdjustToUniversal, dateTemp)
            ' Verify Hardware needs both a serial number and a valid manufacturing date, in every
            ' mode.
            If txtSerialNumber.Text <> "" And Date.Compare(dateTemp, Date.MinValue) <> 0 Then
                btnMeter.Enabled = bEnable
            Else
                btnMeter.Enabled = False
            End If

            Date.TryParseExact(txtDateCalibration.Text, "MM/dd/yyyy", Nothing, System.Globalization.DateTimeStyles.AdjustToUniversal, dateTemp)
            ' Verify Alignment needs a valid alignment date.
            If Date.Compare(dateTemp, Date.MinValue) <> 0 Then
                btnVerify.Enabled = bEnable
            Else
                btnVerify.Enabled = False
            End If
        End If


        ' Update Abort ignores bEnable. Only the firmware update turns it on, for the steps whose
        ' polling loops keep handling clicks.
        If bAbort Then
            btnUpdateAbort.Enabled = True
        Else
            btnUpdateAbort.Enabled = False
        End If

        ' These assignments override the mode-based ones above. Outside bCypressMode both write
        ' buttons and chkLoop follow bEnable in every mode. Outside bMfgMode, btnWriteMfgDate
        ' stays hidden, and btnWriteSerialNumber is visible only under bFENRATOMode. In
        ' bCypressMode everything except log, copy, close and the results box is disabled.
        If Not Tracker.bCypressMode Then
            btnWriteMfgDate.Enabled = bEnable
            btnWriteSerialNumber.Enabled = bEnable
            btnCheckFirmware.Enabled = bEnable
            btnUpdateFirmware.Enabled = bEnable
            btnScannerTest.Enabled = bEnable
            btnViewLog.Enabled = bEnable
            btnCopy.Enabled = bEnable
            btnClose.Enabled = bEnable
            txtResults.Enabled = bEnable
            chkLoop.Enabled = bEnable
        Else
            btnWriteMfgDate.Enabled = False
            btnWriteSerialNumber.Enabled = False
            btnCheckFirmware.Enabled = False
            btnUpdateFirmware.Enabled = False
            btnScannerTest.Enabled = False
            btnViewLog.Enabled = bEnable
            btnCopy.Enabled = bEnable
            btnClose.Enabled = bEnable
            txtResults.Enabled = bEnable
            chkLoop.Enabled = False
        End If

        ' In bMfgMode both firmware buttons are always enabled, even while a test runs with
        ' bEnable False. Otherwise, when bCheckFirmware is True, IsFirmwareUpToDate opens the log
        ' file and queries the instrument, so a caller must not hold its own writer on that file
        ' when passing True.
        If bMfgMode Then
            btnCheckFirmware.Enabled = True
            btnUpdateFirmware.Enabled = True
        Else
            If bCheckFirmware Then
                If Not IsFirmwareUpToDate() Then
                    btnUpdateFirmware.Enabled = True
                    btnCheckFirmware.Enabled = False
                Else
                    btnUpdateFirmware.Enabled = False
                    btnCheckFirmware.Enabled = True
                End If
            Else
                ' Without a check, Update Firmware is disabled and Check Firmware keeps the value
                ' set above.
                btnUpdateFirmware.Enabled = False
            End If
        End If


    End Sub

    ''' <summary>
    ''' Memory test that writes a 128 KiB counting pattern, reads it back, counts mismatches and
    ''' then writes zeros over the whole range. Afterwards the identity and date fields are blanked,
    ''' so the date-dependent buttons come back disabled until UpdateDatesVersions runs again.
    ''' </summary>
    Private Sub btnEEPROMTest_Click(sender As System.Object, e As System.EventArgs) Handles btnEEPROMTest.Click
        ' 131072 bytes is 128 KiB. The buffers are declared with EEPROM_SIZE - 1 because VB array
        ' bounds are inclusive.
        Const EEPROM_SIZE As Integer = 131072
        Dim baWriteData(EEPROM_SIZE - 1) As Byte
        Dim baReadData(EEPROM_SIZE - 1) As Byte
        Dim swLogOutput As IO.StreamWriter = Nothing
        Dim iIndex As Integer
        Dim iErrorCount As Integer
        Dim rc As DorrovelTracker.TrackerError

        Try
            ' Called before the writer below is opened, because bCheckFirmware True makes
            ' EnableButtons open its own writer on the same log file.
            EnableButtons(False, False, True)

            swLogOutput = New System.IO.StreamWriter(sLogFilePath, True)
            'Put file pointer at end of file 
            swLogOutput.BaseStream.Seek(0, System.IO.SeekOrigin.End)

            ' Only the header line goes to the log, and only when a serial number is shown. The
            ' writer is closed straight after, so the per-byte errors appear only in txtResults.
            If txtSerialNumber.Text.Length > 0 Then
                swLogOutput.WriteLine("EEPROMTest run on " & Now.ToLongDateString & " at " & Now.ToLongTimeString)
                gsSerialNumber = ""
            End If

            If Not swLogOutput Is Nothing Then
                swLogOutput.Flush()
                swLogOutput.Close()
                swLogOutput = Nothing
            End If

            Me.Cursor = Cursors.WaitCursor
            txtStatus.Text = "Creating EEPROM Data"
            txtStatus.Update()
            ' DoEvents lets the status text and cursor repaint before the long step that follows.
            Application.DoEvents()
            For iIndex = 0 To EEPROM_SIZE - 1
                ' Each byte holds its index modulo 256; for example, index 300 holds 44, index 257
                ' holds 1, and index 131071 holds 255.
                baWriteData(iIndex) = CByte(iIndex Mod 256)
            Next

            ' Resetting to Default and straight back to WaitCursor around each step keeps the wait
            ' cursor showing throughout.
            Me.Cursor = Cursors.Default
            Me.Cursor = Cursors.WaitCursor
            txtStatus.Text = "Writing EEPROM Data"
            txtStatus.Update()
            Application.DoEvents()
            rc = oTracker.WriteEEPROM(0, baWriteData)

            Me.Cursor = Cursors.Default
            Me.Cursor = Cursors.WaitCursor
            txtStatus.Text = "Reading EEPROM Data"
            txtStatus.Update()
            Application.DoEvents()
            rc = oTracker.ReadEEPROM(0, baReadData, EEPROM_SIZE)

            Me.Cursor = Cursors.Default
            Me.Cursor = Cursors.WaitCursor
            txtStatus.Text = "Comparing EEPROM Data"
            txtStatus.Update()
            Application.DoEvents()
            iErrorCount = 0
            ' Compares every byte and zeroes the write buffer in the same pass, so the buffer is
            ' ready for the clearing write afterwards. A mismatch at index 5 that reads 7 is
            ' reported as "EEPROM Error at 5 Write: 5 Read: 7".
            For iIndex = 0 To EEPROM_SIZE - 1
                If baWriteData(iIndex) <> baReadData(iIndex) Then
                    txtResults.AppendText("EEPROM Error at " & iIndex & " Write: " & baWriteData(iIndex) & " Read: " & baReadData(iIndex) & vbNewLine)
                    txtResults.ScrollToCaret()
                    txtResults.Focus()
                    txtResults.Refresh()
                    iErrorCount += 1
                End If
                baWriteData(iIndex) = 0
            Next

            Me.Cursor = Cursors.Default
            Me.Cursor = Cursors.WaitCursor
            txtStatus.Text = "Clearing EEPROM Data"
            txtStatus.Update()
            Application.DoEvents()
            rc = oTracker.WriteEEPROM(0, baWriteData)

            txtStatus.Text = ""
            txtStatus.Update()
            txtResults.AppendText("EEPROM Test has " & iErrorCount & " Errors" & vbNewLine)
            txtResults.ScrollToCaret()
            txtResults.Focus()
            Me.Cursor = Cursors.Default

            txtSerialNumber.Text = ""
            txtMfgDate.Text = ""
            txtDateMeter.Text = ""
            txtDateCalibration.Text = ""
            txtDateVerification.Text = ""

            ' With the fields now blank, this leaves Verify Hardware and Verify Alignment
            ' disabled, and Alignment too outside bMfgMode.
            EnableButtons(True, False, False)

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.OkOnly, "EEPROM Error")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the log in Notepad and waits for it to close. Shell with Wait True blocks this
    ''' handler, and the form is minimized meanwhile and restored afterwards.
    ''' </summary>
    Private Sub btnViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewLog.Click
        Dim sCmd As String

        Application.DoEvents()
        sCmd = "notepad.exe "
        ' The path is recomputed from the current serial field rather than taken from
        ' sLogFilePath. It is wrapped in double quotes so spaces in folder names stay in one
        ' argument.
        sCmd += Chr(34) + GetLogFilePath() + Chr(34)
        Me.WindowState = FormWindowState.Minimized
        Shell(sCmd, AppWinStyle.NormalFocus, True)
        Me.WindowState = FormWindowState.Normal
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Scanner test, repeated while Loop is checked and the last pass succeeded.
    ''' </summary>
    Private Sub btnScannerTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScannerTest.Click
        Dim swLogOutput As IO.StreamWriter = Nothing
        Dim bSuccess As Boolean = True

        Try
            ' For interface type 0, the connection is closed and a fresh instrument object is
            ' created and initialized before the test starts.
            If Tracker.giInterfaceType = 0 Then
                Tracker.Close(True)
                oTracker = New DorrovelTracker
                Tracker.Init(1, Tracker.giInterfaceType)
            End If

            EnableButtons(False, False, False)
            swLogOutput = New System.IO.StreamWriter(sLogFilePath, True)
            'Put file pointer at end of file 
            swLogOutput.BaseStream.Seek(0, System.IO.SeekOrigin.End)

            txtResults.AppendText(vbNewLine)
            ' Do...Loop While runs at least once. An unchecked Loop box or a failed pass ends it.
            Do
                bSuccess = Tracker.ScannerTest(txtResults, txtStatus, 1, 2, swLogOutput)
            Loop While bSuccess = True And chkLoop.Checked = True

            txtResults.AppendText(vbNewLine)
            txtResults.ScrollToCaret()
            txtResults.Focus()

        Catch ex As Exception
        End Try

        ' An exception anywhere above is dropped without a message. This block still closes the
        ' writer, and EnableButtons restores the controls.
        If Not swLogOutput Is Nothing Then
            swLogOutput.Flush()
            swLogOutput.Close()
            swLogOutput = Nothing
        End If

        EnableButtons(True, False, False)
    End Sub

    ''' <summary>
    ''' Builds the log file path from the registry folder value, or a fixed subfolder of My
    ''' Documents when that value is absent or blank. It then adds the trimmed serial number and
    ''' .txt. A serial field of "1234  " gives "1234.txt". A blank field gives NoSerialNumber.txt,
    ''' so all tests on unidentified units share one file.
    ''' </summary>
    Private Function GetLogFilePath() As String
        Dim sFilePath As Object
        Dim sTemp As String

        ' Registry.GetValue returns Nothing when the key is missing and the given default when
        ' only the value is missing. Both cases fall through to the My Documents folder.
        sFilePath = Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Dorrovel", "Hardware Files", "")
        If sFilePath Is Nothing Then
            sTemp = ""
        Else
            sTemp = sFilePath.ToString
        End If

        ' A registry folder is used as stored, so it must carry its own trailing backslash; only
        ' the My Documents path gets one added.
        If sTemp = "" Then
            sTemp = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
            If sTemp.Substring(sTemp.Length - 1, 1) <> "\" Then
                sTemp += "\"
            End If
            sTemp = sTemp & "Dorrovel\Hardware\"
        End If

        ' TrimEnd drops only trailing whitespace, so leading spaces in the serial number stay in
        ' the file name.
        If txtSerialNumber.Text.Length > 0 Then
            sTemp = sTemp & txtSerialNumber.Text.TrimEnd() & ".txt"
        Else
            sTemp += "NoSerialNumber.txt"
        End If

        Return (sTemp)
    End Function

    ''' <summary>
    ''' Closes the instrument connection on every exit, including after a failed Init.
    ''' </summary>
    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Tracker.Close(True)
    End Sub

    ''' <summary>
    ''' Exactly one of Check Firmware and Update Firmware ends up enabled, based on the check
    ''' result.
    ''' </summary>
    Private Sub btnCheckFirmware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckFirmware.Click
        If Not IsFirmwareUpToDate() Then
            btnUpdateFirmware.Enabled = True
            btnCheckFirmware.Enabled = False
        Else
            btnUpdateFirmware.Enabled = False
            btnCheckFirmware.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when FirmwareCheck returns 0. Any exception, including a failure to open
    ''' the log file, leaves the result False, which makes callers enable Update Firmware.
    ''' </summary>
    Private Function IsFirmwareUpToDate() As Boolean
        Dim swLogOutput As IO.StreamWriter = Nothing
        Dim iRes As Integer

        IsFirmwareUpToDate = False

        Try
            swLogOutput = New System.IO.StreamWriter(sLogFilePath, True)
            'Put file pointer at end of file 
            swLogOutput.BaseStream.Seek(0, System.IO.SeekOrigin.End)

            iRes = Tracker.FirmwareCheck(txtResults, txtStatus, swLogOutput)
            If iRes = 0 Then
                IsFirmwareUpToDate = True
            Else
                IsFirmwareUpToDate = False
            End If

            txtStatus.Text = ""
            txtStatus.Update()

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.OkOnly, "Firmware Error")
        End Try

        If Not swLogOutput Is Nothing Then
            swLogOutput.Flush()
            swLogOutput.Close()
            swLogOutput = Nothing
        End If

    End Function


    ''' <summary>
    ''' Full firmware update. For interface type 0 it programs RAM, restarts if needed, then writes
    ''' the EEPROM, OS and FPGA images, resets and reconnects. For type 1 it writes the boot loader,
    ''' OS and FPGA images and then walks the operator through two power cycles. Each step runs only
    ''' while every earlier one succeeded, and the outcome line goes to both txtResults and the log.
    ''' </summary>
    Private Sub btnUpdateFirmware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateFirmware.Click
        Dim sResults As String
        Dim swLogOutput As IO.StreamWriter = Nothing

        Try
            If Tracker.giInterfaceType = 1 Then
                ' Only type 1 asks for confirmation. This Return comes before anything is
                ' disabled, so nothing needs restoring.
                If MsgBox("This process may take up to 5 minutes!", MsgBoxStyle.OkCancel, "Firmware Update") = MsgBoxResult.Cancel Then
                    Return
                End If
            End If

            EnableButtons(False, False, False)
            ' Recomputed so the update is logged under the serial number currently shown.
            sLogFilePath = GetLogFilePath()
            swLogOutput = New System.IO.StreamWriter(sLogFilePath, True)
            'Put file pointer at end of file 
            swLogOutput.BaseStream.Seek(0, System.IO.SeekOrigin.End)

            Dim bSuccess As Boolean = True
            sResults = "Firmware update run on " & Now.ToLongDateString & " at " & Now.ToLongTimeString & vbNewLine
            txtResults.AppendText(sResults)
            swLogOutput.WriteLine(sResults)
            txtResults.ScrollToCaret()
            txtResults.Focus()

            bSuccess = True

            Select Case Tracker.giInterfaceType
                Case 0
                    'Cypress RAM (IF or OS) Update
                    txtStatus.Text = "Start IF RAM Update "
                    txtStatus.Update()
                    sResults = ""
                    ' The RAM step always runs for type 0, and its text is logged whether it
                    ' passed or not.
                    If Not ProgramCypressRAM(sResults) Then
                        bSuccess = False
                    End If
                    swLogOutput.WriteLine(sResults)


                    ' In bCypressMode the connection is closed and reopened after the RAM step,
                    ' with a 5 s pause, and only a successful Init clears bCypressMode. The pause
                    ' holds the UI thread; DoEvents before and after lets pending paints run.
                    If bSuccess AndAlso Tracker.bCypressMode Then
                        txtStatus.Text = "Restarting Tracker"
                        txtStatus.Update()
                        If Tracker.Close(True) Then
                            Application.DoEvents()
                            System.Threading.Thread.Sleep(5000)
                            Application.DoEvents()
                            If Tracker.Init(1, Tracker.giInterfaceType) Then
                                Tracker.bCypressMode = False
                            Else
                                bSuccess = False
                            End If
                        Else
                            bSuccess = False
                        End If
                    End If


                    'Cypress EEPROM (IF or OS) Update
                    If bSuccess Then
                        txtStatus.Text = "Start IF EEPROM Update "
                        txtStatus.Update()
                        sResults = ""
                        If Not ProgramCypressEEPROM(sResults) Then
                            bSuccess = False
                        End If
                        swLogOutput.WriteLine(sResults)
                    End If


                    ' Enables only Update Abort (bEnable False, bAbort True) for the OS and FPGA
                    ' steps, whose wait loops keep handling clicks through DoEvents.
                    EnableButtons(False, True, False)

                    'Firmware
                    If bSuccess Then
                        txtStatus.Text = "Start OS Update "
                        txtStatus.Update()
                        sResults = ""
                        If Not ProgramNXP(sResults) Then
                            bSuccess = False
                        End If
                        swLogOutput.WriteLine(sResults)
                    End If

                    'FPGA
                    If bSuccess Then
                        txtStatus.Text = "Start F/W Update "
                        txtStatus.Update()
                        sResults = ""
                        If Not ProgramXilinx(sResults) Then
                            bSuccess = False
                        End If
                        swLogOutput.WriteLine(sResults)
                    End If


                    ' The reset and reconnect run even when a step failed, so the versions are
                    ' always re-read. A failed Close or Init marks the whole update failed.
                    txtStatus.Text = "Resetting Tracker"
                    oTracker.HardwareReset()
                    txtStatus.Update()

                    If Tracker.Close(True) Then
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(5000)
                        Application.DoEvents()
                        If Tracker.Init(1, Tracker.giInterfaceType) Then
                            Tracker.bCypressMode = False
                        Else
                            bSuccess = False
                        End If
                    Else
                        bSuccess = False
                    End If

                    ' Refreshes the fields and sLogFilePath; the open writer keeps the file chosen
                    ' at the start of the update.
                    UpdateDatesVersions()

                    txtStatus.Text = ""
                    If bSuccess Then
                        sResults = "Firmware update finished Successfully on " & Now.ToLongDateString & " at " & Now.ToLongTimeString & vbNewLine
                    Else
                        sResults = "Firmware update Failed on " & Now.ToLongDateString & " at " & Now.ToLongTimeString & vbNewLine
                    End If
                    txtResults.AppendText(sResults)
                    swLogOutput.WriteLine(sResults)
                    txtResults.ScrollToCaret()
                    txtResults.Focus()


                ' Type 1 programs the images without the polling timer; the helpers treat a zero
                ' return code as completion.
                Case 1
                    'Cypress INT
                    txtStatus.Text = "Start Boot Loader (BL) Update. This could take a few minutes!"
                    txtStatus.Update()
                    sResults = ""
                    If Not ProgramCypressEEPROM(sResults) Then
                        bSuccess = False
                    End If
                    swLogOutput.WriteLine(sResults)

                    If bSuccess Then
                        txtStatus.Text = "Start Firmware (OS) Update. This could take a few minutes! "
                        txtStatus.Update()
                        sResults = ""
                        If Not ProgramNXP(sResults) Then
                            bSuccess = False
                        End If
                        swLogOutput.WriteLine(sResults)
                    End If

                    If bSuccess Then
                        txtStatus.Text = "Start FPGA (FW) Update. This could take a few minutes! "
                        txtStatus.Update()
                        sResults = ""
                        If Not ProgramXilinx(sResults) Then
                            bSuccess = False
                        End If
                        swLogOutput.WriteLine(sResults)
                    End If

                    txtStatus.Text = "Restart Tracker"
                    txtStatus.Update()
                    ' Uses Close(False) here, unlike Close(True) elsewhere. Its failure marks the
                    ' update failed, but the power-cycle steps still follow.
                    If Not Tracker.Close(False) Then
                        bSuccess = False
                    End If

                    ' The operator power cycles the unit twice. Thread.Sleep holds the UI thread
                    ' for 90 s and then 30 s, so the window neither repaints nor responds during
                    ' those waits.
                    MsgBox("1. Turn off the " & sTrackerName & ". " & vbNewLine &
                           "2. Wait 10 seconds. " & vbNewLine &
                           "3. Turn on the " & sTrackerName & ". " & vbNewLine &
                           "4. Click OK on this window and wait 90 seconds for the next window.", MsgBoxStyle.OkOnly, "Update Firmware")
                    System.Threading.Thread.Sleep(90000)
                    MsgBox("1. Turn off the " & sTrackerName & ". " & vbNewLine &
                           "2. Wait 10 seconds. " & vbNewLine &
                           "3. Turn on the " & sTrackerName & ". " & vbNewLine &
                           "4. Click OK on this window and wait 30 seconds for the next window.", MsgBoxStyle.OkOnly, "Update Firmware")
                    System.Threading.Thread.Sleep(30000)
                    ' Reconnects with interface type 1 given explicitly.
                    If Not Tracker.Init(1, 1) Then
                        bSuccess = False
                    End If

                    ' The fields are refreshed even after a failure, so the versions shown are
                    ' what the unit now reports.
                    UpdateDatesVersions()
                    If bSuccess Then
                        MsgBox("Verify the new versions are displayed in the Version field.", MsgBoxStyle.OkOnly, "Update Firmware")
                        sResults = "Firmware update finished Successfully on " & Now.ToLongDateString & " at " & Now.ToLongTimeString & vbNewLine
                    Else
                        sResults = "Firmware update Failed on " & Now.ToLongDateString & " at " & Now.ToLongTimeString & vbNewLine
                    End If
                    txtResults.AppendText(sResults)
                    swLogOutput.WriteLine(sResults)
                    txtResults.ScrollToCaret()
                    txtResults.Focus()

            End Select


            ' Closed here on the normal path. The block after the Catch then finds Nothing and
            ' does nothing, so it acts only when an exception skipped this one.
            If Not swLogOutput Is Nothing Then
                swLogOutput.Flush()
                swLogOutput.Close()
                swLogOutput = Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.OkOnly, "Update Firmware Error")
        End Try

        If Not swLogOutput Is Nothing Then
            swLogOutput.Flush()
            swLogOutput.Close()
            swLogOutput = Nothing
        End If

        ' Must come after the writer is closed, because bCheckFirmware True makes
        ' IsFirmwareUpToDate open its own writer on the same log file, which would fail while this
        ' handler's writer still held it.
        EnableButtons(True, False, True)
    End Sub

    ''' <summary>
    ''' Shared between the programming helpers, timerProgram_Tick and btnUpdateAbort_Click.
    ''' gbProgramming is True while a type 0 image is being written and the tick handler is polling.
    ''' gbProgramSuccess holds the outcome once gbProgramming drops to False.
    ''' </summary>
    Private gbProgramming As Boolean
    Private gbProgramSuccess As Boolean

    ''' <summary>
    ''' Programs the RAM image with the first file in the Firmware folder beside the executable
    ''' whose lower-cased name starts with the fixed prefix and ends in .bix. Unlike the other
    ''' helpers, it always waits through timerProgram, whatever the interface type.
    ''' </summary>
    Private Function ProgramCypressRAM(ByRef sResults As String) As Boolean
        Dim sFirmwarePath As String
        Dim sFirmwarePrefix As String
        Dim sFirmwareFile As String = ""
        Dim sLogFile As String
        Dim sLogMsg As String
        Dim aFiles() As String
        Dim sFile As String
        Dim sExt As String
        Dim lDots As Integer
        Dim rc As DorrovelTracker.TrackerError
        Dim bDone As Boolean
        Dim bFailure As Boolean


        sLogMsg = "IF RAM Update Started" & vbNewLine
        txtStatus.Text = sLogMsg
        txtStatus.Update()
        txtResults.AppendText(sLogMsg)
        sResults += sLogMsg
        txtResults.ScrollToCaret()
        txtResults.Focus()

        sFirmwarePath = Application.StartupPath
        If sFirmwarePath.Substring(sFirmwarePath.Length - 1, 1) <> "\" Then
            sFirmwarePath += "\"
        End If

        sFirmwarePath += "Firmware\"


        sFirmwarePrefix = "cypress-" & sFirmwareModel & "-v"

        ' Directory.GetFiles throws when the Firmware folder is missing, and the exception reaches
        ' the Catch in btnUpdateFirmware_Click. The first matching name in the returned order
        ' wins, and any further matches are ignored.
        aFiles = System.IO.Directory.GetFiles(sFirmwarePath)

        sFirmwareFile = ""
        bFailure = False
        For Each sFile In aFiles
            sExt = System.IO.Path.GetFileName(sFile).ToLower
            ' The length test guarantees at least one character between prefix and extension and
            ' keeps Substring in range. With 011's 12-character prefix a name needs 17 or more
            ' characters, so the prefix followed directly by .bix (16 characters) is skipped.
            If sExt.Length > sFirmwarePrefix.Length + 4 AndAlso (sExt.Substring(0, sFirmwarePrefix.Length) = sFirmwarePrefix And sExt.Substring(sExt.Length - 4) = ".bix") Then
                sFirmwareFile = sFile
                Exit For
            End If
        Next

        If sFirmwareFile <> "" Then
            ' With the debug box checked, level 5 is set and sLogFilePath is passed as the
            ' programming log. Otherwise level 0 and an empty path are passed.
            If chkLogUpdateDebug.CheckState = CheckState.Checked Then
                rc = oTracker.ProgramDebugLevel(5)
                sLogFile = sLogFilePath
            Else
                rc = oTracker.ProgramDebugLevel(0)
                sLogFile = ""
            End If

            ' A non-zero return from either call is treated as failure; TrackerError values are
            ' compared with 0 directly.
            If rc = 0 Then
                rc = oTracker.ProgramCypressRAM(sLogFile, sFirmwareFile)
                If rc = 0 Then
                    lDots = 0

                    bDone = False
                    ' Starts polling. The tick handler clears gbProgramming when the instrument
                    ' reports completion or an error, and btnUpdateAbort_Click clears it on abort.
                    ' DoEvents on every pass keeps the timer and the Abort button working; without
                    ' it the loop would never see gbProgramming change.
                    gbProgramming = True
                    timerProgram.Enabled = True
                    Do Until bDone
                        If gbProgramming = False Then
                            bDone = True
                            If Not gbProgramSuccess Then
                                bFailure = True
                            End If
                        End If
                        Application.DoEvents()
                    Loop
                Else
                    txtStatus.Text = oTracker.ErrorMessage(rc)
                    txtResults.AppendText(oTracker.ErrorMessage(rc) & vbNewLine)
                    txtStatus.Update()
                    bFailure = True
                End If
            Else
                sLogMsg = "IF RAM File Debug Error!"
                txtStatus.Text = sLogMsg
                txtResults.AppendText(sLogMsg)
                sResults += sLogMsg
                txtStatus.Update()
                bFailure = True
            End If
        Else
            sLogMsg = "IF RAM File Not Found!"
            txtStatus.Text = sLogMsg
            txtResults.AppendText(sLogMsg)
            sResults += sLogMsg
            txtStatus.Update()
            bFailure = True
        End If


        If bFailure Then
            sLogMsg = "IF RAM File Failure!" & vbNewLine
            txtStatus.Text = sLogMsg
            txtStatus.Update()
            txtResults.AppendText(sLogMsg)
            sResults += sLogMsg
            txtResults.ScrollToCaret()
            txtResults.Focus()
        Else
            sLogMsg = "IF RAM File Updated Successfully" & vbNewLine
            txtStatus.Text = sLogMsg
            txtStatus.Update()
            txtResults.AppendText(sLogMsg)
            sResults += sLogMsg
            txtResults.ScrollToCaret()
            txtResults.Focus()
        End If

        Return (Not bFailure)
    End Function


    ''' <summary>
    ''' Programs the boot image, choosing prefix and extension by interface type: .iic for type 0
    ''' and .bin for type 1. Type 0 waits for the polling timer, and type 1 treats a zero return
    ''' code as finished. Any other interface type returns False before the folder is searched.
    ''' </summary>
    Private Function ProgramCypressEEPROM(ByRef sResults As String) As Boolean
        Dim sFirmwarePath As String
        Dim sFirmwarePrefix As String
        Dim sFirmwareExtension As String
        Dim sFirmwareFile As String = ""
        Dim sLogFile As String
        Dim sFile As String
        Dim sExt As String
        Dim aFiles() As String
        Dim lDots As Integer
        Dim rc As DorrovelTracker.TrackerError
        Dim bDone As Boolean
        Dim bFailure As Boolean
        Dim sLogMsg As String

        ' The message text is chosen per interface type, so the same helper reports itself as IF
        ' EEPROM or Boot Loader.
        Select Case Tracker.giInterfaceType
            Case 0
                sLogMsg = "IF EEPROM Update Started"
            Case 1
                sLogMsg = "Boot Loader Update Started"
            Case Else
                sLogMsg = "Invalid Tracker Interface"
        End Select

        txtStatus.Text = sLogMsg
        txtStatus.Update()
        txtResults.AppendText(sLogMsg & vbNewLine)
        sResults += sLogMsg & vbNewLine
        txtResults.ScrollToCaret()
        txtResults.Focus()

        sFirmwarePath = Application.StartupPath
        If sFirmwarePath.Substring(sFirmwarePath.Length - 1, 1) <> "\" Then
            sFirmwarePath += "\"
        End If

        sFirmwarePath += "Firmware\"

        Select Case Tracker.giInterfaceType
            Case 0
                sFirmwarePrefix = ("cypress-" & sFirmwareModel & "-v").ToLower
                sFirmwareExtension = ".iic"
            Case 1
                sFirmwarePrefix = "TrackerBoot-v".ToLower
                sFirmwareExtension = ".bin"
            Case Else
                'Invalid state
                sLogMsg = "Boot Loader File Not Found!"
                txtStatus.Text = sLogMsg
                txtResults.AppendText(sLogMsg & vbNewLine)
                sResults += sLogMsg & vbNewLine
                txtStatus.Update()
                Return (False)
        End Select

        aFiles = System.IO.Directory.GetFiles(sFirmwarePath)

        sFirmwareFile = ""
        bFailure = False
        For Each sFile In aFiles
            sExt = System.IO.Path.GetFileName(sFile).ToLower
            ' Lower-cased prefixes are compared with the lower-cased file name, so name case in
            ' the folder does not matter. The extension is compared on the last four characters,
            ' which fits both extensions this helper uses.
            If sExt.Length > sFirmwarePrefix.Length + 4 AndAlso (sExt.Substring(0, sFirmwarePrefix.Length) = sFirmwarePrefix And sExt.Substring(sExt.Length - 4) = sFirmwareExtension) Then
                sFirmwareFile = sFile
                Exit For
            End If
        Next

        If sFirmwareFile <> "" Then
            If chkLogUpdateDebug.CheckState = CheckState.Checked Then
                rc = oTracker.ProgramDebugLevel(5)
                sLogFile = sLogFilePath
            Else
                rc = oTracker.ProgramDebugLevel(0)
                sLogFile = ""
            End If

            If rc = 0 Then
                rc = oTracker.ProgramCypressEEPROM(sLogFile, sFirmwareFile)
                If rc = 0 Then
                    Select Case Tracker.giInterfaceType
                        Case 0
                            lDots = 0

                            bDone = False
                            gbProgramming = True
                            timerProgram.Enabled = True
                            Do Until bDone
                                If gbProgramming = False Then
                                    bDone = True
                                    If Not gbProgramSuccess Then
                                        bFailure = True
                                    End If
                                End If
                                Application.DoEvents()
                            Loop
                        ' Type 1 skips the timer and sets the shared flags directly, as if polling
                        ' had reported success.
                        Case 1
                            gbProgramSuccess = True
                            gbProgramming = False
                            bDone = True
                    End Select
                Else
                    txtStatus.Text = oTracker.ErrorMessage(rc)
                    txtResults.AppendText(oTracker.ErrorMessage(rc) & vbNewLine)
                    sResults += oTracker.ErrorMessage(rc) & vbNewLine
                    txtStatus.Update()
                    bFailure = True
                End If
            Else
                Select Case Tracker.giInterfaceType
                    Case 0
                        sLogMsg = "IF EEPROM Debug Error!"
                    Case 1
                        sLogMsg = "Boot Loader Debug Error!"
                    Case Else
                        sLogMsg = "Unknown Debug Error!"
                End Select
                txtStatus.Text = sLogMsg
                txtResults.AppendText(sLogMsg & vbNewLine)
                sResults += sLogMsg & vbNewLine
                txtStatus.Update()
                bFailure = True
            End If
        Else
            Select Case Tracker.giInterfaceType
                Case 0
                    sLogMsg = "IF EEPROM File Not Found!"
                Case 1
                    sLogMsg = "Boot Loader File Not Found!"
                Case Else
                    sLogMsg = "Unknown File Not Found!"
            End Select
            txtStatus.Text = sLogMsg
            txtResults.AppendText(sLogMsg & vbNewLine)
            sResults += sLogMsg & vbNewLine
            txtStatus.Update()
            bFailure = True
        End If

        txtStatus.Update()

        If bFailure Then
            Select Case Tracker.giInterfaceType
                Case 0
                    sLogMsg = "IF EEPROM File Failure!"
                Case 1
                    sLogMsg = "Boot Loader File Failure!"
                Case Else
                    sLogMsg = "Unknown File Failure!"
            End Select
            txtStatus.Text = sLogMsg
            txtStatus.Update()
            txtResults.AppendText(sLogMsg & vbNewLine)
            sResults += sLogMsg & vbNewLine
            txtResults.ScrollToCaret()
            txtResults.Focus()
        Else
            Select Case Tracker.giInterfaceType
                Case 0
                    sLogMsg = "IF EEPROM File Updated Successfully"
                Case 1
                    sLogMsg = "Boot Loader File Updated Successfully"
                Case Else
                    sLogMsg = "Unknown File Updated Successfully"
            End Select
            txtStatus.Text = sLogMsg
            txtStatus.Update()
            txtResults.AppendText(sLogMsg & vbNewLine)
            txtResults.ScrollToCaret()
            txtResults.Focus()
            sResults += sLogMsg & vbNewLine
        End If

        Return (Not bFailure)
    End Function


    ''' <summary>
    ''' Programs the OS image with the same search, debug-level and wait pattern, using a .hex file
    ''' for type 0 and a .bin file for type 1. With the 10-character type 0 prefix a name needs at
    ''' least 15 characters.
    ''' </summary>
    Private Function ProgramNXP(ByRef sResults As String) As Boolean
        Dim sFirmwarePath As String
        Dim sFirmwarePrefix As String
        Dim sFirmwareExtension As String
        Dim sFirmwareFile As String = ""
        Dim sLogFile As String
        Dim sLogMsg As String
        Dim aFiles() As String
        Dim sFile As String
        Dim sExt As String
        Dim lDots As Integer
        Dim rc As DorrovelTracker.TrackerError
        Dim bDone As Boolean
        Dim bFailure As Boolean

        sLogMsg = "OS Update Started"
        txtStatus.Text = sLogMsg
        txtStatus.Update()
        txtResults.AppendText(sLogMsg & vbNewLine)
        sResults += sLogMsg & vbNewLine
        txtResults.ScrollToCaret()
        txtResults.Focus()

        sFirmwarePath = Application.StartupPath
        If sFirmwarePath.Substring(sFirmwarePath.Length - 1, 1) <> "\" Then
            sFirmwarePath += "\"
        End If

        sFirmwarePath += "Firmware\"

        Select Case Tracker.giInterfaceType
            Case 0
                sFirmwarePrefix = ("nxp-" & sFirmwareModel & "-v").ToLower
                sFirmwareExtension = ".hex"
            Case 1
                sFirmwarePrefix = "TrackerMain-v".ToLower
                sFirmwareExtension = ".bin"
            Case Else
                'Invalid state
                sLogMsg = "OS File Not Found!"
                txtStatus.Text = sLogMsg
                txtResults.AppendText(sLogMsg & vbNewLine)
                sResults += sLogMsg & vbNewLine
                txtStatus.Update()
                Return (False)
        End Select

        aFiles = System.IO.Directory.GetFiles(sFirmwarePath)

        sFirmwareFile = ""
        bFailure = False
        For Each sFile In aFiles
            sExt = System.IO.Path.GetFileName(sFile).ToLower
            If sExt.Length > sFirmwarePrefix.Length + 4 AndAlso (sExt.Substring(0, sFirmwarePrefix.Length) = sFirmwarePrefix And sExt.Substring(sExt.Length - 4) = sFirmwareExtension) Then
                sFirmwareFile = sFile
                Exit For
            End If
        Next

        If sFirmwareFile <> "" Then
            If chkLogUpdateDebug.CheckState = CheckState.Checked Then
                rc = oTracker.ProgramDebugLevel(5)
                sLogFile = sLogFilePath
            Else
                rc = oTracker.ProgramDebugLevel(0)
                sLogFile = ""
            End If

            If rc = 0 Then
                rc = oTracker.ProgramNXP(sLogFile, sFirmwareFile)
                If rc = 0 Then
                    ' Same wait as in ProgramCypressEEPROM: type 0 polls through timerProgram, and
                    ' type 1 is done once the call returns 0.
                    Select Case Tracker.giInterfaceType
                        Case 0
                            lDots = 0

                            bDone = False
                            gbProgramming = True
                            timerProgram.Enabled = True
                            Do Until bDone
                                If gbProgramming = False Then
                                    bDone = True
                                    If Not gbProgramSuccess Then
                                        bFailure = True
                                    End If
                                End If
                                Application.DoEvents()
                            Loop
                        Case 1
                            gbProgramSuccess = True
                            gbProgramming = False
                            bDone = True
                    End Select
                Else
                    txtStatus.Text = oTracker.ErrorMessage(rc)
                    txtResults.AppendText(oTracker.ErrorMessage(rc) & vbNewLine)
                    sResults += oTracker.ErrorMessage(rc) & vbNewLine
                    txtStatus.Update()
                    bFailure = True
                End If
            Else
                sLogMsg = "OS Debug Error!"
                txtStatus.Text = sLogMsg
                txtResults.AppendText(sLogMsg & vbNewLine)
                sResults += sLogMsg & vbNewLine
                txtStatus.Update()
                bFailure = True
            End If
        Else
            sLogMsg = "OS File Not Found!"
            txtStatus.Text = sLogMsg
            txtResults.AppendText(sLogMsg & vbNewLine)
            sResults += sLogMsg & vbNewLine
            txtStatus.Update()
            bFailure = True
        End If

        txtStatus.Update()

        If bFailure Then
            sLogMsg = "OS File Failure!"
            txtStatus.Text = sLogMsg
            txtStatus.Update()
            txtResults.AppendText(sLogMsg & vbNewLine)
            sResults += sLogMsg & vbNewLine
            txtResults.ScrollToCaret()
            txtResults.Focus()
        Else
            sLogMsg = "OS File Updated Successfully"
            txtStatus.Text = sLogMsg
            txtStatus.Update()
            txtResults.AppendText(sLogMsg & vbNewLine)
            sResults += sLogMsg & vbNewLine
            txtResults.ScrollToCaret()
            txtResults.Focus()
        End If

        Return (Not bFailure)
    End Function


    ''' <summary>
    ''' Programs the FPGA image with the same search, debug-level and wait pattern as ProgramNXP,
    ''' adding each message to sResults for the caller to log.
    ''' </summary>
    Private Function ProgramXilinx(ByRef sResults As String) As Boolean
        Dim sFirmwarePath As String
        Dim sFirmwarePrefix As String
        Dim sFirmwareExtension As String
        Dim sFirmwareFile As String = ""
        Dim sLogMsg As String
        Dim sLogFile As String
        Dim aFiles() As String
        Dim sFile As String
        Dim sExt As String
        Dim lDots As Integer
        Dim rc As DorrovelTracker.TrackerError
        Dim bDone As Boolean
        Dim bFailure As Boolean

        sLogMsg = "F/W Update Started"
        txtStatus.Text = sLogMsg
        txtResults.AppendText(sLogMsg & vbNewLine)
        txtResults.ScrollToCaret()
        txtResults.Focus()
        sResults += sLogMsg & vbNewLine

        sFirmwarePath = Application.StartupPath
        If sFirmwarePath.Substring(sFirmwarePath.Length - 1, 1) <> "\" Then
            sFirmwarePath += "\"
        End If

        sFirmwarePath += "Firmware\"


        Select Case Tracker.giInterfaceType
            Case 0
                sFirmwarePrefix = ("xilinx-" & sFirmwareModel & "-v").ToLower
                sFirmwareExtension = ".xsvf"
            Case 1
                sFirmwarePrefix = "Efinix-v".ToLower
                sFirmwareExtension = ".bin"
            Case Else
                'Invalid state
                sLogMsg = "F/W File Not Found!"
                txtStatus.Text = sLogMsg
                txtResults.AppendText(sLogMsg & vbNewLine)
                sResults += sLogMsg & vbNewLine
                txtStatus.Update()
                Return (False)
        End Select
        aFiles = System.IO.Directory.GetFiles(sFirmwarePath)

        sFirmwareFile = ""
        bFailure = False
        For Each sFile In aFiles
            sExt = System.IO.Path.GetFileName(sFile).ToLower
            ' The extension is compared over its own length, because .xsvf has five characters.
            ' The shared length test only guarantees four characters past the prefix, so the
            ' prefix followed directly by .xsvf is accepted.
            If sExt.Length > sFirmwarePrefix.Length + 4 AndAlso (sExt.Substring(0, sFirmwarePrefix.Length) = sFirmwarePrefix And sExt.Substring(sExt.Length - sFirmwareExtension.Length) = sFirmwareExtension) Then
                sFirmwareFile = sFile
                Exit For
            End If
        Next

        If sFirmwareFile <> "" Then

            If chkLogUpdateDebug.CheckState = CheckState.Checked Then
                rc = oTracker.ProgramDebugLevel(5)
                sLogFile = sLogFilePath
            Else
                rc = oTracker.ProgramDebugLevel(0)
                sLogFile = ""
            End If

            If rc = 0 Then
                rc = oTracker.ProgramFPGA(sLogFile, sFirmwareFile)
                If rc = 0 Then
                    Select Case Tracker.giInterfaceType
                        Case 0
                            lDots = 0

                            bDone = False
                            gbProgramming = True
                            timerProgram.Enabled = True
                            Do Until bDone
                                If gbProgramming = False Then
                                    bDone = True
                                    If Not gbProgramSuccess Then
                                        bFailure = True
                                    End If
                                End If
                                Application.DoEvents()
                            Loop
                        Case 1
                            gbProgramSuccess = True
                            gbProgramming = False
                            bDone = True
                    End Select
                Else
                    txtStatus.Text = oTracker.ErrorMessage(rc)
                    txtResults.AppendText(oTracker.ErrorMessage(rc) & vbNewLine)
                    sResults += oTracker.ErrorMessage(rc) & vbNewLine
                    txtStatus.Update()
                    bFailure = True
                End If
            Else
                sLogMsg = "F/W Debug Error!"
                txtStatus.Text = sLogMsg
                txtResults.AppendText(sLogMsg & vbNewLine)
                sResults += sLogMsg & vbNewLine
                txtStatus.Update()
                bFailure = True
            End If
        Else
            sLogMsg = "F/W File Not Found!"
            txtStatus.Text = sLogMsg
            txtResults.AppendText(sLogMsg & vbNewLine)
            sResults += sLogMsg & vbNewLine
            txtStatus.Update()
            bFailure = True
        End If

        txtStatus.Update()

        If bFailure Then
            sLogMsg = "F/W File Failure!"
            txtStatus.Text = sLogMsg
            txtResults.AppendText(sLogMsg & vbNewLine)
            txtResults.ScrollToCaret()
            txtResults.Focus()
            sResults += sLogMsg & vbNewLine
        Else
            sLogMsg = "F/W File Updated Successfully"
            txtStatus.Text = sLogMsg
            txtResults.AppendText(sLogMsg & vbNewLine)
            txtResults.ScrollToCaret()
            txtResults.Focus()
            sResults += sLogMsg & vbNewLine
        End If


        Return (Not bFailure)
    End Function

    ''' <summary>
    ''' Polls programming progress for the helpers' wait loops. The timer is disabled on entry and
    ''' re-enabled only while programming is still running, so polling stops as soon as a result is
    ''' known. The designer sets no Interval, so ticks come at the Windows Forms default of 100 ms.
    ''' </summary>
    Private Sub timerProgram_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerProgram.Tick
        Dim rc As DorrovelTracker.TrackerError
        Dim TrackerProgrammed As Boolean
        Dim iProgress As Integer
        Dim sLogMsg As String = ""

        timerProgram.Enabled = False

        If gbProgramming Then
            rc = oTracker.ProgramStatus(iProgress, TrackerProgrammed)

            ' Progress is shown as reported, for example "File Progress 42%".
            txtStatus.Text = "File Progress " + iProgress.ToString() + "%"
            txtStatus.Update()

            ' A zero code with TrackerProgrammed False means programming is still running, so the
            ' timer is re-armed for the next poll.
            If rc = 0 Then
                If TrackerProgrammed = True Then
                    timerProgram.Enabled = False

                    gbProgramSuccess = True
                    gbProgramming = False
                Else
                    timerProgram.Enabled = True
                End If
            Else
                ' Any error aborts programming and records failure, which makes the waiting helper
                ' return False.
                oTracker.ProgramAbort()
                txtStatus.Text = oTracker.ErrorMessage(rc)
                txtResults.AppendText(oTracker.ErrorMessage(rc) & vbNewLine)
                txtStatus.Update()
                timerProgram.Enabled = False
                gbProgramming = False
                gbProgramSuccess = False
            End If
        Else
            ' If Abort already cleared gbProgramming, a pending tick only stops the timer.
            timerProgram.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Aborts an update in progress. Clearing gbProgramming ends the helper's wait loop with
    ''' gbProgramSuccess False, so the remaining programming steps are skipped and the update
    ''' reports failure. The appended text tells the operator to power cycle and run the update
    ''' again.
    ''' </summary>
    Private Sub btnUpdateAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateAbort.Click
        EnableButtons(False, False, False)
        txtStatus.Text = "Update Abort"
        txtResults.AppendText("Update Aborted" & vbNewLine)
        txtResults.AppendText("Close the Application." & vbNewLine)
        txtResults.AppendText("Power cycle the " & sTrackerName & "." & vbNewLine)
        txtResults.AppendText("Restart the Application." & vbNewLine)
        txtResults.AppendText("Click Update Firmware." & vbNewLine)
        txtStatus.Update()
        oTracker.ProgramAbort()
        gbProgramming = False
        gbProgramSuccess = False
        EnableButtons(True, False, False)
    End Sub

    ''' <summary>
    ''' Erases the interface part and reports the result. Whatever the result, the operator is told
    ''' to exit and restart, and no buttons are disabled around the call.
    ''' </summary>
    Private Sub btnEraseIF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEraseIF.Click
        Dim rc As DorrovelTracker.TrackerError

        txtStatus.Text = "Erasing Cypress"
        txtStatus.Update()
        rc = oTracker.EraseCypress()
        If rc = 0 Then
            txtResults.AppendText("Cypress Erased" & vbNewLine)
        Else
            txtResults.AppendText("Error Erasing Cypress: " & oTracker.ErrorMessage(rc) & vbNewLine)
        End If
        txtStatus.Text = ""
        txtStatus.Update()
        MsgBox("Exit the application and restart the tracker")
    End Sub

    ''' <summary>
    ''' Double-clicking the date field is the only way shown to enable Log Update Debug. It also
    ''' enables both firmware buttons regardless of the last check.
    ''' </summary>
    Private Sub txtMfgDate_DoubleClick(sender As System.Object, e As System.EventArgs) Handles txtMfgDate.DoubleClick
        btnCheckFirmware.Enabled = True
        btnUpdateFirmware.Enabled = True
        chkLogUpdateDebug.Enabled = True
    End Sub

    ''' <summary>
    ''' Sends the selected list index to the instrument, in the same index order that
    ''' UpdateDatesVersions reads back through QueryLCD. With nothing selected, SelectedIndex is -1
    ''' and that value is sent.
    ''' </summary>
    Private Sub btnSet_Click(sender As System.Object, e As System.EventArgs) Handles btnSet.Click
        Dim rc As DorrovelTracker.TrackerError

        txtStatus.Text = "Setting LCD"
        txtStatus.Update()
        rc = oTracker.SetLCD(cbLCD.SelectedIndex)
        If rc = 0 Then
            txtResults.AppendText("LCD Set" & vbNewLine)
        Else
            txtResults.AppendText("Error Setting LCD: " & oTracker.ErrorMessage(rc) & vbNewLine)
        End If
        txtStatus.Text = ""
        txtStatus.Update()
    End Sub
End Class
