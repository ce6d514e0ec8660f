Partial Public Class FormTree
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


#End Region

#Region " Variables and properties "

#End Region

#Region " dgPin Events and Methods "

    ''' <summary>
    ''' Runs whenever the pin grid's current cell moves. It clears pin state when the grid has no
    ''' row. Otherwise it hands over to PinUpdate, which reloads ranges only when the row belongs to
    ''' a different pin than g_Pin holds.
    ''' </summary>
    Private Sub dgPin_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgPin.CurrentCellChanged
        Try

            'exit if the required objects are not ready
            If dgPin Is Nothing Then m_TreeRowChange = False : Exit Sub
            ' Each guard also resets m_TreeRowChange, so a stale True never survives an early
            ' exit.
            If dgPin.DataSource Is Nothing Then m_TreeRowChange = False : Exit Sub
            If g_Pin Is Nothing Then m_TreeRowChange = False : Exit Sub

            'clear the ids if pins are empty
            If dgPin.CurrentRowIndex < 0 Then
                ' A negative row index means the grid has no rows. The range grid is unbound as
                ' well because its rows are filtered by the pin, and the external pin id is
                ' cleared along with the pin's.
                g_Pin.SetId(Nothing)
                g_Pin.SetName(Nothing)
                g_PinExternal.SetId(Nothing)
                dgPin.DataSource = Nothing
                dgRange.DataSource = Nothing
                g_Dorrovel.EnableToolbarItems()
                m_TreeRowChange = False
                Exit Sub
            End If

            'determine if the current grid row id agrees with the global id
            If g_Pin.GetId() = ConvertToString(dgPin(dgPin.CurrentRowIndex, GetPKColumn("Pin"))) Then
                ' The ids are compared as strings, using the primary key column named by
                ' GetPKColumn. On the same pin, PinUpdate saves and reselects the row but leaves
                ' the range grid as it is.
                PinUpdate(ConvertToInteger(dgPin(dgPin.CurrentRowIndex, GetPKColumn("Pin"))), False, False)
                m_TreeRowChange = False
            Else
                ' On a different pin, PinUpdate gets id 0. It saves edits, resets the selection
                ' record and reloads ranges through LoadRange. The row search moves the grid only
                ' if some row carries id 0.
                PinUpdate(0, True, False)
                m_TreeRowChange = True
            End If

        Catch ex As Exception
            Call DisplayException(ex)
            m_TreeRowChange = False
        End Try
    End Sub

    ''' <summary>
    ''' Saves pending pin edits, then selects the row whose id is PinId and refreshes everything
    ''' that depends on the pin. PinId -1 saves and stops. Id 0 leaves the current row unless a row
    ''' has id 0, while the rest of the refresh still runs.
    ''' </summary>
    Private Sub PinUpdate(Optional ByVal PinId As Integer = 0, _
        Optional ByVal bUpdateLowerLevels As Boolean = True, _
        Optional ByVal bUpdateImagePane As Boolean = False)
        Dim lCount As Long
        Try
            'exit if the required objects are not ready
            If dgPin Is Nothing Then Exit Sub
            If dgPin.DataSource Is Nothing Then Exit Sub
            If g_Pin Is Nothing Then Exit Sub
            'save data before changing the service id
            g_Dorrovel.Cursor = Cursors.WaitCursor
            Call EndCellEdit(dgPin)
            UpdateDatabase(dgPin, g_Pin, "Pins")
            ' The save always happens before this check, so an empty grid or -1 still writes
            ' edits. Exit Sub inside the Try still runs the Finally block, so the wait cursor is
            ' restored here too.
            If dgPin.CurrentRowIndex < 0 Or PinId = -1 Then Exit Sub
            'reset the dependent selections
            m_MultiSel(TabControl.SelectedIndex).Reset(TabControl.SelectedIndex, AddressOf SetSelectedRows)
            'select the current pin in the data grid to show current selection
            g_Pin.GetRowCount(lCount)
            ' Linear search over all loaded pins. The first row whose id matches becomes current,
            ' is recorded in m_MultiSel(2) as row index and pin id, and is highlighted. If nothing
            ' matches, the grid position stays where it was.
            For x As Integer = 0 To CInt(lCount) - 1
                If ConvertToInteger(dgPin(x, m_PinIdColIdx)) = PinId Then
                    ' The old highlight is removed before CurrentRowIndex moves, so only the new
                    ' row stays highlighted.
                    dgPin.UnSelect(dgPin.CurrentRowIndex)
                    dgPin.CurrentRowIndex = x
                    m_MultiSel(2).SelectedRows = ConvertToString(x)
                    m_MultiSel(2).SelectedIds = ConvertToString(dgPin(dgPin.CurrentRowIndex, m_PinIdColIdx))
                    dgPin.Select(x)
                    Exit For
                End If
            Next
            'set the selected tree item
            SetTreeLevelName(2)
            ' dgPin_CurrentCellChanged passes True only when the pin changed, so reselecting the
            ' same pin keeps the ranges already loaded.
            If bUpdateLowerLevels Then
                'update everything below the pin level
                Call LoadRange()
            End If
            If m_PinSyncCAD = True Then
                ' In component mode, SyncCAD gets the component name, the pin name and the pin
                ' number from the current row. Otherwise only the component name is sent, in the
                ' fourth argument.
                If IsComponent() Then
                    g_Dorrovel.SyncCAD(g_Component.GetName, _
                        g_Pin.GetName, _
                        ConvertToInteger(dgPin(dgPin.CurrentRowIndex, m_PinNumberColIdx)), _
                        Nothing, False)
                Else
                    g_Dorrovel.SyncCAD(Nothing, Nothing, 0, g_Component.GetName, False)
                End If
            End If
            ' Runs once the selection and dependent grids are settled. It is followed by
            ' pin-change handling, toolbar state and then the PinUpdated event, in that order.
            DataLoaded()
            g_Dorrovel.HandlePinChange()
            g_Dorrovel.EnableToolbarItems()

            RaiseEvent PinUpdated(False)
        Catch ex As Exception
            DisplayException(ex)
        Finally
            ' The cursor is reset here on every path, including both early exits and exceptions.
            g_Dorrovel.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region " dgRange Events and Methods "

    ''' <summary>
    ''' Runs when the range grid's current cell moves. If the cell lands on a resistance, frequency
    ''' or voltage column while g_Scan holds rows, the user is asked about deleting scans and
    ''' signatures, and the move is undone on cancel. The handler then refreshes the voltage list
    ''' and hands over to RangeUpdate.
    ''' </summary>
    Private Sub dgRange_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgRange.CurrentCellChanged
        Dim lCount As Long
        Dim resistance As String
        Try

            'exit if the required objects are not ready
            If dgRange Is Nothing Then Exit Sub
            If dgRange.DataSource Is Nothing Then Exit Sub
            If g_Range Is Nothing Then Exit Sub

            'clear the ids if ranges are empty
            If dgRange.CurrentRowIndex < 0 Then
                ' With no range row, the range id is cleared and the grid unbound. The scan grid
                ' is left alone.
                g_Range.SetId(Nothing)
                dgRange.DataSource = Nothing
                g_Dorrovel.EnableToolbarItems()
                Exit Sub
            End If

            'check resistance, frequency, voltage levels
            If g_Scan.GetRowCount(lCount) = True Then
                ' lCount is the number of scan rows g_Scan currently holds. If GetRowCount returns
                ' False, the whole warning block is skipped and the move is allowed. The same
                ' check repeats for each of the three parameter columns.
                If dgRange.CurrentCell.ColumnNumber = m_ResistanceColIdx Then
                    If lCount > 0 Then
                        ' Only the software types GoldDisk and GoldDiskUser are prompted; any
                        ' other type passes with no prompt. GoldDisk gets three choices: Yes
                        ' deletes scans and signatures, No keeps them and lets the edit go ahead,
                        ' and Cancel backs out.
                        If g_SoftwareType = SoftwareType.GoldDisk Then
                            Select Case DisplayMessage _
                                ("Range parameters will be changed, Do you want to delete the Scans and Signatures for the entire component?", _
                                MsgBoxStyle.YesNoCancel, _
                                "Range Parameter Change", False)
                                Case MsgBoxResult.Yes
                                    ' If deletion reports failure, the current cell goes back to
                                    ' column 0 of the same row, so the parameter cell is left. The
                                    ' handler stops before RangeUpdate.
                                    If g_Dorrovel.DeleteSignatures(True, 1) = False Then dgRange.CurrentCell = New DataGridCell(dgRange.CurrentRowIndex, 0) : Exit Sub
                                Case MsgBoxResult.No
                                Case MsgBoxResult.Cancel
                                    ' Cancel moves the cell to column 0, taking the user off the
                                    ' parameter column. Nothing is saved and nothing is deleted.
                                    dgRange.CurrentCell = New DataGridCell(dgRange.CurrentRowIndex, 0)
                                    Exit Sub
                            End Select
                        End If
                        ' GoldDiskUser has no keep option. OK always attempts the deletion, and
                        ' Cancel backs out the same way as for GoldDisk.
                        If g_SoftwareType = SoftwareType.GoldDiskUser Then
                            Select Case DisplayMessage _
                                ("Changing range parameters WILL DELETE the scans and signatures for the component.", _
                                MsgBoxStyle.OkCancel, _
                                "Range Parameter Change", False)
                                Case MsgBoxResult.Ok
                                    If g_Dorrovel.DeleteSignatures(True, 1) = False Then dgRange.CurrentCell = New DataGridCell(dgRange.CurrentRowIndex, 0) : Exit Sub
                                Case MsgBoxResult.Cancel
                                    dgRange.CurrentCell = New DataGridCell(dgRange.CurrentRowIndex, 0)
                                    Exit Sub
                            End Select
                        End If
                    End If
                End If
                ' The frequency column gets the same prompts and outcomes as the resistance
                ' column.
                If dgRange.CurrentCell.ColumnNumber = m_FrequencyColIdx Then
                    If lCount > 0 Then
                        If g_SoftwareType = SoftwareType.GoldDisk Then
                            Select Case DisplayMessage _
                                ("Range parameters will be changed, Do you want to delete the Scans and Signatures for the entire component?", _
                                MsgBoxStyle.YesNoCancel, _
                                "Range Parameter Change", False)
                                Case MsgBoxResult.Yes
                                    If g_Dorrovel.DeleteSignatures(True, 1) = False Then dgRange.CurrentCell = New DataGridCell(dgRange.CurrentRowIndex, 0) : Exit Sub
                                Case MsgBoxResult.No
                                Case MsgBoxResult.Cancel
                                    dgRange.CurrentCell = New DataGridCell(dgRange.CurrentRowIndex, 0)
                                    Exit Sub
                            End Select
                        End If
                        If g_SoftwareType = SoftwareType.GoldDiskUser Then
                            Select Case DisplayMessage _
                                ("Changing range parameters WILL DELETE the scans and signatures for the component.", _
                                MsgBoxStyle.OkCancel, _
                                "Range Parameter Change", False)
                                Case MsgBoxResult.Ok
                                    If g_Dorrovel.DeleteSignatures(True, 1) = False Then dgRange.CurrentCell = New DataGridCell(dgRange.CurrentRowIndex, 0) : Exit Sub
                                Case MsgBoxResult.Cancel
                                    dgRange.CurrentCell = New DataGridCell(dgRange.CurrentRowIndex, 0)
                                    Exit Sub
                            End Select
                        End If
                    End If
                End If
                ' The voltage column gets the same prompts and outcomes as well.
                If dgRange.CurrentCell.ColumnNumber = m_VoltageColIdx Then
                    If lCount > 0 Then
                        If g_SoftwareType = SoftwareType.GoldDisk Then
                            Select Case DisplayMessage _
                                ("Range parameters will be changed, Do you want to delete the Scans and Signatures for the entire component?", _
                                MsgBoxStyle.YesNoCancel, _
                                "Range Parameter Change", False)
                                Case MsgBoxResult.Yes
                                    If g_Dorrovel.DeleteSignatures(True, 1) = False Then dgRange.CurrentCell = New DataGridCell(dgRange.CurrentRowIndex, 0) : Exit Sub
                                Case MsgBoxResult.No
                                Case MsgBoxResult.Cancel
                                    dgRange.CurrentCell = New DataGridCell(dgRange.CurrentRowIndex, 0)
                                    Exit Sub
                            End Select
                        End If
                        If g_SoftwareType = SoftwareType.GoldDiskUser Then
                            Select Case DisplayMessage _
                                ("Changing range parameters WILL DELETE the scans and signatures for the component.", _
                                MsgBoxStyle.OkCancel, _
                                "Range Parameter Change", False)
                                Case MsgBoxResult.Ok
                                    If g_Dorrovel.DeleteSignatures(True, 1) = False Then dgRange.CurrentCell = New DataGridCell(dgRange.CurrentRowIndex, 0) : Exit Sub
                                Case MsgBoxResult.Cancel
                                    dgRange.CurrentCell = New DataGridCell(dgRange.CurrentRowIndex, 0)
                                    Exit Sub
                            End Select
                        End If
                    End If
                End If
            End If

            ' This point is reached after any prompt was accepted or skipped. Entering the voltage
            ' column rebuilds its drop-down from Resistance_Voltages, keyed by the resistance text
            ' in the same row. Only voltages paired with that resistance are offered.
            If dgRange.CurrentCell.ColumnNumber = m_VoltageColIdx Then
                ' when all scans under given component got deleted then also update voltage level pick list values
                resistance = ConvertToString(dgRange.Item(ConvertToInteger(dgRange.CurrentRowIndex), ConvertToInteger(m_ResistanceColIdx)))
                ' The stored entry is one tab-separated string. Splitting on Chr(9) turns, for
                ' example, "a", tab, "b", tab, "c" into three list items.
                CType(dgRange.TableStyles(0).GridColumnStyles(m_VoltageColIdx), DataGridComboBoxColumn).ColumnComboBox.DataSource = _
                    Split(ConvertToString(Resistance_Voltages.Item(resistance)), Chr(9))
            End If

            'determine if the current grid row id agrees with the global id
            If g_Range.GetId() = ConvertToString(dgRange(dgRange.CurrentRowIndex, GetPKColumn("Range"))) Then
                ' As in the pin handler, an id matching g_Range is passed to RangeUpdate, and a
                ' new row passes 0.
                RangeUpdate(ConvertToInteger(dgRange(dgRange.CurrentRowIndex, GetPKColumn("Range"))))
            Else
                RangeUpdate(0)
            End If

        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves pending range edits, then makes the row with RangeId current and records it. -1 saves
    ''' and stops. 0 saves, resets the selection record and refreshes the tree name and toolbar,
    ''' without moving the grid unless a row has id 0. No lower grid is reloaded here.
    ''' </summary>
    Private Sub RangeUpdate(Optional ByVal RangeId As Integer = 0)
        Dim lCount As Long
        Try
            'exit if the required objects are not ready
            If dgRange Is Nothing Then Exit Sub
            If dgRange.DataSource Is Nothing Then Exit Sub
            If g_Range Is Nothing Then Exit Sub

            'save data before changing the service id
            g_Dorrovel.Cursor = Cursors.WaitCursor
            Call EndCellEdit(dgRange)
            ' As in PinUpdate, the empty-grid and -1 exits come after this save, and the Finally
            ' still restores the cursor.
            UpdateDatabase(dgRange, g_Range, "Ranges")

            'exit if the range grid is empty or no range is requested
            If dgRange.CurrentRowIndex < 0 Or RangeId = -1 Then Exit Sub

            'retrieve the previous selected INDEX(not id) in all datagrids from the multiSelection
            m_MultiSel(TabControl.SelectedIndex).Reset(TabControl.SelectedIndex, AddressOf SetSelectedRows)

            'select the current range
            g_Range.GetRowCount(lCount)
            ' Rows are matched on the id column, but the value stored in m_MultiSel(3).SelectedIds
            ' comes from the range number column.
            For x As Integer = 0 To CInt(lCount) - 1
                If ConvertToInteger(dgRange(x, m_RangeIdColIdx)) = RangeId Then
                    dgRange.UnSelect(dgRange.CurrentRowIndex)
                    dgRange.CurrentRowIndex = x
                    m_MultiSel(3).SelectedRows = ConvertToString(x)
                    m_MultiSel(3).SelectedIds = ConvertToString(dgRange(dgRange.CurrentRowIndex, m_RangeNumberColIdx))
                    dgRange.Select(x)
                    Exit For
                End If
            Next

            'set the selected tree item
            SetTreeLevelName(3)
            ' Unlike PinUpdate and ScanUpdate, no event is raised after a range change.
            DataLoaded()
            g_Dorrovel.EnableToolbarItems()
        Catch ex As Exception
            DisplayException(ex)
        Finally
            g_Dorrovel.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region " dgScan Events and Methods "

    ''' <summary>
    ''' Mirrors the pin handler for scans. A grid with no rows clears the scan id and name and
    ''' unbinds the grid. Otherwise ScanUpdate gets the row's id when it matches g_Scan, or 0 when
    ''' it does not.
    ''' </summary>
    Private Sub dgScan_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgScan.CurrentCellChanged
        Try

            'exit if the required objects are not ready
            If dgScan Is Nothing Then Exit Sub
            If dgScan.DataSource Is Nothing Then Exit Sub
            If g_Scan Is Nothing Then Exit Sub

            'clear the ids if scans are empty
            If dgScan.CurrentRowIndex < 0 Then
                g_Scan.SetId(Nothing)
                g_Scan.SetName(Nothing)
                dgScan.DataSource = Nothing
                g_Dorrovel.EnableToolbarItems()
                Exit Sub
            End If

            'determine if the current grid row id agrees with the global id
            If g_Scan.GetId() = ConvertToString(dgScan(dgScan.CurrentRowIndex, GetPKColumn("Scan"))) Then
                ScanUpdate(ConvertToInteger(dgScan(dgScan.CurrentRowIndex, GetPKColumn("Scan"))))
            Else
                ScanUpdate(0)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Public entry point that saves pending scan edits to ComponentScans, selects the row with
    ''' ScanId and raises ScanUpdated. A status message shows while it runs and is cleared both on
    ''' the early exit and after the Try block.
    ''' </summary>
    Public Sub ScanUpdate(Optional ByVal ScanId As Integer = 0)
        Dim lCount As Long
        Try
            'exit if the required objects are not ready
            If dgScan Is Nothing Then Exit Sub
            If dgScan.DataSource Is Nothing Then Exit Sub
            If g_Scan Is Nothing Then Exit Sub
            g_Dorrovel.Cursor = Cursors.WaitCursor
            g_Dorrovel.SetStatusMessage("Scan Update", False)

            'save data before changing the service id
            Call EndCellEdit(dgScan)
            ' After this save, an empty grid or ScanId -1 exits. That exit clears the status
            ' message itself because Exit Sub skips the clearing at the end of the method.
            UpdateDatabase(dgScan, g_Scan, "ComponentScans")

            'exit if the scan grid is empty or no scan is requested
            If dgScan.CurrentRowIndex < 0 Or ScanId = -1 Then g_Dorrovel.SetStatusMessage("", False) : Exit Sub

            'retrieve the previous selected INDEX(not id) in all datagrids from the multiSelection
            m_MultiSel(TabControl.SelectedIndex).Reset(TabControl.SelectedIndex, AddressOf SetSelectedRows)

            'select the current scan
            g_Scan.GetRowCount(lCount)
            ' The first matching row becomes current and is recorded in m_MultiSel(4) with its
            ' scan id. No match leaves the grid where it is.
            For x As Integer = 0 To CInt(lCount) - 1
                If ConvertToInteger(dgScan(x, m_ScanIdColIdx)) = ScanId Then
                    dgScan.UnSelect(dgScan.CurrentRowIndex)
                    dgScan.CurrentRowIndex = x
                    m_MultiSel(4).SelectedRows = ConvertToString(x)
                    m_MultiSel(4).SelectedIds = ConvertToString(dgScan(dgScan.CurrentRowIndex, m_ScanIdColIdx))
                    dgScan.Select(x)
                    Exit For
                End If
            Next

            'set the selected tree item
            SetTreeLevelName(4)
            DataLoaded()
            g_Dorrovel.EnableToolbarItems()
            ' Raised only after the selection, tree name and toolbar are updated, so handlers see
            ' the new scan as current.
            RaiseEvent ScanUpdated()
        Catch ex As Exception
            DisplayException(ex)
        Finally
            g_Dorrovel.Cursor = Cursors.Default
        End Try
        ' Runs after the Finally on both the normal path and the exception path.
        g_Dorrovel.SetStatusMessage("", False)
    End Sub

#End Region

#Region " Grid Enable and Grid Update "

    ''' <summary>
    ''' Enables or disables one grid, picked by tab index from 0 (sequence) to 4 (scan). Enabling
    ''' also lays out, repaints and focuses the grid; disabling only clears Enabled. Indexes outside
    ''' 0 to 4 do nothing.
    ''' </summary>
    Public Sub GridEnable(ByVal bEnable As Boolean, Optional ByVal iTab As Integer = -1)
        Try
            'use the current tab if a specific tab is not requested
            If iTab = -1 Then iTab = TabControl.SelectedIndex
            Select Case iTab
                Case 0
                    If Not dgSequence Is Nothing Then
                        dgSequence.Enabled = bEnable
                        If bEnable = True Then
                            dgSequence.PerformLayout()
                            dgSequence.Refresh()
                            dgSequence.Focus()
                        End If
                    End If
                Case 1
                    If Not dgComponent Is Nothing Then
                        dgComponent.Enabled = bEnable
                        If bEnable Then
                            dgComponent.PerformLayout()
                            dgComponent.Refresh()
                            dgComponent.Focus()
                        End If
                    End If
                Case 2
                    If Not dgPin Is Nothing Then
                        dgPin.Enabled = bEnable
                        If bEnable Then
                            dgPin.PerformLayout()
                            dgPin.Refresh()
                            dgPin.Focus()
                        End If
                    End If
                Case 3
                    If Not dgRange Is Nothing Then
                        dgRange.Enabled = bEnable
                        If bEnable Then
                            dgRange.PerformLayout()
                            dgRange.Refresh()
                            dgRange.Focus()
                        End If
                    End If
                Case 4
                    If Not dgScan Is Nothing Then
                        dgScan.Enabled = bEnable
                        If bEnable Then
                            dgScan.PerformLayout()
                            dgScan.Refresh()
                            dgScan.Focus()
                        End If
                    End If
            End Select
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    'These grids should be updated with a particular sort
    Public Sub GridUpdate(Optional ByVal iTab As Integer = -1, Optional ByVal bSigReset As Boolean = False)
        ' Reloads one tab's grid with a query filtered by its parent's id. The sort comes from
        ' GetRegKey, which gets a default order per grid. The grid is rebound only when
        ' SetDataTable returns True, otherwise the old view stays bound.
        Dim lCount As Long
        Dim sSort As String
        ' Row index captured before the reload. A value of -1 means the grid had no current row,
        ' and then nothing is selected afterwards.
        Dim lRestoreRowIndex As Integer
        Try
            'use the current tab if a specific tab is not requested
            If iTab = -1 Then iTab = TabControl.SelectedIndex
            Select Case iTab
                Case 0, 1, 2, 3, 4
                    'update datasource
                    If iTab = 0 Then
                        If Not dgSequence Is Nothing Then
                            If Not g_Sequence Is Nothing Then
                                g_Sequence.UpdateDataSet()
                                lRestoreRowIndex = dgSequence.CurrentRowIndex
                                sSort = GetRegKey("Sequence", "OrderNumber ASC", "Sort", Nothing)
                                If g_Sequence.SetDataTable("SELECT * FROM Sequences ORDER BY " & sSort) = True Then
                                    dgSequence.DataSource = g_Sequence.GetDataView()
                                End If
                                ' Every branch follows the same restore rule: the old index is
                                ' kept if it is still in range, otherwise the last row is chosen.
                                ' For example, if row 7 was current and the reload returns 5 rows,
                                ' row 4 becomes current. With 0 rows nothing is selected.
                                If lRestoreRowIndex > -1 Then
                                    g_Sequence.GetRowCount(lCount)
                                    If lRestoreRowIndex < CInt(lCount) Then
                                        dgSequence.CurrentRowIndex = lRestoreRowIndex
                                        dgSequence.Select(dgSequence.CurrentRowIndex)
                                    ElseIf lCount > 0 Then
                                        dgSequence.CurrentRowIndex = CInt(lCount) - 1
                                        dgSequence.Select(dgSequence.CurrentRowIndex)
                                    End If
                                End If
                            End If
                        End If
                    ElseIf iTab = 1 Then
                        If Not dgComponent Is Nothing Then
                            If Not g_Component Is Nothing Then
                                g_Component.UpdateDataSet()
                                lRestoreRowIndex = dgComponent.CurrentRowIndex
                                ' Components and nets share the Components table but keep separate
                                ' sort keys, chosen by IsComponent.
                                If IsComponent() Then
                                    sSort = GetRegKey("Component", "OrderNumber ASC", "Sort", Nothing)
                                Else
                                    sSort = GetRegKey("Net", "OrderNumber ASC", "Sort", Nothing)
                                End If
                                ' Only components of the sequence held in g_Sequence are loaded,
                                ' so that id must already point at the wanted sequence.
                                If g_Component.SetDataTable("SELECT * FROM Components WHERE SeqId = " & g_Sequence.GetId & " ORDER BY " & sSort) = True Then
                                    dgComponent.DataSource = g_Component.GetDataView()
                                End If
                                If lRestoreRowIndex > -1 Then
                                    g_Component.GetRowCount(lCount)
                                    If lRestoreRowIndex < CInt(lCount) Then
                                        dgComponent.CurrentRowIndex = lRestoreRowIndex
                                        dgComponent.Select(dgComponent.CurrentRowIndex)
                                    ElseIf lCount > 0 Then
                                        dgComponent.CurrentRowIndex = CInt(lCount) - 1
                                        dgComponent.Select(dgComponent.CurrentRowIndex)
                                    End If
                                End If
                            End If
                        End If
                    ElseIf iTab = 2 Then
                        If Not dgPin Is Nothing Then
                            If Not g_Pin Is Nothing Then
                                lRestoreRowIndex = dgPin.CurrentRowIndex
                                sSort = GetRegKey("Pin", "OrderNumber ASC", "Sort", Nothing)
                                ' Pins are filtered by the component id held in g_Component.
                                If g_Pin.SetDataTable("SELECT * FROM Pins WHERE CompNetId = " & g_Component.GetId & " ORDER BY " & sSort) = True Then
                                    dgPin.DataSource = g_Pin.GetDataView()
                                End If
                                If lRestoreRowIndex > -1 Then
                                    g_Pin.GetRowCount(lCount)
                                    If lRestoreRowIndex < CInt(lCount) Then
                                        dgPin.CurrentRowIndex = lRestoreRowIndex
                                        dgPin.Select(dgPin.CurrentRowIndex)
                                    ElseIf lCount > 0 Then
                                        dgPin.CurrentRowIndex = CInt(lCount) - 1
                                        dgPin.Select(dgPin.CurrentRowIndex)
                                    End If
                                End If
                            End If
                        End If
                    ElseIf iTab = 3 Then
                        If Not dgRange Is Nothing Then
                            If Not g_Range Is Nothing Then
                                lRestoreRowIndex = dgRange.CurrentRowIndex
                                sSort = GetRegKey("Range", "RangeNumber ASC", "Sort", Nothing)
                                ' Ranges are filtered by the pin id held in g_Pin and default to
                                ' RangeNumber order.
                                If g_Range.SetDataTable("SELECT * FROM Ranges WHERE PinId = " & g_Pin.GetId & " ORDER BY " & sSort) = True Then
                                    dgRange.DataSource = g_Range.GetDataView()
                                End If
                                If lRestoreRowIndex > -1 Then
                                    g_Range.GetRowCount(lCount)
                                    If lRestoreRowIndex < CInt(lCount) Then
                                        dgRange.CurrentRowIndex = lRestoreRowIndex
                                        dgRange.Select(lRestoreRowIndex)
                                    ElseIf lCount > 0 Then
                                        dgRange.CurrentRowIndex = CInt(lCount) - 1
                                        dgRange.Select(dgRange.CurrentRowIndex)
                                    End If
                                End If
                            End If
                        End If
                    ElseIf iTab = 4 Then
                        If Not dgScan Is Nothing Then
                            'update datasource
                            If Not g_Scan Is Nothing Then
                                lRestoreRowIndex = dgScan.CurrentRowIndex
                                sSort = GetRegKey("Scan", "SerialNumber ASC", "Sort", Nothing)
                                ' Scans are loaded per component rather than per pin, with
                                ' SerialNumber as the default order.
                                If g_Scan.SetDataTable("SELECT * FROM ComponentScans WHERE CompNetId = " & g_Component.GetId & " ORDER BY " & sSort) = True Then
                                    dgScan.DataSource = g_Scan.GetDataView()
                                End If
                                If lRestoreRowIndex > -1 Then
                                    g_Scan.GetRowCount(lCount)
                                    If lRestoreRowIndex < CInt(lCount) Then
                                        dgScan.CurrentRowIndex = lRestoreRowIndex
                                        dgScan.Select(dgScan.CurrentRowIndex)
                                    ElseIf lCount > 0 Then
                                        dgScan.CurrentRowIndex = CInt(lCount) - 1
                                        dgScan.Select(dgScan.CurrentRowIndex)
                                    End If
                                    ' The signature pane is refreshed, with bSigReset passed
                                    ' through, only when the scan grid had a current row before
                                    ' the reload.
                                    g_Dorrovel.UpdateSignaturePane(bSigReset)
                                End If
                            End If
                        End If
                    End If
            End Select
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

#End Region

End Class
