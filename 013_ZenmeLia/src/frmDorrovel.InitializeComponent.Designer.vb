Partial Class frmDorrovel
	Inherits System.Windows.Forms.Form

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDorrovel))
		Me.MainMenu = New System.Windows.Forms.MainMenu(Me.components)
		Me.mnuFile = New System.Windows.Forms.MenuItem()
		Me.mnuNew = New System.Windows.Forms.MenuItem()
		Me.mnuOpen = New System.Windows.Forms.MenuItem()
		Me.mnuSaveAs = New System.Windows.Forms.MenuItem()
		Me.mnuFileSaveCopy = New System.Windows.Forms.MenuItem()
		Me.mnuClose = New System.Windows.Forms.MenuItem()
		Me.MenuItem9 = New System.Windows.Forms.MenuItem()
		Me.mnuFileConvert = New System.Windows.Forms.MenuItem()
		Me.mnuFileConvertMDB = New System.Windows.Forms.MenuItem()
		Me.mnuFileConvertHBK = New System.Windows.Forms.MenuItem()
		Me.mnuFileConvertSystemDBF = New System.Windows.Forms.MenuItem()
		Me.mnuImport = New System.Windows.Forms.MenuItem()
		Me.mnuImportSOLRAZO = New System.Windows.Forms.MenuItem()
		Me.mnuImportEvreniaXML = New System.Windows.Forms.MenuItem()
		Me.mnuImportDorrovelHat = New System.Windows.Forms.MenuItem()
		Me.mnuFileExportSOLRAZO = New System.Windows.Forms.MenuItem()
		Me.mnuRepair = New System.Windows.Forms.MenuItem()
		Me.MenuItem12 = New System.Windows.Forms.MenuItem()
		Me.mnuRecentFiles = New System.Windows.Forms.MenuItem()
		Me.MenuItem15 = New System.Windows.Forms.MenuItem()
		Me.mnuExit = New System.Windows.Forms.MenuItem()
		Me.mnuHWEdit = New System.Windows.Forms.MenuItem()
		Me.mnuAddNew = New System.Windows.Forms.MenuItem()
		Me.mnuEdit = New System.Windows.Forms.MenuItem()
		Me.mnuDelete = New System.Windows.Forms.MenuItem()
		Me.mnuInsert = New System.Windows.Forms.MenuItem()
		Me.MenuItem3 = New System.Windows.Forms.MenuItem()
		Me.mnuRepeat = New System.Windows.Forms.MenuItem()
		Me.mnuBuild = New System.Windows.Forms.MenuItem()
		Me.MenuItem4 = New System.Windows.Forms.MenuItem()
		Me.mnuCopy = New System.Windows.Forms.MenuItem()
		Me.mnuPaste = New System.Windows.Forms.MenuItem()
		Me.mnuCut = New System.Windows.Forms.MenuItem()
		Me.mnuSelectAll = New System.Windows.Forms.MenuItem()
		Me.MenuItem10 = New System.Windows.Forms.MenuItem()
		Me.mnuDeleteSignatures = New System.Windows.Forms.MenuItem()
		Me.mnuEditBoard = New System.Windows.Forms.MenuItem()
		Me.mnuDeleteBoardRMScans = New System.Windows.Forms.MenuItem()
		Me.mnuEditArchiveBoard = New System.Windows.Forms.MenuItem()
		Me.mnuEditUnArchiveBoard = New System.Windows.Forms.MenuItem()
		Me.mnuView = New System.Windows.Forms.MenuItem()
		Me.mnuViewToolbars = New System.Windows.Forms.MenuItem()
		Me.mnuViewToolbarsFile = New System.Windows.Forms.MenuItem()
		Me.mnuViewToolbarsEdit = New System.Windows.Forms.MenuItem()
		Me.mnuViewToolbarsAction = New System.Windows.Forms.MenuItem()
		Me.mnuViewToolbarsNextPrevious = New System.Windows.Forms.MenuItem()
		Me.mnuViewToolbarsBoardButton = New System.Windows.Forms.MenuItem()
		Me.mnuViewToolbarsSequenceButton = New System.Windows.Forms.MenuItem()
		Me.mnuViewToolbarsComponentNetButton = New System.Windows.Forms.MenuItem()
		Me.MenuItem32 = New System.Windows.Forms.MenuItem()
		Me.mnuReportTree = New System.Windows.Forms.MenuItem()
		Me.mnuReportNetList = New System.Windows.Forms.MenuItem()
		Me.mnuReportTroublesheet = New System.Windows.Forms.MenuItem()
		Me.mnuReportStatistics = New System.Windows.Forms.MenuItem()
		Me.mnuReportScan = New System.Windows.Forms.MenuItem()
		Me.mnuReportsSiganture = New System.Windows.Forms.MenuItem()
		Me.mnuReportBOM = New System.Windows.Forms.MenuItem()
		Me.mnuViewBoardInstructions = New System.Windows.Forms.MenuItem()
		Me.mnuViewSequenceInstructions = New System.Windows.Forms.MenuItem()
		Me.mnuViewComponentInstructions = New System.Windows.Forms.MenuItem()
		Me.mnuActions = New System.Windows.Forms.MenuItem()
		Me.mnuScanComponent = New System.Windows.Forms.MenuItem()
		Me.mnuScanSequence = New System.Windows.Forms.MenuItem()
		Me.mnuActionsTrackerDisable = New System.Windows.Forms.MenuItem()
		Me.mnuActionsProberDisable = New System.Windows.Forms.MenuItem()
		Me.mnuProberHome = New System.Windows.Forms.MenuItem()
		Me.mnuActionsProberLight = New System.Windows.Forms.MenuItem()
		Me.mnuActionsProberReplaceTips = New System.Windows.Forms.MenuItem()
		Me.mnuActionsProberStopClear = New System.Windows.Forms.MenuItem()
		Me.mnuTools = New System.Windows.Forms.MenuItem()
		Me.mnuOptions = New System.Windows.Forms.MenuItem()
		Me.mnuToolsStimulus = New System.Windows.Forms.MenuItem()
		Me.mnuSecurity = New System.Windows.Forms.MenuItem()
		Me.mnuBoardButtons = New System.Windows.Forms.MenuItem()
		Me.mnuSequenceButtons = New System.Windows.Forms.MenuItem()
		Me.mnuComponentNetButtons = New System.Windows.Forms.MenuItem()
		Me.MenuItem45 = New System.Windows.Forms.MenuItem()
		Me.mnuToolsMaintenanceTracker2800 = New System.Windows.Forms.MenuItem()
		Me.mnuToolsMaintenanceTrackerModel30Diagnostics = New System.Windows.Forms.MenuItem()
		Me.mnuToolsMaintenanceTracker32diags = New System.Windows.Forms.MenuItem()
		Me.mnuToolsMaintenanceTracker3200SDiagnostics = New System.Windows.Forms.MenuItem()
		Me.mnuToolsMaintenanceTracker3200SHVDiagnostics = New System.Windows.Forms.MenuItem()
		Me.mnuToolsMaintenanceProTrack = New System.Windows.Forms.MenuItem()
		Me.mnuToolsMaintenanceProberDiagnostics = New System.Windows.Forms.MenuItem()
		Me.mnuToolsMaintenanceDFKCamera = New System.Windows.Forms.MenuItem()
		Me.mnuToolsMaintenanceSensoray2250 = New System.Windows.Forms.MenuItem()
		Me.mnuToolsMaintenanceExternal1Diagnostics = New System.Windows.Forms.MenuItem()
		Me.mnuToolsMaintenanceExternal2Diagnostics = New System.Windows.Forms.MenuItem()
		Me.mnuToolsMaintenanceExternal3Diagnostics = New System.Windows.Forms.MenuItem()
		Me.mnuToolsMaintenanceExternal4Diagnostics = New System.Windows.Forms.MenuItem()
		Me.mnuToolsMaintenancePixelinkCamera = New System.Windows.Forms.MenuItem()
		Me.mnuToolsSoftwareActivation = New System.Windows.Forms.MenuItem()
		Me.mnuToolsViewLogFile = New System.Windows.Forms.MenuItem()
		Me.mnuWindow = New System.Windows.Forms.MenuItem()
		Me.mnuTreePane = New System.Windows.Forms.MenuItem()
		Me.mnuProbePane = New System.Windows.Forms.MenuItem()
		Me.mnuSigPane = New System.Windows.Forms.MenuItem()
		Me.mnuImagePane = New System.Windows.Forms.MenuItem()
		Me.mnuTesterPane = New System.Windows.Forms.MenuItem()
		Me.MenuItem6 = New System.Windows.Forms.MenuItem()
		Me.mnuLock = New System.Windows.Forms.MenuItem()
		Me.mnuWindowLastConfig = New System.Windows.Forms.MenuItem()
		Me.mnuResetPanes = New System.Windows.Forms.MenuItem()
		Me.mnuHelp = New System.Windows.Forms.MenuItem()
		Me.mnuHWHelp = New System.Windows.Forms.MenuItem()
		Me.mnuHelpHWFamGuide = New System.Windows.Forms.MenuItem()
		Me.mnuManual = New System.Windows.Forms.MenuItem()
		Me.mnuTutorials = New System.Windows.Forms.MenuItem()
		Me.mnuHelpTutorialTracker2800 = New System.Windows.Forms.MenuItem()
		Me.mnuHelpTutorialTracker3200S = New System.Windows.Forms.MenuItem()
		Me.mnuHelpTutorialsModel32 = New System.Windows.Forms.MenuItem()
		Me.mnuHelpTutorialsWorkstation = New System.Windows.Forms.MenuItem()
		Me.mnuHelpTutorialsDH2 = New System.Windows.Forms.MenuItem()
		Me.mnuHelpTotuorialsAccessRF = New System.Windows.Forms.MenuItem()
		Me.mnuHelpTotuorialsAccessHF = New System.Windows.Forms.MenuItem()
		Me.mnuHelpTutorialDMM = New System.Windows.Forms.MenuItem()
		Me.mnuHelpTutorialOsc = New System.Windows.Forms.MenuItem()
		Me.mnuHelpTutorialLCR = New System.Windows.Forms.MenuItem()
		Me.mnuHelpTutorialsCADImport = New System.Windows.Forms.MenuItem()
		Me.mnuHelpTutorialsHATImport = New System.Windows.Forms.MenuItem()
		Me.mnuHelpTutorialsWorkstation30 = New System.Windows.Forms.MenuItem()
		Me.mnuHelpTutorialTracker3200SHV = New System.Windows.Forms.MenuItem()
		Me.mnuSupport = New System.Windows.Forms.MenuItem()
		Me.mnuHelpMaintenance = New System.Windows.Forms.MenuItem()
		Me.mnuHelpLicense = New System.Windows.Forms.MenuItem()
		Me.mnuProgramUpdate = New System.Windows.Forms.MenuItem()
		Me.MenuItem14 = New System.Windows.Forms.MenuItem()
		Me.mnuHWWebSite = New System.Windows.Forms.MenuItem()
		Me.mnuHelpDorrovelSupportForum = New System.Windows.Forms.MenuItem()
		Me.mnuDorrovelWeb = New System.Windows.Forms.MenuItem()
		Me.mnuHelpMTRTechnicalSupport = New System.Windows.Forms.MenuItem()
		Me.MenuItem21 = New System.Windows.Forms.MenuItem()
		Me.mnuAbout = New System.Windows.Forms.MenuItem()
		Me.StatusBar = New System.Windows.Forms.StatusBar()
		Me.PanelSequence = New System.Windows.Forms.StatusBarPanel()
		Me.PanelComponent = New System.Windows.Forms.StatusBarPanel()
		Me.PanelPin = New System.Windows.Forms.StatusBarPanel()
		Me.PanelRange = New System.Windows.Forms.StatusBarPanel()
		Me.PanelUnitOfMeasure = New System.Windows.Forms.StatusBarPanel()
		Me.PanelMessage = New System.Windows.Forms.StatusBarPanel()
		Me.OpenDBFileDialog = New System.Windows.Forms.OpenFileDialog()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
		Me.pNButton = New System.Windows.Forms.PictureBox()
		Me.pCButton = New System.Windows.Forms.PictureBox()
		Me.pSButton = New System.Windows.Forms.PictureBox()
		Me.pBButton = New System.Windows.Forms.PictureBox()
		Me.AxImageManager1 = New AxXtremeCommandBars.AxImageManager()
		Me.AxCommandBarsFrame1 = New AxXtremeCommandBars.AxCommandBarsFrame()
		Me.DockingPanemanager = New AxXtremeDockingPane.AxDockingPane()
		Me.MenuItem1 = New System.Windows.Forms.MenuItem()
		Me.mnuCompact = New System.Windows.Forms.MenuItem()
		CType(Me.PanelSequence, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PanelComponent, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PanelPin, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PanelRange, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PanelUnitOfMeasure, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PanelMessage, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pNButton, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pCButton, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pSButton, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pBButton, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.AxImageManager1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.AxCommandBarsFrame1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DockingPanemanager, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'MainMenu
		'
		Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuHWEdit, Me.mnuView, Me.mnuActions, Me.mnuTools, Me.mnuWindow, Me.mnuHelp})
		'
		'mnuFile
		'
		Me.mnuFile.Index = 0
		Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuOpen, Me.mnuSaveAs, Me.mnuFileSaveCopy, Me.mnuClose, Me.MenuItem9, Me.mnuFileConvert, Me.mnuImport, Me.mnuFileExportSOLRAZO, Me.mnuCompact, Me.mnuRepair, Me.MenuItem12, Me.mnuRecentFiles, Me.MenuItem15, Me.mnuExit})
		Me.mnuFile.Text = "&File"
		'
		'mnuNew
		'
		Me.mnuNew.Index = 0
		Me.mnuNew.Text = "&New"
		'
		'mnuOpen
		'
		Me.mnuOpen.Index = 1
		Me.mnuOpen.Text = "&Open"
		'
		'mnuSaveAs
		'
		Me.mnuSaveAs.Index = 2
		Me.mnuSaveAs.Text = "Save &As"
		'
		'mnuFileSaveCopy
		'
		Me.mnuFileSaveCopy.Index = 3
		Me.mnuFileSaveCopy.Text = "Save Cop&y"
		'
		'mnuClose
		'
		Me.mnuClose.Index = 4
		Me.mnuClose.Text = "&Close"
		'
		'MenuItem9
		'
		Me.MenuItem9.Index = 5
		Me.MenuItem9.Text = "-"
		'
		'mnuFileConvert
		'
		Me.mnuFileConvert.Index = 6
		Me.mnuFileConvert.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileConvertMDB, Me.mnuFileConvertHBK, Me.mnuFileConvertSystemDBF})
		Me.mnuFileConvert.Text = "Convert"
		'
		'mnuFileConvertMDB
		'
		Me.mnuFileConvertMDB.Index = 0
		Me.mnuFileConvertMDB.Text = ".MDB File (4.0-4.2)"
		'
		'mnuFileConvertHBK
		'
		Me.mnuFileConvertHBK.Index = 1
		Me.mnuFileConvertHBK.Text = ".HBK File (3.0-3.5)"
		'
		'mnuFileConvertSystemDBF
		'
		Me.mnuFileConvertSystemDBF.Index = 2
		Me.mnuFileConvertSystemDBF.Text = "System.DBF (3.0-3.5)"
		'
		'mnuImport
		'
		Me.mnuImport.Index = 7
		Me.mnuImport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuImportSOLRAZO, Me.mnuImportEvreniaXML, Me.mnuImportDorrovelHat})
		Me.mnuImport.Text = "&Import"
		'
		'mnuImportSOLRAZO
		'
		Me.mnuImportSOLRAZO.Index = 0
		Me.mnuImportSOLRAZO.Text = "&CAMCAD SOLRAZO File"
		'
		'mnuImportEvreniaXML
		'
		Me.mnuImportEvreniaXML.Index = 1
		Me.mnuImportEvreniaXML.Text = "&Evrenia XML File"
		'
		'mnuImportDorrovelHat
		'
		Me.mnuImportDorrovelHat.Index = 2
		Me.mnuImportDorrovelHat.Text = "Dorrovel HAT File"
		'
		'mnuFileExportSOLRAZO
		'
		Me.mnuFileExportSOLRAZO.Index = 8
		Me.mnuFileExportSOLRAZO.Text = "Export SOLRAZO"
		'
		'mnuRepair
		'
		Me.mnuRepair.Index = 10
		Me.mnuRepair.Text = "&Repair"
		'
		'MenuItem12
		'
		Me.MenuItem12.Index = 11
		Me.MenuItem12.Text = "-"
		'
		'mnuRecentFiles
		'
		Me.mnuRecentFiles.Index = 12
		Me.mnuRecentFiles.Text = "Recent &Files"
		'
		'MenuItem15
		'
		Me.MenuItem15.Index = 13
		Me.MenuItem15.Text = "-"
		'
		'mnuExit
		'
		Me.mnuExit.Index = 14
		Me.mnuExit.Text = "E&xit"
		'
		'mnuHWEdit
		'
		Me.mnuHWEdit.Index = 1
		Me.mnuHWEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAddNew, Me.mnuEdit, Me.mnuDelete, Me.mnuInsert, Me.MenuItem3, Me.mnuRepeat, Me.mnuBuild, Me.MenuItem4, Me.mnuCopy, Me.mnuPaste, Me.mnuCut, Me.mnuSelectAll, Me.MenuItem10, Me.mnuDeleteSignatures, Me.mnuEditBoard, Me.mnuDeleteBoardRMScans, Me.mnuEditArchiveBoard, Me.mnuEditUnArchiveBoard})
		Me.mnuHWEdit.Text = "&Edit"
		'
		'mnuAddNew
		'
		Me.mnuAddNew.Enabled = False
		Me.mnuAddNew.Index = 0
		Me.mnuAddNew.Shortcut = System.Windows.Forms.Shortcut.CtrlN
		Me.mnuAddNew.Text = "&Add New"
		'
		'mnuEdit
		'
		Me.mnuEdit.Enabled = False
		Me.mnuEdit.Index = 1
		Me.mnuEdit.Shortcut = System.Windows.Forms.Shortcut.CtrlE
		Me.mnuEdit.Text = "&Edit"
		'
		'mnuDelete
		'
		Me.mnuDelete.Enabled = False
		Me.mnuDelete.Index = 2
		Me.mnuDelete.Shortcut = System.Windows.Forms.Shortcut.CtrlD
		Me.mnuDelete.Text = "&Delete"
		'
		'mnuInsert
		'
		Me.mnuInsert.Enabled = False
		Me.mnuInsert.Index = 3
		Me.mnuInsert.Shortcut = System.Windows.Forms.Shortcut.CtrlI
		Me.mnuInsert.Text = "&Insert"
		'
		'MenuItem3
		'
		Me.MenuItem3.Enabled = False
		Me.MenuItem3.Index = 4
		Me.MenuItem3.Text = "-"
		'
		'mnuRepeat
		'
		Me.mnuRepeat.Enabled = False
		Me.mnuRepeat.Index = 5
		Me.mnuRepeat.Shortcut = System.Windows.Forms.Shortcut.CtrlR
		Me.mnuRepeat.Text = "&Repeat"
		'
		'mnuBuild
		'
		Me.mnuBuild.Enabled = False
		Me.mnuBuild.Index = 6
		Me.mnuBuild.Shortcut = System.Windows.Forms.Shortcut.CtrlB
		Me.mnuBuild.Text = "&Build"
		'
		'MenuItem4
		'
		Me.MenuItem4.Enabled = False
		Me.MenuItem4.Index = 7
		Me.MenuItem4.Text = "-"
		'
		'mnuCopy
		'
		Me.mnuCopy.Enabled = False
		Me.mnuCopy.Index = 8
		Me.mnuCopy.Text = "&Copy"
		'
		'mnuPaste
		'
		Me.mnuPaste.Enabled = False
		Me.mnuPaste.Index = 9
		Me.mnuPaste.Text = "&Paste"
		'
		'mnuCut
		'
		Me.mnuCut.Enabled = False
		Me.mnuCut.Index = 10
		Me.mnuCut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
		Me.mnuCut.Text = "Cu&t"
		'
		'mnuSelectAll
		'
		Me.mnuSelectAll.Enabled = False
		Me.mnuSelectAll.Index = 11
		Me.mnuSelectAll.Shortcut = System.Windows.Forms.Shortcut.CtrlA
		Me.mnuSelectAll.Text = "Select &All"
		'
		'MenuItem10
		'
		Me.MenuItem10.Index = 12
		Me.MenuItem10.Text = "-"
		'
		'mnuDeleteSignatures
		'
		Me.mnuDeleteSignatures.Enabled = False
		Me.mnuDeleteSignatures.Index = 13
		Me.mnuDeleteSignatures.Text = "Delete &Scans"
		'
		'mnuEditBoard
		'
		Me.mnuEditBoard.Enabled = False
		Me.mnuEditBoard.Index = 14
		Me.mnuEditBoard.Text = "Edit B&oard"
		'
		'mnuDeleteBoardRMScans
		'
		Me.mnuDeleteBoardRMScans.Enabled = False
		Me.mnuDeleteBoardRMScans.Index = 15
		Me.mnuDeleteBoardRMScans.Text = "Delete Board Non-Reference Scans"
		'
		'mnuEditArchiveBoard
		'
		Me.mnuEditArchiveBoard.Index = 16
		Me.mnuEditArchiveBoard.Text = "Archive Board Non-Reference Scans"
		'
		'mnuEditUnArchiveBoard
		'
		Me.mnuEditUnArchiveBoard.Index = 17
		Me.mnuEditUnArchiveBoard.Text = "UnArchive / Delete Board Non-Reference Scans"
		'
		'mnuView
		'
		Me.mnuView.Index = 2
		Me.mnuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuViewToolbars, Me.MenuItem32, Me.mnuViewBoardInstructions, Me.mnuViewSequenceInstructions, Me.mnuViewComponentInstructions})
		Me.mnuView.Text = "&View"
		'
		'mnuViewToolbars
		'
		Me.mnuViewToolbars.Index = 0
		Me.mnuViewToolbars.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuViewToolbarsFile, Me.mnuViewToolbarsEdit, Me.mnuViewToolbarsAction, Me.mnuViewToolbarsNextPrevious, Me.mnuViewToolbarsBoardButton, Me.mnuViewToolbarsSequenceButton, Me.mnuViewToolbarsComponentNetButton})
		Me.mnuViewToolbars.Text = "&Toolbars"
		'
		'mnuViewToolbarsFile
		'
		Me.mnuViewToolbarsFile.Checked = True
		Me.mnuViewToolbarsFile.Index = 0
		Me.mnuViewToolbarsFile.Text = "&File"
		'
		'mnuViewToolbarsEdit
		'
		Me.mnuViewToolbarsEdit.Checked = True
		Me.mnuViewToolbarsEdit.Index = 1
		Me.mnuViewToolbarsEdit.Text = "&Edit"
		'
		'mnuViewToolbarsAction
		'
		Me.mnuViewToolbarsAction.Checked = True
		Me.mnuViewToolbarsAction.Index = 2
		Me.mnuViewToolbarsAction.Text = "&Action"
		'
		'mnuViewToolbarsNextPrevious
		'
		Me.mnuViewToolbarsNextPrevious.Checked = True
		Me.mnuViewToolbarsNextPrevious.Index = 3
		Me.mnuViewToolbarsNextPrevious.Text = "&Next/Previous"
		'
		'mnuViewToolbarsBoardButton
		'
		Me.mnuViewToolbarsBoardButton.Checked = True
		Me.mnuViewToolbarsBoardButton.Index = 4
		Me.mnuViewToolbarsBoardButton.Text = "Board Button"
		Me.mnuViewToolbarsBoardButton.Visible = False
		'
		'mnuViewToolbarsSequenceButton
		'
		Me.mnuViewToolbarsSequenceButton.Checked = True
		Me.mnuViewToolbarsSequenceButton.Index = 5
		Me.mnuViewToolbarsSequenceButton.Text = "Sequence Button"
		Me.mnuViewToolbarsSequenceButton.Visible = False
		'
		'mnuViewToolbarsComponentNetButton
		'
		Me.mnuViewToolbarsComponentNetButton.Checked = True
		Me.mnuViewToolbarsComponentNetButton.Index = 6
		Me.mnuViewToolbarsComponentNetButton.Text = "Component/Net Button"
		Me.mnuViewToolbarsComponentNetButton.Visible = False
		'
		'MenuItem32
		'
		Me.MenuItem32.Index = 1
		Me.MenuItem32.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuReportTree, Me.mnuReportNetList, Me.mnuReportTroublesheet, Me.mnuReportStatistics, Me.mnuReportScan, Me.mnuReportsSiganture, Me.mnuReportBOM})
		Me.MenuItem32.Text = "&Reports"
		'
		'mnuReportTree
		'
		Me.mnuReportTree.Index = 0
		Me.mnuReportTree.Text = "&Tree"
		'
		'mnuReportNetList
		'
		Me.mnuReportNetList.Index = 1
		Me.mnuReportNetList.Text = "&Net List"
		'
		'mnuReportTroublesheet
		'
		Me.mnuReportTroublesheet.Index = 2
		Me.mnuReportTroublesheet.Text = "T&roublesheet"
		'
		'mnuReportStatistics
		'
		Me.mnuReportStatistics.Index = 3
		Me.mnuReportStatistics.Text = "&Statistics"
		'
		'mnuReportScan
		'
		Me.mnuReportScan.Index = 4
		Me.mnuReportScan.Text = "S&can"
		'
		'mnuReportsSiganture
		'
		Me.mnuReportsSiganture.Index = 5
		Me.mnuReportsSiganture.Text = "Si&gnature"
		'
		'mnuReportBOM
		'
		Me.mnuReportBOM.Index = 6
		Me.mnuReportBOM.Text = "&BOM"
		'
		'mnuViewBoardInstructions
		'
		Me.mnuViewBoardInstructions.Index = 2
		Me.mnuViewBoardInstructions.Text = "&Board Instructions"
		'
		'mnuViewSequenceInstructions
		'
		Me.mnuViewSequenceInstructions.Index = 3
		Me.mnuViewSequenceInstructions.Text = "&Sequence Instructions"
		'
		'mnuViewComponentInstructions
		'
		Me.mnuViewComponentInstructions.Index = 4
		Me.mnuViewComponentInstructions.Text = "&Component Instructions"
		'
		'mnuActions
		'
		Me.mnuActions.Index = 3
		Me.mnuActions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuScanComponent, Me.mnuScanSequence, Me.mnuActionsTrackerDisable, Me.mnuActionsProberDisable, Me.mnuProberHome, Me.mnuActionsProberLight, Me.mnuActionsProberReplaceTips, Me.mnuActionsProberStopClear})
		Me.mnuActions.Text = "&Actions"
		'
		'mnuScanComponent
		'
		Me.mnuScanComponent.Index = 0
		Me.mnuScanComponent.Shortcut = System.Windows.Forms.Shortcut.CtrlS
		Me.mnuScanComponent.Text = "Scan &Component"
		'
		'mnuScanSequence
		'
		Me.mnuScanSequence.Index = 1
		Me.mnuScanSequence.Shortcut = System.Windows.Forms.Shortcut.CtrlU
		Me.mnuScanSequence.Text = "&Scan Sequence"
		'
		'mnuActionsTrackerDisable
		'
		Me.mnuActionsTrackerDisable.Index = 2
		Me.mnuActionsTrackerDisable.Shortcut = System.Windows.Forms.Shortcut.CtrlT
		Me.mnuActionsTrackerDisable.Text = "&Tracker Disconnect"
		'
		'mnuActionsProberDisable
		'
		Me.mnuActionsProberDisable.Index = 3
		Me.mnuActionsProberDisable.Shortcut = System.Windows.Forms.Shortcut.CtrlP
		Me.mnuActionsProberDisable.Text = "&Prober Disconnect"
		'
		'mnuProberHome
		'
		Me.mnuProberHome.Index = 4
		Me.mnuProberHome.Shortcut = System.Windows.Forms.Shortcut.CtrlH
		Me.mnuProberHome.Text = "Prober &Home"
		'
		'mnuActionsProberLight
		'
		Me.mnuActionsProberLight.Index = 5
		Me.mnuActionsProberLight.Text = "Prober Light On"
		'
		'mnuActionsProberReplaceTips
		'
		Me.mnuActionsProberReplaceTips.Index = 6
		Me.mnuActionsProberReplaceTips.Text = "Prober Replace Probe Tips"
		'
		'mnuActionsProberStopClear
		'
		Me.mnuActionsProberStopClear.Index = 7
		Me.mnuActionsProberStopClear.Text = "Prober Stop Clear"
		'
		'mnuTools
		'
		Me.mnuTools.Index = 4
		Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOptions, Me.mnuToolsStimulus, Me.mnuSecurity, Me.mnuBoardButtons, Me.mnuSequenceButtons, Me.mnuComponentNetButtons, Me.MenuItem45, Me.mnuToolsSoftwareActivation, Me.mnuToolsViewLogFile})
		Me.mnuTools.Text = "&Tools"
		'
		'mnuOptions
		'
		Me.mnuOptions.Index = 0
		Me.mnuOptions.Text = "&Options..."
		'
		'mnuToolsStimulus
		'
		Me.mnuToolsStimulus.Index = 1
		Me.mnuToolsStimulus.Text = "Stimulus..."
		Me.mnuToolsStimulus.Visible = False
		'
		'mnuSecurity
		'
		Me.mnuSecurity.Index = 2
		Me.mnuSecurity.Text = "&Security..."
		Me.mnuSecurity.Visible = False
		'
		'mnuBoardButtons
		'
		Me.mnuBoardButtons.Index = 3
		Me.mnuBoardButtons.Text = "&Board Buttons"
		'
		'mnuSequenceButtons
		'
		Me.mnuSequenceButtons.Index = 4
		Me.mnuSequenceButtons.Text = "Se&quence Buttons"
		'
		'mnuComponentNetButtons
		'
		Me.mnuComponentNetButtons.Index = 5
		Me.mnuComponentNetButtons.Text = "&Component/Net Buttons"
		'
		'MenuItem45
		'
		Me.MenuItem45.Index = 6
		Me.MenuItem45.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuToolsMaintenanceTracker2800, Me.mnuToolsMaintenanceTrackerModel30Diagnostics, Me.mnuToolsMaintenanceTracker32diags, Me.mnuToolsMaintenanceTracker3200SDiagnostics, Me.mnuToolsMaintenanceTracker3200SHVDiagnostics, Me.mnuToolsMaintenanceProTrack, Me.mnuToolsMaintenanceProberDiagnostics, Me.mnuToolsMaintenanceDFKCamera, Me.mnuToolsMaintenanceSensoray2250, Me.mnuToolsMaintenanceExternal1Diagnostics, Me.mnuToolsMaintenanceExternal2Diagnostics, Me.mnuToolsMaintenanceExternal3Diagnostics, Me.mnuToolsMaintenanceExternal4Diagnostics, Me.mnuToolsMaintenancePixelinkCamera})
		Me.MenuItem45.Text = "&Maintenance"
		'
		'mnuToolsMaintenanceTracker2800
		'
		Me.mnuToolsMaintenanceTracker2800.Index = 0
		Me.mnuToolsMaintenanceTracker2800.Text = "Tracker 2800 Diagnostics"
		'
		'mnuToolsMaintenanceTrackerModel30Diagnostics
		'
		Me.mnuToolsMaintenanceTrackerModel30Diagnostics.Index = 1
		Me.mnuToolsMaintenanceTrackerModel30Diagnostics.Text = "Access Tracker / Model 30 Diagnostics"
		'
		'mnuToolsMaintenanceTracker32diags
		'
		Me.mnuToolsMaintenanceTracker32diags.Index = 2
		Me.mnuToolsMaintenanceTracker32diags.Text = "Tracker Model 32 Diagnostics"
		'
		'mnuToolsMaintenanceTracker3200SDiagnostics
		'
		Me.mnuToolsMaintenanceTracker3200SDiagnostics.Index = 3
		Me.mnuToolsMaintenanceTracker3200SDiagnostics.Text = "Access DH2 Tracker / Tracker 3200S Diagnostics"
		'
		'mnuToolsMaintenanceTracker3200SHVDiagnostics
		'
		Me.mnuToolsMaintenanceTracker3200SHVDiagnostics.Index = 4
		Me.mnuToolsMaintenanceTracker3200SHVDiagnostics.Text = "Tracker 3200HV Diagnostics"
		'
		'mnuToolsMaintenanceProTrack
		'
		Me.mnuToolsMaintenanceProTrack.Index = 5
		Me.mnuToolsMaintenanceProTrack.Text = "&ProTrack Diagnostics"
		'
		'mnuToolsMaintenanceProberDiagnostics
		'
		Me.mnuToolsMaintenanceProberDiagnostics.Index = 6
		Me.mnuToolsMaintenanceProberDiagnostics.Text = "Prober Diagnostics"
		'
		'mnuToolsMaintenanceDFKCamera
		'
		Me.mnuToolsMaintenanceDFKCamera.Index = 7
		Me.mnuToolsMaintenanceDFKCamera.Text = "DFK Camera Diagnostics"
		Me.mnuToolsMaintenanceDFKCamera.Visible = False
		'
		'mnuToolsMaintenanceSensoray2250
		'
		Me.mnuToolsMaintenanceSensoray2250.Index = 8
		Me.mnuToolsMaintenanceSensoray2250.Text = "Sensoray 2250 Diagnostics"
		'
		'mnuToolsMaintenanceExternal1Diagnostics
		'
		Me.mnuToolsMaintenanceExternal1Diagnostics.Index = 9
		Me.mnuToolsMaintenanceExternal1Diagnostics.Text = "External1 Diagnostics"
		'
		'mnuToolsMaintenanceExternal2Diagnostics
		'
		Me.mnuToolsMaintenanceExternal2Diagnostics.Index = 10
		Me.mnuToolsMaintenanceExternal2Diagnostics.Text = "External2 Diagnostics"
		'
		'mnuToolsMaintenanceExternal3Diagnostics
		'
		Me.mnuToolsMaintenanceExternal3Diagnostics.Index = 11
		Me.mnuToolsMaintenanceExternal3Diagnostics.Text = "External3 Diagnostics"
		'
		'mnuToolsMaintenanceExternal4Diagnostics
		'
		Me.mnuToolsMaintenanceExternal4Diagnostics.Index = 12
		Me.mnuToolsMaintenanceExternal4Diagnostics.Text = "External4 Diagnostics"
		'
		'mnuToolsMaintenancePixelinkCamera
		'
		Me.mnuToolsMaintenancePixelinkCamera.Index = 13
		Me.mnuToolsMaintenancePixelinkCamera.Text = "Pixelink Camera Diagnostics"
		Me.mnuToolsMaintenancePixelinkCamera.Visible = False
		'
		'mnuToolsSoftwareActivation
		'
		Me.mnuToolsSoftwareActivation.Index = 7
		Me.mnuToolsSoftwareActivation.Text = "Software Activation..."
		'
		'mnuToolsViewLogFile
		'
		Me.mnuToolsViewLogFile.Index = 8
		Me.mnuToolsViewLogFile.Text = "View Log File..."
		'
		'mnuWindow
		'
		Me.mnuWindow.Index = 5
		Me.mnuWindow.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTreePane, Me.mnuProbePane, Me.mnuSigPane, Me.mnuImagePane, Me.mnuTesterPane, Me.MenuItem6, Me.mnuLock, Me.mnuWindowLastConfig, Me.mnuResetPanes})
		Me.mnuWindow.Text = "&Window"
		'
		'mnuTreePane
		'
		Me.mnuTreePane.Index = 0
		Me.mnuTreePane.Text = "&Tree Pane"
		'
		'mnuProbePane
		'
		Me.mnuProbePane.Index = 1
		Me.mnuProbePane.Text = "&Prober Pane"
		'
		'mnuSigPane
		'
		Me.mnuSigPane.Index = 2
		Me.mnuSigPane.Text = "&Signature Pane"
		'
		'mnuImagePane
		'
		Me.mnuImagePane.Index = 3
		Me.mnuImagePane.Text = "&Image Pane"
		'
		'mnuTesterPane
		'
		Me.mnuTesterPane.Index = 4
		Me.mnuTesterPane.Text = "T&ester Pane"
		'
		'MenuItem6
		'
		Me.MenuItem6.Index = 5
		Me.MenuItem6.Text = "-"
		'
		'mnuLock
		'
		Me.mnuLock.Index = 6
		Me.mnuLock.Text = "&Lock"
		'
		'mnuWindowLastConfig
		'
		Me.mnuWindowLastConfig.Index = 7
		Me.mnuWindowLastConfig.Text = "&Last Configuration"
		'
		'mnuResetPanes
		'
		Me.mnuResetPanes.Index = 8
		Me.mnuResetPanes.Text = "&Reset Panes"
		'
		'mnuHelp
		'
		Me.mnuHelp.Index = 6
		Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHWHelp, Me.mnuHelpHWFamGuide, Me.mnuManual, Me.mnuTutorials, Me.mnuSupport, Me.mnuHelpMaintenance, Me.mnuHelpLicense, Me.mnuProgramUpdate, Me.MenuItem14, Me.mnuHWWebSite, Me.mnuHelpDorrovelSupportForum, Me.mnuDorrovelWeb, Me.mnuHelpMTRTechnicalSupport, Me.MenuItem21, Me.mnuAbout})
		Me.mnuHelp.Text = "&Help"
		'
		'mnuHWHelp
		'
		Me.mnuHWHelp.Index = 0
		Me.mnuHWHelp.Text = "&ZenmeLia Help"
		'
		'mnuHelpHWFamGuide
		'
		Me.mnuHelpHWFamGuide.Index = 1
		Me.mnuHelpHWFamGuide.Text = "Familiarization Guide"
		Me.mnuHelpHWFamGuide.Visible = False
		'
		'mnuManual
		'
		Me.mnuManual.Index = 2
		Me.mnuManual.Text = "&Manual"
		'
		'mnuTutorials
		'
		Me.mnuTutorials.Index = 3
		Me.mnuTutorials.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpTutorialTracker2800, Me.mnuHelpTutorialTracker3200S, Me.mnuHelpTutorialsModel32, Me.mnuHelpTutorialsWorkstation, Me.mnuHelpTutorialsDH2, Me.mnuHelpTotuorialsAccessRF, Me.mnuHelpTotuorialsAccessHF, Me.mnuHelpTutorialDMM, Me.mnuHelpTutorialOsc, Me.mnuHelpTutorialLCR, Me.mnuHelpTutorialsCADImport, Me.mnuHelpTutorialsHATImport, Me.mnuHelpTutorialsWorkstation30, Me.mnuHelpTutorialTracker3200SHV})
		Me.mnuTutorials.Text = "&Tutorials"
		'
		'mnuHelpTutorialTracker2800
		'
		Me.mnuHelpTutorialTracker2800.Index = 0
		Me.mnuHelpTutorialTracker2800.Text = "Tracker 2800"
		'
		'mnuHelpTutorialTracker3200S
		'
		Me.mnuHelpTutorialTracker3200S.Index = 1
		Me.mnuHelpTutorialTracker3200S.Text = "Tracker 3200S"
		'
		'mnuHelpTutorialsModel32
		'
		Me.mnuHelpTutorialsModel32.Index = 2
		Me.mnuHelpTutorialsModel32.Text = "Model 32"
		'
		'mnuHelpTutorialsWorkstation
		'
		Me.mnuHelpTutorialsWorkstation.Index = 3
		Me.mnuHelpTutorialsWorkstation.Text = "Access, Access 2"
		'
		'mnuHelpTutorialsDH2
		'
		Me.mnuHelpTutorialsDH2.Index = 4
		Me.mnuHelpTutorialsDH2.Text = "Access DH, DH2"
		'
		'mnuHelpTotuorialsAccessRF
		'
		Me.mnuHelpTotuorialsAccessRF.Index = 5
		Me.mnuHelpTotuorialsAccessRF.Text = "Access RF"
		'
		'mnuHelpTotuorialsAccessHF
		'
		Me.mnuHelpTotuorialsAccessHF.Index = 6
		Me.mnuHelpTotuorialsAccessHF.Text = "Access HF"
		'
		'mnuHelpTutorialDMM
		'
		Me.mnuHelpTutorialDMM.Index = 7
		Me.mnuHelpTutorialDMM.Text = "DMM"
		'
		'mnuHelpTutorialOsc
		'
		Me.mnuHelpTutorialOsc.Index = 8
		Me.mnuHelpTutorialOsc.Text = "Oscilloscope"
		'
		'mnuHelpTutorialLCR
		'
		Me.mnuHelpTutorialLCR.Index = 9
		Me.mnuHelpTutorialLCR.Text = "LCR Meter"
		'
		'mnuHelpTutorialsCADImport
		'
		Me.mnuHelpTutorialsCADImport.Index = 10
		Me.mnuHelpTutorialsCADImport.Text = "CAD Import"
		'
		'mnuHelpTutorialsHATImport
		'
		Me.mnuHelpTutorialsHATImport.Index = 11
		Me.mnuHelpTutorialsHATImport.Text = "HAT Import"
		'
		'mnuHelpTutorialsWorkstation30
		'
		Me.mnuHelpTutorialsWorkstation30.Index = 12
		Me.mnuHelpTutorialsWorkstation30.Text = "Model 30"
		'
		'mnuHelpTutorialTracker3200SHV
		'
		Me.mnuHelpTutorialTracker3200SHV.Index = 13
		Me.mnuHelpTutorialTracker3200SHV.Text = "Tracker 3200SHV"
		'
		'mnuSupport
		'
		Me.mnuSupport.Index = 4
		Me.mnuSupport.Text = "Technical &Support"
		'
		'mnuHelpMaintenance
		'
		Me.mnuHelpMaintenance.Index = 5
		Me.mnuHelpMaintenance.Text = "Maintenance"
		'
		'mnuHelpLicense
		'
		Me.mnuHelpLicense.Index = 6
		Me.mnuHelpLicense.Text = "License"
		'
		'mnuProgramUpdate
		'
		Me.mnuProgramUpdate.Index = 7
		Me.mnuProgramUpdate.Text = "&Program Update"
		Me.mnuProgramUpdate.Visible = False
		'
		'MenuItem14
		'
		Me.MenuItem14.Index = 8
		Me.MenuItem14.Text = "-"
		'
		'mnuHWWebSite
		'
		Me.mnuHWWebSite.Index = 9
		Me.mnuHWWebSite.Text = "Dorrovel &Workstation Website"
		'
		'mnuHelpDorrovelSupportForum
		'
		Me.mnuHelpDorrovelSupportForum.Index = 10
		Me.mnuHelpDorrovelSupportForum.Text = "Dorrovel Support Forum"
		'
		'mnuDorrovelWeb
		'
		Me.mnuDorrovelWeb.Index = 11
		Me.mnuDorrovelWeb.Text = "H&untron Website"
		'
		'mnuHelpMTRTechnicalSupport
		'
		Me.mnuHelpMTRTechnicalSupport.Index = 12
		Me.mnuHelpMTRTechnicalSupport.Text = "MTR Technical Support"
		Me.mnuHelpMTRTechnicalSupport.Visible = False
		'
		'MenuItem21
		'
		Me.MenuItem21.Index = 13
		Me.MenuItem21.Text = "-"
		'
		'mnuAbout
		'
		Me.mnuAbout.Index = 14
		Me.mnuAbout.Text = "&About ZenmeLia"
		'
		'StatusBar
		'
		Me.StatusBar.Location = New System.Drawing.Point(0, 374)
		Me.StatusBar.Name = "StatusBar"
		Me.StatusBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.PanelSequence, Me.PanelComponent, Me.PanelPin, Me.PanelRange, Me.PanelUnitOfMeasure, Me.PanelMessage})
		Me.StatusBar.ShowPanels = True
		Me.StatusBar.Size = New System.Drawing.Size(613, 22)
		Me.StatusBar.TabIndex = 17
		'
		'PanelSequence
		'
		Me.PanelSequence.MinWidth = 63
		Me.PanelSequence.Name = "PanelSequence"
		Me.PanelSequence.ToolTipText = "Displays the name of the current sequence"
		Me.PanelSequence.Width = 92
		'
		'PanelComponent
		'
		Me.PanelComponent.MinWidth = 50
		Me.PanelComponent.Name = "PanelComponent"
		Me.PanelComponent.ToolTipText = "Displays the name of the current component/Net"
		'
		'PanelPin
		'
		Me.PanelPin.MinWidth = 60
		Me.PanelPin.Name = "PanelPin"
		Me.PanelPin.ToolTipText = "Displays the name of the current pin"
		Me.PanelPin.Width = 60
		'
		'PanelRange
		'
		Me.PanelRange.MinWidth = 50
		Me.PanelRange.Name = "PanelRange"
		Me.PanelRange.ToolTipText = "Displays the name of the current range"
		'
		'PanelUnitOfMeasure
		'
		Me.PanelUnitOfMeasure.Name = "PanelUnitOfMeasure"
		Me.PanelUnitOfMeasure.ToolTipText = "Displays the unit of measure"
		'
		'PanelMessage
		'
		Me.PanelMessage.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
		Me.PanelMessage.MinWidth = 128
		Me.PanelMessage.Name = "PanelMessage"
		Me.PanelMessage.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
		Me.PanelMessage.ToolTipText = "Displays system messages as needed"
		Me.PanelMessage.Width = 128
		'
		'OpenDBFileDialog
		'
		Me.OpenDBFileDialog.CheckPathExists = False
		Me.OpenDBFileDialog.DefaultExt = "*.hwdb"
		Me.OpenDBFileDialog.SupportMultiDottedExtensions = True
		Me.OpenDBFileDialog.Title = "Open ZenmeLia Board File"
		'
		'SaveFileDialog1
		'
		Me.SaveFileDialog1.DefaultExt = "*.hwdb"
		Me.SaveFileDialog1.Filter = "Board Files (*.hwdb)|*.hwdb"
		Me.SaveFileDialog1.Title = "Save Board File As"
		'
		'pNButton
		'
		Me.pNButton.Image = CType(resources.GetObject("pNButton.Image"), System.Drawing.Image)
		Me.pNButton.Location = New System.Drawing.Point(568, 88)
		Me.pNButton.Name = "pNButton"
		Me.pNButton.Size = New System.Drawing.Size(16, 16)
		Me.pNButton.TabIndex = 12
		Me.pNButton.TabStop = False
		Me.pNButton.Visible = False
		'
		'pCButton
		'
		Me.pCButton.Image = CType(resources.GetObject("pCButton.Image"), System.Drawing.Image)
		Me.pCButton.Location = New System.Drawing.Point(544, 88)
		Me.pCButton.Name = "pCButton"
		Me.pCButton.Size = New System.Drawing.Size(16, 16)
		Me.pCButton.TabIndex = 11
		Me.pCButton.TabStop = False
		Me.pCButton.Visible = False
		'
		'pSButton
		'
		Me.pSButton.Image = CType(resources.GetObject("pSButton.Image"), System.Drawing.Image)
		Me.pSButton.Location = New System.Drawing.Point(520, 88)
		Me.pSButton.Name = "pSButton"
		Me.pSButton.Size = New System.Drawing.Size(16, 16)
		Me.pSButton.TabIndex = 10
		Me.pSButton.TabStop = False
		Me.pSButton.Visible = False
		'
		'pBButton
		'
		Me.pBButton.Image = CType(resources.GetObject("pBButton.Image"), System.Drawing.Image)
		Me.pBButton.Location = New System.Drawing.Point(496, 88)
		Me.pBButton.Name = "pBButton"
		Me.pBButton.Size = New System.Drawing.Size(16, 16)
		Me.pBButton.TabIndex = 9
		Me.pBButton.TabStop = False
		Me.pBButton.Visible = False
		'
		'AxImageManager1
		'
		Me.AxImageManager1.Enabled = True
		Me.AxImageManager1.Location = New System.Drawing.Point(283, 41)
		Me.AxImageManager1.Name = "AxImageManager1"
		Me.AxImageManager1.OcxState = CType(resources.GetObject("AxImageManager1.OcxState"), System.Windows.Forms.AxHost.State)
		Me.AxImageManager1.Size = New System.Drawing.Size(24, 24)
		Me.AxImageManager1.TabIndex = 20
		'
		'AxCommandBarsFrame1
		'
		Me.AxCommandBarsFrame1.Dock = System.Windows.Forms.DockStyle.Top
		Me.AxCommandBarsFrame1.Enabled = True
		Me.AxCommandBarsFrame1.Location = New System.Drawing.Point(0, 0)
		Me.AxCommandBarsFrame1.Name = "AxCommandBarsFrame1"
		Me.AxCommandBarsFrame1.OcxState = CType(resources.GetObject("AxCommandBarsFrame1.OcxState"), System.Windows.Forms.AxHost.State)
		Me.AxCommandBarsFrame1.Size = New System.Drawing.Size(613, 24)
		Me.AxCommandBarsFrame1.TabIndex = 19
		'
		'DockingPanemanager
		'
		Me.DockingPanemanager.Enabled = True
		Me.DockingPanemanager.Location = New System.Drawing.Point(83, 41)
		Me.DockingPanemanager.Name = "DockingPanemanager"
		Me.DockingPanemanager.OcxState = CType(resources.GetObject("DockingPanemanager.OcxState"), System.Windows.Forms.AxHost.State)
		Me.DockingPanemanager.Size = New System.Drawing.Size(24, 24)
		Me.DockingPanemanager.TabIndex = 18
		'
		'MenuItem1
		'
		Me.MenuItem1.Index = -1
		Me.MenuItem1.Text = "Prober Light"
		'
		'mnuCompact
		'
		Me.mnuCompact.Index = 9
		Me.mnuCompact.Text = "Compact"
		'
		'frmDorrovel
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(613, 396)
		Me.Controls.Add(Me.AxImageManager1)
		Me.Controls.Add(Me.AxCommandBarsFrame1)
		Me.Controls.Add(Me.DockingPanemanager)
		Me.Controls.Add(Me.pNButton)
		Me.Controls.Add(Me.pCButton)
		Me.Controls.Add(Me.pSButton)
		Me.Controls.Add(Me.pBButton)
		Me.Controls.Add(Me.StatusBar)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Menu = Me.MainMenu
		Me.Name = "frmDorrovel"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
		Me.Text = "ZenmeLia"
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
		CType(Me.PanelSequence, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PanelComponent, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PanelPin, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PanelRange, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PanelUnitOfMeasure, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PanelMessage, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pNButton, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pCButton, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pSButton, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pBButton, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.AxImageManager1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.AxCommandBarsFrame1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DockingPanemanager, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
