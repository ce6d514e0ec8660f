Partial Class FormOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart11()
        Me.chkHardwareAccuracyErrors.Location = New System.Drawing.Point(183, 194)
        Me.chkHardwareAccuracyErrors.Name = "chkHardwareAccuracyErrors"
        Me.chkHardwareAccuracyErrors.Size = New System.Drawing.Size(101, 17)
        Me.chkHardwareAccuracyErrors.TabIndex = 29
        Me.chkHardwareAccuracyErrors.Text = "Accuracy Errors"
        Me.ToolTip.SetToolTip(Me.chkHardwareAccuracyErrors, "Display an error if the corrections steps are not able to position within the acc" & _
        "uracy setting")
        Me.chkHardwareAccuracyErrors.UseVisualStyleBackColor = True
        '
        'chkHardwareGreyCamera
        '
        Me.chkHardwareGreyCamera.AutoSize = True
        Me.chkHardwareGreyCamera.Location = New System.Drawing.Point(12, 194)
        Me.chkHardwareGreyCamera.Name = "chkHardwareGreyCamera"
        Me.chkHardwareGreyCamera.Size = New System.Drawing.Size(165, 17)
        Me.chkHardwareGreyCamera.TabIndex = 28
        Me.chkHardwareGreyCamera.Text = "Access (2) USB Grey Camera"
        Me.ToolTip.SetToolTip(Me.chkHardwareGreyCamera, "Check if using Access USB or Access 2 USB and main camera is grey.")
        Me.chkHardwareGreyCamera.UseVisualStyleBackColor = True
        '
        'btnFindProber
        '
        Me.btnFindProber.Location = New System.Drawing.Point(147, 72)
        Me.btnFindProber.Name = "btnFindProber"
        Me.btnFindProber.Size = New System.Drawing.Size(75, 23)
        Me.btnFindProber.TabIndex = 27
        Me.btnFindProber.Text = "&Find"
        Me.ToolTip.SetToolTip(Me.btnFindProber, "Selects the serial port that the prober is connected to.")
        Me.btnFindProber.UseVisualStyleBackColor = True
        '
        'txtZAccuracy
        '
        Me.txtZAccuracy.Location = New System.Drawing.Point(339, 238)
        Me.txtZAccuracy.Name = "txtZAccuracy"
        Me.txtZAccuracy.Size = New System.Drawing.Size(108, 20)
        Me.txtZAccuracy.TabIndex = 26
        Me.ToolTip.SetToolTip(Me.txtZAccuracy, "The distance in microns of error allowed when corrections steps are used to adjus" & _
        "t the Z Position")
        '
        'txtXYAccuracy
        '
        Me.txtXYAccuracy.Location = New System.Drawing.Point(339, 72)
        Me.txtXYAccuracy.Name = "txtXYAccuracy"
        Me.txtXYAccuracy.Size = New System.Drawing.Size(108, 20)
        Me.txtXYAccuracy.TabIndex = 25
        Me.ToolTip.SetToolTip(Me.txtXYAccuracy, "The distance in microns of error allowed when corrections steps are used to adjus" & _
        "t the XY Position")
        '
        'lblZAccuracy
        '
        Me.lblZAccuracy.AutoSize = True
        Me.lblZAccuracy.Location = New System.Drawing.Point(339, 222)
        Me.lblZAccuracy.Name = "lblZAccuracy"
        Me.lblZAccuracy.Size = New System.Drawing.Size(108, 13)
        Me.lblZAccuracy.TabIndex = 24
        Me.lblZAccuracy.Text = "Z Accuracy (Microns)"
        '
        'Label109
        '
        Me.Label109.AutoSize = True
        Me.Label109.Location = New System.Drawing.Point(339, 56)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(115, 13)
        Me.Label109.TabIndex = 23
        Me.Label109.Text = "XY Accuracy (Microns)"
        '
        'lblZStepsPerSecond
        '
        Me.lblZStepsPerSecond.Location = New System.Drawing.Point(339, 136)
        Me.lblZStepsPerSecond.Name = "lblZStepsPerSecond"
        Me.lblZStepsPerSecond.Size = New System.Drawing.Size(108, 16)
        Me.lblZStepsPerSecond.TabIndex = 22
        Me.lblZStepsPerSecond.Text = "Z Steps Per Second"
        '
        'cboZStepsPerSecond
        '
        Me.cboZStepsPerSecond.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboZStepsPerSecond.Enabled = False
        Me.cboZStepsPerSecond.Items.AddRange(New Object() {"32000", "16000", "8000", "4000"})
        Me.cboZStepsPerSecond.Location = New System.Drawing.Point(339, 155)
        Me.cboZStepsPerSecond.Name = "cboZStepsPerSecond"
        Me.cboZStepsPerSecond.Size = New System.Drawing.Size(108, 21)
        Me.cboZStepsPerSecond.TabIndex = 21
        Me.ToolTip.SetToolTip(Me.cboZStepsPerSecond, "the number of correction steps for the Access Prober")
        '
        'lblXYStepsPerSecond
        '
        Me.lblXYStepsPerSecond.Location = New System.Drawing.Point(339, 96)
        Me.lblXYStepsPerSecond.Name = "lblXYStepsPerSecond"
        Me.lblXYStepsPerSecond.Size = New System.Drawing.Size(115, 16)
        Me.lblXYStepsPerSecond.TabIndex = 20
        Me.lblXYStepsPerSecond.Text = "XY Steps Per Second"
        '
        'cboXYStepsPerSecond
        '
        Me.cboXYStepsPerSecond.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboXYStepsPerSecond.Enabled = False
        Me.cboXYStepsPerSecond.Items.AddRange(New Object() {"3000", "2000", "1000"})
        Me.cboXYStepsPerSecond.Location = New System.Drawing.Point(339, 112)
        Me.cboXYStepsPerSecond.Name = "cboXYStepsPerSecond"
        Me.cboXYStepsPerSecond.Size = New System.Drawing.Size(108, 21)
        Me.cboXYStepsPerSecond.TabIndex = 19
        Me.ToolTip.SetToolTip(Me.cboXYStepsPerSecond, "the number of correction steps for the Access Prober")
        '
        'gbZ2
        '
        Me.gbZ2.Controls.Add(Me.chkZ2Enabled)
        Me.gbZ2.Location = New System.Drawing.Point(141, 143)
        Me.gbZ2.Name = "gbZ2"
        Me.gbZ2.Size = New System.Drawing.Size(111, 45)
        Me.gbZ2.TabIndex = 18
        Me.gbZ2.TabStop = False
        Me.gbZ2.Text = "Z2"
        '
        'chkZ2Enabled
        '
        Me.chkZ2Enabled.AutoSize = True
        Me.chkZ2Enabled.Location = New System.Drawing.Point(6, 19)
        Me.chkZ2Enabled.Name = "chkZ2Enabled"
        Me.chkZ2Enabled.Size = New System.Drawing.Size(65, 17)
        Me.chkZ2Enabled.TabIndex = 15
        Me.chkZ2Enabled.Text = "Enabled"
        Me.chkZ2Enabled.UseVisualStyleBackColor = True
        '
        'gbZ1
        '
        Me.gbZ1.Controls.Add(Me.chkZ1Enabled)
        Me.gbZ1.Location = New System.Drawing.Point(6, 143)
        Me.gbZ1.Name = "gbZ1"
        Me.gbZ1.Size = New System.Drawing.Size(111, 45)
        Me.gbZ1.TabIndex = 17
        Me.gbZ1.TabStop = False
        Me.gbZ1.Text = "Z1"
        '
        'chkZ1Enabled
        '
        Me.chkZ1Enabled.AutoSize = True
        Me.chkZ1Enabled.Location = New System.Drawing.Point(6, 19)
        Me.chkZ1Enabled.Name = "chkZ1Enabled"
        Me.chkZ1Enabled.Size = New System.Drawing.Size(65, 17)
        Me.chkZ1Enabled.TabIndex = 14
        Me.chkZ1Enabled.Text = "Enabled"
        Me.chkZ1Enabled.UseVisualStyleBackColor = True
        '
        'lblZCorrectionSteps
        '
        Me.lblZCorrectionSteps.Location = New System.Drawing.Point(339, 179)
        Me.lblZCorrectionSteps.Name = "lblZCorrectionSteps"
        Me.lblZCorrectionSteps.Size = New System.Drawing.Size(108, 16)
        Me.lblZCorrectionSteps.TabIndex = 16
        Me.lblZCorrectionSteps.Text = "Z Correction Steps"
        '
        'cboZCorrectionSteps
        '
        Me.cboZCorrectionSteps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboZCorrectionSteps.Enabled = False
        Me.cboZCorrectionSteps.Location = New System.Drawing.Point(339, 198)
        Me.cboZCorrectionSteps.Name = "cboZCorrectionSteps"
        Me.cboZCorrectionSteps.Size = New System.Drawing.Size(108, 21)
        Me.cboZCorrectionSteps.TabIndex = 15
        Me.ToolTip.SetToolTip(Me.cboZCorrectionSteps, "the number of correction steps for the Access Prober")
        '
        'btnConnectProber
        '
        Me.btnConnectProber.Enabled = False
        Me.btnConnectProber.Location = New System.Drawing.Point(6, 278)
        Me.btnConnectProber.Name = "btnConnectProber"
        Me.btnConnectProber.Size = New System.Drawing.Size(75, 23)
        Me.btnConnectProber.TabIndex = 6
        Me.btnConnectProber.Text = "&Connect"
        '
        'cboFrameGrabber
        '
        Me.cboFrameGrabber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrameGrabber.Location = New System.Drawing.Point(6, 112)
        Me.cboFrameGrabber.Name = "cboFrameGrabber"
        Me.cboFrameGrabber.Size = New System.Drawing.Size(137, 21)
        Me.cboFrameGrabber.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.cboFrameGrabber, "Select the hardware used to capture images")
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(6, 96)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(100, 16)
        Me.Label16.TabIndex = 9
        Me.Label16.Text = "Frame Grabber"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(6, 13)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 16)
        Me.Label17.TabIndex = 10
        Me.Label17.Text = "Prober"
        '
        'cboProber
        '
        Me.cboProber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProber.Location = New System.Drawing.Point(6, 29)
        Me.cboProber.Name = "cboProber"
        Me.cboProber.Size = New System.Drawing.Size(246, 21)
        Me.cboProber.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.cboProber, "Select the hardware used to position the probes")
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(339, 13)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(108, 16)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "XY Correction Steps"
        '
        'cboCorrectionSteps
        '
        Me.cboCorrectionSteps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCorrectionSteps.Enabled = False
        Me.cboCorrectionSteps.Location = New System.Drawing.Point(339, 29)
        Me.cboCorrectionSteps.Name = "cboCorrectionSteps"
        Me.cboCorrectionSteps.Size = New System.Drawing.Size(108, 21)
        Me.cboCorrectionSteps.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.cboCorrectionSteps, "the number of correction steps for the Access Prober")
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(6, 56)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 16)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Prober Serial Port"
        '
        'cboSerialPort
        '
        Me.cboSerialPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSerialPort.Location = New System.Drawing.Point(6, 72)
        Me.cboSerialPort.Name = "cboSerialPort"
        Me.cboSerialPort.Size = New System.Drawing.Size(132, 21)
        Me.cboSerialPort.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.cboSerialPort, "Select the serial port to communicate with the prober")
        '
        'tabTest
        '
        Me.tabTest.Controls.Add(Me.Label87)
        Me.tabTest.Controls.Add(Me.GroupBox20)
        Me.tabTest.Location = New System.Drawing.Point(4, 40)
        Me.tabTest.Name = "tabTest"
        Me.tabTest.Size = New System.Drawing.Size(717, 369)
        Me.tabTest.TabIndex = 13
        Me.tabTest.Text = "Test"
        Me.tabTest.UseVisualStyleBackColor = True
        '
        'Label87
        '
        Me.Label87.Location = New System.Drawing.Point(184, 16)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(208, 16)
        Me.Label87.TabIndex = 18
        Me.Label87.Text = "Tester Pane Settings"
        Me.Label87.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.chkShowImagePane)
        Me.GroupBox20.Controls.Add(Me.cboDetailLevel)
        Me.GroupBox20.Controls.Add(Me.Label93)
        Me.GroupBox20.Controls.Add(Me.chkAutoPDF)
        Me.GroupBox20.Controls.Add(Me.chkAutoPrint)
        Me.GroupBox20.Controls.Add(Me.chkSequence)
        Me.GroupBox20.Controls.Add(Me.chkFileOpen)
        Me.GroupBox20.Controls.Add(Me.chkShowSigPane)
        Me.GroupBox20.Location = New System.Drawing.Point(12, 40)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(667, 293)
        Me.GroupBox20.TabIndex = 0
        Me.GroupBox20.TabStop = False
        '
        'cboDetailLevel
        '
        Me.cboDetailLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDetailLevel.Items.AddRange(New Object() {"Component/Net", "Pin", "Range w/Signatures", "Compact Signatures"})
        Me.cboDetailLevel.Location = New System.Drawing.Point(230, 200)
        Me.cboDetailLevel.Name = "cboDetailLevel"
        Me.cboDetailLevel.Size = New System.Drawing.Size(232, 21)
        Me.cboDetailLevel.TabIndex = 10
        Me.ToolTip.SetToolTip(Me.cboDetailLevel, "Select the detail level of the troublesheet for Auto print or Auto PDF")
        '
        'Label93
        '
        Me.Label93.Location = New System.Drawing.Point(230, 184)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(176, 17)
        Me.Label93.TabIndex = 9
        Me.Label93.Text = "Troublesheet Detail Level"
        '
        'chkAutoPDF
        '
        Me.chkAutoPDF.Location = New System.Drawing.Point(230, 160)
        Me.chkAutoPDF.Name = "chkAutoPDF"
        Me.chkAutoPDF.Size = New System.Drawing.Size(136, 16)
        Me.chkAutoPDF.TabIndex = 4
        Me.chkAutoPDF.Text = "Auto PDF"
        Me.ToolTip.SetToolTip(Me.chkAutoPDF, "Automatically create a PDF file of the Troublesheet Board Path when testing with " & _
        "the Tester pane")
        '
        'chkAutoPrint
        '
        Me.chkAutoPrint.Location = New System.Drawing.Point(230, 136)
        Me.chkAutoPrint.Name = "chkAutoPrint"
        Me.chkAutoPrint.Size = New System.Drawing.Size(136, 16)
        Me.chkAutoPrint.TabIndex = 3
        Me.chkAutoPrint.Text = "Auto Print"
        Me.ToolTip.SetToolTip(Me.chkAutoPrint, "Automatically print a Troublesheet report when testing with the Tester pane")
        '
        'chkSequence
        '
        Me.chkSequence.Location = New System.Drawing.Point(230, 64)
        Me.chkSequence.Name = "chkSequence"
        Me.chkSequence.Size = New System.Drawing.Size(136, 16)
        Me.chkSequence.TabIndex = 1
        Me.chkSequence.Text = "Sequence"
        Me.ToolTip.SetToolTip(Me.chkSequence, "Allow the user to selected the sequence on the Tester pane")
        '
        'chkFileOpen
        '
        Me.chkFileOpen.Location = New System.Drawing.Point(230, 40)
        Me.chkFileOpen.Name = "chkFileOpen"
        Me.chkFileOpen.Size = New System.Drawing.Size(136, 16)
        Me.chkFileOpen.TabIndex = 0
        Me.chkFileOpen.Text = "File Open"
        Me.ToolTip.SetToolTip(Me.chkFileOpen, "Allow the user to select the board file on the Tester pane ")
        '
        'chkShowSigPane
        '
        Me.chkShowSigPane.Location = New System.Drawing.Point(230, 88)
        Me.chkShowSigPane.Name = "chkShowSigPane"
        Me.chkShowSigPane.Size = New System.Drawing.Size(136, 18)
        Me.chkShowSigPane.TabIndex = 2
        Me.chkShowSigPane.Text = "Show Signature Pane"
        Me.ToolTip.SetToolTip(Me.chkShowSigPane, "Display the Signature pane with the Tester pane")
        '
        'tabComponent
        '
        Me.tabComponent.Controls.Add(Me.TabControl4)
        Me.tabComponent.Controls.Add(Me.Label49)
        Me.tabComponent.Location = New System.Drawing.Point(4, 40)
        Me.tabComponent.Name = "tabComponent"
        Me.tabComponent.Size = New System.Drawing.Size(717, 369)
        Me.tabComponent.TabIndex = 8
        Me.tabComponent.Text = "Component"
        Me.tabComponent.UseVisualStyleBackColor = True
        '
        'TabControl4
        '
        Me.TabControl4.Controls.Add(Me.tpComponentGeneral)
        Me.TabControl4.Controls.Add(Me.tpComponentExternal1)
        Me.TabControl4.Controls.Add(Me.tpComponentExternal2)
        Me.TabControl4.Controls.Add(Me.tpComponentExternal3)
        Me.TabControl4.Controls.Add(Me.tpComponentExternal4)
        Me.TabControl4.Location = New System.Drawing.Point(19, 27)
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(690, 339)
        Me.TabControl4.TabIndex = 18
        '
        'tpComponentGeneral
        '
        Me.tpComponentGeneral.Controls.Add(Me.GroupBox7)
        Me.tpComponentGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpComponentGeneral.Name = "tpComponentGeneral"
        Me.tpComponentGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpComponentGeneral.Size = New System.Drawing.Size(682, 313)
        Me.tpComponentGeneral.TabIndex = 0
        Me.tpComponentGeneral.Text = "General"
        Me.tpComponentGeneral.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.rtbCompInstructions)
        Me.GroupBox7.Controls.Add(Me.recCompInstructions)
        Me.GroupBox7.Controls.Add(Me.chkNoScansWithBuildRepeatCopyPaste)
        Me.GroupBox7.Controls.Add(Me.chkBuildClearXY)
        Me.GroupBox7.Controls.Add(Me.txtPinSpacing)
        Me.GroupBox7.Controls.Add(Me.cboProberCorrectionSteps)
        Me.GroupBox7.Controls.Add(Me.Label40)
        Me.GroupBox7.Controls.Add(Me.Label53)
        Me.GroupBox7.Controls.Add(Me.cboShortCheckType)
        Me.GroupBox7.Controls.Add(Me.chkPause)
        Me.GroupBox7.Controls.Add(Me.chkRangesThenPin)
        Me.GroupBox7.Controls.Add(Me.cboOpenRecheckDepth)
        Me.GroupBox7.Controls.Add(Me.cboConnectionType)
        Me.GroupBox7.Controls.Add(Me.cboNumberOfPins)
        Me.GroupBox7.Controls.Add(Me.cboPackage)
        Me.GroupBox7.Controls.Add(Me.Label36)
        Me.GroupBox7.Controls.Add(Me.Label34)
        Me.GroupBox7.Controls.Add(Me.Label33)
        Me.GroupBox7.Controls.Add(Me.Label32)
        Me.GroupBox7.Controls.Add(Me.Label30)
        Me.GroupBox7.Controls.Add(Me.Label28)
        Me.GroupBox7.Controls.Add(Me.Label31)
        Me.GroupBox7.Controls.Add(Me.cboOpenCheckType)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(667, 296)
        Me.GroupBox7.TabIndex = 0
        Me.GroupBox7.TabStop = False
        '
        'rtbCompInstructions
        '
        Me.rtbCompInstructions.Location = New System.Drawing.Point(16, 154)
        Me.rtbCompInstructions.Name = "rtbCompInstructions"
        Me.rtbCompInstructions.Size = New System.Drawing.Size(630, 136)
        Me.rtbCompInstructions.TabIndex = 16
        Me.rtbCompInstructions.Text = ""
        '
        'recCompInstructions
        '
        Me.recCompInstructions.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Draft
        Me.recCompInstructions.Location = New System.Drawing.Point(16, 154)
        Me.recCompInstructions.Name = "recCompInstructions"
        Me.recCompInstructions.Size = New System.Drawing.Size(630, 136)
        Me.recCompInstructions.TabIndex = 15
        '
        'chkNoScansWithBuildRepeatCopyPaste
        '
        Me.chkNoScansWithBuildRepeatCopyPaste.AutoSize = True
        Me.chkNoScansWithBuildRepeatCopyPaste.Location = New System.Drawing.Point(354, 112)
        Me.chkNoScansWithBuildRepeatCopyPaste.Name = "chkNoScansWithBuildRepeatCopyPaste"
        Me.chkNoScansWithBuildRepeatCopyPaste.Size = New System.Drawing.Size(222, 17)
        Me.chkNoScansWithBuildRepeatCopyPaste.TabIndex = 14
        Me.chkNoScansWithBuildRepeatCopyPaste.Text = "No Scans with Build/Repeat/Copy/Paste"
        Me.ToolTip.SetToolTip(Me.chkNoScansWithBuildRepeatCopyPaste, "Scans are not copied during Build, Repeat and Copy.")
        Me.chkNoScansWithBuildRepeatCopyPaste.UseVisualStyleBackColor = True
        '
        'chkBuildClearXY
        '
        Me.chkBuildClearXY.AutoSize = True
        Me.chkBuildClearXY.Location = New System.Drawing.Point(193, 112)
        Me.chkBuildClearXY.Name = "chkBuildClearXY"
        Me.chkBuildClearXY.Size = New System.Drawing.Size(155, 17)
        Me.chkBuildClearXY.TabIndex = 13
        Me.chkBuildClearXY.Text = "Clear XY with Build/Repeat"
        Me.ToolTip.SetToolTip(Me.chkBuildClearXY, "Clears Pin XY coordinates when building or repeating component")
        '
        'txtPinSpacing
        '
        Me.txtPinSpacing.Location = New System.Drawing.Point(344, 80)
        Me.txtPinSpacing.Name = "txtPinSpacing"
        Me.txtPinSpacing.Size = New System.Drawing.Size(121, 20)
        Me.txtPinSpacing.TabIndex = 9
        Me.ToolTip.SetToolTip(Me.txtPinSpacing, "The distance between adjacent pins in a row")
        '
        'cboProberCorrectionSteps
        '
        Me.cboProberCorrectionSteps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProberCorrectionSteps.Location = New System.Drawing.Point(344, 32)
        Me.cboProberCorrectionSteps.Name = "cboProberCorrectionSteps"
        Me.cboProberCorrectionSteps.Size = New System.Drawing.Size(121, 21)
        Me.cboProberCorrectionSteps.TabIndex = 8
        Me.ToolTip.SetToolTip(Me.cboProberCorrectionSteps, "The number of times the Prober corrects its position to get to the component")
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(344, 64)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(100, 16)
        Me.Label40.TabIndex = 12
        Me.Label40.Text = "Pin Spacing"
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(344, 16)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(126, 16)
        Me.Label53.TabIndex = 10
        Me.Label53.Text = "Correction Steps"
        '
        'cboShortCheckType
        '
        Me.cboShortCheckType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShortCheckType.Location = New System.Drawing.Point(240, 80)
        Me.cboShortCheckType.Name = "cboShortCheckType"
        Me.cboShortCheckType.Size = New System.Drawing.Size(96, 21)
        Me.cboShortCheckType.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.cboShortCheckType, "Enable checking of pin combinations for shorts when using a Scanner")
        '
        'chkPause
        '
        Me.chkPause.AutoSize = True
        Me.chkPause.Location = New System.Drawing.Point(16, 112)
        Me.chkPause.Name = "chkPause"
        Me.chkPause.Size = New System.Drawing.Size(56, 17)
        Me.chkPause.TabIndex = 2
        Me.chkPause.Text = "Pause"
        Me.ToolTip.SetToolTip(Me.chkPause, "Checked to stop a sequence scan to display the component instructions")
        '
        'chkRangesThenPin
        '
        Me.chkRangesThenPin.AutoSize = True
        Me.chkRangesThenPin.Location = New System.Drawing.Point(78, 112)
        Me.chkRangesThenPin.Name = "chkRangesThenPin"
        Me.chkRangesThenPin.Size = New System.Drawing.Size(109, 17)
        Me.chkRangesThenPin.TabIndex = 5
        Me.chkRangesThenPin.Text = "Ranges Then Pin"
        Me.ToolTip.SetToolTip(Me.chkRangesThenPin, "Checked to scan ranges then change pins, unchecked to scan pins then change range" & _
        "s")
        '
        'cboOpenRecheckDepth
        '
        Me.cboOpenRecheckDepth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOpenRecheckDepth.Location = New System.Drawing.Point(120, 32)
        Me.cboOpenRecheckDepth.Name = "cboOpenRecheckDepth"
        Me.cboOpenRecheckDepth.Size = New System.Drawing.Size(112, 21)
        Me.cboOpenRecheckDepth.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.cboOpenRecheckDepth, "Set the additional depth used when rechecking opens")
        '
        'cboConnectionType
        '
        Me.cboConnectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConnectionType.Location = New System.Drawing.Point(120, 80)
        Me.cboConnectionType.Name = "cboConnectionType"
        Me.cboConnectionType.Size = New System.Drawing.Size(112, 21)
        Me.cboConnectionType.TabIndex = 4
        Me.ToolTip.SetToolTip(Me.cboConnectionType, "Set the type of hardware that will be used to connect to the component, default t" & _
        "o previous type if unavailable")
        '
        'cboNumberOfPins
        '
        Me.cboNumberOfPins.Location = New System.Drawing.Point(16, 80)
        Me.cboNumberOfPins.Name = "cboNumberOfPins"
        Me.cboNumberOfPins.Size = New System.Drawing.Size(96, 21)
        Me.cboNumberOfPins.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.cboNumberOfPins, "Number of pins on the component")
        '
        'cboPackage
        '
        Me.cboPackage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPackage.Location = New System.Drawing.Point(16, 32)
        Me.cboPackage.Name = "cboPackage"
        Me.cboPackage.Size = New System.Drawing.Size(96, 21)
        Me.cboPackage.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.cboPackage, "The style of the component package used to determine how many rows of pins")
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(16, 136)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(112, 16)
        Me.Label36.TabIndex = 8
        Me.Label36.Text = "Instructions"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(240, 64)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(100, 16)
        Me.Label34.TabIndex = 6
        Me.Label34.Text = "Short Check Type"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(16, 64)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(100, 16)
        Me.Label33.TabIndex = 5
        Me.Label33.Text = "Number of Pins"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(120, 64)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(100, 16)
        Me.Label32.TabIndex = 4
        Me.Label32.Text = "Connection Type"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(120, 16)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(112, 16)
        Me.Label30.TabIndex = 2
        Me.Label30.Text = "Open Recheck Depth"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(16, 16)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(100, 16)
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "Package"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(240, 16)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(100, 16)
        Me.Label31.TabIndex = 3
        Me.Label31.Text = "Open Check Type"
        '
        'cboOpenCheckType
        '
        Me.cboOpenCheckType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOpenCheckType.Location = New System.Drawing.Point(240, 32)
        Me.cboOpenCheckType.Name = "cboOpenCheckType"
        Me.cboOpenCheckType.Size = New System.Drawing.Size(96, 21)
        Me.cboOpenCheckType.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.cboOpenCheckType, "Sets the checking for open pins option")
        '
        'tpComponentExternal1
        '
        Me.tpComponentExternal1.Controls.Add(Me.chkE1CompBoolean5)
        Me.tpComponentExternal1.Controls.Add(Me.chkE1CompBoolean4)
        Me.tpComponentExternal1.Controls.Add(Me.chkE1CompBoolean3)
        Me.tpComponentExternal1.Controls.Add(Me.chkE1CompBoolean2)
        Me.tpComponentExternal1.Controls.Add(Me.chkE1CompBoolean1)
        Me.tpComponentExternal1.Controls.Add(Me.chkE1CompBoolean0)
        Me.tpComponentExternal1.Controls.Add(Me.cboE1CompSetting5)
        Me.tpComponentExternal1.Controls.Add(Me.lblE1CompText5)
        Me.tpComponentExternal1.Controls.Add(Me.cboE1CompSetting4)
        Me.tpComponentExternal1.Controls.Add(Me.lblE1CompText4)
        Me.tpComponentExternal1.Controls.Add(Me.cboE1CompSetting3)
        Me.tpComponentExternal1.Controls.Add(Me.lblE1CompText3)
        Me.tpComponentExternal1.Controls.Add(Me.cboE1CompSetting2)
        Me.tpComponentExternal1.Controls.Add(Me.lblE1CompText2)
        Me.tpComponentExternal1.Controls.Add(Me.cboE1CompSetting1)
        Me.tpComponentExternal1.Controls.Add(Me.lblE1CompText1)
        Me.tpComponentExternal1.Controls.Add(Me.cboE1CompSetting0)
        Me.tpComponentExternal1.Controls.Add(Me.lblE1CompText0)
        Me.tpComponentExternal1.Controls.Add(Me.txtE1CompText5)
        Me.tpComponentExternal1.Controls.Add(Me.lblE1CompSetting5)
        Me.tpComponentExternal1.Controls.Add(Me.txtE1CompText4)
        Me.tpComponentExternal1.Controls.Add(Me.lblE1CompSetting4)
        Me.tpComponentExternal1.Controls.Add(Me.txtE1CompText3)
        Me.tpComponentExternal1.Controls.Add(Me.lblE1CompSetting3)
        Me.tpComponentExternal1.Controls.Add(Me.txtE1CompText2)
        Me.tpComponentExternal1.Controls.Add(Me.lblE1CompSetting2)
        Me.tpComponentExternal1.Controls.Add(Me.txtE1CompText1)
        Me.tpComponentExternal1.Controls.Add(Me.lblE1CompSetting1)
        Me.tpComponentExternal1.Controls.Add(Me.txtE1CompText0)
        Me.tpComponentExternal1.Controls.Add(Me.lblE1CompSetting0)
        Me.tpComponentExternal1.Location = New System.Drawing.Point(4, 22)
        Me.tpComponentExternal1.Name = "tpComponentExternal1"
        Me.tpComponentExternal1.Padding = New System.Windows.Forms.Padding(3)
        Me.tpComponentExternal1.Size = New System.Drawing.Size(682, 313)
        Me.tpComponentExternal1.TabIndex = 1
        Me.tpComponentExternal1.Text = "External1"
        Me.tpComponentExternal1.UseVisualStyleBackColor = True
        '
        'chkE1CompBoolean5
        '
        Me.chkE1CompBoolean5.AutoSize = True
        Me.chkE1CompBoolean5.Location = New System.Drawing.Point(408, 161)
        Me.chkE1CompBoolean5.Name = "chkE1CompBoolean5"
        Me.chkE1CompBoolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE1CompBoolean5.TabIndex = 119
        Me.chkE1CompBoolean5.Text = "Boolean5"
        Me.chkE1CompBoolean5.UseVisualStyleBackColor = True
        '
        'chkE1CompBoolean4
        '
        Me.chkE1CompBoolean4.AutoSize = True
        Me.chkE1CompBoolean4.Location = New System.Drawing.Point(408, 134)
        Me.chkE1CompBoolean4.Name = "chkE1CompBoolean4"
        Me.chkE1CompBoolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE1CompBoolean4.TabIndex = 118
        Me.chkE1CompBoolean4.Text = "Boolean4"
        Me.chkE1CompBoolean4.UseVisualStyleBackColor = True
        '
        'chkE1CompBoolean3
        '
        Me.chkE1CompBoolean3.AutoSize = True
        Me.chkE1CompBoolean3.Location = New System.Drawing.Point(408, 107)
        Me.chkE1CompBoolean3.Name = "chkE1CompBoolean3"
        Me.chkE1CompBoolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE1CompBoolean3.TabIndex = 117
        Me.chkE1CompBoolean3.Text = "Boolean3"
        Me.chkE1CompBoolean3.UseVisualStyleBackColor = True
        '
        'chkE1CompBoolean2
        '
        Me.chkE1CompBoolean2.AutoSize = True
        Me.chkE1CompBoolean2.Location = New System.Drawing.Point(408, 80)
        Me.chkE1CompBoolean2.Name = "chkE1CompBoolean2"
        Me.chkE1CompBoolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE1CompBoolean2.TabIndex = 116
        Me.chkE1CompBoolean2.Text = "Boolean2"
        Me.chkE1CompBoolean2.UseVisualStyleBackColor = True
        '
        'chkE1CompBoolean1
        '
        Me.chkE1CompBoolean1.AutoSize = True
        Me.chkE1CompBoolean1.Location = New System.Drawing.Point(408, 53)
        Me.chkE1CompBoolean1.Name = "chkE1CompBoolean1"
        Me.chkE1CompBoolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE1CompBoolean1.TabIndex = 115
        Me.chkE1CompBoolean1.Text = "Boolean1"
        Me.chkE1CompBoolean1.UseVisualStyleBackColor = True
        '
        'chkE1CompBoolean0
        '
        Me.chkE1CompBoolean0.AutoSize = True
        Me.chkE1CompBoolean0.Location = New System.Drawing.Point(408, 26)
        Me.chkE1CompBoolean0.Name = "chkE1CompBoolean0"
        Me.chkE1CompBoolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE1CompBoolean0.TabIndex = 114
        Me.chkE1CompBoolean0.Text = "Boolean0"
        Me.chkE1CompBoolean0.UseVisualStyleBackColor = True
        '
        'cboE1CompSetting5
        '
        Me.cboE1CompSetting5.FormattingEnabled = True
        Me.cboE1CompSetting5.Location = New System.Drawing.Point(113, 160)
        Me.cboE1CompSetting5.Name = "cboE1CompSetting5"
        Me.cboE1CompSetting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE1CompSetting5.TabIndex = 113
        '
        'lblE1CompText5
        '
        Me.lblE1CompText5.AutoSize = True
        Me.lblE1CompText5.Location = New System.Drawing.Point(219, 164)
        Me.lblE1CompText5.Name = "lblE1CompText5"
        Me.lblE1CompText5.Size = New System.Drawing.Size(34, 13)
        Me.lblE1CompText5.TabIndex = 112
        Me.lblE1CompText5.Text = "Text5"
        '
        'cboE1CompSetting4
        '
        Me.cboE1CompSetting4.FormattingEnabled = True
        Me.cboE1CompSetting4.Location = New System.Drawing.Point(113, 133)
        Me.cboE1CompSetting4.Name = "cboE1CompSetting4"
        Me.cboE1CompSetting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE1CompSetting4.TabIndex = 111
        '
        'lblE1CompText4
        '
        Me.lblE1CompText4.AutoSize = True
        Me.lblE1CompText4.Location = New System.Drawing.Point(219, 137)
        Me.lblE1CompText4.Name = "lblE1CompText4"
        Me.lblE1CompText4.Size = New System.Drawing.Size(34, 13)
        Me.lblE1CompText4.TabIndex = 110
        Me.lblE1CompText4.Text = "Text4"
        '
        'cboE1CompSetting3
        '
        Me.cboE1CompSetting3.FormattingEnabled = True
        Me.cboE1CompSetting3.Location = New System.Drawing.Point(113, 106)
        Me.cboE1CompSetting3.Name = "cboE1CompSetting3"
        Me.cboE1CompSetting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE1CompSetting3.TabIndex = 109
        '
        'lblE1CompText3
        '
        Me.lblE1CompText3.AutoSize = True
        Me.lblE1CompText3.Location = New System.Drawing.Point(219, 110)
        Me.lblE1CompText3.Name = "lblE1CompText3"
        Me.lblE1CompText3.Size = New System.Drawing.Size(34, 13)
        Me.lblE1CompText3.TabIndex = 108
        Me.lblE1CompText3.Text = "Text3"
        '
        'cboE1CompSetting2
        '
        Me.cboE1CompSetting2.FormattingEnabled = True
        Me.cboE1CompSetting2.Location = New System.Drawing.Point(113, 79)
        Me.cboE1CompSetting2.Name = "cboE1CompSetting2"
        Me.cboE1CompSetting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE1CompSetting2.TabIndex = 107
        '
        'lblE1CompText2
        '
        Me.lblE1CompText2.AutoSize = True
        Me.lblE1CompText2.Location = New System.Drawing.Point(219, 84)
        Me.lblE1CompText2.Name = "lblE1CompText2"
        Me.lblE1CompText2.Size = New System.Drawing.Size(34, 13)
        Me.lblE1CompText2.TabIndex = 106
        Me.lblE1CompText2.Text = "Text2"
        '
        'cboE1CompSetting1
        '
        Me.cboE1CompSetting1.FormattingEnabled = True
        Me.cboE1CompSetting1.Location = New System.Drawing.Point(113, 52)
        Me.cboE1CompSetting1.Name = "cboE1CompSetting1"
        Me.cboE1CompSetting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE1CompSetting1.TabIndex = 105
        '
        'lblE1CompText1
        '
        Me.lblE1CompText1.AutoSize = True
        Me.lblE1CompText1.Location = New System.Drawing.Point(219, 60)
        Me.lblE1CompText1.Name = "lblE1CompText1"
        Me.lblE1CompText1.Size = New System.Drawing.Size(34, 13)
        Me.lblE1CompText1.TabIndex = 104
        Me.lblE1CompText1.Text = "Text1"
        '
        'cboE1CompSetting0
        '
        Me.cboE1CompSetting0.FormattingEnabled = True
        Me.cboE1CompSetting0.Location = New System.Drawing.Point(113, 25)
        Me.cboE1CompSetting0.Name = "cboE1CompSetting0"
        Me.cboE1CompSetting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE1CompSetting0.TabIndex = 103
        '
        'lblE1CompText0
        '
        Me.lblE1CompText0.AutoSize = True
        Me.lblE1CompText0.Location = New System.Drawing.Point(219, 28)
        Me.lblE1CompText0.Name = "lblE1CompText0"
        Me.lblE1CompText0.Size = New System.Drawing.Size(34, 13)
        Me.lblE1CompText0.TabIndex = 102
        Me.lblE1CompText0.Text = "Text0"
        '
        'txtE1CompText5
        '
        Me.txtE1CompText5.Location = New System.Drawing.Point(302, 160)
        Me.txtE1CompText5.Name = "txtE1CompText5"
        Me.txtE1CompText5.Size = New System.Drawing.Size(100, 20)
        Me.txtE1CompText5.TabIndex = 101
        '
        'lblE1CompSetting5
        '
        Me.lblE1CompSetting5.AutoSize = True
        Me.lblE1CompSetting5.Location = New System.Drawing.Point(30, 164)
        Me.lblE1CompSetting5.Name = "lblE1CompSetting5"
        Me.lblE1CompSetting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE1CompSetting5.TabIndex = 100
        Me.lblE1CompSetting5.Text = "Setting5"
        '
        'txtE1CompText4
        '
        Me.txtE1CompText4.Location = New System.Drawing.Point(302, 133)
        Me.txtE1CompText4.Name = "txtE1CompText4"
        Me.txtE1CompText4.Size = New System.Drawing.Size(100, 20)
        Me.txtE1CompText4.TabIndex = 99
        '
        'lblE1CompSetting4
        '
        Me.lblE1CompSetting4.AutoSize = True
        Me.lblE1CompSetting4.Location = New System.Drawing.Point(30, 137)
        Me.lblE1CompSetting4.Name = "lblE1CompSetting4"
        Me.lblE1CompSetting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE1CompSetting4.TabIndex = 98
        Me.lblE1CompSetting4.Text = "Setting4"
        '
        'txtE1CompText3
        '
        Me.txtE1CompText3.Location = New System.Drawing.Point(302, 106)
        Me.txtE1CompText3.Name = "txtE1CompText3"
        Me.txtE1CompText3.Size = New System.Drawing.Size(100, 20)
        Me.txtE1CompText3.TabIndex = 97
        '
        'lblE1CompSetting3
        '
        Me.lblE1CompSetting3.AutoSize = True
        Me.lblE1CompSetting3.Location = New System.Drawing.Point(30, 110)
        Me.lblE1CompSetting3.Name = "lblE1CompSetting3"
        Me.lblE1CompSetting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE1CompSetting3.TabIndex = 96
        Me.lblE1CompSetting3.Text = "Setting3"
        '
        'txtE1CompText2
        '
        Me.txtE1CompText2.Location = New System.Drawing.Point(302, 80)
        Me.txtE1CompText2.Name = "txtE1CompText2"
        Me.txtE1CompText2.Size = New System.Drawing.Size(100, 20)
        Me.txtE1CompText2.TabIndex = 95
        '
        'lblE1CompSetting2
        '
        Me.lblE1CompSetting2.AutoSize = True
        Me.lblE1CompSetting2.Location = New System.Drawing.Point(30, 83)
        Me.lblE1CompSetting2.Name = "lblE1CompSetting2"
        Me.lblE1CompSetting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE1CompSetting2.TabIndex = 94
        Me.lblE1CompSetting2.Text = "Setting2"
        '
        'txtE1CompText1
        '
        Me.txtE1CompText1.Location = New System.Drawing.Point(302, 52)
        Me.txtE1CompText1.Name = "txtE1CompText1"
        Me.txtE1CompText1.Size = New System.Drawing.Size(100, 20)
        Me.txtE1CompText1.TabIndex = 93
        '
        'lblE1CompSetting1
        '
        Me.lblE1CompSetting1.AutoSize = True
        Me.lblE1CompSetting1.Location = New System.Drawing.Point(30, 56)
        Me.lblE1CompSetting1.Name = "lblE1CompSetting1"
        Me.lblE1CompSetting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE1CompSetting1.TabIndex = 92
        Me.lblE1CompSetting1.Text = "Setting1"
        '
        'txtE1CompText0
        '
        Me.txtE1CompText0.Location = New System.Drawing.Point(302, 25)
        Me.txtE1CompText0.Name = "txtE1CompText0"
        Me.txtE1CompText0.Size = New System.Drawing.Size(100, 20)
        Me.txtE1CompText0.TabIndex = 91
        '
        'lblE1CompSetting0
        '
        Me.lblE1CompSetting0.AutoSize = True
        Me.lblE1CompSetting0.Location = New System.Drawing.Point(30, 28)
        Me.lblE1CompSetting0.Name = "lblE1CompSetting0"
        Me.lblE1CompSetting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE1CompSetting0.TabIndex = 90
        Me.lblE1CompSetting0.Text = "Setting0"
        '
        'tpComponentExternal2
        '
        Me.tpComponentExternal2.Controls.Add(Me.chkE2CompBoolean5)
        Me.tpComponentExternal2.Controls.Add(Me.chkE2CompBoolean4)
        Me.tpComponentExternal2.Controls.Add(Me.chkE2CompBoolean3)
        Me.tpComponentExternal2.Controls.Add(Me.chkE2CompBoolean2)
        Me.tpComponentExternal2.Controls.Add(Me.chkE2CompBoolean1)
        Me.tpComponentExternal2.Controls.Add(Me.chkE2CompBoolean0)
        Me.tpComponentExternal2.Controls.Add(Me.cboE2CompSetting5)
        Me.tpComponentExternal2.Controls.Add(Me.lblE2CompText5)
        Me.tpComponentExternal2.Controls.Add(Me.cboE2CompSetting4)
        Me.tpComponentExternal2.Controls.Add(Me.lblE2CompText4)
        Me.tpComponentExternal2.Controls.Add(Me.cboE2CompSetting3)
        Me.tpComponentExternal2.Controls.Add(Me.lblE2CompText3)
        Me.tpComponentExternal2.Controls.Add(Me.cboE2CompSetting2)
        Me.tpComponentExternal2.Controls.Add(Me.lblE2CompText2)
        Me.tpComponentExternal2.Controls.Add(Me.cboE2CompSetting1)
        Me.tpComponentExternal2.Controls.Add(Me.lblE2CompText1)
        Me.tpComponentExternal2.Controls.Add(Me.cboE2CompSetting0)
        Me.tpComponentExternal2.Controls.Add(Me.lblE2CompText0)
        Me.tpComponentExternal2.Controls.Add(Me.txtE2CompText5)
        Me.tpComponentExternal2.Controls.Add(Me.lblE2CompSetting5)
        Me.tpComponentExternal2.Controls.Add(Me.txtE2CompText4)
        Me.tpComponentExternal2.Controls.Add(Me.lblE2CompSetting4)
        Me.tpComponentExternal2.Controls.Add(Me.txtE2CompText3)
        Me.tpComponentExternal2.Controls.Add(Me.lblE2CompSetting3)
        Me.tpComponentExternal2.Controls.Add(Me.txtE2CompText2)
        Me.tpComponentExternal2.Controls.Add(Me.lblE2CompSetting2)
        Me.tpComponentExternal2.Controls.Add(Me.txtE2CompText1)
        Me.tpComponentExternal2.Controls.Add(Me.lblE2CompSetting1)
        Me.tpComponentExternal2.Controls.Add(Me.txtE2CompText0)
        Me.tpComponentExternal2.Controls.Add(Me.lblE2CompSetting0)
        Me.tpComponentExternal2.Location = New System.Drawing.Point(4, 22)
        Me.tpComponentExternal2.Name = "tpComponentExternal2"
        Me.tpComponentExternal2.Size = New System.Drawing.Size(682, 313)
        Me.tpComponentExternal2.TabIndex = 2
        Me.tpComponentExternal2.Text = "External2"
        Me.tpComponentExternal2.UseVisualStyleBackColor = True
        '
        'chkE2CompBoolean5
        '
        Me.chkE2CompBoolean5.AutoSize = True
        Me.chkE2CompBoolean5.Location = New System.Drawing.Point(408, 157)
        Me.chkE2CompBoolean5.Name = "chkE2CompBoolean5"
        Me.chkE2CompBoolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE2CompBoolean5.TabIndex = 119
        Me.chkE2CompBoolean5.Text = "Boolean5"
        Me.chkE2CompBoolean5.UseVisualStyleBackColor = True
        '
        'chkE2CompBoolean4
        '
        Me.chkE2CompBoolean4.AutoSize = True
        Me.chkE2CompBoolean4.Location = New System.Drawing.Point(408, 130)
        Me.chkE2CompBoolean4.Name = "chkE2CompBoolean4"
        Me.chkE2CompBoolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE2CompBoolean4.TabIndex = 118
        Me.chkE2CompBoolean4.Text = "Boolean4"
        Me.chkE2CompBoolean4.UseVisualStyleBackColor = True
        '
        'chkE2CompBoolean3
        '
        Me.chkE2CompBoolean3.AutoSize = True
        Me.chkE2CompBoolean3.Location = New System.Drawing.Point(408, 103)
        Me.chkE2CompBoolean3.Name = "chkE2CompBoolean3"
        Me.chkE2CompBoolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE2CompBoolean3.TabIndex = 117
        Me.chkE2CompBoolean3.Text = "Boolean3"
        Me.chkE2CompBoolean3.UseVisualStyleBackColor = True
        '
        'chkE2CompBoolean2
        '
        Me.chkE2CompBoolean2.AutoSize = True
        Me.chkE2CompBoolean2.Location = New System.Drawing.Point(408, 76)
        Me.chkE2CompBoolean2.Name = "chkE2CompBoolean2"
        Me.chkE2CompBoolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE2CompBoolean2.TabIndex = 116
        Me.chkE2CompBoolean2.Text = "Boolean2"
        Me.chkE2CompBoolean2.UseVisualStyleBackColor = True
        '
        'chkE2CompBoolean1
        '
        Me.chkE2CompBoolean1.AutoSize = True
        Me.chkE2CompBoolean1.Location = New System.Drawing.Point(408, 49)
        Me.chkE2CompBoolean1.Name = "chkE2CompBoolean1"
        Me.chkE2CompBoolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE2CompBoolean1.TabIndex = 115
        Me.chkE2CompBoolean1.Text = "Boolean1"
        Me.chkE2CompBoolean1.UseVisualStyleBackColor = True
        '
        'chkE2CompBoolean0
        '
        Me.chkE2CompBoolean0.AutoSize = True
        Me.chkE2CompBoolean0.Location = New System.Drawing.Point(408, 22)
        Me.chkE2CompBoolean0.Name = "chkE2CompBoolean0"
        Me.chkE2CompBoolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE2CompBoolean0.TabIndex = 114
        Me.chkE2CompBoolean0.Text = "Boolean0"
        Me.chkE2CompBoolean0.UseVisualStyleBackColor = True
        '
        'cboE2CompSetting5
        '
        Me.cboE2CompSetting5.FormattingEnabled = True
        Me.cboE2CompSetting5.Location = New System.Drawing.Point(113, 156)
        Me.cboE2CompSetting5.Name = "cboE2CompSetting5"
        Me.cboE2CompSetting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE2CompSetting5.TabIndex = 113
        '
        'lblE2CompText5
        '
        Me.lblE2CompText5.AutoSize = True
        Me.lblE2CompText5.Location = New System.Drawing.Point(219, 160)
        Me.lblE2CompText5.Name = "lblE2CompText5"
        Me.lblE2CompText5.Size = New System.Drawing.Size(34, 13)
        Me.lblE2CompText5.TabIndex = 112
        Me.lblE2CompText5.Text = "Text5"
        '
        'cboE2CompSetting4
        '
        Me.cboE2CompSetting4.FormattingEnabled = True
        Me.cboE2CompSetting4.Location = New System.Drawing.Point(113, 129)
        Me.cboE2CompSetting4.Name = "cboE2CompSetting4"
        Me.cboE2CompSetting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE2CompSetting4.TabIndex = 111
        '
        'lblE2CompText4
        '
        Me.lblE2CompText4.AutoSize = True
        Me.lblE2CompText4.Location = New System.Drawing.Point(219, 133)
        Me.lblE2CompText4.Name = "lblE2CompText4"
        Me.lblE2CompText4.Size = New System.Drawing.Size(34, 13)
        Me.lblE2CompText4.TabIndex = 110
        Me.lblE2CompText4.Text = "Text4"
        '
        'cboE2CompSetting3
        '
        Me.cboE2CompSetting3.FormattingEnabled = True
        Me.cboE2CompSetting3.Location = New System.Drawing.Point(113, 102)
        Me.cboE2CompSetting3.Name = "cboE2CompSetting3"
        Me.cboE2CompSetting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE2CompSetting3.TabIndex = 109
        '
        'lblE2CompText3
        '
        Me.lblE2CompText3.AutoSize = True
        Me.lblE2CompText3.Location = New System.Drawing.Point(219, 106)
        Me.lblE2CompText3.Name = "lblE2CompText3"
        Me.lblE2CompText3.Size = New System.Drawing.Size(34, 13)
        Me.lblE2CompText3.TabIndex = 108
        Me.lblE2CompText3.Text = "Text3"
        '
        'cboE2CompSetting2
        '
        Me.cboE2CompSetting2.FormattingEnabled = True
        Me.cboE2CompSetting2.Location = New System.Drawing.Point(113, 75)
        Me.cboE2CompSetting2.Name = "cboE2CompSetting2"
        Me.cboE2CompSetting2.Size = New System.Drawing.Size(100, 21)
    End Sub
End Class
