Friend Class frmDeviceTyper
    Inherits System.Windows.Forms.Form

    Private visualControls() As String = New String() {"components", "ToolTipMain", "cmdWebHelp", "rtbDeviceTyper", "cmdClose", "Label1"}

    ''' <summary>
    ''' The command that places CAMCAD's main window (named by no constant of CAMCADAPI, so it takes
    ''' a number that no named command holds), and the window mode that restores it.
    ''' </summary>
    Private Const IssueCommandSizeMainWindow As Integer = 34004
    Private Enum displayMode
        Restore = 9
    End Enum

    ''' <summary>
    ''' Returns a new form on every call; no instance is cached or shared.
    ''' </summary>
    Public Shared Function CreateInstance() As frmDeviceTyper
        Dim theInstance As New frmDeviceTyper()
        Return theInstance
    End Function

    Private Sub cmdWebHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWebHelp.Click

        Try

            ' The shared IE object is made visible before navigating. Entry 6 of gsaRSIWebLinks
            ' must be a well-formed absolute URI; otherwise the Uri constructor throws and the
            ' error is reported here.
            IE.Visible = True
            IE.Navigate(New Uri(gsaRSIWebLinks(6)))

        Catch
            DisplayError("SOLRAZO Assist", "Web Help Click")
        End Try

    End Sub

    Private Sub frmDeviceTyper_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Shown
        Dim iStatus As Integer
        Try

            ' Shown fires once, on first display. If the RTF file is missing, the Catch is taken
            ' and the CAMCAD command below is skipped.
            rtbDeviceTyper.LoadFile(My.Application.Info.DirectoryPath & "\documents\DeviceTyper.rtf")
            Me.Tag = ""

            ' bring CAMCAD forward and run the device typer command
            AppActivate("CAMCAD")
            ' AppActivate throws when no CAMCAD window is found, which also skips the command. Any
            ' nonzero status is reported as text from CCGetAPIReturnString.
            iStatus = objCAMCAD.IssueCommand(CC_ID_DEVICE_TYPER)
            If iStatus <> 0 Then DisplayError("Device Typer", CCGetAPIReturnString(iStatus))

        Catch
            DisplayError("SOLRAZO Assist", "Device Typer Form Activate")
        End Try
    End Sub
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        ' close out form, bring the  CAMCAD window forward

        'moved close to beginning of procedure to prevent freezing if error
        'occurs
        Dim iStatus As Integer
        Dim iCAMCADWrappingWidth As Integer

        Try

            Me.Hide()

            iStatus = objCAMCAD.ShowMainWindow(displayMode.Restore)
            If iStatus <> 0 Then DisplayError("Show Main Window", CCGetAPIReturnString(iStatus))
            ' CAMCAD is placed right of frmMain and given the rest of the primary screen. With a
            ' 1920-pixel screen and a 300-pixel client width, it starts at x 308, is 1612 wide and
            ' is full screen height.
            iCAMCADWrappingWidth = frmMain.ClientRectangle.Width + 8
            iStatus = objCAMCAD.IssueCommand(IssueCommandSizeMainWindow, iCAMCADWrappingWidth, 0, Screen.PrimaryScreen.Bounds.Width - frmMain.ClientRectangle.Width - 8, Screen.PrimaryScreen.Bounds.Height, False)
            If iStatus <> 0 Then DisplayError("Size Main Window", CCGetAPIReturnString(iStatus))


        Catch
            DisplayError("SOLRAZO Assist", "Close Click")
        End Try

    End Sub
End Class
