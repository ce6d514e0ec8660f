Partial Class FormSignature
    Inherits System.Windows.Forms.Form
    
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart8()
        Me.btnExternal4FromPin.Location = New System.Drawing.Point(178, 164)
        Me.btnExternal4FromPin.Name = "btnExternal4FromPin"
        Me.btnExternal4FromPin.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal4FromPin.TabIndex = 200
        Me.btnExternal4FromPin.Text = "&From Pin"
        Me.btnExternal4FromPin.UseVisualStyleBackColor = True
        Me.btnExternal4FromPin.Visible = False
        '
        'lblExternal4PinSelection1
        '
        Me.lblExternal4PinSelection1.Location = New System.Drawing.Point(3, 46)
        Me.lblExternal4PinSelection1.Name = "lblExternal4PinSelection1"
        Me.lblExternal4PinSelection1.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4PinSelection1.TabIndex = 173
        Me.lblExternal4PinSelection1.Visible = False
        '
        'chkExternal4PinBoolean5
        '
        Me.chkExternal4PinBoolean5.Location = New System.Drawing.Point(181, 135)
        Me.chkExternal4PinBoolean5.Name = "chkExternal4PinBoolean5"
        Me.chkExternal4PinBoolean5.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4PinBoolean5.TabIndex = 199
        Me.chkExternal4PinBoolean5.Visible = False
        '
        'cboExternal4PinSelection2
        '
        Me.cboExternal4PinSelection2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4PinSelection2.Location = New System.Drawing.Point(3, 104)
        Me.cboExternal4PinSelection2.Name = "cboExternal4PinSelection2"
        Me.cboExternal4PinSelection2.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4PinSelection2.TabIndex = 172
        Me.cboExternal4PinSelection2.Visible = False
        '
        'chkExternal4PinBoolean4
        '
        Me.chkExternal4PinBoolean4.Location = New System.Drawing.Point(181, 113)
        Me.chkExternal4PinBoolean4.Name = "chkExternal4PinBoolean4"
        Me.chkExternal4PinBoolean4.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4PinBoolean4.TabIndex = 198
        Me.chkExternal4PinBoolean4.Visible = False
        '
        'cboExternal4PinSelection0
        '
        Me.cboExternal4PinSelection0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4PinSelection0.Location = New System.Drawing.Point(3, 22)
        Me.cboExternal4PinSelection0.Name = "cboExternal4PinSelection0"
        Me.cboExternal4PinSelection0.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4PinSelection0.TabIndex = 174
        Me.cboExternal4PinSelection0.Visible = False
        '
        'chkExternal4PinBoolean3
        '
        Me.chkExternal4PinBoolean3.Location = New System.Drawing.Point(181, 90)
        Me.chkExternal4PinBoolean3.Name = "chkExternal4PinBoolean3"
        Me.chkExternal4PinBoolean3.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4PinBoolean3.TabIndex = 197
        Me.chkExternal4PinBoolean3.Visible = False
        '
        'lblExternal4PinSelection2
        '
        Me.lblExternal4PinSelection2.Location = New System.Drawing.Point(3, 87)
        Me.lblExternal4PinSelection2.Name = "lblExternal4PinSelection2"
        Me.lblExternal4PinSelection2.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4PinSelection2.TabIndex = 176
        Me.lblExternal4PinSelection2.Visible = False
        '
        'chkExternal4PinBoolean2
        '
        Me.chkExternal4PinBoolean2.Location = New System.Drawing.Point(181, 64)
        Me.chkExternal4PinBoolean2.Name = "chkExternal4PinBoolean2"
        Me.chkExternal4PinBoolean2.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4PinBoolean2.TabIndex = 196
        Me.chkExternal4PinBoolean2.Visible = False
        '
        'cboExternal4PinSelection3
        '
        Me.cboExternal4PinSelection3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4PinSelection3.Location = New System.Drawing.Point(3, 145)
        Me.cboExternal4PinSelection3.Name = "cboExternal4PinSelection3"
        Me.cboExternal4PinSelection3.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4PinSelection3.TabIndex = 177
        Me.cboExternal4PinSelection3.Visible = False
        '
        'chkExternal4PinBoolean1
        '
        Me.chkExternal4PinBoolean1.Location = New System.Drawing.Point(181, 38)
        Me.chkExternal4PinBoolean1.Name = "chkExternal4PinBoolean1"
        Me.chkExternal4PinBoolean1.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4PinBoolean1.TabIndex = 195
        Me.chkExternal4PinBoolean1.Visible = False
        '
        'lblExternal4PinSelection3
        '
        Me.lblExternal4PinSelection3.Location = New System.Drawing.Point(3, 128)
        Me.lblExternal4PinSelection3.Name = "lblExternal4PinSelection3"
        Me.lblExternal4PinSelection3.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4PinSelection3.TabIndex = 178
        Me.lblExternal4PinSelection3.Visible = False
        '
        'txtExternal4PinText5
        '
        Me.txtExternal4PinText5.Location = New System.Drawing.Point(105, 228)
        Me.txtExternal4PinText5.Name = "txtExternal4PinText5"
        Me.txtExternal4PinText5.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4PinText5.TabIndex = 194
        Me.txtExternal4PinText5.Visible = False
        '
        'cboExternal4PinSelection4
        '
        Me.cboExternal4PinSelection4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4PinSelection4.Location = New System.Drawing.Point(3, 186)
        Me.cboExternal4PinSelection4.Name = "cboExternal4PinSelection4"
        Me.cboExternal4PinSelection4.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4PinSelection4.TabIndex = 179
        Me.cboExternal4PinSelection4.Visible = False
        '
        'chkExternal4PinBoolean0
        '
        Me.chkExternal4PinBoolean0.Location = New System.Drawing.Point(181, 12)
        Me.chkExternal4PinBoolean0.Name = "chkExternal4PinBoolean0"
        Me.chkExternal4PinBoolean0.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4PinBoolean0.TabIndex = 170
        Me.chkExternal4PinBoolean0.Visible = False
        '
        'lblExternal4PinSelection4
        '
        Me.lblExternal4PinSelection4.Location = New System.Drawing.Point(3, 169)
        Me.lblExternal4PinSelection4.Name = "lblExternal4PinSelection4"
        Me.lblExternal4PinSelection4.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4PinSelection4.TabIndex = 180
        Me.lblExternal4PinSelection4.Visible = False
        '
        'lblExternal4PinText5
        '
        Me.lblExternal4PinText5.AutoSize = True
        Me.lblExternal4PinText5.Location = New System.Drawing.Point(105, 210)
        Me.lblExternal4PinText5.Name = "lblExternal4PinText5"
        Me.lblExternal4PinText5.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4PinText5.TabIndex = 193
        Me.lblExternal4PinText5.Visible = False
        '
        'cboExternal4PinSelection5
        '
        Me.cboExternal4PinSelection5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4PinSelection5.Location = New System.Drawing.Point(3, 227)
        Me.cboExternal4PinSelection5.Name = "cboExternal4PinSelection5"
        Me.cboExternal4PinSelection5.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4PinSelection5.TabIndex = 181
        Me.cboExternal4PinSelection5.Visible = False
        '
        'txtExternal4PinText4
        '
        Me.txtExternal4PinText4.Location = New System.Drawing.Point(105, 187)
        Me.txtExternal4PinText4.Name = "txtExternal4PinText4"
        Me.txtExternal4PinText4.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4PinText4.TabIndex = 192
        Me.txtExternal4PinText4.Visible = False
        '
        'lblExternal4PinSelection5
        '
        Me.lblExternal4PinSelection5.Location = New System.Drawing.Point(3, 210)
        Me.lblExternal4PinSelection5.Name = "lblExternal4PinSelection5"
        Me.lblExternal4PinSelection5.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4PinSelection5.TabIndex = 182
        Me.lblExternal4PinSelection5.Visible = False
        '
        'lblExternal4PinText4
        '
        Me.lblExternal4PinText4.AutoSize = True
        Me.lblExternal4PinText4.Location = New System.Drawing.Point(105, 169)
        Me.lblExternal4PinText4.Name = "lblExternal4PinText4"
        Me.lblExternal4PinText4.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4PinText4.TabIndex = 191
        Me.lblExternal4PinText4.Visible = False
        '
        'lblExternal4PinText0
        '
        Me.lblExternal4PinText0.AutoSize = True
        Me.lblExternal4PinText0.Location = New System.Drawing.Point(105, 5)
        Me.lblExternal4PinText0.Name = "lblExternal4PinText0"
        Me.lblExternal4PinText0.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4PinText0.TabIndex = 183
        Me.lblExternal4PinText0.Visible = False
        '
        'txtExternal4PinText3
        '
        Me.txtExternal4PinText3.Location = New System.Drawing.Point(105, 146)
        Me.txtExternal4PinText3.Name = "txtExternal4PinText3"
        Me.txtExternal4PinText3.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4PinText3.TabIndex = 190
        Me.txtExternal4PinText3.Visible = False
        '
        'txtExternal4PinText0
        '
        Me.txtExternal4PinText0.Location = New System.Drawing.Point(105, 23)
        Me.txtExternal4PinText0.Name = "txtExternal4PinText0"
        Me.txtExternal4PinText0.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4PinText0.TabIndex = 184
        Me.txtExternal4PinText0.Visible = False
        '
        'lblExternal4PinText3
        '
        Me.lblExternal4PinText3.AutoSize = True
        Me.lblExternal4PinText3.Location = New System.Drawing.Point(105, 128)
        Me.lblExternal4PinText3.Name = "lblExternal4PinText3"
        Me.lblExternal4PinText3.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4PinText3.TabIndex = 189
        Me.lblExternal4PinText3.Visible = False
        '
        'lblExternal4PinText1
        '
        Me.lblExternal4PinText1.AutoSize = True
        Me.lblExternal4PinText1.Location = New System.Drawing.Point(105, 46)
        Me.lblExternal4PinText1.Name = "lblExternal4PinText1"
        Me.lblExternal4PinText1.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4PinText1.TabIndex = 185
        Me.lblExternal4PinText1.Visible = False
        '
        'txtExternal4PinText2
        '
        Me.txtExternal4PinText2.Location = New System.Drawing.Point(105, 105)
        Me.txtExternal4PinText2.Name = "txtExternal4PinText2"
        Me.txtExternal4PinText2.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4PinText2.TabIndex = 188
        Me.txtExternal4PinText2.Visible = False
        '
        'txtExternal4PinText1
        '
        Me.txtExternal4PinText1.Location = New System.Drawing.Point(105, 64)
        Me.txtExternal4PinText1.Name = "txtExternal4PinText1"
        Me.txtExternal4PinText1.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4PinText1.TabIndex = 186
        Me.txtExternal4PinText1.Visible = False
        '
        'lblExternal4PinText2
        '
        Me.lblExternal4PinText2.AutoSize = True
        Me.lblExternal4PinText2.Location = New System.Drawing.Point(105, 87)
        Me.lblExternal4PinText2.Name = "lblExternal4PinText2"
        Me.lblExternal4PinText2.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4PinText2.TabIndex = 187
        Me.lblExternal4PinText2.Visible = False
        '
        'tpE4Range
        '
        Me.tpE4Range.Controls.Add(Me.btnExternal4SetRange)
        Me.tpE4Range.Controls.Add(Me.lblExternal4Selection0)
        Me.tpE4Range.Controls.Add(Me.btnExternal4FromRange)
        Me.tpE4Range.Controls.Add(Me.cboExternal4Selection1)
        Me.tpE4Range.Controls.Add(Me.lblExternal4Selection1)
        Me.tpE4Range.Controls.Add(Me.cboExternal4Selection2)
        Me.tpE4Range.Controls.Add(Me.cboExternal4Selection0)
        Me.tpE4Range.Controls.Add(Me.lblExternal4Selection2)
        Me.tpE4Range.Controls.Add(Me.cboExternal4Selection3)
        Me.tpE4Range.Controls.Add(Me.lblExternal4Selection3)
        Me.tpE4Range.Controls.Add(Me.cboExternal4Selection4)
        Me.tpE4Range.Controls.Add(Me.lblExternal4Selection4)
        Me.tpE4Range.Controls.Add(Me.cboExternal4Selection5)
        Me.tpE4Range.Controls.Add(Me.chkExternal4Boolean5)
        Me.tpE4Range.Controls.Add(Me.lblExternal4Selection5)
        Me.tpE4Range.Controls.Add(Me.chkExternal4Boolean4)
        Me.tpE4Range.Controls.Add(Me.lblExternal4Text0)
        Me.tpE4Range.Controls.Add(Me.chkExternal4Boolean3)
        Me.tpE4Range.Controls.Add(Me.txtExternal4Text0)
        Me.tpE4Range.Controls.Add(Me.chkExternal4Boolean2)
        Me.tpE4Range.Controls.Add(Me.lblExternal4Text1)
        Me.tpE4Range.Controls.Add(Me.chkExternal4Boolean1)
        Me.tpE4Range.Controls.Add(Me.txtExternal4Text1)
        Me.tpE4Range.Controls.Add(Me.txtExternal4Text5)
        Me.tpE4Range.Controls.Add(Me.lblExternal4Text2)
        Me.tpE4Range.Controls.Add(Me.chkExternal4Boolean0)
        Me.tpE4Range.Controls.Add(Me.txtExternal4Text2)
        Me.tpE4Range.Controls.Add(Me.lblExternal4Text5)
        Me.tpE4Range.Controls.Add(Me.lblExternal4Text3)
        Me.tpE4Range.Controls.Add(Me.txtExternal4Text4)
        Me.tpE4Range.Controls.Add(Me.txtExternal4Text3)
        Me.tpE4Range.Controls.Add(Me.lblExternal4Text4)
        Me.tpE4Range.Location = New System.Drawing.Point(4, 22)
        Me.tpE4Range.Name = "tpE4Range"
        Me.tpE4Range.Size = New System.Drawing.Size(257, 252)
        Me.tpE4Range.TabIndex = 3
        Me.tpE4Range.Text = "Range"
        Me.tpE4Range.UseVisualStyleBackColor = True
        '
        'btnExternal4SetRange
        '
        Me.btnExternal4SetRange.Location = New System.Drawing.Point(178, 201)
        Me.btnExternal4SetRange.Name = "btnExternal4SetRange"
        Me.btnExternal4SetRange.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal4SetRange.TabIndex = 114
        Me.btnExternal4SetRange.Text = "&Set Range"
        Me.btnExternal4SetRange.UseVisualStyleBackColor = True
        Me.btnExternal4SetRange.Visible = False
        '
        'lblExternal4Selection0
        '
        Me.lblExternal4Selection0.Location = New System.Drawing.Point(3, 5)
        Me.lblExternal4Selection0.Name = "lblExternal4Selection0"
        Me.lblExternal4Selection0.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4Selection0.TabIndex = 69
        Me.lblExternal4Selection0.Visible = False
        '
        'btnExternal4FromRange
        '
        Me.btnExternal4FromRange.Location = New System.Drawing.Point(178, 172)
        Me.btnExternal4FromRange.Name = "btnExternal4FromRange"
        Me.btnExternal4FromRange.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal4FromRange.TabIndex = 113
        Me.btnExternal4FromRange.Text = "&From Range"
        Me.btnExternal4FromRange.UseVisualStyleBackColor = True
        Me.btnExternal4FromRange.Visible = False
        '
        'cboExternal4Selection1
        '
        Me.cboExternal4Selection1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4Selection1.Location = New System.Drawing.Point(3, 63)
        Me.cboExternal4Selection1.Name = "cboExternal4Selection1"
        Me.cboExternal4Selection1.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4Selection1.TabIndex = 65
        Me.cboExternal4Selection1.Visible = False
        '
        'lblExternal4Selection1
        '
        Me.lblExternal4Selection1.Location = New System.Drawing.Point(3, 46)
        Me.lblExternal4Selection1.Name = "lblExternal4Selection1"
        Me.lblExternal4Selection1.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4Selection1.TabIndex = 67
        Me.lblExternal4Selection1.Visible = False
        '
        'cboExternal4Selection2
        '
        Me.cboExternal4Selection2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4Selection2.Location = New System.Drawing.Point(3, 104)
        Me.cboExternal4Selection2.Name = "cboExternal4Selection2"
        Me.cboExternal4Selection2.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4Selection2.TabIndex = 66
        Me.cboExternal4Selection2.Visible = False
        '
        'cboExternal4Selection0
        '
        Me.cboExternal4Selection0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4Selection0.Location = New System.Drawing.Point(3, 22)
        Me.cboExternal4Selection0.Name = "cboExternal4Selection0"
        Me.cboExternal4Selection0.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4Selection0.TabIndex = 68
        Me.cboExternal4Selection0.Visible = False
        '
        'lblExternal4Selection2
        '
        Me.lblExternal4Selection2.Location = New System.Drawing.Point(3, 87)
        Me.lblExternal4Selection2.Name = "lblExternal4Selection2"
        Me.lblExternal4Selection2.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4Selection2.TabIndex = 70
        Me.lblExternal4Selection2.Visible = False
        '
        'cboExternal4Selection3
        '
        Me.cboExternal4Selection3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4Selection3.Location = New System.Drawing.Point(3, 145)
        Me.cboExternal4Selection3.Name = "cboExternal4Selection3"
        Me.cboExternal4Selection3.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4Selection3.TabIndex = 71
        Me.cboExternal4Selection3.Visible = False
        '
        'lblExternal4Selection3
        '
        Me.lblExternal4Selection3.Location = New System.Drawing.Point(3, 128)
        Me.lblExternal4Selection3.Name = "lblExternal4Selection3"
        Me.lblExternal4Selection3.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4Selection3.TabIndex = 72
        Me.lblExternal4Selection3.Visible = False
        '
        'cboExternal4Selection4
        '
        Me.cboExternal4Selection4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4Selection4.Location = New System.Drawing.Point(3, 186)
        Me.cboExternal4Selection4.Name = "cboExternal4Selection4"
        Me.cboExternal4Selection4.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4Selection4.TabIndex = 73
        Me.cboExternal4Selection4.Visible = False
        '
        'lblExternal4Selection4
        '
        Me.lblExternal4Selection4.Location = New System.Drawing.Point(3, 169)
        Me.lblExternal4Selection4.Name = "lblExternal4Selection4"
        Me.lblExternal4Selection4.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4Selection4.TabIndex = 74
        Me.lblExternal4Selection4.Visible = False
        '
        'cboExternal4Selection5
        '
        Me.cboExternal4Selection5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4Selection5.Location = New System.Drawing.Point(3, 227)
        Me.cboExternal4Selection5.Name = "cboExternal4Selection5"
        Me.cboExternal4Selection5.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4Selection5.TabIndex = 75
        Me.cboExternal4Selection5.Visible = False
        '
        'chkExternal4Boolean5
        '
        Me.chkExternal4Boolean5.Location = New System.Drawing.Point(181, 145)
        Me.chkExternal4Boolean5.Name = "chkExternal4Boolean5"
        Me.chkExternal4Boolean5.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4Boolean5.TabIndex = 94
        Me.chkExternal4Boolean5.Visible = False
        '
        'lblExternal4Selection5
        '
        Me.lblExternal4Selection5.Location = New System.Drawing.Point(3, 210)
        Me.lblExternal4Selection5.Name = "lblExternal4Selection5"
        Me.lblExternal4Selection5.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4Selection5.TabIndex = 76
        Me.lblExternal4Selection5.Visible = False
        '
        'chkExternal4Boolean4
        '
        Me.chkExternal4Boolean4.Location = New System.Drawing.Point(181, 119)
        Me.chkExternal4Boolean4.Name = "chkExternal4Boolean4"
        Me.chkExternal4Boolean4.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4Boolean4.TabIndex = 93
        Me.chkExternal4Boolean4.Visible = False
        '
        'lblExternal4Text0
        '
        Me.lblExternal4Text0.AutoSize = True
        Me.lblExternal4Text0.Location = New System.Drawing.Point(105, 5)
        Me.lblExternal4Text0.Name = "lblExternal4Text0"
        Me.lblExternal4Text0.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4Text0.TabIndex = 77
        Me.lblExternal4Text0.Visible = False
        '
        'chkExternal4Boolean3
        '
        Me.chkExternal4Boolean3.Location = New System.Drawing.Point(181, 93)
        Me.chkExternal4Boolean3.Name = "chkExternal4Boolean3"
        Me.chkExternal4Boolean3.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4Boolean3.TabIndex = 92
        Me.chkExternal4Boolean3.Visible = False
        '
        'txtExternal4Text0
        '
        Me.txtExternal4Text0.Location = New System.Drawing.Point(105, 22)
        Me.txtExternal4Text0.Name = "txtExternal4Text0"
        Me.txtExternal4Text0.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4Text0.TabIndex = 78
        Me.txtExternal4Text0.Visible = False
        '
        'chkExternal4Boolean2
        '
        Me.chkExternal4Boolean2.Location = New System.Drawing.Point(181, 67)
        Me.chkExternal4Boolean2.Name = "chkExternal4Boolean2"
        Me.chkExternal4Boolean2.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4Boolean2.TabIndex = 91
        Me.chkExternal4Boolean2.Visible = False
        '
        'lblExternal4Text1
        '
        Me.lblExternal4Text1.AutoSize = True
        Me.lblExternal4Text1.Location = New System.Drawing.Point(105, 46)
        Me.lblExternal4Text1.Name = "lblExternal4Text1"
        Me.lblExternal4Text1.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4Text1.TabIndex = 79
        Me.lblExternal4Text1.Visible = False
        '
        'chkExternal4Boolean1
        '
        Me.chkExternal4Boolean1.Location = New System.Drawing.Point(181, 41)
        Me.chkExternal4Boolean1.Name = "chkExternal4Boolean1"
        Me.chkExternal4Boolean1.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4Boolean1.TabIndex = 90
        Me.chkExternal4Boolean1.Visible = False
        '
        'txtExternal4Text1
        '
        Me.txtExternal4Text1.Location = New System.Drawing.Point(105, 64)
        Me.txtExternal4Text1.Name = "txtExternal4Text1"
        Me.txtExternal4Text1.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4Text1.TabIndex = 80
        Me.txtExternal4Text1.Visible = False
        '
        'txtExternal4Text5
        '
        Me.txtExternal4Text5.Location = New System.Drawing.Point(105, 228)
        Me.txtExternal4Text5.Name = "txtExternal4Text5"
        Me.txtExternal4Text5.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4Text5.TabIndex = 88
        Me.txtExternal4Text5.Visible = False
        '
        'lblExternal4Text2
        '
        Me.lblExternal4Text2.AutoSize = True
        Me.lblExternal4Text2.Location = New System.Drawing.Point(105, 87)
        Me.lblExternal4Text2.Name = "lblExternal4Text2"
        Me.lblExternal4Text2.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4Text2.TabIndex = 81
        Me.lblExternal4Text2.Visible = False
        '
        'chkExternal4Boolean0
        '
        Me.chkExternal4Boolean0.Location = New System.Drawing.Point(181, 15)
        Me.chkExternal4Boolean0.Name = "chkExternal4Boolean0"
        Me.chkExternal4Boolean0.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4Boolean0.TabIndex = 60
        Me.chkExternal4Boolean0.Visible = False
        '
        'txtExternal4Text2
        '
        Me.txtExternal4Text2.Location = New System.Drawing.Point(105, 105)
        Me.txtExternal4Text2.Name = "txtExternal4Text2"
        Me.txtExternal4Text2.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4Text2.TabIndex = 82
        Me.txtExternal4Text2.Visible = False
        '
        'lblExternal4Text5
        '
        Me.lblExternal4Text5.AutoSize = True
        Me.lblExternal4Text5.Location = New System.Drawing.Point(105, 210)
        Me.lblExternal4Text5.Name = "lblExternal4Text5"
        Me.lblExternal4Text5.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4Text5.TabIndex = 87
        Me.lblExternal4Text5.Visible = False
        '
        'lblExternal4Text3
        '
        Me.lblExternal4Text3.AutoSize = True
        Me.lblExternal4Text3.Location = New System.Drawing.Point(105, 128)
        Me.lblExternal4Text3.Name = "lblExternal4Text3"
        Me.lblExternal4Text3.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4Text3.TabIndex = 83
        Me.lblExternal4Text3.Visible = False
        '
        'txtExternal4Text4
        '
        Me.txtExternal4Text4.Location = New System.Drawing.Point(105, 187)
        Me.txtExternal4Text4.Name = "txtExternal4Text4"
        Me.txtExternal4Text4.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4Text4.TabIndex = 86
        Me.txtExternal4Text4.Visible = False
        '
        'txtExternal4Text3
        '
        Me.txtExternal4Text3.Location = New System.Drawing.Point(105, 146)
        Me.txtExternal4Text3.Name = "txtExternal4Text3"
        Me.txtExternal4Text3.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4Text3.TabIndex = 84
        Me.txtExternal4Text3.Visible = False
        '
        'lblExternal4Text4
        '
        Me.lblExternal4Text4.AutoSize = True
        Me.lblExternal4Text4.Location = New System.Drawing.Point(105, 169)
        Me.lblExternal4Text4.Name = "lblExternal4Text4"
        Me.lblExternal4Text4.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4Text4.TabIndex = 85
        Me.lblExternal4Text4.Visible = False
        '
        'btnExternal4HoldImage
        '
        Me.btnExternal4HoldImage.Location = New System.Drawing.Point(277, 247)
        Me.btnExternal4HoldImage.Name = "btnExternal4HoldImage"
        Me.btnExternal4HoldImage.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal4HoldImage.TabIndex = 112
        Me.btnExternal4HoldImage.Text = "Hold Image"
        Me.btnExternal4HoldImage.UseVisualStyleBackColor = True
        Me.btnExternal4HoldImage.Visible = False
        '
        'btnExternal4HoldWave
        '
        Me.btnExternal4HoldWave.Location = New System.Drawing.Point(277, 218)
        Me.btnExternal4HoldWave.Name = "btnExternal4HoldWave"
        Me.btnExternal4HoldWave.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal4HoldWave.TabIndex = 111
        Me.btnExternal4HoldWave.Text = "Hold Wave"
        Me.btnExternal4HoldWave.UseVisualStyleBackColor = True
        Me.btnExternal4HoldWave.Visible = False
        '
        'btnExternal4HoldReading
        '
        Me.btnExternal4HoldReading.Location = New System.Drawing.Point(277, 189)
        Me.btnExternal4HoldReading.Name = "btnExternal4HoldReading"
        Me.btnExternal4HoldReading.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal4HoldReading.TabIndex = 110
        Me.btnExternal4HoldReading.Text = "Hold Reading"
        Me.btnExternal4HoldReading.UseVisualStyleBackColor = True
        Me.btnExternal4HoldReading.Visible = False
        '
        'chkExternal4ImageRT
        '
        Me.chkExternal4ImageRT.AutoSize = True
        Me.chkExternal4ImageRT.Location = New System.Drawing.Point(277, 166)
        Me.chkExternal4ImageRT.Name = "chkExternal4ImageRT"
        Me.chkExternal4ImageRT.Size = New System.Drawing.Size(73, 17)
        Me.chkExternal4ImageRT.TabIndex = 109
        Me.chkExternal4ImageRT.Text = "Image RT"
        Me.chkExternal4ImageRT.UseVisualStyleBackColor = True
        Me.chkExternal4ImageRT.Visible = False
        '
        'chkExternal4WaveRT
        '
        Me.chkExternal4WaveRT.AutoSize = True
        Me.chkExternal4WaveRT.Location = New System.Drawing.Point(277, 142)
        Me.chkExternal4WaveRT.Name = "chkExternal4WaveRT"
        Me.chkExternal4WaveRT.Size = New System.Drawing.Size(73, 17)
        Me.chkExternal4WaveRT.TabIndex = 108
        Me.chkExternal4WaveRT.Text = "Wave RT"
        Me.chkExternal4WaveRT.UseVisualStyleBackColor = True
        Me.chkExternal4WaveRT.Visible = False
        '
        'chkExternal4ReadingRT
        '
        Me.chkExternal4ReadingRT.AutoSize = True
        Me.chkExternal4ReadingRT.Location = New System.Drawing.Point(277, 118)
        Me.chkExternal4ReadingRT.Name = "chkExternal4ReadingRT"
        Me.chkExternal4ReadingRT.Size = New System.Drawing.Size(84, 17)
        Me.chkExternal4ReadingRT.TabIndex = 107
        Me.chkExternal4ReadingRT.Text = "Reading RT"
        Me.chkExternal4ReadingRT.UseVisualStyleBackColor = True
        Me.chkExternal4ReadingRT.Visible = False
        '
        'btnExternal4GetImage
        '
        Me.btnExternal4GetImage.Location = New System.Drawing.Point(277, 88)
        Me.btnExternal4GetImage.Name = "btnExternal4GetImage"
        Me.btnExternal4GetImage.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal4GetImage.TabIndex = 106
        Me.btnExternal4GetImage.Text = "Get Image"
        Me.btnExternal4GetImage.UseVisualStyleBackColor = True
        Me.btnExternal4GetImage.Visible = False
        '
        'btnExternal4GetWave
        '
        Me.btnExternal4GetWave.Location = New System.Drawing.Point(277, 59)
        Me.btnExternal4GetWave.Name = "btnExternal4GetWave"
        Me.btnExternal4GetWave.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal4GetWave.TabIndex = 105
        Me.btnExternal4GetWave.Text = "Get Wave"
        Me.btnExternal4GetWave.UseVisualStyleBackColor = True
        Me.btnExternal4GetWave.Visible = False
        '
        'btnExternal4GetReading
        '
        Me.btnExternal4GetReading.Location = New System.Drawing.Point(277, 30)
        Me.btnExternal4GetReading.Name = "btnExternal4GetReading"
        Me.btnExternal4GetReading.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal4GetReading.TabIndex = 104
        Me.btnExternal4GetReading.Text = "Get Reading"
        Me.btnExternal4GetReading.UseVisualStyleBackColor = True
        Me.btnExternal4GetReading.Visible = False
        '
        'txtExternal4
        '
        Me.txtExternal4.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExternal4.ForeColor = System.Drawing.Color.Blue
        Me.txtExternal4.Location = New System.Drawing.Point(521, 191)
        Me.txtExternal4.Name = "txtExternal4"
        Me.txtExternal4.ReadOnly = True
        Me.txtExternal4.Size = New System.Drawing.Size(122, 35)
        Me.txtExternal4.TabIndex = 67
        Me.txtExternal4.Visible = False
        '
        'timerRealTime
        '
        Me.timerRealTime.Interval = 400
        '
        'timerScan
        '
        Me.timerScan.Interval = 400
        '
        'timerSignatureRealtime
        '
        Me.timerSignatureRealtime.Interval = 500
        '
        'timerFootSwitch
        '
        Me.timerFootSwitch.Interval = 200
        '
        'timerPreview
        '
        Me.timerPreview.Interval = 1000
        '
        'timerScanningElapsed
        '
        Me.timerScanningElapsed.SynchronizingObject = Me
        '
        'TimerExternalReadingRT
        '
        Me.TimerExternalReadingRT.Interval = 1000
        '
        'TimerExternalWaveformRT
        '
        Me.TimerExternalWaveformRT.Interval = 1000
        '
        'TimerExternalImageRT
        '
        Me.TimerExternalImageRT.Interval = 1000
        '
        'timerExternalSignatureRealtime
        '
        Me.timerExternalSignatureRealtime.Interval = 500
        '
        'TextBox43
        '
        Me.TextBox43.Location = New System.Drawing.Point(105, 230)
        Me.TextBox43.Name = "TextBox43"
        Me.TextBox43.Size = New System.Drawing.Size(70, 20)
        Me.TextBox43.TabIndex = 162
        Me.TextBox43.Visible = False
        '
        'Label104
        '
        Me.Label104.Location = New System.Drawing.Point(3, 209)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(96, 14)
        Me.Label104.TabIndex = 182
        Me.Label104.Visible = False
        '
        'FormSignature
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(888, 581)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl)
        Me.Enabled = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSignature"
        Me.ShowInTaskbar = False
        Me.Text = "Signature"
        Me.TabControl.ResumeLayout(False)
        Me.tabSignature.ResumeLayout(False)
        Me.PanelScan.ResumeLayout(False)
        Me.gbSigScale.ResumeLayout(False)
        Me.tabScanner.ResumeLayout(False)
        Me.PanelSigScanner.ResumeLayout(False)
        CType(Me.picScannerSignature, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tabTracker.ResumeLayout(False)
        Me.PanelSigTracker.ResumeLayout(False)
        CType(Me.picTrackerSignature, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.tabTroublesheet.ResumeLayout(False)
        Me.PanelTS.ResumeLayout(False)
        Me.tcTroublesheet.ResumeLayout(False)
        Me.tabFailed.ResumeLayout(False)
        Me.tabRemoved.ResumeLayout(False)
        Me.tabPassed.ResumeLayout(False)
        Me.tabNoRef.ResumeLayout(False)
        Me.gbTSScale.ResumeLayout(False)
        Me.tabScanning.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.panelSigScanning.ResumeLayout(False)
        CType(Me.picScanningSignature, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPreview.ResumeLayout(False)
        Me.panelPreviewControls.ResumeLayout(False)
        Me.panelSigPreview.ResumeLayout(False)
        CType(Me.picPreviewSignature, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabExternal1.ResumeLayout(False)
        Me.TabExternal1.PerformLayout()
        Me.panelExternal1.ResumeLayout(False)
        CType(Me.pbExternal1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbExternal1.ResumeLayout(False)
        Me.gbExternal1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tpE1Sequence.ResumeLayout(False)
        Me.tpE1Sequence.PerformLayout()
        Me.tpE1Component.ResumeLayout(False)
        Me.tpE1Component.PerformLayout()
        Me.tpE1Pin.ResumeLayout(False)
        Me.tpE1Pin.PerformLayout()
        Me.tpE1Range.ResumeLayout(False)
        Me.tpE1Range.PerformLayout()
        Me.TabExternal2.ResumeLayout(False)
        Me.TabExternal2.PerformLayout()
        Me.panelExternal2.ResumeLayout(False)
        CType(Me.pbExternal2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbExternal2.ResumeLayout(False)
        Me.gbExternal2.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.tpSequence.ResumeLayout(False)
        Me.tpSequence.PerformLayout()
        Me.tpComponent.ResumeLayout(False)
        Me.tpComponent.PerformLayout()
        Me.tpPin.ResumeLayout(False)
        Me.tpPin.PerformLayout()
        Me.tpRange.ResumeLayout(False)
        Me.tpRange.PerformLayout()
        Me.TabExternal3.ResumeLayout(False)
        Me.TabExternal3.PerformLayout()
        Me.panelExternal3.ResumeLayout(False)
        CType(Me.pbExternal3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbExternal3.ResumeLayout(False)
        Me.gbExternal3.PerformLayout()
        Me.TabControl3.ResumeLayout(False)
        Me.tpE3Sequence.ResumeLayout(False)
        Me.tpE3Sequence.PerformLayout()
        Me.tpE3Component.ResumeLayout(False)
        Me.tpE3Component.PerformLayout()
        Me.tpE3Pin.ResumeLayout(False)
        Me.tpE3Pin.PerformLayout()
        Me.tpE3Range.ResumeLayout(False)
        Me.tpE3Range.PerformLayout()
        Me.tabExternal4.ResumeLayout(False)
        Me.tabExternal4.PerformLayout()
        Me.panelExternal4.ResumeLayout(False)
        CType(Me.pbExternal4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbExternal4.ResumeLayout(False)
        Me.gbExternal4.PerformLayout()
        Me.TabControl4.ResumeLayout(False)
        Me.tpE4Sequence.ResumeLayout(False)
        Me.tpE4Sequence.PerformLayout()
        Me.tpE4Component.ResumeLayout(False)
        Me.tpE4Component.PerformLayout()
        Me.tpE4Pin.ResumeLayout(False)
        Me.tpE4Pin.PerformLayout()
        Me.tpE4Range.ResumeLayout(False)
        Me.tpE4Range.PerformLayout()
        CType(Me.timerScanningElapsed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
