Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim btn6541Browse As System.Windows.Forms.Button = New System.Windows.Forms.Button()
        Dim btn5412Browse As System.Windows.Forms.Button = New System.Windows.Forms.Button()
        '
        'btn6541Browse
        '
        btn6541Browse.Location = New System.Drawing.Point(529, 98)
        btn6541Browse.Name = "btn6541Browse"
        btn6541Browse.Size = New System.Drawing.Size(75, 23)
        btn6541Browse.TabIndex = 21
        btn6541Browse.Text = "Browse..."
        btn6541Browse.UseVisualStyleBackColor = True
        AddHandler btn6541Browse.Click, AddressOf btn6541Browse_Click
        '
        'btn5412Browse
        '
        btn5412Browse.Location = New System.Drawing.Point(529, 74)
        btn5412Browse.Name = "btn5412Browse"
        btn5412Browse.Size = New System.Drawing.Size(75, 23)
        btn5412Browse.TabIndex = 31
        btn5412Browse.Text = "Browse..."
        btn5412Browse.UseVisualStyleBackColor = True
        AddHandler btn5412Browse.Click, AddressOf btn5412Browse_Click
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 440)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(684, 22)
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ActionToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(684, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.SaveCopyToolStripMenuItem, Me.CloseToolStripMenuItem, Me.ToolStripMenuItem1, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.NewToolStripMenuItem.Text = "&New"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.OpenToolStripMenuItem.Text = "&Open"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.SaveToolStripMenuItem.Text = "&Save"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save &As"
        '
        'SaveCopyToolStripMenuItem
        '
        Me.SaveCopyToolStripMenuItem.Name = "SaveCopyToolStripMenuItem"
        Me.SaveCopyToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.SaveCopyToolStripMenuItem.Text = "Save &Copy"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.CloseToolStripMenuItem.Text = "C&lose"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(126, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'ActionToolStripMenuItem
        '
        Me.ActionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ActivateToolStripMenuItem, Me.DeactivateAllToolStripMenuItem})
        Me.ActionToolStripMenuItem.Name = "ActionToolStripMenuItem"
        Me.ActionToolStripMenuItem.Size = New System.Drawing.Size(62, 20)
        Me.ActionToolStripMenuItem.Text = " Actions"
        '
        'ActivateToolStripMenuItem
        '
        Me.ActivateToolStripMenuItem.Name = "ActivateToolStripMenuItem"
        Me.ActivateToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.ActivateToolStripMenuItem.Text = "Activate All"
        '
        'DeactivateAllToolStripMenuItem
        '
        Me.DeactivateAllToolStripMenuItem.Name = "DeactivateAllToolStripMenuItem"
        Me.DeactivateAllToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.DeactivateAllToolStripMenuItem.Text = "Deactivate All"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem, Me.ManualToolStripMenuItem, Me.WebsiteToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'ContentsToolStripMenuItem
        '
        Me.ContentsToolStripMenuItem.Enabled = False
        Me.ContentsToolStripMenuItem.Name = "ContentsToolStripMenuItem"
        Me.ContentsToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.ContentsToolStripMenuItem.Text = "Contents"
        '
        'ManualToolStripMenuItem
        '
        Me.ManualToolStripMenuItem.Enabled = False
        Me.ManualToolStripMenuItem.Name = "ManualToolStripMenuItem"
        Me.ManualToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.ManualToolStripMenuItem.Text = "Manual"
        '
        'WebsiteToolStripMenuItem
        '
        Me.WebsiteToolStripMenuItem.Enabled = False
        Me.WebsiteToolStripMenuItem.Name = "WebsiteToolStripMenuItem"
        Me.WebsiteToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.WebsiteToolStripMenuItem.Text = "Website"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'tcInstruments
        '
        Me.tcInstruments.Controls.Add(Me.tpPXI41101)
        Me.tcInstruments.Controls.Add(Me.tpPXI41102)
        Me.tcInstruments.Controls.Add(Me.tpPXI6541)
        Me.tcInstruments.Controls.Add(Me.tpPXI5412)
        Me.tcInstruments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcInstruments.Enabled = False
        Me.tcInstruments.HotTrack = True
        Me.tcInstruments.Location = New System.Drawing.Point(0, 24)
        Me.tcInstruments.Name = "tcInstruments"
        Me.tcInstruments.SelectedIndex = 0
        Me.tcInstruments.Size = New System.Drawing.Size(684, 416)
        Me.tcInstruments.TabIndex = 2
        '
        'tpPXI41101
        '
        Me.tpPXI41101.Controls.Add(Me.tc4110_1)
        Me.tpPXI41101.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI41101.Name = "tpPXI41101"
        Me.tpPXI41101.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPXI41101.Size = New System.Drawing.Size(676, 390)
        Me.tpPXI41101.TabIndex = 0
        Me.tpPXI41101.Text = "PXI-4110 (1)"
        Me.tpPXI41101.UseVisualStyleBackColor = True
        '
        'tc4110_1
        '
        Me.tc4110_1.Controls.Add(Me.tpPXI41101Main)
        Me.tc4110_1.Controls.Add(Me.tpPXI41101Channel0)
        Me.tc4110_1.Controls.Add(Me.tpPXI41101Channel1)
        Me.tc4110_1.Controls.Add(Me.tpPXI41101Channel2)
        Me.tc4110_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tc4110_1.Location = New System.Drawing.Point(3, 3)
        Me.tc4110_1.Name = "tc4110_1"
        Me.tc4110_1.SelectedIndex = 0
        Me.tc4110_1.Size = New System.Drawing.Size(670, 384)
        Me.tc4110_1.TabIndex = 0
        '
        'tpPXI41101Main
        '
        Me.tpPXI41101Main.Controls.Add(Me.txt4110_1PostDelay)
        Me.tpPXI41101Main.Controls.Add(Me.Label27)
        Me.tpPXI41101Main.Controls.Add(Me.btn4110_1Activate)
        Me.tpPXI41101Main.Controls.Add(Me.btn4110_1FrontPanel)
        Me.tpPXI41101Main.Controls.Add(Me.btn4110_1DeActivate)
        Me.tpPXI41101Main.Controls.Add(Me.btn4110_1Configuration)
        Me.tpPXI41101Main.Controls.Add(Me.btn4110_1Help)
        Me.tpPXI41101Main.Controls.Add(Me.btn4110_1Manual)
        Me.tpPXI41101Main.Controls.Add(Me.btn4110_1Website)
        Me.tpPXI41101Main.Controls.Add(Me.txt4110_1ConnectionString)
        Me.tpPXI41101Main.Controls.Add(Me.Label24)
        Me.tpPXI41101Main.Controls.Add(Me.chk4110_1Enabled)
        Me.tpPXI41101Main.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI41101Main.Name = "tpPXI41101Main"
        Me.tpPXI41101Main.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPXI41101Main.Size = New System.Drawing.Size(662, 358)
        Me.tpPXI41101Main.TabIndex = 0
        Me.tpPXI41101Main.Text = "Main"
        Me.tpPXI41101Main.UseVisualStyleBackColor = True
        '
        'txt4110_1PostDelay
        '
        Me.txt4110_1PostDelay.Location = New System.Drawing.Point(96, 50)
        Me.txt4110_1PostDelay.Name = "txt4110_1PostDelay"
        Me.txt4110_1PostDelay.Size = New System.Drawing.Size(51, 20)
        Me.txt4110_1PostDelay.TabIndex = 11
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(29, 54)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(61, 13)
        Me.Label27.TabIndex = 10
        Me.Label27.Text = "Post Delay:"
        '
        'btn4110_1Activate
        '
        Me.btn4110_1Activate.Location = New System.Drawing.Point(51, 332)
        Me.btn4110_1Activate.Name = "btn4110_1Activate"
        Me.btn4110_1Activate.Size = New System.Drawing.Size(86, 23)
        Me.btn4110_1Activate.TabIndex = 9
        Me.btn4110_1Activate.Text = "Activate"
        Me.btn4110_1Activate.UseVisualStyleBackColor = True
        '
        'btn4110_1FrontPanel
        '
        Me.btn4110_1FrontPanel.Location = New System.Drawing.Point(235, 332)
        Me.btn4110_1FrontPanel.Name = "btn4110_1FrontPanel"
        Me.btn4110_1FrontPanel.Size = New System.Drawing.Size(86, 23)
        Me.btn4110_1FrontPanel.TabIndex = 8
        Me.btn4110_1FrontPanel.Text = "Front Panel"
        Me.btn4110_1FrontPanel.UseVisualStyleBackColor = True
        '
        'btn4110_1DeActivate
        '
        Me.btn4110_1DeActivate.Location = New System.Drawing.Point(143, 332)
        Me.btn4110_1DeActivate.Name = "btn4110_1DeActivate"
        Me.btn4110_1DeActivate.Size = New System.Drawing.Size(86, 23)
        Me.btn4110_1DeActivate.TabIndex = 7
        Me.btn4110_1DeActivate.Text = "Deactivate"
        Me.btn4110_1DeActivate.UseVisualStyleBackColor = True
        '
        'btn4110_1Configuration
        '
        Me.btn4110_1Configuration.Enabled = False
        Me.btn4110_1Configuration.Location = New System.Drawing.Point(327, 332)
        Me.btn4110_1Configuration.Name = "btn4110_1Configuration"
        Me.btn4110_1Configuration.Size = New System.Drawing.Size(86, 23)
        Me.btn4110_1Configuration.TabIndex = 6
        Me.btn4110_1Configuration.Text = "Configuration"
        Me.btn4110_1Configuration.UseVisualStyleBackColor = True
        '
        'btn4110_1Help
        '
        Me.btn4110_1Help.Enabled = False
        Me.btn4110_1Help.Location = New System.Drawing.Point(581, 332)
        Me.btn4110_1Help.Name = "btn4110_1Help"
        Me.btn4110_1Help.Size = New System.Drawing.Size(75, 23)
        Me.btn4110_1Help.TabIndex = 5
        Me.btn4110_1Help.Text = "Help"
        Me.btn4110_1Help.UseVisualStyleBackColor = True
        '
        'btn4110_1Manual
        '
        Me.btn4110_1Manual.Location = New System.Drawing.Point(500, 332)
        Me.btn4110_1Manual.Name = "btn4110_1Manual"
        Me.btn4110_1Manual.Size = New System.Drawing.Size(75, 23)
        Me.btn4110_1Manual.TabIndex = 4
        Me.btn4110_1Manual.Text = "Manual"
        Me.btn4110_1Manual.UseVisualStyleBackColor = True
        '
        'btn4110_1Website
        '
        Me.btn4110_1Website.Location = New System.Drawing.Point(419, 332)
        Me.btn4110_1Website.Name = "btn4110_1Website"
        Me.btn4110_1Website.Size = New System.Drawing.Size(75, 23)
        Me.btn4110_1Website.TabIndex = 3
        Me.btn4110_1Website.Text = "Website"
        Me.btn4110_1Website.UseVisualStyleBackColor = True
        '
        'txt4110_1ConnectionString
        '
        Me.txt4110_1ConnectionString.Location = New System.Drawing.Point(96, 24)
        Me.txt4110_1ConnectionString.Name = "txt4110_1ConnectionString"
        Me.txt4110_1ConnectionString.Size = New System.Drawing.Size(560, 20)
        Me.txt4110_1ConnectionString.TabIndex = 2
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(-1, 27)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(91, 13)
        Me.Label24.TabIndex = 1
        Me.Label24.Text = "Connection String"
        '
        'chk4110_1Enabled
        '
        Me.chk4110_1Enabled.AutoSize = True
        Me.chk4110_1Enabled.Location = New System.Drawing.Point(7, 7)
        Me.chk4110_1Enabled.Name = "chk4110_1Enabled"
        Me.chk4110_1Enabled.Size = New System.Drawing.Size(59, 17)
        Me.chk4110_1Enabled.TabIndex = 0
        Me.chk4110_1Enabled.Text = "Enable"
        Me.chk4110_1Enabled.UseVisualStyleBackColor = True
        '
        'tpPXI41101Channel0
        '
        Me.tpPXI41101Channel0.Controls.Add(Me.Label3)
        Me.tpPXI41101Channel0.Controls.Add(Me.Label2)
        Me.tpPXI41101Channel0.Controls.Add(Me.Label7)
        Me.tpPXI41101Channel0.Controls.Add(Me.Label6)
        Me.tpPXI41101Channel0.Controls.Add(Me.nud4110_1CH0CurrentLimit)
        Me.tpPXI41101Channel0.Controls.Add(Me.nud4110_1CH0VoltageLevel)
        Me.tpPXI41101Channel0.Controls.Add(Me.chk4110_1CH0OutputEnabled)
        Me.tpPXI41101Channel0.Controls.Add(Me.cb4110_1CH0CurrentRange)
        Me.tpPXI41101Channel0.Controls.Add(Me.Label5)
        Me.tpPXI41101Channel0.Controls.Add(Me.cb4110_1CH0VoltageRange)
        Me.tpPXI41101Channel0.Controls.Add(Me.Label4)
        Me.tpPXI41101Channel0.Controls.Add(Me.lbl4110_1CH0CurrentLimit)
        Me.tpPXI41101Channel0.Controls.Add(Me.lbl4110_1CH0VoltageLevel)
        Me.tpPXI41101Channel0.Controls.Add(Me.cb4110_1CH0OutputFunction)
        Me.tpPXI41101Channel0.Controls.Add(Me.Label1)
        Me.tpPXI41101Channel0.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI41101Channel0.Name = "tpPXI41101Channel0"
        Me.tpPXI41101Channel0.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPXI41101Channel0.Size = New System.Drawing.Size(662, 358)
        Me.tpPXI41101Channel0.TabIndex = 1
        Me.tpPXI41101Channel0.Text = "Channel 0 (+6V)"
        Me.tpPXI41101Channel0.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(370, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Amps"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(370, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Volts"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(183, 68)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(33, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Amps"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(186, 42)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Volts"
        '
        'nud4110_1CH0CurrentLimit
        '
        Me.nud4110_1CH0CurrentLimit.DecimalPlaces = 4
        Me.nud4110_1CH0CurrentLimit.Increment = New Decimal(New Integer() {1, 0, 0, 262144})
        Me.nud4110_1CH0CurrentLimit.Location = New System.Drawing.Point(95, 66)
        Me.nud4110_1CH0CurrentLimit.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nud4110_1CH0CurrentLimit.Name = "nud4110_1CH0CurrentLimit"
        Me.nud4110_1CH0CurrentLimit.Size = New System.Drawing.Size(85, 20)
        Me.nud4110_1CH0CurrentLimit.TabIndex = 12
        '
        'nud4110_1CH0VoltageLevel
        '
        Me.nud4110_1CH0VoltageLevel.DecimalPlaces = 4
        Me.nud4110_1CH0VoltageLevel.Increment = New Decimal(New Integer() {1, 0, 0, 262144})
        Me.nud4110_1CH0VoltageLevel.Location = New System.Drawing.Point(95, 40)
        Me.nud4110_1CH0VoltageLevel.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.nud4110_1CH0VoltageLevel.Name = "nud4110_1CH0VoltageLevel"
        Me.nud4110_1CH0VoltageLevel.Size = New System.Drawing.Size(85, 20)
        Me.nud4110_1CH0VoltageLevel.TabIndex = 11
        '
        'chk4110_1CH0OutputEnabled
        '
        Me.chk4110_1CH0OutputEnabled.AutoSize = True
        Me.chk4110_1CH0OutputEnabled.Location = New System.Drawing.Point(239, 14)
        Me.chk4110_1CH0OutputEnabled.Name = "chk4110_1CH0OutputEnabled"
        Me.chk4110_1CH0OutputEnabled.Size = New System.Drawing.Size(100, 17)
        Me.chk4110_1CH0OutputEnabled.TabIndex = 10
        Me.chk4110_1CH0OutputEnabled.Text = "Output Enabled"
        Me.chk4110_1CH0OutputEnabled.UseVisualStyleBackColor = True
        '
        'cb4110_1CH0CurrentRange
        '
        Me.cb4110_1CH0CurrentRange.FormattingEnabled = True
        Me.cb4110_1CH0CurrentRange.Items.AddRange(New Object() {"1"})
        Me.cb4110_1CH0CurrentRange.Location = New System.Drawing.Point(321, 67)
        Me.cb4110_1CH0CurrentRange.Name = "cb4110_1CH0CurrentRange"
        Me.cb4110_1CH0CurrentRange.Size = New System.Drawing.Size(43, 21)
        Me.cb4110_1CH0CurrentRange.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(236, 70)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Current Range"
        '
        'cb4110_1CH0VoltageRange
        '
        Me.cb4110_1CH0VoltageRange.FormattingEnabled = True
        Me.cb4110_1CH0VoltageRange.Items.AddRange(New Object() {"6"})
        Me.cb4110_1CH0VoltageRange.Location = New System.Drawing.Point(321, 40)
        Me.cb4110_1CH0VoltageRange.Name = "cb4110_1CH0VoltageRange"
        Me.cb4110_1CH0VoltageRange.Size = New System.Drawing.Size(43, 21)
        Me.cb4110_1CH0VoltageRange.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(236, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Voltage Range"
        '
        'lbl4110_1CH0CurrentLimit
        '
        Me.lbl4110_1CH0CurrentLimit.AutoSize = True
        Me.lbl4110_1CH0CurrentLimit.Location = New System.Drawing.Point(6, 70)
        Me.lbl4110_1CH0CurrentLimit.Name = "lbl4110_1CH0CurrentLimit"
        Me.lbl4110_1CH0CurrentLimit.Size = New System.Drawing.Size(65, 13)
        Me.lbl4110_1CH0CurrentLimit.TabIndex = 4
        Me.lbl4110_1CH0CurrentLimit.Text = "Current Limit"
        '
        'lbl4110_1CH0VoltageLevel
        '
        Me.lbl4110_1CH0VoltageLevel.AutoSize = True
        Me.lbl4110_1CH0VoltageLevel.Location = New System.Drawing.Point(6, 43)
        Me.lbl4110_1CH0VoltageLevel.Name = "lbl4110_1CH0VoltageLevel"
        Me.lbl4110_1CH0VoltageLevel.Size = New System.Drawing.Size(72, 13)
        Me.lbl4110_1CH0VoltageLevel.TabIndex = 2
        Me.lbl4110_1CH0VoltageLevel.Text = "Voltage Level"
        '
        'cb4110_1CH0OutputFunction
        '
        Me.cb4110_1CH0OutputFunction.FormattingEnabled = True
        Me.cb4110_1CH0OutputFunction.Items.AddRange(New Object() {"DC Voltage", "DC Current"})
        Me.cb4110_1CH0OutputFunction.Location = New System.Drawing.Point(95, 13)
        Me.cb4110_1CH0OutputFunction.Name = "cb4110_1CH0OutputFunction"
        Me.cb4110_1CH0OutputFunction.Size = New System.Drawing.Size(121, 21)
        Me.cb4110_1CH0OutputFunction.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Output Function"
        '
        'tpPXI41101Channel1
        '
        Me.tpPXI41101Channel1.Controls.Add(Me.Label12)
        Me.tpPXI41101Channel1.Controls.Add(Me.Label13)
        Me.tpPXI41101Channel1.Controls.Add(Me.cb4110_1CH1Sense)
        Me.tpPXI41101Channel1.Controls.Add(Me.Label15)
        Me.tpPXI41101Channel1.Controls.Add(Me.Label8)
        Me.tpPXI41101Channel1.Controls.Add(Me.Label9)
        Me.tpPXI41101Channel1.Controls.Add(Me.nud4110_1CH1CurrentLimit)
        Me.tpPXI41101Channel1.Controls.Add(Me.nud4110_1CH1VoltageLevel)
        Me.tpPXI41101Channel1.Controls.Add(Me.chk4110_1CH1OutputEnabled)
        Me.tpPXI41101Channel1.Controls.Add(Me.cb4110_1CH1CurrentRange)
        Me.tpPXI41101Channel1.Controls.Add(Me.Label10)
        Me.tpPXI41101Channel1.Controls.Add(Me.cb4110_1CH1VoltageRange)
        Me.tpPXI41101Channel1.Controls.Add(Me.Label11)
        Me.tpPXI41101Channel1.Controls.Add(Me.lbl4110_1CH1CurrentLimit)
        Me.tpPXI41101Channel1.Controls.Add(Me.lbl4110_1CH1VoltageLevel)
        Me.tpPXI41101Channel1.Controls.Add(Me.cb4110_1CH1OutputFunction)
        Me.tpPXI41101Channel1.Controls.Add(Me.Label14)
        Me.tpPXI41101Channel1.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI41101Channel1.Name = "tpPXI41101Channel1"
        Me.tpPXI41101Channel1.Size = New System.Drawing.Size(662, 358)
        Me.tpPXI41101Channel1.TabIndex = 2
        Me.tpPXI41101Channel1.Text = "Channel 1 (+20V)"
        Me.tpPXI41101Channel1.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(382, 67)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(33, 13)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "Amps"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(382, 40)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(30, 13)
        Me.Label13.TabIndex = 30
        Me.Label13.Text = "Volts"
        '
        'cb4110_1CH1Sense
        '
        Me.cb4110_1CH1Sense.FormattingEnabled = True
        Me.cb4110_1CH1Sense.Items.AddRange(New Object() {"Local", "Remote"})
        Me.cb4110_1CH1Sense.Location = New System.Drawing.Point(92, 91)
        Me.cb4110_1CH1Sense.Name = "cb4110_1CH1Sense"
        Me.cb4110_1CH1Sense.Size = New System.Drawing.Size(121, 21)
        Me.cb4110_1CH1Sense.TabIndex = 29
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(3, 94)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(37, 13)
        Me.Label15.TabIndex = 28
        Me.Label15.Text = "Sense"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(180, 66)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(33, 13)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Amps"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(183, 40)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(30, 13)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "Volts"
        '
        'nud4110_1CH1CurrentLimit
        '
        Me.nud4110_1CH1CurrentLimit.DecimalPlaces = 4
        Me.nud4110_1CH1CurrentLimit.Increment = New Decimal(New Integer() {1, 0, 0, 262144})
        Me.nud4110_1CH1CurrentLimit.Location = New System.Drawing.Point(92, 64)
        Me.nud4110_1CH1CurrentLimit.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nud4110_1CH1CurrentLimit.Name = "nud4110_1CH1CurrentLimit"
        Me.nud4110_1CH1CurrentLimit.Size = New System.Drawing.Size(85, 20)
        Me.nud4110_1CH1CurrentLimit.TabIndex = 25
        '
        'nud4110_1CH1VoltageLevel
        '
        Me.nud4110_1CH1VoltageLevel.DecimalPlaces = 4
        Me.nud4110_1CH1VoltageLevel.Increment = New Decimal(New Integer() {1, 0, 0, 262144})
        Me.nud4110_1CH1VoltageLevel.Location = New System.Drawing.Point(92, 38)
        Me.nud4110_1CH1VoltageLevel.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nud4110_1CH1VoltageLevel.Name = "nud4110_1CH1VoltageLevel"
        Me.nud4110_1CH1VoltageLevel.Size = New System.Drawing.Size(85, 20)
        Me.nud4110_1CH1VoltageLevel.TabIndex = 24
        '
        'chk4110_1CH1OutputEnabled
        '
        Me.chk4110_1CH1OutputEnabled.AutoSize = True
        Me.chk4110_1CH1OutputEnabled.Location = New System.Drawing.Point(236, 12)
        Me.chk4110_1CH1OutputEnabled.Name = "chk4110_1CH1OutputEnabled"
        Me.chk4110_1CH1OutputEnabled.Size = New System.Drawing.Size(100, 17)
        Me.chk4110_1CH1OutputEnabled.TabIndex = 23
        Me.chk4110_1CH1OutputEnabled.Text = "Output Enabled"
        Me.chk4110_1CH1OutputEnabled.UseVisualStyleBackColor = True
        '
        'cb4110_1CH1CurrentRange
        '
        Me.cb4110_1CH1CurrentRange.FormattingEnabled = True
        Me.cb4110_1CH1CurrentRange.Items.AddRange(New Object() {"0.020", "1"})
        Me.cb4110_1CH1CurrentRange.Location = New System.Drawing.Point(318, 65)
        Me.cb4110_1CH1CurrentRange.Name = "cb4110_1CH1CurrentRange"
        Me.cb4110_1CH1CurrentRange.Size = New System.Drawing.Size(58, 21)
        Me.cb4110_1CH1CurrentRange.TabIndex = 22
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(233, 68)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(76, 13)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "Current Range"
        '
        'cb4110_1CH1VoltageRange
        '
        Me.cb4110_1CH1VoltageRange.FormattingEnabled = True
        Me.cb4110_1CH1VoltageRange.Items.AddRange(New Object() {"20"})
        Me.cb4110_1CH1VoltageRange.Location = New System.Drawing.Point(318, 38)
        Me.cb4110_1CH1VoltageRange.Name = "cb4110_1CH1VoltageRange"
        Me.cb4110_1CH1VoltageRange.Size = New System.Drawing.Size(58, 21)
        Me.cb4110_1CH1VoltageRange.TabIndex = 20
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(233, 41)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(78, 13)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Voltage Range"
        '
        'lbl4110_1CH1CurrentLimit
        '
        Me.lbl4110_1CH1CurrentLimit.AutoSize = True
        Me.lbl4110_1CH1CurrentLimit.Location = New System.Drawing.Point(3, 68)
        Me.lbl4110_1CH1CurrentLimit.Name = "lbl4110_1CH1CurrentLimit"
        Me.lbl4110_1CH1CurrentLimit.Size = New System.Drawing.Size(65, 13)
        Me.lbl4110_1CH1CurrentLimit.TabIndex = 18
        Me.lbl4110_1CH1CurrentLimit.Text = "Current Limit"
        '
        'lbl4110_1CH1VoltageLevel
        '
        Me.lbl4110_1CH1VoltageLevel.AutoSize = True
        Me.lbl4110_1CH1VoltageLevel.Location = New System.Drawing.Point(3, 41)
        Me.lbl4110_1CH1VoltageLevel.Name = "lbl4110_1CH1VoltageLevel"
        Me.lbl4110_1CH1VoltageLevel.Size = New System.Drawing.Size(72, 13)
        Me.lbl4110_1CH1VoltageLevel.TabIndex = 17
        Me.lbl4110_1CH1VoltageLevel.Text = "Voltage Level"
        '
        'cb4110_1CH1OutputFunction
        '
        Me.cb4110_1CH1OutputFunction.FormattingEnabled = True
        Me.cb4110_1CH1OutputFunction.Items.AddRange(New Object() {"DC Voltage", "DC Current"})
        Me.cb4110_1CH1OutputFunction.Location = New System.Drawing.Point(92, 11)
        Me.cb4110_1CH1OutputFunction.Name = "cb4110_1CH1OutputFunction"
        Me.cb4110_1CH1OutputFunction.Size = New System.Drawing.Size(121, 21)
        Me.cb4110_1CH1OutputFunction.TabIndex = 16
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(3, 14)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(83, 13)
        Me.Label14.TabIndex = 15
        Me.Label14.Text = "Output Function"
        '
        'tpPXI41101Channel2
        '
        Me.tpPXI41101Channel2.Controls.Add(Me.Label21)
        Me.tpPXI41101Channel2.Controls.Add(Me.Label22)
        Me.tpPXI41101Channel2.Controls.Add(Me.cb4110_1CH2Sense)
        Me.tpPXI41101Channel2.Controls.Add(Me.Label16)
        Me.tpPXI41101Channel2.Controls.Add(Me.Label17)
        Me.tpPXI41101Channel2.Controls.Add(Me.Label18)
        Me.tpPXI41101Channel2.Controls.Add(Me.nud4110_1CH2CurrentLimit)
        Me.tpPXI41101Channel2.Controls.Add(Me.nud4110_1CH2VoltageLevel)
        Me.tpPXI41101Channel2.Controls.Add(Me.chk4110_1CH2OutputEnabled)
        Me.tpPXI41101Channel2.Controls.Add(Me.cb4110_1CH2CurrentRange)
        Me.tpPXI41101Channel2.Controls.Add(Me.Label19)
        Me.tpPXI41101Channel2.Controls.Add(Me.cb4110_1CH2VoltageRange)
        Me.tpPXI41101Channel2.Controls.Add(Me.Label20)
        Me.tpPXI41101Channel2.Controls.Add(Me.lbl4110_1CH2CurrentLimit)
        Me.tpPXI41101Channel2.Controls.Add(Me.lbl4110_1CH2VoltageLevel)
        Me.tpPXI41101Channel2.Controls.Add(Me.cb4110_1CH2OutputFunction)
        Me.tpPXI41101Channel2.Controls.Add(Me.Label23)
        Me.tpPXI41101Channel2.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI41101Channel2.Name = "tpPXI41101Channel2"
        Me.tpPXI41101Channel2.Size = New System.Drawing.Size(662, 358)
        Me.tpPXI41101Channel2.TabIndex = 3
        Me.tpPXI41101Channel2.Text = "Channel 2 (-20V)"
        Me.tpPXI41101Channel2.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(381, 69)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(33, 13)
        Me.Label21.TabIndex = 46
        Me.Label21.Text = "Amps"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(381, 42)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(30, 13)
        Me.Label22.TabIndex = 45
        Me.Label22.Text = "Volts"
        '
        'cb4110_1CH2Sense
        '
        Me.cb4110_1CH2Sense.FormattingEnabled = True
        Me.cb4110_1CH2Sense.Items.AddRange(New Object() {"Local", "Remote"})
        Me.cb4110_1CH2Sense.Location = New System.Drawing.Point(92, 92)
        Me.cb4110_1CH2Sense.Name = "cb4110_1CH2Sense"
        Me.cb4110_1CH2Sense.Size = New System.Drawing.Size(121, 21)
        Me.cb4110_1CH2Sense.TabIndex = 44
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(3, 95)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(37, 13)
        Me.Label16.TabIndex = 43
        Me.Label16.Text = "Sense"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(180, 67)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(33, 13)
        Me.Label17.TabIndex = 42
        Me.Label17.Text = "Amps"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(183, 42)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(30, 13)
        Me.Label18.TabIndex = 41
        Me.Label18.Text = "Volts"
        '
        'nud4110_1CH2CurrentLimit
        '
        Me.nud4110_1CH2CurrentLimit.Location = New System.Drawing.Point(92, 65)
        Me.nud4110_1CH2CurrentLimit.Name = "nud4110_1CH2CurrentLimit"
        Me.nud4110_1CH2CurrentLimit.Size = New System.Drawing.Size(85, 20)
        Me.nud4110_1CH2CurrentLimit.TabIndex = 40
        '
        'nud4110_1CH2VoltageLevel
        '
        Me.nud4110_1CH2VoltageLevel.Location = New System.Drawing.Point(92, 39)
        Me.nud4110_1CH2VoltageLevel.Name = "nud4110_1CH2VoltageLevel"
        Me.nud4110_1CH2VoltageLevel.Size = New System.Drawing.Size(85, 20)
        Me.nud4110_1CH2VoltageLevel.TabIndex = 39
        '
        'chk4110_1CH2OutputEnabled
        '
        Me.chk4110_1CH2OutputEnabled.AutoSize = True
        Me.chk4110_1CH2OutputEnabled.Location = New System.Drawing.Point(236, 13)
        Me.chk4110_1CH2OutputEnabled.Name = "chk4110_1CH2OutputEnabled"
        Me.chk4110_1CH2OutputEnabled.Size = New System.Drawing.Size(100, 17)
        Me.chk4110_1CH2OutputEnabled.TabIndex = 38
        Me.chk4110_1CH2OutputEnabled.Text = "Output Enabled"
        Me.chk4110_1CH2OutputEnabled.UseVisualStyleBackColor = True
        '
        'cb4110_1CH2CurrentRange
        '
        Me.cb4110_1CH2CurrentRange.FormattingEnabled = True
        Me.cb4110_1CH2CurrentRange.Items.AddRange(New Object() {"0.020", "1"})
        Me.cb4110_1CH2CurrentRange.Location = New System.Drawing.Point(318, 66)
        Me.cb4110_1CH2CurrentRange.Name = "cb4110_1CH2CurrentRange"
        Me.cb4110_1CH2CurrentRange.Size = New System.Drawing.Size(57, 21)
        Me.cb4110_1CH2CurrentRange.TabIndex = 37
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(233, 69)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(76, 13)
        Me.Label19.TabIndex = 36
        Me.Label19.Text = "Current Range"
        '
        'cb4110_1CH2VoltageRange
        '
        Me.cb4110_1CH2VoltageRange.FormattingEnabled = True
        Me.cb4110_1CH2VoltageRange.Items.AddRange(New Object() {"20"})
        Me.cb4110_1CH2VoltageRange.Location = New System.Drawing.Point(318, 39)
        Me.cb4110_1CH2VoltageRange.Name = "cb4110_1CH2VoltageRange"
        Me.cb4110_1CH2VoltageRange.Size = New System.Drawing.Size(57, 21)
        Me.cb4110_1CH2VoltageRange.TabIndex = 35
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(233, 42)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(78, 13)
        Me.Label20.TabIndex = 34
        Me.Label20.Text = "Voltage Range"
        '
        'lbl4110_1CH2CurrentLimit
        '
        Me.lbl4110_1CH2CurrentLimit.AutoSize = True
        Me.lbl4110_1CH2CurrentLimit.Location = New System.Drawing.Point(3, 67)
        Me.lbl4110_1CH2CurrentLimit.Name = "lbl4110_1CH2CurrentLimit"
        Me.lbl4110_1CH2CurrentLimit.Size = New System.Drawing.Size(65, 13)
        Me.lbl4110_1CH2CurrentLimit.TabIndex = 33
        Me.lbl4110_1CH2CurrentLimit.Text = "Current Limit"
        '
        'lbl4110_1CH2VoltageLevel
        '
        Me.lbl4110_1CH2VoltageLevel.AutoSize = True
        Me.lbl4110_1CH2VoltageLevel.Location = New System.Drawing.Point(4, 42)
        Me.lbl4110_1CH2VoltageLevel.Name = "lbl4110_1CH2VoltageLevel"
        Me.lbl4110_1CH2VoltageLevel.Size = New System.Drawing.Size(72, 13)
        Me.lbl4110_1CH2VoltageLevel.TabIndex = 32
        Me.lbl4110_1CH2VoltageLevel.Text = "Voltage Level"
        '
        'cb4110_1CH2OutputFunction
        '
        Me.cb4110_1CH2OutputFunction.FormattingEnabled = True
        Me.cb4110_1CH2OutputFunction.Items.AddRange(New Object() {"DC Voltage", "DC Current"})
        Me.cb4110_1CH2OutputFunction.Location = New System.Drawing.Point(92, 12)
        Me.cb4110_1CH2OutputFunction.Name = "cb4110_1CH2OutputFunction"
        Me.cb4110_1CH2OutputFunction.Size = New System.Drawing.Size(121, 21)
        Me.cb4110_1CH2OutputFunction.TabIndex = 31
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(3, 15)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(83, 13)
        Me.Label23.TabIndex = 30
        Me.Label23.Text = "Output Function"
        '
        'tpPXI41102
        '
        Me.tpPXI41102.Controls.Add(Me.tc4110_2)
        Me.tpPXI41102.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI41102.Name = "tpPXI41102"
        Me.tpPXI41102.Size = New System.Drawing.Size(676, 390)
        Me.tpPXI41102.TabIndex = 3
        Me.tpPXI41102.Text = "PXI-4110 (2)"
        Me.tpPXI41102.UseVisualStyleBackColor = True
        '
        'tc4110_2
        '
        Me.tc4110_2.Controls.Add(Me.tpPXI41102Main)
        Me.tc4110_2.Controls.Add(Me.tpPXI41102Channel0)
        Me.tc4110_2.Controls.Add(Me.tpPXI41102Channel1)
        Me.tc4110_2.Controls.Add(Me.tpPXI41102Channel2)
        Me.tc4110_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tc4110_2.Location = New System.Drawing.Point(0, 0)
        Me.tc4110_2.Name = "tc4110_2"
        Me.tc4110_2.SelectedIndex = 0
        Me.tc4110_2.Size = New System.Drawing.Size(676, 390)
        Me.tc4110_2.TabIndex = 1
        '
        'tpPXI41102Main
        '
        Me.tpPXI41102Main.Controls.Add(Me.txt4110_2PostDelay)
        Me.tpPXI41102Main.Controls.Add(Me.Label28)
        Me.tpPXI41102Main.Controls.Add(Me.btn4110_2Activate)
        Me.tpPXI41102Main.Controls.Add(Me.btn4110_2FrontPanel)
        Me.tpPXI41102Main.Controls.Add(Me.btn4110_2DeActivate)
        Me.tpPXI41102Main.Controls.Add(Me.btn4110_2Configuration)
        Me.tpPXI41102Main.Controls.Add(Me.btn4110_2Help)
        Me.tpPXI41102Main.Controls.Add(Me.btn4110_2Manual)
        Me.tpPXI41102Main.Controls.Add(Me.btn4110_2Website)
        Me.tpPXI41102Main.Controls.Add(Me.txt4110_2ConnectionString)
        Me.tpPXI41102Main.Controls.Add(Me.Label58)
        Me.tpPXI41102Main.Controls.Add(Me.chk4110_2Enabled)
        Me.tpPXI41102Main.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI41102Main.Name = "tpPXI41102Main"
        Me.tpPXI41102Main.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPXI41102Main.Size = New System.Drawing.Size(668, 364)
        Me.tpPXI41102Main.TabIndex = 0
        Me.tpPXI41102Main.Text = "Main"
        Me.tpPXI41102Main.UseVisualStyleBackColor = True
        '
        'txt4110_2PostDelay
        '
        Me.txt4110_2PostDelay.Location = New System.Drawing.Point(96, 50)
        Me.txt4110_2PostDelay.Name = "txt4110_2PostDelay"
        Me.txt4110_2PostDelay.Size = New System.Drawing.Size(51, 20)
        Me.txt4110_2PostDelay.TabIndex = 13
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(29, 54)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(61, 13)
        Me.Label28.TabIndex = 12
        Me.Label28.Text = "Post Delay:"
        '
        'btn4110_2Activate
        '
        Me.btn4110_2Activate.Location = New System.Drawing.Point(51, 332)
        Me.btn4110_2Activate.Name = "btn4110_2Activate"
        Me.btn4110_2Activate.Size = New System.Drawing.Size(86, 23)
        Me.btn4110_2Activate.TabIndex = 9
        Me.btn4110_2Activate.Text = "Activate"
        Me.btn4110_2Activate.UseVisualStyleBackColor = True
        '
        'btn4110_2FrontPanel
        '
        Me.btn4110_2FrontPanel.Location = New System.Drawing.Point(235, 332)
        Me.btn4110_2FrontPanel.Name = "btn4110_2FrontPanel"
        Me.btn4110_2FrontPanel.Size = New System.Drawing.Size(86, 23)
        Me.btn4110_2FrontPanel.TabIndex = 8
        Me.btn4110_2FrontPanel.Text = "Front Panel"
        Me.btn4110_2FrontPanel.UseVisualStyleBackColor = True
        '
        'btn4110_2DeActivate
        '
        Me.btn4110_2DeActivate.Location = New System.Drawing.Point(143, 332)
        Me.btn4110_2DeActivate.Name = "btn4110_2DeActivate"
        Me.btn4110_2DeActivate.Size = New System.Drawing.Size(86, 23)
        Me.btn4110_2DeActivate.TabIndex = 7
        Me.btn4110_2DeActivate.Text = "Deactivate"
        Me.btn4110_2DeActivate.UseVisualStyleBackColor = True
        '
        'btn4110_2Configuration
        '
        Me.btn4110_2Configuration.Enabled = False
        Me.btn4110_2Configuration.Location = New System.Drawing.Point(327, 332)
        Me.btn4110_2Configuration.Name = "btn4110_2Configuration"
        Me.btn4110_2Configuration.Size = New System.Drawing.Size(86, 23)
        Me.btn4110_2Configuration.TabIndex = 6
        Me.btn4110_2Configuration.Text = "Configuration"
        Me.btn4110_2Configuration.UseVisualStyleBackColor = True
        '
        'btn4110_2Help
        '
        Me.btn4110_2Help.Enabled = False
        Me.btn4110_2Help.Location = New System.Drawing.Point(581, 332)
        Me.btn4110_2Help.Name = "btn4110_2Help"
        Me.btn4110_2Help.Size = New System.Drawing.Size(75, 23)
        Me.btn4110_2Help.TabIndex = 5
        Me.btn4110_2Help.Text = "Help"
        Me.btn4110_2Help.UseVisualStyleBackColor = True
        '
        'btn4110_2Manual
        '
        Me.btn4110_2Manual.Location = New System.Drawing.Point(500, 332)
        Me.btn4110_2Manual.Name = "btn4110_2Manual"
        Me.btn4110_2Manual.Size = New System.Drawing.Size(75, 23)
        Me.btn4110_2Manual.TabIndex = 4
        Me.btn4110_2Manual.Text = "Manual"
        Me.btn4110_2Manual.UseVisualStyleBackColor = True
        '
        'btn4110_2Website
        '
        Me.btn4110_2Website.Location = New System.Drawing.Point(419, 332)
        Me.btn4110_2Website.Name = "btn4110_2Website"
        Me.btn4110_2Website.Size = New System.Drawing.Size(75, 23)
        Me.btn4110_2Website.TabIndex = 3
        Me.btn4110_2Website.Text = "Website"
        Me.btn4110_2Website.UseVisualStyleBackColor = True
        '
        'txt4110_2ConnectionString
        '
        Me.txt4110_2ConnectionString.Location = New System.Drawing.Point(96, 24)
        Me.txt4110_2ConnectionString.Name = "txt4110_2ConnectionString"
        Me.txt4110_2ConnectionString.Size = New System.Drawing.Size(560, 20)
        Me.txt4110_2ConnectionString.TabIndex = 2
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(-1, 27)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(91, 13)
        Me.Label58.TabIndex = 1
        Me.Label58.Text = "Connection String"
        '
        'chk4110_2Enabled
        '
        Me.chk4110_2Enabled.AutoSize = True
        Me.chk4110_2Enabled.Location = New System.Drawing.Point(7, 7)
        Me.chk4110_2Enabled.Name = "chk4110_2Enabled"
        Me.chk4110_2Enabled.Size = New System.Drawing.Size(59, 17)
        Me.chk4110_2Enabled.TabIndex = 0
        Me.chk4110_2Enabled.Text = "Enable"
        Me.chk4110_2Enabled.UseVisualStyleBackColor = True
        '
        'tpPXI41102Channel0
        '
        Me.tpPXI41102Channel0.Controls.Add(Me.Label83)
        Me.tpPXI41102Channel0.Controls.Add(Me.Label84)
        Me.tpPXI41102Channel0.Controls.Add(Me.Label59)
        Me.tpPXI41102Channel0.Controls.Add(Me.Label60)
        Me.tpPXI41102Channel0.Controls.Add(Me.nud4110_2CH0CurrentLimit)
        Me.tpPXI41102Channel0.Controls.Add(Me.nud4110_2CH0VoltageLevel)
        Me.tpPXI41102Channel0.Controls.Add(Me.chk4110_2CH0OutputEnabled)
        Me.tpPXI41102Channel0.Controls.Add(Me.cb4110_2CH0CurrentRange)
        Me.tpPXI41102Channel0.Controls.Add(Me.Label61)
        Me.tpPXI41102Channel0.Controls.Add(Me.cb4110_2CH0VoltageRange)
        Me.tpPXI41102Channel0.Controls.Add(Me.Label62)
        Me.tpPXI41102Channel0.Controls.Add(Me.lbl4110_2CH0CurrentLimit)
        Me.tpPXI41102Channel0.Controls.Add(Me.lbl4110_2CH0VoltageLevel)
        Me.tpPXI41102Channel0.Controls.Add(Me.cb4110_2CH0OutputFunction)
        Me.tpPXI41102Channel0.Controls.Add(Me.Label65)
        Me.tpPXI41102Channel0.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI41102Channel0.Name = "tpPXI41102Channel0"
        Me.tpPXI41102Channel0.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPXI41102Channel0.Size = New System.Drawing.Size(668, 364)
        Me.tpPXI41102Channel0.TabIndex = 1
        Me.tpPXI41102Channel0.Text = "Channel 0 (+6V)"
        Me.tpPXI41102Channel0.UseVisualStyleBackColor = True
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Location = New System.Drawing.Point(373, 70)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(33, 13)
        Me.Label83.TabIndex = 18
        Me.Label83.Text = "Amps"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Location = New System.Drawing.Point(373, 43)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(30, 13)
        Me.Label84.TabIndex = 17
        Me.Label84.Text = "Volts"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(183, 68)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(33, 13)
        Me.Label59.TabIndex = 14
        Me.Label59.Text = "Amps"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(186, 42)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(30, 13)
        Me.Label60.TabIndex = 13
        Me.Label60.Text = "Volts"
        '
        'nud4110_2CH0CurrentLimit
        '
        Me.nud4110_2CH0CurrentLimit.Location = New System.Drawing.Point(95, 66)
        Me.nud4110_2CH0CurrentLimit.Name = "nud4110_2CH0CurrentLimit"
        Me.nud4110_2CH0CurrentLimit.Size = New System.Drawing.Size(82, 20)
        Me.nud4110_2CH0CurrentLimit.TabIndex = 12
        '
        'nud4110_2CH0VoltageLevel
        '
        Me.nud4110_2CH0VoltageLevel.Location = New System.Drawing.Point(95, 40)
        Me.nud4110_2CH0VoltageLevel.Name = "nud4110_2CH0VoltageLevel"
        Me.nud4110_2CH0VoltageLevel.Size = New System.Drawing.Size(82, 20)
        Me.nud4110_2CH0VoltageLevel.TabIndex = 11
        '
        'chk4110_2CH0OutputEnabled
        '
        Me.chk4110_2CH0OutputEnabled.AutoSize = True
        Me.chk4110_2CH0OutputEnabled.Location = New System.Drawing.Point(239, 14)
        Me.chk4110_2CH0OutputEnabled.Name = "chk4110_2CH0OutputEnabled"
        Me.chk4110_2CH0OutputEnabled.Size = New System.Drawing.Size(100, 17)
        Me.chk4110_2CH0OutputEnabled.TabIndex = 10
        Me.chk4110_2CH0OutputEnabled.Text = "Output Enabled"
        Me.chk4110_2CH0OutputEnabled.UseVisualStyleBackColor = True
        '
        'cb4110_2CH0CurrentRange
        '
        Me.cb4110_2CH0CurrentRange.FormattingEnabled = True
        Me.cb4110_2CH0CurrentRange.Items.AddRange(New Object() {"1"})
        Me.cb4110_2CH0CurrentRange.Location = New System.Drawing.Point(321, 67)
        Me.cb4110_2CH0CurrentRange.Name = "cb4110_2CH0CurrentRange"
        Me.cb4110_2CH0CurrentRange.Size = New System.Drawing.Size(46, 21)
        Me.cb4110_2CH0CurrentRange.TabIndex = 9
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(236, 70)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(76, 13)
        Me.Label61.TabIndex = 8
        Me.Label61.Text = "Current Range"
        '
        'cb4110_2CH0VoltageRange
        '
        Me.cb4110_2CH0VoltageRange.FormattingEnabled = True
        Me.cb4110_2CH0VoltageRange.Items.AddRange(New Object() {"6"})
        Me.cb4110_2CH0VoltageRange.Location = New System.Drawing.Point(321, 40)
        Me.cb4110_2CH0VoltageRange.Name = "cb4110_2CH0VoltageRange"
        Me.cb4110_2CH0VoltageRange.Size = New System.Drawing.Size(46, 21)
        Me.cb4110_2CH0VoltageRange.TabIndex = 7
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(236, 43)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(78, 13)
        Me.Label62.TabIndex = 6
        Me.Label62.Text = "Voltage Range"
        '
        'lbl4110_2CH0CurrentLimit
        '
        Me.lbl4110_2CH0CurrentLimit.AutoSize = True
        Me.lbl4110_2CH0CurrentLimit.Location = New System.Drawing.Point(6, 70)
        Me.lbl4110_2CH0CurrentLimit.Name = "lbl4110_2CH0CurrentLimit"
        Me.lbl4110_2CH0CurrentLimit.Size = New System.Drawing.Size(65, 13)
        Me.lbl4110_2CH0CurrentLimit.TabIndex = 4
        Me.lbl4110_2CH0CurrentLimit.Text = "Current Limit"
        '
        'lbl4110_2CH0VoltageLevel
        '
        Me.lbl4110_2CH0VoltageLevel.AutoSize = True
        Me.lbl4110_2CH0VoltageLevel.Location = New System.Drawing.Point(6, 43)
        Me.lbl4110_2CH0VoltageLevel.Name = "lbl4110_2CH0VoltageLevel"
        Me.lbl4110_2CH0VoltageLevel.Size = New System.Drawing.Size(72, 13)
        Me.lbl4110_2CH0VoltageLevel.TabIndex = 2
        Me.lbl4110_2CH0VoltageLevel.Text = "Voltage Level"
        '
        'cb4110_2CH0OutputFunction
        '
        Me.cb4110_2CH0OutputFunction.FormattingEnabled = True
        Me.cb4110_2CH0OutputFunction.Items.AddRange(New Object() {"DC Voltage", "DC Current"})
        Me.cb4110_2CH0OutputFunction.Location = New System.Drawing.Point(95, 13)
        Me.cb4110_2CH0OutputFunction.Name = "cb4110_2CH0OutputFunction"
        Me.cb4110_2CH0OutputFunction.Size = New System.Drawing.Size(121, 21)
        Me.cb4110_2CH0OutputFunction.TabIndex = 1
        Me.cb4110_2CH0OutputFunction.Text = "DC Voltage"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(6, 16)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(83, 13)
        Me.Label65.TabIndex = 0
        Me.Label65.Text = "Output Function"
        '
        'tpPXI41102Channel1
        '
        Me.tpPXI41102Channel1.Controls.Add(Me.Label85)
        Me.tpPXI41102Channel1.Controls.Add(Me.Label86)
        Me.tpPXI41102Channel1.Controls.Add(Me.cb4110_2CH1Sense)
        Me.tpPXI41102Channel1.Controls.Add(Me.Label66)
        Me.tpPXI41102Channel1.Controls.Add(Me.Label67)
        Me.tpPXI41102Channel1.Controls.Add(Me.Label68)
        Me.tpPXI41102Channel1.Controls.Add(Me.nud4110_2CH1CurrentLimit)
        Me.tpPXI41102Channel1.Controls.Add(Me.nud4110_2CH1VoltageLevel)
        Me.tpPXI41102Channel1.Controls.Add(Me.chk4110_2CH1OutputEnabled)
        Me.tpPXI41102Channel1.Controls.Add(Me.cb4110_2CH1CurrentRange)
        Me.tpPXI41102Channel1.Controls.Add(Me.Label69)
        Me.tpPXI41102Channel1.Controls.Add(Me.cb4110_2CH1VoltageRange)
        Me.tpPXI41102Channel1.Controls.Add(Me.Label70)
        Me.tpPXI41102Channel1.Controls.Add(Me.lbl4110_2CH1CurrentLimit)
        Me.tpPXI41102Channel1.Controls.Add(Me.lbl4110_2CH1VoltageLevel)
        Me.tpPXI41102Channel1.Controls.Add(Me.cb4110_2CH1OutputFunction)
        Me.tpPXI41102Channel1.Controls.Add(Me.Label73)
        Me.tpPXI41102Channel1.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI41102Channel1.Name = "tpPXI41102Channel1"
        Me.tpPXI41102Channel1.Size = New System.Drawing.Size(668, 364)
        Me.tpPXI41102Channel1.TabIndex = 2
        Me.tpPXI41102Channel1.Text = "Channel 1 (+20V)"
        Me.tpPXI41102Channel1.UseVisualStyleBackColor = True
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.Location = New System.Drawing.Point(387, 66)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(33, 13)
        Me.Label85.TabIndex = 31
        Me.Label85.Text = "Amps"
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.Location = New System.Drawing.Point(387, 41)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(30, 13)
        Me.Label86.TabIndex = 30
        Me.Label86.Text = "Volts"
        '
        'cb4110_2CH1Sense
        '
        Me.cb4110_2CH1Sense.FormattingEnabled = True
        Me.cb4110_2CH1Sense.Items.AddRange(New Object() {"Local", "Remote"})
        Me.cb4110_2CH1Sense.Location = New System.Drawing.Point(92, 91)
        Me.cb4110_2CH1Sense.Name = "cb4110_2CH1Sense"
        Me.cb4110_2CH1Sense.Size = New System.Drawing.Size(121, 21)
        Me.cb4110_2CH1Sense.TabIndex = 29
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(3, 94)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(37, 13)
        Me.Label66.TabIndex = 28
        Me.Label66.Text = "Sense"
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(180, 66)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(33, 13)
        Me.Label67.TabIndex = 27
        Me.Label67.Text = "Amps"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(183, 41)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(30, 13)
        Me.Label68.TabIndex = 26
        Me.Label68.Text = "Volts"
        '
        'nud4110_2CH1CurrentLimit
        '
        Me.nud4110_2CH1CurrentLimit.Location = New System.Drawing.Point(92, 64)
        Me.nud4110_2CH1CurrentLimit.Name = "nud4110_2CH1CurrentLimit"
        Me.nud4110_2CH1CurrentLimit.Size = New System.Drawing.Size(85, 20)
        Me.nud4110_2CH1CurrentLimit.TabIndex = 25
        '
        'nud4110_2CH1VoltageLevel
        '
        Me.nud4110_2CH1VoltageLevel.Location = New System.Drawing.Point(92, 38)
        Me.nud4110_2CH1VoltageLevel.Name = "nud4110_2CH1VoltageLevel"
        Me.nud4110_2CH1VoltageLevel.Size = New System.Drawing.Size(85, 20)
        Me.nud4110_2CH1VoltageLevel.TabIndex = 24
        '
        'chk4110_2CH1OutputEnabled
        '
        Me.chk4110_2CH1OutputEnabled.AutoSize = True
        Me.chk4110_2CH1OutputEnabled.Location = New System.Drawing.Point(236, 12)
        Me.chk4110_2CH1OutputEnabled.Name = "chk4110_2CH1OutputEnabled"
        Me.chk4110_2CH1OutputEnabled.Size = New System.Drawing.Size(100, 17)
        Me.chk4110_2CH1OutputEnabled.TabIndex = 23
        Me.chk4110_2CH1OutputEnabled.Text = "Output Enabled"
        Me.chk4110_2CH1OutputEnabled.UseVisualStyleBackColor = True
        '
        'cb4110_2CH1CurrentRange
        '
        Me.cb4110_2CH1CurrentRange.FormattingEnabled = True
        Me.cb4110_2CH1CurrentRange.Items.AddRange(New Object() {"0.020", "1"})
        Me.cb4110_2CH1CurrentRange.Location = New System.Drawing.Point(318, 65)
        Me.cb4110_2CH1CurrentRange.Name = "cb4110_2CH1CurrentRange"
        Me.cb4110_2CH1CurrentRange.Size = New System.Drawing.Size(63, 21)
        Me.cb4110_2CH1CurrentRange.TabIndex = 22
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(233, 68)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(76, 13)
        Me.Label69.TabIndex = 21
        Me.Label69.Text = "Current Range"
        '
        'cb4110_2CH1VoltageRange
        '
        Me.cb4110_2CH1VoltageRange.FormattingEnabled = True
        Me.cb4110_2CH1VoltageRange.Items.AddRange(New Object() {"20"})
        Me.cb4110_2CH1VoltageRange.Location = New System.Drawing.Point(318, 38)
        Me.cb4110_2CH1VoltageRange.Name = "cb4110_2CH1VoltageRange"
        Me.cb4110_2CH1VoltageRange.Size = New System.Drawing.Size(63, 21)
        Me.cb4110_2CH1VoltageRange.TabIndex = 20
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(233, 41)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(78, 13)
        Me.Label70.TabIndex = 19
        Me.Label70.Text = "Voltage Range"
        '
        'lbl4110_2CH1CurrentLimit
        '
        Me.lbl4110_2CH1CurrentLimit.AutoSize = True
        Me.lbl4110_2CH1CurrentLimit.Location = New System.Drawing.Point(3, 68)
        Me.lbl4110_2CH1CurrentLimit.Name = "lbl4110_2CH1CurrentLimit"
        Me.lbl4110_2CH1CurrentLimit.Size = New System.Drawing.Size(65, 13)
        Me.lbl4110_2CH1CurrentLimit.TabIndex = 18
        Me.lbl4110_2CH1CurrentLimit.Text = "Current Limit"
        '
        'lbl4110_2CH1VoltageLevel
        '
        Me.lbl4110_2CH1VoltageLevel.AutoSize = True
        Me.lbl4110_2CH1VoltageLevel.Location = New System.Drawing.Point(3, 41)
        Me.lbl4110_2CH1VoltageLevel.Name = "lbl4110_2CH1VoltageLevel"
        Me.lbl4110_2CH1VoltageLevel.Size = New System.Drawing.Size(72, 13)
        Me.lbl4110_2CH1VoltageLevel.TabIndex = 17
        Me.lbl4110_2CH1VoltageLevel.Text = "Voltage Level"
        '
        'cb4110_2CH1OutputFunction
        '
        Me.cb4110_2CH1OutputFunction.FormattingEnabled = True
        Me.cb4110_2CH1OutputFunction.Items.AddRange(New Object() {"DC Voltage", "DC Current"})
        Me.cb4110_2CH1OutputFunction.Location = New System.Drawing.Point(92, 11)
        Me.cb4110_2CH1OutputFunction.Name = "cb4110_2CH1OutputFunction"
        Me.cb4110_2CH1OutputFunction.Size = New System.Drawing.Size(121, 21)
        Me.cb4110_2CH1OutputFunction.TabIndex = 16
        Me.cb4110_2CH1OutputFunction.Text = "DC Voltage"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(3, 14)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(83, 13)
        Me.Label73.TabIndex = 15
        Me.Label73.Text = "Output Function"
        '
        'tpPXI41102Channel2
        '
        Me.tpPXI41102Channel2.Controls.Add(Me.Label87)
        Me.tpPXI41102Channel2.Controls.Add(Me.Label88)
        Me.tpPXI41102Channel2.Controls.Add(Me.cb4110_2CH2Sense)
        Me.tpPXI41102Channel2.Controls.Add(Me.Label74)
        Me.tpPXI41102Channel2.Controls.Add(Me.Label75)
        Me.tpPXI41102Channel2.Controls.Add(Me.Label76)
        Me.tpPXI41102Channel2.Controls.Add(Me.nud4110_2CH2CurrentLimit)
        Me.tpPXI41102Channel2.Controls.Add(Me.nud4110_2CH2VoltageLevel)
        Me.tpPXI41102Channel2.Controls.Add(Me.chk4110_2CH2OutputEnabled)
        Me.tpPXI41102Channel2.Controls.Add(Me.cb4110_2CH2CurrentRange)
        Me.tpPXI41102Channel2.Controls.Add(Me.Label77)
        Me.tpPXI41102Channel2.Controls.Add(Me.cb4110_2CH2VoltageRange)
        Me.tpPXI41102Channel2.Controls.Add(Me.Label78)
        Me.tpPXI41102Channel2.Controls.Add(Me.lbl4110_2CH2CurrentLimit)
        Me.tpPXI41102Channel2.Controls.Add(Me.lbl4110_2CH2VoltageLevel)
        Me.tpPXI41102Channel2.Controls.Add(Me.cb4110_2CH2OutputFunction)
        Me.tpPXI41102Channel2.Controls.Add(Me.Label81)
        Me.tpPXI41102Channel2.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI41102Channel2.Name = "tpPXI41102Channel2"
        Me.tpPXI41102Channel2.Size = New System.Drawing.Size(668, 364)
        Me.tpPXI41102Channel2.TabIndex = 3
        Me.tpPXI41102Channel2.Text = "Channel 2 (-20V)"
        Me.tpPXI41102Channel2.UseVisualStyleBackColor = True
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Location = New System.Drawing.Point(386, 68)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(33, 13)
        Me.Label87.TabIndex = 46
        Me.Label87.Text = "Amps"
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.Location = New System.Drawing.Point(386, 41)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(30, 13)
        Me.Label88.TabIndex = 45
        Me.Label88.Text = "Volts"
        '
        'cb4110_2CH2Sense
        '
        Me.cb4110_2CH2Sense.FormattingEnabled = True
        Me.cb4110_2CH2Sense.Items.AddRange(New Object() {"Local", "Remote"})
        Me.cb4110_2CH2Sense.Location = New System.Drawing.Point(92, 92)
        Me.cb4110_2CH2Sense.Name = "cb4110_2CH2Sense"
        Me.cb4110_2CH2Sense.Size = New System.Drawing.Size(121, 21)
        Me.cb4110_2CH2Sense.TabIndex = 44
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(3, 95)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(37, 13)
        Me.Label74.TabIndex = 43
        Me.Label74.Text = "Sense"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(180, 67)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(33, 13)
        Me.Label75.TabIndex = 42
        Me.Label75.Text = "Amps"
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(183, 41)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(30, 13)
        Me.Label76.TabIndex = 41
        Me.Label76.Text = "Volts"
        '
        'nud4110_2CH2CurrentLimit
        '
        Me.nud4110_2CH2CurrentLimit.Location = New System.Drawing.Point(92, 65)
        Me.nud4110_2CH2CurrentLimit.Name = "nud4110_2CH2CurrentLimit"
        Me.nud4110_2CH2CurrentLimit.Size = New System.Drawing.Size(85, 20)
        Me.nud4110_2CH2CurrentLimit.TabIndex = 40
        '
        'nud4110_2CH2VoltageLevel
        '
        Me.nud4110_2CH2VoltageLevel.Location = New System.Drawing.Point(92, 39)
        Me.nud4110_2CH2VoltageLevel.Name = "nud4110_2CH2VoltageLevel"
        Me.nud4110_2CH2VoltageLevel.Size = New System.Drawing.Size(85, 20)
        Me.nud4110_2CH2VoltageLevel.TabIndex = 39
        '
        'chk4110_2CH2OutputEnabled
        '
        Me.chk4110_2CH2OutputEnabled.AutoSize = True
        Me.chk4110_2CH2OutputEnabled.Location = New System.Drawing.Point(236, 13)
        Me.chk4110_2CH2OutputEnabled.Name = "chk4110_2CH2OutputEnabled"
        Me.chk4110_2CH2OutputEnabled.Size = New System.Drawing.Size(100, 17)
        Me.chk4110_2CH2OutputEnabled.TabIndex = 38
        Me.chk4110_2CH2OutputEnabled.Text = "Output Enabled"
        Me.chk4110_2CH2OutputEnabled.UseVisualStyleBackColor = True
        '
        'cb4110_2CH2CurrentRange
        '
        Me.cb4110_2CH2CurrentRange.FormattingEnabled = True
        Me.cb4110_2CH2CurrentRange.Items.AddRange(New Object() {"0.020", "1"})
        Me.cb4110_2CH2CurrentRange.Location = New System.Drawing.Point(318, 66)
        Me.cb4110_2CH2CurrentRange.Name = "cb4110_2CH2CurrentRange"
        Me.cb4110_2CH2CurrentRange.Size = New System.Drawing.Size(62, 21)
        Me.cb4110_2CH2CurrentRange.TabIndex = 37
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(233, 69)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(76, 13)
        Me.Label77.TabIndex = 36
        Me.Label77.Text = "Current Range"
        '
        'cb4110_2CH2VoltageRange
        '
        Me.cb4110_2CH2VoltageRange.FormattingEnabled = True
        Me.cb4110_2CH2VoltageRange.Items.AddRange(New Object() {"20"})
        Me.cb4110_2CH2VoltageRange.Location = New System.Drawing.Point(318, 39)
        Me.cb4110_2CH2VoltageRange.Name = "cb4110_2CH2VoltageRange"
        Me.cb4110_2CH2VoltageRange.Size = New System.Drawing.Size(62, 21)
        Me.cb4110_2CH2VoltageRange.TabIndex = 35
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(233, 42)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(78, 13)
        Me.Label78.TabIndex = 34
        Me.Label78.Text = "Voltage Range"
        '
        'lbl4110_2CH2CurrentLimit
        '
        Me.lbl4110_2CH2CurrentLimit.AutoSize = True
        Me.lbl4110_2CH2CurrentLimit.Location = New System.Drawing.Point(3, 69)
        Me.lbl4110_2CH2CurrentLimit.Name = "lbl4110_2CH2CurrentLimit"
        Me.lbl4110_2CH2CurrentLimit.Size = New System.Drawing.Size(65, 13)
        Me.lbl4110_2CH2CurrentLimit.TabIndex = 33
        Me.lbl4110_2CH2CurrentLimit.Text = "Current Limit"
        '
        'lbl4110_2CH2VoltageLevel
        '
        Me.lbl4110_2CH2VoltageLevel.AutoSize = True
        Me.lbl4110_2CH2VoltageLevel.Location = New System.Drawing.Point(3, 42)
        Me.lbl4110_2CH2VoltageLevel.Name = "lbl4110_2CH2VoltageLevel"
        Me.lbl4110_2CH2VoltageLevel.Size = New System.Drawing.Size(72, 13)
        Me.lbl4110_2CH2VoltageLevel.TabIndex = 32
        Me.lbl4110_2CH2VoltageLevel.Text = "Voltage Level"
        '
        'cb4110_2CH2OutputFunction
        '
        Me.cb4110_2CH2OutputFunction.FormattingEnabled = True
        Me.cb4110_2CH2OutputFunction.Items.AddRange(New Object() {"DC Voltage", "DC Current"})
        Me.cb4110_2CH2OutputFunction.Location = New System.Drawing.Point(92, 12)
        Me.cb4110_2CH2OutputFunction.Name = "cb4110_2CH2OutputFunction"
        Me.cb4110_2CH2OutputFunction.Size = New System.Drawing.Size(121, 21)
        Me.cb4110_2CH2OutputFunction.TabIndex = 31
        Me.cb4110_2CH2OutputFunction.Text = "DC Voltage"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(3, 15)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(83, 13)
        Me.Label81.TabIndex = 30
        Me.Label81.Text = "Output Function"
        '
        'tpPXI6541
        '
        Me.tpPXI6541.Controls.Add(Me.tcPXI6541)
        Me.tpPXI6541.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI6541.Name = "tpPXI6541"
        Me.tpPXI6541.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPXI6541.Size = New System.Drawing.Size(676, 390)
        Me.tpPXI6541.TabIndex = 1
        Me.tpPXI6541.Text = "PXI-6541"
        Me.tpPXI6541.UseVisualStyleBackColor = True
        '
        'tcPXI6541
        '
        Me.tcPXI6541.Controls.Add(Me.tpPXI6541Main)
        Me.tcPXI6541.Controls.Add(Me.tpPXI6541Port0)
        Me.tcPXI6541.Controls.Add(Me.tpPXI6541Port1)
        Me.tcPXI6541.Controls.Add(Me.tpPXI6541Port2)
        Me.tcPXI6541.Controls.Add(Me.tpPXI6541Port3)
        Me.tcPXI6541.Controls.Add(Me.tpPXI6541PFI)
        Me.tcPXI6541.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcPXI6541.Location = New System.Drawing.Point(3, 3)
        Me.tcPXI6541.Name = "tcPXI6541"
        Me.tcPXI6541.SelectedIndex = 0
        Me.tcPXI6541.Size = New System.Drawing.Size(670, 384)
        Me.tcPXI6541.TabIndex = 0
        '
        'tpPXI6541Main
        '
        Me.tpPXI6541Main.Controls.Add(Me.GroupBox1)
        Me.tpPXI6541Main.Controls.Add(Me.chk6541ContinuousWaveform)
        Me.tpPXI6541Main.Controls.Add(Me.Label96)
        Me.tpPXI6541Main.Controls.Add(Me.Label95)
        Me.tpPXI6541Main.Controls.Add(Me.cb6541OutputLevel)
        Me.tpPXI6541Main.Controls.Add(btn6541Browse)
        Me.tpPXI6541Main.Controls.Add(Me.txt6541WaveformFile)
        Me.tpPXI6541Main.Controls.Add(Me.Label64)
        Me.tpPXI6541Main.Controls.Add(Me.txt6541PostDelay)
        Me.tpPXI6541Main.Controls.Add(Me.Label29)
        Me.tpPXI6541Main.Controls.Add(Me.btn6541Activate)
        Me.tpPXI6541Main.Controls.Add(Me.btn6541FrontPanel)
        Me.tpPXI6541Main.Controls.Add(Me.btn6541Deactivate)
        Me.tpPXI6541Main.Controls.Add(Me.btn6541Configuration)
        Me.tpPXI6541Main.Controls.Add(Me.btn6541Help)
        Me.tpPXI6541Main.Controls.Add(Me.btn6541Manual)
        Me.tpPXI6541Main.Controls.Add(Me.btn6541Website)
        Me.tpPXI6541Main.Controls.Add(Me.txt6541Connection)
        Me.tpPXI6541Main.Controls.Add(Me.Label26)
        Me.tpPXI6541Main.Controls.Add(Me.chk6541Enabled)
        Me.tpPXI6541Main.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI6541Main.Name = "tpPXI6541Main"
        Me.tpPXI6541Main.Size = New System.Drawing.Size(662, 358)
        Me.tpPXI6541Main.TabIndex = 5
        Me.tpPXI6541Main.Text = "Main"
        Me.tpPXI6541Main.UseVisualStyleBackColor = True
        '
        'chk6541ContinuousWaveform
        '
        Me.chk6541ContinuousWaveform.AutoSize = True
        Me.chk6541ContinuousWaveform.Location = New System.Drawing.Point(100, 177)
        Me.chk6541ContinuousWaveform.Name = "chk6541ContinuousWaveform"
        Me.chk6541ContinuousWaveform.Size = New System.Drawing.Size(131, 17)
        Me.chk6541ContinuousWaveform.TabIndex = 25
        Me.chk6541ContinuousWaveform.Text = "Continuous Waveform"
        Me.chk6541ContinuousWaveform.UseVisualStyleBackColor = True
        '
        'Label96
        '
        Me.Label96.AutoSize = True
        Me.Label96.Location = New System.Drawing.Point(232, 76)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(14, 13)
        Me.Label96.TabIndex = 24
        Me.Label96.Text = "V"
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.Location = New System.Drawing.Point(23, 76)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(71, 13)
        Me.Label95.TabIndex = 23
        Me.Label95.Text = "Output Level:"
        '
        'cb6541OutputLevel
        '
        Me.cb6541OutputLevel.FormattingEnabled = True
        Me.cb6541OutputLevel.Items.AddRange(New Object() {"1.8", "2.5", "3.3"})
        Me.cb6541OutputLevel.Location = New System.Drawing.Point(100, 73)
        Me.cb6541OutputLevel.Name = "cb6541OutputLevel"
        Me.cb6541OutputLevel.Size = New System.Drawing.Size(121, 21)
        Me.cb6541OutputLevel.TabIndex = 22
        '
        'txt6541WaveformFile
        '
        Me.txt6541WaveformFile.Location = New System.Drawing.Point(100, 100)
        Me.txt6541WaveformFile.Name = "txt6541WaveformFile"
        Me.txt6541WaveformFile.Size = New System.Drawing.Size(423, 20)
        Me.txt6541WaveformFile.TabIndex = 20
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(16, 103)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(78, 13)
        Me.Label64.TabIndex = 19
        Me.Label64.Text = "Waveform File:"
        '
        'txt6541PostDelay
        '
        Me.txt6541PostDelay.Location = New System.Drawing.Point(100, 47)
        Me.txt6541PostDelay.Name = "txt6541PostDelay"
        Me.txt6541PostDelay.Size = New System.Drawing.Size(51, 20)
        Me.txt6541PostDelay.TabIndex = 18
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(33, 51)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(61, 13)
        Me.Label29.TabIndex = 17
        Me.Label29.Text = "Post Delay:"
        '
        'btn6541Activate
        '
        Me.btn6541Activate.Location = New System.Drawing.Point(51, 322)
        Me.btn6541Activate.Name = "btn6541Activate"
        Me.btn6541Activate.Size = New System.Drawing.Size(86, 23)
        Me.btn6541Activate.TabIndex = 16
        Me.btn6541Activate.Text = "Activate"
        Me.btn6541Activate.UseVisualStyleBackColor = True
        '
        'btn6541FrontPanel
        '
        Me.btn6541FrontPanel.Location = New System.Drawing.Point(235, 322)
        Me.btn6541FrontPanel.Name = "btn6541FrontPanel"
        Me.btn6541FrontPanel.Size = New System.Drawing.Size(86, 23)
        Me.btn6541FrontPanel.TabIndex = 15
        Me.btn6541FrontPanel.Text = "Front Panel"
        Me.btn6541FrontPanel.UseVisualStyleBackColor = True
        '
        'btn6541Deactivate
        '
        Me.btn6541Deactivate.Location = New System.Drawing.Point(143, 322)
        Me.btn6541Deactivate.Name = "btn6541Deactivate"
        Me.btn6541Deactivate.Size = New System.Drawing.Size(86, 23)
        Me.btn6541Deactivate.TabIndex = 14
        Me.btn6541Deactivate.Text = "Deactivate"
        Me.btn6541Deactivate.UseVisualStyleBackColor = True
        '
        'btn6541Configuration
        '
        Me.btn6541Configuration.Location = New System.Drawing.Point(327, 322)
        Me.btn6541Configuration.Name = "btn6541Configuration"
        Me.btn6541Configuration.Size = New System.Drawing.Size(86, 23)
        Me.btn6541Configuration.TabIndex = 13
        Me.btn6541Configuration.Text = "Configuration"
        Me.btn6541Configuration.UseVisualStyleBackColor = True
        '
        'btn6541Help
        '
        Me.btn6541Help.Enabled = False
        Me.btn6541Help.Location = New System.Drawing.Point(581, 322)
        Me.btn6541Help.Name = "btn6541Help"
        Me.btn6541Help.Size = New System.Drawing.Size(75, 23)
        Me.btn6541Help.TabIndex = 12
        Me.btn6541Help.Text = "Help"
        Me.btn6541Help.UseVisualStyleBackColor = True
        '
        'btn6541Manual
        '
        Me.btn6541Manual.Location = New System.Drawing.Point(500, 322)
        Me.btn6541Manual.Name = "btn6541Manual"
        Me.btn6541Manual.Size = New System.Drawing.Size(75, 23)
        Me.btn6541Manual.TabIndex = 11
        Me.btn6541Manual.Text = "Manual"
        Me.btn6541Manual.UseVisualStyleBackColor = True
        '
        'btn6541Website
        '
        Me.btn6541Website.Location = New System.Drawing.Point(419, 322)
        Me.btn6541Website.Name = "btn6541Website"
        Me.btn6541Website.Size = New System.Drawing.Size(75, 23)
        Me.btn6541Website.TabIndex = 10
        Me.btn6541Website.Text = "Website"
        Me.btn6541Website.UseVisualStyleBackColor = True
        '
        'txt6541Connection
        '
        Me.txt6541Connection.Location = New System.Drawing.Point(100, 21)
        Me.txt6541Connection.Name = "txt6541Connection"
        Me.txt6541Connection.Size = New System.Drawing.Size(560, 20)
        Me.txt6541Connection.TabIndex = 4
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(0, 24)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(94, 13)
        Me.Label26.TabIndex = 3
        Me.Label26.Text = "Connection String:"
        '
        'chk6541Enabled
        '
        Me.chk6541Enabled.AutoSize = True
        Me.chk6541Enabled.Location = New System.Drawing.Point(6, 3)
        Me.chk6541Enabled.Name = "chk6541Enabled"
        Me.chk6541Enabled.Size = New System.Drawing.Size(59, 17)
        Me.chk6541Enabled.TabIndex = 0
        Me.chk6541Enabled.Text = "Enable"
        Me.chk6541Enabled.UseVisualStyleBackColor = True
        '
        'tpPXI6541Port0
        '
        Me.tpPXI6541Port0.Controls.Add(Me.chk6541P0Static)
        Me.tpPXI6541Port0.Controls.Add(Me.chk6541P0B0)
        Me.tpPXI6541Port0.Controls.Add(Me.chk6541P0B1)
        Me.tpPXI6541Port0.Controls.Add(Me.chk6541P0B2)
        Me.tpPXI6541Port0.Controls.Add(Me.chk6541P0B3)
        Me.tpPXI6541Port0.Controls.Add(Me.chk6541P0B4)
        Me.tpPXI6541Port0.Controls.Add(Me.chk6541P0B5)
        Me.tpPXI6541Port0.Controls.Add(Me.chk6541P0B6)
        Me.tpPXI6541Port0.Controls.Add(Me.chk6541P0B7)
        Me.tpPXI6541Port0.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI6541Port0.Name = "tpPXI6541Port0"
        Me.tpPXI6541Port0.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPXI6541Port0.Size = New System.Drawing.Size(662, 358)
        Me.tpPXI6541Port0.TabIndex = 0
        Me.tpPXI6541Port0.Text = "Port 0"
        Me.tpPXI6541Port0.UseVisualStyleBackColor = True
        '
        'chk6541P0Static
        '
        Me.chk6541P0Static.AutoSize = True
        Me.chk6541P0Static.Location = New System.Drawing.Point(6, 6)
        Me.chk6541P0Static.Name = "chk6541P0Static"
        Me.chk6541P0Static.Size = New System.Drawing.Size(59, 17)
        Me.chk6541P0Static.TabIndex = 8
        Me.chk6541P0Static.Text = "Enable"
        Me.chk6541P0Static.UseVisualStyleBackColor = True
        '
        'chk6541P0B0
        '
        Me.chk6541P0B0.AutoSize = True
        Me.chk6541P0B0.Location = New System.Drawing.Point(6, 191)
        Me.chk6541P0B0.Name = "chk6541P0B0"
        Me.chk6541P0B0.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P0B0.TabIndex = 7
        Me.chk6541P0B0.Text = "Bit 0"
        Me.chk6541P0B0.UseVisualStyleBackColor = True
        '
        'chk6541P0B1
        '
        Me.chk6541P0B1.AutoSize = True
        Me.chk6541P0B1.Location = New System.Drawing.Point(6, 168)
        Me.chk6541P0B1.Name = "chk6541P0B1"
        Me.chk6541P0B1.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P0B1.TabIndex = 6
        Me.chk6541P0B1.Text = "Bit 1"
        Me.chk6541P0B1.UseVisualStyleBackColor = True
        '
        'chk6541P0B2
        '
        Me.chk6541P0B2.AutoSize = True
        Me.chk6541P0B2.Location = New System.Drawing.Point(6, 145)
        Me.chk6541P0B2.Name = "chk6541P0B2"
        Me.chk6541P0B2.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P0B2.TabIndex = 5
        Me.chk6541P0B2.Text = "Bit 2"
        Me.chk6541P0B2.UseVisualStyleBackColor = True
        '
        'chk6541P0B3
        '
        Me.chk6541P0B3.AutoSize = True
        Me.chk6541P0B3.Location = New System.Drawing.Point(6, 122)
        Me.chk6541P0B3.Name = "chk6541P0B3"
        Me.chk6541P0B3.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P0B3.TabIndex = 4
        Me.chk6541P0B3.Text = "Bit 3"
        Me.chk6541P0B3.UseVisualStyleBackColor = True
        '
        'chk6541P0B4
        '
        Me.chk6541P0B4.AutoSize = True
        Me.chk6541P0B4.Location = New System.Drawing.Point(6, 98)
        Me.chk6541P0B4.Name = "chk6541P0B4"
        Me.chk6541P0B4.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P0B4.TabIndex = 3
        Me.chk6541P0B4.Text = "Bit 4"
        Me.chk6541P0B4.UseVisualStyleBackColor = True
        '
        'chk6541P0B5
        '
        Me.chk6541P0B5.AutoSize = True
        Me.chk6541P0B5.Location = New System.Drawing.Point(6, 75)
        Me.chk6541P0B5.Name = "chk6541P0B5"
        Me.chk6541P0B5.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P0B5.TabIndex = 2
        Me.chk6541P0B5.Text = "Bit 5"
        Me.chk6541P0B5.UseVisualStyleBackColor = True
        '
        'chk6541P0B6
        '
        Me.chk6541P0B6.AutoSize = True
        Me.chk6541P0B6.Location = New System.Drawing.Point(6, 52)
        Me.chk6541P0B6.Name = "chk6541P0B6"
        Me.chk6541P0B6.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P0B6.TabIndex = 1
        Me.chk6541P0B6.Text = "Bit 6"
        Me.chk6541P0B6.UseVisualStyleBackColor = True
        '
        'chk6541P0B7
        '
        Me.chk6541P0B7.AutoSize = True
        Me.chk6541P0B7.Location = New System.Drawing.Point(6, 29)
        Me.chk6541P0B7.Name = "chk6541P0B7"
        Me.chk6541P0B7.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P0B7.TabIndex = 0
        Me.chk6541P0B7.Text = "Bit 7"
        Me.chk6541P0B7.UseVisualStyleBackColor = True
        '
        'tpPXI6541Port1
        '
        Me.tpPXI6541Port1.Controls.Add(Me.chk6541P1Static)
        Me.tpPXI6541Port1.Controls.Add(Me.chk6541P1B0)
        Me.tpPXI6541Port1.Controls.Add(Me.chk6541P1B1)
        Me.tpPXI6541Port1.Controls.Add(Me.chk6541P1B2)
        Me.tpPXI6541Port1.Controls.Add(Me.chk6541P1B3)
        Me.tpPXI6541Port1.Controls.Add(Me.chk6541P1B4)
        Me.tpPXI6541Port1.Controls.Add(Me.chk6541P1B5)
        Me.tpPXI6541Port1.Controls.Add(Me.chk6541P1B6)
        Me.tpPXI6541Port1.Controls.Add(Me.chk6541P1B7)
        Me.tpPXI6541Port1.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI6541Port1.Name = "tpPXI6541Port1"
        Me.tpPXI6541Port1.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPXI6541Port1.Size = New System.Drawing.Size(662, 358)
        Me.tpPXI6541Port1.TabIndex = 1
        Me.tpPXI6541Port1.Text = "Port 1"
        Me.tpPXI6541Port1.UseVisualStyleBackColor = True
        '
        'chk6541P1Static
        '
        Me.chk6541P1Static.AutoSize = True
        Me.chk6541P1Static.Location = New System.Drawing.Point(6, 6)
        Me.chk6541P1Static.Name = "chk6541P1Static"
        Me.chk6541P1Static.Size = New System.Drawing.Size(59, 17)
        Me.chk6541P1Static.TabIndex = 16
        Me.chk6541P1Static.Text = "Enable"
        Me.chk6541P1Static.UseVisualStyleBackColor = True
        '
        'chk6541P1B0
        '
        Me.chk6541P1B0.AutoSize = True
        Me.chk6541P1B0.Location = New System.Drawing.Point(6, 191)
        Me.chk6541P1B0.Name = "chk6541P1B0"
        Me.chk6541P1B0.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P1B0.TabIndex = 15
        Me.chk6541P1B0.Text = "Bit 0"
        Me.chk6541P1B0.UseVisualStyleBackColor = True
        '
        'chk6541P1B1
        '
        Me.chk6541P1B1.AutoSize = True
        Me.chk6541P1B1.Location = New System.Drawing.Point(6, 168)
        Me.chk6541P1B1.Name = "chk6541P1B1"
        Me.chk6541P1B1.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P1B1.TabIndex = 14
        Me.chk6541P1B1.Text = "Bit 1"
        Me.chk6541P1B1.UseVisualStyleBackColor = True
        '
        'chk6541P1B2
        '
        Me.chk6541P1B2.AutoSize = True
        Me.chk6541P1B2.Location = New System.Drawing.Point(6, 145)
        Me.chk6541P1B2.Name = "chk6541P1B2"
        Me.chk6541P1B2.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P1B2.TabIndex = 13
        Me.chk6541P1B2.Text = "Bit 2"
        Me.chk6541P1B2.UseVisualStyleBackColor = True
        '
        'chk6541P1B3
        '
        Me.chk6541P1B3.AutoSize = True
        Me.chk6541P1B3.Location = New System.Drawing.Point(6, 122)
        Me.chk6541P1B3.Name = "chk6541P1B3"
        Me.chk6541P1B3.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P1B3.TabIndex = 12
        Me.chk6541P1B3.Text = "Bit 3"
        Me.chk6541P1B3.UseVisualStyleBackColor = True
        '
        'chk6541P1B4
        '
        Me.chk6541P1B4.AutoSize = True
        Me.chk6541P1B4.Location = New System.Drawing.Point(6, 98)
        Me.chk6541P1B4.Name = "chk6541P1B4"
        Me.chk6541P1B4.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P1B4.TabIndex = 11
        Me.chk6541P1B4.Text = "Bit 4"
        Me.chk6541P1B4.UseVisualStyleBackColor = True
        '
        'chk6541P1B5
        '
        Me.chk6541P1B5.AutoSize = True
        Me.chk6541P1B5.Location = New System.Drawing.Point(6, 75)
        Me.chk6541P1B5.Name = "chk6541P1B5"
        Me.chk6541P1B5.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P1B5.TabIndex = 10
        Me.chk6541P1B5.Text = "Bit 5"
        Me.chk6541P1B5.UseVisualStyleBackColor = True
        '
        'chk6541P1B6
        '
        Me.chk6541P1B6.AutoSize = True
        Me.chk6541P1B6.Location = New System.Drawing.Point(6, 52)
        Me.chk6541P1B6.Name = "chk6541P1B6"
        Me.chk6541P1B6.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P1B6.TabIndex = 9
        Me.chk6541P1B6.Text = "Bit 6"
        Me.chk6541P1B6.UseVisualStyleBackColor = True
        '
        'chk6541P1B7
        '
        Me.chk6541P1B7.AutoSize = True
        Me.chk6541P1B7.Location = New System.Drawing.Point(6, 29)
        Me.chk6541P1B7.Name = "chk6541P1B7"
        Me.chk6541P1B7.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P1B7.TabIndex = 8
        Me.chk6541P1B7.Text = "Bit 7"
        Me.chk6541P1B7.UseVisualStyleBackColor = True
        '
        'tpPXI6541Port2
        '
        Me.tpPXI6541Port2.Controls.Add(Me.chk6541P2Static)
        Me.tpPXI6541Port2.Controls.Add(Me.chk6541P2B0)
        Me.tpPXI6541Port2.Controls.Add(Me.chk6541P2B1)
        Me.tpPXI6541Port2.Controls.Add(Me.chk6541P2B2)
        Me.tpPXI6541Port2.Controls.Add(Me.chk6541P2B3)
        Me.tpPXI6541Port2.Controls.Add(Me.chk6541P2B4)
        Me.tpPXI6541Port2.Controls.Add(Me.chk6541P2B5)
        Me.tpPXI6541Port2.Controls.Add(Me.chk6541P2B6)
        Me.tpPXI6541Port2.Controls.Add(Me.chk6541P2B7)
        Me.tpPXI6541Port2.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI6541Port2.Name = "tpPXI6541Port2"
        Me.tpPXI6541Port2.Size = New System.Drawing.Size(662, 358)
        Me.tpPXI6541Port2.TabIndex = 2
        Me.tpPXI6541Port2.Text = "Port 2"
        Me.tpPXI6541Port2.UseVisualStyleBackColor = True
        '
        'chk6541P2Static
        '
        Me.chk6541P2Static.AutoSize = True
        Me.chk6541P2Static.Location = New System.Drawing.Point(13, 21)
        Me.chk6541P2Static.Name = "chk6541P2Static"
        Me.chk6541P2Static.Size = New System.Drawing.Size(59, 17)
        Me.chk6541P2Static.TabIndex = 16
        Me.chk6541P2Static.Text = "Enable"
        Me.chk6541P2Static.UseVisualStyleBackColor = True
        '
        'chk6541P2B0
        '
        Me.chk6541P2B0.AutoSize = True
        Me.chk6541P2B0.Location = New System.Drawing.Point(13, 206)
        Me.chk6541P2B0.Name = "chk6541P2B0"
        Me.chk6541P2B0.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P2B0.TabIndex = 15
        Me.chk6541P2B0.Text = "Bit 0"
        Me.chk6541P2B0.UseVisualStyleBackColor = True
        '
        'chk6541P2B1
        '
        Me.chk6541P2B1.AutoSize = True
        Me.chk6541P2B1.Location = New System.Drawing.Point(13, 183)
        Me.chk6541P2B1.Name = "chk6541P2B1"
        Me.chk6541P2B1.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P2B1.TabIndex = 14
        Me.chk6541P2B1.Text = "Bit 1"
        Me.chk6541P2B1.UseVisualStyleBackColor = True
        '
        'chk6541P2B2
        '
        Me.chk6541P2B2.AutoSize = True
        Me.chk6541P2B2.Location = New System.Drawing.Point(13, 160)
        Me.chk6541P2B2.Name = "chk6541P2B2"
        Me.chk6541P2B2.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P2B2.TabIndex = 13
        Me.chk6541P2B2.Text = "Bit 2"
        Me.chk6541P2B2.UseVisualStyleBackColor = True
        '
        'chk6541P2B3
        '
        Me.chk6541P2B3.AutoSize = True
        Me.chk6541P2B3.Location = New System.Drawing.Point(13, 137)
        Me.chk6541P2B3.Name = "chk6541P2B3"
        Me.chk6541P2B3.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P2B3.TabIndex = 12
        Me.chk6541P2B3.Text = "Bit 3"
        Me.chk6541P2B3.UseVisualStyleBackColor = True
        '
        'chk6541P2B4
        '
        Me.chk6541P2B4.AutoSize = True
        Me.chk6541P2B4.Location = New System.Drawing.Point(13, 113)
        Me.chk6541P2B4.Name = "chk6541P2B4"
        Me.chk6541P2B4.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P2B4.TabIndex = 11
        Me.chk6541P2B4.Text = "Bit 4"
        Me.chk6541P2B4.UseVisualStyleBackColor = True
        '
        'chk6541P2B5
        '
        Me.chk6541P2B5.AutoSize = True
        Me.chk6541P2B5.Location = New System.Drawing.Point(13, 90)
        Me.chk6541P2B5.Name = "chk6541P2B5"
        Me.chk6541P2B5.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P2B5.TabIndex = 10
        Me.chk6541P2B5.Text = "Bit 5"
        Me.chk6541P2B5.UseVisualStyleBackColor = True
        '
        'chk6541P2B6
        '
        Me.chk6541P2B6.AutoSize = True
        Me.chk6541P2B6.Location = New System.Drawing.Point(13, 67)
        Me.chk6541P2B6.Name = "chk6541P2B6"
        Me.chk6541P2B6.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P2B6.TabIndex = 9
        Me.chk6541P2B6.Text = "Bit 6"
        Me.chk6541P2B6.UseVisualStyleBackColor = True
        '
        'chk6541P2B7
        '
        Me.chk6541P2B7.AutoSize = True
        Me.chk6541P2B7.Location = New System.Drawing.Point(13, 44)
        Me.chk6541P2B7.Name = "chk6541P2B7"
        Me.chk6541P2B7.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P2B7.TabIndex = 8
        Me.chk6541P2B7.Text = "Bit 7"
        Me.chk6541P2B7.UseVisualStyleBackColor = True
        '
        'tpPXI6541Port3
        '
        Me.tpPXI6541Port3.Controls.Add(Me.chk6541P3Static)
        Me.tpPXI6541Port3.Controls.Add(Me.chk6541P3B0)
        Me.tpPXI6541Port3.Controls.Add(Me.chk6541P3B1)
        Me.tpPXI6541Port3.Controls.Add(Me.chk6541P3B2)
        Me.tpPXI6541Port3.Controls.Add(Me.chk6541P3B3)
        Me.tpPXI6541Port3.Controls.Add(Me.chk6541P3B4)
        Me.tpPXI6541Port3.Controls.Add(Me.chk6541P3B5)
        Me.tpPXI6541Port3.Controls.Add(Me.chk6541P3B6)
        Me.tpPXI6541Port3.Controls.Add(Me.chk6541P3B7)
        Me.tpPXI6541Port3.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI6541Port3.Name = "tpPXI6541Port3"
        Me.tpPXI6541Port3.Size = New System.Drawing.Size(662, 358)
        Me.tpPXI6541Port3.TabIndex = 3
        Me.tpPXI6541Port3.Text = "Port 3"
        Me.tpPXI6541Port3.UseVisualStyleBackColor = True
        '
        'chk6541P3Static
        '
        Me.chk6541P3Static.AutoSize = True
        Me.chk6541P3Static.Location = New System.Drawing.Point(18, 19)
        Me.chk6541P3Static.Name = "chk6541P3Static"
        Me.chk6541P3Static.Size = New System.Drawing.Size(59, 17)
        Me.chk6541P3Static.TabIndex = 16
        Me.chk6541P3Static.Text = "Enable"
        Me.chk6541P3Static.UseVisualStyleBackColor = True
        '
        'chk6541P3B0
        '
        Me.chk6541P3B0.AutoSize = True
        Me.chk6541P3B0.Location = New System.Drawing.Point(18, 204)
        Me.chk6541P3B0.Name = "chk6541P3B0"
        Me.chk6541P3B0.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P3B0.TabIndex = 15
        Me.chk6541P3B0.Text = "Bit 0"
        Me.chk6541P3B0.UseVisualStyleBackColor = True
        '
        'chk6541P3B1
        '
        Me.chk6541P3B1.AutoSize = True
        Me.chk6541P3B1.Location = New System.Drawing.Point(18, 181)
        Me.chk6541P3B1.Name = "chk6541P3B1"
        Me.chk6541P3B1.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P3B1.TabIndex = 14
        Me.chk6541P3B1.Text = "Bit 1"
        Me.chk6541P3B1.UseVisualStyleBackColor = True
        '
        'chk6541P3B2
        '
        Me.chk6541P3B2.AutoSize = True
        Me.chk6541P3B2.Location = New System.Drawing.Point(18, 158)
        Me.chk6541P3B2.Name = "chk6541P3B2"
        Me.chk6541P3B2.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P3B2.TabIndex = 13
        Me.chk6541P3B2.Text = "Bit 2"
        Me.chk6541P3B2.UseVisualStyleBackColor = True
        '
        'chk6541P3B3
        '
        Me.chk6541P3B3.AutoSize = True
        Me.chk6541P3B3.Location = New System.Drawing.Point(18, 135)
        Me.chk6541P3B3.Name = "chk6541P3B3"
        Me.chk6541P3B3.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P3B3.TabIndex = 12
        Me.chk6541P3B3.Text = "Bit 3"
        Me.chk6541P3B3.UseVisualStyleBackColor = True
        '
        'chk6541P3B4
        '
        Me.chk6541P3B4.AutoSize = True
        Me.chk6541P3B4.Location = New System.Drawing.Point(18, 111)
        Me.chk6541P3B4.Name = "chk6541P3B4"
        Me.chk6541P3B4.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P3B4.TabIndex = 11
        Me.chk6541P3B4.Text = "Bit 4"
        Me.chk6541P3B4.UseVisualStyleBackColor = True
        '
        'chk6541P3B5
        '
        Me.chk6541P3B5.AutoSize = True
        Me.chk6541P3B5.Location = New System.Drawing.Point(18, 88)
        Me.chk6541P3B5.Name = "chk6541P3B5"
        Me.chk6541P3B5.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P3B5.TabIndex = 10
        Me.chk6541P3B5.Text = "Bit 5"
        Me.chk6541P3B5.UseVisualStyleBackColor = True
        '
        'chk6541P3B6
        '
        Me.chk6541P3B6.AutoSize = True
        Me.chk6541P3B6.Location = New System.Drawing.Point(18, 65)
        Me.chk6541P3B6.Name = "chk6541P3B6"
        Me.chk6541P3B6.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P3B6.TabIndex = 9
        Me.chk6541P3B6.Text = "Bit 6"
        Me.chk6541P3B6.UseVisualStyleBackColor = True
        '
        'chk6541P3B7
        '
        Me.chk6541P3B7.AutoSize = True
        Me.chk6541P3B7.Location = New System.Drawing.Point(18, 42)
        Me.chk6541P3B7.Name = "chk6541P3B7"
        Me.chk6541P3B7.Size = New System.Drawing.Size(47, 17)
        Me.chk6541P3B7.TabIndex = 8
        Me.chk6541P3B7.Text = "Bit 7"
        Me.chk6541P3B7.UseVisualStyleBackColor = True
        '
        'tpPXI6541PFI
        '
        Me.tpPXI6541PFI.Controls.Add(Me.chk6541PFIStatic)
        Me.tpPXI6541PFI.Controls.Add(Me.chk6541PFIB0)
        Me.tpPXI6541PFI.Controls.Add(Me.chk6541PFIB1)
        Me.tpPXI6541PFI.Controls.Add(Me.chk6541PFIB2)
        Me.tpPXI6541PFI.Controls.Add(Me.chk6541PFIB3)
        Me.tpPXI6541PFI.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI6541PFI.Name = "tpPXI6541PFI"
        Me.tpPXI6541PFI.Size = New System.Drawing.Size(662, 358)
        Me.tpPXI6541PFI.TabIndex = 4
        Me.tpPXI6541PFI.Text = "PFI"
        Me.tpPXI6541PFI.UseVisualStyleBackColor = True
        '
        'chk6541PFIStatic
        '
        Me.chk6541PFIStatic.AutoSize = True
        Me.chk6541PFIStatic.Location = New System.Drawing.Point(12, 15)
        Me.chk6541PFIStatic.Name = "chk6541PFIStatic"
        Me.chk6541PFIStatic.Size = New System.Drawing.Size(59, 17)
        Me.chk6541PFIStatic.TabIndex = 17
        Me.chk6541PFIStatic.Text = "Enable"
        Me.chk6541PFIStatic.UseVisualStyleBackColor = True
        '
        'chk6541PFIB0
        '
        Me.chk6541PFIB0.AutoSize = True
        Me.chk6541PFIB0.Location = New System.Drawing.Point(12, 107)
        Me.chk6541PFIB0.Name = "chk6541PFIB0"
        Me.chk6541PFIB0.Size = New System.Drawing.Size(47, 17)
        Me.chk6541PFIB0.TabIndex = 15
        Me.chk6541PFIB0.Text = "Bit 0"
        Me.chk6541PFIB0.UseVisualStyleBackColor = True
        '
        'chk6541PFIB1
        '
        Me.chk6541PFIB1.AutoSize = True
        Me.chk6541PFIB1.Location = New System.Drawing.Point(12, 84)
        Me.chk6541PFIB1.Name = "chk6541PFIB1"
        Me.chk6541PFIB1.Size = New System.Drawing.Size(47, 17)
        Me.chk6541PFIB1.TabIndex = 14
        Me.chk6541PFIB1.Text = "Bit 1"
        Me.chk6541PFIB1.UseVisualStyleBackColor = True
        '
        'chk6541PFIB2
        '
        Me.chk6541PFIB2.AutoSize = True
        Me.chk6541PFIB2.Location = New System.Drawing.Point(12, 61)
        Me.chk6541PFIB2.Name = "chk6541PFIB2"
        Me.chk6541PFIB2.Size = New System.Drawing.Size(47, 17)
        Me.chk6541PFIB2.TabIndex = 13
        Me.chk6541PFIB2.Text = "Bit 2"
        Me.chk6541PFIB2.UseVisualStyleBackColor = True
        '
        'chk6541PFIB3
        '
        Me.chk6541PFIB3.AutoSize = True
        Me.chk6541PFIB3.Location = New System.Drawing.Point(12, 38)
        Me.chk6541PFIB3.Name = "chk6541PFIB3"
        Me.chk6541PFIB3.Size = New System.Drawing.Size(47, 17)
        Me.chk6541PFIB3.TabIndex = 12
        Me.chk6541PFIB3.Text = "Bit 3"
        Me.chk6541PFIB3.UseVisualStyleBackColor = True
        '
        'tpPXI5412
        '
        Me.tpPXI5412.Controls.Add(Me.tc5412)
        Me.tpPXI5412.Location = New System.Drawing.Point(4, 22)
        Me.tpPXI5412.Name = "tpPXI5412"
        Me.tpPXI5412.Size = New System.Drawing.Size(676, 390)
        Me.tpPXI5412.TabIndex = 2
        Me.tpPXI5412.Text = "PXI-5412"
        Me.tpPXI5412.UseVisualStyleBackColor = True
        '
        'tc5412
        '
        Me.tc5412.Controls.Add(Me.tpPXI5412Main)
        Me.tc5412.Controls.Add(Me.tpPXI5412Channel0)
        Me.tc5412.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tc5412.Location = New System.Drawing.Point(0, 0)
        Me.tc5412.Name = "tc5412"
        Me.tc5412.SelectedIndex = 0
        Me.tc5412.Size = New System.Drawing.Size(676, 390)
        Me.tc5412.TabIndex = 0
        '
        'tpPXI5412Main
        '
        Me.tpPXI5412Main.Controls.Add(Me.Label111)
        Me.tpPXI5412Main.Controls.Add(Me.cb5412PFI1)
        Me.tpPXI5412Main.Controls.Add(Me.cb5412PFI0)
        Me.tpPXI5412Main.Controls.Add(Me.Label110)
        Me.tpPXI5412Main.Controls.Add(Me.cb5412SampleClock)
        Me.tpPXI5412Main.Controls.Add(Me.cb5412RefClock)
        Me.tpPXI5412Main.Controls.Add(Me.cb5412TriggerSource)
        Me.tpPXI5412Main.Controls.Add(Me.Label101)
        Me.tpPXI5412Main.Controls.Add(Me.Label100)
        Me.tpPXI5412Main.Controls.Add(Me.Label99)
        Me.tpPXI5412Main.Controls.Add(btn5412Browse)
    End Sub
End Class
