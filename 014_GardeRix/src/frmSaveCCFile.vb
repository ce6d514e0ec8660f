Option Explicit On
Imports GardeRix.CAMCADAPI.CCAPIObject
Imports GardeRix.CAMCADAPI.CAMCADCommands

''' <summary>
''' Close only hides this form, so one instance keeps its Tag between showings: Tag is "" until a
''' save succeeds and "OK" after that.
''' </summary>
Friend Class frmSaveCCFile
	Inherits System.Windows.Forms.Form
	Private visualControls() As String = New String() {"components", _
													"ToolTipMain", "cmdSaveCCFile", "cmdWebHelp", _
													"rtbSaveCCFile", "cmdClose", "Label1"}

	Public Shared Function CreateInstance() As frmSaveCCFile
		Dim theInstance As frmSaveCCFile = New frmSaveCCFile()
		Return theInstance
	End Function

	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Try
			' Hide keeps the form and its Tag alive instead of disposing it, so it can be shown
			' again and read afterwards.
			Me.Hide()
		Catch Excep As System.Exception
			DisplayError("SOLRAZO Assist", "Close Click")
		End Try
	End Sub

	Private Sub cmdSaveCCFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveCCFile.Click
        Dim i As Integer, sMsg As String, sTitle As String
        Try
            ' The suggested name is the current design name plus the extension; for example,
            ' gsFilename "board" gives "board.CC".
            SaveFileDialog1.FileName = gsFilename & ".CC"
            SaveFileDialog1.Filter = "CAMCAD File (*.CC)|*.CC"
            SaveFileDialog1.DefaultExt = ".CC"
            SaveFileDialog1.OverwritePrompt = True
            ' If the user cancels, the design is not saved and Tag is left unchanged.
            If SaveFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            ' A return of 0 counts as success; any other value is an error code that
            ' CCGetAPIReturnString turns into text.
            i = objCAMCAD.SaveDataFileAs(SaveFileDialog1.FileName)
            If i <> 0 Then
                sTitle = "Save CC File"
                sMsg = CCGetAPIReturnString(i)
                DisplayError(sTitle, sMsg)
            Else
                Me.Tag = "OK"
            End If

        Catch excep As System.Exception
            ' If an exception occurs, a generic message is shown and Tag keeps its value.
            sTitle = "SOLRAZO Assist"
            sMsg = "Save CC File"
            DisplayError(sTitle, sMsg)
        End Try

	End Sub

	Private Sub cmdWebHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWebHelp.Click
		Try
			IE.Visible = True
			' A malformed link makes the Uri constructor throw, and the catch below handles it.
			IE.Navigate(New Uri(gsaRSIWebLinks(13)))
		Catch Excep As System.Exception
			DisplayError("SOLRAZO Assist", "Web Help Click")
		End Try
	End Sub

    Private Sub frmSaveCCFile_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Shown
        Try
            ' Tag is cleared each time the form is shown, so an "OK" from an earlier save does not
            ' carry over.
            Me.Tag = ""
            ' The file is looked up under the program's folder; if it is missing or is not RTF,
            ' LoadFile throws and the box stays empty.
            rtbSaveCCFile.LoadFile(My.Application.Info.DirectoryPath & "\documents\SaveCCFile.rtf")
        Catch excep As System.Exception
            DisplayError("SOLRAZO Assist", "Save CC File Form Activate")
        End Try
    End Sub
End Class
