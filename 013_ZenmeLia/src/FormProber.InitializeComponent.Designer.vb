Partial Class FormProber
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProber))
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnReset = New System.Windows.Forms.Button
        Me.btnSetPin = New System.Windows.Forms.Button
        Me.btnSetGroup = New System.Windows.Forms.Button
        Me.txtTravelTeach2 = New System.Windows.Forms.TextBox
        Me.txtTravelOffset = New System.Windows.Forms.TextBox
        Me.cboSlot = New System.Windows.Forms.ComboBox
        Me.btnSetOffset = New System.Windows.Forms.Button
        Me.txtTravelPanel = New System.Windows.Forms.TextBox
        Me.btnCreateNewSeq = New System.Windows.Forms.Button
        Me.txtTravelCamera = New System.Windows.Forms.TextBox
        Me.txtTravelRealign = New System.Windows.Forms.TextBox
        Me.txtYPos = New System.Windows.Forms.TextBox
        Me.txtXPos = New System.Windows.Forms.TextBox
        Me.txtMousey = New System.Windows.Forms.TextBox
        Me.txtMouseX = New System.Windows.Forms.TextBox
        Me.btnAutoAlign = New System.Windows.Forms.Button
        Me.txtTravel = New System.Windows.Forms.TextBox
        Me.btnAlignStoredImg = New System.Windows.Forms.Button
        Me.btnAlignSave = New System.Windows.Forms.Button
        Me.btnAlignSet = New System.Windows.Forms.Button
        Me.btnHome = New System.Windows.Forms.Button
        Me.btnBackLeft = New System.Windows.Forms.Button
        Me.btnForward = New System.Windows.Forms.Button
        Me.btnForwardLeft = New System.Windows.Forms.Button
        Me.btnLeft = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnForwardRight = New System.Windows.Forms.Button
        Me.btnRight = New System.Windows.Forms.Button
        Me.btnBackRight = New System.Windows.Forms.Button
        Me.btnZHome = New System.Windows.Forms.Button
        Me.btnZUp = New System.Windows.Forms.Button
        Me.btnZDown = New System.Windows.Forms.Button
        Me.btnHomeTeach = New System.Windows.Forms.Button
        Me.btnBackLeftTeach = New System.Windows.Forms.Button
        Me.btnForwardTeach = New System.Windows.Forms.Button
        Me.btnForwardLeftTeach = New System.Windows.Forms.Button
        Me.btnLeftTeach = New System.Windows.Forms.Button
        Me.btnBackTeach = New System.Windows.Forms.Button
        Me.btnForwardRightTeach = New System.Windows.Forms.Button
        Me.btnRightTeach = New System.Windows.Forms.Button
        Me.btnBackRightTeach = New System.Windows.Forms.Button
        Me.btnZHomeOffset = New System.Windows.Forms.Button
        Me.btnZUpOffset = New System.Windows.Forms.Button
        Me.btnZDownOffset = New System.Windows.Forms.Button
        Me.btnHomeOffset = New System.Windows.Forms.Button
        Me.btnBackLeftOffset = New System.Windows.Forms.Button
        Me.btnForwardOffset = New System.Windows.Forms.Button
        Me.btnForwardLeftOffset = New System.Windows.Forms.Button
        Me.btnLeftOffset = New System.Windows.Forms.Button
        Me.btnBackOffset = New System.Windows.Forms.Button
        Me.btnForwardRightOffset = New System.Windows.Forms.Button
        Me.btnRightOffset = New System.Windows.Forms.Button
        Me.btnBackRightOffset = New System.Windows.Forms.Button
        Me.btnHomePane = New System.Windows.Forms.Button
        Me.btnBackLeftPane = New System.Windows.Forms.Button
        Me.btnForwardPane = New System.Windows.Forms.Button
        Me.btnForwardLeftPane = New System.Windows.Forms.Button
        Me.btnLeftPane = New System.Windows.Forms.Button
        Me.btnBackPane = New System.Windows.Forms.Button
        Me.btnForwardRightPane = New System.Windows.Forms.Button
        Me.btnRightPane = New System.Windows.Forms.Button
        Me.btnBackRightPane = New System.Windows.Forms.Button
        Me.btnHomeRealign = New System.Windows.Forms.Button
        Me.btnBackLeftRealign = New System.Windows.Forms.Button
        Me.btnForwardRealign = New System.Windows.Forms.Button
        Me.btnForwardLeftRealign = New System.Windows.Forms.Button
        Me.btnLeftRealign = New System.Windows.Forms.Button
        Me.btnBackRealign = New System.Windows.Forms.Button
        Me.btnForwardRightRealign = New System.Windows.Forms.Button
        Me.btnRightRealign = New System.Windows.Forms.Button
        Me.btnBackRightRealign = New System.Windows.Forms.Button
        Me.txtZPos = New System.Windows.Forms.TextBox
        Me.btnRealignSave = New System.Windows.Forms.Button
        Me.btnRealignStoredImg = New System.Windows.Forms.Button
        Me.btnRealignSet = New System.Windows.Forms.Button
        Me.chkUpdateLocations = New System.Windows.Forms.CheckBox
        Me.txtYPosRealign = New System.Windows.Forms.TextBox
        Me.txtXPosRealign = New System.Windows.Forms.TextBox
        Me.txtMouseYRealign = New System.Windows.Forms.TextBox
        Me.txtMouseXRealign = New System.Windows.Forms.TextBox
        Me.txtYPosPanel = New System.Windows.Forms.TextBox
        Me.txtXPosPanel = New System.Windows.Forms.TextBox
        Me.txtMouseYPanelize = New System.Windows.Forms.TextBox
        Me.txtMouseXPanelize = New System.Windows.Forms.TextBox
        Me.cboGroup = New System.Windows.Forms.ComboBox
        Me.txtYPosTeach = New System.Windows.Forms.TextBox
        Me.txtXPosTeach = New System.Windows.Forms.TextBox
        Me.txtMouseYTeach = New System.Windows.Forms.TextBox
        Me.txtMouseXTeach = New System.Windows.Forms.TextBox
        Me.cboPin = New System.Windows.Forms.ComboBox
        Me.txtMouseYOffset = New System.Windows.Forms.TextBox
        Me.txtMouseXOffset = New System.Windows.Forms.TextBox
        Me.txtZOffset = New System.Windows.Forms.TextBox
        Me.txtYOffset = New System.Windows.Forms.TextBox
        Me.txtXOffset = New System.Windows.Forms.TextBox
        Me.btnSaveOffset = New System.Windows.Forms.Button
        Me.chkXMotor = New System.Windows.Forms.CheckBox
        Me.txtYPosCamera = New System.Windows.Forms.TextBox
        Me.txtXPosCamera = New System.Windows.Forms.TextBox
        Me.txtMouseYCamera = New System.Windows.Forms.TextBox
        Me.txtMouseXCamera = New System.Windows.Forms.TextBox
        Me.cboRotation = New System.Windows.Forms.ComboBox
        Me.txtCurrentOriginX = New System.Windows.Forms.TextBox
        Me.txtCurrentOriginY = New System.Windows.Forms.TextBox
        Me.btnSetCurrentOrigin = New System.Windows.Forms.Button
        Me.txtAddOriginX = New System.Windows.Forms.TextBox
        Me.txtAddOriginY = New System.Windows.Forms.TextBox
        Me.btnSetAddOrigin = New System.Windows.Forms.Button
        Me.tabOffset = New System.Windows.Forms.TabPage
        Me.pnlOffset = New System.Windows.Forms.Panel
        Me.btnOffsetPost = New System.Windows.Forms.Button
        Me.btnResetOffset = New System.Windows.Forms.Button
        Me.btnOffsetCopy = New System.Windows.Forms.Button
        Me.txtOffsetData = New System.Windows.Forms.TextBox
        Me.btnSetSize = New System.Windows.Forms.Button
        Me.btnOffsetImage100Percent = New System.Windows.Forms.Button
        Me.btnOffsetAutoOffset = New System.Windows.Forms.Button
        Me.btnOffsetAutoFocus = New System.Windows.Forms.Button
        Me.chkOffsetLiveCamera = New System.Windows.Forms.CheckBox
        Me.panelOffset = New System.Windows.Forms.Panel
        Me.lblOffsetImageStored = New System.Windows.Forms.Label
        Me.picOffsetHorizontalLine = New System.Windows.Forms.PictureBox
        Me.picOffsetVerticalLine = New System.Windows.Forms.PictureBox
        Me.picOffset = New System.Windows.Forms.PictureBox
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.gbHeadOffset = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtZHeadOffset = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtYHeadOffset = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.txtXHeadOffset = New System.Windows.Forms.TextBox
        Me.gbOffsetProbe = New System.Windows.Forms.GroupBox
        Me.rbOffsetProbeLeftR = New System.Windows.Forms.RadioButton
        Me.rbOffsetProbeRightR = New System.Windows.Forms.RadioButton
        Me.rbOffsetProbeRight = New System.Windows.Forms.RadioButton
        Me.rbOffsetProbeLeft = New System.Windows.Forms.RadioButton
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.cboZTravelOffset = New System.Windows.Forms.ComboBox
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.gbSlot = New System.Windows.Forms.GroupBox
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.txtZOffset2 = New System.Windows.Forms.TextBox
        Me.txtYOffset2 = New System.Windows.Forms.TextBox
        Me.txtXOffset2 = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.gbOffsetMode = New System.Windows.Forms.GroupBox
        Me.btnOffsetZ1Image = New System.Windows.Forms.Button
        Me.cboMode = New System.Windows.Forms.ComboBox
        Me.btnZHomeProbe = New System.Windows.Forms.Button
        Me.txtStoredSeqZUp = New System.Windows.Forms.TextBox
        Me.btnSaveSeqZUp = New System.Windows.Forms.Button
        Me.btnMoveCompNetUp = New System.Windows.Forms.Button
        Me.txtStoredCompZUp = New System.Windows.Forms.TextBox
        Me.btnSaveCompZUp = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.cboPinHeight = New System.Windows.Forms.ComboBox
        Me.txtStoredPinZDown = New System.Windows.Forms.TextBox
        Me.btnSavePinZDown = New System.Windows.Forms.Button
        Me.btnSaveAllPinZDown = New System.Windows.Forms.Button
        Me.btnPinCheck = New System.Windows.Forms.Button
        Me.chkLiveCamera = New System.Windows.Forms.CheckBox
        Me.cboAlign = New System.Windows.Forms.ComboBox
        Me.cboRealign = New System.Windows.Forms.ComboBox
        Me.chkYLimit = New System.Windows.Forms.CheckBox
        Me.chkXLimit = New System.Windows.Forms.CheckBox
        Me.chkYMotor = New System.Windows.Forms.CheckBox
        Me.btnHomeCamera = New System.Windows.Forms.Button
        Me.btnBackLeftCamera = New System.Windows.Forms.Button
        Me.btnForwardCamera = New System.Windows.Forms.Button
        Me.btnForwardLeftCamera = New System.Windows.Forms.Button
        Me.btnLeftCamera = New System.Windows.Forms.Button
        Me.btnBackCamera = New System.Windows.Forms.Button
        Me.btnForwardRightCamera = New System.Windows.Forms.Button
        Me.btnRightCamera = New System.Windows.Forms.Button
        Me.btnBackRightCamera = New System.Windows.Forms.Button
        Me.btnZUpProbe = New System.Windows.Forms.Button
        Me.btnZDownProbe = New System.Windows.Forms.Button
        Me.txtZPosProber = New System.Windows.Forms.TextBox
        Me.cboProbeSlot = New System.Windows.Forms.ComboBox
        Me.chkZLimit = New System.Windows.Forms.CheckBox
        Me.chkZMotor = New System.Windows.Forms.CheckBox
        Me.cboZTravelTeachHeight = New System.Windows.Forms.ComboBox
        Me.cboZTravelProber = New System.Windows.Forms.ComboBox
        Me.btnMovePinDown = New System.Windows.Forms.Button
        Me.btnMoveSequenceUp = New System.Windows.Forms.Button
        Me.btnTeachSetNet = New System.Windows.Forms.Button
        Me.btnTeachNextComponent = New System.Windows.Forms.Button
        Me.btnImageDisplay100 = New System.Windows.Forms.Button
        Me.btnHeightReset = New System.Windows.Forms.Button
        Me.btnMoveSequenceDown = New System.Windows.Forms.Button
        Me.txtStoredSeqZDown = New System.Windows.Forms.TextBox
        Me.btnSaveSeqZDown = New System.Windows.Forms.Button
        Me.txtTravelTeach1 = New System.Windows.Forms.TextBox
        Me.rbTravelTeach2 = New System.Windows.Forms.RadioButton
        Me.rbTravelTeach1 = New System.Windows.Forms.RadioButton
        Me.btnClearCompUp = New System.Windows.Forms.Button
        Me.btnTeachImage100Percent = New System.Windows.Forms.Button
        Me.rbTeachHeightRight = New System.Windows.Forms.RadioButton
        Me.rbTeachHeightLeft = New System.Windows.Forms.RadioButton
        Me.rbTeachProbeRight = New System.Windows.Forms.RadioButton
        Me.rbTeachProbeLeft = New System.Windows.Forms.RadioButton
        Me.cboCommonPin2 = New System.Windows.Forms.ComboBox
        Me.cboCommonPin1 = New System.Windows.Forms.ComboBox
        Me.rbCameraProbeRight = New System.Windows.Forms.RadioButton
        Me.rbCameraProbeLeft = New System.Windows.Forms.RadioButton
        Me.rbProbeProbeRight = New System.Windows.Forms.RadioButton
        Me.rbProbeProbeLeft = New System.Windows.Forms.RadioButton
        Me.rbTeachCommon = New System.Windows.Forms.RadioButton
        Me.rbTeachSignal = New System.Windows.Forms.RadioButton
        Me.rbTeachHeightBoth = New System.Windows.Forms.RadioButton
        Me.txtZ2Pos = New System.Windows.Forms.TextBox
        Me.btnAutoAlignCopyInfo = New System.Windows.Forms.Button
        Me.btnCameraImage100Percent = New System.Windows.Forms.Button
        Me.btnTeach0SetNetPin = New System.Windows.Forms.Button
        Me.chkTeachPinIncrement = New System.Windows.Forms.CheckBox
        Me.lstAutoAlign = New System.Windows.Forms.ListBox
        Me.chkZ1Signal = New System.Windows.Forms.CheckBox
        Me.chkChannelA = New System.Windows.Forms.CheckBox
        Me.chkInternalTracker = New System.Windows.Forms.CheckBox
        Me.chkProbe5VDrive4 = New System.Windows.Forms.CheckBox
        Me.chkProbe5VDrive3 = New System.Windows.Forms.CheckBox
        Me.chkProbe5VDrive2 = New System.Windows.Forms.CheckBox
        Me.chkProbe5VDrive1 = New System.Windows.Forms.CheckBox
        Me.chkProbe24VDrive3 = New System.Windows.Forms.CheckBox
        Me.chkProbe24VDrive2 = New System.Windows.Forms.CheckBox
        Me.chkProbe24VDrive1 = New System.Windows.Forms.CheckBox
        Me.chkProbeAir = New System.Windows.Forms.CheckBox
        Me.chkSameZ = New System.Windows.Forms.CheckBox
        Me.btnDFKProperties = New System.Windows.Forms.Button
        Me.btnDFKSettings = New System.Windows.Forms.Button
        Me.btnCameraLoad = New System.Windows.Forms.Button
        Me.btnCameraSave = New System.Windows.Forms.Button
        Me.btnCameraAutoFocus = New System.Windows.Forms.Button
        Me.chkZ1PG = New System.Windows.Forms.CheckBox
        Me.chkPG = New System.Windows.Forms.CheckBox
        Me.nudCameraBrightness = New System.Windows.Forms.NumericUpDown
        Me.btnAcquire100 = New System.Windows.Forms.Button
        Me.chkAcquireLive = New System.Windows.Forms.CheckBox
        Me.rbAcquireCommon = New System.Windows.Forms.RadioButton
        Me.rbAcquireSignal = New System.Windows.Forms.RadioButton
        Me.rbAcquireZ1 = New System.Windows.Forms.RadioButton
        Me.rbAcquireZ2 = New System.Windows.Forms.RadioButton
        Me.cboAcquireSlot = New System.Windows.Forms.ComboBox
        Me.txtAcquireCurrentZ2 = New System.Windows.Forms.TextBox
        Me.cbAcquireZTravel = New System.Windows.Forms.ComboBox
        Me.btnAcquireHomeZ = New System.Windows.Forms.Button
        Me.btnAcquireMoveUp = New System.Windows.Forms.Button
        Me.btnAcquireMoveDown = New System.Windows.Forms.Button
        Me.txtAcquireCurrentZ1 = New System.Windows.Forms.TextBox
        Me.tbExposure = New System.Windows.Forms.TrackBar
        Me.tbFocus = New System.Windows.Forms.TrackBar
        Me.tbGain = New System.Windows.Forms.TrackBar
        Me.tbSaturation = New System.Windows.Forms.TrackBar
        Me.tbGamma = New System.Windows.Forms.TrackBar
        Me.chkSameC = New System.Windows.Forms.CheckBox
        Me.btnAcquireUp = New System.Windows.Forms.Button
        Me.btnAcquireDown = New System.Windows.Forms.Button
        Me.btnAcquireToPin = New System.Windows.Forms.Button
        Me.btnAcquireResetProbes = New System.Windows.Forms.Button
        Me.btnAcquireSetDown = New System.Windows.Forms.Button
        Me.btnAcquireSetUp = New System.Windows.Forms.Button
        Me.btnAcquireHomeXY = New System.Windows.Forms.Button
        Me.btnAcquireBackLeft = New System.Windows.Forms.Button
        Me.btnAcquireForward = New System.Windows.Forms.Button
        Me.btnAcquireForwardLeft = New System.Windows.Forms.Button
        Me.btnAcquireLeft = New System.Windows.Forms.Button
        Me.btnAcquireBack = New System.Windows.Forms.Button
        Me.btnAcquireForwardRight = New System.Windows.Forms.Button
        Me.btnAcquireRight = New System.Windows.Forms.Button
        Me.btnAcquireBackRight = New System.Windows.Forms.Button
        Me.rbAcquireXYTravel2 = New System.Windows.Forms.RadioButton
        Me.rbAcquireXYTravel1 = New System.Windows.Forms.RadioButton
        Me.txtAcquireXYTravel1 = New System.Windows.Forms.TextBox
        Me.txtAcquireXYTravel2 = New System.Windows.Forms.TextBox
        Me.txtAcquireCurrentY = New System.Windows.Forms.TextBox
        Me.txtAcquireCurrentX = New System.Windows.Forms.TextBox
        Me.txtAcquireMouseY = New System.Windows.Forms.TextBox
        Me.txtAcquireMouseX = New System.Windows.Forms.TextBox
        Me.btnAcquireFromPin = New System.Windows.Forms.Button
        Me.btnAcquireNext = New System.Windows.Forms.Button
        Me.btnAcquirePrevious = New System.Windows.Forms.Button
        Me.tabAlign = New System.Windows.Forms.TabPage
        Me.pnlAlign = New System.Windows.Forms.Panel
        Me.LblStored = New System.Windows.Forms.Label
        Me.gbAlignAutoAlign = New System.Windows.Forms.GroupBox
        Me.panelAlign = New System.Windows.Forms.Panel
        Me.picAlignVerticalLine = New System.Windows.Forms.PictureBox
        Me.picAlignHorizontalLine = New System.Windows.Forms.PictureBox
        Me.picAlign = New System.Windows.Forms.PictureBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox38 = New System.Windows.Forms.GroupBox
        Me.tabHeight = New System.Windows.Forms.TabPage
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Label39 = New System.Windows.Forms.Label
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.gbTeachHeightProbe = New System.Windows.Forms.GroupBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.GroupBox28 = New System.Windows.Forms.GroupBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.gbComponent = New System.Windows.Forms.GroupBox
        Me.GroupBox27 = New System.Windows.Forms.GroupBox
        Me.TabControl = New System.Windows.Forms.TabControl
        Me.tabTeach = New System.Windows.Forms.TabPage
        Me.PanelTeach = New System.Windows.Forms.Panel
        Me.lblTeachCompNet = New System.Windows.Forms.Label
        Me.picTeachVerticalLine = New System.Windows.Forms.PictureBox
        Me.picTeachHorizontalLine = New System.Windows.Forms.PictureBox
        Me.picTeach = New System.Windows.Forms.PictureBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.gbTeachConnect = New System.Windows.Forms.GroupBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.gbTeachProbe = New System.Windows.Forms.GroupBox
        Me.gbGroupSize = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.tabRealign = New System.Windows.Forms.TabPage
        Me.lblRealignStored = New System.Windows.Forms.Label
        Me.PanelRealign = New System.Windows.Forms.Panel
        Me.picRealignVerticalLine = New System.Windows.Forms.PictureBox
        Me.picRealignHorizontalLine = New System.Windows.Forms.PictureBox
        Me.picRealign = New System.Windows.Forms.PictureBox
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Label38 = New System.Windows.Forms.Label
        Me.GroupBox22 = New System.Windows.Forms.GroupBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.GroupBox26 = New System.Windows.Forms.GroupBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.GroupBox40 = New System.Windows.Forms.GroupBox
        Me.tabPanelize = New System.Windows.Forms.TabPage
        Me.PanelPanelize = New System.Windows.Forms.Panel
        Me.picPanelHorizontalLine = New System.Windows.Forms.PictureBox
        Me.picPanelVerticalLine = New System.Windows.Forms.PictureBox
        Me.picPanelize = New System.Windows.Forms.PictureBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.GroupBox20 = New System.Windows.Forms.GroupBox
        Me.GroupBox15 = New System.Windows.Forms.GroupBox
        Me.GroupBox17 = New System.Windows.Forms.GroupBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.GroupBox18 = New System.Windows.Forms.GroupBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.GroupBox19 = New System.Windows.Forms.GroupBox
        Me.tabCamera = New System.Windows.Forms.TabPage
        Me.PanelCamera = New System.Windows.Forms.Panel
        Me.picCameraHorizontalLine = New System.Windows.Forms.PictureBox
        Me.picCameraVerticalLine = New System.Windows.Forms.PictureBox
        Me.picCamera = New System.Windows.Forms.PictureBox
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.tcCamera = New System.Windows.Forms.TabControl
        Me.tpCameraProber = New System.Windows.Forms.TabPage
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.lblCameraBrightness = New System.Windows.Forms.Label
        Me.GroupBox21 = New System.Windows.Forms.GroupBox
        Me.GroupBox24 = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.GroupBox25 = New System.Windows.Forms.GroupBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.gbCameraProbe = New System.Windows.Forms.GroupBox
        Me.tpCameraCamera = New System.Windows.Forms.TabPage
        Me.lblCameraBlue = New System.Windows.Forms.Label
        Me.lblCameraGreen = New System.Windows.Forms.Label
        Me.lblCameraRed = New System.Windows.Forms.Label
        Me.gbExposure = New System.Windows.Forms.GroupBox
        Me.btnExposureAuto = New System.Windows.Forms.Button
        Me.gbFocus = New System.Windows.Forms.GroupBox
        Me.btnWhiteBalance = New System.Windows.Forms.Button
        Me.gbGain = New System.Windows.Forms.GroupBox
        Me.btnGainAuto = New System.Windows.Forms.Button
        Me.chkGreyScale = New System.Windows.Forms.CheckBox
        Me.lblGamma = New System.Windows.Forms.Label
        Me.lblSaturation = New System.Windows.Forms.Label
        Me.txtCameraStatus = New System.Windows.Forms.TextBox
        Me.tabProbe = New System.Windows.Forms.TabPage
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.grpProbeTHP = New System.Windows.Forms.GroupBox
        Me.chkOSC = New System.Windows.Forms.CheckBox
        Me.chkDMM = New System.Windows.Forms.CheckBox
        Me.GroupBox33 = New System.Windows.Forms.GroupBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Button81 = New System.Windows.Forms.Button
        Me.TextBox41 = New System.Windows.Forms.TextBox
        Me.Button82 = New System.Windows.Forms.Button
        Me.Label26 = New System.Windows.Forms.Label
        Me.TextBox42 = New System.Windows.Forms.TextBox
        Me.GroupBox31 = New System.Windows.Forms.GroupBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.gbProbeProbe = New System.Windows.Forms.GroupBox
        Me.txtXPosProbe = New System.Windows.Forms.TextBox
        Me.txtYPosProbe = New System.Windows.Forms.TextBox
        Me.GroupBox34 = New System.Windows.Forms.GroupBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Button83 = New System.Windows.Forms.Button
        Me.TextBox43 = New System.Windows.Forms.TextBox
        Me.Button84 = New System.Windows.Forms.Button
        Me.Label28 = New System.Windows.Forms.Label
        Me.TextBox44 = New System.Windows.Forms.TextBox
        Me.gbProbeSlot = New System.Windows.Forms.GroupBox
        Me.GroupBox35 = New System.Windows.Forms.GroupBox
        Me.tabAcquire = New System.Windows.Forms.TabPage
        Me.pnlAcquire = New System.Windows.Forms.Panel
        Me.tcAcquire = New System.Windows.Forms.TabControl
        Me.tabAcquireProbe = New System.Windows.Forms.TabPage
        Me.gbAcquireMouse = New System.Windows.Forms.GroupBox
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.gbAcquireCurrent = New System.Windows.Forms.GroupBox
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.gbAcquireXYTravel = New System.Windows.Forms.GroupBox
        Me.btnAcquireCopy = New System.Windows.Forms.Button
        Me.txtAcquireDebug = New System.Windows.Forms.TextBox
        Me.gbAcquireConnect = New System.Windows.Forms.GroupBox
        Me.gbAcquireProbe = New System.Windows.Forms.GroupBox
        Me.tabAcquireZ = New System.Windows.Forms.TabPage
        Me.gbAcquireSlot = New System.Windows.Forms.GroupBox
        Me.btnAcquireResetZ = New System.Windows.Forms.Button
        Me.gbAcquireZMove = New System.Windows.Forms.GroupBox
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.panelAcquire = New System.Windows.Forms.Panel
        Me.Label42 = New System.Windows.Forms.Label
        Me.picAcquireHorizontalLine = New System.Windows.Forms.PictureBox
        Me.picAcquireVerticalLine = New System.Windows.Forms.PictureBox
        Me.picAcquire = New System.Windows.Forms.PictureBox
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.TimerLiveCamera = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TimerOffsetLiveCamera = New System.Windows.Forms.Timer(Me.components)
        Me.TimerAcquireLiveCamera = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.tabOffset.SuspendLayout()
        Me.pnlOffset.SuspendLayout()
        Me.panelOffset.SuspendLayout()
        CType(Me.picOffsetHorizontalLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picOffsetVerticalLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbHeadOffset.SuspendLayout()
        Me.gbOffsetProbe.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.gbSlot.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.gbOffsetMode.SuspendLayout()
        CType(Me.nudCameraBrightness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbExposure, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbFocus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbGain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbSaturation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbGamma, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAlign.SuspendLayout()
        Me.pnlAlign.SuspendLayout()
        Me.gbAlignAutoAlign.SuspendLayout()
        Me.panelAlign.SuspendLayout()
        CType(Me.picAlignVerticalLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAlignHorizontalLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAlign, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox38.SuspendLayout()
        Me.tabHeight.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.gbTeachHeightProbe.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox28.SuspendLayout()
        Me.gbComponent.SuspendLayout()
        Me.GroupBox27.SuspendLayout()
        Me.TabControl.SuspendLayout()
        Me.tabTeach.SuspendLayout()
        Me.PanelTeach.SuspendLayout()
        CType(Me.picTeachVerticalLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTeachHorizontalLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTeach, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.gbTeachConnect.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.gbTeachProbe.SuspendLayout()
        Me.gbGroupSize.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.tabRealign.SuspendLayout()
        Me.PanelRealign.SuspendLayout()
        CType(Me.picRealignVerticalLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRealignHorizontalLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRealign, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.GroupBox26.SuspendLayout()
        Me.GroupBox40.SuspendLayout()
        Me.tabPanelize.SuspendLayout()
        Me.PanelPanelize.SuspendLayout()
        CType(Me.picPanelHorizontalLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPanelVerticalLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPanelize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.tabCamera.SuspendLayout()
        Me.PanelCamera.SuspendLayout()
        CType(Me.picCameraHorizontalLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCameraVerticalLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCamera, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.tcCamera.SuspendLayout()
        Me.tpCameraProber.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        Me.GroupBox25.SuspendLayout()
        Me.gbCameraProbe.SuspendLayout()
        Me.tpCameraCamera.SuspendLayout()
        Me.gbExposure.SuspendLayout()
        Me.gbFocus.SuspendLayout()
        Me.gbGain.SuspendLayout()
        Me.tabProbe.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.grpProbeTHP.SuspendLayout()
        Me.GroupBox33.SuspendLayout()
        Me.GroupBox31.SuspendLayout()
        Me.gbProbeProbe.SuspendLayout()
        Me.GroupBox34.SuspendLayout()
        Me.gbProbeSlot.SuspendLayout()
        Me.GroupBox35.SuspendLayout()
        Me.tabAcquire.SuspendLayout()
        Me.pnlAcquire.SuspendLayout()
        Me.tcAcquire.SuspendLayout()
        Me.tabAcquireProbe.SuspendLayout()
        Me.gbAcquireMouse.SuspendLayout()
        Me.gbAcquireCurrent.SuspendLayout()
        Me.gbAcquireXYTravel.SuspendLayout()
        Me.gbAcquireConnect.SuspendLayout()
        Me.gbAcquireProbe.SuspendLayout()
        Me.tabAcquireZ.SuspendLayout()
        Me.gbAcquireSlot.SuspendLayout()
        Me.gbAcquireZMove.SuspendLayout()
        Me.panelAcquire.SuspendLayout()
        CType(Me.picAcquireHorizontalLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAcquireVerticalLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAcquire, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(79, 182)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(50, 25)
        Me.btnReset.TabIndex = 12
        Me.btnReset.Text = "&Reset"
        Me.ToolTip.SetToolTip(Me.btnReset, "Set X and Y coordinates of all pins to zero.")
        '
        'btnSetPin
        '
        Me.btnSetPin.Enabled = False
        Me.btnSetPin.Location = New System.Drawing.Point(4, 43)
        Me.btnSetPin.Name = "btnSetPin"
        Me.btnSetPin.Size = New System.Drawing.Size(43, 23)
        Me.btnSetPin.TabIndex = 1
        Me.btnSetPin.Text = "S&ave"
        Me.ToolTip.SetToolTip(Me.btnSetPin, "Set the current X and Y position")
        '
        'btnSetGroup
        '
        Me.btnSetGroup.Location = New System.Drawing.Point(74, 13)
        Me.btnSetGroup.Name = "btnSetGroup"
        Me.btnSetGroup.Size = New System.Drawing.Size(56, 29)
        Me.btnSetGroup.TabIndex = 1
        Me.btnSetGroup.Text = "&Save"
        Me.ToolTip.SetToolTip(Me.btnSetGroup, "Sets X and Y position of the last pin of the group. Calculates the position of t" & _
                "he pins in the group. Updates the Pin to the pin after the last pin of the group." & _
                "")
        '
        'txtTravelTeach2
        '
        Me.txtTravelTeach2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTravelTeach2.Location = New System.Drawing.Point(22, 36)
        Me.txtTravelTeach2.Name = "txtTravelTeach2"
        Me.txtTravelTeach2.Size = New System.Drawing.Size(48, 20)
        Me.txtTravelTeach2.TabIndex = 9
        Me.ToolTip.SetToolTip(Me.txtTravelTeach2, "Set the distance the camera will travel in the X (left/right) and Y (back/forward" & _
                ") directions. ")
        '
        'txtTravelOffset
        '
        Me.txtTravelOffset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTravelOffset.Location = New System.Drawing.Point(3, 73)
        Me.txtTravelOffset.Name = "txtTravelOffset"
        Me.txtTravelOffset.Size = New System.Drawing.Size(72, 20)
        Me.txtTravelOffset.TabIndex = 9
        Me.ToolTip.SetToolTip(Me.txtTravelOffset, "XY Travel")
        '
        'cboSlot
        '
        Me.cboSlot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSlot.Location = New System.Drawing.Point(3, 13)
        Me.cboSlot.Name = "cboSlot"
        Me.cboSlot.Size = New System.Drawing.Size(60, 21)
        Me.cboSlot.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.cboSlot, "Slot")
        '
        'btnSetOffset
        '
        Me.btnSetOffset.Location = New System.Drawing.Point(3, 42)
        Me.btnSetOffset.Name = "btnSetOffset"
        Me.btnSetOffset.Size = New System.Drawing.Size(65, 20)
        Me.btnSetOffset.TabIndex = 1
        Me.btnSetOffset.Text = "S&et"
        Me.ToolTip.SetToolTip(Me.btnSetOffset, "Set the camera or probe position for calculating the camera offset")
        '
        'txtTravelPanel
        '
        Me.txtTravelPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTravelPanel.Location = New System.Drawing.Point(3, 73)
        Me.txtTravelPanel.Name = "txtTravelPanel"
        Me.txtTravelPanel.Size = New System.Drawing.Size(72, 20)
        Me.txtTravelPanel.TabIndex = 9
        Me.ToolTip.SetToolTip(Me.txtTravelPanel, "Travel")
        '
        'btnCreateNewSeq
        '
        Me.btnCreateNewSeq.Location = New System.Drawing.Point(157, 85)
        Me.btnCreateNewSeq.Name = "btnCreateNewSeq"
        Me.btnCreateNewSeq.Size = New System.Drawing.Size(63, 24)
        Me.btnCreateNewSeq.TabIndex = 15
        Me.btnCreateNewSeq.Text = "Panelize"
        Me.ToolTip.SetToolTip(Me.btnCreateNewSeq, "Creates a sequence identical to the current sequence except the XY data is shifte" & _
                "d and rotated according to the settings on this tab. The name of the sequence is" & _
                " incremented to create the new name")
        '
        'txtTravelCamera
        '
        Me.txtTravelCamera.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTravelCamera.Location = New System.Drawing.Point(5, 78)
        Me.txtTravelCamera.Name = "txtTravelCamera"
        Me.txtTravelCamera.Size = New System.Drawing.Size(72, 20)
        Me.txtTravelCamera.TabIndex = 9
        Me.ToolTip.SetToolTip(Me.txtTravelCamera, "The distance the camera will travel in the X (left/right) and Y (back/forward) di" & _
                "rections. The units will be in the Unit of Measure selected in options.")
        '
        'txtTravelRealign
        '
        Me.txtTravelRealign.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTravelRealign.Location = New System.Drawing.Point(3, 73)
        Me.txtTravelRealign.Name = "txtTravelRealign"
        Me.txtTravelRealign.Size = New System.Drawing.Size(69, 20)
        Me.txtTravelRealign.TabIndex = 9
        Me.ToolTip.SetToolTip(Me.txtTravelRealign, "Travel")
        '
        'txtYPos
        '
        Me.txtYPos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtYPos.Location = New System.Drawing.Point(18, 34)
        Me.txtYPos.Name = "txtYPos"
        Me.txtYPos.ReadOnly = True
        Me.txtYPos.Size = New System.Drawing.Size(46, 20)
        Me.txtYPos.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.txtYPos, "Displays the current X position of the camera")
        '
        'txtXPos
        '
        Me.txtXPos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtXPos.Location = New System.Drawing.Point(18, 13)
        Me.txtXPos.Name = "txtXPos"
        Me.txtXPos.ReadOnly = True
        Me.txtXPos.Size = New System.Drawing.Size(46, 20)
        Me.txtXPos.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtXPos, "Displays the current X position of the camera")
        '
        'txtMousey
        '
        Me.txtMousey.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMousey.Location = New System.Drawing.Point(18, 34)
        Me.txtMousey.Name = "txtMousey"
        Me.txtMousey.ReadOnly = True
        Me.txtMousey.Size = New System.Drawing.Size(46, 20)
        Me.txtMousey.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.txtMousey, "Displays the distance the mouse cursor is from the current camera Y position")
        '
        'txtMouseX
        '
        Me.txtMouseX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMouseX.Location = New System.Drawing.Point(18, 13)
        Me.txtMouseX.Name = "txtMouseX"
        Me.txtMouseX.ReadOnly = True
        Me.txtMouseX.Size = New System.Drawing.Size(46, 20)
        Me.txtMouseX.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtMouseX, "Displays the distance the mouse cursor is from the current camera X position")
        '
        'btnAutoAlign
        '
        Me.btnAutoAlign.Location = New System.Drawing.Point(9, 17)
        Me.btnAutoAlign.Name = "btnAutoAlign"
        Me.btnAutoAlign.Size = New System.Drawing.Size(125, 21)
        Me.btnAutoAlign.TabIndex = 12
        Me.btnAutoAlign.Text = "Auto Align"
        Me.ToolTip.SetToolTip(Me.btnAutoAlign, "Perform an auto alignment on the board. Only active if alignment is already store" & _
                "d.")
        '
        'txtTravel
        '
        Me.txtTravel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTravel.Location = New System.Drawing.Point(3, 73)
        Me.txtTravel.Name = "txtTravel"
        Me.txtTravel.Size = New System.Drawing.Size(72, 20)
        Me.txtTravel.TabIndex = 9
        Me.ToolTip.SetToolTip(Me.txtTravel, "Set the distance the camera will travel in the X (left/right) and Y (back/forwar" & _
                "d) directions. The units will be in the Unit of Measure selected in options")
        '
        'btnAlignStoredImg
        '
        Me.btnAlignStoredImg.Enabled = False
        Me.btnAlignStoredImg.Location = New System.Drawing.Point(9, 88)
        Me.btnAlignStoredImg.Name = "btnAlignStoredImg"
        Me.btnAlignStoredImg.Size = New System.Drawing.Size(125, 21)
        Me.btnAlignStoredImg.TabIndex = 3
        Me.btnAlignStoredImg.Text = "Stored &Image"
        Me.ToolTip.SetToolTip(Me.btnAlignStoredImg, "Display the original image saved for the current alignment position")
        '
        'btnAlignSave
        '
        Me.btnAlignSave.Enabled = False
        Me.btnAlignSave.Location = New System.Drawing.Point(9, 62)
        Me.btnAlignSave.Name = "btnAlignSave"
        Me.btnAlignSave.Size = New System.Drawing.Size(125, 21)
        Me.btnAlignSave.TabIndex = 2
        Me.btnAlignSave.Text = "S&ave"
        Me.ToolTip.SetToolTip(Me.btnAlignSave, "Save the image and the XY coordinates to the database for the current alignment " & _
                "point")
        '
        'btnAlignSet
        '
        Me.btnAlignSet.Enabled = False
        Me.btnAlignSet.Location = New System.Drawing.Point(9, 36)
        Me.btnAlignSet.Name = "btnAlignSet"
        Me.btnAlignSet.Size = New System.Drawing.Size(125, 21)
        Me.btnAlignSet.TabIndex = 1
        Me.btnAlignSet.Text = "&Set"
        Me.ToolTip.SetToolTip(Me.btnAlignSet, "Sets the current alignment point position")
        '
        'btnHome
        '
        Me.btnHome.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnHome.Image = CType(resources.GetObject("btnHome.Image"), System.Drawing.Image)
        Me.btnHome.Location = New System.Drawing.Point(28, 26)
        Me.btnHome.Name = "btnHome"
        Me.btnHome.Size = New System.Drawing.Size(23, 21)
        Me.btnHome.TabIndex = 4
        Me.btnHome.Tag = "Home"
        Me.ToolTip.SetToolTip(Me.btnHome, "Moves the camera to the back right corner of the Prober.")
        Me.btnHome.UseVisualStyleBackColor = False
        '
        'btnBackLeft
        '
        Me.btnBackLeft.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnBackLeft.Image = CType(resources.GetObject("btnBackLeft.Image"), System.Drawing.Image)
        Me.btnBackLeft.Location = New System.Drawing.Point(3, 2)
        Me.btnBackLeft.Name = "btnBackLeft"
        Me.btnBackLeft.Size = New System.Drawing.Size(23, 21)
        Me.btnBackLeft.TabIndex = 0
        Me.btnBackLeft.Tag = "Back Left"
        Me.ToolTip.SetToolTip(Me.btnBackLeft, "Moves the camera towards the back and left the XY travel distance.")
        Me.btnBackLeft.UseVisualStyleBackColor = False
        '
        'btnForward
        '
        Me.btnForward.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnForward.Image = CType(resources.GetObject("btnForward.Image"), System.Drawing.Image)
        Me.btnForward.Location = New System.Drawing.Point(28, 50)
        Me.btnForward.Name = "btnForward"
        Me.btnForward.Size = New System.Drawing.Size(23, 21)
        Me.btnForward.TabIndex = 7
        Me.btnForward.Tag = "Forward"
        Me.ToolTip.SetToolTip(Me.btnForward, "Moves the camera towards the front the XY travel distance.")
        Me.btnForward.UseVisualStyleBackColor = False
        '
        'btnForwardLeft
        '
        Me.btnForwardLeft.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnForwardLeft.Image = CType(resources.GetObject("btnForwardLeft.Image"), System.Drawing.Image)
        Me.btnForwardLeft.Location = New System.Drawing.Point(3, 50)
        Me.btnForwardLeft.Name = "btnForwardLeft"
        Me.btnForwardLeft.Size = New System.Drawing.Size(23, 21)
        Me.btnForwardLeft.TabIndex = 6
        Me.btnForwardLeft.Tag = "Forward Left"
        Me.ToolTip.SetToolTip(Me.btnForwardLeft, "Moves the camera towards the front and left the XY travel distance.")
        Me.btnForwardLeft.UseVisualStyleBackColor = False
        '
        'btnLeft
        '
        Me.btnLeft.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnLeft.Image = CType(resources.GetObject("btnLeft.Image"), System.Drawing.Image)
        Me.btnLeft.Location = New System.Drawing.Point(3, 26)
        Me.btnLeft.Name = "btnLeft"
        Me.btnLeft.Size = New System.Drawing.Size(23, 21)
        Me.btnLeft.TabIndex = 3
        Me.btnLeft.Tag = "Left"
        Me.ToolTip.SetToolTip(Me.btnLeft, "Moves the camera towards the left the XY travel distance.")
        Me.btnLeft.UseVisualStyleBackColor = False
        '
        'btnBack
        '
        Me.btnBack.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnBack.Image = CType(resources.GetObject("btnBack.Image"), System.Drawing.Image)
        Me.btnBack.Location = New System.Drawing.Point(28, 2)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(23, 21)
        Me.btnBack.TabIndex = 1
        Me.btnBack.Tag = "Back"
        Me.ToolTip.SetToolTip(Me.btnBack, "Moves the camera towards the back the XY travel distance.")
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'btnForwardRight
        '
        Me.btnForwardRight.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnForwardRight.Image = CType(resources.GetObject("btnForwardRight.Image"), System.Drawing.Image)
        Me.btnForwardRight.Location = New System.Drawing.Point(53, 50)
        Me.btnForwardRight.Name = "btnForwardRight"
        Me.btnForwardRight.Size = New System.Drawing.Size(23, 21)
        Me.btnForwardRight.TabIndex = 8
        Me.btnForwardRight.Tag = "Forward Right"
        Me.ToolTip.SetToolTip(Me.btnForwardRight, "Moves the camera towards the front and the right the XY travel distance.")
        Me.btnForwardRight.UseVisualStyleBackColor = False
        '
        'btnRight
        '
        Me.btnRight.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnRight.Image = CType(resources.GetObject("btnRight.Image"), System.Drawing.Image)
        Me.btnRight.Location = New System.Drawing.Point(53, 26)
        Me.btnRight.Name = "btnRight"
        Me.btnRight.Size = New System.Drawing.Size(23, 21)
        Me.btnRight.TabIndex = 5
        Me.btnRight.Tag = "Right"
        Me.ToolTip.SetToolTip(Me.btnRight, "Moves the camera towards the right the XY travel distance.")
        Me.btnRight.UseVisualStyleBackColor = False
        '
        'btnBackRight
        '
        Me.btnBackRight.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnBackRight.Image = CType(resources.GetObject("btnBackRight.Image"), System.Drawing.Image)
        Me.btnBackRight.Location = New System.Drawing.Point(53, 2)
        Me.btnBackRight.Name = "btnBackRight"
        Me.btnBackRight.Size = New System.Drawing.Size(23, 21)
        Me.btnBackRight.TabIndex = 2
        Me.btnBackRight.Tag = "Back Right"
        Me.ToolTip.SetToolTip(Me.btnBackRight, "Moves the camera towards the back and the right the XY travel distance.")
        Me.btnBackRight.UseVisualStyleBackColor = False
        '
        'btnZHome
        '
        Me.btnZHome.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnZHome.Image = CType(resources.GetObject("btnZHome.Image"), System.Drawing.Image)
        Me.btnZHome.Location = New System.Drawing.Point(33, 19)
        Me.btnZHome.Name = "btnZHome"
        Me.btnZHome.Size = New System.Drawing.Size(21, 21)
        Me.btnZHome.TabIndex = 1
        Me.btnZHome.Tag = "Home"
        Me.ToolTip.SetToolTip(Me.btnZHome, "Moves the probe all the way up")
        Me.btnZHome.UseVisualStyleBackColor = False
        '
        'btnZUp
        '
        Me.btnZUp.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnZUp.Image = CType(resources.GetObject("btnZUp.Image"), System.Drawing.Image)
        Me.btnZUp.Location = New System.Drawing.Point(10, 19)
        Me.btnZUp.Name = "btnZUp"
        Me.btnZUp.Size = New System.Drawing.Size(21, 21)
        Me.btnZUp.TabIndex = 0
        Me.btnZUp.Tag = "Up"
        Me.ToolTip.SetToolTip(Me.btnZUp, "Moves the probe up the Travel distance")
        Me.btnZUp.UseVisualStyleBackColor = False
        '
        'btnZDown
        '
        Me.btnZDown.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnZDown.Image = CType(resources.GetObject("btnZDown.Image"), System.Drawing.Image)
        Me.btnZDown.Location = New System.Drawing.Point(56, 19)
        Me.btnZDown.Name = "btnZDown"
        Me.btnZDown.Size = New System.Drawing.Size(21, 21)
        Me.btnZDown.TabIndex = 2
        Me.btnZDown.Tag = "Down"
        Me.ToolTip.SetToolTip(Me.btnZDown, " Moves the probe down the Travel distance")
        Me.btnZDown.UseVisualStyleBackColor = False
        '
        'btnHomeTeach
        '
        Me.btnHomeTeach.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnHomeTeach.Image = CType(resources.GetObject("btnHomeTeach.Image"), System.Drawing.Image)
        Me.btnHomeTeach.Location = New System.Drawing.Point(28, 26)
        Me.btnHomeTeach.Name = "btnHomeTeach"
        Me.btnHomeTeach.Size = New System.Drawing.Size(23, 21)
        Me.btnHomeTeach.TabIndex = 4
        Me.btnHomeTeach.Tag = "Home"
        Me.ToolTip.SetToolTip(Me.btnHomeTeach, "Moves the camera to the back right corner of the Prober.")
        Me.btnHomeTeach.UseVisualStyleBackColor = False
        '
        'btnBackLeftTeach
        '
        Me.btnBackLeftTeach.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnBackLeftTeach.Image = CType(resources.GetObject("btnBackLeftTeach.Image"), System.Drawing.Image)
        Me.btnBackLeftTeach.Location = New System.Drawing.Point(3, 2)
        Me.btnBackLeftTeach.Name = "btnBackLeftTeach"
        Me.btnBackLeftTeach.Size = New System.Drawing.Size(23, 21)
        Me.btnBackLeftTeach.TabIndex = 0
        Me.btnBackLeftTeach.Tag = "Back Left"
        Me.ToolTip.SetToolTip(Me.btnBackLeftTeach, "Moves the camera towards the back and left the XY distance.")
        Me.btnBackLeftTeach.UseVisualStyleBackColor = False
        '
        'btnForwardTeach
        '
        Me.btnForwardTeach.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnForwardTeach.Image = CType(resources.GetObject("btnForwardTeach.Image"), System.Drawing.Image)
        Me.btnForwardTeach.Location = New System.Drawing.Point(28, 50)
        Me.btnForwardTeach.Name = "btnForwardTeach"
        Me.btnForwardTeach.Size = New System.Drawing.Size(23, 21)
        Me.btnForwardTeach.TabIndex = 7
        Me.btnForwardTeach.Tag = "Forward"
        Me.ToolTip.SetToolTip(Me.btnForwardTeach, "Moves the camera towards the front the XY travel distance.")
        Me.btnForwardTeach.UseVisualStyleBackColor = False
        '
        'btnForwardLeftTeach
        '
        Me.btnForwardLeftTeach.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnForwardLeftTeach.Image = CType(resources.GetObject("btnForwardLeftTeach.Image"), System.Drawing.Image)
        Me.btnForwardLeftTeach.Location = New System.Drawing.Point(3, 50)
        Me.btnForwardLeftTeach.Name = "btnForwardLeftTeach"
        Me.btnForwardLeftTeach.Size = New System.Drawing.Size(23, 21)
        Me.btnForwardLeftTeach.TabIndex = 6
        Me.btnForwardLeftTeach.Tag = "Forward Left"
        Me.ToolTip.SetToolTip(Me.btnForwardLeftTeach, "Moves the camera towards the front and left the XY travel distance.")
        Me.btnForwardLeftTeach.UseVisualStyleBackColor = False
        '
        'btnLeftTeach
        '
        Me.btnLeftTeach.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnLeftTeach.Image = CType(resources.GetObject("btnLeftTeach.Image"), System.Drawing.Image)
        Me.btnLeftTeach.Location = New System.Drawing.Point(3, 26)
        Me.btnLeftTeach.Name = "btnLeftTeach"
        Me.btnLeftTeach.Size = New System.Drawing.Size(23, 21)
        Me.btnLeftTeach.TabIndex = 3
        Me.btnLeftTeach.Tag = "Left"
        Me.ToolTip.SetToolTip(Me.btnLeftTeach, "Moves the camera towards the left the XY travel distance.")
        Me.btnLeftTeach.UseVisualStyleBackColor = False
        '
        'btnBackTeach
        '
        Me.btnBackTeach.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnBackTeach.Image = CType(resources.GetObject("btnBackTeach.Image"), System.Drawing.Image)
        Me.btnBackTeach.Location = New System.Drawing.Point(28, 2)
        Me.btnBackTeach.Name = "btnBackTeach"
        Me.btnBackTeach.Size = New System.Drawing.Size(23, 21)
        Me.btnBackTeach.TabIndex = 1
        Me.btnBackTeach.Tag = "Back"
        Me.ToolTip.SetToolTip(Me.btnBackTeach, "Moves the camera towards the back the XY travel distance.")
        Me.btnBackTeach.UseVisualStyleBackColor = False
        '
        'btnForwardRightTeach
        '
        Me.btnForwardRightTeach.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnForwardRightTeach.Image = CType(resources.GetObject("btnForwardRightTeach.Image"), System.Drawing.Image)
        Me.btnForwardRightTeach.Location = New System.Drawing.Point(53, 50)
        Me.btnForwardRightTeach.Name = "btnForwardRightTeach"
        Me.btnForwardRightTeach.Size = New System.Drawing.Size(23, 21)
        Me.btnForwardRightTeach.TabIndex = 8
        Me.btnForwardRightTeach.Tag = "Forward Right"
        Me.ToolTip.SetToolTip(Me.btnForwardRightTeach, "Moves the camera towards the front and right the XY travel distance.")
        Me.btnForwardRightTeach.UseVisualStyleBackColor = False
        '
        'btnRightTeach
        '
        Me.btnRightTeach.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnRightTeach.Image = CType(resources.GetObject("btnRightTeach.Image"), System.Drawing.Image)
        Me.btnRightTeach.Location = New System.Drawing.Point(53, 26)
        Me.btnRightTeach.Name = "btnRightTeach"
        Me.btnRightTeach.Size = New System.Drawing.Size(23, 21)
        Me.btnRightTeach.TabIndex = 5
        Me.btnRightTeach.Tag = "Right"
        Me.ToolTip.SetToolTip(Me.btnRightTeach, "Moves the camera towards the right the XY travel distance.")
        Me.btnRightTeach.UseVisualStyleBackColor = False
        '
        'btnBackRightTeach
        '
        Me.btnBackRightTeach.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnBackRightTeach.Image = CType(resources.GetObject("btnBackRightTeach.Image"), System.Drawing.Image)
        Me.btnBackRightTeach.Location = New System.Drawing.Point(53, 2)
        Me.btnBackRightTeach.Name = "btnBackRightTeach"
        Me.btnBackRightTeach.Size = New System.Drawing.Size(23, 21)
        Me.btnBackRightTeach.TabIndex = 2
        Me.btnBackRightTeach.Tag = "Back Right"
        Me.ToolTip.SetToolTip(Me.btnBackRightTeach, "Moves the camera towards the back and right the XY travel distance.")
        Me.btnBackRightTeach.UseVisualStyleBackColor = False
        '
        'btnZHomeOffset
        '
        Me.btnZHomeOffset.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnZHomeOffset.Image = CType(resources.GetObject("btnZHomeOffset.Image"), System.Drawing.Image)
        Me.btnZHomeOffset.Location = New System.Drawing.Point(25, 12)
        Me.btnZHomeOffset.Name = "btnZHomeOffset"
        Me.btnZHomeOffset.Size = New System.Drawing.Size(21, 21)
        Me.btnZHomeOffset.TabIndex = 1
        Me.btnZHomeOffset.Tag = "Home"
        Me.ToolTip.SetToolTip(Me.btnZHomeOffset, "Initialize Z Home")
        Me.btnZHomeOffset.UseVisualStyleBackColor = False
        '
        'btnZUpOffset
        '
        Me.btnZUpOffset.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnZUpOffset.Image = CType(resources.GetObject("btnZUpOffset.Image"), System.Drawing.Image)
        Me.btnZUpOffset.Location = New System.Drawing.Point(3, 12)
        Me.btnZUpOffset.Name = "btnZUpOffset"
        Me.btnZUpOffset.Size = New System.Drawing.Size(21, 21)
        Me.btnZUpOffset.TabIndex = 0
        Me.btnZUpOffset.Tag = "Up"
        Me.ToolTip.SetToolTip(Me.btnZUpOffset, "Up")
        Me.btnZUpOffset.UseVisualStyleBackColor = False
        '
        'btnZDownOffset
        '
        Me.btnZDownOffset.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnZDownOffset.Image = CType(resources.GetObject("btnZDownOffset.Image"), System.Drawing.Image)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
    End Sub

End Class
