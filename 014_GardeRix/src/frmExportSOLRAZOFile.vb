Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic

''' <summary>
''' Tag holds the result of each showing: Shown clears it, and only an export that returns zero sets
''' it to "OK".
''' </summary>
Friend Class frmExportSOLRAZOFile
	Inherits System.Windows.Forms.Form
	Private visualControls() As String = New String() {"components", "ToolTipMain", "cmdExportSOLRAZOFile", "cmdWebHelp", "rtbExportSOLRAZOFile", "cmdClose", "Label1"}
	''' <summary>
	''' Returns a new form on every call; nothing is cached.
	''' </summary>
	Public Shared Function CreateInstance() As frmExportSOLRAZOFile
		Dim theInstance As New frmExportSOLRAZOFile()
		Return theInstance
	End Function
	
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Try
			
			' Hides rather than closes, so the form and its Tag can still be read after this
			' button.
			Me.Hide()
			
		Catch excep As System.Exception
			' Error
			DisplayError("SOLRAZO Assist", "Close Click")
		End Try
	End Sub
	
	Private Sub cmdExportSOLRAZOFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExportSOLRAZOFile.Click
		Dim iRetVal As Integer
		
		Try
			'Set MSComDlg properties
			SaveFileDialog1.FileName = gsFilename & ".SOLRAZO"
			' The default name is gsFilename plus ".SOLRAZO", so "board" gives "board.SOLRAZO".
			SaveFileDialog1.Filter = "SOLRAZO File (*.SOLRAZO)|*.SOLRAZO"
			SaveFileDialog1.DefaultExt = ".SOLRAZO"
			
			SaveFileDialog1.OverwritePrompt = True
			' Cancel skips the export and leaves Tag unchanged.
			If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
			iRetVal = objCAMCAD.Export(66, SaveFileDialog1.FileName)
			' A nonzero code is turned into text by CCGetAPIReturnString and shown, and Tag stays
			' empty.
			If iRetVal <> 0 Then
				DisplayError("Export SOLRAZO File", CAMCADAPI.CCGetAPIReturnString(iRetVal))
				' Error
			Else
				Me.Tag = "OK"
			End If
		Catch excep As System.Exception
			' Error
			DisplayError("SOLRAZO Assist", "Export SOLRAZO File")
		End Try
	End Sub
	
	Private Sub cmdWebHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWebHelp.Click
		Try
			
			'Open help page
			IE.Visible = True
			' The Uri constructor throws on a malformed link, which the Catch sends to the shared
			' error display.
			IE.Navigate(New Uri(gsaRSIWebLinks(12)))
			
		Catch excep As System.Exception
			' Error
			DisplayError("SOLRAZO Assist", "Web Help Click")
		End Try
	End Sub
	
	''' <summary>
	''' Runs on each showing and reloads the RTF from the documents folder under the application
	''' directory.
	''' </summary>
	Private Sub frmExportSOLRAZOFile_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Shown
		Try
			
			' The reset makes each showing start as not OK, even if an earlier showing exported.
			Me.Tag = "" 'Tag: OK - ok, "" - no ok
			
			'Load the documents
			rtbExportSOLRAZOFile.LoadFile(My.Application.Info.DirectoryPath & "\documents\ExportSOLRAZOFile.rtf")
			
		Catch excep As System.Exception
			' Error
			DisplayError("SOLRAZO Assist", "Export SOLRAZO File Form Activate")
		End Try
	End Sub
End Class
