''' <summary>
''' Helpers the converter shares: status logging to the caller's status box and log stream, the
''' repair of the MDB file before it is read, the null-safe value conversions used on the MDB rows,
''' and the messages for caught exceptions. Friend, so the program that uses this library keeps its
''' own helpers of the same names.
''' </summary>
Friend Module ModGlobal

    ''' <summary>
    ''' Appends the message to the status box and writes it to the log stream (UTF-16, as the
    ''' caller writes its own lines there). With bLogOnlyErrors set, only messages marked bError
    ''' are written.
    ''' </summary>
    Public Sub LogStatus(ByVal sMessage As String, ByVal rtfStatus As RichTextBox, ByVal logFile As FileStream, ByVal bLogOnlyErrors As Boolean, ByVal bError As Boolean)
        Try
            If bLogOnlyErrors And Not bError Then Exit Sub
            If rtfStatus IsNot Nothing Then
                rtfStatus.AppendText(sMessage)
                rtfStatus.Update()
            End If
            If logFile IsNot Nothing Then
                logFile.Write(System.Text.Encoding.Unicode.GetBytes(sMessage), 0, System.Text.Encoding.Unicode.GetByteCount(sMessage))
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Compacts and repairs the MDB file in place through the Jet engine; False when the file is
    ''' missing or cannot be repaired.
    ''' </summary>
    Public Function RepairMDB(ByVal sFileName As String) As Boolean
        Try
            If Not File.Exists(sFileName) Then Return False
            Dim sTempFile As String = sFileName & ".tmp"
            If File.Exists(sTempFile) Then File.Delete(sTempFile)
            Dim jetEngine As New JRO.JetEngine
            jetEngine.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sFileName, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sTempFile)
            File.Delete(sFileName)
            File.Move(sTempFile, sFileName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ConvertToString(ByVal oObject As Object) As String
        If oObject Is Nothing Then Return ""
        If oObject Is DBNull.Value Then Return ""
        Return oObject.ToString
    End Function

    Public Function ConvertToInteger(ByVal oObject As Object) As Integer
        If oObject Is Nothing Then Return 0
        If oObject Is DBNull.Value Then Return 0
        Return Val(oObject)
    End Function

    Public Function ConvertToLong(ByVal oObject As Object) As Long
        If oObject Is Nothing Then Return 0
        If oObject Is DBNull.Value Then Return 0
        Return Val(oObject)
    End Function

    Public Function ConvertToDouble(ByVal oObject As Object) As Double
        If oObject Is Nothing Then Return 0
        If oObject Is DBNull.Value Then Return 0
        Return Val(oObject)
    End Function

    Public Function ConvertToBoolean(ByVal oObject As Object) As Boolean
        If oObject Is Nothing Then Return False
        If oObject Is DBNull.Value Then Return False
        Return CBool(oObject)
    End Function

    Public Function ConvertToDate(ByVal oObject As Object) As DateTime
        If oObject Is Nothing Then Return Nothing
        If oObject Is DBNull.Value Then Return Nothing
        Return CDate(oObject)
    End Function

    Public Function ConvertToByteArray(ByVal oObject As Object) As Byte()
        If oObject Is Nothing Then Return Nothing
        If oObject Is DBNull.Value Then Return Nothing
        Return CType(oObject, Byte())
    End Function

    ''' <summary>
    ''' Shows the exception; with a status box or log stream given, it is also logged there.
    ''' </summary>
    Public Sub DisplayException(ByVal ex As Exception, Optional ByVal rtfStatus As RichTextBox = Nothing, Optional ByVal logFile As FileStream = Nothing)
        Dim sMessage As String = "Exception Error at " & ConvertToString(Now) & " : " & ex.Message & vbCrLf & "Stack: " & LTrim(ex.StackTrace)
        LogStatus(sMessage & vbCrLf, rtfStatus, logFile, False, True)
        DisplayMessage(sMessage, MsgBoxStyle.Critical, "Exception")
    End Sub

    Public Function DisplayMessage(ByVal Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing) As MsgBoxResult
        Return MsgBox(Prompt, Buttons, Title)
    End Function

End Module

''' <summary>
''' Where the primary key of a VDB table stands for BuildQuery: pkScalar is a single key in the
''' first column, so the column list starts at column 1.
''' </summary>
Public Enum enumPrimaryKeyType As Integer
    pkScalar = 1
End Enum
