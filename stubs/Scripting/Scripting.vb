' Stand-in for the Microsoft Scripting Runtime COM library (FileSystemObject, TextStream), which can't be had
' off Windows: only the members that 004, 010, 013 and 020 call, doing the real file work with System.IO.
Namespace Scripting

    Public Enum IOMode
        ForReading = 1
        ForWriting = 2
        ForAppending = 8
    End Enum

    Public Enum Tristate
        TristateUseDefault = -2
        TristateTrue = -1
        TristateFalse = 0
    End Enum

    <ComVisible(True), ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject

        Public Function FileExists(ByVal FileSpec As String) As Boolean
            Return File.Exists(FileSpec)
        End Function

        Public Function CreateTextFile(ByVal FileName As String, Optional ByVal Overwrite As Boolean = True, Optional ByVal Unicode As Boolean = False) As TextStream
            If Not Overwrite AndAlso File.Exists(FileName) Then
                Throw New IOException("File already exists: " & FileName)
            End If
            Return New TextStream(New StreamWriter(FileName, False, GetEncoding(Unicode)))
        End Function

        Public Function OpenTextFile(ByVal FileName As String, Optional ByVal IOMode As IOMode = IOMode.ForReading, Optional ByVal Create As Boolean = False, Optional ByVal Format As Tristate = Tristate.TristateFalse) As TextStream
            If Not Create AndAlso Not File.Exists(FileName) Then
                Throw New FileNotFoundException("File not found", FileName)
            End If
            ' The callers only write: ForAppending keeps what the file holds, the other modes start it empty.
            Return New TextStream(New StreamWriter(FileName, IOMode = IOMode.ForAppending, GetEncoding(Format = Tristate.TristateTrue)))
        End Function

        Private Shared Function GetEncoding(ByVal bUnicode As Boolean) As System.Text.Encoding
            If bUnicode Then
                Return System.Text.Encoding.Unicode
            End If
            Return System.Text.Encoding.Default
        End Function

    End Class

    ''' <summary>
    ''' Unlike the real TextStream, which can also read and write text without a line break, this
    ''' one offers only WriteLine and Close.
    ''' </summary>
    Public Class TextStream

        Private m_Writer As StreamWriter

        Friend Sub New(ByVal writer As StreamWriter)
            m_Writer = writer
            m_Writer.AutoFlush = True
        End Sub

        ''' <summary>
        ''' Each line ends with CR LF, as the real WriteLine's does.
        ''' </summary>
        Public Sub WriteLine(Optional ByVal Text As String = "")
            m_Writer.Write(Text & vbCrLf)
        End Sub

        Public Sub Close()
            If m_Writer IsNot Nothing Then
                m_Writer.Close()
                m_Writer = Nothing
            End If
        End Sub

    End Class

End Namespace
