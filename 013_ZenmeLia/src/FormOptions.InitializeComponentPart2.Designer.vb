Partial Class FormOptions
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormOptions))
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.cboDetailLevel = New System.Windows.Forms.ComboBox()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.chkAutoPDF = New System.Windows.Forms.CheckBox()
        Me.chkAutoPrint = New System.Windows.Forms.CheckBox()
        Me.chkSequence = New System.Windows.Forms.CheckBox()
        Me.chkFileOpen = New System.Windows.Forms.CheckBox()
        Me.chkShowSigPane = New System.Windows.Forms.CheckBox()
        Me.tabComponent = New System.Windows.Forms.TabPage()
        Me.TabControl4 = New System.Windows.Forms.TabControl()
        Me.tpComponentGeneral = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.rtbCompInstructions = New System.Windows.Forms.RichTextBox()
        Me.recCompInstructions = New DevExpress.XtraRichEdit.RichEditControl()
        Me.chkNoScansWithBuildRepeatCopyPaste = New System.Windows.Forms.CheckBox()
        Me.chkBuildClearXY = New System.Windows.Forms.CheckBox()
        Me.txtPinSpacing = New System.Windows.Forms.TextBox()
        Me.cboProberCorrectionSteps = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.cboShortCheckType = New System.Windows.Forms.ComboBox()
        Me.chkPause = New System.Windows.Forms.CheckBox()
        Me.chkRangesThenPin = New System.Windows.Forms.CheckBox()
        Me.cboOpenRecheckDepth = New System.Windows.Forms.ComboBox()
        Me.cboConnectionType = New System.Windows.Forms.ComboBox()
        Me.cboNumberOfPins = New System.Windows.Forms.ComboBox()
        Me.cboPackage = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.cboOpenCheckType = New System.Windows.Forms.ComboBox()
        Me.tpComponentExternal1 = New System.Windows.Forms.TabPage()
        Me.chkE1CompBoolean5 = New System.Windows.Forms.CheckBox()
        Me.chkE1CompBoolean4 = New System.Windows.Forms.CheckBox()
        Me.chkE1CompBoolean3 = New System.Windows.Forms.CheckBox()
        Me.chkE1CompBoolean2 = New System.Windows.Forms.CheckBox()
        Me.chkE1CompBoolean1 = New System.Windows.Forms.CheckBox()
        Me.chkE1CompBoolean0 = New System.Windows.Forms.CheckBox()
        Me.cboE1CompSetting5 = New System.Windows.Forms.ComboBox()
        Me.lblE1CompText5 = New System.Windows.Forms.Label()
        Me.cboE1CompSetting4 = New System.Windows.Forms.ComboBox()
        Me.lblE1CompText4 = New System.Windows.Forms.Label()
        Me.cboE1CompSetting3 = New System.Windows.Forms.ComboBox()
        Me.lblE1CompText3 = New System.Windows.Forms.Label()
        Me.cboE1CompSetting2 = New System.Windows.Forms.ComboBox()
        Me.lblE1CompText2 = New System.Windows.Forms.Label()
        Me.cboE1CompSetting1 = New System.Windows.Forms.ComboBox()
        Me.lblE1CompText1 = New System.Windows.Forms.Label()
        Me.cboE1CompSetting0 = New System.Windows.Forms.ComboBox()
        Me.lblE1CompText0 = New System.Windows.Forms.Label()
        Me.txtE1CompText5 = New System.Windows.Forms.TextBox()
        Me.lblE1CompSetting5 = New System.Windows.Forms.Label()
        Me.txtE1CompText4 = New System.Windows.Forms.TextBox()
        Me.lblE1CompSetting4 = New System.Windows.Forms.Label()
        Me.txtE1CompText3 = New System.Windows.Forms.TextBox()
        Me.lblE1CompSetting3 = New System.Windows.Forms.Label()
        Me.txtE1CompText2 = New System.Windows.Forms.TextBox()
        Me.lblE1CompSetting2 = New System.Windows.Forms.Label()
        Me.txtE1CompText1 = New System.Windows.Forms.TextBox()
        Me.lblE1CompSetting1 = New System.Windows.Forms.Label()
        Me.txtE1CompText0 = New System.Windows.Forms.TextBox()
        Me.lblE1CompSetting0 = New System.Windows.Forms.Label()
        Me.tpComponentExternal2 = New System.Windows.Forms.TabPage()
        Me.chkE2CompBoolean5 = New System.Windows.Forms.CheckBox()
        Me.chkE2CompBoolean4 = New System.Windows.Forms.CheckBox()
        Me.chkE2CompBoolean3 = New System.Windows.Forms.CheckBox()
        Me.chkE2CompBoolean2 = New System.Windows.Forms.CheckBox()
        Me.chkE2CompBoolean1 = New System.Windows.Forms.CheckBox()
        Me.chkE2CompBoolean0 = New System.Windows.Forms.CheckBox()
        Me.cboE2CompSetting5 = New System.Windows.Forms.ComboBox()
        Me.lblE2CompText5 = New System.Windows.Forms.Label()
        Me.cboE2CompSetting4 = New System.Windows.Forms.ComboBox()
        Me.lblE2CompText4 = New System.Windows.Forms.Label()
        Me.cboE2CompSetting3 = New System.Windows.Forms.ComboBox()
        Me.lblE2CompText3 = New System.Windows.Forms.Label()
        Me.cboE2CompSetting2 = New System.Windows.Forms.ComboBox()
        Me.lblE2CompText2 = New System.Windows.Forms.Label()
        Me.cboE2CompSetting1 = New System.Windows.Forms.ComboBox()
        Me.lblE2CompText1 = New System.Windows.Forms.Label()
        Me.cboE2CompSetting0 = New System.Windows.Forms.ComboBox()
        Me.lblE2CompText0 = New System.Windows.Forms.Label()
        Me.txtE2CompText5 = New System.Windows.Forms.TextBox()
        Me.lblE2CompSetting5 = New System.Windows.Forms.Label()
        Me.txtE2CompText4 = New System.Windows.Forms.TextBox()
        Me.lblE2CompSetting4 = New System.Windows.Forms.Label()
        Me.txtE2CompText3 = New System.Windows.Forms.TextBox()
        Me.lblE2CompSetting3 = New System.Windows.Forms.Label()
        Me.txtE2CompText2 = New System.Windows.Forms.TextBox()
        Me.lblE2CompSetting2 = New System.Windows.Forms.Label()
        Me.txtE2CompText1 = New System.Windows.Forms.TextBox()
        Me.lblE2CompSetting1 = New System.Windows.Forms.Label()
        Me.txtE2CompText0 = New System.Windows.Forms.TextBox()
        Me.lblE2CompSetting0 = New System.Windows.Forms.Label()
        Me.tpComponentExternal3 = New System.Windows.Forms.TabPage()
        Me.chkE3CompBoolean5 = New System.Windows.Forms.CheckBox()
        Me.chkE3CompBoolean4 = New System.Windows.Forms.CheckBox()
        Me.chkE3CompBoolean3 = New System.Windows.Forms.CheckBox()
        Me.chkE3CompBoolean2 = New System.Windows.Forms.CheckBox()
        Me.chkE3CompBoolean1 = New System.Windows.Forms.CheckBox()
        Me.chkE3CompBoolean0 = New System.Windows.Forms.CheckBox()
        Me.cboE3CompSetting5 = New System.Windows.Forms.ComboBox()
        Me.lblE3CompText5 = New System.Windows.Forms.Label()
        Me.cboE3CompSetting4 = New System.Windows.Forms.ComboBox()
        Me.lblE3CompText4 = New System.Windows.Forms.Label()
        Me.cboE3CompSetting3 = New System.Windows.Forms.ComboBox()
        Me.lblE3CompText3 = New System.Windows.Forms.Label()
        Me.cboE3CompSetting2 = New System.Windows.Forms.ComboBox()
        Me.lblE3CompText2 = New System.Windows.Forms.Label()
        Me.cboE3CompSetting1 = New System.Windows.Forms.ComboBox()
        Me.lblE3CompText1 = New System.Windows.Forms.Label()
        Me.cboE3CompSetting0 = New System.Windows.Forms.ComboBox()
        Me.lblE3CompText0 = New System.Windows.Forms.Label()
        Me.txtE3CompText5 = New System.Windows.Forms.TextBox()
        Me.lblE3CompSetting5 = New System.Windows.Forms.Label()
        Me.txtE3CompText4 = New System.Windows.Forms.TextBox()
        Me.lblE3CompSetting4 = New System.Windows.Forms.Label()
        Me.txtE3CompText3 = New System.Windows.Forms.TextBox()
        Me.lblE3CompSetting3 = New System.Windows.Forms.Label()
        Me.txtE3CompText2 = New System.Windows.Forms.TextBox()
        Me.lblE3CompSetting2 = New System.Windows.Forms.Label()
        Me.txtE3CompText1 = New System.Windows.Forms.TextBox()
        Me.lblE3CompSetting1 = New System.Windows.Forms.Label()
        Me.txtE3CompText0 = New System.Windows.Forms.TextBox()
        Me.lblE3CompSetting0 = New System.Windows.Forms.Label()
        Me.tpComponentExternal4 = New System.Windows.Forms.TabPage()
        Me.chkE4CompBoolean5 = New System.Windows.Forms.CheckBox()
        Me.chkE4CompBoolean4 = New System.Windows.Forms.CheckBox()
        Me.chkE4CompBoolean3 = New System.Windows.Forms.CheckBox()
        Me.chkE4CompBoolean2 = New System.Windows.Forms.CheckBox()
        Me.chkE4CompBoolean1 = New System.Windows.Forms.CheckBox()
        Me.chkE4CompBoolean0 = New System.Windows.Forms.CheckBox()
        Me.cboE4CompSetting5 = New System.Windows.Forms.ComboBox()
        Me.lblE4CompText5 = New System.Windows.Forms.Label()
        Me.cboE4CompSetting4 = New System.Windows.Forms.ComboBox()
        Me.lblE4CompText4 = New System.Windows.Forms.Label()
        Me.cboE4CompSetting3 = New System.Windows.Forms.ComboBox()
        Me.lblE4CompText3 = New System.Windows.Forms.Label()
        Me.cboE4CompSetting2 = New System.Windows.Forms.ComboBox()
        Me.lblE4CompText2 = New System.Windows.Forms.Label()
        Me.cboE4CompSetting1 = New System.Windows.Forms.ComboBox()
        Me.lblE4CompText1 = New System.Windows.Forms.Label()
        Me.cboE4CompSetting0 = New System.Windows.Forms.ComboBox()
        Me.lblE4CompText0 = New System.Windows.Forms.Label()
        Me.txtE4CompText5 = New System.Windows.Forms.TextBox()
        Me.lblE4CompSetting5 = New System.Windows.Forms.Label()
        Me.txtE4CompText4 = New System.Windows.Forms.TextBox()
        Me.lblE4CompSetting4 = New System.Windows.Forms.Label()
        Me.txtE4CompText3 = New System.Windows.Forms.TextBox()
        Me.lblE4CompSetting3 = New System.Windows.Forms.Label()
        Me.txtE4CompText2 = New System.Windows.Forms.TextBox()
        Me.lblE4CompSetting2 = New System.Windows.Forms.Label()
        Me.txtE4CompText1 = New System.Windows.Forms.TextBox()
        Me.lblE4CompSetting1 = New System.Windows.Forms.Label()
        Me.txtE4CompText0 = New System.Windows.Forms.TextBox()
        Me.lblE4CompSetting0 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.tabNet = New System.Windows.Forms.TabPage()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.rtbNetInstructions = New System.Windows.Forms.RichTextBox()
        Me.recNetInstructions = New DevExpress.XtraRichEdit.RichEditControl()
        Me.cboNetNumberOfPins = New System.Windows.Forms.ComboBox()
        Me.chkScanAllNodes = New System.Windows.Forms.CheckBox()
        Me.cboCorrectionStepsNet = New System.Windows.Forms.ComboBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.chkPauseNet = New System.Windows.Forms.CheckBox()
        Me.cboOpenRecheckDepthNet = New System.Windows.Forms.ComboBox()
        Me.cboConnectionTypeNet = New System.Windows.Forms.ComboBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.cboOpenCheckTypeNet = New System.Windows.Forms.ComboBox()
        Me.tabExternal1 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtExternal1Address = New System.Windows.Forms.TextBox()
        Me.lblAddressE1 = New System.Windows.Forms.Label()
        Me.lblConnectionE1 = New System.Windows.Forms.Label()
        Me.cboExternal1Connection = New System.Windows.Forms.ComboBox()
        Me.cboExternal1Port = New System.Windows.Forms.ComboBox()
        Me.lblPortE1 = New System.Windows.Forms.Label()
        Me.cboExternal1DeviceNumber = New System.Windows.Forms.ComboBox()
        Me.lblDeviceNumberE1 = New System.Windows.Forms.Label()
        Me.btnExternal1Connect = New System.Windows.Forms.Button()
        Me.lblExternal1Settings = New System.Windows.Forms.Label()
        Me.tabExternal2 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txtExternal2Address = New System.Windows.Forms.TextBox()
        Me.lblAddressE2 = New System.Windows.Forms.Label()
        Me.lblConnectionE2 = New System.Windows.Forms.Label()
        Me.cboExternal2Connection = New System.Windows.Forms.ComboBox()
        Me.cboExternal2Port = New System.Windows.Forms.ComboBox()
        Me.lblPortE2 = New System.Windows.Forms.Label()
        Me.cboExternal2DeviceNumber = New System.Windows.Forms.ComboBox()
        Me.lblDeviceNumberE2 = New System.Windows.Forms.Label()
        Me.btnExternal2Connect = New System.Windows.Forms.Button()
        Me.lblExternal2Settings = New System.Windows.Forms.Label()
        Me.tabExternal3 = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.txtExternal3Address = New System.Windows.Forms.TextBox()
        Me.lblAddressE3 = New System.Windows.Forms.Label()
        Me.lblConnectionE3 = New System.Windows.Forms.Label()
        Me.cboExternal3Connection = New System.Windows.Forms.ComboBox()
        Me.cboExternal3Port = New System.Windows.Forms.ComboBox()
        Me.lblPortE3 = New System.Windows.Forms.Label()
        Me.cboExternal3DeviceNumber = New System.Windows.Forms.ComboBox()
        Me.lblDeviceNumberE3 = New System.Windows.Forms.Label()
        Me.btnExternal3Connect = New System.Windows.Forms.Button()
        Me.lblExternal3Settings = New System.Windows.Forms.Label()
        Me.tabExternal4 = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.txtExternal4Address = New System.Windows.Forms.TextBox()
        Me.lblAddressE4 = New System.Windows.Forms.Label()
        Me.lblConnectionE4 = New System.Windows.Forms.Label()
        Me.cboExternal4Connection = New System.Windows.Forms.ComboBox()
        Me.cboExternal4Port = New System.Windows.Forms.ComboBox()
        Me.lblPortE4 = New System.Windows.Forms.Label()
        Me.cboExternal4DeviceNumber = New System.Windows.Forms.ComboBox()
        Me.lblDeviceNumberE4 = New System.Windows.Forms.Label()
        Me.btnExternal4Connect = New System.Windows.Forms.Button()
        Me.lblExternal4Settings = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnDefault = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.chkShowImagePane = New System.Windows.Forms.CheckBox()
        Me.TabControl1.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.tabSignature.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.tabScan.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox50.SuspendLayout()
        Me.GroupBox46.SuspendLayout()
        Me.tabTree.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tabRange.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.GroupBox41.SuspendLayout()
        Me.GroupBox42.SuspendLayout()
        Me.GroupBox43.SuspendLayout()
        Me.GroupBox44.SuspendLayout()
        Me.GroupBox45.SuspendLayout()
        Me.tpTracker.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.tpImage.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox47.SuspendLayout()
        Me.GroupBox48.SuspendLayout()
        Me.tpTHP.SuspendLayout()
        Me.GroupBox23.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.tpExternal1.SuspendLayout()
        Me.GroupBox28.SuspendLayout()
        Me.GroupBox27.SuspendLayout()
        Me.GroupBox26.SuspendLayout()
        Me.GroupBox25.SuspendLayout()
        Me.tpExternal2.SuspendLayout()
        Me.GroupBox29.SuspendLayout()
        Me.GroupBox30.SuspendLayout()
        Me.GroupBox31.SuspendLayout()
        Me.GroupBox32.SuspendLayout()
        Me.tpExternal3.SuspendLayout()
        Me.GroupBox33.SuspendLayout()
        Me.GroupBox34.SuspendLayout()
        Me.GroupBox35.SuspendLayout()
        Me.GroupBox36.SuspendLayout()
        Me.tpExternal4.SuspendLayout()
        Me.GroupBox37.SuspendLayout()
        Me.GroupBox38.SuspendLayout()
        Me.GroupBox39.SuspendLayout()
        Me.GroupBox40.SuspendLayout()
        Me.tabProber.SuspendLayout()
        Me.gbProber.SuspendLayout()
        Me.gbAutoAlign.SuspendLayout()
        Me.GroupBox49.SuspendLayout()
        Me.tabImage.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.tabSequence.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.tpSequenceGeneral.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.tpSequenceStimulus.SuspendLayout()
        Me.tpSequenceExternal1.SuspendLayout()
        Me.tpSequenceExternal2.SuspendLayout()
        Me.tpSequenceExternal3.SuspendLayout()
        Me.tpSequenceExternal4.SuspendLayout()
        Me.tabPin.SuspendLayout()
        Me.TabControl5.SuspendLayout()
        Me.tpPinGeneral.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.tpPinExternal1.SuspendLayout()
        Me.tpPinExternal2.SuspendLayout()
        Me.tpPinExternal3.SuspendLayout()
        Me.tpPinExternal4.SuspendLayout()
        Me.tabColor.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tabHardware.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.gbHardwareProber.SuspendLayout()
        Me.gbZ2.SuspendLayout()
        Me.gbZ1.SuspendLayout()
        Me.tabTest.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.tabComponent.SuspendLayout()
        Me.TabControl4.SuspendLayout()
        Me.tpComponentGeneral.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.tpComponentExternal1.SuspendLayout()
        Me.tpComponentExternal2.SuspendLayout()
        Me.tpComponentExternal3.SuspendLayout()
        Me.tpComponentExternal4.SuspendLayout()
        Me.tabNet.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.tabExternal1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tabExternal2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.tabExternal3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.tabExternal4.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabGeneral)
        Me.TabControl1.Controls.Add(Me.tabSignature)
        Me.TabControl1.Controls.Add(Me.tabScan)
        Me.TabControl1.Controls.Add(Me.tabTree)
        Me.TabControl1.Controls.Add(Me.tabRange)
        Me.TabControl1.Controls.Add(Me.tabProber)
        Me.TabControl1.Controls.Add(Me.tabImage)
        Me.TabControl1.Controls.Add(Me.tabSequence)
        Me.TabControl1.Controls.Add(Me.tabPin)
        Me.TabControl1.Controls.Add(Me.tabColor)
        Me.TabControl1.Controls.Add(Me.tabHardware)
        Me.TabControl1.Controls.Add(Me.tabTest)
        Me.TabControl1.Controls.Add(Me.tabComponent)
        Me.TabControl1.Controls.Add(Me.tabNet)
        Me.TabControl1.Controls.Add(Me.tabExternal1)
        Me.TabControl1.Controls.Add(Me.tabExternal2)
        Me.TabControl1.Controls.Add(Me.tabExternal3)
        Me.TabControl1.Controls.Add(Me.tabExternal4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(725, 413)
        Me.TabControl1.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.TabControl1, "Select which Tracker connection is connected to the prober heads")
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.Label88)
        Me.tabGeneral.Controls.Add(Me.GroupBox12)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 40)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Size = New System.Drawing.Size(717, 369)
        Me.tabGeneral.TabIndex = 0
        Me.tabGeneral.Text = "General"
        Me.tabGeneral.UseVisualStyleBackColor = True
        '
        'Label88
        '
        Me.Label88.Location = New System.Drawing.Point(128, 16)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(328, 16)
        Me.Label88.TabIndex = 18
        Me.Label88.Text = "General Settings"
        Me.Label88.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.chkScanInstructions)
        Me.GroupBox12.Controls.Add(Me.chkTreeInstructions)
        Me.GroupBox12.Controls.Add(Me.chkNewInstructions)
        Me.GroupBox12.Controls.Add(Me.txtLogNumber)
        Me.GroupBox12.Controls.Add(Me.Label101)
        Me.GroupBox12.Controls.Add(Me.chkEnableCAD)
        Me.GroupBox12.Controls.Add(Me.chkEnableViewPCB)
        Me.GroupBox12.Controls.Add(Me.chkCADTabAtStartup)
        Me.GroupBox12.Controls.Add(Me.chkShowImageLocation)
        Me.GroupBox12.Controls.Add(Me.Label107)
        Me.GroupBox12.Controls.Add(Me.txtDrainTime)
        Me.GroupBox12.Controls.Add(Me.btnBoardPathBrowse)
        Me.GroupBox12.Controls.Add(Me.txtBoardPath)
        Me.GroupBox12.Controls.Add(Me.Label94)
        Me.GroupBox12.Controls.Add(Me.chkLoadPreviousBoardAtStartup)
        Me.GroupBox12.Controls.Add(Me.chkDisableMaintenanceWarnings)
        Me.GroupBox12.Controls.Add(Me.chkAudio)
        Me.GroupBox12.Controls.Add(Me.Label72)
        Me.GroupBox12.Controls.Add(Me.cboCompareDepth)
        Me.GroupBox12.Controls.Add(Me.btnBrowse)
        Me.GroupBox12.Controls.Add(Me.Label3)
        Me.GroupBox12.Controls.Add(Me.Label5)
        Me.GroupBox12.Controls.Add(Me.txtFailedText)
        Me.GroupBox12.Controls.Add(Me.txtMaxShort)
        Me.GroupBox12.Controls.Add(Me.Label2)
        Me.GroupBox12.Controls.Add(Me.Label1)
        Me.GroupBox12.Controls.Add(Me.txtMinShort)
        Me.GroupBox12.Controls.Add(Me.txtTempPath)
        Me.GroupBox12.Controls.Add(Me.Label4)
        Me.GroupBox12.Controls.Add(Me.Label6)
        Me.GroupBox12.Controls.Add(Me.cboUnitOfMeasure)
        Me.GroupBox12.Controls.Add(Me.txtPassedText)
        Me.GroupBox12.Controls.Add(Me.txtLibraryPath)
        Me.GroupBox12.Controls.Add(Me.btnBrowseLibraryPath)
        Me.GroupBox12.Controls.Add(Me.Label39)
        Me.GroupBox12.Location = New System.Drawing.Point(48, 42)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(567, 286)
        Me.GroupBox12.TabIndex = 0
        Me.GroupBox12.TabStop = False
        '
        'chkScanInstructions
        '
        Me.chkScanInstructions.AutoSize = True
        Me.chkScanInstructions.Location = New System.Drawing.Point(215, 190)
        Me.chkScanInstructions.Name = "chkScanInstructions"
        Me.chkScanInstructions.Size = New System.Drawing.Size(108, 17)
        Me.chkScanInstructions.TabIndex = 33
        Me.chkScanInstructions.Text = "Scan Instructions"
        Me.ToolTip.SetToolTip(Me.chkScanInstructions, "Update Image Pane Instructions Tab during scanning.")
        Me.chkScanInstructions.UseVisualStyleBackColor = True
        '
        'chkTreeInstructions
        '
        Me.chkTreeInstructions.AutoSize = True
        Me.chkTreeInstructions.Location = New System.Drawing.Point(215, 167)
        Me.chkTreeInstructions.Name = "chkTreeInstructions"
        Me.chkTreeInstructions.Size = New System.Drawing.Size(105, 17)
        Me.chkTreeInstructions.TabIndex = 32
        Me.chkTreeInstructions.Text = "Tree Instructions"
        Me.ToolTip.SetToolTip(Me.chkTreeInstructions, "Update Image Pane Instructions Tab on Tree changes.")
        Me.chkTreeInstructions.UseVisualStyleBackColor = True
        '
        'chkNewInstructions
        '
        Me.chkNewInstructions.AutoSize = True
        Me.chkNewInstructions.Location = New System.Drawing.Point(215, 144)
        Me.chkNewInstructions.Name = "chkNewInstructions"
        Me.chkNewInstructions.Size = New System.Drawing.Size(105, 17)
        Me.chkNewInstructions.TabIndex = 31
        Me.chkNewInstructions.Text = "New Instructions"
        Me.ToolTip.SetToolTip(Me.chkNewInstructions, "Change Instructions to RTF Editor.")
        Me.chkNewInstructions.UseVisualStyleBackColor = True
        '
        'txtLogNumber
        '
        Me.txtLogNumber.Location = New System.Drawing.Point(403, 71)
        Me.txtLogNumber.Name = "txtLogNumber"
        Me.txtLogNumber.Size = New System.Drawing.Size(100, 20)
        Me.txtLogNumber.TabIndex = 30
        Me.txtLogNumber.Text = "1"
        Me.ToolTip.SetToolTip(Me.txtLogNumber, "Number appended to the Workstation Log File  Name")
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.Location = New System.Drawing.Point(406, 58)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(65, 13)
        Me.Label101.TabIndex = 29
        Me.Label101.Text = "Log Number"
        '
        'chkEnableCAD
        '
        Me.chkEnableCAD.AutoSize = True
        Me.chkEnableCAD.Location = New System.Drawing.Point(403, 118)
        Me.chkEnableCAD.Name = "chkEnableCAD"
        Me.chkEnableCAD.Size = New System.Drawing.Size(84, 17)
        Me.chkEnableCAD.TabIndex = 28
        Me.chkEnableCAD.Text = "Enable CAD"
        Me.ToolTip.SetToolTip(Me.chkEnableCAD, "Loads the CAD information into the CAD tab when enabled.")
        Me.chkEnableCAD.UseVisualStyleBackColor = True
        '
        'chkEnableViewPCB
        '
        Me.chkEnableViewPCB.AutoSize = True
        Me.chkEnableViewPCB.Location = New System.Drawing.Point(403, 141)
        Me.chkEnableViewPCB.Name = "chkEnableViewPCB"
        Me.chkEnableViewPCB.Size = New System.Drawing.Size(109, 17)
        Me.chkEnableViewPCB.TabIndex = 27
        Me.chkEnableViewPCB.Text = "Enable View PCB"
        Me.ToolTip.SetToolTip(Me.chkEnableViewPCB, "Loads the image into the View PCB Tab when enabled.")
        Me.chkEnableViewPCB.UseVisualStyleBackColor = True
        '
        'chkCADTabAtStartup
        '
        Me.chkCADTabAtStartup.AutoSize = True
        Me.chkCADTabAtStartup.Location = New System.Drawing.Point(403, 95)
        Me.chkCADTabAtStartup.Name = "chkCADTabAtStartup"
        Me.chkCADTabAtStartup.Size = New System.Drawing.Size(115, 17)
        Me.chkCADTabAtStartup.TabIndex = 26
        Me.chkCADTabAtStartup.Text = "CAD tab at Startup"
        Me.ToolTip.SetToolTip(Me.chkCADTabAtStartup, "If checked show the CAD tab at startup, unchecked show the Image tab")
        Me.chkCADTabAtStartup.UseVisualStyleBackColor = True
        '
        'chkShowImageLocation
        '
        Me.chkShowImageLocation.AutoSize = True
        Me.chkShowImageLocation.Location = New System.Drawing.Point(403, 190)
        Me.chkShowImageLocation.Name = "chkShowImageLocation"
        Me.chkShowImageLocation.Size = New System.Drawing.Size(129, 17)
        Me.chkShowImageLocation.TabIndex = 25
        Me.chkShowImageLocation.Text = "Show Image Location"
        Me.ToolTip.SetToolTip(Me.chkShowImageLocation, "Show the camera image location on the board image")
        Me.chkShowImageLocation.UseVisualStyleBackColor = True
        Me.chkShowImageLocation.Visible = False
        '
        'Label107
        '
        Me.Label107.Location = New System.Drawing.Point(403, 16)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(158, 16)
        Me.Label107.TabIndex = 23
        Me.Label107.Text = "Drain Time (milliseconds)"
        '
        'txtDrainTime
        '
        Me.txtDrainTime.Location = New System.Drawing.Point(403, 32)
        Me.txtDrainTime.Name = "txtDrainTime"
        Me.txtDrainTime.Size = New System.Drawing.Size(121, 20)
        Me.txtDrainTime.TabIndex = 24
        Me.ToolTip.SetToolTip(Me.txtDrainTime, "The amount of time in milliseconds the output is shorted to drain charges on the " &
        "board")
        '
        'btnBoardPathBrowse
        '
        Me.btnBoardPathBrowse.Location = New System.Drawing.Point(472, 213)
        Me.btnBoardPathBrowse.Name = "btnBoardPathBrowse"
        Me.btnBoardPathBrowse.Size = New System.Drawing.Size(64, 24)
        Me.btnBoardPathBrowse.TabIndex = 22
        Me.btnBoardPathBrowse.Text = "Browse..."
        Me.ToolTip.SetToolTip(Me.btnBoardPathBrowse, "Browse for board file folder")
        '
        'txtBoardPath
        '
        Me.txtBoardPath.Location = New System.Drawing.Point(6, 216)
        Me.txtBoardPath.Name = "txtBoardPath"
        Me.txtBoardPath.Size = New System.Drawing.Size(460, 20)
        Me.txtBoardPath.TabIndex = 21
        Me.ToolTip.SetToolTip(Me.txtBoardPath, "Sets the default path for storing board database files.")
        '
        'Label94
        '
        Me.Label94.Location = New System.Drawing.Point(6, 200)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(176, 16)
        Me.Label94.TabIndex = 20
        Me.Label94.Text = "Board Path"
        '
        'chkLoadPreviousBoardAtStartup
        '
        Me.chkLoadPreviousBoardAtStartup.Location = New System.Drawing.Point(6, 166)
        Me.chkLoadPreviousBoardAtStartup.Name = "chkLoadPreviousBoardAtStartup"
        Me.chkLoadPreviousBoardAtStartup.Size = New System.Drawing.Size(185, 16)
        Me.chkLoadPreviousBoardAtStartup.TabIndex = 19
        Me.chkLoadPreviousBoardAtStartup.Text = "Load Previous Board at Startup"
        Me.ToolTip.SetToolTip(Me.chkLoadPreviousBoardAtStartup, "Loads the last board loaded from the previous time the software was run.")
        '
        'chkDisableMaintenanceWarnings
        '
        Me.chkDisableMaintenanceWarnings.Location = New System.Drawing.Point(6, 144)
        Me.chkDisableMaintenanceWarnings.Name = "chkDisableMaintenanceWarnings"
        Me.chkDisableMaintenanceWarnings.Size = New System.Drawing.Size(184, 16)
        Me.chkDisableMaintenanceWarnings.TabIndex = 18
        Me.chkDisableMaintenanceWarnings.Text = "Disable Maintenance Warnings"
        Me.ToolTip.SetToolTip(Me.chkDisableMaintenanceWarnings, "Checking turns off the maintenance warnings when starting the software.")
        '
        'chkAudio
        '
        Me.chkAudio.Location = New System.Drawing.Point(403, 164)
        Me.chkAudio.Name = "chkAudio"
        Me.chkAudio.Size = New System.Drawing.Size(121, 20)
        Me.chkAudio.TabIndex = 10
        Me.chkAudio.Text = "Audio"
        Me.ToolTip.SetToolTip(Me.chkAudio, "Turns on/off the sound made by the program including beeps at the end of the comp" &
        "onent scans")
        '
        'Label72
        '
        Me.Label72.Location = New System.Drawing.Point(215, 16)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(100, 16)
        Me.Label72.TabIndex = 15
        Me.Label72.Text = "Compare Depth"
        '
        'cboCompareDepth
        '
        Me.cboCompareDepth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCompareDepth.Items.AddRange(New Object() {"Component/Net", "Pin", "Range"})
        Me.cboCompareDepth.Location = New System.Drawing.Point(215, 32)
        Me.cboCompareDepth.Name = "cboCompareDepth"
        Me.cboCompareDepth.Size = New System.Drawing.Size(121, 21)
        Me.cboCompareDepth.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.cboCompareDepth, "Compare depth selection to allow Signatures that match at the pin or range level " &
        "to allow the test to pass.")
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(356, 257)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(60, 23)
        Me.btnBrowse.TabIndex = 6
        Me.btnBrowse.Text = "Browse..."
        Me.btnBrowse.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(215, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(193, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Maximum Short Resistance (Ohms)"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Failed Text"
        '
        'txtFailedText
        '
        Me.txtFailedText.Location = New System.Drawing.Point(6, 72)
        Me.txtFailedText.Name = "txtFailedText"
        Me.txtFailedText.Size = New System.Drawing.Size(121, 20)
        Me.txtFailedText.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtFailedText, "The text that is displayed when a scan fails")
        '
        'txtMaxShort
        '
        Me.txtMaxShort.Location = New System.Drawing.Point(215, 112)
        Me.txtMaxShort.Name = "txtMaxShort"
        Me.txtMaxShort.Size = New System.Drawing.Size(121, 20)
        Me.txtMaxShort.TabIndex = 9
        Me.ToolTip.SetToolTip(Me.txtMaxShort, "This is the maximum resistance in ohms that defines a short")
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(215, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(193, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Minimum Short Resistance (Ohms)"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(212, 264)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Temp Path"
        Me.Label1.Visible = False
        '
        'txtMinShort
        '
        Me.txtMinShort.Location = New System.Drawing.Point(215, 72)
        Me.txtMinShort.Name = "txtMinShort"
        Me.txtMinShort.Size = New System.Drawing.Size(121, 20)
        Me.txtMinShort.TabIndex = 8
        Me.ToolTip.SetToolTip(Me.txtMinShort, "This is the minimum resistance in ohms that defines a short")
        '
        'txtTempPath
        '
        Me.txtTempPath.Location = New System.Drawing.Point(276, 260)
        Me.txtTempPath.Name = "txtTempPath"
        Me.txtTempPath.Size = New System.Drawing.Size(64, 20)
        Me.txtTempPath.TabIndex = 5
        Me.ToolTip.SetToolTip(Me.txtTempPath, "This is the path that the program uses to write temporary file")
        Me.txtTempPath.Visible = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 16)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Passed Text"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(188, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Unit of Measure (Close File To Enable)"
        '
        'cboUnitOfMeasure
        '
        Me.cboUnitOfMeasure.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitOfMeasure.Location = New System.Drawing.Point(6, 32)
        Me.cboUnitOfMeasure.Name = "cboUnitOfMeasure"
        Me.cboUnitOfMeasure.Size = New System.Drawing.Size(121, 21)
        Me.cboUnitOfMeasure.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.cboUnitOfMeasure, "The unit used to display probe coordinates. Control is disabled while a board file" &
        " is open.")
        '
        'txtPassedText
        '
        Me.txtPassedText.Location = New System.Drawing.Point(6, 112)
        Me.txtPassedText.Name = "txtPassedText"
        Me.txtPassedText.Size = New System.Drawing.Size(121, 20)
        Me.txtPassedText.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.txtPassedText, "The text that is displayed when a scan passes")
        '
        'txtLibraryPath
        '
        Me.txtLibraryPath.Location = New System.Drawing.Point(88, 260)
        Me.txtLibraryPath.Name = "txtLibraryPath"
        Me.txtLibraryPath.Size = New System.Drawing.Size(56, 20)
        Me.txtLibraryPath.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.txtLibraryPath, "This is the path that the program uses to store component library file")
        Me.txtLibraryPath.Visible = False
        '
        'btnBrowseLibraryPath
        '
        Me.btnBrowseLibraryPath.Location = New System.Drawing.Point(148, 260)
        Me.btnBrowseLibraryPath.Name = "btnBrowseLibraryPath"
        Me.btnBrowseLibraryPath.Size = New System.Drawing.Size(60, 23)
        Me.btnBrowseLibraryPath.TabIndex = 4
        Me.btnBrowseLibraryPath.Text = "Browse..."
        Me.btnBrowseLibraryPath.Visible = False
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(12, 260)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(72, 16)
        Me.Label39.TabIndex = 12
        Me.Label39.Text = "Library Path"
        Me.Label39.Visible = False
        '
        'tabSignature
        '
        Me.tabSignature.Controls.Add(Me.Label74)
        Me.tabSignature.Controls.Add(Me.GroupBox16)
        Me.tabSignature.Controls.Add(Me.GroupBox4)
        Me.tabSignature.Location = New System.Drawing.Point(4, 40)
        Me.tabSignature.Name = "tabSignature"
        Me.tabSignature.Size = New System.Drawing.Size(717, 369)
        Me.tabSignature.TabIndex = 5
        Me.tabSignature.Text = "Signature"
        Me.tabSignature.UseVisualStyleBackColor = True
        '
        'Label74
        '
        Me.Label74.Location = New System.Drawing.Point(120, 16)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(328, 16)
        Me.Label74.TabIndex = 29
        Me.Label74.Text = "Signature Settings"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.Label108)
        Me.GroupBox16.Controls.Add(Me.cboSignatureScale)
        Me.GroupBox16.Controls.Add(Me.chkSyncPinRange)
        Me.GroupBox16.Controls.Add(Me.chkRangeMode)
        Me.GroupBox16.Controls.Add(Me.Label52)
        Me.GroupBox16.Controls.Add(Me.cboStyle)
        Me.GroupBox16.Controls.Add(Me.La)
        Me.GroupBox16.Controls.Add(Me.cboOnTop)
        Me.GroupBox16.Controls.Add(Me.Label26)
        Me.GroupBox16.Controls.Add(Me.cboType)
        Me.GroupBox16.Controls.Add(Me.chkGraticule)
        Me.GroupBox16.Controls.Add(Me.chkSigAssist)
        Me.GroupBox16.Location = New System.Drawing.Point(8, 40)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(671, 120)
        Me.GroupBox16.TabIndex = 0
        Me.GroupBox16.TabStop = False
        '
        'Label108
        '
        Me.Label108.Location = New System.Drawing.Point(464, 24)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(100, 16)
        Me.Label108.TabIndex = 36
        Me.Label108.Text = "Signature Scale"
        '
        'cboSignatureScale
        '
        Me.cboSignatureScale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSignatureScale.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.cboSignatureScale.Location = New System.Drawing.Point(467, 40)
        Me.cboSignatureScale.Name = "cboSignatureScale"
        Me.cboSignatureScale.Size = New System.Drawing.Size(121, 21)
        Me.cboSignatureScale.TabIndex = 35
        Me.ToolTip.SetToolTip(Me.cboSignatureScale, "Signature Scale for Signature and Troublesheet tabs")
        '
        'chkSyncPinRange
        '
        Me.chkSyncPinRange.Location = New System.Drawing.Point(316, 72)
        Me.chkSyncPinRange.Name = "chkSyncPinRange"
        Me.chkSyncPinRange.Size = New System.Drawing.Size(214, 25)
        Me.chkSyncPinRange.TabIndex = 34
        Me.chkSyncPinRange.Text = "Sync Pin Range When Get Signature"
        Me.ToolTip.SetToolTip(Me.chkSyncPinRange, "When checked performs a sync Pin/Range when Get Signature or Get Pin Signatures ar" &
        "e performed.")
        '
        'chkRangeMode
        '
        Me.chkRangeMode.Location = New System.Drawing.Point(164, 72)
        Me.chkRangeMode.Name = "chkRangeMode"
        Me.chkRangeMode.Size = New System.Drawing.Size(88, 25)
        Me.chkRangeMode.TabIndex = 33
        Me.chkRangeMode.Text = "Range Mode"
        Me.ToolTip.SetToolTip(Me.chkRangeMode, "Sets the signature display mode for the Signatures and Troublesheet tabs to Range" &
        " Mode, if unchecked it is set to Pin Mode")
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(316, 24)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(100, 16)
        Me.Label52.TabIndex = 32
        Me.Label52.Text = "Style"
        '
        'cboStyle
        '
        Me.cboStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStyle.Location = New System.Drawing.Point(316, 40)
        Me.cboStyle.Name = "cboStyle"
        Me.cboStyle.Size = New System.Drawing.Size(136, 21)
        Me.cboStyle.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.cboStyle, "Signatures displayed with one dot per data point or solid lines")
        '
        'La
        '
        Me.La.Location = New System.Drawing.Point(164, 24)
        Me.La.Name = "La"
        Me.La.Size = New System.Drawing.Size(100, 16)
        Me.La.TabIndex = 30
        Me.La.Text = "On Top"
        '
        'cboOnTop
        '
        Me.cboOnTop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOnTop.Location = New System.Drawing.Point(164, 40)
        Me.cboOnTop.Name = "cboOnTop"
        Me.cboOnTop.Size = New System.Drawing.Size(136, 21)
        Me.cboOnTop.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.cboOnTop, resources.GetString("cboOnTop.ToolTip"))
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(12, 24)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(100, 16)
        Me.Label26.TabIndex = 28
        Me.Label26.Text = "Type"
        '
        'cboType
        '
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.Location = New System.Drawing.Point(12, 40)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(136, 21)
        Me.cboType.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.cboType, "Show signatures as signatures or waveforms")
        '
        'chkGraticule
        '
        Me.chkGraticule.Location = New System.Drawing.Point(12, 72)
        Me.chkGraticule.Name = "chkGraticule"
        Me.chkGraticule.Size = New System.Drawing.Size(76, 25)
        Me.chkGraticule.TabIndex = 3
        Me.chkGraticule.Text = "Graticule"
        Me.ToolTip.SetToolTip(Me.chkGraticule, "Display a graticule behind the signatures if checked. No graticule is displayed i" &
        "f unchecked")
        '
        'chkSigAssist
        '
        Me.chkSigAssist.Location = New System.Drawing.Point(94, 72)
        Me.chkSigAssist.Name = "chkSigAssist"
        Me.chkSigAssist.Size = New System.Drawing.Size(72, 25)
        Me.chkSigAssist.TabIndex = 4
        Me.chkSigAssist.Text = "SigAssist"
        Me.ToolTip.SetToolTip(Me.chkSigAssist, "Display the culculated resistance, capacitance, power, forward, and reverse break" &
        "down voltages")
        Me.chkSigAssist.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkSigUpdateProberTab)
        Me.GroupBox4.Controls.Add(Me.chkSigUpdateImageTab)
        Me.GroupBox4.Controls.Add(Me.chkSigUpdateTreeTab)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 166)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(671, 64)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Visible = False
        '
        'chkSigUpdateProberTab
        '
        Me.chkSigUpdateProberTab.Location = New System.Drawing.Point(164, 19)
        Me.chkSigUpdateProberTab.Name = "chkSigUpdateProberTab"
        Me.chkSigUpdateProberTab.Size = New System.Drawing.Size(136, 26)
        Me.chkSigUpdateProberTab.TabIndex = 1
        Me.chkSigUpdateProberTab.Text = "Update Prober Tab"
        Me.ToolTip.SetToolTip(Me.chkSigUpdateProberTab, "Update the Prober tab to move the Prober to the selected Pin location of the sele" &
        "cted Signature")
        '
        'chkSigUpdateImageTab
        '
        Me.chkSigUpdateImageTab.Location = New System.Drawing.Point(316, 19)
        Me.chkSigUpdateImageTab.Name = "chkSigUpdateImageTab"
        Me.chkSigUpdateImageTab.Size = New System.Drawing.Size(136, 26)
        Me.chkSigUpdateImageTab.TabIndex = 2
        Me.chkSigUpdateImageTab.Text = "Update Image Tab"
        Me.ToolTip.SetToolTip(Me.chkSigUpdateImageTab, "Pan/Zoom the board image or CAD image (if selected) to the location of the select" &
        "ed Pin of the selected signature")
        '
        'chkSigUpdateTreeTab
        '
        Me.chkSigUpdateTreeTab.Location = New System.Drawing.Point(12, 19)
        Me.chkSigUpdateTreeTab.Name = "chkSigUpdateTreeTab"
        Me.chkSigUpdateTreeTab.Size = New System.Drawing.Size(136, 26)
        Me.chkSigUpdateTreeTab.TabIndex = 0
        Me.chkSigUpdateTreeTab.Text = "Update Tree Tab"
        Me.ToolTip.SetToolTip(Me.chkSigUpdateTreeTab, "Select the Range record on the Tree pane for the selected Signature")
        '
        'tabScan
        '
        Me.tabScan.Controls.Add(Me.Label77)
        Me.tabScan.Controls.Add(Me.GroupBox2)
        Me.tabScan.Location = New System.Drawing.Point(4, 40)
        Me.tabScan.Name = "tabScan"
        Me.tabScan.Size = New System.Drawing.Size(717, 369)
        Me.tabScan.TabIndex = 3
        Me.tabScan.Text = "Scan"
        Me.tabScan.UseVisualStyleBackColor = True
        '
        'Label77
        '
        Me.Label77.Location = New System.Drawing.Point(128, 16)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(328, 16)
        Me.Label77.TabIndex = 2
        Me.Label77.Text = "Scan Settings"
        Me.Label77.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkLastScanOnCompChange)
        Me.GroupBox2.Controls.Add(Me.chkSelectTSAfterScan)
        Me.GroupBox2.Controls.Add(Me.chkShowComponentsOnImage)
        Me.GroupBox2.Controls.Add(Me.GroupBox50)
        Me.GroupBox2.Controls.Add(Me.chkDoNotStoreScan)
        Me.GroupBox2.Controls.Add(Me.GroupBox46)
        Me.GroupBox2.Controls.Add(Me.chkHomeAfterScan)
        Me.GroupBox2.Controls.Add(Me.chkAutoAlign)
        Me.GroupBox2.Controls.Add(Me.cboStringDelimiter)
        Me.GroupBox2.Controls.Add(Me.cboDelimiter)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.chkUpdateTreeTab)
        Me.GroupBox2.Controls.Add(Me.chkUpdateImageTab)
        Me.GroupBox2.Controls.Add(Me.chkUpdateSigTab)
        Me.GroupBox2.Controls.Add(Me.chkDeletePreviousScan)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(654, 275)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'chkLastScanOnCompChange
        '
        Me.chkLastScanOnCompChange.AutoSize = True
        Me.chkLastScanOnCompChange.Location = New System.Drawing.Point(19, 245)
        Me.chkLastScanOnCompChange.Name = "chkLastScanOnCompChange"
        Me.chkLastScanOnCompChange.Size = New System.Drawing.Size(188, 17)
        Me.chkLastScanOnCompChange.TabIndex = 15
        Me.chkLastScanOnCompChange.Text = "Last Scan On Component Change"
        Me.ToolTip.SetToolTip(Me.chkLastScanOnCompChange, "Selects the Component Scan with the highest Component Scan Id when component is s" &
        "elected in the Component Grid")
        Me.chkLastScanOnCompChange.UseVisualStyleBackColor = True
        '
        'chkSelectTSAfterScan
        '
        Me.chkSelectTSAfterScan.AutoSize = True
        Me.chkSelectTSAfterScan.Location = New System.Drawing.Point(19, 222)
        Me.chkSelectTSAfterScan.Name = "chkSelectTSAfterScan"
        Me.chkSelectTSAfterScan.Size = New System.Drawing.Size(174, 17)
        Me.chkSelectTSAfterScan.TabIndex = 14
        Me.chkSelectTSAfterScan.Text = "Select Troublesheet After Scan"
        Me.ToolTip.SetToolTip(Me.chkSelectTSAfterScan, "Selects the Troublesheet tab and load the current scan when scan is complete")
        Me.chkSelectTSAfterScan.UseVisualStyleBackColor = True
        '
        'chkShowComponentsOnImage
        '
        Me.chkShowComponentsOnImage.AutoSize = True
        Me.chkShowComponentsOnImage.Location = New System.Drawing.Point(19, 199)
        Me.chkShowComponentsOnImage.Name = "chkShowComponentsOnImage"
        Me.chkShowComponentsOnImage.Size = New System.Drawing.Size(164, 17)
        Me.chkShowComponentsOnImage.TabIndex = 12
        Me.chkShowComponentsOnImage.Text = "Show Components On Image"
        Me.ToolTip.SetToolTip(Me.chkShowComponentsOnImage, "Show component location on Image Pane Image Tab while scanning")
        Me.chkShowComponentsOnImage.UseVisualStyleBackColor = True
        '
        'GroupBox50
        '
        Me.GroupBox50.Controls.Add(Me.chkComponentsOnImageTab)
        Me.GroupBox50.Controls.Add(Me.chkGridOnImageTab)
        Me.GroupBox50.Controls.Add(Me.chkGridOnGridTab)
        Me.GroupBox50.Location = New System.Drawing.Point(231, 117)
        Me.GroupBox50.Name = "GroupBox50"
        Me.GroupBox50.Size = New System.Drawing.Size(200, 100)
        Me.GroupBox50.TabIndex = 11
        Me.GroupBox50.TabStop = False
        Me.GroupBox50.Text = "Image Update"
        Me.GroupBox50.Visible = False
        '
        'chkComponentsOnImageTab
        '
        Me.chkComponentsOnImageTab.AutoSize = True
        Me.chkComponentsOnImageTab.Location = New System.Drawing.Point(7, 68)
        Me.chkComponentsOnImageTab.Name = "chkComponentsOnImageTab"
        Me.chkComponentsOnImageTab.Size = New System.Drawing.Size(154, 17)
        Me.chkComponentsOnImageTab.TabIndex = 2
        Me.chkComponentsOnImageTab.Text = "Components on Image Tab"
        Me.ToolTip.SetToolTip(Me.chkComponentsOnImageTab, "Overlays non-grid component deviations on the image in the Image Pane Image Tab")
        Me.chkComponentsOnImageTab.UseVisualStyleBackColor = True
        '
        'chkGridOnImageTab
        '
        Me.chkGridOnImageTab.AutoSize = True
        Me.chkGridOnImageTab.Location = New System.Drawing.Point(6, 44)
        Me.chkGridOnImageTab.Name = "chkGridOnImageTab"
        Me.chkGridOnImageTab.Size = New System.Drawing.Size(116, 17)
        Me.chkGridOnImageTab.TabIndex = 1
        Me.chkGridOnImageTab.Text = "Grid On Image Tab"
        Me.ToolTip.SetToolTip(Me.chkGridOnImageTab, "Overlays grid component readings on the image in the Image Pane Image Tab")
        Me.chkGridOnImageTab.UseVisualStyleBackColor = True
        '
        'chkGridOnGridTab
        '
        Me.chkGridOnGridTab.AutoSize = True
        Me.chkGridOnGridTab.Location = New System.Drawing.Point(7, 20)
        Me.chkGridOnGridTab.Name = "chkGridOnGridTab"
    End Sub
End Class
