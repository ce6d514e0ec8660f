Option Strict Off
Option Explicit On
''' <summary>
''' Appends messages to a text log; WriteString writes nothing until Init has opened the file, and
''' Close ends it.
''' </summary>
Public Class clsLogFile
    'Handle to scripting runtime for accessing files
    Private FileHandle As New Scripting.FileSystemObject
    Private tsStream As Scripting.TextStream
    Public Sub Init(ByVal sFilePath As String, ByVal sLogNumber As String)
        Try
            ' Opens the file for appending as ASCII and creates it if missing; folder "D:\Data"
            ' and number "3" give D:\Data\WorkstationLog3.txt.
            tsStream = FileHandle.OpenTextFile(sFilePath & "\WorkstationLog" & sLogNumber & ".txt", Scripting.IOMode.ForAppending, True, Scripting.Tristate.TristateFalse)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    Public Sub Close()

        Try
            tsStream.Close()
            tsStream = Nothing
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    Public Sub WriteString(ByVal sMessage As String)

        Try
            If Not tsStream Is Nothing Then
                ' WriteLine already ends the line, so the extra vbCrLf leaves a blank line after
                ' each message.
                tsStream.WriteLine(sMessage & vbCrLf)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
End Class
