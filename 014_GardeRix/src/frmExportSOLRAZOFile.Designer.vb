<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportSOLRAZOFile
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTipMain As System.Windows.Forms.ToolTip
	Public WithEvents cmdExportSOLRAZOFile As System.Windows.Forms.Button
	Public WithEvents cmdWebHelp As System.Windows.Forms.Button
	Public WithEvents rtbExportSOLRAZOFile As System.Windows.Forms.RichTextBox
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportSOLRAZOFile))
		Me.ToolTipMain = New System.Windows.Forms.ToolTip(components)
		Me.cmdExportSOLRAZOFile = New System.Windows.Forms.Button()
		Me.cmdWebHelp = New System.Windows.Forms.Button()
		Me.rtbExportSOLRAZOFile = New System.Windows.Forms.RichTextBox()
		Me.cmdClose = New System.Windows.Forms.Button()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
		Me.SuspendLayout()
		'
		'cmdExportSOLRAZOFile
		'
		Me.cmdExportSOLRAZOFile.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExportSOLRAZOFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdExportSOLRAZOFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExportSOLRAZOFile.Location = New System.Drawing.Point(9, 426)
		Me.cmdExportSOLRAZOFile.Name = "cmdExportSOLRAZOFile"
		Me.cmdExportSOLRAZOFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdExportSOLRAZOFile.Size = New System.Drawing.Size(149, 26)
		Me.cmdExportSOLRAZOFile.TabIndex = 3
		Me.cmdExportSOLRAZOFile.Text = "&Export SOLRAZO File"
		Me.cmdExportSOLRAZOFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdExportSOLRAZOFile.UseVisualStyleBackColor = false
		'
		'cmdWebHelp
		'
		Me.cmdWebHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdWebHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdWebHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdWebHelp.Location = New System.Drawing.Point(9, 458)
		Me.cmdWebHelp.Name = "cmdWebHelp"
		Me.cmdWebHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdWebHelp.Size = New System.Drawing.Size(149, 26)
		Me.cmdWebHelp.TabIndex = 2
		Me.cmdWebHelp.Text = "&CAMCAD Help"
		Me.cmdWebHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdWebHelp.UseVisualStyleBackColor = false
		'
		'rtbExportSOLRAZOFile
		'
		Me.rtbExportSOLRAZOFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.rtbExportSOLRAZOFile.Location = New System.Drawing.Point(9, 27)
		Me.rtbExportSOLRAZOFile.Name = "rtbExportSOLRAZOFile"
		Me.rtbExportSOLRAZOFile.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
		Me.rtbExportSOLRAZOFile.Size = New System.Drawing.Size(149, 393)
		Me.rtbExportSOLRAZOFile.TabIndex = 1
		Me.rtbExportSOLRAZOFile.Text = ""
		'
		'cmdClose
		'
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(9, 490)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(149, 26)
		Me.cmdClose.TabIndex = 0
		Me.cmdClose.Text = "&Close"
		Me.cmdClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdClose.UseVisualStyleBackColor = false
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(11, 3)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(104, 18)
		Me.Label1.TabIndex = 4
		Me.Label1.Text = "Instructions:"
		'
		'frmExportSOLRAZOFile
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(165, 528)
		Me.Controls.Add(Me.cmdExportSOLRAZOFile)
		Me.Controls.Add(Me.cmdWebHelp)
		Me.Controls.Add(Me.rtbExportSOLRAZOFile)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 46)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "frmExportSOLRAZOFile"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = false
		Me.Text = "Export SOLRAZO File"
		Me.ResumeLayout(false)

End Sub
	Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
#End Region 
End Class
