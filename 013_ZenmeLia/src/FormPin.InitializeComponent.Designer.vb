Partial Class FormPin
  Inherits System.Windows.Forms.Form

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Me.picImage = New System.Windows.Forms.PictureBox()
    Me.btnHelp = New System.Windows.Forms.Button()
    Me.btnOK = New System.Windows.Forms.Button()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.txtInstructionsId = New System.Windows.Forms.TextBox()
    Me.Label26 = New System.Windows.Forms.Label()
    Me.chkPause = New System.Windows.Forms.CheckBox()
    Me.chkZ1Image = New System.Windows.Forms.CheckBox()
    Me.chkGetImage = New System.Windows.Forms.CheckBox()
    Me.txtNetName = New System.Windows.Forms.TextBox()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.chkAutoRange = New System.Windows.Forms.CheckBox()
    Me.txtName = New System.Windows.Forms.TextBox()
    Me.txtCompNetId = New System.Windows.Forms.TextBox()
    Me.Label15 = New System.Windows.Forms.Label()
    Me.txtPinId = New System.Windows.Forms.TextBox()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.txtRelayNumber = New System.Windows.Forms.TextBox()
    Me.chkScanPin = New System.Windows.Forms.CheckBox()
    Me.txtCorrectionSteps = New System.Windows.Forms.TextBox()
    Me.txtOrderNumber = New System.Windows.Forms.TextBox()
    Me.txtNum = New System.Windows.Forms.TextBox()
    Me.cmbOpenCheckType = New System.Windows.Forms.ComboBox()
    Me.Label16 = New System.Windows.Forms.Label()
    Me.Label14 = New System.Windows.Forms.Label()
    Me.Label35 = New System.Windows.Forms.Label()
    Me.Label34 = New System.Windows.Forms.Label()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.cboChannel = New System.Windows.Forms.ComboBox()
    Me.chkUniquePin = New System.Windows.Forms.CheckBox()
    Me.cboPulseType = New System.Windows.Forms.ComboBox()
    Me.cboPulseLevel = New System.Windows.Forms.ComboBox()
    Me.cboPulse = New System.Windows.Forms.ComboBox()
    Me.Label19 = New System.Windows.Forms.Label()
    Me.Label17 = New System.Windows.Forms.Label()
    Me.Label32 = New System.Windows.Forms.Label()
    Me.btnButtons = New System.Windows.Forms.Button()
    Me.btnCancel = New System.Windows.Forms.Button()
    Me.TabControl = New System.Windows.Forms.TabControl()
    Me.tabInstructions = New System.Windows.Forms.TabPage()
    Me.recInstructions = New DevExpress.XtraRichEdit.RichEditControl()
    Me.rtbInstructions = New System.Windows.Forms.RichTextBox()
    Me.tabProbe = New System.Windows.Forms.TabPage()
    Me.chkUsePulse = New System.Windows.Forms.CheckBox()
    Me.grpCommon = New System.Windows.Forms.GroupBox()
    Me.Label28 = New System.Windows.Forms.Label()
    Me.txtCommonProbeX = New System.Windows.Forms.TextBox()
    Me.txtCommonProbeY = New System.Windows.Forms.TextBox()
    Me.txtCommonProbeZ = New System.Windows.Forms.TextBox()
    Me.Label23 = New System.Windows.Forms.Label()
    Me.Label25 = New System.Windows.Forms.Label()
    Me.grpTest = New System.Windows.Forms.GroupBox()
    Me.chkZ1Pulse = New System.Windows.Forms.CheckBox()
    Me.chkZ1Signal = New System.Windows.Forms.CheckBox()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.txtTestProbeY = New System.Windows.Forms.TextBox()
    Me.txtTestProbeX = New System.Windows.Forms.TextBox()
    Me.txtTestProbeZ = New System.Windows.Forms.TextBox()
    Me.Label20 = New System.Windows.Forms.Label()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.tabPulse = New System.Windows.Forms.TabPage()
    Me.cboDutyCycle = New System.Windows.Forms.ComboBox()
    Me.Label31 = New System.Windows.Forms.Label()
    Me.tabShorts = New System.Windows.Forms.TabPage()
    Me.txtShorts = New System.Windows.Forms.TextBox()
    Me.tabFeatures = New System.Windows.Forms.TabPage()
    Me.txtNetPotential = New System.Windows.Forms.TextBox()
    Me.txtPinFunction = New System.Windows.Forms.TextBox()
    Me.txtPinDirection = New System.Windows.Forms.TextBox()
    Me.txtXSize = New System.Windows.Forms.TextBox()
    Me.txtPadShape = New System.Windows.Forms.TextBox()
    Me.txtTechnology = New System.Windows.Forms.TextBox()
    Me.txtDrillSize = New System.Windows.Forms.TextBox()
    Me.txtYSize = New System.Windows.Forms.TextBox()
    Me.txtAccessSurface = New System.Windows.Forms.TextBox()
    Me.Label24 = New System.Windows.Forms.Label()
    Me.Label22 = New System.Windows.Forms.Label()
    Me.Label21 = New System.Windows.Forms.Label()
    Me.Label18 = New System.Windows.Forms.Label()
    Me.Label13 = New System.Windows.Forms.Label()
    Me.Label12 = New System.Windows.Forms.Label()
    Me.Label11 = New System.Windows.Forms.Label()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.tabExternal1 = New System.Windows.Forms.TabPage()
    Me.chkE1Boolean5 = New System.Windows.Forms.CheckBox()
    Me.chkE1Boolean4 = New System.Windows.Forms.CheckBox()
    Me.chkE1Boolean3 = New System.Windows.Forms.CheckBox()
    Me.chkE1Boolean2 = New System.Windows.Forms.CheckBox()
    Me.chkE1Boolean1 = New System.Windows.Forms.CheckBox()
    Me.chkE1Boolean0 = New System.Windows.Forms.CheckBox()
    Me.cboE1Setting5 = New System.Windows.Forms.ComboBox()
    Me.lblE1Text5 = New System.Windows.Forms.Label()
    Me.cboE1Setting4 = New System.Windows.Forms.ComboBox()
    Me.lblE1Text4 = New System.Windows.Forms.Label()
    Me.cboE1Setting3 = New System.Windows.Forms.ComboBox()
    Me.lblE1Text3 = New System.Windows.Forms.Label()
    Me.cboE1Setting2 = New System.Windows.Forms.ComboBox()
    Me.lblE1Text2 = New System.Windows.Forms.Label()
    Me.cboE1Setting1 = New System.Windows.Forms.ComboBox()
    Me.lblE1Text1 = New System.Windows.Forms.Label()
    Me.cboE1Setting0 = New System.Windows.Forms.ComboBox()
    Me.lblE1Text0 = New System.Windows.Forms.Label()
    Me.txtE1Text5 = New System.Windows.Forms.TextBox()
    Me.lblE1Setting5 = New System.Windows.Forms.Label()
    Me.txtE1Text4 = New System.Windows.Forms.TextBox()
    Me.lblE1Setting4 = New System.Windows.Forms.Label()
    Me.txtE1Text3 = New System.Windows.Forms.TextBox()
    Me.lblE1Setting3 = New System.Windows.Forms.Label()
    Me.txtE1Text2 = New System.Windows.Forms.TextBox()
    Me.lblE1Setting2 = New System.Windows.Forms.Label()
    Me.txtE1Text1 = New System.Windows.Forms.TextBox()
    Me.lblE1Setting1 = New System.Windows.Forms.Label()
    Me.txtE1Text0 = New System.Windows.Forms.TextBox()
    Me.lblE1Setting0 = New System.Windows.Forms.Label()
    Me.tabExternal2 = New System.Windows.Forms.TabPage()
    Me.chkE2Boolean5 = New System.Windows.Forms.CheckBox()
    Me.chkE2Boolean4 = New System.Windows.Forms.CheckBox()
    Me.chkE2Boolean3 = New System.Windows.Forms.CheckBox()
    Me.chkE2Boolean2 = New System.Windows.Forms.CheckBox()
    Me.chkE2Boolean1 = New System.Windows.Forms.CheckBox()
    Me.chkE2Boolean0 = New System.Windows.Forms.CheckBox()
    Me.cboE2Setting5 = New System.Windows.Forms.ComboBox()
    Me.lblE2Text5 = New System.Windows.Forms.Label()
    Me.cboE2Setting4 = New System.Windows.Forms.ComboBox()
    Me.lblE2Text4 = New System.Windows.Forms.Label()
    Me.cboE2Setting3 = New System.Windows.Forms.ComboBox()
    Me.lblE2Text3 = New System.Windows.Forms.Label()
    Me.cboE2Setting2 = New System.Windows.Forms.ComboBox()
    Me.lblE2Text2 = New System.Windows.Forms.Label()
    Me.cboE2Setting1 = New System.Windows.Forms.ComboBox()
    Me.lblE2Text1 = New System.Windows.Forms.Label()
    Me.cboE2Setting0 = New System.Windows.Forms.ComboBox()
    Me.lblE2Text0 = New System.Windows.Forms.Label()
    Me.txtE2Text5 = New System.Windows.Forms.TextBox()
    Me.lblE2Setting5 = New System.Windows.Forms.Label()
    Me.txtE2Text4 = New System.Windows.Forms.TextBox()
    Me.lblE2Setting4 = New System.Windows.Forms.Label()
    Me.txtE2Text3 = New System.Windows.Forms.TextBox()
    Me.lblE2Setting3 = New System.Windows.Forms.Label()
    Me.txtE2Text2 = New System.Windows.Forms.TextBox()
    Me.lblE2Setting2 = New System.Windows.Forms.Label()
    Me.txtE2Text1 = New System.Windows.Forms.TextBox()
    Me.lblE2Setting1 = New System.Windows.Forms.Label()
    Me.txtE2Text0 = New System.Windows.Forms.TextBox()
    Me.lblE2Setting0 = New System.Windows.Forms.Label()
    Me.tabExternal3 = New System.Windows.Forms.TabPage()
    Me.chkE3Boolean5 = New System.Windows.Forms.CheckBox()
    Me.chkE3Boolean4 = New System.Windows.Forms.CheckBox()
    Me.chkE3Boolean3 = New System.Windows.Forms.CheckBox()
    Me.chkE3Boolean2 = New System.Windows.Forms.CheckBox()
    Me.chkE3Boolean1 = New System.Windows.Forms.CheckBox()
    Me.chkE3Boolean0 = New System.Windows.Forms.CheckBox()
    Me.cboE3Setting5 = New System.Windows.Forms.ComboBox()
    Me.lblE3Text5 = New System.Windows.Forms.Label()
    Me.cboE3Setting4 = New System.Windows.Forms.ComboBox()
    Me.lblE3Text4 = New System.Windows.Forms.Label()
    Me.cboE3Setting3 = New System.Windows.Forms.ComboBox()
    Me.lblE3Text3 = New System.Windows.Forms.Label()
    Me.cboE3Setting2 = New System.Windows.Forms.ComboBox()
    Me.lblE3Text2 = New System.Windows.Forms.Label()
    Me.cboE3Setting1 = New System.Windows.Forms.ComboBox()
    Me.lblE3Text1 = New System.Windows.Forms.Label()
    Me.cboE3Setting0 = New System.Windows.Forms.ComboBox()
    Me.lblE3Text0 = New System.Windows.Forms.Label()
    Me.txtE3Text5 = New System.Windows.Forms.TextBox()
    Me.lblE3Setting5 = New System.Windows.Forms.Label()
    Me.txtE3Text4 = New System.Windows.Forms.TextBox()
    Me.lblE3Setting4 = New System.Windows.Forms.Label()
    Me.txtE3Text3 = New System.Windows.Forms.TextBox()
    Me.lblE3Setting3 = New System.Windows.Forms.Label()
    Me.txtE3Text2 = New System.Windows.Forms.TextBox()
    Me.lblE3Setting2 = New System.Windows.Forms.Label()
    Me.txtE3Text1 = New System.Windows.Forms.TextBox()
    Me.lblE3Setting1 = New System.Windows.Forms.Label()
    Me.txtE3Text0 = New System.Windows.Forms.TextBox()
    Me.lblE3Setting0 = New System.Windows.Forms.Label()
    Me.tabExternal4 = New System.Windows.Forms.TabPage()
    Me.chkE4Boolean5 = New System.Windows.Forms.CheckBox()
    Me.chkE4Boolean4 = New System.Windows.Forms.CheckBox()
    Me.chkE4Boolean3 = New System.Windows.Forms.CheckBox()
    Me.chkE4Boolean2 = New System.Windows.Forms.CheckBox()
    Me.chkE4Boolean1 = New System.Windows.Forms.CheckBox()
    Me.chkE4Boolean0 = New System.Windows.Forms.CheckBox()
    Me.cboE4Setting5 = New System.Windows.Forms.ComboBox()
    Me.lblE4Text5 = New System.Windows.Forms.Label()
    Me.cboE4Setting4 = New System.Windows.Forms.ComboBox()
    Me.lblE4Text4 = New System.Windows.Forms.Label()
    Me.cboE4Setting3 = New System.Windows.Forms.ComboBox()
    Me.lblE4Text3 = New System.Windows.Forms.Label()
    Me.cboE4Setting2 = New System.Windows.Forms.ComboBox()
    Me.lblE4Text2 = New System.Windows.Forms.Label()
    Me.cboE4Setting1 = New System.Windows.Forms.ComboBox()
    Me.lblE4Text1 = New System.Windows.Forms.Label()
    Me.cboE4Setting0 = New System.Windows.Forms.ComboBox()
    Me.lblE4Text0 = New System.Windows.Forms.Label()
    Me.txtE4Text5 = New System.Windows.Forms.TextBox()
    Me.lblE4Setting5 = New System.Windows.Forms.Label()
    Me.txtE4Text4 = New System.Windows.Forms.TextBox()
    Me.lblE4Setting4 = New System.Windows.Forms.Label()
    Me.txtE4Text3 = New System.Windows.Forms.TextBox()
    Me.lblE4Setting3 = New System.Windows.Forms.Label()
    Me.txtE4Text2 = New System.Windows.Forms.TextBox()
    Me.lblE4Setting2 = New System.Windows.Forms.Label()
    Me.txtE4Text1 = New System.Windows.Forms.TextBox()
    Me.lblE4Setting1 = New System.Windows.Forms.Label()
    Me.txtE4Text0 = New System.Windows.Forms.TextBox()
    Me.lblE4Setting0 = New System.Windows.Forms.Label()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
    Me.btnInstructionsFileLoad = New System.Windows.Forms.Button()
    Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
    CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.GroupBox1.SuspendLayout()
    Me.TabControl.SuspendLayout()
    Me.tabInstructions.SuspendLayout()
    Me.tabProbe.SuspendLayout()
    Me.grpCommon.SuspendLayout()
    Me.grpTest.SuspendLayout()
    Me.tabPulse.SuspendLayout()
    Me.tabShorts.SuspendLayout()
    Me.tabFeatures.SuspendLayout()
    Me.tabExternal1.SuspendLayout()
    Me.tabExternal2.SuspendLayout()
    Me.tabExternal3.SuspendLayout()
    Me.tabExternal4.SuspendLayout()
    Me.SuspendLayout()
    '
    'picImage
    '
    Me.picImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.picImage.Location = New System.Drawing.Point(296, 24)
    Me.picImage.Name = "picImage"
    Me.picImage.Size = New System.Drawing.Size(192, 144)
    Me.picImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
    Me.picImage.TabIndex = 44
    Me.picImage.TabStop = False
    Me.ToolTip1.SetToolTip(Me.picImage, "Camera image of the pin")
    Me.picImage.Visible = False
    '
    'btnHelp
    '
    Me.HelpProvider1.SetHelpKeyword(Me.btnHelp, "Pin Dialog")
    Me.HelpProvider1.SetHelpNavigator(Me.btnHelp, System.Windows.Forms.HelpNavigator.Index)
    Me.btnHelp.Location = New System.Drawing.Point(662, 99)
    Me.btnHelp.Name = "btnHelp"
    Me.HelpProvider1.SetShowHelp(Me.btnHelp, True)
    Me.btnHelp.Size = New System.Drawing.Size(75, 23)
    Me.btnHelp.TabIndex = 8
    Me.btnHelp.Text = "&Help"
    Me.ToolTip1.SetToolTip(Me.btnHelp, "Display context sensitive help for the Pin dialog")
    '
    'btnOK
    '
    Me.btnOK.Location = New System.Drawing.Point(662, 9)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(75, 23)
    Me.btnOK.TabIndex = 3
    Me.btnOK.Text = "&OK"
    Me.ToolTip1.SetToolTip(Me.btnOK, "Closes the dialog and updates the database with the changes made in the dialog. " & _
            "The grid is positioned to view and selects the pin created")
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.txtInstructionsId)
    Me.GroupBox1.Controls.Add(Me.Label26)
    Me.GroupBox1.Controls.Add(Me.chkPause)
    Me.GroupBox1.Controls.Add(Me.chkZ1Image)
    Me.GroupBox1.Controls.Add(Me.chkGetImage)
    Me.GroupBox1.Controls.Add(Me.txtNetName)
    Me.GroupBox1.Controls.Add(Me.Label2)
    Me.GroupBox1.Controls.Add(Me.chkAutoRange)
    Me.GroupBox1.Controls.Add(Me.txtName)
    Me.GroupBox1.Controls.Add(Me.txtCompNetId)
    Me.GroupBox1.Controls.Add(Me.Label15)
    Me.GroupBox1.Controls.Add(Me.txtPinId)
    Me.GroupBox1.Controls.Add(Me.Label10)
    Me.GroupBox1.Controls.Add(Me.txtRelayNumber)
    Me.GroupBox1.Controls.Add(Me.chkScanPin)
    Me.GroupBox1.Controls.Add(Me.txtCorrectionSteps)
    Me.GroupBox1.Controls.Add(Me.txtOrderNumber)
    Me.GroupBox1.Controls.Add(Me.txtNum)
    Me.GroupBox1.Controls.Add(Me.cmbOpenCheckType)
    Me.GroupBox1.Controls.Add(Me.Label16)
    Me.GroupBox1.Controls.Add(Me.Label14)
    Me.GroupBox1.Controls.Add(Me.Label35)
    Me.GroupBox1.Controls.Add(Me.Label34)
    Me.GroupBox1.Controls.Add(Me.Label1)
    Me.GroupBox1.Controls.Add(Me.Label3)
    Me.GroupBox1.Controls.Add(Me.Label4)
    Me.GroupBox1.Controls.Add(Me.Label6)
    Me.GroupBox1.Controls.Add(Me.cboChannel)
    Me.GroupBox1.Controls.Add(Me.chkUniquePin)
    Me.GroupBox1.Location = New System.Drawing.Point(8, 0)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(512, 173)
    Me.GroupBox1.TabIndex = 0
    Me.GroupBox1.TabStop = False
    '
    'txtInstructionsId
    '
    Me.txtInstructionsId.Location = New System.Drawing.Point(432, 141)
    Me.txtInstructionsId.Name = "txtInstructionsId"
    Me.txtInstructionsId.ReadOnly = True
    Me.txtInstructionsId.Size = New System.Drawing.Size(64, 20)
    Me.txtInstructionsId.TabIndex = 63
    Me.ToolTip1.SetToolTip(Me.txtInstructionsId, "The numeric identifier of the parent component or net")
    '
    'Label26
    '
    Me.Label26.Location = New System.Drawing.Point(344, 142)
    Me.Label26.Name = "Label26"
    Me.Label26.Size = New System.Drawing.Size(81, 16)
    Me.Label26.TabIndex = 64
    Me.Label26.Text = "Instructions ID:"
    Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'chkPause
    '
    Me.chkPause.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkPause.Location = New System.Drawing.Point(222, 41)
    Me.chkPause.Name = "chkPause"
    Me.chkPause.Size = New System.Drawing.Size(85, 18)
    Me.chkPause.TabIndex = 62
    Me.chkPause.Text = "Pause:"
    Me.ToolTip1.SetToolTip(Me.chkPause, "When scanning causes the scan to pause and display the Pin instructions")
    '
    'chkZ1Image
    '
    Me.chkZ1Image.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkZ1Image.Location = New System.Drawing.Point(222, 114)
    Me.chkZ1Image.Name = "chkZ1Image"
    Me.chkZ1Image.Size = New System.Drawing.Size(85, 17)
    Me.chkZ1Image.TabIndex = 61
    Me.chkZ1Image.Text = "Z1 Image:"
    Me.ToolTip1.SetToolTip(Me.chkZ1Image, "When getting an image use the Z1 Camera, if unchecked use the Z2 Camera")
    Me.chkZ1Image.UseVisualStyleBackColor = True
    Me.chkZ1Image.Visible = False
    '
    'chkGetImage
    '
    Me.chkGetImage.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkGetImage.Location = New System.Drawing.Point(222, 90)
    Me.chkGetImage.Name = "chkGetImage"
    Me.chkGetImage.Size = New System.Drawing.Size(85, 17)
    Me.chkGetImage.TabIndex = 60
    Me.chkGetImage.Text = "Get Image:"
    Me.ToolTip1.SetToolTip(Me.chkGetImage, "Capture an Image of the pin during scanning instead of a Signature")
    Me.chkGetImage.UseVisualStyleBackColor = True
    Me.chkGetImage.Visible = False
    '
    'txtNetName
    '
    Me.txtNetName.Location = New System.Drawing.Point(102, 64)
    Me.txtNetName.Name = "txtNetName"
    Me.txtNetName.Size = New System.Drawing.Size(88, 20)
    Me.txtNetName.TabIndex = 3
    Me.ToolTip1.SetToolTip(Me.txtNetName, "The net name if a component sequence")
    '
    'Label2
    '
    Me.Label2.Location = New System.Drawing.Point(8, 67)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(88, 16)
    Me.Label2.TabIndex = 59
    Me.Label2.Text = "Net Name:"
    '
    'chkAutoRange
    '
    Me.chkAutoRange.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkAutoRange.Location = New System.Drawing.Point(222, 137)
    Me.chkAutoRange.Name = "chkAutoRange"
    Me.chkAutoRange.Size = New System.Drawing.Size(85, 18)
    Me.chkAutoRange.TabIndex = 6
    Me.chkAutoRange.Text = "Auto Range:"
    Me.ToolTip1.SetToolTip(Me.chkAutoRange, "Set the Auto Range preference for the pin")
    Me.chkAutoRange.Visible = False
    '
    'txtName
    '
    Me.txtName.Location = New System.Drawing.Point(102, 16)
    Me.txtName.Name = "txtName"
    Me.txtName.Size = New System.Drawing.Size(88, 20)
    Me.txtName.TabIndex = 1
    Me.ToolTip1.SetToolTip(Me.txtName, "The name of the pin")
    '
    'txtCompNetId
    '
    Me.txtCompNetId.Location = New System.Drawing.Point(432, 113)
    Me.txtCompNetId.Name = "txtCompNetId"
    Me.txtCompNetId.ReadOnly = True
    Me.txtCompNetId.Size = New System.Drawing.Size(64, 20)
    Me.txtCompNetId.TabIndex = 12
    Me.ToolTip1.SetToolTip(Me.txtCompNetId, "The numeric identifier of the parent component or net")
    '
    'Label15
    '
    Me.Label15.Location = New System.Drawing.Point(344, 115)
    Me.Label15.Name = "Label15"
    Me.Label15.Size = New System.Drawing.Size(81, 16)
    Me.Label15.TabIndex = 57
    Me.Label15.Text = "Component ID:"
    Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'txtPinId
    '
    Me.txtPinId.Location = New System.Drawing.Point(432, 87)
    Me.txtPinId.Name = "txtPinId"
    Me.txtPinId.ReadOnly = True
    Me.txtPinId.Size = New System.Drawing.Size(64, 20)
    Me.txtPinId.TabIndex = 11
    Me.ToolTip1.SetToolTip(Me.txtPinId, "System created unique number to identify each pin")
    '
    'Label10
    '
    Me.Label10.Location = New System.Drawing.Point(344, 89)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(81, 16)
    Me.Label10.TabIndex = 55
    Me.Label10.Text = "Pin ID:"
    Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'txtRelayNumber
    '
    Me.txtRelayNumber.Location = New System.Drawing.Point(432, 16)
    Me.txtRelayNumber.Name = "txtRelayNumber"
    Me.txtRelayNumber.Size = New System.Drawing.Size(64, 20)
    Me.txtRelayNumber.TabIndex = 9
    Me.ToolTip1.SetToolTip(Me.txtRelayNumber, "This is the number of the actual Scanner relay to be set for the pin")
    '
    'chkScanPin
    '
    Me.chkScanPin.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkScanPin.Location = New System.Drawing.Point(222, 16)
    Me.chkScanPin.Name = "chkScanPin"
    Me.chkScanPin.Size = New System.Drawing.Size(85, 18)
    Me.chkScanPin.TabIndex = 8
    Me.chkScanPin.Text = "Scan Pin:"
    Me.ToolTip1.SetToolTip(Me.chkScanPin, "Uncheck if the pin is to be skipped during scanning")
    '
    'txtCorrectionSteps
    '
    Me.txtCorrectionSteps.Location = New System.Drawing.Point(102, 88)
    Me.txtCorrectionSteps.Name = "txtCorrectionSteps"
    Me.txtCorrectionSteps.Size = New System.Drawing.Size(88, 20)
    Me.txtCorrectionSteps.TabIndex = 4
    Me.ToolTip1.SetToolTip(Me.txtCorrectionSteps, "The number of times the Access Prober corrects its position to get to the pin")
    '
    'txtOrderNumber
    '
    Me.txtOrderNumber.Location = New System.Drawing.Point(432, 40)
    Me.txtOrderNumber.Name = "txtOrderNumber"
    Me.txtOrderNumber.Size = New System.Drawing.Size(64, 20)
    Me.txtOrderNumber.TabIndex = 10
    Me.ToolTip1.SetToolTip(Me.txtOrderNumber, "Used to create customer sort order of the pins")
    '
    'txtNum
    '
    Me.txtNum.Location = New System.Drawing.Point(102, 41)
    Me.txtNum.Name = "txtNum"
    Me.txtNum.ReadOnly = True
    Me.txtNum.Size = New System.Drawing.Size(88, 20)
    Me.txtNum.TabIndex = 2
    '
    'cmbOpenCheckType
    '
    Me.cmbOpenCheckType.Location = New System.Drawing.Point(888, 320)
    Me.cmbOpenCheckType.Name = "cmbOpenCheckType"
    Me.cmbOpenCheckType.Size = New System.Drawing.Size(72, 21)
    Me.cmbOpenCheckType.TabIndex = 52
    '
    'Label16
    '
    Me.Label16.AutoSize = True
    Me.Label16.Location = New System.Drawing.Point(8, 91)
    Me.Label16.Name = "Label16"
    Me.Label16.Size = New System.Drawing.Size(88, 13)
    Me.Label16.TabIndex = 41
    Me.Label16.Text = "Correction Steps:"
    Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label14
    '
    Me.Label14.Location = New System.Drawing.Point(344, 16)
    Me.Label14.Name = "Label14"
    Me.Label14.Size = New System.Drawing.Size(80, 16)
    Me.Label14.TabIndex = 38
    Me.Label14.Text = "Relay Number:"
    Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label35
    '
    Me.Label35.Location = New System.Drawing.Point(8, 41)
    Me.Label35.Name = "Label35"
    Me.Label35.Size = New System.Drawing.Size(88, 16)
    Me.Label35.TabIndex = 35
    Me.Label35.Text = "Pin Number:"
    Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label34
    '
    Me.Label34.Location = New System.Drawing.Point(344, 40)
    Me.Label34.Name = "Label34"
    Me.Label34.Size = New System.Drawing.Size(80, 16)
    Me.Label34.TabIndex = 34
    Me.Label34.Text = "Order Number:"
    Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label1
    '
    Me.Label1.Location = New System.Drawing.Point(8, 16)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(88, 16)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "Pin Name:"
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label3
    '
    Me.Label3.Location = New System.Drawing.Point(8, 113)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(61, 16)
    Me.Label3.TabIndex = 2
    Me.Label3.Text = "Channel:"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label4
    '
    Me.Label4.Location = New System.Drawing.Point(376, 288)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(144, 16)
    Me.Label4.TabIndex = 3
    Me.Label4.Text = "Top Name:"
    '
    'Label6
    '
    Me.Label6.Location = New System.Drawing.Point(376, 320)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(144, 16)
    Me.Label6.TabIndex = 5
    Me.Label6.Text = "Bottom Name:"
    '
    'cboChannel
    '
    Me.cboChannel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboChannel.Location = New System.Drawing.Point(102, 114)
    Me.cboChannel.Name = "cboChannel"
    Me.cboChannel.Size = New System.Drawing.Size(72, 21)
    Me.cboChannel.TabIndex = 5
    Me.ToolTip1.SetToolTip(Me.cboChannel, "Set the Tracker channel to be used to capture signatures")
    '
    'chkUniquePin
    '
    Me.chkUniquePin.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkUniquePin.Location = New System.Drawing.Point(222, 65)
    Me.chkUniquePin.Name = "chkUniquePin"
    Me.chkUniquePin.Size = New System.Drawing.Size(85, 18)
    Me.chkUniquePin.TabIndex = 7
    Me.chkUniquePin.Text = "Unique Pin:"
    Me.ToolTip1.SetToolTip(Me.chkUniquePin, "Check if the pin is on a net with two or less nodes, used for isolating faults")
    Me.chkUniquePin.Visible = False
    '
    'cboPulseType
    '
    Me.cboPulseType.Location = New System.Drawing.Point(88, 48)
    Me.cboPulseType.Name = "cboPulseType"
    Me.cboPulseType.Size = New System.Drawing.Size(88, 21)
    Me.cboPulseType.TabIndex = 1
    Me.ToolTip1.SetToolTip(Me.cboPulseType, "Set the Pulse Generator to positive, negative or both output")
    '
    'cboPulseLevel
    '
    Me.cboPulseLevel.Location = New System.Drawing.Point(88, 80)
    Me.cboPulseLevel.Name = "cboPulseLevel"
    Me.cboPulseLevel.Size = New System.Drawing.Size(88, 21)
    Me.cboPulseLevel.TabIndex = 2
    Me.ToolTip1.SetToolTip(Me.cboPulseLevel, "Set the level of the Pulse Generator")
    '
    'cboPulse
    '
    Me.cboPulse.Location = New System.Drawing.Point(88, 16)
    Me.cboPulse.Name = "cboPulse"
    Me.cboPulse.Size = New System.Drawing.Size(88, 21)
    Me.cboPulse.TabIndex = 0
    Me.ToolTip1.SetToolTip(Me.cboPulse, "Set the mode of the Pulse Genarator")
    '
    'Label19
    '
    Me.Label19.Location = New System.Drawing.Point(16, 48)
    Me.Label19.Name = "Label19"
    Me.Label19.Size = New System.Drawing.Size(66, 20)
    Me.Label19.TabIndex = 40
    Me.Label19.Text = "Pulse Type:"
    Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label17
    '
    Me.Label17.Location = New System.Drawing.Point(16, 16)
    Me.Label17.Name = "Label17"
    Me.Label17.Size = New System.Drawing.Size(66, 20)
    Me.Label17.TabIndex = 39
    Me.Label17.Text = "Pulse:"
    Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label32
    '
    Me.Label32.Location = New System.Drawing.Point(16, 80)
    Me.Label32.Name = "Label32"
    Me.Label32.Size = New System.Drawing.Size(66, 20)
    Me.Label32.TabIndex = 32
    Me.Label32.Text = "Pulse Level:"
    Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'btnButtons
    '
    Me.btnButtons.Location = New System.Drawing.Point(662, 70)
    Me.btnButtons.Name = "btnButtons"
    Me.btnButtons.Size = New System.Drawing.Size(75, 23)
    Me.btnButtons.TabIndex = 7
    Me.btnButtons.Text = "&Buttons..."
    Me.ToolTip1.SetToolTip(Me.btnButtons, "Display the Buttons dialog for the current pin")
    Me.btnButtons.Visible = False
    '
    'btnCancel
    '
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnCancel.Location = New System.Drawing.Point(662, 41)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(75, 23)
    Me.btnCancel.TabIndex = 4
    Me.btnCancel.Text = "&Cancel"
    Me.ToolTip1.SetToolTip(Me.btnCancel, "Closes the dialog and without updating the database with the changes made in the " & _
            "dialog")
    '
    'TabControl
    '
    Me.TabControl.Controls.Add(Me.tabInstructions)
    Me.TabControl.Controls.Add(Me.tabProbe)
    Me.TabControl.Controls.Add(Me.tabPulse)
    Me.TabControl.Controls.Add(Me.tabShorts)
    Me.TabControl.Controls.Add(Me.tabFeatures)
    Me.TabControl.Controls.Add(Me.tabExternal1)
    Me.TabControl.Controls.Add(Me.tabExternal2)
    Me.TabControl.Controls.Add(Me.tabExternal3)
    Me.TabControl.Controls.Add(Me.tabExternal4)
    Me.TabControl.Location = New System.Drawing.Point(8, 179)
    Me.TabControl.Name = "TabControl"
    Me.TabControl.SelectedIndex = 0
    Me.TabControl.Size = New System.Drawing.Size(648, 266)
    Me.TabControl.TabIndex = 1
    '
    'tabInstructions
    '
    Me.tabInstructions.Controls.Add(Me.recInstructions)
    Me.tabInstructions.Controls.Add(Me.rtbInstructions)
    Me.tabInstructions.Location = New System.Drawing.Point(4, 22)
    Me.tabInstructions.Name = "tabInstructions"
    Me.tabInstructions.Size = New System.Drawing.Size(640, 240)
    Me.tabInstructions.TabIndex = 7
    Me.tabInstructions.Text = "Instructions"
    Me.tabInstructions.UseVisualStyleBackColor = True
    '
    'recInstructions
    '
    Me.recInstructions.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Draft
    Me.recInstructions.Dock = System.Windows.Forms.DockStyle.Fill
    Me.recInstructions.Location = New System.Drawing.Point(0, 0)
    Me.recInstructions.Name = "recInstructions"
    Me.recInstructions.Size = New System.Drawing.Size(640, 240)
    Me.recInstructions.TabIndex = 1
    '
    'rtbInstructions
    '
    Me.rtbInstructions.Dock = System.Windows.Forms.DockStyle.Fill
    Me.rtbInstructions.EnableAutoDragDrop = True
    Me.rtbInstructions.Location = New System.Drawing.Point(0, 0)
    Me.rtbInstructions.Name = "rtbInstructions"
    Me.rtbInstructions.Size = New System.Drawing.Size(640, 240)
    Me.rtbInstructions.TabIndex = 0
    Me.rtbInstructions.Text = ""
    '
    'tabProbe
    '
    Me.tabProbe.Controls.Add(Me.chkUsePulse)
    Me.tabProbe.Controls.Add(Me.grpCommon)
    Me.tabProbe.Controls.Add(Me.grpTest)
    Me.tabProbe.Controls.Add(Me.picImage)
    Me.tabProbe.Location = New System.Drawing.Point(4, 22)
    Me.tabProbe.Name = "tabProbe"
    Me.tabProbe.Size = New System.Drawing.Size(640, 240)
    Me.tabProbe.TabIndex = 0
    Me.tabProbe.Text = "Prober"
    Me.tabProbe.UseVisualStyleBackColor = True
    '
    'chkUsePulse
    '
    Me.chkUsePulse.AutoSize = True
    Me.chkUsePulse.Location = New System.Drawing.Point(27, 175)
    Me.chkUsePulse.Name = "chkUsePulse"
    Me.chkUsePulse.Size = New System.Drawing.Size(74, 17)
    Me.chkUsePulse.TabIndex = 77
    Me.chkUsePulse.Text = "Use Pulse"
    Me.ToolTip1.SetToolTip(Me.chkUsePulse, "Checking connects Tracker Pulse Generator to Z1 or Z2 Prober. See Z1 Pulse.")
    Me.chkUsePulse.UseVisualStyleBackColor = True
    '
    'grpCommon
    '
    Me.grpCommon.Controls.Add(Me.Label28)
    Me.grpCommon.Controls.Add(Me.txtCommonProbeX)
    Me.grpCommon.Controls.Add(Me.txtCommonProbeY)
    Me.grpCommon.Controls.Add(Me.txtCommonProbeZ)
    Me.grpCommon.Controls.Add(Me.Label23)
    Me.grpCommon.Controls.Add(Me.Label25)
    Me.grpCommon.Location = New System.Drawing.Point(142, 16)
    Me.grpCommon.Name = "grpCommon"
    Me.grpCommon.Size = New System.Drawing.Size(136, 152)
    Me.grpCommon.TabIndex = 76
    Me.grpCommon.TabStop = False
    Me.grpCommon.Text = "Z2"
    '
    'Label28
    '
    Me.Label28.Location = New System.Drawing.Point(16, 72)
    Me.Label28.Name = "Label28"
    Me.Label28.Size = New System.Drawing.Size(40, 16)
    Me.Label28.TabIndex = 79
    Me.Label28.Text = "Z:"
    Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'txtCommonProbeX
    '
    Me.txtCommonProbeX.Location = New System.Drawing.Point(64, 19)
    Me.txtCommonProbeX.Name = "txtCommonProbeX"
    Me.txtCommonProbeX.ReadOnly = True
    Me.txtCommonProbeX.Size = New System.Drawing.Size(56, 20)
    Me.txtCommonProbeX.TabIndex = 1
    Me.txtCommonProbeX.Text = "0"
    Me.ToolTip1.SetToolTip(Me.txtCommonProbeX, "The X coordinate of the pin stored in Board Unit of Measure")
    '
    'txtCommonProbeY
    '
    Me.txtCommonProbeY.Location = New System.Drawing.Point(64, 45)
    Me.txtCommonProbeY.Name = "txtCommonProbeY"
    Me.txtCommonProbeY.ReadOnly = True
    Me.txtCommonProbeY.Size = New System.Drawing.Size(56, 20)
    Me.txtCommonProbeY.TabIndex = 2
    Me.txtCommonProbeY.Text = "0"
    Me.ToolTip1.SetToolTip(Me.txtCommonProbeY, "The Y coordinate of the pin stored in Board Unit of Measure")
    '
    'txtCommonProbeZ
    '
    Me.txtCommonProbeZ.Location = New System.Drawing.Point(64, 71)
    Me.txtCommonProbeZ.Name = "txtCommonProbeZ"
    Me.txtCommonProbeZ.ReadOnly = True
    Me.txtCommonProbeZ.Size = New System.Drawing.Size(56, 20)
    Me.txtCommonProbeZ.TabIndex = 3
    Me.txtCommonProbeZ.Text = "0"
    Me.ToolTip1.SetToolTip(Me.txtCommonProbeZ, "The Z coordinate of the pin stored in Board Unit of Measure")
    '
    'Label23
    '
    Me.Label23.Location = New System.Drawing.Point(16, 20)
    Me.Label23.Name = "Label23"
    Me.Label23.Size = New System.Drawing.Size(40, 16)
    Me.Label23.TabIndex = 82
    Me.Label23.Text = "X:"
    Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label25
    '
    Me.Label25.Location = New System.Drawing.Point(16, 46)
    Me.Label25.Name = "Label25"
    Me.Label25.Size = New System.Drawing.Size(40, 16)
    Me.Label25.TabIndex = 81
    Me.Label25.Text = "Y"
    Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'grpTest
    '
    Me.grpTest.Controls.Add(Me.chkZ1Pulse)
    Me.grpTest.Controls.Add(Me.chkZ1Signal)
    Me.grpTest.Controls.Add(Me.Label5)
    Me.grpTest.Controls.Add(Me.txtTestProbeY)
    Me.grpTest.Controls.Add(Me.txtTestProbeX)
    Me.grpTest.Controls.Add(Me.txtTestProbeZ)
    Me.grpTest.Controls.Add(Me.Label20)
    Me.grpTest.Controls.Add(Me.Label8)
    Me.grpTest.Location = New System.Drawing.Point(8, 16)
    Me.grpTest.Name = "grpTest"
    Me.grpTest.Size = New System.Drawing.Size(128, 152)
    Me.grpTest.TabIndex = 75
    Me.grpTest.TabStop = False
    Me.grpTest.Text = "Z1"
    '
    'chkZ1Pulse
    '
    Me.chkZ1Pulse.AutoSize = True
    Me.chkZ1Pulse.Location = New System.Drawing.Point(19, 121)
    Me.chkZ1Pulse.Name = "chkZ1Pulse"
    Me.chkZ1Pulse.Size = New System.Drawing.Size(68, 17)
    Me.chkZ1Pulse.TabIndex = 76
    Me.chkZ1Pulse.Text = "Z1 Pulse"
    Me.ToolTip1.SetToolTip(Me.chkZ1Pulse, "Checking connects Tracker Pulse Generator to Z1 Probe if Use Pulse is Checked, Un" & _
            "checking connects Tracker Pulse Generator to Z2 Probe if Use Pulse is Checked.")
    Me.chkZ1Pulse.UseVisualStyleBackColor = True
    '
    'chkZ1Signal
    '
    Me.chkZ1Signal.AutoSize = True
    Me.chkZ1Signal.Location = New System.Drawing.Point(19, 97)
    Me.chkZ1Signal.Name = "chkZ1Signal"
    Me.chkZ1Signal.Size = New System.Drawing.Size(71, 17)
    Me.chkZ1Signal.TabIndex = 75
    Me.chkZ1Signal.Text = "Z1 Signal"
    Me.ToolTip1.SetToolTip(Me.chkZ1Signal, "Checking connects Tracker Signal to Z1 Probe and Common to Z2 Probe.")
    Me.chkZ1Signal.UseVisualStyleBackColor = True
    '
    'Label5
    '
    Me.Label5.Location = New System.Drawing.Point(16, 20)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(40, 16)
    Me.Label5.TabIndex = 73
    Me.Label5.Text = "X:"
    Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'txtTestProbeY
    '
    Me.txtTestProbeY.Location = New System.Drawing.Point(66, 45)
    Me.txtTestProbeY.Name = "txtTestProbeY"
    Me.txtTestProbeY.ReadOnly = True
    Me.txtTestProbeY.Size = New System.Drawing.Size(56, 20)
    Me.txtTestProbeY.TabIndex = 1
    Me.txtTestProbeY.Text = "0"
    Me.ToolTip1.SetToolTip(Me.txtTestProbeY, "The Y coordinate of the pin stored in Board Unit of Measure")
    '
    'txtTestProbeX
    '
    Me.txtTestProbeX.Location = New System.Drawing.Point(66, 19)
    Me.txtTestProbeX.Name = "txtTestProbeX"
    Me.txtTestProbeX.ReadOnly = True
    Me.txtTestProbeX.Size = New System.Drawing.Size(56, 20)
    Me.txtTestProbeX.TabIndex = 0
    Me.txtTestProbeX.Text = "0"
    Me.ToolTip1.SetToolTip(Me.txtTestProbeX, "The X coordinate of the pin stored in Board Unit of Measure")
    '
    'txtTestProbeZ
    '
    Me.txtTestProbeZ.Location = New System.Drawing.Point(66, 71)
    Me.txtTestProbeZ.Name = "txtTestProbeZ"
    Me.txtTestProbeZ.ReadOnly = True
    Me.txtTestProbeZ.Size = New System.Drawing.Size(56, 20)
    Me.txtTestProbeZ.TabIndex = 2
    Me.txtTestProbeZ.Text = "0"
    Me.ToolTip1.SetToolTip(Me.txtTestProbeZ, "The Z coordinate of the pin stored in Board Unit of Measure")
    '
    'Label20
    '
    Me.Label20.Location = New System.Drawing.Point(16, 72)
    Me.Label20.Name = "Label20"
    Me.Label20.Size = New System.Drawing.Size(40, 16)
    Me.Label20.TabIndex = 74
    Me.Label20.Text = "Z:"
    Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label8
    '
    Me.Label8.Location = New System.Drawing.Point(16, 48)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(40, 12)
    Me.Label8.TabIndex = 72
    Me.Label8.Text = "Y:"
    Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'tabPulse
    '
    Me.tabPulse.Controls.Add(Me.cboDutyCycle)
    Me.tabPulse.Controls.Add(Me.Label31)
    Me.tabPulse.Controls.Add(Me.Label19)
    Me.tabPulse.Controls.Add(Me.Label17)
    Me.tabPulse.Controls.Add(Me.Label32)
    Me.tabPulse.Controls.Add(Me.cboPulseType)
    Me.tabPulse.Controls.Add(Me.cboPulseLevel)
    Me.tabPulse.Controls.Add(Me.cboPulse)
    Me.tabPulse.Location = New System.Drawing.Point(4, 22)
    Me.tabPulse.Name = "tabPulse"
    Me.tabPulse.Size = New System.Drawing.Size(640, 240)
    Me.tabPulse.TabIndex = 1
    Me.tabPulse.Text = "Pulse"
    Me.tabPulse.UseVisualStyleBackColor = True
    '
    'cboDutyCycle
    '
    Me.cboDutyCycle.Location = New System.Drawing.Point(88, 112)
    Me.cboDutyCycle.Name = "cboDutyCycle"
    Me.cboDutyCycle.Size = New System.Drawing.Size(88, 21)
    Me.cboDutyCycle.TabIndex = 3
    Me.ToolTip1.SetToolTip(Me.cboDutyCycle, "Set the percentage that the Pulse Generator signal is ON")
    '
    'Label31
    '
    Me.Label31.Location = New System.Drawing.Point(16, 112)
    Me.Label31.Name = "Label31"
    Me.Label31.Size = New System.Drawing.Size(72, 16)
    Me.Label31.TabIndex = 42
    Me.Label31.Text = "Duty Cycle:"
    Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'tabShorts
    '
    Me.tabShorts.Controls.Add(Me.txtShorts)
    Me.tabShorts.Location = New System.Drawing.Point(4, 22)
    Me.tabShorts.Name = "tabShorts"
    Me.tabShorts.Size = New System.Drawing.Size(640, 240)
    Me.tabShorts.TabIndex = 2
    Me.tabShorts.Text = "Shorts"
    Me.ToolTip1.SetToolTip(Me.tabShorts, "This bits array stores the pins that should be shorted. This handles Full Check o" & _
            "ne pin per bit or adjacent pin")
    Me.tabShorts.UseVisualStyleBackColor = True
    '
    'txtShorts
    '
    Me.txtShorts.Location = New System.Drawing.Point(12, 11)
    Me.txtShorts.Multiline = True
    Me.txtShorts.Name = "txtShorts"
    Me.txtShorts.ReadOnly = True
    Me.txtShorts.Size = New System.Drawing.Size(480, 152)
    Me.txtShorts.TabIndex = 0
    '
    'tabFeatures
    '
    Me.tabFeatures.Controls.Add(Me.txtNetPotential)
    Me.tabFeatures.Controls.Add(Me.txtPinFunction)
    Me.tabFeatures.Controls.Add(Me.txtPinDirection)
    Me.tabFeatures.Controls.Add(Me.txtXSize)
    Me.tabFeatures.Controls.Add(Me.txtPadShape)
    Me.tabFeatures.Controls.Add(Me.txtTechnology)
    Me.tabFeatures.Controls.Add(Me.txtDrillSize)
    Me.tabFeatures.Controls.Add(Me.txtYSize)
    Me.tabFeatures.Controls.Add(Me.txtAccessSurface)
    Me.tabFeatures.Controls.Add(Me.Label24)
    Me.tabFeatures.Controls.Add(Me.Label22)
    Me.tabFeatures.Controls.Add(Me.Label21)
    Me.tabFeatures.Controls.Add(Me.Label18)
    Me.tabFeatures.Controls.Add(Me.Label13)
    Me.tabFeatures.Controls.Add(Me.Label12)
    Me.tabFeatures.Controls.Add(Me.Label11)
    Me.tabFeatures.Controls.Add(Me.Label9)
    Me.tabFeatures.Controls.Add(Me.Label7)
    Me.tabFeatures.Location = New System.Drawing.Point(4, 22)
    Me.tabFeatures.Name = "tabFeatures"
    Me.tabFeatures.Size = New System.Drawing.Size(640, 240)
    Me.tabFeatures.TabIndex = 8
    Me.tabFeatures.Text = "Features"
    Me.tabFeatures.UseVisualStyleBackColor = True
    '
    'txtNetPotential
    '
    Me.txtNetPotential.Location = New System.Drawing.Point(92, 40)
    Me.txtNetPotential.Name = "txtNetPotential"
    Me.txtNetPotential.Size = New System.Drawing.Size(121, 20)
    Me.txtNetPotential.TabIndex = 17
    Me.ToolTip1.SetToolTip(Me.txtNetPotential, "The voltage level of the net. Normally imported with CAD data.")
    '
    'txtPinFunction
    '
    Me.txtPinFunction.Location = New System.Drawing.Point(92, 66)
    Me.txtPinFunction.Name = "txtPinFunction"
    Me.txtPinFunction.Size = New System.Drawing.Size(121, 20)
    Me.txtPinFunction.TabIndex = 16
    Me.ToolTip1.SetToolTip(Me.txtPinFunction, "The electrical function of the pin. Normally imported with CAD data.")
    '
    'txtPinDirection
    '
    Me.txtPinDirection.Location = New System.Drawing.Point(92, 92)
    Me.txtPinDirection.Name = "txtPinDirection"
    Me.txtPinDirection.Size = New System.Drawing.Size(121, 20)
    Me.txtPinDirection.TabIndex = 15
    Me.ToolTip1.SetToolTip(Me.txtPinDirection, "Input/Output function of the pin. Normally imported with CAD data.")
    '
    'txtXSize
    '
    Me.txtXSize.Location = New System.Drawing.Point(92, 118)
    Me.txtXSize.Name = "txtXSize"
    Me.txtXSize.Size = New System.Drawing.Size(121, 20)
    Me.txtXSize.TabIndex = 14
    Me.ToolTip1.SetToolTip(Me.txtXSize, "The X size of the pin pad. Normally imported with CAD data.")
    '
    'txtPadShape
    '
    Me.txtPadShape.Location = New System.Drawing.Point(285, 14)
    Me.txtPadShape.Name = "txtPadShape"
    Me.txtPadShape.Size = New System.Drawing.Size(136, 20)
    Me.txtPadShape.TabIndex = 13
    Me.ToolTip1.SetToolTip(Me.txtPadShape, "The shape of the pin pad. Normally imported with CAD data.")
    '
    'txtTechnology
    '
    Me.txtTechnology.Location = New System.Drawing.Point(285, 40)
    Me.txtTechnology.Name = "txtTechnology"
    Me.txtTechnology.Size = New System.Drawing.Size(136, 20)
    Me.txtTechnology.TabIndex = 12
    Me.ToolTip1.SetToolTip(Me.txtTechnology, "The mounting technology of the pin. Normally imported with CAD data.")
    '
    'txtDrillSize
    '
    Me.txtDrillSize.Location = New System.Drawing.Point(285, 66)
    Me.txtDrillSize.Name = "txtDrillSize"
    Me.txtDrillSize.Size = New System.Drawing.Size(136, 20)
    Me.txtDrillSize.TabIndex = 11
    Me.ToolTip1.SetToolTip(Me.txtDrillSize, "The size of the frilled hole of the pin. Normally imported with CAD data.")
    '
    'txtYSize
    '
    Me.txtYSize.Location = New System.Drawing.Point(92, 144)
    Me.txtYSize.Name = "txtYSize"
    Me.txtYSize.Size = New System.Drawing.Size(121, 20)
    Me.txtYSize.TabIndex = 10
    Me.ToolTip1.SetToolTip(Me.txtYSize, "The X size of the pin pad. Normally imported with CAD data.")
    '
    'txtAccessSurface
    '
    Me.txtAccessSurface.Location = New System.Drawing.Point(92, 14)
    Me.txtAccessSurface.Name = "txtAccessSurface"
    Me.txtAccessSurface.Size = New System.Drawing.Size(121, 20)
    Me.txtAccessSurface.TabIndex = 9
    Me.ToolTip1.SetToolTip(Me.txtAccessSurface, "The side(s) of the board that the component can be access. Normally imported with " & _
            "CAD data.")
    '
    'Label24
    '
    Me.Label24.AutoSize = True
    Me.Label24.Location = New System.Drawing.Point(4, 43)
    Me.Label24.Name = "Label24"
    Me.Label24.Size = New System.Drawing.Size(68, 13)
    Me.Label24.TabIndex = 8
    Me.Label24.Text = "Net Potential"
    '
    'Label22
    '
    Me.Label22.AutoSize = True
    Me.Label22.Location = New System.Drawing.Point(4, 69)
    Me.Label22.Name = "Label22"
    Me.Label22.Size = New System.Drawing.Size(66, 13)
    Me.Label22.TabIndex = 7
    Me.Label22.Text = "Pin Function"
    '
    'Label21
    '
    Me.Label21.AutoSize = True
    Me.Label21.Location = New System.Drawing.Point(4, 95)
    Me.Label21.Name = "Label21"
    Me.Label21.Size = New System.Drawing.Size(67, 13)
    Me.Label21.TabIndex = 6
    Me.Label21.Text = "Pin Direction"
    '
    'Label18
    '
    Me.Label18.AutoSize = True
    Me.Label18.Location = New System.Drawing.Point(4, 121)
    Me.Label18.Name = "Label18"
    Me.Label18.Size = New System.Drawing.Size(37, 13)
    Me.Label18.TabIndex = 5
    Me.Label18.Text = "X Size"
    '
    'Label13
    '
    Me.Label13.AutoSize = True
    Me.Label13.Location = New System.Drawing.Point(4, 147)
    Me.Label13.Name = "Label13"
    Me.Label13.Size = New System.Drawing.Size(37, 13)
    Me.Label13.TabIndex = 4
    Me.Label13.Text = "Y Size"
    '
    'Label12
    '
    Me.Label12.AutoSize = True
    Me.Label12.Location = New System.Drawing.Point(219, 17)
    Me.Label12.Name = "Label12"
    Me.Label12.Size = New System.Drawing.Size(60, 13)
    Me.Label12.TabIndex = 3
    Me.Label12.Text = "Pad Shape"
    '
    'Label11
    '
    Me.Label11.AutoSize = True
    Me.Label11.Location = New System.Drawing.Point(219, 43)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(63, 13)
    Me.Label11.TabIndex = 2
    Me.Label11.Text = "Technology"
    '
    'Label9
    '
    Me.Label9.AutoSize = True
    Me.Label9.Location = New System.Drawing.Point(219, 69)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(47, 13)
    Me.Label9.TabIndex = 1
    Me.Label9.Text = "Drill Size"
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Location = New System.Drawing.Point(4, 17)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(82, 13)
    Me.Label7.TabIndex = 0
    Me.Label7.Text = "Access Surface"
    '
    'tabExternal1
    '
    Me.tabExternal1.Controls.Add(Me.chkE1Boolean5)
    Me.tabExternal1.Controls.Add(Me.chkE1Boolean4)
    Me.tabExternal1.Controls.Add(Me.chkE1Boolean3)
    Me.tabExternal1.Controls.Add(Me.chkE1Boolean2)
    Me.tabExternal1.Controls.Add(Me.chkE1Boolean1)
    Me.tabExternal1.Controls.Add(Me.chkE1Boolean0)
    Me.tabExternal1.Controls.Add(Me.cboE1Setting5)
    Me.tabExternal1.Controls.Add(Me.lblE1Text5)
    Me.tabExternal1.Controls.Add(Me.cboE1Setting4)
    Me.tabExternal1.Controls.Add(Me.lblE1Text4)
    Me.tabExternal1.Controls.Add(Me.cboE1Setting3)
    Me.tabExternal1.Controls.Add(Me.lblE1Text3)
    Me.tabExternal1.Controls.Add(Me.cboE1Setting2)
    Me.tabExternal1.Controls.Add(Me.lblE1Text2)
    Me.tabExternal1.Controls.Add(Me.cboE1Setting1)
    Me.tabExternal1.Controls.Add(Me.lblE1Text1)
    Me.tabExternal1.Controls.Add(Me.cboE1Setting0)
    Me.tabExternal1.Controls.Add(Me.lblE1Text0)
    Me.tabExternal1.Controls.Add(Me.txtE1Text5)
    Me.tabExternal1.Controls.Add(Me.lblE1Setting5)
    Me.tabExternal1.Controls.Add(Me.txtE1Text4)
    Me.tabExternal1.Controls.Add(Me.lblE1Setting4)
    Me.tabExternal1.Controls.Add(Me.txtE1Text3)
    Me.tabExternal1.Controls.Add(Me.lblE1Setting3)
    Me.tabExternal1.Controls.Add(Me.txtE1Text2)
    Me.tabExternal1.Controls.Add(Me.lblE1Setting2)
    Me.tabExternal1.Controls.Add(Me.txtE1Text1)
    Me.tabExternal1.Controls.Add(Me.lblE1Setting1)
    Me.tabExternal1.Controls.Add(Me.txtE1Text0)
    Me.tabExternal1.Controls.Add(Me.lblE1Setting0)
    Me.tabExternal1.Location = New System.Drawing.Point(4, 22)
    Me.tabExternal1.Name = "tabExternal1"
    Me.tabExternal1.Size = New System.Drawing.Size(640, 240)
    Me.tabExternal1.TabIndex = 3
    Me.tabExternal1.Text = "External1"
    Me.tabExternal1.UseVisualStyleBackColor = True
    '
    'chkE1Boolean5
    '
    Me.chkE1Boolean5.AutoSize = True
    Me.chkE1Boolean5.Location = New System.Drawing.Point(406, 145)
    Me.chkE1Boolean5.Name = "chkE1Boolean5"
    Me.chkE1Boolean5.Size = New System.Drawing.Size(71, 17)
    Me.chkE1Boolean5.TabIndex = 89
    Me.chkE1Boolean5.Text = "Boolean5"
    Me.chkE1Boolean5.UseVisualStyleBackColor = True
    '
    'chkE1Boolean4
    '
    Me.chkE1Boolean4.AutoSize = True
    Me.chkE1Boolean4.Location = New System.Drawing.Point(406, 118)
    Me.chkE1Boolean4.Name = "chkE1Boolean4"
    Me.chkE1Boolean4.Size = New System.Drawing.Size(71, 17)
    Me.chkE1Boolean4.TabIndex = 88
    Me.chkE1Boolean4.Text = "Boolean4"
    Me.chkE1Boolean4.UseVisualStyleBackColor = True
    '
    'chkE1Boolean3
    '
    Me.chkE1Boolean3.AutoSize = True
    Me.chkE1Boolean3.Location = New System.Drawing.Point(406, 91)
    Me.chkE1Boolean3.Name = "chkE1Boolean3"
    Me.chkE1Boolean3.Size = New System.Drawing.Size(71, 17)
    Me.chkE1Boolean3.TabIndex = 87
    Me.chkE1Boolean3.Text = "Boolean3"
    Me.chkE1Boolean3.UseVisualStyleBackColor = True
    '
    'chkE1Boolean2
    '
    Me.chkE1Boolean2.AutoSize = True
    Me.chkE1Boolean2.Location = New System.Drawing.Point(406, 64)
    Me.chkE1Boolean2.Name = "chkE1Boolean2"
    Me.chkE1Boolean2.Size = New System.Drawing.Size(71, 17)
    Me.chkE1Boolean2.TabIndex = 86
    Me.chkE1Boolean2.Text = "Boolean2"
    Me.chkE1Boolean2.UseVisualStyleBackColor = True
    '
    'chkE1Boolean1
    '
    Me.chkE1Boolean1.AutoSize = True
    Me.chkE1Boolean1.Location = New System.Drawing.Point(406, 37)
    Me.chkE1Boolean1.Name = "chkE1Boolean1"
    Me.chkE1Boolean1.Size = New System.Drawing.Size(71, 17)
    Me.chkE1Boolean1.TabIndex = 85
    Me.chkE1Boolean1.Text = "Boolean1"
    Me.chkE1Boolean1.UseVisualStyleBackColor = True
    '
    'chkE1Boolean0
    '
    Me.chkE1Boolean0.AutoSize = True
    Me.chkE1Boolean0.Location = New System.Drawing.Point(406, 10)
    Me.chkE1Boolean0.Name = "chkE1Boolean0"
    Me.chkE1Boolean0.Size = New System.Drawing.Size(71, 17)
    Me.chkE1Boolean0.TabIndex = 84
    Me.chkE1Boolean0.Text = "Boolean0"
    Me.chkE1Boolean0.UseVisualStyleBackColor = True
    '
    'cboE1Setting5
    '
    Me.cboE1Setting5.FormattingEnabled = True
    Me.cboE1Setting5.Location = New System.Drawing.Point(111, 144)
    Me.cboE1Setting5.Name = "cboE1Setting5"
    Me.cboE1Setting5.Size = New System.Drawing.Size(100, 21)
    Me.cboE1Setting5.TabIndex = 83
    '
    'lblE1Text5
    '
    Me.lblE1Text5.AutoSize = True
    Me.lblE1Text5.Location = New System.Drawing.Point(217, 148)
    Me.lblE1Text5.Name = "lblE1Text5"
    Me.lblE1Text5.Size = New System.Drawing.Size(34, 13)
    Me.lblE1Text5.TabIndex = 82
    Me.lblE1Text5.Text = "Text5"
    '
    'cboE1Setting4
    '
    Me.cboE1Setting4.FormattingEnabled = True
    Me.cboE1Setting4.Location = New System.Drawing.Point(111, 117)
    Me.cboE1Setting4.Name = "cboE1Setting4"
    Me.cboE1Setting4.Size = New System.Drawing.Size(100, 21)
    Me.cboE1Setting4.TabIndex = 81
    '
    'lblE1Text4
    '
    Me.lblE1Text4.AutoSize = True
    Me.lblE1Text4.Location = New System.Drawing.Point(217, 121)
    Me.lblE1Text4.Name = "lblE1Text4"
    Me.lblE1Text4.Size = New System.Drawing.Size(34, 13)
    Me.lblE1Text4.TabIndex = 80
    Me.lblE1Text4.Text = "Text4"
    '
    'cboE1Setting3
    '
    Me.cboE1Setting3.FormattingEnabled = True
    Me.cboE1Setting3.Location = New System.Drawing.Point(111, 90)
    Me.cboE1Setting3.Name = "cboE1Setting3"
    Me.cboE1Setting3.Size = New System.Drawing.Size(100, 21)
    Me.cboE1Setting3.TabIndex = 79
    '
    'lblE1Text3
    '
    Me.lblE1Text3.AutoSize = True
    Me.lblE1Text3.Location = New System.Drawing.Point(217, 94)
    Me.lblE1Text3.Name = "lblE1Text3"
    Me.lblE1Text3.Size = New System.Drawing.Size(34, 13)
    Me.lblE1Text3.TabIndex = 78
    Me.lblE1Text3.Text = "Text3"
    '
    'cboE1Setting2
    '
    Me.cboE1Setting2.FormattingEnabled = True
    Me.cboE1Setting2.Location = New System.Drawing.Point(111, 63)
    Me.cboE1Setting2.Name = "cboE1Setting2"
    Me.cboE1Setting2.Size = New System.Drawing.Size(100, 21)
    Me.cboE1Setting2.TabIndex = 77
    '
    'lblE1Text2
    '
    Me.lblE1Text2.AutoSize = True
    Me.lblE1Text2.Location = New System.Drawing.Point(217, 68)
    Me.lblE1Text2.Name = "lblE1Text2"
    Me.lblE1Text2.Size = New System.Drawing.Size(34, 13)
    Me.lblE1Text2.TabIndex = 76
    Me.lblE1Text2.Text = "Text2"
    '
    'cboE1Setting1
    '
    Me.cboE1Setting1.FormattingEnabled = True
    Me.cboE1Setting1.Location = New System.Drawing.Point(111, 36)
    Me.cboE1Setting1.Name = "cboE1Setting1"
    Me.cboE1Setting1.Size = New System.Drawing.Size(100, 21)
    Me.cboE1Setting1.TabIndex = 75
    '
    'lblE1Text1
    '
    Me.lblE1Text1.AutoSize = True
    Me.lblE1Text1.Location = New System.Drawing.Point(217, 44)
    Me.lblE1Text1.Name = "lblE1Text1"
    Me.lblE1Text1.Size = New System.Drawing.Size(34, 13)
    Me.lblE1Text1.TabIndex = 74
    Me.lblE1Text1.Text = "Text1"
    '
    'cboE1Setting0
    '
    Me.cboE1Setting0.FormattingEnabled = True
    Me.cboE1Setting0.Location = New System.Drawing.Point(111, 9)
    Me.cboE1Setting0.Name = "cboE1Setting0"
    Me.cboE1Setting0.Size = New System.Drawing.Size(100, 21)
    Me.cboE1Setting0.TabIndex = 73
    '
    'lblE1Text0
    '
    Me.lblE1Text0.AutoSize = True
    Me.lblE1Text0.Location = New System.Drawing.Point(217, 12)
    Me.lblE1Text0.Name = "lblE1Text0"
    Me.lblE1Text0.Size = New System.Drawing.Size(34, 13)
    Me.lblE1Text0.TabIndex = 72
    Me.lblE1Text0.Text = "Text0"
    '
    'txtE1Text5
    '
    Me.txtE1Text5.Location = New System.Drawing.Point(300, 144)
    Me.txtE1Text5.Name = "txtE1Text5"
    Me.txtE1Text5.Size = New System.Drawing.Size(100, 20)
    Me.txtE1Text5.TabIndex = 71
    '
    'lblE1Setting5
    '
    Me.lblE1Setting5.AutoSize = True
    Me.lblE1Setting5.Location = New System.Drawing.Point(28, 148)
    Me.lblE1Setting5.Name = "lblE1Setting5"
    Me.lblE1Setting5.Size = New System.Drawing.Size(46, 13)
    Me.lblE1Setting5.TabIndex = 70
    Me.lblE1Setting5.Text = "Setting5"
    '
    'txtE1Text4
    '
    Me.txtE1Text4.Location = New System.Drawing.Point(300, 117)
    Me.txtE1Text4.Name = "txtE1Text4"
    Me.txtE1Text4.Size = New System.Drawing.Size(100, 20)
    Me.txtE1Text4.TabIndex = 69
    '
    'lblE1Setting4
    '
    Me.lblE1Setting4.AutoSize = True
    Me.lblE1Setting4.Location = New System.Drawing.Point(28, 121)
    Me.lblE1Setting4.Name = "lblE1Setting4"
    Me.lblE1Setting4.Size = New System.Drawing.Size(46, 13)
    Me.lblE1Setting4.TabIndex = 68
    Me.lblE1Setting4.Text = "Setting4"
    '
    'txtE1Text3
    '
    Me.txtE1Text3.Location = New System.Drawing.Point(300, 90)
    Me.txtE1Text3.Name = "txtE1Text3"
    Me.txtE1Text3.Size = New System.Drawing.Size(100, 20)
    Me.txtE1Text3.TabIndex = 67
    '
    'lblE1Setting3
    '
    Me.lblE1Setting3.AutoSize = True
    Me.lblE1Setting3.Location = New System.Drawing.Point(28, 94)
    Me.lblE1Setting3.Name = "lblE1Setting3"
    Me.lblE1Setting3.Size = New System.Drawing.Size(46, 13)
    Me.lblE1Setting3.TabIndex = 66
    Me.lblE1Setting3.Text = "Setting3"
    '
    'txtE1Text2
    '
    Me.txtE1Text2.Location = New System.Drawing.Point(300, 64)
    Me.txtE1Text2.Name = "txtE1Text2"
    Me.txtE1Text2.Size = New System.Drawing.Size(100, 20)
    Me.txtE1Text2.TabIndex = 65
    '
    'lblE1Setting2
    '
    Me.lblE1Setting2.AutoSize = True
    Me.lblE1Setting2.Location = New System.Drawing.Point(28, 67)
    Me.lblE1Setting2.Name = "lblE1Setting2"
    Me.lblE1Setting2.Size = New System.Drawing.Size(46, 13)
    Me.lblE1Setting2.TabIndex = 64
    Me.lblE1Setting2.Text = "Setting2"
    '
    'txtE1Text1
    '
    Me.txtE1Text1.Location = New System.Drawing.Point(300, 36)
    Me.txtE1Text1.Name = "txtE1Text1"
    Me.txtE1Text1.Size = New System.Drawing.Size(100, 20)
    Me.txtE1Text1.TabIndex = 63
    '
    'lblE1Setting1
    '
    Me.lblE1Setting1.AutoSize = True
    Me.lblE1Setting1.Location = New System.Drawing.Point(28, 40)
    Me.lblE1Setting1.Name = "lblE1Setting1"
    Me.lblE1Setting1.Size = New System.Drawing.Size(46, 13)
    Me.lblE1Setting1.TabIndex = 62
    Me.lblE1Setting1.Text = "Setting1"
    '
    'txtE1Text0
    '
    Me.txtE1Text0.Location = New System.Drawing.Point(300, 9)
    Me.txtE1Text0.Name = "txtE1Text0"
    Me.txtE1Text0.Size = New System.Drawing.Size(100, 20)
    Me.txtE1Text0.TabIndex = 61
    '
    'lblE1Setting0
    '
    Me.lblE1Setting0.AutoSize = True
    Me.lblE1Setting0.Location = New System.Drawing.Point(28, 12)
    Me.lblE1Setting0.Name = "lblE1Setting0"
    Me.lblE1Setting0.Size = New System.Drawing.Size(46, 13)
    Me.lblE1Setting0.TabIndex = 60
    Me.lblE1Setting0.Text = "Setting0"
    '
    'tabExternal2
    '
    Me.tabExternal2.Controls.Add(Me.chkE2Boolean5)
    Me.tabExternal2.Controls.Add(Me.chkE2Boolean4)
    Me.tabExternal2.Controls.Add(Me.chkE2Boolean3)
    Me.tabExternal2.Controls.Add(Me.chkE2Boolean2)
    Me.tabExternal2.Controls.Add(Me.chkE2Boolean1)
    Me.tabExternal2.Controls.Add(Me.chkE2Boolean0)
    Me.tabExternal2.Controls.Add(Me.cboE2Setting5)
    Me.tabExternal2.Controls.Add(Me.lblE2Text5)
    Me.tabExternal2.Controls.Add(Me.cboE2Setting4)
    Me.tabExternal2.Controls.Add(Me.lblE2Text4)
    Me.tabExternal2.Controls.Add(Me.cboE2Setting3)
    Me.tabExternal2.Controls.Add(Me.lblE2Text3)
    Me.tabExternal2.Controls.Add(Me.cboE2Setting2)
    Me.tabExternal2.Controls.Add(Me.lblE2Text2)
    Me.tabExternal2.Controls.Add(Me.cboE2Setting1)
    Me.tabExternal2.Controls.Add(Me.lblE2Text1)
    Me.tabExternal2.Controls.Add(Me.cboE2Setting0)
    Me.tabExternal2.Controls.Add(Me.lblE2Text0)
    Me.tabExternal2.Controls.Add(Me.txtE2Text5)
    Me.tabExternal2.Controls.Add(Me.lblE2Setting5)
    Me.tabExternal2.Controls.Add(Me.txtE2Text4)
    Me.tabExternal2.Controls.Add(Me.lblE2Setting4)
    Me.tabExternal2.Controls.Add(Me.txtE2Text3)
    Me.tabExternal2.Controls.Add(Me.lblE2Setting3)
    Me.tabExternal2.Controls.Add(Me.txtE2Text2)
    Me.tabExternal2.Controls.Add(Me.lblE2Setting2)
    Me.tabExternal2.Controls.Add(Me.txtE2Text1)
    Me.tabExternal2.Controls.Add(Me.lblE2Setting1)
    Me.tabExternal2.Controls.Add(Me.txtE2Text0)
    Me.tabExternal2.Controls.Add(Me.lblE2Setting0)
    Me.tabExternal2.Location = New System.Drawing.Point(4, 22)
    Me.tabExternal2.Name = "tabExternal2"
    Me.tabExternal2.Size = New System.Drawing.Size(640, 240)
    Me.tabExternal2.TabIndex = 4
    Me.tabExternal2.Text = "External2"
    Me.tabExternal2.UseVisualStyleBackColor = True
    '
    'chkE2Boolean5
    '
    Me.chkE2Boolean5.AutoSize = True
    Me.chkE2Boolean5.Location = New System.Drawing.Point(406, 145)
    Me.chkE2Boolean5.Name = "chkE2Boolean5"
    Me.chkE2Boolean5.Size = New System.Drawing.Size(71, 17)
    Me.chkE2Boolean5.TabIndex = 119
    Me.chkE2Boolean5.Text = "Boolean5"
    Me.chkE2Boolean5.UseVisualStyleBackColor = True
    '
    'chkE2Boolean4
    '
    Me.chkE2Boolean4.AutoSize = True
    Me.chkE2Boolean4.Location = New System.Drawing.Point(406, 118)
    Me.chkE2Boolean4.Name = "chkE2Boolean4"
    Me.chkE2Boolean4.Size = New System.Drawing.Size(71, 17)
    Me.chkE2Boolean4.TabIndex = 118
    Me.chkE2Boolean4.Text = "Boolean4"
    Me.chkE2Boolean4.UseVisualStyleBackColor = True
    '
    'chkE2Boolean3
    '
    Me.chkE2Boolean3.AutoSize = True
    Me.chkE2Boolean3.Location = New System.Drawing.Point(406, 91)
    Me.chkE2Boolean3.Name = "chkE2Boolean3"
    Me.chkE2Boolean3.Size = New System.Drawing.Size(71, 17)
    Me.chkE2Boolean3.TabIndex = 117
    Me.chkE2Boolean3.Text = "Boolean3"
    Me.chkE2Boolean3.UseVisualStyleBackColor = True
    '
    'chkE2Boolean2
    '
    Me.chkE2Boolean2.AutoSize = True
    Me.chkE2Boolean2.Location = New System.Drawing.Point(406, 64)
    Me.chkE2Boolean2.Name = "chkE2Boolean2"
    Me.chkE2Boolean2.Size = New System.Drawing.Size(71, 17)
    Me.chkE2Boolean2.TabIndex = 116
    Me.chkE2Boolean2.Text = "Boolean2"
    Me.chkE2Boolean2.UseVisualStyleBackColor = True
    '
    'chkE2Boolean1
    '
    Me.chkE2Boolean1.AutoSize = True
    Me.chkE2Boolean1.Location = New System.Drawing.Point(406, 37)
    Me.chkE2Boolean1.Name = "chkE2Boolean1"
    Me.chkE2Boolean1.Size = New System.Drawing.Size(71, 17)
    Me.chkE2Boolean1.TabIndex = 115
    Me.chkE2Boolean1.Text = "Boolean1"
    Me.chkE2Boolean1.UseVisualStyleBackColor = True
    '
    'chkE2Boolean0
    '
    Me.chkE2Boolean0.AutoSize = True
    Me.chkE2Boolean0.Location = New System.Drawing.Point(406, 10)
    Me.chkE2Boolean0.Name = "chkE2Boolean0"
    Me.chkE2Boolean0.Size = New System.Drawing.Size(71, 17)
    Me.chkE2Boolean0.TabIndex = 114
    Me.chkE2Boolean0.Text = "Boolean0"
    Me.chkE2Boolean0.UseVisualStyleBackColor = True
    '
    'cboE2Setting5
    '
    Me.cboE2Setting5.FormattingEnabled = True
    Me.cboE2Setting5.Location = New System.Drawing.Point(111, 144)
    Me.cboE2Setting5.Name = "cboE2Setting5"
    Me.cboE2Setting5.Size = New System.Drawing.Size(100, 21)
    Me.cboE2Setting5.TabIndex = 113
    '
    'lblE2Text5
    '
    Me.lblE2Text5.AutoSize = True
    Me.lblE2Text5.Location = New System.Drawing.Point(217, 148)
    Me.lblE2Text5.Name = "lblE2Text5"
    Me.lblE2Text5.Size = New System.Drawing.Size(34, 13)
    Me.lblE2Text5.TabIndex = 112
    Me.lblE2Text5.Text = "Text5"
    '
    'cboE2Setting4
    '
    Me.cboE2Setting4.FormattingEnabled = True
    Me.cboE2Setting4.Location = New System.Drawing.Point(111, 117)
    Me.cboE2Setting4.Name = "cboE2Setting4"
    Me.cboE2Setting4.Size = New System.Drawing.Size(100, 21)
    Me.cboE2Setting4.TabIndex = 111
    '
    'lblE2Text4
    '
    Me.lblE2Text4.AutoSize = True
    Me.lblE2Text4.Location = New System.Drawing.Point(217, 121)
    Me.lblE2Text4.Name = "lblE2Text4"
    Me.lblE2Text4.Size = New System.Drawing.Size(34, 13)
    Me.lblE2Text4.TabIndex = 110
    Me.lblE2Text4.Text = "Text4"
    '
    'cboE2Setting3
    '
    Me.cboE2Setting3.FormattingEnabled = True
    Me.cboE2Setting3.Location = New System.Drawing.Point(111, 90)
    Me.cboE2Setting3.Name = "cboE2Setting3"
    Me.cboE2Setting3.Size = New System.Drawing.Size(100, 21)
    Me.cboE2Setting3.TabIndex = 109
    '
    'lblE2Text3
    '
    Me.lblE2Text3.AutoSize = True
    Me.lblE2Text3.Location = New System.Drawing.Point(217, 94)
    Me.lblE2Text3.Name = "lblE2Text3"
    Me.lblE2Text3.Size = New System.Drawing.Size(34, 13)
    Me.lblE2Text3.TabIndex = 108
    Me.lblE2Text3.Text = "Text3"
    '
    'cboE2Setting2
    '
    Me.cboE2Setting2.FormattingEnabled = True
    Me.cboE2Setting2.Location = New System.Drawing.Point(111, 63)
    Me.cboE2Setting2.Name = "cboE2Setting2"
    Me.cboE2Setting2.Size = New System.Drawing.Size(100, 21)
    Me.cboE2Setting2.TabIndex = 107
    '
    'lblE2Text2
    '
    Me.lblE2Text2.AutoSize = True
    Me.lblE2Text2.Location = New System.Drawing.Point(217, 68)
    Me.lblE2Text2.Name = "lblE2Text2"
    Me.lblE2Text2.Size = New System.Drawing.Size(34, 13)
    Me.lblE2Text2.TabIndex = 106
    Me.lblE2Text2.Text = "Text2"
    '
    'cboE2Setting1
    '
    Me.cboE2Setting1.FormattingEnabled = True
    Me.cboE2Setting1.Location = New System.Drawing.Point(111, 36)
    Me.cboE2Setting1.Name = "cboE2Setting1"
    Me.cboE2Setting1.Size = New System.Drawing.Size(100, 21)
    Me.cboE2Setting1.TabIndex = 105
    '
    'lblE2Text1
    '
    Me.lblE2Text1.AutoSize = True
    Me.lblE2Text1.Location = New System.Drawing.Point(217, 44)
    Me.lblE2Text1.Name = "lblE2Text1"
    Me.lblE2Text1.Size = New System.Drawing.Size(34, 13)
    Me.lblE2Text1.TabIndex = 104
    Me.lblE2Text1.Text = "Text1"
    '
    'cboE2Setting0
    '
    Me.cboE2Setting0.FormattingEnabled = True
    Me.cboE2Setting0.Location = New System.Drawing.Point(111, 9)
    Me.cboE2Setting0.Name = "cboE2Setting0"
    Me.cboE2Setting0.Size = New System.Drawing.Size(100, 21)
    Me.cboE2Setting0.TabIndex = 103
    '
    'lblE2Text0
    '
    Me.lblE2Text0.AutoSize = True
    Me.lblE2Text0.Location = New System.Drawing.Point(217, 12)
    Me.lblE2Text0.Name = "lblE2Text0"
    Me.lblE2Text0.Size = New System.Drawing.Size(34, 13)
    Me.lblE2Text0.TabIndex = 102
    Me.lblE2Text0.Text = "Text0"
    '
    'txtE2Text5
    '
    Me.txtE2Text5.Location = New System.Drawing.Point(300, 144)
    Me.txtE2Text5.Name = "txtE2Text5"
    Me.txtE2Text5.Size = New System.Drawing.Size(100, 20)
    Me.txtE2Text5.TabIndex = 101
    '
    'lblE2Setting5
    '
    Me.lblE2Setting5.AutoSize = True
    Me.lblE2Setting5.Location = New System.Drawing.Point(28, 148)
    Me.lblE2Setting5.Name = "lblE2Setting5"
    Me.lblE2Setting5.Size = New System.Drawing.Size(46, 13)
    Me.lblE2Setting5.TabIndex = 100
    Me.lblE2Setting5.Text = "Setting5"
    '
    'txtE2Text4
    '
    Me.txtE2Text4.Location = New System.Drawing.Point(300, 117)
    Me.txtE2Text4.Name = "txtE2Text4"
    Me.txtE2Text4.Size = New System.Drawing.Size(100, 20)
    Me.txtE2Text4.TabIndex = 99
    '
    'lblE2Setting4
    '
    Me.lblE2Setting4.AutoSize = True
    Me.lblE2Setting4.Location = New System.Drawing.Point(28, 121)
    Me.lblE2Setting4.Name = "lblE2Setting4"
    Me.lblE2Setting4.Size = New System.Drawing.Size(46, 13)
    Me.lblE2Setting4.TabIndex = 98
    Me.lblE2Setting4.Text = "Setting4"
    '
    'txtE2Text3
    '
    Me.txtE2Text3.Location = New System.Drawing.Point(300, 90)
    Me.txtE2Text3.Name = "txtE2Text3"
    Me.txtE2Text3.Size = New System.Drawing.Size(100, 20)
    Me.txtE2Text3.TabIndex = 97
    '
    'lblE2Setting3
    '
    Me.lblE2Setting3.AutoSize = True
    Me.lblE2Setting3.Location = New System.Drawing.Point(28, 94)
    Me.lblE2Setting3.Name = "lblE2Setting3"
    Me.lblE2Setting3.Size = New System.Drawing.Size(46, 13)
    Me.lblE2Setting3.TabIndex = 96
    Me.lblE2Setting3.Text = "Setting3"
    '
    'txtE2Text2
    '
    Me.txtE2Text2.Location = New System.Drawing.Point(300, 64)
    Me.txtE2Text2.Name = "txtE2Text2"
    Me.txtE2Text2.Size = New System.Drawing.Size(100, 20)
    Me.txtE2Text2.TabIndex = 95
    '
    'lblE2Setting2
    '
    Me.lblE2Setting2.AutoSize = True
    Me.lblE2Setting2.Location = New System.Drawing.Point(28, 67)
    Me.lblE2Setting2.Name = "lblE2Setting2"
    Me.lblE2Setting2.Size = New System.Drawing.Size(46, 13)
    Me.lblE2Setting2.TabIndex = 94
    Me.lblE2Setting2.Text = "Setting2"
    '
    'txtE2Text1
    '
    Me.txtE2Text1.Location = New System.Drawing.Point(300, 36)
    Me.txtE2Text1.Name = "txtE2Text1"
    Me.txtE2Text1.Size = New System.Drawing.Size(100, 20)
    Me.txtE2Text1.TabIndex = 93
    '
    'lblE2Setting1
    '
    Me.lblE2Setting1.AutoSize = True
    Me.lblE2Setting1.Location = New System.Drawing.Point(28, 40)
    Me.lblE2Setting1.Name = "lblE2Setting1"
    Me.lblE2Setting1.Size = New System.Drawing.Size(46, 13)
    Me.lblE2Setting1.TabIndex = 92
    Me.lblE2Setting1.Text = "Setting1"
    '
    'txtE2Text0
    '
    Me.txtE2Text0.Location = New System.Drawing.Point(300, 9)
    Me.txtE2Text0.Name = "txtE2Text0"
    Me.txtE2Text0.Size = New System.Drawing.Size(100, 20)
    Me.txtE2Text0.TabIndex = 91
    '
    'lblE2Setting0
    '
    Me.lblE2Setting0.AutoSize = True
    Me.lblE2Setting0.Location = New System.Drawing.Point(28, 12)
    Me.lblE2Setting0.Name = "lblE2Setting0"
    Me.lblE2Setting0.Size = New System.Drawing.Size(46, 13)
    Me.lblE2Setting0.TabIndex = 90
    Me.lblE2Setting0.Text = "Setting0"
    '
    'tabExternal3
    '
    Me.tabExternal3.Controls.Add(Me.chkE3Boolean5)
    Me.tabExternal3.Controls.Add(Me.chkE3Boolean4)
    Me.tabExternal3.Controls.Add(Me.chkE3Boolean3)
    Me.tabExternal3.Controls.Add(Me.chkE3Boolean2)
    Me.tabExternal3.Controls.Add(Me.chkE3Boolean1)
    Me.tabExternal3.Controls.Add(Me.chkE3Boolean0)
    Me.tabExternal3.Controls.Add(Me.cboE3Setting5)
    Me.tabExternal3.Controls.Add(Me.lblE3Text5)
    Me.tabExternal3.Controls.Add(Me.cboE3Setting4)
    Me.tabExternal3.Controls.Add(Me.lblE3Text4)
    Me.tabExternal3.Controls.Add(Me.cboE3Setting3)
    Me.tabExternal3.Controls.Add(Me.lblE3Text3)
    Me.tabExternal3.Controls.Add(Me.cboE3Setting2)
    Me.tabExternal3.Controls.Add(Me.lblE3Text2)
    Me.tabExternal3.Controls.Add(Me.cboE3Setting1)
    Me.tabExternal3.Controls.Add(Me.lblE3Text1)
    Me.tabExternal3.Controls.Add(Me.cboE3Setting0)
    Me.tabExternal3.Controls.Add(Me.lblE3Text0)
    Me.tabExternal3.Controls.Add(Me.txtE3Text5)
    Me.tabExternal3.Controls.Add(Me.lblE3Setting5)
    Me.tabExternal3.Controls.Add(Me.txtE3Text4)
    Me.tabExternal3.Controls.Add(Me.lblE3Setting4)
    Me.tabExternal3.Controls.Add(Me.txtE3Text3)
    Me.tabExternal3.Controls.Add(Me.lblE3Setting3)
    Me.tabExternal3.Controls.Add(Me.txtE3Text2)
    Me.tabExternal3.Controls.Add(Me.lblE3Setting2)
    Me.tabExternal3.Controls.Add(Me.txtE3Text1)
    Me.tabExternal3.Controls.Add(Me.lblE3Setting1)
    Me.tabExternal3.Controls.Add(Me.txtE3Text0)
    Me.tabExternal3.Controls.Add(Me.lblE3Setting0)
    Me.tabExternal3.Location = New System.Drawing.Point(4, 22)
    Me.tabExternal3.Name = "tabExternal3"
    Me.tabExternal3.Size = New System.Drawing.Size(640, 240)
    Me.tabExternal3.TabIndex = 5
    Me.tabExternal3.Text = "External3"
    Me.tabExternal3.UseVisualStyleBackColor = True
    '
    'chkE3Boolean5
    '
    Me.chkE3Boolean5.AutoSize = True
    Me.chkE3Boolean5.Location = New System.Drawing.Point(406, 145)
    Me.chkE3Boolean5.Name = "chkE3Boolean5"
    Me.chkE3Boolean5.Size = New System.Drawing.Size(71, 17)
    Me.chkE3Boolean5.TabIndex = 119
    Me.chkE3Boolean5.Text = "Boolean5"
    Me.chkE3Boolean5.UseVisualStyleBackColor = True
    '
    'chkE3Boolean4
    '
    Me.chkE3Boolean4.AutoSize = True
    Me.chkE3Boolean4.Location = New System.Drawing.Point(406, 118)
    Me.chkE3Boolean4.Name = "chkE3Boolean4"
    Me.chkE3Boolean4.Size = New System.Drawing.Size(71, 17)
    Me.chkE3Boolean4.TabIndex = 118
    Me.chkE3Boolean4.Text = "Boolean4"
    Me.chkE3Boolean4.UseVisualStyleBackColor = True
    '
    'chkE3Boolean3
    '
    Me.chkE3Boolean3.AutoSize = True
    Me.chkE3Boolean3.Location = New System.Drawing.Point(406, 91)
    Me.chkE3Boolean3.Name = "chkE3Boolean3"
    Me.chkE3Boolean3.Size = New System.Drawing.Size(71, 17)
    Me.chkE3Boolean3.TabIndex = 117
    Me.chkE3Boolean3.Text = "Boolean3"
    Me.chkE3Boolean3.UseVisualStyleBackColor = True
    '
    'chkE3Boolean2
    '
    Me.chkE3Boolean2.AutoSize = True
    Me.chkE3Boolean2.Location = New System.Drawing.Point(406, 64)
    Me.chkE3Boolean2.Name = "chkE3Boolean2"
    Me.chkE3Boolean2.Size = New System.Drawing.Size(71, 17)
    Me.chkE3Boolean2.TabIndex = 116
    Me.chkE3Boolean2.Text = "Boolean2"
    Me.chkE3Boolean2.UseVisualStyleBackColor = True
    '
    'chkE3Boolean1
    '
    Me.chkE3Boolean1.AutoSize = True
    Me.chkE3Boolean1.Location = New System.Drawing.Point(406, 37)
    Me.chkE3Boolean1.Name = "chkE3Boolean1"
    Me.chkE3Boolean1.Size = New System.Drawing.Size(71, 17)
    Me.chkE3Boolean1.TabIndex = 115
    Me.chkE3Boolean1.Text = "Boolean1"
    Me.chkE3Boolean1.UseVisualStyleBackColor = True
    '
    'chkE3Boolean0
    '
    Me.chkE3Boolean0.AutoSize = True
    Me.chkE3Boolean0.Location = New System.Drawing.Point(406, 10)
    Me.chkE3Boolean0.Name = "chkE3Boolean0"
    Me.chkE3Boolean0.Size = New System.Drawing.Size(71, 17)
    Me.chkE3Boolean0.TabIndex = 114
    Me.chkE3Boolean0.Text = "Boolean0"
    Me.chkE3Boolean0.UseVisualStyleBackColor = True
    '
    'cboE3Setting5
    '
    Me.cboE3Setting5.FormattingEnabled = True
    Me.cboE3Setting5.Location = New System.Drawing.Point(111, 144)
    Me.cboE3Setting5.Name = "cboE3Setting5"
    Me.cboE3Setting5.Size = New System.Drawing.Size(100, 21)
    Me.cboE3Setting5.TabIndex = 113
    '
    'lblE3Text5
    '
    Me.lblE3Text5.AutoSize = True
    Me.lblE3Text5.Location = New System.Drawing.Point(217, 148)
    Me.lblE3Text5.Name = "lblE3Text5"
    Me.lblE3Text5.Size = New System.Drawing.Size(34, 13)
    Me.lblE3Text5.TabIndex = 112
    Me.lblE3Text5.Text = "Text5"
    '
    'cboE3Setting4
    '
    Me.cboE3Setting4.FormattingEnabled = True
    Me.cboE3Setting4.Location = New System.Drawing.Point(111, 117)
    Me.cboE3Setting4.Name = "cboE3Setting4"
    Me.cboE3Setting4.Size = New System.Drawing.Size(100, 21)
    Me.cboE3Setting4.TabIndex = 111
    '
    'lblE3Text4
    '
    Me.lblE3Text4.AutoSize = True
    Me.lblE3Text4.Location = New System.Drawing.Point(217, 121)
    Me.lblE3Text4.Name = "lblE3Text4"
    Me.lblE3Text4.Size = New System.Drawing.Size(34, 13)
    Me.lblE3Text4.TabIndex = 110
    Me.lblE3Text4.Text = "Text4"
    '
    'cboE3Setting3
    '
    Me.cboE3Setting3.FormattingEnabled = True
    Me.cboE3Setting3.Location = New System.Drawing.Point(111, 90)
    Me.cboE3Setting3.Name = "cboE3Setting3"
    Me.cboE3Setting3.Size = New System.Drawing.Size(100, 21)
    Me.cboE3Setting3.TabIndex = 109
    '
    'lblE3Text3
    '
    Me.lblE3Text3.AutoSize = True
    Me.lblE3Text3.Location = New System.Drawing.Point(217, 94)
    Me.lblE3Text3.Name = "lblE3Text3"
    Me.lblE3Text3.Size = New System.Drawing.Size(34, 13)
    Me.lblE3Text3.TabIndex = 108
    Me.lblE3Text3.Text = "Text3"
    '
    'cboE3Setting2
    '
    Me.cboE3Setting2.FormattingEnabled = True
    Me.cboE3Setting2.Location = New System.Drawing.Point(111, 63)
    Me.cboE3Setting2.Name = "cboE3Setting2"
    Me.cboE3Setting2.Size = New System.Drawing.Size(100, 21)
    Me.cboE3Setting2.TabIndex = 107
    '
    'lblE3Text2
    '
    Me.lblE3Text2.AutoSize = True
    Me.lblE3Text2.Location = New System.Drawing.Point(217, 68)
    Me.lblE3Text2.Name = "lblE3Text2"
    Me.lblE3Text2.Size = New System.Drawing.Size(34, 13)
    Me.lblE3Text2.TabIndex = 106
    Me.lblE3Text2.Text = "Text2"
    '
    'cboE3Setting1
    '
    Me.cboE3Setting1.FormattingEnabled = True
    Me.cboE3Setting1.Location = New System.Drawing.Point(111, 36)
    Me.cboE3Setting1.Name = "cboE3Setting1"
    Me.cboE3Setting1.Size = New System.Drawing.Size(100, 21)
    Me.cboE3Setting1.TabIndex = 105
    '
    'lblE3Text1
    '
    Me.lblE3Text1.AutoSize = True
    Me.lblE3Text1.Location = New System.Drawing.Point(217, 44)
    Me.lblE3Text1.Name = "lblE3Text1"
    Me.lblE3Text1.Size = New System.Drawing.Size(34, 13)
    Me.lblE3Text1.TabIndex = 104
    Me.lblE3Text1.Text = "Text1"
    '
    'cboE3Setting0
    '
    Me.cboE3Setting0.FormattingEnabled = True
    Me.cboE3Setting0.Location = New System.Drawing.Point(111, 9)
    Me.cboE3Setting0.Name = "cboE3Setting0"
    Me.cboE3Setting0.Size = New System.Drawing.Size(100, 21)
    Me.cboE3Setting0.TabIndex = 103
    '
    'lblE3Text0
    '
    Me.lblE3Text0.AutoSize = True
    Me.lblE3Text0.Location = New System.Drawing.Point(217, 12)
    Me.lblE3Text0.Name = "lblE3Text0"
    Me.lblE3Text0.Size = New System.Drawing.Size(34, 13)
    Me.lblE3Text0.TabIndex = 102
    Me.lblE3Text0.Text = "Text0"
    '
    'txtE3Text5
    '
    Me.txtE3Text5.Location = New System.Drawing.Point(300, 144)
    Me.txtE3Text5.Name = "txtE3Text5"
    Me.txtE3Text5.Size = New System.Drawing.Size(100, 20)
    Me.txtE3Text5.TabIndex = 101
    '
    'lblE3Setting5
    '
    Me.lblE3Setting5.AutoSize = True
    Me.lblE3Setting5.Location = New System.Drawing.Point(28, 148)
    Me.lblE3Setting5.Name = "lblE3Setting5"
    Me.lblE3Setting5.Size = New System.Drawing.Size(46, 13)
    Me.lblE3Setting5.TabIndex = 100
    Me.lblE3Setting5.Text = "Setting5"
    '
    'txtE3Text4
    '
    Me.txtE3Text4.Location = New System.Drawing.Point(300, 117)
    Me.txtE3Text4.Name = "txtE3Text4"
    Me.txtE3Text4.Size = New System.Drawing.Size(100, 20)
    Me.txtE3Text4.TabIndex = 99
    '
    'lblE3Setting4
    '
    Me.lblE3Setting4.AutoSize = True
    Me.lblE3Setting4.Location = New System.Drawing.Point(28, 121)
    Me.lblE3Setting4.Name = "lblE3Setting4"
    Me.lblE3Setting4.Size = New System.Drawing.Size(46, 13)
    Me.lblE3Setting4.TabIndex = 98
    Me.lblE3Setting4.Text = "Setting4"
    '
    'txtE3Text3
    '
    Me.txtE3Text3.Location = New System.Drawing.Point(300, 90)
    Me.txtE3Text3.Name = "txtE3Text3"
    Me.txtE3Text3.Size = New System.Drawing.Size(100, 20)
    Me.txtE3Text3.TabIndex = 97
    '
    'lblE3Setting3
    '
    Me.lblE3Setting3.AutoSize = True
    Me.lblE3Setting3.Location = New System.Drawing.Point(28, 94)
    Me.lblE3Setting3.Name = "lblE3Setting3"
    Me.lblE3Setting3.Size = New System.Drawing.Size(46, 13)
    Me.lblE3Setting3.TabIndex = 96
    Me.lblE3Setting3.Text = "Setting3"
    '
    'txtE3Text2
    '
    Me.txtE3Text2.Location = New System.Drawing.Point(300, 64)
    Me.txtE3Text2.Name = "txtE3Text2"
    Me.txtE3Text2.Size = New System.Drawing.Size(100, 20)
    Me.txtE3Text2.TabIndex = 95
    '
    'lblE3Setting2
    '
    Me.lblE3Setting2.AutoSize = True
    Me.lblE3Setting2.Location = New System.Drawing.Point(28, 67)
    Me.lblE3Setting2.Name = "lblE3Setting2"
    Me.lblE3Setting2.Size = New System.Drawing.Size(46, 13)
    Me.lblE3Setting2.TabIndex = 94
    Me.lblE3Setting2.Text = "Setting2"
    '
    'txtE3Text1
    '
    Me.txtE3Text1.Location = New System.Drawing.Point(300, 36)
    Me.txtE3Text1.Name = "txtE3Text1"
    Me.txtE3Text1.Size = New System.Drawing.Size(100, 20)
    Me.txtE3Text1.TabIndex = 93
    '
    'lblE3Setting1
    '
    Me.lblE3Setting1.AutoSize = True
    Me.lblE3Setting1.Location = New System.Drawing.Point(28, 40)
    Me.lblE3Setting1.Name = "lblE3Setting1"
    Me.lblE3Setting1.Size = New System.Drawing.Size(46, 13)
    Me.lblE3Setting1.TabIndex = 92
    Me.lblE3Setting1.Text = "Setting1"
    '
    'txtE3Text0
    '
    Me.txtE3Text0.Location = New System.Drawing.Point(300, 9)
    Me.txtE3Text0.Name = "txtE3Text0"
    Me.txtE3Text0.Size = New System.Drawing.Size(100, 20)
    Me.txtE3Text0.TabIndex = 91
    '
    'lblE3Setting0
    '
    Me.lblE3Setting0.AutoSize = True
    Me.lblE3Setting0.Location = New System.Drawing.Point(28, 12)
    Me.lblE3Setting0.Name = "lblE3Setting0"
    Me.lblE3Setting0.Size = New System.Drawing.Size(46, 13)
    Me.lblE3Setting0.TabIndex = 90
    Me.lblE3Setting0.Text = "Setting0"
    '
    'tabExternal4
    '
    Me.tabExternal4.Controls.Add(Me.chkE4Boolean5)
    Me.tabExternal4.Controls.Add(Me.chkE4Boolean4)
    Me.tabExternal4.Controls.Add(Me.chkE4Boolean3)
    Me.tabExternal4.Controls.Add(Me.chkE4Boolean2)
    Me.tabExternal4.Controls.Add(Me.chkE4Boolean1)
    Me.tabExternal4.Controls.Add(Me.chkE4Boolean0)
    Me.tabExternal4.Controls.Add(Me.cboE4Setting5)
    Me.tabExternal4.Controls.Add(Me.lblE4Text5)
    Me.tabExternal4.Controls.Add(Me.cboE4Setting4)
    Me.tabExternal4.Controls.Add(Me.lblE4Text4)
    Me.tabExternal4.Controls.Add(Me.cboE4Setting3)
    Me.tabExternal4.Controls.Add(Me.lblE4Text3)
    Me.tabExternal4.Controls.Add(Me.cboE4Setting2)
    Me.tabExternal4.Controls.Add(Me.lblE4Text2)
    Me.tabExternal4.Controls.Add(Me.cboE4Setting1)
    Me.tabExternal4.Controls.Add(Me.lblE4Text1)
    Me.tabExternal4.Controls.Add(Me.cboE4Setting0)
    Me.tabExternal4.Controls.Add(Me.lblE4Text0)
    Me.tabExternal4.Controls.Add(Me.txtE4Text5)
    Me.tabExternal4.Controls.Add(Me.lblE4Setting5)
    Me.tabExternal4.Controls.Add(Me.txtE4Text4)
    Me.tabExternal4.Controls.Add(Me.lblE4Setting4)
    Me.tabExternal4.Controls.Add(Me.txtE4Text3)
    Me.tabExternal4.Controls.Add(Me.lblE4Setting3)
    Me.tabExternal4.Controls.Add(Me.txtE4Text2)
    Me.tabExternal4.Controls.Add(Me.lblE4Setting2)
    Me.tabExternal4.Controls.Add(Me.txtE4Text1)
    Me.tabExternal4.Controls.Add(Me.lblE4Setting1)
    Me.tabExternal4.Controls.Add(Me.txtE4Text0)
    Me.tabExternal4.Controls.Add(Me.lblE4Setting0)
    Me.tabExternal4.Location = New System.Drawing.Point(4, 22)
    Me.tabExternal4.Name = "tabExternal4"
    Me.tabExternal4.Size = New System.Drawing.Size(640, 240)
    Me.tabExternal4.TabIndex = 6
    Me.tabExternal4.Text = "External4"
    Me.tabExternal4.UseVisualStyleBackColor = True
    '
    'chkE4Boolean5
    '
    Me.chkE4Boolean5.AutoSize = True
    Me.chkE4Boolean5.Location = New System.Drawing.Point(406, 145)
    Me.chkE4Boolean5.Name = "chkE4Boolean5"
    Me.chkE4Boolean5.Size = New System.Drawing.Size(71, 17)
    Me.chkE4Boolean5.TabIndex = 119
    Me.chkE4Boolean5.Text = "Boolean5"
    Me.chkE4Boolean5.UseVisualStyleBackColor = True
    '
    'chkE4Boolean4
    '
    Me.chkE4Boolean4.AutoSize = True
    Me.chkE4Boolean4.Location = New System.Drawing.Point(406, 118)
    Me.chkE4Boolean4.Name = "chkE4Boolean4"
    Me.chkE4Boolean4.Size = New System.Drawing.Size(71, 17)
    Me.chkE4Boolean4.TabIndex = 118
    Me.chkE4Boolean4.Text = "Boolean4"
    Me.chkE4Boolean4.UseVisualStyleBackColor = True
    '
    'chkE4Boolean3
    '
    Me.chkE4Boolean3.AutoSize = True
    Me.chkE4Boolean3.Location = New System.Drawing.Point(406, 91)
    Me.chkE4Boolean3.Name = "chkE4Boolean3"
    Me.chkE4Boolean3.Size = New System.Drawing.Size(71, 17)
    Me.chkE4Boolean3.TabIndex = 117
    Me.chkE4Boolean3.Text = "Boolean3"
    Me.chkE4Boolean3.UseVisualStyleBackColor = True
    '
    'chkE4Boolean2
    '
    Me.chkE4Boolean2.AutoSize = True
    Me.chkE4Boolean2.Location = New System.Drawing.Point(406, 64)
    Me.chkE4Boolean2.Name = "chkE4Boolean2"
    Me.chkE4Boolean2.Size = New System.Drawing.Size(71, 17)
    Me.chkE4Boolean2.TabIndex = 116
    Me.chkE4Boolean2.Text = "Boolean2"
    Me.chkE4Boolean2.UseVisualStyleBackColor = True
    '
    'chkE4Boolean1
    '
    Me.chkE4Boolean1.AutoSize = True
    Me.chkE4Boolean1.Location = New System.Drawing.Point(406, 37)
    Me.chkE4Boolean1.Name = "chkE4Boolean1"
    Me.chkE4Boolean1.Size = New System.Drawing.Size(71, 17)
    Me.chkE4Boolean1.TabIndex = 115
    Me.chkE4Boolean1.Text = "Boolean1"
    Me.chkE4Boolean1.UseVisualStyleBackColor = True
    '
    'chkE4Boolean0
    '
    Me.chkE4Boolean0.AutoSize = True
    Me.chkE4Boolean0.Location = New System.Drawing.Point(406, 10)
    Me.chkE4Boolean0.Name = "chkE4Boolean0"
    Me.chkE4Boolean0.Size = New System.Drawing.Size(71, 17)
    Me.chkE4Boolean0.TabIndex = 114
    Me.chkE4Boolean0.Text = "Boolean0"
    Me.chkE4Boolean0.UseVisualStyleBackColor = True
    '
    'cboE4Setting5
    '
    Me.cboE4Setting5.FormattingEnabled = True
    Me.cboE4Setting5.Location = New System.Drawing.Point(111, 144)
    Me.cboE4Setting5.Name = "cboE4Setting5"
    Me.cboE4Setting5.Size = New System.Drawing.Size(100, 21)
    Me.cboE4Setting5.TabIndex = 113
    '
    'lblE4Text5
    '
    Me.lblE4Text5.AutoSize = True
    Me.lblE4Text5.Location = New System.Drawing.Point(217, 148)
    Me.lblE4Text5.Name = "lblE4Text5"
    Me.lblE4Text5.Size = New System.Drawing.Size(34, 13)
    Me.lblE4Text5.TabIndex = 112
    Me.lblE4Text5.Text = "Text5"
    '
    'cboE4Setting4
    '
    Me.cboE4Setting4.FormattingEnabled = True
    Me.cboE4Setting4.Location = New System.Drawing.Point(111, 117)
    Me.cboE4Setting4.Name = "cboE4Setting4"
    Me.cboE4Setting4.Size = New System.Drawing.Size(100, 21)
    Me.cboE4Setting4.TabIndex = 111
    '
    'lblE4Text4
    '
    Me.lblE4Text4.AutoSize = True
    Me.lblE4Text4.Location = New System.Drawing.Point(217, 121)
    Me.lblE4Text4.Name = "lblE4Text4"
    Me.lblE4Text4.Size = New System.Drawing.Size(34, 13)
    Me.lblE4Text4.TabIndex = 110
    Me.lblE4Text4.Text = "Text4"
    '
    'cboE4Setting3
    '
    Me.cboE4Setting3.FormattingEnabled = True
    Me.cboE4Setting3.Location = New System.Drawing.Point(111, 90)
    Me.cboE4Setting3.Name = "cboE4Setting3"
    Me.cboE4Setting3.Size = New System.Drawing.Size(100, 21)
    Me.cboE4Setting3.TabIndex = 109
    '
    'lblE4Text3
    '
    Me.lblE4Text3.AutoSize = True
    Me.lblE4Text3.Location = New System.Drawing.Point(217, 94)
    Me.lblE4Text3.Name = "lblE4Text3"
    Me.lblE4Text3.Size = New System.Drawing.Size(34, 13)
    Me.lblE4Text3.TabIndex = 108
    Me.lblE4Text3.Text = "Text3"
    '
    'cboE4Setting2
    '
    Me.cboE4Setting2.FormattingEnabled = True
    Me.cboE4Setting2.Location = New System.Drawing.Point(111, 63)
    Me.cboE4Setting2.Name = "cboE4Setting2"
    Me.cboE4Setting2.Size = New System.Drawing.Size(100, 21)
    Me.cboE4Setting2.TabIndex = 107
    '
    'lblE4Text2
    '
    Me.lblE4Text2.AutoSize = True
    Me.lblE4Text2.Location = New System.Drawing.Point(217, 68)
    Me.lblE4Text2.Name = "lblE4Text2"
    Me.lblE4Text2.Size = New System.Drawing.Size(34, 13)
    Me.lblE4Text2.TabIndex = 106
    Me.lblE4Text2.Text = "Text2"
    '
    'cboE4Setting1
    '
    Me.cboE4Setting1.FormattingEnabled = True
    Me.cboE4Setting1.Location = New System.Drawing.Point(111, 36)
    Me.cboE4Setting1.Name = "cboE4Setting1"
    Me.cboE4Setting1.Size = New System.Drawing.Size(100, 21)
    Me.cboE4Setting1.TabIndex = 105
    '
    'lblE4Text1
    '
    Me.lblE4Text1.AutoSize = True
    Me.lblE4Text1.Location = New System.Drawing.Point(217, 44)
    Me.lblE4Text1.Name = "lblE4Text1"
    Me.lblE4Text1.Size = New System.Drawing.Size(34, 13)
    Me.lblE4Text1.TabIndex = 104
    Me.lblE4Text1.Text = "Text1"
    '
    'cboE4Setting0
    '
    Me.cboE4Setting0.FormattingEnabled = True
    Me.cboE4Setting0.Location = New System.Drawing.Point(111, 9)
    Me.cboE4Setting0.Name = "cboE4Setting0"
    Me.cboE4Setting0.Size = New System.Drawing.Size(100, 21)
    Me.cboE4Setting0.TabIndex = 103
    '
    'lblE4Text0
    '
    Me.lblE4Text0.AutoSize = True
    Me.lblE4Text0.Location = New System.Drawing.Point(217, 12)
    Me.lblE4Text0.Name = "lblE4Text0"
    Me.lblE4Text0.Size = New System.Drawing.Size(34, 13)
    Me.lblE4Text0.TabIndex = 102
    Me.lblE4Text0.Text = "Text0"
    '
    'txtE4Text5
    '
    Me.txtE4Text5.Location = New System.Drawing.Point(300, 144)
    Me.txtE4Text5.Name = "txtE4Text5"
    Me.txtE4Text5.Size = New System.Drawing.Size(100, 20)
    Me.txtE4Text5.TabIndex = 101
    '
    'lblE4Setting5
    '
    Me.lblE4Setting5.AutoSize = True
    Me.lblE4Setting5.Location = New System.Drawing.Point(28, 148)
    Me.lblE4Setting5.Name = "lblE4Setting5"
    Me.lblE4Setting5.Size = New System.Drawing.Size(46, 13)
    Me.lblE4Setting5.TabIndex = 100
    Me.lblE4Setting5.Text = "Setting5"
    '
    'txtE4Text4
    '
    Me.txtE4Text4.Location = New System.Drawing.Point(300, 117)
    Me.txtE4Text4.Name = "txtE4Text4"
    Me.txtE4Text4.Size = New System.Drawing.Size(100, 20)
    Me.txtE4Text4.TabIndex = 99
    '
    'lblE4Setting4
    '
    Me.lblE4Setting4.AutoSize = True
    Me.lblE4Setting4.Location = New System.Drawing.Point(28, 121)
    Me.lblE4Setting4.Name = "lblE4Setting4"
    Me.lblE4Setting4.Size = New System.Drawing.Size(46, 13)
    Me.lblE4Setting4.TabIndex = 98
    Me.lblE4Setting4.Text = "Setting4"
    '
    'txtE4Text3
    '
    Me.txtE4Text3.Location = New System.Drawing.Point(300, 90)
    Me.txtE4Text3.Name = "txtE4Text3"
    Me.txtE4Text3.Size = New System.Drawing.Size(100, 20)
    Me.txtE4Text3.TabIndex = 97
    '
    'lblE4Setting3
    '
    Me.lblE4Setting3.AutoSize = True
    Me.lblE4Setting3.Location = New System.Drawing.Point(28, 94)
    Me.lblE4Setting3.Name = "lblE4Setting3"
    Me.lblE4Setting3.Size = New System.Drawing.Size(46, 13)
    Me.lblE4Setting3.TabIndex = 96
    Me.lblE4Setting3.Text = "Setting3"
    '
    'txtE4Text2
    '
    Me.txtE4Text2.Location = New System.Drawing.Point(300, 64)
    Me.txtE4Text2.Name = "txtE4Text2"
    Me.txtE4Text2.Size = New System.Drawing.Size(100, 20)
    Me.txtE4Text2.TabIndex = 95
    '
    'lblE4Setting2
    '
    Me.lblE4Setting2.AutoSize = True
    Me.lblE4Setting2.Location = New System.Drawing.Point(28, 67)
    Me.lblE4Setting2.Name = "lblE4Setting2"
    Me.lblE4Setting2.Size = New System.Drawing.Size(46, 13)
    Me.lblE4Setting2.TabIndex = 94
    Me.lblE4Setting2.Text = "Setting2"
    '
    'txtE4Text1
    '
    Me.txtE4Text1.Location = New System.Drawing.Point(300, 36)
    Me.txtE4Text1.Name = "txtE4Text1"
    Me.txtE4Text1.Size = New System.Drawing.Size(100, 20)
    Me.txtE4Text1.TabIndex = 93
    '
    'lblE4Setting1
    '
    Me.lblE4Setting1.AutoSize = True
    Me.lblE4Setting1.Location = New System.Drawing.Point(28, 40)
    Me.lblE4Setting1.Name = "lblE4Setting1"
    Me.lblE4Setting1.Size = New System.Drawing.Size(46, 13)
    Me.lblE4Setting1.TabIndex = 92
    Me.lblE4Setting1.Text = "Setting1"
    '
    'txtE4Text0
    '
    Me.txtE4Text0.Location = New System.Drawing.Point(300, 9)
    Me.txtE4Text0.Name = "txtE4Text0"
    Me.txtE4Text0.Size = New System.Drawing.Size(100, 20)
    Me.txtE4Text0.TabIndex = 91
    '
    'lblE4Setting0
    '
    Me.lblE4Setting0.AutoSize = True
    Me.lblE4Setting0.Location = New System.Drawing.Point(28, 12)
    Me.lblE4Setting0.Name = "lblE4Setting0"
    Me.lblE4Setting0.Size = New System.Drawing.Size(46, 13)
    Me.lblE4Setting0.TabIndex = 90
    Me.lblE4Setting0.Text = "Setting0"
    '
    'btnInstructionsFileLoad
    '
    Me.btnInstructionsFileLoad.Location = New System.Drawing.Point(662, 201)
    Me.btnInstructionsFileLoad.Name = "btnInstructionsFileLoad"
    Me.btnInstructionsFileLoad.Size = New System.Drawing.Size(75, 23)
    Me.btnInstructionsFileLoad.TabIndex = 68
    Me.btnInstructionsFileLoad.Text = "File Load"
    Me.btnInstructionsFileLoad.UseVisualStyleBackColor = True
    '
    'OpenFileDialog1
    '
    Me.OpenFileDialog1.FileName = "OpenFileDialog1"
    '
    'FormPin
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(742, 452)
    Me.ControlBox = False
    Me.Controls.Add(Me.btnInstructionsFileLoad)
    Me.Controls.Add(Me.TabControl)
    Me.Controls.Add(Me.btnHelp)
    Me.Controls.Add(Me.btnOK)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.btnButtons)
    Me.Controls.Add(Me.btnCancel)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FormPin"
    Me.Text = "Pin"
    CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.TabControl.ResumeLayout(False)
    Me.tabInstructions.ResumeLayout(False)
    Me.tabProbe.ResumeLayout(False)
    Me.tabProbe.PerformLayout()
    Me.grpCommon.ResumeLayout(False)
    Me.grpCommon.PerformLayout()
    Me.grpTest.ResumeLayout(False)
    Me.grpTest.PerformLayout()
    Me.tabPulse.ResumeLayout(False)
    Me.tabShorts.ResumeLayout(False)
    Me.tabShorts.PerformLayout()
    Me.tabFeatures.ResumeLayout(False)
    Me.tabFeatures.PerformLayout()
    Me.tabExternal1.ResumeLayout(False)
    Me.tabExternal1.PerformLayout()
    Me.tabExternal2.ResumeLayout(False)
    Me.tabExternal2.PerformLayout()
    Me.tabExternal3.ResumeLayout(False)
    Me.tabExternal3.PerformLayout()
    Me.tabExternal4.ResumeLayout(False)
    Me.tabExternal4.PerformLayout()
    Me.ResumeLayout(False)

  End Sub

End Class
