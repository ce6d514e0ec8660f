<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSetupTestPoints
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTipMain As System.Windows.Forms.ToolTip
	Public WithEvents txtFind As System.Windows.Forms.TextBox
	Public WithEvents cmdFind As System.Windows.Forms.Button
	Public WithEvents cmdZoomBoard As System.Windows.Forms.Button
	Public WithEvents cmdZoomWindow As System.Windows.Forms.Button
	Public WithEvents cmdZoomOut As System.Windows.Forms.Button
	Public WithEvents cmdZoomIn As System.Windows.Forms.Button
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents txtTestPoint As System.Windows.Forms.TextBox
	Public WithEvents cmdWebHelp As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdRemoveTestAttribute As System.Windows.Forms.Button
	Public WithEvents rtbSetupTestPoints As System.Windows.Forms.RichTextBox
	Public WithEvents cmdSetTestAttribute As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetupTestPoints))
		Me.ToolTipMain = New System.Windows.Forms.ToolTip(components)
		Me.txtFind = New System.Windows.Forms.TextBox
		Me.cmdFind = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.cmdZoomBoard = New System.Windows.Forms.Button
		Me.cmdZoomWindow = New System.Windows.Forms.Button
		Me.cmdZoomOut = New System.Windows.Forms.Button
		Me.cmdZoomIn = New System.Windows.Forms.Button
		Me.txtTestPoint = New System.Windows.Forms.TextBox
		Me.cmdWebHelp = New System.Windows.Forms.Button
		Me.cmdClose = New System.Windows.Forms.Button
		Me.cmdRemoveTestAttribute = New System.Windows.Forms.Button
		Me.rtbSetupTestPoints = New System.Windows.Forms.RichTextBox
		Me.cmdSetTestAttribute = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		Me.txtFind.AcceptsReturn = True
		Me.txtFind.BackColor = System.Drawing.SystemColors.Window
		Me.txtFind.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFind.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFind.Location = New System.Drawing.Point(84, 493)
		Me.txtFind.MaxLength = 0
		Me.txtFind.Name = "txtFind"
		Me.txtFind.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFind.Size = New System.Drawing.Size(73, 20)
		Me.txtFind.TabIndex = 13
		Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFind.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFind.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFind.Location = New System.Drawing.Point(8, 490)
		Me.cmdFind.Name = "cmdFind"
		Me.cmdFind.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFind.Size = New System.Drawing.Size(57, 25)
		Me.cmdFind.TabIndex = 12
		Me.cmdFind.Text = "&Find"
		Me.cmdFind.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdFind.UseVisualStyleBackColor = False
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.cmdZoomBoard)
		Me.Frame1.Controls.Add(Me.cmdZoomWindow)
		Me.Frame1.Controls.Add(Me.cmdZoomOut)
		Me.Frame1.Controls.Add(Me.cmdZoomIn)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 406)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(149, 78)
		Me.Frame1.TabIndex = 7
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Zoom"
		Me.cmdZoomBoard.BackColor = System.Drawing.SystemColors.Control
		Me.cmdZoomBoard.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdZoomBoard.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdZoomBoard.Location = New System.Drawing.Point(56, 47)
		Me.cmdZoomBoard.Name = "cmdZoomBoard"
		Me.cmdZoomBoard.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdZoomBoard.Size = New System.Drawing.Size(81, 22)
		Me.cmdZoomBoard.TabIndex = 11
		Me.cmdZoomBoard.Text = "&Board"
		Me.cmdZoomBoard.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdZoomBoard.UseVisualStyleBackColor = False
		Me.cmdZoomWindow.BackColor = System.Drawing.SystemColors.Control
		Me.cmdZoomWindow.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdZoomWindow.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdZoomWindow.Location = New System.Drawing.Point(56, 16)
		Me.cmdZoomWindow.Name = "cmdZoomWindow"
		Me.cmdZoomWindow.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdZoomWindow.Size = New System.Drawing.Size(81, 25)
		Me.cmdZoomWindow.TabIndex = 10
		Me.cmdZoomWindow.Text = "&Window"
		Me.cmdZoomWindow.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdZoomWindow.UseVisualStyleBackColor = False
		Me.cmdZoomOut.BackColor = System.Drawing.SystemColors.Control
		Me.cmdZoomOut.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdZoomOut.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdZoomOut.Location = New System.Drawing.Point(8, 47)
		Me.cmdZoomOut.Name = "cmdZoomOut"
		Me.cmdZoomOut.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdZoomOut.Size = New System.Drawing.Size(33, 22)
		Me.cmdZoomOut.TabIndex = 9
		Me.cmdZoomOut.Text = "&Out"
		Me.cmdZoomOut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdZoomOut.UseVisualStyleBackColor = False
		Me.cmdZoomIn.BackColor = System.Drawing.SystemColors.Control
		Me.cmdZoomIn.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdZoomIn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdZoomIn.Location = New System.Drawing.Point(8, 16)
		Me.cmdZoomIn.Name = "cmdZoomIn"
		Me.cmdZoomIn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdZoomIn.Size = New System.Drawing.Size(33, 25)
		Me.cmdZoomIn.TabIndex = 8
		Me.cmdZoomIn.Text = "&In"
		Me.cmdZoomIn.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdZoomIn.UseVisualStyleBackColor = False
		Me.txtTestPoint.AcceptsReturn = True
		Me.txtTestPoint.BackColor = System.Drawing.SystemColors.Window
		Me.txtTestPoint.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtTestPoint.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtTestPoint.Location = New System.Drawing.Point(8, 345)
		Me.txtTestPoint.MaxLength = 0
		Me.txtTestPoint.Name = "txtTestPoint"
		Me.txtTestPoint.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtTestPoint.Size = New System.Drawing.Size(149, 20)
		Me.txtTestPoint.TabIndex = 6
		Me.cmdWebHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdWebHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdWebHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdWebHelp.Location = New System.Drawing.Point(8, 279)
		Me.cmdWebHelp.Name = "cmdWebHelp"
		Me.cmdWebHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdWebHelp.Size = New System.Drawing.Size(149, 25)
		Me.cmdWebHelp.TabIndex = 4
		Me.cmdWebHelp.Text = "&CAMCAD Help"
		Me.cmdWebHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdWebHelp.UseVisualStyleBackColor = False
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(8, 521)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(149, 25)
		Me.cmdClose.TabIndex = 3
		Me.cmdClose.Text = "&Close"
		Me.cmdClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdClose.UseVisualStyleBackColor = False
		Me.cmdRemoveTestAttribute.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRemoveTestAttribute.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRemoveTestAttribute.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRemoveTestAttribute.Location = New System.Drawing.Point(8, 371)
		Me.cmdRemoveTestAttribute.Name = "cmdRemoveTestAttribute"
		Me.cmdRemoveTestAttribute.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRemoveTestAttribute.Size = New System.Drawing.Size(149, 29)
		Me.cmdRemoveTestAttribute.TabIndex = 2
		Me.cmdRemoveTestAttribute.Text = "&Remove Test Attribute"
		Me.cmdRemoveTestAttribute.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdRemoveTestAttribute.UseVisualStyleBackColor = False
		Me.rtbSetupTestPoints.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.rtbSetupTestPoints.Location = New System.Drawing.Point(8, 25)
		Me.rtbSetupTestPoints.Name = "rtbSetupTestPoints"
		Me.rtbSetupTestPoints.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
		Me.rtbSetupTestPoints.Size = New System.Drawing.Size(149, 248)
		Me.rtbSetupTestPoints.TabIndex = 1
		Me.rtbSetupTestPoints.Text = ""
		Me.cmdSetTestAttribute.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSetTestAttribute.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSetTestAttribute.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSetTestAttribute.Location = New System.Drawing.Point(8, 310)
		Me.cmdSetTestAttribute.Name = "cmdSetTestAttribute"
		Me.cmdSetTestAttribute.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSetTestAttribute.Size = New System.Drawing.Size(149, 29)
		Me.cmdSetTestAttribute.TabIndex = 0
		Me.cmdSetTestAttribute.Text = "&Set Test Attribute"
		Me.cmdSetTestAttribute.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdSetTestAttribute.UseVisualStyleBackColor = False
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(10, 4)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(104, 18)
		Me.Label1.TabIndex = 5
		Me.Label1.Text = "Instructions:"
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(165, 552)
		Me.Controls.Add(Me.txtFind)
		Me.Controls.Add(Me.cmdFind)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.txtTestPoint)
		Me.Controls.Add(Me.cmdWebHelp)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.cmdRemoveTestAttribute)
		Me.Controls.Add(Me.rtbSetupTestPoints)
		Me.Controls.Add(Me.cmdSetTestAttribute)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 46)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSetupTestPoints"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "Setup Test Points"
		Me.Frame1.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
