Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Me.GroupBox6.Size = New System.Drawing.Size(136, 93)
        Me.GroupBox6.TabIndex = 14
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Pin"
        '
        'tabRealign
        '
        Me.tabRealign.Controls.Add(Me.lblRealignStored)
        Me.tabRealign.Controls.Add(Me.PanelRealign)
        Me.tabRealign.Controls.Add(Me.Panel6)
        Me.tabRealign.Cursor = System.Windows.Forms.Cursors.Default
        Me.tabRealign.Location = New System.Drawing.Point(4, 22)
        Me.tabRealign.Name = "tabRealign"
        Me.tabRealign.Size = New System.Drawing.Size(421, 303)
        Me.tabRealign.TabIndex = 12
        Me.tabRealign.Text = "Realign"
        Me.tabRealign.ToolTipText = "Change alignment point locations or remove offset from alignment"
        '
        'lblRealignStored
        '
        Me.lblRealignStored.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblRealignStored.Location = New System.Drawing.Point(240, 16)
        Me.lblRealignStored.Name = "lblRealignStored"
        Me.lblRealignStored.Size = New System.Drawing.Size(40, 16)
        Me.lblRealignStored.TabIndex = 35
        Me.lblRealignStored.Text = "Stored"
        Me.lblRealignStored.Visible = False
        '
        'PanelRealign
        '
        Me.PanelRealign.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelRealign.Controls.Add(Me.picRealignVerticalLine)
        Me.PanelRealign.Controls.Add(Me.picRealignHorizontalLine)
        Me.PanelRealign.Controls.Add(Me.picRealign)
        Me.PanelRealign.Location = New System.Drawing.Point(232, 4)
        Me.PanelRealign.Name = "PanelRealign"
        Me.PanelRealign.Size = New System.Drawing.Size(150, 120)
        Me.PanelRealign.TabIndex = 24
        '
        'picRealignVerticalLine
        '
        Me.picRealignVerticalLine.BackColor = System.Drawing.Color.Red
        Me.picRealignVerticalLine.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picRealignVerticalLine.Location = New System.Drawing.Point(73, 43)
        Me.picRealignVerticalLine.Name = "picRealignVerticalLine"
        Me.picRealignVerticalLine.Size = New System.Drawing.Size(1, 50)
        Me.picRealignVerticalLine.TabIndex = 36
        Me.picRealignVerticalLine.TabStop = False
        '
        'picRealignHorizontalLine
        '
        Me.picRealignHorizontalLine.BackColor = System.Drawing.Color.Red
        Me.picRealignHorizontalLine.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picRealignHorizontalLine.Location = New System.Drawing.Point(43, 60)
        Me.picRealignHorizontalLine.Name = "picRealignHorizontalLine"
        Me.picRealignHorizontalLine.Size = New System.Drawing.Size(100, 1)
        Me.picRealignHorizontalLine.TabIndex = 37
        Me.picRealignHorizontalLine.TabStop = False
        '
        'picRealign
        '
        Me.picRealign.ContextMenu = Me.ContextMenu1
        Me.picRealign.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picRealign.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picRealign.Location = New System.Drawing.Point(0, 0)
        Me.picRealign.Name = "picRealign"
        Me.picRealign.Size = New System.Drawing.Size(146, 116)
        Me.picRealign.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picRealign.TabIndex = 0
        Me.picRealign.TabStop = False
        '
        'Panel6
        '
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel6.Controls.Add(Me.Label38)
        Me.Panel6.Controls.Add(Me.GroupBox22)
        Me.Panel6.Controls.Add(Me.btnHomeRealign)
        Me.Panel6.Controls.Add(Me.txtTravelRealign)
        Me.Panel6.Controls.Add(Me.GroupBox26)
        Me.Panel6.Controls.Add(Me.btnBackLeftRealign)
        Me.Panel6.Controls.Add(Me.btnForwardRealign)
        Me.Panel6.Controls.Add(Me.btnForwardLeftRealign)
        Me.Panel6.Controls.Add(Me.btnLeftRealign)
        Me.Panel6.Controls.Add(Me.btnBackRealign)
        Me.Panel6.Controls.Add(Me.btnForwardRightRealign)
        Me.Panel6.Controls.Add(Me.btnRightRealign)
        Me.Panel6.Controls.Add(Me.btnBackRightRealign)
        Me.Panel6.Controls.Add(Me.GroupBox40)
        Me.Panel6.Location = New System.Drawing.Point(4, 4)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(225, 265)
        Me.Panel6.TabIndex = 0
        '
        'Label38
        '
        Me.Label38.ForeColor = System.Drawing.Color.Blue
        Me.Label38.Location = New System.Drawing.Point(79, 143)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(67, 28)
        Me.Label38.TabIndex = 16
        Me.Label38.Text = "Auto Align ROI Box"
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.Label21)
        Me.GroupBox22.Controls.Add(Me.txtYPosRealign)
        Me.GroupBox22.Controls.Add(Me.Label22)
        Me.GroupBox22.Controls.Add(Me.txtXPosRealign)
        Me.GroupBox22.Location = New System.Drawing.Point(3, 117)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(70, 58)
        Me.GroupBox22.TabIndex = 13
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "Current"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(4, 40)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(14, 14)
        Me.Label21.TabIndex = 2
        Me.Label21.Text = "Y:"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(3, 17)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(14, 14)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "X"
        '
        'GroupBox26
        '
        Me.GroupBox26.Controls.Add(Me.Label23)
        Me.GroupBox26.Controls.Add(Me.txtMouseYRealign)
        Me.GroupBox26.Controls.Add(Me.Label24)
        Me.GroupBox26.Controls.Add(Me.txtMouseXRealign)
        Me.GroupBox26.Location = New System.Drawing.Point(3, 181)
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.Size = New System.Drawing.Size(70, 58)
        Me.GroupBox26.TabIndex = 14
        Me.GroupBox26.TabStop = False
        Me.GroupBox26.Text = "Mouse"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(4, 40)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(14, 14)
        Me.Label23.TabIndex = 2
        Me.Label23.Text = "Y:"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(3, 17)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(14, 14)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "X:"
        '
        'GroupBox40
        '
        Me.GroupBox40.Controls.Add(Me.cboRealign)
        Me.GroupBox40.Controls.Add(Me.btnRealignSave)
        Me.GroupBox40.Controls.Add(Me.btnRealignSet)
        Me.GroupBox40.Controls.Add(Me.btnRealignStoredImg)
        Me.GroupBox40.Controls.Add(Me.chkUpdateLocations)
        Me.GroupBox40.Location = New System.Drawing.Point(78, -3)
        Me.GroupBox40.Name = "GroupBox40"
        Me.GroupBox40.Size = New System.Drawing.Size(142, 140)
        Me.GroupBox40.TabIndex = 12
        Me.GroupBox40.TabStop = False
        '
        'tabPanelize
        '
        Me.tabPanelize.Controls.Add(Me.PanelPanelize)
        Me.tabPanelize.Controls.Add(Me.Panel4)
        Me.tabPanelize.Location = New System.Drawing.Point(4, 22)
        Me.tabPanelize.Name = "tabPanelize"
        Me.tabPanelize.Size = New System.Drawing.Size(421, 303)
        Me.tabPanelize.TabIndex = 13
        Me.tabPanelize.Text = "Panelize"
        Me.tabPanelize.ToolTipText = "Duplicates a sequence with an XY offset and rotation."
        '
        'PanelPanelize
        '
        Me.PanelPanelize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelPanelize.Controls.Add(Me.picPanelHorizontalLine)
        Me.PanelPanelize.Controls.Add(Me.picPanelVerticalLine)
        Me.PanelPanelize.Controls.Add(Me.picPanelize)
        Me.PanelPanelize.Location = New System.Drawing.Point(232, 4)
        Me.PanelPanelize.Name = "PanelPanelize"
        Me.PanelPanelize.Size = New System.Drawing.Size(150, 120)
        Me.PanelPanelize.TabIndex = 25
        '
        'picPanelHorizontalLine
        '
        Me.picPanelHorizontalLine.BackColor = System.Drawing.Color.Red
        Me.picPanelHorizontalLine.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picPanelHorizontalLine.Location = New System.Drawing.Point(26, 50)
        Me.picPanelHorizontalLine.Name = "picPanelHorizontalLine"
        Me.picPanelHorizontalLine.Size = New System.Drawing.Size(100, 1)
        Me.picPanelHorizontalLine.TabIndex = 37
        Me.picPanelHorizontalLine.TabStop = False
        '
        'picPanelVerticalLine
        '
        Me.picPanelVerticalLine.BackColor = System.Drawing.Color.Red
        Me.picPanelVerticalLine.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picPanelVerticalLine.Location = New System.Drawing.Point(73, 26)
        Me.picPanelVerticalLine.Name = "picPanelVerticalLine"
        Me.picPanelVerticalLine.Size = New System.Drawing.Size(1, 50)
        Me.picPanelVerticalLine.TabIndex = 35
        Me.picPanelVerticalLine.TabStop = False
        '
        'picPanelize
        '
        Me.picPanelize.ContextMenu = Me.ContextMenu1
        Me.picPanelize.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picPanelize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picPanelize.Location = New System.Drawing.Point(0, 0)
        Me.picPanelize.Name = "picPanelize"
        Me.picPanelize.Size = New System.Drawing.Size(146, 116)
        Me.picPanelize.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPanelize.TabIndex = 0
        Me.picPanelize.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Controls.Add(Me.GroupBox20)
        Me.Panel4.Controls.Add(Me.GroupBox15)
        Me.Panel4.Controls.Add(Me.GroupBox17)
        Me.Panel4.Controls.Add(Me.btnHomePane)
        Me.Panel4.Controls.Add(Me.txtTravelPanel)
        Me.Panel4.Controls.Add(Me.GroupBox18)
        Me.Panel4.Controls.Add(Me.btnBackLeftPane)
        Me.Panel4.Controls.Add(Me.btnForwardPane)
        Me.Panel4.Controls.Add(Me.btnForwardLeftPane)
        Me.Panel4.Controls.Add(Me.btnLeftPane)
        Me.Panel4.Controls.Add(Me.btnBackPane)
        Me.Panel4.Controls.Add(Me.btnForwardRightPane)
        Me.Panel4.Controls.Add(Me.btnRightPane)
        Me.Panel4.Controls.Add(Me.btnBackRightPane)
        Me.Panel4.Controls.Add(Me.GroupBox19)
        Me.Panel4.Controls.Add(Me.btnCreateNewSeq)
        Me.Panel4.Location = New System.Drawing.Point(4, 4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(225, 265)
        Me.Panel4.TabIndex = 0
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.cboRotation)
        Me.GroupBox20.Location = New System.Drawing.Point(78, 76)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(76, 38)
        Me.GroupBox20.TabIndex = 14
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "Rotation"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.txtCurrentOriginX)
        Me.GroupBox15.Controls.Add(Me.txtCurrentOriginY)
        Me.GroupBox15.Controls.Add(Me.btnSetCurrentOrigin)
        Me.GroupBox15.Location = New System.Drawing.Point(78, 0)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(142, 37)
        Me.GroupBox15.TabIndex = 12
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Current Origin"
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.Label13)
        Me.GroupBox17.Controls.Add(Me.txtYPosPanel)
        Me.GroupBox17.Controls.Add(Me.Label14)
        Me.GroupBox17.Controls.Add(Me.txtXPosPanel)
        Me.GroupBox17.Location = New System.Drawing.Point(3, 117)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(70, 58)
        Me.GroupBox17.TabIndex = 17
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Current"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(4, 40)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(14, 14)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Y:"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(3, 17)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(14, 14)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "X"
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.Label15)
        Me.GroupBox18.Controls.Add(Me.txtMouseYPanelize)
        Me.GroupBox18.Controls.Add(Me.Label16)
        Me.GroupBox18.Controls.Add(Me.txtMouseXPanelize)
        Me.GroupBox18.Location = New System.Drawing.Point(74, 117)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(70, 58)
        Me.GroupBox18.TabIndex = 18
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "Mouse"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(4, 40)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(14, 14)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Y:"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(3, 17)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(14, 14)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "X:"
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.txtAddOriginX)
        Me.GroupBox19.Controls.Add(Me.txtAddOriginY)
        Me.GroupBox19.Controls.Add(Me.btnSetAddOrigin)
        Me.GroupBox19.Location = New System.Drawing.Point(78, 37)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(142, 37)
        Me.GroupBox19.TabIndex = 13
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Add Origin"
        '
        'tabCamera
        '
        Me.tabCamera.Controls.Add(Me.PanelCamera)
        Me.tabCamera.Controls.Add(Me.Panel5)
        Me.tabCamera.Controls.Add(Me.txtCameraStatus)
        Me.tabCamera.Location = New System.Drawing.Point(4, 22)
        Me.tabCamera.Name = "tabCamera"
        Me.tabCamera.Size = New System.Drawing.Size(421, 303)
        Me.tabCamera.TabIndex = 10
        Me.tabCamera.Text = "Camera"
        Me.tabCamera.ToolTipText = "Allows control of the camera position for troubleshooting movement and image issu" & _
            "es."
        '
        'PanelCamera
        '
        Me.PanelCamera.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelCamera.Controls.Add(Me.picCameraHorizontalLine)
        Me.PanelCamera.Controls.Add(Me.picCameraVerticalLine)
        Me.PanelCamera.Controls.Add(Me.picCamera)
        Me.PanelCamera.Location = New System.Drawing.Point(232, 4)
        Me.PanelCamera.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelCamera.Name = "PanelCamera"
        Me.PanelCamera.Size = New System.Drawing.Size(150, 120)
        Me.PanelCamera.TabIndex = 26
        '
        'picCameraHorizontalLine
        '
        Me.picCameraHorizontalLine.BackColor = System.Drawing.Color.Red
        Me.picCameraHorizontalLine.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picCameraHorizontalLine.Location = New System.Drawing.Point(25, 50)
        Me.picCameraHorizontalLine.Name = "picCameraHorizontalLine"
        Me.picCameraHorizontalLine.Size = New System.Drawing.Size(100, 1)
        Me.picCameraHorizontalLine.TabIndex = 37
        Me.picCameraHorizontalLine.TabStop = False
        '
        'picCameraVerticalLine
        '
        Me.picCameraVerticalLine.BackColor = System.Drawing.Color.Red
        Me.picCameraVerticalLine.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picCameraVerticalLine.Location = New System.Drawing.Point(73, 32)
        Me.picCameraVerticalLine.Name = "picCameraVerticalLine"
        Me.picCameraVerticalLine.Size = New System.Drawing.Size(1, 50)
        Me.picCameraVerticalLine.TabIndex = 35
        Me.picCameraVerticalLine.TabStop = False
        '
        'picCamera
        '
        Me.picCamera.ContextMenu = Me.ContextMenu1
        Me.picCamera.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picCamera.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picCamera.Location = New System.Drawing.Point(0, 0)
        Me.picCamera.Margin = New System.Windows.Forms.Padding(0)
        Me.picCamera.Name = "picCamera"
        Me.picCamera.Size = New System.Drawing.Size(146, 116)
        Me.picCamera.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picCamera.TabIndex = 0
        Me.picCamera.TabStop = False
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel5.Controls.Add(Me.tcCamera)
        Me.Panel5.Location = New System.Drawing.Point(4, 4)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(227, 291)
        Me.Panel5.TabIndex = 1
        '
        'tcCamera
        '
        Me.tcCamera.Controls.Add(Me.tpCameraProber)
        Me.tcCamera.Controls.Add(Me.tpCameraCamera)
        Me.tcCamera.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcCamera.Location = New System.Drawing.Point(0, 0)
        Me.tcCamera.Name = "tcCamera"
        Me.tcCamera.SelectedIndex = 0
        Me.tcCamera.Size = New System.Drawing.Size(223, 287)
        Me.tcCamera.TabIndex = 30
        '
        'tpCameraProber
        '
        Me.tpCameraProber.Controls.Add(Me.btnBackCamera)
        Me.tpCameraProber.Controls.Add(Me.btnBackRightCamera)
        Me.tpCameraProber.Controls.Add(Me.btnRightCamera)
        Me.tpCameraProber.Controls.Add(Me.Label41)
        Me.tpCameraProber.Controls.Add(Me.cboCommonPin2)
        Me.tpCameraProber.Controls.Add(Me.Label40)
        Me.tpCameraProber.Controls.Add(Me.btnForwardRightCamera)
        Me.tpCameraProber.Controls.Add(Me.cboCommonPin1)
        Me.tpCameraProber.Controls.Add(Me.btnLeftCamera)
        Me.tpCameraProber.Controls.Add(Me.btnForwardLeftCamera)
        Me.tpCameraProber.Controls.Add(Me.btnForwardCamera)
        Me.tpCameraProber.Controls.Add(Me.nudCameraBrightness)
        Me.tpCameraProber.Controls.Add(Me.btnBackLeftCamera)
        Me.tpCameraProber.Controls.Add(Me.btnHomeCamera)
        Me.tpCameraProber.Controls.Add(Me.lblCameraBrightness)
        Me.tpCameraProber.Controls.Add(Me.GroupBox21)
        Me.tpCameraProber.Controls.Add(Me.txtTravelCamera)
        Me.tpCameraProber.Controls.Add(Me.btnCameraImage100Percent)
        Me.tpCameraProber.Controls.Add(Me.GroupBox24)
        Me.tpCameraProber.Controls.Add(Me.GroupBox25)
        Me.tpCameraProber.Controls.Add(Me.gbCameraProbe)
        Me.tpCameraProber.Location = New System.Drawing.Point(4, 22)
        Me.tpCameraProber.Name = "tpCameraProber"
        Me.tpCameraProber.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCameraProber.Size = New System.Drawing.Size(215, 261)
        Me.tpCameraProber.TabIndex = 0
        Me.tpCameraProber.Text = "Prober"
        Me.tpCameraProber.UseVisualStyleBackColor = True
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(145, 117)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(57, 13)
        Me.Label41.TabIndex = 19
        Me.Label41.Text = "Common 2"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(82, 117)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(57, 13)
        Me.Label40.TabIndex = 18
        Me.Label40.Text = "Common 1"
        '
        'lblCameraBrightness
        '
        Me.lblCameraBrightness.AutoSize = True
        Me.lblCameraBrightness.Location = New System.Drawing.Point(85, 67)
        Me.lblCameraBrightness.Name = "lblCameraBrightness"
        Me.lblCameraBrightness.Size = New System.Drawing.Size(56, 13)
        Me.lblCameraBrightness.TabIndex = 26
        Me.lblCameraBrightness.Text = "Brightness"
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.chkYLimit)
        Me.GroupBox21.Controls.Add(Me.chkXLimit)
        Me.GroupBox21.Controls.Add(Me.chkYMotor)
        Me.GroupBox21.Controls.Add(Me.chkXMotor)
        Me.GroupBox21.Location = New System.Drawing.Point(79, 169)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(133, 64)
        Me.GroupBox21.TabIndex = 12
        Me.GroupBox21.TabStop = False
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.Label17)
        Me.GroupBox24.Controls.Add(Me.txtYPosCamera)
        Me.GroupBox24.Controls.Add(Me.Label18)
        Me.GroupBox24.Controls.Add(Me.txtXPosCamera)
        Me.GroupBox24.Location = New System.Drawing.Point(6, 104)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(70, 58)
        Me.GroupBox24.TabIndex = 14
        Me.GroupBox24.TabStop = False
        Me.GroupBox24.Text = "Current"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(4, 40)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(14, 14)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "Y:"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(3, 17)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(14, 14)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "X"
        '
        'GroupBox25
        '
        Me.GroupBox25.Controls.Add(Me.Label19)
        Me.GroupBox25.Controls.Add(Me.txtMouseYCamera)
        Me.GroupBox25.Controls.Add(Me.Label20)
        Me.GroupBox25.Controls.Add(Me.txtMouseXCamera)
        Me.GroupBox25.Location = New System.Drawing.Point(5, 169)
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.Size = New System.Drawing.Size(70, 64)
        Me.GroupBox25.TabIndex = 15
        Me.GroupBox25.TabStop = False
        Me.GroupBox25.Text = "Mouse"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(4, 40)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(14, 14)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "Y:"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(3, 17)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(14, 14)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "X:"
        '
        'gbCameraProbe
        '
        Me.gbCameraProbe.Controls.Add(Me.rbCameraProbeRight)
        Me.gbCameraProbe.Controls.Add(Me.rbCameraProbeLeft)
        Me.gbCameraProbe.Location = New System.Drawing.Point(88, 6)
        Me.gbCameraProbe.Name = "gbCameraProbe"
        Me.gbCameraProbe.Size = New System.Drawing.Size(121, 58)
        Me.gbCameraProbe.TabIndex = 16
        Me.gbCameraProbe.TabStop = False
        Me.gbCameraProbe.Text = "Probe"
        Me.gbCameraProbe.Visible = False
        '
        'tpCameraCamera
        '
        Me.tpCameraCamera.Controls.Add(Me.lblCameraBlue)
        Me.tpCameraCamera.Controls.Add(Me.lblCameraGreen)
        Me.tpCameraCamera.Controls.Add(Me.lblCameraRed)
        Me.tpCameraCamera.Controls.Add(Me.gbExposure)
        Me.tpCameraCamera.Controls.Add(Me.gbFocus)
        Me.tpCameraCamera.Controls.Add(Me.btnWhiteBalance)
        Me.tpCameraCamera.Controls.Add(Me.gbGain)
        Me.tpCameraCamera.Controls.Add(Me.chkGreyScale)
        Me.tpCameraCamera.Controls.Add(Me.lblGamma)
        Me.tpCameraCamera.Controls.Add(Me.lblSaturation)
        Me.tpCameraCamera.Controls.Add(Me.tbSaturation)
        Me.tpCameraCamera.Controls.Add(Me.tbGamma)
        Me.tpCameraCamera.Controls.Add(Me.chkLiveCamera)
        Me.tpCameraCamera.Controls.Add(Me.btnCameraSave)
        Me.tpCameraCamera.Controls.Add(Me.btnDFKSettings)
        Me.tpCameraCamera.Controls.Add(Me.btnCameraLoad)
        Me.tpCameraCamera.Controls.Add(Me.btnDFKProperties)
        Me.tpCameraCamera.Location = New System.Drawing.Point(4, 22)
        Me.tpCameraCamera.Name = "tpCameraCamera"
        Me.tpCameraCamera.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCameraCamera.Size = New System.Drawing.Size(215, 261)
        Me.tpCameraCamera.TabIndex = 1
        Me.tpCameraCamera.Text = "Camera"
        Me.tpCameraCamera.UseVisualStyleBackColor = True
        '
        'lblCameraBlue
        '
        Me.lblCameraBlue.AutoSize = True
        Me.lblCameraBlue.Location = New System.Drawing.Point(115, 132)
        Me.lblCameraBlue.Name = "lblCameraBlue"
        Me.lblCameraBlue.Size = New System.Drawing.Size(0, 13)
        Me.lblCameraBlue.TabIndex = 51
        Me.lblCameraBlue.Visible = False
        '
        'lblCameraGreen
        '
        Me.lblCameraGreen.AutoSize = True
        Me.lblCameraGreen.Location = New System.Drawing.Point(107, 124)
        Me.lblCameraGreen.Name = "lblCameraGreen"
        Me.lblCameraGreen.Size = New System.Drawing.Size(0, 13)
        Me.lblCameraGreen.TabIndex = 50
        Me.lblCameraGreen.Visible = False
        '
        'lblCameraRed
        '
        Me.lblCameraRed.AutoSize = True
        Me.lblCameraRed.Location = New System.Drawing.Point(132, 101)
        Me.lblCameraRed.Name = "lblCameraRed"
        Me.lblCameraRed.Size = New System.Drawing.Size(0, 13)
        Me.lblCameraRed.TabIndex = 49
        Me.lblCameraRed.Visible = False
        '
        'gbExposure
        '
        Me.gbExposure.Controls.Add(Me.tbExposure)
        Me.gbExposure.Controls.Add(Me.btnExposureAuto)
        Me.gbExposure.Location = New System.Drawing.Point(6, 181)
        Me.gbExposure.Name = "gbExposure"
        Me.gbExposure.Size = New System.Drawing.Size(127, 74)
        Me.gbExposure.TabIndex = 48
        Me.gbExposure.TabStop = False
        Me.gbExposure.Text = "Exposure"
        '
        'btnExposureAuto
        '
        Me.btnExposureAuto.Location = New System.Drawing.Point(83, 29)
        Me.btnExposureAuto.Name = "btnExposureAuto"
        Me.btnExposureAuto.Size = New System.Drawing.Size(41, 20)
        Me.btnExposureAuto.TabIndex = 44
        Me.btnExposureAuto.Text = "Auto"
        Me.btnExposureAuto.UseVisualStyleBackColor = True
        '
        'gbFocus
        '
        Me.gbFocus.Controls.Add(Me.tbFocus)
        Me.gbFocus.Controls.Add(Me.btnCameraAutoFocus)
        Me.gbFocus.Location = New System.Drawing.Point(5, 21)
        Me.gbFocus.Name = "gbFocus"
        Me.gbFocus.Size = New System.Drawing.Size(127, 74)
        Me.gbFocus.TabIndex = 47
        Me.gbFocus.TabStop = False
        Me.gbFocus.Text = "Focus"
        '
        'btnWhiteBalance
        '
        Me.btnWhiteBalance.Location = New System.Drawing.Point(138, 108)
        Me.btnWhiteBalance.Name = "btnWhiteBalance"
        Me.btnWhiteBalance.Size = New System.Drawing.Size(72, 20)
        Me.btnWhiteBalance.TabIndex = 46
        Me.btnWhiteBalance.Text = "White"
        Me.btnWhiteBalance.UseVisualStyleBackColor = True
        '
        'gbGain
        '
        Me.gbGain.Controls.Add(Me.tbGain)
        Me.gbGain.Controls.Add(Me.btnGainAuto)
        Me.gbGain.Location = New System.Drawing.Point(5, 101)
        Me.gbGain.Name = "gbGain"
        Me.gbGain.Size = New System.Drawing.Size(127, 74)
        Me.gbGain.TabIndex = 27
        Me.gbGain.TabStop = False
        Me.gbGain.Text = "Gain"
        '
        'btnGainAuto
        '
        Me.btnGainAuto.Location = New System.Drawing.Point(83, 29)
        Me.btnGainAuto.Name = "btnGainAuto"
        Me.btnGainAuto.Size = New System.Drawing.Size(41, 20)
        Me.btnGainAuto.TabIndex = 44
        Me.btnGainAuto.Text = "Auto"
        Me.btnGainAuto.UseVisualStyleBackColor = True
        '
        'chkGreyScale
        '
        Me.chkGreyScale.AutoSize = True
        Me.chkGreyScale.Location = New System.Drawing.Point(62, 6)
        Me.chkGreyScale.Name = "chkGreyScale"
        Me.chkGreyScale.Size = New System.Drawing.Size(73, 17)
        Me.chkGreyScale.TabIndex = 42
        Me.chkGreyScale.Text = "Greyscale"
        Me.chkGreyScale.UseVisualStyleBackColor = True
        '
        'lblGamma
        '
        Me.lblGamma.AutoSize = True
        Me.lblGamma.Location = New System.Drawing.Point(135, 194)
        Me.lblGamma.Name = "lblGamma"
        Me.lblGamma.Size = New System.Drawing.Size(43, 13)
        Me.lblGamma.TabIndex = 41
        Me.lblGamma.Text = "Gamma"
        '
        'lblSaturation
        '
        Me.lblSaturation.AutoSize = True
        Me.lblSaturation.Location = New System.Drawing.Point(136, 130)
        Me.lblSaturation.Name = "lblSaturation"
        Me.lblSaturation.Size = New System.Drawing.Size(55, 13)
        Me.lblSaturation.TabIndex = 37
        Me.lblSaturation.Text = "Saturation"
        '
        'txtCameraStatus
        '
        Me.txtCameraStatus.Location = New System.Drawing.Point(246, 165)
        Me.txtCameraStatus.Name = "txtCameraStatus"
        Me.txtCameraStatus.ReadOnly = True
        Me.txtCameraStatus.Size = New System.Drawing.Size(136, 20)
        Me.txtCameraStatus.TabIndex = 17
        '
        'tabProbe
        '
        Me.tabProbe.Controls.Add(Me.Panel8)
        Me.tabProbe.Location = New System.Drawing.Point(4, 22)
        Me.tabProbe.Name = "tabProbe"
        Me.tabProbe.Size = New System.Drawing.Size(421, 303)
        Me.tabProbe.TabIndex = 11
        Me.tabProbe.Text = "Probe"
        Me.tabProbe.ToolTipText = "Provides control of the probe tip position."
        '
        'Panel8
        '
        Me.Panel8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel8.Controls.Add(Me.grpProbeTHP)
        Me.Panel8.Controls.Add(Me.GroupBox33)
        Me.Panel8.Controls.Add(Me.GroupBox31)
        Me.Panel8.Controls.Add(Me.gbProbeProbe)
        Me.Panel8.Controls.Add(Me.GroupBox34)
        Me.Panel8.Controls.Add(Me.gbProbeSlot)
        Me.Panel8.Controls.Add(Me.GroupBox35)
        Me.Panel8.Location = New System.Drawing.Point(4, 4)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(380, 265)
        Me.Panel8.TabIndex = 0
        '
        'grpProbeTHP
        '
        Me.grpProbeTHP.Controls.Add(Me.chkZ1PG)
        Me.grpProbeTHP.Controls.Add(Me.chkPG)
        Me.grpProbeTHP.Controls.Add(Me.chkOSC)
        Me.grpProbeTHP.Controls.Add(Me.chkDMM)
        Me.grpProbeTHP.Controls.Add(Me.chkZ1Signal)
        Me.grpProbeTHP.Controls.Add(Me.chkChannelA)
        Me.grpProbeTHP.Controls.Add(Me.chkInternalTracker)
        Me.grpProbeTHP.Controls.Add(Me.chkProbe5VDrive4)
        Me.grpProbeTHP.Controls.Add(Me.chkProbe5VDrive3)
        Me.grpProbeTHP.Controls.Add(Me.chkProbe5VDrive2)
        Me.grpProbeTHP.Controls.Add(Me.chkProbe5VDrive1)
        Me.grpProbeTHP.Controls.Add(Me.chkProbe24VDrive3)
        Me.grpProbeTHP.Controls.Add(Me.chkProbe24VDrive2)
        Me.grpProbeTHP.Controls.Add(Me.chkProbe24VDrive1)
        Me.grpProbeTHP.Controls.Add(Me.chkProbeAir)
        Me.grpProbeTHP.Location = New System.Drawing.Point(3, 160)
        Me.grpProbeTHP.Name = "grpProbeTHP"
        Me.grpProbeTHP.Size = New System.Drawing.Size(370, 98)
        Me.grpProbeTHP.TabIndex = 43
        Me.grpProbeTHP.TabStop = False
        Me.grpProbeTHP.Text = "Probe Controls"
        Me.grpProbeTHP.Visible = False
        '
        'chkOSC
        '
        Me.chkOSC.AutoSize = True
        Me.chkOSC.Location = New System.Drawing.Point(305, 19)
        Me.chkOSC.Name = "chkOSC"
        Me.chkOSC.Size = New System.Drawing.Size(45, 17)
        Me.chkOSC.TabIndex = 53
        Me.chkOSC.Text = "Osc"
        Me.chkOSC.UseVisualStyleBackColor = True
        '
        'chkDMM
        '
        Me.chkDMM.AutoSize = True
        Me.chkDMM.Location = New System.Drawing.Point(247, 19)
        Me.chkDMM.Name = "chkDMM"
        Me.chkDMM.Size = New System.Drawing.Size(52, 17)
        Me.chkDMM.TabIndex = 52
        Me.chkDMM.Text = "DMM"
        Me.chkDMM.UseVisualStyleBackColor = True
        '
        'GroupBox33
        '
        Me.GroupBox33.Controls.Add(Me.Label25)
        Me.GroupBox33.Controls.Add(Me.Button81)
        Me.GroupBox33.Controls.Add(Me.TextBox41)
        Me.GroupBox33.Controls.Add(Me.Button82)
        Me.GroupBox33.Controls.Add(Me.Label26)
        Me.GroupBox33.Controls.Add(Me.TextBox42)
        Me.GroupBox33.Location = New System.Drawing.Point(173, 0)
        Me.GroupBox33.Name = "GroupBox33"
        Me.GroupBox33.Size = New System.Drawing.Size(98, 154)
        Me.GroupBox33.TabIndex = 3
        Me.GroupBox33.TabStop = False
        Me.GroupBox33.Text = "Rotate"
        Me.GroupBox33.Visible = False
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(7, 70)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(80, 12)
        Me.Label25.TabIndex = 2
        Me.Label25.Text = "Rotate Travel"
        '
        'Button81
        '
        Me.Button81.Location = New System.Drawing.Point(7, 45)
        Me.Button81.Name = "Button81"
        Me.Button81.Size = New System.Drawing.Size(85, 21)
        Me.Button81.TabIndex = 1
        Me.Button81.Text = "R&otate CCW"
        '
        'TextBox41
        '
        Me.TextBox41.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox41.Location = New System.Drawing.Point(7, 83)
        Me.TextBox41.Name = "TextBox41"
        Me.TextBox41.Size = New System.Drawing.Size(85, 20)
        Me.TextBox41.TabIndex = 3
        '
        'Button82
        '
        Me.Button82.Location = New System.Drawing.Point(7, 20)
        Me.Button82.Name = "Button82"
        Me.Button82.Size = New System.Drawing.Size(85, 21)
        Me.Button82.TabIndex = 0
        Me.Button82.Text = "&Rotate CW"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(7, 105)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(82, 12)
        Me.Label26.TabIndex = 4
        Me.Label26.Text = "Rotate Position"
        '
        'TextBox42
        '
        Me.TextBox42.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox42.Location = New System.Drawing.Point(7, 118)
        Me.TextBox42.Name = "TextBox42"
        Me.TextBox42.Size = New System.Drawing.Size(85, 20)
        Me.TextBox42.TabIndex = 5
        '
        'GroupBox31
        '
        Me.GroupBox31.Controls.Add(Me.cboZTravelProber)
        Me.GroupBox31.Controls.Add(Me.btnZHomeProbe)
        Me.GroupBox31.Controls.Add(Me.btnZUpProbe)
        Me.GroupBox31.Controls.Add(Me.btnZDownProbe)
        Me.GroupBox31.Controls.Add(Me.Label29)
        Me.GroupBox31.Controls.Add(Me.Label35)
        Me.GroupBox31.Controls.Add(Me.txtZPosProber)
        Me.GroupBox31.Location = New System.Drawing.Point(3, 0)
        Me.GroupBox31.Name = "GroupBox31"
        Me.GroupBox31.Size = New System.Drawing.Size(76, 113)
        Me.GroupBox31.TabIndex = 0
        Me.GroupBox31.TabStop = False
        Me.GroupBox31.Text = "Z Move"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(4, 38)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(48, 12)
        Me.Label29.TabIndex = 3
        Me.Label29.Text = "Z Travel"
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(4, 74)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(56, 12)
        Me.Label35.TabIndex = 5
        Me.Label35.Text = "Current Z"
        '
        'gbProbeProbe
        '
        Me.gbProbeProbe.Controls.Add(Me.rbProbeProbeRight)
        Me.gbProbeProbe.Controls.Add(Me.rbProbeProbeLeft)
        Me.gbProbeProbe.Controls.Add(Me.txtXPosProbe)
        Me.gbProbeProbe.Controls.Add(Me.txtYPosProbe)
        Me.gbProbeProbe.Location = New System.Drawing.Point(82, 82)
        Me.gbProbeProbe.Name = "gbProbeProbe"
        Me.gbProbeProbe.Size = New System.Drawing.Size(88, 72)
        Me.gbProbeProbe.TabIndex = 2
        Me.gbProbeProbe.TabStop = False
        Me.gbProbeProbe.Text = "Probe"
        Me.gbProbeProbe.Visible = False
        '
        'txtXPosProbe
        '
        Me.txtXPosProbe.Enabled = False
        Me.txtXPosProbe.Location = New System.Drawing.Point(61, 15)
        Me.txtXPosProbe.Name = "txtXPosProbe"
        Me.txtXPosProbe.Size = New System.Drawing.Size(16, 20)
        Me.txtXPosProbe.TabIndex = 41
        Me.txtXPosProbe.Text = "TextBox1"
        Me.txtXPosProbe.Visible = False
        '
        'txtYPosProbe
        '
        Me.txtYPosProbe.Enabled = False
        Me.txtYPosProbe.Location = New System.Drawing.Point(61, 39)
        Me.txtYPosProbe.Name = "txtYPosProbe"
        Me.txtYPosProbe.Size = New System.Drawing.Size(15, 20)
        Me.txtYPosProbe.TabIndex = 42
        Me.txtYPosProbe.Text = "TextBox2"
        Me.txtYPosProbe.Visible = False
        '
        'GroupBox34
        '
        Me.GroupBox34.Controls.Add(Me.Label27)
        Me.GroupBox34.Controls.Add(Me.Button83)
        Me.GroupBox34.Controls.Add(Me.TextBox43)
        Me.GroupBox34.Controls.Add(Me.Button84)
        Me.GroupBox34.Controls.Add(Me.Label28)
        Me.GroupBox34.Controls.Add(Me.TextBox44)
        Me.GroupBox34.Location = New System.Drawing.Point(275, 0)
        Me.GroupBox34.Name = "GroupBox34"
        Me.GroupBox34.Size = New System.Drawing.Size(98, 154)
        Me.GroupBox34.TabIndex = 4
        Me.GroupBox34.TabStop = False
        Me.GroupBox34.Text = "Width"
        Me.GroupBox34.Visible = False
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(7, 70)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(80, 12)
        Me.Label27.TabIndex = 2
        Me.Label27.Text = "Width Travel"
        '
        'Button83
        '
        Me.Button83.Location = New System.Drawing.Point(7, 45)
        Me.Button83.Name = "Button83"
        Me.Button83.Size = New System.Drawing.Size(85, 21)
        Me.Button83.TabIndex = 1
        Me.Button83.Text = "W&idth Out"
        '
        'TextBox43
        '
        Me.TextBox43.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox43.Location = New System.Drawing.Point(7, 83)
        Me.TextBox43.Name = "TextBox43"
        Me.TextBox43.Size = New System.Drawing.Size(85, 20)
        Me.TextBox43.TabIndex = 3
        '
        'Button84
        '
        Me.Button84.Location = New System.Drawing.Point(7, 20)
        Me.Button84.Name = "Button84"
        Me.Button84.Size = New System.Drawing.Size(85, 21)
        Me.Button84.TabIndex = 0
        Me.Button84.Text = "&Width In"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(7, 105)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(80, 12)
        Me.Label28.TabIndex = 4
        Me.Label28.Text = "Width Position"
        '
        'TextBox44
        '
        Me.TextBox44.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox44.Location = New System.Drawing.Point(7, 118)
        Me.TextBox44.Name = "TextBox44"
        Me.TextBox44.Size = New System.Drawing.Size(85, 20)
        Me.TextBox44.TabIndex = 5
        '
        'gbProbeSlot
        '
        Me.gbProbeSlot.Controls.Add(Me.cboProbeSlot)
        Me.gbProbeSlot.Location = New System.Drawing.Point(3, 114)
        Me.gbProbeSlot.Name = "gbProbeSlot"
        Me.gbProbeSlot.Size = New System.Drawing.Size(76, 40)
        Me.gbProbeSlot.TabIndex = 0
        Me.gbProbeSlot.TabStop = False
        Me.gbProbeSlot.Text = "Slot"
        '
        'GroupBox35
        '
        Me.GroupBox35.Controls.Add(Me.chkZLimit)
        Me.GroupBox35.Controls.Add(Me.chkZMotor)
        Me.GroupBox35.Location = New System.Drawing.Point(82, 0)
        Me.GroupBox35.Name = "GroupBox35"
        Me.GroupBox35.Size = New System.Drawing.Size(88, 72)
        Me.GroupBox35.TabIndex = 1
        Me.GroupBox35.TabStop = False
        Me.GroupBox35.Text = "Z"
        '
        'tabAcquire
        '
        Me.tabAcquire.Controls.Add(Me.pnlAcquire)
        Me.tabAcquire.Location = New System.Drawing.Point(4, 22)
        Me.tabAcquire.Name = "tabAcquire"
        Me.tabAcquire.Size = New System.Drawing.Size(421, 303)
        Me.tabAcquire.TabIndex = 14
        Me.tabAcquire.Text = "Acquire"
        Me.tabAcquire.UseVisualStyleBackColor = True
        '
        'pnlAcquire
        '
        Me.pnlAcquire.BackColor = System.Drawing.SystemColors.Control
        Me.pnlAcquire.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlAcquire.Controls.Add(Me.tcAcquire)
        Me.pnlAcquire.Controls.Add(Me.panelAcquire)
        Me.pnlAcquire.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAcquire.Location = New System.Drawing.Point(0, 0)
        Me.pnlAcquire.Name = "pnlAcquire"
        Me.pnlAcquire.Size = New System.Drawing.Size(421, 303)
        Me.pnlAcquire.TabIndex = 35
        '
        'tcAcquire
        '
        Me.tcAcquire.Controls.Add(Me.tabAcquireProbe)
        Me.tcAcquire.Controls.Add(Me.tabAcquireZ)
        Me.tcAcquire.Location = New System.Drawing.Point(3, 3)
        Me.tcAcquire.Name = "tcAcquire"
        Me.tcAcquire.SelectedIndex = 0
        Me.tcAcquire.Size = New System.Drawing.Size(227, 291)
        Me.tcAcquire.TabIndex = 35
        '
        'tabAcquireProbe
        '
        Me.tabAcquireProbe.Controls.Add(Me.btnAcquireFromPin)
        Me.tabAcquireProbe.Controls.Add(Me.gbAcquireMouse)
        Me.tabAcquireProbe.Controls.Add(Me.gbAcquireCurrent)
        Me.tabAcquireProbe.Controls.Add(Me.gbAcquireXYTravel)
        Me.tabAcquireProbe.Controls.Add(Me.btnAcquireHomeXY)
        Me.tabAcquireProbe.Controls.Add(Me.btnAcquireBackLeft)
        Me.tabAcquireProbe.Controls.Add(Me.btnAcquireForward)
        Me.tabAcquireProbe.Controls.Add(Me.btnAcquireForwardLeft)
        Me.tabAcquireProbe.Controls.Add(Me.btnAcquireLeft)
        Me.tabAcquireProbe.Controls.Add(Me.btnAcquireBack)
        Me.tabAcquireProbe.Controls.Add(Me.btnAcquireForwardRight)
        Me.tabAcquireProbe.Controls.Add(Me.btnAcquireRight)
        Me.tabAcquireProbe.Controls.Add(Me.btnAcquireBackRight)
        Me.tabAcquireProbe.Controls.Add(Me.btnAcquireCopy)
        Me.tabAcquireProbe.Controls.Add(Me.txtAcquireDebug)
        Me.tabAcquireProbe.Controls.Add(Me.btnAcquireToPin)
        Me.tabAcquireProbe.Controls.Add(Me.btnAcquireResetProbes)
        Me.tabAcquireProbe.Controls.Add(Me.btnAcquireUp)
        Me.tabAcquireProbe.Controls.Add(Me.btnAcquireDown)
        Me.tabAcquireProbe.Controls.Add(Me.btnAcquire100)
        Me.tabAcquireProbe.Controls.Add(Me.chkAcquireLive)
        Me.tabAcquireProbe.Controls.Add(Me.gbAcquireConnect)
        Me.tabAcquireProbe.Controls.Add(Me.gbAcquireProbe)
        Me.tabAcquireProbe.Location = New System.Drawing.Point(4, 22)
        Me.tabAcquireProbe.Name = "tabAcquireProbe"
        Me.tabAcquireProbe.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAcquireProbe.Size = New System.Drawing.Size(219, 265)
        Me.tabAcquireProbe.TabIndex = 0
        Me.tabAcquireProbe.Text = "Probe"
        Me.tabAcquireProbe.UseVisualStyleBackColor = True
        '
        'gbAcquireMouse
        '
        Me.gbAcquireMouse.Controls.Add(Me.Label47)
        Me.gbAcquireMouse.Controls.Add(Me.txtAcquireMouseY)
        Me.gbAcquireMouse.Controls.Add(Me.Label48)
        Me.gbAcquireMouse.Controls.Add(Me.txtAcquireMouseX)
        Me.gbAcquireMouse.Location = New System.Drawing.Point(143, 139)
        Me.gbAcquireMouse.Name = "gbAcquireMouse"
        Me.gbAcquireMouse.Size = New System.Drawing.Size(70, 58)
        Me.gbAcquireMouse.TabIndex = 62
        Me.gbAcquireMouse.TabStop = False
        Me.gbAcquireMouse.Text = "Mouse"
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(4, 40)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(14, 14)
        Me.Label47.TabIndex = 2
        Me.Label47.Text = "Y:"
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(3, 17)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(14, 14)
        Me.Label48.TabIndex = 0
        Me.Label48.Text = "X:"
        '
        'gbAcquireCurrent
        '
        Me.gbAcquireCurrent.Controls.Add(Me.Label45)
        Me.gbAcquireCurrent.Controls.Add(Me.txtAcquireCurrentY)
        Me.gbAcquireCurrent.Controls.Add(Me.Label46)
        Me.gbAcquireCurrent.Controls.Add(Me.txtAcquireCurrentX)
        Me.gbAcquireCurrent.Location = New System.Drawing.Point(143, 75)
        Me.gbAcquireCurrent.Name = "gbAcquireCurrent"
        Me.gbAcquireCurrent.Size = New System.Drawing.Size(70, 58)
        Me.gbAcquireCurrent.TabIndex = 61
        Me.gbAcquireCurrent.TabStop = False
        Me.gbAcquireCurrent.Text = "Current"
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(4, 40)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(14, 14)
        Me.Label45.TabIndex = 2
        Me.Label45.Text = "Y:"
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(3, 17)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(14, 14)
        Me.Label46.TabIndex = 0
        Me.Label46.Text = "X"
        '
        'gbAcquireXYTravel
        '
        Me.gbAcquireXYTravel.Controls.Add(Me.rbAcquireXYTravel2)
        Me.gbAcquireXYTravel.Controls.Add(Me.rbAcquireXYTravel1)
        Me.gbAcquireXYTravel.Controls.Add(Me.txtAcquireXYTravel1)
        Me.gbAcquireXYTravel.Controls.Add(Me.txtAcquireXYTravel2)
        Me.gbAcquireXYTravel.Location = New System.Drawing.Point(6, 77)
        Me.gbAcquireXYTravel.Name = "gbAcquireXYTravel"
    End Sub
End Class
