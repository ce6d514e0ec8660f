Partial Class FormOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        lblExternal3Range4PosTol.Text = "+Tolerance"
        '
        'chkExternal3Range4Boolean1
        '
        chkExternal3Range4Boolean1.AutoSize = True
        chkExternal3Range4Boolean1.Location = New System.Drawing.Point(575, 38)
        chkExternal3Range4Boolean1.Name = "chkExternal3Range4Boolean1"
        chkExternal3Range4Boolean1.Size = New System.Drawing.Size(68, 17)
        chkExternal3Range4Boolean1.TabIndex = 19
        chkExternal3Range4Boolean1.Text = "ExtBool1"
        chkExternal3Range4Boolean1.UseVisualStyleBackColor = True
        '
        'chkExternal3Range4Boolean0
        '
        chkExternal3Range4Boolean0.AutoSize = True
        chkExternal3Range4Boolean0.Location = New System.Drawing.Point(487, 38)
        chkExternal3Range4Boolean0.Name = "chkExternal3Range4Boolean0"
        chkExternal3Range4Boolean0.Size = New System.Drawing.Size(68, 17)
        chkExternal3Range4Boolean0.TabIndex = 18
        chkExternal3Range4Boolean0.Text = "ExtBool0"
        chkExternal3Range4Boolean0.UseVisualStyleBackColor = True
        '
        'cbExternal3Range4Setting1
        '
        cbExternal3Range4Setting1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cbExternal3Range4Setting1.FormattingEnabled = True
        cbExternal3Range4Setting1.Location = New System.Drawing.Point(221, 36)
        cbExternal3Range4Setting1.Name = "cbExternal3Range4Setting1"
        cbExternal3Range4Setting1.Size = New System.Drawing.Size(73, 21)
        cbExternal3Range4Setting1.TabIndex = 17
        '
        'cbExternal3Range4Setting0
        '
        cbExternal3Range4Setting0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cbExternal3Range4Setting0.FormattingEnabled = True
        cbExternal3Range4Setting0.Location = New System.Drawing.Point(135, 36)
        cbExternal3Range4Setting0.Name = "cbExternal3Range4Setting0"
        cbExternal3Range4Setting0.Size = New System.Drawing.Size(73, 21)
        cbExternal3Range4Setting0.TabIndex = 16
        '
        'lblExternal3Range4Text1
        '
        lblExternal3Range4Text1.AutoSize = True
        lblExternal3Range4Text1.Location = New System.Drawing.Point(388, 16)
        lblExternal3Range4Text1.Name = "lblExternal3Range4Text1"
        lblExternal3Range4Text1.Size = New System.Drawing.Size(72, 13)
        lblExternal3Range4Text1.TabIndex = 13
        lblExternal3Range4Text1.Text = "ExternalText1"
        '
        'lblExternal3Range4Text0
        '
        lblExternal3Range4Text0.AutoSize = True
        lblExternal3Range4Text0.Location = New System.Drawing.Point(305, 16)
        lblExternal3Range4Text0.Name = "lblExternal3Range4Text0"
        lblExternal3Range4Text0.Size = New System.Drawing.Size(72, 13)
        lblExternal3Range4Text0.TabIndex = 12
        lblExternal3Range4Text0.Text = "ExternalText0"
        '
        'lblExternal3Range4Setting1
        '
        lblExternal3Range4Setting1.AutoSize = True
        lblExternal3Range4Setting1.Location = New System.Drawing.Point(216, 16)
        lblExternal3Range4Setting1.Name = "lblExternal3Range4Setting1"
        lblExternal3Range4Setting1.Size = New System.Drawing.Size(84, 13)
        lblExternal3Range4Setting1.TabIndex = 11
        lblExternal3Range4Setting1.Text = "ExternalSetting1"
        '
        'lblExternal3Range4Setting0
        '
        lblExternal3Range4Setting0.AutoSize = True
        lblExternal3Range4Setting0.Location = New System.Drawing.Point(132, 16)
        lblExternal3Range4Setting0.Name = "lblExternal3Range4Setting0"
        lblExternal3Range4Setting0.Size = New System.Drawing.Size(84, 13)
        lblExternal3Range4Setting0.TabIndex = 10
        lblExternal3Range4Setting0.Text = "ExternalSetting0"
        '
        'txtExternal3Range4Text1
        '
        txtExternal3Range4Text1.Location = New System.Drawing.Point(380, 37)
        txtExternal3Range4Text1.Name = "txtExternal3Range4Text1"
        txtExternal3Range4Text1.Size = New System.Drawing.Size(77, 20)
        txtExternal3Range4Text1.TabIndex = 9
        '
        'txtExternal3Range4Text0
        '
        txtExternal3Range4Text0.Location = New System.Drawing.Point(297, 37)
        txtExternal3Range4Text0.Name = "txtExternal3Range4Text0"
        txtExternal3Range4Text0.Size = New System.Drawing.Size(77, 20)
        txtExternal3Range4Text0.TabIndex = 8
        '
        'GroupBox34
        '
        GroupBox34.Controls.Add(txtExternal3Range3NegTol)
        GroupBox34.Controls.Add(txtExternal3Range3PosTol)
        GroupBox34.Controls.Add(lblExternal3Range3NegTol)
        GroupBox34.Controls.Add(lblExternal3Range3PosTol)
        GroupBox34.Controls.Add(chkExternal3Range3Boolean1)
        GroupBox34.Controls.Add(chkExternal3Range3Boolean0)
        GroupBox34.Controls.Add(cbExternal3Range3Setting1)
        GroupBox34.Controls.Add(cbExternal3Range3Setting0)
        GroupBox34.Controls.Add(lblExternal3Range3Text1)
        GroupBox34.Controls.Add(lblExternal3Range3Text0)
        GroupBox34.Controls.Add(lblExternal3Range3Setting1)
        GroupBox34.Controls.Add(lblExternal3Range3Setting0)
        GroupBox34.Controls.Add(txtExternal3Range3Text1)
        GroupBox34.Controls.Add(txtExternal3Range3Text0)
        GroupBox34.Location = New System.Drawing.Point(13, 168)
        GroupBox34.Name = "GroupBox34"
        GroupBox34.Size = New System.Drawing.Size(648, 68)
        GroupBox34.TabIndex = 8
        GroupBox34.TabStop = False
        GroupBox34.Text = "Range 3"
        '
        'txtExternal3Range3NegTol
        '
        txtExternal3Range3NegTol.Location = New System.Drawing.Point(71, 37)
        txtExternal3Range3NegTol.Name = "txtExternal3Range3NegTol"
        txtExternal3Range3NegTol.Size = New System.Drawing.Size(55, 20)
        txtExternal3Range3NegTol.TabIndex = 23
        '
        'txtExternal3Range3PosTol
        '
        txtExternal3Range3PosTol.Location = New System.Drawing.Point(9, 37)
        txtExternal3Range3PosTol.Name = "txtExternal3Range3PosTol"
        txtExternal3Range3PosTol.Size = New System.Drawing.Size(56, 20)
        txtExternal3Range3PosTol.TabIndex = 22
        '
        'lblExternal3Range3NegTol
        '
        lblExternal3Range3NegTol.AutoSize = True
        lblExternal3Range3NegTol.Location = New System.Drawing.Point(68, 16)
        lblExternal3Range3NegTol.Name = "lblExternal3Range3NegTol"
        lblExternal3Range3NegTol.Size = New System.Drawing.Size(58, 13)
        lblExternal3Range3NegTol.TabIndex = 21
        lblExternal3Range3NegTol.Text = "-Tolerance"
        '
        'lblExternal3Range3PosTol
        '
        lblExternal3Range3PosTol.AutoSize = True
        lblExternal3Range3PosTol.Location = New System.Drawing.Point(6, 16)
        lblExternal3Range3PosTol.Name = "lblExternal3Range3PosTol"
        lblExternal3Range3PosTol.Size = New System.Drawing.Size(61, 13)
        lblExternal3Range3PosTol.TabIndex = 20
        lblExternal3Range3PosTol.Text = "+Tolerance"
        '
        'chkExternal3Range3Boolean1
        '
        chkExternal3Range3Boolean1.AutoSize = True
        chkExternal3Range3Boolean1.Location = New System.Drawing.Point(575, 37)
        chkExternal3Range3Boolean1.Name = "chkExternal3Range3Boolean1"
        chkExternal3Range3Boolean1.Size = New System.Drawing.Size(68, 17)
        chkExternal3Range3Boolean1.TabIndex = 19
        chkExternal3Range3Boolean1.Text = "ExtBool1"
        chkExternal3Range3Boolean1.UseVisualStyleBackColor = True
        '
        'chkExternal3Range3Boolean0
        '
        chkExternal3Range3Boolean0.AutoSize = True
        chkExternal3Range3Boolean0.Location = New System.Drawing.Point(487, 37)
        chkExternal3Range3Boolean0.Name = "chkExternal3Range3Boolean0"
        chkExternal3Range3Boolean0.Size = New System.Drawing.Size(68, 17)
        chkExternal3Range3Boolean0.TabIndex = 18
        chkExternal3Range3Boolean0.Text = "ExtBool0"
        chkExternal3Range3Boolean0.UseVisualStyleBackColor = True
        '
        'cbExternal3Range3Setting1
        '
        cbExternal3Range3Setting1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cbExternal3Range3Setting1.FormattingEnabled = True
        cbExternal3Range3Setting1.Location = New System.Drawing.Point(221, 36)
        cbExternal3Range3Setting1.Name = "cbExternal3Range3Setting1"
        cbExternal3Range3Setting1.Size = New System.Drawing.Size(73, 21)
        cbExternal3Range3Setting1.TabIndex = 17
        '
        'cbExternal3Range3Setting0
        '
        cbExternal3Range3Setting0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cbExternal3Range3Setting0.FormattingEnabled = True
        cbExternal3Range3Setting0.Location = New System.Drawing.Point(135, 36)
        cbExternal3Range3Setting0.Name = "cbExternal3Range3Setting0"
        cbExternal3Range3Setting0.Size = New System.Drawing.Size(73, 21)
        cbExternal3Range3Setting0.TabIndex = 16
        '
        'lblExternal3Range3Text1
        '
        lblExternal3Range3Text1.AutoSize = True
        lblExternal3Range3Text1.Location = New System.Drawing.Point(388, 16)
        lblExternal3Range3Text1.Name = "lblExternal3Range3Text1"
        lblExternal3Range3Text1.Size = New System.Drawing.Size(72, 13)
        lblExternal3Range3Text1.TabIndex = 13
        lblExternal3Range3Text1.Text = "ExternalText1"
        '
        'lblExternal3Range3Text0
        '
        lblExternal3Range3Text0.AutoSize = True
        lblExternal3Range3Text0.Location = New System.Drawing.Point(305, 16)
        lblExternal3Range3Text0.Name = "lblExternal3Range3Text0"
        lblExternal3Range3Text0.Size = New System.Drawing.Size(72, 13)
        lblExternal3Range3Text0.TabIndex = 12
        lblExternal3Range3Text0.Text = "ExternalText0"
        '
        'lblExternal3Range3Setting1
        '
        lblExternal3Range3Setting1.AutoSize = True
        lblExternal3Range3Setting1.Location = New System.Drawing.Point(216, 16)
        lblExternal3Range3Setting1.Name = "lblExternal3Range3Setting1"
        lblExternal3Range3Setting1.Size = New System.Drawing.Size(84, 13)
        lblExternal3Range3Setting1.TabIndex = 11
        lblExternal3Range3Setting1.Text = "ExternalSetting1"
        '
        'lblExternal3Range3Setting0
        '
        lblExternal3Range3Setting0.AutoSize = True
        lblExternal3Range3Setting0.Location = New System.Drawing.Point(132, 16)
        lblExternal3Range3Setting0.Name = "lblExternal3Range3Setting0"
        lblExternal3Range3Setting0.Size = New System.Drawing.Size(84, 13)
        lblExternal3Range3Setting0.TabIndex = 10
        lblExternal3Range3Setting0.Text = "ExternalSetting0"
        '
        'txtExternal3Range3Text1
        '
        txtExternal3Range3Text1.Location = New System.Drawing.Point(380, 37)
        txtExternal3Range3Text1.Name = "txtExternal3Range3Text1"
        txtExternal3Range3Text1.Size = New System.Drawing.Size(77, 20)
        txtExternal3Range3Text1.TabIndex = 9
        '
        'txtExternal3Range3Text0
        '
        txtExternal3Range3Text0.Location = New System.Drawing.Point(297, 37)
        txtExternal3Range3Text0.Name = "txtExternal3Range3Text0"
        txtExternal3Range3Text0.Size = New System.Drawing.Size(77, 20)
        txtExternal3Range3Text0.TabIndex = 8
        '
        'GroupBox35
        '
        GroupBox35.Controls.Add(txtExternal3Range2NegTol)
        GroupBox35.Controls.Add(txtExternal3Range2PosTol)
        GroupBox35.Controls.Add(lblExternal3Range2NegTol)
        GroupBox35.Controls.Add(lblExternal3Range2PosTol)
        GroupBox35.Controls.Add(chkExternal3Range2Boolean1)
        GroupBox35.Controls.Add(chkExternal3Range2Boolean0)
        GroupBox35.Controls.Add(cbExternal3Range2Setting1)
        GroupBox35.Controls.Add(cbExternal3Range2Setting0)
        GroupBox35.Controls.Add(lblExternal3Range2Text1)
        GroupBox35.Controls.Add(lblExternal3Range2Text0)
        GroupBox35.Controls.Add(lblExternal3Range2Setting1)
        GroupBox35.Controls.Add(lblExternal3Range2Setting0)
        GroupBox35.Controls.Add(txtExternal3Range2Text1)
        GroupBox35.Controls.Add(txtExternal3Range2Text0)
        GroupBox35.Location = New System.Drawing.Point(13, 87)
        GroupBox35.Name = "GroupBox35"
        GroupBox35.Size = New System.Drawing.Size(648, 68)
        GroupBox35.TabIndex = 7
        GroupBox35.TabStop = False
        GroupBox35.Text = "Range 2"
        '
        'txtExternal3Range2NegTol
        '
        txtExternal3Range2NegTol.Location = New System.Drawing.Point(71, 37)
        txtExternal3Range2NegTol.Name = "txtExternal3Range2NegTol"
        txtExternal3Range2NegTol.Size = New System.Drawing.Size(55, 20)
        txtExternal3Range2NegTol.TabIndex = 23
        '
        'txtExternal3Range2PosTol
        '
        txtExternal3Range2PosTol.Location = New System.Drawing.Point(9, 37)
        txtExternal3Range2PosTol.Name = "txtExternal3Range2PosTol"
        txtExternal3Range2PosTol.Size = New System.Drawing.Size(56, 20)
        txtExternal3Range2PosTol.TabIndex = 22
        '
        'lblExternal3Range2NegTol
        '
        lblExternal3Range2NegTol.AutoSize = True
        lblExternal3Range2NegTol.Location = New System.Drawing.Point(68, 16)
        lblExternal3Range2NegTol.Name = "lblExternal3Range2NegTol"
        lblExternal3Range2NegTol.Size = New System.Drawing.Size(58, 13)
        lblExternal3Range2NegTol.TabIndex = 21
        lblExternal3Range2NegTol.Text = "-Tolerance"
        '
        'lblExternal3Range2PosTol
        '
        lblExternal3Range2PosTol.AutoSize = True
        lblExternal3Range2PosTol.Location = New System.Drawing.Point(6, 16)
        lblExternal3Range2PosTol.Name = "lblExternal3Range2PosTol"
        lblExternal3Range2PosTol.Size = New System.Drawing.Size(61, 13)
        lblExternal3Range2PosTol.TabIndex = 20
        lblExternal3Range2PosTol.Text = "+Tolerance"
        '
        'chkExternal3Range2Boolean1
        '
        chkExternal3Range2Boolean1.AutoSize = True
        chkExternal3Range2Boolean1.Location = New System.Drawing.Point(575, 39)
        chkExternal3Range2Boolean1.Name = "chkExternal3Range2Boolean1"
        chkExternal3Range2Boolean1.Size = New System.Drawing.Size(68, 17)
        chkExternal3Range2Boolean1.TabIndex = 19
        chkExternal3Range2Boolean1.Text = "ExtBool1"
        chkExternal3Range2Boolean1.UseVisualStyleBackColor = True
        '
        'chkExternal3Range2Boolean0
        '
        chkExternal3Range2Boolean0.AutoSize = True
        chkExternal3Range2Boolean0.Location = New System.Drawing.Point(487, 39)
        chkExternal3Range2Boolean0.Name = "chkExternal3Range2Boolean0"
        chkExternal3Range2Boolean0.Size = New System.Drawing.Size(68, 17)
        chkExternal3Range2Boolean0.TabIndex = 18
        chkExternal3Range2Boolean0.Text = "ExtBool0"
        chkExternal3Range2Boolean0.UseVisualStyleBackColor = True
        '
        'cbExternal3Range2Setting1
        '
        cbExternal3Range2Setting1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cbExternal3Range2Setting1.FormattingEnabled = True
        cbExternal3Range2Setting1.Location = New System.Drawing.Point(221, 36)
        cbExternal3Range2Setting1.Name = "cbExternal3Range2Setting1"
        cbExternal3Range2Setting1.Size = New System.Drawing.Size(73, 21)
        cbExternal3Range2Setting1.TabIndex = 17
        '
        'cbExternal3Range2Setting0
        '
        cbExternal3Range2Setting0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cbExternal3Range2Setting0.FormattingEnabled = True
        cbExternal3Range2Setting0.Location = New System.Drawing.Point(135, 36)
        cbExternal3Range2Setting0.Name = "cbExternal3Range2Setting0"
        cbExternal3Range2Setting0.Size = New System.Drawing.Size(73, 21)
        cbExternal3Range2Setting0.TabIndex = 16
        '
        'lblExternal3Range2Text1
        '
        lblExternal3Range2Text1.AutoSize = True
        lblExternal3Range2Text1.Location = New System.Drawing.Point(388, 16)
        lblExternal3Range2Text1.Name = "lblExternal3Range2Text1"
        lblExternal3Range2Text1.Size = New System.Drawing.Size(72, 13)
        lblExternal3Range2Text1.TabIndex = 13
        lblExternal3Range2Text1.Text = "ExternalText1"
        '
        'lblExternal3Range2Text0
        '
        lblExternal3Range2Text0.AutoSize = True
        lblExternal3Range2Text0.Location = New System.Drawing.Point(305, 16)
        lblExternal3Range2Text0.Name = "lblExternal3Range2Text0"
        lblExternal3Range2Text0.Size = New System.Drawing.Size(72, 13)
        lblExternal3Range2Text0.TabIndex = 12
        lblExternal3Range2Text0.Text = "ExternalText0"
        '
        'lblExternal3Range2Setting1
        '
        lblExternal3Range2Setting1.AutoSize = True
        lblExternal3Range2Setting1.Location = New System.Drawing.Point(216, 16)
        lblExternal3Range2Setting1.Name = "lblExternal3Range2Setting1"
        lblExternal3Range2Setting1.Size = New System.Drawing.Size(84, 13)
        lblExternal3Range2Setting1.TabIndex = 11
        lblExternal3Range2Setting1.Text = "ExternalSetting1"
        '
        'lblExternal3Range2Setting0
        '
        lblExternal3Range2Setting0.AutoSize = True
        lblExternal3Range2Setting0.Location = New System.Drawing.Point(132, 16)
        lblExternal3Range2Setting0.Name = "lblExternal3Range2Setting0"
        lblExternal3Range2Setting0.Size = New System.Drawing.Size(84, 13)
        lblExternal3Range2Setting0.TabIndex = 10
        lblExternal3Range2Setting0.Text = "ExternalSetting0"
        '
        'txtExternal3Range2Text1
        '
        txtExternal3Range2Text1.Location = New System.Drawing.Point(380, 37)
        txtExternal3Range2Text1.Name = "txtExternal3Range2Text1"
        txtExternal3Range2Text1.Size = New System.Drawing.Size(77, 20)
        txtExternal3Range2Text1.TabIndex = 9
        '
        'txtExternal3Range2Text0
        '
        txtExternal3Range2Text0.Location = New System.Drawing.Point(297, 37)
        txtExternal3Range2Text0.Name = "txtExternal3Range2Text0"
        txtExternal3Range2Text0.Size = New System.Drawing.Size(77, 20)
        txtExternal3Range2Text0.TabIndex = 8
        '
        'GroupBox36
        '
        GroupBox36.Controls.Add(txtExternal3Range1NegTol)
        GroupBox36.Controls.Add(txtExternal3Range1PosTol)
        GroupBox36.Controls.Add(lblExternal3Range1NegTol)
        GroupBox36.Controls.Add(lblExternal3Range1PosTol)
        GroupBox36.Controls.Add(chkExternal3Range1Boolean1)
        GroupBox36.Controls.Add(chkExternal3Range1Boolean0)
        GroupBox36.Controls.Add(cbExternal3Range1Setting1)
        GroupBox36.Controls.Add(cbExternal3Range1Setting0)
        GroupBox36.Controls.Add(lblExternal3Range1Text1)
        GroupBox36.Controls.Add(lblExternal3Range1Text0)
        GroupBox36.Controls.Add(lblExternal3Range1Setting1)
        GroupBox36.Controls.Add(lblExternal3Range1Setting0)
        GroupBox36.Controls.Add(txtExternal3Range1Text1)
        GroupBox36.Controls.Add(txtExternal3Range1Text0)
        GroupBox36.Location = New System.Drawing.Point(13, 13)
        GroupBox36.Name = "GroupBox36"
        GroupBox36.Size = New System.Drawing.Size(648, 68)
        GroupBox36.TabIndex = 6
        GroupBox36.TabStop = False
        GroupBox36.Text = "Range 1"
        '
        'txtExternal3Range1NegTol
        '
        txtExternal3Range1NegTol.Location = New System.Drawing.Point(71, 37)
        txtExternal3Range1NegTol.Name = "txtExternal3Range1NegTol"
        txtExternal3Range1NegTol.Size = New System.Drawing.Size(55, 20)
        txtExternal3Range1NegTol.TabIndex = 23
        '
        'txtExternal3Range1PosTol
        '
        txtExternal3Range1PosTol.Location = New System.Drawing.Point(9, 37)
        txtExternal3Range1PosTol.Name = "txtExternal3Range1PosTol"
        txtExternal3Range1PosTol.Size = New System.Drawing.Size(56, 20)
        txtExternal3Range1PosTol.TabIndex = 22
        '
        'lblExternal3Range1NegTol
        '
        lblExternal3Range1NegTol.AutoSize = True
        lblExternal3Range1NegTol.Location = New System.Drawing.Point(68, 16)
        lblExternal3Range1NegTol.Name = "lblExternal3Range1NegTol"
        lblExternal3Range1NegTol.Size = New System.Drawing.Size(58, 13)
        lblExternal3Range1NegTol.TabIndex = 21
        lblExternal3Range1NegTol.Text = "-Tolerance"
        '
        'lblExternal3Range1PosTol
        '
        lblExternal3Range1PosTol.AutoSize = True
        lblExternal3Range1PosTol.Location = New System.Drawing.Point(6, 16)
        lblExternal3Range1PosTol.Name = "lblExternal3Range1PosTol"
        lblExternal3Range1PosTol.Size = New System.Drawing.Size(61, 13)
        lblExternal3Range1PosTol.TabIndex = 20
        lblExternal3Range1PosTol.Text = "+Tolerance"
        '
        'chkExternal3Range1Boolean1
        '
        chkExternal3Range1Boolean1.AutoSize = True
        chkExternal3Range1Boolean1.Location = New System.Drawing.Point(575, 38)
        chkExternal3Range1Boolean1.Name = "chkExternal3Range1Boolean1"
        chkExternal3Range1Boolean1.Size = New System.Drawing.Size(68, 17)
        chkExternal3Range1Boolean1.TabIndex = 19
        chkExternal3Range1Boolean1.Text = "ExtBool1"
        chkExternal3Range1Boolean1.UseVisualStyleBackColor = True
        '
        'chkExternal3Range1Boolean0
        '
        chkExternal3Range1Boolean0.AutoSize = True
        chkExternal3Range1Boolean0.Location = New System.Drawing.Point(487, 38)
        chkExternal3Range1Boolean0.Name = "chkExternal3Range1Boolean0"
        chkExternal3Range1Boolean0.Size = New System.Drawing.Size(68, 17)
        chkExternal3Range1Boolean0.TabIndex = 18
        chkExternal3Range1Boolean0.Text = "ExtBool0"
        chkExternal3Range1Boolean0.UseVisualStyleBackColor = True
        '
        'cbExternal3Range1Setting1
        '
        cbExternal3Range1Setting1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cbExternal3Range1Setting1.FormattingEnabled = True
        cbExternal3Range1Setting1.Location = New System.Drawing.Point(221, 36)
        cbExternal3Range1Setting1.Name = "cbExternal3Range1Setting1"
        cbExternal3Range1Setting1.Size = New System.Drawing.Size(73, 21)
        cbExternal3Range1Setting1.TabIndex = 17
        '
        'cbExternal3Range1Setting0
        '
        cbExternal3Range1Setting0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cbExternal3Range1Setting0.FormattingEnabled = True
        cbExternal3Range1Setting0.Location = New System.Drawing.Point(135, 36)
        cbExternal3Range1Setting0.Name = "cbExternal3Range1Setting0"
        cbExternal3Range1Setting0.Size = New System.Drawing.Size(73, 21)
        cbExternal3Range1Setting0.TabIndex = 16
        '
        'lblExternal3Range1Text1
        '
        lblExternal3Range1Text1.AutoSize = True
        lblExternal3Range1Text1.Location = New System.Drawing.Point(388, 16)
        lblExternal3Range1Text1.Name = "lblExternal3Range1Text1"
        lblExternal3Range1Text1.Size = New System.Drawing.Size(72, 13)
        lblExternal3Range1Text1.TabIndex = 13
        lblExternal3Range1Text1.Text = "ExternalText1"
        '
        'lblExternal3Range1Text0
        '
        lblExternal3Range1Text0.AutoSize = True
        lblExternal3Range1Text0.Location = New System.Drawing.Point(305, 16)
        lblExternal3Range1Text0.Name = "lblExternal3Range1Text0"
        lblExternal3Range1Text0.Size = New System.Drawing.Size(72, 13)
        lblExternal3Range1Text0.TabIndex = 12
        lblExternal3Range1Text0.Text = "ExternalText0"
        '
        'lblExternal3Range1Setting1
        '
        lblExternal3Range1Setting1.AutoSize = True
        lblExternal3Range1Setting1.Location = New System.Drawing.Point(216, 16)
        lblExternal3Range1Setting1.Name = "lblExternal3Range1Setting1"
        lblExternal3Range1Setting1.Size = New System.Drawing.Size(84, 13)
        lblExternal3Range1Setting1.TabIndex = 11
        lblExternal3Range1Setting1.Text = "ExternalSetting1"
        '
        'lblExternal3Range1Setting0
        '
        lblExternal3Range1Setting0.AutoSize = True
        lblExternal3Range1Setting0.Location = New System.Drawing.Point(132, 16)
        lblExternal3Range1Setting0.Name = "lblExternal3Range1Setting0"
        lblExternal3Range1Setting0.Size = New System.Drawing.Size(84, 13)
        lblExternal3Range1Setting0.TabIndex = 10
        lblExternal3Range1Setting0.Text = "ExternalSetting0"
        '
        'txtExternal3Range1Text1
        '
        txtExternal3Range1Text1.Location = New System.Drawing.Point(380, 37)
        txtExternal3Range1Text1.Name = "txtExternal3Range1Text1"
        txtExternal3Range1Text1.Size = New System.Drawing.Size(77, 20)
        txtExternal3Range1Text1.TabIndex = 9
        '
        'txtExternal3Range1Text0
        '
        txtExternal3Range1Text0.Location = New System.Drawing.Point(297, 37)
        txtExternal3Range1Text0.Name = "txtExternal3Range1Text0"
        txtExternal3Range1Text0.Size = New System.Drawing.Size(77, 20)
        txtExternal3Range1Text0.TabIndex = 8
        '
        'tpExternal4
        '
        tpExternal4.Controls.Add(GroupBox37)
        tpExternal4.Controls.Add(GroupBox38)
        tpExternal4.Controls.Add(GroupBox39)
        tpExternal4.Controls.Add(GroupBox40)
        tpExternal4.Location = New System.Drawing.Point(4, 22)
        tpExternal4.Name = "tpExternal4"
        tpExternal4.Size = New System.Drawing.Size(709, 343)
        tpExternal4.TabIndex = 5
        tpExternal4.Text = "External4"
        tpExternal4.UseVisualStyleBackColor = True
        '
        'GroupBox37
        '
        GroupBox37.Controls.Add(txtExternal4Range4NegTol)
        GroupBox37.Controls.Add(txtExternal4Range4PosTol)
        GroupBox37.Controls.Add(lblExternal4Range4NegTol)
        GroupBox37.Controls.Add(lblExternal4Range4PosTol)
        GroupBox37.Controls.Add(chkExternal4Range4Boolean1)
        GroupBox37.Controls.Add(chkExternal4Range4Boolean0)
        GroupBox37.Controls.Add(cbExternal4Range4Setting1)
        GroupBox37.Controls.Add(cbExternal4Range4Setting0)
        GroupBox37.Controls.Add(lblExternal4Range4Text1)
        GroupBox37.Controls.Add(lblExternal4Range4Text0)
        GroupBox37.Controls.Add(lblExternal4Range4Setting1)
        GroupBox37.Controls.Add(lblExternal4Range4Setting0)
        GroupBox37.Controls.Add(txtExternal4Range4Text1)
        GroupBox37.Controls.Add(txtExternal4Range4Text0)
        GroupBox37.Location = New System.Drawing.Point(13, 242)
        GroupBox37.Name = "GroupBox37"
        GroupBox37.Size = New System.Drawing.Size(650, 68)
        GroupBox37.TabIndex = 9
        GroupBox37.TabStop = False
        GroupBox37.Text = "Range 4"
        '
        'txtExternal4Range4NegTol
        '
        txtExternal4Range4NegTol.Location = New System.Drawing.Point(71, 37)
        txtExternal4Range4NegTol.Name = "txtExternal4Range4NegTol"
        txtExternal4Range4NegTol.Size = New System.Drawing.Size(55, 20)
        txtExternal4Range4NegTol.TabIndex = 23
        '
        'txtExternal4Range4PosTol
        '
        txtExternal4Range4PosTol.Location = New System.Drawing.Point(9, 37)
        txtExternal4Range4PosTol.Name = "txtExternal4Range4PosTol"
        txtExternal4Range4PosTol.Size = New System.Drawing.Size(56, 20)
        txtExternal4Range4PosTol.TabIndex = 22
        '
        'lblExternal4Range4NegTol
        '
        lblExternal4Range4NegTol.AutoSize = True
        lblExternal4Range4NegTol.Location = New System.Drawing.Point(68, 16)
        lblExternal4Range4NegTol.Name = "lblExternal4Range4NegTol"
        lblExternal4Range4NegTol.Size = New System.Drawing.Size(58, 13)
        lblExternal4Range4NegTol.TabIndex = 21
        lblExternal4Range4NegTol.Text = "-Tolerance"
        '
        'lblExternal4Range4PosTol
        '
        lblExternal4Range4PosTol.AutoSize = True
        lblExternal4Range4PosTol.Location = New System.Drawing.Point(6, 16)
        lblExternal4Range4PosTol.Name = "lblExternal4Range4PosTol"
        lblExternal4Range4PosTol.Size = New System.Drawing.Size(61, 13)
        lblExternal4Range4PosTol.TabIndex = 20
        lblExternal4Range4PosTol.Text = "+Tolerance"
        '
        'chkExternal4Range4Boolean1
        '
        chkExternal4Range4Boolean1.AutoSize = True
        chkExternal4Range4Boolean1.Location = New System.Drawing.Point(575, 38)
        chkExternal4Range4Boolean1.Name = "chkExternal4Range4Boolean1"
        chkExternal4Range4Boolean1.Size = New System.Drawing.Size(68, 17)
        chkExternal4Range4Boolean1.TabIndex = 19
        chkExternal4Range4Boolean1.Text = "ExtBool1"
        chkExternal4Range4Boolean1.UseVisualStyleBackColor = True
        '
        'chkExternal4Range4Boolean0
        '
        chkExternal4Range4Boolean0.AutoSize = True
        chkExternal4Range4Boolean0.Location = New System.Drawing.Point(487, 38)
        chkExternal4Range4Boolean0.Name = "chkExternal4Range4Boolean0"
        chkExternal4Range4Boolean0.Size = New System.Drawing.Size(68, 17)
        chkExternal4Range4Boolean0.TabIndex = 18
        chkExternal4Range4Boolean0.Text = "ExtBool0"
        chkExternal4Range4Boolean0.UseVisualStyleBackColor = True
        '
        'cbExternal4Range4Setting1
        '
        cbExternal4Range4Setting1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cbExternal4Range4Setting1.FormattingEnabled = True
        cbExternal4Range4Setting1.Location = New System.Drawing.Point(221, 36)
        cbExternal4Range4Setting1.Name = "cbExternal4Range4Setting1"
        cbExternal4Range4Setting1.Size = New System.Drawing.Size(73, 21)
        cbExternal4Range4Setting1.TabIndex = 17
        '
        'cbExternal4Range4Setting0
        '
        cbExternal4Range4Setting0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cbExternal4Range4Setting0.FormattingEnabled = True
        cbExternal4Range4Setting0.Location = New System.Drawing.Point(135, 36)
        cbExternal4Range4Setting0.Name = "cbExternal4Range4Setting0"
        cbExternal4Range4Setting0.Size = New System.Drawing.Size(73, 21)
        cbExternal4Range4Setting0.TabIndex = 16
        '
        'lblExternal4Range4Text1
        '
        lblExternal4Range4Text1.AutoSize = True
        lblExternal4Range4Text1.Location = New System.Drawing.Point(388, 16)
        lblExternal4Range4Text1.Name = "lblExternal4Range4Text1"
        lblExternal4Range4Text1.Size = New System.Drawing.Size(72, 13)
        lblExternal4Range4Text1.TabIndex = 13
        lblExternal4Range4Text1.Text = "ExternalText1"
        '
        'lblExternal4Range4Text0
        '
        lblExternal4Range4Text0.AutoSize = True
        lblExternal4Range4Text0.Location = New System.Drawing.Point(305, 16)
        lblExternal4Range4Text0.Name = "lblExternal4Range4Text0"
        lblExternal4Range4Text0.Size = New System.Drawing.Size(72, 13)
        lblExternal4Range4Text0.TabIndex = 12
        lblExternal4Range4Text0.Text = "ExternalText0"
        '
        'lblExternal4Range4Setting1
        '
        lblExternal4Range4Setting1.AutoSize = True
        lblExternal4Range4Setting1.Location = New System.Drawing.Point(216, 16)
        lblExternal4Range4Setting1.Name = "lblExternal4Range4Setting1"
        lblExternal4Range4Setting1.Size = New System.Drawing.Size(84, 13)
        lblExternal4Range4Setting1.TabIndex = 11
        lblExternal4Range4Setting1.Text = "ExternalSetting1"
        '
        'lblExternal4Range4Setting0
        '
        lblExternal4Range4Setting0.AutoSize = True
        lblExternal4Range4Setting0.Location = New System.Drawing.Point(132, 16)
        lblExternal4Range4Setting0.Name = "lblExternal4Range4Setting0"
        lblExternal4Range4Setting0.Size = New System.Drawing.Size(84, 13)
        lblExternal4Range4Setting0.TabIndex = 10
        lblExternal4Range4Setting0.Text = "ExternalSetting0"
        '
        'txtExternal4Range4Text1
        '
        txtExternal4Range4Text1.Location = New System.Drawing.Point(380, 37)
        txtExternal4Range4Text1.Name = "txtExternal4Range4Text1"
        txtExternal4Range4Text1.Size = New System.Drawing.Size(77, 20)
        txtExternal4Range4Text1.TabIndex = 9
        '
        'txtExternal4Range4Text0
        '
        txtExternal4Range4Text0.Location = New System.Drawing.Point(297, 37)
        txtExternal4Range4Text0.Name = "txtExternal4Range4Text0"
        txtExternal4Range4Text0.Size = New System.Drawing.Size(77, 20)
        txtExternal4Range4Text0.TabIndex = 8
        '
        'GroupBox38
        '
        GroupBox38.Controls.Add(txtExternal4Range3NegTol)
        GroupBox38.Controls.Add(txtExternal4Range3PosTol)
        GroupBox38.Controls.Add(lblExternal4Range3NegTol)
        GroupBox38.Controls.Add(lblExternal4Range3PosTol)
        GroupBox38.Controls.Add(chkExternal4Range3Boolean1)
        GroupBox38.Controls.Add(chkExternal4Range3Boolean0)
        GroupBox38.Controls.Add(cbExternal4Range3Setting1)
        GroupBox38.Controls.Add(cbExternal4Range3Setting0)
        GroupBox38.Controls.Add(lblExternal4Range3Text1)
        GroupBox38.Controls.Add(lblExternal4Range3Text0)
        GroupBox38.Controls.Add(lblExternal4Range3Setting1)
        GroupBox38.Controls.Add(lblExternal4Range3Setting0)
        GroupBox38.Controls.Add(txtExternal4Range3Text1)
        GroupBox38.Controls.Add(txtExternal4Range3Text0)
        GroupBox38.Location = New System.Drawing.Point(13, 168)
        GroupBox38.Name = "GroupBox38"
        GroupBox38.Size = New System.Drawing.Size(650, 68)
        GroupBox38.TabIndex = 8
        GroupBox38.TabStop = False
        GroupBox38.Text = "Range 3"
        '
        'txtExternal4Range3NegTol
        '
        txtExternal4Range3NegTol.Location = New System.Drawing.Point(71, 37)
        txtExternal4Range3NegTol.Name = "txtExternal4Range3NegTol"
        txtExternal4Range3NegTol.Size = New System.Drawing.Size(55, 20)
        txtExternal4Range3NegTol.TabIndex = 23
        '
        'txtExternal4Range3PosTol
        '
        txtExternal4Range3PosTol.Location = New System.Drawing.Point(9, 37)
        txtExternal4Range3PosTol.Name = "txtExternal4Range3PosTol"
        txtExternal4Range3PosTol.Size = New System.Drawing.Size(56, 20)
        txtExternal4Range3PosTol.TabIndex = 22
        '
        'lblExternal4Range3NegTol
        '
        lblExternal4Range3NegTol.AutoSize = True
        lblExternal4Range3NegTol.Location = New System.Drawing.Point(68, 16)
        lblExternal4Range3NegTol.Name = "lblExternal4Range3NegTol"
        lblExternal4Range3NegTol.Size = New System.Drawing.Size(58, 13)
        lblExternal4Range3NegTol.TabIndex = 21
        lblExternal4Range3NegTol.Text = "-Tolerance"
        '
        'lblExternal4Range3PosTol
        '
        lblExternal4Range3PosTol.AutoSize = True
        lblExternal4Range3PosTol.Location = New System.Drawing.Point(6, 16)
        lblExternal4Range3PosTol.Name = "lblExternal4Range3PosTol"
        lblExternal4Range3PosTol.Size = New System.Drawing.Size(61, 13)
        lblExternal4Range3PosTol.TabIndex = 20
        lblExternal4Range3PosTol.Text = "+Tolerance"
        '
        'chkExternal4Range3Boolean1
        '
        chkExternal4Range3Boolean1.AutoSize = True
        chkExternal4Range3Boolean1.Location = New System.Drawing.Point(575, 38)
        chkExternal4Range3Boolean1.Name = "chkExternal4Range3Boolean1"
        chkExternal4Range3Boolean1.Size = New System.Drawing.Size(68, 17)
        chkExternal4Range3Boolean1.TabIndex = 19
        chkExternal4Range3Boolean1.Text = "ExtBool1"
        chkExternal4Range3Boolean1.UseVisualStyleBackColor = True
        '
        'chkExternal4Range3Boolean0
        '
        chkExternal4Range3Boolean0.AutoSize = True
        chkExternal4Range3Boolean0.Location = New System.Drawing.Point(487, 38)
        chkExternal4Range3Boolean0.Name = "chkExternal4Range3Boolean0"
        chkExternal4Range3Boolean0.Size = New System.Drawing.Size(68, 17)
        chkExternal4Range3Boolean0.TabIndex = 18
        chkExternal4Range3Boolean0.Text = "ExtBool0"
        chkExternal4Range3Boolean0.UseVisualStyleBackColor = True
        '
        'cbExternal4Range3Setting1
        '
        cbExternal4Range3Setting1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cbExternal4Range3Setting1.FormattingEnabled = True
        cbExternal4Range3Setting1.Location = New System.Drawing.Point(221, 36)
        cbExternal4Range3Setting1.Name = "cbExternal4Range3Setting1"
        cbExternal4Range3Setting1.Size = New System.Drawing.Size(73, 21)
        cbExternal4Range3Setting1.TabIndex = 17
        '
        'cbExternal4Range3Setting0
        '
        cbExternal4Range3Setting0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cbExternal4Range3Setting0.FormattingEnabled = True
        cbExternal4Range3Setting0.Location = New System.Drawing.Point(135, 36)
        cbExternal4Range3Setting0.Name = "cbExternal4Range3Setting0"
        cbExternal4Range3Setting0.Size = New System.Drawing.Size(73, 21)
        cbExternal4Range3Setting0.TabIndex = 16
        '
        'lblExternal4Range3Text1
        '
        lblExternal4Range3Text1.AutoSize = True
        lblExternal4Range3Text1.Location = New System.Drawing.Point(388, 16)
        lblExternal4Range3Text1.Name = "lblExternal4Range3Text1"
        lblExternal4Range3Text1.Size = New System.Drawing.Size(72, 13)
        lblExternal4Range3Text1.TabIndex = 13
        lblExternal4Range3Text1.Text = "ExternalText1"
        '
        'lblExternal4Range3Text0
        '
        lblExternal4Range3Text0.AutoSize = True
        lblExternal4Range3Text0.Location = New System.Drawing.Point(305, 16)
        lblExternal4Range3Text0.Name = "lblExternal4Range3Text0"
        lblExternal4Range3Text0.Size = New System.Drawing.Size(72, 13)
        lblExternal4Range3Text0.TabIndex = 12
        lblExternal4Range3Text0.Text = "ExternalText0"
        '
        'lblExternal4Range3Setting1
        '
        lblExternal4Range3Setting1.AutoSize = True
        lblExternal4Range3Setting1.Location = New System.Drawing.Point(216, 16)
        lblExternal4Range3Setting1.Name = "lblExternal4Range3Setting1"
        lblExternal4Range3Setting1.Size = New System.Drawing.Size(84, 13)
        lblExternal4Range3Setting1.TabIndex = 11
        lblExternal4Range3Setting1.Text = "ExternalSetting1"
        '
        'lblExternal4Range3Setting0
        '
        lblExternal4Range3Setting0.AutoSize = True
        lblExternal4Range3Setting0.Location = New System.Drawing.Point(132, 16)
        lblExternal4Range3Setting0.Name = "lblExternal4Range3Setting0"
        lblExternal4Range3Setting0.Size = New System.Drawing.Size(84, 13)
        lblExternal4Range3Setting0.TabIndex = 10
        lblExternal4Range3Setting0.Text = "ExternalSetting0"
        '
        'txtExternal4Range3Text1
        '
        txtExternal4Range3Text1.Location = New System.Drawing.Point(380, 37)
        txtExternal4Range3Text1.Name = "txtExternal4Range3Text1"
        txtExternal4Range3Text1.Size = New System.Drawing.Size(77, 20)
        txtExternal4Range3Text1.TabIndex = 9
        '
        'txtExternal4Range3Text0
        '
        txtExternal4Range3Text0.Location = New System.Drawing.Point(297, 37)
        txtExternal4Range3Text0.Name = "txtExternal4Range3Text0"
        txtExternal4Range3Text0.Size = New System.Drawing.Size(77, 20)
        txtExternal4Range3Text0.TabIndex = 8
        '
        'GroupBox39
        '
        GroupBox39.Controls.Add(txtExternal4Range2NegTol)
        GroupBox39.Controls.Add(txtExternal4Range2PosTol)
        GroupBox39.Controls.Add(lblExternal4Range2NegTol)
        GroupBox39.Controls.Add(lblExternal4Range2PosTol)
        GroupBox39.Controls.Add(chkExternal4Range2Boolean1)
        GroupBox39.Controls.Add(chkExternal4Range2Boolean0)
        GroupBox39.Controls.Add(cbExternal4Range2Setting1)
        GroupBox39.Controls.Add(cbExternal4Range2Setting0)
        GroupBox39.Controls.Add(lblExternal4Range2Text1)
        GroupBox39.Controls.Add(lblExternal4Range2Text0)
        GroupBox39.Controls.Add(lblExternal4Range2Setting1)
        GroupBox39.Controls.Add(lblExternal4Range2Setting0)
        GroupBox39.Controls.Add(txtExternal4Range2Text1)
        GroupBox39.Controls.Add(txtExternal4Range2Text0)
        GroupBox39.Location = New System.Drawing.Point(13, 87)
        GroupBox39.Name = "GroupBox39"
        GroupBox39.Size = New System.Drawing.Size(650, 68)
        GroupBox39.TabIndex = 7
        GroupBox39.TabStop = False
        GroupBox39.Text = "Range 2"
        '
        'txtExternal4Range2NegTol
        '
        txtExternal4Range2NegTol.Location = New System.Drawing.Point(71, 37)
        txtExternal4Range2NegTol.Name = "txtExternal4Range2NegTol"
        txtExternal4Range2NegTol.Size = New System.Drawing.Size(55, 20)
        txtExternal4Range2NegTol.TabIndex = 23
        '
        'txtExternal4Range2PosTol
        '
        txtExternal4Range2PosTol.Location = New System.Drawing.Point(9, 37)
        txtExternal4Range2PosTol.Name = "txtExternal4Range2PosTol"
        txtExternal4Range2PosTol.Size = New System.Drawing.Size(56, 20)
        txtExternal4Range2PosTol.TabIndex = 22
        '
        'lblExternal4Range2NegTol
        '
        lblExternal4Range2NegTol.AutoSize = True
        lblExternal4Range2NegTol.Location = New System.Drawing.Point(68, 16)
        lblExternal4Range2NegTol.Name = "lblExternal4Range2NegTol"
        lblExternal4Range2NegTol.Size = New System.Drawing.Size(58, 13)
        lblExternal4Range2NegTol.TabIndex = 21
        lblExternal4Range2NegTol.Text = "-Tolerance"
        '
        'lblExternal4Range2PosTol
        '
        lblExternal4Range2PosTol.AutoSize = True
        lblExternal4Range2PosTol.Location = New System.Drawing.Point(6, 16)
        lblExternal4Range2PosTol.Name = "lblExternal4Range2PosTol"
        lblExternal4Range2PosTol.Size = New System.Drawing.Size(61, 13)
        lblExternal4Range2PosTol.TabIndex = 20
        lblExternal4Range2PosTol.Text = "+Tolerance"
        '
        'chkExternal4Range2Boolean1
        '
        chkExternal4Range2Boolean1.AutoSize = True
        chkExternal4Range2Boolean1.Location = New System.Drawing.Point(575, 40)
        chkExternal4Range2Boolean1.Name = "chkExternal4Range2Boolean1"
        chkExternal4Range2Boolean1.Size = New System.Drawing.Size(68, 17)
        chkExternal4Range2Boolean1.TabIndex = 19
        chkExternal4Range2Boolean1.Text = "ExtBool1"
        chkExternal4Range2Boolean1.UseVisualStyleBackColor = True
        '
        'chkExternal4Range2Boolean0
        '
        chkExternal4Range2Boolean0.AutoSize = True
        chkExternal4Range2Boolean0.Location = New System.Drawing.Point(487, 40)
        chkExternal4Range2Boolean0.Name = "chkExternal4Range2Boolean0"
        chkExternal4Range2Boolean0.Size = New System.Drawing.Size(68, 17)
        chkExternal4Range2Boolean0.TabIndex = 18
        chkExternal4Range2Boolean0.Text = "ExtBool0"
        chkExternal4Range2Boolean0.UseVisualStyleBackColor = True
        '
        'cbExternal4Range2Setting1
        '
        cbExternal4Range2Setting1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cbExternal4Range2Setting1.FormattingEnabled = True
        cbExternal4Range2Setting1.Location = New System.Drawing.Point(221, 36)
        cbExternal4Range2Setting1.Name = "cbExternal4Range2Setting1"
        cbExternal4Range2Setting1.Size = New System.Drawing.Size(73, 21)
        cbExternal4Range2Setting1.TabIndex = 17
        '
        'cbExternal4Range2Setting0
        '
        cbExternal4Range2Setting0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cbExternal4Range2Setting0.FormattingEnabled = True
        cbExternal4Range2Setting0.Location = New System.Drawing.Point(135, 36)
        cbExternal4Range2Setting0.Name = "cbExternal4Range2Setting0"
        cbExternal4Range2Setting0.Size = New System.Drawing.Size(73, 21)
        cbExternal4Range2Setting0.TabIndex = 16
        '
        'lblExternal4Range2Text1
        '
        lblExternal4Range2Text1.AutoSize = True
        lblExternal4Range2Text1.Location = New System.Drawing.Point(388, 16)
        lblExternal4Range2Text1.Name = "lblExternal4Range2Text1"
        lblExternal4Range2Text1.Size = New System.Drawing.Size(72, 13)
        lblExternal4Range2Text1.TabIndex = 13
        lblExternal4Range2Text1.Text = "ExternalText1"
        '
        'lblExternal4Range2Text0
        '
        lblExternal4Range2Text0.AutoSize = True
        lblExternal4Range2Text0.Location = New System.Drawing.Point(305, 16)
        lblExternal4Range2Text0.Name = "lblExternal4Range2Text0"
        lblExternal4Range2Text0.Size = New System.Drawing.Size(72, 13)
        lblExternal4Range2Text0.TabIndex = 12
        lblExternal4Range2Text0.Text = "ExternalText0"
        '
        'lblExternal4Range2Setting1
        '
        lblExternal4Range2Setting1.AutoSize = True
        lblExternal4Range2Setting1.Location = New System.Drawing.Point(216, 16)
        lblExternal4Range2Setting1.Name = "lblExternal4Range2Setting1"
        lblExternal4Range2Setting1.Size = New System.Drawing.Size(84, 13)
        lblExternal4Range2Setting1.TabIndex = 11
        lblExternal4Range2Setting1.Text = "ExternalSetting1"
        '
        'lblExternal4Range2Setting0
        '
        lblExternal4Range2Setting0.AutoSize = True
        lblExternal4Range2Setting0.Location = New System.Drawing.Point(132, 16)
        lblExternal4Range2Setting0.Name = "lblExternal4Range2Setting0"
        lblExternal4Range2Setting0.Size = New System.Drawing.Size(84, 13)
        lblExternal4Range2Setting0.TabIndex = 10
        lblExternal4Range2Setting0.Text = "ExternalSetting0"
        '
        'txtExternal4Range2Text1
        '
        txtExternal4Range2Text1.Location = New System.Drawing.Point(380, 37)
        txtExternal4Range2Text1.Name = "txtExternal4Range2Text1"
        txtExternal4Range2Text1.Size = New System.Drawing.Size(77, 20)
        txtExternal4Range2Text1.TabIndex = 9
        '
        'txtExternal4Range2Text0
        '
        txtExternal4Range2Text0.Location = New System.Drawing.Point(297, 37)
        txtExternal4Range2Text0.Name = "txtExternal4Range2Text0"
        txtExternal4Range2Text0.Size = New System.Drawing.Size(77, 20)
        txtExternal4Range2Text0.TabIndex = 8
        '
        'GroupBox40
        '
        GroupBox40.Controls.Add(txtExternal4Range1NegTol)
        GroupBox40.Controls.Add(txtExternal4Range1PosTol)
        GroupBox40.Controls.Add(lblExternal4Range1NegTol)
        GroupBox40.Controls.Add(lblExternal4Range1PosTol)
        GroupBox40.Controls.Add(chkExternal4Range1Boolean1)
        GroupBox40.Controls.Add(chkExternal4Range1Boolean0)
        GroupBox40.Controls.Add(cbExternal4Range1Setting1)
        GroupBox40.Controls.Add(cbExternal4Range1Setting0)
        GroupBox40.Controls.Add(lblExternal4Range1Text1)
        GroupBox40.Controls.Add(lblExternal4Range1Text0)
        GroupBox40.Controls.Add(lblExternal4Range1Setting1)
        GroupBox40.Controls.Add(lblExternal4Range1Setting0)
        GroupBox40.Controls.Add(txtExternal4Range1Text1)
        GroupBox40.Controls.Add(txtExternal4Range1Text0)
        GroupBox40.Location = New System.Drawing.Point(13, 13)
        GroupBox40.Name = "GroupBox40"
        GroupBox40.Size = New System.Drawing.Size(650, 68)
        GroupBox40.TabIndex = 6
        GroupBox40.TabStop = False
        GroupBox40.Text = "Range 1"
        '
        'txtExternal4Range1NegTol
        '
        txtExternal4Range1NegTol.Location = New System.Drawing.Point(71, 37)
        txtExternal4Range1NegTol.Name = "txtExternal4Range1NegTol"
        txtExternal4Range1NegTol.Size = New System.Drawing.Size(55, 20)
        txtExternal4Range1NegTol.TabIndex = 23
        '
        'txtExternal4Range1PosTol
        '
        txtExternal4Range1PosTol.Location = New System.Drawing.Point(9, 37)
        txtExternal4Range1PosTol.Name = "txtExternal4Range1PosTol"
        txtExternal4Range1PosTol.Size = New System.Drawing.Size(56, 20)
        txtExternal4Range1PosTol.TabIndex = 22
        '
        'lblExternal4Range1NegTol
        '
        lblExternal4Range1NegTol.AutoSize = True
        lblExternal4Range1NegTol.Location = New System.Drawing.Point(68, 16)
        lblExternal4Range1NegTol.Name = "lblExternal4Range1NegTol"
        lblExternal4Range1NegTol.Size = New System.Drawing.Size(58, 13)
        lblExternal4Range1NegTol.TabIndex = 21
        lblExternal4Range1NegTol.Text = "-Tolerance"
        '
        'lblExternal4Range1PosTol
        '
        lblExternal4Range1PosTol.AutoSize = True
        lblExternal4Range1PosTol.Location = New System.Drawing.Point(6, 16)
        lblExternal4Range1PosTol.Name = "lblExternal4Range1PosTol"
        lblExternal4Range1PosTol.Size = New System.Drawing.Size(61, 13)
    End Sub
End Class
