Partial Class FormOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart8()
        '
        'rtbStimulusInstructions1
        '
        Me.rtbStimulusInstructions1.Size = New System.Drawing.Size(19, 20)
        Me.rtbStimulusInstructions1.TabIndex = 84
        Me.rtbStimulusInstructions1.Text = ""
        Me.rtbStimulusInstructions1.Visible = False
        '
        'Label96
        '
        Me.Label96.AutoSize = True
        Me.Label96.Location = New System.Drawing.Point(127, 28)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(48, 13)
        Me.Label96.TabIndex = 83
        Me.Label96.Text = "File Path"
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.Location = New System.Drawing.Point(28, 29)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(35, 13)
        Me.Label95.TabIndex = 82
        Me.Label95.Text = "Name"
        '
        'btnStimulusApplication
        '
        Me.btnStimulusApplication.Location = New System.Drawing.Point(28, 258)
        Me.btnStimulusApplication.Name = "btnStimulusApplication"
        Me.btnStimulusApplication.Size = New System.Drawing.Size(75, 23)
        Me.btnStimulusApplication.TabIndex = 81
        Me.btnStimulusApplication.Text = "Stimulus..."
        Me.ToolTip.SetToolTip(Me.btnStimulusApplication, "Click to start the Stimulus setup program to create Stimulus XML files")
        Me.btnStimulusApplication.UseVisualStyleBackColor = True
        '
        'btnStimulusInstructions2
        '
        Me.btnStimulusInstructions2.Location = New System.Drawing.Point(475, 72)
        Me.btnStimulusInstructions2.Name = "btnStimulusInstructions2"
        Me.btnStimulusInstructions2.Size = New System.Drawing.Size(87, 23)
        Me.btnStimulusInstructions2.TabIndex = 80
        Me.btnStimulusInstructions2.Text = "Instructions..."
        Me.ToolTip.SetToolTip(Me.btnStimulusInstructions2, "Click to enter the stimulus instructions")
        Me.btnStimulusInstructions2.UseVisualStyleBackColor = True
        '
        'btnStimulusInstructions3
        '
        Me.btnStimulusInstructions3.Location = New System.Drawing.Point(475, 98)
        Me.btnStimulusInstructions3.Name = "btnStimulusInstructions3"
        Me.btnStimulusInstructions3.Size = New System.Drawing.Size(87, 23)
        Me.btnStimulusInstructions3.TabIndex = 79
        Me.btnStimulusInstructions3.Text = "Instructions..."
        Me.ToolTip.SetToolTip(Me.btnStimulusInstructions3, "Click to enter the stimulus instructions")
        Me.btnStimulusInstructions3.UseVisualStyleBackColor = True
        '
        'btnStimulusInstructions4
        '
        Me.btnStimulusInstructions4.Location = New System.Drawing.Point(474, 124)
        Me.btnStimulusInstructions4.Name = "btnStimulusInstructions4"
        Me.btnStimulusInstructions4.Size = New System.Drawing.Size(87, 23)
        Me.btnStimulusInstructions4.TabIndex = 78
        Me.btnStimulusInstructions4.Text = "Instructions..."
        Me.ToolTip.SetToolTip(Me.btnStimulusInstructions4, "Click to enter the stimulus instructions")
        Me.btnStimulusInstructions4.UseVisualStyleBackColor = True
        '
        'btnStimulusInstructions5
        '
        Me.btnStimulusInstructions5.Location = New System.Drawing.Point(475, 150)
        Me.btnStimulusInstructions5.Name = "btnStimulusInstructions5"
        Me.btnStimulusInstructions5.Size = New System.Drawing.Size(87, 23)
        Me.btnStimulusInstructions5.TabIndex = 77
        Me.btnStimulusInstructions5.Text = "Instructions..."
        Me.ToolTip.SetToolTip(Me.btnStimulusInstructions5, "Click to enter the stimulus instructions")
        Me.btnStimulusInstructions5.UseVisualStyleBackColor = True
        '
        'btnStimulusInstructions6
        '
        Me.btnStimulusInstructions6.Location = New System.Drawing.Point(475, 176)
        Me.btnStimulusInstructions6.Name = "btnStimulusInstructions6"
        Me.btnStimulusInstructions6.Size = New System.Drawing.Size(87, 23)
        Me.btnStimulusInstructions6.TabIndex = 76
        Me.btnStimulusInstructions6.Text = "Instructions..."
        Me.ToolTip.SetToolTip(Me.btnStimulusInstructions6, "Click to enter the stimulus instructions")
        Me.btnStimulusInstructions6.UseVisualStyleBackColor = True
        '
        'btnStimulusInstructions7
        '
        Me.btnStimulusInstructions7.Location = New System.Drawing.Point(475, 202)
        Me.btnStimulusInstructions7.Name = "btnStimulusInstructions7"
        Me.btnStimulusInstructions7.Size = New System.Drawing.Size(87, 23)
        Me.btnStimulusInstructions7.TabIndex = 75
        Me.btnStimulusInstructions7.Text = "Instructions..."
        Me.ToolTip.SetToolTip(Me.btnStimulusInstructions7, "Click to enter the stimulus instructions")
        Me.btnStimulusInstructions7.UseVisualStyleBackColor = True
        '
        'btnStimulusInstructions8
        '
        Me.btnStimulusInstructions8.Location = New System.Drawing.Point(475, 228)
        Me.btnStimulusInstructions8.Name = "btnStimulusInstructions8"
        Me.btnStimulusInstructions8.Size = New System.Drawing.Size(87, 23)
        Me.btnStimulusInstructions8.TabIndex = 74
        Me.btnStimulusInstructions8.Text = "Instructions..."
        Me.ToolTip.SetToolTip(Me.btnStimulusInstructions8, "Click to enter the stimulus instructions")
        Me.btnStimulusInstructions8.UseVisualStyleBackColor = True
        '
        'btnStimulusInstructions1
        '
        Me.btnStimulusInstructions1.Location = New System.Drawing.Point(475, 46)
        Me.btnStimulusInstructions1.Name = "btnStimulusInstructions1"
        Me.btnStimulusInstructions1.Size = New System.Drawing.Size(87, 23)
        Me.btnStimulusInstructions1.TabIndex = 73
        Me.btnStimulusInstructions1.Text = "Instructions..."
        Me.ToolTip.SetToolTip(Me.btnStimulusInstructions1, "Click to enter the stimulus instructions")
        Me.btnStimulusInstructions1.UseVisualStyleBackColor = True
        '
        'btnStimulusBrowse8
        '
        Me.btnStimulusBrowse8.Location = New System.Drawing.Point(359, 228)
        Me.btnStimulusBrowse8.Name = "btnStimulusBrowse8"
        Me.btnStimulusBrowse8.Size = New System.Drawing.Size(75, 23)
        Me.btnStimulusBrowse8.TabIndex = 64
        Me.btnStimulusBrowse8.Text = "Browse..."
        Me.ToolTip.SetToolTip(Me.btnStimulusBrowse8, "Click to browse to the Stimulus XML file")
        Me.btnStimulusBrowse8.UseVisualStyleBackColor = True
        '
        'txtStimulusPath8
        '
        Me.txtStimulusPath8.Location = New System.Drawing.Point(127, 230)
        Me.txtStimulusPath8.Name = "txtStimulusPath8"
        Me.txtStimulusPath8.Size = New System.Drawing.Size(226, 20)
        Me.txtStimulusPath8.TabIndex = 63
        Me.ToolTip.SetToolTip(Me.txtStimulusPath8, "Enter the path for the eighth stimulus state file")
        '
        'txtStimulusName8
        '
        Me.txtStimulusName8.Location = New System.Drawing.Point(28, 230)
        Me.txtStimulusName8.Name = "txtStimulusName8"
        Me.txtStimulusName8.Size = New System.Drawing.Size(93, 20)
        Me.txtStimulusName8.TabIndex = 62
        Me.ToolTip.SetToolTip(Me.txtStimulusName8, "Enter the name for the eighth stimulus state")
        '
        'btnStimulusBrowse7
        '
        Me.btnStimulusBrowse7.Location = New System.Drawing.Point(359, 202)
        Me.btnStimulusBrowse7.Name = "btnStimulusBrowse7"
        Me.btnStimulusBrowse7.Size = New System.Drawing.Size(75, 23)
        Me.btnStimulusBrowse7.TabIndex = 61
        Me.btnStimulusBrowse7.Text = "Browse..."
        Me.ToolTip.SetToolTip(Me.btnStimulusBrowse7, "Click to browse to the Stimulus XML file")
        Me.btnStimulusBrowse7.UseVisualStyleBackColor = True
        '
        'txtStimulusPath7
        '
        Me.txtStimulusPath7.Location = New System.Drawing.Point(127, 204)
        Me.txtStimulusPath7.Name = "txtStimulusPath7"
        Me.txtStimulusPath7.Size = New System.Drawing.Size(226, 20)
        Me.txtStimulusPath7.TabIndex = 60
        Me.ToolTip.SetToolTip(Me.txtStimulusPath7, "Enter the path for the seventh stimulus state file")
        '
        'txtStimulusName7
        '
        Me.txtStimulusName7.Location = New System.Drawing.Point(28, 204)
        Me.txtStimulusName7.Name = "txtStimulusName7"
        Me.txtStimulusName7.Size = New System.Drawing.Size(93, 20)
        Me.txtStimulusName7.TabIndex = 59
        Me.ToolTip.SetToolTip(Me.txtStimulusName7, "Enter the name for the seventh stimulus state")
        '
        'btnStimulusBrowse6
        '
        Me.btnStimulusBrowse6.Location = New System.Drawing.Point(359, 176)
        Me.btnStimulusBrowse6.Name = "btnStimulusBrowse6"
        Me.btnStimulusBrowse6.Size = New System.Drawing.Size(75, 23)
        Me.btnStimulusBrowse6.TabIndex = 58
        Me.btnStimulusBrowse6.Text = "Browse..."
        Me.ToolTip.SetToolTip(Me.btnStimulusBrowse6, "Click to browse to the Stimulus XML file")
        Me.btnStimulusBrowse6.UseVisualStyleBackColor = True
        '
        'txtStimulusPath6
        '
        Me.txtStimulusPath6.Location = New System.Drawing.Point(127, 178)
        Me.txtStimulusPath6.Name = "txtStimulusPath6"
        Me.txtStimulusPath6.Size = New System.Drawing.Size(226, 20)
        Me.txtStimulusPath6.TabIndex = 57
        Me.ToolTip.SetToolTip(Me.txtStimulusPath6, "Enter the path for the sixth stimulus state file")
        '
        'txtStimulusName6
        '
        Me.txtStimulusName6.Location = New System.Drawing.Point(28, 178)
        Me.txtStimulusName6.Name = "txtStimulusName6"
        Me.txtStimulusName6.Size = New System.Drawing.Size(93, 20)
        Me.txtStimulusName6.TabIndex = 56
        Me.ToolTip.SetToolTip(Me.txtStimulusName6, "Enter the name for the sixth stimulus state")
        '
        'btnStimulusBrowse5
        '
        Me.btnStimulusBrowse5.Location = New System.Drawing.Point(359, 150)
        Me.btnStimulusBrowse5.Name = "btnStimulusBrowse5"
        Me.btnStimulusBrowse5.Size = New System.Drawing.Size(75, 23)
        Me.btnStimulusBrowse5.TabIndex = 55
        Me.btnStimulusBrowse5.Text = "Browse..."
        Me.ToolTip.SetToolTip(Me.btnStimulusBrowse5, "Click to browse to the Stimulus XML file")
        Me.btnStimulusBrowse5.UseVisualStyleBackColor = True
        '
        'txtStimulusPath5
        '
        Me.txtStimulusPath5.Location = New System.Drawing.Point(127, 152)
        Me.txtStimulusPath5.Name = "txtStimulusPath5"
        Me.txtStimulusPath5.Size = New System.Drawing.Size(226, 20)
        Me.txtStimulusPath5.TabIndex = 54
        Me.ToolTip.SetToolTip(Me.txtStimulusPath5, "Enter the path for the fifth stimulus state file")
        '
        'txtStimulusName5
        '
        Me.txtStimulusName5.Location = New System.Drawing.Point(28, 152)
        Me.txtStimulusName5.Name = "txtStimulusName5"
        Me.txtStimulusName5.Size = New System.Drawing.Size(93, 20)
        Me.txtStimulusName5.TabIndex = 53
        Me.ToolTip.SetToolTip(Me.txtStimulusName5, "Enter the name for the fifth stimulus state")
        '
        'btnStimulusBrowse4
        '
        Me.btnStimulusBrowse4.Location = New System.Drawing.Point(359, 124)
        Me.btnStimulusBrowse4.Name = "btnStimulusBrowse4"
        Me.btnStimulusBrowse4.Size = New System.Drawing.Size(75, 23)
        Me.btnStimulusBrowse4.TabIndex = 52
        Me.btnStimulusBrowse4.Text = "Browse..."
        Me.ToolTip.SetToolTip(Me.btnStimulusBrowse4, "Click to browse to the Stimulus XML file")
        Me.btnStimulusBrowse4.UseVisualStyleBackColor = True
        '
        'txtStimulusPath4
        '
        Me.txtStimulusPath4.Location = New System.Drawing.Point(127, 126)
        Me.txtStimulusPath4.Name = "txtStimulusPath4"
        Me.txtStimulusPath4.Size = New System.Drawing.Size(226, 20)
        Me.txtStimulusPath4.TabIndex = 51
        Me.ToolTip.SetToolTip(Me.txtStimulusPath4, "Enter the path for the fourth stimulus state file")
        '
        'txtStimulusName4
        '
        Me.txtStimulusName4.Location = New System.Drawing.Point(28, 126)
        Me.txtStimulusName4.Name = "txtStimulusName4"
        Me.txtStimulusName4.Size = New System.Drawing.Size(93, 20)
        Me.txtStimulusName4.TabIndex = 50
        Me.ToolTip.SetToolTip(Me.txtStimulusName4, "Enter the name for the fourth stimulus state")
        '
        'btnStimulusBrowse3
        '
        Me.btnStimulusBrowse3.Location = New System.Drawing.Point(359, 98)
        Me.btnStimulusBrowse3.Name = "btnStimulusBrowse3"
        Me.btnStimulusBrowse3.Size = New System.Drawing.Size(75, 23)
        Me.btnStimulusBrowse3.TabIndex = 49
        Me.btnStimulusBrowse3.Text = "Browse..."
        Me.ToolTip.SetToolTip(Me.btnStimulusBrowse3, "Click to browse to the Stimulus XML file")
        Me.btnStimulusBrowse3.UseVisualStyleBackColor = True
        '
        'txtStimulusPath3
        '
        Me.txtStimulusPath3.Location = New System.Drawing.Point(127, 100)
        Me.txtStimulusPath3.Name = "txtStimulusPath3"
        Me.txtStimulusPath3.Size = New System.Drawing.Size(226, 20)
        Me.txtStimulusPath3.TabIndex = 48
        Me.ToolTip.SetToolTip(Me.txtStimulusPath3, "Enter the path for the third stimulus state file")
        '
        'txtStimulusName3
        '
        Me.txtStimulusName3.Location = New System.Drawing.Point(28, 100)
        Me.txtStimulusName3.Name = "txtStimulusName3"
        Me.txtStimulusName3.Size = New System.Drawing.Size(93, 20)
        Me.txtStimulusName3.TabIndex = 47
        Me.ToolTip.SetToolTip(Me.txtStimulusName3, "Enter the name for the third stimulus state")
        '
        'btnStimulusBrowse2
        '
        Me.btnStimulusBrowse2.Location = New System.Drawing.Point(359, 72)
        Me.btnStimulusBrowse2.Name = "btnStimulusBrowse2"
        Me.btnStimulusBrowse2.Size = New System.Drawing.Size(75, 23)
        Me.btnStimulusBrowse2.TabIndex = 46
        Me.btnStimulusBrowse2.Text = "Browse..."
        Me.ToolTip.SetToolTip(Me.btnStimulusBrowse2, "Click to browse to the Stimulus XML file")
        Me.btnStimulusBrowse2.UseVisualStyleBackColor = True
        '
        'txtStimulusPath2
        '
        Me.txtStimulusPath2.Location = New System.Drawing.Point(127, 74)
        Me.txtStimulusPath2.Name = "txtStimulusPath2"
        Me.txtStimulusPath2.Size = New System.Drawing.Size(226, 20)
        Me.txtStimulusPath2.TabIndex = 45
        Me.ToolTip.SetToolTip(Me.txtStimulusPath2, "Enter the path for the second stimulus state file")
        '
        'txtStimulusName2
        '
        Me.txtStimulusName2.Location = New System.Drawing.Point(28, 72)
        Me.txtStimulusName2.Name = "txtStimulusName2"
        Me.txtStimulusName2.Size = New System.Drawing.Size(93, 20)
        Me.txtStimulusName2.TabIndex = 44
        Me.ToolTip.SetToolTip(Me.txtStimulusName2, "Enter the name for the second stimulus state")
        '
        'btnStimulusBrowse1
        '
        Me.btnStimulusBrowse1.Location = New System.Drawing.Point(359, 46)
        Me.btnStimulusBrowse1.Name = "btnStimulusBrowse1"
        Me.btnStimulusBrowse1.Size = New System.Drawing.Size(75, 23)
        Me.btnStimulusBrowse1.TabIndex = 43
        Me.btnStimulusBrowse1.Text = "Browse..."
        Me.ToolTip.SetToolTip(Me.btnStimulusBrowse1, "Click to browse to the Stimulus XML file")
        Me.btnStimulusBrowse1.UseVisualStyleBackColor = True
        '
        'txtStimulusPath1
        '
        Me.txtStimulusPath1.Location = New System.Drawing.Point(127, 48)
        Me.txtStimulusPath1.Name = "txtStimulusPath1"
        Me.txtStimulusPath1.Size = New System.Drawing.Size(226, 20)
        Me.txtStimulusPath1.TabIndex = 42
        Me.ToolTip.SetToolTip(Me.txtStimulusPath1, "Enter the path for the first stimulus state file")
        '
        'txtStimulusName1
        '
        Me.txtStimulusName1.Location = New System.Drawing.Point(28, 48)
        Me.txtStimulusName1.Name = "txtStimulusName1"
        Me.txtStimulusName1.Size = New System.Drawing.Size(93, 20)
        Me.txtStimulusName1.TabIndex = 41
        Me.ToolTip.SetToolTip(Me.txtStimulusName1, "Enter the name for the first stimulus state")
        '
        'tpSequenceExternal1
        '
        Me.tpSequenceExternal1.Controls.Add(Me.chkE1Boolean5)
        Me.tpSequenceExternal1.Controls.Add(Me.chkE1Boolean4)
        Me.tpSequenceExternal1.Controls.Add(Me.chkE1Boolean3)
        Me.tpSequenceExternal1.Controls.Add(Me.chkE1Boolean2)
        Me.tpSequenceExternal1.Controls.Add(Me.chkE1Boolean1)
        Me.tpSequenceExternal1.Controls.Add(Me.chkE1Boolean0)
        Me.tpSequenceExternal1.Controls.Add(Me.cboE1Setting5)
        Me.tpSequenceExternal1.Controls.Add(Me.lblE1Text5)
        Me.tpSequenceExternal1.Controls.Add(Me.cboE1Setting4)
        Me.tpSequenceExternal1.Controls.Add(Me.lblE1Text4)
        Me.tpSequenceExternal1.Controls.Add(Me.cboE1Setting3)
        Me.tpSequenceExternal1.Controls.Add(Me.lblE1Text3)
        Me.tpSequenceExternal1.Controls.Add(Me.cboE1Setting2)
        Me.tpSequenceExternal1.Controls.Add(Me.lblE1Text2)
        Me.tpSequenceExternal1.Controls.Add(Me.cboE1Setting1)
        Me.tpSequenceExternal1.Controls.Add(Me.lblE1Text1)
        Me.tpSequenceExternal1.Controls.Add(Me.cboE1Setting0)
        Me.tpSequenceExternal1.Controls.Add(Me.lblE1Text0)
        Me.tpSequenceExternal1.Controls.Add(Me.txtE1Text5)
        Me.tpSequenceExternal1.Controls.Add(Me.lblE1Setting5)
        Me.tpSequenceExternal1.Controls.Add(Me.txtE1Text4)
        Me.tpSequenceExternal1.Controls.Add(Me.lblE1Setting4)
        Me.tpSequenceExternal1.Controls.Add(Me.txtE1Text3)
        Me.tpSequenceExternal1.Controls.Add(Me.lblE1Setting3)
        Me.tpSequenceExternal1.Controls.Add(Me.txtE1Text2)
        Me.tpSequenceExternal1.Controls.Add(Me.lblE1Setting2)
        Me.tpSequenceExternal1.Controls.Add(Me.txtE1Text1)
        Me.tpSequenceExternal1.Controls.Add(Me.lblE1Setting1)
        Me.tpSequenceExternal1.Controls.Add(Me.txtE1Text0)
        Me.tpSequenceExternal1.Controls.Add(Me.lblE1Setting0)
        Me.tpSequenceExternal1.Location = New System.Drawing.Point(4, 22)
        Me.tpSequenceExternal1.Name = "tpSequenceExternal1"
        Me.tpSequenceExternal1.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSequenceExternal1.Size = New System.Drawing.Size(693, 316)
        Me.tpSequenceExternal1.TabIndex = 1
        Me.tpSequenceExternal1.Text = "External1"
        Me.tpSequenceExternal1.UseVisualStyleBackColor = True
        '
        'chkE1Boolean5
        '
        Me.chkE1Boolean5.AutoSize = True
        Me.chkE1Boolean5.Location = New System.Drawing.Point(398, 154)
        Me.chkE1Boolean5.Name = "chkE1Boolean5"
        Me.chkE1Boolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean5.TabIndex = 89
        Me.chkE1Boolean5.Text = "Boolean5"
        Me.chkE1Boolean5.UseVisualStyleBackColor = True
        '
        'chkE1Boolean4
        '
        Me.chkE1Boolean4.AutoSize = True
        Me.chkE1Boolean4.Location = New System.Drawing.Point(398, 127)
        Me.chkE1Boolean4.Name = "chkE1Boolean4"
        Me.chkE1Boolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean4.TabIndex = 88
        Me.chkE1Boolean4.Text = "Boolean4"
        Me.chkE1Boolean4.UseVisualStyleBackColor = True
        '
        'chkE1Boolean3
        '
        Me.chkE1Boolean3.AutoSize = True
        Me.chkE1Boolean3.Location = New System.Drawing.Point(398, 100)
        Me.chkE1Boolean3.Name = "chkE1Boolean3"
        Me.chkE1Boolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean3.TabIndex = 87
        Me.chkE1Boolean3.Text = "Boolean3"
        Me.chkE1Boolean3.UseVisualStyleBackColor = True
        '
        'chkE1Boolean2
        '
        Me.chkE1Boolean2.AutoSize = True
        Me.chkE1Boolean2.Location = New System.Drawing.Point(398, 73)
        Me.chkE1Boolean2.Name = "chkE1Boolean2"
        Me.chkE1Boolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean2.TabIndex = 86
        Me.chkE1Boolean2.Text = "Boolean2"
        Me.chkE1Boolean2.UseVisualStyleBackColor = True
        '
        'chkE1Boolean1
        '
        Me.chkE1Boolean1.AutoSize = True
        Me.chkE1Boolean1.Location = New System.Drawing.Point(398, 46)
        Me.chkE1Boolean1.Name = "chkE1Boolean1"
        Me.chkE1Boolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean1.TabIndex = 85
        Me.chkE1Boolean1.Text = "Boolean1"
        Me.chkE1Boolean1.UseVisualStyleBackColor = True
        '
        'chkE1Boolean0
        '
        Me.chkE1Boolean0.AutoSize = True
        Me.chkE1Boolean0.Location = New System.Drawing.Point(398, 19)
        Me.chkE1Boolean0.Name = "chkE1Boolean0"
        Me.chkE1Boolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean0.TabIndex = 84
        Me.chkE1Boolean0.Text = "Boolean0"
        Me.chkE1Boolean0.UseVisualStyleBackColor = True
        '
        'cboE1Setting5
        '
        Me.cboE1Setting5.FormattingEnabled = True
        Me.cboE1Setting5.Location = New System.Drawing.Point(103, 153)
        Me.cboE1Setting5.Name = "cboE1Setting5"
        Me.cboE1Setting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting5.TabIndex = 83
        '
        'lblE1Text5
        '
        Me.lblE1Text5.AutoSize = True
        Me.lblE1Text5.Location = New System.Drawing.Point(209, 157)
        Me.lblE1Text5.Name = "lblE1Text5"
        Me.lblE1Text5.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text5.TabIndex = 82
        Me.lblE1Text5.Text = "Text5"
        '
        'cboE1Setting4
        '
        Me.cboE1Setting4.FormattingEnabled = True
        Me.cboE1Setting4.Location = New System.Drawing.Point(103, 126)
        Me.cboE1Setting4.Name = "cboE1Setting4"
        Me.cboE1Setting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting4.TabIndex = 81
        '
        'lblE1Text4
        '
        Me.lblE1Text4.AutoSize = True
        Me.lblE1Text4.Location = New System.Drawing.Point(209, 130)
        Me.lblE1Text4.Name = "lblE1Text4"
        Me.lblE1Text4.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text4.TabIndex = 80
        Me.lblE1Text4.Text = "Text4"
        '
        'cboE1Setting3
        '
        Me.cboE1Setting3.FormattingEnabled = True
        Me.cboE1Setting3.Location = New System.Drawing.Point(103, 99)
        Me.cboE1Setting3.Name = "cboE1Setting3"
        Me.cboE1Setting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting3.TabIndex = 79
        '
        'lblE1Text3
        '
        Me.lblE1Text3.AutoSize = True
        Me.lblE1Text3.Location = New System.Drawing.Point(209, 103)
        Me.lblE1Text3.Name = "lblE1Text3"
        Me.lblE1Text3.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text3.TabIndex = 78
        Me.lblE1Text3.Text = "Text3"
        '
        'cboE1Setting2
        '
        Me.cboE1Setting2.FormattingEnabled = True
        Me.cboE1Setting2.Location = New System.Drawing.Point(103, 72)
        Me.cboE1Setting2.Name = "cboE1Setting2"
        Me.cboE1Setting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting2.TabIndex = 77
        '
        'lblE1Text2
        '
        Me.lblE1Text2.AutoSize = True
        Me.lblE1Text2.Location = New System.Drawing.Point(209, 77)
        Me.lblE1Text2.Name = "lblE1Text2"
        Me.lblE1Text2.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text2.TabIndex = 76
        Me.lblE1Text2.Text = "Text2"
        '
        'cboE1Setting1
        '
        Me.cboE1Setting1.FormattingEnabled = True
        Me.cboE1Setting1.Location = New System.Drawing.Point(103, 45)
        Me.cboE1Setting1.Name = "cboE1Setting1"
        Me.cboE1Setting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting1.TabIndex = 75
        '
        'lblE1Text1
        '
        Me.lblE1Text1.AutoSize = True
        Me.lblE1Text1.Location = New System.Drawing.Point(209, 53)
        Me.lblE1Text1.Name = "lblE1Text1"
        Me.lblE1Text1.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text1.TabIndex = 74
        Me.lblE1Text1.Text = "Text1"
        '
        'cboE1Setting0
        '
        Me.cboE1Setting0.FormattingEnabled = True
        Me.cboE1Setting0.Location = New System.Drawing.Point(103, 18)
        Me.cboE1Setting0.Name = "cboE1Setting0"
        Me.cboE1Setting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting0.TabIndex = 73
        '
        'lblE1Text0
        '
        Me.lblE1Text0.AutoSize = True
        Me.lblE1Text0.Location = New System.Drawing.Point(209, 21)
        Me.lblE1Text0.Name = "lblE1Text0"
        Me.lblE1Text0.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text0.TabIndex = 72
        Me.lblE1Text0.Text = "Text0"
        '
        'txtE1Text5
        '
        Me.txtE1Text5.Location = New System.Drawing.Point(292, 153)
        Me.txtE1Text5.Name = "txtE1Text5"
        Me.txtE1Text5.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text5.TabIndex = 71
        '
        'lblE1Setting5
        '
        Me.lblE1Setting5.AutoSize = True
        Me.lblE1Setting5.Location = New System.Drawing.Point(20, 157)
        Me.lblE1Setting5.Name = "lblE1Setting5"
        Me.lblE1Setting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting5.TabIndex = 70
        Me.lblE1Setting5.Text = "Setting5"
        '
        'txtE1Text4
        '
        Me.txtE1Text4.Location = New System.Drawing.Point(292, 126)
        Me.txtE1Text4.Name = "txtE1Text4"
        Me.txtE1Text4.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text4.TabIndex = 69
        '
        'lblE1Setting4
        '
        Me.lblE1Setting4.AutoSize = True
        Me.lblE1Setting4.Location = New System.Drawing.Point(20, 130)
        Me.lblE1Setting4.Name = "lblE1Setting4"
        Me.lblE1Setting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting4.TabIndex = 68
        Me.lblE1Setting4.Text = "Setting4"
        '
        'txtE1Text3
        '
        Me.txtE1Text3.Location = New System.Drawing.Point(292, 99)
        Me.txtE1Text3.Name = "txtE1Text3"
        Me.txtE1Text3.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text3.TabIndex = 67
        '
        'lblE1Setting3
        '
        Me.lblE1Setting3.AutoSize = True
        Me.lblE1Setting3.Location = New System.Drawing.Point(20, 103)
        Me.lblE1Setting3.Name = "lblE1Setting3"
        Me.lblE1Setting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting3.TabIndex = 66
        Me.lblE1Setting3.Text = "Setting3"
        '
        'txtE1Text2
        '
        Me.txtE1Text2.Location = New System.Drawing.Point(292, 73)
        Me.txtE1Text2.Name = "txtE1Text2"
        Me.txtE1Text2.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text2.TabIndex = 65
        '
        'lblE1Setting2
        '
        Me.lblE1Setting2.AutoSize = True
        Me.lblE1Setting2.Location = New System.Drawing.Point(20, 76)
        Me.lblE1Setting2.Name = "lblE1Setting2"
        Me.lblE1Setting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting2.TabIndex = 64
        Me.lblE1Setting2.Text = "Setting2"
        '
        'txtE1Text1
        '
        Me.txtE1Text1.Location = New System.Drawing.Point(292, 45)
        Me.txtE1Text1.Name = "txtE1Text1"
        Me.txtE1Text1.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text1.TabIndex = 63
        '
        'lblE1Setting1
        '
        Me.lblE1Setting1.AutoSize = True
        Me.lblE1Setting1.Location = New System.Drawing.Point(20, 49)
        Me.lblE1Setting1.Name = "lblE1Setting1"
        Me.lblE1Setting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting1.TabIndex = 62
        Me.lblE1Setting1.Text = "Setting1"
        '
        'txtE1Text0
        '
        Me.txtE1Text0.Location = New System.Drawing.Point(292, 18)
        Me.txtE1Text0.Name = "txtE1Text0"
        Me.txtE1Text0.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text0.TabIndex = 61
        '
        'lblE1Setting0
        '
        Me.lblE1Setting0.AutoSize = True
        Me.lblE1Setting0.Location = New System.Drawing.Point(20, 21)
        Me.lblE1Setting0.Name = "lblE1Setting0"
        Me.lblE1Setting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting0.TabIndex = 60
        Me.lblE1Setting0.Text = "Setting0"
        '
        'tpSequenceExternal2
        '
        Me.tpSequenceExternal2.Controls.Add(Me.chkE2Boolean5)
        Me.tpSequenceExternal2.Controls.Add(Me.chkE2Boolean4)
        Me.tpSequenceExternal2.Controls.Add(Me.chkE2Boolean3)
        Me.tpSequenceExternal2.Controls.Add(Me.chkE2Boolean2)
        Me.tpSequenceExternal2.Controls.Add(Me.chkE2Boolean1)
        Me.tpSequenceExternal2.Controls.Add(Me.chkE2Boolean0)
        Me.tpSequenceExternal2.Controls.Add(Me.cboE2Setting5)
        Me.tpSequenceExternal2.Controls.Add(Me.lblE2Text5)
        Me.tpSequenceExternal2.Controls.Add(Me.cboE2Setting4)
        Me.tpSequenceExternal2.Controls.Add(Me.lblE2Text4)
        Me.tpSequenceExternal2.Controls.Add(Me.cboE2Setting3)
        Me.tpSequenceExternal2.Controls.Add(Me.lblE2Text3)
        Me.tpSequenceExternal2.Controls.Add(Me.cboE2Setting2)
        Me.tpSequenceExternal2.Controls.Add(Me.lblE2Text2)
        Me.tpSequenceExternal2.Controls.Add(Me.cboE2Setting1)
        Me.tpSequenceExternal2.Controls.Add(Me.lblE2Text1)
        Me.tpSequenceExternal2.Controls.Add(Me.cboE2Setting0)
        Me.tpSequenceExternal2.Controls.Add(Me.lblE2Text0)
        Me.tpSequenceExternal2.Controls.Add(Me.txtE2Text5)
        Me.tpSequenceExternal2.Controls.Add(Me.lblE2Setting5)
        Me.tpSequenceExternal2.Controls.Add(Me.txtE2Text4)
        Me.tpSequenceExternal2.Controls.Add(Me.lblE2Setting4)
        Me.tpSequenceExternal2.Controls.Add(Me.txtE2Text3)
        Me.tpSequenceExternal2.Controls.Add(Me.lblE2Setting3)
        Me.tpSequenceExternal2.Controls.Add(Me.txtE2Text2)
        Me.tpSequenceExternal2.Controls.Add(Me.lblE2Setting2)
        Me.tpSequenceExternal2.Controls.Add(Me.txtE2Text1)
        Me.tpSequenceExternal2.Controls.Add(Me.lblE2Setting1)
        Me.tpSequenceExternal2.Controls.Add(Me.txtE2Text0)
        Me.tpSequenceExternal2.Controls.Add(Me.lblE2Setting0)
        Me.tpSequenceExternal2.Location = New System.Drawing.Point(4, 22)
        Me.tpSequenceExternal2.Name = "tpSequenceExternal2"
        Me.tpSequenceExternal2.Size = New System.Drawing.Size(693, 316)
        Me.tpSequenceExternal2.TabIndex = 2
        Me.tpSequenceExternal2.Text = "External 2"
        Me.tpSequenceExternal2.UseVisualStyleBackColor = True
        '
        'chkE2Boolean5
        '
        Me.chkE2Boolean5.AutoSize = True
        Me.chkE2Boolean5.Location = New System.Drawing.Point(405, 159)
        Me.chkE2Boolean5.Name = "chkE2Boolean5"
        Me.chkE2Boolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE2Boolean5.TabIndex = 89
        Me.chkE2Boolean5.Text = "Boolean5"
        Me.chkE2Boolean5.UseVisualStyleBackColor = True
        '
        'chkE2Boolean4
        '
        Me.chkE2Boolean4.AutoSize = True
        Me.chkE2Boolean4.Location = New System.Drawing.Point(405, 132)
        Me.chkE2Boolean4.Name = "chkE2Boolean4"
        Me.chkE2Boolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE2Boolean4.TabIndex = 88
        Me.chkE2Boolean4.Text = "Boolean4"
        Me.chkE2Boolean4.UseVisualStyleBackColor = True
        '
        'chkE2Boolean3
        '
        Me.chkE2Boolean3.AutoSize = True
        Me.chkE2Boolean3.Location = New System.Drawing.Point(405, 105)
        Me.chkE2Boolean3.Name = "chkE2Boolean3"
        Me.chkE2Boolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE2Boolean3.TabIndex = 87
        Me.chkE2Boolean3.Text = "Boolean3"
        Me.chkE2Boolean3.UseVisualStyleBackColor = True
        '
        'chkE2Boolean2
        '
        Me.chkE2Boolean2.AutoSize = True
        Me.chkE2Boolean2.Location = New System.Drawing.Point(405, 78)
        Me.chkE2Boolean2.Name = "chkE2Boolean2"
        Me.chkE2Boolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE2Boolean2.TabIndex = 86
        Me.chkE2Boolean2.Text = "Boolean2"
        Me.chkE2Boolean2.UseVisualStyleBackColor = True
        '
        'chkE2Boolean1
        '
        Me.chkE2Boolean1.AutoSize = True
        Me.chkE2Boolean1.Location = New System.Drawing.Point(405, 51)
        Me.chkE2Boolean1.Name = "chkE2Boolean1"
        Me.chkE2Boolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE2Boolean1.TabIndex = 85
        Me.chkE2Boolean1.Text = "Boolean1"
        Me.chkE2Boolean1.UseVisualStyleBackColor = True
        '
        'chkE2Boolean0
        '
        Me.chkE2Boolean0.AutoSize = True
        Me.chkE2Boolean0.Location = New System.Drawing.Point(405, 24)
        Me.chkE2Boolean0.Name = "chkE2Boolean0"
        Me.chkE2Boolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE2Boolean0.TabIndex = 84
        Me.chkE2Boolean0.Text = "Boolean0"
        Me.chkE2Boolean0.UseVisualStyleBackColor = True
        '
        'cboE2Setting5
        '
        Me.cboE2Setting5.FormattingEnabled = True
        Me.cboE2Setting5.Location = New System.Drawing.Point(110, 158)
        Me.cboE2Setting5.Name = "cboE2Setting5"
        Me.cboE2Setting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE2Setting5.TabIndex = 83
        '
        'lblE2Text5
        '
        Me.lblE2Text5.AutoSize = True
        Me.lblE2Text5.Location = New System.Drawing.Point(216, 162)
        Me.lblE2Text5.Name = "lblE2Text5"
        Me.lblE2Text5.Size = New System.Drawing.Size(34, 13)
        Me.lblE2Text5.TabIndex = 82
        Me.lblE2Text5.Text = "Text5"
        '
        'cboE2Setting4
        '
        Me.cboE2Setting4.FormattingEnabled = True
        Me.cboE2Setting4.Location = New System.Drawing.Point(110, 131)
        Me.cboE2Setting4.Name = "cboE2Setting4"
        Me.cboE2Setting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE2Setting4.TabIndex = 81
        '
        'lblE2Text4
        '
        Me.lblE2Text4.AutoSize = True
        Me.lblE2Text4.Location = New System.Drawing.Point(216, 135)
        Me.lblE2Text4.Name = "lblE2Text4"
        Me.lblE2Text4.Size = New System.Drawing.Size(34, 13)
        Me.lblE2Text4.TabIndex = 80
        Me.lblE2Text4.Text = "Text4"
        '
        'cboE2Setting3
        '
        Me.cboE2Setting3.FormattingEnabled = True
        Me.cboE2Setting3.Location = New System.Drawing.Point(110, 104)
        Me.cboE2Setting3.Name = "cboE2Setting3"
        Me.cboE2Setting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE2Setting3.TabIndex = 79
        '
        'lblE2Text3
        '
        Me.lblE2Text3.AutoSize = True
        Me.lblE2Text3.Location = New System.Drawing.Point(216, 108)
        Me.lblE2Text3.Name = "lblE2Text3"
        Me.lblE2Text3.Size = New System.Drawing.Size(34, 13)
        Me.lblE2Text3.TabIndex = 78
        Me.lblE2Text3.Text = "Text3"
        '
        'cboE2Setting2
        '
        Me.cboE2Setting2.FormattingEnabled = True
        Me.cboE2Setting2.Location = New System.Drawing.Point(110, 77)
        Me.cboE2Setting2.Name = "cboE2Setting2"
        Me.cboE2Setting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE2Setting2.TabIndex = 77
        '
        'lblE2Text2
        '
        Me.lblE2Text2.AutoSize = True
        Me.lblE2Text2.Location = New System.Drawing.Point(216, 82)
        Me.lblE2Text2.Name = "lblE2Text2"
        Me.lblE2Text2.Size = New System.Drawing.Size(34, 13)
        Me.lblE2Text2.TabIndex = 76
        Me.lblE2Text2.Text = "Text2"
        '
        'cboE2Setting1
        '
        Me.cboE2Setting1.FormattingEnabled = True
        Me.cboE2Setting1.Location = New System.Drawing.Point(110, 50)
        Me.cboE2Setting1.Name = "cboE2Setting1"
        Me.cboE2Setting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE2Setting1.TabIndex = 75
        '
        'lblE2Text1
        '
        Me.lblE2Text1.AutoSize = True
        Me.lblE2Text1.Location = New System.Drawing.Point(216, 58)
        Me.lblE2Text1.Name = "lblE2Text1"
        Me.lblE2Text1.Size = New System.Drawing.Size(34, 13)
        Me.lblE2Text1.TabIndex = 74
        Me.lblE2Text1.Text = "Text1"
        '
        'cboE2Setting0
        '
        Me.cboE2Setting0.FormattingEnabled = True
        Me.cboE2Setting0.Location = New System.Drawing.Point(110, 23)
        Me.cboE2Setting0.Name = "cboE2Setting0"
        Me.cboE2Setting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE2Setting0.TabIndex = 73
        '
        'lblE2Text0
        '
        Me.lblE2Text0.AutoSize = True
        Me.lblE2Text0.Location = New System.Drawing.Point(216, 26)
        Me.lblE2Text0.Name = "lblE2Text0"
        Me.lblE2Text0.Size = New System.Drawing.Size(34, 13)
        Me.lblE2Text0.TabIndex = 72
        Me.lblE2Text0.Text = "Text0"
        '
        'txtE2Text5
        '
        Me.txtE2Text5.Location = New System.Drawing.Point(299, 158)
        Me.txtE2Text5.Name = "txtE2Text5"
        Me.txtE2Text5.Size = New System.Drawing.Size(100, 20)
        Me.txtE2Text5.TabIndex = 71
        '
        'lblE2Setting5
        '
        Me.lblE2Setting5.AutoSize = True
        Me.lblE2Setting5.Location = New System.Drawing.Point(27, 162)
        Me.lblE2Setting5.Name = "lblE2Setting5"
        Me.lblE2Setting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE2Setting5.TabIndex = 70
        Me.lblE2Setting5.Text = "Setting5"
        '
        'txtE2Text4
        '
        Me.txtE2Text4.Location = New System.Drawing.Point(299, 131)
        Me.txtE2Text4.Name = "txtE2Text4"
        Me.txtE2Text4.Size = New System.Drawing.Size(100, 20)
        Me.txtE2Text4.TabIndex = 69
        '
        'lblE2Setting4
        '
        Me.lblE2Setting4.AutoSize = True
        Me.lblE2Setting4.Location = New System.Drawing.Point(27, 135)
        Me.lblE2Setting4.Name = "lblE2Setting4"
        Me.lblE2Setting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE2Setting4.TabIndex = 68
        Me.lblE2Setting4.Text = "Setting4"
        '
        'txtE2Text3
        '
        Me.txtE2Text3.Location = New System.Drawing.Point(299, 104)
        Me.txtE2Text3.Name = "txtE2Text3"
        Me.txtE2Text3.Size = New System.Drawing.Size(100, 20)
        Me.txtE2Text3.TabIndex = 67
        '
        'lblE2Setting3
        '
        Me.lblE2Setting3.AutoSize = True
        Me.lblE2Setting3.Location = New System.Drawing.Point(27, 108)
        Me.lblE2Setting3.Name = "lblE2Setting3"
        Me.lblE2Setting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE2Setting3.TabIndex = 66
        Me.lblE2Setting3.Text = "Setting3"
        '
        'txtE2Text2
        '
        Me.txtE2Text2.Location = New System.Drawing.Point(299, 78)
        Me.txtE2Text2.Name = "txtE2Text2"
        Me.txtE2Text2.Size = New System.Drawing.Size(100, 20)
        Me.txtE2Text2.TabIndex = 65
        '
        'lblE2Setting2
        '
        Me.lblE2Setting2.AutoSize = True
        Me.lblE2Setting2.Location = New System.Drawing.Point(27, 81)
        Me.lblE2Setting2.Name = "lblE2Setting2"
        Me.lblE2Setting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE2Setting2.TabIndex = 64
        Me.lblE2Setting2.Text = "Setting2"
        '
        'txtE2Text1
        '
        Me.txtE2Text1.Location = New System.Drawing.Point(299, 50)
        Me.txtE2Text1.Name = "txtE2Text1"
        Me.txtE2Text1.Size = New System.Drawing.Size(100, 20)
        Me.txtE2Text1.TabIndex = 63
        '
        'lblE2Setting1
        '
        Me.lblE2Setting1.AutoSize = True
        Me.lblE2Setting1.Location = New System.Drawing.Point(27, 54)
        Me.lblE2Setting1.Name = "lblE2Setting1"
        Me.lblE2Setting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE2Setting1.TabIndex = 62
        Me.lblE2Setting1.Text = "Setting1"
        '
        'txtE2Text0
        '
        Me.txtE2Text0.Location = New System.Drawing.Point(299, 23)
        Me.txtE2Text0.Name = "txtE2Text0"
        Me.txtE2Text0.Size = New System.Drawing.Size(100, 20)
        Me.txtE2Text0.TabIndex = 61
        '
        'lblE2Setting0
        '
        Me.lblE2Setting0.AutoSize = True
        Me.lblE2Setting0.Location = New System.Drawing.Point(27, 26)
        Me.lblE2Setting0.Name = "lblE2Setting0"
        Me.lblE2Setting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE2Setting0.TabIndex = 60
        Me.lblE2Setting0.Text = "Setting0"
        '
        'tpSequenceExternal3
        '
        Me.tpSequenceExternal3.Controls.Add(Me.chkE3Boolean5)
        Me.tpSequenceExternal3.Controls.Add(Me.chkE3Boolean4)
        Me.tpSequenceExternal3.Controls.Add(Me.chkE3Boolean3)
        Me.tpSequenceExternal3.Controls.Add(Me.chkE3Boolean2)
        Me.tpSequenceExternal3.Controls.Add(Me.chkE3Boolean1)
        Me.tpSequenceExternal3.Controls.Add(Me.chkE3Boolean0)
        Me.tpSequenceExternal3.Controls.Add(Me.cboE3Setting5)
        Me.tpSequenceExternal3.Controls.Add(Me.lblE3Text5)
        Me.tpSequenceExternal3.Controls.Add(Me.cboE3Setting4)
        Me.tpSequenceExternal3.Controls.Add(Me.lblE3Text4)
        Me.tpSequenceExternal3.Controls.Add(Me.cboE3Setting3)
        Me.tpSequenceExternal3.Controls.Add(Me.lblE3Text3)
        Me.tpSequenceExternal3.Controls.Add(Me.cboE3Setting2)
        Me.tpSequenceExternal3.Controls.Add(Me.lblE3Text2)
        Me.tpSequenceExternal3.Controls.Add(Me.cboE3Setting1)
        Me.tpSequenceExternal3.Controls.Add(Me.lblE3Text1)
        Me.tpSequenceExternal3.Controls.Add(Me.cboE3Setting0)
        Me.tpSequenceExternal3.Controls.Add(Me.lblE3Text0)
        Me.tpSequenceExternal3.Controls.Add(Me.txtE3Text5)
        Me.tpSequenceExternal3.Controls.Add(Me.lblE3Setting5)
        Me.tpSequenceExternal3.Controls.Add(Me.txtE3Text4)
        Me.tpSequenceExternal3.Controls.Add(Me.lblE3Setting4)
        Me.tpSequenceExternal3.Controls.Add(Me.txtE3Text3)
        Me.tpSequenceExternal3.Controls.Add(Me.lblE3Setting3)
        Me.tpSequenceExternal3.Controls.Add(Me.txtE3Text2)
        Me.tpSequenceExternal3.Controls.Add(Me.lblE3Setting2)
        Me.tpSequenceExternal3.Controls.Add(Me.txtE3Text1)
        Me.tpSequenceExternal3.Controls.Add(Me.lblE3Setting1)
        Me.tpSequenceExternal3.Controls.Add(Me.txtE3Text0)
        Me.tpSequenceExternal3.Controls.Add(Me.lblE3Setting0)
        Me.tpSequenceExternal3.Location = New System.Drawing.Point(4, 22)
        Me.tpSequenceExternal3.Name = "tpSequenceExternal3"
        Me.tpSequenceExternal3.Size = New System.Drawing.Size(693, 316)
        Me.tpSequenceExternal3.TabIndex = 3
        Me.tpSequenceExternal3.Text = "External3"
        Me.tpSequenceExternal3.UseVisualStyleBackColor = True
        '
        'chkE3Boolean5
        '
        Me.chkE3Boolean5.AutoSize = True
        Me.chkE3Boolean5.Location = New System.Drawing.Point(406, 160)
        Me.chkE3Boolean5.Name = "chkE3Boolean5"
        Me.chkE3Boolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE3Boolean5.TabIndex = 89
        Me.chkE3Boolean5.Text = "Boolean5"
        Me.chkE3Boolean5.UseVisualStyleBackColor = True
        '
        'chkE3Boolean4
        '
        Me.chkE3Boolean4.AutoSize = True
        Me.chkE3Boolean4.Location = New System.Drawing.Point(406, 133)
        Me.chkE3Boolean4.Name = "chkE3Boolean4"
        Me.chkE3Boolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE3Boolean4.TabIndex = 88
        Me.chkE3Boolean4.Text = "Boolean4"
        Me.chkE3Boolean4.UseVisualStyleBackColor = True
        '
        'chkE3Boolean3
        '
        Me.chkE3Boolean3.AutoSize = True
        Me.chkE3Boolean3.Location = New System.Drawing.Point(406, 106)
        Me.chkE3Boolean3.Name = "chkE3Boolean3"
        Me.chkE3Boolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE3Boolean3.TabIndex = 87
        Me.chkE3Boolean3.Text = "Boolean3"
        Me.chkE3Boolean3.UseVisualStyleBackColor = True
        '
        'chkE3Boolean2
        '
        Me.chkE3Boolean2.AutoSize = True
        Me.chkE3Boolean2.Location = New System.Drawing.Point(406, 79)
        Me.chkE3Boolean2.Name = "chkE3Boolean2"
        Me.chkE3Boolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE3Boolean2.TabIndex = 86
        Me.chkE3Boolean2.Text = "Boolean2"
        Me.chkE3Boolean2.UseVisualStyleBackColor = True
        '
        'chkE3Boolean1
        '
        Me.chkE3Boolean1.AutoSize = True
        Me.chkE3Boolean1.Location = New System.Drawing.Point(406, 52)
        Me.chkE3Boolean1.Name = "chkE3Boolean1"
        Me.chkE3Boolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE3Boolean1.TabIndex = 85
        Me.chkE3Boolean1.Text = "Boolean1"
        Me.chkE3Boolean1.UseVisualStyleBackColor = True
        '
        'chkE3Boolean0
        '
        Me.chkE3Boolean0.AutoSize = True
        Me.chkE3Boolean0.Location = New System.Drawing.Point(406, 25)
        Me.chkE3Boolean0.Name = "chkE3Boolean0"
        Me.chkE3Boolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE3Boolean0.TabIndex = 84
        Me.chkE3Boolean0.Text = "Boolean0"
        Me.chkE3Boolean0.UseVisualStyleBackColor = True
        '
        'cboE3Setting5
        '
        Me.cboE3Setting5.FormattingEnabled = True
        Me.cboE3Setting5.Location = New System.Drawing.Point(111, 159)
        Me.cboE3Setting5.Name = "cboE3Setting5"
        Me.cboE3Setting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE3Setting5.TabIndex = 83
        '
        'lblE3Text5
        '
        Me.lblE3Text5.AutoSize = True
        Me.lblE3Text5.Location = New System.Drawing.Point(217, 163)
        Me.lblE3Text5.Name = "lblE3Text5"
        Me.lblE3Text5.Size = New System.Drawing.Size(34, 13)
        Me.lblE3Text5.TabIndex = 82
        Me.lblE3Text5.Text = "Text5"
        '
        'cboE3Setting4
        '
        Me.cboE3Setting4.FormattingEnabled = True
        Me.cboE3Setting4.Location = New System.Drawing.Point(111, 132)
        Me.cboE3Setting4.Name = "cboE3Setting4"
        Me.cboE3Setting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE3Setting4.TabIndex = 81
        '
        'lblE3Text4
        '
        Me.lblE3Text4.AutoSize = True
        Me.lblE3Text4.Location = New System.Drawing.Point(217, 136)
        Me.lblE3Text4.Name = "lblE3Text4"
        Me.lblE3Text4.Size = New System.Drawing.Size(34, 13)
        Me.lblE3Text4.TabIndex = 80
        Me.lblE3Text4.Text = "Text4"
        '
        'cboE3Setting3
        '
        Me.cboE3Setting3.FormattingEnabled = True
        Me.cboE3Setting3.Location = New System.Drawing.Point(111, 105)
        Me.cboE3Setting3.Name = "cboE3Setting3"
        Me.cboE3Setting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE3Setting3.TabIndex = 79
        '
        'lblE3Text3
        '
        Me.lblE3Text3.AutoSize = True
        Me.lblE3Text3.Location = New System.Drawing.Point(217, 109)
        Me.lblE3Text3.Name = "lblE3Text3"
        Me.lblE3Text3.Size = New System.Drawing.Size(34, 13)
        Me.lblE3Text3.TabIndex = 78
        Me.lblE3Text3.Text = "Text3"
        '
        'cboE3Setting2
        '
        Me.cboE3Setting2.FormattingEnabled = True
        Me.cboE3Setting2.Location = New System.Drawing.Point(111, 78)
        Me.cboE3Setting2.Name = "cboE3Setting2"
        Me.cboE3Setting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE3Setting2.TabIndex = 77
        '
        'lblE3Text2
        '
        Me.lblE3Text2.AutoSize = True
        Me.lblE3Text2.Location = New System.Drawing.Point(217, 83)
        Me.lblE3Text2.Name = "lblE3Text2"
        Me.lblE3Text2.Size = New System.Drawing.Size(34, 13)
        Me.lblE3Text2.TabIndex = 76
        Me.lblE3Text2.Text = "Text2"
        '
        'cboE3Setting1
        '
        Me.cboE3Setting1.FormattingEnabled = True
        Me.cboE3Setting1.Location = New System.Drawing.Point(111, 51)
        Me.cboE3Setting1.Name = "cboE3Setting1"
        Me.cboE3Setting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE3Setting1.TabIndex = 75
        '
        'lblE3Text1
        '
        Me.lblE3Text1.AutoSize = True
        Me.lblE3Text1.Location = New System.Drawing.Point(217, 59)
        Me.lblE3Text1.Name = "lblE3Text1"
        Me.lblE3Text1.Size = New System.Drawing.Size(34, 13)
        Me.lblE3Text1.TabIndex = 74
        Me.lblE3Text1.Text = "Text1"
        '
        'cboE3Setting0
        '
        Me.cboE3Setting0.FormattingEnabled = True
        Me.cboE3Setting0.Location = New System.Drawing.Point(111, 24)
        Me.cboE3Setting0.Name = "cboE3Setting0"
        Me.cboE3Setting0.Size = New System.Drawing.Size(100, 21)
    End Sub

End Class
