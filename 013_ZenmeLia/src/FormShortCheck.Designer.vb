Partial Class FormShortCheck
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnRescan As System.Windows.Forms.Button
    Friend WithEvents btnStore As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents txtCommonPin As System.Windows.Forms.TextBox
    Friend WithEvents txtTestPin As System.Windows.Forms.TextBox
    Friend WithEvents chkShowDifference As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents lstShorts As System.Windows.Forms.ListBox
    Friend WithEvents lstStoredShorts As System.Windows.Forms.ListBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCommonPin = New System.Windows.Forms.TextBox()
        Me.txtTestPin = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkShowDifference = New System.Windows.Forms.CheckBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnRescan = New System.Windows.Forms.Button()
        Me.btnStore = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnExit = New System.Windows.Forms.Button()
        Me.lstShorts = New System.Windows.Forms.ListBox()
        Me.lstStoredShorts = New System.Windows.Forms.ListBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Common Pin"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 20)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Test Pin"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCommonPin
        '
        Me.txtCommonPin.Location = New System.Drawing.Point(88, 18)
        Me.txtCommonPin.Name = "txtCommonPin"
        Me.txtCommonPin.ReadOnly = True
        Me.txtCommonPin.Size = New System.Drawing.Size(72, 20)
        Me.txtCommonPin.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtCommonPin, "Displays the current Common pin activated for the shorts check")
        '
        'txtTestPin
        '
        Me.txtTestPin.Location = New System.Drawing.Point(88, 48)
        Me.txtTestPin.Name = "txtTestPin"
        Me.txtTestPin.ReadOnly = True
        Me.txtTestPin.Size = New System.Drawing.Size(72, 20)
        Me.txtTestPin.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtTestPin, "Displays the current Test pin activated for the shorts check")
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Stored Shorts"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(200, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 16)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Shorts"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtCommonPin)
        Me.GroupBox1.Controls.Add(Me.txtTestPin)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.chkShowDifference)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(376, 80)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        '
        'chkShowDifference
        '
        Me.chkShowDifference.Checked = True
        Me.chkShowDifference.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowDifference.Location = New System.Drawing.Point(176, 32)
        Me.chkShowDifference.Name = "chkShowDifference"
        Me.chkShowDifference.Size = New System.Drawing.Size(136, 16)
        Me.chkShowDifference.TabIndex = 9
        Me.chkShowDifference.Text = "Show Only Difference"
        Me.ToolTip1.SetToolTip(Me.chkShowDifference, "Checked to only show the shorts that don’t match the stored shorts")
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(200, 322)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(56, 23)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "&Close"
        Me.ToolTip1.SetToolTip(Me.btnClose, "Closes this dialog and continues the scan")
        '
        'btnRescan
        '
        Me.btnRescan.Location = New System.Drawing.Point(8, 322)
        Me.btnRescan.Name = "btnRescan"
        Me.btnRescan.Size = New System.Drawing.Size(56, 23)
        Me.btnRescan.TabIndex = 3
        Me.btnRescan.Text = "&Rescan"
        Me.ToolTip1.SetToolTip(Me.btnRescan, "Scans the pins again and updates the short information")
        '
        'btnStore
        '
        Me.btnStore.Location = New System.Drawing.Point(136, 322)
        Me.btnStore.Name = "btnStore"
        Me.btnStore.Size = New System.Drawing.Size(56, 23)
        Me.btnStore.TabIndex = 2
        Me.btnStore.Text = "&Store"
        Me.ToolTip1.SetToolTip(Me.btnStore, "Stores the shorted pins for the component")
        '
        'btnStop
        '
        Me.btnStop.Location = New System.Drawing.Point(72, 322)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(56, 23)
        Me.btnStop.TabIndex = 1
        Me.btnStop.Text = "S&top"
        Me.ToolTip1.SetToolTip(Me.btnStop, "Cancels the checking for shorted pins")
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(328, 322)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(56, 23)
        Me.btnHelp.TabIndex = 4
        Me.btnHelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.btnHelp, "Displays help for the short check dialog")
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(264, 322)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(56, 23)
        Me.btnExit.TabIndex = 9
        Me.btnExit.Text = "&Exit"
        Me.ToolTip1.SetToolTip(Me.btnExit, "Closes this dialog and stops the scan")
        '
        'lstShorts
        '
        Me.lstShorts.HorizontalScrollbar = True
        Me.lstShorts.Location = New System.Drawing.Point(200, 112)
        Me.lstShorts.Name = "lstShorts"
        Me.lstShorts.Size = New System.Drawing.Size(182, 199)
        Me.lstShorts.TabIndex = 10
        '
        'lstStoredShorts
        '
        Me.lstStoredShorts.HorizontalScrollbar = True
        Me.lstStoredShorts.Location = New System.Drawing.Point(8, 112)
        Me.lstStoredShorts.Name = "lstStoredShorts"
        Me.lstStoredShorts.Size = New System.Drawing.Size(182, 199)
        Me.lstStoredShorts.TabIndex = 11
        '
        'FormShortCheck
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(390, 357)
        Me.ControlBox = False
        Me.Controls.Add(Me.lstStoredShorts)
        Me.Controls.Add(Me.lstShorts)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.btnStore)
        Me.Controls.Add(Me.btnRescan)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormShortCheck"
        Me.Text = "Short Check"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
