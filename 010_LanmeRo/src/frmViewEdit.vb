Imports VB = Microsoft.VisualBasic
Friend Class frmViewEdit
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
#End Region
    Private Sub frmViewEdit_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated, MyBase.Shown
        On Error GoTo CatchError
        Dim sTitle As String
        ' Tag must hold the file path. The file is reloaded as plain text when shown and on every
        ' activation, which replaces any text typed into the box since the last load.
        RichTextBox1.LoadFile(Me.Tag, RichTextBoxStreamType.PlainText)
        Exit Sub
CatchError:
        sTitle = "View Edit Form Activate"
        DisplayError("LanmeRo", sTitle)
        Exit Sub
    End Sub
    Private Sub frmViewEdit_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        On Error GoTo CatchError
        Dim sTitle As String
        ' The question is asked after the form has closed. Yes writes the box back over the same
        ' path in Tag, No leaves the file as it was, and a failed save is reported at CatchError.
        If MsgBox("Do you want to save the changes to the Evrenia File?", MsgBoxStyle.YesNo, "Evrenia File Save") = MsgBoxResult.Yes Then
            RichTextBox1.SaveFile(Me.Tag, RichTextBoxStreamType.PlainText)
        End If
        Exit Sub
CatchError:
        sTitle = "View Edit Form Unload"
        DisplayError("LanmeRo", sTitle)
        Exit Sub

    End Sub
End Class
