Imports DorrovelAppDLL.DATABASE
Imports System.Data.SqlClient
Imports System.Math
Imports System.Data.OleDb
Imports System.ComponentModel
Imports DevExpress.XtraRichEdit.API.Native
Imports ZenmeLia.ModGlobal

Partial Public Class FormTree
    Inherits System.Windows.Forms.Form
#Region "Code Window Region"
    ''' <summary>
    ''' Commits any pending cell edit so that UpdateDatabase sees the edited value in the DataSet.
    ''' It does nothing when the grid or its DataSource is Nothing.
    ''' </summary>
    Private Sub EndCellEdit(ByVal dg As DataGrid)
        Dim iRowNumber As Integer
        If dg IsNot Nothing Then
            If dg.DataSource IsNot Nothing Then
                With dg
                    ' The row is captured before EndEdit and written back afterwards, so the
                    ' current row stays where the user left it after the commit. The list's
                    ' position is -1 while the grid has no rows (Mono's CurrentRowIndex stays 0).
                    iRowNumber = .CurrentCell.RowNumber
                    If .CurrentCell.RowNumber > -1 And .BindingContext(.DataSource, .DataMember).Position > -1 Then
                        ' The column comes from the first table style and the current cell's
                        ' column number. shouldAbort is False, so the edited value is kept rather
                        ' than discarded.
                        .EndEdit(.TableStyles(0).GridColumnStyles(.CurrentCell.ColumnNumber), .CurrentCell.RowNumber, False)
                        ' Mono's grid raises CurrentCellChanged even for the row it is on (.NET's
                        ' does not), which reloads the sequence and clears the prober's alignment.
                        If dg.CurrentRowIndex <> iRowNumber Then dg.CurrentRowIndex = iRowNumber
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the current row of the grid for iLevel into the matching global object. This keeps
    ''' the global name and id in step with the grid. A missing object or grid, or a negative
    ''' current row, leaves the global unchanged.
    ''' </summary>
    Private Sub SetTreeLevelName(ByVal iLevel As Integer)
        Dim DataRow As DataRow = Nothing

        Try
            Select Case iLevel
                Case TREE_SEQUENCE
                    If g_Sequence Is Nothing Or dgSequence Is Nothing Then Exit Sub
                    If dgSequence.CurrentRowIndex >= 0 Then
                        g_Sequence.SetName(ConvertToString(dgSequence.Item(dgSequence.CurrentRowIndex, m_SequenceNameColIdx)))
                        g_Sequence.SetId(ConvertToString(dgSequence.Item(dgSequence.CurrentRowIndex, GetPKColumn("Sequence"))))
                    End If
                Case TREE_COMPONENT
                    If g_Sequence Is Nothing Or g_Component Is Nothing Or dgComponent Is Nothing Then Exit Sub
                    If dgComponent.CurrentRowIndex >= 0 Then
                        ' A net list and a component list share dgComponent. Only the name column
                        ' changes with IsComponent, and the id always comes from the Component
                        ' primary-key column.
                        If IsComponent() Then
                            g_Component.SetName(ConvertToString(dgComponent.Item(dgComponent.CurrentRowIndex, m_ComponentNameColIdx)))
                            g_Component.SetId(ConvertToString(dgComponent.Item(dgComponent.CurrentRowIndex, GetPKColumn("Component"))))
                        Else
                            g_Component.SetName(ConvertToString(dgComponent.Item(dgComponent.CurrentRowIndex, m_NetNameColIdx)))
                            g_Component.SetId(ConvertToString(dgComponent.Item(dgComponent.CurrentRowIndex, GetPKColumn("Component"))))
                        End If
                    End If
                Case TREE_PIN
                    If g_Pin Is Nothing Or dgPin Is Nothing Then Exit Sub
                    If dgPin.CurrentRowIndex >= 0 Then
                        g_Pin.SetName(ConvertToString(dgPin.Item(dgPin.CurrentRowIndex, m_PinNameColIdx)))
                        g_Pin.SetId(ConvertToString(dgPin.Item(dgPin.CurrentRowIndex, GetPKColumn("Pin"))))
                    End If
                Case TREE_RANGE
                    If g_Range Is Nothing Or dgRange Is Nothing Then Exit Sub
                    ' Range and scan globals are refreshed only when they already hold an id other
                    ' than "0" or Nothing. A level cleared to "0" stays cleared here.
                    If g_Range.GetId <> "0" AndAlso g_Range.GetId IsNot Nothing Then
                        If dgRange.CurrentRowIndex >= 0 Then
                            g_Range.SetId(ConvertToString(dgRange.Item(dgRange.CurrentRowIndex, m_RangeIdColIdx)))
                            ' The name is built after SetId, so RangeCreateName runs once the new
                            ' range id is in place.
                            g_Range.SetName(RangeCreateName())
                        End If
                    End If
                Case TREE_SCAN
                    If g_Scan Is Nothing Or dgScan Is Nothing Then Exit Sub
                    If g_Scan.GetId <> "0" AndAlso g_Scan.GetId IsNot Nothing Then
                        If dgScan.CurrentRowIndex >= 0 Then
                            g_Scan.SetId(ConvertToString(dgScan.Item(dgScan.CurrentRowIndex, m_ScanIdColIdx)))
                            ' The scan name is read from column 0 of the current scan row.
                            g_Scan.SetName(ConvertToString(dgScan.Item(dgScan.CurrentRowIndex, 0)))
                        End If
                    End If
            End Select
        Catch ex As Exception
            ' Every level reports errors through DisplayException and returns normally, so callers
            ' continue with whatever values were set before the failure.
            DisplayException(ex)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Writes back edits for one level. cls supplies its DataTable, and UpdateDataSet is called
    ''' only when the table's DataSet reports changes. Nothing happens when the grid is Nothing or
    ''' unbound.
    ''' </summary>
    Private Sub UpdateDatabase(ByVal dg As DataGrid, ByVal cls As ClsBase, ByVal tblname As String)
        Dim dt As DataTable = Nothing
        Dim dtChanges As DataTable
        Try
            If dg IsNot Nothing Then
                If dg.DataSource IsNot Nothing Then
                    cls.GetDataTable(dt)
                    If dt.DataSet.HasChanges Then
                        ' Changes are taken from the table named tblname in the same DataSet. That
                        ' name must exist there, for example "Sequences" or "Components" as the
                        ' callers pass.
                        dtChanges = dt.DataSet.Tables(tblname).GetChanges()
                        If Not IsDBNull(dtChanges) Then
                            cls.UpdateDataSet()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' A failed save is shown and swallowed. The calling update then goes on to reselect
            ' rows and reload lower levels as if the save had succeeded.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Re-runs the update for the selected tab with the id already stored in that level's global,
    ''' which searches the grid for that id and selects its row again. The tab index is compared
    ''' directly with the TREE_ constants.
    ''' </summary>
    Private Sub KeepHighlighted()
        Select Case TabControl.SelectedIndex
            Case TREE_SEQUENCE
                SequenceUpdate(ConvertToInteger(g_Sequence.GetId), True, True, False)
            Case TREE_COMPONENT
                ComponentUpdate(ConvertToInteger(g_Component.GetId), , True, True, False)
            Case TREE_PIN
                PinUpdate(ConvertToInteger(g_Pin.GetId), True, False)
            Case TREE_RANGE
                RangeUpdate(ConvertToInteger(g_Range.GetId))
            Case TREE_SCAN
                ScanUpdate(ConvertToInteger(g_Scan.GetId))
        End Select
    End Sub

    ''' <summary>
    ''' Reacts to any cell move in the sequence grid. A move within the same row only refreshes that
    ''' row, while a move to another sequence reloads every lower level.
    ''' </summary>
    Private Sub dgSequence_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgSequence.CurrentCellChanged
        Dim DataRow As DataRow = Nothing
        Dim SeqId As String
        Try
            If dgSequence Is Nothing Then
                m_TreeRowChange = False
                Exit Sub
            ElseIf dgSequence.DataSource Is Nothing Then
                m_TreeRowChange = False
                Exit Sub
            ElseIf g_Sequence Is Nothing Then
                m_TreeRowChange = False
                Exit Sub
            End If

            ' A negative row means the grid has no current row. The sequence globals are cleared
            ' and all five grids are unbound, so no lower level keeps showing data from a sequence
            ' that is gone.
            If dgSequence.CurrentRowIndex < 0 Then  'when removing the dataset
                g_Sequence.SetId(vbNullString)
                g_Sequence.SetName(vbNullString)
                g_SeqExternal.SetId(vbNullString)
                dgSequence.DataSource = Nothing
                dgComponent.DataSource = Nothing
                dgPin.DataSource = Nothing
                dgRange.DataSource = Nothing
                dgScan.DataSource = Nothing
                g_Dorrovel.EnableToolbarItems()
                m_TreeRowChange = False
                Exit Sub
            End If

            ' SeqId is read from the row now current, before SequenceUpdate runs. SequenceUpdate
            ' may save and reselect rows.
            m_UpdateSequence = True
            SeqId = ConvertToString(dgSequence.Item(dgSequence.CurrentRowIndex, GetPKColumn("Sequence")))
            ' Example: if g_Sequence holds "12" and the row now current has id 12, only the name,
            ' buttons and prober pane are refreshed, and component, scan, pin and range stay as
            ' loaded.
            If g_Sequence.GetId = SeqId Then
                SequenceUpdate(ConvertToLong(SeqId), True, False, False)
            Else
                ' Id 0 is passed, so the search loop in SequenceUpdate moves the selection only to
                ' a row whose id converts to 0. Otherwise the row the user clicked stays current
                ' while the lower levels reload.
                SequenceUpdate(0, True, True, False)
                m_TreeRowChange = True  '8/1/18
            End If
            m_UpdateSequence = False
        Catch ex As Exception
            DisplayException(ex)
            m_TreeRowChange = False
        End Try
    End Sub

    ''' <summary>
    ''' Saves the sequence grid, selects the row whose id is SequenceId and makes it the current
    ''' sequence. It then optionally reloads the lower levels and refreshes the panes. Passing -1,
    ''' or having no current row, only refreshes the global name after the save.
    ''' </summary>
    Private Sub SequenceUpdate(Optional ByVal SequenceId As Long = 0, Optional ByVal bUpdateProberPane As Boolean = True, _
                                Optional ByVal bUpdateLowerLevels As Boolean = True, Optional ByVal bUpdateImagePane As Boolean = False)
        Dim bProber As Boolean
        Dim DataRow As DataRow = Nothing, dt As DataTable = Nothing

        Try
            ' Every exit inside the Try, including the guard exits below, passes through Finally,
            ' so the wait cursor is always restored.
            g_Dorrovel.Cursor = Cursors.WaitCursor
            If dgSequence Is Nothing Then Exit Sub
            If dgSequence.DataSource Is Nothing Then Exit Sub
            If g_Sequence Is Nothing Then Exit Sub  '5/1/05
            ' The pending edit is committed first so that UpdateDatabase writes the value the user
            ' just typed before rows are reselected.
            EndCellEdit(dgSequence)
            UpdateDatabase(dgSequence, g_Sequence, "Sequences")
            If dgSequence.CurrentRowIndex < 0 Or SequenceId = -1 Then
                SetTreeLevelName(TREE_SEQUENCE)
                Exit Sub
            End If

            Dim iRow, iSeqRowCount As Integer, SeqName As String = g_Sequence.GetId  '3/24/20
            Dim SeqCount As Long
            '4/20/20 need to know if SeqName was found AND selected in the last dgSequence load
            'if the name was changed in HWPDB, the selection would seem to stay on that new name
            'until a new dgSequence load is done
            'Do NOT check the name here, just continue with the last selection found by SequenceItemSearch

            m_MultiSel(TabControl.SelectedIndex).Reset(TabControl.SelectedIndex, AddressOf SetSelectedRows)
            ' The loop reads grid rows 0 to SeqCount - 1 using the count reported by g_Sequence.
            ' That count must not exceed the rows bound to dgSequence. If no row matches, the
            ' selection and the multi-select entry stay as they were.
            g_Sequence.GetRowCount(SeqCount)
            For iRow = 0 To SeqCount - 1
                If ConvertToInteger(dgSequence.Item(iRow, m_SeqIdColIdx)) = SequenceId Then  '3/24/20
                    ' The old row is unselected before the current row changes, so only the
                    ' matched row stays highlighted. Its row number and id are stored as strings
                    ' in the sequence multi-select entry.
                    dgSequence.UnSelect(dgSequence.CurrentRowIndex)
                    ' As in EndCellEdit: Mono's grid would reload the sequence (and clear the alignment) for the row it is on.
                    If dgSequence.CurrentRowIndex <> iRow Then dgSequence.CurrentRowIndex = iRow
                    m_MultiSel(TREE_SEQUENCE).SelectedRows = ConvertToString(iRow)
                    m_MultiSel(TREE_SEQUENCE).SelectedIds = ConvertToString(dgSequence.Item(dgSequence.CurrentRowIndex, m_SeqIdColIdx))
                    dgSequence.Select(iRow)
                    Exit For
                End If
            Next iRow
            ' This runs after the search, so the global sequence name and id come from the row
            ' that is finally current, matched or not.
            SetTreeLevelName(TREE_SEQUENCE)

            ' Lower levels load top-down. Component, scan, pin and range each read the selection
            ' of the level above, which is already set at this point.
            If bUpdateLowerLevels = True Then
                LoadComponent()
                LoadScan()
                LoadPin()
                LoadRange()
            End If

            g_Sequence.GetCurrentDataRow(DataRow)
            If DataRow IsNot Nothing Then
                ' StopOnFailedComp and Side come from g_Sequence's current data row, not from the
                ' grid. Side equal to exactly "Top" gives True for CADBoardSide, and any other
                ' value gives False.
                g_Dorrovel.UpdateScanTab(ConvertToBoolean(DataRow.Item("StopOnFailedComp")))
                If ConvertToString(DataRow.Item("Side")) = "Top" Then
                    bProber = True
                Else
                    bProber = False
                End If
                g_Dorrovel.CADBoardSide(bProber)
            End If
            ' Buttons and the data-loaded state are refreshed on every call, even when the lower
            ' levels were not reloaded.
            LoadButton()
            RaiseEvent ButtonLoaded(TREE_PIN)
            DataLoaded()
            If bUpdateLowerLevels = True Then
                RaiseEvent ComponentUpdated(False)
                g_Dorrovel.ClearTroublesheet()
                g_Dorrovel.UpdateSignaturePane(False)
            End If
            ' Uses the non-short-circuit And, but both operands are plain Booleans. The prober
            ' pane is told about the change only when bUpdateProberPane is True and
            ' m_UpdateSequenceGridDataOnly is False.
            If bUpdateProberPane And (Not m_UpdateSequenceGridDataOnly) Then
                g_Dorrovel.HandleSequenceChange()
            End If
            g_Dorrovel.EnableToolbarItems()
            If bUpdateImagePane Then
                g_Dorrovel.UpdateImagePane(False, False, False, False, False)
            End If
        Catch ex As Exception
            DisplayException(ex)
        Finally
            g_Dorrovel.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Saves the level shown on the current tab, moves the component grid down one row and re-runs
    ''' that tab's update for the new component. It returns True while rows remain below the new
    ''' position. bLastComponent is set when the move lands on the last row.
    ''' </summary>
    Public Function NextComponent(ByRef bLastComponent As Boolean) As Boolean
        Dim SeqCount As Long
        Dim bVal As Boolean
        Dim BoardRangeMultiFunctionHPos As Point
        Dim PinMultiFunctionHPos As Point

        Try
            ' The general defaults form one tab-separated string. Only field 24 is read, to decide
            ' whether the image pane is refreshed after the move.
            Dim vGenDefaults() As String = Split(g_Defaults.GetGeneralDefaults, vbTab)

            bLastComponent = False
            If dgComponent IsNot Nothing Then
                g_Component.GetRowCount(SeqCount)
                ' Example with 5 components: from row 3 the grid moves to row 4, which is the
                ' last, so the function returns False with bLastComponent True. From row 4 nothing
                ' moves, and it returns False with bLastComponent still False.
                If dgComponent.CurrentRowIndex < SeqCount - 1 Then
                    'Get the current Board Selection Range and Pin Screen horizontal scroll bar position so it 
                    'can be restored after moving to the previous or next component. 
                    BoardRangeMultiFunctionHPos = GetSBarHPos(dgRange)
                    PinMultiFunctionHPos = GetSBarHPos(dgPin)

                    ' On the sequence tab neither Select Case matches, so only the component row
                    ' moves, with no save and no reload.
                    Select Case TabControl.SelectedIndex
                        Case TREE_COMPONENT
                            'Save Teach - No Pause
                            ComponentUpdate(, , True, True, False)
                        Case TREE_PIN
                            'Save Teach - No Pause
                            PinUpdate(0, True, False)
                        Case TREE_RANGE
                            'Save Teach - No Pause
                            RangeUpdate(0)
                        Case TREE_SCAN
                            'Save Teach - No Pause
                            ScanUpdate(0)
                    End Select
                    ' The row is moved by hand rather than by a search, and the component
                    ' multi-select entry is cleared so it does not keep the previous component's
                    ' rows and ids.
                    dgComponent.UnSelect(dgComponent.CurrentRowIndex)
                    dgComponent.CurrentRowIndex = dgComponent.CurrentRowIndex + 1
                    dgComponent.Select(dgComponent.CurrentRowIndex)
                    m_MultiSel(TREE_COMPONENT).Reset()
                    SetSBarHPos(dgRange, BoardRangeMultiFunctionHPos)
                    SetSBarHPos(dgPin, PinMultiFunctionHPos)

                    ' After the move, the tab's own level is updated with id 0, so it keeps the
                    ' grid's new current row instead of searching for an id.
                    Select Case TabControl.SelectedIndex
                        Case TREE_COMPONENT
                            RaiseEvent ComponentUpdated(True)
                            ' The length check guards index 24. A defaults string with 24 tabs
                            ' splits into 25 fields and passes, while one with fewer fields skips
                            ' the image refresh. Only the exact text "True" enables it.
                            If vGenDefaults.Length >= 25 AndAlso vGenDefaults(24) = "True" Then
                                Me.Cursor = Cursors.WaitCursor
                                g_Dorrovel.UpdateImagePane(True, False, False, False, True)
                                Me.Cursor = Cursors.Default
                            End If
                        Case TREE_PIN
                            PinUpdate(0, True, False)
                            If vGenDefaults.Length >= 25 AndAlso vGenDefaults(24) = "True" Then
                                Me.Cursor = Cursors.WaitCursor
                                g_Dorrovel.UpdateImagePane(False, False, False, True, True)
                                Me.Cursor = Cursors.Default
                            End If
                        Case TREE_RANGE
                            RangeUpdate(0)
                            If vGenDefaults.Length >= 25 AndAlso vGenDefaults(24) = "True" Then
                                Me.Cursor = Cursors.WaitCursor
                                g_Dorrovel.UpdateImagePane(False, False, False, True, True)
                                Me.Cursor = Cursors.Default
                            End If
                        Case TREE_SCAN
                            ScanUpdate(0)
                            If vGenDefaults.Length >= 25 AndAlso vGenDefaults(24) = "True" Then
                                Me.Cursor = Cursors.WaitCursor
                                g_Dorrovel.UpdateImagePane(True, False, False, False, True)
                                Me.Cursor = Cursors.Default
                            End If
                    End Select
                    ' SeqCount is taken before the move and not re-read, so the test compares the
                    ' new row against the original row count.
                    If dgComponent.CurrentRowIndex < SeqCount - 1 Then
                        bVal = True
                    Else
                        bLastComponent = True
                        bVal = False
                    End If
                    Return bVal
                End If
            End If
            ' When the grid is Nothing or already on its last row, nothing is saved or moved. If
            ' an exception is caught, the error is shown and the function also returns False.
            Return False
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Mirrors NextComponent in the upward direction. It saves the current tab's level, moves up
    ''' one row, restores the range and pin scroll positions and re-runs the tab's update. It
    ''' returns False when the new row is row 0 or no move was possible.
    ''' </summary>
    Public Function PreviousComponent(ByRef bFirstComp As Boolean) As Boolean
        Dim BoardRangeMultiFunctionHPos As Point
        Dim PinMultiFunctionHPos As Point

        Try
            Dim vGenDefaults() As String = Split(g_Defaults.GetGeneralDefaults, vbTab)

            If dgComponent IsNot Nothing Then
                ' Row 0 cannot move up, so the function returns False at once without saving.
                If dgComponent.CurrentRowIndex > 0 Then
                    'Get the current Board Selection Range and Pin Screen horizontal scroll bar position so it 
                    'can be restored after moving to the previous or next component. 
                    BoardRangeMultiFunctionHPos = GetSBarHPos(dgRange)
                    PinMultiFunctionHPos = GetSBarHPos(dgPin)

                    Select Case TabControl.SelectedIndex
                        Case TREE_COMPONENT
                            'Save Teach - No Pause
                            ComponentUpdate(, , True, True, False)
                        Case TREE_PIN
                            'Save Teach - No Pause
                            PinUpdate(0, True, False)
                        Case TREE_RANGE
                            'Save Teach - No Pause
                            RangeUpdate(0)
                        Case TREE_SCAN
                            'Save Teach - No Pause
                            ScanUpdate(0)
                    End Select
                    dgComponent.UnSelect(dgComponent.CurrentRowIndex)
                    dgComponent.CurrentRowIndex = dgComponent.CurrentRowIndex - 1
                    dgComponent.Select(dgComponent.CurrentRowIndex)
                    m_MultiSel(TREE_COMPONENT).Reset()
                    SetSBarHPos(dgRange, BoardRangeMultiFunctionHPos)
                    SetSBarHPos(dgPin, PinMultiFunctionHPos)

                    Select Case TabControl.SelectedIndex
                        Case TREE_COMPONENT
                            RaiseEvent ComponentUpdated(True)
                            If vGenDefaults.Length >= 25 AndAlso vGenDefaults(24) = "True" Then
                                Me.Cursor = Cursors.WaitCursor
                                g_Dorrovel.UpdateImagePane(True, False, False, False, True)
                                Me.Cursor = Cursors.Default
                            End If
                        Case TREE_PIN
                            PinUpdate(0, True, False)
                            If vGenDefaults.Length >= 25 AndAlso vGenDefaults(24) = "True" Then
                                Me.Cursor = Cursors.WaitCursor
                                g_Dorrovel.UpdateImagePane(False, False, False, True, True)
                                Me.Cursor = Cursors.Default
                            End If
                        Case TREE_RANGE
                            RangeUpdate(0)
                            If vGenDefaults.Length >= 25 AndAlso vGenDefaults(24) = "True" Then
                                Me.Cursor = Cursors.WaitCursor
                                g_Dorrovel.UpdateImagePane(False, False, False, True, True)
                                Me.Cursor = Cursors.Default
                            End If
                        Case TREE_SCAN
                            ScanUpdate(0)
                            If vGenDefaults.Length >= 25 AndAlso vGenDefaults(24) = "True" Then
                                Me.Cursor = Cursors.WaitCursor
                                g_Dorrovel.UpdateImagePane(True, False, False, False, True)
                                Me.Cursor = Cursors.Default
                            End If
                    End Select
                    ' Example: moving from row 1 to row 0 returns False, and moving from row 3 to
                    ' row 2 returns True.
                    If dgComponent.CurrentRowIndex > 0 Then
                        Return True
                    Else
                        bFirstComp = True
                        Return False
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Applies a component grid cell move. It keeps the sequence level and reloads scan, pin and
    ''' range only when the selected component or net actually changes.
    ''' </summary>
    Private Sub ComponentGridCellChange()
        Try
            If dgComponent Is Nothing Then
                m_TreeRowChange = False
                Exit Sub
            ElseIf dgComponent.DataSource Is Nothing Then
                m_TreeRowChange = False
                Exit Sub
            ElseIf g_Component Is Nothing Then
                m_TreeRowChange = False
                Exit Sub
            End If

            '8/1/18
            If dgComponent.CurrentRowIndex < 0 Then  'when removing the dataset
                ' With no current component row, the component globals are cleared and the
                ' component, pin, range and scan grids are unbound. dgSequence stays bound.
                g_Component.SetId(vbNullString)
                g_Component.SetName(vbNullString)
                g_CompExternal.SetId(vbNullString)
                dgComponent.DataSource = Nothing
                dgPin.DataSource = Nothing
                dgRange.DataSource = Nothing
                dgScan.DataSource = Nothing
                g_Dorrovel.EnableToolbarItems()
                m_TreeRowChange = False
                Exit Sub
            End If

            ' The id in the global is compared with the id of the row now current. When they
            ' match, the same id is passed back, so the search reselects that row without
            ' reloading lower levels.
            If g_Component.GetId = ConvertToString(dgComponent.Item(dgComponent.CurrentRowIndex, GetPKColumn("Component"))) Then
                ComponentUpdate(ConvertToLong(dgComponent.Item(dgComponent.CurrentRowIndex, GetPKColumn("Component"))), , True, False, False)
            Else
                ComponentUpdate(, , True, True, False)
                m_TreeRowChange = True  '8/1/18
            End If
        Catch ex As Exception
            DisplayException(ex)
            m_TreeRowChange = False
        End Try
    End Sub

    ''' <summary>
    ''' Saves the component grid, selects the row whose id is CompNetId, makes it the current
    ''' component or net and reloads scan, pin and range when asked. It then restores a scan
    ''' selection and refreshes the panes. -1, or no current row, only refreshes the global name
    ''' after the save.
    ''' </summary>
    Private Sub ComponentUpdate(Optional ByVal CompNetId As Long = 0, Optional ByVal ScanDateTime As Date = #12:00:00 AM#, _
                                Optional ByVal bUpdateProberPane As Boolean = True, Optional ByVal bUpdateLowerLevels As Boolean = True, _
                                Optional ByVal bUpdateImagePane As Boolean = False)
        Dim SelRow As Integer
        Dim CompCount, iScanSeqId As Long
        Dim Iter, iCompIdColIdx As Integer
        Try
            If dgComponent Is Nothing Then Exit Sub
            If dgComponent.DataSource Is Nothing Then Exit Sub
            If g_Component Is Nothing Then Exit Sub  '12/9/05

            ' The edit is committed before the save, as in SequenceUpdate, so UpdateDatabase sees
            ' the value just typed.
            EndCellEdit(dgComponent)
            UpdateDatabase(dgComponent, g_Component, "Components")
            If dgComponent.CurrentRowIndex < 0 Or CompNetId = -1 Then
                SetTreeLevelName(TREE_COMPONENT)
                Exit Sub
            End If

            ' The multi-select entry reset is the one for the selected tab, while the matched row
            ' below is stored in the component entry.
            m_MultiSel(TabControl.SelectedIndex).Reset(TabControl.SelectedIndex, AddressOf SetSelectedRows)

            ' The id column follows the same component-or-net choice as SetTreeLevelName, so
            ' CompNetId must be a component id or a net id to match the list currently shown.
            If IsComponent() Then
                iCompIdColIdx = m_CompIdColIdx
            Else
                iCompIdColIdx = m_NetIdColIdx
            End If
            ' With CompNetId 0, only a row whose id converts to 0 matches, so the row already
            ' current normally stays selected.
            g_Component.GetRowCount(CompCount)
            For Iter = 0 To CompCount - 1
                If ConvertToInteger(dgComponent.Item(Iter, iCompIdColIdx)) = CompNetId Then  'CompNetId set in SetTreeLevelID by grid row double click
                    dgComponent.UnSelect(dgComponent.CurrentRowIndex)
                    dgComponent.CurrentRowIndex = Iter
                    m_MultiSel(TREE_COMPONENT).SelectedRows = ConvertToString(Iter)
                    m_MultiSel(TREE_COMPONENT).SelectedIds = ConvertToString(dgComponent.Item(dgComponent.CurrentRowIndex, iCompIdColIdx))
                    dgComponent.Select(Iter)
                    Exit For
                End If
            Next Iter
            SetTreeLevelName(TREE_COMPONENT)    'to set twearSettings g_Component.Name & Id used in PinUpdate and RangeUpdate calls below

            ' The scan id of the current scan row is read before LoadScan replaces the scan grid,
            ' so it can be reselected afterwards. CompCount is reused here to hold the scan row
            ' count.
            SelRow = 0
            If g_Scan IsNot Nothing Then
                g_Scan.GetRowCount(CompCount)
                If CompCount > 0 And dgScan.CurrentRowIndex > -1 Then
                    SelRow = ConvertToInteger(dgScan.Item(dgScan.CurrentRowIndex, m_SeqScanIdColIdx))
                End If
            End If

            ' Scan loads before pin and range, and all three read the component globals set just
            ' above.
            If bUpdateLowerLevels = True Then
                LoadScan()
                LoadPin()
                LoadRange()  'Replaces GetPinRangeTest for SQL
            End If

            LoadButton()
            ' Component names go to SyncCAD's first argument and net names to its fourth, with the
            ' other arguments left empty.
            If m_CompNetSyncCAD Then
                If IsComponent() Then
                    g_Dorrovel.SyncCAD(g_Component.GetName(), Nothing, 0, Nothing, False)
                Else
                    g_Dorrovel.SyncCAD(Nothing, Nothing, 0, g_Component.GetName(), False)
                End If
            End If
            ' ButtonLoaded is raised with 3 here, while SequenceUpdate raises it with TREE_PIN.
            RaiseEvent ButtonLoaded(3)
            DataLoaded()
            If bUpdateProberPane = True Then
                g_Dorrovel.HandleComponentChange()
            End If
            If bUpdateImagePane Then  'bupdateimage pane will be false when called from the toolbarhandler promptload section
                g_Dorrovel.UpdateImagePane(True, False, False, False, False)
            End If
            ' When g_OptScan(17) converts to True, the scan with the highest id is selected and
            ' the remembered row is ignored. Otherwise a remembered scan id above 0 is reselected,
            ' with g_Dorrovel.SetTSUpdate switched off during the selection and back on afterwards.
            If ConvertToBoolean(g_OptScan(17)) Then
                SelectScanHighestId()
            ElseIf SelRow > 0 Then
                g_Dorrovel.SetTSUpdate(False)
                SelectScan(SelRow)
                g_Dorrovel.SetTSUpdate(True)
            End If
            g_Dorrovel.EnableToolbarItems()
            RaiseEvent ComponentUpdated(False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current tab's level, moves the pin grid down one row, restores the range scroll
    ''' position and re-runs the tab's update. It returns True after any successful move, even onto
    ''' the last pin.
    ''' </summary>
    Public Function NextPin() As Boolean
        Dim PinCount As Long
        Dim PinRangeMultiFunctionHPos As Point

        Try
            Dim vGenDefaults() As String = Split(g_Defaults.GetGeneralDefaults, vbTab)

            If dgPin IsNot Nothing Then
                g_Pin.GetRowCount(PinCount)
                ' A list with one pin never moves. Example with 4 pins: from row 2 the grid moves
                ' to row 3 and returns True, and from row 3 it returns False.
                If PinCount > 1 Then
                    If dgPin.CurrentRowIndex < PinCount - 1 Then
                        'Get the current horizontal scroll bar position for the board Range screen so it  
                        'can be restored after moving to the previous or next pin. 
                        PinRangeMultiFunctionHPos = GetSBarHPos(dgRange)
                        Select Case TabControl.SelectedIndex
                            Case TREE_PIN
                                'Save Teach - No Pause
                                PinUpdate(0, True, False)
                            Case TREE_RANGE
                                'Save Teach - No Pause
                                RangeUpdate(0)
                            Case TREE_SCAN
                                'Save Teach - No Pause
                                ScanUpdate(0)
                        End Select
                        ' The pin multi-select entry is reset after the move, so it does not carry
                        ' the previous pin's selection.
                        dgPin.UnSelect(dgPin.CurrentRowIndex)
                        dgPin.CurrentRowIndex = dgPin.CurrentRowIndex + 1
                        dgPin.Select(dgPin.CurrentRowIndex)
                        m_MultiSel(TREE_PIN).Reset()
                        SetSBarHPos(dgRange, PinRangeMultiFunctionHPos)
                        ' On the scan tab the scan level is re-run without an image refresh, while
                        ' the pin and range tabs refresh the image pane when field 24 of the
                        ' defaults is "True".
                        Select Case TabControl.SelectedIndex
                            Case TREE_PIN
                                RaiseEvent PinUpdated(True)
                                If vGenDefaults.Length >= 25 AndAlso vGenDefaults(24) = "True" Then
                                    Me.Cursor = Cursors.WaitCursor
                                    g_Dorrovel.UpdateImagePane(False, False, False, True, True)
                                    Me.Cursor = Cursors.Default
                                End If
                            Case TREE_RANGE
                                RangeUpdate(0)
                                If vGenDefaults.Length >= 25 AndAlso vGenDefaults(24) = "True" Then
                                    Me.Cursor = Cursors.WaitCursor
                                    g_Dorrovel.UpdateImagePane(False, False, False, True, True)
                                    Me.Cursor = Cursors.Default
                                End If
                            Case TREE_SCAN
                                ScanUpdate(0)
                        End Select
                        Return True
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Moves the pin grid up one row, saving the current tab's level before the move and restoring
    ''' the range scroll position after it. It returns False only when the grid is Nothing or
    ''' already on row 0, or when an exception is caught.
    ''' </summary>
    Public Function PreviousPin() As Boolean
        Dim PinRangeMultiFunctionHPos As Point

        Try
            Dim vGenDefaults() As String = Split(g_Defaults.GetGeneralDefaults, vbTab)

            If dgPin IsNot Nothing Then
                ' Row 0 cannot move up, so nothing is saved and the function returns False.
                If dgPin.CurrentRowIndex > 0 Then
                    'Get the current horizontal scroll bar position for the board Range screen so it  
                    'can be restored after moving to the previous or next pin. 
                    PinRangeMultiFunctionHPos = GetSBarHPos(dgRange)
                    Select Case TabControl.SelectedIndex
                        Case TREE_PIN
                            'Save Teach - No Pause
                            PinUpdate(0, True, False)
                        Case TREE_RANGE
                            'Save Teach - No Pause
                            RangeUpdate(0)
                        Case TREE_SCAN
                            'Save Teach - No Pause
                            ScanUpdate(0)
                    End Select
                    dgPin.UnSelect(dgPin.CurrentRowIndex)
                    dgPin.CurrentRowIndex = dgPin.CurrentRowIndex - 1
                    dgPin.Select(dgPin.CurrentRowIndex)
                    m_MultiSel(TREE_PIN).Reset()
                    SetSBarHPos(dgRange, PinRangeMultiFunctionHPos)
                    ' The pin, range and scan tabs get a post-move update here, and the image pane
                    ' is refreshed under the same field-24 check as NextPin.
                    Select Case TabControl.SelectedIndex
                        Case TREE_PIN
                            RaiseEvent PinUpdated(True)
                            If vGenDefaults.Length >= 25 AndAlso vGenDefaults(24) = "True" Then
                                Me.Cursor = Cursors.WaitCursor
                                g_Dorrovel.UpdateImagePane(False, False, False, True, True)
                                Me.Cursor = Cursors.Default
                            End If
                        Case TREE_RANGE
                            RangeUpdate(0)
                            If vGenDefaults.Length >= 25 AndAlso vGenDefaults(24) = "True" Then
                                Me.Cursor = Cursors.WaitCursor
                                g_Dorrovel.UpdateImagePane(False, False, False, True, True)
                                Me.Cursor = Cursors.Default
                            End If
                        Case TREE_SCAN
                            ScanUpdate(0)
                    End Select
                    ' True is returned after any move up, including a move onto row 0.
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function
End Class
