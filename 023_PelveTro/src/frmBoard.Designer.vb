Partial Class frmBoard
#Region "Windows Form Designer generated code "
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBoard))
        Me.ToolTipMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.lstInstructions = New System.Windows.Forms.ListBox()
        Me.cmdSelAll = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdBack = New System.Windows.Forms.Button()
        Me.lstBoardPath = New System.Windows.Forms.ListBox()
        Me.lstPath = New System.Windows.Forms.ListBox()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.lstBoard = New System.Windows.Forms.ListBox()
        Me.lstSystem = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'lstInstructions
        '
        Me.lstInstructions.BackColor = System.Drawing.SystemColors.Window
        Me.lstInstructions.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstInstructions.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstInstructions.Location = New System.Drawing.Point(372, 436)
        Me.lstInstructions.Name = "lstInstructions"
        Me.lstInstructions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstInstructions.Size = New System.Drawing.Size(9, 17)
        Me.lstInstructions.TabIndex = 11
        Me.lstInstructions.Visible = False
        '
        'cmdSelAll
        '
        Me.cmdSelAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSelAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelAll.Location = New System.Drawing.Point(184, 440)
        Me.cmdSelAll.Name = "cmdSelAll"
        Me.cmdSelAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSelAll.Size = New System.Drawing.Size(73, 25)
        Me.cmdSelAll.TabIndex = 10
        Me.cmdSelAll.Text = "&Select All"
        Me.cmdSelAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdSelAll.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(272, 440)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(73, 25)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdBack
        '
        Me.cmdBack.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBack.Location = New System.Drawing.Point(96, 440)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBack.Size = New System.Drawing.Size(73, 25)
        Me.cmdBack.TabIndex = 8
        Me.cmdBack.Text = "&Previous"
        Me.cmdBack.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdBack.UseVisualStyleBackColor = False
        '
        'lstBoardPath
        '
        Me.lstBoardPath.BackColor = System.Drawing.SystemColors.Window
        Me.lstBoardPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstBoardPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstBoardPath.Location = New System.Drawing.Point(352, 464)
        Me.lstBoardPath.Name = "lstBoardPath"
        Me.lstBoardPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstBoardPath.Size = New System.Drawing.Size(9, 17)
        Me.lstBoardPath.TabIndex = 7
        Me.lstBoardPath.Visible = False
        '
        'lstPath
        '
        Me.lstPath.BackColor = System.Drawing.SystemColors.Window
        Me.lstPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstPath.Location = New System.Drawing.Point(352, 432)
        Me.lstPath.Name = "lstPath"
        Me.lstPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstPath.Size = New System.Drawing.Size(9, 17)
        Me.lstPath.TabIndex = 6
        Me.lstPath.Visible = False
        '
        'cmdNext
        '
        Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNext.Enabled = False
        Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNext.Location = New System.Drawing.Point(8, 440)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNext.Size = New System.Drawing.Size(73, 25)
        Me.cmdNext.TabIndex = 5
        Me.cmdNext.Text = "&Next"
        Me.cmdNext.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdNext.UseVisualStyleBackColor = False
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(404, 436)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(73, 25)
        Me.cmdHelp.TabIndex = 4
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'lstBoard
        '
        Me.lstBoard.BackColor = System.Drawing.SystemColors.Window
        Me.lstBoard.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstBoard.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstBoard.Location = New System.Drawing.Point(8, 208)
        Me.lstBoard.Name = "lstBoard"
        Me.lstBoard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstBoard.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstBoard.Size = New System.Drawing.Size(473, 212)
        Me.lstBoard.TabIndex = 1
        '
        'lstSystem
        '
        Me.lstSystem.BackColor = System.Drawing.SystemColors.Window
        Me.lstSystem.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstSystem.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstSystem.Location = New System.Drawing.Point(8, 24)
        Me.lstSystem.Name = "lstSystem"
        Me.lstSystem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstSystem.Size = New System.Drawing.Size(469, 160)
        Me.lstSystem.Sorted = True
        Me.lstSystem.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 192)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(185, 25)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Select Board to Convert:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(345, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Select a System:"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmBoard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(486, 482)
        Me.Controls.Add(Me.lstInstructions)
        Me.Controls.Add(Me.cmdSelAll)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdBack)
        Me.Controls.Add(Me.lstBoardPath)
        Me.Controls.Add(Me.lstPath)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.lstBoard)
        Me.Controls.Add(Me.lstSystem)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(525, 273)
        Me.Name = "frmBoard"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Convert - System and Board to Convert"
        Me.ResumeLayout(False)

    End Sub
#End Region 
    Public ToolTipMain As System.Windows.Forms.ToolTip
    Public WithEvents lstInstructions As System.Windows.Forms.ListBox
    Public WithEvents cmdSelAll As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdBack As System.Windows.Forms.Button
    Public WithEvents lstBoardPath As System.Windows.Forms.ListBox
    Public WithEvents lstPath As System.Windows.Forms.ListBox
    Public WithEvents cmdNext As System.Windows.Forms.Button
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents lstBoard As System.Windows.Forms.ListBox
    Public WithEvents lstSystem As System.Windows.Forms.ListBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
