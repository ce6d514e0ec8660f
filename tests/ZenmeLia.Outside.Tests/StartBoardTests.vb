Public Class StartBoardTests

    ''' <summary>
    ''' A board that has no sequence yet (as File > New leaves it), named at start, opens without a
    ''' database error: with an empty sequence grid no component query is made for a sequence.
    ''' </summary>
    <Fact>
    Public Sub BoardWithoutSequencesOpensAtStart()
        Dim sBoard As String = IO.Path.Combine(IO.Path.GetTempPath(), "h18-empty-board.hwdb")
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ClsDefaults).Assembly.Location), "Template.HWDB"), sBoard, True)
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        AddRow(db, "Boards", "BoardId", {"Name", "h18 Empty Board", "UnitOfMeasure", "Mils"})
        db.Dispose()
        Dim sLog As String = IO.Path.Combine(IO.Path.GetTempPath(), "h10-outside-boards", "WorkstationLog1.txt")
        Dim iLogged As Integer = If(IO.File.Exists(sLog), IO.File.ReadAllText(sLog).Length, 0)

        Dim main As Form = StartMainWindow(False, sBoard)
        Try
            Assert.Contains("h18 Empty Board", CStr(CallByName(Field(main, "m_TreeWnd"), "Title", CallType.Get)))
            Assert.DoesNotContain("SQL", IO.File.ReadAllText(sLog).Substring(iLogged))
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

End Class
