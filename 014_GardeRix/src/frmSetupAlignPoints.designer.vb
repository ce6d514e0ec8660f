<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSetupAlignPoints
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTipMain As System.Windows.Forms.ToolTip
	Public WithEvents txtFind As System.Windows.Forms.TextBox
	Public WithEvents cmdFind As System.Windows.Forms.Button
	Public WithEvents cmdZoomIn As System.Windows.Forms.Button
	Public WithEvents cmdZoomOut As System.Windows.Forms.Button
	Public WithEvents cmdZoomWindow As System.Windows.Forms.Button
	Public WithEvents cmdZoomBoard As System.Windows.Forms.Button
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents txtAlignBottom2 As System.Windows.Forms.TextBox
	Public WithEvents txtAlignBottom1 As System.Windows.Forms.TextBox
	Public WithEvents txtAlignTop2 As System.Windows.Forms.TextBox
	Public WithEvents txtAlignTop1 As System.Windows.Forms.TextBox
	Public WithEvents cmdFlipBoard As System.Windows.Forms.Button
	Public WithEvents cmdSetBottomAlign2 As System.Windows.Forms.Button
	Public WithEvents cmdSetBottomAlign1 As System.Windows.Forms.Button
	Public WithEvents cmdWebHelp As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdSetTopAlign2 As System.Windows.Forms.Button
	Public WithEvents rtbSetupAlignPoints As System.Windows.Forms.RichTextBox
	Public WithEvents cmdSetTopAlign1 As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetupAlignPoints))
		Me.ToolTipMain = New System.Windows.Forms.ToolTip(components)
		Me.txtFind = New System.Windows.Forms.TextBox
		Me.cmdFind = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.cmdZoomIn = New System.Windows.Forms.Button
		Me.cmdZoomOut = New System.Windows.Forms.Button
		Me.cmdZoomWindow = New System.Windows.Forms.Button
		Me.cmdZoomBoard = New System.Windows.Forms.Button
		Me.txtAlignBottom2 = New System.Windows.Forms.TextBox
		Me.txtAlignBottom1 = New System.Windows.Forms.TextBox
		Me.txtAlignTop2 = New System.Windows.Forms.TextBox
		Me.txtAlignTop1 = New System.Windows.Forms.TextBox
		Me.cmdFlipBoard = New System.Windows.Forms.Button
		Me.cmdSetBottomAlign2 = New System.Windows.Forms.Button
		Me.cmdSetBottomAlign1 = New System.Windows.Forms.Button
		Me.cmdWebHelp = New System.Windows.Forms.Button
		Me.cmdClose = New System.Windows.Forms.Button
		Me.cmdSetTopAlign2 = New System.Windows.Forms.Button
		Me.rtbSetupAlignPoints = New System.Windows.Forms.RichTextBox
		Me.cmdSetTopAlign1 = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'txtFind
		'
		Me.txtFind.AcceptsReturn = True
		Me.txtFind.BackColor = System.Drawing.SystemColors.Window
		Me.txtFind.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFind.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFind.Location = New System.Drawing.Point(68, 556)
		Me.txtFind.MaxLength = 0
		Me.txtFind.Name = "txtFind"
		Me.txtFind.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFind.Size = New System.Drawing.Size(89, 20)
		Me.txtFind.TabIndex = 19
		'
		'cmdFind
		'
		Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFind.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFind.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFind.Location = New System.Drawing.Point(8, 553)
		Me.cmdFind.Name = "cmdFind"
		Me.cmdFind.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFind.Size = New System.Drawing.Size(54, 25)
		Me.cmdFind.TabIndex = 18
		Me.cmdFind.Text = "&Find"
		Me.cmdFind.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdFind.UseVisualStyleBackColor = False
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.cmdZoomIn)
		Me.Frame1.Controls.Add(Me.cmdZoomOut)
		Me.Frame1.Controls.Add(Me.cmdZoomWindow)
		Me.Frame1.Controls.Add(Me.cmdZoomBoard)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 468)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(149, 79)
		Me.Frame1.TabIndex = 13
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
		Me.cmdZoomIn.Size = New System.Drawing.Size(33, 25)
		Me.cmdZoomIn.TabIndex = 17
		Me.cmdZoomIn.Text = "&In"
		Me.cmdZoomIn.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdZoomIn.UseVisualStyleBackColor = False
		'
		'cmdZoomOut
		'
		Me.cmdZoomOut.BackColor = System.Drawing.SystemColors.Control
		Me.cmdZoomOut.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdZoomOut.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdZoomOut.Location = New System.Drawing.Point(8, 47)
		Me.cmdZoomOut.Name = "cmdZoomOut"
		Me.cmdZoomOut.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdZoomOut.Size = New System.Drawing.Size(33, 25)
		Me.cmdZoomOut.TabIndex = 16
		Me.cmdZoomOut.Text = "&Out"
		Me.cmdZoomOut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdZoomOut.UseVisualStyleBackColor = False
		'
		'cmdZoomWindow
		'
		Me.cmdZoomWindow.BackColor = System.Drawing.SystemColors.Control
		Me.cmdZoomWindow.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdZoomWindow.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdZoomWindow.Location = New System.Drawing.Point(63, 16)
		Me.cmdZoomWindow.Name = "cmdZoomWindow"
		Me.cmdZoomWindow.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdZoomWindow.Size = New System.Drawing.Size(81, 25)
		Me.cmdZoomWindow.TabIndex = 15
		Me.cmdZoomWindow.Text = "&Window"
		Me.cmdZoomWindow.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdZoomWindow.UseVisualStyleBackColor = False
		'
		'cmdZoomBoard
		'
		Me.cmdZoomBoard.BackColor = System.Drawing.SystemColors.Control
		Me.cmdZoomBoard.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdZoomBoard.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdZoomBoard.Location = New System.Drawing.Point(63, 47)
		Me.cmdZoomBoard.Name = "cmdZoomBoard"
		Me.cmdZoomBoard.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdZoomBoard.Size = New System.Drawing.Size(81, 25)
		Me.cmdZoomBoard.TabIndex = 14
		Me.cmdZoomBoard.Text = "&Board"
		Me.cmdZoomBoard.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdZoomBoard.UseVisualStyleBackColor = False
		'
		'txtAlignBottom2
		'
		Me.txtAlignBottom2.AcceptsReturn = True
		Me.txtAlignBottom2.BackColor = System.Drawing.SystemColors.Window
		Me.txtAlignBottom2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAlignBottom2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAlignBottom2.Location = New System.Drawing.Point(8, 409)
		Me.txtAlignBottom2.MaxLength = 0
		Me.txtAlignBottom2.Name = "txtAlignBottom2"
		Me.txtAlignBottom2.ReadOnly = True
		Me.txtAlignBottom2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAlignBottom2.Size = New System.Drawing.Size(149, 20)
		Me.txtAlignBottom2.TabIndex = 11
		'
		'txtAlignBottom1
		'
		Me.txtAlignBottom1.AcceptsReturn = True
		Me.txtAlignBottom1.BackColor = System.Drawing.SystemColors.Window
		Me.txtAlignBottom1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAlignBottom1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAlignBottom1.Location = New System.Drawing.Point(8, 355)
		Me.txtAlignBottom1.MaxLength = 0
		Me.txtAlignBottom1.Name = "txtAlignBottom1"
		Me.txtAlignBottom1.ReadOnly = True
		Me.txtAlignBottom1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAlignBottom1.Size = New System.Drawing.Size(149, 20)
		Me.txtAlignBottom1.TabIndex = 10
		'
		'txtAlignTop2
		'
		Me.txtAlignTop2.AcceptsReturn = True
		Me.txtAlignTop2.BackColor = System.Drawing.SystemColors.Window
		Me.txtAlignTop2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAlignTop2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAlignTop2.Location = New System.Drawing.Point(8, 301)
		Me.txtAlignTop2.MaxLength = 0
		Me.txtAlignTop2.Name = "txtAlignTop2"
		Me.txtAlignTop2.ReadOnly = True
		Me.txtAlignTop2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAlignTop2.Size = New System.Drawing.Size(149, 20)
		Me.txtAlignTop2.TabIndex = 9
		'
		'txtAlignTop1
		'
		Me.txtAlignTop1.AcceptsReturn = True
		Me.txtAlignTop1.BackColor = System.Drawing.SystemColors.Window
		Me.txtAlignTop1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAlignTop1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAlignTop1.Location = New System.Drawing.Point(8, 247)
		Me.txtAlignTop1.MaxLength = 0
		Me.txtAlignTop1.Name = "txtAlignTop1"
		Me.txtAlignTop1.ReadOnly = True
		Me.txtAlignTop1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAlignTop1.Size = New System.Drawing.Size(149, 20)
		Me.txtAlignTop1.TabIndex = 8
		'
		'cmdFlipBoard
		'
		Me.cmdFlipBoard.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFlipBoard.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFlipBoard.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFlipBoard.Location = New System.Drawing.Point(8, 435)
		Me.cmdFlipBoard.Name = "cmdFlipBoard"
		Me.cmdFlipBoard.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFlipBoard.Size = New System.Drawing.Size(149, 27)
		Me.cmdFlipBoard.TabIndex = 7
		Me.cmdFlipBoard.Text = "&Flip Board"
		Me.cmdFlipBoard.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdFlipBoard.UseVisualStyleBackColor = False
		'
		'cmdSetBottomAlign2
		'
		Me.cmdSetBottomAlign2.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSetBottomAlign2.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSetBottomAlign2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSetBottomAlign2.Location = New System.Drawing.Point(8, 381)
		Me.cmdSetBottomAlign2.Name = "cmdSetBottomAlign2"
		Me.cmdSetBottomAlign2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSetBottomAlign2.Size = New System.Drawing.Size(149, 22)
		Me.cmdSetBottomAlign2.TabIndex = 6
		Me.cmdSetBottomAlign2.Text = "&Set Bottom Alignment Point &2"
		Me.cmdSetBottomAlign2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdSetBottomAlign2.UseVisualStyleBackColor = False
		'
		'cmdSetBottomAlign1
		'
		Me.cmdSetBottomAlign1.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSetBottomAlign1.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSetBottomAlign1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSetBottomAlign1.Location = New System.Drawing.Point(8, 327)
		Me.cmdSetBottomAlign1.Name = "cmdSetBottomAlign1"
		Me.cmdSetBottomAlign1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSetBottomAlign1.Size = New System.Drawing.Size(149, 22)
		Me.cmdSetBottomAlign1.TabIndex = 5
		Me.cmdSetBottomAlign1.Text = "&Set Bottom Alignment Point &1"
		Me.cmdSetBottomAlign1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdSetBottomAlign1.UseVisualStyleBackColor = False
		'
		'cmdWebHelp
		'
		Me.cmdWebHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdWebHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdWebHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdWebHelp.Location = New System.Drawing.Point(8, 186)
		Me.cmdWebHelp.Name = "cmdWebHelp"
		Me.cmdWebHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdWebHelp.Size = New System.Drawing.Size(149, 27)
		Me.cmdWebHelp.TabIndex = 4
		Me.cmdWebHelp.Text = "&CAMCAD Help"
		Me.cmdWebHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdWebHelp.UseVisualStyleBackColor = False
		'
		'cmdClose
		'
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(8, 584)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(149, 25)
		Me.cmdClose.TabIndex = 3
		Me.cmdClose.Text = "&Close"
		Me.cmdClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdClose.UseVisualStyleBackColor = False
		'
		'cmdSetTopAlign2
		'
		Me.cmdSetTopAlign2.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSetTopAlign2.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSetTopAlign2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSetTopAlign2.Location = New System.Drawing.Point(8, 273)
		Me.cmdSetTopAlign2.Name = "cmdSetTopAlign2"
		Me.cmdSetTopAlign2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSetTopAlign2.Size = New System.Drawing.Size(149, 22)
		Me.cmdSetTopAlign2.TabIndex = 2
		Me.cmdSetTopAlign2.Text = "&Set Top Alignment Point &2"
		Me.cmdSetTopAlign2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdSetTopAlign2.UseVisualStyleBackColor = False
		'
		'rtbSetupAlignPoints
		'
		Me.rtbSetupAlignPoints.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.rtbSetupAlignPoints.Location = New System.Drawing.Point(8, 16)
		Me.rtbSetupAlignPoints.Name = "rtbSetupAlignPoints"
		Me.rtbSetupAlignPoints.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
		Me.rtbSetupAlignPoints.Size = New System.Drawing.Size(149, 164)
		Me.rtbSetupAlignPoints.TabIndex = 1
		Me.rtbSetupAlignPoints.Text = ""
		'
		'cmdSetTopAlign1
		'
		Me.cmdSetTopAlign1.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSetTopAlign1.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSetTopAlign1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSetTopAlign1.Location = New System.Drawing.Point(8, 219)
		Me.cmdSetTopAlign1.Name = "cmdSetTopAlign1"
		Me.cmdSetTopAlign1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSetTopAlign1.Size = New System.Drawing.Size(149, 22)
		Me.cmdSetTopAlign1.TabIndex = 0
		Me.cmdSetTopAlign1.Text = "&Set Top Alignment Point &1"
		Me.cmdSetTopAlign1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdSetTopAlign1.UseVisualStyleBackColor = False
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(10, 3)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(104, 18)
		Me.Label1.TabIndex = 12
		Me.Label1.Text = "Instructions:"
		'
		'frmSetupAlignPoints
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(162, 609)
		Me.Controls.Add(Me.txtFind)
		Me.Controls.Add(Me.cmdFind)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.txtAlignBottom2)
		Me.Controls.Add(Me.txtAlignBottom1)
		Me.Controls.Add(Me.txtAlignTop2)
		Me.Controls.Add(Me.txtAlignTop1)
		Me.Controls.Add(Me.cmdFlipBoard)
		Me.Controls.Add(Me.cmdSetBottomAlign2)
		Me.Controls.Add(Me.cmdSetBottomAlign1)
		Me.Controls.Add(Me.cmdWebHelp)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.cmdSetTopAlign2)
		Me.Controls.Add(Me.rtbSetupAlignPoints)
		Me.Controls.Add(Me.cmdSetTopAlign1)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 46)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSetupAlignPoints"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "Setup Alignment Points"
		Me.Frame1.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
