Partial Class FormOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart13()
        Me.cboExternal2Port.Name = "cboExternal2Port"
        Me.cboExternal2Port.Size = New System.Drawing.Size(121, 21)
        Me.cboExternal2Port.TabIndex = 11
        Me.ToolTip.SetToolTip(Me.cboExternal2Port, "Select the port where the device is connected")
        '
        'lblPortE2
        '
        Me.lblPortE2.AutoSize = True
        Me.lblPortE2.Location = New System.Drawing.Point(3, 40)
        Me.lblPortE2.Name = "lblPortE2"
        Me.lblPortE2.Size = New System.Drawing.Size(29, 13)
        Me.lblPortE2.TabIndex = 10
        Me.lblPortE2.Text = "Port:"
        '
        'cboExternal2DeviceNumber
        '
        Me.cboExternal2DeviceNumber.FormattingEnabled = True
        Me.cboExternal2DeviceNumber.Location = New System.Drawing.Point(93, 10)
        Me.cboExternal2DeviceNumber.Name = "cboExternal2DeviceNumber"
        Me.cboExternal2DeviceNumber.Size = New System.Drawing.Size(121, 21)
        Me.cboExternal2DeviceNumber.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.cboExternal2DeviceNumber, "Select the number of the device")
        '
        'lblDeviceNumberE2
        '
        Me.lblDeviceNumberE2.AutoSize = True
        Me.lblDeviceNumberE2.Location = New System.Drawing.Point(3, 13)
        Me.lblDeviceNumberE2.Name = "lblDeviceNumberE2"
        Me.lblDeviceNumberE2.Size = New System.Drawing.Size(84, 13)
        Me.lblDeviceNumberE2.TabIndex = 6
        Me.lblDeviceNumberE2.Text = "Device Number:"
        '
        'btnExternal2Connect
        '
        Me.btnExternal2Connect.Location = New System.Drawing.Point(93, 266)
        Me.btnExternal2Connect.Name = "btnExternal2Connect"
        Me.btnExternal2Connect.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal2Connect.TabIndex = 5
        Me.btnExternal2Connect.Text = "&Connect"
        Me.ToolTip.SetToolTip(Me.btnExternal2Connect, "Establishes communication with the device")
        '
        'lblExternal2Settings
        '
        Me.lblExternal2Settings.Location = New System.Drawing.Point(168, 27)
        Me.lblExternal2Settings.Name = "lblExternal2Settings"
        Me.lblExternal2Settings.Size = New System.Drawing.Size(328, 16)
        Me.lblExternal2Settings.TabIndex = 27
        Me.lblExternal2Settings.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabExternal3
        '
        Me.tabExternal3.Controls.Add(Me.Panel3)
        Me.tabExternal3.Controls.Add(Me.lblExternal3Settings)
        Me.tabExternal3.Location = New System.Drawing.Point(4, 40)
        Me.tabExternal3.Name = "tabExternal3"
        Me.tabExternal3.Size = New System.Drawing.Size(717, 369)
        Me.tabExternal3.TabIndex = 18
        Me.tabExternal3.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.txtExternal3Address)
        Me.Panel3.Controls.Add(Me.lblAddressE3)
        Me.Panel3.Controls.Add(Me.lblConnectionE3)
        Me.Panel3.Controls.Add(Me.cboExternal3Connection)
        Me.Panel3.Controls.Add(Me.cboExternal3Port)
        Me.Panel3.Controls.Add(Me.lblPortE3)
        Me.Panel3.Controls.Add(Me.cboExternal3DeviceNumber)
        Me.Panel3.Controls.Add(Me.lblDeviceNumberE3)
        Me.Panel3.Controls.Add(Me.btnExternal3Connect)
        Me.Panel3.Location = New System.Drawing.Point(26, 27)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(631, 300)
        Me.Panel3.TabIndex = 28
        '
        'txtExternal3Address
        '
        Me.txtExternal3Address.Location = New System.Drawing.Point(93, 104)
        Me.txtExternal3Address.Name = "txtExternal3Address"
        Me.txtExternal3Address.Size = New System.Drawing.Size(121, 20)
        Me.txtExternal3Address.TabIndex = 15
        Me.ToolTip.SetToolTip(Me.txtExternal3Address, "Enter the address of the Device")
        '
        'lblAddressE3
        '
        Me.lblAddressE3.AutoSize = True
        Me.lblAddressE3.Location = New System.Drawing.Point(3, 107)
        Me.lblAddressE3.Name = "lblAddressE3"
        Me.lblAddressE3.Size = New System.Drawing.Size(48, 13)
        Me.lblAddressE3.TabIndex = 14
        Me.lblAddressE3.Text = "Address:"
        '
        'lblConnectionE3
        '
        Me.lblConnectionE3.AutoSize = True
        Me.lblConnectionE3.Location = New System.Drawing.Point(3, 80)
        Me.lblConnectionE3.Name = "lblConnectionE3"
        Me.lblConnectionE3.Size = New System.Drawing.Size(64, 13)
        Me.lblConnectionE3.TabIndex = 13
        Me.lblConnectionE3.Text = "Connection:"
        '
        'cboExternal3Connection
        '
        Me.cboExternal3Connection.FormattingEnabled = True
        Me.cboExternal3Connection.Items.AddRange(New Object() {"None", "Internal", "External"})
        Me.cboExternal3Connection.Location = New System.Drawing.Point(93, 77)
        Me.cboExternal3Connection.Name = "cboExternal3Connection"
        Me.cboExternal3Connection.Size = New System.Drawing.Size(121, 21)
        Me.cboExternal3Connection.TabIndex = 12
        Me.ToolTip.SetToolTip(Me.cboExternal3Connection, "Select which Tracker connection is connected to the prober heads")
        '
        'cboExternal3Port
        '
        Me.cboExternal3Port.FormattingEnabled = True
        Me.cboExternal3Port.Location = New System.Drawing.Point(93, 50)
        Me.cboExternal3Port.Name = "cboExternal3Port"
        Me.cboExternal3Port.Size = New System.Drawing.Size(121, 21)
        Me.cboExternal3Port.TabIndex = 11
        Me.ToolTip.SetToolTip(Me.cboExternal3Port, "Select the port where the device is connected")
        '
        'lblPortE3
        '
        Me.lblPortE3.AutoSize = True
        Me.lblPortE3.Location = New System.Drawing.Point(3, 53)
        Me.lblPortE3.Name = "lblPortE3"
        Me.lblPortE3.Size = New System.Drawing.Size(29, 13)
        Me.lblPortE3.TabIndex = 10
        Me.lblPortE3.Text = "Port:"
        '
        'cboExternal3DeviceNumber
        '
        Me.cboExternal3DeviceNumber.FormattingEnabled = True
        Me.cboExternal3DeviceNumber.Location = New System.Drawing.Point(93, 23)
        Me.cboExternal3DeviceNumber.Name = "cboExternal3DeviceNumber"
        Me.cboExternal3DeviceNumber.Size = New System.Drawing.Size(121, 21)
        Me.cboExternal3DeviceNumber.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.cboExternal3DeviceNumber, "Select the number of the device")
        '
        'lblDeviceNumberE3
        '
        Me.lblDeviceNumberE3.AutoSize = True
        Me.lblDeviceNumberE3.Location = New System.Drawing.Point(3, 26)
        Me.lblDeviceNumberE3.Name = "lblDeviceNumberE3"
        Me.lblDeviceNumberE3.Size = New System.Drawing.Size(84, 13)
        Me.lblDeviceNumberE3.TabIndex = 6
        Me.lblDeviceNumberE3.Text = "Device Number:"
        '
        'btnExternal3Connect
        '
        Me.btnExternal3Connect.Location = New System.Drawing.Point(121, 251)
        Me.btnExternal3Connect.Name = "btnExternal3Connect"
        Me.btnExternal3Connect.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal3Connect.TabIndex = 5
        Me.btnExternal3Connect.Text = "&Connect"
        Me.ToolTip.SetToolTip(Me.btnExternal3Connect, "Establishes communication with the device")
        '
        'lblExternal3Settings
        '
        Me.lblExternal3Settings.Location = New System.Drawing.Point(168, 27)
        Me.lblExternal3Settings.Name = "lblExternal3Settings"
        Me.lblExternal3Settings.Size = New System.Drawing.Size(328, 16)
        Me.lblExternal3Settings.TabIndex = 27
        Me.lblExternal3Settings.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabExternal4
        '
        Me.tabExternal4.Controls.Add(Me.Panel4)
        Me.tabExternal4.Controls.Add(Me.lblExternal4Settings)
        Me.tabExternal4.Location = New System.Drawing.Point(4, 40)
        Me.tabExternal4.Name = "tabExternal4"
        Me.tabExternal4.Size = New System.Drawing.Size(717, 369)
        Me.tabExternal4.TabIndex = 19
        Me.tabExternal4.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.txtExternal4Address)
        Me.Panel4.Controls.Add(Me.lblAddressE4)
        Me.Panel4.Controls.Add(Me.lblConnectionE4)
        Me.Panel4.Controls.Add(Me.cboExternal4Connection)
        Me.Panel4.Controls.Add(Me.cboExternal4Port)
        Me.Panel4.Controls.Add(Me.lblPortE4)
        Me.Panel4.Controls.Add(Me.cboExternal4DeviceNumber)
        Me.Panel4.Controls.Add(Me.lblDeviceNumberE4)
        Me.Panel4.Controls.Add(Me.btnExternal4Connect)
        Me.Panel4.Location = New System.Drawing.Point(29, 27)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(627, 297)
        Me.Panel4.TabIndex = 28
        '
        'txtExternal4Address
        '
        Me.txtExternal4Address.Location = New System.Drawing.Point(93, 101)
        Me.txtExternal4Address.Name = "txtExternal4Address"
        Me.txtExternal4Address.Size = New System.Drawing.Size(121, 20)
        Me.txtExternal4Address.TabIndex = 15
        Me.ToolTip.SetToolTip(Me.txtExternal4Address, "Enter the address of the Device")
        '
        'lblAddressE4
        '
        Me.lblAddressE4.AutoSize = True
        Me.lblAddressE4.Location = New System.Drawing.Point(3, 104)
        Me.lblAddressE4.Name = "lblAddressE4"
        Me.lblAddressE4.Size = New System.Drawing.Size(48, 13)
        Me.lblAddressE4.TabIndex = 14
        Me.lblAddressE4.Text = "Address:"
        '
        'lblConnectionE4
        '
        Me.lblConnectionE4.AutoSize = True
        Me.lblConnectionE4.Location = New System.Drawing.Point(3, 77)
        Me.lblConnectionE4.Name = "lblConnectionE4"
        Me.lblConnectionE4.Size = New System.Drawing.Size(64, 13)
        Me.lblConnectionE4.TabIndex = 13
        Me.lblConnectionE4.Text = "Connection:"
        '
        'cboExternal4Connection
        '
        Me.cboExternal4Connection.FormattingEnabled = True
        Me.cboExternal4Connection.Items.AddRange(New Object() {"None", "Internal", "External"})
        Me.cboExternal4Connection.Location = New System.Drawing.Point(94, 74)
        Me.cboExternal4Connection.Name = "cboExternal4Connection"
        Me.cboExternal4Connection.Size = New System.Drawing.Size(121, 21)
        Me.cboExternal4Connection.TabIndex = 12
        Me.ToolTip.SetToolTip(Me.cboExternal4Connection, "Select which Tracker connection is connected to the prober heads")
        '
        'cboExternal4Port
        '
        Me.cboExternal4Port.FormattingEnabled = True
        Me.cboExternal4Port.Location = New System.Drawing.Point(93, 47)
        Me.cboExternal4Port.Name = "cboExternal4Port"
        Me.cboExternal4Port.Size = New System.Drawing.Size(121, 21)
        Me.cboExternal4Port.TabIndex = 11
        Me.ToolTip.SetToolTip(Me.cboExternal4Port, "Select the port where the device is connected")
        '
        'lblPortE4
        '
        Me.lblPortE4.AutoSize = True
        Me.lblPortE4.Location = New System.Drawing.Point(3, 50)
        Me.lblPortE4.Name = "lblPortE4"
        Me.lblPortE4.Size = New System.Drawing.Size(29, 13)
        Me.lblPortE4.TabIndex = 10
        Me.lblPortE4.Text = "Port:"
        '
        'cboExternal4DeviceNumber
        '
        Me.cboExternal4DeviceNumber.FormattingEnabled = True
        Me.cboExternal4DeviceNumber.Location = New System.Drawing.Point(93, 20)
        Me.cboExternal4DeviceNumber.Name = "cboExternal4DeviceNumber"
        Me.cboExternal4DeviceNumber.Size = New System.Drawing.Size(121, 21)
        Me.cboExternal4DeviceNumber.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.cboExternal4DeviceNumber, "Select the number of the device")
        '
        'lblDeviceNumberE4
        '
        Me.lblDeviceNumberE4.AutoSize = True
        Me.lblDeviceNumberE4.Location = New System.Drawing.Point(3, 23)
        Me.lblDeviceNumberE4.Name = "lblDeviceNumberE4"
        Me.lblDeviceNumberE4.Size = New System.Drawing.Size(84, 13)
        Me.lblDeviceNumberE4.TabIndex = 6
        Me.lblDeviceNumberE4.Text = "Device Number:"
        '
        'btnExternal4Connect
        '
        Me.btnExternal4Connect.Location = New System.Drawing.Point(119, 244)
        Me.btnExternal4Connect.Name = "btnExternal4Connect"
        Me.btnExternal4Connect.Size = New System.Drawing.Size(75, 23)
        Me.btnExternal4Connect.TabIndex = 5
        Me.btnExternal4Connect.Text = "&Connect"
        Me.ToolTip.SetToolTip(Me.btnExternal4Connect, "Establishes communication with the device")
        '
        'lblExternal4Settings
        '
        Me.lblExternal4Settings.Location = New System.Drawing.Point(168, 27)
        Me.lblExternal4Settings.Name = "lblExternal4Settings"
        Me.lblExternal4Settings.Size = New System.Drawing.Size(328, 16)
        Me.lblExternal4Settings.TabIndex = 27
        Me.lblExternal4Settings.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(8, 432)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(104, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "&OK (Temporary)"
        Me.ToolTip.SetToolTip(Me.btnOK, "Only saves in memory and closes dialog")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(120, 432)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "&Cancel"
        Me.ToolTip.SetToolTip(Me.btnCancel, "Does not save and closes dialog")
        '
        'btnSave
        '
        Me.btnSave.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSave.Location = New System.Drawing.Point(200, 432)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(112, 23)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = "&Save (Permanent)"
        Me.ToolTip.SetToolTip(Me.btnSave, "Saves to memory and updates registry and closes dialog")
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(464, 432)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(104, 23)
        Me.btnHelp.TabIndex = 3
        Me.btnHelp.Text = "&Help"
        Me.ToolTip.SetToolTip(Me.btnHelp, "Help for this dialog")
        '
        'btnDefault
        '
        Me.btnDefault.Location = New System.Drawing.Point(320, 432)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(136, 24)
        Me.btnDefault.TabIndex = 4
        Me.btnDefault.Text = "&Default Tab Values"
        Me.ToolTip.SetToolTip(Me.btnDefault, "Sets the fields of the current tab to the factory defaults")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'chkShowImagePane
        '
        Me.chkShowImagePane.Location = New System.Drawing.Point(230, 112)
        Me.chkShowImagePane.Name = "chkShowImagePane"
        Me.chkShowImagePane.Size = New System.Drawing.Size(136, 18)
        Me.chkShowImagePane.TabIndex = 11
        Me.chkShowImagePane.Text = "Show Image Pane"
        Me.ToolTip.SetToolTip(Me.chkShowImagePane, "Display the Signature pane with the Tester pane")
        '
        'FormOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(725, 467)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormOptions"
        Me.Text = "Options"
        Me.TabControl1.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.tabSignature.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.tabScan.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox50.ResumeLayout(False)
        Me.GroupBox50.PerformLayout()
        Me.GroupBox46.ResumeLayout(False)
        Me.GroupBox46.PerformLayout()
        Me.tabTree.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.tabRange.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.GroupBox41.ResumeLayout(False)
        Me.GroupBox42.ResumeLayout(False)
        Me.GroupBox43.ResumeLayout(False)
        Me.GroupBox44.ResumeLayout(False)
        Me.GroupBox45.ResumeLayout(False)
        Me.tpTracker.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox18.PerformLayout()
        Me.tpImage.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox47.ResumeLayout(False)
        Me.GroupBox47.PerformLayout()
        Me.GroupBox48.ResumeLayout(False)
        Me.GroupBox48.PerformLayout()
        Me.tpTHP.ResumeLayout(False)
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox23.PerformLayout()
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox24.PerformLayout()
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.tpExternal1.ResumeLayout(False)
        Me.GroupBox28.ResumeLayout(False)
        Me.GroupBox28.PerformLayout()
        Me.GroupBox27.ResumeLayout(False)
        Me.GroupBox27.PerformLayout()
        Me.GroupBox26.ResumeLayout(False)
        Me.GroupBox26.PerformLayout()
        Me.GroupBox25.ResumeLayout(False)
        Me.GroupBox25.PerformLayout()
        Me.tpExternal2.ResumeLayout(False)
        Me.GroupBox29.ResumeLayout(False)
        Me.GroupBox29.PerformLayout()
        Me.GroupBox30.ResumeLayout(False)
        Me.GroupBox30.PerformLayout()
        Me.GroupBox31.ResumeLayout(False)
        Me.GroupBox31.PerformLayout()
        Me.GroupBox32.ResumeLayout(False)
        Me.GroupBox32.PerformLayout()
        Me.tpExternal3.ResumeLayout(False)
        Me.GroupBox33.ResumeLayout(False)
        Me.GroupBox33.PerformLayout()
        Me.GroupBox34.ResumeLayout(False)
        Me.GroupBox34.PerformLayout()
        Me.GroupBox35.ResumeLayout(False)
        Me.GroupBox35.PerformLayout()
        Me.GroupBox36.ResumeLayout(False)
        Me.GroupBox36.PerformLayout()
        Me.tpExternal4.ResumeLayout(False)
        Me.GroupBox37.ResumeLayout(False)
        Me.GroupBox37.PerformLayout()
        Me.GroupBox38.ResumeLayout(False)
        Me.GroupBox38.PerformLayout()
        Me.GroupBox39.ResumeLayout(False)
        Me.GroupBox39.PerformLayout()
        Me.GroupBox40.ResumeLayout(False)
        Me.GroupBox40.PerformLayout()
        Me.tabProber.ResumeLayout(False)
        Me.gbProber.ResumeLayout(False)
        Me.gbProber.PerformLayout()
        Me.gbAutoAlign.ResumeLayout(False)
        Me.gbAutoAlign.PerformLayout()
        Me.GroupBox49.ResumeLayout(False)
        Me.GroupBox49.PerformLayout()
        Me.tabImage.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.tabSequence.ResumeLayout(False)
        Me.TabControl3.ResumeLayout(False)
        Me.tpSequenceGeneral.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.tpSequenceStimulus.ResumeLayout(False)
        Me.tpSequenceStimulus.PerformLayout()
        Me.tpSequenceExternal1.ResumeLayout(False)
        Me.tpSequenceExternal1.PerformLayout()
        Me.tpSequenceExternal2.ResumeLayout(False)
        Me.tpSequenceExternal2.PerformLayout()
        Me.tpSequenceExternal3.ResumeLayout(False)
        Me.tpSequenceExternal3.PerformLayout()
        Me.tpSequenceExternal4.ResumeLayout(False)
        Me.tpSequenceExternal4.PerformLayout()
        Me.tabPin.ResumeLayout(False)
        Me.TabControl5.ResumeLayout(False)
        Me.tpPinGeneral.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.tpPinExternal1.ResumeLayout(False)
        Me.tpPinExternal1.PerformLayout()
        Me.tpPinExternal2.ResumeLayout(False)
        Me.tpPinExternal2.PerformLayout()
        Me.tpPinExternal3.ResumeLayout(False)
        Me.tpPinExternal3.PerformLayout()
        Me.tpPinExternal4.ResumeLayout(False)
        Me.tpPinExternal4.PerformLayout()
        Me.tabColor.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tabHardware.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.gbHardwareProber.ResumeLayout(False)
        Me.gbHardwareProber.PerformLayout()
        Me.gbZ2.ResumeLayout(False)
        Me.gbZ2.PerformLayout()
        Me.gbZ1.ResumeLayout(False)
        Me.gbZ1.PerformLayout()
        Me.tabTest.ResumeLayout(False)
        Me.GroupBox20.ResumeLayout(False)
        Me.tabComponent.ResumeLayout(False)
        Me.TabControl4.ResumeLayout(False)
        Me.tpComponentGeneral.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.tpComponentExternal1.ResumeLayout(False)
        Me.tpComponentExternal1.PerformLayout()
        Me.tpComponentExternal2.ResumeLayout(False)
        Me.tpComponentExternal2.PerformLayout()
        Me.tpComponentExternal3.ResumeLayout(False)
        Me.tpComponentExternal3.PerformLayout()
        Me.tpComponentExternal4.ResumeLayout(False)
        Me.tpComponentExternal4.PerformLayout()
        Me.tabNet.ResumeLayout(False)
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.tabExternal1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.tabExternal2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.tabExternal3.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.tabExternal4.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
