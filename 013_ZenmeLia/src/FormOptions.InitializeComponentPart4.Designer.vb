Partial Class FormOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponentPart4()
        '
        'txtROIYR4
        '
        Me.txtROIYR4.Size = New System.Drawing.Size(55, 20)
        Me.txtROIYR4.TabIndex = 34
        '
        'txtROIXR4
        '
        Me.txtROIXR4.Location = New System.Drawing.Point(146, 37)
        Me.txtROIXR4.Name = "txtROIXR4"
        Me.txtROIXR4.Size = New System.Drawing.Size(55, 20)
        Me.txtROIXR4.TabIndex = 33
        '
        'txtCropYR4
        '
        Me.txtCropYR4.Location = New System.Drawing.Point(85, 37)
        Me.txtCropYR4.Name = "txtCropYR4"
        Me.txtCropYR4.Size = New System.Drawing.Size(55, 20)
        Me.txtCropYR4.TabIndex = 32
        '
        'txtCropXR4
        '
        Me.txtCropXR4.Location = New System.Drawing.Point(23, 37)
        Me.txtCropXR4.Name = "txtCropXR4"
        Me.txtCropXR4.Size = New System.Drawing.Size(55, 20)
        Me.txtCropXR4.TabIndex = 31
        '
        'Label129
        '
        Me.Label129.AutoSize = True
        Me.Label129.Location = New System.Drawing.Point(82, 16)
        Me.Label129.Name = "Label129"
        Me.Label129.Size = New System.Drawing.Size(39, 13)
        Me.Label129.TabIndex = 30
        Me.Label129.Text = "Crop Y"
        '
        'Label130
        '
        Me.Label130.AutoSize = True
        Me.Label130.Location = New System.Drawing.Point(20, 16)
        Me.Label130.Name = "Label130"
        Me.Label130.Size = New System.Drawing.Size(39, 13)
        Me.Label130.TabIndex = 29
        Me.Label130.Text = "Crop X"
        '
        'Label131
        '
        Me.Label131.AutoSize = True
        Me.Label131.Location = New System.Drawing.Point(326, 16)
        Me.Label131.Name = "Label131"
        Me.Label131.Size = New System.Drawing.Size(69, 13)
        Me.Label131.TabIndex = 28
        Me.Label131.Text = "Min. Contrast"
        '
        'Label132
        '
        Me.Label132.AutoSize = True
        Me.Label132.Location = New System.Drawing.Point(265, 16)
        Me.Label132.Name = "Label132"
        Me.Label132.Size = New System.Drawing.Size(35, 13)
        Me.Label132.TabIndex = 27
        Me.Label132.Text = "Score"
        '
        'Label133
        '
        Me.Label133.AutoSize = True
        Me.Label133.Location = New System.Drawing.Point(204, 16)
        Me.Label133.Name = "Label133"
        Me.Label133.Size = New System.Drawing.Size(36, 13)
        Me.Label133.TabIndex = 26
        Me.Label133.Text = "ROI Y"
        '
        'Label134
        '
        Me.Label134.AutoSize = True
        Me.Label134.Location = New System.Drawing.Point(143, 16)
        Me.Label134.Name = "Label134"
        Me.Label134.Size = New System.Drawing.Size(36, 13)
        Me.Label134.TabIndex = 25
        Me.Label134.Text = "ROI X"
        '
        'txtMinimumContrastR4
        '
        Me.txtMinimumContrastR4.Location = New System.Drawing.Point(329, 37)
        Me.txtMinimumContrastR4.Name = "txtMinimumContrastR4"
        Me.txtMinimumContrastR4.Size = New System.Drawing.Size(55, 20)
        Me.txtMinimumContrastR4.TabIndex = 24
        '
        'txtScoreR4
        '
        Me.txtScoreR4.Location = New System.Drawing.Point(268, 37)
        Me.txtScoreR4.Name = "txtScoreR4"
        Me.txtScoreR4.Size = New System.Drawing.Size(55, 20)
        Me.txtScoreR4.TabIndex = 23
        '
        'chkSubPixelR4
        '
        Me.chkSubPixelR4.AutoSize = True
        Me.chkSubPixelR4.Location = New System.Drawing.Point(390, 39)
        Me.chkSubPixelR4.Name = "chkSubPixelR4"
        Me.chkSubPixelR4.Size = New System.Drawing.Size(70, 17)
        Me.chkSubPixelR4.TabIndex = 22
        Me.chkSubPixelR4.Text = "Sub Pixel"
        Me.chkSubPixelR4.UseVisualStyleBackColor = True
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.txtROIYR3)
        Me.GroupBox14.Controls.Add(Me.txtROIXR3)
        Me.GroupBox14.Controls.Add(Me.txtCropYR3)
        Me.GroupBox14.Controls.Add(Me.txtCropXR3)
        Me.GroupBox14.Controls.Add(Me.Label122)
        Me.GroupBox14.Controls.Add(Me.Label123)
        Me.GroupBox14.Controls.Add(Me.Label125)
        Me.GroupBox14.Controls.Add(Me.Label126)
        Me.GroupBox14.Controls.Add(Me.Label127)
        Me.GroupBox14.Controls.Add(Me.Label128)
        Me.GroupBox14.Controls.Add(Me.txtMinimumContrastR3)
        Me.GroupBox14.Controls.Add(Me.txtScoreR3)
        Me.GroupBox14.Controls.Add(Me.chkSubPixelR3)
        Me.GroupBox14.Location = New System.Drawing.Point(17, 168)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(645, 68)
        Me.GroupBox14.TabIndex = 8
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Range 3"
        '
        'txtROIYR3
        '
        Me.txtROIYR3.Location = New System.Drawing.Point(207, 37)
        Me.txtROIYR3.Name = "txtROIYR3"
        Me.txtROIYR3.Size = New System.Drawing.Size(55, 20)
        Me.txtROIYR3.TabIndex = 34
        '
        'txtROIXR3
        '
        Me.txtROIXR3.Location = New System.Drawing.Point(146, 37)
        Me.txtROIXR3.Name = "txtROIXR3"
        Me.txtROIXR3.Size = New System.Drawing.Size(55, 20)
        Me.txtROIXR3.TabIndex = 33
        '
        'txtCropYR3
        '
        Me.txtCropYR3.Location = New System.Drawing.Point(85, 37)
        Me.txtCropYR3.Name = "txtCropYR3"
        Me.txtCropYR3.Size = New System.Drawing.Size(55, 20)
        Me.txtCropYR3.TabIndex = 32
        '
        'txtCropXR3
        '
        Me.txtCropXR3.Location = New System.Drawing.Point(23, 37)
        Me.txtCropXR3.Name = "txtCropXR3"
        Me.txtCropXR3.Size = New System.Drawing.Size(55, 20)
        Me.txtCropXR3.TabIndex = 31
        '
        'Label122
        '
        Me.Label122.AutoSize = True
        Me.Label122.Location = New System.Drawing.Point(82, 16)
        Me.Label122.Name = "Label122"
        Me.Label122.Size = New System.Drawing.Size(39, 13)
        Me.Label122.TabIndex = 30
        Me.Label122.Text = "Crop Y"
        '
        'Label123
        '
        Me.Label123.AutoSize = True
        Me.Label123.Location = New System.Drawing.Point(20, 16)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(39, 13)
        Me.Label123.TabIndex = 29
        Me.Label123.Text = "Crop X"
        '
        'Label125
        '
        Me.Label125.AutoSize = True
        Me.Label125.Location = New System.Drawing.Point(326, 16)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(69, 13)
        Me.Label125.TabIndex = 28
        Me.Label125.Text = "Min. Contrast"
        '
        'Label126
        '
        Me.Label126.AutoSize = True
        Me.Label126.Location = New System.Drawing.Point(265, 16)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(35, 13)
        Me.Label126.TabIndex = 27
        Me.Label126.Text = "Score"
        '
        'Label127
        '
        Me.Label127.AutoSize = True
        Me.Label127.Location = New System.Drawing.Point(204, 16)
        Me.Label127.Name = "Label127"
        Me.Label127.Size = New System.Drawing.Size(36, 13)
        Me.Label127.TabIndex = 26
        Me.Label127.Text = "ROI Y"
        '
        'Label128
        '
        Me.Label128.AutoSize = True
        Me.Label128.Location = New System.Drawing.Point(143, 16)
        Me.Label128.Name = "Label128"
        Me.Label128.Size = New System.Drawing.Size(36, 13)
        Me.Label128.TabIndex = 25
        Me.Label128.Text = "ROI X"
        '
        'txtMinimumContrastR3
        '
        Me.txtMinimumContrastR3.Location = New System.Drawing.Point(329, 37)
        Me.txtMinimumContrastR3.Name = "txtMinimumContrastR3"
        Me.txtMinimumContrastR3.Size = New System.Drawing.Size(55, 20)
        Me.txtMinimumContrastR3.TabIndex = 24
        '
        'txtScoreR3
        '
        Me.txtScoreR3.Location = New System.Drawing.Point(268, 37)
        Me.txtScoreR3.Name = "txtScoreR3"
        Me.txtScoreR3.Size = New System.Drawing.Size(55, 20)
        Me.txtScoreR3.TabIndex = 23
        '
        'chkSubPixelR3
        '
        Me.chkSubPixelR3.AutoSize = True
        Me.chkSubPixelR3.Location = New System.Drawing.Point(390, 39)
        Me.chkSubPixelR3.Name = "chkSubPixelR3"
        Me.chkSubPixelR3.Size = New System.Drawing.Size(70, 17)
        Me.chkSubPixelR3.TabIndex = 22
        Me.chkSubPixelR3.Text = "Sub Pixel"
        Me.chkSubPixelR3.UseVisualStyleBackColor = True
        '
        'GroupBox47
        '
        Me.GroupBox47.Controls.Add(Me.txtROIYR2)
        Me.GroupBox47.Controls.Add(Me.txtROIXR2)
        Me.GroupBox47.Controls.Add(Me.txtCropYR2)
        Me.GroupBox47.Controls.Add(Me.txtCropXR2)
        Me.GroupBox47.Controls.Add(Me.Label115)
        Me.GroupBox47.Controls.Add(Me.Label116)
        Me.GroupBox47.Controls.Add(Me.Label117)
        Me.GroupBox47.Controls.Add(Me.Label119)
        Me.GroupBox47.Controls.Add(Me.Label120)
        Me.GroupBox47.Controls.Add(Me.Label121)
        Me.GroupBox47.Controls.Add(Me.txtMinimumContrastR2)
        Me.GroupBox47.Controls.Add(Me.txtScoreR2)
        Me.GroupBox47.Controls.Add(Me.chkSubPixelR2)
        Me.GroupBox47.Location = New System.Drawing.Point(17, 87)
        Me.GroupBox47.Name = "GroupBox47"
        Me.GroupBox47.Size = New System.Drawing.Size(645, 68)
        Me.GroupBox47.TabIndex = 7
        Me.GroupBox47.TabStop = False
        Me.GroupBox47.Text = "Range 2"
        '
        'txtROIYR2
        '
        Me.txtROIYR2.Location = New System.Drawing.Point(207, 37)
        Me.txtROIYR2.Name = "txtROIYR2"
        Me.txtROIYR2.Size = New System.Drawing.Size(55, 20)
        Me.txtROIYR2.TabIndex = 34
        '
        'txtROIXR2
        '
        Me.txtROIXR2.Location = New System.Drawing.Point(146, 37)
        Me.txtROIXR2.Name = "txtROIXR2"
        Me.txtROIXR2.Size = New System.Drawing.Size(55, 20)
        Me.txtROIXR2.TabIndex = 33
        '
        'txtCropYR2
        '
        Me.txtCropYR2.Location = New System.Drawing.Point(85, 37)
        Me.txtCropYR2.Name = "txtCropYR2"
        Me.txtCropYR2.Size = New System.Drawing.Size(55, 20)
        Me.txtCropYR2.TabIndex = 32
        '
        'txtCropXR2
        '
        Me.txtCropXR2.Location = New System.Drawing.Point(23, 37)
        Me.txtCropXR2.Name = "txtCropXR2"
        Me.txtCropXR2.Size = New System.Drawing.Size(55, 20)
        Me.txtCropXR2.TabIndex = 31
        '
        'Label115
        '
        Me.Label115.AutoSize = True
        Me.Label115.Location = New System.Drawing.Point(82, 16)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(39, 13)
        Me.Label115.TabIndex = 30
        Me.Label115.Text = "Crop Y"
        '
        'Label116
        '
        Me.Label116.AutoSize = True
        Me.Label116.Location = New System.Drawing.Point(20, 16)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(39, 13)
        Me.Label116.TabIndex = 29
        Me.Label116.Text = "Crop X"
        '
        'Label117
        '
        Me.Label117.AutoSize = True
        Me.Label117.Location = New System.Drawing.Point(326, 16)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(69, 13)
        Me.Label117.TabIndex = 28
        Me.Label117.Text = "Min. Contrast"
        '
        'Label119
        '
        Me.Label119.AutoSize = True
        Me.Label119.Location = New System.Drawing.Point(265, 16)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(35, 13)
        Me.Label119.TabIndex = 27
        Me.Label119.Text = "Score"
        '
        'Label120
        '
        Me.Label120.AutoSize = True
        Me.Label120.Location = New System.Drawing.Point(204, 16)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(36, 13)
        Me.Label120.TabIndex = 26
        Me.Label120.Text = "ROI Y"
        '
        'Label121
        '
        Me.Label121.AutoSize = True
        Me.Label121.Location = New System.Drawing.Point(143, 16)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(36, 13)
        Me.Label121.TabIndex = 25
        Me.Label121.Text = "ROI X"
        '
        'txtMinimumContrastR2
        '
        Me.txtMinimumContrastR2.Location = New System.Drawing.Point(329, 37)
        Me.txtMinimumContrastR2.Name = "txtMinimumContrastR2"
        Me.txtMinimumContrastR2.Size = New System.Drawing.Size(55, 20)
        Me.txtMinimumContrastR2.TabIndex = 24
        '
        'txtScoreR2
        '
        Me.txtScoreR2.Location = New System.Drawing.Point(268, 37)
        Me.txtScoreR2.Name = "txtScoreR2"
        Me.txtScoreR2.Size = New System.Drawing.Size(55, 20)
        Me.txtScoreR2.TabIndex = 23
        '
        'chkSubPixelR2
        '
        Me.chkSubPixelR2.AutoSize = True
        Me.chkSubPixelR2.Location = New System.Drawing.Point(390, 39)
        Me.chkSubPixelR2.Name = "chkSubPixelR2"
        Me.chkSubPixelR2.Size = New System.Drawing.Size(70, 17)
        Me.chkSubPixelR2.TabIndex = 22
        Me.chkSubPixelR2.Text = "Sub Pixel"
        Me.chkSubPixelR2.UseVisualStyleBackColor = True
        '
        'GroupBox48
        '
        Me.GroupBox48.Controls.Add(Me.txtROIYR1)
        Me.GroupBox48.Controls.Add(Me.txtROIXR1)
        Me.GroupBox48.Controls.Add(Me.txtCropYR1)
        Me.GroupBox48.Controls.Add(Me.txtCropXR1)
        Me.GroupBox48.Controls.Add(Me.Label135)
        Me.GroupBox48.Controls.Add(Me.Label136)
        Me.GroupBox48.Controls.Add(Me.Label137)
        Me.GroupBox48.Controls.Add(Me.Label138)
        Me.GroupBox48.Controls.Add(Me.Label139)
        Me.GroupBox48.Controls.Add(Me.Label140)
        Me.GroupBox48.Controls.Add(Me.txtMinimumContrastR1)
        Me.GroupBox48.Controls.Add(Me.txtScoreR1)
        Me.GroupBox48.Controls.Add(Me.chkSubPixelR1)
        Me.GroupBox48.Location = New System.Drawing.Point(17, 13)
        Me.GroupBox48.Name = "GroupBox48"
        Me.GroupBox48.Size = New System.Drawing.Size(645, 68)
        Me.GroupBox48.TabIndex = 6
        Me.GroupBox48.TabStop = False
        Me.GroupBox48.Text = "Range 1"
        '
        'txtROIYR1
        '
        Me.txtROIYR1.Location = New System.Drawing.Point(207, 37)
        Me.txtROIYR1.Name = "txtROIYR1"
        Me.txtROIYR1.Size = New System.Drawing.Size(55, 20)
        Me.txtROIYR1.TabIndex = 21
        '
        'txtROIXR1
        '
        Me.txtROIXR1.Location = New System.Drawing.Point(146, 37)
        Me.txtROIXR1.Name = "txtROIXR1"
        Me.txtROIXR1.Size = New System.Drawing.Size(55, 20)
        Me.txtROIXR1.TabIndex = 20
        '
        'txtCropYR1
        '
        Me.txtCropYR1.Location = New System.Drawing.Point(85, 37)
        Me.txtCropYR1.Name = "txtCropYR1"
        Me.txtCropYR1.Size = New System.Drawing.Size(55, 20)
        Me.txtCropYR1.TabIndex = 19
        '
        'txtCropXR1
        '
        Me.txtCropXR1.Location = New System.Drawing.Point(23, 37)
        Me.txtCropXR1.Name = "txtCropXR1"
        Me.txtCropXR1.Size = New System.Drawing.Size(55, 20)
        Me.txtCropXR1.TabIndex = 18
        '
        'Label135
        '
        Me.Label135.AutoSize = True
        Me.Label135.Location = New System.Drawing.Point(82, 16)
        Me.Label135.Name = "Label135"
        Me.Label135.Size = New System.Drawing.Size(39, 13)
        Me.Label135.TabIndex = 17
        Me.Label135.Text = "Crop Y"
        '
        'Label136
        '
        Me.Label136.AutoSize = True
        Me.Label136.Location = New System.Drawing.Point(20, 16)
        Me.Label136.Name = "Label136"
        Me.Label136.Size = New System.Drawing.Size(39, 13)
        Me.Label136.TabIndex = 16
        Me.Label136.Text = "Crop X"
        '
        'Label137
        '
        Me.Label137.AutoSize = True
        Me.Label137.Location = New System.Drawing.Point(326, 16)
        Me.Label137.Name = "Label137"
        Me.Label137.Size = New System.Drawing.Size(69, 13)
        Me.Label137.TabIndex = 13
        Me.Label137.Text = "Min. Contrast"
        '
        'Label138
        '
        Me.Label138.AutoSize = True
        Me.Label138.Location = New System.Drawing.Point(265, 16)
        Me.Label138.Name = "Label138"
        Me.Label138.Size = New System.Drawing.Size(35, 13)
        Me.Label138.TabIndex = 12
        Me.Label138.Text = "Score"
        '
        'Label139
        '
        Me.Label139.AutoSize = True
        Me.Label139.Location = New System.Drawing.Point(204, 16)
        Me.Label139.Name = "Label139"
        Me.Label139.Size = New System.Drawing.Size(36, 13)
        Me.Label139.TabIndex = 11
        Me.Label139.Text = "ROI Y"
        '
        'Label140
        '
        Me.Label140.AutoSize = True
        Me.Label140.Location = New System.Drawing.Point(143, 16)
        Me.Label140.Name = "Label140"
        Me.Label140.Size = New System.Drawing.Size(36, 13)
        Me.Label140.TabIndex = 10
        Me.Label140.Text = "ROI X"
        '
        'txtMinimumContrastR1
        '
        Me.txtMinimumContrastR1.Location = New System.Drawing.Point(329, 37)
        Me.txtMinimumContrastR1.Name = "txtMinimumContrastR1"
        Me.txtMinimumContrastR1.Size = New System.Drawing.Size(55, 20)
        Me.txtMinimumContrastR1.TabIndex = 9
        '
        'txtScoreR1
        '
        Me.txtScoreR1.Location = New System.Drawing.Point(268, 37)
        Me.txtScoreR1.Name = "txtScoreR1"
        Me.txtScoreR1.Size = New System.Drawing.Size(55, 20)
        Me.txtScoreR1.TabIndex = 8
        '
        'chkSubPixelR1
        '
        Me.chkSubPixelR1.AutoSize = True
        Me.chkSubPixelR1.Location = New System.Drawing.Point(390, 39)
        Me.chkSubPixelR1.Name = "chkSubPixelR1"
        Me.chkSubPixelR1.Size = New System.Drawing.Size(70, 17)
        Me.chkSubPixelR1.TabIndex = 4
        Me.chkSubPixelR1.Text = "Sub Pixel"
        Me.chkSubPixelR1.UseVisualStyleBackColor = True
        '
        'tpTHP
        '
        Me.tpTHP.Controls.Add(Me.GroupBox23)
        Me.tpTHP.Controls.Add(Me.GroupBox24)
        Me.tpTHP.Controls.Add(Me.GroupBox22)
        Me.tpTHP.Controls.Add(Me.GroupBox13)
        Me.tpTHP.Location = New System.Drawing.Point(4, 22)
        Me.tpTHP.Name = "tpTHP"
        Me.tpTHP.Padding = New System.Windows.Forms.Padding(3)
        Me.tpTHP.Size = New System.Drawing.Size(709, 343)
        Me.tpTHP.TabIndex = 1
        Me.tpTHP.Text = "Access DH, DH2"
        Me.tpTHP.UseVisualStyleBackColor = True
        '
        'GroupBox23
        '
        Me.GroupBox23.Controls.Add(Me.cboTHPRange3Z2Tracker)
        Me.GroupBox23.Controls.Add(Me.cboTHPRange3Z1Tracker)
        Me.GroupBox23.Controls.Add(Me.Label68)
        Me.GroupBox23.Controls.Add(Me.Label103)
        Me.GroupBox23.Controls.Add(Me.chkTHPRange3Z224VDrive)
        Me.GroupBox23.Controls.Add(Me.chkTHPRange3Z124VDrive)
        Me.GroupBox23.Controls.Add(Me.chkTHPRange3Z25VDrive)
        Me.GroupBox23.Controls.Add(Me.chkTHPRange3Z15VDrive)
        Me.GroupBox23.Location = New System.Drawing.Point(8, 154)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(665, 68)
        Me.GroupBox23.TabIndex = 3
        Me.GroupBox23.TabStop = False
        Me.GroupBox23.Text = "Range 3"
        '
        'cboTHPRange3Z2Tracker
        '
        Me.cboTHPRange3Z2Tracker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTHPRange3Z2Tracker.FormattingEnabled = True
        Me.cboTHPRange3Z2Tracker.Location = New System.Drawing.Point(566, 29)
        Me.cboTHPRange3Z2Tracker.Name = "cboTHPRange3Z2Tracker"
        Me.cboTHPRange3Z2Tracker.Size = New System.Drawing.Size(82, 21)
        Me.cboTHPRange3Z2Tracker.TabIndex = 28
        Me.cboTHPRange3Z2Tracker.Visible = False
        '
        'cboTHPRange3Z1Tracker
        '
        Me.cboTHPRange3Z1Tracker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTHPRange3Z1Tracker.FormattingEnabled = True
        Me.cboTHPRange3Z1Tracker.Location = New System.Drawing.Point(475, 29)
        Me.cboTHPRange3Z1Tracker.Name = "cboTHPRange3Z1Tracker"
        Me.cboTHPRange3Z1Tracker.Size = New System.Drawing.Size(85, 21)
        Me.cboTHPRange3Z1Tracker.TabIndex = 27
        Me.cboTHPRange3Z1Tracker.Visible = False
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(563, 13)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(85, 13)
        Me.Label68.TabIndex = 26
        Me.Label68.Text = "Z2 Tracker Con."
        Me.Label68.Visible = False
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.Location = New System.Drawing.Point(475, 13)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(85, 13)
        Me.Label103.TabIndex = 25
        Me.Label103.Text = "Z1 Tracker Con."
        Me.Label103.Visible = False
        '
        'chkTHPRange3Z224VDrive
        '
        Me.chkTHPRange3Z224VDrive.AutoSize = True
        Me.chkTHPRange3Z224VDrive.Location = New System.Drawing.Point(381, 31)
        Me.chkTHPRange3Z224VDrive.Name = "chkTHPRange3Z224VDrive"
        Me.chkTHPRange3Z224VDrive.Size = New System.Drawing.Size(89, 17)
        Me.chkTHPRange3Z224VDrive.TabIndex = 11
        Me.chkTHPRange3Z224VDrive.Text = "Z2 24V Drive"
        Me.ToolTip.SetToolTip(Me.chkTHPRange3Z224VDrive, "Check to activate drive signal on the Z2 Head")
        Me.chkTHPRange3Z224VDrive.UseVisualStyleBackColor = True
        '
        'chkTHPRange3Z124VDrive
        '
        Me.chkTHPRange3Z124VDrive.AutoSize = True
        Me.chkTHPRange3Z124VDrive.Location = New System.Drawing.Point(293, 31)
        Me.chkTHPRange3Z124VDrive.Name = "chkTHPRange3Z124VDrive"
        Me.chkTHPRange3Z124VDrive.Size = New System.Drawing.Size(89, 17)
        Me.chkTHPRange3Z124VDrive.TabIndex = 10
        Me.chkTHPRange3Z124VDrive.Text = "Z1 24V Drive"
        Me.ToolTip.SetToolTip(Me.chkTHPRange3Z124VDrive, "Check to activate drive signal on the Z1 Head")
        Me.chkTHPRange3Z124VDrive.UseVisualStyleBackColor = True
        '
        'chkTHPRange3Z25VDrive
        '
        Me.chkTHPRange3Z25VDrive.AutoSize = True
        Me.chkTHPRange3Z25VDrive.Location = New System.Drawing.Point(205, 31)
        Me.chkTHPRange3Z25VDrive.Name = "chkTHPRange3Z25VDrive"
        Me.chkTHPRange3Z25VDrive.Size = New System.Drawing.Size(83, 17)
        Me.chkTHPRange3Z25VDrive.TabIndex = 9
        Me.chkTHPRange3Z25VDrive.Text = "Z2 5V Drive"
        Me.ToolTip.SetToolTip(Me.chkTHPRange3Z25VDrive, "Check to activate drive signal on the Z2 Head")
        Me.chkTHPRange3Z25VDrive.UseVisualStyleBackColor = True
        '
        'chkTHPRange3Z15VDrive
        '
        Me.chkTHPRange3Z15VDrive.AutoSize = True
        Me.chkTHPRange3Z15VDrive.Location = New System.Drawing.Point(117, 31)
        Me.chkTHPRange3Z15VDrive.Name = "chkTHPRange3Z15VDrive"
        Me.chkTHPRange3Z15VDrive.Size = New System.Drawing.Size(83, 17)
        Me.chkTHPRange3Z15VDrive.TabIndex = 8
        Me.chkTHPRange3Z15VDrive.Text = "Z1 5V Drive"
        Me.ToolTip.SetToolTip(Me.chkTHPRange3Z15VDrive, "Check to activate drive signal on the Z1 Head")
        Me.chkTHPRange3Z15VDrive.UseVisualStyleBackColor = True
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.cboTHPRange4Z2Tracker)
        Me.GroupBox24.Controls.Add(Me.cboTHPRange4Z1Tracker)
        Me.GroupBox24.Controls.Add(Me.Label104)
        Me.GroupBox24.Controls.Add(Me.Label105)
        Me.GroupBox24.Controls.Add(Me.chkTHPRange4Z224VDrive)
        Me.GroupBox24.Controls.Add(Me.chkTHPRange4Z124VDrive)
        Me.GroupBox24.Controls.Add(Me.chkTHPRange4Z25VDrive)
        Me.GroupBox24.Controls.Add(Me.chkTHPRange4Z15VDrive)
        Me.GroupBox24.Location = New System.Drawing.Point(8, 228)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(665, 68)
        Me.GroupBox24.TabIndex = 4
        Me.GroupBox24.TabStop = False
        Me.GroupBox24.Text = "Range 4"
        '
        'cboTHPRange4Z2Tracker
        '
        Me.cboTHPRange4Z2Tracker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTHPRange4Z2Tracker.FormattingEnabled = True
        Me.cboTHPRange4Z2Tracker.Location = New System.Drawing.Point(566, 29)
        Me.cboTHPRange4Z2Tracker.Name = "cboTHPRange4Z2Tracker"
        Me.cboTHPRange4Z2Tracker.Size = New System.Drawing.Size(82, 21)
        Me.cboTHPRange4Z2Tracker.TabIndex = 28
        Me.cboTHPRange4Z2Tracker.Visible = False
        '
        'cboTHPRange4Z1Tracker
        '
        Me.cboTHPRange4Z1Tracker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTHPRange4Z1Tracker.FormattingEnabled = True
        Me.cboTHPRange4Z1Tracker.Location = New System.Drawing.Point(475, 29)
        Me.cboTHPRange4Z1Tracker.Name = "cboTHPRange4Z1Tracker"
        Me.cboTHPRange4Z1Tracker.Size = New System.Drawing.Size(85, 21)
        Me.cboTHPRange4Z1Tracker.TabIndex = 27
        Me.cboTHPRange4Z1Tracker.Visible = False
        '
        'Label104
        '
        Me.Label104.AutoSize = True
        Me.Label104.Location = New System.Drawing.Point(563, 13)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(85, 13)
        Me.Label104.TabIndex = 26
        Me.Label104.Text = "Z2 Tracker Con."
        Me.Label104.Visible = False
        '
        'Label105
        '
        Me.Label105.AutoSize = True
        Me.Label105.Location = New System.Drawing.Point(475, 13)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(85, 13)
        Me.Label105.TabIndex = 25
        Me.Label105.Text = "Z1 Tracker Con."
        Me.Label105.Visible = False
        '
        'chkTHPRange4Z224VDrive
        '
        Me.chkTHPRange4Z224VDrive.AutoSize = True
        Me.chkTHPRange4Z224VDrive.Location = New System.Drawing.Point(381, 31)
        Me.chkTHPRange4Z224VDrive.Name = "chkTHPRange4Z224VDrive"
        Me.chkTHPRange4Z224VDrive.Size = New System.Drawing.Size(89, 17)
        Me.chkTHPRange4Z224VDrive.TabIndex = 11
        Me.chkTHPRange4Z224VDrive.Text = "Z2 24V Drive"
        Me.ToolTip.SetToolTip(Me.chkTHPRange4Z224VDrive, "Check to activate drive signal on the Z2 Head")
        Me.chkTHPRange4Z224VDrive.UseVisualStyleBackColor = True
        '
        'chkTHPRange4Z124VDrive
        '
        Me.chkTHPRange4Z124VDrive.AutoSize = True
        Me.chkTHPRange4Z124VDrive.Location = New System.Drawing.Point(293, 31)
        Me.chkTHPRange4Z124VDrive.Name = "chkTHPRange4Z124VDrive"
        Me.chkTHPRange4Z124VDrive.Size = New System.Drawing.Size(89, 17)
        Me.chkTHPRange4Z124VDrive.TabIndex = 10
        Me.chkTHPRange4Z124VDrive.Text = "Z1 24V Drive"
        Me.ToolTip.SetToolTip(Me.chkTHPRange4Z124VDrive, "Check to activate drive signal on the Z1 Head")
        Me.chkTHPRange4Z124VDrive.UseVisualStyleBackColor = True
        '
        'chkTHPRange4Z25VDrive
        '
        Me.chkTHPRange4Z25VDrive.AutoSize = True
        Me.chkTHPRange4Z25VDrive.Location = New System.Drawing.Point(205, 31)
        Me.chkTHPRange4Z25VDrive.Name = "chkTHPRange4Z25VDrive"
        Me.chkTHPRange4Z25VDrive.Size = New System.Drawing.Size(83, 17)
        Me.chkTHPRange4Z25VDrive.TabIndex = 9
        Me.chkTHPRange4Z25VDrive.Text = "Z2 5V Drive"
        Me.ToolTip.SetToolTip(Me.chkTHPRange4Z25VDrive, "Check to activate drive signal on the Z2 Head")
        Me.chkTHPRange4Z25VDrive.UseVisualStyleBackColor = True
        '
        'chkTHPRange4Z15VDrive
        '
        Me.chkTHPRange4Z15VDrive.AutoSize = True
        Me.chkTHPRange4Z15VDrive.Location = New System.Drawing.Point(117, 31)
        Me.chkTHPRange4Z15VDrive.Name = "chkTHPRange4Z15VDrive"
        Me.chkTHPRange4Z15VDrive.Size = New System.Drawing.Size(83, 17)
        Me.chkTHPRange4Z15VDrive.TabIndex = 8
        Me.chkTHPRange4Z15VDrive.Text = "Z1 5V Drive"
        Me.ToolTip.SetToolTip(Me.chkTHPRange4Z15VDrive, "Check to activate drive signal on the Z1 Head")
        Me.chkTHPRange4Z15VDrive.UseVisualStyleBackColor = True
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.cboTHPRange2Z2Tracker)
        Me.GroupBox22.Controls.Add(Me.cboTHPRange2Z1Tracker)
        Me.GroupBox22.Controls.Add(Me.Label56)
        Me.GroupBox22.Controls.Add(Me.Label62)
        Me.GroupBox22.Controls.Add(Me.chkTHPRange2Z224VDrive)
        Me.GroupBox22.Controls.Add(Me.chkTHPRange2Z124VDrive)
        Me.GroupBox22.Controls.Add(Me.chkTHPRange2Z25VDrive)
        Me.GroupBox22.Controls.Add(Me.chkTHPRange2Z15VDrive)
        Me.GroupBox22.Location = New System.Drawing.Point(8, 80)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(665, 68)
        Me.GroupBox22.TabIndex = 2
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "Range 2"
        '
        'cboTHPRange2Z2Tracker
        '
        Me.cboTHPRange2Z2Tracker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTHPRange2Z2Tracker.FormattingEnabled = True
        Me.cboTHPRange2Z2Tracker.Location = New System.Drawing.Point(566, 28)
        Me.cboTHPRange2Z2Tracker.Name = "cboTHPRange2Z2Tracker"
        Me.cboTHPRange2Z2Tracker.Size = New System.Drawing.Size(82, 21)
        Me.cboTHPRange2Z2Tracker.TabIndex = 28
        Me.cboTHPRange2Z2Tracker.Visible = False
        '
        'cboTHPRange2Z1Tracker
        '
        Me.cboTHPRange2Z1Tracker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTHPRange2Z1Tracker.FormattingEnabled = True
        Me.cboTHPRange2Z1Tracker.Location = New System.Drawing.Point(475, 28)
        Me.cboTHPRange2Z1Tracker.Name = "cboTHPRange2Z1Tracker"
        Me.cboTHPRange2Z1Tracker.Size = New System.Drawing.Size(85, 21)
        Me.cboTHPRange2Z1Tracker.TabIndex = 27
        Me.cboTHPRange2Z1Tracker.Visible = False
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(563, 12)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(85, 13)
        Me.Label56.TabIndex = 26
        Me.Label56.Text = "Z2 Tracker Con."
        Me.Label56.Visible = False
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(475, 12)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(85, 13)
        Me.Label62.TabIndex = 25
        Me.Label62.Text = "Z1 Tracker Con."
        Me.Label62.Visible = False
        '
        'chkTHPRange2Z224VDrive
        '
        Me.chkTHPRange2Z224VDrive.AutoSize = True
        Me.chkTHPRange2Z224VDrive.Location = New System.Drawing.Point(381, 30)
        Me.chkTHPRange2Z224VDrive.Name = "chkTHPRange2Z224VDrive"
        Me.chkTHPRange2Z224VDrive.Size = New System.Drawing.Size(89, 17)
        Me.chkTHPRange2Z224VDrive.TabIndex = 11
        Me.chkTHPRange2Z224VDrive.Text = "Z2 24V Drive"
        Me.ToolTip.SetToolTip(Me.chkTHPRange2Z224VDrive, "Check to activate drive signal on the Z2 Head")
        Me.chkTHPRange2Z224VDrive.UseVisualStyleBackColor = True
        '
        'chkTHPRange2Z124VDrive
        '
        Me.chkTHPRange2Z124VDrive.AutoSize = True
        Me.chkTHPRange2Z124VDrive.Location = New System.Drawing.Point(293, 30)
        Me.chkTHPRange2Z124VDrive.Name = "chkTHPRange2Z124VDrive"
        Me.chkTHPRange2Z124VDrive.Size = New System.Drawing.Size(89, 17)
        Me.chkTHPRange2Z124VDrive.TabIndex = 10
        Me.chkTHPRange2Z124VDrive.Text = "Z1 24V Drive"
        Me.ToolTip.SetToolTip(Me.chkTHPRange2Z124VDrive, "Check to activate drive signal on the Z1 Head")
        Me.chkTHPRange2Z124VDrive.UseVisualStyleBackColor = True
        '
        'chkTHPRange2Z25VDrive
        '
        Me.chkTHPRange2Z25VDrive.AutoSize = True
        Me.chkTHPRange2Z25VDrive.Location = New System.Drawing.Point(205, 30)
        Me.chkTHPRange2Z25VDrive.Name = "chkTHPRange2Z25VDrive"
        Me.chkTHPRange2Z25VDrive.Size = New System.Drawing.Size(83, 17)
        Me.chkTHPRange2Z25VDrive.TabIndex = 9
        Me.chkTHPRange2Z25VDrive.Text = "Z2 5V Drive"
        Me.ToolTip.SetToolTip(Me.chkTHPRange2Z25VDrive, "Check to activate drive signal on the Z2 Head")
        Me.chkTHPRange2Z25VDrive.UseVisualStyleBackColor = True
        '
        'chkTHPRange2Z15VDrive
        '
        Me.chkTHPRange2Z15VDrive.AutoSize = True
        Me.chkTHPRange2Z15VDrive.Location = New System.Drawing.Point(117, 30)
        Me.chkTHPRange2Z15VDrive.Name = "chkTHPRange2Z15VDrive"
        Me.chkTHPRange2Z15VDrive.Size = New System.Drawing.Size(83, 17)
        Me.chkTHPRange2Z15VDrive.TabIndex = 8
        Me.chkTHPRange2Z15VDrive.Text = "Z1 5V Drive"
        Me.ToolTip.SetToolTip(Me.chkTHPRange2Z15VDrive, "Check to activate drive signal on the Z1 Head")
        Me.chkTHPRange2Z15VDrive.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.cboTHPRange1Z2Tracker)
        Me.GroupBox13.Controls.Add(Me.cboTHPRange1Z1Tracker)
        Me.GroupBox13.Controls.Add(Me.Label46)
        Me.GroupBox13.Controls.Add(Me.lblZ1TrackerConnection)
        Me.GroupBox13.Controls.Add(Me.chkTHPRange1Z224VDrive)
        Me.GroupBox13.Controls.Add(Me.chkTHPRange1Z124VDrive)
        Me.GroupBox13.Controls.Add(Me.chkTHPRange1Z25VDrive)
        Me.GroupBox13.Controls.Add(Me.chkTHPRange1Z15VDrive)
        Me.GroupBox13.Location = New System.Drawing.Point(8, 6)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(665, 68)
        Me.GroupBox13.TabIndex = 1
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Range 1"
        '
        'cboTHPRange1Z2Tracker
        '
        Me.cboTHPRange1Z2Tracker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTHPRange1Z2Tracker.FormattingEnabled = True
        Me.cboTHPRange1Z2Tracker.Location = New System.Drawing.Point(567, 29)
        Me.cboTHPRange1Z2Tracker.Name = "cboTHPRange1Z2Tracker"
        Me.cboTHPRange1Z2Tracker.Size = New System.Drawing.Size(82, 21)
        Me.cboTHPRange1Z2Tracker.TabIndex = 24
        Me.cboTHPRange1Z2Tracker.Visible = False
        '
        'cboTHPRange1Z1Tracker
        '
        Me.cboTHPRange1Z1Tracker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTHPRange1Z1Tracker.FormattingEnabled = True
        Me.cboTHPRange1Z1Tracker.Location = New System.Drawing.Point(476, 29)
        Me.cboTHPRange1Z1Tracker.Name = "cboTHPRange1Z1Tracker"
        Me.cboTHPRange1Z1Tracker.Size = New System.Drawing.Size(85, 21)
        Me.cboTHPRange1Z1Tracker.TabIndex = 23
        Me.cboTHPRange1Z1Tracker.Visible = False
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(564, 13)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(85, 13)
        Me.Label46.TabIndex = 21
        Me.Label46.Text = "Z2 Tracker Con."
        Me.Label46.Visible = False
        '
        'lblZ1TrackerConnection
        '
        Me.lblZ1TrackerConnection.AutoSize = True
        Me.lblZ1TrackerConnection.Location = New System.Drawing.Point(476, 13)
        Me.lblZ1TrackerConnection.Name = "lblZ1TrackerConnection"
        Me.lblZ1TrackerConnection.Size = New System.Drawing.Size(85, 13)
        Me.lblZ1TrackerConnection.TabIndex = 20
        Me.lblZ1TrackerConnection.Text = "Z1 Tracker Con."
        Me.lblZ1TrackerConnection.Visible = False
        '
        'chkTHPRange1Z224VDrive
        '
        Me.chkTHPRange1Z224VDrive.AutoSize = True
        Me.chkTHPRange1Z224VDrive.Location = New System.Drawing.Point(381, 31)
        Me.chkTHPRange1Z224VDrive.Name = "chkTHPRange1Z224VDrive"
        Me.chkTHPRange1Z224VDrive.Size = New System.Drawing.Size(89, 17)
        Me.chkTHPRange1Z224VDrive.TabIndex = 5
        Me.chkTHPRange1Z224VDrive.Text = "Z2 24V Drive"
        Me.ToolTip.SetToolTip(Me.chkTHPRange1Z224VDrive, "Check to activate drive signal on the Z2 Head")
        Me.chkTHPRange1Z224VDrive.UseVisualStyleBackColor = True
        '
        'chkTHPRange1Z124VDrive
        '
        Me.chkTHPRange1Z124VDrive.AutoSize = True
        Me.chkTHPRange1Z124VDrive.Location = New System.Drawing.Point(293, 31)
        Me.chkTHPRange1Z124VDrive.Name = "chkTHPRange1Z124VDrive"
        Me.chkTHPRange1Z124VDrive.Size = New System.Drawing.Size(89, 17)
        Me.chkTHPRange1Z124VDrive.TabIndex = 4
        Me.chkTHPRange1Z124VDrive.Text = "Z1 24V Drive"
        Me.ToolTip.SetToolTip(Me.chkTHPRange1Z124VDrive, "Check to activate drive signal on the Z1 Head")
        Me.chkTHPRange1Z124VDrive.UseVisualStyleBackColor = True
        '
        'chkTHPRange1Z25VDrive
        '
        Me.chkTHPRange1Z25VDrive.AutoSize = True
        Me.chkTHPRange1Z25VDrive.Location = New System.Drawing.Point(205, 31)
        Me.chkTHPRange1Z25VDrive.Name = "chkTHPRange1Z25VDrive"
        Me.chkTHPRange1Z25VDrive.Size = New System.Drawing.Size(83, 17)
        Me.chkTHPRange1Z25VDrive.TabIndex = 3
        Me.chkTHPRange1Z25VDrive.Text = "Z2 5V Drive"
        Me.ToolTip.SetToolTip(Me.chkTHPRange1Z25VDrive, "Check to activate drive signal on the Z2 Head")
        Me.chkTHPRange1Z25VDrive.UseVisualStyleBackColor = True
        '
        'chkTHPRange1Z15VDrive
        '
        Me.chkTHPRange1Z15VDrive.AutoSize = True
        Me.chkTHPRange1Z15VDrive.Location = New System.Drawing.Point(117, 31)
        Me.chkTHPRange1Z15VDrive.Name = "chkTHPRange1Z15VDrive"
        Me.chkTHPRange1Z15VDrive.Size = New System.Drawing.Size(83, 17)
        Me.chkTHPRange1Z15VDrive.TabIndex = 2
        Me.chkTHPRange1Z15VDrive.Text = "Z1 5V Drive"
        Me.ToolTip.SetToolTip(Me.chkTHPRange1Z15VDrive, "Check to activate drive signal on the Z1 Head")
        Me.chkTHPRange1Z15VDrive.UseVisualStyleBackColor = True
        '
        'tpExternal1
        '
        Me.tpExternal1.Controls.Add(Me.GroupBox28)
        Me.tpExternal1.Controls.Add(Me.GroupBox27)
        Me.tpExternal1.Controls.Add(Me.GroupBox26)
        Me.tpExternal1.Controls.Add(Me.GroupBox25)
        Me.tpExternal1.Location = New System.Drawing.Point(4, 22)
        Me.tpExternal1.Name = "tpExternal1"
        Me.tpExternal1.Size = New System.Drawing.Size(709, 343)
        Me.tpExternal1.TabIndex = 2
        Me.tpExternal1.Text = "External1"
        Me.tpExternal1.UseVisualStyleBackColor = True
        '
        'GroupBox28
        '
        Me.GroupBox28.Controls.Add(Me.txtExternal1Range4NegTol)
        Me.GroupBox28.Controls.Add(Me.txtExternal1Range4PosTol)
        Me.GroupBox28.Controls.Add(Me.lblExternal1Range4NegTol)
        Me.GroupBox28.Controls.Add(Me.lblExternal1Range4PosTol)
        Me.GroupBox28.Controls.Add(Me.cbExternal1Range4Setting1)
        Me.GroupBox28.Controls.Add(Me.cbExternal1Range4Setting0)
        Me.GroupBox28.Controls.Add(Me.lblExternal1Range4Text1)
        Me.GroupBox28.Controls.Add(Me.lblExternal1Range4Text0)
        Me.GroupBox28.Controls.Add(Me.lblExternal1Range4Setting1)
        Me.GroupBox28.Controls.Add(Me.lblExternal1Range4Setting0)
        Me.GroupBox28.Controls.Add(Me.txtExternal1Range4Text1)
        Me.GroupBox28.Controls.Add(Me.txtExternal1Range4Text0)
        Me.GroupBox28.Controls.Add(Me.chkExternal1Range4Boolean1)
        Me.GroupBox28.Controls.Add(Me.chkExternal1Range4Boolean0)
        Me.GroupBox28.Location = New System.Drawing.Point(18, 242)
        Me.GroupBox28.Name = "GroupBox28"
        Me.GroupBox28.Size = New System.Drawing.Size(645, 68)
        Me.GroupBox28.TabIndex = 5
        Me.GroupBox28.TabStop = False
        Me.GroupBox28.Text = "Range 4"
        '
        'txtExternal1Range4NegTol
        '
        Me.txtExternal1Range4NegTol.Location = New System.Drawing.Point(85, 37)
        Me.txtExternal1Range4NegTol.Name = "txtExternal1Range4NegTol"
        Me.txtExternal1Range4NegTol.Size = New System.Drawing.Size(55, 20)
        Me.txtExternal1Range4NegTol.TabIndex = 23
        '
        'txtExternal1Range4PosTol
        '
        Me.txtExternal1Range4PosTol.Location = New System.Drawing.Point(23, 37)
        Me.txtExternal1Range4PosTol.Name = "txtExternal1Range4PosTol"
        Me.txtExternal1Range4PosTol.Size = New System.Drawing.Size(56, 20)
        Me.txtExternal1Range4PosTol.TabIndex = 22
        '
        'lblExternal1Range4NegTol
        '
        Me.lblExternal1Range4NegTol.AutoSize = True
        Me.lblExternal1Range4NegTol.Location = New System.Drawing.Point(82, 16)
        Me.lblExternal1Range4NegTol.Name = "lblExternal1Range4NegTol"
        Me.lblExternal1Range4NegTol.Size = New System.Drawing.Size(58, 13)
        Me.lblExternal1Range4NegTol.TabIndex = 21
        Me.lblExternal1Range4NegTol.Text = "-Tolerance"
        '
        'lblExternal1Range4PosTol
        '
        Me.lblExternal1Range4PosTol.AutoSize = True
        Me.lblExternal1Range4PosTol.Location = New System.Drawing.Point(20, 16)
        Me.lblExternal1Range4PosTol.Name = "lblExternal1Range4PosTol"
        Me.lblExternal1Range4PosTol.Size = New System.Drawing.Size(61, 13)
        Me.lblExternal1Range4PosTol.TabIndex = 20
        Me.lblExternal1Range4PosTol.Text = "+Tolerance"
        '
        'cbExternal1Range4Setting1
        '
        Me.cbExternal1Range4Setting1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExternal1Range4Setting1.FormattingEnabled = True
        Me.cbExternal1Range4Setting1.Location = New System.Drawing.Point(232, 36)
        Me.cbExternal1Range4Setting1.Name = "cbExternal1Range4Setting1"
        Me.cbExternal1Range4Setting1.Size = New System.Drawing.Size(73, 21)
        Me.cbExternal1Range4Setting1.TabIndex = 17
        '
        'cbExternal1Range4Setting0
        '
        Me.cbExternal1Range4Setting0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExternal1Range4Setting0.FormattingEnabled = True
        Me.cbExternal1Range4Setting0.Location = New System.Drawing.Point(146, 36)
        Me.cbExternal1Range4Setting0.Name = "cbExternal1Range4Setting0"
        Me.cbExternal1Range4Setting0.Size = New System.Drawing.Size(73, 21)
        Me.cbExternal1Range4Setting0.TabIndex = 16
        '
        'lblExternal1Range4Text1
        '
        Me.lblExternal1Range4Text1.AutoSize = True
        Me.lblExternal1Range4Text1.Location = New System.Drawing.Point(399, 16)
        Me.lblExternal1Range4Text1.Name = "lblExternal1Range4Text1"
        Me.lblExternal1Range4Text1.Size = New System.Drawing.Size(72, 13)
        Me.lblExternal1Range4Text1.TabIndex = 13
        Me.lblExternal1Range4Text1.Text = "ExternalText1"
        '
        'lblExternal1Range4Text0
        '
        Me.lblExternal1Range4Text0.AutoSize = True
        Me.lblExternal1Range4Text0.Location = New System.Drawing.Point(316, 16)
        Me.lblExternal1Range4Text0.Name = "lblExternal1Range4Text0"
        Me.lblExternal1Range4Text0.Size = New System.Drawing.Size(72, 13)
        Me.lblExternal1Range4Text0.TabIndex = 12
        Me.lblExternal1Range4Text0.Text = "ExternalText0"
        '
        'lblExternal1Range4Setting1
        '
        Me.lblExternal1Range4Setting1.AutoSize = True
        Me.lblExternal1Range4Setting1.Location = New System.Drawing.Point(227, 16)
        Me.lblExternal1Range4Setting1.Name = "lblExternal1Range4Setting1"
        Me.lblExternal1Range4Setting1.Size = New System.Drawing.Size(84, 13)
        Me.lblExternal1Range4Setting1.TabIndex = 11
        Me.lblExternal1Range4Setting1.Text = "ExternalSetting1"
        '
        'lblExternal1Range4Setting0
        '
        Me.lblExternal1Range4Setting0.AutoSize = True
        Me.lblExternal1Range4Setting0.Location = New System.Drawing.Point(143, 16)
        Me.lblExternal1Range4Setting0.Name = "lblExternal1Range4Setting0"
        Me.lblExternal1Range4Setting0.Size = New System.Drawing.Size(84, 13)
        Me.lblExternal1Range4Setting0.TabIndex = 10
        Me.lblExternal1Range4Setting0.Text = "ExternalSetting0"
        '
        'txtExternal1Range4Text1
        '
        Me.txtExternal1Range4Text1.Location = New System.Drawing.Point(391, 37)
        Me.txtExternal1Range4Text1.Name = "txtExternal1Range4Text1"
        Me.txtExternal1Range4Text1.Size = New System.Drawing.Size(77, 20)
        Me.txtExternal1Range4Text1.TabIndex = 9
        '
        'txtExternal1Range4Text0
        '
        Me.txtExternal1Range4Text0.Location = New System.Drawing.Point(308, 37)
        Me.txtExternal1Range4Text0.Name = "txtExternal1Range4Text0"
        Me.txtExternal1Range4Text0.Size = New System.Drawing.Size(77, 20)
        Me.txtExternal1Range4Text0.TabIndex = 8
        '
        'chkExternal1Range4Boolean1
        '
        Me.chkExternal1Range4Boolean1.AutoSize = True
        Me.chkExternal1Range4Boolean1.Location = New System.Drawing.Point(562, 41)
        Me.chkExternal1Range4Boolean1.Name = "chkExternal1Range4Boolean1"
        Me.chkExternal1Range4Boolean1.Size = New System.Drawing.Size(68, 17)
        Me.chkExternal1Range4Boolean1.TabIndex = 5
        Me.chkExternal1Range4Boolean1.Text = "ExtBool1"
        Me.chkExternal1Range4Boolean1.UseVisualStyleBackColor = True
        '
        'chkExternal1Range4Boolean0
        '
        Me.chkExternal1Range4Boolean0.AutoSize = True
        Me.chkExternal1Range4Boolean0.Location = New System.Drawing.Point(474, 41)
        Me.chkExternal1Range4Boolean0.Name = "chkExternal1Range4Boolean0"
        Me.chkExternal1Range4Boolean0.Size = New System.Drawing.Size(68, 17)
        Me.chkExternal1Range4Boolean0.TabIndex = 4
        Me.chkExternal1Range4Boolean0.Text = "ExtBool0"
        Me.chkExternal1Range4Boolean0.UseVisualStyleBackColor = True
        '
        'GroupBox27
        '
        Me.GroupBox27.Controls.Add(Me.txtExternal1Range3NegTol)
        Me.GroupBox27.Controls.Add(Me.txtExternal1Range3PosTol)
        Me.GroupBox27.Controls.Add(Me.lblExternal1Range3NegTol)
        Me.GroupBox27.Controls.Add(Me.lblExternal1Range3PosTol)
        Me.GroupBox27.Controls.Add(Me.cbExternal1Range3Setting1)
        Me.GroupBox27.Controls.Add(Me.cbExternal1Range3Setting0)
        Me.GroupBox27.Controls.Add(Me.lblExternal1Range3Text1)
        Me.GroupBox27.Controls.Add(Me.lblExternal1Range3Text0)
        Me.GroupBox27.Controls.Add(Me.lblExternal1Range3Setting1)
        Me.GroupBox27.Controls.Add(Me.lblExternal1Range3Setting0)
        Me.GroupBox27.Controls.Add(Me.txtExternal1Range3Text1)
        Me.GroupBox27.Controls.Add(Me.txtExternal1Range3Text0)
        Me.GroupBox27.Controls.Add(Me.chkExternal1Range3Boolean1)
        Me.GroupBox27.Controls.Add(Me.chkExternal1Range3Boolean0)
        Me.GroupBox27.Location = New System.Drawing.Point(18, 168)
        Me.GroupBox27.Name = "GroupBox27"
        Me.GroupBox27.Size = New System.Drawing.Size(645, 68)
        Me.GroupBox27.TabIndex = 4
        Me.GroupBox27.TabStop = False
        Me.GroupBox27.Text = "Range 3"
        '
        'txtExternal1Range3NegTol
        '
        Me.txtExternal1Range3NegTol.Location = New System.Drawing.Point(85, 37)
        Me.txtExternal1Range3NegTol.Name = "txtExternal1Range3NegTol"
        Me.txtExternal1Range3NegTol.Size = New System.Drawing.Size(55, 20)
        Me.txtExternal1Range3NegTol.TabIndex = 23
        '
        'txtExternal1Range3PosTol
        '
        Me.txtExternal1Range3PosTol.Location = New System.Drawing.Point(23, 37)
        Me.txtExternal1Range3PosTol.Name = "txtExternal1Range3PosTol"
        Me.txtExternal1Range3PosTol.Size = New System.Drawing.Size(56, 20)
        Me.txtExternal1Range3PosTol.TabIndex = 22
        '
        'lblExternal1Range3NegTol
        '
        Me.lblExternal1Range3NegTol.AutoSize = True
        Me.lblExternal1Range3NegTol.Location = New System.Drawing.Point(82, 16)
        Me.lblExternal1Range3NegTol.Name = "lblExternal1Range3NegTol"
        Me.lblExternal1Range3NegTol.Size = New System.Drawing.Size(58, 13)
        Me.lblExternal1Range3NegTol.TabIndex = 21
        Me.lblExternal1Range3NegTol.Text = "-Tolerance"
        '
        'lblExternal1Range3PosTol
        '
        Me.lblExternal1Range3PosTol.AutoSize = True
        Me.lblExternal1Range3PosTol.Location = New System.Drawing.Point(20, 16)
        Me.lblExternal1Range3PosTol.Name = "lblExternal1Range3PosTol"
        Me.lblExternal1Range3PosTol.Size = New System.Drawing.Size(61, 13)
        Me.lblExternal1Range3PosTol.TabIndex = 20
        Me.lblExternal1Range3PosTol.Text = "+Tolerance"
        '
        'cbExternal1Range3Setting1
        '
        Me.cbExternal1Range3Setting1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExternal1Range3Setting1.FormattingEnabled = True
        Me.cbExternal1Range3Setting1.Location = New System.Drawing.Point(230, 36)
        Me.cbExternal1Range3Setting1.Name = "cbExternal1Range3Setting1"
        Me.cbExternal1Range3Setting1.Size = New System.Drawing.Size(73, 21)
        Me.cbExternal1Range3Setting1.TabIndex = 17
    End Sub

End Class
