Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tcMain = New System.Windows.Forms.TabControl()
        Me.tpSetup = New System.Windows.Forms.TabPage()
        Me.pSetup = New System.Windows.Forms.Panel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.tbExposure = New System.Windows.Forms.TrackBar()
        Me.btnCameraAutoExposure = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtRingLight = New System.Windows.Forms.TextBox()
        Me.btnSetRingLight = New System.Windows.Forms.Button()
        Me.btnCameraSave = New System.Windows.Forms.Button()
        Me.btnCameraLoad = New System.Windows.Forms.Button()
        Me.chkGreyScale = New System.Windows.Forms.CheckBox()
        Me.gbFocus = New System.Windows.Forms.GroupBox()
        Me.tbFocus = New System.Windows.Forms.TrackBar()
        Me.btnCameraAutoFocus = New System.Windows.Forms.Button()
        Me.gbGain = New System.Windows.Forms.GroupBox()
        Me.tbGain = New System.Windows.Forms.TrackBar()
        Me.btnGainAuto = New System.Windows.Forms.Button()
        Me.btnWhiteBalance = New System.Windows.Forms.Button()
        Me.lblGamma = New System.Windows.Forms.Label()
        Me.lblSaturation = New System.Windows.Forms.Label()
        Me.tbSaturation = New System.Windows.Forms.TrackBar()
        Me.tbGamma = New System.Windows.Forms.TrackBar()
        Me.cboCamera = New System.Windows.Forms.ComboBox()
        Me.lblCamera = New System.Windows.Forms.Label()
        Me.btnProperties = New System.Windows.Forms.Button()
        Me.txtSizeY = New System.Windows.Forms.TextBox()
        Me.txtSizeX = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnZoom = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnCreateReference = New System.Windows.Forms.Button()
        Me.btnCapture = New System.Windows.Forms.Button()
        Me.btnDisconnect = New System.Windows.Forms.Button()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.tpMove = New System.Windows.Forms.TabPage()
        Me.pHeads = New System.Windows.Forms.Panel()
        Me.btnUpdatePosition = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblPosition1X = New System.Windows.Forms.Label()
        Me.lblPosition1Y = New System.Windows.Forms.Label()
        Me.btnMovePosition1 = New System.Windows.Forms.Button()
        Me.btnMovePosition6 = New System.Windows.Forms.Button()
        Me.btnMovrPosition5 = New System.Windows.Forms.Button()
        Me.btnMovePosition4 = New System.Windows.Forms.Button()
        Me.btnMovePosition3 = New System.Windows.Forms.Button()
        Me.btnMovePosition2 = New System.Windows.Forms.Button()
        Me.btnSetPoisition1 = New System.Windows.Forms.Button()
        Me.tbLineWidth = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cbTransparentLine = New System.Windows.Forms.CheckBox()
        Me.cbThickLine = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblMouseX = New System.Windows.Forms.Label()
        Me.lblMouseY = New System.Windows.Forms.Label()
        Me.btn200000minus = New System.Windows.Forms.Button()
        Me.btn200000plus = New System.Windows.Forms.Button()
        Me.btnBurnIn = New System.Windows.Forms.Button()
        Me.chkContinuous = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbZ2 = New System.Windows.Forms.RadioButton()
        Me.rbZ1 = New System.Windows.Forms.RadioButton()
        Me.btn5Plus = New System.Windows.Forms.Button()
        Me.btn5Minus = New System.Windows.Forms.Button()
        Me.btn450000plus = New System.Windows.Forms.Button()
        Me.btn1000plus = New System.Windows.Forms.Button()
        Me.lblXLocation = New System.Windows.Forms.Label()
        Me.btn5000plus = New System.Windows.Forms.Button()
        Me.btn10000plus = New System.Windows.Forms.Button()
        Me.btn20000plus = New System.Windows.Forms.Button()
        Me.btn50000plus = New System.Windows.Forms.Button()
        Me.btn100000plus = New System.Windows.Forms.Button()
        Me.btn10plus = New System.Windows.Forms.Button()
        Me.btn20plus = New System.Windows.Forms.Button()
        Me.lblYLocation = New System.Windows.Forms.Label()
        Me.btn50plus = New System.Windows.Forms.Button()
        Me.btn200plus = New System.Windows.Forms.Button()
        Me.btn250000minus = New System.Windows.Forms.Button()
        Me.btn450000minus = New System.Windows.Forms.Button()
        Me.btn10minus = New System.Windows.Forms.Button()
        Me.btn250000plus = New System.Windows.Forms.Button()
        Me.btn100000minus = New System.Windows.Forms.Button()
        Me.btn1000minus = New System.Windows.Forms.Button()
        Me.btn20minus = New System.Windows.Forms.Button()
        Me.btnHome = New System.Windows.Forms.Button()
        Me.btn50000minus = New System.Windows.Forms.Button()
        Me.btn5000minus = New System.Windows.Forms.Button()
        Me.btn50minus = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbY = New System.Windows.Forms.RadioButton()
        Me.rbX = New System.Windows.Forms.RadioButton()
        Me.btn20000minus = New System.Windows.Forms.Button()
        Me.btn10000minus = New System.Windows.Forms.Button()
        Me.btn200minus = New System.Windows.Forms.Button()
        Me.tpCalibrate = New System.Windows.Forms.TabPage()
        Me.pCamera = New System.Windows.Forms.Panel()
        Me.btnStartCal = New System.Windows.Forms.Button()
        Me.gbSlot = New System.Windows.Forms.GroupBox()
        Me.rbCalBase = New System.Windows.Forms.RadioButton()
        Me.rbCalTop = New System.Windows.Forms.RadioButton()
        Me.gbHead = New System.Windows.Forms.GroupBox()
        Me.rbCalZ2 = New System.Windows.Forms.RadioButton()
        Me.rbCalZ1 = New System.Windows.Forms.RadioButton()
        Me.gbStep = New System.Windows.Forms.GroupBox()
        Me.rbCal11 = New System.Windows.Forms.RadioButton()
        Me.rbCal10 = New System.Windows.Forms.RadioButton()
        Me.rbCal9 = New System.Windows.Forms.RadioButton()
        Me.rbCal8 = New System.Windows.Forms.RadioButton()
        Me.rbCal7 = New System.Windows.Forms.RadioButton()
        Me.rbCal6 = New System.Windows.Forms.RadioButton()
        Me.rbCal5 = New System.Windows.Forms.RadioButton()
        Me.rbCal4 = New System.Windows.Forms.RadioButton()
        Me.rbCal3 = New System.Windows.Forms.RadioButton()
        Me.rbCal2 = New System.Windows.Forms.RadioButton()
        Me.rbCal1 = New System.Windows.Forms.RadioButton()
        Me.lblCalDate = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnVerify = New System.Windows.Forms.Button()
        Me.btnCalLoad = New System.Windows.Forms.Button()
        Me.btnCalSave = New System.Windows.Forms.Button()
        Me.btnCal = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtRows = New System.Windows.Forms.TextBox()
        Me.txtColumns = New System.Windows.Forms.TextBox()
        Me.tpCalData = New System.Windows.Forms.TabPage()
        Me.lvCalData = New System.Windows.Forms.ListView()
        Me.Row = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Col = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.X = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Y = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LoadX = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LoadY = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Score = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.IcImagingControl1 = New TIS.Imaging.ICImagingControl()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.btnCancelCal = New System.Windows.Forms.Button()
        Me.btnContinue = New System.Windows.Forms.Button()
        Me.picImage = New System.Windows.Forms.PictureBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PicHort = New System.Windows.Forms.PictureBox()
        Me.PicVert = New System.Windows.Forms.PictureBox()
        Me.lblExposure = New System.Windows.Forms.Label()
        Me.lblFocus = New System.Windows.Forms.Label()
        Me.lblGain = New System.Windows.Forms.Label()
        Me.btn380000Minus = New System.Windows.Forms.Button()
        Me.btn380000Plus = New System.Windows.Forms.Button()
        Me.tcMain.SuspendLayout()
        Me.tpSetup.SuspendLayout()
        Me.pSetup.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.tbExposure, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.gbFocus.SuspendLayout()
        CType(Me.tbFocus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGain.SuspendLayout()
        CType(Me.tbGain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbSaturation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbGamma, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpMove.SuspendLayout()
        Me.pHeads.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tpCalibrate.SuspendLayout()
        Me.pCamera.SuspendLayout()
        Me.gbSlot.SuspendLayout()
        Me.gbHead.SuspendLayout()
        Me.gbStep.SuspendLayout()
        Me.tpCalData.SuspendLayout()
        CType(Me.IcImagingControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicHort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicVert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tcMain
        '
        Me.tcMain.Controls.Add(Me.tpSetup)
        Me.tcMain.Controls.Add(Me.tpMove)
        Me.tcMain.Controls.Add(Me.tpCalibrate)
        Me.tcMain.Controls.Add(Me.tpCalData)
        Me.tcMain.Location = New System.Drawing.Point(2, 12)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(355, 576)
        Me.tcMain.TabIndex = 30
        '
        'tpSetup
        '
        Me.tpSetup.Controls.Add(Me.pSetup)
        Me.tpSetup.Location = New System.Drawing.Point(4, 22)
        Me.tpSetup.Name = "tpSetup"
        Me.tpSetup.Size = New System.Drawing.Size(347, 550)
        Me.tpSetup.TabIndex = 2
        Me.tpSetup.Text = "Setup"
        Me.tpSetup.UseVisualStyleBackColor = True
        '
        'pSetup
        '
        Me.pSetup.Controls.Add(Me.GroupBox3)
        Me.pSetup.Controls.Add(Me.btnDisconnect)
        Me.pSetup.Controls.Add(Me.btnConnect)
        Me.pSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pSetup.Location = New System.Drawing.Point(0, 0)
        Me.pSetup.Name = "pSetup"
        Me.pSetup.Size = New System.Drawing.Size(347, 550)
        Me.pSetup.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox5)
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Controls.Add(Me.btnCameraSave)
        Me.GroupBox3.Controls.Add(Me.btnCameraLoad)
        Me.GroupBox3.Controls.Add(Me.chkGreyScale)
        Me.GroupBox3.Controls.Add(Me.gbFocus)
        Me.GroupBox3.Controls.Add(Me.gbGain)
        Me.GroupBox3.Controls.Add(Me.btnWhiteBalance)
        Me.GroupBox3.Controls.Add(Me.lblGamma)
        Me.GroupBox3.Controls.Add(Me.lblSaturation)
        Me.GroupBox3.Controls.Add(Me.tbSaturation)
        Me.GroupBox3.Controls.Add(Me.tbGamma)
        Me.GroupBox3.Controls.Add(Me.cboCamera)
        Me.GroupBox3.Controls.Add(Me.lblCamera)
        Me.GroupBox3.Controls.Add(Me.btnProperties)
        Me.GroupBox3.Controls.Add(Me.txtSizeY)
        Me.GroupBox3.Controls.Add(Me.txtSizeX)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.btnZoom)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.btnCreateReference)
        Me.GroupBox3.Controls.Add(Me.btnCapture)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 46)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(338, 497)
        Me.GroupBox3.TabIndex = 59
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Camera"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lblExposure)
        Me.GroupBox5.Controls.Add(Me.tbExposure)
        Me.GroupBox5.Controls.Add(Me.btnCameraAutoExposure)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 45)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(226, 98)
        Me.GroupBox5.TabIndex = 82
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Exposure"
        '
        'tbExposure
        '
        Me.tbExposure.LargeChange = 1000
        Me.tbExposure.Location = New System.Drawing.Point(6, 19)
        Me.tbExposure.Maximum = 99499
        Me.tbExposure.Minimum = 10
        Me.tbExposure.Name = "tbExposure"
        Me.tbExposure.Size = New System.Drawing.Size(214, 45)
        Me.tbExposure.SmallChange = 100
        Me.tbExposure.TabIndex = 31
        Me.tbExposure.Value = 100
        '
        'btnCameraAutoExposure
        '
        Me.btnCameraAutoExposure.Location = New System.Drawing.Point(84, 70)
        Me.btnCameraAutoExposure.Name = "btnCameraAutoExposure"
        Me.btnCameraAutoExposure.Size = New System.Drawing.Size(42, 20)
        Me.btnCameraAutoExposure.TabIndex = 25
        Me.btnCameraAutoExposure.Text = "Auto"
        Me.btnCameraAutoExposure.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtRingLight)
        Me.GroupBox4.Controls.Add(Me.btnSetRingLight)
        Me.GroupBox4.Location = New System.Drawing.Point(239, 139)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(93, 78)
        Me.GroupBox4.TabIndex = 81
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Ring Light"
        '
        'txtRingLight
        '
        Me.txtRingLight.Location = New System.Drawing.Point(6, 48)
        Me.txtRingLight.Name = "txtRingLight"
        Me.txtRingLight.Size = New System.Drawing.Size(75, 20)
        Me.txtRingLight.TabIndex = 55
        Me.txtRingLight.Text = "95"
        '
        'btnSetRingLight
        '
        Me.btnSetRingLight.Location = New System.Drawing.Point(6, 19)
        Me.btnSetRingLight.Name = "btnSetRingLight"
        Me.btnSetRingLight.Size = New System.Drawing.Size(75, 23)
        Me.btnSetRingLight.TabIndex = 54
        Me.btnSetRingLight.Text = "Set"
        Me.btnSetRingLight.UseVisualStyleBackColor = True
        '
        'btnCameraSave
        '
        Me.btnCameraSave.Location = New System.Drawing.Point(239, 384)
        Me.btnCameraSave.Name = "btnCameraSave"
        Me.btnCameraSave.Size = New System.Drawing.Size(60, 20)
        Me.btnCameraSave.TabIndex = 80
        Me.btnCameraSave.Text = "Save"
        Me.btnCameraSave.UseVisualStyleBackColor = True
        '
        'btnCameraLoad
        '
        Me.btnCameraLoad.Location = New System.Drawing.Point(239, 358)
        Me.btnCameraLoad.Name = "btnCameraLoad"
        Me.btnCameraLoad.Size = New System.Drawing.Size(58, 20)
        Me.btnCameraLoad.TabIndex = 79
        Me.btnCameraLoad.Text = "Load"
        Me.btnCameraLoad.UseVisualStyleBackColor = True
        '
        'chkGreyScale
        '
        Me.chkGreyScale.AutoSize = True
        Me.chkGreyScale.Location = New System.Drawing.Point(239, 254)
        Me.chkGreyScale.Name = "chkGreyScale"
        Me.chkGreyScale.Size = New System.Drawing.Size(73, 17)
        Me.chkGreyScale.TabIndex = 78
        Me.chkGreyScale.Text = "Greyscale"
        Me.chkGreyScale.UseVisualStyleBackColor = True
        '
        'gbFocus
        '
        Me.gbFocus.Controls.Add(Me.lblFocus)
        Me.gbFocus.Controls.Add(Me.tbFocus)
        Me.gbFocus.Controls.Add(Me.btnCameraAutoFocus)
        Me.gbFocus.Location = New System.Drawing.Point(7, 149)
        Me.gbFocus.Name = "gbFocus"
        Me.gbFocus.Size = New System.Drawing.Size(226, 98)
        Me.gbFocus.TabIndex = 77
        Me.gbFocus.TabStop = False
        Me.gbFocus.Text = "Focus"
        '
        'tbFocus
        '
        Me.tbFocus.LargeChange = 500
        Me.tbFocus.Location = New System.Drawing.Point(6, 19)
        Me.tbFocus.Maximum = 46000
        Me.tbFocus.Minimum = 1
        Me.tbFocus.Name = "tbFocus"
        Me.tbFocus.Size = New System.Drawing.Size(214, 45)
        Me.tbFocus.TabIndex = 31
        Me.tbFocus.Value = 1
        '
        'btnCameraAutoFocus
        '
        Me.btnCameraAutoFocus.Location = New System.Drawing.Point(84, 70)
        Me.btnCameraAutoFocus.Name = "btnCameraAutoFocus"
        Me.btnCameraAutoFocus.Size = New System.Drawing.Size(42, 20)
        Me.btnCameraAutoFocus.TabIndex = 25
        Me.btnCameraAutoFocus.Text = "Auto"
        Me.btnCameraAutoFocus.UseVisualStyleBackColor = True
        '
        'gbGain
        '
        Me.gbGain.Controls.Add(Me.lblGain)
        Me.gbGain.Controls.Add(Me.tbGain)
        Me.gbGain.Controls.Add(Me.btnGainAuto)
        Me.gbGain.Location = New System.Drawing.Point(6, 253)
        Me.gbGain.Name = "gbGain"
        Me.gbGain.Size = New System.Drawing.Size(227, 99)
        Me.gbGain.TabIndex = 71
        Me.gbGain.TabStop = False
        Me.gbGain.Text = "Gain"
        '
        'tbGain
        '
        Me.tbGain.LargeChange = 10
        Me.tbGain.Location = New System.Drawing.Point(6, 19)
        Me.tbGain.Maximum = 240
        Me.tbGain.Name = "tbGain"
        Me.tbGain.Size = New System.Drawing.Size(215, 45)
        Me.tbGain.TabIndex = 32
        '
        'btnGainAuto
        '
        Me.btnGainAuto.Location = New System.Drawing.Point(85, 73)
        Me.btnGainAuto.Name = "btnGainAuto"
        Me.btnGainAuto.Size = New System.Drawing.Size(41, 20)
        Me.btnGainAuto.TabIndex = 44
        Me.btnGainAuto.Text = "Auto"
        Me.btnGainAuto.UseVisualStyleBackColor = True
        '
        'btnWhiteBalance
        '
        Me.btnWhiteBalance.Location = New System.Drawing.Point(239, 228)
        Me.btnWhiteBalance.Name = "btnWhiteBalance"
        Me.btnWhiteBalance.Size = New System.Drawing.Size(85, 20)
        Me.btnWhiteBalance.TabIndex = 76
        Me.btnWhiteBalance.Text = "White Balance"
        Me.btnWhiteBalance.UseVisualStyleBackColor = True
        '
        'lblGamma
        '
        Me.lblGamma.AutoSize = True
        Me.lblGamma.Location = New System.Drawing.Point(4, 426)
        Me.lblGamma.Name = "lblGamma"
        Me.lblGamma.Size = New System.Drawing.Size(43, 13)
        Me.lblGamma.TabIndex = 75
        Me.lblGamma.Text = "Gamma"
        '
        'lblSaturation
        '
        Me.lblSaturation.AutoSize = True
        Me.lblSaturation.Location = New System.Drawing.Point(9, 362)
        Me.lblSaturation.Name = "lblSaturation"
        Me.lblSaturation.Size = New System.Drawing.Size(55, 13)
        Me.lblSaturation.TabIndex = 74
        Me.lblSaturation.Text = "Saturation"
        '
        'tbSaturation
        '
        Me.tbSaturation.LargeChange = 10
        Me.tbSaturation.Location = New System.Drawing.Point(7, 378)
        Me.tbSaturation.Maximum = 200
        Me.tbSaturation.Name = "tbSaturation"
        Me.tbSaturation.Size = New System.Drawing.Size(220, 45)
        Me.tbSaturation.TabIndex = 73
        '
        'tbGamma
        '
        Me.tbGamma.LargeChange = 20
        Me.tbGamma.Location = New System.Drawing.Point(4, 442)
        Me.tbGamma.Maximum = 400
        Me.tbGamma.Name = "tbGamma"
        Me.tbGamma.Size = New System.Drawing.Size(223, 45)
        Me.tbGamma.TabIndex = 72
        Me.tbGamma.Value = 10
        '
        'cboCamera
        '
        Me.cboCamera.FormattingEnabled = True
        Me.cboCamera.Items.AddRange(New Object() {"Sensoray2250", "DFK", "DFKAutoFocus", "Pixelink"})
        Me.cboCamera.Location = New System.Drawing.Point(74, 18)
        Me.cboCamera.Name = "cboCamera"
        Me.cboCamera.Size = New System.Drawing.Size(121, 21)
        Me.cboCamera.TabIndex = 70
        '
        'lblCamera
        '
        Me.lblCamera.AutoSize = True
        Me.lblCamera.Location = New System.Drawing.Point(6, 21)
        Me.lblCamera.Name = "lblCamera"
        Me.lblCamera.Size = New System.Drawing.Size(43, 13)
        Me.lblCamera.TabIndex = 69
        Me.lblCamera.Text = "Camera"
        '
        'btnProperties
        '
        Me.btnProperties.Location = New System.Drawing.Point(257, 21)
        Me.btnProperties.Name = "btnProperties"
        Me.btnProperties.Size = New System.Drawing.Size(75, 23)
        Me.btnProperties.TabIndex = 48
        Me.btnProperties.Text = "Properties"
        Me.btnProperties.UseVisualStyleBackColor = True
        '
        'txtSizeY
        '
        Me.txtSizeY.Location = New System.Drawing.Point(239, 329)
        Me.txtSizeY.Name = "txtSizeY"
        Me.txtSizeY.Size = New System.Drawing.Size(64, 20)
        Me.txtSizeY.TabIndex = 58
        Me.txtSizeY.Text = "30.5208"
        '
        'txtSizeX
        '
        Me.txtSizeX.Location = New System.Drawing.Point(239, 290)
        Me.txtSizeX.Name = "txtSizeX"
        Me.txtSizeX.Size = New System.Drawing.Size(64, 20)
        Me.txtSizeX.TabIndex = 57
        Me.txtSizeX.Text = "30.315859"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(239, 313)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 13)
        Me.Label5.TabIndex = 56
        Me.Label5.Text = "Size Y:"
        '
        'btnZoom
        '
        Me.btnZoom.Location = New System.Drawing.Point(257, 50)
        Me.btnZoom.Name = "btnZoom"
        Me.btnZoom.Size = New System.Drawing.Size(75, 23)
        Me.btnZoom.TabIndex = 47
        Me.btnZoom.Text = "Zoom"
        Me.btnZoom.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(239, 274)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 13)
        Me.Label4.TabIndex = 55
        Me.Label4.Text = "Size X:"
        '
        'btnCreateReference
        '
        Me.btnCreateReference.Location = New System.Drawing.Point(257, 108)
        Me.btnCreateReference.Name = "btnCreateReference"
        Me.btnCreateReference.Size = New System.Drawing.Size(75, 23)
        Me.btnCreateReference.TabIndex = 68
        Me.btnCreateReference.Text = "Create Ref"
        Me.btnCreateReference.UseVisualStyleBackColor = True
        '
        'btnCapture
        '
        Me.btnCapture.Location = New System.Drawing.Point(257, 79)
        Me.btnCapture.Name = "btnCapture"
        Me.btnCapture.Size = New System.Drawing.Size(75, 23)
        Me.btnCapture.TabIndex = 50
        Me.btnCapture.Text = "Capture"
        Me.btnCapture.UseVisualStyleBackColor = True
        '
        'btnDisconnect
        '
        Me.btnDisconnect.Location = New System.Drawing.Point(87, 17)
        Me.btnDisconnect.Name = "btnDisconnect"
        Me.btnDisconnect.Size = New System.Drawing.Size(75, 23)
        Me.btnDisconnect.TabIndex = 1
        Me.btnDisconnect.Text = "Disconnect"
        Me.btnDisconnect.UseVisualStyleBackColor = True
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(6, 17)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(75, 23)
        Me.btnConnect.TabIndex = 0
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'tpMove
        '
        Me.tpMove.Controls.Add(Me.pHeads)
        Me.tpMove.Location = New System.Drawing.Point(4, 22)
        Me.tpMove.Name = "tpMove"
        Me.tpMove.Padding = New System.Windows.Forms.Padding(3)
        Me.tpMove.Size = New System.Drawing.Size(347, 550)
        Me.tpMove.TabIndex = 1
        Me.tpMove.Text = "Move"
        Me.tpMove.UseVisualStyleBackColor = True
        '
        'pHeads
        '
        Me.pHeads.Controls.Add(Me.btn380000Minus)
        Me.pHeads.Controls.Add(Me.btn380000Plus)
        Me.pHeads.Controls.Add(Me.btnUpdatePosition)
        Me.pHeads.Controls.Add(Me.GroupBox7)
        Me.pHeads.Controls.Add(Me.btnMovePosition1)
        Me.pHeads.Controls.Add(Me.btnMovePosition6)
        Me.pHeads.Controls.Add(Me.btnMovrPosition5)
        Me.pHeads.Controls.Add(Me.btnMovePosition4)
        Me.pHeads.Controls.Add(Me.btnMovePosition3)
        Me.pHeads.Controls.Add(Me.btnMovePosition2)
        Me.pHeads.Controls.Add(Me.btnSetPoisition1)
        Me.pHeads.Controls.Add(Me.tbLineWidth)
        Me.pHeads.Controls.Add(Me.Label8)
        Me.pHeads.Controls.Add(Me.cbTransparentLine)
        Me.pHeads.Controls.Add(Me.cbThickLine)
        Me.pHeads.Controls.Add(Me.GroupBox6)
        Me.pHeads.Controls.Add(Me.btn200000minus)
        Me.pHeads.Controls.Add(Me.btn200000plus)
        Me.pHeads.Controls.Add(Me.btnBurnIn)
        Me.pHeads.Controls.Add(Me.chkContinuous)
        Me.pHeads.Controls.Add(Me.GroupBox1)
        Me.pHeads.Controls.Add(Me.btn5Plus)
        Me.pHeads.Controls.Add(Me.btn5Minus)
        Me.pHeads.Controls.Add(Me.btn450000plus)
        Me.pHeads.Controls.Add(Me.btn1000plus)
        Me.pHeads.Controls.Add(Me.lblXLocation)
        Me.pHeads.Controls.Add(Me.btn5000plus)
        Me.pHeads.Controls.Add(Me.btn10000plus)
        Me.pHeads.Controls.Add(Me.btn20000plus)
        Me.pHeads.Controls.Add(Me.btn50000plus)
        Me.pHeads.Controls.Add(Me.btn100000plus)
        Me.pHeads.Controls.Add(Me.btn10plus)
        Me.pHeads.Controls.Add(Me.btn20plus)
        Me.pHeads.Controls.Add(Me.lblYLocation)
        Me.pHeads.Controls.Add(Me.btn50plus)
        Me.pHeads.Controls.Add(Me.btn200plus)
        Me.pHeads.Controls.Add(Me.btn250000minus)
        Me.pHeads.Controls.Add(Me.btn450000minus)
        Me.pHeads.Controls.Add(Me.btn10minus)
        Me.pHeads.Controls.Add(Me.btn250000plus)
        Me.pHeads.Controls.Add(Me.btn100000minus)
        Me.pHeads.Controls.Add(Me.btn1000minus)
        Me.pHeads.Controls.Add(Me.btn20minus)
        Me.pHeads.Controls.Add(Me.btnHome)
        Me.pHeads.Controls.Add(Me.btn50000minus)
        Me.pHeads.Controls.Add(Me.btn5000minus)
        Me.pHeads.Controls.Add(Me.btn50minus)
        Me.pHeads.Controls.Add(Me.GroupBox2)
        Me.pHeads.Controls.Add(Me.btn20000minus)
        Me.pHeads.Controls.Add(Me.btn10000minus)
        Me.pHeads.Controls.Add(Me.btn200minus)
        Me.pHeads.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pHeads.Location = New System.Drawing.Point(3, 3)
        Me.pHeads.Name = "pHeads"
        Me.pHeads.Size = New System.Drawing.Size(341, 544)
        Me.pHeads.TabIndex = 0
        '
        'btnUpdatePosition
        '
        Me.btnUpdatePosition.Location = New System.Drawing.Point(237, 295)
        Me.btnUpdatePosition.Name = "btnUpdatePosition"
        Me.btnUpdatePosition.Size = New System.Drawing.Size(95, 23)
        Me.btnUpdatePosition.TabIndex = 82
        Me.btnUpdatePosition.Text = "Update Poisition"
        Me.btnUpdatePosition.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label9)
        Me.GroupBox7.Controls.Add(Me.Label10)
        Me.GroupBox7.Controls.Add(Me.lblPosition1X)
        Me.GroupBox7.Controls.Add(Me.lblPosition1Y)
        Me.GroupBox7.Location = New System.Drawing.Point(237, 416)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(95, 71)
        Me.GroupBox7.TabIndex = 81
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Position 1"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(7, 39)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 13)
        Me.Label9.TabIndex = 68
        Me.Label9.Text = "Y:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(7, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 13)
        Me.Label10.TabIndex = 67
        Me.Label10.Text = "X:"
        '
        'lblPosition1X
        '
        Me.lblPosition1X.AutoSize = True
        Me.lblPosition1X.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPosition1X.Location = New System.Drawing.Point(30, 16)
        Me.lblPosition1X.Name = "lblPosition1X"
        Me.lblPosition1X.Size = New System.Drawing.Size(16, 15)
        Me.lblPosition1X.TabIndex = 65
        Me.lblPosition1X.Text = "X"
        '
        'lblPosition1Y
        '
        Me.lblPosition1Y.AutoSize = True
        Me.lblPosition1Y.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPosition1Y.Location = New System.Drawing.Point(30, 39)
        Me.lblPosition1Y.Name = "lblPosition1Y"
        Me.lblPosition1Y.Size = New System.Drawing.Size(16, 15)
        Me.lblPosition1Y.TabIndex = 66
        Me.lblPosition1Y.Text = "Y"
        '
        'btnMovePosition1
        '
        Me.btnMovePosition1.Location = New System.Drawing.Point(237, 266)
        Me.btnMovePosition1.Name = "btnMovePosition1"
        Me.btnMovePosition1.Size = New System.Drawing.Size(95, 23)
        Me.btnMovePosition1.TabIndex = 80
        Me.btnMovePosition1.Text = "Move Poisition 1"
        Me.btnMovePosition1.UseVisualStyleBackColor = True
        '
        'btnMovePosition6
        '
        Me.btnMovePosition6.Location = New System.Drawing.Point(237, 237)
        Me.btnMovePosition6.Name = "btnMovePosition6"
        Me.btnMovePosition6.Size = New System.Drawing.Size(95, 23)
        Me.btnMovePosition6.TabIndex = 79
        Me.btnMovePosition6.Text = "Move Position 6"
        Me.btnMovePosition6.UseVisualStyleBackColor = True
        '
        'btnMovrPosition5
        '
        Me.btnMovrPosition5.Location = New System.Drawing.Point(237, 207)
        Me.btnMovrPosition5.Name = "btnMovrPosition5"
        Me.btnMovrPosition5.Size = New System.Drawing.Size(95, 23)
        Me.btnMovrPosition5.TabIndex = 78
        Me.btnMovrPosition5.Text = "Move Position 5"
        Me.btnMovrPosition5.UseVisualStyleBackColor = True
        '
        'btnMovePosition4
        '
        Me.btnMovePosition4.Location = New System.Drawing.Point(237, 177)
        Me.btnMovePosition4.Name = "btnMovePosition4"
        Me.btnMovePosition4.Size = New System.Drawing.Size(95, 23)
        Me.btnMovePosition4.TabIndex = 77
        Me.btnMovePosition4.Text = "Move Position 4"
        Me.btnMovePosition4.UseVisualStyleBackColor = True
        '
        'btnMovePosition3
        '
        Me.btnMovePosition3.Location = New System.Drawing.Point(237, 147)
        Me.btnMovePosition3.Name = "btnMovePosition3"
        Me.btnMovePosition3.Size = New System.Drawing.Size(95, 23)
        Me.btnMovePosition3.TabIndex = 76
        Me.btnMovePosition3.Text = "Move Position 3"
        Me.btnMovePosition3.UseVisualStyleBackColor = True
        '
        'btnMovePosition2
        '
        Me.btnMovePosition2.Location = New System.Drawing.Point(237, 117)
        Me.btnMovePosition2.Name = "btnMovePosition2"
        Me.btnMovePosition2.Size = New System.Drawing.Size(95, 23)
        Me.btnMovePosition2.TabIndex = 75
        Me.btnMovePosition2.Text = "Move Position 2"
        Me.btnMovePosition2.UseVisualStyleBackColor = True
        '
        'btnSetPoisition1
        '
        Me.btnSetPoisition1.Location = New System.Drawing.Point(237, 87)
        Me.btnSetPoisition1.Name = "btnSetPoisition1"
        Me.btnSetPoisition1.Size = New System.Drawing.Size(95, 23)
        Me.btnSetPoisition1.TabIndex = 74
        Me.btnSetPoisition1.Text = "Set Position 1"
        Me.btnSetPoisition1.UseVisualStyleBackColor = True
        '
        'tbLineWidth
        '
        Me.tbLineWidth.Location = New System.Drawing.Point(262, 522)
        Me.tbLineWidth.Name = "tbLineWidth"
        Me.tbLineWidth.Size = New System.Drawing.Size(54, 20)
        Me.tbLineWidth.TabIndex = 73
        Me.tbLineWidth.Text = "9"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(195, 525)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(61, 13)
        Me.Label8.TabIndex = 72
        Me.Label8.Text = "Line Width:"
        '
        'cbTransparentLine
        '
        Me.cbTransparentLine.AutoSize = True
        Me.cbTransparentLine.Location = New System.Drawing.Point(88, 524)
        Me.cbTransparentLine.Name = "cbTransparentLine"
        Me.cbTransparentLine.Size = New System.Drawing.Size(106, 17)
        Me.cbTransparentLine.TabIndex = 71
        Me.cbTransparentLine.Text = "Transparent Line"
        Me.cbTransparentLine.UseVisualStyleBackColor = True
        '
        'cbThickLine
        '
        Me.cbThickLine.AutoSize = True
        Me.cbThickLine.Location = New System.Drawing.Point(5, 524)
        Me.cbThickLine.Name = "cbThickLine"
        Me.cbThickLine.Size = New System.Drawing.Size(77, 17)
        Me.cbThickLine.TabIndex = 70
        Me.cbThickLine.Text = "Thick LIne"
        Me.cbThickLine.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label7)
        Me.GroupBox6.Controls.Add(Me.Label1)
        Me.GroupBox6.Controls.Add(Me.lblMouseX)
        Me.GroupBox6.Controls.Add(Me.lblMouseY)
        Me.GroupBox6.Location = New System.Drawing.Point(237, 339)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(95, 71)
        Me.GroupBox6.TabIndex = 69
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Mouse Microns"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(7, 39)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 13)
        Me.Label7.TabIndex = 68
        Me.Label7.Text = "Y:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(17, 13)
        Me.Label1.TabIndex = 67
        Me.Label1.Text = "X:"
        '
        'lblMouseX
        '
        Me.lblMouseX.AutoSize = True
        Me.lblMouseX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMouseX.Location = New System.Drawing.Point(30, 16)
        Me.lblMouseX.Name = "lblMouseX"
        Me.lblMouseX.Size = New System.Drawing.Size(51, 15)
        Me.lblMouseX.TabIndex = 65
        Me.lblMouseX.Text = "Mouse X"
        '
        'lblMouseY
        '
        Me.lblMouseY.AutoSize = True
        Me.lblMouseY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMouseY.Location = New System.Drawing.Point(30, 39)
        Me.lblMouseY.Name = "lblMouseY"
        Me.lblMouseY.Size = New System.Drawing.Size(51, 15)
        Me.lblMouseY.TabIndex = 66
        Me.lblMouseY.Text = "Mouse Y"
        '
        'btn200000minus
        '
        Me.btn200000minus.Location = New System.Drawing.Point(133, 174)
        Me.btn200000minus.Name = "btn200000minus"
        Me.btn200000minus.Size = New System.Drawing.Size(75, 23)
        Me.btn200000minus.TabIndex = 68
        Me.btn200000minus.Text = "-200,000"
        Me.btn200000minus.UseVisualStyleBackColor = True
        '
        'btn200000plus
        '
        Me.btn200000plus.Location = New System.Drawing.Point(5, 174)
        Me.btn200000plus.Name = "btn200000plus"
        Me.btn200000plus.Size = New System.Drawing.Size(75, 23)
        Me.btn200000plus.TabIndex = 67
        Me.btn200000plus.Text = "+200,000"
        Me.btn200000plus.UseVisualStyleBackColor = True
        '
        'btnBurnIn
        '
        Me.btnBurnIn.Location = New System.Drawing.Point(253, 17)
        Me.btnBurnIn.Name = "btnBurnIn"
        Me.btnBurnIn.Size = New System.Drawing.Size(75, 23)
        Me.btnBurnIn.TabIndex = 63
        Me.btnBurnIn.Text = "Burn In"
        Me.btnBurnIn.UseVisualStyleBackColor = True
        '
        'chkContinuous
        '
        Me.chkContinuous.AutoSize = True
        Me.chkContinuous.Location = New System.Drawing.Point(253, 46)
        Me.chkContinuous.Name = "chkContinuous"
        Me.chkContinuous.Size = New System.Drawing.Size(79, 17)
        Me.chkContinuous.TabIndex = 64
        Me.chkContinuous.Text = "Continuous"
        Me.chkContinuous.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbZ2)
        Me.GroupBox1.Controls.Add(Me.rbZ1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(98, 49)
        Me.GroupBox1.TabIndex = 61
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Head"
        '
        'rbZ2
        '
        Me.rbZ2.AutoSize = True
        Me.rbZ2.Location = New System.Drawing.Point(51, 20)
        Me.rbZ2.Name = "rbZ2"
        Me.rbZ2.Size = New System.Drawing.Size(38, 17)
        Me.rbZ2.TabIndex = 1
        Me.rbZ2.Text = "Z2"
        Me.rbZ2.UseVisualStyleBackColor = True
        '
        'rbZ1
        '
        Me.rbZ1.AutoSize = True
        Me.rbZ1.Location = New System.Drawing.Point(7, 20)
        Me.rbZ1.Name = "rbZ1"
        Me.rbZ1.Size = New System.Drawing.Size(38, 17)
        Me.rbZ1.TabIndex = 0
        Me.rbZ1.Text = "Z1"
        Me.rbZ1.UseVisualStyleBackColor = True
        '
        'btn5Plus
        '
        Me.btn5Plus.Location = New System.Drawing.Point(5, 493)
        Me.btn5Plus.Name = "btn5Plus"
        Me.btn5Plus.Size = New System.Drawing.Size(75, 23)
        Me.btn5Plus.TabIndex = 45
        Me.btn5Plus.Text = "+5"
        Me.btn5Plus.UseVisualStyleBackColor = True
        '
        'btn5Minus
        '
        Me.btn5Minus.Location = New System.Drawing.Point(133, 493)
        Me.btn5Minus.Name = "btn5Minus"
        Me.btn5Minus.Size = New System.Drawing.Size(75, 23)
        Me.btn5Minus.TabIndex = 46
        Me.btn5Minus.Text = "-5"
        Me.btn5Minus.UseVisualStyleBackColor = True
        '
        'btn450000plus
        '
        Me.btn450000plus.Location = New System.Drawing.Point(4, 87)
        Me.btn450000plus.Name = "btn450000plus"
        Me.btn450000plus.Size = New System.Drawing.Size(75, 23)
        Me.btn450000plus.TabIndex = 1
        Me.btn450000plus.Text = "+450,000"
        Me.btn450000plus.UseVisualStyleBackColor = True
        '
        'btn1000plus
        '
        Me.btn1000plus.Location = New System.Drawing.Point(4, 348)
        Me.btn1000plus.Name = "btn1000plus"
        Me.btn1000plus.Size = New System.Drawing.Size(75, 23)
        Me.btn1000plus.TabIndex = 2
        Me.btn1000plus.Text = "+1,000"
        Me.btn1000plus.UseVisualStyleBackColor = True
        '
        'lblXLocation
        '
        Me.lblXLocation.AutoSize = True
        Me.lblXLocation.Location = New System.Drawing.Point(5, 62)
        Me.lblXLocation.Name = "lblXLocation"
        Me.lblXLocation.Size = New System.Drawing.Size(17, 13)
        Me.lblXLocation.TabIndex = 35
        Me.lblXLocation.Text = "X:"
        '
        'btn5000plus
        '
        Me.btn5000plus.Location = New System.Drawing.Point(4, 319)
        Me.btn5000plus.Name = "btn5000plus"
        Me.btn5000plus.Size = New System.Drawing.Size(75, 23)
        Me.btn5000plus.TabIndex = 3
        Me.btn5000plus.Text = "+5,000"
        Me.btn5000plus.UseVisualStyleBackColor = True
        '
        'btn10000plus
        '
        Me.btn10000plus.Location = New System.Drawing.Point(4, 290)
        Me.btn10000plus.Name = "btn10000plus"
        Me.btn10000plus.Size = New System.Drawing.Size(75, 23)
        Me.btn10000plus.TabIndex = 4
        Me.btn10000plus.Text = "+10,000"
        Me.btn10000plus.UseVisualStyleBackColor = True
        '
        'btn20000plus
        '
        Me.btn20000plus.Location = New System.Drawing.Point(5, 261)
        Me.btn20000plus.Name = "btn20000plus"
        Me.btn20000plus.Size = New System.Drawing.Size(75, 23)
        Me.btn20000plus.TabIndex = 5
        Me.btn20000plus.Text = "+20,000"
        Me.btn20000plus.UseVisualStyleBackColor = True
        '
        'btn50000plus
        '
        Me.btn50000plus.Location = New System.Drawing.Point(5, 232)
        Me.btn50000plus.Name = "btn50000plus"
        Me.btn50000plus.Size = New System.Drawing.Size(75, 23)
        Me.btn50000plus.TabIndex = 6
        Me.btn50000plus.Text = "+50,000"
        Me.btn50000plus.UseVisualStyleBackColor = True
        '
        'btn100000plus
        '
        Me.btn100000plus.Location = New System.Drawing.Point(4, 203)
        Me.btn100000plus.Name = "btn100000plus"
        Me.btn100000plus.Size = New System.Drawing.Size(75, 23)
        Me.btn100000plus.TabIndex = 7
        Me.btn100000plus.Text = "+100,000"
        Me.btn100000plus.UseVisualStyleBackColor = True
        '
        'btn10plus
        '
        Me.btn10plus.Location = New System.Drawing.Point(4, 464)
        Me.btn10plus.Name = "btn10plus"
        Me.btn10plus.Size = New System.Drawing.Size(75, 23)
        Me.btn10plus.TabIndex = 8
        Me.btn10plus.Text = "+10"
        Me.btn10plus.UseVisualStyleBackColor = True
        '
        'btn20plus
        '
        Me.btn20plus.Location = New System.Drawing.Point(4, 435)
        Me.btn20plus.Name = "btn20plus"
        Me.btn20plus.Size = New System.Drawing.Size(75, 23)
        Me.btn20plus.TabIndex = 9
        Me.btn20plus.Text = "+20"
        Me.btn20plus.UseVisualStyleBackColor = True
        '
        'lblYLocation
        '
        Me.lblYLocation.AutoSize = True
        Me.lblYLocation.Location = New System.Drawing.Point(152, 62)
        Me.lblYLocation.Name = "lblYLocation"
        Me.lblYLocation.Size = New System.Drawing.Size(17, 13)
        Me.lblYLocation.TabIndex = 36
        Me.lblYLocation.Text = "Y:"
        '
        'btn50plus
        '
        Me.btn50plus.Location = New System.Drawing.Point(5, 406)
        Me.btn50plus.Name = "btn50plus"
        Me.btn50plus.Size = New System.Drawing.Size(75, 23)
        Me.btn50plus.TabIndex = 10
        Me.btn50plus.Text = "+50"
        Me.btn50plus.UseVisualStyleBackColor = True
        '
        'btn200plus
        '
        Me.btn200plus.Location = New System.Drawing.Point(4, 377)
        Me.btn200plus.Name = "btn200plus"
        Me.btn200plus.Size = New System.Drawing.Size(75, 23)
        Me.btn200plus.TabIndex = 11
        Me.btn200plus.Text = "+200"
        Me.btn200plus.UseVisualStyleBackColor = True
        '
        'btn250000minus
        '
        Me.btn250000minus.Location = New System.Drawing.Point(132, 145)
        Me.btn250000minus.Name = "btn250000minus"
        Me.btn250000minus.Size = New System.Drawing.Size(75, 23)
        Me.btn250000minus.TabIndex = 26
        Me.btn250000minus.Text = "-250,000"
        Me.btn250000minus.UseVisualStyleBackColor = True
        '
        'btn450000minus
        '
        Me.btn450000minus.Location = New System.Drawing.Point(132, 87)
        Me.btn450000minus.Name = "btn450000minus"
        Me.btn450000minus.Size = New System.Drawing.Size(75, 23)
        Me.btn450000minus.TabIndex = 12
        Me.btn450000minus.Text = "-450,000"
        Me.btn450000minus.UseVisualStyleBackColor = True
        '
        'btn10minus
        '
        Me.btn10minus.Location = New System.Drawing.Point(132, 464)
        Me.btn10minus.Name = "btn10minus"
        Me.btn10minus.Size = New System.Drawing.Size(75, 23)
        Me.btn10minus.TabIndex = 19
        Me.btn10minus.Text = "-10"
        Me.btn10minus.UseVisualStyleBackColor = True
        '
        'btn250000plus
        '
        Me.btn250000plus.Location = New System.Drawing.Point(4, 145)
        Me.btn250000plus.Name = "btn250000plus"
        Me.btn250000plus.Size = New System.Drawing.Size(75, 23)
        Me.btn250000plus.TabIndex = 25
        Me.btn250000plus.Text = "+250,000"
        Me.btn250000plus.UseVisualStyleBackColor = True
        '
        'btn100000minus
        '
        Me.btn100000minus.Location = New System.Drawing.Point(132, 203)
        Me.btn100000minus.Name = "btn100000minus"
        Me.btn100000minus.Size = New System.Drawing.Size(75, 23)
        Me.btn100000minus.TabIndex = 18
        Me.btn100000minus.Text = "-100,000"
        Me.btn100000minus.UseVisualStyleBackColor = True
        '
        'btn1000minus
        '
        Me.btn1000minus.Location = New System.Drawing.Point(132, 348)
        Me.btn1000minus.Name = "btn1000minus"
        Me.btn1000minus.Size = New System.Drawing.Size(75, 23)
        Me.btn1000minus.TabIndex = 13
        Me.btn1000minus.Text = "-1,000"
        Me.btn1000minus.UseVisualStyleBackColor = True
        '
        'btn20minus
        '
        Me.btn20minus.Location = New System.Drawing.Point(132, 435)
        Me.btn20minus.Name = "btn20minus"
        Me.btn20minus.Size = New System.Drawing.Size(75, 23)
        Me.btn20minus.TabIndex = 20
        Me.btn20minus.Text = "-20"
        Me.btn20minus.UseVisualStyleBackColor = True
        '
        'btnHome
        '
        Me.btnHome.Location = New System.Drawing.Point(72, 57)
        Me.btnHome.Name = "btnHome"
        Me.btnHome.Size = New System.Drawing.Size(75, 23)
        Me.btnHome.TabIndex = 24
        Me.btnHome.Text = "Home"
        Me.btnHome.UseVisualStyleBackColor = True
        '
        'btn50000minus
        '
        Me.btn50000minus.Location = New System.Drawing.Point(133, 232)
        Me.btn50000minus.Name = "btn50000minus"
        Me.btn50000minus.Size = New System.Drawing.Size(75, 23)
        Me.btn50000minus.TabIndex = 17
        Me.btn50000minus.Text = "-50,000"
        Me.btn50000minus.UseVisualStyleBackColor = True
        '
        'btn5000minus
        '
        Me.btn5000minus.Location = New System.Drawing.Point(132, 319)
        Me.btn5000minus.Name = "btn5000minus"
        Me.btn5000minus.Size = New System.Drawing.Size(75, 23)
        Me.btn5000minus.TabIndex = 14
        Me.btn5000minus.Text = "-5,000"
        Me.btn5000minus.UseVisualStyleBackColor = True
        '
        'btn50minus
        '
        Me.btn50minus.Location = New System.Drawing.Point(133, 406)
        Me.btn50minus.Name = "btn50minus"
        Me.btn50minus.Size = New System.Drawing.Size(75, 23)
        Me.btn50minus.TabIndex = 21
        Me.btn50minus.Text = "-50"
        Me.btn50minus.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbY)
        Me.GroupBox2.Controls.Add(Me.rbX)
        Me.GroupBox2.Location = New System.Drawing.Point(132, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(98, 49)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Axis"
        '
        'rbY
        '
        Me.rbY.AutoSize = True
        Me.rbY.Location = New System.Drawing.Point(51, 20)
        Me.rbY.Name = "rbY"
        Me.rbY.Size = New System.Drawing.Size(32, 17)
        Me.rbY.TabIndex = 1
        Me.rbY.TabStop = True
        Me.rbY.Text = "Y"
        Me.rbY.UseVisualStyleBackColor = True
        '
        'rbX
        '
        Me.rbX.AutoSize = True
        Me.rbX.Location = New System.Drawing.Point(7, 20)
        Me.rbX.Name = "rbX"
        Me.rbX.Size = New System.Drawing.Size(32, 17)
        Me.rbX.TabIndex = 0
        Me.rbX.Text = "X"
        Me.rbX.UseVisualStyleBackColor = True
        '
        'btn20000minus
        '
        Me.btn20000minus.Location = New System.Drawing.Point(133, 261)
        Me.btn20000minus.Name = "btn20000minus"
        Me.btn20000minus.Size = New System.Drawing.Size(75, 23)
        Me.btn20000minus.TabIndex = 16
        Me.btn20000minus.Text = "-20,000"
        Me.btn20000minus.UseVisualStyleBackColor = True
        '
        'btn10000minus
        '
        Me.btn10000minus.Location = New System.Drawing.Point(132, 290)
        Me.btn10000minus.Name = "btn10000minus"
        Me.btn10000minus.Size = New System.Drawing.Size(75, 23)
        Me.btn10000minus.TabIndex = 15
        Me.btn10000minus.Text = "-10,000"
        Me.btn10000minus.UseVisualStyleBackColor = True
        '
        'btn200minus
        '
        Me.btn200minus.Location = New System.Drawing.Point(132, 377)
        Me.btn200minus.Name = "btn200minus"
        Me.btn200minus.Size = New System.Drawing.Size(75, 23)
        Me.btn200minus.TabIndex = 22
        Me.btn200minus.Text = "-200"
        Me.btn200minus.UseVisualStyleBackColor = True
        '
        'tpCalibrate
        '
        Me.tpCalibrate.Controls.Add(Me.pCamera)
        Me.tpCalibrate.Location = New System.Drawing.Point(4, 22)
        Me.tpCalibrate.Name = "tpCalibrate"
        Me.tpCalibrate.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCalibrate.Size = New System.Drawing.Size(347, 550)
        Me.tpCalibrate.TabIndex = 0
        Me.tpCalibrate.Text = "Calibrate"
        Me.tpCalibrate.UseVisualStyleBackColor = True
        '
        'pCamera
        '
        Me.pCamera.Controls.Add(Me.btnStartCal)
        Me.pCamera.Controls.Add(Me.gbSlot)
        Me.pCamera.Controls.Add(Me.gbHead)
        Me.pCamera.Controls.Add(Me.gbStep)
        Me.pCamera.Controls.Add(Me.lblCalDate)
        Me.pCamera.Controls.Add(Me.Label6)
        Me.pCamera.Controls.Add(Me.btnVerify)
        Me.pCamera.Controls.Add(Me.btnCalLoad)
        Me.pCamera.Controls.Add(Me.btnCalSave)
        Me.pCamera.Controls.Add(Me.btnCal)
        Me.pCamera.Controls.Add(Me.Label2)
        Me.pCamera.Controls.Add(Me.Label3)
        Me.pCamera.Controls.Add(Me.txtRows)
        Me.pCamera.Controls.Add(Me.txtColumns)
        Me.pCamera.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pCamera.Location = New System.Drawing.Point(3, 3)
        Me.pCamera.Name = "pCamera"
        Me.pCamera.Size = New System.Drawing.Size(341, 544)
        Me.pCamera.TabIndex = 0
        '
        'btnStartCal
        '
        Me.btnStartCal.Location = New System.Drawing.Point(231, 31)
        Me.btnStartCal.Name = "btnStartCal"
        Me.btnStartCal.Size = New System.Drawing.Size(75, 23)
        Me.btnStartCal.TabIndex = 87
        Me.btnStartCal.Text = "Start Cal"
        Me.btnStartCal.UseVisualStyleBackColor = True
        '
        'gbSlot
        '
        Me.gbSlot.Controls.Add(Me.rbCalBase)
        Me.gbSlot.Controls.Add(Me.rbCalTop)
        Me.gbSlot.Location = New System.Drawing.Point(6, 69)
        Me.gbSlot.Name = "gbSlot"
        Me.gbSlot.Size = New System.Drawing.Size(219, 53)
        Me.gbSlot.TabIndex = 86
        Me.gbSlot.TabStop = False
        Me.gbSlot.Text = "Slot"
        '
        'rbCalBase
        '
        Me.rbCalBase.AutoSize = True
        Me.rbCalBase.Location = New System.Drawing.Point(108, 19)
        Me.rbCalBase.Name = "rbCalBase"
        Me.rbCalBase.Size = New System.Drawing.Size(49, 17)
        Me.rbCalBase.TabIndex = 1
        Me.rbCalBase.Text = "Base"
        Me.rbCalBase.UseVisualStyleBackColor = True
        '
        'rbCalTop
        '
        Me.rbCalTop.AutoSize = True
        Me.rbCalTop.Checked = True
        Me.rbCalTop.Location = New System.Drawing.Point(6, 19)
        Me.rbCalTop.Name = "rbCalTop"
        Me.rbCalTop.Size = New System.Drawing.Size(44, 17)
        Me.rbCalTop.TabIndex = 0
        Me.rbCalTop.TabStop = True
        Me.rbCalTop.Text = "Top"
        Me.rbCalTop.UseVisualStyleBackColor = True
        '
        'gbHead
        '
        Me.gbHead.Controls.Add(Me.rbCalZ2)
        Me.gbHead.Controls.Add(Me.rbCalZ1)
        Me.gbHead.Location = New System.Drawing.Point(6, 15)
        Me.gbHead.Name = "gbHead"
        Me.gbHead.Size = New System.Drawing.Size(219, 48)
        Me.gbHead.TabIndex = 85
        Me.gbHead.TabStop = False
        Me.gbHead.Text = "Head"
        '
        'rbCalZ2
        '
        Me.rbCalZ2.AutoSize = True
        Me.rbCalZ2.Location = New System.Drawing.Point(109, 19)
        Me.rbCalZ2.Name = "rbCalZ2"
        Me.rbCalZ2.Size = New System.Drawing.Size(38, 17)
        Me.rbCalZ2.TabIndex = 1
        Me.rbCalZ2.Text = "Z2"
        Me.rbCalZ2.UseVisualStyleBackColor = True
        '
        'rbCalZ1
        '
        Me.rbCalZ1.AutoSize = True
        Me.rbCalZ1.Checked = True
        Me.rbCalZ1.Location = New System.Drawing.Point(7, 19)
        Me.rbCalZ1.Name = "rbCalZ1"
        Me.rbCalZ1.Size = New System.Drawing.Size(38, 17)
        Me.rbCalZ1.TabIndex = 0
        Me.rbCalZ1.TabStop = True
        Me.rbCalZ1.Text = "Z1"
        Me.rbCalZ1.UseVisualStyleBackColor = True
        '
        'gbStep
        '
        Me.gbStep.Controls.Add(Me.rbCal11)
        Me.gbStep.Controls.Add(Me.rbCal10)
        Me.gbStep.Controls.Add(Me.rbCal9)
        Me.gbStep.Controls.Add(Me.rbCal8)
        Me.gbStep.Controls.Add(Me.rbCal7)
        Me.gbStep.Controls.Add(Me.rbCal6)
        Me.gbStep.Controls.Add(Me.rbCal5)
        Me.gbStep.Controls.Add(Me.rbCal4)
        Me.gbStep.Controls.Add(Me.rbCal3)
        Me.gbStep.Controls.Add(Me.rbCal2)
        Me.gbStep.Controls.Add(Me.rbCal1)
        Me.gbStep.Location = New System.Drawing.Point(6, 128)
        Me.gbStep.Name = "gbStep"
        Me.gbStep.Size = New System.Drawing.Size(219, 315)
        Me.gbStep.TabIndex = 84
        Me.gbStep.TabStop = False
        Me.gbStep.Text = "Step"
        '
        'rbCal11
        '
        Me.rbCal11.AutoSize = True
        Me.rbCal11.Location = New System.Drawing.Point(6, 250)
        Me.rbCal11.Name = "rbCal11"
        Me.rbCal11.Size = New System.Drawing.Size(115, 17)
        Me.rbCal11.TabIndex = 10
        Me.rbCal11.Text = "Write File to Prober"
        Me.rbCal11.UseVisualStyleBackColor = True
        '
        'rbCal10
        '
        Me.rbCal10.AutoSize = True
        Me.rbCal10.Location = New System.Drawing.Point(6, 227)
        Me.rbCal10.Name = "rbCal10"
        Me.rbCal10.Size = New System.Drawing.Size(83, 17)
        Me.rbCal10.TabIndex = 9
        Me.rbCal10.Text = "Verify Points"
        Me.rbCal10.UseVisualStyleBackColor = True
        '
        'rbCal9
        '
        Me.rbCal9.AutoSize = True
        Me.rbCal9.Location = New System.Drawing.Point(7, 204)
        Me.rbCal9.Name = "rbCal9"
        Me.rbCal9.Size = New System.Drawing.Size(68, 17)
        Me.rbCal9.TabIndex = 8
        Me.rbCal9.Text = "Load File"
        Me.rbCal9.UseVisualStyleBackColor = True
        '
        'rbCal8
        '
        Me.rbCal8.AutoSize = True
        Me.rbCal8.Location = New System.Drawing.Point(7, 181)
        Me.rbCal8.Name = "rbCal8"
        Me.rbCal8.Size = New System.Drawing.Size(69, 17)
        Me.rbCal8.TabIndex = 7
        Me.rbCal8.Text = "Save File"
        Me.rbCal8.UseVisualStyleBackColor = True
        '
        'rbCal7
        '
        Me.rbCal7.AutoSize = True
        Me.rbCal7.Location = New System.Drawing.Point(7, 158)
        Me.rbCal7.Name = "rbCal7"
        Me.rbCal7.Size = New System.Drawing.Size(72, 17)
        Me.rbCal7.TabIndex = 6
        Me.rbCal7.Text = "Cal Points"
        Me.rbCal7.UseVisualStyleBackColor = True
        '
        'rbCal6
        '
        Me.rbCal6.AutoSize = True
        Me.rbCal6.Location = New System.Drawing.Point(7, 135)
        Me.rbCal6.Name = "rbCal6"
        Me.rbCal6.Size = New System.Drawing.Size(70, 17)
        Me.rbCal6.TabIndex = 5
        Me.rbCal6.Text = "Save Ref"
        Me.rbCal6.UseVisualStyleBackColor = True
        '
        'rbCal5
        '
        Me.rbCal5.AutoSize = True
        Me.rbCal5.Location = New System.Drawing.Point(7, 112)
        Me.rbCal5.Name = "rbCal5"
        Me.rbCal5.Size = New System.Drawing.Size(154, 17)
        Me.rbCal5.TabIndex = 4
        Me.rbCal5.Text = "Move Back Right Crosshair"
        Me.rbCal5.UseVisualStyleBackColor = True
        '
        'rbCal4
        '
        Me.rbCal4.AutoSize = True
        Me.rbCal4.Location = New System.Drawing.Point(7, 89)
        Me.rbCal4.Name = "rbCal4"
        Me.rbCal4.Size = New System.Drawing.Size(100, 17)
        Me.rbCal4.TabIndex = 3
        Me.rbCal4.Text = "Straigthen Plate"
        Me.rbCal4.UseVisualStyleBackColor = True
        '
        'rbCal3
        '
        Me.rbCal3.AutoSize = True
        Me.rbCal3.Location = New System.Drawing.Point(7, 66)
        Me.rbCal3.Name = "rbCal3"
        Me.rbCal3.Size = New System.Drawing.Size(93, 17)
        Me.rbCal3.TabIndex = 2
        Me.rbCal3.Text = "Adjust Camera"
        Me.rbCal3.UseVisualStyleBackColor = True
        '
        'rbCal2
        '
        Me.rbCal2.AutoSize = True
        Me.rbCal2.Location = New System.Drawing.Point(7, 43)
        Me.rbCal2.Name = "rbCal2"
        Me.rbCal2.Size = New System.Drawing.Size(151, 17)
        Me.rbCal2.TabIndex = 1
        Me.rbCal2.Text = "Position Camera over plate"
        Me.rbCal2.UseVisualStyleBackColor = True
        '
        'rbCal1
        '
        Me.rbCal1.AutoSize = True
        Me.rbCal1.Checked = True
        Me.rbCal1.Location = New System.Drawing.Point(7, 20)
        Me.rbCal1.Name = "rbCal1"
        Me.rbCal1.Size = New System.Drawing.Size(89, 17)
        Me.rbCal1.TabIndex = 0
        Me.rbCal1.TabStop = True
        Me.rbCal1.Text = "Position Plate"
        Me.rbCal1.UseVisualStyleBackColor = True
        '
        'lblCalDate
        '
        Me.lblCalDate.AutoSize = True
        Me.lblCalDate.Location = New System.Drawing.Point(61, 548)
        Me.lblCalDate.Name = "lblCalDate"
        Me.lblCalDate.Size = New System.Drawing.Size(17, 13)
        Me.lblCalDate.TabIndex = 83
        Me.lblCalDate.Text = "//"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 548)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 13)
        Me.Label6.TabIndex = 82
        Me.Label6.Text = "Cal Date:"
        '
        'btnVerify
        '
        Me.btnVerify.Location = New System.Drawing.Point(167, 548)
        Me.btnVerify.Name = "btnVerify"
        Me.btnVerify.Size = New System.Drawing.Size(64, 23)
        Me.btnVerify.TabIndex = 81
        Me.btnVerify.Text = "Verify"
        Me.btnVerify.UseVisualStyleBackColor = True
        '
        'btnCalLoad
        '
        Me.btnCalLoad.Location = New System.Drawing.Point(231, 118)
        Me.btnCalLoad.Name = "btnCalLoad"
        Me.btnCalLoad.Size = New System.Drawing.Size(64, 23)
        Me.btnCalLoad.TabIndex = 80
        Me.btnCalLoad.Text = "Load"
        Me.btnCalLoad.UseVisualStyleBackColor = True
        '
        'btnCalSave
        '
        Me.btnCalSave.Location = New System.Drawing.Point(231, 89)
        Me.btnCalSave.Name = "btnCalSave"
        Me.btnCalSave.Size = New System.Drawing.Size(64, 23)
        Me.btnCalSave.TabIndex = 79
        Me.btnCalSave.Text = "Save"
        Me.btnCalSave.UseVisualStyleBackColor = True
        '
        'btnCal
        '
        Me.btnCal.Location = New System.Drawing.Point(231, 60)
        Me.btnCal.Name = "btnCal"
        Me.btnCal.Size = New System.Drawing.Size(64, 23)
        Me.btnCal.TabIndex = 74
        Me.btnCal.Text = "Cal"
        Me.btnCal.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(234, 150)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 13)
        Me.Label2.TabIndex = 75
        Me.Label2.Text = "Rows:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(234, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 13)
        Me.Label3.TabIndex = 76
        Me.Label3.Text = "Cols:"
        '
        'txtRows
        '
        Me.txtRows.Location = New System.Drawing.Point(276, 147)
        Me.txtRows.Name = "txtRows"
        Me.txtRows.Size = New System.Drawing.Size(30, 20)
        Me.txtRows.TabIndex = 77
        Me.txtRows.Text = "48"
        '
        'txtColumns
        '
        Me.txtColumns.Location = New System.Drawing.Point(276, 173)
        Me.txtColumns.Name = "txtColumns"
        Me.txtColumns.Size = New System.Drawing.Size(30, 20)
        Me.txtColumns.TabIndex = 78
        Me.txtColumns.Text = "38"
        '
        'tpCalData
        '
        Me.tpCalData.Controls.Add(Me.lvCalData)
        Me.tpCalData.Location = New System.Drawing.Point(4, 22)
        Me.tpCalData.Name = "tpCalData"
        Me.tpCalData.Size = New System.Drawing.Size(347, 550)
        Me.tpCalData.TabIndex = 3
        Me.tpCalData.Text = "Cal Data"
        Me.tpCalData.UseVisualStyleBackColor = True
        '
        'lvCalData
        '
        Me.lvCalData.AutoArrange = False
        Me.lvCalData.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Row, Me.Col, Me.X, Me.Y, Me.LoadX, Me.LoadY, Me.Score})
        Me.lvCalData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvCalData.FullRowSelect = True
        Me.lvCalData.GridLines = True
        Me.lvCalData.Location = New System.Drawing.Point(0, 0)
        Me.lvCalData.Name = "lvCalData"
        Me.lvCalData.Size = New System.Drawing.Size(347, 550)
        Me.lvCalData.TabIndex = 0
        Me.lvCalData.UseCompatibleStateImageBehavior = False
        Me.lvCalData.View = System.Windows.Forms.View.Details
        '
        'Row
        '
        Me.Row.Text = "Row"
        Me.Row.Width = 35
        '
        'Col
        '
        Me.Col.Text = "Col"
        Me.Col.Width = 30
        '
        'X
        '
        Me.X.Text = "X"
        Me.X.Width = 45
        '
        'Y
        '
        Me.Y.Text = "Y"
        Me.Y.Width = 45
        '
        'LoadX
        '
        Me.LoadX.Text = "L X"
        Me.LoadX.Width = 32
        '
        'LoadY
        '
        Me.LoadY.Text = "L Y"
        Me.LoadY.Width = 32
        '
        'Score
        '
        Me.Score.Text = "Score"
        Me.Score.Width = 40
        '
        'IcImagingControl1
        '
        Me.IcImagingControl1.BackColor = System.Drawing.Color.DarkGray
        Me.IcImagingControl1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.IcImagingControl1.DeviceListChangedExecutionMode = TIS.Imaging.EventExecutionMode.Invoke
        Me.IcImagingControl1.DeviceLostExecutionMode = TIS.Imaging.EventExecutionMode.AsyncInvoke
        Me.IcImagingControl1.ImageAvailableExecutionMode = TIS.Imaging.EventExecutionMode.MultiThreaded
        Me.IcImagingControl1.LiveDisplayPosition = New System.Drawing.Point(0, 0)
        Me.IcImagingControl1.Location = New System.Drawing.Point(363, 12)
        Me.IcImagingControl1.Name = "IcImagingControl1"
        Me.IcImagingControl1.Size = New System.Drawing.Size(1280, 960)
        Me.IcImagingControl1.TabIndex = 31
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'btnCancelCal
        '
        Me.btnCancelCal.Enabled = False
        Me.btnCancelCal.Location = New System.Drawing.Point(163, 594)
        Me.btnCancelCal.Name = "btnCancelCal"
        Me.btnCancelCal.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelCal.TabIndex = 32
        Me.btnCancelCal.Text = "Cancel"
        Me.btnCancelCal.UseVisualStyleBackColor = True
        '
        'btnContinue
        '
        Me.btnContinue.Enabled = False
        Me.btnContinue.Location = New System.Drawing.Point(18, 594)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.Size = New System.Drawing.Size(75, 23)
        Me.btnContinue.TabIndex = 33
        Me.btnContinue.Text = "Continue"
        Me.btnContinue.UseVisualStyleBackColor = True
        '
        'picImage
        '
        Me.picImage.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picImage.Location = New System.Drawing.Point(359, 12)
        Me.picImage.Name = "picImage"
        Me.picImage.Size = New System.Drawing.Size(1280, 960)
        Me.picImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picImage.TabIndex = 34
        Me.picImage.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 200
        '
        'PicHort
        '
        Me.PicHort.BackColor = System.Drawing.Color.Red
        Me.PicHort.Location = New System.Drawing.Point(103, 640)
        Me.PicHort.Name = "PicHort"
        Me.PicHort.Size = New System.Drawing.Size(100, 1)
        Me.PicHort.TabIndex = 35
        Me.PicHort.TabStop = False
        '
        'PicVert
        '
        Me.PicVert.BackColor = System.Drawing.Color.Red
        Me.PicVert.Location = New System.Drawing.Point(209, 640)
        Me.PicVert.Name = "PicVert"
        Me.PicVert.Size = New System.Drawing.Size(1, 50)
        Me.PicVert.TabIndex = 36
        Me.PicVert.TabStop = False
        '
        'lblExposure
        '
        Me.lblExposure.AutoSize = True
        Me.lblExposure.Location = New System.Drawing.Point(145, 71)
        Me.lblExposure.Name = "lblExposure"
        Me.lblExposure.Size = New System.Drawing.Size(45, 13)
        Me.lblExposure.TabIndex = 32
        Me.lblExposure.Text = "Label11"
        '
        'lblFocus
        '
        Me.lblFocus.AccessibleDescription = "lblFocus"
        Me.lblFocus.AutoSize = True
        Me.lblFocus.Location = New System.Drawing.Point(147, 74)
        Me.lblFocus.Name = "lblFocus"
        Me.lblFocus.Size = New System.Drawing.Size(45, 13)
        Me.lblFocus.TabIndex = 32
        Me.lblFocus.Text = "Label11"
        '
        'lblGain
        '
        Me.lblGain.AutoSize = True
        Me.lblGain.Location = New System.Drawing.Point(147, 77)
        Me.lblGain.Name = "lblGain"
        Me.lblGain.Size = New System.Drawing.Size(45, 13)
        Me.lblGain.TabIndex = 45
        Me.lblGain.Text = "Label12"
        '
        'btn380000Minus
        '
        Me.btn380000Minus.Location = New System.Drawing.Point(132, 116)
        Me.btn380000Minus.Name = "btn380000Minus"
        Me.btn380000Minus.Size = New System.Drawing.Size(75, 23)
        Me.btn380000Minus.TabIndex = 84
        Me.btn380000Minus.Text = "-380,000"
        Me.btn380000Minus.UseVisualStyleBackColor = True
        '
        'btn380000Plus
        '
        Me.btn380000Plus.Location = New System.Drawing.Point(4, 116)
        Me.btn380000Plus.Name = "btn380000Plus"
        Me.btn380000Plus.Size = New System.Drawing.Size(75, 23)
        Me.btn380000Plus.TabIndex = 83
        Me.btn380000Plus.Text = "+380,000"
        Me.btn380000Plus.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1645, 978)
        Me.Controls.Add(Me.PicVert)
        Me.Controls.Add(Me.PicHort)
        Me.Controls.Add(Me.picImage)
        Me.Controls.Add(Me.btnContinue)
        Me.Controls.Add(Me.btnCancelCal)
        Me.Controls.Add(Me.tcMain)
        Me.Controls.Add(Me.IcImagingControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Prober Squaring"
        Me.tcMain.ResumeLayout(False)
        Me.tpSetup.ResumeLayout(False)
        Me.pSetup.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.tbExposure, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.gbFocus.ResumeLayout(False)
        Me.gbFocus.PerformLayout()
        CType(Me.tbFocus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGain.ResumeLayout(False)
        Me.gbGain.PerformLayout()
        CType(Me.tbGain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbSaturation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbGamma, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpMove.ResumeLayout(False)
        Me.pHeads.ResumeLayout(False)
        Me.pHeads.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tpCalibrate.ResumeLayout(False)
        Me.pCamera.ResumeLayout(False)
        Me.pCamera.PerformLayout()
        Me.gbSlot.ResumeLayout(False)
        Me.gbSlot.PerformLayout()
        Me.gbHead.ResumeLayout(False)
        Me.gbHead.PerformLayout()
        Me.gbStep.ResumeLayout(False)
        Me.gbStep.PerformLayout()
        Me.tpCalData.ResumeLayout(False)
        CType(Me.IcImagingControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicHort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicVert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
