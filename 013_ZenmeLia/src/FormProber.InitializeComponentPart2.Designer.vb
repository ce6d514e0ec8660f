Partial Class FormProber
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()

        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProber))
        Me.btnZDownOffset.Location = New System.Drawing.Point(48, 12)
        Me.btnZDownOffset.Name = "btnZDownOffset"
        Me.btnZDownOffset.Size = New System.Drawing.Size(21, 21)
        Me.btnZDownOffset.TabIndex = 2
        Me.btnZDownOffset.Tag = "Down"
        Me.ToolTip.SetToolTip(Me.btnZDownOffset, "Down")
        Me.btnZDownOffset.UseVisualStyleBackColor = False
        '
        'btnHomeOffset
        '
        Me.btnHomeOffset.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnHomeOffset.Image = CType(resources.GetObject("btnHomeOffset.Image"), System.Drawing.Image)
        Me.btnHomeOffset.Location = New System.Drawing.Point(28, 26)
        Me.btnHomeOffset.Name = "btnHomeOffset"
        Me.btnHomeOffset.Size = New System.Drawing.Size(23, 21)
        Me.btnHomeOffset.TabIndex = 4
        Me.btnHomeOffset.Tag = "Home"
        Me.ToolTip.SetToolTip(Me.btnHomeOffset, "Moves the camera/probe to the back right corner of the Prober.")
        Me.btnHomeOffset.UseVisualStyleBackColor = False
        '
        'btnBackLeftOffset
        '
        Me.btnBackLeftOffset.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnBackLeftOffset.Image = CType(resources.GetObject("btnBackLeftOffset.Image"), System.Drawing.Image)
        Me.btnBackLeftOffset.Location = New System.Drawing.Point(3, 2)
        Me.btnBackLeftOffset.Name = "btnBackLeftOffset"
        Me.btnBackLeftOffset.Size = New System.Drawing.Size(23, 21)
        Me.btnBackLeftOffset.TabIndex = 0
        Me.btnBackLeftOffset.Tag = "Back Left"
        Me.ToolTip.SetToolTip(Me.btnBackLeftOffset, "Moves the camera/probe towards the back and to the left the XY distance.")
        Me.btnBackLeftOffset.UseVisualStyleBackColor = False
        '
        'btnForwardOffset
        '
        Me.btnForwardOffset.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnForwardOffset.Image = CType(resources.GetObject("btnForwardOffset.Image"), System.Drawing.Image)
        Me.btnForwardOffset.Location = New System.Drawing.Point(28, 50)
        Me.btnForwardOffset.Name = "btnForwardOffset"
        Me.btnForwardOffset.Size = New System.Drawing.Size(23, 21)
        Me.btnForwardOffset.TabIndex = 7
        Me.btnForwardOffset.Tag = "Forward"
        Me.ToolTip.SetToolTip(Me.btnForwardOffset, "Moves the camera/probe towards the front the XY travel distance.")
        Me.btnForwardOffset.UseVisualStyleBackColor = False
        '
        'btnForwardLeftOffset
        '
        Me.btnForwardLeftOffset.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnForwardLeftOffset.Image = CType(resources.GetObject("btnForwardLeftOffset.Image"), System.Drawing.Image)
        Me.btnForwardLeftOffset.Location = New System.Drawing.Point(3, 50)
        Me.btnForwardLeftOffset.Name = "btnForwardLeftOffset"
        Me.btnForwardLeftOffset.Size = New System.Drawing.Size(23, 21)
        Me.btnForwardLeftOffset.TabIndex = 6
        Me.btnForwardLeftOffset.Tag = "Forward Left"
        Me.ToolTip.SetToolTip(Me.btnForwardLeftOffset, "Moves the camera/probe towards the front and to the left the XY travel distance.")
        Me.btnForwardLeftOffset.UseVisualStyleBackColor = False
        '
        'btnLeftOffset
        '
        Me.btnLeftOffset.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnLeftOffset.Image = CType(resources.GetObject("btnLeftOffset.Image"), System.Drawing.Image)
        Me.btnLeftOffset.Location = New System.Drawing.Point(3, 26)
        Me.btnLeftOffset.Name = "btnLeftOffset"
        Me.btnLeftOffset.Size = New System.Drawing.Size(23, 21)
        Me.btnLeftOffset.TabIndex = 3
        Me.btnLeftOffset.Tag = "Left"
        Me.ToolTip.SetToolTip(Me.btnLeftOffset, "Moves the camera/probe towards the left the XY travel distance.")
        Me.btnLeftOffset.UseVisualStyleBackColor = False
        '
        'btnBackOffset
        '
        Me.btnBackOffset.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnBackOffset.Image = CType(resources.GetObject("btnBackOffset.Image"), System.Drawing.Image)
        Me.btnBackOffset.Location = New System.Drawing.Point(28, 2)
        Me.btnBackOffset.Name = "btnBackOffset"
        Me.btnBackOffset.Size = New System.Drawing.Size(23, 21)
        Me.btnBackOffset.TabIndex = 1
        Me.btnBackOffset.Tag = "Back"
        Me.ToolTip.SetToolTip(Me.btnBackOffset, "Moves the camera/probe towards the back of the XY travel distance.")
        Me.btnBackOffset.UseVisualStyleBackColor = False
        '
        'btnForwardRightOffset
        '
        Me.btnForwardRightOffset.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnForwardRightOffset.Image = CType(resources.GetObject("btnForwardRightOffset.Image"), System.Drawing.Image)
        Me.btnForwardRightOffset.Location = New System.Drawing.Point(53, 50)
        Me.btnForwardRightOffset.Name = "btnForwardRightOffset"
        Me.btnForwardRightOffset.Size = New System.Drawing.Size(23, 21)
        Me.btnForwardRightOffset.TabIndex = 8
        Me.btnForwardRightOffset.Tag = "Forward Right"
        Me.ToolTip.SetToolTip(Me.btnForwardRightOffset, "Moves the camera/probe towards the front and to the right the XY travel distance." &
        "")
        Me.btnForwardRightOffset.UseVisualStyleBackColor = False
        '
        'btnRightOffset
        '
        Me.btnRightOffset.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnRightOffset.Image = CType(resources.GetObject("btnRightOffset.Image"), System.Drawing.Image)
        Me.btnRightOffset.Location = New System.Drawing.Point(53, 26)
        Me.btnRightOffset.Name = "btnRightOffset"
        Me.btnRightOffset.Size = New System.Drawing.Size(23, 21)
        Me.btnRightOffset.TabIndex = 5
        Me.btnRightOffset.Tag = "Right"
        Me.ToolTip.SetToolTip(Me.btnRightOffset, "Moves the camera/probe towards the right the XY travel distance.")
        Me.btnRightOffset.UseVisualStyleBackColor = False
        '
        'btnBackRightOffset
        '
        Me.btnBackRightOffset.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnBackRightOffset.Image = CType(resources.GetObject("btnBackRightOffset.Image"), System.Drawing.Image)
        Me.btnBackRightOffset.Location = New System.Drawing.Point(53, 2)
        Me.btnBackRightOffset.Name = "btnBackRightOffset"
        Me.btnBackRightOffset.Size = New System.Drawing.Size(23, 21)
        Me.btnBackRightOffset.TabIndex = 2
        Me.btnBackRightOffset.Tag = "Back Right"
        Me.ToolTip.SetToolTip(Me.btnBackRightOffset, "Moves the camera/probe towards the back and to the right the XY travel distance." &
        "")
        Me.btnBackRightOffset.UseVisualStyleBackColor = False
        '
        'btnHomePane
        '
        Me.btnHomePane.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnHomePane.Image = CType(resources.GetObject("btnHomePane.Image"), System.Drawing.Image)
        Me.btnHomePane.Location = New System.Drawing.Point(28, 26)
        Me.btnHomePane.Name = "btnHomePane"
        Me.btnHomePane.Size = New System.Drawing.Size(23, 21)
        Me.btnHomePane.TabIndex = 4
        Me.btnHomePane.Tag = "Home"
        Me.ToolTip.SetToolTip(Me.btnHomePane, "Moves the camera to the back right corner of the Prober.")
        Me.btnHomePane.UseVisualStyleBackColor = False
        '
        'btnBackLeftPane
        '
        Me.btnBackLeftPane.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnBackLeftPane.Image = CType(resources.GetObject("btnBackLeftPane.Image"), System.Drawing.Image)
        Me.btnBackLeftPane.Location = New System.Drawing.Point(3, 2)
        Me.btnBackLeftPane.Name = "btnBackLeftPane"
        Me.btnBackLeftPane.Size = New System.Drawing.Size(23, 21)
        Me.btnBackLeftPane.TabIndex = 0
        Me.btnBackLeftPane.Tag = "Back Left"
        Me.ToolTip.SetToolTip(Me.btnBackLeftPane, "Moves the camera towards the back and left the XY distance.")
        Me.btnBackLeftPane.UseVisualStyleBackColor = False
        '
        'btnForwardPane
        '
        Me.btnForwardPane.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnForwardPane.Image = CType(resources.GetObject("btnForwardPane.Image"), System.Drawing.Image)
        Me.btnForwardPane.Location = New System.Drawing.Point(28, 50)
        Me.btnForwardPane.Name = "btnForwardPane"
        Me.btnForwardPane.Size = New System.Drawing.Size(23, 21)
        Me.btnForwardPane.TabIndex = 7
        Me.btnForwardPane.Tag = "Forward"
        Me.ToolTip.SetToolTip(Me.btnForwardPane, "Moves the camera towards the front the XY travel distance.")
        Me.btnForwardPane.UseVisualStyleBackColor = False
        '
        'btnForwardLeftPane
        '
        Me.btnForwardLeftPane.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnForwardLeftPane.Image = CType(resources.GetObject("btnForwardLeftPane.Image"), System.Drawing.Image)
        Me.btnForwardLeftPane.Location = New System.Drawing.Point(3, 50)
        Me.btnForwardLeftPane.Name = "btnForwardLeftPane"
        Me.btnForwardLeftPane.Size = New System.Drawing.Size(23, 21)
        Me.btnForwardLeftPane.TabIndex = 6
        Me.btnForwardLeftPane.Tag = "Forward Left"
        Me.ToolTip.SetToolTip(Me.btnForwardLeftPane, "Moves the camera towards the front and left the XY travel distance.")
        Me.btnForwardLeftPane.UseVisualStyleBackColor = False
        '
        'btnLeftPane
        '
        Me.btnLeftPane.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnLeftPane.Image = CType(resources.GetObject("btnLeftPane.Image"), System.Drawing.Image)
        Me.btnLeftPane.Location = New System.Drawing.Point(3, 26)
        Me.btnLeftPane.Name = "btnLeftPane"
        Me.btnLeftPane.Size = New System.Drawing.Size(23, 21)
        Me.btnLeftPane.TabIndex = 3
        Me.btnLeftPane.Tag = "Left"
        Me.ToolTip.SetToolTip(Me.btnLeftPane, "Moves the camera towards the left the XY travel distance.")
        Me.btnLeftPane.UseVisualStyleBackColor = False
        '
        'btnBackPane
        '
        Me.btnBackPane.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnBackPane.Image = CType(resources.GetObject("btnBackPane.Image"), System.Drawing.Image)
        Me.btnBackPane.Location = New System.Drawing.Point(28, 2)
        Me.btnBackPane.Name = "btnBackPane"
        Me.btnBackPane.Size = New System.Drawing.Size(23, 21)
        Me.btnBackPane.TabIndex = 1
        Me.btnBackPane.Tag = "Back"
        Me.ToolTip.SetToolTip(Me.btnBackPane, "Moves the camera towards the back the XY travel distance.")
        Me.btnBackPane.UseVisualStyleBackColor = False
        '
        'btnForwardRightPane
        '
        Me.btnForwardRightPane.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnForwardRightPane.Image = CType(resources.GetObject("btnForwardRightPane.Image"), System.Drawing.Image)
        Me.btnForwardRightPane.Location = New System.Drawing.Point(53, 50)
        Me.btnForwardRightPane.Name = "btnForwardRightPane"
        Me.btnForwardRightPane.Size = New System.Drawing.Size(23, 21)
        Me.btnForwardRightPane.TabIndex = 8
        Me.btnForwardRightPane.Tag = "Forward Right"
        Me.ToolTip.SetToolTip(Me.btnForwardRightPane, "Moves the camera towards the front and right the XY travel distance.")
        Me.btnForwardRightPane.UseVisualStyleBackColor = False
        '
        'btnRightPane
        '
        Me.btnRightPane.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnRightPane.Image = CType(resources.GetObject("btnRightPane.Image"), System.Drawing.Image)
        Me.btnRightPane.Location = New System.Drawing.Point(53, 26)
        Me.btnRightPane.Name = "btnRightPane"
        Me.btnRightPane.Size = New System.Drawing.Size(23, 21)
        Me.btnRightPane.TabIndex = 5
        Me.btnRightPane.Tag = "Right"
        Me.ToolTip.SetToolTip(Me.btnRightPane, "Moves the camera towards the right the XY travel distance.")
        Me.btnRightPane.UseVisualStyleBackColor = False
        '
        'btnBackRightPane
        '
        Me.btnBackRightPane.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnBackRightPane.Image = CType(resources.GetObject("btnBackRightPane.Image"), System.Drawing.Image)
        Me.btnBackRightPane.Location = New System.Drawing.Point(53, 2)
        Me.btnBackRightPane.Name = "btnBackRightPane"
        Me.btnBackRightPane.Size = New System.Drawing.Size(23, 21)
        Me.btnBackRightPane.TabIndex = 2
        Me.btnBackRightPane.Tag = "Back Right"
        Me.ToolTip.SetToolTip(Me.btnBackRightPane, "Moves the camera towards the back and right the XY travel distance.")
        Me.btnBackRightPane.UseVisualStyleBackColor = False
        '
        'btnHomeRealign
        '
        Me.btnHomeRealign.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnHomeRealign.Image = CType(resources.GetObject("btnHomeRealign.Image"), System.Drawing.Image)
        Me.btnHomeRealign.Location = New System.Drawing.Point(28, 26)
        Me.btnHomeRealign.Name = "btnHomeRealign"
        Me.btnHomeRealign.Size = New System.Drawing.Size(23, 21)
        Me.btnHomeRealign.TabIndex = 4
        Me.btnHomeRealign.Tag = "Home"
        Me.ToolTip.SetToolTip(Me.btnHomeRealign, "Moves the camera to the back right corner of the Prober.")
        Me.btnHomeRealign.UseVisualStyleBackColor = False
        '
        'btnBackLeftRealign
        '
        Me.btnBackLeftRealign.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnBackLeftRealign.Image = CType(resources.GetObject("btnBackLeftRealign.Image"), System.Drawing.Image)
        Me.btnBackLeftRealign.Location = New System.Drawing.Point(3, 2)
        Me.btnBackLeftRealign.Name = "btnBackLeftRealign"
        Me.btnBackLeftRealign.Size = New System.Drawing.Size(23, 21)
        Me.btnBackLeftRealign.TabIndex = 0
        Me.btnBackLeftRealign.Tag = "Back Left"
        Me.ToolTip.SetToolTip(Me.btnBackLeftRealign, "Moves the camera towards the back and left the XY distance.")
        Me.btnBackLeftRealign.UseVisualStyleBackColor = False
        '
        'btnForwardRealign
        '
        Me.btnForwardRealign.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnForwardRealign.Image = CType(resources.GetObject("btnForwardRealign.Image"), System.Drawing.Image)
        Me.btnForwardRealign.Location = New System.Drawing.Point(28, 50)
        Me.btnForwardRealign.Name = "btnForwardRealign"
        Me.btnForwardRealign.Size = New System.Drawing.Size(23, 21)
        Me.btnForwardRealign.TabIndex = 7
        Me.btnForwardRealign.Tag = "Forward"
        Me.ToolTip.SetToolTip(Me.btnForwardRealign, "Moves the camera towards the front the XY travel distance.")
        Me.btnForwardRealign.UseVisualStyleBackColor = False
        '
        'btnForwardLeftRealign
        '
        Me.btnForwardLeftRealign.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnForwardLeftRealign.Image = CType(resources.GetObject("btnForwardLeftRealign.Image"), System.Drawing.Image)
        Me.btnForwardLeftRealign.Location = New System.Drawing.Point(3, 50)
        Me.btnForwardLeftRealign.Name = "btnForwardLeftRealign"
        Me.btnForwardLeftRealign.Size = New System.Drawing.Size(23, 21)
        Me.btnForwardLeftRealign.TabIndex = 6
        Me.btnForwardLeftRealign.Tag = "Forward Left"
        Me.ToolTip.SetToolTip(Me.btnForwardLeftRealign, "Moves the camera towards the front and left the XY travel distance.")
        Me.btnForwardLeftRealign.UseVisualStyleBackColor = False
        '
        'btnLeftRealign
        '
        Me.btnLeftRealign.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnLeftRealign.Image = CType(resources.GetObject("btnLeftRealign.Image"), System.Drawing.Image)
        Me.btnLeftRealign.Location = New System.Drawing.Point(3, 26)
        Me.btnLeftRealign.Name = "btnLeftRealign"
        Me.btnLeftRealign.Size = New System.Drawing.Size(23, 21)
        Me.btnLeftRealign.TabIndex = 3
        Me.btnLeftRealign.Tag = "Left"
        Me.ToolTip.SetToolTip(Me.btnLeftRealign, "Moves the camera towards the left the XY travel distance.")
        Me.btnLeftRealign.UseVisualStyleBackColor = False
        '
        'btnBackRealign
        '
        Me.btnBackRealign.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnBackRealign.Image = CType(resources.GetObject("btnBackRealign.Image"), System.Drawing.Image)
        Me.btnBackRealign.Location = New System.Drawing.Point(28, 2)
        Me.btnBackRealign.Name = "btnBackRealign"
        Me.btnBackRealign.Size = New System.Drawing.Size(23, 21)
        Me.btnBackRealign.TabIndex = 1
        Me.btnBackRealign.Tag = "Back"
        Me.ToolTip.SetToolTip(Me.btnBackRealign, "Moves the camera towards the back the XY travel distance.")
        Me.btnBackRealign.UseVisualStyleBackColor = False
        '
        'btnForwardRightRealign
        '
        Me.btnForwardRightRealign.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnForwardRightRealign.Image = CType(resources.GetObject("btnForwardRightRealign.Image"), System.Drawing.Image)
        Me.btnForwardRightRealign.Location = New System.Drawing.Point(53, 50)
        Me.btnForwardRightRealign.Name = "btnForwardRightRealign"
        Me.btnForwardRightRealign.Size = New System.Drawing.Size(23, 21)
        Me.btnForwardRightRealign.TabIndex = 8
        Me.btnForwardRightRealign.Tag = "Forward Right"
        Me.ToolTip.SetToolTip(Me.btnForwardRightRealign, "Moves the camera towards the front and right the XY travel distance.")
        Me.btnForwardRightRealign.UseVisualStyleBackColor = False
        '
        'btnRightRealign
        '
        Me.btnRightRealign.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnRightRealign.Image = CType(resources.GetObject("btnRightRealign.Image"), System.Drawing.Image)
        Me.btnRightRealign.Location = New System.Drawing.Point(53, 26)
        Me.btnRightRealign.Name = "btnRightRealign"
        Me.btnRightRealign.Size = New System.Drawing.Size(23, 21)
        Me.btnRightRealign.TabIndex = 5
        Me.btnRightRealign.Tag = "Right"
        Me.ToolTip.SetToolTip(Me.btnRightRealign, "Moves the camera towards the right the XY travel distance.")
        Me.btnRightRealign.UseVisualStyleBackColor = False
        '
        'btnBackRightRealign
        '
        Me.btnBackRightRealign.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnBackRightRealign.Image = CType(resources.GetObject("btnBackRightRealign.Image"), System.Drawing.Image)
        Me.btnBackRightRealign.Location = New System.Drawing.Point(53, 2)
        Me.btnBackRightRealign.Name = "btnBackRightRealign"
        Me.btnBackRightRealign.Size = New System.Drawing.Size(23, 21)
        Me.btnBackRightRealign.TabIndex = 2
        Me.btnBackRightRealign.Tag = "Back Right"
        Me.ToolTip.SetToolTip(Me.btnBackRightRealign, "Moves the camera towards the back and right the XY travel distance.")
        Me.btnBackRightRealign.UseVisualStyleBackColor = False
        '
        'txtZPos
        '
        Me.txtZPos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZPos.Location = New System.Drawing.Point(7, 101)
        Me.txtZPos.Name = "txtZPos"
        Me.txtZPos.ReadOnly = True
        Me.txtZPos.Size = New System.Drawing.Size(67, 20)
        Me.txtZPos.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.txtZPos, "Displays the current Z position or Z1 Position of the Access DH")
        '
        'btnRealignSave
        '
        Me.btnRealignSave.Location = New System.Drawing.Point(9, 63)
        Me.btnRealignSave.Name = "btnRealignSave"
        Me.btnRealignSave.Size = New System.Drawing.Size(125, 21)
        Me.btnRealignSave.TabIndex = 2
        Me.btnRealignSave.Text = "&Save"
        Me.ToolTip.SetToolTip(Me.btnRealignSave, "Changes the alignment points to the new locations. Updates all of the pin location" &
        "s to reposition the board if Update Locations is selected")
        '
        'btnRealignStoredImg
        '
        Me.btnRealignStoredImg.Location = New System.Drawing.Point(9, 90)
        Me.btnRealignStoredImg.Name = "btnRealignStoredImg"
        Me.btnRealignStoredImg.Size = New System.Drawing.Size(127, 21)
        Me.btnRealignStoredImg.TabIndex = 3
        Me.btnRealignStoredImg.Text = "Stored &Image"
        Me.ToolTip.SetToolTip(Me.btnRealignStoredImg, "Display the original image saved for the current alignment position")
        '
        'btnRealignSet
        '
        Me.btnRealignSet.Location = New System.Drawing.Point(9, 36)
        Me.btnRealignSet.Name = "btnRealignSet"
        Me.btnRealignSet.Size = New System.Drawing.Size(127, 21)
        Me.btnRealignSet.TabIndex = 1
        Me.btnRealignSet.Text = "&Set"
        Me.ToolTip.SetToolTip(Me.btnRealignSet, "Sets the current alignment point position. Also captures image")
        '
        'chkUpdateLocations
        '
        Me.chkUpdateLocations.Checked = True
        Me.chkUpdateLocations.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUpdateLocations.Location = New System.Drawing.Point(9, 117)
        Me.chkUpdateLocations.Name = "chkUpdateLocations"
        Me.chkUpdateLocations.Size = New System.Drawing.Size(114, 16)
        Me.chkUpdateLocations.TabIndex = 4
        Me.chkUpdateLocations.Text = "Update Locations"
        Me.ToolTip.SetToolTip(Me.chkUpdateLocations, "Pin locations are updated during ReAlign to remove an offset when board is aligne" &
        "d")
        '
        'txtYPosRealign
        '
        Me.txtYPosRealign.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtYPosRealign.Location = New System.Drawing.Point(18, 34)
        Me.txtYPosRealign.Name = "txtYPosRealign"
        Me.txtYPosRealign.ReadOnly = True
        Me.txtYPosRealign.Size = New System.Drawing.Size(46, 20)
        Me.txtYPosRealign.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.txtYPosRealign, "Displays the current Y position of the camera")
        '
        'txtXPosRealign
        '
        Me.txtXPosRealign.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtXPosRealign.Location = New System.Drawing.Point(18, 13)
        Me.txtXPosRealign.Name = "txtXPosRealign"
        Me.txtXPosRealign.ReadOnly = True
        Me.txtXPosRealign.Size = New System.Drawing.Size(46, 20)
        Me.txtXPosRealign.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtXPosRealign, "Displays the current X position of the camera")
        '
        'txtMouseYRealign
        '
        Me.txtMouseYRealign.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMouseYRealign.Location = New System.Drawing.Point(18, 34)
        Me.txtMouseYRealign.Name = "txtMouseYRealign"
        Me.txtMouseYRealign.ReadOnly = True
        Me.txtMouseYRealign.Size = New System.Drawing.Size(46, 20)
        Me.txtMouseYRealign.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.txtMouseYRealign, "Displays the distance the mouse cursor is from the current camera Y position")
        '
        'txtMouseXRealign
        '
        Me.txtMouseXRealign.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMouseXRealign.Location = New System.Drawing.Point(18, 13)
        Me.txtMouseXRealign.Name = "txtMouseXRealign"
        Me.txtMouseXRealign.ReadOnly = True
        Me.txtMouseXRealign.Size = New System.Drawing.Size(46, 20)
        Me.txtMouseXRealign.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtMouseXRealign, "Displays the distance the mouse cursor is from the current camera X position")
        '
        'txtYPosPanel
        '
        Me.txtYPosPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtYPosPanel.Location = New System.Drawing.Point(18, 34)
        Me.txtYPosPanel.Name = "txtYPosPanel"
        Me.txtYPosPanel.ReadOnly = True
        Me.txtYPosPanel.Size = New System.Drawing.Size(46, 20)
        Me.txtYPosPanel.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.txtYPosPanel, "Displays the current Y position of the camera")
        '
        'txtXPosPanel
        '
        Me.txtXPosPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtXPosPanel.Location = New System.Drawing.Point(18, 13)
        Me.txtXPosPanel.Name = "txtXPosPanel"
        Me.txtXPosPanel.ReadOnly = True
        Me.txtXPosPanel.Size = New System.Drawing.Size(46, 20)
        Me.txtXPosPanel.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtXPosPanel, "Displays the current X position of the camera")
        '
        'txtMouseYPanelize
        '
        Me.txtMouseYPanelize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMouseYPanelize.Location = New System.Drawing.Point(18, 34)
        Me.txtMouseYPanelize.Name = "txtMouseYPanelize"
        Me.txtMouseYPanelize.ReadOnly = True
        Me.txtMouseYPanelize.Size = New System.Drawing.Size(46, 20)
        Me.txtMouseYPanelize.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.txtMouseYPanelize, "Displays the distance the mouse cursor is from the current camera Y position")
        '
        'txtMouseXPanelize
        '
        Me.txtMouseXPanelize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMouseXPanelize.Location = New System.Drawing.Point(18, 13)
        Me.txtMouseXPanelize.Name = "txtMouseXPanelize"
        Me.txtMouseXPanelize.ReadOnly = True
        Me.txtMouseXPanelize.Size = New System.Drawing.Size(46, 20)
        Me.txtMouseXPanelize.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtMouseXPanelize, "Displays the distance the mouse cursor is from the current camera X position")
        '
        'cboGroup
        '
        Me.cboGroup.Location = New System.Drawing.Point(6, 19)
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.Size = New System.Drawing.Size(62, 21)
        Me.cboGroup.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.cboGroup, resources.GetString("cboGroup.ToolTip"))
        '
        'txtYPosTeach
        '
        Me.txtYPosTeach.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtYPosTeach.Location = New System.Drawing.Point(18, 34)
        Me.txtYPosTeach.Name = "txtYPosTeach"
        Me.txtYPosTeach.ReadOnly = True
        Me.txtYPosTeach.Size = New System.Drawing.Size(46, 20)
        Me.txtYPosTeach.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.txtYPosTeach, "Displays the current Y position of the camera")
        '
        'txtXPosTeach
        '
        Me.txtXPosTeach.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtXPosTeach.Location = New System.Drawing.Point(18, 13)
        Me.txtXPosTeach.Name = "txtXPosTeach"
        Me.txtXPosTeach.ReadOnly = True
        Me.txtXPosTeach.Size = New System.Drawing.Size(46, 20)
        Me.txtXPosTeach.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtXPosTeach, "Displays the current X position of the camera")
        '
        'txtMouseYTeach
        '
        Me.txtMouseYTeach.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMouseYTeach.Location = New System.Drawing.Point(18, 34)
        Me.txtMouseYTeach.Name = "txtMouseYTeach"
        Me.txtMouseYTeach.ReadOnly = True
        Me.txtMouseYTeach.Size = New System.Drawing.Size(46, 20)
        Me.txtMouseYTeach.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.txtMouseYTeach, "Displays the distance the mouse cursor is from the current camera Y position")
        '
        'txtMouseXTeach
        '
        Me.txtMouseXTeach.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMouseXTeach.Location = New System.Drawing.Point(18, 13)
        Me.txtMouseXTeach.Name = "txtMouseXTeach"
        Me.txtMouseXTeach.ReadOnly = True
        Me.txtMouseXTeach.Size = New System.Drawing.Size(46, 20)
        Me.txtMouseXTeach.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtMouseXTeach, "Displays the distance the mouse cursor is from the current camera X  position")
        '
        'cboPin
        '
        Me.cboPin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPin.Location = New System.Drawing.Point(4, 16)
        Me.cboPin.Name = "cboPin"
        Me.cboPin.Size = New System.Drawing.Size(126, 21)
        Me.cboPin.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.cboPin, "Select the number of the pin by entering the number or using the spinner up and d" &
        "own arrows")
        '
        'txtMouseYOffset
        '
        Me.txtMouseYOffset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMouseYOffset.Location = New System.Drawing.Point(18, 34)
        Me.txtMouseYOffset.Name = "txtMouseYOffset"
        Me.txtMouseYOffset.ReadOnly = True
        Me.txtMouseYOffset.Size = New System.Drawing.Size(46, 20)
        Me.txtMouseYOffset.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.txtMouseYOffset, "Displays the distance the mouse cursor is from the current camera X position ")
        '
        'txtMouseXOffset
        '
        Me.txtMouseXOffset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMouseXOffset.Location = New System.Drawing.Point(18, 13)
        Me.txtMouseXOffset.Name = "txtMouseXOffset"
        Me.txtMouseXOffset.ReadOnly = True
        Me.txtMouseXOffset.Size = New System.Drawing.Size(46, 20)
        Me.txtMouseXOffset.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.txtMouseXOffset, "Displays the distance the mouse cursor is from the current camera X position")
        '
        'txtZOffset
        '
        Me.txtZOffset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZOffset.Location = New System.Drawing.Point(18, 55)
        Me.txtZOffset.Name = "txtZOffset"
        Me.txtZOffset.ReadOnly = True
        Me.txtZOffset.Size = New System.Drawing.Size(48, 20)
        Me.txtZOffset.TabIndex = 5
        Me.txtZOffset.Text = "0"
        Me.ToolTip.SetToolTip(Me.txtZOffset, "Displays the Z Offset (Z Difference from standard slot distance).")
        '
        'txtYOffset
        '
        Me.txtYOffset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtYOffset.Location = New System.Drawing.Point(18, 34)
        Me.txtYOffset.Name = "txtYOffset"
        Me.txtYOffset.ReadOnly = True
        Me.txtYOffset.Size = New System.Drawing.Size(48, 20)
        Me.txtYOffset.TabIndex = 4
        Me.txtYOffset.Text = "0"
        Me.ToolTip.SetToolTip(Me.txtYOffset, "Displays the Y Offset (Y Distance between probe and camera)")
        '
        'txtXOffset
        '
        Me.txtXOffset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtXOffset.Location = New System.Drawing.Point(18, 13)
        Me.txtXOffset.Name = "txtXOffset"
        Me.txtXOffset.ReadOnly = True
        Me.txtXOffset.Size = New System.Drawing.Size(48, 20)
        Me.txtXOffset.TabIndex = 3
        Me.txtXOffset.Text = "0"
        Me.ToolTip.SetToolTip(Me.txtXOffset, "Displays the X Offset (X Distance between probe and camera)")
        '
        'btnSaveOffset
        '
        Me.btnSaveOffset.Enabled = False
        Me.btnSaveOffset.Location = New System.Drawing.Point(3, 68)
        Me.btnSaveOffset.Name = "btnSaveOffset"
        Me.btnSaveOffset.Size = New System.Drawing.Size(65, 20)
        Me.btnSaveOffset.TabIndex = 2
        Me.btnSaveOffset.Text = "&Save"
        Me.ToolTip.SetToolTip(Me.btnSaveOffset, "Saves the selected Offset to the Registry")
        '
        'chkXMotor
        '
        Me.chkXMotor.Location = New System.Drawing.Point(8, 16)
        Me.chkXMotor.Name = "chkXMotor"
        Me.chkXMotor.Size = New System.Drawing.Size(64, 16)
        Me.chkXMotor.TabIndex = 0
        Me.chkXMotor.Text = "X Motor"
        Me.ToolTip.SetToolTip(Me.chkXMotor, "Check box that controls the X Motor power")
        '
        'txtYPosCamera
        '
        Me.txtYPosCamera.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtYPosCamera.Location = New System.Drawing.Point(18, 34)
        Me.txtYPosCamera.Name = "txtYPosCamera"
        Me.txtYPosCamera.ReadOnly = True
        Me.txtYPosCamera.Size = New System.Drawing.Size(46, 20)
        Me.txtYPosCamera.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.txtYPosCamera, "Displays the current Y position of the camera")
        '
        'txtXPosCamera
        '
        Me.txtXPosCamera.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtXPosCamera.Location = New System.Drawing.Point(18, 13)
        Me.txtXPosCamera.Name = "txtXPosCamera"
        Me.txtXPosCamera.ReadOnly = True
        Me.txtXPosCamera.Size = New System.Drawing.Size(46, 20)
        Me.txtXPosCamera.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtXPosCamera, "Displays the current X position of the camera")
        '
        'txtMouseYCamera
        '
        Me.txtMouseYCamera.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMouseYCamera.Location = New System.Drawing.Point(18, 34)
        Me.txtMouseYCamera.Name = "txtMouseYCamera"
        Me.txtMouseYCamera.ReadOnly = True
        Me.txtMouseYCamera.Size = New System.Drawing.Size(46, 20)
        Me.txtMouseYCamera.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtMouseYCamera, "Displays the distance the mouse cursor is from the current camera Y position")
        '
        'txtMouseXCamera
        '
        Me.txtMouseXCamera.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMouseXCamera.Location = New System.Drawing.Point(18, 13)
        Me.txtMouseXCamera.Name = "txtMouseXCamera"
        Me.txtMouseXCamera.ReadOnly = True
        Me.txtMouseXCamera.Size = New System.Drawing.Size(46, 20)
        Me.txtMouseXCamera.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.txtMouseXCamera, "Displays the distance the mouse cursor is from the current camera X position")
        '
        'cboRotation
        '
        Me.cboRotation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRotation.Location = New System.Drawing.Point(4, 13)
        Me.cboRotation.Name = "cboRotation"
        Me.cboRotation.Size = New System.Drawing.Size(69, 21)
        Me.cboRotation.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.cboRotation, "Select 0, 90 , 180 or 270 degrees of rotation clockwise")
        '
        'txtCurrentOriginX
        '
        Me.txtCurrentOriginX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCurrentOriginX.Location = New System.Drawing.Point(4, 13)
        Me.txtCurrentOriginX.Name = "txtCurrentOriginX"
        Me.txtCurrentOriginX.ReadOnly = True
        Me.txtCurrentOriginX.Size = New System.Drawing.Size(40, 20)
        Me.txtCurrentOriginX.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.txtCurrentOriginX, "Display the X coordinate of the back right corner of the current board on the pane" &
        "l")
        '
        'txtCurrentOriginY
        '
        Me.txtCurrentOriginY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCurrentOriginY.Location = New System.Drawing.Point(46, 13)
        Me.txtCurrentOriginY.Name = "txtCurrentOriginY"
        Me.txtCurrentOriginY.ReadOnly = True
        Me.txtCurrentOriginY.Size = New System.Drawing.Size(40, 20)
        Me.txtCurrentOriginY.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtCurrentOriginY, "Display the Y coordinate of the back right corner of the current board on the pane" &
        "l")
        '
        'btnSetCurrentOrigin
        '
        Me.btnSetCurrentOrigin.Location = New System.Drawing.Point(89, 13)
        Me.btnSetCurrentOrigin.Name = "btnSetCurrentOrigin"
        Me.btnSetCurrentOrigin.Size = New System.Drawing.Size(48, 20)
        Me.btnSetCurrentOrigin.TabIndex = 2
        Me.btnSetCurrentOrigin.Text = "Set"
        Me.ToolTip.SetToolTip(Me.btnSetCurrentOrigin, "Sets X and Y position of the back right corner of the current board on the panel")
        '
        'txtAddOriginX
        '
        Me.txtAddOriginX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddOriginX.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddOriginX.Location = New System.Drawing.Point(4, 13)
        Me.txtAddOriginX.Name = "txtAddOriginX"
        Me.txtAddOriginX.ReadOnly = True
        Me.txtAddOriginX.Size = New System.Drawing.Size(40, 20)
        Me.txtAddOriginX.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.txtAddOriginX, "Display the X coordinate of the back right corner of the board to add on the panel" &
        "")
        '
        'txtAddOriginY
        '
        Me.txtAddOriginY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddOriginY.Location = New System.Drawing.Point(46, 13)
        Me.txtAddOriginY.Name = "txtAddOriginY"
        Me.txtAddOriginY.ReadOnly = True
        Me.txtAddOriginY.Size = New System.Drawing.Size(40, 20)
        Me.txtAddOriginY.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtAddOriginY, "Display the Y coordinate of the back right corner of the board to add on the pane" &
        "l")
        '
        'btnSetAddOrigin
        '
        Me.btnSetAddOrigin.Location = New System.Drawing.Point(89, 13)
        Me.btnSetAddOrigin.Name = "btnSetAddOrigin"
        Me.btnSetAddOrigin.Size = New System.Drawing.Size(48, 20)
        Me.btnSetAddOrigin.TabIndex = 2
        Me.btnSetAddOrigin.Text = "Set"
        Me.ToolTip.SetToolTip(Me.btnSetAddOrigin, "Sets X and Y position of the back right corner of the board to add on the panel")
        '
        'tabOffset
        '
        Me.tabOffset.Controls.Add(Me.pnlOffset)
        Me.tabOffset.Location = New System.Drawing.Point(4, 22)
        Me.tabOffset.Name = "tabOffset"
        Me.tabOffset.Size = New System.Drawing.Size(421, 303)
        Me.tabOffset.TabIndex = 9
        Me.tabOffset.Text = "Offset"
        Me.ToolTip.SetToolTip(Me.tabOffset, "Sets the camera probe XY offset and the Probe Z length.")
        Me.tabOffset.ToolTipText = "Sets the camera probe XY offset and the Probe Z length."
        '
        'pnlOffset
        '
        Me.pnlOffset.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlOffset.Controls.Add(Me.btnOffsetPost)
        Me.pnlOffset.Controls.Add(Me.btnResetOffset)
        Me.pnlOffset.Controls.Add(Me.btnOffsetCopy)
        Me.pnlOffset.Controls.Add(Me.txtOffsetData)
        Me.pnlOffset.Controls.Add(Me.btnSetSize)
        Me.pnlOffset.Controls.Add(Me.btnOffsetImage100Percent)
        Me.pnlOffset.Controls.Add(Me.btnOffsetAutoOffset)
        Me.pnlOffset.Controls.Add(Me.btnOffsetAutoFocus)
        Me.pnlOffset.Controls.Add(Me.chkOffsetLiveCamera)
        Me.pnlOffset.Controls.Add(Me.panelOffset)
        Me.pnlOffset.Controls.Add(Me.gbHeadOffset)
        Me.pnlOffset.Controls.Add(Me.gbOffsetProbe)
        Me.pnlOffset.Controls.Add(Me.GroupBox14)
        Me.pnlOffset.Controls.Add(Me.btnHomeOffset)
        Me.pnlOffset.Controls.Add(Me.txtTravelOffset)
        Me.pnlOffset.Controls.Add(Me.GroupBox13)
        Me.pnlOffset.Controls.Add(Me.btnBackLeftOffset)
        Me.pnlOffset.Controls.Add(Me.btnForwardOffset)
        Me.pnlOffset.Controls.Add(Me.btnForwardLeftOffset)
        Me.pnlOffset.Controls.Add(Me.btnLeftOffset)
        Me.pnlOffset.Controls.Add(Me.btnBackOffset)
        Me.pnlOffset.Controls.Add(Me.btnForwardRightOffset)
        Me.pnlOffset.Controls.Add(Me.btnRightOffset)
        Me.pnlOffset.Controls.Add(Me.btnBackRightOffset)
        Me.pnlOffset.Controls.Add(Me.gbSlot)
        Me.pnlOffset.Controls.Add(Me.GroupBox10)
        Me.pnlOffset.Controls.Add(Me.gbOffsetMode)
        Me.pnlOffset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOffset.Location = New System.Drawing.Point(0, 0)
        Me.pnlOffset.Name = "pnlOffset"
        Me.pnlOffset.Size = New System.Drawing.Size(421, 303)
        Me.pnlOffset.TabIndex = 0
        '
        'btnOffsetPost
        '
        Me.btnOffsetPost.Location = New System.Drawing.Point(154, 176)
        Me.btnOffsetPost.Name = "btnOffsetPost"
        Me.btnOffsetPost.Size = New System.Drawing.Size(65, 20)
        Me.btnOffsetPost.TabIndex = 38
        Me.btnOffsetPost.Text = "Post"
        Me.ToolTip.SetToolTip(Me.btnOffsetPost, "Set the camera image Size for accurate clicking and image creation.")
        '
        'btnResetOffset
        '
        Me.btnResetOffset.Location = New System.Drawing.Point(154, 130)
        Me.btnResetOffset.Name = "btnResetOffset"
        Me.btnResetOffset.Size = New System.Drawing.Size(65, 20)
        Me.btnResetOffset.TabIndex = 24
        Me.btnResetOffset.Text = "&Reset"
        Me.ToolTip.SetToolTip(Me.btnResetOffset, "Set the offset to the factory default. The offset will still need to be set for t" &
        "he current Prober.")
        '
        'btnOffsetCopy
        '
        Me.btnOffsetCopy.Location = New System.Drawing.Point(125, 152)
        Me.btnOffsetCopy.Name = "btnOffsetCopy"
        Me.btnOffsetCopy.Size = New System.Drawing.Size(22, 20)
        Me.btnOffsetCopy.TabIndex = 37
        Me.btnOffsetCopy.Text = "C"
        Me.btnOffsetCopy.UseVisualStyleBackColor = True
        '
        'txtOffsetData
        '
        Me.txtOffsetData.Location = New System.Drawing.Point(232, 273)
        Me.txtOffsetData.Multiline = True
        Me.txtOffsetData.Name = "txtOffsetData"
        Me.txtOffsetData.Size = New System.Drawing.Size(16, 20)
        Me.txtOffsetData.TabIndex = 36
        Me.txtOffsetData.Visible = False
        '
        'btnSetSize
        '
        Me.btnSetSize.Location = New System.Drawing.Point(154, 152)
        Me.btnSetSize.Name = "btnSetSize"
        Me.btnSetSize.Size = New System.Drawing.Size(65, 20)
        Me.btnSetSize.TabIndex = 24
        Me.btnSetSize.Text = "Set Size"
        Me.ToolTip.SetToolTip(Me.btnSetSize, "Set the camera image Size for accurate clicking and image creation.")
        '
        'btnOffsetImage100Percent
        '
        Me.btnOffsetImage100Percent.Location = New System.Drawing.Point(78, 130)
        Me.btnOffsetImage100Percent.Name = "btnOffsetImage100Percent"
        Me.btnOffsetImage100Percent.Size = New System.Drawing.Size(72, 19)
        Me.btnOffsetImage100Percent.TabIndex = 35
        Me.btnOffsetImage100Percent.Text = "100%"
        Me.ToolTip.SetToolTip(Me.btnOffsetImage100Percent, "Undocks the prober pane and sets its size so that the camera image is a native re" &
        "solution.")
        '
        'btnOffsetAutoOffset
        '
        Me.btnOffsetAutoOffset.Location = New System.Drawing.Point(78, 202)
        Me.btnOffsetAutoOffset.Name = "btnOffsetAutoOffset"
        Me.btnOffsetAutoOffset.Size = New System.Drawing.Size(141, 20)
        Me.btnOffsetAutoOffset.TabIndex = 34
        Me.btnOffsetAutoOffset.Text = "Auto Offset"
        Me.ToolTip.SetToolTip(Me.btnOffsetAutoOffset, "Performs an Auto Camera Offset")
        Me.btnOffsetAutoOffset.UseVisualStyleBackColor = True
        Me.btnOffsetAutoOffset.Visible = False
        '
        'btnOffsetAutoFocus
        '
        Me.btnOffsetAutoFocus.Location = New System.Drawing.Point(78, 177)
        Me.btnOffsetAutoFocus.Name = "btnOffsetAutoFocus"
        Me.btnOffsetAutoFocus.Size = New System.Drawing.Size(72, 19)
        Me.btnOffsetAutoFocus.TabIndex = 33
        Me.btnOffsetAutoFocus.Text = "Auto Focus"
        Me.btnOffsetAutoFocus.UseVisualStyleBackColor = True
        '
        'chkOffsetLiveCamera
        '
        Me.chkOffsetLiveCamera.Location = New System.Drawing.Point(78, 155)
        Me.chkOffsetLiveCamera.Name = "chkOffsetLiveCamera"
        Me.chkOffsetLiveCamera.Size = New System.Drawing.Size(48, 16)
        Me.chkOffsetLiveCamera.TabIndex = 21
        Me.chkOffsetLiveCamera.Text = "Live"
        Me.ToolTip.SetToolTip(Me.chkOffsetLiveCamera, "Check box that controls Live Camera Image")
        '
        'panelOffset
        '
        Me.panelOffset.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelOffset.Controls.Add(Me.lblOffsetImageStored)
        Me.panelOffset.Controls.Add(Me.picOffsetHorizontalLine)
        Me.panelOffset.Controls.Add(Me.picOffsetVerticalLine)
        Me.panelOffset.Controls.Add(Me.picOffset)
        Me.panelOffset.Location = New System.Drawing.Point(232, 4)
        Me.panelOffset.Name = "panelOffset"
        Me.panelOffset.Size = New System.Drawing.Size(150, 120)
        Me.panelOffset.TabIndex = 32
        '
        'lblOffsetImageStored
        '
        Me.lblOffsetImageStored.AutoSize = True
        Me.lblOffsetImageStored.Location = New System.Drawing.Point(3, 2)
        Me.lblOffsetImageStored.Name = "lblOffsetImageStored"
        Me.lblOffsetImageStored.Size = New System.Drawing.Size(20, 13)
        Me.lblOffsetImageStored.TabIndex = 35
        Me.lblOffsetImageStored.Text = "Z1"
        Me.lblOffsetImageStored.Visible = False
        '
        'picOffsetHorizontalLine
        '
        Me.picOffsetHorizontalLine.BackColor = System.Drawing.Color.Red
        Me.picOffsetHorizontalLine.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picOffsetHorizontalLine.Location = New System.Drawing.Point(41, 62)
        Me.picOffsetHorizontalLine.Name = "picOffsetHorizontalLine"
        Me.picOffsetHorizontalLine.Size = New System.Drawing.Size(88, 1)
        Me.picOffsetHorizontalLine.TabIndex = 33
        Me.picOffsetHorizontalLine.TabStop = False
        '
        'picOffsetVerticalLine
        '
        Me.picOffsetVerticalLine.BackColor = System.Drawing.Color.Red
        Me.picOffsetVerticalLine.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picOffsetVerticalLine.Location = New System.Drawing.Point(70, 36)
        Me.picOffsetVerticalLine.Name = "picOffsetVerticalLine"
        Me.picOffsetVerticalLine.Size = New System.Drawing.Size(1, 50)
        Me.picOffsetVerticalLine.TabIndex = 34
        Me.picOffsetVerticalLine.TabStop = False
        '
        'picOffset
        '
        Me.picOffset.ContextMenu = Me.ContextMenu1
        Me.picOffset.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picOffset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picOffset.Location = New System.Drawing.Point(0, 0)
        Me.picOffset.Name = "picOffset"
        Me.picOffset.Size = New System.Drawing.Size(146, 116)
        Me.picOffset.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picOffset.TabIndex = 0
        Me.picOffset.TabStop = False
        '
        'gbHeadOffset
        '
        Me.gbHeadOffset.Controls.Add(Me.Label9)
        Me.gbHeadOffset.Controls.Add(Me.txtZHeadOffset)
        Me.gbHeadOffset.Controls.Add(Me.Label10)
        Me.gbHeadOffset.Controls.Add(Me.txtYHeadOffset)
        Me.gbHeadOffset.Controls.Add(Me.Label36)
        Me.gbHeadOffset.Controls.Add(Me.txtXHeadOffset)
        Me.gbHeadOffset.Location = New System.Drawing.Point(133, 221)
        Me.gbHeadOffset.Name = "gbHeadOffset"
        Me.gbHeadOffset.Size = New System.Drawing.Size(86, 80)
        Me.gbHeadOffset.TabIndex = 20
        Me.gbHeadOffset.TabStop = False
        Me.gbHeadOffset.Text = "Head Offset"
        Me.gbHeadOffset.Visible = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(4, 60)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(14, 14)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Z"
        '
        'txtZHeadOffset
        '
        Me.txtZHeadOffset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZHeadOffset.Location = New System.Drawing.Point(18, 55)
        Me.txtZHeadOffset.Name = "txtZHeadOffset"
        Me.txtZHeadOffset.ReadOnly = True
        Me.txtZHeadOffset.Size = New System.Drawing.Size(65, 20)
        Me.txtZHeadOffset.TabIndex = 5
        Me.txtZHeadOffset.Text = "0"
        Me.ToolTip.SetToolTip(Me.txtZHeadOffset, "Displays the Z Head Offset (Z Difference of the Z1 and Z2 probes).")
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(4, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(14, 14)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Y:"
        '
        'txtYHeadOffset
        '
        Me.txtYHeadOffset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtYHeadOffset.Location = New System.Drawing.Point(18, 34)
        Me.txtYHeadOffset.Name = "txtYHeadOffset"
        Me.txtYHeadOffset.ReadOnly = True
        Me.txtYHeadOffset.Size = New System.Drawing.Size(65, 20)
        Me.txtYHeadOffset.TabIndex = 4
        Me.txtYHeadOffset.Text = "0"
        Me.ToolTip.SetToolTip(Me.txtYHeadOffset, "Displays the Y Head Offset (Y Distance between Z1 and Z2 probes).")
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(3, 17)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(14, 14)
        Me.Label36.TabIndex = 0
        Me.Label36.Text = "X:"
        '
        'txtXHeadOffset
        '
        Me.txtXHeadOffset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtXHeadOffset.Location = New System.Drawing.Point(18, 13)
        Me.txtXHeadOffset.Name = "txtXHeadOffset"
        Me.txtXHeadOffset.ReadOnly = True
        Me.txtXHeadOffset.Size = New System.Drawing.Size(65, 20)
        Me.txtXHeadOffset.TabIndex = 3
        Me.txtXHeadOffset.Text = "0"
        Me.ToolTip.SetToolTip(Me.txtXHeadOffset, "Displays the X Head Offset (X Distance between Z1 and Z2 probes).")
        '
        'gbOffsetProbe
        '
        Me.gbOffsetProbe.Controls.Add(Me.rbOffsetProbeLeftR)
        Me.gbOffsetProbe.Controls.Add(Me.rbOffsetProbeRightR)
        Me.gbOffsetProbe.Controls.Add(Me.rbOffsetProbeRight)
        Me.gbOffsetProbe.Controls.Add(Me.rbOffsetProbeLeft)
        Me.gbOffsetProbe.Location = New System.Drawing.Point(78, 68)
        Me.gbOffsetProbe.Name = "gbOffsetProbe"
        Me.gbOffsetProbe.Size = New System.Drawing.Size(67, 56)
        Me.gbOffsetProbe.TabIndex = 19
        Me.gbOffsetProbe.TabStop = False
        Me.gbOffsetProbe.Text = "Probe"
        Me.gbOffsetProbe.Visible = False
        '
        'rbOffsetProbeLeftR
        '
        Me.rbOffsetProbeLeftR.AutoSize = True
        Me.rbOffsetProbeLeftR.Location = New System.Drawing.Point(6, 80)
        Me.rbOffsetProbeLeftR.Name = "rbOffsetProbeLeftR"
        Me.rbOffsetProbeLeftR.Size = New System.Drawing.Size(46, 17)
        Me.rbOffsetProbeLeftR.TabIndex = 3
        Me.rbOffsetProbeLeftR.TabStop = True
        Me.rbOffsetProbeLeftR.Text = "Z2R"
        Me.rbOffsetProbeLeftR.UseVisualStyleBackColor = True
        Me.rbOffsetProbeLeftR.Visible = False
        '
        'rbOffsetProbeRightR
        '
        Me.rbOffsetProbeRightR.AutoSize = True
        Me.rbOffsetProbeRightR.Location = New System.Drawing.Point(6, 57)
        Me.rbOffsetProbeRightR.Name = "rbOffsetProbeRightR"
        Me.rbOffsetProbeRightR.Size = New System.Drawing.Size(46, 17)
        Me.rbOffsetProbeRightR.TabIndex = 2
        Me.rbOffsetProbeRightR.TabStop = True
        Me.rbOffsetProbeRightR.Text = "Z1R"
        Me.rbOffsetProbeRightR.UseVisualStyleBackColor = True
        Me.rbOffsetProbeRightR.Visible = False
        '
        'rbOffsetProbeRight
        '
        Me.rbOffsetProbeRight.Checked = True
        Me.rbOffsetProbeRight.Location = New System.Drawing.Point(6, 15)
        Me.rbOffsetProbeRight.Name = "rbOffsetProbeRight"
        Me.rbOffsetProbeRight.Size = New System.Drawing.Size(60, 16)
        Me.rbOffsetProbeRight.TabIndex = 1
        Me.rbOffsetProbeRight.TabStop = True
        Me.rbOffsetProbeRight.Text = "Z1"
        Me.ToolTip.SetToolTip(Me.rbOffsetProbeRight, "Activates Z1 Camera/Probe")
        '
        'rbOffsetProbeLeft
        '
        Me.rbOffsetProbeLeft.Location = New System.Drawing.Point(6, 35)
    End Sub

End Class
