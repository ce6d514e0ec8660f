Option Strict Off
Option Explicit On
''' <summary>
''' The form's Tag reports how it closed: "CANCEL" from Cancel, empty from Previous or Next.
''' </summary>
Friend Class frmBoard
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Names of the form's visual members.
    ''' </summary>
    Private visualControls() As String = New String() {"components", "ToolTipMain", "lstInstructions", "cmdSelAll", "cmdCancel", "cmdBack", "lstBoardPath", "lstPath", "cmdNext", "cmdHelp", "lstBoard", "lstSystem", "Label2", "Label1", "listBoxHelper1"}
	
	Private Sub cmdBack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBack.Click
		' Previous clears Tag, then hides this step only when GetSystemtoLoad returns False.
		Me.Tag = ""
		If Not GetSystemtoLoad Then
			Me.Hide()
		End If
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' "CANCEL" in Tag lets a caller tell cancelling apart from Previous and Next, which both
		' leave Tag empty.
		Me.Tag = "CANCEL"
        Me.Hide()
	End Sub
	
	Private Sub cmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click
        Dim answer As String
        Try
            Me.Tag = ""
            If Me.lstBoard.SelectedItems.Count = 1 Then
                ReDim boardsSelected(0)
                ' Trailing spaces are trimmed from name and revision, so name "CPU  " and revision
                ' "B " give "CPU-B.MDB".
                DbFileName = boardName.TrimEnd() & "-" & boardRev.TrimEnd() & ".MDB"
                If Not ValidFilename(DbFileName) Then
                    formDefaultName.ShowDialog()
                End If
                ' An empty DbFileName after the save dialog skips the conversion and keeps this
                ' form open.
                Open_FileSaveDialog()
                If DbFileName <> "" Then
                    'UPGRADE_WARNING: Dir has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC3998A169"'
                    answer = Dir(DbFileName)
                    ' Any file already at the chosen path is deleted before formStatus runs, so
                    ' the new database replaces it.
                    If answer <> "" AndAlso System.IO.File.Exists(DbFileName) Then System.IO.File.Delete(DbFileName)
                    formStatus.ShowDialog()
                    Me.Hide()
                End If
            Else
                ' With zero or several boards selected, ConvertBoards queues each selected board in
                ' boardsSelected and formStatus converts them in one go.
                ReDim boardsSelected(0)
                ConvertBoards()
                Me.Hide()
            End If
        Catch ex As Exception
            ' Any failure in the Next sequence is shown to the user as a message rather than
            ' thrown.
            DisplayMessage(Err.Description, MsgBoxStyle.Information, "Dorrovel Workstation Convert")
        End Try
	End Sub
	
	Private Sub cmdSelAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelAll.Click
		Dim i As Integer
		' Adds every index, selecting all boards in the list.
		For i = 0 To Me.lstBoard.Items.Count - 1
			Me.lstBoard.SelectedIndices.Add(i)
		Next i
	End Sub
	
	Private Sub lstBoard_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstBoard.SelectedIndexChanged
        ' The list index is used directly as the index into boardArray, so both must stay in the
        ' same order.
        Dim selectedI As Integer = lstBoard.SelectedIndex
        ' Several boards may be selected, so deselecting the last one leaves no index to read.
        If selectedI < 0 Then Exit Sub
		boardID = boardArray(selectedI).ID 'selected item's node
		boardName = boardArray(selectedI).name 'selected item's program
		boardRev = boardArray(selectedI).Revision
		' Next becomes usable only once a board has been picked.
		cmdNext.Enabled = True
		cmdNext.Focus()
	End Sub
	
	Private Sub lstSystem_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstSystem.SelectedIndexChanged
		' lstPath, saInstructions and saInstrLen are read at lstSystem's index, so they must match
		' the sorted system list.
		systemPath = Me.lstPath.Items(Me.lstSystem.SelectedIndex).ToString
		systemName = lstSystem.Items(lstSystem.SelectedIndex).ToString
		systemInstructions = saInstructions(Me.lstSystem.SelectedIndex) 'node
		systemInstrLen = saInstrLen(Me.lstSystem.SelectedIndex) 'length of entire program in bytes
		With Me.lstSystem 'the program
			GetBoards(.SelectedIndex)
		End With
		' The board list is reloaded for the new system, so Next stays off until a board is chosen
		' again.
		Me.cmdNext.Enabled = False
	End Sub
	
	Public Sub New()
		MyBase.New()
		' This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	
	Private Sub frmBoard_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
		' Activating and raising the form keeps this step in front when it appears.
		Me.Activate()
		Me.BringToFront()
	End Sub
End Class
