Imports DorrovelAppDLL.clsGlobal
Imports DorrovelAppDLL.clsMain.Constants
Imports DorrovelAppDLL.clsMain.Enums
Imports ZenmeLia.Classes
Imports ZenmeLia.clsHardware
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Nodes
Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form
#Region "Auto-Generated Component Creations"
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        tabPreview.Controls.Add(Me.panelPreviewControls)
        tabPreview.Controls.Add(Me.panelSigPreview)
        Me.tabPreview.Location = New System.Drawing.Point(4, 22)
        Me.tabPreview.Name = "tabPreview"
        Me.tabPreview.Size = New System.Drawing.Size(880, 555)
        Me.tabPreview.TabIndex = 11
        Me.tabPreview.Text = "Preview"
        Me.tabPreview.ToolTipText = "Displays a signature from the hardware for the currently selected e Tree pane Ran" & _
            "ge, also displays signatures during Teach Height"
        Me.tabPreview.UseVisualStyleBackColor = True
        '
        'panelPreviewControls
        '
        Me.panelPreviewControls.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelPreviewControls.Controls.Add(Me.chkPreviewRealtime)
        Me.panelPreviewControls.Controls.Add(Me.btnPreviewGetSignature)
        Me.panelPreviewControls.Location = New System.Drawing.Point(6, 4)
        Me.panelPreviewControls.Name = "panelPreviewControls"
        Me.panelPreviewControls.Size = New System.Drawing.Size(110, 290)
        Me.panelPreviewControls.TabIndex = 36
        '
        'chkPreviewRealtime
        '
        Me.chkPreviewRealtime.Location = New System.Drawing.Point(4, 42)
        Me.chkPreviewRealtime.Name = "chkPreviewRealtime"
        Me.chkPreviewRealtime.Size = New System.Drawing.Size(96, 16)
        Me.chkPreviewRealtime.TabIndex = 37
        Me.chkPreviewRealtime.Text = "&Realtime"
        '
        'btnPreviewGetSignature
        '
        Me.btnPreviewGetSignature.Location = New System.Drawing.Point(4, 6)
        Me.btnPreviewGetSignature.Name = "btnPreviewGetSignature"
        Me.btnPreviewGetSignature.Size = New System.Drawing.Size(98, 26)
        Me.btnPreviewGetSignature.TabIndex = 36
        Me.btnPreviewGetSignature.Text = "&Get Signature"
        '
        'panelSigPreview
        '
        Me.panelSigPreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelSigPreview.Controls.Add(Me.picPreviewSignature)
        Me.panelSigPreview.Location = New System.Drawing.Point(122, 6)
        Me.panelSigPreview.Name = "panelSigPreview"
        Me.panelSigPreview.Size = New System.Drawing.Size(154, 106)
        Me.panelSigPreview.TabIndex = 33
        '
        'picPreviewSignature
        '
        Me.picPreviewSignature.Enabled = False
        Me.picPreviewSignature.Location = New System.Drawing.Point(6, 6)
        Me.picPreviewSignature.Name = "picPreviewSignature"
        Me.picPreviewSignature.Size = New System.Drawing.Size(142, 92)
        Me.picPreviewSignature.TabIndex = 2
        Me.picPreviewSignature.TabStop = False
        '
        'TabExternal1
        '
        Me.TabExternal1.Controls.Add(Me.lblExternal1HoldReading)
        Me.TabExternal1.Controls.Add(Me.lblExternal1Reading)
        Me.TabExternal1.Controls.Add(Me.txtExternal1Hold)
        Me.TabExternal1.Controls.Add(Me.panelExternal1)
        Me.TabExternal1.Controls.Add(Me.gbExternal1)
        Me.TabExternal1.Controls.Add(Me.txtExternal1)
        Me.TabExternal1.Location = New System.Drawing.Point(4, 22)
        Me.TabExternal1.Name = "TabExternal1"
        Me.TabExternal1.Size = New System.Drawing.Size(880, 555)
        Me.TabExternal1.TabIndex = 12
        Me.TabExternal1.UseVisualStyleBackColor = True
        '
        'lblExternal1HoldReading
        '
        Me.lblExternal1HoldReading.AutoSize = True
        Me.lblExternal1HoldReading.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExternal1HoldReading.Location = New System.Drawing.Point(406, 255)
        Me.lblExternal1HoldReading.Name = "lblExternal1HoldReading"
        Me.lblExternal1HoldReading.Size = New System.Drawing.Size(110, 20)
        Me.lblExternal1HoldReading.TabIndex = 69
        Me.lblExternal1HoldReading.Text = "Hold Reading:"
        '
        'lblExternal1Reading
        '
        Me.lblExternal1Reading.AutoSize = True
        Me.lblExternal1Reading.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExternal1Reading.Location = New System.Drawing.Point(443, 205)
        Me.lblExternal1Reading.Name = "lblExternal1Reading"
        Me.lblExternal1Reading.Size = New System.Drawing.Size(73, 20)
        Me.lblExternal1Reading.TabIndex = 68
        Me.lblExternal1Reading.Text = "Reading:"
        '
        'txtExternal1Hold
        '
        Me.txtExternal1Hold.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExternal1Hold.ForeColor = System.Drawing.Color.Green
        Me.txtExternal1Hold.Location = New System.Drawing.Point(522, 255)
        Me.txtExternal1Hold.Name = "txtExternal1Hold"
        Me.txtExternal1Hold.ReadOnly = True
        Me.txtExternal1Hold.Size = New System.Drawing.Size(122, 35)
        Me.txtExternal1Hold.TabIndex = 67
        Me.txtExternal1Hold.Visible = False
        '
        'panelExternal1
        '
        Me.panelExternal1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelExternal1.Controls.Add(Me.pbExternal1)
        Me.panelExternal1.Location = New System.Drawing.Point(396, 3)
        Me.panelExternal1.Name = "panelExternal1"
        Me.panelExternal1.Size = New System.Drawing.Size(154, 106)
        Me.panelExternal1.TabIndex = 66
        Me.panelExternal1.Visible = False
        '
        'pbExternal1
        '
        Me.pbExternal1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbExternal1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbExternal1.Location = New System.Drawing.Point(0, 0)
        Me.pbExternal1.Name = "pbExternal1"
        Me.pbExternal1.Size = New System.Drawing.Size(150, 102)
        Me.pbExternal1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbExternal1.TabIndex = 2
        Me.pbExternal1.TabStop = False
        '
        'gbExternal1
        '
        Me.gbExternal1.Controls.Add(Me.TabControl1)
        Me.gbExternal1.Controls.Add(Me.btnExternal1HoldImage)
        Me.gbExternal1.Controls.Add(Me.btnExternal1HoldWave)
        Me.gbExternal1.Controls.Add(Me.btnExternal1HoldReading)
        Me.gbExternal1.Controls.Add(Me.chkExternal1ImageRT)
        Me.gbExternal1.Controls.Add(Me.chkExternal1WaveRT)
        Me.gbExternal1.Controls.Add(Me.chkExternal1ReadingRT)
        Me.gbExternal1.Controls.Add(Me.btnExternal1GetImage)
        Me.gbExternal1.Controls.Add(Me.btnExternal1GetWave)
        Me.gbExternal1.Controls.Add(Me.btnExternal1GetReading)
        Me.gbExternal1.Location = New System.Drawing.Point(3, 3)
        Me.gbExternal1.Name = "gbExternal1"
        Me.gbExternal1.Size = New System.Drawing.Size(387, 290)
        Me.gbExternal1.TabIndex = 65
        Me.gbExternal1.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpE1Sequence)
        Me.TabControl1.Controls.Add(Me.tpE1Component)
        Me.TabControl1.Controls.Add(Me.tpE1Pin)
        Me.TabControl1.Controls.Add(Me.tpE1Range)
        Me.TabControl1.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl1.Location = New System.Drawing.Point(6, 6)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(282, 283)
        Me.TabControl1.TabIndex = 202
        '
        'tpE1Sequence
        '
        Me.tpE1Sequence.Controls.Add(Me.cboExternal1SequenceSelection0)
        Me.tpE1Sequence.Controls.Add(Me.cboExternal1SequenceSelection1)
        Me.tpE1Sequence.Controls.Add(Me.lblExternal1SequenceSelection1)
        Me.tpE1Sequence.Controls.Add(Me.cboExternal1SequenceSelection2)
        Me.tpE1Sequence.Controls.Add(Me.lblExternal1SequenceSelection0)
        Me.tpE1Sequence.Controls.Add(Me.lblExternal1SequenceSelection2)
        Me.tpE1Sequence.Controls.Add(Me.cboExternal1SequenceSelection3)
        Me.tpE1Sequence.Controls.Add(Me.lblExternal1SequenceSelection3)
        Me.tpE1Sequence.Controls.Add(Me.cboExternal1SequenceSelection4)
        Me.tpE1Sequence.Controls.Add(Me.lblExternal1SequenceSelection4)
        Me.tpE1Sequence.Controls.Add(Me.cboExternal1SequenceSelection5)
        Me.tpE1Sequence.Controls.Add(Me.lblExternal1SequenceSelection5)
        Me.tpE1Sequence.Controls.Add(Me.lblExternal1SequenceText0)
        Me.tpE1Sequence.Controls.Add(Me.txtExternal1SequenceText0)
        Me.tpE1Sequence.Controls.Add(Me.lblExternal1SequenceText1)
        Me.tpE1Sequence.Controls.Add(Me.txtExternal1SequenceText1)
        Me.tpE1Sequence.Controls.Add(Me.lblExternal1SequenceText2)
        Me.tpE1Sequence.Controls.Add(Me.txtExternal1SequenceText2)
        Me.tpE1Sequence.Controls.Add(Me.lblExternal1SequenceText3)
        Me.tpE1Sequence.Controls.Add(Me.txtExternal1SequenceText3)
        Me.tpE1Sequence.Controls.Add(Me.lblExternal1SequenceText4)
        Me.tpE1Sequence.Controls.Add(Me.txtExternal1SequenceText4)
        Me.tpE1Sequence.Controls.Add(Me.lblExternal1SequenceText5)
        Me.tpE1Sequence.Controls.Add(Me.chkExternal1SequenceBoolean0)
        Me.tpE1Sequence.Controls.Add(Me.txtExternal1SequenceText5)
        Me.tpE1Sequence.Controls.Add(Me.chkExternal1SequenceBoolean1)
        Me.tpE1Sequence.Controls.Add(Me.chkExternal1SequenceBoolean2)
        Me.tpE1Sequence.Controls.Add(Me.chkExternal1SequenceBoolean3)
        Me.tpE1Sequence.Controls.Add(Me.chkExternal1SequenceBoolean4)
        Me.tpE1Sequence.Controls.Add(Me.chkExternal1SequenceBoolean5)
        Me.tpE1Sequence.Controls.Add(Me.btnExternal1FromSequence)
        Me.tpE1Sequence.Controls.Add(Me.btnExternal1SetSequence)
        Me.tpE1Sequence.Location = New System.Drawing.Point(4, 22)
        Me.tpE1Sequence.Name = "tpE1Sequence"
        Me.tpE1Sequence.Padding = New System.Windows.Forms.Padding(3)
        Me.tpE1Sequence.Size = New System.Drawing.Size(274, 257)
        Me.tpE1Sequence.TabIndex = 0
        Me.tpE1Sequence.Text = "Sequence"
        Me.tpE1Sequence.UseVisualStyleBackColor = True
        '
        'cboExternal1SequenceSelection0
        '
        Me.cboExternal1SequenceSelection0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1SequenceSelection0.Location = New System.Drawing.Point(12, 28)
        Me.cboExternal1SequenceSelection0.Name = "cboExternal1SequenceSelection0"
        Me.cboExternal1SequenceSelection0.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1SequenceSelection0.TabIndex = 110
        Me.cboExternal1SequenceSelection0.Visible = False
        '
        'cboExternal1SequenceSelection1
        '
        Me.cboExternal1SequenceSelection1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1SequenceSelection1.Location = New System.Drawing.Point(12, 69)
        Me.cboExternal1SequenceSelection1.Name = "cboExternal1SequenceSelection1"
        Me.cboExternal1SequenceSelection1.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1SequenceSelection1.TabIndex = 107
        Me.cboExternal1SequenceSelection1.Visible = False
        '
        'lblExternal1SequenceSelection1
        '
        Me.lblExternal1SequenceSelection1.Location = New System.Drawing.Point(12, 52)
        Me.lblExternal1SequenceSelection1.Name = "lblExternal1SequenceSelection1"
        Me.lblExternal1SequenceSelection1.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1SequenceSelection1.TabIndex = 109
        Me.lblExternal1SequenceSelection1.Visible = False
        '
        'cboExternal1SequenceSelection2
        '
        Me.cboExternal1SequenceSelection2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1SequenceSelection2.Location = New System.Drawing.Point(12, 110)
        Me.cboExternal1SequenceSelection2.Name = "cboExternal1SequenceSelection2"
        Me.cboExternal1SequenceSelection2.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1SequenceSelection2.TabIndex = 108
        Me.cboExternal1SequenceSelection2.Visible = False
        '
        'lblExternal1SequenceSelection0
        '
        Me.lblExternal1SequenceSelection0.Location = New System.Drawing.Point(12, 11)
        Me.lblExternal1SequenceSelection0.Name = "lblExternal1SequenceSelection0"
        Me.lblExternal1SequenceSelection0.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1SequenceSelection0.TabIndex = 111
        Me.lblExternal1SequenceSelection0.Visible = False
        '
        'lblExternal1SequenceSelection2
        '
        Me.lblExternal1SequenceSelection2.Location = New System.Drawing.Point(12, 93)
        Me.lblExternal1SequenceSelection2.Name = "lblExternal1SequenceSelection2"
        Me.lblExternal1SequenceSelection2.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1SequenceSelection2.TabIndex = 112
        Me.lblExternal1SequenceSelection2.Visible = False
        '
        'cboExternal1SequenceSelection3
        '
        Me.cboExternal1SequenceSelection3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1SequenceSelection3.Location = New System.Drawing.Point(12, 151)
        Me.cboExternal1SequenceSelection3.Name = "cboExternal1SequenceSelection3"
        Me.cboExternal1SequenceSelection3.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1SequenceSelection3.TabIndex = 113
        Me.cboExternal1SequenceSelection3.Visible = False
        '
        'lblExternal1SequenceSelection3
        '
        Me.lblExternal1SequenceSelection3.Location = New System.Drawing.Point(12, 134)
        Me.lblExternal1SequenceSelection3.Name = "lblExternal1SequenceSelection3"
        Me.lblExternal1SequenceSelection3.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1SequenceSelection3.TabIndex = 114
        Me.lblExternal1SequenceSelection3.Visible = False
        '
        'cboExternal1SequenceSelection4
        '
        Me.cboExternal1SequenceSelection4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1SequenceSelection4.Location = New System.Drawing.Point(12, 192)
        Me.cboExternal1SequenceSelection4.Name = "cboExternal1SequenceSelection4"
        Me.cboExternal1SequenceSelection4.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1SequenceSelection4.TabIndex = 115
        Me.cboExternal1SequenceSelection4.Visible = False
        '
        'lblExternal1SequenceSelection4
        '
        Me.lblExternal1SequenceSelection4.Location = New System.Drawing.Point(12, 175)
        Me.lblExternal1SequenceSelection4.Name = "lblExternal1SequenceSelection4"
        Me.lblExternal1SequenceSelection4.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1SequenceSelection4.TabIndex = 116
        Me.lblExternal1SequenceSelection4.Visible = False
        '
        'cboExternal1SequenceSelection5
        '
        Me.cboExternal1SequenceSelection5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1SequenceSelection5.Location = New System.Drawing.Point(12, 233)
        Me.cboExternal1SequenceSelection5.Name = "cboExternal1SequenceSelection5"
        Me.cboExternal1SequenceSelection5.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1SequenceSelection5.TabIndex = 117
        Me.cboExternal1SequenceSelection5.Visible = False
        '
        'lblExternal1SequenceSelection5
        '
        Me.lblExternal1SequenceSelection5.Location = New System.Drawing.Point(12, 216)
        Me.lblExternal1SequenceSelection5.Name = "lblExternal1SequenceSelection5"
        Me.lblExternal1SequenceSelection5.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1SequenceSelection5.TabIndex = 118
        Me.lblExternal1SequenceSelection5.Visible = False
        '
        'lblExternal1SequenceText0
        '
        Me.lblExternal1SequenceText0.AutoSize = True
        Me.lblExternal1SequenceText0.Location = New System.Drawing.Point(114, 11)
        Me.lblExternal1SequenceText0.Name = "lblExternal1SequenceText0"
        Me.lblExternal1SequenceText0.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1SequenceText0.TabIndex = 119
        Me.lblExternal1SequenceText0.Visible = False
        '
        'txtExternal1SequenceText0
        '
        Me.txtExternal1SequenceText0.Location = New System.Drawing.Point(114, 28)
        Me.txtExternal1SequenceText0.Name = "txtExternal1SequenceText0"
        Me.txtExternal1SequenceText0.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1SequenceText0.TabIndex = 120
        Me.txtExternal1SequenceText0.Visible = False
        '
        'lblExternal1SequenceText1
        '
        Me.lblExternal1SequenceText1.AutoSize = True
        Me.lblExternal1SequenceText1.Location = New System.Drawing.Point(114, 52)
        Me.lblExternal1SequenceText1.Name = "lblExternal1SequenceText1"
        Me.lblExternal1SequenceText1.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1SequenceText1.TabIndex = 121
        Me.lblExternal1SequenceText1.Visible = False
        '
        'txtExternal1SequenceText1
        '
        Me.txtExternal1SequenceText1.Location = New System.Drawing.Point(114, 69)
        Me.txtExternal1SequenceText1.Name = "txtExternal1SequenceText1"
        Me.txtExternal1SequenceText1.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1SequenceText1.TabIndex = 122
        Me.txtExternal1SequenceText1.Visible = False
        '
        'lblExternal1SequenceText2
        '
        Me.lblExternal1SequenceText2.AutoSize = True
        Me.lblExternal1SequenceText2.Location = New System.Drawing.Point(114, 93)
        Me.lblExternal1SequenceText2.Name = "lblExternal1SequenceText2"
        Me.lblExternal1SequenceText2.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1SequenceText2.TabIndex = 123
        Me.lblExternal1SequenceText2.Visible = False
        '
        'txtExternal1SequenceText2
        '
        Me.txtExternal1SequenceText2.Location = New System.Drawing.Point(114, 110)
        Me.txtExternal1SequenceText2.Name = "txtExternal1SequenceText2"
        Me.txtExternal1SequenceText2.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1SequenceText2.TabIndex = 124
        Me.txtExternal1SequenceText2.Visible = False
        '
        'lblExternal1SequenceText3
        '
        Me.lblExternal1SequenceText3.AutoSize = True
        Me.lblExternal1SequenceText3.Location = New System.Drawing.Point(114, 134)
        Me.lblExternal1SequenceText3.Name = "lblExternal1SequenceText3"
        Me.lblExternal1SequenceText3.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1SequenceText3.TabIndex = 125
        Me.lblExternal1SequenceText3.Visible = False
        '
        'txtExternal1SequenceText3
        '
        Me.txtExternal1SequenceText3.Location = New System.Drawing.Point(114, 151)
        Me.txtExternal1SequenceText3.Name = "txtExternal1SequenceText3"
        Me.txtExternal1SequenceText3.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1SequenceText3.TabIndex = 126
        Me.txtExternal1SequenceText3.Visible = False
        '
        'lblExternal1SequenceText4
        '
        Me.lblExternal1SequenceText4.AutoSize = True
        Me.lblExternal1SequenceText4.Location = New System.Drawing.Point(114, 175)
        Me.lblExternal1SequenceText4.Name = "lblExternal1SequenceText4"
        Me.lblExternal1SequenceText4.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1SequenceText4.TabIndex = 127
        Me.lblExternal1SequenceText4.Visible = False
        '
        'txtExternal1SequenceText4
        '
        Me.txtExternal1SequenceText4.Location = New System.Drawing.Point(114, 192)
        Me.txtExternal1SequenceText4.Name = "txtExternal1SequenceText4"
        Me.txtExternal1SequenceText4.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1SequenceText4.TabIndex = 128
        Me.txtExternal1SequenceText4.Visible = False
        '
        'lblExternal1SequenceText5
        '
        Me.lblExternal1SequenceText5.AutoSize = True
        Me.lblExternal1SequenceText5.Location = New System.Drawing.Point(114, 216)
        Me.lblExternal1SequenceText5.Name = "lblExternal1SequenceText5"
        Me.lblExternal1SequenceText5.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1SequenceText5.TabIndex = 129
        Me.lblExternal1SequenceText5.Visible = False
        '
        'chkExternal1SequenceBoolean0
        '
        Me.chkExternal1SequenceBoolean0.Location = New System.Drawing.Point(190, 18)
        Me.chkExternal1SequenceBoolean0.Name = "chkExternal1SequenceBoolean0"
        Me.chkExternal1SequenceBoolean0.Size = New System.Drawing.Size(81, 20)
        Me.chkExternal1SequenceBoolean0.TabIndex = 106
        Me.chkExternal1SequenceBoolean0.Visible = False
        '
        'txtExternal1SequenceText5
        '
        Me.txtExternal1SequenceText5.Location = New System.Drawing.Point(114, 233)
        Me.txtExternal1SequenceText5.Name = "txtExternal1SequenceText5"
        Me.txtExternal1SequenceText5.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1SequenceText5.TabIndex = 130
        Me.txtExternal1SequenceText5.Visible = False
        '
        'chkExternal1SequenceBoolean1
        '
        Me.chkExternal1SequenceBoolean1.Location = New System.Drawing.Point(190, 44)
        Me.chkExternal1SequenceBoolean1.Name = "chkExternal1SequenceBoolean1"
        Me.chkExternal1SequenceBoolean1.Size = New System.Drawing.Size(81, 20)
        Me.chkExternal1SequenceBoolean1.TabIndex = 131
        Me.chkExternal1SequenceBoolean1.Visible = False
        '
        'chkExternal1SequenceBoolean2
        '
        Me.chkExternal1SequenceBoolean2.Location = New System.Drawing.Point(190, 70)
        Me.chkExternal1SequenceBoolean2.Name = "chkExternal1SequenceBoolean2"
        Me.chkExternal1SequenceBoolean2.Size = New System.Drawing.Size(81, 20)
        Me.chkExternal1SequenceBoolean2.TabIndex = 132
        Me.chkExternal1SequenceBoolean2.Visible = False
        '
        'chkExternal1SequenceBoolean3
        '
        Me.chkExternal1SequenceBoolean3.Location = New System.Drawing.Point(190, 96)
        Me.chkExternal1SequenceBoolean3.Name = "chkExternal1SequenceBoolean3"
        Me.chkExternal1SequenceBoolean3.Size = New System.Drawing.Size(81, 20)
        Me.chkExternal1SequenceBoolean3.TabIndex = 133
        Me.chkExternal1SequenceBoolean3.Visible = False
        '
        'chkExternal1SequenceBoolean4
        '
        Me.chkExternal1SequenceBoolean4.Location = New System.Drawing.Point(190, 119)
        Me.chkExternal1SequenceBoolean4.Name = "chkExternal1SequenceBoolean4"
        Me.chkExternal1SequenceBoolean4.Size = New System.Drawing.Size(81, 20)
        Me.chkExternal1SequenceBoolean4.TabIndex = 134
        Me.chkExternal1SequenceBoolean4.Visible = False
        '
        'chkExternal1SequenceBoolean5
        '
        Me.chkExternal1SequenceBoolean5.Location = New System.Drawing.Point(190, 141)
        Me.chkExternal1SequenceBoolean5.Name = "chkExternal1SequenceBoolean5"
        Me.chkExternal1SequenceBoolean5.Size = New System.Drawing.Size(81, 20)
        Me.chkExternal1SequenceBoolean5.TabIndex = 135
        Me.chkExternal1SequenceBoolean5.Visible = False
        '
        'btnExternal1FromSequence
        '
        Me.btnExternal1FromSequence.Location = New System.Drawing.Point(187, 170)
        Me.btnExternal1FromSequence.Name = "btnExternal1FromSequence"
        Me.btnExternal1FromSequence.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal1FromSequence.TabIndex = 136
        Me.btnExternal1FromSequence.Text = "&From Seq"
        Me.btnExternal1FromSequence.UseVisualStyleBackColor = True
        Me.btnExternal1FromSequence.Visible = False
        '
        'btnExternal1SetSequence
        '
        Me.btnExternal1SetSequence.Location = New System.Drawing.Point(187, 203)
        Me.btnExternal1SetSequence.Name = "btnExternal1SetSequence"
        Me.btnExternal1SetSequence.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal1SetSequence.TabIndex = 137
        Me.btnExternal1SetSequence.Text = "&Set Seq"
        Me.btnExternal1SetSequence.UseVisualStyleBackColor = True
        Me.btnExternal1SetSequence.Visible = False
        '
        'tpE1Component
        '
        Me.tpE1Component.Controls.Add(Me.lblExternal1CompText0)
        Me.tpE1Component.Controls.Add(Me.lblExternal1CompSelection0)
        Me.tpE1Component.Controls.Add(Me.cboExternal1CompSelection1)
        Me.tpE1Component.Controls.Add(Me.lblExternal1CompSelection1)
        Me.tpE1Component.Controls.Add(Me.cboExternal1CompSelection2)
        Me.tpE1Component.Controls.Add(Me.cboExternal1CompSelection0)
        Me.tpE1Component.Controls.Add(Me.lblExternal1CompSelection2)
        Me.tpE1Component.Controls.Add(Me.cboExternal1CompSelection3)
        Me.tpE1Component.Controls.Add(Me.lblExternal1CompSelection3)
        Me.tpE1Component.Controls.Add(Me.cboExternal1CompSelection4)
        Me.tpE1Component.Controls.Add(Me.lblExternal1CompSelection4)
        Me.tpE1Component.Controls.Add(Me.cboExternal1CompSelection5)
        Me.tpE1Component.Controls.Add(Me.lblExternal1CompSelection5)
        Me.tpE1Component.Controls.Add(Me.txtExternal1CompText0)
        Me.tpE1Component.Controls.Add(Me.lblExternal1CompText1)
        Me.tpE1Component.Controls.Add(Me.txtExternal1CompText1)
        Me.tpE1Component.Controls.Add(Me.lblExternal1CompText2)
        Me.tpE1Component.Controls.Add(Me.txtExternal1CompText2)
        Me.tpE1Component.Controls.Add(Me.lblExternal1CompText3)
        Me.tpE1Component.Controls.Add(Me.txtExternal1CompText3)
        Me.tpE1Component.Controls.Add(Me.lblExternal1CompText4)
        Me.tpE1Component.Controls.Add(Me.txtExternal1CompText4)
        Me.tpE1Component.Controls.Add(Me.lblExternal1CompText5)
        Me.tpE1Component.Controls.Add(Me.chkExternal1CompBoolean0)
        Me.tpE1Component.Controls.Add(Me.txtExternal1CompText5)
        Me.tpE1Component.Controls.Add(Me.chkExternal1CompBoolean1)
        Me.tpE1Component.Controls.Add(Me.chkExternal1CompBoolean2)
        Me.tpE1Component.Controls.Add(Me.chkExternal1CompBoolean3)
        Me.tpE1Component.Controls.Add(Me.chkExternal1CompBoolean4)
        Me.tpE1Component.Controls.Add(Me.chkExternal1CompBoolean5)
        Me.tpE1Component.Controls.Add(Me.btnExternal1FromComp)
        Me.tpE1Component.Controls.Add(Me.btnExternal1SetComp)
        Me.tpE1Component.Location = New System.Drawing.Point(4, 22)
        Me.tpE1Component.Name = "tpE1Component"
        Me.tpE1Component.Padding = New System.Windows.Forms.Padding(3)
        Me.tpE1Component.Size = New System.Drawing.Size(274, 257)
        Me.tpE1Component.TabIndex = 1
        Me.tpE1Component.Text = "Component"
        Me.tpE1Component.UseVisualStyleBackColor = True
        '
        'lblExternal1CompText0
        '
        Me.lblExternal1CompText0.AutoSize = True
        Me.lblExternal1CompText0.Location = New System.Drawing.Point(112, 10)
        Me.lblExternal1CompText0.Name = "lblExternal1CompText0"
        Me.lblExternal1CompText0.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1CompText0.TabIndex = 151
        Me.lblExternal1CompText0.Visible = False
        '
        'lblExternal1CompSelection0
        '
        Me.lblExternal1CompSelection0.Location = New System.Drawing.Point(10, 10)
        Me.lblExternal1CompSelection0.Name = "lblExternal1CompSelection0"
        Me.lblExternal1CompSelection0.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1CompSelection0.TabIndex = 143
        Me.lblExternal1CompSelection0.Visible = False
        '
        'cboExternal1CompSelection1
        '
        Me.cboExternal1CompSelection1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1CompSelection1.Location = New System.Drawing.Point(10, 68)
        Me.cboExternal1CompSelection1.Name = "cboExternal1CompSelection1"
        Me.cboExternal1CompSelection1.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1CompSelection1.TabIndex = 139
        Me.cboExternal1CompSelection1.Visible = False
        '
        'lblExternal1CompSelection1
        '
        Me.lblExternal1CompSelection1.Location = New System.Drawing.Point(10, 51)
        Me.lblExternal1CompSelection1.Name = "lblExternal1CompSelection1"
        Me.lblExternal1CompSelection1.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1CompSelection1.TabIndex = 141
        Me.lblExternal1CompSelection1.Visible = False
        '
        'cboExternal1CompSelection2
        '
        Me.cboExternal1CompSelection2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1CompSelection2.Location = New System.Drawing.Point(10, 109)
        Me.cboExternal1CompSelection2.Name = "cboExternal1CompSelection2"
        Me.cboExternal1CompSelection2.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1CompSelection2.TabIndex = 140
        Me.cboExternal1CompSelection2.Visible = False
        '
        'cboExternal1CompSelection0
        '
        Me.cboExternal1CompSelection0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1CompSelection0.Location = New System.Drawing.Point(10, 27)
        Me.cboExternal1CompSelection0.Name = "cboExternal1CompSelection0"
        Me.cboExternal1CompSelection0.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1CompSelection0.TabIndex = 142
        Me.cboExternal1CompSelection0.Visible = False
        '
        'lblExternal1CompSelection2
        '
        Me.lblExternal1CompSelection2.Location = New System.Drawing.Point(10, 92)
        Me.lblExternal1CompSelection2.Name = "lblExternal1CompSelection2"
        Me.lblExternal1CompSelection2.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1CompSelection2.TabIndex = 144
        Me.lblExternal1CompSelection2.Visible = False
        '
        'cboExternal1CompSelection3
        '
        Me.cboExternal1CompSelection3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1CompSelection3.Location = New System.Drawing.Point(10, 150)
        Me.cboExternal1CompSelection3.Name = "cboExternal1CompSelection3"
        Me.cboExternal1CompSelection3.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1CompSelection3.TabIndex = 145
        Me.cboExternal1CompSelection3.Visible = False
        '
        'lblExternal1CompSelection3
        '
        Me.lblExternal1CompSelection3.Location = New System.Drawing.Point(10, 133)
        Me.lblExternal1CompSelection3.Name = "lblExternal1CompSelection3"
        Me.lblExternal1CompSelection3.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1CompSelection3.TabIndex = 146
        Me.lblExternal1CompSelection3.Visible = False
        '
        'cboExternal1CompSelection4
        '
        Me.cboExternal1CompSelection4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1CompSelection4.Location = New System.Drawing.Point(10, 191)
        Me.cboExternal1CompSelection4.Name = "cboExternal1CompSelection4"
        Me.cboExternal1CompSelection4.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1CompSelection4.TabIndex = 147
        Me.cboExternal1CompSelection4.Visible = False
        '
        'lblExternal1CompSelection4
        '
        Me.lblExternal1CompSelection4.Location = New System.Drawing.Point(10, 174)
        Me.lblExternal1CompSelection4.Name = "lblExternal1CompSelection4"
        Me.lblExternal1CompSelection4.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1CompSelection4.TabIndex = 148
        Me.lblExternal1CompSelection4.Visible = False
        '
        'cboExternal1CompSelection5
        '
        Me.cboExternal1CompSelection5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1CompSelection5.Location = New System.Drawing.Point(10, 232)
        Me.cboExternal1CompSelection5.Name = "cboExternal1CompSelection5"
        Me.cboExternal1CompSelection5.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1CompSelection5.TabIndex = 149
        Me.cboExternal1CompSelection5.Visible = False
        '
        'lblExternal1CompSelection5
        '
        Me.lblExternal1CompSelection5.Location = New System.Drawing.Point(10, 215)
        Me.lblExternal1CompSelection5.Name = "lblExternal1CompSelection5"
        Me.lblExternal1CompSelection5.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1CompSelection5.TabIndex = 150
        Me.lblExternal1CompSelection5.Visible = False
        '
        'txtExternal1CompText0
        '
        Me.txtExternal1CompText0.Location = New System.Drawing.Point(112, 28)
        Me.txtExternal1CompText0.Name = "txtExternal1CompText0"
        Me.txtExternal1CompText0.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1CompText0.TabIndex = 152
        Me.txtExternal1CompText0.Visible = False
        '
        'lblExternal1CompText1
        '
        Me.lblExternal1CompText1.AutoSize = True
        Me.lblExternal1CompText1.Location = New System.Drawing.Point(112, 51)
        Me.lblExternal1CompText1.Name = "lblExternal1CompText1"
        Me.lblExternal1CompText1.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1CompText1.TabIndex = 153
        Me.lblExternal1CompText1.Visible = False
        '
        'txtExternal1CompText1
        '
        Me.txtExternal1CompText1.Location = New System.Drawing.Point(112, 69)
        Me.txtExternal1CompText1.Name = "txtExternal1CompText1"
        Me.txtExternal1CompText1.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1CompText1.TabIndex = 154
        Me.txtExternal1CompText1.Visible = False
        '
        'lblExternal1CompText2
        '
        Me.lblExternal1CompText2.AutoSize = True
        Me.lblExternal1CompText2.Location = New System.Drawing.Point(112, 92)
        Me.lblExternal1CompText2.Name = "lblExternal1CompText2"
        Me.lblExternal1CompText2.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1CompText2.TabIndex = 155
        Me.lblExternal1CompText2.Visible = False
        '
        'txtExternal1CompText2
        '
        Me.txtExternal1CompText2.Location = New System.Drawing.Point(112, 110)
        Me.txtExternal1CompText2.Name = "txtExternal1CompText2"
        Me.txtExternal1CompText2.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1CompText2.TabIndex = 156
        Me.txtExternal1CompText2.Visible = False
        '
        'lblExternal1CompText3
        '
        Me.lblExternal1CompText3.AutoSize = True
        Me.lblExternal1CompText3.Location = New System.Drawing.Point(112, 133)
        Me.lblExternal1CompText3.Name = "lblExternal1CompText3"
        Me.lblExternal1CompText3.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1CompText3.TabIndex = 157
        Me.lblExternal1CompText3.Visible = False
        '
        'txtExternal1CompText3
        '
        Me.txtExternal1CompText3.Location = New System.Drawing.Point(112, 151)
        Me.txtExternal1CompText3.Name = "txtExternal1CompText3"
        Me.txtExternal1CompText3.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1CompText3.TabIndex = 158
        Me.txtExternal1CompText3.Visible = False
        '
        'lblExternal1CompText4
        '
        Me.lblExternal1CompText4.AutoSize = True
        Me.lblExternal1CompText4.Location = New System.Drawing.Point(112, 174)
        Me.lblExternal1CompText4.Name = "lblExternal1CompText4"
        Me.lblExternal1CompText4.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1CompText4.TabIndex = 159
        Me.lblExternal1CompText4.Visible = False
        '
        'txtExternal1CompText4
        '
        Me.txtExternal1CompText4.Location = New System.Drawing.Point(112, 192)
        Me.txtExternal1CompText4.Name = "txtExternal1CompText4"
        Me.txtExternal1CompText4.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1CompText4.TabIndex = 160
        Me.txtExternal1CompText4.Visible = False
        '
        'lblExternal1CompText5
        '
        Me.lblExternal1CompText5.AutoSize = True
        Me.lblExternal1CompText5.Location = New System.Drawing.Point(112, 215)
        Me.lblExternal1CompText5.Name = "lblExternal1CompText5"
        Me.lblExternal1CompText5.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1CompText5.TabIndex = 161
        Me.lblExternal1CompText5.Visible = False
        '
        'chkExternal1CompBoolean0
        '
        Me.chkExternal1CompBoolean0.Location = New System.Drawing.Point(188, 17)
        Me.chkExternal1CompBoolean0.Name = "chkExternal1CompBoolean0"
        Me.chkExternal1CompBoolean0.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal1CompBoolean0.TabIndex = 138
        Me.chkExternal1CompBoolean0.Visible = False
        '
        'txtExternal1CompText5
        '
        Me.txtExternal1CompText5.Location = New System.Drawing.Point(112, 233)
        Me.txtExternal1CompText5.Name = "txtExternal1CompText5"
        Me.txtExternal1CompText5.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1CompText5.TabIndex = 162
        Me.txtExternal1CompText5.Visible = False
        '
        'chkExternal1CompBoolean1
        '
        Me.chkExternal1CompBoolean1.Location = New System.Drawing.Point(188, 43)
        Me.chkExternal1CompBoolean1.Name = "chkExternal1CompBoolean1"
        Me.chkExternal1CompBoolean1.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal1CompBoolean1.TabIndex = 163
        Me.chkExternal1CompBoolean1.Visible = False
        '
        'chkExternal1CompBoolean2
        '
        Me.chkExternal1CompBoolean2.Location = New System.Drawing.Point(188, 69)
        Me.chkExternal1CompBoolean2.Name = "chkExternal1CompBoolean2"
        Me.chkExternal1CompBoolean2.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal1CompBoolean2.TabIndex = 164
        Me.chkExternal1CompBoolean2.Visible = False
        '
        'chkExternal1CompBoolean3
        '
        Me.chkExternal1CompBoolean3.Location = New System.Drawing.Point(188, 95)
        Me.chkExternal1CompBoolean3.Name = "chkExternal1CompBoolean3"
        Me.chkExternal1CompBoolean3.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal1CompBoolean3.TabIndex = 165
        Me.chkExternal1CompBoolean3.Visible = False
        '
        'chkExternal1CompBoolean4
        '
        Me.chkExternal1CompBoolean4.Location = New System.Drawing.Point(188, 118)
        Me.chkExternal1CompBoolean4.Name = "chkExternal1CompBoolean4"
        Me.chkExternal1CompBoolean4.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal1CompBoolean4.TabIndex = 166
        Me.chkExternal1CompBoolean4.Visible = False
        '
        'chkExternal1CompBoolean5
        '
        Me.chkExternal1CompBoolean5.Location = New System.Drawing.Point(188, 140)
        Me.chkExternal1CompBoolean5.Name = "chkExternal1CompBoolean5"
        Me.chkExternal1CompBoolean5.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal1CompBoolean5.TabIndex = 167
        Me.chkExternal1CompBoolean5.Visible = False
        '
        'btnExternal1FromComp
        '
        Me.btnExternal1FromComp.Location = New System.Drawing.Point(185, 169)
        Me.btnExternal1FromComp.Name = "btnExternal1FromComp"
        Me.btnExternal1FromComp.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal1FromComp.TabIndex = 168
        Me.btnExternal1FromComp.Text = "&From Comp"
        Me.btnExternal1FromComp.UseVisualStyleBackColor = True
        Me.btnExternal1FromComp.Visible = False
        '
        'btnExternal1SetComp
        '
        Me.btnExternal1SetComp.Location = New System.Drawing.Point(185, 202)
        Me.btnExternal1SetComp.Name = "btnExternal1SetComp"
        Me.btnExternal1SetComp.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal1SetComp.TabIndex = 169
        Me.btnExternal1SetComp.Text = "&Set Comp"
        Me.btnExternal1SetComp.UseVisualStyleBackColor = True
        Me.btnExternal1SetComp.Visible = False
        '
        'tpE1Pin
        '
        Me.tpE1Pin.Controls.Add(Me.btnExternal1SetPin)
        Me.tpE1Pin.Controls.Add(Me.lblExternal1PinSelection0)
        Me.tpE1Pin.Controls.Add(Me.btnExternal1FromPin)
        Me.tpE1Pin.Controls.Add(Me.cboExternal1PinSelection1)
        Me.tpE1Pin.Controls.Add(Me.chkExternal1PinBoolean5)
        Me.tpE1Pin.Controls.Add(Me.lblExternal1PinSelection1)
        Me.tpE1Pin.Controls.Add(Me.chkExternal1PinBoolean4)
        Me.tpE1Pin.Controls.Add(Me.cboExternal1PinSelection2)
        Me.tpE1Pin.Controls.Add(Me.chkExternal1PinBoolean3)
        Me.tpE1Pin.Controls.Add(Me.cboExternal1PinSelection0)
        Me.tpE1Pin.Controls.Add(Me.chkExternal1PinBoolean2)
        Me.tpE1Pin.Controls.Add(Me.lblExternal1PinSelection2)
        Me.tpE1Pin.Controls.Add(Me.chkExternal1PinBoolean1)
        Me.tpE1Pin.Controls.Add(Me.cboExternal1PinSelection3)
        Me.tpE1Pin.Controls.Add(Me.txtExternal1PinText5)
        Me.tpE1Pin.Controls.Add(Me.lblExternal1PinSelection3)
        Me.tpE1Pin.Controls.Add(Me.chkExternal1PinBoolean0)
        Me.tpE1Pin.Controls.Add(Me.cboExternal1PinSelection4)
        Me.tpE1Pin.Controls.Add(Me.lblExternal1PinText5)
        Me.tpE1Pin.Controls.Add(Me.lblExternal1PinSelection4)
        Me.tpE1Pin.Controls.Add(Me.txtExternal1PinText4)
        Me.tpE1Pin.Controls.Add(Me.cboExternal1PinSelection5)
        Me.tpE1Pin.Controls.Add(Me.lblExternal1PinText4)
        Me.tpE1Pin.Controls.Add(Me.lblExternal1PinSelection5)
        Me.tpE1Pin.Controls.Add(Me.txtExternal1PinText3)
        Me.tpE1Pin.Controls.Add(Me.lblExternal1PinText0)
        Me.tpE1Pin.Controls.Add(Me.lblExternal1PinText3)
        Me.tpE1Pin.Controls.Add(Me.txtExternal1PinText0)
        Me.tpE1Pin.Controls.Add(Me.txtExternal1PinText2)
        Me.tpE1Pin.Controls.Add(Me.lblExternal1PinText1)
        Me.tpE1Pin.Controls.Add(Me.lblExternal1PinText2)
        Me.tpE1Pin.Controls.Add(Me.txtExternal1PinText1)
        Me.tpE1Pin.Location = New System.Drawing.Point(4, 22)
        Me.tpE1Pin.Name = "tpE1Pin"
        Me.tpE1Pin.Size = New System.Drawing.Size(274, 257)
        Me.tpE1Pin.TabIndex = 2
        Me.tpE1Pin.Text = "Pin"
        Me.tpE1Pin.UseVisualStyleBackColor = True
        '
        'btnExternal1SetPin
        '
        Me.btnExternal1SetPin.Location = New System.Drawing.Point(178, 200)
        Me.btnExternal1SetPin.Name = "btnExternal1SetPin"
        Me.btnExternal1SetPin.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal1SetPin.TabIndex = 201
        Me.btnExternal1SetPin.Text = "&Set Pin"
        Me.btnExternal1SetPin.UseVisualStyleBackColor = True
        Me.btnExternal1SetPin.Visible = False
        '
        'lblExternal1PinSelection0
        '
        Me.lblExternal1PinSelection0.Location = New System.Drawing.Point(3, 8)
        Me.lblExternal1PinSelection0.Name = "lblExternal1PinSelection0"
        Me.lblExternal1PinSelection0.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1PinSelection0.TabIndex = 175
        Me.lblExternal1PinSelection0.Visible = False
        '
        'btnExternal1FromPin
        '
        Me.btnExternal1FromPin.Location = New System.Drawing.Point(178, 167)
        Me.btnExternal1FromPin.Name = "btnExternal1FromPin"
        Me.btnExternal1FromPin.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal1FromPin.TabIndex = 200
        Me.btnExternal1FromPin.Text = "&From Pin"
        Me.btnExternal1FromPin.UseVisualStyleBackColor = True
        Me.btnExternal1FromPin.Visible = False
        '
        'cboExternal1PinSelection1
        '
        Me.cboExternal1PinSelection1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1PinSelection1.Location = New System.Drawing.Point(3, 66)
        Me.cboExternal1PinSelection1.Name = "cboExternal1PinSelection1"
        Me.cboExternal1PinSelection1.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1PinSelection1.TabIndex = 171
        Me.cboExternal1PinSelection1.Visible = False
        '
        'chkExternal1PinBoolean5
        '
        Me.chkExternal1PinBoolean5.Location = New System.Drawing.Point(181, 138)
        Me.chkExternal1PinBoolean5.Name = "chkExternal1PinBoolean5"
        Me.chkExternal1PinBoolean5.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal1PinBoolean5.TabIndex = 199
        Me.chkExternal1PinBoolean5.Visible = False
        '
        'lblExternal1PinSelection1
        '
        Me.lblExternal1PinSelection1.Location = New System.Drawing.Point(3, 49)
        Me.lblExternal1PinSelection1.Name = "lblExternal1PinSelection1"
        Me.lblExternal1PinSelection1.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1PinSelection1.TabIndex = 173
        Me.lblExternal1PinSelection1.Visible = False
        '
        'chkExternal1PinBoolean4
        '
        Me.chkExternal1PinBoolean4.Location = New System.Drawing.Point(181, 116)
        Me.chkExternal1PinBoolean4.Name = "chkExternal1PinBoolean4"
        Me.chkExternal1PinBoolean4.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal1PinBoolean4.TabIndex = 198
        Me.chkExternal1PinBoolean4.Visible = False
        '
        'cboExternal1PinSelection2
        '
        Me.cboExternal1PinSelection2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1PinSelection2.Location = New System.Drawing.Point(3, 107)
        Me.cboExternal1PinSelection2.Name = "cboExternal1PinSelection2"
        Me.cboExternal1PinSelection2.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1PinSelection2.TabIndex = 172
        Me.cboExternal1PinSelection2.Visible = False
        '
        'chkExternal1PinBoolean3
        '
        Me.chkExternal1PinBoolean3.Location = New System.Drawing.Point(181, 93)
        Me.chkExternal1PinBoolean3.Name = "chkExternal1PinBoolean3"
        Me.chkExternal1PinBoolean3.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal1PinBoolean3.TabIndex = 197
        Me.chkExternal1PinBoolean3.Visible = False
        '
        'cboExternal1PinSelection0
        '
        Me.cboExternal1PinSelection0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1PinSelection0.Location = New System.Drawing.Point(3, 25)
        Me.cboExternal1PinSelection0.Name = "cboExternal1PinSelection0"
        Me.cboExternal1PinSelection0.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1PinSelection0.TabIndex = 174
        Me.cboExternal1PinSelection0.Visible = False
        '
        'chkExternal1PinBoolean2
        '
        Me.chkExternal1PinBoolean2.Location = New System.Drawing.Point(181, 67)
        Me.chkExternal1PinBoolean2.Name = "chkExternal1PinBoolean2"
        Me.chkExternal1PinBoolean2.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal1PinBoolean2.TabIndex = 196
        Me.chkExternal1PinBoolean2.Visible = False
        '
        'lblExternal1PinSelection2
        '
        Me.lblExternal1PinSelection2.Location = New System.Drawing.Point(3, 90)
        Me.lblExternal1PinSelection2.Name = "lblExternal1PinSelection2"
        Me.lblExternal1PinSelection2.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1PinSelection2.TabIndex = 176
        Me.lblExternal1PinSelection2.Visible = False
        '
        'chkExternal1PinBoolean1
        '
        Me.chkExternal1PinBoolean1.Location = New System.Drawing.Point(181, 41)
        Me.chkExternal1PinBoolean1.Name = "chkExternal1PinBoolean1"
        Me.chkExternal1PinBoolean1.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal1PinBoolean1.TabIndex = 195
        Me.chkExternal1PinBoolean1.Visible = False
        '
        'cboExternal1PinSelection3
        '
        Me.cboExternal1PinSelection3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1PinSelection3.Location = New System.Drawing.Point(3, 148)
        Me.cboExternal1PinSelection3.Name = "cboExternal1PinSelection3"
        Me.cboExternal1PinSelection3.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1PinSelection3.TabIndex = 177
        Me.cboExternal1PinSelection3.Visible = False
        '
        'txtExternal1PinText5
        '
        Me.txtExternal1PinText5.Location = New System.Drawing.Point(105, 231)
        Me.txtExternal1PinText5.Name = "txtExternal1PinText5"
        Me.txtExternal1PinText5.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1PinText5.TabIndex = 194
        Me.txtExternal1PinText5.Visible = False
        '
        'lblExternal1PinSelection3
        '
        Me.lblExternal1PinSelection3.Location = New System.Drawing.Point(3, 131)
        Me.lblExternal1PinSelection3.Name = "lblExternal1PinSelection3"
        Me.lblExternal1PinSelection3.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1PinSelection3.TabIndex = 178
        Me.lblExternal1PinSelection3.Visible = False
        '
        'chkExternal1PinBoolean0
        '
        Me.chkExternal1PinBoolean0.Location = New System.Drawing.Point(181, 15)
        Me.chkExternal1PinBoolean0.Name = "chkExternal1PinBoolean0"
        Me.chkExternal1PinBoolean0.Size = New System.Drawing.Size(72, 20)
        Me.chkExternal1PinBoolean0.TabIndex = 170
        Me.chkExternal1PinBoolean0.Visible = False
        '
        'cboExternal1PinSelection4
        '
        Me.cboExternal1PinSelection4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1PinSelection4.Location = New System.Drawing.Point(3, 189)
        Me.cboExternal1PinSelection4.Name = "cboExternal1PinSelection4"
        Me.cboExternal1PinSelection4.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1PinSelection4.TabIndex = 179
        Me.cboExternal1PinSelection4.Visible = False
        '
        'lblExternal1PinText5
        '
        Me.lblExternal1PinText5.AutoSize = True
        Me.lblExternal1PinText5.Location = New System.Drawing.Point(105, 213)
        Me.lblExternal1PinText5.Name = "lblExternal1PinText5"
        Me.lblExternal1PinText5.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1PinText5.TabIndex = 193
        Me.lblExternal1PinText5.Visible = False
        '
        'lblExternal1PinSelection4
        '
        Me.lblExternal1PinSelection4.Location = New System.Drawing.Point(3, 172)
        Me.lblExternal1PinSelection4.Name = "lblExternal1PinSelection4"
        Me.lblExternal1PinSelection4.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1PinSelection4.TabIndex = 180
        Me.lblExternal1PinSelection4.Visible = False
        '
        'txtExternal1PinText4
        '
        Me.txtExternal1PinText4.Location = New System.Drawing.Point(105, 190)
        Me.txtExternal1PinText4.Name = "txtExternal1PinText4"
        Me.txtExternal1PinText4.Size = New System.Drawing.Size(70, 20)
        Me.txtExternal1PinText4.TabIndex = 192
        Me.txtExternal1PinText4.Visible = False
        '
        'cboExternal1PinSelection5
        '
        Me.cboExternal1PinSelection5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternal1PinSelection5.Location = New System.Drawing.Point(3, 230)
        Me.cboExternal1PinSelection5.Name = "cboExternal1PinSelection5"
        Me.cboExternal1PinSelection5.Size = New System.Drawing.Size(96, 21)
        Me.cboExternal1PinSelection5.TabIndex = 181
        Me.cboExternal1PinSelection5.Visible = False
        '
        'lblExternal1PinText4
        '
        Me.lblExternal1PinText4.AutoSize = True
        Me.lblExternal1PinText4.Location = New System.Drawing.Point(105, 172)
        Me.lblExternal1PinText4.Name = "lblExternal1PinText4"
        Me.lblExternal1PinText4.Size = New System.Drawing.Size(0, 13)
        Me.lblExternal1PinText4.TabIndex = 191
        Me.lblExternal1PinText4.Visible = False
        '
        'lblExternal1PinSelection5
        '
        Me.lblExternal1PinSelection5.Location = New System.Drawing.Point(3, 213)
        Me.lblExternal1PinSelection5.Name = "lblExternal1PinSelection5"
        Me.lblExternal1PinSelection5.Size = New System.Drawing.Size(96, 14)
        Me.lblExternal1PinSelection5.TabIndex = 182
    End Sub
#End Region
End Class
