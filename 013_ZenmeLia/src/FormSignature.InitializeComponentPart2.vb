Imports ZenmeLia.ExcelAutomation
Imports ZenmeLia.Word
Partial Public Class FormSignature

    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart2()
        '
        'radio4
        '
        Me.radio4.Size = New System.Drawing.Size(25, 27)
        Me.radio4.TabIndex = 3
        Me.radio4.Text = "4"
        '
        'radio3
        '
        Me.radio3.Enabled = False
        Me.radio3.Location = New System.Drawing.Point(65, 18)
        Me.radio3.Name = "radio3"
        Me.radio3.Size = New System.Drawing.Size(25, 27)
        Me.radio3.TabIndex = 2
        Me.radio3.Text = "3"
        '
        'radio2
        '
        Me.radio2.Location = New System.Drawing.Point(36, 18)
        Me.radio2.Name = "radio2"
        Me.radio2.Size = New System.Drawing.Size(25, 27)
        Me.radio2.TabIndex = 1
        Me.radio2.Text = "2"
        '
        'radio1
        '
        Me.radio1.Location = New System.Drawing.Point(7, 18)
        Me.radio1.Name = "radio1"
        Me.radio1.Size = New System.Drawing.Size(25, 27)
        Me.radio1.TabIndex = 0
        Me.radio1.Text = "1"
        '
        'lblScanList
        '
        Me.lblScanList.Location = New System.Drawing.Point(8, 0)
        Me.lblScanList.Name = "lblScanList"
        Me.lblScanList.Size = New System.Drawing.Size(100, 16)
        Me.lblScanList.TabIndex = 26
        Me.lblScanList.Text = "Scan List:"
        '
        'lstScans
        '
        Me.lstScans.HorizontalScrollbar = True
        Me.lstScans.Location = New System.Drawing.Point(4, 16)
        Me.lstScans.Name = "lstScans"
        Me.lstScans.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstScans.Size = New System.Drawing.Size(157, 108)
        Me.lstScans.TabIndex = 25
        '
        'tabScanner
        '
        Me.tabScanner.Controls.Add(Me.PanelSigScanner)
        Me.tabScanner.Controls.Add(Me.Panel5)
        Me.tabScanner.Location = New System.Drawing.Point(4, 22)
        Me.tabScanner.Name = "tabScanner"
        Me.tabScanner.Size = New System.Drawing.Size(880, 555)
        Me.tabScanner.TabIndex = 5
        Me.tabScanner.Text = "Scanner"
        Me.tabScanner.ToolTipText = "Allows direct control the connected Scanner"
        Me.tabScanner.UseVisualStyleBackColor = True
        '
        'PanelSigScanner
        '
        Me.PanelSigScanner.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelSigScanner.Controls.Add(Me.picScannerSignature)
        Me.PanelSigScanner.Location = New System.Drawing.Point(183, 4)
        Me.PanelSigScanner.Name = "PanelSigScanner"
        Me.PanelSigScanner.Size = New System.Drawing.Size(192, 115)
        Me.PanelSigScanner.TabIndex = 28
        '
        'picScannerSignature
        '
        Me.picScannerSignature.Location = New System.Drawing.Point(2, 2)
        Me.picScannerSignature.Name = "picScannerSignature"
        Me.picScannerSignature.Size = New System.Drawing.Size(185, 109)
        Me.picScannerSignature.TabIndex = 0
        Me.picScannerSignature.TabStop = False
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel5.Controls.Add(Me.GroupBox10)
        Me.Panel5.Controls.Add(Me.GroupBox13)
        Me.Panel5.Controls.Add(Me.GroupBox3)
        Me.Panel5.Location = New System.Drawing.Point(4, 4)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(176, 290)
        Me.Panel5.TabIndex = 26
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.btnNextSCNR)
        Me.GroupBox10.Controls.Add(Me.btnPreviousSCNR)
        Me.GroupBox10.Controls.Add(Me.lblCommon2)
        Me.GroupBox10.Controls.Add(Me.lblCommon1)
        Me.GroupBox10.Controls.Add(Me.cboCommon1)
        Me.GroupBox10.Controls.Add(Me.cboCommon2)
        Me.GroupBox10.Controls.Add(Me.lblPin)
        Me.GroupBox10.Controls.Add(Me.cboTestRelay)
        Me.GroupBox10.Location = New System.Drawing.Point(5, -2)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(164, 87)
        Me.GroupBox10.TabIndex = 22
        Me.GroupBox10.TabStop = False
        '
        'btnNextSCNR
        '
        Me.btnNextSCNR.Location = New System.Drawing.Point(126, 61)
        Me.btnNextSCNR.Name = "btnNextSCNR"
        Me.btnNextSCNR.Size = New System.Drawing.Size(30, 20)
        Me.btnNextSCNR.TabIndex = 13
        Me.btnNextSCNR.Text = ">>"
        '
        'btnPreviousSCNR
        '
        Me.btnPreviousSCNR.Location = New System.Drawing.Point(90, 61)
        Me.btnPreviousSCNR.Name = "btnPreviousSCNR"
        Me.btnPreviousSCNR.Size = New System.Drawing.Size(30, 20)
        Me.btnPreviousSCNR.TabIndex = 12
        Me.btnPreviousSCNR.Text = "<<"
        '
        'lblCommon2
        '
        Me.lblCommon2.Location = New System.Drawing.Point(90, 8)
        Me.lblCommon2.Name = "lblCommon2"
        Me.lblCommon2.Size = New System.Drawing.Size(64, 14)
        Me.lblCommon2.TabIndex = 11
        Me.lblCommon2.Text = "Common 2"
        '
        'lblCommon1
        '
        Me.lblCommon1.Location = New System.Drawing.Point(6, 8)
        Me.lblCommon1.Name = "lblCommon1"
        Me.lblCommon1.Size = New System.Drawing.Size(64, 14)
        Me.lblCommon1.TabIndex = 10
        Me.lblCommon1.Text = "Common 1"
        '
        'cboCommon1
        '
        Me.cboCommon1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCommon1.Location = New System.Drawing.Point(6, 23)
        Me.cboCommon1.Name = "cboCommon1"
        Me.cboCommon1.Size = New System.Drawing.Size(70, 21)
        Me.cboCommon1.TabIndex = 10
        '
        'cboCommon2
        '
        Me.cboCommon2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCommon2.Location = New System.Drawing.Point(90, 23)
        Me.cboCommon2.Name = "cboCommon2"
        Me.cboCommon2.Size = New System.Drawing.Size(70, 21)
        Me.cboCommon2.TabIndex = 9
        '
        'lblPin
        '
        Me.lblPin.Location = New System.Drawing.Point(6, 46)
        Me.lblPin.Name = "lblPin"
        Me.lblPin.Size = New System.Drawing.Size(64, 14)
        Me.lblPin.TabIndex = 9
        Me.lblPin.Text = "Pin"
        '
        'cboTestRelay
        '
        Me.cboTestRelay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTestRelay.Location = New System.Drawing.Point(6, 60)
        Me.cboTestRelay.Name = "cboTestRelay"
        Me.cboTestRelay.Size = New System.Drawing.Size(70, 21)
        Me.cboTestRelay.TabIndex = 8
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.lblNumberOfPins)
        Me.GroupBox13.Controls.Add(Me.lblPackage)
        Me.GroupBox13.Controls.Add(Me.cboPackage)
        Me.GroupBox13.Controls.Add(Me.cboNumberOfPins)
        Me.GroupBox13.Location = New System.Drawing.Point(5, 88)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(164, 55)
        Me.GroupBox13.TabIndex = 25
        Me.GroupBox13.TabStop = False
        '
        'lblNumberOfPins
        '
        Me.lblNumberOfPins.Location = New System.Drawing.Point(75, 8)
        Me.lblNumberOfPins.Name = "lblNumberOfPins"
        Me.lblNumberOfPins.Size = New System.Drawing.Size(86, 14)
        Me.lblNumberOfPins.TabIndex = 1
        Me.lblNumberOfPins.Text = "Number Of Pins"
        '
        'lblPackage
        '
        Me.lblPackage.Location = New System.Drawing.Point(6, 8)
        Me.lblPackage.Name = "lblPackage"
        Me.lblPackage.Size = New System.Drawing.Size(72, 14)
        Me.lblPackage.TabIndex = 0
        Me.lblPackage.Text = "Package"
        '
        'cboPackage
        '
        Me.cboPackage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPackage.Location = New System.Drawing.Point(6, 25)
        Me.cboPackage.Name = "cboPackage"
        Me.cboPackage.Size = New System.Drawing.Size(66, 21)
        Me.cboPackage.TabIndex = 8
        '
        'cboNumberOfPins
        '
        Me.cboNumberOfPins.Location = New System.Drawing.Point(76, 25)
        Me.cboNumberOfPins.Name = "cboNumberOfPins"
        Me.cboNumberOfPins.Size = New System.Drawing.Size(85, 21)
        Me.cboNumberOfPins.TabIndex = 10
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkScannerSOD)
        Me.GroupBox3.Controls.Add(Me.lblScanResults)
        Me.GroupBox3.Controls.Add(Me.btnFromComponent)
        Me.GroupBox3.Controls.Add(Me.btnStore)
        Me.GroupBox3.Controls.Add(Me.btnStop)
        Me.GroupBox3.Controls.Add(Me.btnScan)
        Me.GroupBox3.Location = New System.Drawing.Point(5, 149)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(164, 109)
        Me.GroupBox3.TabIndex = 29
        Me.GroupBox3.TabStop = False
        '
        'chkScannerSOD
        '
        Me.chkScannerSOD.AutoSize = True
        Me.chkScannerSOD.Location = New System.Drawing.Point(82, 46)
        Me.chkScannerSOD.Name = "chkScannerSOD"
        Me.chkScannerSOD.Size = New System.Drawing.Size(81, 17)
        Me.chkScannerSOD.TabIndex = 47
        Me.chkScannerSOD.Text = "Stop On Dif"
        Me.chkScannerSOD.UseVisualStyleBackColor = True
        '
        'lblScanResults
        '
        Me.lblScanResults.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblScanResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScanResults.Location = New System.Drawing.Point(82, 10)
        Me.lblScanResults.Name = "lblScanResults"
        Me.lblScanResults.Size = New System.Drawing.Size(76, 32)
        Me.lblScanResults.TabIndex = 46
        Me.lblScanResults.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnFromComponent
        '
        Me.btnFromComponent.Location = New System.Drawing.Point(80, 68)
        Me.btnFromComponent.Name = "btnFromComponent"
        Me.btnFromComponent.Size = New System.Drawing.Size(78, 23)
        Me.btnFromComponent.TabIndex = 4
        Me.btnFromComponent.Text = "From &Comp"
        Me.btnFromComponent.Visible = False
        '
        'btnStore
        '
        Me.btnStore.Enabled = False
        Me.btnStore.Location = New System.Drawing.Point(4, 39)
        Me.btnStore.Name = "btnStore"
        Me.btnStore.Size = New System.Drawing.Size(72, 23)
        Me.btnStore.TabIndex = 3
        Me.btnStore.Text = "Scan &Hold"
        '
        'btnStop
        '
        Me.btnStop.Location = New System.Drawing.Point(4, 68)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(72, 23)
        Me.btnStop.TabIndex = 2
        Me.btnStop.Text = StopScan
        '
        'btnScan
        '
        Me.btnScan.Location = New System.Drawing.Point(4, 10)
        Me.btnScan.Name = "btnScan"
        Me.btnScan.Size = New System.Drawing.Size(72, 23)
        Me.btnScan.TabIndex = 0
        Me.btnScan.Text = "&Scan"
        '
        'tabTracker
        '
        Me.tabTracker.Controls.Add(Me.PanelSigTracker)
        Me.tabTracker.Controls.Add(Me.Panel3)
        Me.tabTracker.Location = New System.Drawing.Point(4, 22)
        Me.tabTracker.Name = "tabTracker"
        Me.tabTracker.Size = New System.Drawing.Size(880, 555)
        Me.tabTracker.TabIndex = 0
        Me.tabTracker.Text = "Tracker"
        Me.tabTracker.ToolTipText = "Allows direct control the connected Tracker"
        Me.tabTracker.UseVisualStyleBackColor = True
        '
        'PanelSigTracker
        '
        Me.PanelSigTracker.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelSigTracker.Controls.Add(Me.picTrackerSignature)
        Me.PanelSigTracker.Location = New System.Drawing.Point(183, 4)
        Me.PanelSigTracker.Name = "PanelSigTracker"
        Me.PanelSigTracker.Size = New System.Drawing.Size(192, 115)
        Me.PanelSigTracker.TabIndex = 22
        '
        'picTrackerSignature
        '
        Me.picTrackerSignature.Location = New System.Drawing.Point(-2, -1)
        Me.picTrackerSignature.Name = "picTrackerSignature"
        Me.picTrackerSignature.Size = New System.Drawing.Size(185, 109)
        Me.picTrackerSignature.TabIndex = 0
        Me.picTrackerSignature.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.cbWaveform)
        Me.Panel3.Controls.Add(Me.lblWaveform)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.cboSwitchTracker)
        Me.Panel3.Controls.Add(Me.btnClearTracker)
        Me.Panel3.Controls.Add(Me.btnSetRange)
        Me.Panel3.Controls.Add(Me.btnFromRange)
        Me.Panel3.Controls.Add(Me.chkTrackerAlt)
        Me.Panel3.Controls.Add(Me.btnStoreTracker)
        Me.Panel3.Controls.Add(Me.lblTolernace)
        Me.Panel3.Controls.Add(Me.cboTolerance)
        Me.Panel3.Controls.Add(Me.lblChannel)
        Me.Panel3.Controls.Add(Me.cboChannel)
        Me.Panel3.Controls.Add(Me.chkRealtime)
        Me.Panel3.Controls.Add(Me.chkFilter)
        Me.Panel3.Controls.Add(Me.GroupBox9)
        Me.Panel3.Controls.Add(Me.GroupBox8)
        Me.Panel3.Location = New System.Drawing.Point(4, 4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(176, 290)
        Me.Panel3.TabIndex = 21
        '
        'cbWaveform
        '
        Me.cbWaveform.FormattingEnabled = True
        Me.cbWaveform.Items.AddRange(New Object() {"Sine", "Pos. Sine", "Neg. Sine", "Square", "Pos. Square", "Neg. Square", "Triangle", "Pos. Triangle", "Neg. Triangle", "Sawtooth", "Pos. Sawtooth", "Neg. Sawtooth", "Quad Sinewave"})
        Me.cbWaveform.Location = New System.Drawing.Point(85, 262)
        Me.cbWaveform.Name = "cbWaveform"
        Me.cbWaveform.Size = New System.Drawing.Size(79, 21)
        Me.cbWaveform.TabIndex = 17
        Me.cbWaveform.Visible = False
        '
        'lblWaveform
        '
        Me.lblWaveform.AutoSize = True
        Me.lblWaveform.Location = New System.Drawing.Point(18, 265)
        Me.lblWaveform.Name = "lblWaveform"
        Me.lblWaveform.Size = New System.Drawing.Size(59, 13)
        Me.lblWaveform.TabIndex = 32
        Me.lblWaveform.Text = "Waveform:"
        Me.lblWaveform.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 185)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 16)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Switch"
        '
        'btnClearTracker
        '
        Me.btnClearTracker.Location = New System.Drawing.Point(7, 235)
        Me.btnClearTracker.Name = "btnClearTracker"
        Me.btnClearTracker.Size = New System.Drawing.Size(72, 23)
        Me.btnClearTracker.TabIndex = 14
        Me.btnClearTracker.Text = "&Clear"
        '
        'btnSetRange
        '
        Me.btnSetRange.Location = New System.Drawing.Point(85, 235)
        Me.btnSetRange.Name = "btnSetRange"
        Me.btnSetRange.Size = New System.Drawing.Size(81, 23)
        Me.btnSetRange.TabIndex = 16
        Me.btnSetRange.Text = "&Set Range"
        Me.btnSetRange.UseVisualStyleBackColor = True
        Me.btnSetRange.Visible = False
        '
        'btnFromRange
        '
        Me.btnFromRange.Location = New System.Drawing.Point(85, 209)
        Me.btnFromRange.Name = "btnFromRange"
        Me.btnFromRange.Size = New System.Drawing.Size(81, 23)
        Me.btnFromRange.TabIndex = 15
        Me.btnFromRange.Text = "&From Range"
        Me.btnFromRange.UseVisualStyleBackColor = True
        Me.btnFromRange.Visible = False
        '
        'chkTrackerAlt
        '
        Me.chkTrackerAlt.AutoSize = True
        Me.chkTrackerAlt.Location = New System.Drawing.Point(101, 128)
        Me.chkTrackerAlt.Name = "chkTrackerAlt"
        Me.chkTrackerAlt.Size = New System.Drawing.Size(38, 17)
        Me.chkTrackerAlt.TabIndex = 10
        Me.chkTrackerAlt.Text = "Alt"
        Me.chkTrackerAlt.UseVisualStyleBackColor = True
        '
        'btnStoreTracker
        '
        Me.btnStoreTracker.Location = New System.Drawing.Point(8, 209)
        Me.btnStoreTracker.Name = "btnStoreTracker"
        Me.btnStoreTracker.Size = New System.Drawing.Size(72, 23)
        Me.btnStoreTracker.TabIndex = 13
        Me.btnStoreTracker.Text = "&Hold"
        '
        'lblTolernace
        '
        Me.lblTolernace.Location = New System.Drawing.Point(5, 155)
        Me.lblTolernace.Name = "lblTolernace"
        Me.lblTolernace.Size = New System.Drawing.Size(26, 16)
        Me.lblTolernace.TabIndex = 30
        Me.lblTolernace.Text = "Tol."
        '
        'cboTolerance
        '
        Me.cboTolerance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTolerance.Location = New System.Drawing.Point(44, 155)
        Me.cboTolerance.Name = "cboTolerance"
        Me.cboTolerance.Size = New System.Drawing.Size(51, 21)
        Me.cboTolerance.TabIndex = 8
        '
        'lblChannel
        '
        Me.lblChannel.Location = New System.Drawing.Point(5, 131)
        Me.lblChannel.Name = "lblChannel"
        Me.lblChannel.Size = New System.Drawing.Size(26, 16)
        Me.lblChannel.TabIndex = 29
        Me.lblChannel.Text = "Ch."
        '
        'cboChannel
        '
        Me.cboChannel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChannel.Location = New System.Drawing.Point(44, 128)
        Me.cboChannel.Name = "cboChannel"
        Me.cboChannel.Size = New System.Drawing.Size(51, 21)
        Me.cboChannel.TabIndex = 7
        '
        'chkRealtime
        '
        Me.chkRealtime.Location = New System.Drawing.Point(101, 151)
        Me.chkRealtime.Name = "chkRealtime"
        Me.chkRealtime.Size = New System.Drawing.Size(68, 20)
        Me.chkRealtime.TabIndex = 11
        Me.chkRealtime.Text = "Realtime"
        '
        'chkFilter
        '
        Me.chkFilter.Location = New System.Drawing.Point(101, 177)
        Me.chkFilter.Name = "chkFilter"
        Me.chkFilter.Size = New System.Drawing.Size(50, 20)
        Me.chkFilter.TabIndex = 12
        Me.chkFilter.Text = "Filter"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.cboPulseDC)
        Me.GroupBox9.Controls.Add(Me.cboPulseLevel)
        Me.GroupBox9.Controls.Add(Me.cboPulseWidth)
        Me.GroupBox9.Controls.Add(Me.lblPulseWidth)
        Me.GroupBox9.Controls.Add(Me.lblPulseLEvel)
        Me.GroupBox9.Controls.Add(Me.lblPulseDC)
        Me.GroupBox9.Location = New System.Drawing.Point(2, -2)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(99, 124)
        Me.GroupBox9.TabIndex = 18
        Me.GroupBox9.TabStop = False
        '
        'cboPulseDC
        '
        Me.cboPulseDC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPulseDC.Location = New System.Drawing.Point(5, 97)
        Me.cboPulseDC.Name = "cboPulseDC"
        Me.cboPulseDC.Size = New System.Drawing.Size(90, 21)
        Me.cboPulseDC.TabIndex = 3
        '
        'cboPulseLevel
        '
        Me.cboPulseLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPulseLevel.Location = New System.Drawing.Point(5, 61)
        Me.cboPulseLevel.Name = "cboPulseLevel"
        Me.cboPulseLevel.Size = New System.Drawing.Size(90, 21)
        Me.cboPulseLevel.TabIndex = 2
        '
        'cboPulseWidth
        '
        Me.cboPulseWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPulseWidth.Location = New System.Drawing.Point(5, 23)
        Me.cboPulseWidth.Name = "cboPulseWidth"
        Me.cboPulseWidth.Size = New System.Drawing.Size(90, 21)
        Me.cboPulseWidth.TabIndex = 1
        '
        'lblPulseWidth
        '
        Me.lblPulseWidth.Location = New System.Drawing.Point(3, 7)
        Me.lblPulseWidth.Name = "lblPulseWidth"
        Me.lblPulseWidth.Size = New System.Drawing.Size(72, 16)
        Me.lblPulseWidth.TabIndex = 23
        Me.lblPulseWidth.Text = "Duty Cycle"
        '
        'lblPulseLEvel
        '
        Me.lblPulseLEvel.Location = New System.Drawing.Point(3, 46)
        Me.lblPulseLEvel.Name = "lblPulseLEvel"
        Me.lblPulseLEvel.Size = New System.Drawing.Size(72, 16)
        Me.lblPulseLEvel.TabIndex = 24
        Me.lblPulseLEvel.Text = "Pulse Level"
        '
        'lblPulseDC
        '
        Me.lblPulseDC.Location = New System.Drawing.Point(3, 83)
        Me.lblPulseDC.Name = "lblPulseDC"
        Me.lblPulseDC.Size = New System.Drawing.Size(72, 16)
        Me.lblPulseDC.TabIndex = 25
        Me.lblPulseDC.Text = "Pulse/DC"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.lblFrequency)
        Me.GroupBox8.Controls.Add(Me.lblResistance)
        Me.GroupBox8.Controls.Add(Me.cboResistance)
        Me.GroupBox8.Controls.Add(Me.cboFrequency)
        Me.GroupBox8.Controls.Add(Me.lblVoltage)
        Me.GroupBox8.Controls.Add(Me.cboVoltage)
        Me.GroupBox8.Location = New System.Drawing.Point(103, -2)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(68, 124)
        Me.GroupBox8.TabIndex = 20
        Me.GroupBox8.TabStop = False
        '
        'lblFrequency
        '
        Me.lblFrequency.Location = New System.Drawing.Point(6, 82)
        Me.lblFrequency.Name = "lblFrequency"
        Me.lblFrequency.Size = New System.Drawing.Size(60, 16)
        Me.lblFrequency.TabIndex = 28
        Me.lblFrequency.Text = "Frequency"
        '
        'lblResistance
        '
        Me.lblResistance.Location = New System.Drawing.Point(6, 46)
        Me.lblResistance.Name = "lblResistance"
        Me.lblResistance.Size = New System.Drawing.Size(60, 16)
        Me.lblResistance.TabIndex = 27
        Me.lblResistance.Text = "Resistance"
        '
        'cboResistance
        '
        Me.cboResistance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResistance.Location = New System.Drawing.Point(6, 61)
        Me.cboResistance.Name = "cboResistance"
        Me.cboResistance.Size = New System.Drawing.Size(55, 21)
        Me.cboResistance.TabIndex = 5
        '
        'cboFrequency
        '
        Me.cboFrequency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrequency.Location = New System.Drawing.Point(6, 97)
        Me.cboFrequency.Name = "cboFrequency"
        Me.cboFrequency.Size = New System.Drawing.Size(55, 21)
        Me.cboFrequency.TabIndex = 6
        '
        'lblVoltage
        '
        Me.lblVoltage.Location = New System.Drawing.Point(8, 7)
        Me.lblVoltage.Name = "lblVoltage"
        Me.lblVoltage.Size = New System.Drawing.Size(55, 16)
        Me.lblVoltage.TabIndex = 26
        Me.lblVoltage.Text = "Voltage"
        '
        'cboVoltage
        '
        Me.cboVoltage.BackColor = System.Drawing.SystemColors.Window
        Me.cboVoltage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVoltage.Location = New System.Drawing.Point(6, 23)
        Me.cboVoltage.Name = "cboVoltage"
        Me.cboVoltage.Size = New System.Drawing.Size(55, 21)
        Me.cboVoltage.TabIndex = 4
        '
        'tabTroublesheet
        '
        Me.tabTroublesheet.Controls.Add(Me.HBarTS)
        Me.tabTroublesheet.Controls.Add(Me.VBarTS)
        Me.tabTroublesheet.Controls.Add(Me.PanelTS)
        Me.tabTroublesheet.Controls.Add(Me.panelSigTS)
        Me.tabTroublesheet.Location = New System.Drawing.Point(4, 22)
        Me.tabTroublesheet.Name = "tabTroublesheet"
        Me.tabTroublesheet.Size = New System.Drawing.Size(880, 555)
        Me.tabTroublesheet.TabIndex = 8
        Me.tabTroublesheet.Text = "Troublesheet"
        Me.tabTroublesheet.ToolTipText = "Displays the signatures of the troublesheet of the currently selected scan on the" & _
            " Tree pane Scans tab"
        Me.tabTroublesheet.UseVisualStyleBackColor = True
        '
        'HBarTS
        '
        Me.HBarTS.LargeChange = 1
        Me.HBarTS.Location = New System.Drawing.Point(299, 132)
        Me.HBarTS.Maximum = 0
        Me.HBarTS.Name = "HBarTS"
        Me.HBarTS.Size = New System.Drawing.Size(120, 16)
        Me.HBarTS.TabIndex = 37
        Me.HBarTS.Visible = False
        '
        'VBarTS
        '
        Me.VBarTS.LargeChange = 1
        Me.VBarTS.Location = New System.Drawing.Point(418, 4)
        Me.VBarTS.Maximum = 0
        Me.VBarTS.Name = "VBarTS"
        Me.VBarTS.Size = New System.Drawing.Size(16, 123)
        Me.VBarTS.TabIndex = 36
        Me.VBarTS.Visible = False
        '
        'PanelTS
        '
        Me.PanelTS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelTS.Controls.Add(Me.btnTSScanList)
        Me.PanelTS.Controls.Add(Me.tcTroublesheet)
        Me.PanelTS.Controls.Add(Me.btnCopyTS)
        Me.PanelTS.Controls.Add(Me.btnRemoveTS)
        Me.PanelTS.Controls.Add(Me.btnSetCompareTS)
        Me.PanelTS.Controls.Add(Me.btnMergeTS)
        Me.PanelTS.Controls.Add(Me.btnDeleteTS)
        Me.PanelTS.Controls.Add(Me.btnPrintTS)
        Me.PanelTS.Controls.Add(Me.btnUpdateTS)
        Me.PanelTS.Controls.Add(Me.gbTSScale)
        Me.PanelTS.Controls.Add(Me.btnStoreTS)
        Me.PanelTS.Controls.Add(Me.btnSummaryTS)
        Me.PanelTS.Controls.Add(Me.btnPrevious)
        Me.PanelTS.Controls.Add(Me.btnNext)
        Me.PanelTS.Location = New System.Drawing.Point(4, 4)
        Me.PanelTS.Name = "PanelTS"
        Me.PanelTS.Size = New System.Drawing.Size(289, 290)
        Me.PanelTS.TabIndex = 35
        '
        'btnTSScanList
        '
        Me.btnTSScanList.Location = New System.Drawing.Point(216, 238)
        Me.btnTSScanList.Name = "btnTSScanList"
        Me.btnTSScanList.Size = New System.Drawing.Size(66, 21)
        Me.btnTSScanList.TabIndex = 46
        Me.btnTSScanList.Text = "Sc&an List"
        '
        'tcTroublesheet
        '
        Me.tcTroublesheet.Controls.Add(Me.tabFailed)
        Me.tcTroublesheet.Controls.Add(Me.tabRemoved)
        Me.tcTroublesheet.Controls.Add(Me.tabPassed)
        Me.tcTroublesheet.Controls.Add(Me.tabNoRef)
        Me.tcTroublesheet.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.tcTroublesheet.Location = New System.Drawing.Point(3, 4)
        Me.tcTroublesheet.Name = "tcTroublesheet"
        Me.tcTroublesheet.SelectedIndex = 0
        Me.tcTroublesheet.Size = New System.Drawing.Size(207, 143)
        Me.tcTroublesheet.TabIndex = 45
        '
        'tabFailed
        '
        Me.tabFailed.Controls.Add(Me.lstFailedItems)
        Me.tabFailed.Location = New System.Drawing.Point(4, 22)
        Me.tabFailed.Name = "tabFailed"
        Me.tabFailed.Padding = New System.Windows.Forms.Padding(3)
        Me.tabFailed.Size = New System.Drawing.Size(199, 117)
        Me.tabFailed.TabIndex = 0
        Me.tabFailed.Text = "Failed"
        Me.tabFailed.UseVisualStyleBackColor = True
        '
        'lstFailedItems
        '
        Me.lstFailedItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstFailedItems.ForeColor = System.Drawing.Color.Red
        Me.lstFailedItems.Location = New System.Drawing.Point(3, 3)
        Me.lstFailedItems.Name = "lstFailedItems"
        Me.lstFailedItems.Size = New System.Drawing.Size(193, 111)
        Me.lstFailedItems.TabIndex = 44
        '
        'tabRemoved
        '
        Me.tabRemoved.Controls.Add(Me.lstRemovedItems)
        Me.tabRemoved.Location = New System.Drawing.Point(4, 22)
        Me.tabRemoved.Name = "tabRemoved"
        Me.tabRemoved.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRemoved.Size = New System.Drawing.Size(199, 117)
        Me.tabRemoved.TabIndex = 1
        Me.tabRemoved.Text = "Removed"
        Me.tabRemoved.UseVisualStyleBackColor = True
        '
        'lstRemovedItems
        '
        Me.lstRemovedItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstRemovedItems.ForeColor = System.Drawing.Color.Blue
        Me.lstRemovedItems.Location = New System.Drawing.Point(3, 3)
        Me.lstRemovedItems.Name = "lstRemovedItems"
        Me.lstRemovedItems.Size = New System.Drawing.Size(193, 111)
        Me.lstRemovedItems.TabIndex = 40
        '
        'tabPassed
        '
        Me.tabPassed.Controls.Add(Me.lstPassedItems)
        Me.tabPassed.Location = New System.Drawing.Point(4, 22)
        Me.tabPassed.Name = "tabPassed"
        Me.tabPassed.Size = New System.Drawing.Size(199, 117)
        Me.tabPassed.TabIndex = 2
        Me.tabPassed.Text = "Passed"
        Me.tabPassed.UseVisualStyleBackColor = True
        '
        'lstPassedItems
        '
        Me.lstPassedItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPassedItems.ForeColor = System.Drawing.Color.Green
        Me.lstPassedItems.Location = New System.Drawing.Point(0, 0)
        Me.lstPassedItems.Name = "lstPassedItems"
        Me.lstPassedItems.Size = New System.Drawing.Size(199, 117)
        Me.lstPassedItems.TabIndex = 42
        '
        'tabNoRef
        '
        Me.tabNoRef.Controls.Add(Me.lstNoRefItems)
        Me.tabNoRef.Location = New System.Drawing.Point(4, 22)
        Me.tabNoRef.Name = "tabNoRef"
        Me.tabNoRef.Size = New System.Drawing.Size(199, 117)
        Me.tabNoRef.TabIndex = 3
        Me.tabNoRef.Text = "No Ref"
        Me.tabNoRef.UseVisualStyleBackColor = True
        '
        'lstNoRefItems
        '
        Me.lstNoRefItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstNoRefItems.ForeColor = System.Drawing.Color.DarkOrange
        Me.lstNoRefItems.Location = New System.Drawing.Point(0, 0)
        Me.lstNoRefItems.Name = "lstNoRefItems"
        Me.lstNoRefItems.Size = New System.Drawing.Size(199, 117)
        Me.lstNoRefItems.TabIndex = 45
        '
        'btnCopyTS
        '
        Me.btnCopyTS.Location = New System.Drawing.Point(216, 186)
        Me.btnCopyTS.Name = "btnCopyTS"
        Me.btnCopyTS.Size = New System.Drawing.Size(66, 21)
        Me.btnCopyTS.TabIndex = 44
        Me.btnCopyTS.Text = "&Copy"
        '
        'btnRemoveTS
        '
        Me.btnRemoveTS.Location = New System.Drawing.Point(216, 82)
        Me.btnRemoveTS.Name = "btnRemoveTS"
        Me.btnRemoveTS.Size = New System.Drawing.Size(66, 21)
        Me.btnRemoveTS.TabIndex = 36
        Me.btnRemoveTS.Text = csUnRemoveText
        '
        'btnSetCompareTS
        '
        Me.btnSetCompareTS.Location = New System.Drawing.Point(2, 211)
        Me.btnSetCompareTS.Name = "btnSetCompareTS"
        Me.btnSetCompareTS.Size = New System.Drawing.Size(92, 21)
        Me.btnSetCompareTS.TabIndex = 8
        Me.btnSetCompareTS.Text = "Set &Reference"
        '
        'btnMergeTS
        '
        Me.btnMergeTS.Location = New System.Drawing.Point(102, 211)
        Me.btnMergeTS.Name = "btnMergeTS"
        Me.btnMergeTS.Size = New System.Drawing.Size(48, 21)
        Me.btnMergeTS.TabIndex = 5
        Me.btnMergeTS.Text = "&Merge"
        '
        'btnDeleteTS
        '
        Me.btnDeleteTS.Location = New System.Drawing.Point(216, 134)
        Me.btnDeleteTS.Name = "btnDeleteTS"
        Me.btnDeleteTS.Size = New System.Drawing.Size(66, 21)
        Me.btnDeleteTS.TabIndex = 4
        Me.btnDeleteTS.Text = "&Delete"
        '
        'btnPrintTS
        '
        Me.btnPrintTS.Location = New System.Drawing.Point(216, 160)
        Me.btnPrintTS.Name = "btnPrintTS"
        Me.btnPrintTS.Size = New System.Drawing.Size(66, 21)
        Me.btnPrintTS.TabIndex = 7
        Me.btnPrintTS.Text = "&Print"
        '
        'btnUpdateTS
        '
        Me.btnUpdateTS.Location = New System.Drawing.Point(216, 212)
        Me.btnUpdateTS.Name = "btnUpdateTS"
        Me.btnUpdateTS.Size = New System.Drawing.Size(66, 21)
        Me.btnUpdateTS.TabIndex = 34
        Me.btnUpdateTS.Text = "&Update"
        '
        'gbTSScale
        '
        Me.gbTSScale.Controls.Add(Me.radio5TS)
        Me.gbTSScale.Controls.Add(Me.radio4TS)
        Me.gbTSScale.Controls.Add(Me.radio3TS)
        Me.gbTSScale.Controls.Add(Me.radio2TS)
        Me.gbTSScale.Controls.Add(Me.radio1TS)
        Me.gbTSScale.Location = New System.Drawing.Point(4, 153)
        Me.gbTSScale.Name = "gbTSScale"
        Me.gbTSScale.Size = New System.Drawing.Size(202, 52)
        Me.gbTSScale.TabIndex = 33
        Me.gbTSScale.TabStop = False
        Me.gbTSScale.Text = "Scale"
        '
        'radio5TS
        '
        Me.radio5TS.Location = New System.Drawing.Point(129, 15)
        Me.radio5TS.Name = "radio5TS"
        Me.radio5TS.Size = New System.Drawing.Size(25, 31)
        Me.radio5TS.TabIndex = 4
        Me.radio5TS.Text = "5"
        '
        'radio4TS
        '
        Me.radio4TS.Location = New System.Drawing.Point(98, 15)
        Me.radio4TS.Name = "radio4TS"
        Me.radio4TS.Size = New System.Drawing.Size(25, 31)
        Me.radio4TS.TabIndex = 3
        Me.radio4TS.Text = "4"
        '
        'radio3TS
        '
        Me.radio3TS.Location = New System.Drawing.Point(67, 15)
        Me.radio3TS.Name = "radio3TS"
        Me.radio3TS.Size = New System.Drawing.Size(25, 31)
        Me.radio3TS.TabIndex = 2
        Me.radio3TS.Text = "3"
        '
        'radio2TS
        '
        Me.radio2TS.Location = New System.Drawing.Point(36, 15)
        Me.radio2TS.Name = "radio2TS"
        Me.radio2TS.Size = New System.Drawing.Size(25, 31)
        Me.radio2TS.TabIndex = 1
        Me.radio2TS.Text = "2"
        '
        'radio1TS
        '
        Me.radio1TS.Location = New System.Drawing.Point(6, 15)
        Me.radio1TS.Name = "radio1TS"
        Me.radio1TS.Size = New System.Drawing.Size(24, 31)
        Me.radio1TS.TabIndex = 0
        Me.radio1TS.Text = "1"
        '
        'btnStoreTS
        '
        Me.btnStoreTS.Location = New System.Drawing.Point(216, 108)
        Me.btnStoreTS.Name = "btnStoreTS"
        Me.btnStoreTS.Size = New System.Drawing.Size(66, 21)
        Me.btnStoreTS.TabIndex = 6
        Me.btnStoreTS.Text = "&Store"
        '
        'btnSummaryTS
        '
        Me.btnSummaryTS.Location = New System.Drawing.Point(216, 56)
        Me.btnSummaryTS.Name = "btnSummaryTS"
        Me.btnSummaryTS.Size = New System.Drawing.Size(65, 21)
        Me.btnSummaryTS.TabIndex = 35
        Me.btnSummaryTS.Text = "&Summary"
        '
        'btnPrevious
        '
        Me.btnPrevious.Location = New System.Drawing.Point(216, 30)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(66, 21)
        Me.btnPrevious.TabIndex = 2
        Me.btnPrevious.Text = "&Previous"
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(216, 4)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(66, 21)
        Me.btnNext.TabIndex = 3
        Me.btnNext.Text = "&Next"
        '
        'panelSigTS
        '
        Me.panelSigTS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelSigTS.Location = New System.Drawing.Point(299, 4)
        Me.panelSigTS.Name = "panelSigTS"
        Me.panelSigTS.Size = New System.Drawing.Size(112, 123)
        Me.panelSigTS.TabIndex = 32
        Me.panelSigTS.Visible = False
        '
        'tabScanning
        '
        Me.tabScanning.Controls.Add(Me.Panel1)
        Me.tabScanning.Controls.Add(Me.panelSigScanning)
        Me.tabScanning.Location = New System.Drawing.Point(4, 22)
        Me.tabScanning.Name = "tabScanning"
        Me.tabScanning.Size = New System.Drawing.Size(880, 555)
        Me.tabScanning.TabIndex = 10
        Me.tabScanning.Text = "Scan"
        Me.tabScanning.ToolTipText = "Scans the pins of the currently selected component/net on the Tree pane Component" & _
            "s/Nets tab"
        Me.tabScanning.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lblStimulus)
        Me.Panel1.Controls.Add(Me.cboStimulus)
        Me.Panel1.Controls.Add(Me.chkScanSequence)
        Me.Panel1.Controls.Add(Me.chkScanList)
        Me.Panel1.Controls.Add(Me.chkScanContinuous)
        Me.Panel1.Controls.Add(Me.chkStopOnFailureSCAN)
        Me.Panel1.Controls.Add(Me.GroupBox6)
        Me.Panel1.Controls.Add(Me.GroupBox4)
        Me.Panel1.Controls.Add(Me.txtOperator)
        Me.Panel1.Controls.Add(Me.lblOperator)
        Me.Panel1.Controls.Add(Me.lblResults)
        Me.Panel1.Controls.Add(Me.txtSerialNumber)
        Me.Panel1.Controls.Add(Me.lblSerialNumber)
        Me.Panel1.Controls.Add(Me.btnStartSCAN)
        Me.Panel1.Controls.Add(Me.btnTroublesheetSCAN)
        Me.Panel1.Controls.Add(Me.btnContinueSCAN)
        Me.Panel1.Controls.Add(Me.btnStopSCAN)
        Me.Panel1.Location = New System.Drawing.Point(4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(244, 290)
        Me.Panel1.TabIndex = 30
        '
        'lblStimulus
        '
        Me.lblStimulus.AutoSize = True
        Me.lblStimulus.Location = New System.Drawing.Point(4, 186)
        Me.lblStimulus.Name = "lblStimulus"
        Me.lblStimulus.Size = New System.Drawing.Size(49, 13)
        Me.lblStimulus.TabIndex = 68
        Me.lblStimulus.Text = "Stimulus:"
        Me.lblStimulus.Visible = False
        '
        'cboStimulus
        '
        Me.cboStimulus.FormattingEnabled = True
        Me.cboStimulus.Location = New System.Drawing.Point(72, 183)
        Me.cboStimulus.Name = "cboStimulus"
        Me.cboStimulus.Size = New System.Drawing.Size(163, 21)
        Me.cboStimulus.TabIndex = 67
        Me.cboStimulus.Visible = False
        '
        'chkScanSequence
        '
        Me.chkScanSequence.AutoSize = True
        Me.chkScanSequence.Location = New System.Drawing.Point(4, 164)
        Me.chkScanSequence.Name = "chkScanSequence"
        Me.chkScanSequence.Size = New System.Drawing.Size(75, 17)
        Me.chkScanSequence.TabIndex = 66
        Me.chkScanSequence.Text = "Sequence"
        Me.chkScanSequence.UseVisualStyleBackColor = True
        '
        'chkScanList
        '
        Me.chkScanList.Location = New System.Drawing.Point(104, 166)
        Me.chkScanList.Name = "chkScanList"
        Me.chkScanList.Size = New System.Drawing.Size(104, 16)
        Me.chkScanList.TabIndex = 65
        Me.chkScanList.Text = "Use Scan List"
        '
        'chkScanContinuous
        '
        Me.chkScanContinuous.Location = New System.Drawing.Point(104, 144)
        Me.chkScanContinuous.Name = "chkScanContinuous"
        Me.chkScanContinuous.Size = New System.Drawing.Size(113, 16)
        Me.chkScanContinuous.TabIndex = 64
        Me.chkScanContinuous.Text = "Scan Continuous"
        '
        'chkStopOnFailureSCAN
        '
        Me.chkStopOnFailureSCAN.Location = New System.Drawing.Point(4, 144)
        Me.chkStopOnFailureSCAN.Name = "chkStopOnFailureSCAN"
        Me.chkStopOnFailureSCAN.Size = New System.Drawing.Size(104, 18)
        Me.chkStopOnFailureSCAN.TabIndex = 63
        Me.chkStopOnFailureSCAN.Text = "Stop On Failure"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtScanPasses)
        Me.GroupBox6.Controls.Add(Me.lblPass)
        Me.GroupBox6.Controls.Add(Me.txtCounterSCAN)
        Me.GroupBox6.Controls.Add(Me.lblOf)
        Me.GroupBox6.Controls.Add(Me.txtCountSCAN)
        Me.GroupBox6.Location = New System.Drawing.Point(3, 98)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(237, 40)
        Me.GroupBox6.TabIndex = 62
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Component/Net"
        '
        'txtScanPasses
        '
        Me.txtScanPasses.Location = New System.Drawing.Point(176, 16)
        Me.txtScanPasses.Name = "txtScanPasses"
        Me.txtScanPasses.ReadOnly = True
        Me.txtScanPasses.Size = New System.Drawing.Size(56, 20)
        Me.txtScanPasses.TabIndex = 58
        '
        'lblPass
        '
        Me.lblPass.Location = New System.Drawing.Point(144, 16)
        Me.lblPass.Name = "lblPass"
        Me.lblPass.Size = New System.Drawing.Size(32, 16)
        Me.lblPass.TabIndex = 57
        Me.lblPass.Text = "Pass:"
        '
        'txtCounterSCAN
        '
        Me.txtCounterSCAN.Location = New System.Drawing.Point(88, 16)
        Me.txtCounterSCAN.Name = "txtCounterSCAN"
        Me.txtCounterSCAN.ReadOnly = True
        Me.txtCounterSCAN.Size = New System.Drawing.Size(48, 20)
        Me.txtCounterSCAN.TabIndex = 48
        '
        'lblOf
        '
        Me.lblOf.Location = New System.Drawing.Point(64, 16)
        Me.lblOf.Name = "lblOf"
        Me.lblOf.Size = New System.Drawing.Size(16, 16)
        Me.lblOf.TabIndex = 55
        Me.lblOf.Text = "of"
        Me.lblOf.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtCountSCAN
        '
        Me.txtCountSCAN.Location = New System.Drawing.Point(8, 16)
        Me.txtCountSCAN.Name = "txtCountSCAN"
        Me.txtCountSCAN.ReadOnly = True
        Me.txtCountSCAN.Size = New System.Drawing.Size(48, 20)
        Me.txtCountSCAN.TabIndex = 56
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblStart)
        Me.GroupBox4.Controls.Add(Me.txtStartSCAN)
        Me.GroupBox4.Controls.Add(Me.lblElapsed)
        Me.GroupBox4.Controls.Add(Me.txtElapsedSCAN)
        Me.GroupBox4.Controls.Add(Me.lblEst)
        Me.GroupBox4.Controls.Add(Me.lblLeft)
        Me.GroupBox4.Controls.Add(Me.txtEstimatedSCAN)
        Me.GroupBox4.Controls.Add(Me.txtRemainingSCAN)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 38)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(237, 60)
        Me.GroupBox4.TabIndex = 61
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Time"
        '
        'lblStart
        '
        Me.lblStart.Location = New System.Drawing.Point(8, 16)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(46, 20)
        Me.lblStart.TabIndex = 65
        Me.lblStart.Text = "Start"
        Me.lblStart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtStartSCAN
        '
        Me.txtStartSCAN.Location = New System.Drawing.Point(54, 13)
        Me.txtStartSCAN.Name = "txtStartSCAN"
        Me.txtStartSCAN.ReadOnly = True
        Me.txtStartSCAN.Size = New System.Drawing.Size(74, 20)
        Me.txtStartSCAN.TabIndex = 66
        '
        'lblElapsed
        '
        Me.lblElapsed.Location = New System.Drawing.Point(8, 36)
        Me.lblElapsed.Name = "lblElapsed"
        Me.lblElapsed.Size = New System.Drawing.Size(46, 20)
        Me.lblElapsed.TabIndex = 59
        Me.lblElapsed.Text = "Elapsed"
        Me.lblElapsed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtElapsedSCAN
        '
        Me.txtElapsedSCAN.Location = New System.Drawing.Point(54, 36)
        Me.txtElapsedSCAN.Name = "txtElapsedSCAN"
        Me.txtElapsedSCAN.ReadOnly = True
        Me.txtElapsedSCAN.Size = New System.Drawing.Size(74, 20)
        Me.txtElapsedSCAN.TabIndex = 60
        '
        'lblEst
        '
        Me.lblEst.Location = New System.Drawing.Point(128, 13)
        Me.lblEst.Name = "lblEst"
        Me.lblEst.Size = New System.Drawing.Size(31, 20)
        Me.lblEst.TabIndex = 63
        Me.lblEst.Text = "Est:"
        Me.lblEst.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLeft
        '
        Me.lblLeft.Location = New System.Drawing.Point(128, 36)
        Me.lblLeft.Name = "lblLeft"
        Me.lblLeft.Size = New System.Drawing.Size(31, 20)
        Me.lblLeft.TabIndex = 61
        Me.lblLeft.Text = "Left:"
        Me.lblLeft.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEstimatedSCAN
        '
        Me.txtEstimatedSCAN.Location = New System.Drawing.Point(160, 13)
        Me.txtEstimatedSCAN.Name = "txtEstimatedSCAN"
        Me.txtEstimatedSCAN.ReadOnly = True
        Me.txtEstimatedSCAN.Size = New System.Drawing.Size(72, 20)
        Me.txtEstimatedSCAN.TabIndex = 62
        '
        'txtRemainingSCAN
        '
        Me.txtRemainingSCAN.Location = New System.Drawing.Point(160, 36)
        Me.txtRemainingSCAN.Name = "txtRemainingSCAN"
        Me.txtRemainingSCAN.ReadOnly = True
        Me.txtRemainingSCAN.Size = New System.Drawing.Size(72, 20)
        Me.txtRemainingSCAN.TabIndex = 64
        '
        'txtOperator
        '
        Me.txtOperator.Location = New System.Drawing.Point(96, 17)
        Me.txtOperator.Name = "txtOperator"
        Me.txtOperator.Size = New System.Drawing.Size(64, 20)
        Me.txtOperator.TabIndex = 1
        '
        'lblOperator
        '
        Me.lblOperator.Location = New System.Drawing.Point(96, 2)
        Me.lblOperator.Name = "lblOperator"
        Me.lblOperator.Size = New System.Drawing.Size(56, 16)
        Me.lblOperator.TabIndex = 59
        Me.lblOperator.Text = "Operator"
        '
        'lblResults
        '
        Me.lblResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResults.Location = New System.Drawing.Point(164, 0)
        Me.lblResults.Name = "lblResults"
        Me.lblResults.Size = New System.Drawing.Size(76, 38)
        Me.lblResults.TabIndex = 45
        Me.lblResults.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSerialNumber
        '
        Me.txtSerialNumber.Location = New System.Drawing.Point(3, 17)
        Me.txtSerialNumber.Name = "txtSerialNumber"
        Me.txtSerialNumber.Size = New System.Drawing.Size(85, 20)
        Me.txtSerialNumber.TabIndex = 0
        '
        'lblSerialNumber
        '
        Me.lblSerialNumber.Location = New System.Drawing.Point(3, 2)
        Me.lblSerialNumber.Name = "lblSerialNumber"
        Me.lblSerialNumber.Size = New System.Drawing.Size(77, 16)
        Me.lblSerialNumber.TabIndex = 43
        Me.lblSerialNumber.Text = "Serial Number"
        '
        'btnStartSCAN
        '
        Me.btnStartSCAN.Location = New System.Drawing.Point(2, 210)
        Me.btnStartSCAN.Name = "btnStartSCAN"
        Me.btnStartSCAN.Size = New System.Drawing.Size(73, 23)
        Me.btnStartSCAN.TabIndex = 42
        Me.btnStartSCAN.Text = "&Start"
        '
        'btnTroublesheetSCAN
        '
        Me.btnTroublesheetSCAN.Enabled = False
        Me.btnTroublesheetSCAN.Location = New System.Drawing.Point(143, 210)
        Me.btnTroublesheetSCAN.Name = "btnTroublesheetSCAN"
        Me.btnTroublesheetSCAN.Size = New System.Drawing.Size(96, 23)
        Me.btnTroublesheetSCAN.TabIndex = 41
        Me.btnTroublesheetSCAN.Text = "T&roublesheet"
        '
        'btnContinueSCAN
        '
        Me.btnContinueSCAN.Enabled = False
        Me.btnContinueSCAN.Location = New System.Drawing.Point(79, 210)
        Me.btnContinueSCAN.Name = "btnContinueSCAN"
        Me.btnContinueSCAN.Size = New System.Drawing.Size(60, 23)
        Me.btnContinueSCAN.TabIndex = 40
        Me.btnContinueSCAN.Text = ContinueScan
        '
        'btnStopSCAN
        '
        Me.btnStopSCAN.Enabled = False
        Me.btnStopSCAN.Location = New System.Drawing.Point(2, 234)
        Me.btnStopSCAN.Name = "btnStopSCAN"
        Me.btnStopSCAN.Size = New System.Drawing.Size(73, 23)
        Me.btnStopSCAN.TabIndex = 39
        Me.btnStopSCAN.Text = StopScan
        '
        'panelSigScanning
        '
        Me.panelSigScanning.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelSigScanning.Controls.Add(Me.picScanningSignature)
        Me.panelSigScanning.Location = New System.Drawing.Point(252, 4)
        Me.panelSigScanning.Name = "panelSigScanning"
        Me.panelSigScanning.Size = New System.Drawing.Size(176, 123)
        Me.panelSigScanning.TabIndex = 32
        '
        'picScanningSignature
        '
        Me.picScanningSignature.Location = New System.Drawing.Point(2, 2)
        Me.picScanningSignature.Name = "picScanningSignature"
        Me.picScanningSignature.Size = New System.Drawing.Size(170, 117)
        Me.picScanningSignature.TabIndex = 0
        Me.picScanningSignature.TabStop = False
    End Sub

#End Region

End Class
