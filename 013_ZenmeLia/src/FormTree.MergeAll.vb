Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports ZenmeLia.ModGlobal
Imports DorrovelAppDLL

Partial Public Class FormTree
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles the merge menu commands: the menu item's caption picks a whole-sequence merge (type
    ''' 2) or a current-component merge (type 3). The user must confirm, and a current scan row must
    ''' exist. A positive scan system number sends each stimulus through g_External.MergeScan
    ''' together with its SequenceExternals, ComponentExternals and PinExternals rows. Otherwise
    ''' each compared component scan is merged on its own through CreateMergeSignature and
    ''' SaveMinMaxSignatures. Both paths refresh the view through LoadScan, the ComponentUpdated
    ''' event and ClearTroublesheet.
    ''' </summary>
    Private Sub MergeAll(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Only a query runner over the ComponentScans table, keyed on CompScanId, used in the
        ' sequence path to count the reference scan times of each stimulus before anything is
        ' merged.
        Dim aComponent As ClsBase = Nothing
        Dim SQL As String
        Dim aDataTable As DataTable = Nothing
        Dim aSDataTable As DataTable = Nothing
        ' Receives the distinct ScanDateTime values of one stimulus; its row count is the number
        ' of references that is checked against MergeLimit.
        Dim ReferenceColumn As DataTable = Nothing
        Dim aRow As DataRow = Nothing
        ' Loop variable over component rows; its columns are read both by name and by position, so
        ' the column order of the SELECT that fills it matters.
        Dim MergeRow As DataRow = Nothing
        ' Component and stimulus rows that drive the per-component merges; the SELECT that fills
        ' it differs by path, as do its column positions.
        Dim CompRows As DataTable
        Dim RowCount As Integer
        ' Stimulus ids, filled in the first pass over the stimulus table and read back by the same
        ' index in the second pass, so both passes must walk the indices in the same order.
        Dim Stimuli() As String
        Dim Selected() As Integer
        Dim Count As Integer
        ' Largest number of distinct reference scan times that a single stimulus may have when the
        ' sequence is merged through the external system.
        Dim MergeLimit As Integer
        ' Result of GetScanSystemNumber; a value above zero selects the external merge path, and
        ' zero or less selects the plain per-component merge.
        Dim ExternalNumber As Integer
        Dim Question As String = ""
        ' The handler must be wired to a MenuItem: this cast runs before the Try, so any other
        ' sender raises an exception that DisplayException never sees.
        Dim aMenuItem As System.Windows.Forms.MenuItem = CType(sender, System.Windows.Forms.MenuItem)
        ' First holds the ScanDateTime of the current row for the scan system lookup. Before the
        ' saves begin it is set to Now, so every signature saved in one batch carries the same
        ' timestamp.
        Dim DateToUpdate As Date
        ' These three tables are filled only on the external path and are handed to MergeScan
        ' together with the signature rows.
        Dim SeqExternals As DataTable
        Dim CompExternals As DataTable
        Dim PinExternals As DataTable
        ' Return code of MergeScan; any value other than zero is turned into text by
        ' g_External.ErrorMessage and shown to the user.
        Dim nMergeResult As Integer

        Try
            ' The wait cursor covers the whole merge; the Finally block puts back the default
            ' cursor.
            g_Dorrovel.Cursor = System.Windows.Forms.Cursors.WaitCursor
            CompRows = Nothing
            ReferenceColumn = Nothing
            SeqExternals = Nothing
            CompExternals = Nothing
            PinExternals = Nothing
            ' If the caption contains neither phrase, type stays 0 and Question stays empty. The
            ' prompt is still shown, but no Case below matches and nothing is merged.
            Dim type As Integer
            Question = ""
            aMenuItem = CType(sender, System.Windows.Forms.MenuItem)
            ' InStr returns the 1-based position of the phrase, or 0 when it is absent, and any
            ' non-zero result counts as True. "Component/Net" is tested first, so a caption that
            ' holds both phrases runs the component merge.
            If InStr(aMenuItem.Text, "Component/Net") Then
                Question = "This will create a merge signature for the current Component. Are you sure?"
                type = 3
            ElseIf InStr(aMenuItem.Text, "Sequence") Then
                Question = "This will create merge signatures for all the components in the current Sequence. Are you sure?"
                type = 2
            End If

            ' Answering No leaves before any query or merge, so declining the prompt changes no
            ' data.
            If DisplayMessage(Question, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Update Reference Column", False) = vbNo Then Exit Sub
            If g_Scan Is Nothing Then Exit Sub
            ' GetCurrentDataRow is expected to set aRow to the selected scan row. If it leaves
            ' aRow Nothing, the handler returns, because both branches need values from that row.
            g_Scan.GetCurrentDataRow(aRow)
            If aRow Is Nothing Then Exit Sub
            ' This scan date is used only to find the scan system number; the saves later in the
            ' method use Now instead.
            DateToUpdate = ConvertToDate(aRow("ScanDateTime"))
            Select Case type
                Case 2
                    g_Dorrovel.SetStatusMessage("Merging Sequence...", False)
                    ' The sequence merge looks up the scan system from the current row's
                    ' SequenceScanId and CompScanId, passed as strings.
                    ExternalNumber = GetScanSystemNumber(DateToUpdate, ConvertToString(aRow("SequenceScanId")), ConvertToString(aRow("CompScanId")))

                    ' Lists every component and stimulus pair in the current sequence whose scan
                    ' is flagged Compare. Later code reads column 0 as CompNetId and column 1 as
                    ' StimulusId by position, so the column order must stay as it is.
                    SQL = "SELECT Components.CompNetId, ComponentScans.StimulusId, ComponentScans.SequenceScanId, Components.Name, ComponentScans.CompStatus" & _
                          " FROM Components, ComponentScans" & _
                          " WHERE Components.CompNetId = ComponentScans.CompNetId" & _
                          " AND SeqId = " & g_Sequence.GetId & _
                          " AND ComponentScans.Compare = True"

                    CompRows = New DataTable
                    g_Component.ExecuteQuery(SQL, CompRows)
                    ' The check must hold and rows must exist before either the external or the
                    ' plain path runs; with no compared scans in the sequence the menu choice does
                    ' nothing apart from the prompt and status text.
                    If Not CompRows Is Nothing Then
                        If CompRows.Rows.Count > 0 Then

                            ' A positive scan system number sends the sequence through the
                            ' external system one stimulus at a time. When g_External has not been
                            ' set, the empty branch below skips the merge.
                            If ExternalNumber > 0 Then
                                If g_External Is Nothing Then
                                Else
                                    ' Finds each stimulus that has at least one signature in the
                                    ' sequence. The signature must sit on a range of a pin of the
                                    ' same component the scan belongs to, because the last join
                                    ' matches both ScanId and RangeId.
                                    SQL = "SELECT DISTINCT ComponentScans.StimulusId" & _
                                          " FROM Components INNER JOIN" & _
                                          " Pins ON Components.CompNetId = Pins.CompNetId INNER JOIN" & _
                                          " Ranges ON Pins.PinId = Ranges.PinId INNER JOIN" & _
                                          " ComponentScans ON Components.CompNetId = ComponentScans.CompNetId INNER JOIN" & _
                                          " Signatures ON ComponentScans.CompScanId = Signatures.ScanId AND Ranges.RangeId = Signatures.RangeId" & _
                                          " WHERE Components.SeqId = " & g_Sequence.GetId
                                    aSDataTable = New DataTable
                                    g_Scan.ExecuteQuery(SQL, aSDataTable)
                                    ' With zero stimulus rows, RowCount is 0, both loops below run
                                    ' no iterations, and nothing is merged.
                                    If aSDataTable Is Nothing Then
                                        DisplayMessage("There are no Stimuli, Merge can not be created.", MsgBoxStyle.OkOnly, "Merge All", False)
                                        Exit Sub
                                    End If
                                    RowCount = aSDataTable.Rows.Count
                                    ' ReDim takes the upper bound, so RowCount elements plus one
                                    ' are made. With 3 stimuli, Stimuli has indices 0 to 3, only 0
                                    ' to 2 are filled, and only those are read.
                                    ReDim Stimuli(RowCount)
                                    ReDim Selected(RowCount)

                                    'put names in array
                                    Count = 0
                                    aComponent = New ClsBase(gDatabaseObject, "ComponentScans", "CompScanId")
                                    ' The limit is read once for this scan system and applies to
                                    ' every stimulus in the validation pass that follows.
                                    MergeLimit = g_External.GetMergeLimit(ExternalNumber)

                                    ' First pass: check every stimulus against the limit before
                                    ' merging any of them. One stimulus over the limit stops the
                                    ' whole sequence merge before any signature is written.
                                    For Each aRow In aSDataTable.Rows
                                        Stimuli(Count) = ConvertToString(aRow("StimulusId"))

                                        ' Each distinct ScanDateTime among the compared scans of
                                        ' this stimulus in the sequence counts as one reference.
                                        SQL = "SELECT DISTINCT ComponentScans.ScanDateTime" & _
                                              " FROM ComponentScans INNER JOIN" & _
                                              " Components ON Components.CompNetId = ComponentScans.CompNetId" & _
                                              " WHERE ComponentScans.StimulusId = '" & Stimuli(Count) & "'" & _
                                              " AND ComponentScans.Compare = True" & _
                                              " AND Components.SeqId = " & g_Sequence.GetId
                                        ReferenceColumn = New DataTable
                                        aComponent.ExecuteQuery(SQL, ReferenceColumn)
                                        ' The comparison is strict. With MergeLimit 4, four
                                        ' distinct scan times pass, while five show "There are 5
                                        ' references selected for Stimulus ... The limit is 4" and
                                        ' end the handler.
                                        If ReferenceColumn.Rows.Count > MergeLimit Then
                                            DisplayMessage("There are " & CStr(ReferenceColumn.Rows.Count) & " references selected for Stimulus '" & Stimuli(Count) & "'. The limit is " & MergeLimit.ToString & ". Merge can not be created. Enable fewer references.", MsgBoxStyle.OkOnly, "Merge All", False)
                                            Exit Sub
                                        End If
                                        ' A new table is made for each stimulus, so each one is
                                        ' released once it has been counted.
                                        ReferenceColumn.Dispose()
                                        Count = Count + 1
                                    Next
                                    ' The query runner is no longer needed once every stimulus has
                                    ' passed the check.
                                    aComponent.Dispose(True, False)
                                    aComponent = Nothing
                                    'do it
                                    For Count = 0 To RowCount - 1

                                        ' When GetMergeNoPrevious is true, only compared scans
                                        ' that are not min/max rows are taken. Otherwise, min/max
                                        ' rows join any compared scan. Sorting MinMax ascending
                                        ' puts the ordinary scans first, then orders by scan time,
                                        ' grid, stimulus, component and pin order.
                                        If g_External.GetMergeNoPrevious(ExternalNumber) Then
                                            SQL = "SELECT Ranges.*, ScanDateTime, ComponentScans.StimulusId, Components.CompNetId, Grid, Reading, Waveform, Z1X, Z1Y, Z1Z, ComponentScans.CompStatus, ComponentScans.SequenceScanId, Signatures.Status, ComponentScans.CompNetId, Pins.CompNetId, PinNumber, SequenceStimuli.StimulusName" & _
                                                  " FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN" & _
                                                  " Pins ON Pins.PinId = Ranges.PinId INNER JOIN" & _
                                                  " Components ON Components.CompNetId = Pins.CompNetId INNER JOIN" & _
                                                  " ComponentScans ON ComponentScans.CompNetId = Components.CompNetId " & _
                                                  " AND ComponentScans.CompScanId = Signatures.ScanId INNER JOIN" & _
                                                  " SequenceStimuli ON SequenceStimuli.StimulusId = ComponentScans.StimulusId" & _
                                                  " WHERE ComponentScans.StimulusId = " & Stimuli(Count) & _
                                                  " AND Components.SeqId = " & g_Sequence.GetId & _
                                                  " AND ((ComponentScans.MinMax = False) AND (ComponentScans.Compare = True))" & _
                                                  " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                        Else
                                            ' Same column list and ordering as the branch above,
                                            ' but MinMax rows are kept as well, so earlier merge
                                            ' results take part in this merge.
                                            SQL = "SELECT Ranges.*, ScanDateTime, ComponentScans.StimulusId, Components.CompNetId, Grid, Reading, Waveform, Z1X, Z1Y, Z1Z, ComponentScans.CompStatus, ComponentScans.SequenceScanId, Signatures.Status, ComponentScans.CompNetId, Pins.CompNetId, PinNumber, SequenceStimuli.StimulusName" & _
                                                  " FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN" & _
                                                  " Pins ON Pins.PinId = Ranges.PinId INNER JOIN" & _
                                                  " Components ON Components.CompNetId = Pins.CompNetId INNER JOIN" & _
                                                  " ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & _
                                                  " AND ComponentScans.CompScanId = Signatures.ScanId INNER JOIN" & _
                                                  " SequenceStimuli ON SequenceStimuli.StimulusId = ComponentScans.StimulusId" & _
                                                  " WHERE ComponentScans.StimulusId = " & Stimuli(Count) & _
                                                  " AND Components.SeqId = " & g_Sequence.GetId & _
                                                  " AND ((ComponentScans.MinMax = True) OR (ComponentScans.Compare = True))" & _
                                                  " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                        End If
                                        aDataTable = New DataTable
                                        ' These signature rows are the data MergeScan and
                                        ' MergeExternalScanSignatures work on for this stimulus.
                                        g_Signature.ExecuteQuery(SQL, aDataTable)

                                        If aDataTable Is Nothing Then
                                        Else
                                            ' A stimulus with no matching signature rows is
                                            ' skipped; its empty table is still cleared and
                                            ' disposed at the end of the iteration.
                                            If aDataTable.Rows.Count <= 0 Then
                                            Else

                                                If g_External Is Nothing Then
                                                Else
                                                    If g_External.GetMergeNoPrevious(ExternalNumber) Then
                                                        ' Uses the same joins and filter as the signature
                                                        ' query, with no DISTINCT. Each signature row
                                                        ' repeats the matching SequenceExternals row: 40
                                                        ' signature rows and one settings row for this scan
                                                        ' system give 40 rows.
                                                        SQL = "SELECT SequenceExternals.*" & _
                                                              " FROM Signatures INNER JOIN" & _
                                                              " Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN" & _
                                                              " Pins ON Pins.PinId = Ranges.PinId INNER JOIN" & _
                                                              " Components ON Components.CompNetId = Pins.CompNetId INNER JOIN" & _
                                                              " ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & _
                                                              " AND ComponentScans.CompScanId = Signatures.ScanId INNER JOIN" & _
                                                              " SequenceExternals ON SequenceExternals.SeqId = Components.SeqId" & _
                                                              " WHERE ComponentScans.StimulusId = " & Stimuli(Count) & _
                                                              " AND Components.SeqId = " & g_Sequence.GetId & _
                                                              " AND SequenceExternals.ExternalNumber = " & ExternalNumber.ToString & _
                                                              " AND ((ComponentScans.MinMax = False) AND (ComponentScans.Compare = True))" & _
                                                              " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                                    Else
                                                        ' Matches the MinMax-inclusive signature query, so
                                                        ' the settings rows cover the same signature set
                                                        ' MergeScan receives.
                                                        SQL = "SELECT SequenceExternals.*" & _
                                                              " FROM Signatures INNER JOIN" & _
                                                              " Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN" & _
                                                              " Pins ON Pins.PinId = Ranges.PinId INNER JOIN" & _
                                                              " Components ON Components.CompNetId = Pins.CompNetId INNER JOIN" & _
                                                              " ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & _
                                                              " AND ComponentScans.CompScanId = Signatures.ScanId INNER JOIN" & _
                                                              " SequenceExternals ON SequenceExternals.SeqId = Components.SeqId" & _
                                                              " WHERE ComponentScans.StimulusId = " & Stimuli(Count) & _
                                                              " AND Components.SeqId = " & g_Sequence.GetId & _
                                                              " AND SequenceExternals.ExternalNumber = " & ExternalNumber.ToString & _
                                                              " AND ((ComponentScans.MinMax = True) OR (ComponentScans.Compare = True))" & _
                                                              " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                                    End If
                                                    SeqExternals = New DataTable
                                                    g_SeqExternal.ExecuteQuery(SQL, SeqExternals)

                                                    If g_External.GetMergeNoPrevious(ExternalNumber) Then
                                                        ' Component-level settings for this scan system,
                                                        ' joined per signature row in the same way, so a
                                                        ' component appears once for each of its matching
                                                        ' signatures.
                                                        SQL = "SELECT ComponentExternals.*" & _
                                                              " FROM Signatures INNER JOIN" & _
                                                              " Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN" & _
                                                              " Pins ON Pins.PinId = Ranges.PinId INNER JOIN" & _
                                                              " Components ON Components.CompNetId = Pins.CompNetId INNER JOIN" & _
                                                              " ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & _
                                                              " AND ComponentScans.CompScanId = Signatures.ScanId INNER JOIN" & _
                                                              " ComponentExternals ON ComponentExternals.CompNetId = Components.CompNetId" & _
                                                              " WHERE ComponentScans.StimulusId = " & Stimuli(Count) & _
                                                              " AND Components.SeqId = " & g_Sequence.GetId & _
                                                              " AND ComponentExternals.ExternalNumber = " & ExternalNumber.ToString & _
                                                              " AND ((ComponentScans.MinMax = False) AND (ComponentScans.Compare = True))" & _
                                                              " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                                    Else
                                                        ' MinMax-inclusive form of the component settings
                                                        ' query, kept in step with the signature query
                                                        ' chosen above.
                                                        SQL = "SELECT ComponentExternals.*" & _
                                                              " FROM Signatures INNER JOIN" & _
                                                              " Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN" & _
                                                              " Pins ON Pins.PinId = Ranges.PinId INNER JOIN" & _
                                                              " Components ON Components.CompNetId = Pins.CompNetId INNER JOIN" & _
                                                              " ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & _
                                                              " AND ComponentScans.CompScanId = Signatures.ScanId INNER JOIN" & _
                                                              " ComponentExternals ON ComponentExternals.CompNetId = Components.CompNetId" & _
                                                              " WHERE ComponentScans.StimulusId = " & Stimuli(Count) & _
                                                              " AND Components.SeqId = " & g_Sequence.GetId & _
                                                              " AND ComponentExternals.ExternalNumber = " & ExternalNumber.ToString & _
                                                              " AND ((ComponentScans.MinMax = True) OR (ComponentScans.Compare = True))" & _
                                                              " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                                    End If
                                                    CompExternals = New DataTable
                                                    g_CompExternal.ExecuteQuery(SQL, CompExternals)

                                                    If g_External.GetMergeNoPrevious(ExternalNumber) Then
                                                        ' Pin-level settings, joined on PinId, for every pin
                                                        ' that carries a matching signature under this scan
                                                        ' system.
                                                        SQL = "SELECT PinExternals.*" & _
                                                              " FROM Signatures INNER JOIN" & _
                                                              " Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN" & _
                                                              " Pins ON Pins.PinId = Ranges.PinId INNER JOIN" & _
                                                              " Components ON Components.CompNetId = Pins.CompNetId INNER JOIN" & _
                                                              " ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & _
                                                              " AND ComponentScans.CompScanId = Signatures.ScanId INNER JOIN" & _
                                                              " PinExternals ON PinExternals.PinId = Pins.PinId" & _
                                                              " WHERE ComponentScans.StimulusId = " & Stimuli(Count) & _
                                                              " AND Components.SeqId = " & g_Sequence.GetId & _
                                                              " AND PinExternals.ExternalNumber = " & ExternalNumber.ToString & _
                                                              " AND ((ComponentScans.MinMax = False) AND (ComponentScans.Compare = True))" & _
                                                              " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                                    Else
                                                        ' MinMax-inclusive form of the pin settings query,
                                                        ' kept in step with the signature query chosen
                                                        ' above.
                                                        SQL = "SELECT PinExternals.*" & _
                                                              " FROM Signatures INNER JOIN" & _
                                                              " Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN" & _
                                                              " Pins ON Pins.PinId = Ranges.PinId INNER JOIN" & _
                                                              " Components ON Components.CompNetId = Pins.CompNetId INNER JOIN" & _
                                                              " ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & _
                                                              " AND ComponentScans.CompScanId = Signatures.ScanId INNER JOIN" & _
                                                              " PinExternals ON PinExternals.PinId = Pins.PinId" & _
                                                              " WHERE ComponentScans.StimulusId = " & Stimuli(Count) & _
                                                              " AND Components.SeqId = " & g_Sequence.GetId & _
                                                              " AND PinExternals.ExternalNumber = " & ExternalNumber.ToString & _
                                                              " AND ((ComponentScans.MinMax = True) OR (ComponentScans.Compare = True))" & _
                                                              " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                                    End If
                                                    PinExternals = New DataTable
                                                    g_PinExternal.ExecuteQuery(SQL, PinExternals)
                                                End If
                                                ' One timestamp for every min/max signature saved
                                                ' during this stimulus pass.
                                                DateToUpdate = Now


                                                ' Walks every component and stimulus pair of the
                                                ' sequence, not just the current stimulus. Say
                                                ' components A and B each have stimuli 1 and 2: in
                                                ' the pass for stimulus 1, CreateMergeSignature runs
                                                ' four times, but only the two rows whose StimulusId
                                                ' is 1 are saved.
                                                For Each MergeRow In CompRows.Rows
                                                    g_Dorrovel.SetStatusMessage("Merging " & ConvertToString(MergeRow("Name")), False)
                                                    ' Column 0 is CompNetId. The True flag comes with
                                                    ' the current stimulus id, and the result is read
                                                    ' from m_MergeList afterwards.
                                                    CreateMergeSignature(ConvertToInteger(MergeRow(0)), True, Stimuli(Count), ConvertToString(MergeRow("Name")), False)
                                                    If Not m_MergeList Is Nothing Then
                                                        If m_MergeList.Count > 0 Then
                                                            ' Column 1 is StimulusId, compared as a string with
                                                            ' the stimulus of this pass, so a merge is saved
                                                            ' only against its own stimulus.
                                                            If ConvertToString(MergeRow(1)) = Stimuli(Count) Then
                                                                ' The fourth argument is always 0 in this method,
                                                                ' and DateToUpdate gives the shared timestamp.
                                                                SaveMinMaxSignatures(ConvertToInteger(MergeRow("CompNetId")), ConvertToLong(MergeRow("StimulusId")), _
                                                                                ConvertToLong(MergeRow("SequenceScanId")), 0, DateToUpdate, ConvertToString(MergeRow("Name")))
                                                            End If
                                                            ' A non-empty list is cleared after each component,
                                                            ' even when its stimulus did not match, so the next
                                                            ' CreateMergeSignature starts from Nothing; an empty
                                                            ' list is left as it is.
                                                            m_MergeList = Nothing

                                                        End If
                                                    End If
                                                Next
                                                g_Dorrovel.SetStatusMessage("Building Sequence Merge...", False)
                                                ' The external system gets this stimulus's signature
                                                ' rows and the three settings tables, all filtered
                                                ' the same way.
                                                nMergeResult = g_External.MergeScan(ExternalNumber, aDataTable, SeqExternals, CompExternals, PinExternals)
                                                ' A non-zero code is reported, but the method goes
                                                ' on to MergeExternalScanSignatures and the refresh
                                                ' anyway.
                                                If nMergeResult <> 0 Then
                                                    DisplayMessage(g_External.ErrorMessage(ExternalNumber, nMergeResult), MsgBoxStyle.OkOnly, "Merge Scan", True)
                                                End If

                                                ' Gets the same signature table that MergeScan just
                                                ' received.
                                                MergeExternalScanSignatures(aDataTable)
                                                ' The view is reloaded and listeners are notified
                                                ' after every stimulus, not once at the end of the
                                                ' sequence.
                                                LoadScan()
                                                RaiseEvent ComponentUpdated(False)
                                                g_Dorrovel.ClearTroublesheet()

                                                ' All three tables are always set in this branch,
                                                ' since g_External was found to be set above, so
                                                ' they can be cleared and disposed without a Nothing
                                                ' check.
                                                PinExternals.Clear()
                                                PinExternals.Dispose()
                                                CompExternals.Clear()
                                                CompExternals.Dispose()
                                                SeqExternals.Clear()
                                                SeqExternals.Dispose()
                                            End If
                                        End If
                                        ' Runs whether or not rows were found, so each stimulus
                                        ' pass releases the table it made.
                                        aDataTable.Clear()
                                        aDataTable.Dispose()
                                    Next

                                End If

                            Else

                                ' Plain path, used when there is no external system: one row for
                                ' each distinct component and stimulus scan that is flagged
                                ' Compare, with CompNetId at position 0.
                                SQL = "SELECT DISTINCT Components.CompNetId, StimulusId, Components.Name, ComponentScans.CompStatus, ComponentScans.SequenceScanId, ComponentScans.CompScanId" & _
                                      " FROM ComponentScans INNER JOIN" & _
                                      " Components ON Components.CompNetId = ComponentScans.CompNetId" & _
                                      " WHERE Components.SeqId = " & g_Sequence.GetId & _
                                      " AND ComponentScans.Compare = True"
                                CompRows = New DataTable
                                g_Component.ExecuteQuery(SQL, CompRows)
                                ' With no rows, nothing is merged and the view is not refreshed,
                                ' but the table is still released below.
                                If CompRows.Rows.Count > 0 Then
                                    ' One timestamp shared by every min/max signature saved in
                                    ' this plain sequence merge.
                                    DateToUpdate = Now

                                    For Each aRow In CompRows.Rows
                                        g_Dorrovel.SetStatusMessage("Merging " & ConvertToString(aRow("Name")), False)
                                        ' False with an empty stimulus asks for a merge that is
                                        ' not tied to one stimulus; each row is still saved under
                                        ' its own StimulusId.
                                        CreateMergeSignature(ConvertToInteger(aRow(0)), False, "", ConvertToString(aRow("Name")), False)
                                        If Not m_MergeList Is Nothing Then
                                            If m_MergeList.Count > 0 Then

                                                ' Saved only when the merge produced entries. An
                                                ' empty or Nothing list skips the component and goes
                                                ' on to the next row.
                                                SaveMinMaxSignatures(ConvertToInteger(aRow("CompNetId")), ConvertToLong(aRow("StimulusId")), _
                                                                                   ConvertToLong(aRow("SequenceScanId")), 0, DateToUpdate, ConvertToString(aRow("Name")))

                                                ' Cleared so the next component's result is not
                                                ' mixed with this one.
                                                m_MergeList = Nothing
                                            End If
                                        End If
                                    Next
                                    ' The plain path refreshes once after all components, whereas
                                    ' the external path refreshes after each stimulus.
                                    LoadScan()
                                    RaiseEvent ComponentUpdated(False)
                                    g_Dorrovel.ClearTroublesheet()
                                End If
                                CompRows.Clear()
                                CompRows.Dispose()
                            End If

                        End If
                    End If


                Case 3
                    g_Dorrovel.SetStatusMessage("Merging Component...", False)
                    ' The component merge passes "0" where the sequence path passes the
                    ' SequenceScanId, and the current component's id where it passes the
                    ' CompScanId.
                    ExternalNumber = GetScanSystemNumber(DateToUpdate, "0", g_Component.GetId)
                    ' And evaluates both operands, but neither has side effects, so this only
                    ' requires a set g_External and a positive scan system number together;
                    ' otherwise the plain component path in the Else runs.
                    If Not g_External Is Nothing And ExternalNumber > 0 Then
                        ' Stimuli that have at least one signature on a range of this component's
                        ' pins, with the scan and the signature matched through ScanId and
                        ' RangeId.
                        SQL = "SELECT DISTINCT ComponentScans.StimulusId" & _
                                " FROM Components INNER JOIN" & _
                                " Pins ON Components.CompNetId = Pins.CompNetId INNER JOIN" & _
                                " Ranges ON Pins.PinId = Ranges.PinId INNER JOIN" & _
                                " ComponentScans ON Components.CompNetId = ComponentScans.CompNetId INNER JOIN" & _
                                " Signatures ON ComponentScans.CompScanId = Signatures.ScanId AND Ranges.RangeId = Signatures.RangeId" & _
                                " WHERE ComponentScans.CompNetId = " & g_Component.GetId
                        Dim aSDataTable1 As DataTable = New DataTable
                        g_Scan.ExecuteQuery(SQL, aSDataTable1)
                        ' With zero rows the loop below does not run, so no merge is made and the
                        ' view is not refreshed.
                        If aSDataTable1 Is Nothing Then
                            DisplayMessage("There are no Stimuli, Merge can not be created.", MsgBoxStyle.OkOnly, "Merge All", False)
                            Exit Sub
                        End If
                        ' Each stimulus of the component is merged and sent to the external system
                        ' on its own, one after another.
                        For Each aRow In aSDataTable1.Rows
                            Dim Stimulus As String
                            Stimulus = ConvertToString(aRow("StimulusId"))


                            ' GetMergeNoPrevious chooses between ordinary compared scans only and
                            ' the set that also takes min/max rows, just as in the sequence path,
                            ' but here the rows are limited to the current component.
                            If g_External.GetMergeNoPrevious(ExternalNumber) Then
                                SQL = "SELECT Ranges.*, ScanDateTime, ComponentScans.StimulusId, Components.CompNetId, Grid, Reading, Waveform, Z1X, Z1Y, Z1Z, ComponentScans.CompStatus, ComponentScans.SequenceScanId, Signatures.Status, ComponentScans.CompNetId, Pins.CompNetId, PinNumber, SequenceStimuli.StimulusName" & _
                                        " FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN" & _
                                        " Pins ON Pins.PinId = Ranges.PinId INNER JOIN" & _
                                        " Components ON Components.CompNetId = Pins.CompNetId INNER JOIN" & _
                                        " ComponentScans ON ComponentScans.CompNetId = Components.CompNetId " & _
                                        " AND ComponentScans.CompScanId = Signatures.ScanId INNER JOIN" & _
                                        " SequenceStimuli ON SequenceStimuli.StimulusId = ComponentScans.StimulusId" & _
                                        " WHERE ComponentScans.StimulusId = " & Stimulus & _
                                        " AND Components.CompNetId = " & g_Component.GetId & _
                                        " AND ((ComponentScans.MinMax = False) AND (ComponentScans.Compare = True))" & _
                                        " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                            Else
                                ' MinMax-inclusive signature query for the component, with the
                                ' same ordering as the form above.
                                SQL = "SELECT Ranges.*, ScanDateTime, ComponentScans.StimulusId, Components.CompNetId, Grid, Reading, Waveform, Z1X, Z1Y, Z1Z, ComponentScans.CompStatus, ComponentScans.SequenceScanId, Signatures.Status, ComponentScans.CompNetId, Pins.CompNetId, PinNumber, SequenceStimuli.StimulusName" & _
                                    " FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN" & _
                                    " Pins ON Pins.PinId = Ranges.PinId INNER JOIN" & _
                                    " Components ON Components.CompNetId = Pins.CompNetId INNER JOIN" & _
                                    " ComponentScans ON ComponentScans.CompNetId = Components.CompNetId " & _
                                    " AND ComponentScans.CompScanId = Signatures.ScanId INNER JOIN" & _
                                    " SequenceStimuli ON SequenceStimuli.StimulusId = ComponentScans.StimulusId" & _
                                    " WHERE ComponentScans.StimulusId = " & Stimulus & _
                                    " AND Components.CompNetId = " & g_Component.GetId & _
                                    " AND ((ComponentScans.MinMax = TRUE) OR (ComponentScans.Compare = True))" & _
                                    " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                            End If
                            aDataTable = New DataTable
                            ' These rows are both the input to MergeScan and the input to
                            ' MergeExternalScanSignatures for this stimulus.
                            g_Signature.ExecuteQuery(SQL, aDataTable)

                            If aDataTable Is Nothing Then
                            Else
                                ' Without signature rows for this stimulus, nothing is merged, but
                                ' the refresh after the inner block still runs.
                                If aDataTable.Rows.Count <= 0 Then
                                Else
                                    If g_External Is Nothing Then
                                    Else

                                        If g_External.GetMergeNoPrevious(ExternalNumber) Then
                                            ' One row per matching signature row, for this
                                            ' component's sequence and this scan system.
                                            SQL = "SELECT SequenceExternals.*" & _
                                                  " FROM Signatures INNER JOIN" & _
                                                  " Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN" & _
                                                  " Pins ON Pins.PinId = Ranges.PinId INNER JOIN" & _
                                                  " Components ON Components.CompNetId = Pins.CompNetId INNER JOIN" & _
                                                  " ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & _
                                                  " AND ComponentScans.CompScanId = Signatures.ScanId INNER JOIN" & _
                                                  " SequenceExternals ON SequenceExternals.SeqId = Components.SeqId" & _
                                                  " WHERE ComponentScans.StimulusId = " & Stimulus & _
                                                  " AND Components.CompNetId = " & g_Component.GetId & _
                                                  " AND SequenceExternals.ExternalNumber = " & ExternalNumber.ToString & _
                                                  " AND ((ComponentScans.MinMax = False) AND (ComponentScans.Compare = True))" & _
                                                " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                        Else
                                            ' MinMax-inclusive form, so it matches the signature
                                            ' set chosen above.
                                            SQL = "SELECT SequenceExternals.*" & _
                                                   " FROM Signatures INNER JOIN" & _
                                                   " Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN" & _
                                                   " Pins ON Pins.PinId = Ranges.PinId INNER JOIN" & _
                                                   " Components ON Components.CompNetId = Pins.CompNetId INNER JOIN" & _
                                                   " ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & _
                                                   " AND ComponentScans.CompScanId = Signatures.ScanId INNER JOIN" & _
                                                   " SequenceExternals ON SequenceExternals.SeqId = Components.SeqId" & _
                                                   " WHERE ComponentScans.StimulusId = " & Stimulus & _
                                                   " AND Components.CompNetId = " & g_Component.GetId & _
                                                   " AND SequenceExternals.ExternalNumber = " & ExternalNumber.ToString & _
                                                   " AND ((ComponentScans.MinMax = True) OR (ComponentScans.Compare = True))" & _
                                                 " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                        End If
                                        SeqExternals = New DataTable
                                        g_SeqExternal.ExecuteQuery(SQL, SeqExternals)

                                        If g_External.GetMergeNoPrevious(ExternalNumber) Then
                                            ' Component-level settings for this scan system, one
                                            ' row per matching signature row of the component.
                                            SQL = "SELECT ComponentExternals.*" & _
                                                  " FROM Signatures INNER JOIN" & _
                                                  " Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN" & _
                                                  " Pins ON Pins.PinId = Ranges.PinId INNER JOIN" & _
                                                  " Components ON Components.CompNetId = Pins.CompNetId INNER JOIN" & _
                                                  " ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & _
                                                  " AND ComponentScans.CompScanId = Signatures.ScanId INNER JOIN" & _
                                                  " ComponentExternals ON ComponentExternals.CompNetId = Components.CompNetId" & _
                                                  " WHERE ComponentScans.StimulusId = " & Stimulus & _
                                                  " AND Components.CompNetId = " & g_Component.GetId & _
                                                  " AND ComponentExternals.ExternalNumber = " & ExternalNumber.ToString & _
                                                  " AND ((ComponentScans.MinMax = False) AND (ComponentScans.Compare = True))" & _
                                                " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                        Else
                                            ' MinMax-inclusive form of the component settings
                                            ' query.
                                            SQL = "SELECT ComponentExternals.*" & _
                                                   " FROM Signatures INNER JOIN" & _
                                                    " Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN" & _
                                                    " Pins ON Pins.PinId = Ranges.PinId INNER JOIN" & _
                                                    " Components ON Components.CompNetId = Pins.CompNetId INNER JOIN" & _
                                                    " ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & _
                                                    " AND ComponentScans.CompScanId = Signatures.ScanId INNER JOIN" & _
                                                    " ComponentExternals ON ComponentExternals.CompNetId = Components.CompNetId" & _
                                                    " WHERE ComponentScans.StimulusId = " & Stimulus & _
                                                    " AND Components.CompNetId = " & g_Component.GetId & _
                                                    " AND ComponentExternals.ExternalNumber = " & ExternalNumber.ToString & _
                                                    " AND ((ComponentScans.MinMax = True) OR (ComponentScans.Compare = True))" & _
                                                  " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                        End If
                                        CompExternals = New DataTable
                                        g_CompExternal.ExecuteQuery(SQL, CompExternals)

                                        If g_External.GetMergeNoPrevious(ExternalNumber) Then
                                            ' Pin-level settings for this scan system, joined on
                                            ' the pins that carry matching signatures.
                                            SQL = "SELECT PinExternals.*" & _
                                                  " FROM Signatures INNER JOIN" & _
                                                  " Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN" & _
                                                  " Pins ON Pins.PinId = Ranges.PinId INNER JOIN" & _
                                                  " Components ON Components.CompNetId = Pins.CompNetId INNER JOIN" & _
                                                  " ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & _
                                                  " AND ComponentScans.CompScanId = Signatures.ScanId INNER JOIN" & _
                                                  " PinExternals ON PinExternals.PinId = Pins.PinId" & _
                                                  " WHERE ComponentScans.StimulusId = " & Stimulus & _
                                                  " AND Components.CompNetId = " & g_Component.GetId & _
                                                  " AND PinExternals.ExternalNumber = " & ExternalNumber.ToString & _
                                                  " AND ((ComponentScans.MinMax = False) AND (ComponentScans.Compare = True))" & _
                                                " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                        Else
                                            ' MinMax-inclusive form of the pin settings query.
                                            SQL = "SELECT PinExternals.*" & _
                                                   " FROM Signatures INNER JOIN" & _
                                                   " Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN" & _
                                                   " Pins ON Pins.PinId = Ranges.PinId INNER JOIN" & _
                                                   " Components ON Components.CompNetId = Pins.CompNetId INNER JOIN" & _
                                                   " ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & _
                                                   " AND ComponentScans.CompScanId = Signatures.ScanId INNER JOIN" & _
                                                   " PinExternals ON PinExternals.PinId = Pins.PinId" & _
                                                   " WHERE ComponentScans.StimulusId = " & Stimulus & _
                                                   " AND Components.CompNetId = " & g_Component.GetId & _
                                                   " AND PinExternals.ExternalNumber = " & ExternalNumber.ToString & _
                                                   " AND ((ComponentScans.MinMax = True) OR (ComponentScans.Compare = True))" & _
                                                 " ORDER BY ComponentScans.MinMax ASC, ComponentScans.ScanDateTime ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                        End If
                                        PinExternals = New DataTable
                                        g_PinExternal.ExecuteQuery(SQL, PinExternals)

                                    End If
                                    Dim aCompRows As DataTable
                                    ' The compared scans of this component for the current
                                    ' stimulus. The stimulus id is quoted as text here. The rows
                                    ' supply Name, StimulusId and SequenceScanId for saving.
                                    SQL = "select Components.CompNetId, StimulusId, Components.Name, ComponentScans.CompStatus, ComponentScans.SequenceScanId" & _
                                             " from Components, ComponentScans" & _
                                             " WHERE Components.CompNetId = ComponentScans.CompNetId" & _
                                             " AND ComponentScans.Compare = True" & _
                                             " AND ComponentScans.CompNetId = " & g_Component.GetId & _
                                             " AND ComponentScans.StimulusId = '" & Stimulus & "'"
                                    aCompRows = New DataTable
                                    g_Component.ExecuteQuery(SQL, aCompRows)

                                    ' One timestamp for every min/max signature saved for this
                                    ' stimulus of the component.
                                    DateToUpdate = Now
                                    'iterate through and merge all the stuff
                                    For Each MergeRow In aCompRows.Rows
                                        g_Dorrovel.SetStatusMessage("Merging " & ConvertToString(MergeRow("Name")), False)
                                        ' Uses g_Component.GetId and not the row's CompNetId. Both
                                        ' are the same, because the query selects only rows of the
                                        ' current component.
                                        CreateMergeSignature(ConvertToInteger(g_Component.GetId), True, Stimulus, ConvertToString(MergeRow("Name")), False)
                                        If Not m_MergeList Is Nothing Then
                                            If m_MergeList.Count > 0 Then
                                                ' The merge is saved under this row's stimulus and
                                                ' sequence scan, and the list is then cleared for
                                                ' the next row.
                                                SaveMinMaxSignatures(ConvertToInteger(MergeRow("CompNetId")), ConvertToLong(MergeRow("StimulusId")), _
                                                                     ConvertToLong(MergeRow("SequenceScanId")), 0, DateToUpdate, ConvertToString(MergeRow("Name")))
                                                m_MergeList = Nothing
                                            End If

                                        End If
                                    Next

                                    ' Here the view is reloaded and the event raised before
                                    ' MergeScan. The same refresh runs again once this stimulus
                                    ' has been handled, so the view also shows the external merge.
                                    g_Dorrovel.SetStatusMessage("Building Component Merge...", False)
                                    LoadScan()
                                    RaiseEvent ComponentUpdated(False)
                                    ' The three settings tables were filled in this iteration,
                                    ' because the outer condition already required g_External to
                                    ' be set.
                                    nMergeResult = g_External.MergeScan(ExternalNumber, aDataTable, SeqExternals, CompExternals, PinExternals)
                                    ' A failure code is only shown; the external scan signatures
                                    ' are still merged from the same rows afterwards.
                                    If nMergeResult <> 0 Then
                                        DisplayMessage(g_External.ErrorMessage(ExternalNumber, nMergeResult), MsgBoxStyle.OkOnly, "Merge Scan", True)
                                    End If


                                    MergeExternalScanSignatures(aDataTable)

                                    ' Released after every stimulus with signature rows, since the
                                    ' next iteration creates new tables.
                                    PinExternals.Clear()
                                    PinExternals.Dispose()
                                    CompExternals.Clear()
                                    CompExternals.Dispose()
                                    SeqExternals.Clear()
                                    SeqExternals.Dispose()
                                End If
                                aDataTable.Clear()
                                aDataTable.Dispose()
                            End If
                            ' Runs for every stimulus, including those without signature rows, so
                            ' the view and troublesheet are refreshed after each one.
                            LoadScan()
                            RaiseEvent ComponentUpdated(False)
                            g_Dorrovel.ClearTroublesheet()

                        Next
                        ' The stimulus list is released once every stimulus of the component has
                        ' been handled.
                        aSDataTable1.Clear()
                        aSDataTable1.Dispose()

                    Else

                        ' Plain component path: each distinct compared scan of the current
                        ' component, with its stimulus and sequence scan for saving.
                        SQL = "SELECT DISTINCT Components.CompNetId, StimulusId, Components.Name, ComponentScans.SequenceScanId, ComponentScans.CompStatus, ComponentScans.CompStatus" & _
                              " FROM Components, ComponentScans" & _
                              " WHERE Components.CompNetId = ComponentScans.CompNetId" & _
                              " AND ComponentScans.Compare = True" & _
                              " AND ComponentScans.CompNetId = " & g_Component.GetId
                        CompRows = New DataTable
                        g_Component.ExecuteQuery(SQL, CompRows)

                        ' One timestamp for every min/max signature saved in this plain component
                        ' merge.
                        DateToUpdate = Now

                        For Each aRow In CompRows.Rows
                            g_Dorrovel.SetStatusMessage("Merging " & ConvertToString(aRow("Name")), False)
                            ' Not tied to one stimulus. Each row is merged for the current
                            ' component and saved under that row's StimulusId.
                            CreateMergeSignature(ConvertToInteger(g_Component.GetId), False, "", ConvertToString(aRow("Name")), False)
                            ' Unlike the plain sequence path, an empty or Nothing result ends the
                            ' whole handler here: later rows are not merged and the refresh below
                            ' does not run.
                            If m_MergeList Is Nothing Then
                                Exit Sub
                            Else
                                If m_MergeList.Count <= 0 Then Exit Sub
                                SaveMinMaxSignatures(ConvertToInteger(aRow("CompNetId")), ConvertToLong(aRow("StimulusId")), _
                                                     ConvertToLong(aRow("SequenceScanId")), 0, DateToUpdate, ConvertToString(aRow("Name")))
                                ' Cleared so the next row's merge starts from Nothing.
                                m_MergeList = Nothing
                            End If

                        Next
                        CompRows.Clear()
                        CompRows.Dispose()
                        ' Refreshes once after every row of the component has been merged and
                        ' saved.
                        LoadScan()
                        RaiseEvent ComponentUpdated(False)
                        g_Dorrovel.ClearTroublesheet()
                    End If


            End Select
            ' aRow was reused as a loop variable, so it is released here only when the handler
            ' completes without returning early.
            aRow = Nothing
            ' Clears the last "Merging ..." text once a merge ends without an exception.
            g_Dorrovel.SetStatusMessage("", False)
        Catch ex As Exception
            ' Any failure from a query or a merge step is shown here. Signatures saved before the
            ' failure are not undone by this method.
            DisplayException(ex)
        Finally
            ' Runs after the Try block ends normally, returns early, or after an exception has been shown.
            If Not ReferenceColumn Is Nothing Then ReferenceColumn.Dispose()
            If Not aComponent Is Nothing Then aComponent.Dispose(True, False)
            g_Dorrovel.SetStatusMessage("", False)
            g_Dorrovel.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

End Class
