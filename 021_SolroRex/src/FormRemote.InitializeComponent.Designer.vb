Partial Class FormRemote
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormRemote))
        Me.btnConnect = New System.Windows.Forms.Button
        Me.btnDisconnect = New System.Windows.Forms.Button
        Me.btnOpenFile = New System.Windows.Forms.Button
        Me.txtFilePath = New System.Windows.Forms.TextBox
        Me.btnSelectSequence = New System.Windows.Forms.Button
        Me.btnSelectComponentNet = New System.Windows.Forms.Button
        Me.btnProberHome = New System.Windows.Forms.Button
        Me.btnProberZHome = New System.Windows.Forms.Button
        Me.btnProberPinDown = New System.Windows.Forms.Button
        Me.btnCameraImage = New System.Windows.Forms.Button
        Me.txtImagePath = New System.Windows.Forms.TextBox
        Me.txtImageType = New System.Windows.Forms.TextBox
        Me.btnScanComponent = New System.Windows.Forms.Button
        Me.btnScanList = New System.Windows.Forms.Button
        Me.btnScanSequence = New System.Windows.Forms.Button
        Me.btnAlignProber = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSerialNumber = New System.Windows.Forms.TextBox
        Me.txtOperator = New System.Windows.Forms.TextBox
        Me.txtScanListPath = New System.Windows.Forms.TextBox
        Me.btnStartWorkstation = New System.Windows.Forms.Button
        Me.btnStopWorkstation = New System.Windows.Forms.Button
        Me.btnGetPinSignatures = New System.Windows.Forms.Button
        Me.btnGetRefPinSignatures = New System.Windows.Forms.Button
        Me.cboPinData = New System.Windows.Forms.ComboBox
        Me.txtPinRanges = New System.Windows.Forms.TextBox
        Me.txtRefPinRanges = New System.Windows.Forms.TextBox
        Me.cboRefPinData = New System.Windows.Forms.ComboBox
        Me.txtIPAddress = New System.Windows.Forms.TextBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.btnOpenFileBrowse = New System.Windows.Forms.Button
        Me.chkConnect = New System.Windows.Forms.CheckBox
        Me.chkStopWorkstation = New System.Windows.Forms.CheckBox
        Me.chkStartWorkstation = New System.Windows.Forms.CheckBox
        Me.chkOpenFile = New System.Windows.Forms.CheckBox
        Me.chkSelectSequence = New System.Windows.Forms.CheckBox
        Me.chkAlignProber = New System.Windows.Forms.CheckBox
        Me.chkScanSequence = New System.Windows.Forms.CheckBox
        Me.chkSelectCompNet = New System.Windows.Forms.CheckBox
        Me.chkGetPinSignatures = New System.Windows.Forms.CheckBox
        Me.chkGetRefPinSignatures = New System.Windows.Forms.CheckBox
        Me.chkProberHome = New System.Windows.Forms.CheckBox
        Me.chkProberZHome = New System.Windows.Forms.CheckBox
        Me.chkScanList = New System.Windows.Forms.CheckBox
        Me.chkScanComponent = New System.Windows.Forms.CheckBox
        Me.chkProberPinDown = New System.Windows.Forms.CheckBox
        Me.chkCameraImage = New System.Windows.Forms.CheckBox
        Me.chkDisconnect = New System.Windows.Forms.CheckBox
        Me.btnScanListBrowse = New System.Windows.Forms.Button
        Me.btnCameraImageBrowse = New System.Windows.Forms.Button
        Me.chkMinimized = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtFailed = New System.Windows.Forms.TextBox
        Me.pbSignatures = New System.Windows.Forms.PictureBox
        Me.hsbRange = New System.Windows.Forms.HScrollBar
        Me.btnScanPin = New System.Windows.Forms.Button
        Me.chkScanPin = New System.Windows.Forms.CheckBox
        Me.chkGetRefNFSASignatures = New System.Windows.Forms.CheckBox
        Me.chkGetNFSASignatures = New System.Windows.Forms.CheckBox
        Me.btnGetRefNFSASignatures = New System.Windows.Forms.Button
        Me.btnGetNFSASignatures = New System.Windows.Forms.Button
        Me.btnGetSequences = New System.Windows.Forms.Button
        Me.cboSequences = New System.Windows.Forms.ComboBox
        Me.chkGetSequences = New System.Windows.Forms.CheckBox
        Me.chkGetComponents = New System.Windows.Forms.CheckBox
        Me.cboComponents = New System.Windows.Forms.ComboBox
        Me.btnGetComponents = New System.Windows.Forms.Button
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabSetup = New System.Windows.Forms.TabPage
        Me.chkPinDownCompUpDone = New System.Windows.Forms.CheckBox
        Me.chkPinDownCompUp = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnGetLoadedFile = New System.Windows.Forms.Button
        Me.chkGetLoadedFile = New System.Windows.Forms.CheckBox
        Me.tabScan = New System.Windows.Forms.TabPage
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtBottomPin = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.chkGetNetPin = New System.Windows.Forms.CheckBox
        Me.txtTopPin = New System.Windows.Forms.TextBox
        Me.btnGetNetPin = New System.Windows.Forms.Button
        Me.cboPins = New System.Windows.Forms.ComboBox
        Me.btnGetPinNames = New System.Windows.Forms.Button
        Me.chkGetPinNames = New System.Windows.Forms.CheckBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.btnGetPins = New System.Windows.Forms.Button
        Me.chkGetPins = New System.Windows.Forms.CheckBox
        Me.txtNumberOfPins = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.btnSelectPin = New System.Windows.Forms.Button
        Me.chkSelectPin = New System.Windows.Forms.CheckBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.btnGetFailedComponents = New System.Windows.Forms.Button
        Me.cboFailedComponents = New System.Windows.Forms.ComboBox
        Me.chkGetFailedComponents = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.tabProber = New System.Windows.Forms.TabPage
        Me.chkClearStop = New System.Windows.Forms.CheckBox
        Me.chkProberDH2Setup = New System.Windows.Forms.CheckBox
        Me.chkProberDHSetup = New System.Windows.Forms.CheckBox
        Me.chkOsc = New System.Windows.Forms.CheckBox
        Me.chkDMM = New System.Windows.Forms.CheckBox
        Me.chkZ1Pulse = New System.Windows.Forms.CheckBox
        Me.chkUsePulse = New System.Windows.Forms.CheckBox
        Me.chkZ1Signal = New System.Windows.Forms.CheckBox
        Me.chkChannelA = New System.Windows.Forms.CheckBox
        Me.chkInternal = New System.Windows.Forms.CheckBox
        Me.btnDH2Setup = New System.Windows.Forms.Button
        Me.btnDHSetup = New System.Windows.Forms.Button
        Me.btnProberMoveHome = New System.Windows.Forms.Button
        Me.chkProberMoveHome = New System.Windows.Forms.CheckBox
        Me.btnClearStop = New System.Windows.Forms.Button
        Me.chkZ2 = New System.Windows.Forms.CheckBox
        Me.chkZ1 = New System.Windows.Forms.CheckBox
        Me.chkDHPinDown = New System.Windows.Forms.CheckBox
        Me.btnDHPinDown = New System.Windows.Forms.Button
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtCameraNumber = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.btnGetAligned = New System.Windows.Forms.Button
        Me.chkGetAligned = New System.Windows.Forms.CheckBox
        Me.tabAlign = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnRingLightSet = New System.Windows.Forms.Button
        Me.nudRingLight2 = New System.Windows.Forms.NumericUpDown
        Me.nudRingLight1 = New System.Windows.Forms.NumericUpDown
        Me.chkRingLight2 = New System.Windows.Forms.CheckBox
        Me.chkRingLight1 = New System.Windows.Forms.CheckBox
        Me.btnAlignUpdateImage = New System.Windows.Forms.Button
        Me.btnAlignClear = New System.Windows.Forms.Button
        Me.PicVerticalLine = New System.Windows.Forms.PictureBox
        Me.picHorizontalLine = New System.Windows.Forms.PictureBox
        Me.btnAlignStoredImage = New System.Windows.Forms.Button
        Me.chkAlignAligned = New System.Windows.Forms.CheckBox
        Me.btnAlignSet = New System.Windows.Forms.Button
        Me.txtAlignTravel = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.btnAlignHome = New System.Windows.Forms.Button
        Me.btnAlignRight = New System.Windows.Forms.Button
        Me.btnAlignLeft = New System.Windows.Forms.Button
        Me.btnAlignForward = New System.Windows.Forms.Button
        Me.btnAlignBack = New System.Windows.Forms.Button
        Me.cbAlignPoint = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.picImage = New System.Windows.Forms.PictureBox
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        CType(Me.pbSignatures, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.tabSetup.SuspendLayout()
        Me.tabScan.SuspendLayout()
        Me.tabProber.SuspendLayout()
        Me.tabAlign.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.nudRingLight2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRingLight1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicVerticalLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHorizontalLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(3, 6)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(104, 34)
        Me.btnConnect.TabIndex = 0
        Me.btnConnect.Text = "Connect"
        '
        'btnDisconnect
        '
        Me.btnDisconnect.Location = New System.Drawing.Point(3, 450)
        Me.btnDisconnect.Name = "btnDisconnect"
        Me.btnDisconnect.Size = New System.Drawing.Size(104, 34)
        Me.btnDisconnect.TabIndex = 3
        Me.btnDisconnect.Text = "Disconnect"
        '
        'btnOpenFile
        '
        Me.btnOpenFile.Location = New System.Drawing.Point(6, 151)
        Me.btnOpenFile.Name = "btnOpenFile"
        Me.btnOpenFile.Size = New System.Drawing.Size(104, 34)
        Me.btnOpenFile.TabIndex = 4
        Me.btnOpenFile.Text = "Open File"
        '
        'txtFilePath
        '
        Me.txtFilePath.Location = New System.Drawing.Point(242, 159)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.Size = New System.Drawing.Size(172, 20)
        Me.txtFilePath.TabIndex = 6
        '
        'btnSelectSequence
        '
        Me.btnSelectSequence.Location = New System.Drawing.Point(6, 191)
        Me.btnSelectSequence.Name = "btnSelectSequence"
        Me.btnSelectSequence.Size = New System.Drawing.Size(104, 34)
        Me.btnSelectSequence.TabIndex = 7
        Me.btnSelectSequence.Text = "Select Sequence"
        '
        'btnSelectComponentNet
        '
        Me.btnSelectComponentNet.Location = New System.Drawing.Point(6, 231)
        Me.btnSelectComponentNet.Name = "btnSelectComponentNet"
        Me.btnSelectComponentNet.Size = New System.Drawing.Size(104, 34)
        Me.btnSelectComponentNet.TabIndex = 8
        Me.btnSelectComponentNet.Text = "Select Component/Net"
        '
        'btnProberHome
        '
        Me.btnProberHome.Location = New System.Drawing.Point(7, 6)
        Me.btnProberHome.Name = "btnProberHome"
        Me.btnProberHome.Size = New System.Drawing.Size(104, 34)
        Me.btnProberHome.TabIndex = 13
        Me.btnProberHome.Text = "Prober Init Home"
        '
        'btnProberZHome
        '
        Me.btnProberZHome.Location = New System.Drawing.Point(6, 126)
        Me.btnProberZHome.Name = "btnProberZHome"
        Me.btnProberZHome.Size = New System.Drawing.Size(104, 34)
        Me.btnProberZHome.TabIndex = 14
        Me.btnProberZHome.Text = "Prober Z Home"
        '
        'btnProberPinDown
        '
        Me.btnProberPinDown.Location = New System.Drawing.Point(7, 166)
        Me.btnProberPinDown.Name = "btnProberPinDown"
        Me.btnProberPinDown.Size = New System.Drawing.Size(104, 34)
        Me.btnProberPinDown.TabIndex = 15
        Me.btnProberPinDown.Text = "Prober Pin Down"
        '
        'btnCameraImage
        '
        Me.btnCameraImage.Location = New System.Drawing.Point(7, 246)
        Me.btnCameraImage.Name = "btnCameraImage"
        Me.btnCameraImage.Size = New System.Drawing.Size(104, 34)
        Me.btnCameraImage.TabIndex = 17
        Me.btnCameraImage.Text = "Camera Image"
        '
        'txtImagePath
        '
        Me.txtImagePath.Location = New System.Drawing.Point(263, 254)
        Me.txtImagePath.Name = "txtImagePath"
        Me.txtImagePath.Size = New System.Drawing.Size(179, 20)
        Me.txtImagePath.TabIndex = 18
        '
        'txtImageType
        '
        Me.txtImageType.Location = New System.Drawing.Point(612, 254)
        Me.txtImageType.Name = "txtImageType"
        Me.txtImageType.Size = New System.Drawing.Size(40, 20)
        Me.txtImageType.TabIndex = 19
        Me.txtImageType.Text = "BMP"
        '
        'btnScanComponent
        '
        Me.btnScanComponent.Location = New System.Drawing.Point(7, 86)
        Me.btnScanComponent.Name = "btnScanComponent"
        Me.btnScanComponent.Size = New System.Drawing.Size(104, 34)
        Me.btnScanComponent.TabIndex = 20
        Me.btnScanComponent.Text = "Scan Component"
        '
        'btnScanList
        '
        Me.btnScanList.Location = New System.Drawing.Point(7, 46)
        Me.btnScanList.Name = "btnScanList"
        Me.btnScanList.Size = New System.Drawing.Size(104, 34)
        Me.btnScanList.TabIndex = 21
        Me.btnScanList.Text = "Scan List"
        '
        'btnScanSequence
        '
        Me.btnScanSequence.Location = New System.Drawing.Point(7, 6)
        Me.btnScanSequence.Name = "btnScanSequence"
        Me.btnScanSequence.Size = New System.Drawing.Size(104, 34)
        Me.btnScanSequence.TabIndex = 22
        Me.btnScanSequence.Text = "Scan Sequence"
        '
        'btnAlignProber
        '
        Me.btnAlignProber.Location = New System.Drawing.Point(7, 86)
        Me.btnAlignProber.Name = "btnAlignProber"
        Me.btnAlignProber.Size = New System.Drawing.Size(104, 34)
        Me.btnAlignProber.TabIndex = 23
        Me.btnAlignProber.Text = "Align Prober"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(437, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 12)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Serial Number:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(437, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 12)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Operator:"
        '
        'txtSerialNumber
        '
        Me.txtSerialNumber.Location = New System.Drawing.Point(586, 14)
        Me.txtSerialNumber.Name = "txtSerialNumber"
        Me.txtSerialNumber.Size = New System.Drawing.Size(110, 20)
        Me.txtSerialNumber.TabIndex = 26
        '
        'txtOperator
        '
        Me.txtOperator.Location = New System.Drawing.Point(586, 40)
        Me.txtOperator.Name = "txtOperator"
        Me.txtOperator.Size = New System.Drawing.Size(110, 20)
        Me.txtOperator.TabIndex = 27
        '
        'txtScanListPath
        '
        Me.txtScanListPath.Location = New System.Drawing.Point(244, 54)
        Me.txtScanListPath.Name = "txtScanListPath"
        Me.txtScanListPath.Size = New System.Drawing.Size(112, 20)
        Me.txtScanListPath.TabIndex = 28
        '
        'btnStartWorkstation
        '
        Me.btnStartWorkstation.Location = New System.Drawing.Point(3, 46)
        Me.btnStartWorkstation.Name = "btnStartWorkstation"
        Me.btnStartWorkstation.Size = New System.Drawing.Size(104, 34)
        Me.btnStartWorkstation.TabIndex = 29
        Me.btnStartWorkstation.Text = "Start Workstation"
        '
        'btnStopWorkstation
        '
        Me.btnStopWorkstation.Location = New System.Drawing.Point(3, 407)
        Me.btnStopWorkstation.Name = "btnStopWorkstation"
        Me.btnStopWorkstation.Size = New System.Drawing.Size(104, 34)
        Me.btnStopWorkstation.TabIndex = 30
        Me.btnStopWorkstation.Text = "Stop Workstation"
        '
        'btnGetPinSignatures
        '
        Me.btnGetPinSignatures.Location = New System.Drawing.Point(7, 246)
        Me.btnGetPinSignatures.Name = "btnGetPinSignatures"
        Me.btnGetPinSignatures.Size = New System.Drawing.Size(104, 34)
        Me.btnGetPinSignatures.TabIndex = 31
        Me.btnGetPinSignatures.Text = "Get Pin Signatures"
        '
        'btnGetRefPinSignatures
        '
        Me.btnGetRefPinSignatures.Location = New System.Drawing.Point(7, 326)
        Me.btnGetRefPinSignatures.Name = "btnGetRefPinSignatures"
        Me.btnGetRefPinSignatures.Size = New System.Drawing.Size(104, 34)
        Me.btnGetRefPinSignatures.TabIndex = 32
        Me.btnGetRefPinSignatures.Text = "Get Ref Pin Signatures"
        '
        'cboPinData
        '
        Me.cboPinData.Location = New System.Drawing.Point(254, 254)
        Me.cboPinData.Name = "cboPinData"
        Me.cboPinData.Size = New System.Drawing.Size(102, 21)
        Me.cboPinData.TabIndex = 33
        '
        'txtPinRanges
        '
        Me.txtPinRanges.Location = New System.Drawing.Point(254, 294)
        Me.txtPinRanges.Name = "txtPinRanges"
        Me.txtPinRanges.ReadOnly = True
        Me.txtPinRanges.Size = New System.Drawing.Size(48, 20)
        Me.txtPinRanges.TabIndex = 34
        '
        'txtRefPinRanges
        '
        Me.txtRefPinRanges.Location = New System.Drawing.Point(254, 374)
        Me.txtRefPinRanges.Name = "txtRefPinRanges"
        Me.txtRefPinRanges.ReadOnly = True
        Me.txtRefPinRanges.Size = New System.Drawing.Size(48, 20)
        Me.txtRefPinRanges.TabIndex = 36
        '
        'cboRefPinData
        '
        Me.cboRefPinData.Location = New System.Drawing.Point(254, 334)
        Me.cboRefPinData.Name = "cboRefPinData"
        Me.cboRefPinData.Size = New System.Drawing.Size(102, 21)
        Me.cboRefPinData.TabIndex = 35
        '
        'txtIPAddress
        '
        Me.txtIPAddress.Location = New System.Drawing.Point(209, 13)
        Me.txtIPAddress.Name = "txtIPAddress"
        Me.txtIPAddress.Size = New System.Drawing.Size(80, 20)
        Me.txtIPAddress.TabIndex = 37
        Me.txtIPAddress.Text = "localhost"
        '
        'btnOpenFileBrowse
        '
        Me.btnOpenFileBrowse.Image = CType(resources.GetObject("btnOpenFileBrowse.Image"), System.Drawing.Image)
        Me.btnOpenFileBrowse.Location = New System.Drawing.Point(420, 155)
        Me.btnOpenFileBrowse.Name = "btnOpenFileBrowse"
        Me.btnOpenFileBrowse.Size = New System.Drawing.Size(28, 26)
        Me.btnOpenFileBrowse.TabIndex = 38
        '
        'chkConnect
        '
        Me.chkConnect.Enabled = False
        Me.chkConnect.Location = New System.Drawing.Point(115, 14)
        Me.chkConnect.Name = "chkConnect"
        Me.chkConnect.Size = New System.Drawing.Size(16, 18)
        Me.chkConnect.TabIndex = 39
        '
        'chkStopWorkstation
        '
        Me.chkStopWorkstation.Enabled = False
        Me.chkStopWorkstation.Location = New System.Drawing.Point(115, 415)
        Me.chkStopWorkstation.Name = "chkStopWorkstation"
        Me.chkStopWorkstation.Size = New System.Drawing.Size(16, 16)
        Me.chkStopWorkstation.TabIndex = 40
        '
        'chkStartWorkstation
        '
        Me.chkStartWorkstation.Enabled = False
        Me.chkStartWorkstation.Location = New System.Drawing.Point(115, 54)
        Me.chkStartWorkstation.Name = "chkStartWorkstation"
        Me.chkStartWorkstation.Size = New System.Drawing.Size(16, 16)
        Me.chkStartWorkstation.TabIndex = 41
        '
        'chkOpenFile
        '
        Me.chkOpenFile.Enabled = False
        Me.chkOpenFile.Location = New System.Drawing.Point(116, 161)
        Me.chkOpenFile.Name = "chkOpenFile"
        Me.chkOpenFile.Size = New System.Drawing.Size(16, 16)
        Me.chkOpenFile.TabIndex = 42
        '
        'chkSelectSequence
        '
        Me.chkSelectSequence.Enabled = False
        Me.chkSelectSequence.Location = New System.Drawing.Point(116, 201)
        Me.chkSelectSequence.Name = "chkSelectSequence"
        Me.chkSelectSequence.Size = New System.Drawing.Size(16, 16)
        Me.chkSelectSequence.TabIndex = 43
        '
        'chkAlignProber
        '
        Me.chkAlignProber.Enabled = False
        Me.chkAlignProber.Location = New System.Drawing.Point(117, 96)
        Me.chkAlignProber.Name = "chkAlignProber"
        Me.chkAlignProber.Size = New System.Drawing.Size(16, 16)
        Me.chkAlignProber.TabIndex = 44
        '
        'chkScanSequence
        '
        Me.chkScanSequence.Enabled = False
        Me.chkScanSequence.Location = New System.Drawing.Point(117, 16)
        Me.chkScanSequence.Name = "chkScanSequence"
        Me.chkScanSequence.Size = New System.Drawing.Size(16, 16)
        Me.chkScanSequence.TabIndex = 45
        '
        'chkSelectCompNet
        '
        Me.chkSelectCompNet.Enabled = False
        Me.chkSelectCompNet.Location = New System.Drawing.Point(116, 241)
        Me.chkSelectCompNet.Name = "chkSelectCompNet"
        Me.chkSelectCompNet.Size = New System.Drawing.Size(16, 16)
        Me.chkSelectCompNet.TabIndex = 46
        '
        'chkGetPinSignatures
        '
        Me.chkGetPinSignatures.Enabled = False
        Me.chkGetPinSignatures.Location = New System.Drawing.Point(117, 256)
        Me.chkGetPinSignatures.Name = "chkGetPinSignatures"
        Me.chkGetPinSignatures.Size = New System.Drawing.Size(16, 16)
        Me.chkGetPinSignatures.TabIndex = 48
        '
        'chkGetRefPinSignatures
        '
        Me.chkGetRefPinSignatures.Enabled = False
        Me.chkGetRefPinSignatures.Location = New System.Drawing.Point(117, 336)
        Me.chkGetRefPinSignatures.Name = "chkGetRefPinSignatures"
        Me.chkGetRefPinSignatures.Size = New System.Drawing.Size(16, 16)
        Me.chkGetRefPinSignatures.TabIndex = 49
        '
        'chkProberHome
        '
        Me.chkProberHome.Enabled = False
        Me.chkProberHome.Location = New System.Drawing.Point(117, 16)
        Me.chkProberHome.Name = "chkProberHome"
        Me.chkProberHome.Size = New System.Drawing.Size(16, 16)
        Me.chkProberHome.TabIndex = 50
        '
        'chkProberZHome
        '
        Me.chkProberZHome.Enabled = False
        Me.chkProberZHome.Location = New System.Drawing.Point(116, 136)
        Me.chkProberZHome.Name = "chkProberZHome"
        Me.chkProberZHome.Size = New System.Drawing.Size(16, 16)
        Me.chkProberZHome.TabIndex = 51
        '
        'chkScanList
        '
        Me.chkScanList.Enabled = False
        Me.chkScanList.Location = New System.Drawing.Point(117, 56)
        Me.chkScanList.Name = "chkScanList"
        Me.chkScanList.Size = New System.Drawing.Size(16, 16)
        Me.chkScanList.TabIndex = 52
        '
        'chkScanComponent
        '
        Me.chkScanComponent.Enabled = False
        Me.chkScanComponent.Location = New System.Drawing.Point(117, 96)
        Me.chkScanComponent.Name = "chkScanComponent"
        Me.chkScanComponent.Size = New System.Drawing.Size(16, 16)
        Me.chkScanComponent.TabIndex = 53
        '
        'chkProberPinDown
        '
        Me.chkProberPinDown.Enabled = False
        Me.chkProberPinDown.Location = New System.Drawing.Point(116, 176)
        Me.chkProberPinDown.Name = "chkProberPinDown"
        Me.chkProberPinDown.Size = New System.Drawing.Size(16, 16)
        Me.chkProberPinDown.TabIndex = 54
        '
        'chkCameraImage
        '
        Me.chkCameraImage.Enabled = False
        Me.chkCameraImage.Location = New System.Drawing.Point(116, 257)
        Me.chkCameraImage.Name = "chkCameraImage"
        Me.chkCameraImage.Size = New System.Drawing.Size(16, 16)
        Me.chkCameraImage.TabIndex = 55
        '
        'chkDisconnect
        '
        Me.chkDisconnect.Enabled = False
        Me.chkDisconnect.Location = New System.Drawing.Point(115, 458)
        Me.chkDisconnect.Name = "chkDisconnect"
        Me.chkDisconnect.Size = New System.Drawing.Size(16, 16)
        Me.chkDisconnect.TabIndex = 56
        '
        'btnScanListBrowse
        '
        Me.btnScanListBrowse.Image = CType(resources.GetObject("btnScanListBrowse.Image"), System.Drawing.Image)
        Me.btnScanListBrowse.Location = New System.Drawing.Point(362, 50)
        Me.btnScanListBrowse.Name = "btnScanListBrowse"
        Me.btnScanListBrowse.Size = New System.Drawing.Size(28, 26)
        Me.btnScanListBrowse.TabIndex = 57
        '
        'btnCameraImageBrowse
        '
        Me.btnCameraImageBrowse.Image = CType(resources.GetObject("btnCameraImageBrowse.Image"), System.Drawing.Image)
        Me.btnCameraImageBrowse.Location = New System.Drawing.Point(448, 250)
        Me.btnCameraImageBrowse.Name = "btnCameraImageBrowse"
        Me.btnCameraImageBrowse.Size = New System.Drawing.Size(28, 26)
        Me.btnCameraImageBrowse.TabIndex = 58
        '
        'chkMinimized
        '
        Me.chkMinimized.Checked = True
        Me.chkMinimized.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMinimized.Location = New System.Drawing.Point(145, 54)
        Me.chkMinimized.Name = "chkMinimized"
        Me.chkMinimized.Size = New System.Drawing.Size(88, 16)
        Me.chkMinimized.TabIndex = 59
        Me.chkMinimized.Text = "Minimized"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(437, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(133, 11)
        Me.Label3.TabIndex = 60
        Me.Label3.Text = "Component/Net Failed:"
        '
        'txtFailed
        '
        Me.txtFailed.Location = New System.Drawing.Point(586, 66)
        Me.txtFailed.Name = "txtFailed"
        Me.txtFailed.Size = New System.Drawing.Size(110, 20)
        Me.txtFailed.TabIndex = 61
        '
        'pbSignatures
        '
        Me.pbSignatures.BackColor = System.Drawing.Color.White
        Me.pbSignatures.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbSignatures.Location = New System.Drawing.Point(440, 285)
        Me.pbSignatures.Name = "pbSignatures"
        Me.pbSignatures.Size = New System.Drawing.Size(256, 171)
        Me.pbSignatures.TabIndex = 62
        Me.pbSignatures.TabStop = False
        '
        'hsbRange
        '
        Me.hsbRange.Location = New System.Drawing.Point(440, 459)
        Me.hsbRange.Name = "hsbRange"
        Me.hsbRange.Size = New System.Drawing.Size(256, 17)
        Me.hsbRange.TabIndex = 63
        '
        'btnScanPin
        '
        Me.btnScanPin.Location = New System.Drawing.Point(7, 126)
        Me.btnScanPin.Name = "btnScanPin"
        Me.btnScanPin.Size = New System.Drawing.Size(104, 34)
        Me.btnScanPin.TabIndex = 64
        Me.btnScanPin.Text = "Scan Pin"
        '
        'chkScanPin
        '
        Me.chkScanPin.Enabled = False
        Me.chkScanPin.Location = New System.Drawing.Point(117, 135)
        Me.chkScanPin.Name = "chkScanPin"
        Me.chkScanPin.Size = New System.Drawing.Size(16, 18)
        Me.chkScanPin.TabIndex = 65
        '
        'chkGetRefNFSASignatures
        '
        Me.chkGetRefNFSASignatures.Enabled = False
        Me.chkGetRefNFSASignatures.Location = New System.Drawing.Point(117, 376)
        Me.chkGetRefNFSASignatures.Name = "chkGetRefNFSASignatures"
        Me.chkGetRefNFSASignatures.Size = New System.Drawing.Size(16, 16)
        Me.chkGetRefNFSASignatures.TabIndex = 69
        '
        'chkGetNFSASignatures
        '
        Me.chkGetNFSASignatures.Enabled = False
        Me.chkGetNFSASignatures.Location = New System.Drawing.Point(117, 296)
        Me.chkGetNFSASignatures.Name = "chkGetNFSASignatures"
        Me.chkGetNFSASignatures.Size = New System.Drawing.Size(16, 16)
        Me.chkGetNFSASignatures.TabIndex = 68
        '
        'btnGetRefNFSASignatures
        '
        Me.btnGetRefNFSASignatures.Location = New System.Drawing.Point(7, 366)
        Me.btnGetRefNFSASignatures.Name = "btnGetRefNFSASignatures"
        Me.btnGetRefNFSASignatures.Size = New System.Drawing.Size(104, 34)
        Me.btnGetRefNFSASignatures.TabIndex = 67
        Me.btnGetRefNFSASignatures.Text = "Get Ref NFSA Signatures"
        '
        'btnGetNFSASignatures
        '
        Me.btnGetNFSASignatures.Location = New System.Drawing.Point(7, 286)
        Me.btnGetNFSASignatures.Name = "btnGetNFSASignatures"
        Me.btnGetNFSASignatures.Size = New System.Drawing.Size(104, 34)
        Me.btnGetNFSASignatures.TabIndex = 66
        Me.btnGetNFSASignatures.Text = "Get NFSA Signatures"
        '
        'btnGetSequences
        '
        Me.btnGetSequences.Location = New System.Drawing.Point(340, 194)
        Me.btnGetSequences.Name = "btnGetSequences"
        Me.btnGetSequences.Size = New System.Drawing.Size(104, 34)
        Me.btnGetSequences.TabIndex = 70
        Me.btnGetSequences.Text = "Get Sequences"
        '
        'cboSequences
        '
        Me.cboSequences.FormattingEnabled = True
        Me.cboSequences.Location = New System.Drawing.Point(242, 199)
        Me.cboSequences.Name = "cboSequences"
        Me.cboSequences.Size = New System.Drawing.Size(92, 21)
        Me.cboSequences.TabIndex = 71
        '
        'chkGetSequences
        '
        Me.chkGetSequences.Enabled = False
        Me.chkGetSequences.Location = New System.Drawing.Point(450, 201)
        Me.chkGetSequences.Name = "chkGetSequences"
        Me.chkGetSequences.Size = New System.Drawing.Size(16, 16)
        Me.chkGetSequences.TabIndex = 72
        '
        'chkGetComponents
        '
        Me.chkGetComponents.Enabled = False
        Me.chkGetComponents.Location = New System.Drawing.Point(450, 243)
        Me.chkGetComponents.Name = "chkGetComponents"
        Me.chkGetComponents.Size = New System.Drawing.Size(16, 15)
        Me.chkGetComponents.TabIndex = 75
        '
        'cboComponents
        '
        Me.cboComponents.FormattingEnabled = True
        Me.cboComponents.Location = New System.Drawing.Point(242, 236)
        Me.cboComponents.Name = "cboComponents"
        Me.cboComponents.Size = New System.Drawing.Size(92, 21)
        Me.cboComponents.TabIndex = 74
        '
        'btnGetComponents
        '
        Me.btnGetComponents.Location = New System.Drawing.Point(340, 232)
        Me.btnGetComponents.Name = "btnGetComponents"
        Me.btnGetComponents.Size = New System.Drawing.Size(104, 34)
        Me.btnGetComponents.TabIndex = 73
        Me.btnGetComponents.Text = "Get Components"
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(330, 13)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(55, 20)
        Me.txtPort.TabIndex = 76
        Me.txtPort.Text = "8000"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabSetup)
        Me.TabControl1.Controls.Add(Me.tabScan)
        Me.TabControl1.Controls.Add(Me.tabProber)
        Me.TabControl1.Controls.Add(Me.tabAlign)
        Me.TabControl1.Location = New System.Drawing.Point(1, 2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(771, 528)
        Me.TabControl1.TabIndex = 77
        '
        'tabSetup
        '
        Me.tabSetup.Controls.Add(Me.chkPinDownCompUpDone)
        Me.tabSetup.Controls.Add(Me.chkPinDownCompUp)
        Me.tabSetup.Controls.Add(Me.Label5)
        Me.tabSetup.Controls.Add(Me.Label8)
        Me.tabSetup.Controls.Add(Me.Label7)
        Me.tabSetup.Controls.Add(Me.Label6)
        Me.tabSetup.Controls.Add(Me.Label4)
        Me.tabSetup.Controls.Add(Me.btnConnect)
        Me.tabSetup.Controls.Add(Me.txtPort)
        Me.tabSetup.Controls.Add(Me.chkConnect)
        Me.tabSetup.Controls.Add(Me.chkGetComponents)
        Me.tabSetup.Controls.Add(Me.txtIPAddress)
        Me.tabSetup.Controls.Add(Me.btnGetComponents)
        Me.tabSetup.Controls.Add(Me.cboComponents)
        Me.tabSetup.Controls.Add(Me.chkGetSequences)
        Me.tabSetup.Controls.Add(Me.btnStartWorkstation)
        Me.tabSetup.Controls.Add(Me.btnGetSequences)
        Me.tabSetup.Controls.Add(Me.chkStartWorkstation)
        Me.tabSetup.Controls.Add(Me.chkMinimized)
        Me.tabSetup.Controls.Add(Me.cboSequences)
        Me.tabSetup.Controls.Add(Me.btnGetLoadedFile)
        Me.tabSetup.Controls.Add(Me.chkGetLoadedFile)
        Me.tabSetup.Controls.Add(Me.btnOpenFile)
        Me.tabSetup.Controls.Add(Me.chkOpenFile)
        Me.tabSetup.Controls.Add(Me.txtFilePath)
        Me.tabSetup.Controls.Add(Me.btnSelectSequence)
        Me.tabSetup.Controls.Add(Me.chkSelectSequence)
        Me.tabSetup.Controls.Add(Me.btnStopWorkstation)
        Me.tabSetup.Controls.Add(Me.btnDisconnect)
        Me.tabSetup.Controls.Add(Me.chkStopWorkstation)
        Me.tabSetup.Controls.Add(Me.chkDisconnect)
        Me.tabSetup.Controls.Add(Me.btnSelectComponentNet)
        Me.tabSetup.Controls.Add(Me.chkSelectCompNet)
        Me.tabSetup.Controls.Add(Me.btnOpenFileBrowse)
        Me.tabSetup.Location = New System.Drawing.Point(4, 22)
        Me.tabSetup.Name = "tabSetup"
        Me.tabSetup.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSetup.Size = New System.Drawing.Size(763, 502)
        Me.tabSetup.TabIndex = 0
        Me.tabSetup.Text = "Setup"
        Me.tabSetup.UseVisualStyleBackColor = True
        '
        'chkPinDownCompUpDone
        '
        Me.chkPinDownCompUpDone.AutoSize = True
        Me.chkPinDownCompUpDone.Location = New System.Drawing.Point(598, 243)
        Me.chkPinDownCompUpDone.Name = "chkPinDownCompUpDone"
        Me.chkPinDownCompUpDone.Size = New System.Drawing.Size(15, 14)
        Me.chkPinDownCompUpDone.TabIndex = 80
        Me.chkPinDownCompUpDone.UseVisualStyleBackColor = True
        '
        'chkPinDownCompUp
        '
        Me.chkPinDownCompUp.AutoSize = True
        Me.chkPinDownCompUp.Location = New System.Drawing.Point(472, 243)
        Me.chkPinDownCompUp.Name = "chkPinDownCompUp"
        Me.chkPinDownCompUp.Size = New System.Drawing.Size(119, 17)
        Me.chkPinDownCompUp.TabIndex = 79
        Me.chkPinDownCompUp.Text = "Pin Down Comp Up"
        Me.chkPinDownCompUp.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(295, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 13)
        Me.Label5.TabIndex = 78
        Me.Label5.Text = "Port:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(140, 243)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 13)
        Me.Label8.TabIndex = 77
        Me.Label8.Text = "Components/Nets:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(138, 202)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 13)
        Me.Label7.TabIndex = 77
        Me.Label7.Text = "Sequences:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(138, 162)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(82, 13)
        Me.Label6.TabIndex = 77
        Me.Label6.Text = "Board File Path:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(142, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 13)
        Me.Label4.TabIndex = 77
        Me.Label4.Text = "IP Address:"
        '
        'btnGetLoadedFile
        '
        Me.btnGetLoadedFile.Location = New System.Drawing.Point(454, 151)
        Me.btnGetLoadedFile.Name = "btnGetLoadedFile"
        Me.btnGetLoadedFile.Size = New System.Drawing.Size(104, 34)
        Me.btnGetLoadedFile.TabIndex = 4
        Me.btnGetLoadedFile.Text = "Get Loaded File"
        '
        'chkGetLoadedFile
        '
        Me.chkGetLoadedFile.Enabled = False
        Me.chkGetLoadedFile.Location = New System.Drawing.Point(564, 161)
        Me.chkGetLoadedFile.Name = "chkGetLoadedFile"
        Me.chkGetLoadedFile.Size = New System.Drawing.Size(16, 16)
        Me.chkGetLoadedFile.TabIndex = 42
        '
        'tabScan
        '
        Me.tabScan.Controls.Add(Me.Label21)
        Me.tabScan.Controls.Add(Me.txtBottomPin)
        Me.tabScan.Controls.Add(Me.Label20)
        Me.tabScan.Controls.Add(Me.chkGetNetPin)
        Me.tabScan.Controls.Add(Me.txtTopPin)
        Me.tabScan.Controls.Add(Me.btnGetNetPin)
        Me.tabScan.Controls.Add(Me.cboPins)
        Me.tabScan.Controls.Add(Me.btnGetPinNames)
        Me.tabScan.Controls.Add(Me.chkGetPinNames)
        Me.tabScan.Controls.Add(Me.Label17)
        Me.tabScan.Controls.Add(Me.btnGetPins)
        Me.tabScan.Controls.Add(Me.chkGetPins)
        Me.tabScan.Controls.Add(Me.txtNumberOfPins)
        Me.tabScan.Controls.Add(Me.Label9)
        Me.tabScan.Controls.Add(Me.btnSelectPin)
        Me.tabScan.Controls.Add(Me.chkSelectPin)
        Me.tabScan.Controls.Add(Me.Label18)
        Me.tabScan.Controls.Add(Me.btnGetFailedComponents)
        Me.tabScan.Controls.Add(Me.cboFailedComponents)
        Me.tabScan.Controls.Add(Me.chkGetFailedComponents)
        Me.tabScan.Controls.Add(Me.Label10)
        Me.tabScan.Controls.Add(Me.Label14)
        Me.tabScan.Controls.Add(Me.Label12)
        Me.tabScan.Controls.Add(Me.Label13)
        Me.tabScan.Controls.Add(Me.Label11)
        Me.tabScan.Controls.Add(Me.Label1)
        Me.tabScan.Controls.Add(Me.txtRefPinRanges)
        Me.tabScan.Controls.Add(Me.hsbRange)
        Me.tabScan.Controls.Add(Me.txtPinRanges)
        Me.tabScan.Controls.Add(Me.chkScanPin)
        Me.tabScan.Controls.Add(Me.chkGetRefNFSASignatures)
        Me.tabScan.Controls.Add(Me.btnScanPin)
        Me.tabScan.Controls.Add(Me.Label2)
        Me.tabScan.Controls.Add(Me.chkGetNFSASignatures)
        Me.tabScan.Controls.Add(Me.pbSignatures)
        Me.tabScan.Controls.Add(Me.Label3)
        Me.tabScan.Controls.Add(Me.txtScanListPath)
        Me.tabScan.Controls.Add(Me.btnGetRefNFSASignatures)
        Me.tabScan.Controls.Add(Me.btnScanComponent)
        Me.tabScan.Controls.Add(Me.txtSerialNumber)
        Me.tabScan.Controls.Add(Me.chkScanComponent)
        Me.tabScan.Controls.Add(Me.btnGetNFSASignatures)
        Me.tabScan.Controls.Add(Me.txtOperator)
        Me.tabScan.Controls.Add(Me.txtFailed)
        Me.tabScan.Controls.Add(Me.btnScanSequence)
        Me.tabScan.Controls.Add(Me.btnScanListBrowse)
        Me.tabScan.Controls.Add(Me.chkScanSequence)
        Me.tabScan.Controls.Add(Me.btnGetPinSignatures)
        Me.tabScan.Controls.Add(Me.btnGetRefPinSignatures)
        Me.tabScan.Controls.Add(Me.chkScanList)
        Me.tabScan.Controls.Add(Me.cboPinData)
        Me.tabScan.Controls.Add(Me.cboRefPinData)
        Me.tabScan.Controls.Add(Me.chkGetPinSignatures)
        Me.tabScan.Controls.Add(Me.chkGetRefPinSignatures)
        Me.tabScan.Controls.Add(Me.btnScanList)
        Me.tabScan.Location = New System.Drawing.Point(4, 22)
        Me.tabScan.Name = "tabScan"
        Me.tabScan.Padding = New System.Windows.Forms.Padding(3)
        Me.tabScan.Size = New System.Drawing.Size(763, 502)
        Me.tabScan.TabIndex = 1
        Me.tabScan.Text = "Scan"
        Me.tabScan.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(596, 177)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(43, 13)
        Me.Label21.TabIndex = 102
        Me.Label21.Text = "Bottom:"
        '
        'txtBottomPin
        '
        Me.txtBottomPin.Location = New System.Drawing.Point(645, 174)
        Me.txtBottomPin.Name = "txtBottomPin"
        Me.txtBottomPin.Size = New System.Drawing.Size(40, 20)
        Me.txtBottomPin.TabIndex = 101
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(523, 177)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(29, 13)
        Me.Label20.TabIndex = 100
        Me.Label20.Text = "Top:"
        '
        'chkGetNetPin
        '
        Me.chkGetNetPin.Enabled = False
        Me.chkGetNetPin.Location = New System.Drawing.Point(501, 176)
        Me.chkGetNetPin.Name = "chkGetNetPin"
        Me.chkGetNetPin.Size = New System.Drawing.Size(16, 16)
        Me.chkGetNetPin.TabIndex = 99
        '
        'txtTopPin
        '
        Me.txtTopPin.Location = New System.Drawing.Point(555, 174)
        Me.txtTopPin.Name = "txtTopPin"
        Me.txtTopPin.Size = New System.Drawing.Size(35, 20)
        Me.txtTopPin.TabIndex = 98
        '
        'btnGetNetPin
        '
        Me.btnGetNetPin.Location = New System.Drawing.Point(385, 166)
        Me.btnGetNetPin.Name = "btnGetNetPin"
        Me.btnGetNetPin.Size = New System.Drawing.Size(104, 34)
        Me.btnGetNetPin.TabIndex = 97
        Me.btnGetNetPin.Text = "Get Net Pin"
        '
        'cboPins
        '
        Me.cboPins.FormattingEnabled = True
        Me.cboPins.Location = New System.Drawing.Point(254, 214)
        Me.cboPins.Name = "cboPins"
        Me.cboPins.Size = New System.Drawing.Size(81, 21)
        Me.cboPins.TabIndex = 96
        '
        'btnGetPinNames
        '
        Me.btnGetPinNames.Location = New System.Drawing.Point(343, 206)
        Me.btnGetPinNames.Name = "btnGetPinNames"
        Me.btnGetPinNames.Size = New System.Drawing.Size(104, 34)
        Me.btnGetPinNames.TabIndex = 94
        Me.btnGetPinNames.Text = "Get Pin Names"
        '
        'chkGetPinNames
        '
        Me.chkGetPinNames.Enabled = False
        Me.chkGetPinNames.Location = New System.Drawing.Point(453, 216)
        Me.chkGetPinNames.Name = "chkGetPinNames"
        Me.chkGetPinNames.Size = New System.Drawing.Size(16, 16)
        Me.chkGetPinNames.TabIndex = 95
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(607, 217)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(30, 13)
        Me.Label17.TabIndex = 93
        Me.Label17.Text = "Pins:"
        '
        'btnGetPins
        '
        Me.btnGetPins.Location = New System.Drawing.Point(475, 206)
        Me.btnGetPins.Name = "btnGetPins"
        Me.btnGetPins.Size = New System.Drawing.Size(104, 34)
        Me.btnGetPins.TabIndex = 90
        Me.btnGetPins.Text = "Get Number of Pins"
        '
        'chkGetPins
        '
        Me.chkGetPins.Enabled = False
        Me.chkGetPins.Location = New System.Drawing.Point(585, 216)
        Me.chkGetPins.Name = "chkGetPins"
        Me.chkGetPins.Size = New System.Drawing.Size(16, 16)
        Me.chkGetPins.TabIndex = 92
        '
        'txtNumberOfPins
        '
        Me.txtNumberOfPins.Location = New System.Drawing.Point(639, 214)
        Me.txtNumberOfPins.Name = "txtNumberOfPins"
        Me.txtNumberOfPins.Size = New System.Drawing.Size(57, 20)
        Me.txtNumberOfPins.TabIndex = 91
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(139, 217)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(30, 13)
        Me.Label9.TabIndex = 89
        Me.Label9.Text = "Pins:"
        '
        'btnSelectPin
        '
        Me.btnSelectPin.Location = New System.Drawing.Point(7, 206)
        Me.btnSelectPin.Name = "btnSelectPin"
        Me.btnSelectPin.Size = New System.Drawing.Size(104, 34)
        Me.btnSelectPin.TabIndex = 87
        Me.btnSelectPin.Text = "Select Pin"
        '
        'chkSelectPin
        '
        Me.chkSelectPin.Enabled = False
        Me.chkSelectPin.Location = New System.Drawing.Point(117, 216)
        Me.chkSelectPin.Name = "chkSelectPin"
        Me.chkSelectPin.Size = New System.Drawing.Size(16, 16)
        Me.chkSelectPin.TabIndex = 88
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(139, 177)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(108, 15)
        Me.Label18.TabIndex = 70
        Me.Label18.Text = "Failed Components:"
        '
        'btnGetFailedComponents
        '
        Me.btnGetFailedComponents.Location = New System.Drawing.Point(7, 166)
        Me.btnGetFailedComponents.Name = "btnGetFailedComponents"
        Me.btnGetFailedComponents.Size = New System.Drawing.Size(104, 34)
        Me.btnGetFailedComponents.TabIndex = 71
        Me.btnGetFailedComponents.Text = "Get Failed Components"
        '
        'cboFailedComponents
        '
        Me.cboFailedComponents.Location = New System.Drawing.Point(254, 174)
        Me.cboFailedComponents.Name = "cboFailedComponents"
        Me.cboFailedComponents.Size = New System.Drawing.Size(102, 21)
        Me.cboFailedComponents.TabIndex = 72
        '
        'chkGetFailedComponents
        '
        Me.chkGetFailedComponents.Enabled = False
        Me.chkGetFailedComponents.Location = New System.Drawing.Point(117, 176)
        Me.chkGetFailedComponents.Name = "chkGetFailedComponents"
        Me.chkGetFailedComponents.Size = New System.Drawing.Size(16, 16)
        Me.chkGetFailedComponents.TabIndex = 73
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(139, 57)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(99, 14)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Scan List File Path:"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(139, 377)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(93, 15)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "Ref Pin Ranges:"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(139, 337)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(84, 12)
        Me.Label12.TabIndex = 24
        Me.Label12.Text = "Ref Pin Data:"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(139, 297)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(68, 15)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Pin Ranges:"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(139, 257)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(84, 12)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Pin Data:"
        '
        'tabProber
        '
        Me.tabProber.Controls.Add(Me.chkClearStop)
        Me.tabProber.Controls.Add(Me.chkProberDH2Setup)
        Me.tabProber.Controls.Add(Me.chkProberDHSetup)
        Me.tabProber.Controls.Add(Me.chkOsc)
        Me.tabProber.Controls.Add(Me.chkDMM)
        Me.tabProber.Controls.Add(Me.chkZ1Pulse)
        Me.tabProber.Controls.Add(Me.chkUsePulse)
        Me.tabProber.Controls.Add(Me.chkZ1Signal)
        Me.tabProber.Controls.Add(Me.chkChannelA)
        Me.tabProber.Controls.Add(Me.chkInternal)
        Me.tabProber.Controls.Add(Me.btnDH2Setup)
        Me.tabProber.Controls.Add(Me.btnDHSetup)
        Me.tabProber.Controls.Add(Me.btnProberMoveHome)
        Me.tabProber.Controls.Add(Me.chkProberMoveHome)
        Me.tabProber.Controls.Add(Me.btnClearStop)
        Me.tabProber.Controls.Add(Me.chkZ2)
        Me.tabProber.Controls.Add(Me.chkZ1)
        Me.tabProber.Controls.Add(Me.chkDHPinDown)
        Me.tabProber.Controls.Add(Me.btnDHPinDown)
        Me.tabProber.Controls.Add(Me.Label19)
        Me.tabProber.Controls.Add(Me.txtCameraNumber)
        Me.tabProber.Controls.Add(Me.Label16)
        Me.tabProber.Controls.Add(Me.Label15)
        Me.tabProber.Controls.Add(Me.btnProberHome)
        Me.tabProber.Controls.Add(Me.btnProberZHome)
        Me.tabProber.Controls.Add(Me.btnProberPinDown)
        Me.tabProber.Controls.Add(Me.txtImageType)
        Me.tabProber.Controls.Add(Me.btnCameraImage)
        Me.tabProber.Controls.Add(Me.txtImagePath)
        Me.tabProber.Controls.Add(Me.btnGetAligned)
        Me.tabProber.Controls.Add(Me.btnAlignProber)
        Me.tabProber.Controls.Add(Me.chkGetAligned)
        Me.tabProber.Controls.Add(Me.btnCameraImageBrowse)
        Me.tabProber.Controls.Add(Me.chkAlignProber)
        Me.tabProber.Controls.Add(Me.chkCameraImage)
        Me.tabProber.Controls.Add(Me.chkProberHome)
        Me.tabProber.Controls.Add(Me.chkProberPinDown)
        Me.tabProber.Controls.Add(Me.chkProberZHome)
        Me.tabProber.Location = New System.Drawing.Point(4, 22)
        Me.tabProber.Name = "tabProber"
        Me.tabProber.Padding = New System.Windows.Forms.Padding(3)
        Me.tabProber.Size = New System.Drawing.Size(763, 502)
        Me.tabProber.TabIndex = 2
        Me.tabProber.Text = "Prober"
        Me.tabProber.UseVisualStyleBackColor = True
        '
        'chkClearStop
        '
        Me.chkClearStop.AutoSize = True
        Me.chkClearStop.Enabled = False
        Me.chkClearStop.Location = New System.Drawing.Point(116, 323)
        Me.chkClearStop.Name = "chkClearStop"
        Me.chkClearStop.Size = New System.Drawing.Size(15, 14)
        Me.chkClearStop.TabIndex = 80
        Me.chkClearStop.UseVisualStyleBackColor = True
        '
        'chkProberDH2Setup
        '
        Me.chkProberDH2Setup.AutoSize = True
        Me.chkProberDH2Setup.Enabled = False
        Me.chkProberDH2Setup.Location = New System.Drawing.Point(116, 404)
        Me.chkProberDH2Setup.Name = "chkProberDH2Setup"
        Me.chkProberDH2Setup.Size = New System.Drawing.Size(15, 14)
        Me.chkProberDH2Setup.TabIndex = 79
        Me.chkProberDH2Setup.UseVisualStyleBackColor = True
        '
        'chkProberDHSetup
        '
        Me.chkProberDHSetup.AutoSize = True
        Me.chkProberDHSetup.Enabled = False
        Me.chkProberDHSetup.Location = New System.Drawing.Point(117, 364)
        Me.chkProberDHSetup.Name = "chkProberDHSetup"
        Me.chkProberDHSetup.Size = New System.Drawing.Size(15, 14)
        Me.chkProberDHSetup.TabIndex = 78
        Me.chkProberDHSetup.UseVisualStyleBackColor = True
        '
        'chkOsc
        '
        Me.chkOsc.AutoSize = True
        Me.chkOsc.Location = New System.Drawing.Point(350, 403)
        Me.chkOsc.Name = "chkOsc"
        Me.chkOsc.Size = New System.Drawing.Size(48, 17)
        Me.chkOsc.TabIndex = 77
        Me.chkOsc.Text = "OSC"
        Me.chkOsc.UseVisualStyleBackColor = True
        '
        'chkDMM
        '
        Me.chkDMM.AutoSize = True
        Me.chkDMM.Location = New System.Drawing.Point(292, 403)
        Me.chkDMM.Name = "chkDMM"
        Me.chkDMM.Size = New System.Drawing.Size(52, 17)
        Me.chkDMM.TabIndex = 76
        Me.chkDMM.Text = "DMM"
        Me.chkDMM.UseVisualStyleBackColor = True
        '
        'chkZ1Pulse
        '
        Me.chkZ1Pulse.AutoSize = True
        Me.chkZ1Pulse.Location = New System.Drawing.Point(218, 403)
        Me.chkZ1Pulse.Name = "chkZ1Pulse"
        Me.chkZ1Pulse.Size = New System.Drawing.Size(68, 17)
        Me.chkZ1Pulse.TabIndex = 75
        Me.chkZ1Pulse.Text = "Z1 Pulse"
        Me.chkZ1Pulse.UseVisualStyleBackColor = True
        '
        'chkUsePulse
        '
        Me.chkUsePulse.AutoSize = True
        Me.chkUsePulse.Location = New System.Drawing.Point(138, 403)
        Me.chkUsePulse.Name = "chkUsePulse"
        Me.chkUsePulse.Size = New System.Drawing.Size(74, 17)
        Me.chkUsePulse.TabIndex = 74
        Me.chkUsePulse.Text = "Use Pulse"
        Me.chkUsePulse.UseVisualStyleBackColor = True
        '
        'chkZ1Signal
        '
        Me.chkZ1Signal.AutoSize = True
        Me.chkZ1Signal.Location = New System.Drawing.Point(326, 363)
        Me.chkZ1Signal.Name = "chkZ1Signal"
        Me.chkZ1Signal.Size = New System.Drawing.Size(71, 17)
        Me.chkZ1Signal.TabIndex = 73
        Me.chkZ1Signal.Text = "Z1 Signal"
        Me.chkZ1Signal.UseVisualStyleBackColor = True
        '
        'chkChannelA
        '
        Me.chkChannelA.AutoSize = True
        Me.chkChannelA.Location = New System.Drawing.Point(245, 363)
        Me.chkChannelA.Name = "chkChannelA"
        Me.chkChannelA.Size = New System.Drawing.Size(75, 17)
        Me.chkChannelA.TabIndex = 72
        Me.chkChannelA.Text = "Channel A"
        Me.chkChannelA.UseVisualStyleBackColor = True
        '
        'chkInternal
        '
        Me.chkInternal.AutoSize = True
        Me.chkInternal.Location = New System.Drawing.Point(138, 363)
        Me.chkInternal.Name = "chkInternal"
        Me.chkInternal.Size = New System.Drawing.Size(101, 17)
        Me.chkInternal.TabIndex = 71
        Me.chkInternal.Text = "Internal Tracker"
        Me.chkInternal.UseVisualStyleBackColor = True
        '
        'btnDH2Setup
        '
        Me.btnDH2Setup.Location = New System.Drawing.Point(7, 393)
        Me.btnDH2Setup.Name = "btnDH2Setup"
        Me.btnDH2Setup.Size = New System.Drawing.Size(104, 34)
        Me.btnDH2Setup.TabIndex = 70
        Me.btnDH2Setup.Text = "Prober DH2 Setup"
        '
        'btnDHSetup
        '
        Me.btnDHSetup.Location = New System.Drawing.Point(7, 353)
        Me.btnDHSetup.Name = "btnDHSetup"
        Me.btnDHSetup.Size = New System.Drawing.Size(104, 34)
        Me.btnDHSetup.TabIndex = 69
        Me.btnDHSetup.Text = "Prober DH Setup"
        '
        'btnProberMoveHome
        '
        Me.btnProberMoveHome.Location = New System.Drawing.Point(7, 46)
        Me.btnProberMoveHome.Name = "btnProberMoveHome"
        Me.btnProberMoveHome.Size = New System.Drawing.Size(104, 34)
        Me.btnProberMoveHome.TabIndex = 67
        Me.btnProberMoveHome.Text = "Prober Move Home"
        '
        'chkProberMoveHome
        '
        Me.chkProberMoveHome.Enabled = False
        Me.chkProberMoveHome.Location = New System.Drawing.Point(117, 56)
        Me.chkProberMoveHome.Name = "chkProberMoveHome"
        Me.chkProberMoveHome.Size = New System.Drawing.Size(16, 16)
        Me.chkProberMoveHome.TabIndex = 68
        '
        'btnClearStop
        '
        Me.btnClearStop.Location = New System.Drawing.Point(6, 312)
        Me.btnClearStop.Name = "btnClearStop"
        Me.btnClearStop.Size = New System.Drawing.Size(104, 35)
        Me.btnClearStop.TabIndex = 66
        Me.btnClearStop.Text = "Clear Stop"
        Me.btnClearStop.UseVisualStyleBackColor = True
        '
        'chkZ2
        '
        Me.chkZ2.AutoSize = True
        Me.chkZ2.Checked = True
        Me.chkZ2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkZ2.Location = New System.Drawing.Point(191, 215)
        Me.chkZ2.Name = "chkZ2"
        Me.chkZ2.Size = New System.Drawing.Size(39, 17)
        Me.chkZ2.TabIndex = 65
        Me.chkZ2.Text = "Z2"
        Me.chkZ2.UseVisualStyleBackColor = True
        '
        'chkZ1
        '
        Me.chkZ1.AutoSize = True
        Me.chkZ1.Checked = True
        Me.chkZ1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkZ1.Location = New System.Drawing.Point(140, 215)
        Me.chkZ1.Name = "chkZ1"
        Me.chkZ1.Size = New System.Drawing.Size(39, 17)
        Me.chkZ1.TabIndex = 64
        Me.chkZ1.Text = "Z1"
        Me.chkZ1.UseVisualStyleBackColor = True
        '
        'chkDHPinDown
        '
        Me.chkDHPinDown.Enabled = False
        Me.chkDHPinDown.Location = New System.Drawing.Point(116, 216)
        Me.chkDHPinDown.Name = "chkDHPinDown"
        Me.chkDHPinDown.Size = New System.Drawing.Size(16, 16)
        Me.chkDHPinDown.TabIndex = 63
        '
        'btnDHPinDown
        '
        Me.btnDHPinDown.Location = New System.Drawing.Point(7, 206)
        Me.btnDHPinDown.Name = "btnDHPinDown"
        Me.btnDHPinDown.Size = New System.Drawing.Size(104, 34)
        Me.btnDHPinDown.TabIndex = 62
        Me.btnDHPinDown.Text = "Prober DH Pin Down"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(133, 283)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(86, 13)
        Me.Label19.TabIndex = 61
        Me.Label19.Text = "Camera Number:"
        '
        'txtCameraNumber
        '
        Me.txtCameraNumber.Location = New System.Drawing.Point(263, 280)
        Me.txtCameraNumber.Name = "txtCameraNumber"
        Me.txtCameraNumber.Size = New System.Drawing.Size(40, 20)
        Me.txtCameraNumber.TabIndex = 60
        Me.txtCameraNumber.Text = "1"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(482, 257)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(124, 13)
        Me.Label16.TabIndex = 59
        Me.Label16.Text = "Camera Image File Type:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(135, 257)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(122, 13)
        Me.Label15.TabIndex = 59
        Me.Label15.Text = "Camera Image File Path:"
        '
        'btnGetAligned
        '
        Me.btnGetAligned.Location = New System.Drawing.Point(139, 86)
        Me.btnGetAligned.Name = "btnGetAligned"
        Me.btnGetAligned.Size = New System.Drawing.Size(104, 34)
        Me.btnGetAligned.TabIndex = 23
        Me.btnGetAligned.Text = "Get Aligned"
        '
        'chkGetAligned
        '
        Me.chkGetAligned.Enabled = False
        Me.chkGetAligned.Location = New System.Drawing.Point(249, 96)
        Me.chkGetAligned.Name = "chkGetAligned"
        Me.chkGetAligned.Size = New System.Drawing.Size(16, 16)
        Me.chkGetAligned.TabIndex = 44
        Me.chkGetAligned.Text = "Get Aligned"
        '
        'tabAlign
        '
        Me.tabAlign.Controls.Add(Me.GroupBox1)
        Me.tabAlign.Controls.Add(Me.btnAlignUpdateImage)
        Me.tabAlign.Controls.Add(Me.btnAlignClear)
        Me.tabAlign.Controls.Add(Me.PicVerticalLine)
        Me.tabAlign.Controls.Add(Me.picHorizontalLine)
        Me.tabAlign.Controls.Add(Me.btnAlignStoredImage)
        Me.tabAlign.Controls.Add(Me.chkAlignAligned)
        Me.tabAlign.Controls.Add(Me.btnAlignSet)
        Me.tabAlign.Controls.Add(Me.txtAlignTravel)
        Me.tabAlign.Controls.Add(Me.Label23)
        Me.tabAlign.Controls.Add(Me.btnAlignHome)
        Me.tabAlign.Controls.Add(Me.btnAlignRight)
        Me.tabAlign.Controls.Add(Me.btnAlignLeft)
        Me.tabAlign.Controls.Add(Me.btnAlignForward)
        Me.tabAlign.Controls.Add(Me.btnAlignBack)
        Me.tabAlign.Controls.Add(Me.cbAlignPoint)
        Me.tabAlign.Controls.Add(Me.Label22)
        Me.tabAlign.Controls.Add(Me.picImage)
        Me.tabAlign.Location = New System.Drawing.Point(4, 22)
        Me.tabAlign.Name = "tabAlign"
        Me.tabAlign.Size = New System.Drawing.Size(763, 502)
        Me.tabAlign.TabIndex = 3
        Me.tabAlign.Text = "Align"
        Me.tabAlign.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnRingLightSet)
        Me.GroupBox1.Controls.Add(Me.nudRingLight2)
        Me.GroupBox1.Controls.Add(Me.nudRingLight1)
        Me.GroupBox1.Controls.Add(Me.chkRingLight2)
        Me.GroupBox1.Controls.Add(Me.chkRingLight1)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 354)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(107, 104)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Ring Light"
        '
        'btnRingLightSet
        '
        Me.btnRingLightSet.Location = New System.Drawing.Point(8, 70)
        Me.btnRingLightSet.Name = "btnRingLightSet"
        Me.btnRingLightSet.Size = New System.Drawing.Size(93, 23)
        Me.btnRingLightSet.TabIndex = 4
        Me.btnRingLightSet.Text = "Set"
        Me.btnRingLightSet.UseVisualStyleBackColor = True
        '
        'nudRingLight2
        '
        Me.nudRingLight2.Location = New System.Drawing.Point(51, 44)
        Me.nudRingLight2.Name = "nudRingLight2"
        Me.nudRingLight2.Size = New System.Drawing.Size(50, 20)
        Me.nudRingLight2.TabIndex = 3
        '
        'nudRingLight1
        '
        Me.nudRingLight1.Location = New System.Drawing.Point(51, 18)
        Me.nudRingLight1.Name = "nudRingLight1"
        Me.nudRingLight1.Size = New System.Drawing.Size(50, 20)
        Me.nudRingLight1.TabIndex = 2
        '
        'chkRingLight2
        '
        Me.chkRingLight2.AutoSize = True
        Me.chkRingLight2.Location = New System.Drawing.Point(6, 45)
        Me.chkRingLight2.Name = "chkRingLight2"
        Me.chkRingLight2.Size = New System.Drawing.Size(39, 17)
        Me.chkRingLight2.TabIndex = 1
        Me.chkRingLight2.Text = "Z2"
        Me.chkRingLight2.UseVisualStyleBackColor = True
        '
        'chkRingLight1
        '
        Me.chkRingLight1.AutoSize = True
        Me.chkRingLight1.Location = New System.Drawing.Point(6, 19)
        Me.chkRingLight1.Name = "chkRingLight1"
        Me.chkRingLight1.Size = New System.Drawing.Size(39, 17)
        Me.chkRingLight1.TabIndex = 0
        Me.chkRingLight1.Text = "Z1"
        Me.chkRingLight1.UseVisualStyleBackColor = True
        '
        'btnAlignUpdateImage
        '
        Me.btnAlignUpdateImage.Location = New System.Drawing.Point(7, 242)
        Me.btnAlignUpdateImage.Name = "btnAlignUpdateImage"
        Me.btnAlignUpdateImage.Size = New System.Drawing.Size(107, 23)
        Me.btnAlignUpdateImage.TabIndex = 16
        Me.btnAlignUpdateImage.Text = "Update Image"
        Me.btnAlignUpdateImage.UseVisualStyleBackColor = True
        '
        'btnAlignClear
        '
        Me.btnAlignClear.Location = New System.Drawing.Point(7, 14)
        Me.btnAlignClear.Name = "btnAlignClear"
        Me.btnAlignClear.Size = New System.Drawing.Size(107, 23)
        Me.btnAlignClear.TabIndex = 15
        Me.btnAlignClear.Text = "Clear Align"
        Me.btnAlignClear.UseVisualStyleBackColor = True
        '
        'PicVerticalLine
        '
        Me.PicVerticalLine.BackColor = System.Drawing.Color.Red
        Me.PicVerticalLine.Cursor = System.Windows.Forms.Cursors.Cross
        Me.PicVerticalLine.Location = New System.Drawing.Point(440, 14)
        Me.PicVerticalLine.Name = "PicVerticalLine"
        Me.PicVerticalLine.Size = New System.Drawing.Size(1, 480)
        Me.PicVerticalLine.TabIndex = 14
        Me.PicVerticalLine.TabStop = False
        '
        'picHorizontalLine
        '
        Me.picHorizontalLine.BackColor = System.Drawing.Color.Red
        Me.picHorizontalLine.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picHorizontalLine.Location = New System.Drawing.Point(120, 254)
        Me.picHorizontalLine.Name = "picHorizontalLine"
        Me.picHorizontalLine.Size = New System.Drawing.Size(640, 1)
        Me.picHorizontalLine.TabIndex = 13
        Me.picHorizontalLine.TabStop = False
        '
        'btnAlignStoredImage
        '
        Me.btnAlignStoredImage.Location = New System.Drawing.Point(7, 271)
        Me.btnAlignStoredImage.Name = "btnAlignStoredImage"
        Me.btnAlignStoredImage.Size = New System.Drawing.Size(107, 23)
        Me.btnAlignStoredImage.TabIndex = 12
        Me.btnAlignStoredImage.Text = "Stored Image"
        Me.btnAlignStoredImage.UseVisualStyleBackColor = True
        '
        'chkAlignAligned
        '
        Me.chkAlignAligned.AutoSize = True
        Me.chkAlignAligned.Enabled = False
        Me.chkAlignAligned.Location = New System.Drawing.Point(7, 331)
        Me.chkAlignAligned.Name = "chkAlignAligned"
        Me.chkAlignAligned.Size = New System.Drawing.Size(61, 17)
        Me.chkAlignAligned.TabIndex = 11
        Me.chkAlignAligned.Text = "Aligned"
        Me.chkAlignAligned.UseVisualStyleBackColor = True
        '
        'btnAlignSet
        '
        Me.btnAlignSet.Location = New System.Drawing.Point(7, 302)
        Me.btnAlignSet.Name = "btnAlignSet"
        Me.btnAlignSet.Size = New System.Drawing.Size(107, 23)
        Me.btnAlignSet.TabIndex = 10
        Me.btnAlignSet.Text = "Set"
        Me.btnAlignSet.UseVisualStyleBackColor = True
        '
        'txtAlignTravel
        '
        Me.txtAlignTravel.Location = New System.Drawing.Point(7, 216)
        Me.txtAlignTravel.Name = "txtAlignTravel"
        Me.txtAlignTravel.Size = New System.Drawing.Size(107, 20)
        Me.txtAlignTravel.TabIndex = 9
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(4, 200)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(86, 13)
        Me.Label23.TabIndex = 8
        Me.Label23.Text = "Travel (Microns):"
        '
        'btnAlignHome
        '
        Me.btnAlignHome.Location = New System.Drawing.Point(7, 83)
        Me.btnAlignHome.Name = "btnAlignHome"
        Me.btnAlignHome.Size = New System.Drawing.Size(107, 23)
        Me.btnAlignHome.TabIndex = 7
        Me.btnAlignHome.Text = "Home"
        Me.btnAlignHome.UseVisualStyleBackColor = True
        '
        'btnAlignRight
        '
        Me.btnAlignRight.Location = New System.Drawing.Point(68, 145)
        Me.btnAlignRight.Name = "btnAlignRight"
        Me.btnAlignRight.Size = New System.Drawing.Size(46, 23)
        Me.btnAlignRight.TabIndex = 6
        Me.btnAlignRight.Text = "Right"
        Me.btnAlignRight.UseVisualStyleBackColor = True
        '
        'btnAlignLeft
        '
        Me.btnAlignLeft.Location = New System.Drawing.Point(7, 145)
        Me.btnAlignLeft.Name = "btnAlignLeft"
        Me.btnAlignLeft.Size = New System.Drawing.Size(46, 23)
        Me.btnAlignLeft.TabIndex = 5
        Me.btnAlignLeft.Text = "Left"
        Me.btnAlignLeft.UseVisualStyleBackColor = True
        '
        'btnAlignForward
        '
        Me.btnAlignForward.Location = New System.Drawing.Point(7, 174)
        Me.btnAlignForward.Name = "btnAlignForward"
        Me.btnAlignForward.Size = New System.Drawing.Size(107, 23)
        Me.btnAlignForward.TabIndex = 4
        Me.btnAlignForward.Text = "Forward"
        Me.btnAlignForward.UseVisualStyleBackColor = True
        '
        'btnAlignBack
        '
        Me.btnAlignBack.Location = New System.Drawing.Point(7, 116)
        Me.btnAlignBack.Name = "btnAlignBack"
        Me.btnAlignBack.Size = New System.Drawing.Size(107, 23)
        Me.btnAlignBack.TabIndex = 3
        Me.btnAlignBack.Text = "Back"
        Me.btnAlignBack.UseVisualStyleBackColor = True
        '
        'cbAlignPoint
        '
        Me.cbAlignPoint.FormattingEnabled = True
        Me.cbAlignPoint.Items.AddRange(New Object() {"<Select>", "Z1 Camera (DH Only)", "Z2 Camera (DH Only)", "Align 1", "Align 2"})
        Me.cbAlignPoint.Location = New System.Drawing.Point(7, 56)
        Me.cbAlignPoint.Name = "cbAlignPoint"
        Me.cbAlignPoint.Size = New System.Drawing.Size(107, 21)
        Me.cbAlignPoint.TabIndex = 2
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(4, 40)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(83, 13)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "Alignment Point:"
        '
        'picImage
        '
        Me.picImage.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picImage.Location = New System.Drawing.Point(120, 14)
        Me.picImage.Name = "picImage"
        Me.picImage.Size = New System.Drawing.Size(640, 480)
        Me.picImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picImage.TabIndex = 0
        Me.picImage.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'FormRemote
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(775, 530)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "FormRemote"
        Me.Text = "Dorrovel Workstation Remote Control Sample Application"
        CType(Me.pbSignatures, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.tabSetup.ResumeLayout(False)
        Me.tabSetup.PerformLayout()
        Me.tabScan.ResumeLayout(False)
        Me.tabScan.PerformLayout()
        Me.tabProber.ResumeLayout(False)
        Me.tabProber.PerformLayout()
        Me.tabAlign.ResumeLayout(False)
        Me.tabAlign.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nudRingLight2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRingLight1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicVerticalLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHorizontalLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
