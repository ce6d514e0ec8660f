Partial Class FormSignature
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        '
        'chkExternal3Boolean4
        '
        Me.chkExternal3Boolean4.Name = "chkExternal3Boolean4"
        Me.chkExternal3Boolean4.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3Boolean4.TabIndex = 93
        Me.chkExternal3Boolean4.Visible = False
        '
        'lblExternal3Text0
        '
        Me.lblExternal3Text0.AutoSize = True
        Me.lblExternal3Text0.Location = New System.Drawing.Point(105, 0)
        Me.lblExternal3Text0.Name = "lblExternal3Text0"
        Me.lblExternal3Text0.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3Text0.TabIndex = 77
        Me.lblExternal3Text0.Visible = False
        '
        'chkExternal3Boolean3
        '
        Me.chkExternal3Boolean3.Location = New System.Drawing.Point(181, 85)
        Me.chkExternal3Boolean3.Name = "chkExternal3Boolean3"
        Me.chkExternal3Boolean3.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3Boolean3.TabIndex = 92
        Me.chkExternal3Boolean3.Visible = False
        '
        'txtExternal3Text0
        '
        Me.txtExternal3Text0.Location = New System.Drawing.Point(105, 18)
        Me.txtExternal3Text0.Name = "txtExternal3Text0"
        Me.txtExternal3Text0.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3Text0.TabIndex = 78
        Me.txtExternal3Text0.Visible = False
        '
        'chkExternal3Boolean2
        '
        Me.chkExternal3Boolean2.Location = New System.Drawing.Point(181, 59)
        Me.chkExternal3Boolean2.Name = "chkExternal3Boolean2"
        Me.chkExternal3Boolean2.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3Boolean2.TabIndex = 91
        Me.chkExternal3Boolean2.Visible = False
        '
        'lblExternal3Text1
        '
        Me.lblExternal3Text1.AutoSize = True
        Me.lblExternal3Text1.Location = New System.Drawing.Point(105, 41)
        Me.lblExternal3Text1.Name = "lblExternal3Text1"
        Me.lblExternal3Text1.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3Text1.TabIndex = 79
        Me.lblExternal3Text1.Visible = False
        '
        'chkExternal3Boolean1
        '
        Me.chkExternal3Boolean1.Location = New System.Drawing.Point(181, 33)
        Me.chkExternal3Boolean1.Name = "chkExternal3Boolean1"
        Me.chkExternal3Boolean1.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3Boolean1.TabIndex = 90
        Me.chkExternal3Boolean1.Visible = False
        '
        'txtExternal3Text1
        '
        Me.txtExternal3Text1.Location = New System.Drawing.Point(105, 59)
        Me.txtExternal3Text1.Name = "txtExternal3Text1"
        Me.txtExternal3Text1.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3Text1.TabIndex = 80
        Me.txtExternal3Text1.Visible = False
        '
        'txtExternal3Text5
        '
        Me.txtExternal3Text5.Location = New System.Drawing.Point(105, 223)
        Me.txtExternal3Text5.Name = "txtExternal3Text5"
        Me.txtExternal3Text5.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3Text5.TabIndex = 88
        Me.txtExternal3Text5.Visible = False
        '
        'lblExternal3Text2
        '
        Me.lblExternal3Text2.AutoSize = True
        Me.lblExternal3Text2.Location = New System.Drawing.Point(105, 82)
        Me.lblExternal3Text2.Name = "lblExternal3Text2"
        Me.lblExternal3Text2.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3Text2.TabIndex = 81
        Me.lblExternal3Text2.Visible = False
        '
        'chkExternal3Boolean0
        '
        Me.chkExternal3Boolean0.Location = New System.Drawing.Point(181, 7)
        Me.chkExternal3Boolean0.Name = "chkExternal3Boolean0"
        Me.chkExternal3Boolean0.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3Boolean0.TabIndex = 60
        Me.chkExternal3Boolean0.Visible = False
        '
        'txtExternal3Text2
        '
        Me.txtExternal3Text2.Location = New System.Drawing.Point(105, 100)
        Me.txtExternal3Text2.Name = "txtExternal3Text2"
        Me.txtExternal3Text2.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3Text2.TabIndex = 82
        Me.txtExternal3Text2.Visible = False
        '
        'lblExternal3Text5
        '
        Me.lblExternal3Text5.AutoSize = True
        Me.lblExternal3Text5.Location = New System.Drawing.Point(105, 205)
        Me.lblExternal3Text5.Name = "lblExternal3Text5"
        Me.lblExternal3Text5.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3Text5.TabIndex = 87
        Me.lblExternal3Text5.Visible = False
        '
        'lblExternal3Text3
        '
        Me.lblExternal3Text3.AutoSize = True
        Me.lblExternal3Text3.Location = New System.Drawing.Point(105, 123)
        Me.lblExternal3Text3.Name = "lblExternal3Text3"
        Me.lblExternal3Text3.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3Text3.TabIndex = 83
        Me.lblExternal3Text3.Visible = False
        '
        'txtExternal3Text4
        '
        Me.txtExternal3Text4.Location = New System.Drawing.Point(105, 182)
        Me.txtExternal3Text4.Name = "txtExternal3Text4"
        Me.txtExternal3Text4.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3Text4.TabIndex = 86
        Me.txtExternal3Text4.Visible = False
        '
        'txtExternal3Text3
        '
        Me.txtExternal3Text3.Location = New System.Drawing.Point(105, 141)
        Me.txtExternal3Text3.Name = "txtExternal3Text3"
        Me.txtExternal3Text3.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3Text3.TabIndex = 84
        Me.txtExternal3Text3.Visible = False
        '
        'lblExternal3Text4
        '
        Me.lblExternal3Text4.AutoSize = True
        Me.lblExternal3Text4.Location = New System.Drawing.Point(105, 164)
        Me.lblExternal3Text4.Name = "lblExternal3Text4"
        Me.lblExternal3Text4.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3Text4.TabIndex = 85
        Me.lblExternal3Text4.Visible = False
        '
        'btnExternal3HoldImage
        '
        Me.btnExternal3HoldImage.Location = New System.Drawing.Point(287, 237)
        Me.btnExternal3HoldImage.Name = "btnExternal3HoldImage"
        Me.btnExternal3HoldImage.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal3HoldImage.TabIndex = 112
        Me.btnExternal3HoldImage.Text = "Hold Image"
        Me.btnExternal3HoldImage.UseVisualStyleBackColor = True
        Me.btnExternal3HoldImage.Visible = False
        '
        'btnExternal3HoldWave
        '
        Me.btnExternal3HoldWave.Location = New System.Drawing.Point(287, 208)
        Me.btnExternal3HoldWave.Name = "btnExternal3HoldWave"
        Me.btnExternal3HoldWave.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal3HoldWave.TabIndex = 111
        Me.btnExternal3HoldWave.Text = "Hold Wave"
        Me.btnExternal3HoldWave.UseVisualStyleBackColor = True
        Me.btnExternal3HoldWave.Visible = False
        '
        'btnExternal3HoldReading
        '
        Me.btnExternal3HoldReading.Location = New System.Drawing.Point(287, 179)
        Me.btnExternal3HoldReading.Name = "btnExternal3HoldReading"
        Me.btnExternal3HoldReading.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal3HoldReading.TabIndex = 110
        Me.btnExternal3HoldReading.Text = "Hold Reading"
        Me.btnExternal3HoldReading.UseVisualStyleBackColor = True
        Me.btnExternal3HoldReading.Visible = False
        '
        'chkExternal3ImageRT
        '
        Me.chkExternal3ImageRT.AutoSize = True
        Me.chkExternal3ImageRT.Location = New System.Drawing.Point(287, 156)
        Me.chkExternal3ImageRT.Name = "chkExternal3ImageRT"
        Me.chkExternal3ImageRT.Size = New System.Drawing.Size(73, 17)
        Me.chkExternal3ImageRT.TabIndex = 109
        Me.chkExternal3ImageRT.Text = "Image RT"
        Me.chkExternal3ImageRT.UseVisualStyleBackColor = True
        Me.chkExternal3ImageRT.Visible = False
        '
        'chkExternal3WaveRT
        '
        Me.chkExternal3WaveRT.AutoSize = True
        Me.chkExternal3WaveRT.Location = New System.Drawing.Point(287, 132)
        Me.chkExternal3WaveRT.Name = "chkExternal3WaveRT"
        Me.chkExternal3WaveRT.Size = New System.Drawing.Size(73, 17)
        Me.chkExternal3WaveRT.TabIndex = 108
        Me.chkExternal3WaveRT.Text = "Wave RT"
        Me.chkExternal3WaveRT.UseVisualStyleBackColor = True
        Me.chkExternal3WaveRT.Visible = False
        '
        'chkExternal3ReadingRT
        '
        Me.chkExternal3ReadingRT.AutoSize = True
        Me.chkExternal3ReadingRT.Location = New System.Drawing.Point(287, 108)
        Me.chkExternal3ReadingRT.Name = "chkExternal3ReadingRT"
        Me.chkExternal3ReadingRT.Size = New System.Drawing.Size(84, 17)
        Me.chkExternal3ReadingRT.TabIndex = 107
        Me.chkExternal3ReadingRT.Text = "Reading RT"
        Me.chkExternal3ReadingRT.UseVisualStyleBackColor = True
        Me.chkExternal3ReadingRT.Visible = False
        '
        'btnExternal3GetImage
        '
        Me.btnExternal3GetImage.Location = New System.Drawing.Point(287, 78)
        Me.btnExternal3GetImage.Name = "btnExternal3GetImage"
        Me.btnExternal3GetImage.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal3GetImage.TabIndex = 106
        Me.btnExternal3GetImage.Text = "Get Image"
        Me.btnExternal3GetImage.UseVisualStyleBackColor = True
        Me.btnExternal3GetImage.Visible = False
        '
        'btnExternal3GetWave
        '
        Me.btnExternal3GetWave.Location = New System.Drawing.Point(287, 49)
        Me.btnExternal3GetWave.Name = "btnExternal3GetWave"
        Me.btnExternal3GetWave.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal3GetWave.TabIndex = 105
        Me.btnExternal3GetWave.Text = "Get Wave"
        Me.btnExternal3GetWave.UseVisualStyleBackColor = True
        Me.btnExternal3GetWave.Visible = False
        '
        'btnExternal3GetReading
        '
        Me.btnExternal3GetReading.Location = New System.Drawing.Point(287, 20)
        Me.btnExternal3GetReading.Name = "btnExternal3GetReading"
        Me.btnExternal3GetReading.Size = New System.Drawing.Size(88, 23)
        Me.btnExternal3GetReading.TabIndex = 104
        Me.btnExternal3GetReading.Text = "Get Reading"
        Me.btnExternal3GetReading.UseVisualStyleBackColor = True
        Me.btnExternal3GetReading.Visible = False
        '
        'txtExternal3
        '
        Me.txtExternal3.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExternal3.ForeColor = System.Drawing.Color.Blue
        Me.txtExternal3.Location = New System.Drawing.Point(526, 187)
        Me.txtExternal3.Name = "txtExternal3"
        Me.txtExternal3.ReadOnly = True
        Me.txtExternal3.Size = New System.Drawing.Size(124, 35)
        Me.txtExternal3.TabIndex = 67
        Me.txtExternal3.Visible = False
        '
        'tabExternal4
        '
        Me.tabExternal4.Controls.Add(Me.lblExternal4HoldReading)
        Me.tabExternal4.Controls.Add(Me.lblExternal4Reading)
        Me.tabExternal4.Controls.Add(Me.txtExternal4Hold)
        Me.tabExternal4.Controls.Add(Me.panelExternal4)
        Me.tabExternal4.Controls.Add(Me.gbExternal4)
        Me.tabExternal4.Controls.Add(Me.txtExternal4)
        Me.tabExternal4.Location = New System.Drawing.Point(4, 22)
        Me.tabExternal4.Name = "tabExternal4"
        Me.tabExternal4.Size = New System.Drawing.Size(880, 555)
        Me.tabExternal4.TabIndex = 15
        Me.tabExternal4.UseVisualStyleBackColor = True
        '
        'lblExternal4HoldReading
        '
        Me.lblExternal4HoldReading.AutoSize = True
        Me.lblExternal4HoldReading.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExternal4HoldReading.Location = New System.Drawing.Point(405, 241)
        Me.lblExternal4HoldReading.Name = "lblExternal4HoldReading"
        Me.lblExternal4HoldReading.Size = New System.Drawing.Size(110, 20)
        Me.lblExternal4HoldReading.TabIndex = 74
        Me.lblExternal4HoldReading.Text = "Hold Reading:"
        '
        'lblExternal4Reading
        '
        Me.lblExternal4Reading.AutoSize = True
        Me.lblExternal4Reading.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExternal4Reading.Location = New System.Drawing.Point(442, 191)
        Me.lblExternal4Reading.Name = "lblExternal4Reading"
        Me.lblExternal4Reading.Size = New System.Drawing.Size(73, 20)
        Me.lblExternal4Reading.TabIndex = 73
        Me.lblExternal4Reading.Text = "Reading:"
        '
        'txtExternal4Hold
        '
        Me.txtExternal4Hold.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExternal4Hold.ForeColor = System.Drawing.Color.Green
        Me.txtExternal4Hold.Location = New System.Drawing.Point(521, 241)
        Me.txtExternal4Hold.Name = "txtExternal4Hold"
        Me.txtExternal4Hold.ReadOnly = True
        Me.txtExternal4Hold.Size = New System.Drawing.Size(122, 35)
        Me.txtExternal4Hold.TabIndex = 72
        Me.txtExternal4Hold.Visible = False
        '
        'panelExternal4
        '
        Me.panelExternal4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelExternal4.Controls.Add(Me.pbExternal4)
        Me.panelExternal4.Location = New System.Drawing.Point(407, 13)
        Me.panelExternal4.Name = "panelExternal4"
        Me.panelExternal4.Size = New System.Drawing.Size(154, 106)
        Me.panelExternal4.TabIndex = 69
        Me.panelExternal4.Visible = False
        '
        'pbExternal4
        '
        Me.pbExternal4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbExternal4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbExternal4.Location = New System.Drawing.Point(0, 0)
        Me.pbExternal4.Name = "pbExternal4"
        Me.pbExternal4.Size = New System.Drawing.Size(150, 102)
        Me.pbExternal4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbExternal4.TabIndex = 2
        Me.pbExternal4.TabStop = False
        '
        'gbExternal4
        '
        Me.gbExternal4.Controls.Add(Me.TabControl4)
        Me.gbExternal4.Controls.Add(Me.btnExternal4HoldImage)
        Me.gbExternal4.Controls.Add(Me.btnExternal4HoldWave)
        Me.gbExternal4.Controls.Add(Me.btnExternal4HoldReading)
        Me.gbExternal4.Controls.Add(Me.chkExternal4ImageRT)
        Me.gbExternal4.Controls.Add(Me.chkExternal4WaveRT)
        Me.gbExternal4.Controls.Add(Me.chkExternal4ReadingRT)
        Me.gbExternal4.Controls.Add(Me.btnExternal4GetImage)
        Me.gbExternal4.Controls.Add(Me.btnExternal4GetWave)
        Me.gbExternal4.Controls.Add(Me.btnExternal4GetReading)
        Me.gbExternal4.Location = New System.Drawing.Point(6, 5)
        Me.gbExternal4.Name = "gbExternal4"
        Me.gbExternal4.Size = New System.Drawing.Size(368, 290)
        Me.gbExternal4.TabIndex = 68
        Me.gbExternal4.TabStop = False
        '
        'TabControl4
        '
        Me.TabControl4.Controls.Add(Me.tpE4Sequence)
        Me.TabControl4.Controls.Add(Me.tpE4Component)
        Me.TabControl4.Controls.Add(Me.tpE4Pin)
        Me.TabControl4.Controls.Add(Me.tpE4Range)
        Me.TabControl4.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl4.Location = New System.Drawing.Point(6, 8)
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(265, 278)
        Me.TabControl4.TabIndex = 202
        '
        'tpE4Sequence
        '
        Me.tpE4Sequence.Controls.Add(Me.lblExternal4SequenceSelection0)
        Me.tpE4Sequence.Controls.Add(Me.cboExternal4SequenceSelection1)
        Me.tpE4Sequence.Controls.Add(Me.lblExternal4SequenceSelection1)
        Me.tpE4Sequence.Controls.Add(Me.cboExternal4SequenceSelection2)
        Me.tpE4Sequence.Controls.Add(Me.cboExternal4SequenceSelection0)
        Me.tpE4Sequence.Controls.Add(Me.lblExternal4SequenceSelection2)
        Me.tpE4Sequence.Controls.Add(Me.cboExternal4SequenceSelection3)
        Me.tpE4Sequence.Controls.Add(Me.lblExternal4SequenceSelection3)
        Me.tpE4Sequence.Controls.Add(Me.cboExternal4SequenceSelection4)
        Me.tpE4Sequence.Controls.Add(Me.lblExternal4SequenceSelection4)
        Me.tpE4Sequence.Controls.Add(Me.cboExternal4SequenceSelection5)
        Me.tpE4Sequence.Controls.Add(Me.lblExternal4SequenceSelection5)
        Me.tpE4Sequence.Controls.Add(Me.lblExternal4SequenceText0)
        Me.tpE4Sequence.Controls.Add(Me.txtExternal4SequenceText0)
        Me.tpE4Sequence.Controls.Add(Me.lblExternal4SequenceText1)
        Me.tpE4Sequence.Controls.Add(Me.txtExternal4SequenceText1)
        Me.tpE4Sequence.Controls.Add(Me.lblExternal4SequenceText2)
        Me.tpE4Sequence.Controls.Add(Me.txtExternal4SequenceText2)
        Me.tpE4Sequence.Controls.Add(Me.lblExternal4SequenceText3)
        Me.tpE4Sequence.Controls.Add(Me.txtExternal4SequenceText3)
        Me.tpE4Sequence.Controls.Add(Me.lblExternal4SequenceText4)
        Me.tpE4Sequence.Controls.Add(Me.txtExternal4SequenceText4)
        Me.tpE4Sequence.Controls.Add(Me.lblExternal4SequenceText5)
        Me.tpE4Sequence.Controls.Add(Me.chkExternal4SequenceBoolean0)
        Me.tpE4Sequence.Controls.Add(Me.txtExternal4SequenceText5)
        Me.tpE4Sequence.Controls.Add(Me.chkExternal4SequenceBoolean1)
        Me.tpE4Sequence.Controls.Add(Me.chkExternal4SequenceBoolean2)
        Me.tpE4Sequence.Controls.Add(Me.chkExternal4SequenceBoolean3)
        Me.tpE4Sequence.Controls.Add(Me.chkExternal4SequenceBoolean4)
        Me.tpE4Sequence.Controls.Add(Me.chkExternal4SequenceBoolean5)
        Me.tpE4Sequence.Controls.Add(Me.btnExternal4FromSequence)
        Me.tpE4Sequence.Controls.Add(Me.btnExternal4SetSequence)
        Me.tpE4Sequence.Location = New System.Drawing.Point(4, 22)
        Me.tpE4Sequence.Name = "tpE4Sequence"
        Me.tpE4Sequence.Padding = New System.Windows.Forms.Padding(3)
        Me.tpE4Sequence.Size = New System.Drawing.Size(257, 252)
        Me.tpE4Sequence.TabIndex = 0
        Me.tpE4Sequence.Text = "Sequence"
        Me.tpE4Sequence.UseVisualStyleBackColor = True
        '
        'lblExternal4SequenceSelection0
        '
        Me.lblExternal4SequenceSelection0.Location = New System.Drawing.Point(6, 5)
        Me.lblExternal4SequenceSelection0.Name = "lblExternal4SequenceSelection0"
        Me.lblExternal4SequenceSelection0.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4SequenceSelection0.TabIndex = 111
        Me.lblExternal4SequenceSelection0.Visible = False
        '
        'cboExternal4SequenceSelection1
        '
        Me.cboExternal4SequenceSelection1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4SequenceSelection1.Location = New System.Drawing.Point(6, 63)
        Me.cboExternal4SequenceSelection1.Name = "cboExternal4SequenceSelection1"
        Me.cboExternal4SequenceSelection1.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4SequenceSelection1.TabIndex = 107
        Me.cboExternal4SequenceSelection1.Visible = False
        '
        'lblExternal4SequenceSelection1
        '
        Me.lblExternal4SequenceSelection1.Location = New System.Drawing.Point(6, 46)
        Me.lblExternal4SequenceSelection1.Name = "lblExternal4SequenceSelection1"
        Me.lblExternal4SequenceSelection1.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4SequenceSelection1.TabIndex = 109
        Me.lblExternal4SequenceSelection1.Visible = False
        '
        'cboExternal4SequenceSelection2
        '
        Me.cboExternal4SequenceSelection2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4SequenceSelection2.Location = New System.Drawing.Point(6, 104)
        Me.cboExternal4SequenceSelection2.Name = "cboExternal4SequenceSelection2"
        Me.cboExternal4SequenceSelection2.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4SequenceSelection2.TabIndex = 108
        Me.cboExternal4SequenceSelection2.Visible = False
        '
        'cboExternal4SequenceSelection0
        '
        Me.cboExternal4SequenceSelection0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4SequenceSelection0.Location = New System.Drawing.Point(6, 22)
        Me.cboExternal4SequenceSelection0.Name = "cboExternal4SequenceSelection0"
        Me.cboExternal4SequenceSelection0.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4SequenceSelection0.TabIndex = 110
        Me.cboExternal4SequenceSelection0.Visible = False
        '
        'lblExternal4SequenceSelection2
        '
        Me.lblExternal4SequenceSelection2.Location = New System.Drawing.Point(6, 87)
        Me.lblExternal4SequenceSelection2.Name = "lblExternal4SequenceSelection2"
        Me.lblExternal4SequenceSelection2.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4SequenceSelection2.TabIndex = 112
        Me.lblExternal4SequenceSelection2.Visible = False
        '
        'cboExternal4SequenceSelection3
        '
        Me.cboExternal4SequenceSelection3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4SequenceSelection3.Location = New System.Drawing.Point(6, 145)
        Me.cboExternal4SequenceSelection3.Name = "cboExternal4SequenceSelection3"
        Me.cboExternal4SequenceSelection3.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4SequenceSelection3.TabIndex = 113
        Me.cboExternal4SequenceSelection3.Visible = False
        '
        'lblExternal4SequenceSelection3
        '
        Me.lblExternal4SequenceSelection3.Location = New System.Drawing.Point(6, 128)
        Me.lblExternal4SequenceSelection3.Name = "lblExternal4SequenceSelection3"
        Me.lblExternal4SequenceSelection3.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4SequenceSelection3.TabIndex = 114
        Me.lblExternal4SequenceSelection3.Visible = False
        '
        'cboExternal4SequenceSelection4
        '
        Me.cboExternal4SequenceSelection4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4SequenceSelection4.Location = New System.Drawing.Point(6, 186)
        Me.cboExternal4SequenceSelection4.Name = "cboExternal4SequenceSelection4"
        Me.cboExternal4SequenceSelection4.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4SequenceSelection4.TabIndex = 115
        Me.cboExternal4SequenceSelection4.Visible = False
        '
        'lblExternal4SequenceSelection4
        '
        Me.lblExternal4SequenceSelection4.Location = New System.Drawing.Point(6, 169)
        Me.lblExternal4SequenceSelection4.Name = "lblExternal4SequenceSelection4"
        Me.lblExternal4SequenceSelection4.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4SequenceSelection4.TabIndex = 116
        Me.lblExternal4SequenceSelection4.Visible = False
        '
        'cboExternal4SequenceSelection5
        '
        Me.cboExternal4SequenceSelection5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4SequenceSelection5.Location = New System.Drawing.Point(6, 227)
        Me.cboExternal4SequenceSelection5.Name = "cboExternal4SequenceSelection5"
        Me.cboExternal4SequenceSelection5.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4SequenceSelection5.TabIndex = 117
        Me.cboExternal4SequenceSelection5.Visible = False
        '
        'lblExternal4SequenceSelection5
        '
        Me.lblExternal4SequenceSelection5.Location = New System.Drawing.Point(6, 210)
        Me.lblExternal4SequenceSelection5.Name = "lblExternal4SequenceSelection5"
        Me.lblExternal4SequenceSelection5.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4SequenceSelection5.TabIndex = 118
        Me.lblExternal4SequenceSelection5.Visible = False
        '
        'lblExternal4SequenceText0
        '
        Me.lblExternal4SequenceText0.AutoSize = True
        Me.lblExternal4SequenceText0.Location = New System.Drawing.Point(108, 5)
        Me.lblExternal4SequenceText0.Name = "lblExternal4SequenceText0"
        Me.lblExternal4SequenceText0.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4SequenceText0.TabIndex = 119
        Me.lblExternal4SequenceText0.Visible = False
        '
        'txtExternal4SequenceText0
        '
        Me.txtExternal4SequenceText0.Location = New System.Drawing.Point(108, 23)
        Me.txtExternal4SequenceText0.Name = "txtExternal4SequenceText0"
        Me.txtExternal4SequenceText0.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4SequenceText0.TabIndex = 120
        Me.txtExternal4SequenceText0.Visible = False
        '
        'lblExternal4SequenceText1
        '
        Me.lblExternal4SequenceText1.AutoSize = True
        Me.lblExternal4SequenceText1.Location = New System.Drawing.Point(108, 46)
        Me.lblExternal4SequenceText1.Name = "lblExternal4SequenceText1"
        Me.lblExternal4SequenceText1.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4SequenceText1.TabIndex = 121
        Me.lblExternal4SequenceText1.Visible = False
        '
        'txtExternal4SequenceText1
        '
        Me.txtExternal4SequenceText1.Location = New System.Drawing.Point(108, 64)
        Me.txtExternal4SequenceText1.Name = "txtExternal4SequenceText1"
        Me.txtExternal4SequenceText1.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4SequenceText1.TabIndex = 122
        Me.txtExternal4SequenceText1.Visible = False
        '
        'lblExternal4SequenceText2
        '
        Me.lblExternal4SequenceText2.AutoSize = True
        Me.lblExternal4SequenceText2.Location = New System.Drawing.Point(108, 87)
        Me.lblExternal4SequenceText2.Name = "lblExternal4SequenceText2"
        Me.lblExternal4SequenceText2.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4SequenceText2.TabIndex = 123
        Me.lblExternal4SequenceText2.Visible = False
        '
        'txtExternal4SequenceText2
        '
        Me.txtExternal4SequenceText2.Location = New System.Drawing.Point(108, 105)
        Me.txtExternal4SequenceText2.Name = "txtExternal4SequenceText2"
        Me.txtExternal4SequenceText2.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4SequenceText2.TabIndex = 124
        Me.txtExternal4SequenceText2.Visible = False
        '
        'lblExternal4SequenceText3
        '
        Me.lblExternal4SequenceText3.AutoSize = True
        Me.lblExternal4SequenceText3.Location = New System.Drawing.Point(108, 128)
        Me.lblExternal4SequenceText3.Name = "lblExternal4SequenceText3"
        Me.lblExternal4SequenceText3.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4SequenceText3.TabIndex = 125
        Me.lblExternal4SequenceText3.Visible = False
        '
        'txtExternal4SequenceText3
        '
        Me.txtExternal4SequenceText3.Location = New System.Drawing.Point(108, 146)
        Me.txtExternal4SequenceText3.Name = "txtExternal4SequenceText3"
        Me.txtExternal4SequenceText3.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4SequenceText3.TabIndex = 126
        Me.txtExternal4SequenceText3.Visible = False
        '
        'lblExternal4SequenceText4
        '
        Me.lblExternal4SequenceText4.AutoSize = True
        Me.lblExternal4SequenceText4.Location = New System.Drawing.Point(108, 169)
        Me.lblExternal4SequenceText4.Name = "lblExternal4SequenceText4"
        Me.lblExternal4SequenceText4.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4SequenceText4.TabIndex = 127
        Me.lblExternal4SequenceText4.Visible = False
        '
        'txtExternal4SequenceText4
        '
        Me.txtExternal4SequenceText4.Location = New System.Drawing.Point(108, 187)
        Me.txtExternal4SequenceText4.Name = "txtExternal4SequenceText4"
        Me.txtExternal4SequenceText4.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4SequenceText4.TabIndex = 128
        Me.txtExternal4SequenceText4.Visible = False
        '
        'lblExternal4SequenceText5
        '
        Me.lblExternal4SequenceText5.AutoSize = True
        Me.lblExternal4SequenceText5.Location = New System.Drawing.Point(108, 210)
        Me.lblExternal4SequenceText5.Name = "lblExternal4SequenceText5"
        Me.lblExternal4SequenceText5.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4SequenceText5.TabIndex = 129
        Me.lblExternal4SequenceText5.Visible = False
        '
        'chkExternal4SequenceBoolean0
        '
        Me.chkExternal4SequenceBoolean0.Location = New System.Drawing.Point(184, 12)
        Me.chkExternal4SequenceBoolean0.Name = "chkExternal4SequenceBoolean0"
        Me.chkExternal4SequenceBoolean0.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4SequenceBoolean0.TabIndex = 106
        Me.chkExternal4SequenceBoolean0.Visible = False
        '
        'txtExternal4SequenceText5
        '
        Me.txtExternal4SequenceText5.Location = New System.Drawing.Point(108, 228)
        Me.txtExternal4SequenceText5.Name = "txtExternal4SequenceText5"
        Me.txtExternal4SequenceText5.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4SequenceText5.TabIndex = 130
        Me.txtExternal4SequenceText5.Visible = False
        '
        'chkExternal4SequenceBoolean1
        '
        Me.chkExternal4SequenceBoolean1.Location = New System.Drawing.Point(184, 38)
        Me.chkExternal4SequenceBoolean1.Name = "chkExternal4SequenceBoolean1"
        Me.chkExternal4SequenceBoolean1.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4SequenceBoolean1.TabIndex = 131
        Me.chkExternal4SequenceBoolean1.Visible = False
        '
        'chkExternal4SequenceBoolean2
        '
        Me.chkExternal4SequenceBoolean2.Location = New System.Drawing.Point(184, 64)
        Me.chkExternal4SequenceBoolean2.Name = "chkExternal4SequenceBoolean2"
        Me.chkExternal4SequenceBoolean2.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4SequenceBoolean2.TabIndex = 132
        Me.chkExternal4SequenceBoolean2.Visible = False
        '
        'chkExternal4SequenceBoolean3
        '
        Me.chkExternal4SequenceBoolean3.Location = New System.Drawing.Point(184, 90)
        Me.chkExternal4SequenceBoolean3.Name = "chkExternal4SequenceBoolean3"
        Me.chkExternal4SequenceBoolean3.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4SequenceBoolean3.TabIndex = 133
        Me.chkExternal4SequenceBoolean3.Visible = False
        '
        'chkExternal4SequenceBoolean4
        '
        Me.chkExternal4SequenceBoolean4.Location = New System.Drawing.Point(184, 113)
        Me.chkExternal4SequenceBoolean4.Name = "chkExternal4SequenceBoolean4"
        Me.chkExternal4SequenceBoolean4.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4SequenceBoolean4.TabIndex = 134
        Me.chkExternal4SequenceBoolean4.Visible = False
        '
        'chkExternal4SequenceBoolean5
        '
        Me.chkExternal4SequenceBoolean5.Location = New System.Drawing.Point(184, 135)
        Me.chkExternal4SequenceBoolean5.Name = "chkExternal4SequenceBoolean5"
        Me.chkExternal4SequenceBoolean5.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4SequenceBoolean5.TabIndex = 135
        Me.chkExternal4SequenceBoolean5.Visible = False
        '
        'btnExternal4FromSequence
        '
        Me.btnExternal4FromSequence.Location = New System.Drawing.Point(181, 164)
        Me.btnExternal4FromSequence.Name = "btnExternal4FromSequence"
        Me.btnExternal4FromSequence.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal4FromSequence.TabIndex = 136
        Me.btnExternal4FromSequence.Text = "&From Seq"
        Me.btnExternal4FromSequence.UseVisualStyleBackColor = True
        Me.btnExternal4FromSequence.Visible = False
        '
        'btnExternal4SetSequence
        '
        Me.btnExternal4SetSequence.Location = New System.Drawing.Point(181, 197)
        Me.btnExternal4SetSequence.Name = "btnExternal4SetSequence"
        Me.btnExternal4SetSequence.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal4SetSequence.TabIndex = 137
        Me.btnExternal4SetSequence.Text = "&Set Seq"
        Me.btnExternal4SetSequence.UseVisualStyleBackColor = True
        Me.btnExternal4SetSequence.Visible = False
        '
        'tpE4Component
        '
        Me.tpE4Component.Controls.Add(Me.lblExternal4CompSelection0)
        Me.tpE4Component.Controls.Add(Me.cboExternal4CompSelection1)
        Me.tpE4Component.Controls.Add(Me.lblExternal4CompSelection1)
        Me.tpE4Component.Controls.Add(Me.cboExternal4CompSelection2)
        Me.tpE4Component.Controls.Add(Me.cboExternal4CompSelection0)
        Me.tpE4Component.Controls.Add(Me.lblExternal4CompSelection2)
        Me.tpE4Component.Controls.Add(Me.cboExternal4CompSelection3)
        Me.tpE4Component.Controls.Add(Me.lblExternal4CompSelection3)
        Me.tpE4Component.Controls.Add(Me.cboExternal4CompSelection4)
        Me.tpE4Component.Controls.Add(Me.lblExternal4CompSelection4)
        Me.tpE4Component.Controls.Add(Me.cboExternal4CompSelection5)
        Me.tpE4Component.Controls.Add(Me.lblExternal4CompSelection5)
        Me.tpE4Component.Controls.Add(Me.lblExternal4CompText0)
        Me.tpE4Component.Controls.Add(Me.txtExternal4CompText0)
        Me.tpE4Component.Controls.Add(Me.lblExternal4CompText1)
        Me.tpE4Component.Controls.Add(Me.txtExternal4CompText1)
        Me.tpE4Component.Controls.Add(Me.lblExternal4CompText2)
        Me.tpE4Component.Controls.Add(Me.txtExternal4CompText2)
        Me.tpE4Component.Controls.Add(Me.lblExternal4CompText3)
        Me.tpE4Component.Controls.Add(Me.txtExternal4CompText3)
        Me.tpE4Component.Controls.Add(Me.lblExternal4CompText4)
        Me.tpE4Component.Controls.Add(Me.txtExternal4CompText4)
        Me.tpE4Component.Controls.Add(Me.lblExternal4CompText5)
        Me.tpE4Component.Controls.Add(Me.chkExternal4CompBoolean0)
        Me.tpE4Component.Controls.Add(Me.txtExternal4CompText5)
        Me.tpE4Component.Controls.Add(Me.chkExternal4CompBoolean1)
        Me.tpE4Component.Controls.Add(Me.chkExternal4CompBoolean2)
        Me.tpE4Component.Controls.Add(Me.chkExternal4CompBoolean3)
        Me.tpE4Component.Controls.Add(Me.chkExternal4CompBoolean4)
        Me.tpE4Component.Controls.Add(Me.chkExternal4CompBoolean5)
        Me.tpE4Component.Controls.Add(Me.btnExternal4FromComp)
        Me.tpE4Component.Controls.Add(Me.btnExternal4SetComp)
        Me.tpE4Component.Location = New System.Drawing.Point(4, 22)
        Me.tpE4Component.Name = "tpE4Component"
        Me.tpE4Component.Padding = New System.Windows.Forms.Padding(3)
        Me.tpE4Component.Size = New System.Drawing.Size(257, 252)
        Me.tpE4Component.TabIndex = 1
        Me.tpE4Component.Text = "Component"
        Me.tpE4Component.UseVisualStyleBackColor = True
        '
        'lblExternal4CompSelection0
        '
        Me.lblExternal4CompSelection0.Location = New System.Drawing.Point(6, 5)
        Me.lblExternal4CompSelection0.Name = "lblExternal4CompSelection0"
        Me.lblExternal4CompSelection0.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4CompSelection0.TabIndex = 143
        Me.lblExternal4CompSelection0.Visible = False
        '
        'cboExternal4CompSelection1
        '
        Me.cboExternal4CompSelection1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4CompSelection1.Location = New System.Drawing.Point(6, 63)
        Me.cboExternal4CompSelection1.Name = "cboExternal4CompSelection1"
        Me.cboExternal4CompSelection1.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4CompSelection1.TabIndex = 139
        Me.cboExternal4CompSelection1.Visible = False
        '
        'lblExternal4CompSelection1
        '
        Me.lblExternal4CompSelection1.Location = New System.Drawing.Point(6, 46)
        Me.lblExternal4CompSelection1.Name = "lblExternal4CompSelection1"
        Me.lblExternal4CompSelection1.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4CompSelection1.TabIndex = 141
        Me.lblExternal4CompSelection1.Visible = False
        '
        'cboExternal4CompSelection2
        '
        Me.cboExternal4CompSelection2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4CompSelection2.Location = New System.Drawing.Point(6, 104)
        Me.cboExternal4CompSelection2.Name = "cboExternal4CompSelection2"
        Me.cboExternal4CompSelection2.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4CompSelection2.TabIndex = 140
        Me.cboExternal4CompSelection2.Visible = False
        '
        'cboExternal4CompSelection0
        '
        Me.cboExternal4CompSelection0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4CompSelection0.Location = New System.Drawing.Point(6, 22)
        Me.cboExternal4CompSelection0.Name = "cboExternal4CompSelection0"
        Me.cboExternal4CompSelection0.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4CompSelection0.TabIndex = 142
        Me.cboExternal4CompSelection0.Visible = False
        '
        'lblExternal4CompSelection2
        '
        Me.lblExternal4CompSelection2.Location = New System.Drawing.Point(6, 87)
        Me.lblExternal4CompSelection2.Name = "lblExternal4CompSelection2"
        Me.lblExternal4CompSelection2.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4CompSelection2.TabIndex = 144
        Me.lblExternal4CompSelection2.Visible = False
        '
        'cboExternal4CompSelection3
        '
        Me.cboExternal4CompSelection3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4CompSelection3.Location = New System.Drawing.Point(6, 145)
        Me.cboExternal4CompSelection3.Name = "cboExternal4CompSelection3"
        Me.cboExternal4CompSelection3.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4CompSelection3.TabIndex = 145
        Me.cboExternal4CompSelection3.Visible = False
        '
        'lblExternal4CompSelection3
        '
        Me.lblExternal4CompSelection3.Location = New System.Drawing.Point(6, 128)
        Me.lblExternal4CompSelection3.Name = "lblExternal4CompSelection3"
        Me.lblExternal4CompSelection3.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4CompSelection3.TabIndex = 146
        Me.lblExternal4CompSelection3.Visible = False
        '
        'cboExternal4CompSelection4
        '
        Me.cboExternal4CompSelection4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4CompSelection4.Location = New System.Drawing.Point(6, 186)
        Me.cboExternal4CompSelection4.Name = "cboExternal4CompSelection4"
        Me.cboExternal4CompSelection4.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4CompSelection4.TabIndex = 147
        Me.cboExternal4CompSelection4.Visible = False
        '
        'lblExternal4CompSelection4
        '
        Me.lblExternal4CompSelection4.Location = New System.Drawing.Point(6, 169)
        Me.lblExternal4CompSelection4.Name = "lblExternal4CompSelection4"
        Me.lblExternal4CompSelection4.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4CompSelection4.TabIndex = 148
        Me.lblExternal4CompSelection4.Visible = False
        '
        'cboExternal4CompSelection5
        '
        Me.cboExternal4CompSelection5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4CompSelection5.Location = New System.Drawing.Point(6, 227)
        Me.cboExternal4CompSelection5.Name = "cboExternal4CompSelection5"
        Me.cboExternal4CompSelection5.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4CompSelection5.TabIndex = 149
        Me.cboExternal4CompSelection5.Visible = False
        '
        'lblExternal4CompSelection5
        '
        Me.lblExternal4CompSelection5.Location = New System.Drawing.Point(6, 210)
        Me.lblExternal4CompSelection5.Name = "lblExternal4CompSelection5"
        Me.lblExternal4CompSelection5.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4CompSelection5.TabIndex = 150
        Me.lblExternal4CompSelection5.Visible = False
        '
        'lblExternal4CompText0
        '
        Me.lblExternal4CompText0.AutoSize = True
        Me.lblExternal4CompText0.Location = New System.Drawing.Point(108, 5)
        Me.lblExternal4CompText0.Name = "lblExternal4CompText0"
        Me.lblExternal4CompText0.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4CompText0.TabIndex = 151
        Me.lblExternal4CompText0.Visible = False
        '
        'txtExternal4CompText0
        '
        Me.txtExternal4CompText0.Location = New System.Drawing.Point(108, 23)
        Me.txtExternal4CompText0.Name = "txtExternal4CompText0"
        Me.txtExternal4CompText0.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4CompText0.TabIndex = 152
        Me.txtExternal4CompText0.Visible = False
        '
        'lblExternal4CompText1
        '
        Me.lblExternal4CompText1.AutoSize = True
        Me.lblExternal4CompText1.Location = New System.Drawing.Point(108, 46)
        Me.lblExternal4CompText1.Name = "lblExternal4CompText1"
        Me.lblExternal4CompText1.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4CompText1.TabIndex = 153
        Me.lblExternal4CompText1.Visible = False
        '
        'txtExternal4CompText1
        '
        Me.txtExternal4CompText1.Location = New System.Drawing.Point(108, 64)
        Me.txtExternal4CompText1.Name = "txtExternal4CompText1"
        Me.txtExternal4CompText1.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4CompText1.TabIndex = 154
        Me.txtExternal4CompText1.Visible = False
        '
        'lblExternal4CompText2
        '
        Me.lblExternal4CompText2.AutoSize = True
        Me.lblExternal4CompText2.Location = New System.Drawing.Point(108, 87)
        Me.lblExternal4CompText2.Name = "lblExternal4CompText2"
        Me.lblExternal4CompText2.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4CompText2.TabIndex = 155
        Me.lblExternal4CompText2.Visible = False
        '
        'txtExternal4CompText2
        '
        Me.txtExternal4CompText2.Location = New System.Drawing.Point(108, 105)
        Me.txtExternal4CompText2.Name = "txtExternal4CompText2"
        Me.txtExternal4CompText2.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4CompText2.TabIndex = 156
        Me.txtExternal4CompText2.Visible = False
        '
        'lblExternal4CompText3
        '
        Me.lblExternal4CompText3.AutoSize = True
        Me.lblExternal4CompText3.Location = New System.Drawing.Point(108, 128)
        Me.lblExternal4CompText3.Name = "lblExternal4CompText3"
        Me.lblExternal4CompText3.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4CompText3.TabIndex = 157
        Me.lblExternal4CompText3.Visible = False
        '
        'txtExternal4CompText3
        '
        Me.txtExternal4CompText3.Location = New System.Drawing.Point(108, 146)
        Me.txtExternal4CompText3.Name = "txtExternal4CompText3"
        Me.txtExternal4CompText3.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4CompText3.TabIndex = 158
        Me.txtExternal4CompText3.Visible = False
        '
        'lblExternal4CompText4
        '
        Me.lblExternal4CompText4.AutoSize = True
        Me.lblExternal4CompText4.Location = New System.Drawing.Point(108, 169)
        Me.lblExternal4CompText4.Name = "lblExternal4CompText4"
        Me.lblExternal4CompText4.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4CompText4.TabIndex = 159
        Me.lblExternal4CompText4.Visible = False
        '
        'txtExternal4CompText4
        '
        Me.txtExternal4CompText4.Location = New System.Drawing.Point(108, 187)
        Me.txtExternal4CompText4.Name = "txtExternal4CompText4"
        Me.txtExternal4CompText4.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4CompText4.TabIndex = 160
        Me.txtExternal4CompText4.Visible = False
        '
        'lblExternal4CompText5
        '
        Me.lblExternal4CompText5.AutoSize = True
        Me.lblExternal4CompText5.Location = New System.Drawing.Point(108, 210)
        Me.lblExternal4CompText5.Name = "lblExternal4CompText5"
        Me.lblExternal4CompText5.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal4CompText5.TabIndex = 161
        Me.lblExternal4CompText5.Visible = False
        '
        'chkExternal4CompBoolean0
        '
        Me.chkExternal4CompBoolean0.Location = New System.Drawing.Point(184, 12)
        Me.chkExternal4CompBoolean0.Name = "chkExternal4CompBoolean0"
        Me.chkExternal4CompBoolean0.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4CompBoolean0.TabIndex = 138
        Me.chkExternal4CompBoolean0.Visible = False
        '
        'txtExternal4CompText5
        '
        Me.txtExternal4CompText5.Location = New System.Drawing.Point(108, 228)
        Me.txtExternal4CompText5.Name = "txtExternal4CompText5"
        Me.txtExternal4CompText5.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal4CompText5.TabIndex = 162
        Me.txtExternal4CompText5.Visible = False
        '
        'chkExternal4CompBoolean1
        '
        Me.chkExternal4CompBoolean1.Location = New System.Drawing.Point(184, 38)
        Me.chkExternal4CompBoolean1.Name = "chkExternal4CompBoolean1"
        Me.chkExternal4CompBoolean1.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4CompBoolean1.TabIndex = 163
        Me.chkExternal4CompBoolean1.Visible = False
        '
        'chkExternal4CompBoolean2
        '
        Me.chkExternal4CompBoolean2.Location = New System.Drawing.Point(184, 64)
        Me.chkExternal4CompBoolean2.Name = "chkExternal4CompBoolean2"
        Me.chkExternal4CompBoolean2.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4CompBoolean2.TabIndex = 164
        Me.chkExternal4CompBoolean2.Visible = False
        '
        'chkExternal4CompBoolean3
        '
        Me.chkExternal4CompBoolean3.Location = New System.Drawing.Point(184, 90)
        Me.chkExternal4CompBoolean3.Name = "chkExternal4CompBoolean3"
        Me.chkExternal4CompBoolean3.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4CompBoolean3.TabIndex = 165
        Me.chkExternal4CompBoolean3.Visible = False
        '
        'chkExternal4CompBoolean4
        '
        Me.chkExternal4CompBoolean4.Location = New System.Drawing.Point(184, 113)
        Me.chkExternal4CompBoolean4.Name = "chkExternal4CompBoolean4"
        Me.chkExternal4CompBoolean4.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4CompBoolean4.TabIndex = 166
        Me.chkExternal4CompBoolean4.Visible = False
        '
        'chkExternal4CompBoolean5
        '
        Me.chkExternal4CompBoolean5.Location = New System.Drawing.Point(184, 135)
        Me.chkExternal4CompBoolean5.Name = "chkExternal4CompBoolean5"
        Me.chkExternal4CompBoolean5.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal4CompBoolean5.TabIndex = 167
        Me.chkExternal4CompBoolean5.Visible = False
        '
        'btnExternal4FromComp
        '
        Me.btnExternal4FromComp.Location = New System.Drawing.Point(181, 164)
        Me.btnExternal4FromComp.Name = "btnExternal4FromComp"
        Me.btnExternal4FromComp.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal4FromComp.TabIndex = 168
        Me.btnExternal4FromComp.Text = "&From Comp"
        Me.btnExternal4FromComp.UseVisualStyleBackColor = True
        Me.btnExternal4FromComp.Visible = False
        '
        'btnExternal4SetComp
        '
        Me.btnExternal4SetComp.Location = New System.Drawing.Point(181, 197)
        Me.btnExternal4SetComp.Name = "btnExternal4SetComp"
        Me.btnExternal4SetComp.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal4SetComp.TabIndex = 169
        Me.btnExternal4SetComp.Text = "&Set Comp"
        Me.btnExternal4SetComp.UseVisualStyleBackColor = True
        Me.btnExternal4SetComp.Visible = False
        '
        'tpE4Pin
        '
        Me.tpE4Pin.Controls.Add(Me.lblExternal4PinSelection0)
        Me.tpE4Pin.Controls.Add(Me.btnExternal4SetPin)
        Me.tpE4Pin.Controls.Add(Me.cboExternal4PinSelection1)
        Me.tpE4Pin.Controls.Add(Me.btnExternal4FromPin)
        Me.tpE4Pin.Controls.Add(Me.lblExternal4PinSelection1)
        Me.tpE4Pin.Controls.Add(Me.chkExternal4PinBoolean5)
        Me.tpE4Pin.Controls.Add(Me.cboExternal4PinSelection2)
        Me.tpE4Pin.Controls.Add(Me.chkExternal4PinBoolean4)
        Me.tpE4Pin.Controls.Add(Me.cboExternal4PinSelection0)
        Me.tpE4Pin.Controls.Add(Me.chkExternal4PinBoolean3)
        Me.tpE4Pin.Controls.Add(Me.lblExternal4PinSelection2)
        Me.tpE4Pin.Controls.Add(Me.chkExternal4PinBoolean2)
        Me.tpE4Pin.Controls.Add(Me.cboExternal4PinSelection3)
        Me.tpE4Pin.Controls.Add(Me.chkExternal4PinBoolean1)
        Me.tpE4Pin.Controls.Add(Me.lblExternal4PinSelection3)
        Me.tpE4Pin.Controls.Add(Me.txtExternal4PinText5)
        Me.tpE4Pin.Controls.Add(Me.cboExternal4PinSelection4)
        Me.tpE4Pin.Controls.Add(Me.chkExternal4PinBoolean0)
        Me.tpE4Pin.Controls.Add(Me.lblExternal4PinSelection4)
        Me.tpE4Pin.Controls.Add(Me.lblExternal4PinText5)
        Me.tpE4Pin.Controls.Add(Me.cboExternal4PinSelection5)
        Me.tpE4Pin.Controls.Add(Me.txtExternal4PinText4)
        Me.tpE4Pin.Controls.Add(Me.lblExternal4PinSelection5)
        Me.tpE4Pin.Controls.Add(Me.lblExternal4PinText4)
        Me.tpE4Pin.Controls.Add(Me.lblExternal4PinText0)
        Me.tpE4Pin.Controls.Add(Me.txtExternal4PinText3)
        Me.tpE4Pin.Controls.Add(Me.txtExternal4PinText0)
        Me.tpE4Pin.Controls.Add(Me.lblExternal4PinText3)
        Me.tpE4Pin.Controls.Add(Me.lblExternal4PinText1)
        Me.tpE4Pin.Controls.Add(Me.txtExternal4PinText2)
        Me.tpE4Pin.Controls.Add(Me.txtExternal4PinText1)
        Me.tpE4Pin.Controls.Add(Me.lblExternal4PinText2)
        Me.tpE4Pin.Location = New System.Drawing.Point(4, 22)
        Me.tpE4Pin.Name = "tpE4Pin"
        Me.tpE4Pin.Size = New System.Drawing.Size(257, 252)
        Me.tpE4Pin.TabIndex = 2
        Me.tpE4Pin.Text = "Pin"
        Me.tpE4Pin.UseVisualStyleBackColor = True
        '
        'lblExternal4PinSelection0
        '
        Me.lblExternal4PinSelection0.Location = New System.Drawing.Point(3, 5)
        Me.lblExternal4PinSelection0.Name = "lblExternal4PinSelection0"
        Me.lblExternal4PinSelection0.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal4PinSelection0.TabIndex = 175
        Me.lblExternal4PinSelection0.Visible = False
        '
        'btnExternal4SetPin
        '
        Me.btnExternal4SetPin.Location = New System.Drawing.Point(178, 197)
        Me.btnExternal4SetPin.Name = "btnExternal4SetPin"
        Me.btnExternal4SetPin.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal4SetPin.TabIndex = 201
        Me.btnExternal4SetPin.Text = "&Set Pin"
        Me.btnExternal4SetPin.UseVisualStyleBackColor = True
        Me.btnExternal4SetPin.Visible = False
        '
        'cboExternal4PinSelection1
        '
        Me.cboExternal4PinSelection1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal4PinSelection1.Location = New System.Drawing.Point(3, 63)
        Me.cboExternal4PinSelection1.Name = "cboExternal4PinSelection1"
        Me.cboExternal4PinSelection1.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal4PinSelection1.TabIndex = 171
        Me.cboExternal4PinSelection1.Visible = False
    End Sub

End Class
