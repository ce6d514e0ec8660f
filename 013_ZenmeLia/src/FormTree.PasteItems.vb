Partial Public Class FormTree
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies every row of the temp Components table into the current database under a new key. For
    ''' each one it then copies the child rows of seven temp tables, re-keyed to the new component
    ''' net id. Returns the new net id of the last component added, or 0 when nothing is added, the
    ''' temp database is missing, a sequence-type check aborts, or an exception is shown.
    ''' iaSeqScanIds, when given, holds old and new sequence scan id pairs. bLoad False skips the
    ''' type checks, renaming, reordering and the tree reload.
    ''' </summary>
    Private Function PasteComponent(ByVal NewSeqId As Long, ByVal OldSeqId As Long, Optional ByVal iaSeqScanIds(,) As Integer = Nothing, Optional ByVal bLoad As Boolean = True) As Long

        Try

            ' Paste the selected Component into the selected Seq
            ' dataset, net table, comp table
            Dim TempDT As DataTable = Nothing

            ' dataset, xn table, comp table
            Dim xntable As DataTable = Nothing
            Dim CompExternalColumnNames() As Object ' column names for external table
            Dim CompExternalColumnCount As Integer
            Dim compextrow As DataRow

            Dim row As DataRow

            ' components
            Dim NcompColumns As Integer ' number of columns in comp
            Dim CompColumnNames() As Object ' column names for comp
            ' tem receives the key that AddDataRow reports and is overwritten by every child
            ' insert, so the component's key is copied into tur right after the component is
            ' added.
            Dim tem As Integer ' new row id
            ' Pairs of old and new component scan ids, passed on to the pins and their signatures.
            Dim iaCompScanIds(,) As Integer = Nothing

            Dim LastEnteredCompOrdernum As Long
            ' tur keeps the new component net id for every child row of that component. As the
            ' function result it ends as the id of the last component pasted, and stays 0 if none
            ' is added.
            Dim tur As Long ' new component net id
            Dim x As Integer
            Dim z As Integer

            Dim ColumnText As String = ""
            ' Key of the component in the temp database; child rows are tied to their component by
            ' comparing their CompNetId column with this value.
            Dim OldCompNetId As Integer

            ' Get the number of columns in the table
            ModGlobal.g_Component.GetColumnCount(NcompColumns)
            ' Both arrays are sized from the live table column counts, but each loop replaces them
            ' with a row's ItemArray, so their actual width comes from the temp table rows.
            ReDim CompColumnNames(NcompColumns - 1)

            ModGlobal.g_CompExternal.GetColumnCount(CompExternalColumnCount)
            ReDim CompExternalColumnNames(CompExternalColumnCount - 1)

            ' get all the components selected (Comming in from message to Db)
            If m_TempDB IsNot Nothing Then
                ' Every row of the temp Components table is pasted, in row order; no filtering by
                ' selection happens in this method.
                m_TempDB.GetDataTable(TempDT, "Components")
                If TempDT IsNot Nothing Then

                    ' BeginLoadData suspends notifications and constraint checks on the temp table
                    ' while its rows are read; EndLoadData after the loop restores them.
                    TempDT.BeginLoadData()
                    For Each row In TempDT.Rows

                        ' get all columns in each row(component row) from temp database
                        CompColumnNames = row.ItemArray
                        OldCompNetId = ModGlobal.ConvertToInteger(CompColumnNames(0)) ' save this to paste pin info under the new comp net id
                        ' Leaving column 0 empty means the temp key is not sent with the new row,
                        ' and the code takes the key AddDataRow reports instead.
                        CompColumnNames(0) = Nothing ' clear comp net id

                        If bLoad Then ' if above true, adds header info into comp table
                            ' The sequence-type check runs for each component row. A mismatch
                            ' leaves the function with result 0, while components pasted in
                            ' earlier passes of this loop stay in the database.
                            If Me.IsComponent Then ' code that checks if pasting a comp under comp seq
                                If ModGlobal.ConvertToString(row("Component")) = "Component" Then
                                    ' yes - paste under comp
                                Else
                                    ' Exit Function here skips the remaining components, the tree
                                    ' reload and the status clearing.
                                    ModGlobal.DisplayMessage("Cannot paste into a Sequence of Components.", vbCritical, "Paste Failed", False)
                                    Exit Function
                                End If
                            Else
                                ' no - paste under non/comp
                                If ModGlobal.ConvertToString(row("Component")) = "Component" Then
                                    ModGlobal.DisplayMessage("Cannot paste into a Sequence of Nets.", vbCritical, "Paste Failed", False)
                                    Exit Function
                                End If
                            End If

                            ' The query first targets the sequence id carried in column 1 of the
                            ' temp row. If that differs from the current sequence, both the column
                            ' and the query switch to the current id, so the maximum is always
                            ' read from the current sequence. Column 1 is overwritten with
                            ' NewSeqId below either way.
                            Dim SqlString As String = "SELECT MAX(OrderNumber) FROM Components WHERE SeqId = " & ModGlobal.ConvertToString(CompColumnNames(1))
                            If (ModGlobal.ConvertToString(CompColumnNames(1)) <> ModGlobal.g_Sequence.GetId) Then
                                CompColumnNames(1) = ModGlobal.g_Sequence.GetId
                                SqlString = "SELECT MAX(OrderNumber) FROM Components WHERE SeqId = " & ModGlobal.g_Sequence.GetId
                            End If

                            Dim x1 As Long
                            Dim dRows As Double
                            ' The maximum is used only when the Components table reports at least
                            ' one row and the scalar query succeeds; every other outcome falls
                            ' back to 1.
                            If ModGlobal.g_Component.GetRowCount(x1) Then
                                If (x1 > 0) Then
                                    If ModGlobal.g_Component.GetScalar(SqlString, dRows) Then
                                        ' dRows is a Double that is converted to Long on
                                        ' assignment; with an existing maximum of 7, the pasted
                                        ' component gets order number 8.
                                        LastEnteredCompOrdernum = dRows
                                    Else
                                        LastEnteredCompOrdernum = 1
                                    End If
                                Else
                                    LastEnteredCompOrdernum = 1
                                End If
                            Else
                                LastEnteredCompOrdernum = 1
                            End If
                            ' Get the Max Order Number in component table (insures pasting at end)
                            CompColumnNames(1) = NewSeqId
                            ' The copied name is replaced by the name GetNewName returns for the
                            ' Components table from that copied name.
                            CompColumnNames(2) = GetNewName("Components", ModGlobal.ConvertToString(CompColumnNames(2))) ' get new comp name
                            ' With the fallback value 1, the new order number is 2; with a stored
                            ' maximum of 7, it is 8.
                            CompColumnNames(24) = LastEnteredCompOrdernum + 1 ' New Comp Order Number = Max(Order Number) + 1
                            ' A stored maximum of -1 gives 0 here, which this check raises to 1;
                            ' any result of 0 or less becomes 1.
                            If ModGlobal.ConvertToInteger(CompColumnNames(24)) <= 0 Then
                                CompColumnNames(24) = 1
                            End If
                        Else ' adding rows but not header info into comp table
                            ' Without header handling, the row keeps the name and order number
                            ' from the temp database, and only its sequence id moves to NewSeqId.
                            CompColumnNames(1) = NewSeqId ' comp table -- seq id  <----------- NEW SEQ ID <---------
                        End If
                        ' This text prefixes every status message for the component's child
                        ' tables, for example the Name value followed by " Scans". If adding the
                        ' component fails, none of its child rows are pasted and the loop goes on
                        ' to the next component, with tur still holding the previous id.
                        ColumnText = "Paste Component: " + ModGlobal.ConvertToString(row("Name"))

                        ' This puts up the paste component before ranges exist on the scope.
                        g_Dorrovel.SetStatusMessage(ColumnText, False)

                        ' Code that adds component to db
                        If ModGlobal.g_Component.AddDataRow(CompColumnNames, tem) Then
                            ' tem = new component net id to put in external/button header info part of tree 
                            tur = tem
                            ' Code that adds component externals to db
                            ' Get the ComponentExternals data table from the temp database.
                            m_TempDB.GetDataTable(xntable, "ComponentExternals")
                            ' Each child table is read again from the temp database for every
                            ' component and scanned in full, so the work grows with the number of
                            ' components times the number of child rows.
                            If xntable IsNot Nothing Then
                                ' Modify each row by appending it to the ComponentExternals database.
                                xntable.BeginLoadData()

                                ' Update the user with the current status of this process.
                                g_Dorrovel.SetStatusMessage(ColumnText & " Externals", False)
                                ' Rows are matched by the value of their CompNetId column, but the
                                ' key is rewritten by position at index 1, so each of these tables
                                ' is expected to hold CompNetId as its second column.
                                For Each compextrow In xntable.Rows
                                    ' Search for a row with the same OldCompNetId as the one
                                    ' that was just added to the component table.
                                    If ModGlobal.ConvertToInteger(compextrow("CompNetId")) = OldCompNetId Then
                                        ' Add the row since it matches the CompNetId.
                                        CompExternalColumnNames = compextrow.ItemArray
                                        CompExternalColumnNames(1) = tur ' Change the CompNetId to the current one.
                                        ' Externals go through the global g_CompExternal object.
                                        ' Buttons, instructions, pictures, archives and scans each
                                        ' get a ClsBase opened for that one table and key column,
                                        ' which is disposed after its loop.
                                        ModGlobal.g_CompExternal.AddDataRow(CompExternalColumnNames, tem)
                                        CompExternalColumnNames = Nothing ' clear external rows
                                    End If
                                Next
                                ' AcceptChanges and Dispose act only on this in-memory copy from
                                ' the temp database; the new rows went to the current database
                                ' through AddDataRow above.
                                xntable.AcceptChanges()
                                xntable.EndLoadData()
                                xntable.Dispose()
                                xntable = Nothing
                            End If

                            ' Code that adds component buttons to db
                            ' Get the ComponentButtons data table from the temporary database.
                            m_TempDB.GetDataTable(xntable, "ComponentButtons")
                            If xntable IsNot Nothing Then
                                ' Modify each row by appending it to the ComponentButtons database.
                                xntable.BeginLoadData()

                                ' passing this object to make sure buttons have the correct pattern string
                                ' that has the new key words in them (i.e. LISTH    Comp= &g_Component.Name;...)
                                Dim cbBase As New ClsBase(ModGlobal.gDatabaseObject, "ComponentButtons", "ButtonId")

                                ' Update the user with the current status of this process.
                                g_Dorrovel.SetStatusMessage(ColumnText & " Buttons", False)
                                ' cbBase is built on the shared gDatabaseObject with the
                                ' ComponentButtons table and its ButtonId key column; each later
                                ' child table uses the same pattern with its own table and key.
                                For Each compextrow In xntable.Rows
                                    ' Search for a row with the same OldCompNetId as the one
                                    ' that was just added to the component table.
                                    If ModGlobal.ConvertToInteger(compextrow("CompNetId")) = OldCompNetId Then
                                        ' Add the row since it matches the CompNetId.
                                        CompExternalColumnNames = compextrow.ItemArray
                                        CompExternalColumnNames(1) = tur ' Change the CompNetId to the current one.
                                        ' As with every child table here, the result of AddDataRow
                                        ' is not checked, so a row that fails to add is passed
                                        ' over and the loop continues.
                                        cbBase.AddDataRow(CompExternalColumnNames, tem)
                                        CompExternalColumnNames = Nothing ' clear buttons
                                    End If
                                Next
                                xntable.AcceptChanges()
                                xntable.EndLoadData()
                                xntable.Dispose()
                                xntable = Nothing

                                ' Free buttons db
                                cbBase.Dispose(True, False)
                                cbBase = Nothing
                            End If

                            ' Code that adds component instructions to db
                            ' Get the ComponentInstructions data table from the temporary database.
                            m_TempDB.GetDataTable(xntable, "ComponentInstructions")
                            If xntable IsNot Nothing Then
                                ' Modify each row by appending it to the ComponentInstructions database.
                                xntable.BeginLoadData()

                                ' passing this object to make sure instructions have the correct ComponentNetID <------------- NEW COMP NET ID <------------
                                ' and brand the correct version (goes to Recent version).
                                Dim ciBase As New ClsBase(ModGlobal.gDatabaseObject, "ComponentInstructions", "InstId")

                                ' Update the user with the current status of this process.
                                g_Dorrovel.SetStatusMessage(ColumnText & " Instructions", False)
                                ' Every instruction row of the old component is copied, whatever
                                ' version it carries; only column 1 changes, to the new component
                                ' net id.
                                For Each compextrow In xntable.Rows
                                    ' Search for a row with the same OldCompNetId as the one
                                    ' that was just added to the component table.
                                    If ModGlobal.ConvertToInteger(compextrow("CompNetId")) = OldCompNetId Then

                                        ' Add the row since it matches the CompNetId.
                                        CompExternalColumnNames = compextrow.ItemArray
                                        CompExternalColumnNames(1) = tur ' Change the CompNetId to the new comp net id.
                                        ciBase.AddDataRow(CompExternalColumnNames, tem)
                                        CompExternalColumnNames = Nothing ' clear instructions
                                    End If
                                Next
                                xntable.AcceptChanges()
                                xntable.EndLoadData()
                                xntable.Dispose()
                                xntable = Nothing

                                ' Free instructions db
                                ciBase.Dispose(True, False)
                                ciBase = Nothing
                            End If

                            ' Code that adds component pictures to db
                            ' Get the ComponentPictures data table from the temporary database.
                            m_TempDB.GetDataTable(xntable, "ComponentPictures")
                            If xntable IsNot Nothing Then
                                ' Modify each row by appending it to the ComponentPictures database.
                                xntable.BeginLoadData()

                                ' passing this object to make sure pictures have the correct ComponentNetID <------------- NEW COMP NET ID <------------
                                Dim cpBase As New ClsBase(ModGlobal.gDatabaseObject, "ComponentPictures", "PictureId")

                                ' Update the user with the current status of this process.
                                g_Dorrovel.SetStatusMessage(ColumnText & " Pictures", False)

                                ' Only column 1 is changed; all other picture columns are copied
                                ' exactly as they are in the temp row.
                                For Each compextrow In xntable.Rows
                                    ' Search for a row with the same OldCompNetId as the one
                                    ' that was just added to the component table.
                                    If ModGlobal.ConvertToInteger(compextrow("CompNetId")) = OldCompNetId Then

                                        ' Add the row since it matches the CompNetId.
                                        CompExternalColumnNames = compextrow.ItemArray
                                        CompExternalColumnNames(1) = tur ' Change the CompNetId to the new comp net id.
                                        cpBase.AddDataRow(CompExternalColumnNames, tem)
                                        CompExternalColumnNames = Nothing 'clear pictures
                                    End If
                                Next
                                xntable.AcceptChanges()
                                xntable.EndLoadData()
                                xntable.Dispose()
                                xntable = Nothing

                                ' Free pictures db
                                cpBase.Dispose(True, False)
                                cpBase = Nothing
                            End If

                            ' Code that adds component scan archives to db
                            ' Get the ComponentScanArchives data table from the temporary database.
                            m_TempDB.GetDataTable(xntable, "ComponentScanArchives")
                            If xntable IsNot Nothing Then
                                ' Modify each row by appending it to the ComponentScanArchives database.
                                xntable.BeginLoadData()

                                ' passing this object to make sure archives have the correct ComponentNetID <------------- NEW COMP NET ID <------------
                                Dim csBase As New ClsBase(ModGlobal.gDatabaseObject, "ComponentScanArchives", "CompScanId")
                                ' Update the user with the current status of this process.
                                g_Dorrovel.SetStatusMessage(ColumnText & " Scan Archives", False)
                                For Each compextrow In xntable.Rows
                                    ' Search for a row with the same OldCompNetId as the one
                                    ' that was just added to the component table.
                                    If ModGlobal.ConvertToInteger(compextrow("CompNetId")) = OldCompNetId Then
                                        ' Add the row since it matches the CompNetId.
                                        CompExternalColumnNames = compextrow.ItemArray
                                        CompExternalColumnNames(1) = tur ' Change the CompNetId to the new comp net id.
                                        csBase.AddDataRow(CompExternalColumnNames, tem)
                                        CompExternalColumnNames = Nothing ' Clear archives
                                    End If
                                Next
                                xntable.AcceptChanges()
                                xntable.EndLoadData()
                                xntable.Dispose()
                                xntable = Nothing

                                ' Free archives db
                                csBase.Dispose(True, False)
                                csBase = Nothing
                            End If

                            ' work on the scans for this particular comp 
                            m_TempDB.GetDataTable(xntable, "ComponentScans")
                            ' Scans are pasted before the pins so that the old and new scan key
                            ' pairs collected here can be passed to PastePin for the signatures.
                            If xntable IsNot Nothing Then
                                xntable.BeginLoadData() ' Start loading the table.
                                ' passing this object to makes sure scans have the correct ComponentNetID <------------- NEW COMP NET ID <------------
                                Dim cSBase2 As New ClsBase(ModGlobal.gDatabaseObject, "ComponentScans", "CompScanId")
                                g_Dorrovel.SetStatusMessage(ColumnText & " Scans", False)

                                ' cycle through the comp scans retrieved from temp db and then matches the comp net id in
                                ' in the comp scans table to the comp net id from the db being pasted into
                                iaCompScanIds = Nothing
                                ' iaCompScanIds is reset just before this loop, so each component
                                ' starts with an empty pair list and its signatures can only map
                                ' to scans of the same component.
                                For Each compextrow In xntable.Rows
                                    ' Search for a row with the same OldCompNetId as the one
                                    ' that was just added to the component table.
                                    If ModGlobal.ConvertToInteger(compextrow("CompNetId")) = OldCompNetId Then

                                        ' Add the row since it matches the CompNetId.
                                        CompExternalColumnNames = compextrow.ItemArray
                                        CompExternalColumnNames(1) = tur ' Change the CompNetId to the new comp net id.

                                        ' Paste is initiated from Sequence->Paste/Repeat/Build. Need to relate Seq
                                        ' ScanId's to new seq scan ids.
                                        If Not (iaSeqScanIds Is Nothing) Then
                                            ' A scan whose column 2 has no pair in iaSeqScanIds is
                                            ' stored with 0, and the search stops at the first
                                            ' match. Example: with pairs (12, 40) and (15, 41), a
                                            ' scan row whose column 2 is 15 is stored with 41.
                                            ' GetLength(1) counts the pairs, because row 0 holds
                                            ' old ids and row 1 holds new ones.
                                            Dim SeqScanId As Integer = 0
                                            For z = 0 To iaSeqScanIds.GetLength(1) - 1
                                                If ModGlobal.ConvertToInteger(CompExternalColumnNames(2)) = iaSeqScanIds(0, z) Then
                                                    SeqScanId = iaSeqScanIds(1, z)
                                                    Exit For
                                                End If
                                            Next
                                            CompExternalColumnNames(2) = SeqScanId
                                        End If

                                        ' Only scans that were added get a pair, so signatures of
                                        ' a scan that failed to add find no match later.
                                        If (cSBase2.AddDataRow(CompExternalColumnNames, tem)) Then
                                            If iaCompScanIds Is Nothing Then
                                                ' The pair array grows by one column per scan. The
                                                ' first scan gives x = 0 and a ReDim to (1, 0),
                                                ' which is one pair; the next gives x = 1 and (1,
                                                ' 1), which is two pairs. ReDim Preserve may only
                                                ' change the last dimension, which is why pairs run
                                                ' along dimension 1.
                                                x = 0
                                            Else
                                                x = iaCompScanIds.GetLength(1)
                                            End If
                                            ReDim Preserve iaCompScanIds(1, x)
                                            ' The old id is read from compextrow, the unchanged
                                            ' temp row, and tem holds the key just reported for
                                            ' the new scan, giving the pair (old, new) in rows 0
                                            ' and 1 of the last column.
                                            iaCompScanIds(0, iaCompScanIds.GetLength(1) - 1) = ModGlobal.ConvertToInteger(compextrow("CompScanId"))
                                            iaCompScanIds(1, iaCompScanIds.GetLength(1) - 1) = tem
                                        End If


                                        CompExternalColumnNames = Nothing ' clear scans
                                    End If
                                Next
                                xntable.AcceptChanges()
                                xntable.EndLoadData()
                                xntable.Dispose()
                                xntable = Nothing

                                ' Free scan db
                                cSBase2.Dispose(True, False)
                                cSBase2 = Nothing
                            End If ' end scans

                            ' work on the pins for this particular comp
                            ' (also takes care of this pin's ranges, externals, insts, pics)
                            PastePin(OldCompNetId, tur, "Pasting Component: " & ModGlobal.ConvertToString(CompColumnNames(2)), False, iaCompScanIds, True)

                            ' after pasting comp, if the first comp to be pasted into a 
                            ' seq then need to set the dataview to the overview from null
                            If dgComponent.DataSource Is Nothing Then
                                ' set component dataview to overview
                                dgComponent.DataSource = ModGlobal.g_Component.GetDataView
                                ' The pin and range grids are rebound only together with an empty
                                ' component grid; when dgComponent already has a source, their
                                ' sources are left as they are.
                                dgPin.DataSource = ModGlobal.g_Pin.GetDataView
                                dgRange.DataSource = ModGlobal.g_Range.GetDataView
                            End If

                        End If

                        ' Allow Windows to do other events on this thread.
                        g_Dorrovel.DoEvents(False)

                        ' Release unreferenced memory blocks
                        GC.Collect()

                    Next ' paste comp loop

                    ' Reached only after every temp component row has been processed; the temp
                    ' table is then released and, with bLoad, the tree is reloaded once for the
                    ' whole batch.
                    TempDT.AcceptChanges()
                    TempDT.EndLoadData()
                    TempDT.Dispose()
                    TempDT = Nothing

                    'Load the tree.
                    If bLoad Then
                        Me.LoadComponent()

                    End If

                    g_Dorrovel.SetStatusMessage("", False) ' clear text box
                End If
            End If

            ' Only the key of the last component added is returned; keys of components pasted
            ' earlier in the loop are not passed back.
            Return tur

        Catch ex As System.Exception
            ' An exception stops the paste where it happened; rows already added stay in the
            ' database, and the function falls through to return 0.
            DisplayException(ex)
        End Try
        Return 0
    End Function


    Private Function PasteComponentRelation(ByVal NewSeqId As Integer) As Integer

        Try

        Catch ex As System.Exception
            DisplayException(ex)
        End Try
        Return 0

    End Function


    ''' <summary>
    ''' Copies every temp pin of OldCompNetId under NewCompNetId. For each pin added, it copies the
    ''' pin's externals, instructions and pictures re-keyed to the new pin id, and then its ranges
    ''' and signatures through PasteRange. bClearXY zeroes the coordinates only when panelizing is
    ''' off. iaCompScanIds is passed on so that signatures point at the new component scans.
    ''' </summary>
    Private Sub PastePin(ByVal OldCompNetId As Long, ByVal NewCompNetId As Long, ByVal CompMsg As String, Optional ByVal bClearXY As Boolean = False, Optional ByVal iaCompScanIds(,) As Integer = Nothing,
                                 Optional ByVal bLoad As Boolean = True)

        Try
            Dim PinTable As DataTable
            Dim TempTable As DataTable
            Dim PinRowCount As Integer
            Dim PinColumnNames() As Object ' column names for pin
            Dim PinExternalColumnCount As Integer
            Dim PinExternalColumnNames() As Object ' column names for pin external
            Dim Pinrow As DataRow
            Dim PinExtrow As DataRow
            Dim NewRowId As Integer
            Dim Pinrows() As DataRow


            ' copy pin info into temp db
            Dim NewPinId As Long

            Dim NewPinZ1X As Double
            Dim NewPinZ1Y As Double
            Dim NewPinZ2X As Double
            Dim NewPinZ2Y As Double

            Dim PinZ1X As Double
            Dim PinZ1Y As Double
            Dim PinZ2X As Double
            Dim PinZ2Y As Double

            ' Get the number of columns in the pin and pinexternal tables.
            ModGlobal.g_Pin.GetColumnCount(PinRowCount)
            ReDim PinColumnNames(PinRowCount - 1)
            ModGlobal.g_PinExternal.GetColumnCount(PinExternalColumnCount)
            ReDim PinExternalColumnNames(PinExternalColumnCount - 1)

            PinTable = New DataTable

            ' get the PINS current dataTable, sets do not have this
            m_TempDB.GetDataTable(PinTable, "Pins")
            ' The filter is built by joining the numeric old component id to the expression, so
            ' only this component's pins from the temp Pins table are copied.
            Pinrows = PinTable.Select("CompNetId = " & OldCompNetId)

            TempTable = Nothing

            For Each Pinrow In Pinrows

                ' Old pin key from the temp row; it is used to find the pin's externals,
                ' instructions, pictures and ranges, whose PinId values still hold old keys.
                Dim PinId As Long = ModGlobal.ConvertToLong(Pinrow("PinId"))

                ' Panelizing takes priority over bClearXY: when it is active, coordinates are
                ' transformed and not cleared.
                If ModGlobal.g_Dorrovel.InPanelizing Then
                    ' if we are in panelizing, and add a component, paste the
                    ' pins with the pins x and y position altered by the
                    ' z1x and z1y of the first pin on the center board
                    Const forCenterBoard As Boolean = True
                    Const forSlaveBoard As Boolean = False
                    ' The new coordinates are written back into the temp row itself, so the
                    ' ItemArray taken below already carries them; Z1 is computed with the
                    ' center-board flag and Z2 with the slave-board flag.
                    PinZ1X = ModGlobal.ConvertToDouble(Pinrow("Z1X"))
                    PinZ1Y = ModGlobal.ConvertToDouble(Pinrow("Z1Y"))

                    NewPinZ1X = 0.0
                    NewPinZ1Y = 0.0
                    ' turn this on when the center and slave barcode require
                    ' panelizing, and do any other needed panelizing:
                    ModGlobal.g_Dorrovel.PanelizePinXYPosition(PinZ1X, PinZ1Y, NewPinZ1X, NewPinZ1Y, forCenterBoard)

                    Pinrow("Z1X") = NewPinZ1X
                    Pinrow("Z1Y") = NewPinZ1Y

                    PinZ2X = ModGlobal.ConvertToDouble(Pinrow("Z2X"))
                    PinZ2Y = ModGlobal.ConvertToDouble(Pinrow("Z2Y"))

                    NewPinZ2X = 0.0
                    NewPinZ2Y = 0.0
                    ' turn this on when the center and slave barcode require
                    ' panelizing, and do any other needed panelizing:
                    ModGlobal.g_Dorrovel.PanelizePinXYPosition(PinZ2X, PinZ2Y, NewPinZ2X, NewPinZ2Y, forSlaveBoard)

                    Pinrow("Z2X") = NewPinZ2X
                    Pinrow("Z2Y") = NewPinZ2Y

                ElseIf bClearXY Then
                    ' The four coordinates are zeroed in the temp row before its values are
                    ' copied, so the pasted pin gets 0.0 for each.
                    Pinrow("Z1X") = 0.0
                    Pinrow("Z1Y") = 0.0
                    Pinrow("Z2X") = 0.0
                    Pinrow("Z2Y") = 0.0

                End If

                ' ItemArray returns a new array of the row values, so clearing column 0 and
                ' setting column 1 below does not change the temp row.
                PinColumnNames = Pinrow.ItemArray ''.ItemArray = columns in row

                PinColumnNames(0) = Nothing ' set primary key to null to force a new unique id number
                PinColumnNames(1) = NewCompNetId ' <------------------------  NEW COMP NET ID  <-----------------------------

                ' Attempt to add the pin.
                If g_Pin.AddDataRow(PinColumnNames, NewRowId) Then
                    ' Only pins that were added get their children and ranges; a pin that fails to
                    ' add is passed over and the loop moves on.
                    g_Dorrovel.SetStatusMessage(CompMsg & " Pin: " & ModGlobal.ConvertToString(Pinrow("Name")), False)
                    ' need to grab the new pin predefined pkey for fkey
                    ' insertion into pinext, pininst and pinpics
                    NewPinId = NewRowId

                    ' Modify each row by setting the PinId to the new pin id
                    ' in the pinexternal table.
                    m_TempDB.GetDataTable(TempTable, "PinExternals")
                    ' NewRowId is reused as the output of every child insert, which is why the
                    ' pin's key was copied into NewPinId first.
                    If TempTable IsNot Nothing Then
                        TempTable.BeginLoadData()
                        ' Each child table is fetched and scanned in full once per pin, matching
                        ' on the old PinId value and rewriting index 1, so these tables are
                        ' expected to hold PinId as their second column.
                        For Each PinExtrow In TempTable.Rows
                            ' Search for a row with the same OldPinId as the one
                            ' that was just added to the Pins table.
                            If ModGlobal.ConvertToInteger(PinExtrow("PinId")) = PinId Then
                                ' Add the row since it matches the PinId.
                                PinExternalColumnNames = PinExtrow.ItemArray
                                PinExternalColumnNames(1) = NewPinId ' Change the PinId to the current one.
                                ModGlobal.g_PinExternal.AddDataRow(PinExternalColumnNames, NewRowId)
                                PinExternalColumnNames = Nothing ' clear pin external
                            End If
                        Next PinExtrow
                        TempTable.AcceptChanges()
                        TempTable.EndLoadData()
                        TempTable.Dispose()
                        TempTable = Nothing
                    End If

                    ' Modify each row by appending it to the PinInstructions database.
                    ' gets the pin instruction table
                    m_TempDB.GetDataTable(TempTable, "PinInstructions")
                    If TempTable IsNot Nothing Then

                        TempTable.BeginLoadData()

                        ' copy inst from the temp db to TREE.pininst
                        Dim pinibase As New ClsBase(ModGlobal.gDatabaseObject, "PinInstructions", "InstId")


                        ' pinibase is opened on PinInstructions with InstId as the key; every
                        ' matching instruction row is copied, whatever version it carries.
                        For Each PinExtrow In TempTable.Rows

                            ' if this row matches the pin id that was pasted over
                            ' then we need to replace old pinid with new pinid
                            If ModGlobal.ConvertToInteger(PinExtrow("PinId")) = PinId Then

                                ' when pasting a pin, copy all the instructions for all versions into
                                ' TREE.pininst table 
                                PinExternalColumnNames = PinExtrow.ItemArray
                                PinExternalColumnNames(1) = NewPinId
                                pinibase.AddDataRow(PinExternalColumnNames, NewRowId)
                                PinExternalColumnNames = Nothing
                            End If
                        Next PinExtrow

                        pinibase.Dispose(True, False)

                        pinibase = Nothing
                        TempTable.AcceptChanges()
                        TempTable.EndLoadData()
                        TempTable.Dispose()
                        TempTable = Nothing
                    End If ' pin instructions

                    ' Modify each row by appending it to the PinPictures database.
                    TempTable = New DataTable
                    m_TempDB.GetDataTable(TempTable, "PinPictures")
                    If TempTable IsNot Nothing Then
                        TempTable.BeginLoadData()

                        ' ppBase is opened on PinPictures with PictureId as the key and disposed
                        ' once all of this pin's picture rows are copied.
                        Dim ppBase As New ClsBase(ModGlobal.gDatabaseObject, "PinPictures", "PictureId")

                        For Each PinExtrow In TempTable.Rows
                            ' Search for a row with the same OldPinId as the one
                            ' that was just added to the pin table.
                            If ModGlobal.ConvertToInteger(PinExtrow("PinId")) = PinId Then
                                'Add the row since it matches the PinId.
                                PinExternalColumnNames = PinExtrow.ItemArray
                                PinExternalColumnNames(1) = NewPinId ' Change the PinId to the current one.
                                ppBase.AddDataRow(PinExternalColumnNames, NewRowId)
                                PinExternalColumnNames = Nothing ' clear pin pics
                            End If
                        Next PinExtrow

                        ppBase.Dispose(True, False)
                        ppBase = Nothing

                        TempTable.AcceptChanges()
                        TempTable.EndLoadData()
                        TempTable.Dispose()
                        TempTable = Nothing
                    End If
                    ' Code that adds child row ranges here <--------------------------------------- <-------- <-----------

                    g_Dorrovel.SetStatusMessage(CompMsg & " Pin: " & ModGlobal.ConvertToString(Pinrow("Name")) + " Pasting Ranges/Signatures", False)
                    ' Ranges are pasted after the pin's other children. False keeps PasteRange
                    ' from reloading the range tree for every pin, and the scan id pairs let its
                    ' signatures point at the new component's scans.
                    PasteRange(PinId, NewPinId, iaCompScanIds, False)

                    g_Dorrovel.SetStatusMessage("", False)
                End If

                ' Allow Windows to do other events on this thread.
                g_Dorrovel.DoEvents(False)

                g_Dorrovel.SetStatusMessage("", False) ' clear text box

            Next Pinrow

            Pinrows = Nothing

            g_Dorrovel.SetStatusMessage("", False) ' clear text box
            ' PinTable holds the temp Pins data only for this call and is released after every pin
            ' is processed.
            PinTable.Dispose()
            PinTable = Nothing

        Catch ex As System.Exception
            ' An exception stops pasting the remaining pins of this component. It does not reach
            ' PasteComponent, which carries on with its own next steps.
            DisplayException(ex)

        End Try

    End Sub


    ''' <summary>
    ''' Copies the temp ranges of OldPinId into the current database. For each new range it copies
    ''' the range externals and signatures, then relinks the signatures' left and right links among
    ''' the signatures just added. With NewPinId 0, the ranges are added again under OldPinId with
    ''' the next range numbers; otherwise they go under NewPinId with their own numbers. Returns the
    ''' last range number, -1 after a reported error, or 0 after an exception.
    ''' </summary>
    Private Function PasteRange(ByVal OldPinId As Long, ByVal NewPinId As Long, Optional ByVal iaCompScanIds(,) As Integer = Nothing, Optional ByVal bLoad As Boolean = True) As Integer

        Dim iRangeBase As ClsBase = Nothing
        Dim iSigBase As ClsBase = Nothing

        Try

            Dim RangeRowCount As Integer ' number of columns in Range
            Dim RangeColumnNames() As Object ' column names for range
            ' dataset, net table, range table
            Dim TempTable As DataTable = Nothing
            Dim Rangerow As DataRow
            Dim NewRangeId As Long
            Dim Selection As String = Nothing


            ' dataset, xn table, range table
            Dim xntable As DataTable = Nothing
            Dim RangeExternalColumnNames() As Object
            Dim RangeExtrow As DataRow = Nothing

            Dim Rangerows() As DataRow

            Dim SeqScanIds(,) As Integer = Nothing
            Dim NewRowId As Integer
            Dim ScanIndex As Integer
            Dim y As Integer
            Dim z As Integer

            Dim dRow As Double
            Dim NewRangeNum As Integer

            ' First, find the NewRangeNum
            TempTable = Nothing

            ' The column count only sizes the buffer, which each range row's ItemArray replaces; a
            ' failed read still ends the call with -1 before anything is pasted.
            If Not g_Range.GetColumnCount(RangeRowCount) Then
                DisplayMessage("Paste Range Error", MsgBoxStyle.OkOnly, "Paste/Repeat/Build", True)
                Return -1
            End If
            ReDim RangeColumnNames(RangeRowCount - 1)

            ' Get the Pins table to build the selection of the ranges under the old pin
            m_TempDB.GetDataTable(TempTable, "Pins")

            ' The Pins table is read only to see whether it holds rows. When it is missing or
            ' empty, Selection stays Nothing and Select below returns every row of the temp Ranges
            ' table.
            If TempTable IsNot Nothing Then
                If TempTable.Rows.Count > 0 Then
                    Selection = "PinId = " & OldPinId ' how selectd
                End If
                TempTable.Dispose()
                TempTable = Nothing
            End If

            ' A failed read of Ranges is reported and ends the call with -1, while a missing Pins
            ' table above only leaves the filter empty.
            If Not (m_TempDB.GetDataTable(TempTable, "Ranges")) Then
                ' Display a record not found error message.
                DisplayMessage("Paste Range Error", MsgBoxStyle.OkOnly, "Paste/Repeat/Build", True)
                Return -1
            End If

            'Get the rows.
            Rangerows = TempTable.Select(Selection)

            ' set up for the new range number
            Dim MaximumFieldList As String
            ' The maximum is read from the current database's Ranges for OldPinId, for the repeat
            ' case where new ranges join that same pin. Example: a maximum of 3 numbers the
            ' repeated ranges 4, 5 and so on. If GetScalar leaves dRow unchanged, it stays at its
            ' default of 0 and numbering starts at 1.
            MaximumFieldList = "SELECT MAX(RangeNumber) FROM Ranges WHERE PinId = " & OldPinId & ""

            g_Range.GetScalar(MaximumFieldList, dRow)
            NewRangeNum = dRow

            ' A negative result is raised to 0, so the first repeated range then gets number 1.
            If (NewRangeNum < 0) Then
                ' there is always a 'none'
                NewRangeNum = 0
            End If


            ' Both ClsBase objects are opened once per call and shared by all ranges, then
            ' disposed after the loop.
            iRangeBase = New ClsBase(gDatabaseObject, "RangeExternals", "ExtId")

            iSigBase = New ClsBase(gDatabaseObject, "Signatures", "SigId")

            For Each Rangerow In Rangerows

                RangeColumnNames = Rangerow.ItemArray
                ' NewRangeFKey holds the range's temp key, read before the key column is cleared;
                ' externals and signatures of this range are matched against it.
                Dim NewRangeFKey As Long = ModGlobal.ConvertToLong(RangeColumnNames(0))
                RangeColumnNames(0) = Nothing ' clear pkey

                ' If NewPinId = 0 then this is a repeat from main tree menu
                ' need to add new range num
                If (NewPinId = Nothing) Then
                    ' In Visual Basic a Long compared with Nothing is compared with 0, so this
                    ' branch runs when no new pin id is given. Example: with a maximum of 3, two
                    ' ranges become numbers 4 and 5 under OldPinId.
                    NewRangeNum = NewRangeNum + 1
                    RangeColumnNames(1) = OldPinId ' range table -- pin id
                    RangeColumnNames(2) = NewRangeNum ' range table -- range number
                    ' A failed add is reported and ends the call with -1; ranges and rows added
                    ' earlier in this call remain.
                    If Not g_Range.AddDataRow(RangeColumnNames, NewRowId) Then
                        DisplayMessage("Paste Range Error", MsgBoxStyle.OkOnly, "Paste/Repeat/Build", True)
                        Return -1
                    End If
                Else
                    ' else this is a paste from main tree menu
                    RangeColumnNames(1) = NewPinId ' use the new pin Id for paste funct
                    ' other wise just do paste
                    If Not g_Range.AddDataRow(RangeColumnNames, NewRowId) Then
                        DisplayMessage("Paste Range Error", MsgBoxStyle.OkOnly, "Paste/Repeat/Build", True)
                        Return -1
                    End If
                End If

                RangeColumnNames = Nothing

                ' the new range primary key, used for the externals and signatures of this range
                NewRangeId = NewRowId
                xntable = Nothing


                ' RangeExternals is read again for every range and scanned in full; a row belongs
                ' to the range when its RangeId equals the temp range key.
                m_TempDB.GetDataTable(xntable, "RangeExternals")
                If xntable IsNot Nothing Then
                    For Each RangeExtrow In xntable.Rows

                        ' If the rangeid equals the old rangeid then
                        If ModGlobal.ConvertToInteger(RangeExtrow("RangeId")) = NewRangeFKey Then
                            RangeExternalColumnNames = RangeExtrow.ItemArray

                            RangeExternalColumnNames(1) = NewRangeId ' change range id to current range id

                            ' externals base, clsbase range externals
                            If iRangeBase.AddDataRow(RangeExternalColumnNames, NewRowId) = False Then
                                DisplayMessage("Paste Range Error", MsgBoxStyle.OkOnly, "Paste/Repeat/Build", True)
                                Return -1
                            End If

                            RangeExtrow = Nothing
                            RangeExternalColumnNames = Nothing
                        End If
                    Next
                    xntable.Dispose()
                    xntable = Nothing
                End If

                '    ************** Do SignatureTable ******************
                m_TempDB.GetDataTable(xntable, "Signatures")
                ' Signatures are remapped twice: first the scan link in column 1 through
                ' iaCompScanIds, then the compare links in columns 20 and 21 among the signatures
                ' of this range.
                If xntable IsNot Nothing Then
                    For Each RangeExtrow In xntable.Rows
                        If ModGlobal.ConvertToInteger(RangeExtrow("RangeId")) = NewRangeFKey Then
                            RangeExternalColumnNames = RangeExtrow.ItemArray

                            Dim CompScanId As Integer
                            ' Without a pair list, the scan column is left as it is in the temp
                            ' row. With one, every pair is checked, the last match wins, and no
                            ' match gives 0. Example: with pairs (8, 52) and (9, 53), a signature
                            ' whose column 1 is 9 is stored with 53.
                            If iaCompScanIds IsNot Nothing Then
                                ' Scans are being selected to be pasted. Need to take the SeqScanPair of the SeqScan given
                                ' and load the ComponentScanId accordingly.
                                CompScanId = 0
                                For y = 0 To iaCompScanIds.GetLength(1) - 1
                                    If ModGlobal.ConvertToInteger(RangeExternalColumnNames(1)) = iaCompScanIds(0, y) Then
                                        CompScanId = iaCompScanIds(1, y)
                                    End If
                                Next
                                RangeExternalColumnNames(1) = CompScanId
                            End If

                            ' A signature is added only when CompScanId is positive, so signatures
                            ' whose scan has no pair are not pasted.
                            If (CompScanId > 0) Then ' Not repeating to seq build or seq build with Ranges from other pin
                                ' SeqScanIds grows by one column per added signature, from (1, 0)
                                ' to (1, 1) and so on; row 0 holds the old signature key and row 1
                                ' the new one.
                                If SeqScanIds Is Nothing Then
                                    ReDim SeqScanIds(1, 0)
                                Else
                                    ReDim Preserve SeqScanIds(1, SeqScanIds.GetLength(1))
                                End If

                                ' Column 2 gets the new range key, so the pasted signature belongs
                                ' to the range just added.
                                RangeExternalColumnNames(2) = NewRangeId
                                ' The old signature key is taken from column 0 of the temp row
                                ' before the add, and Val turns it into a number.
                                SeqScanIds(0, SeqScanIds.GetLength(1) - 1) = Val(RangeExternalColumnNames(0))

                                ' clsbase, aka signature base
                                If iSigBase.AddDataRow(RangeExternalColumnNames, NewRowId) = False Then
                                    DisplayMessage("Paste Range Error", MsgBoxStyle.OkOnly, "Paste/Repeat/Build", True)
                                    Return -1
                                End If
                                ' NewRowId holds the key reported for the new signature, which
                                ' completes the (old, new) pair used by the relinking below.
                                SeqScanIds(1, SeqScanIds.GetLength(1) - 1) = NewRowId
                            End If
                            RangeExtrow = Nothing
                            RangeExternalColumnNames = Nothing
                        End If
                    Next RangeExtrow
                    RangeExternalColumnNames = Nothing

                    ' Fix the Compare ranges
                    If SeqScanIds IsNot Nothing Then
                        ' Each new signature is read back by its new key, and its left and right
                        ' links in columns 20 and 21 are moved from old signature keys to new
                        ' ones. For example, if old signature 5 was pasted as 31, a link to 5
                        ' becomes 31; a link to a key with no pair in this range becomes 0.
                        For ScanIndex = 0 To SeqScanIds.GetLength(1) - 1
                            If iSigBase.GetDataRowArray(SeqScanIds(1, ScanIndex).ToString, RangeExternalColumnNames) Then
                                If RangeExternalColumnNames IsNot Nothing Then
                                    ' The length check keeps indexes 20 and 21 in bounds; shorter
                                    ' rows are left unchanged.
                                    If RangeExternalColumnNames.Length > 21 Then

                                        Dim SigId As Integer
                                        SigId = Val(RangeExternalColumnNames(0))
                                        Dim SigCompScanIdR As Integer = 0
                                        Dim SigCompScanIdL As Integer = 0
                                        ' CompScanId to Left and to Right

                                        If Not RangeExternalColumnNames(20) Is DBNull.Value Then ' CompIdL
                                            SigCompScanIdL = Val(RangeExternalColumnNames(20))
                                        End If

                                        If Not RangeExternalColumnNames(21) Is DBNull.Value Then ' CompIdR
                                            SigCompScanIdR = Val(RangeExternalColumnNames(21))
                                        End If

                                        Dim NewSigComScanIdR As Integer = 0
                                        Dim NewSigCompScanIdL As Integer = 0
                                        ' Every pair is checked without stopping, so the last pair
                                        ' with a matching old key decides the new link.
                                        For z = 0 To SeqScanIds.GetLength(1) - 1
                                            If SigCompScanIdL = SeqScanIds(0, z) Then
                                                ' Relate the ComScanIds with the SeqScan pair Id's.
                                                NewSigCompScanIdL = SeqScanIds(1, z)
                                            End If
                                            If SigCompScanIdR = SeqScanIds(0, z) Then
                                                ' Relate the SeqScanIds with the SeqScan pair Id's.
                                                NewSigComScanIdR = SeqScanIds(1, z)
                                            End If
                                        Next
                                        RangeExternalColumnNames(20) = NewSigCompScanIdL
                                        RangeExternalColumnNames(21) = NewSigComScanIdR

                                        ' The relinked array is written back under the new
                                        ' signature key; a failed update is reported and ends the
                                        ' call with -1.
                                        If Not iSigBase.UpdateDataRow(SigId.ToString, RangeExternalColumnNames) Then
                                            DisplayMessage("Paste Range Error", MsgBoxStyle.OkOnly, "Paste/Repeat/Build", True)
                                            Return -1
                                        End If
                                    End If
                                End If
                                RangeExternalColumnNames = Nothing
                            End If ' Get
                        Next
                    End If ' If SeqScanIds

                    ' The pair list is emptied after each range's signatures, so compare links are
                    ' only relinked within a single range.
                    ReDim SeqScanIds(1, 0)
                    SeqScanIds = Nothing
                    ' clean up

                    xntable.Dispose()
                    xntable = Nothing


                End If

                ' The range grid is bound to the global view the first time a range is pasted
                ' while it has no source.
                If (dgRange.DataSource Is Nothing) Then
                    dgRange.DataSource = g_Range.GetDataView
                End If

                ' Allow Windows to do other events on this thread.
                g_Dorrovel.DoEvents(False)

            Next ' next range row
            Rangerows = Nothing


            iSigBase.Dispose(True, False)
            iSigBase = Nothing

            'Free up data and resources
            iRangeBase.Dispose(True, False)
            iRangeBase = Nothing
            ' TempTable here is the Ranges table read above; it is released only after all range
            ' rows are processed, because Rangerows came from it.
            TempTable.Dispose()

            TempTable = Nothing

            'Load the tree.
            If bLoad Then
                ' With bLoad True, the range tree is reloaded once at the end; PastePin passes
                ' False, so pasting a component does not reload it for every pin.
                Me.LoadRange() ' reload tree
            End If

            ' When repeating, this is the number given to the last range. When pasting, it is the
            ' maximum found for OldPinId, because the counter only advances in the repeat branch.
            Return NewRangeNum


        Catch ex As System.Exception
            DisplayException(ex)

        Finally
            If iSigBase IsNot Nothing Then iSigBase.Dispose(True, False)
            If iRangeBase IsNot Nothing Then iRangeBase.Dispose(True, False)
        End Try

        ' Reached only after an exception has been shown, so callers get 0 in that case.
        Return 0

    End Function


    ''' <summary>
    ''' Copies the temp ComponentScans rows of OldCompNetId into the current database through g_Scan
    ''' under newCompNetId. For each scan added, it passes the old and new scan keys to
    ''' PasteSignature. Unlike the scan step in PasteComponent, it builds no pair list and does not
    ''' remap sequence scan ids.
    ''' </summary>
    Private Sub PasteScan(ByVal OldCompNetId As Long, ByVal newCompNetId As Long, ByVal CompMsg As String)

        Try
            Dim ScanTable As DataTable = Nothing
            Dim ScanRowCount As Integer
            Dim ScanColumnNames() As Object ' column names for scan table (contains picture info)
            Dim ScanRowSelect() As DataRow
            Dim ScanRow As DataRow
            Dim NewScanId As Long
            Dim ScanID As Integer
            Dim NewRowId As Integer

            ' The column count only sizes the buffer, which each scan row's ItemArray then
            ' replaces.
            g_Scan.GetColumnCount(ScanRowCount)
            ReDim ScanColumnNames(ScanRowCount - 1)

            ' Code that adds scan data to the db 
            m_TempDB.GetDataTable(ScanTable, "ComponentScans")
            If ScanTable IsNot Nothing Then
                ' Only scans whose CompNetId equals the old component id are copied, chosen with a
                ' Select filter on the temp table.
                ScanRowSelect = ScanTable.Select("CompNetId = " & OldCompNetId)
                For Each ScanRow In ScanRowSelect

                    ScanColumnNames = ScanRow.ItemArray
                    ScanID = ModGlobal.ConvertToInteger(ScanColumnNames(0)) ' save the old scan id to paste its signatures under the new scan id
                    ScanColumnNames(0) = Nothing ' clear scan id
                    ScanColumnNames(1) = newCompNetId ' scan table -- comp net id <--------------------------- NEW COMPNETID

                    If g_Scan.AddDataRow(ScanColumnNames, NewRowId) Then
                        ' set new scan data grid
                        If dgScan.DataSource Is Nothing Then
                            dgScan.DataSource = g_Scan.GetDataView
                        End If

                        ' NewRowId is copied right after the scan is added, so PasteSignature gets
                        ' the new scan's key together with the old key saved from column 0.
                        NewScanId = NewRowId
                        ' The status line shows the caller's message followed by the scan's
                        ' ScanDateTime value.
                        g_Dorrovel.SetStatusMessage(CompMsg & " Scan: " & ModGlobal.ConvertToString(ScanRow("ScanDateTime")), False)
                        PasteSignature(ScanID, NewScanId)

                        ' Allow Windows to do other events on this thread.
                        System.Threading.Thread.Sleep(5)

                        ' set new scan data grid
                        If dgScan.DataSource Is Nothing Then
                            dgScan.DataSource = g_Scan.GetDataView
                        End If


                    End If
                Next
            End If

            ' dispose of temp scan datatable
            If ScanTable IsNot Nothing Then ScanTable.Dispose()
            ScanTable = Nothing

        Catch ex As System.Exception
            ' An exception ends this call after it is shown; scans and signatures already pasted
            ' remain.
            DisplayException(ex)
        End Try

    End Sub

End Class
