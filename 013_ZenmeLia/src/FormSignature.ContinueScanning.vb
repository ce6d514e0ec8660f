Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scans the listed items in order, starting at the item whose CompNetId equals lCompNetId;
    ''' earlier items are skipped. Returns the number of components with a positive deviation, or -1
    ''' on a scan error or a stop. dSequenceDeviation is raised to the largest deviation seen. If an
    ''' exception is caught it is displayed and the function returns -1.
    ''' </summary>
    Private Function ContinueScanList(ByVal saItems() As String,
    ByVal lCompNetId As Long,
ByRef dSequenceDeviation As Double,
ByVal iStimulusid As Integer,
ByVal iStimulusCount As Integer,
ByVal lSeqScanId As Long,
ByVal sScanlistFilepath As String,
ByRef iFailed As Integer) As Integer
        Try

            Dim dr As DataRow = Nothing
            Dim dDeviation As Double
            Dim bRedo As Boolean = False
            Dim bClearedGrid As Boolean
            Dim iReturn As DialogResult
            Dim iResults As Integer
            Dim sString As String
            Dim sSequenceInstructions As String = ""
            Dim bRestart As Boolean = False
            Dim s As String() = Split(g_Defaults.GetGeneralDefaults(), vbTab)
            ' Each call counts as one more pass in the passes box.
            Me.txtScanPasses.Text = ConvertToString(ConvertToInteger(Me.txtScanPasses.Text) + 1)
            m_ScanInfo.ScanCount.Text = ConvertToString(saItems.GetLength(0))
            Dim iNdx As Integer
            iNdx = 0
            Dim bStopScanning As Boolean = False
            Dim bComponentNet As Boolean = False
            ' A redo sets iNdx back one inside the loop. For example, a redo at index 3 sets iNdx
            ' to 2, Next raises it to 3, and the check below lowers it to 2 again, so scanning
            ' resumes at index 2. After a Retry from the completion dialog, bRestart skips that
            ' extra step, so the same item is scanned again.
            For iNdx = saItems.GetLowerBound(0) To saItems.GetUpperBound(0)
                If bRedo Then
                    If bRestart = False Then iNdx = iNdx - 1
                    bRestart = False
                    bRedo = False
                End If

                ' Lets pending UI events, such as button clicks, run between components, so the
                ' stop and cancel flags can change mid-list.
                Application.DoEvents()

                m_Passed = True
                ' The counter shown is 1-based, while iNdx starts at the array's lower bound.
                Me.m_ScanInfo.ScanCounter.Text = ConvertToString(iNdx + 1)
                ' Cleared before each component, so nothing left from the previous component
                ' carries into this one.
                g_Shorts = Nothing
                g_Component.GetDataRow(saItems(iNdx), dr)
                ' Stop-on-failure is checked only after the next row has been fetched, so that row
                ' is loaded but not scanned.
                If bStopScanning Then Exit For
                ' A null Test value counts as testable; only an explicit False skips the item.
                If IsDBNull(dr.Item("Test")) Or ConvertToBoolean(dr.Item("Test")) Then
                    ' This flag latches: once the resume item is reached, it and every later item
                    ' are scanned.
                    If lCompNetId = ConvertToLong(dr.Item("CompNetId")) Then bComponentNet = True
                    If bComponentNet Then
                        ' Grid clearing needs scan option 12 to be the string "True" and the row's
                        ' Grid flag to be set. bClearedGrid makes the grid get cleared once more
                        ' after the loop.
                        If g_OptScan(12) = "True" AndAlso ConvertToBoolean(dr.Item("Grid")) Then
                            'clear the grid
                            g_Dorrovel.ClearGrid(ConvertToLong(dr.Item("CompNetId")))
                            'redraw the grid extents
                            g_Dorrovel.DisplayGridExtents()
                            bClearedGrid = True
                        End If

                        ' RangesThenPins rows are scanned with ScanComponent first. A result of 0
                        ' jumps to ScanComplete and skips the pins-then-range scan. Other rows go
                        ' straight to ScanComponentPinsThenRange. The fourth argument is True only
                        ' for the first item in the list. Result codes are: 0 done, 1 error, 2
                        ' redo, 3 stop; any other code is treated as an error.
                        If ConvertToBoolean(dr.Item("RangesThenPins")) Then
                            iResults = Me.ScanComponent(dr, True, dDeviation, iNdx = saItems.GetLowerBound(0), iStimulusid, lSeqScanId, True, sScanlistFilepath)
                            Select Case iResults
                                Case 0
                                    GoTo ScanComplete
                                Case 1 'error
                                    iFailed = -1
                                    Exit For
                                Case 2
                                    'redo
                                    iNdx = iNdx - 1
                                    bRedo = True
                                    GoTo ScanComplete
                                Case 3
                                    m_StopScanning = True
                                    Exit For
                                Case Else
                                    iFailed = -1
                                    Exit For
                            End Select
                        End If
                        'here is where we fork to scan pins or all 
                        iResults = Me.ScanComponentPinsThenRange(dr, True, dDeviation, iNdx = saItems.GetLowerBound(0), iStimulusid, lSeqScanId, True, sScanlistFilepath)
                        Select Case iResults
                            Case 0
                            Case 1 'error
                                iFailed = -1
                                Exit For
                            Case 2
                                'redo
                                iNdx = iNdx - 1
                                bRedo = True
                            Case 3
                                m_StopScanning = True
                                Exit For
                            Case Else
                                iFailed = -1
                                Exit For
                        End Select
ScanComplete:
                        ' Waits 100 ms between components.
                        System.Threading.Thread.Sleep(100)
                        If m_Scan = False Then
                            m_StopScanning = True
                            Exit For
                        End If
                        ' Failures and the maximum deviation are only recorded once an item
                        ' finishes without a redo, so a redone item is counted once.
                        If bRedo = False Then
                            'check for component fail
                            If dDeviation > 0.0# Then iFailed += 1
                            ' The sequence deviation is the largest single-component deviation,
                            ' not a sum. For example, deviations of 0.2 and 0.5 give 0.5.
                            If dSequenceDeviation < dDeviation Then dSequenceDeviation = dDeviation
                            If m_StopScanning Or m_CancelScanning Then
                                ' On stop or cancel, the ComponentScans row whose id is held in
                                ' NewScanId is deleted, and NewScanId is reloaded from
                                ' g_Scan.GetId().
                                sString = "DELETE FROM ComponentScans WHERE CompScanId = " & CStr(g_Dorrovel.NewScanId)
                                g_Scan.ExecuteNonQuery(sString, True)
                                g_Dorrovel.NewScanId = ConvertToInteger(g_Scan.GetId())
                                Me.chkScanContinuous.Checked = False
                                Me.RefreshSignaturesTab(False)
                                Exit For
                            End If
                            ' Only sets a local flag. The loop exits at the next iteration's
                            ' check, after this item's results have been counted.
                            If chkStopOnFailureSCAN.Checked AndAlso dDeviation > 0.0# Then bStopScanning = True
                        End If
                    End If
                End If

                ' Without a prober, the operator gets a completion dialog with the sequence
                ' instructions after the last item. Retry sets the restart flags and moves iNdx
                ' back one, so the last item is scanned again.
                If g_Prober Is Nothing And iNdx = saItems.GetUpperBound(0) Then
                    g_Dorrovel.GetSequenceInstructions(sSequenceInstructions)
                    Dim frm As New FormConnectCompNetPin("Sequence Scan List Complete", sSequenceInstructions, "", "", "ComponentNet", 0, 0, True, False)
                    iReturn = ShowModalDialog(frm, False)
                    frm.Dispose()
                    Select Case iReturn
                        Case Windows.Forms.DialogResult.Retry
                            bRestart = True
                            bRedo = True
                            bStopScanning = False
                            iNdx = iNdx - 1
                    End Select
                End If

            Next

            ' Turns a stop-on-failure into a full stop, so the state is saved and -1 is returned
            ' below.
            If bStopScanning Then
                m_StopScanning = True
                RefreshSignaturesTab(False)
            End If

            ' The final clear uses the current g_Component id, not the id of a listed row.
            If g_OptScan(12) = "True" Then
                'clear the grid
                If bClearedGrid Then g_Dorrovel.ClearGrid(ConvertToLong(g_Component.GetId()))
            End If


            ' Homes the prober in Z first. It also homes in XY when scan option 8 is "True" or the
            ' prober has two heads, then shows the camera image again.
            If Not g_Prober Is Nothing Then
                g_Dorrovel.DoScanZHome()
                If g_OptScan(8) = "True" Or g_Dorrovel.IsTwoHeadProber() Then g_Dorrovel.DoScanXYHome()
                g_Dorrovel.DisplayCameraImage()
            End If

            ' StopScanning receives the last fetched row and the failure count before it is
            ' overwritten with -1. An empty stimulus name and a count of 0 are saved for a list
            ' scan.
            If m_StopScanning Then
                Me.StopScanning(dr, m_SerialNumber, "", 0, iStimulusid, lSeqScanId, iFailed, dSequenceDeviation)
                iFailed = -1
            End If

            dr = Nothing
            Me.m_ScanInfo.ScanCounter.Text = ""
            Me.m_ScanInfo.ScanCount.Text = ""
            Return iFailed

        Catch ex As Exception
            DisplayException(ex)
            iFailed = -1
            Return iFailed
        End Try


    End Function

    ''' <summary>
    ''' Scans every component of the current sequence, ordered by OrderNumber, once for each
    ''' stimulus pass, starting at the component whose CompNetId equals lCompNetId. Returns 1 when
    ''' the stimulus instructions are cancelled or a scan error occurs, -1 when stopped (after
    ''' saving the state), and 0 otherwise. iFailed and dSequenceDeviation accumulate through ByRef.
    ''' After a caught exception, the status message is cleared and 1 is returned.
    ''' </summary>
    Private Function ContinueScanSequence(ByVal lCompNetId As Long, ByRef dSequenceDeviation As Double, ByVal iStimulusid As Integer,
    ByVal iStimulusCount As Integer, ByVal lSeqScanId As Long, ByRef iFailed As Integer) As Integer

        Dim dr As DataRow = Nothing
        Dim drSeq As DataRow = Nothing
        Dim iNdx As Integer
        Dim dDeviation As Double
        Dim bClearedGrid As Boolean = False
        Dim bRedo As Boolean
        Dim bStopSequence As Boolean
        Dim bComponentNet As Boolean
        Dim blnComponentNet As Boolean
        Dim dtrCompList As DataTable = Nothing
        Dim dtComps As DataTable
        Dim bScanError As Boolean = False
        Dim bRedoComp As Boolean = False
        ' One instructions form is reused for every stimulus pass and disposed after the loop.
        Dim frmInst As New FormInstructions
        Dim sSequenceInstructions As String = ""
        Dim sStimulusInstructions As String

        Dim sStimulusname As String = ""
        Dim sStimulusFilepath As String = ""
        Dim bLoop As Boolean
        Dim ImageFail As Byte() = Nothing
        Dim iReturn As DialogResult

        Dim iStimulusLoopCount As Integer
        Dim iStim As Integer
        Dim iResults As Integer

        Try
            Dim s As String() = Split(g_Defaults.GetGeneralDefaults(), vbTab)
            ' Clears the stop and cancel flags, so a flag left over from an earlier scan cannot
            ' end this one at once.
            bStopSequence = False
            m_StopScanning = False
            m_CancelScanning = False
            bRedo = False
            bComponentNet = False

            'use sequence cursor table to fill component cursor table
            g_Sequence.GetCurrentDataRow(drSeq)
            ' OrderNumber decides both the scan order and which row index the redo and Retry steps
            ' move back to.
            Dim sql As String = "SELECT * FROM Components WHERE SeqId = " & g_Sequence.GetId() & " ORDER BY OrderNumber"
            dtComps = New DataTable()
            g_Component.ExecuteQuery(sql, dtComps)

            If dtComps IsNot Nothing Then
                If dtComps.Rows IsNot Nothing Then
                    ' One pass per stimulus. The loop ends when iStim reaches the stimulus count
                    ' saved with the stopped scan, iStimulusid is below 1, or scanning is
                    ' cancelled or stopped.
                    Do

                        ' Fetches the loop count, name, file path, loop flag and failure image for
                        ' iStimulusid.
                        g_Dorrovel.GetStimulusInfo(iStimulusid, iStimulusLoopCount, sStimulusname, sStimulusFilepath, bLoop, ImageFail)
                        ' FindStringExact returns the stimulus's index in the combo box, or -1
                        ' when the name is not listed.
                        iStim = cboStimulus.FindStringExact(sStimulusname)

                        ' A negative loop count skips both the instructions dialog and file
                        ' activation for this pass.
                        If iStimulusLoopCount >= 0 Then
                            sStimulusInstructions = g_Dorrovel.GetStimulusInstructions(iStimulusid)
                            If Not (sStimulusInstructions = "") Then
                                frmInst.Tag = sStimulusInstructions
                                frmInst.Text = "Stimulus Instructions"
                                ' Cancelling here resets the buttons and check boxes and sets the
                                ' stop flag, then returns 1 at once. Homing and saving the stop
                                ' state are both skipped.
                                If ShowModalDialog(frmInst, False) = Windows.Forms.DialogResult.Cancel Then
                                    m_ScanInfo.ScanResult.Text = "CANCEL"
                                    m_ScanInfo.ScanResult.ForeColor = Color.Orange
                                    m_ScanInfo.ScanResult.Refresh()
                                    m_ScanInfo.StopScan.Enabled = False
                                    m_ScanInfo.StartScan.Enabled = True
                                    chkScanContinuous.Enabled = False
                                    chkScanList.Enabled = False
                                    chkStopOnFailureSCAN.Enabled = False
                                    m_StopScanning = True
                                    Me.RefreshSignaturesTab(False)
                                    frmInst.Dispose()
                                    Return 1
                                End If
                            End If
                            'Stimulus was found, if the file to activate is not null
                            If Not sStimulusFilepath = "" Then
                                ' A new StimulusControl is created for each pass that has a file,
                                ' replacing any earlier reference.
                                scStimulus = New StimulusControl.StimulusControl
                                scStimulus.ActivateFile(sStimulusFilepath)
                            End If
                        End If

                        ' Redraws the image extents and component drawings when scan option 15 is
                        ' "True".
                        If g_OptScan(15) = "True" Then
                            'redraw the image extents
                            g_Dorrovel.DisplayImageExtents()
                            'redraw the signatures
                            g_Dorrovel.DrawImageComponents()
                        End If

                        Me.txtCounterSCAN.Text = ConvertToString(dtComps.Rows.Count)
                        m_ScanInfo.ScanCount.Text = ConvertToString(dtComps.Rows.Count)

                        Me.m_bScanRedo = False

                        'Scan stimulus
                        For iNdx = 1 To dtComps.Rows.Count
                            ' iNdx runs from 1, so the row index is iNdx - 1.
                            dr = dtComps.Rows(iNdx - 1)
                            ' blnComponentNet is True only for the resume component and is passed
                            ' to the scans. bComponentNet latches and is never reset between
                            ' stimulus passes, so every pass after the first scans all components
                            ' from the start.
                            If lCompNetId = ConvertToLong(dr.Item("CompNetId")) Then
                                bComponentNet = True
                                blnComponentNet = True
                            Else
                                blnComponentNet = False
                            End If

                            If bComponentNet = True Then
                                ' Same redo arithmetic as the list scan. A redo at iNdx 4 sets it
                                ' to 3, Next raises it to 4, and this lowers it to 3 and reloads
                                ' row 2.
                                If bRedo AndAlso iNdx > 1 And iNdx <= dtComps.Rows.Count Then
                                    iNdx = iNdx - 1
                                    dr = dtComps.Rows(iNdx - 1)
                                End If


                                ' For a testable row, any earlier scan of this component within
                                ' the same sequence scan is removed, its signatures first and then
                                ' its ComponentScans row, so a rescan does not leave two records.
                                ' Only the first matching row is deleted. As in the list scan, a
                                ' row whose Test flag is off is not scanned below either.
                                If IsDBNull(dr.Item("Test")) Or ConvertToBoolean(dr.Item("Test")) Then
                                    bRedo = False

                                    If Not g_Scan Is Nothing Then
                                        sql = "SELECT CompScanId FROM ComponentScans WHERE CompNetId = " & ConvertToString(dr.Item("CompNetId")) & " AND SequenceScanId = " & m_SeqScanId.ToString()
                                        dtrCompList = New DataTable()
                                        g_Scan.ExecuteQuery(sql, dtrCompList)
                                        If Not dtrCompList Is Nothing Then
                                            If Not dtrCompList.Rows Is Nothing Then
                                                If dtrCompList.Rows.Count() > 0 Then
                                                    sql = "DELETE FROM Signatures WHERE ScanId = " & ConvertToString(dtrCompList.Rows(0).Item("CompScanId"))
                                                    g_Scan.ExecuteNonQuery(sql, True)
                                                    sql = "DELETE FROM ComponentScans WHERE CompScanId = " & ConvertToString(dtrCompList.Rows(0).Item("CompScanId"))
                                                    g_Scan.ExecuteNonQuery(sql, True)
                                                End If
                                            End If
                                            dtrCompList.Clear()
                                            dtrCompList.Dispose()
                                            dtrCompList = Nothing
                                        End If
                                    End If

                                End If

                                'Delete scan of redo is needed
                                If bRedoComp Then
                                    'reget the dr in case there was an ITR before
                                    dr = dtComps.Rows(iNdx - 1)
                                    ' bRedoComp is set by Retry in the completion dialog. The same
                                    ' deletion then runs for that row whatever its Test flag is.
                                    bRedoComp = False
                                    sql = "SELECT CompScanId FROM ComponentScans WHERE CompNetId = " & ConvertToString(dr.Item("CompNetId")) & " AND SequenceScanId = " & m_SeqScanId.ToString()
                                    dtrCompList = New DataTable()
                                    g_Scan.ExecuteQuery(sql, dtrCompList)
                                    If Not dtrCompList Is Nothing Then
                                        If Not dtrCompList.Rows Is Nothing Then
                                            If dtrCompList.Rows.Count() > 0 Then
                                                sql = "DELETE FROM Signatures WHERE ScanId = " & ConvertToString(dtrCompList.Rows(0).Item("CompScanId"))
                                                g_Scan.ExecuteNonQuery(sql, True)
                                                sql = "DELETE FROM ComponentScans WHERE CompScanId = " & ConvertToString(dtrCompList.Rows(0).Item("CompScanId"))
                                                g_Scan.ExecuteNonQuery(sql, True)
                                            End If
                                        End If
                                        dtrCompList.Clear()
                                        dtrCompList.Dispose()
                                        dtrCompList = Nothing
                                    End If
                                End If

                                Application.DoEvents()

                                ' The stop-on-failure exit comes after the deletion above, so the
                                ' next component's earlier records are already removed when the
                                ' loop ends.
                                If bStopSequence Then Exit For

                                'set component passfail flag
                                m_Passed = True

                                ' Shows the 1-based position of the current component.
                                Me.txtCountSCAN.Text = ConvertToString(iNdx)
                                ' A row whose Test flag is off is skipped here, and a redo that
                                ' stepped back onto it goes on with the next row.
                                If Not (IsDBNull(dr.Item("Test")) Or ConvertToBoolean(dr.Item("Test"))) Then bRedo = False : GoTo NextComponent
                                'Check if the grid clear is enabled
                                If g_OptScan(12) = "True" AndAlso ConvertToBoolean(dr.Item("Grid")) Then
                                    'clear the grid 
                                    g_Dorrovel.ClearGrid(ConvertToLong(dr.Item("CompNetId")))
                                    'redraw the grid extents
                                    g_Dorrovel.DisplayGridExtents()
                                    bClearedGrid = True
                                End If
                                ' Result codes as in the list scan. An error (1) also sets
                                ' bScanError, so the method returns 1 after the stimulus file is
                                ' deactivated, without homing or saving the stop state.
                                If ConvertToBoolean(dr.Item("RangesThenPins")) Then
                                    iResults = Me.ScanComponent(dr, True, dDeviation, blnComponentNet, iStimulusid, lSeqScanId, True, "")
                                    Select Case iResults
                                        Case 0
                                            GoTo ScanComplete
                                        Case 1
                                            'qcom error
                                            bScanError = True
                                            iFailed = -1
                                            Exit For
                                        Case 2
                                            'redo
                                            iNdx = iNdx - 1
                                            Me.m_bScanRedo = True
                                            bRedo = True
                                            GoTo ScanComplete
                                        Case 3
                                            m_StopScanning = True
                                            Exit For
                                        Case Else
                                            iFailed = -1
                                            Exit For
                                    End Select
                                End If

                                iResults = Me.ScanComponentPinsThenRange(dr, True, dDeviation, blnComponentNet, iStimulusid, lSeqScanId, True, "")
                                Select Case iResults
                                    Case 0
                                    Case 1
                                        'qcom error
                                        bScanError = True
                                        iFailed = -1
                                        Exit For
                                    Case 2
                                        'redo
                                        iNdx = iNdx - 1
                                        Me.m_bScanRedo = True
                                        bRedo = True
                                    Case 3
                                        m_StopScanning = True
                                        Exit For
                                    Case Else
                                        iFailed = -1
                                        Exit For
                                End Select


' As in the list scan, the deviation is not counted after a redo result, so a redone
' component adds to iFailed once.
ScanComplete:

                                'check for compnet fail
                                If bRedo = False AndAlso dDeviation > 0.0# Then iFailed += 1
                                If dSequenceDeviation < dDeviation Then dSequenceDeviation = dDeviation

                                ' Same deletion and NewScanId reload as in the list scan; then the
                                ' loop ends.
                                If m_StopScanning = True Or m_CancelScanning = True Then

                                    sql = "DELETE FROM ComponentScans WHERE CompScanId = " & CStr(g_Dorrovel.NewScanId)
                                    g_Scan.ExecuteNonQuery(sql, True)
                                    g_Dorrovel.NewScanId = ConvertToInteger(g_Scan.GetId())
                                    RefreshSignaturesTab(False)

                                    Exit For
                                End If


                                ' Only sets a local flag. The loop exits at the next row's check,
                                ' and the flag becomes a full stop after the loop.
                                If chkStopOnFailureSCAN.Checked = True Then
                                    If dDeviation > 0.0# Then
                                        bStopSequence = True
                                    Else
                                        'no fail, continue
                                    End If
                                End If
                                ' Without a prober, Retry after the last component sets iNdx back
                                ' one and sets bRedoComp. For example, with 5 rows iNdx goes to 4
                                ' and Next raises it to 5, so row 5's earlier scan is deleted and
                                ' it is scanned again. A skipped last row still gets this dialog.
NextComponent:
                                If g_Prober Is Nothing And iNdx = dtComps.Rows.Count Then
                                    g_Dorrovel.GetSequenceInstructions(sSequenceInstructions)
                                    Dim frm As New FormConnectCompNetPin("Continue Sequence Scan Complete", sSequenceInstructions, "", "", "ComponentNet", 0, 0, True, False)
                                    iReturn = ShowModalDialog(frm, False)
                                    Select Case iReturn
                                        Case Windows.Forms.DialogResult.Retry
                                            iNdx = iNdx - 1
                                            bRedoComp = True
                                    End Select
                                    frm.Dispose()
                                End If
                            End If
                        Next
                        If bStopSequence = True Then
                            m_StopScanning = True
                            RefreshSignaturesTab(False)
                        End If

                        ' The stimulus file is deactivated only when the loop count is above zero.
                        If iStimulusLoopCount > 0 Then
                            If Not scStimulus Is Nothing Then
                                scStimulus.DeactivateFile(sStimulusFilepath)
                                scStimulus = Nothing
                            End If
                        End If

                        ' Returns after the stimulus cleanup and after frmInst is disposed, but
                        ' before the prober is homed.
                        If bScanError Then
                            frmInst.Dispose()
                            Return 1
                        End If

                    Loop Until iStim >= iStimulusCount Or iStimulusid < 1 Or m_CancelScanning Or m_StopScanning

                End If

                ' Runs once, after all stimulus passes.
                If Not frmInst Is Nothing Then frmInst.Dispose()

                ' The final grid clear uses the current g_Component id, as in the list scan.
                If g_OptScan(12) = "True" Then
                    'clear the grid
                    If bClearedGrid Then g_Dorrovel.ClearGrid(ConvertToLong(g_Component.GetId()))
                End If

                ' Same homing order as the list scan: Z first, then XY when needed, then the
                ' camera image.
                If Not g_Prober Is Nothing Then
                    g_Dorrovel.DoScanZHome()
                    If g_OptScan(8) = "True" Or g_Dorrovel.IsTwoHeadProber() Then g_Dorrovel.DoScanXYHome()
                    g_Dorrovel.DisplayCameraImage()
                End If

                g_Dorrovel.SetStatusMessage("", False)
                ' Saves the stopped state with the current stimulus name and count, so the scan
                ' can be resumed later, then frees the component table and returns -1.
                If m_StopScanning Then
                    Me.StopScanning(dr, m_SerialNumber, sStimulusname, iStimulusCount, iStimulusid, lSeqScanId, iFailed, dSequenceDeviation)
                    dr = Nothing
                    Me.m_ScanInfo.ScanCounter.Text = ""
                    Me.m_ScanInfo.ScanCount.Text = ""
                    dtComps.Clear()
                    dtComps.Dispose()
                    dtComps = Nothing
                    Return -1
                End If
                dr = Nothing
                Me.m_ScanInfo.ScanCounter.Text = ""
                Me.m_ScanInfo.ScanCount.Text = ""
                dtComps.Clear()
                dtComps.Dispose()
                dtComps = Nothing
                Return 0

            Else
                Me.m_ScanInfo.ScanCounter.Text = ""
                Me.m_ScanInfo.ScanCount.Text = ""
                Return 0
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

        ' Reached only after an exception is caught; the function then returns 1, as for a scan
        ' error.
        g_Dorrovel.SetStatusMessage("", False)
        Return 1


    End Function

    ''' <summary>
    ''' Decides whether the operator must be prompted for a connection, based on the level, the
    ''' connection type and the g_HardwareUsed code. At "ComponentNet" level, bPause or a
    ''' "Scanner"/"Probes" connection prompts for codes 7, 11, 14, 15, 16 and 17. At "Pin" level, a
    ''' "Scanner"/"Probes" connection prompts for codes 6, 9, 10, 12, 13 and 18. Any other level
    ''' returns False, and so does a caught exception.
    ''' </summary>
    Private Function NeedPrompt(ByVal strLevel As String, ByVal ConnectionType As String, ByVal bPause As Boolean) As Boolean

        Try

            Dim bNeedPrompt As Boolean = False

            If strLevel = "ComponentNet" Then
                If bPause Or ConnectionType = "Scanner" Or ConnectionType = "Probes" Then
                    If g_HardwareUsed = 7 Or g_HardwareUsed = 11 Or g_HardwareUsed = 15 Or g_HardwareUsed = 16 Or g_HardwareUsed = 17 Or g_HardwareUsed = 14 Then
                        bNeedPrompt = True
                    End If
                End If
            ElseIf strLevel = "Pin" Then
                If ConnectionType = "Scanner" Or ConnectionType = "Probes" Then
                    If g_HardwareUsed = 6 Then bNeedPrompt = True
                    If g_HardwareUsed = 9 Then bNeedPrompt = True
                    If g_HardwareUsed = 10 Then bNeedPrompt = True
                    If g_HardwareUsed = 12 Then bNeedPrompt = True
                    If g_HardwareUsed = 18 Then bNeedPrompt = True
                    If g_HardwareUsed = 13 Then bNeedPrompt = True
                End If
            End If

            Return bNeedPrompt

        Catch ex As Exception
            DisplayException(ex)
        End Try


    End Function

    ''' <summary>
    ''' Stores a tab-separated record under the "StoppedScan" key. Its fields, in order, are: board
    ''' name, sequence name, component name, serial number, scan date, CompNetId, stimulus name,
    ''' stimulus count, stimulus id, sequence scan id, failed count and deviation. Resuming from
    ''' this key depends on that exact field order. drCompNet must be a component row that has Name
    ''' and CompNetId columns.
    ''' </summary>
    Private Sub StopScanning(ByVal drCompNet As DataRow, ByVal sSerialNumber As String,
        ByVal sStimulus As String, ByVal iStimulusCount As Integer, ByVal iStimulusId As Integer,
        ByVal lSeqScanId As Long, ByVal iFailed As Integer, ByVal dDeviation As Double)

        Try

            Dim sString As String = g_Board.GetName + vbTab + g_Sequence.GetName + vbTab + ConvertToString(drCompNet.Item("Name")) + vbTab + sSerialNumber + vbTab +
           m_ScanDateTime.ToString + vbTab + ConvertToString(drCompNet.Item("CompNetId")) + vbTab + sStimulus + vbTab + iStimulusCount.ToString + vbTab +
            iStimulusId.ToString + vbTab + lSeqScanId.ToString + vbTab + iFailed.ToString + vbTab + dDeviation.ToString
            SetRegKey("StoppedScan", sString, "", Nothing)

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

End Class
