Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Me.tpPXI5412Main.Controls.Add(Me.txt5412WaveformFile)
        Me.tpPXI5412Main.Controls.Add(Me.Label71)
        Me.tpPXI5412Main.Controls.Add(Me.txt5412PostDelay)
        Me.tpPXI5412Main.Controls.Add(Me.Label63)
        Me.tpPXI5412Main.Controls.Add(Me.txt5412ConnectionString)
        Me.tpPXI5412Main.Controls.Add(Me.Label82)
        Me.tpPXI5412Main.Controls.Add(Me.chk5412Enabled)
        Me.tpPXI5412Main.Controls.Add(Me.btn5412Activate)
        Me.tpPXI5412Main.Controls.Add(Me.btn5412FrontPanel)
        Me.tpPXI5412Main.Controls.Add(Me.btn5412Deactivate)
        Me.tpPXI5412Main.Controls.Add(Me.btn5412Configuration)
        Me.tpPXI5412Main.Controls.Add(Me.btn5412Help)
        Me.tpPXI5412Main.Controls.Add(Me.btn5412Manual)
        Me.tpPXI5412Main.Controls.Add(Me.btn5412Website)
        Me.tpPXI5412Main.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI5412Main.Name = "tpPXI5412Main"
        Me.tpPXI5412Main.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPXI5412Main.Size = New System.Drawing.Size(668, 364)
        Me.tpPXI5412Main.TabIndex = 0
        Me.tpPXI5412Main.Text = "Main"
        Me.tpPXI5412Main.UseVisualStyleBackColor = True
        '
        'Label111
        '
        Me.Label111.AutoSize = True
        Me.Label111.Location = New System.Drawing.Point(61, 213)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(32, 13)
        Me.Label111.TabIndex = 76
        Me.Label111.Text = "PFI1:"
        '
        'cb5412PFI1
        '
        Me.cb5412PFI1.FormattingEnabled = True
        Me.cb5412PFI1.Items.AddRange(New Object() {"None", "Sample Clock", "Sample Clock Timebase", "Reference Clock"})
        Me.cb5412PFI1.Location = New System.Drawing.Point(99, 210)
        Me.cb5412PFI1.Name = "cb5412PFI1"
        Me.cb5412PFI1.Size = New System.Drawing.Size(121, 21)
        Me.cb5412PFI1.TabIndex = 69
        '
        'cb5412PFI0
        '
        Me.cb5412PFI0.FormattingEnabled = True
        Me.cb5412PFI0.Items.AddRange(New Object() {"None", "Sample Clock", "Sample Clock Timebase", "Reference Clock"})
        Me.cb5412PFI0.Location = New System.Drawing.Point(99, 183)
        Me.cb5412PFI0.Name = "cb5412PFI0"
        Me.cb5412PFI0.Size = New System.Drawing.Size(121, 21)
        Me.cb5412PFI0.TabIndex = 68
        '
        'Label110
        '
        Me.Label110.AutoSize = True
        Me.Label110.Location = New System.Drawing.Point(61, 186)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(32, 13)
        Me.Label110.TabIndex = 67
        Me.Label110.Text = "PFI0:"
        '
        'cb5412SampleClock
        '
        Me.cb5412SampleClock.FormattingEnabled = True
        Me.cb5412SampleClock.Items.AddRange(New Object() {"Automatic", "High Resolution", "CLK IN"})
        Me.cb5412SampleClock.Location = New System.Drawing.Point(99, 156)
        Me.cb5412SampleClock.Name = "cb5412SampleClock"
        Me.cb5412SampleClock.Size = New System.Drawing.Size(121, 21)
        Me.cb5412SampleClock.TabIndex = 75
        '
        'cb5412RefClock
        '
        Me.cb5412RefClock.FormattingEnabled = True
        Me.cb5412RefClock.Items.AddRange(New Object() {"Internal", "CLK IN"})
        Me.cb5412RefClock.Location = New System.Drawing.Point(99, 129)
        Me.cb5412RefClock.Name = "cb5412RefClock"
        Me.cb5412RefClock.Size = New System.Drawing.Size(121, 21)
        Me.cb5412RefClock.TabIndex = 74
        '
        'cb5412TriggerSource
        '
        Me.cb5412TriggerSource.FormattingEnabled = True
        Me.cb5412TriggerSource.Items.AddRange(New Object() {"Single", "Continuous"})
        Me.cb5412TriggerSource.Location = New System.Drawing.Point(100, 102)
        Me.cb5412TriggerSource.Name = "cb5412TriggerSource"
        Me.cb5412TriggerSource.Size = New System.Drawing.Size(121, 21)
        Me.cb5412TriggerSource.TabIndex = 73
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.Location = New System.Drawing.Point(18, 159)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(75, 13)
        Me.Label101.TabIndex = 72
        Me.Label101.Text = "Sample Clock:"
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.Location = New System.Drawing.Point(3, 132)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(90, 13)
        Me.Label100.TabIndex = 71
        Me.Label100.Text = "Reference Clock:"
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.Location = New System.Drawing.Point(13, 105)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(73, 13)
        Me.Label99.TabIndex = 70
        Me.Label99.Text = "Trigger Mode:"
        '
        'txt5412WaveformFile
        '
        Me.txt5412WaveformFile.Location = New System.Drawing.Point(100, 76)
        Me.txt5412WaveformFile.Name = "txt5412WaveformFile"
        Me.txt5412WaveformFile.Size = New System.Drawing.Size(423, 20)
        Me.txt5412WaveformFile.TabIndex = 30
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(16, 79)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(78, 13)
        Me.Label71.TabIndex = 29
        Me.Label71.Text = "Waveform File:"
        '
        'txt5412PostDelay
        '
        Me.txt5412PostDelay.Location = New System.Drawing.Point(100, 50)
        Me.txt5412PostDelay.Name = "txt5412PostDelay"
        Me.txt5412PostDelay.Size = New System.Drawing.Size(51, 20)
        Me.txt5412PostDelay.TabIndex = 28
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(33, 54)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(61, 13)
        Me.Label63.TabIndex = 27
        Me.Label63.Text = "Post Delay:"
        '
        'txt5412ConnectionString
        '
        Me.txt5412ConnectionString.Location = New System.Drawing.Point(100, 24)
        Me.txt5412ConnectionString.Name = "txt5412ConnectionString"
        Me.txt5412ConnectionString.Size = New System.Drawing.Size(560, 20)
        Me.txt5412ConnectionString.TabIndex = 26
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(3, 27)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(91, 13)
        Me.Label82.TabIndex = 25
        Me.Label82.Text = "Connection String"
        '
        'chk5412Enabled
        '
        Me.chk5412Enabled.AutoSize = True
        Me.chk5412Enabled.Location = New System.Drawing.Point(6, 6)
        Me.chk5412Enabled.Name = "chk5412Enabled"
        Me.chk5412Enabled.Size = New System.Drawing.Size(59, 17)
        Me.chk5412Enabled.TabIndex = 24
        Me.chk5412Enabled.Text = "Enable"
        Me.chk5412Enabled.UseVisualStyleBackColor = True
        '
        'btn5412Activate
        '
        Me.btn5412Activate.Location = New System.Drawing.Point(58, 335)
        Me.btn5412Activate.Name = "btn5412Activate"
        Me.btn5412Activate.Size = New System.Drawing.Size(86, 23)
        Me.btn5412Activate.TabIndex = 23
        Me.btn5412Activate.Text = "Activate"
        Me.btn5412Activate.UseVisualStyleBackColor = True
        '
        'btn5412FrontPanel
        '
        Me.btn5412FrontPanel.Location = New System.Drawing.Point(242, 335)
        Me.btn5412FrontPanel.Name = "btn5412FrontPanel"
        Me.btn5412FrontPanel.Size = New System.Drawing.Size(86, 23)
        Me.btn5412FrontPanel.TabIndex = 22
        Me.btn5412FrontPanel.Text = "Front Panel"
        Me.btn5412FrontPanel.UseVisualStyleBackColor = True
        '
        'btn5412Deactivate
        '
        Me.btn5412Deactivate.Location = New System.Drawing.Point(150, 335)
        Me.btn5412Deactivate.Name = "btn5412Deactivate"
        Me.btn5412Deactivate.Size = New System.Drawing.Size(86, 23)
        Me.btn5412Deactivate.TabIndex = 21
        Me.btn5412Deactivate.Text = "Deactivate"
        Me.btn5412Deactivate.UseVisualStyleBackColor = True
        '
        'btn5412Configuration
        '
        Me.btn5412Configuration.Location = New System.Drawing.Point(334, 335)
        Me.btn5412Configuration.Name = "btn5412Configuration"
        Me.btn5412Configuration.Size = New System.Drawing.Size(86, 23)
        Me.btn5412Configuration.TabIndex = 20
        Me.btn5412Configuration.Text = "Configuration"
        Me.btn5412Configuration.UseVisualStyleBackColor = True
        '
        'btn5412Help
        '
        Me.btn5412Help.Enabled = False
        Me.btn5412Help.Location = New System.Drawing.Point(588, 335)
        Me.btn5412Help.Name = "btn5412Help"
        Me.btn5412Help.Size = New System.Drawing.Size(75, 23)
        Me.btn5412Help.TabIndex = 19
        Me.btn5412Help.Text = "Help"
        Me.btn5412Help.UseVisualStyleBackColor = True
        '
        'btn5412Manual
        '
        Me.btn5412Manual.Location = New System.Drawing.Point(507, 335)
        Me.btn5412Manual.Name = "btn5412Manual"
        Me.btn5412Manual.Size = New System.Drawing.Size(75, 23)
        Me.btn5412Manual.TabIndex = 18
        Me.btn5412Manual.Text = "Manual"
        Me.btn5412Manual.UseVisualStyleBackColor = True
        '
        'btn5412Website
        '
        Me.btn5412Website.Location = New System.Drawing.Point(426, 335)
        Me.btn5412Website.Name = "btn5412Website"
        Me.btn5412Website.Size = New System.Drawing.Size(75, 23)
        Me.btn5412Website.TabIndex = 17
        Me.btn5412Website.Text = "Website"
        Me.btn5412Website.UseVisualStyleBackColor = True
        '
        'tpPXI5412Channel0
        '
        Me.tpPXI5412Channel0.Controls.Add(Me.Label112)
        Me.tpPXI5412Channel0.Controls.Add(Me.cb5412OutputImpedance)
        Me.tpPXI5412Channel0.Controls.Add(Me.Label97)
        Me.tpPXI5412Channel0.Controls.Add(Me.chk5412OutputEnabled)
        Me.tpPXI5412Channel0.Controls.Add(Me.Label93)
        Me.tpPXI5412Channel0.Controls.Add(Me.nud5412DCOffset)
        Me.tpPXI5412Channel0.Controls.Add(Me.Label94)
        Me.tpPXI5412Channel0.Controls.Add(Me.Label91)
        Me.tpPXI5412Channel0.Controls.Add(Me.nud5412StartPhase)
        Me.tpPXI5412Channel0.Controls.Add(Me.Label92)
        Me.tpPXI5412Channel0.Controls.Add(Me.Label89)
        Me.tpPXI5412Channel0.Controls.Add(Me.nud5412Amplitude)
        Me.tpPXI5412Channel0.Controls.Add(Me.Label90)
        Me.tpPXI5412Channel0.Controls.Add(Me.Label79)
        Me.tpPXI5412Channel0.Controls.Add(Me.nud5412Frequency)
        Me.tpPXI5412Channel0.Controls.Add(Me.Label80)
        Me.tpPXI5412Channel0.Controls.Add(Me.cb5412WaveformType)
        Me.tpPXI5412Channel0.Controls.Add(Me.Label72)
        Me.tpPXI5412Channel0.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI5412Channel0.Name = "tpPXI5412Channel0"
        Me.tpPXI5412Channel0.Size = New System.Drawing.Size(668, 364)
        Me.tpPXI5412Channel0.TabIndex = 1
        Me.tpPXI5412Channel0.Text = "Channel 0"
        Me.tpPXI5412Channel0.UseVisualStyleBackColor = True
        '
        'Label112
        '
        Me.Label112.AutoSize = True
        Me.Label112.Location = New System.Drawing.Point(204, 170)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(34, 13)
        Me.Label112.TabIndex = 66
        Me.Label112.Text = "Ohms"
        '
        'cb5412OutputImpedance
        '
        Me.cb5412OutputImpedance.FormattingEnabled = True
        Me.cb5412OutputImpedance.Items.AddRange(New Object() {"50", "75"})
        Me.cb5412OutputImpedance.Location = New System.Drawing.Point(115, 167)
        Me.cb5412OutputImpedance.Name = "cb5412OutputImpedance"
        Me.cb5412OutputImpedance.Size = New System.Drawing.Size(85, 21)
        Me.cb5412OutputImpedance.TabIndex = 60
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.Location = New System.Drawing.Point(10, 170)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(98, 13)
        Me.Label97.TabIndex = 55
        Me.Label97.Text = "Output Impedance:"
        '
        'chk5412OutputEnabled
        '
        Me.chk5412OutputEnabled.AutoSize = True
        Me.chk5412OutputEnabled.Location = New System.Drawing.Point(117, 13)
        Me.chk5412OutputEnabled.Name = "chk5412OutputEnabled"
        Me.chk5412OutputEnabled.Size = New System.Drawing.Size(100, 17)
        Me.chk5412OutputEnabled.TabIndex = 54
        Me.chk5412OutputEnabled.Text = "Output Enabled"
        Me.chk5412OutputEnabled.UseVisualStyleBackColor = True
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(205, 144)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(14, 13)
        Me.Label93.TabIndex = 53
        Me.Label93.Text = "V"
        '
        'nud5412DCOffset
        '
        Me.nud5412DCOffset.DecimalPlaces = 2
        Me.nud5412DCOffset.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.nud5412DCOffset.Location = New System.Drawing.Point(115, 141)
        Me.nud5412DCOffset.Maximum = New Decimal(New Integer() {25, 0, 0, 65536})
        Me.nud5412DCOffset.Minimum = New Decimal(New Integer() {25, 0, 0, -2147418112})
        Me.nud5412DCOffset.Name = "nud5412DCOffset"
        Me.nud5412DCOffset.Size = New System.Drawing.Size(85, 20)
        Me.nud5412DCOffset.TabIndex = 52
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Location = New System.Drawing.Point(52, 143)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(56, 13)
        Me.Label94.TabIndex = 51
        Me.Label94.Text = "DC Offset:"
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(205, 118)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(47, 13)
        Me.Label91.TabIndex = 50
        Me.Label91.Text = "Degrees"
        '
        'nud5412StartPhase
        '
        Me.nud5412StartPhase.DecimalPlaces = 1
        Me.nud5412StartPhase.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nud5412StartPhase.Location = New System.Drawing.Point(114, 115)
        Me.nud5412StartPhase.Maximum = New Decimal(New Integer() {3599, 0, 0, 65536})
        Me.nud5412StartPhase.Name = "nud5412StartPhase"
        Me.nud5412StartPhase.Size = New System.Drawing.Size(85, 20)
        Me.nud5412StartPhase.TabIndex = 49
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(13, 117)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(95, 13)
        Me.Label92.TabIndex = 48
        Me.Label92.Text = "Start Phase Angle:"
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(206, 92)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(26, 13)
        Me.Label89.TabIndex = 47
        Me.Label89.Text = "Vpp"
        '
        'nud5412Amplitude
        '
        Me.nud5412Amplitude.DecimalPlaces = 2
        Me.nud5412Amplitude.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.nud5412Amplitude.Location = New System.Drawing.Point(115, 89)
        Me.nud5412Amplitude.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.nud5412Amplitude.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.nud5412Amplitude.Name = "nud5412Amplitude"
        Me.nud5412Amplitude.Size = New System.Drawing.Size(85, 20)
        Me.nud5412Amplitude.TabIndex = 46
        Me.nud5412Amplitude.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.Location = New System.Drawing.Point(52, 92)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(56, 13)
        Me.Label90.TabIndex = 45
        Me.Label90.Text = "Amplitude:"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(206, 66)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(32, 13)
        Me.Label79.TabIndex = 44
        Me.Label79.Text = "Hertz"
        '
        'nud5412Frequency
        '
        Me.nud5412Frequency.Location = New System.Drawing.Point(115, 63)
        Me.nud5412Frequency.Maximum = New Decimal(New Integer() {50000000, 0, 0, 0})
        Me.nud5412Frequency.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nud5412Frequency.Name = "nud5412Frequency"
        Me.nud5412Frequency.Size = New System.Drawing.Size(85, 20)
        Me.nud5412Frequency.TabIndex = 43
        Me.nud5412Frequency.Value = New Decimal(New Integer() {1000000, 0, 0, 0})
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(48, 65)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(60, 13)
        Me.Label80.TabIndex = 42
        Me.Label80.Text = "Frequency:"
        '
        'cb5412WaveformType
        '
        Me.cb5412WaveformType.FormattingEnabled = True
        Me.cb5412WaveformType.Items.AddRange(New Object() {"Sine", "Square", "Triangle", "Ramp Up", "Ramp Down", "DC", "Noise"})
        Me.cb5412WaveformType.Location = New System.Drawing.Point(114, 36)
        Me.cb5412WaveformType.Name = "cb5412WaveformType"
        Me.cb5412WaveformType.Size = New System.Drawing.Size(121, 21)
        Me.cb5412WaveformType.TabIndex = 1
        Me.cb5412WaveformType.Text = "Sine"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(22, 39)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(86, 13)
        Me.Label72.TabIndex = 0
        Me.Label72.Text = "Waveform Type:"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(143, 332)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(86, 23)
        Me.Button7.TabIndex = 8
        Me.Button7.Text = "Front Panel"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(235, 303)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(86, 23)
        Me.Button8.TabIndex = 7
        Me.Button8.Text = "Activate"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(327, 332)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(86, 23)
        Me.Button9.TabIndex = 6
        Me.Button9.Text = "Configuration"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(581, 332)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(75, 23)
        Me.Button10.TabIndex = 5
        Me.Button10.Text = "Help"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(500, 332)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(75, 23)
        Me.Button11.TabIndex = 4
        Me.Button11.Text = "Manual"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(419, 332)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(75, 23)
        Me.Button12.TabIndex = 3
        Me.Button12.Text = "Website"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(96, 24)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(560, 20)
        Me.TextBox2.TabIndex = 2
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(-1, 27)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(91, 13)
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "Connection String"
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(7, 7)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(59, 17)
        Me.CheckBox5.TabIndex = 0
        Me.CheckBox5.Text = "Enable"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TabControl3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(676, 390)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "PXI-4110"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.TabPage2)
        Me.TabControl3.Controls.Add(Me.TabPage3)
        Me.TabControl3.Controls.Add(Me.TabPage4)
        Me.TabControl3.Controls.Add(Me.TabPage5)
        Me.TabControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl3.Location = New System.Drawing.Point(3, 3)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(670, 384)
        Me.TabControl3.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Button21)
        Me.TabPage2.Controls.Add(Me.Button22)
        Me.TabPage2.Controls.Add(Me.Button23)
        Me.TabPage2.Controls.Add(Me.Button24)
        Me.TabPage2.Controls.Add(Me.Button25)
        Me.TabPage2.Controls.Add(Me.Button26)
        Me.TabPage2.Controls.Add(Me.Button27)
        Me.TabPage2.Controls.Add(Me.TextBox7)
        Me.TabPage2.Controls.Add(Me.Label30)
        Me.TabPage2.Controls.Add(Me.CheckBox7)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(662, 358)
        Me.TabPage2.TabIndex = 0
        Me.TabPage2.Text = "Main"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Button21
        '
        Me.Button21.Location = New System.Drawing.Point(51, 332)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(86, 23)
        Me.Button21.TabIndex = 9
        Me.Button21.Text = "Activate"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button22
        '
        Me.Button22.Location = New System.Drawing.Point(235, 332)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(86, 23)
        Me.Button22.TabIndex = 8
        Me.Button22.Text = "Front Panel"
        Me.Button22.UseVisualStyleBackColor = True
        '
        'Button23
        '
        Me.Button23.Location = New System.Drawing.Point(143, 332)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(86, 23)
        Me.Button23.TabIndex = 7
        Me.Button23.Text = "Deactivate"
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Button24
        '
        Me.Button24.Location = New System.Drawing.Point(327, 332)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(86, 23)
        Me.Button24.TabIndex = 6
        Me.Button24.Text = "Configuration"
        Me.Button24.UseVisualStyleBackColor = True
        '
        'Button25
        '
        Me.Button25.Location = New System.Drawing.Point(581, 332)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(75, 23)
        Me.Button25.TabIndex = 5
        Me.Button25.Text = "Help"
        Me.Button25.UseVisualStyleBackColor = True
        '
        'Button26
        '
        Me.Button26.Location = New System.Drawing.Point(500, 332)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(75, 23)
        Me.Button26.TabIndex = 4
        Me.Button26.Text = "Manual"
        Me.Button26.UseVisualStyleBackColor = True
        '
        'Button27
        '
        Me.Button27.Location = New System.Drawing.Point(419, 332)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(75, 23)
        Me.Button27.TabIndex = 3
        Me.Button27.Text = "Website"
        Me.Button27.UseVisualStyleBackColor = True
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(96, 24)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(560, 20)
        Me.TextBox7.TabIndex = 2
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(-1, 27)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(91, 13)
        Me.Label30.TabIndex = 1
        Me.Label30.Text = "Connection String"
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(7, 7)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(59, 17)
        Me.CheckBox7.TabIndex = 0
        Me.CheckBox7.Text = "Enable"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label31)
        Me.TabPage3.Controls.Add(Me.Label32)
        Me.TabPage3.Controls.Add(Me.NumericUpDown7)
        Me.TabPage3.Controls.Add(Me.NumericUpDown8)
        Me.TabPage3.Controls.Add(Me.CheckBox8)
        Me.TabPage3.Controls.Add(Me.ComboBox12)
        Me.TabPage3.Controls.Add(Me.Label33)
        Me.TabPage3.Controls.Add(Me.ComboBox13)
        Me.TabPage3.Controls.Add(Me.Label34)
        Me.TabPage3.Controls.Add(Me.Label35)
        Me.TabPage3.Controls.Add(Me.Label36)
        Me.TabPage3.Controls.Add(Me.ComboBox14)
        Me.TabPage3.Controls.Add(Me.Label37)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(662, 358)
        Me.TabPage3.TabIndex = 1
        Me.TabPage3.Text = "Channel 0"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(166, 69)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(33, 13)
        Me.Label31.TabIndex = 14
        Me.Label31.Text = "Amps"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(166, 42)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(30, 13)
        Me.Label32.TabIndex = 13
        Me.Label32.Text = "Volts"
        '
        'NumericUpDown7
        '
        Me.NumericUpDown7.Location = New System.Drawing.Point(95, 66)
        Me.NumericUpDown7.Name = "NumericUpDown7"
        Me.NumericUpDown7.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDown7.TabIndex = 12
        '
        'NumericUpDown8
        '
        Me.NumericUpDown8.Location = New System.Drawing.Point(95, 40)
        Me.NumericUpDown8.Name = "NumericUpDown8"
        Me.NumericUpDown8.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDown8.TabIndex = 11
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Location = New System.Drawing.Point(239, 14)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(100, 17)
        Me.CheckBox8.TabIndex = 10
        Me.CheckBox8.Text = "Output Enabled"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'ComboBox12
        '
        Me.ComboBox12.FormattingEnabled = True
        Me.ComboBox12.Location = New System.Drawing.Point(321, 67)
        Me.ComboBox12.Name = "ComboBox12"
        Me.ComboBox12.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox12.TabIndex = 9
        Me.ComboBox12.Text = "1 A"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(236, 70)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(76, 13)
        Me.Label33.TabIndex = 8
        Me.Label33.Text = "Current Range"
        '
        'ComboBox13
        '
        Me.ComboBox13.FormattingEnabled = True
        Me.ComboBox13.Location = New System.Drawing.Point(321, 40)
        Me.ComboBox13.Name = "ComboBox13"
        Me.ComboBox13.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox13.TabIndex = 7
        Me.ComboBox13.Text = "6 V"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(236, 43)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(78, 13)
        Me.Label34.TabIndex = 6
        Me.Label34.Text = "Voltage Range"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(6, 70)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(65, 13)
        Me.Label35.TabIndex = 4
        Me.Label35.Text = "Current Limit"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(6, 43)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(72, 13)
        Me.Label36.TabIndex = 2
        Me.Label36.Text = "Voltage Level"
        '
        'ComboBox14
        '
        Me.ComboBox14.FormattingEnabled = True
        Me.ComboBox14.Items.AddRange(New Object() {"DC Voltage", "DC Current"})
        Me.ComboBox14.Location = New System.Drawing.Point(95, 13)
        Me.ComboBox14.Name = "ComboBox14"
        Me.ComboBox14.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox14.TabIndex = 1
        Me.ComboBox14.Text = "DC Voltage"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(6, 16)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(83, 13)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "Output Function"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.ComboBox15)
        Me.TabPage4.Controls.Add(Me.Label38)
        Me.TabPage4.Controls.Add(Me.Label39)
        Me.TabPage4.Controls.Add(Me.Label40)
        Me.TabPage4.Controls.Add(Me.NumericUpDown9)
        Me.TabPage4.Controls.Add(Me.NumericUpDown10)
        Me.TabPage4.Controls.Add(Me.CheckBox9)
        Me.TabPage4.Controls.Add(Me.ComboBox16)
        Me.TabPage4.Controls.Add(Me.Label41)
        Me.TabPage4.Controls.Add(Me.ComboBox17)
        Me.TabPage4.Controls.Add(Me.Label42)
        Me.TabPage4.Controls.Add(Me.Label43)
        Me.TabPage4.Controls.Add(Me.Label44)
        Me.TabPage4.Controls.Add(Me.ComboBox18)
        Me.TabPage4.Controls.Add(Me.Label45)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(662, 358)
        Me.TabPage4.TabIndex = 2
        Me.TabPage4.Text = "Channel 1"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'ComboBox15
        '
        Me.ComboBox15.FormattingEnabled = True
        Me.ComboBox15.Location = New System.Drawing.Point(92, 91)
        Me.ComboBox15.Name = "ComboBox15"
        Me.ComboBox15.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox15.TabIndex = 29
        Me.ComboBox15.Text = "Local"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(3, 94)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(37, 13)
        Me.Label38.TabIndex = 28
        Me.Label38.Text = "Sense"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(163, 67)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(33, 13)
        Me.Label39.TabIndex = 27
        Me.Label39.Text = "Amps"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(163, 40)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(30, 13)
        Me.Label40.TabIndex = 26
        Me.Label40.Text = "Volts"
        '
        'NumericUpDown9
        '
        Me.NumericUpDown9.Location = New System.Drawing.Point(92, 64)
        Me.NumericUpDown9.Name = "NumericUpDown9"
        Me.NumericUpDown9.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDown9.TabIndex = 25
        '
        'NumericUpDown10
        '
        Me.NumericUpDown10.Location = New System.Drawing.Point(92, 38)
        Me.NumericUpDown10.Name = "NumericUpDown10"
        Me.NumericUpDown10.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDown10.TabIndex = 24
        '
        'CheckBox9
        '
        Me.CheckBox9.AutoSize = True
        Me.CheckBox9.Location = New System.Drawing.Point(236, 12)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(100, 17)
        Me.CheckBox9.TabIndex = 23
        Me.CheckBox9.Text = "Output Enabled"
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'ComboBox16
        '
        Me.ComboBox16.FormattingEnabled = True
        Me.ComboBox16.Location = New System.Drawing.Point(318, 65)
        Me.ComboBox16.Name = "ComboBox16"
        Me.ComboBox16.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox16.TabIndex = 22
        Me.ComboBox16.Text = "2 A"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(233, 68)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(76, 13)
        Me.Label41.TabIndex = 21
        Me.Label41.Text = "Current Range"
        '
        'ComboBox17
        '
        Me.ComboBox17.FormattingEnabled = True
        Me.ComboBox17.Location = New System.Drawing.Point(318, 38)
        Me.ComboBox17.Name = "ComboBox17"
        Me.ComboBox17.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox17.TabIndex = 20
        Me.ComboBox17.Text = "20 V"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(233, 41)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(78, 13)
        Me.Label42.TabIndex = 19
        Me.Label42.Text = "Voltage Range"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(3, 68)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(65, 13)
        Me.Label43.TabIndex = 18
        Me.Label43.Text = "Current Limit"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(3, 41)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(72, 13)
        Me.Label44.TabIndex = 17
        Me.Label44.Text = "Voltage Level"
        '
        'ComboBox18
        '
        Me.ComboBox18.FormattingEnabled = True
        Me.ComboBox18.Items.AddRange(New Object() {"DC Voltage", "DC Current"})
        Me.ComboBox18.Location = New System.Drawing.Point(92, 11)
        Me.ComboBox18.Name = "ComboBox18"
        Me.ComboBox18.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox18.TabIndex = 16
        Me.ComboBox18.Text = "DC Voltage"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(3, 14)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(83, 13)
        Me.Label45.TabIndex = 15
        Me.Label45.Text = "Output Function"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.ComboBox19)
        Me.TabPage5.Controls.Add(Me.Label46)
        Me.TabPage5.Controls.Add(Me.Label47)
        Me.TabPage5.Controls.Add(Me.Label48)
        Me.TabPage5.Controls.Add(Me.NumericUpDown11)
        Me.TabPage5.Controls.Add(Me.NumericUpDown12)
        Me.TabPage5.Controls.Add(Me.CheckBox10)
        Me.TabPage5.Controls.Add(Me.ComboBox20)
        Me.TabPage5.Controls.Add(Me.Label49)
        Me.TabPage5.Controls.Add(Me.ComboBox21)
        Me.TabPage5.Controls.Add(Me.Label50)
        Me.TabPage5.Controls.Add(Me.Label51)
        Me.TabPage5.Controls.Add(Me.Label52)
        Me.TabPage5.Controls.Add(Me.ComboBox22)
        Me.TabPage5.Controls.Add(Me.Label53)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(662, 358)
        Me.TabPage5.TabIndex = 3
        Me.TabPage5.Text = "Channel 2"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'ComboBox19
        '
        Me.ComboBox19.FormattingEnabled = True
        Me.ComboBox19.Location = New System.Drawing.Point(92, 92)
        Me.ComboBox19.Name = "ComboBox19"
        Me.ComboBox19.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox19.TabIndex = 44
        Me.ComboBox19.Text = "Local"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(3, 95)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(37, 13)
        Me.Label46.TabIndex = 43
        Me.Label46.Text = "Sense"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(163, 68)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(33, 13)
        Me.Label47.TabIndex = 42
        Me.Label47.Text = "Amps"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(163, 41)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(30, 13)
        Me.Label48.TabIndex = 41
        Me.Label48.Text = "Volts"
        '
        'NumericUpDown11
        '
        Me.NumericUpDown11.Location = New System.Drawing.Point(92, 65)
        Me.NumericUpDown11.Name = "NumericUpDown11"
        Me.NumericUpDown11.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDown11.TabIndex = 40
        '
        'NumericUpDown12
        '
        Me.NumericUpDown12.Location = New System.Drawing.Point(92, 39)
        Me.NumericUpDown12.Name = "NumericUpDown12"
        Me.NumericUpDown12.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDown12.TabIndex = 39
        '
        'CheckBox10
        '
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.Location = New System.Drawing.Point(236, 13)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(100, 17)
        Me.CheckBox10.TabIndex = 38
        Me.CheckBox10.Text = "Output Enabled"
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'ComboBox20
        '
        Me.ComboBox20.FormattingEnabled = True
        Me.ComboBox20.Location = New System.Drawing.Point(318, 66)
        Me.ComboBox20.Name = "ComboBox20"
        Me.ComboBox20.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox20.TabIndex = 37
        Me.ComboBox20.Text = "2 A"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(233, 69)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(76, 13)
        Me.Label49.TabIndex = 36
        Me.Label49.Text = "Current Range"
        '
        'ComboBox21
        '
        Me.ComboBox21.FormattingEnabled = True
        Me.ComboBox21.Location = New System.Drawing.Point(318, 39)
        Me.ComboBox21.Name = "ComboBox21"
        Me.ComboBox21.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox21.TabIndex = 35
        Me.ComboBox21.Text = "-20 V"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(233, 42)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(78, 13)
        Me.Label50.TabIndex = 34
        Me.Label50.Text = "Voltage Range"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(3, 69)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(65, 13)
        Me.Label51.TabIndex = 33
        Me.Label51.Text = "Current Limit"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(3, 42)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(72, 13)
        Me.Label52.TabIndex = 32
        Me.Label52.Text = "Voltage Level"
        '
        'ComboBox22
        '
        Me.ComboBox22.FormattingEnabled = True
        Me.ComboBox22.Items.AddRange(New Object() {"DC Voltage", "DC Current"})
        Me.ComboBox22.Location = New System.Drawing.Point(92, 12)
        Me.ComboBox22.Name = "ComboBox22"
        Me.ComboBox22.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox22.TabIndex = 31
        Me.ComboBox22.Text = "DC Voltage"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(3, 15)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(83, 13)
        Me.Label53.TabIndex = 30
        Me.Label53.Text = "Output Function"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.TabControl4)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(676, 390)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "PXI-6541"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'TabControl4
        '
        Me.TabControl4.Controls.Add(Me.TabPage7)
        Me.TabControl4.Controls.Add(Me.TabPage8)
        Me.TabControl4.Controls.Add(Me.TabPage9)
        Me.TabControl4.Controls.Add(Me.TabPage10)
        Me.TabControl4.Controls.Add(Me.TabPage11)
        Me.TabControl4.Controls.Add(Me.TabPage12)
        Me.TabControl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl4.Location = New System.Drawing.Point(3, 3)
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(670, 384)
        Me.TabControl4.TabIndex = 0
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.Button28)
        Me.TabPage7.Controls.Add(Me.Button29)
        Me.TabPage7.Controls.Add(Me.Button30)
        Me.TabPage7.Controls.Add(Me.Button31)
        Me.TabPage7.Controls.Add(Me.Button32)
        Me.TabPage7.Controls.Add(Me.Button33)
        Me.TabPage7.Controls.Add(Me.Button34)
        Me.TabPage7.Controls.Add(Me.TextBox8)
        Me.TabPage7.Controls.Add(Me.Label54)
        Me.TabPage7.Controls.Add(Me.CheckBox11)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(662, 358)
        Me.TabPage7.TabIndex = 5
        Me.TabPage7.Text = "Main"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'Button28
        '
        Me.Button28.Location = New System.Drawing.Point(51, 322)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(86, 23)
    End Sub

End Class
