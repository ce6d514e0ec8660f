Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class frmDorrovel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shuts the workstation down in a fixed order. The live camera is stopped first. The layout is
    ''' saved only in the full modes. The open file list is saved, then the board database is closed
    ''' before the hardware, and finally any remote links are told the program is going inactive.
    ''' All steps share one Try, so an exception in one step shows a message and skips every step
    ''' after it.
    ''' </summary>
    Private Sub frmDorrovel_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Try
            ' Stopping the live feed first means no camera frames arrive while the database and
            ' hardware are being closed below.
            m_ImageForm.DisableLiveCamera()

            ' In Tester, TestOnly and Control modes the command bar layout and the docking pane
            ' state are not saved. Closing in those modes leaves the layout stored by the last
            ' full session unchanged.
            If Not (g_SoftwareMode = SoftwareMode.Tester Or g_SoftwareMode = SoftwareMode.TestOnly Or g_SoftwareMode = SoftwareMode.Control) Then
                AxCommandBarsFrame1.SaveCommandBars("Dorrovel", "Workstation 4.3", "Layout")

                DockingPanemanager.SaveState("Dorrovel", "Workstation 4.3", "Panes")
            End If

            ' The most-recently-used list is saved before the database is closed, while m_dbName
            ' still names the open board.
            SaveMRUFiles()

            CloseDatabase(True)

            ' The hardware is closed only after the database, so any final writes that need it
            ' happen while the devices are still open.
            CloseHardware()

            ' Each remote link is told the program is going inactive before it is disconnected.
            ' The field is then cleared, so a second close finds Nothing and does nothing.
            If cRemote IsNot Nothing Then
                'Alert other programs that Workstation is closing (if these are open)
                cRemote.AppInactive()
                cRemote.Disconnect()
                cRemote = Nothing
            End If

            ' The second remote link is handled the same way as cRemote and independently of it.
            ' Either, both or neither may exist.
            If cRemoteRTCASS IsNot Nothing Then
                'Alert other programs that Workstation is closing (if these are open)
                cRemoteRTCASS.AppInactive()
                cRemoteRTCASS.Disconnect()
                cRemoteRTCASS = Nothing
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes both flags straight to the prober pane, which decides what to refresh.
    ''' </summary>
    Public Sub UpdateProberPane(bFromSequence As Boolean, bFromComponent As Boolean)
        m_ProberForm.UpdateProberPane(bFromSequence, bFromComponent)
    End Sub
    ''' <summary>
    ''' Wraps the prober pane's reset so that any failure shows a message instead of reaching the
    ''' caller.
    ''' </summary>
    Public Sub ClearAlignment()
        Try
            m_ProberForm.ClearAlignment()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Records whether the sequence is aligned and shows that state in the prober window title and
    ''' the tester form title.
    ''' </summary>
    Public Sub IndicateAlignedOrNot(bAligned As Boolean)
        Try
            ' The flag is stored before the mode and window checks. SequenceAligned therefore
            ' reports the latest value even in Control mode or when no prober window exists.
            m_SequenceAligned = bAligned
            ' Runs only outside Control mode and when both the prober window and the prober form
            ' exist. m_ProberForm.SetFormTitle builds the title text from the aligned flag.
            If g_SoftwareMode <> SoftwareMode.Control AndAlso Not m_ProberWnd Is Nothing And m_ProberForm IsNot Nothing Then
                m_ProberWnd.Title = m_ProberForm.SetFormTitle(bAligned)

                SetTesterFormTitle()

                'Close the panel if the sequence is aligned
                If m_SequenceAligned AndAlso m_CloseProberPaneOnAlignmentSet Then
                    ' Hides the prober pane. This happens only when alignment was just set to true
                    ' and m_CloseProberPaneOnAlignmentSet is on. Setting alignment to false never
                    ' reopens the pane.
                    ShowProberPane(False)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the value last given to IndicateAlignedOrNot. It is False until that method has been
    ''' called.
    ''' </summary>
    Public Function SequenceAligned() As Boolean
        SequenceAligned = m_SequenceAligned
    End Function
    ''' <summary>
    ''' The GoldDisk and GoldDiskUser software types get a separate tree report form, and every
    ''' other type gets the standard one. Both are shown through ShowModalDialog with the same False
    ''' argument.
    ''' </summary>
    Private Sub mnuReportTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportTree.Click
        Try
            Select Case g_SoftwareType
                Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                    Dim dlg As New FormTreeRptFENRATO
                    ShowModalDialog(dlg, False)
                Case Else
                    Dim dlg As New FormTreeRpt
                    ShowModalDialog(dlg, False)
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The report menu handlers below each create a fresh report form and show it modally. Any
    ''' exception is shown through DisplayException rather than being thrown.
    ''' </summary>
    Private Sub mnuReportNetList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportNetList.Click
        Try
            Dim dlg As New FormNetListRpt
            ShowModalDialog(dlg, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The troublesheet report needs the current sequence, component and scan together.
    ''' </summary>
    Private Sub mnuReportTroublesheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportTroublesheet.Click
        Try
            ' If any one of the three is Nothing the menu item does nothing and shows no message.
            ' The Or operators test all three before deciding.
            If g_Sequence Is Nothing Or g_Component Is Nothing Or g_Scan Is Nothing Then
                Exit Sub
            End If
            ' The ids come from GetId and are converted to integers. The two trailing arguments
            ' are always 0 and False from this menu.
            Dim dlg As New FormTroublesheetRpt(ConvertToInteger(g_Sequence.GetId), ConvertToInteger(g_Component.GetId), ConvertToInteger(g_Scan.GetId), 0, False)
            ShowModalDialog(dlg, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    Private Sub mnuReportStatistics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportStatistics.Click
        Try
            Dim dlg As New FormStatisticsRpt
            ShowModalDialog(dlg, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    Private Sub mnuReportScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportScan.Click
        Try
            Dim dlg As New FormScanRpt
            ShowModalDialog(dlg, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub mnuReportBOM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportBOM.Click
        Try
            ' The BOM report form is given the string "BOM" as its only constructor argument.
            Dim dlg As New FormRptBOM("BOM")
            ShowModalDialog(dlg, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    Private Sub mnuHWHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHWHelp.Click
        Try
            ' The help file path is the folder that holds the executable joined to g_HelpFile with
            ' a forward slash.
            Help.ShowHelp(Me, Application.StartupPath & "/" & g_HelpFile)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    Private Sub mnuProgramUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProgramUpdate.Click
        Try
            DisplayMessage("Program Update Not Implemented", vbOKOnly, "Menu", True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    Private Sub mnuHWWebSite_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHWWebSite.Click
        Try
            ShellExecute(0, "open", "http://www.vendor.example/sales-support/software.htm", "", "", 1)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Try
            Dim dlg As New FormAbout
            ShowModalDialog(dlg, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the external ptdiag32.exe diagnostic while the program's own tracker connection is
    ''' released. When a tracker was open, it then reconnects and reloads the signature.
    ''' </summary>
    Private Sub mnuToolsMaintenanceProTrack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsMaintenanceProTrack.Click
        Try
            Dim bStartedMonitorThread As Boolean
            Dim strError As String = ""
            ' On a two-head prober the scan Z motors are powered off and the tracker connection is
            ' changed through the prober before the diagnostic runs.
            If Not (g_Prober Is Nothing) Then
                If IsTwoHeadProber() Then
                    DoScanZMotorPower(False)

                    Dim lErr As TaltaRio.Prober.ProberError
                    lErr = g_Prober.TrackerConnection(False, True, True, False, False, False, False, False, False)
                    ' The code treats a nonzero ProberError as a failure. It shows the prober's
                    ' text for that error and stops if the user presses Cancel.
                    If lErr Then
                        If DisplayMessage(g_Prober.ErrorMessage(lErr), vbOKCancel, "ProTrack Maintenance", True) = vbCancel Then Exit Try
                    End If
                End If
            End If
            ' With no tracker open there is nothing to release or restore, so only the diagnostic
            ' runs. Exit Try then skips the close and the re-initialisation.
            If g_Tracker Is Nothing Then
                DoShellCmd(Application.StartupPath & "\ptdiag32.exe " & getLoopCalcFilename(g_OptHardware(0), g_OptHardware(1), g_OptHardware(2), False))
                Exit Try
            End If
            ' The tracker is closed and cleared before the diagnostic starts, so the external
            ' program and this one do not hold it at the same time.
            g_Tracker.Close(True)
            g_Tracker = Nothing
            ' The diagnostic and InitTracker both get their file name from getLoopCalcFilename
            ' with the same three hardware settings. Only the last flag differs: False for the
            ' diagnostic and True for InitTracker.
            DoShellCmd(Application.StartupPath & "\ptdiag32.exe " & getLoopCalcFilename(g_OptHardware(0), g_OptHardware(1), g_OptHardware(2), False))
            ' The signature is read back only when InitTracker reports success. On failure,
            ' strError receives the reason, but this handler does not show it.
            If InitTracker(g_OptHardware(0), g_OptHardware(1), g_OptHardware(4), getLoopCalcFilename(g_OptHardware(0), g_OptHardware(1), g_OptHardware(2), True), strError, bStartedMonitorThread, ConvertToInteger(g_OptHardware(15)) + 1, True) Then
                GetSignatureFromTracker()

            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try

        'if there is no ProberConnection, the below doesn't work 
        'we can not use the below code now unless turn off the power manually
        If IsTwoHeadProber() Then DoScanZMotorPower(True)
    End Sub

    ''' <summary>
    ''' The four pane VisibleChanged handlers all call AutoResize. Showing or hiding any one pane
    ''' makes the layout recalculate for the panes still visible.
    ''' </summary>
    Private Sub m_ImageForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_ImageForm.VisibleChanged
        AutoResize()
    End Sub
    Private Sub m_ProberForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_ProberForm.VisibleChanged
        AutoResize()
    End Sub
    Private Sub m_SignatureForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_SignatureForm.VisibleChanged
        AutoResize()
    End Sub
    Private Sub m_TreeForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_TreeForm.VisibleChanged
        AutoResize()
    End Sub

    ''' <summary>
    ''' Copies the open board database to a new file and then reopens the board from that copy.
    ''' After this, the original file is no longer the working board.
    ''' </summary>
    Private Sub BoardSaveAs()
        Try
            ' Determine the proposed file path
            Dim rgP() As String
            ' The full path is split on the platform's separator. Every part but the last is
            ' rejoined as the folder, keeping a trailing separator. For example, C:\Boards\A.mdb
            ' gives the folder C:\Boards\ and the file name A.mdb. A name with no separator gives an
            ' empty folder, because the loop runs from 0 to -1.
            rgP = Split(m_dbName, IO.Path.DirectorySeparatorChar)
            Dim FilePath As String = ""

            Dim i As Integer
            For i = 0 To rgP.Length - 2
                FilePath = FilePath & rgP(i) & IO.Path.DirectorySeparatorChar
            Next
            ' The dialog opens in the current board's folder with its current file name already
            ' filled in.
            SaveFileDialog1.InitialDirectory = FilePath
            SaveFileDialog1.FileName = rgP(rgP.Length - 1)
            ' Docks the windows before the dialog is shown. DockWindows(False) near the end of the
            ' method reverses this.
            g_Dorrovel.DockWindows(True)
            ' Display the Save dialog box
            If SaveFileDialog1.ShowDialog(AxCommandBarsFrame1) = System.Windows.Forms.DialogResult.OK Then

                ' Get the user-selected filename, which is in the FileName property
                Dim MessageStr As String
                Dim WBN As String = SaveFileDialog1.FileName
                ' Picking the same path would make the copy source and target the same file. The
                ' request is refused with a message, the windows are undocked and the method returns.
                If String.Equals(m_dbName, WBN, StringComparison.OrdinalIgnoreCase) Then
                    MessageStr = "Save As does not allow saving as the same name [" & WBN & "]. Save As again and select another name"
                    DisplayMessage(MessageStr, vbOKOnly, "Save Board As", False)
                    g_Dorrovel.DockWindows(False)
                    Call EnableFileMenuItems(True)
                    Exit Sub
                Else
                    'Display a message to notify user of the impact
                    MessageStr = "The current board will be closed and the board with name " & WBN & " will be opened. Are you sure?"
                    ' The close, copy and reopen steps run only after the user answers Yes. On No,
                    ' nothing changes except the window docking and the file menu state.
                    If DisplayMessage(MessageStr, vbYesNo, "Save Board As", False) = vbYes Then

                        ' Close the Temp DB
                        If m_TreeForm.m_TempDB IsNot Nothing Then
                            m_TreeForm.m_TempDB.Close()
                            m_TreeForm.m_TempDB = Nothing
                        End If

                        ' Close the open database
                        If g_Board IsNot Nothing Then CloseDatabase(False)

                        ' An existing target is deleted first because File.Copy without an
                        ' overwrite flag throws when the target already exists. Both the tree
                        ' form's temp database and the board database are closed above before the
                        ' file is copied.
                        If File.Exists(WBN) Then File.Delete(WBN)

                        ' Copy the open database
                        File.Copy(m_dbName, WBN)
                        ' m_dbName must point at the new file before LoadFromDatabase runs,
                        ' because the reload opens the board named in m_dbName.
                        m_dbName = WBN

                        ' Open the new database
                        LoadFromDatabase(False, False)

                        g_Dorrovel.Focus()

                    End If
                End If
            End If
            ' Undocks the windows and re-enables the file menu items on the Cancel path and after
            ' a completed save.
            g_Dorrovel.DockWindows(False)
            Call EnableFileMenuItems(True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the board editor. If the unit of measure changed, it converts stored values and
    ''' refreshes every place that shows the unit.
    ''' </summary>
    Private Sub mnuEditBoard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditBoard.Click
        Dim dlgResult As DialogResult, drBoard As DataRow = Nothing
        Try

            Dim dlg As New FormBoard(True)

            'Get the current row
            g_Board.GetCurrentDataRow(drBoard)

            'Get the current UOM value
            Dim sOldUOM As String
            ' The old unit is read from the current board row before the dialog opens. After OK
            ' the same DataRow is read again, so a change is only detected if the dialog writes
            ' into that row.
            sOldUOM = ConvertToString(drBoard.Item("UnitOfMeasure"))

            dlgResult = ShowModalDialog(dlg, False)
            If dlgResult = Windows.Forms.DialogResult.OK Then

                Dim sNewUOM As String
                'See if the UOM changed
                sNewUOM = ConvertToString(drBoard.Item("UnitOfMeasure"))

                ' When the unit text is unchanged, none of the refresh steps below run, even after
                ' OK.
                If sOldUOM <> sNewUOM Then

                    'Adjust UOM submenu options
                    Call SetUOMOptions()

                    'If the UOM variable changed
                    If UpdateBoardUnitOfMeasure(sOldUOM, sNewUOM) = True Then
                        ' The status panel and m_UnitOfMeasure are updated only when
                        ' UpdateBoardUnitOfMeasure returns True. The menu options, tree, title bar
                        ' and prober pane are still refreshed when it does not.
                        PanelUnitOfMeasure.Text = sNewUOM
                        'Set the new UOM value
                        m_UnitOfMeasure = sNewUOM
                    End If

                    'UOM is displayed in different places - update them
                    Call m_TreeForm.LoadTree()

                    ' The tree title is built through SetFormTitle into sTitle. It is copied to
                    ' the docking window caption only when the form is shown in the taskbar.
                    If Not (m_TreeWnd Is Nothing) Then
                        'Update the tree form title and window caption
                        Dim sTitle As String = ""
                        m_TreeForm.SetFormTitle(sTitle)
                        If ShowInTaskbar Then
                            m_TreeWnd.Title = sTitle
                        End If
                    End If


                    'Update the title bar
                    Call SetTitle(m_dbName)

                    'Update UOM values in the Image and Prober panes
                    Call m_ProberForm.UpdateUOMValues()



                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Switches the tree form to its first tab before BuildData runs.
    ''' </summary>
    Public Sub PanelizeSequence()
        Try

            m_TreeForm.TabControl.SelectedIndex = 0
            BuildData()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The panelize and scan-move methods below pass their arguments straight to the prober form.
    ''' ByRef outputs such as OutX, OutY and the alignment points are filled by that form.
    ''' </summary>
    Public Sub PanelizePinXYPosition(ByVal InX As Double, ByVal InY As Double, ByRef OutX As Double, ByRef OutY As Double, ByVal bTestProbe As Boolean)
        m_ProberForm.PanelizePinXYPosition(InX, InY, OutX, OutY, bTestProbe)
    End Sub
    Public Sub PanelizeAlignmentPoint(ByRef addX1 As Double, ByRef addY1 As Double, ByRef addX2 As Double, ByRef addY2 As Double)
        m_ProberForm.PanelizeAlignmentPoint(addX1, addY1, addX2, addY2)
    End Sub
    ''' <summary>
    ''' Returns the prober form's own panelizing state. This class keeps no copy of it.
    ''' </summary>
    Public Function InPanelizing() As Boolean
        Return m_ProberForm.InPanelizing()
    End Function

    ''' <summary>
    ''' The Boolean results of these moves come straight from the prober form. No exception handler
    ''' is added here, so failures reach the caller.
    ''' </summary>
    Public Function DoScanPinXYMove(ByVal TestProbeX As Double, ByVal TestProbeY As Double, ByVal bCameraPosition As Boolean) As Boolean
        Return m_ProberForm.DoScanPinXYMove(TestProbeX, TestProbeY, bCameraPosition)
    End Function
    Public Function DoScanUpdateCamera(ByVal TestProbeX As Double, ByVal TestProbeY As Double, ByVal CommonProbeX As Double, ByVal CommonProbeY As Double) As Boolean
        Return m_ProberForm.DoScanUpdateCamera(TestProbeX, TestProbeY, CommonProbeX, CommonProbeY)
    End Function


    ''' <summary>
    ''' Lowers the test and common probes to the given Z values through the prober form.
    ''' </summary>
    Public Function DoScanPinZZDown(ByVal TestProbeZ As Double, ByVal CommonProbeZ As Double) As Boolean
        Return m_ProberForm.DoScanPinZZDown(TestProbeZ, CommonProbeZ)
    End Function


    ''' <summary>
    ''' Raises the probe through the prober form using the single ComponentUp value.
    ''' </summary>
    Public Sub DoScanPinZUp(ByVal ComponentUp As Double)
        m_ProberForm.DoScanPinZUp(ComponentUp)
    End Sub


    Public Sub SetPreviewTab()
        Try

            ' Set the Preview Tab
            Call SetSigTabPage(5)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Optional ByRef flags bOpen and bDisableControls are passed through, so the signature form
    ''' can set them for the caller.
    ''' </summary>
    Public Function UpdatePreviewSignature(ByVal drCompNet As DataRow, ByVal drPin As DataRow, ByVal drRange As DataRow, Optional ByRef bOpen As Boolean = False, Optional ByRef bDisableControls As Boolean = False) As Boolean
        Return m_SignatureForm.UpdatePreviewSignature(drCompNet, drPin, drRange, bOpen, bDisableControls)
    End Function
    ''' <summary>
    ''' The scan date and the two scan ids go to the tree form, which merges that scan.
    ''' </summary>
    Public Sub MergeScan(ByVal dtScanDateTime As Date, ByVal SeqScanId As Long, ByVal CompScanId As Long)
        Call m_TreeForm.MergeScan(dtScanDateTime, SeqScanId, CompScanId)
    End Sub

    ''' <summary>
    ''' Refreshes the signature pages. The first and third arguments are always True here, and only
    ''' the reset flag comes from the caller.
    ''' </summary>
    Public Sub UpdateSignaturePane(ByVal bSigReset As Boolean)
        Call m_SignatureForm.UpdatePages(True, bSigReset, True)
    End Sub


    ''' <summary>
    ''' RefreshScanGrid and UpdateScanDataGrid both call m_TreeForm.LoadScan. RefreshSequenceGrid
    ''' always reloads the sequence with False.
    ''' </summary>
    Public Sub UpdateScanTab(ByVal bStopOnFailure As Boolean)
        Call m_SignatureForm.UpdateScanTab(bStopOnFailure)
    End Sub
    Public Sub RefreshScanGrid()
        Call m_TreeForm.LoadScan()
    End Sub
    Public Sub RefreshSequenceGrid()
        Call m_TreeForm.LoadSequence(False)
    End Sub
    Public Sub RefreshComponentNetGrid()
        Call m_TreeForm.LoadComponent()
    End Sub
    Public Sub RefreshPinGrid()
        Call m_TreeForm.LoadPin()

    End Sub
    ''' <summary>
    ''' Renames the edit menu items to name the current tree level. For example, "Component" gives
    ''' "Add New Component" and "Delete Component Scans".
    ''' </summary>
    Public Sub SetEditMenuText(ByVal sLevelName As String)
        Try
            mnuAddNew.Text = "Add New " & sLevelName
            mnuBuild.Text = "Build " & sLevelName
            mnuCopy.Text = "Copy " & sLevelName
            mnuCut.Text = "Cut " & sLevelName
            mnuSelectAll.Text = "Select All " & sLevelName
            mnuDelete.Text = "Delete " & sLevelName
            mnuDeleteSignatures.Text = "Delete " & sLevelName & " Scans"
            mnuEdit.Text = "Edit " & sLevelName
            mnuInsert.Text = "Insert " & sLevelName
            mnuPaste.Text = "Paste " & sLevelName
            mnuRepeat.Text = "Repeat " & sLevelName
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each of the four external diagnostic menu slots matches one entry of g_ExternalSystemNames.
    ''' Every slot is hidden first, and a slot is shown only when its name is non-empty and a
    ''' matching licence feature is active.
    ''' </summary>
    Public Sub SetExternalMenuText()
        'This sub sets the SDK menu names and visibility for the external system scan/diagnostic settings
        'This setting is saved in the HW.INI file - see module modFormLoad, procedure SetGlobalVariables
        Try
            'Be default, hide each option
            mnuToolsMaintenanceExternal1Diagnostics.Visible = False
            mnuToolsMaintenanceExternal2Diagnostics.Visible = False
            mnuToolsMaintenanceExternal3Diagnostics.Visible = False
            mnuToolsMaintenanceExternal4Diagnostics.Visible = False

            ' The WorkstationSDK and Prototype features enable every slot. The other features each
            ' enable only their own slot. Because the checks use Or, every feature function in a
            ' condition is called.
            If g_ExternalSystemNames(0) <> "" AndAlso (Activation.GetNFSAFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) Then
                mnuToolsMaintenanceExternal1Diagnostics.Visible = True
                mnuToolsMaintenanceExternal1Diagnostics.Text = g_ExternalSystemNames(0) & " Diagnostics"
            End If
            If g_ExternalSystemNames(1) <> "" AndAlso (Activation.GetL3ScopeFeature() Or Activation.GetEMEFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) Then
                mnuToolsMaintenanceExternal2Diagnostics.Visible = True
                mnuToolsMaintenanceExternal2Diagnostics.Text = g_ExternalSystemNames(1) & " Diagnostics"
            End If
            If g_ExternalSystemNames(2) <> "" AndAlso (Activation.GetNIScopeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) Then
                mnuToolsMaintenanceExternal3Diagnostics.Visible = True
                mnuToolsMaintenanceExternal3Diagnostics.Text = g_ExternalSystemNames(2) & " Diagnostics"
            End If
            ' The fourth slot has no feature of its own, so only the SDK or Prototype features can
            ' show it.
            If g_ExternalSystemNames(3) <> "" AndAlso (Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) Then
                mnuToolsMaintenanceExternal4Diagnostics.Visible = True
                mnuToolsMaintenanceExternal4Diagnostics.Text = g_ExternalSystemNames(3) & " Diagnostics"
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The tree wrappers forward their optional arguments unchanged. The defaults (-1 for level or
    ''' tab, 0 for record, True for the prober update) are passed on as written.
    ''' </summary>
    Public Sub TreeFormApplyChanges(Optional ByVal iTreeLevel As Integer = -1, Optional ByVal iRecordId As Integer = 0, Optional ByVal bUpdateProberPane As Boolean = True)
        Call m_TreeForm.ApplyTableChanges(iTreeLevel, iRecordId, bUpdateProberPane)
    End Sub
    Public Sub TreeFormGridEnable(ByVal bEnable As Boolean, Optional ByVal iTab As Integer = -1)
        Call m_TreeForm.GridEnable(bEnable, iTab)
    End Sub
    Public Sub TreeFormGridUpdate(Optional ByVal iTab As Integer = -1, Optional ByVal bSigReset As Boolean = False)
        Call m_TreeForm.GridUpdate(iTab, bSigReset)
    End Sub
    Public Sub UpdateScanDataGrid()
        Call m_TreeForm.LoadScan()
    End Sub
    ''' <summary>
    ''' Forwards all five display flags to the image pane.
    ''' </summary>
    Public Sub UpdateImagePane(ByVal bComponent As Boolean, Optional ByVal bImageCursor As Boolean = False, Optional ByVal bForcePCB As Boolean = False, Optional ByVal bPinOnly As Boolean = False, Optional ByVal bInstructions As Boolean = False)
        m_ImageForm.UpdateImagePane(bComponent, bImageCursor, bForcePCB, bPinOnly, bInstructions)
    End Sub
    ''' <summary>
    ''' The image-building arguments describe a corner-to-corner area, the travel distances and a
    ''' grid of pictures. They are handed to the prober form, which draws into the PictureBox passed
    ''' ByRef.
    ''' </summary>
    Public Sub CreateImage(ByVal FrontLeftX As Double, ByVal FrontLeftY As Double, ByVal BackRightX As Double, ByVal BackRightY As Double, ByVal XTravel As Double, ByVal YTravel As Double, ByVal NumOfPicInRow As Integer, ByVal NumOfPicInColumn As Integer, ByVal ImgWidth As Integer, ByVal ImgHeight As Integer, ByVal bTopSide As Boolean, ByRef picImage As System.Windows.Forms.PictureBox)
        m_ProberForm.CreateImage(FrontLeftX, FrontLeftY, BackRightX, BackRightY, XTravel, YTravel, NumOfPicInRow, NumOfPicInColumn, ImgWidth, ImgHeight, bTopSide, picImage)
    End Sub
    Public Sub CreateComponentImage(ByVal FrontLeftX As Double, ByVal FrontLeftY As Double, ByVal BackRightX As Double, ByVal BackRightY As Double, ByVal XTravel As Double, ByVal YTravel As Double, ByVal NumOfPicInRow As Integer, ByVal NumOfPicInColumn As Integer, ByVal ImgWidth As Integer, ByVal ImgHeight As Integer, ByVal bTopSide As Boolean, ByRef picImage As System.Windows.Forms.PictureBox, ByVal lCompId As Long)
        m_ProberForm.CreateComponentImage(FrontLeftX, FrontLeftY, BackRightX, BackRightY, XTravel, YTravel, NumOfPicInRow, NumOfPicInColumn, ImgWidth, ImgHeight, bTopSide, picImage, lCompId)
    End Sub
    ''' <summary>
    ''' The image width and height are returned through the two ByRef arguments, which the prober
    ''' form fills.
    ''' </summary>
    Public Sub GetImageSize(ByRef iX As Integer, ByRef iY As Integer)
        m_ProberForm.GetImageSize(iX, iY)
    End Sub
    ''' <summary>
    ''' Both move methods pass a mouse position and the size of the picture box to the prober form.
    ''' The form works out the move from those values.
    ''' </summary>
    Public Sub MoveProberFromImagePane(ByVal MouseX As Integer, ByVal MouseY As Integer, ByVal PBWidth As Integer, ByVal PBHeight As Integer, ByVal bImageSide As Boolean)
        m_ProberForm.MoveProberFromImagePane(MouseX, MouseY, PBWidth, PBHeight, bImageSide)
    End Sub

    Public Sub MoveProberFromGrid(ByVal MouseX As Integer, ByVal MouseY As Integer, ByVal PBWidth As Integer, ByVal PBHeight As Integer, ByVal bImageSide As Boolean)
        m_ProberForm.MoveProberFromGrid(MouseX, MouseY, PBWidth, PBHeight, bImageSide)
    End Sub

    ''' <summary>
    ''' Loads the CAD view in the image pane, always with False.
    ''' </summary>
    Public Sub LoadCAD()
        Try
            m_ImageForm.LoadCAD(False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs a full signature scan through the signature form. The caller's text boxes, label and
    ''' buttons are passed through so the scan can show progress and change the button states.
    ''' iFailed is set ByRef.
    ''' </summary>
    Public Function DoSigScan(ByVal StartTime As TextBox, ByVal EstimatedTime As TextBox, ByVal ElapsedTime As TextBox, ByVal RemainingTime As TextBox, ByVal NumOfComp As TextBox, ByVal NumOfScanned As TextBox, ByVal SeqId As String, ByVal SerialNum As TextBox, ByVal sOperator As String, ByVal TestResult As System.Windows.Forms.Label, ByVal StartScan As System.Windows.Forms.Button, ByVal StopScan As System.Windows.Forms.Button, ByVal ContinueScan As System.Windows.Forms.Button, ByVal bTester As Boolean, ByVal bPrompt As Boolean, ByRef iFailed As Integer, Optional ByVal bScanList As Boolean = False, Optional ByVal bScanComponent As Boolean = False, Optional ByVal sScanListPath As String = "") As Boolean
        Try
            ' When the stimulus list has any entries, its first entry is selected before every
            ' scan.
            If m_SignatureForm.cboStimulus.Items.Count > 0 Then
                m_SignatureForm.cboStimulus.SelectedIndex = 0
            End If
            ' Forces a repaint of the signature form so the new stimulus choice is drawn before
            ' the scan starts.
            m_SignatureForm.Update()


            'If no scan was done - return false
            ' Returns the signature form's result, which is False when no scan was done. If an
            ' exception occurs, it is shown and the function ends without Return, so it yields
            ' False.
            Return m_SignatureForm.DoScan(StartTime, EstimatedTime, ElapsedTime, RemainingTime, NumOfComp, NumOfScanned, SeqId, SerialNum, sOperator, TestResult, StartScan, StopScan, ContinueScan, bTester, bPrompt, iFailed, bScanList, bScanComponent, sScanListPath)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Scans one pin. The failure count, range count and both signature byte arrays come back
    ''' ByRef. It returns False when an exception was shown.
    ''' </summary>
    Public Function DoPinScan(ByVal sSerialNumber As String, ByVal bPrompt As Boolean, ByRef iFailed As Integer, ByRef iRanges As Integer, ByRef baSigData() As Byte, ByRef baRefSigData() As Byte) As Boolean
        Try
            Return m_SignatureForm.DoScanPin(sSerialNumber, bPrompt, iFailed, iRanges, baSigData, baRefSigData)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Stopping from the tester runs the same code as pressing the signature form's stop button.
    ''' </summary>
    Public Sub TesterStopScan()
        Try
            m_SignatureForm.OnStopScanButtonClick()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the signature form's answer. Any exception is shown and False is returned.
    ''' </summary>
    Public Function TesterContinueScan() As Boolean
        Try
            Return m_SignatureForm.TesterContinueScan()
        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sends the component, pin and net to the image pane so its CAD view matches. bSelectTree is
    ''' passed through with them.
    ''' </summary>
    Public Sub SyncCAD(ByVal CompName As String, ByVal PinName As String, ByVal PinNumber As Integer, ByVal NetName As String, ByVal bSelectTree As Boolean)
        Try
            m_ImageForm.SyncCAD(CompName, PinName, PinNumber, NetName, bSelectTree)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The tree wrappers LoadButton and LoadPin show any failure instead of passing it to the
    ''' caller. RefreshPinGrid calls the same LoadPin without that handling.
    ''' </summary>
    Public Sub LoadButton()
        Try
            m_TreeForm.LoadButton()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    Public Sub LoadPin()
        Try
            m_TreeForm.LoadPin()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Asks the prober form to show the camera image, always passing True.
    ''' </summary>
    Public Sub DisplayCameraImage()
        Try
            m_ProberForm.DisplayCameraImage(True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the full path of the open board database, which BoardSaveAs changes after a
    ''' successful copy.
    ''' </summary>
    Public Function GetDBName() As String
        GetDBName = m_dbName
    End Function
    ''' <summary>
    ''' Switches the CAD view in the image pane to the top side or the other side, as bTop says.
    ''' </summary>
    Public Sub CADBoardSide(ByVal bTop As Boolean)
        Try
            m_ImageForm.CADBoardSide(bTop)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Moves the probes through the prober form, always with a final False argument. If an
    ''' exception is shown, the function ends without Return and yields False.
    ''' </summary>
    Public Function DoScanPinZZXYXYZZMove(ByVal bZHome As Boolean, ByVal TestProbeZUp As Double, ByVal CommonProbeZUp As Double, ByVal TestProbeX As Double, ByVal TestProbeY As Double, ByVal CommonProbeX As Double, ByVal CommonProbeY As Double, ByVal TestProbeZDown As Double, ByVal CommonProbeZDown As Double, ByVal CorrectionSteps As Integer, ByVal bMoveTestProbe As Boolean, ByVal bMoveCommonProbe As Boolean, ByVal bApplyXYOffset As Boolean) As Boolean
        Try
            Return m_ProberForm.DoScanPinZZXYXYZZMove(bZHome, TestProbeZUp, CommonProbeZUp, TestProbeX, TestProbeY, CommonProbeX, CommonProbeY, TestProbeZDown, CommonProbeZDown, CorrectionSteps, bMoveTestProbe, bMoveCommonProbe, bApplyXYOffset, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

End Class
