Partial Class frmProberDiagnostics
    Inherits System.Windows.Forms.Form

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl

    Friend WithEvents tabDiagnostics As System.Windows.Forms.TabPage
    Friend WithEvents tabCommunications As System.Windows.Forms.TabPage
    Friend WithEvents chkPortOpen As System.Windows.Forms.CheckBox
    Friend WithEvents btnGetStatus As System.Windows.Forms.Button
    Friend WithEvents btnIsOpen As System.Windows.Forms.Button
    Friend WithEvents chkTxFull As System.Windows.Forms.CheckBox
    Friend WithEvents chkBreak As System.Windows.Forms.CheckBox
    Friend WithEvents chkFrame As System.Windows.Forms.CheckBox
    Friend WithEvents chkParity As System.Windows.Forms.CheckBox
    Friend WithEvents chkOverrun As System.Windows.Forms.CheckBox
    Friend WithEvents chkRxOver As System.Windows.Forms.CheckBox
    Friend WithEvents btnClearBuffers As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtTimeout As System.Windows.Forms.TextBox
    Friend WithEvents txtLength As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkLogSerialCalls As System.Windows.Forms.CheckBox
    Friend WithEvents btnVersion As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cboBaudRate As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents cboSerialPort As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnSendFile As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnReceive As System.Windows.Forms.Button
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents txtRecievedStrings As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSendString As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCheckVersions As System.Windows.Forms.Button
    Friend WithEvents btnCheckCommunications As System.Windows.Forms.Button
    Friend WithEvents btnReProgram As System.Windows.Forms.Button
    Friend WithEvents btnCreateProgramFile As System.Windows.Forms.Button
    Friend WithEvents txtProberInfo As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtVersionInfo As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents tabCameraAdjust As System.Windows.Forms.TabPage
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtBaseCameraY2 As System.Windows.Forms.TextBox
    Friend WithEvents txtBaseCameraX2 As System.Windows.Forms.TextBox
    Friend WithEvents txtBottomCameraY2 As System.Windows.Forms.TextBox
    Friend WithEvents txtBottomCameraX2 As System.Windows.Forms.TextBox
    Friend WithEvents txtMiddleCameraY2 As System.Windows.Forms.TextBox
    Friend WithEvents txtMiddleCameraX2 As System.Windows.Forms.TextBox
    Friend WithEvents txtTopCameraY2 As System.Windows.Forms.TextBox
    Friend WithEvents txtTopCameraX2 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btnClearRegValues As System.Windows.Forms.Button
    Friend WithEvents chkWorkstation42 As System.Windows.Forms.CheckBox
    Friend WithEvents btnSetRegVaues As System.Windows.Forms.Button
    Friend WithEvents btnGetRegValues As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtBaseCameraY As System.Windows.Forms.TextBox
    Friend WithEvents txtBaseCameraX As System.Windows.Forms.TextBox
    Friend WithEvents txtBottomCameraY As System.Windows.Forms.TextBox
    Friend WithEvents txtBottomCameraX As System.Windows.Forms.TextBox
    Friend WithEvents txtMiddleCameraY As System.Windows.Forms.TextBox
    Friend WithEvents txtMiddleCameraX As System.Windows.Forms.TextBox
    Friend WithEvents txtTopCameraY As System.Windows.Forms.TextBox
    Friend WithEvents txtTopCameraX As System.Windows.Forms.TextBox
    Friend WithEvents txtProgramFileData As System.Windows.Forms.TextBox
    Friend WithEvents lblProgramFileData As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents chkDFK As System.Windows.Forms.CheckBox
    Friend WithEvents chkGreyCamera As System.Windows.Forms.CheckBox
    Friend WithEvents tabSetup As TabPage
    Friend WithEvents txtProberType As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents txtSerialNumber As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents btnProgramBootUp As System.Windows.Forms.Button
    Friend WithEvents chkTracketSetFactory As CheckBox
    Friend WithEvents txtResultsCom As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents tabNMCDiagnostics As TabPage
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabSetup = New System.Windows.Forms.TabPage()
        Me.tabDiagnostics = New System.Windows.Forms.TabPage()
        Me.tabCommunications = New System.Windows.Forms.TabPage()
        Me.tabNMCDiagnostics = New System.Windows.Forms.TabPage()
        Me.tabCameraAdjust = New System.Windows.Forms.TabPage()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtSerialNumber = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtProberType = New System.Windows.Forms.TextBox()
        Me.btnCheckCommunications = New System.Windows.Forms.Button()
        Me.btnCheckVersions = New System.Windows.Forms.Button()
        Me.btnReProgram = New System.Windows.Forms.Button()
        Me.btnProgramBootUp = New System.Windows.Forms.Button()
        Me.btnCreateProgramFile = New System.Windows.Forms.Button()
        Me.chkTracketSetFactory = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtProberInfo = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtVersionInfo = New System.Windows.Forms.TextBox()
        Me.lblProgramFileData = New System.Windows.Forms.Label()
        Me.txtProgramFileData = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboSerialPort = New System.Windows.Forms.ComboBox()
        Me.btnFind = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboBaudRate = New System.Windows.Forms.ComboBox()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.chkLogSerialCalls = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSendString = New System.Windows.Forms.TextBox()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtLength = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtTimeout = New System.Windows.Forms.TextBox()
        Me.btnReceive = New System.Windows.Forms.Button()
        Me.btnSendFile = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtRecievedStrings = New System.Windows.Forms.TextBox()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnVersion = New System.Windows.Forms.Button()
        Me.btnClearBuffers = New System.Windows.Forms.Button()
        Me.btnIsOpen = New System.Windows.Forms.Button()
        Me.chkPortOpen = New System.Windows.Forms.CheckBox()
        Me.btnGetStatus = New System.Windows.Forms.Button()
        Me.chkRxOver = New System.Windows.Forms.CheckBox()
        Me.chkOverrun = New System.Windows.Forms.CheckBox()
        Me.chkParity = New System.Windows.Forms.CheckBox()
        Me.chkFrame = New System.Windows.Forms.CheckBox()
        Me.chkBreak = New System.Windows.Forms.CheckBox()
        Me.chkTxFull = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtResultsCom = New System.Windows.Forms.TextBox()
        Me.btnConnectNMC = New System.Windows.Forms.Button()
        Me.btnCheckComNMC = New System.Windows.Forms.Button()
        Me.btnCheckVerNMC = New System.Windows.Forms.Button()
        Me.btnUpdateFWNMC = New System.Windows.Forms.Button()
        Me.btnFactoryNMC = New System.Windows.Forms.Button()
        Me.btnUpdateAlignmentNMC = New System.Windows.Forms.Button()
        Me.btnCreateAlignNMC = New System.Windows.Forms.Button()
        Me.btnRelayTest = New System.Windows.Forms.Button()
        Me.btnNMCClearStop = New System.Windows.Forms.Button()
        Me.chkNMCUpdate = New System.Windows.Forms.CheckBox()
        Me.chkNMCDoor = New System.Windows.Forms.CheckBox()
        Me.chkNMCInterLockByPass = New System.Windows.Forms.CheckBox()
        Me.chkNMCStop = New System.Windows.Forms.CheckBox()
        Me.chkOSCOUT = New System.Windows.Forms.CheckBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtStatusNMC = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtInfoNMC = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtResultsNMC = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtTopCameraX = New System.Windows.Forms.TextBox()
        Me.txtTopCameraX2 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtTopCameraY = New System.Windows.Forms.TextBox()
        Me.txtTopCameraY2 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtMiddleCameraX = New System.Windows.Forms.TextBox()
        Me.txtMiddleCameraX2 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtMiddleCameraY = New System.Windows.Forms.TextBox()
        Me.txtMiddleCameraY2 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtBottomCameraX = New System.Windows.Forms.TextBox()
        Me.txtBottomCameraX2 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtBottomCameraY = New System.Windows.Forms.TextBox()
        Me.txtBottomCameraY2 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtBaseCameraX = New System.Windows.Forms.TextBox()
        Me.txtBaseCameraX2 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtBaseCameraY = New System.Windows.Forms.TextBox()
        Me.txtBaseCameraY2 = New System.Windows.Forms.TextBox()
        Me.chkWorkstation42 = New System.Windows.Forms.CheckBox()
        Me.chkGreyCamera = New System.Windows.Forms.CheckBox()
        Me.chkDFK = New System.Windows.Forms.CheckBox()
        Me.btnGetRegValues = New System.Windows.Forms.Button()
        Me.btnSetRegVaues = New System.Windows.Forms.Button()
        Me.btnClearRegValues = New System.Windows.Forms.Button()
        Me.timerNMCUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.TabControl1.SuspendLayout()
        Me.tabSetup.SuspendLayout()
        Me.tabDiagnostics.SuspendLayout()
        Me.tabCommunications.SuspendLayout()
        Me.tabNMCDiagnostics.SuspendLayout()
        Me.tabCameraAdjust.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabSetup)
        Me.TabControl1.Controls.Add(Me.tabDiagnostics)
        Me.TabControl1.Controls.Add(Me.tabCommunications)
        Me.TabControl1.Controls.Add(Me.tabNMCDiagnostics)
        Me.TabControl1.Controls.Add(Me.tabCameraAdjust)
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(804, 604)
        Me.TabControl1.TabIndex = 0
        '
        'tabSetup
        '
        Me.tabSetup.Controls.Add(Me.Label16)
        Me.tabSetup.Controls.Add(Me.txtSerialNumber)
        Me.tabSetup.Controls.Add(Me.Label17)
        Me.tabSetup.Controls.Add(Me.txtProberType)
        Me.tabSetup.Location = New System.Drawing.Point(4, 22)
        Me.tabSetup.Name = "tabSetup"
        Me.tabSetup.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSetup.Size = New System.Drawing.Size(796, 578)
        Me.tabSetup.TabIndex = 0
        Me.tabSetup.Text = "Prober"
        Me.tabSetup.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(16, 20)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(100, 20)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Serial Number"
        '
        'txtSerialNumber
        '
        Me.txtSerialNumber.Location = New System.Drawing.Point(120, 17)
        Me.txtSerialNumber.Name = "txtSerialNumber"
        Me.txtSerialNumber.Size = New System.Drawing.Size(160, 20)
        Me.txtSerialNumber.TabIndex = 1
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(16, 52)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 20)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "Prober Type"
        '
        'txtProberType
        '
        Me.txtProberType.Location = New System.Drawing.Point(120, 49)
        Me.txtProberType.Name = "txtProberType"
        Me.txtProberType.ReadOnly = True
        Me.txtProberType.Size = New System.Drawing.Size(160, 20)
        Me.txtProberType.TabIndex = 3
        '
        'tabDiagnostics
        '
        Me.tabDiagnostics.Controls.Add(Me.btnCheckCommunications)
        Me.tabDiagnostics.Controls.Add(Me.btnCheckVersions)
        Me.tabDiagnostics.Controls.Add(Me.btnReProgram)
        Me.tabDiagnostics.Controls.Add(Me.btnProgramBootUp)
        Me.tabDiagnostics.Controls.Add(Me.btnCreateProgramFile)
        Me.tabDiagnostics.Controls.Add(Me.chkTracketSetFactory)
        Me.tabDiagnostics.Controls.Add(Me.Label21)
        Me.tabDiagnostics.Controls.Add(Me.txtProberInfo)
        Me.tabDiagnostics.Controls.Add(Me.Label20)
        Me.tabDiagnostics.Controls.Add(Me.txtVersionInfo)
        Me.tabDiagnostics.Controls.Add(Me.lblProgramFileData)
        Me.tabDiagnostics.Controls.Add(Me.txtProgramFileData)
        Me.tabDiagnostics.Location = New System.Drawing.Point(4, 22)
        Me.tabDiagnostics.Name = "tabDiagnostics"
        Me.tabDiagnostics.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDiagnostics.Size = New System.Drawing.Size(796, 578)
        Me.tabDiagnostics.TabIndex = 1
        Me.tabDiagnostics.Text = "Diagnostics"
        Me.tabDiagnostics.UseVisualStyleBackColor = True
        '
        'btnCheckCommunications
        '
        Me.btnCheckCommunications.Location = New System.Drawing.Point(16, 16)
        Me.btnCheckCommunications.Name = "btnCheckCommunications"
        Me.btnCheckCommunications.Size = New System.Drawing.Size(180, 28)
        Me.btnCheckCommunications.TabIndex = 0
        Me.btnCheckCommunications.Text = "Check Communications"
        Me.btnCheckCommunications.UseVisualStyleBackColor = True
        '
        'btnCheckVersions
        '
        Me.btnCheckVersions.Location = New System.Drawing.Point(16, 50)
        Me.btnCheckVersions.Name = "btnCheckVersions"
        Me.btnCheckVersions.Size = New System.Drawing.Size(180, 28)
        Me.btnCheckVersions.TabIndex = 1
        Me.btnCheckVersions.Text = "Check Versions"
        Me.btnCheckVersions.UseVisualStyleBackColor = True
        '
        'btnReProgram
        '
        Me.btnReProgram.Location = New System.Drawing.Point(16, 84)
        Me.btnReProgram.Name = "btnReProgram"
        Me.btnReProgram.Size = New System.Drawing.Size(180, 28)
        Me.btnReProgram.TabIndex = 2
        Me.btnReProgram.Text = "Re-Program"
        Me.btnReProgram.UseVisualStyleBackColor = True
        '
        'btnProgramBootUp
        '
        Me.btnProgramBootUp.Location = New System.Drawing.Point(16, 118)
        Me.btnProgramBootUp.Name = "btnProgramBootUp"
        Me.btnProgramBootUp.Size = New System.Drawing.Size(180, 28)
        Me.btnProgramBootUp.TabIndex = 3
        Me.btnProgramBootUp.Text = "Program Boot Up"
        Me.btnProgramBootUp.UseVisualStyleBackColor = True
        '
        'btnCreateProgramFile
        '
        Me.btnCreateProgramFile.Location = New System.Drawing.Point(16, 152)
        Me.btnCreateProgramFile.Name = "btnCreateProgramFile"
        Me.btnCreateProgramFile.Size = New System.Drawing.Size(180, 28)
        Me.btnCreateProgramFile.TabIndex = 4
        Me.btnCreateProgramFile.Text = "Create Program File"
        Me.btnCreateProgramFile.UseVisualStyleBackColor = True
        Me.btnCreateProgramFile.Visible = False
        '
        'chkTracketSetFactory
        '
        Me.chkTracketSetFactory.Location = New System.Drawing.Point(16, 190)
        Me.chkTracketSetFactory.Name = "chkTracketSetFactory"
        Me.chkTracketSetFactory.Size = New System.Drawing.Size(180, 24)
        Me.chkTracketSetFactory.TabIndex = 5
        Me.chkTracketSetFactory.Text = "Set Tracker Serial Number"
        Me.chkTracketSetFactory.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(210, 16)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(120, 18)
        Me.Label21.TabIndex = 6
        Me.Label21.Text = "Prober Info"
        '
        'txtProberInfo
        '
        Me.txtProberInfo.Location = New System.Drawing.Point(210, 34)
        Me.txtProberInfo.Multiline = True
        Me.txtProberInfo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtProberInfo.Name = "txtProberInfo"
        Me.txtProberInfo.Size = New System.Drawing.Size(280, 160)
        Me.txtProberInfo.TabIndex = 7
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(500, 16)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(120, 18)
        Me.Label20.TabIndex = 8
        Me.Label20.Text = "Version Info"
        '
        'txtVersionInfo
        '
        Me.txtVersionInfo.Location = New System.Drawing.Point(500, 34)
        Me.txtVersionInfo.Multiline = True
        Me.txtVersionInfo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtVersionInfo.Name = "txtVersionInfo"
        Me.txtVersionInfo.Size = New System.Drawing.Size(280, 160)
        Me.txtVersionInfo.TabIndex = 9
        '
        'lblProgramFileData
        '
        Me.lblProgramFileData.AutoSize = True
        Me.lblProgramFileData.Location = New System.Drawing.Point(210, 200)
        Me.lblProgramFileData.Name = "lblProgramFileData"
        Me.lblProgramFileData.Size = New System.Drawing.Size(150, 18)
        Me.lblProgramFileData.TabIndex = 10
        Me.lblProgramFileData.Text = "Program File Data"
        Me.lblProgramFileData.Visible = False
        '
        'txtProgramFileData
        '
        Me.txtProgramFileData.Location = New System.Drawing.Point(210, 218)
        Me.txtProgramFileData.Multiline = True
        Me.txtProgramFileData.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtProgramFileData.Name = "txtProgramFileData"
        Me.txtProgramFileData.Size = New System.Drawing.Size(570, 330)
        Me.txtProgramFileData.TabIndex = 11
        Me.txtProgramFileData.Visible = False
        '
        'tabCommunications
        '
        Me.tabCommunications.Controls.Add(Me.Label3)
        Me.tabCommunications.Controls.Add(Me.cboSerialPort)
        Me.tabCommunications.Controls.Add(Me.btnFind)
        Me.tabCommunications.Controls.Add(Me.Label4)
        Me.tabCommunications.Controls.Add(Me.cboBaudRate)
        Me.tabCommunications.Controls.Add(Me.btnConnect)
        Me.tabCommunications.Controls.Add(Me.btnClose)
        Me.tabCommunications.Controls.Add(Me.chkLogSerialCalls)
        Me.tabCommunications.Controls.Add(Me.Label1)
        Me.tabCommunications.Controls.Add(Me.txtSendString)
        Me.tabCommunications.Controls.Add(Me.btnSend)
        Me.tabCommunications.Controls.Add(Me.Label6)
        Me.tabCommunications.Controls.Add(Me.txtLength)
        Me.tabCommunications.Controls.Add(Me.Label7)
        Me.tabCommunications.Controls.Add(Me.txtTimeout)
        Me.tabCommunications.Controls.Add(Me.btnReceive)
        Me.tabCommunications.Controls.Add(Me.btnSendFile)
        Me.tabCommunications.Controls.Add(Me.Label2)
        Me.tabCommunications.Controls.Add(Me.txtRecievedStrings)
        Me.tabCommunications.Controls.Add(Me.btnClear)
        Me.tabCommunications.Controls.Add(Me.btnVersion)
        Me.tabCommunications.Controls.Add(Me.btnClearBuffers)
        Me.tabCommunications.Controls.Add(Me.btnIsOpen)
        Me.tabCommunications.Controls.Add(Me.chkPortOpen)
        Me.tabCommunications.Controls.Add(Me.btnGetStatus)
        Me.tabCommunications.Controls.Add(Me.chkRxOver)
        Me.tabCommunications.Controls.Add(Me.chkOverrun)
        Me.tabCommunications.Controls.Add(Me.chkParity)
        Me.tabCommunications.Controls.Add(Me.chkFrame)
        Me.tabCommunications.Controls.Add(Me.chkBreak)
        Me.tabCommunications.Controls.Add(Me.chkTxFull)
        Me.tabCommunications.Controls.Add(Me.Label5)
        Me.tabCommunications.Controls.Add(Me.txtResultsCom)
        Me.tabCommunications.Location = New System.Drawing.Point(4, 22)
        Me.tabCommunications.Name = "tabCommunications"
        Me.tabCommunications.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCommunications.Size = New System.Drawing.Size(796, 578)
        Me.tabCommunications.TabIndex = 2
        Me.tabCommunications.Text = "Communications"
        Me.tabCommunications.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 18)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Serial Port"
        '
        'cboSerialPort
        '
        Me.cboSerialPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSerialPort.FormattingEnabled = True
        Me.cboSerialPort.Items.AddRange(New Object() {"COM1", "COM2", "COM3", "COM4", "COM5", "COM6", "COM7", "COM8", "COM9", "COM10"})
        Me.cboSerialPort.Location = New System.Drawing.Point(100, 13)
        Me.cboSerialPort.Name = "cboSerialPort"
        Me.cboSerialPort.Size = New System.Drawing.Size(100, 21)
        Me.cboSerialPort.TabIndex = 1
        '
        'btnFind
        '
        Me.btnFind.Location = New System.Drawing.Point(210, 11)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(75, 24)
        Me.btnFind.TabIndex = 2
        Me.btnFind.Text = "Find"
        Me.btnFind.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 18)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Baud Rate"
        '
        'cboBaudRate
        '
        Me.cboBaudRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBaudRate.FormattingEnabled = True
        Me.cboBaudRate.Items.AddRange(New Object() {"9600", "19200"})
        Me.cboBaudRate.Location = New System.Drawing.Point(100, 43)
        Me.cboBaudRate.Name = "cboBaudRate"
        Me.cboBaudRate.Size = New System.Drawing.Size(100, 21)
        Me.cboBaudRate.TabIndex = 4
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(210, 41)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(75, 24)
        Me.btnConnect.TabIndex = 5
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(290, 41)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 24)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'chkLogSerialCalls
        '
        Me.chkLogSerialCalls.Location = New System.Drawing.Point(375, 43)
        Me.chkLogSerialCalls.Name = "chkLogSerialCalls"
        Me.chkLogSerialCalls.Size = New System.Drawing.Size(130, 22)
        Me.chkLogSerialCalls.TabIndex = 7
        Me.chkLogSerialCalls.Text = "Log Serial Calls"
        Me.chkLogSerialCalls.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 18)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Send String"
        '
        'txtSendString
        '
        Me.txtSendString.Location = New System.Drawing.Point(100, 77)
        Me.txtSendString.Name = "txtSendString"
        Me.txtSendString.Size = New System.Drawing.Size(300, 20)
        Me.txtSendString.TabIndex = 9
        '
        'btnSend
        '
        Me.btnSend.Location = New System.Drawing.Point(410, 75)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(90, 24)
        Me.btnSend.TabIndex = 10
        Me.btnSend.Text = "Send"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 110)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 18)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Length"
        '
        'txtLength
        '
        Me.txtLength.Location = New System.Drawing.Point(100, 107)
        Me.txtLength.Name = "txtLength"
        Me.txtLength.Size = New System.Drawing.Size(60, 20)
        Me.txtLength.TabIndex = 12
        Me.txtLength.Text = "-1"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(170, 110)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 18)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Timeout"
        '
        'txtTimeout
        '
        Me.txtTimeout.Location = New System.Drawing.Point(230, 107)
        Me.txtTimeout.Name = "txtTimeout"
        Me.txtTimeout.Size = New System.Drawing.Size(60, 20)
        Me.txtTimeout.TabIndex = 14
        Me.txtTimeout.Text = "2000"
        '
        'btnReceive
        '
        Me.btnReceive.Location = New System.Drawing.Point(300, 105)
        Me.btnReceive.Name = "btnReceive"
        Me.btnReceive.Size = New System.Drawing.Size(90, 24)
        Me.btnReceive.TabIndex = 15
        Me.btnReceive.Text = "Receive"
        Me.btnReceive.UseVisualStyleBackColor = True
        '
        'btnSendFile
        '
        Me.btnSendFile.Location = New System.Drawing.Point(410, 105)
        Me.btnSendFile.Name = "btnSendFile"
        Me.btnSendFile.Size = New System.Drawing.Size(90, 24)
        Me.btnSendFile.TabIndex = 16
        Me.btnSendFile.Text = "Send File"
        Me.btnSendFile.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 140)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 18)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Received Strings"
        '
        'txtRecievedStrings
        '
        Me.txtRecievedStrings.Location = New System.Drawing.Point(16, 158)
        Me.txtRecievedStrings.Multiline = True
        Me.txtRecievedStrings.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtRecievedStrings.Name = "txtRecievedStrings"
        Me.txtRecievedStrings.Size = New System.Drawing.Size(484, 200)
        Me.txtRecievedStrings.TabIndex = 18
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(16, 364)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(90, 24)
        Me.btnClear.TabIndex = 19
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnVersion
        '
        Me.btnVersion.Location = New System.Drawing.Point(520, 11)
        Me.btnVersion.Name = "btnVersion"
        Me.btnVersion.Size = New System.Drawing.Size(110, 24)
        Me.btnVersion.TabIndex = 20
        Me.btnVersion.Text = "Version"
        Me.btnVersion.UseVisualStyleBackColor = True
        '
        'btnClearBuffers
        '
        Me.btnClearBuffers.Location = New System.Drawing.Point(520, 41)
        Me.btnClearBuffers.Name = "btnClearBuffers"
        Me.btnClearBuffers.Size = New System.Drawing.Size(110, 24)
        Me.btnClearBuffers.TabIndex = 21
        Me.btnClearBuffers.Text = "Clear Buffers"
        Me.btnClearBuffers.UseVisualStyleBackColor = True
        '
        'btnIsOpen
        '
        Me.btnIsOpen.Location = New System.Drawing.Point(520, 71)
        Me.btnIsOpen.Name = "btnIsOpen"
        Me.btnIsOpen.Size = New System.Drawing.Size(110, 24)
        Me.btnIsOpen.TabIndex = 22
        Me.btnIsOpen.Text = "Is Open"
        Me.btnIsOpen.UseVisualStyleBackColor = True
        '
        'chkPortOpen
        '
        Me.chkPortOpen.Location = New System.Drawing.Point(640, 73)
        Me.chkPortOpen.Name = "chkPortOpen"
        Me.chkPortOpen.Size = New System.Drawing.Size(110, 22)
        Me.chkPortOpen.TabIndex = 23
        Me.chkPortOpen.Text = "Port Open"
        Me.chkPortOpen.UseVisualStyleBackColor = True
        '
        'btnGetStatus
        '
        Me.btnGetStatus.Location = New System.Drawing.Point(520, 105)
        Me.btnGetStatus.Name = "btnGetStatus"
        Me.btnGetStatus.Size = New System.Drawing.Size(110, 24)
        Me.btnGetStatus.TabIndex = 24
        Me.btnGetStatus.Text = "Get Status"
        Me.btnGetStatus.UseVisualStyleBackColor = True
        '
        'chkRxOver
        '
        Me.chkRxOver.Location = New System.Drawing.Point(520, 135)
        Me.chkRxOver.Name = "chkRxOver"
        Me.chkRxOver.Size = New System.Drawing.Size(110, 22)
        Me.chkRxOver.TabIndex = 25
        Me.chkRxOver.Text = "Rx Over"
        Me.chkRxOver.UseVisualStyleBackColor = True
        '
        'chkOverrun
        '
        Me.chkOverrun.Location = New System.Drawing.Point(520, 159)
        Me.chkOverrun.Name = "chkOverrun"
        Me.chkOverrun.Size = New System.Drawing.Size(110, 22)
        Me.chkOverrun.TabIndex = 26
        Me.chkOverrun.Text = "Overrun"
        Me.chkOverrun.UseVisualStyleBackColor = True
        '
        'chkParity
        '
        Me.chkParity.Location = New System.Drawing.Point(520, 183)
        Me.chkParity.Name = "chkParity"
        Me.chkParity.Size = New System.Drawing.Size(110, 22)
        Me.chkParity.TabIndex = 27
        Me.chkParity.Text = "Parity"
        Me.chkParity.UseVisualStyleBackColor = True
        '
        'chkFrame
        '
        Me.chkFrame.Location = New System.Drawing.Point(520, 207)
        Me.chkFrame.Name = "chkFrame"
        Me.chkFrame.Size = New System.Drawing.Size(110, 22)
        Me.chkFrame.TabIndex = 28
        Me.chkFrame.Text = "Frame"
        Me.chkFrame.UseVisualStyleBackColor = True
        '
        'chkBreak
        '
        Me.chkBreak.Location = New System.Drawing.Point(520, 231)
        Me.chkBreak.Name = "chkBreak"
        Me.chkBreak.Size = New System.Drawing.Size(110, 22)
        Me.chkBreak.TabIndex = 29
        Me.chkBreak.Text = "Break"
        Me.chkBreak.UseVisualStyleBackColor = True
        '
        'chkTxFull
        '
        Me.chkTxFull.Location = New System.Drawing.Point(520, 255)
        Me.chkTxFull.Name = "chkTxFull"
        Me.chkTxFull.Size = New System.Drawing.Size(110, 22)
        Me.chkTxFull.TabIndex = 30
        Me.chkTxFull.Text = "Tx Full"
        Me.chkTxFull.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 396)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 18)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "Results"
        '
        'txtResultsCom
        '
        Me.txtResultsCom.Location = New System.Drawing.Point(16, 414)
        Me.txtResultsCom.Multiline = True
        Me.txtResultsCom.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtResultsCom.Name = "txtResultsCom"
        Me.txtResultsCom.Size = New System.Drawing.Size(764, 150)
        Me.txtResultsCom.TabIndex = 32
        '
        'tabNMCDiagnostics
        '
        Me.tabNMCDiagnostics.Controls.Add(Me.btnConnectNMC)
        Me.tabNMCDiagnostics.Controls.Add(Me.btnCheckComNMC)
        Me.tabNMCDiagnostics.Controls.Add(Me.btnCheckVerNMC)
        Me.tabNMCDiagnostics.Controls.Add(Me.btnUpdateFWNMC)
        Me.tabNMCDiagnostics.Controls.Add(Me.btnFactoryNMC)
        Me.tabNMCDiagnostics.Controls.Add(Me.btnUpdateAlignmentNMC)
        Me.tabNMCDiagnostics.Controls.Add(Me.btnCreateAlignNMC)
        Me.tabNMCDiagnostics.Controls.Add(Me.btnRelayTest)
        Me.tabNMCDiagnostics.Controls.Add(Me.btnNMCClearStop)
        Me.tabNMCDiagnostics.Controls.Add(Me.chkNMCUpdate)
        Me.tabNMCDiagnostics.Controls.Add(Me.chkNMCDoor)
        Me.tabNMCDiagnostics.Controls.Add(Me.chkNMCInterLockByPass)
        Me.tabNMCDiagnostics.Controls.Add(Me.chkNMCStop)
        Me.tabNMCDiagnostics.Controls.Add(Me.chkOSCOUT)
        Me.tabNMCDiagnostics.Controls.Add(Me.Label24)
        Me.tabNMCDiagnostics.Controls.Add(Me.txtStatusNMC)
        Me.tabNMCDiagnostics.Controls.Add(Me.Label22)
        Me.tabNMCDiagnostics.Controls.Add(Me.txtInfoNMC)
        Me.tabNMCDiagnostics.Controls.Add(Me.Label23)
        Me.tabNMCDiagnostics.Controls.Add(Me.txtResultsNMC)
        Me.tabNMCDiagnostics.Location = New System.Drawing.Point(4, 22)
        Me.tabNMCDiagnostics.Name = "tabNMCDiagnostics"
        Me.tabNMCDiagnostics.Padding = New System.Windows.Forms.Padding(3)
        Me.tabNMCDiagnostics.Size = New System.Drawing.Size(796, 578)
        Me.tabNMCDiagnostics.TabIndex = 3
        Me.tabNMCDiagnostics.Text = "NMC Diagnostics"
        Me.tabNMCDiagnostics.UseVisualStyleBackColor = True
        '
        'btnConnectNMC
        '
        Me.btnConnectNMC.Location = New System.Drawing.Point(16, 16)
        Me.btnConnectNMC.Name = "btnConnectNMC"
        Me.btnConnectNMC.Size = New System.Drawing.Size(180, 28)
        Me.btnConnectNMC.TabIndex = 0
        Me.btnConnectNMC.Text = "Connect"
        Me.btnConnectNMC.UseVisualStyleBackColor = True
        '
        'btnCheckComNMC
        '
        Me.btnCheckComNMC.Enabled = False
        Me.btnCheckComNMC.Location = New System.Drawing.Point(16, 50)
        Me.btnCheckComNMC.Name = "btnCheckComNMC"
        Me.btnCheckComNMC.Size = New System.Drawing.Size(180, 28)
        Me.btnCheckComNMC.TabIndex = 1
        Me.btnCheckComNMC.Text = "Check Communications"
        Me.btnCheckComNMC.UseVisualStyleBackColor = True
        '
        'btnCheckVerNMC
        '
        Me.btnCheckVerNMC.Enabled = False
        Me.btnCheckVerNMC.Location = New System.Drawing.Point(16, 84)
        Me.btnCheckVerNMC.Name = "btnCheckVerNMC"
        Me.btnCheckVerNMC.Size = New System.Drawing.Size(180, 28)
        Me.btnCheckVerNMC.TabIndex = 2
        Me.btnCheckVerNMC.Text = "Check Firmware"
        Me.btnCheckVerNMC.UseVisualStyleBackColor = True
        '
        'btnUpdateFWNMC
        '
        Me.btnUpdateFWNMC.Enabled = False
        Me.btnUpdateFWNMC.Location = New System.Drawing.Point(16, 118)
        Me.btnUpdateFWNMC.Name = "btnUpdateFWNMC"
        Me.btnUpdateFWNMC.Size = New System.Drawing.Size(180, 28)
        Me.btnUpdateFWNMC.TabIndex = 3
        Me.btnUpdateFWNMC.Text = "Update Firmware"
        Me.btnUpdateFWNMC.UseVisualStyleBackColor = True
        '
        'btnFactoryNMC
        '
        Me.btnFactoryNMC.Enabled = False
        Me.btnFactoryNMC.Location = New System.Drawing.Point(16, 152)
        Me.btnFactoryNMC.Name = "btnFactoryNMC"
        Me.btnFactoryNMC.Size = New System.Drawing.Size(180, 28)
        Me.btnFactoryNMC.TabIndex = 4
        Me.btnFactoryNMC.Text = "Factory Settings"
        Me.btnFactoryNMC.UseVisualStyleBackColor = True
        '
        'btnUpdateAlignmentNMC
        '
        Me.btnUpdateAlignmentNMC.Enabled = False
        Me.btnUpdateAlignmentNMC.Location = New System.Drawing.Point(16, 186)
        Me.btnUpdateAlignmentNMC.Name = "btnUpdateAlignmentNMC"
        Me.btnUpdateAlignmentNMC.Size = New System.Drawing.Size(180, 28)
        Me.btnUpdateAlignmentNMC.TabIndex = 5
        Me.btnUpdateAlignmentNMC.Text = "Update Alignment"
        Me.btnUpdateAlignmentNMC.UseVisualStyleBackColor = True
        '
        'btnCreateAlignNMC
        '
        Me.btnCreateAlignNMC.Location = New System.Drawing.Point(16, 220)
        Me.btnCreateAlignNMC.Name = "btnCreateAlignNMC"
        Me.btnCreateAlignNMC.Size = New System.Drawing.Size(180, 28)
        Me.btnCreateAlignNMC.TabIndex = 6
        Me.btnCreateAlignNMC.Text = "Create Alignment"
        Me.btnCreateAlignNMC.UseVisualStyleBackColor = True
        Me.btnCreateAlignNMC.Visible = False
        '
        'btnRelayTest
        '
        Me.btnRelayTest.Enabled = False
        Me.btnRelayTest.Location = New System.Drawing.Point(16, 254)
        Me.btnRelayTest.Name = "btnRelayTest"
        Me.btnRelayTest.Size = New System.Drawing.Size(180, 28)
        Me.btnRelayTest.TabIndex = 7
        Me.btnRelayTest.Text = "Relay Test"
        Me.btnRelayTest.UseVisualStyleBackColor = True
        '
        'btnNMCClearStop
        '
        Me.btnNMCClearStop.Location = New System.Drawing.Point(16, 288)
        Me.btnNMCClearStop.Name = "btnNMCClearStop"
        Me.btnNMCClearStop.Size = New System.Drawing.Size(180, 28)
        Me.btnNMCClearStop.TabIndex = 8
        Me.btnNMCClearStop.Text = "Clear Stop"
        Me.btnNMCClearStop.UseVisualStyleBackColor = True
        '
        'chkNMCUpdate
        '
        Me.chkNMCUpdate.Enabled = False
        Me.chkNMCUpdate.Location = New System.Drawing.Point(16, 326)
        Me.chkNMCUpdate.Name = "chkNMCUpdate"
        Me.chkNMCUpdate.Size = New System.Drawing.Size(180, 22)
        Me.chkNMCUpdate.TabIndex = 9
        Me.chkNMCUpdate.Text = "Update Door / Stop"
        Me.chkNMCUpdate.UseVisualStyleBackColor = True
        '
        'chkNMCDoor
        '
        Me.chkNMCDoor.Location = New System.Drawing.Point(16, 350)
        Me.chkNMCDoor.Name = "chkNMCDoor"
        Me.chkNMCDoor.Size = New System.Drawing.Size(180, 22)
        Me.chkNMCDoor.TabIndex = 10
        Me.chkNMCDoor.Text = "Door"
        Me.chkNMCDoor.UseVisualStyleBackColor = True
        '
        'chkNMCInterLockByPass
        '
        Me.chkNMCInterLockByPass.Location = New System.Drawing.Point(16, 374)
        Me.chkNMCInterLockByPass.Name = "chkNMCInterLockByPass"
        Me.chkNMCInterLockByPass.Size = New System.Drawing.Size(180, 22)
        Me.chkNMCInterLockByPass.TabIndex = 11
        Me.chkNMCInterLockByPass.Text = "Interlock Bypass"
        Me.chkNMCInterLockByPass.UseVisualStyleBackColor = True
        '
        'chkNMCStop
        '
        Me.chkNMCStop.Location = New System.Drawing.Point(16, 398)
        Me.chkNMCStop.Name = "chkNMCStop"
        Me.chkNMCStop.Size = New System.Drawing.Size(180, 22)
        Me.chkNMCStop.TabIndex = 12
        Me.chkNMCStop.Text = "Stop"
        Me.chkNMCStop.UseVisualStyleBackColor = True
        '
        'chkOSCOUT
        '
        Me.chkOSCOUT.Location = New System.Drawing.Point(16, 422)
        Me.chkOSCOUT.Name = "chkOSCOUT"
        Me.chkOSCOUT.Size = New System.Drawing.Size(180, 22)
        Me.chkOSCOUT.TabIndex = 13
        Me.chkOSCOUT.Text = "OSC OUT"
        Me.chkOSCOUT.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(210, 16)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(80, 18)
        Me.Label24.TabIndex = 14
        Me.Label24.Text = "Status"
        '
        'txtStatusNMC
        '
        Me.txtStatusNMC.Location = New System.Drawing.Point(210, 34)
        Me.txtStatusNMC.Name = "txtStatusNMC"
        Me.txtStatusNMC.ReadOnly = True
        Me.txtStatusNMC.Size = New System.Drawing.Size(570, 20)
        Me.txtStatusNMC.TabIndex = 15
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(210, 64)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(80, 18)
        Me.Label22.TabIndex = 16
        Me.Label22.Text = "Info"
        '
        'txtInfoNMC
        '
        Me.txtInfoNMC.Location = New System.Drawing.Point(210, 82)
        Me.txtInfoNMC.Multiline = True
        Me.txtInfoNMC.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtInfoNMC.Name = "txtInfoNMC"
        Me.txtInfoNMC.Size = New System.Drawing.Size(570, 180)
        Me.txtInfoNMC.TabIndex = 17
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(210, 270)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(80, 18)
        Me.Label23.TabIndex = 18
        Me.Label23.Text = "Results"
        '
        'txtResultsNMC
        '
        Me.txtResultsNMC.Location = New System.Drawing.Point(210, 288)
        Me.txtResultsNMC.Multiline = True
        Me.txtResultsNMC.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtResultsNMC.Name = "txtResultsNMC"
        Me.txtResultsNMC.Size = New System.Drawing.Size(570, 270)
        Me.txtResultsNMC.TabIndex = 19
        '
        'tabCameraAdjust
        '
        Me.tabCameraAdjust.Controls.Add(Me.Label18)
        Me.tabCameraAdjust.Controls.Add(Me.Label19)
        Me.tabCameraAdjust.Controls.Add(Me.Label8)
        Me.tabCameraAdjust.Controls.Add(Me.txtTopCameraX)
        Me.tabCameraAdjust.Controls.Add(Me.txtTopCameraX2)
        Me.tabCameraAdjust.Controls.Add(Me.Label9)
        Me.tabCameraAdjust.Controls.Add(Me.txtTopCameraY)
        Me.tabCameraAdjust.Controls.Add(Me.txtTopCameraY2)
        Me.tabCameraAdjust.Controls.Add(Me.Label10)
        Me.tabCameraAdjust.Controls.Add(Me.txtMiddleCameraX)
        Me.tabCameraAdjust.Controls.Add(Me.txtMiddleCameraX2)
        Me.tabCameraAdjust.Controls.Add(Me.Label11)
        Me.tabCameraAdjust.Controls.Add(Me.txtMiddleCameraY)
        Me.tabCameraAdjust.Controls.Add(Me.txtMiddleCameraY2)
        Me.tabCameraAdjust.Controls.Add(Me.Label12)
        Me.tabCameraAdjust.Controls.Add(Me.txtBottomCameraX)
        Me.tabCameraAdjust.Controls.Add(Me.txtBottomCameraX2)
        Me.tabCameraAdjust.Controls.Add(Me.Label13)
        Me.tabCameraAdjust.Controls.Add(Me.txtBottomCameraY)
        Me.tabCameraAdjust.Controls.Add(Me.txtBottomCameraY2)
        Me.tabCameraAdjust.Controls.Add(Me.Label14)
        Me.tabCameraAdjust.Controls.Add(Me.txtBaseCameraX)
        Me.tabCameraAdjust.Controls.Add(Me.txtBaseCameraX2)
        Me.tabCameraAdjust.Controls.Add(Me.Label15)
        Me.tabCameraAdjust.Controls.Add(Me.txtBaseCameraY)
        Me.tabCameraAdjust.Controls.Add(Me.txtBaseCameraY2)
        Me.tabCameraAdjust.Controls.Add(Me.chkWorkstation42)
        Me.tabCameraAdjust.Controls.Add(Me.chkGreyCamera)
        Me.tabCameraAdjust.Controls.Add(Me.chkDFK)
        Me.tabCameraAdjust.Controls.Add(Me.btnGetRegValues)
        Me.tabCameraAdjust.Controls.Add(Me.btnSetRegVaues)
        Me.tabCameraAdjust.Controls.Add(Me.btnClearRegValues)
        Me.tabCameraAdjust.Location = New System.Drawing.Point(4, 22)
        Me.tabCameraAdjust.Name = "tabCameraAdjust"
        Me.tabCameraAdjust.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCameraAdjust.Size = New System.Drawing.Size(796, 578)
        Me.tabCameraAdjust.TabIndex = 4
        Me.tabCameraAdjust.Text = "Camera Adjust"
        Me.tabCameraAdjust.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(120, 16)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(120, 18)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Camera 1"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(260, 16)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(120, 18)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "Camera 2"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 43)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 18)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Top X"
        '
        'txtTopCameraX
        '
        Me.txtTopCameraX.Location = New System.Drawing.Point(120, 40)
        Me.txtTopCameraX.Name = "txtTopCameraX"
        Me.txtTopCameraX.Size = New System.Drawing.Size(120, 20)
        Me.txtTopCameraX.TabIndex = 3
        '
        'txtTopCameraX2
        '
        Me.txtTopCameraX2.Location = New System.Drawing.Point(260, 40)
        Me.txtTopCameraX2.Name = "txtTopCameraX2"
        Me.txtTopCameraX2.Size = New System.Drawing.Size(120, 20)
        Me.txtTopCameraX2.TabIndex = 4
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(16, 71)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 18)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Top Y"
        '
        'txtTopCameraY
        '
        Me.txtTopCameraY.Location = New System.Drawing.Point(120, 68)
        Me.txtTopCameraY.Name = "txtTopCameraY"
        Me.txtTopCameraY.Size = New System.Drawing.Size(120, 20)
        Me.txtTopCameraY.TabIndex = 6
        '
        'txtTopCameraY2
        '
        Me.txtTopCameraY2.Location = New System.Drawing.Point(260, 68)
        Me.txtTopCameraY2.Name = "txtTopCameraY2"
        Me.txtTopCameraY2.Size = New System.Drawing.Size(120, 20)
        Me.txtTopCameraY2.TabIndex = 7
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(16, 99)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 18)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Middle X"
        '
        'txtMiddleCameraX
        '
        Me.txtMiddleCameraX.Location = New System.Drawing.Point(120, 96)
        Me.txtMiddleCameraX.Name = "txtMiddleCameraX"
        Me.txtMiddleCameraX.Size = New System.Drawing.Size(120, 20)
        Me.txtMiddleCameraX.TabIndex = 9
        '
        'txtMiddleCameraX2
        '
        Me.txtMiddleCameraX2.Location = New System.Drawing.Point(260, 96)
        Me.txtMiddleCameraX2.Name = "txtMiddleCameraX2"
        Me.txtMiddleCameraX2.Size = New System.Drawing.Size(120, 20)
        Me.txtMiddleCameraX2.TabIndex = 10
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(16, 127)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 18)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "Middle Y"
        '
        'txtMiddleCameraY
        '
        Me.txtMiddleCameraY.Location = New System.Drawing.Point(120, 124)
        Me.txtMiddleCameraY.Name = "txtMiddleCameraY"
        Me.txtMiddleCameraY.Size = New System.Drawing.Size(120, 20)
        Me.txtMiddleCameraY.TabIndex = 12
        '
        'txtMiddleCameraY2
        '
        Me.txtMiddleCameraY2.Location = New System.Drawing.Point(260, 124)
        Me.txtMiddleCameraY2.Name = "txtMiddleCameraY2"
        Me.txtMiddleCameraY2.Size = New System.Drawing.Size(120, 20)
        Me.txtMiddleCameraY2.TabIndex = 13
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(16, 155)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 18)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "Bottom X"
        '
        'txtBottomCameraX
        '
        Me.txtBottomCameraX.Location = New System.Drawing.Point(120, 152)
        Me.txtBottomCameraX.Name = "txtBottomCameraX"
        Me.txtBottomCameraX.Size = New System.Drawing.Size(120, 20)
        Me.txtBottomCameraX.TabIndex = 15
        '
        'txtBottomCameraX2
        '
        Me.txtBottomCameraX2.Location = New System.Drawing.Point(260, 152)
        Me.txtBottomCameraX2.Name = "txtBottomCameraX2"
        Me.txtBottomCameraX2.Size = New System.Drawing.Size(120, 20)
        Me.txtBottomCameraX2.TabIndex = 16
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(16, 183)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 18)
        Me.Label13.TabIndex = 17
        Me.Label13.Text = "Bottom Y"
        '
        'txtBottomCameraY
        '
        Me.txtBottomCameraY.Location = New System.Drawing.Point(120, 180)
        Me.txtBottomCameraY.Name = "txtBottomCameraY"
        Me.txtBottomCameraY.Size = New System.Drawing.Size(120, 20)
        Me.txtBottomCameraY.TabIndex = 18
        '
        'txtBottomCameraY2
        '
        Me.txtBottomCameraY2.Location = New System.Drawing.Point(260, 180)
        Me.txtBottomCameraY2.Name = "txtBottomCameraY2"
        Me.txtBottomCameraY2.Size = New System.Drawing.Size(120, 20)
        Me.txtBottomCameraY2.TabIndex = 19
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(16, 211)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(100, 18)
        Me.Label14.TabIndex = 20
        Me.Label14.Text = "Base X"
        '
        'txtBaseCameraX
        '
        Me.txtBaseCameraX.Location = New System.Drawing.Point(120, 208)
        Me.txtBaseCameraX.Name = "txtBaseCameraX"
        Me.txtBaseCameraX.Size = New System.Drawing.Size(120, 20)
        Me.txtBaseCameraX.TabIndex = 21
        '
        'txtBaseCameraX2
        '
        Me.txtBaseCameraX2.Location = New System.Drawing.Point(260, 208)
        Me.txtBaseCameraX2.Name = "txtBaseCameraX2"
        Me.txtBaseCameraX2.Size = New System.Drawing.Size(120, 20)
        Me.txtBaseCameraX2.TabIndex = 22
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(16, 239)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(100, 18)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "Base Y"
        '
        'txtBaseCameraY
        '
        Me.txtBaseCameraY.Location = New System.Drawing.Point(120, 236)
        Me.txtBaseCameraY.Name = "txtBaseCameraY"
        Me.txtBaseCameraY.Size = New System.Drawing.Size(120, 20)
        Me.txtBaseCameraY.TabIndex = 24
        '
        'txtBaseCameraY2
        '
        Me.txtBaseCameraY2.Location = New System.Drawing.Point(260, 236)
        Me.txtBaseCameraY2.Name = "txtBaseCameraY2"
        Me.txtBaseCameraY2.Size = New System.Drawing.Size(120, 20)
        Me.txtBaseCameraY2.TabIndex = 25
        '
        'chkWorkstation42
        '
        Me.chkWorkstation42.Location = New System.Drawing.Point(420, 40)
        Me.chkWorkstation42.Name = "chkWorkstation42"
        Me.chkWorkstation42.Size = New System.Drawing.Size(160, 22)
        Me.chkWorkstation42.TabIndex = 26
        Me.chkWorkstation42.Text = "Workstation 4.0"
        Me.chkWorkstation42.UseVisualStyleBackColor = True
        '
        'chkGreyCamera
        '
        Me.chkGreyCamera.Location = New System.Drawing.Point(420, 66)
        Me.chkGreyCamera.Name = "chkGreyCamera"
        Me.chkGreyCamera.Size = New System.Drawing.Size(160, 22)
        Me.chkGreyCamera.TabIndex = 27
        Me.chkGreyCamera.Text = "Grey Camera"
        Me.chkGreyCamera.UseVisualStyleBackColor = True
        '
        'chkDFK
        '
        Me.chkDFK.Location = New System.Drawing.Point(420, 92)
        Me.chkDFK.Name = "chkDFK"
        Me.chkDFK.Size = New System.Drawing.Size(160, 22)
        Me.chkDFK.TabIndex = 28
        Me.chkDFK.Text = "DFK Camera"
        Me.chkDFK.UseVisualStyleBackColor = True
        '
        'btnGetRegValues
        '
        Me.btnGetRegValues.Location = New System.Drawing.Point(420, 126)
        Me.btnGetRegValues.Name = "btnGetRegValues"
        Me.btnGetRegValues.Size = New System.Drawing.Size(120, 28)
        Me.btnGetRegValues.TabIndex = 29
        Me.btnGetRegValues.Text = "Get Values"
        Me.btnGetRegValues.UseVisualStyleBackColor = True
        '
        'btnSetRegVaues
        '
        Me.btnSetRegVaues.Location = New System.Drawing.Point(420, 160)
        Me.btnSetRegVaues.Name = "btnSetRegVaues"
        Me.btnSetRegVaues.Size = New System.Drawing.Size(120, 28)
        Me.btnSetRegVaues.TabIndex = 30
        Me.btnSetRegVaues.Text = "Set Values"
        Me.btnSetRegVaues.UseVisualStyleBackColor = True
        '
        'btnClearRegValues
        '
        Me.btnClearRegValues.Location = New System.Drawing.Point(420, 194)
        Me.btnClearRegValues.Name = "btnClearRegValues"
        Me.btnClearRegValues.Size = New System.Drawing.Size(120, 28)
        Me.btnClearRegValues.TabIndex = 31
        Me.btnClearRegValues.Text = "Clear Values"
        Me.btnClearRegValues.UseVisualStyleBackColor = True
        '
        'timerNMCUpdate
        '
        Me.timerNMCUpdate.Interval = 1000
        '
        'frmProberDiagnostics
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(820, 620)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "frmProberDiagnostics"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Prober Diagnostics"
        Me.TabControl1.ResumeLayout(False)
        Me.tabSetup.ResumeLayout(False)
        Me.tabSetup.PerformLayout()
        Me.tabDiagnostics.ResumeLayout(False)
        Me.tabDiagnostics.PerformLayout()
        Me.tabCommunications.ResumeLayout(False)
        Me.tabCommunications.PerformLayout()
        Me.tabNMCDiagnostics.ResumeLayout(False)
        Me.tabNMCDiagnostics.PerformLayout()
        Me.tabCameraAdjust.ResumeLayout(False)
        Me.tabCameraAdjust.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
