Imports DorrovelAppDLL
Imports Microsoft.Win32

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart6()
        'cboExternal3SequenceSelection2
        Me.cboExternal3SequenceSelection2.Location = New System.Drawing.Point(9, 106)
        Me.cboExternal3SequenceSelection2.Name = "cboExternal3SequenceSelection2"
        Me.cboExternal3SequenceSelection2.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3SequenceSelection2.TabIndex = 108
        Me.cboExternal3SequenceSelection2.Visible = False
        'lblExternal3SequenceSelection0
        Me.lblExternal3SequenceSelection0.Location = New System.Drawing.Point(9, 7)
        Me.lblExternal3SequenceSelection0.Name = "lblExternal3SequenceSelection0"
        Me.lblExternal3SequenceSelection0.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3SequenceSelection0.TabIndex = 111
        Me.lblExternal3SequenceSelection0.Visible = False
        'lblExternal3SequenceSelection2
        Me.lblExternal3SequenceSelection2.Location = New System.Drawing.Point(9, 89)
        Me.lblExternal3SequenceSelection2.Name = "lblExternal3SequenceSelection2"
        Me.lblExternal3SequenceSelection2.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3SequenceSelection2.TabIndex = 112
        Me.lblExternal3SequenceSelection2.Visible = False
        'cboExternal3SequenceSelection3
        Me.cboExternal3SequenceSelection3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3SequenceSelection3.Location = New System.Drawing.Point(9, 147)
        Me.cboExternal3SequenceSelection3.Name = "cboExternal3SequenceSelection3"
        Me.cboExternal3SequenceSelection3.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3SequenceSelection3.TabIndex = 113
        Me.cboExternal3SequenceSelection3.Visible = False
        'lblExternal3SequenceSelection3
        Me.lblExternal3SequenceSelection3.Location = New System.Drawing.Point(9, 130)
        Me.lblExternal3SequenceSelection3.Name = "lblExternal3SequenceSelection3"
        Me.lblExternal3SequenceSelection3.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3SequenceSelection3.TabIndex = 114
        Me.lblExternal3SequenceSelection3.Visible = False
        'cboExternal3SequenceSelection4
        Me.cboExternal3SequenceSelection4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3SequenceSelection4.Location = New System.Drawing.Point(9, 188)
        Me.cboExternal3SequenceSelection4.Name = "cboExternal3SequenceSelection4"
        Me.cboExternal3SequenceSelection4.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3SequenceSelection4.TabIndex = 115
        Me.cboExternal3SequenceSelection4.Visible = False
        'lblExternal3SequenceSelection4
        Me.lblExternal3SequenceSelection4.Location = New System.Drawing.Point(9, 171)
        Me.lblExternal3SequenceSelection4.Name = "lblExternal3SequenceSelection4"
        Me.lblExternal3SequenceSelection4.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3SequenceSelection4.TabIndex = 116
        Me.lblExternal3SequenceSelection4.Visible = False
        'cboExternal3SequenceSelection5
        Me.cboExternal3SequenceSelection5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3SequenceSelection5.Location = New System.Drawing.Point(9, 229)
        Me.cboExternal3SequenceSelection5.Name = "cboExternal3SequenceSelection5"
        Me.cboExternal3SequenceSelection5.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3SequenceSelection5.TabIndex = 117
        Me.cboExternal3SequenceSelection5.Visible = False
        'lblExternal3SequenceSelection5
        Me.lblExternal3SequenceSelection5.Location = New System.Drawing.Point(9, 212)
        Me.lblExternal3SequenceSelection5.Name = "lblExternal3SequenceSelection5"
        Me.lblExternal3SequenceSelection5.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3SequenceSelection5.TabIndex = 118
        Me.lblExternal3SequenceSelection5.Visible = False
        'lblExternal3SequenceText0
        Me.lblExternal3SequenceText0.AutoSize = True
        Me.lblExternal3SequenceText0.Location = New System.Drawing.Point(111, 7)
        Me.lblExternal3SequenceText0.Name = "lblExternal3SequenceText0"
        Me.lblExternal3SequenceText0.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3SequenceText0.TabIndex = 119
        Me.lblExternal3SequenceText0.Visible = False
        'txtExternal3SequenceText0
        Me.txtExternal3SequenceText0.Location = New System.Drawing.Point(111, 25)
        Me.txtExternal3SequenceText0.Name = "txtExternal3SequenceText0"
        Me.txtExternal3SequenceText0.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3SequenceText0.TabIndex = 120
        Me.txtExternal3SequenceText0.Visible = False
        'lblExternal3SequenceText1
        Me.lblExternal3SequenceText1.AutoSize = True
        Me.lblExternal3SequenceText1.Location = New System.Drawing.Point(111, 48)
        Me.lblExternal3SequenceText1.Name = "lblExternal3SequenceText1"
        Me.lblExternal3SequenceText1.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3SequenceText1.TabIndex = 121
        Me.lblExternal3SequenceText1.Visible = False
        'txtExternal3SequenceText1
        Me.txtExternal3SequenceText1.Location = New System.Drawing.Point(111, 66)
        Me.txtExternal3SequenceText1.Name = "txtExternal3SequenceText1"
        Me.txtExternal3SequenceText1.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3SequenceText1.TabIndex = 122
        Me.txtExternal3SequenceText1.Visible = False
        'lblExternal3SequenceText2
        Me.lblExternal3SequenceText2.AutoSize = True
        Me.lblExternal3SequenceText2.Location = New System.Drawing.Point(111, 89)
        Me.lblExternal3SequenceText2.Name = "lblExternal3SequenceText2"
        Me.lblExternal3SequenceText2.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3SequenceText2.TabIndex = 123
        Me.lblExternal3SequenceText2.Visible = False
        'txtExternal3SequenceText2
        Me.txtExternal3SequenceText2.Location = New System.Drawing.Point(111, 107)
        Me.txtExternal3SequenceText2.Name = "txtExternal3SequenceText2"
        Me.txtExternal3SequenceText2.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3SequenceText2.TabIndex = 124
        Me.txtExternal3SequenceText2.Visible = False
        'lblExternal3SequenceText3
        Me.lblExternal3SequenceText3.AutoSize = True
        Me.lblExternal3SequenceText3.Location = New System.Drawing.Point(111, 130)
        Me.lblExternal3SequenceText3.Name = "lblExternal3SequenceText3"
        Me.lblExternal3SequenceText3.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3SequenceText3.TabIndex = 125
        Me.lblExternal3SequenceText3.Visible = False
        'txtExternal3SequenceText3
        Me.txtExternal3SequenceText3.Location = New System.Drawing.Point(111, 148)
        Me.txtExternal3SequenceText3.Name = "txtExternal3SequenceText3"
        Me.txtExternal3SequenceText3.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3SequenceText3.TabIndex = 126
        Me.txtExternal3SequenceText3.Visible = False
        'lblExternal3SequenceText4
        Me.lblExternal3SequenceText4.AutoSize = True
        Me.lblExternal3SequenceText4.Location = New System.Drawing.Point(111, 171)
        Me.lblExternal3SequenceText4.Name = "lblExternal3SequenceText4"
        Me.lblExternal3SequenceText4.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3SequenceText4.TabIndex = 127
        Me.lblExternal3SequenceText4.Visible = False
        'txtExternal3SequenceText4
        Me.txtExternal3SequenceText4.Location = New System.Drawing.Point(111, 189)
        Me.txtExternal3SequenceText4.Name = "txtExternal3SequenceText4"
        Me.txtExternal3SequenceText4.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3SequenceText4.TabIndex = 128
        Me.txtExternal3SequenceText4.Visible = False
        'lblExternal3SequenceText5
        Me.lblExternal3SequenceText5.AutoSize = True
        Me.lblExternal3SequenceText5.Location = New System.Drawing.Point(111, 212)
        Me.lblExternal3SequenceText5.Name = "lblExternal3SequenceText5"
        Me.lblExternal3SequenceText5.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3SequenceText5.TabIndex = 129
        Me.lblExternal3SequenceText5.Visible = False
        'chkExternal3SequenceBoolean0
        Me.chkExternal3SequenceBoolean0.Location = New System.Drawing.Point(187, 14)
        Me.chkExternal3SequenceBoolean0.Name = "chkExternal3SequenceBoolean0"
        Me.chkExternal3SequenceBoolean0.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3SequenceBoolean0.TabIndex = 106
        Me.chkExternal3SequenceBoolean0.Visible = False
        'txtExternal3SequenceText5
        Me.txtExternal3SequenceText5.Location = New System.Drawing.Point(111, 230)
        Me.txtExternal3SequenceText5.Name = "txtExternal3SequenceText5"
        Me.txtExternal3SequenceText5.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3SequenceText5.TabIndex = 130
        Me.txtExternal3SequenceText5.Visible = False
        'chkExternal3SequenceBoolean1
        Me.chkExternal3SequenceBoolean1.Location = New System.Drawing.Point(187, 40)
        Me.chkExternal3SequenceBoolean1.Name = "chkExternal3SequenceBoolean1"
        Me.chkExternal3SequenceBoolean1.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3SequenceBoolean1.TabIndex = 131
        Me.chkExternal3SequenceBoolean1.Visible = False
        'chkExternal3SequenceBoolean2
        Me.chkExternal3SequenceBoolean2.Location = New System.Drawing.Point(187, 66)
        Me.chkExternal3SequenceBoolean2.Name = "chkExternal3SequenceBoolean2"
        Me.chkExternal3SequenceBoolean2.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3SequenceBoolean2.TabIndex = 132
        Me.chkExternal3SequenceBoolean2.Visible = False
        'chkExternal3SequenceBoolean3
        Me.chkExternal3SequenceBoolean3.Location = New System.Drawing.Point(187, 92)
        Me.chkExternal3SequenceBoolean3.Name = "chkExternal3SequenceBoolean3"
        Me.chkExternal3SequenceBoolean3.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3SequenceBoolean3.TabIndex = 133
        Me.chkExternal3SequenceBoolean3.Visible = False
        'chkExternal3SequenceBoolean4
        Me.chkExternal3SequenceBoolean4.Location = New System.Drawing.Point(187, 115)
        Me.chkExternal3SequenceBoolean4.Name = "chkExternal3SequenceBoolean4"
        Me.chkExternal3SequenceBoolean4.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3SequenceBoolean4.TabIndex = 134
        Me.chkExternal3SequenceBoolean4.Visible = False
        'chkExternal3SequenceBoolean5
        Me.chkExternal3SequenceBoolean5.Location = New System.Drawing.Point(187, 137)
        Me.chkExternal3SequenceBoolean5.Name = "chkExternal3SequenceBoolean5"
        Me.chkExternal3SequenceBoolean5.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3SequenceBoolean5.TabIndex = 135
        Me.chkExternal3SequenceBoolean5.Visible = False
        'btnExternal3FromSequence
        Me.btnExternal3FromSequence.Location = New System.Drawing.Point(184, 166)
        Me.btnExternal3FromSequence.Name = "btnExternal3FromSequence"
        Me.btnExternal3FromSequence.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal3FromSequence.TabIndex = 136
        Me.btnExternal3FromSequence.Text = "&From Seq"
        Me.btnExternal3FromSequence.UseVisualStyleBackColor = True
        Me.btnExternal3FromSequence.Visible = False
        'btnExternal3SetSequence
        Me.btnExternal3SetSequence.Location = New System.Drawing.Point(184, 199)
        Me.btnExternal3SetSequence.Name = "btnExternal3SetSequence"
        Me.btnExternal3SetSequence.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal3SetSequence.TabIndex = 137
        Me.btnExternal3SetSequence.Text = "&Set Seq"
        Me.btnExternal3SetSequence.UseVisualStyleBackColor = True
        Me.btnExternal3SetSequence.Visible = False
        'tpE3Component
        Me.tpE3Component.Controls.Add(Me.lblExternal3CompSelection0)
        Me.tpE3Component.Controls.Add(Me.cboExternal3CompSelection1)
        Me.tpE3Component.Controls.Add(Me.lblExternal3CompSelection1)
        Me.tpE3Component.Controls.Add(Me.cboExternal3CompSelection2)
        Me.tpE3Component.Controls.Add(Me.cboExternal3CompSelection0)
        Me.tpE3Component.Controls.Add(Me.lblExternal3CompSelection2)
        Me.tpE3Component.Controls.Add(Me.cboExternal3CompSelection3)
        Me.tpE3Component.Controls.Add(Me.lblExternal3CompSelection3)
        Me.tpE3Component.Controls.Add(Me.cboExternal3CompSelection4)
        Me.tpE3Component.Controls.Add(Me.lblExternal3CompSelection4)
        Me.tpE3Component.Controls.Add(Me.cboExternal3CompSelection5)
        Me.tpE3Component.Controls.Add(Me.lblExternal3CompSelection5)
        Me.tpE3Component.Controls.Add(Me.lblExternal3CompText0)
        Me.tpE3Component.Controls.Add(Me.txtExternal3CompText0)
        Me.tpE3Component.Controls.Add(Me.lblExternal3CompText1)
        Me.tpE3Component.Controls.Add(Me.txtExternal3CompText1)
        Me.tpE3Component.Controls.Add(Me.lblExternal3CompText2)
        Me.tpE3Component.Controls.Add(Me.txtExternal3CompText2)
        Me.tpE3Component.Controls.Add(Me.lblExternal3CompText3)
        Me.tpE3Component.Controls.Add(Me.txtExternal3CompText3)
        Me.tpE3Component.Controls.Add(Me.lblExternal3CompText4)
        Me.tpE3Component.Controls.Add(Me.txtExternal3CompText4)
        Me.tpE3Component.Controls.Add(Me.lblExternal3CompText5)
        Me.tpE3Component.Controls.Add(Me.chkExternal3CompBoolean0)
        Me.tpE3Component.Controls.Add(Me.txtExternal3CompText5)
        Me.tpE3Component.Controls.Add(Me.chkExternal3CompBoolean1)
        Me.tpE3Component.Controls.Add(Me.chkExternal3CompBoolean2)
        Me.tpE3Component.Controls.Add(Me.chkExternal3CompBoolean3)
        Me.tpE3Component.Controls.Add(Me.chkExternal3CompBoolean4)
        Me.tpE3Component.Controls.Add(Me.chkExternal3CompBoolean5)
        Me.tpE3Component.Controls.Add(Me.btnExternal3FromComp)
        Me.tpE3Component.Controls.Add(Me.btnExternal3SetComp)
        Me.tpE3Component.Location = New System.Drawing.Point(4, 22)
        Me.tpE3Component.Name = "tpE3Component"
        Me.tpE3Component.Padding = New System.Windows.Forms.Padding(3)
        Me.tpE3Component.Size = New System.Drawing.Size(267, 253)
        Me.tpE3Component.TabIndex = 1
        Me.tpE3Component.Text = "Component"
        Me.tpE3Component.UseVisualStyleBackColor = True
        'lblExternal3CompSelection0
        Me.lblExternal3CompSelection0.Location = New System.Drawing.Point(3, 7)
        Me.lblExternal3CompSelection0.Name = "lblExternal3CompSelection0"
        Me.lblExternal3CompSelection0.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3CompSelection0.TabIndex = 143
        Me.lblExternal3CompSelection0.Visible = False
        'cboExternal3CompSelection1
        Me.cboExternal3CompSelection1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3CompSelection1.Location = New System.Drawing.Point(3, 65)
        Me.cboExternal3CompSelection1.Name = "cboExternal3CompSelection1"
        Me.cboExternal3CompSelection1.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3CompSelection1.TabIndex = 139
        Me.cboExternal3CompSelection1.Visible = False
        'lblExternal3CompSelection1
        Me.lblExternal3CompSelection1.Location = New System.Drawing.Point(3, 48)
        Me.lblExternal3CompSelection1.Name = "lblExternal3CompSelection1"
        Me.lblExternal3CompSelection1.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3CompSelection1.TabIndex = 141
        Me.lblExternal3CompSelection1.Visible = False
        'cboExternal3CompSelection2
        Me.cboExternal3CompSelection2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3CompSelection2.Location = New System.Drawing.Point(3, 106)
        Me.cboExternal3CompSelection2.Name = "cboExternal3CompSelection2"
        Me.cboExternal3CompSelection2.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3CompSelection2.TabIndex = 140
        Me.cboExternal3CompSelection2.Visible = False
        'cboExternal3CompSelection0
        Me.cboExternal3CompSelection0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3CompSelection0.Location = New System.Drawing.Point(3, 24)
        Me.cboExternal3CompSelection0.Name = "cboExternal3CompSelection0"
        Me.cboExternal3CompSelection0.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3CompSelection0.TabIndex = 142
        Me.cboExternal3CompSelection0.Visible = False
        'lblExternal3CompSelection2
        Me.lblExternal3CompSelection2.Location = New System.Drawing.Point(3, 89)
        Me.lblExternal3CompSelection2.Name = "lblExternal3CompSelection2"
        Me.lblExternal3CompSelection2.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3CompSelection2.TabIndex = 144
        Me.lblExternal3CompSelection2.Visible = False
        'cboExternal3CompSelection3
        Me.cboExternal3CompSelection3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3CompSelection3.Location = New System.Drawing.Point(3, 147)
        Me.cboExternal3CompSelection3.Name = "cboExternal3CompSelection3"
        Me.cboExternal3CompSelection3.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3CompSelection3.TabIndex = 145
        Me.cboExternal3CompSelection3.Visible = False
        'lblExternal3CompSelection3
        Me.lblExternal3CompSelection3.Location = New System.Drawing.Point(3, 130)
        Me.lblExternal3CompSelection3.Name = "lblExternal3CompSelection3"
        Me.lblExternal3CompSelection3.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3CompSelection3.TabIndex = 146
        Me.lblExternal3CompSelection3.Visible = False
        'cboExternal3CompSelection4
        Me.cboExternal3CompSelection4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3CompSelection4.Location = New System.Drawing.Point(3, 188)
        Me.cboExternal3CompSelection4.Name = "cboExternal3CompSelection4"
        Me.cboExternal3CompSelection4.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3CompSelection4.TabIndex = 147
        Me.cboExternal3CompSelection4.Visible = False
        'lblExternal3CompSelection4
        Me.lblExternal3CompSelection4.Location = New System.Drawing.Point(3, 171)
        Me.lblExternal3CompSelection4.Name = "lblExternal3CompSelection4"
        Me.lblExternal3CompSelection4.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3CompSelection4.TabIndex = 148
        Me.lblExternal3CompSelection4.Visible = False
        'cboExternal3CompSelection5
        Me.cboExternal3CompSelection5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3CompSelection5.Location = New System.Drawing.Point(3, 229)
        Me.cboExternal3CompSelection5.Name = "cboExternal3CompSelection5"
        Me.cboExternal3CompSelection5.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3CompSelection5.TabIndex = 149
        Me.cboExternal3CompSelection5.Visible = False
        'lblExternal3CompSelection5
        Me.lblExternal3CompSelection5.Location = New System.Drawing.Point(3, 212)
        Me.lblExternal3CompSelection5.Name = "lblExternal3CompSelection5"
        Me.lblExternal3CompSelection5.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3CompSelection5.TabIndex = 150
        Me.lblExternal3CompSelection5.Visible = False
        'lblExternal3CompText0
        Me.lblExternal3CompText0.AutoSize = True
        Me.lblExternal3CompText0.Location = New System.Drawing.Point(105, 7)
        Me.lblExternal3CompText0.Name = "lblExternal3CompText0"
        Me.lblExternal3CompText0.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3CompText0.TabIndex = 151
        Me.lblExternal3CompText0.Visible = False
        'txtExternal3CompText0
        Me.txtExternal3CompText0.Location = New System.Drawing.Point(105, 25)
        Me.txtExternal3CompText0.Name = "txtExternal3CompText0"
        Me.txtExternal3CompText0.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3CompText0.TabIndex = 152
        Me.txtExternal3CompText0.Visible = False
        'lblExternal3CompText1
        Me.lblExternal3CompText1.AutoSize = True
        Me.lblExternal3CompText1.Location = New System.Drawing.Point(105, 48)
        Me.lblExternal3CompText1.Name = "lblExternal3CompText1"
        Me.lblExternal3CompText1.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3CompText1.TabIndex = 153
        Me.lblExternal3CompText1.Visible = False
        'txtExternal3CompText1
        Me.txtExternal3CompText1.Location = New System.Drawing.Point(105, 66)
        Me.txtExternal3CompText1.Name = "txtExternal3CompText1"
        Me.txtExternal3CompText1.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3CompText1.TabIndex = 154
        Me.txtExternal3CompText1.Visible = False
        'lblExternal3CompText2
        Me.lblExternal3CompText2.AutoSize = True
        Me.lblExternal3CompText2.Location = New System.Drawing.Point(105, 89)
        Me.lblExternal3CompText2.Name = "lblExternal3CompText2"
        Me.lblExternal3CompText2.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3CompText2.TabIndex = 155
        Me.lblExternal3CompText2.Visible = False
        'txtExternal3CompText2
        Me.txtExternal3CompText2.Location = New System.Drawing.Point(105, 107)
        Me.txtExternal3CompText2.Name = "txtExternal3CompText2"
        Me.txtExternal3CompText2.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3CompText2.TabIndex = 156
        Me.txtExternal3CompText2.Visible = False
        'lblExternal3CompText3
        Me.lblExternal3CompText3.AutoSize = True
        Me.lblExternal3CompText3.Location = New System.Drawing.Point(105, 130)
        Me.lblExternal3CompText3.Name = "lblExternal3CompText3"
        Me.lblExternal3CompText3.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3CompText3.TabIndex = 157
        Me.lblExternal3CompText3.Visible = False
        'txtExternal3CompText3
        Me.txtExternal3CompText3.Location = New System.Drawing.Point(105, 148)
        Me.txtExternal3CompText3.Name = "txtExternal3CompText3"
        Me.txtExternal3CompText3.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3CompText3.TabIndex = 158
        Me.txtExternal3CompText3.Visible = False
        'lblExternal3CompText4
        Me.lblExternal3CompText4.AutoSize = True
        Me.lblExternal3CompText4.Location = New System.Drawing.Point(105, 171)
        Me.lblExternal3CompText4.Name = "lblExternal3CompText4"
        Me.lblExternal3CompText4.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3CompText4.TabIndex = 159
        Me.lblExternal3CompText4.Visible = False
        'txtExternal3CompText4
        Me.txtExternal3CompText4.Location = New System.Drawing.Point(105, 189)
        Me.txtExternal3CompText4.Name = "txtExternal3CompText4"
        Me.txtExternal3CompText4.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3CompText4.TabIndex = 160
        Me.txtExternal3CompText4.Visible = False
        'lblExternal3CompText5
        Me.lblExternal3CompText5.AutoSize = True
        Me.lblExternal3CompText5.Location = New System.Drawing.Point(105, 212)
        Me.lblExternal3CompText5.Name = "lblExternal3CompText5"
        Me.lblExternal3CompText5.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3CompText5.TabIndex = 161
        Me.lblExternal3CompText5.Visible = False
        'chkExternal3CompBoolean0
        Me.chkExternal3CompBoolean0.Location = New System.Drawing.Point(181, 14)
        Me.chkExternal3CompBoolean0.Name = "chkExternal3CompBoolean0"
        Me.chkExternal3CompBoolean0.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3CompBoolean0.TabIndex = 138
        Me.chkExternal3CompBoolean0.Visible = False
        'txtExternal3CompText5
        Me.txtExternal3CompText5.Location = New System.Drawing.Point(105, 230)
        Me.txtExternal3CompText5.Name = "txtExternal3CompText5"
        Me.txtExternal3CompText5.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3CompText5.TabIndex = 162
        Me.txtExternal3CompText5.Visible = False
        'chkExternal3CompBoolean1
        Me.chkExternal3CompBoolean1.Location = New System.Drawing.Point(181, 40)
        Me.chkExternal3CompBoolean1.Name = "chkExternal3CompBoolean1"
        Me.chkExternal3CompBoolean1.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3CompBoolean1.TabIndex = 163
        Me.chkExternal3CompBoolean1.Visible = False
        'chkExternal3CompBoolean2
        Me.chkExternal3CompBoolean2.Location = New System.Drawing.Point(181, 66)
        Me.chkExternal3CompBoolean2.Name = "chkExternal3CompBoolean2"
        Me.chkExternal3CompBoolean2.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3CompBoolean2.TabIndex = 164
        Me.chkExternal3CompBoolean2.Visible = False
        'chkExternal3CompBoolean3
        Me.chkExternal3CompBoolean3.Location = New System.Drawing.Point(181, 92)
        Me.chkExternal3CompBoolean3.Name = "chkExternal3CompBoolean3"
        Me.chkExternal3CompBoolean3.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3CompBoolean3.TabIndex = 165
        Me.chkExternal3CompBoolean3.Visible = False
        'chkExternal3CompBoolean4
        Me.chkExternal3CompBoolean4.Location = New System.Drawing.Point(181, 115)
        Me.chkExternal3CompBoolean4.Name = "chkExternal3CompBoolean4"
        Me.chkExternal3CompBoolean4.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3CompBoolean4.TabIndex = 166
        Me.chkExternal3CompBoolean4.Visible = False
        'chkExternal3CompBoolean5
        Me.chkExternal3CompBoolean5.Location = New System.Drawing.Point(181, 137)
        Me.chkExternal3CompBoolean5.Name = "chkExternal3CompBoolean5"
        Me.chkExternal3CompBoolean5.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3CompBoolean5.TabIndex = 167
        Me.chkExternal3CompBoolean5.Visible = False
        'btnExternal3FromComp
        Me.btnExternal3FromComp.Location = New System.Drawing.Point(178, 166)
        Me.btnExternal3FromComp.Name = "btnExternal3FromComp"
        Me.btnExternal3FromComp.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal3FromComp.TabIndex = 168
        Me.btnExternal3FromComp.Text = "&From Comp"
        Me.btnExternal3FromComp.UseVisualStyleBackColor = True
        Me.btnExternal3FromComp.Visible = False
        'btnExternal3SetComp
        Me.btnExternal3SetComp.Location = New System.Drawing.Point(178, 199)
        Me.btnExternal3SetComp.Name = "btnExternal3SetComp"
        Me.btnExternal3SetComp.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal3SetComp.TabIndex = 169
        Me.btnExternal3SetComp.Text = "&Set Comp"
        Me.btnExternal3SetComp.UseVisualStyleBackColor = True
        Me.btnExternal3SetComp.Visible = False
        'tpE3Pin
        Me.tpE3Pin.Controls.Add(Me.lblExternal3PinSelection0)
        Me.tpE3Pin.Controls.Add(Me.btnExternal3SetPin)
        Me.tpE3Pin.Controls.Add(Me.cboExternal3PinSelection1)
        Me.tpE3Pin.Controls.Add(Me.btnExternal3FromPin)
        Me.tpE3Pin.Controls.Add(Me.lblExternal3PinSelection1)
        Me.tpE3Pin.Controls.Add(Me.chkExternal3PinBoolean5)
        Me.tpE3Pin.Controls.Add(Me.cboExternal3PinSelection2)
        Me.tpE3Pin.Controls.Add(Me.chkExternal3PinBoolean4)
        Me.tpE3Pin.Controls.Add(Me.cboExternal3PinSelection0)
        Me.tpE3Pin.Controls.Add(Me.chkExternal3PinBoolean3)
        Me.tpE3Pin.Controls.Add(Me.lblExternal3PinSelection2)
        Me.tpE3Pin.Controls.Add(Me.chkExternal3PinBoolean2)
        Me.tpE3Pin.Controls.Add(Me.cboExternal3PinSelection3)
        Me.tpE3Pin.Controls.Add(Me.chkExternal3PinBoolean1)
        Me.tpE3Pin.Controls.Add(Me.lblExternal3PinSelection3)
        Me.tpE3Pin.Controls.Add(Me.txtExternal3PinText5)
        Me.tpE3Pin.Controls.Add(Me.cboExternal3PinSelection4)
        Me.tpE3Pin.Controls.Add(Me.chkExternal3PinBoolean0)
        Me.tpE3Pin.Controls.Add(Me.lblExternal3PinSelection4)
        Me.tpE3Pin.Controls.Add(Me.lblExternal3PinText5)
        Me.tpE3Pin.Controls.Add(Me.cboExternal3PinSelection5)
        Me.tpE3Pin.Controls.Add(Me.txtExternal3PinText4)
        Me.tpE3Pin.Controls.Add(Me.lblExternal3PinSelection5)
        Me.tpE3Pin.Controls.Add(Me.lblExternal3PinText4)
        Me.tpE3Pin.Controls.Add(Me.lblExternal3PinText0)
        Me.tpE3Pin.Controls.Add(Me.txtExternal3PinText3)
        Me.tpE3Pin.Controls.Add(Me.txtExternal3PinText0)
        Me.tpE3Pin.Controls.Add(Me.lblExternal3PinText3)
        Me.tpE3Pin.Controls.Add(Me.lblExternal3PinText1)
        Me.tpE3Pin.Controls.Add(Me.txtExternal3PinText2)
        Me.tpE3Pin.Controls.Add(Me.txtExternal3PinText1)
        Me.tpE3Pin.Controls.Add(Me.lblExternal3PinText2)
        Me.tpE3Pin.Location = New System.Drawing.Point(4, 22)
        Me.tpE3Pin.Name = "tpE3Pin"
        Me.tpE3Pin.Size = New System.Drawing.Size(267, 253)
        Me.tpE3Pin.TabIndex = 2
        Me.tpE3Pin.Text = "Pin"
        Me.tpE3Pin.UseVisualStyleBackColor = True
        'lblExternal3PinSelection0
        Me.lblExternal3PinSelection0.Location = New System.Drawing.Point(3, 4)
        Me.lblExternal3PinSelection0.Name = "lblExternal3PinSelection0"
        Me.lblExternal3PinSelection0.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3PinSelection0.TabIndex = 175
        Me.lblExternal3PinSelection0.Visible = False
        'btnExternal3SetPin
        Me.btnExternal3SetPin.Location = New System.Drawing.Point(178, 196)
        Me.btnExternal3SetPin.Name = "btnExternal3SetPin"
        Me.btnExternal3SetPin.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal3SetPin.TabIndex = 201
        Me.btnExternal3SetPin.Text = "&Set Pin"
        Me.btnExternal3SetPin.UseVisualStyleBackColor = True
        Me.btnExternal3SetPin.Visible = False
        'cboExternal3PinSelection1
        Me.cboExternal3PinSelection1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3PinSelection1.Location = New System.Drawing.Point(3, 62)
        Me.cboExternal3PinSelection1.Name = "cboExternal3PinSelection1"
        Me.cboExternal3PinSelection1.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3PinSelection1.TabIndex = 171
        Me.cboExternal3PinSelection1.Visible = False
        'btnExternal3FromPin
        Me.btnExternal3FromPin.Location = New System.Drawing.Point(178, 163)
        Me.btnExternal3FromPin.Name = "btnExternal3FromPin"
        Me.btnExternal3FromPin.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal3FromPin.TabIndex = 200
        Me.btnExternal3FromPin.Text = "&From Pin"
        Me.btnExternal3FromPin.UseVisualStyleBackColor = True
        Me.btnExternal3FromPin.Visible = False
        'lblExternal3PinSelection1
        Me.lblExternal3PinSelection1.Location = New System.Drawing.Point(3, 45)
        Me.lblExternal3PinSelection1.Name = "lblExternal3PinSelection1"
        Me.lblExternal3PinSelection1.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3PinSelection1.TabIndex = 173
        Me.lblExternal3PinSelection1.Visible = False
        'chkExternal3PinBoolean5
        Me.chkExternal3PinBoolean5.Location = New System.Drawing.Point(181, 134)
        Me.chkExternal3PinBoolean5.Name = "chkExternal3PinBoolean5"
        Me.chkExternal3PinBoolean5.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3PinBoolean5.TabIndex = 199
        Me.chkExternal3PinBoolean5.Visible = False
        'cboExternal3PinSelection2
        Me.cboExternal3PinSelection2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3PinSelection2.Location = New System.Drawing.Point(3, 103)
        Me.cboExternal3PinSelection2.Name = "cboExternal3PinSelection2"
        Me.cboExternal3PinSelection2.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3PinSelection2.TabIndex = 172
        Me.cboExternal3PinSelection2.Visible = False
        'chkExternal3PinBoolean4
        Me.chkExternal3PinBoolean4.Location = New System.Drawing.Point(181, 112)
        Me.chkExternal3PinBoolean4.Name = "chkExternal3PinBoolean4"
        Me.chkExternal3PinBoolean4.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3PinBoolean4.TabIndex = 198
        Me.chkExternal3PinBoolean4.Visible = False
        'cboExternal3PinSelection0
        Me.cboExternal3PinSelection0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3PinSelection0.Location = New System.Drawing.Point(3, 21)
        Me.cboExternal3PinSelection0.Name = "cboExternal3PinSelection0"
        Me.cboExternal3PinSelection0.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3PinSelection0.TabIndex = 174
        Me.cboExternal3PinSelection0.Visible = False
        'chkExternal3PinBoolean3
        Me.chkExternal3PinBoolean3.Location = New System.Drawing.Point(181, 89)
        Me.chkExternal3PinBoolean3.Name = "chkExternal3PinBoolean3"
        Me.chkExternal3PinBoolean3.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3PinBoolean3.TabIndex = 197
        Me.chkExternal3PinBoolean3.Visible = False
        'lblExternal3PinSelection2
        Me.lblExternal3PinSelection2.Location = New System.Drawing.Point(3, 86)
        Me.lblExternal3PinSelection2.Name = "lblExternal3PinSelection2"
        Me.lblExternal3PinSelection2.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3PinSelection2.TabIndex = 176
        Me.lblExternal3PinSelection2.Visible = False
        'chkExternal3PinBoolean2
        Me.chkExternal3PinBoolean2.Location = New System.Drawing.Point(181, 63)
        Me.chkExternal3PinBoolean2.Name = "chkExternal3PinBoolean2"
        Me.chkExternal3PinBoolean2.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3PinBoolean2.TabIndex = 196
        Me.chkExternal3PinBoolean2.Visible = False
        'cboExternal3PinSelection3
        Me.cboExternal3PinSelection3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3PinSelection3.Location = New System.Drawing.Point(3, 144)
        Me.cboExternal3PinSelection3.Name = "cboExternal3PinSelection3"
        Me.cboExternal3PinSelection3.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3PinSelection3.TabIndex = 177
        Me.cboExternal3PinSelection3.Visible = False
        'chkExternal3PinBoolean1
        Me.chkExternal3PinBoolean1.Location = New System.Drawing.Point(181, 37)
        Me.chkExternal3PinBoolean1.Name = "chkExternal3PinBoolean1"
        Me.chkExternal3PinBoolean1.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3PinBoolean1.TabIndex = 195
        Me.chkExternal3PinBoolean1.Visible = False
        'lblExternal3PinSelection3
        Me.lblExternal3PinSelection3.Location = New System.Drawing.Point(3, 127)
        Me.lblExternal3PinSelection3.Name = "lblExternal3PinSelection3"
        Me.lblExternal3PinSelection3.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3PinSelection3.TabIndex = 178
        Me.lblExternal3PinSelection3.Visible = False
        'txtExternal3PinText5
        Me.txtExternal3PinText5.Location = New System.Drawing.Point(105, 227)
        Me.txtExternal3PinText5.Name = "txtExternal3PinText5"
        Me.txtExternal3PinText5.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3PinText5.TabIndex = 194
        Me.txtExternal3PinText5.Visible = False
        'cboExternal3PinSelection4
        Me.cboExternal3PinSelection4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3PinSelection4.Location = New System.Drawing.Point(3, 185)
        Me.cboExternal3PinSelection4.Name = "cboExternal3PinSelection4"
        Me.cboExternal3PinSelection4.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3PinSelection4.TabIndex = 179
        Me.cboExternal3PinSelection4.Visible = False
        'chkExternal3PinBoolean0
        Me.chkExternal3PinBoolean0.Location = New System.Drawing.Point(181, 11)
        Me.chkExternal3PinBoolean0.Name = "chkExternal3PinBoolean0"
        Me.chkExternal3PinBoolean0.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3PinBoolean0.TabIndex = 170
        Me.chkExternal3PinBoolean0.Visible = False
        'lblExternal3PinSelection4
        Me.lblExternal3PinSelection4.Location = New System.Drawing.Point(3, 168)
        Me.lblExternal3PinSelection4.Name = "lblExternal3PinSelection4"
        Me.lblExternal3PinSelection4.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3PinSelection4.TabIndex = 180
        Me.lblExternal3PinSelection4.Visible = False
        'lblExternal3PinText5
        Me.lblExternal3PinText5.AutoSize = True
        Me.lblExternal3PinText5.Location = New System.Drawing.Point(105, 209)
        Me.lblExternal3PinText5.Name = "lblExternal3PinText5"
        Me.lblExternal3PinText5.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3PinText5.TabIndex = 193
        Me.lblExternal3PinText5.Visible = False
        'cboExternal3PinSelection5
        Me.cboExternal3PinSelection5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3PinSelection5.Location = New System.Drawing.Point(3, 226)
        Me.cboExternal3PinSelection5.Name = "cboExternal3PinSelection5"
        Me.cboExternal3PinSelection5.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3PinSelection5.TabIndex = 181
        Me.cboExternal3PinSelection5.Visible = False
        'txtExternal3PinText4
        Me.txtExternal3PinText4.Location = New System.Drawing.Point(105, 186)
        Me.txtExternal3PinText4.Name = "txtExternal3PinText4"
        Me.txtExternal3PinText4.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3PinText4.TabIndex = 192
        Me.txtExternal3PinText4.Visible = False
        'lblExternal3PinSelection5
        Me.lblExternal3PinSelection5.Location = New System.Drawing.Point(3, 209)
        Me.lblExternal3PinSelection5.Name = "lblExternal3PinSelection5"
        Me.lblExternal3PinSelection5.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3PinSelection5.TabIndex = 182
        Me.lblExternal3PinSelection5.Visible = False
        'lblExternal3PinText4
        Me.lblExternal3PinText4.AutoSize = True
        Me.lblExternal3PinText4.Location = New System.Drawing.Point(105, 168)
        Me.lblExternal3PinText4.Name = "lblExternal3PinText4"
        Me.lblExternal3PinText4.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3PinText4.TabIndex = 191
        Me.lblExternal3PinText4.Visible = False
        'lblExternal3PinText0
        Me.lblExternal3PinText0.AutoSize = True
        Me.lblExternal3PinText0.Location = New System.Drawing.Point(105, 4)
        Me.lblExternal3PinText0.Name = "lblExternal3PinText0"
        Me.lblExternal3PinText0.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3PinText0.TabIndex = 183
        Me.lblExternal3PinText0.Visible = False
        'txtExternal3PinText3
        Me.txtExternal3PinText3.Location = New System.Drawing.Point(105, 145)
        Me.txtExternal3PinText3.Name = "txtExternal3PinText3"
        Me.txtExternal3PinText3.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3PinText3.TabIndex = 190
        Me.txtExternal3PinText3.Visible = False
        'txtExternal3PinText0
        Me.txtExternal3PinText0.Location = New System.Drawing.Point(105, 22)
        Me.txtExternal3PinText0.Name = "txtExternal3PinText0"
        Me.txtExternal3PinText0.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3PinText0.TabIndex = 184
        Me.txtExternal3PinText0.Visible = False
        'lblExternal3PinText3
        Me.lblExternal3PinText3.AutoSize = True
        Me.lblExternal3PinText3.Location = New System.Drawing.Point(105, 127)
        Me.lblExternal3PinText3.Name = "lblExternal3PinText3"
        Me.lblExternal3PinText3.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3PinText3.TabIndex = 189
        Me.lblExternal3PinText3.Visible = False
        'lblExternal3PinText1
        Me.lblExternal3PinText1.AutoSize = True
        Me.lblExternal3PinText1.Location = New System.Drawing.Point(105, 45)
        Me.lblExternal3PinText1.Name = "lblExternal3PinText1"
        Me.lblExternal3PinText1.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3PinText1.TabIndex = 185
        Me.lblExternal3PinText1.Visible = False
        'txtExternal3PinText2
        Me.txtExternal3PinText2.Location = New System.Drawing.Point(105, 104)
        Me.txtExternal3PinText2.Name = "txtExternal3PinText2"
        Me.txtExternal3PinText2.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3PinText2.TabIndex = 188
        Me.txtExternal3PinText2.Visible = False
        'txtExternal3PinText1
        Me.txtExternal3PinText1.Location = New System.Drawing.Point(105, 63)
        Me.txtExternal3PinText1.Name = "txtExternal3PinText1"
        Me.txtExternal3PinText1.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal3PinText1.TabIndex = 186
        Me.txtExternal3PinText1.Visible = False
        'lblExternal3PinText2
        Me.lblExternal3PinText2.AutoSize = True
        Me.lblExternal3PinText2.Location = New System.Drawing.Point(105, 86)
        Me.lblExternal3PinText2.Name = "lblExternal3PinText2"
        Me.lblExternal3PinText2.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal3PinText2.TabIndex = 187
        Me.lblExternal3PinText2.Visible = False
        'tpE3Range
        Me.tpE3Range.Controls.Add(Me.btnExternal3SetRange)
        Me.tpE3Range.Controls.Add(Me.lblExternal3Selection0)
        Me.tpE3Range.Controls.Add(Me.btnExternal3FromRange)
        Me.tpE3Range.Controls.Add(Me.cboExternal3Selection1)
        Me.tpE3Range.Controls.Add(Me.lblExternal3Selection1)
        Me.tpE3Range.Controls.Add(Me.cboExternal3Selection2)
        Me.tpE3Range.Controls.Add(Me.cboExternal3Selection0)
        Me.tpE3Range.Controls.Add(Me.lblExternal3Selection2)
        Me.tpE3Range.Controls.Add(Me.cboExternal3Selection3)
        Me.tpE3Range.Controls.Add(Me.lblExternal3Selection3)
        Me.tpE3Range.Controls.Add(Me.cboExternal3Selection4)
        Me.tpE3Range.Controls.Add(Me.lblExternal3Selection4)
        Me.tpE3Range.Controls.Add(Me.cboExternal3Selection5)
        Me.tpE3Range.Controls.Add(Me.chkExternal3Boolean5)
        Me.tpE3Range.Controls.Add(Me.lblExternal3Selection5)
        Me.tpE3Range.Controls.Add(Me.chkExternal3Boolean4)
        Me.tpE3Range.Controls.Add(Me.lblExternal3Text0)
        Me.tpE3Range.Controls.Add(Me.chkExternal3Boolean3)
        Me.tpE3Range.Controls.Add(Me.txtExternal3Text0)
        Me.tpE3Range.Controls.Add(Me.chkExternal3Boolean2)
        Me.tpE3Range.Controls.Add(Me.lblExternal3Text1)
        Me.tpE3Range.Controls.Add(Me.chkExternal3Boolean1)
        Me.tpE3Range.Controls.Add(Me.txtExternal3Text1)
        Me.tpE3Range.Controls.Add(Me.txtExternal3Text5)
        Me.tpE3Range.Controls.Add(Me.lblExternal3Text2)
        Me.tpE3Range.Controls.Add(Me.chkExternal3Boolean0)
        Me.tpE3Range.Controls.Add(Me.txtExternal3Text2)
        Me.tpE3Range.Controls.Add(Me.lblExternal3Text5)
        Me.tpE3Range.Controls.Add(Me.lblExternal3Text3)
        Me.tpE3Range.Controls.Add(Me.txtExternal3Text4)
        Me.tpE3Range.Controls.Add(Me.txtExternal3Text3)
        Me.tpE3Range.Controls.Add(Me.lblExternal3Text4)
        Me.tpE3Range.Location = New System.Drawing.Point(4, 22)
        Me.tpE3Range.Name = "tpE3Range"
        Me.tpE3Range.Size = New System.Drawing.Size(267, 253)
        Me.tpE3Range.TabIndex = 3
        Me.tpE3Range.Text = "Range"
        Me.tpE3Range.UseVisualStyleBackColor = True
        'btnExternal3SetRange
        Me.btnExternal3SetRange.Location = New System.Drawing.Point(179, 193)
        Me.btnExternal3SetRange.Name = "btnExternal3SetRange"
        Me.btnExternal3SetRange.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal3SetRange.TabIndex = 114
        Me.btnExternal3SetRange.Text = "&Set Range"
        Me.btnExternal3SetRange.UseVisualStyleBackColor = True
        Me.btnExternal3SetRange.Visible = False
        'lblExternal3Selection0
        Me.lblExternal3Selection0.Location = New System.Drawing.Point(3, 0)
        Me.lblExternal3Selection0.Name = "lblExternal3Selection0"
        Me.lblExternal3Selection0.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3Selection0.TabIndex = 69
        Me.lblExternal3Selection0.Visible = False
        'btnExternal3FromRange
        Me.btnExternal3FromRange.Location = New System.Drawing.Point(179, 164)
        Me.btnExternal3FromRange.Name = "btnExternal3FromRange"
        Me.btnExternal3FromRange.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal3FromRange.TabIndex = 113
        Me.btnExternal3FromRange.Text = "&From Range"
        Me.btnExternal3FromRange.UseVisualStyleBackColor = True
        Me.btnExternal3FromRange.Visible = False
        'cboExternal3Selection1
        Me.cboExternal3Selection1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3Selection1.Location = New System.Drawing.Point(3, 58)
        Me.cboExternal3Selection1.Name = "cboExternal3Selection1"
        Me.cboExternal3Selection1.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3Selection1.TabIndex = 65
        Me.cboExternal3Selection1.Visible = False
        'lblExternal3Selection1
        Me.lblExternal3Selection1.Location = New System.Drawing.Point(3, 41)
        Me.lblExternal3Selection1.Name = "lblExternal3Selection1"
        Me.lblExternal3Selection1.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3Selection1.TabIndex = 67
        Me.lblExternal3Selection1.Visible = False
        'cboExternal3Selection2
        Me.cboExternal3Selection2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3Selection2.Location = New System.Drawing.Point(3, 99)
        Me.cboExternal3Selection2.Name = "cboExternal3Selection2"
        Me.cboExternal3Selection2.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3Selection2.TabIndex = 66
        Me.cboExternal3Selection2.Visible = False
        'cboExternal3Selection0
        Me.cboExternal3Selection0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3Selection0.Location = New System.Drawing.Point(3, 17)
        Me.cboExternal3Selection0.Name = "cboExternal3Selection0"
        Me.cboExternal3Selection0.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3Selection0.TabIndex = 68
        Me.cboExternal3Selection0.Visible = False
        'lblExternal3Selection2
        Me.lblExternal3Selection2.Location = New System.Drawing.Point(3, 82)
        Me.lblExternal3Selection2.Name = "lblExternal3Selection2"
        Me.lblExternal3Selection2.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3Selection2.TabIndex = 70
        Me.lblExternal3Selection2.Visible = False
        'cboExternal3Selection3
        Me.cboExternal3Selection3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3Selection3.Location = New System.Drawing.Point(3, 140)
        Me.cboExternal3Selection3.Name = "cboExternal3Selection3"
        Me.cboExternal3Selection3.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3Selection3.TabIndex = 71
        Me.cboExternal3Selection3.Visible = False
        'lblExternal3Selection3
        Me.lblExternal3Selection3.Location = New System.Drawing.Point(3, 123)
        Me.lblExternal3Selection3.Name = "lblExternal3Selection3"
        Me.lblExternal3Selection3.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3Selection3.TabIndex = 72
        Me.lblExternal3Selection3.Visible = False
        'cboExternal3Selection4
        Me.cboExternal3Selection4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3Selection4.Location = New System.Drawing.Point(3, 181)
        Me.cboExternal3Selection4.Name = "cboExternal3Selection4"
        Me.cboExternal3Selection4.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3Selection4.TabIndex = 73
        Me.cboExternal3Selection4.Visible = False
        'lblExternal3Selection4
        Me.lblExternal3Selection4.Location = New System.Drawing.Point(3, 164)
        Me.lblExternal3Selection4.Name = "lblExternal3Selection4"
        Me.lblExternal3Selection4.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3Selection4.TabIndex = 74
        Me.lblExternal3Selection4.Visible = False
        'cboExternal3Selection5
        Me.cboExternal3Selection5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal3Selection5.Location = New System.Drawing.Point(3, 222)
        Me.cboExternal3Selection5.Name = "cboExternal3Selection5"
        Me.cboExternal3Selection5.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal3Selection5.TabIndex = 75
        Me.cboExternal3Selection5.Visible = False
        'chkExternal3Boolean5
        Me.chkExternal3Boolean5.Location = New System.Drawing.Point(182, 137)
        Me.chkExternal3Boolean5.Name = "chkExternal3Boolean5"
        Me.chkExternal3Boolean5.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal3Boolean5.TabIndex = 94
        Me.chkExternal3Boolean5.Visible = False
        'lblExternal3Selection5
        Me.lblExternal3Selection5.Location = New System.Drawing.Point(3, 205)
        Me.lblExternal3Selection5.Name = "lblExternal3Selection5"
        Me.lblExternal3Selection5.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal3Selection5.TabIndex = 76
        Me.lblExternal3Selection5.Visible = False
        'chkExternal3Boolean4
        Me.chkExternal3Boolean4.Location = New System.Drawing.Point(182, 111)
    End Sub

#End Region

End Class
