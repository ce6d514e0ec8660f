Option Strict Off
Option Explicit On

Imports HWVDBDatabase
Imports HWVDBConvert
Imports DorrovelAppDll
Imports AxXtremeDockingPane
Imports AxXtremeCommandBars

Partial Public Class FormTree
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates a new component in the current sequence from the first component row copied into
    ''' m_TempDB. It then re-adds that component's buttons, externals, instructions, pictures,
    ''' archived scans and scans under the new id, and hands the pins to PastePin. It returns the
    ''' new component id. It returns 0 if the copy is missing, the temp table is empty, the insert
    ''' fails, or an exception occurs.
    ''' </summary>
    Private Function RepeatComponent(ByVal CompName As String) As Long
        Dim lNewId As Integer 'id of a new record
        Dim SQL As String 'sql statement
        Dim NewRow As DataRow 'a row from OtherDT
        Dim OtherDT, NewDT As DataTable
        Dim avPinInfo(,) As Integer
        Dim lNewCompNetId As Long 'new component net id
        Dim dMaxCompOrder As Double
        Dim lRecs As Integer
        Dim lRepeats As Long
        Dim vDefaults() As String 'default values
        Dim bZoomToPP As Boolean
        Dim lMaxCompOrder As Long

        lRepeats = 0
        ' Component defaults come as one tab-separated string. Index 11 ("True") sets the flag
        ' passed to PastePin. If the string has fewer than 12 fields, reading index 11 throws and
        ' the Catch returns 0.
        vDefaults = Split(g_Defaults.GetComponentDefaults(), vbTab)
        avPinInfo = Nothing
        Try
            If vDefaults(11) = "True" Then
                bZoomToPP = True
            Else
                bZoomToPP = False
            End If
            ' CopyComponent refreshes m_TempDB from the current component or the multiselection.
            ' RepeatComponent therefore always works from a fresh copy, never from an earlier
            ' paste buffer.
            CopyComponent()
            ' CopyComponent handles its own exceptions. When the caller has cleared m_TempDB
            ' first, as BuildData does, a failed copy leaves it Nothing and the build stops here.
            If m_TempDB Is Nothing Then Return 0

            'SQL statement to get the highest component order number
            SQL = "SELECT MAX(OrderNumber) FROM Components WHERE SeqId = " & g_Sequence.GetId()
            ' The highest existing order in the current sequence sets the new component's place at
            ' the end. For example, orders 1 to 4 give 4 here, and the new row gets OrderNumber 5.
            g_Component.GetScalar(SQL, dMaxCompOrder)
            lMaxCompOrder = CLng(dMaxCompOrder)
            OtherDT = New DataTable
            ' Only row 0 of the copied Components table is repeated, even when several components
            ' were selected.
            m_TempDB.GetDataTable(OtherDT, "Components")
            If OtherDT.Rows.Count > 0 Then
                NewRow = OtherDT.Rows(0)
                ' The source component's id is kept for PastePin, because the row values are
                ' reused for the new record.
                lNewCompNetId = ConvertToLong(NewRow.Item("CompNetId"))
                ' Name and OrderNumber are written into the row before ItemArray is read.
                ' ItemArray returns a separate array, so later edits to the row would not reach
                ' vCompItems.
                NewRow.Item("Name") = CompName
                NewRow.Item("OrderNumber") = lMaxCompOrder + 1
                Dim vCompItems() As Object = NewRow.ItemArray
                ' Field 0 is emptied and field 1 is set to the current sequence id. The new
                ' record's id comes back from AddDataRow through lNewId.
                vCompItems(0) = Nothing
                vCompItems(1) = CInt(g_Sequence.GetId())

                'add a record to the database
                If g_Component.AddDataRow(vCompItems, lNewId) Then
                    ' lRepeats now holds the new component's id and becomes the return value.
                    ' lNewId is reused as an output by every later AddDataRow, so lRepeats is the
                    ' only place the component id survives.
                    NewRow = Nothing
                    vCompItems = Nothing
                    lRepeats = lNewId

                    'component buttons
                    NewDT = New DataTable
                    ' Each child table below follows the same pattern. Rows are read from the temp
                    ' database by table name, field 1 is replaced with the new component id, and
                    ' each row is inserted as a new record.
                    m_TempDB.GetDataTable(NewDT, "ComponentButtons")
                    Dim sString As String
                    If Not NewDT Is Nothing Then
                        ' The helper is bound to the ComponentButtons table and its ButtonId key.
                        ' It is disposed after the loop, so it lives only for this block.
                        Dim CoBuClass As New ClsBase(gDatabaseObject, "ComponentButtons", "ButtonId")
                        For Each NewRow In NewDT.Rows
                            Dim vButtonItems() As Object = NewRow.ItemArray
                            ' Field 1 of each copied button row is its owning component.
                            ' Overwriting it attaches the copy to the new component instead of the
                            ' source.
                            vButtonItems(1) = lRepeats
                            CoBuClass.AddDataRow(vButtonItems, lNewId)
                            NewRow = Nothing
                            vButtonItems = Nothing
                        Next
                        CoBuClass.Dispose(True, False)
                        NewDT.Dispose()
                        NewDT = Nothing
                    End If

                    'ComponentExternals
                    NewDT = New DataTable
                    ' Externals are written through the shared g_CompExternal object rather than a
                    ' local helper, so nothing is disposed for it after the loop.
                    m_TempDB.GetDataTable(NewDT, "ComponentExternals")
                    If Not NewDT Is Nothing Then
                        For Each NewRow In NewDT.Rows
                            Dim vExternItems() As Object = NewRow.ItemArray
                            vExternItems(1) = lRepeats
                            g_CompExternal.AddDataRow(vExternItems, lNewId)
                            NewRow = Nothing
                            vExternItems = Nothing
                        Next
                        NewDT.Dispose()
                        NewDT = Nothing
                    End If

                    'component instructions
                    NewDT = New DataTable
                    m_TempDB.GetDataTable(NewDT, "ComponentInstructions")
                    If Not NewDT Is Nothing Then
                        ' A separate helper bound to ComponentInstructions and InstId inserts the
                        ' copied instruction rows.
                        Dim SequInst As New ClsBase(gDatabaseObject, "ComponentInstructions", "InstId")
                        For Each NewRow In NewDT.Rows
                            Dim vInstItems() As Object = NewRow.ItemArray
                            vInstItems(1) = lRepeats
                            SequInst.AddDataRow(vInstItems, lNewId)
                            NewRow = Nothing
                            vInstItems = Nothing
                        Next
                        SequInst.Dispose(True, False)
                        NewDT.Dispose()
                        NewDT = Nothing
                    End If

                    'pictures
                    NewDT = New DataTable
                    m_TempDB.GetDataTable(NewDT, "ComponentPictures")
                    If Not NewDT Is Nothing Then
                        ' Picture rows are re-added with the new parent id. Their other fields,
                        ' including the picture data, are inserted as copied.
                        Dim CompPics As New ClsBase(gDatabaseObject, "ComponentPictures", "PictureId")
                        For Each NewRow In NewDT.Rows
                            Dim vPicItems() As Object = NewRow.ItemArray
                            vPicItems(1) = lRepeats
                            CompPics.AddDataRow(vPicItems, lNewId)
                            NewRow = Nothing
                            vPicItems = Nothing
                        Next
                        CompPics.Dispose(True, False)
                        NewDT.Dispose()
                        NewDT = Nothing
                    End If

                    'archived scans
                    NewDT = New DataTable
                    m_TempDB.GetDataTable(NewDT, "ComponentScanArchives")
                    If Not NewDT Is Nothing Then
                        ' Archived scans get the new component id but, unlike current scans,
                        ' record no old-to-new id pairs for PastePin.
                        Dim CompScanArch As New ClsBase(gDatabaseObject, "ComponentScanArchives", "CompScanId")
                        For Each NewRow In NewDT.Rows
                            Dim vArchItems() As Object = NewRow.ItemArray
                            vArchItems(1) = lRepeats
                            CompScanArch.AddDataRow(vArchItems, lNewId)
                            NewRow = Nothing
                            vArchItems = Nothing
                        Next
                        CompScanArch.Dispose(True, False)
                        NewDT.Clear()
                        NewDT.Dispose()
                        NewDT = Nothing
                    End If

                    'scans
                    NewDT = New DataTable
                    ' Current scans are the only child rows whose new ids are tracked. PastePin
                    ' receives them so it can relate copied data to the new scan records.
                    m_TempDB.GetDataTable(NewDT, "ComponentScans")
                    If Not NewDT Is Nothing Then
                        Dim CompScans As New ClsBase(gDatabaseObject, "ComponentScans", "CompScanId")
                        For Each NewRow In NewDT.Rows
                            Dim vScanItems() As Object = NewRow.ItemArray
                            vScanItems(1) = lRepeats
                            ' A pair is recorded only when the insert succeeds, so a failed scan
                            ' insert leaves no entry in avPinInfo.
                            If CompScans.AddDataRow(vScanItems, lNewId) Then
                                If avPinInfo Is Nothing Then
                                    lRecs = 0
                                Else
                                    ' lRecs is the current number of pairs. The array is grown by
                                    ' one column, because ReDim Preserve may only change the last
                                    ' dimension; that is why pairs run along dimension 1.
                                    lRecs = avPinInfo.GetLength(1)
                                End If
                                ' Trace: the first scan finds Nothing, so lRecs is 0 and ReDim (1,
                                ' 0) makes one column, filled at index 0. The second finds length
                                ' 1, so ReDim (1, 1) adds index 1. If no scan is inserted,
                                ' avPinInfo stays Nothing.
                                ReDim Preserve avPinInfo(1, lRecs)
                                ' Row 0 holds the scan id as it was in the temp copy, and row 1
                                ' holds the id just assigned in the live database.
                                avPinInfo(0, avPinInfo.GetLength(1) - 1) = ConvertToInteger(NewRow("CompScanId")) 'SignMasterId
                                avPinInfo(1, avPinInfo.GetLength(1) - 1) = lNewId 'NewMasterId
                            End If
                            NewRow = Nothing
                            vScanItems = Nothing
                        Next
                        CompScans.Dispose(True, False)
                        NewDT.Dispose()
                        NewDT = Nothing
                    End If
                    ' The status text names the new component. If no name was given, it falls back
                    ' to "Repeating" with the current component's name.
                    sString = "Building Component: " & CompName
                    If CompName Is Nothing OrElse CompName = "" Then
                        sString = "Repeating Component: " & g_Component.GetName()
                    End If
                    ' PastePin runs only after all component-level children exist. It receives the
                    ' source id, the new id, the scan id pairs collected above and the zoom flag
                    ' read from defaults index 11.
                    PastePin(lNewCompNetId, lRepeats, sString, bZoomToPP, avPinInfo, True)

                    ' Clears the status message once pin pasting is finished.
                    g_Dorrovel.SetStatusMessage("", False)
                End If
                ' OtherDT is disposed only when it contained rows.
                OtherDT.Dispose()
                OtherDT = Nothing
            End If
            ' Returns the new id, or 0 when AddDataRow failed and lRepeats was never set.
            Return lRepeats
        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' Reached only after an exception has been displayed.
        Return 0
    End Function

    ''' <summary>
    ''' Event-handler signature that forwards to the public BuildData.
    ''' </summary>
    Private Sub BuildData(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BuildData()
    End Sub

    ''' <summary>
    ''' Builds a new item of the kind shown on the selected tab: a sequence on tab 0, a component on
    ''' tab 1. It then reloads the grid, reselects the row and refreshes the image pane. Tabs 2 to 4
    ''' do nothing.
    ''' </summary>
    Public Sub BuildData()
        Dim NewId As Long
        Dim vDefaults() As String
        Dim dgSequenceCell As DataGridCell
        Dim dgComponentCell As DataGridCell
        Dim dgLastCell As DataGridCell

        Try
            ' General defaults are tab-separated. Index 24 ("True") is passed as the last argument
            ' to UpdateImagePane in both branches.
            vDefaults = Split(g_Defaults.GetGeneralDefaults(), vbTab)
            g_Dorrovel.Cursor = Cursors.WaitCursor
            ' Any earlier copy is discarded, because building goes through the copy methods, which
            ' replace m_TempDB.
            If Not m_TempDB Is Nothing Then
                m_TempDB.Close()
                m_TempDB = Nothing
            End If
            Select Case TabControl.SelectedIndex
                Case 0
                    ' The user is warned because this branch ends by closing and reloading the
                    ' database at the bottom of the case. Anything other than OK skips the whole
                    ' build.
                    If DisplayMessage("Building the sequence will cause the database to be closed and reopened. Click Cancel to not build.", MsgBoxStyle.OkCancel, "Build Sequence", True) <> MsgBoxResult.Ok Then
                        Exit Select
                    End If
                    ' The same call CopyData makes on tab 0 before copying a sequence, made here
                    ' before the sequence build starts.
                    SequenceUpdate(-1, True, True, False)
                    NewId = BuildSequence()
                    ' BuildSequence returns -1 when the name is cancelled, already taken, or an
                    ' error occurs. The current sequence id is then used, so the grid returns to
                    ' the row the user was on.
                    If NewId = -1 Then
                        NewId = ConvertToInteger(g_Sequence.GetId())
                    End If
                    ReloadDatagrid()
                    SequenceUpdate(NewId, True, True, False)
                    g_Dorrovel.DoEvents(False)
                    SequenceUpdate(0, True, True, False)
                    ' The row index is saved, the current cell is set to dgLastCell (an unset
                    ' DataGridCell, so row 0, column 0), and the saved row is restored. For
                    ' example, row 7 goes to (0, 0) and back to 7.
                    dgSequenceCell = New DataGridCell(dgSequence.CurrentRowIndex, 0)
                    dgSequence.CurrentCell = dgLastCell
                    dgSequence.CurrentRowIndex = (dgSequenceCell.RowNumber)
                    g_Dorrovel.Focus()
                    Me.Cursor = Cursors.WaitCursor
                    ' The wait cursor covers the image pane refresh and is reset right after it.
                    g_Dorrovel.UpdateImagePane(False, False, True, False, vDefaults.Length >= 25 AndAlso vDefaults(24) = "True")
                    Me.Cursor = Cursors.Default
                    ' Closing and reloading the database is the step the prompt at the start of
                    ' this case refers to.
                    g_Dorrovel.CloseDatabase(True)
                    g_Dorrovel.LoadFromDatabase(False, False)
                Case 1
                    ' Nothing is built unless IsComponent confirms there is a component to repeat.
                    If Not IsComponent() Then
                        Exit Select
                    End If
                    ComponentUpdate(-1, Date.MinValue, True, True, False)
                    NewId = BuildComponent()
                    ' Only -1 triggers the fallback to the current component. RepeatComponent
                    ' reports failure as 0, which reaches ComponentUpdate unchanged.
                    If NewId = -1 Then
                        NewId = ConvertToInteger(g_Component.GetId())
                    End If
                    ' Unlike the sequence branch, this branch calls no DoEvents and does not close
                    ' and reload the database.
                    ReloadDatagrid()
                    ComponentUpdate(NewId, Date.MinValue, True, True, False)
                    ComponentUpdate(0, Date.MinValue, True, True, False)
                    ' The same move to (0, 0) and back to the saved row as in the sequence branch,
                    ' applied to dgComponent.
                    dgComponentCell = New DataGridCell(dgComponent.CurrentRowIndex, 0)
                    dgComponent.CurrentCell = dgLastCell
                    dgComponent.CurrentRowIndex = (dgComponentCell.RowNumber)
                    g_Dorrovel.Focus()
                    Me.Cursor = Cursors.WaitCursor
                    g_Dorrovel.UpdateImagePane(True, False, False, False, vDefaults.Length >= 25 AndAlso vDefaults(24) = "True")
                    Me.Cursor = Cursors.Default
                Case 2
                Case 3
                Case 4
            End Select
        Catch ex As Exception
            DisplayException(ex)
        Finally
            ' The cursor is reset here whether or not an exception was thrown.
            g_Dorrovel.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a name for the new sequence and refuses names already in use. It then delegates to
    ''' RepeatSequence, returning that result or -1 on cancel, clash or error.
    ''' </summary>
    Private Function BuildSequence() As Long
        Dim lReturnVal As Long
        Dim sNewSequName As String
        Dim sSQL As String
        Dim vTempTable As DataTable
        Dim vDataRow As DataRow
        Try
            ' CalcNewName gets the current name and the kind of item. An empty result means no
            ' name was chosen.
            sNewSequName = CalcNewName((g_Sequence.GetName), "Sequence")
            If sNewSequName = "" Then
                lReturnVal = -1
                Return lReturnVal
            End If

            ' Only sequences with BoardId 1 are checked for a name clash.
            sSQL = "SELECT * FROM Sequences WHERE BoardId = 1"
            vTempTable = New DataTable
            g_Sequence.ExecuteQuery(sSQL, vTempTable)
            For Each vDataRow In vTempTable.Rows
                ' Stored names are trimmed at the end only, and the comparison is case-sensitive
                ' under the default binary compare. So "Seq1 " clashes with "Seq1", but "seq1"
                ' does not.
                If RTrim(ConvertToString(vDataRow("Name"))) = sNewSequName Then
                    DisplayMessage("Sequence with name " & sNewSequName & " cannot be built.", MsgBoxStyle.Critical, "Build Sequence", False)
                    Return -1
                End If
            Next
            vTempTable.Clear()
            vTempTable.Dispose()
            ' Reached only when no existing name matched, so the table is released before
            ' RepeatSequence runs.
            lReturnVal = RepeatSequence(sNewSequName)
            Return lReturnVal
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Same flow as BuildSequence for a component. Names are checked only against components of the
    ''' current sequence. It returns RepeatComponent's result (new id, or 0 on failure), or -1 on
    ''' cancel, clash or error.
    ''' </summary>
    Private Function BuildComponent() As Long
        Dim lReturnVal As Long
        Dim sNewCompName As String
        Dim sSequId As String
        Dim sSQL As String
        Dim vDataRow As DataRow
        Dim vTempTable As DataTable

        Try
            sNewCompName = CalcNewName((g_Component.GetName), "Component")
            If sNewCompName = "" Then
                lReturnVal = -1
                Return lReturnVal
            End If

            sSequId = g_Sequence.GetId()

            ' The clash check is scoped to the current sequence, so the same component name may
            ' exist in another sequence.
            sSQL = "SELECT * FROM Components WHERE SeqId = " & sSequId
            vTempTable = New DataTable
            g_Component.ExecuteQuery(sSQL, vTempTable)
            For Each vDataRow In vTempTable.Rows
                If RTrim(ConvertToString(vDataRow("Name"))) = sNewCompName Then
                    DisplayMessage("Component with name " & sNewCompName & " exists. Cannot build Component.", MsgBoxStyle.Critical, "Build Component", False)
                    Return -1
                End If
            Next
            vTempTable.Clear()
            vTempTable.Dispose()
            lReturnVal = RepeatComponent(sNewCompName)
            ' The component grid is repainted after the insert. BuildData then reloads and
            ' reselects it.
            dgComponent.Refresh()
            Return lReturnVal
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Event-handler signature that forwards to DeleteData with False.
    ''' </summary>
    Private Sub DeleteData(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DeleteData(False)
    End Sub

    ''' <summary>
    ''' Event-handler signature that forwards to the public CopyData.
    ''' </summary>
    Private Sub CopyData(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CopyData()
    End Sub

    ''' <summary>
    ''' Copies the selection on the current tab into a fresh temporary database and records what
    ''' kind of data the paste buffer now holds. Tabs 2 and 4 copy nothing and leave the paste type
    ''' at ptNone.
    ''' </summary>
    Public Sub CopyData()
        Try
            g_Dorrovel.Cursor = Cursors.WaitCursor
            'close the temporary database if it is opened
            If Not m_TempDB Is Nothing Then
                m_TempDB.Close()
                m_TempDB = Nothing
            End If
            'reset the paste type
            g_PasteType = PasteType.ptNone
            Select Case TabControl.SelectedIndex
                Case 0
                    SequenceUpdate(-1, True, True, False)
                    CopySequence()
                    ' The paste type is set only when the temp database exists and GetStatus
                    ' reports True. Otherwise paste stays disabled.
                    If Not m_TempDB Is Nothing AndAlso m_TempDB.GetStatus() Then
                        g_PasteType = PasteType.ptSequence
                    End If
                    dgSequence.Focus()
                Case 1
                    ComponentUpdate(-1, Date.MinValue, True, True, False)
                    CopyComponent()
                    If Not m_TempDB Is Nothing AndAlso m_TempDB.GetStatus() Then
                        g_PasteType = PasteType.ptComponent
                    End If
                    dgComponent.Focus()
                Case 2
                Case 3
                    ' Unlike the other branches, RangeUpdate takes only the -1 argument.
                    RangeUpdate(-1)
                    CopyRange()
                    If Not m_TempDB Is Nothing AndAlso m_TempDB.GetStatus() Then
                        g_PasteType = PasteType.ptRange
                    End If
                    dgRange.Focus()
                Case 4
            End Select
        Catch ex As Exception
            DisplayException(ex)
        Finally
            ' In a Finally block, so the cursor is restored even when the copy throws.
            g_Dorrovel.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds one SELECT per table, each scoped to the selected sequences by joining up through
    ''' Ranges, Pins and Components to SeqId. It passes them all to ClsTempDB, which creates the
    ''' paste buffer. Scan and signature data are included only under one default setting.
    ''' </summary>
    Private Sub CopySequence()
        Dim vDefaults() As String
        Dim sGroupSql As String 'sql statement for grouped Sequences
        Dim sCompSql As String 'sql statement for components
        Dim sCompExternSql As String 'sql statement for ComponentExternals
        Dim sCompButsSql As String 'sql statement for ComponentButtons
        Dim sCompButidSql As String 'sql statement for ComponentButtons.ButtonId
        Dim sCompInstSql As String 'sql statement for component instructions
        Dim sCompInstIdsSql As String 'sql statement for Component Instruction.InstId for instruction files
        Dim sCompPicsSql As String 'sql statement for pictures
        Dim sPinsSql As String 'sql statement for pins
        Dim sPinExternSql As String 'sql statement for PinExternals
        Dim sPinInstSql As String 'sql statement for pin instructions
        Dim sPinInstIdsSql As String 'sql statement for Pin Instruction.InstId for instruction files
        Dim sPinPicsSql As String 'sql statement for pin pictures
        Dim sRangesSql As String 'sql statement for ranges
        Dim sRangeExternSql As String 'sql statement for RangeExternals
        Dim sSignMastArchSql As String 'sql statement for archived scans
        Dim sIGMasterArchSql As String 'sql statement for archived signatures
        Dim sSignMastSql As String = "" 'sql statement for scans
        Dim sIGMasterSql As String = "" 'sql statement for signatures
        Dim sSeqAlignmentSQL As String 'sql statement for SequenceAlignments
        Dim sSeqButtonsSQL As String
        Dim sSeqButIdsSQL As String
        Dim sSeqFilesSQL As String
        Dim sSeqInstructSQL As String
        Dim sSeqInstIdsSql As String
        Dim sSeqPictureSQL As String
        Dim sSeqScanSQL As String
        Dim sSeqScanArchSQL As String
        Dim sSeqScanListSQL As String
        Dim sSeqStimSQL As String
        Dim sSeqExternalSQL As String
        Dim sSeqStimFilesSQL As String
        Dim sSeqStimInstSQL As String
        Dim sSeqStimInstIdSQL As String
        Dim sSQLKeySel As String
        sSignMastArchSql = ""
        sSeqScanArchSQL = ""
        sSeqScanSQL = ""
        sIGMasterArchSql = ""
        Try
            vDefaults = Split(g_Defaults.GetComponentDefaults(), vbTab)
            ' Reads the selection for tab 0. For a single sequence with id 12, the fallback gives
            ' " = 12", so the first query becomes "SELECT * FROM Sequences WHERE SeqId  = 12".
            sSQLKeySel = m_MultiSel(TabControl.SelectedIndex).SelectedIds 'ctrl+click values from the datagrid
            'if no multiselection is done then set the current value
            If sSQLKeySel = "" Then
                sSQLKeySel = " = " & g_Sequence.GetId()
            End If
            sGroupSql = "SELECT * FROM Sequences WHERE SeqId " & sSQLKeySel
            sSeqExternalSQL = "SELECT * FROM SequenceExternals WHERE SeqId " & sSQLKeySel
            sSeqAlignmentSQL = "SELECT * FROM SequenceAlignments WHERE SeqId " & sSQLKeySel
            sSeqButtonsSQL = "SELECT * FROM SequenceButtons WHERE SeqId " & sSQLKeySel
            sSeqButIdsSQL = "SELECT ButtonId FROM SequenceButtons WHERE SeqId " & sSQLKeySel
            sSeqFilesSQL = "SELECT * FROM SequenceFiles WHERE SeqId " & sSQLKeySel
            sSeqInstructSQL = "SELECT * FROM SequenceInstructions WHERE SeqId " & sSQLKeySel
            sSeqInstIdsSql = "SELECT InstId FROM SequenceInstructions WHERE SeqId " & sSQLKeySel
            sSeqPictureSQL = "SELECT * FROM SequencePictures WHERE SeqId " & sSQLKeySel
            sSeqScanListSQL = "SELECT * FROM SequenceScanLists WHERE SeqId " & sSQLKeySel
            sSeqStimSQL = "SELECT * FROM SequenceStimuli WHERE SeqId " & sSQLKeySel
            ' Stimulus files and instructions have no SeqId column, so they are reached through
            ' SequenceStimuli.
            sSeqStimFilesSQL = "SELECT SequenceStimulusFiles.* FROM SequenceStimulusFiles INNER JOIN SequenceStimuli ON SequenceStimulusFiles.StimulusId = SequenceStimuli.StimulusId WHERE SequenceStimuli.SeqId " & sSQLKeySel
            sSeqStimInstSQL = "SELECT SequenceStimulusInstructions.* FROM SequenceStimulusInstructions INNER JOIN SequenceStimuli ON SequenceStimulusInstructions.StimulusId = SequenceStimuli.StimulusId WHERE SequenceStimuli.SeqId " & sSQLKeySel
            sSeqStimInstIdSQL = "SELECT SequenceStimulusInstructions.InstId FROM SequenceStimulusInstructions INNER JOIN SequenceStimuli ON SequenceStimulusInstructions.StimulusId = SequenceStimuli.StimulusId WHERE SequenceStimuli.SeqId " & sSQLKeySel
            sCompSql = "SELECT * FROM Components WHERE SeqId " & sSQLKeySel
            ' Component-level tables are selected through Components.SeqId, so every component of
            ' each selected sequence is copied.
            sCompExternSql = "SELECT ComponentExternals.* FROM ComponentExternals INNER JOIN Components ON ComponentExternals.CompNetId = Components.CompNetId WHERE Components.SeqId  " & sSQLKeySel
            sCompButidSql = "SELECT ComponentButtons.ButtonId FROM ComponentButtons INNER JOIN Components ON ComponentButtons.CompNetId = Components.CompNetId WHERE Components.SeqId  " & sSQLKeySel
            sCompButsSql = "SELECT ComponentButtons.* FROM ComponentButtons INNER JOIN Components ON ComponentButtons.CompNetId = Components.CompNetId WHERE Components.SeqId  " & sSQLKeySel
            sCompInstSql = "SELECT ComponentInstructions.* FROM ComponentInstructions INNER JOIN Components ON ComponentInstructions.CompNetId = Components.CompNetId WHERE Components.SeqId  " & sSQLKeySel
            sCompInstIdsSql = "SELECT ComponentInstructions.InstId FROM ComponentInstructions INNER JOIN Components ON ComponentInstructions.CompNetId = Components.CompNetId WHERE Components.SeqId  " & sSQLKeySel
            sCompPicsSql = "SELECT ComponentPictures.* FROM ComponentPictures INNER JOIN Components ON ComponentPictures.CompNetId = Components.CompNetId WHERE Components.SeqId  " & sSQLKeySel
            sPinsSql = "SELECT Pins.* FROM Pins INNER JOIN Components ON Pins.CompNetId = Components.CompNetId WHERE Components.SeqId " & sSQLKeySel
            sPinExternSql = "SELECT PinExternals.* FROM PinExternals INNER JOIN Pins ON PinExternals.PinId = Pins.PinId INNER JOIN Components ON Pins.CompNetId = Components.CompNetId WHERE Components.SeqId " & sSQLKeySel
            sPinInstSql = "SELECT PinInstructions.* FROM PinInstructions INNER JOIN Pins ON PinInstructions.PinId = Pins.PinId INNER JOIN Components ON Pins.CompNetId = Components.CompNetId WHERE Components.SeqId " & sSQLKeySel
            sPinInstIdsSql = "SELECT PinInstructions.InstId FROM PinInstructions INNER JOIN Pins ON PinInstructions.PinId = Pins.PinId INNER JOIN Components ON Pins.CompNetId = Components.CompNetId WHERE Components.SeqId " & sSQLKeySel
            sPinPicsSql = "SELECT PinPictures.* FROM PinPictures INNER JOIN Pins ON PinPictures.PinId = Pins.PinId INNER JOIN Components ON Pins.CompNetId = Components.CompNetId WHERE Components.SeqId " & sSQLKeySel
            sRangesSql = "SELECT Ranges.* FROM Ranges INNER JOIN Pins ON Ranges.PinId = Pins.PinId INNER JOIN Components ON Pins.CompNetId = Components.CompNetId WHERE Components.SeqId " & sSQLKeySel
            ' Range externals need the longest chain, RangeExternals to Ranges to Pins to
            ' Components, to reach the sequence key.
            sRangeExternSql = "SELECT RangeExternals.* FROM RangeExternals INNER JOIN Ranges ON RangeExternals.RangeId = Ranges.RangeId INNER JOIN Pins ON Ranges.PinId = Pins.PinId INNER JOIN Components ON Pins.CompNetId = Components.CompNetId WHERE Components.SeqId " & sSQLKeySel
            'if archive scans out is false then dont save archive and corresponding scans
            If vDefaults(12) = "False" Then
                sSeqScanArchSQL = "SELECT * FROM SequenceScanArchives WHERE SeqId " & sSQLKeySel
                sSeqScanSQL = "SELECT * FROM SequenceScans WHERE SeqId " & sSQLKeySel

                sSignMastArchSql = "SELECT ComponentScanArchives.* FROM ComponentScanArchives INNER JOIN Components ON ComponentScanArchives.CompNetId = Components.CompNetId WHERE Components.SeqId " & sSQLKeySel
                sSignMastSql = "SELECT ComponentScans.* FROM ComponentScans INNER JOIN Components ON ComponentScans.CompNetId = Components.CompNetId WHERE Components.SeqId " & sSQLKeySel
                ' Signatures carry an extra NewRangeId column that starts equal to RangeId.
                sIGMasterSql = "SELECT Signatures.*, Signatures.RangeId AS NewRangeId FROM Signatures INNER JOIN ComponentScans ON Signatures.ScanId = ComponentScans.CompScanId INNER JOIN Components ON ComponentScans.CompNetId = Components.CompNetId WHERE Components.SeqId " & sSQLKeySel
                sIGMasterArchSql = "SELECT SignatureArchives.*, SignatureArchives.RangeId AS NewRangeId FROM SignatureArchives INNER JOIN ComponentScanArchives ON SignatureArchives.ScanId = ComponentScanArchives.CompScanId INNER JOIN Components ON ComponentScanArchives.CompNetId = Components.CompNetId WHERE Components.SeqId " & sSQLKeySel
            End If
            ' The old buffer is closed and cleared first. If the constructor below throws,
            ' m_TempDB is Nothing and CopyData leaves the paste type at ptNone.
            If Not m_TempDB Is Nothing Then
                m_TempDB.Close()
                m_TempDB = Nothing
            End If
            ' The constructor arguments are positional, so each query must stay in its slot. The
            ' last two are the current sequence id and False; CopyComponent passes True there.
            m_TempDB = New ClsTempDB(m_TempDBName, sGroupSql, sSeqExternalSQL, sSeqAlignmentSQL, sSeqButtonsSQL, sSeqFilesSQL, _
                                    sSeqInstructSQL, sSeqPictureSQL, sSeqScanSQL, sSeqScanArchSQL, sSeqScanListSQL, sSeqStimSQL, _
                                    sSeqStimFilesSQL, sSeqStimInstSQL, sCompSql, sCompExternSql, sCompButsSql, sCompInstSql, sCompPicsSql, _
                                    sSignMastArchSql, sPinsSql, sPinExternSql, sPinInstSql, sPinPicsSql, sRangesSql, sRangeExternSql, _
                                    sSignMastSql, sIGMasterArchSql, sIGMasterSql, sSeqInstIdsSql, sSeqStimInstIdSQL, sCompInstIdsSql, _
                                    sPinInstIdsSql, sSeqButIdsSQL, sCompButidSql, CInt(g_Sequence.GetId()), False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same approach as CopySequence, scoped to the selected components by CompNetId. Only the
    ''' current sequence row is added for context, and all sequence-level slots are passed as empty
    ''' strings.
    ''' </summary>
    Private Sub CopyComponent()
        Dim sGroupSql As String 'sql statement for grouped components
        Dim sCompExternSql As String 'sql statement for ComponentExternals
        Dim sCompButsSql As String 'sql statement for ComponentButtons
        Dim sCompButidSql As String 'sql statement for ComponentButtons.ButtonId
        Dim sCompInstSql As String 'sql statement for component instructions
        Dim sCompInstIdsSql As String 'sql statement for Component Instruction.InstId for instruction files
        Dim sCompPicsSql As String 'sql statement for pictures
        Dim sPinsSql As String 'sql statement for pins
        Dim sPinExternSql As String 'sql statement for PinExternals
        Dim sPinInstSql As String 'sql statement for pin instructions
        Dim sPinInstIdsSql As String 'sql statement for Pin Instruction.InstId for instruction files
        Dim sPinPicsSql As String 'sql statement for pin pictures
        Dim sRangesSql As String 'sql statement for ranges
        Dim sRangeExternSql As String 'sql statement for RangeExternals
        Dim sSignMastArchSql As String 'sql statement for archived scans
        Dim sSignMastSql As String 'sql statement for scans
        Dim sIGMasterArchSql As String 'sql statement for archived signatures
        Dim sIGMasterSql As String 'sql statement for signatures
        Dim sSQLKeySel As String
        Dim sSeqSQL As String
        Dim vDefaults() As String

        ' Read outside the Try, so a failure here propagates to the caller. CopyData and
        ' RepeatComponent both catch exceptions.
        vDefaults = Split(g_Defaults.GetComponentDefaults(), vbTab)
        sSignMastSql = ""
        sIGMasterSql = ""
        sIGMasterArchSql = ""
        Try
            sSQLKeySel = m_MultiSel(TabControl.SelectedIndex).SelectedIds 'ctrl+click values from the datagrid
            'if no multiselection is done then set the current value
            If sSQLKeySel = "" Then
                ' Without a multiselection, only the current component is copied. For component id
                ' 40 this gives "WHERE CompNetId  = 40".
                sSQLKeySel = " = " & g_Component.GetId()
            End If
            ' Only the current sequence row is copied, whatever components are selected.
            sSeqSQL = "SELECT * FROM Sequences WHERE SeqId = " & g_Sequence.GetId()
            sGroupSql = "SELECT * FROM Components WHERE CompNetId " & sSQLKeySel
            sCompExternSql = "SELECT * FROM ComponentExternals WHERE CompNetId " & sSQLKeySel
            sCompButsSql = "SELECT * FROM ComponentButtons WHERE CompNetId " & sSQLKeySel
            sCompButidSql = "SELECT ButtonId FROM ComponentButtons WHERE CompNetId " & sSQLKeySel
            sCompInstSql = "SELECT * FROM ComponentInstructions WHERE CompNetId " & sSQLKeySel
            sCompInstIdsSql = "SELECT InstId FROM ComponentInstructions WHERE CompNetId " & sSQLKeySel
            sCompPicsSql = "SELECT * FROM ComponentPictures WHERE CompNetId " & sSQLKeySel
            ' Archived scans are always copied here, unlike in CopySequence, where they depend on
            ' defaults index 12.
            sSignMastArchSql = "SELECT * FROM ComponentScanArchives WHERE CompNetId " & sSQLKeySel
            sPinsSql = "SELECT * FROM Pins WHERE CompNetId " & sSQLKeySel
            sPinExternSql = "SELECT PinExternals.* FROM PinExternals INNER JOIN Pins ON PinExternals.PinId = Pins.PinId WHERE Pins.CompNetId " & sSQLKeySel
            sPinInstSql = "SELECT PinInstructions.* FROM PinInstructions INNER JOIN Pins ON PinInstructions.PinId = Pins.PinId WHERE Pins.CompNetId " & sSQLKeySel
            sPinInstIdsSql = "SELECT PinInstructions.InstId FROM PinInstructions INNER JOIN Pins ON PinInstructions.PinId = Pins.PinId WHERE Pins.CompNetId " & sSQLKeySel
            sPinPicsSql = "SELECT PinPictures.* FROM PinPictures INNER JOIN Pins ON PinPictures.PinId = Pins.PinId WHERE Pins.CompNetId " & sSQLKeySel
            sRangesSql = "SELECT Ranges.* FROM Ranges INNER JOIN Pins ON Ranges.PinId = Pins.PinId  WHERE Pins.CompNetId " & sSQLKeySel
            sRangeExternSql = "SELECT RangeExternals.* FROM RangeExternals INNER JOIN Ranges ON RangeExternals.RangeId = Ranges.RangeId INNER JOIN Pins ON Ranges.PinId = Pins.PinId  WHERE Pins.CompNetId " & sSQLKeySel
            'if archive scans out is false then dont save archive and corresponding scans
            If vDefaults(12) = "False" Then
                sSignMastSql = "SELECT * FROM ComponentScans WHERE CompNetId " & sSQLKeySel
                sIGMasterSql = "SELECT Signatures.*, Signatures.RangeId AS NewRangeId FROM Signatures INNER JOIN ComponentScans ON Signatures.ScanId = ComponentScans.CompScanId WHERE ComponentScans.CompNetId " & sSQLKeySel
                sIGMasterArchSql = "SELECT SignatureArchives.*, SignatureArchives.RangeId AS NewRangeId FROM SignatureArchives INNER JOIN ComponentScanArchives ON SignatureArchives.ScanId = ComponentScanArchives.CompScanId  WHERE ComponentScanArchives.CompNetId " & sSQLKeySel
            End If
            If Not m_TempDB Is Nothing Then
                m_TempDB.Close()
            End If
            ' The sequence-level positions receive empty strings, so only component and pin data
            ' are copied. The final True is the flag CopySequence passes as False.
            m_TempDB = New ClsTempDB(m_TempDBName, sSeqSQL, "", "", "", "", "", "", "", "", "", "", "", "", sGroupSql, sCompExternSql, _
                                     sCompButsSql, sCompInstSql, sCompPicsSql, sSignMastArchSql, sPinsSql, sPinExternSql, sPinInstSql, _
                                     sPinPicsSql, sRangesSql, sRangeExternSql, sSignMastSql, sIGMasterArchSql, sIGMasterSql, "", _
                                     "", sCompInstIdsSql, sPinInstIdsSql, "", sCompButidSql, CInt(g_Sequence.GetId()), True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies ranges of the current pin, selected by RangeNumber rather than RangeId. The selection
    ''' is either the multiselection or the current range row.
    ''' </summary>
    Private Sub CopyRange()
        Dim sGroupSql As String
        Dim vTempDataRow As DataRow
        Dim sRangeExSql As String
        Dim sSQLKeySel As String
        vTempDataRow = Nothing
        Try
            sSQLKeySel = m_MultiSel(TabControl.SelectedIndex).SelectedIds 'ctrl+click values from the datagrid
            'if no multiselection is done then set the current value
            If sSQLKeySel = "" Then
                ' With no multiselection, the RangeNumber of the current range row becomes the
                ' key, for example " = 3".
                g_Range.GetCurrentDataRow(vTempDataRow)
                sSQLKeySel = " = " & ConvertToString(vTempDataRow("RangeNumber"))
                vTempDataRow = Nothing
            End If
            'check if any value exists
            If sSQLKeySel = "" Then
                DisplayMessage("No Range(s) Selected", MsgBoxStyle.Exclamation, "Copy Range", False)
                Exit Sub
            End If
            ' Both queries add the current pin id, so matching range numbers on other pins are
            ' never copied.
            sGroupSql = "SELECT * FROM Ranges WHERE RangeNumber " & sSQLKeySel & " AND PinId = " & g_Pin.GetId()
            sRangeExSql = "SELECT RangeExternals.* FROM RangeExternals INNER JOIN Ranges ON RangeExternals.RangeId = Ranges.RangeId WHERE Ranges.RangeNumber " & sSQLKeySel & " AND Ranges.PinId = " & g_Pin.GetId()
            If Not m_TempDB Is Nothing Then
                m_TempDB.Close()
                m_TempDB = Nothing
            End If
            ' Only ranges and their externals are copied, through the two-query constructor.
            m_TempDB = New ClsTempDB(m_TempDBName, sGroupSql, sRangeExSql)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Event-handler signature that forwards to the public PasteData.
    ''' </summary>
    Private Sub PasteData(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PasteData()
    End Sub

End Class
