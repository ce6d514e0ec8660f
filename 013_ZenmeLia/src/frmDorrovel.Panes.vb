Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraPrinting
Imports HWVDBConvert
Imports HWVDBDatabase
Imports DorrovelCamera
Imports DorrovelCompress
Imports DorrovelExternal
Imports TaltaRio
Imports StimulusControl
Imports DorrovelApp
Imports DorrovelAlign
Imports DorrovelAppRTCASS

Imports System.Drawing.Imaging
Imports System.Threading
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports DorrovelRemote

Partial Public Class frmDorrovel
#Region "Variables"

    Inherits System.Windows.Forms.Form

#End Region

    '3-9-06


#Region "Docking Panes"


#Region "Callback Functions used by CGlobalDLL"

    ''' <summary>
    ''' The signature form fills the ByRef names string and the deviation and area arrays. Any
    ''' exception is shown to the user and becomes a False result, so callers never receive the
    ''' exception itself.
    ''' </summary>
    Public Function GetFailedComponents(ByRef sFailedComponents As String, ByRef daDeviations() As Double, ByRef daAreas() As Double) As Boolean
        Try
            Return (m_SignatureForm.GetFailedComponents(sFailedComponents, daDeviations, daAreas))
        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return (False)
    End Function

    ''' <summary>
    ''' Both probe queries forward straight to the prober form with no Nothing check, so
    ''' m_ProberForm must exist even when the prober pane has been destroyed.
    ''' </summary>
    Public Function IsTwoHeadProber() As Boolean
        Return (m_ProberForm.IsTwoHeadProber())
    End Function

    Public Function IsTwoPin() As Boolean
        Return (m_ProberForm.IsTwoPin())
    End Function

    ''' <summary>
    ''' Starts the Tracker 2800 diagnostics program from the start-up directory. If g_Tracker is
    ''' Nothing, the program is only launched. Otherwise the tracker is first closed and released,
    ''' then the program is launched, then the tracker is initialised again and its signature read
    ''' back.
    ''' </summary>
    Private Sub mnuToolsMaintenanceTracker2800_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsMaintenanceTracker2800.Click
        Dim bTrackerFlag As Boolean
        Dim DBTracker As String()
        Dim DBTNames = ""

        Try
            DBTracker = Split(g_Defaults.GetHardwareDefaults(), vbTab)

            'close down the instance of the tracker
            If g_Tracker Is Nothing Then
                'open the tracker as a separate exe
                DoShellCmd(Application.StartupPath + "\Tracker 2800 Diagnostics.exe")
            Else
                'if tracker is in use then close the tracker
                g_Tracker.Close(True)
                ' Clearing the global after Close leaves no reference to the closed tracker for
                ' other code to use.
                g_Tracker = Nothing

                'open the tracker as a separate exe
                DoShellCmd(Application.StartupPath + "\Tracker 2800 Diagnostics.exe")
                ' InitTracker takes the first, second and fifth hardware options and a
                ' loop-calculation file name built from the first three. It also takes the
                ' sixteenth option converted to an integer plus one. If it returns False, the
                ' handler leaves without reading a signature.
                If Not InitTracker(g_OptHardware(0), g_OptHardware(1), g_OptHardware(4), getLoopCalcFilename(g_OptHardware(0), g_OptHardware(1), g_OptHardware(2), True), DBTNames, bTrackerFlag, ConvertToInteger(g_OptHardware(15)) + 1, True) Then
                    Exit Sub
                End If
                ' This line is reached only after a successful re-initialisation, so the signature
                ' comes from the tracker that was just opened.
                GetSignatureFromTracker()

            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub mnuHelpTutorialTracker2800_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpTutorialTracker2800.Click
        ' Opens the tutorial PDF from the Documents folder under the program's start-up directory.
        DisplayPDFFile(Application.StartupPath + "\Documents\Workstation Tutorial Tracker 2800.PDF")
    End Sub

    ''' <summary>
    ''' Acquires the image three times in a row with identical arguments. Each call writes the ByRef
    ''' bitmap, so the caller receives the result of the last call. iCamera starts at 0 for the
    ''' first call.
    ''' </summary>
    Public Function GetCameraImage(ByVal iCameraNumber As Integer, ByRef iImage As Bitmap) As Integer
        Dim iError As Integer
        Dim iCamera As Integer

        'get image from current camera
        If m_ProberForm.GetCameraImage(iImage, iCamera, iCameraNumber, False) = False Then iError = 1
        'seems to work better if you acquire twice
        '4.2.6 seems the call after the camera has been zoomed in causes cameras problem if you only call it once
        If m_ProberForm.GetCameraImage(iImage, iCamera, iCameraNumber, False) = False Then iError = 1
        If m_ProberForm.GetCameraImage(iImage, iCamera, iCameraNumber, False) = False Then iError = 1

        Return iError
    End Function

    ''' <summary>
    ''' Runs a template search through the prober form with a fixed set of tuning arguments. The
    ''' result is True only when the camera returns CamSuccess; any other camera error gives False.
    ''' Match count, position and scores come back through the ByRef parameters, and bDebug goes in
    ''' at its default of False.
    ''' </summary>
    Public Function ImageMatch(ByVal TemplatePath As String, ByVal SourcePath As String, ByRef NumberOfMatches As Integer, ByRef XPos As Double, ByRef YPos As Double, _
                                       ByVal iMinContrast As Integer, ByRef iScore As Integer, ByVal bSubPixel As Boolean, ByRef dReturnScore As Double) As Boolean
        Dim bDebug As Boolean

        If m_ProberForm.ImageMatch(TemplatePath, SourcePath, NumberOfMatches, XPos, YPos, iMinContrast, iScore, bSubPixel, dReturnScore, bDebug, -10.0, 10.0, 1.0, 1, TBC_NEW, 200, 30, 1) = DorrovelCamera.DorrovelCamera.CameraError.CamSuccess Then
            Return (True)
        Else
            Return (False)
        End If
    End Function

    ''' <summary>
    ''' Refreshes the tester form title first, then destroys the prober pane. Any later ImagePane
    ''' creation will then dock to the frame rather than below the prober.
    ''' </summary>
    Public Sub HideProberPane()
        SetTesterFormTitle()

        ProberPane(False)
    End Sub

    ''' <summary>
    ''' Creates or destroys the board tree pane, which uses pane id 1 and docks on the left. With
    ''' bUsePane True the pane object already in m_TreeWnd, as restored by PaneInit, is reused and
    ''' only shown and re-attached. Without it, a new pane is made only when none exists, so a
    ''' repeated create call does nothing.
    ''' </summary>
    Public Sub TreePane(ByVal bCreate As Boolean, Optional ByVal bUsePane As Boolean = False)
        Dim sPartNumber As String = ""

        Try
            If bCreate Then
                If m_TreeWnd Is Nothing Or bUsePane Then
                    If Not bUsePane Then m_TreeWnd = DockingPanemanager.CreatePane(1, 640, 480, XtremeDockingPane.DockingDirection.DockLeftOf, Nothing)
                    DockingPanemanager.ShowPane(m_TreeWnd.Id)
                    ' SetHandle places the tree form's window inside the pane. The handle is
                    ' passed as a 32-bit value.
                    m_TreeWnd.SetHandle(m_TreeForm.Handle.ToInt32)
                    ' Adding the two flags sets both, so the user can neither close nor auto-hide
                    ' the pane from its frame. Removal goes through the bCreate False branch.
                    m_TreeWnd.Options = XtremeDockingPane.PaneOptions.PaneNoCloseable + XtremeDockingPane.PaneOptions.PaneNoHideable
                    ' The pane title is read from sPartNumber after SetFormTitle has been given
                    ' it.
                    m_TreeForm.SetFormTitle(sPartNumber)
                    m_TreeWnd.Title = sPartNumber
                    m_TreeForm.Show()
                    mnuTreePane.Checked = True
                End If
            Else
                ' Destroying the pane also clears the field, so the next create call builds a new
                ' pane instead of reusing the destroyed one. Destroying when no pane exists
                ' changes nothing.
                If Not m_TreeWnd Is Nothing Then
                    DockingPanemanager.DestroyPane(m_TreeWnd)
                    m_TreeWnd = Nothing
                    mnuTreePane.Checked = False
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Manages the signature pane, which uses pane id 2 and docks below the tree pane. With bTester
    ''' True it docks below the tester pane instead and keeps the manager's default options, so only
    ''' in that case does it stay closeable and hideable.
    ''' </summary>
    Public Sub SignaturePane(ByVal bCreate As Boolean, Optional ByVal bUsePane As Boolean = False, Optional ByVal bTester As Boolean = False)
        Try
            If bCreate Then
                If m_SignatureWnd Is Nothing Or bUsePane Then
                    If Not bUsePane Then
                        If bTester = False Then
                            ' A newly created pane is 640 by 480 and anchored to m_TreeWnd. The
                            ' tree pane should therefore exist first; PaneInit and PaneSelect both
                            ' create it before this pane.
                            m_SignatureWnd = DockingPanemanager.CreatePane(2, 640, 480, XtremeDockingPane.DockingDirection.DockBottomOf, m_TreeWnd)
                        Else
                            m_SignatureWnd = DockingPanemanager.CreatePane(2, 640, 480, XtremeDockingPane.DockingDirection.DockBottomOf, m_TesterWnd)
                        End If
                    End If
                    DockingPanemanager.ShowPane(m_SignatureWnd.Id)
                    m_SignatureWnd.SetHandle(m_SignatureForm.Handle.ToInt32)
                    If bTester = True Then
                        'ignore
                    Else
                        m_SignatureWnd.Options = XtremeDockingPane.PaneOptions.PaneNoCloseable + XtremeDockingPane.PaneOptions.PaneNoHideable
                    End If
                    SetSigantureTitle()
                    mnuSigPane.Checked = True
                    m_SignatureForm.Show()
                End If
            Else
                If Not m_SignatureWnd Is Nothing Then
                    DockingPanemanager.DestroyPane(m_SignatureWnd)
                    m_SignatureWnd = Nothing
                    mnuSigPane.Checked = False
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Manages the prober pane, which uses pane id 3 and docks right of the frame. Its title is
    ''' whatever the prober form's SetFormTitle returns for the current SequenceAligned value.
    ''' </summary>
    Public Sub ProberPane(ByVal bCreate As Boolean, Optional ByVal bUsePane As Boolean = False)
        Try
            If bCreate Then
                If m_ProberWnd Is Nothing Or bUsePane Then
                    If Not bUsePane Then
                        m_ProberWnd = DockingPanemanager.CreatePane(3, 640, 480, XtremeDockingPane.DockingDirection.DockRightOf, Nothing)
                    End If
                    DockingPanemanager.ShowPane(m_ProberWnd.Id)
                    m_ProberWnd.SetHandle(m_ProberForm.Handle.ToInt32)
                    m_ProberWnd.Options = XtremeDockingPane.PaneOptions.PaneNoCloseable + XtremeDockingPane.PaneOptions.PaneNoHideable
                    m_ProberForm.Show()
                    m_ProberWnd.Title = m_ProberForm.SetFormTitle(SequenceAligned)
                    mnuProbePane.Checked = True
                End If
            Else
                If Not m_ProberWnd Is Nothing Then
                    DockingPanemanager.DestroyPane(m_ProberWnd)
                    m_ProberWnd = Nothing
                    mnuProbePane.Checked = False
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Manages the image pane, which uses pane id 4. It docks below the prober pane when that pane
    ''' exists and is not closed; otherwise it docks right of the frame. For example, after
    ''' HideProberPane m_ProberWnd is Nothing, so a new image pane takes the right-hand position.
    ''' </summary>
    Public Sub ImagePane(ByVal bCreate As Boolean, Optional ByVal bUsePane As Boolean = False)
        Try
            If bCreate Then
                If m_ImageWnd Is Nothing Or bUsePane Then
                    If Not bUsePane Then
                        If m_ProberWnd Is Nothing Then
                            m_ImageWnd = DockingPanemanager.CreatePane(4, 640, 480, XtremeDockingPane.DockingDirection.DockRightOf, Nothing)
                        ElseIf (m_ProberWnd.Closed = True) Then
                            m_ImageWnd = DockingPanemanager.CreatePane(4, 640, 480, XtremeDockingPane.DockingDirection.DockRightOf, Nothing)
                        Else
                            m_ImageWnd = DockingPanemanager.CreatePane(4, 640, 480, XtremeDockingPane.DockingDirection.DockBottomOf, m_ProberWnd)
                        End If
                    End If
                    DockingPanemanager.ShowPane(m_ImageWnd.Id)
                    m_ImageWnd.SetHandle(m_ImageForm.Handle.ToInt32)
                    m_ImageWnd.Options = XtremeDockingPane.PaneOptions.PaneNoCloseable + XtremeDockingPane.PaneOptions.PaneNoHideable
                    m_ImageWnd.Title = "Image"
                    m_ImageForm.Show()
                    mnuImagePane.Checked = True
                End If
            Else
                If Not m_ImageWnd Is Nothing Then
                    DockingPanemanager.DestroyPane(m_ImageWnd)
                    m_ImageWnd = Nothing
                    mnuImagePane.Checked = False
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Manages the tester pane, which uses pane id 5 and docks left. The title is set after the
    ''' form is shown, through SetTesterFormTitle.
    ''' </summary>
    Public Sub TesterPane(ByVal bCreate As Boolean, Optional ByVal bUsePane As Boolean = False)
        Try
            If bCreate Then
                If m_TesterWnd Is Nothing Or bUsePane Then
                    If Not bUsePane Then
                        m_TesterWnd = DockingPanemanager.CreatePane(5, 640, 480, XtremeDockingPane.DockingDirection.DockLeftOf, Nothing)
                    End If
                    DockingPanemanager.ShowPane(m_TesterWnd.Id)
                    m_TesterWnd.SetHandle(m_TesterForm.Handle.ToInt32)
                    m_TesterWnd.Options = XtremeDockingPane.PaneOptions.PaneNoCloseable + XtremeDockingPane.PaneOptions.PaneNoHideable
                    m_TesterForm.Show()
                    SetTesterFormTitle()
                    mnuTesterPane.Checked = True
                End If
            Else
                If Not m_TesterWnd Is Nothing Then
                    DockingPanemanager.DestroyPane(m_TesterWnd)
                    m_TesterWnd = Nothing
                    mnuTesterPane.Checked = False
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the saved pane layout, then builds all five panes in a fixed order. Each pane is
    ''' created, reusing the restored object when FindPane returned one. Its form is then
    ''' initialised, and the pane is destroyed again unless the layout held it or bReset is True.
    ''' For example, with bReset False and only the tree in the saved layout, the signature pane is
    ''' created new, initialised, and destroyed at once.
    ''' </summary>
    Private Function PaneInit(Optional ByVal bReset As Boolean = False) As Boolean
        Dim bTree As Boolean
        Dim bSignature As Boolean
        Dim bProber As Boolean
        Dim bImage As Boolean
        Dim bTester As Boolean

        With DockingPanemanager

            .Options.ShowDockingContextStickers = True
            .Options.ShowFloatingFramePinButton = False
            .Options.ShowSizeCursorWhileDragging = True
            .Options.StickerStyle = XtremeDockingPane.DockingContextStickerStyle.ContextStickersVisioStyle
            .Options.ThemedFloatingFrames = True
            .Options.HideClient = True

            ' LoadState brings back the layout saved under these three keys. Panes found in it
            ' keep their ids, and FindPane looks up those ids next.
            .LoadState("Dorrovel", "Workstation 4.3", "Panes")

            ' Ids 1 to 5 match the ids passed to CreatePane in the pane methods, so each restored
            ' pane lands in its own field.
            m_TreeWnd = .FindPane(1)
            bTree = Not (m_TreeWnd Is Nothing)
            m_SignatureWnd = .FindPane(2)
            bSignature = Not (m_SignatureWnd Is Nothing)
            m_ProberWnd = .FindPane(3)
            bProber = Not (m_ProberWnd Is Nothing)
            m_ImageWnd = .FindPane(4)
            bImage = Not (m_ImageWnd Is Nothing)
            m_TesterWnd = .FindPane(5)
            bTester = Not (m_TesterWnd Is Nothing)

            ' The tree pane is handled before the signature pane, which docks beneath m_TreeWnd
            ' when it is created new.
            TreePane(True, bTree)
            m_TreeForm.InitTreePane(True)
            If bReset = False And bTree = False Then
                TreePane(False)
            End If

            SignaturePane(True, bSignature)
            m_SignatureForm.InitSignaturePane()
            If bReset = False And bSignature = False Then
                SignaturePane(False)
            End If

            ' The prober pane is handled before the image pane, which docks beneath the prober
            ' pane when that pane is present.
            ProberPane(True, bProber)
            m_ProberForm.InitProberPane()
            If bReset = False And bProber = False Then
                ProberPane(False)
            End If

            ImagePane(True, bImage)
            m_ImageForm.InitImagePane()
            If bReset = False And bImage = False Then
                ImagePane(False)
            End If

            TesterPane(True, bTester)
            m_TesterForm.InitTesterPane()
            ' Unlike the other four panes, bReset is not checked here. The tester pane survives
            ' only when the saved layout contained it.
            If bTester = False Then
                TesterPane(False)
            End If

        End With

    End Function

    ''' <summary>
    ''' Chooses which panes exist from the software type, mode and tester globals. With bReset True
    ''' the toolbars are re-docked and all panes are destroyed and rebuilt with default docking.
    ''' With bReset False the developer-style modes leave the current panes alone, while Tester and
    ''' TestOnly modes always force their own set.
    ''' </summary>
    Private Sub PaneSelect(ByVal bReset As Boolean)
        Try
            Dim bImagePaneSelect As Boolean     'alignment image pane display
            ' The seventh tab-separated field of the test defaults controls the image pane in
            ' tester modes. An empty field means show it; any other value goes through
            ' ConvertToBoolean. For example, an empty field gives True, so ImagePane(True) runs.
            ' If the string has fewer than seven fields, this index throws before any pane is
            ' changed.
            Dim sVisionDefaults() As String = Split(g_Defaults.GetTestDefaults, vbTab)

            If sVisionDefaults(6) = "" Then
                bImagePaneSelect = True
            Else
                bImagePaneSelect = ConvertToBoolean(sVisionDefaults(6))
            End If

            ' Destroying every pane first makes the create calls below build new panes rather than
            ' reuse restored ones.
            If bReset = True Then
                ResetToolbarPositions()
                TreePane(False)
                SignaturePane(False)
                ProberPane(False)
                ImagePane(False)
                TesterPane(False)
            End If

            Select Case g_SoftwareType
                Case SoftwareType.Dorrovel
                    Select Case g_SoftwareMode
                        Case SoftwareMode.Developer, SoftwareMode.Demo, SoftwareMode.Evaluation, SoftwareMode.Control
                            Select Case g_SoftwareTester
                                Case SoftwareTester.Normal
                                    If bReset = True Then
                                        TreePane(True)
                                        SignaturePane(True)
                                        ProberPane(True)
                                        ImagePane(True)
                                        TesterPane(False)
                                    End If
                                ' The Tracker 2800 layout leaves out the prober pane. The image
                                ' pane, created while m_ProberWnd is Nothing after the reset,
                                ' therefore docks right of the frame.
                                Case SoftwareTester.Tracker2800
                                    If bReset = True Then
                                        TreePane(True)
                                        SignaturePane(True)
                                        ImagePane(True)
                                        ProberPane(False)
                                        TesterPane(False)
                                    End If
                            End Select
                        ' These calls run whether or not bReset is set, so switching to a tester
                        ' mode always replaces the development panes with the tester pane.
                        Case SoftwareMode.Tester, SoftwareMode.TestOnly
                            TreePane(False)
                            SignaturePane(False)
                            ProberPane(False)
                            ImagePane(bImagePaneSelect)
                            TesterPane(True)
                    End Select
                ' For gold-disk software the prober, image and tester panes are destroyed on every
                ' call in development modes. The tree and signature panes are created only on
                ' reset.
                Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                    Select Case g_SoftwareMode
                        Case SoftwareMode.Developer, SoftwareMode.Demo, SoftwareMode.Evaluation, SoftwareMode.Control
                            '//////////////////////////////////////////////////////////////////
                            'disable probe & image panes
                            '//////////////////////////////////////////////////////////////////
                            If bReset = True Then
                                TreePane(True)
                                SignaturePane(True)
                            End If
                            ProberPane(False)
                            ImagePane(False)
                            TesterPane(False)
                        Case SoftwareMode.Tester, SoftwareMode.TestOnly
                            TreePane(False)
                            SignaturePane(False)
                            ProberPane(False)
                            ImagePane(False)
                            TesterPane(True)
                    End Select
            End Select

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


#End Region

#End Region

#Region "Remoting"


    ''' <summary>
    ''' The methods from here on pass requests straight to the pane forms without their own error
    ''' handling, so exceptions from those forms reach the caller.
    ''' </summary>
    Public Function ValidSerialNumberOperator(ByVal sn As String, ByVal op As String) As Boolean
        Return (m_SignatureForm.ValidSerialNumberOperator(sn, op))
    End Function

    ''' <summary>
    ''' Docks each toolbar just right of the previous one in the chain: file, edit, actions,
    ''' next/previous, board, sequence, component. The frame layout is recalculated first so the
    ''' window rectangles read below are current. Each bar is placed at the right edge of its anchor
    ''' and at the anchor's vertical midpoint, using the anchor's docking position.
    ''' </summary>
    Public Sub ResetToolbarPositions()
        Dim left As Integer
        Dim top As Integer
        Dim right As Integer
        Dim bottom As Integer

        If Not Me.AxCommandBarsFrame1 Is Nothing Then
            Me.AxCommandBarsFrame1.RecalcLayout()
            'af9
            If Not m_FileToolBar Is Nothing Then
                ' The file bar is always docked first at the top-left corner, because every other
                ' bar is positioned from it directly or through the chain.
                AxCommandBarsFrame1.DockToolBar(m_FileToolBar, 0, 0, XtremeCommandBars.XTPBarPosition.xtpBarTop)
            End If

            If Not m_EditToolBar Is Nothing Then
                If Not m_FileToolBar Is Nothing Then
                    Me.m_FileToolBar.GetWindowRect(left, top, right, bottom)
                    ' For example, if the file bar's rectangle has right 200, top 0 and bottom 26,
                    ' the edit bar is docked at x 200, y 13. The actions, board, sequence and
                    ' component bars add a 4-pixel gap after the anchor's right edge.
                    AxCommandBarsFrame1.DockToolBar(m_EditToolBar, right, ((bottom + top) / 2), m_FileToolBar.Position)
                End If
            End If

            If Not m_ActionsToolBar Is Nothing Then
                If Not m_EditToolBar Is Nothing Then
                    Me.m_EditToolBar.GetWindowRect(left, top, right, bottom)
                    AxCommandBarsFrame1.DockToolBar(m_ActionsToolBar, right + 4, ((bottom + top) / 2), m_EditToolBar.Position)
                End If
            End If

            If Not m_NextPreviousToolBar Is Nothing Then
                If Not m_ActionsToolBar Is Nothing Then
                    Me.m_ActionsToolBar.GetWindowRect(left, top, right, bottom)
                    AxCommandBarsFrame1.DockToolBar(m_NextPreviousToolBar, right, ((bottom + top) / 2), m_ActionsToolBar.Position)
                End If
            End If

            If Not m_BrdButtonBar Is Nothing Then
                If Not m_NextPreviousToolBar Is Nothing Then
                    Me.m_NextPreviousToolBar.GetWindowRect(left, top, right, bottom)
                    AxCommandBarsFrame1.DockToolBar(m_BrdButtonBar, right + 4, ((bottom + top) / 2), m_NextPreviousToolBar.Position)
                End If
            End If

            'missing check for an associated comp toolbar
            If Not m_SeqButtonBar Is Nothing Then
                ' The sequence bar anchors to the board bar when that exists, else to the
                ' next/previous bar. If neither exists it is left where it is.
                If Not m_BrdButtonBar Is Nothing Then
                    Me.m_BrdButtonBar.GetWindowRect(left, top, right, bottom)
                    AxCommandBarsFrame1.DockToolBar(m_SeqButtonBar, right + 4, ((bottom + top) / 2), m_BrdButtonBar.Position)
                ElseIf Not m_NextPreviousToolBar Is Nothing Then
                    Me.m_NextPreviousToolBar.GetWindowRect(left, top, right, bottom)
                    AxCommandBarsFrame1.DockToolBar(m_SeqButtonBar, right + 4, ((bottom + top) / 2), m_NextPreviousToolBar.Position)
                End If
            End If

            If Not m_CompButtonBar Is Nothing Then
                ' The component bar tries the sequence bar, then the board bar, then the
                ' next/previous bar. It anchors to the first one that exists.
                If Not m_SeqButtonBar Is Nothing Then
                    Me.m_SeqButtonBar.GetWindowRect(left, top, right, bottom)
                    AxCommandBarsFrame1.DockToolBar(m_CompButtonBar, right + 4, ((bottom + top) / 2), m_SeqButtonBar.Position)
                ElseIf Not m_BrdButtonBar Is Nothing Then
                    Me.m_BrdButtonBar.GetWindowRect(left, top, right, bottom)
                    AxCommandBarsFrame1.DockToolBar(m_CompButtonBar, right + 4, ((bottom + top) / 2), m_BrdButtonBar.Position)
                ElseIf Not m_NextPreviousToolBar Is Nothing Then
                    Me.m_NextPreviousToolBar.GetWindowRect(left, top, right, bottom)
                    AxCommandBarsFrame1.DockToolBar(m_CompButtonBar, right + 4, ((bottom + top) / 2), m_NextPreviousToolBar.Position)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' ScanUpdate passes ScanId to the tree form and defaults to 0 when the caller omits it.
    ''' </summary>
    Public Sub ScanUpdate(Optional ByVal ScanId As Integer = 0)
        m_TreeForm.ScanUpdate(ScanId)
    End Sub

    Public Sub LoadRange()
        m_TreeForm.LoadRange()
    End Sub

    ''' <summary>
    ''' The cursor position and zoom go to the image form unchanged.
    ''' </summary>
    Public Sub UpdateImageCursor(ByVal dPositionX As Double, ByVal dPositionY As Double, ByVal CameraZoom As Integer)
        m_ImageForm.UpdateImageCursor(dPositionX, dPositionY, CameraZoom)
    End Sub

    ''' <summary>
    ''' Starts the stimulus program from the start-up directory as a separate process.
    ''' </summary>
    Private Sub mnuToolsStimulus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsStimulus.Click
        Try
            DoShellCmd(Application.StartupPath + "\Stimulus.exe")
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The tree form creates the grid component. Its new id comes back through the ByRef lCompId.
    ''' </summary>
    Public Function CreateGridComponent(ByVal sName As String, ByVal dSpacing As Double, ByVal dBackX As Double, ByVal dBackY As Double, ByVal dFrontX As Double, ByVal dFrontY As Double, ByRef lCompId As Long) As Boolean
        Return (m_TreeForm.CreateGridComponent(sName, dSpacing, dBackX, dBackY, dFrontX, dFrontY, lCompId))
    End Function

    ''' <summary>
    ''' The caller's six values are forwarded, and the image form's remaining parameters are filled
    ''' with the fixed values True, False and 1.
    ''' </summary>
    Public Function DrawGridSquare(ByVal iSystemNumber As Integer, ByVal dXMicronPosition As Double, ByVal dYMicronPosition As Double, ByVal dValue As Double, ByVal dMicronSpacing As Double, ByVal bDifference As Boolean) As Boolean
        Return (m_ImageForm.DrawGridSquare(iSystemNumber, dXMicronPosition, dYMicronPosition, dValue, dMicronSpacing, bDifference, True, False, 1))
    End Function

    Public Sub GetCameraPosition(ByVal dProbeX As Double, ByVal dProbeY As Double, ByRef dCameraX As Double, ByRef dCameraY As Double, ByVal dOffsetX As Double, ByVal dOffsetY As Double)
        m_ProberForm.GetCameraPosition(dProbeX, dProbeY, dCameraX, dCameraY, dOffsetX, dOffsetY)
    End Sub

    Public Sub DisplayGridExtents()
        m_ImageForm.DisplayGridExtents()
    End Sub

    ''' <summary>
    ''' ClearGrid and ClearImage both pass False as the extra argument the image form requires.
    ''' </summary>
    Public Sub ClearGrid(ByVal lCompId As Long)
        m_ImageForm.ClearGrid(lCompId, False)
    End Sub

    Public Sub DisplayImageExtents()
        m_ImageForm.DisplayImageExtents()
    End Sub

    Public Sub DrawImageComponents()
        m_ImageForm.DrawImageComponents()
    End Sub

    Public Sub ClearImage()
        m_ImageForm.ClearImage(False)
    End Sub

    Public Sub DrawTSDifferenceGrid(ByVal lCompId As Long, ByVal lScanId As Long)
        m_ImageForm.DrawTSDifferenceGrid(lCompId, lScanId)
    End Sub

    ''' <summary>
    ''' The current-scan radio button is checked before drawing, so the image form is in
    ''' current-scan mode when the scan is drawn.
    ''' </summary>
    Public Sub DrawImageCurrentScan(ByVal dtScanDateTime As Date, ByVal sStimulusId As String, ByVal SeqScanId As String, ByVal CompScanId As String)
        m_ImageForm.rbImageCurrent.Checked = True
        m_ImageForm.DrawImageCurrentScan(dtScanDateTime, sStimulusId, SeqScanId, CompScanId)
    End Sub

    Public Sub SetImageCurrentScan()
        m_ImageForm.rbImageCurrent.Checked = True
    End Sub

    ''' <summary>
    ''' Returns False without drawing when the image form is Nothing. Otherwise the arguments are
    ''' reordered for the image form: drinfo moves to second place, and bScan is passed twice along
    ''' with fixed False and 0 values.
    ''' </summary>
    Public Function DrawImageSquare(ByVal iSystemNumber As Integer, ByVal dXPosition As Double, ByVal dYPosition As Double, ByVal sName As String, ByVal dValue As Double, ByVal dMicronSpacing As Double, ByVal bGrid As Boolean, ByVal bComps As Boolean, ByVal bScan As Boolean, Optional ByVal drinfo As DataRow = Nothing, Optional ByVal bPreScan As Boolean = False) As Boolean
        If Not m_ImageForm Is Nothing Then
            Return (m_ImageForm.DrawImageSquare(iSystemNumber, drinfo, dXPosition, dYPosition, sName, dValue, dMicronSpacing, bGrid, bComps, False, bScan, False, 0, bScan))
        End If
        Return False
    End Function

    ''' <summary>
    ''' If the tree form is Nothing, dX and dY are left exactly as the caller passed them.
    ''' </summary>
    Public Sub GetComponentCenter(ByVal drComp As DataRow, ByRef dX As Double, ByRef dY As Double, Optional ByVal bOverrideStored As Boolean = False, Optional ByVal bDH1Pin As Boolean = False, Optional ByVal dX2 As Double = 0, Optional ByVal dY2 As Double = 0)
        If Not m_TreeForm Is Nothing Then
            m_TreeForm.GetComponentCenter(drComp, dX, dY, bOverrideStored, bDH1Pin, dX2, dY2)
        End If
    End Sub

    Public Sub SelectTab(ByVal sName As String)
        m_ImageForm.SelectTab(sName)
    End Sub

    ''' <summary>
    ''' Each click builds a new export form and shows it through ShowModalDialog.
    ''' </summary>
    Private Sub mnuFileExportSOLRAZO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExportSOLRAZO.Click
        Try
            Dim frmExport As New FormSOLRAZOExport
            ShowModalDialog(frmExport, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The prober form fills the camera offsets for both pairs through the ByRef parameters.
    ''' </summary>
    Public Sub GetCameraOffset(ByRef dOffsetX As Double, ByRef dOffsetY As Double, ByRef dOffsetX2 As Double, ByRef dOffsetY2 As Double)
        m_ProberForm.GetCameraOffset(dOffsetX, dOffsetY, dOffsetX2, dOffsetY2)
    End Sub

    ''' <summary>
    ''' This is the thread entry for a remotely started test. It runs the two-argument overload with
    ''' the part number and file stored in the fields, then clears StartTestThread when that call
    ''' returns.
    ''' </summary>
    Private Sub RemoteStartTest(ByVal oObject As Object)
        Dim bError As Boolean
        bError = RemoteStartTest(m_sPartNumber, m_sFile)
        StartTestThread = Nothing
    End Sub

    ''' <summary>
    ''' After asking the signature form to cancel, the calling thread is blocked for four seconds
    ''' before this method returns.
    ''' </summary>
    Public Sub CancelScan()
        m_SignatureForm.RemoteCancel()
        Thread.Sleep(4000)
    End Sub

    ''' <summary>
    ''' The get and set pair reads and writes one alignment point for a side and Z choice through
    ''' the tree form. The image travels as a byte array, and the get side takes an extra flag for
    ''' micron units.
    ''' </summary>
    Public Function GetSequenceAlignments(ByVal bTopSide As Boolean, ByVal bZ As Boolean, ByVal iPoint As Integer, ByRef dX As Double, ByRef dY As Double, ByRef bmpBytes As Byte(), ByRef iROIX As Integer, ByRef iROIY As Integer, ByRef iScore As Integer, ByRef iMinimumContrast As Integer, ByRef bSubPixel As Boolean, ByVal binMicrons As Boolean) As Boolean
        Return (m_TreeForm.GetSequenceAlignments(bTopSide, bZ, iPoint, dX, dY, bmpBytes, iROIX, iROIY, iScore, iMinimumContrast, bSubPixel, binMicrons))
    End Function

    Public Function SetSequenceAlignments(ByVal bTopSide As Boolean, ByVal bZ As Boolean, ByVal iPoint As Integer, ByVal dX As Double, ByVal dY As Double, ByVal bmpBytes As Byte(), ByVal iROIX As Integer, ByVal iROIY As Integer, ByVal iScore As Integer, ByVal iMinimumContrast As Integer, ByVal bSubPixel As Boolean) As Boolean
        Return (m_TreeForm.SetSequenceAlignments(bTopSide, bZ, iPoint, dX, dY, bmpBytes, iROIX, iROIY, iScore, iMinimumContrast, bSubPixel))
    End Function

    ''' <summary>
    ''' Stimulus instructions and stimulus information are both looked up by the tree form. The file
    ''' data comes back as a byte array.
    ''' </summary>
    Public Function GetStimulusInstructions(ByVal iStumulusNumber As Integer) As String
        Return (m_TreeForm.GetStimulusInstructions(iStumulusNumber))
    End Function

    Public Function GetStimulusInfo(ByVal iStumulusId As Integer, ByRef iNumber As Integer, ByRef sName As String, ByRef sPath As String, ByRef bStored As Boolean, ByRef baFileData As Byte()) As Boolean
        Return (m_TreeForm.GetStimulusInfo(iStumulusId, iNumber, sName, sPath, bStored, baFileData))
    End Function

    Private Sub mnuHelpTutorialDMM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpTutorialDMM.Click
        DisplayPDFFile(Application.StartupPath + "\Documents\Workstation Tutorial DMM 4-3.pdf")
    End Sub

    ''' <summary>
    ''' These four methods read or store board and sequence instructions through the tree form,
    ''' passing the text by reference.
    ''' </summary>
    Public Function GetBoardInstructions(ByRef sInstructions As String) As Boolean
        Return (m_TreeForm.GetBoardInstructions(sInstructions))
    End Function

    Public Function SaveBoardInstructions(ByRef sInstructions As String) As Boolean
        Return (m_TreeForm.SaveBoardInstructions(sInstructions))
    End Function

    Public Function GetSequenceInstructions(ByRef sInstructions As String) As Boolean
        Return (m_TreeForm.GetSequenceInstructions(sInstructions))
    End Function

    Public Function SaveSequenceInstructions(ByRef sInstructions As String) As Boolean
        Return (m_TreeForm.SaveSequenceInstructions(sInstructions))
    End Function

    ''' <summary>
    ''' Removes the board's scans through DeleteBoardScans, with the two flags fixed to False and
    ''' True.
    ''' </summary>
    Private Sub mnuDeleteBoardRMScans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteBoardRMScans.Click
        DeleteBoardScans(False, True)
    End Sub

    ''' <summary>
    ''' Archiving and unarchiving both act on the board's scans through the shared archive routines.
    ''' </summary>
    Private Sub mnuEditArchiveBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditArchiveBoard.Click
        ArchiveBoardScans(True)
    End Sub

    Private Sub mnuEditUnArchiveBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditUnArchiveBoard.Click
        UnArchiveBoardScans()
    End Sub

    ''' <summary>
    ''' Follows the same close, launch and re-initialise sequence as the Tracker 2800 handler, but
    ''' starts the Tracker 32 diagnostics program.
    ''' </summary>
    Private Sub mnuToolsMaintenanceTracker32diags_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsMaintenanceTracker32diags.Click
        Dim bTrackerFlag As Boolean
        Dim DBTracker As String()
        Dim DBTNames = ""

        Try
            DBTracker = Split(g_Defaults.GetHardwareDefaults(), vbTab)

            'close down the instance of the tracker
            If g_Tracker Is Nothing Then
                'open the tracker as a separate exe
                DoShellCmd(Application.StartupPath + "\Tracker 32 Diagnostics.exe")
            Else
                'if tracker is in use then close the tracker
                g_Tracker.Close(True)
                g_Tracker = Nothing

                'open the tracker as a separate exe
                DoShellCmd(Application.StartupPath + "\Tracker 32 Diagnostics.exe")
                ' A failed re-initialisation leaves the handler before any signature is read.
                If Not InitTracker(g_OptHardware(0), g_OptHardware(1), g_OptHardware(4), getLoopCalcFilename(g_OptHardware(0), g_OptHardware(1), g_OptHardware(2), True), DBTNames, bTrackerFlag, ConvertToInteger(g_OptHardware(15)) + 1, True) Then
                    Exit Sub
                End If
                GetSignatureFromTracker()

            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region

End Class
