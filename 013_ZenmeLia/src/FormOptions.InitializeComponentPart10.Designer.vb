Partial Class FormOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart10()
        Me.txtE2PinText3.Location = New System.Drawing.Point(301, 107)
        Me.txtE2PinText3.Name = "txtE2PinText3"
        Me.txtE2PinText3.Size = New System.Drawing.Size(100, 20)
        Me.txtE2PinText3.TabIndex = 127
        Me.lblE2PinSetting3.AutoSize = True
        Me.lblE2PinSetting3.Location = New System.Drawing.Point(29, 111)
        Me.lblE2PinSetting3.Name = "lblE2PinSetting3"
        Me.lblE2PinSetting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE2PinSetting3.TabIndex = 126
        Me.lblE2PinSetting3.Text = "Setting3"
        Me.txtE2PinText2.Location = New System.Drawing.Point(301, 81)
        Me.txtE2PinText2.Name = "txtE2PinText2"
        Me.txtE2PinText2.Size = New System.Drawing.Size(100, 20)
        Me.txtE2PinText2.TabIndex = 125
        Me.lblE2PinSetting2.AutoSize = True
        Me.lblE2PinSetting2.Location = New System.Drawing.Point(29, 84)
        Me.lblE2PinSetting2.Name = "lblE2PinSetting2"
        Me.lblE2PinSetting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE2PinSetting2.TabIndex = 124
        Me.lblE2PinSetting2.Text = "Setting2"
        Me.txtE2PinText1.Location = New System.Drawing.Point(301, 53)
        Me.txtE2PinText1.Name = "txtE2PinText1"
        Me.txtE2PinText1.Size = New System.Drawing.Size(100, 20)
        Me.txtE2PinText1.TabIndex = 123
        Me.lblE2PinSetting1.AutoSize = True
        Me.lblE2PinSetting1.Location = New System.Drawing.Point(29, 57)
        Me.lblE2PinSetting1.Name = "lblE2PinSetting1"
        Me.lblE2PinSetting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE2PinSetting1.TabIndex = 122
        Me.lblE2PinSetting1.Text = "Setting1"
        Me.txtE2PinText0.Location = New System.Drawing.Point(301, 26)
        Me.txtE2PinText0.Name = "txtE2PinText0"
        Me.txtE2PinText0.Size = New System.Drawing.Size(100, 20)
        Me.txtE2PinText0.TabIndex = 121
        Me.lblE2PinSetting0.AutoSize = True
        Me.lblE2PinSetting0.Location = New System.Drawing.Point(29, 29)
        Me.lblE2PinSetting0.Name = "lblE2PinSetting0"
        Me.lblE2PinSetting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE2PinSetting0.TabIndex = 120
        Me.lblE2PinSetting0.Text = "Setting0"
        '
        'tpPinExternal3
        '
        Me.tpPinExternal3.Controls.Add(Me.chkE3PinBoolean5)
        Me.tpPinExternal3.Controls.Add(Me.chkE3PinBoolean4)
        Me.tpPinExternal3.Controls.Add(Me.chkE3PinBoolean3)
        Me.tpPinExternal3.Controls.Add(Me.chkE3PinBoolean2)
        Me.tpPinExternal3.Controls.Add(Me.chkE3PinBoolean1)
        Me.tpPinExternal3.Controls.Add(Me.chkE3PinBoolean0)
        Me.tpPinExternal3.Controls.Add(Me.cboE3PinSetting5)
        Me.tpPinExternal3.Controls.Add(Me.lblE3PinText5)
        Me.tpPinExternal3.Controls.Add(Me.cboE3PinSetting4)
        Me.tpPinExternal3.Controls.Add(Me.lblE3PinText4)
        Me.tpPinExternal3.Controls.Add(Me.cboE3PinSetting3)
        Me.tpPinExternal3.Controls.Add(Me.lblE3PinText3)
        Me.tpPinExternal3.Controls.Add(Me.cboE3PinSetting2)
        Me.tpPinExternal3.Controls.Add(Me.lblE3PinText2)
        Me.tpPinExternal3.Controls.Add(Me.cboE3PinSetting1)
        Me.tpPinExternal3.Controls.Add(Me.lblE3PinText1)
        Me.tpPinExternal3.Controls.Add(Me.cboE3PinSetting0)
        Me.tpPinExternal3.Controls.Add(Me.lblE3PinText0)
        Me.tpPinExternal3.Controls.Add(Me.txtE3PinText5)
        Me.tpPinExternal3.Controls.Add(Me.lblE3PinSetting5)
        Me.tpPinExternal3.Controls.Add(Me.txtE3PinText4)
        Me.tpPinExternal3.Controls.Add(Me.lblE3PinSetting4)
        Me.tpPinExternal3.Controls.Add(Me.txtE3PinText3)
        Me.tpPinExternal3.Controls.Add(Me.lblE3PinSetting3)
        Me.tpPinExternal3.Controls.Add(Me.txtE3PinText2)
        Me.tpPinExternal3.Controls.Add(Me.lblE3PinSetting2)
        Me.tpPinExternal3.Controls.Add(Me.txtE3PinText1)
        Me.tpPinExternal3.Controls.Add(Me.lblE3PinSetting1)
        Me.tpPinExternal3.Controls.Add(Me.txtE3PinText0)
        Me.tpPinExternal3.Controls.Add(Me.lblE3PinSetting0)
        Me.tpPinExternal3.Location = New System.Drawing.Point(4, 22)
        Me.tpPinExternal3.Name = "tpPinExternal3"
        Me.tpPinExternal3.Size = New System.Drawing.Size(683, 298)
        Me.tpPinExternal3.TabIndex = 3
        Me.tpPinExternal3.Text = "External3"
        Me.tpPinExternal3.UseVisualStyleBackColor = True
        '
        'chkE3PinBoolean5
        '
        Me.chkE3PinBoolean5.AutoSize = True
        Me.chkE3PinBoolean5.Location = New System.Drawing.Point(418, 159)
        Me.chkE3PinBoolean5.Name = "chkE3PinBoolean5"
        Me.chkE3PinBoolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE3PinBoolean5.TabIndex = 149
        Me.chkE3PinBoolean5.Text = "Boolean5"
        Me.chkE3PinBoolean5.UseVisualStyleBackColor = True
        '
        'chkE3PinBoolean4
        '
        Me.chkE3PinBoolean4.AutoSize = True
        Me.chkE3PinBoolean4.Location = New System.Drawing.Point(418, 132)
        Me.chkE3PinBoolean4.Name = "chkE3PinBoolean4"
        Me.chkE3PinBoolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE3PinBoolean4.TabIndex = 148
        Me.chkE3PinBoolean4.Text = "Boolean4"
        Me.chkE3PinBoolean4.UseVisualStyleBackColor = True
        '
        'chkE3PinBoolean3
        '
        Me.chkE3PinBoolean3.AutoSize = True
        Me.chkE3PinBoolean3.Location = New System.Drawing.Point(418, 105)
        Me.chkE3PinBoolean3.Name = "chkE3PinBoolean3"
        Me.chkE3PinBoolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE3PinBoolean3.TabIndex = 147
        Me.chkE3PinBoolean3.Text = "Boolean3"
        Me.chkE3PinBoolean3.UseVisualStyleBackColor = True
        '
        'chkE3PinBoolean2
        '
        Me.chkE3PinBoolean2.AutoSize = True
        Me.chkE3PinBoolean2.Location = New System.Drawing.Point(418, 78)
        Me.chkE3PinBoolean2.Name = "chkE3PinBoolean2"
        Me.chkE3PinBoolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE3PinBoolean2.TabIndex = 146
        Me.chkE3PinBoolean2.Text = "Boolean2"
        Me.chkE3PinBoolean2.UseVisualStyleBackColor = True
        '
        'chkE3PinBoolean1
        '
        Me.chkE3PinBoolean1.AutoSize = True
        Me.chkE3PinBoolean1.Location = New System.Drawing.Point(418, 51)
        Me.chkE3PinBoolean1.Name = "chkE3PinBoolean1"
        Me.chkE3PinBoolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE3PinBoolean1.TabIndex = 145
        Me.chkE3PinBoolean1.Text = "Boolean1"
        Me.chkE3PinBoolean1.UseVisualStyleBackColor = True
        '
        'chkE3PinBoolean0
        '
        Me.chkE3PinBoolean0.AutoSize = True
        Me.chkE3PinBoolean0.Location = New System.Drawing.Point(418, 24)
        Me.chkE3PinBoolean0.Name = "chkE3PinBoolean0"
        Me.chkE3PinBoolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE3PinBoolean0.TabIndex = 144
        Me.chkE3PinBoolean0.Text = "Boolean0"
        Me.chkE3PinBoolean0.UseVisualStyleBackColor = True
        '
        'cboE3PinSetting5
        '
        Me.cboE3PinSetting5.FormattingEnabled = True
        Me.cboE3PinSetting5.Location = New System.Drawing.Point(123, 158)
        Me.cboE3PinSetting5.Name = "cboE3PinSetting5"
        Me.cboE3PinSetting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE3PinSetting5.TabIndex = 143
        '
        'lblE3PinText5
        '
        Me.lblE3PinText5.AutoSize = True
        Me.lblE3PinText5.Location = New System.Drawing.Point(229, 162)
        Me.lblE3PinText5.Name = "lblE3PinText5"
        Me.lblE3PinText5.Size = New System.Drawing.Size(34, 13)
        Me.lblE3PinText5.TabIndex = 142
        Me.lblE3PinText5.Text = "Text5"
        '
        'cboE3PinSetting4
        '
        Me.cboE3PinSetting4.FormattingEnabled = True
        Me.cboE3PinSetting4.Location = New System.Drawing.Point(123, 131)
        Me.cboE3PinSetting4.Name = "cboE3PinSetting4"
        Me.cboE3PinSetting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE3PinSetting4.TabIndex = 141
        '
        'lblE3PinText4
        '
        Me.lblE3PinText4.AutoSize = True
        Me.lblE3PinText4.Location = New System.Drawing.Point(229, 135)
        Me.lblE3PinText4.Name = "lblE3PinText4"
        Me.lblE3PinText4.Size = New System.Drawing.Size(34, 13)
        Me.lblE3PinText4.TabIndex = 140
        Me.lblE3PinText4.Text = "Text4"
        '
        'cboE3PinSetting3
        '
        Me.cboE3PinSetting3.FormattingEnabled = True
        Me.cboE3PinSetting3.Location = New System.Drawing.Point(123, 104)
        Me.cboE3PinSetting3.Name = "cboE3PinSetting3"
        Me.cboE3PinSetting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE3PinSetting3.TabIndex = 139
        '
        'lblE3PinText3
        '
        Me.lblE3PinText3.AutoSize = True
        Me.lblE3PinText3.Location = New System.Drawing.Point(229, 108)
        Me.lblE3PinText3.Name = "lblE3PinText3"
        Me.lblE3PinText3.Size = New System.Drawing.Size(34, 13)
        Me.lblE3PinText3.TabIndex = 138
        Me.lblE3PinText3.Text = "Text3"
        '
        'cboE3PinSetting2
        '
        Me.cboE3PinSetting2.FormattingEnabled = True
        Me.cboE3PinSetting2.Location = New System.Drawing.Point(123, 77)
        Me.cboE3PinSetting2.Name = "cboE3PinSetting2"
        Me.cboE3PinSetting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE3PinSetting2.TabIndex = 137
        '
        'lblE3PinText2
        '
        Me.lblE3PinText2.AutoSize = True
        Me.lblE3PinText2.Location = New System.Drawing.Point(229, 82)
        Me.lblE3PinText2.Name = "lblE3PinText2"
        Me.lblE3PinText2.Size = New System.Drawing.Size(34, 13)
        Me.lblE3PinText2.TabIndex = 136
        Me.lblE3PinText2.Text = "Text2"
        '
        'cboE3PinSetting1
        '
        Me.cboE3PinSetting1.FormattingEnabled = True
        Me.cboE3PinSetting1.Location = New System.Drawing.Point(123, 50)
        Me.cboE3PinSetting1.Name = "cboE3PinSetting1"
        Me.cboE3PinSetting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE3PinSetting1.TabIndex = 135
        '
        'lblE3PinText1
        '
        Me.lblE3PinText1.AutoSize = True
        Me.lblE3PinText1.Location = New System.Drawing.Point(229, 58)
        Me.lblE3PinText1.Name = "lblE3PinText1"
        Me.lblE3PinText1.Size = New System.Drawing.Size(34, 13)
        Me.lblE3PinText1.TabIndex = 134
        Me.lblE3PinText1.Text = "Text1"
        '
        'cboE3PinSetting0
        '
        Me.cboE3PinSetting0.FormattingEnabled = True
        Me.cboE3PinSetting0.Location = New System.Drawing.Point(123, 23)
        Me.cboE3PinSetting0.Name = "cboE3PinSetting0"
        Me.cboE3PinSetting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE3PinSetting0.TabIndex = 133
        '
        'lblE3PinText0
        '
        Me.lblE3PinText0.AutoSize = True
        Me.lblE3PinText0.Location = New System.Drawing.Point(229, 26)
        Me.lblE3PinText0.Name = "lblE3PinText0"
        Me.lblE3PinText0.Size = New System.Drawing.Size(34, 13)
        Me.lblE3PinText0.TabIndex = 132
        Me.lblE3PinText0.Text = "Text0"
        '
        'txtE3PinText5
        '
        Me.txtE3PinText5.Location = New System.Drawing.Point(312, 158)
        Me.txtE3PinText5.Name = "txtE3PinText5"
        Me.txtE3PinText5.Size = New System.Drawing.Size(100, 20)
        Me.txtE3PinText5.TabIndex = 131
        '
        'lblE3PinSetting5
        '
        Me.lblE3PinSetting5.AutoSize = True
        Me.lblE3PinSetting5.Location = New System.Drawing.Point(40, 162)
        Me.lblE3PinSetting5.Name = "lblE3PinSetting5"
        Me.lblE3PinSetting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE3PinSetting5.TabIndex = 130
        Me.lblE3PinSetting5.Text = "Setting5"
        '
        'txtE3PinText4
        '
        Me.txtE3PinText4.Location = New System.Drawing.Point(312, 131)
        Me.txtE3PinText4.Name = "txtE3PinText4"
        Me.txtE3PinText4.Size = New System.Drawing.Size(100, 20)
        Me.txtE3PinText4.TabIndex = 129
        '
        'lblE3PinSetting4
        '
        Me.lblE3PinSetting4.AutoSize = True
        Me.lblE3PinSetting4.Location = New System.Drawing.Point(40, 135)
        Me.lblE3PinSetting4.Name = "lblE3PinSetting4"
        Me.lblE3PinSetting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE3PinSetting4.TabIndex = 128
        Me.lblE3PinSetting4.Text = "Setting4"
        '
        'txtE3PinText3
        '
        Me.txtE3PinText3.Location = New System.Drawing.Point(312, 104)
        Me.txtE3PinText3.Name = "txtE3PinText3"
        Me.txtE3PinText3.Size = New System.Drawing.Size(100, 20)
        Me.txtE3PinText3.TabIndex = 127
        '
        'lblE3PinSetting3
        '
        Me.lblE3PinSetting3.AutoSize = True
        Me.lblE3PinSetting3.Location = New System.Drawing.Point(40, 108)
        Me.lblE3PinSetting3.Name = "lblE3PinSetting3"
        Me.lblE3PinSetting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE3PinSetting3.TabIndex = 126
        Me.lblE3PinSetting3.Text = "Setting3"
        '
        'txtE3PinText2
        '
        Me.txtE3PinText2.Location = New System.Drawing.Point(312, 78)
        Me.txtE3PinText2.Name = "txtE3PinText2"
        Me.txtE3PinText2.Size = New System.Drawing.Size(100, 20)
        Me.txtE3PinText2.TabIndex = 125
        '
        'lblE3PinSetting2
        '
        Me.lblE3PinSetting2.AutoSize = True
        Me.lblE3PinSetting2.Location = New System.Drawing.Point(40, 81)
        Me.lblE3PinSetting2.Name = "lblE3PinSetting2"
        Me.lblE3PinSetting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE3PinSetting2.TabIndex = 124
        Me.lblE3PinSetting2.Text = "Setting2"
        '
        'txtE3PinText1
        '
        Me.txtE3PinText1.Location = New System.Drawing.Point(312, 50)
        Me.txtE3PinText1.Name = "txtE3PinText1"
        Me.txtE3PinText1.Size = New System.Drawing.Size(100, 20)
        Me.txtE3PinText1.TabIndex = 123
        '
        'lblE3PinSetting1
        '
        Me.lblE3PinSetting1.AutoSize = True
        Me.lblE3PinSetting1.Location = New System.Drawing.Point(40, 54)
        Me.lblE3PinSetting1.Name = "lblE3PinSetting1"
        Me.lblE3PinSetting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE3PinSetting1.TabIndex = 122
        Me.lblE3PinSetting1.Text = "Setting1"
        '
        'txtE3PinText0
        '
        Me.txtE3PinText0.Location = New System.Drawing.Point(312, 23)
        Me.txtE3PinText0.Name = "txtE3PinText0"
        Me.txtE3PinText0.Size = New System.Drawing.Size(100, 20)
        Me.txtE3PinText0.TabIndex = 121
        '
        'lblE3PinSetting0
        '
        Me.lblE3PinSetting0.AutoSize = True
        Me.lblE3PinSetting0.Location = New System.Drawing.Point(40, 26)
        Me.lblE3PinSetting0.Name = "lblE3PinSetting0"
        Me.lblE3PinSetting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE3PinSetting0.TabIndex = 120
        Me.lblE3PinSetting0.Text = "Setting0"
        '
        'tpPinExternal4
        '
        Me.tpPinExternal4.Controls.Add(Me.chkE4PinBoolean5)
        Me.tpPinExternal4.Controls.Add(Me.chkE4PinBoolean4)
        Me.tpPinExternal4.Controls.Add(Me.chkE4PinBoolean3)
        Me.tpPinExternal4.Controls.Add(Me.chkE4PinBoolean2)
        Me.tpPinExternal4.Controls.Add(Me.chkE4PinBoolean1)
        Me.tpPinExternal4.Controls.Add(Me.chkE4PinBoolean0)
        Me.tpPinExternal4.Controls.Add(Me.cboE4PinSetting5)
        Me.tpPinExternal4.Controls.Add(Me.lblE4PinText5)
        Me.tpPinExternal4.Controls.Add(Me.cboE4PinSetting4)
        Me.tpPinExternal4.Controls.Add(Me.lblE4PinText4)
        Me.tpPinExternal4.Controls.Add(Me.cboE4PinSetting3)
        Me.tpPinExternal4.Controls.Add(Me.lblE4PinText3)
        Me.tpPinExternal4.Controls.Add(Me.cboE4PinSetting2)
        Me.tpPinExternal4.Controls.Add(Me.lblE4PinText2)
        Me.tpPinExternal4.Controls.Add(Me.cboE4PinSetting1)
        Me.tpPinExternal4.Controls.Add(Me.lblE4PinText1)
        Me.tpPinExternal4.Controls.Add(Me.cboE4PinSetting0)
        Me.tpPinExternal4.Controls.Add(Me.lblE4PinText0)
        Me.tpPinExternal4.Controls.Add(Me.txtE4PinText5)
        Me.tpPinExternal4.Controls.Add(Me.lblE4PinSetting5)
        Me.tpPinExternal4.Controls.Add(Me.txtE4PinText4)
        Me.tpPinExternal4.Controls.Add(Me.lblE4PinSetting4)
        Me.tpPinExternal4.Controls.Add(Me.txtE4PinText3)
        Me.tpPinExternal4.Controls.Add(Me.lblE4PinSetting3)
        Me.tpPinExternal4.Controls.Add(Me.txtE4PinText2)
        Me.tpPinExternal4.Controls.Add(Me.lblE4PinSetting2)
        Me.tpPinExternal4.Controls.Add(Me.txtE4PinText1)
        Me.tpPinExternal4.Controls.Add(Me.lblE4PinSetting1)
        Me.tpPinExternal4.Controls.Add(Me.txtE4PinText0)
        Me.tpPinExternal4.Controls.Add(Me.lblE4PinSetting0)
        Me.tpPinExternal4.Location = New System.Drawing.Point(4, 22)
        Me.tpPinExternal4.Name = "tpPinExternal4"
        Me.tpPinExternal4.Size = New System.Drawing.Size(683, 298)
        Me.tpPinExternal4.TabIndex = 4
        Me.tpPinExternal4.Text = "External4"
        Me.tpPinExternal4.UseVisualStyleBackColor = True
        '
        'chkE4PinBoolean5
        '
        Me.chkE4PinBoolean5.AutoSize = True
        Me.chkE4PinBoolean5.Location = New System.Drawing.Point(418, 158)
        Me.chkE4PinBoolean5.Name = "chkE4PinBoolean5"
        Me.chkE4PinBoolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE4PinBoolean5.TabIndex = 149
        Me.chkE4PinBoolean5.Text = "Boolean5"
        Me.chkE4PinBoolean5.UseVisualStyleBackColor = True
        '
        'chkE4PinBoolean4
        '
        Me.chkE4PinBoolean4.AutoSize = True
        Me.chkE4PinBoolean4.Location = New System.Drawing.Point(418, 131)
        Me.chkE4PinBoolean4.Name = "chkE4PinBoolean4"
        Me.chkE4PinBoolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE4PinBoolean4.TabIndex = 148
        Me.chkE4PinBoolean4.Text = "Boolean4"
        Me.chkE4PinBoolean4.UseVisualStyleBackColor = True
        '
        'chkE4PinBoolean3
        '
        Me.chkE4PinBoolean3.AutoSize = True
        Me.chkE4PinBoolean3.Location = New System.Drawing.Point(418, 104)
        Me.chkE4PinBoolean3.Name = "chkE4PinBoolean3"
        Me.chkE4PinBoolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE4PinBoolean3.TabIndex = 147
        Me.chkE4PinBoolean3.Text = "Boolean3"
        Me.chkE4PinBoolean3.UseVisualStyleBackColor = True
        '
        'chkE4PinBoolean2
        '
        Me.chkE4PinBoolean2.AutoSize = True
        Me.chkE4PinBoolean2.Location = New System.Drawing.Point(418, 77)
        Me.chkE4PinBoolean2.Name = "chkE4PinBoolean2"
        Me.chkE4PinBoolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE4PinBoolean2.TabIndex = 146
        Me.chkE4PinBoolean2.Text = "Boolean2"
        Me.chkE4PinBoolean2.UseVisualStyleBackColor = True
        '
        'chkE4PinBoolean1
        '
        Me.chkE4PinBoolean1.AutoSize = True
        Me.chkE4PinBoolean1.Location = New System.Drawing.Point(418, 50)
        Me.chkE4PinBoolean1.Name = "chkE4PinBoolean1"
        Me.chkE4PinBoolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE4PinBoolean1.TabIndex = 145
        Me.chkE4PinBoolean1.Text = "Boolean1"
        Me.chkE4PinBoolean1.UseVisualStyleBackColor = True
        '
        'chkE4PinBoolean0
        '
        Me.chkE4PinBoolean0.AutoSize = True
        Me.chkE4PinBoolean0.Location = New System.Drawing.Point(418, 23)
        Me.chkE4PinBoolean0.Name = "chkE4PinBoolean0"
        Me.chkE4PinBoolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE4PinBoolean0.TabIndex = 144
        Me.chkE4PinBoolean0.Text = "Boolean0"
        Me.chkE4PinBoolean0.UseVisualStyleBackColor = True
        '
        'cboE4PinSetting5
        '
        Me.cboE4PinSetting5.FormattingEnabled = True
        Me.cboE4PinSetting5.Location = New System.Drawing.Point(123, 157)
        Me.cboE4PinSetting5.Name = "cboE4PinSetting5"
        Me.cboE4PinSetting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE4PinSetting5.TabIndex = 143
        '
        'lblE4PinText5
        '
        Me.lblE4PinText5.AutoSize = True
        Me.lblE4PinText5.Location = New System.Drawing.Point(229, 161)
        Me.lblE4PinText5.Name = "lblE4PinText5"
        Me.lblE4PinText5.Size = New System.Drawing.Size(34, 13)
        Me.lblE4PinText5.TabIndex = 142
        Me.lblE4PinText5.Text = "Text5"
        '
        'cboE4PinSetting4
        '
        Me.cboE4PinSetting4.FormattingEnabled = True
        Me.cboE4PinSetting4.Location = New System.Drawing.Point(123, 130)
        Me.cboE4PinSetting4.Name = "cboE4PinSetting4"
        Me.cboE4PinSetting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE4PinSetting4.TabIndex = 141
        '
        'lblE4PinText4
        '
        Me.lblE4PinText4.AutoSize = True
        Me.lblE4PinText4.Location = New System.Drawing.Point(229, 134)
        Me.lblE4PinText4.Name = "lblE4PinText4"
        Me.lblE4PinText4.Size = New System.Drawing.Size(34, 13)
        Me.lblE4PinText4.TabIndex = 140
        Me.lblE4PinText4.Text = "Text4"
        '
        'cboE4PinSetting3
        '
        Me.cboE4PinSetting3.FormattingEnabled = True
        Me.cboE4PinSetting3.Location = New System.Drawing.Point(123, 103)
        Me.cboE4PinSetting3.Name = "cboE4PinSetting3"
        Me.cboE4PinSetting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE4PinSetting3.TabIndex = 139
        '
        'lblE4PinText3
        '
        Me.lblE4PinText3.AutoSize = True
        Me.lblE4PinText3.Location = New System.Drawing.Point(229, 107)
        Me.lblE4PinText3.Name = "lblE4PinText3"
        Me.lblE4PinText3.Size = New System.Drawing.Size(34, 13)
        Me.lblE4PinText3.TabIndex = 138
        Me.lblE4PinText3.Text = "Text3"
        '
        'cboE4PinSetting2
        '
        Me.cboE4PinSetting2.FormattingEnabled = True
        Me.cboE4PinSetting2.Location = New System.Drawing.Point(123, 76)
        Me.cboE4PinSetting2.Name = "cboE4PinSetting2"
        Me.cboE4PinSetting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE4PinSetting2.TabIndex = 137
        '
        'lblE4PinText2
        '
        Me.lblE4PinText2.AutoSize = True
        Me.lblE4PinText2.Location = New System.Drawing.Point(229, 81)
        Me.lblE4PinText2.Name = "lblE4PinText2"
        Me.lblE4PinText2.Size = New System.Drawing.Size(34, 13)
        Me.lblE4PinText2.TabIndex = 136
        Me.lblE4PinText2.Text = "Text2"
        '
        'cboE4PinSetting1
        '
        Me.cboE4PinSetting1.FormattingEnabled = True
        Me.cboE4PinSetting1.Location = New System.Drawing.Point(123, 49)
        Me.cboE4PinSetting1.Name = "cboE4PinSetting1"
        Me.cboE4PinSetting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE4PinSetting1.TabIndex = 135
        '
        'lblE4PinText1
        '
        Me.lblE4PinText1.AutoSize = True
        Me.lblE4PinText1.Location = New System.Drawing.Point(229, 57)
        Me.lblE4PinText1.Name = "lblE4PinText1"
        Me.lblE4PinText1.Size = New System.Drawing.Size(34, 13)
        Me.lblE4PinText1.TabIndex = 134
        Me.lblE4PinText1.Text = "Text1"
        '
        'cboE4PinSetting0
        '
        Me.cboE4PinSetting0.FormattingEnabled = True
        Me.cboE4PinSetting0.Location = New System.Drawing.Point(123, 22)
        Me.cboE4PinSetting0.Name = "cboE4PinSetting0"
        Me.cboE4PinSetting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE4PinSetting0.TabIndex = 133
        '
        'lblE4PinText0
        '
        Me.lblE4PinText0.AutoSize = True
        Me.lblE4PinText0.Location = New System.Drawing.Point(229, 25)
        Me.lblE4PinText0.Name = "lblE4PinText0"
        Me.lblE4PinText0.Size = New System.Drawing.Size(34, 13)
        Me.lblE4PinText0.TabIndex = 132
        Me.lblE4PinText0.Text = "Text0"
        '
        'txtE4PinText5
        '
        Me.txtE4PinText5.Location = New System.Drawing.Point(312, 157)
        Me.txtE4PinText5.Name = "txtE4PinText5"
        Me.txtE4PinText5.Size = New System.Drawing.Size(100, 20)
        Me.txtE4PinText5.TabIndex = 131
        '
        'lblE4PinSetting5
        '
        Me.lblE4PinSetting5.AutoSize = True
        Me.lblE4PinSetting5.Location = New System.Drawing.Point(40, 161)
        Me.lblE4PinSetting5.Name = "lblE4PinSetting5"
        Me.lblE4PinSetting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE4PinSetting5.TabIndex = 130
        Me.lblE4PinSetting5.Text = "Setting5"
        '
        'txtE4PinText4
        '
        Me.txtE4PinText4.Location = New System.Drawing.Point(312, 130)
        Me.txtE4PinText4.Name = "txtE4PinText4"
        Me.txtE4PinText4.Size = New System.Drawing.Size(100, 20)
        Me.txtE4PinText4.TabIndex = 129
        '
        'lblE4PinSetting4
        '
        Me.lblE4PinSetting4.AutoSize = True
        Me.lblE4PinSetting4.Location = New System.Drawing.Point(40, 134)
        Me.lblE4PinSetting4.Name = "lblE4PinSetting4"
        Me.lblE4PinSetting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE4PinSetting4.TabIndex = 128
        Me.lblE4PinSetting4.Text = "Setting4"
        '
        'txtE4PinText3
        '
        Me.txtE4PinText3.Location = New System.Drawing.Point(312, 103)
        Me.txtE4PinText3.Name = "txtE4PinText3"
        Me.txtE4PinText3.Size = New System.Drawing.Size(100, 20)
        Me.txtE4PinText3.TabIndex = 127
        '
        'lblE4PinSetting3
        '
        Me.lblE4PinSetting3.AutoSize = True
        Me.lblE4PinSetting3.Location = New System.Drawing.Point(40, 107)
        Me.lblE4PinSetting3.Name = "lblE4PinSetting3"
        Me.lblE4PinSetting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE4PinSetting3.TabIndex = 126
        Me.lblE4PinSetting3.Text = "Setting3"
        '
        'txtE4PinText2
        '
        Me.txtE4PinText2.Location = New System.Drawing.Point(312, 77)
        Me.txtE4PinText2.Name = "txtE4PinText2"
        Me.txtE4PinText2.Size = New System.Drawing.Size(100, 20)
        Me.txtE4PinText2.TabIndex = 125
        '
        'lblE4PinSetting2
        '
        Me.lblE4PinSetting2.AutoSize = True
        Me.lblE4PinSetting2.Location = New System.Drawing.Point(40, 80)
        Me.lblE4PinSetting2.Name = "lblE4PinSetting2"
        Me.lblE4PinSetting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE4PinSetting2.TabIndex = 124
        Me.lblE4PinSetting2.Text = "Setting2"
        '
        'txtE4PinText1
        '
        Me.txtE4PinText1.Location = New System.Drawing.Point(312, 49)
        Me.txtE4PinText1.Name = "txtE4PinText1"
        Me.txtE4PinText1.Size = New System.Drawing.Size(100, 20)
        Me.txtE4PinText1.TabIndex = 123
        '
        'lblE4PinSetting1
        '
        Me.lblE4PinSetting1.AutoSize = True
        Me.lblE4PinSetting1.Location = New System.Drawing.Point(40, 53)
        Me.lblE4PinSetting1.Name = "lblE4PinSetting1"
        Me.lblE4PinSetting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE4PinSetting1.TabIndex = 122
        Me.lblE4PinSetting1.Text = "Setting1"
        '
        'txtE4PinText0
        '
        Me.txtE4PinText0.Location = New System.Drawing.Point(312, 22)
        Me.txtE4PinText0.Name = "txtE4PinText0"
        Me.txtE4PinText0.Size = New System.Drawing.Size(100, 20)
        Me.txtE4PinText0.TabIndex = 121
        '
        'lblE4PinSetting0
        '
        Me.lblE4PinSetting0.AutoSize = True
        Me.lblE4PinSetting0.Location = New System.Drawing.Point(40, 25)
        Me.lblE4PinSetting0.Name = "lblE4PinSetting0"
        Me.lblE4PinSetting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE4PinSetting0.TabIndex = 120
        Me.lblE4PinSetting0.Text = "Setting0"
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(264, 10)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(188, 16)
        Me.Label51.TabIndex = 1
        Me.Label51.Text = "Default Pin Settings"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabColor
        '
        Me.tabColor.Controls.Add(Me.Label85)
        Me.tabColor.Controls.Add(Me.GroupBox1)
        Me.tabColor.Location = New System.Drawing.Point(4, 40)
        Me.tabColor.Name = "tabColor"
        Me.tabColor.Size = New System.Drawing.Size(717, 369)
        Me.tabColor.TabIndex = 2
        Me.tabColor.Text = "Color"
        Me.tabColor.UseVisualStyleBackColor = True
        '
        'Label85
        '
        Me.Label85.Location = New System.Drawing.Point(157, 21)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(328, 16)
        Me.Label85.TabIndex = 2
        Me.Label85.Text = "Color Settings"
        Me.Label85.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnHardwareColor)
        Me.GroupBox1.Controls.Add(Me.txtHardwareSigColor)
        Me.GroupBox1.Controls.Add(Me.Label71)
        Me.GroupBox1.Controls.Add(Me.btnCurrentColor)
        Me.GroupBox1.Controls.Add(Me.txtCurrentSigColor)
        Me.GroupBox1.Controls.Add(Me.btnGraticuleColor)
        Me.GroupBox1.Controls.Add(Me.txtGraticuleColor)
        Me.GroupBox1.Controls.Add(Me.btnBackgroundColor)
        Me.GroupBox1.Controls.Add(Me.txtSigBackgroundColor)
        Me.GroupBox1.Controls.Add(Me.btnStoredColor)
        Me.GroupBox1.Controls.Add(Me.txtStoredSigColor)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(667, 273)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'btnHardwareColor
        '
        Me.btnHardwareColor.Location = New System.Drawing.Point(275, 127)
        Me.btnHardwareColor.Name = "btnHardwareColor"
        Me.btnHardwareColor.Size = New System.Drawing.Size(90, 23)
        Me.btnHardwareColor.TabIndex = 5
        Me.btnHardwareColor.Text = "Select Color..."
        Me.ToolTip.SetToolTip(Me.btnHardwareColor, "Select the hardware signature color from a Common Windows Color dialog")
        '
        'txtHardwareSigColor
        '
        Me.txtHardwareSigColor.Enabled = False
        Me.txtHardwareSigColor.Location = New System.Drawing.Point(243, 127)
        Me.txtHardwareSigColor.Name = "txtHardwareSigColor"
        Me.txtHardwareSigColor.Size = New System.Drawing.Size(24, 20)
        Me.txtHardwareSigColor.TabIndex = 4
        Me.ToolTip.SetToolTip(Me.txtHardwareSigColor, "Select the current signature color from a Common Windows Color Dialog box")
        '
        'Label71
        '
        Me.Label71.Location = New System.Drawing.Point(243, 111)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(148, 16)
        Me.Label71.TabIndex = 13
        Me.Label71.Text = "Hardware Signature Color"
        '
        'btnCurrentColor
        '
        Me.btnCurrentColor.Location = New System.Drawing.Point(275, 79)
        Me.btnCurrentColor.Name = "btnCurrentColor"
        Me.btnCurrentColor.Size = New System.Drawing.Size(90, 23)
        Me.btnCurrentColor.TabIndex = 3
        Me.btnCurrentColor.Text = "Select Color..."
        Me.ToolTip.SetToolTip(Me.btnCurrentColor, "Select the current signature color from a Common Windows Color dialog")
        '
        'txtCurrentSigColor
        '
        Me.txtCurrentSigColor.Enabled = False
        Me.txtCurrentSigColor.Location = New System.Drawing.Point(243, 79)
        Me.txtCurrentSigColor.Name = "txtCurrentSigColor"
        Me.txtCurrentSigColor.Size = New System.Drawing.Size(24, 20)
        Me.txtCurrentSigColor.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.txtCurrentSigColor, "Select the current signature color from a Common Windows Color Dialog box")
        '
        'btnGraticuleColor
        '
        Me.btnGraticuleColor.Location = New System.Drawing.Point(275, 175)
        Me.btnGraticuleColor.Name = "btnGraticuleColor"
        Me.btnGraticuleColor.Size = New System.Drawing.Size(90, 23)
        Me.btnGraticuleColor.TabIndex = 7
        Me.btnGraticuleColor.Text = "Select Color..."
        Me.ToolTip.SetToolTip(Me.btnGraticuleColor, "Select the graticule signature color from a Common Windows Color dialog")
        '
        'txtGraticuleColor
        '
        Me.txtGraticuleColor.Enabled = False
        Me.txtGraticuleColor.Location = New System.Drawing.Point(243, 175)
        Me.txtGraticuleColor.Name = "txtGraticuleColor"
        Me.txtGraticuleColor.Size = New System.Drawing.Size(24, 20)
        Me.txtGraticuleColor.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.txtGraticuleColor, "Select the graticule signature color from a Common Windows Color Dialog box")
        '
        'btnBackgroundColor
        '
        Me.btnBackgroundColor.Location = New System.Drawing.Point(275, 223)
        Me.btnBackgroundColor.Name = "btnBackgroundColor"
        Me.btnBackgroundColor.Size = New System.Drawing.Size(90, 23)
        Me.btnBackgroundColor.TabIndex = 9
        Me.btnBackgroundColor.Text = "Select Color..."
        Me.ToolTip.SetToolTip(Me.btnBackgroundColor, "Select the signature background color from a Common Windows Color dialog")
        '
        'txtSigBackgroundColor
        '
        Me.txtSigBackgroundColor.Enabled = False
        Me.txtSigBackgroundColor.Location = New System.Drawing.Point(243, 223)
        Me.txtSigBackgroundColor.Name = "txtSigBackgroundColor"
        Me.txtSigBackgroundColor.Size = New System.Drawing.Size(24, 20)
        Me.txtSigBackgroundColor.TabIndex = 8
        Me.ToolTip.SetToolTip(Me.txtSigBackgroundColor, "Select the signature background color from a Common Windows Color Dialog box")
        '
        'btnStoredColor
        '
        Me.btnStoredColor.Location = New System.Drawing.Point(275, 31)
        Me.btnStoredColor.Name = "btnStoredColor"
        Me.btnStoredColor.Size = New System.Drawing.Size(90, 23)
        Me.btnStoredColor.TabIndex = 1
        Me.btnStoredColor.Text = "Select Color..."
        Me.ToolTip.SetToolTip(Me.btnStoredColor, "Select the reference signature color from a Common Windows Color dialog")
        '
        'txtStoredSigColor
        '
        Me.txtStoredSigColor.Enabled = False
        Me.txtStoredSigColor.Location = New System.Drawing.Point(243, 33)
        Me.txtStoredSigColor.Name = "txtStoredSigColor"
        Me.txtStoredSigColor.Size = New System.Drawing.Size(24, 20)
        Me.txtStoredSigColor.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.txtStoredSigColor, "Select the stored signature color from a Common Windows Color Dialog box ")
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(243, 207)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(148, 16)
        Me.Label20.TabIndex = 3
        Me.Label20.Text = "Signature Background Color"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(243, 63)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(148, 16)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "Current Signature Color"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(243, 159)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(148, 16)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Graticule Color"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(243, 15)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(148, 16)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Reference Signature Color"
        '
        'tabHardware
        '
        Me.tabHardware.Controls.Add(Me.GroupBox5)
        Me.tabHardware.Controls.Add(Me.Label81)
        Me.tabHardware.Controls.Add(Me.gbHardwareProber)
        Me.tabHardware.Location = New System.Drawing.Point(4, 40)
        Me.tabHardware.Name = "tabHardware"
        Me.tabHardware.Size = New System.Drawing.Size(717, 369)
        Me.tabHardware.TabIndex = 1
        Me.tabHardware.Text = "Hardware"
        Me.tabHardware.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.chkTracker2800Ranges)
        Me.GroupBox5.Controls.Add(Me.lblChannels)
        Me.GroupBox5.Controls.Add(Me.cboChannels)
        Me.GroupBox5.Controls.Add(Me.cboScanners)
        Me.GroupBox5.Controls.Add(Me.lblScanners)
        Me.GroupBox5.Controls.Add(Me.btnConnect)
        Me.GroupBox5.Controls.Add(Me.cboScanner)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.cboTracker)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Controls.Add(Me.cboTrackerPort)
        Me.GroupBox5.Controls.Add(Me.Label15)
        Me.GroupBox5.Controls.Add(Me.txtPXITrackerSlotNumber)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Location = New System.Drawing.Point(24, 29)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(216, 307)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        '
        'chkTracker2800Ranges
        '
        Me.chkTracker2800Ranges.AutoSize = True
        Me.chkTracker2800Ranges.Location = New System.Drawing.Point(16, 215)
        Me.chkTracker2800Ranges.Name = "chkTracker2800Ranges"
        Me.chkTracker2800Ranges.Size = New System.Drawing.Size(154, 17)
        Me.chkTracker2800Ranges.TabIndex = 30
        Me.chkTracker2800Ranges.Text = "Tracker 2800 Ranges Only"
        Me.ToolTip.SetToolTip(Me.chkTracker2800Ranges, "Check to only use the Tracker 2800 Ranges with other Trackers.")
        Me.chkTracker2800Ranges.UseVisualStyleBackColor = True
        '
        'lblChannels
        '
        Me.lblChannels.Location = New System.Drawing.Point(104, 172)
        Me.lblChannels.Name = "lblChannels"
        Me.lblChannels.Size = New System.Drawing.Size(64, 16)
        Me.lblChannels.TabIndex = 29
        Me.lblChannels.Text = "Channels"
        Me.lblChannels.Visible = False
        '
        'cboChannels
        '
        Me.cboChannels.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChannels.Items.AddRange(New Object() {"1", "2"})
        Me.cboChannels.Location = New System.Drawing.Point(104, 188)
        Me.cboChannels.Name = "cboChannels"
        Me.cboChannels.Size = New System.Drawing.Size(56, 21)
        Me.cboChannels.TabIndex = 28
        Me.cboChannels.Visible = False
        '
        'cboScanners
        '
        Me.cboScanners.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScanners.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8"})
        Me.cboScanners.Location = New System.Drawing.Point(16, 188)
        Me.cboScanners.Name = "cboScanners"
        Me.cboScanners.Size = New System.Drawing.Size(48, 21)
        Me.cboScanners.TabIndex = 27
        Me.ToolTip.SetToolTip(Me.cboScanners, "The number of Scanner II connected to the Tracker 30.")
        Me.cboScanners.Visible = False
        '
        'lblScanners
        '
        Me.lblScanners.Location = New System.Drawing.Point(16, 172)
        Me.lblScanners.Name = "lblScanners"
        Me.lblScanners.Size = New System.Drawing.Size(64, 16)
        Me.lblScanners.TabIndex = 26
        Me.lblScanners.Text = "Scanners"
        Me.lblScanners.Visible = False
        '
        'btnConnect
        '
        Me.btnConnect.Enabled = False
        Me.btnConnect.Location = New System.Drawing.Point(16, 278)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(75, 23)
        Me.btnConnect.TabIndex = 4
        Me.btnConnect.Text = "&Connect"
        '
        'cboScanner
        '
        Me.cboScanner.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScanner.ItemHeight = 13
        Me.cboScanner.Location = New System.Drawing.Point(16, 109)
        Me.cboScanner.Name = "cboScanner"
        Me.cboScanner.Size = New System.Drawing.Size(184, 21)
        Me.cboScanner.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.cboScanner, "Select the hardware used to connect cables")
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 16)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "Tracker"
        '
        'cboTracker
        '
        Me.cboTracker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTracker.ItemHeight = 13
        Me.cboTracker.Location = New System.Drawing.Point(16, 29)
        Me.cboTracker.Name = "cboTracker"
        Me.cboTracker.Size = New System.Drawing.Size(184, 21)
        Me.cboTracker.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.cboTracker, "Select the hardware used to capture signatures")
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(16, 93)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(100, 16)
        Me.Label18.TabIndex = 24
        Me.Label18.Text = "Scanner"
        '
        'cboTrackerPort
        '
        Me.cboTrackerPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTrackerPort.ItemHeight = 13
        Me.cboTrackerPort.Location = New System.Drawing.Point(16, 69)
        Me.cboTrackerPort.Name = "cboTrackerPort"
        Me.cboTrackerPort.Size = New System.Drawing.Size(184, 21)
        Me.cboTrackerPort.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.cboTrackerPort, "Select the parallel port or USB to connect the ProTrack")
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(16, 53)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(100, 16)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "Tracker Port"
        '
        'txtPXITrackerSlotNumber
        '
        Me.txtPXITrackerSlotNumber.Location = New System.Drawing.Point(16, 149)
        Me.txtPXITrackerSlotNumber.Name = "txtPXITrackerSlotNumber"
        Me.txtPXITrackerSlotNumber.Size = New System.Drawing.Size(184, 20)
        Me.txtPXITrackerSlotNumber.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.txtPXITrackerSlotNumber, "Select the slot where the TrackerPXI is installed")
        Me.txtPXITrackerSlotNumber.Visible = False
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(16, 133)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(128, 16)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "TrackerPXI Slot Number"
        Me.Label14.Visible = False
        '
        'Label81
        '
        Me.Label81.Location = New System.Drawing.Point(132, 10)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(328, 16)
        Me.Label81.TabIndex = 24
        Me.Label81.Text = "Hardware Settings"
        Me.Label81.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gbHardwareProber
        '
        Me.gbHardwareProber.Controls.Add(Me.Label100)
        Me.gbHardwareProber.Controls.Add(Me.cboDH2Lens)
        Me.gbHardwareProber.Controls.Add(Me.chkEnableNIVision)
        Me.gbHardwareProber.Controls.Add(Me.cboHardwareMinimumSpacing)
        Me.gbHardwareProber.Controls.Add(Me.Label99)
        Me.gbHardwareProber.Controls.Add(Me.chkHardwareAccuracyErrors)
        Me.gbHardwareProber.Controls.Add(Me.chkHardwareGreyCamera)
        Me.gbHardwareProber.Controls.Add(Me.btnFindProber)
        Me.gbHardwareProber.Controls.Add(Me.txtZAccuracy)
        Me.gbHardwareProber.Controls.Add(Me.txtXYAccuracy)
        Me.gbHardwareProber.Controls.Add(Me.lblZAccuracy)
        Me.gbHardwareProber.Controls.Add(Me.Label109)
        Me.gbHardwareProber.Controls.Add(Me.lblZStepsPerSecond)
        Me.gbHardwareProber.Controls.Add(Me.cboZStepsPerSecond)
        Me.gbHardwareProber.Controls.Add(Me.lblXYStepsPerSecond)
        Me.gbHardwareProber.Controls.Add(Me.cboXYStepsPerSecond)
        Me.gbHardwareProber.Controls.Add(Me.gbZ2)
        Me.gbHardwareProber.Controls.Add(Me.gbZ1)
        Me.gbHardwareProber.Controls.Add(Me.lblZCorrectionSteps)
        Me.gbHardwareProber.Controls.Add(Me.cboZCorrectionSteps)
        Me.gbHardwareProber.Controls.Add(Me.btnConnectProber)
        Me.gbHardwareProber.Controls.Add(Me.cboFrameGrabber)
        Me.gbHardwareProber.Controls.Add(Me.Label16)
        Me.gbHardwareProber.Controls.Add(Me.Label17)
        Me.gbHardwareProber.Controls.Add(Me.cboProber)
        Me.gbHardwareProber.Controls.Add(Me.Label13)
        Me.gbHardwareProber.Controls.Add(Me.cboCorrectionSteps)
        Me.gbHardwareProber.Controls.Add(Me.Label8)
        Me.gbHardwareProber.Controls.Add(Me.cboSerialPort)
        Me.gbHardwareProber.Location = New System.Drawing.Point(246, 29)
        Me.gbHardwareProber.Name = "gbHardwareProber"
        Me.gbHardwareProber.Size = New System.Drawing.Size(463, 307)
        Me.gbHardwareProber.TabIndex = 1
        Me.gbHardwareProber.TabStop = False
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.Location = New System.Drawing.Point(11, 214)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(55, 13)
        Me.Label100.TabIndex = 35
        Me.Label100.Text = "DH2 Lens"
        '
        'cboDH2Lens
        '
        Me.cboDH2Lens.FormattingEnabled = True
        Me.cboDH2Lens.Location = New System.Drawing.Point(12, 230)
        Me.cboDH2Lens.Name = "cboDH2Lens"
        Me.cboDH2Lens.Size = New System.Drawing.Size(121, 21)
        Me.cboDH2Lens.TabIndex = 34
        '
        'chkEnableNIVision
        '
        Me.chkEnableNIVision.AutoSize = True
        Me.chkEnableNIVision.Location = New System.Drawing.Point(150, 112)
        Me.chkEnableNIVision.Name = "chkEnableNIVision"
        Me.chkEnableNIVision.Size = New System.Drawing.Size(158, 17)
        Me.chkEnableNIVision.TabIndex = 33
        Me.chkEnableNIVision.Text = "Enable NI Vision Auto Align "
        Me.ToolTip.SetToolTip(Me.chkEnableNIVision, "Check to Enable NI Vision for Auto Align, uncheck to use default Auto Align")
        Me.chkEnableNIVision.UseVisualStyleBackColor = True
        '
        'cboHardwareMinimumSpacing
        '
        Me.cboHardwareMinimumSpacing.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHardwareMinimumSpacing.Enabled = False
        Me.cboHardwareMinimumSpacing.FormattingEnabled = True
        Me.cboHardwareMinimumSpacing.Location = New System.Drawing.Point(339, 277)
        Me.cboHardwareMinimumSpacing.Name = "cboHardwareMinimumSpacing"
        Me.cboHardwareMinimumSpacing.Size = New System.Drawing.Size(108, 21)
        Me.cboHardwareMinimumSpacing.TabIndex = 32
        Me.ToolTip.SetToolTip(Me.cboHardwareMinimumSpacing, "Stes the minimum spacing between probes on probers with more then one probe.")
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.Location = New System.Drawing.Point(339, 261)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(90, 13)
        Me.Label99.TabIndex = 30
        Me.Label99.Text = "Minimum Spacing"
        '
        'chkHardwareAccuracyErrors
        '
        Me.chkHardwareAccuracyErrors.AutoSize = True
    End Sub

End Class
