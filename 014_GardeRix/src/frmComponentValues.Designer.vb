<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmComponentValues
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTipMain As System.Windows.Forms.ToolTip
	Public WithEvents cmdWebHelp As System.Windows.Forms.Button
	Public WithEvents cmdUpdateValues As System.Windows.Forms.Button
	Public WithEvents cmdRefresh As System.Windows.Forms.Button
	Public WithEvents List1 As System.Windows.Forms.ListBox
	Public WithEvents rtbComponentValues As System.Windows.Forms.RichTextBox
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmComponentValues))
		Me.ToolTipMain = New System.Windows.Forms.ToolTip(components)
		Me.cmdWebHelp = New System.Windows.Forms.Button
		Me.cmdUpdateValues = New System.Windows.Forms.Button
		Me.cmdRefresh = New System.Windows.Forms.Button
		Me.List1 = New System.Windows.Forms.ListBox
		Me.rtbComponentValues = New System.Windows.Forms.RichTextBox
		Me.cmdClose = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.cmdWebHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdWebHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdWebHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdWebHelp.Location = New System.Drawing.Point(4, 385)
		Me.cmdWebHelp.Name = "cmdWebHelp"
		Me.cmdWebHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdWebHelp.Size = New System.Drawing.Size(153, 25)
		Me.cmdWebHelp.TabIndex = 5
		Me.cmdWebHelp.Text = "&CAMCAD Help"
		Me.cmdWebHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdWebHelp.UseVisualStyleBackColor = False
		Me.cmdUpdateValues.BackColor = System.Drawing.SystemColors.Control
		Me.cmdUpdateValues.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdUpdateValues.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdUpdateValues.Location = New System.Drawing.Point(4, 416)
		Me.cmdUpdateValues.Name = "cmdUpdateValues"
		Me.cmdUpdateValues.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdUpdateValues.Size = New System.Drawing.Size(153, 25)
		Me.cmdUpdateValues.TabIndex = 4
		Me.cmdUpdateValues.Text = "&Update Values"
		Me.cmdUpdateValues.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdUpdateValues.UseVisualStyleBackColor = False
		Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRefresh.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRefresh.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRefresh.Location = New System.Drawing.Point(4, 447)
		Me.cmdRefresh.Name = "cmdRefresh"
		Me.cmdRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRefresh.Size = New System.Drawing.Size(153, 25)
		Me.cmdRefresh.TabIndex = 3
		Me.cmdRefresh.Text = "&Refresh"
		Me.cmdRefresh.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdRefresh.UseVisualStyleBackColor = False
		Me.List1.BackColor = System.Drawing.SystemColors.Window
		Me.List1.Cursor = System.Windows.Forms.Cursors.Default
		Me.List1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.List1.Location = New System.Drawing.Point(4, 284)
		Me.List1.Name = "List1"
		Me.List1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.List1.Size = New System.Drawing.Size(153, 95)
		Me.List1.TabIndex = 2
		Me.rtbComponentValues.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.rtbComponentValues.Location = New System.Drawing.Point(4, 23)
		Me.rtbComponentValues.Name = "rtbComponentValues"
		Me.rtbComponentValues.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
		Me.rtbComponentValues.Size = New System.Drawing.Size(153, 250)
		Me.rtbComponentValues.TabIndex = 1
		Me.rtbComponentValues.Text = ""
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(4, 478)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(153, 25)
		Me.cmdClose.TabIndex = 0
		Me.cmdClose.Text = "&Close"
		Me.cmdClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdClose.UseVisualStyleBackColor = False
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(5, 3)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(104, 18)
		Me.Label1.TabIndex = 6
		Me.Label1.Text = "Instructions:"
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(165, 509)
		Me.Controls.Add(Me.cmdWebHelp)
		Me.Controls.Add(Me.cmdUpdateValues)
		Me.Controls.Add(Me.cmdRefresh)
		Me.Controls.Add(Me.List1)
		Me.Controls.Add(Me.rtbComponentValues)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 46)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmComponentValues"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "Component Values"
		Me.ResumeLayout(False)
	End Sub
#End Region 
End Class
