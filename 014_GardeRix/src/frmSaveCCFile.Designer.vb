<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSaveCCFile
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTipMain As System.Windows.Forms.ToolTip
	Public WithEvents cmdSaveCCFile As System.Windows.Forms.Button
	Public WithEvents cmdWebHelp As System.Windows.Forms.Button
	Public WithEvents rtbSaveCCFile As System.Windows.Forms.RichTextBox
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSaveCCFile))
        Me.ToolTipMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdSaveCCFile = New System.Windows.Forms.Button
        Me.cmdWebHelp = New System.Windows.Forms.Button
        Me.rtbSaveCCFile = New System.Windows.Forms.RichTextBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.SuspendLayout()
        '
        'cmdSaveCCFile
        '
        Me.cmdSaveCCFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveCCFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSaveCCFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveCCFile.Location = New System.Drawing.Point(8, 421)
        Me.cmdSaveCCFile.Name = "cmdSaveCCFile"
        Me.cmdSaveCCFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveCCFile.Size = New System.Drawing.Size(149, 25)
        Me.cmdSaveCCFile.TabIndex = 3
        Me.cmdSaveCCFile.Text = "&Save CC File"
        Me.cmdSaveCCFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdSaveCCFile.UseVisualStyleBackColor = False
        '
        'cmdWebHelp
        '
        Me.cmdWebHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdWebHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdWebHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdWebHelp.Location = New System.Drawing.Point(8, 452)
        Me.cmdWebHelp.Name = "cmdWebHelp"
        Me.cmdWebHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdWebHelp.Size = New System.Drawing.Size(149, 25)
        Me.cmdWebHelp.TabIndex = 2
        Me.cmdWebHelp.Text = "&CAMCAD Help"
        Me.cmdWebHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdWebHelp.UseVisualStyleBackColor = False
        '
        'rtbSaveCCFile
        '
        Me.rtbSaveCCFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbSaveCCFile.Location = New System.Drawing.Point(8, 26)
        Me.rtbSaveCCFile.Name = "rtbSaveCCFile"
        Me.rtbSaveCCFile.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtbSaveCCFile.Size = New System.Drawing.Size(149, 389)
        Me.rtbSaveCCFile.TabIndex = 1
        Me.rtbSaveCCFile.Text = ""
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(8, 483)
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
        Me.Label1.Location = New System.Drawing.Point(12, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(104, 18)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Instructions:"
        '
        'frmSaveCCFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(165, 514)
        Me.Controls.Add(Me.cmdSaveCCFile)
        Me.Controls.Add(Me.cmdWebHelp)
        Me.Controls.Add(Me.rtbSaveCCFile)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 46)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSaveCCFile"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Save CC File"
        Me.ResumeLayout(False)

	End Sub
	Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
#End Region
End Class
