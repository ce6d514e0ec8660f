Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class FormSignature

    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()

        Me.lblExternal1PinSelection5.Visible = False
        '
        'txtExternal1PinText3
        '
        Me.txtExternal1PinText3.Location = New System.Drawing.Point(105, 149)
        Me.txtExternal1PinText3.Name = "txtExternal1PinText3"
        Me.txtExternal1PinText3.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1PinText3.TabIndex = 190
        Me.txtExternal1PinText3.Visible = False
        '
        'lblExternal1PinText0
        '
        Me.lblExternal1PinText0.AutoSize = True
        Me.lblExternal1PinText0.Location = New System.Drawing.Point(105, 8)
        Me.lblExternal1PinText0.Name = "lblExternal1PinText0"
        Me.lblExternal1PinText0.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1PinText0.TabIndex = 183
        Me.lblExternal1PinText0.Visible = False
        '
        'lblExternal1PinText3
        '
        Me.lblExternal1PinText3.AutoSize = True
        Me.lblExternal1PinText3.Location = New System.Drawing.Point(105, 131)
        Me.lblExternal1PinText3.Name = "lblExternal1PinText3"
        Me.lblExternal1PinText3.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1PinText3.TabIndex = 189
        Me.lblExternal1PinText3.Visible = False
        '
        'txtExternal1PinText0
        '
        Me.txtExternal1PinText0.Location = New System.Drawing.Point(105, 26)
        Me.txtExternal1PinText0.Name = "txtExternal1PinText0"
        Me.txtExternal1PinText0.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1PinText0.TabIndex = 184
        Me.txtExternal1PinText0.Visible = False
        '
        'txtExternal1PinText2
        '
        Me.txtExternal1PinText2.Location = New System.Drawing.Point(105, 108)
        Me.txtExternal1PinText2.Name = "txtExternal1PinText2"
        Me.txtExternal1PinText2.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1PinText2.TabIndex = 188
        Me.txtExternal1PinText2.Visible = False
        '
        'lblExternal1PinText1
        '
        Me.lblExternal1PinText1.AutoSize = True
        Me.lblExternal1PinText1.Location = New System.Drawing.Point(105, 49)
        Me.lblExternal1PinText1.Name = "lblExternal1PinText1"
        Me.lblExternal1PinText1.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1PinText1.TabIndex = 185
        Me.lblExternal1PinText1.Visible = False
        '
        'lblExternal1PinText2
        '
        Me.lblExternal1PinText2.AutoSize = True
        Me.lblExternal1PinText2.Location = New System.Drawing.Point(105, 90)
        Me.lblExternal1PinText2.Name = "lblExternal1PinText2"
        Me.lblExternal1PinText2.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1PinText2.TabIndex = 187
        Me.lblExternal1PinText2.Visible = False
        '
        'txtExternal1PinText1
        '
        Me.txtExternal1PinText1.Location = New System.Drawing.Point(105, 67)
        Me.txtExternal1PinText1.Name = "txtExternal1PinText1"
        Me.txtExternal1PinText1.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1PinText1.TabIndex = 186
        Me.txtExternal1PinText1.Visible = False
        '
        'tpE1Range
        '
        Me.tpE1Range.Controls.Add(Me.btnExternal1SetRange)
        Me.tpE1Range.Controls.Add(Me.cboExternal1Selection0)
        Me.tpE1Range.Controls.Add(Me.btnExternal1FromRange)
        Me.tpE1Range.Controls.Add(Me.cboExternal1Selection1)
        Me.tpE1Range.Controls.Add(Me.lblExternal1Selection1)
        Me.tpE1Range.Controls.Add(Me.cboExternal1Selection2)
        Me.tpE1Range.Controls.Add(Me.lblExternal1Selection0)
        Me.tpE1Range.Controls.Add(Me.lblExternal1Selection2)
        Me.tpE1Range.Controls.Add(Me.cboExternal1Selection3)
        Me.tpE1Range.Controls.Add(Me.lblExternal1Selection3)
        Me.tpE1Range.Controls.Add(Me.cboExternal1Selection4)
        Me.tpE1Range.Controls.Add(Me.lblExternal1Selection4)
        Me.tpE1Range.Controls.Add(Me.cboExternal1Selection5)
        Me.tpE1Range.Controls.Add(Me.chkExternal1Boolean5)
        Me.tpE1Range.Controls.Add(Me.lblExternal1Selection5)
        Me.tpE1Range.Controls.Add(Me.chkExternal1Boolean4)
        Me.tpE1Range.Controls.Add(Me.lblExternal1Text0)
        Me.tpE1Range.Controls.Add(Me.chkExternal1Boolean3)
        Me.tpE1Range.Controls.Add(Me.txtExternal1Text0)
        Me.tpE1Range.Controls.Add(Me.chkExternal1Boolean2)
        Me.tpE1Range.Controls.Add(Me.lblExternal1Text1)
        Me.tpE1Range.Controls.Add(Me.chkExternal1Boolean1)
        Me.tpE1Range.Controls.Add(Me.txtExternal1Text1)
        Me.tpE1Range.Controls.Add(Me.txtExternal1Text5)
        Me.tpE1Range.Controls.Add(Me.lblExternal1Text2)
        Me.tpE1Range.Controls.Add(Me.chkExternal1Boolean0)
        Me.tpE1Range.Controls.Add(Me.txtExternal1Text2)
        Me.tpE1Range.Controls.Add(Me.lblExternal1Text5)
        Me.tpE1Range.Controls.Add(Me.lblExternal1Text3)
        Me.tpE1Range.Controls.Add(Me.txtExternal1Text4)
        Me.tpE1Range.Controls.Add(Me.txtExternal1Text3)
        Me.tpE1Range.Controls.Add(Me.lblExternal1Text4)
        Me.tpE1Range.Location = New System.Drawing.Point(4, 22)
        Me.tpE1Range.Name = "tpE1Range"
        Me.tpE1Range.Size = New System.Drawing.Size(274, 257)
        Me.tpE1Range.TabIndex = 3
        Me.tpE1Range.Text = "Range"
        Me.tpE1Range.UseVisualStyleBackColor = True
        '
        'btnExternal1SetRange
        '
        Me.btnExternal1SetRange.Location = New System.Drawing.Point(186, 199)
        Me.btnExternal1SetRange.Name = "btnExternal1SetRange"
        Me.btnExternal1SetRange.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal1SetRange.TabIndex = 105
        Me.btnExternal1SetRange.Text = "&Set Range"
        Me.btnExternal1SetRange.UseVisualStyleBackColor = True
        Me.btnExternal1SetRange.Visible = False
        '
        'cboExternal1Selection0
        '
        Me.cboExternal1Selection0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1Selection0.Location = New System.Drawing.Point(11, 25)
        Me.cboExternal1Selection0.Name = "cboExternal1Selection0"
        Me.cboExternal1Selection0.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1Selection0.TabIndex = 68
        Me.cboExternal1Selection0.Visible = False
        '
        'btnExternal1FromRange
        '
        Me.btnExternal1FromRange.Location = New System.Drawing.Point(186, 166)
        Me.btnExternal1FromRange.Name = "btnExternal1FromRange"
        Me.btnExternal1FromRange.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal1FromRange.TabIndex = 104
        Me.btnExternal1FromRange.Text = "&From Range"
        Me.btnExternal1FromRange.UseVisualStyleBackColor = True
        Me.btnExternal1FromRange.Visible = False
        '
        'cboExternal1Selection1
        '
        Me.cboExternal1Selection1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1Selection1.Location = New System.Drawing.Point(11, 65)
        Me.cboExternal1Selection1.Name = "cboExternal1Selection1"
        Me.cboExternal1Selection1.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1Selection1.TabIndex = 65
        Me.cboExternal1Selection1.Visible = False
        '
        'lblExternal1Selection1
        '
        Me.lblExternal1Selection1.Location = New System.Drawing.Point(11, 48)
        Me.lblExternal1Selection1.Name = "lblExternal1Selection1"
        Me.lblExternal1Selection1.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1Selection1.TabIndex = 67
        Me.lblExternal1Selection1.Visible = False
        '
        'cboExternal1Selection2
        '
        Me.cboExternal1Selection2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1Selection2.Location = New System.Drawing.Point(11, 106)
        Me.cboExternal1Selection2.Name = "cboExternal1Selection2"
        Me.cboExternal1Selection2.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1Selection2.TabIndex = 66
        Me.cboExternal1Selection2.Visible = False
        '
        'lblExternal1Selection0
        '
        Me.lblExternal1Selection0.Location = New System.Drawing.Point(11, 4)
        Me.lblExternal1Selection0.Name = "lblExternal1Selection0"
        Me.lblExternal1Selection0.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1Selection0.TabIndex = 69
        Me.lblExternal1Selection0.Visible = False
        '
        'lblExternal1Selection2
        '
        Me.lblExternal1Selection2.Location = New System.Drawing.Point(11, 89)
        Me.lblExternal1Selection2.Name = "lblExternal1Selection2"
        Me.lblExternal1Selection2.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1Selection2.TabIndex = 70
        Me.lblExternal1Selection2.Visible = False
        '
        'cboExternal1Selection3
        '
        Me.cboExternal1Selection3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1Selection3.Location = New System.Drawing.Point(11, 147)
        Me.cboExternal1Selection3.Name = "cboExternal1Selection3"
        Me.cboExternal1Selection3.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1Selection3.TabIndex = 71
        Me.cboExternal1Selection3.Visible = False
        '
        'lblExternal1Selection3
        '
        Me.lblExternal1Selection3.Location = New System.Drawing.Point(11, 130)
        Me.lblExternal1Selection3.Name = "lblExternal1Selection3"
        Me.lblExternal1Selection3.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1Selection3.TabIndex = 72
        Me.lblExternal1Selection3.Visible = False
        '
        'cboExternal1Selection4
        '
        Me.cboExternal1Selection4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1Selection4.Location = New System.Drawing.Point(11, 188)
        Me.cboExternal1Selection4.Name = "cboExternal1Selection4"
        Me.cboExternal1Selection4.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1Selection4.TabIndex = 73
        Me.cboExternal1Selection4.Visible = False
        '
        'lblExternal1Selection4
        '
        Me.lblExternal1Selection4.Location = New System.Drawing.Point(11, 171)
        Me.lblExternal1Selection4.Name = "lblExternal1Selection4"
        Me.lblExternal1Selection4.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1Selection4.TabIndex = 74
        Me.lblExternal1Selection4.Visible = False
        '
        'cboExternal1Selection5
        '
        Me.cboExternal1Selection5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1Selection5.Location = New System.Drawing.Point(11, 229)
        Me.cboExternal1Selection5.Name = "cboExternal1Selection5"
        Me.cboExternal1Selection5.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1Selection5.TabIndex = 75
        Me.cboExternal1Selection5.Visible = False
        '
        'chkExternal1Boolean5
        '
        Me.chkExternal1Boolean5.Location = New System.Drawing.Point(189, 137)
        Me.chkExternal1Boolean5.Name = "chkExternal1Boolean5"
        Me.chkExternal1Boolean5.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal1Boolean5.TabIndex = 94
        Me.chkExternal1Boolean5.Visible = False
        '
        'lblExternal1Selection5
        '
        Me.lblExternal1Selection5.Location = New System.Drawing.Point(11, 212)
        Me.lblExternal1Selection5.Name = "lblExternal1Selection5"
        Me.lblExternal1Selection5.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1Selection5.TabIndex = 76
        Me.lblExternal1Selection5.Visible = False
        '
        'chkExternal1Boolean4
        '
        Me.chkExternal1Boolean4.Location = New System.Drawing.Point(189, 115)
        Me.chkExternal1Boolean4.Name = "chkExternal1Boolean4"
        Me.chkExternal1Boolean4.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal1Boolean4.TabIndex = 93
        Me.chkExternal1Boolean4.Visible = False
        '
        'lblExternal1Text0
        '
        Me.lblExternal1Text0.AutoSize = True
        Me.lblExternal1Text0.Location = New System.Drawing.Point(113, 7)
        Me.lblExternal1Text0.Name = "lblExternal1Text0"
        Me.lblExternal1Text0.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1Text0.TabIndex = 77
        Me.lblExternal1Text0.Visible = False
        '
        'chkExternal1Boolean3
        '
        Me.chkExternal1Boolean3.Location = New System.Drawing.Point(189, 92)
        Me.chkExternal1Boolean3.Name = "chkExternal1Boolean3"
        Me.chkExternal1Boolean3.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal1Boolean3.TabIndex = 92
        Me.chkExternal1Boolean3.Visible = False
        '
        'txtExternal1Text0
        '
        Me.txtExternal1Text0.Location = New System.Drawing.Point(113, 25)
        Me.txtExternal1Text0.Name = "txtExternal1Text0"
        Me.txtExternal1Text0.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1Text0.TabIndex = 78
        Me.txtExternal1Text0.Visible = False
        '
        'chkExternal1Boolean2
        '
        Me.chkExternal1Boolean2.Location = New System.Drawing.Point(189, 66)
        Me.chkExternal1Boolean2.Name = "chkExternal1Boolean2"
        Me.chkExternal1Boolean2.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal1Boolean2.TabIndex = 91
        Me.chkExternal1Boolean2.Visible = False
        '
        'lblExternal1Text1
        '
        Me.lblExternal1Text1.AutoSize = True
        Me.lblExternal1Text1.Location = New System.Drawing.Point(113, 48)
        Me.lblExternal1Text1.Name = "lblExternal1Text1"
        Me.lblExternal1Text1.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1Text1.TabIndex = 79
        Me.lblExternal1Text1.Visible = False
        '
        'chkExternal1Boolean1
        '
        Me.chkExternal1Boolean1.Location = New System.Drawing.Point(189, 40)
        Me.chkExternal1Boolean1.Name = "chkExternal1Boolean1"
        Me.chkExternal1Boolean1.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal1Boolean1.TabIndex = 90
        Me.chkExternal1Boolean1.Visible = False
        '
        'txtExternal1Text1
        '
        Me.txtExternal1Text1.Location = New System.Drawing.Point(113, 66)
        Me.txtExternal1Text1.Name = "txtExternal1Text1"
        Me.txtExternal1Text1.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1Text1.TabIndex = 80
        Me.txtExternal1Text1.Visible = False
        '
        'txtExternal1Text5
        '
        Me.txtExternal1Text5.Location = New System.Drawing.Point(113, 230)
        Me.txtExternal1Text5.Name = "txtExternal1Text5"
        Me.txtExternal1Text5.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1Text5.TabIndex = 88
        Me.txtExternal1Text5.Visible = False
        '
        'lblExternal1Text2
        '
        Me.lblExternal1Text2.AutoSize = True
        Me.lblExternal1Text2.Location = New System.Drawing.Point(113, 89)
        Me.lblExternal1Text2.Name = "lblExternal1Text2"
        Me.lblExternal1Text2.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1Text2.TabIndex = 81
        Me.lblExternal1Text2.Visible = False
        '
        'chkExternal1Boolean0
        '
        Me.chkExternal1Boolean0.Location = New System.Drawing.Point(189, 14)
        Me.chkExternal1Boolean0.Name = "chkExternal1Boolean0"
        Me.chkExternal1Boolean0.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal1Boolean0.TabIndex = 60
        Me.chkExternal1Boolean0.Visible = False
        '
        'txtExternal1Text2
        '
        Me.txtExternal1Text2.Location = New System.Drawing.Point(113, 107)
        Me.txtExternal1Text2.Name = "txtExternal1Text2"
        Me.txtExternal1Text2.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1Text2.TabIndex = 82
        Me.txtExternal1Text2.Visible = False
        '
        'lblExternal1Text5
        '
        Me.lblExternal1Text5.AutoSize = True
        Me.lblExternal1Text5.Location = New System.Drawing.Point(113, 212)
        Me.lblExternal1Text5.Name = "lblExternal1Text5"
        Me.lblExternal1Text5.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1Text5.TabIndex = 87
        Me.lblExternal1Text5.Visible = False
        '
        'lblExternal1Text3
        '
        Me.lblExternal1Text3.AutoSize = True
        Me.lblExternal1Text3.Location = New System.Drawing.Point(113, 130)
        Me.lblExternal1Text3.Name = "lblExternal1Text3"
        Me.lblExternal1Text3.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1Text3.TabIndex = 83
        Me.lblExternal1Text3.Visible = False
        '
        'txtExternal1Text4
        '
        Me.txtExternal1Text4.Location = New System.Drawing.Point(113, 189)
        Me.txtExternal1Text4.Name = "txtExternal1Text4"
        Me.txtExternal1Text4.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1Text4.TabIndex = 86
        Me.txtExternal1Text4.Visible = False
        '
        'txtExternal1Text3
        '
        Me.txtExternal1Text3.Location = New System.Drawing.Point(113, 148)
        Me.txtExternal1Text3.Name = "txtExternal1Text3"
        Me.txtExternal1Text3.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1Text3.TabIndex = 84
        Me.txtExternal1Text3.Visible = False
        '
        'lblExternal1Text4
        '
        Me.lblExternal1Text4.AutoSize = True
        Me.lblExternal1Text4.Location = New System.Drawing.Point(113, 171)
        Me.lblExternal1Text4.Name = "lblExternal1Text4"
        Me.lblExternal1Text4.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1Text4.TabIndex = 85
        Me.lblExternal1Text4.Visible = False
        '
        'btnExternal1HoldImage
        '
        Me.btnExternal1HoldImage.Location = New System.Drawing.Point(293, 235)
        Me.btnExternal1HoldImage.Name = "btnExternal1HoldImage"
        Me.btnExternal1HoldImage.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal1HoldImage.TabIndex = 103
        Me.btnExternal1HoldImage.Text = "Hold Image"
        Me.btnExternal1HoldImage.UseVisualStyleBackColor = True
        Me.btnExternal1HoldImage.Visible = False
        '
        'btnExternal1HoldWave
        '
        Me.btnExternal1HoldWave.Location = New System.Drawing.Point(293, 206)
        Me.btnExternal1HoldWave.Name = "btnExternal1HoldWave"
        Me.btnExternal1HoldWave.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal1HoldWave.TabIndex = 102
        Me.btnExternal1HoldWave.Text = "Hold Wave"
        Me.btnExternal1HoldWave.UseVisualStyleBackColor = True
        Me.btnExternal1HoldWave.Visible = False
        '
        'btnExternal1HoldReading
        '
        Me.btnExternal1HoldReading.Location = New System.Drawing.Point(293, 173)
        Me.btnExternal1HoldReading.Name = "btnExternal1HoldReading"
        Me.btnExternal1HoldReading.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal1HoldReading.TabIndex = 101
        Me.btnExternal1HoldReading.Text = "Hold Reading"
        Me.btnExternal1HoldReading.UseVisualStyleBackColor = True
        Me.btnExternal1HoldReading.Visible = False
        '
        'chkExternal1ImageRT
        '
        Me.chkExternal1ImageRT.AutoSize = True
        Me.chkExternal1ImageRT.Location = New System.Drawing.Point(293, 147)
        Me.chkExternal1ImageRT.Name = "chkExternal1ImageRT"
        Me.chkExternal1ImageRT.Size = New System.Drawing.Size(73, 17)
        Me.chkExternal1ImageRT.TabIndex = 100
        Me.chkExternal1ImageRT.Text = "Image RT"
        Me.chkExternal1ImageRT.UseVisualStyleBackColor = True
        Me.chkExternal1ImageRT.Visible = False
        '
        'chkExternal1WaveRT
        '
        Me.chkExternal1WaveRT.AutoSize = True
        Me.chkExternal1WaveRT.Location = New System.Drawing.Point(293, 124)
        Me.chkExternal1WaveRT.Name = "chkExternal1WaveRT"
        Me.chkExternal1WaveRT.Size = New System.Drawing.Size(73, 17)
        Me.chkExternal1WaveRT.TabIndex = 99
        Me.chkExternal1WaveRT.Text = "Wave RT"
        Me.chkExternal1WaveRT.UseVisualStyleBackColor = True
        Me.chkExternal1WaveRT.Visible = False
        '
        'chkExternal1ReadingRT
        '
        Me.chkExternal1ReadingRT.AutoSize = True
        Me.chkExternal1ReadingRT.Location = New System.Drawing.Point(293, 101)
        Me.chkExternal1ReadingRT.Name = "chkExternal1ReadingRT"
        Me.chkExternal1ReadingRT.Size = New System.Drawing.Size(84, 17)
        Me.chkExternal1ReadingRT.TabIndex = 98
        Me.chkExternal1ReadingRT.Text = "Reading RT"
        Me.chkExternal1ReadingRT.UseVisualStyleBackColor = True
        Me.chkExternal1ReadingRT.Visible = False
        '
        'btnExternal1GetImage
        '
        Me.btnExternal1GetImage.Location = New System.Drawing.Point(293, 71)
        Me.btnExternal1GetImage.Name = "btnExternal1GetImage"
        Me.btnExternal1GetImage.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal1GetImage.TabIndex = 97
        Me.btnExternal1GetImage.Text = "Get Image"
        Me.btnExternal1GetImage.UseVisualStyleBackColor = True
        Me.btnExternal1GetImage.Visible = False
        '
        'btnExternal1GetWave
        '
        Me.btnExternal1GetWave.Location = New System.Drawing.Point(293, 42)
        Me.btnExternal1GetWave.Name = "btnExternal1GetWave"
        Me.btnExternal1GetWave.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal1GetWave.TabIndex = 96
        Me.btnExternal1GetWave.Text = "Get Wave"
        Me.btnExternal1GetWave.UseVisualStyleBackColor = True
        Me.btnExternal1GetWave.Visible = False
        '
        'btnExternal1GetReading
        '
        Me.btnExternal1GetReading.Location = New System.Drawing.Point(293, 14)
        Me.btnExternal1GetReading.Name = "btnExternal1GetReading"
        Me.btnExternal1GetReading.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal1GetReading.TabIndex = 95
        Me.btnExternal1GetReading.Text = "Get Reading"
        Me.btnExternal1GetReading.UseVisualStyleBackColor = True
        Me.btnExternal1GetReading.Visible = False
        '
        'txtExternal1
        '
        Me.txtExternal1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExternal1.ForeColor = System.Drawing.Color.Blue
        Me.txtExternal1.Location = New System.Drawing.Point(522, 205)
        Me.txtExternal1.Name = "txtExternal1"
        Me.txtExternal1.ReadOnly = True
        Me.txtExternal1.Size = New System.Drawing.Size(122, 35)
        Me.txtExternal1.TabIndex = 59
        Me.txtExternal1.Visible = False
        '
        'TabExternal2
        '
        Me.TabExternal2.Controls.Add(Me.lblExternal2HoldReading)
        Me.TabExternal2.Controls.Add(Me.lblExternal2Reading)
        Me.TabExternal2.Controls.Add(Me.txtExternal2Hold)
        Me.TabExternal2.Controls.Add(Me.panelExternal2)
        Me.TabExternal2.Controls.Add(Me.gbExternal2)
        Me.TabExternal2.Controls.Add(Me.txtExternal2)
        Me.TabExternal2.Location = New System.Drawing.Point(4, 22)
        Me.TabExternal2.Name = "TabExternal2"
        Me.TabExternal2.Size = New System.Drawing.Size(880, 555)
        Me.TabExternal2.TabIndex = 13
        Me.TabExternal2.UseVisualStyleBackColor = True
        '
        'lblExternal2HoldReading
        '
        Me.lblExternal2HoldReading.AutoSize = True
        Me.lblExternal2HoldReading.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExternal2HoldReading.Location = New System.Drawing.Point(404, 233)
        Me.lblExternal2HoldReading.Name = "lblExternal2HoldReading"
        Me.lblExternal2HoldReading.Size = New System.Drawing.Size(110, 20)
        Me.lblExternal2HoldReading.TabIndex = 72
        Me.lblExternal2HoldReading.Text = "Hold Reading:"
        '
        'lblExternal2Reading
        '
        Me.lblExternal2Reading.AutoSize = True
        Me.lblExternal2Reading.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExternal2Reading.Location = New System.Drawing.Point(441, 185)
        Me.lblExternal2Reading.Name = "lblExternal2Reading"
        Me.lblExternal2Reading.Size = New System.Drawing.Size(73, 20)
        Me.lblExternal2Reading.TabIndex = 71
        Me.lblExternal2Reading.Text = "Reading:"
        '
        'txtExternal2Hold
        '
        Me.txtExternal2Hold.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExternal2Hold.ForeColor = System.Drawing.Color.Green
        Me.txtExternal2Hold.Location = New System.Drawing.Point(520, 233)
        Me.txtExternal2Hold.Name = "txtExternal2Hold"
        Me.txtExternal2Hold.ReadOnly = True
        Me.txtExternal2Hold.Size = New System.Drawing.Size(122, 35)
        Me.txtExternal2Hold.TabIndex = 70
        Me.txtExternal2Hold.Visible = False
        '
        'panelExternal2
        '
        Me.panelExternal2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelExternal2.Controls.Add(Me.pbExternal2)
        Me.panelExternal2.Location = New System.Drawing.Point(386, 13)
        Me.panelExternal2.Name = "panelExternal2"
        Me.panelExternal2.Size = New System.Drawing.Size(154, 106)
        Me.panelExternal2.TabIndex = 69
        Me.panelExternal2.Visible = False
        '
        'pbExternal2
        '
        Me.pbExternal2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbExternal2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbExternal2.Location = New System.Drawing.Point(0, 0)
        Me.pbExternal2.Name = "pbExternal2"
        Me.pbExternal2.Size = New System.Drawing.Size(150, 102)
        Me.pbExternal2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbExternal2.TabIndex = 2
        Me.pbExternal2.TabStop = False
        '
        'gbExternal2
        '
        Me.gbExternal2.Controls.Add(Me.TabControl2)
        Me.gbExternal2.Controls.Add(Me.btnExternal2HoldImage)
        Me.gbExternal2.Controls.Add(Me.btnExternal2HoldWave)
        Me.gbExternal2.Controls.Add(Me.btnExternal2HoldReading)
        Me.gbExternal2.Controls.Add(Me.chkExternal2ImageRT)
        Me.gbExternal2.Controls.Add(Me.chkExternal2WaveRT)
        Me.gbExternal2.Controls.Add(Me.chkExternal2ReadingRT)
        Me.gbExternal2.Controls.Add(Me.btnExternal2GetImage)
        Me.gbExternal2.Controls.Add(Me.btnExternal2GetWave)
        Me.gbExternal2.Controls.Add(Me.btnExternal2GetReading)
        Me.gbExternal2.Location = New System.Drawing.Point(3, 3)
        Me.gbExternal2.Name = "gbExternal2"
        Me.gbExternal2.Size = New System.Drawing.Size(379, 292)
        Me.gbExternal2.TabIndex = 68
        Me.gbExternal2.TabStop = False
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.tpSequence)
        Me.TabControl2.Controls.Add(Me.tpComponent)
        Me.TabControl2.Controls.Add(Me.tpPin)
        Me.TabControl2.Controls.Add(Me.tpRange)
        Me.TabControl2.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl2.Location = New System.Drawing.Point(5, 10)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(274, 282)
        Me.TabControl2.TabIndex = 202
        '
        'tpSequence
        '
        Me.tpSequence.Controls.Add(Me.lblExternal2SequenceSelection0)
        Me.tpSequence.Controls.Add(Me.btnExternal2SetSequence)
        Me.tpSequence.Controls.Add(Me.cboExternal2SequenceSelection1)
        Me.tpSequence.Controls.Add(Me.btnExternal2FromSequence)
        Me.tpSequence.Controls.Add(Me.lblExternal2SequenceSelection1)
        Me.tpSequence.Controls.Add(Me.chkExternal2SequenceBoolean5)
        Me.tpSequence.Controls.Add(Me.cboExternal2SequenceSelection2)
        Me.tpSequence.Controls.Add(Me.chkExternal2SequenceBoolean4)
        Me.tpSequence.Controls.Add(Me.cboExternal2SequenceSelection0)
        Me.tpSequence.Controls.Add(Me.chkExternal2SequenceBoolean3)
        Me.tpSequence.Controls.Add(Me.lblExternal2SequenceSelection2)
        Me.tpSequence.Controls.Add(Me.chkExternal2SequenceBoolean2)
        Me.tpSequence.Controls.Add(Me.cboExternal2SequenceSelection3)
        Me.tpSequence.Controls.Add(Me.chkExternal2SequenceBoolean1)
        Me.tpSequence.Controls.Add(Me.lblExternal2SequenceSelection3)
        Me.tpSequence.Controls.Add(Me.txtExternal2SequenceText5)
        Me.tpSequence.Controls.Add(Me.cboExternal2SequenceSelection4)
        Me.tpSequence.Controls.Add(Me.chkExternal2SequenceBoolean0)
        Me.tpSequence.Controls.Add(Me.lblExternal2SequenceSelection4)
        Me.tpSequence.Controls.Add(Me.lblExternal2SequenceText5)
        Me.tpSequence.Controls.Add(Me.cboExternal2SequenceSelection5)
        Me.tpSequence.Controls.Add(Me.txtExternal2SequenceText4)
        Me.tpSequence.Controls.Add(Me.lblExternal2SequenceSelection5)
        Me.tpSequence.Controls.Add(Me.lblExternal2SequenceText4)
        Me.tpSequence.Controls.Add(Me.lblExternal2SequenceText0)
        Me.tpSequence.Controls.Add(Me.txtExternal2SequenceText3)
        Me.tpSequence.Controls.Add(Me.txtExternal2SequenceText0)
        Me.tpSequence.Controls.Add(Me.lblExternal2SequenceText3)
        Me.tpSequence.Controls.Add(Me.lblExternal2SequenceText1)
        Me.tpSequence.Controls.Add(Me.txtExternal2SequenceText2)
        Me.tpSequence.Controls.Add(Me.txtExternal2SequenceText1)
        Me.tpSequence.Controls.Add(Me.lblExternal2SequenceText2)
        Me.tpSequence.Location = New System.Drawing.Point(4, 22)
        Me.tpSequence.Name = "tpSequence"
        Me.tpSequence.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSequence.Size = New System.Drawing.Size(266, 256)
        Me.tpSequence.TabIndex = 0
        Me.tpSequence.Text = "Sequence"
        Me.tpSequence.UseVisualStyleBackColor = True
        '
        'lblExternal2SequenceSelection0
        '
        Me.lblExternal2SequenceSelection0.Location = New System.Drawing.Point(6, 8)
        Me.lblExternal2SequenceSelection0.Name = "lblExternal2SequenceSelection0"
        Me.lblExternal2SequenceSelection0.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2SequenceSelection0.TabIndex = 175
        Me.lblExternal2SequenceSelection0.Visible = False
        '
        'btnExternal2SetSequence
        '
        Me.btnExternal2SetSequence.Location = New System.Drawing.Point(181, 200)
        Me.btnExternal2SetSequence.Name = "btnExternal2SetSequence"
        Me.btnExternal2SetSequence.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal2SetSequence.TabIndex = 201
        Me.btnExternal2SetSequence.Text = "&Set Seq"
        Me.btnExternal2SetSequence.UseVisualStyleBackColor = True
        Me.btnExternal2SetSequence.Visible = False
        '
        'cboExternal2SequenceSelection1
        '
        Me.cboExternal2SequenceSelection1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2SequenceSelection1.Location = New System.Drawing.Point(6, 66)
        Me.cboExternal2SequenceSelection1.Name = "cboExternal2SequenceSelection1"
        Me.cboExternal2SequenceSelection1.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2SequenceSelection1.TabIndex = 171
        Me.cboExternal2SequenceSelection1.Visible = False
        '
        'btnExternal2FromSequence
        '
        Me.btnExternal2FromSequence.Location = New System.Drawing.Point(181, 167)
        Me.btnExternal2FromSequence.Name = "btnExternal2FromSequence"
        Me.btnExternal2FromSequence.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal2FromSequence.TabIndex = 200
        Me.btnExternal2FromSequence.Text = "&From Seq"
        Me.btnExternal2FromSequence.UseVisualStyleBackColor = True
        Me.btnExternal2FromSequence.Visible = False
        '
        'lblExternal2SequenceSelection1
        '
        Me.lblExternal2SequenceSelection1.Location = New System.Drawing.Point(6, 49)
        Me.lblExternal2SequenceSelection1.Name = "lblExternal2SequenceSelection1"
        Me.lblExternal2SequenceSelection1.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2SequenceSelection1.TabIndex = 173
        Me.lblExternal2SequenceSelection1.Visible = False
        '
        'chkExternal2SequenceBoolean5
        '
        Me.chkExternal2SequenceBoolean5.Location = New System.Drawing.Point(184, 138)
        Me.chkExternal2SequenceBoolean5.Name = "chkExternal2SequenceBoolean5"
        Me.chkExternal2SequenceBoolean5.Size = New System.Drawing.Size(79, 20)
        Me.chkExternal2SequenceBoolean5.TabIndex = 199
        Me.chkExternal2SequenceBoolean5.Visible = False
        '
        'cboExternal2SequenceSelection2
        '
        Me.cboExternal2SequenceSelection2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2SequenceSelection2.Location = New System.Drawing.Point(6, 107)
        Me.cboExternal2SequenceSelection2.Name = "cboExternal2SequenceSelection2"
        Me.cboExternal2SequenceSelection2.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2SequenceSelection2.TabIndex = 172
        Me.cboExternal2SequenceSelection2.Visible = False
        '
        'chkExternal2SequenceBoolean4
        '
        Me.chkExternal2SequenceBoolean4.Location = New System.Drawing.Point(184, 116)
        Me.chkExternal2SequenceBoolean4.Name = "chkExternal2SequenceBoolean4"
        Me.chkExternal2SequenceBoolean4.Size = New System.Drawing.Size(79, 20)
        Me.chkExternal2SequenceBoolean4.TabIndex = 198
        Me.chkExternal2SequenceBoolean4.Visible = False
        '
        'cboExternal2SequenceSelection0
        '
        Me.cboExternal2SequenceSelection0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2SequenceSelection0.Location = New System.Drawing.Point(6, 25)
        Me.cboExternal2SequenceSelection0.Name = "cboExternal2SequenceSelection0"
        Me.cboExternal2SequenceSelection0.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2SequenceSelection0.TabIndex = 174
        Me.cboExternal2SequenceSelection0.Visible = False
        '
        'chkExternal2SequenceBoolean3
        '
        Me.chkExternal2SequenceBoolean3.Location = New System.Drawing.Point(184, 93)
        Me.chkExternal2SequenceBoolean3.Name = "chkExternal2SequenceBoolean3"
        Me.chkExternal2SequenceBoolean3.Size = New System.Drawing.Size(79, 20)
        Me.chkExternal2SequenceBoolean3.TabIndex = 197
        Me.chkExternal2SequenceBoolean3.Visible = False
        '
        'lblExternal2SequenceSelection2
        '
        Me.lblExternal2SequenceSelection2.Location = New System.Drawing.Point(6, 90)
        Me.lblExternal2SequenceSelection2.Name = "lblExternal2SequenceSelection2"
        Me.lblExternal2SequenceSelection2.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2SequenceSelection2.TabIndex = 176
        Me.lblExternal2SequenceSelection2.Visible = False
        '
        'chkExternal2SequenceBoolean2
        '
        Me.chkExternal2SequenceBoolean2.Location = New System.Drawing.Point(184, 67)
        Me.chkExternal2SequenceBoolean2.Name = "chkExternal2SequenceBoolean2"
        Me.chkExternal2SequenceBoolean2.Size = New System.Drawing.Size(79, 20)
        Me.chkExternal2SequenceBoolean2.TabIndex = 196
        Me.chkExternal2SequenceBoolean2.Visible = False
        '
        'cboExternal2SequenceSelection3
        '
        Me.cboExternal2SequenceSelection3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2SequenceSelection3.Location = New System.Drawing.Point(6, 148)
        Me.cboExternal2SequenceSelection3.Name = "cboExternal2SequenceSelection3"
        Me.cboExternal2SequenceSelection3.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2SequenceSelection3.TabIndex = 177
        Me.cboExternal2SequenceSelection3.Visible = False
        '
        'chkExternal2SequenceBoolean1
        '
        Me.chkExternal2SequenceBoolean1.Location = New System.Drawing.Point(184, 41)
        Me.chkExternal2SequenceBoolean1.Name = "chkExternal2SequenceBoolean1"
        Me.chkExternal2SequenceBoolean1.Size = New System.Drawing.Size(79, 20)
        Me.chkExternal2SequenceBoolean1.TabIndex = 195
        Me.chkExternal2SequenceBoolean1.Visible = False
        '
        'lblExternal2SequenceSelection3
        '
        Me.lblExternal2SequenceSelection3.Location = New System.Drawing.Point(6, 131)
        Me.lblExternal2SequenceSelection3.Name = "lblExternal2SequenceSelection3"
        Me.lblExternal2SequenceSelection3.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2SequenceSelection3.TabIndex = 178
        Me.lblExternal2SequenceSelection3.Visible = False
        '
        'txtExternal2SequenceText5
        '
        Me.txtExternal2SequenceText5.Location = New System.Drawing.Point(108, 231)
        Me.txtExternal2SequenceText5.Name = "txtExternal2SequenceText5"
        Me.txtExternal2SequenceText5.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2SequenceText5.TabIndex = 194
        Me.txtExternal2SequenceText5.Visible = False
        '
        'cboExternal2SequenceSelection4
        '
        Me.cboExternal2SequenceSelection4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2SequenceSelection4.Location = New System.Drawing.Point(6, 189)
        Me.cboExternal2SequenceSelection4.Name = "cboExternal2SequenceSelection4"
        Me.cboExternal2SequenceSelection4.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2SequenceSelection4.TabIndex = 179
        Me.cboExternal2SequenceSelection4.Visible = False
        '
        'chkExternal2SequenceBoolean0
        '
        Me.chkExternal2SequenceBoolean0.Location = New System.Drawing.Point(184, 15)
        Me.chkExternal2SequenceBoolean0.Name = "chkExternal2SequenceBoolean0"
        Me.chkExternal2SequenceBoolean0.Size = New System.Drawing.Size(79, 20)
        Me.chkExternal2SequenceBoolean0.TabIndex = 170
        Me.chkExternal2SequenceBoolean0.Visible = False
        '
        'lblExternal2SequenceSelection4
        '
        Me.lblExternal2SequenceSelection4.Location = New System.Drawing.Point(6, 172)
        Me.lblExternal2SequenceSelection4.Name = "lblExternal2SequenceSelection4"
        Me.lblExternal2SequenceSelection4.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2SequenceSelection4.TabIndex = 180
        Me.lblExternal2SequenceSelection4.Visible = False
        '
        'lblExternal2SequenceText5
        '
        Me.lblExternal2SequenceText5.AutoSize = True
        Me.lblExternal2SequenceText5.Location = New System.Drawing.Point(108, 213)
        Me.lblExternal2SequenceText5.Name = "lblExternal2SequenceText5"
        Me.lblExternal2SequenceText5.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2SequenceText5.TabIndex = 193
        Me.lblExternal2SequenceText5.Visible = False
        '
        'cboExternal2SequenceSelection5
        '
        Me.cboExternal2SequenceSelection5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2SequenceSelection5.Location = New System.Drawing.Point(6, 230)
        Me.cboExternal2SequenceSelection5.Name = "cboExternal2SequenceSelection5"
        Me.cboExternal2SequenceSelection5.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2SequenceSelection5.TabIndex = 181
        Me.cboExternal2SequenceSelection5.Visible = False
        '
        'txtExternal2SequenceText4
        '
        Me.txtExternal2SequenceText4.Location = New System.Drawing.Point(108, 190)
        Me.txtExternal2SequenceText4.Name = "txtExternal2SequenceText4"
        Me.txtExternal2SequenceText4.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2SequenceText4.TabIndex = 192
        Me.txtExternal2SequenceText4.Visible = False
        '
        'lblExternal2SequenceSelection5
        '
        Me.lblExternal2SequenceSelection5.Location = New System.Drawing.Point(6, 213)
        Me.lblExternal2SequenceSelection5.Name = "lblExternal2SequenceSelection5"
        Me.lblExternal2SequenceSelection5.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2SequenceSelection5.TabIndex = 182
        Me.lblExternal2SequenceSelection5.Visible = False
        '
        'lblExternal2SequenceText4
        '
        Me.lblExternal2SequenceText4.AutoSize = True
        Me.lblExternal2SequenceText4.Location = New System.Drawing.Point(108, 172)
        Me.lblExternal2SequenceText4.Name = "lblExternal2SequenceText4"
        Me.lblExternal2SequenceText4.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2SequenceText4.TabIndex = 191
        Me.lblExternal2SequenceText4.Visible = False
        '
        'lblExternal2SequenceText0
        '
        Me.lblExternal2SequenceText0.AutoSize = True
        Me.lblExternal2SequenceText0.Location = New System.Drawing.Point(108, 8)
        Me.lblExternal2SequenceText0.Name = "lblExternal2SequenceText0"
        Me.lblExternal2SequenceText0.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2SequenceText0.TabIndex = 183
        Me.lblExternal2SequenceText0.Visible = False
        '
        'txtExternal2SequenceText3
        '
        Me.txtExternal2SequenceText3.Location = New System.Drawing.Point(108, 149)
        Me.txtExternal2SequenceText3.Name = "txtExternal2SequenceText3"
        Me.txtExternal2SequenceText3.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2SequenceText3.TabIndex = 190
        Me.txtExternal2SequenceText3.Visible = False
        '
        'txtExternal2SequenceText0
        '
        Me.txtExternal2SequenceText0.Location = New System.Drawing.Point(108, 26)
        Me.txtExternal2SequenceText0.Name = "txtExternal2SequenceText0"
        Me.txtExternal2SequenceText0.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2SequenceText0.TabIndex = 184
        Me.txtExternal2SequenceText0.Visible = False
        '
        'lblExternal2SequenceText3
        '
        Me.lblExternal2SequenceText3.AutoSize = True
        Me.lblExternal2SequenceText3.Location = New System.Drawing.Point(108, 131)
        Me.lblExternal2SequenceText3.Name = "lblExternal2SequenceText3"
        Me.lblExternal2SequenceText3.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2SequenceText3.TabIndex = 189
        Me.lblExternal2SequenceText3.Visible = False
        '
        'lblExternal2SequenceText1
        '
        Me.lblExternal2SequenceText1.AutoSize = True
        Me.lblExternal2SequenceText1.Location = New System.Drawing.Point(108, 49)
        Me.lblExternal2SequenceText1.Name = "lblExternal2SequenceText1"
        Me.lblExternal2SequenceText1.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2SequenceText1.TabIndex = 185
        Me.lblExternal2SequenceText1.Visible = False
        '
        'txtExternal2SequenceText2
        '
        Me.txtExternal2SequenceText2.Location = New System.Drawing.Point(108, 108)
        Me.txtExternal2SequenceText2.Name = "txtExternal2SequenceText2"
        Me.txtExternal2SequenceText2.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2SequenceText2.TabIndex = 188
        Me.txtExternal2SequenceText2.Visible = False
        '
        'txtExternal2SequenceText1
        '
        Me.txtExternal2SequenceText1.Location = New System.Drawing.Point(108, 67)
        Me.txtExternal2SequenceText1.Name = "txtExternal2SequenceText1"
        Me.txtExternal2SequenceText1.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal2SequenceText1.TabIndex = 186
        Me.txtExternal2SequenceText1.Visible = False
        '
        'lblExternal2SequenceText2
        '
        Me.lblExternal2SequenceText2.AutoSize = True
        Me.lblExternal2SequenceText2.Location = New System.Drawing.Point(108, 90)
        Me.lblExternal2SequenceText2.Name = "lblExternal2SequenceText2"
        Me.lblExternal2SequenceText2.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal2SequenceText2.TabIndex = 187
        Me.lblExternal2SequenceText2.Visible = False
        '
        'tpComponent
        '
        Me.tpComponent.Controls.Add(Me.lblExternal2CompSelection0)
        Me.tpComponent.Controls.Add(Me.btnExternal2SetComp)
        Me.tpComponent.Controls.Add(Me.cboExternal2CompSelection1)
        Me.tpComponent.Controls.Add(Me.btnExternal2FromComp)
        Me.tpComponent.Controls.Add(Me.lblExternal2CompSelection1)
        Me.tpComponent.Controls.Add(Me.chkExternal2CompBoolean5)
        Me.tpComponent.Controls.Add(Me.cboExternal2CompSelection2)
        Me.tpComponent.Controls.Add(Me.chkExternal2CompBoolean4)
        Me.tpComponent.Controls.Add(Me.cboExternal2CompSelection0)
        Me.tpComponent.Controls.Add(Me.chkExternal2CompBoolean3)
        Me.tpComponent.Controls.Add(Me.lblExternal2CompSelection2)
        Me.tpComponent.Controls.Add(Me.chkExternal2CompBoolean2)
        Me.tpComponent.Controls.Add(Me.cboExternal2CompSelection3)
        Me.tpComponent.Controls.Add(Me.chkExternal2CompBoolean1)
        Me.tpComponent.Controls.Add(Me.lblExternal2CompSelection3)
        Me.tpComponent.Controls.Add(Me.txtExternal2CompText5)
        Me.tpComponent.Controls.Add(Me.cboExternal2CompSelection4)
        Me.tpComponent.Controls.Add(Me.chkExternal2CompBoolean0)
        Me.tpComponent.Controls.Add(Me.lblExternal2CompSelection4)
        Me.tpComponent.Controls.Add(Me.lblExternal2CompText5)
        Me.tpComponent.Controls.Add(Me.cboExternal2CompSelection5)
        Me.tpComponent.Controls.Add(Me.txtExternal2CompText4)
        Me.tpComponent.Controls.Add(Me.lblExternal2CompSelection5)
        Me.tpComponent.Controls.Add(Me.lblExternal2CompText4)
        Me.tpComponent.Controls.Add(Me.lblExternal2CompText0)
        Me.tpComponent.Controls.Add(Me.txtExternal2CompText3)
        Me.tpComponent.Controls.Add(Me.txtExternal2CompText0)
        Me.tpComponent.Controls.Add(Me.lblExternal2CompText3)
        Me.tpComponent.Controls.Add(Me.lblExternal2CompText1)
        Me.tpComponent.Controls.Add(Me.txtExternal2CompText2)
        Me.tpComponent.Controls.Add(Me.txtExternal2CompText1)
        Me.tpComponent.Controls.Add(Me.lblExternal2CompText2)
        Me.tpComponent.Location = New System.Drawing.Point(4, 22)
        Me.tpComponent.Name = "tpComponent"
        Me.tpComponent.Padding = New System.Windows.Forms.Padding(3)
        Me.tpComponent.Size = New System.Drawing.Size(266, 256)
        Me.tpComponent.TabIndex = 1
        Me.tpComponent.Text = "Component"
        Me.tpComponent.UseVisualStyleBackColor = True
        '
        'lblExternal2CompSelection0
        '
        Me.lblExternal2CompSelection0.Location = New System.Drawing.Point(6, 8)
        Me.lblExternal2CompSelection0.Name = "lblExternal2CompSelection0"
        Me.lblExternal2CompSelection0.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2CompSelection0.TabIndex = 143
        Me.lblExternal2CompSelection0.Visible = False
        '
        'btnExternal2SetComp
        '
        Me.btnExternal2SetComp.Location = New System.Drawing.Point(181, 200)
        Me.btnExternal2SetComp.Name = "btnExternal2SetComp"
        Me.btnExternal2SetComp.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal2SetComp.TabIndex = 169
        Me.btnExternal2SetComp.Text = "&Set Comp"
        Me.btnExternal2SetComp.UseVisualStyleBackColor = True
        Me.btnExternal2SetComp.Visible = False
        '
        'cboExternal2CompSelection1
        '
        Me.cboExternal2CompSelection1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2CompSelection1.Location = New System.Drawing.Point(6, 66)
        Me.cboExternal2CompSelection1.Name = "cboExternal2CompSelection1"
        Me.cboExternal2CompSelection1.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2CompSelection1.TabIndex = 139
        Me.cboExternal2CompSelection1.Visible = False
        '
        'btnExternal2FromComp
        '
        Me.btnExternal2FromComp.Location = New System.Drawing.Point(181, 167)
        Me.btnExternal2FromComp.Name = "btnExternal2FromComp"
        Me.btnExternal2FromComp.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal2FromComp.TabIndex = 168
        Me.btnExternal2FromComp.Text = "&From Comp"
        Me.btnExternal2FromComp.UseVisualStyleBackColor = True
        Me.btnExternal2FromComp.Visible = False
        '
        'lblExternal2CompSelection1
        '
        Me.lblExternal2CompSelection1.Location = New System.Drawing.Point(6, 49)
        Me.lblExternal2CompSelection1.Name = "lblExternal2CompSelection1"
        Me.lblExternal2CompSelection1.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2CompSelection1.TabIndex = 141
        Me.lblExternal2CompSelection1.Visible = False
        '
        'chkExternal2CompBoolean5
        '
        Me.chkExternal2CompBoolean5.Location = New System.Drawing.Point(184, 138)
        Me.chkExternal2CompBoolean5.Name = "chkExternal2CompBoolean5"
        Me.chkExternal2CompBoolean5.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal2CompBoolean5.TabIndex = 167
        Me.chkExternal2CompBoolean5.Visible = False
        '
        'cboExternal2CompSelection2
        '
        Me.cboExternal2CompSelection2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2CompSelection2.Location = New System.Drawing.Point(6, 107)
        Me.cboExternal2CompSelection2.Name = "cboExternal2CompSelection2"
        Me.cboExternal2CompSelection2.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2CompSelection2.TabIndex = 140
        Me.cboExternal2CompSelection2.Visible = False
        '
        'chkExternal2CompBoolean4
        '
        Me.chkExternal2CompBoolean4.Location = New System.Drawing.Point(184, 116)
        Me.chkExternal2CompBoolean4.Name = "chkExternal2CompBoolean4"
        Me.chkExternal2CompBoolean4.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal2CompBoolean4.TabIndex = 166
        Me.chkExternal2CompBoolean4.Visible = False
        '
        'cboExternal2CompSelection0
        '
        Me.cboExternal2CompSelection0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2CompSelection0.Location = New System.Drawing.Point(6, 25)
        Me.cboExternal2CompSelection0.Name = "cboExternal2CompSelection0"
        Me.cboExternal2CompSelection0.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal2CompSelection0.TabIndex = 142
        Me.cboExternal2CompSelection0.Visible = False
        '
        'chkExternal2CompBoolean3
        '
        Me.chkExternal2CompBoolean3.Location = New System.Drawing.Point(184, 93)
        Me.chkExternal2CompBoolean3.Name = "chkExternal2CompBoolean3"
        Me.chkExternal2CompBoolean3.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal2CompBoolean3.TabIndex = 165
        Me.chkExternal2CompBoolean3.Visible = False
        '
        'lblExternal2CompSelection2
        '
        Me.lblExternal2CompSelection2.Location = New System.Drawing.Point(6, 90)
        Me.lblExternal2CompSelection2.Name = "lblExternal2CompSelection2"
        Me.lblExternal2CompSelection2.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal2CompSelection2.TabIndex = 144
        Me.lblExternal2CompSelection2.Visible = False
        '
        'chkExternal2CompBoolean2
        '
        Me.chkExternal2CompBoolean2.Location = New System.Drawing.Point(184, 67)
        Me.chkExternal2CompBoolean2.Name = "chkExternal2CompBoolean2"
        Me.chkExternal2CompBoolean2.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal2CompBoolean2.TabIndex = 164
        Me.chkExternal2CompBoolean2.Visible = False
        '
        'cboExternal2CompSelection3
        '
        Me.cboExternal2CompSelection3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal2CompSelection3.Location = New System.Drawing.Point(6, 148)
        Me.cboExternal2CompSelection3.Name = "cboExternal2CompSelection3"
    End Sub

#End Region

End Class
