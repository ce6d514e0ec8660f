Option Strict Off
Option Explicit On

''' <summary>
''' Lets the user pick the live camera from the list the caller puts in CameraComboBox.
''' </summary>
Public Class FormSelectCamera
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblCamera As System.Windows.Forms.Label
    Friend WithEvents cboCamera As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblCamera = New System.Windows.Forms.Label
        Me.cboCamera = New System.Windows.Forms.ComboBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.lblCamera.Location = New System.Drawing.Point(8, 12)
        Me.lblCamera.Size = New System.Drawing.Size(60, 20)
        Me.lblCamera.Text = "Camera:"
        Me.cboCamera.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCamera.Location = New System.Drawing.Point(70, 10)
        Me.cboCamera.Size = New System.Drawing.Size(222, 21)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(136, 44)
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.Text = "OK"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(217, 44)
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.Text = "Cancel"
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(300, 78)
        Me.Controls.Add(Me.lblCamera)
        Me.Controls.Add(Me.cboCamera)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormSelectCamera"
        Me.Text = "Select Camera"
        Me.ResumeLayout(False)
    End Sub

    Public Function CameraComboBox() As ComboBox
        Return cboCamera
    End Function

    Private Sub FormSelectCamera_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If cboCamera.SelectedIndex < 0 And cboCamera.Items.Count > 0 Then cboCamera.SelectedIndex = 0
    End Sub

End Class
