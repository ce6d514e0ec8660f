Partial Class FormSignature
	Inherits System.Windows.Forms.Form


	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.cboSwitchTracker = New System.Windows.Forms.ComboBox
		Me.TabControl = New System.Windows.Forms.TabControl
		Me.tabSignature = New System.Windows.Forms.TabPage
		Me.rtbCopyTemp = New System.Windows.Forms.RichTextBox
		Me.panelSig = New System.Windows.Forms.Panel
		Me.HBar = New System.Windows.Forms.HScrollBar
		Me.VBar = New System.Windows.Forms.VScrollBar
		Me.PanelScan = New System.Windows.Forms.Panel
		Me.btnSignatureTroublesheet = New System.Windows.Forms.Button
		Me.btnPrint = New System.Windows.Forms.Button
		Me.btnCopy = New System.Windows.Forms.Button
		Me.gbSigScale = New System.Windows.Forms.GroupBox
		Me.radio5 = New System.Windows.Forms.RadioButton
		Me.radio4 = New System.Windows.Forms.RadioButton
		Me.radio3 = New System.Windows.Forms.RadioButton
		Me.radio2 = New System.Windows.Forms.RadioButton
		Me.radio1 = New System.Windows.Forms.RadioButton
		Me.lblScanList = New System.Windows.Forms.Label
		Me.lstScans = New System.Windows.Forms.ListBox
		Me.tabScanner = New System.Windows.Forms.TabPage
		Me.PanelSigScanner = New System.Windows.Forms.Panel
		Me.picScannerSignature = New System.Windows.Forms.PictureBox
		Me.Panel5 = New System.Windows.Forms.Panel
		Me.GroupBox10 = New System.Windows.Forms.GroupBox
		Me.btnNextSCNR = New System.Windows.Forms.Button
		Me.btnPreviousSCNR = New System.Windows.Forms.Button
		Me.lblCommon2 = New System.Windows.Forms.Label
		Me.lblCommon1 = New System.Windows.Forms.Label
		Me.cboCommon1 = New System.Windows.Forms.ComboBox
		Me.cboCommon2 = New System.Windows.Forms.ComboBox
		Me.lblPin = New System.Windows.Forms.Label
		Me.cboTestRelay = New System.Windows.Forms.ComboBox
		Me.GroupBox13 = New System.Windows.Forms.GroupBox
		Me.lblNumberOfPins = New System.Windows.Forms.Label
		Me.lblPackage = New System.Windows.Forms.Label
		Me.cboPackage = New System.Windows.Forms.ComboBox
		Me.cboNumberOfPins = New System.Windows.Forms.ComboBox
		Me.GroupBox3 = New System.Windows.Forms.GroupBox
		Me.chkScannerSOD = New System.Windows.Forms.CheckBox
		Me.lblScanResults = New System.Windows.Forms.Label
		Me.btnFromComponent = New System.Windows.Forms.Button
		Me.btnStore = New System.Windows.Forms.Button
		Me.btnStop = New System.Windows.Forms.Button
		Me.btnScan = New System.Windows.Forms.Button
		Me.tabTracker = New System.Windows.Forms.TabPage
		Me.PanelSigTracker = New System.Windows.Forms.Panel
		Me.picTrackerSignature = New System.Windows.Forms.PictureBox
		Me.Panel3 = New System.Windows.Forms.Panel
		Me.cbWaveform = New System.Windows.Forms.ComboBox
		Me.lblWaveform = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.btnClearTracker = New System.Windows.Forms.Button
		Me.btnSetRange = New System.Windows.Forms.Button
		Me.btnFromRange = New System.Windows.Forms.Button
		Me.chkTrackerAlt = New System.Windows.Forms.CheckBox
		Me.btnStoreTracker = New System.Windows.Forms.Button
		Me.lblTolernace = New System.Windows.Forms.Label
		Me.cboTolerance = New System.Windows.Forms.ComboBox
		Me.lblChannel = New System.Windows.Forms.Label
		Me.cboChannel = New System.Windows.Forms.ComboBox
		Me.chkRealtime = New System.Windows.Forms.CheckBox
		Me.chkFilter = New System.Windows.Forms.CheckBox
		Me.GroupBox9 = New System.Windows.Forms.GroupBox
		Me.cboPulseDC = New System.Windows.Forms.ComboBox
		Me.cboPulseLevel = New System.Windows.Forms.ComboBox
		Me.cboPulseWidth = New System.Windows.Forms.ComboBox
		Me.lblPulseWidth = New System.Windows.Forms.Label
		Me.lblPulseLEvel = New System.Windows.Forms.Label
		Me.lblPulseDC = New System.Windows.Forms.Label
		Me.GroupBox8 = New System.Windows.Forms.GroupBox
		Me.lblFrequency = New System.Windows.Forms.Label
		Me.lblResistance = New System.Windows.Forms.Label
		Me.cboResistance = New System.Windows.Forms.ComboBox
		Me.cboFrequency = New System.Windows.Forms.ComboBox
		Me.lblVoltage = New System.Windows.Forms.Label
		Me.cboVoltage = New System.Windows.Forms.ComboBox
		Me.tabTroublesheet = New System.Windows.Forms.TabPage
		Me.HBarTS = New System.Windows.Forms.HScrollBar
		Me.VBarTS = New System.Windows.Forms.VScrollBar
		Me.PanelTS = New System.Windows.Forms.Panel
		Me.btnTSScanList = New System.Windows.Forms.Button
		Me.tcTroublesheet = New System.Windows.Forms.TabControl
		Me.tabFailed = New System.Windows.Forms.TabPage
		Me.lstFailedItems = New System.Windows.Forms.ListBox
		Me.tabRemoved = New System.Windows.Forms.TabPage
		Me.lstRemovedItems = New System.Windows.Forms.ListBox
		Me.tabPassed = New System.Windows.Forms.TabPage
		Me.lstPassedItems = New System.Windows.Forms.ListBox
		Me.tabNoRef = New System.Windows.Forms.TabPage
		Me.lstNoRefItems = New System.Windows.Forms.ListBox
		Me.btnCopyTS = New System.Windows.Forms.Button
		Me.btnRemoveTS = New System.Windows.Forms.Button
		Me.btnSetCompareTS = New System.Windows.Forms.Button
		Me.btnMergeTS = New System.Windows.Forms.Button
		Me.btnDeleteTS = New System.Windows.Forms.Button
		Me.btnPrintTS = New System.Windows.Forms.Button
		Me.btnUpdateTS = New System.Windows.Forms.Button
		Me.gbTSScale = New System.Windows.Forms.GroupBox
		Me.radio5TS = New System.Windows.Forms.RadioButton
		Me.radio4TS = New System.Windows.Forms.RadioButton
		Me.radio3TS = New System.Windows.Forms.RadioButton
		Me.radio2TS = New System.Windows.Forms.RadioButton
		Me.radio1TS = New System.Windows.Forms.RadioButton
		Me.btnStoreTS = New System.Windows.Forms.Button
		Me.btnSummaryTS = New System.Windows.Forms.Button
		Me.btnPrevious = New System.Windows.Forms.Button
		Me.btnNext = New System.Windows.Forms.Button
		Me.panelSigTS = New System.Windows.Forms.Panel
		Me.tabScanning = New System.Windows.Forms.TabPage
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.lblStimulus = New System.Windows.Forms.Label
		Me.cboStimulus = New System.Windows.Forms.ComboBox
		Me.chkScanSequence = New System.Windows.Forms.CheckBox
		Me.chkScanList = New System.Windows.Forms.CheckBox
		Me.chkScanContinuous = New System.Windows.Forms.CheckBox
		Me.chkStopOnFailureSCAN = New System.Windows.Forms.CheckBox
		Me.GroupBox6 = New System.Windows.Forms.GroupBox
		Me.txtScanPasses = New System.Windows.Forms.TextBox
		Me.lblPass = New System.Windows.Forms.Label
		Me.txtCounterSCAN = New System.Windows.Forms.TextBox
		Me.lblOf = New System.Windows.Forms.Label
		Me.txtCountSCAN = New System.Windows.Forms.TextBox
		Me.GroupBox4 = New System.Windows.Forms.GroupBox
		Me.lblStart = New System.Windows.Forms.Label
		Me.txtStartSCAN = New System.Windows.Forms.TextBox
		Me.lblElapsed = New System.Windows.Forms.Label
		Me.txtElapsedSCAN = New System.Windows.Forms.TextBox
		Me.lblEst = New System.Windows.Forms.Label
		Me.lblLeft = New System.Windows.Forms.Label
		Me.txtEstimatedSCAN = New System.Windows.Forms.TextBox
		Me.txtRemainingSCAN = New System.Windows.Forms.TextBox
		Me.txtOperator = New System.Windows.Forms.TextBox
		Me.lblOperator = New System.Windows.Forms.Label
		Me.lblResults = New System.Windows.Forms.Label
		Me.txtSerialNumber = New System.Windows.Forms.TextBox
		Me.lblSerialNumber = New System.Windows.Forms.Label
		Me.btnStartSCAN = New System.Windows.Forms.Button
		Me.btnTroublesheetSCAN = New System.Windows.Forms.Button
		Me.btnContinueSCAN = New System.Windows.Forms.Button
		Me.btnStopSCAN = New System.Windows.Forms.Button
		Me.panelSigScanning = New System.Windows.Forms.Panel
		Me.picScanningSignature = New System.Windows.Forms.PictureBox
		Me.tabPreview = New System.Windows.Forms.TabPage
		Me.panelPreviewControls = New System.Windows.Forms.Panel
		Me.chkPreviewRealtime = New System.Windows.Forms.CheckBox
		Me.btnPreviewGetSignature = New System.Windows.Forms.Button
		Me.panelSigPreview = New System.Windows.Forms.Panel
		Me.picPreviewSignature = New System.Windows.Forms.PictureBox
		Me.TabExternal1 = New System.Windows.Forms.TabPage
		Me.lblExternal1HoldReading = New System.Windows.Forms.Label
		Me.lblExternal1Reading = New System.Windows.Forms.Label
		Me.txtExternal1Hold = New System.Windows.Forms.TextBox
		Me.panelExternal1 = New System.Windows.Forms.Panel
		Me.pbExternal1 = New System.Windows.Forms.PictureBox
		Me.gbExternal1 = New System.Windows.Forms.GroupBox
		Me.TabControl1 = New System.Windows.Forms.TabControl
		Me.tpE1Sequence = New System.Windows.Forms.TabPage
		Me.cboExternal1SequenceSelection0 = New System.Windows.Forms.ComboBox
		Me.cboExternal1SequenceSelection1 = New System.Windows.Forms.ComboBox
		Me.lblExternal1SequenceSelection1 = New System.Windows.Forms.Label
		Me.cboExternal1SequenceSelection2 = New System.Windows.Forms.ComboBox
		Me.lblExternal1SequenceSelection0 = New System.Windows.Forms.Label
		Me.lblExternal1SequenceSelection2 = New System.Windows.Forms.Label
		Me.cboExternal1SequenceSelection3 = New System.Windows.Forms.ComboBox
		Me.lblExternal1SequenceSelection3 = New System.Windows.Forms.Label
		Me.cboExternal1SequenceSelection4 = New System.Windows.Forms.ComboBox
		Me.lblExternal1SequenceSelection4 = New System.Windows.Forms.Label
		Me.cboExternal1SequenceSelection5 = New System.Windows.Forms.ComboBox
		Me.lblExternal1SequenceSelection5 = New System.Windows.Forms.Label
		Me.lblExternal1SequenceText0 = New System.Windows.Forms.Label
		Me.txtExternal1SequenceText0 = New System.Windows.Forms.TextBox
		Me.lblExternal1SequenceText1 = New System.Windows.Forms.Label
		Me.txtExternal1SequenceText1 = New System.Windows.Forms.TextBox
		Me.lblExternal1SequenceText2 = New System.Windows.Forms.Label
		Me.txtExternal1SequenceText2 = New System.Windows.Forms.TextBox
		Me.lblExternal1SequenceText3 = New System.Windows.Forms.Label
		Me.txtExternal1SequenceText3 = New System.Windows.Forms.TextBox
		Me.lblExternal1SequenceText4 = New System.Windows.Forms.Label
		Me.txtExternal1SequenceText4 = New System.Windows.Forms.TextBox
		Me.lblExternal1SequenceText5 = New System.Windows.Forms.Label
		Me.chkExternal1SequenceBoolean0 = New System.Windows.Forms.CheckBox
		Me.txtExternal1SequenceText5 = New System.Windows.Forms.TextBox
		Me.chkExternal1SequenceBoolean1 = New System.Windows.Forms.CheckBox
		Me.chkExternal1SequenceBoolean2 = New System.Windows.Forms.CheckBox
		Me.chkExternal1SequenceBoolean3 = New System.Windows.Forms.CheckBox
		Me.chkExternal1SequenceBoolean4 = New System.Windows.Forms.CheckBox
		Me.chkExternal1SequenceBoolean5 = New System.Windows.Forms.CheckBox
		Me.btnExternal1FromSequence = New System.Windows.Forms.Button
		Me.btnExternal1SetSequence = New System.Windows.Forms.Button
		Me.tpE1Component = New System.Windows.Forms.TabPage
		Me.lblExternal1CompText0 = New System.Windows.Forms.Label
		Me.lblExternal1CompSelection0 = New System.Windows.Forms.Label
		Me.cboExternal1CompSelection1 = New System.Windows.Forms.ComboBox
		Me.lblExternal1CompSelection1 = New System.Windows.Forms.Label
		Me.cboExternal1CompSelection2 = New System.Windows.Forms.ComboBox
		Me.cboExternal1CompSelection0 = New System.Windows.Forms.ComboBox
		Me.lblExternal1CompSelection2 = New System.Windows.Forms.Label
		Me.cboExternal1CompSelection3 = New System.Windows.Forms.ComboBox
		Me.lblExternal1CompSelection3 = New System.Windows.Forms.Label
		Me.cboExternal1CompSelection4 = New System.Windows.Forms.ComboBox
		Me.lblExternal1CompSelection4 = New System.Windows.Forms.Label
		Me.cboExternal1CompSelection5 = New System.Windows.Forms.ComboBox
		Me.lblExternal1CompSelection5 = New System.Windows.Forms.Label
		Me.txtExternal1CompText0 = New System.Windows.Forms.TextBox
		Me.lblExternal1CompText1 = New System.Windows.Forms.Label
		Me.txtExternal1CompText1 = New System.Windows.Forms.TextBox
		Me.lblExternal1CompText2 = New System.Windows.Forms.Label
		Me.txtExternal1CompText2 = New System.Windows.Forms.TextBox
		Me.lblExternal1CompText3 = New System.Windows.Forms.Label
		Me.txtExternal1CompText3 = New System.Windows.Forms.TextBox
		Me.lblExternal1CompText4 = New System.Windows.Forms.Label
		Me.txtExternal1CompText4 = New System.Windows.Forms.TextBox
		Me.lblExternal1CompText5 = New System.Windows.Forms.Label
		Me.chkExternal1CompBoolean0 = New System.Windows.Forms.CheckBox
		Me.txtExternal1CompText5 = New System.Windows.Forms.TextBox
		Me.chkExternal1CompBoolean1 = New System.Windows.Forms.CheckBox
		Me.chkExternal1CompBoolean2 = New System.Windows.Forms.CheckBox
		Me.chkExternal1CompBoolean3 = New System.Windows.Forms.CheckBox
		Me.chkExternal1CompBoolean4 = New System.Windows.Forms.CheckBox
		Me.chkExternal1CompBoolean5 = New System.Windows.Forms.CheckBox
		Me.btnExternal1FromComp = New System.Windows.Forms.Button
		Me.btnExternal1SetComp = New System.Windows.Forms.Button
		Me.tpE1Pin = New System.Windows.Forms.TabPage
		Me.btnExternal1SetPin = New System.Windows.Forms.Button
		Me.lblExternal1PinSelection0 = New System.Windows.Forms.Label
		Me.btnExternal1FromPin = New System.Windows.Forms.Button
		Me.cboExternal1PinSelection1 = New System.Windows.Forms.ComboBox
		Me.chkExternal1PinBoolean5 = New System.Windows.Forms.CheckBox
		Me.lblExternal1PinSelection1 = New System.Windows.Forms.Label
		Me.chkExternal1PinBoolean4 = New System.Windows.Forms.CheckBox
		Me.cboExternal1PinSelection2 = New System.Windows.Forms.ComboBox
		Me.chkExternal1PinBoolean3 = New System.Windows.Forms.CheckBox
		Me.cboExternal1PinSelection0 = New System.Windows.Forms.ComboBox
		Me.chkExternal1PinBoolean2 = New System.Windows.Forms.CheckBox
		Me.lblExternal1PinSelection2 = New System.Windows.Forms.Label
		Me.chkExternal1PinBoolean1 = New System.Windows.Forms.CheckBox
		Me.cboExternal1PinSelection3 = New System.Windows.Forms.ComboBox
		Me.txtExternal1PinText5 = New System.Windows.Forms.TextBox
		Me.lblExternal1PinSelection3 = New System.Windows.Forms.Label
		Me.chkExternal1PinBoolean0 = New System.Windows.Forms.CheckBox
		Me.cboExternal1PinSelection4 = New System.Windows.Forms.ComboBox
		Me.lblExternal1PinText5 = New System.Windows.Forms.Label
		Me.lblExternal1PinSelection4 = New System.Windows.Forms.Label
		Me.txtExternal1PinText4 = New System.Windows.Forms.TextBox
		Me.cboExternal1PinSelection5 = New System.Windows.Forms.ComboBox
		Me.lblExternal1PinText4 = New System.Windows.Forms.Label
		Me.lblExternal1PinSelection5 = New System.Windows.Forms.Label
		Me.txtExternal1PinText3 = New System.Windows.Forms.TextBox
		Me.lblExternal1PinText0 = New System.Windows.Forms.Label
		Me.lblExternal1PinText3 = New System.Windows.Forms.Label
		Me.txtExternal1PinText0 = New System.Windows.Forms.TextBox
		Me.txtExternal1PinText2 = New System.Windows.Forms.TextBox
		Me.lblExternal1PinText1 = New System.Windows.Forms.Label
		Me.lblExternal1PinText2 = New System.Windows.Forms.Label
		Me.txtExternal1PinText1 = New System.Windows.Forms.TextBox
		Me.tpE1Range = New System.Windows.Forms.TabPage
		Me.btnExternal1SetRange = New System.Windows.Forms.Button
		Me.cboExternal1Selection0 = New System.Windows.Forms.ComboBox
		Me.btnExternal1FromRange = New System.Windows.Forms.Button
		Me.cboExternal1Selection1 = New System.Windows.Forms.ComboBox
		Me.lblExternal1Selection1 = New System.Windows.Forms.Label
		Me.cboExternal1Selection2 = New System.Windows.Forms.ComboBox
		Me.lblExternal1Selection0 = New System.Windows.Forms.Label
		Me.lblExternal1Selection2 = New System.Windows.Forms.Label
		Me.cboExternal1Selection3 = New System.Windows.Forms.ComboBox
		Me.lblExternal1Selection3 = New System.Windows.Forms.Label
		Me.cboExternal1Selection4 = New System.Windows.Forms.ComboBox
		Me.lblExternal1Selection4 = New System.Windows.Forms.Label
		Me.cboExternal1Selection5 = New System.Windows.Forms.ComboBox
		Me.chkExternal1Boolean5 = New System.Windows.Forms.CheckBox
		Me.lblExternal1Selection5 = New System.Windows.Forms.Label
		Me.chkExternal1Boolean4 = New System.Windows.Forms.CheckBox
		Me.lblExternal1Text0 = New System.Windows.Forms.Label
		Me.chkExternal1Boolean3 = New System.Windows.Forms.CheckBox
		Me.txtExternal1Text0 = New System.Windows.Forms.TextBox
		Me.chkExternal1Boolean2 = New System.Windows.Forms.CheckBox
		Me.lblExternal1Text1 = New System.Windows.Forms.Label
		Me.chkExternal1Boolean1 = New System.Windows.Forms.CheckBox
		Me.txtExternal1Text1 = New System.Windows.Forms.TextBox
		Me.txtExternal1Text5 = New System.Windows.Forms.TextBox
		Me.lblExternal1Text2 = New System.Windows.Forms.Label
		Me.chkExternal1Boolean0 = New System.Windows.Forms.CheckBox
		Me.txtExternal1Text2 = New System.Windows.Forms.TextBox
		Me.lblExternal1Text5 = New System.Windows.Forms.Label
		Me.lblExternal1Text3 = New System.Windows.Forms.Label
		Me.txtExternal1Text4 = New System.Windows.Forms.TextBox
		Me.txtExternal1Text3 = New System.Windows.Forms.TextBox
		Me.lblExternal1Text4 = New System.Windows.Forms.Label
		Me.btnExternal1HoldImage = New System.Windows.Forms.Button
		Me.btnExternal1HoldWave = New System.Windows.Forms.Button
		Me.btnExternal1HoldReading = New System.Windows.Forms.Button
		Me.chkExternal1ImageRT = New System.Windows.Forms.CheckBox
		Me.chkExternal1WaveRT = New System.Windows.Forms.CheckBox
		Me.chkExternal1ReadingRT = New System.Windows.Forms.CheckBox
		Me.btnExternal1GetImage = New System.Windows.Forms.Button
		Me.btnExternal1GetWave = New System.Windows.Forms.Button
		Me.btnExternal1GetReading = New System.Windows.Forms.Button
		Me.txtExternal1 = New System.Windows.Forms.TextBox
		Me.TabExternal2 = New System.Windows.Forms.TabPage
		Me.lblExternal2HoldReading = New System.Windows.Forms.Label
		Me.lblExternal2Reading = New System.Windows.Forms.Label
		Me.txtExternal2Hold = New System.Windows.Forms.TextBox
		Me.panelExternal2 = New System.Windows.Forms.Panel
		Me.pbExternal2 = New System.Windows.Forms.PictureBox
		Me.gbExternal2 = New System.Windows.Forms.GroupBox
		Me.TabControl2 = New System.Windows.Forms.TabControl
		Me.tpSequence = New System.Windows.Forms.TabPage
		Me.lblExternal2SequenceSelection0 = New System.Windows.Forms.Label
		Me.btnExternal2SetSequence = New System.Windows.Forms.Button
		Me.cboExternal2SequenceSelection1 = New System.Windows.Forms.ComboBox
		Me.btnExternal2FromSequence = New System.Windows.Forms.Button
		Me.lblExternal2SequenceSelection1 = New System.Windows.Forms.Label
		Me.chkExternal2SequenceBoolean5 = New System.Windows.Forms.CheckBox
		Me.cboExternal2SequenceSelection2 = New System.Windows.Forms.ComboBox
		Me.chkExternal2SequenceBoolean4 = New System.Windows.Forms.CheckBox
		Me.cboExternal2SequenceSelection0 = New System.Windows.Forms.ComboBox
		Me.chkExternal2SequenceBoolean3 = New System.Windows.Forms.CheckBox
		Me.lblExternal2SequenceSelection2 = New System.Windows.Forms.Label
		Me.chkExternal2SequenceBoolean2 = New System.Windows.Forms.CheckBox
		Me.cboExternal2SequenceSelection3 = New System.Windows.Forms.ComboBox
		Me.chkExternal2SequenceBoolean1 = New System.Windows.Forms.CheckBox
		Me.lblExternal2SequenceSelection3 = New System.Windows.Forms.Label
		Me.txtExternal2SequenceText5 = New System.Windows.Forms.TextBox
		Me.cboExternal2SequenceSelection4 = New System.Windows.Forms.ComboBox
		Me.chkExternal2SequenceBoolean0 = New System.Windows.Forms.CheckBox
		Me.lblExternal2SequenceSelection4 = New System.Windows.Forms.Label
		Me.lblExternal2SequenceText5 = New System.Windows.Forms.Label
		Me.cboExternal2SequenceSelection5 = New System.Windows.Forms.ComboBox
		Me.txtExternal2SequenceText4 = New System.Windows.Forms.TextBox
		Me.lblExternal2SequenceSelection5 = New System.Windows.Forms.Label
		Me.lblExternal2SequenceText4 = New System.Windows.Forms.Label
		Me.lblExternal2SequenceText0 = New System.Windows.Forms.Label
		Me.txtExternal2SequenceText3 = New System.Windows.Forms.TextBox
		Me.txtExternal2SequenceText0 = New System.Windows.Forms.TextBox
		Me.lblExternal2SequenceText3 = New System.Windows.Forms.Label
		Me.lblExternal2SequenceText1 = New System.Windows.Forms.Label
		Me.txtExternal2SequenceText2 = New System.Windows.Forms.TextBox
		Me.txtExternal2SequenceText1 = New System.Windows.Forms.TextBox
		Me.lblExternal2SequenceText2 = New System.Windows.Forms.Label
		Me.tpComponent = New System.Windows.Forms.TabPage
		Me.lblExternal2CompSelection0 = New System.Windows.Forms.Label
		Me.btnExternal2SetComp = New System.Windows.Forms.Button
		Me.cboExternal2CompSelection1 = New System.Windows.Forms.ComboBox
		Me.btnExternal2FromComp = New System.Windows.Forms.Button
		Me.lblExternal2CompSelection1 = New System.Windows.Forms.Label
		Me.chkExternal2CompBoolean5 = New System.Windows.Forms.CheckBox
		Me.cboExternal2CompSelection2 = New System.Windows.Forms.ComboBox
		Me.chkExternal2CompBoolean4 = New System.Windows.Forms.CheckBox
		Me.cboExternal2CompSelection0 = New System.Windows.Forms.ComboBox
		Me.chkExternal2CompBoolean3 = New System.Windows.Forms.CheckBox
		Me.lblExternal2CompSelection2 = New System.Windows.Forms.Label
		Me.chkExternal2CompBoolean2 = New System.Windows.Forms.CheckBox
		Me.cboExternal2CompSelection3 = New System.Windows.Forms.ComboBox
		Me.chkExternal2CompBoolean1 = New System.Windows.Forms.CheckBox
		Me.lblExternal2CompSelection3 = New System.Windows.Forms.Label
		Me.txtExternal2CompText5 = New System.Windows.Forms.TextBox
		Me.cboExternal2CompSelection4 = New System.Windows.Forms.ComboBox
		Me.chkExternal2CompBoolean0 = New System.Windows.Forms.CheckBox
		Me.lblExternal2CompSelection4 = New System.Windows.Forms.Label
		Me.lblExternal2CompText5 = New System.Windows.Forms.Label
		Me.cboExternal2CompSelection5 = New System.Windows.Forms.ComboBox
		Me.txtExternal2CompText4 = New System.Windows.Forms.TextBox
		Me.lblExternal2CompSelection5 = New System.Windows.Forms.Label
		Me.lblExternal2CompText4 = New System.Windows.Forms.Label
		Me.lblExternal2CompText0 = New System.Windows.Forms.Label
		Me.txtExternal2CompText3 = New System.Windows.Forms.TextBox
		Me.txtExternal2CompText0 = New System.Windows.Forms.TextBox
		Me.lblExternal2CompText3 = New System.Windows.Forms.Label
		Me.lblExternal2CompText1 = New System.Windows.Forms.Label
		Me.txtExternal2CompText2 = New System.Windows.Forms.TextBox
		Me.txtExternal2CompText1 = New System.Windows.Forms.TextBox
		Me.lblExternal2CompText2 = New System.Windows.Forms.Label
		Me.tpPin = New System.Windows.Forms.TabPage
		Me.lblExternal2PinSelection0 = New System.Windows.Forms.Label
		Me.btnExternal2SetPin = New System.Windows.Forms.Button
		Me.cboExternal2PinSelection1 = New System.Windows.Forms.ComboBox
		Me.btnExternal2FromPin = New System.Windows.Forms.Button
		Me.lblExternal2PinSelection1 = New System.Windows.Forms.Label
		Me.chkExternal2PinBoolean5 = New System.Windows.Forms.CheckBox
		Me.cboExternal2PinSelection2 = New System.Windows.Forms.ComboBox
		Me.chkExternal2PinBoolean4 = New System.Windows.Forms.CheckBox
		Me.cboExternal2PinSelection0 = New System.Windows.Forms.ComboBox
		Me.chkExternal2PinBoolean3 = New System.Windows.Forms.CheckBox
		Me.lblExternal2PinSelection2 = New System.Windows.Forms.Label
		Me.chkExternal2PinBoolean2 = New System.Windows.Forms.CheckBox
		Me.cboExternal2PinSelection3 = New System.Windows.Forms.ComboBox
		Me.chkExternal2PinBoolean1 = New System.Windows.Forms.CheckBox
		Me.lblExternal2PinSelection3 = New System.Windows.Forms.Label
		Me.txtExternal2PinText5 = New System.Windows.Forms.TextBox
		Me.cboExternal2PinSelection4 = New System.Windows.Forms.ComboBox
		Me.chkExternal2PinBoolean0 = New System.Windows.Forms.CheckBox
		Me.lblExternal2PinSelection4 = New System.Windows.Forms.Label
		Me.lblExternal2PinText5 = New System.Windows.Forms.Label
		Me.cboExternal2PinSelection5 = New System.Windows.Forms.ComboBox
		Me.txtExternal2PinText4 = New System.Windows.Forms.TextBox
		Me.lblExternal2PinSelection5 = New System.Windows.Forms.Label
		Me.lblExternal2PinText4 = New System.Windows.Forms.Label
		Me.lblExternal2PinText0 = New System.Windows.Forms.Label
		Me.txtExternal2PinText3 = New System.Windows.Forms.TextBox
		Me.txtExternal2PinText0 = New System.Windows.Forms.TextBox
		Me.lblExternal2PinText3 = New System.Windows.Forms.Label
		Me.lblExternal2PinText1 = New System.Windows.Forms.Label
		Me.txtExternal2PinText2 = New System.Windows.Forms.TextBox
		Me.txtExternal2PinText1 = New System.Windows.Forms.TextBox
		Me.lblExternal2PinText2 = New System.Windows.Forms.Label
		Me.tpRange = New System.Windows.Forms.TabPage
		Me.btnExternal2SetRange = New System.Windows.Forms.Button
		Me.lblExternal2Selection0 = New System.Windows.Forms.Label
		Me.btnExternal2FromRange = New System.Windows.Forms.Button
		Me.cboExternal2Selection1 = New System.Windows.Forms.ComboBox
		Me.lblExternal2Selection1 = New System.Windows.Forms.Label
		Me.cboExternal2Selection2 = New System.Windows.Forms.ComboBox
		Me.cboExternal2Selection0 = New System.Windows.Forms.ComboBox
		Me.lblExternal2Selection2 = New System.Windows.Forms.Label
		Me.cboExternal2Selection3 = New System.Windows.Forms.ComboBox
		Me.lblExternal2Selection3 = New System.Windows.Forms.Label
		Me.cboExternal2Selection4 = New System.Windows.Forms.ComboBox
		Me.lblExternal2Selection4 = New System.Windows.Forms.Label
		Me.cboExternal2Selection5 = New System.Windows.Forms.ComboBox
		Me.chkExternal2Boolean5 = New System.Windows.Forms.CheckBox
		Me.lblExternal2Selection5 = New System.Windows.Forms.Label
		Me.chkExternal2Boolean4 = New System.Windows.Forms.CheckBox
		Me.lblExternal2Text0 = New System.Windows.Forms.Label
		Me.chkExternal2Boolean3 = New System.Windows.Forms.CheckBox
		Me.txtExternal2Text0 = New System.Windows.Forms.TextBox
		Me.chkExternal2Boolean2 = New System.Windows.Forms.CheckBox
		Me.lblExternal2Text1 = New System.Windows.Forms.Label
		Me.chkExternal2Boolean1 = New System.Windows.Forms.CheckBox
		Me.txtExternal2Text1 = New System.Windows.Forms.TextBox
		Me.txtExternal2Text5 = New System.Windows.Forms.TextBox
		Me.lblExternal2Text2 = New System.Windows.Forms.Label
		Me.chkExternal2Boolean0 = New System.Windows.Forms.CheckBox
		Me.txtExternal2Text2 = New System.Windows.Forms.TextBox
		Me.lblExternal2Text5 = New System.Windows.Forms.Label
		Me.lblExternal2Text3 = New System.Windows.Forms.Label
		Me.txtExternal2Text4 = New System.Windows.Forms.TextBox
		Me.txtExternal2Text3 = New System.Windows.Forms.TextBox
		Me.lblExternal2Text4 = New System.Windows.Forms.Label
		Me.btnExternal2HoldImage = New System.Windows.Forms.Button
		Me.btnExternal2HoldWave = New System.Windows.Forms.Button
		Me.btnExternal2HoldReading = New System.Windows.Forms.Button
		Me.chkExternal2ImageRT = New System.Windows.Forms.CheckBox
		Me.chkExternal2WaveRT = New System.Windows.Forms.CheckBox
		Me.chkExternal2ReadingRT = New System.Windows.Forms.CheckBox
		Me.btnExternal2GetImage = New System.Windows.Forms.Button
		Me.btnExternal2GetWave = New System.Windows.Forms.Button
		Me.btnExternal2GetReading = New System.Windows.Forms.Button
		Me.txtExternal2 = New System.Windows.Forms.TextBox
		Me.TabExternal3 = New System.Windows.Forms.TabPage
		Me.lblExternal3HoldReading = New System.Windows.Forms.Label
		Me.lblExternal3Reading = New System.Windows.Forms.Label
		Me.txtExternal3Hold = New System.Windows.Forms.TextBox
		Me.panelExternal3 = New System.Windows.Forms.Panel
		Me.pbExternal3 = New System.Windows.Forms.PictureBox
		Me.gbExternal3 = New System.Windows.Forms.GroupBox
		Me.TabControl3 = New System.Windows.Forms.TabControl
		Me.tpE3Sequence = New System.Windows.Forms.TabPage
		Me.cboExternal3SequenceSelection0 = New System.Windows.Forms.ComboBox
		Me.cboExternal3SequenceSelection1 = New System.Windows.Forms.ComboBox
		Me.lblExternal3SequenceSelection1 = New System.Windows.Forms.Label
		Me.cboExternal3SequenceSelection2 = New System.Windows.Forms.ComboBox
		Me.lblExternal3SequenceSelection0 = New System.Windows.Forms.Label
		Me.lblExternal3SequenceSelection2 = New System.Windows.Forms.Label
		Me.cboExternal3SequenceSelection3 = New System.Windows.Forms.ComboBox
		Me.lblExternal3SequenceSelection3 = New System.Windows.Forms.Label
		Me.cboExternal3SequenceSelection4 = New System.Windows.Forms.ComboBox
		Me.lblExternal3SequenceSelection4 = New System.Windows.Forms.Label
		Me.cboExternal3SequenceSelection5 = New System.Windows.Forms.ComboBox
		Me.lblExternal3SequenceSelection5 = New System.Windows.Forms.Label
		Me.lblExternal3SequenceText0 = New System.Windows.Forms.Label
		Me.txtExternal3SequenceText0 = New System.Windows.Forms.TextBox
		Me.lblExternal3SequenceText1 = New System.Windows.Forms.Label
		Me.txtExternal3SequenceText1 = New System.Windows.Forms.TextBox
		Me.lblExternal3SequenceText2 = New System.Windows.Forms.Label
		Me.txtExternal3SequenceText2 = New System.Windows.Forms.TextBox
		Me.lblExternal3SequenceText3 = New System.Windows.Forms.Label
		Me.txtExternal3SequenceText3 = New System.Windows.Forms.TextBox
		Me.lblExternal3SequenceText4 = New System.Windows.Forms.Label
		Me.txtExternal3SequenceText4 = New System.Windows.Forms.TextBox
		Me.lblExternal3SequenceText5 = New System.Windows.Forms.Label
		Me.chkExternal3SequenceBoolean0 = New System.Windows.Forms.CheckBox
		Me.txtExternal3SequenceText5 = New System.Windows.Forms.TextBox
		Me.chkExternal3SequenceBoolean1 = New System.Windows.Forms.CheckBox
		Me.chkExternal3SequenceBoolean2 = New System.Windows.Forms.CheckBox
		Me.chkExternal3SequenceBoolean3 = New System.Windows.Forms.CheckBox
		Me.chkExternal3SequenceBoolean4 = New System.Windows.Forms.CheckBox
		Me.chkExternal3SequenceBoolean5 = New System.Windows.Forms.CheckBox
		Me.btnExternal3FromSequence = New System.Windows.Forms.Button
		Me.btnExternal3SetSequence = New System.Windows.Forms.Button
		Me.tpE3Component = New System.Windows.Forms.TabPage
		Me.lblExternal3CompSelection0 = New System.Windows.Forms.Label
		Me.cboExternal3CompSelection1 = New System.Windows.Forms.ComboBox
		Me.lblExternal3CompSelection1 = New System.Windows.Forms.Label
		Me.cboExternal3CompSelection2 = New System.Windows.Forms.ComboBox
		Me.cboExternal3CompSelection0 = New System.Windows.Forms.ComboBox
		Me.lblExternal3CompSelection2 = New System.Windows.Forms.Label
		Me.cboExternal3CompSelection3 = New System.Windows.Forms.ComboBox
		Me.lblExternal3CompSelection3 = New System.Windows.Forms.Label
		Me.cboExternal3CompSelection4 = New System.Windows.Forms.ComboBox
		Me.lblExternal3CompSelection4 = New System.Windows.Forms.Label
		Me.cboExternal3CompSelection5 = New System.Windows.Forms.ComboBox
		Me.lblExternal3CompSelection5 = New System.Windows.Forms.Label
		Me.lblExternal3CompText0 = New System.Windows.Forms.Label
		Me.txtExternal3CompText0 = New System.Windows.Forms.TextBox
		Me.lblExternal3CompText1 = New System.Windows.Forms.Label
		Me.txtExternal3CompText1 = New System.Windows.Forms.TextBox
		Me.lblExternal3CompText2 = New System.Windows.Forms.Label
		Me.txtExternal3CompText2 = New System.Windows.Forms.TextBox
		Me.lblExternal3CompText3 = New System.Windows.Forms.Label
		Me.txtExternal3CompText3 = New System.Windows.Forms.TextBox
		Me.lblExternal3CompText4 = New System.Windows.Forms.Label
		Me.txtExternal3CompText4 = New System.Windows.Forms.TextBox
		Me.lblExternal3CompText5 = New System.Windows.Forms.Label
		Me.chkExternal3CompBoolean0 = New System.Windows.Forms.CheckBox
		Me.txtExternal3CompText5 = New System.Windows.Forms.TextBox
		Me.chkExternal3CompBoolean1 = New System.Windows.Forms.CheckBox
		Me.chkExternal3CompBoolean2 = New System.Windows.Forms.CheckBox
		Me.chkExternal3CompBoolean3 = New System.Windows.Forms.CheckBox
		Me.chkExternal3CompBoolean4 = New System.Windows.Forms.CheckBox
		Me.chkExternal3CompBoolean5 = New System.Windows.Forms.CheckBox
		Me.btnExternal3FromComp = New System.Windows.Forms.Button
		Me.btnExternal3SetComp = New System.Windows.Forms.Button
		Me.tpE3Pin = New System.Windows.Forms.TabPage
		Me.lblExternal3PinSelection0 = New System.Windows.Forms.Label
		Me.btnExternal3SetPin = New System.Windows.Forms.Button
		Me.cboExternal3PinSelection1 = New System.Windows.Forms.ComboBox
		Me.btnExternal3FromPin = New System.Windows.Forms.Button
		Me.lblExternal3PinSelection1 = New System.Windows.Forms.Label
		Me.chkExternal3PinBoolean5 = New System.Windows.Forms.CheckBox
		Me.cboExternal3PinSelection2 = New System.Windows.Forms.ComboBox
		Me.chkExternal3PinBoolean4 = New System.Windows.Forms.CheckBox
		Me.cboExternal3PinSelection0 = New System.Windows.Forms.ComboBox
		Me.chkExternal3PinBoolean3 = New System.Windows.Forms.CheckBox
		Me.lblExternal3PinSelection2 = New System.Windows.Forms.Label
		Me.chkExternal3PinBoolean2 = New System.Windows.Forms.CheckBox
		Me.cboExternal3PinSelection3 = New System.Windows.Forms.ComboBox
		Me.chkExternal3PinBoolean1 = New System.Windows.Forms.CheckBox
		Me.lblExternal3PinSelection3 = New System.Windows.Forms.Label
		Me.txtExternal3PinText5 = New System.Windows.Forms.TextBox
		Me.cboExternal3PinSelection4 = New System.Windows.Forms.ComboBox
		Me.chkExternal3PinBoolean0 = New System.Windows.Forms.CheckBox
		Me.lblExternal3PinSelection4 = New System.Windows.Forms.Label
		Me.lblExternal3PinText5 = New System.Windows.Forms.Label
		Me.cboExternal3PinSelection5 = New System.Windows.Forms.ComboBox
		Me.txtExternal3PinText4 = New System.Windows.Forms.TextBox
		Me.lblExternal3PinSelection5 = New System.Windows.Forms.Label
		Me.lblExternal3PinText4 = New System.Windows.Forms.Label
		Me.lblExternal3PinText0 = New System.Windows.Forms.Label
		Me.txtExternal3PinText3 = New System.Windows.Forms.TextBox
		Me.txtExternal3PinText0 = New System.Windows.Forms.TextBox
		Me.lblExternal3PinText3 = New System.Windows.Forms.Label
		Me.lblExternal3PinText1 = New System.Windows.Forms.Label
		Me.txtExternal3PinText2 = New System.Windows.Forms.TextBox
		Me.txtExternal3PinText1 = New System.Windows.Forms.TextBox
		Me.lblExternal3PinText2 = New System.Windows.Forms.Label
		Me.tpE3Range = New System.Windows.Forms.TabPage
		Me.btnExternal3SetRange = New System.Windows.Forms.Button
		Me.lblExternal3Selection0 = New System.Windows.Forms.Label
		Me.btnExternal3FromRange = New System.Windows.Forms.Button
		Me.cboExternal3Selection1 = New System.Windows.Forms.ComboBox
		Me.lblExternal3Selection1 = New System.Windows.Forms.Label
		Me.cboExternal3Selection2 = New System.Windows.Forms.ComboBox
		Me.cboExternal3Selection0 = New System.Windows.Forms.ComboBox
		Me.lblExternal3Selection2 = New System.Windows.Forms.Label
		Me.cboExternal3Selection3 = New System.Windows.Forms.ComboBox
		Me.lblExternal3Selection3 = New System.Windows.Forms.Label
		Me.cboExternal3Selection4 = New System.Windows.Forms.ComboBox
		Me.lblExternal3Selection4 = New System.Windows.Forms.Label
		Me.cboExternal3Selection5 = New System.Windows.Forms.ComboBox
		Me.chkExternal3Boolean5 = New System.Windows.Forms.CheckBox
		Me.lblExternal3Selection5 = New System.Windows.Forms.Label
		Me.chkExternal3Boolean4 = New System.Windows.Forms.CheckBox
		Me.lblExternal3Text0 = New System.Windows.Forms.Label
		Me.chkExternal3Boolean3 = New System.Windows.Forms.CheckBox
		Me.txtExternal3Text0 = New System.Windows.Forms.TextBox
		Me.chkExternal3Boolean2 = New System.Windows.Forms.CheckBox
		Me.lblExternal3Text1 = New System.Windows.Forms.Label
		Me.chkExternal3Boolean1 = New System.Windows.Forms.CheckBox
		Me.txtExternal3Text1 = New System.Windows.Forms.TextBox
		Me.txtExternal3Text5 = New System.Windows.Forms.TextBox
		Me.lblExternal3Text2 = New System.Windows.Forms.Label
		Me.chkExternal3Boolean0 = New System.Windows.Forms.CheckBox
		Me.txtExternal3Text2 = New System.Windows.Forms.TextBox
		Me.lblExternal3Text5 = New System.Windows.Forms.Label
		Me.lblExternal3Text3 = New System.Windows.Forms.Label
		Me.txtExternal3Text4 = New System.Windows.Forms.TextBox
		Me.txtExternal3Text3 = New System.Windows.Forms.TextBox
		Me.lblExternal3Text4 = New System.Windows.Forms.Label
		Me.btnExternal3HoldImage = New System.Windows.Forms.Button
		Me.btnExternal3HoldWave = New System.Windows.Forms.Button
		Me.btnExternal3HoldReading = New System.Windows.Forms.Button
		Me.chkExternal3ImageRT = New System.Windows.Forms.CheckBox
		Me.chkExternal3WaveRT = New System.Windows.Forms.CheckBox
		Me.chkExternal3ReadingRT = New System.Windows.Forms.CheckBox
		Me.btnExternal3GetImage = New System.Windows.Forms.Button
		Me.btnExternal3GetWave = New System.Windows.Forms.Button
		Me.btnExternal3GetReading = New System.Windows.Forms.Button
		Me.txtExternal3 = New System.Windows.Forms.TextBox
		Me.tabExternal4 = New System.Windows.Forms.TabPage
		Me.lblExternal4HoldReading = New System.Windows.Forms.Label
		Me.lblExternal4Reading = New System.Windows.Forms.Label
		Me.txtExternal4Hold = New System.Windows.Forms.TextBox
		Me.panelExternal4 = New System.Windows.Forms.Panel
		Me.pbExternal4 = New System.Windows.Forms.PictureBox
		Me.gbExternal4 = New System.Windows.Forms.GroupBox
		Me.TabControl4 = New System.Windows.Forms.TabControl
		Me.tpE4Sequence = New System.Windows.Forms.TabPage
		Me.lblExternal4SequenceSelection0 = New System.Windows.Forms.Label
		Me.cboExternal4SequenceSelection1 = New System.Windows.Forms.ComboBox
		Me.lblExternal4SequenceSelection1 = New System.Windows.Forms.Label
		Me.cboExternal4SequenceSelection2 = New System.Windows.Forms.ComboBox
		Me.cboExternal4SequenceSelection0 = New System.Windows.Forms.ComboBox
		Me.lblExternal4SequenceSelection2 = New System.Windows.Forms.Label
		Me.cboExternal4SequenceSelection3 = New System.Windows.Forms.ComboBox
		Me.lblExternal4SequenceSelection3 = New System.Windows.Forms.Label
		Me.cboExternal4SequenceSelection4 = New System.Windows.Forms.ComboBox
		Me.lblExternal4SequenceSelection4 = New System.Windows.Forms.Label
		Me.cboExternal4SequenceSelection5 = New System.Windows.Forms.ComboBox
		Me.lblExternal4SequenceSelection5 = New System.Windows.Forms.Label
		Me.lblExternal4SequenceText0 = New System.Windows.Forms.Label
		Me.txtExternal4SequenceText0 = New System.Windows.Forms.TextBox
		Me.lblExternal4SequenceText1 = New System.Windows.Forms.Label
		Me.txtExternal4SequenceText1 = New System.Windows.Forms.TextBox
		Me.lblExternal4SequenceText2 = New System.Windows.Forms.Label
		Me.txtExternal4SequenceText2 = New System.Windows.Forms.TextBox
		Me.lblExternal4SequenceText3 = New System.Windows.Forms.Label
		Me.txtExternal4SequenceText3 = New System.Windows.Forms.TextBox
		Me.lblExternal4SequenceText4 = New System.Windows.Forms.Label
		Me.txtExternal4SequenceText4 = New System.Windows.Forms.TextBox
		Me.lblExternal4SequenceText5 = New System.Windows.Forms.Label
		Me.chkExternal4SequenceBoolean0 = New System.Windows.Forms.CheckBox
		Me.txtExternal4SequenceText5 = New System.Windows.Forms.TextBox
		Me.chkExternal4SequenceBoolean1 = New System.Windows.Forms.CheckBox
		Me.chkExternal4SequenceBoolean2 = New System.Windows.Forms.CheckBox
		Me.chkExternal4SequenceBoolean3 = New System.Windows.Forms.CheckBox
		Me.chkExternal4SequenceBoolean4 = New System.Windows.Forms.CheckBox
		Me.chkExternal4SequenceBoolean5 = New System.Windows.Forms.CheckBox
		Me.btnExternal4FromSequence = New System.Windows.Forms.Button
		Me.btnExternal4SetSequence = New System.Windows.Forms.Button
		Me.tpE4Component = New System.Windows.Forms.TabPage
		Me.lblExternal4CompSelection0 = New System.Windows.Forms.Label
		Me.cboExternal4CompSelection1 = New System.Windows.Forms.ComboBox
		Me.lblExternal4CompSelection1 = New System.Windows.Forms.Label
		Me.cboExternal4CompSelection2 = New System.Windows.Forms.ComboBox
		Me.cboExternal4CompSelection0 = New System.Windows.Forms.ComboBox
		Me.lblExternal4CompSelection2 = New System.Windows.Forms.Label
		Me.cboExternal4CompSelection3 = New System.Windows.Forms.ComboBox
		Me.lblExternal4CompSelection3 = New System.Windows.Forms.Label
		Me.cboExternal4CompSelection4 = New System.Windows.Forms.ComboBox
		Me.lblExternal4CompSelection4 = New System.Windows.Forms.Label
		Me.cboExternal4CompSelection5 = New System.Windows.Forms.ComboBox
		Me.lblExternal4CompSelection5 = New System.Windows.Forms.Label
		Me.lblExternal4CompText0 = New System.Windows.Forms.Label
		Me.txtExternal4CompText0 = New System.Windows.Forms.TextBox
		Me.lblExternal4CompText1 = New System.Windows.Forms.Label
		Me.txtExternal4CompText1 = New System.Windows.Forms.TextBox
		Me.lblExternal4CompText2 = New System.Windows.Forms.Label
		Me.txtExternal4CompText2 = New System.Windows.Forms.TextBox
		Me.lblExternal4CompText3 = New System.Windows.Forms.Label
		Me.txtExternal4CompText3 = New System.Windows.Forms.TextBox
		Me.lblExternal4CompText4 = New System.Windows.Forms.Label
		Me.txtExternal4CompText4 = New System.Windows.Forms.TextBox
		Me.lblExternal4CompText5 = New System.Windows.Forms.Label
		Me.chkExternal4CompBoolean0 = New System.Windows.Forms.CheckBox
		Me.txtExternal4CompText5 = New System.Windows.Forms.TextBox
		Me.chkExternal4CompBoolean1 = New System.Windows.Forms.CheckBox
		Me.chkExternal4CompBoolean2 = New System.Windows.Forms.CheckBox
		Me.chkExternal4CompBoolean3 = New System.Windows.Forms.CheckBox
		Me.chkExternal4CompBoolean4 = New System.Windows.Forms.CheckBox
		Me.chkExternal4CompBoolean5 = New System.Windows.Forms.CheckBox
		Me.btnExternal4FromComp = New System.Windows.Forms.Button
		Me.btnExternal4SetComp = New System.Windows.Forms.Button
		Me.tpE4Pin = New System.Windows.Forms.TabPage
		Me.lblExternal4PinSelection0 = New System.Windows.Forms.Label
		Me.btnExternal4SetPin = New System.Windows.Forms.Button
		Me.cboExternal4PinSelection1 = New System.Windows.Forms.ComboBox
		Me.btnExternal4FromPin = New System.Windows.Forms.Button
		Me.lblExternal4PinSelection1 = New System.Windows.Forms.Label
		Me.chkExternal4PinBoolean5 = New System.Windows.Forms.CheckBox
		Me.cboExternal4PinSelection2 = New System.Windows.Forms.ComboBox
		Me.chkExternal4PinBoolean4 = New System.Windows.Forms.CheckBox
		Me.cboExternal4PinSelection0 = New System.Windows.Forms.ComboBox
		Me.chkExternal4PinBoolean3 = New System.Windows.Forms.CheckBox
		Me.lblExternal4PinSelection2 = New System.Windows.Forms.Label
		Me.chkExternal4PinBoolean2 = New System.Windows.Forms.CheckBox
		Me.cboExternal4PinSelection3 = New System.Windows.Forms.ComboBox
		Me.chkExternal4PinBoolean1 = New System.Windows.Forms.CheckBox
		Me.lblExternal4PinSelection3 = New System.Windows.Forms.Label
		Me.txtExternal4PinText5 = New System.Windows.Forms.TextBox
		Me.cboExternal4PinSelection4 = New System.Windows.Forms.ComboBox
		Me.chkExternal4PinBoolean0 = New System.Windows.Forms.CheckBox
		Me.lblExternal4PinSelection4 = New System.Windows.Forms.Label
		Me.lblExternal4PinText5 = New System.Windows.Forms.Label
		Me.cboExternal4PinSelection5 = New System.Windows.Forms.ComboBox
		Me.txtExternal4PinText4 = New System.Windows.Forms.TextBox
		Me.lblExternal4PinSelection5 = New System.Windows.Forms.Label
		Me.lblExternal4PinText4 = New System.Windows.Forms.Label
		Me.lblExternal4PinText0 = New System.Windows.Forms.Label
		Me.txtExternal4PinText3 = New System.Windows.Forms.TextBox
		Me.txtExternal4PinText0 = New System.Windows.Forms.TextBox
		Me.lblExternal4PinText3 = New System.Windows.Forms.Label
		Me.lblExternal4PinText1 = New System.Windows.Forms.Label
		Me.txtExternal4PinText2 = New System.Windows.Forms.TextBox
		Me.txtExternal4PinText1 = New System.Windows.Forms.TextBox
		Me.lblExternal4PinText2 = New System.Windows.Forms.Label
		Me.tpE4Range = New System.Windows.Forms.TabPage
		Me.btnExternal4SetRange = New System.Windows.Forms.Button
		Me.lblExternal4Selection0 = New System.Windows.Forms.Label
		Me.btnExternal4FromRange = New System.Windows.Forms.Button
		Me.cboExternal4Selection1 = New System.Windows.Forms.ComboBox
		Me.lblExternal4Selection1 = New System.Windows.Forms.Label
		Me.cboExternal4Selection2 = New System.Windows.Forms.ComboBox
		Me.cboExternal4Selection0 = New System.Windows.Forms.ComboBox
		Me.lblExternal4Selection2 = New System.Windows.Forms.Label
		Me.cboExternal4Selection3 = New System.Windows.Forms.ComboBox
		Me.lblExternal4Selection3 = New System.Windows.Forms.Label
		Me.cboExternal4Selection4 = New System.Windows.Forms.ComboBox
		Me.lblExternal4Selection4 = New System.Windows.Forms.Label
		Me.cboExternal4Selection5 = New System.Windows.Forms.ComboBox
		Me.chkExternal4Boolean5 = New System.Windows.Forms.CheckBox
		Me.lblExternal4Selection5 = New System.Windows.Forms.Label
		Me.chkExternal4Boolean4 = New System.Windows.Forms.CheckBox
		Me.lblExternal4Text0 = New System.Windows.Forms.Label
		Me.chkExternal4Boolean3 = New System.Windows.Forms.CheckBox
		Me.txtExternal4Text0 = New System.Windows.Forms.TextBox
		Me.chkExternal4Boolean2 = New System.Windows.Forms.CheckBox
		Me.lblExternal4Text1 = New System.Windows.Forms.Label
		Me.chkExternal4Boolean1 = New System.Windows.Forms.CheckBox
		Me.txtExternal4Text1 = New System.Windows.Forms.TextBox
		Me.txtExternal4Text5 = New System.Windows.Forms.TextBox
		Me.lblExternal4Text2 = New System.Windows.Forms.Label
		Me.chkExternal4Boolean0 = New System.Windows.Forms.CheckBox
		Me.txtExternal4Text2 = New System.Windows.Forms.TextBox
		Me.lblExternal4Text5 = New System.Windows.Forms.Label
		Me.lblExternal4Text3 = New System.Windows.Forms.Label
		Me.txtExternal4Text4 = New System.Windows.Forms.TextBox
		Me.txtExternal4Text3 = New System.Windows.Forms.TextBox
		Me.lblExternal4Text4 = New System.Windows.Forms.Label
		Me.btnExternal4HoldImage = New System.Windows.Forms.Button
		Me.btnExternal4HoldWave = New System.Windows.Forms.Button
		Me.btnExternal4HoldReading = New System.Windows.Forms.Button
		Me.chkExternal4ImageRT = New System.Windows.Forms.CheckBox
		Me.chkExternal4WaveRT = New System.Windows.Forms.CheckBox
		Me.chkExternal4ReadingRT = New System.Windows.Forms.CheckBox
		Me.btnExternal4GetImage = New System.Windows.Forms.Button
		Me.btnExternal4GetWave = New System.Windows.Forms.Button
		Me.btnExternal4GetReading = New System.Windows.Forms.Button
		Me.txtExternal4 = New System.Windows.Forms.TextBox
		Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
		Me.SigContextMenu = New System.Windows.Forms.ContextMenu
		Me.timerRealTime = New System.Windows.Forms.Timer(Me.components)
		Me.timerScan = New System.Windows.Forms.Timer(Me.components)
		Me.timerScanning = New System.Windows.Forms.Timer(Me.components)
		Me.timerSignatureRealtime = New System.Windows.Forms.Timer(Me.components)
		Me.timerFootSwitch = New System.Windows.Forms.Timer(Me.components)
		Me.timerPreview = New System.Windows.Forms.Timer(Me.components)
		Me.timerScanningElapsed = New System.Timers.Timer
		Me.TimerExternalReadingRT = New System.Windows.Forms.Timer(Me.components)
		Me.TimerExternalWaveformRT = New System.Windows.Forms.Timer(Me.components)
		Me.TimerExternalImageRT = New System.Windows.Forms.Timer(Me.components)
		Me.timerExternalSignatureRealtime = New System.Windows.Forms.Timer(Me.components)
		Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog
		Me.TextBox43 = New System.Windows.Forms.TextBox
		Me.Label104 = New System.Windows.Forms.Label
		Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
		Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
		Me.TabControl.SuspendLayout()
		Me.tabSignature.SuspendLayout()
		Me.PanelScan.SuspendLayout()
		Me.gbSigScale.SuspendLayout()
		Me.tabScanner.SuspendLayout()
		Me.PanelSigScanner.SuspendLayout()
		CType(Me.picScannerSignature, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel5.SuspendLayout()
		Me.GroupBox10.SuspendLayout()
		Me.GroupBox13.SuspendLayout()
		Me.GroupBox3.SuspendLayout()
		Me.tabTracker.SuspendLayout()
		Me.PanelSigTracker.SuspendLayout()
		CType(Me.picTrackerSignature, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel3.SuspendLayout()
		Me.GroupBox9.SuspendLayout()
		Me.GroupBox8.SuspendLayout()
		Me.tabTroublesheet.SuspendLayout()
		Me.PanelTS.SuspendLayout()
		Me.tcTroublesheet.SuspendLayout()
		Me.tabFailed.SuspendLayout()
		Me.tabRemoved.SuspendLayout()
		Me.tabPassed.SuspendLayout()
		Me.tabNoRef.SuspendLayout()
		Me.gbTSScale.SuspendLayout()
		Me.tabScanning.SuspendLayout()
		Me.Panel1.SuspendLayout()
		Me.GroupBox6.SuspendLayout()
		Me.GroupBox4.SuspendLayout()
		Me.panelSigScanning.SuspendLayout()
		CType(Me.picScanningSignature, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabPreview.SuspendLayout()
		Me.panelPreviewControls.SuspendLayout()
		Me.panelSigPreview.SuspendLayout()
		CType(Me.picPreviewSignature, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TabExternal1.SuspendLayout()
		Me.panelExternal1.SuspendLayout()
		CType(Me.pbExternal1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.gbExternal1.SuspendLayout()
		Me.TabControl1.SuspendLayout()
		Me.tpE1Sequence.SuspendLayout()
		Me.tpE1Component.SuspendLayout()
		Me.tpE1Pin.SuspendLayout()
		Me.tpE1Range.SuspendLayout()
		Me.TabExternal2.SuspendLayout()
		Me.panelExternal2.SuspendLayout()
		CType(Me.pbExternal2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.gbExternal2.SuspendLayout()
		Me.TabControl2.SuspendLayout()
		Me.tpSequence.SuspendLayout()
		Me.tpComponent.SuspendLayout()
		Me.tpPin.SuspendLayout()
		Me.tpRange.SuspendLayout()
		Me.TabExternal3.SuspendLayout()
		Me.panelExternal3.SuspendLayout()
		CType(Me.pbExternal3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.gbExternal3.SuspendLayout()
		Me.TabControl3.SuspendLayout()
		Me.tpE3Sequence.SuspendLayout()
		Me.tpE3Component.SuspendLayout()
		Me.tpE3Pin.SuspendLayout()
		Me.tpE3Range.SuspendLayout()
		Me.tabExternal4.SuspendLayout()
		Me.panelExternal4.SuspendLayout()
		CType(Me.pbExternal4, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.gbExternal4.SuspendLayout()
		Me.TabControl4.SuspendLayout()
		Me.tpE4Sequence.SuspendLayout()
		Me.tpE4Component.SuspendLayout()
		Me.tpE4Pin.SuspendLayout()
		Me.tpE4Range.SuspendLayout()
		CType(Me.timerScanningElapsed, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cboSwitchTracker
		'
		Me.cboSwitchTracker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboSwitchTracker.Items.AddRange(New Object() {"Volt", "Res", "Freq", "Hold"})
		Me.cboSwitchTracker.Location = New System.Drawing.Point(44, 182)
		Me.cboSwitchTracker.Name = "cboSwitchTracker"
		Me.cboSwitchTracker.Size = New System.Drawing.Size(51, 21)
		Me.cboSwitchTracker.TabIndex = 9
		'
		'TabControl
		'
		Me.TabControl.Controls.Add(Me.tabSignature)
		Me.TabControl.Controls.Add(Me.tabScanner)
		Me.TabControl.Controls.Add(Me.tabTracker)
		Me.TabControl.Controls.Add(Me.tabTroublesheet)
		Me.TabControl.Controls.Add(Me.tabScanning)
		Me.TabControl.Controls.Add(Me.tabPreview)
		Me.TabControl.Controls.Add(Me.TabExternal1)
		Me.TabControl.Controls.Add(Me.TabExternal2)
		Me.TabControl.Controls.Add(Me.TabExternal3)
		Me.TabControl.Controls.Add(Me.tabExternal4)
		Me.TabControl.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TabControl.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
		Me.TabControl.Location = New System.Drawing.Point(0, 0)
		Me.TabControl.Name = "TabControl"
		Me.TabControl.SelectedIndex = 0
		Me.TabControl.Size = New System.Drawing.Size(888, 581)
		Me.TabControl.TabIndex = 0
		'
		'tabSignature
		'
		Me.tabSignature.Controls.Add(Me.rtbCopyTemp)
		Me.tabSignature.Controls.Add(Me.panelSig)
		Me.tabSignature.Controls.Add(Me.HBar)
		Me.tabSignature.Controls.Add(Me.VBar)
		Me.tabSignature.Controls.Add(Me.PanelScan)
		Me.tabSignature.Location = New System.Drawing.Point(4, 22)
		Me.tabSignature.Name = "tabSignature"
		Me.tabSignature.Size = New System.Drawing.Size(880, 555)
		Me.tabSignature.TabIndex = 9
		Me.tabSignature.Text = "Signatures"
		Me.tabSignature.ToolTipText = "Displays the signatures of the currently selected component/net on the Tree pane " & _
			"Components/Nets tab"
		Me.tabSignature.UseVisualStyleBackColor = True
		'
		'rtbCopyTemp
		'
		Me.rtbCopyTemp.Location = New System.Drawing.Point(184, 176)
		Me.rtbCopyTemp.Name = "rtbCopyTemp"
		Me.rtbCopyTemp.Size = New System.Drawing.Size(32, 24)
		Me.rtbCopyTemp.TabIndex = 30
		Me.rtbCopyTemp.Text = ""
		Me.rtbCopyTemp.Visible = False
		'
		'panelSig
		'
		Me.panelSig.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.panelSig.Location = New System.Drawing.Point(178, 4)
		Me.panelSig.Name = "panelSig"
		Me.panelSig.Size = New System.Drawing.Size(176, 123)
		Me.panelSig.TabIndex = 29
		'
		'HBar
		'
		Me.HBar.LargeChange = 1
		Me.HBar.Location = New System.Drawing.Point(179, 132)
		Me.HBar.Maximum = 0
		Me.HBar.Name = "HBar"
		Me.HBar.Size = New System.Drawing.Size(176, 16)
		Me.HBar.TabIndex = 28
		'
		'VBar
		'
		Me.VBar.LargeChange = 1
		Me.VBar.Location = New System.Drawing.Point(357, 4)
		Me.VBar.Maximum = 0
		Me.VBar.Name = "VBar"
		Me.VBar.Size = New System.Drawing.Size(16, 123)
		Me.VBar.TabIndex = 27
		'
		'PanelScan
		'
		Me.PanelScan.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PanelScan.Controls.Add(Me.btnSignatureTroublesheet)
		Me.PanelScan.Controls.Add(Me.btnPrint)
		Me.PanelScan.Controls.Add(Me.btnCopy)
		Me.PanelScan.Controls.Add(Me.gbSigScale)
		Me.PanelScan.Controls.Add(Me.lblScanList)
		Me.PanelScan.Controls.Add(Me.lstScans)
		Me.PanelScan.Location = New System.Drawing.Point(4, 4)
		Me.PanelScan.Name = "PanelScan"
		Me.PanelScan.Size = New System.Drawing.Size(168, 290)
		Me.PanelScan.TabIndex = 26
		'
		'btnSignatureTroublesheet
		'
		Me.btnSignatureTroublesheet.Location = New System.Drawing.Point(32, 214)
		Me.btnSignatureTroublesheet.Name = "btnSignatureTroublesheet"
		Me.btnSignatureTroublesheet.Size = New System.Drawing.Size(91, 23)
		Me.btnSignatureTroublesheet.TabIndex = 27
		Me.btnSignatureTroublesheet.Text = "Troublesheet"
		Me.btnSignatureTroublesheet.UseVisualStyleBackColor = True
		'
		'btnPrint
		'
		Me.btnPrint.Location = New System.Drawing.Point(97, 185)
		Me.btnPrint.Name = "btnPrint"
		Me.btnPrint.Size = New System.Drawing.Size(64, 23)
		Me.btnPrint.TabIndex = 22
		Me.btnPrint.Text = "&Print"
		'
		'btnCopy
		'
		Me.btnCopy.Location = New System.Drawing.Point(4, 185)
		Me.btnCopy.Name = "btnCopy"
		Me.btnCopy.Size = New System.Drawing.Size(64, 23)
		Me.btnCopy.TabIndex = 23
		Me.btnCopy.Text = "&Copy"
		'
		'gbSigScale
		'
		Me.gbSigScale.Controls.Add(Me.radio5)
		Me.gbSigScale.Controls.Add(Me.radio4)
		Me.gbSigScale.Controls.Add(Me.radio3)
		Me.gbSigScale.Controls.Add(Me.radio2)
		Me.gbSigScale.Controls.Add(Me.radio1)
		Me.gbSigScale.Location = New System.Drawing.Point(4, 128)
		Me.gbSigScale.Name = "gbSigScale"
		Me.gbSigScale.Size = New System.Drawing.Size(157, 51)
		Me.gbSigScale.TabIndex = 24
		Me.gbSigScale.TabStop = False
		Me.gbSigScale.Text = "Scale"
		'
		'radio5
		'
		Me.radio5.Enabled = False
		Me.radio5.Location = New System.Drawing.Point(123, 18)
		Me.radio5.Name = "radio5"
		Me.radio5.Size = New System.Drawing.Size(25, 27)
		Me.radio5.TabIndex = 4
		Me.radio5.Text = "5"
		'
		'radio4
		'
		Me.radio4.Enabled = False
		Me.radio4.Location = New System.Drawing.Point(94, 18)
		Me.radio4.Name = "radio4"
		Me.InitializeComponentPart2()
		Me.InitializeComponentPart3()
		Me.InitializeComponentPart4()
		Me.InitializeComponentPart5()
		Me.InitializeComponentPart6()
		Me.InitializeComponentPart7()
		Me.InitializeComponentPart8()
	End Sub

End Class
