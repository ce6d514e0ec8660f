Partial Class FormComponent
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtInstructionsId = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.chkTest = New System.Windows.Forms.CheckBox
        Me.chkGrid = New System.Windows.Forms.CheckBox
        Me.cboShortCheckType = New System.Windows.Forms.ComboBox
        Me.cboCorrectionSteps = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtPinSpacing = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboNumberOfPins = New System.Windows.Forms.ComboBox
        Me.txtSeqId = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtCompNetId = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.txtOrderNumber = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.cboOpenRecheckDepth = New System.Windows.Forms.ComboBox
        Me.cboConnectionType = New System.Windows.Forms.ComboBox
        Me.cboOpenCheckType = New System.Windows.Forms.ComboBox
        Me.txtType = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboPackage = New System.Windows.Forms.ComboBox
        Me.chkRangThenPin = New System.Windows.Forms.CheckBox
        Me.chkPause = New System.Windows.Forms.CheckBox
        Me.btnButtons = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnToLibrary = New System.Windows.Forms.Button
        Me.btnFromLibrary = New System.Windows.Forms.Button
        Me.btnDelSig = New System.Windows.Forms.Button
        Me.picImage = New System.Windows.Forms.PictureBox
        Me.txtY = New System.Windows.Forms.TextBox
        Me.txtX = New System.Windows.Forms.TextBox
        Me.txtZ = New System.Windows.Forms.TextBox
        Me.txtReplacement = New System.Windows.Forms.TextBox
        Me.txtSupplier = New System.Windows.Forms.TextBox
        Me.txtPartNumber = New System.Windows.Forms.TextBox
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.txtPosTolerance = New System.Windows.Forms.TextBox
        Me.txtPartPackage = New System.Windows.Forms.TextBox
        Me.txtImageX = New System.Windows.Forms.TextBox
        Me.txtImageY = New System.Windows.Forms.TextBox
        Me.txtPixelX = New System.Windows.Forms.TextBox
        Me.txtPixelY = New System.Windows.Forms.TextBox
        Me.txtNegTolerance = New System.Windows.Forms.TextBox
        Me.txtHeight = New System.Windows.Forms.TextBox
        Me.txtSide = New System.Windows.Forms.TextBox
        Me.txtRotation = New System.Windows.Forms.TextBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabInstructions = New System.Windows.Forms.TabPage
        Me.recInstructions = New DevExpress.XtraRichEdit.RichEditControl
        Me.rtbInstructions = New System.Windows.Forms.RichTextBox
        Me.tabValues = New System.Windows.Forms.TabPage
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.tabLocation = New System.Windows.Forms.TabPage
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.tabImage = New System.Windows.Forms.TabPage
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.tabExternal1 = New System.Windows.Forms.TabPage
        Me.chkE1Boolean5 = New System.Windows.Forms.CheckBox
        Me.chkE1Boolean4 = New System.Windows.Forms.CheckBox
        Me.chkE1Boolean3 = New System.Windows.Forms.CheckBox
        Me.chkE1Boolean2 = New System.Windows.Forms.CheckBox
        Me.chkE1Boolean1 = New System.Windows.Forms.CheckBox
        Me.chkE1Boolean0 = New System.Windows.Forms.CheckBox
        Me.cboE1Setting5 = New System.Windows.Forms.ComboBox
        Me.lblE1Text5 = New System.Windows.Forms.Label
        Me.cboE1Setting4 = New System.Windows.Forms.ComboBox
        Me.lblE1Text4 = New System.Windows.Forms.Label
        Me.cboE1Setting3 = New System.Windows.Forms.ComboBox
        Me.lblE1Text3 = New System.Windows.Forms.Label
        Me.cboE1Setting2 = New System.Windows.Forms.ComboBox
        Me.lblE1Text2 = New System.Windows.Forms.Label
        Me.cboE1Setting1 = New System.Windows.Forms.ComboBox
        Me.lblE1Text1 = New System.Windows.Forms.Label
        Me.cboE1Setting0 = New System.Windows.Forms.ComboBox
        Me.lblE1Text0 = New System.Windows.Forms.Label
        Me.txtE1Text5 = New System.Windows.Forms.TextBox
        Me.lblE1Setting5 = New System.Windows.Forms.Label
        Me.txtE1Text4 = New System.Windows.Forms.TextBox
        Me.lblE1Setting4 = New System.Windows.Forms.Label
        Me.txtE1Text3 = New System.Windows.Forms.TextBox
        Me.lblE1Setting3 = New System.Windows.Forms.Label
        Me.txtE1Text2 = New System.Windows.Forms.TextBox
        Me.lblE1Setting2 = New System.Windows.Forms.Label
        Me.txtE1Text1 = New System.Windows.Forms.TextBox
        Me.lblE1Setting1 = New System.Windows.Forms.Label
        Me.txtE1Text0 = New System.Windows.Forms.TextBox
        Me.lblE1Setting0 = New System.Windows.Forms.Label
        Me.tabExternal2 = New System.Windows.Forms.TabPage
        Me.chkE2Boolean5 = New System.Windows.Forms.CheckBox
        Me.chkE2Boolean4 = New System.Windows.Forms.CheckBox
        Me.chkE2Boolean3 = New System.Windows.Forms.CheckBox
        Me.chkE2Boolean2 = New System.Windows.Forms.CheckBox
        Me.chkE2Boolean1 = New System.Windows.Forms.CheckBox
        Me.chkE2Boolean0 = New System.Windows.Forms.CheckBox
        Me.cboE2Setting5 = New System.Windows.Forms.ComboBox
        Me.lblE2Text5 = New System.Windows.Forms.Label
        Me.cboE2Setting4 = New System.Windows.Forms.ComboBox
        Me.lblE2Text4 = New System.Windows.Forms.Label
        Me.cboE2Setting3 = New System.Windows.Forms.ComboBox
        Me.lblE2Text3 = New System.Windows.Forms.Label
        Me.cboE2Setting2 = New System.Windows.Forms.ComboBox
        Me.lblE2Text2 = New System.Windows.Forms.Label
        Me.cboE2Setting1 = New System.Windows.Forms.ComboBox
        Me.lblE2Text1 = New System.Windows.Forms.Label
        Me.cboE2Setting0 = New System.Windows.Forms.ComboBox
        Me.lblE2Text0 = New System.Windows.Forms.Label
        Me.txtE2Text5 = New System.Windows.Forms.TextBox
        Me.lblE2Setting5 = New System.Windows.Forms.Label
        Me.txtE2Text4 = New System.Windows.Forms.TextBox
        Me.lblE2Setting4 = New System.Windows.Forms.Label
        Me.txtE2Text3 = New System.Windows.Forms.TextBox
        Me.lblE2Setting3 = New System.Windows.Forms.Label
        Me.txtE2Text2 = New System.Windows.Forms.TextBox
        Me.lblE2Setting2 = New System.Windows.Forms.Label
        Me.txtE2Text1 = New System.Windows.Forms.TextBox
        Me.lblE2Setting1 = New System.Windows.Forms.Label
        Me.txtE2Text0 = New System.Windows.Forms.TextBox
        Me.lblE2Setting0 = New System.Windows.Forms.Label
        Me.tabExternal3 = New System.Windows.Forms.TabPage
        Me.chkE3Boolean5 = New System.Windows.Forms.CheckBox
        Me.chkE3Boolean4 = New System.Windows.Forms.CheckBox
        Me.chkE3Boolean3 = New System.Windows.Forms.CheckBox
        Me.chkE3Boolean2 = New System.Windows.Forms.CheckBox
        Me.chkE3Boolean1 = New System.Windows.Forms.CheckBox
        Me.chkE3Boolean0 = New System.Windows.Forms.CheckBox
        Me.cboE3Setting5 = New System.Windows.Forms.ComboBox
        Me.lblE3Text5 = New System.Windows.Forms.Label
        Me.cboE3Setting4 = New System.Windows.Forms.ComboBox
        Me.lblE3Text4 = New System.Windows.Forms.Label
        Me.cboE3Setting3 = New System.Windows.Forms.ComboBox
        Me.lblE3Text3 = New System.Windows.Forms.Label
        Me.cboE3Setting2 = New System.Windows.Forms.ComboBox
        Me.lblE3Text2 = New System.Windows.Forms.Label
        Me.cboE3Setting1 = New System.Windows.Forms.ComboBox
        Me.lblE3Text1 = New System.Windows.Forms.Label
        Me.cboE3Setting0 = New System.Windows.Forms.ComboBox
        Me.lblE3Text0 = New System.Windows.Forms.Label
        Me.txtE3Text5 = New System.Windows.Forms.TextBox
        Me.lblE3Setting5 = New System.Windows.Forms.Label
        Me.txtE3Text4 = New System.Windows.Forms.TextBox
        Me.lblE3Setting4 = New System.Windows.Forms.Label
        Me.txtE3Text3 = New System.Windows.Forms.TextBox
        Me.lblE3Setting3 = New System.Windows.Forms.Label
        Me.txtE3Text2 = New System.Windows.Forms.TextBox
        Me.lblE3Setting2 = New System.Windows.Forms.Label
        Me.txtE3Text1 = New System.Windows.Forms.TextBox
        Me.lblE3Setting1 = New System.Windows.Forms.Label
        Me.txtE3Text0 = New System.Windows.Forms.TextBox
        Me.lblE3Setting0 = New System.Windows.Forms.Label
        Me.tabExternal4 = New System.Windows.Forms.TabPage
        Me.chkE4Boolean5 = New System.Windows.Forms.CheckBox
        Me.chkE4Boolean4 = New System.Windows.Forms.CheckBox
        Me.chkE4Boolean3 = New System.Windows.Forms.CheckBox
        Me.chkE4Boolean2 = New System.Windows.Forms.CheckBox
        Me.chkE4Boolean1 = New System.Windows.Forms.CheckBox
        Me.chkE4Boolean0 = New System.Windows.Forms.CheckBox
        Me.cboE4Setting5 = New System.Windows.Forms.ComboBox
        Me.lblE4Text5 = New System.Windows.Forms.Label
        Me.cboE4Setting4 = New System.Windows.Forms.ComboBox
        Me.lblE4Text4 = New System.Windows.Forms.Label
        Me.cboE4Setting3 = New System.Windows.Forms.ComboBox
        Me.lblE4Text3 = New System.Windows.Forms.Label
        Me.cboE4Setting2 = New System.Windows.Forms.ComboBox
        Me.lblE4Text2 = New System.Windows.Forms.Label
        Me.cboE4Setting1 = New System.Windows.Forms.ComboBox
        Me.lblE4Text1 = New System.Windows.Forms.Label
        Me.cboE4Setting0 = New System.Windows.Forms.ComboBox
        Me.lblE4Text0 = New System.Windows.Forms.Label
        Me.txtE4Text5 = New System.Windows.Forms.TextBox
        Me.lblE4Setting5 = New System.Windows.Forms.Label
        Me.txtE4Text4 = New System.Windows.Forms.TextBox
        Me.lblE4Setting4 = New System.Windows.Forms.Label
        Me.txtE4Text3 = New System.Windows.Forms.TextBox
        Me.lblE4Setting3 = New System.Windows.Forms.Label
        Me.txtE4Text2 = New System.Windows.Forms.TextBox
        Me.lblE4Setting2 = New System.Windows.Forms.Label
        Me.txtE4Text1 = New System.Windows.Forms.TextBox
        Me.lblE4Setting1 = New System.Windows.Forms.Label
        Me.txtE4Text0 = New System.Windows.Forms.TextBox
        Me.lblE4Setting0 = New System.Windows.Forms.Label
        Me.btnInstructionsFileLoad = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox1.SuspendLayout()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.tabInstructions.SuspendLayout()
        Me.tabValues.SuspendLayout()
        Me.tabLocation.SuspendLayout()
        Me.tabImage.SuspendLayout()
        Me.tabExternal1.SuspendLayout()
        Me.tabExternal2.SuspendLayout()
        Me.tabExternal3.SuspendLayout()
        Me.tabExternal4.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(660, 193)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(114, 23)
        Me.btnHelp.TabIndex = 16
        Me.btnHelp.Text = "&Help"
        Me.ToolTip.SetToolTip(Me.btnHelp, "Display context sensitive help for the Component dialog")
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(660, 9)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(114, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "&OK"
        Me.ToolTip.SetToolTip(Me.btnOK, "Closes the dialog and updates the database with the changes made in the dialog. T" & _
                "he grid is positioned to view and selects the component created")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtInstructionsId)
        Me.GroupBox1.Controls.Add(Me.Label28)
        Me.GroupBox1.Controls.Add(Me.chkTest)
        Me.GroupBox1.Controls.Add(Me.chkGrid)
        Me.GroupBox1.Controls.Add(Me.cboShortCheckType)
        Me.GroupBox1.Controls.Add(Me.cboCorrectionSteps)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtPinSpacing)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cboNumberOfPins)
        Me.GroupBox1.Controls.Add(Me.txtSeqId)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.txtCompNetId)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.txtName)
        Me.GroupBox1.Controls.Add(Me.txtOrderNumber)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.cboOpenRecheckDepth)
        Me.GroupBox1.Controls.Add(Me.cboConnectionType)
        Me.GroupBox1.Controls.Add(Me.cboOpenCheckType)
        Me.GroupBox1.Controls.Add(Me.txtType)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label35)
        Me.GroupBox1.Controls.Add(Me.Label31)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cboPackage)
        Me.GroupBox1.Controls.Add(Me.chkRangThenPin)
        Me.GroupBox1.Controls.Add(Me.chkPause)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(578, 168)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'txtInstructionsId
        '
        Me.txtInstructionsId.Location = New System.Drawing.Point(483, 112)
        Me.txtInstructionsId.Name = "txtInstructionsId"
        Me.txtInstructionsId.ReadOnly = True
        Me.txtInstructionsId.Size = New System.Drawing.Size(89, 20)
        Me.txtInstructionsId.TabIndex = 61
        Me.ToolTip.SetToolTip(Me.txtInstructionsId, "The numeric identifier of the parent sequence")
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(397, 112)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(80, 16)
        Me.Label28.TabIndex = 62
        Me.Label28.Text = "Instructions ID:"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkTest
        '
        Me.chkTest.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTest.Location = New System.Drawing.Point(397, 86)
        Me.chkTest.Name = "chkTest"
        Me.chkTest.Size = New System.Drawing.Size(113, 24)
        Me.chkTest.TabIndex = 60
        Me.chkTest.Text = "Test"
        Me.ToolTip.SetToolTip(Me.chkTest, "Uncheck to disable scanning the component")
        Me.chkTest.UseVisualStyleBackColor = True
        '
        'chkGrid
        '
        Me.chkGrid.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGrid.Enabled = False
        Me.chkGrid.Location = New System.Drawing.Point(399, 61)
        Me.chkGrid.Name = "chkGrid"
        Me.chkGrid.Size = New System.Drawing.Size(111, 24)
        Me.chkGrid.TabIndex = 59
        Me.chkGrid.Text = "Grid"
        Me.chkGrid.UseVisualStyleBackColor = True
        '
        'cboShortCheckType
        '
        Me.cboShortCheckType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShortCheckType.Location = New System.Drawing.Point(319, 111)
        Me.cboShortCheckType.Name = "cboShortCheckType"
        Me.cboShortCheckType.Size = New System.Drawing.Size(72, 21)
        Me.cboShortCheckType.TabIndex = 13
        Me.ToolTip.SetToolTip(Me.cboShortCheckType, "Enable checking of pin combinations for shorts when using a Scanner")
        '
        'cboCorrectionSteps
        '
        Me.cboCorrectionSteps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCorrectionSteps.Location = New System.Drawing.Point(319, 87)
        Me.cboCorrectionSteps.Name = "cboCorrectionSteps"
        Me.cboCorrectionSteps.Size = New System.Drawing.Size(72, 21)
        Me.cboCorrectionSteps.TabIndex = 10
        Me.ToolTip.SetToolTip(Me.cboCorrectionSteps, "The number of times the Prober corrects its position to get to the component")
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(199, 89)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 16)
        Me.Label7.TabIndex = 58
        Me.Label7.Text = "Correction Steps:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPinSpacing
        '
        Me.txtPinSpacing.Location = New System.Drawing.Point(120, 136)
        Me.txtPinSpacing.Name = "txtPinSpacing"
        Me.txtPinSpacing.Size = New System.Drawing.Size(72, 20)
        Me.txtPinSpacing.TabIndex = 5
        Me.ToolTip.SetToolTip(Me.txtPinSpacing, "The distance between adjacent pins in a row")
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 136)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 16)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = "Pin Spacing:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboNumberOfPins
        '
        Me.cboNumberOfPins.Location = New System.Drawing.Point(120, 88)
        Me.cboNumberOfPins.Name = "cboNumberOfPins"
        Me.cboNumberOfPins.Size = New System.Drawing.Size(72, 21)
        Me.cboNumberOfPins.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.cboNumberOfPins, "Number of pins on the component")
        '
        'txtSeqId
        '
        Me.txtSeqId.Location = New System.Drawing.Point(483, 137)
        Me.txtSeqId.Name = "txtSeqId"
        Me.txtSeqId.ReadOnly = True
        Me.txtSeqId.Size = New System.Drawing.Size(89, 20)
        Me.txtSeqId.TabIndex = 15
        Me.ToolTip.SetToolTip(Me.txtSeqId, "The numeric identifier of the parent sequence")
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(397, 137)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(80, 16)
        Me.Label27.TabIndex = 53
        Me.Label27.Text = "Sequence ID:"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCompNetId
        '
        Me.txtCompNetId.Location = New System.Drawing.Point(319, 138)
        Me.txtCompNetId.Name = "txtCompNetId"
        Me.txtCompNetId.ReadOnly = True
        Me.txtCompNetId.Size = New System.Drawing.Size(72, 20)
        Me.txtCompNetId.TabIndex = 14
        Me.ToolTip.SetToolTip(Me.txtCompNetId, "System created unique number to identify each component.")
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(199, 138)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(80, 16)
        Me.Label26.TabIndex = 51
        Me.Label26.Text = "Component ID:"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(120, 16)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(72, 20)
        Me.txtName.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.txtName, "The reference designator or grid location of the component")
        '
        'txtOrderNumber
        '
        Me.txtOrderNumber.Location = New System.Drawing.Point(120, 40)
        Me.txtOrderNumber.Name = "txtOrderNumber"
        Me.txtOrderNumber.Size = New System.Drawing.Size(72, 20)
        Me.txtOrderNumber.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtOrderNumber, "Used to create custom sort order for the components")
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(16, 40)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(104, 16)
        Me.Label18.TabIndex = 48
        Me.Label18.Text = "Order Number:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboOpenRecheckDepth
        '
        Me.cboOpenRecheckDepth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOpenRecheckDepth.Location = New System.Drawing.Point(319, 64)
        Me.cboOpenRecheckDepth.Name = "cboOpenRecheckDepth"
        Me.cboOpenRecheckDepth.Size = New System.Drawing.Size(72, 21)
        Me.cboOpenRecheckDepth.TabIndex = 8
        Me.ToolTip.SetToolTip(Me.cboOpenRecheckDepth, "Set the additional depth used when rechecking opens")
        '
        'cboConnectionType
        '
        Me.cboConnectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConnectionType.Location = New System.Drawing.Point(319, 15)
        Me.cboConnectionType.Name = "cboConnectionType"
        Me.cboConnectionType.Size = New System.Drawing.Size(72, 21)
        Me.cboConnectionType.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.cboConnectionType, "Set the type of hardware that will be used to connect to the component, default t" & _
                "o previous type if unavailable")
        '
        'cboOpenCheckType
        '
        Me.cboOpenCheckType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOpenCheckType.Location = New System.Drawing.Point(319, 39)
        Me.cboOpenCheckType.Name = "cboOpenCheckType"
        Me.cboOpenCheckType.Size = New System.Drawing.Size(72, 21)
        Me.cboOpenCheckType.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.cboOpenCheckType, "Sets the checking for open pins option")
        '
        'txtType
        '
        Me.txtType.Location = New System.Drawing.Point(120, 112)
        Me.txtType.Name = "txtType"
        Me.txtType.Size = New System.Drawing.Size(72, 20)
        Me.txtType.TabIndex = 4
        Me.ToolTip.SetToolTip(Me.txtType, "The type of component used to load/save library components")
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(199, 65)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(120, 16)
        Me.Label19.TabIndex = 40
        Me.Label19.Text = "Open Recheck Depth:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(199, 40)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(120, 16)
        Me.Label17.TabIndex = 39
        Me.Label17.Text = "Open Check Type:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(199, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(120, 16)
        Me.Label14.TabIndex = 38
        Me.Label14.Text = "Connection Type:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(16, 88)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 16)
        Me.Label12.TabIndex = 37
        Me.Label12.Text = "Number Of Pins:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(199, 112)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 16)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Short Check:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(16, 64)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(100, 16)
        Me.Label35.TabIndex = 35
        Me.Label35.Text = "Package:"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(16, 112)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(104, 16)
        Me.Label31.TabIndex = 31
        Me.Label31.Text = "Type:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Component Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(376, 288)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 16)
        Me.Label4.TabIndex = 16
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
        'cboPackage
        '
        Me.cboPackage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPackage.Location = New System.Drawing.Point(120, 64)
        Me.cboPackage.Name = "cboPackage"
        Me.cboPackage.Size = New System.Drawing.Size(72, 21)
        Me.cboPackage.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.cboPackage, "The style of the component package used to determine how many rows of pins")
        '
        'chkRangThenPin
        '
        Me.chkRangThenPin.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkRangThenPin.Location = New System.Drawing.Point(399, 40)
        Me.chkRangThenPin.Name = "chkRangThenPin"
        Me.chkRangThenPin.Size = New System.Drawing.Size(111, 18)
        Me.chkRangThenPin.TabIndex = 12
        Me.chkRangThenPin.Text = "Ranges Then Pin"
        Me.ToolTip.SetToolTip(Me.chkRangThenPin, "Checked to scan ranges then change pins, unchecked to scan pins then change range" & _
                "s")
        '
        'chkPause
        '
        Me.chkPause.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPause.Location = New System.Drawing.Point(399, 16)
        Me.chkPause.Name = "chkPause"
        Me.chkPause.Size = New System.Drawing.Size(111, 18)
        Me.chkPause.TabIndex = 11
        Me.chkPause.Text = "Pause"
        Me.ToolTip.SetToolTip(Me.chkPause, "Checked to stop a sequence scan to display the component instructions")
        '
        'btnButtons
        '
        Me.btnButtons.Location = New System.Drawing.Point(660, 100)
        Me.btnButtons.Name = "btnButtons"
        Me.btnButtons.Size = New System.Drawing.Size(114, 23)
        Me.btnButtons.TabIndex = 15
        Me.btnButtons.Text = "&Buttons..."
        Me.ToolTip.SetToolTip(Me.btnButtons, "Display the Buttons dialog for the current component")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(660, 39)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(114, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        Me.ToolTip.SetToolTip(Me.btnCancel, "Closes the dialog and without updating the database with the changes made in the " & _
                "dialog")
        '
        'btnToLibrary
        '
        Me.btnToLibrary.Location = New System.Drawing.Point(660, 164)
        Me.btnToLibrary.Name = "btnToLibrary"
        Me.btnToLibrary.Size = New System.Drawing.Size(114, 23)
        Me.btnToLibrary.TabIndex = 12
        Me.btnToLibrary.Text = "&To Library"
        Me.ToolTip.SetToolTip(Me.btnToLibrary, "Displays the Component Library dialog that allows the selection of a component fr" & _
                "om the library. Then updates the current component with the library component set" & _
                "tings")
        Me.btnToLibrary.Visible = False
        '
        'btnFromLibrary
        '
        Me.btnFromLibrary.Location = New System.Drawing.Point(660, 132)
        Me.btnFromLibrary.Name = "btnFromLibrary"
        Me.btnFromLibrary.Size = New System.Drawing.Size(114, 23)
        Me.btnFromLibrary.TabIndex = 11
        Me.btnFromLibrary.Text = "&From Library"
        Me.ToolTip.SetToolTip(Me.btnFromLibrary, "Displays the Component Library dialog that allows the selection of a component fr" & _
                "om the library. This adds a new component at the end of the list and show its in" & _
                "formation in the dialog")
        Me.btnFromLibrary.Visible = False
        '
        'btnDelSig
        '
        Me.btnDelSig.Location = New System.Drawing.Point(660, 68)
        Me.btnDelSig.Name = "btnDelSig"
        Me.btnDelSig.Size = New System.Drawing.Size(114, 23)
        Me.btnDelSig.TabIndex = 14
        Me.btnDelSig.Text = "Delete &Scans"
        Me.ToolTip.SetToolTip(Me.btnDelSig, "Delete all of the scans and signatures for the current component. Disabled on Add" & _
                " New and Insert dialogs")
        '
        'picImage
        '
        Me.picImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picImage.Location = New System.Drawing.Point(146, 11)
        Me.picImage.Name = "picImage"
        Me.picImage.Size = New System.Drawing.Size(300, 225)
        Me.picImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picImage.TabIndex = 44
        Me.picImage.TabStop = False
        Me.ToolTip.SetToolTip(Me.picImage, "The image of the component on the board")
        '
        'txtY
        '
        Me.txtY.Location = New System.Drawing.Point(92, 34)
        Me.txtY.Name = "txtY"
        Me.txtY.ReadOnly = True
        Me.txtY.Size = New System.Drawing.Size(56, 20)
        Me.txtY.TabIndex = 1
        Me.txtY.Text = "0"
        Me.ToolTip.SetToolTip(Me.txtY, "The Y coordinate of the component stored in Board Unit of Measure")
        '
        'txtX
        '
        Me.txtX.Location = New System.Drawing.Point(92, 6)
        Me.txtX.Name = "txtX"
        Me.txtX.ReadOnly = True
        Me.txtX.Size = New System.Drawing.Size(56, 20)
        Me.txtX.TabIndex = 0
        Me.txtX.Text = "0"
        Me.ToolTip.SetToolTip(Me.txtX, "The X coordinate of the component stored in Board Unit of Measure")
        '
        'txtZ
        '
        Me.txtZ.Location = New System.Drawing.Point(92, 62)
        Me.txtZ.Name = "txtZ"
        Me.txtZ.ReadOnly = True
        Me.txtZ.Size = New System.Drawing.Size(56, 20)
        Me.txtZ.TabIndex = 2
        Me.txtZ.Text = "0"
        Me.ToolTip.SetToolTip(Me.txtZ, "The Z up coordinate of the component stored in Board Unit of Measure")
        '
        'txtReplacement
        '
        Me.txtReplacement.Location = New System.Drawing.Point(114, 132)
        Me.txtReplacement.Name = "txtReplacement"
        Me.txtReplacement.Size = New System.Drawing.Size(70, 20)
        Me.txtReplacement.TabIndex = 4
        Me.ToolTip.SetToolTip(Me.txtReplacement, "The part number of the part used to replace the component when faulty")
        '
        'txtSupplier
        '
        Me.txtSupplier.Location = New System.Drawing.Point(114, 158)
        Me.txtSupplier.Name = "txtSupplier"
        Me.txtSupplier.Size = New System.Drawing.Size(70, 20)
        Me.txtSupplier.TabIndex = 5
        Me.ToolTip.SetToolTip(Me.txtSupplier, "The supplier or manufacturer of the replacement part")
        '
        'txtPartNumber
        '
        Me.txtPartNumber.Location = New System.Drawing.Point(114, 31)
        Me.txtPartNumber.Name = "txtPartNumber"
        Me.txtPartNumber.Size = New System.Drawing.Size(70, 20)
        Me.txtPartNumber.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtPartNumber, "The part number of the component.")
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(114, 106)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(70, 20)
        Me.txtValue.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.txtValue, "The value of the component.")
        '
        'txtPosTolerance
        '
        Me.txtPosTolerance.Location = New System.Drawing.Point(114, 57)
        Me.txtPosTolerance.Name = "txtPosTolerance"
        Me.txtPosTolerance.Size = New System.Drawing.Size(70, 20)
        Me.txtPosTolerance.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.txtPosTolerance, "The positive tolerance rating of the component.")
        '
        'txtPartPackage
        '
        Me.txtPartPackage.Location = New System.Drawing.Point(114, 5)
        Me.txtPartPackage.Name = "txtPartPackage"
        Me.txtPartPackage.Size = New System.Drawing.Size(70, 20)
        Me.txtPartPackage.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.txtPartPackage, "The industry standard package of the component.")
        '
        'txtImageX
        '
        Me.txtImageX.Location = New System.Drawing.Point(84, 11)
        Me.txtImageX.Name = "txtImageX"
        Me.txtImageX.ReadOnly = True
        Me.txtImageX.Size = New System.Drawing.Size(56, 20)
        Me.txtImageX.TabIndex = 63
        Me.txtImageX.Text = "0"
        Me.ToolTip.SetToolTip(Me.txtImageX, "The top side X coordinate of the component stored in Board Unit of Measure")
        '
        'txtImageY
        '
        Me.txtImageY.Location = New System.Drawing.Point(84, 37)
        Me.txtImageY.Name = "txtImageY"
        Me.txtImageY.ReadOnly = True
        Me.txtImageY.Size = New System.Drawing.Size(56, 20)
        Me.txtImageY.TabIndex = 64
        Me.txtImageY.Text = "0"
        Me.ToolTip.SetToolTip(Me.txtImageY, "The top side Y coordinate of the component stored in Board Unit of Measure")
        '
        'txtPixelX
        '
        Me.txtPixelX.Location = New System.Drawing.Point(84, 63)
        Me.txtPixelX.Name = "txtPixelX"
        Me.txtPixelX.ReadOnly = True
        Me.txtPixelX.Size = New System.Drawing.Size(56, 20)
        Me.txtPixelX.TabIndex = 67
        Me.txtPixelX.Text = "0"
        Me.ToolTip.SetToolTip(Me.txtPixelX, "The top side X coordinate of the component stored in Board Unit of Measure")
        '
        'txtPixelY
        '
        Me.txtPixelY.Location = New System.Drawing.Point(84, 89)
        Me.txtPixelY.Name = "txtPixelY"
        Me.txtPixelY.ReadOnly = True
        Me.txtPixelY.Size = New System.Drawing.Size(56, 20)
        Me.txtPixelY.TabIndex = 68
        Me.txtPixelY.Text = "0"
        Me.ToolTip.SetToolTip(Me.txtPixelY, "The top side Y coordinate of the component stored in Board Unit of Measure")
        '
        'txtNegTolerance
        '
        Me.txtNegTolerance.Location = New System.Drawing.Point(114, 83)
        Me.txtNegTolerance.Name = "txtNegTolerance"
        Me.txtNegTolerance.Size = New System.Drawing.Size(70, 20)
        Me.txtNegTolerance.TabIndex = 42
        Me.ToolTip.SetToolTip(Me.txtNegTolerance, "The negative tolerance rating of the component.")
        '
        'txtHeight
        '
        Me.txtHeight.Location = New System.Drawing.Point(92, 146)
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Size = New System.Drawing.Size(56, 20)
        Me.txtHeight.TabIndex = 63
        Me.ToolTip.SetToolTip(Me.txtHeight, "The height of the component in Unit Of Measure")
        '
        'txtSide
        '
        Me.txtSide.Location = New System.Drawing.Point(92, 118)
        Me.txtSide.Name = "txtSide"
        Me.txtSide.Size = New System.Drawing.Size(56, 20)
        Me.txtSide.TabIndex = 65
        Me.ToolTip.SetToolTip(Me.txtSide, "The side of the board the component is mounted on")
        '
        'txtRotation
        '
        Me.txtRotation.Location = New System.Drawing.Point(92, 90)
        Me.txtRotation.Name = "txtRotation"
        Me.txtRotation.Size = New System.Drawing.Size(56, 20)
        Me.txtRotation.TabIndex = 67
        Me.ToolTip.SetToolTip(Me.txtRotation, "The rotation of the component in degrees")
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabInstructions)
        Me.TabControl1.Controls.Add(Me.tabValues)
        Me.TabControl1.Controls.Add(Me.tabLocation)
        Me.TabControl1.Controls.Add(Me.tabImage)
        Me.TabControl1.Controls.Add(Me.tabExternal1)
        Me.TabControl1.Controls.Add(Me.tabExternal2)
        Me.TabControl1.Controls.Add(Me.tabExternal3)
        Me.TabControl1.Controls.Add(Me.tabExternal4)
        Me.TabControl1.Location = New System.Drawing.Point(4, 174)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(648, 266)
        Me.TabControl1.TabIndex = 65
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
        Me.recInstructions.TabIndex = 2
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
        'tabValues
        '
        Me.tabValues.Controls.Add(Me.Label29)
        Me.tabValues.Controls.Add(Me.txtNegTolerance)
        Me.tabValues.Controls.Add(Me.Label32)
        Me.tabValues.Controls.Add(Me.Label11)
        Me.tabValues.Controls.Add(Me.Label16)
        Me.tabValues.Controls.Add(Me.txtSupplier)
        Me.tabValues.Controls.Add(Me.Label33)
        Me.tabValues.Controls.Add(Me.txtReplacement)
        Me.tabValues.Controls.Add(Me.Label15)
        Me.tabValues.Controls.Add(Me.txtPosTolerance)
        Me.tabValues.Controls.Add(Me.txtValue)
        Me.tabValues.Controls.Add(Me.Label13)
        Me.tabValues.Controls.Add(Me.txtPartPackage)
        Me.tabValues.Controls.Add(Me.txtPartNumber)
        Me.tabValues.Location = New System.Drawing.Point(4, 22)
        Me.tabValues.Name = "tabValues"
        Me.tabValues.Padding = New System.Windows.Forms.Padding(3)
        Me.tabValues.Size = New System.Drawing.Size(640, 240)
        Me.tabValues.TabIndex = 0
        Me.tabValues.Text = "Values"
        Me.tabValues.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(10, 84)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(86, 13)
        Me.Label29.TabIndex = 43
        Me.Label29.Text = "- Part Tolerance:"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(10, 133)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(73, 13)
        Me.Label32.TabIndex = 32
        Me.Label32.Text = "Replacement:"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(10, 159)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Supplier:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(10, 58)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(89, 13)
        Me.Label16.TabIndex = 41
        Me.Label16.Text = "+ Part Tolerance:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(10, 107)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(59, 13)
        Me.Label33.TabIndex = 33
        Me.Label33.Text = "Part Value:"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(10, 32)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(69, 13)
        Me.Label15.TabIndex = 29
        Me.Label15.Text = "Part Number:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 6)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(75, 13)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "Part Package:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabLocation
        '
        Me.tabLocation.Controls.Add(Me.txtRotation)
        Me.tabLocation.Controls.Add(Me.Label24)
        Me.tabLocation.Controls.Add(Me.txtSide)
        Me.tabLocation.Controls.Add(Me.Label22)
        Me.tabLocation.Controls.Add(Me.txtHeight)
        Me.tabLocation.Controls.Add(Me.Label3)
        Me.tabLocation.Controls.Add(Me.txtZ)
        Me.tabLocation.Controls.Add(Me.txtX)
        Me.tabLocation.Controls.Add(Me.Label5)
        Me.tabLocation.Controls.Add(Me.txtY)
        Me.tabLocation.Controls.Add(Me.Label9)
        Me.tabLocation.Controls.Add(Me.Label8)
        Me.tabLocation.Location = New System.Drawing.Point(4, 22)
        Me.tabLocation.Name = "tabLocation"
        Me.tabLocation.Padding = New System.Windows.Forms.Padding(3)
        Me.tabLocation.Size = New System.Drawing.Size(640, 240)
        Me.tabLocation.TabIndex = 1
        Me.tabLocation.Text = "Location"
        Me.tabLocation.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(12, 91)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(56, 16)
        Me.Label24.TabIndex = 68
        Me.Label24.Text = "Rotation:"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(12, 119)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(56, 16)
        Me.Label22.TabIndex = 66
        Me.Label22.Text = "Side:"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 147)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 64
        Me.Label3.Text = "Height:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 35)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.TabIndex = 62
        Me.Label5.Text = "Y:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 6)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 16)
        Me.Label9.TabIndex = 60
        Me.Label9.Text = "X:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(12, 63)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 16)
        Me.Label8.TabIndex = 61
        Me.Label8.Text = "Z Up:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabImage
        '
        Me.tabImage.Controls.Add(Me.txtPixelX)
        Me.tabImage.Controls.Add(Me.Label23)
        Me.tabImage.Controls.Add(Me.txtPixelY)
        Me.tabImage.Controls.Add(Me.Label25)
        Me.tabImage.Controls.Add(Me.txtImageX)
        Me.tabImage.Controls.Add(Me.Label20)
        Me.tabImage.Controls.Add(Me.txtImageY)
        Me.tabImage.Controls.Add(Me.Label21)
        Me.tabImage.Controls.Add(Me.picImage)
        Me.tabImage.Location = New System.Drawing.Point(4, 22)
        Me.tabImage.Name = "tabImage"
        Me.tabImage.Size = New System.Drawing.Size(640, 240)
        Me.tabImage.TabIndex = 2
        Me.tabImage.Text = "Image"
        Me.tabImage.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(4, 89)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(56, 16)
        Me.Label23.TabIndex = 70
        Me.Label23.Text = "Pixel Y:"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(4, 63)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(56, 16)
        Me.Label25.TabIndex = 69
        Me.Label25.Text = "Pixel X:"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(4, 37)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(56, 16)
        Me.Label20.TabIndex = 66
        Me.Label20.Text = "Image Y:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(4, 11)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(56, 16)
        Me.Label21.TabIndex = 65
        Me.Label21.Text = "Image X:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.chkE1Boolean5.Location = New System.Drawing.Point(400, 153)
        Me.chkE1Boolean5.Name = "chkE1Boolean5"
        Me.chkE1Boolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean5.TabIndex = 89
        Me.chkE1Boolean5.Text = "Boolean5"
        Me.chkE1Boolean5.UseVisualStyleBackColor = True
        '
        'chkE1Boolean4
        '
        Me.chkE1Boolean4.AutoSize = True
        Me.chkE1Boolean4.Location = New System.Drawing.Point(400, 126)
        Me.chkE1Boolean4.Name = "chkE1Boolean4"
        Me.chkE1Boolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean4.TabIndex = 88
        Me.chkE1Boolean4.Text = "Boolean4"
        Me.chkE1Boolean4.UseVisualStyleBackColor = True
        '
        'chkE1Boolean3
        '
        Me.chkE1Boolean3.AutoSize = True
        Me.chkE1Boolean3.Location = New System.Drawing.Point(400, 99)
        Me.chkE1Boolean3.Name = "chkE1Boolean3"
        Me.chkE1Boolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean3.TabIndex = 87
        Me.chkE1Boolean3.Text = "Boolean3"
        Me.chkE1Boolean3.UseVisualStyleBackColor = True
        '
        'chkE1Boolean2
        '
        Me.chkE1Boolean2.AutoSize = True
        Me.chkE1Boolean2.Location = New System.Drawing.Point(400, 72)
        Me.chkE1Boolean2.Name = "chkE1Boolean2"
        Me.chkE1Boolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean2.TabIndex = 86
        Me.chkE1Boolean2.Text = "Boolean2"
        Me.chkE1Boolean2.UseVisualStyleBackColor = True
        '
        'chkE1Boolean1
        '
        Me.chkE1Boolean1.AutoSize = True
        Me.chkE1Boolean1.Location = New System.Drawing.Point(400, 45)
        Me.chkE1Boolean1.Name = "chkE1Boolean1"
        Me.chkE1Boolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean1.TabIndex = 85
        Me.chkE1Boolean1.Text = "Boolean1"
        Me.chkE1Boolean1.UseVisualStyleBackColor = True
        '
        'chkE1Boolean0
        '
        Me.chkE1Boolean0.AutoSize = True
        Me.chkE1Boolean0.Location = New System.Drawing.Point(400, 18)
        Me.chkE1Boolean0.Name = "chkE1Boolean0"
        Me.chkE1Boolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean0.TabIndex = 84
        Me.chkE1Boolean0.Text = "Boolean0"
        Me.chkE1Boolean0.UseVisualStyleBackColor = True
        '
        'cboE1Setting5
        '
        Me.cboE1Setting5.FormattingEnabled = True
        Me.cboE1Setting5.Location = New System.Drawing.Point(105, 152)
        Me.cboE1Setting5.Name = "cboE1Setting5"
        Me.cboE1Setting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting5.TabIndex = 83
        '
        'lblE1Text5
        '
        Me.lblE1Text5.AutoSize = True
        Me.lblE1Text5.Location = New System.Drawing.Point(211, 156)
        Me.lblE1Text5.Name = "lblE1Text5"
        Me.lblE1Text5.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text5.TabIndex = 82
        Me.lblE1Text5.Text = "Text5"
        '
        'cboE1Setting4
        '
        Me.cboE1Setting4.FormattingEnabled = True
        Me.cboE1Setting4.Location = New System.Drawing.Point(105, 125)
        Me.cboE1Setting4.Name = "cboE1Setting4"
        Me.cboE1Setting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting4.TabIndex = 81
        '
        'lblE1Text4
        '
        Me.lblE1Text4.AutoSize = True
        Me.lblE1Text4.Location = New System.Drawing.Point(211, 129)
        Me.lblE1Text4.Name = "lblE1Text4"
        Me.lblE1Text4.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text4.TabIndex = 80
        Me.lblE1Text4.Text = "Text4"
        '
        'cboE1Setting3
        '
        Me.cboE1Setting3.FormattingEnabled = True
        Me.cboE1Setting3.Location = New System.Drawing.Point(105, 98)
        Me.cboE1Setting3.Name = "cboE1Setting3"
        Me.cboE1Setting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting3.TabIndex = 79
        '
        'lblE1Text3
        '
        Me.lblE1Text3.AutoSize = True
        Me.lblE1Text3.Location = New System.Drawing.Point(211, 102)
        Me.lblE1Text3.Name = "lblE1Text3"
        Me.lblE1Text3.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text3.TabIndex = 78
        Me.lblE1Text3.Text = "Text3"
        '
        'cboE1Setting2
        '
        Me.cboE1Setting2.FormattingEnabled = True
        Me.cboE1Setting2.Location = New System.Drawing.Point(105, 71)
        Me.cboE1Setting2.Name = "cboE1Setting2"
        Me.cboE1Setting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting2.TabIndex = 77
        '
        'lblE1Text2
        '
        Me.lblE1Text2.AutoSize = True
        Me.lblE1Text2.Location = New System.Drawing.Point(211, 76)
        Me.lblE1Text2.Name = "lblE1Text2"
        Me.lblE1Text2.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text2.TabIndex = 76
        Me.lblE1Text2.Text = "Text2"
        '
        'cboE1Setting1
        '
        Me.cboE1Setting1.FormattingEnabled = True
        Me.cboE1Setting1.Location = New System.Drawing.Point(105, 44)
        Me.cboE1Setting1.Name = "cboE1Setting1"
        Me.cboE1Setting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting1.TabIndex = 75
        '
        'lblE1Text1
        '
        Me.lblE1Text1.AutoSize = True
        Me.lblE1Text1.Location = New System.Drawing.Point(211, 52)
        Me.lblE1Text1.Name = "lblE1Text1"
        Me.lblE1Text1.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text1.TabIndex = 74
        Me.lblE1Text1.Text = "Text1"
        '
        'cboE1Setting0
        '
        Me.cboE1Setting0.FormattingEnabled = True
        Me.cboE1Setting0.Location = New System.Drawing.Point(105, 17)
        Me.cboE1Setting0.Name = "cboE1Setting0"
        Me.cboE1Setting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting0.TabIndex = 73
        '
        'lblE1Text0
        '
        Me.lblE1Text0.AutoSize = True
        Me.lblE1Text0.Location = New System.Drawing.Point(211, 20)
        Me.lblE1Text0.Name = "lblE1Text0"
        Me.lblE1Text0.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text0.TabIndex = 72
        Me.lblE1Text0.Text = "Text0"
        '
        'txtE1Text5
        '
        Me.txtE1Text5.Location = New System.Drawing.Point(294, 152)
        Me.txtE1Text5.Name = "txtE1Text5"
        Me.txtE1Text5.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text5.TabIndex = 71
        '
        'lblE1Setting5
        '
        Me.lblE1Setting5.AutoSize = True
        Me.lblE1Setting5.Location = New System.Drawing.Point(22, 156)
        Me.lblE1Setting5.Name = "lblE1Setting5"
        Me.lblE1Setting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting5.TabIndex = 70
        Me.lblE1Setting5.Text = "Setting5"
        '
        'txtE1Text4
        '
        Me.txtE1Text4.Location = New System.Drawing.Point(294, 125)
        Me.txtE1Text4.Name = "txtE1Text4"
        Me.txtE1Text4.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text4.TabIndex = 69
        '
        'lblE1Setting4
        '
        Me.lblE1Setting4.AutoSize = True
        Me.lblE1Setting4.Location = New System.Drawing.Point(22, 129)
        Me.lblE1Setting4.Name = "lblE1Setting4"
        Me.lblE1Setting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting4.TabIndex = 68
        Me.lblE1Setting4.Text = "Setting4"
        '
        'txtE1Text3
        '
        Me.txtE1Text3.Location = New System.Drawing.Point(294, 98)
        Me.txtE1Text3.Name = "txtE1Text3"
        Me.txtE1Text3.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text3.TabIndex = 67
        '
        'lblE1Setting3
        '
        Me.lblE1Setting3.AutoSize = True
        Me.lblE1Setting3.Location = New System.Drawing.Point(22, 102)
        Me.lblE1Setting3.Name = "lblE1Setting3"
        Me.lblE1Setting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting3.TabIndex = 66
        Me.lblE1Setting3.Text = "Setting3"
        '
        'txtE1Text2
        '
        Me.txtE1Text2.Location = New System.Drawing.Point(294, 72)
        Me.txtE1Text2.Name = "txtE1Text2"
        Me.txtE1Text2.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text2.TabIndex = 65
        '
        'lblE1Setting2
        '
        Me.lblE1Setting2.AutoSize = True
        Me.lblE1Setting2.Location = New System.Drawing.Point(22, 75)
        Me.lblE1Setting2.Name = "lblE1Setting2"
        Me.lblE1Setting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting2.TabIndex = 64
        Me.lblE1Setting2.Text = "Setting2"
        '
        'txtE1Text1
        '
        Me.txtE1Text1.Location = New System.Drawing.Point(294, 44)
        Me.txtE1Text1.Name = "txtE1Text1"
        Me.txtE1Text1.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text1.TabIndex = 63
        '
        'lblE1Setting1
        '
        Me.lblE1Setting1.AutoSize = True
        Me.lblE1Setting1.Location = New System.Drawing.Point(22, 48)
        Me.lblE1Setting1.Name = "lblE1Setting1"
        Me.lblE1Setting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting1.TabIndex = 62
        Me.lblE1Setting1.Text = "Setting1"
        '
        'txtE1Text0
        '
        Me.txtE1Text0.Location = New System.Drawing.Point(294, 17)
        Me.txtE1Text0.Name = "txtE1Text0"
        Me.txtE1Text0.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text0.TabIndex = 61
        '
        'lblE1Setting0
        '
        Me.lblE1Setting0.AutoSize = True
        Me.lblE1Setting0.Location = New System.Drawing.Point(22, 20)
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
        Me.chkE2Boolean5.Location = New System.Drawing.Point(397, 153)
        Me.chkE2Boolean5.Name = "chkE2Boolean5"
        Me.chkE2Boolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE2Boolean5.TabIndex = 89
        Me.chkE2Boolean5.Text = "Boolean5"
        Me.chkE2Boolean5.UseVisualStyleBackColor = True
        '
        'chkE2Boolean4
        '
        Me.chkE2Boolean4.AutoSize = True
        Me.chkE2Boolean4.Location = New System.Drawing.Point(397, 126)
        Me.chkE2Boolean4.Name = "chkE2Boolean4"
        Me.chkE2Boolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE2Boolean4.TabIndex = 88
        Me.chkE2Boolean4.Text = "Boolean4"
        Me.chkE2Boolean4.UseVisualStyleBackColor = True
        '
        'chkE2Boolean3
        '
        Me.chkE2Boolean3.AutoSize = True
        Me.chkE2Boolean3.Location = New System.Drawing.Point(397, 99)
        Me.chkE2Boolean3.Name = "chkE2Boolean3"
        Me.chkE2Boolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE2Boolean3.TabIndex = 87
        Me.chkE2Boolean3.Text = "Boolean3"
        Me.chkE2Boolean3.UseVisualStyleBackColor = True
        '
        'chkE2Boolean2
        '
        Me.chkE2Boolean2.AutoSize = True
        Me.chkE2Boolean2.Location = New System.Drawing.Point(397, 72)
        Me.chkE2Boolean2.Name = "chkE2Boolean2"
        Me.chkE2Boolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE2Boolean2.TabIndex = 86
        Me.chkE2Boolean2.Text = "Boolean2"
        Me.chkE2Boolean2.UseVisualStyleBackColor = True
        '
        'chkE2Boolean1
        '
        Me.chkE2Boolean1.AutoSize = True
        Me.chkE2Boolean1.Location = New System.Drawing.Point(397, 45)
        Me.chkE2Boolean1.Name = "chkE2Boolean1"
        Me.chkE2Boolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE2Boolean1.TabIndex = 85
        Me.chkE2Boolean1.Text = "Boolean1"
        Me.chkE2Boolean1.UseVisualStyleBackColor = True
        '
        'chkE2Boolean0
        '
        Me.chkE2Boolean0.AutoSize = True
        Me.chkE2Boolean0.Location = New System.Drawing.Point(397, 18)
        Me.chkE2Boolean0.Name = "chkE2Boolean0"
        Me.chkE2Boolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE2Boolean0.TabIndex = 84
        Me.chkE2Boolean0.Text = "Boolean0"
        Me.chkE2Boolean0.UseVisualStyleBackColor = True
        '
        'cboE2Setting5
        '
        Me.cboE2Setting5.FormattingEnabled = True
        Me.cboE2Setting5.Location = New System.Drawing.Point(102, 152)
        Me.cboE2Setting5.Name = "cboE2Setting5"
        Me.cboE2Setting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE2Setting5.TabIndex = 83
        '
        'lblE2Text5
        '
        Me.lblE2Text5.AutoSize = True
        Me.lblE2Text5.Location = New System.Drawing.Point(208, 156)
        Me.lblE2Text5.Name = "lblE2Text5"
        Me.lblE2Text5.Size = New System.Drawing.Size(34, 13)
        Me.lblE2Text5.TabIndex = 82
        Me.lblE2Text5.Text = "Text5"
        '
        'cboE2Setting4
        '
        Me.cboE2Setting4.FormattingEnabled = True
        Me.cboE2Setting4.Location = New System.Drawing.Point(102, 125)
        Me.cboE2Setting4.Name = "cboE2Setting4"
        Me.cboE2Setting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE2Setting4.TabIndex = 81
        '
        'lblE2Text4
        '
        Me.lblE2Text4.AutoSize = True
        Me.lblE2Text4.Location = New System.Drawing.Point(208, 129)
        Me.lblE2Text4.Name = "lblE2Text4"
        Me.lblE2Text4.Size = New System.Drawing.Size(34, 13)
        Me.lblE2Text4.TabIndex = 80
        Me.lblE2Text4.Text = "Text4"
        '
        'cboE2Setting3
        '
        Me.cboE2Setting3.FormattingEnabled = True
        Me.cboE2Setting3.Location = New System.Drawing.Point(102, 98)
        Me.cboE2Setting3.Name = "cboE2Setting3"
        Me.cboE2Setting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE2Setting3.TabIndex = 79
        '
        'lblE2Text3
        '
        Me.lblE2Text3.AutoSize = True
        Me.lblE2Text3.Location = New System.Drawing.Point(208, 102)
        Me.lblE2Text3.Name = "lblE2Text3"
        Me.lblE2Text3.Size = New System.Drawing.Size(34, 13)
        Me.lblE2Text3.TabIndex = 78
        Me.lblE2Text3.Text = "Text3"
        '
        'cboE2Setting2
        '
        Me.cboE2Setting2.FormattingEnabled = True
        Me.cboE2Setting2.Location = New System.Drawing.Point(102, 71)
        Me.cboE2Setting2.Name = "cboE2Setting2"
        Me.cboE2Setting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE2Setting2.TabIndex = 77
        '
        'lblE2Text2
        '
        Me.lblE2Text2.AutoSize = True
        Me.lblE2Text2.Location = New System.Drawing.Point(208, 76)
        Me.lblE2Text2.Name = "lblE2Text2"
        Me.lblE2Text2.Size = New System.Drawing.Size(34, 13)
        Me.lblE2Text2.TabIndex = 76
        Me.lblE2Text2.Text = "Text2"
        '
        'cboE2Setting1
        '
        Me.cboE2Setting1.FormattingEnabled = True
        Me.cboE2Setting1.Location = New System.Drawing.Point(102, 44)
        Me.cboE2Setting1.Name = "cboE2Setting1"
        Me.cboE2Setting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE2Setting1.TabIndex = 75
        '
        'lblE2Text1
        '
        Me.lblE2Text1.AutoSize = True
        Me.lblE2Text1.Location = New System.Drawing.Point(208, 52)
        Me.lblE2Text1.Name = "lblE2Text1"
        Me.lblE2Text1.Size = New System.Drawing.Size(34, 13)
        Me.lblE2Text1.TabIndex = 74
        Me.lblE2Text1.Text = "Text1"
        '
        'cboE2Setting0
        '
        Me.cboE2Setting0.FormattingEnabled = True
        Me.cboE2Setting0.Location = New System.Drawing.Point(102, 17)
        Me.cboE2Setting0.Name = "cboE2Setting0"
        Me.cboE2Setting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE2Setting0.TabIndex = 73
        '
        'lblE2Text0
        '
        Me.lblE2Text0.AutoSize = True
        Me.lblE2Text0.Location = New System.Drawing.Point(208, 20)
        Me.lblE2Text0.Name = "lblE2Text0"
        Me.lblE2Text0.Size = New System.Drawing.Size(34, 13)
        Me.lblE2Text0.TabIndex = 72
        Me.lblE2Text0.Text = "Text0"
        '
        'txtE2Text5
        '
        Me.txtE2Text5.Location = New System.Drawing.Point(291, 152)
        Me.txtE2Text5.Name = "txtE2Text5"
        Me.txtE2Text5.Size = New System.Drawing.Size(100, 20)
        Me.txtE2Text5.TabIndex = 71
        '
        'lblE2Setting5
        '
        Me.lblE2Setting5.AutoSize = True
        Me.lblE2Setting5.Location = New System.Drawing.Point(19, 156)
        Me.lblE2Setting5.Name = "lblE2Setting5"
        Me.lblE2Setting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE2Setting5.TabIndex = 70
        Me.lblE2Setting5.Text = "Setting5"
        '
        'txtE2Text4
        '
        Me.txtE2Text4.Location = New System.Drawing.Point(291, 125)
        Me.txtE2Text4.Name = "txtE2Text4"
        Me.txtE2Text4.Size = New System.Drawing.Size(100, 20)
        Me.txtE2Text4.TabIndex = 69
        '
        'lblE2Setting4
        '
        Me.lblE2Setting4.AutoSize = True
        Me.lblE2Setting4.Location = New System.Drawing.Point(19, 129)
        Me.lblE2Setting4.Name = "lblE2Setting4"
        Me.lblE2Setting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE2Setting4.TabIndex = 68
        Me.lblE2Setting4.Text = "Setting4"
        '
        'txtE2Text3
        '
        Me.txtE2Text3.Location = New System.Drawing.Point(291, 98)
        Me.txtE2Text3.Name = "txtE2Text3"
        Me.txtE2Text3.Size = New System.Drawing.Size(100, 20)
        Me.txtE2Text3.TabIndex = 67
        '
        'lblE2Setting3
        '
        Me.lblE2Setting3.AutoSize = True
        Me.lblE2Setting3.Location = New System.Drawing.Point(19, 102)
        Me.lblE2Setting3.Name = "lblE2Setting3"
        Me.lblE2Setting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE2Setting3.TabIndex = 66
        Me.lblE2Setting3.Text = "Setting3"
        '
        'txtE2Text2
        '
        Me.txtE2Text2.Location = New System.Drawing.Point(291, 72)
        Me.txtE2Text2.Name = "txtE2Text2"
        Me.txtE2Text2.Size = New System.Drawing.Size(100, 20)
        Me.txtE2Text2.TabIndex = 65
        '
        'lblE2Setting2
        '
        Me.lblE2Setting2.AutoSize = True
        Me.lblE2Setting2.Location = New System.Drawing.Point(19, 75)
        Me.lblE2Setting2.Name = "lblE2Setting2"
        Me.lblE2Setting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE2Setting2.TabIndex = 64
        Me.lblE2Setting2.Text = "Setting2"
        '
        'txtE2Text1
        '
        Me.txtE2Text1.Location = New System.Drawing.Point(291, 44)
        Me.txtE2Text1.Name = "txtE2Text1"
        Me.txtE2Text1.Size = New System.Drawing.Size(100, 20)
        Me.txtE2Text1.TabIndex = 63
        '
        'lblE2Setting1
        '
        Me.lblE2Setting1.AutoSize = True
        Me.lblE2Setting1.Location = New System.Drawing.Point(19, 48)
        Me.lblE2Setting1.Name = "lblE2Setting1"
        Me.lblE2Setting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE2Setting1.TabIndex = 62
        Me.lblE2Setting1.Text = "Setting1"
        '
        'txtE2Text0
        '
        Me.txtE2Text0.Location = New System.Drawing.Point(291, 17)
        Me.txtE2Text0.Name = "txtE2Text0"
        Me.txtE2Text0.Size = New System.Drawing.Size(100, 20)
        Me.txtE2Text0.TabIndex = 61
        '
        'lblE2Setting0
        '
        Me.lblE2Setting0.AutoSize = True
        Me.lblE2Setting0.Location = New System.Drawing.Point(19, 20)
        Me.lblE2Setting0.Name = "lblE2Setting0"
        Me.lblE2Setting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE2Setting0.TabIndex = 60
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
        Me.chkE3Boolean5.Location = New System.Drawing.Point(404, 153)
        Me.chkE3Boolean5.Name = "chkE3Boolean5"
        Me.chkE3Boolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE3Boolean5.TabIndex = 89
        Me.chkE3Boolean5.Text = "Boolean5"
        Me.chkE3Boolean5.UseVisualStyleBackColor = True
        '
        'chkE3Boolean4
        '
        Me.chkE3Boolean4.AutoSize = True
        Me.chkE3Boolean4.Location = New System.Drawing.Point(404, 126)
        Me.chkE3Boolean4.Name = "chkE3Boolean4"
        Me.chkE3Boolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE3Boolean4.TabIndex = 88
        Me.chkE3Boolean4.Text = "Boolean4"
        Me.chkE3Boolean4.UseVisualStyleBackColor = True
        '
        'chkE3Boolean3
        '
        Me.chkE3Boolean3.AutoSize = True
        Me.chkE3Boolean3.Location = New System.Drawing.Point(404, 99)
        Me.chkE3Boolean3.Name = "chkE3Boolean3"
        Me.chkE3Boolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE3Boolean3.TabIndex = 87
        Me.chkE3Boolean3.Text = "Boolean3"
        Me.chkE3Boolean3.UseVisualStyleBackColor = True
        '
        'chkE3Boolean2
        '
        Me.chkE3Boolean2.AutoSize = True
        Me.chkE3Boolean2.Location = New System.Drawing.Point(404, 72)
        Me.chkE3Boolean2.Name = "chkE3Boolean2"
        Me.chkE3Boolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE3Boolean2.TabIndex = 86
        Me.chkE3Boolean2.Text = "Boolean2"
        Me.chkE3Boolean2.UseVisualStyleBackColor = True
        '
        'chkE3Boolean1
        '
        Me.chkE3Boolean1.AutoSize = True
        Me.chkE3Boolean1.Location = New System.Drawing.Point(404, 45)
        Me.chkE3Boolean1.Name = "chkE3Boolean1"
        Me.chkE3Boolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE3Boolean1.TabIndex = 85
        Me.chkE3Boolean1.Text = "Boolean1"
        Me.chkE3Boolean1.UseVisualStyleBackColor = True
        '
        'chkE3Boolean0
        '
        Me.chkE3Boolean0.AutoSize = True
        Me.chkE3Boolean0.Location = New System.Drawing.Point(404, 18)
        Me.chkE3Boolean0.Name = "chkE3Boolean0"
        Me.chkE3Boolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE3Boolean0.TabIndex = 84
        Me.chkE3Boolean0.Text = "Boolean0"
        Me.chkE3Boolean0.UseVisualStyleBackColor = True
        '
        'cboE3Setting5
        '
        Me.cboE3Setting5.FormattingEnabled = True
        Me.cboE3Setting5.Location = New System.Drawing.Point(109, 152)
        Me.cboE3Setting5.Name = "cboE3Setting5"
        Me.cboE3Setting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE3Setting5.TabIndex = 83
        '
        'lblE3Text5
        '
        Me.lblE3Text5.AutoSize = True
        Me.lblE3Text5.Location = New System.Drawing.Point(215, 156)
        Me.lblE3Text5.Name = "lblE3Text5"
        Me.lblE3Text5.Size = New System.Drawing.Size(34, 13)
        Me.lblE3Text5.TabIndex = 82
        Me.lblE3Text5.Text = "Text5"
        '
        'cboE3Setting4
        '
        Me.cboE3Setting4.FormattingEnabled = True
        Me.cboE3Setting4.Location = New System.Drawing.Point(109, 125)
        Me.cboE3Setting4.Name = "cboE3Setting4"
        Me.cboE3Setting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE3Setting4.TabIndex = 81
        '
        'lblE3Text4
        '
        Me.lblE3Text4.AutoSize = True
        Me.lblE3Text4.Location = New System.Drawing.Point(215, 129)
        Me.lblE3Text4.Name = "lblE3Text4"
        Me.lblE3Text4.Size = New System.Drawing.Size(34, 13)
        Me.lblE3Text4.TabIndex = 80
        Me.lblE3Text4.Text = "Text4"
        '
        'cboE3Setting3
        '
        Me.cboE3Setting3.FormattingEnabled = True
        Me.cboE3Setting3.Location = New System.Drawing.Point(109, 98)
        Me.cboE3Setting3.Name = "cboE3Setting3"
        Me.cboE3Setting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE3Setting3.TabIndex = 79
        '
        'lblE3Text3
        '
        Me.lblE3Text3.AutoSize = True
        Me.lblE3Text3.Location = New System.Drawing.Point(215, 102)
        Me.lblE3Text3.Name = "lblE3Text3"
        Me.lblE3Text3.Size = New System.Drawing.Size(34, 13)
        Me.lblE3Text3.TabIndex = 78
        Me.lblE3Text3.Text = "Text3"
        '
        'cboE3Setting2
        '
        Me.cboE3Setting2.FormattingEnabled = True
        Me.cboE3Setting2.Location = New System.Drawing.Point(109, 71)
        Me.cboE3Setting2.Name = "cboE3Setting2"
        Me.cboE3Setting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE3Setting2.TabIndex = 77
        '
        'lblE3Text2
        '
        Me.lblE3Text2.AutoSize = True
        Me.lblE3Text2.Location = New System.Drawing.Point(215, 76)
        Me.lblE3Text2.Name = "lblE3Text2"
        Me.lblE3Text2.Size = New System.Drawing.Size(34, 13)
        Me.lblE3Text2.TabIndex = 76
        Me.lblE3Text2.Text = "Text2"
        '
        'cboE3Setting1
        '
        Me.cboE3Setting1.FormattingEnabled = True
        Me.cboE3Setting1.Location = New System.Drawing.Point(109, 44)
        Me.cboE3Setting1.Name = "cboE3Setting1"
        Me.cboE3Setting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE3Setting1.TabIndex = 75
        '
        'lblE3Text1
        '
        Me.lblE3Text1.AutoSize = True
        Me.lblE3Text1.Location = New System.Drawing.Point(215, 52)
        Me.lblE3Text1.Name = "lblE3Text1"
        Me.lblE3Text1.Size = New System.Drawing.Size(34, 13)
        Me.lblE3Text1.TabIndex = 74
        Me.lblE3Text1.Text = "Text1"
        '
        'cboE3Setting0
        '
        Me.cboE3Setting0.FormattingEnabled = True
        Me.cboE3Setting0.Location = New System.Drawing.Point(109, 17)
        Me.cboE3Setting0.Name = "cboE3Setting0"
        Me.cboE3Setting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE3Setting0.TabIndex = 73
        '
        'lblE3Text0
        '
        Me.lblE3Text0.AutoSize = True
        Me.lblE3Text0.Location = New System.Drawing.Point(215, 20)
        Me.lblE3Text0.Name = "lblE3Text0"
        Me.lblE3Text0.Size = New System.Drawing.Size(34, 13)
        Me.lblE3Text0.TabIndex = 72
        Me.lblE3Text0.Text = "Text0"
        '
        'txtE3Text5
        '
        Me.txtE3Text5.Location = New System.Drawing.Point(298, 152)
        Me.txtE3Text5.Name = "txtE3Text5"
        Me.txtE3Text5.Size = New System.Drawing.Size(100, 20)
        Me.txtE3Text5.TabIndex = 71
        '
        'lblE3Setting5
        '
        Me.lblE3Setting5.AutoSize = True
        Me.lblE3Setting5.Location = New System.Drawing.Point(26, 156)
        Me.lblE3Setting5.Name = "lblE3Setting5"
        Me.lblE3Setting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE3Setting5.TabIndex = 70
        Me.lblE3Setting5.Text = "Setting5"
        '
        'txtE3Text4
        '
        Me.txtE3Text4.Location = New System.Drawing.Point(298, 125)
        Me.txtE3Text4.Name = "txtE3Text4"
        Me.txtE3Text4.Size = New System.Drawing.Size(100, 20)
        Me.txtE3Text4.TabIndex = 69
        '
        'lblE3Setting4
        '
        Me.lblE3Setting4.AutoSize = True
        Me.lblE3Setting4.Location = New System.Drawing.Point(26, 129)
        Me.lblE3Setting4.Name = "lblE3Setting4"
        Me.lblE3Setting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE3Setting4.TabIndex = 68
        Me.lblE3Setting4.Text = "Setting4"
        '
        'txtE3Text3
        '
        Me.txtE3Text3.Location = New System.Drawing.Point(298, 98)
        Me.txtE3Text3.Name = "txtE3Text3"
        Me.txtE3Text3.Size = New System.Drawing.Size(100, 20)
        Me.txtE3Text3.TabIndex = 67
        '
        'lblE3Setting3
        '
        Me.lblE3Setting3.AutoSize = True
        Me.lblE3Setting3.Location = New System.Drawing.Point(26, 102)
        Me.lblE3Setting3.Name = "lblE3Setting3"
        Me.lblE3Setting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE3Setting3.TabIndex = 66
        Me.lblE3Setting3.Text = "Setting3"
        '
        'txtE3Text2
        '
        Me.txtE3Text2.Location = New System.Drawing.Point(298, 72)
        Me.txtE3Text2.Name = "txtE3Text2"
        Me.txtE3Text2.Size = New System.Drawing.Size(100, 20)
        Me.txtE3Text2.TabIndex = 65
        '
        'lblE3Setting2
        '
        Me.lblE3Setting2.AutoSize = True
        Me.lblE3Setting2.Location = New System.Drawing.Point(26, 75)
        Me.lblE3Setting2.Name = "lblE3Setting2"
        Me.lblE3Setting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE3Setting2.TabIndex = 64
        Me.lblE3Setting2.Text = "Setting2"
        '
        'txtE3Text1
        '
        Me.txtE3Text1.Location = New System.Drawing.Point(298, 44)
        Me.txtE3Text1.Name = "txtE3Text1"
        Me.txtE3Text1.Size = New System.Drawing.Size(100, 20)
        Me.txtE3Text1.TabIndex = 63
        '
        'lblE3Setting1
        '
        Me.lblE3Setting1.AutoSize = True
        Me.lblE3Setting1.Location = New System.Drawing.Point(26, 48)
        Me.lblE3Setting1.Name = "lblE3Setting1"
        Me.lblE3Setting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE3Setting1.TabIndex = 62
        Me.lblE3Setting1.Text = "Setting1"
        '
        'txtE3Text0
        '
        Me.txtE3Text0.Location = New System.Drawing.Point(298, 17)
        Me.txtE3Text0.Name = "txtE3Text0"
        Me.txtE3Text0.Size = New System.Drawing.Size(100, 20)
        Me.txtE3Text0.TabIndex = 61
        '
        'lblE3Setting0
        '
        Me.lblE3Setting0.AutoSize = True
        Me.lblE3Setting0.Location = New System.Drawing.Point(26, 20)
        Me.lblE3Setting0.Name = "lblE3Setting0"
        Me.lblE3Setting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE3Setting0.TabIndex = 60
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
        Me.chkE4Boolean5.Location = New System.Drawing.Point(400, 153)
        Me.chkE4Boolean5.Name = "chkE4Boolean5"
        Me.chkE4Boolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE4Boolean5.TabIndex = 89
        Me.chkE4Boolean5.Text = "Boolean5"
        Me.chkE4Boolean5.UseVisualStyleBackColor = True
        '
        'chkE4Boolean4
        '
        Me.chkE4Boolean4.AutoSize = True
        Me.chkE4Boolean4.Location = New System.Drawing.Point(400, 126)
        Me.chkE4Boolean4.Name = "chkE4Boolean4"
        Me.chkE4Boolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE4Boolean4.TabIndex = 88
        Me.chkE4Boolean4.Text = "Boolean4"
        Me.chkE4Boolean4.UseVisualStyleBackColor = True
        '
        'chkE4Boolean3
        '
        Me.chkE4Boolean3.AutoSize = True
        Me.chkE4Boolean3.Location = New System.Drawing.Point(400, 99)
        Me.chkE4Boolean3.Name = "chkE4Boolean3"
        Me.chkE4Boolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE4Boolean3.TabIndex = 87
        Me.chkE4Boolean3.Text = "Boolean3"
        Me.chkE4Boolean3.UseVisualStyleBackColor = True
        '
        'chkE4Boolean2
        '
        Me.chkE4Boolean2.AutoSize = True
        Me.chkE4Boolean2.Location = New System.Drawing.Point(400, 72)
        Me.chkE4Boolean2.Name = "chkE4Boolean2"
        Me.chkE4Boolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE4Boolean2.TabIndex = 86
        Me.chkE4Boolean2.Text = "Boolean2"
        Me.chkE4Boolean2.UseVisualStyleBackColor = True
        '
        'chkE4Boolean1
        '
        Me.chkE4Boolean1.AutoSize = True
        Me.chkE4Boolean1.Location = New System.Drawing.Point(400, 45)
        Me.chkE4Boolean1.Name = "chkE4Boolean1"
        Me.chkE4Boolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE4Boolean1.TabIndex = 85
        Me.chkE4Boolean1.Text = "Boolean1"
        Me.chkE4Boolean1.UseVisualStyleBackColor = True
        '
        'chkE4Boolean0
        '
        Me.chkE4Boolean0.AutoSize = True
        Me.chkE4Boolean0.Location = New System.Drawing.Point(400, 18)
        Me.chkE4Boolean0.Name = "chkE4Boolean0"
        Me.chkE4Boolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE4Boolean0.TabIndex = 84
        Me.chkE4Boolean0.Text = "Boolean0"
        Me.chkE4Boolean0.UseVisualStyleBackColor = True
        '
        'cboE4Setting5
        '
        Me.cboE4Setting5.FormattingEnabled = True
        Me.cboE4Setting5.Location = New System.Drawing.Point(105, 152)
        Me.cboE4Setting5.Name = "cboE4Setting5"
        Me.cboE4Setting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE4Setting5.TabIndex = 83
        '
        'lblE4Text5
        '
        Me.lblE4Text5.AutoSize = True
        Me.lblE4Text5.Location = New System.Drawing.Point(211, 156)
        Me.lblE4Text5.Name = "lblE4Text5"
        Me.lblE4Text5.Size = New System.Drawing.Size(34, 13)
        Me.lblE4Text5.TabIndex = 82
        Me.lblE4Text5.Text = "Text5"
        '
        'cboE4Setting4
        '
        Me.cboE4Setting4.FormattingEnabled = True
        Me.cboE4Setting4.Location = New System.Drawing.Point(105, 125)
        Me.cboE4Setting4.Name = "cboE4Setting4"
        Me.cboE4Setting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE4Setting4.TabIndex = 81
        '
        'lblE4Text4
        '
        Me.lblE4Text4.AutoSize = True
        Me.lblE4Text4.Location = New System.Drawing.Point(211, 129)
        Me.lblE4Text4.Name = "lblE4Text4"
        Me.lblE4Text4.Size = New System.Drawing.Size(34, 13)
        Me.lblE4Text4.TabIndex = 80
        Me.lblE4Text4.Text = "Text4"
        '
        'cboE4Setting3
        '
        Me.cboE4Setting3.FormattingEnabled = True
        Me.cboE4Setting3.Location = New System.Drawing.Point(105, 98)
        Me.cboE4Setting3.Name = "cboE4Setting3"
        Me.cboE4Setting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE4Setting3.TabIndex = 79
        '
        'lblE4Text3
        '
        Me.lblE4Text3.AutoSize = True
        Me.lblE4Text3.Location = New System.Drawing.Point(211, 102)
        Me.lblE4Text3.Name = "lblE4Text3"
        Me.lblE4Text3.Size = New System.Drawing.Size(34, 13)
        Me.lblE4Text3.TabIndex = 78
        Me.lblE4Text3.Text = "Text3"
        '
        'cboE4Setting2
        '
        Me.cboE4Setting2.FormattingEnabled = True
        Me.cboE4Setting2.Location = New System.Drawing.Point(105, 71)
        Me.cboE4Setting2.Name = "cboE4Setting2"
        Me.cboE4Setting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE4Setting2.TabIndex = 77
        '
        'lblE4Text2
        '
        Me.lblE4Text2.AutoSize = True
        Me.lblE4Text2.Location = New System.Drawing.Point(211, 76)
        Me.lblE4Text2.Name = "lblE4Text2"
        Me.lblE4Text2.Size = New System.Drawing.Size(34, 13)
        Me.lblE4Text2.TabIndex = 76
        Me.lblE4Text2.Text = "Text2"
        '
        'cboE4Setting1
        '
        Me.cboE4Setting1.FormattingEnabled = True
        Me.cboE4Setting1.Location = New System.Drawing.Point(105, 44)
        Me.cboE4Setting1.Name = "cboE4Setting1"
        Me.cboE4Setting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE4Setting1.TabIndex = 75
        '
        'lblE4Text1
        '
        Me.lblE4Text1.AutoSize = True
        Me.lblE4Text1.Location = New System.Drawing.Point(211, 52)
        Me.lblE4Text1.Name = "lblE4Text1"
        Me.lblE4Text1.Size = New System.Drawing.Size(34, 13)
        Me.lblE4Text1.TabIndex = 74
        Me.lblE4Text1.Text = "Text1"
        '
        'cboE4Setting0
        '
        Me.cboE4Setting0.FormattingEnabled = True
        Me.cboE4Setting0.Location = New System.Drawing.Point(105, 17)
        Me.cboE4Setting0.Name = "cboE4Setting0"
        Me.cboE4Setting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE4Setting0.TabIndex = 73
        '
        'lblE4Text0
        '
        Me.lblE4Text0.AutoSize = True
        Me.lblE4Text0.Location = New System.Drawing.Point(211, 20)
        Me.lblE4Text0.Name = "lblE4Text0"
        Me.lblE4Text0.Size = New System.Drawing.Size(34, 13)
        Me.lblE4Text0.TabIndex = 72
        Me.lblE4Text0.Text = "Text0"
        '
        'txtE4Text5
        '
        Me.txtE4Text5.Location = New System.Drawing.Point(294, 152)
        Me.txtE4Text5.Name = "txtE4Text5"
        Me.txtE4Text5.Size = New System.Drawing.Size(100, 20)
        Me.txtE4Text5.TabIndex = 71
        '
        'lblE4Setting5
        '
        Me.lblE4Setting5.AutoSize = True
        Me.lblE4Setting5.Location = New System.Drawing.Point(22, 156)
        Me.lblE4Setting5.Name = "lblE4Setting5"
        Me.lblE4Setting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE4Setting5.TabIndex = 70
        Me.lblE4Setting5.Text = "Setting5"
        '
        'txtE4Text4
        '
        Me.txtE4Text4.Location = New System.Drawing.Point(294, 125)
        Me.txtE4Text4.Name = "txtE4Text4"
        Me.txtE4Text4.Size = New System.Drawing.Size(100, 20)
        Me.txtE4Text4.TabIndex = 69
        '
        'lblE4Setting4
        '
        Me.lblE4Setting4.AutoSize = True
        Me.lblE4Setting4.Location = New System.Drawing.Point(22, 129)
        Me.lblE4Setting4.Name = "lblE4Setting4"
        Me.lblE4Setting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE4Setting4.TabIndex = 68
        Me.lblE4Setting4.Text = "Setting4"
        '
        'txtE4Text3
        '
        Me.txtE4Text3.Location = New System.Drawing.Point(294, 98)
        Me.txtE4Text3.Name = "txtE4Text3"
        Me.txtE4Text3.Size = New System.Drawing.Size(100, 20)
        Me.txtE4Text3.TabIndex = 67
        '
        'lblE4Setting3
        '
        Me.lblE4Setting3.AutoSize = True
        Me.lblE4Setting3.Location = New System.Drawing.Point(22, 102)
        Me.lblE4Setting3.Name = "lblE4Setting3"
        Me.lblE4Setting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE4Setting3.TabIndex = 66
        Me.lblE4Setting3.Text = "Setting3"
        '
        'txtE4Text2
        '
        Me.txtE4Text2.Location = New System.Drawing.Point(294, 72)
        Me.txtE4Text2.Name = "txtE4Text2"
        Me.txtE4Text2.Size = New System.Drawing.Size(100, 20)
        Me.txtE4Text2.TabIndex = 65
        '
        'lblE4Setting2
        '
        Me.lblE4Setting2.AutoSize = True
        Me.lblE4Setting2.Location = New System.Drawing.Point(22, 75)
        Me.lblE4Setting2.Name = "lblE4Setting2"
        Me.lblE4Setting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE4Setting2.TabIndex = 64
        Me.lblE4Setting2.Text = "Setting2"
        '
        'txtE4Text1
        '
        Me.txtE4Text1.Location = New System.Drawing.Point(294, 44)
        Me.txtE4Text1.Name = "txtE4Text1"
        Me.txtE4Text1.Size = New System.Drawing.Size(100, 20)
        Me.txtE4Text1.TabIndex = 63
        '
        'lblE4Setting1
        '
        Me.lblE4Setting1.AutoSize = True
        Me.lblE4Setting1.Location = New System.Drawing.Point(22, 48)
        Me.lblE4Setting1.Name = "lblE4Setting1"
        Me.lblE4Setting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE4Setting1.TabIndex = 62
        Me.lblE4Setting1.Text = "Setting1"
        '
        'txtE4Text0
        '
        Me.txtE4Text0.Location = New System.Drawing.Point(294, 17)
        Me.txtE4Text0.Name = "txtE4Text0"
        Me.txtE4Text0.Size = New System.Drawing.Size(100, 20)
        Me.txtE4Text0.TabIndex = 61
        '
        'lblE4Setting0
        '
        Me.lblE4Setting0.AutoSize = True
        Me.lblE4Setting0.Location = New System.Drawing.Point(22, 20)
        Me.lblE4Setting0.Name = "lblE4Setting0"
        Me.lblE4Setting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE4Setting0.TabIndex = 60
        Me.lblE4Setting0.Text = "Setting0"
        '
        'btnInstructionsFileLoad
        '
        Me.btnInstructionsFileLoad.Location = New System.Drawing.Point(660, 222)
        Me.btnInstructionsFileLoad.Name = "btnInstructionsFileLoad"
        Me.btnInstructionsFileLoad.Size = New System.Drawing.Size(114, 23)
        Me.btnInstructionsFileLoad.TabIndex = 66
        Me.btnInstructionsFileLoad.Text = "File Load"
        Me.btnInstructionsFileLoad.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'FormComponent
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(786, 513)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnInstructionsFileLoad)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnDelSig)
        Me.Controls.Add(Me.btnFromLibrary)
        Me.Controls.Add(Me.btnToLibrary)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnButtons)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormComponent"
        Me.Text = "Component"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.tabInstructions.ResumeLayout(False)
        Me.tabValues.ResumeLayout(False)
        Me.tabValues.PerformLayout()
        Me.tabLocation.ResumeLayout(False)
        Me.tabLocation.PerformLayout()
        Me.tabImage.ResumeLayout(False)
        Me.tabImage.PerformLayout()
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
