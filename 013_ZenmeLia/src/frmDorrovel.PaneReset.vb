Imports System.IO
Imports TaltaRio

Partial Public Class frmDorrovel
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

    ''' <summary>
    ''' Runs the tracker's external diagnostics program. For a two-head prober the Z motor power
    ''' scan is paused first and resumed after the Try block, so it resumes even when an exception
    ''' was caught and shown.
    ''' </summary>
    Private Sub mnuToolsMaintenanceTrackerModel30Diagnostics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsMaintenanceTrackerModel30Diagnostics.Click
        Dim qualResult As Boolean
        Dim msg As String = ""
        Try
            Dim defaultsHardware() As String = Split(g_Defaults.GetHardwareDefaults(), vbTab)

            If IsTwoHeadProber() Then
                DoScanZMotorPower(False) 'disable z motor power scan
                If g_Prober IsNot Nothing Then
                    ' The first TrackerConnection flag is True only when hardware option 0 equals
                    ' Tracker(4); every other flag is the same in both branches.
                    If (g_OptHardware(0) = Tracker(4)) Then
                        Dim err As Prober.ProberError = g_Prober.TrackerConnection(True, True, True, False, False, False, False, False, False)
                        ' Any non-zero ProberError is shown as a message, but execution continues
                        ' and the diagnostics program is still launched.
                        If err <> 0 Then
                            DisplayMessage(g_Prober.ErrorMessage(err), MsgBoxStyle.OkOnly, "Model 30 Diagnostics", True)
                        End If
                    Else
                        Dim err As Prober.ProberError = g_Prober.TrackerConnection(False, True, True, False, False, False, False, False, False)
                        If err <> 0 Then
                            DisplayMessage(g_Prober.ErrorMessage(err), MsgBoxStyle.OkOnly, "Model 30 Diagnostics", True)
                        End If
                    End If
                End If
            End If

            ' With no tracker open the program is simply launched. Otherwise the open tracker is
            ' closed and its reference cleared before the launch, then the tracker is initialized
            ' again from the hardware options.
            If g_Tracker Is Nothing Then
                DoShellCmd(Application.StartupPath & "\Tracker30 Diagnostics.exe")
            Else
                g_Tracker.Close(True)
                g_Tracker = Nothing
                DoShellCmd(Application.StartupPath & "\Tracker30 Diagnostics.exe")
                ' InitTracker gets a loop-calc file name built from hardware options 0, 1 and 2,
                ' and an integer one higher than option 15 (for example "2" gives 3). The
                ' signature is read back from the tracker only when InitTracker returns True.
                If InitTracker(g_OptHardware(0), g_OptHardware(1), g_OptHardware(4), getLoopCalcFilename(g_OptHardware(0), g_OptHardware(1), g_OptHardware(2), True), msg, qualResult, ConvertToInteger(g_OptHardware(15)) + 1, True) = True Then
                    GetSignatureFromTracker()
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try

        ' Sits outside the Try, so the Z motor power scan is re-enabled whether or not the
        ' diagnostics step threw.
        If IsTwoHeadProber() Then
            DoScanZMotorPower(True) 're-enable z motor power scan
        End If
    End Sub


    ''' <summary>
    ''' Forwards to SignaturePane, always passing False as its second argument and bTester
    ''' unchanged; an exception is displayed rather than thrown to the caller.
    ''' </summary>
    Public Sub ShowSignaturePane(ByVal bShowPane As Boolean, Optional ByVal bTester As Boolean = False)
        Try
            SignaturePane(bShowPane, False, bTester)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the caption from the edition label, a mode tag and the application version, then
    ''' appends two spaces and sFilePath. For example, the GoldDisk edition in Developer mode gets
    ''' no mode tag, so the caption is the edition label, the version, two spaces and the path.
    ''' Control mode in the base edition also shows g_RemotePort, and any mode outside the listed
    ''' values gets the activation-error tag.
    ''' </summary>
    Private Sub SetTitle(ByVal sFilePath As String)
        Try
            Select Case g_SoftwareType
                Case SoftwareType.Dorrovel
                    Select Case g_SoftwareMode
                        Case SoftwareMode.Control
                            Me.Text = "ZenmeLia (Control Port: " & g_RemotePort & ")  " & Application.ProductVersion
                        Case SoftwareMode.Demo
                            Me.Text = "ZenmeLia (Demo) " & Application.ProductVersion
                        Case SoftwareMode.Developer
                            Me.Text = "ZenmeLia (Developer) " & Application.ProductVersion
                        Case SoftwareMode.Evaluation
                            Me.Text = "ZenmeLia (Evaluation) " & Application.ProductVersion
                        Case SoftwareMode.None
                            Me.Text = "ZenmeLia (No Activation) " & Application.ProductVersion
                        Case SoftwareMode.Tester
                            Me.Text = "ZenmeLia (Tester) " & Application.ProductVersion
                        Case SoftwareMode.TestOnly
                            Me.Text = "ZenmeLia (Test Only) " & Application.ProductVersion
                        Case Else
                            Me.Text = "ZenmeLia (ACTIVATION ERROR) " & Application.ProductVersion
                    End Select
                Case SoftwareType.GoldDisk
                    Select Case g_SoftwareMode
                        Case SoftwareMode.Control
                            Me.Text = "ZenmeLia MTR Edition (Control) " & Application.ProductVersion
                        Case SoftwareMode.Demo
                            Me.Text = "ZenmeLia MTR Edition (Demo) " & Application.ProductVersion
                        Case SoftwareMode.Developer
                            Me.Text = "ZenmeLia MTR Edition " & Application.ProductVersion
                        Case SoftwareMode.Evaluation
                            Me.Text = "ZenmeLia MTR Edition (Evaluation) " & Application.ProductVersion
                        Case SoftwareMode.None
                            Me.Text = "ZenmeLia MTR Edition (No Activation) " & Application.ProductVersion
                        Case SoftwareMode.Tester
                            Me.Text = "ZenmeLia MTR Edition (Tester) " & Application.ProductVersion
                        Case SoftwareMode.TestOnly
                            Me.Text = "ZenmeLia MTR Edition (Test Only) " & Application.ProductVersion
                        Case Else
                            Me.Text = "ZenmeLia MTR Edition (ACTIVATION ERROR) " & Application.ProductVersion
                    End Select
                Case SoftwareType.GoldDiskUser
                    Select Case g_SoftwareMode
                        Case SoftwareMode.Control
                            Me.Text = "ZenmeLia MTR User Edition (Control) " & Application.ProductVersion
                        Case SoftwareMode.Demo
                            Me.Text = "ZenmeLia MTR User Edition (Demo) " & Application.ProductVersion
                        Case SoftwareMode.Developer
                            Me.Text = "ZenmeLia MTR User Edition " & Application.ProductVersion
                        Case SoftwareMode.Evaluation
                            Me.Text = "ZenmeLia MTR User Edition (Evaluation) " & Application.ProductVersion
                        Case SoftwareMode.None
                            Me.Text = "ZenmeLia MTR User Edition (No Activation) " & Application.ProductVersion
                        Case SoftwareMode.Tester
                            Me.Text = "ZenmeLia MTR User Edition (Tester) " & Application.ProductVersion
                        Case SoftwareMode.TestOnly
                            Me.Text = "ZenmeLia MTR User Edition (Test Only) " & Application.ProductVersion
                        Case Else
                            Me.Text = "ZenmeLia MTR User Edition (ACTIVATION ERROR) " & Application.ProductVersion
                    End Select
            End Select
            ' Runs for every edition; if g_SoftwareType matched none of the cases, the path is
            ' appended to whatever caption was already there.
            Me.Text = Me.Text & "  " & sFilePath
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Delegates to PaneSelect with True; this handler does no pane layout itself.
    ''' </summary>
    Private Sub mnuResetPanes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResetPanes.Click
        PaneSelect(True)
    End Sub

    ''' <summary>
    ''' Re-docks every pane and toolbar to the default layout for the current edition, mode and
    ''' tester type. Panes are closed or docked first and their forms shown, and the menu check
    ''' marks are set to match. Then the toolbars are moved back to the positions returned by
    ''' GetToolBarPosition.
    ''' </summary>
    Private Sub PaneReset()
        Dim directionX_fromLeft, directionY_fromTop As Integer 'indicates positioning on the toolbar
        Try
            Dim testDefaults() As String = Split(g_Defaults.GetTestDefaults(), vbTab)
            Dim bShowProbe, bShowPane As Boolean

            If testDefaults Is Nothing Then Return
            ' Every form and its pane must exist; if any one is Nothing the method returns without
            ' touching the layout.
            If (m_TreeForm Is Nothing = True) Or (m_TreeWnd Is Nothing = True) Then Return
            If (m_SignatureForm Is Nothing = True) Or (m_SignatureWnd Is Nothing = True) Then Return
            If (m_ProberForm Is Nothing = True) Or (m_ProberWnd Is Nothing = True) Then Return
            If (m_ImageForm Is Nothing = True) Or (m_ImageWnd Is Nothing = True) Then Return
            If (m_TesterForm Is Nothing = True) Or (m_TesterWnd Is Nothing = True) Then Return

            ' In test modes, test-defaults field 2 decides the signature pane and field 6 the
            ' image pane, and an empty field counts as True. The list needs at least seven fields;
            ' otherwise the index throws and the exception is displayed.
            If testDefaults(2) = "" Then bShowPane = True Else bShowPane = ConvertToBoolean(testDefaults(2))
            If testDefaults(6) = "" Then bShowProbe = True Else bShowProbe = ConvertToBoolean(testDefaults(6))

            Select Case g_SoftwareType
                Case SoftwareType.Dorrovel

                    ' Non-test modes close the tester pane, dock the tree pane on the left and
                    ' dock the signature pane below the tree. For the Normal tester, the prober
                    ' docks on the right with the image pane below it. For Tracker2800, the prober
                    ' is closed and the image pane docks at the bottom of the frame.
                    If g_SoftwareMode = SoftwareMode.Developer Or g_SoftwareMode = SoftwareMode.Demo Or g_SoftwareMode = SoftwareMode.Control Or g_SoftwareMode = SoftwareMode.Evaluation Then
                        'Turn off the Test Pane
                        m_TesterWnd.Close()
                        mnuTesterPane.Checked = False
                        'docking tree window 
                        DockingPanemanager.DockPane(m_TreeWnd, 640, 480, XtremeDockingPane.DockingDirection.xtpPaneDockLeft, Nothing)
                        'docking signature window 
                        DockingPanemanager.DockPane(m_SignatureWnd, 640, 480, XtremeDockingPane.DockingDirection.xtpPaneDockBottom, m_TreeWnd)
                        'show the current forms
                        m_TreeForm.Show()

                        m_SignatureForm.Show()
                        mnuTreePane.Checked = True
                        mnuSigPane.Checked = True

                        ' A tester type other than these two leaves the prober and image panes as
                        ' they were.
                        Select Case g_SoftwareTester
                            Case SoftwareTester.Normal
                                'docking probe window 
                                DockingPanemanager.DockPane(m_ProberWnd, 640, 480, XtremeDockingPane.DockingDirection.xtpPaneDockRight, Nothing)

                                'docking image window 
                                DockingPanemanager.DockPane(m_ImageWnd, 640, 480, XtremeDockingPane.DockingDirection.xtpPaneDockBottom, m_ProberWnd)
                                'show the current forms
                                m_ProberForm.Show()
                                m_ImageForm.Show()

                                mnuProbePane.Checked = True
                            Case SoftwareTester.Tracker2800
                                m_ProberWnd.Close()
                                m_TesterWnd.Close()
                                mnuTesterPane.Checked = False
                                mnuProbePane.Checked = False
                                'docking image window
                                DockingPanemanager.DockPane(m_ImageWnd, 640, 480, XtremeDockingPane.DockingDirection.xtpPaneDockBottom, Nothing)
                                'show the current forms
                                m_ImageForm.Show()
                                mnuImagePane.Checked = True
                        End Select

                    End If

                    ' Test modes close the tree, prober and image panes and dock the tester pane
                    ' on the left. Example: field 2 "False" and field 6 empty closes the signature
                    ' pane and docks the image pane below the tester.
                    If g_SoftwareMode = SoftwareMode.TestOnly Or g_SoftwareMode = SoftwareMode.Tester Then
                        m_TreeWnd.Close()
                        m_ProberWnd.Close()
                        m_ImageWnd.Close()
                        m_TesterForm.Show()
                        mnuTesterPane.Checked = True
                        mnuTreePane.Checked = False
                        mnuProbePane.Checked = False

                        DockingPanemanager.DockPane(m_TesterWnd, 640, 480, XtremeDockingPane.DockingDirection.xtpPaneDockLeft, Nothing)
                        'docking signature window
                        If bShowPane = False Then
                            m_SignatureWnd.Close()
                            mnuSigPane.Checked = False
                        Else
                            'show the current forms
                            m_SignatureForm.Show()
                            DockingPanemanager.DockPane(m_SignatureWnd, 640, 480, XtremeDockingPane.DockingDirection.xtpPaneDockBottom, m_TesterWnd)
                            mnuSigPane.Checked = True
                        End If

                        If bShowProbe = False Then
                            m_ImageWnd.Close()
                            mnuImagePane.Checked = False
                        Else
                            'show the current forms
                            m_ImageForm.Show()
                            ' The signature pane is used as the image pane's neighbour only when
                            ' it was just docked; otherwise the tester pane is used.
                            If bShowPane = False Then
                                DockingPanemanager.DockPane(m_ImageWnd, 640, 480, XtremeDockingPane.DockingDirection.xtpPaneDockBottom, m_TesterWnd)
                            Else
                                DockingPanemanager.DockPane(m_ImageWnd, 640, 480, XtremeDockingPane.DockingDirection.xtpPaneDockRight, m_SignatureWnd)
                            End If
                            mnuImagePane.Checked = True
                        End If

                    End If

                ' Both gold-disk editions share this layout. Non-test modes dock the four
                ' non-tester panes the same way as the Normal tester above and close the tester
                ' pane. Test modes dock the tester pane and, optionally, the signature pane.
                Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser

                    If (g_SoftwareMode = SoftwareMode.Developer Or g_SoftwareMode = SoftwareMode.Demo Or g_SoftwareMode = SoftwareMode.Control Or g_SoftwareMode = SoftwareMode.Evaluation) Then
                        'docking tree window 
                        DockingPanemanager.DockPane(m_TreeWnd, 640, 480, XtremeDockingPane.DockingDirection.xtpPaneDockLeft, Nothing)
                        'docking signature window
                        DockingPanemanager.DockPane(m_SignatureWnd, 640, 480, XtremeDockingPane.DockingDirection.xtpPaneDockBottom, m_TreeWnd)
                        'docking probe window 
                        DockingPanemanager.DockPane(m_ProberWnd, 640, 480, XtremeDockingPane.DockingDirection.xtpPaneDockRight, Nothing)
                        'docking image window 
                        DockingPanemanager.DockPane(m_ImageWnd, 640, 480, XtremeDockingPane.DockingDirection.xtpPaneDockBottom, m_ProberWnd)
                        'show the current forms
                        m_TreeForm.Show()
                        m_SignatureForm.Show()
                        m_ProberForm.Show()
                        m_ImageForm.Show()

                        m_TesterWnd.Close()
                        mnuTesterPane.Checked = False

                        mnuTreePane.Checked = True
                        mnuSigPane.Checked = True
                        mnuProbePane.Checked = True
                        mnuImagePane.Checked = True

                    End If

                    If g_SoftwareMode = SoftwareMode.TestOnly Or g_SoftwareMode = SoftwareMode.Tester Then
                        m_TreeWnd.Close()
                        m_ProberWnd.Close()
                        m_ImageWnd.Close()
                        'docking tester window

                        m_TesterForm.Show()
                        mnuTesterPane.Checked = True
                        mnuTreePane.Checked = False
                        mnuProbePane.Checked = False
                        mnuImagePane.Checked = False

                        DockingPanemanager.DockPane(m_TesterWnd, 640, 480, XtremeDockingPane.DockingDirection.xtpPaneDockLeft, Nothing)
                        'docking signature window
                        If bShowPane = False Then
                            m_SignatureWnd.Close()
                            mnuSigPane.Checked = False
                        Else
                            'show the current forms
                            m_SignatureForm.Show()
                            DockingPanemanager.DockPane(m_SignatureWnd, 640, 480, XtremeDockingPane.DockingDirection.xtpPaneDockBottom, m_TesterWnd)
                            mnuSigPane.Checked = True
                        End If
                    End If

                    ' Runs after either mode block. For the Normal and Tracker2800 testers it
                    ' closes the prober and tester panes and docks the image pane to the right of
                    ' the signature pane.
                    Select Case g_SoftwareTester
                        Case SoftwareTester.Normal, SoftwareTester.Tracker2800
                            m_ProberWnd.Close()
                            m_TesterWnd.Close()
                            mnuTesterPane.Checked = False
                            mnuProbePane.Checked = False
                            'docking image window
                            DockingPanemanager.DockPane(m_ImageWnd, 640, 480, XtremeDockingPane.DockingDirection.xtpPaneDockRight, m_SignatureWnd)
                    End Select

            End Select

            ' All four standard toolbars are first forced to the top row and the layout is
            ' recalculated, giving a known starting point before each bar is moved to its saved
            ' place.
            AxCommandBarsFrame1.RecalcLayout()
            m_FileToolBar.Position = XtremeCommandBars.XTPBarPosition.xtpBarTop
            m_EditToolBar.Position = XtremeCommandBars.XTPBarPosition.xtpBarTop
            m_ActionsToolBar.Position = XtremeCommandBars.XTPBarPosition.xtpBarTop
            m_NextPreviousToolBar.Position = XtremeCommandBars.XTPBarPosition.xtpBarTop
            AxCommandBarsFrame1.RecalcLayout()
            '
            ' Now set the command bar positions
            '
            GetToolBarPosition("File", directionX_fromLeft, directionY_fromTop)
            ' directionX_fromLeft and directionY_fromTop are refilled by GetToolBarPosition for
            ' each bar. After each dock, Update and RecalcLayout run so the frame's layout
            ' includes this bar before the next one is placed.
            AxCommandBarsFrame1.DockToolBar(m_FileToolBar, directionX_fromLeft, _
                                             directionY_fromTop, XtremeCommandBars.XTPBarPosition.xtpBarTop)
            AxCommandBarsFrame1.Update()
            AxCommandBarsFrame1.RecalcLayout()
            GetToolBarPosition("Edit", directionX_fromLeft, directionY_fromTop)
            AxCommandBarsFrame1.DockToolBar(m_EditToolBar, directionX_fromLeft, _
                                             directionY_fromTop, XtremeCommandBars.XTPBarPosition.xtpBarTop)
            AxCommandBarsFrame1.Update()
            AxCommandBarsFrame1.RecalcLayout()
            GetToolBarPosition("Actions", directionX_fromLeft, directionY_fromTop)
            AxCommandBarsFrame1.DockToolBar(m_ActionsToolBar, directionX_fromLeft, _
                                             directionY_fromTop, XtremeCommandBars.XTPBarPosition.xtpBarTop)
            AxCommandBarsFrame1.Update()
            AxCommandBarsFrame1.RecalcLayout()
            GetToolBarPosition("Next Previous", directionX_fromLeft, directionY_fromTop)
            AxCommandBarsFrame1.DockToolBar(m_NextPreviousToolBar, directionX_fromLeft, _
                                             directionY_fromTop, XtremeCommandBars.XTPBarPosition.xtpBarTop)
            AxCommandBarsFrame1.Update()
            AxCommandBarsFrame1.RecalcLayout()
            ' The board, sequence and component bars are optional and are skipped when they have
            ' not been created.
            If Not m_BrdButtonBar Is Nothing Then
                GetToolBarPosition("Board", directionX_fromLeft, directionY_fromTop)
                AxCommandBarsFrame1.DockToolBar(m_BrdButtonBar, directionX_fromLeft, _
                                                 directionY_fromTop, XtremeCommandBars.XTPBarPosition.xtpBarTop)
                AxCommandBarsFrame1.Update()
                AxCommandBarsFrame1.RecalcLayout()
            End If
            If Not m_SeqButtonBar Is Nothing Then
                GetToolBarPosition("Sequence", directionX_fromLeft, directionY_fromTop)
                AxCommandBarsFrame1.DockToolBar(m_SeqButtonBar, directionX_fromLeft, _
                                                 directionY_fromTop, XtremeCommandBars.XTPBarPosition.xtpBarTop)
                AxCommandBarsFrame1.Update()
                AxCommandBarsFrame1.RecalcLayout()
            End If
            If Not m_CompButtonBar Is Nothing Then
                GetToolBarPosition("Component", directionX_fromLeft, directionY_fromTop)
                AxCommandBarsFrame1.DockToolBar(m_CompButtonBar, directionX_fromLeft, _
                                                 directionY_fromTop, XtremeCommandBars.XTPBarPosition.xtpBarTop)
                AxCommandBarsFrame1.Update()
                AxCommandBarsFrame1.RecalcLayout()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Delegates to the signature form; there is no Nothing check here, so m_SignatureForm must
    ''' already exist.
    ''' </summary>
    Public Sub ClearTroublesheet()
        m_SignatureForm.ClearTroublesheet()
    End Sub

    ''' <summary>
    ''' Passes the tab number straight to the tree form's SetTab without a range check.
    ''' </summary>
    Public Sub SetTreeTab(ByVal iTabNumber As Integer)
        m_TreeForm.SetTab(iTabNumber)
    End Sub
    ''' <summary>
    ''' EditRange, EditPin and EditCompNet all call the same EditData, so what gets edited depends
    ''' on the tree form's current state, not on which of the three was called.
    ''' </summary>
    Public Sub EditRange()
        m_TreeForm.EditData()
    End Sub
    Public Sub EditPin()
        m_TreeForm.EditData()
    End Sub
    Public Sub EditCompNet()
        m_TreeForm.EditData()
    End Sub

    ''' <summary>
    ''' Switches the prober form to the tab at index 2 and selects a pin, mapping the 1-based
    ''' iPinNumber to the 0-based combo index. Example: pin 3 with five entries sets index 2, while
    ''' pin 6 with five entries shows the alignment message and leaves the selection as it was.
    ''' </summary>
    Public Sub TeachPin(ByVal iPinNumber As Integer)
        Try
            m_ProberForm.TabControl.SelectTab(2)
            If iPinNumber <= m_ProberForm.cboPin.Items.Count Then
                m_ProberForm.cboPin.SelectedIndex = iPinNumber - 1
            Else
                DisplayMessage("Unable to select Pin. Make sure Sequence is Aligned!", MsgBoxStyle.OkOnly, "Teach Pin", True)
            End If
            ' Pin 0 sets index -1, which clears the selection. Whenever nothing is selected, the
            ' "<Select>" placeholder text is set and the combo is repainted at once.
            If m_ProberForm.cboPin.SelectedIndex < 0 Then
                m_ProberForm.cboPin.Text = "<Select>"
                m_ProberForm.cboPin.Update()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same 1-based to 0-based mapping as TeachPin, but on the tab at index 3 and the
    ''' height pin list. It sets no placeholder when nothing ends up selected.
    ''' </summary>
    Public Sub TeachHeightPin(ByVal iPinNumber As Integer)
        Try
            m_ProberForm.TabControl.SelectTab(3)
            If iPinNumber <= m_ProberForm.cboPinHeight.Items.Count Then
                m_ProberForm.cboPinHeight.SelectedIndex = iPinNumber - 1
            Else
                DisplayMessage("Unable to select Pin. Make sure Sequence is Aligned!", MsgBoxStyle.OkOnly, "Teach Height Pin", True)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub mnuFileSaveCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSaveCopy.Click
        BoardSaveCopy()
    End Sub

    ''' <summary>
    ''' Copies the open board database file to a name the user chooses, then reopens the original.
    ''' The copy is taken while the database is closed.
    ''' </summary>
    Private Sub BoardSaveCopy()
        Try
            Dim msg As String
            Dim newFile As String

            ' Rebuilds the folder by joining every part (split on the platform's separator) except
            ' the last. Example: C:\Boards\A.mdb gives the folder C:\Boards\ and the default name
            ' Copy of A.mdb.
            Dim sa() As String = Split(m_dbName, IO.Path.DirectorySeparatorChar)
            Dim dir As String = ""
            For x As Integer = 0 To sa.Length - 2
                dir = dir & sa(x) & IO.Path.DirectorySeparatorChar
            Next

            SaveFileDialog1.Title = "File Save Copy"
            SaveFileDialog1.InitialDirectory = dir
            SaveFileDialog1.FileName = "Copy of " & sa(sa.Length - 1)

            ' Windows are docked with DockWindows(True) while the dialog is open;
            ' DockWindows(False) follows once the dialog returns, whether or not a file was
            ' chosen.
            g_Dorrovel.DockWindows(True)

            'Ask for the file name first
            If SaveFileDialog1.ShowDialog(AxCommandBarsFrame1) = DialogResult.OK Then
                newFile = SaveFileDialog1.FileName

                ' Copying onto the open file itself is refused; the check is a case-insensitive
                ' comparison of the two paths.
                If String.Equals(m_dbName, newFile, StringComparison.OrdinalIgnoreCase) Then
                    msg = "Save Copy does not allow saving as the same name [" & newFile & "]. Save Copy again and select another name"
                    DisplayMessage(msg, MsgBoxStyle.OkOnly, "Save Board As", True)
                    g_Dorrovel.DockWindows(False)
                    EnableFileMenuItems(True)
                    Exit Sub
                End If

                ' File.Copy without the overwrite argument throws when the target exists, so an
                ' existing target is deleted first.
                If File.Exists(newFile) Then File.Delete(newFile)

                Me.Cursor = Cursors.WaitCursor
                SetStatusMessage("Copying current file to " & newFile, False)
                ' The database is closed before File.Copy and reloaded right after. If the copy
                ' throws, the exception is displayed and the reload and the cursor reset still
                ' run.
                CloseDatabase(False)
                Try
                    File.Copy(m_dbName, newFile)
                Catch ex As Exception
                    DisplayException(ex)
                End Try
                LoadFromDatabase(False, False)
                g_Dorrovel.Focus()
                SetStatusMessage("", False)
                Me.Cursor = Cursors.Default
            End If

            g_Dorrovel.DockWindows(False)
            EnableFileMenuItems(True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the help file from the startup folder at a fixed topic id; the path is joined with a
    ''' forward slash.
    ''' </summary>
    Private Sub mnuHelpMaintenance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpMaintenance.Click
        Try
            Help.ShowHelp(Me, Application.StartupPath & "/" & g_HelpFile, HelpNavigator.TopicId, "1994")
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Re-syncs all five pane menu check marks after any docking change; a pane that is Nothing
    ''' leaves its menu item alone.
    ''' </summary>
    Private Sub DockingPaneManager_DockChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DockingPanemanager.DockChanged
        Try
            If m_ImageWnd IsNot Nothing Then
                ' VB reads the first = as assignment and the second as comparison, so the item is
                ' checked exactly when the pane is not closed.
                mnuImagePane.Checked = m_ImageWnd.Closed = False
            End If
            If m_ProberWnd IsNot Nothing Then
                mnuProbePane.Checked = m_ProberWnd.Closed = False
            End If
            If m_SignatureWnd IsNot Nothing Then
                mnuSigPane.Checked = m_SignatureWnd.Closed = False
            End If
            If m_TreeWnd IsNot Nothing Then
                mnuTreePane.Checked = m_TreeWnd.Closed = False
            End If
            If m_TesterWnd IsNot Nothing Then
                mnuTesterPane.Checked = m_TesterWnd.Closed = False
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Activating a pane refreshes the panes. Closing a pane unchecks its menu item by pane Id (1
    ''' tree, 2 signature, 3 prober, 4 image, 5 tester); other actions and Ids are ignored.
    ''' </summary>
    Private Sub DockingPaneManager_Action(ByVal sender As System.Object, ByVal e As AxXtremeDockingPane._DDockingPaneEvents_ActionEvent) Handles DockingPanemanager.Action
        Try
            Select Case e.action
                Case XtremeDockingPane.DockingPaneAction.xtpPaneActionActivated
                    DockingPanemanager.UpdatePanes()
                Case XtremeDockingPane.DockingPaneAction.xtpPaneActionClosed
                    Select Case e.pane.Id
                        Case 1
                            mnuTreePane.Checked = False
                        Case 2
                            mnuSigPane.Checked = False
                        Case 3
                            mnuProbePane.Checked = False
                        Case 4
                            mnuImagePane.Checked = False
                        Case 5
                            mnuTesterPane.Checked = False
                    End Select
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reserves the command bar frame's height at the top and the status bar's height at the bottom
    ''' of the client area, so docked panes fit between them using their current sizes.
    ''' </summary>
    Private Sub DockingPaneManager_GetClientBordersWidth(ByVal sender As Object, ByVal e As AxXtremeDockingPane._DDockingPaneEvents_GetClientBordersWidthEvent) Handles DockingPanemanager.GetClientBordersWidth
        Try
            e.bottom = StatusBar.Height
            e.top = AxCommandBarsFrame1.Height

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The shorter overloads forward to the full AddButton with no group separator and an empty
    ''' description.
    ''' </summary>
    Private Function AddButton(ByVal Controls As XtremeCommandBars.CommandBarControls, ByVal ControlType As XtremeCommandBars.XTPControlType, ByVal Id As Integer, ByVal Caption As String) As XtremeCommandBars.CommandBarControl
        Try
            Return AddButton(Controls, ControlType, Id, Caption, False, "")
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return Nothing
    End Function

    Private Function AddButton(ByVal Controls As XtremeCommandBars.CommandBarControls, ByVal ControlType As XtremeCommandBars.XTPControlType, ByVal Id As Integer, ByVal Caption As String, ByVal BeginGroup As Boolean) As XtremeCommandBars.CommandBarControl
        Try
            Return AddButton(Controls, ControlType, Id, Caption, BeginGroup, "")
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds a control of the given type, id and caption, sets its group flag and description, and
    ''' always gives it the icon-only style. If any step throws, the error is displayed and Nothing
    ''' is returned, so callers must allow for Nothing.
    ''' </summary>
    Private Function AddButton(ByVal Controls As XtremeCommandBars.CommandBarControls, ByVal ControlType As XtremeCommandBars.XTPControlType, ByVal Id As Integer, ByVal Caption As String, ByVal BeginGroup As Boolean, ByVal DescriptionText As String) As XtremeCommandBars.CommandBarControl
        Try
            Dim Control As XtremeCommandBars.CommandBarControl = Controls.Add(ControlType, Id, Caption, -1, False)
            Control.BeginGroup = BeginGroup
            Control.DescriptionText = DescriptionText
            Control.Style = XtremeCommandBars.XTPButtonStyle.xtpButtonIcon
            Return Control
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return Nothing
    End Function

End Class
