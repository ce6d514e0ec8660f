''' <summary>
''' The workstation's archive library: expands a zip archive (a board backup or one of the board
''' archives inside it) into a folder.
''' </summary>
Public Class DorrovelCompress
    ''' <summary>
    ''' Extracts every entry of the archive into sDirectory, replacing files of the same name.
    ''' Returns False when the archive is missing or can't be read.
    ''' </summary>
    Public Function DeCompress(ByVal sArchivePath As String, ByVal sDirectory As String) As Boolean
        Try
            Using zip As System.IO.Compression.ZipArchive = System.IO.Compression.ZipFile.OpenRead(sArchivePath)
                For Each entry As System.IO.Compression.ZipArchiveEntry In zip.Entries
                    Dim sTarget As String = IO.Path.Combine(sDirectory, entry.FullName.Replace("\"c, "/"c))
                    If entry.Name = "" Then
                        IO.Directory.CreateDirectory(sTarget)
                    Else
                        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sTarget))
                        System.IO.Compression.ZipFileExtensions.ExtractToFile(entry, sTarget, True)
                    End If
                Next
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
