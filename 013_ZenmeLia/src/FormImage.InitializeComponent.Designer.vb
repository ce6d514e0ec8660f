Partial Class FormImage
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormImage))
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.tabCAD = New System.Windows.Forms.TabPage()
        Me.pCADEvrenia = New System.Windows.Forms.Panel()
        Me.btnEvreniaZoomBoard = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkEvreniaRight = New System.Windows.Forms.CheckBox()
        Me.chkEvreniaLeft = New System.Windows.Forms.CheckBox()
        Me.rbEvreniaRight = New System.Windows.Forms.RadioButton()
        Me.rbEvreniaLeft = New System.Windows.Forms.RadioButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnEvreniaSync = New System.Windows.Forms.Button()
        Me.btnEvreniaFlip = New System.Windows.Forms.Button()
        Me.btnEvreniaRotate = New System.Windows.Forms.Button()
        Me.btnEvrenia = New System.Windows.Forms.Button()
        Me.lbEvreniaNodes = New System.Windows.Forms.ListBox()
        Me.cbEvreniaNets = New System.Windows.Forms.ComboBox()
        Me.cbEvreniaVias = New System.Windows.Forms.ComboBox()
        Me.cbEvreniaPins = New System.Windows.Forms.ComboBox()
        Me.cbEvreniaComponents = New System.Windows.Forms.ComboBox()
        Me.tabFile = New System.Windows.Forms.TabPage()
        Me.panelFile = New System.Windows.Forms.Panel()
        Me.picFile = New System.Windows.Forms.PictureBox()
        Me.btnOpenImgFile = New System.Windows.Forms.Button()
        Me.tabViewPCB = New System.Windows.Forms.TabPage()
        Me.panelPCB = New System.Windows.Forms.Panel()
        Me.picPCB = New System.Windows.Forms.PictureBox()
        Me.ContextMenuImage = New System.Windows.Forms.ContextMenu()
        Me.tabLiveCamera = New System.Windows.Forms.TabPage()
        Me.VideoGrabber1 = New VidGrab.VideoGrabber()
        Me.btnStream = New System.Windows.Forms.Button()
        Me.btnLiveCameraSetup = New System.Windows.Forms.Button()
        Me.btnLiveSelect = New System.Windows.Forms.Button()
        Me.btnLiveStop = New System.Windows.Forms.Button()
        Me.btnLiveCopy = New System.Windows.Forms.Button()
        Me.btnLiveStart = New System.Windows.Forms.Button()
        Me.btnLiveSaveBMP = New System.Windows.Forms.Button()
        Me.tabGrid = New System.Windows.Forms.TabPage()
        Me.panelGrid = New System.Windows.Forms.Panel()
        Me.picGrid = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnGridMaximize = New System.Windows.Forms.Button()
        Me.chkCreateGridComponent = New System.Windows.Forms.CheckBox()
        Me.gbGridStyle = New System.Windows.Forms.GroupBox()
        Me.rbGridSideBySide = New System.Windows.Forms.RadioButton()
        Me.rbPinGrid = New System.Windows.Forms.RadioButton()
        Me.rbGridNone = New System.Windows.Forms.RadioButton()
        Me.rbGridDifference = New System.Windows.Forms.RadioButton()
        Me.rbGridMerge = New System.Windows.Forms.RadioButton()
        Me.rbGridCurrent = New System.Windows.Forms.RadioButton()
        Me.chkCreateGridImage = New System.Windows.Forms.CheckBox()
        Me.txtGridSpacing = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnGridCancel = New System.Windows.Forms.Button()
        Me.btnGridZoomIn = New System.Windows.Forms.Button()
        Me.btnGridSetBackRight = New System.Windows.Forms.Button()
        Me.btnGridSetFrontLeft = New System.Windows.Forms.Button()
        Me.btnCreateGridComponent = New System.Windows.Forms.Button()
        Me.btnGridZoomOut = New System.Windows.Forms.Button()
        Me.tabImage = New System.Windows.Forms.TabPage()
        Me.panelImage = New System.Windows.Forms.Panel()
        Me.picImage = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnImageMaximize = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbImageReading = New System.Windows.Forms.RadioButton()
        Me.rbImageSideBySide = New System.Windows.Forms.RadioButton()
        Me.RbImageMergeDiff = New System.Windows.Forms.RadioButton()
        Me.rbImageMerge = New System.Windows.Forms.RadioButton()
        Me.lblImagePosition = New System.Windows.Forms.Label()
        Me.rbImageNone = New System.Windows.Forms.RadioButton()
        Me.rbImageCurrent = New System.Windows.Forms.RadioButton()
        Me.rbImageComp = New System.Windows.Forms.RadioButton()
        Me.lblSide = New System.Windows.Forms.Label()
        Me.btnImageFlip = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnZoomIn = New System.Windows.Forms.Button()
        Me.btnBackRight = New System.Windows.Forms.Button()
        Me.btnFrontLeft = New System.Windows.Forms.Button()
        Me.btnCreateImage = New System.Windows.Forms.Button()
        Me.btnZoomOut = New System.Windows.Forms.Button()
        Me.tabInstructions = New System.Windows.Forms.TabPage()
        Me.btnInstructionsRefresh = New System.Windows.Forms.Button()
        Me.btnInstructionsLoadFile = New System.Windows.Forms.Button()
        Me.recImageInstructions = New DevExpress.XtraRichEdit.RichEditControl()
        Me.rtbInstructions = New System.Windows.Forms.RichTextBox()
        Me.btnInstructionsUpdate = New System.Windows.Forms.Button()
        Me.gbInstructionsLevel = New System.Windows.Forms.GroupBox()
        Me.rbInstructionsPin = New System.Windows.Forms.RadioButton()
        Me.rbInstructionsCompNet = New System.Windows.Forms.RadioButton()
        Me.rbInstructionsSequence = New System.Windows.Forms.RadioButton()
        Me.rbInstructionsBoard = New System.Windows.Forms.RadioButton()
        Me.lblLevelInfo = New System.Windows.Forms.Label()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.cmLiveCamera = New System.Windows.Forms.ContextMenu()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.TabControl.SuspendLayout()
        Me.tabCAD.SuspendLayout()
        Me.pCADEvrenia.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tabFile.SuspendLayout()
        Me.panelFile.SuspendLayout()
        CType(Me.picFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabViewPCB.SuspendLayout()
        Me.panelPCB.SuspendLayout()
        CType(Me.picPCB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabLiveCamera.SuspendLayout()
        Me.tabGrid.SuspendLayout()
        Me.panelGrid.SuspendLayout()
        CType(Me.picGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.gbGridStyle.SuspendLayout()
        Me.tabImage.SuspendLayout()
        Me.panelImage.SuspendLayout()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tabInstructions.SuspendLayout()
        Me.gbInstructionsLevel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.tabCAD)
        Me.TabControl.Controls.Add(Me.tabFile)
        Me.TabControl.Controls.Add(Me.tabViewPCB)
        Me.TabControl.Controls.Add(Me.tabLiveCamera)
        Me.TabControl.Controls.Add(Me.tabGrid)
        Me.TabControl.Controls.Add(Me.tabImage)
        Me.TabControl.Controls.Add(Me.tabInstructions)
        Me.TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl.Location = New System.Drawing.Point(0, 0)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(564, 318)
        Me.TabControl.TabIndex = 0
        '
        'tabCAD
        '
        Me.tabCAD.Controls.Add(Me.pCADEvrenia)
        Me.tabCAD.Location = New System.Drawing.Point(4, 22)
        Me.tabCAD.Name = "tabCAD"
        Me.tabCAD.Size = New System.Drawing.Size(556, 292)
        Me.tabCAD.TabIndex = 1
        Me.tabCAD.Text = "CAD"
        Me.tabCAD.ToolTipText = "Controls Evrenia Software"
        Me.tabCAD.UseVisualStyleBackColor = True
        '
        'pCADEvrenia
        '
        Me.pCADEvrenia.Controls.Add(Me.btnEvreniaZoomBoard)
        Me.pCADEvrenia.Controls.Add(Me.GroupBox3)
        Me.pCADEvrenia.Controls.Add(Me.Label11)
        Me.pCADEvrenia.Controls.Add(Me.Label10)
        Me.pCADEvrenia.Controls.Add(Me.Label9)
        Me.pCADEvrenia.Controls.Add(Me.Label8)
        Me.pCADEvrenia.Controls.Add(Me.Label7)
        Me.pCADEvrenia.Controls.Add(Me.btnEvreniaSync)
        Me.pCADEvrenia.Controls.Add(Me.btnEvreniaFlip)
        Me.pCADEvrenia.Controls.Add(Me.btnEvreniaRotate)
        Me.pCADEvrenia.Controls.Add(Me.btnEvrenia)
        Me.pCADEvrenia.Controls.Add(Me.lbEvreniaNodes)
        Me.pCADEvrenia.Controls.Add(Me.cbEvreniaNets)
        Me.pCADEvrenia.Controls.Add(Me.cbEvreniaVias)
        Me.pCADEvrenia.Controls.Add(Me.cbEvreniaPins)
        Me.pCADEvrenia.Controls.Add(Me.cbEvreniaComponents)
        Me.pCADEvrenia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pCADEvrenia.Location = New System.Drawing.Point(0, 0)
        Me.pCADEvrenia.Name = "pCADEvrenia"
        Me.pCADEvrenia.Size = New System.Drawing.Size(556, 292)
        Me.pCADEvrenia.TabIndex = 26
        '
        'btnEvreniaZoomBoard
        '
        Me.btnEvreniaZoomBoard.Location = New System.Drawing.Point(460, 91)
        Me.btnEvreniaZoomBoard.Name = "btnEvreniaZoomBoard"
        Me.btnEvreniaZoomBoard.Size = New System.Drawing.Size(88, 23)
        Me.btnEvreniaZoomBoard.TabIndex = 18
        Me.btnEvreniaZoomBoard.Text = "Zoom Board"
        Me.ToolTip.SetToolTip(Me.btnEvreniaZoomBoard, "Zooms the board display in the Evrenia Program.")
        Me.btnEvreniaZoomBoard.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkEvreniaRight)
        Me.GroupBox3.Controls.Add(Me.chkEvreniaLeft)
        Me.GroupBox3.Controls.Add(Me.rbEvreniaRight)
        Me.GroupBox3.Controls.Add(Me.rbEvreniaLeft)
        Me.GroupBox3.Location = New System.Drawing.Point(461, 120)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(88, 68)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Current View"
        '
        'chkEvreniaRight
        '
        Me.chkEvreniaRight.AutoSize = True
        Me.chkEvreniaRight.Checked = True
        Me.chkEvreniaRight.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEvreniaRight.Location = New System.Drawing.Point(57, 46)
        Me.chkEvreniaRight.Name = "chkEvreniaRight"
        Me.chkEvreniaRight.Size = New System.Drawing.Size(15, 14)
        Me.chkEvreniaRight.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.chkEvreniaRight, "Activates the Right view in the Evrenia Program")
        Me.chkEvreniaRight.UseVisualStyleBackColor = True
        '
        'chkEvreniaLeft
        '
        Me.chkEvreniaLeft.AutoSize = True
        Me.chkEvreniaLeft.Checked = True
        Me.chkEvreniaLeft.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEvreniaLeft.Location = New System.Drawing.Point(57, 22)
        Me.chkEvreniaLeft.Name = "chkEvreniaLeft"
        Me.chkEvreniaLeft.Size = New System.Drawing.Size(15, 14)
        Me.chkEvreniaLeft.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.chkEvreniaLeft, "Activates the Left view in the Evrenia Program")
        Me.chkEvreniaLeft.UseVisualStyleBackColor = True
        '
        'rbEvreniaRight
        '
        Me.rbEvreniaRight.AutoSize = True
        Me.rbEvreniaRight.Location = New System.Drawing.Point(7, 44)
        Me.rbEvreniaRight.Name = "rbEvreniaRight"
        Me.rbEvreniaRight.Size = New System.Drawing.Size(50, 17)
        Me.rbEvreniaRight.TabIndex = 1
        Me.rbEvreniaRight.Text = "Right"
        Me.ToolTip.SetToolTip(Me.rbEvreniaRight, "Selects the Right view in the Evrenia Program")
        Me.rbEvreniaRight.UseVisualStyleBackColor = True
        '
        'rbEvreniaLeft
        '
        Me.rbEvreniaLeft.AutoSize = True
        Me.rbEvreniaLeft.Checked = True
        Me.rbEvreniaLeft.Location = New System.Drawing.Point(7, 20)
        Me.rbEvreniaLeft.Name = "rbEvreniaLeft"
        Me.rbEvreniaLeft.Size = New System.Drawing.Size(43, 17)
        Me.rbEvreniaLeft.TabIndex = 0
        Me.rbEvreniaLeft.TabStop = True
        Me.rbEvreniaLeft.Text = "Left"
        Me.ToolTip.SetToolTip(Me.rbEvreniaLeft, "Selects the Left view in the Evrenia Program")
        Me.rbEvreniaLeft.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(202, 46)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(83, 13)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = "CAD Net Nodes"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(202, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 13)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "CAD Nets"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(9, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 13)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "CAD Vias"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 44)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(109, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "CAD Component Pins"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(91, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "CAD Components"
        '
        'btnEvreniaSync
        '
        Me.btnEvreniaSync.Location = New System.Drawing.Point(9, 115)
        Me.btnEvreniaSync.Name = "btnEvreniaSync"
        Me.btnEvreniaSync.Size = New System.Drawing.Size(187, 23)
        Me.btnEvreniaSync.TabIndex = 9
        Me.btnEvreniaSync.Text = "Sync Tree Comp/Net"
        Me.ToolTip.SetToolTip(Me.btnEvreniaSync, "Updates the tree based on the Items selected in the Component and Net fields.")
        Me.btnEvreniaSync.UseVisualStyleBackColor = True
        '
        'btnEvreniaFlip
        '
        Me.btnEvreniaFlip.Location = New System.Drawing.Point(461, 62)
        Me.btnEvreniaFlip.Name = "btnEvreniaFlip"
        Me.btnEvreniaFlip.Size = New System.Drawing.Size(87, 23)
        Me.btnEvreniaFlip.TabIndex = 7
        Me.btnEvreniaFlip.Text = "Flip"
        Me.ToolTip.SetToolTip(Me.btnEvreniaFlip, "Turns over the current view in the Evrenia Program to view from the opposite side" & _
        ".")
        Me.btnEvreniaFlip.UseVisualStyleBackColor = True
        '
        'btnEvreniaRotate
        '
        Me.btnEvreniaRotate.Location = New System.Drawing.Point(461, 33)
        Me.btnEvreniaRotate.Name = "btnEvreniaRotate"
        Me.btnEvreniaRotate.Size = New System.Drawing.Size(87, 23)
        Me.btnEvreniaRotate.TabIndex = 6
        Me.btnEvreniaRotate.Text = "Rotate"
        Me.ToolTip.SetToolTip(Me.btnEvreniaRotate, "Rotates the board in 90 degree increments in the Evrenia Program.")
        Me.btnEvreniaRotate.UseVisualStyleBackColor = True
        '
        'btnEvrenia
        '
        Me.btnEvrenia.Location = New System.Drawing.Point(461, 4)
        Me.btnEvrenia.Name = "btnEvrenia"
        Me.btnEvrenia.Size = New System.Drawing.Size(87, 23)
        Me.btnEvrenia.TabIndex = 5
        Me.btnEvrenia.Text = "Evrenia"
        Me.ToolTip.SetToolTip(Me.btnEvrenia, "Starts the Evrenia Program and loads the F2B file stored in the database.")
        Me.btnEvrenia.UseVisualStyleBackColor = True
        '
        'lbEvreniaNodes
        '
        Me.lbEvreniaNodes.FormattingEnabled = True
        Me.lbEvreniaNodes.Location = New System.Drawing.Point(205, 71)
        Me.lbEvreniaNodes.Name = "lbEvreniaNodes"
        Me.lbEvreniaNodes.Size = New System.Drawing.Size(237, 199)
        Me.lbEvreniaNodes.Sorted = True
        Me.lbEvreniaNodes.TabIndex = 4
        Me.ToolTip.SetToolTip(Me.lbEvreniaNodes, "List of component pins and vias connected to the currently selected net. ")
        '
        'cbEvreniaNets
        '
        Me.cbEvreniaNets.FormattingEnabled = True
        Me.cbEvreniaNets.Location = New System.Drawing.Point(262, 5)
        Me.cbEvreniaNets.Name = "cbEvreniaNets"
        Me.cbEvreniaNets.Size = New System.Drawing.Size(180, 21)
        Me.cbEvreniaNets.Sorted = True
        Me.cbEvreniaNets.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.cbEvreniaNets, "Selects the net in the Evrenia Program and populates the Connected list. Zooms to " & _
        "all the connections on the net.")
        '
        'cbEvreniaVias
        '
        Me.cbEvreniaVias.FormattingEnabled = True
        Me.cbEvreniaVias.Location = New System.Drawing.Point(121, 77)
        Me.cbEvreniaVias.Name = "cbEvreniaVias"
        Me.cbEvreniaVias.Size = New System.Drawing.Size(75, 21)
        Me.cbEvreniaVias.Sorted = True
        Me.cbEvreniaVias.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.cbEvreniaVias, "Selects the via in the Evrenia Program, selects the net of the via. Zooms to all " & _
        "the connections on the net.")
        '
        'cbEvreniaPins
        '
        Me.cbEvreniaPins.FormattingEnabled = True
        Me.cbEvreniaPins.Location = New System.Drawing.Point(121, 41)
        Me.cbEvreniaPins.Name = "cbEvreniaPins"
        Me.cbEvreniaPins.Size = New System.Drawing.Size(75, 21)
        Me.cbEvreniaPins.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.cbEvreniaPins, "Selects the net if the pin and points to the pin in the Evrenia Program.")
        '
        'cbEvreniaComponents
        '
        Me.cbEvreniaComponents.FormattingEnabled = True
        Me.cbEvreniaComponents.Location = New System.Drawing.Point(121, 6)
        Me.cbEvreniaComponents.Name = "cbEvreniaComponents"
        Me.cbEvreniaComponents.Size = New System.Drawing.Size(75, 21)
        Me.cbEvreniaComponents.Sorted = True
        Me.cbEvreniaComponents.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.cbEvreniaComponents, "Selects the Component in the Evrenia Program and populates the Pin drop list. Zoo" & _
        "ms to component when selected.")
        '
        'tabFile
        '
        Me.tabFile.Controls.Add(Me.panelFile)
        Me.tabFile.Controls.Add(Me.btnOpenImgFile)
        Me.tabFile.Location = New System.Drawing.Point(4, 22)
        Me.tabFile.Name = "tabFile"
        Me.tabFile.Size = New System.Drawing.Size(556, 292)
        Me.tabFile.TabIndex = 3
        Me.tabFile.Text = "File"
        Me.tabFile.ToolTipText = "Displays a graphics file "
        Me.tabFile.UseVisualStyleBackColor = True
        '
        'panelFile
        '
        Me.panelFile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelFile.Controls.Add(Me.picFile)
        Me.panelFile.Location = New System.Drawing.Point(86, 4)
        Me.panelFile.Name = "panelFile"
        Me.panelFile.Size = New System.Drawing.Size(320, 240)
        Me.panelFile.TabIndex = 27
        '
        'picFile
        '
        Me.picFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picFile.Location = New System.Drawing.Point(0, 0)
        Me.picFile.Name = "picFile"
        Me.picFile.Size = New System.Drawing.Size(316, 236)
        Me.picFile.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picFile.TabIndex = 0
        Me.picFile.TabStop = False
        '
        'btnOpenImgFile
        '
        Me.btnOpenImgFile.Location = New System.Drawing.Point(4, 4)
        Me.btnOpenImgFile.Name = "btnOpenImgFile"
        Me.btnOpenImgFile.Size = New System.Drawing.Size(79, 21)
        Me.btnOpenImgFile.TabIndex = 2
        Me.btnOpenImgFile.Text = "&Open File..."
        Me.ToolTip.SetToolTip(Me.btnOpenImgFile, "Open graphics file to display")
        '
        'tabViewPCB
        '
        Me.tabViewPCB.Controls.Add(Me.panelPCB)
        Me.tabViewPCB.Location = New System.Drawing.Point(4, 22)
        Me.tabViewPCB.Name = "tabViewPCB"
        Me.tabViewPCB.Size = New System.Drawing.Size(556, 292)
        Me.tabViewPCB.TabIndex = 2
        Me.tabViewPCB.Text = "View PCB"
        Me.tabViewPCB.ToolTipText = "Displays the pin and alignment point positions"
        Me.tabViewPCB.UseVisualStyleBackColor = True
        '
        'panelPCB
        '
        Me.panelPCB.AutoScroll = True
        Me.panelPCB.BackColor = System.Drawing.SystemColors.Control
        Me.panelPCB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelPCB.Controls.Add(Me.picPCB)
        Me.panelPCB.Location = New System.Drawing.Point(4, 4)
        Me.panelPCB.Name = "panelPCB"
        Me.panelPCB.Size = New System.Drawing.Size(320, 240)
        Me.panelPCB.TabIndex = 0
        '
        'picPCB
        '
        Me.picPCB.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.picPCB.ContextMenu = Me.ContextMenuImage
        Me.picPCB.Location = New System.Drawing.Point(0, 0)
        Me.picPCB.Name = "picPCB"
        Me.picPCB.Size = New System.Drawing.Size(640, 480)
        Me.picPCB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPCB.TabIndex = 0
        Me.picPCB.TabStop = False
        '
        'tabLiveCamera
        '
        Me.tabLiveCamera.Controls.Add(Me.VideoGrabber1)
        Me.tabLiveCamera.Controls.Add(Me.btnStream)
        Me.tabLiveCamera.Controls.Add(Me.btnLiveCameraSetup)
        Me.tabLiveCamera.Controls.Add(Me.btnLiveSelect)
        Me.tabLiveCamera.Controls.Add(Me.btnLiveStop)
        Me.tabLiveCamera.Controls.Add(Me.btnLiveCopy)
        Me.tabLiveCamera.Controls.Add(Me.btnLiveStart)
        Me.tabLiveCamera.Controls.Add(Me.btnLiveSaveBMP)
        Me.tabLiveCamera.Location = New System.Drawing.Point(4, 22)
        Me.tabLiveCamera.Name = "tabLiveCamera"
        Me.tabLiveCamera.Size = New System.Drawing.Size(556, 292)
        Me.tabLiveCamera.TabIndex = 4
        Me.tabLiveCamera.Text = "Live Camera"
        Me.tabLiveCamera.ToolTipText = "Displays Live Video from Camera"
        Me.tabLiveCamera.UseVisualStyleBackColor = True
        '
        'VideoGrabber1
        '
        Me.VideoGrabber1.AdjustOverlayAspectRatio = True
        Me.VideoGrabber1.AdjustPixelAspectRatio = False
        Me.VideoGrabber1.Aero = CType(0, VidGrab.TAero)
        Me.VideoGrabber1.AnalogVideoStandard = -1
        Me.VideoGrabber1.ApplicationPriority = CType(0, VidGrab.TApplicationPriority)
        Me.VideoGrabber1.ASFAudioBitRate = -1
        Me.VideoGrabber1.ASFAudioChannels = -1
        Me.VideoGrabber1.ASFBufferWindow = -1
        Me.VideoGrabber1.ASFDeinterlaceMode = CType(0, VidGrab.TASFDeinterlaceMode)
        Me.VideoGrabber1.ASFFixedFrameRate = False
        Me.VideoGrabber1.ASFMediaServerPublishingPoint = ""
        Me.VideoGrabber1.ASFMediaServerRemovePublishingPointAfterDisconnect = False
        Me.VideoGrabber1.ASFMediaServerTemplatePublishingPoint = ""
        Me.VideoGrabber1.ASFNetworkMaxUsers = 5
        Me.VideoGrabber1.ASFNetworkPort = 0
        Me.VideoGrabber1.ASFProfile = -1
        Me.VideoGrabber1.ASFProfileFromCustomFile = ""
        Me.VideoGrabber1.ASFProfileVersion = CType(0, VidGrab.TASFProfileVersion)
        Me.VideoGrabber1.ASFVideoBitRate = -1
        Me.VideoGrabber1.ASFVideoFrameRate = 0.0R
        Me.VideoGrabber1.ASFVideoHeight = -1
        Me.VideoGrabber1.ASFVideoMaxKeyFrameSpacing = -1
        Me.VideoGrabber1.ASFVideoQuality = -1
        Me.VideoGrabber1.ASFVideoWidth = -1
        Me.VideoGrabber1.AspectRatioToUse = -1.0R
        Me.VideoGrabber1.AssociateAudioAndVideoDevices = False
        Me.VideoGrabber1.AudioBalance = 0
        Me.VideoGrabber1.AudioChannelRenderMode = CType(0, VidGrab.TAudioChannelRenderMode)
        Me.VideoGrabber1.AudioCompressor = 0
        Me.VideoGrabber1.AudioDevice = -1
        Me.VideoGrabber1.AudioDeviceRendering = False
        Me.VideoGrabber1.AudioFormat = CType(0, VidGrab.TAudioFormat)
        Me.VideoGrabber1.AudioInput = -1
        Me.VideoGrabber1.AudioInputBalance = 0
        Me.VideoGrabber1.AudioInputLevel = 65535
        Me.VideoGrabber1.AudioInputMono = False
        Me.VideoGrabber1.AudioPeakEvent = False
        Me.VideoGrabber1.AudioRecording = False
        Me.VideoGrabber1.AudioRenderer = -1
        Me.VideoGrabber1.AudioSource = CType(0, VidGrab.TAudioSource)
        Me.VideoGrabber1.AudioStreamNumber = -1
        Me.VideoGrabber1.AudioSyncAdjustment = 0
        Me.VideoGrabber1.AudioSyncAdjustmentEnabled = False
        Me.VideoGrabber1.AudioVolume = 32767
        Me.VideoGrabber1.AutoConnectRelatedPins = True
        Me.VideoGrabber1.AutoFileName = CType(0, VidGrab.TAutoFileName)
        Me.VideoGrabber1.AutoFileNameDateTimeFormat = "yymmdd_hhmmss_zzz"
        Me.VideoGrabber1.AutoFileNameMinDigits = 6
        Me.VideoGrabber1.AutoFilePrefix = "vg"
        Me.VideoGrabber1.AutoRefreshPreview = False
        Me.VideoGrabber1.AutoStartPlayer = True
        Me.VideoGrabber1.AVIDurationUpdated = True
        Me.VideoGrabber1.AVIFormatOpenDML = True
        Me.VideoGrabber1.AVIFormatOpenDMLCompatibilityIndex = True
        Me.VideoGrabber1.BackColor = System.Drawing.Color.DarkGray
        Me.VideoGrabber1.BackgroundColor = 0
        Me.VideoGrabber1.BufferCount = -1
        Me.VideoGrabber1.BurstCount = 3
        Me.VideoGrabber1.BurstInterval = 0
        Me.VideoGrabber1.BurstMode = False
        Me.VideoGrabber1.BurstType = CType(0, VidGrab.TFrameCaptureDest)
        Me.VideoGrabber1.BusyCursor = CType(11, VidGrab.TCursors)
        Me.VideoGrabber1.CameraControlSettings = True
        Me.VideoGrabber1.CaptureFileExt = ""
        Me.VideoGrabber1.ColorKey = 1048592
        Me.VideoGrabber1.ColorKeyEnabled = False
        Me.VideoGrabber1.CompressionMode = CType(0, VidGrab.TCompressionMode)
        Me.VideoGrabber1.CompressionType = CType(0, VidGrab.TCompressionType)
        Me.VideoGrabber1.Cropping_Enabled = False
        Me.VideoGrabber1.Cropping_Height = 120
        Me.VideoGrabber1.Cropping_Outbounds = True
        Me.VideoGrabber1.Cropping_Width = 160
        Me.VideoGrabber1.Cropping_X = 0
        Me.VideoGrabber1.Cropping_Y = 0
        Me.VideoGrabber1.Cropping_Zoom = 1.0R
        Me.VideoGrabber1.Display_Active = True
        Me.VideoGrabber1.Display_AlphaBlendEnabled = False
        Me.VideoGrabber1.Display_AlphaBlendValue = 180
        Me.VideoGrabber1.Display_AspectRatio = CType(2, VidGrab.TAspectRatio)
        Me.VideoGrabber1.Display_AutoSize = False
        Me.VideoGrabber1.Display_Embedded = True
        Me.VideoGrabber1.Display_FullScreen = False
        Me.VideoGrabber1.Display_Height = 240
        Me.VideoGrabber1.Display_Left = 10
        Me.VideoGrabber1.Display_Monitor = 0
        Me.VideoGrabber1.Display_MouseMovesWindow = True
        Me.VideoGrabber1.Display_PanScanRatio = 50
        Me.VideoGrabber1.Display_StayOnTop = False
        Me.VideoGrabber1.Display_Top = 10
        Me.VideoGrabber1.Display_TransparentColorEnabled = False
        Me.VideoGrabber1.Display_TransparentColorValue = 255
        Me.VideoGrabber1.Display_VideoPortEnabled = True
        Me.VideoGrabber1.Display_Visible = True
        Me.VideoGrabber1.Display_Width = 320
        Me.VideoGrabber1.DoubleBuffered = False
        Me.VideoGrabber1.DroppedFramesPollingInterval = -1
        Me.VideoGrabber1.DualDisplay_Active = False
        Me.VideoGrabber1.DualDisplay_AlphaBlendEnabled = False
        Me.VideoGrabber1.DualDisplay_AlphaBlendValue = 180
        Me.VideoGrabber1.DualDisplay_AspectRatio = CType(2, VidGrab.TAspectRatio)
        Me.VideoGrabber1.DualDisplay_AutoSize = False
        Me.VideoGrabber1.DualDisplay_Embedded = False
        Me.VideoGrabber1.DualDisplay_FullScreen = False
        Me.VideoGrabber1.DualDisplay_Height = 240
        Me.VideoGrabber1.DualDisplay_Left = 20
        Me.VideoGrabber1.DualDisplay_Monitor = 0
        Me.VideoGrabber1.DualDisplay_MouseMovesWindow = True
        Me.VideoGrabber1.DualDisplay_PanScanRatio = 50
        Me.VideoGrabber1.DualDisplay_StayOnTop = False
        Me.VideoGrabber1.DualDisplay_Top = 400
        Me.VideoGrabber1.DualDisplay_TransparentColorEnabled = False
        Me.VideoGrabber1.DualDisplay_TransparentColorValue = 255
        Me.VideoGrabber1.DualDisplay_VideoPortEnabled = False
        Me.VideoGrabber1.DualDisplay_Visible = True
        Me.VideoGrabber1.DualDisplay_Width = 320
        Me.VideoGrabber1.DVDateTimeEnabled = True
        Me.VideoGrabber1.DVDiscontinuityMinimumInterval = 3
        Me.VideoGrabber1.DVDTitle = 0
        Me.VideoGrabber1.DVEncoder_VideoFormat = CType(1, VidGrab.TDVVideoFormat)
        Me.VideoGrabber1.DVEncoder_VideoResolution = CType(0, VidGrab.TDVSize)
        Me.VideoGrabber1.DVEncoder_VideoStandard = CType(0, VidGrab.TDVVideoStandard)
        Me.VideoGrabber1.DVRecordingInNativeFormatSeparatesStreams = False
        Me.VideoGrabber1.DVReduceFrameRate = False
        Me.VideoGrabber1.DVRgb219 = False
        Me.VideoGrabber1.DVTimeCodeEnabled = True
        Me.VideoGrabber1.EventNotificationSynchrone = True
        Me.VideoGrabber1.FixFlickerOrBlackCapture = False
        Me.VideoGrabber1.FrameCaptureHeight = -1
        Me.VideoGrabber1.FrameCaptureWidth = -1
        Me.VideoGrabber1.FrameCaptureWithoutOverlay = False
        Me.VideoGrabber1.FrameCaptureZoomSize = 100
        Me.VideoGrabber1.FrameGrabber = CType(0, VidGrab.TFrameGrabber)
        Me.VideoGrabber1.FrameGrabberRGBFormat = CType(0, VidGrab.TFrameGrabberRGBFormat)
        Me.VideoGrabber1.FrameNumberStartsFromZero = False
        Me.VideoGrabber1.FrameRate = 0.0R
        Me.VideoGrabber1.HoldRecording = False
        Me.VideoGrabber1.ImageOverlay_AlphaBlend = False
        Me.VideoGrabber1.ImageOverlay_AlphaBlendValue = 180
        Me.VideoGrabber1.ImageOverlay_ChromaKey = False
        Me.VideoGrabber1.ImageOverlay_ChromaKeyLeewayPercent = 25
        Me.VideoGrabber1.ImageOverlay_ChromaKeyRGBColor = 0
        Me.VideoGrabber1.ImageOverlay_Height = -1
        Me.VideoGrabber1.ImageOverlay_LeftLocation = 10
        Me.VideoGrabber1.ImageOverlay_RotationAngle = 0.0R
        Me.VideoGrabber1.ImageOverlay_StretchToVideoSize = False
        Me.VideoGrabber1.ImageOverlay_TopLocation = 10
        Me.VideoGrabber1.ImageOverlay_Transparent = False
        Me.VideoGrabber1.ImageOverlay_TransparentColorValue = 0
        Me.VideoGrabber1.ImageOverlay_UseTransparentColor = False
        Me.VideoGrabber1.ImageOverlay_Width = -1
        Me.VideoGrabber1.ImageOverlayEnabled = False
        Me.VideoGrabber1.ImageOverlaySelector = 0
        Me.VideoGrabber1.IPCameraURL = ""
        Me.VideoGrabber1.JPEGPerformance = CType(0, VidGrab.TJPEGPerformance)
        Me.VideoGrabber1.JPEGProgressiveDisplay = False
        Me.VideoGrabber1.JPEGQuality = 100
        Me.VideoGrabber1.LicenseString = "YOUR_VIDEOGRABBER_LICENSE_KEY"
        Me.VideoGrabber1.Location = New System.Drawing.Point(90, 4)
        Me.VideoGrabber1.LogoDisplayed = False
        Me.VideoGrabber1.LogoLayout = CType(1, VidGrab.TLogoLayout)
        Me.VideoGrabber1.MixAudioSamples_CurrentSourceLevel = 100
        Me.VideoGrabber1.MixAudioSamples_ExternalSourceLevel = 100
        Me.VideoGrabber1.Mixer_MosaicColumns = 1
        Me.VideoGrabber1.Mixer_MosaicLines = 1
        Me.VideoGrabber1.MotionDetector_CompareBlue = True
        Me.VideoGrabber1.MotionDetector_CompareGreen = True
        Me.VideoGrabber1.MotionDetector_CompareRed = True
        Me.VideoGrabber1.MotionDetector_Enabled = False
        Me.VideoGrabber1.MotionDetector_GreyScale = False
        Me.VideoGrabber1.MotionDetector_Grid = "5555555555 5555555555 5555555555 5555555555 5555555555 5555555555 5555555555 5555" & _
    "555555 5555555555 5555555555"
        Me.VideoGrabber1.MotionDetector_MaxDetectionsPerSecond = 0.0R
        Me.VideoGrabber1.MotionDetector_ReduceCPULoad = 1
        Me.VideoGrabber1.MotionDetector_ReduceVideoNoise = False
        Me.VideoGrabber1.MotionDetector_Triggered = False
        Me.VideoGrabber1.MouseWheelEventEnabled = False
        Me.VideoGrabber1.MpegStreamType = CType(0, VidGrab.TMpegStreamType)
        Me.VideoGrabber1.MultiplexedInputEmulation = True
        Me.VideoGrabber1.MultiplexedRole = CType(0, VidGrab.TMultiplexedRole)
        Me.VideoGrabber1.MultiplexedStabilizationDelay = 100
        Me.VideoGrabber1.MultiplexedSwitchDelay = 0
        Me.VideoGrabber1.Multiplexer = -1
        Me.VideoGrabber1.MuteAudioRendering = False
        Me.VideoGrabber1.Name = "VideoGrabber1"
        Me.VideoGrabber1.NetworkStreaming = CType(0, VidGrab.TNetworkStreaming)
        Me.VideoGrabber1.NetworkStreamingType = CType(0, VidGrab.TNetworkStreamingType)
        Me.VideoGrabber1.NormalCursor = CType(0, VidGrab.TCursors)
        Me.VideoGrabber1.NotificationMethod = CType(1, VidGrab.TNotificationMethod)
        Me.VideoGrabber1.NotificationPriority = CType(3, VidGrab.TThreadPriority)
        Me.VideoGrabber1.NotificationSleepTime = -1
        Me.VideoGrabber1.OnFrameBitmapEventSynchrone = False
        Me.VideoGrabber1.OverlayAfterTransform = False
        Me.VideoGrabber1.OwnerObject = Nothing
        Me.VideoGrabber1.PlayerAudioRendering = True
        Me.VideoGrabber1.PlayerDuration = CType(1, Long)
        Me.VideoGrabber1.PlayerDVSize = CType(0, VidGrab.TDVSize)
        Me.VideoGrabber1.PlayerFastSeekSpeedRatio = 4
        Me.VideoGrabber1.PlayerFileName = ""
        Me.VideoGrabber1.PlayerForcedCodec = ""
        Me.VideoGrabber1.PlayerFramePosition = CType(1, Long)
        Me.VideoGrabber1.PlayerRefreshPausedDisplay = False
        Me.VideoGrabber1.PlayerRefreshPausedDisplayFrameRate = 0.0R
        Me.VideoGrabber1.PlayerSpeedRatio = 1.0R
        Me.VideoGrabber1.PlayerTimePosition = CType(0, Long)
        Me.VideoGrabber1.PlayerTrackBarSynchrone = True
        Me.VideoGrabber1.PlaylistIndex = 0
        Me.VideoGrabber1.PreallocCapFileCopiedAfterRecording = True
        Me.VideoGrabber1.PreallocCapFileEnabled = False
        Me.VideoGrabber1.PreallocCapFileName = ""
        Me.VideoGrabber1.PreallocCapFileSizeInMB = 100
        Me.VideoGrabber1.PreviewZoomSize = 100
        Me.VideoGrabber1.QuickDeviceInitialization = False
        Me.VideoGrabber1.RawAudioSampleCapture = False
        Me.VideoGrabber1.RawCaptureAsyncEvent = True
        Me.VideoGrabber1.RawSampleCaptureLocation = CType(0, VidGrab.TRawSampleCaptureLocation)
        Me.VideoGrabber1.RawVideoSampleCapture = False
        Me.VideoGrabber1.RecordingAudioBitRate = -1
        Me.VideoGrabber1.RecordingBacktimedFramesCount = 0
        Me.VideoGrabber1.RecordingCanPause = False
        Me.VideoGrabber1.RecordingFileName = ""
        Me.VideoGrabber1.RecordingInNativeFormat = True
        Me.VideoGrabber1.RecordingMethod = CType(0, VidGrab.TRecordingMethod)
        Me.VideoGrabber1.RecordingOnMotion_Enabled = False
        Me.VideoGrabber1.RecordingOnMotion_MotionThreshold = 0.0R
        Me.VideoGrabber1.RecordingOnMotion_NoMotionPauseDelayMs = 5000
        Me.VideoGrabber1.RecordingPauseCreatesNewFile = False
        Me.VideoGrabber1.RecordingSize = CType(0, VidGrab.TRecordingSize)
        Me.VideoGrabber1.RecordingTimer = CType(0, VidGrab.TRecordingTimer)
        Me.VideoGrabber1.RecordingTimerInterval = 0
        Me.VideoGrabber1.RecordingVideoBitRate = -1
        Me.VideoGrabber1.Reencoding_IncludeAudioStream = True
        Me.VideoGrabber1.Reencoding_IncludeVideoStream = True
        Me.VideoGrabber1.Reencoding_Method = CType(1, VidGrab.TRecordingMethod)
        Me.VideoGrabber1.Reencoding_NewVideoClip = ""
        Me.VideoGrabber1.Reencoding_SourceVideoClip = ""
        Me.VideoGrabber1.Reencoding_StartFrame = CType(-1, Long)
        Me.VideoGrabber1.Reencoding_StartTime = CType(-1, Long)
        Me.VideoGrabber1.Reencoding_StopFrame = CType(-1, Long)
        Me.VideoGrabber1.Reencoding_StopTime = CType(-1, Long)
        Me.VideoGrabber1.Reencoding_UseAudioCompressor = False
        Me.VideoGrabber1.Reencoding_UseFrameGrabber = True
        Me.VideoGrabber1.Reencoding_UseVideoCompressor = False
        Me.VideoGrabber1.Reencoding_WMVOutput = False
        Me.VideoGrabber1.ScreenRecordingLayeredWindows = False
        Me.VideoGrabber1.ScreenRecordingMonitor = 0
        Me.VideoGrabber1.ScreenRecordingNonVisibleWindows = False
        Me.VideoGrabber1.ScreenRecordingThroughClipboard = False
        Me.VideoGrabber1.ScreenRecordingWithCursor = True
        Me.VideoGrabber1.SendToDV_DeviceIndex = -1
        Me.VideoGrabber1.Size = New System.Drawing.Size(320, 240)
        Me.VideoGrabber1.SpeakerBalance = 1931399424
        Me.VideoGrabber1.SpeakerControl = False
        Me.VideoGrabber1.SpeakerVolume = 1931399424
        Me.VideoGrabber1.StoragePath = "C:\ZenmeLia vdb\Output"
        Me.VideoGrabber1.StoreDeviceSettingsInRegistry = True
        Me.VideoGrabber1.SyncCommands = True
        Me.VideoGrabber1.SynchronizationRole = CType(0, VidGrab.TSynchronizationRole)
        Me.VideoGrabber1.Synchronized = False
        Me.VideoGrabber1.SyncPreview = CType(0, VidGrab.TSyncPreview)
        Me.VideoGrabber1.TabIndex = 17
        Me.VideoGrabber1.TextOverlay_Align = CType(0, VidGrab.TTextOverlayAlign)
        Me.VideoGrabber1.TextOverlay_BkColor = 16777215
        Me.VideoGrabber1.TextOverlay_Enabled = False
        Me.VideoGrabber1.TextOverlay_FontColor = 16776960
        Me.VideoGrabber1.TextOverlay_Left = 0
        Me.VideoGrabber1.TextOverlay_Right = -1
        Me.VideoGrabber1.TextOverlay_Scrolling = False
        Me.VideoGrabber1.TextOverlay_ScrollingSpeed = 1
        Me.VideoGrabber1.TextOverlay_Selector = 0
        Me.VideoGrabber1.TextOverlay_Shadow = True
        Me.VideoGrabber1.TextOverlay_ShadowColor = 0
        Me.VideoGrabber1.TextOverlay_ShadowDirection = CType(7, VidGrab.TCardinalDirection)
        Me.VideoGrabber1.TextOverlay_String = ""
        Me.VideoGrabber1.TextOverlay_Top = 0
        Me.VideoGrabber1.TextOverlay_Transparent = True
        Me.VideoGrabber1.ThirdPartyDeinterlacer = ""
        Me.VideoGrabber1.TranslateMouseCoordinates = True
        Me.VideoGrabber1.TunerFrequency = -1
        Me.VideoGrabber1.TunerMode = CType(0, VidGrab.TTunerMode)
        Me.VideoGrabber1.TVChannel = 0
        Me.VideoGrabber1.TVCountryCode = 0
        Me.VideoGrabber1.TVTunerInputType = CType(0, VidGrab.TTunerInputType)
        Me.VideoGrabber1.TVUseFrequencyOverrides = False
        Me.VideoGrabber1.UseClock = True
        Me.VideoGrabber1.VCRHorizontalLocking = False
        Me.VideoGrabber1.Version = "v8.7.2.5 (build 2013043002) - Copyright ©2013 Datastead"
        Me.VideoGrabber1.VideoCompression_DataRate = -1
        Me.VideoGrabber1.VideoCompression_KeyFrameRate = 15
        Me.VideoGrabber1.VideoCompression_PFramesPerKeyFrame = 0
        Me.VideoGrabber1.VideoCompression_Quality = 1.0R
        Me.VideoGrabber1.VideoCompression_WindowSize = -1
        Me.VideoGrabber1.VideoCompressor = 0
        Me.VideoGrabber1.VideoControlSettings = True
        Me.VideoGrabber1.VideoCursor = CType(0, VidGrab.TCursors)
        Me.VideoGrabber1.VideoDevice = -1
        Me.VideoGrabber1.VideoFormat = -1
        Me.VideoGrabber1.VideoFromImages_BitmapsSortedBy = CType(0, VidGrab.TFileSort)
        Me.VideoGrabber1.VideoFromImages_RepeatIndefinitely = False
        Me.VideoGrabber1.VideoFromImages_SourceDirectory = "C:\ZenmeLia vdb\Output"
        Me.VideoGrabber1.VideoFromImages_TemporaryFile = "SetOfBitmaps01.dat"
        Me.VideoGrabber1.VideoInput = -1
        Me.VideoGrabber1.VideoProcessing_Brightness = 0
        Me.VideoGrabber1.VideoProcessing_Contrast = 0
        Me.VideoGrabber1.VideoProcessing_Deinterlacing = CType(0, VidGrab.TVideoDeinterlacing)
        Me.VideoGrabber1.VideoProcessing_FlipHorizontal = False
        Me.VideoGrabber1.VideoProcessing_FlipVertical = False
        Me.VideoGrabber1.VideoProcessing_GrayScale = False
        Me.VideoGrabber1.VideoProcessing_Hue = 0
        Me.VideoGrabber1.VideoProcessing_InvertColors = False
        Me.VideoGrabber1.VideoProcessing_Pixellization = 1
        Me.VideoGrabber1.VideoProcessing_Rotation = CType(0, VidGrab.TVideoRotation)
        Me.VideoGrabber1.VideoProcessing_RotationCustomAngle = 45.5R
        Me.VideoGrabber1.VideoProcessing_Saturation = 0
        Me.VideoGrabber1.VideoQualitySettings = True
        Me.VideoGrabber1.VideoRenderer = CType(0, VidGrab.TVideoRenderer)
        Me.VideoGrabber1.VideoRendererExternal = CType(0, VidGrab.TVideoRendererExternal)
        Me.VideoGrabber1.VideoRendererExternalIndex = -1
        Me.VideoGrabber1.VideoSize = -1
        Me.VideoGrabber1.VideoSource = CType(0, VidGrab.TVideoSource)
        Me.VideoGrabber1.VideoSource_FileOrURL = ""
        Me.VideoGrabber1.VideoSource_FileOrURL_StartTime = CType(-1, Long)
        Me.VideoGrabber1.VideoSource_FileOrURL_StopTime = CType(-1, Long)
        Me.VideoGrabber1.VideoSubtype = -1
        Me.VideoGrabber1.VideoVisibleWhenStopped = False
        Me.VideoGrabber1.VirtualAudioStreamControl = -1
        Me.VideoGrabber1.VirtualVideoStreamControl = -1
        Me.VideoGrabber1.VuMeter = CType(0, VidGrab.TVuMeter)
        Me.VideoGrabber1.WebcamStillCaptureButton = CType(0, VidGrab.TWebcamStillCaptureButton)
        Me.VideoGrabber1.ZoomCoeff = 1000
        Me.VideoGrabber1.ZoomXCenter = 0
        Me.VideoGrabber1.ZoomYCenter = 0
        '
        'btnStream
        '
        Me.btnStream.Location = New System.Drawing.Point(8, 137)
        Me.btnStream.Name = "btnStream"
        Me.btnStream.Size = New System.Drawing.Size(75, 23)
        Me.btnStream.TabIndex = 16
        Me.btnStream.Text = "Stre&am"
        Me.ToolTip.SetToolTip(Me.btnStream, "Settings for the video stream.")
        '
        'btnLiveCameraSetup
        '
        Me.btnLiveCameraSetup.Location = New System.Drawing.Point(8, 108)
        Me.btnLiveCameraSetup.Name = "btnLiveCameraSetup"
        Me.btnLiveCameraSetup.Size = New System.Drawing.Size(75, 23)
        Me.btnLiveCameraSetup.TabIndex = 15
        Me.btnLiveCameraSetup.Text = "Set&Up"
        Me.ToolTip.SetToolTip(Me.btnLiveCameraSetup, "Settings for the camera.")
        '
        'btnLiveSelect
        '
        Me.btnLiveSelect.Location = New System.Drawing.Point(8, 21)
        Me.btnLiveSelect.Name = "btnLiveSelect"
        Me.btnLiveSelect.Size = New System.Drawing.Size(75, 23)
        Me.btnLiveSelect.TabIndex = 14
        Me.btnLiveSelect.Text = "S&elect"
        Me.ToolTip.SetToolTip(Me.btnLiveSelect, "Select the camera to be used.")
        '
        'btnLiveStop
        '
        Me.btnLiveStop.Location = New System.Drawing.Point(8, 79)
        Me.btnLiveStop.Name = "btnLiveStop"
        Me.btnLiveStop.Size = New System.Drawing.Size(75, 23)
        Me.btnLiveStop.TabIndex = 13
        Me.btnLiveStop.Text = "S&top"
        Me.ToolTip.SetToolTip(Me.btnLiveStop, "Stop display of the video")
        '
        'btnLiveCopy
        '
        Me.btnLiveCopy.Location = New System.Drawing.Point(8, 166)
        Me.btnLiveCopy.Name = "btnLiveCopy"
        Me.btnLiveCopy.Size = New System.Drawing.Size(75, 23)
        Me.btnLiveCopy.TabIndex = 12
        Me.btnLiveCopy.Text = "C&opy"
        Me.ToolTip.SetToolTip(Me.btnLiveCopy, "Copy the image to the Windows clipboard")
        '
        'btnLiveStart
        '
        Me.btnLiveStart.Location = New System.Drawing.Point(8, 50)
        Me.btnLiveStart.Name = "btnLiveStart"
        Me.btnLiveStart.Size = New System.Drawing.Size(75, 23)
        Me.btnLiveStart.TabIndex = 11
        Me.btnLiveStart.Text = "Sta&rt"
        Me.ToolTip.SetToolTip(Me.btnLiveStart, "Start display of the video")
        '
        'btnLiveSaveBMP
        '
        Me.btnLiveSaveBMP.Location = New System.Drawing.Point(8, 195)
        Me.btnLiveSaveBMP.Name = "btnLiveSaveBMP"
        Me.btnLiveSaveBMP.Size = New System.Drawing.Size(75, 23)
        Me.btnLiveSaveBMP.TabIndex = 10
        Me.btnLiveSaveBMP.Text = "&Save BMP"
        Me.ToolTip.SetToolTip(Me.btnLiveSaveBMP, "Write a snapshot of the video to a BMP file")
        '
        'tabGrid
        '
        Me.tabGrid.Controls.Add(Me.panelGrid)
        Me.tabGrid.Controls.Add(Me.GroupBox1)
        Me.tabGrid.Location = New System.Drawing.Point(4, 22)
        Me.tabGrid.Name = "tabGrid"
        Me.tabGrid.Size = New System.Drawing.Size(556, 292)
        Me.tabGrid.TabIndex = 5
        Me.tabGrid.Text = "Grid"
        Me.tabGrid.UseVisualStyleBackColor = True
        '
        'panelGrid
        '
        Me.panelGrid.AutoScroll = True
        Me.panelGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelGrid.Controls.Add(Me.picGrid)
        Me.panelGrid.Location = New System.Drawing.Point(200, 13)
        Me.panelGrid.Name = "panelGrid"
        Me.panelGrid.Size = New System.Drawing.Size(295, 214)
        Me.panelGrid.TabIndex = 2
        '
        'picGrid
        '
        Me.picGrid.ContextMenu = Me.ContextMenuImage
        Me.picGrid.Location = New System.Drawing.Point(0, 0)
        Me.picGrid.Name = "picGrid"
        Me.picGrid.Size = New System.Drawing.Size(288, 207)
        Me.picGrid.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picGrid.TabIndex = 1
        Me.picGrid.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnGridMaximize)
        Me.GroupBox1.Controls.Add(Me.chkCreateGridComponent)
        Me.GroupBox1.Controls.Add(Me.gbGridStyle)
        Me.GroupBox1.Controls.Add(Me.chkCreateGridImage)
        Me.GroupBox1.Controls.Add(Me.txtGridSpacing)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.btnGridCancel)
        Me.GroupBox1.Controls.Add(Me.btnGridZoomIn)
        Me.GroupBox1.Controls.Add(Me.btnGridSetBackRight)
        Me.GroupBox1.Controls.Add(Me.btnGridSetFrontLeft)
        Me.GroupBox1.Controls.Add(Me.btnCreateGridComponent)
        Me.GroupBox1.Controls.Add(Me.btnGridZoomOut)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(177, 280)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'btnGridMaximize
        '
        Me.btnGridMaximize.Location = New System.Drawing.Point(6, 135)
        Me.btnGridMaximize.Name = "btnGridMaximize"
        Me.btnGridMaximize.Size = New System.Drawing.Size(90, 23)
        Me.btnGridMaximize.TabIndex = 29
        Me.btnGridMaximize.Text = "&Maximize"
        Me.ToolTip.SetToolTip(Me.btnGridMaximize, "This button undocks the Image Pane and maximizes display size")
        '
        'chkCreateGridComponent
        '
        Me.chkCreateGridComponent.AutoSize = True
        Me.chkCreateGridComponent.Checked = True
        Me.chkCreateGridComponent.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCreateGridComponent.Enabled = False
        Me.chkCreateGridComponent.Location = New System.Drawing.Point(103, 139)
        Me.chkCreateGridComponent.Name = "chkCreateGridComponent"
        Me.chkCreateGridComponent.Size = New System.Drawing.Size(53, 17)
        Me.chkCreateGridComponent.TabIndex = 28
        Me.chkCreateGridComponent.Text = "Comp"
        Me.ToolTip.SetToolTip(Me.chkCreateGridComponent, "Check this box to create a new grid component based on the Back Right and Front L" & _
        "eft positions and the Grid Spacing")
        Me.chkCreateGridComponent.UseVisualStyleBackColor = True
        '
        'gbGridStyle
        '
        Me.gbGridStyle.Controls.Add(Me.rbGridSideBySide)
        Me.gbGridStyle.Controls.Add(Me.rbPinGrid)
        Me.gbGridStyle.Controls.Add(Me.rbGridNone)
        Me.gbGridStyle.Controls.Add(Me.rbGridDifference)
        Me.gbGridStyle.Controls.Add(Me.rbGridMerge)
        Me.gbGridStyle.Controls.Add(Me.rbGridCurrent)
        Me.gbGridStyle.Location = New System.Drawing.Point(7, 191)
        Me.gbGridStyle.Name = "gbGridStyle"
        Me.gbGridStyle.Size = New System.Drawing.Size(164, 89)
        Me.gbGridStyle.TabIndex = 27
        Me.gbGridStyle.TabStop = False
        Me.gbGridStyle.Text = "Grid Display"
        '
        'rbGridSideBySide
        '
        Me.rbGridSideBySide.AutoSize = True
        Me.rbGridSideBySide.Location = New System.Drawing.Point(72, 64)
        Me.rbGridSideBySide.Name = "rbGridSideBySide"
        Me.rbGridSideBySide.Size = New System.Drawing.Size(85, 17)
        Me.rbGridSideBySide.TabIndex = 5
        Me.rbGridSideBySide.Text = "Side By Side"
        Me.ToolTip.SetToolTip(Me.rbGridSideBySide, "Displays the grid information for the merge scan and the currently selected scan " & _
        "next to each other")
        Me.rbGridSideBySide.UseVisualStyleBackColor = True
        '
        'rbPinGrid
        '
        Me.rbPinGrid.AutoSize = True
        Me.rbPinGrid.Location = New System.Drawing.Point(7, 64)
        Me.rbPinGrid.Name = "rbPinGrid"
        Me.rbPinGrid.Size = New System.Drawing.Size(55, 17)
        Me.rbPinGrid.TabIndex = 4
        Me.rbPinGrid.TabStop = True
        Me.rbPinGrid.Text = "Pin #s"
        Me.ToolTip.SetToolTip(Me.rbPinGrid, "Displays the component pin numbers")
        Me.rbPinGrid.UseVisualStyleBackColor = True
        '
        'rbGridNone
        '
        Me.rbGridNone.AutoSize = True
        Me.rbGridNone.Checked = True
        Me.rbGridNone.Location = New System.Drawing.Point(6, 19)
        Me.rbGridNone.Name = "rbGridNone"
        Me.rbGridNone.Size = New System.Drawing.Size(51, 17)
        Me.rbGridNone.TabIndex = 3
        Me.rbGridNone.TabStop = True
        Me.rbGridNone.Text = "None"
        Me.ToolTip.SetToolTip(Me.rbGridNone, "Turns off display of grid information")
        Me.rbGridNone.UseVisualStyleBackColor = True
        '
        'rbGridDifference
        '
        Me.rbGridDifference.AutoSize = True
        Me.rbGridDifference.Location = New System.Drawing.Point(72, 41)
        Me.rbGridDifference.Name = "rbGridDifference"
        Me.rbGridDifference.Size = New System.Drawing.Size(77, 17)
        Me.rbGridDifference.TabIndex = 2
        Me.rbGridDifference.Text = "Merge Diff."
        Me.ToolTip.SetToolTip(Me.rbGridDifference, "Displays the grid information for the currently selected scan compared to the mer" & _
        "ge scan")
        Me.rbGridDifference.UseVisualStyleBackColor = True
        '
        'rbGridMerge
        '
        Me.rbGridMerge.AutoSize = True
        Me.rbGridMerge.Location = New System.Drawing.Point(72, 19)
        Me.rbGridMerge.Name = "rbGridMerge"
        Me.rbGridMerge.Size = New System.Drawing.Size(55, 17)
        Me.rbGridMerge.TabIndex = 1
        Me.rbGridMerge.Text = "Merge"
        Me.ToolTip.SetToolTip(Me.rbGridMerge, "Displays the grid information for the merge scan")
        Me.rbGridMerge.UseVisualStyleBackColor = True
        '
        'rbGridCurrent
        '
        Me.rbGridCurrent.AutoSize = True
        Me.rbGridCurrent.Location = New System.Drawing.Point(7, 41)
        Me.rbGridCurrent.Name = "rbGridCurrent"
        Me.rbGridCurrent.Size = New System.Drawing.Size(59, 17)
        Me.rbGridCurrent.TabIndex = 0
        Me.rbGridCurrent.Text = "Current"
        Me.ToolTip.SetToolTip(Me.rbGridCurrent, "Displays the grid information for the currently selected scan")
        Me.rbGridCurrent.UseVisualStyleBackColor = True
        '
        'chkCreateGridImage
        '
        Me.chkCreateGridImage.AutoSize = True
        Me.chkCreateGridImage.Checked = True
        Me.chkCreateGridImage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCreateGridImage.Enabled = False
        Me.chkCreateGridImage.Location = New System.Drawing.Point(103, 108)
        Me.chkCreateGridImage.Name = "chkCreateGridImage"
        Me.chkCreateGridImage.Size = New System.Drawing.Size(55, 17)
        Me.chkCreateGridImage.TabIndex = 26
        Me.chkCreateGridImage.Text = "Image"
        Me.ToolTip.SetToolTip(Me.chkCreateGridImage, "Check this box to create or update the grid component image based on the Back Rig" & _
        "ht and Front Left positions")
        Me.chkCreateGridImage.UseVisualStyleBackColor = True
        '
        'txtGridSpacing
        '
        Me.txtGridSpacing.Enabled = False
        Me.txtGridSpacing.Location = New System.Drawing.Point(79, 164)
        Me.txtGridSpacing.Name = "txtGridSpacing"
        Me.txtGridSpacing.Size = New System.Drawing.Size(92, 20)
        Me.txtGridSpacing.TabIndex = 25
        Me.ToolTip.SetToolTip(Me.txtGridSpacing, "Set the spacing of the grid to be created in the currently selected unit of measu" & _
        "re")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 167)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 13)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Grid Spacing:"
        '
        'btnGridCancel
        '
        Me.btnGridCancel.Enabled = False
        Me.btnGridCancel.Location = New System.Drawing.Point(6, 104)
        Me.btnGridCancel.Name = "btnGridCancel"
        Me.btnGridCancel.Size = New System.Drawing.Size(90, 23)
        Me.btnGridCancel.TabIndex = 22
        Me.btnGridCancel.Text = "&Cancel"
        Me.ToolTip.SetToolTip(Me.btnGridCancel, resources.GetString("btnGridCancel.ToolTip"))
        '
        'btnGridZoomIn
        '
        Me.btnGridZoomIn.Location = New System.Drawing.Point(102, 19)
        Me.btnGridZoomIn.Name = "btnGridZoomIn"
        Me.btnGridZoomIn.Size = New System.Drawing.Size(71, 23)
        Me.btnGridZoomIn.TabIndex = 21
        Me.btnGridZoomIn.Text = "Zoom &In"
        Me.ToolTip.SetToolTip(Me.btnGridZoomIn, "Zooms the image to the next zoom In level")
        '
        'btnGridSetBackRight
        '
        Me.btnGridSetBackRight.Location = New System.Drawing.Point(6, 19)
        Me.btnGridSetBackRight.Name = "btnGridSetBackRight"
        Me.btnGridSetBackRight.Size = New System.Drawing.Size(90, 23)
        Me.btnGridSetBackRight.TabIndex = 17
        Me.btnGridSetBackRight.Text = "Set &Back Right"
        Me.ToolTip.SetToolTip(Me.btnGridSetBackRight, "Use the Prober pane to position the Prober at the back right corner then click th" & _
        "is button")
        '
        'btnGridSetFrontLeft
        '
        Me.btnGridSetFrontLeft.Location = New System.Drawing.Point(6, 48)
        Me.btnGridSetFrontLeft.Name = "btnGridSetFrontLeft"
        Me.btnGridSetFrontLeft.Size = New System.Drawing.Size(90, 23)
        Me.btnGridSetFrontLeft.TabIndex = 18
        Me.btnGridSetFrontLeft.Text = "Set &Front Left"
        Me.ToolTip.SetToolTip(Me.btnGridSetFrontLeft, "Use the Prober pane to position the Prober at the front left corner then click th" & _
        "is button")
        '
        'btnCreateGridComponent
        '
        Me.btnCreateGridComponent.Enabled = False
        Me.btnCreateGridComponent.Location = New System.Drawing.Point(6, 75)
        Me.btnCreateGridComponent.Name = "btnCreateGridComponent"
        Me.btnCreateGridComponent.Size = New System.Drawing.Size(90, 23)
        Me.btnCreateGridComponent.TabIndex = 19
        Me.btnCreateGridComponent.Text = "Create &Grid "
        Me.ToolTip.SetToolTip(Me.btnCreateGridComponent, resources.GetString("btnCreateGridComponent.ToolTip"))
        '
        'btnGridZoomOut
        '
        Me.btnGridZoomOut.Location = New System.Drawing.Point(102, 48)
        Me.btnGridZoomOut.Name = "btnGridZoomOut"
        Me.btnGridZoomOut.Size = New System.Drawing.Size(71, 23)
        Me.btnGridZoomOut.TabIndex = 20
        Me.btnGridZoomOut.Text = "Zoom &Out"
        Me.ToolTip.SetToolTip(Me.btnGridZoomOut, "Zooms the image to the next zoom Out level")
        '
        'tabImage
        '
        Me.tabImage.Controls.Add(Me.panelImage)
        Me.tabImage.Controls.Add(Me.Panel2)
        Me.tabImage.Location = New System.Drawing.Point(4, 22)
        Me.tabImage.Name = "tabImage"
        Me.tabImage.Size = New System.Drawing.Size(556, 292)
        Me.tabImage.TabIndex = 0
        Me.tabImage.Text = "Image"
        Me.tabImage.ToolTipText = "Creates and displays a top or bottom image of the entire board"
        Me.tabImage.UseVisualStyleBackColor = True
        '
        'panelImage
        '
        Me.panelImage.AutoScroll = True
        Me.panelImage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelImage.Controls.Add(Me.picImage)
        Me.panelImage.Location = New System.Drawing.Point(218, 15)
        Me.panelImage.Name = "panelImage"
        Me.panelImage.Size = New System.Drawing.Size(218, 174)
        Me.panelImage.TabIndex = 26
        '
        'picImage
        '
        Me.picImage.ContextMenu = Me.ContextMenuImage
        Me.picImage.Location = New System.Drawing.Point(-2, -2)
        Me.picImage.Name = "picImage"
        Me.picImage.Size = New System.Drawing.Size(214, 170)
        Me.picImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picImage.TabIndex = 0
        Me.picImage.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.btnImageMaximize)
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Controls.Add(Me.lblSide)
        Me.Panel2.Controls.Add(Me.btnImageFlip)
        Me.Panel2.Controls.Add(Me.btnCancel)
        Me.Panel2.Controls.Add(Me.btnZoomIn)
        Me.Panel2.Controls.Add(Me.btnBackRight)
        Me.Panel2.Controls.Add(Me.btnFrontLeft)
        Me.Panel2.Controls.Add(Me.btnCreateImage)
        Me.Panel2.Controls.Add(Me.btnZoomOut)
        Me.Panel2.Location = New System.Drawing.Point(4, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(177, 265)
        Me.Panel2.TabIndex = 14
        '
        'btnImageMaximize
        '
        Me.btnImageMaximize.Location = New System.Drawing.Point(4, 119)
        Me.btnImageMaximize.Name = "btnImageMaximize"
        Me.btnImageMaximize.Size = New System.Drawing.Size(95, 23)
        Me.btnImageMaximize.TabIndex = 30
        Me.btnImageMaximize.Text = "&Maximize"
        Me.ToolTip.SetToolTip(Me.btnImageMaximize, "This button undocks the Image Pane and maximizes display size")
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbImageReading)
        Me.GroupBox2.Controls.Add(Me.rbImageSideBySide)
        Me.GroupBox2.Controls.Add(Me.RbImageMergeDiff)
        Me.GroupBox2.Controls.Add(Me.rbImageMerge)
        Me.GroupBox2.Controls.Add(Me.lblImagePosition)
        Me.GroupBox2.Controls.Add(Me.rbImageNone)
        Me.GroupBox2.Controls.Add(Me.rbImageCurrent)
        Me.GroupBox2.Controls.Add(Me.rbImageComp)
        Me.GroupBox2.Location = New System.Drawing.Point(4, 148)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(164, 115)
        Me.GroupBox2.TabIndex = 28
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Component Display"
        '
        'rbImageReading
        '
        Me.rbImageReading.AutoSize = True
        Me.rbImageReading.Location = New System.Drawing.Point(71, 19)
        Me.rbImageReading.Name = "rbImageReading"
        Me.rbImageReading.Size = New System.Drawing.Size(65, 17)
        Me.rbImageReading.TabIndex = 9
        Me.rbImageReading.Text = "Reading"
        Me.ToolTip.SetToolTip(Me.rbImageReading, "Displays the grid information for the currently selected scan")
        Me.rbImageReading.UseVisualStyleBackColor = True
        '
        'rbImageSideBySide
        '
        Me.rbImageSideBySide.AutoSize = True
        Me.rbImageSideBySide.Location = New System.Drawing.Point(71, 87)
        Me.rbImageSideBySide.Name = "rbImageSideBySide"
        Me.rbImageSideBySide.Size = New System.Drawing.Size(85, 17)
        Me.rbImageSideBySide.TabIndex = 8
        Me.rbImageSideBySide.Text = "Side By Side"
        Me.ToolTip.SetToolTip(Me.rbImageSideBySide, "Displays the grid information for the merge scan and the currently selected scan " & _
        "next to each other")
        Me.rbImageSideBySide.UseVisualStyleBackColor = True
        '
        'RbImageMergeDiff
        '
        Me.RbImageMergeDiff.AutoSize = True
        Me.RbImageMergeDiff.Location = New System.Drawing.Point(71, 64)
        Me.RbImageMergeDiff.Name = "RbImageMergeDiff"
        Me.RbImageMergeDiff.Size = New System.Drawing.Size(77, 17)
        Me.RbImageMergeDiff.TabIndex = 7
        Me.RbImageMergeDiff.Text = "Merge Diff."
        Me.ToolTip.SetToolTip(Me.RbImageMergeDiff, "Displays the grid information for the currently selected scan compared to the mer" & _
        "ge scan")
        Me.RbImageMergeDiff.UseVisualStyleBackColor = True
        '
        'rbImageMerge
        '
        Me.rbImageMerge.AutoSize = True
        Me.rbImageMerge.Location = New System.Drawing.Point(71, 42)
        Me.rbImageMerge.Name = "rbImageMerge"
        Me.rbImageMerge.Size = New System.Drawing.Size(55, 17)
        Me.rbImageMerge.TabIndex = 6
        Me.rbImageMerge.Text = "Merge"
        Me.ToolTip.SetToolTip(Me.rbImageMerge, "Displays the grid information for the merge scan")
        Me.rbImageMerge.UseVisualStyleBackColor = True
        '
        'lblImagePosition
        '
        Me.lblImagePosition.AutoSize = True
        Me.lblImagePosition.Location = New System.Drawing.Point(6, 91)
        Me.lblImagePosition.Name = "lblImagePosition"
        Me.lblImagePosition.Size = New System.Drawing.Size(0, 13)
        Me.lblImagePosition.TabIndex = 17
        '
        'rbImageNone
        '
        Me.rbImageNone.AutoSize = True
        Me.rbImageNone.Checked = True
        Me.rbImageNone.Location = New System.Drawing.Point(6, 19)
        Me.rbImageNone.Name = "rbImageNone"
        Me.rbImageNone.Size = New System.Drawing.Size(51, 17)
        Me.rbImageNone.TabIndex = 3
        Me.rbImageNone.TabStop = True
        Me.rbImageNone.Text = "None"
        Me.ToolTip.SetToolTip(Me.rbImageNone, "Turns off display of image information")
        Me.rbImageNone.UseVisualStyleBackColor = True
        '
        'rbImageCurrent
        '
        Me.rbImageCurrent.AutoSize = True
        Me.rbImageCurrent.Location = New System.Drawing.Point(6, 42)
        Me.rbImageCurrent.Name = "rbImageCurrent"
        Me.rbImageCurrent.Size = New System.Drawing.Size(59, 17)
        Me.rbImageCurrent.TabIndex = 1
        Me.rbImageCurrent.Text = "Current"
        Me.ToolTip.SetToolTip(Me.rbImageCurrent, "Displays the image information for the currently selected scan")
        Me.rbImageCurrent.UseVisualStyleBackColor = True
        '
        'rbImageComp
        '
        Me.rbImageComp.AutoSize = True
        Me.rbImageComp.Location = New System.Drawing.Point(6, 65)
        Me.rbImageComp.Name = "rbImageComp"
        Me.rbImageComp.Size = New System.Drawing.Size(57, 17)
        Me.rbImageComp.TabIndex = 0
        Me.rbImageComp.Text = "Comps"
        Me.ToolTip.SetToolTip(Me.rbImageComp, "Displays the component names")
        Me.rbImageComp.UseVisualStyleBackColor = True
        '
        'lblSide
        '
        Me.lblSide.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSide.Location = New System.Drawing.Point(102, 94)
        Me.lblSide.Name = "lblSide"
        Me.lblSide.Size = New System.Drawing.Size(65, 18)
        Me.lblSide.TabIndex = 21
        '
        'btnImageFlip
        '
        Me.btnImageFlip.Location = New System.Drawing.Point(99, 61)
        Me.btnImageFlip.Name = "btnImageFlip"
        Me.btnImageFlip.Size = New System.Drawing.Size(69, 23)
        Me.btnImageFlip.TabIndex = 18
        Me.btnImageFlip.Text = "F&lip"
        Me.btnImageFlip.UseVisualStyleBackColor = True
        Me.btnImageFlip.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.Enabled = False
        Me.btnCancel.Location = New System.Drawing.Point(4, 90)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(95, 23)
        Me.btnCancel.TabIndex = 16
        Me.btnCancel.Text = "&Cancel"
        Me.ToolTip.SetToolTip(Me.btnCancel, "This button cancels the Create Image process.")
        '
        'btnZoomIn
        '
        Me.btnZoomIn.Location = New System.Drawing.Point(99, 3)
        Me.btnZoomIn.Name = "btnZoomIn"
        Me.btnZoomIn.Size = New System.Drawing.Size(71, 23)
        Me.btnZoomIn.TabIndex = 14
        Me.btnZoomIn.Text = "Zoom &In"
        Me.ToolTip.SetToolTip(Me.btnZoomIn, "Zooms the image to the next zoom In level")
        '
        'btnBackRight
        '
        Me.btnBackRight.Location = New System.Drawing.Point(3, 3)
        Me.btnBackRight.Name = "btnBackRight"
        Me.btnBackRight.Size = New System.Drawing.Size(96, 23)
        Me.btnBackRight.TabIndex = 5
        Me.btnBackRight.Text = "Set &Back Right"
        Me.ToolTip.SetToolTip(Me.btnBackRight, "Use the Prober pane to position the Prober at the back right corner then click th" & _
        "is button")
        '
        'btnFrontLeft
        '
        Me.btnFrontLeft.Location = New System.Drawing.Point(4, 32)
        Me.btnFrontLeft.Name = "btnFrontLeft"
        Me.btnFrontLeft.Size = New System.Drawing.Size(95, 23)
        Me.btnFrontLeft.TabIndex = 6
        Me.btnFrontLeft.Text = "Set &Front Left"
        Me.ToolTip.SetToolTip(Me.btnFrontLeft, "Use the Prober pane to position the Prober at the front left corner then click th" & _
        "is button")
        '
        'btnCreateImage
        '
        Me.btnCreateImage.Enabled = False
        Me.btnCreateImage.Location = New System.Drawing.Point(4, 61)
        Me.btnCreateImage.Name = "btnCreateImage"
        Me.btnCreateImage.Size = New System.Drawing.Size(95, 23)
        Me.btnCreateImage.TabIndex = 7
        Me.btnCreateImage.Text = "Create &Image"
        Me.ToolTip.SetToolTip(Me.btnCreateImage, resources.GetString("btnCreateImage.ToolTip"))
        '
        'btnZoomOut
        '
        Me.btnZoomOut.Location = New System.Drawing.Point(99, 32)
        Me.btnZoomOut.Name = "btnZoomOut"
        Me.btnZoomOut.Size = New System.Drawing.Size(71, 23)
        Me.btnZoomOut.TabIndex = 13
        Me.btnZoomOut.Text = "Zoom &Out"
        Me.ToolTip.SetToolTip(Me.btnZoomOut, "Zooms the image to the next zoom Out level")
        '
        'tabInstructions
        '
        Me.tabInstructions.Controls.Add(Me.btnInstructionsRefresh)
        Me.tabInstructions.Controls.Add(Me.btnInstructionsLoadFile)
        Me.tabInstructions.Controls.Add(Me.recImageInstructions)
        Me.tabInstructions.Controls.Add(Me.rtbInstructions)
        Me.tabInstructions.Controls.Add(Me.btnInstructionsUpdate)
        Me.tabInstructions.Controls.Add(Me.gbInstructionsLevel)
        Me.tabInstructions.Controls.Add(Me.lblLevelInfo)
        Me.tabInstructions.Location = New System.Drawing.Point(4, 22)
        Me.tabInstructions.Name = "tabInstructions"
        Me.tabInstructions.Size = New System.Drawing.Size(556, 292)
        Me.tabInstructions.TabIndex = 6
        Me.tabInstructions.Text = "Instructions"
        Me.tabInstructions.UseVisualStyleBackColor = True
        '
        'btnInstructionsRefresh
        '
        Me.btnInstructionsRefresh.Location = New System.Drawing.Point(8, 139)
        Me.btnInstructionsRefresh.Name = "btnInstructionsRefresh"
        Me.btnInstructionsRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnInstructionsRefresh.TabIndex = 8
        Me.btnInstructionsRefresh.Text = "Refresh"
        Me.ToolTip.SetToolTip(Me.btnInstructionsRefresh, "Update Instructions to the selected tree item")
        Me.btnInstructionsRefresh.UseVisualStyleBackColor = True
        '
        'btnInstructionsLoadFile
        '
        Me.btnInstructionsLoadFile.Location = New System.Drawing.Point(8, 168)
        Me.btnInstructionsLoadFile.Name = "btnInstructionsLoadFile"
        Me.btnInstructionsLoadFile.Size = New System.Drawing.Size(75, 23)
        Me.btnInstructionsLoadFile.TabIndex = 7
        Me.btnInstructionsLoadFile.Text = "Load File"
        Me.ToolTip.SetToolTip(Me.btnInstructionsLoadFile, "Load RTF file")
        Me.btnInstructionsLoadFile.UseVisualStyleBackColor = True
        '
        'recImageInstructions
        '
        Me.recImageInstructions.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Draft
        Me.recImageInstructions.Location = New System.Drawing.Point(185, 39)
        Me.recImageInstructions.Name = "recImageInstructions"
        Me.recImageInstructions.Size = New System.Drawing.Size(324, 211)
        Me.recImageInstructions.TabIndex = 6
        '
        'rtbInstructions
        '
        Me.rtbInstructions.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.rtbInstructions.EnableAutoDragDrop = True
        Me.rtbInstructions.Location = New System.Drawing.Point(153, 23)
        Me.rtbInstructions.Name = "rtbInstructions"
        Me.rtbInstructions.Size = New System.Drawing.Size(395, 264)
        Me.rtbInstructions.TabIndex = 4
        Me.rtbInstructions.Text = ""
        '
        'btnInstructionsUpdate
        '
        Me.btnInstructionsUpdate.Location = New System.Drawing.Point(8, 197)
        Me.btnInstructionsUpdate.Name = "btnInstructionsUpdate"
        Me.btnInstructionsUpdate.Size = New System.Drawing.Size(75, 23)
        Me.btnInstructionsUpdate.TabIndex = 3
        Me.btnInstructionsUpdate.Text = "Update"
        Me.ToolTip.SetToolTip(Me.btnInstructionsUpdate, "Update Instructions to the selected tree item")
        Me.btnInstructionsUpdate.UseVisualStyleBackColor = True
        '
        'gbInstructionsLevel
        '
        Me.gbInstructionsLevel.Controls.Add(Me.rbInstructionsPin)
        Me.gbInstructionsLevel.Controls.Add(Me.rbInstructionsCompNet)
        Me.gbInstructionsLevel.Controls.Add(Me.rbInstructionsSequence)
        Me.gbInstructionsLevel.Controls.Add(Me.rbInstructionsBoard)
        Me.gbInstructionsLevel.Location = New System.Drawing.Point(8, 23)
        Me.gbInstructionsLevel.Name = "gbInstructionsLevel"
        Me.gbInstructionsLevel.Size = New System.Drawing.Size(138, 110)
        Me.gbInstructionsLevel.TabIndex = 2
        Me.gbInstructionsLevel.TabStop = False
        Me.gbInstructionsLevel.Text = "Level"
        '
        'rbInstructionsPin
        '
        Me.rbInstructionsPin.AutoSize = True
        Me.rbInstructionsPin.Location = New System.Drawing.Point(7, 85)
        Me.rbInstructionsPin.Name = "rbInstructionsPin"
        Me.rbInstructionsPin.Size = New System.Drawing.Size(40, 17)
        Me.rbInstructionsPin.TabIndex = 3
        Me.rbInstructionsPin.TabStop = True
        Me.rbInstructionsPin.Text = "Pin"
        Me.rbInstructionsPin.UseVisualStyleBackColor = True
        '
        'rbInstructionsCompNet
        '
        Me.rbInstructionsCompNet.AutoSize = True
        Me.rbInstructionsCompNet.Location = New System.Drawing.Point(6, 62)
        Me.rbInstructionsCompNet.Name = "rbInstructionsCompNet"
        Me.rbInstructionsCompNet.Size = New System.Drawing.Size(74, 17)
        Me.rbInstructionsCompNet.TabIndex = 2
        Me.rbInstructionsCompNet.TabStop = True
        Me.rbInstructionsCompNet.Text = "Comp/Net"
        Me.rbInstructionsCompNet.UseVisualStyleBackColor = True
        '
        'rbInstructionsSequence
        '
        Me.rbInstructionsSequence.AutoSize = True
        Me.rbInstructionsSequence.Location = New System.Drawing.Point(7, 39)
        Me.rbInstructionsSequence.Name = "rbInstructionsSequence"
        Me.rbInstructionsSequence.Size = New System.Drawing.Size(74, 17)
        Me.rbInstructionsSequence.TabIndex = 1
        Me.rbInstructionsSequence.TabStop = True
        Me.rbInstructionsSequence.Text = "Sequence"
        Me.rbInstructionsSequence.UseVisualStyleBackColor = True
        '
        'rbInstructionsBoard
        '
        Me.rbInstructionsBoard.AutoSize = True
        Me.rbInstructionsBoard.Location = New System.Drawing.Point(7, 16)
        Me.rbInstructionsBoard.Name = "rbInstructionsBoard"
        Me.rbInstructionsBoard.Size = New System.Drawing.Size(53, 17)
        Me.rbInstructionsBoard.TabIndex = 0
        Me.rbInstructionsBoard.TabStop = True
        Me.rbInstructionsBoard.Text = "Board"
        Me.rbInstructionsBoard.UseVisualStyleBackColor = True
        '
        'lblLevelInfo
        '
        Me.lblLevelInfo.Location = New System.Drawing.Point(150, 7)
        Me.lblLevelInfo.Name = "lblLevelInfo"
        Me.lblLevelInfo.Size = New System.Drawing.Size(406, 13)
        Me.lblLevelInfo.TabIndex = 1
        Me.lblLevelInfo.Text = "Label1"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.Filter = "Bitmap Files (*.BMP)|*.BMP|All Files (*.*)|*.*"
        '
        'SaveFileDialog
        '
        Me.SaveFileDialog.Filter = "Bitmap Files (*.bmp)|*.bmp"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(7, 16)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(53, 17)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Board"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'FormImage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(564, 318)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl)
        Me.Enabled = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormImage"
        Me.ShowInTaskbar = False
        Me.Text = "Image"
        Me.TabControl.ResumeLayout(False)
        Me.tabCAD.ResumeLayout(False)
        Me.pCADEvrenia.ResumeLayout(False)
        Me.pCADEvrenia.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tabFile.ResumeLayout(False)
        Me.panelFile.ResumeLayout(False)
        CType(Me.picFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabViewPCB.ResumeLayout(False)
        Me.panelPCB.ResumeLayout(False)
        CType(Me.picPCB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabLiveCamera.ResumeLayout(False)
        Me.tabGrid.ResumeLayout(False)
        Me.panelGrid.ResumeLayout(False)
        CType(Me.picGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gbGridStyle.ResumeLayout(False)
        Me.gbGridStyle.PerformLayout()
        Me.tabImage.ResumeLayout(False)
        Me.panelImage.ResumeLayout(False)
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tabInstructions.ResumeLayout(False)
        Me.gbInstructionsLevel.ResumeLayout(False)
        Me.gbInstructionsLevel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
