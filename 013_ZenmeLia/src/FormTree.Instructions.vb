Option Strict Off
Option Explicit On

Imports DevExpress.RichEdit.Import
Imports Dorrovel.Dialogs

Imports Dorrovel.ACHCompress


Partial Public Class FormTree
	Inherits System.Windows.Forms.Form
	
	Delegate Sub DataUpdatedEventHandler(ByVal Sequence As String, ByVal Component As String, ByVal Pin As String, ByVal Range As String, ByVal Hardware As String)
	Delegate Sub ComponentUpdatedEventHandler(ByVal bUpdateImagePane As Boolean)
	Delegate Sub PinUpdatedEventHandler(ByVal bUpdateImagePane As Boolean)
	Delegate Sub CtrlKeyPressedEventHandler(ByVal k As Integer)
    Delegate Sub ButtonLoadedEventHandler(ByVal iLoad As Integer)
    Delegate Sub ScanUpdatedEventHandler()
    Delegate Sub ChangeSequenceEventHandler()
	
	'Flag used to indicate treerow change responsible for mouse selection
	
	''' <summary>
	''' Records which part of a grid the last right-click hit; GridMouseDown sets it to the row
	''' header, the column header, or anything else.
	''' </summary>
	Private Enum DgHeader As Integer
		DgColumnHeader = 0
		DgRowHeader = 1
		SomethingElse = 2
	End Enum
	
	
	''' <summary>
	''' Collects the rows and record ids picked in one grid. Rows are kept as a tab-separated string
	''' and ids as a comma-separated list ready to append to a SQL condition. It is a value type, so
	''' callers change it through the m_MultiSel array element in place; a copy held in a local
	''' variable would leave the array unchanged.
	''' </summary>
	Public Structure MultiSel
		Private m_Rows As String
		Private m_Ids As String
		Public Delegate Sub ResetRows(ByVal l As Integer)
		
		''' <summary>
		''' Each setter call appends a tab and the row, and the getter adds a closing tab, so every
		''' row number is bounded by tabs on both sides. For example, after Reset and setting "1"
		''' then "3", the getter returns tab-1-tab-3-tab.
		''' </summary>
		Public Property SelectedRows() As String
			Get
				Return m_Rows & vbTab
			End Get
			Set(ByVal value As String)
				' Concatenating Nothing gives an empty string in VB, so the first append after a
				' Reset needs no special case.
				m_Rows = m_Rows & vbTab & value
			End Set
		End Property
		
		
		''' <summary>
		''' Turns the collected ids into a comparison clause. Nothing gives "", one id "7" gives " =
		''' 7", and "10, 12" gives " in (10, 12)". The test is on string length, so a single id of
		''' two or more digits, such as "12", also yields " in (12)".
		''' </summary>
		Public Property SelectedIds() As String
			Get
				If m_Ids Is Nothing Then
					Return ""
				End If
				If m_Ids.Length > 1 Then
					Return " in (" & m_Ids & ")"
				Else
					Return " = " & m_Ids
				End If
			End Get
			Set(ByVal value As String)
				If m_Ids Is Nothing Then
					m_Ids = value
				Else
					m_Ids = m_Ids & ", " & value
				End If
			End Set
		End Property
		
		
		''' <summary>
		''' Clears both lists and then calls the callback with the level plus one, so the callback
		''' always sees the next level down.
		''' </summary>
		Public Sub Reset(ByVal lvl As Integer, ByVal r As ResetRows)
			Me.m_Rows = Nothing
			Me.m_Ids = Nothing
			r.Invoke(lvl + 1)
		End Sub
		
		
		Public Sub Reset()
			Me.m_Rows = Nothing
			Me.m_Ids = Nothing
		End Sub
		
		
		''' <summary>
		''' Seeds the selection with a single row and id, with the row stored behind a leading tab
		''' to match the setter's format. It then passes the next level to the callback, as Reset
		''' does.
		''' </summary>
		Public Sub SetDefault(ByVal r As String, ByVal i As String, ByVal lvl As Integer, ByVal f As ResetRows)
			Me.m_Rows = vbTab & r
			Me.m_Ids = i
			f.Invoke(lvl + 1)
		End Sub
		
		''' <summary>
		''' Returns the raw id list without the clause wrapper; this is Nothing after a reset.
		''' </summary>
		Public Function SelectedNumbers() As String
			Return m_Ids
		End Function
	End Structure
	
	''' <summary>
	''' Holds one captured signature: two byte arrays, up to three readings with their unit strings,
	''' a waveform and picture bytes.
	''' </summary>
	Public Structure StructMergeSig
		Public SigH() As Byte 'H
		Public SigV() As Byte 'V
		Public Reading As Double
		Public Reading2 As Double
		Public Reading3 As Double
		Public Waveform() As Double
		Public Picture() As Byte
        Public ReadingUnits As String
        Public Reading2Units As String
        Public Reading3Units As String
	End Structure
	
	''' <summary>
	''' Pairs a lower and an upper signature for the range given by RangeId.
	''' </summary>
	Public Structure StructMergeSigMinMax
        Public SigMin As StructMergeSig
        Public SigMax As StructMergeSig
		Public RangeId As Integer
	End Structure
	
	
	''' <summary>
	''' Loads text only when exactly one ComponentInstructions row matches; with zero or several
	''' rows, sInstructions is left as the caller passed it. It returns True on every path except an
	''' exception, so True does not mean text was found. The Display methods preset the string to ""
	''' for this reason.
	''' </summary>
	Public Function GetComponentInstructions(ByVal sCompId As String, ByRef sInstructions As String) As Boolean
		'
		'// Retrieves Instructions from ComponentInstructions table for given component Id
		'// Returns True if no error
		'
		Dim sInst() As Byte
		Dim cDB As ClsBase
		Dim sSql As String
		Dim iRowCount As Integer
		Dim dt As DataTable = Nothing
		
		Try
			cDB = New ClsBase(gDatabaseObject, "ComponentInstructions", "InstId")
			If cDB Is Nothing Then
				Return True
			End If
			
			' Val reads the leading number of the id and CLng rounds it, so "42" gives "WHERE
			' CompNetId = 42" and a non-numeric id gives 0.
			sSql = "SELECT * FROM ComponentInstructions WHERE CompNetId = " & CLng(Val(sCompId))
			
			If Not cDB.SetDataTable(sSql) Then
				cDB.Dispose(True, False)
				Return True
			End If
			
			If Not cDB.GetDataTable(dt) Then
				cDB.Dispose(True, False)
				Return True
			End If
			
			If dt Is Nothing Then
				cDB.Dispose(True, False)
				Return True
			End If
			
			dt.BeginLoadData()
			
			iRowCount = dt.Rows.Count
			
			If iRowCount = 1 Then 'this is our instructions
				
				' The column holds UTF-16 bytes, the same form SaveComponentInstructions writes
				' with Encoding.Unicode; both sides must use the same encoding to round-trip the
				' text.
				sInst = ConvertToByteArray(dt.Rows.Item(0).Item("Instructions"))
				
				sInstructions = System.Text.Encoding.Unicode.GetString(sInst)
				
			End If

			ReDim sInst(-1)
			dt.Clear()
			dt.AcceptChanges()
			dt.EndLoadData()
			dt.Dispose()
            dt = Nothing

            cDB.Dispose(True, False)
            cDB = Nothing

            Return True
			
		Catch ex As Exception
			DisplayException(ex)
		End Try
		
		Return False
		
	End Function
	
	''' <summary>
	''' Saves the text for the current global component. With no matching row it inserts one, with
	''' one row it updates that row by its InstId, and with several rows it writes nothing, reports
	''' it and returns False. The setup exits return the Boolean default, False.
	''' </summary>
	Public Function SaveComponentInstructions(ByRef sInstructions As String) As Boolean
		'
		'**  saves component instructions
		'** Returns True if no error *
		'
		Dim sBuf() As Byte
		Dim bOK As Boolean
        Dim DB As ClsBase
		Dim sSql As String
        Dim dt As DataTable = Nothing
		Dim lColumns, lInsert As Integer

		Try
			
			bOK = False
            DB = New ClsBase(gDatabaseObject, "ComponentInstructions", "InstId")
			If DB Is Nothing Then
				Exit Function
			End If
			
            sSql = "SELECT * FROM ComponentInstructions WHERE CompNetId = " & CLng(Val(g_Component.GetId))
			
			If Not DB.SetDataTable(sSql) Then
				DB.Dispose(True, False)
				Exit Function
			End If
			
			If Not DB.GetDataTable(dt) Then
				DB.Dispose(True, False)
				Exit Function
			End If
			
			If dt Is Nothing Then
				DB.Dispose(True, False)
				Exit Function
			End If
			
			Dim iRowCount As Integer = dt.Rows.Count
			
			If iRowCount = 0 Then
				
				If Not DB.GetColumnCount(lColumns) Then
                    DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Component  Instructions", True)
				End If
				
				' The row array must have one slot per table column. Slot 1 takes the component id
				' and slot 2 the instruction bytes, and all other slots stay Nothing. With three
				' columns, for example, n(0) is left empty.
				Dim n() As Object = New Object(lColumns - 1) {}
                n.SetValue(CInt(g_Component.GetId()), 1)
				
				sBuf = System.Text.Encoding.Unicode.GetBytes(sInstructions)
				
				n.SetValue(sBuf, 2)
				
				If Not DB.AddDataRow(n, lInsert) Then
                    DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Component  Instructions", True)
                    dt.Dispose()
                    DB.Dispose(True, False)
                    Return False
				End If
				
				Dim i As Integer
				' Each slot is cleared before the array is shrunk to zero length.
				For i = 0 To lColumns - 1
					n(i) = Nothing
				Next i
				
				ReDim n(-1)
				
				bOK = True
				
    
			ElseIf iRowCount = 1 Then
				
                If Not DB.GetColumnCount(lColumns) Then
                    DisplayMessage("Error Updating Instructions", MsgBoxStyle.OkOnly, "Component Instructions", True)
                End If

                Dim n(lColumns - 1) As Object

                n.SetValue(CInt(g_Component.GetId()), 1)

                sBuf = System.Text.Encoding.Unicode.GetBytes(sInstructions)

                n.SetValue(sBuf, 2)

                ' The update finds the row by the InstId read from the single existing record.
                If Not DB.UpdateDataRow(ConvertToString(dt.Rows(0).Item("InstId")), n) Then
                    DisplayMessage("Error Updating Instructions", MsgBoxStyle.OkOnly, "Component Instructions", True)
                    dt.Dispose()
                    DB.Dispose(True, False)
                    Return False
                End If

                Dim i As Integer
                For i = 0 To lColumns - 1
                    n(i) = Nothing
                Next i

                ReDim n(-1)

                bOK = True

            End If

            ' Neither branch above runs for two or more rows, so this message is the only output
            ' in that case.
            If dt.Rows.Count > 1 Then
                Call DisplayMessage("Multiple Instructions Records", MsgBoxStyle.OkOnly, "Component Instructions", True)
            End If

            dt.Clear()
            dt.Dispose()

            DB.Dispose(True, False)

            Return bOK

        Catch ex As Exception
            DisplayException(ex)

        End Try

        Return False

    End Function


    ''' <summary>
    ''' Works the same way as GetComponentInstructions but keys on PinId. Here a Nothing table falls
    ''' through and still returns True.
    ''' </summary>
    Public Function GetPinInstructions(ByVal sPinId As String, ByRef sInstructions As String) As Boolean
        '
        'Retrieves Instructions from PinInstructions table for givem Pin Id
        'Returns True if no error
        '
        Dim sInst() As Byte
        Dim cDB As ClsBase
        Dim sSql As String
        Dim dt As DataTable = Nothing

        Try

            cDB = New ClsBase(gDatabaseObject, "PinInstructions", "InstId")
            If cDB Is Nothing Then
                Return True
            End If

            sSql = "SELECT * FROM PinInstructions WHERE PinId = " & CLng(Val(sPinId))

            If Not cDB.SetDataTable(sSql) Then
                cDB.Dispose(True, False)
                Return True
            End If

            If Not cDB.GetDataTable(dt) Then
                cDB.Dispose(True, False)
                Return True
            End If

            If dt IsNot Nothing Then

                If dt.Rows.Count = 1 Then 'this is our instructions

                    sInst = ConvertToByteArray(dt.Rows.Item(0).Item("Instructions"))

                    sInstructions = System.Text.Encoding.Unicode.GetString(sInst)

                End If

                dt.Dispose()

            End If

            dt = Nothing

            cDB.Dispose(True, False)
            cDB = Nothing

            Return True

        Catch ex As Exception
            DisplayException(ex)

        End Try

        Return False

    End Function


    ''' <summary>
    ''' Works like SaveComponentInstructions but for the current global pin: insert when no row
    ''' exists, update when one does, and report and return False when several exist.
    ''' </summary>
    Public Function SavePinInstructions(ByRef sInstructions As String) As Boolean
        '
        'Saves Pin Instructions
        'Returns True if no error *

        Dim sBuf() As Byte
        Dim bOK As Boolean
        Dim DB As ClsBase
        Dim sSql As String
        Dim dt As DataTable = Nothing
        Dim lColumns, lInsert As Integer

        Try

            bOK = False

            DB = New ClsBase(gDatabaseObject, "PinInstructions", "InstId")
            If DB Is Nothing Then
                Exit Function
            End If

            sSql = "SELECT * FROM PinInstructions WHERE PinId = " & CLng(Val(g_Pin.GetId))

            If Not DB.SetDataTable(sSql) Then
                DB.Dispose(True, False)
                Exit Function
            End If

            If Not DB.GetDataTable(dt) Then
                DB.Dispose(True, False)
                Exit Function
            End If

            If dt Is Nothing Then
                DB.Dispose(True, False)
                Exit Function
            End If

            Dim iRowCount As Integer
            iRowCount = dt.Rows.Count

            If iRowCount = 0 Then

                If Not DB.GetColumnCount(lColumns) Then
                    DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Pin Instructions", True)
                End If

                ' Slot 1 takes the pin id and slot 2 the Unicode bytes; this must follow the
                ' PinInstructions column order.
                Dim n() As Object = New Object(lColumns - 1) {}
                n.SetValue(CInt(g_Pin.GetId()), 1)

                sBuf = System.Text.Encoding.Unicode.GetBytes(sInstructions)

                n.SetValue(sBuf, 2)

                If Not DB.AddDataRow(n, lInsert) Then
                    DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Pin Instructions", True)
                    dt.Dispose()
                    DB.Dispose(True, False)
                    Return False
                End If

                Dim i As Integer
                For i = 0 To lColumns - 1
                    n(i) = Nothing
                Next i

                ReDim n(-1)

                bOK = True


            ElseIf iRowCount = 1 Then

                If Not DB.GetColumnCount(lColumns) Then
                    DisplayMessage("Error Updating Instructions", MsgBoxStyle.OkOnly, "Pin Instructions", True)
                End If

                Dim n(lColumns - 1) As Object

                n.SetValue(CInt(g_Pin.GetId()), 1)

                sBuf = System.Text.Encoding.Unicode.GetBytes(sInstructions)

                n.SetValue(sBuf, 2)

                If Not DB.UpdateDataRow(ConvertToString(dt.Rows(0).Item("InstId")), n) Then
                    DisplayMessage("Error Updating Instructions", MsgBoxStyle.OkOnly, "Pin Instructions", True)
                    dt.Dispose()
                    DB.Dispose(True, False)
                    Return False
                End If

                Dim i As Integer
                For i = 0 To lColumns - 1
                    n(i) = Nothing
                Next i

                ReDim n(-1)

                bOK = True

            End If

            If dt.Rows.Count > 1 Then
                Call DisplayMessage("Multiple Instructions Records", MsgBoxStyle.OkOnly, "Pin Instructions", True)
            End If

            dt.Clear()
            dt.Dispose()

            DB.Dispose(True, False)

            Return bOK

        Catch ex As Exception
            DisplayException(ex)

        End Try

        Return False

    End Function

    ''' <summary>
    ''' Returns the sort expression of the scan grid's DataView, such as a column name with a
    ''' direction. It returns "" when there is no grid or no view. With Option Strict Off, a data
    ''' source of another type fails the cast, and the caught exception also ends in "".
    ''' </summary>
    Public Function GetComponentScansOrder() As String
        Try

            If dgScan IsNot Nothing Then
                Dim dv As DataView = dgScan.DataSource
                If dv Is Nothing Then
                    Return ""
                Else
                    Return dv.Sort
                End If
            Else
                Return ""
            End If

        Catch ex As Exception
            DisplayException(ex)

        End Try

        Return ""

    End Function

	
	''' <summary>
	''' Only stores the flag in m_UpdateSequenceGridDataOnly for code that reads it.
	''' </summary>
	Public Sub SequenceGridDataOnly(ByVal bOnly As Boolean)
		Try
			
			m_UpdateSequenceGridDataOnly = bOnly
			
		Catch ex As Exception
			DisplayException(ex)
			
		End Try
	End Sub
	
	''' <summary>
	''' Each Display method fetches its text, passes it to FormInstructions through Tag, shows the
	''' form modally and disposes it afterwards. An empty or missing record shows an empty window,
	''' because the text starts as "".
	''' </summary>
	Public Sub DisplayBoardInstructions()
		Dim sInstructions As String = ""
		
		Try
			
			Call GetBoardInstructions(sInstructions)
			
			Dim f As New FormInstructions
			
			f.Tag = sInstructions
			
			f.Text = "Board Instructions"
			
			Call ShowModalDialog(f, False)
            f.Dispose()
			
		Catch ex As Exception
			DisplayException(ex)
			
		End Try
	End Sub
	
	Public Sub DisplayComponentInstructions()
		Dim sInstructions As String = ""
		
		Try
			
			Call GetComponentInstructions(g_Component.GetId, sInstructions)
			
			Dim f As New FormInstructions
			
			f.Tag = sInstructions
			
			f.Text = "Component Instructions"
            Call ShowModalDialog(f, False)
			f.Dispose()
			
		Catch ex As Exception
			DisplayException(ex)
			
		End Try
	End Sub
	
	Public Sub DisplaySequenceInstructions()
		Dim sInstructions As String = ""
		
		Try
			
			Call GetSequenceInstructions(g_Sequence.GetId, sInstructions)
			
			Dim f As New FormInstructions
			
			f.Tag = sInstructions
			
			f.Text = "Sequence Instructions"
			
        Call ShowModalDialog(f, False)
        f.Dispose()
			
		Catch ex As Exception
			DisplayException(ex)
			
		End Try
		
	End Sub
    ''' <summary>
    ''' Writes the given coordinates to the current component's row and then asks the main form to
    ''' refresh the tree grid. For example, (120, 45) for component "17" runs "UPDATE Components SET
    ''' X = 120, Y = 45 WHERE CompNetId = 17". Nothing is written when no component is current.
    ''' </summary>
    Public Sub SetComponentPosition(MouseX As Integer, MouseY As Integer)

        Dim strSQL As String
        Try
            If g_Component Is Nothing Then
                Return
            End If

            strSQL = "UPDATE Components SET X = " & MouseX.ToString & ", Y = " & MouseY.ToString & " WHERE CompNetId = " & CLng(Val(g_Component.GetId()))
            g_Component.ExecuteNonQuery(strSQL, False)

            g_Dorrovel.TreeFormGridUpdate(1, False)
            Return

        Catch ex As Exception
            DisplayException(ex)
        End Try


    End Sub


	
	'**   Key Down event of form  *
	
	Private Sub FormTree_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		' Keeps the shared gControlKeyDown flag in step with the Ctrl modifier on every key press
		' in the form.
		If e.Control Then
			gControlKeyDown = True
		Else
			gControlKeyDown = False
		End If
		
	End Sub
	
	'**   Key Up event of form  *
	
	Private Sub FormTree_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Any key release clears the flag, not only the release of Ctrl.
        gControlKeyDown = False

    End Sub

    '**   Grid mouse down and up detection  *

    Public Sub GridMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Acts only on the right button. It prepares selection and context-menu state before the
        ' menu opens, and records in m_Header, m_ColMappingName, m_CurrentColumnIndex and
        ' m_ContextMenuIdx what was clicked.
        Dim r As Integer = 0


        Try

            '**   Determine which part of the grid needs to be refreshed  *
            If e.Button = MouseButtons.Right Then
                Dim dg As DataGrid = sender
                If dg Is Nothing Then
                    Exit Sub
                End If

                If dg.DataSource Is Nothing Then
                    Exit Sub
                End If
                Dim dv As DataView = dg.DataSource
                If dv Is Nothing Then
                    Exit Sub
                End If

                ' The click is checked against the row count of the whole table, while the
                ' deselect loop below walks the rows of the filtered view.
                Dim lRows_Renamed As Integer = dv.Table.Rows.Count
                Dim ht As DataGrid.HitTestInfo = dg.HitTest(e.X, e.Y)

                ' Any cell being edited is closed before the selection changes under it.
                EndCellEdit(dg)

                '** End any User Edit from CellBox, try to save it

                '**   Display the appropriate context menu  *

                If ht.Type = DataGrid.HitTestType.RowHeader Then
                    m_Header = DgHeader.DgRowHeader

                    If ht.Row < lRows_Renamed And ht.Row >= 0 Then 'make sure mouse click is in grid
                        ' Right-clicking a row that is already selected keeps the current
                        ' multi-row selection, so the menu acts on all of those rows. Clicking an
                        ' unselected row clears the other rows and this tab's MultiSel first.
                        If Not dg.IsSelected(ht.Row) Then 'if the row is selected, leave it selected, otherwise deselect all the rows and select the row mouse is pointing to

                            For r = 0 To dv.Count - 1
                                dg.UnSelect(r)
                            Next

                            m_MultiSel(TabControl.SelectedIndex).Reset()

                        End If

                        dg.Select(ht.Row)
                        dg.CurrentRowIndex = ht.Row

                    End If

                ElseIf ht.Type = DataGrid.HitTestType.ColumnHeader Then

                    m_Header = DgHeader.DgColumnHeader
                    m_ColMappingName = dg.TableStyles(0).GridColumnStyles(ht.Column).MappingName
                    m_CurrentColumnIndex = ht.Column
                    ' The menu index is 2 for the OrderNumber column, 0 when the column's NullText
                    ' differs from vbNullChar, and 1 otherwise.
                    m_ContextMenuIdx = 1

                    If dg.TableStyles(0).GridColumnStyles(ht.Column).MappingName = "OrderNumber" Then
                        m_ContextMenuIdx = 2
                    ElseIf dg.TableStyles(0).GridColumnStyles(ht.Column).NullText <> vbNullChar Then
                        m_ContextMenuIdx = 0
                    End If

                Else
                    m_Header = DgHeader.SomethingElse
                End If
                m_MouseDown = True

            End If

        Catch ex As Exception
            DisplayException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the current tab's selection after a row-header click and then refreshes the image
    ''' pane when a tree row change is pending. It reads the grid from GetCurrentDataGrid, not from
    ''' sender.
    ''' </summary>
    Public Sub GridMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim idColumn As Integer = 0
        Dim dg As DataGrid
        Dim dr As DataRow = Nothing
        Dim dt As DataTable = Nothing
        Dim dv As DataView
        Dim ht As DataGrid.HitTestInfo
        Dim TableName As String = ""
        Dim sDefault() As String
        Dim r As Integer


        Try
            ' The general defaults are one tab-separated string; only element 24 is used below,
            ' and the length check guards against shorter lists.
            sDefault = Split(g_Defaults.GetGeneralDefaults, vbTab)


            '**   Determine which part of the grid needs to be refreshed  *

            dg = GetCurrentDataGrid()
            If (dg Is Nothing) Then
                Exit Sub
            End If
            If dg.DataSource Is Nothing Then
                Exit Sub
            End If
            ht = dg.HitTest(e.X, e.Y)

            Select Case ht.Type
                Case DataGrid.HitTestType.RowHeader
                    If (ConvertToString(dg.Tag) = "Range") Then
                        ' Record ids are taken from column 2 in the Range grid and from column 0
                        ' in every other grid.
                        idColumn = 2
                    End If
                    dv = dg.DataSource

                    If e.Button = MouseButtons.Left Or e.Button = MouseButtons.Right Then
                        ' The selection is rebuilt from scratch on each click. For example, if
                        ' Component rows 1 and 3 with ids 10 and 12 are selected, the rows become
                        ' tab-1-tab-3-tab and the ids become " in (10, 12)".
                        m_MultiSel(TabControl.SelectedIndex).Reset()

                        For r = 0 To dv.Count - 1

                            If dg.IsSelected(r) Then
                                m_MultiSel(TabControl.SelectedIndex).SelectedRows = CStr(r)
                                m_MultiSel(TabControl.SelectedIndex).SelectedIds = CStr(dv(r)(idColumn))
                            End If

                        Next


                        ' Invalidate followed by Update repaints the grid at once, and Focus
                        ' returns keyboard input to it.
                        dg.Invalidate()
                        dg.Update()
                        dg.Focus()
                    End If


            End Select

            ' The pending flag is consumed once, so later clicks do not repeat the refresh until
            ' it is set again.
            If m_TreeRowChange Then
                m_TreeRowChange = False
                If sDefault.Length >= 25 AndAlso sDefault(24) = "True" Then
                    Me.Cursor = [Cursors].WaitCursor

                    ' The first flag is True only for the Component grid and the fourth only for
                    ' the Pin grid. This path passes True as the last argument, while the path
                    ' without the default setting passes False.
                    Call g_Dorrovel.UpdateImagePane((ConvertToString(dg.Tag) = "Component"), False, False, (ConvertToString(dg.Tag) = "Pin"), True)

                    Me.Cursor = [Cursors].Default

                    Dim s As String = dg.Tag.ToString()

                    ' For the Sequence grid, the instructions window also opens when the current
                    ' sequence row has ShowInstructions set.
                    If s = "Sequence" Then
                        Call g_Sequence.GetCurrentDataRow(dr)

                        If dr IsNot Nothing Then
                            If ConvertToBoolean(dr("ShowInstructions")) Then
                                Call DisplaySequenceInstructions()
                            End If
                        End If
                    End If


                Else

                    g_Dorrovel.UpdateImagePane((ConvertToString(dg.Tag) = "Component"), False, False, (ConvertToString(dg.Tag) = "Pin"), False)

                End If

            End If

        Catch ex As Exception
            DisplayException(ex)


        End Try

    End Sub
	
	''' <summary>
	''' Sends mouse-down from all five grids to the one shared handler.
	''' </summary>
	Private Sub DataGrid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgSequence.MouseDown, dgComponent.MouseDown, dgPin.MouseDown, dgRange.MouseDown, dgScan.MouseDown
		GridMouseDown(sender, e)
	End Sub
	
	
	Private Sub dgComponent_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgComponent.CurrentCellChanged
		Try
			
			' Each change of current cell in the component grid runs ComponentGridCellChange; any
			' exception is shown rather than thrown.
			ComponentGridCellChange()
			
			
		Catch ex As Exception
			DisplayException(ex)
			
		End Try
	End Sub
	
	
	''' <summary>
	''' Sends mouse-up from all five grids to GridMouseUp, which then reads the grid from
	''' GetCurrentDataGrid.
	''' </summary>
	Private Sub DataGrid_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgSequence.MouseUp, dgComponent.MouseUp, dgPin.MouseUp, dgRange.MouseUp, dgScan.MouseUp
		GridMouseUp(sender, e)
	End Sub
	
End Class
