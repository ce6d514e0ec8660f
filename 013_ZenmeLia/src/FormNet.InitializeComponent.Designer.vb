Partial Class FormNet
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnButtons = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.chkTest = New System.Windows.Forms.CheckBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtTopZ = New System.Windows.Forms.TextBox
        Me.cboTopPin = New System.Windows.Forms.ComboBox
        Me.cboBottomPin = New System.Windows.Forms.ComboBox
        Me.cboCorrectionSteps = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cboOpenRecheckDepth = New System.Windows.Forms.ComboBox
        Me.cboConnectionType = New System.Windows.Forms.ComboBox
        Me.cboOpenCheckType = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.chkPause = New System.Windows.Forms.CheckBox
        Me.cboNumberOfPins = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtOrderNumber = New System.Windows.Forms.TextBox
        Me.txtSeqId = New System.Windows.Forms.TextBox
        Me.txtCompNetId = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnDelSig = New System.Windows.Forms.Button
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabInstructions = New System.Windows.Forms.TabPage
        Me.recInstructions = New DevExpress.XtraRichEdit.RichEditControl
        Me.rtbInstructions = New System.Windows.Forms.RichTextBox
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
        Me.TabControl1.SuspendLayout()
        Me.tabInstructions.SuspendLayout()
        Me.tabExternal1.SuspendLayout()
        Me.tabExternal2.SuspendLayout()
        Me.tabExternal3.SuspendLayout()
        Me.tabExternal4.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(694, 128)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(98, 23)
        Me.btnHelp.TabIndex = 10
        Me.btnHelp.Text = "&Help"
        Me.ToolTip.SetToolTip(Me.btnHelp, "Display context sensitive help for the Component dialog")
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(694, 12)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(98, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&OK"
        Me.ToolTip.SetToolTip(Me.btnOK, "Closes the dialog and updates the database with the changes made in the dialog")
        '
        'btnButtons
        '
        Me.btnButtons.Location = New System.Drawing.Point(694, 99)
        Me.btnButtons.Name = "btnButtons"
        Me.btnButtons.Size = New System.Drawing.Size(98, 23)
        Me.btnButtons.TabIndex = 9
        Me.btnButtons.Text = "&Buttons..."
        Me.ToolTip.SetToolTip(Me.btnButtons, "Display the Buttons dialog for the current component")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(696, 41)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(98, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        Me.ToolTip.SetToolTip(Me.btnCancel, "Closes the dialog and without updating the database with the changes made in the " & _
                "dialog")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.Label28)
        Me.GroupBox1.Controls.Add(Me.chkTest)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.txtTopZ)
        Me.GroupBox1.Controls.Add(Me.cboTopPin)
        Me.GroupBox1.Controls.Add(Me.cboBottomPin)
        Me.GroupBox1.Controls.Add(Me.cboCorrectionSteps)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.cboOpenRecheckDepth)
        Me.GroupBox1.Controls.Add(Me.cboConnectionType)
        Me.GroupBox1.Controls.Add(Me.cboOpenCheckType)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.chkPause)
        Me.GroupBox1.Controls.Add(Me.cboNumberOfPins)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtOrderNumber)
        Me.GroupBox1.Controls.Add(Me.txtSeqId)
        Me.GroupBox1.Controls.Add(Me.txtCompNetId)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtName)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label35)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(680, 169)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(568, 91)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(104, 20)
        Me.TextBox2.TabIndex = 99
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(464, 91)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(80, 16)
        Me.Label28.TabIndex = 100
        Me.Label28.Text = "Instructions ID:"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkTest
        '
        Me.chkTest.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTest.Location = New System.Drawing.Point(467, 63)
        Me.chkTest.Name = "chkTest"
        Me.chkTest.Size = New System.Drawing.Size(117, 24)
        Me.chkTest.TabIndex = 98
        Me.chkTest.Text = "Test"
        Me.chkTest.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(224, 68)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(120, 16)
        Me.Label11.TabIndex = 97
        Me.Label11.Text = "Z Up"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTopZ
        '
        Me.txtTopZ.Location = New System.Drawing.Point(344, 68)
        Me.txtTopZ.Name = "txtTopZ"
        Me.txtTopZ.ReadOnly = True
        Me.txtTopZ.Size = New System.Drawing.Size(104, 20)
        Me.txtTopZ.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.txtTopZ, "The Top side Z Up coordinate of the net stored in Board Unit of Measure")
        '
        'cboTopPin
        '
        Me.cboTopPin.Location = New System.Drawing.Point(104, 88)
        Me.cboTopPin.Name = "cboTopPin"
        Me.cboTopPin.Size = New System.Drawing.Size(104, 21)
        Me.cboTopPin.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.cboTopPin, "number of the pin to scan on the top of the board")
        '
        'cboBottomPin
        '
        Me.cboBottomPin.Location = New System.Drawing.Point(104, 112)
        Me.cboBottomPin.Name = "cboBottomPin"
        Me.cboBottomPin.Size = New System.Drawing.Size(104, 21)
        Me.cboBottomPin.Sorted = True
        Me.cboBottomPin.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.cboBottomPin, "number of the pin to scan on the bottom of the board")
        '
        'cboCorrectionSteps
        '
        Me.cboCorrectionSteps.Location = New System.Drawing.Point(568, 16)
        Me.cboCorrectionSteps.Name = "cboCorrectionSteps"
        Me.cboCorrectionSteps.Size = New System.Drawing.Size(104, 21)
        Me.cboCorrectionSteps.TabIndex = 9
        Me.ToolTip.SetToolTip(Me.cboCorrectionSteps, " The number of times the Access Prober corrects its position to get to the compone" & _
                "nt")
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(464, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(98, 21)
        Me.Label7.TabIndex = 91
        Me.Label7.Text = "Correction Steps"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboOpenRecheckDepth
        '
        Me.cboOpenRecheckDepth.Location = New System.Drawing.Point(344, 40)
        Me.cboOpenRecheckDepth.Name = "cboOpenRecheckDepth"
        Me.cboOpenRecheckDepth.Size = New System.Drawing.Size(104, 21)
        Me.cboOpenRecheckDepth.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.cboOpenRecheckDepth, "Sets the additional depth used when rechecking opens")
        '
        'cboConnectionType
        '
        Me.cboConnectionType.Location = New System.Drawing.Point(104, 136)
        Me.cboConnectionType.Name = "cboConnectionType"
        Me.cboConnectionType.Size = New System.Drawing.Size(104, 21)
        Me.cboConnectionType.TabIndex = 4
        Me.ToolTip.SetToolTip(Me.cboConnectionType, "Set the type of hardware that will be used to connect to the net, defaults to pre" & _
                "vious type if unavailable")
        '
        'cboOpenCheckType
        '
        Me.cboOpenCheckType.Location = New System.Drawing.Point(344, 16)
        Me.cboOpenCheckType.Name = "cboOpenCheckType"
        Me.cboOpenCheckType.Size = New System.Drawing.Size(104, 21)
        Me.cboOpenCheckType.TabIndex = 5
        Me.ToolTip.SetToolTip(Me.cboOpenCheckType, "Set the checking for open pins")
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(224, 40)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(120, 16)
        Me.Label19.TabIndex = 89
        Me.Label19.Text = "Open Recheck Depth:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(224, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(112, 16)
        Me.Label17.TabIndex = 88
        Me.Label17.Text = "Open Check Type:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(5, 136)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(93, 20)
        Me.Label14.TabIndex = 87
        Me.Label14.Text = "Connection Type:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkPause
        '
        Me.chkPause.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPause.Location = New System.Drawing.Point(467, 41)
        Me.chkPause.Name = "chkPause"
        Me.chkPause.Size = New System.Drawing.Size(117, 18)
        Me.chkPause.TabIndex = 10
        Me.chkPause.Text = "Pause"
        Me.ToolTip.SetToolTip(Me.chkPause, "Checked to stop a sequence scan to display the net instructions")
        '
        'cboNumberOfPins
        '
        Me.cboNumberOfPins.Location = New System.Drawing.Point(104, 64)
        Me.cboNumberOfPins.Name = "cboNumberOfPins"
        Me.cboNumberOfPins.Size = New System.Drawing.Size(104, 21)
        Me.cboNumberOfPins.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.cboNumberOfPins, "The number of nodes on the net to be setup for testing")
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(5, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(93, 16)
        Me.Label5.TabIndex = 74
        Me.Label5.Text = "Number Of Pins:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtOrderNumber
        '
        Me.txtOrderNumber.Location = New System.Drawing.Point(104, 40)
        Me.txtOrderNumber.Name = "txtOrderNumber"
        Me.txtOrderNumber.Size = New System.Drawing.Size(104, 20)
        Me.txtOrderNumber.TabIndex = 15
        Me.ToolTip.SetToolTip(Me.txtOrderNumber, "Used to create custom sort order for the nets")
        '
        'txtSeqId
        '
        Me.txtSeqId.Location = New System.Drawing.Point(568, 141)
        Me.txtSeqId.Name = "txtSeqId"
        Me.txtSeqId.ReadOnly = True
        Me.txtSeqId.Size = New System.Drawing.Size(104, 20)
        Me.txtSeqId.TabIndex = 12
        Me.ToolTip.SetToolTip(Me.txtSeqId, "The numeric identifier of the parent Sequence")
        '
        'txtCompNetId
        '
        Me.txtCompNetId.Location = New System.Drawing.Point(568, 117)
        Me.txtCompNetId.Name = "txtCompNetId"
        Me.txtCompNetId.ReadOnly = True
        Me.txtCompNetId.Size = New System.Drawing.Size(104, 20)
        Me.txtCompNetId.TabIndex = 11
        Me.ToolTip.SetToolTip(Me.txtCompNetId, " System created unique number to identify each net")
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(464, 117)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 71
        Me.Label2.Text = "Net ID:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(464, 141)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 70
        Me.Label3.Text = "Sequence ID:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(5, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 16)
        Me.Label4.TabIndex = 67
        Me.Label4.Text = "Order Number:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(104, 16)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(104, 20)
        Me.txtName.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.txtName, "The Reference Designator or grid location of the net")
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(5, 112)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(69, 16)
        Me.Label12.TabIndex = 65
        Me.Label12.Text = "Bottom Pin:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(5, 88)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(53, 16)
        Me.Label35.TabIndex = 64
        Me.Label35.Text = "Top Pin:"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(5, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 16)
        Me.Label1.TabIndex = 61
        Me.Label1.Text = "Net Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDelSig
        '
        Me.btnDelSig.Location = New System.Drawing.Point(694, 70)
        Me.btnDelSig.Name = "btnDelSig"
        Me.btnDelSig.Size = New System.Drawing.Size(98, 23)
        Me.btnDelSig.TabIndex = 8
        Me.btnDelSig.Text = "Delete &Scans"
        Me.ToolTip.SetToolTip(Me.btnDelSig, "Delete all of the scans and signatures for the current component. Disabled on Add" & _
                " New and Insert dialogs")
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabInstructions)
        Me.TabControl1.Controls.Add(Me.tabExternal1)
        Me.TabControl1.Controls.Add(Me.tabExternal2)
        Me.TabControl1.Controls.Add(Me.tabExternal3)
        Me.TabControl1.Controls.Add(Me.tabExternal4)
        Me.TabControl1.Location = New System.Drawing.Point(8, 186)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(648, 266)
        Me.TabControl1.TabIndex = 66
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
        Me.recInstructions.Location = New System.Drawing.Point(0, 0)
        Me.recInstructions.Name = "recInstructions"
        Me.recInstructions.Size = New System.Drawing.Size(640, 240)
        Me.recInstructions.TabIndex = 1
        '
        'rtbInstructions
        '
        Me.rtbInstructions.AcceptsTab = True
        Me.rtbInstructions.AutoWordSelection = True
        Me.rtbInstructions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbInstructions.EnableAutoDragDrop = True
        Me.rtbInstructions.Location = New System.Drawing.Point(0, 0)
        Me.rtbInstructions.Name = "rtbInstructions"
        Me.rtbInstructions.Size = New System.Drawing.Size(640, 240)
        Me.rtbInstructions.TabIndex = 0
        Me.rtbInstructions.Text = ""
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
        Me.chkE1Boolean5.Location = New System.Drawing.Point(399, 145)
        Me.chkE1Boolean5.Name = "chkE1Boolean5"
        Me.chkE1Boolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean5.TabIndex = 119
        Me.chkE1Boolean5.Text = "Boolean5"
        Me.chkE1Boolean5.UseVisualStyleBackColor = True
        '
        'chkE1Boolean4
        '
        Me.chkE1Boolean4.AutoSize = True
        Me.chkE1Boolean4.Location = New System.Drawing.Point(399, 118)
        Me.chkE1Boolean4.Name = "chkE1Boolean4"
        Me.chkE1Boolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean4.TabIndex = 118
        Me.chkE1Boolean4.Text = "Boolean4"
        Me.chkE1Boolean4.UseVisualStyleBackColor = True
        '
        'chkE1Boolean3
        '
        Me.chkE1Boolean3.AutoSize = True
        Me.chkE1Boolean3.Location = New System.Drawing.Point(399, 91)
        Me.chkE1Boolean3.Name = "chkE1Boolean3"
        Me.chkE1Boolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean3.TabIndex = 117
        Me.chkE1Boolean3.Text = "Boolean3"
        Me.chkE1Boolean3.UseVisualStyleBackColor = True
        '
        'chkE1Boolean2
        '
        Me.chkE1Boolean2.AutoSize = True
        Me.chkE1Boolean2.Location = New System.Drawing.Point(399, 64)
        Me.chkE1Boolean2.Name = "chkE1Boolean2"
        Me.chkE1Boolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean2.TabIndex = 116
        Me.chkE1Boolean2.Text = "Boolean2"
        Me.chkE1Boolean2.UseVisualStyleBackColor = True
        '
        'chkE1Boolean1
        '
        Me.chkE1Boolean1.AutoSize = True
        Me.chkE1Boolean1.Location = New System.Drawing.Point(399, 37)
        Me.chkE1Boolean1.Name = "chkE1Boolean1"
        Me.chkE1Boolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean1.TabIndex = 115
        Me.chkE1Boolean1.Text = "Boolean1"
        Me.chkE1Boolean1.UseVisualStyleBackColor = True
        '
        'chkE1Boolean0
        '
        Me.chkE1Boolean0.AutoSize = True
        Me.chkE1Boolean0.Location = New System.Drawing.Point(399, 10)
        Me.chkE1Boolean0.Name = "chkE1Boolean0"
        Me.chkE1Boolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean0.TabIndex = 114
        Me.chkE1Boolean0.Text = "Boolean0"
        Me.chkE1Boolean0.UseVisualStyleBackColor = True
        '
        'cboE1Setting5
        '
        Me.cboE1Setting5.FormattingEnabled = True
        Me.cboE1Setting5.Location = New System.Drawing.Point(104, 144)
        Me.cboE1Setting5.Name = "cboE1Setting5"
        Me.cboE1Setting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting5.TabIndex = 113
        '
        'lblE1Text5
        '
        Me.lblE1Text5.AutoSize = True
        Me.lblE1Text5.Location = New System.Drawing.Point(210, 148)
        Me.lblE1Text5.Name = "lblE1Text5"
        Me.lblE1Text5.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text5.TabIndex = 112
        Me.lblE1Text5.Text = "Text5"
        '
        'cboE1Setting4
        '
        Me.cboE1Setting4.FormattingEnabled = True
        Me.cboE1Setting4.Location = New System.Drawing.Point(104, 117)
        Me.cboE1Setting4.Name = "cboE1Setting4"
        Me.cboE1Setting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting4.TabIndex = 111
        '
        'lblE1Text4
        '
        Me.lblE1Text4.AutoSize = True
        Me.lblE1Text4.Location = New System.Drawing.Point(210, 121)
        Me.lblE1Text4.Name = "lblE1Text4"
        Me.lblE1Text4.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text4.TabIndex = 110
        Me.lblE1Text4.Text = "Text4"
        '
        'cboE1Setting3
        '
        Me.cboE1Setting3.FormattingEnabled = True
        Me.cboE1Setting3.Location = New System.Drawing.Point(104, 90)
        Me.cboE1Setting3.Name = "cboE1Setting3"
        Me.cboE1Setting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting3.TabIndex = 109
        '
        'lblE1Text3
        '
        Me.lblE1Text3.AutoSize = True
        Me.lblE1Text3.Location = New System.Drawing.Point(210, 94)
        Me.lblE1Text3.Name = "lblE1Text3"
        Me.lblE1Text3.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text3.TabIndex = 108
        Me.lblE1Text3.Text = "Text3"
        '
        'cboE1Setting2
        '
        Me.cboE1Setting2.FormattingEnabled = True
        Me.cboE1Setting2.Location = New System.Drawing.Point(104, 63)
        Me.cboE1Setting2.Name = "cboE1Setting2"
        Me.cboE1Setting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting2.TabIndex = 107
        '
        'lblE1Text2
        '
        Me.lblE1Text2.AutoSize = True
        Me.lblE1Text2.Location = New System.Drawing.Point(210, 68)
        Me.lblE1Text2.Name = "lblE1Text2"
        Me.lblE1Text2.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text2.TabIndex = 106
        Me.lblE1Text2.Text = "Text2"
        '
        'cboE1Setting1
        '
        Me.cboE1Setting1.FormattingEnabled = True
        Me.cboE1Setting1.Location = New System.Drawing.Point(104, 36)
        Me.cboE1Setting1.Name = "cboE1Setting1"
        Me.cboE1Setting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting1.TabIndex = 105
        '
        'lblE1Text1
        '
        Me.lblE1Text1.AutoSize = True
        Me.lblE1Text1.Location = New System.Drawing.Point(210, 44)
        Me.lblE1Text1.Name = "lblE1Text1"
        Me.lblE1Text1.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text1.TabIndex = 104
        Me.lblE1Text1.Text = "Text1"
        '
        'cboE1Setting0
        '
        Me.cboE1Setting0.FormattingEnabled = True
        Me.cboE1Setting0.Location = New System.Drawing.Point(104, 9)
        Me.cboE1Setting0.Name = "cboE1Setting0"
        Me.cboE1Setting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting0.TabIndex = 103
        '
        'lblE1Text0
        '
        Me.lblE1Text0.AutoSize = True
        Me.lblE1Text0.Location = New System.Drawing.Point(210, 12)
        Me.lblE1Text0.Name = "lblE1Text0"
        Me.lblE1Text0.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text0.TabIndex = 102
        Me.lblE1Text0.Text = "Text0"
        '
        'txtE1Text5
        '
        Me.txtE1Text5.Location = New System.Drawing.Point(293, 144)
        Me.txtE1Text5.Name = "txtE1Text5"
        Me.txtE1Text5.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text5.TabIndex = 101
        '
        'lblE1Setting5
        '
        Me.lblE1Setting5.AutoSize = True
        Me.lblE1Setting5.Location = New System.Drawing.Point(21, 148)
        Me.lblE1Setting5.Name = "lblE1Setting5"
        Me.lblE1Setting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting5.TabIndex = 100
        Me.lblE1Setting5.Text = "Setting5"
        '
        'txtE1Text4
        '
        Me.txtE1Text4.Location = New System.Drawing.Point(293, 117)
        Me.txtE1Text4.Name = "txtE1Text4"
        Me.txtE1Text4.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text4.TabIndex = 99
        '
        'lblE1Setting4
        '
        Me.lblE1Setting4.AutoSize = True
        Me.lblE1Setting4.Location = New System.Drawing.Point(21, 121)
        Me.lblE1Setting4.Name = "lblE1Setting4"
        Me.lblE1Setting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting4.TabIndex = 98
        Me.lblE1Setting4.Text = "Setting4"
        '
        'txtE1Text3
        '
        Me.txtE1Text3.Location = New System.Drawing.Point(293, 90)
        Me.txtE1Text3.Name = "txtE1Text3"
        Me.txtE1Text3.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text3.TabIndex = 97
        '
        'lblE1Setting3
        '
        Me.lblE1Setting3.AutoSize = True
        Me.lblE1Setting3.Location = New System.Drawing.Point(21, 94)
        Me.lblE1Setting3.Name = "lblE1Setting3"
        Me.lblE1Setting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting3.TabIndex = 96
        Me.lblE1Setting3.Text = "Setting3"
        '
        'txtE1Text2
        '
        Me.txtE1Text2.Location = New System.Drawing.Point(293, 64)
        Me.txtE1Text2.Name = "txtE1Text2"
        Me.txtE1Text2.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text2.TabIndex = 95
        '
        'lblE1Setting2
        '
        Me.lblE1Setting2.AutoSize = True
        Me.lblE1Setting2.Location = New System.Drawing.Point(21, 67)
        Me.lblE1Setting2.Name = "lblE1Setting2"
        Me.lblE1Setting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting2.TabIndex = 94
        Me.lblE1Setting2.Text = "Setting2"
        '
        'txtE1Text1
        '
        Me.txtE1Text1.Location = New System.Drawing.Point(293, 36)
        Me.txtE1Text1.Name = "txtE1Text1"
        Me.txtE1Text1.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text1.TabIndex = 93
        '
        'lblE1Setting1
        '
        Me.lblE1Setting1.AutoSize = True
        Me.lblE1Setting1.Location = New System.Drawing.Point(21, 40)
        Me.lblE1Setting1.Name = "lblE1Setting1"
        Me.lblE1Setting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting1.TabIndex = 92
        Me.lblE1Setting1.Text = "Setting1"
        '
        'txtE1Text0
        '
        Me.txtE1Text0.Location = New System.Drawing.Point(293, 9)
        Me.txtE1Text0.Name = "txtE1Text0"
        Me.txtE1Text0.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text0.TabIndex = 91
        '
        'lblE1Setting0
        '
        Me.lblE1Setting0.AutoSize = True
        Me.lblE1Setting0.Location = New System.Drawing.Point(21, 12)
        Me.lblE1Setting0.Name = "lblE1Setting0"
        Me.lblE1Setting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting0.TabIndex = 90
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
        Me.btnInstructionsFileLoad.Location = New System.Drawing.Point(658, 206)
        Me.btnInstructionsFileLoad.Name = "btnInstructionsFileLoad"
        Me.btnInstructionsFileLoad.Size = New System.Drawing.Size(75, 23)
        Me.btnInstructionsFileLoad.TabIndex = 67
        Me.btnInstructionsFileLoad.Text = "File Load"
        Me.btnInstructionsFileLoad.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'FormNet
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(796, 457)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnInstructionsFileLoad)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnDelSig)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnButtons)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormNet"
        Me.Text = "Net"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tabInstructions.ResumeLayout(False)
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
