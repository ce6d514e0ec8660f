Imports Microsoft.Win32
Public Class FormActivation
    Public Enum ExitCodes
        ActivateCode
        ContinueCode
        ExitCode
    End Enum

    ''' <summary>
    ''' Each button handler sets this just before hiding the form, so it records which button
    ''' dismissed the dialog; if no handler ran, it keeps the enum default, ActivateCode.
    ''' </summary>
    Public ExitCode As ExitCodes

    Private Sub cmdActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActivate.Click

        Try

            ' The trimmed text is written back into the boxes, so the checks, the stored values
            ' and what the user sees all match.
            txtTrackerActivationCode.Text = txtTrackerActivationCode.Text.Trim()
            txtProberActivationCode.Text = txtProberActivationCode.Text.Trim()

            If txtTrackerActivationCode.Text = "" And txtProberActivationCode.Text = "" Then
                DisplayMessage("Please enter an Activation Code, copy and paste the activation code from the activation email", MsgBoxStyle.OkOnly, "ZenmeLia Activation", False)
                Exit Sub
            End If

            ' An empty field is skipped, but a filled one must be exactly 30 or 34 characters. For
            ' example, a 32-character paste is rejected here, and neither code is stored.
            If txtTrackerActivationCode.Text <> "" And txtTrackerActivationCode.Text.Length <> 30 And txtTrackerActivationCode.Text.Length <> 34 Then
                DisplayMessage("Invalid Tracker Activation Code, copy and paste the activation code from the activation email", MsgBoxStyle.OkOnly, "ZenmeLia Activation", False)
                Exit Sub
            End If

            If txtProberActivationCode.Text <> "" And txtProberActivationCode.Text.Length <> 30 And txtProberActivationCode.Text.Length <> 34 Then
                DisplayMessage("Invalid Prober Activation Code, copy and paste the activation code from the activation email", MsgBoxStyle.OkOnly, "ZenmeLia Activation", False)
                Exit Sub
            End If

            ' Nothing is written until both codes pass their checks, so a bad prober code never
            ' leaves a new tracker code stored.
            If txtTrackerActivationCode.Text <> "" Then SetRegKey("General", Me.txtTrackerActivationCode.Text, "TrackerActivation", Registry.CurrentUser)
            If txtProberActivationCode.Text <> "" Then SetRegKey("General", Me.txtProberActivationCode.Text, "ProberActivation", Registry.CurrentUser)
            Me.ExitCode = ExitCodes.ActivateCode
            ' Hiding rather than closing keeps the form object, with its ExitCode, available after
            ' the dialog ends.
            Me.Hide()

        Catch ex As Exception
            ' An exception skips the ExitCode assignment and Hide, so the dialog stays open for
            ' another try.
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' This button is created hidden, so it must be made visible before a user can click it.
    ''' </summary>
    Private Sub cmdContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click
        Me.ExitCode = ExitCodes.ContinueCode
        Me.Hide()
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.ExitCode = ExitCodes.ExitCode
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Load runs once, before the form is first shown, so the splash form is hidden at that point.
    ''' </summary>
    Private Sub FormActivation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Not frmSplash Is Nothing Then frmSplash.Hide()

    End Sub
End Class
