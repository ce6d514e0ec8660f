''' <summary>
''' Drives the panelize steps through the host and reports the result in Tag. Showing the form
''' clears Tag and loads the instruction text. The Panelize button sends two host commands in order,
''' then scans the host's file list for a file of type 8 whose block returns an array for insert
''' type 6. Tag becomes "OK" only when such a file is found, so a caller can read it once the form
''' is hidden. Close only hides the form, so the instance and its Tag survive.
''' </summary>
Friend Class frmPanelizeBoard
    Inherits System.Windows.Forms.Form
    Private visualControls() As String = New String() {"components", "ToolTipMain", "cmdPanelize", "cmdWebHelp", "rtbPanelizeBoard", "cmdClose", "Label1"}

    Public Shared Function CreateInstance() As frmPanelizeBoard
        Dim theInstance As frmPanelizeBoard = New frmPanelizeBoard()
        Return theInstance
    End Function

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        ' Hide rather than Close keeps this instance and its Tag for the caller to read.
        Me.Hide()
    End Sub

    Private Sub cmdPanelize_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPanelize.Click
        Dim iBlockNumber As Integer
        Dim iMirror As Integer
        Dim iSourceFormat As Integer
        Dim iShow As Integer
        Dim iFileID As Integer
        Dim lCCStatus As Integer
        Dim sngRotation As Single
        Dim sngScale As Single
        Dim sngX As Single
        Dim sngY As Single
        Dim sName As String
        Dim vDataArray As Object
        Dim i As Integer

        vDataArray = Nothing
        sName = ""
        ' Shown fires only once per instance, so each run starts from an empty Tag.
        Me.Tag = ""

        Try
            ' Brings the host window forward before any command is sent. If no window has that
            ' title, AppActivate throws and the Catch reports it.
            AppActivate("CAMCAD")
            ' Any nonzero status stops the method here, so the second command runs only after the
            ' first succeeds.
            lCCStatus = objCAMCAD.IssueCommand(CC_ID_AUTO_BOARD_ORIGIN_BL)
            If lCCStatus <> 0 Then
                DisplayError("Panelize Board Origin", CAMCADAPI.CCGetAPIReturnString(lCCStatus))
                Exit Sub
            End If

            lCCStatus = objCAMCAD.IssueCommand(CC_ID_PANEL)

            If lCCStatus <> 0 Then
                DisplayError("Panelize Board", CAMCADAPI.CCGetAPIReturnString(lCCStatus))
                Exit Sub
            End If

            ' Refreshes CCFileList. Each file is one column along dimension 1; row 0 holds its ID
            ' and row 2 the type compared with 8.
            Call UpdateFileList()
            If Not CCFileList Is Nothing Then
                For i = 0 To CCFileList.GetUpperBound(1)
                    If CCFileList(2, i) = 8 Then
                        iFileID = CCFileList(0, i)
                        Call objCAMCAD.GetFile(iFileID, sName, iSourceFormat, sngX, sngY, sngScale, sngRotation, iMirror, iShow, iBlockNumber)
                        Call objCAMCAD.GetDataArrayByInsertType(iBlockNumber, 6, vDataArray)
                        ' The first file whose array is not Nothing ends the search. If none
                        ' qualifies, Tag stays empty.
                        If Not Object.Equals(vDataArray, Nothing) Then
                            Me.Tag = "OK"
                            Exit Sub
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Call DisplayError("SOLRAZO Assist", "Panelize Board")
        End Try
    End Sub

    Private Sub cmdWebHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWebHelp.Click
        Try
            IE.Visible = True
            IE.Navigate(New Uri(gsaRSIWebLinks(3)))
        Catch ex As Exception
            Call DisplayError("SOLRAZO Assist", "Web Help Click")
        End Try
    End Sub

    Private Sub frmPanelizeBoard_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Shown
        Try
            ' Reset on every showing so an "OK" from an earlier run cannot carry over.
            Me.Tag = ""
            rtbPanelizeBoard.LoadFile(My.Application.Info.DirectoryPath & "\documents\PanelizeBoard.rtf")
        Catch ex As Exception
            Call DisplayError("SOLRAZO Assist", "Panelize Board Form Activate")
        End Try
    End Sub
End Class
