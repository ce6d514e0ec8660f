Public Class BoardTests

    ''' <summary>
    ''' Makes a board as the New Board dialog does (a copy of the program's Template.HWDB, its
    ''' Boards record added through ClsBase), closes it, and opens it again as the main window does:
    ''' the record reads back.
    ''' </summary>
    <Fact>
    Public Sub NewBoardCanBeOpenedAgain()
        ControlMode()
        Dim sFolder As String = IO.Path.GetDirectoryName(GetType(ClsDefaults).Assembly.Location)
        Dim sBoard As String = IO.Path.Combine(IO.Path.GetTempPath(), "test-board.hwdb")
        IO.File.Copy(IO.Path.Combine(sFolder, "Template.HWDB"), sBoard, True)

        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim board As New ClsBase(db, "Boards", "BoardId")
        Dim iCols, iName, iNewId As Integer
        Assert.True(board.GetColumnCount(iCols))
        Assert.True(board.GetColumnIndex("Name", iName))
        Dim values(iCols - 1) As Object
        values(iName) = "Test Board"
        Assert.True(board.AddDataRow(values, iNewId))
        board.Dispose(False)
        db.Dispose()

        Dim db2 As New HWVDBDatabase.HWDatabase
        db2.Open(sBoard)
        Dim board2 As New ClsBase(db2, "Boards", "BoardId")
        Dim row As DataRow = Nothing
        Assert.True(board2.GetDataRow(CStr(iNewId), row))
        Assert.Equal("Test Board", CStr(row.Item("Name")))
        board2.Dispose(False)
        db2.Dispose()
    End Sub

    ''' <summary>
    ''' A sequence renamed in the tree's grid (an edited row of the class's in-memory table) is
    ''' still written by UpdateDataSet after another sequence was deleted through DeleteDataRow.
    ''' </summary>
    <Fact>
    Public Sub GridEditIsSavedAfterAnotherRowIsDeleted()
        ControlMode()
        Dim sFolder As String = IO.Path.GetDirectoryName(GetType(ClsDefaults).Assembly.Location)
        Dim sBoard As String = IO.Path.Combine(IO.Path.GetTempPath(), "grid-board.hwdb")
        IO.File.Copy(IO.Path.Combine(sFolder, "Template.HWDB"), sBoard, True)

        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim seq As New ClsBase(db, "Sequences", "SeqId")
        Dim iCols, iName, iKept, iDeleted As Integer
        Assert.True(seq.GetColumnCount(iCols))
        Assert.True(seq.GetColumnIndex("Name", iName))
        Dim values(iCols - 1) As Object
        values(iName) = "SEQ-1"
        Assert.True(seq.AddDataRow(values, iKept))
        values(iName) = "SEQ-2"
        Assert.True(seq.AddDataRow(values, iDeleted))
        Assert.True(seq.SetDataTable("SELECT * FROM Sequences"))
        Dim dt As DataTable = Nothing
        Assert.True(seq.GetDataTable(dt))
        For Each dr As DataRow In dt.Rows
            If CInt(dr("SeqId")) = iKept Then dr("Name") = "SEQ-1 renamed"
        Next
        Assert.True(seq.DeleteDataRow(CStr(iDeleted)))
        Assert.True(seq.UpdateDataSet())
        seq.Dispose(False)
        db.Dispose()

        Dim db2 As New HWVDBDatabase.HWDatabase
        db2.Open(sBoard)
        Dim seq2 As New ClsBase(db2, "Sequences", "SeqId")
        Dim row As DataRow = Nothing
        Assert.True(seq2.GetDataRow(CStr(iKept), row))
        Assert.Equal("SEQ-1 renamed", CStr(row.Item("Name")))
        seq2.Dispose(False)
        db2.Dispose()
    End Sub

End Class
