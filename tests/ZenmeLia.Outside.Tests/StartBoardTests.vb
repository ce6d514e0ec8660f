Public Class StartBoardTests

    ''' <summary>
    ''' A board that has no sequence yet (as File > New leaves it), named at start, opens without a
    ''' database error: with an empty sequence grid no component query is made for a sequence.
    ''' </summary>
    <Fact>
    Public Sub BoardWithoutSequencesOpensAtStart()
        Dim sBoard As String = EmptyBoard()
        Dim sLog As String = IO.Path.Combine(IO.Path.GetTempPath(), "outside-boards", "WorkstationLog1.txt")
        Dim iLogged As Integer = If(IO.File.Exists(sLog), IO.File.ReadAllText(sLog).Length, 0)

        Dim main As Form = StartMainWindow(False, sBoard)
        Try
            Assert.Contains("Empty Board", CStr(CallByName(Field(main, "m_TreeWnd"), "Title", CallType.Get)))
            Assert.DoesNotContain("SQL", IO.File.ReadAllText(sLog).Substring(iLogged))
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' Tools > Options, OK, on that board: the prober pane takes the new options without an error
    ''' (the sequence class has no current row to read the alignments of).
    ''' </summary>
    <Fact>
    Public Sub OptionsOkOnBoardWithoutSequences()
        Dim sBoard As String = EmptyBoard()
        Dim sLog As String = IO.Path.Combine(IO.Path.GetTempPath(), "outside-boards", "WorkstationLog1.txt")
        Dim main As Form = StartMainWindow(False, sBoard)
        Try
            Dim iLogged As Integer = IO.File.ReadAllText(sLog).Length
            Dim answer As New Timer With {.Interval = 300}
            AddHandler answer.Tick, Sub()
                                        For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(o) o.GetType().Name = "FormOptions").ToList()
                                            CType(Field(f, "btnOK"), Button).PerformClick()
                                        Next
                                    End Sub
            answer.Start()
            CType(Field(main, "mnuOptions"), MenuItem).PerformClick()
            answer.Stop()
            answer.Dispose()
            Assert.DoesNotContain("InitAlignTab", IO.File.ReadAllText(sLog).Substring(iLogged))
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>A board file as File > New leaves it: its Boards record and no sequence.</summary>
    Private Shared Function EmptyBoard() As String
        Dim sBoard As String = IO.Path.Combine(IO.Path.GetTempPath(), "empty-board.hwdb")
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ClsDefaults).Assembly.Location), "Template.HWDB"), sBoard, True)
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        AddRow(db, "Boards", "BoardId", {"Name", "Empty Board", "UnitOfMeasure", "Mils"})
        db.Dispose()
        Return sBoard
    End Function

End Class
