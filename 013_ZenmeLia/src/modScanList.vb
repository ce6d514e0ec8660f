Option Strict Off
Option Explicit On

''' <summary>
''' Scan list files: plain text, one component or net name a line.
''' </summary>
Public Module modScanList

    ''' <summary>
    ''' Reads the lines of sPath into Lines, leaving out empty lines. Returns False when the file
    ''' cannot be read.
    ''' </summary>
    Public Function ReadFile(ByVal sPath As String, ByRef Lines() As String) As Boolean
        Try
            Dim saLines As New List(Of String)
            For Each sLine As String In File.ReadAllLines(sPath)
                If sLine.Trim <> "" Then saLines.Add(sLine.Trim)
            Next
            Lines = saLines.ToArray
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the names to sPath, one a line, replacing the file. Returns False on failure.
    ''' </summary>
    Public Function SaveFile(ByVal sPath As String, ByVal saNames() As String) As Boolean
        Try
            If saNames Is Nothing Then saNames = New String() {}
            File.WriteAllLines(sPath, saNames)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
