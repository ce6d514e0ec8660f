Partial Class FormSignature
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Me.cboExternal2CompSelection3.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2CompSelection3.TabIndex = 145
        Me.cboExternal2CompSelection3.Visible = False
        Me.chkExternal2CompBoolean1.Location = New System.Drawing.Point(184, 41)
        Me.chkExternal2CompBoolean1.Name = "chkExternal2CompBoolean1"
        Me.chkExternal2CompBoolean1.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal2CompBoolean1.TabIndex = 163
        Me.chkExternal2CompBoolean1.Visible = False
        Me.lblExternal2CompSelection3.Location = New System.Drawing.Point(6, 131)
        Me.lblExternal2CompSelection3.Name = "lblExternal2CompSelection3"
        Me.lblExternal2CompSelection3.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2CompSelection3.TabIndex = 146
        Me.lblExternal2CompSelection3.Visible = False
        Me.txtExternal2CompText5.Location = New System.Drawing.Point(108, 231)
        Me.txtExternal2CompText5.Name = "txtExternal2CompText5"
        Me.txtExternal2CompText5.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2CompText5.TabIndex = 162
        Me.txtExternal2CompText5.Visible = False
        Me.cboExternal2CompSelection4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2CompSelection4.Location = New System.Drawing.Point(6, 189)
        Me.cboExternal2CompSelection4.Name = "cboExternal2CompSelection4"
        Me.cboExternal2CompSelection4.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2CompSelection4.TabIndex = 147
        Me.cboExternal2CompSelection4.Visible = False
        Me.chkExternal2CompBoolean0.Location = New System.Drawing.Point(184, 15)
        Me.chkExternal2CompBoolean0.Name = "chkExternal2CompBoolean0"
        Me.chkExternal2CompBoolean0.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal2CompBoolean0.TabIndex = 138
        Me.chkExternal2CompBoolean0.Visible = False
        Me.lblExternal2CompSelection4.Location = New System.Drawing.Point(6, 172)
        Me.lblExternal2CompSelection4.Name = "lblExternal2CompSelection4"
        Me.lblExternal2CompSelection4.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2CompSelection4.TabIndex = 148
        Me.lblExternal2CompSelection4.Visible = False
        Me.lblExternal2CompText5.AutoSize = True
        Me.lblExternal2CompText5.Location = New System.Drawing.Point(108, 213)
        Me.lblExternal2CompText5.Name = "lblExternal2CompText5"
        Me.lblExternal2CompText5.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2CompText5.TabIndex = 161
        Me.lblExternal2CompText5.Visible = False
        Me.cboExternal2CompSelection5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2CompSelection5.Location = New System.Drawing.Point(6, 230)
        Me.cboExternal2CompSelection5.Name = "cboExternal2CompSelection5"
        Me.cboExternal2CompSelection5.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2CompSelection5.TabIndex = 149
        Me.cboExternal2CompSelection5.Visible = False
        Me.txtExternal2CompText4.Location = New System.Drawing.Point(108, 190)
        Me.txtExternal2CompText4.Name = "txtExternal2CompText4"
        Me.txtExternal2CompText4.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2CompText4.TabIndex = 160
        Me.txtExternal2CompText4.Visible = False
        Me.lblExternal2CompSelection5.Location = New System.Drawing.Point(6, 213)
        Me.lblExternal2CompSelection5.Name = "lblExternal2CompSelection5"
        Me.lblExternal2CompSelection5.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2CompSelection5.TabIndex = 150
        Me.lblExternal2CompSelection5.Visible = False
        Me.lblExternal2CompText4.AutoSize = True
        Me.lblExternal2CompText4.Location = New System.Drawing.Point(108, 172)
        Me.lblExternal2CompText4.Name = "lblExternal2CompText4"
        Me.lblExternal2CompText4.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2CompText4.TabIndex = 159
        Me.lblExternal2CompText4.Visible = False
        Me.lblExternal2CompText0.AutoSize = True
        Me.lblExternal2CompText0.Location = New System.Drawing.Point(108, 8)
        Me.lblExternal2CompText0.Name = "lblExternal2CompText0"
        Me.lblExternal2CompText0.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2CompText0.TabIndex = 151
        Me.lblExternal2CompText0.Visible = False
        Me.txtExternal2CompText3.Location = New System.Drawing.Point(108, 149)
        Me.txtExternal2CompText3.Name = "txtExternal2CompText3"
        Me.txtExternal2CompText3.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2CompText3.TabIndex = 158
        Me.txtExternal2CompText3.Visible = False
        Me.txtExternal2CompText0.Location = New System.Drawing.Point(108, 26)
        Me.txtExternal2CompText0.Name = "txtExternal2CompText0"
        Me.txtExternal2CompText0.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2CompText0.TabIndex = 152
        Me.txtExternal2CompText0.Visible = False
        Me.lblExternal2CompText3.AutoSize = True
        Me.lblExternal2CompText3.Location = New System.Drawing.Point(108, 131)
        Me.lblExternal2CompText3.Name = "lblExternal2CompText3"
        Me.lblExternal2CompText3.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2CompText3.TabIndex = 157
        Me.lblExternal2CompText3.Visible = False
        Me.lblExternal2CompText1.AutoSize = True
        Me.lblExternal2CompText1.Location = New System.Drawing.Point(108, 49)
        Me.lblExternal2CompText1.Name = "lblExternal2CompText1"
        Me.lblExternal2CompText1.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2CompText1.TabIndex = 153
        Me.lblExternal2CompText1.Visible = False
        Me.txtExternal2CompText2.Location = New System.Drawing.Point(108, 108)
        Me.txtExternal2CompText2.Name = "txtExternal2CompText2"
        Me.txtExternal2CompText2.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2CompText2.TabIndex = 156
        Me.txtExternal2CompText2.Visible = False
        Me.txtExternal2CompText1.Location = New System.Drawing.Point(108, 67)
        Me.txtExternal2CompText1.Name = "txtExternal2CompText1"
        Me.txtExternal2CompText1.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2CompText1.TabIndex = 154
        Me.txtExternal2CompText1.Visible = False
        Me.lblExternal2CompText2.AutoSize = True
        Me.lblExternal2CompText2.Location = New System.Drawing.Point(108, 90)
        Me.lblExternal2CompText2.Name = "lblExternal2CompText2"
        Me.lblExternal2CompText2.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2CompText2.TabIndex = 155
        Me.lblExternal2CompText2.Visible = False
        '
        'tpPin
        '
        Me.tpPin.Controls.Add(Me.lblExternal2PinSelection0)
        Me.tpPin.Controls.Add(Me.btnExternal2SetPin)
        Me.tpPin.Controls.Add(Me.cboExternal2PinSelection1)
        Me.tpPin.Controls.Add(Me.btnExternal2FromPin)
        Me.tpPin.Controls.Add(Me.lblExternal2PinSelection1)
        Me.tpPin.Controls.Add(Me.chkExternal2PinBoolean5)
        Me.tpPin.Controls.Add(Me.cboExternal2PinSelection2)
        Me.tpPin.Controls.Add(Me.chkExternal2PinBoolean4)
        Me.tpPin.Controls.Add(Me.cboExternal2PinSelection0)
        Me.tpPin.Controls.Add(Me.chkExternal2PinBoolean3)
        Me.tpPin.Controls.Add(Me.lblExternal2PinSelection2)
        Me.tpPin.Controls.Add(Me.chkExternal2PinBoolean2)
        Me.tpPin.Controls.Add(Me.cboExternal2PinSelection3)
        Me.tpPin.Controls.Add(Me.chkExternal2PinBoolean1)
        Me.tpPin.Controls.Add(Me.lblExternal2PinSelection3)
        Me.tpPin.Controls.Add(Me.txtExternal2PinText5)
        Me.tpPin.Controls.Add(Me.cboExternal2PinSelection4)
        Me.tpPin.Controls.Add(Me.chkExternal2PinBoolean0)
        Me.tpPin.Controls.Add(Me.lblExternal2PinSelection4)
        Me.tpPin.Controls.Add(Me.lblExternal2PinText5)
        Me.tpPin.Controls.Add(Me.cboExternal2PinSelection5)
        Me.tpPin.Controls.Add(Me.txtExternal2PinText4)
        Me.tpPin.Controls.Add(Me.lblExternal2PinSelection5)
        Me.tpPin.Controls.Add(Me.lblExternal2PinText4)
        Me.tpPin.Controls.Add(Me.lblExternal2PinText0)
        Me.tpPin.Controls.Add(Me.txtExternal2PinText3)
        Me.tpPin.Controls.Add(Me.txtExternal2PinText0)
        Me.tpPin.Controls.Add(Me.lblExternal2PinText3)
        Me.tpPin.Controls.Add(Me.lblExternal2PinText1)
        Me.tpPin.Controls.Add(Me.txtExternal2PinText2)
        Me.tpPin.Controls.Add(Me.txtExternal2PinText1)
        Me.tpPin.Controls.Add(Me.lblExternal2PinText2)
        Me.tpPin.Location = New System.Drawing.Point(4, 22)
        Me.tpPin.Name = "tpPin"
        Me.tpPin.Size = New System.Drawing.Size(266, 256)
        Me.tpPin.TabIndex = 2
        Me.tpPin.Text = "Pin"
        Me.tpPin.UseVisualStyleBackColor = True
        '
        'lblExternal2PinSelection0
        '
        Me.lblExternal2PinSelection0.Location = New System.Drawing.Point(3, 6)
        Me.lblExternal2PinSelection0.Name = "lblExternal2PinSelection0"
        Me.lblExternal2PinSelection0.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2PinSelection0.TabIndex = 111
        Me.lblExternal2PinSelection0.Visible = False
        '
        'btnExternal2SetPin
        '
        Me.btnExternal2SetPin.Location = New System.Drawing.Point(178, 198)
        Me.btnExternal2SetPin.Name = "btnExternal2SetPin"
        Me.btnExternal2SetPin.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal2SetPin.TabIndex = 137
        Me.btnExternal2SetPin.Text = "&Set Pin"
        Me.btnExternal2SetPin.UseVisualStyleBackColor = True
        Me.btnExternal2SetPin.Visible = False
        '
        'cboExternal2PinSelection1
        '
        Me.cboExternal2PinSelection1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2PinSelection1.Location = New System.Drawing.Point(3, 64)
        Me.cboExternal2PinSelection1.Name = "cboExternal2PinSelection1"
        Me.cboExternal2PinSelection1.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2PinSelection1.TabIndex = 107
        Me.cboExternal2PinSelection1.Visible = False
        '
        'btnExternal2FromPin
        '
        Me.btnExternal2FromPin.Location = New System.Drawing.Point(178, 165)
        Me.btnExternal2FromPin.Name = "btnExternal2FromPin"
        Me.btnExternal2FromPin.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal2FromPin.TabIndex = 136
        Me.btnExternal2FromPin.Text = "&From Pin"
        Me.btnExternal2FromPin.UseVisualStyleBackColor = True
        Me.btnExternal2FromPin.Visible = False
        '
        'lblExternal2PinSelection1
        '
        Me.lblExternal2PinSelection1.Location = New System.Drawing.Point(3, 47)
        Me.lblExternal2PinSelection1.Name = "lblExternal2PinSelection1"
        Me.lblExternal2PinSelection1.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2PinSelection1.TabIndex = 109
        Me.lblExternal2PinSelection1.Visible = False
        '
        'chkExternal2PinBoolean5
        '
        Me.chkExternal2PinBoolean5.Location = New System.Drawing.Point(181, 136)
        Me.chkExternal2PinBoolean5.Name = "chkExternal2PinBoolean5"
        Me.chkExternal2PinBoolean5.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal2PinBoolean5.TabIndex = 135
        Me.chkExternal2PinBoolean5.Visible = False
        '
        'cboExternal2PinSelection2
        '
        Me.cboExternal2PinSelection2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2PinSelection2.Location = New System.Drawing.Point(3, 105)
        Me.cboExternal2PinSelection2.Name = "cboExternal2PinSelection2"
        Me.cboExternal2PinSelection2.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2PinSelection2.TabIndex = 108
        Me.cboExternal2PinSelection2.Visible = False
        '
        'chkExternal2PinBoolean4
        '
        Me.chkExternal2PinBoolean4.Location = New System.Drawing.Point(181, 114)
        Me.chkExternal2PinBoolean4.Name = "chkExternal2PinBoolean4"
        Me.chkExternal2PinBoolean4.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal2PinBoolean4.TabIndex = 134
        Me.chkExternal2PinBoolean4.Visible = False
        '
        'cboExternal2PinSelection0
        '
        Me.cboExternal2PinSelection0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2PinSelection0.Location = New System.Drawing.Point(3, 23)
        Me.cboExternal2PinSelection0.Name = "cboExternal2PinSelection0"
        Me.cboExternal2PinSelection0.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2PinSelection0.TabIndex = 110
        Me.cboExternal2PinSelection0.Visible = False
        '
        'chkExternal2PinBoolean3
        '
        Me.chkExternal2PinBoolean3.Location = New System.Drawing.Point(181, 91)
        Me.chkExternal2PinBoolean3.Name = "chkExternal2PinBoolean3"
        Me.chkExternal2PinBoolean3.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal2PinBoolean3.TabIndex = 133
        Me.chkExternal2PinBoolean3.Visible = False
        '
        'lblExternal2PinSelection2
        '
        Me.lblExternal2PinSelection2.Location = New System.Drawing.Point(3, 88)
        Me.lblExternal2PinSelection2.Name = "lblExternal2PinSelection2"
        Me.lblExternal2PinSelection2.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2PinSelection2.TabIndex = 112
        Me.lblExternal2PinSelection2.Visible = False
        '
        'chkExternal2PinBoolean2
        '
        Me.chkExternal2PinBoolean2.Location = New System.Drawing.Point(181, 65)
        Me.chkExternal2PinBoolean2.Name = "chkExternal2PinBoolean2"
        Me.chkExternal2PinBoolean2.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal2PinBoolean2.TabIndex = 132
        Me.chkExternal2PinBoolean2.Visible = False
        '
        'cboExternal2PinSelection3
        '
        Me.cboExternal2PinSelection3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2PinSelection3.Location = New System.Drawing.Point(3, 146)
        Me.cboExternal2PinSelection3.Name = "cboExternal2PinSelection3"
        Me.cboExternal2PinSelection3.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2PinSelection3.TabIndex = 113
        Me.cboExternal2PinSelection3.Visible = False
        '
        'chkExternal2PinBoolean1
        '
        Me.chkExternal2PinBoolean1.Location = New System.Drawing.Point(181, 39)
        Me.chkExternal2PinBoolean1.Name = "chkExternal2PinBoolean1"
        Me.chkExternal2PinBoolean1.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal2PinBoolean1.TabIndex = 131
        Me.chkExternal2PinBoolean1.Visible = False
        '
        'lblExternal2PinSelection3
        '
        Me.lblExternal2PinSelection3.Location = New System.Drawing.Point(3, 129)
        Me.lblExternal2PinSelection3.Name = "lblExternal2PinSelection3"
        Me.lblExternal2PinSelection3.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2PinSelection3.TabIndex = 114
        Me.lblExternal2PinSelection3.Visible = False
        '
        'txtExternal2PinText5
        '
        Me.txtExternal2PinText5.Location = New System.Drawing.Point(105, 229)
        Me.txtExternal2PinText5.Name = "txtExternal2PinText5"
        Me.txtExternal2PinText5.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2PinText5.TabIndex = 130
        Me.txtExternal2PinText5.Visible = False
        '
        'cboExternal2PinSelection4
        '
        Me.cboExternal2PinSelection4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2PinSelection4.Location = New System.Drawing.Point(3, 187)
        Me.cboExternal2PinSelection4.Name = "cboExternal2PinSelection4"
        Me.cboExternal2PinSelection4.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2PinSelection4.TabIndex = 115
        Me.cboExternal2PinSelection4.Visible = False
        '
        'chkExternal2PinBoolean0
        '
        Me.chkExternal2PinBoolean0.Location = New System.Drawing.Point(181, 13)
        Me.chkExternal2PinBoolean0.Name = "chkExternal2PinBoolean0"
        Me.chkExternal2PinBoolean0.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal2PinBoolean0.TabIndex = 106
        Me.chkExternal2PinBoolean0.Visible = False
        '
        'lblExternal2PinSelection4
        '
        Me.lblExternal2PinSelection4.Location = New System.Drawing.Point(3, 170)
        Me.lblExternal2PinSelection4.Name = "lblExternal2PinSelection4"
        Me.lblExternal2PinSelection4.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2PinSelection4.TabIndex = 116
        Me.lblExternal2PinSelection4.Visible = False
        '
        'lblExternal2PinText5
        '
        Me.lblExternal2PinText5.AutoSize = True
        Me.lblExternal2PinText5.Location = New System.Drawing.Point(105, 211)
        Me.lblExternal2PinText5.Name = "lblExternal2PinText5"
        Me.lblExternal2PinText5.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2PinText5.TabIndex = 129
        Me.lblExternal2PinText5.Visible = False
        '
        'cboExternal2PinSelection5
        '
        Me.cboExternal2PinSelection5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2PinSelection5.Location = New System.Drawing.Point(3, 228)
        Me.cboExternal2PinSelection5.Name = "cboExternal2PinSelection5"
        Me.cboExternal2PinSelection5.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2PinSelection5.TabIndex = 117
        Me.cboExternal2PinSelection5.Visible = False
        '
        'txtExternal2PinText4
        '
        Me.txtExternal2PinText4.Location = New System.Drawing.Point(105, 188)
        Me.txtExternal2PinText4.Name = "txtExternal2PinText4"
        Me.txtExternal2PinText4.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2PinText4.TabIndex = 128
        Me.txtExternal2PinText4.Visible = False
        '
        'lblExternal2PinSelection5
        '
        Me.lblExternal2PinSelection5.Location = New System.Drawing.Point(3, 211)
        Me.lblExternal2PinSelection5.Name = "lblExternal2PinSelection5"
        Me.lblExternal2PinSelection5.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2PinSelection5.TabIndex = 118
        Me.lblExternal2PinSelection5.Visible = False
        '
        'lblExternal2PinText4
        '
        Me.lblExternal2PinText4.AutoSize = True
        Me.lblExternal2PinText4.Location = New System.Drawing.Point(105, 170)
        Me.lblExternal2PinText4.Name = "lblExternal2PinText4"
        Me.lblExternal2PinText4.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2PinText4.TabIndex = 127
        Me.lblExternal2PinText4.Visible = False
        '
        'lblExternal2PinText0
        '
        Me.lblExternal2PinText0.AutoSize = True
        Me.lblExternal2PinText0.Location = New System.Drawing.Point(105, 6)
        Me.lblExternal2PinText0.Name = "lblExternal2PinText0"
        Me.lblExternal2PinText0.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2PinText0.TabIndex = 119
        Me.lblExternal2PinText0.Visible = False
        '
        'txtExternal2PinText3
        '
        Me.txtExternal2PinText3.Location = New System.Drawing.Point(105, 147)
        Me.txtExternal2PinText3.Name = "txtExternal2PinText3"
        Me.txtExternal2PinText3.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2PinText3.TabIndex = 126
        Me.txtExternal2PinText3.Visible = False
        '
        'txtExternal2PinText0
        '
        Me.txtExternal2PinText0.Location = New System.Drawing.Point(105, 24)
        Me.txtExternal2PinText0.Name = "txtExternal2PinText0"
        Me.txtExternal2PinText0.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2PinText0.TabIndex = 120
        Me.txtExternal2PinText0.Visible = False
        '
        'lblExternal2PinText3
        '
        Me.lblExternal2PinText3.AutoSize = True
        Me.lblExternal2PinText3.Location = New System.Drawing.Point(105, 129)
        Me.lblExternal2PinText3.Name = "lblExternal2PinText3"
        Me.lblExternal2PinText3.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2PinText3.TabIndex = 125
        Me.lblExternal2PinText3.Visible = False
        '
        'lblExternal2PinText1
        '
        Me.lblExternal2PinText1.AutoSize = True
        Me.lblExternal2PinText1.Location = New System.Drawing.Point(105, 47)
        Me.lblExternal2PinText1.Name = "lblExternal2PinText1"
        Me.lblExternal2PinText1.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2PinText1.TabIndex = 121
        Me.lblExternal2PinText1.Visible = False
        '
        'txtExternal2PinText2
        '
        Me.txtExternal2PinText2.Location = New System.Drawing.Point(105, 106)
        Me.txtExternal2PinText2.Name = "txtExternal2PinText2"
        Me.txtExternal2PinText2.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2PinText2.TabIndex = 124
        Me.txtExternal2PinText2.Visible = False
        '
        'txtExternal2PinText1
        '
        Me.txtExternal2PinText1.Location = New System.Drawing.Point(105, 65)
        Me.txtExternal2PinText1.Name = "txtExternal2PinText1"
        Me.txtExternal2PinText1.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2PinText1.TabIndex = 122
        Me.txtExternal2PinText1.Visible = False
        '
        'lblExternal2PinText2
        '
        Me.lblExternal2PinText2.AutoSize = True
        Me.lblExternal2PinText2.Location = New System.Drawing.Point(105, 88)
        Me.lblExternal2PinText2.Name = "lblExternal2PinText2"
        Me.lblExternal2PinText2.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2PinText2.TabIndex = 123
        Me.lblExternal2PinText2.Visible = False
        '
        'tpRange
        '
        Me.tpRange.Controls.Add(Me.btnExternal2SetRange)
        Me.tpRange.Controls.Add(Me.lblExternal2Selection0)
        Me.tpRange.Controls.Add(Me.btnExternal2FromRange)
        Me.tpRange.Controls.Add(Me.cboExternal2Selection1)
        Me.tpRange.Controls.Add(Me.lblExternal2Selection1)
        Me.tpRange.Controls.Add(Me.cboExternal2Selection2)
        Me.tpRange.Controls.Add(Me.cboExternal2Selection0)
        Me.tpRange.Controls.Add(Me.lblExternal2Selection2)
        Me.tpRange.Controls.Add(Me.cboExternal2Selection3)
        Me.tpRange.Controls.Add(Me.lblExternal2Selection3)
        Me.tpRange.Controls.Add(Me.cboExternal2Selection4)
        Me.tpRange.Controls.Add(Me.lblExternal2Selection4)
        Me.tpRange.Controls.Add(Me.cboExternal2Selection5)
        Me.tpRange.Controls.Add(Me.chkExternal2Boolean5)
        Me.tpRange.Controls.Add(Me.lblExternal2Selection5)
        Me.tpRange.Controls.Add(Me.chkExternal2Boolean4)
        Me.tpRange.Controls.Add(Me.lblExternal2Text0)
        Me.tpRange.Controls.Add(Me.chkExternal2Boolean3)
        Me.tpRange.Controls.Add(Me.txtExternal2Text0)
        Me.tpRange.Controls.Add(Me.chkExternal2Boolean2)
        Me.tpRange.Controls.Add(Me.lblExternal2Text1)
        Me.tpRange.Controls.Add(Me.chkExternal2Boolean1)
        Me.tpRange.Controls.Add(Me.txtExternal2Text1)
        Me.tpRange.Controls.Add(Me.txtExternal2Text5)
        Me.tpRange.Controls.Add(Me.lblExternal2Text2)
        Me.tpRange.Controls.Add(Me.chkExternal2Boolean0)
        Me.tpRange.Controls.Add(Me.txtExternal2Text2)
        Me.tpRange.Controls.Add(Me.lblExternal2Text5)
        Me.tpRange.Controls.Add(Me.lblExternal2Text3)
        Me.tpRange.Controls.Add(Me.txtExternal2Text4)
        Me.tpRange.Controls.Add(Me.txtExternal2Text3)
        Me.tpRange.Controls.Add(Me.lblExternal2Text4)
        Me.tpRange.Location = New System.Drawing.Point(4, 22)
        Me.tpRange.Name = "tpRange"
        Me.tpRange.Size = New System.Drawing.Size(266, 256)
        Me.tpRange.TabIndex = 3
        Me.tpRange.Text = "Range"
        Me.tpRange.UseVisualStyleBackColor = True
        '
        'btnExternal2SetRange
        '
        Me.btnExternal2SetRange.Location = New System.Drawing.Point(181, 204)
        Me.btnExternal2SetRange.Name = "btnExternal2SetRange"
        Me.btnExternal2SetRange.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal2SetRange.TabIndex = 114
        Me.btnExternal2SetRange.Text = "&Set Range"
        Me.btnExternal2SetRange.UseVisualStyleBackColor = True
        Me.btnExternal2SetRange.Visible = False
        '
        'lblExternal2Selection0
        '
        Me.lblExternal2Selection0.Location = New System.Drawing.Point(3, 11)
        Me.lblExternal2Selection0.Name = "lblExternal2Selection0"
        Me.lblExternal2Selection0.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2Selection0.TabIndex = 69
        Me.lblExternal2Selection0.Visible = False
        '
        'btnExternal2FromRange
        '
        Me.btnExternal2FromRange.Location = New System.Drawing.Point(181, 175)
        Me.btnExternal2FromRange.Name = "btnExternal2FromRange"
        Me.btnExternal2FromRange.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal2FromRange.TabIndex = 113
        Me.btnExternal2FromRange.Text = "&From Range"
        Me.btnExternal2FromRange.UseVisualStyleBackColor = True
        Me.btnExternal2FromRange.Visible = False
        '
        'cboExternal2Selection1
        '
        Me.cboExternal2Selection1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2Selection1.Location = New System.Drawing.Point(3, 69)
        Me.cboExternal2Selection1.Name = "cboExternal2Selection1"
        Me.cboExternal2Selection1.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2Selection1.TabIndex = 65
        Me.cboExternal2Selection1.Visible = False
        '
        'lblExternal2Selection1
        '
        Me.lblExternal2Selection1.Location = New System.Drawing.Point(3, 52)
        Me.lblExternal2Selection1.Name = "lblExternal2Selection1"
        Me.lblExternal2Selection1.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2Selection1.TabIndex = 67
        Me.lblExternal2Selection1.Visible = False
        '
        'cboExternal2Selection2
        '
        Me.cboExternal2Selection2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2Selection2.Location = New System.Drawing.Point(3, 110)
        Me.cboExternal2Selection2.Name = "cboExternal2Selection2"
        Me.cboExternal2Selection2.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2Selection2.TabIndex = 66
        Me.cboExternal2Selection2.Visible = False
        '
        'cboExternal2Selection0
        '
        Me.cboExternal2Selection0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2Selection0.Location = New System.Drawing.Point(3, 28)
        Me.cboExternal2Selection0.Name = "cboExternal2Selection0"
        Me.cboExternal2Selection0.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2Selection0.TabIndex = 68
        Me.cboExternal2Selection0.Visible = False
        '
        'lblExternal2Selection2
        '
        Me.lblExternal2Selection2.Location = New System.Drawing.Point(3, 93)
        Me.lblExternal2Selection2.Name = "lblExternal2Selection2"
        Me.lblExternal2Selection2.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2Selection2.TabIndex = 70
        Me.lblExternal2Selection2.Visible = False
        '
        'cboExternal2Selection3
        '
        Me.cboExternal2Selection3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2Selection3.Location = New System.Drawing.Point(3, 151)
        Me.cboExternal2Selection3.Name = "cboExternal2Selection3"
        Me.cboExternal2Selection3.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2Selection3.TabIndex = 71
        Me.cboExternal2Selection3.Visible = False
        '
        'lblExternal2Selection3
        '
        Me.lblExternal2Selection3.Location = New System.Drawing.Point(3, 134)
        Me.lblExternal2Selection3.Name = "lblExternal2Selection3"
        Me.lblExternal2Selection3.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2Selection3.TabIndex = 72
        Me.lblExternal2Selection3.Visible = False
        '
        'cboExternal2Selection4
        '
        Me.cboExternal2Selection4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2Selection4.Location = New System.Drawing.Point(3, 192)
        Me.cboExternal2Selection4.Name = "cboExternal2Selection4"
        Me.cboExternal2Selection4.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2Selection4.TabIndex = 73
        Me.cboExternal2Selection4.Visible = False
        '
        'lblExternal2Selection4
        '
        Me.lblExternal2Selection4.Location = New System.Drawing.Point(3, 175)
        Me.lblExternal2Selection4.Name = "lblExternal2Selection4"
        Me.lblExternal2Selection4.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2Selection4.TabIndex = 74
        Me.lblExternal2Selection4.Visible = False
        '
        'cboExternal2Selection5
        '
        Me.cboExternal2Selection5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2Selection5.Location = New System.Drawing.Point(3, 233)
        Me.cboExternal2Selection5.Name = "cboExternal2Selection5"
        Me.cboExternal2Selection5.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2Selection5.TabIndex = 75
        Me.cboExternal2Selection5.Visible = False
        '
        'chkExternal2Boolean5
        '
        Me.chkExternal2Boolean5.Location = New System.Drawing.Point(181, 149)
        Me.chkExternal2Boolean5.Name = "chkExternal2Boolean5"
        Me.chkExternal2Boolean5.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal2Boolean5.TabIndex = 94
        Me.chkExternal2Boolean5.Visible = False
        '
        'lblExternal2Selection5
        '
        Me.lblExternal2Selection5.Location = New System.Drawing.Point(3, 216)
        Me.lblExternal2Selection5.Name = "lblExternal2Selection5"
        Me.lblExternal2Selection5.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2Selection5.TabIndex = 76
        Me.lblExternal2Selection5.Visible = False
        '
        'chkExternal2Boolean4
        '
        Me.chkExternal2Boolean4.Location = New System.Drawing.Point(181, 125)
        Me.chkExternal2Boolean4.Name = "chkExternal2Boolean4"
        Me.chkExternal2Boolean4.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal2Boolean4.TabIndex = 93
        Me.chkExternal2Boolean4.Visible = False
        '
        'lblExternal2Text0
        '
        Me.lblExternal2Text0.AutoSize = True
        Me.lblExternal2Text0.Location = New System.Drawing.Point(105, 11)
        Me.lblExternal2Text0.Name = "lblExternal2Text0"
        Me.lblExternal2Text0.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2Text0.TabIndex = 77
        Me.lblExternal2Text0.Visible = False
        '
        'chkExternal2Boolean3
        '
        Me.chkExternal2Boolean3.Location = New System.Drawing.Point(181, 101)
        Me.chkExternal2Boolean3.Name = "chkExternal2Boolean3"
        Me.chkExternal2Boolean3.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal2Boolean3.TabIndex = 92
        Me.chkExternal2Boolean3.Visible = False
        '
        'txtExternal2Text0
        '
        Me.txtExternal2Text0.Location = New System.Drawing.Point(105, 29)
        Me.txtExternal2Text0.Name = "txtExternal2Text0"
        Me.txtExternal2Text0.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2Text0.TabIndex = 78
        Me.txtExternal2Text0.Visible = False
        '
        'chkExternal2Boolean2
        '
        Me.chkExternal2Boolean2.Location = New System.Drawing.Point(181, 75)
        Me.chkExternal2Boolean2.Name = "chkExternal2Boolean2"
        Me.chkExternal2Boolean2.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal2Boolean2.TabIndex = 91
        Me.chkExternal2Boolean2.Visible = False
        '
        'lblExternal2Text1
        '
        Me.lblExternal2Text1.AutoSize = True
        Me.lblExternal2Text1.Location = New System.Drawing.Point(105, 52)
        Me.lblExternal2Text1.Name = "lblExternal2Text1"
        Me.lblExternal2Text1.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2Text1.TabIndex = 79
        Me.lblExternal2Text1.Visible = False
        '
        'chkExternal2Boolean1
        '
        Me.chkExternal2Boolean1.Location = New System.Drawing.Point(181, 49)
        Me.chkExternal2Boolean1.Name = "chkExternal2Boolean1"
        Me.chkExternal2Boolean1.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal2Boolean1.TabIndex = 90
        Me.chkExternal2Boolean1.Visible = False
        '
        'txtExternal2Text1
        '
        Me.txtExternal2Text1.Location = New System.Drawing.Point(105, 70)
        Me.txtExternal2Text1.Name = "txtExternal2Text1"
        Me.txtExternal2Text1.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2Text1.TabIndex = 80
        Me.txtExternal2Text1.Visible = False
        '
        'txtExternal2Text5
        '
        Me.txtExternal2Text5.Location = New System.Drawing.Point(105, 234)
        Me.txtExternal2Text5.Name = "txtExternal2Text5"
        Me.txtExternal2Text5.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2Text5.TabIndex = 88
        Me.txtExternal2Text5.Visible = False
        '
        'lblExternal2Text2
        '
        Me.lblExternal2Text2.AutoSize = True
        Me.lblExternal2Text2.Location = New System.Drawing.Point(105, 93)
        Me.lblExternal2Text2.Name = "lblExternal2Text2"
        Me.lblExternal2Text2.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2Text2.TabIndex = 81
        Me.lblExternal2Text2.Visible = False
        '
        'chkExternal2Boolean0
        '
        Me.chkExternal2Boolean0.Location = New System.Drawing.Point(181, 23)
        Me.chkExternal2Boolean0.Name = "chkExternal2Boolean0"
        Me.chkExternal2Boolean0.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal2Boolean0.TabIndex = 60
        Me.chkExternal2Boolean0.Visible = False
        '
        'txtExternal2Text2
        '
        Me.txtExternal2Text2.Location = New System.Drawing.Point(105, 111)
        Me.txtExternal2Text2.Name = "txtExternal2Text2"
        Me.txtExternal2Text2.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2Text2.TabIndex = 82
        Me.txtExternal2Text2.Visible = False
        '
        'lblExternal2Text5
        '
        Me.lblExternal2Text5.AutoSize = True
        Me.lblExternal2Text5.Location = New System.Drawing.Point(105, 216)
        Me.lblExternal2Text5.Name = "lblExternal2Text5"
        Me.lblExternal2Text5.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2Text5.TabIndex = 87
        Me.lblExternal2Text5.Visible = False
        '
        'lblExternal2Text3
        '
        Me.lblExternal2Text3.AutoSize = True
        Me.lblExternal2Text3.Location = New System.Drawing.Point(105, 134)
        Me.lblExternal2Text3.Name = "lblExternal2Text3"
        Me.lblExternal2Text3.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2Text3.TabIndex = 83
        Me.lblExternal2Text3.Visible = False
        '
        'txtExternal2Text4
        '
        Me.txtExternal2Text4.Location = New System.Drawing.Point(105, 193)
        Me.txtExternal2Text4.Name = "txtExternal2Text4"
        Me.txtExternal2Text4.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2Text4.TabIndex = 86
        Me.txtExternal2Text4.Visible = False
        '
        'txtExternal2Text3
        '
        Me.txtExternal2Text3.Location = New System.Drawing.Point(105, 152)
        Me.txtExternal2Text3.Name = "txtExternal2Text3"
        Me.txtExternal2Text3.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2Text3.TabIndex = 84
        Me.txtExternal2Text3.Visible = False
        '
        'lblExternal2Text4
        '
        Me.lblExternal2Text4.AutoSize = True
        Me.lblExternal2Text4.Location = New System.Drawing.Point(105, 175)
        Me.lblExternal2Text4.Name = "lblExternal2Text4"
        Me.lblExternal2Text4.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2Text4.TabIndex = 85
        Me.lblExternal2Text4.Visible = False
        '
        'btnExternal2HoldImage
        '
        Me.btnExternal2HoldImage.Location = New System.Drawing.Point(285, 236)
        Me.btnExternal2HoldImage.Name = "btnExternal2HoldImage"
        Me.btnExternal2HoldImage.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal2HoldImage.TabIndex = 112
        Me.btnExternal2HoldImage.Text = "Hold Image"
        Me.btnExternal2HoldImage.UseVisualStyleBackColor = True
        Me.btnExternal2HoldImage.Visible = False
        '
        'btnExternal2HoldWave
        '
        Me.btnExternal2HoldWave.Location = New System.Drawing.Point(285, 207)
        Me.btnExternal2HoldWave.Name = "btnExternal2HoldWave"
        Me.btnExternal2HoldWave.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal2HoldWave.TabIndex = 111
        Me.btnExternal2HoldWave.Text = "Hold Wave"
        Me.btnExternal2HoldWave.UseVisualStyleBackColor = True
        Me.btnExternal2HoldWave.Visible = False
        '
        'btnExternal2HoldReading
        '
        Me.btnExternal2HoldReading.Location = New System.Drawing.Point(285, 178)
        Me.btnExternal2HoldReading.Name = "btnExternal2HoldReading"
        Me.btnExternal2HoldReading.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal2HoldReading.TabIndex = 110
        Me.btnExternal2HoldReading.Text = "Hold Reading"
        Me.btnExternal2HoldReading.UseVisualStyleBackColor = True
        Me.btnExternal2HoldReading.Visible = False
        '
        'chkExternal2ImageRT
        '
        Me.chkExternal2ImageRT.AutoSize = True
        Me.chkExternal2ImageRT.Location = New System.Drawing.Point(285, 155)
        Me.chkExternal2ImageRT.Name = "chkExternal2ImageRT"
        Me.chkExternal2ImageRT.Size = New System.Drawing.Size(73, 17)
        Me.chkExternal2ImageRT.TabIndex = 109
        Me.chkExternal2ImageRT.Text = "Image RT"
        Me.chkExternal2ImageRT.UseVisualStyleBackColor = True
        Me.chkExternal2ImageRT.Visible = False
        '
        'chkExternal2WaveRT
        '
        Me.chkExternal2WaveRT.AutoSize = True
        Me.chkExternal2WaveRT.Location = New System.Drawing.Point(285, 131)
        Me.chkExternal2WaveRT.Name = "chkExternal2WaveRT"
        Me.chkExternal2WaveRT.Size = New System.Drawing.Size(73, 17)
        Me.chkExternal2WaveRT.TabIndex = 108
        Me.chkExternal2WaveRT.Text = "Wave RT"
        Me.chkExternal2WaveRT.UseVisualStyleBackColor = True
        Me.chkExternal2WaveRT.Visible = False
        '
        'chkExternal2ReadingRT
        '
        Me.chkExternal2ReadingRT.AutoSize = True
        Me.chkExternal2ReadingRT.Location = New System.Drawing.Point(285, 107)
        Me.chkExternal2ReadingRT.Name = "chkExternal2ReadingRT"
        Me.chkExternal2ReadingRT.Size = New System.Drawing.Size(84, 17)
        Me.chkExternal2ReadingRT.TabIndex = 107
        Me.chkExternal2ReadingRT.Text = "Reading RT"
        Me.chkExternal2ReadingRT.UseVisualStyleBackColor = True
        Me.chkExternal2ReadingRT.Visible = False
        '
        'btnExternal2GetImage
        '
        Me.btnExternal2GetImage.Location = New System.Drawing.Point(285, 77)
        Me.btnExternal2GetImage.Name = "btnExternal2GetImage"
        Me.btnExternal2GetImage.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal2GetImage.TabIndex = 106
        Me.btnExternal2GetImage.Text = "Get Image"
        Me.btnExternal2GetImage.UseVisualStyleBackColor = True
        Me.btnExternal2GetImage.Visible = False
        '
        'btnExternal2GetWave
        '
        Me.btnExternal2GetWave.Location = New System.Drawing.Point(285, 48)
        Me.btnExternal2GetWave.Name = "btnExternal2GetWave"
        Me.btnExternal2GetWave.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal2GetWave.TabIndex = 105
        Me.btnExternal2GetWave.Text = "Get Wave"
        Me.btnExternal2GetWave.UseVisualStyleBackColor = True
        Me.btnExternal2GetWave.Visible = False
        '
        'btnExternal2GetReading
        '
        Me.btnExternal2GetReading.Location = New System.Drawing.Point(285, 19)
        Me.btnExternal2GetReading.Name = "btnExternal2GetReading"
        Me.btnExternal2GetReading.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal2GetReading.TabIndex = 104
        Me.btnExternal2GetReading.Text = "Get Reading"
        Me.btnExternal2GetReading.UseVisualStyleBackColor = True
        Me.btnExternal2GetReading.Visible = False
        '
        'txtExternal2
        '
        Me.txtExternal2.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExternal2.ForeColor = System.Drawing.Color.Blue
        Me.txtExternal2.Location = New System.Drawing.Point(520, 183)
        Me.txtExternal2.Name = "txtExternal2"
        Me.txtExternal2.ReadOnly = True
        Me.txtExternal2.Size = New System.Drawing.Size(122, 35)
        Me.txtExternal2.TabIndex = 67
        Me.txtExternal2.Visible = False
        '
        'TabExternal3
        '
        Me.TabExternal3.Controls.Add(Me.lblExternal3HoldReading)
        Me.TabExternal3.Controls.Add(Me.lblExternal3Reading)
        Me.TabExternal3.Controls.Add(Me.txtExternal3Hold)
        Me.TabExternal3.Controls.Add(Me.panelExternal3)
        Me.TabExternal3.Controls.Add(Me.gbExternal3)
        Me.TabExternal3.Controls.Add(Me.txtExternal3)
        Me.TabExternal3.Location = New System.Drawing.Point(4, 22)
        Me.TabExternal3.Name = "TabExternal3"
        Me.TabExternal3.Size = New System.Drawing.Size(880, 555)
        Me.TabExternal3.TabIndex = 14
        Me.TabExternal3.UseVisualStyleBackColor = True
        '
        'lblExternal3HoldReading
        '
        Me.lblExternal3HoldReading.AutoSize = True
        Me.lblExternal3HoldReading.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExternal3HoldReading.Location = New System.Drawing.Point(410, 235)
        Me.lblExternal3HoldReading.Name = "lblExternal3HoldReading"
        Me.lblExternal3HoldReading.Size = New System.Drawing.Size(110, 20)
        Me.lblExternal3HoldReading.TabIndex = 73
        Me.lblExternal3HoldReading.Text = "Hold Reading:"
        '
        'lblExternal3Reading
        '
        Me.lblExternal3Reading.AutoSize = True
        Me.lblExternal3Reading.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExternal3Reading.Location = New System.Drawing.Point(447, 187)
        Me.lblExternal3Reading.Name = "lblExternal3Reading"
        Me.lblExternal3Reading.Size = New System.Drawing.Size(73, 20)
        Me.lblExternal3Reading.TabIndex = 72
        Me.lblExternal3Reading.Text = "Reading:"
        '
        'txtExternal3Hold
        '
        Me.txtExternal3Hold.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExternal3Hold.ForeColor = System.Drawing.Color.Green
        Me.txtExternal3Hold.Location = New System.Drawing.Point(526, 235)
        Me.txtExternal3Hold.Name = "txtExternal3Hold"
        Me.txtExternal3Hold.ReadOnly = True
        Me.txtExternal3Hold.Size = New System.Drawing.Size(124, 35)
        Me.txtExternal3Hold.TabIndex = 71
        Me.txtExternal3Hold.Visible = False
        '
        'panelExternal3
        '
        Me.panelExternal3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelExternal3.Controls.Add(Me.pbExternal3)
        Me.panelExternal3.Location = New System.Drawing.Point(413, 11)
        Me.panelExternal3.Name = "panelExternal3"
        Me.panelExternal3.Size = New System.Drawing.Size(154, 106)
        Me.panelExternal3.TabIndex = 69
        Me.panelExternal3.Visible = False
        '
        'pbExternal3
        '
        Me.pbExternal3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbExternal3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbExternal3.Location = New System.Drawing.Point(0, 0)
        Me.pbExternal3.Name = "pbExternal3"
        Me.pbExternal3.Size = New System.Drawing.Size(150, 102)
        Me.pbExternal3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbExternal3.TabIndex = 2
        Me.pbExternal3.TabStop = False
        '
        'gbExternal3
        '
        Me.gbExternal3.Controls.Add(Me.TabControl3)
        Me.gbExternal3.Controls.Add(Me.btnExternal3HoldImage)
        Me.gbExternal3.Controls.Add(Me.btnExternal3HoldWave)
        Me.gbExternal3.Controls.Add(Me.btnExternal3HoldReading)
        Me.gbExternal3.Controls.Add(Me.chkExternal3ImageRT)
        Me.gbExternal3.Controls.Add(Me.chkExternal3WaveRT)
        Me.gbExternal3.Controls.Add(Me.chkExternal3ReadingRT)
        Me.gbExternal3.Controls.Add(Me.btnExternal3GetImage)
        Me.gbExternal3.Controls.Add(Me.btnExternal3GetWave)
        Me.gbExternal3.Controls.Add(Me.btnExternal3GetReading)
        Me.gbExternal3.Location = New System.Drawing.Point(3, 1)
        Me.gbExternal3.Name = "gbExternal3"
        Me.gbExternal3.Size = New System.Drawing.Size(379, 291)
        Me.gbExternal3.TabIndex = 68
        Me.gbExternal3.TabStop = False
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.tpE3Sequence)
        Me.TabControl3.Controls.Add(Me.tpE3Component)
        Me.TabControl3.Controls.Add(Me.tpE3Pin)
        Me.TabControl3.Controls.Add(Me.tpE3Range)
        Me.TabControl3.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl3.Location = New System.Drawing.Point(6, 12)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(275, 279)
        Me.TabControl3.TabIndex = 202
        '
        'tpE3Sequence
        '
        Me.tpE3Sequence.Controls.Add(Me.cboExternal3SequenceSelection0)
        Me.tpE3Sequence.Controls.Add(Me.cboExternal3SequenceSelection1)
        Me.tpE3Sequence.Controls.Add(Me.lblExternal3SequenceSelection1)
        Me.tpE3Sequence.Controls.Add(Me.cboExternal3SequenceSelection2)
        Me.tpE3Sequence.Controls.Add(Me.lblExternal3SequenceSelection0)
        Me.tpE3Sequence.Controls.Add(Me.lblExternal3SequenceSelection2)
        Me.tpE3Sequence.Controls.Add(Me.cboExternal3SequenceSelection3)
        Me.tpE3Sequence.Controls.Add(Me.lblExternal3SequenceSelection3)
        Me.tpE3Sequence.Controls.Add(Me.cboExternal3SequenceSelection4)
        Me.tpE3Sequence.Controls.Add(Me.lblExternal3SequenceSelection4)
        Me.tpE3Sequence.Controls.Add(Me.cboExternal3SequenceSelection5)
        Me.tpE3Sequence.Controls.Add(Me.lblExternal3SequenceSelection5)
        Me.tpE3Sequence.Controls.Add(Me.lblExternal3SequenceText0)
        Me.tpE3Sequence.Controls.Add(Me.txtExternal3SequenceText0)
        Me.tpE3Sequence.Controls.Add(Me.lblExternal3SequenceText1)
        Me.tpE3Sequence.Controls.Add(Me.txtExternal3SequenceText1)
        Me.tpE3Sequence.Controls.Add(Me.lblExternal3SequenceText2)
        Me.tpE3Sequence.Controls.Add(Me.txtExternal3SequenceText2)
        Me.tpE3Sequence.Controls.Add(Me.lblExternal3SequenceText3)
        Me.tpE3Sequence.Controls.Add(Me.txtExternal3SequenceText3)
        Me.tpE3Sequence.Controls.Add(Me.lblExternal3SequenceText4)
        Me.tpE3Sequence.Controls.Add(Me.txtExternal3SequenceText4)
        Me.tpE3Sequence.Controls.Add(Me.lblExternal3SequenceText5)
        Me.tpE3Sequence.Controls.Add(Me.chkExternal3SequenceBoolean0)
        Me.tpE3Sequence.Controls.Add(Me.txtExternal3SequenceText5)
        Me.tpE3Sequence.Controls.Add(Me.chkExternal3SequenceBoolean1)
        Me.tpE3Sequence.Controls.Add(Me.chkExternal3SequenceBoolean2)
        Me.tpE3Sequence.Controls.Add(Me.chkExternal3SequenceBoolean3)
        Me.tpE3Sequence.Controls.Add(Me.chkExternal3SequenceBoolean4)
        Me.tpE3Sequence.Controls.Add(Me.chkExternal3SequenceBoolean5)
        Me.tpE3Sequence.Controls.Add(Me.btnExternal3FromSequence)
        Me.tpE3Sequence.Controls.Add(Me.btnExternal3SetSequence)
        Me.tpE3Sequence.Location = New System.Drawing.Point(4, 22)
        Me.tpE3Sequence.Name = "tpE3Sequence"
        Me.tpE3Sequence.Padding = New System.Windows.Forms.Padding(3)
        Me.tpE3Sequence.Size = New System.Drawing.Size(267, 253)
        Me.tpE3Sequence.TabIndex = 0
        Me.tpE3Sequence.Text = "Sequence"
        Me.tpE3Sequence.UseVisualStyleBackColor = True
        '
        'cboExternal3SequenceSelection0
        '
        Me.cboExternal3SequenceSelection0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3SequenceSelection0.Location = New System.Drawing.Point(9, 24)
        Me.cboExternal3SequenceSelection0.Name = "cboExternal3SequenceSelection0"
        Me.cboExternal3SequenceSelection0.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3SequenceSelection0.TabIndex = 110
        Me.cboExternal3SequenceSelection0.Visible = False
        '
        'cboExternal3SequenceSelection1
        '
        Me.cboExternal3SequenceSelection1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3SequenceSelection1.Location = New System.Drawing.Point(9, 65)
        Me.cboExternal3SequenceSelection1.Name = "cboExternal3SequenceSelection1"
        Me.cboExternal3SequenceSelection1.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3SequenceSelection1.TabIndex = 107
        Me.cboExternal3SequenceSelection1.Visible = False
        '
        'lblExternal3SequenceSelection1
        '
        Me.lblExternal3SequenceSelection1.Location = New System.Drawing.Point(9, 48)
        Me.lblExternal3SequenceSelection1.Name = "lblExternal3SequenceSelection1"
        Me.lblExternal3SequenceSelection1.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3SequenceSelection1.TabIndex = 109
        Me.lblExternal3SequenceSelection1.Visible = False
        '
        'cboExternal3SequenceSelection2
        '
        Me.cboExternal3SequenceSelection2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    End Sub
End Class
