Option Strict On

Public Class FormExError

    Private m_Msg As String

    Public Sub New(ByVal ex As Exception)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Text = "ZenmeLia Exception Error"
        ' The box is cleared first so that AppendText leaves only this report in it.
        txtMsg.Text = ""
        ' The report is built in a fixed order: message, time, product version, support note,
        ' source, target method, then the stack trace with its leading spaces trimmed. The parts
        ' are joined by CRLF so the multiline box shows one item per line.
        Dim msg As String = "Message:  " & ex.Message & vbCrLf & "This Error occurred at " & ConvertToString(Now()) & vbCrLf & "Exit ZenmeLia Version (" & Application.ProductVersion & ") and restart." & vbCrLf & "If the error is displayed again contact Dorrovel Technical Support." & vbCrLf & "Source:   " & ex.Source & vbCrLf & "Target:   " & If(ex.TargetSite Is Nothing, "", ex.TargetSite.Name) & vbCrLf & "Stack:   " & LTrim(ex.StackTrace)
        txtMsg.AppendText(msg)
        txtMsg.Update()

    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        ' This copies everything in the box, so the clipboard gets the same report the user sees.
        Clipboard.SetDataObject(txtMsg.Text)
    End Sub

End Class
