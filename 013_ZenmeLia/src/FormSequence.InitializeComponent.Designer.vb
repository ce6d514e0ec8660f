Partial Class FormSequence
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSequence))
        Me.Label23 = New System.Windows.Forms.Label()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtBottomPxlX = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.cboSide = New System.Windows.Forms.ComboBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.txtInstructionsId = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtUpTZ = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtOrderNumber = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.cboLevel = New System.Windows.Forms.ComboBox()
        Me.cboPriority = New System.Windows.Forms.ComboBox()
        Me.cboSlot = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.lblSlot = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtSeqId = New System.Windows.Forms.TextBox()
        Me.txtDownBZ = New System.Windows.Forms.TextBox()
        Me.txtUpBZ = New System.Windows.Forms.TextBox()
        Me.chkStorePassed = New System.Windows.Forms.CheckBox()
        Me.chkShowIns = New System.Windows.Forms.CheckBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtDownTZ = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.chkStoreAscii = New System.Windows.Forms.CheckBox()
        Me.chkStopOnFailed = New System.Windows.Forms.CheckBox()
        Me.chkZHome = New System.Windows.Forms.CheckBox()
        Me.LabelDownTopZ = New System.Windows.Forms.Label()
        Me.btnButtons = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtBottomName = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabInstructions = New System.Windows.Forms.TabPage()
        Me.recInstructions = New DevExpress.XtraRichEdit.RichEditControl()
        Me.rtbInstructions = New System.Windows.Forms.RichTextBox()
        Me.tabTop = New System.Windows.Forms.TabPage()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.picTopZ2 = New System.Windows.Forms.PictureBox()
        Me.picTopZ1 = New System.Windows.Forms.PictureBox()
        Me.txtAlignTopZ1Y = New System.Windows.Forms.TextBox()
        Me.txtAlignTopZ2X = New System.Windows.Forms.TextBox()
        Me.txtAlignTopZ2Y = New System.Windows.Forms.TextBox()
        Me.txtAlignTopZ1X = New System.Windows.Forms.TextBox()
        Me.lblAlignZ1Y = New System.Windows.Forms.Label()
        Me.lblAlignZ2X = New System.Windows.Forms.Label()
        Me.lblAlignZ2Y = New System.Windows.Forms.Label()
        Me.lblAlignZ1X = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.picTop2 = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.picTop1 = New System.Windows.Forms.PictureBox()
        Me.txtAT1Y = New System.Windows.Forms.TextBox()
        Me.txtAT2X = New System.Windows.Forms.TextBox()
        Me.txtAT2Y = New System.Windows.Forms.TextBox()
        Me.txtAT1X = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.tabBottom = New System.Windows.Forms.TabPage()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.picBottomZ2 = New System.Windows.Forms.PictureBox()
        Me.picBottomZ1 = New System.Windows.Forms.PictureBox()
        Me.txtAlignBottomZ1Y = New System.Windows.Forms.TextBox()
        Me.txtAlignBottomZ2X = New System.Windows.Forms.TextBox()
        Me.txtAlignBottomZ2Y = New System.Windows.Forms.TextBox()
        Me.txtAlignBottomZ1X = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.picBottom2 = New System.Windows.Forms.PictureBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.picBottom1 = New System.Windows.Forms.PictureBox()
        Me.txtAB1Y = New System.Windows.Forms.TextBox()
        Me.txtAB2X = New System.Windows.Forms.TextBox()
        Me.txtAB2Y = New System.Windows.Forms.TextBox()
        Me.txtAB1X = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.tabTopImage = New System.Windows.Forms.TabPage()
        Me.txtTopOffsetX = New System.Windows.Forms.TextBox()
        Me.txtTopOffsetY = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.btnTopImageDelete = New System.Windows.Forms.Button()
        Me.txtTopFrontY = New System.Windows.Forms.TextBox()
        Me.txtTopLeftX = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.btnTopImageLoad = New System.Windows.Forms.Button()
        Me.txtTopBackY = New System.Windows.Forms.TextBox()
        Me.txtTopPixelX = New System.Windows.Forms.TextBox()
        Me.txtTopPixelY = New System.Windows.Forms.TextBox()
        Me.txtTopRightX = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.picTopBoardImage = New System.Windows.Forms.PictureBox()
        Me.tabBottomImage = New System.Windows.Forms.TabPage()
        Me.txtBottomOffsetX = New System.Windows.Forms.TextBox()
        Me.txtBottomOffsetY = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.btnBottomImageDelete = New System.Windows.Forms.Button()
        Me.txtBottomFrontY = New System.Windows.Forms.TextBox()
        Me.txtBottomLeftX = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.btnBottomImageLoad = New System.Windows.Forms.Button()
        Me.txtBottomBackY = New System.Windows.Forms.TextBox()
        Me.txtBottomPixelX = New System.Windows.Forms.TextBox()
        Me.txtBottomPixelY = New System.Windows.Forms.TextBox()
        Me.txtBottomRightX = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.picBottomBoardImage = New System.Windows.Forms.PictureBox()
        Me.tabTester = New System.Windows.Forms.TabPage()
        Me.chkTHP = New System.Windows.Forms.CheckBox()
        Me.chkExternal4 = New System.Windows.Forms.CheckBox()
        Me.chkExternal3 = New System.Windows.Forms.CheckBox()
        Me.chkExternal2 = New System.Windows.Forms.CheckBox()
        Me.chkExternal1 = New System.Windows.Forms.CheckBox()
        Me.chkTracker = New System.Windows.Forms.CheckBox()
        Me.tabStimulus = New System.Windows.Forms.TabPage()
        Me.recStimulusInstructions2 = New DevExpress.XtraRichEdit.RichEditControl()
        Me.recStimulusInstructions3 = New DevExpress.XtraRichEdit.RichEditControl()
        Me.recStimulusInstructions4 = New DevExpress.XtraRichEdit.RichEditControl()
        Me.recStimulusInstructions5 = New DevExpress.XtraRichEdit.RichEditControl()
        Me.recStimulusInstructions6 = New DevExpress.XtraRichEdit.RichEditControl()
        Me.recStimulusInstructions7 = New DevExpress.XtraRichEdit.RichEditControl()
        Me.recStimulusInstructions8 = New DevExpress.XtraRichEdit.RichEditControl()
        Me.recStimulusInstructions1 = New DevExpress.XtraRichEdit.RichEditControl()
        Me.txtExtId2 = New System.Windows.Forms.TextBox()
        Me.txtExtId3 = New System.Windows.Forms.TextBox()
        Me.txtExtId4 = New System.Windows.Forms.TextBox()
        Me.txtExtId5 = New System.Windows.Forms.TextBox()
        Me.txtExtId6 = New System.Windows.Forms.TextBox()
        Me.txtExtId7 = New System.Windows.Forms.TextBox()
        Me.txtExtId8 = New System.Windows.Forms.TextBox()
        Me.txtExtId1 = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.chkStimulusStore2 = New System.Windows.Forms.CheckBox()
        Me.chkStimulusStore3 = New System.Windows.Forms.CheckBox()
        Me.chkStimulusStore4 = New System.Windows.Forms.CheckBox()
        Me.chkStimulusStore5 = New System.Windows.Forms.CheckBox()
        Me.chkStimulusStore6 = New System.Windows.Forms.CheckBox()
        Me.chkStimulusStore7 = New System.Windows.Forms.CheckBox()
        Me.chkStimulusStore8 = New System.Windows.Forms.CheckBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.chkStimulusStore1 = New System.Windows.Forms.CheckBox()
        Me.rtbStimulusInstructions2 = New System.Windows.Forms.RichTextBox()
        Me.rtbStimulusInstructions3 = New System.Windows.Forms.RichTextBox()
        Me.rtbStimulusInstructions4 = New System.Windows.Forms.RichTextBox()
        Me.rtbStimulusInstructions5 = New System.Windows.Forms.RichTextBox()
        Me.rtbStimulusInstructions6 = New System.Windows.Forms.RichTextBox()
        Me.rtbStimulusInstructions7 = New System.Windows.Forms.RichTextBox()
        Me.rtbStimulusInstructions8 = New System.Windows.Forms.RichTextBox()
        Me.rtbStimulusInstructions1 = New System.Windows.Forms.RichTextBox()
        Me.btnSetup3 = New System.Windows.Forms.Button()
        Me.btnSetup4 = New System.Windows.Forms.Button()
        Me.btnSetup5 = New System.Windows.Forms.Button()
        Me.btnSetup6 = New System.Windows.Forms.Button()
        Me.btnSetup7 = New System.Windows.Forms.Button()
        Me.btnSetup8 = New System.Windows.Forms.Button()
        Me.btnSetup2 = New System.Windows.Forms.Button()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.btnStimulusInstructions2 = New System.Windows.Forms.Button()
        Me.btnStimulusInstructions3 = New System.Windows.Forms.Button()
        Me.btnStimulusInstructions4 = New System.Windows.Forms.Button()
        Me.btnStimulusInstructions5 = New System.Windows.Forms.Button()
        Me.btnStimulusInstructions6 = New System.Windows.Forms.Button()
        Me.btnStimulusInstructions7 = New System.Windows.Forms.Button()
        Me.btnStimulusInstructions8 = New System.Windows.Forms.Button()
        Me.btnStimulusInstructions1 = New System.Windows.Forms.Button()
        Me.btnSetup1 = New System.Windows.Forms.Button()
        Me.btnStimulusBrowse8 = New System.Windows.Forms.Button()
        Me.txtStimulusPath8 = New System.Windows.Forms.TextBox()
        Me.txtStimulusName8 = New System.Windows.Forms.TextBox()
        Me.btnStimulusBrowse7 = New System.Windows.Forms.Button()
        Me.txtStimulusPath7 = New System.Windows.Forms.TextBox()
        Me.txtStimulusName7 = New System.Windows.Forms.TextBox()
        Me.btnStimulusBrowse6 = New System.Windows.Forms.Button()
        Me.txtStimulusPath6 = New System.Windows.Forms.TextBox()
        Me.txtStimulusName6 = New System.Windows.Forms.TextBox()
        Me.btnStimulusBrowse5 = New System.Windows.Forms.Button()
        Me.txtStimulusPath5 = New System.Windows.Forms.TextBox()
        Me.txtStimulusName5 = New System.Windows.Forms.TextBox()
        Me.btnStimulusBrowse4 = New System.Windows.Forms.Button()
        Me.txtStimulusPath4 = New System.Windows.Forms.TextBox()
        Me.txtStimulusName4 = New System.Windows.Forms.TextBox()
        Me.btnStimulusBrowse3 = New System.Windows.Forms.Button()
        Me.txtStimulusPath3 = New System.Windows.Forms.TextBox()
        Me.txtStimulusName3 = New System.Windows.Forms.TextBox()
        Me.btnStimulusBrowse2 = New System.Windows.Forms.Button()
        Me.txtStimulusPath2 = New System.Windows.Forms.TextBox()
        Me.txtStimulusName2 = New System.Windows.Forms.TextBox()
        Me.btnStimulusBrowse1 = New System.Windows.Forms.Button()
        Me.txtStimulusPath1 = New System.Windows.Forms.TextBox()
        Me.txtStimulusName1 = New System.Windows.Forms.TextBox()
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
        Me.tpFiles = New System.Windows.Forms.TabPage()
        Me.tpScanLists = New System.Windows.Forms.TabPage()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnDelSignature = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.btnInstructionsFileLoad = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabInstructions.SuspendLayout()
        Me.tabTop.SuspendLayout()
        CType(Me.picTopZ2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTopZ1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTop2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTop1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBottom.SuspendLayout()
        CType(Me.picBottomZ2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBottomZ1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBottom2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBottom1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabTopImage.SuspendLayout()
        CType(Me.picTopBoardImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBottomImage.SuspendLayout()
        CType(Me.picBottomBoardImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabTester.SuspendLayout()
        Me.tabStimulus.SuspendLayout()
        Me.tabExternal1.SuspendLayout()
        Me.tabExternal2.SuspendLayout()
        Me.tabExternal3.SuspendLayout()
        Me.tabExternal4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(72, -100)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(100, 61)
        Me.Label23.TabIndex = 48
        Me.Label23.Text = "Bottom Name:"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(765, 134)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(104, 23)
        Me.btnHelp.TabIndex = 13
        Me.btnHelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.btnHelp, "Display context sensitive help for the Sequence dialog")
        '
        'btnOK
        '
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(765, 12)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(104, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "&OK"
        Me.ToolTip1.SetToolTip(Me.btnOK, "Closes the dialog and updates the database with the changes made in the dialog. " & _
        "The grid is positioned to view and selects the sequence created")
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(72, -44)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(144, 44)
        Me.Label21.TabIndex = 45
        Me.Label21.Text = "Bottom Image Pixel Size X:"
        '
        'txtBottomPxlX
        '
        Me.txtBottomPxlX.Location = New System.Drawing.Point(72, -28)
        Me.txtBottomPxlX.Name = "txtBottomPxlX"
        Me.txtBottomPxlX.Size = New System.Drawing.Size(112, 20)
        Me.txtBottomPxlX.TabIndex = 40
        Me.txtBottomPxlX.Text = "0"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboType)
        Me.GroupBox1.Controls.Add(Me.cboSide)
        Me.GroupBox1.Controls.Add(Me.Label55)
        Me.GroupBox1.Controls.Add(Me.Label54)
        Me.GroupBox1.Controls.Add(Me.Label53)
        Me.GroupBox1.Controls.Add(Me.txtInstructionsId)
        Me.GroupBox1.Controls.Add(Me.Label52)
        Me.GroupBox1.Controls.Add(Me.txtFile)
        Me.GroupBox1.Controls.Add(Me.btnBrowse)
        Me.GroupBox1.Controls.Add(Me.txtUpTZ)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.txtOrderNumber)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtName)
        Me.GroupBox1.Controls.Add(Me.cboLevel)
        Me.GroupBox1.Controls.Add(Me.cboPriority)
        Me.GroupBox1.Controls.Add(Me.cboSlot)
        Me.GroupBox1.Controls.Add(Me.Label32)
        Me.GroupBox1.Controls.Add(Me.lblSlot)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.txtSeqId)
        Me.GroupBox1.Controls.Add(Me.txtDownBZ)
        Me.GroupBox1.Controls.Add(Me.txtUpBZ)
        Me.GroupBox1.Controls.Add(Me.chkStorePassed)
        Me.GroupBox1.Controls.Add(Me.chkShowIns)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.txtDownTZ)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.chkStoreAscii)
        Me.GroupBox1.Controls.Add(Me.chkStopOnFailed)
        Me.GroupBox1.Controls.Add(Me.chkZHome)
        Me.GroupBox1.Controls.Add(Me.LabelDownTopZ)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(614, 188)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'cboType
        '
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.Location = New System.Drawing.Point(405, 12)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(115, 21)
        Me.cboType.TabIndex = 63
        Me.ToolTip1.SetToolTip(Me.cboType, "The top, middle, bottom or base slot of the prober where the board is placed")
        '
        'cboSide
        '
        Me.cboSide.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSide.Location = New System.Drawing.Point(250, 87)
        Me.cboSide.Name = "cboSide"
        Me.cboSide.Size = New System.Drawing.Size(112, 21)
        Me.cboSide.TabIndex = 62
        Me.ToolTip1.SetToolTip(Me.cboSide, "The top, middle, bottom or base slot of the prober where the board is placed")
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(216, 90)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(28, 13)
        Me.Label55.TabIndex = 61
        Me.Label55.Text = "Side"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(368, 16)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(31, 13)
        Me.Label54.TabIndex = 59
        Me.Label54.Text = "Type"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(8, 137)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(73, 13)
        Me.Label53.TabIndex = 58
        Me.Label53.Text = "Instructions Id"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtInstructionsId
        '
        Me.txtInstructionsId.Location = New System.Drawing.Point(104, 137)
        Me.txtInstructionsId.Name = "txtInstructionsId"
        Me.txtInstructionsId.ReadOnly = True
        Me.txtInstructionsId.Size = New System.Drawing.Size(104, 20)
        Me.txtInstructionsId.TabIndex = 57
        Me.ToolTip1.SetToolTip(Me.txtInstructionsId, "System created unique identification number for each sequence")
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(8, 164)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(76, 13)
        Me.Label52.TabIndex = 45
        Me.Label52.Text = "Auto Store File"
        '
        'txtFile
        '
        Me.txtFile.Location = New System.Drawing.Point(104, 161)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(386, 20)
        Me.txtFile.TabIndex = 43
        Me.ToolTip1.SetToolTip(Me.txtFile, "The filepath of the ASCII Troublesheet file.")
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(496, 159)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(112, 23)
        Me.btnBrowse.TabIndex = 44
        Me.btnBrowse.Text = "&Browse..."
        Me.ToolTip1.SetToolTip(Me.btnBrowse, "Select a file to be used as the Auto Store file")
        '
        'txtUpTZ
        '
        Me.txtUpTZ.Location = New System.Drawing.Point(295, 113)
        Me.txtUpTZ.Name = "txtUpTZ"
        Me.txtUpTZ.ReadOnly = True
        Me.txtUpTZ.Size = New System.Drawing.Size(67, 20)
        Me.txtUpTZ.TabIndex = 41
        Me.ToolTip1.SetToolTip(Me.txtUpTZ, "The Z Up Coordinate of the Top Side stored in Board Unit of Measure")
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(216, 113)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 13)
        Me.Label14.TabIndex = 42
        Me.Label14.Text = "Top Z Up:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtOrderNumber
        '
        Me.txtOrderNumber.Location = New System.Drawing.Point(104, 37)
        Me.txtOrderNumber.Name = "txtOrderNumber"
        Me.txtOrderNumber.Size = New System.Drawing.Size(104, 20)
        Me.txtOrderNumber.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.txtOrderNumber, "Used to create custom sort order for the Sequences")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 13)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "Order Number"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(104, 12)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(104, 20)
        Me.txtName.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txtName, "Identify the name of the sequence")
        '
        'cboLevel
        '
        Me.cboLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLevel.Location = New System.Drawing.Point(104, 87)
        Me.cboLevel.Name = "cboLevel"
        Me.cboLevel.Size = New System.Drawing.Size(104, 21)
        Me.cboLevel.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.cboLevel, "Sets the level of detail included in the ASCII Troublesheet file.")
        '
        'cboPriority
        '
        Me.cboPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPriority.Location = New System.Drawing.Point(104, 62)
        Me.cboPriority.Name = "cboPriority"
        Me.cboPriority.Size = New System.Drawing.Size(104, 21)
        Me.cboPriority.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.cboPriority, resources.GetString("cboPriority.ToolTip"))
        '
        'cboSlot
        '
        Me.cboSlot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSlot.Location = New System.Drawing.Point(248, 12)
        Me.cboSlot.Name = "cboSlot"
        Me.cboSlot.Size = New System.Drawing.Size(114, 21)
        Me.cboSlot.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.cboSlot, "The top, middle, bottom or base slot of the prober where the board is placed")
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(8, 62)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(86, 13)
        Me.Label32.TabIndex = 32
        Me.Label32.Text = "Compare Priority:"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSlot
        '
        Me.lblSlot.AutoSize = True
        Me.lblSlot.Location = New System.Drawing.Point(216, 12)
        Me.lblSlot.Name = "lblSlot"
        Me.lblSlot.Size = New System.Drawing.Size(25, 13)
        Me.lblSlot.TabIndex = 31
        Me.lblSlot.Text = "Slot"
        Me.lblSlot.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Sequence Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 87)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(89, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Auto Store Level:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(8, 112)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(68, 13)
        Me.Label17.TabIndex = 37
        Me.Label17.Text = "Sequence Id"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSeqId
        '
        Me.txtSeqId.Location = New System.Drawing.Point(104, 112)
        Me.txtSeqId.Name = "txtSeqId"
        Me.txtSeqId.ReadOnly = True
        Me.txtSeqId.Size = New System.Drawing.Size(104, 20)
        Me.txtSeqId.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.txtSeqId, "System created unique identification number for each sequence")
        '
        'txtDownBZ
        '
        Me.txtDownBZ.Location = New System.Drawing.Point(456, 137)
        Me.txtDownBZ.Name = "txtDownBZ"
        Me.txtDownBZ.ReadOnly = True
        Me.txtDownBZ.Size = New System.Drawing.Size(64, 20)
        Me.txtDownBZ.TabIndex = 55
        Me.ToolTip1.SetToolTip(Me.txtDownBZ, "The Z Down Coordinate of the Bottom Side stored in Board Unit of Measure")
        '
        'txtUpBZ
        '
        Me.txtUpBZ.Location = New System.Drawing.Point(295, 139)
        Me.txtUpBZ.Name = "txtUpBZ"
        Me.txtUpBZ.ReadOnly = True
        Me.txtUpBZ.Size = New System.Drawing.Size(67, 20)
        Me.txtUpBZ.TabIndex = 56
        Me.ToolTip1.SetToolTip(Me.txtUpBZ, "The Z Up Coordinate of the Bottom Side stored in Board Unit of Measure")
        '
        'chkStorePassed
        '
        Me.chkStorePassed.Location = New System.Drawing.Point(371, 86)
        Me.chkStorePassed.Name = "chkStorePassed"
        Me.chkStorePassed.Size = New System.Drawing.Size(144, 18)
        Me.chkStorePassed.TabIndex = 10
        Me.chkStorePassed.Text = "Auto Store Passed"
        Me.ToolTip1.SetToolTip(Me.chkStorePassed, "Checked to store passed scan information, unchecked not to store passed scan info" & _
        "rmation to the ASCII Troublesheet file")
        '
        'chkShowIns
        '
        Me.chkShowIns.Location = New System.Drawing.Point(219, 61)
        Me.chkShowIns.Name = "chkShowIns"
        Me.chkShowIns.Size = New System.Drawing.Size(114, 18)
        Me.chkShowIns.TabIndex = 5
        Me.chkShowIns.Text = "Show Instructions"
        Me.ToolTip1.SetToolTip(Me.chkShowIns, "Checked to display sequence instructions when the sequence is selected uncheck to" & _
        " not display instructions")
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(368, 138)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(84, 13)
        Me.Label27.TabIndex = 49
        Me.Label27.Text = "Bottom Z Down:"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDownTZ
        '
        Me.txtDownTZ.Location = New System.Drawing.Point(456, 109)
        Me.txtDownTZ.Name = "txtDownTZ"
        Me.txtDownTZ.ReadOnly = True
        Me.txtDownTZ.Size = New System.Drawing.Size(64, 20)
        Me.txtDownTZ.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.txtDownTZ, "The Z Down Coordinate of the Top Side stored in Board Unit of Measure")
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(216, 140)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(70, 13)
        Me.Label26.TabIndex = 50
        Me.Label26.Text = "Bottom Z Up:"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkStoreAscii
        '
        Me.chkStoreAscii.Location = New System.Drawing.Point(219, 37)
        Me.chkStoreAscii.Name = "chkStoreAscii"
        Me.chkStoreAscii.Size = New System.Drawing.Size(114, 18)
        Me.chkStoreAscii.TabIndex = 4
        Me.chkStoreAscii.Text = "Auto Store ASCII"
        Me.ToolTip1.SetToolTip(Me.chkStoreAscii, "Checked to add lines to the ASCII TroubleSheet file every time a component is sca" & _
        "nned, unchecked not to add")
        '
        'chkStopOnFailed
        '
        Me.chkStopOnFailed.Location = New System.Drawing.Point(372, 40)
        Me.chkStopOnFailed.Name = "chkStopOnFailed"
        Me.chkStopOnFailed.Size = New System.Drawing.Size(172, 18)
        Me.chkStopOnFailed.TabIndex = 8
        Me.chkStopOnFailed.Text = "Stop on Failed Comp/Net"
        Me.ToolTip1.SetToolTip(Me.chkStopOnFailed, "Checked to stop sequence scan on component or net failure, unchecked not to stop " & _
        "sequence scan")
        '
        'chkZHome
        '
        Me.chkZHome.Location = New System.Drawing.Point(371, 62)
        Me.chkZHome.Name = "chkZHome"
        Me.chkZHome.Size = New System.Drawing.Size(172, 18)
        Me.chkZHome.TabIndex = 9
        Me.chkZHome.Text = "Z Home Between Comp/Net"
        Me.ToolTip1.SetToolTip(Me.chkZHome, "Checked for the probe to go to Z home between components and nets, unchecked for " & _
        "the probe to go to the Z up position between components and nets")
        '
        'LabelDownTopZ
        '
        Me.LabelDownTopZ.AutoSize = True
        Me.LabelDownTopZ.Location = New System.Drawing.Point(368, 112)
        Me.LabelDownTopZ.Name = "LabelDownTopZ"
        Me.LabelDownTopZ.Size = New System.Drawing.Size(70, 13)
        Me.LabelDownTopZ.TabIndex = 33
        Me.LabelDownTopZ.Text = "Top Z Down:"
        Me.LabelDownTopZ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnButtons
        '
        Me.btnButtons.Location = New System.Drawing.Point(765, 105)
        Me.btnButtons.Name = "btnButtons"
        Me.btnButtons.Size = New System.Drawing.Size(104, 23)
        Me.btnButtons.TabIndex = 13
        Me.btnButtons.Text = "&Buttons..."
        Me.ToolTip1.SetToolTip(Me.btnButtons, "Display the Buttons dialog for the current sequence")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(765, 44)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.ToolTip1.SetToolTip(Me.btnCancel, "Closes the dialog and without updating the database with the changes made in the" & _
        " dialog")
        '
        'txtBottomName
        '
        Me.txtBottomName.Location = New System.Drawing.Point(72, -84)
        Me.txtBottomName.Name = "txtBottomName"
        Me.txtBottomName.Size = New System.Drawing.Size(112, 20)
        Me.txtBottomName.TabIndex = 39
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabInstructions)
        Me.TabControl1.Controls.Add(Me.tabTop)
        Me.TabControl1.Controls.Add(Me.tabBottom)
        Me.TabControl1.Controls.Add(Me.tabTopImage)
        Me.TabControl1.Controls.Add(Me.tabBottomImage)
        Me.TabControl1.Controls.Add(Me.tabTester)
        Me.TabControl1.Controls.Add(Me.tabStimulus)
        Me.TabControl1.Controls.Add(Me.tabExternal1)
        Me.TabControl1.Controls.Add(Me.tabExternal2)
        Me.TabControl1.Controls.Add(Me.tabExternal3)
        Me.TabControl1.Controls.Add(Me.tabExternal4)
        Me.TabControl1.Controls.Add(Me.tpFiles)
        Me.TabControl1.Controls.Add(Me.tpScanLists)
        Me.TabControl1.Location = New System.Drawing.Point(8, 194)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(648, 344)
        Me.TabControl1.TabIndex = 2
        '
        'tabInstructions
        '
        Me.tabInstructions.Controls.Add(Me.recInstructions)
        Me.tabInstructions.Controls.Add(Me.rtbInstructions)
        Me.tabInstructions.Location = New System.Drawing.Point(4, 40)
        Me.tabInstructions.Name = "tabInstructions"
        Me.tabInstructions.Size = New System.Drawing.Size(640, 300)
        Me.tabInstructions.TabIndex = 3
        Me.tabInstructions.Text = "Instructions"
        Me.tabInstructions.UseVisualStyleBackColor = True
        '
        'recInstructions
        '
        Me.recInstructions.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Draft
        Me.recInstructions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.recInstructions.Location = New System.Drawing.Point(0, 0)
        Me.recInstructions.Name = "recInstructions"
        Me.recInstructions.Size = New System.Drawing.Size(640, 300)
        Me.recInstructions.TabIndex = 1
        '
        'rtbInstructions
        '
        Me.rtbInstructions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbInstructions.EnableAutoDragDrop = True
        Me.rtbInstructions.Location = New System.Drawing.Point(0, 0)
        Me.rtbInstructions.Name = "rtbInstructions"
        Me.rtbInstructions.Size = New System.Drawing.Size(640, 300)
        Me.rtbInstructions.TabIndex = 0
        Me.rtbInstructions.Text = ""
        '
        'tabTop
        '
        Me.tabTop.Controls.Add(Me.Label49)
        Me.tabTop.Controls.Add(Me.Label48)
        Me.tabTop.Controls.Add(Me.picTopZ2)
        Me.tabTop.Controls.Add(Me.picTopZ1)
        Me.tabTop.Controls.Add(Me.txtAlignTopZ1Y)
        Me.tabTop.Controls.Add(Me.txtAlignTopZ2X)
        Me.tabTop.Controls.Add(Me.txtAlignTopZ2Y)
        Me.tabTop.Controls.Add(Me.txtAlignTopZ1X)
        Me.tabTop.Controls.Add(Me.lblAlignZ1Y)
        Me.tabTop.Controls.Add(Me.lblAlignZ2X)
        Me.tabTop.Controls.Add(Me.lblAlignZ2Y)
        Me.tabTop.Controls.Add(Me.lblAlignZ1X)
        Me.tabTop.Controls.Add(Me.Label5)
        Me.tabTop.Controls.Add(Me.picTop2)
        Me.tabTop.Controls.Add(Me.Label7)
        Me.tabTop.Controls.Add(Me.picTop1)
        Me.tabTop.Controls.Add(Me.txtAT1Y)
        Me.tabTop.Controls.Add(Me.txtAT2X)
        Me.tabTop.Controls.Add(Me.txtAT2Y)
        Me.tabTop.Controls.Add(Me.txtAT1X)
        Me.tabTop.Controls.Add(Me.Label8)
        Me.tabTop.Controls.Add(Me.Label10)
        Me.tabTop.Controls.Add(Me.Label12)
        Me.tabTop.Controls.Add(Me.Label20)
        Me.tabTop.Location = New System.Drawing.Point(4, 40)
        Me.tabTop.Name = "tabTop"
        Me.tabTop.Size = New System.Drawing.Size(640, 300)
        Me.tabTop.TabIndex = 0
        Me.tabTop.Text = "Top"
        Me.tabTop.UseVisualStyleBackColor = True
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(304, 158)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(92, 16)
        Me.Label49.TabIndex = 59
        Me.Label49.Text = "Z2 Camera"
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(8, 158)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(92, 16)
        Me.Label48.TabIndex = 58
        Me.Label48.Text = "Z1 Camera"
        '
        'picTopZ2
        '
        Me.picTopZ2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picTopZ2.Location = New System.Drawing.Point(431, 158)
        Me.picTopZ2.Name = "picTopZ2"
        Me.picTopZ2.Size = New System.Drawing.Size(160, 120)
        Me.picTopZ2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picTopZ2.TabIndex = 57
        Me.picTopZ2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picTopZ2, "The camera image for the Z2 Camera Alignment point")
        '
        'picTopZ1
        '
        Me.picTopZ1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picTopZ1.Location = New System.Drawing.Point(135, 158)
        Me.picTopZ1.Name = "picTopZ1"
        Me.picTopZ1.Size = New System.Drawing.Size(160, 120)
        Me.picTopZ1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picTopZ1.TabIndex = 56
        Me.picTopZ1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picTopZ1, "The camera image for the Z1 Camera Alignment point")
        '
        'txtAlignTopZ1Y
        '
        Me.txtAlignTopZ1Y.Location = New System.Drawing.Point(65, 206)
        Me.txtAlignTopZ1Y.Name = "txtAlignTopZ1Y"
        Me.txtAlignTopZ1Y.ReadOnly = True
        Me.txtAlignTopZ1Y.Size = New System.Drawing.Size(64, 20)
        Me.txtAlignTopZ1Y.TabIndex = 49
        Me.ToolTip1.SetToolTip(Me.txtAlignTopZ1Y, "The Y alignment position for the Z1 Head")
        '
        'txtAlignTopZ2X
        '
        Me.txtAlignTopZ2X.Location = New System.Drawing.Point(361, 182)
        Me.txtAlignTopZ2X.Name = "txtAlignTopZ2X"
        Me.txtAlignTopZ2X.ReadOnly = True
        Me.txtAlignTopZ2X.Size = New System.Drawing.Size(64, 20)
        Me.txtAlignTopZ2X.TabIndex = 50
        Me.ToolTip1.SetToolTip(Me.txtAlignTopZ2X, "The X alignment position for the Z2 Head")
        '
        'txtAlignTopZ2Y
        '
        Me.txtAlignTopZ2Y.Location = New System.Drawing.Point(361, 206)
        Me.txtAlignTopZ2Y.Name = "txtAlignTopZ2Y"
        Me.txtAlignTopZ2Y.ReadOnly = True
        Me.txtAlignTopZ2Y.Size = New System.Drawing.Size(64, 20)
        Me.txtAlignTopZ2Y.TabIndex = 51
        Me.ToolTip1.SetToolTip(Me.txtAlignTopZ2Y, "The Y alignment position for the Z2 Head")
        '
        'txtAlignTopZ1X
        '
        Me.txtAlignTopZ1X.Location = New System.Drawing.Point(65, 182)
        Me.txtAlignTopZ1X.Name = "txtAlignTopZ1X"
        Me.txtAlignTopZ1X.ReadOnly = True
        Me.txtAlignTopZ1X.Size = New System.Drawing.Size(64, 20)
        Me.txtAlignTopZ1X.TabIndex = 48
        Me.ToolTip1.SetToolTip(Me.txtAlignTopZ1X, "The X alignment position for the Z1 Head")
        '
        'lblAlignZ1Y
        '
        Me.lblAlignZ1Y.Location = New System.Drawing.Point(8, 207)
        Me.lblAlignZ1Y.Name = "lblAlignZ1Y"
        Me.lblAlignZ1Y.Size = New System.Drawing.Size(41, 16)
        Me.lblAlignZ1Y.TabIndex = 55
        Me.lblAlignZ1Y.Text = "Y:"
        Me.lblAlignZ1Y.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAlignZ2X
        '
        Me.lblAlignZ2X.Location = New System.Drawing.Point(304, 183)
        Me.lblAlignZ2X.Name = "lblAlignZ2X"
        Me.lblAlignZ2X.Size = New System.Drawing.Size(40, 16)
        Me.lblAlignZ2X.TabIndex = 54
        Me.lblAlignZ2X.Text = "X:"
        Me.lblAlignZ2X.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAlignZ2Y
        '
        Me.lblAlignZ2Y.Location = New System.Drawing.Point(304, 207)
        Me.lblAlignZ2Y.Name = "lblAlignZ2Y"
        Me.lblAlignZ2Y.Size = New System.Drawing.Size(54, 16)
        Me.lblAlignZ2Y.TabIndex = 53
        Me.lblAlignZ2Y.Text = "Y:"
        Me.lblAlignZ2Y.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAlignZ1X
        '
        Me.lblAlignZ1X.Location = New System.Drawing.Point(8, 183)
        Me.lblAlignZ1X.Name = "lblAlignZ1X"
        Me.lblAlignZ1X.Size = New System.Drawing.Size(41, 16)
        Me.lblAlignZ1X.TabIndex = 52
        Me.lblAlignZ1X.Text = "X:"
        Me.lblAlignZ1X.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(304, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(128, 16)
        Me.Label5.TabIndex = 47
        Me.Label5.Text = "Align 2"
        '
        'picTop2
        '
        Me.picTop2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picTop2.Location = New System.Drawing.Point(431, 22)
        Me.picTop2.Name = "picTop2"
        Me.picTop2.Size = New System.Drawing.Size(160, 120)
        Me.picTop2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picTop2.TabIndex = 46
        Me.picTop2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picTop2, "The camera image for the second top alignment point.")
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(54, 16)
        Me.Label7.TabIndex = 45
        Me.Label7.Text = "Align 1"
        '
        'picTop1
        '
        Me.picTop1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picTop1.Location = New System.Drawing.Point(135, 22)
        Me.picTop1.Name = "picTop1"
        Me.picTop1.Size = New System.Drawing.Size(160, 120)
        Me.picTop1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picTop1.TabIndex = 44
        Me.picTop1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picTop1, "The camera image for the first top alignment point.")
        '
        'txtAT1Y
        '
        Me.txtAT1Y.Location = New System.Drawing.Point(65, 67)
        Me.txtAT1Y.Name = "txtAT1Y"
        Me.txtAT1Y.ReadOnly = True
        Me.txtAT1Y.Size = New System.Drawing.Size(64, 20)
        Me.txtAT1Y.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtAT1Y, "The Y Coordinate of the First Top Alignment Point stored in Board Unit of Measure" & _
        "")
        '
        'txtAT2X
        '
        Me.txtAT2X.Location = New System.Drawing.Point(361, 43)
        Me.txtAT2X.Name = "txtAT2X"
        Me.txtAT2X.ReadOnly = True
        Me.txtAT2X.Size = New System.Drawing.Size(64, 20)
        Me.txtAT2X.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtAT2X, "The X Coordinate of the Second Top Alignment Point stored in Board Unit of Measur" & _
        "e")
        '
        'txtAT2Y
        '
        Me.txtAT2Y.Location = New System.Drawing.Point(361, 67)
        Me.txtAT2Y.Name = "txtAT2Y"
        Me.txtAT2Y.ReadOnly = True
        Me.txtAT2Y.Size = New System.Drawing.Size(64, 20)
        Me.txtAT2Y.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtAT2Y, "The Y Coordinate of the Second Top Alignment Point stored in Board Unit of Measur" & _
        "e")
        '
        'txtAT1X
        '
        Me.txtAT1X.Location = New System.Drawing.Point(65, 43)
        Me.txtAT1X.Name = "txtAT1X"
        Me.txtAT1X.ReadOnly = True
        Me.txtAT1X.Size = New System.Drawing.Size(64, 20)
        Me.txtAT1X.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txtAT1X, "The X Coordinate of the First Top Alignment Point stored in Board Unit of Measure")
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 68)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 16)
        Me.Label8.TabIndex = 37
        Me.Label8.Text = "Y:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(304, 44)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 16)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "X:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(304, 68)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 16)
        Me.Label12.TabIndex = 35
        Me.Label12.Text = "Y:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(8, 44)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(72, 16)
        Me.Label20.TabIndex = 32
        Me.Label20.Text = "X:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabBottom
        '
        Me.tabBottom.Controls.Add(Me.Label51)
        Me.tabBottom.Controls.Add(Me.Label50)
        Me.tabBottom.Controls.Add(Me.picBottomZ2)
        Me.tabBottom.Controls.Add(Me.picBottomZ1)
        Me.tabBottom.Controls.Add(Me.txtAlignBottomZ1Y)
        Me.tabBottom.Controls.Add(Me.txtAlignBottomZ2X)
        Me.tabBottom.Controls.Add(Me.txtAlignBottomZ2Y)
        Me.tabBottom.Controls.Add(Me.txtAlignBottomZ1X)
        Me.tabBottom.Controls.Add(Me.Label44)
        Me.tabBottom.Controls.Add(Me.Label45)
        Me.tabBottom.Controls.Add(Me.Label46)
        Me.tabBottom.Controls.Add(Me.Label47)
        Me.tabBottom.Controls.Add(Me.Label9)
        Me.tabBottom.Controls.Add(Me.picBottom2)
        Me.tabBottom.Controls.Add(Me.Label19)
        Me.tabBottom.Controls.Add(Me.picBottom1)
        Me.tabBottom.Controls.Add(Me.txtAB1Y)
        Me.tabBottom.Controls.Add(Me.txtAB2X)
        Me.tabBottom.Controls.Add(Me.txtAB2Y)
        Me.tabBottom.Controls.Add(Me.txtAB1X)
        Me.tabBottom.Controls.Add(Me.Label22)
        Me.tabBottom.Controls.Add(Me.Label24)
        Me.tabBottom.Controls.Add(Me.Label25)
        Me.tabBottom.Controls.Add(Me.Label28)
        Me.tabBottom.Location = New System.Drawing.Point(4, 40)
        Me.tabBottom.Name = "tabBottom"
        Me.tabBottom.Size = New System.Drawing.Size(640, 300)
        Me.tabBottom.TabIndex = 1
        Me.tabBottom.Text = "Bottom"
        Me.tabBottom.UseVisualStyleBackColor = True
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(305, 160)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(92, 16)
        Me.Label51.TabIndex = 75
        Me.Label51.Text = "Z2 Camera"
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(8, 160)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(92, 16)
        Me.Label50.TabIndex = 74
        Me.Label50.Text = "Z1 Camera"
        '
        'picBottomZ2
        '
        Me.picBottomZ2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBottomZ2.Location = New System.Drawing.Point(431, 160)
        Me.picBottomZ2.Name = "picBottomZ2"
        Me.picBottomZ2.Size = New System.Drawing.Size(160, 120)
        Me.picBottomZ2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picBottomZ2.TabIndex = 73
        Me.picBottomZ2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picBottomZ2, "The camera image for the Z2 Camera Alignment point.")
        '
        'picBottomZ1
        '
        Me.picBottomZ1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBottomZ1.Location = New System.Drawing.Point(136, 160)
        Me.picBottomZ1.Name = "picBottomZ1"
        Me.picBottomZ1.Size = New System.Drawing.Size(160, 120)
        Me.picBottomZ1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picBottomZ1.TabIndex = 72
        Me.picBottomZ1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picBottomZ1, "The camera image for the Z1 Camera Alignment point.")
        '
        'txtAlignBottomZ1Y
        '
        Me.txtAlignBottomZ1Y.Location = New System.Drawing.Point(66, 202)
        Me.txtAlignBottomZ1Y.Name = "txtAlignBottomZ1Y"
        Me.txtAlignBottomZ1Y.ReadOnly = True
        Me.txtAlignBottomZ1Y.Size = New System.Drawing.Size(64, 20)
        Me.txtAlignBottomZ1Y.TabIndex = 65
        Me.ToolTip1.SetToolTip(Me.txtAlignBottomZ1Y, "The Y alignment position for the Z1 Head")
        '
        'txtAlignBottomZ2X
        '
        Me.txtAlignBottomZ2X.Location = New System.Drawing.Point(361, 179)
        Me.txtAlignBottomZ2X.Name = "txtAlignBottomZ2X"
        Me.txtAlignBottomZ2X.ReadOnly = True
        Me.txtAlignBottomZ2X.Size = New System.Drawing.Size(64, 20)
        Me.txtAlignBottomZ2X.TabIndex = 66
        Me.ToolTip1.SetToolTip(Me.txtAlignBottomZ2X, "The X alignment position for the Z2 Head")
        '
        'txtAlignBottomZ2Y
        '
        Me.txtAlignBottomZ2Y.Location = New System.Drawing.Point(361, 203)
        Me.txtAlignBottomZ2Y.Name = "txtAlignBottomZ2Y"
        Me.txtAlignBottomZ2Y.ReadOnly = True
        Me.txtAlignBottomZ2Y.Size = New System.Drawing.Size(64, 20)
        Me.txtAlignBottomZ2Y.TabIndex = 67
        Me.ToolTip1.SetToolTip(Me.txtAlignBottomZ2Y, "The Y alignment position for the Z2 Head")
        '
        'txtAlignBottomZ1X
        '
        Me.txtAlignBottomZ1X.Location = New System.Drawing.Point(66, 178)
        Me.txtAlignBottomZ1X.Name = "txtAlignBottomZ1X"
        Me.txtAlignBottomZ1X.ReadOnly = True
        Me.txtAlignBottomZ1X.Size = New System.Drawing.Size(64, 20)
        Me.txtAlignBottomZ1X.TabIndex = 64
        Me.ToolTip1.SetToolTip(Me.txtAlignBottomZ1X, "The X alignment position for the Z1 Head")
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(8, 204)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(31, 16)
        Me.Label44.TabIndex = 71
        Me.Label44.Text = "Y:"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(305, 179)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(27, 16)
        Me.Label45.TabIndex = 70
        Me.Label45.Text = "X:"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(305, 203)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(27, 16)
        Me.Label46.TabIndex = 69
        Me.Label46.Text = "Y:"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(8, 180)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(31, 16)
        Me.Label47.TabIndex = 68
        Me.Label47.Text = "X:"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(305, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(68, 16)
        Me.Label9.TabIndex = 63
        Me.Label9.Text = "Align 2"
        '
        'picBottom2
        '
        Me.picBottom2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBottom2.Location = New System.Drawing.Point(431, 22)
        Me.picBottom2.Name = "picBottom2"
        Me.picBottom2.Size = New System.Drawing.Size(160, 120)
        Me.picBottom2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picBottom2.TabIndex = 62
        Me.picBottom2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picBottom2, "The camera image for the second bottom alignment point.")
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(8, 22)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(92, 16)
        Me.Label19.TabIndex = 61
        Me.Label19.Text = "Align 1"
        '
        'picBottom1
        '
        Me.picBottom1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBottom1.Location = New System.Drawing.Point(136, 22)
        Me.picBottom1.Name = "picBottom1"
        Me.picBottom1.Size = New System.Drawing.Size(160, 120)
        Me.picBottom1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picBottom1.TabIndex = 60
        Me.picBottom1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picBottom1, "The camera image for the first bottom alignment point.")
        '
        'txtAB1Y
        '
        Me.txtAB1Y.Location = New System.Drawing.Point(66, 74)
        Me.txtAB1Y.Name = "txtAB1Y"
        Me.txtAB1Y.ReadOnly = True
        Me.txtAB1Y.Size = New System.Drawing.Size(64, 20)
        Me.txtAB1Y.TabIndex = 59
        Me.ToolTip1.SetToolTip(Me.txtAB1Y, "The Y Coordinate of the First Bottom Alignment Point stored in Board Unit of Meas" & _
        "ure")
        '
        'txtAB2X
        '
        Me.txtAB2X.Location = New System.Drawing.Point(361, 43)
        Me.txtAB2X.Name = "txtAB2X"
        Me.txtAB2X.ReadOnly = True
        Me.txtAB2X.Size = New System.Drawing.Size(64, 20)
        Me.txtAB2X.TabIndex = 58
        Me.ToolTip1.SetToolTip(Me.txtAB2X, "The X Coordinate of the Second Bottom Alignment Point stored in Board Unit of Mea" & _
        "sure")
        '
        'txtAB2Y
        '
        Me.txtAB2Y.Location = New System.Drawing.Point(361, 67)
        Me.txtAB2Y.Name = "txtAB2Y"
        Me.txtAB2Y.ReadOnly = True
        Me.txtAB2Y.Size = New System.Drawing.Size(64, 20)
        Me.txtAB2Y.TabIndex = 57
        Me.ToolTip1.SetToolTip(Me.txtAB2Y, "The Y Coordinate of the Second Bottom Alignment Point stored in Board Unit of Mea" & _
        "sure")
        '
        'txtAB1X
        '
        Me.txtAB1X.Location = New System.Drawing.Point(66, 50)
        Me.txtAB1X.Name = "txtAB1X"
        Me.txtAB1X.ReadOnly = True
        Me.txtAB1X.Size = New System.Drawing.Size(64, 20)
        Me.txtAB1X.TabIndex = 54
        Me.ToolTip1.SetToolTip(Me.txtAB1X, "The X Coordinate of the First Bottom Alignment Point stored in Board Unit of Meas" & _
        "ure")
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(8, 75)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(31, 16)
        Me.Label22.TabIndex = 53
        Me.Label22.Text = "Y:"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(305, 43)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(68, 16)
        Me.Label24.TabIndex = 52
        Me.Label24.Text = "X:"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(305, 67)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(68, 16)
        Me.Label25.TabIndex = 51
        Me.Label25.Text = "Y:"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(8, 51)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(31, 16)
        Me.Label28.TabIndex = 48
        Me.Label28.Text = "X:"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabTopImage
        '
        Me.tabTopImage.Controls.Add(Me.txtTopOffsetX)
        Me.tabTopImage.Controls.Add(Me.txtTopOffsetY)
        Me.tabTopImage.Controls.Add(Me.Label40)
        Me.tabTopImage.Controls.Add(Me.Label41)
        Me.tabTopImage.Controls.Add(Me.btnTopImageDelete)
        Me.tabTopImage.Controls.Add(Me.txtTopFrontY)
        Me.tabTopImage.Controls.Add(Me.txtTopLeftX)
        Me.tabTopImage.Controls.Add(Me.Label34)
        Me.tabTopImage.Controls.Add(Me.Label36)
        Me.tabTopImage.Controls.Add(Me.btnTopImageLoad)
        Me.tabTopImage.Controls.Add(Me.txtTopBackY)
        Me.tabTopImage.Controls.Add(Me.txtTopPixelX)
        Me.tabTopImage.Controls.Add(Me.txtTopPixelY)
        Me.tabTopImage.Controls.Add(Me.txtTopRightX)
        Me.tabTopImage.Controls.Add(Me.Label3)
        Me.tabTopImage.Controls.Add(Me.Label13)
        Me.tabTopImage.Controls.Add(Me.Label15)
        Me.tabTopImage.Controls.Add(Me.Label16)
        Me.tabTopImage.Controls.Add(Me.picTopBoardImage)
        Me.tabTopImage.Location = New System.Drawing.Point(4, 40)
        Me.tabTopImage.Name = "tabTopImage"
        Me.tabTopImage.Size = New System.Drawing.Size(640, 300)
        Me.tabTopImage.TabIndex = 4
        Me.tabTopImage.Text = "Top Image"
        Me.tabTopImage.UseVisualStyleBackColor = True
        '
        'txtTopOffsetX
        '
        Me.txtTopOffsetX.Location = New System.Drawing.Point(88, 166)
        Me.txtTopOffsetX.Name = "txtTopOffsetX"
        Me.txtTopOffsetX.ReadOnly = True
        Me.txtTopOffsetX.Size = New System.Drawing.Size(64, 20)
        Me.txtTopOffsetX.TabIndex = 62
        Me.ToolTip1.SetToolTip(Me.txtTopOffsetX, "The X camera offset of the image in microns")
        '
        'txtTopOffsetY
        '
        Me.txtTopOffsetY.Location = New System.Drawing.Point(88, 192)
        Me.txtTopOffsetY.Name = "txtTopOffsetY"
        Me.txtTopOffsetY.ReadOnly = True
        Me.txtTopOffsetY.Size = New System.Drawing.Size(64, 20)
        Me.txtTopOffsetY.TabIndex = 63
        Me.ToolTip1.SetToolTip(Me.txtTopOffsetY, "The Y camera offset of the image in microns")
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(4, 167)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(81, 16)
        Me.Label40.TabIndex = 65
        Me.Label40.Text = "Offset X:"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(4, 193)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(81, 16)
        Me.Label41.TabIndex = 64
        Me.Label41.Text = "Offset Y:"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnTopImageDelete
        '
        Me.btnTopImageDelete.Location = New System.Drawing.Point(524, 4)
        Me.btnTopImageDelete.Name = "btnTopImageDelete"
        Me.btnTopImageDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnTopImageDelete.TabIndex = 61
        Me.btnTopImageDelete.Text = "&Delete"
        Me.ToolTip1.SetToolTip(Me.btnTopImageDelete, "Delete the image from the database")
        Me.btnTopImageDelete.UseVisualStyleBackColor = True
        '
        'txtTopFrontY
        '
        Me.txtTopFrontY.Location = New System.Drawing.Point(88, 88)
        Me.txtTopFrontY.Name = "txtTopFrontY"
        Me.txtTopFrontY.ReadOnly = True
        Me.txtTopFrontY.Size = New System.Drawing.Size(64, 20)
        Me.txtTopFrontY.TabIndex = 58
        Me.ToolTip1.SetToolTip(Me.txtTopFrontY, "The Y Coordinate of the front left corner of the image stored in microns")
        '
        'txtTopLeftX
        '
        Me.txtTopLeftX.Location = New System.Drawing.Point(88, 62)
        Me.txtTopLeftX.Name = "txtTopLeftX"
        Me.txtTopLeftX.ReadOnly = True
        Me.txtTopLeftX.Size = New System.Drawing.Size(64, 20)
        Me.txtTopLeftX.TabIndex = 57
        Me.ToolTip1.SetToolTip(Me.txtTopLeftX, "The X Coordinate of the front left corner of the image stored in microns")
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(4, 89)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(66, 16)
        Me.Label34.TabIndex = 60
        Me.Label34.Text = "Front Y:"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(4, 63)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(66, 16)
        Me.Label36.TabIndex = 59
        Me.Label36.Text = "Left X:"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnTopImageLoad
        '
        Me.btnTopImageLoad.Location = New System.Drawing.Point(524, 37)
        Me.btnTopImageLoad.Name = "btnTopImageLoad"
        Me.btnTopImageLoad.Size = New System.Drawing.Size(75, 23)
        Me.btnTopImageLoad.TabIndex = 56
        Me.btnTopImageLoad.Text = "&Load..."
        Me.ToolTip1.SetToolTip(Me.btnTopImageLoad, "Load a non-interactive image")
        Me.btnTopImageLoad.UseVisualStyleBackColor = True
        '
        'txtTopBackY
        '
        Me.txtTopBackY.Location = New System.Drawing.Point(88, 36)
        Me.txtTopBackY.Name = "txtTopBackY"
        Me.txtTopBackY.ReadOnly = True
        Me.txtTopBackY.Size = New System.Drawing.Size(64, 20)
        Me.txtTopBackY.TabIndex = 39
        Me.ToolTip1.SetToolTip(Me.txtTopBackY, "The Y Coordinate of the back right corner of the image stored in microns")
        '
        'txtTopPixelX
        '
        Me.txtTopPixelX.Location = New System.Drawing.Point(88, 114)
        Me.txtTopPixelX.Name = "txtTopPixelX"
        Me.txtTopPixelX.ReadOnly = True
        Me.txtTopPixelX.Size = New System.Drawing.Size(64, 20)
        Me.txtTopPixelX.TabIndex = 40
        Me.ToolTip1.SetToolTip(Me.txtTopPixelX, "The X size of the pixels in the image stored in microns")
        '
        'txtTopPixelY
        '
        Me.txtTopPixelY.Location = New System.Drawing.Point(88, 140)
        Me.txtTopPixelY.Name = "txtTopPixelY"
        Me.txtTopPixelY.ReadOnly = True
        Me.txtTopPixelY.Size = New System.Drawing.Size(64, 20)
        Me.txtTopPixelY.TabIndex = 41
        Me.ToolTip1.SetToolTip(Me.txtTopPixelY, "The Y size of the pixels in the image stored in microns")
        '
        'txtTopRightX
        '
        Me.txtTopRightX.Location = New System.Drawing.Point(88, 10)
        Me.txtTopRightX.Name = "txtTopRightX"
        Me.txtTopRightX.ReadOnly = True
        Me.txtTopRightX.Size = New System.Drawing.Size(64, 20)
        Me.txtTopRightX.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.txtTopRightX, "The X Coordinate of the back right corner of the image stored in microns")
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(4, 37)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 16)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "Back Y:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(4, 115)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(81, 16)
        Me.Label13.TabIndex = 44
        Me.Label13.Text = "Pixel Size X:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(4, 141)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(81, 16)
        Me.Label15.TabIndex = 43
        Me.Label15.Text = "Pixel Size Y:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(4, 11)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(66, 16)
        Me.Label16.TabIndex = 42
        Me.Label16.Text = "Right X:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picTopBoardImage
        '
        Me.picTopBoardImage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picTopBoardImage.Location = New System.Drawing.Point(158, 3)
        Me.picTopBoardImage.Name = "picTopBoardImage"
        Me.picTopBoardImage.Size = New System.Drawing.Size(360, 270)
        Me.picTopBoardImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picTopBoardImage.TabIndex = 0
        Me.picTopBoardImage.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picTopBoardImage, "The sequence image for the top side of the board")
        '
        'tabBottomImage
        '
        Me.tabBottomImage.Controls.Add(Me.txtBottomOffsetX)
        Me.tabBottomImage.Controls.Add(Me.txtBottomOffsetY)
        Me.tabBottomImage.Controls.Add(Me.Label42)
        Me.tabBottomImage.Controls.Add(Me.Label43)
        Me.tabBottomImage.Controls.Add(Me.btnBottomImageDelete)
        Me.tabBottomImage.Controls.Add(Me.txtBottomFrontY)
        Me.tabBottomImage.Controls.Add(Me.txtBottomLeftX)
        Me.tabBottomImage.Controls.Add(Me.Label35)
        Me.tabBottomImage.Controls.Add(Me.Label37)
        Me.tabBottomImage.Controls.Add(Me.btnBottomImageLoad)
        Me.tabBottomImage.Controls.Add(Me.txtBottomBackY)
        Me.tabBottomImage.Controls.Add(Me.txtBottomPixelX)
        Me.tabBottomImage.Controls.Add(Me.txtBottomPixelY)
        Me.tabBottomImage.Controls.Add(Me.txtBottomRightX)
        Me.tabBottomImage.Controls.Add(Me.Label18)
        Me.tabBottomImage.Controls.Add(Me.Label29)
        Me.tabBottomImage.Controls.Add(Me.Label30)
        Me.tabBottomImage.Controls.Add(Me.Label33)
        Me.tabBottomImage.Controls.Add(Me.picBottomBoardImage)
        Me.tabBottomImage.Location = New System.Drawing.Point(4, 40)
        Me.tabBottomImage.Name = "tabBottomImage"
        Me.tabBottomImage.Size = New System.Drawing.Size(640, 300)
        Me.tabBottomImage.TabIndex = 5
        Me.tabBottomImage.Text = "Bottom Image"
        Me.tabBottomImage.UseVisualStyleBackColor = True
        '
        'txtBottomOffsetX
        '
        Me.txtBottomOffsetX.Location = New System.Drawing.Point(87, 163)
        Me.txtBottomOffsetX.Name = "txtBottomOffsetX"
        Me.txtBottomOffsetX.ReadOnly = True
        Me.txtBottomOffsetX.Size = New System.Drawing.Size(64, 20)
        Me.txtBottomOffsetX.TabIndex = 73
        Me.ToolTip1.SetToolTip(Me.txtBottomOffsetX, "The X camera offset of the image in microns")
        '
        'txtBottomOffsetY
        '
        Me.txtBottomOffsetY.Location = New System.Drawing.Point(87, 189)
        Me.txtBottomOffsetY.Name = "txtBottomOffsetY"
        Me.txtBottomOffsetY.ReadOnly = True
        Me.txtBottomOffsetY.Size = New System.Drawing.Size(64, 20)
        Me.txtBottomOffsetY.TabIndex = 74
        Me.ToolTip1.SetToolTip(Me.txtBottomOffsetY, "The Y camera offset of the image in microns")
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(3, 164)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(81, 16)
        Me.Label42.TabIndex = 76
        Me.Label42.Text = "Offset X:"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(3, 190)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(81, 16)
        Me.Label43.TabIndex = 75
        Me.Label43.Text = "Offset Y:"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnBottomImageDelete
        '
        Me.btnBottomImageDelete.Location = New System.Drawing.Point(523, 4)
        Me.btnBottomImageDelete.Name = "btnBottomImageDelete"
        Me.btnBottomImageDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnBottomImageDelete.TabIndex = 72
        Me.btnBottomImageDelete.Text = "&Delete"
        Me.ToolTip1.SetToolTip(Me.btnBottomImageDelete, "Delete the image from the database")
        Me.btnBottomImageDelete.UseVisualStyleBackColor = True
        '
        'txtBottomFrontY
        '
        Me.txtBottomFrontY.Location = New System.Drawing.Point(87, 85)
        Me.txtBottomFrontY.Name = "txtBottomFrontY"
        Me.txtBottomFrontY.ReadOnly = True
        Me.txtBottomFrontY.Size = New System.Drawing.Size(64, 20)
        Me.txtBottomFrontY.TabIndex = 69
        Me.ToolTip1.SetToolTip(Me.txtBottomFrontY, "The Y Coordinate of the front left corner of the image stored in microns")
        '
        'txtBottomLeftX
        '
        Me.txtBottomLeftX.Location = New System.Drawing.Point(87, 59)
        Me.txtBottomLeftX.Name = "txtBottomLeftX"
        Me.txtBottomLeftX.ReadOnly = True
        Me.txtBottomLeftX.Size = New System.Drawing.Size(64, 20)
        Me.txtBottomLeftX.TabIndex = 68
        Me.ToolTip1.SetToolTip(Me.txtBottomLeftX, "The X Coordinate of the front left corner of the image stored in microns")
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(4, 86)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(66, 16)
        Me.Label35.TabIndex = 71
        Me.Label35.Text = "Front Y:"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(4, 60)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(66, 16)
        Me.Label37.TabIndex = 70
        Me.Label37.Text = "Left X:"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnBottomImageLoad
        '
        Me.btnBottomImageLoad.Location = New System.Drawing.Point(523, 34)
        Me.btnBottomImageLoad.Name = "btnBottomImageLoad"
        Me.btnBottomImageLoad.Size = New System.Drawing.Size(75, 23)
        Me.btnBottomImageLoad.TabIndex = 67
        Me.btnBottomImageLoad.Text = "&Load..."
        Me.ToolTip1.SetToolTip(Me.btnBottomImageLoad, "Load a non-interactive image")
        Me.btnBottomImageLoad.UseVisualStyleBackColor = True
        '
        'txtBottomBackY
        '
        Me.txtBottomBackY.Location = New System.Drawing.Point(87, 33)
        Me.txtBottomBackY.Name = "txtBottomBackY"
        Me.txtBottomBackY.ReadOnly = True
        Me.txtBottomBackY.Size = New System.Drawing.Size(64, 20)
        Me.txtBottomBackY.TabIndex = 59
        Me.ToolTip1.SetToolTip(Me.txtBottomBackY, "The Y Coordinate of the back right corner of the image stored in microns")
        '
        'txtBottomPixelX
        '
        Me.txtBottomPixelX.Location = New System.Drawing.Point(87, 111)
        Me.txtBottomPixelX.Name = "txtBottomPixelX"
        Me.txtBottomPixelX.ReadOnly = True
        Me.txtBottomPixelX.Size = New System.Drawing.Size(64, 20)
        Me.txtBottomPixelX.TabIndex = 60
        Me.ToolTip1.SetToolTip(Me.txtBottomPixelX, "The X size of the pixels in the image stored in microns")
        '
        'txtBottomPixelY
        '
        Me.txtBottomPixelY.Location = New System.Drawing.Point(87, 137)
        Me.txtBottomPixelY.Name = "txtBottomPixelY"
        Me.txtBottomPixelY.ReadOnly = True
        Me.txtBottomPixelY.Size = New System.Drawing.Size(64, 20)
        Me.txtBottomPixelY.TabIndex = 61
        Me.ToolTip1.SetToolTip(Me.txtBottomPixelY, "The Y size of the pixels in the image stored in microns")
        '
        'txtBottomRightX
        '
        Me.txtBottomRightX.Location = New System.Drawing.Point(87, 7)
        Me.txtBottomRightX.Name = "txtBottomRightX"
        Me.txtBottomRightX.ReadOnly = True
        Me.txtBottomRightX.Size = New System.Drawing.Size(64, 20)
        Me.txtBottomRightX.TabIndex = 58
        Me.ToolTip1.SetToolTip(Me.txtBottomRightX, "The X Coordinate of the back right corner of the image stored in microns")
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(4, 34)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(66, 16)
        Me.Label18.TabIndex = 65
        Me.Label18.Text = "Back Y:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(4, 112)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(84, 16)
        Me.Label29.TabIndex = 64
        Me.Label29.Text = "Pixel Size X:"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(4, 138)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(84, 16)
        Me.Label30.TabIndex = 63
        Me.Label30.Text = "Pixel Size Y:"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(4, 8)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(66, 16)
        Me.Label33.TabIndex = 62
        Me.Label33.Text = "Right X:"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picBottomBoardImage
        '
        Me.picBottomBoardImage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBottomBoardImage.Location = New System.Drawing.Point(157, 3)
        Me.picBottomBoardImage.Name = "picBottomBoardImage"
        Me.picBottomBoardImage.Size = New System.Drawing.Size(360, 270)
        Me.picBottomBoardImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picBottomBoardImage.TabIndex = 57
        Me.picBottomBoardImage.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picBottomBoardImage, "The sequence image for the bottom side of the board")
        '
        'tabTester
        '
        Me.tabTester.Controls.Add(Me.chkTHP)
        Me.tabTester.Controls.Add(Me.chkExternal4)
        Me.tabTester.Controls.Add(Me.chkExternal3)
        Me.tabTester.Controls.Add(Me.chkExternal2)
        Me.tabTester.Controls.Add(Me.chkExternal1)
        Me.tabTester.Controls.Add(Me.chkTracker)
        Me.tabTester.Location = New System.Drawing.Point(4, 40)
        Me.tabTester.Name = "tabTester"
        Me.tabTester.Size = New System.Drawing.Size(640, 300)
        Me.tabTester.TabIndex = 2
        Me.tabTester.Text = "Testers"
        Me.tabTester.UseVisualStyleBackColor = True
        '
        'chkTHP
        '
        Me.chkTHP.AutoSize = True
        Me.chkTHP.Location = New System.Drawing.Point(22, 133)
        Me.chkTHP.Name = "chkTHP"
        Me.chkTHP.Size = New System.Drawing.Size(144, 17)
        Me.chkTHP.TabIndex = 5
        Me.chkTHP.Text = "Enable Access DH, DH2"
        Me.ToolTip1.SetToolTip(Me.chkTHP, "Enable Range settings for this Hardware")
        Me.chkTHP.UseVisualStyleBackColor = True
        Me.chkTHP.Visible = False
        '
        'chkExternal4
        '
        Me.chkExternal4.AutoSize = True
        Me.chkExternal4.Location = New System.Drawing.Point(22, 110)
        Me.chkExternal4.Name = "chkExternal4"
        Me.chkExternal4.Size = New System.Drawing.Size(73, 17)
        Me.chkExternal4.TabIndex = 4
        Me.chkExternal4.Text = "External 4"
        Me.ToolTip1.SetToolTip(Me.chkExternal4, "Enable Range settings for this Hardware")
        Me.chkExternal4.UseVisualStyleBackColor = True
        '
        'chkExternal3
        '
        Me.chkExternal3.AutoSize = True
        Me.chkExternal3.Location = New System.Drawing.Point(22, 87)
        Me.chkExternal3.Name = "chkExternal3"
        Me.chkExternal3.Size = New System.Drawing.Size(73, 17)
        Me.chkExternal3.TabIndex = 3
        Me.chkExternal3.Text = "External 3"
        Me.ToolTip1.SetToolTip(Me.chkExternal3, "Enable Range settings for this Hardware")
        Me.chkExternal3.UseVisualStyleBackColor = True
        '
        'chkExternal2
        '
        Me.chkExternal2.AutoSize = True
        Me.chkExternal2.Location = New System.Drawing.Point(22, 63)
        Me.chkExternal2.Name = "chkExternal2"
        Me.chkExternal2.Size = New System.Drawing.Size(73, 17)
        Me.chkExternal2.TabIndex = 2
        Me.chkExternal2.Text = "External 2"
        Me.ToolTip1.SetToolTip(Me.chkExternal2, "Enable Range settings for this Hardware")
        Me.chkExternal2.UseVisualStyleBackColor = True
        '
        'chkExternal1
        '
        Me.chkExternal1.AutoSize = True
        Me.chkExternal1.Location = New System.Drawing.Point(22, 40)
        Me.chkExternal1.Name = "chkExternal1"
        Me.chkExternal1.Size = New System.Drawing.Size(73, 17)
        Me.chkExternal1.TabIndex = 1
        Me.chkExternal1.Text = "External 1"
        Me.ToolTip1.SetToolTip(Me.chkExternal1, "Enable Range settings for this Hardware")
        Me.chkExternal1.UseVisualStyleBackColor = True
        '
        'chkTracker
        '
        Me.chkTracker.AutoSize = True
        Me.chkTracker.Location = New System.Drawing.Point(22, 17)
        Me.chkTracker.Name = "chkTracker"
        Me.chkTracker.Size = New System.Drawing.Size(99, 17)
        Me.chkTracker.TabIndex = 0
        Me.chkTracker.Text = "Enable Tracker"
        Me.ToolTip1.SetToolTip(Me.chkTracker, "Enable Range settings for this Hardware")
        Me.chkTracker.UseVisualStyleBackColor = True
        '
        'tabStimulus
        '
        Me.tabStimulus.Controls.Add(Me.recStimulusInstructions2)
        Me.tabStimulus.Controls.Add(Me.recStimulusInstructions3)
        Me.tabStimulus.Controls.Add(Me.recStimulusInstructions4)
        Me.tabStimulus.Controls.Add(Me.recStimulusInstructions5)
        Me.tabStimulus.Controls.Add(Me.recStimulusInstructions6)
        Me.tabStimulus.Controls.Add(Me.recStimulusInstructions7)
        Me.tabStimulus.Controls.Add(Me.recStimulusInstructions8)
        Me.tabStimulus.Controls.Add(Me.recStimulusInstructions1)
        Me.tabStimulus.Controls.Add(Me.txtExtId2)
        Me.tabStimulus.Controls.Add(Me.txtExtId3)
        Me.tabStimulus.Controls.Add(Me.txtExtId4)
        Me.tabStimulus.Controls.Add(Me.txtExtId5)
        Me.tabStimulus.Controls.Add(Me.txtExtId6)
        Me.tabStimulus.Controls.Add(Me.txtExtId7)
        Me.tabStimulus.Controls.Add(Me.txtExtId8)
        Me.tabStimulus.Controls.Add(Me.txtExtId1)
        Me.tabStimulus.Controls.Add(Me.Label57)
        Me.tabStimulus.Controls.Add(Me.chkStimulusStore2)
        Me.tabStimulus.Controls.Add(Me.chkStimulusStore3)
        Me.tabStimulus.Controls.Add(Me.chkStimulusStore4)
        Me.tabStimulus.Controls.Add(Me.chkStimulusStore5)
        Me.tabStimulus.Controls.Add(Me.chkStimulusStore6)
        Me.tabStimulus.Controls.Add(Me.chkStimulusStore7)
        Me.tabStimulus.Controls.Add(Me.chkStimulusStore8)
        Me.tabStimulus.Controls.Add(Me.Label56)
        Me.tabStimulus.Controls.Add(Me.chkStimulusStore1)
        Me.tabStimulus.Controls.Add(Me.rtbStimulusInstructions2)
        Me.tabStimulus.Controls.Add(Me.rtbStimulusInstructions3)
        Me.tabStimulus.Controls.Add(Me.rtbStimulusInstructions4)
        Me.tabStimulus.Controls.Add(Me.rtbStimulusInstructions5)
        Me.tabStimulus.Controls.Add(Me.rtbStimulusInstructions6)
        Me.tabStimulus.Controls.Add(Me.rtbStimulusInstructions7)
        Me.tabStimulus.Controls.Add(Me.rtbStimulusInstructions8)
        Me.tabStimulus.Controls.Add(Me.rtbStimulusInstructions1)
        Me.tabStimulus.Controls.Add(Me.btnSetup3)
        Me.tabStimulus.Controls.Add(Me.btnSetup4)
        Me.tabStimulus.Controls.Add(Me.btnSetup5)
        Me.tabStimulus.Controls.Add(Me.btnSetup6)
        Me.tabStimulus.Controls.Add(Me.btnSetup7)
        Me.tabStimulus.Controls.Add(Me.btnSetup8)
        Me.tabStimulus.Controls.Add(Me.btnSetup2)
        Me.tabStimulus.Controls.Add(Me.Label39)
        Me.tabStimulus.Controls.Add(Me.Label38)
        Me.tabStimulus.Controls.Add(Me.btnStimulusInstructions2)
        Me.tabStimulus.Controls.Add(Me.btnStimulusInstructions3)
        Me.tabStimulus.Controls.Add(Me.btnStimulusInstructions4)
        Me.tabStimulus.Controls.Add(Me.btnStimulusInstructions5)
        Me.tabStimulus.Controls.Add(Me.btnStimulusInstructions6)
        Me.tabStimulus.Controls.Add(Me.btnStimulusInstructions7)
        Me.tabStimulus.Controls.Add(Me.btnStimulusInstructions8)
        Me.tabStimulus.Controls.Add(Me.btnStimulusInstructions1)
        Me.tabStimulus.Controls.Add(Me.btnSetup1)
        Me.tabStimulus.Controls.Add(Me.btnStimulusBrowse8)
        Me.tabStimulus.Controls.Add(Me.txtStimulusPath8)
        Me.tabStimulus.Controls.Add(Me.txtStimulusName8)
        Me.tabStimulus.Controls.Add(Me.btnStimulusBrowse7)
        Me.tabStimulus.Controls.Add(Me.txtStimulusPath7)
        Me.tabStimulus.Controls.Add(Me.txtStimulusName7)
        Me.tabStimulus.Controls.Add(Me.btnStimulusBrowse6)
        Me.tabStimulus.Controls.Add(Me.txtStimulusPath6)
        Me.tabStimulus.Controls.Add(Me.txtStimulusName6)
        Me.tabStimulus.Controls.Add(Me.btnStimulusBrowse5)
        Me.tabStimulus.Controls.Add(Me.txtStimulusPath5)
        Me.tabStimulus.Controls.Add(Me.txtStimulusName5)
        Me.tabStimulus.Controls.Add(Me.btnStimulusBrowse4)
        Me.tabStimulus.Controls.Add(Me.txtStimulusPath4)
        Me.tabStimulus.Controls.Add(Me.txtStimulusName4)
        Me.tabStimulus.Controls.Add(Me.btnStimulusBrowse3)
        Me.tabStimulus.Controls.Add(Me.txtStimulusPath3)
        Me.tabStimulus.Controls.Add(Me.txtStimulusName3)
        Me.tabStimulus.Controls.Add(Me.btnStimulusBrowse2)
        Me.tabStimulus.Controls.Add(Me.txtStimulusPath2)
        Me.tabStimulus.Controls.Add(Me.txtStimulusName2)
        Me.tabStimulus.Controls.Add(Me.btnStimulusBrowse1)
        Me.tabStimulus.Controls.Add(Me.txtStimulusPath1)
        Me.tabStimulus.Controls.Add(Me.txtStimulusName1)
        Me.tabStimulus.Location = New System.Drawing.Point(4, 40)
        Me.tabStimulus.Name = "tabStimulus"
        Me.tabStimulus.Size = New System.Drawing.Size(640, 300)
        Me.tabStimulus.TabIndex = 6
        Me.tabStimulus.Text = "Stimulus"
        Me.tabStimulus.UseVisualStyleBackColor = True
        '
        'recStimulusInstructions2
        '
        Me.recStimulusInstructions2.Location = New System.Drawing.Point(246, 246)
        Me.recStimulusInstructions2.Name = "recStimulusInstructions2"
        Me.recStimulusInstructions2.Size = New System.Drawing.Size(22, 18)
        Me.recStimulusInstructions2.TabIndex = 83
        Me.recStimulusInstructions2.Visible = False
        '
        'recStimulusInstructions3
        '
        Me.recStimulusInstructions3.Location = New System.Drawing.Point(274, 246)
        Me.recStimulusInstructions3.Name = "recStimulusInstructions3"
        Me.recStimulusInstructions3.Size = New System.Drawing.Size(22, 18)
        Me.recStimulusInstructions3.TabIndex = 82
        Me.recStimulusInstructions3.Visible = False
        '
        'recStimulusInstructions4
        '
        Me.recStimulusInstructions4.Location = New System.Drawing.Point(307, 247)
        Me.recStimulusInstructions4.Name = "recStimulusInstructions4"
        Me.recStimulusInstructions4.Size = New System.Drawing.Size(22, 18)
        Me.recStimulusInstructions4.TabIndex = 81
        Me.recStimulusInstructions4.Visible = False
        '
        'recStimulusInstructions5
        '
        Me.recStimulusInstructions5.Location = New System.Drawing.Point(349, 247)
        Me.recStimulusInstructions5.Name = "recStimulusInstructions5"
        Me.recStimulusInstructions5.Size = New System.Drawing.Size(22, 18)
        Me.recStimulusInstructions5.TabIndex = 80
        Me.recStimulusInstructions5.Visible = False
        '
        'recStimulusInstructions6
        '
        Me.recStimulusInstructions6.Location = New System.Drawing.Point(377, 247)
        Me.recStimulusInstructions6.Name = "recStimulusInstructions6"
        Me.recStimulusInstructions6.Size = New System.Drawing.Size(22, 18)
        Me.recStimulusInstructions6.TabIndex = 79
        Me.recStimulusInstructions6.Visible = False
        '
        'recStimulusInstructions7
        '
        Me.recStimulusInstructions7.Location = New System.Drawing.Point(405, 247)
        Me.recStimulusInstructions7.Name = "recStimulusInstructions7"
        Me.recStimulusInstructions7.Size = New System.Drawing.Size(22, 18)
        Me.recStimulusInstructions7.TabIndex = 78
        Me.recStimulusInstructions7.Visible = False
        '
        'recStimulusInstructions8
        '
        Me.recStimulusInstructions8.Location = New System.Drawing.Point(433, 247)
        Me.recStimulusInstructions8.Name = "recStimulusInstructions8"
        Me.recStimulusInstructions8.Size = New System.Drawing.Size(22, 18)
        Me.recStimulusInstructions8.TabIndex = 77
        Me.recStimulusInstructions8.Visible = False
        '
        'recStimulusInstructions1
        '
        Me.recStimulusInstructions1.Location = New System.Drawing.Point(215, 246)
        Me.recStimulusInstructions1.Name = "recStimulusInstructions1"
        Me.recStimulusInstructions1.Size = New System.Drawing.Size(22, 18)
        Me.recStimulusInstructions1.TabIndex = 76
        Me.recStimulusInstructions1.Visible = False
        '
        'txtExtId2
        '
        Me.txtExtId2.Location = New System.Drawing.Point(601, 55)
        Me.txtExtId2.Name = "txtExtId2"
        Me.txtExtId2.ReadOnly = True
        Me.txtExtId2.Size = New System.Drawing.Size(26, 20)
        Me.txtExtId2.TabIndex = 75
        Me.ToolTip1.SetToolTip(Me.txtExtId2, "System created unique number to identify each stimulus")
        '
        'txtExtId3
        '
        Me.txtExtId3.Location = New System.Drawing.Point(601, 83)
        Me.txtExtId3.Name = "txtExtId3"
        Me.txtExtId3.ReadOnly = True
        Me.txtExtId3.Size = New System.Drawing.Size(26, 20)
        Me.txtExtId3.TabIndex = 74
        Me.ToolTip1.SetToolTip(Me.txtExtId3, "System created unique number to identify each stimulus")
        '
        'txtExtId4
        '
        Me.txtExtId4.Location = New System.Drawing.Point(601, 107)
        Me.txtExtId4.Name = "txtExtId4"
        Me.txtExtId4.ReadOnly = True
        Me.txtExtId4.Size = New System.Drawing.Size(26, 20)
        Me.txtExtId4.TabIndex = 73
        Me.ToolTip1.SetToolTip(Me.txtExtId4, "System created unique number to identify each stimulus")
        '
        'txtExtId5
        '
        Me.txtExtId5.Location = New System.Drawing.Point(601, 133)
        Me.txtExtId5.Name = "txtExtId5"
        Me.txtExtId5.ReadOnly = True
        Me.txtExtId5.Size = New System.Drawing.Size(26, 20)
        Me.txtExtId5.TabIndex = 72
        Me.ToolTip1.SetToolTip(Me.txtExtId5, "System created unique number to identify each stimulus")
        '
        'txtExtId6
        '
        Me.txtExtId6.Location = New System.Drawing.Point(601, 159)
        Me.txtExtId6.Name = "txtExtId6"
        Me.txtExtId6.ReadOnly = True
        Me.txtExtId6.Size = New System.Drawing.Size(26, 20)
        Me.txtExtId6.TabIndex = 71
        Me.ToolTip1.SetToolTip(Me.txtExtId6, "System created unique number to identify each stimulus")
        '
        'txtExtId7
        '
        Me.txtExtId7.Location = New System.Drawing.Point(601, 185)
        Me.txtExtId7.Name = "txtExtId7"
        Me.txtExtId7.ReadOnly = True
        Me.txtExtId7.Size = New System.Drawing.Size(26, 20)
        Me.txtExtId7.TabIndex = 70
        Me.ToolTip1.SetToolTip(Me.txtExtId7, "System created unique number to identify each stimulus")
        '
        'txtExtId8
        '
        Me.txtExtId8.Location = New System.Drawing.Point(601, 211)
        Me.txtExtId8.Name = "txtExtId8"
        Me.txtExtId8.ReadOnly = True
        Me.txtExtId8.Size = New System.Drawing.Size(26, 20)
        Me.txtExtId8.TabIndex = 69
        Me.ToolTip1.SetToolTip(Me.txtExtId8, "System created unique number to identify each stimulus")
        '
        'txtExtId1
        '
        Me.txtExtId1.Location = New System.Drawing.Point(601, 29)
        Me.txtExtId1.Name = "txtExtId1"
        Me.txtExtId1.ReadOnly = True
        Me.txtExtId1.Size = New System.Drawing.Size(26, 20)
        Me.txtExtId1.TabIndex = 68
        Me.ToolTip1.SetToolTip(Me.txtExtId1, "System created unique number to identify each stimulus")
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(603, 10)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(16, 13)
        Me.Label57.TabIndex = 67
        Me.Label57.Text = "Id"
        '
        'chkStimulusStore2
        '
        Me.chkStimulusStore2.AutoSize = True
        Me.chkStimulusStore2.Location = New System.Drawing.Point(420, 56)
        Me.chkStimulusStore2.Name = "chkStimulusStore2"
        Me.chkStimulusStore2.Size = New System.Drawing.Size(15, 14)
        Me.chkStimulusStore2.TabIndex = 66
        Me.ToolTip1.SetToolTip(Me.chkStimulusStore2, "Check to store the Stimulus file in the database")
        Me.chkStimulusStore2.UseVisualStyleBackColor = True
        '
        'chkStimulusStore3
        '
        Me.chkStimulusStore3.AutoSize = True
        Me.chkStimulusStore3.Location = New System.Drawing.Point(420, 82)
        Me.chkStimulusStore3.Name = "chkStimulusStore3"
        Me.chkStimulusStore3.Size = New System.Drawing.Size(15, 14)
        Me.chkStimulusStore3.TabIndex = 65
        Me.ToolTip1.SetToolTip(Me.chkStimulusStore3, "Check to store the Stimulus file in the database")
        Me.chkStimulusStore3.UseVisualStyleBackColor = True
        '
        'chkStimulusStore4
        '
        Me.chkStimulusStore4.AutoSize = True
        Me.chkStimulusStore4.Location = New System.Drawing.Point(420, 110)
        Me.chkStimulusStore4.Name = "chkStimulusStore4"
        Me.chkStimulusStore4.Size = New System.Drawing.Size(15, 14)
        Me.chkStimulusStore4.TabIndex = 64
        Me.ToolTip1.SetToolTip(Me.chkStimulusStore4, "Check to store the Stimulus file in the database")
        Me.chkStimulusStore4.UseVisualStyleBackColor = True
        '
        'chkStimulusStore5
        '
        Me.chkStimulusStore5.AutoSize = True
        Me.chkStimulusStore5.Location = New System.Drawing.Point(420, 136)
        Me.chkStimulusStore5.Name = "chkStimulusStore5"
        Me.chkStimulusStore5.Size = New System.Drawing.Size(15, 14)
        Me.chkStimulusStore5.TabIndex = 63
        Me.ToolTip1.SetToolTip(Me.chkStimulusStore5, "Check to store the Stimulus file in the database")
        Me.chkStimulusStore5.UseVisualStyleBackColor = True
        '
        'chkStimulusStore6
        '
        Me.chkStimulusStore6.AutoSize = True
        Me.chkStimulusStore6.Location = New System.Drawing.Point(420, 162)
        Me.chkStimulusStore6.Name = "chkStimulusStore6"
        Me.chkStimulusStore6.Size = New System.Drawing.Size(15, 14)
        Me.chkStimulusStore6.TabIndex = 62
        Me.ToolTip1.SetToolTip(Me.chkStimulusStore6, "Check to store the Stimulus file in the database")
        Me.chkStimulusStore6.UseVisualStyleBackColor = True
        '
        'chkStimulusStore7
        '
        Me.chkStimulusStore7.AutoSize = True
        Me.chkStimulusStore7.Location = New System.Drawing.Point(420, 188)
        Me.chkStimulusStore7.Name = "chkStimulusStore7"
        Me.chkStimulusStore7.Size = New System.Drawing.Size(15, 14)
        Me.chkStimulusStore7.TabIndex = 61
        Me.ToolTip1.SetToolTip(Me.chkStimulusStore7, "Check to store the Stimulus file in the database")
        Me.chkStimulusStore7.UseVisualStyleBackColor = True
        '
        'chkStimulusStore8
        '
        Me.chkStimulusStore8.AutoSize = True
        Me.chkStimulusStore8.Location = New System.Drawing.Point(420, 214)
        Me.chkStimulusStore8.Name = "chkStimulusStore8"
        Me.chkStimulusStore8.Size = New System.Drawing.Size(15, 14)
        Me.chkStimulusStore8.TabIndex = 60
        Me.ToolTip1.SetToolTip(Me.chkStimulusStore8, "Check to store the Stimulus file in the database")
        Me.chkStimulusStore8.UseVisualStyleBackColor = True
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(416, 10)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(32, 13)
        Me.Label56.TabIndex = 59
        Me.Label56.Text = "Store"
        '
        'chkStimulusStore1
        '
        Me.chkStimulusStore1.AutoSize = True
        Me.chkStimulusStore1.Location = New System.Drawing.Point(420, 29)
        Me.chkStimulusStore1.Name = "chkStimulusStore1"
        Me.chkStimulusStore1.Size = New System.Drawing.Size(15, 14)
        Me.chkStimulusStore1.TabIndex = 58
        Me.ToolTip1.SetToolTip(Me.chkStimulusStore1, "Check to store the Stimulus file in the database")
        Me.chkStimulusStore1.UseVisualStyleBackColor = True
        '
        'rtbStimulusInstructions2
        '
        Me.rtbStimulusInstructions2.Location = New System.Drawing.Point(32, 246)
        Me.rtbStimulusInstructions2.Name = "rtbStimulusInstructions2"
        Me.rtbStimulusInstructions2.Size = New System.Drawing.Size(19, 19)
        Me.rtbStimulusInstructions2.TabIndex = 57
        Me.rtbStimulusInstructions2.Text = ""
        Me.rtbStimulusInstructions2.Visible = False
        '
        'rtbStimulusInstructions3
        '
        Me.rtbStimulusInstructions3.Location = New System.Drawing.Point(61, 246)
        Me.rtbStimulusInstructions3.Name = "rtbStimulusInstructions3"
        Me.rtbStimulusInstructions3.Size = New System.Drawing.Size(19, 19)
        Me.rtbStimulusInstructions3.TabIndex = 56
        Me.rtbStimulusInstructions3.Text = ""
        Me.rtbStimulusInstructions3.Visible = False
        '
        'rtbStimulusInstructions4
        '
        Me.rtbStimulusInstructions4.Location = New System.Drawing.Point(86, 246)
        Me.rtbStimulusInstructions4.Name = "rtbStimulusInstructions4"
        Me.rtbStimulusInstructions4.Size = New System.Drawing.Size(19, 19)
        Me.rtbStimulusInstructions4.TabIndex = 55
        Me.rtbStimulusInstructions4.Text = ""
        Me.rtbStimulusInstructions4.Visible = False
        '
        'rtbStimulusInstructions5
        '
        Me.rtbStimulusInstructions5.Location = New System.Drawing.Point(111, 246)
        Me.rtbStimulusInstructions5.Name = "rtbStimulusInstructions5"
        Me.rtbStimulusInstructions5.Size = New System.Drawing.Size(19, 19)
        Me.rtbStimulusInstructions5.TabIndex = 54
        Me.rtbStimulusInstructions5.Text = ""
        Me.rtbStimulusInstructions5.Visible = False
        '
        'rtbStimulusInstructions6
        '
        Me.rtbStimulusInstructions6.Location = New System.Drawing.Point(136, 246)
        Me.rtbStimulusInstructions6.Name = "rtbStimulusInstructions6"
        Me.rtbStimulusInstructions6.Size = New System.Drawing.Size(19, 19)
        Me.rtbStimulusInstructions6.TabIndex = 53
        Me.rtbStimulusInstructions6.Text = ""
        Me.rtbStimulusInstructions6.Visible = False
        '
        'rtbStimulusInstructions7
        '
        Me.rtbStimulusInstructions7.Location = New System.Drawing.Point(161, 246)
        Me.rtbStimulusInstructions7.Name = "rtbStimulusInstructions7"
        Me.rtbStimulusInstructions7.Size = New System.Drawing.Size(19, 19)
        Me.rtbStimulusInstructions7.TabIndex = 52
        Me.rtbStimulusInstructions7.Text = ""
        Me.rtbStimulusInstructions7.Visible = False
        '
        'rtbStimulusInstructions8
        '
        Me.rtbStimulusInstructions8.Location = New System.Drawing.Point(186, 246)
        Me.rtbStimulusInstructions8.Name = "rtbStimulusInstructions8"
        Me.rtbStimulusInstructions8.Size = New System.Drawing.Size(19, 19)
        Me.rtbStimulusInstructions8.TabIndex = 51
        Me.rtbStimulusInstructions8.Text = ""
        Me.rtbStimulusInstructions8.Visible = False
        '
        'rtbStimulusInstructions1
        '
        Me.rtbStimulusInstructions1.Location = New System.Drawing.Point(7, 246)
        Me.rtbStimulusInstructions1.Name = "rtbStimulusInstructions1"
        Me.rtbStimulusInstructions1.Size = New System.Drawing.Size(19, 19)
        Me.rtbStimulusInstructions1.TabIndex = 50
        Me.rtbStimulusInstructions1.Text = ""
        Me.rtbStimulusInstructions1.Visible = False
        '
        'btnSetup3
        '
        Me.btnSetup3.Location = New System.Drawing.Point(445, 77)
        Me.btnSetup3.Name = "btnSetup3"
        Me.btnSetup3.Size = New System.Drawing.Size(56, 23)
        Me.btnSetup3.TabIndex = 49
        Me.btnSetup3.Text = "Setup ..."
        Me.ToolTip1.SetToolTip(Me.btnSetup3, "Click to start the Stimulus setup program to create Stimulus XML files")
        Me.btnSetup3.UseVisualStyleBackColor = True
        '
        'btnSetup4
        '
        Me.btnSetup4.Location = New System.Drawing.Point(445, 105)
        Me.btnSetup4.Name = "btnSetup4"
        Me.btnSetup4.Size = New System.Drawing.Size(56, 23)
        Me.btnSetup4.TabIndex = 48
        Me.btnSetup4.Text = "Setup ..."
        Me.ToolTip1.SetToolTip(Me.btnSetup4, "Click to start the Stimulus setup program to create Stimulus XML files")
        Me.btnSetup4.UseVisualStyleBackColor = True
        '
        'btnSetup5
        '
        Me.btnSetup5.Location = New System.Drawing.Point(445, 131)
        Me.btnSetup5.Name = "btnSetup5"
        Me.btnSetup5.Size = New System.Drawing.Size(56, 23)
        Me.btnSetup5.TabIndex = 47
        Me.btnSetup5.Text = "Setup ..."
        Me.ToolTip1.SetToolTip(Me.btnSetup5, "Click to start the Stimulus setup program to create Stimulus XML files")
        Me.btnSetup5.UseVisualStyleBackColor = True
        '
        'btnSetup6
        '
        Me.btnSetup6.Location = New System.Drawing.Point(445, 157)
        Me.btnSetup6.Name = "btnSetup6"
        Me.btnSetup6.Size = New System.Drawing.Size(56, 23)
        Me.btnSetup6.TabIndex = 46
        Me.btnSetup6.Text = "Setup ..."
        Me.ToolTip1.SetToolTip(Me.btnSetup6, "Click to start the Stimulus setup program to create Stimulus XML files")
        Me.btnSetup6.UseVisualStyleBackColor = True
        '
        'btnSetup7
        '
        Me.btnSetup7.Location = New System.Drawing.Point(445, 183)
        Me.btnSetup7.Name = "btnSetup7"
        Me.btnSetup7.Size = New System.Drawing.Size(56, 23)
        Me.btnSetup7.TabIndex = 45
        Me.btnSetup7.Text = "Setup ..."
        Me.ToolTip1.SetToolTip(Me.btnSetup7, "Click to start the Stimulus setup program to create Stimulus XML files")
        Me.btnSetup7.UseVisualStyleBackColor = True
        '
        'btnSetup8
        '
        Me.btnSetup8.Location = New System.Drawing.Point(445, 209)
        Me.btnSetup8.Name = "btnSetup8"
        Me.btnSetup8.Size = New System.Drawing.Size(56, 23)
        Me.btnSetup8.TabIndex = 44
        Me.btnSetup8.Text = "Setup ..."
        Me.ToolTip1.SetToolTip(Me.btnSetup8, "Click to start the Stimulus setup program to create Stimulus XML files")
        Me.btnSetup8.UseVisualStyleBackColor = True
        '
        'btnSetup2
        '
        Me.btnSetup2.Location = New System.Drawing.Point(445, 51)
        Me.btnSetup2.Name = "btnSetup2"
        Me.btnSetup2.Size = New System.Drawing.Size(56, 23)
        Me.btnSetup2.TabIndex = 43
        Me.btnSetup2.Text = "Setup ..."
        Me.ToolTip1.SetToolTip(Me.btnSetup2, "Click to start the Stimulus setup program to create Stimulus XML files")
        Me.btnSetup2.UseVisualStyleBackColor = True
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(106, 10)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(48, 13)
        Me.Label39.TabIndex = 42
        Me.Label39.Text = "File Path"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(4, 10)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(35, 13)
        Me.Label38.TabIndex = 41
        Me.Label38.Text = "Name"
        '
        'btnStimulusInstructions2
        '
        Me.btnStimulusInstructions2.Location = New System.Drawing.Point(507, 53)
        Me.btnStimulusInstructions2.Name = "btnStimulusInstructions2"
        Me.btnStimulusInstructions2.Size = New System.Drawing.Size(87, 23)
        Me.btnStimulusInstructions2.TabIndex = 40
        Me.btnStimulusInstructions2.Text = "Instructions..."
        Me.ToolTip1.SetToolTip(Me.btnStimulusInstructions2, "Click to enter the Stimulus instructions")
        Me.btnStimulusInstructions2.UseVisualStyleBackColor = True
        '
        'btnStimulusInstructions3
        '
        Me.btnStimulusInstructions3.Location = New System.Drawing.Point(507, 79)
        Me.btnStimulusInstructions3.Name = "btnStimulusInstructions3"
        Me.btnStimulusInstructions3.Size = New System.Drawing.Size(87, 23)
        Me.btnStimulusInstructions3.TabIndex = 39
        Me.btnStimulusInstructions3.Text = "Instructions..."
        Me.ToolTip1.SetToolTip(Me.btnStimulusInstructions3, "Click to enter the Stimulus instructions")
        Me.btnStimulusInstructions3.UseVisualStyleBackColor = True
        '
        'btnStimulusInstructions4
        '
        Me.btnStimulusInstructions4.Location = New System.Drawing.Point(506, 105)
        Me.btnStimulusInstructions4.Name = "btnStimulusInstructions4"
        Me.btnStimulusInstructions4.Size = New System.Drawing.Size(87, 23)
        Me.btnStimulusInstructions4.TabIndex = 38
        Me.btnStimulusInstructions4.Text = "Instructions..."
        Me.ToolTip1.SetToolTip(Me.btnStimulusInstructions4, "Click to enter the Stimulus instructions")
        Me.btnStimulusInstructions4.UseVisualStyleBackColor = True
        '
        'btnStimulusInstructions5
        '
        Me.btnStimulusInstructions5.Location = New System.Drawing.Point(507, 131)
        Me.btnStimulusInstructions5.Name = "btnStimulusInstructions5"
        Me.btnStimulusInstructions5.Size = New System.Drawing.Size(87, 23)
        Me.btnStimulusInstructions5.TabIndex = 37
        Me.btnStimulusInstructions5.Text = "Instructions..."
        Me.ToolTip1.SetToolTip(Me.btnStimulusInstructions5, "Click to enter the Stimulus instructions")
        Me.btnStimulusInstructions5.UseVisualStyleBackColor = True
        '
        'btnStimulusInstructions6
        '
        Me.btnStimulusInstructions6.Location = New System.Drawing.Point(507, 157)
        Me.btnStimulusInstructions6.Name = "btnStimulusInstructions6"
        Me.btnStimulusInstructions6.Size = New System.Drawing.Size(87, 23)
        Me.btnStimulusInstructions6.TabIndex = 36
        Me.btnStimulusInstructions6.Text = "Instructions..."
        Me.ToolTip1.SetToolTip(Me.btnStimulusInstructions6, "Click to enter the Stimulus instructions")
        Me.btnStimulusInstructions6.UseVisualStyleBackColor = True
        '
        'btnStimulusInstructions7
        '
        Me.btnStimulusInstructions7.Location = New System.Drawing.Point(507, 183)
        Me.btnStimulusInstructions7.Name = "btnStimulusInstructions7"
        Me.btnStimulusInstructions7.Size = New System.Drawing.Size(87, 23)
        Me.btnStimulusInstructions7.TabIndex = 35
        Me.btnStimulusInstructions7.Text = "Instructions..."
        Me.ToolTip1.SetToolTip(Me.btnStimulusInstructions7, "Click to enter the Stimulus instructions")
        Me.btnStimulusInstructions7.UseVisualStyleBackColor = True
        '
        'btnStimulusInstructions8
        '
        Me.btnStimulusInstructions8.Location = New System.Drawing.Point(507, 209)
        Me.btnStimulusInstructions8.Name = "btnStimulusInstructions8"
        Me.btnStimulusInstructions8.Size = New System.Drawing.Size(87, 23)
        Me.btnStimulusInstructions8.TabIndex = 34
        Me.btnStimulusInstructions8.Text = "Instructions..."
        Me.ToolTip1.SetToolTip(Me.btnStimulusInstructions8, "Click to enter the Stimulus instructions")
        Me.btnStimulusInstructions8.UseVisualStyleBackColor = True
        '
        'btnStimulusInstructions1
        '
        Me.btnStimulusInstructions1.Location = New System.Drawing.Point(507, 27)
        Me.btnStimulusInstructions1.Name = "btnStimulusInstructions1"
        Me.btnStimulusInstructions1.Size = New System.Drawing.Size(87, 23)
        Me.btnStimulusInstructions1.TabIndex = 33
        Me.btnStimulusInstructions1.Text = "Instructions..."
        Me.ToolTip1.SetToolTip(Me.btnStimulusInstructions1, "Click to enter the Stimulus instructions")
        Me.btnStimulusInstructions1.UseVisualStyleBackColor = True
        '
        'btnSetup1
        '
        Me.btnSetup1.Location = New System.Drawing.Point(445, 27)
        Me.btnSetup1.Name = "btnSetup1"
        Me.btnSetup1.Size = New System.Drawing.Size(56, 23)
        Me.btnSetup1.TabIndex = 24
        Me.btnSetup1.Text = "Setup ..."
        Me.ToolTip1.SetToolTip(Me.btnSetup1, "Click to start the Stimulus setup program to create Stimulus XML files")
        Me.btnSetup1.UseVisualStyleBackColor = True
        '
        'btnStimulusBrowse8
        '
        Me.btnStimulusBrowse8.Location = New System.Drawing.Point(338, 209)
        Me.btnStimulusBrowse8.Name = "btnStimulusBrowse8"
        Me.btnStimulusBrowse8.Size = New System.Drawing.Size(75, 23)
        Me.btnStimulusBrowse8.TabIndex = 23
        Me.btnStimulusBrowse8.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.btnStimulusBrowse8, "Click to browse to the Stimulus XML file")
        Me.btnStimulusBrowse8.UseVisualStyleBackColor = True
        '
        'txtStimulusPath8
        '
        Me.txtStimulusPath8.Location = New System.Drawing.Point(106, 211)
        Me.txtStimulusPath8.Name = "txtStimulusPath8"
        Me.txtStimulusPath8.Size = New System.Drawing.Size(226, 20)
        Me.txtStimulusPath8.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.txtStimulusPath8, "Enter the path for the eighth stimulus state")
        '
        'txtStimulusName8
        '
        Me.txtStimulusName8.Location = New System.Drawing.Point(7, 211)
        Me.txtStimulusName8.Name = "txtStimulusName8"
        Me.txtStimulusName8.Size = New System.Drawing.Size(93, 20)
        Me.txtStimulusName8.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.txtStimulusName8, "Enter the name of the eighth stimulus state")
        '
        'btnStimulusBrowse7
        '
        Me.btnStimulusBrowse7.Location = New System.Drawing.Point(338, 183)
        Me.btnStimulusBrowse7.Name = "btnStimulusBrowse7"
        Me.btnStimulusBrowse7.Size = New System.Drawing.Size(75, 23)
        Me.btnStimulusBrowse7.TabIndex = 20
        Me.btnStimulusBrowse7.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.btnStimulusBrowse7, "Click to browse to the Stimulus XML file")
        Me.btnStimulusBrowse7.UseVisualStyleBackColor = True
        '
        'txtStimulusPath7
        '
        Me.txtStimulusPath7.Location = New System.Drawing.Point(106, 185)
        Me.txtStimulusPath7.Name = "txtStimulusPath7"
        Me.txtStimulusPath7.Size = New System.Drawing.Size(226, 20)
        Me.txtStimulusPath7.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.txtStimulusPath7, "Enter the path for the seventh stimulus state")
        '
        'txtStimulusName7
        '
        Me.txtStimulusName7.Location = New System.Drawing.Point(7, 185)
        Me.txtStimulusName7.Name = "txtStimulusName7"
        Me.txtStimulusName7.Size = New System.Drawing.Size(93, 20)
        Me.txtStimulusName7.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.txtStimulusName7, "Enter the name of the seventh stimulus state")
        '
        'btnStimulusBrowse6
        '
        Me.btnStimulusBrowse6.Location = New System.Drawing.Point(338, 157)
        Me.btnStimulusBrowse6.Name = "btnStimulusBrowse6"
        Me.btnStimulusBrowse6.Size = New System.Drawing.Size(75, 23)
        Me.btnStimulusBrowse6.TabIndex = 17
        Me.btnStimulusBrowse6.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.btnStimulusBrowse6, "Click to browse to the Stimulus XML file")
        Me.btnStimulusBrowse6.UseVisualStyleBackColor = True
        '
        'txtStimulusPath6
        '
        Me.txtStimulusPath6.Location = New System.Drawing.Point(106, 159)
        Me.txtStimulusPath6.Name = "txtStimulusPath6"
        Me.txtStimulusPath6.Size = New System.Drawing.Size(226, 20)
        Me.txtStimulusPath6.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.txtStimulusPath6, "Enter the path for the sixth stimulus state")
        '
        'txtStimulusName6
        '
        Me.txtStimulusName6.Location = New System.Drawing.Point(7, 159)
        Me.txtStimulusName6.Name = "txtStimulusName6"
        Me.txtStimulusName6.Size = New System.Drawing.Size(93, 20)
        Me.txtStimulusName6.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.txtStimulusName6, "Enter the name of the sixth stimulus state")
        '
        'btnStimulusBrowse5
        '
        Me.btnStimulusBrowse5.Location = New System.Drawing.Point(338, 131)
        Me.btnStimulusBrowse5.Name = "btnStimulusBrowse5"
        Me.btnStimulusBrowse5.Size = New System.Drawing.Size(75, 23)
        Me.btnStimulusBrowse5.TabIndex = 14
        Me.btnStimulusBrowse5.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.btnStimulusBrowse5, "Click to browse to the Stimulus XML file")
        Me.btnStimulusBrowse5.UseVisualStyleBackColor = True
        '
        'txtStimulusPath5
        '
        Me.txtStimulusPath5.Location = New System.Drawing.Point(106, 133)
        Me.txtStimulusPath5.Name = "txtStimulusPath5"
        Me.txtStimulusPath5.Size = New System.Drawing.Size(226, 20)
        Me.txtStimulusPath5.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.txtStimulusPath5, "Enter the path for the fifth stimulus state")
        '
        'txtStimulusName5
        '
        Me.txtStimulusName5.Location = New System.Drawing.Point(7, 133)
        Me.txtStimulusName5.Name = "txtStimulusName5"
        Me.txtStimulusName5.Size = New System.Drawing.Size(93, 20)
        Me.txtStimulusName5.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.txtStimulusName5, "Enter the name of the fifth stimulus state")
        '
        'btnStimulusBrowse4
        '
        Me.btnStimulusBrowse4.Location = New System.Drawing.Point(338, 105)
        Me.btnStimulusBrowse4.Name = "btnStimulusBrowse4"
        Me.btnStimulusBrowse4.Size = New System.Drawing.Size(75, 23)
        Me.btnStimulusBrowse4.TabIndex = 11
        Me.btnStimulusBrowse4.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.btnStimulusBrowse4, "Click to browse to the Stimulus XML file")
        Me.btnStimulusBrowse4.UseVisualStyleBackColor = True
        '
        'txtStimulusPath4
        '
        Me.txtStimulusPath4.Location = New System.Drawing.Point(106, 107)
        Me.txtStimulusPath4.Name = "txtStimulusPath4"
        Me.txtStimulusPath4.Size = New System.Drawing.Size(226, 20)
        Me.txtStimulusPath4.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.txtStimulusPath4, "Enter the path for the fourth stimulus state")
        '
        'txtStimulusName4
        '
        Me.txtStimulusName4.Location = New System.Drawing.Point(7, 107)
        Me.txtStimulusName4.Name = "txtStimulusName4"
        Me.txtStimulusName4.Size = New System.Drawing.Size(93, 20)
        Me.txtStimulusName4.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.txtStimulusName4, "Enter the name of the fourth stimulus state")
        '
        'btnStimulusBrowse3
        '
        Me.btnStimulusBrowse3.Location = New System.Drawing.Point(338, 79)
        Me.btnStimulusBrowse3.Name = "btnStimulusBrowse3"
        Me.btnStimulusBrowse3.Size = New System.Drawing.Size(75, 23)
        Me.btnStimulusBrowse3.TabIndex = 8
        Me.btnStimulusBrowse3.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.btnStimulusBrowse3, "Click to browse to the Stimulus XML file")
        Me.btnStimulusBrowse3.UseVisualStyleBackColor = True
        '
        'txtStimulusPath3
        '
        Me.txtStimulusPath3.Location = New System.Drawing.Point(106, 81)
        Me.txtStimulusPath3.Name = "txtStimulusPath3"
        Me.txtStimulusPath3.Size = New System.Drawing.Size(226, 20)
        Me.txtStimulusPath3.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.txtStimulusPath3, "Enter the path for the third stimulus state")
        '
        'txtStimulusName3
        '
        Me.txtStimulusName3.Location = New System.Drawing.Point(7, 81)
        Me.txtStimulusName3.Name = "txtStimulusName3"
        Me.txtStimulusName3.Size = New System.Drawing.Size(93, 20)
        Me.txtStimulusName3.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.txtStimulusName3, "Enter the name of the third stimulus state")
        '
        'btnStimulusBrowse2
        '
        Me.btnStimulusBrowse2.Location = New System.Drawing.Point(338, 53)
        Me.btnStimulusBrowse2.Name = "btnStimulusBrowse2"
        Me.btnStimulusBrowse2.Size = New System.Drawing.Size(75, 23)
        Me.btnStimulusBrowse2.TabIndex = 5
        Me.btnStimulusBrowse2.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.btnStimulusBrowse2, "Click to browse to the Stimulus XML file")
        Me.btnStimulusBrowse2.UseVisualStyleBackColor = True
        '
        'txtStimulusPath2
        '
        Me.txtStimulusPath2.Location = New System.Drawing.Point(106, 55)
        Me.txtStimulusPath2.Name = "txtStimulusPath2"
        Me.txtStimulusPath2.Size = New System.Drawing.Size(226, 20)
        Me.txtStimulusPath2.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txtStimulusPath2, "Enter the path for the second stimulus state")
        '
        'txtStimulusName2
        '
        Me.txtStimulusName2.Location = New System.Drawing.Point(7, 53)
        Me.txtStimulusName2.Name = "txtStimulusName2"
        Me.txtStimulusName2.Size = New System.Drawing.Size(93, 20)
        Me.txtStimulusName2.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtStimulusName2, "Enter the name of the second stimulus state")
        '
        'btnStimulusBrowse1
        '
        Me.btnStimulusBrowse1.Location = New System.Drawing.Point(338, 27)
        Me.btnStimulusBrowse1.Name = "btnStimulusBrowse1"
        Me.btnStimulusBrowse1.Size = New System.Drawing.Size(75, 23)
        Me.btnStimulusBrowse1.TabIndex = 2
        Me.btnStimulusBrowse1.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.btnStimulusBrowse1, "Click to browse to the Stimulus XML file")
        Me.btnStimulusBrowse1.UseVisualStyleBackColor = True
        '
        'txtStimulusPath1
        '
        Me.txtStimulusPath1.Location = New System.Drawing.Point(106, 29)
        Me.txtStimulusPath1.Name = "txtStimulusPath1"
        Me.txtStimulusPath1.Size = New System.Drawing.Size(226, 20)
        Me.txtStimulusPath1.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtStimulusPath1, "Enter the path for the first stimulus state")
        '
        'txtStimulusName1
        '
        Me.txtStimulusName1.Location = New System.Drawing.Point(7, 29)
        Me.txtStimulusName1.Name = "txtStimulusName1"
        Me.txtStimulusName1.Size = New System.Drawing.Size(93, 20)
        Me.txtStimulusName1.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txtStimulusName1, "Enter the name of the first stimulus state")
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
        Me.tabExternal1.Location = New System.Drawing.Point(4, 40)
        Me.tabExternal1.Name = "tabExternal1"
        Me.tabExternal1.Size = New System.Drawing.Size(640, 300)
        Me.tabExternal1.TabIndex = 7
        Me.tabExternal1.Text = "External1"
        Me.tabExternal1.UseVisualStyleBackColor = True
        '
        'chkE1Boolean5
        '
        Me.chkE1Boolean5.AutoSize = True
        Me.chkE1Boolean5.Location = New System.Drawing.Point(402, 152)
        Me.chkE1Boolean5.Name = "chkE1Boolean5"
        Me.chkE1Boolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean5.TabIndex = 59
        Me.chkE1Boolean5.Text = "Boolean5"
        Me.chkE1Boolean5.UseVisualStyleBackColor = True
        '
        'chkE1Boolean4
        '
        Me.chkE1Boolean4.AutoSize = True
        Me.chkE1Boolean4.Location = New System.Drawing.Point(402, 125)
        Me.chkE1Boolean4.Name = "chkE1Boolean4"
        Me.chkE1Boolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean4.TabIndex = 58
        Me.chkE1Boolean4.Text = "Boolean4"
        Me.chkE1Boolean4.UseVisualStyleBackColor = True
        '
        'chkE1Boolean3
        '
        Me.chkE1Boolean3.AutoSize = True
        Me.chkE1Boolean3.Location = New System.Drawing.Point(402, 98)
        Me.chkE1Boolean3.Name = "chkE1Boolean3"
        Me.chkE1Boolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean3.TabIndex = 57
        Me.chkE1Boolean3.Text = "Boolean3"
        Me.chkE1Boolean3.UseVisualStyleBackColor = True
        '
        'chkE1Boolean2
        '
        Me.chkE1Boolean2.AutoSize = True
        Me.chkE1Boolean2.Location = New System.Drawing.Point(402, 71)
        Me.chkE1Boolean2.Name = "chkE1Boolean2"
        Me.chkE1Boolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean2.TabIndex = 56
        Me.chkE1Boolean2.Text = "Boolean2"
        Me.chkE1Boolean2.UseVisualStyleBackColor = True
        '
        'chkE1Boolean1
        '
        Me.chkE1Boolean1.AutoSize = True
        Me.chkE1Boolean1.Location = New System.Drawing.Point(402, 44)
        Me.chkE1Boolean1.Name = "chkE1Boolean1"
        Me.chkE1Boolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean1.TabIndex = 55
        Me.chkE1Boolean1.Text = "Boolean1"
        Me.chkE1Boolean1.UseVisualStyleBackColor = True
        '
        'chkE1Boolean0
        '
        Me.chkE1Boolean0.AutoSize = True
        Me.chkE1Boolean0.Location = New System.Drawing.Point(402, 17)
        Me.chkE1Boolean0.Name = "chkE1Boolean0"
        Me.chkE1Boolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE1Boolean0.TabIndex = 54
        Me.chkE1Boolean0.Text = "Boolean0"
        Me.chkE1Boolean0.UseVisualStyleBackColor = True
        '
        'cboE1Setting5
        '
        Me.cboE1Setting5.FormattingEnabled = True
        Me.cboE1Setting5.Location = New System.Drawing.Point(107, 151)
        Me.cboE1Setting5.Name = "cboE1Setting5"
        Me.cboE1Setting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting5.TabIndex = 53
        '
        'lblE1Text5
        '
        Me.lblE1Text5.AutoSize = True
        Me.lblE1Text5.Location = New System.Drawing.Point(213, 155)
        Me.lblE1Text5.Name = "lblE1Text5"
        Me.lblE1Text5.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text5.TabIndex = 52
        Me.lblE1Text5.Text = "Text5"
        '
        'cboE1Setting4
        '
        Me.cboE1Setting4.FormattingEnabled = True
        Me.cboE1Setting4.Location = New System.Drawing.Point(107, 124)
        Me.cboE1Setting4.Name = "cboE1Setting4"
        Me.cboE1Setting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting4.TabIndex = 51
        '
        'lblE1Text4
        '
        Me.lblE1Text4.AutoSize = True
        Me.lblE1Text4.Location = New System.Drawing.Point(213, 128)
        Me.lblE1Text4.Name = "lblE1Text4"
        Me.lblE1Text4.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text4.TabIndex = 50
        Me.lblE1Text4.Text = "Text4"
        '
        'cboE1Setting3
        '
        Me.cboE1Setting3.FormattingEnabled = True
        Me.cboE1Setting3.Location = New System.Drawing.Point(107, 97)
        Me.cboE1Setting3.Name = "cboE1Setting3"
        Me.cboE1Setting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting3.TabIndex = 49
        '
        'lblE1Text3
        '
        Me.lblE1Text3.AutoSize = True
        Me.lblE1Text3.Location = New System.Drawing.Point(213, 101)
        Me.lblE1Text3.Name = "lblE1Text3"
        Me.lblE1Text3.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text3.TabIndex = 48
        Me.lblE1Text3.Text = "Text3"
        '
        'cboE1Setting2
        '
        Me.cboE1Setting2.FormattingEnabled = True
        Me.cboE1Setting2.Location = New System.Drawing.Point(107, 70)
        Me.cboE1Setting2.Name = "cboE1Setting2"
        Me.cboE1Setting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting2.TabIndex = 47
        '
        'lblE1Text2
        '
        Me.lblE1Text2.AutoSize = True
        Me.lblE1Text2.Location = New System.Drawing.Point(213, 75)
        Me.lblE1Text2.Name = "lblE1Text2"
        Me.lblE1Text2.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text2.TabIndex = 46
        Me.lblE1Text2.Text = "Text2"
        '
        'cboE1Setting1
        '
        Me.cboE1Setting1.FormattingEnabled = True
        Me.cboE1Setting1.Location = New System.Drawing.Point(107, 43)
        Me.cboE1Setting1.Name = "cboE1Setting1"
        Me.cboE1Setting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting1.TabIndex = 45
        '
        'lblE1Text1
        '
        Me.lblE1Text1.AutoSize = True
        Me.lblE1Text1.Location = New System.Drawing.Point(213, 51)
        Me.lblE1Text1.Name = "lblE1Text1"
        Me.lblE1Text1.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text1.TabIndex = 44
        Me.lblE1Text1.Text = "Text1"
        '
        'cboE1Setting0
        '
        Me.cboE1Setting0.FormattingEnabled = True
        Me.cboE1Setting0.Location = New System.Drawing.Point(107, 16)
        Me.cboE1Setting0.Name = "cboE1Setting0"
        Me.cboE1Setting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE1Setting0.TabIndex = 43
        '
        'lblE1Text0
        '
        Me.lblE1Text0.AutoSize = True
        Me.lblE1Text0.Location = New System.Drawing.Point(213, 19)
        Me.lblE1Text0.Name = "lblE1Text0"
        Me.lblE1Text0.Size = New System.Drawing.Size(34, 13)
        Me.lblE1Text0.TabIndex = 42
        Me.lblE1Text0.Text = "Text0"
        '
        'txtE1Text5
        '
        Me.txtE1Text5.Location = New System.Drawing.Point(296, 151)
        Me.txtE1Text5.Name = "txtE1Text5"
        Me.txtE1Text5.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text5.TabIndex = 41
        '
        'lblE1Setting5
        '
        Me.lblE1Setting5.AutoSize = True
        Me.lblE1Setting5.Location = New System.Drawing.Point(24, 155)
        Me.lblE1Setting5.Name = "lblE1Setting5"
        Me.lblE1Setting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting5.TabIndex = 40
        Me.lblE1Setting5.Text = "Setting5"
        '
        'txtE1Text4
        '
        Me.txtE1Text4.Location = New System.Drawing.Point(296, 124)
        Me.txtE1Text4.Name = "txtE1Text4"
        Me.txtE1Text4.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text4.TabIndex = 39
        '
        'lblE1Setting4
        '
        Me.lblE1Setting4.AutoSize = True
        Me.lblE1Setting4.Location = New System.Drawing.Point(24, 128)
        Me.lblE1Setting4.Name = "lblE1Setting4"
        Me.lblE1Setting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting4.TabIndex = 38
        Me.lblE1Setting4.Text = "Setting4"
        '
        'txtE1Text3
        '
        Me.txtE1Text3.Location = New System.Drawing.Point(296, 97)
        Me.txtE1Text3.Name = "txtE1Text3"
        Me.txtE1Text3.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text3.TabIndex = 37
        '
        'lblE1Setting3
        '
        Me.lblE1Setting3.AutoSize = True
        Me.lblE1Setting3.Location = New System.Drawing.Point(24, 101)
        Me.lblE1Setting3.Name = "lblE1Setting3"
        Me.lblE1Setting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting3.TabIndex = 36
        Me.lblE1Setting3.Text = "Setting3"
        '
        'txtE1Text2
        '
        Me.txtE1Text2.Location = New System.Drawing.Point(296, 71)
        Me.txtE1Text2.Name = "txtE1Text2"
        Me.txtE1Text2.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text2.TabIndex = 35
        '
        'lblE1Setting2
        '
        Me.lblE1Setting2.AutoSize = True
        Me.lblE1Setting2.Location = New System.Drawing.Point(24, 74)
        Me.lblE1Setting2.Name = "lblE1Setting2"
        Me.lblE1Setting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting2.TabIndex = 34
        Me.lblE1Setting2.Text = "Setting2"
        '
        'txtE1Text1
        '
        Me.txtE1Text1.Location = New System.Drawing.Point(296, 43)
        Me.txtE1Text1.Name = "txtE1Text1"
        Me.txtE1Text1.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text1.TabIndex = 33
        '
        'lblE1Setting1
        '
        Me.lblE1Setting1.AutoSize = True
        Me.lblE1Setting1.Location = New System.Drawing.Point(24, 47)
        Me.lblE1Setting1.Name = "lblE1Setting1"
        Me.lblE1Setting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting1.TabIndex = 32
        Me.lblE1Setting1.Text = "Setting1"
        '
        'txtE1Text0
        '
        Me.txtE1Text0.Location = New System.Drawing.Point(296, 16)
        Me.txtE1Text0.Name = "txtE1Text0"
        Me.txtE1Text0.Size = New System.Drawing.Size(100, 20)
        Me.txtE1Text0.TabIndex = 31
        '
        'lblE1Setting0
        '
        Me.lblE1Setting0.AutoSize = True
        Me.lblE1Setting0.Location = New System.Drawing.Point(24, 19)
        Me.lblE1Setting0.Name = "lblE1Setting0"
        Me.lblE1Setting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE1Setting0.TabIndex = 30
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
        Me.tabExternal2.Location = New System.Drawing.Point(4, 40)
        Me.tabExternal2.Name = "tabExternal2"
        Me.tabExternal2.Size = New System.Drawing.Size(640, 300)
        Me.tabExternal2.TabIndex = 8
        Me.tabExternal2.Text = "External2"
        Me.tabExternal2.UseVisualStyleBackColor = True
        '
        'chkE2Boolean5
        '
        Me.chkE2Boolean5.AutoSize = True
        Me.chkE2Boolean5.Location = New System.Drawing.Point(402, 157)
        Me.chkE2Boolean5.Name = "chkE2Boolean5"
        Me.chkE2Boolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE2Boolean5.TabIndex = 59
        Me.chkE2Boolean5.Text = "Boolean5"
        Me.chkE2Boolean5.UseVisualStyleBackColor = True
        '
        'chkE2Boolean4
        '
        Me.chkE2Boolean4.AutoSize = True
        Me.chkE2Boolean4.Location = New System.Drawing.Point(402, 130)
        Me.chkE2Boolean4.Name = "chkE2Boolean4"
        Me.chkE2Boolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE2Boolean4.TabIndex = 58
        Me.chkE2Boolean4.Text = "Boolean4"
        Me.chkE2Boolean4.UseVisualStyleBackColor = True
        '
        'chkE2Boolean3
        '
        Me.chkE2Boolean3.AutoSize = True
        Me.chkE2Boolean3.Location = New System.Drawing.Point(402, 103)
        Me.chkE2Boolean3.Name = "chkE2Boolean3"
        Me.chkE2Boolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE2Boolean3.TabIndex = 57
        Me.chkE2Boolean3.Text = "Boolean3"
        Me.chkE2Boolean3.UseVisualStyleBackColor = True
        '
        'chkE2Boolean2
        '
        Me.chkE2Boolean2.AutoSize = True
        Me.chkE2Boolean2.Location = New System.Drawing.Point(402, 76)
        Me.chkE2Boolean2.Name = "chkE2Boolean2"
        Me.chkE2Boolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE2Boolean2.TabIndex = 56
        Me.chkE2Boolean2.Text = "Boolean2"
        Me.chkE2Boolean2.UseVisualStyleBackColor = True
        '
        'chkE2Boolean1
        '
        Me.chkE2Boolean1.AutoSize = True
        Me.chkE2Boolean1.Location = New System.Drawing.Point(402, 49)
        Me.chkE2Boolean1.Name = "chkE2Boolean1"
        Me.chkE2Boolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE2Boolean1.TabIndex = 55
        Me.chkE2Boolean1.Text = "Boolean1"
        Me.chkE2Boolean1.UseVisualStyleBackColor = True
        '
        'chkE2Boolean0
        '
        Me.chkE2Boolean0.AutoSize = True
        Me.chkE2Boolean0.Location = New System.Drawing.Point(402, 22)
        Me.chkE2Boolean0.Name = "chkE2Boolean0"
        Me.chkE2Boolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE2Boolean0.TabIndex = 54
        Me.chkE2Boolean0.Text = "Boolean0"
        Me.chkE2Boolean0.UseVisualStyleBackColor = True
        '
        'cboE2Setting5
        '
        Me.cboE2Setting5.FormattingEnabled = True
        Me.cboE2Setting5.Location = New System.Drawing.Point(107, 156)
        Me.cboE2Setting5.Name = "cboE2Setting5"
        Me.cboE2Setting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE2Setting5.TabIndex = 53
        '
        'lblE2Text5
        '
        Me.lblE2Text5.AutoSize = True
        Me.lblE2Text5.Location = New System.Drawing.Point(213, 160)
        Me.lblE2Text5.Name = "lblE2Text5"
        Me.lblE2Text5.Size = New System.Drawing.Size(34, 13)
        Me.lblE2Text5.TabIndex = 52
        Me.lblE2Text5.Text = "Text5"
        '
        'cboE2Setting4
        '
        Me.cboE2Setting4.FormattingEnabled = True
        Me.cboE2Setting4.Location = New System.Drawing.Point(107, 129)
        Me.cboE2Setting4.Name = "cboE2Setting4"
        Me.cboE2Setting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE2Setting4.TabIndex = 51
        '
        'lblE2Text4
        '
        Me.lblE2Text4.AutoSize = True
        Me.lblE2Text4.Location = New System.Drawing.Point(213, 133)
        Me.lblE2Text4.Name = "lblE2Text4"
        Me.lblE2Text4.Size = New System.Drawing.Size(34, 13)
        Me.lblE2Text4.TabIndex = 50
        Me.lblE2Text4.Text = "Text4"
        '
        'cboE2Setting3
        '
        Me.cboE2Setting3.FormattingEnabled = True
        Me.cboE2Setting3.Location = New System.Drawing.Point(107, 102)
        Me.cboE2Setting3.Name = "cboE2Setting3"
        Me.cboE2Setting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE2Setting3.TabIndex = 49
        '
        'lblE2Text3
        '
        Me.lblE2Text3.AutoSize = True
        Me.lblE2Text3.Location = New System.Drawing.Point(213, 106)
        Me.lblE2Text3.Name = "lblE2Text3"
        Me.lblE2Text3.Size = New System.Drawing.Size(34, 13)
        Me.lblE2Text3.TabIndex = 48
        Me.lblE2Text3.Text = "Text3"
        '
        'cboE2Setting2
        '
        Me.cboE2Setting2.FormattingEnabled = True
        Me.cboE2Setting2.Location = New System.Drawing.Point(107, 75)
        Me.cboE2Setting2.Name = "cboE2Setting2"
        Me.cboE2Setting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE2Setting2.TabIndex = 47
        '
        'lblE2Text2
        '
        Me.lblE2Text2.AutoSize = True
        Me.lblE2Text2.Location = New System.Drawing.Point(213, 80)
        Me.lblE2Text2.Name = "lblE2Text2"
        Me.lblE2Text2.Size = New System.Drawing.Size(34, 13)
        Me.lblE2Text2.TabIndex = 46
        Me.lblE2Text2.Text = "Text2"
        '
        'cboE2Setting1
        '
        Me.cboE2Setting1.FormattingEnabled = True
        Me.cboE2Setting1.Location = New System.Drawing.Point(107, 48)
        Me.cboE2Setting1.Name = "cboE2Setting1"
        Me.cboE2Setting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE2Setting1.TabIndex = 45
        '
        'lblE2Text1
        '
        Me.lblE2Text1.AutoSize = True
        Me.lblE2Text1.Location = New System.Drawing.Point(213, 56)
        Me.lblE2Text1.Name = "lblE2Text1"
        Me.lblE2Text1.Size = New System.Drawing.Size(34, 13)
        Me.lblE2Text1.TabIndex = 44
        Me.lblE2Text1.Text = "Text1"
        '
        'cboE2Setting0
        '
        Me.cboE2Setting0.FormattingEnabled = True
        Me.cboE2Setting0.Location = New System.Drawing.Point(107, 21)
        Me.cboE2Setting0.Name = "cboE2Setting0"
        Me.cboE2Setting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE2Setting0.TabIndex = 43
        '
        'lblE2Text0
        '
        Me.lblE2Text0.AutoSize = True
        Me.lblE2Text0.Location = New System.Drawing.Point(213, 24)
        Me.lblE2Text0.Name = "lblE2Text0"
        Me.lblE2Text0.Size = New System.Drawing.Size(34, 13)
        Me.lblE2Text0.TabIndex = 42
        Me.lblE2Text0.Text = "Text0"
        '
        'txtE2Text5
        '
        Me.txtE2Text5.Location = New System.Drawing.Point(296, 156)
        Me.txtE2Text5.Name = "txtE2Text5"
        Me.txtE2Text5.Size = New System.Drawing.Size(100, 20)
        Me.txtE2Text5.TabIndex = 41
        '
        'lblE2Setting5
        '
        Me.lblE2Setting5.AutoSize = True
        Me.lblE2Setting5.Location = New System.Drawing.Point(24, 160)
        Me.lblE2Setting5.Name = "lblE2Setting5"
        Me.lblE2Setting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE2Setting5.TabIndex = 40
        Me.lblE2Setting5.Text = "Setting5"
        '
        'txtE2Text4
        '
        Me.txtE2Text4.Location = New System.Drawing.Point(296, 129)
        Me.txtE2Text4.Name = "txtE2Text4"
        Me.txtE2Text4.Size = New System.Drawing.Size(100, 20)
        Me.txtE2Text4.TabIndex = 39
        '
        'lblE2Setting4
        '
        Me.lblE2Setting4.AutoSize = True
        Me.lblE2Setting4.Location = New System.Drawing.Point(24, 133)
        Me.lblE2Setting4.Name = "lblE2Setting4"
        Me.lblE2Setting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE2Setting4.TabIndex = 38
        Me.lblE2Setting4.Text = "Setting4"
        '
        'txtE2Text3
        '
        Me.txtE2Text3.Location = New System.Drawing.Point(296, 102)
        Me.txtE2Text3.Name = "txtE2Text3"
        Me.txtE2Text3.Size = New System.Drawing.Size(100, 20)
        Me.txtE2Text3.TabIndex = 37
        '
        'lblE2Setting3
        '
        Me.lblE2Setting3.AutoSize = True
        Me.lblE2Setting3.Location = New System.Drawing.Point(24, 106)
        Me.lblE2Setting3.Name = "lblE2Setting3"
        Me.lblE2Setting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE2Setting3.TabIndex = 36
        Me.lblE2Setting3.Text = "Setting3"
        '
        'txtE2Text2
        '
        Me.txtE2Text2.Location = New System.Drawing.Point(296, 76)
        Me.txtE2Text2.Name = "txtE2Text2"
        Me.txtE2Text2.Size = New System.Drawing.Size(100, 20)
        Me.txtE2Text2.TabIndex = 35
        '
        'lblE2Setting2
        '
        Me.lblE2Setting2.AutoSize = True
        Me.lblE2Setting2.Location = New System.Drawing.Point(24, 79)
        Me.lblE2Setting2.Name = "lblE2Setting2"
        Me.lblE2Setting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE2Setting2.TabIndex = 34
        Me.lblE2Setting2.Text = "Setting2"
        '
        'txtE2Text1
        '
        Me.txtE2Text1.Location = New System.Drawing.Point(296, 48)
        Me.txtE2Text1.Name = "txtE2Text1"
        Me.txtE2Text1.Size = New System.Drawing.Size(100, 20)
        Me.txtE2Text1.TabIndex = 33
        '
        'lblE2Setting1
        '
        Me.lblE2Setting1.AutoSize = True
        Me.lblE2Setting1.Location = New System.Drawing.Point(24, 52)
        Me.lblE2Setting1.Name = "lblE2Setting1"
        Me.lblE2Setting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE2Setting1.TabIndex = 32
        Me.lblE2Setting1.Text = "Setting1"
        '
        'txtE2Text0
        '
        Me.txtE2Text0.Location = New System.Drawing.Point(296, 21)
        Me.txtE2Text0.Name = "txtE2Text0"
        Me.txtE2Text0.Size = New System.Drawing.Size(100, 20)
        Me.txtE2Text0.TabIndex = 31
        '
        'lblE2Setting0
        '
        Me.lblE2Setting0.AutoSize = True
        Me.lblE2Setting0.Location = New System.Drawing.Point(24, 24)
        Me.lblE2Setting0.Name = "lblE2Setting0"
        Me.lblE2Setting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE2Setting0.TabIndex = 30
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
        Me.tabExternal3.Location = New System.Drawing.Point(4, 40)
        Me.tabExternal3.Name = "tabExternal3"
        Me.tabExternal3.Size = New System.Drawing.Size(640, 300)
        Me.tabExternal3.TabIndex = 9
        Me.tabExternal3.Text = "External3"
        Me.tabExternal3.UseVisualStyleBackColor = True
        '
        'chkE3Boolean5
        '
        Me.chkE3Boolean5.AutoSize = True
        Me.chkE3Boolean5.Location = New System.Drawing.Point(392, 162)
        Me.chkE3Boolean5.Name = "chkE3Boolean5"
        Me.chkE3Boolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE3Boolean5.TabIndex = 59
        Me.chkE3Boolean5.Text = "Boolean5"
        Me.chkE3Boolean5.UseVisualStyleBackColor = True
        '
        'chkE3Boolean4
        '
        Me.chkE3Boolean4.AutoSize = True
        Me.chkE3Boolean4.Location = New System.Drawing.Point(392, 135)
        Me.chkE3Boolean4.Name = "chkE3Boolean4"
        Me.chkE3Boolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE3Boolean4.TabIndex = 58
        Me.chkE3Boolean4.Text = "Boolean4"
        Me.chkE3Boolean4.UseVisualStyleBackColor = True
        '
        'chkE3Boolean3
        '
        Me.chkE3Boolean3.AutoSize = True
        Me.chkE3Boolean3.Location = New System.Drawing.Point(392, 108)
        Me.chkE3Boolean3.Name = "chkE3Boolean3"
        Me.chkE3Boolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE3Boolean3.TabIndex = 57
        Me.chkE3Boolean3.Text = "Boolean3"
        Me.chkE3Boolean3.UseVisualStyleBackColor = True
        '
        'chkE3Boolean2
        '
        Me.chkE3Boolean2.AutoSize = True
        Me.chkE3Boolean2.Location = New System.Drawing.Point(392, 81)
        Me.chkE3Boolean2.Name = "chkE3Boolean2"
        Me.chkE3Boolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE3Boolean2.TabIndex = 56
        Me.chkE3Boolean2.Text = "Boolean2"
        Me.chkE3Boolean2.UseVisualStyleBackColor = True
        '
        'chkE3Boolean1
        '
        Me.chkE3Boolean1.AutoSize = True
        Me.chkE3Boolean1.Location = New System.Drawing.Point(392, 54)
        Me.chkE3Boolean1.Name = "chkE3Boolean1"
        Me.chkE3Boolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE3Boolean1.TabIndex = 55
        Me.chkE3Boolean1.Text = "Boolean1"
        Me.chkE3Boolean1.UseVisualStyleBackColor = True
        '
        'chkE3Boolean0
        '
        Me.chkE3Boolean0.AutoSize = True
        Me.chkE3Boolean0.Location = New System.Drawing.Point(392, 27)
        Me.chkE3Boolean0.Name = "chkE3Boolean0"
        Me.chkE3Boolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE3Boolean0.TabIndex = 54
        Me.chkE3Boolean0.Text = "Boolean0"
        Me.chkE3Boolean0.UseVisualStyleBackColor = True
        '
        'cboE3Setting5
        '
        Me.cboE3Setting5.FormattingEnabled = True
        Me.cboE3Setting5.Location = New System.Drawing.Point(97, 161)
        Me.cboE3Setting5.Name = "cboE3Setting5"
        Me.cboE3Setting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE3Setting5.TabIndex = 53
        '
        'lblE3Text5
        '
        Me.lblE3Text5.AutoSize = True
        Me.lblE3Text5.Location = New System.Drawing.Point(203, 165)
        Me.lblE3Text5.Name = "lblE3Text5"
        Me.lblE3Text5.Size = New System.Drawing.Size(34, 13)
        Me.lblE3Text5.TabIndex = 52
        Me.lblE3Text5.Text = "Text5"
        '
        'cboE3Setting4
        '
        Me.cboE3Setting4.FormattingEnabled = True
        Me.cboE3Setting4.Location = New System.Drawing.Point(97, 134)
        Me.cboE3Setting4.Name = "cboE3Setting4"
        Me.cboE3Setting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE3Setting4.TabIndex = 51
        '
        'lblE3Text4
        '
        Me.lblE3Text4.AutoSize = True
        Me.lblE3Text4.Location = New System.Drawing.Point(203, 138)
        Me.lblE3Text4.Name = "lblE3Text4"
        Me.lblE3Text4.Size = New System.Drawing.Size(34, 13)
        Me.lblE3Text4.TabIndex = 50
        Me.lblE3Text4.Text = "Text4"
        '
        'cboE3Setting3
        '
        Me.cboE3Setting3.FormattingEnabled = True
        Me.cboE3Setting3.Location = New System.Drawing.Point(97, 107)
        Me.cboE3Setting3.Name = "cboE3Setting3"
        Me.cboE3Setting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE3Setting3.TabIndex = 49
        '
        'lblE3Text3
        '
        Me.lblE3Text3.AutoSize = True
        Me.lblE3Text3.Location = New System.Drawing.Point(203, 111)
        Me.lblE3Text3.Name = "lblE3Text3"
        Me.lblE3Text3.Size = New System.Drawing.Size(34, 13)
        Me.lblE3Text3.TabIndex = 48
        Me.lblE3Text3.Text = "Text3"
        '
        'cboE3Setting2
        '
        Me.cboE3Setting2.FormattingEnabled = True
        Me.cboE3Setting2.Location = New System.Drawing.Point(97, 80)
        Me.cboE3Setting2.Name = "cboE3Setting2"
        Me.cboE3Setting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE3Setting2.TabIndex = 47
        '
        'lblE3Text2
        '
        Me.lblE3Text2.AutoSize = True
        Me.lblE3Text2.Location = New System.Drawing.Point(203, 85)
        Me.lblE3Text2.Name = "lblE3Text2"
        Me.lblE3Text2.Size = New System.Drawing.Size(34, 13)
        Me.lblE3Text2.TabIndex = 46
        Me.lblE3Text2.Text = "Text2"
        '
        'cboE3Setting1
        '
        Me.cboE3Setting1.FormattingEnabled = True
        Me.cboE3Setting1.Location = New System.Drawing.Point(97, 53)
        Me.cboE3Setting1.Name = "cboE3Setting1"
        Me.cboE3Setting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE3Setting1.TabIndex = 45
        '
        'lblE3Text1
        '
        Me.lblE3Text1.AutoSize = True
        Me.lblE3Text1.Location = New System.Drawing.Point(203, 61)
        Me.lblE3Text1.Name = "lblE3Text1"
        Me.lblE3Text1.Size = New System.Drawing.Size(34, 13)
        Me.lblE3Text1.TabIndex = 44
        Me.lblE3Text1.Text = "Text1"
        '
        'cboE3Setting0
        '
        Me.cboE3Setting0.FormattingEnabled = True
        Me.cboE3Setting0.Location = New System.Drawing.Point(97, 26)
        Me.cboE3Setting0.Name = "cboE3Setting0"
        Me.cboE3Setting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE3Setting0.TabIndex = 43
        '
        'lblE3Text0
        '
        Me.lblE3Text0.AutoSize = True
        Me.lblE3Text0.Location = New System.Drawing.Point(203, 29)
        Me.lblE3Text0.Name = "lblE3Text0"
        Me.lblE3Text0.Size = New System.Drawing.Size(34, 13)
        Me.lblE3Text0.TabIndex = 42
        Me.lblE3Text0.Text = "Text0"
        '
        'txtE3Text5
        '
        Me.txtE3Text5.Location = New System.Drawing.Point(286, 161)
        Me.txtE3Text5.Name = "txtE3Text5"
        Me.txtE3Text5.Size = New System.Drawing.Size(100, 20)
        Me.txtE3Text5.TabIndex = 41
        '
        'lblE3Setting5
        '
        Me.lblE3Setting5.AutoSize = True
        Me.lblE3Setting5.Location = New System.Drawing.Point(14, 165)
        Me.lblE3Setting5.Name = "lblE3Setting5"
        Me.lblE3Setting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE3Setting5.TabIndex = 40
        Me.lblE3Setting5.Text = "Setting5"
        '
        'txtE3Text4
        '
        Me.txtE3Text4.Location = New System.Drawing.Point(286, 134)
        Me.txtE3Text4.Name = "txtE3Text4"
        Me.txtE3Text4.Size = New System.Drawing.Size(100, 20)
        Me.txtE3Text4.TabIndex = 39
        '
        'lblE3Setting4
        '
        Me.lblE3Setting4.AutoSize = True
        Me.lblE3Setting4.Location = New System.Drawing.Point(14, 138)
        Me.lblE3Setting4.Name = "lblE3Setting4"
        Me.lblE3Setting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE3Setting4.TabIndex = 38
        Me.lblE3Setting4.Text = "Setting4"
        '
        'txtE3Text3
        '
        Me.txtE3Text3.Location = New System.Drawing.Point(286, 107)
        Me.txtE3Text3.Name = "txtE3Text3"
        Me.txtE3Text3.Size = New System.Drawing.Size(100, 20)
        Me.txtE3Text3.TabIndex = 37
        '
        'lblE3Setting3
        '
        Me.lblE3Setting3.AutoSize = True
        Me.lblE3Setting3.Location = New System.Drawing.Point(14, 111)
        Me.lblE3Setting3.Name = "lblE3Setting3"
        Me.lblE3Setting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE3Setting3.TabIndex = 36
        Me.lblE3Setting3.Text = "Setting3"
        '
        'txtE3Text2
        '
        Me.txtE3Text2.Location = New System.Drawing.Point(286, 81)
        Me.txtE3Text2.Name = "txtE3Text2"
        Me.txtE3Text2.Size = New System.Drawing.Size(100, 20)
        Me.txtE3Text2.TabIndex = 35
        '
        'lblE3Setting2
        '
        Me.lblE3Setting2.AutoSize = True
        Me.lblE3Setting2.Location = New System.Drawing.Point(14, 84)
        Me.lblE3Setting2.Name = "lblE3Setting2"
        Me.lblE3Setting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE3Setting2.TabIndex = 34
        Me.lblE3Setting2.Text = "Setting2"
        '
        'txtE3Text1
        '
        Me.txtE3Text1.Location = New System.Drawing.Point(286, 53)
        Me.txtE3Text1.Name = "txtE3Text1"
        Me.txtE3Text1.Size = New System.Drawing.Size(100, 20)
        Me.txtE3Text1.TabIndex = 33
        '
        'lblE3Setting1
        '
        Me.lblE3Setting1.AutoSize = True
        Me.lblE3Setting1.Location = New System.Drawing.Point(14, 57)
        Me.lblE3Setting1.Name = "lblE3Setting1"
        Me.lblE3Setting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE3Setting1.TabIndex = 32
        Me.lblE3Setting1.Text = "Setting1"
        '
        'txtE3Text0
        '
        Me.txtE3Text0.Location = New System.Drawing.Point(286, 26)
        Me.txtE3Text0.Name = "txtE3Text0"
        Me.txtE3Text0.Size = New System.Drawing.Size(100, 20)
        Me.txtE3Text0.TabIndex = 31
        '
        'lblE3Setting0
        '
        Me.lblE3Setting0.AutoSize = True
        Me.lblE3Setting0.Location = New System.Drawing.Point(14, 29)
        Me.lblE3Setting0.Name = "lblE3Setting0"
        Me.lblE3Setting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE3Setting0.TabIndex = 30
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
        Me.tabExternal4.Location = New System.Drawing.Point(4, 40)
        Me.tabExternal4.Name = "tabExternal4"
        Me.tabExternal4.Size = New System.Drawing.Size(640, 300)
        Me.tabExternal4.TabIndex = 10
        Me.tabExternal4.Text = "External4"
        Me.tabExternal4.UseVisualStyleBackColor = True
        '
        'chkE4Boolean5
        '
        Me.chkE4Boolean5.AutoSize = True
        Me.chkE4Boolean5.Location = New System.Drawing.Point(402, 157)
        Me.chkE4Boolean5.Name = "chkE4Boolean5"
        Me.chkE4Boolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkE4Boolean5.TabIndex = 59
        Me.chkE4Boolean5.Text = "Boolean5"
        Me.chkE4Boolean5.UseVisualStyleBackColor = True
        '
        'chkE4Boolean4
        '
        Me.chkE4Boolean4.AutoSize = True
        Me.chkE4Boolean4.Location = New System.Drawing.Point(402, 130)
        Me.chkE4Boolean4.Name = "chkE4Boolean4"
        Me.chkE4Boolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkE4Boolean4.TabIndex = 58
        Me.chkE4Boolean4.Text = "Boolean4"
        Me.chkE4Boolean4.UseVisualStyleBackColor = True
        '
        'chkE4Boolean3
        '
        Me.chkE4Boolean3.AutoSize = True
        Me.chkE4Boolean3.Location = New System.Drawing.Point(402, 103)
        Me.chkE4Boolean3.Name = "chkE4Boolean3"
        Me.chkE4Boolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkE4Boolean3.TabIndex = 57
        Me.chkE4Boolean3.Text = "Boolean3"
        Me.chkE4Boolean3.UseVisualStyleBackColor = True
        '
        'chkE4Boolean2
        '
        Me.chkE4Boolean2.AutoSize = True
        Me.chkE4Boolean2.Location = New System.Drawing.Point(402, 76)
        Me.chkE4Boolean2.Name = "chkE4Boolean2"
        Me.chkE4Boolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkE4Boolean2.TabIndex = 56
        Me.chkE4Boolean2.Text = "Boolean2"
        Me.chkE4Boolean2.UseVisualStyleBackColor = True
        '
        'chkE4Boolean1
        '
        Me.chkE4Boolean1.AutoSize = True
        Me.chkE4Boolean1.Location = New System.Drawing.Point(402, 49)
        Me.chkE4Boolean1.Name = "chkE4Boolean1"
        Me.chkE4Boolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkE4Boolean1.TabIndex = 55
        Me.chkE4Boolean1.Text = "Boolean1"
        Me.chkE4Boolean1.UseVisualStyleBackColor = True
        '
        'chkE4Boolean0
        '
        Me.chkE4Boolean0.AutoSize = True
        Me.chkE4Boolean0.Location = New System.Drawing.Point(402, 22)
        Me.chkE4Boolean0.Name = "chkE4Boolean0"
        Me.chkE4Boolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkE4Boolean0.TabIndex = 54
        Me.chkE4Boolean0.Text = "Boolean0"
        Me.chkE4Boolean0.UseVisualStyleBackColor = True
        '
        'cboE4Setting5
        '
        Me.cboE4Setting5.FormattingEnabled = True
        Me.cboE4Setting5.Location = New System.Drawing.Point(107, 156)
        Me.cboE4Setting5.Name = "cboE4Setting5"
        Me.cboE4Setting5.Size = New System.Drawing.Size(100, 21)
        Me.cboE4Setting5.TabIndex = 53
        '
        'lblE4Text5
        '
        Me.lblE4Text5.AutoSize = True
        Me.lblE4Text5.Location = New System.Drawing.Point(213, 160)
        Me.lblE4Text5.Name = "lblE4Text5"
        Me.lblE4Text5.Size = New System.Drawing.Size(34, 13)
        Me.lblE4Text5.TabIndex = 52
        Me.lblE4Text5.Text = "Text5"
        '
        'cboE4Setting4
        '
        Me.cboE4Setting4.FormattingEnabled = True
        Me.cboE4Setting4.Location = New System.Drawing.Point(107, 129)
        Me.cboE4Setting4.Name = "cboE4Setting4"
        Me.cboE4Setting4.Size = New System.Drawing.Size(100, 21)
        Me.cboE4Setting4.TabIndex = 51
        '
        'lblE4Text4
        '
        Me.lblE4Text4.AutoSize = True
        Me.lblE4Text4.Location = New System.Drawing.Point(213, 133)
        Me.lblE4Text4.Name = "lblE4Text4"
        Me.lblE4Text4.Size = New System.Drawing.Size(34, 13)
        Me.lblE4Text4.TabIndex = 50
        Me.lblE4Text4.Text = "Text4"
        '
        'cboE4Setting3
        '
        Me.cboE4Setting3.FormattingEnabled = True
        Me.cboE4Setting3.Location = New System.Drawing.Point(107, 102)
        Me.cboE4Setting3.Name = "cboE4Setting3"
        Me.cboE4Setting3.Size = New System.Drawing.Size(100, 21)
        Me.cboE4Setting3.TabIndex = 49
        '
        'lblE4Text3
        '
        Me.lblE4Text3.AutoSize = True
        Me.lblE4Text3.Location = New System.Drawing.Point(213, 106)
        Me.lblE4Text3.Name = "lblE4Text3"
        Me.lblE4Text3.Size = New System.Drawing.Size(34, 13)
        Me.lblE4Text3.TabIndex = 48
        Me.lblE4Text3.Text = "Text3"
        '
        'cboE4Setting2
        '
        Me.cboE4Setting2.FormattingEnabled = True
        Me.cboE4Setting2.Location = New System.Drawing.Point(107, 75)
        Me.cboE4Setting2.Name = "cboE4Setting2"
        Me.cboE4Setting2.Size = New System.Drawing.Size(100, 21)
        Me.cboE4Setting2.TabIndex = 47
        '
        'lblE4Text2
        '
        Me.lblE4Text2.AutoSize = True
        Me.lblE4Text2.Location = New System.Drawing.Point(213, 80)
        Me.lblE4Text2.Name = "lblE4Text2"
        Me.lblE4Text2.Size = New System.Drawing.Size(34, 13)
        Me.lblE4Text2.TabIndex = 46
        Me.lblE4Text2.Text = "Text2"
        '
        'cboE4Setting1
        '
        Me.cboE4Setting1.FormattingEnabled = True
        Me.cboE4Setting1.Location = New System.Drawing.Point(107, 48)
        Me.cboE4Setting1.Name = "cboE4Setting1"
        Me.cboE4Setting1.Size = New System.Drawing.Size(100, 21)
        Me.cboE4Setting1.TabIndex = 45
        '
        'lblE4Text1
        '
        Me.lblE4Text1.AutoSize = True
        Me.lblE4Text1.Location = New System.Drawing.Point(213, 56)
        Me.lblE4Text1.Name = "lblE4Text1"
        Me.lblE4Text1.Size = New System.Drawing.Size(34, 13)
        Me.lblE4Text1.TabIndex = 44
        Me.lblE4Text1.Text = "Text1"
        '
        'cboE4Setting0
        '
        Me.cboE4Setting0.FormattingEnabled = True
        Me.cboE4Setting0.Location = New System.Drawing.Point(107, 21)
        Me.cboE4Setting0.Name = "cboE4Setting0"
        Me.cboE4Setting0.Size = New System.Drawing.Size(100, 21)
        Me.cboE4Setting0.TabIndex = 43
        '
        'lblE4Text0
        '
        Me.lblE4Text0.AutoSize = True
        Me.lblE4Text0.Location = New System.Drawing.Point(213, 24)
        Me.lblE4Text0.Name = "lblE4Text0"
        Me.lblE4Text0.Size = New System.Drawing.Size(34, 13)
        Me.lblE4Text0.TabIndex = 42
        Me.lblE4Text0.Text = "Text0"
        '
        'txtE4Text5
        '
        Me.txtE4Text5.Location = New System.Drawing.Point(296, 156)
        Me.txtE4Text5.Name = "txtE4Text5"
        Me.txtE4Text5.Size = New System.Drawing.Size(100, 20)
        Me.txtE4Text5.TabIndex = 41
        '
        'lblE4Setting5
        '
        Me.lblE4Setting5.AutoSize = True
        Me.lblE4Setting5.Location = New System.Drawing.Point(24, 160)
        Me.lblE4Setting5.Name = "lblE4Setting5"
        Me.lblE4Setting5.Size = New System.Drawing.Size(46, 13)
        Me.lblE4Setting5.TabIndex = 40
        Me.lblE4Setting5.Text = "Setting5"
        '
        'txtE4Text4
        '
        Me.txtE4Text4.Location = New System.Drawing.Point(296, 129)
        Me.txtE4Text4.Name = "txtE4Text4"
        Me.txtE4Text4.Size = New System.Drawing.Size(100, 20)
        Me.txtE4Text4.TabIndex = 39
        '
        'lblE4Setting4
        '
        Me.lblE4Setting4.AutoSize = True
        Me.lblE4Setting4.Location = New System.Drawing.Point(24, 133)
        Me.lblE4Setting4.Name = "lblE4Setting4"
        Me.lblE4Setting4.Size = New System.Drawing.Size(46, 13)
        Me.lblE4Setting4.TabIndex = 38
        Me.lblE4Setting4.Text = "Setting4"
        '
        'txtE4Text3
        '
        Me.txtE4Text3.Location = New System.Drawing.Point(296, 102)
        Me.txtE4Text3.Name = "txtE4Text3"
        Me.txtE4Text3.Size = New System.Drawing.Size(100, 20)
        Me.txtE4Text3.TabIndex = 37
        '
        'lblE4Setting3
        '
        Me.lblE4Setting3.AutoSize = True
        Me.lblE4Setting3.Location = New System.Drawing.Point(24, 106)
        Me.lblE4Setting3.Name = "lblE4Setting3"
        Me.lblE4Setting3.Size = New System.Drawing.Size(46, 13)
        Me.lblE4Setting3.TabIndex = 36
        Me.lblE4Setting3.Text = "Setting3"
        '
        'txtE4Text2
        '
        Me.txtE4Text2.Location = New System.Drawing.Point(296, 76)
        Me.txtE4Text2.Name = "txtE4Text2"
        Me.txtE4Text2.Size = New System.Drawing.Size(100, 20)
        Me.txtE4Text2.TabIndex = 35
        '
        'lblE4Setting2
        '
        Me.lblE4Setting2.AutoSize = True
        Me.lblE4Setting2.Location = New System.Drawing.Point(24, 79)
        Me.lblE4Setting2.Name = "lblE4Setting2"
        Me.lblE4Setting2.Size = New System.Drawing.Size(46, 13)
        Me.lblE4Setting2.TabIndex = 34
        Me.lblE4Setting2.Text = "Setting2"
        '
        'txtE4Text1
        '
        Me.txtE4Text1.Location = New System.Drawing.Point(296, 48)
        Me.txtE4Text1.Name = "txtE4Text1"
        Me.txtE4Text1.Size = New System.Drawing.Size(100, 20)
        Me.txtE4Text1.TabIndex = 33
        '
        'lblE4Setting1
        '
        Me.lblE4Setting1.AutoSize = True
        Me.lblE4Setting1.Location = New System.Drawing.Point(24, 52)
        Me.lblE4Setting1.Name = "lblE4Setting1"
        Me.lblE4Setting1.Size = New System.Drawing.Size(46, 13)
        Me.lblE4Setting1.TabIndex = 32
        Me.lblE4Setting1.Text = "Setting1"
        '
        'txtE4Text0
        '
        Me.txtE4Text0.Location = New System.Drawing.Point(296, 21)
        Me.txtE4Text0.Name = "txtE4Text0"
        Me.txtE4Text0.Size = New System.Drawing.Size(100, 20)
        Me.txtE4Text0.TabIndex = 31
        '
        'lblE4Setting0
        '
        Me.lblE4Setting0.AutoSize = True
        Me.lblE4Setting0.Location = New System.Drawing.Point(24, 24)
        Me.lblE4Setting0.Name = "lblE4Setting0"
        Me.lblE4Setting0.Size = New System.Drawing.Size(46, 13)
        Me.lblE4Setting0.TabIndex = 30
        Me.lblE4Setting0.Text = "Setting0"
        '
        'tpFiles
        '
        Me.tpFiles.Location = New System.Drawing.Point(4, 40)
        Me.tpFiles.Name = "tpFiles"
        Me.tpFiles.Size = New System.Drawing.Size(640, 300)
        Me.tpFiles.TabIndex = 11
        Me.tpFiles.Text = "Files"
        Me.tpFiles.UseVisualStyleBackColor = True
        '
        'tpScanLists
        '
        Me.tpScanLists.Location = New System.Drawing.Point(4, 40)
        Me.tpScanLists.Name = "tpScanLists"
        Me.tpScanLists.Size = New System.Drawing.Size(640, 300)
        Me.tpScanLists.TabIndex = 12
        Me.tpScanLists.Text = "Scan Lists"
        Me.tpScanLists.UseVisualStyleBackColor = True
        '
        'btnDelSignature
        '
        Me.btnDelSignature.Location = New System.Drawing.Point(765, 73)
        Me.btnDelSignature.Name = "btnDelSignature"
        Me.btnDelSignature.Size = New System.Drawing.Size(104, 23)
        Me.btnDelSignature.TabIndex = 12
        Me.btnDelSignature.Text = "Delete &Scans"
        Me.ToolTip1.SetToolTip(Me.btnDelSignature, "Delete all of the scans and signatures for the current sequence. Disabled on Add " & _
        "New and Insert dialogs")
        '
        'btnInstructionsFileLoad
        '
        Me.btnInstructionsFileLoad.Location = New System.Drawing.Point(658, 232)
        Me.btnInstructionsFileLoad.Name = "btnInstructionsFileLoad"
        Me.btnInstructionsFileLoad.Size = New System.Drawing.Size(75, 23)
        Me.btnInstructionsFileLoad.TabIndex = 2
        Me.btnInstructionsFileLoad.Text = "File Load"
        Me.btnInstructionsFileLoad.UseVisualStyleBackColor = True
        '
        'FormSequence
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(881, 578)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnInstructionsFileLoad)
        Me.Controls.Add(Me.btnDelSignature)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.txtBottomPxlX)
        Me.Controls.Add(Me.txtBottomName)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnButtons)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSequence"
        Me.Text = "Sequence"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tabInstructions.ResumeLayout(False)
        Me.tabTop.ResumeLayout(False)
        Me.tabTop.PerformLayout()
        CType(Me.picTopZ2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTopZ1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTop2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTop1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBottom.ResumeLayout(False)
        Me.tabBottom.PerformLayout()
        CType(Me.picBottomZ2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBottomZ1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBottom2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBottom1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabTopImage.ResumeLayout(False)
        Me.tabTopImage.PerformLayout()
        CType(Me.picTopBoardImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBottomImage.ResumeLayout(False)
        Me.tabBottomImage.PerformLayout()
        CType(Me.picBottomBoardImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabTester.ResumeLayout(False)
        Me.tabTester.PerformLayout()
        Me.tabStimulus.ResumeLayout(False)
        Me.tabStimulus.PerformLayout()
        Me.tabExternal1.ResumeLayout(False)
        Me.tabExternal1.PerformLayout()
        Me.tabExternal2.ResumeLayout(False)
        Me.tabExternal2.PerformLayout()
        Me.tabExternal3.ResumeLayout(False)
        Me.tabExternal3.PerformLayout()
        Me.tabExternal4.ResumeLayout(False)
        Me.tabExternal4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
