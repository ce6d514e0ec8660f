Friend Class frmDFTAnalysis
    Inherits System.Windows.Forms.Form

    Private visualControls() As String = New String() {"components", "ToolTipMain", "cmdWebHelp", "rtbDFTAnalysis", "cmdClose", "Label1"}

    Public Shared Function CreateInstance() As frmDFTAnalysis
        Dim theInstance As New frmDFTAnalysis()
        Return theInstance
    End Function

    ''' <summary>
    ''' Hides rather than closes, so the form object survives and can be shown again.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

        Try
            Me.Hide()
        Catch
            DisplayError("SOLRAZO Assist", "Close Click")
        End Try

    End Sub
    Private Sub cmdWebHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWebHelp.Click

        Try
            IE.Visible = True
            ' Same as frmDeviceTyper but uses entry 9 of gsaRSIWebLinks; a malformed entry is
            ' caught and reported.
            IE.Navigate(New Uri(gsaRSIWebLinks(9)))

        Catch
            DisplayError("SOLRAZO Assist", "Web Help Click")
        End Try

    End Sub

    Private Sub frmDFTAnalysis_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Shown
        Try
            ' Only loads the instructions from the documents folder under the application
            ' directory; unlike frmDeviceTyper, no CAMCAD command is issued when this form
            ' appears.
            rtbDFTAnalysis.LoadFile(My.Application.Info.DirectoryPath & "\documents\DFTAnalysis.rtf")

        Catch
            DisplayError("SOLRAZO Assist", "DFT Analysis Form Activate")
        End Try
    End Sub

End Class
