Partial Class FormProber
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart6()
        '
        'gbAcquireXYTravel
        '
        Me.gbAcquireXYTravel.Size = New System.Drawing.Size(106, 60)
        Me.gbAcquireXYTravel.TabIndex = 60
        Me.gbAcquireXYTravel.TabStop = False
        Me.gbAcquireXYTravel.Text = "XY Travel"
        '
        'btnAcquireCopy
        '
        Me.btnAcquireCopy.Location = New System.Drawing.Point(106, 3)
        Me.btnAcquireCopy.Name = "btnAcquireCopy"
        Me.btnAcquireCopy.Size = New System.Drawing.Size(23, 23)
        Me.btnAcquireCopy.TabIndex = 50
        Me.btnAcquireCopy.Text = "C"
        Me.btnAcquireCopy.UseVisualStyleBackColor = True
        '
        'txtAcquireDebug
        '
        Me.txtAcquireDebug.Location = New System.Drawing.Point(88, 6)
        Me.txtAcquireDebug.Multiline = True
        Me.txtAcquireDebug.Name = "txtAcquireDebug"
        Me.txtAcquireDebug.Size = New System.Drawing.Size(12, 20)
        Me.txtAcquireDebug.TabIndex = 49
        Me.txtAcquireDebug.Visible = False
        '
        'gbAcquireConnect
        '
        Me.gbAcquireConnect.Controls.Add(Me.rbAcquireCommon)
        Me.gbAcquireConnect.Controls.Add(Me.rbAcquireSignal)
        Me.gbAcquireConnect.Location = New System.Drawing.Point(143, 203)
        Me.gbAcquireConnect.Name = "gbAcquireConnect"
        Me.gbAcquireConnect.Size = New System.Drawing.Size(72, 54)
        Me.gbAcquireConnect.TabIndex = 42
        Me.gbAcquireConnect.TabStop = False
        Me.gbAcquireConnect.Text = "Connect"
        Me.gbAcquireConnect.Visible = False
        '
        'gbAcquireProbe
        '
        Me.gbAcquireProbe.Controls.Add(Me.rbAcquireZ1)
        Me.gbAcquireProbe.Controls.Add(Me.rbAcquireZ2)
        Me.gbAcquireProbe.Location = New System.Drawing.Point(143, 6)
        Me.gbAcquireProbe.Name = "gbAcquireProbe"
        Me.gbAcquireProbe.Size = New System.Drawing.Size(70, 63)
        Me.gbAcquireProbe.TabIndex = 41
        Me.gbAcquireProbe.TabStop = False
        Me.gbAcquireProbe.Text = "Probe"
        Me.gbAcquireProbe.Visible = False
        '
        'tabAcquireZ
        '
        Me.tabAcquireZ.Controls.Add(Me.gbAcquireSlot)
        Me.tabAcquireZ.Controls.Add(Me.btnAcquireResetZ)
        Me.tabAcquireZ.Controls.Add(Me.btnAcquireSetDown)
        Me.tabAcquireZ.Controls.Add(Me.btnAcquireSetUp)
        Me.tabAcquireZ.Controls.Add(Me.gbAcquireZMove)
        Me.tabAcquireZ.Location = New System.Drawing.Point(4, 22)
        Me.tabAcquireZ.Name = "tabAcquireZ"
        Me.tabAcquireZ.Size = New System.Drawing.Size(219, 265)
        Me.tabAcquireZ.TabIndex = 2
        Me.tabAcquireZ.Text = "Z"
        Me.tabAcquireZ.UseVisualStyleBackColor = True
        '
        'gbAcquireSlot
        '
        Me.gbAcquireSlot.Controls.Add(Me.cboAcquireSlot)
        Me.gbAcquireSlot.Location = New System.Drawing.Point(4, 162)
        Me.gbAcquireSlot.Name = "gbAcquireSlot"
        Me.gbAcquireSlot.Size = New System.Drawing.Size(212, 40)
        Me.gbAcquireSlot.TabIndex = 50
        Me.gbAcquireSlot.TabStop = False
        Me.gbAcquireSlot.Text = "Slot"
        '
        'btnAcquireResetZ
        '
        Me.btnAcquireResetZ.Location = New System.Drawing.Point(124, 237)
        Me.btnAcquireResetZ.Name = "btnAcquireResetZ"
        Me.btnAcquireResetZ.Size = New System.Drawing.Size(67, 23)
        Me.btnAcquireResetZ.TabIndex = 48
        Me.btnAcquireResetZ.Text = "Reset Z"
        Me.btnAcquireResetZ.UseVisualStyleBackColor = True
        '
        'gbAcquireZMove
        '
        Me.gbAcquireZMove.Controls.Add(Me.btnAcquirePrevious)
        Me.gbAcquireZMove.Controls.Add(Me.txtAcquireCurrentZ2)
        Me.gbAcquireZMove.Controls.Add(Me.cbAcquireZTravel)
        Me.gbAcquireZMove.Controls.Add(Me.btnAcquireNext)
        Me.gbAcquireZMove.Controls.Add(Me.btnAcquireHomeZ)
        Me.gbAcquireZMove.Controls.Add(Me.btnAcquireMoveUp)
        Me.gbAcquireZMove.Controls.Add(Me.btnAcquireMoveDown)
        Me.gbAcquireZMove.Controls.Add(Me.Label43)
        Me.gbAcquireZMove.Controls.Add(Me.Label44)
        Me.gbAcquireZMove.Controls.Add(Me.txtAcquireCurrentZ1)
        Me.gbAcquireZMove.Location = New System.Drawing.Point(3, 3)
        Me.gbAcquireZMove.Name = "gbAcquireZMove"
        Me.gbAcquireZMove.Size = New System.Drawing.Size(213, 153)
        Me.gbAcquireZMove.TabIndex = 1
        Me.gbAcquireZMove.TabStop = False
        Me.gbAcquireZMove.Text = "Z Move"
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(7, 43)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(48, 16)
        Me.Label43.TabIndex = 3
        Me.Label43.Text = "Z Travel"
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(7, 86)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(56, 12)
        Me.Label44.TabIndex = 5
        Me.Label44.Text = "Current Z"
        '
        'panelAcquire
        '
        Me.panelAcquire.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelAcquire.Controls.Add(Me.Label42)
        Me.panelAcquire.Controls.Add(Me.picAcquireHorizontalLine)
        Me.panelAcquire.Controls.Add(Me.picAcquireVerticalLine)
        Me.panelAcquire.Controls.Add(Me.picAcquire)
        Me.panelAcquire.Location = New System.Drawing.Point(232, 4)
        Me.panelAcquire.Margin = New System.Windows.Forms.Padding(0)
        Me.panelAcquire.Name = "panelAcquire"
        Me.panelAcquire.Size = New System.Drawing.Size(150, 120)
        Me.panelAcquire.TabIndex = 34
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(3, 2)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(20, 13)
        Me.Label42.TabIndex = 35
        Me.Label42.Text = "Z1"
        Me.Label42.Visible = False
        '
        'picAcquireHorizontalLine
        '
        Me.picAcquireHorizontalLine.BackColor = System.Drawing.Color.Red
        Me.picAcquireHorizontalLine.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picAcquireHorizontalLine.Location = New System.Drawing.Point(44, 62)
        Me.picAcquireHorizontalLine.Name = "picAcquireHorizontalLine"
        Me.picAcquireHorizontalLine.Size = New System.Drawing.Size(88, 1)
        Me.picAcquireHorizontalLine.TabIndex = 33
        Me.picAcquireHorizontalLine.TabStop = False
        '
        'picAcquireVerticalLine
        '
        Me.picAcquireVerticalLine.BackColor = System.Drawing.Color.Red
        Me.picAcquireVerticalLine.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picAcquireVerticalLine.Location = New System.Drawing.Point(70, 36)
        Me.picAcquireVerticalLine.Name = "picAcquireVerticalLine"
        Me.picAcquireVerticalLine.Size = New System.Drawing.Size(1, 50)
        Me.picAcquireVerticalLine.TabIndex = 34
        Me.picAcquireVerticalLine.TabStop = False
        '
        'picAcquire
        '
        Me.picAcquire.ContextMenu = Me.ContextMenu1
        Me.picAcquire.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picAcquire.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picAcquire.Location = New System.Drawing.Point(0, 0)
        Me.picAcquire.Margin = New System.Windows.Forms.Padding(0)
        Me.picAcquire.Name = "picAcquire"
        Me.picAcquire.Size = New System.Drawing.Size(146, 116)
        Me.picAcquire.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picAcquire.TabIndex = 0
        Me.picAcquire.TabStop = False
        '
        'TimerLiveCamera
        '
        Me.TimerLiveCamera.Interval = 500
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'TimerOffsetLiveCamera
        '
        Me.TimerOffsetLiveCamera.Interval = 500
        '
        'TimerAcquireLiveCamera
        '
        Me.TimerAcquireLiveCamera.Interval = 500
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'FormProber
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(429, 329)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl)
        Me.Enabled = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProber"
        Me.ShowInTaskbar = False
        Me.Text = "Prober"
        Me.tabOffset.ResumeLayout(False)
        Me.pnlOffset.ResumeLayout(False)
        Me.pnlOffset.PerformLayout()
        Me.panelOffset.ResumeLayout(False)
        Me.panelOffset.PerformLayout()
        CType(Me.picOffsetHorizontalLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picOffsetVerticalLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picOffset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbHeadOffset.ResumeLayout(False)
        Me.gbHeadOffset.PerformLayout()
        Me.gbOffsetProbe.ResumeLayout(False)
        Me.gbOffsetProbe.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.gbSlot.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.gbOffsetMode.ResumeLayout(False)
        CType(Me.nudCameraBrightness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbExposure, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbFocus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbGain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbSaturation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbGamma, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAlign.ResumeLayout(False)
        Me.pnlAlign.ResumeLayout(False)
        Me.pnlAlign.PerformLayout()
        Me.gbAlignAutoAlign.ResumeLayout(False)
        Me.panelAlign.ResumeLayout(False)
        CType(Me.picAlignVerticalLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAlignHorizontalLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAlign, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox38.ResumeLayout(False)
        Me.tabHeight.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.gbTeachHeightProbe.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox28.ResumeLayout(False)
        Me.GroupBox28.PerformLayout()
        Me.gbComponent.ResumeLayout(False)
        Me.gbComponent.PerformLayout()
        Me.GroupBox27.ResumeLayout(False)
        Me.GroupBox27.PerformLayout()
        Me.TabControl.ResumeLayout(False)
        Me.tabTeach.ResumeLayout(False)
        Me.PanelTeach.ResumeLayout(False)
        Me.PanelTeach.PerformLayout()
        CType(Me.picTeachVerticalLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTeachHorizontalLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTeach, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.gbTeachConnect.ResumeLayout(False)
        Me.gbTeachConnect.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.gbTeachProbe.ResumeLayout(False)
        Me.gbGroupSize.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.tabRealign.ResumeLayout(False)
        Me.PanelRealign.ResumeLayout(False)
        CType(Me.picRealignVerticalLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRealignHorizontalLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRealign, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.GroupBox26.ResumeLayout(False)
        Me.GroupBox26.PerformLayout()
        Me.GroupBox40.ResumeLayout(False)
        Me.tabPanelize.ResumeLayout(False)
        Me.PanelPanelize.ResumeLayout(False)
        CType(Me.picPanelHorizontalLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPanelVerticalLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPanelize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox18.PerformLayout()
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.tabCamera.ResumeLayout(False)
        Me.tabCamera.PerformLayout()
        Me.PanelCamera.ResumeLayout(False)
        CType(Me.picCameraHorizontalLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCameraVerticalLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCamera, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.tcCamera.ResumeLayout(False)
        Me.tpCameraProber.ResumeLayout(False)
        Me.tpCameraProber.PerformLayout()
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox24.PerformLayout()
        Me.GroupBox25.ResumeLayout(False)
        Me.GroupBox25.PerformLayout()
        Me.gbCameraProbe.ResumeLayout(False)
        Me.tpCameraCamera.ResumeLayout(False)
        Me.tpCameraCamera.PerformLayout()
        Me.gbExposure.ResumeLayout(False)
        Me.gbExposure.PerformLayout()
        Me.gbFocus.ResumeLayout(False)
        Me.gbFocus.PerformLayout()
        Me.gbGain.ResumeLayout(False)
        Me.gbGain.PerformLayout()
        Me.tabProbe.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.grpProbeTHP.ResumeLayout(False)
        Me.grpProbeTHP.PerformLayout()
        Me.GroupBox33.ResumeLayout(False)
        Me.GroupBox33.PerformLayout()
        Me.GroupBox31.ResumeLayout(False)
        Me.GroupBox31.PerformLayout()
        Me.gbProbeProbe.ResumeLayout(False)
        Me.gbProbeProbe.PerformLayout()
        Me.GroupBox34.ResumeLayout(False)
        Me.GroupBox34.PerformLayout()
        Me.gbProbeSlot.ResumeLayout(False)
        Me.GroupBox35.ResumeLayout(False)
        Me.tabAcquire.ResumeLayout(False)
        Me.pnlAcquire.ResumeLayout(False)
        Me.tcAcquire.ResumeLayout(False)
        Me.tabAcquireProbe.ResumeLayout(False)
        Me.tabAcquireProbe.PerformLayout()
        Me.gbAcquireMouse.ResumeLayout(False)
        Me.gbAcquireMouse.PerformLayout()
        Me.gbAcquireCurrent.ResumeLayout(False)
        Me.gbAcquireCurrent.PerformLayout()
        Me.gbAcquireXYTravel.ResumeLayout(False)
        Me.gbAcquireXYTravel.PerformLayout()
        Me.gbAcquireConnect.ResumeLayout(False)
        Me.gbAcquireConnect.PerformLayout()
        Me.gbAcquireProbe.ResumeLayout(False)
        Me.tabAcquireZ.ResumeLayout(False)
        Me.gbAcquireSlot.ResumeLayout(False)
        Me.gbAcquireZMove.ResumeLayout(False)
        Me.gbAcquireZMove.PerformLayout()
        Me.panelAcquire.ResumeLayout(False)
        Me.panelAcquire.PerformLayout()
        CType(Me.picAcquireHorizontalLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAcquireVerticalLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAcquire, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
