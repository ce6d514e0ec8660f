Partial Class FormOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        'chkGridOnGridTab
        '
        Me.chkGridOnGridTab.Size = New System.Drawing.Size(106, 17)
        Me.chkGridOnGridTab.TabIndex = 0
        Me.chkGridOnGridTab.Text = "Grid On Grid Tab"
        Me.ToolTip.SetToolTip(Me.chkGridOnGridTab, "Overlays grid component readings on the image in the Image Pane Grid Tab")
        Me.chkGridOnGridTab.UseVisualStyleBackColor = True
        '
        'chkDoNotStoreScan
        '
        Me.chkDoNotStoreScan.AutoSize = True
        Me.chkDoNotStoreScan.Location = New System.Drawing.Point(19, 176)
        Me.chkDoNotStoreScan.Name = "chkDoNotStoreScan"
        Me.chkDoNotStoreScan.Size = New System.Drawing.Size(183, 17)
        Me.chkDoNotStoreScan.TabIndex = 10
        Me.chkDoNotStoreScan.Text = "Do Not Store Scan (Demo Mode)"
        Me.ToolTip.SetToolTip(Me.chkDoNotStoreScan, "Does not store signatures when scanning")
        Me.chkDoNotStoreScan.UseVisualStyleBackColor = True
        '
        'GroupBox46
        '
        Me.GroupBox46.Controls.Add(Me.chkNumericTroublesheetCompNet)
        Me.GroupBox46.Controls.Add(Me.chkNumericTroublesheetRange)
        Me.GroupBox46.Controls.Add(Me.chkNumericTroublesheetPin)
        Me.GroupBox46.Location = New System.Drawing.Point(231, 19)
        Me.GroupBox46.Name = "GroupBox46"
        Me.GroupBox46.Size = New System.Drawing.Size(200, 91)
        Me.GroupBox46.TabIndex = 9
        Me.GroupBox46.TabStop = False
        Me.GroupBox46.Text = "Troublesheet Sort"
        '
        'chkNumericTroublesheetCompNet
        '
        Me.chkNumericTroublesheetCompNet.AutoSize = True
        Me.chkNumericTroublesheetCompNet.Location = New System.Drawing.Point(6, 19)
        Me.chkNumericTroublesheetCompNet.Name = "chkNumericTroublesheetCompNet"
        Me.chkNumericTroublesheetCompNet.Size = New System.Drawing.Size(131, 17)
        Me.chkNumericTroublesheetCompNet.TabIndex = 9
        Me.chkNumericTroublesheetCompNet.Text = "Component/Net Order"
        Me.ToolTip.SetToolTip(Me.chkNumericTroublesheetCompNet, "Sort the Troublesheet by Component/Net Order instead of Area and Deviation")
        Me.chkNumericTroublesheetCompNet.UseVisualStyleBackColor = True
        '
        'chkNumericTroublesheetRange
        '
        Me.chkNumericTroublesheetRange.AutoSize = True
        Me.chkNumericTroublesheetRange.Location = New System.Drawing.Point(6, 65)
        Me.chkNumericTroublesheetRange.Name = "chkNumericTroublesheetRange"
        Me.chkNumericTroublesheetRange.Size = New System.Drawing.Size(87, 17)
        Me.chkNumericTroublesheetRange.TabIndex = 8
        Me.chkNumericTroublesheetRange.Text = "Range Order"
        Me.ToolTip.SetToolTip(Me.chkNumericTroublesheetRange, "Sort the Troublesheet by Range Number instead of Area and Deviation")
        Me.chkNumericTroublesheetRange.UseVisualStyleBackColor = True
        '
        'chkNumericTroublesheetPin
        '
        Me.chkNumericTroublesheetPin.AutoSize = True
        Me.chkNumericTroublesheetPin.Location = New System.Drawing.Point(6, 42)
        Me.chkNumericTroublesheetPin.Name = "chkNumericTroublesheetPin"
        Me.chkNumericTroublesheetPin.Size = New System.Drawing.Size(70, 17)
        Me.chkNumericTroublesheetPin.TabIndex = 7
        Me.chkNumericTroublesheetPin.Text = "Pin Order"
        Me.ToolTip.SetToolTip(Me.chkNumericTroublesheetPin, "Sort the Troublesheet by Pin Number instead of Area and Deviation")
        Me.chkNumericTroublesheetPin.UseVisualStyleBackColor = True
        '
        'chkHomeAfterScan
        '
        Me.chkHomeAfterScan.AutoSize = True
        Me.chkHomeAfterScan.Location = New System.Drawing.Point(19, 153)
        Me.chkHomeAfterScan.Name = "chkHomeAfterScan"
        Me.chkHomeAfterScan.Size = New System.Drawing.Size(107, 17)
        Me.chkHomeAfterScan.TabIndex = 8
        Me.chkHomeAfterScan.Text = "Home After Scan"
        Me.ToolTip.SetToolTip(Me.chkHomeAfterScan, "The prober moves home after a scan")
        Me.chkHomeAfterScan.UseVisualStyleBackColor = True
        '
        'chkAutoAlign
        '
        Me.chkAutoAlign.Location = New System.Drawing.Point(19, 131)
        Me.chkAutoAlign.Name = "chkAutoAlign"
        Me.chkAutoAlign.Size = New System.Drawing.Size(184, 16)
        Me.chkAutoAlign.TabIndex = 6
        Me.chkAutoAlign.Text = "Auto Align"
        Me.ToolTip.SetToolTip(Me.chkAutoAlign, "Auto Align at start of sequence scan.")
        '
        'cboStringDelimiter
        '
        Me.cboStringDelimiter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStringDelimiter.Location = New System.Drawing.Point(19, 104)
        Me.cboStringDelimiter.Name = "cboStringDelimiter"
        Me.cboStringDelimiter.Size = New System.Drawing.Size(121, 21)
        Me.cboStringDelimiter.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.cboStringDelimiter, "The character used to delimit troublesheet ASCII file strings")
        '
        'cboDelimiter
        '
        Me.cboDelimiter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDelimiter.Location = New System.Drawing.Point(19, 61)
        Me.cboDelimiter.Name = "cboDelimiter"
        Me.cboDelimiter.Size = New System.Drawing.Size(121, 21)
        Me.cboDelimiter.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.cboDelimiter, "The character used to delimit troublesheet ASCII files")
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(20, 85)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(152, 16)
        Me.Label22.TabIndex = 4
        Me.Label22.Text = "ASCII Store String Delimiter"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(20, 42)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(120, 16)
        Me.Label21.TabIndex = 3
        Me.Label21.Text = "ASCII Store Delimiter"
        '
        'chkUpdateTreeTab
        '
        Me.chkUpdateTreeTab.Checked = True
        Me.chkUpdateTreeTab.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUpdateTreeTab.Location = New System.Drawing.Point(478, 41)
        Me.chkUpdateTreeTab.Name = "chkUpdateTreeTab"
        Me.chkUpdateTreeTab.Size = New System.Drawing.Size(136, 16)
        Me.chkUpdateTreeTab.TabIndex = 4
        Me.chkUpdateTreeTab.Text = "Update Tree Tab"
        Me.ToolTip.SetToolTip(Me.chkUpdateTreeTab, "Update the Tree tab while scanning")
        Me.chkUpdateTreeTab.Visible = False
        '
        'chkUpdateImageTab
        '
        Me.chkUpdateImageTab.Checked = True
        Me.chkUpdateImageTab.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUpdateImageTab.Location = New System.Drawing.Point(478, 63)
        Me.chkUpdateImageTab.Name = "chkUpdateImageTab"
        Me.chkUpdateImageTab.Size = New System.Drawing.Size(128, 16)
        Me.chkUpdateImageTab.TabIndex = 5
        Me.chkUpdateImageTab.Text = "Update Image Tab"
        Me.ToolTip.SetToolTip(Me.chkUpdateImageTab, "Update the Image tab while scanning")
        Me.chkUpdateImageTab.Visible = False
        '
        'chkUpdateSigTab
        '
        Me.chkUpdateSigTab.Checked = True
        Me.chkUpdateSigTab.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUpdateSigTab.Location = New System.Drawing.Point(478, 19)
        Me.chkUpdateSigTab.Name = "chkUpdateSigTab"
        Me.chkUpdateSigTab.Size = New System.Drawing.Size(136, 16)
        Me.chkUpdateSigTab.TabIndex = 3
        Me.chkUpdateSigTab.Text = "Update Signature Tab"
        Me.ToolTip.SetToolTip(Me.chkUpdateSigTab, "Update the Signature tab while scanning")
        Me.chkUpdateSigTab.Visible = False
        '
        'chkDeletePreviousScan
        '
        Me.chkDeletePreviousScan.Location = New System.Drawing.Point(19, 15)
        Me.chkDeletePreviousScan.Name = "chkDeletePreviousScan"
        Me.chkDeletePreviousScan.Size = New System.Drawing.Size(136, 24)
        Me.chkDeletePreviousScan.TabIndex = 0
        Me.chkDeletePreviousScan.Text = "Delete Previous Scan"
        Me.ToolTip.SetToolTip(Me.chkDeletePreviousScan, "Deletes the previous scan not set to reference when the sequence is scanned again")
        '
        'tabTree
        '
        Me.tabTree.Controls.Add(Me.Label86)
        Me.tabTree.Controls.Add(Me.GroupBox3)
        Me.tabTree.Location = New System.Drawing.Point(4, 40)
        Me.tabTree.Name = "tabTree"
        Me.tabTree.Size = New System.Drawing.Size(717, 369)
        Me.tabTree.TabIndex = 4
        Me.tabTree.Text = "Tree"
        Me.tabTree.UseVisualStyleBackColor = True
        '
        'Label86
        '
        Me.Label86.Location = New System.Drawing.Point(128, 16)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(328, 16)
        Me.Label86.TabIndex = 17
        Me.Label86.Text = "Default Tree Settings"
        Me.Label86.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkTreeUpdateProberTab)
        Me.GroupBox3.Controls.Add(Me.chkTreeUpdateSigTab)
        Me.GroupBox3.Controls.Add(Me.chkTreeUpdateImageTab)
        Me.GroupBox3.Location = New System.Drawing.Point(104, 40)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(384, 121)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        '
        'chkTreeUpdateProberTab
        '
        Me.chkTreeUpdateProberTab.Location = New System.Drawing.Point(128, 56)
        Me.chkTreeUpdateProberTab.Name = "chkTreeUpdateProberTab"
        Me.chkTreeUpdateProberTab.Size = New System.Drawing.Size(136, 16)
        Me.chkTreeUpdateProberTab.TabIndex = 1
        Me.chkTreeUpdateProberTab.Text = "Update Prober Tab"
        Me.ToolTip.SetToolTip(Me.chkTreeUpdateProberTab, "Update the Prober tab to remove the prober to the selected component, net or pin " & _
        "location")
        '
        'chkTreeUpdateSigTab
        '
        Me.chkTreeUpdateSigTab.Location = New System.Drawing.Point(128, 24)
        Me.chkTreeUpdateSigTab.Name = "chkTreeUpdateSigTab"
        Me.chkTreeUpdateSigTab.Size = New System.Drawing.Size(136, 16)
        Me.chkTreeUpdateSigTab.TabIndex = 0
        Me.chkTreeUpdateSigTab.Text = "Update Signature Tab"
        Me.ToolTip.SetToolTip(Me.chkTreeUpdateSigTab, "Update the Signature tab on the Signature pane when a Pin or Range is selected on" & _
        " the Tree tab and single signature is selected")
        '
        'chkTreeUpdateImageTab
        '
        Me.chkTreeUpdateImageTab.Location = New System.Drawing.Point(128, 88)
        Me.chkTreeUpdateImageTab.Name = "chkTreeUpdateImageTab"
        Me.chkTreeUpdateImageTab.Size = New System.Drawing.Size(136, 16)
        Me.chkTreeUpdateImageTab.TabIndex = 2
        Me.chkTreeUpdateImageTab.Text = "Update Image Tab"
        Me.ToolTip.SetToolTip(Me.chkTreeUpdateImageTab, "Pan/Zoom the board image or CAD image (if selected) to the location of the select" & _
        "ed component, net or pin")
        '
        'tabRange
        '
        Me.tabRange.Controls.Add(Me.TabControl2)
        Me.tabRange.Controls.Add(Me.Label38)
        Me.tabRange.Location = New System.Drawing.Point(4, 40)
        Me.tabRange.Name = "tabRange"
        Me.tabRange.Size = New System.Drawing.Size(717, 369)
        Me.tabRange.TabIndex = 9
        Me.tabRange.Text = "Range"
        Me.tabRange.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.tpGeneral)
        Me.TabControl2.Controls.Add(Me.tpTracker)
        Me.TabControl2.Controls.Add(Me.tpImage)
        Me.TabControl2.Controls.Add(Me.tpTHP)
        Me.TabControl2.Controls.Add(Me.tpExternal1)
        Me.TabControl2.Controls.Add(Me.tpExternal2)
        Me.TabControl2.Controls.Add(Me.tpExternal3)
        Me.TabControl2.Controls.Add(Me.tpExternal4)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(717, 369)
        Me.TabControl2.TabIndex = 3
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.GroupBox41)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Size = New System.Drawing.Size(709, 343)
        Me.tpGeneral.TabIndex = 6
        Me.tpGeneral.Text = "General"
        Me.tpGeneral.UseVisualStyleBackColor = True
        '
        'GroupBox41
        '
        Me.GroupBox41.Controls.Add(Me.GroupBox42)
        Me.GroupBox41.Controls.Add(Me.GroupBox43)
        Me.GroupBox41.Controls.Add(Me.GroupBox44)
        Me.GroupBox41.Controls.Add(Me.GroupBox45)
        Me.GroupBox41.Location = New System.Drawing.Point(17, 13)
        Me.GroupBox41.Name = "GroupBox41"
        Me.GroupBox41.Size = New System.Drawing.Size(568, 300)
        Me.GroupBox41.TabIndex = 2
        Me.GroupBox41.TabStop = False
        '
        'GroupBox42
        '
        Me.GroupBox42.Controls.Add(Me.cboDelayR4)
        Me.GroupBox42.Controls.Add(Me.cboTesterR4)
        Me.GroupBox42.Controls.Add(Me.lblTesterR4)
        Me.GroupBox42.Controls.Add(Me.Label106)
        Me.GroupBox42.Controls.Add(Me.chkR4)
        Me.GroupBox42.Location = New System.Drawing.Point(8, 224)
        Me.GroupBox42.Name = "GroupBox42"
        Me.GroupBox42.Size = New System.Drawing.Size(550, 68)
        Me.GroupBox42.TabIndex = 3
        Me.GroupBox42.TabStop = False
        Me.GroupBox42.Text = "Range 4"
        '
        'cboDelayR4
        '
        Me.cboDelayR4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDelayR4.Location = New System.Drawing.Point(172, 32)
        Me.cboDelayR4.Name = "cboDelayR4"
        Me.cboDelayR4.Size = New System.Drawing.Size(70, 21)
        Me.cboDelayR4.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.cboDelayR4, "The amount of delay in seconds after the signal is applied and the signature is t" & _
        "aken.")
        '
        'cboTesterR4
        '
        Me.cboTesterR4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTesterR4.Location = New System.Drawing.Point(88, 32)
        Me.cboTesterR4.Name = "cboTesterR4"
        Me.cboTesterR4.Size = New System.Drawing.Size(78, 21)
        Me.cboTesterR4.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.cboTesterR4, "Select the hardware to use for the testing range")
        Me.cboTesterR4.Visible = False
        '
        'lblTesterR4
        '
        Me.lblTesterR4.Location = New System.Drawing.Point(88, 16)
        Me.lblTesterR4.Name = "lblTesterR4"
        Me.lblTesterR4.Size = New System.Drawing.Size(62, 16)
        Me.lblTesterR4.TabIndex = 6
        Me.lblTesterR4.Text = "Tester"
        Me.lblTesterR4.Visible = False
        '
        'Label106
        '
        Me.Label106.Location = New System.Drawing.Point(172, 16)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(64, 16)
        Me.Label106.TabIndex = 3
        Me.Label106.Text = "Delay"
        '
        'chkR4
        '
        Me.chkR4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkR4.Location = New System.Drawing.Point(8, 30)
        Me.chkR4.Name = "chkR4"
        Me.chkR4.Size = New System.Drawing.Size(64, 24)
        Me.chkR4.TabIndex = 0
        Me.chkR4.Text = "Enable"
        Me.ToolTip.SetToolTip(Me.chkR4, "Checked if the range is to be scanned")
        '
        'GroupBox43
        '
        Me.GroupBox43.Controls.Add(Me.cboDelayR1)
        Me.GroupBox43.Controls.Add(Me.cboTesterR1)
        Me.GroupBox43.Controls.Add(Me.lblTesterR1)
        Me.GroupBox43.Controls.Add(Me.Label112)
        Me.GroupBox43.Controls.Add(Me.chkR1)
        Me.GroupBox43.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox43.Name = "GroupBox43"
        Me.GroupBox43.Size = New System.Drawing.Size(550, 68)
        Me.GroupBox43.TabIndex = 0
        Me.GroupBox43.TabStop = False
        Me.GroupBox43.Text = "Range 1"
        '
        'cboDelayR1
        '
        Me.cboDelayR1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDelayR1.Location = New System.Drawing.Point(172, 32)
        Me.cboDelayR1.Name = "cboDelayR1"
        Me.cboDelayR1.Size = New System.Drawing.Size(70, 21)
        Me.cboDelayR1.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.cboDelayR1, "The amount of delay in seconds after the signal is applied and the signature is t" & _
        "aken.")
        '
        'cboTesterR1
        '
        Me.cboTesterR1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTesterR1.Location = New System.Drawing.Point(88, 32)
        Me.cboTesterR1.Name = "cboTesterR1"
        Me.cboTesterR1.Size = New System.Drawing.Size(78, 21)
        Me.cboTesterR1.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.cboTesterR1, "Select the hardware to use for the testing range")
        Me.cboTesterR1.Visible = False
        '
        'lblTesterR1
        '
        Me.lblTesterR1.Location = New System.Drawing.Point(88, 16)
        Me.lblTesterR1.Name = "lblTesterR1"
        Me.lblTesterR1.Size = New System.Drawing.Size(62, 16)
        Me.lblTesterR1.TabIndex = 6
        Me.lblTesterR1.Text = "Tester"
        Me.lblTesterR1.Visible = False
        '
        'Label112
        '
        Me.Label112.Location = New System.Drawing.Point(172, 16)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(64, 16)
        Me.Label112.TabIndex = 3
        Me.Label112.Text = "Delay"
        '
        'chkR1
        '
        Me.chkR1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkR1.Location = New System.Drawing.Point(8, 30)
        Me.chkR1.Name = "chkR1"
        Me.chkR1.Size = New System.Drawing.Size(64, 24)
        Me.chkR1.TabIndex = 0
        Me.chkR1.Text = "Enable"
        Me.ToolTip.SetToolTip(Me.chkR1, "Checked if the range is to be scanned")
        '
        'GroupBox44
        '
        Me.GroupBox44.Controls.Add(Me.cboDelayR2)
        Me.GroupBox44.Controls.Add(Me.cboTesterR2)
        Me.GroupBox44.Controls.Add(Me.lblTesterR2)
        Me.GroupBox44.Controls.Add(Me.Label118)
        Me.GroupBox44.Controls.Add(Me.chkR2)
        Me.GroupBox44.Location = New System.Drawing.Point(8, 80)
        Me.GroupBox44.Name = "GroupBox44"
        Me.GroupBox44.Size = New System.Drawing.Size(550, 68)
        Me.GroupBox44.TabIndex = 1
        Me.GroupBox44.TabStop = False
        Me.GroupBox44.Text = "Range 2"
        '
        'cboDelayR2
        '
        Me.cboDelayR2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDelayR2.Location = New System.Drawing.Point(172, 32)
        Me.cboDelayR2.Name = "cboDelayR2"
        Me.cboDelayR2.Size = New System.Drawing.Size(70, 21)
        Me.cboDelayR2.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.cboDelayR2, "The amount of delay in seconds after the signal is applied and the signature is t" & _
        "aken.")
        '
        'cboTesterR2
        '
        Me.cboTesterR2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTesterR2.Location = New System.Drawing.Point(88, 32)
        Me.cboTesterR2.Name = "cboTesterR2"
        Me.cboTesterR2.Size = New System.Drawing.Size(78, 21)
        Me.cboTesterR2.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.cboTesterR2, "Select the hardware to use for the testing range")
        Me.cboTesterR2.Visible = False
        '
        'lblTesterR2
        '
        Me.lblTesterR2.Location = New System.Drawing.Point(88, 16)
        Me.lblTesterR2.Name = "lblTesterR2"
        Me.lblTesterR2.Size = New System.Drawing.Size(62, 16)
        Me.lblTesterR2.TabIndex = 6
        Me.lblTesterR2.Text = "Tester"
        Me.lblTesterR2.Visible = False
        '
        'Label118
        '
        Me.Label118.Location = New System.Drawing.Point(172, 16)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(64, 16)
        Me.Label118.TabIndex = 3
        Me.Label118.Text = "Delay"
        '
        'chkR2
        '
        Me.chkR2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkR2.Location = New System.Drawing.Point(8, 30)
        Me.chkR2.Name = "chkR2"
        Me.chkR2.Size = New System.Drawing.Size(64, 24)
        Me.chkR2.TabIndex = 0
        Me.chkR2.Text = "Enable"
        Me.ToolTip.SetToolTip(Me.chkR2, "Checked if the range is to be scanned")
        '
        'GroupBox45
        '
        Me.GroupBox45.Controls.Add(Me.cboDelayR3)
        Me.GroupBox45.Controls.Add(Me.cboTesterR3)
        Me.GroupBox45.Controls.Add(Me.lblTesterR3)
        Me.GroupBox45.Controls.Add(Me.Label124)
        Me.GroupBox45.Controls.Add(Me.chkR3)
        Me.GroupBox45.Location = New System.Drawing.Point(8, 152)
        Me.GroupBox45.Name = "GroupBox45"
        Me.GroupBox45.Size = New System.Drawing.Size(550, 68)
        Me.GroupBox45.TabIndex = 2
        Me.GroupBox45.TabStop = False
        Me.GroupBox45.Text = "Range 3"
        '
        'cboDelayR3
        '
        Me.cboDelayR3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDelayR3.Location = New System.Drawing.Point(172, 32)
        Me.cboDelayR3.Name = "cboDelayR3"
        Me.cboDelayR3.Size = New System.Drawing.Size(70, 21)
        Me.cboDelayR3.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.cboDelayR3, "The amount of delay in seconds after the signal is applied and the signature is t" & _
        "aken.")
        '
        'cboTesterR3
        '
        Me.cboTesterR3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTesterR3.Location = New System.Drawing.Point(88, 32)
        Me.cboTesterR3.Name = "cboTesterR3"
        Me.cboTesterR3.Size = New System.Drawing.Size(78, 21)
        Me.cboTesterR3.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.cboTesterR3, "Select the hardware to use for the testing range")
        Me.cboTesterR3.Visible = False
        '
        'lblTesterR3
        '
        Me.lblTesterR3.Location = New System.Drawing.Point(88, 16)
        Me.lblTesterR3.Name = "lblTesterR3"
        Me.lblTesterR3.Size = New System.Drawing.Size(62, 16)
        Me.lblTesterR3.TabIndex = 6
        Me.lblTesterR3.Text = "Tester"
        Me.lblTesterR3.Visible = False
        '
        'Label124
        '
        Me.Label124.Location = New System.Drawing.Point(172, 16)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(64, 16)
        Me.Label124.TabIndex = 3
        Me.Label124.Text = "Delay"
        '
        'chkR3
        '
        Me.chkR3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkR3.Location = New System.Drawing.Point(8, 30)
        Me.chkR3.Name = "chkR3"
        Me.chkR3.Size = New System.Drawing.Size(64, 24)
        Me.chkR3.TabIndex = 0
        Me.chkR3.Text = "Enable"
        Me.ToolTip.SetToolTip(Me.chkR3, "Checked if the range is to be scanned")
        '
        'tpTracker
        '
        Me.tpTracker.Controls.Add(Me.GroupBox6)
        Me.tpTracker.Location = New System.Drawing.Point(4, 22)
        Me.tpTracker.Name = "tpTracker"
        Me.tpTracker.Padding = New System.Windows.Forms.Padding(3)
        Me.tpTracker.Size = New System.Drawing.Size(709, 343)
        Me.tpTracker.TabIndex = 0
        Me.tpTracker.Text = "Tracker"
        Me.tpTracker.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.GroupBox19)
        Me.GroupBox6.Controls.Add(Me.GroupBox17)
        Me.GroupBox6.Controls.Add(Me.GroupBox11)
        Me.GroupBox6.Controls.Add(Me.GroupBox18)
        Me.GroupBox6.Location = New System.Drawing.Point(4, 6)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(568, 300)
        Me.GroupBox6.TabIndex = 1
        Me.GroupBox6.TabStop = False
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.chkR4Drain)
        Me.GroupBox19.Controls.Add(Me.cboToleranceR4)
        Me.GroupBox19.Controls.Add(Me.cboMaxSamplesR4)
        Me.GroupBox19.Controls.Add(Me.cboResistanceR4)
        Me.GroupBox19.Controls.Add(Me.cboFrequencyR4)
        Me.GroupBox19.Controls.Add(Me.cboVoltageR4)
        Me.GroupBox19.Controls.Add(Me.Label65)
        Me.GroupBox19.Controls.Add(Me.Label66)
        Me.GroupBox19.Controls.Add(Me.Label67)
        Me.GroupBox19.Controls.Add(Me.chkFilterR4)
        Me.GroupBox19.Controls.Add(Me.Label69)
        Me.GroupBox19.Controls.Add(Me.Label70)
        Me.GroupBox19.Location = New System.Drawing.Point(8, 224)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(550, 68)
        Me.GroupBox19.TabIndex = 3
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Range 4"
        '
        'chkR4Drain
        '
        Me.chkR4Drain.AutoSize = True
        Me.chkR4Drain.Location = New System.Drawing.Point(476, 34)
        Me.chkR4Drain.Name = "chkR4Drain"
        Me.chkR4Drain.Size = New System.Drawing.Size(51, 17)
        Me.chkR4Drain.TabIndex = 7
        Me.chkR4Drain.Text = "Drain"
        Me.ToolTip.SetToolTip(Me.chkR4Drain, "Short the output (Not available on ProTrack) to drain the circuit before getting " & _
        "the signature for the range.")
        Me.chkR4Drain.UseVisualStyleBackColor = True
        Me.chkR4Drain.Visible = False
        '
        'cboToleranceR4
        '
        Me.cboToleranceR4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboToleranceR4.Location = New System.Drawing.Point(400, 32)
        Me.cboToleranceR4.Name = "cboToleranceR4"
        Me.cboToleranceR4.Size = New System.Drawing.Size(70, 21)
        Me.cboToleranceR4.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.cboToleranceR4, "The amount of tolerance allowed for each data point (-100 to 100) of the signatur" & _
        "e")
        '
        'cboMaxSamplesR4
        '
        Me.cboMaxSamplesR4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaxSamplesR4.Location = New System.Drawing.Point(328, 32)
        Me.cboMaxSamplesR4.Name = "cboMaxSamplesR4"
        Me.cboMaxSamplesR4.Size = New System.Drawing.Size(70, 21)
        Me.cboMaxSamplesR4.TabIndex = 5
        Me.ToolTip.SetToolTip(Me.cboMaxSamplesR4, "The maximum number of signature samples to take trying to get stable")
        '
        'cboResistanceR4
        '
        Me.cboResistanceR4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResistanceR4.Location = New System.Drawing.Point(112, 32)
        Me.cboResistanceR4.Name = "cboResistanceR4"
        Me.cboResistanceR4.Size = New System.Drawing.Size(78, 21)
        Me.cboResistanceR4.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.cboResistanceR4, "The resistance setting of the range")
        '
        'cboFrequencyR4
        '
        Me.cboFrequencyR4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrequencyR4.Location = New System.Drawing.Point(192, 32)
        Me.cboFrequencyR4.Name = "cboFrequencyR4"
        Me.cboFrequencyR4.Size = New System.Drawing.Size(78, 21)
        Me.cboFrequencyR4.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.cboFrequencyR4, "The frequency setting of the range")
        '
        'cboVoltageR4
        '
        Me.cboVoltageR4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVoltageR4.Location = New System.Drawing.Point(32, 32)
        Me.cboVoltageR4.Name = "cboVoltageR4"
        Me.cboVoltageR4.Size = New System.Drawing.Size(78, 21)
        Me.cboVoltageR4.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.cboVoltageR4, "The voltage setting of the range")
        '
        'Label65
        '
        Me.Label65.Location = New System.Drawing.Point(32, 16)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(62, 16)
        Me.Label65.TabIndex = 6
        Me.Label65.Text = "Voltage"
        '
        'Label66
        '
        Me.Label66.Location = New System.Drawing.Point(112, 16)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(62, 16)
        Me.Label66.TabIndex = 5
        Me.Label66.Text = "Resistance"
        '
        'Label67
        '
        Me.Label67.Location = New System.Drawing.Point(192, 16)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(62, 16)
        Me.Label67.TabIndex = 4
        Me.Label67.Text = "Frequency"
        '
        'chkFilterR4
        '
        Me.chkFilterR4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFilterR4.Location = New System.Drawing.Point(272, 30)
        Me.chkFilterR4.Name = "chkFilterR4"
        Me.chkFilterR4.Size = New System.Drawing.Size(48, 24)
        Me.chkFilterR4.TabIndex = 4
        Me.chkFilterR4.Text = "Filter"
        Me.ToolTip.SetToolTip(Me.chkFilterR4, "Filters oscillation from signatures when using a ProTrack")
        '
        'Label69
        '
        Me.Label69.Location = New System.Drawing.Point(400, 16)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(55, 16)
        Me.Label69.TabIndex = 2
        Me.Label69.Text = "Tolerance"
        '
        'Label70
        '
        Me.Label70.Location = New System.Drawing.Point(328, 16)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(73, 16)
        Me.Label70.TabIndex = 1
        Me.Label70.Text = "Max Samples"
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.chkR1Drain)
        Me.GroupBox17.Controls.Add(Me.cboToleranceR1)
        Me.GroupBox17.Controls.Add(Me.cboMaxSamplesR1)
        Me.GroupBox17.Controls.Add(Me.cboResistanceR1)
        Me.GroupBox17.Controls.Add(Me.cboFrequencyR1)
        Me.GroupBox17.Controls.Add(Me.cboVoltageR1)
        Me.GroupBox17.Controls.Add(Me.Label43)
        Me.GroupBox17.Controls.Add(Me.Label42)
        Me.GroupBox17.Controls.Add(Me.Label41)
        Me.GroupBox17.Controls.Add(Me.chkFilterR1)
        Me.GroupBox17.Controls.Add(Me.Label45)
        Me.GroupBox17.Controls.Add(Me.Label44)
        Me.GroupBox17.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(550, 68)
        Me.GroupBox17.TabIndex = 0
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Range 1"
        '
        'chkR1Drain
        '
        Me.chkR1Drain.AutoSize = True
        Me.chkR1Drain.Location = New System.Drawing.Point(476, 34)
        Me.chkR1Drain.Name = "chkR1Drain"
        Me.chkR1Drain.Size = New System.Drawing.Size(51, 17)
        Me.chkR1Drain.TabIndex = 7
        Me.chkR1Drain.Text = "Drain"
        Me.ToolTip.SetToolTip(Me.chkR1Drain, "Short the output (Not available on ProTrack) to drain the circuit before getting " & _
        "the signature for the range.")
        Me.chkR1Drain.UseVisualStyleBackColor = True
        Me.chkR1Drain.Visible = False
        '
        'cboToleranceR1
        '
        Me.cboToleranceR1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboToleranceR1.Location = New System.Drawing.Point(400, 32)
        Me.cboToleranceR1.Name = "cboToleranceR1"
        Me.cboToleranceR1.Size = New System.Drawing.Size(70, 21)
        Me.cboToleranceR1.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.cboToleranceR1, "The amount of tolerance allowed for each data point (-100 to 100) of the signatur" & _
        "e")
        '
        'cboMaxSamplesR1
        '
        Me.cboMaxSamplesR1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaxSamplesR1.Location = New System.Drawing.Point(328, 32)
        Me.cboMaxSamplesR1.Name = "cboMaxSamplesR1"
        Me.cboMaxSamplesR1.Size = New System.Drawing.Size(70, 21)
        Me.cboMaxSamplesR1.TabIndex = 5
        Me.ToolTip.SetToolTip(Me.cboMaxSamplesR1, "The maximum number of signature samples to take trying to get stable")
        '
        'cboResistanceR1
        '
        Me.cboResistanceR1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResistanceR1.Location = New System.Drawing.Point(112, 32)
        Me.cboResistanceR1.Name = "cboResistanceR1"
        Me.cboResistanceR1.Size = New System.Drawing.Size(78, 21)
        Me.cboResistanceR1.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.cboResistanceR1, "The resistance setting of the range")
        '
        'cboFrequencyR1
        '
        Me.cboFrequencyR1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrequencyR1.Location = New System.Drawing.Point(192, 32)
        Me.cboFrequencyR1.Name = "cboFrequencyR1"
        Me.cboFrequencyR1.Size = New System.Drawing.Size(78, 21)
        Me.cboFrequencyR1.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.cboFrequencyR1, "The frequency setting of the range")
        '
        'cboVoltageR1
        '
        Me.cboVoltageR1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVoltageR1.Location = New System.Drawing.Point(32, 32)
        Me.cboVoltageR1.Name = "cboVoltageR1"
        Me.cboVoltageR1.Size = New System.Drawing.Size(78, 21)
        Me.cboVoltageR1.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.cboVoltageR1, "The voltage setting of the range")
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(32, 16)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(62, 16)
        Me.Label43.TabIndex = 6
        Me.Label43.Text = "Voltage"
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(112, 16)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(62, 16)
        Me.Label42.TabIndex = 5
        Me.Label42.Text = "Resistance"
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(192, 16)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(62, 16)
        Me.Label41.TabIndex = 4
        Me.Label41.Text = "Frequency"
        '
        'chkFilterR1
        '
        Me.chkFilterR1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFilterR1.Location = New System.Drawing.Point(272, 30)
        Me.chkFilterR1.Name = "chkFilterR1"
        Me.chkFilterR1.Size = New System.Drawing.Size(48, 24)
        Me.chkFilterR1.TabIndex = 4
        Me.chkFilterR1.Text = "Filter"
        Me.ToolTip.SetToolTip(Me.chkFilterR1, "Filters oscillation from signatures when using a ProTrack")
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(400, 16)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(55, 16)
        Me.Label45.TabIndex = 2
        Me.Label45.Text = "Tolerance"
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(328, 16)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(73, 16)
        Me.Label44.TabIndex = 1
        Me.Label44.Text = "Max Samples"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.chkR2Drain)
        Me.GroupBox11.Controls.Add(Me.cboToleranceR2)
        Me.GroupBox11.Controls.Add(Me.cboMaxSamplesR2)
        Me.GroupBox11.Controls.Add(Me.cboResistanceR2)
        Me.GroupBox11.Controls.Add(Me.cboFrequencyR2)
        Me.GroupBox11.Controls.Add(Me.cboVoltageR2)
        Me.GroupBox11.Controls.Add(Me.Label37)
        Me.GroupBox11.Controls.Add(Me.Label54)
        Me.GroupBox11.Controls.Add(Me.Label55)
        Me.GroupBox11.Controls.Add(Me.chkFilterR2)
        Me.GroupBox11.Controls.Add(Me.Label57)
        Me.GroupBox11.Controls.Add(Me.Label58)
        Me.GroupBox11.Location = New System.Drawing.Point(8, 80)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(550, 68)
        Me.GroupBox11.TabIndex = 1
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Range 2"
        '
        'chkR2Drain
        '
        Me.chkR2Drain.AutoSize = True
        Me.chkR2Drain.Location = New System.Drawing.Point(476, 34)
        Me.chkR2Drain.Name = "chkR2Drain"
        Me.chkR2Drain.Size = New System.Drawing.Size(51, 17)
        Me.chkR2Drain.TabIndex = 7
        Me.chkR2Drain.Text = "Drain"
        Me.ToolTip.SetToolTip(Me.chkR2Drain, "Short the output (Not available on ProTrack) to drain the circuit before getting " & _
        "the signature for the range.")
        Me.chkR2Drain.UseVisualStyleBackColor = True
        Me.chkR2Drain.Visible = False
        '
        'cboToleranceR2
        '
        Me.cboToleranceR2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboToleranceR2.Location = New System.Drawing.Point(400, 32)
        Me.cboToleranceR2.Name = "cboToleranceR2"
        Me.cboToleranceR2.Size = New System.Drawing.Size(70, 21)
        Me.cboToleranceR2.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.cboToleranceR2, "The amount of tolerance allowed for each data point (-100 to 100) of the signatur" & _
        "e")
        '
        'cboMaxSamplesR2
        '
        Me.cboMaxSamplesR2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaxSamplesR2.Location = New System.Drawing.Point(328, 32)
        Me.cboMaxSamplesR2.Name = "cboMaxSamplesR2"
        Me.cboMaxSamplesR2.Size = New System.Drawing.Size(70, 21)
        Me.cboMaxSamplesR2.TabIndex = 5
        Me.ToolTip.SetToolTip(Me.cboMaxSamplesR2, "The maximum number of signature samples to take trying to get stable")
        '
        'cboResistanceR2
        '
        Me.cboResistanceR2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResistanceR2.Location = New System.Drawing.Point(112, 32)
        Me.cboResistanceR2.Name = "cboResistanceR2"
        Me.cboResistanceR2.Size = New System.Drawing.Size(78, 21)
        Me.cboResistanceR2.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.cboResistanceR2, "The resistance setting of the range")
        '
        'cboFrequencyR2
        '
        Me.cboFrequencyR2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrequencyR2.Location = New System.Drawing.Point(192, 32)
        Me.cboFrequencyR2.Name = "cboFrequencyR2"
        Me.cboFrequencyR2.Size = New System.Drawing.Size(78, 21)
        Me.cboFrequencyR2.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.cboFrequencyR2, "The frequency setting of the range")
        '
        'cboVoltageR2
        '
        Me.cboVoltageR2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVoltageR2.Location = New System.Drawing.Point(32, 32)
        Me.cboVoltageR2.Name = "cboVoltageR2"
        Me.cboVoltageR2.Size = New System.Drawing.Size(78, 21)
        Me.cboVoltageR2.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.cboVoltageR2, "The voltage setting of the range")
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(32, 16)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(62, 16)
        Me.Label37.TabIndex = 6
        Me.Label37.Text = "Voltage"
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(112, 16)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(62, 16)
        Me.Label54.TabIndex = 5
        Me.Label54.Text = "Resistance"
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(192, 16)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(62, 16)
        Me.Label55.TabIndex = 4
        Me.Label55.Text = "Frequency"
        '
        'chkFilterR2
        '
        Me.chkFilterR2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFilterR2.Location = New System.Drawing.Point(272, 30)
        Me.chkFilterR2.Name = "chkFilterR2"
        Me.chkFilterR2.Size = New System.Drawing.Size(48, 24)
        Me.chkFilterR2.TabIndex = 4
        Me.chkFilterR2.Text = "Filter"
        Me.ToolTip.SetToolTip(Me.chkFilterR2, "Filters oscillation from signatures when using a ProTrack")
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(400, 16)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(55, 16)
        Me.Label57.TabIndex = 2
        Me.Label57.Text = "Tolerance"
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(328, 16)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(73, 16)
        Me.Label58.TabIndex = 1
        Me.Label58.Text = "Max Samples"
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.chkR3Drain)
        Me.GroupBox18.Controls.Add(Me.cboToleranceR3)
        Me.GroupBox18.Controls.Add(Me.cboMaxSamplesR3)
        Me.GroupBox18.Controls.Add(Me.cboResistanceR3)
        Me.GroupBox18.Controls.Add(Me.cboFrequencyR3)
        Me.GroupBox18.Controls.Add(Me.cboVoltageR3)
        Me.GroupBox18.Controls.Add(Me.Label59)
        Me.GroupBox18.Controls.Add(Me.Label60)
        Me.GroupBox18.Controls.Add(Me.Label61)
        Me.GroupBox18.Controls.Add(Me.chkFilterR3)
        Me.GroupBox18.Controls.Add(Me.Label63)
        Me.GroupBox18.Controls.Add(Me.Label64)
        Me.GroupBox18.Location = New System.Drawing.Point(8, 152)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(550, 68)
        Me.GroupBox18.TabIndex = 2
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "Range 3"
        '
        'chkR3Drain
        '
        Me.chkR3Drain.AutoSize = True
        Me.chkR3Drain.Location = New System.Drawing.Point(476, 34)
        Me.chkR3Drain.Name = "chkR3Drain"
        Me.chkR3Drain.Size = New System.Drawing.Size(51, 17)
        Me.chkR3Drain.TabIndex = 7
        Me.chkR3Drain.Text = "Drain"
        Me.ToolTip.SetToolTip(Me.chkR3Drain, "Short the output (Not available on ProTrack) to drain the circuit before getting " & _
        "the signature for the range.")
        Me.chkR3Drain.UseVisualStyleBackColor = True
        Me.chkR3Drain.Visible = False
        '
        'cboToleranceR3
        '
        Me.cboToleranceR3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboToleranceR3.Location = New System.Drawing.Point(400, 32)
        Me.cboToleranceR3.Name = "cboToleranceR3"
        Me.cboToleranceR3.Size = New System.Drawing.Size(70, 21)
        Me.cboToleranceR3.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.cboToleranceR3, "The amount of tolerance allowed for each data point (-100 to 100) of the signatur" & _
        "e")
        '
        'cboMaxSamplesR3
        '
        Me.cboMaxSamplesR3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaxSamplesR3.Location = New System.Drawing.Point(328, 32)
        Me.cboMaxSamplesR3.Name = "cboMaxSamplesR3"
        Me.cboMaxSamplesR3.Size = New System.Drawing.Size(70, 21)
        Me.cboMaxSamplesR3.TabIndex = 5
        Me.ToolTip.SetToolTip(Me.cboMaxSamplesR3, "The maximum number of signature samples to take trying to get stable")
        '
        'cboResistanceR3
        '
        Me.cboResistanceR3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResistanceR3.Location = New System.Drawing.Point(112, 32)
        Me.cboResistanceR3.Name = "cboResistanceR3"
        Me.cboResistanceR3.Size = New System.Drawing.Size(78, 21)
        Me.cboResistanceR3.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.cboResistanceR3, "The resistance setting of the range")
        '
        'cboFrequencyR3
        '
        Me.cboFrequencyR3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrequencyR3.Location = New System.Drawing.Point(192, 32)
        Me.cboFrequencyR3.Name = "cboFrequencyR3"
        Me.cboFrequencyR3.Size = New System.Drawing.Size(78, 21)
        Me.cboFrequencyR3.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.cboFrequencyR3, "The frequency setting of the range")
        '
        'cboVoltageR3
        '
        Me.cboVoltageR3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVoltageR3.Location = New System.Drawing.Point(32, 32)
        Me.cboVoltageR3.Name = "cboVoltageR3"
        Me.cboVoltageR3.Size = New System.Drawing.Size(78, 21)
        Me.cboVoltageR3.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.cboVoltageR3, "The voltage setting of the range")
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(32, 16)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(62, 16)
        Me.Label59.TabIndex = 6
        Me.Label59.Text = "Voltage"
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(112, 16)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(62, 16)
        Me.Label60.TabIndex = 5
        Me.Label60.Text = "Resistance"
        '
        'Label61
        '
        Me.Label61.Location = New System.Drawing.Point(192, 16)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(62, 16)
        Me.Label61.TabIndex = 4
        Me.Label61.Text = "Frequency"
        '
        'chkFilterR3
        '
        Me.chkFilterR3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFilterR3.Location = New System.Drawing.Point(272, 30)
        Me.chkFilterR3.Name = "chkFilterR3"
        Me.chkFilterR3.Size = New System.Drawing.Size(48, 24)
        Me.chkFilterR3.TabIndex = 4
        Me.chkFilterR3.Text = "Filter"
        Me.ToolTip.SetToolTip(Me.chkFilterR3, "Filters oscillation from signatures when using a ProTrack")
        '
        'Label63
        '
        Me.Label63.Location = New System.Drawing.Point(400, 16)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(55, 16)
        Me.Label63.TabIndex = 2
        Me.Label63.Text = "Tolerance"
        '
        'Label64
        '
        Me.Label64.Location = New System.Drawing.Point(328, 16)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(73, 16)
        Me.Label64.TabIndex = 1
        Me.Label64.Text = "Max Samples"
        '
        'tpImage
        '
        Me.tpImage.Controls.Add(Me.GroupBox8)
        Me.tpImage.Controls.Add(Me.GroupBox14)
        Me.tpImage.Controls.Add(Me.GroupBox47)
        Me.tpImage.Controls.Add(Me.GroupBox48)
        Me.tpImage.Location = New System.Drawing.Point(4, 22)
        Me.tpImage.Name = "tpImage"
        Me.tpImage.Size = New System.Drawing.Size(709, 343)
        Me.tpImage.TabIndex = 7
        Me.tpImage.Text = "Image"
        Me.tpImage.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.txtROIYR4)
        Me.GroupBox8.Controls.Add(Me.txtROIXR4)
        Me.GroupBox8.Controls.Add(Me.txtCropYR4)
        Me.GroupBox8.Controls.Add(Me.txtCropXR4)
        Me.GroupBox8.Controls.Add(Me.Label129)
        Me.GroupBox8.Controls.Add(Me.Label130)
        Me.GroupBox8.Controls.Add(Me.Label131)
        Me.GroupBox8.Controls.Add(Me.Label132)
        Me.GroupBox8.Controls.Add(Me.Label133)
        Me.GroupBox8.Controls.Add(Me.Label134)
        Me.GroupBox8.Controls.Add(Me.txtMinimumContrastR4)
        Me.GroupBox8.Controls.Add(Me.txtScoreR4)
        Me.GroupBox8.Controls.Add(Me.chkSubPixelR4)
        Me.GroupBox8.Location = New System.Drawing.Point(17, 242)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(645, 68)
        Me.GroupBox8.TabIndex = 9
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Range 4"
        '
        'txtROIYR4
        '
        Me.txtROIYR4.Location = New System.Drawing.Point(207, 37)
        Me.txtROIYR4.Name = "txtROIYR4"
    End Sub

End Class
