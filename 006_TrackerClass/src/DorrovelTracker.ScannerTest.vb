Imports System.Math
Imports System.IO.Ports

Partial Public Class DorrovelTracker

    ''' <summary>
    ''' Runs the relay self-test for the current ttTracker. It returns TrackerError.None on a pass,
    ''' ScannerTestFailed when every step completed but some channel check reported a bad result,
    ''' Cancel when the operator cancels a prompt, or the first hardware error returned by any query
    ''' or check. bPassed is written only once the channel loop is reached, so on cancel or an early
    ''' query error it keeps the caller's value. iScanners sets how many 128-channel blocks are
    ''' checked; iChannels picks the switch position and the fast or slow mode.
    ''' </summary>
    Public Function ScannerTest(ByRef sTestErrors As System.Windows.Forms.TextBox, ByVal iScanners As Integer, ByVal iChannels As Integer, ByRef bPassed As Boolean, Optional ByRef sStatus As System.Windows.Forms.TextBox = Nothing, Optional ByVal swLogFile As System.IO.StreamWriter = Nothing, Optional ByVal bDisplayNessage As Boolean = True) As TrackerError
        Try
            ' Checked before the Try does any work, so an uninitialised object never prompts the
            ' operator or writes to the log.
            If Not gbInit Then Return TrackerError.NotInit
            ' Each supported model repeats the same pattern: operator prompt, identity and date
            ' report, per-channel checks that record failures but keep going, relay reset, then a
            ' summary. Only the channel checks and the reset calls differ between models.
            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.PXITracker
                    Return TrackerError.FunctionNotSupported
                ' Scanner-based model. Channels are counted as iScanners times 128, and each
                ' channel gets three separate relay checks.
                Case TrackerType.Tracker30
                    Dim sMessage As String = ""      'message 
                    Dim iChan As Integer            'channel iterator
                    Dim bFast As Boolean            'fast test flag
                    Dim iError As TrackerError      'error indicator
                    Dim bResult As Boolean      'result flag

                    ' When bDisplayNessage is False the cable prompt is skipped, and the test
                    ' starts at once on whatever setup is already in place.
                    If bDisplayNessage Then
                        ' A single-channel setup asks for the back panel CHANNEL 2 switch in
                        ' position A. Any other iChannels value asks for position B. The loop
                        ' below also changes its check speed only when iChannels is exactly 2.
                        If iChannels = 1 Then
                            sMessage = "Disconnect any cables from the front of the Scanner(s)." & vbCrLf
                            sMessage = sMessage & "Set the Scanner(s) back panel CHANNEL 2 switch to the A position." & vbCrLf
                            sMessage = sMessage & "Make sure the Scanner(s) are connected to the Tracker Model 30."
                        Else
                            sMessage = "Disconnect any cables from the front of the Scanner(s)." & vbCrLf
                            sMessage = sMessage & "Set the Scanner(s) back panel CHANNEL 2 switch to the B position." & vbCrLf
                            sMessage = sMessage & "Make sure the Scanner(s) are connected to the Tracker Model 30."
                        End If
                        ' Cancel is logged as a failure line and re-enables the results box, but
                        ' it returns Cancel rather than ScannerTestFailed, so callers can tell the
                        ' two apart.
                        If MsgBox(sMessage, vbOKCancel, "Scanner II Test") = vbCancel Then
                            DisplayResultsString(sTestErrors, "Scanner Test Canceled FAILED***", swLogFile, "", "", "")
                            If sTestErrors IsNot Nothing Then sTestErrors.Enabled = True
                            Return TrackerError.Cancel
                        End If
                    End If
                    ' Cleared before sMessage is reused as the receiving buffer for the identity
                    ' queries, so a query that leaves it alone does not show the prompt text.
                    sMessage = ""

                    ' The header line goes to both the results box and the log writer, and it
                    ' starts the record for this run.
                    DisplayResultsString(sTestErrors, "Scanner Test run on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")
                    ' Each identity query runs in a fixed order, and its text is shown and logged
                    ' under its own label. The first query that returns anything but None ends the
                    ' test with that error, before any relay is exercised.
                    iError = Me.QuerySerialNumber(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Serial Number: " & sMessage, swLogFile, "", "", "")
                    iError = Me.QueryMfgDate(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Manufactured Date: " & sMessage, swLogFile, "", "", "")
                    iError = Me.QueryVersion(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Versions: " & sMessage, swLogFile, "", "", "")
                    iError = Me.QueryCalDate(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Alignment Date: " & sMessage, swLogFile, "", "", "")
                    iError = Me.QueryCalVerifyDate(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Previous Verification Date: " & sMessage, swLogFile, "", "", "")
                    iError = Me.QueryMeterDate(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Meter/Frequency Verification Date: " & sMessage, swLogFile, "", "", "")


                    'let's test the Tracker
                    iError = ScannerEnable(True, True, True)
                    ' The ScannerEnable call just above must succeed before any channel is
                    ' checked. This model is the only one where this method enables the scanner
                    ' before its loop.
                    If iError <> TrackerError.None Then Return iError

                    ' Set only here, just before the loop. From here on, a failed channel check
                    ' can only clear it, so one bad channel fails the whole run.
                    bPassed = True
                    ' Channels are numbered from 1. With iScanners = 0 the loop body never runs,
                    ' and the run is reported as passed after the relays are reset.
                    For iChan = 1 To iScanners * 128
                        bFast = True        'by default use the fast test
                        If iChannels = 2 Then
                            ' With iChannels = 2, each 64-channel block alternates between fast
                            ' and slow. For example, with iScanners = 2: iChan 1–64 gives (0)\64
                            ' to 63\64 = 0, so fast; 65–128 gives 1, so slow; 129–192 gives 2, so
                            ' fast; 193–256 gives 3, so slow. In each 128-channel scanner, the
                            ' second 64 channels use the slow check.
                            If ((iChan - 1) \ 64) Mod 2 = 1 Then
                                bFast = False   'force tests for 2nd column to use  slow test
                            End If
                        End If
                        ' The common relay check runs first for each channel. Its result text
                        ' comes back in sMessage and is overwritten by the next check, so it is
                        ' shown right away.
                        iError = Me.CommonRelayCheck(iChan, sMessage, bFast, bResult, True)
                        ' Every check's message goes to the status box and the log, whether it
                        ' passed or failed, so the log holds a line for each check on each
                        ' channel.
                        Me.DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        ' A hardware or communication error stops the whole test at once. The
                        ' message goes to the results box only, not the log, and the relays are
                        ' not reset on this path.
                        If iError <> TrackerError.None Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            Return iError
                        End If
                        ' A check that ran but found a bad relay only clears bPassed. Its message
                        ' is added to the results box, and the loop goes on so every failing
                        ' channel is reported.
                        If Not bResult Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            bPassed = False
                        End If
                        ' The second check uses the same fast or slow choice as the first one for
                        ' this channel, so all three checks on a channel run at the same speed.
                        iError = Me.TestRelayCheck(iChan, sMessage, bFast, bResult, True)
                        Me.DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        If iError <> TrackerError.None Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            Return iError
                        End If
                        If Not bResult Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            bPassed = False
                        End If
                        ' The third check completes the set for this channel. The same rule
                        ' applies: an error aborts the test, and a bad result is listed and
                        ' recorded in bPassed.
                        iError = Me.TestCommonRelayCheck(iChan, sMessage, bFast, bResult, True)
                        Me.DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        If iError <> TrackerError.None Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            Return iError
                        End If
                        If Not bResult Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            bPassed = False
                        End If
                    Next
                    'close all relays
                    iError = Me.SetTestRelay(0)
                    ' This reset runs only after the loop has finished without an error. If it
                    ' fails, the message shown is the last one from the checks, not text from this
                    ' call.
                    If iError <> TrackerError.None Then
                        DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                        Return iError
                    End If

                    ' Both common relay arguments are set to 0 after the test relay. Only once
                    ' both resets succeed does the method go on to the summary.
                    iError = Me.SetCommonRelays(0, 0)
                    If iError <> TrackerError.None Then
                        DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                        Return iError
                    End If

                    'display the results
                    If bPassed Then
                        ' On a pass, the completion line goes to both the results box and the
                        ' status box, and each writes it to the log. The method then falls through
                        ' the Select and returns None.
                        sMessage = "Scanner Test successfully completed on " & Now.ToLongDateString & " at " & _
                        Now.ToLongTimeString
                        DisplayResultsString(sTestErrors, sMessage, swLogFile, "", "", "")
                        DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        If sTestErrors IsNot Nothing Then sTestErrors.Enabled = True

                    Else
                        ' On a failure, the summary goes only to the results box and its log line;
                        ' the status box keeps the last check message. The return of
                        ' ScannerTestFailed tells the caller why.
                        sMessage = "Scanner Test  FAILED on " & Now.ToLongDateString & " at " & _
                        Now.ToLongTimeString
                        DisplayResultsString(sTestErrors, sMessage, swLogFile, "", "", "")
                        If sTestErrors IsNot Nothing Then sTestErrors.Enabled = True
                        ' This is returned after the results box is re-enabled, so the operator
                        ' can review the listed failures.
                        Return TrackerError.ScannerTestFailed
                    End If

                Case TrackerType.Tracker2800                                                'can't test on this Tracker directly, but we can test the relays using a cable connected to the front
                    Dim sMessage As String = ""      'message 
                    Dim iChan As Integer            'channel iterator
                    Dim iError As TrackerError 'error indicator
                    Dim bResult As Boolean      'result flag

                    ' Unlike the other supported models, this prompt does not depend on
                    ' bDisplayNessage, so this branch always needs an operator to respond before
                    ' it runs.
                    If MsgBox("Connect shorting cables from the front of the 2800S.", vbOKCancel, "Scanner Test") = vbCancel Then
                        DisplayResultsString(sTestErrors, "Scanner Test Canceled FAILED***", swLogFile, "", "", "")
                        If sTestErrors IsNot Nothing Then sTestErrors.Enabled = True
                        Return TrackerError.Cancel
                    End If
                    DisplayResultsString(sTestErrors, "Scanner Test run on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")
                    iError = Me.QuerySerialNumber(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Serial Number: " & sMessage, swLogFile, "", "", "")
                    iError = Me.QueryMfgDate(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Manufactured Date: " & sMessage, swLogFile, "", "", "")
                    iError = Me.QueryVersion(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Versions: " & sMessage, swLogFile, "", "", "")
                    iError = Me.QueryCalDate(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Alignment Date: " & sMessage, swLogFile, "", "", "")
                    iError = Me.QueryCalVerifyDate(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Previous Verification Date: " & sMessage, swLogFile, "", "", "")
                    iError = Me.QueryMeterDate(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Meter/Frequency Verification Date: " & sMessage, swLogFile, "", "", "")

                    ' No ScannerEnable call and no common relay reset happen in this branch. Only
                    ' the test relays are used, and they are checked through the cables attached
                    ' at the front.
                    bPassed = True
                    ' Forty channels are fixed here, and iScanners and iChannels are not used.
                    ' Each channel is checked twice, first with True and then with False as the
                    ' third argument.
                    For iChan = 1 To 40
                        iError = Me.TestRelayShortCheck(iChan, sMessage, True, bResult)
                        Me.DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        If iError <> TrackerError.None Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            Return iError
                        End If
                        If Not bResult Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            bPassed = False
                        End If

                        ' The second short check on the same channel uses False. Its message
                        ' replaces the first one in sMessage, which is why the first was shown
                        ' before this call.
                        iError = Me.TestRelayShortCheck(iChan, sMessage, False, bResult)
                        Me.DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        If iError <> TrackerError.None Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            Return iError
                        End If
                        If Not bResult Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            bPassed = False
                        End If

                    Next
                    ' connect resistor cables
                    If MsgBox("Connect resistor cables from the front of the 2800S.", vbOKCancel, "Scanner Test") = vbCancel Then
                        ' A cancel at this second prompt returns Cancel, even though the short
                        ' checks have already run. Any short failures appear only in the results
                        ' box, with no summary line.
                        DisplayResultsString(sTestErrors, "Scanner Test Canceled FAILED***", swLogFile, "", "", "")
                        If sTestErrors IsNot Nothing Then sTestErrors.Enabled = True
                        Return TrackerError.Cancel
                    End If

                    ' The resistor pass repeats the forty-channel, two-call pattern with the
                    ' resistor cables fitted. Failures here add to the same bPassed flag as the
                    ' short pass.
                    For iChan = 1 To 40
                        iError = Me.TestRelayResistorCheck(iChan, sMessage, True, bResult)
                        Me.DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        If iError <> TrackerError.None Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            Return iError
                        End If
                        If Not bResult Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            bPassed = False
                        End If

                        iError = Me.TestRelayResistorCheck(iChan, sMessage, False, bResult)
                        Me.DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        If iError <> TrackerError.None Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            Return iError
                        End If
                        If Not bResult Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            bPassed = False
                        End If

                    Next
                    'close all test relays
                    iError = Me.SetTestRelay(0)
                    ' Only the test relay is reset in this branch, because no common relays were
                    ' set during its checks.
                    If iError <> TrackerError.None Then
                        DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                        Return iError
                    End If

                    'display the results
                    If bPassed Then
                        ' Same pass summary as the other models, written to results, status and
                        ' log. The method then returns None after the Select.
                        sMessage = "Scanner Test successfully completed on " & Now.ToLongDateString & " at " & _
                        Now.ToLongTimeString

                        DisplayResultsString(sTestErrors, sMessage, swLogFile, "", "", "")
                        DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        If sTestErrors IsNot Nothing Then sTestErrors.Enabled = True

                    Else
                        ' The failure summary goes to the results box and log only.
                        ' ScannerTestFailed is returned, so the None at the end of the method is
                        ' skipped.
                        sMessage = "Scanner Test  FAILED on " & Now.ToLongDateString & " at " & _
                        Now.ToLongTimeString
                        DisplayResultsString(sTestErrors, sMessage, swLogFile, "", "", "")
                        If sTestErrors IsNot Nothing Then sTestErrors.Enabled = True
                        Return TrackerError.ScannerTestFailed
                    End If
                Case TrackerType.TrackerAccess 'functions not supported by the 5000 Unit
                    Return TrackerError.FunctionNotSupported

                ' Same 128-per-scanner loop and 64-channel fast/slow rule as Tracker30. There is
                ' no switch-position prompt, no ScannerEnable call, and every check gets False as
                ' its last argument instead of True.
                Case TrackerType.Tracker32  'not tested
                    Dim sMessage As String = ""      'message 
                    Dim iChan As Integer            'channel iterator
                    Dim bFast As Boolean            'fast test flag
                    Dim iError As TrackerError      'error indicator
                    Dim bResult As Boolean      'result flag


                    ' The prompt depends on bDisplayNessage, just as in the Tracker30 branch, and
                    ' a cancel returns Cancel after logging the failure line.
                    If bDisplayNessage Then
                        If MsgBox("Disconnect any cables from the front of the Tracker Model 32.", vbOKCancel, "Scanner Test") = vbCancel Then
                            DisplayResultsString(sTestErrors, "Scanner Test Canceled FAILED***", swLogFile, "", "", "")
                            If sTestErrors IsNot Nothing Then sTestErrors.Enabled = True
                            Return TrackerError.Cancel
                        End If
                    End If
                    DisplayResultsString(sTestErrors, "Scanner Test run on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")
                    iError = Me.QuerySerialNumber(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Serial Number: " & sMessage, swLogFile, "", "", "")

                    iError = Me.QueryMfgDate(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Manufactured Date: " & sMessage, swLogFile, "", "", "")

                    iError = Me.QueryVersion(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Versions: " & sMessage, swLogFile, "", "", "")

                    iError = Me.QueryCalDate(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Alignment Date: " & sMessage, swLogFile, "", "", "")

                    iError = Me.QueryCalVerifyDate(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    ' This branch uses different labels for the last two dates than the Tracker30
                    ' and 2800 branches, even though it calls the same queries. Anything that
                    ' parses the log by label has to allow for both forms.
                    DisplayResultsString(sTestErrors, "Verification Date: " & sMessage, swLogFile, "", "", "")

                    iError = Me.QueryMeterDate(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Hardware Verification Date: " & sMessage, swLogFile, "", "", "")

                    'let's test the Tracker
                    bPassed = True
                    ' The loop starts without enabling the scanner first, so it relies on the
                    ' relay check methods or an earlier call to have the hardware ready.
                    For iChan = 1 To iScanners * 128

                        bFast = True        'by default use the fast test
                        If iChannels = 2 Then
                            If ((iChan - 1) \ 64) Mod 2 = 1 Then
                                bFast = False   'force tests for 2nd column to use  slow test
                            End If
                        End If
                        ' The final False separates these calls from the Tracker30 branch, which
                        ' passes True to the same three check methods.
                        iError = Me.CommonRelayCheck(iChan, sMessage, bFast, bResult, False)
                        Me.DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        If iError <> TrackerError.None Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            Return iError
                        End If
                        If Not bResult Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            bPassed = False
                        End If

                        iError = Me.TestRelayCheck(iChan, sMessage, bFast, bResult, False)
                        Me.DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        If iError <> TrackerError.None Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            Return iError
                        End If
                        If Not bResult Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            bPassed = False
                        End If

                        iError = Me.TestCommonRelayCheck(iChan, sMessage, bFast, bResult, False)
                        Me.DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        If iError <> TrackerError.None Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            Return iError
                        End If
                        If Not bResult Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            bPassed = False
                        End If
                    Next
                    'close all relays
                    iError = Me.SetTestRelay(0)
                    ' Same two-step reset as Tracker30: test relay first, then common relays. Any
                    ' error returns before the summary, and the results box is not re-enabled.
                    If iError <> TrackerError.None Then
                        DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                        Return iError
                    End If

                    iError = Me.SetCommonRelays(0, 0)
                    If iError <> TrackerError.None Then
                        DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                        Return iError
                    End If

                    'display the results
                    If bPassed Then
                        sMessage = "Scanner Test successfully completed on " & Now.ToLongDateString & " at " & _
                        Now.ToLongTimeString

                        DisplayResultsString(sTestErrors, sMessage, swLogFile, "", "", "")
                        DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        If sTestErrors IsNot Nothing Then sTestErrors.Enabled = True

                    Else
                        sMessage = "Scanner Test  FAILED on " & Now.ToLongDateString & " at " & _
                        Now.ToLongTimeString
                        ' Unlike the Tracker30 and 2800 branches, a failure summary here also goes
                        ' to the status box, which adds a second copy of the line to the log.
                        DisplayResultsString(sTestErrors, sMessage, swLogFile, "", "", "")
                        DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        If sTestErrors IsNot Nothing Then sTestErrors.Enabled = True
                        Return TrackerError.ScannerTestFailed
                    End If
                ' Both 3200S variants take this path unchanged. It matches the Tracker32 flow
                ' exactly except for the prompt text.
                Case TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    Dim sMessage As String = ""      'message 
                    Dim iChan As Integer            'channel iterator
                    Dim bFast As Boolean            'fast test flag
                    Dim iError As TrackerError 'error indicator
                    Dim bResult As Boolean      'result flag

                    ' Skipped when bDisplayNessage is False, so batch callers can run several
                    ' units without a dialog for each.
                    If bDisplayNessage Then
                        If MsgBox("Disconnect any cables from the front of the Tracker Model 3200S.", vbOKCancel, "Scanner Test") = vbCancel Then
                            DisplayResultsString(sTestErrors, "Scanner Test Canceled FAILED***", swLogFile, "", "", "")
                            If sTestErrors IsNot Nothing Then sTestErrors.Enabled = True
                            Return TrackerError.Cancel
                        End If
                    End If
                    DisplayResultsString(sTestErrors, "Scanner Test run on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")
                    iError = Me.QuerySerialNumber(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Serial Number: " & sMessage, swLogFile, "", "", "")

                    iError = Me.QueryMfgDate(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Manufactured Date: " & sMessage, swLogFile, "", "", "")

                    iError = Me.QueryVersion(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Versions: " & sMessage, swLogFile, "", "", "")

                    iError = Me.QueryCalDate(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Alignment Date: " & sMessage, swLogFile, "", "", "")

                    iError = Me.QueryCalVerifyDate(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Verification Date: " & sMessage, swLogFile, "", "", "")

                    iError = Me.QueryMeterDate(sMessage)
                    If iError <> TrackerError.None Then Return iError
                    DisplayResultsString(sTestErrors, "Hardware Verification Date: " & sMessage, swLogFile, "", "", "")
                    'let's test the Tracker
                    bPassed = True
                    ' Channel count and fast/slow choice follow the same rule as the other scanner
                    ' models. For example, iScanners = 1 with iChannels = 1 checks 128 channels,
                    ' all of them with the fast check.
                    For iChan = 1 To iScanners * 128

                        bFast = True        'by default use the fast test
                        If iChannels = 2 Then
                            If ((iChan - 1) \ 64) Mod 2 = 1 Then
                                bFast = False   'force tests for 2nd column to use  slow test
                            End If
                        End If
                        ' Last argument False, as in the Tracker32 branch. The three checks per
                        ' channel run in the same order as in the other scanner branches.
                        iError = Me.CommonRelayCheck(iChan, sMessage, bFast, bResult, False)
                        Me.DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        If iError <> TrackerError.None Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            Return iError
                        End If
                        If Not bResult Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            bPassed = False
                        End If

                        iError = Me.TestRelayCheck(iChan, sMessage, bFast, bResult, False)
                        Me.DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        If iError <> TrackerError.None Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            Return iError
                        End If
                        If Not bResult Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            bPassed = False
                        End If

                        iError = Me.TestCommonRelayCheck(iChan, sMessage, bFast, bResult, False)
                        Me.DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        If iError <> TrackerError.None Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            Return iError
                        End If
                        If Not bResult Then
                            DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                            bPassed = False
                        End If
                    Next
                    'close all relays
                    iError = Me.SetTestRelay(0)
                    If iError <> TrackerError.None Then
                        DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                        Return iError
                    End If

                    ' The common relays are cleared only after the test relay reset has succeeded.
                    ' Both must succeed before a pass or fail summary is written.
                    iError = Me.SetCommonRelays(0, 0)
                    If iError <> TrackerError.None Then
                        DisplayResultsString(sTestErrors, sMessage, Nothing, "", "", "")
                        Return iError
                    End If

                    'display the results
                    If bPassed Then
                        sMessage = "Scanner Test successfully completed on " & Now.ToLongDateString & " at " & _
                        Now.ToLongTimeString

                        DisplayResultsString(sTestErrors, sMessage, swLogFile, "", "", "")
                        DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        If sTestErrors IsNot Nothing Then sTestErrors.Enabled = True

                    Else
                        sMessage = "Scanner Test  FAILED on " & Now.ToLongDateString & " at " & _
                        Now.ToLongTimeString
                        ' The failure line goes to the results box and the status box, just as in
                        ' the Tracker32 branch, and it is logged by both.
                        DisplayResultsString(sTestErrors, sMessage, swLogFile, "", "", "")
                        DisplayStatusString(sStatus, sMessage, swLogFile, "", "", "")
                        If sTestErrors IsNot Nothing Then sTestErrors.Enabled = True
                        Return TrackerError.ScannerTestFailed
                    End If

                ' This model gets InvalidTacker, not FunctionNotSupported, the same result as an
                ' unrecognised ttTracker value in Case Else.
                Case TrackerType.Tracker5100DS
                    Return TrackerError.InvalidTacker
                Case Else
                    Return TrackerError.InvalidTacker
            End Select
            ' Reached only from a branch that finished with every channel passing and the relays
            ' reset. All other outcomes return earlier from inside the Select.
            Return TrackerError.None
        Catch ex As Exception
            ' Any exception, including a UI or log write failure, is kept in exError and turned
            ' into SoftwareError. Hardware relays, bPassed and the results box are left in
            ' whatever state they had reached.
            exError = ex
            Return TrackerError.SoftwareError
        End Try
    End Function

End Class
