Partial Class frmWizard
#Region "Windows Form Designer generated code "
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWizard))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txt1 = New System.Windows.Forms.TextBox
        Me.opt4 = New System.Windows.Forms.RadioButton
        Me.opt3 = New System.Windows.Forms.RadioButton
        Me.chk1 = New System.Windows.Forms.CheckBox
        Me.opt2 = New System.Windows.Forms.RadioButton
        Me.cmdUpRight = New System.Windows.Forms.Button
        Me.cmdLeftMiddle = New System.Windows.Forms.Button
        Me.cmdMiddle = New System.Windows.Forms.Button
        Me.cmdRight = New System.Windows.Forms.Button
        Me.cmdRightMiddle = New System.Windows.Forms.Button
        Me.cmdLeft = New System.Windows.Forms.Button
        Me.opt1 = New System.Windows.Forms.RadioButton
        Me.opt8 = New System.Windows.Forms.RadioButton
        Me.chkVias = New System.Windows.Forms.CheckBox
        Me.chkPins = New System.Windows.Forms.CheckBox
        Me.chkTestPoints = New System.Windows.Forms.CheckBox
        Me.chkProbes = New System.Windows.Forms.CheckBox
        Me.opt5 = New System.Windows.Forms.RadioButton
        Me.opt6 = New System.Windows.Forms.RadioButton
        Me.opt7 = New System.Windows.Forms.RadioButton
        Me.lst1 = New System.Windows.Forms.ListBox
        Me.lbl2 = New System.Windows.Forms.Label
        Me.lblTextBox = New System.Windows.Forms.Label
        Me.lbl1 = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.chk2 = New System.Windows.Forms.CheckBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.gbLeftOptions = New System.Windows.Forms.GroupBox
        Me.gbRightOptions = New System.Windows.Forms.GroupBox
        Me.lblUpDown = New System.Windows.Forms.Label
        Me.nud1 = New System.Windows.Forms.NumericUpDown
        Me.gbLeftOptions.SuspendLayout()
        Me.gbRightOptions.SuspendLayout()
        CType(Me.nud1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txt1
        '
        Me.txt1.AcceptsReturn = True
        Me.txt1.BackColor = System.Drawing.SystemColors.Window
        Me.txt1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt1.Location = New System.Drawing.Point(100, 371)
        Me.txt1.MaxLength = 0
        Me.txt1.Name = "txt1"
        Me.txt1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt1.Size = New System.Drawing.Size(413, 20)
        Me.txt1.TabIndex = 13
        '
        'opt4
        '
        Me.opt4.BackColor = System.Drawing.SystemColors.Control
        Me.opt4.Cursor = System.Windows.Forms.Cursors.Default
        Me.opt4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opt4.Location = New System.Drawing.Point(9, 88)
        Me.opt4.Name = "opt4"
        Me.opt4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.opt4.Size = New System.Drawing.Size(265, 17)
        Me.opt4.TabIndex = 12
        Me.opt4.TabStop = True
        Me.opt4.Text = "Option1"
        Me.opt4.UseVisualStyleBackColor = False
        '
        'opt3
        '
        Me.opt3.BackColor = System.Drawing.SystemColors.Control
        Me.opt3.Cursor = System.Windows.Forms.Cursors.Default
        Me.opt3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opt3.Location = New System.Drawing.Point(9, 65)
        Me.opt3.Name = "opt3"
        Me.opt3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.opt3.Size = New System.Drawing.Size(265, 17)
        Me.opt3.TabIndex = 11
        Me.opt3.TabStop = True
        Me.opt3.Text = "Option1"
        Me.opt3.UseVisualStyleBackColor = False
        '
        'chk1
        '
        Me.chk1.BackColor = System.Drawing.SystemColors.Control
        Me.chk1.Cursor = System.Windows.Forms.Cursors.Default
        Me.chk1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk1.Location = New System.Drawing.Point(8, 86)
        Me.chk1.Name = "chk1"
        Me.chk1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chk1.Size = New System.Drawing.Size(300, 17)
        Me.chk1.TabIndex = 10
        Me.chk1.Text = "Check1"
        Me.chk1.UseVisualStyleBackColor = False
        '
        'opt2
        '
        Me.opt2.BackColor = System.Drawing.SystemColors.Control
        Me.opt2.Cursor = System.Windows.Forms.Cursors.Default
        Me.opt2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opt2.Location = New System.Drawing.Point(9, 42)
        Me.opt2.Name = "opt2"
        Me.opt2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.opt2.Size = New System.Drawing.Size(265, 17)
        Me.opt2.TabIndex = 8
        Me.opt2.TabStop = True
        Me.opt2.Text = "Option1"
        Me.opt2.UseVisualStyleBackColor = False
        '
        'cmdUpRight
        '
        Me.cmdUpRight.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUpRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUpRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUpRight.Location = New System.Drawing.Point(356, 400)
        Me.cmdUpRight.Name = "cmdUpRight"
        Me.cmdUpRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUpRight.Size = New System.Drawing.Size(81, 25)
        Me.cmdUpRight.TabIndex = 6
        Me.cmdUpRight.UseVisualStyleBackColor = False
        '
        'cmdLeftMiddle
        '
        Me.cmdLeftMiddle.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLeftMiddle.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLeftMiddle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLeftMiddle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLeftMiddle.Location = New System.Drawing.Point(95, 400)
        Me.cmdLeftMiddle.Name = "cmdLeftMiddle"
        Me.cmdLeftMiddle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLeftMiddle.Size = New System.Drawing.Size(81, 25)
        Me.cmdLeftMiddle.TabIndex = 4
        Me.cmdLeftMiddle.UseVisualStyleBackColor = False
        '
        'cmdMiddle
        '
        Me.cmdMiddle.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMiddle.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMiddle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMiddle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMiddle.Location = New System.Drawing.Point(182, 400)
        Me.cmdMiddle.Name = "cmdMiddle"
        Me.cmdMiddle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMiddle.Size = New System.Drawing.Size(81, 25)
        Me.cmdMiddle.TabIndex = 3
        Me.cmdMiddle.UseVisualStyleBackColor = False
        '
        'cmdRight
        '
        Me.cmdRight.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRight.Location = New System.Drawing.Point(534, 400)
        Me.cmdRight.Name = "cmdRight"
        Me.cmdRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRight.Size = New System.Drawing.Size(81, 25)
        Me.cmdRight.TabIndex = 2
        Me.cmdRight.UseVisualStyleBackColor = False
        '
        'cmdRightMiddle
        '
        Me.cmdRightMiddle.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRightMiddle.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRightMiddle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRightMiddle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRightMiddle.Location = New System.Drawing.Point(269, 400)
        Me.cmdRightMiddle.Name = "cmdRightMiddle"
        Me.cmdRightMiddle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRightMiddle.Size = New System.Drawing.Size(81, 25)
        Me.cmdRightMiddle.TabIndex = 1
        Me.cmdRightMiddle.UseVisualStyleBackColor = False
        '
        'cmdLeft
        '
        Me.cmdLeft.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLeft.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLeft.Location = New System.Drawing.Point(8, 400)
        Me.cmdLeft.Name = "cmdLeft"
        Me.cmdLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLeft.Size = New System.Drawing.Size(81, 25)
        Me.cmdLeft.TabIndex = 0
        Me.cmdLeft.UseVisualStyleBackColor = False
        '
        'opt1
        '
        Me.opt1.BackColor = System.Drawing.SystemColors.Control
        Me.opt1.Checked = True
        Me.opt1.Cursor = System.Windows.Forms.Cursors.Default
        Me.opt1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opt1.Location = New System.Drawing.Point(9, 19)
        Me.opt1.Name = "opt1"
        Me.opt1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.opt1.Size = New System.Drawing.Size(265, 17)
        Me.opt1.TabIndex = 7
        Me.opt1.TabStop = True
        Me.opt1.Text = "Option1"
        Me.opt1.UseVisualStyleBackColor = False
        '
        'opt8
        '
        Me.opt8.BackColor = System.Drawing.SystemColors.Control
        Me.opt8.Cursor = System.Windows.Forms.Cursors.Default
        Me.opt8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opt8.Location = New System.Drawing.Point(6, 88)
        Me.opt8.Name = "opt8"
        Me.opt8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.opt8.Size = New System.Drawing.Size(212, 20)
        Me.opt8.TabIndex = 21
        Me.opt8.TabStop = True
        Me.opt8.Text = "Option8"
        Me.opt8.UseVisualStyleBackColor = False
        '
        'chkVias
        '
        Me.chkVias.Checked = True
        Me.chkVias.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVias.Location = New System.Drawing.Point(534, 271)
        Me.chkVias.Name = "chkVias"
        Me.chkVias.Size = New System.Drawing.Size(88, 16)
        Me.chkVias.TabIndex = 25
        Me.chkVias.Text = "Vias"
        Me.chkVias.Visible = False
        '
        'chkPins
        '
        Me.chkPins.Checked = True
        Me.chkPins.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPins.Location = New System.Drawing.Point(534, 249)
        Me.chkPins.Name = "chkPins"
        Me.chkPins.Size = New System.Drawing.Size(88, 16)
        Me.chkPins.TabIndex = 24
        Me.chkPins.Text = "Pins"
        Me.chkPins.Visible = False
        '
        'chkTestPoints
        '
        Me.chkTestPoints.Checked = True
        Me.chkTestPoints.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTestPoints.Location = New System.Drawing.Point(534, 315)
        Me.chkTestPoints.Name = "chkTestPoints"
        Me.chkTestPoints.Size = New System.Drawing.Size(88, 16)
        Me.chkTestPoints.TabIndex = 23
        Me.chkTestPoints.Text = "Test Points"
        Me.chkTestPoints.Visible = False
        '
        'chkProbes
        '
        Me.chkProbes.Checked = True
        Me.chkProbes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkProbes.Location = New System.Drawing.Point(534, 293)
        Me.chkProbes.Name = "chkProbes"
        Me.chkProbes.Size = New System.Drawing.Size(88, 16)
        Me.chkProbes.TabIndex = 22
        Me.chkProbes.Text = "Probes"
        Me.chkProbes.Visible = False
        '
        'opt5
        '
        Me.opt5.BackColor = System.Drawing.SystemColors.Control
        Me.opt5.Cursor = System.Windows.Forms.Cursors.Default
        Me.opt5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opt5.Location = New System.Drawing.Point(6, 19)
        Me.opt5.Name = "opt5"
        Me.opt5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.opt5.Size = New System.Drawing.Size(212, 15)
        Me.opt5.TabIndex = 20
        Me.opt5.TabStop = True
        Me.opt5.Text = "Option5"
        Me.opt5.UseVisualStyleBackColor = False
        '
        'opt6
        '
        Me.opt6.BackColor = System.Drawing.SystemColors.Control
        Me.opt6.Cursor = System.Windows.Forms.Cursors.Default
        Me.opt6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opt6.Location = New System.Drawing.Point(6, 40)
        Me.opt6.Name = "opt6"
        Me.opt6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.opt6.Size = New System.Drawing.Size(212, 19)
        Me.opt6.TabIndex = 19
        Me.opt6.TabStop = True
        Me.opt6.Text = "Option6"
        Me.opt6.UseVisualStyleBackColor = False
        '
        'opt7
        '
        Me.opt7.BackColor = System.Drawing.SystemColors.Control
        Me.opt7.Cursor = System.Windows.Forms.Cursors.Default
        Me.opt7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opt7.Location = New System.Drawing.Point(6, 65)
        Me.opt7.Name = "opt7"
        Me.opt7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.opt7.Size = New System.Drawing.Size(212, 17)
        Me.opt7.TabIndex = 18
        Me.opt7.TabStop = True
        Me.opt7.Text = "Option7"
        Me.opt7.UseVisualStyleBackColor = False
        '
        'lst1
        '
        Me.lst1.BackColor = System.Drawing.SystemColors.Window
        Me.lst1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lst1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lst1.HorizontalScrollbar = True
        Me.lst1.ItemHeight = 14
        Me.lst1.Location = New System.Drawing.Point(8, 249)
        Me.lst1.Name = "lst1"
        Me.lst1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lst1.Size = New System.Drawing.Size(505, 116)
        Me.lst1.TabIndex = 9
        '
        'lbl2
        '
        Me.lbl2.BackColor = System.Drawing.SystemColors.Control
        Me.lbl2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl2.Location = New System.Drawing.Point(333, 106)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl2.Size = New System.Drawing.Size(289, 20)
        Me.lbl2.TabIndex = 16
        Me.lbl2.Text = "Label1"
        '
        'lblTextBox
        '
        Me.lblTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.lblTextBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTextBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTextBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTextBox.Location = New System.Drawing.Point(9, 371)
        Me.lblTextBox.Name = "lblTextBox"
        Me.lblTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTextBox.Size = New System.Drawing.Size(81, 17)
        Me.lblTextBox.TabIndex = 14
        Me.lblTextBox.Text = "Label1"
        Me.lblTextBox.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl1
        '
        Me.lbl1.BackColor = System.Drawing.SystemColors.Control
        Me.lbl1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl1.Location = New System.Drawing.Point(8, 106)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl1.Size = New System.Drawing.Size(300, 20)
        Me.lbl1.TabIndex = 15
        Me.lbl1.Text = "Label1"
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(12, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(610, 62)
        Me.lblTitle.TabIndex = 5
        '
        'chk2
        '
        Me.chk2.BackColor = System.Drawing.SystemColors.Control
        Me.chk2.Cursor = System.Windows.Forms.Cursors.Default
        Me.chk2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk2.Location = New System.Drawing.Point(333, 86)
        Me.chk2.Name = "chk2"
        Me.chk2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chk2.Size = New System.Drawing.Size(289, 17)
        Me.chk2.TabIndex = 26
        Me.chk2.Text = "Check2"
        Me.chk2.UseVisualStyleBackColor = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'gbLeftOptions
        '
        Me.gbLeftOptions.Controls.Add(Me.opt1)
        Me.gbLeftOptions.Controls.Add(Me.opt2)
        Me.gbLeftOptions.Controls.Add(Me.opt3)
        Me.gbLeftOptions.Controls.Add(Me.opt4)
        Me.gbLeftOptions.Location = New System.Drawing.Point(8, 129)
        Me.gbLeftOptions.Name = "gbLeftOptions"
        Me.gbLeftOptions.Size = New System.Drawing.Size(304, 114)
        Me.gbLeftOptions.TabIndex = 27
        Me.gbLeftOptions.TabStop = False
        '
        'gbRightOptions
        '
        Me.gbRightOptions.Controls.Add(Me.opt8)
        Me.gbRightOptions.Controls.Add(Me.opt5)
        Me.gbRightOptions.Controls.Add(Me.opt6)
        Me.gbRightOptions.Controls.Add(Me.opt7)
        Me.gbRightOptions.Location = New System.Drawing.Point(333, 129)
        Me.gbRightOptions.Name = "gbRightOptions"
        Me.gbRightOptions.Size = New System.Drawing.Size(289, 114)
        Me.gbRightOptions.TabIndex = 28
        Me.gbRightOptions.TabStop = False
        '
        'lblUpDown
        '
        Me.lblUpDown.AutoSize = True
        Me.lblUpDown.Location = New System.Drawing.Point(534, 338)
        Me.lblUpDown.Name = "lblUpDown"
        Me.lblUpDown.Size = New System.Drawing.Size(39, 13)
        Me.lblUpDown.TabIndex = 29
        Me.lblUpDown.Text = "Label2"
        '
        'nud1
        '
        Me.nud1.Location = New System.Drawing.Point(534, 356)
        Me.nud1.Name = "nud1"
        Me.nud1.Size = New System.Drawing.Size(81, 20)
        Me.nud1.TabIndex = 30
        '
        'frmWizard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(634, 432)
        Me.Controls.Add(Me.nud1)
        Me.Controls.Add(Me.lblUpDown)
        Me.Controls.Add(Me.gbRightOptions)
        Me.Controls.Add(Me.gbLeftOptions)
        Me.Controls.Add(Me.chk2)
        Me.Controls.Add(Me.chkVias)
        Me.Controls.Add(Me.chkPins)
        Me.Controls.Add(Me.txt1)
        Me.Controls.Add(Me.chkTestPoints)
        Me.Controls.Add(Me.chkProbes)
        Me.Controls.Add(Me.chk1)
        Me.Controls.Add(Me.cmdUpRight)
        Me.Controls.Add(Me.cmdLeftMiddle)
        Me.Controls.Add(Me.cmdMiddle)
        Me.Controls.Add(Me.cmdRight)
        Me.Controls.Add(Me.cmdRightMiddle)
        Me.Controls.Add(Me.cmdLeft)
        Me.Controls.Add(Me.lst1)
        Me.Controls.Add(Me.lbl2)
        Me.Controls.Add(Me.lblTextBox)
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.lblTitle)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(80, 45)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWizard"
        Me.Text = "Evrenia File Import Wizard"
        Me.gbLeftOptions.ResumeLayout(False)
        Me.gbRightOptions.ResumeLayout(False)
        CType(Me.nud1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txt1 As System.Windows.Forms.TextBox
	Public WithEvents opt4 As System.Windows.Forms.RadioButton
	Public WithEvents opt3 As System.Windows.Forms.RadioButton
	Public WithEvents chk1 As System.Windows.Forms.CheckBox
	Public WithEvents opt2 As System.Windows.Forms.RadioButton
	Public WithEvents cmdUpRight As System.Windows.Forms.Button
	Public WithEvents cmdLeftMiddle As System.Windows.Forms.Button
	Public WithEvents cmdMiddle As System.Windows.Forms.Button
	Public WithEvents cmdRight As System.Windows.Forms.Button
	Public WithEvents cmdRightMiddle As System.Windows.Forms.Button
	Public WithEvents cmdLeft As System.Windows.Forms.Button
	Public WithEvents opt1 As System.Windows.Forms.RadioButton
	Public WithEvents opt5 As System.Windows.Forms.RadioButton
	Public WithEvents opt6 As System.Windows.Forms.RadioButton
	Public WithEvents opt7 As System.Windows.Forms.RadioButton
	Public WithEvents lst1 As System.Windows.Forms.ListBox
	Public WithEvents lbl2 As System.Windows.Forms.Label
	Public WithEvents lblTextBox As System.Windows.Forms.Label
	Public WithEvents lbl1 As System.Windows.Forms.Label
	Public WithEvents lblTitle As System.Windows.Forms.Label
    Public WithEvents opt8 As System.Windows.Forms.RadioButton
    Friend WithEvents chkProbes As System.Windows.Forms.CheckBox
    Friend WithEvents chkTestPoints As System.Windows.Forms.CheckBox
    Friend WithEvents chkPins As System.Windows.Forms.CheckBox
    Public WithEvents chk2 As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents gbLeftOptions As System.Windows.Forms.GroupBox
    Friend WithEvents gbRightOptions As System.Windows.Forms.GroupBox
    Friend WithEvents lblUpDown As System.Windows.Forms.Label
    Friend WithEvents nud1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkVias As System.Windows.Forms.CheckBox
#End Region
End Class
