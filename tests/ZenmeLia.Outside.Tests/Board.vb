''' <summary>
''' A small board file made as the program makes one (a copy of its Template.HWDB with records
''' added through ClsBase), opened in the main window the way the window opens a board: the
''' database object, the Boards table and then the program's own CreateNewTreeClasses.
''' </summary>
Friend Module Board

    ''' <summary>
    ''' Name written to the single Boards row that MakeBoard adds.
    ''' </summary>
    Friend Const BoardName As String = "Outside Test Board"
    ''' <summary>
    ''' Serial number stored on the one component scan that MakeBoard adds.
    ''' </summary>
    Friend Const SerialNumber As String = "SN-4711"
    ''' <summary>
    ''' Set by each MakeBoard call. Holds 0 until the first call and the latest board's ids after
    ''' that.
    ''' </summary>
    Friend ScanId As Integer
    Friend ScannedComponentId As Integer

    ''' <summary>
    ''' Builds one board with 2 sequences, 2 components per sequence and 2 pins per component: 4
    ''' components and 8 pins in all, plus one scan. Every call overwrites the same temp file, so
    ''' earlier boards are lost.
    ''' </summary>
    Friend Function MakeBoard() As String
        ' Template.HWDB is looked for in the folder of the program's assembly.
        Dim sFolder As String = IO.Path.GetDirectoryName(GetType(ClsDefaults).Assembly.Location)
        Dim sBoard As String = IO.Path.Combine(IO.Path.GetTempPath(), "outside-board.hwdb")
        IO.File.Copy(IO.Path.Combine(sFolder, "Template.HWDB"), sBoard, True)
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        ' Each AddRow returns the new key, which the child rows use as their foreign key.
        Dim iBoard As Integer = AddRow(db, "Boards", "BoardId", {"Name", BoardName, "Revision", "C", "Manufacturer", "Acme"})
        For iSeq As Integer = 1 To 2
            Dim iSeqId As Integer = AddRow(db, "Sequences", "SeqId", {"BoardId", iBoard, "Name", "SEQ-" & iSeq, "Side", "Top", "OrderNumber", iSeq})
            For iComp As Integer = 1 To 2
                ' Names join the two loop counters, so sequence 1, component 2 gives U12 and
                ' PN-12.
                Dim iCompId As Integer = AddRow(db, "Components", "CompNetId", {"SeqId", iSeqId, "Name", "U" & iSeq & iComp, "Component", True, "PartNumber", "PN-" & iSeq & iComp, "NumberOfPins", 2, "OrderNumber", iComp})
                ' Only U11, the first component of the first sequence, gets a scan.
                If iSeq = 1 AndAlso iComp = 1 Then
                    ScannedComponentId = iCompId
                    ScanId = AddRow(db, "ComponentScans", "CompScanId", {"CompNetId", iCompId, "ScanDateTime", New Date(2026, 12, 1, 10, 30, 0), "SerialNumber", SerialNumber, "Operator", "Tester", "Passed", False, "Compare", False, "Merged", False})
                End If
                For iPin As Integer = 1 To 2
                    AddRow(db, "Pins", "PinId", {"CompNetId", iCompId, "Name", "U" & iSeq & iComp & "-" & iPin, "PinNumber", iPin, "NetName", "NET" & iPin, "OrderNumber", iPin})
                Next
            Next
        Next
        ' The database is closed before the path is returned, so the main window can open the file
        ' itself.
        db.Dispose()
        Return sBoard
    End Function

    ''' <summary>
    ''' values holds name and value pairs in turn, such as {"Name", "X", "Revision", "C"}. Any
    ''' column not named stays Nothing in the row.
    ''' </summary>
    Friend Function AddRow(ByVal db As Object, ByVal sTable As String, ByVal sKey As String, ByVal values() As Object) As Integer
        Dim table As New ClsBase(db, sTable, sKey)
        Dim iCols, iIndex, iNewId As Integer
        table.GetColumnCount(iCols)
        Dim row(iCols - 1) As Object
        For i As Integer = 0 To values.Length - 1 Step 2
            ' An unknown column name throws ArgumentException with the message Table.Column.
            If Not table.GetColumnIndex(CStr(values(i)), iIndex) Then Throw New ArgumentException(sTable & "." & CStr(values(i)))
            row(iIndex) = values(i + 1)
        Next
        If Not table.AddDataRow(row, iNewId) Then Throw New InvalidOperationException("no row added to " & sTable)
        table.Dispose(False)
        Return iNewId
    End Function

    Friend Sub OpenBoard(ByVal main As Form, ByVal sBoard As String)
        ' The window's private path field is set first, as it would be after a normal open.
        main.GetType().GetField("m_dbName", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(main, sBoard)
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        SetGlobal("gDatabase", db)
        SetGlobal("gDatabaseObject", db)
        SetGlobal("g_Board", New ClsBase(db, "Boards", "BoardId"))
        main.GetType().GetMethod("CreateNewTreeClasses", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(main, Nothing)
        ' LoadTree is called late-bound on the window's m_TreeForm field.
        CallByName(Field(main, "m_TreeForm"), "LoadTree", CallType.Method)
        ' This gives the tree time to fill and draw before the test looks at it.
        Pump(1000)
    End Sub

    ''' <summary>Clicks a report screen's button and returns the text of the preview that opens, page by page, its lines joined by spaces (wraps follow the fonts).</summary>
    Friend Function PreviewText(ByVal screen As Form, ByVal sButton As String) As String
        screen.Show()
        Pump(500)
        ' Forms open before the click are recorded, so only a newly opened Preview counts.
        Dim before As New List(Of Form)(Application.OpenForms.Cast(Of Form))
        ' A message box the report code shows is answered as a user would, with OK.
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    ' Message boxes are found by their type name.
                                    For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                        box.Close()
                                    Next
                                End Sub
        answer.Start()
        Try
            CType(Field(screen, sButton), Button).PerformClick()
            Pump(1000)
        Finally
            answer.Stop()
            answer.Dispose()
        End Try
        ' The preview must be a new form titled "Preview", or the assertion fails.
        Dim preview As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) Not before.Contains(f) AndAlso f.Text = "Preview")
        Assert.NotNull(preview)
        Dim pages As New List(Of String)
        ' Each PictureBox is taken as one page, read in control order. Its text comes from
        ' AccessibleDescription, with CRLF line breaks turned into spaces.
        For Each pic As PictureBox In AllControls(preview).OfType(Of PictureBox)()
            pages.Add(pic.AccessibleDescription.Replace(vbCrLf, " "))
        Next
        preview.Close()
        screen.Close()
        ' Pages are joined with CRLF, so page breaks stay visible while line wraps do not.
        Return String.Join(vbCrLf, pages)
    End Function

    ''' <summary>
    ''' Walks depth-first, listing each child before that child's own descendants.
    ''' </summary>
    Friend Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Dim result As New List(Of Control)
        For Each child As Control In c.Controls
            result.Add(child)
            result.AddRange(AllControls(child))
        Next
        Return result
    End Function
End Module
