Option Strict Off
Option Explicit On
Imports DorrovelAppDLL.HsrDLL

Partial Public Class FormTree
    Inherits System.Windows.Forms.Form

#Region "Merge Scan"

    '*************************************************************************************
    '* Find pin in PinsDataGrid
    '* Returns: Boolean (TRUE if found, FALSE if not found)
    '* Parameters: PinNumber
    '*************************************************************************************
    Public Function PinSelectByNumber(ByVal PinNumber As Integer) As Boolean

        ' This function searches for a pin by pin number (not pin index!)
        ' This is needed for DE searching on multiple pins
        '
        ' PinNumbers might be repeated in mulitple components.
        ' I choose to have it just switch to the first pin number I find without
        ' checking component

        Dim bSearchSuccess As Boolean = False
        ' i is the grid row index, and PinNumber is compared against the pin number column of that
        ' row.
        Dim i As Integer
        Dim lCount As Long

        ' Once the tab switch below has run, it stays in place even if no pin matches or an
        ' exception occurs.
        Try
            ' An empty pin grid has no current row, so the method gives up before it changes the
            ' tab or the selection tracker.
            If dgPin.CurrentRowIndex < 0 Then
                Return False
            End If

            ' before we start, put us in the pin tab and reset the multiseltracker
            TabControl.SelectedIndex = 2
            ' Resetting the tracker before the cursor moves keeps an earlier multi-row selection
            ' from surviving into the new single-pin selection.
            m_MultiSel(2).Reset(2, AddressOf Me.SetSelectedRows)

            ' The row count comes from g_Pin, not from the grid, so the loop expects the grid to
            ' show exactly the rows that g_Pin holds.
            g_Pin.GetRowCount(lCount)

            ' A count of zero gives an upper bound of -1, so the loop body never runs and the
            ' method returns False.
            For i = 0 To CInt(lCount) - 1
                ' The first row whose pin number matches wins. For example, if two components both
                ' have pin 5 at rows 3 and 12, the cursor goes to row 3.
                If (ConvertToInteger(dgPin.Item(i, m_PinNumberColIdx)) = PinNumber) Then
                    ' Setting CurrentRowIndex moves the grid cursor, and that is the only
                    ' selection change made here.
                    dgPin.CurrentRowIndex = i
                    bSearchSuccess = True
                    Exit For
                End If

            Next i
            ' When the loop finds no match, bSearchSuccess keeps its initial False.
            Return (bSearchSuccess)

        Catch ex As Exception
            ' After the exception is shown, control falls through to the final Return False.
            DisplayException(ex)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' A SeqScanId that evaluates to a positive number is matched on the sequence scan column;
    ''' otherwise CompScanId is matched on the component scan column. Only the first pass uses
    ''' CompScanId. The component fallback always searches by SeqScanId.
    ''' </summary>
    Public Sub ChangeScanSelection(ByVal SeqScanId As String, ByVal CompScanId As String)
        Dim bFindResult As Boolean
        Dim colIndex As Integer
        Dim row As DataRow = Nothing
        Dim dt As DataTable
        Dim i As Integer
        Dim lCount As Long
        Dim szSql As String
        Try
            ' This flag decides whether the database fallback below runs, and the fallback reuses
            ' it for its own search.
            bFindResult = False
            ' g_Scan's row count is the loop bound, so the scan grid is expected to show the same
            ' rows.
            g_Scan.GetRowCount(lCount)
            If lCount > 0 Then
                ' The old highlight is cleared before searching, so at most one scan row stays
                ' selected.
                dgScan.UnSelect(dgScan.CurrentRowIndex)
                For i = 0 To CInt(lCount) - 1
                    ' Val gives 0 for an empty or non-numeric string. For example, Val("") = 0
                    ' selects the CompScanId branch, while Val("17") = 17 matches on the sequence
                    ' scan column.
                    If Val(SeqScanId) > 0 Then
                        ' Comparison is exact text, so the grid value and the argument must be
                        ' formatted the same way. For example, "17" does not match "017".
                        If ConvertToString(dgScan.Item(i, m_SeqScanIdColIdx)) = SeqScanId Then
                            dgScan.CurrentRowIndex = i
                            dgScan.Select(dgScan.CurrentRowIndex)
                            bFindResult = True
                            Exit For
                        End If
                    Else
                        If ConvertToString(dgScan.Item(i, m_ScanIdColIdx)) = CompScanId Then
                            dgScan.CurrentRowIndex = i
                            dgScan.Select(dgScan.CurrentRowIndex)
                            bFindResult = True
                            Exit For
                        End If
                    End If
                Next i
                ' The event is raised once, and only after a row has been selected.
                If bFindResult Then
                    RaiseEvent ScanUpdated()
                End If
            End If
            ' The fallback also runs when the scan grid is empty, because bFindResult is still
            ' False in that case.
            If Not bFindResult Then
                ' Finds which component in the current sequence owns the requested sequence scan.
                ' SeqScanId goes through ConvertToInteger before it is placed in the query text.
                szSql = "SELECT Components.CompNetId, ComponentScans.CompScanId FROM ComponentScans, Components " _
                        & "WHERE Components.CompNetId = ComponentScans.CompNetId " _
                        & "AND ComponentScans.SequenceScanId = " & ConvertToInteger(SeqScanId).ToString() _
                        & " AND Components.SeqID = " & g_Sequence.GetId()
                dt = New DataTable
                g_Scan.ExecuteQuery(szSql, dt)
                ' Only the first returned row is used, so the first component listed by the query
                ' is the one chosen.
                If dt.Rows.Count > 0 Then
                    g_Component.GetRowCount(lCount)
                    ' Walks the component grid rows looking for the owning component's CompNetId.
                    For i = 0 To CInt(lCount) - 1
                        ' The sequence's current row is read on every iteration and decides which
                        ' grid column holds the id to compare.
                        g_Sequence.GetCurrentDataRow(row)
                        If Not (row Is Nothing) Then
                            If ConvertToString(row("Type")) = "Components" Then
                                colIndex = m_CompIdColIdx
                            Else
                                colIndex = m_NetIdColIdx
                            End If
                        Else
                            colIndex = m_CompIdColIdx
                        End If
                        ' The row is cleared so that the next iteration reads the sequence's
                        ' current row afresh.
                        row = Nothing
                        ' CompNetId is converted to Long and then to text, so it compares as the
                        ' grid shows it. For example, 42 becomes "42".
                        If ConvertToString(dgComponent.Item(i, colIndex)) = ConvertToString(ConvertToLong(dt.Rows(0).Item("CompNetId"))) Then
                            dgComponent.CurrentRowIndex = i
                            dgComponent.Select(dgComponent.CurrentRowIndex)
                            ' Pending window messages are processed after the new component row is
                            ' selected and before ComponentUpdate is called.
                            Application.DoEvents()
                            ' After ComponentUpdate the scan grid is recounted and searched again,
                            ' so this call is expected to load the selected component's scans.
                            ComponentUpdate(0, #12:00:00 AM#, True, True, False)
                            bFindResult = True
                            Exit For
                        End If
                    Next i
                    If bFindResult Then
                        ' The count is read again because the scan list may have changed when the
                        ' component changed.
                        g_Scan.GetRowCount(lCount)
                        For i = 0 To CInt(lCount) - 1
                            ' This second pass matches only the sequence scan column, even when
                            ' the caller supplied a CompScanId.
                            If ConvertToString((dgScan.Item(i, m_SeqScanIdColIdx))) = SeqScanId Then
                                dgScan.UnSelect(dgScan.CurrentRowIndex)
                                dgScan.CurrentRowIndex = i
                                dgScan.Select(dgScan.CurrentRowIndex)
                                bFindResult = True
                                RaiseEvent ScanUpdated()
                                Exit For
                            End If
                            ' Each row that does not match resets the flag, and a match leaves the
                            ' loop before this line runs. The flag therefore ends True only if a
                            ' row matched.
                            bFindResult = False
                        Next i
                    End If
                End If
                ' The count is read once more so the default selection below reflects whatever
                ' scan list is now loaded.
                g_Scan.GetRowCount(lCount)
                If lCount > 0 Then
                    ' If nothing matched, the first scan row is selected so the grid still has a
                    ' selection.
                    If Not bFindResult Then
                        dgScan.CurrentRowIndex = 0
                        dgScan.Select(dgScan.CurrentRowIndex)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure is shown to the user, and the grids keep whatever state they had
            ' reached.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' SeqScanId &gt; 0 merges every component scan in that sequence scan; otherwise only the
    ''' single component scan CompScanId is merged. dtScanDateTime is used for looking up the scan
    ''' system and for status messages.
    ''' </summary>
    Public Sub MergeScan(ByVal dtScanDateTime As Date, ByVal SeqScanId As Long, ByVal CompScanId As Long)

        Dim dt1 As DataTable = Nothing
        Dim dtSeqExts As DataTable = Nothing
        Dim dtCompExts As DataTable = Nothing
        Dim dtPinExts As DataTable = Nothing
        Dim dtStimuli As DataTable = Nothing
        Dim dtScans As DataTable
        Dim drStimulus As DataRow
        Dim drScan As DataRow

        Dim lColCount As Integer
        Dim lVal As Long

        Dim szStimulusId As String
        Dim szErr As String
        Dim szSqlRanges As String
        Dim szSql As String

        Dim vArray() As Object

        Dim dtTimeStamp As Date

        Dim nScanSystem As Integer

        Dim nRet As Integer

        Try

            g_Scan.GetColumnCount(lColCount)
            ReDim vArray(lColCount - 1)

            ' Any answer other than Yes leaves the method before anything is queried or changed.
            szErr = "This will create merge signatures for all the components in current scan. " _
                    & "This may take several minutes. Are you sure?"
            If DisplayMessage(szErr, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Merge Scan") <> MsgBoxResult.Yes Then
                Return
            End If

            ' The scan system number picks the external processing path. A value of 0 or less
            ' skips that path even when g_External exists.
            nScanSystem = GetScanSystemNumber(dtScanDateTime, SeqScanId.ToString, CompScanId.ToString)

            ' With an external object present, the merge runs per stimulus. Without one, it runs
            ' once over all of the scan's component scans.
            If Not (g_External Is Nothing) Then

                ' If this is not positive, no merge work is done in this branch, and the method
                ' only reloads the scan at the end.
                If nScanSystem > 0 Then

                    ' Lists every stimulus that has signatures for components of the current
                    ' sequence. These come from all of the sequence's scans, not just the one
                    ' being merged.
                    szSqlRanges = "SELECT DISTINCT ComponentScans.StimulusId " _
                       & "FROM Components " _
                       & "INNER JOIN Pins ON Components.CompNetId = Pins.CompNetId " _
                       & "INNER JOIN Ranges ON Pins.PinId = Ranges.PinId " _
                       & "INNER JOIN ComponentScans ON Components.CompNetId = ComponentScans.CompNetId " _
                       & "INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId " _
                       & "AND Ranges.RangeId = Signatures.RangeId " _
                       & "WHERE Components.SeqId = " & g_Sequence.GetId()

                    g_Dorrovel.SetStatusMessage("Getting Scan Data")

                    dtStimuli = New DataTable
                    g_Scan.ExecuteQuery(szSqlRanges, dtStimuli)
                    If (dtStimuli Is Nothing) OrElse (dtStimuli.Rows.Count = 0) Then

                        DisplayMessage("There are no Stimuli, Merge can not be created.",
                                       MsgBoxStyle.OkOnly, "Merge All")
                        Return

                    Else

                        ' Each stimulus gets its own queries, merge pass, reload and external
                        ' merge, in that order.
                        For Each drStimulus In dtStimuli.Rows

                            szStimulusId = ConvertToString(drStimulus.Item("StimulusId"))

                            'This is a complete scan with new Merge Scan for ComponentScans
                            If SeqScanId > 0 Then

                                If g_External.GetMergeNoPrevious(nScanSystem) Then
                                    szSqlRanges = "SELECT Ranges.*, ScanDateTime, ComponentScans.StimulusId, Components.Name, Components.CompNetId, " _
                                        & "Grid, Reading, Waveform, Z1X, Z1Y, Z1Z, " _
                                        & "ComponentScans.CompStatus, " _
                                        & "Signatures.Status, PinNumber, ComponentScans.SequenceScanId, SequenceStimuli.StimulusName FROM Signatures, Components, Pins, " _
                                            & "Ranges, ComponentScans, SequenceStimuli WHERE Signatures.ScanId = ComponentScans.CompScanId AND " _
                                            & "Ranges.RangeId = Signatures.RangeId AND " _
                                            & "Pins.PinId = Ranges.PinId AND " _
                                            & "Components.CompNetId = Pins.CompNetId AND " _
                                            & "(ComponentScans.SequenceScanId = " & SeqScanId.ToString _
                                            & " AND (ComponentScans.MinMax = False)) AND " _
                                            & "Components.SeqId = " & g_Sequence.GetId() _
                                            & " AND ComponentScans.StimulusId = " & szStimulusId _
                                            & " AND ComponentScans.StimulusId = SequenceStimuli.StimulusId  " _
                                        & "ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                Else
                                    szSqlRanges = "SELECT Ranges.*, ScanDateTime, ComponentScans.StimulusId, Components.Name, Components.CompNetId, " _
                                        & "Grid, Reading, Waveform, Z1X, Z1Y, Z1Z, " _
                                        & "ComponentScans.CompStatus, " _
                                        & "Signatures.Status, PinNumber, ComponentScans.SequenceScanId, SequenceStimuli.StimulusName FROM Signatures, Components, Pins, " _
                                            & "Ranges, ComponentScans, SequenceStimuli WHERE Signatures.ScanId = ComponentScans.CompScanId AND " _
                                            & "Ranges.RangeId = Signatures.RangeId AND " _
                                            & "Pins.PinId = Ranges.PinId AND " _
                                            & "Components.CompNetId = Pins.CompNetId AND " _
                                            & "(ComponentScans.SequenceScanId = " & SeqScanId.ToString _
                                            & " OR (ComponentScans.MinMax = True)) AND " _
                                            & "Components.SeqId = " & g_Sequence.GetId() _
                                            & " AND ComponentScans.StimulusId = " & szStimulusId _
                                            & " AND ComponentScans.StimulusId = SequenceStimuli.StimulusId  " _
                                        & "ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                End If
                            Else
                                ' The component scan variants return Components.SeqId where the
                                ' sequence variants return SequenceScanId. The rest of the column
                                ' list is the same.
                                If g_External.GetMergeNoPrevious(nScanSystem) Then
                                    szSqlRanges = "SELECT Ranges.*, ScanDateTime, ComponentScans.StimulusId, Components.Name, Components.CompNetId, " _
                                        & "Grid, Reading, Waveform, Z1X, Z1Y, Z1Z, " _
                                        & "ComponentScans.CompStatus, " _
                                        & "Signatures.Status, PinNumber, Components.SeqId, SequenceStimuli.StimulusName FROM Signatures, Components, Pins, " _
                                            & "Ranges, ComponentScans, SequenceStimuli WHERE Signatures.ScanId = ComponentScans.CompScanId AND " _
                                            & "Ranges.RangeId = Signatures.RangeId AND " _
                                            & "Pins.PinId = Ranges.PinId AND " _
                                            & "Components.CompNetId = Pins.CompNetId AND " _
                                            & "(ComponentScans.CompScanId = " & CompScanId.ToString _
                                            & " AND (ComponentScans.MinMax = False)) AND " _
                                            & "Components.SeqId = " & g_Sequence.GetId() _
                                            & " AND ComponentScans.StimulusId = " & szStimulusId _
                                            & " AND ComponentScans.StimulusId = SequenceStimuli.StimulusId  " _
                                        & "ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                Else
                                    szSqlRanges = "SELECT Ranges.*, ScanDateTime, ComponentScans.StimulusId, Components.Name, Components.CompNetId, " _
                                        & "Grid, Reading, Waveform, Z1X, Z1Y, Z1Z, " _
                                        & "ComponentScans.CompStatus, " _
                                        & "Signatures.Status, PinNumber, Components.SeqId, SequenceStimuli.StimulusName FROM Signatures, Components, Pins, " _
                                            & "Ranges, ComponentScans, SequenceStimuli WHERE Signatures.ScanId = ComponentScans.CompScanId AND " _
                                            & "Ranges.RangeId = Signatures.RangeId AND " _
                                            & "Pins.PinId = Ranges.PinId AND " _
                                            & "Components.CompNetId = Pins.CompNetId AND " _
                                            & "(ComponentScans.CompScanId = " & CompScanId.ToString _
                                            & " OR (ComponentScans.MinMax = True)) AND " _
                                            & "Components.SeqId = " & g_Sequence.GetId() _
                                            & " AND ComponentScans.StimulusId = " & szStimulusId _
                                            & " AND ComponentScans.StimulusId = SequenceStimuli.StimulusId  " _
                                        & "ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                End If
                            End If

                            g_Dorrovel.SetStatusMessage("Getting Merge Data")

                            dt1 = New DataTable
                            ' dt1 stays alive until the end of this stimulus's pass, because it is
                            ' passed to the external merge and to MergeExternalScanSignatures.
                            g_Signature.ExecuteQuery(szSqlRanges, dt1)

                            If Not (g_External Is Nothing) Then

                                ' These external data queries filter on g_Component.GetId(), the
                                ' currently selected component, and not on the components found in
                                ' dt1.
                                If g_External.GetMergeNoPrevious(nScanSystem) Then
                                    szSql = "SELECT SequenceExternals.* FROM Signatures, Components, Pins, Ranges, ComponentScans, SequenceExternals WHERE " _
                                        & "Signatures.ScanId = ComponentScans.CompScanId AND " _
                                        & "Ranges.RangeId = Signatures.RangeId AND " _
                                        & "Pins.PinId = Ranges.PinId AND " _
                                        & "Components.SeqId = SequenceExternals.SeqId AND " _
                                        & "Components.CompNetId = Pins.CompNetId AND " _
                                        & "ComponentScans.StimulusId = " & szStimulusId _
                                        & " AND ((ComponentScans.MinMax = False) AND (ComponentScans.Compare = True)) AND " _
                                        & "ComponentScans.CompNetId = " & g_Component.GetId() _
                                        & " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                Else
                                    szSql = "SELECT SequenceExternals.* FROM Signatures, Components, Pins, Ranges, ComponentScans, SequenceExternals WHERE " _
                                        & "Signatures.ScanId = ComponentScans.CompScanId AND " _
                                        & "Ranges.RangeId = Signatures.RangeId AND " _
                                        & "Pins.PinId = Ranges.PinId AND " _
                                        & "Components.SeqId = SequenceExternals.SeqId AND " _
                                        & "Components.CompNetId = Pins.CompNetId AND " _
                                        & "ComponentScans.StimulusId = " & szStimulusId _
                                        & " AND ((ComponentScans.MinMax = True) OR (ComponentScans.Compare = True)) AND " _
                                        & "ComponentScans.CompNetId = " & g_Component.GetId() _
                                        & " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                End If

                                g_Dorrovel.SetStatusMessage("Getting Sequence External Data")

                                dtSeqExts = New DataTable
                                ' The sequence, component and pin external tables, together with
                                ' dt1, are the four inputs to g_External.MergeScan below.
                                g_SeqExternal.ExecuteQuery(szSql, dtSeqExts)

                                If g_External.GetMergeNoPrevious(nScanSystem) Then
                                    szSql = "SELECT ComponentExternals.* FROM Signatures, Components, Pins, Ranges, ComponentScans, ComponentExternals WHERE " _
                                        & "Signatures.ScanId = ComponentScans.CompScanId AND " _
                                        & "Ranges.RangeId = Signatures.RangeId AND " _
                                        & "Pins.PinId = Ranges.PinId AND " _
                                        & "Components.CompNetId = ComponentExternals.CompNetId AND " _
                                        & "Components.CompNetId = Pins.CompNetId AND " _
                                        & "ComponentScans.StimulusId = " & szStimulusId _
                                        & " AND ((ComponentScans.MinMax = False) AND (ComponentScans.Compare = True)) AND " _
                                        & "ComponentScans.CompNetId = " & g_Component.GetId() _
                                        & " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                Else
                                    szSql = "SELECT ComponentExternals.* FROM Signatures, Components, Pins, Ranges, ComponentScans, ComponentExternals WHERE " _
                                        & "Signatures.ScanId = ComponentScans.CompScanId AND " _
                                        & "Ranges.RangeId = Signatures.RangeId AND " _
                                        & "Pins.PinId = Ranges.PinId AND " _
                                        & "Components.CompNetId = ComponentExternals.CompNetId AND " _
                                        & "Components.CompNetId = Pins.CompNetId AND " _
                                        & "ComponentScans.StimulusId = " & szStimulusId _
                                        & " AND ((ComponentScans.MinMax = True) OR (ComponentScans.Compare = True)) AND " _
                                        & "ComponentScans.CompNetId = " & g_Component.GetId() _
                                        & " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                End If

                                g_Dorrovel.SetStatusMessage("Getting Component External Data")

                                dtCompExts = New DataTable
                                g_CompExternal.ExecuteQuery(szSql, dtCompExts)

                                If g_External.GetMergeNoPrevious(nScanSystem) Then
                                    szSql = "SELECT PinExternals.* FROM Signatures, Components, Pins, Ranges, ComponentScans, PinExternals WHERE " _
                                        & "Signatures.ScanId = ComponentScans.CompScanId AND " _
                                        & "Ranges.RangeId = Signatures.RangeId AND " _
                                        & "Pins.PinId = PinExternals.PinId AND " _
                                        & "Pins.PinId = Ranges.PinId AND " _
                                        & "Components.CompNetId = Pins.CompNetId AND " _
                                        & "ComponentScans.StimulusId = " & szStimulusId _
                                        & " AND ((ComponentScans.MinMax = False) AND (ComponentScans.Compare = True)) AND " _
                                        & "ComponentScans.CompNetId = " & g_Component.GetId() _
                                        & " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                Else
                                    szSql = "SELECT PinExternals.* FROM Signatures, Components, Pins, Ranges, ComponentScans, PinExternals WHERE " _
                                        & "Signatures.ScanId = ComponentScans.CompScanId AND " _
                                        & "Ranges.RangeId = Signatures.RangeId AND " _
                                        & "Pins.PinId = PinExternals.PinId AND " _
                                        & "Pins.PinId = Ranges.PinId AND " _
                                        & "Components.CompNetId = Pins.CompNetId AND " _
                                        & "ComponentScans.StimulusId = " & szStimulusId _
                                        & " AND ((ComponentScans.MinMax = True) OR (ComponentScans.Compare = True)) AND " _
                                        & "ComponentScans.CompNetId = " & g_Component.GetId() _
                                        & " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                End If

                                g_Dorrovel.SetStatusMessage("Getting Pin External Data")

                                dtPinExts = New DataTable
                                g_PinExternal.ExecuteQuery(szSql, dtPinExts)

                            End If

                            ' Unlike the signature query, this query returns only the scan's own
                            ' component scans for this stimulus, with no MinMax rows added.
                            If SeqScanId > 0 Then
                                szSql = "SELECT ComponentScans.*, Components.Name FROM ComponentScans INNER JOIN Components ON Components.CompNetId = ComponentScans.CompNetId " _
                                    & " WHERE ComponentScans.SequenceScanId = " & SeqScanId.ToString _
                                    & " AND ComponentScans.StimulusId = " & szStimulusId
                            Else
                                szSql = "SELECT ComponentScans.*, Components.Name FROM ComponentScans INNER JOIN Components ON Components.CompNetId = ComponentScans.CompNetId " _
                                    & " WHERE ComponentScans.CompScanId = " & CompScanId.ToString _
                                    & " AND ComponentScans.StimulusId = " & szStimulusId
                            End If

                            g_Dorrovel.SetStatusMessage("Getting Scan Data")

                            dtScans = New DataTable
                            g_Scan.ExecuteQuery(szSql, dtScans)

                            ' The timestamp is taken once per stimulus, so every min/max signature
                            ' saved in this pass shares the same time.
                            dtTimeStamp = Now

                            For Each drScan In dtScans.Rows

                                g_Dorrovel.SetStatusMessage("Updating Component Scan Data")
                                ' The Merged flag is set before the merge signature is built for
                                ' that row.
                                szSql = "UPDATE ComponentScans SET Merged = True WHERE CompScanId = " & ConvertToString(ConvertToLong(drScan.Item("CompScanId")))
                                g_Scan.ExecuteNonQuery(szSql, True)

                                ' The status line shows the scan time and the row's SerialNumber,
                                ' so the user can follow progress row by row.
                                g_Dorrovel.SetStatusMessage("Merging " & ConvertToString(dtScanDateTime) & " scan for " & ConvertToString(drScan.Item("SerialNumber")))
                                ' The external path passes True and the stimulus id. The plain
                                ' path at the later call passes False and an empty stimulus.
                                CreateMergeSignature(ConvertToLong(drScan.Item("CompNetId")), True, szStimulusId, ConvertToString(drScan.Item("Name")), True)

                                ' If the list is null or empty, this row is skipped and the loop
                                ' moves on to the next scan row.
                                If Not (m_MergeList Is Nothing) Then
                                    If m_MergeList.Count > 0 Then
                                        SaveMinMaxSignatures(ConvertToInteger(drScan.Item("CompNetId")), ConvertToLong(drScan.Item("StimulusId")), ConvertToLong(drScan.Item("SequenceScanId")), lVal, dtTimeStamp, ConvertToString(drScan.Item("Name")))
                                        g_Dorrovel.SetStatusMessage()
                                    End If
                                End If

                            Next

                            vArray = Nothing
                            g_Dorrovel.SetStatusMessage("Loading Scan")
                            ' Reloading inside the stimulus loop updates the grids after each
                            ' stimulus is merged, before the external merge for that stimulus
                            ' runs.
                            LoadScan()
                            RaiseEvent ComponentUpdated(False)

                            If Not (g_External Is Nothing) Then
                                If nScanSystem > 0 Then
                                    g_Dorrovel.SetStatusMessage("Merging External Scan")
                                    ' A nonzero return is shown using the external object's own
                                    ' error text.
                                    nRet = g_External.MergeScan(nScanSystem, dt1, dtSeqExts, dtCompExts, dtPinExts)
                                    If nRet <> 0 Then
                                        DisplayMessage(g_External.ErrorMessage(nScanSystem, nRet), MsgBoxStyle.OkOnly, "Merge Scan", True)
                                    End If
                                    ' This runs whether or not the external merge returned an
                                    ' error.
                                    MergeExternalScanSignatures(dt1)
                                End If
                            End If

                            ' The tables are cleared and disposed at the end of each stimulus; the
                            ' next iteration builds new ones.
                            dt1.Clear()
                            dt1.Dispose()

                            dtScans.Clear()
                            dtScans.Dispose()

                            dtSeqExts.Clear()
                            dtSeqExts.Dispose()

                            dtCompExts.Clear()
                            dtCompExts.Dispose()

                            dtPinExts.Clear()
                            dtPinExts.Dispose()

                        Next

                        dtStimuli.Clear()
                        dtStimuli.Dispose()

                    End If

                End If

            Else

                'This is a complete scan with new Merge Scan for ComponentScans
                If SeqScanId > 0 Then
                    ' Without an external object there is no stimulus filter, so all of the scan's
                    ' component scans are merged in one pass.
                    szSql = "SELECT ComponentScans.*, Components.Name FROM ComponentScans INNER JOIN Components ON Components.CompNetId = ComponentScans.CompNetId WHERE SequenceScanId = " & SeqScanId.ToString
                Else
                    szSql = "SELECT ComponentScans.*, Components.Name FROM ComponentScans INNER JOIN Components ON Components.CompNetId = ComponentScans.CompNetId WHERE CompScanId = " & CompScanId.ToString
                End If

                g_Dorrovel.SetStatusMessage("Getting Scan Data")

                dtScans = New DataTable
                g_Scan.ExecuteQuery(szSql, dtScans)

                dtTimeStamp = Now

                For Each drScan In dtScans.Rows

                    g_Dorrovel.SetStatusMessage("Updating Component Scan Data")
                    szSql = "UPDATE ComponentScans SET Merged = True WHERE CompScanId = " & ConvertToString(ConvertToLong(drScan.Item("CompScanId")))
                    g_Scan.ExecuteNonQuery(szSql, True)

                    g_Dorrovel.SetStatusMessage("Merging " & ConvertToString(dtScanDateTime) & " scan for " & ConvertToString(drScan.Item("SerialNumber")))
                    ' No stimulus is given here, in contrast to the per-stimulus external path.
                    CreateMergeSignature(ConvertToLong(drScan.Item("CompNetId")), False, "", ConvertToString(drScan.Item("Name")), True)

                    ' In this path, a null or empty list ends MergeScan immediately, at the first
                    ' scan row. The later reload and ComponentUpdated event are therefore not
                    ' reached.
                    If m_MergeList Is Nothing Then
                        Return
                    Else
                        If m_MergeList.Count <= 0 Then
                            Return
                        Else
                            ' The timestamp taken before the loop is shared by every row saved in
                            ' this pass.
                            SaveMinMaxSignatures(ConvertToInteger(drScan.Item("CompNetId")), ConvertToLong(drScan.Item("StimulusId")), ConvertToLong(drScan.Item("SequenceScanId")), lVal, dtTimeStamp, ConvertToString(drScan.Item("Name")))
                            g_Dorrovel.SetStatusMessage()
                        End If
                    End If

                Next

                vArray = Nothing

                dtScans.Clear()
                dtScans.Dispose()

                ' The plain path reloads here and again in the common step after the If block.
                LoadScan()
                RaiseEvent ComponentUpdated(False)

            End If

            ' Both paths end here, so the grids and listeners always see the merged result, except
            ' when the method returned early.
            g_Dorrovel.SetStatusMessage("Loading Scan")
            LoadScan()
            RaiseEvent ComponentUpdated(False)
            g_Dorrovel.SetStatusMessage()

        Catch ex As Exception
            ' An exception stops the remaining stimuli and rows. Component scans already marked
            ' Merged stay marked.
            DisplayException(ex)
        End Try

        ' The status line is cleared even after an exception, so no stale progress text remains.
        g_Dorrovel.SetStatusMessage()

    End Sub

#End Region

End Class
