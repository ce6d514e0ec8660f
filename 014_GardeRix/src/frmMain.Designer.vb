<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMain
#Region "Windows Form Designer generated code "
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTipMain As System.Windows.Forms.ToolTip
    Private WithEvents _picYellow_1 As System.Windows.Forms.PictureBox
    Private WithEvents _picStatus_12 As System.Windows.Forms.PictureBox
    Public WithEvents cmdSetLayers As System.Windows.Forms.Button
    Private WithEvents _picBlank_0 As System.Windows.Forms.PictureBox
    Private WithEvents _picYellow_0 As System.Windows.Forms.PictureBox
    Private WithEvents _picGreen_0 As System.Windows.Forms.PictureBox
    Public WithEvents cmdSelectAlignPoints As System.Windows.Forms.Button
    Private WithEvents _picStatus_11 As System.Windows.Forms.PictureBox
    Public CommonDialog1Open As System.Windows.Forms.OpenFileDialog
    Public CommonDialog1Save As System.Windows.Forms.SaveFileDialog
    Public CommonDialog1Font As System.Windows.Forms.FontDialog
    Public CommonDialog1Color As System.Windows.Forms.ColorDialog
    Public CommonDialog1Print As System.Windows.Forms.PrintDialog
    Private WithEvents _picStatus_9 As System.Windows.Forms.PictureBox
    Private WithEvents _picStatus_7 As System.Windows.Forms.PictureBox
    Private WithEvents _picStatus_6 As System.Windows.Forms.PictureBox
    Private WithEvents _picStatus_5 As System.Windows.Forms.PictureBox
    Private WithEvents _picStatus_4 As System.Windows.Forms.PictureBox
    Private WithEvents _picStatus_3 As System.Windows.Forms.PictureBox
    Private WithEvents _picStatus_2 As System.Windows.Forms.PictureBox
    Private WithEvents _picStatus_1 As System.Windows.Forms.PictureBox
    Public WithEvents cmdLaunchDeviceTyper As System.Windows.Forms.Button
    Private WithEvents _picStatus_0 As System.Windows.Forms.PictureBox
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents cmdSaveCCFile As System.Windows.Forms.Button
    Public WithEvents cmdExportSOLRAZO As System.Windows.Forms.Button
    Public WithEvents cmdPanelizeBoard As System.Windows.Forms.Button
    Public WithEvents cmdCleanDisplay As System.Windows.Forms.Button
    Public WithEvents cmdPinOffsetting As System.Windows.Forms.Button
    Public WithEvents cmdSetupTestPoints As System.Windows.Forms.Button
    Public WithEvents cmdImportCADFile As System.Windows.Forms.Button
    Public WithEvents cmdComponentValues As System.Windows.Forms.Button
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTipMain = New System.Windows.Forms.ToolTip(Me.components)
        Me._picYellow_1 = New System.Windows.Forms.PictureBox()
        Me._picStatus_12 = New System.Windows.Forms.PictureBox()
        Me.cmdSetLayers = New System.Windows.Forms.Button()
        Me._picBlank_0 = New System.Windows.Forms.PictureBox()
        Me._picYellow_0 = New System.Windows.Forms.PictureBox()
        Me._picGreen_0 = New System.Windows.Forms.PictureBox()
        Me.cmdSelectAlignPoints = New System.Windows.Forms.Button()
        Me._picStatus_11 = New System.Windows.Forms.PictureBox()
        Me.CommonDialog1Open = New System.Windows.Forms.OpenFileDialog()
        Me.CommonDialog1Save = New System.Windows.Forms.SaveFileDialog()
        Me.CommonDialog1Font = New System.Windows.Forms.FontDialog()
        Me.CommonDialog1Color = New System.Windows.Forms.ColorDialog()
        Me.CommonDialog1Print = New System.Windows.Forms.PrintDialog()
        Me._picStatus_9 = New System.Windows.Forms.PictureBox()
        Me._picStatus_7 = New System.Windows.Forms.PictureBox()
        Me._picStatus_6 = New System.Windows.Forms.PictureBox()
        Me._picStatus_5 = New System.Windows.Forms.PictureBox()
        Me._picStatus_4 = New System.Windows.Forms.PictureBox()
        Me._picStatus_3 = New System.Windows.Forms.PictureBox()
        Me._picStatus_2 = New System.Windows.Forms.PictureBox()
        Me._picStatus_1 = New System.Windows.Forms.PictureBox()
        Me.cmdLaunchDeviceTyper = New System.Windows.Forms.Button()
        Me._picStatus_0 = New System.Windows.Forms.PictureBox()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdSaveCCFile = New System.Windows.Forms.Button()
        Me.cmdExportSOLRAZO = New System.Windows.Forms.Button()
        Me.cmdPanelizeBoard = New System.Windows.Forms.Button()
        Me.cmdCleanDisplay = New System.Windows.Forms.Button()
        Me.cmdPinOffsetting = New System.Windows.Forms.Button()
        Me.cmdSetupTestPoints = New System.Windows.Forms.Button()
        Me.cmdImportCADFile = New System.Windows.Forms.Button()
        Me.cmdComponentValues = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        DirectCast(Me._picYellow_1, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me._picStatus_12, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me._picBlank_0, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me._picYellow_0, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me._picGreen_0, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me._picStatus_11, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me._picStatus_9, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me._picStatus_7, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me._picStatus_6, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me._picStatus_5, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me._picStatus_4, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me._picStatus_3, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me._picStatus_2, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me._picStatus_1, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me._picStatus_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_picYellow_1
        '
        Me._picYellow_1.BackColor = System.Drawing.Color.Red
        Me._picYellow_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picYellow_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._picYellow_1.Location = New System.Drawing.Point(8, 89)
        Me._picYellow_1.Name = "_picYellow_1"
        Me._picYellow_1.Size = New System.Drawing.Size(21, 21)
        Me._picYellow_1.TabIndex = 29
        '
        '_picStatus_12
        '
        Me._picStatus_12.BackColor = System.Drawing.SystemColors.Control
        Me._picStatus_12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picStatus_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._picStatus_12.Location = New System.Drawing.Point(8, 427)
        Me._picStatus_12.Name = "_picStatus_12"
        Me._picStatus_12.Size = New System.Drawing.Size(21, 21)
        Me._picStatus_12.TabIndex = 28
        '
        'cmdSetLayers
        '
        Me.cmdSetLayers.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetLayers.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetLayers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetLayers.Location = New System.Drawing.Point(36, 238)
        Me.cmdSetLayers.Name = "cmdSetLayers"
        Me.cmdSetLayers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetLayers.Size = New System.Drawing.Size(117, 29)
        Me.cmdSetLayers.TabIndex = 27
        Me.cmdSetLayers.Text = "Set Layers"
        Me.cmdSetLayers.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdSetLayers.UseVisualStyleBackColor = False
        '
        '_picBlank_0
        '
        Me._picBlank_0.BackColor = System.Drawing.SystemColors.Control
        Me._picBlank_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picBlank_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._picBlank_0.Location = New System.Drawing.Point(8, 17)
        Me._picBlank_0.Name = "_picBlank_0"
        Me._picBlank_0.Size = New System.Drawing.Size(21, 21)
        Me._picBlank_0.TabIndex = 23
        '
        '_picYellow_0
        '
        Me._picYellow_0.BackColor = System.Drawing.Color.Yellow
        Me._picYellow_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picYellow_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._picYellow_0.Location = New System.Drawing.Point(8, 65)
        Me._picYellow_0.Name = "_picYellow_0"
        Me._picYellow_0.Size = New System.Drawing.Size(21, 21)
        Me._picYellow_0.TabIndex = 22
        '
        '_picGreen_0
        '
        Me._picGreen_0.BackColor = System.Drawing.Color.Lime
        Me._picGreen_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picGreen_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._picGreen_0.Location = New System.Drawing.Point(8, 41)
        Me._picGreen_0.Name = "_picGreen_0"
        Me._picGreen_0.Size = New System.Drawing.Size(21, 21)
        Me._picGreen_0.TabIndex = 21
        '
        'cmdSelectAlignPoints
        '
        Me.cmdSelectAlignPoints.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelectAlignPoints.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSelectAlignPoints.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelectAlignPoints.Location = New System.Drawing.Point(36, 207)
        Me.cmdSelectAlignPoints.Name = "cmdSelectAlignPoints"
        Me.cmdSelectAlignPoints.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSelectAlignPoints.Size = New System.Drawing.Size(117, 29)
        Me.cmdSelectAlignPoints.TabIndex = 20
        Me.cmdSelectAlignPoints.Text = "Select Align Points"
        Me.cmdSelectAlignPoints.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdSelectAlignPoints.UseVisualStyleBackColor = False
        '
        '_picStatus_11
        '
        Me._picStatus_11.BackColor = System.Drawing.SystemColors.Control
        Me._picStatus_11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picStatus_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._picStatus_11.Location = New System.Drawing.Point(8, 396)
        Me._picStatus_11.Name = "_picStatus_11"
        Me._picStatus_11.Size = New System.Drawing.Size(21, 21)
        Me._picStatus_11.TabIndex = 19
        '
        '_picStatus_9
        '
        Me._picStatus_9.BackColor = System.Drawing.SystemColors.Control
        Me._picStatus_9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picStatus_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._picStatus_9.Location = New System.Drawing.Point(8, 366)
        Me._picStatus_9.Name = "_picStatus_9"
        Me._picStatus_9.Size = New System.Drawing.Size(21, 21)
        Me._picStatus_9.TabIndex = 18
        '
        '_picStatus_7
        '
        Me._picStatus_7.BackColor = System.Drawing.SystemColors.Control
        Me._picStatus_7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picStatus_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._picStatus_7.Location = New System.Drawing.Point(8, 333)
        Me._picStatus_7.Name = "_picStatus_7"
        Me._picStatus_7.Size = New System.Drawing.Size(21, 21)
        Me._picStatus_7.TabIndex = 17
        '
        '_picStatus_6
        '
        Me._picStatus_6.BackColor = System.Drawing.SystemColors.Control
        Me._picStatus_6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picStatus_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._picStatus_6.Location = New System.Drawing.Point(8, 302)
        Me._picStatus_6.Name = "_picStatus_6"
        Me._picStatus_6.Size = New System.Drawing.Size(21, 21)
        Me._picStatus_6.TabIndex = 16
        '
        '_picStatus_5
        '
        Me._picStatus_5.BackColor = System.Drawing.SystemColors.Control
        Me._picStatus_5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picStatus_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._picStatus_5.Location = New System.Drawing.Point(8, 271)
        Me._picStatus_5.Name = "_picStatus_5"
        Me._picStatus_5.Size = New System.Drawing.Size(21, 21)
        Me._picStatus_5.TabIndex = 15
        '
        '_picStatus_4
        '
        Me._picStatus_4.BackColor = System.Drawing.SystemColors.Control
        Me._picStatus_4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picStatus_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._picStatus_4.Location = New System.Drawing.Point(8, 241)
        Me._picStatus_4.Name = "_picStatus_4"
        Me._picStatus_4.Size = New System.Drawing.Size(21, 21)
        Me._picStatus_4.TabIndex = 14
        '
        '_picStatus_3
        '
        Me._picStatus_3.BackColor = System.Drawing.SystemColors.Control
        Me._picStatus_3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picStatus_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._picStatus_3.Location = New System.Drawing.Point(8, 210)
        Me._picStatus_3.Name = "_picStatus_3"
        Me._picStatus_3.Size = New System.Drawing.Size(21, 21)
        Me._picStatus_3.TabIndex = 13
        '
        '_picStatus_2
        '
        Me._picStatus_2.BackColor = System.Drawing.SystemColors.Control
        Me._picStatus_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picStatus_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._picStatus_2.Location = New System.Drawing.Point(8, 179)
        Me._picStatus_2.Name = "_picStatus_2"
        Me._picStatus_2.Size = New System.Drawing.Size(21, 21)
        Me._picStatus_2.TabIndex = 12
        '
        '_picStatus_1
        '
        Me._picStatus_1.BackColor = System.Drawing.SystemColors.Control
        Me._picStatus_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picStatus_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._picStatus_1.Location = New System.Drawing.Point(8, 148)
        Me._picStatus_1.Name = "_picStatus_1"
        Me._picStatus_1.Size = New System.Drawing.Size(21, 21)
        Me._picStatus_1.TabIndex = 11
        '
        'cmdLaunchDeviceTyper
        '
        Me.cmdLaunchDeviceTyper.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLaunchDeviceTyper.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLaunchDeviceTyper.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLaunchDeviceTyper.Location = New System.Drawing.Point(36, 268)
        Me.cmdLaunchDeviceTyper.Name = "cmdLaunchDeviceTyper"
        Me.cmdLaunchDeviceTyper.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLaunchDeviceTyper.Size = New System.Drawing.Size(117, 29)
        Me.cmdLaunchDeviceTyper.TabIndex = 10
        Me.cmdLaunchDeviceTyper.Text = "Launch DeviceTyper"
        Me.cmdLaunchDeviceTyper.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdLaunchDeviceTyper.UseVisualStyleBackColor = False
        '
        '_picStatus_0
        '
        Me._picStatus_0.BackColor = System.Drawing.SystemColors.Control
        Me._picStatus_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picStatus_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._picStatus_0.Location = New System.Drawing.Point(8, 117)
        Me._picStatus_0.Name = "_picStatus_0"
        Me._picStatus_0.Size = New System.Drawing.Size(21, 21)
        Me._picStatus_0.TabIndex = 9
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(7, 456)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(147, 29)
        Me.cmdExit.TabIndex = 8
        Me.cmdExit.Text = "E&xit"
        Me.cmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'cmdSaveCCFile
        '
        Me.cmdSaveCCFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveCCFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSaveCCFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveCCFile.Location = New System.Drawing.Point(36, 424)
        Me.cmdSaveCCFile.Name = "cmdSaveCCFile"
        Me.cmdSaveCCFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveCCFile.Size = New System.Drawing.Size(117, 29)
        Me.cmdSaveCCFile.TabIndex = 7
        Me.cmdSaveCCFile.Text = "Save CC File"
        Me.cmdSaveCCFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdSaveCCFile.UseVisualStyleBackColor = False
        '
        'cmdExportSOLRAZO
        '
        Me.cmdExportSOLRAZO.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExportSOLRAZO.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExportSOLRAZO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExportSOLRAZO.Location = New System.Drawing.Point(36, 393)
        Me.cmdExportSOLRAZO.Name = "cmdExportSOLRAZO"
        Me.cmdExportSOLRAZO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExportSOLRAZO.Size = New System.Drawing.Size(117, 29)
        Me.cmdExportSOLRAZO.TabIndex = 6
        Me.cmdExportSOLRAZO.Text = "SOLRAZO Export"
        Me.cmdExportSOLRAZO.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdExportSOLRAZO.UseVisualStyleBackColor = False
        '
        'cmdPanelizeBoard
        '
        Me.cmdPanelizeBoard.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPanelizeBoard.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPanelizeBoard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPanelizeBoard.Location = New System.Drawing.Point(36, 176)
        Me.cmdPanelizeBoard.Name = "cmdPanelizeBoard"
        Me.cmdPanelizeBoard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPanelizeBoard.Size = New System.Drawing.Size(117, 29)
        Me.cmdPanelizeBoard.TabIndex = 5
        Me.cmdPanelizeBoard.Text = "Panelize Board"
        Me.cmdPanelizeBoard.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdPanelizeBoard.UseVisualStyleBackColor = False
        '
        'cmdCleanDisplay
        '
        Me.cmdCleanDisplay.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCleanDisplay.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCleanDisplay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCleanDisplay.Location = New System.Drawing.Point(36, 145)
        Me.cmdCleanDisplay.Name = "cmdCleanDisplay"
        Me.cmdCleanDisplay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCleanDisplay.Size = New System.Drawing.Size(117, 29)
        Me.cmdCleanDisplay.TabIndex = 4
        Me.cmdCleanDisplay.Text = "Clean Display"
        Me.cmdCleanDisplay.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdCleanDisplay.UseVisualStyleBackColor = False
        '
        'cmdPinOffsetting
        '
        Me.cmdPinOffsetting.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPinOffsetting.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPinOffsetting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPinOffsetting.Location = New System.Drawing.Point(36, 330)
        Me.cmdPinOffsetting.Name = "cmdPinOffsetting"
        Me.cmdPinOffsetting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPinOffsetting.Size = New System.Drawing.Size(117, 29)
        Me.cmdPinOffsetting.TabIndex = 3
        Me.cmdPinOffsetting.Text = "Pin Offsetting"
        Me.cmdPinOffsetting.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdPinOffsetting.UseVisualStyleBackColor = False
        '
        'cmdSetupTestPoints
        '
        Me.cmdSetupTestPoints.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetupTestPoints.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetupTestPoints.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetupTestPoints.Location = New System.Drawing.Point(36, 363)
        Me.cmdSetupTestPoints.Name = "cmdSetupTestPoints"
        Me.cmdSetupTestPoints.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetupTestPoints.Size = New System.Drawing.Size(117, 29)
        Me.cmdSetupTestPoints.TabIndex = 2
        Me.cmdSetupTestPoints.Text = "Setup Test Points"
        Me.cmdSetupTestPoints.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdSetupTestPoints.UseVisualStyleBackColor = False
        '
        'cmdImportCADFile
        '
        Me.cmdImportCADFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImportCADFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdImportCADFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImportCADFile.Location = New System.Drawing.Point(36, 114)
        Me.cmdImportCADFile.Name = "cmdImportCADFile"
        Me.cmdImportCADFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdImportCADFile.Size = New System.Drawing.Size(117, 29)
        Me.cmdImportCADFile.TabIndex = 1
        Me.cmdImportCADFile.Text = "Import CAD File"
        Me.cmdImportCADFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdImportCADFile.UseVisualStyleBackColor = False
        '
        'cmdComponentValues
        '
        Me.cmdComponentValues.BackColor = System.Drawing.SystemColors.Control
        Me.cmdComponentValues.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdComponentValues.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdComponentValues.Location = New System.Drawing.Point(36, 299)
        Me.cmdComponentValues.Name = "cmdComponentValues"
        Me.cmdComponentValues.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdComponentValues.Size = New System.Drawing.Size(117, 29)
        Me.cmdComponentValues.TabIndex = 0
        Me.cmdComponentValues.Text = "Component Values"
        Me.cmdComponentValues.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdComponentValues.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(8, 1)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(144, 12)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "Legend:"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(32, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(126, 17)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "Button action failed"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(32, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(128, 17)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Button pressed"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(32, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(121, 17)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Button action verified"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(32, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(121, 17)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Button not pressed"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(163, 490)
        Me.ControlBox = False
        Me.Controls.Add(Me._picYellow_1)
        Me.Controls.Add(Me._picStatus_12)
        Me.Controls.Add(Me.cmdSetLayers)
        Me.Controls.Add(Me._picBlank_0)
        Me.Controls.Add(Me._picYellow_0)
        Me.Controls.Add(Me._picGreen_0)
        Me.Controls.Add(Me.cmdSelectAlignPoints)
        Me.Controls.Add(Me._picStatus_11)
        Me.Controls.Add(Me._picStatus_9)
        Me.Controls.Add(Me._picStatus_7)
        Me.Controls.Add(Me._picStatus_6)
        Me.Controls.Add(Me._picStatus_5)
        Me.Controls.Add(Me._picStatus_4)
        Me.Controls.Add(Me._picStatus_3)
        Me.Controls.Add(Me._picStatus_2)
        Me.Controls.Add(Me._picStatus_1)
        Me.Controls.Add(Me.cmdLaunchDeviceTyper)
        Me.Controls.Add(Me._picStatus_0)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdSaveCCFile)
        Me.Controls.Add(Me.cmdExportSOLRAZO)
        Me.Controls.Add(Me.cmdPanelizeBoard)
        Me.Controls.Add(Me.cmdCleanDisplay)
        Me.Controls.Add(Me.cmdPinOffsetting)
        Me.Controls.Add(Me.cmdSetupTestPoints)
        Me.Controls.Add(Me.cmdImportCADFile)
        Me.Controls.Add(Me.cmdComponentValues)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 23)
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "SOLRAZO Assist"
        DirectCast(Me._picYellow_1, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me._picStatus_12, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me._picBlank_0, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me._picYellow_0, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me._picGreen_0, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me._picStatus_11, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me._picStatus_9, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me._picStatus_7, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me._picStatus_6, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me._picStatus_5, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me._picStatus_4, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me._picStatus_3, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me._picStatus_2, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me._picStatus_1, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me._picStatus_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
