Imports System.io
Imports System.text
Imports System.data
Imports System.data.sqlClient

Imports ZenmeLia.HWDocking
Imports DevExpress.XtraReports.UI

Partial Public Class FormTree
    Inherits Form

#Region " Local Variables "

#End Region

#Region " Delete Data to database"

    ''' <summary>
    ''' Copies every row of the temporary "Signatures" table that belongs to OldScanId into
    ''' g_Signature under NewScanId. Each copy takes the range id from the row's "NewRangeId" column
    ''' rather than its own range column. The temporary table is only read: its row changes are
    ''' accepted and its contents cleared and disposed afterwards. An exception on any row is passed
    ''' to DisplayException, and later rows are not added.
    ''' </summary>
    Private Sub PasteSignature(ByVal OldScanId As Long, ByVal NewScanId As Long)
        Dim Row As DataRow
        Dim sqlDataTable As DataTable
        Dim rows() As DataRow
        Dim lColCount As Integer
        Dim lID As Integer
        Dim Values() As Object

        Try
            sqlDataTable = Nothing

            ' Values is sized to g_Signature's column count, not the temporary table's, because it
            ' is handed to g_Signature.AddDataRow.
            g_Signature.GetColumnCount(lColCount)
            ReDim Values(lColCount - 1)
            Call m_TempDB.GetDataTable(sqlDataTable, "Signatures")
            sqlDataTable.BeginLoadData()
            rows = sqlDataTable.Select("ScanId = " & OldScanId)
            For Each Row In rows
                ' The temporary row's last item is never copied. For example, a 6-item row fills
                ' Values(0) to Values(4); the leading slots are then overwritten below.
                Array.Copy(Row.ItemArray, Values, Row.ItemArray.Length - 1)
                ' Slot 0 is cleared, so the added row carries no id from the source row; slot 1
                ' ties the row to the new scan.
                Values(0) = Nothing
                Values(1) = NewScanId
                Values(2) = Row.Item("NewRangeId")
                Call g_Signature.AddDataRow(Values, lID)
            Next

            sqlDataTable.AcceptChanges()
            sqlDataTable.EndLoadData()

            sqlDataTable.Clear()
            sqlDataTable.Dispose()
            sqlDataTable = Nothing

        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Calls g_Dorrovel.DeleteSignatures with True and -1, then raises ScanUpdated so listeners
    ''' refresh their scan views.
    ''' </summary>
    Private Sub DeleteSignatures(ByVal sender As Object, ByVal e As System.EventArgs)
        g_Dorrovel.DeleteSignatures(True, -1)
        RaiseEvent ScanUpdated()
    End Sub

    Private Sub CutData(ByVal sender As Object, ByVal e As System.EventArgs)
        Call CutData()
    End Sub

    ''' <summary>
    ''' Cut is a copy followed by a delete with the "cut" wording. If the user answers No to
    ''' DeleteData's prompt, the rows are copied but stay in place. DoEvents runs between the two
    ''' steps, so pending window messages are handled before the confirmation box opens.
    ''' </summary>
    Public Sub CutData()
        g_Dorrovel.Cursor = Cursors.WaitCursor
        Call CopyData()
        g_Dorrovel.DoEvents(False)
        Call DeleteData(True)
        g_Dorrovel.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Maps a level name to the grid column that holds that level's id. The "Component" level
    ''' returns the net id column when IsComponent is false. An unmatched name falls out of the
    ''' Select and returns 0, the default value of Short.
    ''' </summary>
    Private Function GetPKColumn(ByVal lvl As String) As Short
        Select Case lvl
            Case "Sequence"
                Return m_SeqIdColIdx
            Case "Component"
                If IsComponent() Then
                    Return m_CompIdColIdx
                Else
                    Return m_NetIdColIdx
                End If
            Case "Pin"
                Return m_PinIdColIdx
            Case "Range"
                Return m_RangeIdColIdx
            Case "Scan"
                Return m_ScanIdColIdx
        End Select
    End Function

    ''' <summary>
    ''' Tab indexes match the order used throughout this form: 0 sequences, 1 components or nets, 2
    ''' pins, 3 ranges, 4 scans.
    ''' </summary>
    Private Sub ReloadDatagrid()
        Select Case TabControl.SelectedIndex
            Case 0
                Call LoadSequence(False)
            Case 1
                Call LoadComponent()
            Case 2
                Call LoadPin()
            Case 3
                Call LoadRange()
            Case 4
                Call LoadScan()
        End Select
    End Sub

    ''' <summary>
    ''' Builds the confirmation text for the selected tab, with wording that depends on whether the
    ''' action is a cut or a delete. The noun is taken by tab index from vPrompt, in
    ''' ReloadDatagrid's order.
    ''' </summary>
    Public Function DeletePrompt(Optional ByVal pCutData As Boolean = False) As String
        Dim sData, sText, sMsg As String

        Dim vPrompt As String() = {"Sequence(s)", "Component/Net(s)", "Pin(s)", "Range(s)", "Component Scan(s)"}

        sText = vPrompt(TabControl.SelectedIndex)
        If pCutData Then
            sMsg = "cut"
            sData = "Cut"
        Else
            sMsg = "deleted"
            sData = "Deleted"
        End If
        Return "The selected " & sText & " and all the associated data will be " & sMsg & ". Are you sure?"
    End Function

    ''' <summary>
    ''' Deletes the selected rows of the current tab after the user confirms, then reloads that grid
    ''' and selects a nearby row. With one id selected, the data class deletes its current row. When
    ''' the multi-select id text contains a comma, a DELETE statement is run instead. The selection
    ''' is reset before the reload. Dependent grids, the image pane and the ComponentUpdated and
    ''' ScanUpdated events are then refreshed, depending on whether any rows remain.
    ''' </summary>
    Public Sub DeleteData(Optional ByVal pCutData As Boolean = False)
        Dim lRowCount As Long
        Dim sWhere As String
        Dim currentGridRows As Integer
        Dim sMsg As String
        Dim dg As DataGrid
        Dim rowPosition As Integer
        Dim nextRow As Integer
        Dim cell As New DataGridCell
        Dim sData, sText As String
        Dim vDefaults() As String

        Try
            ' The general defaults form one tab-separated string. Field 24 is read below only when
            ' at least 25 fields exist, so a shorter string passes False to UpdateImagePane.
            vDefaults = Split(g_Defaults.GetGeneralDefaults, vbTab)

            ' The pin tab deletes nothing. This Return leaves before the cursor and status lines
            ' at the end of the Sub, as do the other early exits above the wait cursor.
            If TabControl.SelectedIndex = 2 Then
                Return
            End If

            If TabControl.SelectedIndex = 3 Then
                ' Ranges are handled wholly by DeleteRange. Setting the current cell first to
                ' cell, which is row 0, column 0, and then back to the current row changes
                ' CurrentCell twice whenever the current row is not 0.
                DeleteRange()
                'tell multiple select to exit multiple row select mode
                m_MultiSel(TabControl.SelectedIndex).Reset(TabControl.SelectedIndex, AddressOf SetSelectedRows)
                Dim NewRow As New DataGridCell(dgRange.CurrentRowIndex, 0)
                dgRange.CurrentCell = cell
                dgRange.CurrentCell = NewRow
                Exit Sub
            End If

            dg = GetCurrentDataGrid()

            ' The old row index is kept before the reload, so the selection can stay near where
            ' the deleted rows were.
            rowPosition = dg.CurrentRowIndex

            'If the min/max row is selected, do not delete the scans
            If TabControl.SelectedIndex = 4 Then
                ' Column 0 of a scan row holds "Min/Max" for merged rows, and those rows are
                ' refused here.
                If ConvertToString(dgScan(dgScan.CurrentRowIndex, 0)) = "Min/Max" Then
                    Call DisplayMessage("Right click on the Merged column header to delete Min/Max scans.", MsgBoxStyle.OkOnly, "Delete Scan", False)
                    Exit Sub
                End If
            End If

            If ConvertToString(dg.Tag) = "Component" Then
                sText = "Component/Net"
            ElseIf ConvertToString(dg.Tag) = "Scan" Then
                sText = "Component Scan"
            Else
                sText = ConvertToString(dg.Tag)
            End If
            If pCutData Then
                sMsg = "cut"
                sData = "Cut"
            Else
                sMsg = "deleted"
                sData = "Deleted"
            End If
            sMsg = "The selected " & sText & "(s) and all associated data will be " & sMsg & ". Are you sure?"
            ' Answering No ends the Sub before any data or cursor change.
            If MsgBoxResult.No = DisplayMessage(sMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, sData & " " & sText, False) Then
                Return
            End If
            g_Dorrovel.Cursor = Cursors.WaitCursor

            If ConvertToString(dg.Tag) = "Sequence" Then
                ' A selection without a comma is treated as a single row and goes through the data
                ' class's current id. SelectedIds is otherwise appended straight after the id
                ' column name, so it must supply its own comparison text.
                If m_MultiSel(TabControl.SelectedIndex).SelectedIds.IndexOf(",") < 0 Then
                    g_Sequence.DeleteDataRow(g_Sequence.GetId)
                Else
                    sMsg = "DELETE FROM Sequences WHERE SeqId " & m_MultiSel(TabControl.SelectedIndex).SelectedIds
                    g_Sequence.ExecuteNonQuery(sMsg, True)
                End If
            End If
            If ConvertToString(dg.Tag) = "Component" Then
                If m_MultiSel(TabControl.SelectedIndex).SelectedIds.IndexOf(",") < 0 Then
                    g_Component.DeleteDataRow(g_Component.GetId)
                Else
                    sMsg = "DELETE FROM Components WHERE CompNetId " & m_MultiSel(TabControl.SelectedIndex).SelectedIds
                    g_Component.ExecuteNonQuery(sMsg, True)
                End If
            End If
            If ConvertToString(dg.Tag) = "Pin" Then
                If m_MultiSel(TabControl.SelectedIndex).SelectedIds.IndexOf(",") < 0 Then
                    g_Pin.DeleteDataRow(g_Pin.GetId)
                Else
                    sMsg = "DELETE FROM Pins WHERE PinId " & m_MultiSel(TabControl.SelectedIndex).SelectedIds
                    g_Pin.ExecuteNonQuery(sMsg, True)
                End If
            End If
            If ConvertToString(dg.Tag) = "Range" Then
                If m_MultiSel(TabControl.SelectedIndex).SelectedIds.IndexOf(",") < 0 Then
                    g_Range.DeleteDataRow(g_Range.GetId)
                Else
                    sMsg = "DELETE FROM Ranges WHERE RangeId " & m_MultiSel(TabControl.SelectedIndex).SelectedIds
                    g_Range.ExecuteNonQuery(sMsg, True)
                End If
            End If
            If ConvertToString(dg.Tag) = "Scan" Then
                If m_MultiSel(TabControl.SelectedIndex).SelectedIds.IndexOf(",") < 0 Then
                    g_Scan.DeleteDataRow(g_Scan.GetId)
                Else
                    sMsg = "DELETE FROM ComponentScans WHERE CompScanId " & m_MultiSel(TabControl.SelectedIndex).SelectedIds
                    g_Scan.ExecuteNonQuery(sMsg, True)
                End If
            End If

            'tell multiple select to exit multiple row select mode
            m_MultiSel(TabControl.SelectedIndex).Reset(TabControl.SelectedIndex, AddressOf SetSelectedRows)

            ' Reloading comes after the multi-select reset, so the rebuilt grid starts with no
            ' multi-row selection.
            Call ReloadDatagrid()

            '#1 Get the next row position
            currentGridRows = 0
            ' The remaining row count comes from the data class of the current tab, not from the
            ' grid, and is read after the reload.
            Call GetCurrentDataClass().GetRowCount(lRowCount)
            If lRowCount > 0 Then
                dg.UnSelect(0)

                ' The selection goes to the old position, clamped to the last remaining row. With
                ' 5 rows left, a delete at index 2 selects 2, and a delete at index 5 selects 4.
                ' With 1 row left, it selects 0.
                nextRow = lRowCount - 1
                If nextRow > 0 Then
                    If rowPosition < nextRow Then
                        nextRow = rowPosition
                    End If
                End If

                ' Scroll to the next row
                dg.CurrentRowIndex = nextRow
                sText = ConvertToString(dg.Tag)
                Select Case sText

                    Case "Sequence"
                        ' The id is read from the newly selected row. It is pushed through the
                        ' matching update call so the dependent grids and the image pane follow
                        ' the new selection.
                        SequenceUpdate(ConvertToInteger(dg(dg.CurrentRowIndex, m_SeqIdColIdx)), True, True, False)
                        Me.Cursor = Cursors.WaitCursor
                        g_Dorrovel.UpdateImagePane(False, False, True, False, (vDefaults.Length >= 25 AndAlso vDefaults(24) = "True"))
                        Me.Cursor = Cursors.Default
                    Case "Component"
                        If IsComponent() Then
                            ComponentUpdate(ConvertToInteger(dg(dg.CurrentRowIndex, m_CompIdColIdx)), Nothing, True, True, False)
                        Else
                            ComponentUpdate(ConvertToInteger(dg(dg.CurrentRowIndex, m_NetIdColIdx)), Nothing, True, True, False)
                        End If
                        RaiseEvent ComponentUpdated(True)

                        Me.Cursor = Cursors.WaitCursor
                        g_Dorrovel.UpdateImagePane(True, False, False, False, (vDefaults.Length >= 25 AndAlso vDefaults(24) = "True"))
                        Me.Cursor = Cursors.Default
                    Case "Pin"
                        ' Pins and ranges are refreshed with id 0 and raise no events.
                        PinUpdate(0, True, False)
                    Case "Range"
                        RangeUpdate(0)
                    Case "Scan"
                        ' A scan change also raises ComponentUpdated(False) and ScanUpdated, so
                        ' listeners see both the component and the scan refresh.
                        ScanUpdate(ConvertToInteger(dg(dg.CurrentRowIndex, m_ScanIdColIdx)))
                        RaiseEvent ComponentUpdated(False)
                        RaiseEvent ScanUpdated()

                        Me.Cursor = Cursors.WaitCursor
                        g_Dorrovel.UpdateImagePane(True, False, False, False, (vDefaults.Length >= 25 AndAlso vDefaults(24) = "True"))
                        Me.Cursor = Cursors.Default
                End Select
            Else
                ' No rows are left, so only the child grids below the emptied level are reloaded.
                ' The emptied grid's current cell is re-set the same way as in the range branch.
                sText = ConvertToString(dg.Tag)
                Select Case sText
                    Case "Sequence"
                        LoadComponent()
                        LoadPin()
                        LoadRange()
                        LoadScan()

                        Dim NewRow As New DataGridCell(dgSequence.CurrentRowIndex, 0)
                        dgSequence.CurrentCell = cell
                        dgSequence.CurrentCell = NewRow

                        Me.Cursor = Cursors.WaitCursor
                        g_Dorrovel.UpdateImagePane(False, False, True, False, (vDefaults.Length >= 25 AndAlso vDefaults(24) = "True"))
                        Me.Cursor = Cursors.Default
                    Case "Component"
                        LoadPin()
                        LoadRange()
                        LoadScan()

                        Dim NewRow As New DataGridCell(dgComponent.CurrentRowIndex, 0)
                        dgComponent.CurrentCell = cell
                        dgComponent.CurrentCell = NewRow

                        RaiseEvent ComponentUpdated(True)

                        Me.Cursor = Cursors.WaitCursor
                        g_Dorrovel.UpdateImagePane(True, False, False, False, (vDefaults.Length >= 25 AndAlso vDefaults(24) = "True"))
                        Me.Cursor = Cursors.Default
                    Case "Pin"
                    ' Emptying the pin or range grid needs no further refresh.
                    Case "Range"
                    Case "Scan"
                        RaiseEvent ComponentUpdated(False)

                        Me.Cursor = Cursors.WaitCursor
                        g_Dorrovel.UpdateImagePane(True, False, False, False, (vDefaults.Length >= 25 AndAlso vDefaults(24) = "True"))
                        Me.Cursor = Cursors.Default
                End Select
            End If

        Catch ex As Exception
            Call DisplayException(ex)

        End Try

        ' Runs after normal completion or a caught exception, but not after the early returns
        ' above.
        g_Dorrovel.Cursor = Cursors.Default
        g_Dorrovel.SetStatusMessage("", False)
    End Sub
#End Region

#Region " Edit Data to database "
    Private Sub EditData(ByVal sender As Object, ByVal e As EventArgs)
        Call EditData()
    End Sub

    ''' <summary>
    ''' Opens the edit dialog for the current row of the selected tab. The matching update call runs
    ''' first, so the data class points at that row. The dialog is then shown modally with the
    ''' grid's row position and disposed when it closes. The toolbar positions are reset after every
    ''' tab, including tab 4, which opens nothing.
    ''' </summary>
    Public Sub EditData()
        Dim sId As String
        Dim vDefaults() As String
        Dim sData As DataRow = Nothing

        Try
            vDefaults = Split(g_Defaults.GetGeneralDefaults, vbTab)
            Select Case TabControl.SelectedIndex
                Case 0
                    Call SequenceUpdate(0, False, False, False)
                    m_frmSequence = New FormSequence(True)
                    m_frmSequence.SetRowPosition(dgSequence.CurrentRowIndex)
                    ShowModalDialog(m_frmSequence, False)
                    m_frmSequence.Dispose()
                    Me.Cursor = Cursors.WaitCursor
                    g_Dorrovel.UpdateImagePane(False, False, True, False, (vDefaults.Length >= 25 AndAlso vDefaults(24) = "True"))
                    Me.Cursor = Cursors.Default
                Case 1
                    ' The current sequence row's "Type" column decides whether the component tab
                    ' is edited as a component or as a net.
                    Call g_Sequence.GetCurrentDataRow(sData)
                    Call ComponentUpdate(0, Nothing, False, False, False)
                    If ConvertToString(sData.Item("Type")) = "Components" Then
                        ' The id is read from the grid before the dialog opens. After the reload
                        ' it is used to reselect the same component or net, even if its row has
                        ' moved.
                        sId = ConvertToString(dgComponent.Item(dgComponent.CurrentRowIndex, m_CompIdColIdx))
                        m_frmComponent = New FormComponent(True)
                        m_frmComponent.SetRowPosition(dgComponent.CurrentRowIndex)
                        m_frmComponent.SetId(sId)
                        ShowModalDialog(m_frmComponent, False)
                        m_frmComponent.Dispose()
                    Else
                        sId = ConvertToString(dgComponent.Item(dgComponent.CurrentRowIndex, m_NetIdColIdx))
                        m_frmNet = New FormNet(True)
                        m_frmNet.SetRowPosition(dgComponent.CurrentRowIndex)
                        m_frmNet.SetId(sId)
                        ShowModalDialog(m_frmNet, False)
                        m_frmNet.Dispose()
                    End If
                    Call LoadComponent()
                    Call ComponentSelectById(ConvertToInteger(sId), False)
                    sData = Nothing
                    Me.Cursor = Cursors.WaitCursor
                    g_Dorrovel.UpdateImagePane(True, False, False, False, (vDefaults.Length >= 25 AndAlso vDefaults(24) = "True"))
                    Me.Cursor = Cursors.Default
                Case 2
                    Call PinUpdate(0, False, False)
                    m_frmPin = New FormPin(True)
                    m_frmPin.SetRowPosition(dgPin.CurrentRowIndex)
                    ShowModalDialog(m_frmPin, False)
                    m_frmPin.Dispose()
                Case 3
                    Call RangeUpdate(0)
                    ' The third argument is True only when g_HardwareUsed is 13 or 14.
                    m_frmRange = New FormRange(True, "", g_HardwareUsed = 13 Or g_HardwareUsed = 14)
                    m_frmRange.SetRowPosition(dgRange.CurrentRowIndex)
                    ShowModalDialog(m_frmRange, False)
                    m_frmRange.Dispose()
                Case 4
            End Select
            g_Dorrovel.ResetToolbarPositions()

        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

#End Region

#Region " Column Transform Functions "
    ''' <summary>
    ''' Menu handler that writes one value into the current column of every row of the current
    ''' grid's table, after a Yes/No confirmation. When the menu text lacks "Default", the value is
    ''' built by BuildDefaultParameter with all single quotes removed. Otherwise param stays empty,
    ''' and DoColumn uses the current cell's value.
    ''' </summary>
    Private Sub DoAll(ByVal sender As Object, ByVal e As EventArgs)
        Dim dg As DataGrid
        Dim sMsg As String
        Dim mnuItem As MenuItem = CType(sender, MenuItem)

        If InStr(mnuItem.Text, "Default") = 0 Then
            sMsg = "This will set the entire column to its default value. Are you sure?"
        Else
            sMsg = "This will update the entire column. Are you sure?"
        End If
        If DisplayMessage(sMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Warning", False) = MsgBoxResult.No Then
            Return
        End If
        g_Dorrovel.Cursor = Cursors.WaitCursor

        dg = GetCurrentDataGrid()
        Dim param As String = ""
        If InStr(mnuItem.Text, "Default") = 0 Then
            param = Replace(BuildDefaultParameter(dg), "'", "")
        End If
        Call DoColumn(dg, GetCurrentDataClass, param)

        g_Dorrovel.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Writes one value into the column named by m_ColMappingName for every row of the view's
    ''' underlying table, including rows the view's filter hides. The changes are then committed
    ''' through ApplyTableChanges(-1, 0, True).
    ''' </summary>
    Private Sub DoColumn(ByVal dg As DataGrid, ByVal cls As ClsBase, ByVal v As String)
        Dim sData As String
        Dim drData As DataRow
        Dim dvData As DataView

        Try
            'Set the new column value
            Select Case v
                ' An empty v means the value is copied from the current row at
                ' m_CurrentColumnIndex. A BuildDefaultParameter result that is empty after quote
                ' stripping also takes this path.
                Case ""
                    sData = ConvertToString(dg(dg.CurrentRowIndex, m_CurrentColumnIndex))
                Case Else
                    sData = v
            End Select

            ' DataSource is cast to DataView, so any other binding throws, and the exception is
            ' shown by DisplayException.
            dvData = CType(dg.DataSource, DataView)
            For Each drData In dvData.Table.Rows
                'change screen row value for display 
                drData.Item(m_ColMappingName) = sData
            Next

            Call ApplyTableChanges(-1, 0, True)

        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub
#End Region

    End Class
