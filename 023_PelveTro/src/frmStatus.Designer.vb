<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmStatus
#Region "Windows Form Designer generated code "
	Private components As System.ComponentModel.IContainer
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStatus))
		Me.ToolTipMain = New System.Windows.Forms.ToolTip(Me.components)
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmdOKCancel = New System.Windows.Forms.Button
        Me.txtPin = New System.Windows.Forms.TextBox
        Me.txtComponent = New System.Windows.Forms.TextBox
        Me.txtSequence = New System.Windows.Forms.TextBox
        Me.txtBoard = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 100
        '
        'cmdOKCancel
        '
        Me.cmdOKCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOKCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOKCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOKCancel.Location = New System.Drawing.Point(140, 208)
        Me.cmdOKCancel.Name = "cmdOKCancel"
        Me.cmdOKCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOKCancel.Size = New System.Drawing.Size(89, 25)
        Me.cmdOKCancel.TabIndex = 1
        Me.cmdOKCancel.Text = "&Cancel"
        Me.cmdOKCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdOKCancel.UseVisualStyleBackColor = False
        '
        'txtPin
        '
        Me.txtPin.AcceptsReturn = True
        Me.txtPin.BackColor = System.Drawing.SystemColors.Window
        Me.txtPin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPin.Location = New System.Drawing.Point(36, 168)
        Me.txtPin.MaxLength = 0
        Me.txtPin.Name = "txtPin"
        Me.txtPin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPin.Size = New System.Drawing.Size(261, 24)
        Me.txtPin.TabIndex = 8
        '
        'txtComponent
        '
        Me.txtComponent.AcceptsReturn = True
        Me.txtComponent.BackColor = System.Drawing.SystemColors.Window
        Me.txtComponent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtComponent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtComponent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtComponent.Location = New System.Drawing.Point(36, 120)
        Me.txtComponent.MaxLength = 0
        Me.txtComponent.Name = "txtComponent"
        Me.txtComponent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtComponent.Size = New System.Drawing.Size(261, 24)
        Me.txtComponent.TabIndex = 6
        '
        'txtSequence
        '
        Me.txtSequence.AcceptsReturn = True
        Me.txtSequence.BackColor = System.Drawing.SystemColors.Window
        Me.txtSequence.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtSequence.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSequence.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSequence.Location = New System.Drawing.Point(36, 72)
        Me.txtSequence.MaxLength = 0
        Me.txtSequence.Name = "txtSequence"
        Me.txtSequence.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSequence.Size = New System.Drawing.Size(261, 24)
        Me.txtSequence.TabIndex = 4
        '
        'txtBoard
        '
        Me.txtBoard.AcceptsReturn = True
        Me.txtBoard.BackColor = System.Drawing.SystemColors.Window
        Me.txtBoard.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtBoard.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBoard.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBoard.Location = New System.Drawing.Point(36, 24)
        Me.txtBoard.MaxLength = 0
        Me.txtBoard.Name = "txtBoard"
        Me.txtBoard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBoard.Size = New System.Drawing.Size(261, 24)
        Me.txtBoard.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(36, 152)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(137, 17)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Pin:"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(36, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(137, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Component:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(36, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(137, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Section:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(36, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(137, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Board:"
        '
        'frmStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(336, 247)
        Me.Controls.Add(Me.cmdOKCancel)
        Me.Controls.Add(Me.txtPin)
        Me.Controls.Add(Me.txtComponent)
        Me.Controls.Add(Me.txtSequence)
        Me.Controls.Add(Me.txtBoard)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("frmStatus.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = True
        Me.MinimizeBox = True
        Me.Name = "frmStatus"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Convert - Status"
        Me.ResumeLayout(False)

    End Sub
    Public ToolTipMain As System.Windows.Forms.ToolTip
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents cmdOKCancel As System.Windows.Forms.Button
    Public WithEvents txtPin As System.Windows.Forms.TextBox
    Public WithEvents txtComponent As System.Windows.Forms.TextBox
    Public WithEvents txtSequence As System.Windows.Forms.TextBox
    Public WithEvents txtBoard As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
#End Region 
End Class
