Partial Public Class FormRange

    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtExternalNumber = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.lblTester = New System.Windows.Forms.Label
        Me.cboTester = New System.Windows.Forms.ComboBox
        Me.Label68 = New System.Windows.Forms.Label
        Me.cboDelay = New System.Windows.Forms.ComboBox
        Me.chkEnabled = New System.Windows.Forms.CheckBox
        Me.txtPinId = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtRangeId = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtNumber = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnDeleteSig = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cboFrequency = New System.Windows.Forms.ComboBox
        Me.cboResistance = New System.Windows.Forms.ComboBox
        Me.cboVoltage = New System.Windows.Forms.ComboBox
        Me.chkFilter = New System.Windows.Forms.CheckBox
        Me.cboTolerance = New System.Windows.Forms.ComboBox
        Me.cboMaxSamples = New System.Windows.Forms.ComboBox
        Me.cboProberCommonPin2 = New System.Windows.Forms.ComboBox
        Me.cboProberCommonPin1 = New System.Windows.Forms.ComboBox
        Me.cboCommonPin1 = New System.Windows.Forms.ComboBox
        Me.txtRelayNumber2 = New System.Windows.Forms.TextBox
        Me.txtRelayNumber1 = New System.Windows.Forms.TextBox
        Me.chkDrain = New System.Windows.Forms.CheckBox
        Me.chkZ224VDrive3 = New System.Windows.Forms.CheckBox
        Me.chkZ224VDrive2 = New System.Windows.Forms.CheckBox
        Me.chkZ224VDrive1 = New System.Windows.Forms.CheckBox
        Me.chkZ124VDrive3 = New System.Windows.Forms.CheckBox
        Me.chkZ124VDrive2 = New System.Windows.Forms.CheckBox
        Me.chkZ124VDrive1 = New System.Windows.Forms.CheckBox
        Me.chkZ25VDrive4 = New System.Windows.Forms.CheckBox
        Me.chkZ25VDrive3 = New System.Windows.Forms.CheckBox
        Me.chkZ25VDrive2 = New System.Windows.Forms.CheckBox
        Me.chkZ25VDrive1 = New System.Windows.Forms.CheckBox
        Me.chkZ15VDrive4 = New System.Windows.Forms.CheckBox
        Me.chkZ15VDrive3 = New System.Windows.Forms.CheckBox
        Me.chkZ15VDrive2 = New System.Windows.Forms.CheckBox
        Me.chkZ15VDrive1 = New System.Windows.Forms.CheckBox
        Me.txtMinimumContrast = New System.Windows.Forms.TextBox
        Me.txtScore = New System.Windows.Forms.TextBox
        Me.txtROIY = New System.Windows.Forms.TextBox
        Me.txtROIX = New System.Windows.Forms.TextBox
        Me.txtCropY = New System.Windows.Forms.TextBox
        Me.txtCropX = New System.Windows.Forms.TextBox
        Me.chkSubPixel = New System.Windows.Forms.CheckBox
        Me.chkZ224VDrive4 = New System.Windows.Forms.CheckBox
        Me.chkZ124VDrive4 = New System.Windows.Forms.CheckBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TrackerPage = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cboCommonPin2 = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cboOpenRecheckDepth = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.cboOpenCheckType = New System.Windows.Forms.ComboBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.TwoHeadedProberPage = New System.Windows.Forms.TabPage
        Me.cboZ2TrackerConnection = New System.Windows.Forms.ComboBox
        Me.cboZ1TrackerConnection = New System.Windows.Forms.ComboBox
        Me.lblZ2TrackerConnection = New System.Windows.Forms.Label
        Me.lblZ1TrackerConnection = New System.Windows.Forms.Label
        Me.ExternalPage = New System.Windows.Forms.TabPage
        Me.txtNegativeTolerance = New System.Windows.Forms.TextBox
        Me.lblNegTol = New System.Windows.Forms.Label
        Me.txtPositiveTolerance = New System.Windows.Forms.TextBox
        Me.lblPosTol = New System.Windows.Forms.Label
        Me.chkBoolean5 = New System.Windows.Forms.CheckBox
        Me.chkBoolean4 = New System.Windows.Forms.CheckBox
        Me.chkBoolean3 = New System.Windows.Forms.CheckBox
        Me.chkBoolean2 = New System.Windows.Forms.CheckBox
        Me.chkBoolean1 = New System.Windows.Forms.CheckBox
        Me.chkBoolean0 = New System.Windows.Forms.CheckBox
        Me.cboSetting5 = New System.Windows.Forms.ComboBox
        Me.lblText5 = New System.Windows.Forms.Label
        Me.cboSetting4 = New System.Windows.Forms.ComboBox
        Me.lblText4 = New System.Windows.Forms.Label
        Me.cboSetting3 = New System.Windows.Forms.ComboBox
        Me.lblText3 = New System.Windows.Forms.Label
        Me.cboSetting2 = New System.Windows.Forms.ComboBox
        Me.lblText2 = New System.Windows.Forms.Label
        Me.cboSetting1 = New System.Windows.Forms.ComboBox
        Me.lblText1 = New System.Windows.Forms.Label
        Me.cboSetting0 = New System.Windows.Forms.ComboBox
        Me.lblText0 = New System.Windows.Forms.Label
        Me.txtText5 = New System.Windows.Forms.TextBox
        Me.lblSetting5 = New System.Windows.Forms.Label
        Me.txtText4 = New System.Windows.Forms.TextBox
        Me.lblSetting4 = New System.Windows.Forms.Label
        Me.txtText3 = New System.Windows.Forms.TextBox
        Me.lblSetting3 = New System.Windows.Forms.Label
        Me.txtText2 = New System.Windows.Forms.TextBox
        Me.lblSetting2 = New System.Windows.Forms.Label
        Me.txtText1 = New System.Windows.Forms.TextBox
        Me.lblSetting1 = New System.Windows.Forms.Label
        Me.txtText0 = New System.Windows.Forms.TextBox
        Me.lblSetting0 = New System.Windows.Forms.Label
        Me.ImagePage = New System.Windows.Forms.TabPage
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TrackerPage.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TwoHeadedProberPage.SuspendLayout()
        Me.ExternalPage.SuspendLayout()
        Me.ImagePage.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(524, 101)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(98, 23)
        Me.btnHelp.TabIndex = 11
        Me.btnHelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.btnHelp, "Display context sensitive help for the Range dialog")
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(524, 9)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(98, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "&OK"
        Me.ToolTip1.SetToolTip(Me.btnOK, "Closes the dialog and updates the database with the changes made in the dialog. T" & _
                "he grid is positioned to view and selects the range created")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(524, 43)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(98, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        Me.ToolTip1.SetToolTip(Me.btnCancel, "Closes the dialog and without updating the database with the changes made in the " & _
                "dialog")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtExternalNumber)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.lblTester)
        Me.GroupBox1.Controls.Add(Me.cboTester)
        Me.GroupBox1.Controls.Add(Me.Label68)
        Me.GroupBox1.Controls.Add(Me.cboDelay)
        Me.GroupBox1.Controls.Add(Me.chkEnabled)
        Me.GroupBox1.Controls.Add(Me.txtPinId)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.txtRangeId)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtNumber)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(512, 64)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'txtExternalNumber
        '
        Me.txtExternalNumber.Location = New System.Drawing.Point(463, 36)
        Me.txtExternalNumber.Name = "txtExternalNumber"
        Me.txtExternalNumber.ReadOnly = True
        Me.txtExternalNumber.Size = New System.Drawing.Size(43, 20)
        Me.txtExternalNumber.TabIndex = 28
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(460, 12)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(35, 13)
        Me.Label24.TabIndex = 27
        Me.Label24.Text = "Ext #:"
        '
        'lblTester
        '
        Me.lblTester.AutoSize = True
        Me.lblTester.Location = New System.Drawing.Point(242, 12)
        Me.lblTester.Name = "lblTester"
        Me.lblTester.Size = New System.Drawing.Size(37, 13)
        Me.lblTester.TabIndex = 26
        Me.lblTester.Text = "Tester"
        Me.lblTester.Visible = False
        '
        'cboTester
        '
        Me.cboTester.FormattingEnabled = True
        Me.cboTester.Location = New System.Drawing.Point(248, 37)
        Me.cboTester.Name = "cboTester"
        Me.cboTester.Size = New System.Drawing.Size(102, 21)
        Me.cboTester.TabIndex = 25
        Me.ToolTip1.SetToolTip(Me.cboTester, "Select the Hardware to use for testing the range.")
        Me.cboTester.Visible = False
        '
        'Label68
        '
        Me.Label68.Location = New System.Drawing.Point(160, 12)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(64, 13)
        Me.Label68.TabIndex = 24
        Me.Label68.Text = "Delay"
        '
        'cboDelay
        '
        Me.cboDelay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDelay.FormattingEnabled = True
        Me.cboDelay.Location = New System.Drawing.Point(162, 37)
        Me.cboDelay.Name = "cboDelay"
        Me.cboDelay.Size = New System.Drawing.Size(80, 21)
        Me.cboDelay.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.cboDelay, "The amount of delay in seconds after the signal is applied and the signature is t" & _
                "aken. Delay happens after Drain if enabled. ")
        '
        'chkEnabled
        '
        Me.chkEnabled.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkEnabled.Location = New System.Drawing.Point(100, 7)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(56, 39)
        Me.chkEnabled.TabIndex = 8
        Me.chkEnabled.Text = "Enabled"
        Me.chkEnabled.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.chkEnabled, "Checked if the range is to be scanned")
        '
        'txtPinId
        '
        Me.txtPinId.Location = New System.Drawing.Point(410, 37)
        Me.txtPinId.Name = "txtPinId"
        Me.txtPinId.ReadOnly = True
        Me.txtPinId.Size = New System.Drawing.Size(46, 20)
        Me.txtPinId.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtPinId, "The numeric identifier  of the parent pin")
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(417, 12)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(39, 13)
        Me.Label18.TabIndex = 7
        Me.Label18.Text = "Pin ID:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRangeId
        '
        Me.txtRangeId.Location = New System.Drawing.Point(356, 37)
        Me.txtRangeId.Name = "txtRangeId"
        Me.txtRangeId.ReadOnly = True
        Me.txtRangeId.Size = New System.Drawing.Size(48, 20)
        Me.txtRangeId.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtRangeId, "System created unique number to identify each range")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(353, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Range ID:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNumber
        '
        Me.txtNumber.Location = New System.Drawing.Point(4, 37)
        Me.txtNumber.Name = "txtNumber"
        Me.txtNumber.Size = New System.Drawing.Size(90, 20)
        Me.txtNumber.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtNumber, "Specifies the order that the ranges will be scanned")
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(1, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Range Number:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDeleteSig
        '
        Me.btnDeleteSig.Enabled = False
        Me.btnDeleteSig.Location = New System.Drawing.Point(524, 72)
        Me.btnDeleteSig.Name = "btnDeleteSig"
        Me.btnDeleteSig.Size = New System.Drawing.Size(98, 23)
        Me.btnDeleteSig.TabIndex = 8
        Me.btnDeleteSig.Text = "Delete &Signature"
        Me.ToolTip1.SetToolTip(Me.btnDeleteSig, "Delete all of the scans and signatures for the current range. Disabled on Add New" & _
                " and Insert dialogs")
        Me.btnDeleteSig.Visible = False
        '
        'cboFrequency
        '
        Me.cboFrequency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrequency.Location = New System.Drawing.Point(180, 32)
        Me.cboFrequency.Name = "cboFrequency"
        Me.cboFrequency.Size = New System.Drawing.Size(80, 21)
        Me.cboFrequency.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.cboFrequency, "The frequency setting of the range")
        '
        'cboResistance
        '
        Me.cboResistance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResistance.Location = New System.Drawing.Point(94, 32)
        Me.cboResistance.Name = "cboResistance"
        Me.cboResistance.Size = New System.Drawing.Size(80, 21)
        Me.cboResistance.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.cboResistance, "The resistance setting of the range")
        '
        'cboVoltage
        '
        Me.cboVoltage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVoltage.Location = New System.Drawing.Point(8, 32)
        Me.cboVoltage.Name = "cboVoltage"
        Me.cboVoltage.Size = New System.Drawing.Size(80, 21)
        Me.cboVoltage.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.cboVoltage, "The voltage setting of the range")
        '
        'chkFilter
        '
        Me.chkFilter.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkFilter.Location = New System.Drawing.Point(438, 17)
        Me.chkFilter.Name = "chkFilter"
        Me.chkFilter.Size = New System.Drawing.Size(47, 32)
        Me.chkFilter.TabIndex = 4
        Me.chkFilter.Text = "Filter"
        Me.chkFilter.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.chkFilter, "Filters oscillation from signatures when using a ProTrack")
        '
        'cboTolerance
        '
        Me.cboTolerance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTolerance.Location = New System.Drawing.Point(352, 32)
        Me.cboTolerance.Name = "cboTolerance"
        Me.cboTolerance.Size = New System.Drawing.Size(80, 21)
        Me.cboTolerance.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.cboTolerance, "The amount of tolerance allowed for each data point (-100 to 100) of the signatur" & _
                "e")
        '
        'cboMaxSamples
        '
        Me.cboMaxSamples.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaxSamples.Location = New System.Drawing.Point(266, 32)
        Me.cboMaxSamples.Name = "cboMaxSamples"
        Me.cboMaxSamples.Size = New System.Drawing.Size(80, 21)
        Me.cboMaxSamples.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.cboMaxSamples, "The maximum number of signature samples to take trying to get stable signature")
        '
        'cboProberCommonPin2
        '
        Me.cboProberCommonPin2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProberCommonPin2.Location = New System.Drawing.Point(152, 64)
        Me.cboProberCommonPin2.Name = "cboProberCommonPin2"
        Me.cboProberCommonPin2.Size = New System.Drawing.Size(96, 21)
        Me.cboProberCommonPin2.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.cboProberCommonPin2, "Second Prober Common for the range")
        '
        'cboProberCommonPin1
        '
        Me.cboProberCommonPin1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProberCommonPin1.Location = New System.Drawing.Point(152, 32)
        Me.cboProberCommonPin1.Name = "cboProberCommonPin1"
        Me.cboProberCommonPin1.Size = New System.Drawing.Size(96, 21)
        Me.cboProberCommonPin1.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.cboProberCommonPin1, "First Prober Common for the range")
        '
        'cboCommonPin1
        '
        Me.cboCommonPin1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCommonPin1.Location = New System.Drawing.Point(32, 32)
        Me.cboCommonPin1.Name = "cboCommonPin1"
        Me.cboCommonPin1.Size = New System.Drawing.Size(96, 21)
        Me.cboCommonPin1.TabIndex = 31
        Me.ToolTip1.SetToolTip(Me.cboCommonPin1, "First Scanner Common Pin for the range")
        '
        'txtRelayNumber2
        '
        Me.txtRelayNumber2.Enabled = False
        Me.txtRelayNumber2.Location = New System.Drawing.Point(272, 62)
        Me.txtRelayNumber2.Name = "txtRelayNumber2"
        Me.txtRelayNumber2.Size = New System.Drawing.Size(80, 20)
        Me.txtRelayNumber2.TabIndex = 5
        Me.txtRelayNumber2.Text = "0"
        Me.ToolTip1.SetToolTip(Me.txtRelayNumber2, "The Scanner Relay number for the scond common pin")
        '
        'txtRelayNumber1
        '
        Me.txtRelayNumber1.Enabled = False
        Me.txtRelayNumber1.Location = New System.Drawing.Point(272, 34)
        Me.txtRelayNumber1.Name = "txtRelayNumber1"
        Me.txtRelayNumber1.Size = New System.Drawing.Size(80, 20)
        Me.txtRelayNumber1.TabIndex = 4
        Me.txtRelayNumber1.Text = "0"
        Me.ToolTip1.SetToolTip(Me.txtRelayNumber1, "The Scanner Relay number for the first common pin")
        '
        'chkDrain
        '
        Me.chkDrain.AutoSize = True
        Me.chkDrain.Location = New System.Drawing.Point(382, 60)
        Me.chkDrain.Name = "chkDrain"
        Me.chkDrain.Size = New System.Drawing.Size(50, 18)
        Me.chkDrain.TabIndex = 35
        Me.chkDrain.Text = "Drain"
        Me.ToolTip1.SetToolTip(Me.chkDrain, "Shorts the output (Tracker Model 30, Tracker 2800(S) and PXI only) to drain the c" & _
                "ircuit before getting the signature for the range. Drain occurs before Delay if " & _
                "enabled.")
        Me.chkDrain.UseCompatibleTextRendering = True
        Me.chkDrain.UseVisualStyleBackColor = True
        '
        'chkZ224VDrive3
        '
        Me.chkZ224VDrive3.AutoSize = True
        Me.chkZ224VDrive3.Location = New System.Drawing.Point(119, 66)
        Me.chkZ224VDrive3.Name = "chkZ224VDrive3"
        Me.chkZ224VDrive3.Size = New System.Drawing.Size(98, 17)
        Me.chkZ224VDrive3.TabIndex = 15
        Me.chkZ224VDrive3.Text = "Z2 24V Drive 3"
        Me.ToolTip1.SetToolTip(Me.chkZ224VDrive3, "Check to activate drive signal on the Z2 Head")
        Me.chkZ224VDrive3.UseVisualStyleBackColor = True
        '
        'chkZ224VDrive2
        '
        Me.chkZ224VDrive2.AutoSize = True
        Me.chkZ224VDrive2.Location = New System.Drawing.Point(119, 42)
        Me.chkZ224VDrive2.Name = "chkZ224VDrive2"
        Me.chkZ224VDrive2.Size = New System.Drawing.Size(98, 17)
        Me.chkZ224VDrive2.TabIndex = 14
        Me.chkZ224VDrive2.Text = "Z2 24V Drive 2"
        Me.ToolTip1.SetToolTip(Me.chkZ224VDrive2, "Check to activate drive signal on the Z2 Head")
        Me.chkZ224VDrive2.UseVisualStyleBackColor = True
        '
        'chkZ224VDrive1
        '
        Me.chkZ224VDrive1.AutoSize = True
        Me.chkZ224VDrive1.Location = New System.Drawing.Point(119, 18)
        Me.chkZ224VDrive1.Name = "chkZ224VDrive1"
        Me.chkZ224VDrive1.Size = New System.Drawing.Size(98, 17)
        Me.chkZ224VDrive1.TabIndex = 13
        Me.chkZ224VDrive1.Text = "Z2 24V Drive 1"
        Me.ToolTip1.SetToolTip(Me.chkZ224VDrive1, "Check to activate drive signal on the Z2 Head")
        Me.chkZ224VDrive1.UseVisualStyleBackColor = True
        '
        'chkZ124VDrive3
        '
        Me.chkZ124VDrive3.AutoSize = True
        Me.chkZ124VDrive3.Location = New System.Drawing.Point(15, 65)
        Me.chkZ124VDrive3.Name = "chkZ124VDrive3"
        Me.chkZ124VDrive3.Size = New System.Drawing.Size(98, 17)
        Me.chkZ124VDrive3.TabIndex = 12
        Me.chkZ124VDrive3.Text = "Z1 24V Drive 3"
        Me.ToolTip1.SetToolTip(Me.chkZ124VDrive3, "Check to activate drive signal on the Z1 Head")
        Me.chkZ124VDrive3.UseVisualStyleBackColor = True
        '
        'chkZ124VDrive2
        '
        Me.chkZ124VDrive2.AutoSize = True
        Me.chkZ124VDrive2.Location = New System.Drawing.Point(15, 42)
        Me.chkZ124VDrive2.Name = "chkZ124VDrive2"
        Me.chkZ124VDrive2.Size = New System.Drawing.Size(98, 17)
        Me.chkZ124VDrive2.TabIndex = 11
        Me.chkZ124VDrive2.Text = "Z1 24V Drive 2"
        Me.ToolTip1.SetToolTip(Me.chkZ124VDrive2, "Check to activate drive signal on the Z1 Head")
        Me.chkZ124VDrive2.UseVisualStyleBackColor = True
        '
        'chkZ124VDrive1
        '
        Me.chkZ124VDrive1.AutoSize = True
        Me.chkZ124VDrive1.Location = New System.Drawing.Point(15, 18)
        Me.chkZ124VDrive1.Name = "chkZ124VDrive1"
        Me.chkZ124VDrive1.Size = New System.Drawing.Size(98, 17)
        Me.chkZ124VDrive1.TabIndex = 10
        Me.chkZ124VDrive1.Text = "Z1 24V Drive 1"
        Me.ToolTip1.SetToolTip(Me.chkZ124VDrive1, "Check to activate drive signal on the Z1 Head")
        Me.chkZ124VDrive1.UseVisualStyleBackColor = True
        '
        'chkZ25VDrive4
        '
        Me.chkZ25VDrive4.AutoSize = True
        Me.chkZ25VDrive4.Location = New System.Drawing.Point(119, 186)
        Me.chkZ25VDrive4.Name = "chkZ25VDrive4"
        Me.chkZ25VDrive4.Size = New System.Drawing.Size(92, 17)
        Me.chkZ25VDrive4.TabIndex = 9
        Me.chkZ25VDrive4.Text = "Z2 5V Drive 4"
        Me.ToolTip1.SetToolTip(Me.chkZ25VDrive4, "Check to activate drive signal on the Z2 Head")
        Me.chkZ25VDrive4.UseVisualStyleBackColor = True
        '
        'chkZ25VDrive3
        '
        Me.chkZ25VDrive3.AutoSize = True
        Me.chkZ25VDrive3.Location = New System.Drawing.Point(119, 162)
        Me.chkZ25VDrive3.Name = "chkZ25VDrive3"
        Me.chkZ25VDrive3.Size = New System.Drawing.Size(92, 17)
        Me.chkZ25VDrive3.TabIndex = 8
        Me.chkZ25VDrive3.Text = "Z2 5V Drive 3"
        Me.ToolTip1.SetToolTip(Me.chkZ25VDrive3, "Check to activate drive signal on the Z2 Head")
        Me.chkZ25VDrive3.UseVisualStyleBackColor = True
        '
        'chkZ25VDrive2
        '
        Me.chkZ25VDrive2.AutoSize = True
        Me.chkZ25VDrive2.Location = New System.Drawing.Point(119, 138)
        Me.chkZ25VDrive2.Name = "chkZ25VDrive2"
        Me.chkZ25VDrive2.Size = New System.Drawing.Size(92, 17)
        Me.chkZ25VDrive2.TabIndex = 7
        Me.chkZ25VDrive2.Text = "Z2 5V Drive 2"
        Me.ToolTip1.SetToolTip(Me.chkZ25VDrive2, "Check to activate drive signal on the Z2 Head")
        Me.chkZ25VDrive2.UseVisualStyleBackColor = True
        '
        'chkZ25VDrive1
        '
        Me.chkZ25VDrive1.AutoSize = True
        Me.chkZ25VDrive1.Location = New System.Drawing.Point(119, 114)
        Me.chkZ25VDrive1.Name = "chkZ25VDrive1"
        Me.chkZ25VDrive1.Size = New System.Drawing.Size(92, 17)
        Me.chkZ25VDrive1.TabIndex = 6
        Me.chkZ25VDrive1.Text = "Z2 5V Drive 1"
        Me.ToolTip1.SetToolTip(Me.chkZ25VDrive1, "Check to activate drive signal on the Z2 Head")
        Me.chkZ25VDrive1.UseVisualStyleBackColor = True
        '
        'chkZ15VDrive4
        '
        Me.chkZ15VDrive4.AutoSize = True
        Me.chkZ15VDrive4.Location = New System.Drawing.Point(16, 186)
        Me.chkZ15VDrive4.Name = "chkZ15VDrive4"
        Me.chkZ15VDrive4.Size = New System.Drawing.Size(92, 17)
        Me.chkZ15VDrive4.TabIndex = 5
        Me.chkZ15VDrive4.Text = "Z1 5V Drive 4"
        Me.ToolTip1.SetToolTip(Me.chkZ15VDrive4, "Check to activate drive signal on the Z1 Head")
        Me.chkZ15VDrive4.UseVisualStyleBackColor = True
        '
        'chkZ15VDrive3
        '
        Me.chkZ15VDrive3.AutoSize = True
        Me.chkZ15VDrive3.Location = New System.Drawing.Point(16, 162)
        Me.chkZ15VDrive3.Name = "chkZ15VDrive3"
        Me.chkZ15VDrive3.Size = New System.Drawing.Size(92, 17)
        Me.chkZ15VDrive3.TabIndex = 4
        Me.chkZ15VDrive3.Text = "Z1 5V Drive 3"
        Me.ToolTip1.SetToolTip(Me.chkZ15VDrive3, "Check to activate drive signal on the Z1 Head")
        Me.chkZ15VDrive3.UseVisualStyleBackColor = True
        '
        'chkZ15VDrive2
        '
        Me.chkZ15VDrive2.AutoSize = True
        Me.chkZ15VDrive2.Location = New System.Drawing.Point(16, 137)
        Me.chkZ15VDrive2.Name = "chkZ15VDrive2"
        Me.chkZ15VDrive2.Size = New System.Drawing.Size(92, 17)
        Me.chkZ15VDrive2.TabIndex = 3
        Me.chkZ15VDrive2.Text = "Z1 5V Drive 2"
        Me.ToolTip1.SetToolTip(Me.chkZ15VDrive2, "Check to activate drive signal on the Z1 Head")
        Me.chkZ15VDrive2.UseVisualStyleBackColor = True
        '
        'chkZ15VDrive1
        '
        Me.chkZ15VDrive1.AutoSize = True
        Me.chkZ15VDrive1.Location = New System.Drawing.Point(16, 114)
        Me.chkZ15VDrive1.Name = "chkZ15VDrive1"
        Me.chkZ15VDrive1.Size = New System.Drawing.Size(92, 17)
        Me.chkZ15VDrive1.TabIndex = 2
        Me.chkZ15VDrive1.Text = "Z1 5V Drive 1"
        Me.ToolTip1.SetToolTip(Me.chkZ15VDrive1, "Check to activate drive signal on the Z1 Head")
        Me.chkZ15VDrive1.UseVisualStyleBackColor = True
        '
        'txtMinimumContrast
        '
        Me.txtMinimumContrast.Location = New System.Drawing.Point(106, 144)
        Me.txtMinimumContrast.Name = "txtMinimumContrast"
        Me.txtMinimumContrast.Size = New System.Drawing.Size(100, 20)
        Me.txtMinimumContrast.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.txtMinimumContrast, "The minimum constart level used in comparison")
        '
        'txtScore
        '
        Me.txtScore.Location = New System.Drawing.Point(106, 118)
        Me.txtScore.Name = "txtScore"
        Me.txtScore.Size = New System.Drawing.Size(100, 20)
        Me.txtScore.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.txtScore, "The minimum comparison score out of 1000. This is affected by the tolerance")
        '
        'txtROIY
        '
        Me.txtROIY.Location = New System.Drawing.Point(106, 92)
        Me.txtROIY.Name = "txtROIY"
        Me.txtROIY.Size = New System.Drawing.Size(100, 20)
        Me.txtROIY.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.txtROIY, "The Region Of Interest Y size of the image to be used for comparison")
        '
        'txtROIX
        '
        Me.txtROIX.Location = New System.Drawing.Point(106, 66)
        Me.txtROIX.Name = "txtROIX"
        Me.txtROIX.Size = New System.Drawing.Size(100, 20)
        Me.txtROIX.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.txtROIX, "The Region Of Interest X size of the image to be used for comparison")
        '
        'txtCropY
        '
        Me.txtCropY.Location = New System.Drawing.Point(106, 40)
        Me.txtCropY.Name = "txtCropY"
        Me.txtCropY.Size = New System.Drawing.Size(100, 20)
        Me.txtCropY.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.txtCropY, "The stored Y size of the image")
        '
        'txtCropX
        '
        Me.txtCropX.Location = New System.Drawing.Point(106, 14)
        Me.txtCropX.Name = "txtCropX"
        Me.txtCropX.Size = New System.Drawing.Size(100, 20)
        Me.txtCropX.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.txtCropX, "The stored X size of the image")
        '
        'chkSubPixel
        '
        Me.chkSubPixel.AutoSize = True
        Me.chkSubPixel.Location = New System.Drawing.Point(228, 16)
        Me.chkSubPixel.Name = "chkSubPixel"
        Me.chkSubPixel.Size = New System.Drawing.Size(70, 17)
        Me.chkSubPixel.TabIndex = 6
        Me.chkSubPixel.Text = "Sub Pixel"
        Me.ToolTip1.SetToolTip(Me.chkSubPixel, "Check to use Sub Pixel comparison")
        Me.chkSubPixel.UseVisualStyleBackColor = True
        '
        'chkZ224VDrive4
        '
        Me.chkZ224VDrive4.AutoSize = True
        Me.chkZ224VDrive4.Location = New System.Drawing.Point(119, 89)
        Me.chkZ224VDrive4.Name = "chkZ224VDrive4"
        Me.chkZ224VDrive4.Size = New System.Drawing.Size(98, 17)
        Me.chkZ224VDrive4.TabIndex = 24
        Me.chkZ224VDrive4.Text = "Z2 24V Drive 4"
        Me.ToolTip1.SetToolTip(Me.chkZ224VDrive4, "Check to activate drive signal on the Z2 Head")
        Me.chkZ224VDrive4.UseVisualStyleBackColor = True
        '
        'chkZ124VDrive4
        '
        Me.chkZ124VDrive4.AutoSize = True
        Me.chkZ124VDrive4.Location = New System.Drawing.Point(15, 88)
        Me.chkZ124VDrive4.Name = "chkZ124VDrive4"
        Me.chkZ124VDrive4.Size = New System.Drawing.Size(98, 17)
        Me.chkZ124VDrive4.TabIndex = 23
        Me.chkZ124VDrive4.Text = "Z1 24V Drive 4"
        Me.ToolTip1.SetToolTip(Me.chkZ124VDrive4, "Check to activate drive signal on the Z1 Head")
        Me.chkZ124VDrive4.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TrackerPage)
        Me.TabControl1.Controls.Add(Me.TwoHeadedProberPage)
        Me.TabControl1.Controls.Add(Me.ExternalPage)
        Me.TabControl1.Controls.Add(Me.ImagePage)
        Me.TabControl1.Location = New System.Drawing.Point(6, 77)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(517, 359)
        Me.TabControl1.TabIndex = 12
        '
        'TrackerPage
        '
        Me.TrackerPage.Controls.Add(Me.GroupBox3)
        Me.TrackerPage.Controls.Add(Me.GroupBox2)
        Me.TrackerPage.Location = New System.Drawing.Point(4, 22)
        Me.TrackerPage.Name = "TrackerPage"
        Me.TrackerPage.Padding = New System.Windows.Forms.Padding(3)
        Me.TrackerPage.Size = New System.Drawing.Size(509, 333)
        Me.TrackerPage.TabIndex = 0
        Me.TrackerPage.Text = "Tracker"
        Me.TrackerPage.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cboProberCommonPin2)
        Me.GroupBox3.Controls.Add(Me.cboProberCommonPin1)
        Me.GroupBox3.Controls.Add(Me.cboCommonPin2)
        Me.GroupBox3.Controls.Add(Me.cboCommonPin1)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.txtRelayNumber2)
        Me.GroupBox3.Controls.Add(Me.txtRelayNumber1)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Location = New System.Drawing.Point(7, 114)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(491, 96)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Scanner/Prober Settings"
        '
        'cboCommonPin2
        '
        Me.cboCommonPin2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCommonPin2.Location = New System.Drawing.Point(32, 64)
        Me.cboCommonPin2.Name = "cboCommonPin2"
        Me.cboCommonPin2.Size = New System.Drawing.Size(96, 21)
        Me.cboCommonPin2.TabIndex = 32
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(256, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(12, 16)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "2"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(256, 34)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(12, 16)
        Me.Label12.TabIndex = 29
        Me.Label12.Text = "1"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(272, 15)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(82, 16)
        Me.Label15.TabIndex = 28
        Me.Label15.Text = "Common Relay"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(16, 63)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(12, 16)
        Me.Label14.TabIndex = 25
        Me.Label14.Text = "2"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(136, 63)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(12, 16)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "2"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(136, 35)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(12, 16)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "1"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 35)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(12, 16)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "1"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(152, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 16)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Prober Common Pin"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(32, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 16)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Common Pin"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboOpenRecheckDepth)
        Me.GroupBox2.Controls.Add(Me.chkDrain)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.cboOpenCheckType)
        Me.GroupBox2.Controls.Add(Me.cboFrequency)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.cboResistance)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.cboVoltage)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.chkFilter)
        Me.GroupBox2.Controls.Add(Me.cboTolerance)
        Me.GroupBox2.Controls.Add(Me.cboMaxSamples)
        Me.GroupBox2.Controls.Add(Me.Label69)
        Me.GroupBox2.Controls.Add(Me.Label70)
        Me.GroupBox2.Location = New System.Drawing.Point(7, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(491, 97)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tracker Range"
        '
        'cboOpenRecheckDepth
        '
        Me.cboOpenRecheckDepth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOpenRecheckDepth.Location = New System.Drawing.Point(301, 59)
        Me.cboOpenRecheckDepth.Name = "cboOpenRecheckDepth"
        Me.cboOpenRecheckDepth.Size = New System.Drawing.Size(72, 21)
        Me.cboOpenRecheckDepth.TabIndex = 42
        Me.cboOpenRecheckDepth.Visible = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(180, 63)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(115, 13)
        Me.Label22.TabIndex = 44
        Me.Label22.Text = "Open Recheck Depth:"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label22.Visible = False
        '
        'cboOpenCheckType
        '
        Me.cboOpenCheckType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOpenCheckType.Location = New System.Drawing.Point(111, 59)
        Me.cboOpenCheckType.Name = "cboOpenCheckType"
        Me.cboOpenCheckType.Size = New System.Drawing.Size(63, 21)
        Me.cboOpenCheckType.TabIndex = 41
        Me.cboOpenCheckType.Visible = False
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(8, 63)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(97, 13)
        Me.Label23.TabIndex = 43
        Me.Label23.Text = "Open Check Type:"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label23.Visible = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(180, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 16)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Frequency:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(94, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Resistance:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Voltage:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label69
        '
        Me.Label69.Location = New System.Drawing.Point(352, 18)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(64, 16)
        Me.Label69.TabIndex = 21
        Me.Label69.Text = "Tolerance"
        '
        'Label70
        '
        Me.Label70.Location = New System.Drawing.Point(266, 18)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(88, 16)
        Me.Label70.TabIndex = 20
        Me.Label70.Text = "Max Samples"
        '
        'TwoHeadedProberPage
        '
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ224VDrive4)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ124VDrive4)
        Me.TwoHeadedProberPage.Controls.Add(Me.cboZ2TrackerConnection)
        Me.TwoHeadedProberPage.Controls.Add(Me.cboZ1TrackerConnection)
        Me.TwoHeadedProberPage.Controls.Add(Me.lblZ2TrackerConnection)
        Me.TwoHeadedProberPage.Controls.Add(Me.lblZ1TrackerConnection)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ224VDrive3)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ224VDrive2)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ224VDrive1)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ124VDrive3)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ124VDrive2)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ124VDrive1)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ25VDrive4)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ25VDrive3)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ25VDrive2)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ25VDrive1)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ15VDrive4)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ15VDrive3)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ15VDrive2)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ15VDrive1)
        Me.TwoHeadedProberPage.Location = New System.Drawing.Point(4, 22)
        Me.TwoHeadedProberPage.Name = "TwoHeadedProberPage"
        Me.TwoHeadedProberPage.Padding = New System.Windows.Forms.Padding(3)
        Me.TwoHeadedProberPage.Size = New System.Drawing.Size(509, 333)
        Me.TwoHeadedProberPage.TabIndex = 1
        Me.TwoHeadedProberPage.Text = "Access DH, DH2"
        Me.TwoHeadedProberPage.UseVisualStyleBackColor = True
        '
        'cboZ2TrackerConnection
        '
        Me.cboZ2TrackerConnection.FormattingEnabled = True
        Me.cboZ2TrackerConnection.Location = New System.Drawing.Point(369, 83)
        Me.cboZ2TrackerConnection.Name = "cboZ2TrackerConnection"
        Me.cboZ2TrackerConnection.Size = New System.Drawing.Size(121, 21)
        Me.cboZ2TrackerConnection.TabIndex = 22
        Me.cboZ2TrackerConnection.Visible = False
        '
        'cboZ1TrackerConnection
        '
        Me.cboZ1TrackerConnection.FormattingEnabled = True
        Me.cboZ1TrackerConnection.Location = New System.Drawing.Point(369, 37)
        Me.cboZ1TrackerConnection.Name = "cboZ1TrackerConnection"
        Me.cboZ1TrackerConnection.Size = New System.Drawing.Size(121, 21)
        Me.cboZ1TrackerConnection.TabIndex = 21
        Me.cboZ1TrackerConnection.Visible = False
        '
        'lblZ2TrackerConnection
        '
        Me.lblZ2TrackerConnection.AutoSize = True
        Me.lblZ2TrackerConnection.Location = New System.Drawing.Point(363, 64)
        Me.lblZ2TrackerConnection.Name = "lblZ2TrackerConnection"
        Me.lblZ2TrackerConnection.Size = New System.Drawing.Size(117, 13)
        Me.lblZ2TrackerConnection.TabIndex = 20
        Me.lblZ2TrackerConnection.Text = "Z2 Tracker Connection"
        Me.lblZ2TrackerConnection.Visible = False
        '
        'lblZ1TrackerConnection
        '
        Me.lblZ1TrackerConnection.AutoSize = True
        Me.lblZ1TrackerConnection.Location = New System.Drawing.Point(363, 12)
        Me.lblZ1TrackerConnection.Name = "lblZ1TrackerConnection"
        Me.lblZ1TrackerConnection.Size = New System.Drawing.Size(117, 13)
        Me.lblZ1TrackerConnection.TabIndex = 19
        Me.lblZ1TrackerConnection.Text = "Z1 Tracker Connection"
        Me.lblZ1TrackerConnection.Visible = False
        '
        'ExternalPage
        '
        Me.ExternalPage.Controls.Add(Me.txtNegativeTolerance)
        Me.ExternalPage.Controls.Add(Me.lblNegTol)
        Me.ExternalPage.Controls.Add(Me.txtPositiveTolerance)
        Me.ExternalPage.Controls.Add(Me.lblPosTol)
        Me.ExternalPage.Controls.Add(Me.chkBoolean5)
        Me.ExternalPage.Controls.Add(Me.chkBoolean4)
        Me.ExternalPage.Controls.Add(Me.chkBoolean3)
        Me.ExternalPage.Controls.Add(Me.chkBoolean2)
        Me.ExternalPage.Controls.Add(Me.chkBoolean1)
        Me.ExternalPage.Controls.Add(Me.chkBoolean0)
        Me.ExternalPage.Controls.Add(Me.cboSetting5)
        Me.ExternalPage.Controls.Add(Me.lblText5)
        Me.ExternalPage.Controls.Add(Me.cboSetting4)
        Me.ExternalPage.Controls.Add(Me.lblText4)
        Me.ExternalPage.Controls.Add(Me.cboSetting3)
        Me.ExternalPage.Controls.Add(Me.lblText3)
        Me.ExternalPage.Controls.Add(Me.cboSetting2)
        Me.ExternalPage.Controls.Add(Me.lblText2)
        Me.ExternalPage.Controls.Add(Me.cboSetting1)
        Me.ExternalPage.Controls.Add(Me.lblText1)
        Me.ExternalPage.Controls.Add(Me.cboSetting0)
        Me.ExternalPage.Controls.Add(Me.lblText0)
        Me.ExternalPage.Controls.Add(Me.txtText5)
        Me.ExternalPage.Controls.Add(Me.lblSetting5)
        Me.ExternalPage.Controls.Add(Me.txtText4)
        Me.ExternalPage.Controls.Add(Me.lblSetting4)
        Me.ExternalPage.Controls.Add(Me.txtText3)
        Me.ExternalPage.Controls.Add(Me.lblSetting3)
        Me.ExternalPage.Controls.Add(Me.txtText2)
        Me.ExternalPage.Controls.Add(Me.lblSetting2)
        Me.ExternalPage.Controls.Add(Me.txtText1)
        Me.ExternalPage.Controls.Add(Me.lblSetting1)
        Me.ExternalPage.Controls.Add(Me.txtText0)
        Me.ExternalPage.Controls.Add(Me.lblSetting0)
        Me.ExternalPage.Location = New System.Drawing.Point(4, 22)
        Me.ExternalPage.Name = "ExternalPage"
        Me.ExternalPage.Size = New System.Drawing.Size(509, 333)
        Me.ExternalPage.TabIndex = 2
        Me.ExternalPage.Text = "External"
        Me.ExternalPage.UseVisualStyleBackColor = True
        '
        'txtNegativeTolerance
        '
        Me.txtNegativeTolerance.Location = New System.Drawing.Point(274, 19)
        Me.txtNegativeTolerance.Name = "txtNegativeTolerance"
        Me.txtNegativeTolerance.Size = New System.Drawing.Size(100, 20)
        Me.txtNegativeTolerance.TabIndex = 33
        '
        'lblNegTol
        '
        Me.lblNegTol.AutoSize = True
        Me.lblNegTol.Location = New System.Drawing.Point(191, 22)
        Me.lblNegTol.Name = "lblNegTol"
        Me.lblNegTol.Size = New System.Drawing.Size(61, 13)
        Me.lblNegTol.TabIndex = 32
        Me.lblNegTol.Text = "- Tolerance"
        '
        'txtPositiveTolerance
        '
        Me.txtPositiveTolerance.Location = New System.Drawing.Point(85, 19)
        Me.txtPositiveTolerance.Name = "txtPositiveTolerance"
        Me.txtPositiveTolerance.Size = New System.Drawing.Size(100, 20)
        Me.txtPositiveTolerance.TabIndex = 31
        '
        'lblPosTol
        '
        Me.lblPosTol.AutoSize = True
        Me.lblPosTol.Location = New System.Drawing.Point(2, 22)
        Me.lblPosTol.Name = "lblPosTol"
        Me.lblPosTol.Size = New System.Drawing.Size(64, 13)
        Me.lblPosTol.TabIndex = 30
        Me.lblPosTol.Text = "+ Tolerance"
        '
        'chkBoolean5
        '
        Me.chkBoolean5.AutoSize = True
        Me.chkBoolean5.Location = New System.Drawing.Point(380, 187)
        Me.chkBoolean5.Name = "chkBoolean5"
        Me.chkBoolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkBoolean5.TabIndex = 29
        Me.chkBoolean5.Text = "Boolean5"
        Me.chkBoolean5.UseVisualStyleBackColor = True
        '
        'chkBoolean4
        '
        Me.chkBoolean4.AutoSize = True
        Me.chkBoolean4.Location = New System.Drawing.Point(380, 160)
        Me.chkBoolean4.Name = "chkBoolean4"
        Me.chkBoolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkBoolean4.TabIndex = 28
        Me.chkBoolean4.Text = "Boolean4"
        Me.chkBoolean4.UseVisualStyleBackColor = True
        '
        'chkBoolean3
        '
        Me.chkBoolean3.AutoSize = True
        Me.chkBoolean3.Location = New System.Drawing.Point(380, 133)
        Me.chkBoolean3.Name = "chkBoolean3"
        Me.chkBoolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkBoolean3.TabIndex = 27
        Me.chkBoolean3.Text = "Boolean3"
        Me.chkBoolean3.UseVisualStyleBackColor = True
        '
        'chkBoolean2
        '
        Me.chkBoolean2.AutoSize = True
        Me.chkBoolean2.Location = New System.Drawing.Point(380, 106)
        Me.chkBoolean2.Name = "chkBoolean2"
        Me.chkBoolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkBoolean2.TabIndex = 26
        Me.chkBoolean2.Text = "Boolean2"
        Me.chkBoolean2.UseVisualStyleBackColor = True
        '
        'chkBoolean1
        '
        Me.chkBoolean1.AutoSize = True
        Me.chkBoolean1.Location = New System.Drawing.Point(380, 79)
        Me.chkBoolean1.Name = "chkBoolean1"
        Me.chkBoolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkBoolean1.TabIndex = 25
        Me.chkBoolean1.Text = "Boolean1"
        Me.chkBoolean1.UseVisualStyleBackColor = True
        '
        'chkBoolean0
        '
        Me.chkBoolean0.AutoSize = True
        Me.chkBoolean0.Location = New System.Drawing.Point(380, 52)
        Me.chkBoolean0.Name = "chkBoolean0"
        Me.chkBoolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkBoolean0.TabIndex = 24
        Me.chkBoolean0.Text = "Boolean0"
        Me.chkBoolean0.UseVisualStyleBackColor = True
        '
        'cboSetting5
        '
        Me.cboSetting5.FormattingEnabled = True
        Me.cboSetting5.Location = New System.Drawing.Point(85, 186)
        Me.cboSetting5.Name = "cboSetting5"
        Me.cboSetting5.Size = New System.Drawing.Size(100, 21)
        Me.cboSetting5.TabIndex = 23
        '
        'lblText5
        '
        Me.lblText5.AutoSize = True
        Me.lblText5.Location = New System.Drawing.Point(191, 190)
        Me.lblText5.Name = "lblText5"
        Me.lblText5.Size = New System.Drawing.Size(34, 13)
        Me.lblText5.TabIndex = 22
        Me.lblText5.Text = "Text5"
        '
        'cboSetting4
        '
        Me.cboSetting4.FormattingEnabled = True
        Me.cboSetting4.Location = New System.Drawing.Point(85, 159)
        Me.cboSetting4.Name = "cboSetting4"
        Me.cboSetting4.Size = New System.Drawing.Size(100, 21)
        Me.cboSetting4.TabIndex = 21
        '
        'lblText4
        '
        Me.lblText4.AutoSize = True
        Me.lblText4.Location = New System.Drawing.Point(191, 163)
        Me.lblText4.Name = "lblText4"
        Me.lblText4.Size = New System.Drawing.Size(34, 13)
        Me.lblText4.TabIndex = 20
        Me.lblText4.Text = "Text4"
        '
        'cboSetting3
        '
        Me.cboSetting3.FormattingEnabled = True
        Me.cboSetting3.Location = New System.Drawing.Point(85, 132)
        Me.cboSetting3.Name = "cboSetting3"
        Me.cboSetting3.Size = New System.Drawing.Size(100, 21)
        Me.cboSetting3.TabIndex = 19
        '
        'lblText3
        '
        Me.lblText3.AutoSize = True
        Me.lblText3.Location = New System.Drawing.Point(191, 136)
        Me.lblText3.Name = "lblText3"
        Me.lblText3.Size = New System.Drawing.Size(34, 13)
        Me.lblText3.TabIndex = 18
        Me.lblText3.Text = "Text3"
        '
        'cboSetting2
        '
        Me.cboSetting2.FormattingEnabled = True
        Me.cboSetting2.Location = New System.Drawing.Point(85, 105)
        Me.cboSetting2.Name = "cboSetting2"
        Me.cboSetting2.Size = New System.Drawing.Size(100, 21)
        Me.cboSetting2.TabIndex = 17
        '
        'lblText2
        '
        Me.lblText2.AutoSize = True
        Me.lblText2.Location = New System.Drawing.Point(191, 110)
        Me.lblText2.Name = "lblText2"
        Me.lblText2.Size = New System.Drawing.Size(34, 13)
        Me.lblText2.TabIndex = 16
        Me.lblText2.Text = "Text2"
        '
        'cboSetting1
        '
        Me.cboSetting1.FormattingEnabled = True
        Me.cboSetting1.Location = New System.Drawing.Point(85, 78)
        Me.cboSetting1.Name = "cboSetting1"
        Me.cboSetting1.Size = New System.Drawing.Size(100, 21)
        Me.cboSetting1.TabIndex = 15
        '
        'lblText1
        '
        Me.lblText1.AutoSize = True
        Me.lblText1.Location = New System.Drawing.Point(191, 86)
        Me.lblText1.Name = "lblText1"
        Me.lblText1.Size = New System.Drawing.Size(34, 13)
        Me.lblText1.TabIndex = 14
        Me.lblText1.Text = "Text1"
        '
        'cboSetting0
        '
        Me.cboSetting0.FormattingEnabled = True
        Me.cboSetting0.Location = New System.Drawing.Point(85, 51)
        Me.cboSetting0.Name = "cboSetting0"
        Me.cboSetting0.Size = New System.Drawing.Size(100, 21)
        Me.cboSetting0.TabIndex = 13
        '
        'lblText0
        '
        Me.lblText0.AutoSize = True
        Me.lblText0.Location = New System.Drawing.Point(191, 54)
        Me.lblText0.Name = "lblText0"
        Me.lblText0.Size = New System.Drawing.Size(34, 13)
        Me.lblText0.TabIndex = 12
        Me.lblText0.Text = "Text0"
        '
        'txtText5
        '
        Me.txtText5.Location = New System.Drawing.Point(274, 186)
        Me.txtText5.Name = "txtText5"
        Me.txtText5.Size = New System.Drawing.Size(100, 20)
        Me.txtText5.TabIndex = 11
        '
        'lblSetting5
        '
        Me.lblSetting5.AutoSize = True
        Me.lblSetting5.Location = New System.Drawing.Point(2, 190)
        Me.lblSetting5.Name = "lblSetting5"
        Me.lblSetting5.Size = New System.Drawing.Size(46, 13)
        Me.lblSetting5.TabIndex = 10
        Me.lblSetting5.Text = "Setting5"
        '
        'txtText4
        '
        Me.txtText4.Location = New System.Drawing.Point(274, 159)
        Me.txtText4.Name = "txtText4"
        Me.txtText4.Size = New System.Drawing.Size(100, 20)
        Me.txtText4.TabIndex = 9
        '
        'lblSetting4
        '
        Me.lblSetting4.AutoSize = True
        Me.lblSetting4.Location = New System.Drawing.Point(2, 163)
        Me.lblSetting4.Name = "lblSetting4"
        Me.lblSetting4.Size = New System.Drawing.Size(46, 13)
        Me.lblSetting4.TabIndex = 8
        Me.lblSetting4.Text = "Setting4"
        '
        'txtText3
        '
        Me.txtText3.Location = New System.Drawing.Point(274, 132)
        Me.txtText3.Name = "txtText3"
        Me.txtText3.Size = New System.Drawing.Size(100, 20)
        Me.txtText3.TabIndex = 7
        '
        'lblSetting3
        '
        Me.lblSetting3.AutoSize = True
        Me.lblSetting3.Location = New System.Drawing.Point(2, 136)
        Me.lblSetting3.Name = "lblSetting3"
        Me.lblSetting3.Size = New System.Drawing.Size(46, 13)
        Me.lblSetting3.TabIndex = 6
        Me.lblSetting3.Text = "Setting3"
        '
        'txtText2
        '
        Me.txtText2.Location = New System.Drawing.Point(274, 106)
        Me.txtText2.Name = "txtText2"
        Me.txtText2.Size = New System.Drawing.Size(100, 20)
        Me.txtText2.TabIndex = 5
        '
        'lblSetting2
        '
        Me.lblSetting2.AutoSize = True
        Me.lblSetting2.Location = New System.Drawing.Point(2, 109)
        Me.lblSetting2.Name = "lblSetting2"
        Me.lblSetting2.Size = New System.Drawing.Size(46, 13)
        Me.lblSetting2.TabIndex = 4
        Me.lblSetting2.Text = "Setting2"
        '
        'txtText1
        '
        Me.txtText1.Location = New System.Drawing.Point(274, 78)
        Me.txtText1.Name = "txtText1"
        Me.txtText1.Size = New System.Drawing.Size(100, 20)
        Me.txtText1.TabIndex = 3
        '
        'lblSetting1
        '
        Me.lblSetting1.AutoSize = True
        Me.lblSetting1.Location = New System.Drawing.Point(2, 82)
        Me.lblSetting1.Name = "lblSetting1"
        Me.lblSetting1.Size = New System.Drawing.Size(46, 13)
        Me.lblSetting1.TabIndex = 2
        Me.lblSetting1.Text = "Setting1"
        '
        'txtText0
        '
        Me.txtText0.Location = New System.Drawing.Point(274, 51)
        Me.txtText0.Name = "txtText0"
        Me.txtText0.Size = New System.Drawing.Size(100, 20)
        Me.txtText0.TabIndex = 1
        '
        'lblSetting0
        '
        Me.lblSetting0.AutoSize = True
        Me.lblSetting0.Location = New System.Drawing.Point(2, 54)
        Me.lblSetting0.Name = "lblSetting0"
        Me.lblSetting0.Size = New System.Drawing.Size(46, 13)
        Me.lblSetting0.TabIndex = 0
        Me.lblSetting0.Text = "Setting0"
        '
        'ImagePage
        '
        Me.ImagePage.Controls.Add(Me.txtMinimumContrast)
        Me.ImagePage.Controls.Add(Me.txtScore)
        Me.ImagePage.Controls.Add(Me.txtROIY)
        Me.ImagePage.Controls.Add(Me.txtROIX)
        Me.ImagePage.Controls.Add(Me.txtCropY)
        Me.ImagePage.Controls.Add(Me.txtCropX)
        Me.ImagePage.Controls.Add(Me.chkSubPixel)
        Me.ImagePage.Controls.Add(Me.Label21)
        Me.ImagePage.Controls.Add(Me.Label20)
        Me.ImagePage.Controls.Add(Me.Label19)
        Me.ImagePage.Controls.Add(Me.Label17)
        Me.ImagePage.Controls.Add(Me.Label16)
        Me.ImagePage.Controls.Add(Me.Label4)
        Me.ImagePage.Location = New System.Drawing.Point(4, 22)
        Me.ImagePage.Name = "ImagePage"
        Me.ImagePage.Size = New System.Drawing.Size(509, 333)
        Me.ImagePage.TabIndex = 3
        Me.ImagePage.Text = "Image"
        Me.ImagePage.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(7, 147)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(93, 13)
        Me.Label21.TabIndex = 5
        Me.Label21.Text = "Minimum Contrast:"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(18, 121)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(82, 13)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = "Minimum Score:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(61, 95)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(39, 13)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "ROI Y:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(61, 69)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(39, 13)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "ROI X:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(58, 43)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(42, 13)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "Crop Y:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(58, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Crop X:"
        '
        'FormRange
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(634, 448)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnDeleteSig)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormRange"
        Me.Text = "Range"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TrackerPage.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TwoHeadedProberPage.ResumeLayout(False)
        Me.TwoHeadedProberPage.PerformLayout()
        Me.ExternalPage.ResumeLayout(False)
        Me.ExternalPage.PerformLayout()
        Me.ImagePage.ResumeLayout(False)
        Me.ImagePage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
