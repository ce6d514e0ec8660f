' Stand-in for JRO (Jet Replication Objects), which can't be had here: JetEngine.CompactDatabase only. The files
' are SQLite files (see the ADODB stand-in); compacting checks the source and writes a compacted copy to the
' destination, which must not exist yet, as with Jet.
Namespace JRO

    Public Class JetEngine

        Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal DestConnection As String)
            Dim sDest As String = ADODB.JetProvider.DataSourceOf(DestConnection).Replace("\"c, Path.DirectorySeparatorChar)
            If File.Exists(sDest) Then Throw New IOException("Database already exists: " & sDest)
            Using conn As SqliteConnection = ADODB.JetProvider.OpenDatabase(SourceConnection)
                Using cmd As New SqliteCommand("PRAGMA integrity_check", conn)
                    Dim sResult As String = Convert.ToString(cmd.ExecuteScalar())
                    If sResult <> "ok" Then Throw New InvalidDataException("The database is damaged: " & sResult)
                End Using
                Using cmd As New SqliteCommand("VACUUM INTO @f", conn)
                    cmd.Parameters.Add(New SqliteParameter("@f", sDest))
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub

    End Class

End Namespace
