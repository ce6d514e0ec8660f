Option Strict Off
Option Explicit On

Imports System.Threading
Imports System.Runtime.Remoting.Contexts
Imports System.Runtime.Remoting.Messaging
Imports XtremeDockingPane
Imports System.IO

Partial Public Class frmDorrovel
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Dim at class level declares a Private field, so these remote objects are visible only inside
	''' this class. Both stay Nothing until something assigns them, and a member call before that
	''' throws NullReferenceException.
	''' </summary>
	Dim cRemote As DorrovelAppDLL.clsRemote
    Dim cRemoteRTCASS As DorrovelAppRTCASS.clsRemoteRTCASS
    ''' <summary>
    ''' A Thread object can be started only once, so each new run needs a new Thread. Code running
    ''' on it must not touch this form's controls directly, because Windows Forms controls belong to
    ''' the thread that created them.
    ''' </summary>
    Dim StartTestThread As Threading.Thread
    ''' <summary>
    ''' Both strings start as Nothing rather than holding text, so String.IsNullOrEmpty is the check
    ''' that covers the unset case as well as a blank value.
    ''' </summary>
    Dim m_sPartNumber As String
    Dim m_sFile As String
    ''' <summary>
    ''' These constants have no As clause, which Option Strict Off permits. Adding As Integer would
    ''' make them match the two constants above and keep them valid if strict checking is turned on.
    ''' </summary>
    Const RTCASS_SUCCESS = 0
    Const RTCASS_FILE_NOT_FOUND = -20
    Const RTCASS_PART_NUMBER_NOT_SUPPORTED = -30
    Const RTCASS_TEST_RESULTS_FAILED_TEST_NOT_STARTED = -32
	''' <summary>
	''' WithEvents is what lets a method in this class subscribe with a Handles clause. Dropping it
	''' from any of these menu fields breaks every Handles clause that names it.
	''' </summary>
	Friend WithEvents mnuHelpTutorialsWorkstation30 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuToolsMaintenanceExternal1Diagnostics As System.Windows.Forms.MenuItem
	Friend WithEvents mnuToolsMaintenanceExternal2Diagnostics As System.Windows.Forms.MenuItem
	Friend WithEvents mnuToolsMaintenanceExternal3Diagnostics As System.Windows.Forms.MenuItem
	Friend WithEvents mnuToolsMaintenanceExternal4Diagnostics As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelpDorrovelSupportForum As System.Windows.Forms.MenuItem
	Friend WithEvents mnuToolsMaintenanceDFKCamera As System.Windows.Forms.MenuItem
	Friend WithEvents mnuActionsProberDisable As System.Windows.Forms.MenuItem
	Friend WithEvents mnuToolsMaintenanceTracker2800 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelpTutorialTracker2800 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuToolsStimulus As System.Windows.Forms.MenuItem
	Friend WithEvents mnuFileExportSOLRAZO As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelpTutorialDMM As System.Windows.Forms.MenuItem
	Friend WithEvents mnuDeleteBoardRMScans As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileConvert As System.Windows.Forms.MenuItem
	Friend WithEvents mnuToolsMaintenanceTracker32diags As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelpTutorialsModel32 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelpTutorialOsc As System.Windows.Forms.MenuItem
	Friend WithEvents mnuToolsMaintenanceTracker3200SDiagnostics As System.Windows.Forms.MenuItem
	Friend WithEvents mnuToolsMaintenanceProberDiagnostics As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelpTutorialTracker3200S As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelpLicense As System.Windows.Forms.MenuItem
	Friend WithEvents mnuActionsTrackerDisable As System.Windows.Forms.MenuItem
	Friend WithEvents mnuImportSOLRAZO As System.Windows.Forms.MenuItem
	Friend WithEvents mnuImportEvreniaXML As System.Windows.Forms.MenuItem
	Friend WithEvents mnuFileConvertMDB As System.Windows.Forms.MenuItem
	Friend WithEvents mnuFileConvertHBK As System.Windows.Forms.MenuItem
	Friend WithEvents mnuFileConvertSystemDBF As System.Windows.Forms.MenuItem
	Friend WithEvents mnuToolsMaintenanceTracker3200SHVDiagnostics As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelpTutorialTracker3200SHV As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelpMTRTechnicalSupport As System.Windows.Forms.MenuItem
	''' <summary>
	''' The Ax-prefixed fields are Windows Forms wrappers around ActiveX controls. Their control
	''' members become usable only after the wrapper's underlying control is created; calling them
	''' earlier raises an invalid-ActiveX-state exception.
	''' </summary>
	Friend WithEvents DockingPanemanager As AxXtremeDockingPane.AxDockingPane
	Friend WithEvents AxCommandBarsFrame1 As AxXtremeCommandBars.AxCommandBarsFrame
	Friend WithEvents AxImageManager1 As AxXtremeCommandBars.AxImageManager
	Friend WithEvents mnuHelpHWFamGuide As System.Windows.Forms.MenuItem
	Friend WithEvents mnuEditArchiveBoard As System.Windows.Forms.MenuItem
	Friend WithEvents mnuEditUnArchiveBoard As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelpTotuorialsAccessRF As System.Windows.Forms.MenuItem
	Friend WithEvents mnuActionsProberStopClear As System.Windows.Forms.MenuItem
	Friend WithEvents mnuActionsProberReplaceTips As System.Windows.Forms.MenuItem
	Friend WithEvents mnuActionsProberLight As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuImportDorrovelHat As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelpTutorialsHATImport As System.Windows.Forms.MenuItem
	Friend WithEvents mnuViewComponentInstructions As System.Windows.Forms.MenuItem
	Friend WithEvents mnuViewBoardInstructions As System.Windows.Forms.MenuItem
	Friend WithEvents mnuViewSequenceInstructions As System.Windows.Forms.MenuItem
	Friend WithEvents mnuToolsMaintenancePixelinkCamera As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelpTutorialLCR As System.Windows.Forms.MenuItem
	Friend WithEvents mnuToolsViewLogFile As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelpTutorialsDH2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpTotuorialsAccessHF As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCompact As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Boolean fields start False, so remote activity counts as inactive until this is set
    ''' explicitly.
    ''' </summary>
    Dim bRemoteActive As Boolean
#Region "Windows Form Designer generated code "

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Every field in this region is WithEvents, so Handles clauses elsewhere in the class can bind
    ''' to it. Renaming one means renaming it in each such clause.
    ''' </summary>
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar As System.Windows.Forms.StatusBar
    Friend WithEvents PanelComponent As System.Windows.Forms.StatusBarPanel
    Friend WithEvents PanelPin As System.Windows.Forms.StatusBarPanel
    Friend WithEvents mnuTreePane As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProbePane As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSigPane As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImagePane As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem32 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem45 As System.Windows.Forms.MenuItem
    Friend WithEvents PanelSequence As System.Windows.Forms.StatusBarPanel
    Friend WithEvents PanelRange As System.Windows.Forms.StatusBarPanel
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents OpenDBFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuBuild As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSecurity As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRepeat As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRepair As System.Windows.Forms.MenuItem
    Friend WithEvents PanelMessage As System.Windows.Forms.StatusBarPanel
    Friend WithEvents mnuRecentFiles As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInsert As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDorrovelWeb As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHWEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLock As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindowLastConfig As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PanelUnitOfMeasure As System.Windows.Forms.StatusBarPanel
    Friend WithEvents mnuDeleteSignatures As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScanComponent As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScanSequence As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProberHome As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBoardButtons As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The four picture boxes are separate controls from the CommandBars quick-access bars declared
    ''' further down. Changing one set does not affect the other.
    ''' </summary>
    Friend WithEvents pBButton As System.Windows.Forms.PictureBox

#End Region

#Region " Class level variables and Declarations "
    Public m_UnitOfMeasure As String 'When a file is opened, all of its data is in this UOM scale.
    ''' <summary>
    ''' This dynamic array has no bounds, so it is Nothing until ReDim allocates it. Indexing or
    ''' reading Length before that throws.
    ''' </summary>
    Private m_MRUFiles() As MenuItem
    Private m_dbName As String
    ''' <summary>
    ''' Each Pane field pairs with a WithEvents form of the same role (tree, prober, image,
    ''' signature, tester). The Pane is the docking container and the form is a separate object, so
    ''' each needs its own lifetime handling.
    ''' </summary>
    Private m_TreeWnd As Pane
    Private m_ProberWnd As Pane
    Private m_ImageWnd As Pane
    Private m_SignatureWnd As Pane
    Private m_TesterWnd As Pane
    ''' <summary>
    ''' Like the other Boolean flags below, this starts False.
    ''' </summary>
    Private m_AutoAdjust As Boolean


    ''' <summary>
    ''' These arrays are Nothing until allocated. The bars below have six buttons each, with
    ''' consecutive IDs. An ID minus the first ID of its bar gives a zero-based slot: TBC_BOARD3 -
    ''' TBC_BOARD1 = 142 - 140 = 2. Any array indexed that way needs an upper bound of at least 5.
    ''' </summary>
    Private m_BrdButtonKeys() As Long
    Private m_SeqButtonKeys() As Long
    Private m_CompButtonKeys() As Long
    ''' <summary>
    ''' Starts False, meaning an unaligned sequence, until code sets it.
    ''' </summary>
    Private m_SequenceAligned As Boolean 'whether the sequence has been aligned or not.
    Private m_WindowMenuUpdating As Boolean
    Private m_CloseProberPaneOnAlignmentSet As Boolean 'leaves a window open during the alignment procedure
    Private m_ByTester As Boolean
    ''' <summary>
    ''' This starts False, so any logic that tests it treats the form as not yet loaded until the
    ''' flag is set.
    ''' </summary>
    Private m_bFormLoaded As Boolean
    Private m_RemoteComponentChange As Boolean
    ''' <summary>
    ''' Long in VB.NET is 64-bit, and this ID starts at 0 before any value is assigned.
    ''' </summary>
    Private m_NewScanId As Long
    Private m_ControlMode As Boolean
    ''' <summary>
    ''' Like the flags above, this starts False.
    ''' </summary>
    Private m_bKeyPressed As Boolean 'in control mode
#End Region

    ' toolbars
    Dim m_FileToolBar As XtremeCommandBars.CommandBar
    Const TBC_OPEN As Integer = 101

    Dim m_EditToolBar As XtremeCommandBars.CommandBar
    Const TBC_COPY As Integer = 111
    Const TBC_CUT As Integer = 112
    Const TBC_PASTE As Integer = 113

    Dim m_ActionsToolBar As XtremeCommandBars.CommandBar
    ''' <summary>
    ''' The actions bar fills 120–127, leaving only 128 and 129 before the next-previous block at
    ''' 130. A ninth and tenth action fit, but an eleventh would need a new block.
    ''' </summary>
    Const TBC_SCANCOMP As Integer = 120
    Const TBC_SCANSEQ As Integer = 121
    Const TBC_HOME As Integer = 122
    Const TBC_DISABLE As Integer = 123
    Const TBC_TDISABLE As Integer = 124
    Const TBC_STOPCLEAR As Integer = 125
    Const TBC_PROBETIPS As Integer = 126
    Const TBC_PROBELIGHT As Integer = 127

    Dim m_NextPreviousToolBar As XtremeCommandBars.CommandBar
    ''' <summary>
    ''' The next-previous bar uses 130–133. Component and pin moves alternate previous/next, so an
    ''' even ID is a previous command and the following odd ID is its next.
    ''' </summary>
    Const TBC_PREVCOMP As Integer = 130
    Const TBC_NEXTCOMP As Integer = 131
    Const TBC_PREVPIN As Integer = 132
    Const TBC_NEXTPIN As Integer = 133

    ' used to toggle Board 1 - 6 Quick Access buttons.
    Dim m_BrdButtonBar As XtremeCommandBars.CommandBar
    ''' <summary>
    ''' The board IDs are consecutive from 140 to 145. That lets a slot number 1–6 map to an ID as
    ''' 139 + slot, for example slot 4 gives 143, with no lookup table.
    ''' </summary>
    Const TBC_BOARD1 As Integer = 140
    Const TBC_BOARD2 As Integer = 141
    Const TBC_BOARD3 As Integer = 142
    Const TBC_BOARD4 As Integer = 143
    Const TBC_BOARD5 As Integer = 144
    Const TBC_BOARD6 As Integer = 145

    ' used to toggle Sequence 1 - 6 Quick Access buttons.
    Dim m_SeqButtonBar As XtremeCommandBars.CommandBar
    ''' <summary>
    ''' The sequence IDs follow the same pattern as the board IDs, offset by ten: 150 for slot 1
    ''' through 155 for slot 6.
    ''' </summary>
    Const TBC_SEQ1 As Integer = 150
    Const TBC_SEQ2 As Integer = 151
    Const TBC_SEQ3 As Integer = 152
    Const TBC_SEQ4 As Integer = 153
    Const TBC_SEQ5 As Integer = 154
    Const TBC_SEQ6 As Integer = 155

    ' used to toggle Component 1 - 6 Quick Access buttons.
    Dim m_CompButtonBar As XtremeCommandBars.CommandBar

    ''' <summary>
    ''' The cancel flag starts False. Anything that checks it must have it reset before a new
    ''' operation, or a leftover True from the last one ends the next immediately.
    ''' </summary>
    Private m_CancelOp As Boolean

    ''' <summary>
    ''' A Declare with no Ansi or Unicode modifier marshals strings as ANSI, which matches the "A"
    ''' entry point named in the Alias. ShellExecute reports success with a return above 32 and
    ''' failure with a value of 32 or less, so callers should compare against 32 rather than test
    ''' for zero. Because the declaration is Private, only this class can call it.
    ''' </summary>
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

End Class
