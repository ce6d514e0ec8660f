Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the imaging control's property dialog only for the two combo positions handled with
    ''' the IC library, and routes any failure to DisplayException instead of letting it escape the
    ''' click event.
    ''' </summary>
    Private Sub btnProperties_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnProperties.Click
        Try
            ' SelectedIndex is -1 when nothing is selected and 0 for the first item, so for
            ' example index 0 or -1 both fall through to Case Else.
            Select Case cboCamera.SelectedIndex
                Case 1, 2 'USB 2.0 camera with IC lib
                    ' Called on the UI thread inside the click handler, so the form waits here for
                    ' as long as the call runs.
                    IcImagingControl1.ShowPropertyDialog()
                ' Any other selection, including indexes 0, 3 and up, or -1, leaves the button
                ' click with no visible effect and no message.
                Case Else

            End Select
        Catch ex As Exception
            ' An exception from the dialog call, or from reading the combo, ends up here, so the
            ' handler always returns normally to the Windows Forms message loop.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes straight to ToggleZoom with no Try block, so unlike btnProperties_Click an exception
    ''' raised there leaves this event handler unhandled.
    ''' </summary>
    Private Sub btnZoom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnZoom.Click
        ToggleZoom()
    End Sub

End Class
