Public Class CompactRepairTests
    ''' <summary>
    ''' The board-file tool that 013's File > Repair and Compact start: /R /P repairs a board file
    ''' and packs away the pages its deleted rows left; a file that is no board fails.
    ''' </summary>
    <Fact>
    Public Sub RepairAndPackShrinkABoardFileAndRefuseOtherFiles()
        Dim sBoard As String = IO.Path.Combine(IO.Path.GetTempPath(), "compact-" & Guid.NewGuid.ToString("N") & ".hwdb")
        Dim db As New HWVDBDatabase.HWDatabase
        db.Create(sBoard)
        db.Open(sBoard)
        db.ExecuteNonQuery("INSERT INTO Boards (Name) VALUES ('B')", 0, True)
        For i As Integer = 1 To 10
            db.ExecuteNonQuery("INSERT INTO BoardInstructions (BoardId, Instructions) VALUES (1, '" & New String("x"c, 100000) & "')", 0, True)
        Next
        db.ExecuteNonQuery("DELETE FROM BoardInstructions", 0, True)
        db.Dispose()
        Dim lBefore As Long = New IO.FileInfo(sBoard).Length
        Assert.Equal(0, Run("/R /P /F""" & sBoard & """"))
        Assert.True(New IO.FileInfo(sBoard).Length < lBefore)
        IO.File.WriteAllText(sBoard, "no board")
        Assert.Equal(1, Run("/P /F""" & sBoard & """"))
        IO.File.Delete(sBoard)
    End Sub

    Private Shared Function Run(ByVal sArguments As String) As Integer
        Using p As Process = Process.Start(New ProcessStartInfo(IO.Path.Combine(AppContext.BaseDirectory, "HWDBCompactRepair.exe"), sArguments) With {.UseShellExecute = False})
            p.WaitForExit()
            Return p.ExitCode
        End Using
    End Function
End Class
