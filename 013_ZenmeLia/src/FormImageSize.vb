' The caller fills the four public strings before showing the dialog, because Load copies
' sHorizontal and sVertical into the text boxes. Default only refills the boxes from the default
' strings; the public fields change only when OK copies the boxes back, sets DialogResult to OK
' and closes. Cancel, as CancelButton, closes with Cancel and leaves every field untouched.
Option Strict Off
Option Explicit On

''' <summary>
''' Edits the camera image size (horizontal and vertical, in the board unit). Default puts back
''' the factory sizes sHDefault and sVDefault; OK leaves the edited sizes in sHorizontal and
''' sVertical.
''' </summary>
Public Class FormImageSize
    Inherits System.Windows.Forms.Form

    Public sHorizontal As String = ""
    Public sVertical As String = ""
    Public sHDefault As String = ""
    Public sVDefault As String = ""

    Friend WithEvents lblHorizontal As System.Windows.Forms.Label
    Friend WithEvents txtHorizontal As System.Windows.Forms.TextBox
    Friend WithEvents lblVertical As System.Windows.Forms.Label
    Friend WithEvents txtVertical As System.Windows.Forms.TextBox
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblHorizontal = New System.Windows.Forms.Label
        Me.txtHorizontal = New System.Windows.Forms.TextBox
        Me.lblVertical = New System.Windows.Forms.Label
        Me.txtVertical = New System.Windows.Forms.TextBox
        Me.btnDefault = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.lblHorizontal.Location = New System.Drawing.Point(8, 12)
        Me.lblHorizontal.Size = New System.Drawing.Size(70, 20)
        Me.lblHorizontal.Text = "Horizontal:"
        Me.txtHorizontal.Location = New System.Drawing.Point(80, 10)
        Me.txtHorizontal.Size = New System.Drawing.Size(130, 20)
        Me.lblVertical.Location = New System.Drawing.Point(8, 40)
        Me.lblVertical.Size = New System.Drawing.Size(70, 20)
        Me.lblVertical.Text = "Vertical:"
        Me.txtVertical.Location = New System.Drawing.Point(80, 38)
        Me.txtVertical.Size = New System.Drawing.Size(130, 20)
        Me.btnDefault.Location = New System.Drawing.Point(8, 72)
        Me.btnDefault.Size = New System.Drawing.Size(75, 25)
        Me.btnDefault.Text = "Default"
        Me.btnOK.Location = New System.Drawing.Point(89, 72)
        Me.btnOK.Size = New System.Drawing.Size(60, 25)
        Me.btnOK.Text = "OK"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(155, 72)
        Me.btnCancel.Size = New System.Drawing.Size(60, 25)
        Me.btnCancel.Text = "Cancel"
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(222, 106)
        Me.Controls.Add(Me.lblHorizontal)
        Me.Controls.Add(Me.txtHorizontal)
        Me.Controls.Add(Me.lblVertical)
        Me.Controls.Add(Me.txtVertical)
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormImageSize"
        Me.Text = "Image Size"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub FormImageSize_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtHorizontal.Text = sHorizontal
        txtVertical.Text = sVertical
    End Sub

    Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        txtHorizontal.Text = sHDefault
        txtVertical.Text = sVDefault
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The text is stored exactly as typed, with no numeric check, so an empty box stores an
        ' empty string.
        sHorizontal = txtHorizontal.Text
        sVertical = txtVertical.Text
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
