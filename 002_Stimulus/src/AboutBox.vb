''' <summary>
''' The About box of the Help menu: program name, version and description, closed with OK.
''' </summary>
Public Class AboutBox
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblProductName As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents OKButton As System.Windows.Forms.Button

    Public Sub New()
        Me.lblProductName = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.OKButton = New System.Windows.Forms.Button()
        ' SuspendLayout defers layout until ResumeLayout(False) at the end. All positions and
        ' sizes are then applied together rather than one relayout per setting.
        Me.SuspendLayout()
        Me.lblProductName.Location = New System.Drawing.Point(12, 12)
        Me.lblProductName.Size = New System.Drawing.Size(320, 17)
        Me.lblVersion.Location = New System.Drawing.Point(12, 36)
        Me.lblVersion.Size = New System.Drawing.Size(320, 17)
        Me.lblDescription.Location = New System.Drawing.Point(12, 60)
        Me.lblDescription.Size = New System.Drawing.Size(320, 34)
        ' With DialogResult set to OK, a click on this button closes the form opened by ShowDialog
        ' and returns OK, without any Click handler.
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKButton.Location = New System.Drawing.Point(257, 104)
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.Text = "&OK"
        ' The same button is both AcceptButton and CancelButton. Enter and Escape therefore both
        ' close the box, and both return OK.
        Me.AcceptButton = Me.OKButton
        Me.CancelButton = Me.OKButton
        Me.ClientSize = New System.Drawing.Size(344, 139)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblProductName, Me.lblVersion, Me.lblDescription, Me.OKButton})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About Dorrovel Stimulus Control"
        Me.ResumeLayout(False)
    End Sub

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The label texts are filled at Load rather than in the constructor, after the controls
        ' have been created and added.
        lblProductName.Text = "Dorrovel Stimulus Control"
        lblVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        lblDescription.Text = "Sets up and switches the NI PXI-4110, PXI-6541 and PXI-5412 stimulus instruments."
    End Sub

End Class
