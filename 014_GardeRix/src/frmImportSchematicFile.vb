Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Shows import instructions and three actions against the CAD session held in objCAMCAD. When
''' shown, the form clears its Tag and loads the instructions from an RTF file in the application's
''' documents folder. An import sets Tag to "OK" only if the command succeeds and the file-type
''' check passes. Each handler sends run-time errors to DisplayError.
''' </summary>
Friend Class frmImportSchematicFile
    Inherits System.Windows.Forms.Form
    '------------------------------------------------------------------------------------------
    ' Purpose: Run SOLRAZO Assist to import schematic file
    ' Notes  : CAMCAD must be running to import a schematic file
    '
    ' Change History
    '
    ' 09/11/2012 - Original Version
    '------------------------------------------------------------------------------------------
    Public Shared Function CreateInstance() As frmImportSchematicFile
        Dim theInstance As frmImportSchematicFile = New frmImportSchematicFile()
        Return theInstance
    End Function
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        On Error GoTo ErrHandler

        ' Hiding instead of closing keeps the instance and its Tag alive.
        Me.Hide()
        Exit Sub
ErrHandler:
        DisplayError("SOLRAZO Assist", "Close Click")
        Exit Sub
	End Sub
    Private Sub cmdImportSchematic_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImportSchematic.Click
        On Error GoTo ErrHandler
        Dim iReturnCode As Integer
        Const cPROC As String = "Import Schematic File"


        iReturnCode = objCAMCAD.IssueCommand(CC_ID_FILE_IMPORT)
        ' A non-zero code is an API failure: CCGetAPIReturnString turns it into text for the
        ' error, and the file-type check is skipped.
        If iReturnCode <> 0 Then
            DisplayError(cPROC, CCGetAPIReturnString(iReturnCode))
        Else
            If CheckForFileType(17) Then Me.Tag = "OK"
        End If

        Exit Sub
ErrHandler:
        DisplayError("SOLRAZO Assist", cPROC)
        Exit Sub
    End Sub
	Private Sub cmdWebHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWebHelp.Click
		On Error GoTo ErrHandler
		
		IE.Visible = True
        ' New Uri throws on a link without a scheme, which ends in ErrHandler.
        IE.Navigate(New Uri(gsaRSIWebLinks(11))) '// ensure protocol type is in path & file name
		
		Exit Sub

ErrHandler:
		DisplayError("SOLRAZO Assist", "Web Help Click")
		Exit Sub
		
	End Sub
    Private Sub frmImportSchematicFile_Shown(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Shown
        On Error GoTo ErrHandler
        Const cPROC As String = "Import Schematic File Form Activate"

        ' Clearing here means "OK" can come only from an import made during this display.
        Me.Tag = ""

        'Display instructions from ImportSchematicFile.rtf file

        rtbImportSchematicFile.LoadFile(My.Application.Info.DirectoryPath & "\documents\ImportSchematicFile.rtf")

        Exit Sub
ErrHandler:

        ' LoadFile raises an error here if the RTF file is missing or unreadable.
        DisplayError("SOLRAZO Assist", cPROC)

        Exit Sub

    End Sub
End Class
