' Builds a fixed, centred splash window with no control box or taskbar button, showing the product
' name, the application's version and a status line that ShowStatus rewrites.
Option Strict Off
Option Explicit On

''' <summary>
''' The start-up window: the product name and the load step Startup is working on.
''' </summary>
Public Class FormSplash
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    ''' <summary>
    ''' Starts with no text; only ShowStatus fills it.
    ''' </summary>
    Friend WithEvents lblStatus As System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblProduct = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.SuspendLayout()
        Me.lblProduct.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Bold)
        Me.lblProduct.Location = New System.Drawing.Point(12, 30)
        Me.lblProduct.Size = New System.Drawing.Size(396, 40)
        Me.lblProduct.Text = "ZenmeLia 4.3"
        Me.lblProduct.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblVersion.Location = New System.Drawing.Point(12, 76)
        Me.lblVersion.Size = New System.Drawing.Size(396, 20)
        Me.lblVersion.Text = "Version " & Application.ProductVersion
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblStatus.Location = New System.Drawing.Point(12, 140)
        Me.lblStatus.Size = New System.Drawing.Size(396, 20)
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ClientSize = New System.Drawing.Size(420, 180)
        Me.Controls.Add(Me.lblProduct)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ZenmeLia 4.3"
        Me.Name = "FormSplash"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Shows the current load step and repaints at once, since Startup runs before the message loop.
    ''' </summary>
    Public Sub ShowStatus(ByVal sMessage As String)
        lblStatus.Text = sMessage
        lblStatus.Refresh()
    End Sub

End Class
