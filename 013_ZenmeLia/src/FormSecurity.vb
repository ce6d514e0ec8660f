Option Strict Off
Option Explicit On

''' <summary>
''' Shows the software mode and the activated serial numbers this session runs under.
''' </summary>
Public Class FormSecurity
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblInfo = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.lblInfo.Location = New System.Drawing.Point(8, 8)
        Me.lblInfo.Size = New System.Drawing.Size(284, 80)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(217, 96)
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.Text = "OK"
        Me.AcceptButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(300, 130)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormSecurity"
        Me.Text = "Security"
        Me.ResumeLayout(False)
    End Sub

    Private Sub FormSecurity_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            lblInfo.Text = "Software Mode: " & g_SoftwareMode.ToString & vbCrLf & _
                           "Tracker Serial Number: " & GetTrackerSerialNumber() & vbCrLf & _
                           "Prober Serial Number: " & GetProberSerialNumber()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
