Partial Class FormOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormOptions))
        '
        'lblExternal4Range1PosTol
        '
        Me.lblExternal4Range1PosTol.TabIndex = 20
        Me.lblExternal4Range1PosTol.Text = "+Tolerance"
        '
        'chkExternal4Range1Boolean1
        '
        Me.chkExternal4Range1Boolean1.AutoSize = True
        Me.chkExternal4Range1Boolean1.Location = New System.Drawing.Point(575, 38)
        Me.chkExternal4Range1Boolean1.Name = "chkExternal4Range1Boolean1"
        Me.chkExternal4Range1Boolean1.Size = New System.Drawing.Size(68, 17)
        Me.chkExternal4Range1Boolean1.TabIndex = 19
        Me.chkExternal4Range1Boolean1.Text = "ExtBool1"
        Me.chkExternal4Range1Boolean1.UseVisualStyleBackColor = True
        '
        'chkExternal4Range1Boolean0
        '
        Me.chkExternal4Range1Boolean0.AutoSize = True
        Me.chkExternal4Range1Boolean0.Location = New System.Drawing.Point(487, 38)
        Me.chkExternal4Range1Boolean0.Name = "chkExternal4Range1Boolean0"
        Me.chkExternal4Range1Boolean0.Size = New System.Drawing.Size(68, 17)
        Me.chkExternal4Range1Boolean0.TabIndex = 18
        Me.chkExternal4Range1Boolean0.Text = "ExtBool0"
        Me.chkExternal4Range1Boolean0.UseVisualStyleBackColor = True
        '
        'cbExternal4Range1Setting1
        '
        Me.cbExternal4Range1Setting1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExternal4Range1Setting1.FormattingEnabled = True
        Me.cbExternal4Range1Setting1.Location = New System.Drawing.Point(221, 36)
        Me.cbExternal4Range1Setting1.Name = "cbExternal4Range1Setting1"
        Me.cbExternal4Range1Setting1.Size = New System.Drawing.Size(73, 21)
        Me.cbExternal4Range1Setting1.TabIndex = 17
        '
        'cbExternal4Range1Setting0
        '
        Me.cbExternal4Range1Setting0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExternal4Range1Setting0.FormattingEnabled = True
        Me.cbExternal4Range1Setting0.Location = New System.Drawing.Point(135, 36)
        Me.cbExternal4Range1Setting0.Name = "cbExternal4Range1Setting0"
        Me.cbExternal4Range1Setting0.Size = New System.Drawing.Size(73, 21)
        Me.cbExternal4Range1Setting0.TabIndex = 16
        '
        'lblExternal4Range1Text1
        '
        Me.lblExternal4Range1Text1.AutoSize = True
        Me.lblExternal4Range1Text1.Location = New System.Drawing.Point(388, 16)
        Me.lblExternal4Range1Text1.Name = "lblExternal4Range1Text1"
        Me.lblExternal4Range1Text1.Size = New System.Drawing.Size(72, 13)
        Me.lblExternal4Range1Text1.TabIndex = 13
        Me.lblExternal4Range1Text1.Text = "ExternalText1"
        '
        'lblExternal4Range1Text0
        '
        Me.lblExternal4Range1Text0.AutoSize = True
        Me.lblExternal4Range1Text0.Location = New System.Drawing.Point(305, 16)
        Me.lblExternal4Range1Text0.Name = "lblExternal4Range1Text0"
        Me.lblExternal4Range1Text0.Size = New System.Drawing.Size(72, 13)
        Me.lblExternal4Range1Text0.TabIndex = 12
        Me.lblExternal4Range1Text0.Text = "ExternalText0"
        '
        'lblExternal4Range1Setting1
        '
        Me.lblExternal4Range1Setting1.AutoSize = True
        Me.lblExternal4Range1Setting1.Location = New System.Drawing.Point(216, 16)
        Me.lblExternal4Range1Setting1.Name = "lblExternal4Range1Setting1"
        Me.lblExternal4Range1Setting1.Size = New System.Drawing.Size(84, 13)
        Me.lblExternal4Range1Setting1.TabIndex = 11
        Me.lblExternal4Range1Setting1.Text = "ExternalSetting1"
        '
        'lblExternal4Range1Setting0
        '
        Me.lblExternal4Range1Setting0.AutoSize = True
        Me.lblExternal4Range1Setting0.Location = New System.Drawing.Point(132, 16)
        Me.lblExternal4Range1Setting0.Name = "lblExternal4Range1Setting0"
        Me.lblExternal4Range1Setting0.Size = New System.Drawing.Size(84, 13)
        Me.lblExternal4Range1Setting0.TabIndex = 10
        Me.lblExternal4Range1Setting0.Text = "ExternalSetting0"
        '
        'txtExternal4Range1Text1
        '
        Me.txtExternal4Range1Text1.Location = New System.Drawing.Point(380, 37)
        Me.txtExternal4Range1Text1.Name = "txtExternal4Range1Text1"
        Me.txtExternal4Range1Text1.Size = New System.Drawing.Size(77, 20)
        Me.txtExternal4Range1Text1.TabIndex = 9
        '
        'txtExternal4Range1Text0
        '
        Me.txtExternal4Range1Text0.Location = New System.Drawing.Point(297, 37)
        Me.txtExternal4Range1Text0.Name = "txtExternal4Range1Text0"
        Me.txtExternal4Range1Text0.Size = New System.Drawing.Size(77, 20)
        Me.txtExternal4Range1Text0.TabIndex = 8
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(188, 16)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(208, 16)
        Me.Label38.TabIndex = 2
        Me.Label38.Text = "Default Range Settings"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabProber
        '
        Me.tabProber.Controls.Add(Me.gbProber)
        Me.tabProber.Controls.Add(Me.Label84)
        Me.tabProber.Location = New System.Drawing.Point(4, 40)
        Me.tabProber.Name = "tabProber"
        Me.tabProber.Size = New System.Drawing.Size(717, 369)
        Me.tabProber.TabIndex = 6
        Me.tabProber.Text = "Prober"
        Me.tabProber.UseVisualStyleBackColor = True
        '
        'gbProber
        '
        Me.gbProber.Controls.Add(Me.chkProbeBlock)
        Me.gbProber.Controls.Add(Me.chkZMotorPowerMeasurements)
        Me.gbProber.Controls.Add(Me.chkUpdateImageCursor)
        Me.gbProber.Controls.Add(Me.chkUpdateTravel)
        Me.gbProber.Controls.Add(Me.chkUpdatePreview)
        Me.gbProber.Controls.Add(Me.chkAlignZHeads)
        Me.gbProber.Controls.Add(Me.chkIncrementProbePackage)
        Me.gbProber.Controls.Add(Me.txtReprobeTimes)
        Me.gbProber.Controls.Add(Me.Label47)
        Me.gbProber.Controls.Add(Me.txtXYTravel)
        Me.gbProber.Controls.Add(Me.gbAutoAlign)
        Me.gbProber.Controls.Add(Me.txtXYTravel2)
        Me.gbProber.Controls.Add(Me.Label11)
        Me.gbProber.Controls.Add(Me.cboZTravel)
        Me.gbProber.Controls.Add(Me.Label12)
        Me.gbProber.Location = New System.Drawing.Point(23, 35)
        Me.gbProber.Name = "gbProber"
        Me.gbProber.Size = New System.Drawing.Size(642, 314)
        Me.gbProber.TabIndex = 25
        Me.gbProber.TabStop = False
        '
        'chkProbeBlock
        '
        Me.chkProbeBlock.AutoSize = True
        Me.chkProbeBlock.Location = New System.Drawing.Point(233, 20)
        Me.chkProbeBlock.Name = "chkProbeBlock"
        Me.chkProbeBlock.Size = New System.Drawing.Size(161, 17)
        Me.chkProbeBlock.TabIndex = 33
        Me.chkProbeBlock.Text = "Probe Block Display (Teach)"
        Me.ToolTip.SetToolTip(Me.chkProbeBlock, "Turns the Access DH/DH2 Z motor power off during measurements to remove noise.")
        Me.chkProbeBlock.UseVisualStyleBackColor = True
        '
        'chkZMotorPowerMeasurements
        '
        Me.chkZMotorPowerMeasurements.AutoSize = True
        Me.chkZMotorPowerMeasurements.Location = New System.Drawing.Point(18, 293)
        Me.chkZMotorPowerMeasurements.Name = "chkZMotorPowerMeasurements"
        Me.chkZMotorPowerMeasurements.Size = New System.Drawing.Size(200, 17)
        Me.chkZMotorPowerMeasurements.TabIndex = 32
        Me.chkZMotorPowerMeasurements.Text = "Z Motor Power Off for Measurements"
        Me.ToolTip.SetToolTip(Me.chkZMotorPowerMeasurements, "Turns the Access DH/DH2 Z motor power off during measurements to remove noise.")
        Me.chkZMotorPowerMeasurements.UseVisualStyleBackColor = True
        Me.chkZMotorPowerMeasurements.Visible = False
        '
        'chkUpdateImageCursor
        '
        Me.chkUpdateImageCursor.AutoSize = True
        Me.chkUpdateImageCursor.Location = New System.Drawing.Point(18, 269)
        Me.chkUpdateImageCursor.Name = "chkUpdateImageCursor"
        Me.chkUpdateImageCursor.Size = New System.Drawing.Size(154, 17)
        Me.chkUpdateImageCursor.TabIndex = 31
        Me.chkUpdateImageCursor.Text = "Update Image Pane Cursor"
        Me.ToolTip.SetToolTip(Me.chkUpdateImageCursor, "Check to update the top Travel box in Teach based on the Component Pin Spacing whe" & _
        "n a pin is saved, uncheck to not update")
        Me.chkUpdateImageCursor.UseVisualStyleBackColor = True
        '
        'chkUpdateTravel
        '
        Me.chkUpdateTravel.AutoSize = True
        Me.chkUpdateTravel.Location = New System.Drawing.Point(18, 246)
        Me.chkUpdateTravel.Name = "chkUpdateTravel"
        Me.chkUpdateTravel.Size = New System.Drawing.Size(176, 17)
        Me.chkUpdateTravel.TabIndex = 30
        Me.chkUpdateTravel.Text = "Update Travel with Pin Spacing"
        Me.ToolTip.SetToolTip(Me.chkUpdateTravel, "Check to update the top Travel box in Teach based on the Component Pin Spacing whe" & _
        "n a pin is saved, uncheck to not update")
        Me.chkUpdateTravel.UseVisualStyleBackColor = True
        '
        'chkUpdatePreview
        '
        Me.chkUpdatePreview.AutoSize = True
        Me.chkUpdatePreview.Location = New System.Drawing.Point(18, 223)
        Me.chkUpdatePreview.Name = "chkUpdatePreview"
        Me.chkUpdatePreview.Size = New System.Drawing.Size(181, 17)
        Me.chkUpdatePreview.TabIndex = 29
        Me.chkUpdatePreview.Text = "Update Preview from Height Tab"
        Me.ToolTip.SetToolTip(Me.chkUpdatePreview, "Check to update the Preview Tab Signature when moving probe, uncheck to not updat" & _
        "e")
        Me.chkUpdatePreview.UseVisualStyleBackColor = True
        '
        'chkAlignZHeads
        '
        Me.chkAlignZHeads.AutoSize = True
        Me.chkAlignZHeads.Location = New System.Drawing.Point(18, 199)
        Me.chkAlignZHeads.Name = "chkAlignZHeads"
        Me.chkAlignZHeads.Size = New System.Drawing.Size(93, 17)
        Me.chkAlignZHeads.TabIndex = 28
        Me.chkAlignZHeads.Text = "Align Z Heads"
        Me.ToolTip.SetToolTip(Me.chkAlignZHeads, "Perform Access DH/DH2 Z1 to Z2 Alignment during Align.")
        Me.chkAlignZHeads.UseVisualStyleBackColor = True
        Me.chkAlignZHeads.Visible = False
        '
        'chkIncrementProbePackage
        '
        Me.chkIncrementProbePackage.AutoSize = True
        Me.chkIncrementProbePackage.Location = New System.Drawing.Point(18, 176)
        Me.chkIncrementProbePackage.Name = "chkIncrementProbePackage"
        Me.chkIncrementProbePackage.Size = New System.Drawing.Size(168, 17)
        Me.chkIncrementProbePackage.TabIndex = 27
        Me.chkIncrementProbePackage.Text = "Increment Probe Package Pin"
        Me.ToolTip.SetToolTip(Me.chkIncrementProbePackage, "Check to increment the pin for probe packages in Teach")
        Me.chkIncrementProbePackage.UseVisualStyleBackColor = True
        Me.chkIncrementProbePackage.Visible = False
        '
        'txtReprobeTimes
        '
        Me.txtReprobeTimes.Location = New System.Drawing.Point(18, 149)
        Me.txtReprobeTimes.Name = "txtReprobeTimes"
        Me.txtReprobeTimes.Size = New System.Drawing.Size(132, 20)
        Me.txtReprobeTimes.TabIndex = 26
        Me.ToolTip.SetToolTip(Me.txtReprobeTimes, "The number of times the pin is probed after an open is detected with Component Ope" & _
        "n Check set to Reprobe.")
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(18, 133)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(176, 16)
        Me.Label47.TabIndex = 25
        Me.Label47.Text = "Open Reprobe Times:"
        '
        'txtXYTravel
        '
        Me.txtXYTravel.Location = New System.Drawing.Point(18, 40)
        Me.txtXYTravel.Name = "txtXYTravel"
        Me.txtXYTravel.Size = New System.Drawing.Size(132, 20)
        Me.txtXYTravel.TabIndex = 21
        Me.ToolTip.SetToolTip(Me.txtXYTravel, "The default XY travel for the Prober pane tabs")
        '
        'gbAutoAlign
        '
        Me.gbAutoAlign.Controls.Add(Me.txtAutoAlignAccuracy)
        Me.gbAutoAlign.Controls.Add(Me.Label141)
        Me.gbAutoAlign.Controls.Add(Me.GroupBox49)
        Me.gbAutoAlign.Controls.Add(Me.chkAutoAlignSubPixel)
        Me.gbAutoAlign.Controls.Add(Me.txtAutoAlignMinContrast)
        Me.gbAutoAlign.Controls.Add(Me.txtAutoAlignScore)
        Me.gbAutoAlign.Controls.Add(Me.Label90)
        Me.gbAutoAlign.Controls.Add(Me.Label89)
        Me.gbAutoAlign.Location = New System.Drawing.Point(473, 20)
        Me.gbAutoAlign.Name = "gbAutoAlign"
        Me.gbAutoAlign.Size = New System.Drawing.Size(163, 243)
        Me.gbAutoAlign.TabIndex = 19
        Me.gbAutoAlign.TabStop = False
        Me.gbAutoAlign.Text = "Auto Align"
        '
        'txtAutoAlignAccuracy
        '
        Me.txtAutoAlignAccuracy.Location = New System.Drawing.Point(8, 214)
        Me.txtAutoAlignAccuracy.Name = "txtAutoAlignAccuracy"
        Me.txtAutoAlignAccuracy.Size = New System.Drawing.Size(149, 20)
        Me.txtAutoAlignAccuracy.TabIndex = 11
        Me.ToolTip.SetToolTip(Me.txtAutoAlignAccuracy, "The maximum number of microns that auto align position can off.")
        '
        'Label141
        '
        Me.Label141.AutoSize = True
        Me.Label141.Location = New System.Drawing.Point(17, 197)
        Me.Label141.Name = "Label141"
        Me.Label141.Size = New System.Drawing.Size(103, 13)
        Me.Label141.TabIndex = 10
        Me.Label141.Text = "Accuracy in Microns"
        '
        'GroupBox49
        '
        Me.GroupBox49.Controls.Add(Me.Label91)
        Me.GroupBox49.Controls.Add(Me.txtAutoAlignYSize)
        Me.GroupBox49.Controls.Add(Me.txtAutoAlignXSize)
        Me.GroupBox49.Controls.Add(Me.Label92)
        Me.GroupBox49.Location = New System.Drawing.Point(8, 103)
        Me.GroupBox49.Name = "GroupBox49"
        Me.GroupBox49.Size = New System.Drawing.Size(149, 65)
        Me.GroupBox49.TabIndex = 9
        Me.GroupBox49.TabStop = False
        Me.GroupBox49.Text = "Region of Interest (ROI)"
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(6, 16)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(59, 13)
        Me.Label91.TabIndex = 4
        Me.Label91.Text = "ROI X Size"
        '
        'txtAutoAlignYSize
        '
        Me.txtAutoAlignYSize.Location = New System.Drawing.Point(75, 35)
        Me.txtAutoAlignYSize.Name = "txtAutoAlignYSize"
        Me.txtAutoAlignYSize.Size = New System.Drawing.Size(56, 20)
        Me.txtAutoAlignYSize.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.txtAutoAlignYSize, "The height in pixels of the area in the middle of the camera image used for Auto A" & _
        "lign. Shown as a blue box on the image in the Align tab.")
        '
        'txtAutoAlignXSize
        '
        Me.txtAutoAlignXSize.Location = New System.Drawing.Point(7, 35)
        Me.txtAutoAlignXSize.Name = "txtAutoAlignXSize"
        Me.txtAutoAlignXSize.Size = New System.Drawing.Size(56, 20)
        Me.txtAutoAlignXSize.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.txtAutoAlignXSize, "The width in pixels of the area in the middle of the camera image used for Auto Al" & _
        "ign. Shown as a blue box on the image in the Align tab.")
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(72, 16)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(59, 13)
        Me.Label92.TabIndex = 5
        Me.Label92.Text = "ROI Y Size"
        '
        'chkAutoAlignSubPixel
        '
        Me.chkAutoAlignSubPixel.Location = New System.Drawing.Point(8, 174)
        Me.chkAutoAlignSubPixel.Name = "chkAutoAlignSubPixel"
        Me.chkAutoAlignSubPixel.Size = New System.Drawing.Size(120, 16)
        Me.chkAutoAlignSubPixel.TabIndex = 8
        Me.chkAutoAlignSubPixel.Text = "Sub Pixel"
        Me.ToolTip.SetToolTip(Me.chkAutoAlignSubPixel, "Check to have match results use subpixel accuracy.")
        '
        'txtAutoAlignMinContrast
        '
        Me.txtAutoAlignMinContrast.Location = New System.Drawing.Point(8, 77)
        Me.txtAutoAlignMinContrast.Name = "txtAutoAlignMinContrast"
        Me.txtAutoAlignMinContrast.Size = New System.Drawing.Size(149, 20)
        Me.txtAutoAlignMinContrast.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.txtAutoAlignMinContrast, "The minimum amount of contrast expected in the shape features of the image. Contra" & _
        "st is defined as the difference between the maximum and minimum luminance of the" & _
        " color pixels.")
        '
        'txtAutoAlignScore
        '
        Me.txtAutoAlignScore.Location = New System.Drawing.Point(8, 35)
        Me.txtAutoAlignScore.Name = "txtAutoAlignScore"
        Me.txtAutoAlignScore.Size = New System.Drawing.Size(149, 20)
        Me.txtAutoAlignScore.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.txtAutoAlignScore, "The minimum score required for a matching image. A value of 1000 is a perfect mat" & _
        "ch and zero is no match.")
        '
        'Label90
        '
        Me.Label90.Location = New System.Drawing.Point(14, 58)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(112, 16)
        Me.Label90.TabIndex = 1
        Me.Label90.Text = "Minimum Contrast"
        '
        'Label89
        '
        Me.Label89.Location = New System.Drawing.Point(14, 16)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(104, 16)
        Me.Label89.TabIndex = 0
        Me.Label89.Text = "Score"
        '
        'txtXYTravel2
        '
        Me.txtXYTravel2.Location = New System.Drawing.Point(18, 66)
        Me.txtXYTravel2.Name = "txtXYTravel2"
        Me.txtXYTravel2.Size = New System.Drawing.Size(132, 20)
        Me.txtXYTravel2.TabIndex = 24
        Me.ToolTip.SetToolTip(Me.txtXYTravel2, "The second default XY travel for the Prober pane tabs")
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(18, 90)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(61, 16)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Z Travel"
        '
        'cboZTravel
        '
        Me.cboZTravel.Location = New System.Drawing.Point(18, 109)
        Me.cboZTravel.Name = "cboZTravel"
        Me.cboZTravel.Size = New System.Drawing.Size(132, 21)
        Me.cboZTravel.TabIndex = 23
        Me.ToolTip.SetToolTip(Me.cboZTravel, "The default Z travel for the prober")
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(18, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(61, 16)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "XY Travel"
        '
        'Label84
        '
        Me.Label84.Location = New System.Drawing.Point(128, 16)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(328, 16)
        Me.Label84.TabIndex = 18
        Me.Label84.Text = "Prober Settings"
        Me.Label84.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabImage
        '
        Me.tabImage.Controls.Add(Me.Label83)
        Me.tabImage.Controls.Add(Me.GroupBox15)
        Me.tabImage.Location = New System.Drawing.Point(4, 40)
        Me.tabImage.Name = "tabImage"
        Me.tabImage.Size = New System.Drawing.Size(717, 369)
        Me.tabImage.TabIndex = 7
        Me.tabImage.Text = "Image"
        Me.tabImage.UseVisualStyleBackColor = True
        '
        'Label83
        '
        Me.Label83.Location = New System.Drawing.Point(128, 16)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(328, 16)
        Me.Label83.TabIndex = 19
        Me.Label83.Text = "Default Image Settings"
        Me.Label83.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.txtImageFilePath)
        Me.GroupBox15.Controls.Add(Me.chkImageUpdateProberTab)
        Me.GroupBox15.Controls.Add(Me.chkImageUpdateSigTab)
        Me.GroupBox15.Controls.Add(Me.chkImageUpdateTreeTab)
        Me.GroupBox15.Location = New System.Drawing.Point(128, 40)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(312, 168)
        Me.GroupBox15.TabIndex = 0
        Me.GroupBox15.TabStop = False
        '
        'txtImageFilePath
        '
        Me.txtImageFilePath.Location = New System.Drawing.Point(88, 120)
        Me.txtImageFilePath.Name = "txtImageFilePath"
        Me.txtImageFilePath.Size = New System.Drawing.Size(152, 20)
        Me.txtImageFilePath.TabIndex = 3
        '
        'chkImageUpdateProberTab
        '
        Me.chkImageUpdateProberTab.Location = New System.Drawing.Point(88, 96)
        Me.chkImageUpdateProberTab.Name = "chkImageUpdateProberTab"
        Me.chkImageUpdateProberTab.Size = New System.Drawing.Size(136, 16)
        Me.chkImageUpdateProberTab.TabIndex = 2
        Me.chkImageUpdateProberTab.Text = "Update Prober Tab"
        Me.ToolTip.SetToolTip(Me.chkImageUpdateProberTab, "Moves the probe to the coordinates of the mouse click on the image")
        '
        'chkImageUpdateSigTab
        '
        Me.chkImageUpdateSigTab.Location = New System.Drawing.Point(88, 64)
        Me.chkImageUpdateSigTab.Name = "chkImageUpdateSigTab"
        Me.chkImageUpdateSigTab.Size = New System.Drawing.Size(136, 16)
        Me.chkImageUpdateSigTab.TabIndex = 1
        Me.chkImageUpdateSigTab.Text = "Update Signature Tab"
        Me.ToolTip.SetToolTip(Me.chkImageUpdateSigTab, "Select the signatures for the closest pin to the mouse click on the image")
        '
        'chkImageUpdateTreeTab
        '
        Me.chkImageUpdateTreeTab.Location = New System.Drawing.Point(88, 32)
        Me.chkImageUpdateTreeTab.Name = "chkImageUpdateTreeTab"
        Me.chkImageUpdateTreeTab.Size = New System.Drawing.Size(136, 16)
        Me.chkImageUpdateTreeTab.TabIndex = 0
        Me.chkImageUpdateTreeTab.Text = "Update Tree Tab"
        Me.ToolTip.SetToolTip(Me.chkImageUpdateTreeTab, "Select the pin record on the Tree pane for the closest pin to the mouse click on t" & _
        "he image")
        '
        'tabSequence
        '
        Me.tabSequence.Controls.Add(Me.TabControl3)
        Me.tabSequence.Controls.Add(Me.Label48)
        Me.tabSequence.Location = New System.Drawing.Point(4, 40)
        Me.tabSequence.Name = "tabSequence"
        Me.tabSequence.Size = New System.Drawing.Size(717, 369)
        Me.tabSequence.TabIndex = 11
        Me.tabSequence.Text = "Sequence"
        Me.tabSequence.UseVisualStyleBackColor = True
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.tpSequenceGeneral)
        Me.TabControl3.Controls.Add(Me.tpSequenceStimulus)
        Me.TabControl3.Controls.Add(Me.tpSequenceExternal1)
        Me.TabControl3.Controls.Add(Me.tpSequenceExternal2)
        Me.TabControl3.Controls.Add(Me.tpSequenceExternal3)
        Me.TabControl3.Controls.Add(Me.tpSequenceExternal4)
        Me.TabControl3.Location = New System.Drawing.Point(8, 24)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(701, 342)
        Me.TabControl3.TabIndex = 2
        '
        'tpSequenceGeneral
        '
        Me.tpSequenceGeneral.Controls.Add(Me.GroupBox9)
        Me.tpSequenceGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpSequenceGeneral.Name = "tpSequenceGeneral"
        Me.tpSequenceGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSequenceGeneral.Size = New System.Drawing.Size(693, 316)
        Me.tpSequenceGeneral.TabIndex = 0
        Me.tpSequenceGeneral.Text = "General"
        Me.tpSequenceGeneral.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.rtbSeqInstructions)
        Me.GroupBox9.Controls.Add(Me.recSeqInstructions)
        Me.GroupBox9.Controls.Add(Me.cmbSequenceSide)
        Me.GroupBox9.Controls.Add(Me.cmbSequenceType)
        Me.GroupBox9.Controls.Add(Me.Label98)
        Me.GroupBox9.Controls.Add(Me.Label97)
        Me.GroupBox9.Controls.Add(Me.chkSequenceTHPEnable)
        Me.GroupBox9.Controls.Add(Me.chkSequenceExternal4Enable)
        Me.GroupBox9.Controls.Add(Me.chkSequenceExternal3Enable)
        Me.GroupBox9.Controls.Add(Me.chkSequenceExternal2Enable)
        Me.GroupBox9.Controls.Add(Me.chkSequenceExternal1Enable)
        Me.GroupBox9.Controls.Add(Me.chkSequenceTrackerEnable)
        Me.GroupBox9.Controls.Add(Me.txtSortBandWidth)
        Me.GroupBox9.Controls.Add(Me.lblSortBandWidth)
        Me.GroupBox9.Controls.Add(Me.chkStoponFailedComponent)
        Me.GroupBox9.Controls.Add(Me.cmbAutoStoreLevel)
        Me.GroupBox9.Controls.Add(Me.Label27)
        Me.GroupBox9.Controls.Add(Me.cmbComparePriority)
        Me.GroupBox9.Controls.Add(Me.Label25)
        Me.GroupBox9.Controls.Add(Me.cmbSlot)
        Me.GroupBox9.Controls.Add(Me.Label24)
        Me.GroupBox9.Controls.Add(Me.Label23)
        Me.GroupBox9.Controls.Add(Me.chkZHomeBetweenComponent)
        Me.GroupBox9.Controls.Add(Me.chkShowInstructions)
        Me.GroupBox9.Controls.Add(Me.chkAutoStoreASCII)
        Me.GroupBox9.Controls.Add(Me.chkAutoStorePassed)
        Me.GroupBox9.Location = New System.Drawing.Point(6, 3)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(660, 304)
        Me.GroupBox9.TabIndex = 0
        Me.GroupBox9.TabStop = False
        '
        'rtbSeqInstructions
        '
        Me.rtbSeqInstructions.Location = New System.Drawing.Point(23, 163)
        Me.rtbSeqInstructions.Name = "rtbSeqInstructions"
        Me.rtbSeqInstructions.Size = New System.Drawing.Size(621, 135)
        Me.rtbSeqInstructions.TabIndex = 28
        Me.rtbSeqInstructions.Text = ""
        '
        'recSeqInstructions
        '
        Me.recSeqInstructions.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Draft
        Me.recSeqInstructions.Location = New System.Drawing.Point(24, 163)
        Me.recSeqInstructions.Name = "recSeqInstructions"
        Me.recSeqInstructions.Size = New System.Drawing.Size(620, 128)
        Me.recSeqInstructions.TabIndex = 27
        '
        'cmbSequenceSide
        '
        Me.cmbSequenceSide.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSequenceSide.FormattingEnabled = True
        Me.cmbSequenceSide.Location = New System.Drawing.Point(20, 72)
        Me.cmbSequenceSide.Name = "cmbSequenceSide"
        Me.cmbSequenceSide.Size = New System.Drawing.Size(121, 21)
        Me.cmbSequenceSide.TabIndex = 26
        Me.ToolTip.SetToolTip(Me.cmbSequenceSide, "Select the side of the board to test")
        '
        'cmbSequenceType
        '
        Me.cmbSequenceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSequenceType.FormattingEnabled = True
        Me.cmbSequenceType.Location = New System.Drawing.Point(20, 32)
        Me.cmbSequenceType.Name = "cmbSequenceType"
        Me.cmbSequenceType.Size = New System.Drawing.Size(121, 21)
        Me.cmbSequenceType.TabIndex = 25
        Me.ToolTip.SetToolTip(Me.cmbSequenceType, "Select the type of components for the sequence")
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.Location = New System.Drawing.Point(20, 56)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(28, 13)
        Me.Label98.TabIndex = 24
        Me.Label98.Text = "Side"
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.Location = New System.Drawing.Point(17, 16)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(31, 13)
        Me.Label97.TabIndex = 23
        Me.Label97.Text = "Type"
        '
        'chkSequenceTHPEnable
        '
        Me.chkSequenceTHPEnable.AutoSize = True
        Me.chkSequenceTHPEnable.Location = New System.Drawing.Point(500, 131)
        Me.chkSequenceTHPEnable.Name = "chkSequenceTHPEnable"
        Me.chkSequenceTHPEnable.Size = New System.Drawing.Size(144, 17)
        Me.chkSequenceTHPEnable.TabIndex = 22
        Me.chkSequenceTHPEnable.Text = "Enable Access DH, DH2"
        Me.ToolTip.SetToolTip(Me.chkSequenceTHPEnable, "Enable the Two Headed Prober as the tester for the Sequence")
        Me.chkSequenceTHPEnable.UseVisualStyleBackColor = True
        Me.chkSequenceTHPEnable.Visible = False
        '
        'chkSequenceExternal4Enable
        '
        Me.chkSequenceExternal4Enable.AutoSize = True
        Me.chkSequenceExternal4Enable.Location = New System.Drawing.Point(500, 108)
        Me.chkSequenceExternal4Enable.Name = "chkSequenceExternal4Enable"
        Me.chkSequenceExternal4Enable.Size = New System.Drawing.Size(106, 17)
        Me.chkSequenceExternal4Enable.TabIndex = 21
        Me.chkSequenceExternal4Enable.Text = "Enable External4"
        Me.ToolTip.SetToolTip(Me.chkSequenceExternal4Enable, "Enable the device as the tester for the Sequence")
        Me.chkSequenceExternal4Enable.UseVisualStyleBackColor = True
        Me.chkSequenceExternal4Enable.Visible = False
        '
        'chkSequenceExternal3Enable
        '
        Me.chkSequenceExternal3Enable.AutoSize = True
        Me.chkSequenceExternal3Enable.Location = New System.Drawing.Point(500, 86)
        Me.chkSequenceExternal3Enable.Name = "chkSequenceExternal3Enable"
        Me.chkSequenceExternal3Enable.Size = New System.Drawing.Size(106, 17)
        Me.chkSequenceExternal3Enable.TabIndex = 20
        Me.chkSequenceExternal3Enable.Text = "Enable External3"
        Me.ToolTip.SetToolTip(Me.chkSequenceExternal3Enable, "Enable the device as the tester for the Sequence")
        Me.chkSequenceExternal3Enable.UseVisualStyleBackColor = True
        Me.chkSequenceExternal3Enable.Visible = False
        '
        'chkSequenceExternal2Enable
        '
        Me.chkSequenceExternal2Enable.AutoSize = True
        Me.chkSequenceExternal2Enable.Location = New System.Drawing.Point(500, 64)
        Me.chkSequenceExternal2Enable.Name = "chkSequenceExternal2Enable"
        Me.chkSequenceExternal2Enable.Size = New System.Drawing.Size(106, 17)
        Me.chkSequenceExternal2Enable.TabIndex = 19
        Me.chkSequenceExternal2Enable.Text = "Enable External2"
        Me.ToolTip.SetToolTip(Me.chkSequenceExternal2Enable, "Enable the device as the tester for the Sequence")
        Me.chkSequenceExternal2Enable.UseVisualStyleBackColor = True
        Me.chkSequenceExternal2Enable.Visible = False
        '
        'chkSequenceExternal1Enable
        '
        Me.chkSequenceExternal1Enable.AutoSize = True
        Me.chkSequenceExternal1Enable.Location = New System.Drawing.Point(500, 42)
        Me.chkSequenceExternal1Enable.Name = "chkSequenceExternal1Enable"
        Me.chkSequenceExternal1Enable.Size = New System.Drawing.Size(106, 17)
        Me.chkSequenceExternal1Enable.TabIndex = 18
        Me.chkSequenceExternal1Enable.Text = "Enable External1"
        Me.ToolTip.SetToolTip(Me.chkSequenceExternal1Enable, "Enable the device as the tester for the Sequence")
        Me.chkSequenceExternal1Enable.UseVisualStyleBackColor = True
        Me.chkSequenceExternal1Enable.Visible = False
        '
        'chkSequenceTrackerEnable
        '
        Me.chkSequenceTrackerEnable.AutoSize = True
        Me.chkSequenceTrackerEnable.Location = New System.Drawing.Point(500, 20)
        Me.chkSequenceTrackerEnable.Name = "chkSequenceTrackerEnable"
        Me.chkSequenceTrackerEnable.Size = New System.Drawing.Size(99, 17)
        Me.chkSequenceTrackerEnable.TabIndex = 17
        Me.chkSequenceTrackerEnable.Text = "Enable Tracker"
        Me.ToolTip.SetToolTip(Me.chkSequenceTrackerEnable, "Enable the Tracker as the tester for the Sequence")
        Me.chkSequenceTrackerEnable.UseVisualStyleBackColor = True
        Me.chkSequenceTrackerEnable.Visible = False
        '
        'txtSortBandWidth
        '
        Me.txtSortBandWidth.Location = New System.Drawing.Point(178, 113)
        Me.txtSortBandWidth.Name = "txtSortBandWidth"
        Me.txtSortBandWidth.Size = New System.Drawing.Size(120, 20)
        Me.txtSortBandWidth.TabIndex = 16
        Me.ToolTip.SetToolTip(Me.txtSortBandWidth, "This is not a sequence default, it is the width of bands used in the Component/Ne" & _
        "t Order Number ""Set By Location"" feature")
        Me.txtSortBandWidth.Visible = False
        '
        'lblSortBandWidth
        '
        Me.lblSortBandWidth.Location = New System.Drawing.Point(179, 96)
        Me.lblSortBandWidth.Name = "lblSortBandWidth"
        Me.lblSortBandWidth.Size = New System.Drawing.Size(120, 16)
        Me.lblSortBandWidth.TabIndex = 15
        Me.lblSortBandWidth.Text = "Sort Band Width"
        Me.lblSortBandWidth.Visible = False
        '
        'chkStoponFailedComponent
        '
        Me.chkStoponFailedComponent.Location = New System.Drawing.Point(331, 108)
        Me.chkStoponFailedComponent.Name = "chkStoponFailedComponent"
        Me.chkStoponFailedComponent.Size = New System.Drawing.Size(160, 16)
        Me.chkStoponFailedComponent.TabIndex = 6
        Me.chkStoponFailedComponent.Text = "Stop on Failed Component"
        Me.ToolTip.SetToolTip(Me.chkStoponFailedComponent, "Checked to stop sequence scan on component failure, unchecked not to stop sequenc" & _
        "e scan")
        '
        'cmbAutoStoreLevel
        '
        Me.cmbAutoStoreLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAutoStoreLevel.Location = New System.Drawing.Point(179, 72)
        Me.cmbAutoStoreLevel.Name = "cmbAutoStoreLevel"
        Me.cmbAutoStoreLevel.Size = New System.Drawing.Size(121, 21)
        Me.cmbAutoStoreLevel.TabIndex = 9
        Me.ToolTip.SetToolTip(Me.cmbAutoStoreLevel, "Sets the level of detail included in the ASCII Troublesheet file.")
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(179, 56)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(108, 16)
        Me.Label27.TabIndex = 14
        Me.Label27.Text = "Auto Store Level"
        '
        'cmbComparePriority
        '
        Me.cmbComparePriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbComparePriority.Location = New System.Drawing.Point(22, 112)
        Me.cmbComparePriority.Name = "cmbComparePriority"
        Me.cmbComparePriority.Size = New System.Drawing.Size(121, 21)
        Me.cmbComparePriority.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.cmbComparePriority, resources.GetString("cmbComparePriority.ToolTip"))
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(20, 96)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(100, 16)
        Me.Label25.TabIndex = 10
        Me.Label25.Text = "Compare Priority"
        '
        'cmbSlot
        '
        Me.cmbSlot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSlot.Location = New System.Drawing.Point(178, 32)
        Me.cmbSlot.Name = "cmbSlot"
        Me.cmbSlot.Size = New System.Drawing.Size(121, 21)
        Me.cmbSlot.TabIndex = 8
        Me.ToolTip.SetToolTip(Me.cmbSlot, "The top, middle, bottom or base slot of the prober where the board is placed")
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(176, 16)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(100, 16)
        Me.Label24.TabIndex = 8
        Me.Label24.Text = "Slot"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(20, 144)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(152, 16)
        Me.Label23.TabIndex = 6
        Me.Label23.Text = "Instructions"
        '
        'chkZHomeBetweenComponent
        '
        Me.chkZHomeBetweenComponent.Location = New System.Drawing.Point(331, 20)
        Me.chkZHomeBetweenComponent.Name = "chkZHomeBetweenComponent"
        Me.chkZHomeBetweenComponent.Size = New System.Drawing.Size(176, 16)
        Me.chkZHomeBetweenComponent.TabIndex = 2
        Me.chkZHomeBetweenComponent.Text = "Z Home Between Component"
        Me.ToolTip.SetToolTip(Me.chkZHomeBetweenComponent, "Checked for the probe to go to z home between components, unchecked for the probe" & _
        " to go to the z up position between components")
        '
        'chkShowInstructions
        '
        Me.chkShowInstructions.Location = New System.Drawing.Point(331, 42)
        Me.chkShowInstructions.Name = "chkShowInstructions"
        Me.chkShowInstructions.Size = New System.Drawing.Size(152, 16)
        Me.chkShowInstructions.TabIndex = 3
        Me.chkShowInstructions.Text = "Show Instructions"
        Me.ToolTip.SetToolTip(Me.chkShowInstructions, "Checked to display sequence instructions when the sequence is scanned, unchecked " & _
        "not to display instructions")
        '
        'chkAutoStoreASCII
        '
        Me.chkAutoStoreASCII.Location = New System.Drawing.Point(331, 64)
        Me.chkAutoStoreASCII.Name = "chkAutoStoreASCII"
        Me.chkAutoStoreASCII.Size = New System.Drawing.Size(152, 16)
        Me.chkAutoStoreASCII.TabIndex = 4
        Me.chkAutoStoreASCII.Text = "Auto Store ASCII"
        Me.ToolTip.SetToolTip(Me.chkAutoStoreASCII, "Checked to add lines to the ASCII Troublesheet file every time a component is sca" & _
        "nned, unchecked not to add")
        '
        'chkAutoStorePassed
        '
        Me.chkAutoStorePassed.Location = New System.Drawing.Point(331, 86)
        Me.chkAutoStorePassed.Name = "chkAutoStorePassed"
        Me.chkAutoStorePassed.Size = New System.Drawing.Size(152, 16)
        Me.chkAutoStorePassed.TabIndex = 5
        Me.chkAutoStorePassed.Text = "Auto Store Passed"
        Me.ToolTip.SetToolTip(Me.chkAutoStorePassed, "Checked to store passed scan information, unchecked not to store passed scan info" & _
        "rmation to the ASCII Troublesheet file")
        '
        'tpSequenceStimulus
        '
        Me.tpSequenceStimulus.Controls.Add(Me.recStimulusInstructions2)
        Me.tpSequenceStimulus.Controls.Add(Me.recStimulusInstructions3)
        Me.tpSequenceStimulus.Controls.Add(Me.recStimulusInstructions4)
        Me.tpSequenceStimulus.Controls.Add(Me.recStimulusInstructions5)
        Me.tpSequenceStimulus.Controls.Add(Me.recStimulusInstructions6)
        Me.tpSequenceStimulus.Controls.Add(Me.recStimulusInstructions7)
        Me.tpSequenceStimulus.Controls.Add(Me.recStimulusInstructions8)
        Me.tpSequenceStimulus.Controls.Add(Me.recStimulusInstructions1)
        Me.tpSequenceStimulus.Controls.Add(Me.rtbStimulusInstructions2)
        Me.tpSequenceStimulus.Controls.Add(Me.rtbStimulusInstructions3)
        Me.tpSequenceStimulus.Controls.Add(Me.rtbStimulusInstructions4)
        Me.tpSequenceStimulus.Controls.Add(Me.rtbStimulusInstructions5)
        Me.tpSequenceStimulus.Controls.Add(Me.rtbStimulusInstructions6)
        Me.tpSequenceStimulus.Controls.Add(Me.rtbStimulusInstructions7)
        Me.tpSequenceStimulus.Controls.Add(Me.rtbStimulusInstructions8)
        Me.tpSequenceStimulus.Controls.Add(Me.rtbStimulusInstructions1)
        Me.tpSequenceStimulus.Controls.Add(Me.Label96)
        Me.tpSequenceStimulus.Controls.Add(Me.Label95)
        Me.tpSequenceStimulus.Controls.Add(Me.btnStimulusApplication)
        Me.tpSequenceStimulus.Controls.Add(Me.btnStimulusInstructions2)
        Me.tpSequenceStimulus.Controls.Add(Me.btnStimulusInstructions3)
        Me.tpSequenceStimulus.Controls.Add(Me.btnStimulusInstructions4)
        Me.tpSequenceStimulus.Controls.Add(Me.btnStimulusInstructions5)
        Me.tpSequenceStimulus.Controls.Add(Me.btnStimulusInstructions6)
        Me.tpSequenceStimulus.Controls.Add(Me.btnStimulusInstructions7)
        Me.tpSequenceStimulus.Controls.Add(Me.btnStimulusInstructions8)
        Me.tpSequenceStimulus.Controls.Add(Me.btnStimulusInstructions1)
        Me.tpSequenceStimulus.Controls.Add(Me.btnStimulusBrowse8)
        Me.tpSequenceStimulus.Controls.Add(Me.txtStimulusPath8)
        Me.tpSequenceStimulus.Controls.Add(Me.txtStimulusName8)
        Me.tpSequenceStimulus.Controls.Add(Me.btnStimulusBrowse7)
        Me.tpSequenceStimulus.Controls.Add(Me.txtStimulusPath7)
        Me.tpSequenceStimulus.Controls.Add(Me.txtStimulusName7)
        Me.tpSequenceStimulus.Controls.Add(Me.btnStimulusBrowse6)
        Me.tpSequenceStimulus.Controls.Add(Me.txtStimulusPath6)
        Me.tpSequenceStimulus.Controls.Add(Me.txtStimulusName6)
        Me.tpSequenceStimulus.Controls.Add(Me.btnStimulusBrowse5)
        Me.tpSequenceStimulus.Controls.Add(Me.txtStimulusPath5)
        Me.tpSequenceStimulus.Controls.Add(Me.txtStimulusName5)
        Me.tpSequenceStimulus.Controls.Add(Me.btnStimulusBrowse4)
        Me.tpSequenceStimulus.Controls.Add(Me.txtStimulusPath4)
        Me.tpSequenceStimulus.Controls.Add(Me.txtStimulusName4)
        Me.tpSequenceStimulus.Controls.Add(Me.btnStimulusBrowse3)
        Me.tpSequenceStimulus.Controls.Add(Me.txtStimulusPath3)
        Me.tpSequenceStimulus.Controls.Add(Me.txtStimulusName3)
        Me.tpSequenceStimulus.Controls.Add(Me.btnStimulusBrowse2)
        Me.tpSequenceStimulus.Controls.Add(Me.txtStimulusPath2)
        Me.tpSequenceStimulus.Controls.Add(Me.txtStimulusName2)
        Me.tpSequenceStimulus.Controls.Add(Me.btnStimulusBrowse1)
        Me.tpSequenceStimulus.Controls.Add(Me.txtStimulusPath1)
        Me.tpSequenceStimulus.Controls.Add(Me.txtStimulusName1)
        Me.tpSequenceStimulus.Location = New System.Drawing.Point(4, 22)
        Me.tpSequenceStimulus.Name = "tpSequenceStimulus"
        Me.tpSequenceStimulus.Size = New System.Drawing.Size(693, 316)
        Me.tpSequenceStimulus.TabIndex = 5
        Me.tpSequenceStimulus.Text = "Stimulus"
        Me.tpSequenceStimulus.UseVisualStyleBackColor = True
        '
        'recStimulusInstructions2
        '
        Me.recStimulusInstructions2.Location = New System.Drawing.Point(568, 72)
        Me.recStimulusInstructions2.Name = "recStimulusInstructions2"
        Me.recStimulusInstructions2.Size = New System.Drawing.Size(20, 20)
        Me.recStimulusInstructions2.TabIndex = 99
        Me.recStimulusInstructions2.Visible = False
        '
        'recStimulusInstructions3
        '
        Me.recStimulusInstructions3.Location = New System.Drawing.Point(568, 100)
        Me.recStimulusInstructions3.Name = "recStimulusInstructions3"
        Me.recStimulusInstructions3.Size = New System.Drawing.Size(20, 20)
        Me.recStimulusInstructions3.TabIndex = 98
        Me.recStimulusInstructions3.Visible = False
        '
        'recStimulusInstructions4
        '
        Me.recStimulusInstructions4.Location = New System.Drawing.Point(568, 126)
        Me.recStimulusInstructions4.Name = "recStimulusInstructions4"
        Me.recStimulusInstructions4.Size = New System.Drawing.Size(20, 20)
        Me.recStimulusInstructions4.TabIndex = 97
        Me.recStimulusInstructions4.Visible = False
        '
        'recStimulusInstructions5
        '
        Me.recStimulusInstructions5.Location = New System.Drawing.Point(568, 153)
        Me.recStimulusInstructions5.Name = "recStimulusInstructions5"
        Me.recStimulusInstructions5.Size = New System.Drawing.Size(20, 20)
        Me.recStimulusInstructions5.TabIndex = 96
        Me.recStimulusInstructions5.Visible = False
        '
        'recStimulusInstructions6
        '
        Me.recStimulusInstructions6.Location = New System.Drawing.Point(568, 178)
        Me.recStimulusInstructions6.Name = "recStimulusInstructions6"
        Me.recStimulusInstructions6.Size = New System.Drawing.Size(20, 20)
        Me.recStimulusInstructions6.TabIndex = 95
        Me.recStimulusInstructions6.Visible = False
        '
        'recStimulusInstructions7
        '
        Me.recStimulusInstructions7.Location = New System.Drawing.Point(568, 205)
        Me.recStimulusInstructions7.Name = "recStimulusInstructions7"
        Me.recStimulusInstructions7.Size = New System.Drawing.Size(20, 20)
        Me.recStimulusInstructions7.TabIndex = 94
        Me.recStimulusInstructions7.Visible = False
        '
        'recStimulusInstructions8
        '
        Me.recStimulusInstructions8.Location = New System.Drawing.Point(568, 231)
        Me.recStimulusInstructions8.Name = "recStimulusInstructions8"
        Me.recStimulusInstructions8.Size = New System.Drawing.Size(20, 20)
        Me.recStimulusInstructions8.TabIndex = 93
        Me.recStimulusInstructions8.Visible = False
        '
        'recStimulusInstructions1
        '
        Me.recStimulusInstructions1.Location = New System.Drawing.Point(568, 46)
        Me.recStimulusInstructions1.Name = "recStimulusInstructions1"
        Me.recStimulusInstructions1.Size = New System.Drawing.Size(20, 20)
        Me.recStimulusInstructions1.TabIndex = 92
        Me.recStimulusInstructions1.Visible = False
        '
        'rtbStimulusInstructions2
        '
        Me.rtbStimulusInstructions2.Location = New System.Drawing.Point(440, 72)
        Me.rtbStimulusInstructions2.Name = "rtbStimulusInstructions2"
        Me.rtbStimulusInstructions2.Size = New System.Drawing.Size(19, 20)
        Me.rtbStimulusInstructions2.TabIndex = 91
        Me.rtbStimulusInstructions2.Text = ""
        Me.rtbStimulusInstructions2.Visible = False
        '
        'rtbStimulusInstructions3
        '
        Me.rtbStimulusInstructions3.Location = New System.Drawing.Point(440, 100)
        Me.rtbStimulusInstructions3.Name = "rtbStimulusInstructions3"
        Me.rtbStimulusInstructions3.Size = New System.Drawing.Size(19, 20)
        Me.rtbStimulusInstructions3.TabIndex = 90
        Me.rtbStimulusInstructions3.Text = ""
        Me.rtbStimulusInstructions3.Visible = False
        '
        'rtbStimulusInstructions4
        '
        Me.rtbStimulusInstructions4.Location = New System.Drawing.Point(440, 126)
        Me.rtbStimulusInstructions4.Name = "rtbStimulusInstructions4"
        Me.rtbStimulusInstructions4.Size = New System.Drawing.Size(19, 20)
        Me.rtbStimulusInstructions4.TabIndex = 89
        Me.rtbStimulusInstructions4.Text = ""
        Me.rtbStimulusInstructions4.Visible = False
        '
        'rtbStimulusInstructions5
        '
        Me.rtbStimulusInstructions5.Location = New System.Drawing.Point(440, 152)
        Me.rtbStimulusInstructions5.Name = "rtbStimulusInstructions5"
        Me.rtbStimulusInstructions5.Size = New System.Drawing.Size(19, 20)
        Me.rtbStimulusInstructions5.TabIndex = 88
        Me.rtbStimulusInstructions5.Text = ""
        Me.rtbStimulusInstructions5.Visible = False
        '
        'rtbStimulusInstructions6
        '
        Me.rtbStimulusInstructions6.Location = New System.Drawing.Point(440, 178)
        Me.rtbStimulusInstructions6.Name = "rtbStimulusInstructions6"
        Me.rtbStimulusInstructions6.Size = New System.Drawing.Size(19, 20)
        Me.rtbStimulusInstructions6.TabIndex = 87
        Me.rtbStimulusInstructions6.Text = ""
        Me.rtbStimulusInstructions6.Visible = False
        '
        'rtbStimulusInstructions7
        '
        Me.rtbStimulusInstructions7.Location = New System.Drawing.Point(440, 204)
        Me.rtbStimulusInstructions7.Name = "rtbStimulusInstructions7"
        Me.rtbStimulusInstructions7.Size = New System.Drawing.Size(19, 20)
        Me.rtbStimulusInstructions7.TabIndex = 86
        Me.rtbStimulusInstructions7.Text = ""
        Me.rtbStimulusInstructions7.Visible = False
        '
        'rtbStimulusInstructions8
        '
        Me.rtbStimulusInstructions8.Location = New System.Drawing.Point(440, 230)
        Me.rtbStimulusInstructions8.Name = "rtbStimulusInstructions8"
        Me.rtbStimulusInstructions8.Size = New System.Drawing.Size(19, 20)
        Me.rtbStimulusInstructions8.TabIndex = 85
        Me.rtbStimulusInstructions8.Text = ""
        Me.rtbStimulusInstructions8.Visible = False
        '
        'rtbStimulusInstructions1
        '
        Me.rtbStimulusInstructions1.Location = New System.Drawing.Point(440, 48)
        Me.rtbStimulusInstructions1.Name = "rtbStimulusInstructions1"
    End Sub

End Class
