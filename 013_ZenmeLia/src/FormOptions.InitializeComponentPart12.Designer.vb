Partial Class FormOptions
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart12()
        Me.cboE2CompSetting2.TabIndex = 107
        Me.lblE2CompText2.AutoSize = True
        Me.lblE2CompText2.Location = New System.Drawing.Point(219, 80)
        Me.lblE2CompText2.Name = "lblE2CompText2"
        Me.lblE2CompText2.Size = New System.Drawing.Size(34, 13)
        Me.lblE2CompText2.TabIndex = 106
        Me.lblE2CompText2.Text = "Text2"
        Me.cboE2CompSetting1.FormattingEnabled = True
        Me.cboE2CompSetting1.Location = New System.Drawing.Point(113, 48)
        Me.cboE2CompSetting1.Name = "cboE2CompSetting1"
        Me.cboE2CompSetting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE2CompSetting1.TabIndex = 105
        Me.lblE2CompText1.AutoSize = True
        Me.lblE2CompText1.Location = New System.Drawing.Point(219, 56)
        Me.lblE2CompText1.Name = "lblE2CompText1"
        Me.lblE2CompText1.Size = New System.Drawing.Size(34, 13)
        Me.lblE2CompText1.TabIndex = 104
        Me.lblE2CompText1.Text = "Text1"
        Me.cboE2CompSetting0.FormattingEnabled = True
        Me.cboE2CompSetting0.Location = New System.Drawing.Point(113, 21)
        Me.cboE2CompSetting0.Name = "cboE2CompSetting0"
        Me.cboE2CompSetting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE2CompSetting0.TabIndex = 103
        Me.lblE2CompText0.AutoSize = True
        Me.lblE2CompText0.Location = New System.Drawing.Point(219, 24)
        Me.lblE2CompText0.Name = "lblE2CompText0"
        Me.lblE2CompText0.Size = New System.Drawing.Size(34, 13)
        Me.lblE2CompText0.TabIndex = 102
        Me.lblE2CompText0.Text = "Text0"
        Me.txtE2CompText5.Location = New System.Drawing.Point(302, 156)
        Me.txtE2CompText5.Name = "txtE2CompText5"
        Me.txtE2CompText5.Size = New System.Drawing.Size(100, 20)
        Me.txtE2CompText5.TabIndex = 101
        Me.lblE2CompSetting5.AutoSize = True
        Me.lblE2CompSetting5.Location = New System.Drawing.Point(30, 160)
        Me.lblE2CompSetting5.Name = "lblE2CompSetting5"
        Me.lblE2CompSetting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE2CompSetting5.TabIndex = 100
        Me.lblE2CompSetting5.Text = "Setting5"
        Me.txtE2CompText4.Location = New System.Drawing.Point(302, 129)
        Me.txtE2CompText4.Name = "txtE2CompText4"
        Me.txtE2CompText4.Size = New System.Drawing.Size(100, 20)
        Me.txtE2CompText4.TabIndex = 99
        Me.lblE2CompSetting4.AutoSize = True
        Me.lblE2CompSetting4.Location = New System.Drawing.Point(30, 133)
        Me.lblE2CompSetting4.Name = "lblE2CompSetting4"
        Me.lblE2CompSetting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE2CompSetting4.TabIndex = 98
        Me.lblE2CompSetting4.Text = "Setting4"
        Me.txtE2CompText3.Location = New System.Drawing.Point(302, 102)
        Me.txtE2CompText3.Name = "txtE2CompText3"
        Me.txtE2CompText3.Size = New System.Drawing.Size(100, 20)
        Me.txtE2CompText3.TabIndex = 97
        Me.lblE2CompSetting3.AutoSize = True
        Me.lblE2CompSetting3.Location = New System.Drawing.Point(30, 106)
        Me.lblE2CompSetting3.Name = "lblE2CompSetting3"
        Me.lblE2CompSetting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE2CompSetting3.TabIndex = 96
        Me.lblE2CompSetting3.Text = "Setting3"
        Me.txtE2CompText2.Location = New System.Drawing.Point(302, 76)
        Me.txtE2CompText2.Name = "txtE2CompText2"
        Me.txtE2CompText2.Size = New System.Drawing.Size(100, 20)
        Me.txtE2CompText2.TabIndex = 95
        Me.lblE2CompSetting2.AutoSize = True
        Me.lblE2CompSetting2.Location = New System.Drawing.Point(30, 79)
        Me.lblE2CompSetting2.Name = "lblE2CompSetting2"
        Me.lblE2CompSetting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE2CompSetting2.TabIndex = 94
        Me.lblE2CompSetting2.Text = "Setting2"
        Me.txtE2CompText1.Location = New System.Drawing.Point(302, 48)
        Me.txtE2CompText1.Name = "txtE2CompText1"
        Me.txtE2CompText1.Size = New System.Drawing.Size(100, 20)
        Me.txtE2CompText1.TabIndex = 93
        Me.lblE2CompSetting1.AutoSize = True
        Me.lblE2CompSetting1.Location = New System.Drawing.Point(30, 52)
        Me.lblE2CompSetting1.Name = "lblE2CompSetting1"
        Me.lblE2CompSetting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE2CompSetting1.TabIndex = 92
        Me.lblE2CompSetting1.Text = "Setting1"
        Me.txtE2CompText0.Location = New System.Drawing.Point(302, 21)
        Me.txtE2CompText0.Name = "txtE2CompText0"
        Me.txtE2CompText0.Size = New System.Drawing.Size(100, 20)
        Me.txtE2CompText0.TabIndex = 91
        Me.lblE2CompSetting0.AutoSize = True
        Me.lblE2CompSetting0.Location = New System.Drawing.Point(30, 24)
        Me.lblE2CompSetting0.Name = "lblE2CompSetting0"
        Me.lblE2CompSetting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE2CompSetting0.TabIndex = 90
        Me.lblE2CompSetting0.Text = "Setting0"
        Me.tpComponentExternal3.Controls.Add(Me.chkE3CompBoolean5)
        Me.tpComponentExternal3.Controls.Add(Me.chkE3CompBoolean4)
        Me.tpComponentExternal3.Controls.Add(Me.chkE3CompBoolean3)
        Me.tpComponentExternal3.Controls.Add(Me.chkE3CompBoolean2)
        Me.tpComponentExternal3.Controls.Add(Me.chkE3CompBoolean1)
        Me.tpComponentExternal3.Controls.Add(Me.chkE3CompBoolean0)
        Me.tpComponentExternal3.Controls.Add(Me.cboE3CompSetting5)
        Me.tpComponentExternal3.Controls.Add(Me.lblE3CompText5)
        Me.tpComponentExternal3.Controls.Add(Me.cboE3CompSetting4)
        Me.tpComponentExternal3.Controls.Add(Me.lblE3CompText4)
        Me.tpComponentExternal3.Controls.Add(Me.cboE3CompSetting3)
        Me.tpComponentExternal3.Controls.Add(Me.lblE3CompText3)
        Me.tpComponentExternal3.Controls.Add(Me.cboE3CompSetting2)
        Me.tpComponentExternal3.Controls.Add(Me.lblE3CompText2)
        Me.tpComponentExternal3.Controls.Add(Me.cboE3CompSetting1)
        Me.tpComponentExternal3.Controls.Add(Me.lblE3CompText1)
        Me.tpComponentExternal3.Controls.Add(Me.cboE3CompSetting0)
        Me.tpComponentExternal3.Controls.Add(Me.lblE3CompText0)
        Me.tpComponentExternal3.Controls.Add(Me.txtE3CompText5)
        Me.tpComponentExternal3.Controls.Add(Me.lblE3CompSetting5)
        Me.tpComponentExternal3.Controls.Add(Me.txtE3CompText4)
        Me.tpComponentExternal3.Controls.Add(Me.lblE3CompSetting4)
        Me.tpComponentExternal3.Controls.Add(Me.txtE3CompText3)
        Me.tpComponentExternal3.Controls.Add(Me.lblE3CompSetting3)
        Me.tpComponentExternal3.Controls.Add(Me.txtE3CompText2)
        Me.tpComponentExternal3.Controls.Add(Me.lblE3CompSetting2)
        Me.tpComponentExternal3.Controls.Add(Me.txtE3CompText1)
        Me.tpComponentExternal3.Controls.Add(Me.lblE3CompSetting1)
        Me.tpComponentExternal3.Controls.Add(Me.txtE3CompText0)
        Me.tpComponentExternal3.Controls.Add(Me.lblE3CompSetting0)
        Me.tpComponentExternal3.Location = New System.Drawing.Point(4, 22)
        Me.tpComponentExternal3.Name = "tpComponentExternal3"
        Me.tpComponentExternal3.Size = New System.Drawing.Size(682, 313)
        Me.tpComponentExternal3.TabIndex = 3
        Me.tpComponentExternal3.Text = "External3"
        Me.tpComponentExternal3.UseVisualStyleBackColor = True
        Me.chkE3CompBoolean5.AutoSize = True
        Me.chkE3CompBoolean5.Location = New System.Drawing.Point(417, 169)
        Me.chkE3CompBoolean5.Name = "chkE3CompBoolean5"
        Me.chkE3CompBoolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE3CompBoolean5.TabIndex = 119
        Me.chkE3CompBoolean5.Text = "Boolean5"
        Me.chkE3CompBoolean5.UseVisualStyleBackColor = True
        Me.chkE3CompBoolean4.AutoSize = True
        Me.chkE3CompBoolean4.Location = New System.Drawing.Point(417, 142)
        Me.chkE3CompBoolean4.Name = "chkE3CompBoolean4"
        Me.chkE3CompBoolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE3CompBoolean4.TabIndex = 118
        Me.chkE3CompBoolean4.Text = "Boolean4"
        Me.chkE3CompBoolean4.UseVisualStyleBackColor = True
        Me.chkE3CompBoolean3.AutoSize = True
        Me.chkE3CompBoolean3.Location = New System.Drawing.Point(417, 115)
        Me.chkE3CompBoolean3.Name = "chkE3CompBoolean3"
        Me.chkE3CompBoolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE3CompBoolean3.TabIndex = 117
        Me.chkE3CompBoolean3.Text = "Boolean3"
        Me.chkE3CompBoolean3.UseVisualStyleBackColor = True
        Me.chkE3CompBoolean2.AutoSize = True
        Me.chkE3CompBoolean2.Location = New System.Drawing.Point(417, 88)
        Me.chkE3CompBoolean2.Name = "chkE3CompBoolean2"
        Me.chkE3CompBoolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE3CompBoolean2.TabIndex = 116
        Me.chkE3CompBoolean2.Text = "Boolean2"
        Me.chkE3CompBoolean2.UseVisualStyleBackColor = True
        Me.chkE3CompBoolean1.AutoSize = True
        Me.chkE3CompBoolean1.Location = New System.Drawing.Point(417, 61)
        Me.chkE3CompBoolean1.Name = "chkE3CompBoolean1"
        Me.chkE3CompBoolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE3CompBoolean1.TabIndex = 115
        Me.chkE3CompBoolean1.Text = "Boolean1"
        Me.chkE3CompBoolean1.UseVisualStyleBackColor = True
        Me.chkE3CompBoolean0.AutoSize = True
        Me.chkE3CompBoolean0.Location = New System.Drawing.Point(417, 34)
        Me.chkE3CompBoolean0.Name = "chkE3CompBoolean0"
        Me.chkE3CompBoolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE3CompBoolean0.TabIndex = 114
        Me.chkE3CompBoolean0.Text = "Boolean0"
        Me.chkE3CompBoolean0.UseVisualStyleBackColor = True
        Me.cboE3CompSetting5.FormattingEnabled = True
        Me.cboE3CompSetting5.Location = New System.Drawing.Point(122, 168)
        Me.cboE3CompSetting5.Name = "cboE3CompSetting5"
        Me.cboE3CompSetting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE3CompSetting5.TabIndex = 113
        Me.lblE3CompText5.AutoSize = True
        Me.lblE3CompText5.Location = New System.Drawing.Point(228, 172)
        Me.lblE3CompText5.Name = "lblE3CompText5"
        Me.lblE3CompText5.Size = New System.Drawing.Size(34, 13)
        Me.lblE3CompText5.TabIndex = 112
        Me.lblE3CompText5.Text = "Text5"
        Me.cboE3CompSetting4.FormattingEnabled = True
        Me.cboE3CompSetting4.Location = New System.Drawing.Point(122, 141)
        Me.cboE3CompSetting4.Name = "cboE3CompSetting4"
        Me.cboE3CompSetting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE3CompSetting4.TabIndex = 111
        Me.lblE3CompText4.AutoSize = True
        Me.lblE3CompText4.Location = New System.Drawing.Point(228, 145)
        Me.lblE3CompText4.Name = "lblE3CompText4"
        Me.lblE3CompText4.Size = New System.Drawing.Size(34, 13)
        Me.lblE3CompText4.TabIndex = 110
        Me.lblE3CompText4.Text = "Text4"
        Me.cboE3CompSetting3.FormattingEnabled = True
        Me.cboE3CompSetting3.Location = New System.Drawing.Point(122, 114)
        Me.cboE3CompSetting3.Name = "cboE3CompSetting3"
        Me.cboE3CompSetting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE3CompSetting3.TabIndex = 109
        Me.lblE3CompText3.AutoSize = True
        Me.lblE3CompText3.Location = New System.Drawing.Point(228, 118)
        Me.lblE3CompText3.Name = "lblE3CompText3"
        Me.lblE3CompText3.Size = New System.Drawing.Size(34, 13)
        Me.lblE3CompText3.TabIndex = 108
        Me.lblE3CompText3.Text = "Text3"
        Me.cboE3CompSetting2.FormattingEnabled = True
        Me.cboE3CompSetting2.Location = New System.Drawing.Point(122, 87)
        Me.cboE3CompSetting2.Name = "cboE3CompSetting2"
        Me.cboE3CompSetting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE3CompSetting2.TabIndex = 107
        Me.lblE3CompText2.AutoSize = True
        Me.lblE3CompText2.Location = New System.Drawing.Point(228, 92)
        Me.lblE3CompText2.Name = "lblE3CompText2"
        Me.lblE3CompText2.Size = New System.Drawing.Size(34, 13)
        Me.lblE3CompText2.TabIndex = 106
        Me.lblE3CompText2.Text = "Text2"
        Me.cboE3CompSetting1.FormattingEnabled = True
        Me.cboE3CompSetting1.Location = New System.Drawing.Point(122, 60)
        Me.cboE3CompSetting1.Name = "cboE3CompSetting1"
        Me.cboE3CompSetting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE3CompSetting1.TabIndex = 105
        Me.lblE3CompText1.AutoSize = True
        Me.lblE3CompText1.Location = New System.Drawing.Point(228, 68)
        Me.lblE3CompText1.Name = "lblE3CompText1"
        Me.lblE3CompText1.Size = New System.Drawing.Size(34, 13)
        Me.lblE3CompText1.TabIndex = 104
        Me.lblE3CompText1.Text = "Text1"
        Me.cboE3CompSetting0.FormattingEnabled = True
        Me.cboE3CompSetting0.Location = New System.Drawing.Point(122, 33)
        Me.cboE3CompSetting0.Name = "cboE3CompSetting0"
        Me.cboE3CompSetting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE3CompSetting0.TabIndex = 103
        Me.lblE3CompText0.AutoSize = True
        Me.lblE3CompText0.Location = New System.Drawing.Point(228, 36)
        Me.lblE3CompText0.Name = "lblE3CompText0"
        Me.lblE3CompText0.Size = New System.Drawing.Size(34, 13)
        Me.lblE3CompText0.TabIndex = 102
        Me.lblE3CompText0.Text = "Text0"
        Me.txtE3CompText5.Location = New System.Drawing.Point(311, 168)
        Me.txtE3CompText5.Name = "txtE3CompText5"
        Me.txtE3CompText5.Size = New System.Drawing.Size(100, 20)
        Me.txtE3CompText5.TabIndex = 101
        Me.lblE3CompSetting5.AutoSize = True
        Me.lblE3CompSetting5.Location = New System.Drawing.Point(39, 172)
        Me.lblE3CompSetting5.Name = "lblE3CompSetting5"
        Me.lblE3CompSetting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE3CompSetting5.TabIndex = 100
        Me.lblE3CompSetting5.Text = "Setting5"
        Me.txtE3CompText4.Location = New System.Drawing.Point(311, 141)
        Me.txtE3CompText4.Name = "txtE3CompText4"
        Me.txtE3CompText4.Size = New System.Drawing.Size(100, 20)
        Me.txtE3CompText4.TabIndex = 99
        Me.lblE3CompSetting4.AutoSize = True
        Me.lblE3CompSetting4.Location = New System.Drawing.Point(39, 145)
        Me.lblE3CompSetting4.Name = "lblE3CompSetting4"
        Me.lblE3CompSetting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE3CompSetting4.TabIndex = 98
        Me.lblE3CompSetting4.Text = "Setting4"
        Me.txtE3CompText3.Location = New System.Drawing.Point(311, 114)
        Me.txtE3CompText3.Name = "txtE3CompText3"
        Me.txtE3CompText3.Size = New System.Drawing.Size(100, 20)
        Me.txtE3CompText3.TabIndex = 97
        Me.lblE3CompSetting3.AutoSize = True
        Me.lblE3CompSetting3.Location = New System.Drawing.Point(39, 118)
        Me.lblE3CompSetting3.Name = "lblE3CompSetting3"
        Me.lblE3CompSetting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE3CompSetting3.TabIndex = 96
        Me.lblE3CompSetting3.Text = "Setting3"
        Me.txtE3CompText2.Location = New System.Drawing.Point(311, 88)
        Me.txtE3CompText2.Name = "txtE3CompText2"
        Me.txtE3CompText2.Size = New System.Drawing.Size(100, 20)
        Me.txtE3CompText2.TabIndex = 95
        Me.lblE3CompSetting2.AutoSize = True
        Me.lblE3CompSetting2.Location = New System.Drawing.Point(39, 91)
        Me.lblE3CompSetting2.Name = "lblE3CompSetting2"
        Me.lblE3CompSetting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE3CompSetting2.TabIndex = 94
        Me.lblE3CompSetting2.Text = "Setting2"
        Me.txtE3CompText1.Location = New System.Drawing.Point(311, 60)
        Me.txtE3CompText1.Name = "txtE3CompText1"
        Me.txtE3CompText1.Size = New System.Drawing.Size(100, 20)
        Me.txtE3CompText1.TabIndex = 93
        Me.lblE3CompSetting1.AutoSize = True
        Me.lblE3CompSetting1.Location = New System.Drawing.Point(39, 64)
        Me.lblE3CompSetting1.Name = "lblE3CompSetting1"
        Me.lblE3CompSetting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE3CompSetting1.TabIndex = 92
        Me.lblE3CompSetting1.Text = "Setting1"
        Me.txtE3CompText0.Location = New System.Drawing.Point(311, 33)
        Me.txtE3CompText0.Name = "txtE3CompText0"
        Me.txtE3CompText0.Size = New System.Drawing.Size(100, 20)
        Me.txtE3CompText0.TabIndex = 91
        Me.lblE3CompSetting0.AutoSize = True
        Me.lblE3CompSetting0.Location = New System.Drawing.Point(39, 36)
        Me.lblE3CompSetting0.Name = "lblE3CompSetting0"
        Me.lblE3CompSetting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE3CompSetting0.TabIndex = 90
        Me.lblE3CompSetting0.Text = "Setting0"
        Me.tpComponentExternal4.Controls.Add(Me.chkE4CompBoolean5)
        Me.tpComponentExternal4.Controls.Add(Me.chkE4CompBoolean4)
        Me.tpComponentExternal4.Controls.Add(Me.chkE4CompBoolean3)
        Me.tpComponentExternal4.Controls.Add(Me.chkE4CompBoolean2)
        Me.tpComponentExternal4.Controls.Add(Me.chkE4CompBoolean1)
        Me.tpComponentExternal4.Controls.Add(Me.chkE4CompBoolean0)
        Me.tpComponentExternal4.Controls.Add(Me.cboE4CompSetting5)
        Me.tpComponentExternal4.Controls.Add(Me.lblE4CompText5)
        Me.tpComponentExternal4.Controls.Add(Me.cboE4CompSetting4)
        Me.tpComponentExternal4.Controls.Add(Me.lblE4CompText4)
        Me.tpComponentExternal4.Controls.Add(Me.cboE4CompSetting3)
        Me.tpComponentExternal4.Controls.Add(Me.lblE4CompText3)
        Me.tpComponentExternal4.Controls.Add(Me.cboE4CompSetting2)
        Me.tpComponentExternal4.Controls.Add(Me.lblE4CompText2)
        Me.tpComponentExternal4.Controls.Add(Me.cboE4CompSetting1)
        Me.tpComponentExternal4.Controls.Add(Me.lblE4CompText1)
        Me.tpComponentExternal4.Controls.Add(Me.cboE4CompSetting0)
        Me.tpComponentExternal4.Controls.Add(Me.lblE4CompText0)
        Me.tpComponentExternal4.Controls.Add(Me.txtE4CompText5)
        Me.tpComponentExternal4.Controls.Add(Me.lblE4CompSetting5)
        Me.tpComponentExternal4.Controls.Add(Me.txtE4CompText4)
        Me.tpComponentExternal4.Controls.Add(Me.lblE4CompSetting4)
        Me.tpComponentExternal4.Controls.Add(Me.txtE4CompText3)
        Me.tpComponentExternal4.Controls.Add(Me.lblE4CompSetting3)
        Me.tpComponentExternal4.Controls.Add(Me.txtE4CompText2)
        Me.tpComponentExternal4.Controls.Add(Me.lblE4CompSetting2)
        Me.tpComponentExternal4.Controls.Add(Me.txtE4CompText1)
        Me.tpComponentExternal4.Controls.Add(Me.lblE4CompSetting1)
        Me.tpComponentExternal4.Controls.Add(Me.txtE4CompText0)
        Me.tpComponentExternal4.Controls.Add(Me.lblE4CompSetting0)
        Me.tpComponentExternal4.Location = New System.Drawing.Point(4, 22)
        Me.tpComponentExternal4.Name = "tpComponentExternal4"
        Me.tpComponentExternal4.Size = New System.Drawing.Size(682, 313)
        Me.tpComponentExternal4.TabIndex = 4
        Me.tpComponentExternal4.Text = "External4"
        Me.tpComponentExternal4.UseVisualStyleBackColor = True
        Me.chkE4CompBoolean5.AutoSize = True
        Me.chkE4CompBoolean5.Location = New System.Drawing.Point(417, 164)
        Me.chkE4CompBoolean5.Name = "chkE4CompBoolean5"
        Me.chkE4CompBoolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE4CompBoolean5.TabIndex = 119
        Me.chkE4CompBoolean5.Text = "Boolean5"
        Me.chkE4CompBoolean5.UseVisualStyleBackColor = True
        Me.chkE4CompBoolean4.AutoSize = True
        Me.chkE4CompBoolean4.Location = New System.Drawing.Point(417, 137)
        Me.chkE4CompBoolean4.Name = "chkE4CompBoolean4"
        Me.chkE4CompBoolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE4CompBoolean4.TabIndex = 118
        Me.chkE4CompBoolean4.Text = "Boolean4"
        Me.chkE4CompBoolean4.UseVisualStyleBackColor = True
        Me.chkE4CompBoolean3.AutoSize = True
        Me.chkE4CompBoolean3.Location = New System.Drawing.Point(417, 110)
        Me.chkE4CompBoolean3.Name = "chkE4CompBoolean3"
        Me.chkE4CompBoolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE4CompBoolean3.TabIndex = 117
        Me.chkE4CompBoolean3.Text = "Boolean3"
        Me.chkE4CompBoolean3.UseVisualStyleBackColor = True
        Me.chkE4CompBoolean2.AutoSize = True
        Me.chkE4CompBoolean2.Location = New System.Drawing.Point(417, 83)
        Me.chkE4CompBoolean2.Name = "chkE4CompBoolean2"
        Me.chkE4CompBoolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE4CompBoolean2.TabIndex = 116
        Me.chkE4CompBoolean2.Text = "Boolean2"
        Me.chkE4CompBoolean2.UseVisualStyleBackColor = True
        Me.chkE4CompBoolean1.AutoSize = True
        Me.chkE4CompBoolean1.Location = New System.Drawing.Point(417, 56)
        Me.chkE4CompBoolean1.Name = "chkE4CompBoolean1"
        Me.chkE4CompBoolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE4CompBoolean1.TabIndex = 115
        Me.chkE4CompBoolean1.Text = "Boolean1"
        Me.chkE4CompBoolean1.UseVisualStyleBackColor = True
        Me.chkE4CompBoolean0.AutoSize = True
        Me.chkE4CompBoolean0.Location = New System.Drawing.Point(417, 29)
        Me.chkE4CompBoolean0.Name = "chkE4CompBoolean0"
        Me.chkE4CompBoolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE4CompBoolean0.TabIndex = 114
        Me.chkE4CompBoolean0.Text = "Boolean0"
        Me.chkE4CompBoolean0.UseVisualStyleBackColor = True
        Me.cboE4CompSetting5.FormattingEnabled = True
        Me.cboE4CompSetting5.Location = New System.Drawing.Point(122, 163)
        Me.cboE4CompSetting5.Name = "cboE4CompSetting5"
        Me.cboE4CompSetting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE4CompSetting5.TabIndex = 113
        Me.lblE4CompText5.AutoSize = True
        Me.lblE4CompText5.Location = New System.Drawing.Point(228, 167)
        Me.lblE4CompText5.Name = "lblE4CompText5"
        Me.lblE4CompText5.Size = New System.Drawing.Size(34, 13)
        Me.lblE4CompText5.TabIndex = 112
        Me.lblE4CompText5.Text = "Text5"
        Me.cboE4CompSetting4.FormattingEnabled = True
        Me.cboE4CompSetting4.Location = New System.Drawing.Point(122, 136)
        Me.cboE4CompSetting4.Name = "cboE4CompSetting4"
        Me.cboE4CompSetting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE4CompSetting4.TabIndex = 111
        Me.lblE4CompText4.AutoSize = True
        Me.lblE4CompText4.Location = New System.Drawing.Point(228, 140)
        Me.lblE4CompText4.Name = "lblE4CompText4"
        Me.lblE4CompText4.Size = New System.Drawing.Size(34, 13)
        Me.lblE4CompText4.TabIndex = 110
        Me.lblE4CompText4.Text = "Text4"
        Me.cboE4CompSetting3.FormattingEnabled = True
        Me.cboE4CompSetting3.Location = New System.Drawing.Point(122, 109)
        Me.cboE4CompSetting3.Name = "cboE4CompSetting3"
        Me.cboE4CompSetting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE4CompSetting3.TabIndex = 109
        Me.lblE4CompText3.AutoSize = True
        Me.lblE4CompText3.Location = New System.Drawing.Point(228, 113)
        Me.lblE4CompText3.Name = "lblE4CompText3"
        Me.lblE4CompText3.Size = New System.Drawing.Size(34, 13)
        Me.lblE4CompText3.TabIndex = 108
        Me.lblE4CompText3.Text = "Text3"
        Me.cboE4CompSetting2.FormattingEnabled = True
        Me.cboE4CompSetting2.Location = New System.Drawing.Point(122, 82)
        Me.cboE4CompSetting2.Name = "cboE4CompSetting2"
        Me.cboE4CompSetting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE4CompSetting2.TabIndex = 107
        Me.lblE4CompText2.AutoSize = True
        Me.lblE4CompText2.Location = New System.Drawing.Point(228, 87)
        Me.lblE4CompText2.Name = "lblE4CompText2"
        Me.lblE4CompText2.Size = New System.Drawing.Size(34, 13)
        Me.lblE4CompText2.TabIndex = 106
        Me.lblE4CompText2.Text = "Text2"
        Me.cboE4CompSetting1.FormattingEnabled = True
        Me.cboE4CompSetting1.Location = New System.Drawing.Point(122, 55)
        Me.cboE4CompSetting1.Name = "cboE4CompSetting1"
        Me.cboE4CompSetting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE4CompSetting1.TabIndex = 105
        Me.lblE4CompText1.AutoSize = True
        Me.lblE4CompText1.Location = New System.Drawing.Point(228, 63)
        Me.lblE4CompText1.Name = "lblE4CompText1"
        Me.lblE4CompText1.Size = New System.Drawing.Size(34, 13)
        Me.lblE4CompText1.TabIndex = 104
        Me.lblE4CompText1.Text = "Text1"
        Me.cboE4CompSetting0.FormattingEnabled = True
        Me.cboE4CompSetting0.Location = New System.Drawing.Point(122, 28)
        Me.cboE4CompSetting0.Name = "cboE4CompSetting0"
        Me.cboE4CompSetting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE4CompSetting0.TabIndex = 103
        Me.lblE4CompText0.AutoSize = True
        Me.lblE4CompText0.Location = New System.Drawing.Point(228, 31)
        Me.lblE4CompText0.Name = "lblE4CompText0"
        Me.lblE4CompText0.Size = New System.Drawing.Size(34, 13)
        Me.lblE4CompText0.TabIndex = 102
        Me.lblE4CompText0.Text = "Text0"
        Me.txtE4CompText5.Location = New System.Drawing.Point(311, 163)
        Me.txtE4CompText5.Name = "txtE4CompText5"
        Me.txtE4CompText5.Size = New System.Drawing.Size(100, 20)
        Me.txtE4CompText5.TabIndex = 101
        Me.lblE4CompSetting5.AutoSize = True
        Me.lblE4CompSetting5.Location = New System.Drawing.Point(39, 167)
        Me.lblE4CompSetting5.Name = "lblE4CompSetting5"
        Me.lblE4CompSetting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE4CompSetting5.TabIndex = 100
        Me.lblE4CompSetting5.Text = "Setting5"
        Me.txtE4CompText4.Location = New System.Drawing.Point(311, 136)
        Me.txtE4CompText4.Name = "txtE4CompText4"
        Me.txtE4CompText4.Size = New System.Drawing.Size(100, 20)
        Me.txtE4CompText4.TabIndex = 99
        Me.lblE4CompSetting4.AutoSize = True
        Me.lblE4CompSetting4.Location = New System.Drawing.Point(39, 140)
        Me.lblE4CompSetting4.Name = "lblE4CompSetting4"
        Me.lblE4CompSetting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE4CompSetting4.TabIndex = 98
        Me.lblE4CompSetting4.Text = "Setting4"
        Me.txtE4CompText3.Location = New System.Drawing.Point(311, 109)
        Me.txtE4CompText3.Name = "txtE4CompText3"
        Me.txtE4CompText3.Size = New System.Drawing.Size(100, 20)
        Me.txtE4CompText3.TabIndex = 97
        Me.lblE4CompSetting3.AutoSize = True
        Me.lblE4CompSetting3.Location = New System.Drawing.Point(39, 113)
        Me.lblE4CompSetting3.Name = "lblE4CompSetting3"
        Me.lblE4CompSetting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE4CompSetting3.TabIndex = 96
        Me.lblE4CompSetting3.Text = "Setting3"
        Me.txtE4CompText2.Location = New System.Drawing.Point(311, 83)
        Me.txtE4CompText2.Name = "txtE4CompText2"
        Me.txtE4CompText2.Size = New System.Drawing.Size(100, 20)
        Me.txtE4CompText2.TabIndex = 95
        Me.lblE4CompSetting2.AutoSize = True
        Me.lblE4CompSetting2.Location = New System.Drawing.Point(39, 86)
        Me.lblE4CompSetting2.Name = "lblE4CompSetting2"
        Me.lblE4CompSetting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE4CompSetting2.TabIndex = 94
        Me.lblE4CompSetting2.Text = "Setting2"
        Me.txtE4CompText1.Location = New System.Drawing.Point(311, 55)
        Me.txtE4CompText1.Name = "txtE4CompText1"
        Me.txtE4CompText1.Size = New System.Drawing.Size(100, 20)
        Me.txtE4CompText1.TabIndex = 93
        Me.lblE4CompSetting1.AutoSize = True
        Me.lblE4CompSetting1.Location = New System.Drawing.Point(39, 59)
        Me.lblE4CompSetting1.Name = "lblE4CompSetting1"
        Me.lblE4CompSetting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE4CompSetting1.TabIndex = 92
        Me.lblE4CompSetting1.Text = "Setting1"
        Me.txtE4CompText0.Location = New System.Drawing.Point(311, 28)
        Me.txtE4CompText0.Name = "txtE4CompText0"
        Me.txtE4CompText0.Size = New System.Drawing.Size(100, 20)
        Me.txtE4CompText0.TabIndex = 91
        Me.lblE4CompSetting0.AutoSize = True
        Me.lblE4CompSetting0.Location = New System.Drawing.Point(39, 31)
        Me.lblE4CompSetting0.Name = "lblE4CompSetting0"
        Me.lblE4CompSetting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE4CompSetting0.TabIndex = 90
        Me.lblE4CompSetting0.Text = "Setting0"
        Me.Label49.Location = New System.Drawing.Point(252, 10)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(176, 16)
        Me.Label49.TabIndex = 17
        Me.Label49.Text = "Default Component Settings"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tabNet.Controls.Add(Me.Label73)
        Me.tabNet.Controls.Add(Me.GroupBox21)
        Me.tabNet.Location = New System.Drawing.Point(4, 40)
        Me.tabNet.Name = "tabNet"
        Me.tabNet.Size = New System.Drawing.Size(717, 369)
        Me.tabNet.TabIndex = 14
        Me.tabNet.Text = "Net"
        Me.tabNet.UseVisualStyleBackColor = True
        Me.Label73.Location = New System.Drawing.Point(200, 16)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(176, 16)
        Me.Label73.TabIndex = 19
        Me.Label73.Text = "Default Net Settings"
        Me.Label73.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.GroupBox21.Controls.Add(Me.rtbNetInstructions)
        Me.GroupBox21.Controls.Add(Me.recNetInstructions)
        Me.GroupBox21.Controls.Add(Me.cboNetNumberOfPins)
        Me.GroupBox21.Controls.Add(Me.chkScanAllNodes)
        Me.GroupBox21.Controls.Add(Me.cboCorrectionStepsNet)
        Me.GroupBox21.Controls.Add(Me.Label75)
        Me.GroupBox21.Controls.Add(Me.chkPauseNet)
        Me.GroupBox21.Controls.Add(Me.cboOpenRecheckDepthNet)
        Me.GroupBox21.Controls.Add(Me.cboConnectionTypeNet)
        Me.GroupBox21.Controls.Add(Me.Label76)
        Me.GroupBox21.Controls.Add(Me.Label78)
        Me.GroupBox21.Controls.Add(Me.Label79)
        Me.GroupBox21.Controls.Add(Me.Label80)
        Me.GroupBox21.Controls.Add(Me.Label82)
        Me.GroupBox21.Controls.Add(Me.cboOpenCheckTypeNet)
        Me.GroupBox21.Location = New System.Drawing.Point(12, 40)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(667, 265)
        Me.GroupBox21.TabIndex = 0
        Me.GroupBox21.TabStop = False
        Me.rtbNetInstructions.Location = New System.Drawing.Point(16, 131)
        Me.rtbNetInstructions.Name = "rtbNetInstructions"
        Me.rtbNetInstructions.Size = New System.Drawing.Size(628, 127)
        Me.rtbNetInstructions.TabIndex = 14
        Me.rtbNetInstructions.Text = ""
        Me.recNetInstructions.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Draft
        Me.recNetInstructions.Location = New System.Drawing.Point(16, 131)
        Me.recNetInstructions.Name = "recNetInstructions"
        Me.recNetInstructions.Size = New System.Drawing.Size(628, 127)
        Me.recNetInstructions.TabIndex = 13
        Me.cboNetNumberOfPins.Location = New System.Drawing.Point(16, 32)
        Me.cboNetNumberOfPins.Name = "cboNetNumberOfPins"
        Me.cboNetNumberOfPins.Size = New System.Drawing.Size(96, 21)
        Me.cboNetNumberOfPins.TabIndex = 12
        Me.ToolTip.SetToolTip(Me.cboNetNumberOfPins, "Number of pins on the component")
        Me.chkScanAllNodes.AutoSize = True
        Me.chkScanAllNodes.Location = New System.Drawing.Point(406, 79)
        Me.chkScanAllNodes.Name = "chkScanAllNodes"
        Me.chkScanAllNodes.Size = New System.Drawing.Size(88, 17)
        Me.chkScanAllNodes.TabIndex = 11
        Me.chkScanAllNodes.Text = "Scan All Pins"
        Me.ToolTip.SetToolTip(Me.chkScanAllNodes, "Selects all pins to be scanned")
        Me.chkScanAllNodes.UseVisualStyleBackColor = True
        Me.cboCorrectionStepsNet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCorrectionStepsNet.Location = New System.Drawing.Point(152, 80)
        Me.cboCorrectionStepsNet.Name = "cboCorrectionStepsNet"
        Me.cboCorrectionStepsNet.Size = New System.Drawing.Size(121, 21)
        Me.cboCorrectionStepsNet.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.cboCorrectionStepsNet, "The number of times the Access Prober corrects its position to get to the compone" & _
        "nt")
        Me.Label75.Location = New System.Drawing.Point(152, 64)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(126, 16)
        Me.Label75.TabIndex = 10
        Me.Label75.Text = "Prober Correction Steps"
        Me.chkPauseNet.Location = New System.Drawing.Point(288, 80)
        Me.chkPauseNet.Name = "chkPauseNet"
        Me.chkPauseNet.Size = New System.Drawing.Size(112, 16)
        Me.chkPauseNet.TabIndex = 5
        Me.chkPauseNet.Text = "Pause"
        Me.ToolTip.SetToolTip(Me.chkPauseNet, "Checked to stop a sequence scan to display the component instructions")
        Me.cboOpenRecheckDepthNet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOpenRecheckDepthNet.Location = New System.Drawing.Point(152, 32)
        Me.cboOpenRecheckDepthNet.Name = "cboOpenRecheckDepthNet"
        Me.cboOpenRecheckDepthNet.Size = New System.Drawing.Size(121, 21)
        Me.cboOpenRecheckDepthNet.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.cboOpenRecheckDepthNet, "Set the additional depth used when rechecking opens")
        Me.cboConnectionTypeNet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConnectionTypeNet.Location = New System.Drawing.Point(16, 80)
        Me.cboConnectionTypeNet.Name = "cboConnectionTypeNet"
        Me.cboConnectionTypeNet.Size = New System.Drawing.Size(121, 21)
        Me.cboConnectionTypeNet.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.cboConnectionTypeNet, "Set the type of hardware that will be used to connect to the net, defaults to pre" & _
        "vious type if unavailable")
        Me.Label76.Location = New System.Drawing.Point(16, 112)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(112, 16)
        Me.Label76.TabIndex = 8
        Me.Label76.Text = "Instructions"
        Me.Label78.Location = New System.Drawing.Point(16, 16)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(100, 16)
        Me.Label78.TabIndex = 5
        Me.Label78.Text = "Number of Pins"
        Me.Label79.Location = New System.Drawing.Point(16, 64)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(100, 16)
        Me.Label79.TabIndex = 4
        Me.Label79.Text = "Connection Type"
        Me.Label80.Location = New System.Drawing.Point(152, 16)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(112, 16)
        Me.Label80.TabIndex = 2
        Me.Label80.Text = "Open Recheck Depth"
        Me.Label82.Location = New System.Drawing.Point(288, 16)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(100, 16)
        Me.Label82.TabIndex = 3
        Me.Label82.Text = "Open Check Type"
        Me.cboOpenCheckTypeNet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOpenCheckTypeNet.Location = New System.Drawing.Point(288, 32)
        Me.cboOpenCheckTypeNet.Name = "cboOpenCheckTypeNet"
        Me.cboOpenCheckTypeNet.Size = New System.Drawing.Size(121, 21)
        Me.cboOpenCheckTypeNet.TabIndex = 4
        Me.ToolTip.SetToolTip(Me.cboOpenCheckTypeNet, "Sets the checking for open pins option")
        Me.tabExternal1.Controls.Add(Me.Panel1)
        Me.tabExternal1.Controls.Add(Me.lblExternal1Settings)
        Me.tabExternal1.Location = New System.Drawing.Point(4, 40)
        Me.tabExternal1.Name = "tabExternal1"
        Me.tabExternal1.Size = New System.Drawing.Size(717, 369)
        Me.tabExternal1.TabIndex = 16
        Me.tabExternal1.UseVisualStyleBackColor = True
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.txtExternal1Address)
        Me.Panel1.Controls.Add(Me.lblAddressE1)
        Me.Panel1.Controls.Add(Me.lblConnectionE1)
        Me.Panel1.Controls.Add(Me.cboExternal1Connection)
        Me.Panel1.Controls.Add(Me.cboExternal1Port)
        Me.Panel1.Controls.Add(Me.lblPortE1)
        Me.Panel1.Controls.Add(Me.cboExternal1DeviceNumber)
        Me.Panel1.Controls.Add(Me.lblDeviceNumberE1)
        Me.Panel1.Controls.Add(Me.btnExternal1Connect)
        Me.Panel1.Location = New System.Drawing.Point(23, 22)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(643, 309)
        Me.Panel1.TabIndex = 26
        Me.txtExternal1Address.Location = New System.Drawing.Point(88, 96)
        Me.txtExternal1Address.Name = "txtExternal1Address"
        Me.txtExternal1Address.Size = New System.Drawing.Size(121, 20)
        Me.txtExternal1Address.TabIndex = 13
        Me.ToolTip.SetToolTip(Me.txtExternal1Address, "Enter the address of the Device")
        Me.lblAddressE1.AutoSize = True
        Me.lblAddressE1.Location = New System.Drawing.Point(3, 99)
        Me.lblAddressE1.Name = "lblAddressE1"
        Me.lblAddressE1.Size = New System.Drawing.Size(48, 13)
        Me.lblAddressE1.TabIndex = 12
        Me.lblAddressE1.Text = "Address:"
        Me.lblConnectionE1.AutoSize = True
        Me.lblConnectionE1.Location = New System.Drawing.Point(3, 71)
        Me.lblConnectionE1.Name = "lblConnectionE1"
        Me.lblConnectionE1.Size = New System.Drawing.Size(64, 13)
        Me.lblConnectionE1.TabIndex = 11
        Me.lblConnectionE1.Text = "Connection:"
        Me.cboExternal1Connection.FormattingEnabled = True
        Me.cboExternal1Connection.Items.AddRange(New Object() {"None", "Internal", "External"})
        Me.cboExternal1Connection.Location = New System.Drawing.Point(88, 68)
        Me.cboExternal1Connection.Name = "cboExternal1Connection"
        Me.cboExternal1Connection.Size = New System.Drawing.Size(121, 21)
        Me.cboExternal1Connection.TabIndex = 10
        Me.ToolTip.SetToolTip(Me.cboExternal1Connection, "Select which Tracker connection is connected to the prober heads")
        Me.cboExternal1Port.FormattingEnabled = True
        Me.cboExternal1Port.Location = New System.Drawing.Point(88, 41)
        Me.cboExternal1Port.Name = "cboExternal1Port"
        Me.cboExternal1Port.Size = New System.Drawing.Size(121, 21)
        Me.cboExternal1Port.TabIndex = 9
        Me.ToolTip.SetToolTip(Me.cboExternal1Port, "Select the port where the device is connected")
        Me.lblPortE1.AutoSize = True
        Me.lblPortE1.Location = New System.Drawing.Point(3, 44)
        Me.lblPortE1.Name = "lblPortE1"
        Me.lblPortE1.Size = New System.Drawing.Size(29, 13)
        Me.lblPortE1.TabIndex = 8
        Me.lblPortE1.Text = "Port:"
        Me.cboExternal1DeviceNumber.FormattingEnabled = True
        Me.cboExternal1DeviceNumber.Location = New System.Drawing.Point(88, 14)
        Me.cboExternal1DeviceNumber.Name = "cboExternal1DeviceNumber"
        Me.cboExternal1DeviceNumber.Size = New System.Drawing.Size(121, 21)
        Me.cboExternal1DeviceNumber.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.cboExternal1DeviceNumber, "Select the number of the device")
        Me.lblDeviceNumberE1.AutoSize = True
        Me.lblDeviceNumberE1.Location = New System.Drawing.Point(3, 17)
        Me.lblDeviceNumberE1.Name = "lblDeviceNumberE1"
        Me.lblDeviceNumberE1.Size = New System.Drawing.Size(84, 13)
        Me.lblDeviceNumberE1.TabIndex = 6
        Me.lblDeviceNumberE1.Text = "Device Number:"
        Me.btnExternal1Connect.Location = New System.Drawing.Point(88, 269)
        Me.btnExternal1Connect.Name = "btnExternal1Connect"
        Me.btnExternal1Connect.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal1Connect.TabIndex = 5
        Me.btnExternal1Connect.Text = "&Connect"
        Me.ToolTip.SetToolTip(Me.btnExternal1Connect, "Establishes communication with the device")
        Me.lblExternal1Settings.Location = New System.Drawing.Point(121, 22)
        Me.lblExternal1Settings.Name = "lblExternal1Settings"
        Me.lblExternal1Settings.Size = New System.Drawing.Size(328, 16)
        Me.lblExternal1Settings.TabIndex = 25
        Me.lblExternal1Settings.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tabExternal2.Controls.Add(Me.Panel2)
        Me.tabExternal2.Controls.Add(Me.lblExternal2Settings)
        Me.tabExternal2.Location = New System.Drawing.Point(4, 40)
        Me.tabExternal2.Name = "tabExternal2"
        Me.tabExternal2.Size = New System.Drawing.Size(717, 369)
        Me.tabExternal2.TabIndex = 17
        Me.tabExternal2.UseVisualStyleBackColor = True
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.txtExternal2Address)
        Me.Panel2.Controls.Add(Me.lblAddressE2)
        Me.Panel2.Controls.Add(Me.lblConnectionE2)
        Me.Panel2.Controls.Add(Me.cboExternal2Connection)
        Me.Panel2.Controls.Add(Me.cboExternal2Port)
        Me.Panel2.Controls.Add(Me.lblPortE2)
        Me.Panel2.Controls.Add(Me.cboExternal2DeviceNumber)
        Me.Panel2.Controls.Add(Me.lblDeviceNumberE2)
        Me.Panel2.Controls.Add(Me.btnExternal2Connect)
        Me.Panel2.Location = New System.Drawing.Point(23, 27)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(637, 303)
        Me.Panel2.TabIndex = 28
        Me.txtExternal2Address.Location = New System.Drawing.Point(93, 91)
        Me.txtExternal2Address.Name = "txtExternal2Address"
        Me.txtExternal2Address.Size = New System.Drawing.Size(121, 20)
        Me.txtExternal2Address.TabIndex = 15
        Me.ToolTip.SetToolTip(Me.txtExternal2Address, "Enter the address of the Device")
        Me.lblAddressE2.AutoSize = True
        Me.lblAddressE2.Location = New System.Drawing.Point(3, 94)
        Me.lblAddressE2.Name = "lblAddressE2"
        Me.lblAddressE2.Size = New System.Drawing.Size(48, 13)
        Me.lblAddressE2.TabIndex = 14
        Me.lblAddressE2.Text = "Address:"
        Me.lblConnectionE2.AutoSize = True
        Me.lblConnectionE2.Location = New System.Drawing.Point(3, 67)
        Me.lblConnectionE2.Name = "lblConnectionE2"
        Me.lblConnectionE2.Size = New System.Drawing.Size(64, 13)
        Me.lblConnectionE2.TabIndex = 13
        Me.lblConnectionE2.Text = "Connection:"
        Me.cboExternal2Connection.FormattingEnabled = True
        Me.cboExternal2Connection.Items.AddRange(New Object() {"None", "Internal", "External"})
        Me.cboExternal2Connection.Location = New System.Drawing.Point(93, 64)
        Me.cboExternal2Connection.Name = "cboExternal2Connection"
        Me.cboExternal2Connection.Size = New System.Drawing.Size(121, 21)
        Me.cboExternal2Connection.TabIndex = 12
        Me.ToolTip.SetToolTip(Me.cboExternal2Connection, "Select which Tracker connection is connected to the prober heads")
        Me.cboExternal2Port.FormattingEnabled = True
        Me.cboExternal2Port.Location = New System.Drawing.Point(93, 37)
    End Sub

End Class
