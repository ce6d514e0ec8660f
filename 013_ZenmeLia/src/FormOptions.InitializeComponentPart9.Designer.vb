Partial Class FormOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart9()
        Me.cboE3Setting0.TabIndex = 73
        Me.lblE3Text0.AutoSize = True
        Me.lblE3Text0.Location = New System.Drawing.Point(217, 27)
        Me.lblE3Text0.Name = "lblE3Text0"
        Me.lblE3Text0.Size = New System.Drawing.Size(34, 13)
        Me.lblE3Text0.TabIndex = 72
        Me.lblE3Text0.Text = "Text0"
        Me.txtE3Text5.Location = New System.Drawing.Point(300, 159)
        Me.txtE3Text5.Name = "txtE3Text5"
        Me.txtE3Text5.Size = New System.Drawing.Size(100, 20)
        Me.txtE3Text5.TabIndex = 71
        Me.lblE3Setting5.AutoSize = True
        Me.lblE3Setting5.Location = New System.Drawing.Point(28, 163)
        Me.lblE3Setting5.Name = "lblE3Setting5"
        Me.lblE3Setting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE3Setting5.TabIndex = 70
        Me.lblE3Setting5.Text = "Setting5"
        Me.txtE3Text4.Location = New System.Drawing.Point(300, 132)
        Me.txtE3Text4.Name = "txtE3Text4"
        Me.txtE3Text4.Size = New System.Drawing.Size(100, 20)
        Me.txtE3Text4.TabIndex = 69
        Me.lblE3Setting4.AutoSize = True
        Me.lblE3Setting4.Location = New System.Drawing.Point(28, 136)
        Me.lblE3Setting4.Name = "lblE3Setting4"
        Me.lblE3Setting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE3Setting4.TabIndex = 68
        Me.lblE3Setting4.Text = "Setting4"
        Me.txtE3Text3.Location = New System.Drawing.Point(300, 105)
        Me.txtE3Text3.Name = "txtE3Text3"
        Me.txtE3Text3.Size = New System.Drawing.Size(100, 20)
        Me.txtE3Text3.TabIndex = 67
        Me.lblE3Setting3.AutoSize = True
        Me.lblE3Setting3.Location = New System.Drawing.Point(28, 109)
        Me.lblE3Setting3.Name = "lblE3Setting3"
        Me.lblE3Setting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE3Setting3.TabIndex = 66
        Me.lblE3Setting3.Text = "Setting3"
        Me.txtE3Text2.Location = New System.Drawing.Point(300, 79)
        Me.txtE3Text2.Name = "txtE3Text2"
        Me.txtE3Text2.Size = New System.Drawing.Size(100, 20)
        Me.txtE3Text2.TabIndex = 65
        Me.lblE3Setting2.AutoSize = True
        Me.lblE3Setting2.Location = New System.Drawing.Point(28, 82)
        Me.lblE3Setting2.Name = "lblE3Setting2"
        Me.lblE3Setting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE3Setting2.TabIndex = 64
        Me.lblE3Setting2.Text = "Setting2"
        Me.txtE3Text1.Location = New System.Drawing.Point(300, 51)
        Me.txtE3Text1.Name = "txtE3Text1"
        Me.txtE3Text1.Size = New System.Drawing.Size(100, 20)
        Me.txtE3Text1.TabIndex = 63
        Me.lblE3Setting1.AutoSize = True
        Me.lblE3Setting1.Location = New System.Drawing.Point(28, 55)
        Me.lblE3Setting1.Name = "lblE3Setting1"
        Me.lblE3Setting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE3Setting1.TabIndex = 62
        Me.lblE3Setting1.Text = "Setting1"
        Me.txtE3Text0.Location = New System.Drawing.Point(300, 24)
        Me.txtE3Text0.Name = "txtE3Text0"
        Me.txtE3Text0.Size = New System.Drawing.Size(100, 20)
        Me.txtE3Text0.TabIndex = 61
        Me.lblE3Setting0.AutoSize = True
        Me.lblE3Setting0.Location = New System.Drawing.Point(28, 27)
        Me.lblE3Setting0.Name = "lblE3Setting0"
        Me.lblE3Setting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE3Setting0.TabIndex = 60
        Me.lblE3Setting0.Text = "Setting0"
        '
        'tpSequenceExternal4
        '
        Me.tpSequenceExternal4.Controls.Add(Me.chkE4Boolean5)
        Me.tpSequenceExternal4.Controls.Add(Me.chkE4Boolean4)
        Me.tpSequenceExternal4.Controls.Add(Me.chkE4Boolean3)
        Me.tpSequenceExternal4.Controls.Add(Me.chkE4Boolean2)
        Me.tpSequenceExternal4.Controls.Add(Me.chkE4Boolean1)
        Me.tpSequenceExternal4.Controls.Add(Me.chkE4Boolean0)
        Me.tpSequenceExternal4.Controls.Add(Me.cboE4Setting5)
        Me.tpSequenceExternal4.Controls.Add(Me.lblE4Text5)
        Me.tpSequenceExternal4.Controls.Add(Me.cboE4Setting4)
        Me.tpSequenceExternal4.Controls.Add(Me.lblE4Text4)
        Me.tpSequenceExternal4.Controls.Add(Me.cboE4Setting3)
        Me.tpSequenceExternal4.Controls.Add(Me.lblE4Text3)
        Me.tpSequenceExternal4.Controls.Add(Me.cboE4Setting2)
        Me.tpSequenceExternal4.Controls.Add(Me.lblE4Text2)
        Me.tpSequenceExternal4.Controls.Add(Me.cboE4Setting1)
        Me.tpSequenceExternal4.Controls.Add(Me.lblE4Text1)
        Me.tpSequenceExternal4.Controls.Add(Me.cboE4Setting0)
        Me.tpSequenceExternal4.Controls.Add(Me.lblE4Text0)
        Me.tpSequenceExternal4.Controls.Add(Me.txtE4Text5)
        Me.tpSequenceExternal4.Controls.Add(Me.lblE4Setting5)
        Me.tpSequenceExternal4.Controls.Add(Me.txtE4Text4)
        Me.tpSequenceExternal4.Controls.Add(Me.lblE4Setting4)
        Me.tpSequenceExternal4.Controls.Add(Me.txtE4Text3)
        Me.tpSequenceExternal4.Controls.Add(Me.lblE4Setting3)
        Me.tpSequenceExternal4.Controls.Add(Me.txtE4Text2)
        Me.tpSequenceExternal4.Controls.Add(Me.lblE4Setting2)
        Me.tpSequenceExternal4.Controls.Add(Me.txtE4Text1)
        Me.tpSequenceExternal4.Controls.Add(Me.lblE4Setting1)
        Me.tpSequenceExternal4.Controls.Add(Me.txtE4Text0)
        Me.tpSequenceExternal4.Controls.Add(Me.lblE4Setting0)
        Me.tpSequenceExternal4.Location = New System.Drawing.Point(4, 22)
        Me.tpSequenceExternal4.Name = "tpSequenceExternal4"
        Me.tpSequenceExternal4.Size = New System.Drawing.Size(693, 316)
        Me.tpSequenceExternal4.TabIndex = 4
        Me.tpSequenceExternal4.Text = "External4"
        Me.tpSequenceExternal4.UseVisualStyleBackColor = True
        '
        'chkE4Boolean5
        '
        Me.chkE4Boolean5.AutoSize = True
        Me.chkE4Boolean5.Location = New System.Drawing.Point(398, 156)
        Me.chkE4Boolean5.Name = "chkE4Boolean5"
        Me.chkE4Boolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE4Boolean5.TabIndex = 89
        Me.chkE4Boolean5.Text = "Boolean5"
        Me.chkE4Boolean5.UseVisualStyleBackColor = True
        '
        'chkE4Boolean4
        '
        Me.chkE4Boolean4.AutoSize = True
        Me.chkE4Boolean4.Location = New System.Drawing.Point(398, 129)
        Me.chkE4Boolean4.Name = "chkE4Boolean4"
        Me.chkE4Boolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE4Boolean4.TabIndex = 88
        Me.chkE4Boolean4.Text = "Boolean4"
        Me.chkE4Boolean4.UseVisualStyleBackColor = True
        '
        'chkE4Boolean3
        '
        Me.chkE4Boolean3.AutoSize = True
        Me.chkE4Boolean3.Location = New System.Drawing.Point(398, 102)
        Me.chkE4Boolean3.Name = "chkE4Boolean3"
        Me.chkE4Boolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE4Boolean3.TabIndex = 87
        Me.chkE4Boolean3.Text = "Boolean3"
        Me.chkE4Boolean3.UseVisualStyleBackColor = True
        '
        'chkE4Boolean2
        '
        Me.chkE4Boolean2.AutoSize = True
        Me.chkE4Boolean2.Location = New System.Drawing.Point(398, 75)
        Me.chkE4Boolean2.Name = "chkE4Boolean2"
        Me.chkE4Boolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE4Boolean2.TabIndex = 86
        Me.chkE4Boolean2.Text = "Boolean2"
        Me.chkE4Boolean2.UseVisualStyleBackColor = True
        '
        'chkE4Boolean1
        '
        Me.chkE4Boolean1.AutoSize = True
        Me.chkE4Boolean1.Location = New System.Drawing.Point(398, 48)
        Me.chkE4Boolean1.Name = "chkE4Boolean1"
        Me.chkE4Boolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE4Boolean1.TabIndex = 85
        Me.chkE4Boolean1.Text = "Boolean1"
        Me.chkE4Boolean1.UseVisualStyleBackColor = True
        '
        'chkE4Boolean0
        '
        Me.chkE4Boolean0.AutoSize = True
        Me.chkE4Boolean0.Location = New System.Drawing.Point(398, 21)
        Me.chkE4Boolean0.Name = "chkE4Boolean0"
        Me.chkE4Boolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE4Boolean0.TabIndex = 84
        Me.chkE4Boolean0.Text = "Boolean0"
        Me.chkE4Boolean0.UseVisualStyleBackColor = True
        '
        'cboE4Setting5
        '
        Me.cboE4Setting5.FormattingEnabled = True
        Me.cboE4Setting5.Location = New System.Drawing.Point(103, 155)
        Me.cboE4Setting5.Name = "cboE4Setting5"
        Me.cboE4Setting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE4Setting5.TabIndex = 83
        '
        'lblE4Text5
        '
        Me.lblE4Text5.AutoSize = True
        Me.lblE4Text5.Location = New System.Drawing.Point(209, 159)
        Me.lblE4Text5.Name = "lblE4Text5"
        Me.lblE4Text5.Size = New System.Drawing.Size(34, 13)
        Me.lblE4Text5.TabIndex = 82
        Me.lblE4Text5.Text = "Text5"
        '
        'cboE4Setting4
        '
        Me.cboE4Setting4.FormattingEnabled = True
        Me.cboE4Setting4.Location = New System.Drawing.Point(103, 128)
        Me.cboE4Setting4.Name = "cboE4Setting4"
        Me.cboE4Setting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE4Setting4.TabIndex = 81
        '
        'lblE4Text4
        '
        Me.lblE4Text4.AutoSize = True
        Me.lblE4Text4.Location = New System.Drawing.Point(209, 132)
        Me.lblE4Text4.Name = "lblE4Text4"
        Me.lblE4Text4.Size = New System.Drawing.Size(34, 13)
        Me.lblE4Text4.TabIndex = 80
        Me.lblE4Text4.Text = "Text4"
        '
        'cboE4Setting3
        '
        Me.cboE4Setting3.FormattingEnabled = True
        Me.cboE4Setting3.Location = New System.Drawing.Point(103, 101)
        Me.cboE4Setting3.Name = "cboE4Setting3"
        Me.cboE4Setting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE4Setting3.TabIndex = 79
        '
        'lblE4Text3
        '
        Me.lblE4Text3.AutoSize = True
        Me.lblE4Text3.Location = New System.Drawing.Point(209, 105)
        Me.lblE4Text3.Name = "lblE4Text3"
        Me.lblE4Text3.Size = New System.Drawing.Size(34, 13)
        Me.lblE4Text3.TabIndex = 78
        Me.lblE4Text3.Text = "Text3"
        '
        'cboE4Setting2
        '
        Me.cboE4Setting2.FormattingEnabled = True
        Me.cboE4Setting2.Location = New System.Drawing.Point(103, 74)
        Me.cboE4Setting2.Name = "cboE4Setting2"
        Me.cboE4Setting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE4Setting2.TabIndex = 77
        '
        'lblE4Text2
        '
        Me.lblE4Text2.AutoSize = True
        Me.lblE4Text2.Location = New System.Drawing.Point(209, 79)
        Me.lblE4Text2.Name = "lblE4Text2"
        Me.lblE4Text2.Size = New System.Drawing.Size(34, 13)
        Me.lblE4Text2.TabIndex = 76
        Me.lblE4Text2.Text = "Text2"
        '
        'cboE4Setting1
        '
        Me.cboE4Setting1.FormattingEnabled = True
        Me.cboE4Setting1.Location = New System.Drawing.Point(103, 47)
        Me.cboE4Setting1.Name = "cboE4Setting1"
        Me.cboE4Setting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE4Setting1.TabIndex = 75
        '
        'lblE4Text1
        '
        Me.lblE4Text1.AutoSize = True
        Me.lblE4Text1.Location = New System.Drawing.Point(209, 55)
        Me.lblE4Text1.Name = "lblE4Text1"
        Me.lblE4Text1.Size = New System.Drawing.Size(34, 13)
        Me.lblE4Text1.TabIndex = 74
        Me.lblE4Text1.Text = "Text1"
        '
        'cboE4Setting0
        '
        Me.cboE4Setting0.FormattingEnabled = True
        Me.cboE4Setting0.Location = New System.Drawing.Point(103, 20)
        Me.cboE4Setting0.Name = "cboE4Setting0"
        Me.cboE4Setting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE4Setting0.TabIndex = 73
        '
        'lblE4Text0
        '
        Me.lblE4Text0.AutoSize = True
        Me.lblE4Text0.Location = New System.Drawing.Point(209, 23)
        Me.lblE4Text0.Name = "lblE4Text0"
        Me.lblE4Text0.Size = New System.Drawing.Size(34, 13)
        Me.lblE4Text0.TabIndex = 72
        Me.lblE4Text0.Text = "Text0"
        '
        'txtE4Text5
        '
        Me.txtE4Text5.Location = New System.Drawing.Point(292, 155)
        Me.txtE4Text5.Name = "txtE4Text5"
        Me.txtE4Text5.Size = New System.Drawing.Size(100, 20)
        Me.txtE4Text5.TabIndex = 71
        '
        'lblE4Setting5
        '
        Me.lblE4Setting5.AutoSize = True
        Me.lblE4Setting5.Location = New System.Drawing.Point(20, 159)
        Me.lblE4Setting5.Name = "lblE4Setting5"
        Me.lblE4Setting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE4Setting5.TabIndex = 70
        Me.lblE4Setting5.Text = "Setting5"
        '
        'txtE4Text4
        '
        Me.txtE4Text4.Location = New System.Drawing.Point(292, 128)
        Me.txtE4Text4.Name = "txtE4Text4"
        Me.txtE4Text4.Size = New System.Drawing.Size(100, 20)
        Me.txtE4Text4.TabIndex = 69
        '
        'lblE4Setting4
        '
        Me.lblE4Setting4.AutoSize = True
        Me.lblE4Setting4.Location = New System.Drawing.Point(20, 132)
        Me.lblE4Setting4.Name = "lblE4Setting4"
        Me.lblE4Setting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE4Setting4.TabIndex = 68
        Me.lblE4Setting4.Text = "Setting4"
        '
        'txtE4Text3
        '
        Me.txtE4Text3.Location = New System.Drawing.Point(292, 101)
        Me.txtE4Text3.Name = "txtE4Text3"
        Me.txtE4Text3.Size = New System.Drawing.Size(100, 20)
        Me.txtE4Text3.TabIndex = 67
        '
        'lblE4Setting3
        '
        Me.lblE4Setting3.AutoSize = True
        Me.lblE4Setting3.Location = New System.Drawing.Point(20, 105)
        Me.lblE4Setting3.Name = "lblE4Setting3"
        Me.lblE4Setting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE4Setting3.TabIndex = 66
        Me.lblE4Setting3.Text = "Setting3"
        '
        'txtE4Text2
        '
        Me.txtE4Text2.Location = New System.Drawing.Point(292, 75)
        Me.txtE4Text2.Name = "txtE4Text2"
        Me.txtE4Text2.Size = New System.Drawing.Size(100, 20)
        Me.txtE4Text2.TabIndex = 65
        '
        'lblE4Setting2
        '
        Me.lblE4Setting2.AutoSize = True
        Me.lblE4Setting2.Location = New System.Drawing.Point(20, 78)
        Me.lblE4Setting2.Name = "lblE4Setting2"
        Me.lblE4Setting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE4Setting2.TabIndex = 64
        Me.lblE4Setting2.Text = "Setting2"
        '
        'txtE4Text1
        '
        Me.txtE4Text1.Location = New System.Drawing.Point(292, 47)
        Me.txtE4Text1.Name = "txtE4Text1"
        Me.txtE4Text1.Size = New System.Drawing.Size(100, 20)
        Me.txtE4Text1.TabIndex = 63
        '
        'lblE4Setting1
        '
        Me.lblE4Setting1.AutoSize = True
        Me.lblE4Setting1.Location = New System.Drawing.Point(20, 51)
        Me.lblE4Setting1.Name = "lblE4Setting1"
        Me.lblE4Setting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE4Setting1.TabIndex = 62
        Me.lblE4Setting1.Text = "Setting1"
        '
        'txtE4Text0
        '
        Me.txtE4Text0.Location = New System.Drawing.Point(292, 20)
        Me.txtE4Text0.Name = "txtE4Text0"
        Me.txtE4Text0.Size = New System.Drawing.Size(100, 20)
        Me.txtE4Text0.TabIndex = 61
        '
        'lblE4Setting0
        '
        Me.lblE4Setting0.AutoSize = True
        Me.lblE4Setting0.Location = New System.Drawing.Point(20, 23)
        Me.lblE4Setting0.Name = "lblE4Setting0"
        Me.lblE4Setting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE4Setting0.TabIndex = 60
        Me.lblE4Setting0.Text = "Setting0"
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(172, 5)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(328, 16)
        Me.Label48.TabIndex = 1
        Me.Label48.Text = "Default Sequence Settings"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabPin
        '
        Me.tabPin.Controls.Add(Me.TabControl5)
        Me.tabPin.Controls.Add(Me.Label51)
        Me.tabPin.Location = New System.Drawing.Point(4, 40)
        Me.tabPin.Name = "tabPin"
        Me.tabPin.Size = New System.Drawing.Size(717, 369)
        Me.tabPin.TabIndex = 12
        Me.tabPin.Text = "Pin"
        Me.tabPin.UseVisualStyleBackColor = True
        '
        'TabControl5
        '
        Me.TabControl5.Controls.Add(Me.tpPinGeneral)
        Me.TabControl5.Controls.Add(Me.tpPinExternal1)
        Me.TabControl5.Controls.Add(Me.tpPinExternal2)
        Me.TabControl5.Controls.Add(Me.tpPinExternal3)
        Me.TabControl5.Controls.Add(Me.tpPinExternal4)
        Me.TabControl5.Location = New System.Drawing.Point(18, 33)
        Me.TabControl5.Name = "TabControl5"
        Me.TabControl5.SelectedIndex = 0
        Me.TabControl5.Size = New System.Drawing.Size(691, 324)
        Me.TabControl5.TabIndex = 2
        '
        'tpPinGeneral
        '
        Me.tpPinGeneral.Controls.Add(Me.GroupBox10)
        Me.tpPinGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpPinGeneral.Name = "tpPinGeneral"
        Me.tpPinGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPinGeneral.Size = New System.Drawing.Size(683, 298)
        Me.tpPinGeneral.TabIndex = 0
        Me.tpPinGeneral.Text = "General"
        Me.tpPinGeneral.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.rtbPinInstructions)
        Me.GroupBox10.Controls.Add(Me.recPinInstructions)
        Me.GroupBox10.Controls.Add(Me.chkUsePulse)
        Me.GroupBox10.Controls.Add(Me.chkZ1Pulse)
        Me.GroupBox10.Controls.Add(Me.chkZ1Image)
        Me.GroupBox10.Controls.Add(Me.chkGetImage)
        Me.GroupBox10.Controls.Add(Me.chkZ1Signal)
        Me.GroupBox10.Controls.Add(Me.chkScanPin)
        Me.GroupBox10.Controls.Add(Me.cboPinProberCorrectionSteps)
        Me.GroupBox10.Controls.Add(Me.Label50)
        Me.GroupBox10.Controls.Add(Me.cmbChannel)
        Me.GroupBox10.Controls.Add(Me.Label35)
        Me.GroupBox10.Controls.Add(Me.Label29)
        Me.GroupBox10.Controls.Add(Me.chkAutoRange)
        Me.GroupBox10.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(667, 244)
        Me.GroupBox10.TabIndex = 0
        Me.GroupBox10.TabStop = False
        '
        'rtbPinInstructions
        '
        Me.rtbPinInstructions.Location = New System.Drawing.Point(27, 98)
        Me.rtbPinInstructions.Name = "rtbPinInstructions"
        Me.rtbPinInstructions.Size = New System.Drawing.Size(622, 127)
        Me.rtbPinInstructions.TabIndex = 81
        Me.rtbPinInstructions.Text = ""
        '
        'recPinInstructions
        '
        Me.recPinInstructions.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Draft
        Me.recPinInstructions.Location = New System.Drawing.Point(27, 97)
        Me.recPinInstructions.Name = "recPinInstructions"
        Me.recPinInstructions.Size = New System.Drawing.Size(622, 128)
        Me.recPinInstructions.TabIndex = 80
        '
        'chkUsePulse
        '
        Me.chkUsePulse.AutoSize = True
        Me.chkUsePulse.Location = New System.Drawing.Point(461, 46)
        Me.chkUsePulse.Name = "chkUsePulse"
        Me.chkUsePulse.Size = New System.Drawing.Size(74, 17)
        Me.chkUsePulse.TabIndex = 79
        Me.chkUsePulse.Text = "Use Pulse"
        Me.ToolTip.SetToolTip(Me.chkUsePulse, "Checking connects Tracker Pulse Generator to Z1 or Z2 Prober. See Z1 Pulse.")
        Me.chkUsePulse.UseVisualStyleBackColor = True
        Me.chkUsePulse.Visible = False
        '
        'chkZ1Pulse
        '
        Me.chkZ1Pulse.AutoSize = True
        Me.chkZ1Pulse.Location = New System.Drawing.Point(541, 46)
        Me.chkZ1Pulse.Name = "chkZ1Pulse"
        Me.chkZ1Pulse.Size = New System.Drawing.Size(68, 17)
        Me.chkZ1Pulse.TabIndex = 78
        Me.chkZ1Pulse.Text = "Z1 Pulse"
        Me.ToolTip.SetToolTip(Me.chkZ1Pulse, "Checking connects Tracker Pulse Generator to Z1 Probe if Use Pulse is Checked, Un" & _
                "checking connects Tracker Pulse Generator to Z2 Probe if Use Pulse is Checked.")
        Me.chkZ1Pulse.UseVisualStyleBackColor = True
        Me.chkZ1Pulse.Visible = False
        '
        'chkZ1Image
        '
        Me.chkZ1Image.AutoSize = True
        Me.chkZ1Image.Location = New System.Drawing.Point(380, 46)
        Me.chkZ1Image.Name = "chkZ1Image"
        Me.chkZ1Image.Size = New System.Drawing.Size(71, 17)
        Me.chkZ1Image.TabIndex = 14
        Me.chkZ1Image.Text = "Z1 Image"
        Me.ToolTip.SetToolTip(Me.chkZ1Image, "When getting an image use the Z1 Camera, if unchecked use the Z2 Camera")
        Me.chkZ1Image.UseVisualStyleBackColor = True
        Me.chkZ1Image.Visible = False
        '
        'chkGetImage
        '
        Me.chkGetImage.AutoSize = True
        Me.chkGetImage.Location = New System.Drawing.Point(380, 21)
        Me.chkGetImage.Name = "chkGetImage"
        Me.chkGetImage.Size = New System.Drawing.Size(75, 17)
        Me.chkGetImage.TabIndex = 13
        Me.chkGetImage.Text = "Get Image"
        Me.ToolTip.SetToolTip(Me.chkGetImage, "Capture an Image of the pin during scanning instead of a Signature")
        Me.chkGetImage.UseVisualStyleBackColor = True
        Me.chkGetImage.Visible = False
        '
        'chkZ1Signal
        '
        Me.chkZ1Signal.AutoSize = True
        Me.chkZ1Signal.Location = New System.Drawing.Point(303, 46)
        Me.chkZ1Signal.Name = "chkZ1Signal"
        Me.chkZ1Signal.Size = New System.Drawing.Size(71, 17)
        Me.chkZ1Signal.TabIndex = 12
        Me.chkZ1Signal.Text = "Z1 Signal"
        Me.ToolTip.SetToolTip(Me.chkZ1Signal, "Set the signal to Z1 and Common to Z2 (Access DH/DH2)")
        Me.chkZ1Signal.UseVisualStyleBackColor = True
        '
        'chkScanPin
        '
        Me.chkScanPin.AutoSize = True
        Me.chkScanPin.Location = New System.Drawing.Point(303, 21)
        Me.chkScanPin.Name = "chkScanPin"
        Me.chkScanPin.Size = New System.Drawing.Size(69, 17)
        Me.chkScanPin.TabIndex = 11
        Me.chkScanPin.Text = "Scan Pin"
        Me.ToolTip.SetToolTip(Me.chkScanPin, "Set the Pin to be scanned by the tester")
        Me.chkScanPin.UseVisualStyleBackColor = True
        '
        'cboPinProberCorrectionSteps
        '
        Me.cboPinProberCorrectionSteps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPinProberCorrectionSteps.Location = New System.Drawing.Point(158, 46)
        Me.cboPinProberCorrectionSteps.Name = "cboPinProberCorrectionSteps"
        Me.cboPinProberCorrectionSteps.Size = New System.Drawing.Size(121, 21)
        Me.cboPinProberCorrectionSteps.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.cboPinProberCorrectionSteps, "The number of times the Access Prober corrects its position to get to the pin")
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(27, 78)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(112, 16)
        Me.Label50.TabIndex = 10
        Me.Label50.Text = "Instructions"
        '
        'cmbChannel
        '
        Me.cmbChannel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChannel.Location = New System.Drawing.Point(158, 19)
        Me.cmbChannel.Name = "cmbChannel"
        Me.cmbChannel.Size = New System.Drawing.Size(121, 21)
        Me.cmbChannel.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.cmbChannel, "Set the Tracker channel to be used to capture signatures")
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(24, 49)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(128, 16)
        Me.Label35.TabIndex = 2
        Me.Label35.Text = "Prober Correction Steps"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(24, 22)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(128, 16)
        Me.Label29.TabIndex = 1
        Me.Label29.Text = "Channel"
        '
        'chkAutoRange
        '
        Me.chkAutoRange.Location = New System.Drawing.Point(461, 19)
        Me.chkAutoRange.Name = "chkAutoRange"
        Me.chkAutoRange.Size = New System.Drawing.Size(88, 21)
        Me.chkAutoRange.TabIndex = 2
        Me.chkAutoRange.Text = "Auto Range"
        Me.ToolTip.SetToolTip(Me.chkAutoRange, "The number of times the Access Prober corrects its position to get to the pin")
        Me.chkAutoRange.Visible = False
        '
        'tpPinExternal1
        '
        Me.tpPinExternal1.Controls.Add(Me.chkE1PinBoolean5)
        Me.tpPinExternal1.Controls.Add(Me.chkE1PinBoolean4)
        Me.tpPinExternal1.Controls.Add(Me.chkE1PinBoolean3)
        Me.tpPinExternal1.Controls.Add(Me.chkE1PinBoolean2)
        Me.tpPinExternal1.Controls.Add(Me.chkE1PinBoolean1)
        Me.tpPinExternal1.Controls.Add(Me.chkE1PinBoolean0)
        Me.tpPinExternal1.Controls.Add(Me.cboE1PinSetting5)
        Me.tpPinExternal1.Controls.Add(Me.lblE1PinText5)
        Me.tpPinExternal1.Controls.Add(Me.cboE1PinSetting4)
        Me.tpPinExternal1.Controls.Add(Me.lblE1PinText4)
        Me.tpPinExternal1.Controls.Add(Me.cboE1PinSetting3)
        Me.tpPinExternal1.Controls.Add(Me.lblE1PinText3)
        Me.tpPinExternal1.Controls.Add(Me.cboE1PinSetting2)
        Me.tpPinExternal1.Controls.Add(Me.lblE1PinText2)
        Me.tpPinExternal1.Controls.Add(Me.cboE1PinSetting1)
        Me.tpPinExternal1.Controls.Add(Me.lblE1PinText1)
        Me.tpPinExternal1.Controls.Add(Me.cboE1PinSetting0)
        Me.tpPinExternal1.Controls.Add(Me.lblE1PinText0)
        Me.tpPinExternal1.Controls.Add(Me.txtE1PinText5)
        Me.tpPinExternal1.Controls.Add(Me.lblE1PinSetting5)
        Me.tpPinExternal1.Controls.Add(Me.txtE1PinText4)
        Me.tpPinExternal1.Controls.Add(Me.lblE1PinSetting4)
        Me.tpPinExternal1.Controls.Add(Me.txtE1PinText3)
        Me.tpPinExternal1.Controls.Add(Me.lblE1PinSetting3)
        Me.tpPinExternal1.Controls.Add(Me.txtE1PinText2)
        Me.tpPinExternal1.Controls.Add(Me.lblE1PinSetting2)
        Me.tpPinExternal1.Controls.Add(Me.txtE1PinText1)
        Me.tpPinExternal1.Controls.Add(Me.lblE1PinSetting1)
        Me.tpPinExternal1.Controls.Add(Me.txtE1PinText0)
        Me.tpPinExternal1.Controls.Add(Me.lblE1PinSetting0)
        Me.tpPinExternal1.Location = New System.Drawing.Point(4, 22)
        Me.tpPinExternal1.Name = "tpPinExternal1"
        Me.tpPinExternal1.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPinExternal1.Size = New System.Drawing.Size(683, 298)
        Me.tpPinExternal1.TabIndex = 1
        Me.tpPinExternal1.Text = "External1"
        Me.tpPinExternal1.UseVisualStyleBackColor = True
        '
        'chkE1PinBoolean5
        '
        Me.chkE1PinBoolean5.AutoSize = True
        Me.chkE1PinBoolean5.Location = New System.Drawing.Point(408, 160)
        Me.chkE1PinBoolean5.Name = "chkE1PinBoolean5"
        Me.chkE1PinBoolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE1PinBoolean5.TabIndex = 149
        Me.chkE1PinBoolean5.Text = "Boolean5"
        Me.chkE1PinBoolean5.UseVisualStyleBackColor = True
        '
        'chkE1PinBoolean4
        '
        Me.chkE1PinBoolean4.AutoSize = True
        Me.chkE1PinBoolean4.Location = New System.Drawing.Point(408, 133)
        Me.chkE1PinBoolean4.Name = "chkE1PinBoolean4"
        Me.chkE1PinBoolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE1PinBoolean4.TabIndex = 148
        Me.chkE1PinBoolean4.Text = "Boolean4"
        Me.chkE1PinBoolean4.UseVisualStyleBackColor = True
        '
        'chkE1PinBoolean3
        '
        Me.chkE1PinBoolean3.AutoSize = True
        Me.chkE1PinBoolean3.Location = New System.Drawing.Point(408, 106)
        Me.chkE1PinBoolean3.Name = "chkE1PinBoolean3"
        Me.chkE1PinBoolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE1PinBoolean3.TabIndex = 147
        Me.chkE1PinBoolean3.Text = "Boolean3"
        Me.chkE1PinBoolean3.UseVisualStyleBackColor = True
        '
        'chkE1PinBoolean2
        '
        Me.chkE1PinBoolean2.AutoSize = True
        Me.chkE1PinBoolean2.Location = New System.Drawing.Point(408, 79)
        Me.chkE1PinBoolean2.Name = "chkE1PinBoolean2"
        Me.chkE1PinBoolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE1PinBoolean2.TabIndex = 146
        Me.chkE1PinBoolean2.Text = "Boolean2"
        Me.chkE1PinBoolean2.UseVisualStyleBackColor = True
        '
        'chkE1PinBoolean1
        '
        Me.chkE1PinBoolean1.AutoSize = True
        Me.chkE1PinBoolean1.Location = New System.Drawing.Point(408, 52)
        Me.chkE1PinBoolean1.Name = "chkE1PinBoolean1"
        Me.chkE1PinBoolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE1PinBoolean1.TabIndex = 145
        Me.chkE1PinBoolean1.Text = "Boolean1"
        Me.chkE1PinBoolean1.UseVisualStyleBackColor = True
        '
        'chkE1PinBoolean0
        '
        Me.chkE1PinBoolean0.AutoSize = True
        Me.chkE1PinBoolean0.Location = New System.Drawing.Point(408, 25)
        Me.chkE1PinBoolean0.Name = "chkE1PinBoolean0"
        Me.chkE1PinBoolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE1PinBoolean0.TabIndex = 144
        Me.chkE1PinBoolean0.Text = "Boolean0"
        Me.chkE1PinBoolean0.UseVisualStyleBackColor = True
        '
        'cboE1PinSetting5
        '
        Me.cboE1PinSetting5.FormattingEnabled = True
        Me.cboE1PinSetting5.Location = New System.Drawing.Point(113, 159)
        Me.cboE1PinSetting5.Name = "cboE1PinSetting5"
        Me.cboE1PinSetting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE1PinSetting5.TabIndex = 143
        '
        'lblE1PinText5
        '
        Me.lblE1PinText5.AutoSize = True
        Me.lblE1PinText5.Location = New System.Drawing.Point(219, 163)
        Me.lblE1PinText5.Name = "lblE1PinText5"
        Me.lblE1PinText5.Size = New System.Drawing.Size(34, 13)
        Me.lblE1PinText5.TabIndex = 142
        Me.lblE1PinText5.Text = "Text5"
        '
        'cboE1PinSetting4
        '
        Me.cboE1PinSetting4.FormattingEnabled = True
        Me.cboE1PinSetting4.Location = New System.Drawing.Point(113, 132)
        Me.cboE1PinSetting4.Name = "cboE1PinSetting4"
        Me.cboE1PinSetting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE1PinSetting4.TabIndex = 141
        '
        'lblE1PinText4
        '
        Me.lblE1PinText4.AutoSize = True
        Me.lblE1PinText4.Location = New System.Drawing.Point(219, 136)
        Me.lblE1PinText4.Name = "lblE1PinText4"
        Me.lblE1PinText4.Size = New System.Drawing.Size(34, 13)
        Me.lblE1PinText4.TabIndex = 140
        Me.lblE1PinText4.Text = "Text4"
        '
        'cboE1PinSetting3
        '
        Me.cboE1PinSetting3.FormattingEnabled = True
        Me.cboE1PinSetting3.Location = New System.Drawing.Point(113, 105)
        Me.cboE1PinSetting3.Name = "cboE1PinSetting3"
        Me.cboE1PinSetting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE1PinSetting3.TabIndex = 139
        '
        'lblE1PinText3
        '
        Me.lblE1PinText3.AutoSize = True
        Me.lblE1PinText3.Location = New System.Drawing.Point(219, 109)
        Me.lblE1PinText3.Name = "lblE1PinText3"
        Me.lblE1PinText3.Size = New System.Drawing.Size(34, 13)
        Me.lblE1PinText3.TabIndex = 138
        Me.lblE1PinText3.Text = "Text3"
        '
        'cboE1PinSetting2
        '
        Me.cboE1PinSetting2.FormattingEnabled = True
        Me.cboE1PinSetting2.Location = New System.Drawing.Point(113, 78)
        Me.cboE1PinSetting2.Name = "cboE1PinSetting2"
        Me.cboE1PinSetting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE1PinSetting2.TabIndex = 137
        '
        'lblE1PinText2
        '
        Me.lblE1PinText2.AutoSize = True
        Me.lblE1PinText2.Location = New System.Drawing.Point(219, 83)
        Me.lblE1PinText2.Name = "lblE1PinText2"
        Me.lblE1PinText2.Size = New System.Drawing.Size(34, 13)
        Me.lblE1PinText2.TabIndex = 136
        Me.lblE1PinText2.Text = "Text2"
        '
        'cboE1PinSetting1
        '
        Me.cboE1PinSetting1.FormattingEnabled = True
        Me.cboE1PinSetting1.Location = New System.Drawing.Point(113, 51)
        Me.cboE1PinSetting1.Name = "cboE1PinSetting1"
        Me.cboE1PinSetting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE1PinSetting1.TabIndex = 135
        '
        'lblE1PinText1
        '
        Me.lblE1PinText1.AutoSize = True
        Me.lblE1PinText1.Location = New System.Drawing.Point(219, 59)
        Me.lblE1PinText1.Name = "lblE1PinText1"
        Me.lblE1PinText1.Size = New System.Drawing.Size(34, 13)
        Me.lblE1PinText1.TabIndex = 134
        Me.lblE1PinText1.Text = "Text1"
        '
        'cboE1PinSetting0
        '
        Me.cboE1PinSetting0.FormattingEnabled = True
        Me.cboE1PinSetting0.Location = New System.Drawing.Point(113, 24)
        Me.cboE1PinSetting0.Name = "cboE1PinSetting0"
        Me.cboE1PinSetting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE1PinSetting0.TabIndex = 133
        '
        'lblE1PinText0
        '
        Me.lblE1PinText0.AutoSize = True
        Me.lblE1PinText0.Location = New System.Drawing.Point(219, 27)
        Me.lblE1PinText0.Name = "lblE1PinText0"
        Me.lblE1PinText0.Size = New System.Drawing.Size(34, 13)
        Me.lblE1PinText0.TabIndex = 132
        Me.lblE1PinText0.Text = "Text0"
        '
        'txtE1PinText5
        '
        Me.txtE1PinText5.Location = New System.Drawing.Point(302, 159)
        Me.txtE1PinText5.Name = "txtE1PinText5"
        Me.txtE1PinText5.Size = New System.Drawing.Size(100, 20)
        Me.txtE1PinText5.TabIndex = 131
        '
        'lblE1PinSetting5
        '
        Me.lblE1PinSetting5.AutoSize = True
        Me.lblE1PinSetting5.Location = New System.Drawing.Point(30, 163)
        Me.lblE1PinSetting5.Name = "lblE1PinSetting5"
        Me.lblE1PinSetting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE1PinSetting5.TabIndex = 130
        Me.lblE1PinSetting5.Text = "Setting5"
        '
        'txtE1PinText4
        '
        Me.txtE1PinText4.Location = New System.Drawing.Point(302, 132)
        Me.txtE1PinText4.Name = "txtE1PinText4"
        Me.txtE1PinText4.Size = New System.Drawing.Size(100, 20)
        Me.txtE1PinText4.TabIndex = 129
        '
        'lblE1PinSetting4
        '
        Me.lblE1PinSetting4.AutoSize = True
        Me.lblE1PinSetting4.Location = New System.Drawing.Point(30, 136)
        Me.lblE1PinSetting4.Name = "lblE1PinSetting4"
        Me.lblE1PinSetting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE1PinSetting4.TabIndex = 128
        Me.lblE1PinSetting4.Text = "Setting4"
        '
        'txtE1PinText3
        '
        Me.txtE1PinText3.Location = New System.Drawing.Point(302, 105)
        Me.txtE1PinText3.Name = "txtE1PinText3"
        Me.txtE1PinText3.Size = New System.Drawing.Size(100, 20)
        Me.txtE1PinText3.TabIndex = 127
        '
        'lblE1PinSetting3
        '
        Me.lblE1PinSetting3.AutoSize = True
        Me.lblE1PinSetting3.Location = New System.Drawing.Point(30, 109)
        Me.lblE1PinSetting3.Name = "lblE1PinSetting3"
        Me.lblE1PinSetting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE1PinSetting3.TabIndex = 126
        Me.lblE1PinSetting3.Text = "Setting3"
        '
        'txtE1PinText2
        '
        Me.txtE1PinText2.Location = New System.Drawing.Point(302, 79)
        Me.txtE1PinText2.Name = "txtE1PinText2"
        Me.txtE1PinText2.Size = New System.Drawing.Size(100, 20)
        Me.txtE1PinText2.TabIndex = 125
        '
        'lblE1PinSetting2
        '
        Me.lblE1PinSetting2.AutoSize = True
        Me.lblE1PinSetting2.Location = New System.Drawing.Point(30, 82)
        Me.lblE1PinSetting2.Name = "lblE1PinSetting2"
        Me.lblE1PinSetting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE1PinSetting2.TabIndex = 124
        Me.lblE1PinSetting2.Text = "Setting2"
        '
        'txtE1PinText1
        '
        Me.txtE1PinText1.Location = New System.Drawing.Point(302, 51)
        Me.txtE1PinText1.Name = "txtE1PinText1"
        Me.txtE1PinText1.Size = New System.Drawing.Size(100, 20)
        Me.txtE1PinText1.TabIndex = 123
        '
        'lblE1PinSetting1
        '
        Me.lblE1PinSetting1.AutoSize = True
        Me.lblE1PinSetting1.Location = New System.Drawing.Point(30, 55)
        Me.lblE1PinSetting1.Name = "lblE1PinSetting1"
        Me.lblE1PinSetting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE1PinSetting1.TabIndex = 122
        Me.lblE1PinSetting1.Text = "Setting1"
        '
        'txtE1PinText0
        '
        Me.txtE1PinText0.Location = New System.Drawing.Point(302, 24)
        Me.txtE1PinText0.Name = "txtE1PinText0"
        Me.txtE1PinText0.Size = New System.Drawing.Size(100, 20)
        Me.txtE1PinText0.TabIndex = 121
        '
        'lblE1PinSetting0
        '
        Me.lblE1PinSetting0.AutoSize = True
        Me.lblE1PinSetting0.Location = New System.Drawing.Point(30, 27)
        Me.lblE1PinSetting0.Name = "lblE1PinSetting0"
        Me.lblE1PinSetting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE1PinSetting0.TabIndex = 120
        Me.lblE1PinSetting0.Text = "Setting0"
        '
        'tpPinExternal2
        '
        Me.tpPinExternal2.Controls.Add(Me.chkE2PinBoolean5)
        Me.tpPinExternal2.Controls.Add(Me.chkE2PinBoolean4)
        Me.tpPinExternal2.Controls.Add(Me.chkE2PinBoolean3)
        Me.tpPinExternal2.Controls.Add(Me.chkE2PinBoolean2)
        Me.tpPinExternal2.Controls.Add(Me.chkE2PinBoolean1)
        Me.tpPinExternal2.Controls.Add(Me.chkE2PinBoolean0)
        Me.tpPinExternal2.Controls.Add(Me.cboE2PinSetting5)
        Me.tpPinExternal2.Controls.Add(Me.lblE2PinText5)
        Me.tpPinExternal2.Controls.Add(Me.cboE2PinSetting4)
        Me.tpPinExternal2.Controls.Add(Me.lblE2PinText4)
        Me.tpPinExternal2.Controls.Add(Me.cboE2PinSetting3)
        Me.tpPinExternal2.Controls.Add(Me.lblE2PinText3)
        Me.tpPinExternal2.Controls.Add(Me.cboE2PinSetting2)
        Me.tpPinExternal2.Controls.Add(Me.lblE2PinText2)
        Me.tpPinExternal2.Controls.Add(Me.cboE2PinSetting1)
        Me.tpPinExternal2.Controls.Add(Me.lblE2PinText1)
        Me.tpPinExternal2.Controls.Add(Me.cboE2PinSetting0)
        Me.tpPinExternal2.Controls.Add(Me.lblE2PinText0)
        Me.tpPinExternal2.Controls.Add(Me.txtE2PinText5)
        Me.tpPinExternal2.Controls.Add(Me.lblE2PinSetting5)
        Me.tpPinExternal2.Controls.Add(Me.txtE2PinText4)
        Me.tpPinExternal2.Controls.Add(Me.lblE2PinSetting4)
        Me.tpPinExternal2.Controls.Add(Me.txtE2PinText3)
        Me.tpPinExternal2.Controls.Add(Me.lblE2PinSetting3)
        Me.tpPinExternal2.Controls.Add(Me.txtE2PinText2)
        Me.tpPinExternal2.Controls.Add(Me.lblE2PinSetting2)
        Me.tpPinExternal2.Controls.Add(Me.txtE2PinText1)
        Me.tpPinExternal2.Controls.Add(Me.lblE2PinSetting1)
        Me.tpPinExternal2.Controls.Add(Me.txtE2PinText0)
        Me.tpPinExternal2.Controls.Add(Me.lblE2PinSetting0)
        Me.tpPinExternal2.Location = New System.Drawing.Point(4, 22)
        Me.tpPinExternal2.Name = "tpPinExternal2"
        Me.tpPinExternal2.Size = New System.Drawing.Size(683, 298)
        Me.tpPinExternal2.TabIndex = 2
        Me.tpPinExternal2.Text = "External2"
        Me.tpPinExternal2.UseVisualStyleBackColor = True
        '
        'chkE2PinBoolean5
        '
        Me.chkE2PinBoolean5.AutoSize = True
        Me.chkE2PinBoolean5.Location = New System.Drawing.Point(407, 162)
        Me.chkE2PinBoolean5.Name = "chkE2PinBoolean5"
        Me.chkE2PinBoolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE2PinBoolean5.TabIndex = 149
        Me.chkE2PinBoolean5.Text = "Boolean5"
        Me.chkE2PinBoolean5.UseVisualStyleBackColor = True
        '
        'chkE2PinBoolean4
        '
        Me.chkE2PinBoolean4.AutoSize = True
        Me.chkE2PinBoolean4.Location = New System.Drawing.Point(407, 135)
        Me.chkE2PinBoolean4.Name = "chkE2PinBoolean4"
        Me.chkE2PinBoolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE2PinBoolean4.TabIndex = 148
        Me.chkE2PinBoolean4.Text = "Boolean4"
        Me.chkE2PinBoolean4.UseVisualStyleBackColor = True
        '
        'chkE2PinBoolean3
        '
        Me.chkE2PinBoolean3.AutoSize = True
        Me.chkE2PinBoolean3.Location = New System.Drawing.Point(407, 108)
        Me.chkE2PinBoolean3.Name = "chkE2PinBoolean3"
        Me.chkE2PinBoolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE2PinBoolean3.TabIndex = 147
        Me.chkE2PinBoolean3.Text = "Boolean3"
        Me.chkE2PinBoolean3.UseVisualStyleBackColor = True
        '
        'chkE2PinBoolean2
        '
        Me.chkE2PinBoolean2.AutoSize = True
        Me.chkE2PinBoolean2.Location = New System.Drawing.Point(407, 81)
        Me.chkE2PinBoolean2.Name = "chkE2PinBoolean2"
        Me.chkE2PinBoolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE2PinBoolean2.TabIndex = 146
        Me.chkE2PinBoolean2.Text = "Boolean2"
        Me.chkE2PinBoolean2.UseVisualStyleBackColor = True
        '
        'chkE2PinBoolean1
        '
        Me.chkE2PinBoolean1.AutoSize = True
        Me.chkE2PinBoolean1.Location = New System.Drawing.Point(407, 54)
        Me.chkE2PinBoolean1.Name = "chkE2PinBoolean1"
        Me.chkE2PinBoolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE2PinBoolean1.TabIndex = 145
        Me.chkE2PinBoolean1.Text = "Boolean1"
        Me.chkE2PinBoolean1.UseVisualStyleBackColor = True
        '
        'chkE2PinBoolean0
        '
        Me.chkE2PinBoolean0.AutoSize = True
        Me.chkE2PinBoolean0.Location = New System.Drawing.Point(407, 27)
        Me.chkE2PinBoolean0.Name = "chkE2PinBoolean0"
        Me.chkE2PinBoolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE2PinBoolean0.TabIndex = 144
        Me.chkE2PinBoolean0.Text = "Boolean0"
        Me.chkE2PinBoolean0.UseVisualStyleBackColor = True
        '
        'cboE2PinSetting5
        '
        Me.cboE2PinSetting5.FormattingEnabled = True
        Me.cboE2PinSetting5.Location = New System.Drawing.Point(112, 161)
        Me.cboE2PinSetting5.Name = "cboE2PinSetting5"
        Me.cboE2PinSetting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE2PinSetting5.TabIndex = 143
        '
        'lblE2PinText5
        '
        Me.lblE2PinText5.AutoSize = True
        Me.lblE2PinText5.Location = New System.Drawing.Point(218, 165)
        Me.lblE2PinText5.Name = "lblE2PinText5"
        Me.lblE2PinText5.Size = New System.Drawing.Size(34, 13)
        Me.lblE2PinText5.TabIndex = 142
        Me.lblE2PinText5.Text = "Text5"
        '
        'cboE2PinSetting4
        '
        Me.cboE2PinSetting4.FormattingEnabled = True
        Me.cboE2PinSetting4.Location = New System.Drawing.Point(112, 134)
        Me.cboE2PinSetting4.Name = "cboE2PinSetting4"
        Me.cboE2PinSetting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE2PinSetting4.TabIndex = 141
        '
        'lblE2PinText4
        '
        Me.lblE2PinText4.AutoSize = True
        Me.lblE2PinText4.Location = New System.Drawing.Point(218, 138)
        Me.lblE2PinText4.Name = "lblE2PinText4"
        Me.lblE2PinText4.Size = New System.Drawing.Size(34, 13)
        Me.lblE2PinText4.TabIndex = 140
        Me.lblE2PinText4.Text = "Text4"
        '
        'cboE2PinSetting3
        '
        Me.cboE2PinSetting3.FormattingEnabled = True
        Me.cboE2PinSetting3.Location = New System.Drawing.Point(112, 107)
        Me.cboE2PinSetting3.Name = "cboE2PinSetting3"
        Me.cboE2PinSetting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE2PinSetting3.TabIndex = 139
        '
        'lblE2PinText3
        '
        Me.lblE2PinText3.AutoSize = True
        Me.lblE2PinText3.Location = New System.Drawing.Point(218, 111)
        Me.lblE2PinText3.Name = "lblE2PinText3"
        Me.lblE2PinText3.Size = New System.Drawing.Size(34, 13)
        Me.lblE2PinText3.TabIndex = 138
        Me.lblE2PinText3.Text = "Text3"
        '
        'cboE2PinSetting2
        '
        Me.cboE2PinSetting2.FormattingEnabled = True
        Me.cboE2PinSetting2.Location = New System.Drawing.Point(112, 80)
        Me.cboE2PinSetting2.Name = "cboE2PinSetting2"
        Me.cboE2PinSetting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE2PinSetting2.TabIndex = 137
        '
        'lblE2PinText2
        '
        Me.lblE2PinText2.AutoSize = True
        Me.lblE2PinText2.Location = New System.Drawing.Point(218, 85)
        Me.lblE2PinText2.Name = "lblE2PinText2"
        Me.lblE2PinText2.Size = New System.Drawing.Size(34, 13)
        Me.lblE2PinText2.TabIndex = 136
        Me.lblE2PinText2.Text = "Text2"
        '
        'cboE2PinSetting1
        '
        Me.cboE2PinSetting1.FormattingEnabled = True
        Me.cboE2PinSetting1.Location = New System.Drawing.Point(112, 53)
        Me.cboE2PinSetting1.Name = "cboE2PinSetting1"
        Me.cboE2PinSetting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE2PinSetting1.TabIndex = 135
        '
        'lblE2PinText1
        '
        Me.lblE2PinText1.AutoSize = True
        Me.lblE2PinText1.Location = New System.Drawing.Point(218, 61)
        Me.lblE2PinText1.Name = "lblE2PinText1"
        Me.lblE2PinText1.Size = New System.Drawing.Size(34, 13)
        Me.lblE2PinText1.TabIndex = 134
        Me.lblE2PinText1.Text = "Text1"
        '
        'cboE2PinSetting0
        '
        Me.cboE2PinSetting0.FormattingEnabled = True
        Me.cboE2PinSetting0.Location = New System.Drawing.Point(112, 26)
        Me.cboE2PinSetting0.Name = "cboE2PinSetting0"
        Me.cboE2PinSetting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE2PinSetting0.TabIndex = 133
        '
        'lblE2PinText0
        '
        Me.lblE2PinText0.AutoSize = True
        Me.lblE2PinText0.Location = New System.Drawing.Point(218, 29)
        Me.lblE2PinText0.Name = "lblE2PinText0"
        Me.lblE2PinText0.Size = New System.Drawing.Size(34, 13)
        Me.lblE2PinText0.TabIndex = 132
        Me.lblE2PinText0.Text = "Text0"
        '
        'txtE2PinText5
        '
        Me.txtE2PinText5.Location = New System.Drawing.Point(301, 161)
        Me.txtE2PinText5.Name = "txtE2PinText5"
        Me.txtE2PinText5.Size = New System.Drawing.Size(100, 20)
        Me.txtE2PinText5.TabIndex = 131
        '
        'lblE2PinSetting5
        '
        Me.lblE2PinSetting5.AutoSize = True
        Me.lblE2PinSetting5.Location = New System.Drawing.Point(29, 165)
        Me.lblE2PinSetting5.Name = "lblE2PinSetting5"
        Me.lblE2PinSetting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE2PinSetting5.TabIndex = 130
        Me.lblE2PinSetting5.Text = "Setting5"
        '
        'txtE2PinText4
        '
        Me.txtE2PinText4.Location = New System.Drawing.Point(301, 134)
        Me.txtE2PinText4.Name = "txtE2PinText4"
        Me.txtE2PinText4.Size = New System.Drawing.Size(100, 20)
        Me.txtE2PinText4.TabIndex = 129
        '
        'lblE2PinSetting4
        '
        Me.lblE2PinSetting4.AutoSize = True
        Me.lblE2PinSetting4.Location = New System.Drawing.Point(29, 138)
        Me.lblE2PinSetting4.Name = "lblE2PinSetting4"
        Me.lblE2PinSetting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE2PinSetting4.TabIndex = 128
        Me.lblE2PinSetting4.Text = "Setting4"
    End Sub

End Class
