Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.ControlChars
Imports DevExpress.XtraPrinting
Imports ZenmeLia.ModGlobal.SoftwareMode

Partial Public Class frmDorrovel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets handlers in this class bind to the child form's events by Handles clauses.
    ''' Form_Load and FormClosing call m_ImageForm, m_ProberForm and m_TreeForm directly, so those
    ''' three must already exist when the form loads or closes.
    ''' </summary>
    Private WithEvents m_TreeForm As FormTree
    Private WithEvents m_ProberForm As FormProber
    Private WithEvents m_ImageForm As FormImage
    Private WithEvents m_SignatureForm As FormSignature
    Private WithEvents m_TesterForm As FormTester

    Public Property NewScanId() As Long
        Get
            NewScanId = m_NewScanId
        End Get
        Set(ByVal Value As Long)

            m_NewScanId = Value

        End Set
    End Property

    ''' <summary>
    ''' The backing field holds a Boolean, so the integer written here keeps only its truth as
    ''' judged by ConvertToBoolean, and reading gives that Boolean converted back by
    ''' ConvertToInteger rather than the original number.
    ''' </summary>
    Public Property CancelOp() As Integer
        Get
            CancelOp = ConvertToInteger(m_CancelOp)
        End Get
        Set(ByVal Value As Integer)

            m_CancelOp = ConvertToBoolean(Value)

        End Set
    End Property

    ''' <summary>
    ''' STAThread puts the main thread in a single-threaded apartment, which Windows Forms and the
    ''' hosted ActiveX command bar and image controls require.
    ''' </summary>
    <STAThread()>
    Public Shared Sub Main(ByVal Args() As String)
        Try
            ' When Startup returns False no form is created, g_Dorrovel stays Nothing, and control
            ' falls through to CloseDown.
            If Startup(Args) Then                                   ' prepare Dorrovel
                ShowLoadStatus("Initializing...")
                ' The instance is stored in g_Dorrovel before Application.Run, so code that runs
                ' during Form_Load, such as CreateActionsToolBar, can already reach this form
                ' through the global.
                g_Dorrovel = New frmDorrovel()                        ' get a reference to the form
                ShowLoadStatus("Running Application...")
                ' Application.Run blocks until the main form closes; FormClosing has then already
                ' run its shutdown steps.
                Application.Run(g_Dorrovel)                          ' activate the form
            End If

            If g_Dorrovel IsNot Nothing Then                         ' Application.Run() has ended when form is closed AOK
                ' Close is also reached when an exception from Run is caught after the form was
                ' created.
                g_Dorrovel.Close()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' CloseDown sits after the Try block, so it runs in every case: Startup failed, the form
        ' ran and closed, or an exception was displayed. The End statement that follows then stops
        ' the process at once.
        CloseDown()                                                 ' closedown Dorrovel
        End
    End Sub

    Private Sub frmDorrovel_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            ' The live camera is switched off first, before the database and hardware it may
            ' depend on are closed.
            m_ImageForm.DisableLiveCamera()
            ' Toolbar layout and pane state are written back only outside Tester, TestOnly and
            ' Control modes. LoadCommandBars in Form_Load runs in every mode, so those three modes
            ' reuse whatever layout another mode saved last.
            If Not (g_SoftwareMode = SoftwareMode.Tester Or g_SoftwareMode = SoftwareMode.TestOnly Or g_SoftwareMode = SoftwareMode.Control) Then
                If AxCommandBarsFrame1 IsNot Nothing Then
                    AxCommandBarsFrame1.SaveCommandBars("Dorrovel", "Workstation 4.3", "Layout")
                End If
                If DockingPanemanager IsNot Nothing Then
                    DockingPanemanager.SaveState("Dorrovel", "Workstation 4.3", "Panes")
                End If
            End If

            ' Everything below sits in one Try block, so an exception in any step skips all the
            ' later ones, including the remote disconnects, the temporary file removal and closing
            ' the log.
            SaveMRUFiles()

            ' The MRU list is saved before the database closes. m_dbName is read again further
            ' down to find the temporary board file.
            CloseDatabase(True)

            CloseHardware()

            ' Each remote link is first told the application is going inactive, then disconnected,
            ' then cleared, so later code sees it as gone.
            If cRemote IsNot Nothing Then
                cRemote.AppInactive()
                cRemote.Disconnect()
                cRemote = Nothing
            End If
            If cRemoteRTCASS IsNot Nothing Then
                cRemoteRTCASS.AppInactive()
                cRemoteRTCASS.Disconnect()
                cRemoteRTCASS = Nothing
            End If

            ' Only the GoldDisk and GoldDiskUser software types use a temporary board copy. Its
            ' name is built by inserting "t" before the last four characters of the database path.
            If g_SoftwareType = SoftwareType.GoldDisk Or g_SoftwareType = SoftwareType.GoldDiskUser Then
                If m_dbName.Length > 4 Then
                    ' Example: "C:\Boards\Main.mdb" becomes "C:\Boards\Maint.mdb". The length
                    ' check above keeps the insert index at 1 or more.
                    Dim TempBoard As String = m_dbName.Insert(m_dbName.Length - 4, "t")
                    If File.Exists(TempBoard) Then
                        ' The delete happens after CloseDatabase(True) has run, and only if the
                        ' derived file exists.
                        File.Delete(TempBoard)
                    End If
                End If
            End If

            ' The log file is closed last, after all other shutdown steps in this block have
            ' finished.
            g_LogFile.Close()

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bLoadFromMRU As Boolean = False
        Dim bSplit As Boolean = True
        Try
            ShowLoadStatus("Building Panes...")

            Call SetTitle("")
            PanelSequence.Text = "Sequence"
            PanelComponent.Text = "Component"
            PanelPin.Text = "Pin"
            PanelRange.Text = "Range"

            ' Both flags are reset before any pane or menu is built, so handlers fired during
            ' construction start from a known state.
            m_WindowMenuUpdating = False
            m_ControlMode = False

            Dim gen_values() As String
            ' The general defaults are one tab-separated record. Field 3 is read with no length
            ' check, so a record with fewer than four fields raises an exception, and the Catch
            ' below then skips the rest of the load.
            gen_values = Split(g_Defaults.GetGeneralDefaults(), CStr(Chr(9)))
            Dim sUOM As String = gen_values(3)
            PanelUnitOfMeasure.Text = sUOM
            m_UnitOfMeasure = sUOM

            ' check if the LoadFromMRU flag is set
            If gen_values.Length > 14 Then
                ' Field 14 is optional. A missing or empty value leaves LoadFromMRU False, and
                ' anything else goes through ConvertToBoolean.
                If gen_values(14) = "" Then
                    bLoadFromMRU = False
                Else
                    bLoadFromMRU = ConvertToBoolean(gen_values(14))
                End If
            End If

            ' load the most recently used files into the File menu
            Dim strMRUFiles() As String
            strMRUFiles = Split(g_Defaults.GetMRUFiles(), CStr(Chr(9)))
            Dim i As Integer
            ' The loop stops one short of the last split element and ends at the first empty
            ' entry. Slot i of m_MRUFiles matches menu position i, and slot 0 is read later as the
            ' most recent board.
            For i = 0 To UBound(strMRUFiles) - 1
                If strMRUFiles(i) = "" Then Exit For
                Dim MRUMenuItem As System.Windows.Forms.MenuItem
                MRUMenuItem = New System.Windows.Forms.MenuItem(strMRUFiles(i))
                ' Every recent-file item shares the MRUFilesMenu_Click handler, which can tell
                ' which file was picked from the sender.
                AddHandler MRUMenuItem.Click, AddressOf MRUFilesMenu_Click
                m_MRUFiles(i) = MRUMenuItem
                mnuRecentFiles.MenuItems.Add(MRUMenuItem)
            Next i

            ' DeleteAll clears any existing bars before the toolbars are rebuilt, so bars are not
            ' duplicated. The 16x16 icon size matches the 16-pixel bitmaps loaded by the
            ' Create*ToolBar methods.
            AxCommandBarsFrame1.DeleteAll()
            AxCommandBarsFrame1.Options.UseDisabledIcons = False
            AxCommandBarsFrame1.Options.UseFadedIcons = False
            AxCommandBarsFrame1.Options.SetIconSize(True, 16, 16)
            AxCommandBarsFrame1.Options.ShowExpandButtonAlways = False

            ' Developer, Demo and Evaluation modes get all four toolbars, and TestOnly and Control
            ' get only Actions and Next Previous. Any mode not named in these two tests gets no
            ' toolbar.
            If g_SoftwareMode = SoftwareMode.Developer Or g_SoftwareMode = SoftwareMode.Demo Or g_SoftwareMode = SoftwareMode.Evaluation Then
                Call CreateFileToolBar()                                        ' create the file toolbar
                Call CreateEditToolBar()                                        ' create the edit toolbar
                Call CreateActionsToolBar()                                     ' create the actions toolbar
                Call CreateNextPrevToolBar()
            End If

            If g_SoftwareMode = SoftwareMode.TestOnly Or g_SoftwareMode = SoftwareMode.Control Then
                Call CreateActionsToolBar()                                     ' create the actions toolbar
                Call CreateNextPrevToolBar()
            End If

            ' Panes are initialised before one is selected. PaneReset restores the default
            ' arrangement only on a first run, when g_bFirstTime is set. A saved layout that holds
            ' no pane (none was saved yet) gets the default panes, as Window > Reset Panes lays out.
            Call PaneInit(g_bFirstTime)
            Call PaneSelect(g_bFirstTime Or (m_TreeWnd Is Nothing And m_SignatureWnd Is Nothing And m_ProberWnd Is Nothing And m_ImageWnd Is Nothing And m_TesterWnd Is Nothing))
            If g_bFirstTime Then Call PaneReset()

            ShowLoadStatus("Setting Menus...")
            SetModeMenus()                                           ' disable menu items not touchable by user
            SetExternalMenuText()                                           ' set the names of any external apps

            ShowLoadStatus("Size Panes...")
            Call AutoResize()

            ' A command-line board that exists takes precedence over the MRU list and forces
            ' bLoadFromMRU True, so the load below runs even when the LoadFromMRU setting is off.
            If Not g_ArgBoard Is Nothing Then
                If File.Exists(g_ArgBoard) Then
                    m_dbName = g_ArgBoard
                    bLoadFromMRU = True
                Else
                    ' For a missing command-line board, g_ArgBoard is cleared after the message.
                    ' m_dbName is not reassigned on this path, and bLoadFromMRU is still forced
                    ' True.
                    DisplayMessage("The database " & g_ArgBoard & " specified in the command line does not exist.", MsgBoxStyle.OkOnly, "Load", True)
                    g_ArgBoard = ""
                    bLoadFromMRU = True
                End If
            Else
                ' With no command-line board, the most recent file is used only when LoadFromMRU
                ' is on and the file still exists; otherwise m_dbName stays "".
                g_ArgBoard = ""
                m_dbName = ""
                If bLoadFromMRU AndAlso Not m_MRUFiles(0) Is Nothing Then
                    If File.Exists(m_MRUFiles(0).Text) Then
                        m_dbName = m_MRUFiles(0).Text
                    End If
                End If
            End If

            ' And binds tighter than Or, so this reads g_ArgBoard <> "" Or (m_dbName <> ""
            ' And bLoadFromMRU). Example: with no argument and LoadFromMRU False, m_dbName is ""
            ' but bLoadFromMRU is False, so the Else branch sets up the signature title and prober
            ' units here.
            If g_ArgBoard <> "" Or m_dbName <> "" And bLoadFromMRU Then
            Else
                ShowLoadStatus("Loading Signature...")
                SetSigantureTitle()
                ShowLoadStatus("Loading Prober...")
                If m_ProberWnd IsNot Nothing Then m_ProberWnd.Title = m_ProberForm.SetFormTitle(False)

                m_ProberForm.UpdateUOMValues()
            End If

            ShowLoadStatus("Enable Tabs...")
            ' The prober tabs are enabled in every case, whether or not a database will be loaded.
            m_ProberForm.EnableTabs()

            If g_Tracker IsNot Nothing Then
                ShowLoadStatus("Get Signature...")
                ' The signature is read from the tracker only when a tracker is connected.
                Call GetSignatureFromTracker()
            End If

            ' The saved layout is loaded after the toolbars are created, so stored dock positions
            ' replace the ones set by DockToolBar. Update and RecalcLayout then redraw the frame
            ' with that layout.
            AxCommandBarsFrame1.LoadCommandBars("Dorrovel", "Workstation 4.3", "Layout")

            AxCommandBarsFrame1.Update()
            AxCommandBarsFrame1.RecalcLayout()

            ShowLoadStatus("Hide Splash Screen...")
            ' The child forms are enabled only after the toolbar layout is final, each one only if
            ' it exists.
            If m_ImageForm IsNot Nothing Then m_ImageForm.Enabled = True
            If m_ProberForm IsNot Nothing Then m_ProberForm.Enabled = True
            If m_SignatureForm IsNot Nothing Then m_SignatureForm.Enabled = True
            If m_TesterForm IsNot Nothing Then m_TesterForm.Enabled = True
            If m_TreeForm IsNot Nothing Then m_TreeForm.Enabled = True

            ' This test repeats the one above, so a database load is tried exactly when the Else
            ' branch there was skipped.
            If g_ArgBoard <> "" Or m_dbName <> "" And bLoadFromMRU Then
                ' On failure, or when no database is chosen, the File menu items stay disabled and
                ' the prober pane is refreshed the same way in both cases.
                If LoadFromDatabase(False, False) Then
                    EnableFileMenuItems(True)
                Else
                    EnableFileMenuItems(False)
                    UpdateProberPane(True, False)
                End If
            Else
                EnableFileMenuItems(False)
                UpdateProberPane(True, False)
            End If

            ShowLoadStatus("Tester Pane...")
            ' The tester pane and toolbar states are set after the database load, so they reflect
            ' whether a board is open. GridUpdate is called with -1 as its first argument.
            InitTesterPane()
            EnableToolbarItems()
            m_TreeForm.GridUpdate(-1, False)
            g_Dorrovel.Focus()
            ' m_bFormLoaded is set last, so it becomes True only when every step above finished
            ' without an exception.
            m_bFormLoaded = True

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub GetSignatureFromTracker()
        Try
            If g_Tracker IsNot Nothing Then
                ' The tracker is set up in a fixed order: threshold first, then output LEDs, then
                ' current settings, and only then is the signature queried. The tab switch comes
                ' last so it shows the values just queried.
                m_SignatureForm.SetVRF()                                    ' set the VRF threshold to the current value

                m_SignatureForm.SetOutput(False)                            ' set the output LEDs to green
                m_SignatureForm.SetSignatureSettings()                      ' set the Tracker current settings
                m_SignatureForm.QuerySignature()                            ' query the Tracker for the current Signature
                m_SignatureForm.TabControl.SelectedIndex = 3                ' display signature values
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub CreateFileToolBar()

        Dim BarPos As Integer
        Dim BarRow As Integer

        Try

            ' Each button is added with a TBC_* id, and its icon is loaded under the same id. That
            ' shared id is what links a button to its image once the image manager's icons are
            ' given to the frame.
            m_FileToolBar = AxCommandBarsFrame1.Add("File", XtremeCommandBars.XTPBarPosition.xtpBarTop)

            AddButton(m_FileToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_NEW, "Create New Board File", False, "&New")
            AddButton(m_FileToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_OPEN, "Open Board File", False, "&Open")
            AddButton(m_FileToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_SAVE, "Save Board File to a new name", False, "Save &As...")

            AxImageManager1.Icons.LoadBitmap(Application.StartupPath & "\Icons\100_FILE_NEW_16.bmp", TBC_NEW, XtremeCommandBars.XTPImageState.xtpImageNormal)
            AxImageManager1.Icons.LoadBitmap(Application.StartupPath & "\Icons\101_FILE_OPEN_16.bmp", TBC_OPEN, XtremeCommandBars.XTPImageState.xtpImageNormal)
            AxImageManager1.Icons.LoadBitmap(Application.StartupPath & "\Icons\103_FILE_SAVE_16.bmp", TBC_SAVE, XtremeCommandBars.XTPImageState.xtpImageNormal)

            ' The icons are assigned after all bitmaps for this bar are loaded, so the new buttons
            ' find their images.
            AxCommandBarsFrame1.Icons = AxImageManager1.Icons

            ' GetToolBarPosition receives the bar name and both locals, and their values then set
            ' the dock position. Both are zero unless it writes them.
            GetToolBarPosition("File", BarPos, BarRow)
            AxCommandBarsFrame1.DockToolBar(m_FileToolBar, BarPos, BarRow, XtremeCommandBars.XTPBarPosition.xtpBarTop)

            ' Update and RecalcLayout make the frame lay out the newly docked bar straight away.
            AxCommandBarsFrame1.Update()
            AxCommandBarsFrame1.RecalcLayout()

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub CreateEditToolBar()

        Dim BarPos As Integer
        Dim BarRow As Integer

        Try
            ' The Edit bar follows the same id-to-icon pattern as the File bar, but uses .ico
            ' files for Add, Delete, Build and Repeat.
            m_EditToolBar = AxCommandBarsFrame1.Add("Edit", XtremeCommandBars.XTPBarPosition.xtpBarTop)

            AddButton(m_EditToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_ADD, "Add New", False, "&Add New")
            AddButton(m_EditToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_COPY, "Copy", False, "&Copy")
            AddButton(m_EditToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_PASTE, "Paste", False, "&Paste")
            AddButton(m_EditToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_CUT, "Cut", False, "&Cut")
            AddButton(m_EditToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_DELETE, "Delete", False, "&Delete")
            AddButton(m_EditToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_BUILD, "Build - Copy/Paste incrementing name", False, "&Build")
            AddButton(m_EditToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_REPEAT, "Repeat - Copy/Paste blank name", False, "&Repeat")

            AxImageManager1.Icons.LoadIcon(Application.StartupPath & "\Icons\add.ico", TBC_ADD, XtremeCommandBars.XTPImageState.xtpImageNormal)
            AxImageManager1.Icons.LoadBitmap(Application.StartupPath & "\Icons\106_EDIT_COPY_16.bmp", TBC_COPY, XtremeCommandBars.XTPImageState.xtpImageNormal)
            AxImageManager1.Icons.LoadBitmap(Application.StartupPath & "\Icons\107_EDIT_PASTE_16.bmp", TBC_PASTE, XtremeCommandBars.XTPImageState.xtpImageNormal)
            AxImageManager1.Icons.LoadBitmap(Application.StartupPath & "\Icons\108_EDIT_CUT_16.bmp", TBC_CUT, XtremeCommandBars.XTPImageState.xtpImageNormal)
            AxImageManager1.Icons.LoadIcon(Application.StartupPath & "\Icons\delete.ico", TBC_DELETE, XtremeCommandBars.XTPImageState.xtpImageNormal)
            AxImageManager1.Icons.LoadIcon(Application.StartupPath & "\Icons\build.ico", TBC_BUILD, XtremeCommandBars.XTPImageState.xtpImageNormal)
            AxImageManager1.Icons.LoadIcon(Application.StartupPath & "\Icons\repeat.ico", TBC_REPEAT, XtremeCommandBars.XTPImageState.xtpImageNormal)

            AxCommandBarsFrame1.Icons = AxImageManager1.Icons

            GetToolBarPosition("Edit", BarPos, BarRow)
            AxCommandBarsFrame1.DockToolBar(m_EditToolBar, BarPos, BarRow, XtremeCommandBars.XTPBarPosition.xtpBarTop)

            ' Only RecalcLayout is called here; the Update call that the other toolbar builders
            ' make is not.
            AxCommandBarsFrame1.RecalcLayout()

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub CreateActionsToolBar()

        Dim BarPos As Integer
        Dim BarRow As Integer

        Try

            m_ActionsToolBar = AxCommandBarsFrame1.Add("Actions", XtremeCommandBars.XTPBarPosition.xtpBarTop)

            AddButton(m_ActionsToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_SCANCOMP, "Scan Component", False, "Scan &Component")
            AddButton(m_ActionsToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_SCANSEQ, "Scan Sequence", False, "&Scan Sequence")
            ' The prober buttons are added only for the Dorrovel software type. The light button
            ' also requires IsDH2() to return True.
            If g_SoftwareType = SoftwareType.Dorrovel Then
                AddButton(m_ActionsToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_HOME, "Move Probe Head(s) Home", False, "Prober &Home")
                AddButton(m_ActionsToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_DISABLE, "Disable Enable Prober", False, "&Prober Disable")
                AddButton(m_ActionsToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_STOPCLEAR, "Clear Prober Stop", False, "Prober Clear Stop")
                AddButton(m_ActionsToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_PROBETIPS, "Replace Probe Tips", False, "Prober Replace Probe Tips")
                If IsDH2() Then AddButton(m_ActionsToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_PROBELIGHT, "Prober Light", False, "Prober Light")
            End If
            AddButton(m_ActionsToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_TDISABLE, "Disable Enable Tracker", False, "&Tracker Disable")

            AxImageManager1.Icons.LoadIcon(Application.StartupPath & "\Icons\scancomp.ico", TBC_SCANCOMP, XtremeCommandBars.XTPImageState.xtpImageNormal)
            AxImageManager1.Icons.LoadIcon(Application.StartupPath & "\Icons\scanseq.ico", TBC_SCANSEQ, XtremeCommandBars.XTPImageState.xtpImageNormal)
            ' The prober light icon is loaded for every Dorrovel build, even when the light button
            ' was not added.
            If g_SoftwareType = SoftwareType.Dorrovel Then
                AxImageManager1.Icons.LoadIcon(Application.StartupPath & "\Icons\proberhome.ico", TBC_HOME, XtremeCommandBars.XTPImageState.xtpImageNormal)
                AxImageManager1.Icons.LoadIcon(Application.StartupPath & "\Icons\proberdis.ico", TBC_DISABLE, XtremeCommandBars.XTPImageState.xtpImageNormal)
                AxImageManager1.Icons.LoadIcon(Application.StartupPath & "\Icons\proberstopclear.ico", TBC_STOPCLEAR, XtremeCommandBars.XTPImageState.xtpImageNormal)
                AxImageManager1.Icons.LoadIcon(Application.StartupPath & "\Icons\probertips.ico", TBC_PROBETIPS, XtremeCommandBars.XTPImageState.xtpImageNormal)
                AxImageManager1.Icons.LoadIcon(Application.StartupPath & "\Icons\proberlight.ico", TBC_PROBELIGHT, XtremeCommandBars.XTPImageState.xtpImageNormal)
            End If

            AxImageManager1.Icons.LoadIcon(Application.StartupPath & "\Icons\trackerdis.ico", TBC_TDISABLE, XtremeCommandBars.XTPImageState.xtpImageNormal)

            AxCommandBarsFrame1.Icons = AxImageManager1.Icons

            GetToolBarPosition("Actions", BarPos, BarRow)
            AxCommandBarsFrame1.DockToolBar(m_ActionsToolBar, BarPos, BarRow, XtremeCommandBars.XTPBarPosition.xtpBarTop)

            AxCommandBarsFrame1.Update()
            AxCommandBarsFrame1.RecalcLayout()

            ' The Connect/Disconnect captions follow whether the tracker and prober objects exist
            ' right now. The menus are reached through g_Dorrovel, which Main set to this form
            ' before Run.
            If g_Tracker Is Nothing Then
                g_Dorrovel.mnuActionsTrackerDisable.Text = "&Tracker Connect"
            Else
                g_Dorrovel.mnuActionsTrackerDisable.Text = "&Tracker Disconnect"
            End If

            If g_Prober Is Nothing Then
                g_Dorrovel.mnuActionsProberDisable.Text = "&Prober Connect"
            Else
                g_Dorrovel.mnuActionsProberDisable.Text = "&Prober Disconnect"
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub CreateNextPrevToolBar()

        Dim BarPos As Integer
        Dim BarRow As Integer

        Try

            ' The Next Previous bar uses the same pattern as the other builders: add buttons, load
            ' icons under the same ids, assign the icons, then dock at the stored position.
            m_NextPreviousToolBar = AxCommandBarsFrame1.Add("Next Previous", XtremeCommandBars.XTPBarPosition.xtpBarTop)

            AddButton(m_NextPreviousToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_PREVCOMP, "Select the Previous Component/Net", False, "&Previous Component")
            AddButton(m_NextPreviousToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_NEXTCOMP, "Select the Next Component/Net", False, "&Next Component")
            AddButton(m_NextPreviousToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_PREVPIN, "Select the Previous Pin", False, "P&revious Pin")
            AddButton(m_NextPreviousToolBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_NEXTPIN, "Select the Next Pin", False, "N&ext Pin")

            AxImageManager1.Icons.LoadIcon(Application.StartupPath & "\Icons\prev-comp.ico", TBC_PREVCOMP, XtremeCommandBars.XTPImageState.xtpImageNormal)
            AxImageManager1.Icons.LoadIcon(Application.StartupPath & "\Icons\next-comp.ico", TBC_NEXTCOMP, XtremeCommandBars.XTPImageState.xtpImageNormal)
            AxImageManager1.Icons.LoadIcon(Application.StartupPath & "\Icons\prev-pin.ico", TBC_PREVPIN, XtremeCommandBars.XTPImageState.xtpImageNormal)
            AxImageManager1.Icons.LoadIcon(Application.StartupPath & "\Icons\next-pin.ico", TBC_NEXTPIN, XtremeCommandBars.XTPImageState.xtpImageNormal)

            AxCommandBarsFrame1.Icons = AxImageManager1.Icons

            GetToolBarPosition("Next Previous", BarPos, BarRow)
            AxCommandBarsFrame1.DockToolBar(m_NextPreviousToolBar, BarPos, BarRow, XtremeCommandBars.XTPBarPosition.xtpBarTop)

            AxCommandBarsFrame1.Update()
            AxCommandBarsFrame1.RecalcLayout()

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub ClearImgCmd(ByVal strLevel As String)
        Try
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

End Class
