Option Explicit On
Imports GardeRix.CAMCADAPI.CCAPIObject
Imports GardeRix.CAMCADAPI.CAMCADCommands

''' <summary>
''' Close only hides this form, so the same instance can be shown again; on each showing Tag starts
''' as "" and becomes "OK" when the layer commands succeed.
''' </summary>
Friend Class frmSetLayers
    Inherits System.Windows.Forms.Form
    Private visualControls() As String = New String() {"components", _
                                                    "ToolTipMain", "cmdSetLayers", "cmdClose", _
                                                    "cmdWebHelp", "rtbSetLayersFile", "Label1"}

    Public Shared Function CreateInstance() As frmSetLayers
        Dim theInstance As frmSetLayers = New frmSetLayers()
        Return theInstance
    End Function

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Try
            ' Hide rather than Close keeps the instance and its Tag available to be used again.
            Me.Hide()
        Catch Excep As System.Exception
            DisplayError("SOLRAZO Assist", "Close Click")
        End Try
    End Sub

    Private Sub cmdSetLayers_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetLayers.Click
        Dim i As Integer, sMsg As String, sTitle As String
        Try
            ' To set layers, show Edit Layers Dialog - and enter Prepare Layers
            i = objCAMCAD.IssueCommand(iCmdLayerEditDlg)
            ' Because i is reassigned here, the status tested below comes from this command; a
            ' nonzero code is turned into text by CCGetAPIReturnString.
            i = objCAMCAD.IssueCommand(iCmdLayerSetEntityDisplay)
            If i <> 0 Then
                sTitle = "SetLayers"
                sMsg = CCGetAPIReturnString(i)
                DisplayError(sTitle, sMsg)
            Else
                ' Tag marks success only when the command returned 0.
                Me.Tag = "OK"
            End If
        Catch excep As Exception
            ' If an exception occurs, the Tag update is skipped and a generic message is shown.
            sTitle = "SOLRAZO Assist"
            sMsg = "Set Layers"
            DisplayError(sTitle, sMsg)
        End Try
    End Sub

    Private Sub cmdWebHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWebHelp.Click
        Try
            IE.Visible = True
            ' The browser is made visible before it navigates; a malformed link throws into the
            ' catch below.
            IE.Navigate(New Uri(gsaRSIWebLinks(5)))
        Catch Excep As System.Exception
            DisplayError("SOLRAZO Assist", "Web Help Click")
        End Try
    End Sub

    Private Sub frmSetLayers_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Shown
        Try
            ' Tag is reset here, so a hidden form that is shown again starts unmarked.
            Me.Tag = ""
            ' The path is relative to the program's folder; if the file is missing or is not RTF,
            ' the exception is caught and the box stays empty.
            rtbSetLayersFile.LoadFile(My.Application.Info.DirectoryPath & "\documents\SetLayers.rtf")
        Catch excep As System.Exception
            DisplayError("SOLRAZO Assist", "Set Layers Form Activate")
        End Try
    End Sub

End Class
