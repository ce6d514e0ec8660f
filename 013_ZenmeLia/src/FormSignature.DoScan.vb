Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

	' Main Scan routine for all Scan and automatic Troublehsooting of Components, Sequences and after Trace Paths
    Public Function DoScan(ByVal StartTime As TextBox, ByVal EstimatedTime As TextBox, ByVal ElapsedTime As TextBox, ByVal RemainingTime As TextBox, _
                           ByVal NumOfComp As TextBox, ByVal NumOfCompScanned As TextBox, ByVal SeqId As String, ByVal SerialNum As TextBox, _
                           ByVal sOperator As String, _
                           ByVal TestResult As Label, ByVal StartScan As Button, ByVal vStopScan As Button, ByVal ContinueScan As Button, _
                           ByVal bTester As Boolean, ByVal bPrompt As Boolean, ByRef iFailed As Integer, Optional bScanlist As Boolean = False, _
                           Optional ByVal bScanComponent As Boolean = False, Optional ByVal sScanListFilePath As String = "") As Boolean

        ' Deviation returned by the most recent ScanList, ScanSequence, ScanComponent or
        ' ScanComponentPinsThenRange call. Each stimulus pass overwrites it.
        Dim dbDeviation As Double
        ' Largest deviation seen over all stimulus passes. It is replaced by the stored sequence
        ' deviation on a redo, or by an external troublesheet result. Its sign and size choose the
        ' result text at the end: above zero is a failure, zero or below is a pass, and values at
        ' or beyond the limits show NO REF.
        Dim dbTotalDeviation As Double
        Dim RowComp As DataRow = Nothing
        Dim RowItem As DataRow
        Dim RowSeq As DataRow
        Dim RowSeqRef As DataRow
        Dim RowBoard As DataRow
        Dim bTraced As Boolean
        Dim dt As DataTable
        Dim dd As Date
        Dim time As TimeSpan
        Dim frmInstruct As FormInstructions
        Dim Graphics As Graphics
        Dim dlgResult As System.Windows.Forms.DialogResult

        ' Loop index that is reused: first for the component-name list, then for the scan-list
        ' validation loop.
        Dim Iter As Integer
        Dim StimIter As Integer
        Dim StimId As Integer
        Dim StimNum As Integer
        Dim iEstimatedSequence As Integer
        ' Starts with two empty slots. When the sequence has components, ReDim Preserve trims or
        ' grows it to exactly one slot per component row. With no rows it keeps its two empty
        ' slots.
        Dim sSequenceStimuliExpected(0 To 1) As String

        Dim szTestResults As String
        Dim szFlags() As String
        Dim szEstimatedTime As String

        Dim iNewScanId As Integer
        Dim gp As System.Drawing.SizeF
        Dim aScanQueries As String
        Dim dbX4Deviation As Double

        ' Names the operator wants scanned. They come either from the scan-sequence dialog or from
        ' a scan-list file read by ReadFile. Each entry is checked against the sequence before any
        ' scan starts.
        Dim ScanListItems(0 To 1) As String

        Dim iScanTreeLevel As Integer
        Dim bScanMode As Boolean
        ' Holds CompNetId values in the same index order as ScanListItems, so entry i belongs to
        ' scan-list name i. This array is what ScanList and EstimatedSequenceScanTime receive.
        Dim aScanListIds(0 To 1) As String
        Dim sScanListPath As String
        Dim sTestResults As String
        Dim frmScanSeqDlg As FormScanSequence

        Dim dbHighLimit As Double
        Dim dbLowLimit As Double
        Dim sInstruct As String
        Dim bScanlistOK As Boolean
        Dim sSeqInstructions As String
        Dim sStimFilePath As String
        Dim sStimText As String
        Dim bTimePIN As Boolean
        Dim aTempStimulus As Byte()
        Dim bScanError As Boolean = False
        ' The resets below run at the start of every call, so nothing carries over from an earlier
        ' DoScan on the same form.
        Iter = 0
        sTestResults = ""
        dbTotalDeviation = 0
        sScanListPath = ""
        frmInstruct = New FormInstructions
        ' -1 means no external troublesheet result. ProcessExternalTroublesheet returns -1 when it
        ' has nothing, and only another value replaces dbTotalDeviation.
        dbX4Deviation = -1
        ' Stays False until at least one stimulus pass has completed. After that, ContinueScan can
        ' be enabled once the operator has stopped the scan.
        bTraced = False
        RowSeqRef = Nothing
        RowSeq = Nothing
        sSeqInstructions = ""
        sInstruct = ""
        sStimFilePath = ""
        sStimText = ""
        aTempStimulus = Nothing
        RowBoard = Nothing

        Try

            ' The caller's controls are stored in m_ScanInfo so the rest of the form writes
            ' timing, counts and the result through one shared structure instead of through these
            ' parameters.
            m_ScanInfo.StartTime = StartTime
            m_ScanInfo.EstimatedTime = EstimatedTime
            m_ScanInfo.ElapsedTime = ElapsedTime
            m_ScanInfo.RemainingTime = RemainingTime
            m_ScanInfo.ScanCounter = NumOfComp
            m_ScanInfo.ScanCount = NumOfCompScanned

            m_ScanInfo.StartScan = StartScan
            m_ScanInfo.StopScan = vStopScan
            m_ScanInfo.ContinueScan = ContinueScan
            m_ScanInfo.ScanResult = TestResult
            ' Continue is only re-enabled at the end, and only when a traced scan was stopped
            ' rather than cancelled.
            m_ScanInfo.ContinueScan.Enabled = False
            m_ComponentScanning = False
            ' ByRef output. It ends as 1 when the final pass had a positive total deviation and 0
            ' otherwise, and it also drives the beep count.
            iFailed = 0

            ' The general defaults come back as one tab-separated string. The code reads index 1
            ' as the failure text, index 2 as the pass text, and index 6 as the beep switch
            ' ("True").
            szFlags = Split(g_Defaults.GetGeneralDefaults(), vbTab)

            ' If no valid serial number in serial number text box, ask for it.
            If Not ValidSerialNumberOperator(SerialNum.Text, sOperator) Then
                ' Focus goes back to the serial number box so the operator can correct it. Nothing
                ' has been changed or disabled yet, so returning here needs no cleanup.
                SerialNum.Focus()
                Return False
            End If

            m_ScanInfo.ScanResult.Text = ""
            ' Both flags are cleared before any loop runs. The loops check them after each pass to
            ' end early, and the final result text reads them to choose STOP or CANCEL.
            m_StopScanning = False
            m_CancelScanning = False

            ' Option 15 set to "True" turns on the board image display. Here the image is
            ' prepared, and each sequence stimulus pass redraws its extents and components.
            If g_OptScan(15) = "True" Then
                g_Dorrovel.SetImageCurrentScan()
            End If

            Try


                ' "0" means no scan record yet. The sequence branches set m_SeqScanId from
                ' CreateSequenceScan, and the component branch sets m_CompScanId from
                ' g_Dorrovel.NewScanId after an uninterrupted pass.
                m_SeqScanId = "0"
                m_CompScanId = "0"

                m_StatusMsg = "Scan: " + RTrim(g_Sequence.GetName) + ", "
                m_SerialNumber = SerialNum.Text

                ' A sequence or scan-list scan runs when a component scan was not requested and
                ' either the sequence checkbox is ticked, the tree is at level 0, or this is a
                ' tester. For example, bScanComponent False, checkbox clear and tree level 2 on a
                ' non-tester falls through to the single-component scan. Or does not
                ' short-circuit, so GetCurrentTreeLevel is always called.
                If (chkScanSequence.Checked And (bScanComponent = False)) Or _
                    (bScanComponent = False And (g_Dorrovel.GetCurrentTreeLevel = 0 Or bTester)) Then
                    ' Scanning Sequence or Pin

                    g_Dorrovel.SetStatusMessage(m_StatusMsg + "Scan Sequence", False)

                    ' Set Board and Sequence to the proper information
                    g_Board.GetCurrentDataRow(RowBoard)
                    ' RowSeq must be loaded here because the dialog test below and the
                    ' ScanSequence call both read its columns.
                    g_Sequence.GetCurrentDataRow(RowSeq)
                    g_Dorrovel.GetBoardInstructions(sInstruct)
                    g_Dorrovel.GetSequenceInstructions(sSeqInstructions)
                    ' See if we need to display the Scanlist Dialog
                    If (bScanlist = True) Or (sInstruct <> "") Or (sSeqInstructions <> "") And ConvertToBoolean(RowSeq.Item("ShowInstructions")) Then

                        frmScanSeqDlg = New FormScanSequence
                        ' Lists every component name of the sequence in OrderNumber order, so the
                        ' dialog shows them in scan order. ConvertToInteger turns SeqId into a
                        ' number before it is placed in the query text.
                        aScanQueries = "SELECT Name " + _
                                       "FROM Components " + _
                                       "WHERE SeqId = " + CStr(ConvertToInteger(SeqId)) + " " + _
                                       "ORDER BY OrderNumber"


                        dt = New DataTable
                        Call g_Component.ExecuteQuery(aScanQueries, dt)


                        Iter = 0
                        For Each RowItem In dt.Rows

                            ' The array grows one slot per row. With three rows it ends as indexes
                            ' 0 to 2, holding the three names in order.
                            ReDim Preserve sSequenceStimuliExpected(0 To Iter)
                            sSequenceStimuliExpected(Iter) = ConvertToString(RowItem.Item("Name"))
                            Iter += 1

                        Next
                        ' The table is disposed right after copying, because only the name strings
                        ' are kept.
                        dt.Clear()
                        dt.Dispose()
                        dt = Nothing

                        frmScanSeqDlg.SequenceItems = sSequenceStimuliExpected

                        frmScanSeqDlg.BoardInstructions = sInstruct
                        frmScanSeqDlg.SequenceInstructions = sSeqInstructions
                        ' The GoldDisk variants always start the dialog with no scan-list path.
                        ' Every other software type pre-fills it with the path last saved under
                        ' LastScanList.
                        Select Case g_SoftwareType
                            Case SoftwareType.GoldDisk
                                frmScanSeqDlg.ScanListFilePath = ""
                            Case SoftwareType.GoldDiskUser
                                ' Special Testers GoldDisk software
                                frmScanSeqDlg.ScanListFilePath = ""
                            Case SoftwareType.Dorrovel
                                ' Regular Dorrovel Software
                                frmScanSeqDlg.ScanListFilePath = GetRegKey("LastScanList", "", "", Nothing)
                            Case Else
                                frmScanSeqDlg.ScanListFilePath = GetRegKey("LastScanList", "", "", Nothing)
                        End Select


                        If bPrompt Then
                            ' The dialog decides the mode. Cancel or None aborts with nothing
                            ' changed. Yes switches to scan-list mode and remembers the chosen
                            ' file. OK clears the remembered path and scans the plain sequence.
                            dlgResult = ShowModalDialog(frmScanSeqDlg, False)

                            If frmScanSeqDlg.DialogResult = System.Windows.Forms.DialogResult.OK Then
                                ' This reads the form's own DialogResult. An OK result erases the
                                ' remembered scan list, so the next prompt starts with no path.
                                SetRegKey("LastScanList", "", "", Nothing)
                                sScanListPath = ""
                            End If

                            If dlgResult = System.Windows.Forms.DialogResult.Cancel Then
                                ' Nothing has been disabled or created yet, so returning False
                                ' here needs no cleanup.
                                Return False

                            ElseIf dlgResult = System.Windows.Forms.DialogResult.Yes Then
                                ' Scanning Sequence and a ScanList
                                bScanMode = True
                                ' The chosen file is saved so the next Dorrovel-type scan pre-fills
                                ' the dialog with it.
                                SetRegKey("LastScanList", frmScanSeqDlg.ScanListFilePath, "", Nothing)
                                sScanListPath = frmScanSeqDlg.ScanListFilePath
                            ElseIf dlgResult = System.Windows.Forms.DialogResult.None Then
                                Return False
                            End If
                            ' Set the ScanList to the proper selection
                            ScanListItems = frmScanSeqDlg.ListItems
                        Else
                            ' Without prompting, the caller's flag alone selects scan-list mode,
                            ' and the list comes from sScanListFilePath instead of the dialog.
                            bScanMode = bScanlist
                            ' If bPrompt is true then we show a dialog with directions on what is to be scanned.
                            'Otherwise the selected scan list will be brought into the Dialog.


                            ' Scan List is a file name.  We are validating that the structure is right.
                            'If no bPrompt then just check list file.

                            If bScanMode Then
                                SetRegKey("LastScanList", sScanListFilePath, "", Nothing)
                                ' ReadFile fills ScanListItems from the file. A False result
                                ' aborts the scan before any control is disabled or any record is
                                ' created.
                                bScanlistOK = ReadFile(sScanListFilePath, ScanListItems)
                                If bScanlistOK = False Then
                                    Return False
                                End If
                            Else
                                SetRegKey("LastScanList", "", "", Nothing)

                            End If
                        End If
                    Else
                        ' Its Just A Scan Sequence
                        bScanMode = bScanlist

                    End If
                    If bScanMode Then

                        ' The status bar shows the path argument. In the prompted path the file
                        ' actually used is in sScanListPath.
                        g_Dorrovel.SetStatusMessage(sScanListFilePath, False)

                        ' Scanning Scan List


                        If ScanListItems Is Nothing Then
                            ' A list handed back as Nothing aborts before the controls are locked.
                            Return False
                        End If


                        ' Every list line is checked before scanning begins. One blank line, or
                        ' one name not found in the sequence, aborts the whole scan with a
                        ' message, so a partial list never runs.
                        For Iter = ScanListItems.GetLowerBound(0) To ScanListItems.GetUpperBound(0)

                            If ScanListItems(Iter) <> "" Then

                                ' Single quotes in the name are doubled to keep the SQL literal
                                ' intact; for example, R1'A becomes R1''A. The match is exact on
                                ' Name within this sequence.
                                aScanQueries = "SELECT CompNetId " + _
                                               "FROM Components " + _
                                               "WHERE SeqId = " + CStr(ConvertToInteger(SeqId)) + " " + _
                                               "AND Name = '" + Replace(ScanListItems(Iter), "'", "''") + "'"

                                dt = New DataTable
                                Call g_Component.ExecuteQuery(aScanQueries, dt)

                                If dt.Rows.Count > 0 Then
                                    For Each RowItem In dt.Rows
                                        ' If one name matches several rows, all of them write the
                                        ' same slot, so the last row's CompNetId is kept.
                                        ReDim Preserve aScanListIds(0 To Iter)
                                        aScanListIds(Iter) = ConvertToString(RowItem.Item("CompNetId"))

                                    Next

                                    ' A component whose pins cannot all be scanned aborts the
                                    ' scan. The table is disposed first because the return skips
                                    ' the shared cleanup below.
                                    If Not AllPinsScannable("Component", aScanListIds(Iter)) Then
                                        dt.Clear()
                                        dt.Dispose()
                                        dt = Nothing
                                        Return False
                                    End If
                                Else

                                    DisplayMessage("List Component/Net [" + ScanListItems(Iter) + "] not found in sequence. Edit scan list before scanning.", MsgBoxStyle.OkOnly, "Scan List", False)
                                    dt.Clear()
                                    dt.Dispose()
                                    dt = Nothing
                                    Return False
                                End If

                                dt.Clear()
                                dt.Dispose()
                                dt = Nothing
                            Else

                                ' An empty entry, including the unfilled initial slots of
                                ' ScanListItems, stops the scan so the operator fixes the list
                                ' first.
                                DisplayMessage("List blank Component/Net Line. Edit scan list before scanning.", MsgBoxStyle.OkOnly, "Scan List", False)
                                Return False
                            End If
                        Next


                        ' Is the Scanlist File/Sequence OK? 


                        txtScanPasses.Text = "0"
                        ' While the scan runs only Stop stays usable. Every exit path below resets
                        ' these controls, because each return leaves them as set at that point.
                        m_ScanInfo.StartScan.Enabled = FALSE
                        m_ScanInfo.ContinueScan.Enabled = FALSE
                        m_ScanInfo.StopScan.Enabled = TRUE
                        btnTroublesheetSCAN.Enabled = FALSE
                        chkScanContinuous.Enabled = FALSE
                        chkScanList.Enabled = FALSE
                        chkStopOnFailureSCAN.Enabled = FALSE


                        ' One iteration per scan pass. Continuous mode repeats the whole list with
                        ' a new sequence scan record each time, until the checkbox is cleared.
                        Do

                            ' Cancelling the previous-scan deletion shows CANCEL and gives Start
                            ' back to the operator. No new record has been created yet.
                            If DeletePreviousScan(False, chkScanContinuous.Checked) = MsgBoxResult.Cancel Then
                                m_ScanInfo.ScanResult.Text = "CANCEL"
                                m_ScanInfo.ScanResult.ForeColor = Color.Orange
                                m_ScanInfo.ScanResult.Refresh()

                                m_ScanInfo.StopScan.Enabled = FALSE
                                m_ScanInfo.StartScan.Enabled = TRUE
                                chkScanContinuous.Enabled = FALSE
                                chkScanList.Enabled = FALSE
                                chkStopOnFailureSCAN.Enabled = FALSE
                                Return False
                            End If

                            ' The time is passed through its text form and parsed back, so dd
                            ' holds only the precision that text keeps. The value stored with the
                            ' scan then matches what is displayed and written out later.
                            dd = Now
                            szTestResults = ConvertToString(dd)
                            dd = ConvertToDate(szTestResults)

                            StimIter = 0


                            ' Creates the sequence scan record and returns its id in iNewScanId.
                            ' Every stimulus pass of this iteration writes under that id, and
                            ' UpdateSequenceScan closes it.
                            If CreateSequenceScan(ConvertToInteger(SeqId), StimId, dd, m_SerialNumber, sOperator, iNewScanId) = False Then
                                m_ScanInfo.ScanResult.Text = "CANCEL"
                                m_ScanInfo.ScanResult.ForeColor = Color.Orange
                                m_ScanInfo.ScanResult.Refresh()

                                m_ScanInfo.StopScan.Enabled = FALSE
                                m_ScanInfo.StartScan.Enabled = TRUE
                                chkScanContinuous.Enabled = FALSE
                                chkScanList.Enabled = FALSE
                                chkStopOnFailureSCAN.Enabled = FALSE
                                Return False
                            End If


                            m_SeqScanId = iNewScanId.ToString

                            ' One iteration per stimulus pass. The condition at the bottom ends it
                            ' after the selected stimulus, after the last estimated one, with no
                            ' stimulus selected, or on stop or cancel.
                            Do While 1 = 1

                                If cboStimulus.SelectedIndex > 0 Then
                                    If cboStimulus.SelectedIndex = 0 Then
                                        iEstimatedSequence = cboStimulus.Items.Count - 1
                                        StimIter += 1
                                        StimId = CInt(CType(cboStimulus.Items(StimNum), DataRowView).Item(cboStimulus.ValueMember))

                                    Else
                                        ' A single chosen stimulus means exactly one pass, and its
                                        ' combo index becomes StimIter.
                                        iEstimatedSequence = 1
                                        StimId = CInt(cboStimulus.SelectedValue)
                                        StimIter = cboStimulus.SelectedIndex
                                    End If

                                    ' GetStimulusInfo fills the stimulus number, text, file path,
                                    ' timing flag and data. A False result skips the prompt and
                                    ' the file activation, and the pass then scans with whatever
                                    ' those variables already hold.
                                    If g_Dorrovel.GetStimulusInfo(StimId, StimNum, sStimText, sStimFilePath, bTimePIN, aTempStimulus) Then
                                        If bPrompt = True Then
                                            frmInstruct.Tag = g_Dorrovel.GetStimulusInstructions(StimId)
                                            frmInstruct.Text = "Stimulus Instructions"
                                            ' A cancel here abandons the scan: CANCEL is shown,
                                            ' Start is re-enabled, and DoScan returns False.
                                            dlgResult = ShowModalDialog(frmInstruct, False)

                                            If dlgResult = System.Windows.Forms.DialogResult.Cancel Then
                                                m_ScanInfo.ScanResult.Text = "CANCEL"
                                                m_ScanInfo.ScanResult.ForeColor = Color.Orange
                                                m_ScanInfo.ScanResult.Refresh()

                                                m_ScanInfo.StopScan.Enabled = FALSE
                                                m_ScanInfo.StartScan.Enabled = TRUE
                                                chkScanContinuous.Enabled = FALSE
                                                chkScanList.Enabled = FALSE
                                                chkStopOnFailureSCAN.Enabled = FALSE
                                                Return False
                                            End If
                                        End If

                                        ' A stimulus file is activated through a new
                                        ' StimulusControl before scanning. It is deactivated after
                                        ' ScanList returns, but only when a stimulus is selected
                                        ' and StimNum is positive.
                                        If sStimFilePath <> "" Then
                                            scStimulus = New StimulusControl.StimulusControl()
                                            scStimulus.ActivateFile(sStimFilePath)

                                        End If
                                    End If
                                Else
                                    ' -1 marks a pass with no stimulus. The exit test at the
                                    ' bottom then ends the loop after this single pass.
                                    StimIter = -1
                                End If

                                If g_OptScan(15) = "True" Then
                                    g_Dorrovel.DisplayImageExtents()
                                    g_Dorrovel.DrawImageComponents()
                                End If

                                ' The pass time is kept in both m_ScanDateTime and m_ScanInfo.
                                ' ProcessExternalTroublesheet receives m_ScanDateTime once all
                                ' passes are done.
                                m_ScanDateTime = dd

                                ' The estimate covers only the scan-list ids. Text longer than 8
                                ' characters is cut to hh:mm:ss; for example, 00:01:23.4560000
                                ' becomes 00:01:23.
                                szEstimatedTime = ConvertToString(EstimatedSequenceScanTime(aScanListIds))

                                If szEstimatedTime.Length > 8 Then szEstimatedTime = szEstimatedTime.Substring(0, 8)
                                m_ScanInfo.EstimatedTime.Text = szEstimatedTime
                                ' A TimeOfDay value always has at least the 8 characters of
                                ' hh:mm:ss, so Substring(0, 8) drops any fraction without running
                                ' out of text.
                                m_ScanInfo.StartTime.Text = ConvertToString(dd.TimeOfDay).Substring(0, 8)
                                m_ScanInfo.ScanDateTime = dd
                                m_ScanInfo.EstimatedTime.Refresh()
                                m_ScanInfo.StartTime.Refresh()

                                timerScanningElapsed.Enabled = TRUE
                                m_ScanInfo.StopScan.Text = "&Stop"
                                ' ScanList scans the listed components under the sequence scan
                                ' record and writes their deviation into dbDeviation. A return of
                                ' -1 re-enables Start and continuous scanning and turns off Stop.
                                iScanTreeLevel = ScanList(dbDeviation, ConvertToInteger(SeqId), aScanListIds, sScanListPath, StimId, iNewScanId, bPrompt)

                                If cboStimulus.SelectedIndex > 0 Then
                                    If StimNum > 0 Then
                                        If sStimFilePath <> "" Then
                                            scStimulus.DeactivateFile(sStimFilePath)
                                            scStimulus = Nothing

                                        End If
                                    End If
                                End If


                                ' The loop still runs its tracker reset and exit test after this,
                                ' so a -1 pass only changes the controls.
                                If iScanTreeLevel = -1 Then
                                    timerScanningElapsed.Enabled = FALSE
                                    m_ScanInfo.StartScan.Enabled = TRUE
                                    chkScanContinuous.Enabled = TRUE
                                    chkScanList.Enabled = FALSE
                                    chkStopOnFailureSCAN.Enabled = FALSE
                                    m_ScanInfo.StopScan.Enabled = FALSE
                                End If

                                timerScanningElapsed.Enabled = FALSE
                                bTraced = TRUE
                                ' With a tracker attached, the relays and the tracker are reset
                                ' after each pass and the live signature is queried again, so the
                                ' next pass starts from a known state.
                                If Not g_Tracker Is Nothing Then
                                    SetCommonRelays(0, 0)
                                    SetTestRelay(0, "A")
                                    ResetTracker()
                                    QuerySignature()
                                    picScanningSignature.Refresh()
                                End If
                                ' A stop or cancel also clears the continuous checkbox, which ends
                                ' the outer pass loop as well as the stimulus loop.
                                If m_CancelScanning = True Or m_StopScanning = True Then
                                    chkScanContinuous.Checked = False
                                End If

                                ' The worst pass sets the sequence result. For example, passes
                                ' with deviations 0, 4 and 2 leave a total of 4.
                                If dbDeviation > dbTotalDeviation Then dbTotalDeviation = dbDeviation

                                If (StimNum >= iEstimatedSequence Or StimIter = -1 Or m_StopScanning = True Or m_CancelScanning = True) Then Exit Do

                            Loop

                            ' On a redo, the deviation stored for the whole sequence scan replaces
                            ' the running maximum, so a rescanned part counts by its stored value.
                            If m_bScanRedo Then
                                dbTotalDeviation = QuerySequenceDeviation(m_SeqScanId)
                            End If

                            ' Any positive total counts as a failure.
                            If dbTotalDeviation > 0 Then
                                iFailed = 1
                            Else
                                iFailed = 0

                            End If


                            ' Stores the final failure flag and deviation on the sequence scan
                            ' record. If this fails, the run is treated as a cancel and DoScan
                            ' returns False.
                            If UpdateSequenceScan(iNewScanId, iFailed, dbTotalDeviation, "") = False Then
                                m_ScanInfo.ScanResult.Text = "CANCEL"
                                m_ScanInfo.ScanResult.ForeColor = Color.Orange
                                m_ScanInfo.ScanResult.Refresh()

                                m_ScanInfo.StopScan.Enabled = FALSE
                                m_ScanInfo.StartScan.Enabled = TRUE
                                chkScanContinuous.Enabled = FALSE
                                chkScanList.Enabled = FALSE
                                chkStopOnFailureSCAN.Enabled = FALSE
                                Return False
                            End If

                        Loop While chkScanContinuous.Checked = TRUE


                        ' Normal end of a scan-list run: Start and continuous are usable again,
                        ' and Stop is disabled.
                        m_ScanInfo.StopScan.Enabled = FALSE
                        m_ScanInfo.StartScan.Enabled = TRUE
                        chkScanContinuous.Enabled = TRUE
                        chkScanList.Enabled = FALSE
                        chkStopOnFailureSCAN.Enabled = FALSE

                    Else

                        ' A full sequence scan needs every pin scannable. Otherwise it returns
                        ' before any control is changed.
                        If Not AllPinsScannable("Sequence", "") Then Return False
                        ' Scanning Sequence

                        txtScanPasses.Text = "0"
                        m_ScanInfo.StopScan.Enabled = TRUE
                        m_ScanInfo.StartScan.Enabled = FALSE
                        btnTroublesheetSCAN.Enabled = FALSE
                        chkScanContinuous.Enabled = FALSE
                        chkScanList.Enabled = FALSE
                        chkStopOnFailureSCAN.Enabled = FALSE

                        Do
                            ' Same pass structure as the scan-list run. The difference is that
                            ' ScanSequence scans the whole sequence with its type and side instead
                            ' of a list of components.
                            If DeletePreviousScan(False, chkScanContinuous.Checked) = MsgBoxResult.Cancel Then
                                g_Dorrovel.SetStatusMessage(m_StatusMsg + "Delete Previous Scan", False)
                                m_ScanInfo.ScanResult.Text = "CANCEL"
                                m_ScanInfo.ScanResult.ForeColor = Color.Orange
                                m_ScanInfo.ScanResult.Refresh()

                                m_ScanInfo.StopScan.Enabled = FALSE
                                m_ScanInfo.StartScan.Enabled = TRUE
                                chkScanContinuous.Enabled = FALSE
                                chkScanList.Enabled = FALSE
                                chkStopOnFailureSCAN.Enabled = FALSE
                                Return False
                            End If

                            dd = Now
                            szTestResults = ConvertToString(dd)
                            dd = ConvertToDate(szTestResults)


                            StimIter = 0


                            If CreateSequenceScan(ConvertToInteger(SeqId), StimId, dd, m_SerialNumber, sOperator, iNewScanId) = False Then
                                m_ScanInfo.ScanResult.Text = "CANCEL"
                                m_ScanInfo.ScanResult.ForeColor = Color.Orange
                                m_ScanInfo.ScanResult.Refresh()

                                m_ScanInfo.StopScan.Enabled = FALSE
                                m_ScanInfo.StartScan.Enabled = TRUE
                                chkScanContinuous.Enabled = FALSE
                                chkScanList.Enabled = FALSE
                                chkStopOnFailureSCAN.Enabled = FALSE
                                Return False
                            End If

                            m_SeqScanId = iNewScanId.ToString

                            Do While 1 = 1

                                ' FOR ALL STIMULI


                                If cboStimulus.SelectedIndex > 0 Then
                                    g_Dorrovel.SetStatusMessage(m_StatusMsg + "Stimulus", False)
                                    If cboStimulus.SelectedIndex = 0 Then
                                        iEstimatedSequence = cboStimulus.Items.Count - 1
                                        StimIter += 1
                                        ' Stepping through all stimuli reads the stimulus number
                                        ' and id from the combo row at the new StimIter.
                                        StimNum = CInt(CType(cboStimulus.Items(StimIter), DataRowView).Item("StimulusNumber"))
                                        StimId = CInt(CType(cboStimulus.Items(StimIter), DataRowView).Item(cboStimulus.ValueMember))


                                    Else
                                        iEstimatedSequence = 1
                                        StimId = CInt(cboStimulus.SelectedValue)
                                        StimIter = cboStimulus.SelectedIndex
                                        ' For a single stimulus, its number comes from the
                                        ' selected row. That number is what StimNum holds when the
                                        ' stimulus file is deactivated.
                                        StimNum = CInt(CType(cboStimulus.SelectedItem, DataRowView).Item("StimulusNumber"))
                                    End If

                                    ' A cancelled instruction dialog ends the scan here. The
                                    ' stimulus file is only activated later, just before
                                    ' ScanSequence, so no file is active on this return.
                                    If g_Dorrovel.GetStimulusInfo(StimId, StimNum, sStimText, sStimFilePath, bTimePIN, aTempStimulus) Then
                                        If bPrompt = True Then
                                            frmInstruct.Tag = g_Dorrovel.GetStimulusInstructions(StimId)
                                            frmInstruct.Text = "Stimulus Instructions"
                                            dlgResult = ShowModalDialog(frmInstruct, False)

                                            If dlgResult = System.Windows.Forms.DialogResult.Cancel Then
                                                m_ScanInfo.ScanResult.Text = "CANCEL"
                                                m_ScanInfo.ScanResult.ForeColor = Color.Orange
                                                m_ScanInfo.ScanResult.Refresh()

                                                m_ScanInfo.StopScan.Enabled = FALSE
                                                m_ScanInfo.StartScan.Enabled = TRUE
                                                chkScanContinuous.Enabled = FALSE
                                                chkScanList.Enabled = FALSE
                                                chkStopOnFailureSCAN.Enabled = FALSE
                                                Return False
                                            End If
                                        End If
                                    End If


                                Else
                                    StimIter = -1
                                End If

                                If g_OptScan(15) = "True" Then
                                    g_Dorrovel.DisplayImageExtents()
                                    g_Dorrovel.DrawImageComponents()
                                End If

                                m_ScanDateTime = dd

                                ' Passing Nothing asks for the estimate of the whole sequence
                                ' instead of a subset of ids.
                                szEstimatedTime = ConvertToString(EstimatedSequenceScanTime(Nothing))

                                If szEstimatedTime.Length > 8 Then szEstimatedTime = szEstimatedTime.Substring(0, 8)
                                m_ScanInfo.EstimatedTime.Text = szEstimatedTime
                                m_ScanInfo.StartTime.Text = ConvertToString(dd.TimeOfDay).Substring(0, 8)
                                m_ScanInfo.ScanDateTime = dd
                                m_ScanInfo.EstimatedTime.Refresh()
                                m_ScanInfo.StartTime.Refresh()

                                timerScanningElapsed.Enabled = TRUE
                                m_ScanInfo.StopScan.Text = "&Stop"
                                ' Activation sits right before ScanSequence and is paired with the
                                ' deactivate after it. A StimulusControl is only created when a
                                ' file path is known.
                                If sStimFilePath <> "" Then
                                    scStimulus = New StimulusControl.StimulusControl()
                                    scStimulus.ActivateFile(sStimFilePath)

                                End If
                                ' If Not Test Pin Point then this is the reference Data from a Sequence
                                iScanTreeLevel = ScanSequence(dbDeviation, ConvertToInteger(SeqId), sStimText, iEstimatedSequence, StimId, iNewScanId, bPrompt,
                                                              ConvertToString(RowSeq.Item("Type")), ConvertToString(RowSeq.Item("Side")))


                                ' The deactivate runs only when a path was set, so a pass without
                                ' a stimulus file touches nothing.
                                If StimNum > 0 Or cboStimulus.SelectedIndex < 0 Or StimNum > cboStimulus.Items.Count - 1 Then
                                    If sStimFilePath <> "" Then
                                        scStimulus.DeactivateFile(sStimFilePath)
                                    End If
                                End If
                                If iScanTreeLevel = -1 Then
                                    ' Continue is only offered when the operator stopped the scan
                                    ' after at least one traced pass, so a resumed scan has data
                                    ' to continue from.
                                    m_ScanInfo.ContinueScan.Enabled = m_StopScanning And bTraced
                                    timerScanningElapsed.Enabled = FALSE
                                    m_ScanInfo.StartScan.Enabled = TRUE
                                    chkScanContinuous.Enabled = TRUE
                                    chkScanList.Enabled = FALSE
                                    chkStopOnFailureSCAN.Enabled = FALSE
                                    m_ScanInfo.StopScan.Enabled = FALSE
                                End If

                                timerScanningElapsed.Enabled = FALSE
                                bTraced = TRUE
                                If Not g_Tracker Is Nothing Then
                                    ResetTracker()
                                    QuerySignature()
                                    picScanningSignature.Refresh()
                                End If
                                If m_CancelScanning = True Or m_StopScanning = True Then
                                    chkScanContinuous.Checked = False
                                End If
                                If dbDeviation > dbTotalDeviation Then dbTotalDeviation = dbDeviation

                                ' This exit test counts passes with StimIter, where the scan-list
                                ' loop compares StimNum.
                                If (StimIter >= iEstimatedSequence Or StimIter = -1 Or m_CancelScanning = True Or m_StopScanning) Then Exit Do

                            Loop

                            If m_bScanRedo Then
                                ' The flag is cleared once used, so the next continuous pass takes
                                ' its total from the running maximum again.
                                m_bScanRedo = False
                                dbTotalDeviation = QuerySequenceDeviation(m_SeqScanId)
                            End If

                            If dbTotalDeviation > 0 Then
                                iFailed = 1
                            Else
                                iFailed = 0

                            End If


                            ' As in the scan-list run, a failed record update returns False with
                            ' CANCEL shown.
                            If UpdateSequenceScan(iNewScanId, iFailed, dbTotalDeviation, "") = False Then
                                m_ScanInfo.ScanResult.Text = "CANCEL"
                                m_ScanInfo.ScanResult.ForeColor = Color.Orange
                                m_ScanInfo.ScanResult.Refresh()

                                m_ScanInfo.StopScan.Enabled = FALSE
                                m_ScanInfo.StartScan.Enabled = TRUE
                                chkScanContinuous.Enabled = FALSE
                                chkScanList.Enabled = FALSE
                                chkStopOnFailureSCAN.Enabled = FALSE
                                Return False
                            End If

                        Loop While chkScanContinuous.Checked = TRUE
                        m_ScanInfo.StopScan.Enabled = FALSE
                        m_ScanInfo.StartScan.Enabled = TRUE
                        chkScanContinuous.Enabled = TRUE
                        chkScanList.Enabled = FALSE
                        m_ScanInfo.StopScan.Enabled = FALSE
                        chkStopOnFailureSCAN.Enabled = FALSE
                    End If
                Else

                    ' for single components..

                    ' Scanning a table or Board tree node

                    If Not AllPinsScannable("Component", g_Component.GetId) Then Return False
                    txtScanPasses.Text = "0"
                    m_ScanInfo.StopScan.Enabled = TRUE
                    ' Marks that a component scan is running. DoScan resets it to False at the
                    ' start of every call.
                    m_ComponentScanning = True

                    m_ScanInfo.StartScan.Enabled = FALSE
                    btnTroublesheetSCAN.Enabled = FALSE
                    chkScanContinuous.Enabled = FALSE
                    chkScanList.Enabled = FALSE
                    chkStopOnFailureSCAN.Enabled = FALSE

                    Do

                        ' True asks DeletePreviousScan about the component's earlier scan instead
                        ' of a sequence scan. On cancel, the controls are restored and
                        ' m_CancelScanning is set before returning.
                        If DeletePreviousScan(True, chkScanContinuous.Checked) = MsgBoxResult.Cancel Then
                            g_Dorrovel.SetStatusMessage(m_StatusMsg + "Stimulus", False)
                            timerScanningElapsed.Enabled = FALSE
                            m_ScanInfo.StopScan.Enabled = FALSE
                            m_ScanInfo.StartScan.Enabled = TRUE
                            chkScanContinuous.Enabled = TRUE
                            chkScanList.Enabled = FALSE
                            chkStopOnFailureSCAN.Enabled = FALSE
                            m_CancelScanning = True
                            Return False
                        End If

                        dd = Now
                        szTestResults = ConvertToString(dd)
                        dd = ConvertToDate(szTestResults)

                        StimIter = 0
                        ' One iteration per stimulus. No sequence scan record is created here,
                        ' because each component scan makes its own record, reached through
                        ' g_Dorrovel.NewScanId.
                        Do While 1 = 1

                            ' FOR ALL STIMULI
                            If cboStimulus.SelectedIndex > 0 Then
                                If cboStimulus.SelectedIndex = 0 Then
                                    iEstimatedSequence = cboStimulus.Items.Count - 1
                                    StimIter += 1
                                    StimNum = CInt(CType(cboStimulus.Items(StimNum), DataRowView).Item("StimulusNumber"))
                                    StimId = CInt(CType(cboStimulus.Items(StimNum), DataRowView).Item(cboStimulus.ValueMember))

                                Else
                                    iEstimatedSequence = 1
                                    StimId = CInt(cboStimulus.SelectedValue)
                                    StimIter = cboStimulus.SelectedIndex
                                    StimNum = CInt(CType(cboStimulus.SelectedItem, DataRowView).Item("StimulusNumber"))
                                End If

                                If g_Dorrovel.GetStimulusInfo(StimId, StimNum, sStimText, sStimFilePath, bTimePIN, aTempStimulus) Then
                                    ' For All Stimuli
                                    If bPrompt = True Then
                                        frmInstruct.Tag = g_Dorrovel.GetStimulusInstructions(StimId)
                                        frmInstruct.Text = "Stimulus Instructions"
                                        dlgResult = ShowModalDialog(frmInstruct, False)

                                        If dlgResult = System.Windows.Forms.DialogResult.Cancel Then
                                            m_ScanInfo.ScanResult.Text = "CANCEL"
                                            m_ScanInfo.ScanResult.ForeColor = Color.Orange
                                            m_ScanInfo.ScanResult.Refresh()

                                            m_ScanInfo.StopScan.Enabled = FALSE
                                            m_ScanInfo.StartScan.Enabled = TRUE
                                            chkScanContinuous.Enabled = FALSE
                                            chkScanList.Enabled = FALSE
                                            chkStopOnFailureSCAN.Enabled = FALSE
                                            Return False
                                        End If
                                    End If
                                    If sStimFilePath <> "" Then
                                        scStimulus = New StimulusControl.StimulusControl()
                                        scStimulus.ActivateFile(sStimFilePath)

                                    End If
                                End If

                            Else
                                ' Without a selected stimulus, -1 makes this the only pass.
                                StimIter = -1
                            End If

                            m_ScanDateTime = dd

                            ' During a component scan the stop button reads Cancel. It is set back
                            ' to Stop after the pass.
                            m_ScanInfo.StopScan.Text = "&Cancel"


                            ' we will process the component info here.
                            g_Component.GetCurrentDataRow(RowComp)

                            ' If no component row is current, any stimulus file activated for this
                            ' pass is released and the scan ends with False. The controls stay
                            ' locked on this return.
                            If RowComp Is Nothing Then

                                If cboStimulus.SelectedIndex = 0 Then
                                    If iEstimatedSequence > 1 Then
                                        If StimIter > 0 Then
                                            If sStimFilePath <> "" Then
                                                scStimulus.DeactivateFile(sStimFilePath)

                                            End If
                                        End If
                                    End If
                                End If

                                Return False
                            End If
                            ' Scanning a Component, All A to All D and Grid
                            txtScanPasses.Text = ConvertToString(ConvertToInteger(txtScanPasses.Text) + 1)

                            ' Checks whether the component has been scanned before, by its
                            ' CompNetId. m_Passed is preset to True before the scan routines run.
                            m_FirstTimeScan = FirstTimeScan(ConvertToLong(RowComp.Item("CompNetId")))
                            m_Passed = TRUE
                            g_Shorts = Nothing
                            time = EstimatedComponentScanTime(g_Component.GetId, ConvertToString(RowComp.Item("Name")), TRUE)

                            m_ScanInfo.ScanDateTime = dd
                            szEstimatedTime = ConvertToString(time)
                            If szEstimatedTime.Length > 8 Then szEstimatedTime = szEstimatedTime.Substring(0, 8)
                            m_ScanInfo.EstimatedTime.Text = szEstimatedTime
                            m_ScanInfo.StartTime.Text = ConvertToString(dd.TimeOfDay).Substring(0, 8)
                            timerScanningElapsed.Enabled = TRUE

                            ' Graph Scan Image.
                            If g_OptScan(12) = "True" AndAlso ConvertToBoolean(RowComp.Item("Grid")) = True Then

                                g_Dorrovel.ClearGrid(ConvertToLong(RowComp.Item("CompNetId")))


                                g_Dorrovel.DisplayGridExtents()

                            End If


                            ' RangesThenPins chooses the scan order. Both routines take the same
                            ' arguments and report a non-zero tree level when the scan did not
                            ' complete.
                            If ConvertToBoolean(RowComp.Item("RangesThenPins")) Then

                                ' Prompting happens only on the first pass. The counter was
                                ' already raised, so it reads 1 then (1 < 2 prompts) and 2 on the
                                ' next continuous pass (no prompt).
                                iScanTreeLevel = ScanComponent(RowComp, False, dbDeviation, True, StimId, 0, ConvertToInteger(txtScanPasses.Text) < 2 And bPrompt, "")
                                If cboStimulus.SelectedIndex = 0 Then
                                    If iEstimatedSequence > 1 Then
                                        If StimIter > 0 Then
                                            If sStimFilePath <> "" Then
                                                scStimulus.DeactivateFile(sStimFilePath)

                                            End If
                                        End If
                                    End If
                                End If
                                ' Any non-zero return is treated as a cancellation: controls are
                                ' restored and m_CancelScanning is set. This ends continuous
                                ' scanning and makes the result CANCEL.
                                If iScanTreeLevel <> 0 Then

                                    timerScanningElapsed.Enabled = FALSE
                                    m_ScanInfo.StopScan.Enabled = FALSE
                                    m_ScanInfo.StartScan.Enabled = TRUE
                                    chkScanContinuous.Enabled = TRUE
                                    chkScanList.Enabled = FALSE
                                    chkStopOnFailureSCAN.Enabled = FALSE
                                    m_CancelScanning = True
                                End If
                            Else
                                ' Same handling as the ranges-first call, with the pins scanned
                                ' first.
                                iScanTreeLevel = ScanComponentPinsThenRange(RowComp, False, dbDeviation, True, StimId, 0, ConvertToInteger(txtScanPasses.Text) < 2 And bPrompt, "")
                                If cboStimulus.SelectedIndex = 0 Then
                                    If iEstimatedSequence > 1 Then
                                        If StimIter > 0 Then
                                            If sStimFilePath <> "" Then
                                                scStimulus.DeactivateFile(sStimFilePath)

                                            End If
                                        End If
                                    End If
                                End If
                                If iScanTreeLevel <> 0 Then

                                    timerScanningElapsed.Enabled = FALSE
                                    m_ScanInfo.StopScan.Enabled = FALSE
                                    m_ScanInfo.StartScan.Enabled = TRUE
                                    chkScanContinuous.Enabled = TRUE
                                    chkScanList.Enabled = FALSE
                                    chkStopOnFailureSCAN.Enabled = FALSE
                                    m_CancelScanning = True
                                End If
                            End If


                            If g_OptScan(12) = "True" AndAlso ConvertToBoolean(RowComp.Item("Grid")) = True Then
                                g_Dorrovel.ClearGrid(ConvertToLong(g_Component.GetId))

                            End If
                            timerScanningElapsed.Enabled = FALSE

                            ' An interrupted pass has its component scan record deleted, so no
                            ' partial result is kept. g_Dorrovel.NewScanId is then reloaded from
                            ' g_Scan and continuous scanning ends.
                            If m_StopScanning = True Or m_CancelScanning = True Then
                                If g_Dorrovel.NewScanId > 0 Then
                                    aScanQueries = "DELETE FROM ComponentScans WHERE CompScanId = " + CStr(g_Dorrovel.NewScanId)
                                    g_Scan.ExecuteNonQuery(aScanQueries, True)
                                    g_Dorrovel.NewScanId = ConvertToInteger(g_Scan.GetId)
                                    chkScanContinuous.Checked = False
                                    Call RefreshSignaturesTab(False)
                                End If
                            Else

                                ' Only an uninterrupted pass publishes its scan id as
                                ' m_CompScanId.
                                m_CompScanId = g_Dorrovel.NewScanId.ToString
                            End If
                            m_ScanInfo.StopScan.Text = "&Stop"

                            If dbTotalDeviation <> 999 Then
                                If Not g_Tracker Is Nothing Then
                                    ResetTracker()
                                    QuerySignature()
                                    picScanningSignature.Refresh()
                                End If
                            End If
                            ' As in the sequence runs, the worst stimulus pass sets the component
                            ' result.
                            If dbDeviation > dbTotalDeviation Then dbTotalDeviation = dbDeviation

                            ' With Stop On Failure ticked, a positive running total ends
                            ' continuous scanning after this pass. This test runs after the
                            ' current pass's deviation is added, so a first failing pass is
                            ' caught at once.
                            If (dbTotalDeviation > 0 And chkStopOnFailureSCAN.Checked = True) Or m_CancelScanning = True Then
                                chkScanContinuous.Checked = False

                            End If

                            If StimNum >= iEstimatedSequence Or StimIter = -1 Or m_CancelScanning Then Exit Do

                        Loop

                        ' Recomputed after every outer pass, so in continuous mode the last value
                        ' reflects the running maximum so far.
                        If dbTotalDeviation > 0 Then
                            iFailed = 1
                        Else
                            iFailed = 0
                        End If
                    Loop While chkScanContinuous.Checked = True
                    ' is for Component Scanning only 
                    If Not g_Prober Is Nothing Then
                        g_Dorrovel.DoScanZHome()

                        If g_OptScan(8) = "True" Or g_Dorrovel.IsTwoHeadProber Then
                            g_Dorrovel.DoScanXYHome()

                        End If
                        g_Dorrovel.DisplayCameraImage()

                    End If
                    m_ScanInfo.StopScan.Enabled = FALSE
                    m_ScanInfo.StartScan.Enabled = TRUE
                    chkScanContinuous.Enabled = TRUE
                    chkScanList.Enabled = FALSE
                    chkStopOnFailureSCAN.Enabled = FALSE

                End If


                ' An external troublesheet receives the pass time and both scan ids. Any result
                ' other than -1 replaces the total deviation, which then decides the result text.
                dbX4Deviation = ProcessExternalTroublesheet(m_ScanDateTime, iNewScanId.ToString, g_Dorrovel.NewScanId.ToString)

                If dbX4Deviation <> -1 Then dbTotalDeviation = dbX4Deviation


                ' Stop takes precedence over cancel, and both take precedence over the deviation.
                ' For example, a stopped scan with deviation 5 shows STOP, not the failure text.
                If m_StopScanning Then
                    sTestResults = "STOP"
                    m_ScanInfo.ScanResult.ForeColor = Color.Orange
                ElseIf m_CancelScanning Then
                    sTestResults = "CANCEL"
                    m_ScanInfo.ScanResult.ForeColor = Color.Orange
                Else
                    g_Sequence.GetCurrentDataRow(RowSeqRef)
                    ' With the tracker enabled, deviations of 3000 and above or -3000 and below
                    ' show NO REF. Without it the limits are so wide that this practically never
                    ' happens. For example, 3000 with the tracker shows NO REF, 12 shows the
                    ' failure text and 0 shows the pass text.
                    If ConvertToBoolean(RowSeqRef.Item("EnableTracker")) Then
                        dbHighLimit = 3000
                        dbLowLimit = -3000
                    Else
                        dbHighLimit = 99999900000.0
                        dbLowLimit = -99999900000.0
                    End If

                    If dbTotalDeviation >= dbHighLimit Or dbTotalDeviation <= dbLowLimit Then
                        sTestResults = "NO REF"
                        m_ScanInfo.ScanResult.ForeColor = Color.DarkOrange
                    Else
                        If dbTotalDeviation > 0 Then
                            sTestResults = szFlags(1)
                            m_ScanInfo.ScanResult.ForeColor = Color.Red
                        Else
                            sTestResults = szFlags(2)
                            m_ScanInfo.ScanResult.ForeColor = Color.Green
                        End If
                    End If

                End If
                ' The label's font shrinks until the text fits inside its width minus 6. Example:
                ' a 20-point text measuring 250 on a 200-wide label becomes 20 × 200 / 275, about
                ' 14.5 points. The 1.1 factor leaves a margin.
                Graphics = m_ScanInfo.ScanResult.CreateGraphics

                gp = Graphics.MeasureString(sTestResults, m_ScanInfo.ScanResult.Font)

                If gp.Width > m_ScanInfo.ScanResult.Width - 6 Then
                    ' The smaller font stays on the label, and this method only ever shrinks it,
                    ' so later short results keep the reduced size.
                    m_ScanInfo.ScanResult.Font = New Font(m_ScanInfo.ScanResult.Font.FontFamily, m_ScanInfo.ScanResult.Font.Size * CSng(m_ScanInfo.ScanResult.Width / (gp.Width * 1.1)), _
                                                m_ScanInfo.ScanResult.Font.Style, m_ScanInfo.ScanResult.Font.Unit)
                End If

                m_ScanInfo.ScanResult.Text = sTestResults

                m_ScanInfo.ScanResult.Refresh()
                ' The Graphics came from CreateGraphics on the label and is disposed here, once
                ' measuring is done.
                Graphics.Dispose()

                ' Writes the scan data to text with the pass time and both scan ids. A False
                ' result returns before the beeps and before the buttons and signatures tab are
                ' reset.
                If AutoStoreASCII(dd, iNewScanId.ToString, g_Dorrovel.NewScanId.ToString) = False Then
                    Return False
                End If

                If szFlags(6) = "True" Then
                    ' Three beeps for a failure and one for a pass, only when flag 6 of the
                    ' general defaults is "True".
                    If iFailed > 0 Then
                        Beep()
                        Beep()
                        Beep()
                    Else
                        Beep()
                    End If
                End If

            Catch ex As Exception
                DisplayException(ex)
                m_CancelScanning = True
                bScanError = True
                timerScanningElapsed.Enabled = FALSE
                m_ScanInfo.StartScan.Enabled = TRUE

            End Try

            ' Runs after both a normal end and a caught error. It clears the status bar, turns off
            ' Stop, and offers Continue only when a traced scan was stopped.
            g_Dorrovel.SetStatusMessage("", False)

            m_ScanInfo.StopScan.Enabled = FALSE
            m_ScanInfo.ContinueScan.Enabled = True And m_StopScanning And bTraced

            ' After a cancel the signatures tab is not refreshed and troubleshooting stays
            ' disabled, so nothing from an aborted scan is offered.
            If m_CancelScanning = False Then
                RefreshSignaturesTab(True)
                btnTroublesheetSCAN.Enabled = TRUE
            End If

            ' Called with -1 after every completed DoScan, including one whose inner errors were
            ' caught.
            g_Dorrovel.ScanUpdate(-1)

            Return Not bScanError

        Catch ex As Exception
            timerScanningElapsed.Enabled = FALSE
            DisplayException(ex)
        End Try

        Return False

    End Function

End Class
