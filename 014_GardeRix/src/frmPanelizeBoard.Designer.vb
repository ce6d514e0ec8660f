<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPanelizeBoard
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTipMain As System.Windows.Forms.ToolTip
    Public WithEvents cmdPanelize As System.Windows.Forms.Button
    Public WithEvents cmdWebHelp As System.Windows.Forms.Button
    Public WithEvents rtbPanelizeBoard As System.Windows.Forms.RichTextBox
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPanelizeBoard))
        Me.ToolTipMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdPanelize = New System.Windows.Forms.Button()
        Me.cmdWebHelp = New System.Windows.Forms.Button()
        Me.rtbPanelizeBoard = New System.Windows.Forms.RichTextBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdPanelize
        '
        Me.cmdPanelize.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPanelize.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPanelize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPanelize.Location = New System.Drawing.Point(8, 427)
        Me.cmdPanelize.Name = "cmdPanelize"
        Me.cmdPanelize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPanelize.Size = New System.Drawing.Size(149, 25)
        Me.cmdPanelize.TabIndex = 3
        Me.cmdPanelize.Text = "&Panelize Board"
        Me.cmdPanelize.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdPanelize.UseVisualStyleBackColor = False
        '
        'cmdWebHelp
        '
        Me.cmdWebHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdWebHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdWebHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdWebHelp.Location = New System.Drawing.Point(8, 458)
        Me.cmdWebHelp.Name = "cmdWebHelp"
        Me.cmdWebHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdWebHelp.Size = New System.Drawing.Size(149, 25)
        Me.cmdWebHelp.TabIndex = 2
        Me.cmdWebHelp.Text = "&CAMCAD Help"
        Me.cmdWebHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdWebHelp.UseVisualStyleBackColor = False
        '
        'rtbPanelizeBoard
        '
        Me.rtbPanelizeBoard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbPanelizeBoard.Location = New System.Drawing.Point(8, 29)
        Me.rtbPanelizeBoard.Name = "rtbPanelizeBoard"
        Me.rtbPanelizeBoard.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtbPanelizeBoard.Size = New System.Drawing.Size(149, 392)
        Me.rtbPanelizeBoard.TabIndex = 1
        Me.rtbPanelizeBoard.Text = ""
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(8, 489)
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
        Me.Label1.Location = New System.Drawing.Point(11, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(104, 18)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Instructions:"
        '
        'frmPanelizeBoard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(165, 524)
        Me.Controls.Add(Me.cmdPanelize)
        Me.Controls.Add(Me.cmdWebHelp)
        Me.Controls.Add(Me.rtbPanelizeBoard)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 46)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPanelizeBoard"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Panelize Board"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
