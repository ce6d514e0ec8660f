Partial Class FormOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        '
        'cbExternal1Range3Setting0
        '
        Me.cbExternal1Range3Setting0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExternal1Range3Setting0.FormattingEnabled = True
        Me.cbExternal1Range3Setting0.Location = New System.Drawing.Point(144, 36)
        Me.cbExternal1Range3Setting0.Name = "cbExternal1Range3Setting0"
        Me.cbExternal1Range3Setting0.Size = New System.Drawing.Size(73, 21)
        Me.cbExternal1Range3Setting0.TabIndex = 16
        '
        'lblExternal1Range3Text1
        '
        Me.lblExternal1Range3Text1.AutoSize = True
        Me.lblExternal1Range3Text1.Location = New System.Drawing.Point(399, 16)
        Me.lblExternal1Range3Text1.Name = "lblExternal1Range3Text1"
        Me.lblExternal1Range3Text1.Size = New System.Drawing.Size(72, 13)
        Me.lblExternal1Range3Text1.TabIndex = 13
        Me.lblExternal1Range3Text1.Text = "ExternalText1"
        '
        'lblExternal1Range3Text0
        '
        Me.lblExternal1Range3Text0.AutoSize = True
        Me.lblExternal1Range3Text0.Location = New System.Drawing.Point(316, 16)
        Me.lblExternal1Range3Text0.Name = "lblExternal1Range3Text0"
        Me.lblExternal1Range3Text0.Size = New System.Drawing.Size(72, 13)
        Me.lblExternal1Range3Text0.TabIndex = 12
        Me.lblExternal1Range3Text0.Text = "ExternalText0"
        '
        'lblExternal1Range3Setting1
        '
        Me.lblExternal1Range3Setting1.AutoSize = True
        Me.lblExternal1Range3Setting1.Location = New System.Drawing.Point(227, 16)
        Me.lblExternal1Range3Setting1.Name = "lblExternal1Range3Setting1"
        Me.lblExternal1Range3Setting1.Size = New System.Drawing.Size(84, 13)
        Me.lblExternal1Range3Setting1.TabIndex = 11
        Me.lblExternal1Range3Setting1.Text = "ExternalSetting1"
        '
        'lblExternal1Range3Setting0
        '
        Me.lblExternal1Range3Setting0.AutoSize = True
        Me.lblExternal1Range3Setting0.Location = New System.Drawing.Point(143, 16)
        Me.lblExternal1Range3Setting0.Name = "lblExternal1Range3Setting0"
        Me.lblExternal1Range3Setting0.Size = New System.Drawing.Size(84, 13)
        Me.lblExternal1Range3Setting0.TabIndex = 10
        Me.lblExternal1Range3Setting0.Text = "ExternalSetting0"
        '
        'txtExternal1Range3Text1
        '
        Me.txtExternal1Range3Text1.Location = New System.Drawing.Point(391, 37)
        Me.txtExternal1Range3Text1.Name = "txtExternal1Range3Text1"
        Me.txtExternal1Range3Text1.Size = New System.Drawing.Size(77, 20)
        Me.txtExternal1Range3Text1.TabIndex = 9
        '
        'txtExternal1Range3Text0
        '
        Me.txtExternal1Range3Text0.Location = New System.Drawing.Point(308, 37)
        Me.txtExternal1Range3Text0.Name = "txtExternal1Range3Text0"
        Me.txtExternal1Range3Text0.Size = New System.Drawing.Size(77, 20)
        Me.txtExternal1Range3Text0.TabIndex = 8
        '
        'chkExternal1Range3Boolean1
        '
        Me.chkExternal1Range3Boolean1.AutoSize = True
        Me.chkExternal1Range3Boolean1.Location = New System.Drawing.Point(562, 41)
        Me.chkExternal1Range3Boolean1.Name = "chkExternal1Range3Boolean1"
        Me.chkExternal1Range3Boolean1.Size = New System.Drawing.Size(68, 17)
        Me.chkExternal1Range3Boolean1.TabIndex = 5
        Me.chkExternal1Range3Boolean1.Text = "ExtBool1"
        Me.chkExternal1Range3Boolean1.UseVisualStyleBackColor = True
        '
        'chkExternal1Range3Boolean0
        '
        Me.chkExternal1Range3Boolean0.AutoSize = True
        Me.chkExternal1Range3Boolean0.Location = New System.Drawing.Point(474, 41)
        Me.chkExternal1Range3Boolean0.Name = "chkExternal1Range3Boolean0"
        Me.chkExternal1Range3Boolean0.Size = New System.Drawing.Size(68, 17)
        Me.chkExternal1Range3Boolean0.TabIndex = 4
        Me.chkExternal1Range3Boolean0.Text = "ExtBool0"
        Me.chkExternal1Range3Boolean0.UseVisualStyleBackColor = True
        '
        'GroupBox26
        '
        Me.GroupBox26.Controls.Add(Me.txtExternal1Range2NegTol)
        Me.GroupBox26.Controls.Add(Me.txtExternal1Range2PosTol)
        Me.GroupBox26.Controls.Add(Me.lblExternal1Range2NegTol)
        Me.GroupBox26.Controls.Add(Me.lblExternal1Range2PosTol)
        Me.GroupBox26.Controls.Add(Me.cbExternal1Range2Setting1)
        Me.GroupBox26.Controls.Add(Me.cbExternal1Range2Setting0)
        Me.GroupBox26.Controls.Add(Me.lblExternal1Range2Text1)
        Me.GroupBox26.Controls.Add(Me.lblExternal1Range2Text0)
        Me.GroupBox26.Controls.Add(Me.lblExternal1Range2Setting1)
        Me.GroupBox26.Controls.Add(Me.lblExternal1Range2Setting0)
        Me.GroupBox26.Controls.Add(Me.txtExternal1Range2Text1)
        Me.GroupBox26.Controls.Add(Me.txtExternal1Range2Text0)
        Me.GroupBox26.Controls.Add(Me.chkExternal1Range2Boolean1)
        Me.GroupBox26.Controls.Add(Me.chkExternal1Range2Boolean0)
        Me.GroupBox26.Location = New System.Drawing.Point(18, 87)
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.Size = New System.Drawing.Size(645, 68)
        Me.GroupBox26.TabIndex = 3
        Me.GroupBox26.TabStop = False
        Me.GroupBox26.Text = "Range 2"
        '
        'txtExternal1Range2NegTol
        '
        Me.txtExternal1Range2NegTol.Location = New System.Drawing.Point(85, 37)
        Me.txtExternal1Range2NegTol.Name = "txtExternal1Range2NegTol"
        Me.txtExternal1Range2NegTol.Size = New System.Drawing.Size(55, 20)
        Me.txtExternal1Range2NegTol.TabIndex = 23
        '
        'txtExternal1Range2PosTol
        '
        Me.txtExternal1Range2PosTol.Location = New System.Drawing.Point(23, 37)
        Me.txtExternal1Range2PosTol.Name = "txtExternal1Range2PosTol"
        Me.txtExternal1Range2PosTol.Size = New System.Drawing.Size(56, 20)
        Me.txtExternal1Range2PosTol.TabIndex = 22
        '
        'lblExternal1Range2NegTol
        '
        Me.lblExternal1Range2NegTol.AutoSize = True
        Me.lblExternal1Range2NegTol.Location = New System.Drawing.Point(82, 16)
        Me.lblExternal1Range2NegTol.Name = "lblExternal1Range2NegTol"
        Me.lblExternal1Range2NegTol.Size = New System.Drawing.Size(58, 13)
        Me.lblExternal1Range2NegTol.TabIndex = 21
        Me.lblExternal1Range2NegTol.Text = "-Tolerance"
        '
        'lblExternal1Range2PosTol
        '
        Me.lblExternal1Range2PosTol.AutoSize = True
        Me.lblExternal1Range2PosTol.Location = New System.Drawing.Point(20, 16)
        Me.lblExternal1Range2PosTol.Name = "lblExternal1Range2PosTol"
        Me.lblExternal1Range2PosTol.Size = New System.Drawing.Size(61, 13)
        Me.lblExternal1Range2PosTol.TabIndex = 20
        Me.lblExternal1Range2PosTol.Text = "+Tolerance"
        '
        'cbExternal1Range2Setting1
        '
        Me.cbExternal1Range2Setting1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExternal1Range2Setting1.FormattingEnabled = True
        Me.cbExternal1Range2Setting1.Location = New System.Drawing.Point(230, 36)
        Me.cbExternal1Range2Setting1.Name = "cbExternal1Range2Setting1"
        Me.cbExternal1Range2Setting1.Size = New System.Drawing.Size(73, 21)
        Me.cbExternal1Range2Setting1.TabIndex = 17
        '
        'cbExternal1Range2Setting0
        '
        Me.cbExternal1Range2Setting0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExternal1Range2Setting0.FormattingEnabled = True
        Me.cbExternal1Range2Setting0.Location = New System.Drawing.Point(144, 36)
        Me.cbExternal1Range2Setting0.Name = "cbExternal1Range2Setting0"
        Me.cbExternal1Range2Setting0.Size = New System.Drawing.Size(73, 21)
        Me.cbExternal1Range2Setting0.TabIndex = 16
        '
        'lblExternal1Range2Text1
        '
        Me.lblExternal1Range2Text1.AutoSize = True
        Me.lblExternal1Range2Text1.Location = New System.Drawing.Point(399, 16)
        Me.lblExternal1Range2Text1.Name = "lblExternal1Range2Text1"
        Me.lblExternal1Range2Text1.Size = New System.Drawing.Size(72, 13)
        Me.lblExternal1Range2Text1.TabIndex = 13
        Me.lblExternal1Range2Text1.Text = "ExternalText1"
        '
        'lblExternal1Range2Text0
        '
        Me.lblExternal1Range2Text0.AutoSize = True
        Me.lblExternal1Range2Text0.Location = New System.Drawing.Point(316, 16)
        Me.lblExternal1Range2Text0.Name = "lblExternal1Range2Text0"
        Me.lblExternal1Range2Text0.Size = New System.Drawing.Size(72, 13)
        Me.lblExternal1Range2Text0.TabIndex = 12
        Me.lblExternal1Range2Text0.Text = "ExternalText0"
        '
        'lblExternal1Range2Setting1
        '
        Me.lblExternal1Range2Setting1.AutoSize = True
        Me.lblExternal1Range2Setting1.Location = New System.Drawing.Point(227, 16)
        Me.lblExternal1Range2Setting1.Name = "lblExternal1Range2Setting1"
        Me.lblExternal1Range2Setting1.Size = New System.Drawing.Size(84, 13)
        Me.lblExternal1Range2Setting1.TabIndex = 11
        Me.lblExternal1Range2Setting1.Text = "ExternalSetting1"
        '
        'lblExternal1Range2Setting0
        '
        Me.lblExternal1Range2Setting0.AutoSize = True
        Me.lblExternal1Range2Setting0.Location = New System.Drawing.Point(143, 16)
        Me.lblExternal1Range2Setting0.Name = "lblExternal1Range2Setting0"
        Me.lblExternal1Range2Setting0.Size = New System.Drawing.Size(84, 13)
        Me.lblExternal1Range2Setting0.TabIndex = 10
        Me.lblExternal1Range2Setting0.Text = "ExternalSetting0"
        '
        'txtExternal1Range2Text1
        '
        Me.txtExternal1Range2Text1.Location = New System.Drawing.Point(391, 37)
        Me.txtExternal1Range2Text1.Name = "txtExternal1Range2Text1"
        Me.txtExternal1Range2Text1.Size = New System.Drawing.Size(77, 20)
        Me.txtExternal1Range2Text1.TabIndex = 9
        '
        'txtExternal1Range2Text0
        '
        Me.txtExternal1Range2Text0.Location = New System.Drawing.Point(308, 37)
        Me.txtExternal1Range2Text0.Name = "txtExternal1Range2Text0"
        Me.txtExternal1Range2Text0.Size = New System.Drawing.Size(77, 20)
        Me.txtExternal1Range2Text0.TabIndex = 8
        '
        'chkExternal1Range2Boolean1
        '
        Me.chkExternal1Range2Boolean1.AutoSize = True
        Me.chkExternal1Range2Boolean1.Location = New System.Drawing.Point(562, 41)
        Me.chkExternal1Range2Boolean1.Name = "chkExternal1Range2Boolean1"
        Me.chkExternal1Range2Boolean1.Size = New System.Drawing.Size(68, 17)
        Me.chkExternal1Range2Boolean1.TabIndex = 5
        Me.chkExternal1Range2Boolean1.Text = "ExtBool1"
        Me.chkExternal1Range2Boolean1.UseVisualStyleBackColor = True
        '
        'chkExternal1Range2Boolean0
        '
        Me.chkExternal1Range2Boolean0.AutoSize = True
        Me.chkExternal1Range2Boolean0.Location = New System.Drawing.Point(474, 41)
        Me.chkExternal1Range2Boolean0.Name = "chkExternal1Range2Boolean0"
        Me.chkExternal1Range2Boolean0.Size = New System.Drawing.Size(68, 17)
        Me.chkExternal1Range2Boolean0.TabIndex = 4
        Me.chkExternal1Range2Boolean0.Text = "ExtBool0"
        Me.chkExternal1Range2Boolean0.UseVisualStyleBackColor = True
        '
        'GroupBox25
        '
        Me.GroupBox25.Controls.Add(Me.txtExternal1Range1NegTol)
        Me.GroupBox25.Controls.Add(Me.txtExternal1Range1PosTol)
        Me.GroupBox25.Controls.Add(Me.lblExternal1Range1NegTol)
        Me.GroupBox25.Controls.Add(Me.lblExternal1Range1PosTol)
        Me.GroupBox25.Controls.Add(Me.cbExternal1Range1Setting1)
        Me.GroupBox25.Controls.Add(Me.cbExternal1Range1Setting0)
        Me.GroupBox25.Controls.Add(Me.lblExternal1Range1Text1)
        Me.GroupBox25.Controls.Add(Me.lblExternal1Range1Text0)
        Me.GroupBox25.Controls.Add(Me.lblExternal1Range1Setting1)
        Me.GroupBox25.Controls.Add(Me.lblExternal1Range1Setting0)
        Me.GroupBox25.Controls.Add(Me.txtExternal1Range1Text1)
        Me.GroupBox25.Controls.Add(Me.txtExternal1Range1Text0)
        Me.GroupBox25.Controls.Add(Me.chkExternal1Range1Boolean1)
        Me.GroupBox25.Controls.Add(Me.chkExternal1Range1Boolean0)
        Me.GroupBox25.Location = New System.Drawing.Point(18, 13)
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.Size = New System.Drawing.Size(645, 68)
        Me.GroupBox25.TabIndex = 2
        Me.GroupBox25.TabStop = False
        Me.GroupBox25.Text = "Range 1"
        '
        'txtExternal1Range1NegTol
        '
        Me.txtExternal1Range1NegTol.Location = New System.Drawing.Point(85, 37)
        Me.txtExternal1Range1NegTol.Name = "txtExternal1Range1NegTol"
        Me.txtExternal1Range1NegTol.Size = New System.Drawing.Size(55, 20)
        Me.txtExternal1Range1NegTol.TabIndex = 19
        '
        'txtExternal1Range1PosTol
        '
        Me.txtExternal1Range1PosTol.Location = New System.Drawing.Point(23, 37)
        Me.txtExternal1Range1PosTol.Name = "txtExternal1Range1PosTol"
        Me.txtExternal1Range1PosTol.Size = New System.Drawing.Size(56, 20)
        Me.txtExternal1Range1PosTol.TabIndex = 18
        '
        'lblExternal1Range1NegTol
        '
        Me.lblExternal1Range1NegTol.AutoSize = True
        Me.lblExternal1Range1NegTol.Location = New System.Drawing.Point(82, 16)
        Me.lblExternal1Range1NegTol.Name = "lblExternal1Range1NegTol"
        Me.lblExternal1Range1NegTol.Size = New System.Drawing.Size(58, 13)
        Me.lblExternal1Range1NegTol.TabIndex = 17
        Me.lblExternal1Range1NegTol.Text = "-Tolerance"
        '
        'lblExternal1Range1PosTol
        '
        Me.lblExternal1Range1PosTol.AutoSize = True
        Me.lblExternal1Range1PosTol.Location = New System.Drawing.Point(20, 16)
        Me.lblExternal1Range1PosTol.Name = "lblExternal1Range1PosTol"
        Me.lblExternal1Range1PosTol.Size = New System.Drawing.Size(61, 13)
        Me.lblExternal1Range1PosTol.TabIndex = 16
        Me.lblExternal1Range1PosTol.Text = "+Tolerance"
        '
        'cbExternal1Range1Setting1
        '
        Me.cbExternal1Range1Setting1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExternal1Range1Setting1.FormattingEnabled = True
        Me.cbExternal1Range1Setting1.Location = New System.Drawing.Point(230, 36)
        Me.cbExternal1Range1Setting1.Name = "cbExternal1Range1Setting1"
        Me.cbExternal1Range1Setting1.Size = New System.Drawing.Size(73, 21)
        Me.cbExternal1Range1Setting1.TabIndex = 15
        '
        'cbExternal1Range1Setting0
        '
        Me.cbExternal1Range1Setting0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExternal1Range1Setting0.FormattingEnabled = True
        Me.cbExternal1Range1Setting0.Location = New System.Drawing.Point(146, 36)
        Me.cbExternal1Range1Setting0.Name = "cbExternal1Range1Setting0"
        Me.cbExternal1Range1Setting0.Size = New System.Drawing.Size(73, 21)
        Me.cbExternal1Range1Setting0.TabIndex = 14
        '
        'lblExternal1Range1Text1
        '
        Me.lblExternal1Range1Text1.AutoSize = True
        Me.lblExternal1Range1Text1.Location = New System.Drawing.Point(399, 16)
        Me.lblExternal1Range1Text1.Name = "lblExternal1Range1Text1"
        Me.lblExternal1Range1Text1.Size = New System.Drawing.Size(72, 13)
        Me.lblExternal1Range1Text1.TabIndex = 13
        Me.lblExternal1Range1Text1.Text = "ExternalText1"
        '
        'lblExternal1Range1Text0
        '
        Me.lblExternal1Range1Text0.AutoSize = True
        Me.lblExternal1Range1Text0.Location = New System.Drawing.Point(316, 16)
        Me.lblExternal1Range1Text0.Name = "lblExternal1Range1Text0"
        Me.lblExternal1Range1Text0.Size = New System.Drawing.Size(72, 13)
        Me.lblExternal1Range1Text0.TabIndex = 12
        Me.lblExternal1Range1Text0.Text = "ExternalText0"
        '
        'lblExternal1Range1Setting1
        '
        Me.lblExternal1Range1Setting1.AutoSize = True
        Me.lblExternal1Range1Setting1.Location = New System.Drawing.Point(227, 16)
        Me.lblExternal1Range1Setting1.Name = "lblExternal1Range1Setting1"
        Me.lblExternal1Range1Setting1.Size = New System.Drawing.Size(84, 13)
        Me.lblExternal1Range1Setting1.TabIndex = 11
        Me.lblExternal1Range1Setting1.Text = "ExternalSetting1"
        '
        'lblExternal1Range1Setting0
        '
        Me.lblExternal1Range1Setting0.AutoSize = True
        Me.lblExternal1Range1Setting0.Location = New System.Drawing.Point(143, 16)
        Me.lblExternal1Range1Setting0.Name = "lblExternal1Range1Setting0"
        Me.lblExternal1Range1Setting0.Size = New System.Drawing.Size(84, 13)
        Me.lblExternal1Range1Setting0.TabIndex = 10
        Me.lblExternal1Range1Setting0.Text = "ExternalSetting0"
        '
        'txtExternal1Range1Text1
        '
        Me.txtExternal1Range1Text1.Location = New System.Drawing.Point(391, 37)
        Me.txtExternal1Range1Text1.Name = "txtExternal1Range1Text1"
        Me.txtExternal1Range1Text1.Size = New System.Drawing.Size(77, 20)
        Me.txtExternal1Range1Text1.TabIndex = 9
        '
        'txtExternal1Range1Text0
        '
        Me.txtExternal1Range1Text0.Location = New System.Drawing.Point(308, 37)
        Me.txtExternal1Range1Text0.Name = "txtExternal1Range1Text0"
        Me.txtExternal1Range1Text0.Size = New System.Drawing.Size(77, 20)
        Me.txtExternal1Range1Text0.TabIndex = 8
        '
        'chkExternal1Range1Boolean1
        '
        Me.chkExternal1Range1Boolean1.AutoSize = True
        Me.chkExternal1Range1Boolean1.Location = New System.Drawing.Point(562, 41)
        Me.chkExternal1Range1Boolean1.Name = "chkExternal1Range1Boolean1"
        Me.chkExternal1Range1Boolean1.Size = New System.Drawing.Size(68, 17)
        Me.chkExternal1Range1Boolean1.TabIndex = 5
        Me.chkExternal1Range1Boolean1.Text = "ExtBool1"
        Me.chkExternal1Range1Boolean1.UseVisualStyleBackColor = True
        '
        'chkExternal1Range1Boolean0
        '
        Me.chkExternal1Range1Boolean0.AutoSize = True
        Me.chkExternal1Range1Boolean0.Location = New System.Drawing.Point(474, 41)
        Me.chkExternal1Range1Boolean0.Name = "chkExternal1Range1Boolean0"
        Me.chkExternal1Range1Boolean0.Size = New System.Drawing.Size(68, 17)
        Me.chkExternal1Range1Boolean0.TabIndex = 4
        Me.chkExternal1Range1Boolean0.Text = "ExtBool0"
        Me.chkExternal1Range1Boolean0.UseVisualStyleBackColor = True
        '
        'tpExternal2
        '
        Me.tpExternal2.Controls.Add(Me.GroupBox29)
        Me.tpExternal2.Controls.Add(Me.GroupBox30)
        Me.tpExternal2.Controls.Add(Me.GroupBox31)
        Me.tpExternal2.Controls.Add(Me.GroupBox32)
        Me.tpExternal2.Location = New System.Drawing.Point(4, 22)
        Me.tpExternal2.Name = "tpExternal2"
        Me.tpExternal2.Size = New System.Drawing.Size(709, 343)
        Me.tpExternal2.TabIndex = 3
        Me.tpExternal2.Text = "External2"
        Me.tpExternal2.UseVisualStyleBackColor = True
        '
        'GroupBox29
        '
        Me.GroupBox29.Controls.Add(Me.txtExternal2Range4NegTol)
        Me.GroupBox29.Controls.Add(Me.txtExternal2Range4PosTol)
        Me.GroupBox29.Controls.Add(Me.lblExternal2Range4NegTol)
        Me.GroupBox29.Controls.Add(Me.lblExternal2Range4PosTol)
        Me.GroupBox29.Controls.Add(Me.chkExternal2Range4Boolean1)
        Me.GroupBox29.Controls.Add(Me.chkExternal2Range4Boolean0)
        Me.GroupBox29.Controls.Add(Me.cbExternal2Range4Setting1)
        Me.GroupBox29.Controls.Add(Me.cbExternal2Range4Setting0)
        Me.GroupBox29.Controls.Add(Me.lblExternal2Range4Text1)
        Me.GroupBox29.Controls.Add(Me.lblExternal2Range4Text0)
        Me.GroupBox29.Controls.Add(Me.lblExternal2Range4Setting1)
        Me.GroupBox29.Controls.Add(Me.lblExternal2Range4Setting0)
        Me.GroupBox29.Controls.Add(Me.txtExternal2Range4Text1)
        Me.GroupBox29.Controls.Add(Me.txtExternal2Range4Text0)
        Me.GroupBox29.Location = New System.Drawing.Point(13, 242)
        Me.GroupBox29.Name = "GroupBox29"
        Me.GroupBox29.Size = New System.Drawing.Size(652, 68)
        Me.GroupBox29.TabIndex = 9
        Me.GroupBox29.TabStop = False
        Me.GroupBox29.Text = "Range 4"
        '
        'txtExternal2Range4NegTol
        '
        Me.txtExternal2Range4NegTol.Location = New System.Drawing.Point(71, 37)
        Me.txtExternal2Range4NegTol.Name = "txtExternal2Range4NegTol"
        Me.txtExternal2Range4NegTol.Size = New System.Drawing.Size(55, 20)
        Me.txtExternal2Range4NegTol.TabIndex = 23
        '
        'txtExternal2Range4PosTol
        '
        Me.txtExternal2Range4PosTol.Location = New System.Drawing.Point(9, 37)
        Me.txtExternal2Range4PosTol.Name = "txtExternal2Range4PosTol"
        Me.txtExternal2Range4PosTol.Size = New System.Drawing.Size(56, 20)
        Me.txtExternal2Range4PosTol.TabIndex = 22
        '
        'lblExternal2Range4NegTol
        '
        Me.lblExternal2Range4NegTol.AutoSize = True
        Me.lblExternal2Range4NegTol.Location = New System.Drawing.Point(68, 16)
        Me.lblExternal2Range4NegTol.Name = "lblExternal2Range4NegTol"
        Me.lblExternal2Range4NegTol.Size = New System.Drawing.Size(58, 13)
        Me.lblExternal2Range4NegTol.TabIndex = 21
        Me.lblExternal2Range4NegTol.Text = "-Tolerance"
        '
        'lblExternal2Range4PosTol
        '
        Me.lblExternal2Range4PosTol.AutoSize = True
        Me.lblExternal2Range4PosTol.Location = New System.Drawing.Point(6, 16)
        Me.lblExternal2Range4PosTol.Name = "lblExternal2Range4PosTol"
        Me.lblExternal2Range4PosTol.Size = New System.Drawing.Size(61, 13)
        Me.lblExternal2Range4PosTol.TabIndex = 20
        Me.lblExternal2Range4PosTol.Text = "+Tolerance"
        '
        'chkExternal2Range4Boolean1
        '
        Me.chkExternal2Range4Boolean1.AutoSize = True
        Me.chkExternal2Range4Boolean1.Location = New System.Drawing.Point(575, 40)
        Me.chkExternal2Range4Boolean1.Name = "chkExternal2Range4Boolean1"
        Me.chkExternal2Range4Boolean1.Size = New System.Drawing.Size(68, 17)
        Me.chkExternal2Range4Boolean1.TabIndex = 19
        Me.chkExternal2Range4Boolean1.Text = "ExtBool1"
        Me.chkExternal2Range4Boolean1.UseVisualStyleBackColor = True
        '
        'chkExternal2Range4Boolean0
        '
        Me.chkExternal2Range4Boolean0.AutoSize = True
        Me.chkExternal2Range4Boolean0.Location = New System.Drawing.Point(487, 40)
        Me.chkExternal2Range4Boolean0.Name = "chkExternal2Range4Boolean0"
        Me.chkExternal2Range4Boolean0.Size = New System.Drawing.Size(68, 17)
        Me.chkExternal2Range4Boolean0.TabIndex = 18
        Me.chkExternal2Range4Boolean0.Text = "ExtBool0"
        Me.chkExternal2Range4Boolean0.UseVisualStyleBackColor = True
        '
        'cbExternal2Range4Setting1
        '
        Me.cbExternal2Range4Setting1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExternal2Range4Setting1.FormattingEnabled = True
        Me.cbExternal2Range4Setting1.Location = New System.Drawing.Point(221, 36)
        Me.cbExternal2Range4Setting1.Name = "cbExternal2Range4Setting1"
        Me.cbExternal2Range4Setting1.Size = New System.Drawing.Size(73, 21)
        Me.cbExternal2Range4Setting1.TabIndex = 17
        '
        'cbExternal2Range4Setting0
        '
        Me.cbExternal2Range4Setting0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExternal2Range4Setting0.FormattingEnabled = True
        Me.cbExternal2Range4Setting0.Location = New System.Drawing.Point(135, 36)
        Me.cbExternal2Range4Setting0.Name = "cbExternal2Range4Setting0"
        Me.cbExternal2Range4Setting0.Size = New System.Drawing.Size(73, 21)
        Me.cbExternal2Range4Setting0.TabIndex = 16
        '
        'lblExternal2Range4Text1
        '
        Me.lblExternal2Range4Text1.AutoSize = True
        Me.lblExternal2Range4Text1.Location = New System.Drawing.Point(388, 16)
        Me.lblExternal2Range4Text1.Name = "lblExternal2Range4Text1"
        Me.lblExternal2Range4Text1.Size = New System.Drawing.Size(72, 13)
        Me.lblExternal2Range4Text1.TabIndex = 13
        Me.lblExternal2Range4Text1.Text = "ExternalText1"
        '
        'lblExternal2Range4Text0
        '
        Me.lblExternal2Range4Text0.AutoSize = True
        Me.lblExternal2Range4Text0.Location = New System.Drawing.Point(305, 16)
        Me.lblExternal2Range4Text0.Name = "lblExternal2Range4Text0"
        Me.lblExternal2Range4Text0.Size = New System.Drawing.Size(72, 13)
        Me.lblExternal2Range4Text0.TabIndex = 12
        Me.lblExternal2Range4Text0.Text = "ExternalText0"
        '
        'lblExternal2Range4Setting1
        '
        Me.lblExternal2Range4Setting1.AutoSize = True
        Me.lblExternal2Range4Setting1.Location = New System.Drawing.Point(216, 16)
        Me.lblExternal2Range4Setting1.Name = "lblExternal2Range4Setting1"
        Me.lblExternal2Range4Setting1.Size = New System.Drawing.Size(84, 13)
        Me.lblExternal2Range4Setting1.TabIndex = 11
        Me.lblExternal2Range4Setting1.Text = "ExternalSetting1"
        '
        'lblExternal2Range4Setting0
        '
        Me.lblExternal2Range4Setting0.AutoSize = True
        Me.lblExternal2Range4Setting0.Location = New System.Drawing.Point(132, 16)
        Me.lblExternal2Range4Setting0.Name = "lblExternal2Range4Setting0"
        Me.lblExternal2Range4Setting0.Size = New System.Drawing.Size(84, 13)
        Me.lblExternal2Range4Setting0.TabIndex = 10
        Me.lblExternal2Range4Setting0.Text = "ExternalSetting0"
        '
        'txtExternal2Range4Text1
        '
        Me.txtExternal2Range4Text1.Location = New System.Drawing.Point(380, 37)
        Me.txtExternal2Range4Text1.Name = "txtExternal2Range4Text1"
        Me.txtExternal2Range4Text1.Size = New System.Drawing.Size(77, 20)
        Me.txtExternal2Range4Text1.TabIndex = 9
        '
        'txtExternal2Range4Text0
        '
        Me.txtExternal2Range4Text0.Location = New System.Drawing.Point(297, 37)
        Me.txtExternal2Range4Text0.Name = "txtExternal2Range4Text0"
        Me.txtExternal2Range4Text0.Size = New System.Drawing.Size(77, 20)
        Me.txtExternal2Range4Text0.TabIndex = 8
        '
        'GroupBox30
        '
        Me.GroupBox30.Controls.Add(Me.txtExternal2Range3NegTol)
        Me.GroupBox30.Controls.Add(Me.txtExternal2Range3PosTol)
        Me.GroupBox30.Controls.Add(Me.lblExternal2Range3NegTol)
        Me.GroupBox30.Controls.Add(Me.lblExternal2Range3PosTol)
        Me.GroupBox30.Controls.Add(Me.chkExternal2Range3Boolean1)
        Me.GroupBox30.Controls.Add(Me.chkExternal2Range3Boolean0)
        Me.GroupBox30.Controls.Add(Me.cbExternal2Range3Setting1)
        Me.GroupBox30.Controls.Add(Me.cbExternal2Range3Setting0)
        Me.GroupBox30.Controls.Add(Me.lblExternal2Range3Text1)
        Me.GroupBox30.Controls.Add(Me.lblExternal2Range3Text0)
        Me.GroupBox30.Controls.Add(Me.lblExternal2Range3Setting1)
        Me.GroupBox30.Controls.Add(Me.lblExternal2Range3Setting0)
        Me.GroupBox30.Controls.Add(Me.txtExternal2Range3Text1)
        Me.GroupBox30.Controls.Add(Me.txtExternal2Range3Text0)
        Me.GroupBox30.Location = New System.Drawing.Point(13, 168)
        Me.GroupBox30.Name = "GroupBox30"
        Me.GroupBox30.Size = New System.Drawing.Size(652, 68)
        Me.GroupBox30.TabIndex = 8
        Me.GroupBox30.TabStop = False
        Me.GroupBox30.Text = "Range 3"
        '
        'txtExternal2Range3NegTol
        '
        Me.txtExternal2Range3NegTol.Location = New System.Drawing.Point(71, 37)
        Me.txtExternal2Range3NegTol.Name = "txtExternal2Range3NegTol"
        Me.txtExternal2Range3NegTol.Size = New System.Drawing.Size(55, 20)
        Me.txtExternal2Range3NegTol.TabIndex = 23
        '
        'txtExternal2Range3PosTol
        '
        Me.txtExternal2Range3PosTol.Location = New System.Drawing.Point(9, 37)
        Me.txtExternal2Range3PosTol.Name = "txtExternal2Range3PosTol"
        Me.txtExternal2Range3PosTol.Size = New System.Drawing.Size(56, 20)
        Me.txtExternal2Range3PosTol.TabIndex = 22
        '
        'lblExternal2Range3NegTol
        '
        Me.lblExternal2Range3NegTol.AutoSize = True
        Me.lblExternal2Range3NegTol.Location = New System.Drawing.Point(68, 16)
        Me.lblExternal2Range3NegTol.Name = "lblExternal2Range3NegTol"
        Me.lblExternal2Range3NegTol.Size = New System.Drawing.Size(58, 13)
        Me.lblExternal2Range3NegTol.TabIndex = 21
        Me.lblExternal2Range3NegTol.Text = "-Tolerance"
        '
        'lblExternal2Range3PosTol
        '
        Me.lblExternal2Range3PosTol.AutoSize = True
        Me.lblExternal2Range3PosTol.Location = New System.Drawing.Point(6, 16)
        Me.lblExternal2Range3PosTol.Name = "lblExternal2Range3PosTol"
        Me.lblExternal2Range3PosTol.Size = New System.Drawing.Size(61, 13)
        Me.lblExternal2Range3PosTol.TabIndex = 20
        Me.lblExternal2Range3PosTol.Text = "+Tolerance"
        '
        'chkExternal2Range3Boolean1
        '
        Me.chkExternal2Range3Boolean1.AutoSize = True
        Me.chkExternal2Range3Boolean1.Location = New System.Drawing.Point(575, 39)
        Me.chkExternal2Range3Boolean1.Name = "chkExternal2Range3Boolean1"
        Me.chkExternal2Range3Boolean1.Size = New System.Drawing.Size(68, 17)
        Me.chkExternal2Range3Boolean1.TabIndex = 19
        Me.chkExternal2Range3Boolean1.Text = "ExtBool1"
        Me.chkExternal2Range3Boolean1.UseVisualStyleBackColor = True
        '
        'chkExternal2Range3Boolean0
        '
        Me.chkExternal2Range3Boolean0.AutoSize = True
        Me.chkExternal2Range3Boolean0.Location = New System.Drawing.Point(487, 39)
        Me.chkExternal2Range3Boolean0.Name = "chkExternal2Range3Boolean0"
        Me.chkExternal2Range3Boolean0.Size = New System.Drawing.Size(68, 17)
        Me.chkExternal2Range3Boolean0.TabIndex = 18
        Me.chkExternal2Range3Boolean0.Text = "ExtBool0"
        Me.chkExternal2Range3Boolean0.UseVisualStyleBackColor = True
        '
        'cbExternal2Range3Setting1
        '
        Me.cbExternal2Range3Setting1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExternal2Range3Setting1.FormattingEnabled = True
        Me.cbExternal2Range3Setting1.Location = New System.Drawing.Point(221, 36)
        Me.cbExternal2Range3Setting1.Name = "cbExternal2Range3Setting1"
        Me.cbExternal2Range3Setting1.Size = New System.Drawing.Size(73, 21)
        Me.cbExternal2Range3Setting1.TabIndex = 17
        '
        'cbExternal2Range3Setting0
        '
        Me.cbExternal2Range3Setting0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExternal2Range3Setting0.FormattingEnabled = True
        Me.cbExternal2Range3Setting0.Location = New System.Drawing.Point(135, 36)
        Me.cbExternal2Range3Setting0.Name = "cbExternal2Range3Setting0"
        Me.cbExternal2Range3Setting0.Size = New System.Drawing.Size(73, 21)
        Me.cbExternal2Range3Setting0.TabIndex = 16
        '
        'lblExternal2Range3Text1
        '
        Me.lblExternal2Range3Text1.AutoSize = True
        Me.lblExternal2Range3Text1.Location = New System.Drawing.Point(388, 16)
        Me.lblExternal2Range3Text1.Name = "lblExternal2Range3Text1"
        Me.lblExternal2Range3Text1.Size = New System.Drawing.Size(72, 13)
        Me.lblExternal2Range3Text1.TabIndex = 13
        Me.lblExternal2Range3Text1.Text = "ExternalText1"
        '
        'lblExternal2Range3Text0
        '
        Me.lblExternal2Range3Text0.AutoSize = True
        Me.lblExternal2Range3Text0.Location = New System.Drawing.Point(305, 16)
        Me.lblExternal2Range3Text0.Name = "lblExternal2Range3Text0"
        Me.lblExternal2Range3Text0.Size = New System.Drawing.Size(72, 13)
        Me.lblExternal2Range3Text0.TabIndex = 12
        Me.lblExternal2Range3Text0.Text = "ExternalText0"
        '
        'lblExternal2Range3Setting1
        '
        Me.lblExternal2Range3Setting1.AutoSize = True
        Me.lblExternal2Range3Setting1.Location = New System.Drawing.Point(216, 16)
        Me.lblExternal2Range3Setting1.Name = "lblExternal2Range3Setting1"
        Me.lblExternal2Range3Setting1.Size = New System.Drawing.Size(84, 13)
        Me.lblExternal2Range3Setting1.TabIndex = 11
        Me.lblExternal2Range3Setting1.Text = "ExternalSetting1"
        '
        'lblExternal2Range3Setting0
        '
        Me.lblExternal2Range3Setting0.AutoSize = True
        Me.lblExternal2Range3Setting0.Location = New System.Drawing.Point(132, 16)
        Me.lblExternal2Range3Setting0.Name = "lblExternal2Range3Setting0"
        Me.lblExternal2Range3Setting0.Size = New System.Drawing.Size(84, 13)
        Me.lblExternal2Range3Setting0.TabIndex = 10
        Me.lblExternal2Range3Setting0.Text = "ExternalSetting0"
        '
        'txtExternal2Range3Text1
        '
        Me.txtExternal2Range3Text1.Location = New System.Drawing.Point(380, 37)
        Me.txtExternal2Range3Text1.Name = "txtExternal2Range3Text1"
        Me.txtExternal2Range3Text1.Size = New System.Drawing.Size(77, 20)
        Me.txtExternal2Range3Text1.TabIndex = 9
        '
        'txtExternal2Range3Text0
        '
        Me.txtExternal2Range3Text0.Location = New System.Drawing.Point(297, 37)
        Me.txtExternal2Range3Text0.Name = "txtExternal2Range3Text0"
        Me.txtExternal2Range3Text0.Size = New System.Drawing.Size(77, 20)
        Me.txtExternal2Range3Text0.TabIndex = 8
        '
        'GroupBox31
        '
        Me.GroupBox31.Controls.Add(Me.txtExternal2Range2NegTol)
        Me.GroupBox31.Controls.Add(Me.txtExternal2Range2PosTol)
        Me.GroupBox31.Controls.Add(Me.lblExternal2Range2NegTol)
        Me.GroupBox31.Controls.Add(Me.lblExternal2Range2PosTol)
        Me.GroupBox31.Controls.Add(Me.chkExternal2Range2Boolean1)
        Me.GroupBox31.Controls.Add(Me.chkExternal2Range2Boolean0)
        Me.GroupBox31.Controls.Add(Me.cbExternal2Range2Setting1)
        Me.GroupBox31.Controls.Add(Me.cbExternal2Range2Setting0)
        Me.GroupBox31.Controls.Add(Me.lblExternal2Range2Text1)
        Me.GroupBox31.Controls.Add(Me.lblExternal2Range2Text0)
        Me.GroupBox31.Controls.Add(Me.lblExternal2Range2Setting1)
        Me.GroupBox31.Controls.Add(Me.lblExternal2Range2Setting0)
        Me.GroupBox31.Controls.Add(Me.txtExternal2Range2Text1)
        Me.GroupBox31.Controls.Add(Me.txtExternal2Range2Text0)
        Me.GroupBox31.Location = New System.Drawing.Point(13, 87)
        Me.GroupBox31.Name = "GroupBox31"
        Me.GroupBox31.Size = New System.Drawing.Size(652, 68)
        Me.GroupBox31.TabIndex = 7
        Me.GroupBox31.TabStop = False
        Me.GroupBox31.Text = "Range 2"
        '
        'txtExternal2Range2NegTol
        '
        Me.txtExternal2Range2NegTol.Location = New System.Drawing.Point(71, 37)
        Me.txtExternal2Range2NegTol.Name = "txtExternal2Range2NegTol"
        Me.txtExternal2Range2NegTol.Size = New System.Drawing.Size(55, 20)
        Me.txtExternal2Range2NegTol.TabIndex = 23
        '
        'txtExternal2Range2PosTol
        '
        Me.txtExternal2Range2PosTol.Location = New System.Drawing.Point(9, 37)
        Me.txtExternal2Range2PosTol.Name = "txtExternal2Range2PosTol"
        Me.txtExternal2Range2PosTol.Size = New System.Drawing.Size(56, 20)
        Me.txtExternal2Range2PosTol.TabIndex = 22
        '
        'lblExternal2Range2NegTol
        '
        Me.lblExternal2Range2NegTol.AutoSize = True
        Me.lblExternal2Range2NegTol.Location = New System.Drawing.Point(68, 16)
        Me.lblExternal2Range2NegTol.Name = "lblExternal2Range2NegTol"
        Me.lblExternal2Range2NegTol.Size = New System.Drawing.Size(58, 13)
        Me.lblExternal2Range2NegTol.TabIndex = 21
        Me.lblExternal2Range2NegTol.Text = "-Tolerance"
        '
        'lblExternal2Range2PosTol
        '
        Me.lblExternal2Range2PosTol.AutoSize = True
        Me.lblExternal2Range2PosTol.Location = New System.Drawing.Point(6, 16)
        Me.lblExternal2Range2PosTol.Name = "lblExternal2Range2PosTol"
        Me.lblExternal2Range2PosTol.Size = New System.Drawing.Size(61, 13)
        Me.lblExternal2Range2PosTol.TabIndex = 20
        Me.lblExternal2Range2PosTol.Text = "+Tolerance"
        '
        'chkExternal2Range2Boolean1
        '
        Me.chkExternal2Range2Boolean1.AutoSize = True
        Me.chkExternal2Range2Boolean1.Location = New System.Drawing.Point(575, 39)
        Me.chkExternal2Range2Boolean1.Name = "chkExternal2Range2Boolean1"
        Me.chkExternal2Range2Boolean1.Size = New System.Drawing.Size(68, 17)
        Me.chkExternal2Range2Boolean1.TabIndex = 19
        Me.chkExternal2Range2Boolean1.Text = "ExtBool1"
        Me.chkExternal2Range2Boolean1.UseVisualStyleBackColor = True
        '
        'chkExternal2Range2Boolean0
        '
        Me.chkExternal2Range2Boolean0.AutoSize = True
        Me.chkExternal2Range2Boolean0.Location = New System.Drawing.Point(487, 39)
        Me.chkExternal2Range2Boolean0.Name = "chkExternal2Range2Boolean0"
        Me.chkExternal2Range2Boolean0.Size = New System.Drawing.Size(68, 17)
        Me.chkExternal2Range2Boolean0.TabIndex = 18
        Me.chkExternal2Range2Boolean0.Text = "ExtBool0"
        Me.chkExternal2Range2Boolean0.UseVisualStyleBackColor = True
        '
        'cbExternal2Range2Setting1
        '
        Me.cbExternal2Range2Setting1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExternal2Range2Setting1.FormattingEnabled = True
        Me.cbExternal2Range2Setting1.Location = New System.Drawing.Point(221, 36)
        Me.cbExternal2Range2Setting1.Name = "cbExternal2Range2Setting1"
        Me.cbExternal2Range2Setting1.Size = New System.Drawing.Size(73, 21)
        Me.cbExternal2Range2Setting1.TabIndex = 17
        '
        'cbExternal2Range2Setting0
        '
        Me.cbExternal2Range2Setting0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExternal2Range2Setting0.FormattingEnabled = True
        Me.cbExternal2Range2Setting0.Location = New System.Drawing.Point(135, 36)
        Me.cbExternal2Range2Setting0.Name = "cbExternal2Range2Setting0"
        Me.cbExternal2Range2Setting0.Size = New System.Drawing.Size(73, 21)
        Me.cbExternal2Range2Setting0.TabIndex = 16
        '
        'lblExternal2Range2Text1
        '
        Me.lblExternal2Range2Text1.AutoSize = True
        Me.lblExternal2Range2Text1.Location = New System.Drawing.Point(388, 16)
        Me.lblExternal2Range2Text1.Name = "lblExternal2Range2Text1"
        Me.lblExternal2Range2Text1.Size = New System.Drawing.Size(72, 13)
        Me.lblExternal2Range2Text1.TabIndex = 13
        Me.lblExternal2Range2Text1.Text = "ExternalText1"
        '
        'lblExternal2Range2Text0
        '
        Me.lblExternal2Range2Text0.AutoSize = True
        Me.lblExternal2Range2Text0.Location = New System.Drawing.Point(305, 16)
        Me.lblExternal2Range2Text0.Name = "lblExternal2Range2Text0"
        Me.lblExternal2Range2Text0.Size = New System.Drawing.Size(72, 13)
        Me.lblExternal2Range2Text0.TabIndex = 12
        Me.lblExternal2Range2Text0.Text = "ExternalText0"
        '
        'lblExternal2Range2Setting1
        '
        Me.lblExternal2Range2Setting1.AutoSize = True
        Me.lblExternal2Range2Setting1.Location = New System.Drawing.Point(216, 16)
        Me.lblExternal2Range2Setting1.Name = "lblExternal2Range2Setting1"
        Me.lblExternal2Range2Setting1.Size = New System.Drawing.Size(84, 13)
        Me.lblExternal2Range2Setting1.TabIndex = 11
        Me.lblExternal2Range2Setting1.Text = "ExternalSetting1"
        '
        'lblExternal2Range2Setting0
        '
        Me.lblExternal2Range2Setting0.AutoSize = True
        Me.lblExternal2Range2Setting0.Location = New System.Drawing.Point(132, 16)
        Me.lblExternal2Range2Setting0.Name = "lblExternal2Range2Setting0"
        Me.lblExternal2Range2Setting0.Size = New System.Drawing.Size(84, 13)
        Me.lblExternal2Range2Setting0.TabIndex = 10
        Me.lblExternal2Range2Setting0.Text = "ExternalSetting0"
        '
        'txtExternal2Range2Text1
        '
        Me.txtExternal2Range2Text1.Location = New System.Drawing.Point(380, 37)
        Me.txtExternal2Range2Text1.Name = "txtExternal2Range2Text1"
        Me.txtExternal2Range2Text1.Size = New System.Drawing.Size(77, 20)
        Me.txtExternal2Range2Text1.TabIndex = 9
        '
        'txtExternal2Range2Text0
        '
        Me.txtExternal2Range2Text0.Location = New System.Drawing.Point(297, 37)
        Me.txtExternal2Range2Text0.Name = "txtExternal2Range2Text0"
        Me.txtExternal2Range2Text0.Size = New System.Drawing.Size(77, 20)
        Me.txtExternal2Range2Text0.TabIndex = 8
        '
        'GroupBox32
        '
        Me.GroupBox32.Controls.Add(Me.txtExternal2Range1NegTol)
        Me.GroupBox32.Controls.Add(Me.txtExternal2Range1PosTol)
        Me.GroupBox32.Controls.Add(Me.lblExternal2Range1NegTol)
        Me.GroupBox32.Controls.Add(Me.lblExternal2Range1PosTol)
        Me.GroupBox32.Controls.Add(Me.chkExternal2Range1Boolean1)
        Me.GroupBox32.Controls.Add(Me.chkExternal2Range1Boolean0)
        Me.GroupBox32.Controls.Add(Me.cbExternal2Range1Setting1)
        Me.GroupBox32.Controls.Add(Me.cbExternal2Range1Setting0)
        Me.GroupBox32.Controls.Add(Me.lblExternal2Range1Text1)
        Me.GroupBox32.Controls.Add(Me.lblExternal2Range1Text0)
        Me.GroupBox32.Controls.Add(Me.lblExternal2Range1Setting1)
        Me.GroupBox32.Controls.Add(Me.lblExternal2Range1Setting0)
        Me.GroupBox32.Controls.Add(Me.txtExternal2Range1Text1)
        Me.GroupBox32.Controls.Add(Me.txtExternal2Range1Text0)
        Me.GroupBox32.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox32.Name = "GroupBox32"
        Me.GroupBox32.Size = New System.Drawing.Size(652, 68)
        Me.GroupBox32.TabIndex = 6
        Me.GroupBox32.TabStop = False
        Me.GroupBox32.Text = "Range 1"
        '
        'txtExternal2Range1NegTol
        '
        Me.txtExternal2Range1NegTol.Location = New System.Drawing.Point(71, 37)
        Me.txtExternal2Range1NegTol.Name = "txtExternal2Range1NegTol"
        Me.txtExternal2Range1NegTol.Size = New System.Drawing.Size(55, 20)
        Me.txtExternal2Range1NegTol.TabIndex = 23
        '
        'txtExternal2Range1PosTol
        '
        Me.txtExternal2Range1PosTol.Location = New System.Drawing.Point(9, 37)
        Me.txtExternal2Range1PosTol.Name = "txtExternal2Range1PosTol"
        Me.txtExternal2Range1PosTol.Size = New System.Drawing.Size(56, 20)
        Me.txtExternal2Range1PosTol.TabIndex = 22
        '
        'lblExternal2Range1NegTol
        '
        Me.lblExternal2Range1NegTol.AutoSize = True
        Me.lblExternal2Range1NegTol.Location = New System.Drawing.Point(68, 16)
        Me.lblExternal2Range1NegTol.Name = "lblExternal2Range1NegTol"
        Me.lblExternal2Range1NegTol.Size = New System.Drawing.Size(58, 13)
        Me.lblExternal2Range1NegTol.TabIndex = 21
        Me.lblExternal2Range1NegTol.Text = "-Tolerance"
        '
        'lblExternal2Range1PosTol
        '
        Me.lblExternal2Range1PosTol.AutoSize = True
        Me.lblExternal2Range1PosTol.Location = New System.Drawing.Point(6, 16)
        Me.lblExternal2Range1PosTol.Name = "lblExternal2Range1PosTol"
        Me.lblExternal2Range1PosTol.Size = New System.Drawing.Size(61, 13)
        Me.lblExternal2Range1PosTol.TabIndex = 20
        Me.lblExternal2Range1PosTol.Text = "+Tolerance"
        '
        'chkExternal2Range1Boolean1
        '
        Me.chkExternal2Range1Boolean1.AutoSize = True
        Me.chkExternal2Range1Boolean1.Location = New System.Drawing.Point(575, 38)
        Me.chkExternal2Range1Boolean1.Name = "chkExternal2Range1Boolean1"
        Me.chkExternal2Range1Boolean1.Size = New System.Drawing.Size(68, 17)
        Me.chkExternal2Range1Boolean1.TabIndex = 19
        Me.chkExternal2Range1Boolean1.Text = "ExtBool1"
        Me.chkExternal2Range1Boolean1.UseVisualStyleBackColor = True
        '
        'chkExternal2Range1Boolean0
        '
        Me.chkExternal2Range1Boolean0.AutoSize = True
        Me.chkExternal2Range1Boolean0.Location = New System.Drawing.Point(487, 38)
        Me.chkExternal2Range1Boolean0.Name = "chkExternal2Range1Boolean0"
        Me.chkExternal2Range1Boolean0.Size = New System.Drawing.Size(68, 17)
        Me.chkExternal2Range1Boolean0.TabIndex = 18
        Me.chkExternal2Range1Boolean0.Text = "ExtBool0"
        Me.chkExternal2Range1Boolean0.UseVisualStyleBackColor = True
        '
        'cbExternal2Range1Setting1
        '
        Me.cbExternal2Range1Setting1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExternal2Range1Setting1.FormattingEnabled = True
        Me.cbExternal2Range1Setting1.Location = New System.Drawing.Point(221, 36)
        Me.cbExternal2Range1Setting1.Name = "cbExternal2Range1Setting1"
        Me.cbExternal2Range1Setting1.Size = New System.Drawing.Size(73, 21)
        Me.cbExternal2Range1Setting1.TabIndex = 17
        '
        'cbExternal2Range1Setting0
        '
        Me.cbExternal2Range1Setting0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExternal2Range1Setting0.FormattingEnabled = True
        Me.cbExternal2Range1Setting0.Location = New System.Drawing.Point(135, 36)
        Me.cbExternal2Range1Setting0.Name = "cbExternal2Range1Setting0"
        Me.cbExternal2Range1Setting0.Size = New System.Drawing.Size(73, 21)
        Me.cbExternal2Range1Setting0.TabIndex = 16
        '
        'lblExternal2Range1Text1
        '
        Me.lblExternal2Range1Text1.AutoSize = True
        Me.lblExternal2Range1Text1.Location = New System.Drawing.Point(388, 16)
        Me.lblExternal2Range1Text1.Name = "lblExternal2Range1Text1"
        Me.lblExternal2Range1Text1.Size = New System.Drawing.Size(72, 13)
        Me.lblExternal2Range1Text1.TabIndex = 13
        Me.lblExternal2Range1Text1.Text = "ExternalText1"
        '
        'lblExternal2Range1Text0
        '
        Me.lblExternal2Range1Text0.AutoSize = True
        Me.lblExternal2Range1Text0.Location = New System.Drawing.Point(305, 16)
        Me.lblExternal2Range1Text0.Name = "lblExternal2Range1Text0"
        Me.lblExternal2Range1Text0.Size = New System.Drawing.Size(72, 13)
        Me.lblExternal2Range1Text0.TabIndex = 12
        Me.lblExternal2Range1Text0.Text = "ExternalText0"
        '
        'lblExternal2Range1Setting1
        '
        Me.lblExternal2Range1Setting1.AutoSize = True
        Me.lblExternal2Range1Setting1.Location = New System.Drawing.Point(216, 16)
        Me.lblExternal2Range1Setting1.Name = "lblExternal2Range1Setting1"
        Me.lblExternal2Range1Setting1.Size = New System.Drawing.Size(84, 13)
        Me.lblExternal2Range1Setting1.TabIndex = 11
        Me.lblExternal2Range1Setting1.Text = "ExternalSetting1"
        '
        'lblExternal2Range1Setting0
        '
        Me.lblExternal2Range1Setting0.AutoSize = True
        Me.lblExternal2Range1Setting0.Location = New System.Drawing.Point(132, 16)
        Me.lblExternal2Range1Setting0.Name = "lblExternal2Range1Setting0"
        Me.lblExternal2Range1Setting0.Size = New System.Drawing.Size(84, 13)
        Me.lblExternal2Range1Setting0.TabIndex = 10
        Me.lblExternal2Range1Setting0.Text = "ExternalSetting0"
        '
        'txtExternal2Range1Text1
        '
        Me.txtExternal2Range1Text1.Location = New System.Drawing.Point(380, 37)
        Me.txtExternal2Range1Text1.Name = "txtExternal2Range1Text1"
        Me.txtExternal2Range1Text1.Size = New System.Drawing.Size(77, 20)
        Me.txtExternal2Range1Text1.TabIndex = 9
        '
        'txtExternal2Range1Text0
        '
        Me.txtExternal2Range1Text0.Location = New System.Drawing.Point(297, 37)
        Me.txtExternal2Range1Text0.Name = "txtExternal2Range1Text0"
        Me.txtExternal2Range1Text0.Size = New System.Drawing.Size(77, 20)
        Me.txtExternal2Range1Text0.TabIndex = 8
        '
        'tpExternal3
        '
        Me.tpExternal3.Controls.Add(Me.GroupBox33)
        Me.tpExternal3.Controls.Add(Me.GroupBox34)
        Me.tpExternal3.Controls.Add(Me.GroupBox35)
        Me.tpExternal3.Controls.Add(Me.GroupBox36)
        Me.tpExternal3.Location = New System.Drawing.Point(4, 22)
        Me.tpExternal3.Name = "tpExternal3"
        Me.tpExternal3.Size = New System.Drawing.Size(709, 343)
        Me.tpExternal3.TabIndex = 4
        Me.tpExternal3.Text = "External3"
        Me.tpExternal3.UseVisualStyleBackColor = True
        '
        'GroupBox33
        '
        Me.GroupBox33.Controls.Add(Me.txtExternal3Range4NegTol)
        Me.GroupBox33.Controls.Add(Me.txtExternal3Range4PosTol)
        Me.GroupBox33.Controls.Add(Me.lblExternal3Range4NegTol)
        Me.GroupBox33.Controls.Add(Me.lblExternal3Range4PosTol)
        Me.GroupBox33.Controls.Add(Me.chkExternal3Range4Boolean1)
        Me.GroupBox33.Controls.Add(Me.chkExternal3Range4Boolean0)
        Me.GroupBox33.Controls.Add(Me.cbExternal3Range4Setting1)
        Me.GroupBox33.Controls.Add(Me.cbExternal3Range4Setting0)
        Me.GroupBox33.Controls.Add(Me.lblExternal3Range4Text1)
        Me.GroupBox33.Controls.Add(Me.lblExternal3Range4Text0)
        Me.GroupBox33.Controls.Add(Me.lblExternal3Range4Setting1)
        Me.GroupBox33.Controls.Add(Me.lblExternal3Range4Setting0)
        Me.GroupBox33.Controls.Add(Me.txtExternal3Range4Text1)
        Me.GroupBox33.Controls.Add(Me.txtExternal3Range4Text0)
        Me.GroupBox33.Location = New System.Drawing.Point(13, 242)
        Me.GroupBox33.Name = "GroupBox33"
        Me.GroupBox33.Size = New System.Drawing.Size(648, 68)
        Me.GroupBox33.TabIndex = 9
        Me.GroupBox33.TabStop = False
        Me.GroupBox33.Text = "Range 4"
        '
        'txtExternal3Range4NegTol
        '
        Me.txtExternal3Range4NegTol.Location = New System.Drawing.Point(71, 37)
        Me.txtExternal3Range4NegTol.Name = "txtExternal3Range4NegTol"
        Me.txtExternal3Range4NegTol.Size = New System.Drawing.Size(55, 20)
        Me.txtExternal3Range4NegTol.TabIndex = 23
        '
        'txtExternal3Range4PosTol
        '
        Me.txtExternal3Range4PosTol.Location = New System.Drawing.Point(9, 37)
        Me.txtExternal3Range4PosTol.Name = "txtExternal3Range4PosTol"
        Me.txtExternal3Range4PosTol.Size = New System.Drawing.Size(56, 20)
        Me.txtExternal3Range4PosTol.TabIndex = 22
        '
        'lblExternal3Range4NegTol
        '
        Me.lblExternal3Range4NegTol.AutoSize = True
        Me.lblExternal3Range4NegTol.Location = New System.Drawing.Point(68, 16)
        Me.lblExternal3Range4NegTol.Name = "lblExternal3Range4NegTol"
        Me.lblExternal3Range4NegTol.Size = New System.Drawing.Size(58, 13)
        Me.lblExternal3Range4NegTol.TabIndex = 21
        Me.lblExternal3Range4NegTol.Text = "-Tolerance"
        '
        'lblExternal3Range4PosTol
        '
        Me.lblExternal3Range4PosTol.AutoSize = True
        Me.lblExternal3Range4PosTol.Location = New System.Drawing.Point(6, 16)
        Me.lblExternal3Range4PosTol.Name = "lblExternal3Range4PosTol"
        Me.lblExternal3Range4PosTol.Size = New System.Drawing.Size(61, 13)
        Me.lblExternal3Range4PosTol.TabIndex = 20
    End Sub
End Class
