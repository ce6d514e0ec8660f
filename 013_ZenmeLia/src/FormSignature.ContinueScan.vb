Imports System.Drawing
Imports System.IO
Imports System.Timers
Imports DevExpress.XtraPrinting

Imports System.Runtime.InteropServices

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

#Region "Component-Level Declarations"

#Region "Scanning"

#End Region

#Region "Controls"
#End Region
#End Region


#Region "*** Continue Template Scanning ***"

    ''' <summary>
    ''' Resumes the stopped scan saved under the StoppedScan registry key and returns True only when
    ''' the run reaches its end without being stopped or cancelled. The order is: check the
    ''' tab-separated record against the current board and sequence, check the optional scan-list
    ''' file line by line, ask the operator, delete the saved record, run the resume, store the
    ''' sequence result, then show the quality text and beep. Every refusal before the prompt
    ''' returns False before g_ScanInProcess is raised.
    ''' </summary>
    Function OnContinueScanButtonClick() As Boolean

        Dim Result As Boolean
        Dim m_StopScanningButton As Boolean
        Dim nNumberOfItems As Integer
        Dim bResult As Boolean
        Dim rowList As DataTable
        Dim row As DataRow
        Dim sContinueScanSerial As String
        Dim dSeqDeviation As Double
        ' General defaults split on tabs: index 1 is the text shown for a positive deviation,
        ' index 2 the text for zero or negative, and index 6 is compared with "True" to enable
        ' beeps.
        Dim arrayDefaults() As String = Split(g_Defaults.GetGeneralDefaults, vbTab)
        Dim sQualityString As String = ""
        Dim QualityRow As DataRow = Nothing
        Dim arrComponentNetlist() As String = {}
        Dim SeqRow As DataRow = Nothing
        Dim nIndex As Integer = 0
        ' Holds one CompNetId per scan-list line, at the same index as that line in
        ' arrComponentNetlist; it is resized as the list is walked.
        Dim ComponentId(1) As String
        Dim nCurrentScanItem As Integer
        Dim arrayResume() As String
        Dim sRedoList As String

        Try
            ' Nothing here means no stopped scan was saved, and the method returns False without
            ' showing any message.
            sContinueScanSerial = GetRegKey("StoppedScan", Nothing, "", Nothing)
            arrayDefaults = Split(g_Defaults.GetGeneralDefaults, vbTab)

            If Not sContinueScanSerial Is Nothing Then
                ' The record must have exactly 12 fields: 0 board name, 1 sequence name, 3 serial
                ' number, 4 scan date/time, 6 optional stimulus, 9 sequence scan id, 10 the count
                ' shown as Qty Failed, 11 the deviation so far; 2 is only displayed, and 5, 7 and
                ' 8 are passed on as integers. A one-field record is reported as no stopped scan,
                ' and any other count other than 12 as an incompatible record.
                arrayResume = Split(sContinueScanSerial, vbTab)
                'make sure it's from the same board and sequence
                If arrayResume.Length < 2 Then
                    sRedoList = "There is no stopped scan information."
                    DisplayMessage(sRedoList, MsgBoxStyle.OkOnly, "Continue Scanning", False)
                    Return False
                ElseIf (arrayResume.Length <> 12) Then
                    sRedoList = "The last stopped scan was from a previous version of software. Cannot continue this sequence scan."
                    DisplayMessage(sRedoList, MsgBoxStyle.OkOnly, "Continue Scanning", False)
                    Return False
                ElseIf g_Board.GetName <> arrayResume(0) Then
                    sRedoList = "The last stopped scan was not from this board. Cannot continue this sequence scan."
                    DisplayMessage(sRedoList, MsgBoxStyle.OkOnly, "Continue Scanning", False)
                    Return False
                ElseIf g_Sequence.GetName <> arrayResume(1) Then
                    sRedoList = "The last stopped scan was not from this sequence. Cannot continue this sequence scan."
                    DisplayMessage(sRedoList, MsgBoxStyle.OkOnly, "Continue Scanning", False)
                    Return False
                End If
            Else
                Return False
            End If

            '==========================================
            '=== Checking the SCAN TEMPLATE LIST INFO ==
            '==========================================

            Dim sSeqId As String = g_Sequence.GetId
            Dim bUseScanList As Boolean
            ' An empty LastScanList value means the stopped scan covered the whole sequence; a
            ' path means it ran from a scan-list file that must still exist and be readable.
            Dim sContinueScanList As String = GetRegKey("LastScanList", "", "", Nothing)
            If sContinueScanList <> "" Then
                If Not File.Exists(sContinueScanList) Then
                    sRedoList = "The last stopped scan was from a scan list and the scan list file can not be found. Cannot continue this sequence scan."
                    DisplayMessage(sRedoList, MsgBoxStyle.OkOnly, "Continue Scanning", False)
                    Return False
                End If

                ' ReadFile fills arrComponentNetlist with the file's lines; a False result ends
                ' the resume without a message here.
                bUseScanList = ReadFile(sContinueScanList, arrComponentNetlist)
                If Not bUseScanList Then
                    Return False
                End If

                If arrComponentNetlist Is Nothing Then Return False
                ' Every line must name a component or net of the current sequence whose pins are
                ' all scannable; the first blank, unknown or unscannable line ends the whole
                ' resume, so a partly valid list never starts a run.
                For nIndex = arrComponentNetlist.GetLowerBound(0) To arrComponentNetlist.GetUpperBound(0)
                    If arrComponentNetlist(nIndex) <> "" Then
                        Dim sql As String
                        ' Single quotes in the name are doubled for the SQL literal, so a name R'1
                        ' becomes 'R''1'; the sequence id is inserted without quotes.
                        sql = "SELECT CompNetId FROM Components WHERE SeqId = " & sSeqId & " AND Name = '" & Replace(arrComponentNetlist(nIndex), "'", "''") & "'"
                        rowList = New DataTable
                        g_Component.ExecuteQuery(sql, rowList)

                        If rowList.Rows.Count > 0 Then
                            '========== get component/net Id 
                            For Each row In rowList.Rows
                                ' The array is grown to the current line index before storing, so
                                ' ComponentId(i) always pairs with list line i; when the query
                                ' returns several rows the last CompNetId read wins.
                                ReDim Preserve ComponentId(nIndex)
                                ComponentId(nIndex) = ConvertToString(row("CompNetId"))
                            Next
                            ' AllPinsScannable is given the id just stored for this line, and a
                            ' False result ends the resume.
                            If Not AllPinsScannable("Component", ComponentId(nIndex)) Then
                                ' The query table is cleared and released on every way out of this
                                ' loop body, including the early returns.
                                rowList.Clear()
                                rowList.Dispose()
                                rowList = Nothing
                                Return False
                            End If
                        Else
                            DisplayMessage("List Component/Net [" & arrComponentNetlist(nIndex) & "] not found in sequence. Edit scan list before scanning.", MsgBoxStyle.OkOnly, "Scan List", False)
                            rowList.Clear()
                            rowList.Dispose()
                            rowList = Nothing
                            Return False
                        End If

                        rowList.Clear()
                        rowList.Dispose()
                        rowList = Nothing
                    Else
                        DisplayMessage("List blank Component/Net Line. Edit scan list before scanning.", MsgBoxStyle.OkOnly, "Scan List", False)
                        Return False
                    End If
                Next
            End If

            ' When a scan is already in progress this returns False without prompting; otherwise
            ' the flag is raised before the prompt, so a nested call to this method meanwhile also
            ' returns False.
            If Not g_ScanInProcess Then
                ' Only the second pane stays enabled while the resume is confirmed and runs.
                g_Dorrovel.EnablePanes(False, True, False, False, False, False)

                g_ScanInProcess = True

                ' Fields 0 to 2 are right-trimmed for display; field 3, field 4, the list path and
                ' field 10 are shown as stored, and the stimulus clause is added only when field 6
                ' is not blank.
                sRedoList = "The system will continue scan on " & RTrim(arrayResume(0)) & ", " & RTrim(arrayResume(1)) & ", " & RTrim(arrayResume(2)) _
                            & ", with serial number " & arrayResume(3) _
                            & " and date/time " & arrayResume(4) & " and Scan List Path: [" & sContinueScanList & "]; Qty Failed: " & arrayResume(10)

                If RTrim(arrayResume(6)) <> "" Then
                    sRedoList += " and Stimulus " & RTrim(arrayResume(6))
                End If
                sRedoList += ". Are you sure?"

                ' Answering No leaves the saved record in the registry so the resume can be
                ' offered again; Yes deletes it before the run starts.
                If DisplayMessage(sRedoList, MsgBoxStyle.YesNo, "Continue Scanning", False) = MsgBoxResult.Yes Then
                    '================================================
                    '=== DELETE THE PREVIOUS REGISTRY SCAN INFO ======
                    '================================================
                    DelRegKey("StoppedScan", "StoppedScan", Nothing)

                    '==========================================
                    '=== SET THE SCAN INFO VARIABLES ==========
                    '==========================================
                    m_ScanInfo.ScanResult.Text = ""
                    m_ScanInfo.StartScan.Enabled = False
                    m_ScanInfo.ContinueScan.Enabled = False
                    m_ScanInfo.StopScan.Enabled = True
                    ' The interrupted scan's time, serial number, scan id and deviation are
                    ' restored from fields 4, 3, 9 and 11 so the rest of the run works with the
                    ' original scan's values.
                    m_ScanDateTime = ConvertToDate(arrayResume(4))
                    m_SerialNumber = arrayResume(3)
                    m_SeqScanId = arrayResume(9)
                    dSeqDeviation = ConvertToDouble(arrayResume(11))
                    m_ScanInfo.StopScan.Focus()

                    ' The previous Stop flag is kept so the Continue button can be put back to its
                    ' earlier state if the resumed run ends early.
                    m_StopScanningButton = m_StopScanning
                    m_StopScanning = False
                    m_CancelScanning = False
                    ' Substring(0, 8) keeps hh:mm:ss of a TimeSpan string, for example
                    ' 09:41:07.5230000 becomes 09:41:07; a string shorter than 8 characters would
                    ' throw and end in the handler.
                    txtEstimatedSCAN.Text = ConvertToString(EstimatedContinueSequenceScanTime(arrayResume(5))).Substring(0, 8)
                    txtStartSCAN.Text = ConvertToString(Now.TimeOfDay).Substring(0, 8)
                    timerScanningElapsed.Enabled = True

                    g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
                    g_Dorrovel.TreeFormGridEnable(False, 4)

                    ' Field 10 seeds the item count passed to the resume call and later decides
                    ' between one and three beeps.
                    nNumberOfItems = ConvertToInteger(arrayResume(10))
                    ' A list resume receives the CompNetId array built above and the list path;
                    ' otherwise the whole sequence resumes. Both calls receive fields 5, 8, 7 and
                    ' 9 in that order, plus the restored deviation and the count.
                    If sContinueScanList <> "" Then
                        nCurrentScanItem = ContinueScanList(ComponentId, ConvertToInteger(arrayResume(5)),
                                                            dSeqDeviation, ConvertToInteger(arrayResume(8)),
                                                             ConvertToInteger(arrayResume(7)), ConvertToLong(arrayResume(9)), sContinueScanList, nNumberOfItems)
                    Else
                        nCurrentScanItem = ContinueScanSequence(ConvertToInteger(arrayResume(5)),
                                                                dSeqDeviation, ConvertToInteger(arrayResume(8)),
                                                                ConvertToInteger(arrayResume(7)), ConvertToLong(arrayResume(9)), nNumberOfItems)
                    End If
                    timerScanningElapsed.Enabled = False

                    ' A negative return means the run did not complete; the UI is restored here
                    ' because this path returns before the shared cleanup, and Continue gets back
                    ' its earlier state unless m_StopScanning was set during this run, which
                    ' enables it again.
                    If nCurrentScanItem < 0 Then

                        g_ScanInProcess = False

                        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                        g_Dorrovel.TreeFormGridEnable(True, 4)
                        g_Dorrovel.TreeFormGridUpdate(4, False)
                        m_ScanInfo.StartScan.Enabled = True
                        m_ScanInfo.StopScan.Enabled = False
                        m_ScanInfo.ContinueScan.Enabled = m_StopScanningButton

                        '============================================
                        '=== SET THE SCAN RESULTS BUTTON ============
                        '============================================
                        If m_StopScanning = True Then
                            m_ScanInfo.ScanResult.Text = "STOP"
                            m_ScanInfo.ScanResult.ForeColor = Color.Orange
                            m_ScanInfo.ScanResult.Refresh()
                            m_ScanInfo.ContinueScan.Enabled = True
                        ElseIf m_CancelScanning = True Then
                            m_ScanInfo.ScanResult.Text = "CANCEL"
                            m_ScanInfo.ScanResult.ForeColor = Color.Orange
                            m_ScanInfo.ScanResult.Refresh()
                        End If
                        Return False
                    End If
                    ' The redo flag replaces the deviation carried through the run with the one
                    ' queried for this scan id.
                    If m_bScanRedo Then 'scan redo, 
                        dSeqDeviation = QuerySequenceDeviation(m_SeqScanId)
                    End If
                    ' Stores the count and final deviation for the sequence scan; a False result
                    ' shows CANCEL and disables the scan option check boxes.
                    bResult = UpdateSequenceScan(m_SeqScanId, nNumberOfItems, dSeqDeviation, "")
                    If bResult = False Then
                        m_ScanInfo.ScanResult.Text = "CANCEL"
                        m_ScanInfo.ScanResult.ForeColor = Color.Orange
                        m_ScanInfo.ScanResult.Refresh()
                        m_ScanInfo.StopScan.Enabled = False
                        m_ScanInfo.StartScan.Enabled = True
                        chkScanContinuous.Enabled = False
                        chkScanList.Enabled = False
                        chkStopOnFailureSCAN.Enabled = False
                        g_ScanInProcess = False
                        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                        g_Dorrovel.TreeFormGridEnable(True, 4)
                        g_Dorrovel.TreeFormGridUpdate(4, False)
                        Return False
                    End If

                    ' The sequence's EnableTracker column picks the bound beyond which the
                    ' deviation counts as no reference rather than as pass or fail.
                    g_Sequence.GetCurrentDataRow(SeqRow)
                    Dim dNoReferenceDeviation As Double
                    Dim dNoReferenceDeviationMinus As Double

                    If ConvertToBoolean(SeqRow("EnableTracker")) = True Then
                        dNoReferenceDeviation = 3000
                        dNoReferenceDeviationMinus = -3000
                    Else
                        dNoReferenceDeviation = 99999900000.0
                        dNoReferenceDeviationMinus = -99999900000.0
                    End If
                    ' Worked cases with tracking on: 3500 or -3000 gives NO REF, 12 gives the text
                    ' from defaults index 1 in red, and 0 or -5 gives the text from index 2 in
                    ' green.
                    If dSeqDeviation >= dNoReferenceDeviation Or dSeqDeviation <= dNoReferenceDeviationMinus Then
                        sQualityString = "NO REF"
                        m_ScanInfo.ScanResult.ForeColor = Color.DarkOrange
                        m_ScanInfo.ScanResult.Refresh()
                    ElseIf dSeqDeviation > 0 Then
                        sQualityString = arrayDefaults(1)
                        m_ScanInfo.ScanResult.ForeColor = Color.Red
                    Else
                        sQualityString = arrayDefaults(2)
                        m_ScanInfo.ScanResult.ForeColor = Color.Green
                    End If

                    ' The Graphics object is only used to measure the result text and is disposed
                    ' after the text is set.
                    Dim g As Graphics = m_ScanInfo.ScanResult.CreateGraphics

                    Dim size As SizeF = g.MeasureString(sQualityString, m_ScanInfo.ScanResult.Font)

                    ' Shrinks the font when the text would not fit with 6 pixels to spare; a
                    ' 100-wide label, 120-wide text and a 12-point font give 12 * 100 / 132, about
                    ' 9.1 points, leaving roughly a tenth spare. The smaller font stays on the
                    ' label for later results.
                    If size.Width > m_ScanInfo.ScanResult.Width - 6 Then
                        m_ScanInfo.ScanResult.Font = New Font(
                            m_ScanInfo.ScanResult.Font.FontFamily,
                             m_ScanInfo.ScanResult.Font.Size * CSng(m_ScanInfo.ScanResult.Width / (size.Width * 1.1)),
                             m_ScanInfo.ScanResult.Font.Style,
                             m_ScanInfo.ScanResult.Font.Unit)
                    End If
                    m_ScanInfo.ScanResult.Text = sQualityString
                    m_ScanInfo.ScanResult.Update()
                    g.Dispose()

                    ' Index 6 of the general defaults must equal the exact text True; three beeps
                    ' sound when the count is above zero and one otherwise.
                    If arrayDefaults(6) = "True" Then
                        If nNumberOfItems > 0 Then
                            Beep()
                            Beep()
                            Beep()
                        Else
                            Beep()
                        End If
                    End If

                    'turn off keyboard stops
                    g_Dorrovel.SetStatusMessage("", False)

                    m_ScanInfo.StartScan.Enabled = True
                    m_ScanInfo.StopScan.Enabled = False
                    ' Continue stays available only when the run was stopped; troubleshooting is
                    ' enabled only for a run finished without stop or cancel, which is also the
                    ' only path that returns True.
                    m_ScanInfo.ContinueScan.Enabled = m_StopScanning
                    If (m_StopScanning = False) And (m_CancelScanning = False) Then
                        btnTroublesheetSCAN.Enabled = True
                        Result = True
                    Else
                        Result = False
                    End If
                Else
                    Result = False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            ' Any exception, including a failed field conversion, stops the elapsed timer and
            ' reports the error; execution then falls through to the shared cleanup.
            timerScanningElapsed.Enabled = False
            DisplayException(ex)
            Result = False
        End Try

        ' Shared cleanup reached after a finished run, a No answer or an exception; the early
        ' validation returns and a scan already in progress never reach it, and the validation
        ' returns run before the scan flag is raised.
        g_ScanInProcess = False

        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
        g_Dorrovel.TreeFormGridEnable(True, 4)
        g_Dorrovel.TreeFormGridUpdate(4, False)

        Return Result

    End Function

    ''' <summary>
    ''' Follows the same resume flow as OnContinueScanButtonClick, but the scan-list lines are only
    ''' read and not looked up in the sequence, and the lines themselves go to ContinueScanList.
    ''' Panes are not disabled before the run. Returns True only for a run finished without stop or
    ''' cancel.
    ''' </summary>
    Function TesterContinueScan() As Boolean
        Dim Result As Boolean
        Dim m_StopScanningButton As Boolean
        Dim nNumberOfItems As Integer
        Dim bResult As Boolean
        Dim sContinueScanSerial As String

        Dim dSeqDeviation As Double
        Dim arrayDefaults() As String
        Dim sQualityString As String = ""
        Dim arrComponentNetlist() As String = {}
        Dim SeqRow As DataRow = Nothing
        Dim nCurrentScanItem As Integer
        Dim arrayResume() As String
        Dim m_sRedoList As String

        sContinueScanSerial = GetRegKey("StoppedScan", Nothing, "", Nothing)
        arrayDefaults = Split(g_Defaults.GetGeneralDefaults, vbTab)

        Try
            sContinueScanSerial = GetRegKey("StoppedScan", Nothing, "", Nothing)
            arrayDefaults = Split(g_Defaults.GetGeneralDefaults, vbTab)

            ' The same 12-field record rules apply: no record returns False silently, a one-field
            ' record reports that none was saved, and any other field count or a board or sequence
            ' mismatch is refused with a message.
            If Not sContinueScanSerial Is Nothing Then
                arrayResume = Split(sContinueScanSerial, vbTab)
                'make sure it's from the same board and sequence
                If arrayResume.Length < 2 Then
                    m_sRedoList = "There is no stopped scan information."
                    DisplayMessage(m_sRedoList, MsgBoxStyle.OkOnly, "Continue Scanning", False)
                    Return False
                ElseIf (arrayResume.Length <> 12) Then
                    m_sRedoList = "The last stopped scan was from a previous version of software. Cannot continue this sequence scan."
                    DisplayMessage(m_sRedoList, MsgBoxStyle.OkOnly, "Continue Scanning", False)
                    Return False
                ElseIf g_Board.GetName <> arrayResume(0) Then
                    m_sRedoList = "The last stopped scan was not from this board. Cannot continue this sequence scan."
                    DisplayMessage(m_sRedoList, MsgBoxStyle.OkOnly, "Continue Scanning", False)
                    Return False
                ElseIf g_Sequence.GetName <> arrayResume(1) Then
                    m_sRedoList = "The last stopped scan was not from this sequence. Cannot continue this sequence scan."
                    DisplayMessage(m_sRedoList, MsgBoxStyle.OkOnly, "Continue Scanning", False)
                    Return False
                End If
            Else
                Return False
            End If


            '==========================================
            '=== Checking the SCAN TEMPLATE LIST INFO ==
            '==========================================
            Dim bUseScanList As Boolean
            Dim sContinueScanList As String = GetRegKey("LastScanList", "", "", Nothing)
            ' The list file must exist and ReadFile must succeed; the lines it reads are passed on
            ' without further checks.
            If sContinueScanList <> "" Then
                If Not File.Exists(sContinueScanList) Then
                    m_sRedoList = "The last stopped scan was from a scan list and the scan list file can not be found. Cannot continue this sequence scan."
                    DisplayMessage(m_sRedoList, MsgBoxStyle.OkOnly, "Continue Scanning", False)
                    Return False
                End If

                bUseScanList = ReadFile(sContinueScanList, arrComponentNetlist)
                If Not bUseScanList Then
                    Return False
                End If
            End If

            ' The scan flag is raised before the prompt; a No answer leaves Result False and reaches
            ' the cleanup below, and a scan already in progress returns False at once.
            If Not g_ScanInProcess Then
                g_ScanInProcess = True

                m_sRedoList = "The system will continue scan on " & RTrim(arrayResume(0)) & ", " & RTrim(arrayResume(1)) & ", " & RTrim(arrayResume(2)) _
                            & ", with serial number " & arrayResume(3) _
                            & " and date/time " & arrayResume(4) & " and Scan List Path: [" & sContinueScanList & "]; Qty Failed: " & arrayResume(10)

                If RTrim(arrayResume(6)) <> "" Then
                    m_sRedoList += " and Stimulus " & RTrim(arrayResume(6))
                End If
                m_sRedoList += ". Are you sure?"

                ' Yes removes the saved StoppedScan record before the run is restored from its
                ' fields.
                If DisplayMessage(m_sRedoList, MsgBoxStyle.YesNo, "Continue Scanning", False) = MsgBoxResult.Yes Then
                    '================================================
                    '=== DELETE THE PREVIOUS REGISTRY SCAN INFO ======
                    '================================================
                    DelRegKey("StoppedScan", "StoppedScan", Nothing)

                    '==========================================
                    '=== SET THE SCAN INFO VARIABLES ==========
                    '==========================================
                    m_ScanInfo.ScanResult.Text = ""
                    m_ScanInfo.StartScan.Enabled = False
                    m_ScanInfo.ContinueScan.Enabled = False
                    m_ScanInfo.StopScan.Enabled = True
                    ' The time, serial number, scan id and deviation are restored from fields 4,
                    ' 3, 9 and 11.
                    m_ScanDateTime = ConvertToDate(arrayResume(4))
                    m_SerialNumber = arrayResume(3)
                    m_SeqScanId = arrayResume(9)
                    dSeqDeviation = ConvertToDouble(arrayResume(11))
                    m_ScanInfo.StopScan.Focus()

                    ' The earlier Stop state is kept to restore the Continue button if the run
                    ' ends early.
                    m_StopScanningButton = m_StopScanning
                    m_StopScanning = False
                    m_CancelScanning = False

                    ' Both times are cut to their first 8 characters, hh:mm:ss.
                    txtEstimatedSCAN.Text = ConvertToString(EstimatedContinueSequenceScanTime(arrayResume(5))).Substring(0, 8)
                    txtStartSCAN.Text = ConvertToString(Now.TimeOfDay).Substring(0, 8)
                    timerScanningElapsed.Enabled = True

                    g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
                    g_Dorrovel.TreeFormGridEnable(False, 4)

                    nNumberOfItems = ConvertToInteger(arrayResume(10))
                    If sContinueScanList <> "" Then
                        ' List mode passes the list lines as read from the file, with the list
                        ' path and the same fields as the sequence call.
                        nCurrentScanItem = ContinueScanList(arrComponentNetlist, ConvertToInteger(arrayResume(5)),
                                                            dSeqDeviation, ConvertToInteger(arrayResume(8)),
                                                             ConvertToInteger(arrayResume(7)), ConvertToLong(arrayResume(9)), sContinueScanList, nNumberOfItems)
                    Else
                        nCurrentScanItem = ContinueScanSequence(ConvertToInteger(arrayResume(5)),
                                                                dSeqDeviation, ConvertToInteger(arrayResume(8)),
                                                                ConvertToInteger(arrayResume(7)), ConvertToLong(arrayResume(9)), nNumberOfItems)
                    End If
                    timerScanningElapsed.Enabled = False

                    ' A negative return means the run did not complete, so the UI is restored here
                    ' and STOP or CANCEL is shown from the flags.
                    If nCurrentScanItem < 0 Then

                        g_ScanInProcess = False

                        g_Dorrovel.EnablePanes(True, True, True, True, True, True)

                        g_Dorrovel.TreeFormGridEnable(True, 4)
                        g_Dorrovel.TreeFormGridUpdate(4, False)
                        m_ScanInfo.StartScan.Enabled = True
                        m_ScanInfo.StopScan.Enabled = False
                        m_ScanInfo.ContinueScan.Enabled = m_StopScanningButton

                        '============================================
                        '=== SET THE SCAN RESULTS BUTTON ============
                        '============================================
                        If m_StopScanning = True Then
                            m_ScanInfo.ScanResult.Text = "STOP"
                            m_ScanInfo.ScanResult.ForeColor = Color.Orange
                            m_ScanInfo.ScanResult.Refresh()
                        ElseIf m_CancelScanning = True Then
                            m_ScanInfo.ScanResult.Text = "CANCEL"
                            m_ScanInfo.ScanResult.ForeColor = Color.Orange
                            m_ScanInfo.ScanResult.Refresh()
                        End If
                        Return False
                    End If
                    If m_bScanRedo Then 'scan redo, 
                        dSeqDeviation = QuerySequenceDeviation(m_SeqScanId)
                    End If
                    ' Records the value returned by the resume call as the count, together with
                    ' the final deviation.
                    bResult = UpdateSequenceScan(m_SeqScanId, nCurrentScanItem, dSeqDeviation, "")
                    If bResult = False Then
                        m_ScanInfo.ScanResult.Text = "CANCEL"
                        m_ScanInfo.ScanResult.ForeColor = Color.Orange
                        m_ScanInfo.ScanResult.Refresh()
                        m_ScanInfo.StopScan.Enabled = False
                        m_ScanInfo.StartScan.Enabled = True
                        chkScanContinuous.Enabled = False
                        chkScanList.Enabled = False
                        chkStopOnFailureSCAN.Enabled = False
                        g_ScanInProcess = False
                        g_Dorrovel.TreeFormGridEnable(True, 4)
                        g_Dorrovel.TreeFormGridUpdate(4, False)
                        Return Nothing
                    End If

                    g_Sequence.GetCurrentDataRow(SeqRow)
                    Dim dNoReferenceDeviation As Double
                    Dim dNoReferenceDeviationMinus As Double

                    ' EnableTracker chooses the no-reference bounds; with tracking on, 40000 shows
                    ' NO REF, 7 shows the defaults index 1 text in red, and 0 shows the index 2
                    ' text in green.
                    If ConvertToBoolean(SeqRow("EnableTracker")) = True Then
                        dNoReferenceDeviation = 30000
                        dNoReferenceDeviationMinus = -30000
                    Else
                        dNoReferenceDeviation = 999999000000.0
                        dNoReferenceDeviationMinus = -999999000000.0
                    End If

                    If dSeqDeviation > dNoReferenceDeviation Or dSeqDeviation <= dNoReferenceDeviationMinus Then
                        sQualityString = "NO REF"
                        m_ScanInfo.ScanResult.ForeColor = Color.DarkOrange
                        m_ScanInfo.ScanResult.Refresh()
                    ElseIf dSeqDeviation > 0 Then
                        sQualityString = arrayDefaults(1)
                        m_ScanInfo.ScanResult.ForeColor = Color.Red
                    Else
                        sQualityString = arrayDefaults(2)
                        m_ScanInfo.ScanResult.ForeColor = Color.Green
                    End If

                    Dim g As Graphics = m_ScanInfo.ScanResult.CreateGraphics

                    Dim size As SizeF = g.MeasureString(sQualityString, m_ScanInfo.ScanResult.Font)

                    ' Same fit rule as in the button handler: the font is scaled by the label
                    ' width over 1.1 times the measured width when the text exceeds the width less
                    ' 6.
                    If size.Width > m_ScanInfo.ScanResult.Width - 6 Then
                        m_ScanInfo.ScanResult.Font = New Font(
                            m_ScanInfo.ScanResult.Font.FontFamily,
                             m_ScanInfo.ScanResult.Font.Size * CSng(m_ScanInfo.ScanResult.Width / (size.Width * 1.1)),
                             m_ScanInfo.ScanResult.Font.Style,
                             m_ScanInfo.ScanResult.Font.Unit)
                    End If
                    m_ScanInfo.ScanResult.Text = sQualityString
                    m_ScanInfo.ScanResult.Refresh()
                    g.Dispose()

                    ' Beeps only when defaults index 6 is True, three times when the count is
                    ' above zero.
                    If arrayDefaults(6) = "True" Then
                        If nNumberOfItems > 0 Then
                            Beep()
                            Beep()
                            Beep()
                        Else
                            Beep()
                        End If
                    End If

                    'turn off keyboard stops
                    g_Dorrovel.SetStatusMessage("", False)

                    m_ScanInfo.StartScan.Enabled = True
                    m_ScanInfo.StopScan.Enabled = False
                    ' Continue stays enabled only after a stop; True is returned only when neither
                    ' flag is set.
                    m_ScanInfo.ContinueScan.Enabled = m_StopScanning
                    If (m_StopScanning = False) And (m_CancelScanning = False) Then
                        btnTroublesheetSCAN.Enabled = True
                        Result = True
                    Else
                        Result = False
                    End If

                Else
                    Result = False
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            ' Errors stop the timer, are reported, and fall through to the cleanup.
            timerScanningElapsed.Enabled = False
            DisplayException(ex)
            Result = False
        End Try

        ' Cleanup clears the scan flag and enables and refreshes the tree grid.
        g_ScanInProcess = False

        g_Dorrovel.TreeFormGridEnable(True, 4)
        g_Dorrovel.TreeFormGridUpdate(4, False)

        Return Result
    End Function

#End Region

End Class
