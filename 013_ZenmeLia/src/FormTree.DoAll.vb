Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Runtime.InteropServices.Marshal
Imports System.globalization

Partial Public Class FormTree
    Inherits System.Windows.Forms.Form

#Region "Tree Nodes Common Menu"

    ''' <summary>
    ''' Applies the column value board-wide. Tabs 0 to 2 update every row of Sequences, Components
    ''' or Pins with no WHERE clause. Tab 3 updates every Ranges row that has the selected range
    ''' number. This is the only handler that accepts a top-level menu item, where Parent is not a
    ''' MenuItem. In that case the "Default" choice comes from the clicked item's own text rather
    ''' than from the parent's text.
    ''' </summary>
    Private Sub DoAllSequence(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim grid As DataGrid
        Dim row As DataRow
        Dim currentRow As Integer
        Dim clickedItem As MenuItem
        Dim message As String
        Dim parentItem As MenuItem
        Dim rangeNumber As String = ""
        Dim sql As String
        Dim parameter As String
        Dim index As Integer
        Dim defaults() As String

        row = Nothing
        Try
            ' Without a loaded board there is nothing to update, so the handler returns before any
            ' dialog is shown.
            If ModGlobal.g_Board Is Nothing Then
                Exit Sub
            End If
            clickedItem = CType(sender, MenuItem)
            ' Parent is a MenuItem only when the clicked item sits in a submenu. Otherwise
            ' parentItem stays Nothing, and the later branches read clickedItem.Text instead.
            If clickedItem.Parent.GetType() Is GetType(MenuItem) Then
                parentItem = CType(clickedItem.Parent, MenuItem)
            Else
                parentItem = Nothing
            End If
            grid = GetCurrentDataGrid()
            If grid Is Nothing Then
                Exit Sub
            End If
            currentRow = grid.CurrentRowIndex

            ' Tab 3 is the range tab. Its messages and updates are keyed by the range number of
            ' the range row currently selected.
            If TabControl.SelectedIndex = 3 Then
                ' Fills row by reference with the selected range row. After the range number is
                ' copied out, row is cleared because it is not used again.
                ModGlobal.g_Range.GetCurrentDataRow(row)
                rangeNumber = ModGlobal.ConvertToString(row("RangeNumber"))
                row = Nothing
                If parentItem Is Nothing Then
                    ' InStr returns 0 when "Default" is absent, so any item whose text lacks that
                    ' word copies the grid's current value. Any item whose text contains it writes
                    ' the default value.
                    If InStr(clickedItem.Text, "Default") = 0 Then
                        message = "This will update the " & m_ColMappingName & " value of Range " & rangeNumber & " for all of the Sequences of the Board. Are you sure?"
                    Else
                        message = "This will set the " & m_ColMappingName & " value of Range " & rangeNumber & " to its default value for all of the Sequences of the Board. Are you sure?"
                    End If
                ElseIf m_ColMappingName = "Voltage" Or m_ColMappingName = "Resistance" Or m_ColMappingName = "Frequency" Then
                    ' For this software type the user chooses Yes to delete scans and signatures
                    ' first, No to keep them and go on, or Cancel to stop. The deletion runs here,
                    ' before the Warning confirmation further down.
                    If ModGlobal.g_SoftwareType = ModGlobal.SoftwareType.GoldDisk Then
                        Select Case ModGlobal.DisplayMessage("Range parameters have been changed, Do you want to delete the Scans and Signatures for the entire component?", MsgBoxStyle.YesNoCancel, "Range Parameter Change", False)
                            Case MsgBoxResult.Yes
                                ' A False return from DeleteSignatures stops the handler, so no
                                ' range values are written.
                                If Not ModGlobal.g_Dorrovel.DeleteSignatures(True, 1) Then
                                    Exit Sub
                                End If
                            ' An empty case lets No fall through to the confirmation without
                            ' deleting anything.
                            Case MsgBoxResult.No
                            Case MsgBoxResult.Cancel
                                Exit Sub
                        End Select
                    End If
                    ' For this software type the only choices are OK, which deletes, or Cancel,
                    ' which stops. Going on without deleting is not possible.
                    If ModGlobal.g_SoftwareType = ModGlobal.SoftwareType.GoldDiskUser Then
                        Select Case ModGlobal.DisplayMessage("Range parameters have been changed, This will delete the Scans and Signatures for the entire component!", MsgBoxStyle.OkCancel, "Range Parameter Change", False)
                            Case MsgBoxResult.Ok
                                If Not ModGlobal.g_Dorrovel.DeleteSignatures(True, 1) Then
                                    Exit Sub
                                End If
                            Case MsgBoxResult.Cancel
                                Exit Sub
                        End Select
                    End If
                    ' When the column is Voltage, Resistance or Frequency, all three are written
                    ' together, so the message names all three instead of m_ColMappingName.
                    If InStr(parentItem.Text, "Default") = 0 Then
                        message = "This will update the Voltage, Resistance and Frequency values of Range " & rangeNumber & " for all of the Sequences of the Board. Are you sure?"
                    Else
                        message = "This will set the Voltage, Resistance and Frequency of Range " & rangeNumber & " to their default values for all of the Sequences of the Board. Are you sure?"
                    End If
                ElseIf InStr(parentItem.Text, "Default") = 0 Then
                    message = "This will update the " & m_ColMappingName & " value of Range " & rangeNumber & " for all of the Sequences of the Board. Are you sure?"
                Else
                    message = "This will set the " & m_ColMappingName & " value of Range " & rangeNumber & " to its default value for all of the Sequences of the Board. Are you sure?"
                End If
            ElseIf parentItem Is Nothing Then
                If InStr(clickedItem.Text, "Default") = 0 Then
                    message = "This will update the column value for all of the " & ModGlobal.ConvertToString(grid.Tag) & "s of the Board. Are you sure?"
                Else
                    message = "This will set the column to its default value for all of the " & ModGlobal.ConvertToString(grid.Tag) & "s of the Board. Are you sure?"
                End If
            ElseIf InStr(parentItem.Text, "Default") = 0 Then
                message = "This will update the column value for all of the " & ModGlobal.ConvertToString(grid.Tag) & "s of the Board. Are you sure?"
            Else
                message = "This will set the column to its default value for all of the " & ModGlobal.ConvertToString(grid.Tag) & "s of the Board. Are you sure?"
            End If

            ' Any answer other than Yes returns before the cursor changes or SQL runs. The Finally
            ' block still resets the cursor.
            If ModGlobal.DisplayMessage(message, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Warning", False) <> MsgBoxResult.Yes Then
                Exit Sub
            End If

            ' The wait cursor is set only after confirmation. The Finally block restores the
            ' default cursor on every exit path, including exceptions.
            ModGlobal.g_Dorrovel.Cursor = Cursors.WaitCursor

            ' BuildParameter and BuildDefaultParameter return text that is appended right after
            ' "=" in the SQL. The result must therefore already be a complete SQL value, including
            ' any quotes.
            If parentItem Is Nothing Then
                If InStr(clickedItem.Text, "Default") = 0 Then
                    parameter = BuildParameter(grid)
                Else
                    parameter = BuildDefaultParameter(grid)
                End If
            ElseIf InStr(parentItem.Text, "Default") = 0 Then
                parameter = BuildParameter(grid)
            Else
                parameter = BuildDefaultParameter(grid)
            End If

            sql = ""
            ' Each tab index maps to one table: 0 Sequences, 1 Components, 2 Pins, 3 Ranges. Tab 4
            ' has no bulk update.
            Select Case TabControl.SelectedIndex
                Case 0
                    ' There is no WHERE clause, so every Sequences row gets the value. Tabs 1 and
                    ' 2 below do the same for Components and Pins.
                    sql = "UPDATE Sequences SET " & m_ColMappingName & " = " & parameter
                    If sql <> "" Then
                        ModGlobal.g_Sequence.ExecuteNonQuery(sql, False)
                        Reload()
                    End If
                Case 1
                    sql = "UPDATE Components SET " & m_ColMappingName & " = " & parameter
                    If sql <> "" Then
                        ModGlobal.g_Component.ExecuteNonQuery(sql, False)
                        Reload()
                    End If
                Case 2
                    sql = "UPDATE Pins SET " & m_ColMappingName & " = " & parameter
                    If sql <> "" Then
                        ModGlobal.g_Pin.ExecuteNonQuery(sql, False)
                        Reload()
                    End If
                Case 3
                    ' The three range parameters are written in one statement. The single-column
                    ' path is used for every other range column.
                    If m_ColMappingName = "Voltage" Or m_ColMappingName = "Resistance" Or m_ColMappingName = "Frequency" Then
                        ' When the clicked item is top-level, parentItem is Nothing here, so sql
                        ' stays "" and the guard below skips the update and reload.
                        If parentItem IsNot Nothing Then
                            If InStr(parentItem.Text, "Default") = 0 Then
                                ' Doubling each single quote keeps the cell text inside its quoted
                                ' SQL literal. For example, 5'V becomes '5''V' in the statement.
                                sql = "UPDATE Ranges SET Voltage = '" & Replace(ModGlobal.ConvertToString(grid(grid.CurrentRowIndex, m_VoltageColIdx)), "'", "''") & _
                                      "', Resistance = '" & Replace(ModGlobal.ConvertToString(grid(grid.CurrentRowIndex, m_ResistanceColIdx)), "'", "''") & _
                                      "', Frequency = '" & Replace(ModGlobal.ConvertToString(grid(grid.CurrentRowIndex, m_FrequencyColIdx)), "'", "''") & _
                                      "' WHERE RangeNumber = " & rangeNumber
                            Else
                                ' GetRangeDefaults returns a single tab-separated string, and
                                ' Split turns it into a zero-based array.
                                defaults = Split(ModGlobal.g_Defaults.GetRangeDefaults(), vbTab)
                                ' The offset is (range number − 1) × 8. Range 2 gives index 8, so
                                ' Voltage, Resistance and Frequency come from defaults(9),
                                ' defaults(10) and defaults(11). Range 1 uses defaults(1) to
                                ' defaults(3).
                                index = ModGlobal.ConvertToInteger((ModGlobal.ConvertToInteger(rangeNumber) - 1) * 8)
                                sql = "UPDATE Ranges SET Voltage = '" & defaults(index + 1) & _
                                      "', Resistance = '" & defaults(index + 2) & _
                                      "', Frequency = '" & defaults(index + 3) & _
                                      "' WHERE RangeNumber = " & rangeNumber
                            End If
                        End If
                    Else
                        ' For other range columns, the built parameter is applied to every Ranges
                        ' row with this range number.
                        sql = "UPDATE Ranges SET " & m_ColMappingName & " = " & parameter & " WHERE RangeNumber = " & rangeNumber
                    End If
                    ' Only tab 3 can leave sql empty. That happens with the combined columns and a
                    ' top-level item.
                    If sql <> "" Then
                        ModGlobal.g_Range.ExecuteNonQuery(sql, False)
                        Reload()
                        ' After the reload, RangeUpdate receives the id that GetRangeId finds for
                        ' the edited range number.
                        RangeUpdate(GetRangeId(ModGlobal.ConvertToInteger(rangeNumber)))
                    End If
                ' Tab 4 matches no table, so nothing runs and the grid row is simply restored.
                Case 4
            End Select

            ' Reload ran between the read and this line, so the selection is set back to the row
            ' index captured before the update.
            grid.CurrentRowIndex = currentRow
        Catch ex As Exception
            ' Any failure, including one from the SQL or the dialogs, is reported through
            ' DisplayException instead of propagating out of the menu handler.
            ModGlobal.DisplayException(ex)
        Finally
            ' Runs on every exit, so the wait cursor never stays on after a return or an error.
            ModGlobal.g_Dorrovel.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Applies the column value to the current sequence only, using the id from g_Sequence.GetId().
    ''' Tab 1 filters Components by SeqId. Tab 2 reaches Pins through their components. Tab 3
    ''' reaches Ranges through pins and components and also matches the range number. Tab 0 runs
    ''' nothing.
    ''' </summary>
    Private Sub DoAllComponent(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim grid As DataGrid
        Dim row As DataRow
        Dim currentRow As Integer
        Dim clickedItem As MenuItem = CType(sender, MenuItem)
        grid = GetCurrentDataGrid()
        Dim message As String
        Dim parentItem As MenuItem
        Dim rangeNumber As String = ""
        Dim sql As String
        Dim parameter As String
        Dim index As Integer
        Dim defaults() As String

        row = Nothing
        Try
            clickedItem = CType(sender, MenuItem)
            grid = GetCurrentDataGrid()
            currentRow = grid.CurrentRowIndex
            ' The "Default" choice is always read from the parent item's text here, so this
            ' handler expects to be attached to submenu items.
            parentItem = CType(clickedItem.Parent, MenuItem)

            If ModGlobal.g_Board Is Nothing Then
                Exit Sub
            End If
            currentRow = grid.CurrentRowIndex

            ' On the range tab the confirmation and the range-parameter deletion prompt follow the
            ' same rules as the board-wide handler, but the messages speak of the sequence.
            If TabControl.SelectedIndex = 3 Then
                ModGlobal.g_Range.GetCurrentDataRow(row)
                rangeNumber = ModGlobal.ConvertToString(row("RangeNumber"))
                row = Nothing
                ' Choosing Voltage, Resistance or Frequency triggers the scan and signature
                ' deletion prompt before confirmation, exactly as in DoAllSequence.
                If m_ColMappingName = "Voltage" Or m_ColMappingName = "Resistance" Or m_ColMappingName = "Frequency" Then
                    If ModGlobal.g_SoftwareType = ModGlobal.SoftwareType.GoldDisk Then
                        Select Case ModGlobal.DisplayMessage("Range parameters have been changed, Do you want to delete the Scans and Signatures for the entire component?", MsgBoxStyle.YesNoCancel, "Range Parameter Change", False)
                            Case MsgBoxResult.Yes
                                If Not ModGlobal.g_Dorrovel.DeleteSignatures(True, 1) Then
                                    Exit Sub
                                End If
                            Case MsgBoxResult.No
                            Case MsgBoxResult.Cancel
                                Exit Sub
                        End Select
                    End If
                    If ModGlobal.g_SoftwareType = ModGlobal.SoftwareType.GoldDiskUser Then
                        Select Case ModGlobal.DisplayMessage("Range parameters have been changed, This will delete the Scans and Signatures for the entire component!", MsgBoxStyle.OkCancel, "Range Parameter Change", False)
                            Case MsgBoxResult.Ok
                                If Not ModGlobal.g_Dorrovel.DeleteSignatures(True, 1) Then
                                    Exit Sub
                                End If
                            Case MsgBoxResult.Cancel
                                Exit Sub
                        End Select
                    End If
                    If InStr(parentItem.Text, "Default") = 0 Then
                        message = "This will update the Voltage, Resistance and Frequency values of Range " & rangeNumber & " for all of the Components/Nets in the Sequence. Are you sure?"
                    Else
                        message = "This will set the Voltage, Resistance and Frequency of Range " & rangeNumber & " to their default values for all of the Components/Nets in the Sequence. Are you sure?"
                    End If
                ElseIf InStr(parentItem.Text, "Default") = 0 Then
                    message = "This will update the " & m_ColMappingName & " value of Range " & rangeNumber & " for all of the Components/Nets in the Sequence. Are you sure?"
                Else
                    message = "This will set the " & m_ColMappingName & " of Range " & rangeNumber & " to its default value for all of the Components/Nets in the Sequence. Are you sure?"
                End If
            ElseIf InStr(parentItem.Text, "Default") = 0 Then
                message = "This will update the column value for all of the " & ModGlobal.ConvertToString(grid.Tag) & "s in the Sequence. Are you sure?"
            Else
                message = "This will set the column to its default value for all of the " & ModGlobal.ConvertToString(grid.Tag) & "s in the Sequence. Are you sure?"
            End If

            If ModGlobal.DisplayMessage(message, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Warning", False) <> MsgBoxResult.Yes Then
                Exit Sub
            End If

            ModGlobal.g_Dorrovel.Cursor = Cursors.WaitCursor

            ' The same rule as the message: parent text containing "Default" selects
            ' BuildDefaultParameter.
            If InStr(parentItem.Text, "Default") = 0 Then
                parameter = BuildParameter(grid)
            Else
                parameter = BuildDefaultParameter(grid)
            End If

            sql = ""
            Select Case TabControl.SelectedIndex
                Case 0
                Case 1
                    ' Only components whose SeqId equals the current sequence's id are changed.
                    sql = "UPDATE Components SET " & m_ColMappingName & " = " & parameter & " WHERE SeqId = " & ModGlobal.g_Sequence.GetId()
                    If sql <> "" Then
                        ModGlobal.g_Component.ExecuteNonQuery(sql, False)
                        Reload()
                    End If
                Case 2
                    ' Pins have no SeqId. They are selected through the CompNetId values of the
                    ' current sequence's components.
                    sql = "UPDATE Pins SET " & m_ColMappingName & " = " & parameter & " WHERE CompNetId IN (SELECT CompNetId FROM Components WHERE SeqId = " & ModGlobal.g_Sequence.GetId() & ")"
                    If sql <> "" Then
                        ModGlobal.g_Pin.ExecuteNonQuery(sql, False)
                        Reload()
                    End If
                Case 3
                    If m_ColMappingName = "Voltage" Or m_ColMappingName = "Resistance" Or m_ColMappingName = "Frequency" Then
                        If InStr(parentItem.Text, "Default") = 0 Then
                            ' Ranges rows are reached in two steps. The sequence's components give
                            ' the pins, and the pins give the range rows. RangeNumber then limits
                            ' the change to the selected range.
                            sql = "UPDATE Ranges SET Voltage = '" & Replace(ModGlobal.ConvertToString(grid(grid.CurrentRowIndex, m_VoltageColIdx)), "'", "''") & _
                                  "', Resistance = '" & Replace(ModGlobal.ConvertToString(grid(grid.CurrentRowIndex, m_ResistanceColIdx)), "'", "''") & _
                                  "', Frequency = '" & Replace(ModGlobal.ConvertToString(grid(grid.CurrentRowIndex, m_FrequencyColIdx)), "'", "''") & _
                                  "' WHERE  PinId IN (SELECT PinId FROM Pins WHERE CompNetId IN (SELECT CompNetId FROM Components WHERE SeqId = " & ModGlobal.g_Sequence.GetId() & _
                                  ")) AND RangeNumber = " & rangeNumber
                        Else
                            defaults = Split(ModGlobal.g_Defaults.GetRangeDefaults(), vbTab)
                            ' The same defaults layout as in DoAllSequence: for range n the three
                            ' values are at (n − 1) × 8 + 1, + 2 and + 3.
                            index = ModGlobal.ConvertToInteger((ModGlobal.ConvertToInteger(rangeNumber) - 1) * 8)
                            sql = "UPDATE Ranges SET Voltage = '" & defaults(index + 1) & _
                                  "', Resistance = '" & defaults(index + 2) & _
                                  "', Frequency = '" & defaults(index + 3) & _
                                  "' WHERE  PinId IN (SELECT PinId FROM Pins WHERE CompNetId IN (SELECT CompNetId FROM Components WHERE SeqId = " & ModGlobal.g_Sequence.GetId() & _
                                  ")) AND RangeNumber = " & rangeNumber
                        End If
                    Else
                        ' Other range columns use the built parameter with the same sequence and
                        ' range-number filter.
                        sql = "UPDATE Ranges SET " & m_ColMappingName & " = " & parameter & _
                              " WHERE  PinId IN (SELECT PinId FROM Pins WHERE CompNetId IN (SELECT CompNetId FROM Components WHERE SeqId = " & ModGlobal.g_Sequence.GetId() & _
                              ")) AND RangeNumber = " & rangeNumber
                    End If
                    If sql <> "" Then
                        ModGlobal.g_Range.ExecuteNonQuery(sql, False)
                        Reload()
                        ' Refreshes range state for the edited range number after the table
                        ' reload.
                        RangeUpdate(GetRangeId(ModGlobal.ConvertToInteger(rangeNumber)))
                    End If
                Case 4
            End Select

            ' Restores the row captured before the update, because Reload ran since then.
            grid.CurrentRowIndex = currentRow
        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        Finally
            ' The cursor is reset whether the handler finished, was cancelled or failed.
            ModGlobal.g_Dorrovel.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Applies the column value to the pins of the current component, using the id from
    ''' g_Component.GetId(). Tab 2 updates those pins. Tab 3 updates their Ranges rows for the
    ''' selected range number. Tabs 0, 1 and 4 run nothing.
    ''' </summary>
    Private Sub DoAllPin(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim grid As DataGrid
        Dim row As DataRow
        Dim currentRow As Integer
        Dim clickedItem As MenuItem = CType(sender, MenuItem)
        grid = GetCurrentDataGrid()
        Dim message As String
        Dim parentItem As MenuItem
        Dim rangeNumber As String = ""
        Dim sql As String
        Dim parameter As String
        Dim index As Integer
        Dim defaults() As String

        ' The parent cast and GetCurrentDataGrid run before the Try, so their errors are not
        ' caught by this handler's Catch.
        parentItem = CType(clickedItem.Parent, MenuItem)
        row = Nothing
        Try
            currentRow = grid.CurrentRowIndex

            ' The range-tab prompts match the other handlers, with messages that refer to the
            ' component's pins.
            If TabControl.SelectedIndex = 3 Then
                ModGlobal.g_Range.GetCurrentDataRow(row)
                rangeNumber = ModGlobal.ConvertToString(row("RangeNumber"))
                row = Nothing
                If m_ColMappingName = "Voltage" Or m_ColMappingName = "Resistance" Or m_ColMappingName = "Frequency" Then
                    If ModGlobal.g_SoftwareType = ModGlobal.SoftwareType.GoldDisk Then
                        Select Case ModGlobal.DisplayMessage("Range parameters have been changed, Do you want to delete the Scans and Signatures for the entire component?", MsgBoxStyle.YesNoCancel, "Range Parameter Change", False)
                            Case MsgBoxResult.Yes
                                If Not ModGlobal.g_Dorrovel.DeleteSignatures(True, 1) Then
                                    Exit Sub
                                End If
                            Case MsgBoxResult.No
                            Case MsgBoxResult.Cancel
                                Exit Sub
                        End Select
                    End If
                    If ModGlobal.g_SoftwareType = ModGlobal.SoftwareType.GoldDiskUser Then
                        Select Case ModGlobal.DisplayMessage("Range parameters have been changed, This will delete the Scans and Signatures for the entire component!", MsgBoxStyle.OkCancel, "Range Parameter Change", False)
                            Case MsgBoxResult.Ok
                                If Not ModGlobal.g_Dorrovel.DeleteSignatures(True, 1) Then
                                    Exit Sub
                                End If
                            Case MsgBoxResult.Cancel
                                Exit Sub
                        End Select
                    End If
                    If InStr(parentItem.Text, "Default") = 0 Then
                        message = "This will update the Voltage, Resistance and Frequency values of Range " & rangeNumber & " for all of the Pins of the Component. Are you sure?"
                    Else
                        message = "This will set the Voltage, Resistance and Frequency of Range " & rangeNumber & " to their default values for all of the Pins of the Component. Are you sure?"
                    End If
                ElseIf InStr(parentItem.Text, "Default") = 0 Then
                    message = "This will update the " & m_ColMappingName & " value of Range " & rangeNumber & " for all of the Pins of the Component. Are you sure?"
                Else
                    message = "This will set the " & m_ColMappingName & " of Range " & rangeNumber & " to its default value for all of the Pins of the Component. Are you sure?"
                End If
            ElseIf InStr(parentItem.Text, "Default") = 0 Then
                message = "This will update the column value for all of the " & ModGlobal.ConvertToString(grid.Tag) & "s of the Component. Are you sure?"
            Else
                message = "This will set the column to its default value for all of the " & ModGlobal.ConvertToString(grid.Tag) & "s of the Component. Are you sure?"
            End If

            If ModGlobal.DisplayMessage(message, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Warning", False) <> MsgBoxResult.Yes Then
                Exit Sub
            End If

            ModGlobal.g_Dorrovel.Cursor = Cursors.WaitCursor

            ' The parent text decides between the grid's current value and the default, as in the
            ' other handlers.
            If InStr(parentItem.Text, "Default") = 0 Then
                parameter = BuildParameter(grid)
            Else
                parameter = BuildDefaultParameter(grid)
            End If

            Select Case TabControl.SelectedIndex
                Case 0
                Case 1
                Case 2
                    ' The subquery keeps the change to pins whose CompNetId is the current
                    ' component's id.
                    sql = "UPDATE Pins SET " & m_ColMappingName & " = " & parameter & " WHERE  PinId IN (SELECT PinId FROM Pins WHERE CompNetId = " & ModGlobal.g_Component.GetId() & ")"
                    If sql <> "" Then
                        ModGlobal.g_Pin.ExecuteNonQuery(sql, False)
                        Reload()
                    End If
                Case 3
                    If m_ColMappingName = "Voltage" Or m_ColMappingName = "Resistance" Or m_ColMappingName = "Frequency" Then
                        If InStr(parentItem.Text, "Default") = 0 Then
                            ' Each cell's single quotes are doubled before it is embedded. The
                            ' WHERE clause limits the change to this component's pins and the
                            ' selected range number.
                            sql = "UPDATE Ranges SET Voltage = '" & Replace(ModGlobal.ConvertToString(grid(grid.CurrentRowIndex, m_VoltageColIdx)), "'", "''") & _
                                  "', Resistance = '" & Replace(ModGlobal.ConvertToString(grid(grid.CurrentRowIndex, m_ResistanceColIdx)), "'", "''") & _
                                  "', Frequency = '" & Replace(ModGlobal.ConvertToString(grid(grid.CurrentRowIndex, m_FrequencyColIdx)), "'", "''") & _
                                  "' WHERE  PinId IN (SELECT PinId FROM Pins WHERE CompNetId = " & ModGlobal.g_Component.GetId() & _
                                  ") AND RangeNumber = " & rangeNumber
                        Else
                            defaults = Split(ModGlobal.g_Defaults.GetRangeDefaults(), vbTab)
                            ' For example, range 3 gives index 16, so the defaults come from
                            ' fields 17, 18 and 19.
                            index = ModGlobal.ConvertToInteger((ModGlobal.ConvertToInteger(rangeNumber) - 1) * 8)
                            sql = "UPDATE Ranges SET Voltage = '" & defaults(index + 1) & _
                                  "', Resistance = '" & defaults(index + 2) & _
                                  "', Frequency = '" & defaults(index + 3) & _
                                  "' WHERE  PinId in (SELECT PinId FROM Pins WHERE CompNetId = " & ModGlobal.g_Component.GetId() & _
                                  ") AND RangeNumber = " & rangeNumber
                        End If
                    Else
                        sql = "UPDATE Ranges SET " & m_ColMappingName & " = " & parameter & _
                              " WHERE  PinId IN (SELECT PinId FROM Pins WHERE CompNetId = " & ModGlobal.g_Component.GetId() & _
                              ") AND RangeNumber = " & rangeNumber
                    End If
                    If sql <> "" Then
                        ModGlobal.g_Range.ExecuteNonQuery(sql, False)
                        Reload()
                        ' RangeUpdate runs only on the range tab, after the reload.
                        RangeUpdate(GetRangeId(ModGlobal.ConvertToInteger(rangeNumber)))
                    End If
                Case 4
            End Select

            ' Returns the grid to the row that was selected before the reload.
            grid.CurrentRowIndex = currentRow
        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        Finally
            ' Always restores the normal cursor that was replaced by the wait cursor.
            ModGlobal.g_Dorrovel.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

End Class
