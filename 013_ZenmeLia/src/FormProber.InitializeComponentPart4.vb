Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

#Region ":: [ INITIALIZE ] ::::::::::::::::::::::::::::::::::::::::::::::::::::::::"

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()

        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProber))
        '
        'btnCameraAutoFocus
        '
        Me.ToolTip.SetToolTip(Me.btnCameraAutoFocus, "Autofocuses the camera for the select probe")
        Me.btnCameraAutoFocus.UseVisualStyleBackColor = True
        '
        'chkZ1PG
        '        
        Me.chkZ1PG.AutoSize = True
        Me.chkZ1PG.Location = New System.Drawing.Point(304, 42)
        Me.chkZ1PG.Name = "chkZ1PG"
        Me.chkZ1PG.Size = New System.Drawing.Size(62, 17)
        Me.chkZ1PG.TabIndex = 55
        Me.chkZ1PG.Text = "Z1 P/G"
        Me.ToolTip.SetToolTip(Me.chkZ1PG, "Checking connects Tracker Pulse Generator to Z1 Probe if Use Pulse is Checked, Unc" &
        "hecking connects Tracker Pulse Generator to Z2 Probe if Use Pulse is Checked.")
        Me.chkZ1PG.UseVisualStyleBackColor = True
        '
        'chkPG
        '
        Me.chkPG.AutoSize = True
        Me.chkPG.Location = New System.Drawing.Point(247, 42)
        Me.chkPG.Name = "chkPG"
        Me.chkPG.Size = New System.Drawing.Size(46, 17)
        Me.chkPG.TabIndex = 54
        Me.chkPG.Text = "P/G"
        Me.ToolTip.SetToolTip(Me.chkPG, "Checking connects Tracker Pulse Generator to Z1 or Z2 Prober. See Z1 Pulse.")
        Me.chkPG.UseVisualStyleBackColor = True
        '
        'nudCameraBrightness
        '
        Me.nudCameraBrightness.Location = New System.Drawing.Point(88, 83)
        Me.nudCameraBrightness.Name = "nudCameraBrightness"
        Me.nudCameraBrightness.Size = New System.Drawing.Size(51, 20)
        Me.nudCameraBrightness.TabIndex = 27
        Me.ToolTip.SetToolTip(Me.nudCameraBrightness, "Adjusts the brightness of the ring light for the selected camera.")
        '
        'btnAcquire100
        '
        Me.btnAcquire100.Location = New System.Drawing.Point(83, 26)
        Me.btnAcquire100.Name = "btnAcquire100"
        Me.btnAcquire100.Size = New System.Drawing.Size(58, 24)
        Me.btnAcquire100.TabIndex = 44
        Me.btnAcquire100.Text = "100%"
        Me.ToolTip.SetToolTip(Me.btnAcquire100, "Sets the Prober Pane size so that the camera image is pixel for pixel")
        '
        'chkAcquireLive
        '
        Me.chkAcquireLive.Location = New System.Drawing.Point(89, 53)
        Me.chkAcquireLive.Name = "chkAcquireLive"
        Me.chkAcquireLive.Size = New System.Drawing.Size(48, 16)
        Me.chkAcquireLive.TabIndex = 43
        Me.chkAcquireLive.Text = "Live"
        Me.ToolTip.SetToolTip(Me.chkAcquireLive, "Check box that controls Live Camera Image")
        '
        'rbAcquireCommon
        '
        Me.rbAcquireCommon.AutoSize = True
        Me.rbAcquireCommon.Location = New System.Drawing.Point(6, 31)
        Me.rbAcquireCommon.Name = "rbAcquireCommon"
        Me.rbAcquireCommon.Size = New System.Drawing.Size(66, 17)
        Me.rbAcquireCommon.TabIndex = 1
        Me.rbAcquireCommon.TabStop = True
        Me.rbAcquireCommon.Text = "Common"
        Me.ToolTip.SetToolTip(Me.rbAcquireCommon, "Connects Tracker common to the selected probe")
        Me.rbAcquireCommon.UseVisualStyleBackColor = True
        '
        'rbAcquireSignal
        '
        Me.rbAcquireSignal.AutoSize = True
        Me.rbAcquireSignal.Location = New System.Drawing.Point(6, 12)
        Me.rbAcquireSignal.Name = "rbAcquireSignal"
        Me.rbAcquireSignal.Size = New System.Drawing.Size(54, 17)
        Me.rbAcquireSignal.TabIndex = 0
        Me.rbAcquireSignal.TabStop = True
        Me.rbAcquireSignal.Text = "Signal"
        Me.ToolTip.SetToolTip(Me.rbAcquireSignal, "Connects Tracker signal to the selected probe")
        Me.rbAcquireSignal.UseVisualStyleBackColor = True
        '
        'rbAcquireZ1
        '
        Me.rbAcquireZ1.Checked = True
        Me.rbAcquireZ1.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.rbAcquireZ1.Location = New System.Drawing.Point(6, 19)
        Me.rbAcquireZ1.Name = "rbAcquireZ1"
        Me.rbAcquireZ1.Size = New System.Drawing.Size(42, 20)
        Me.rbAcquireZ1.TabIndex = 1
        Me.rbAcquireZ1.TabStop = True
        Me.rbAcquireZ1.Text = "&Z1"
        Me.ToolTip.SetToolTip(Me.rbAcquireZ1, "Selects the Z1 Head for movement")
        '
        'rbAcquireZ2
        '
        Me.rbAcquireZ2.ForeColor = System.Drawing.Color.Orange
        Me.rbAcquireZ2.Location = New System.Drawing.Point(6, 37)
        Me.rbAcquireZ2.Name = "rbAcquireZ2"
        Me.rbAcquireZ2.Size = New System.Drawing.Size(42, 20)
        Me.rbAcquireZ2.TabIndex = 0
        Me.rbAcquireZ2.Text = "&Z2"
        Me.ToolTip.SetToolTip(Me.rbAcquireZ2, "Selects the Z2 Head for movement")
        '
        'cboAcquireSlot
        '
        Me.cboAcquireSlot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAcquireSlot.Location = New System.Drawing.Point(4, 13)
        Me.cboAcquireSlot.Name = "cboAcquireSlot"
        Me.cboAcquireSlot.Size = New System.Drawing.Size(67, 21)
        Me.cboAcquireSlot.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.cboAcquireSlot, "Select the slot from the list of the available slots for the selected Prober")
        '
        'txtAcquireCurrentZ2
        '
        Me.txtAcquireCurrentZ2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAcquireCurrentZ2.Location = New System.Drawing.Point(7, 127)
        Me.txtAcquireCurrentZ2.Name = "txtAcquireCurrentZ2"
        Me.txtAcquireCurrentZ2.ReadOnly = True
        Me.txtAcquireCurrentZ2.Size = New System.Drawing.Size(67, 20)
        Me.txtAcquireCurrentZ2.TabIndex = 8
        Me.ToolTip.SetToolTip(Me.txtAcquireCurrentZ2, "Displays the current Z position")
        '
        'cbAcquireZTravel
        '
        Me.cbAcquireZTravel.Location = New System.Drawing.Point(10, 62)
        Me.cbAcquireZTravel.Name = "cbAcquireZTravel"
        Me.cbAcquireZTravel.Size = New System.Drawing.Size(67, 21)
        Me.cbAcquireZTravel.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.cbAcquireZTravel, "Set the probe up and down travel distance in the Units of Measure set in options.")
        '
        'btnAcquireHomeZ
        '
        Me.btnAcquireHomeZ.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnAcquireHomeZ.Image = CType(resources.GetObject("btnAcquireHomeZ.Image"), System.Drawing.Image)
        Me.btnAcquireHomeZ.Location = New System.Drawing.Point(33, 19)
        Me.btnAcquireHomeZ.Name = "btnAcquireHomeZ"
        Me.btnAcquireHomeZ.Size = New System.Drawing.Size(21, 21)
        Me.btnAcquireHomeZ.TabIndex = 1
        Me.btnAcquireHomeZ.Tag = "Home"
        Me.ToolTip.SetToolTip(Me.btnAcquireHomeZ, "Moves the probe all the way up")
        Me.btnAcquireHomeZ.UseVisualStyleBackColor = False
        '
        'btnAcquireMoveUp
        '
        Me.btnAcquireMoveUp.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnAcquireMoveUp.Image = CType(resources.GetObject("btnAcquireMoveUp.Image"), System.Drawing.Image)
        Me.btnAcquireMoveUp.Location = New System.Drawing.Point(10, 19)
        Me.btnAcquireMoveUp.Name = "btnAcquireMoveUp"
        Me.btnAcquireMoveUp.Size = New System.Drawing.Size(21, 21)
        Me.btnAcquireMoveUp.TabIndex = 0
        Me.btnAcquireMoveUp.Tag = "Up"
        Me.ToolTip.SetToolTip(Me.btnAcquireMoveUp, "Moves the probe up the Travel distance")
        Me.btnAcquireMoveUp.UseVisualStyleBackColor = False
        '
        'btnAcquireMoveDown
        '
        Me.btnAcquireMoveDown.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnAcquireMoveDown.Image = CType(resources.GetObject("btnAcquireMoveDown.Image"), System.Drawing.Image)
        Me.btnAcquireMoveDown.Location = New System.Drawing.Point(56, 19)
        Me.btnAcquireMoveDown.Name = "btnAcquireMoveDown"
        Me.btnAcquireMoveDown.Size = New System.Drawing.Size(21, 21)
        Me.btnAcquireMoveDown.TabIndex = 2
        Me.btnAcquireMoveDown.Tag = "Down"
        Me.ToolTip.SetToolTip(Me.btnAcquireMoveDown, " Moves the probe down the Travel distance")
        Me.btnAcquireMoveDown.UseVisualStyleBackColor = False
        '
        'txtAcquireCurrentZ1
        '
        Me.txtAcquireCurrentZ1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAcquireCurrentZ1.Location = New System.Drawing.Point(7, 101)
        Me.txtAcquireCurrentZ1.Name = "txtAcquireCurrentZ1"
        Me.txtAcquireCurrentZ1.ReadOnly = True
        Me.txtAcquireCurrentZ1.Size = New System.Drawing.Size(67, 20)
        Me.txtAcquireCurrentZ1.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.txtAcquireCurrentZ1, "Displays the current Z position or Z1 Position of the Access DH")
        '
        'tbExposure
        '
        Me.tbExposure.LargeChange = 1000
        Me.tbExposure.Location = New System.Drawing.Point(6, 19)
        Me.tbExposure.Maximum = 99499
        Me.tbExposure.Minimum = 10
        Me.tbExposure.Name = "tbExposure"
        Me.tbExposure.Size = New System.Drawing.Size(71, 45)
        Me.tbExposure.SmallChange = 100
        Me.tbExposure.TabIndex = 32
        Me.ToolTip.SetToolTip(Me.tbExposure, "Use Up/Down Arrow and PgUp/PgDn keys to adjust")
        Me.tbExposure.Value = 100
        '
        'tbFocus
        '
        Me.tbFocus.LargeChange = 1000
        Me.tbFocus.Location = New System.Drawing.Point(6, 19)
        Me.tbFocus.Maximum = 46000
        Me.tbFocus.Minimum = 1
        Me.tbFocus.Name = "tbFocus"
        Me.tbFocus.Size = New System.Drawing.Size(68, 45)
        Me.tbFocus.SmallChange = 10
        Me.tbFocus.TabIndex = 31
        Me.ToolTip.SetToolTip(Me.tbFocus, "Use Up/Down Arrow and PgUp/PgDn keys to adjust")
        Me.tbFocus.Value = 1
        '
        'tbGain
        '
        Me.tbGain.LargeChange = 10
        Me.tbGain.Location = New System.Drawing.Point(6, 19)
        Me.tbGain.Maximum = 240
        Me.tbGain.Name = "tbGain"
        Me.tbGain.Size = New System.Drawing.Size(71, 45)
        Me.tbGain.TabIndex = 32
        Me.ToolTip.SetToolTip(Me.tbGain, "Use Up/Down Arrow and PgUp/PgDn keys to adjust")
        '
        'tbSaturation
        '
        Me.tbSaturation.LargeChange = 10
        Me.tbSaturation.Location = New System.Drawing.Point(137, 146)
        Me.tbSaturation.Maximum = 200
        Me.tbSaturation.Name = "tbSaturation"
        Me.tbSaturation.Size = New System.Drawing.Size(72, 45)
        Me.tbSaturation.TabIndex = 35
        Me.ToolTip.SetToolTip(Me.tbSaturation, "Use Up/Down Arrow and PgUp/PgDn keys to adjust")
        '
        'tbGamma
        '
        Me.tbGamma.LargeChange = 20
        Me.tbGamma.Location = New System.Drawing.Point(138, 210)
        Me.tbGamma.Maximum = 400
        Me.tbGamma.Name = "tbGamma"
        Me.tbGamma.Size = New System.Drawing.Size(71, 45)
        Me.tbGamma.TabIndex = 33
        Me.ToolTip.SetToolTip(Me.tbGamma, "Use Up/Down Arrow and PgUp/PgDn keys to adjust")
        Me.tbGamma.Value = 10
        '
        'chkSameC
        '
        Me.chkSameC.AutoSize = True
        Me.chkSameC.Location = New System.Drawing.Point(144, 213)
        Me.chkSameC.Name = "chkSameC"
        Me.chkSameC.Size = New System.Drawing.Size(63, 17)
        Me.chkSameC.TabIndex = 24
        Me.chkSameC.Text = "Same C"
        Me.ToolTip.SetToolTip(Me.chkSameC, "Do not change Connection when clicking Comp/Net> if checked.")
        Me.chkSameC.UseVisualStyleBackColor = True
        Me.chkSameC.Visible = False
        '
        'btnAcquireUp
        '
        Me.btnAcquireUp.Location = New System.Drawing.Point(6, 172)
        Me.btnAcquireUp.Name = "btnAcquireUp"
        Me.btnAcquireUp.Size = New System.Drawing.Size(66, 23)
        Me.btnAcquireUp.TabIndex = 46
        Me.btnAcquireUp.Text = "Up"
        Me.ToolTip.SetToolTip(Me.btnAcquireUp, "Moves to the set up position")
        Me.btnAcquireUp.UseVisualStyleBackColor = True
        '
        'btnAcquireDown
        '
        Me.btnAcquireDown.Location = New System.Drawing.Point(6, 143)
        Me.btnAcquireDown.Name = "btnAcquireDown"
        Me.btnAcquireDown.Size = New System.Drawing.Size(66, 23)
        Me.btnAcquireDown.TabIndex = 45
        Me.btnAcquireDown.Text = "Down"
        Me.ToolTip.SetToolTip(Me.btnAcquireDown, "Moves the probes to down to the Z1 and Z2 set")
        Me.btnAcquireDown.UseVisualStyleBackColor = True
        '
        'btnAcquireToPin
        '
        Me.btnAcquireToPin.Location = New System.Drawing.Point(78, 172)
        Me.btnAcquireToPin.Name = "btnAcquireToPin"
        Me.btnAcquireToPin.Size = New System.Drawing.Size(58, 23)
        Me.btnAcquireToPin.TabIndex = 48
        Me.btnAcquireToPin.Text = "To Pin"
        Me.ToolTip.SetToolTip(Me.btnAcquireToPin, "Sets the location of the current pin in the tree")
        Me.btnAcquireToPin.UseVisualStyleBackColor = True
        '
        'btnAcquireResetProbes
        '
        Me.btnAcquireResetProbes.Location = New System.Drawing.Point(6, 201)
        Me.btnAcquireResetProbes.Name = "btnAcquireResetProbes"
        Me.btnAcquireResetProbes.Size = New System.Drawing.Size(66, 23)
        Me.btnAcquireResetProbes.TabIndex = 47
        Me.btnAcquireResetProbes.Text = "Reset XY"
        Me.ToolTip.SetToolTip(Me.btnAcquireResetProbes, "Clears the Z1 and Z2 XY positions")
        Me.btnAcquireResetProbes.UseVisualStyleBackColor = True
        '
        'btnAcquireSetDown
        '
        Me.btnAcquireSetDown.Location = New System.Drawing.Point(4, 237)
        Me.btnAcquireSetDown.Name = "btnAcquireSetDown"
        Me.btnAcquireSetDown.Size = New System.Drawing.Size(76, 23)
        Me.btnAcquireSetDown.TabIndex = 3
        Me.btnAcquireSetDown.Text = "Set Down"
        Me.ToolTip.SetToolTip(Me.btnAcquireSetDown, "Sets the Acquire Z Down position")
        Me.btnAcquireSetDown.UseVisualStyleBackColor = True
        '
        'btnAcquireSetUp
        '
        Me.btnAcquireSetUp.Location = New System.Drawing.Point(3, 208)
        Me.btnAcquireSetUp.Name = "btnAcquireSetUp"
        Me.btnAcquireSetUp.Size = New System.Drawing.Size(77, 23)
        Me.btnAcquireSetUp.TabIndex = 2
        Me.btnAcquireSetUp.Text = "Set Up"
        Me.ToolTip.SetToolTip(Me.btnAcquireSetUp, "Sets the Acquire Z Up position")
        Me.btnAcquireSetUp.UseVisualStyleBackColor = True
        '
        'btnAcquireHomeXY
        '
        Me.btnAcquireHomeXY.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnAcquireHomeXY.Image = CType(resources.GetObject("btnAcquireHomeXY.Image"), System.Drawing.Image)
        Me.btnAcquireHomeXY.Location = New System.Drawing.Point(31, 26)
        Me.btnAcquireHomeXY.Name = "btnAcquireHomeXY"
        Me.btnAcquireHomeXY.Size = New System.Drawing.Size(23, 21)
        Me.btnAcquireHomeXY.TabIndex = 55
        Me.btnAcquireHomeXY.Tag = "Home"
        Me.ToolTip.SetToolTip(Me.btnAcquireHomeXY, "Moves the camera to the back right corner of the Prober.")
        Me.btnAcquireHomeXY.UseVisualStyleBackColor = False
        '
        'btnAcquireBackLeft
        '
        Me.btnAcquireBackLeft.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnAcquireBackLeft.Image = CType(resources.GetObject("btnAcquireBackLeft.Image"), System.Drawing.Image)
        Me.btnAcquireBackLeft.Location = New System.Drawing.Point(6, 2)
        Me.btnAcquireBackLeft.Name = "btnAcquireBackLeft"
        Me.btnAcquireBackLeft.Size = New System.Drawing.Size(23, 21)
        Me.btnAcquireBackLeft.TabIndex = 51
        Me.btnAcquireBackLeft.Tag = "Back Left"
        Me.ToolTip.SetToolTip(Me.btnAcquireBackLeft, "Moves the camera towards the back and left the XY distance.")
        Me.btnAcquireBackLeft.UseVisualStyleBackColor = False
        '
        'btnAcquireForward
        '
        Me.btnAcquireForward.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnAcquireForward.Image = CType(resources.GetObject("btnAcquireForward.Image"), System.Drawing.Image)
        Me.btnAcquireForward.Location = New System.Drawing.Point(31, 50)
        Me.btnAcquireForward.Name = "btnAcquireForward"
        Me.btnAcquireForward.Size = New System.Drawing.Size(23, 21)
        Me.btnAcquireForward.TabIndex = 58
        Me.btnAcquireForward.Tag = "Forward"
        Me.ToolTip.SetToolTip(Me.btnAcquireForward, "Moves the camera towards the front the XY travel distance.")
        Me.btnAcquireForward.UseVisualStyleBackColor = False
        '
        'btnAcquireForwardLeft
        '
        Me.btnAcquireForwardLeft.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnAcquireForwardLeft.Image = CType(resources.GetObject("btnAcquireForwardLeft.Image"), System.Drawing.Image)
        Me.btnAcquireForwardLeft.Location = New System.Drawing.Point(6, 50)
        Me.btnAcquireForwardLeft.Name = "btnAcquireForwardLeft"
        Me.btnAcquireForwardLeft.Size = New System.Drawing.Size(23, 21)
        Me.btnAcquireForwardLeft.TabIndex = 57
        Me.btnAcquireForwardLeft.Tag = "Forward Left"
        Me.ToolTip.SetToolTip(Me.btnAcquireForwardLeft, "Moves the camera towards the front and left the XY travel distance.")
        Me.btnAcquireForwardLeft.UseVisualStyleBackColor = False
        '
        'btnAcquireLeft
        '
        Me.btnAcquireLeft.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnAcquireLeft.Image = CType(resources.GetObject("btnAcquireLeft.Image"), System.Drawing.Image)
        Me.btnAcquireLeft.Location = New System.Drawing.Point(6, 26)
        Me.btnAcquireLeft.Name = "btnAcquireLeft"
        Me.btnAcquireLeft.Size = New System.Drawing.Size(23, 21)
        Me.btnAcquireLeft.TabIndex = 54
        Me.btnAcquireLeft.Tag = "Left"
        Me.ToolTip.SetToolTip(Me.btnAcquireLeft, "Moves the camera towards the left the XY travel distance.")
        Me.btnAcquireLeft.UseVisualStyleBackColor = False
        '
        'btnAcquireBack
        '
        Me.btnAcquireBack.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnAcquireBack.Image = CType(resources.GetObject("btnAcquireBack.Image"), System.Drawing.Image)
        Me.btnAcquireBack.Location = New System.Drawing.Point(31, 2)
        Me.btnAcquireBack.Name = "btnAcquireBack"
        Me.btnAcquireBack.Size = New System.Drawing.Size(23, 21)
        Me.btnAcquireBack.TabIndex = 52
        Me.btnAcquireBack.Tag = "Back"
        Me.ToolTip.SetToolTip(Me.btnAcquireBack, "Moves the camera towards the back the XY travel distance.")
        Me.btnAcquireBack.UseVisualStyleBackColor = False
        '
        'btnAcquireForwardRight
        '
        Me.btnAcquireForwardRight.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnAcquireForwardRight.Image = CType(resources.GetObject("btnAcquireForwardRight.Image"), System.Drawing.Image)
        Me.btnAcquireForwardRight.Location = New System.Drawing.Point(56, 50)
        Me.btnAcquireForwardRight.Name = "btnAcquireForwardRight"
        Me.btnAcquireForwardRight.Size = New System.Drawing.Size(23, 21)
        Me.btnAcquireForwardRight.TabIndex = 59
        Me.btnAcquireForwardRight.Tag = "Forward Right"
        Me.ToolTip.SetToolTip(Me.btnAcquireForwardRight, "Moves the camera towards the front and right the XY travel distance.")
        Me.btnAcquireForwardRight.UseVisualStyleBackColor = False
        '
        'btnAcquireRight
        '
        Me.btnAcquireRight.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnAcquireRight.Image = CType(resources.GetObject("btnAcquireRight.Image"), System.Drawing.Image)
        Me.btnAcquireRight.Location = New System.Drawing.Point(56, 26)
        Me.btnAcquireRight.Name = "btnAcquireRight"
        Me.btnAcquireRight.Size = New System.Drawing.Size(23, 21)
        Me.btnAcquireRight.TabIndex = 56
        Me.btnAcquireRight.Tag = "Right"
        Me.ToolTip.SetToolTip(Me.btnAcquireRight, "Moves the camera towards the right the XY travel distance.")
        Me.btnAcquireRight.UseVisualStyleBackColor = False
        '
        'btnAcquireBackRight
        '
        Me.btnAcquireBackRight.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnAcquireBackRight.Image = CType(resources.GetObject("btnAcquireBackRight.Image"), System.Drawing.Image)
        Me.btnAcquireBackRight.Location = New System.Drawing.Point(56, 2)
        Me.btnAcquireBackRight.Name = "btnAcquireBackRight"
        Me.btnAcquireBackRight.Size = New System.Drawing.Size(23, 21)
        Me.btnAcquireBackRight.TabIndex = 53
        Me.btnAcquireBackRight.Tag = "Back Right"
        Me.ToolTip.SetToolTip(Me.btnAcquireBackRight, "Moves the camera towards the back and right the XY travel distance.")
        Me.btnAcquireBackRight.UseVisualStyleBackColor = False
        '
        'rbAcquireXYTravel2
        '
        Me.rbAcquireXYTravel2.AutoSize = True
        Me.rbAcquireXYTravel2.Location = New System.Drawing.Point(4, 38)
        Me.rbAcquireXYTravel2.Name = "rbAcquireXYTravel2"
        Me.rbAcquireXYTravel2.Size = New System.Drawing.Size(14, 13)
        Me.rbAcquireXYTravel2.TabIndex = 21
        Me.ToolTip.SetToolTip(Me.rbAcquireXYTravel2, "Selects the bottom travel distance for the X (left/right) and Y (back/forward) dir" &
        "ections.")
        Me.rbAcquireXYTravel2.UseVisualStyleBackColor = True
        '
        'rbAcquireXYTravel1
        '
        Me.rbAcquireXYTravel1.AutoSize = True
        Me.rbAcquireXYTravel1.Checked = True
        Me.rbAcquireXYTravel1.Location = New System.Drawing.Point(4, 16)
        Me.rbAcquireXYTravel1.Name = "rbAcquireXYTravel1"
        Me.rbAcquireXYTravel1.Size = New System.Drawing.Size(14, 13)
        Me.rbAcquireXYTravel1.TabIndex = 20
        Me.rbAcquireXYTravel1.TabStop = True
        Me.ToolTip.SetToolTip(Me.rbAcquireXYTravel1, "Selects the top travel distance for the X (left/right) and Y (back/forward) direction" &
        "s.")
        Me.rbAcquireXYTravel1.UseVisualStyleBackColor = True
        '
        'txtAcquireXYTravel1
        '
        Me.txtAcquireXYTravel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAcquireXYTravel1.Location = New System.Drawing.Point(22, 14)
        Me.txtAcquireXYTravel1.Name = "txtAcquireXYTravel1"
        Me.txtAcquireXYTravel1.Size = New System.Drawing.Size(78, 20)
        Me.txtAcquireXYTravel1.TabIndex = 19
        Me.ToolTip.SetToolTip(Me.txtAcquireXYTravel1, "Set the distance the camera will travel in the X (left/right) and Y (back/forward)" &
        " directions. ")
        '
        'txtAcquireXYTravel2
        '
        Me.txtAcquireXYTravel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAcquireXYTravel2.Location = New System.Drawing.Point(22, 36)
        Me.txtAcquireXYTravel2.Name = "txtAcquireXYTravel2"
        Me.txtAcquireXYTravel2.Size = New System.Drawing.Size(78, 20)
        Me.txtAcquireXYTravel2.TabIndex = 9
        Me.ToolTip.SetToolTip(Me.txtAcquireXYTravel2, "Set the distance the camera will travel in the X (left/right) and Y (back/forward)" &
        " directions. ")
        '
        'txtAcquireCurrentY
        '
        Me.txtAcquireCurrentY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAcquireCurrentY.Location = New System.Drawing.Point(18, 34)
        Me.txtAcquireCurrentY.Name = "txtAcquireCurrentY"
        Me.txtAcquireCurrentY.ReadOnly = True
        Me.txtAcquireCurrentY.Size = New System.Drawing.Size(46, 20)
        Me.txtAcquireCurrentY.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.txtAcquireCurrentY, "Displays the current Y position of the camera")
        '
        'txtAcquireCurrentX
        '
        Me.txtAcquireCurrentX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAcquireCurrentX.Location = New System.Drawing.Point(18, 13)
        Me.txtAcquireCurrentX.Name = "txtAcquireCurrentX"
        Me.txtAcquireCurrentX.ReadOnly = True
        Me.txtAcquireCurrentX.Size = New System.Drawing.Size(46, 20)
        Me.txtAcquireCurrentX.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtAcquireCurrentX, "Displays the current X position of the camera")
        '
        'txtAcquireMouseY
        '
        Me.txtAcquireMouseY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAcquireMouseY.Location = New System.Drawing.Point(18, 34)
        Me.txtAcquireMouseY.Name = "txtAcquireMouseY"
        Me.txtAcquireMouseY.ReadOnly = True
        Me.txtAcquireMouseY.Size = New System.Drawing.Size(46, 20)
        Me.txtAcquireMouseY.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.txtAcquireMouseY, "Displays the distance the mouse cursor is from the current camera Y position")
        '
        'txtAcquireMouseX
        '
        Me.txtAcquireMouseX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAcquireMouseX.Location = New System.Drawing.Point(18, 13)
        Me.txtAcquireMouseX.Name = "txtAcquireMouseX"
        Me.txtAcquireMouseX.ReadOnly = True
        Me.txtAcquireMouseX.Size = New System.Drawing.Size(46, 20)
        Me.txtAcquireMouseX.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtAcquireMouseX, "Displays the distance the mouse cursor is from the current camera X  position")
        '
        'btnAcquireFromPin
        '
        Me.btnAcquireFromPin.Location = New System.Drawing.Point(78, 143)
        Me.btnAcquireFromPin.Name = "btnAcquireFromPin"
        Me.btnAcquireFromPin.Size = New System.Drawing.Size(58, 23)
        Me.btnAcquireFromPin.TabIndex = 63
        Me.btnAcquireFromPin.Text = "From Pin"
        Me.ToolTip.SetToolTip(Me.btnAcquireFromPin, "Sets the location of the current pin in the tree")
        Me.btnAcquireFromPin.UseVisualStyleBackColor = True
        '
        'btnAcquireNext
        '
        Me.btnAcquireNext.Location = New System.Drawing.Point(121, 98)
        Me.btnAcquireNext.Name = "btnAcquireNext"
        Me.btnAcquireNext.Size = New System.Drawing.Size(58, 23)
        Me.btnAcquireNext.TabIndex = 64
        Me.btnAcquireNext.Text = "Next"
        Me.ToolTip.SetToolTip(Me.btnAcquireNext, "Sets the location of the current pin in the tree")
        Me.btnAcquireNext.UseVisualStyleBackColor = True
        '
        'btnAcquirePrevious
        '
        Me.btnAcquirePrevious.Location = New System.Drawing.Point(120, 127)
        Me.btnAcquirePrevious.Name = "btnAcquirePrevious"
        Me.btnAcquirePrevious.Size = New System.Drawing.Size(58, 23)
        Me.btnAcquirePrevious.TabIndex = 65
        Me.btnAcquirePrevious.Text = "Previous"
        Me.ToolTip.SetToolTip(Me.btnAcquirePrevious, "Sets the location of the current pin in the tree")
        Me.btnAcquirePrevious.UseVisualStyleBackColor = True
        '
        'tabAlign
        '
        Me.tabAlign.Controls.Add(Me.pnlAlign)
        Me.tabAlign.Location = New System.Drawing.Point(4, 22)
        Me.tabAlign.Name = "tabAlign"
        Me.tabAlign.Size = New System.Drawing.Size(421, 303)
        Me.tabAlign.TabIndex = 0
        Me.tabAlign.Text = "Align"
        Me.tabAlign.ToolTipText = "Creates alignment points or allows alignment of a board. "
        '
        'pnlAlign
        '
        Me.pnlAlign.Controls.Add(Me.LblStored)
        Me.pnlAlign.Controls.Add(Me.gbAlignAutoAlign)
        Me.pnlAlign.Controls.Add(Me.panelAlign)
        Me.pnlAlign.Controls.Add(Me.Label37)
        Me.pnlAlign.Controls.Add(Me.GroupBox2)
        Me.pnlAlign.Controls.Add(Me.btnHome)
        Me.pnlAlign.Controls.Add(Me.GroupBox1)
        Me.pnlAlign.Controls.Add(Me.btnBackLeft)
        Me.pnlAlign.Controls.Add(Me.btnForward)
        Me.pnlAlign.Controls.Add(Me.btnForwardLeft)
        Me.pnlAlign.Controls.Add(Me.btnLeft)
        Me.pnlAlign.Controls.Add(Me.btnBack)
        Me.pnlAlign.Controls.Add(Me.btnForwardRight)
        Me.pnlAlign.Controls.Add(Me.btnRight)
        Me.pnlAlign.Controls.Add(Me.btnBackRight)
        Me.pnlAlign.Controls.Add(Me.txtTravel)
        Me.pnlAlign.Controls.Add(Me.GroupBox38)
        Me.pnlAlign.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAlign.Location = New System.Drawing.Point(0, 0)
        Me.pnlAlign.Name = "pnlAlign"
        Me.pnlAlign.Size = New System.Drawing.Size(421, 303)
        Me.pnlAlign.TabIndex = 1
        '
        'LblStored
        '
        Me.LblStored.AutoSize = True
        Me.LblStored.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.LblStored.Location = New System.Drawing.Point(234, 15)
        Me.LblStored.Name = "LblStored"
        Me.LblStored.Size = New System.Drawing.Size(38, 13)
        Me.LblStored.TabIndex = 35
        Me.LblStored.Text = "Stored"
        Me.LblStored.Visible = False
        '
        'gbAlignAutoAlign
        '
        Me.gbAlignAutoAlign.Controls.Add(Me.btnAutoAlignCopyInfo)
        Me.gbAlignAutoAlign.Controls.Add(Me.lstAutoAlign)
        Me.gbAlignAutoAlign.Controls.Add(Me.btnAutoAlign)
        Me.gbAlignAutoAlign.Location = New System.Drawing.Point(78, 146)
        Me.gbAlignAutoAlign.Name = "gbAlignAutoAlign"
        Me.gbAlignAutoAlign.Size = New System.Drawing.Size(142, 116)
        Me.gbAlignAutoAlign.TabIndex = 16
        Me.gbAlignAutoAlign.TabStop = False
        '
        'panelAlign
        '
        Me.panelAlign.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelAlign.Controls.Add(Me.picAlignVerticalLine)
        Me.panelAlign.Controls.Add(Me.picAlignHorizontalLine)
        Me.panelAlign.Controls.Add(Me.picAlign)
        Me.panelAlign.Location = New System.Drawing.Point(232, 4)
        Me.panelAlign.Name = "panelAlign"
        Me.panelAlign.Size = New System.Drawing.Size(150, 120)
        Me.panelAlign.TabIndex = 27
        '
        'picAlignVerticalLine
        '
        Me.picAlignVerticalLine.BackColor = System.Drawing.Color.Red
        Me.picAlignVerticalLine.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picAlignVerticalLine.Location = New System.Drawing.Point(79, 33)
        Me.picAlignVerticalLine.Name = "picAlignVerticalLine"
        Me.picAlignVerticalLine.Size = New System.Drawing.Size(1, 50)
        Me.picAlignVerticalLine.TabIndex = 36
        Me.picAlignVerticalLine.TabStop = False
        '
        'picAlignHorizontalLine
        '
        Me.picAlignHorizontalLine.BackColor = System.Drawing.Color.Red
        Me.picAlignHorizontalLine.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picAlignHorizontalLine.Location = New System.Drawing.Point(43, 59)
        Me.picAlignHorizontalLine.Name = "picAlignHorizontalLine"
        Me.picAlignHorizontalLine.Size = New System.Drawing.Size(100, 1)
        Me.picAlignHorizontalLine.TabIndex = 37
        Me.picAlignHorizontalLine.TabStop = False
        '
        'picAlign
        '
        Me.picAlign.ContextMenu = Me.ContextMenu1
        Me.picAlign.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picAlign.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picAlign.Location = New System.Drawing.Point(0, 0)
        Me.picAlign.Name = "picAlign"
        Me.picAlign.Size = New System.Drawing.Size(146, 116)
        Me.picAlign.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picAlign.TabIndex = 0
        Me.picAlign.TabStop = False
        '
        'Label37
        '
        Me.Label37.ForeColor = System.Drawing.Color.Blue
        Me.Label37.Location = New System.Drawing.Point(6, 224)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(67, 28)
        Me.Label37.TabIndex = 15
        Me.Label37.Text = "Auto Align ROI Box"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtYPos)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtXPos)
        Me.GroupBox2.Location = New System.Drawing.Point(4, 99)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(70, 58)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Current"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(4, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(14, 14)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Y:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(3, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(14, 14)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "X"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtMousey)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtMouseX)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 163)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(70, 58)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Mouse"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 14)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Y:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(14, 14)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "X:"
        '
        'GroupBox38
        '
        Me.GroupBox38.Controls.Add(Me.btnImageDisplay100)
        Me.GroupBox38.Controls.Add(Me.cboAlign)
        Me.GroupBox38.Controls.Add(Me.btnAlignStoredImg)
        Me.GroupBox38.Controls.Add(Me.btnAlignSave)
        Me.GroupBox38.Controls.Add(Me.btnAlignSet)
        Me.GroupBox38.Location = New System.Drawing.Point(78, -3)
        Me.GroupBox38.Name = "GroupBox38"
        Me.GroupBox38.Size = New System.Drawing.Size(142, 143)
        Me.GroupBox38.TabIndex = 12
        Me.GroupBox38.TabStop = False
        '
        'tabHeight
        '
        Me.tabHeight.Controls.Add(Me.Panel7)
        Me.tabHeight.Location = New System.Drawing.Point(4, 22)
        Me.tabHeight.Name = "tabHeight"
        Me.tabHeight.Size = New System.Drawing.Size(421, 303)
        Me.tabHeight.TabIndex = 8
        Me.tabHeight.Tag = ""
        Me.tabHeight.Text = "Teach Height"
        Me.tabHeight.ToolTipText = "Sets the up and down positions of the probe tip."
        '
        'Panel7
        '
        Me.Panel7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel7.Controls.Add(Me.btnClearCompUp)
        Me.Panel7.Controls.Add(Me.Label39)
        Me.Panel7.Controls.Add(Me.GroupBox12)
        Me.Panel7.Controls.Add(Me.GroupBox7)
        Me.Panel7.Controls.Add(Me.cboPinHeight)
        Me.Panel7.Controls.Add(Me.btnHeightReset)
        Me.Panel7.Controls.Add(Me.gbTeachHeightProbe)
        Me.Panel7.Controls.Add(Me.btnCancel)
        Me.Panel7.Controls.Add(Me.GroupBox5)
        Me.Panel7.Controls.Add(Me.GroupBox28)
        Me.Panel7.Controls.Add(Me.gbComponent)
        Me.Panel7.Controls.Add(Me.btnPinCheck)
        Me.Panel7.Controls.Add(Me.GroupBox27)
        Me.Panel7.Location = New System.Drawing.Point(3, 4)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(380, 265)
        Me.Panel7.TabIndex = 0
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(7, 156)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(25, 13)
        Me.Label39.TabIndex = 44
        Me.Label39.Text = "Pin:"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.btnSaveAllPinZDown)
        Me.GroupBox12.Location = New System.Drawing.Point(175, 162)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(198, 46)
        Me.GroupBox12.TabIndex = 43
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Component Z Down"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.btnMoveSequenceDown)
        Me.GroupBox7.Controls.Add(Me.txtStoredSeqZDown)
        Me.GroupBox7.Controls.Add(Me.btnSaveSeqZDown)
        Me.GroupBox7.Location = New System.Drawing.Point(175, 52)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(198, 50)
        Me.GroupBox7.TabIndex = 42
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Sequence Z Down"
        '
        'gbTeachHeightProbe
        '
        Me.gbTeachHeightProbe.Controls.Add(Me.rbTeachHeightRight)
        Me.gbTeachHeightProbe.Controls.Add(Me.rbTeachHeightBoth)
        Me.gbTeachHeightProbe.Controls.Add(Me.rbTeachHeightLeft)
        Me.gbTeachHeightProbe.Location = New System.Drawing.Point(101, 0)
        Me.gbTeachHeightProbe.Name = "gbTeachHeightProbe"
        Me.gbTeachHeightProbe.Size = New System.Drawing.Size(68, 90)
        Me.gbTeachHeightProbe.TabIndex = 40
        Me.gbTeachHeightProbe.TabStop = False
        Me.gbTeachHeightProbe.Text = "Probe"
        Me.gbTeachHeightProbe.Visible = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnMoveSequenceUp)
        Me.GroupBox5.Controls.Add(Me.txtStoredSeqZUp)
        Me.GroupBox5.Controls.Add(Me.btnSaveSeqZUp)
        Me.GroupBox5.Location = New System.Drawing.Point(175, 0)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(198, 50)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Sequence Z Up"
        '
        'GroupBox28
        '
        Me.GroupBox28.Controls.Add(Me.txtZ2Pos)
        Me.GroupBox28.Controls.Add(Me.cboZTravelTeachHeight)
        Me.GroupBox28.Controls.Add(Me.btnZHome)
        Me.GroupBox28.Controls.Add(Me.btnZUp)
        Me.GroupBox28.Controls.Add(Me.btnZDown)
        Me.GroupBox28.Controls.Add(Me.Label32)
        Me.GroupBox28.Controls.Add(Me.Label33)
        Me.GroupBox28.Controls.Add(Me.txtZPos)
        Me.GroupBox28.Location = New System.Drawing.Point(3, 0)
        Me.GroupBox28.Name = "GroupBox28"
        Me.GroupBox28.Size = New System.Drawing.Size(92, 153)
        Me.GroupBox28.TabIndex = 0
        Me.GroupBox28.TabStop = False
        Me.GroupBox28.Text = "Z Move"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(7, 43)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(48, 16)
        Me.Label32.TabIndex = 3
        Me.Label32.Text = "Z Travel"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(7, 86)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(56, 12)
        Me.Label33.TabIndex = 5
        Me.Label33.Text = "Current Z"
        '
        'gbComponent
        '
        Me.gbComponent.Controls.Add(Me.btnMoveCompNetUp)
        Me.gbComponent.Controls.Add(Me.txtStoredCompZUp)
        Me.gbComponent.Controls.Add(Me.btnSaveCompZUp)
        Me.gbComponent.Location = New System.Drawing.Point(175, 108)
        Me.gbComponent.Name = "gbComponent"
        Me.gbComponent.Size = New System.Drawing.Size(198, 48)
        Me.gbComponent.TabIndex = 2
        Me.gbComponent.TabStop = False
        Me.gbComponent.Text = "Component Z Up"
        '
        'GroupBox27
        '
        Me.GroupBox27.Controls.Add(Me.btnMovePinDown)
        Me.GroupBox27.Controls.Add(Me.txtStoredPinZDown)
        Me.GroupBox27.Controls.Add(Me.btnSavePinZDown)
        Me.GroupBox27.Location = New System.Drawing.Point(175, 212)
        Me.GroupBox27.Name = "GroupBox27"
        Me.GroupBox27.Size = New System.Drawing.Size(198, 46)
        Me.GroupBox27.TabIndex = 3
        Me.GroupBox27.TabStop = False
        Me.GroupBox27.Text = "Pin Z Down"
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.tabOffset)
        Me.TabControl.Controls.Add(Me.tabTeach)
        Me.TabControl.Controls.Add(Me.tabRealign)
        Me.TabControl.Controls.Add(Me.tabPanelize)
        Me.TabControl.Controls.Add(Me.tabAlign)
        Me.TabControl.Controls.Add(Me.tabHeight)
        Me.TabControl.Controls.Add(Me.tabCamera)
        Me.TabControl.Controls.Add(Me.tabProbe)
        Me.TabControl.Controls.Add(Me.tabAcquire)
        Me.TabControl.Cursor = System.Windows.Forms.Cursors.Default
        Me.TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl.ItemSize = New System.Drawing.Size(42, 18)
        Me.TabControl.Location = New System.Drawing.Point(0, 0)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(429, 329)
        Me.TabControl.TabIndex = 0
        '
        'tabTeach
        '
        Me.tabTeach.Controls.Add(Me.PanelTeach)
        Me.tabTeach.Controls.Add(Me.Panel2)
        Me.tabTeach.Location = New System.Drawing.Point(4, 22)
        Me.tabTeach.Name = "tabTeach"
        Me.tabTeach.Size = New System.Drawing.Size(421, 303)
        Me.tabTeach.TabIndex = 7
        Me.tabTeach.Text = "Teach"
        Me.tabTeach.ToolTipText = "Sets and verifies XY coordinates of pins"
        '
        'PanelTeach
        '
        Me.PanelTeach.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelTeach.Controls.Add(Me.lblTeachCompNet)
        Me.PanelTeach.Controls.Add(Me.picTeachVerticalLine)
        Me.PanelTeach.Controls.Add(Me.picTeachHorizontalLine)
        Me.PanelTeach.Controls.Add(Me.picTeach)
        Me.PanelTeach.Location = New System.Drawing.Point(232, 4)
        Me.PanelTeach.Name = "PanelTeach"
        Me.PanelTeach.Size = New System.Drawing.Size(150, 120)
        Me.PanelTeach.TabIndex = 23
        '
        'lblTeachCompNet
        '
        Me.lblTeachCompNet.AutoSize = True
        Me.lblTeachCompNet.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblTeachCompNet.Location = New System.Drawing.Point(4, 9)
        Me.lblTeachCompNet.Name = "lblTeachCompNet"
        Me.lblTeachCompNet.Size = New System.Drawing.Size(56, 13)
        Me.lblTeachCompNet.TabIndex = 37
        Me.lblTeachCompNet.Text = "Comp/Net"
        '
        'picTeachVerticalLine
        '
        Me.picTeachVerticalLine.BackColor = System.Drawing.Color.Red
        Me.picTeachVerticalLine.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picTeachVerticalLine.Location = New System.Drawing.Point(66, 46)
        Me.picTeachVerticalLine.Name = "picTeachVerticalLine"
        Me.picTeachVerticalLine.Size = New System.Drawing.Size(1, 50)
        Me.picTeachVerticalLine.TabIndex = 35
        Me.picTeachVerticalLine.TabStop = False
        '
        'picTeachHorizontalLine
        '
        Me.picTeachHorizontalLine.BackColor = System.Drawing.Color.Red
        Me.picTeachHorizontalLine.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picTeachHorizontalLine.Location = New System.Drawing.Point(31, 68)
        Me.picTeachHorizontalLine.Name = "picTeachHorizontalLine"
        Me.picTeachHorizontalLine.Size = New System.Drawing.Size(100, 1)
        Me.picTeachHorizontalLine.TabIndex = 36
        Me.picTeachHorizontalLine.TabStop = False
        '
        'picTeach
        '
        Me.picTeach.ContextMenu = Me.ContextMenu1
        Me.picTeach.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picTeach.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picTeach.Location = New System.Drawing.Point(0, 0)
        Me.picTeach.Name = "picTeach"
        Me.picTeach.Size = New System.Drawing.Size(146, 116)
        Me.picTeach.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picTeach.TabIndex = 0
        Me.picTeach.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.chkSameC)
        Me.Panel2.Controls.Add(Me.chkSameZ)
        Me.Panel2.Controls.Add(Me.gbTeachConnect)
        Me.Panel2.Controls.Add(Me.btnTeachImage100Percent)
        Me.Panel2.Controls.Add(Me.GroupBox8)
        Me.Panel2.Controls.Add(Me.btnTeachNextComponent)
        Me.Panel2.Controls.Add(Me.gbTeachProbe)
        Me.Panel2.Controls.Add(Me.gbGroupSize)
        Me.Panel2.Controls.Add(Me.GroupBox3)
        Me.Panel2.Controls.Add(Me.btnHomeTeach)
        Me.Panel2.Controls.Add(Me.GroupBox4)
        Me.Panel2.Controls.Add(Me.btnBackLeftTeach)
        Me.Panel2.Controls.Add(Me.btnForwardTeach)
        Me.Panel2.Controls.Add(Me.btnForwardLeftTeach)
        Me.Panel2.Controls.Add(Me.btnLeftTeach)
        Me.Panel2.Controls.Add(Me.btnBackTeach)
        Me.Panel2.Controls.Add(Me.btnForwardRightTeach)
        Me.Panel2.Controls.Add(Me.btnRightTeach)
        Me.Panel2.Controls.Add(Me.btnBackRightTeach)
        Me.Panel2.Controls.Add(Me.GroupBox6)
        Me.Panel2.Controls.Add(Me.btnReset)
        Me.Panel2.Location = New System.Drawing.Point(4, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(225, 291)
        Me.Panel2.TabIndex = 0
        '
        'gbTeachConnect
        '
        Me.gbTeachConnect.Controls.Add(Me.rbTeachCommon)
        Me.gbTeachConnect.Controls.Add(Me.rbTeachSignal)
        Me.gbTeachConnect.Location = New System.Drawing.Point(135, 234)
        Me.gbTeachConnect.Name = "gbTeachConnect"
        Me.gbTeachConnect.Size = New System.Drawing.Size(83, 51)
        Me.gbTeachConnect.TabIndex = 22
        Me.gbTeachConnect.TabStop = False
        Me.gbTeachConnect.Text = "Connect"
        Me.gbTeachConnect.Visible = False
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.rbTravelTeach2)
        Me.GroupBox8.Controls.Add(Me.rbTravelTeach1)
        Me.GroupBox8.Controls.Add(Me.txtTravelTeach1)
        Me.GroupBox8.Controls.Add(Me.txtTravelTeach2)
        Me.GroupBox8.Location = New System.Drawing.Point(3, 77)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(73, 60)
        Me.GroupBox8.TabIndex = 20
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "XY Travel"
        '
        'gbTeachProbe
        '
        Me.gbTeachProbe.Controls.Add(Me.rbTeachProbeRight)
        Me.gbTeachProbe.Controls.Add(Me.rbTeachProbeLeft)
        Me.gbTeachProbe.Location = New System.Drawing.Point(79, 234)
        Me.gbTeachProbe.Name = "gbTeachProbe"
        Me.gbTeachProbe.Size = New System.Drawing.Size(50, 51)
        Me.gbTeachProbe.TabIndex = 13
        Me.gbTeachProbe.TabStop = False
        Me.gbTeachProbe.Text = "Probe"
        Me.gbTeachProbe.Visible = False
        '
        'gbGroupSize
        '
        Me.gbGroupSize.Controls.Add(Me.cboGroup)
        Me.gbGroupSize.Controls.Add(Me.btnSetGroup)
        Me.gbGroupSize.Location = New System.Drawing.Point(82, 102)
        Me.gbGroupSize.Name = "gbGroupSize"
        Me.gbGroupSize.Size = New System.Drawing.Size(136, 48)
        Me.gbGroupSize.TabIndex = 15
        Me.gbGroupSize.TabStop = False
        Me.gbGroupSize.Text = "Pins In Group"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.txtYPosTeach)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.txtXPosTeach)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 139)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(70, 58)
        Me.GroupBox3.TabIndex = 16
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Current"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(4, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(14, 14)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Y:"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(3, 17)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(14, 14)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "X"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.txtMouseYTeach)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.txtMouseXTeach)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 200)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(70, 58)
        Me.GroupBox4.TabIndex = 17
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Mouse"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(4, 40)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(14, 14)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Y:"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(3, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(14, 14)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "X:"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.chkTeachPinIncrement)
        Me.GroupBox6.Controls.Add(Me.btnTeach0SetNetPin)
        Me.GroupBox6.Controls.Add(Me.btnTeachSetNet)
        Me.GroupBox6.Controls.Add(Me.btnSetPin)
        Me.GroupBox6.Controls.Add(Me.cboPin)
        Me.GroupBox6.Location = New System.Drawing.Point(82, 3)
        Me.GroupBox6.Name = "GroupBox6"
    End Sub

#End Region ':: [ End Initialize ] ::::::::::::::::::::::::::::::::::::::::::::::::::

End Class
