Option Strict Off
Option Explicit On
''' <summary>
''' Asks for a valid board file name when the default one (board-revision.MDB) is not valid, or
''' for another name when the user declines to overwrite an existing file (checkFile). OK puts
''' the name into DbFileName; Cancel leaves DbFileName as it was.
''' </summary>
Friend Class frmDefaultName
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()
		' This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	Private Sub frmDefaultName_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
		txtName.Text = DbFileName
		txtName.SelectAll()
		txtName.Focus()
	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim sName As String = txtName.Text.Trim()
		' The name must pass the same test as the default name; with checkFile it must also
		' name no file already in the output folder.
		If sName = "" OrElse Not ValidFilename(sName) Then
			DisplayMessage("""" & sName & """ is not a valid file name.", MsgBoxStyle.Information, "Dorrovel Workstation Convert")
			Exit Sub
		End If
		If checkFile AndAlso System.IO.File.Exists(boardsPath & "\" & sName) Then
			DisplayMessage("File " & boardsPath & "\" & sName & " already exists.", MsgBoxStyle.Information, "Dorrovel Workstation Convert")
			Exit Sub
		End If
		DbFileName = sName
		Me.DialogResult = DialogResult.OK
		Me.Hide()
	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.DialogResult = DialogResult.Cancel
		Me.Hide()
	End Sub
End Class
