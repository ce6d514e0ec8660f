<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmPinOffsetting
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTipMain As System.Windows.Forms.ToolTip
	Public WithEvents cmdZoomIn As System.Windows.Forms.Button
	Public WithEvents cmdZoomOut As System.Windows.Forms.Button
	Public WithEvents cmdZoomWindow As System.Windows.Forms.Button
	Public WithEvents cmdZoomBoard As System.Windows.Forms.Button
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents txtFind As System.Windows.Forms.TextBox
	Public WithEvents cmdFind As System.Windows.Forms.Button
	Public WithEvents cmdWebHelp As System.Windows.Forms.Button
	Public WithEvents rtbPinOffsetting As System.Windows.Forms.RichTextBox
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPinOffsetting))
        Me.ToolTipMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.cmdZoomIn = New System.Windows.Forms.Button
        Me.cmdZoomOut = New System.Windows.Forms.Button
        Me.cmdZoomWindow = New System.Windows.Forms.Button
        Me.cmdZoomBoard = New System.Windows.Forms.Button
        Me.txtFind = New System.Windows.Forms.TextBox
        Me.cmdFind = New System.Windows.Forms.Button
        Me.cmdWebHelp = New System.Windows.Forms.Button
        Me.rtbPinOffsetting = New System.Windows.Forms.RichTextBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cmdZoomIn)
        Me.Frame1.Controls.Add(Me.cmdZoomOut)
        Me.Frame1.Controls.Add(Me.cmdZoomWindow)
        Me.Frame1.Controls.Add(Me.cmdZoomBoard)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 385)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(149, 81)
        Me.Frame1.TabIndex = 6
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Zoom"
        '
        'cmdZoomIn
        '
        Me.cmdZoomIn.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZoomIn.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZoomIn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZoomIn.Location = New System.Drawing.Point(8, 16)
        Me.cmdZoomIn.Name = "cmdZoomIn"
        Me.cmdZoomIn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZoomIn.Size = New System.Drawing.Size(33, 27)
        Me.cmdZoomIn.TabIndex = 10
        Me.cmdZoomIn.Text = "&In"
        Me.cmdZoomIn.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdZoomIn.UseVisualStyleBackColor = False
        '
        'cmdZoomOut
        '
        Me.cmdZoomOut.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZoomOut.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZoomOut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZoomOut.Location = New System.Drawing.Point(8, 49)
        Me.cmdZoomOut.Name = "cmdZoomOut"
        Me.cmdZoomOut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZoomOut.Size = New System.Drawing.Size(33, 26)
        Me.cmdZoomOut.TabIndex = 9
        Me.cmdZoomOut.Text = "&Out"
        Me.cmdZoomOut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdZoomOut.UseVisualStyleBackColor = False
        '
        'cmdZoomWindow
        '
        Me.cmdZoomWindow.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZoomWindow.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZoomWindow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZoomWindow.Location = New System.Drawing.Point(56, 16)
        Me.cmdZoomWindow.Name = "cmdZoomWindow"
        Me.cmdZoomWindow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZoomWindow.Size = New System.Drawing.Size(81, 27)
        Me.cmdZoomWindow.TabIndex = 8
        Me.cmdZoomWindow.Text = "&Window"
        Me.cmdZoomWindow.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdZoomWindow.UseVisualStyleBackColor = False
        '
        'cmdZoomBoard
        '
        Me.cmdZoomBoard.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZoomBoard.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZoomBoard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZoomBoard.Location = New System.Drawing.Point(56, 49)
        Me.cmdZoomBoard.Name = "cmdZoomBoard"
        Me.cmdZoomBoard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZoomBoard.Size = New System.Drawing.Size(81, 26)
        Me.cmdZoomBoard.TabIndex = 7
        Me.cmdZoomBoard.Text = "&Board"
        Me.cmdZoomBoard.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdZoomBoard.UseVisualStyleBackColor = False
        '
        'txtFind
        '
        Me.txtFind.AcceptsReturn = True
        Me.txtFind.BackColor = System.Drawing.SystemColors.Window
        Me.txtFind.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFind.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFind.Location = New System.Drawing.Point(71, 475)
        Me.txtFind.MaxLength = 0
        Me.txtFind.Name = "txtFind"
        Me.txtFind.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFind.Size = New System.Drawing.Size(86, 20)
        Me.txtFind.TabIndex = 5
        '
        'cmdFind
        '
        Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFind.Location = New System.Drawing.Point(8, 472)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFind.Size = New System.Drawing.Size(57, 25)
        Me.cmdFind.TabIndex = 4
        Me.cmdFind.Text = "&Find"
        Me.cmdFind.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdFind.UseVisualStyleBackColor = False
        '
        'cmdWebHelp
        '
        Me.cmdWebHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdWebHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdWebHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdWebHelp.Location = New System.Drawing.Point(8, 354)
        Me.cmdWebHelp.Name = "cmdWebHelp"
        Me.cmdWebHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdWebHelp.Size = New System.Drawing.Size(149, 25)
        Me.cmdWebHelp.TabIndex = 2
        Me.cmdWebHelp.Text = "&CAMCAD Help"
        Me.cmdWebHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdWebHelp.UseVisualStyleBackColor = False
        '
        'rtbPinOffsetting
        '
        Me.rtbPinOffsetting.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbPinOffsetting.Location = New System.Drawing.Point(8, 24)
        Me.rtbPinOffsetting.Name = "rtbPinOffsetting"
        Me.rtbPinOffsetting.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtbPinOffsetting.Size = New System.Drawing.Size(149, 324)
        Me.rtbPinOffsetting.TabIndex = 1
        Me.rtbPinOffsetting.Text = ""
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(8, 503)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(149, 25)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(10, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(104, 18)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Instructions:"
        '
        'frmPinOffsetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(165, 541)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.txtFind)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.cmdWebHelp)
        Me.Controls.Add(Me.rtbPinOffsetting)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 46)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPinOffsetting"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Pin Offsetting"
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
