Imports System.Data
Imports System.Windows.Forms
Imports HWVDBDatabase.clsDatabase

Partial Public Class FormTree
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Get the name of the table shown on the current tab
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCurrentTableName() As String

        ' The index-to-table mapping here is the same order the Select Case blocks in AddData,
        ' InsertData and RepeatData rely on; reordering the tabs means changing all four.
        Select Case TabControl.SelectedIndex           'Get the current tab index
            Case 0
                Return "Sequences"
            Case 1
                Return "Components"
            Case 2
                Return "Pins"
            Case 3
                Return "Ranges"
            Case 4
                Return "ComponentScans"
            Case Else
                ' Any index outside 0 to 4, such as the -1 a TabControl reports when no tab is
                ' selected, yields Nothing, so callers must handle a missing table name.
                Return Nothing
        End Select

    End Function

#Region "Add New Data"

    ''' <summary>
    ''' Has the EventHandler signature so it can be attached to a menu or toolbar Click; it only
    ''' forwards to the public AddData so code elsewhere can trigger the same action without event
    ''' arguments.
    ''' </summary>
    Private Sub AddNewData(ByVal sender As System.Object, ByVal e As System.EventArgs)

        AddData()

    End Sub 'mnuNewSequence_Click

    'Add data to the sequences, components, pins, ranges, or component scans tables
    Public Sub AddData()

        Dim sDefaults() As String
        Dim oSelectedCell As DataGridCell
        Dim oSelectedRow As DataRow = Nothing

        Try

            'interpret the values
            sDefaults = Split(g_Defaults.GetGeneralDefaults(), vbTab)

            ' Each case saves pending edits before opening a form, so the new row is added after
            ' the current grid values have been written back.
            Select Case TabControl.SelectedIndex           'Get the current tab index

                Case 0                                  'The current tab is the Sequences tab
                    ' -1 is the row id passed, followed by three flags; the same call is made
                    ' before Insert and Repeat, so the edit in progress is never lost when the
                    ' grid reloads.
                    SequenceUpdate(-1, True, True, False)   'update the current sequence before adding a new sequence

                    AddNewSequence()        'Add a new sequence

                    oSelectedCell = New DataGridCell(dgSequence.CurrentRowIndex, 0)   'now set up the select cell
                    dgSequence.CurrentCell = New DataGridCell
                    dgSequence.CurrentCell = oSelectedCell               'set the focus on the sequence name

                    Cursor = Cursors.WaitCursor
                    ' Field 24 of the tab-split general defaults is compared with "True"; the
                    ' Length >= 25 guard keeps a shorter defaults string from throwing
                    ' IndexOutOfRangeException, and in that case False is passed.
                    g_Dorrovel.UpdateImagePane(False, False, True, False, sDefaults.Length >= 25 AndAlso sDefaults(24) = "True")         'show the images
                    Cursor = Cursors.Default

                Case 1                                  'Add a new ROW to the Components grid

                    'only add a component if there is a sequence selected
                    If g_Sequence.GetId <> "0" Then
                        ' Date.MinValue is passed along with the -1 row id; the call writes back
                        ' the component row being edited before the new-row form opens.
                        ComponentUpdate(-1, Date.MinValue, True, True, False)

                        g_Sequence.GetCurrentDataRow(oSelectedRow)   'get the row into a datarow object
                        ' The selected sequence's Type column picks the form: exactly "Components"
                        ' opens the component form, and any other value, including an empty one,
                        ' opens the net form, because nets share the component grid.
                        If ConvertToString(oSelectedRow("Type")) = "Components" Then
                            AddNewComponent()       'Add the new component to the datagrid
                        Else
                            AddNewNet()       'Add the new net to the datagrid
                        End If
                        ' Assigning an empty DataGridCell before the target cell means the second
                        ' assignment is always a change, even when the target is already the
                        ' current cell, so the grid re-selects the new row's first column.
                        oSelectedCell = New DataGridCell(dgComponent.CurrentRowIndex, 0)   'now set up the select cell
                        dgComponent.CurrentCell = New DataGridCell
                        dgComponent.CurrentCell = oSelectedCell               'set the focus on the component name

                        oSelectedRow = Nothing
                    Else
                        DisplayMessage("Please create or select a sequence first.", MsgBoxStyle.Information, "Component Form - Add New Component", False)
                    End If
                    Cursor = Cursors.WaitCursor
                    g_Dorrovel.UpdateImagePane(True, False, False, False, sDefaults.Length >= 25 AndAlso sDefaults(24) = "True")         'show the images
                    Cursor = Cursors.Default

                Case 2

                ' The Pins tab (2) and ComponentScans tab (4) have no add action, so only the
                ' toolbar reset below runs for them.
                Case 3                                  'Add a new ROW to the Ranges grid
                    ' Unlike the other tabs, ranges take only the row id and do not refresh the
                    ' image pane after adding.
                    RangeUpdate(-1)   'update the current range before adding a new one

                    AddRange()
                    oSelectedCell = New DataGridCell(dgRange.CurrentRowIndex, 0)   'now set up the select cell
                    dgRange.CurrentCell = New DataGridCell
                    dgRange.CurrentCell = oSelectedCell               'set the focus on the range name

                Case 4

            End Select
            ' Runs after every tab case, including the empty ones, and is skipped only when an
            ' exception jumps to the Catch.
            g_Dorrovel.ResetToolbarPositions()       'reset the toolbar positions

        Catch ex As Exception

            DisplayException(ex)

        End Try

    End Sub
    ''' <summary>
    ''' add a new sequence, open the sequence form
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AddNewSequence()

        Try

            ' False selects the add-mode constructor; the insert path passes the selected row's
            ' order number to a different overload instead.
            m_frmSequence = New FormSequence(False)           'Open the sequence form

            ShowModalDialog(m_frmSequence, False)

            ' ShowModalDialog blocks until the form closes, so Dispose runs only after the user
            ' has finished; any exception is shown to the user and not passed to the caller.
            m_frmSequence.Dispose()                              'Close the form 

        Catch ex As Exception

            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Add a new component, open the component form
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AddNewComponent()

        Try

            m_frmComponent = New FormComponent(False)           'Open the component form

            ShowModalDialog(m_frmComponent, False)

            m_frmComponent.Dispose()                          'Close the component form

        Catch ex As Exception

            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Add a new component, open the component form but as a NET
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AddNewNet()

        Try

            m_frmNet = New FormNet(False)         'Open the net form

            ShowModalDialog(m_frmNet, False)

            m_frmNet.Dispose()                              'Close the net form 

        Catch ex As Exception

            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Open the add range form, and display it with the child to parent relationship
    ''' </summary>
    ''' <param name="sTitle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AddNewRange(ByVal sTitle As String) As Boolean

        Try

            ' The third argument is True only when the global hardware id is HT679 or HT2000, and
            ' it is evaluated once per call when the form is built.
            m_frmRange = New FormRange(False, sTitle, g_HardwareUsed = HID.HT679 Or g_HardwareUsed = HID.HT2000)          'Open the range form

            ' sTitle is passed straight to the form; the Boolean result tells the caller whether a
            ' range was accepted.
            ShowModalDialog(m_frmRange, False)

            'check to see if the user clicked cancel
            If m_frmRange.DialogResult = Windows.Forms.DialogResult.Cancel Then
                ' DialogResult is read before Dispose, and the form is disposed on both the cancel
                ' and accept paths.
                m_frmRange.Dispose()                              'Close the form 
                Return False
            End If

            ' Any result other than Cancel, such as OK or a close without an explicit result,
            ' counts as accepted and returns True.
            m_frmRange.Dispose()                              'Close the form 
            Return True

        Catch ex As Exception

            DisplayException(ex)

        End Try
        ' Reached only after an exception has been displayed, so a failure is reported to the
        ' caller the same way as a cancel.
        Return False
    End Function

#End Region

#Region "Insert Data"

    Private Sub InsertData(ByVal sender As System.Object, ByVal e As System.EventArgs)

        InsertData()

    End Sub

    ''' <summary>
    ''' Insert a new row into the current table
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InsertData()

        Dim sDefaults() As String
        Dim oSelectedRow As DataRow = Nothing

        Try

            'interpret the values
            sDefaults = Split(g_Defaults.GetGeneralDefaults(), vbTab)

            ' Same tab order as AddData; here the new row is placed relative to the selected row
            ' rather than appended.
            Select Case TabControl.SelectedIndex           'Get the current tab index

                Case 0                                  'The current tab is the Sequences tab
                    ' Saving first matters here because InsertSequence reads OrderNumber from the
                    ' current row, which must hold the committed values.
                    SequenceUpdate(-1, True, True, False)   'update the current sequence before adding a new sequence

                    InsertSequence()        'Insert a new sequence

                    Cursor = Cursors.WaitCursor
                    g_Dorrovel.UpdateImagePane(False, False, True, False, sDefaults.Length >= 25 AndAlso sDefaults(24) = "True")         'show the images
                    Cursor = Cursors.Default
                Case 1                                  'Insert a new ROW in the Components grid
                    ' No sequence-selected check is made on this path, and the Type of the
                    ' selected sequence alone decides between the component and net forms.
                    ComponentUpdate(-1, Date.MinValue, True, True, False)

                    ' oSelectedRow is filled by reference from the sequence table, not the
                    ' component table, because the sequence's Type column decides which form
                    ' opens.
                    g_Sequence.GetCurrentDataRow(oSelectedRow)   'get the row into a datarow object
                    If ConvertToString(oSelectedRow("Type")) = "Components" Then
                        InsertComponent()   'Insert a new component
                    Else
                        InsertNet()   'Insert a new net
                    End If
                    oSelectedRow = Nothing
                    Cursor = Cursors.WaitCursor
                    g_Dorrovel.UpdateImagePane(True, False, False, False, sDefaults.Length >= 25 AndAlso sDefaults(24) = "True")         'show the images
                    Cursor = Cursors.Default

                Case 2

                Case 3                                  'Insert a new ROW in the Ranges grid
                    RangeUpdate(-1)   'update the current range before adding a new one

                    ' Ranges are inserted without moving grid focus or refreshing the image pane,
                    ' which differs from the add path.
                    InsertRange()

                Case 4

            End Select
            g_Dorrovel.ResetToolbarPositions()       'reset the toolbar positions
        Catch ex As Exception

            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Insert a new sequence row (new pane on the currently selected row
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InsertSequence()

        Dim sDataRow As DataRow = Nothing
        Dim iSeqOrder As Integer

        Try

            ' The selected sequence row is fetched by reference; if it comes back Nothing, the
            ' Item access below throws and the Catch displays the error.
            g_Sequence.GetCurrentDataRow(sDataRow)

            ' The selected row's OrderNumber goes to the Integer constructor of FormSequence, so
            ' the new sequence is tied to the position of the selected one.
            iSeqOrder = ConvertToInteger(sDataRow.Item("OrderNumber"))

            ' This overload differs from the add path's FormSequence(False) by taking the order
            ' number of the selected row.
            m_frmSequence = New FormSequence(iSeqOrder)        'Open the sequence form

            ShowModalDialog(m_frmSequence, False)

            m_frmSequence.Dispose()                              'Close the sequence form 

            sDataRow = Nothing

        Catch ex As Exception

            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Insert a new component row (new pane on the currently selected row
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InsertComponent()

        Dim sDataRow As DataRow = Nothing
        Dim iOrderNumber As Integer

        Try

            ' Nets and components share one grid, so both InsertComponent and InsertNet read the
            ' selected row through g_Component.
            g_Component.GetCurrentDataRow(sDataRow)

            iOrderNumber = ConvertToInteger(sDataRow.Item("OrderNumber"))

            m_frmComponent = New FormComponent(iOrderNumber)           'open a new component form

            ShowModalDialog(m_frmComponent, False)

            m_frmComponent.Dispose()                              'Close the Component form 

            sDataRow = Nothing

        Catch ex As Exception

            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Insert a new net row (new pane on the currently selected row
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InsertNet()

        Dim sDataRow As DataRow = Nothing
        Dim iOrderNumber As Integer

        Try

            ' Reads the same g_Component row as InsertComponent; only the form that opens differs.
            g_Component.GetCurrentDataRow(sDataRow)

            iOrderNumber = ConvertToInteger(sDataRow.Item("OrderNumber"))

            m_frmNet = New FormNet(iOrderNumber)         'open a new net form

            ShowModalDialog(m_frmNet, False)

            m_frmNet.Dispose()                              'Close the Net form 

            sDataRow = Nothing

        Catch ex As Exception

            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Insert a new range row (new pane on the currently selected row
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InsertRange()

        Dim sDataRow As DataRow = Nothing
        Dim iOrderNumber As Integer

        Try

            ' Ranges are ordered by the RangeNumber column, not OrderNumber as in the other
            ' tables.
            g_Range.GetCurrentDataRow(sDataRow)

            ' Example: with range 4 selected, 4 is passed to the FormRange constructor, which is a
            ' different overload from the three-argument add-mode one.
            iOrderNumber = ConvertToInteger(sDataRow.Item("RangeNumber"))

            m_frmRange = New FormRange(iOrderNumber)          'Open the Range form

            ShowModalDialog(m_frmRange, False)

            m_frmRange.Dispose()                              'Close the form 

            sDataRow = Nothing

        Catch ex As Exception

            DisplayException(ex)

        End Try

    End Sub

#End Region

#Region "Repeat Data"

    Private Sub RepeatData(ByVal sender As System.Object, ByVal e As System.EventArgs)

        RepeatData()

    End Sub

    ''' <summary>
    ''' Repeat the currently selected row
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RepeatData()

        Dim lRowId As Long
        Dim sDefaults() As String
        Dim oDataGridCell As DataGridCell
        Dim oColumnStyle As DataGridColumnStyle

        Try

            'interpret the values
            sDefaults = Split(g_Defaults.GetGeneralDefaults(), vbTab)

            ' The main window's cursor is set here, while the grid-focus steps below switch this
            ' form's own cursor separately.
            g_Dorrovel.Cursor = Cursors.WaitCursor

            ' Done for every tab, even those that repeat nothing, so no temp database from an
            ' earlier repeat stays open.
            If m_TempDB IsNot Nothing Then            'close the current temp db
                m_TempDB.Close()
                m_TempDB = Nothing
            End If


            Select Case TabControl.SelectedIndex           'Get the current tab index

                Case 0                                  'The current tab is the Sequences tab
                    ' Nothing is saved or copied unless the user answers OK, because the repeat
                    ' closes and reopens the database.
                    If DisplayMessage("Repeating the sequence will cause the database to be closed and reopened. Click Cancel to not build.", MsgBoxStyle.OkCancel, "Repeat Sequence", True) = MsgBoxResult.Ok Then

                        SequenceUpdate(-1, True, True, False)   'update the current sequence before adding a new sequence
                        ' Returns the new sequence's id, or 0 when nothing was copied; saving with
                        ' SequenceUpdate(-1) first makes CopySequence copy the latest edits.
                        lRowId = RepeatSequence("")               'Repeat the selected sequence
                        ' Reloaded before selecting lRowId so the grid contains the new row that
                        ' was written directly to the database.
                        Reload()                'Reload the database
                        ' Passing the new id makes the repeated sequence the current one, so the
                        ' focus and edit steps below act on the copy.
                        SequenceUpdate(lRowId, True, True, False)   'update the repeated sequence

                        g_Dorrovel.DoEvents(False)

                        g_Dorrovel.Cursor = Cursors.Default

                        dgSequence.Focus()
                        ' The cell is built from the row index after reload and reselection, so it
                        ' points at the repeated sequence in column 0.
                        oDataGridCell = New DataGridCell(dgSequence.CurrentRowIndex, 0)   'now set up the select cell

                        ' The empty cell forces a real change so the grid re-selects the row even
                        ' if it was already current.
                        dgSequence.CurrentCell = New DataGridCell()
                        dgSequence.CurrentCell = oDataGridCell          'select the row

                        oColumnStyle = dgSequence.TableStyles.Item(0).GridColumnStyles.Item(0)
                        ' Starts editing the first column of the first table style on the selected
                        ' row, so the user can type the copy's name at once.
                        dgSequence.BeginEdit(oColumnStyle, dgSequence.CurrentRowIndex)

                        Cursor = Cursors.WaitCursor
                        g_Dorrovel.UpdateImagePane(False, False, True, False, sDefaults.Length >= 25 AndAlso sDefaults(24) = "True")         'show the images
                        Cursor = Cursors.Default

                        ' The full close and load comes last, after focus and image refresh, so
                        ' the rest of the workstation picks up the new sequence and its child
                        ' records.
                        g_Dorrovel.CloseDatabase(True)
                        g_Dorrovel.LoadFromDatabase(False, False)
                    Else
                        g_Dorrovel.Cursor = Cursors.Default
                    End If

                Case 1                                  'Repeat the selected Component
                    ComponentUpdate(-1, Date.MinValue, True, True, False)                                'update the current component before repeating it

                    ' Repeating a component stays within the open database, so no confirmation is
                    ' asked for and no full reload is done.
                    lRowId = RepeatComponent("")               'Repeat the selected component
                    ' When RepeatComponent returns -1, the currently selected component's id is
                    ' used instead, so the update below still has a valid row to select.
                    If lRowId = -1 Then
                        lRowId = ConvertToInteger(g_Component.GetId)
                    End If

                    ' Only the component grid is reloaded, which is why this path skips the close
                    ' and reopen used for sequences.
                    ReloadDatagrid()                'Reload the components datagrid
                    ComponentUpdate(lRowId, Date.MinValue, True, True, False)

                    ' The second call with row id 0 follows the selection by lRowId; both calls
                    ' run in this fixed order after the reload.
                    ComponentUpdate(0, Date.MinValue, True, True, False)

                    ' The row index is captured before the grid's current cell is reset, then
                    ' restored through CurrentRowIndex instead of CurrentCell.
                    oDataGridCell = New DataGridCell(dgComponent.CurrentRowIndex, 0)   'now set up the select cell

                    dgComponent.CurrentCell = New DataGridCell
                    dgComponent.CurrentRowIndex = oDataGridCell.RowNumber

                    ' Puts the first column of the restored row into edit mode, the same as the
                    ' sequence path.
                    oColumnStyle = dgComponent.TableStyles.Item(0).GridColumnStyles.Item(0)
                    dgComponent.BeginEdit(oColumnStyle, dgComponent.CurrentRowIndex)

                    Cursor = Cursors.WaitCursor
                    g_Dorrovel.UpdateImagePane(True, False, False, False, sDefaults.Length >= 25 AndAlso sDefaults(24) = "True")         'show the images
                    Cursor = Cursors.Default
                    g_Dorrovel.Cursor = Cursors.Default

                ' Pins, ranges, component scans and any other index repeat nothing; they only
                ' restore the cursor set at the start.
                Case 2                                  'Repeat the selected Pin
                    g_Dorrovel.Cursor = Cursors.Default

                Case 3                                  'Repeat the selected Range
                    g_Dorrovel.Cursor = Cursors.Default

                Case 4                                  'Repeat the selected Component Scan
                    g_Dorrovel.Cursor = Cursors.Default

                Case Else
                    g_Dorrovel.Cursor = Cursors.Default

            End Select

        Catch ex As Exception

            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Repeat a sequence pane, add a sequence row to the grid
    ''' </summary>
    ''' <param name="SeqName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function RepeatSequence(ByVal SeqName As String) As Long

        ' Writes the sequence copied into m_TempDB back into the live database as a new last
        ' sequence, then copies every child table with column 1 pointed at the new sequence id.
        ' iSeqId is the output of every AddDataRow call, so after the first child insert it no
        ' longer holds the sequence id, which is why lRowId keeps that id. Returns the new
        ' sequence id, or 0 when the temp database is missing, the max order query fails, or it
        ' holds no sequence row.
        Dim sDataRow As DataRow
        Dim iSeqId As Integer
        Dim iSeqStimId As Integer
        Dim sItemArray() As Object
        Dim sSeqTestFormat As String
        Dim iXCoord As Double
        Dim iYCoord As Double
        Dim iXCoord1 As Double
        Dim iYCoord1 As Double

        Dim sSeqScanArchive As DataTable
        Dim sSeqScanList As DataTable
        ' Two rows by N columns: row 0 holds the old SeqScanId and row 1 the new one; scans are
        ' counted in the second dimension because ReDim Preserve may only resize the last
        ' dimension.
        Dim iSeqScanId(,) As Integer                        'Used to replace the old ids with the new ids
        Dim numSeqScans As Integer

        Dim cdataTable As DataTable
        Dim idataTable As DataTable
        Dim icdatarow As DataRow
        ' Stays 0 unless the sequence row is inserted, so callers can tell that nothing was
        ' copied.
        Dim lRowId As Long = 0
        Dim dbSeq As DataTable
        Dim dbChild As DataTable

        Dim cibase As ClsBase

        Dim dMaxOrder As Double
        Dim lSeqOrder As Long

        ' Nothing means no scan has been mapped yet; the scan loop tests this to start the array
        ' at one column.
        iSeqScanId = Nothing                                    'Set to nothing

        Try

            ' Expected to fill m_TempDB with the selected sequence and its child rows; every table
            ' read below comes from that temp database.
            CopySequence()

            ' If the copy produced no temp database, the function skips all work and returns 0.
            If m_TempDB IsNot Nothing Then            'the copied sequence is in the temp db
                Dim sSQL As String

                'get the order number
                sSQL = "SELECT MAX(OrderNumber) FROM Sequences"

                ' The max order number comes from the live database, so the copy is placed after
                ' every existing sequence, not after the source one.
                If g_Sequence.GetScalar(sSQL, dMaxOrder) = True Then

                    ' Example: with sequences ordered 1 to 12, dMaxOrder is 12.0, lSeqOrder is 12
                    ' and the copy gets OrderNumber 13.
                    lSeqOrder = CLng(dMaxOrder)

                    dbSeq = New DataTable()

                    m_TempDB.GetDataTable(dbSeq, "Sequences")

                    If dbSeq IsNot Nothing Then
                        If dbSeq.Rows.Count > 0 Then
                            'copy the sequence row into the current database
                            sDataRow = dbSeq.Rows(0)
                            sSeqTestFormat = ConvertToString(sDataRow.Item("Side")) 'get the side of the sequence

                            sDataRow.Item("Name") = SeqName                'set the name to the name passed
                            ' The temp row is edited before ItemArray is taken, so the new name
                            ' and order number go into the copied values.
                            sDataRow.Item("OrderNumber") = lSeqOrder + 1   'set the order number to next number in sequence 
                            sItemArray = sDataRow.ItemArray
                            ' Column 0 holds the sequence id, so it is cleared so the copy does
                            ' not carry the source sequence's id; the new id comes back in iSeqId.
                            sItemArray(0) = Nothing         'needs to be different from the sequence id

                            ' Children are copied only if the sequence row was inserted: plain
                            ' child tables first, then scans, which build the old-to-new id map,
                            ' then stimuli with their files and instructions, then alignments, and
                            ' last PasteComponent with the scan map.
                            If g_Sequence.AddDataRow(sItemArray, iSeqId) Then

                                sDataRow = Nothing
                                sItemArray = Nothing
                                ' Keep the new sequence id here, because iSeqId is overwritten by
                                ' every child AddDataRow below.
                                lRowId = iSeqId

                                'add the sub tables for sequences below here...

                                'sequenceExternals table
                                dbChild = New DataTable()

                                ' Every row in the temp table is copied, which relies on the temp
                                ' database holding only the copied sequence's rows.
                                m_TempDB.GetDataTable(dbChild, "SequenceExternals")

                                If dbChild IsNot Nothing Then
                                    For Each sDataRow In dbChild.Rows
                                        'update the new sequence id here
                                        sItemArray = sDataRow.ItemArray
                                        ' Column 1 of each child table holds the owning sequence
                                        ' id and is pointed at the new sequence; the other values,
                                        ' including column 0, are passed as they were copied.
                                        sItemArray(1) = lRowId

                                        ' SequenceExternals uses the existing g_SeqExternal table
                                        ' object, while the other child tables each get a ClsBase
                                        ' built from the table name and key column.
                                        g_SeqExternal.AddDataRow(sItemArray, iSeqId)
                                        sDataRow = Nothing
                                        sItemArray = Nothing
                                    Next
                                    dbChild.Dispose()
                                    dbChild = Nothing
                                End If


                                'sequenceButtons table
                                dbChild = New DataTable()

                                m_TempDB.GetDataTable(dbChild, "SequenceButtons")

                                If dbChild IsNot Nothing Then

                                    'create an instance of the table class
                                    cibase = New ClsBase(gDatabaseObject, "SequenceButtons", "ButtonId")

                                    ' The same pattern repeats for buttons, files, instructions,
                                    ' pictures, scan archives and scan lists: repoint column 1,
                                    ' add the row, then dispose the ClsBase and the table.
                                    For Each sDataRow In dbChild.Rows
                                        'update the new sequence id here
                                        sItemArray = sDataRow.ItemArray

                                        sItemArray(1) = lRowId
                                        ' The Boolean result is ignored here, so a failed child
                                        ' insert is skipped silently and the loop continues with
                                        ' the next row.
                                        cibase.AddDataRow(sItemArray, iSeqId)
                                        sDataRow = Nothing
                                        sItemArray = Nothing
                                    Next

                                    ' Each ClsBase is disposed before the variable is reused for
                                    ' the next table, so one table object is open at a time.
                                    cibase.Dispose(True, False)

                                    dbChild.Dispose()
                                    dbChild = Nothing
                                End If

                                'sequenceFiles table
                                dbChild = New DataTable()

                                m_TempDB.GetDataTable(dbChild, "SequenceFiles")

                                If dbChild IsNot Nothing Then

                                    'create an instance of the table class
                                    cibase = New ClsBase(gDatabaseObject, "SequenceFiles", "FileId")

                                    For Each sDataRow In dbChild.Rows
                                        'update the new sequence id here
                                        sItemArray = sDataRow.ItemArray

                                        sItemArray(1) = lRowId
                                        cibase.AddDataRow(sItemArray, iSeqId)
                                        sDataRow = Nothing
                                        sItemArray = Nothing
                                    Next

                                    cibase.Dispose(True, False)

                                    dbChild.Dispose()
                                    dbChild = Nothing

                                End If

                                'sequenceInstructions table
                                dbChild = New DataTable()

                                m_TempDB.GetDataTable(dbChild, "SequenceInstructions")

                                If dbChild IsNot Nothing Then

                                    'create an instance of the table class
                                    cibase = New ClsBase(gDatabaseObject, "SequenceInstructions", "InstId")

                                    For Each sDataRow In dbChild.Rows
                                        'update the new sequence id here
                                        sItemArray = sDataRow.ItemArray

                                        sItemArray(1) = lRowId
                                        cibase.AddDataRow(sItemArray, iSeqId)
                                        sDataRow = Nothing
                                        sItemArray = Nothing
                                    Next

                                    cibase.Dispose(True, False)

                                    dbChild.Dispose()
                                    dbChild = Nothing

                                End If

                                'sequencePictures table
                                dbChild = New DataTable()

                                m_TempDB.GetDataTable(dbChild, "SequencePictures")

                                If dbChild IsNot Nothing Then

                                    'create an instance of the table class
                                    cibase = New ClsBase(gDatabaseObject, "SequencePictures", "PictureId")

                                    For Each sDataRow In dbChild.Rows
                                        'update the new sequence id here
                                        sItemArray = sDataRow.ItemArray

                                        sItemArray(1) = lRowId
                                        cibase.AddDataRow(sItemArray, iSeqId)
                                        sDataRow = Nothing
                                        sItemArray = Nothing
                                    Next

                                    cibase.Dispose(True, False)

                                    dbChild.Dispose()
                                    dbChild = Nothing

                                End If


                                'copy the sequenceScanArchives table
                                sSeqScanArchive = New DataTable()

                                ' Scan archives and scan lists are copied as plain children; only
                                ' SequenceScans below records an id mapping.
                                m_TempDB.GetDataTable(sSeqScanArchive, "SequenceScanArchives")

                                If sSeqScanArchive IsNot Nothing Then

                                    'create an instance of the table class
                                    cibase = New ClsBase(gDatabaseObject, "SequenceScanArchives", "SeqScanId")

                                    For Each sDataRow In sSeqScanArchive.Rows
                                        'update the new sequence id here
                                        sItemArray = sDataRow.ItemArray

                                        ' Same repointing of column 1 to the new sequence as the
                                        ' other child tables.
                                        sItemArray(1) = lRowId
                                        cibase.AddDataRow(sItemArray, iSeqId)
                                        sDataRow = Nothing
                                        sItemArray = Nothing
                                    Next

                                    cibase.Dispose(True, False)

                                    sSeqScanArchive.Dispose()
                                    sSeqScanArchive = Nothing

                                End If


                                'copy the sequenceScanLists table
                                sSeqScanList = New DataTable()

                                m_TempDB.GetDataTable(sSeqScanList, "SequenceScanLists")

                                If sSeqScanList IsNot Nothing Then

                                    'create an instance of the table class
                                    cibase = New ClsBase(gDatabaseObject, "SequenceScanLists", "SeqScanListId")

                                    For Each sDataRow In sSeqScanList.Rows
                                        'update the new sequence id here
                                        sItemArray = sDataRow.ItemArray

                                        sItemArray(1) = lRowId
                                        cibase.AddDataRow(sItemArray, iSeqId)
                                        sDataRow = Nothing
                                        sItemArray = Nothing
                                    Next

                                    cibase.Dispose(True, False)

                                    sSeqScanList.Dispose()
                                    sSeqScanList = Nothing

                                End If


                                'copy the sequenceScans table
                                sSeqScanArchive = New DataTable()

                                ' The sSeqScanArchive variable is reused here for the
                                ' SequenceScans table.
                                m_TempDB.GetDataTable(sSeqScanArchive, "SequenceScans")

                                If sSeqScanArchive IsNot Nothing Then

                                    'create an instance of the table class
                                    cibase = New ClsBase(gDatabaseObject, "SequenceScans", "SeqScanId")

                                    'keep track of the old and new scan ids to renumber the scans in the pasted components
                                    '0 = old scan id, 1 = new scan id

                                    For Each sDataRow In sSeqScanArchive.Rows
                                        'update the new sequence id here
                                        sItemArray = sDataRow.ItemArray

                                        ' Column 1 is repointed before insert; the old scan id is
                                        ' still read from the temp row's SeqScanId column, not
                                        ' from the item array.
                                        sItemArray(1) = lRowId

                                        'store the old and new ids of the copied scans in the column arrays
                                        If cibase.AddDataRow(sItemArray, iSeqId) Then
                                            ' A mapping entry is added only when the insert
                                            ' succeeds, so a failed scan leaves no entry and its
                                            ' components keep no new id.
                                            If iSeqScanId Is Nothing Then
                                                numSeqScans = 0
                                            Else
                                                numSeqScans = iSeqScanId.GetLength(1)
                                            End If

                                            ' Grows the array by one column per inserted scan;
                                            ' example: first scan ReDim (1,0) makes 2x1, second
                                            ' ReDim (1,1) makes 2x2 and keeps the first pair.
                                            ReDim Preserve iSeqScanId(1, numSeqScans)
                                            ' GetLength(1) - 1 is the column just added, so after
                                            ' the second scan the pair goes to column 1.
                                            iSeqScanId(0, iSeqScanId.GetLength(1) - 1) = ConvertToInteger(sDataRow.Item("SeqScanId"))
                                            ' iSeqId now holds the id AddDataRow returned for this
                                            ' scan.
                                            iSeqScanId(1, iSeqScanId.GetLength(1) - 1) = iSeqId
                                        End If

                                        sDataRow = Nothing
                                        sItemArray = Nothing
                                    Next

                                    cibase.Dispose(True, False)

                                    sSeqScanArchive.Dispose()
                                    sSeqScanArchive = Nothing

                                End If

                                'copy the seqstimuli table
                                idataTable = New DataTable()
                                Dim ibase As ClsBase                      'create an instance of the table class
                                Dim irow As DataRow

                                ' Stimuli are copied one at a time so each new stimulus id is
                                ' known before its files and instructions are copied.
                                m_TempDB.GetDataTable(idataTable, "SequenceStimuli")

                                If idataTable IsNot Nothing Then
                                    'create an instance of the stimulus class
                                    ibase = New ClsBase(gDatabaseObject, "SequenceStimuli", "StimulusId")

                                    For Each irow In idataTable.Rows
                                        'update the new sequence id here
                                        sItemArray = irow.ItemArray

                                        ' After this insert, iSeqId holds the new stimulus id,
                                        ' which the file and instruction rows below use.
                                        sItemArray(1) = lRowId
                                        ibase.AddDataRow(sItemArray, iSeqId)
                                        sItemArray = Nothing

                                        'copy the files of this stimulus
                                        cdataTable = New DataTable()
                                        ' The whole SequenceStimulusFiles table is re-read for
                                        ' each stimulus and filtered by StimulusId, so every file
                                        ' row is checked once per stimulus.
                                        m_TempDB.GetDataTable(cdataTable, "SequenceStimulusFiles")

                                        If cdataTable IsNot Nothing Then
                                            'create an instance of the stimuli base class
                                            cibase = New ClsBase(gDatabaseObject, "SequenceStimulusFiles", "FileId")

                                            For Each icdatarow In cdataTable.Rows
                                                'if the seqstimid matches in both seq stim and seq stimulusfiles
                                                If ConvertToString(icdatarow.Item("StimulusId")) = ConvertToString(irow.Item("StimulusId")) Then
                                                    'update the new id
                                                    sItemArray = icdatarow.ItemArray

                                                    ' Column 1 of a stimulus file row holds its stimulus
                                                    ' id; example: file rows with old StimulusId 7 are
                                                    ' added under the id just returned for stimulus 7.
                                                    sItemArray(1) = iSeqId
                                                    ' iSeqStimId receives the new file id, which is not
                                                    ' used afterwards, so iSeqId still holds the
                                                    ' stimulus id for the instructions below.
                                                    cibase.AddDataRow(sItemArray, iSeqStimId)
                                                    icdatarow = Nothing
                                                    sItemArray = Nothing
                                                End If
                                            Next

                                            cibase.Dispose(True, False)

                                            cdataTable.Dispose()
                                            cdataTable = Nothing

                                        End If

                                        ' Instructions are matched to the current stimulus by
                                        ' comparing StimulusId as strings, the same as the files.
                                        cdataTable = New DataTable()
                                        m_TempDB.GetDataTable(cdataTable, "SequenceStimulusInstructions")

                                        If cdataTable IsNot Nothing Then
                                            'create an instance of the stimulus base class
                                            cibase = New ClsBase(gDatabaseObject, "SequenceStimulusInstructions", "InstId")

                                            For Each icdatarow In cdataTable.Rows
                                                'if the seqstimid matches in both seq stim and seq stimulusinstructions
                                                If ConvertToString(icdatarow.Item("StimulusId")) = ConvertToString(irow.Item("StimulusId")) Then
                                                    'update the new id
                                                    sItemArray = icdatarow.ItemArray

                                                    sItemArray(1) = iSeqId
                                                    cibase.AddDataRow(sItemArray, iSeqStimId)
                                                    icdatarow = Nothing
                                                    sItemArray = Nothing
                                                End If

                                            Next

                                            cibase.Dispose(True, False)

                                            cdataTable.Dispose()
                                            cdataTable = Nothing
                                        End If

                                        irow = Nothing
                                    Next

                                    ibase.Dispose(True, False)

                                    idataTable.Dispose()
                                    idataTable = Nothing

                                End If

                                'alignments handled as a special case

                                dbChild = New DataTable()

                                ' Alignments are copied after the stimuli and may have their
                                ' coordinates replaced when panelizing.
                                m_TempDB.GetDataTable(dbChild, "SequenceAlignments")


                                If dbChild IsNot Nothing Then

                                    'create an instance of the table class
                                    cibase = New ClsBase(gDatabaseObject, "SequenceAlignments", "AlignId")

                                    ' Outside panelizing mode each alignment row is copied
                                    ' unchanged, apart from the sequence id.
                                    For Each sDataRow In dbChild.Rows

                                        If g_Dorrovel.InPanelizing() Then
                                            'if we are in panelizing mode, then the alignment points have to be duplicated regardless
                                            g_Dorrovel.PanelizeAlignmentPoint(iXCoord, iYCoord, iXCoord1, iYCoord1)
                                            ' sSeqTestFormat comes from the copied sequence's Side
                                            ' column; exactly "Top" selects the Top1/Top2 points
                                            ' and any other value selects Bottom1/Bottom2.
                                            If sSeqTestFormat = "Top" Then
                                                'set the first point
                                                If ConvertToString(sDataRow.Item("Name")) = "Top1" Then
                                                    ' Only the row with that name is rewritten;
                                                    ' alignment rows with other names keep their copied
                                                    ' X and Y.
                                                    sDataRow.Item("X") = iXCoord
                                                    sDataRow.Item("Y") = iYCoord
                                                End If
                                                'set the second point
                                                If ConvertToString(sDataRow.Item("Name")) = "Top2" Then
                                                    ' The second point takes the iXCoord1 and iYCoord1
                                                    ' pair, and the first point the iXCoord and iYCoord
                                                    ' pair.
                                                    sDataRow.Item("X") = iXCoord1
                                                    sDataRow.Item("Y") = iYCoord1
                                                End If
                                            Else
                                                'set the first point
                                                If ConvertToString(sDataRow.Item("Name")) = "Bottom1" Then
                                                    sDataRow.Item("X") = iXCoord
                                                    sDataRow.Item("Y") = iYCoord
                                                End If
                                                'set the second point
                                                If ConvertToString(sDataRow.Item("Name")) = "Bottom2" Then
                                                    sDataRow.Item("X") = iXCoord1
                                                    sDataRow.Item("Y") = iYCoord1
                                                End If
                                            End If

                                        End If

                                        'update the new sequence id here
                                        sItemArray = sDataRow.ItemArray

                                        ' The row is changed in the temp table before ItemArray is
                                        ' read, so the panelized coordinates go into the inserted
                                        ' row.
                                        sItemArray(1) = lRowId
                                        cibase.AddDataRow(sItemArray, iSeqId)
                                        sDataRow = Nothing
                                        sItemArray = Nothing
                                    Next

                                    cibase.Dispose(True, False)

                                    dbChild.Dispose()
                                    dbChild = Nothing
                                End If

                                'renumber the component scan ids to the new ids
                                PasteComponent(lRowId, ConvertToInteger(g_Sequence.GetId), iSeqScanId, False)

                            Else
                                sDataRow = Nothing
                                sItemArray = Nothing
                            End If
                        End If
                        dbSeq.Dispose()
                        dbSeq = Nothing
                    End If
                End If
            End If

            ' The value stays 0 on every path that skipped the insert and is the new sequence id
            ' after PasteComponent has run; RepeatData passes it to SequenceUpdate after the
            ' reload.
            RepeatSequence = lRowId


        Catch ex As Exception

            DisplayException(ex)

        End Try

    End Function


#End Region

End Class
