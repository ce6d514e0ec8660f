Option Strict Off
Option Explicit On

Imports System.Windows.Forms

''' <summary>
''' Tool window whose Shown handler loads the instructions and runs the fixture break-direction
''' command, while each button forwards one view, search or help action. Every handler traps its own
''' exceptions and reports them through DisplayError with a fixed title and context text, so no
''' exception leaves a handler.
''' </summary>
Friend Class frmPinOffsetting
	Inherits System.Windows.Forms.Form

	'************************************************************
	'
	' Form:     		frmPinOffsetting
	'
	' Form Module:	    frmPinOffsetting.frm
	'
	' Revision Date:    11 June 2010
	'
	' Revision No:      V1.0.0005
    '
    ' Changes:          No changes were made for this version.
    '
	'************************************************************

    Private visualControls() As String = New String() {"components", "ToolTipMain", "cmdZoomIn", "cmdZoomOut", "cmdZoomWindow", _
                                                       "cmdZoomBoard", "Frame1", "txtFind", "cmdFind", "cmdWebHelp", "rtbPinOffsetting", _
                                                       "cmdClose", "Label1"}

    ''' <summary>
    ''' Each call builds a fresh form. Shown is raised only on an instance's first display, so only
    ''' a new instance repeats the instruction load and the break-direction command.
    ''' </summary>
    Public Shared Function CreateInstance() As frmPinOffsetting
        Dim theInstance As frmPinOffsetting = New frmPinOffsetting()
        Return theInstance
    End Function

    Private Sub cmdFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFind.Click
        Try
            ' The search box text is passed on unchanged, including when it is empty.
            objCAMCAD.ZoomExtentsOfComponents(txtFind.Text)
        Catch excep As Exception
            DisplayError("SOLRAZO Assist", "Find Click")
            Exit Sub
        End Try

    End Sub

	Private Sub cmdWebHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWebHelp.Click
        Try
            IE.Visible = True
            ' Entry 8 of gsaRSIWebLinks gives the address. A value that is not a valid absolute
            ' URI makes the Uri constructor throw, and the handler reports that.
            IE.Navigate(New System.Uri(gsaRSIWebLinks(8)))
        Catch excep As Exception
            DisplayError("SOLRAZO Assist", "Web Help Click")
            Exit Sub
        End Try

	End Sub

	Private Sub cmdZoomBoard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZoomBoard.Click
        Try

            objCAMCAD.IssueCommand(CAMCADAPI.CAMCADCommands.cmdViewBoard)
        Catch excep As Exception
            DisplayError("SOLRAZO Assist", "Board View Click")
            Exit Sub
        End Try

	End Sub

	''' <summary>
	''' The four zoom buttons differ only in the command they issue. Their IssueCommand result is
	''' ignored, unlike in the Shown handler.
	''' </summary>
	Private Sub cmdZoomIn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZoomIn.Click
        Try
            objCAMCAD.IssueCommand(CAMCADAPI.CAMCADCommands.cmdViewZoomIn)
        Catch excep As Exception
            DisplayError("SOLRAZO Assist", "Zoom In Click")
            Exit Sub
        End Try

	End Sub

	Private Sub cmdZoomOut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZoomOut.Click
        Try
            objCAMCAD.IssueCommand(CAMCADAPI.CAMCADCommands.cmdViewZoomOut)
        Catch excep As Exception
            DisplayError("SOLRAZO Assist", "Zoom Out Click")
            Exit Sub
        End Try

	End Sub

	Private Sub cmdZoomWindow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZoomWindow.Click
        Try
            objCAMCAD.IssueCommand(CAMCADAPI.CAMCADCommands.cmdViewZoomWindow)
        Catch excep As Exception
            DisplayError("SOLRAZO Assist", "Zoom Window Click")
            Exit Sub
        End Try

	End Sub

	Private Sub frmPinOffsetting_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Shown
        Dim sError As String
        Dim sTitle As String

        Dim lngResult As Integer

        Try
            Me.Tag = ""

            ' The instructions are read from documents\PinOffsetting.rtf beside the application.
            ' If loading throws, the rest of the Try is skipped, so the break-direction command
            ' never runs.
            rtbPinOffsetting.LoadFile(My.Application.Info.DirectoryPath & "\documents\PinOffsetting.rtf")

            ' A result of zero passes silently. Any other value is turned into text by
            ' CCGetAPIReturnString and shown under the "Pin Offsets" title.
            lngResult = objCAMCAD.IssueCommand(CAMCADAPI.CAMCADCommands.cmdAutoFixtureBreakDirections)
            If lngResult <> 0 Then
                sTitle = "Pin Offsets"
                sError = CCGetAPIReturnString(lngResult)
                DisplayError(sTitle, sError)
            End If

        Catch excep As Exception
            DisplayError("SOLRAZO Assist", "Pin Offseting Form Activate")
            Exit Sub
        End Try

    End Sub

	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Try
            ' Hiding keeps the instance and its loaded text alive. Showing it again does not raise
            ' Shown, so the command is not issued again.
            Me.Hide()
        Catch excep As Exception
            DisplayError("SOLRAZO Assist", "Close Click")
            Exit Sub
        End Try

	End Sub
End Class
