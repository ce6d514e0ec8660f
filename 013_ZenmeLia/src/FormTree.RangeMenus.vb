Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Public Class FormTree
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing happens unless the user answers OK to the backup warning. The current component id
    ''' is kept, ComponentUpdate is called with -1, and the modal edit form runs. The components are
    ''' then reloaded and ComponentUpdate is called again with the saved id, so the same component
    ''' comes back after the group edit.
    ''' </summary>
    Private Sub CompNetGroupEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim answer As MsgBoxResult
        Dim EditCompsForm As formEditComps
        Dim currentId As Long

        answer = MsgBox("Make sure to create a backup copy of the board database now before performing any group edits!", MsgBoxStyle.OkCancel, "Component/Net Group Edit")
        If answer <> MsgBoxResult.Ok Then
            Exit Sub
        End If

        ' The id is read here, before ComponentUpdate(-1) and LoadComponent run, so it can be
        ' handed back to ComponentUpdate at the end.
        currentId = ConvertToLong(g_Component.GetId)

        ComponentUpdate(-1, Nothing, True, True, False)

        EditCompsForm = New formEditComps()
        ' ShowDialog blocks until the form closes, so the reload below runs only after the group
        ' edit is finished. The form is disposed right after because a modal form is not disposed
        ' when it closes.
        EditCompsForm.ShowDialog(g_Dorrovel)
        EditCompsForm.Dispose()

        ' Reloads the components so the grid shows the changes made in the edit form before the
        ' saved component is selected again.
        LoadComponent()

        ComponentUpdate(currentId, Nothing, True, True, False)
    End Sub

    ''' <summary>
    ''' Header clicks get one of four menus keyed on the column: clear shorts, zero Z, find, or one
    ''' of the m_ContextMenuIdx sets, each followed by sort items. Row clicks get Edit, Group Edit,
    ''' Net Edit when the current sequence's Type is "Components", and then the Sync CAD toggle.
    ''' </summary>
    Private Sub CreatePinContextMenu()
        Dim r As DataRow = Nothing

        Try
            If m_Header = 0 Then
                'Group edit will cause issues when multiple pins have the same pin number since
                '  a net groupedit is then required rather the pin group edit.  So allow only pin re-sort

                If m_ColMappingName = "ShortsLong" Then
                    Dim mi As MenuItem

                    ' Each of the three submenu items has its own handler, so the scope (pins,
                    ' component/nets or sequences) is fixed by which item is clicked.
                    mi = New MenuItem("Clear All Shorts")
                    mi.MenuItems.Add("Pins", New EventHandler(AddressOf ClearAllPinShorts))
                    mi.MenuItems.Add("Component/Nets", New EventHandler(AddressOf ClearAllComponentShorts))
                    mi.MenuItems.Add("Sequences", New EventHandler(AddressOf ClearAllSequenceShorts))
                    ContextMenu1.MenuItems.Add(mi)

                    ContextMenu1.MenuItems.Add("-")
                    ' Both sort items share SortColumn, so the handler can only tell ascending
                    ' from descending by the MenuItem passed as sender.
                    ContextMenu1.MenuItems.Add("Sort Ascending", New EventHandler(AddressOf SortColumn))
                    ContextMenu1.MenuItems.Add("Sort Descending", New EventHandler(AddressOf SortColumn))
                ElseIf (m_ColMappingName = "Z1Z") Or (m_ColMappingName = "Z2Z") Then
                    ContextMenu1.MenuItems.Add("Set All Z to 0", New EventHandler(AddressOf SetZToZero))
                    ContextMenu1.MenuItems.Add("-")
                    ContextMenu1.MenuItems.Add("Sort Ascending", New EventHandler(AddressOf SortColumn))
                    ContextMenu1.MenuItems.Add("Sort Descending", New EventHandler(AddressOf SortColumn))
                ElseIf m_ColMappingName = "Name" Then
                    ContextMenu1.MenuItems.Add("Find", New EventHandler(AddressOf Find))
                    ContextMenu1.MenuItems.Add("-")
                    ContextMenu1.MenuItems.Add("Sort Ascending", New EventHandler(AddressOf SortColumn))
                    ContextMenu1.MenuItems.Add("Sort Descending", New EventHandler(AddressOf SortColumn))
                Else
                    Select Case m_ContextMenuIdx
                        Case 0
                            Dim mi As MenuItem

                            mi = New MenuItem("Set Current All")
                            ' "Set Current All" and "Default All" use the same three handlers, so
                            ' DoAllPin, DoAllComponent and DoAllSequence must tell the two actions
                            ' apart from the sender MenuItem.
                            mi.MenuItems.Add("Pins", New EventHandler(AddressOf DoAllPin))
                            mi.MenuItems.Add("Component/Nets", New EventHandler(AddressOf DoAllComponent))
                            mi.MenuItems.Add("Sequences", New EventHandler(AddressOf DoAllSequence))
                            ContextMenu1.MenuItems.Add(mi)

                            mi = New MenuItem("Default All")
                            mi.MenuItems.Add("Pins", New EventHandler(AddressOf DoAllPin))
                            mi.MenuItems.Add("Component/Nets", New EventHandler(AddressOf DoAllComponent))
                            mi.MenuItems.Add("Sequences", New EventHandler(AddressOf DoAllSequence))
                            ContextMenu1.MenuItems.Add(mi)

                            ContextMenu1.MenuItems.Add("-")
                            ContextMenu1.MenuItems.Add("Sort Ascending", New EventHandler(AddressOf SortColumn))
                            ContextMenu1.MenuItems.Add("Sort Descending", New EventHandler(AddressOf SortColumn))
                        Case 1
                            ContextMenu1.MenuItems.Add("Sort Ascending", New EventHandler(AddressOf SortColumn))
                            ContextMenu1.MenuItems.Add("Sort Descending", New EventHandler(AddressOf SortColumn))
                        Case 2
                            ContextMenu1.MenuItems.Add("Set to Current Order", New EventHandler(AddressOf SetCurrentOrder))
                            ContextMenu1.MenuItems.Add("-")
                            ContextMenu1.MenuItems.Add("Sort Ascending", New EventHandler(AddressOf SortColumn))
                            ContextMenu1.MenuItems.Add("Sort Descending", New EventHandler(AddressOf SortColumn))
                    End Select
                End If

                ' Leaving here keeps the header menu from also getting the row items added below.
                Exit Sub
            End If
            ContextMenu1.MenuItems.Add("Edit", New EventHandler(AddressOf EditData))
            ContextMenu1.MenuItems.Add("Group Edit", New EventHandler(AddressOf GroupEdit))

            ' The sequence row comes back through the ByRef argument. If it stays Nothing, reading
            ' r("Type") throws, the catch shows the error, and the menu keeps only Edit and Group
            ' Edit.
            g_Sequence.GetCurrentDataRow(r)
            If ConvertToString(r("Type")) = "Components" Then
                ContextMenu1.MenuItems.Add("Net Edit", New EventHandler(AddressOf NetEdit))
            End If
            r = Nothing

            ContextMenu1.MenuItems.Add("-")
            ContextMenu1.MenuItems.Add("Sync CAD", New EventHandler(AddressOf PinSyncCAD))
            ' Count - 1 points at the item just added, so Sync CAD must stay the last item added
            ' before this line. Its check mark shows m_PinSyncCAD as it was when the menu was
            ' built.
            ContextMenu1.MenuItems.Item(ContextMenu1.MenuItems.Count - 1).Checked = m_PinSyncCAD

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each click flips pin sync. Turning it on also clears component/net sync and syncs the CAD
    ''' view right away. Turning it off only clears the flag. For a component, the component name,
    ''' pin name and grid pin number are passed. Otherwise only the current g_Component name is
    ''' passed, in the fourth argument.
    ''' </summary>
    Private Sub PinSyncCAD(ByVal sender As Object, ByVal e As System.EventArgs)
        m_PinSyncCAD = Not m_PinSyncCAD
        If m_PinSyncCAD Then
            m_CompNetSyncCAD = False
            If IsComponent() Then
                ' The pin number is the cell at the grid's current row in column
                ' m_PinNumberColIdx, converted with ConvertToInteger, so a cell reading "12" is
                ' sent as 12.
                g_Dorrovel.SyncCAD(g_Component.GetName, g_Pin.GetName, ConvertToInteger(dgPin.Item(dgPin.CurrentRowIndex, m_PinNumberColIdx)), Nothing, False)
            Else
                g_Dorrovel.SyncCAD(Nothing, Nothing, 0, g_Component.GetName, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' This can be reached from either the Z1Z or the Z2Z header, and after one Yes/No confirmation
    ''' it zeroes both columns.
    ''' </summary>
    Private Sub SetZToZero(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim msg As String

        Try
            msg = "All of the pins' Z down position will be set to 0, are you sure?"
            If DisplayMessage(msg, MsgBoxStyle.YesNo, "Set Z Down Position", False) = MsgBoxResult.Yes Then
                Dim query As String

                ' The UPDATE has no WHERE clause, so it changes every row in Pins, not only the
                ' pins of the current component.
                query = "UPDATE Pins SET Z1Z = 0, Z2Z = 0"

                g_Pin.ExecuteNonQuery(query, False)
                ' The grid is reloaded so the new zeros appear, since the UPDATE changed the
                ' database directly and not the grid's rows.
                LoadPin()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Header clicks get the m_ContextMenuIdx menu, as pins do, except that a "Ranges" scope is
    ''' added unless the column is Voltage, Resistance or Frequency. Row clicks get add, edit,
    ''' delete, enable or disable across a chosen scope, insert, and copy, paste and cut.
    ''' </summary>
    Private Sub CreateRangeContextMenu()
        Dim r As DataRow = Nothing
        Dim CurrentRanges As DataRow = Nothing
        Dim str As String
        Dim mi As MenuItem
        Try
            If m_Header = 0 Then
                'Group edit will cause issues when multiple pins have the same pin number since
                '  a net groupedit is then required rather the pin group edit.  So allow only pin re-sort
                Select Case m_ContextMenuIdx
                    Case 0
                        mi = New MenuItem("Set Current All")
                        ' For the Voltage, Resistance and Frequency columns only the Pins,
                        ' Component/Nets and Sequences scopes are offered. The same test is
                        ' repeated for "Default All" below.
                        If (m_ColMappingName <> "Voltage") And (m_ColMappingName <> "Resistance") And (m_ColMappingName <> "Frequency") Then
                            mi.MenuItems.Add("Ranges", New EventHandler(AddressOf DoAllRange))
                        End If
                        mi.MenuItems.Add("Pins", New EventHandler(AddressOf DoAllPin))
                        mi.MenuItems.Add("Component/Nets", New EventHandler(AddressOf DoAllComponent))
                        mi.MenuItems.Add("Sequences", New EventHandler(AddressOf DoAllSequence))
                        ContextMenu1.MenuItems.Add(mi)

                        mi = New MenuItem("Default All")
                        If (m_ColMappingName <> "Voltage") And (m_ColMappingName <> "Resistance") And (m_ColMappingName <> "Frequency") Then
                            mi.MenuItems.Add("Ranges", New EventHandler(AddressOf DoAllRange))
                        End If
                        mi.MenuItems.Add("Pins", New EventHandler(AddressOf DoAllPin))
                        mi.MenuItems.Add("Component/Nets", New EventHandler(AddressOf DoAllComponent))
                        mi.MenuItems.Add("Sequences", New EventHandler(AddressOf DoAllSequence))
                        ContextMenu1.MenuItems.Add(mi)

                        ContextMenu1.MenuItems.Add("-")
                        ContextMenu1.MenuItems.Add("Sort Ascending", New EventHandler(AddressOf SortColumn))
                        ContextMenu1.MenuItems.Add("Sort Descending", New EventHandler(AddressOf SortColumn))
                    Case 1
                        ContextMenu1.MenuItems.Add("Sort Ascending", New EventHandler(AddressOf SortColumn))
                        ContextMenu1.MenuItems.Add("Sort Descending", New EventHandler(AddressOf SortColumn))
                    Case 2
                        ContextMenu1.MenuItems.Add("Set to Current Order", New EventHandler(AddressOf SetCurrentOrder))
                        ContextMenu1.MenuItems.Add("-")
                        ContextMenu1.MenuItems.Add("Sort Ascending", New EventHandler(AddressOf SortColumn))
                        ContextMenu1.MenuItems.Add("Sort Descending", New EventHandler(AddressOf SortColumn))
                End Select
                Exit Sub
            End If
            ' The menu's AddRange handler opens the scope dialog first and then calls AddNewRange.
            ContextMenu1.MenuItems.Add("Add New", New EventHandler(AddressOf AddRange))
            ContextMenu1.MenuItems.Add("Edit", New EventHandler(AddressOf EditData))
            ContextMenu1.MenuItems.Add("Group Edit", New EventHandler(AddressOf GroupEdit))

            ' As in the pin menu, the sequence row is read through ByRef. If it is Nothing, the
            ' exception leaves the menu holding only Add New, Edit and Group Edit.
            g_Sequence.GetCurrentDataRow(r)
            If ConvertToString(r("Type")) = "Components" Then
                ContextMenu1.MenuItems.Add("Net Edit", New EventHandler(AddressOf NetEdit))
            End If
            r = Nothing

            ContextMenu1.MenuItems.Add("Delete", New EventHandler(AddressOf DeleteRange))

            ' The label depends on the current range. If it is enabled, or there is no current
            ' range, the label is "Disable All". If it is disabled, the label is "Enable All", so
            ' the item always offers the opposite of the row's state.
            str = "Disable All"
            g_Range.GetCurrentDataRow(CurrentRanges)
            If Not CurrentRanges Is Nothing Then
                If Not ConvertToBoolean(CurrentRanges("Enable")) Then str = "Enable All"
            End If
            CurrentRanges = Nothing

            mi = New MenuItem(str)
            ' All three scopes share EnableRange, so the handler learns the scope from the
            ' sender's text and the enable or disable direction from the parent item's text.
            mi.MenuItems.Add("Pins", New EventHandler(AddressOf EnableRange))
            mi.MenuItems.Add("Component/Nets", New EventHandler(AddressOf EnableRange))
            mi.MenuItems.Add("Sequences", New EventHandler(AddressOf EnableRange))
            ContextMenu1.MenuItems.Add(mi)

            ContextMenu1.MenuItems.Add("Insert", New EventHandler(AddressOf InsertData))
            ' Count - 1 is the Insert item just added, and it is enabled only while
            ' m_RangeSortOnRangeNumber is True.
            ContextMenu1.MenuItems.Item(ContextMenu1.MenuItems.Count - 1).Enabled = m_RangeSortOnRangeNumber

            ContextMenu1.MenuItems.Add("-")
            ContextMenu1.MenuItems.Add("Copy", New EventHandler(AddressOf CopyData))
            ContextMenu1.MenuItems.Add("Paste", New EventHandler(AddressOf PasteData))
            ContextMenu1.MenuItems.Add("Cut", New EventHandler(AddressOf CutData))
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' First it decides whether component-level deletes must be hidden. That check runs only when
    ''' g_External and g_Scan exist and the current scan has Compare or MinMax set. Header menus are
    ''' keyed on the column name and always end with the two sort items. A row whose first cell is
    ''' "Min/Max" gets no row items at all.
    ''' </summary>
    Private Sub CreateScanContextMenu()
        Dim ExternalComponentScans As Boolean
        Dim ComponentLocked As Boolean
        Dim r As DataRow = Nothing
        Dim mi As MenuItem

        Try
            ' False is the default, so with no external link or no current scan row every
            ' component-level delete item is shown.
            ExternalComponentScans = False
            If Not g_External Is Nothing Then
                If Not g_Scan Is Nothing Then
                    g_Scan.GetCurrentDataRow(r)
                    ComponentLocked = False
                    If Not r Is Nothing Then
                        If ConvertToBoolean(r("Compare")) Then ComponentLocked = True
                        If ConvertToBoolean(r("MinMax")) Then ComponentLocked = True
                        If ComponentLocked Then
                            ' The system number is built from the scan's date and time, its
                            ' sequence scan id and its component scan id. A row with both Compare
                            ' and MinMax False never reaches this call, so the flag stays False.
                            ExternalComponentScans = g_External.GetNoDeleteComponentScans(GetScanSystemNumber(ConvertToDate(r("ScanDateTime")), ConvertToString(r("SequenceScanId")), ConvertToString(r("CompScanId"))))
                        End If
                    End If
                End If
            End If

            If m_Header = 0 Then
                If m_ColMappingName = "SerialNumber" Then
                    mi = New MenuItem("Delete All with Current Serial Number")
                    ' DeleteScan handles many items in every column branch, so the scope and
                    ' filter come from the sender's text and the clicked column. The flag removes
                    ' only the "Component/Net" entries, and the "Sequence" entries always stay.
                    If Not ExternalComponentScans Then mi.MenuItems.Add("Component/Net", New EventHandler(AddressOf DeleteScan))
                    mi.MenuItems.Add("Sequence", New EventHandler(AddressOf DeleteScan))
                    ContextMenu1.MenuItems.Add(mi)
                    mi = Nothing

                    mi = New MenuItem("Set Serial Number Sequence Scan", New EventHandler(AddressOf UpdateSequenceSerialNumber))
                    ContextMenu1.MenuItems.Add(mi)
                    ContextMenu1.MenuItems.Add("-")
                ElseIf m_ColMappingName = "Operator" Then
                    mi = New MenuItem("Delete All with Current Operator")
                    If Not ExternalComponentScans Then mi.MenuItems.Add("Component/Net", New EventHandler(AddressOf DeleteScan))
                    mi.MenuItems.Add("Sequence", New EventHandler(AddressOf DeleteScan))
                    ContextMenu1.MenuItems.Add(mi)
                    mi = Nothing

                    mi = New MenuItem("Set Operator Sequence Scan", New EventHandler(AddressOf UpdateSequenceOperator))
                    ContextMenu1.MenuItems.Add(mi)
                    ContextMenu1.MenuItems.Add("-")
                ElseIf m_ColMappingName = "ScanDateTime" Then
                    mi = New MenuItem("Delete All with Current Date Time")
                    If Not ExternalComponentScans Then
                        ' "And Earlier" and "And Later" share DeleteScan with the other delete
                        ' items, so their text is the only thing that tells the handler which side
                        ' of the current date and time to delete.
                        mi.MenuItems.Add("And Earlier Component", New EventHandler(AddressOf DeleteScan))
                        mi.MenuItems.Add("And Later Component", New EventHandler(AddressOf DeleteScan))
                    End If
                    mi.MenuItems.Add("And Earlier Sequence", New EventHandler(AddressOf DeleteScan))
                    mi.MenuItems.Add("And Later Sequence", New EventHandler(AddressOf DeleteScan))
                    ContextMenu1.MenuItems.Add(mi)
                    ContextMenu1.MenuItems.Add("-")
                ElseIf m_ColMappingName = "Compare" Then
                    mi = New MenuItem("Set All Scans to Current Reference")
                    ' Both scopes use SetAllCompare, so the handler tells Component/Net from
                    ' Sequence by the sender.
                    mi.MenuItems.Add("Component/Net", New EventHandler(AddressOf SetAllCompare))
                    mi.MenuItems.Add("Sequence", New EventHandler(AddressOf SetAllCompare))
                    ContextMenu1.MenuItems.Add(mi)

                    mi = New MenuItem("Delete All Scans to Current Reference")
                    If Not ExternalComponentScans Then mi.MenuItems.Add("Component/Net", New EventHandler(AddressOf DeleteScan))
                    mi.MenuItems.Add("Sequence", New EventHandler(AddressOf DeleteScan))
                    ContextMenu1.MenuItems.Add(mi)

                    ContextMenu1.MenuItems.Add("-")
                ElseIf m_ColMappingName = "Merged" Then
                    mi = New MenuItem("Delete All Merges")
                    ' DeleteMerge follows the same rule as DeleteScan, so the Component/Net entry
                    ' is left out when ExternalComponentScans is True.
                    If Not ExternalComponentScans Then mi.MenuItems.Add("Component/Net", New EventHandler(AddressOf DeleteMerge))
                    mi.MenuItems.Add("Sequence", New EventHandler(AddressOf DeleteMerge))
                    ContextMenu1.MenuItems.Add(mi)

                    mi = New MenuItem("Merge All with Reference Checked")
                    mi.MenuItems.Add("Component/Net", New EventHandler(AddressOf MergeAll))
                    mi.MenuItems.Add("Sequence", New EventHandler(AddressOf MergeAll))
                    ContextMenu1.MenuItems.Add(mi)

                    ContextMenu1.MenuItems.Add("-")
                End If
                ' Every header branch, including columns with no special items, ends with these
                ' two sort items before the method exits.
                ContextMenu1.MenuItems.Add("Sort Ascending", New EventHandler(AddressOf SortColumn))
                ContextMenu1.MenuItems.Add("Sort Descending", New EventHandler(AddressOf SortColumn))
                Exit Sub
            End If
            ' Column 0 of the current scan row is compared to the literal "Min/Max". Such rows
            ' fall through to the end with no items added.
            If ConvertToString(dgScan.Item(dgScan.CurrentRowIndex, 0)) <> "Min/Max" Then
                ContextMenu1.MenuItems.Add("Enable Sequence Reference", New EventHandler(AddressOf EnableReference))
                ContextMenu1.MenuItems.Add("Disable Sequence Reference", New EventHandler(AddressOf DisableReference))
                ContextMenu1.MenuItems.Add("-")

                ' Only the single-scan "Delete Scan" depends on ExternalComponentScans. The
                ' "Delete Scan All Components/Nets" item below is added either way.
                If Not ExternalComponentScans Then ContextMenu1.MenuItems.Add("Delete Scan", New EventHandler(AddressOf DeleteData))
                ContextMenu1.MenuItems.Add("Delete Scan All Components/Nets", New EventHandler(AddressOf DeleteScan))
                ContextMenu1.MenuItems.Add("-")
                ContextMenu1.MenuItems.Add("Load Troublesheet", New EventHandler(AddressOf LoadTroublesheet))
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The troublesheet is not loaded here. The method only raises ScanUpdated, and the subscribers
    ''' do the loading.
    ''' </summary>
    Private Sub LoadTroublesheet(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent ScanUpdated()
    End Sub

    ''' <summary>
    ''' This handler overload forwards to the parameterless AddRange, so the menu and any other
    ''' caller share the same flow.
    ''' </summary>
    Private Sub AddRange(ByVal sender As Object, ByVal e As System.EventArgs)
        AddRange()
    End Sub

    ''' <summary>
    ''' The scope dialog's result picks the target. Retry is the current pin, OK is all pins of the
    ''' current component, Ignore is every pin in the current sequence, and Abort is every pin.
    ''' Cancel or any other result returns without asking anything more. If AddNewRange(msg) returns
    ''' True, every target except "Current" then copies the current range to the other pins, and the
    ''' ranges are reloaded.
    ''' </summary>
    Private Sub AddRange()
        Dim dr As DialogResult
        Dim FormRangeOptions As FormRangeOptions
        Dim msg As String
        Dim Target As String

        FormRangeOptions = New FormRangeOptions()
        ' The form is disposed right after the dialog closes, and only its DialogResult value is
        ' used after that.
        dr = ShowModalDialog(FormRangeOptions, False)
        FormRangeOptions.Dispose()

        Select Case dr
            Case Windows.Forms.DialogResult.Retry  'Current
                Target = "Current"
                msg = "Add New Range to Current Pin"
            Case Windows.Forms.DialogResult.OK  'All Pins
                Target = "All Pins"
                msg = "Add New Range to All Pins"
            Case Windows.Forms.DialogResult.Ignore  'All Component/Nets
                Target = "All Component/Nets"
                msg = "Add New Range to All Component/Nets"
            Case Windows.Forms.DialogResult.Abort  'All Sequences
                Target = "All Sequences"
                msg = "Add New Range to All Sequences"
            Case Windows.Forms.DialogResult.Cancel
                Exit Sub
            Case Else
                Exit Sub
        End Select

        ' For "Current" nothing matches in the Select below, so the only work done is AddNewRange
        ' and the reload.
        If AddNewRange(msg) Then
            ' The wait cursor is reset below once LoadRange finishes. The AddRangeTo methods catch
            ' their own exceptions, so control always comes back here.
            g_Dorrovel.Cursor = Cursors.WaitCursor

            Select Case Target
                Case "All Pins"
                    AddRangeToAllPins()
                Case "All Component/Nets"
                    AddRangeToAllComponents()
                Case "All Sequences"
                    AddRangeToAllSequences()
            End Select

            LoadRange()
            g_Dorrovel.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' "All Pins" here means the pins of the current component only. The current pin is left out of
    ''' the query because it is the source of the copy.
    ''' </summary>
    Private Sub AddRangeToAllPins()
        Dim dt As DataTable
        Dim sql As String

        Try
            ' AddMyRange reads these rows by the column names PinId, Name and Name_1, so the
            ' select list must produce those names.
            sql = "SELECT PinId, Pins.Name, Components.Name" & _
                  " FROM Pins, Components" & _
                  " WHERE Pins.CompNetId = Components.CompNetId and" & _
                  " Components.CompNetId = " & g_Component.GetId & _
                  " AND PinId <> " & g_Pin.GetId

            dt = New DataTable
            g_Pin.ExecuteQuery(sql, dt)
            If Not dt Is Nothing Then
                AddMyRange(dt)
            End If
            ' The temporary table is cleared and disposed whether or not any rows came back.
            dt.Clear()
            dt.Dispose()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The scope is every pin whose component belongs to the current sequence, except the current
    ''' pin.
    ''' </summary>
    Private Sub AddRangeToAllComponents()
        Dim dt As DataTable
        Dim sql As String

        Try
            sql = "SELECT PinId, Pins.Name, Components.Name" & _
                  " FROM Pins, Components" & _
                  " WHERE Pins.CompNetId = Components.CompNetId AND Components.SeqId = " & g_Sequence.GetId() & " and PinId <> " & g_Pin.GetId

            dt = New DataTable
            g_Pin.ExecuteQuery(sql, dt)
            If Not dt Is Nothing Then
                AddMyRange(dt)
            End If
            dt.Clear()
            dt.Dispose()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' There is no component or sequence filter, so every pin in the database except the current
    ''' one receives a copy.
    ''' </summary>
    Private Sub AddRangeToAllSequences()
        Dim dt As DataTable
        Dim sql As String

        Try
            sql = "SELECT PinId, Pins.Name, Components.Name" & _
                  " FROM Pins, Components" & _
                  " WHERE Pins.CompNetId = Components.CompNetId AND PinId <> " & g_Pin.GetId

            dt = New DataTable
            g_Pin.ExecuteQuery(sql, dt)
            If Not dt Is Nothing Then
                AddMyRange(dt)
            End If
            dt.Clear()
            dt.Dispose()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current range row to each pin in dt. If there is no current range, reading
    ''' ItemArray throws and the catch shows the error, so nothing is added. A pin gets a copy only
    ''' when its PinId differs from the source range's PinId.
    ''' </summary>
    Private Sub AddMyRange(ByVal dt As DataTable)
        Dim r As DataRow = Nothing
        Dim rRangeExternal As DataTable
        Dim maxNumber As Double
        Dim lRange As Integer
        Dim rangeId As Integer
        Dim rangeExternalId As Integer
        Dim NewData() As Object = Nothing
        Dim NewRangeExternal() As Object = Nothing
        Dim r2 As DataRow
        Dim query As String

        Try
            g_Range.GetCurrentDataRow(r)
            NewData = r.ItemArray
            If Not r Is Nothing Then
                For Each r2 In dt.Rows
                    ' Both ids are compared as strings of their long values, which skips the
                    ' source pin even when the query could not leave it out.
                    If ConvertToString(ConvertToLong(r2("PinId"))) <> ConvertToString(ConvertToLong(r("PinId"))) Then
                        g_Dorrovel.SetStatusMessage("Adding Range to " & ConvertToString(r2("Name")) & " Pin " & ConvertToString(r2("Name_1")), False)
                        query = "SELECT MAX(RangeNumber) FROM Ranges WHERE PinId = " & ConvertToString(ConvertToLong(r2("PinId")))
                        ' The highest range number already on the target pin decides where the
                        ' copy is placed.
                        g_Range.GetScalar(query, maxNumber)

                        ' For example, a pin with ranges 1 to 3 gets number 4. When maxNumber is 0
                        ' or below, numbering starts at 1.
                        lRange = CInt(maxNumber) + 1
                        If lRange <= 0 Then lRange = 1

                        ' Only three fields change: column 0 is blanked, column 1 takes the target
                        ' pin and column 2 the new number. Every other field keeps the source
                        ' range's value, and the new row's id comes back in rangeId.
                        NewData(0) = Nothing
                        NewData(1) = ConvertToLong(r2("PinId"))
                        NewData(2) = lRange
                        g_Range.AddDataRow(NewData, rangeId)

                        ' RangeExternals are looked up by the source range's RangeId and not by
                        ' the new one.
                        query = "SELECT * FROM RangeExternals WHERE RangeId = " & ConvertToString(r("RangeId"))
                        rRangeExternal = New DataTable
                        If g_RangeExternal.ExecuteQuery(query, rRangeExternal) Then
                            If Not rRangeExternal Is Nothing Then
                                ' The external row is copied only when exactly one exists. With
                                ' zero or several, the new range gets no external row.
                                If rRangeExternal.Rows.Count = 1 Then
                                    NewRangeExternal = rRangeExternal.Rows(0).ItemArray

                                    ' Column 0 is blanked and column 1 is set to the new range's
                                    ' id, so the copy hangs off the new range.
                                    NewRangeExternal(0) = Nothing
                                    NewRangeExternal(1) = rangeId

                                    g_RangeExternal.AddDataRow(NewRangeExternal, rangeExternalId)
                                End If
                            End If
                        End If
                    End If
                Next
                r = Nothing
                ' The per-pin progress text is cleared once every pin has been handled.
                g_Dorrovel.SetStatusMessage("", False)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This handler overload forwards to the parameterless DeleteRange, which does all the work.
    ''' </summary>
    Private Sub DeleteRange(ByVal sender As Object, ByVal e As System.EventArgs)
        DeleteRange()
    End Sub

    ''' <summary>
    ''' Deletes ranges by RangeNumber, not RangeId, in the scope the user picks. This means every
    ''' pin in that scope loses its range with the chosen number, whatever that range holds. A
    ''' current range must exist. Without one the method returns before the dialog opens.
    ''' </summary>
    Private Sub DeleteRange()
        Dim r As DataRow = Nothing
        Dim dr As DialogResult
        Dim query As String
        Dim msg As String
        Dim FormRangeOptions As FormRangeOptions
        Dim SelectedNumbers As String
        Dim SelectedIds As String

        Try
            g_Range.GetCurrentDataRow(r)
            If r Is Nothing Then Exit Sub

            ' SelectedIds is placed right after "RangeNumber " in the SQL, so it must be an
            ' operator followed by its values, such as the "= 3" built below.
            SelectedNumbers = m_MultiSel(TabControl.SelectedIndex).SelectedNumbers()
            SelectedIds = m_MultiSel(TabControl.SelectedIndex).SelectedIds
            ' With no multi-selection, the current row is used. For a current RangeNumber of 3,
            ' the text shows "3" and the query gets "RangeNumber = 3".
            If SelectedNumbers = "" Then
                SelectedNumbers = ConvertToString(r("RangeNumber"))
                SelectedIds = "= " & SelectedNumbers
            End If

            FormRangeOptions = New FormRangeOptions("Delete Range")
            dr = ShowModalDialog(FormRangeOptions, False)
            FormRangeOptions.Dispose()

            ' The dialog results map to the same scopes as in AddRange: Retry for the current pin,
            ' OK for the component, Ignore for the sequence and Abort for every pin.
            Select Case dr
                Case Windows.Forms.DialogResult.Retry 'Current
                    msg = "Range number " & SelectedNumbers & " will be deleted, are you sure?"
                    query = "DELETE FROM Ranges WHERE RangeNumber " & SelectedIds & " AND PinId = " & g_Pin.GetId
                Case Windows.Forms.DialogResult.OK 'All Pins
                    msg = "Range number " & SelectedNumbers & " will be deleted for all of the pins in component " & g_Component.GetName & ", are you sure?"
                    ' The component scope selects pins through a subquery on the current
                    ' component's CompNetId, so the delete touches every pin of that component.
                    query = "DELETE FROM Ranges WHERE PinId IN (SELECT PinId FROM Pins WHERE CompNetId = " & g_Component.GetId() & ") AND RangeNumber " & SelectedIds
                Case Windows.Forms.DialogResult.Ignore 'All Component/Nets
                    msg = "Range number " & SelectedNumbers & " will be deleted for all of the pins in sequence " & g_Sequence.GetName & ", are you sure?"
                    query = "DELETE FROM Ranges WHERE PinId IN (SELECT PinId FROM Pins WHERE CompNetId in (SELECT CompNetId FROM Components WHERE SeqId = " & g_Sequence.GetId() & ")) AND RangeNumber " & SelectedIds
                Case Windows.Forms.DialogResult.Abort 'All Sequences
                    msg = "Range number " & SelectedNumbers & " will be deleted for all of the pins, are you sure?"
                    ' This statement has only the range-number filter, so it removes matching
                    ' ranges from every pin in the database.
                    query = "DELETE FROM Ranges WHERE RangeNumber " & SelectedIds
                Case Windows.Forms.DialogResult.Cancel
                    Exit Sub
                Case Else
                    Exit Sub
            End Select
            If DisplayMessage(msg, MsgBoxStyle.YesNo, "Delete Range", False) = MsgBoxResult.Yes Then
                r = Nothing
                ' After the user confirms, the delete runs, the range grid is reloaded and the
                ' signature pane is refreshed, in that order.
                g_Range.ExecuteNonQuery(query, True)
                LoadRange()
                g_Dorrovel.UpdateSignaturePane(False)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

End Class
