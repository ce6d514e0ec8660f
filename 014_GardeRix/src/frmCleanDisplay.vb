''' <summary>
''' Shown clears Tag and loads the instruction file into the rich text box; the clean-display button
''' sets Tag to "OK" only when the viewer command returns zero, so a caller can read Tag to tell
''' whether a clean succeeded. Each handler catches any exception and reports it through
''' DisplayError instead of letting it escape.
''' </summary>
Friend Class frmCleanDisplay
    Inherits System.Windows.Forms.Form

    ' Names of the controls requiring visual preferences.
    Private visualControls() As String = {"components", "ToolTipMain", "cmdCleanDisplay", "cmdWebHelp", "rtbCleanDisplay", "cmdClose", "Label1"}

    Public Shared Function CreateInstance() As frmCleanDisplay
        Dim theInstance As frmCleanDisplay = New frmCleanDisplay()
        Return theInstance
    End Function

    Private Sub cmdCleanDisplay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCleanDisplay.Click
        Dim lngStatus As Integer
        Try

            ' A nonzero status is an error code, turned into readable text by
            ' CCGetAPIReturnString.
            lngStatus = objCAMCAD.IssueCommand(33107)
            If lngStatus <> 0 Then
                DisplayError("Clean Display", CCGetAPIReturnString(lngStatus))
            Else
                Tag = "OK"
            End If

        Catch
            DisplayError("SOLRAZO Assist", "Clean Display")

        End Try

    End Sub
    Private Sub cmdWebHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWebHelp.Click

        Try

            IE.Visible = True
            ' New Uri throws on a malformed link, which the Catch below reports.
            IE.Navigate(New Uri(gsaRSIWebLinks(2)))

        Catch
            DisplayError("SOLRAZO Assist", "Web Help ClickC")

        End Try

    End Sub
    Private Sub frmCleanDisplay_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Shown

        Try
            Tag = ""
            ' WinForms raises Shown only on a form's first display, so this load and the Tag reset
            ' happen once per instance.
            rtbCleanDisplay.LoadFile(My.Application.Info.DirectoryPath & "\" & "documents\" & "CleanDisplay.rtf")
        Catch
            DisplayError("SOLRAZO Assist", "Clean Display Form Active")
        End Try

    End Sub
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Try

            ' Hide keeps the instance alive, so Tag and the loaded text persist.
            Me.Hide()

        Catch
            DisplayError("SOLRAZO Assist", "Close Click")

        End Try
    End Sub
End Class
