''' <summary>
''' HWDatabase.CreateDatabase, the empty intermediate board file that 023 fills: its tables, keys,
''' cascading foreign keys and column defaults, read back through the same Jet provider (ADODB).
''' </summary>
Public Class CreateDatabaseTests
    Implements IDisposable

    Private ReadOnly m_sFile As String = Path.Combine(Path.GetTempPath(), "hwdatabase_" & Guid.NewGuid().ToString("N") & ".mdb")

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(m_sFile)
    End Sub

    Private Function Scalar(ByVal cnn As ADODB.Connection, ByVal sSql As String) As Object
        Dim rs As ADODB.Recordset = cnn.Execute(sSql)
        Scalar = rs.Fields(0).Value
        rs.Close()
    End Function

    <Fact>
    Public Sub CreateDatabase_MakesTablesWithKeysCascadesAndDefaults()
        Assert.True(New Global.HWDatabase.HWDatabase().CreateDatabase(m_sFile))

        Dim cnn As New ADODB.Connection
        cnn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & m_sFile)
        Try
            cnn.Execute("INSERT INTO Board (Name) VALUES ('B1')")
            Dim iBoardId As Integer = Scalar(cnn, "SELECT @@identity FROM Board")
            ' Sequence.BoardId defaults to 1, the first board.
            cnn.Execute("INSERT INTO Sequence (Name) VALUES ('S1')")
            Assert.Equal(CLng(iBoardId), Scalar(cnn, "SELECT BoardId FROM Sequence"))
            cnn.Execute("INSERT INTO SeqExternal (SeqId) SELECT SeqId FROM Sequence")
            cnn.Execute("INSERT INTO Component (SeqId, Name) SELECT SeqId, 'U1' FROM Sequence")
            Assert.Equal(100.0, Scalar(cnn, "SELECT PinSpacing FROM Component"))
            Assert.Equal(True, Scalar(cnn, "SELECT Grid FROM Component"))
            cnn.Execute("INSERT INTO Scan (CompNetId) SELECT CompNetId FROM Component")
            Assert.Equal(True, Scalar(cnn, "SELECT Passed FROM Scan"))
            Assert.Equal(Date.Today, CDate(Scalar(cnn, "SELECT ScanDateTime FROM Scan")).Date)

            ' Deleting the board removes its sequences and all that hangs from them.
            cnn.Execute("DELETE FROM Board")
            For Each sTable As String In {"Sequence", "SeqExternal", "Component", "Scan"}
                Assert.Equal(0L, Scalar(cnn, "SELECT COUNT(*) FROM " & sTable))
            Next
            ' A component must belong to an existing sequence.
            Assert.ThrowsAny(Of Exception)(Sub() cnn.Execute("INSERT INTO Component (SeqId, Name) VALUES (99, 'U2')"))
        Finally
            cnn.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CreateDatabase_ExistingFile_ReturnsFalseAndKeepsIt()
        File.WriteAllText(m_sFile, "keep")
        Assert.False(New Global.HWDatabase.HWDatabase().CreateDatabase(m_sFile))
        Assert.Equal("keep", File.ReadAllText(m_sFile))
    End Sub

End Class
