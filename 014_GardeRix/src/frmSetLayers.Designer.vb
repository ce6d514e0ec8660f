<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSetLayers
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTipMain As System.Windows.Forms.ToolTip
	Public WithEvents cmdSetLayers As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdWebHelp As System.Windows.Forms.Button
	Public WithEvents rtbSetLayersFile As System.Windows.Forms.RichTextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetLayers))
        Me.ToolTipMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdSetLayers = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdWebHelp = New System.Windows.Forms.Button
        Me.rtbSetLayersFile = New System.Windows.Forms.RichTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdSetLayers
        '
        Me.cmdSetLayers.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetLayers.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetLayers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetLayers.Location = New System.Drawing.Point(6, 427)
        Me.cmdSetLayers.Name = "cmdSetLayers"
        Me.cmdSetLayers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetLayers.Size = New System.Drawing.Size(149, 25)
        Me.cmdSetLayers.TabIndex = 3
        Me.cmdSetLayers.Text = "&Set Layers"
        Me.cmdSetLayers.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdSetLayers.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(6, 489)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(149, 25)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdWebHelp
        '
        Me.cmdWebHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdWebHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdWebHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdWebHelp.Location = New System.Drawing.Point(6, 458)
        Me.cmdWebHelp.Name = "cmdWebHelp"
        Me.cmdWebHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdWebHelp.Size = New System.Drawing.Size(149, 25)
        Me.cmdWebHelp.TabIndex = 0
        Me.cmdWebHelp.Text = "&CAMCAD Help"
        Me.cmdWebHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdWebHelp.UseVisualStyleBackColor = False
        '
        'rtbSetLayersFile
        '
        Me.rtbSetLayersFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbSetLayersFile.Location = New System.Drawing.Point(6, 27)
        Me.rtbSetLayersFile.Name = "rtbSetLayersFile"
        Me.rtbSetLayersFile.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtbSetLayersFile.Size = New System.Drawing.Size(149, 394)
        Me.rtbSetLayersFile.TabIndex = 1
        Me.rtbSetLayersFile.Text = ""
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(9, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(104, 18)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Instructions:"
        '
        'frmSetLayers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(163, 524)
        Me.Controls.Add(Me.cmdSetLayers)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdWebHelp)
        Me.Controls.Add(Me.rtbSetLayersFile)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 47)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetLayers"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Set Layers"
        Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
