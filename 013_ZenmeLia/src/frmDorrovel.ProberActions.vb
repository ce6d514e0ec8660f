Option Strict Off
Option Explicit On
Imports System.Timers
Imports AxXtremeDockingPane
Imports XtremeDockingPane
Imports System.Collections.Generic

Partial Public Class frmDorrovel
    Inherits System.Windows.Forms.Form

#Region "Designer Members"
#End Region

#Region "Dockable Forms Public Properties"
#End Region

    ''' <summary>
    ''' Asks for an HBK backup, closes any board that is open, then loads the new one. Only a
    ''' successful LoadFromDatabase enables the File menu items; on failure CloseDatabase runs
    ''' again.
    ''' </summary>
    Private Sub mnuFileConvertHBK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileConvertHBK.Click
        Try

            OpenDBFileDialog.Title = "Open HBK Board Backup"
            OpenDBFileDialog.FileName = ""
            OpenDBFileDialog.Filter = "Dorrovel Backup Files (*.HBK)|*.HBK"
            Dim sPath As String
            ' If the saved board folder no longer exists, an empty InitialDirectory lets the
            ' dialog pick its own starting folder.
            sPath = g_BoardFilePath
            If Not System.IO.Directory.Exists(sPath) Then
                sPath = ""
            End If
            OpenDBFileDialog.InitialDirectory = sPath

            ' Owned by the command bars frame so the dialog stays modal over the main window.
            If OpenDBFileDialog.ShowDialog(AxCommandBarsFrame1) = Windows.Forms.DialogResult.OK Then
                Dim sPrevDbName As String = m_dbName
                m_dbName = OpenDBFileDialog.FileName
                ' m_dbName is replaced before this check; a file rejected here puts the previous
                ' name back.
                If IsReadonly() Then
                    m_dbName = sPrevDbName
                    Exit Sub
                End If

                ' The open board is closed before loading, so only one board is held in g_Board at
                ' a time.
                If g_Board IsNot Nothing Then
                    CloseDatabase(False)
                End If

                If Not LoadFromDatabase(False, False) Then
                    CloseDatabase(False)
                Else
                    EnableFileMenuItems(True)
                End If

                ' Returns keyboard focus to the main form after the dialog and load.
                g_Dorrovel.Focus()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the HBK converter, differing only in dialog title and filter; LoadFromDatabase
    ''' gets the same arguments, and nothing here passes the file type.
    ''' </summary>
    Private Sub mnuFileConvertMDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileConvertMDB.Click
        Try

            OpenDBFileDialog.Title = "Open Board MDB Database"
            OpenDBFileDialog.FileName = ""
            OpenDBFileDialog.Filter = "Old Board Files (*.MDB)|*.MDB"
            Dim sPath As String
            sPath = g_BoardFilePath
            If Not System.IO.Directory.Exists(sPath) Then
                sPath = ""
            End If
            OpenDBFileDialog.InitialDirectory = sPath

            If OpenDBFileDialog.ShowDialog(AxCommandBarsFrame1) = Windows.Forms.DialogResult.OK Then
                Dim sPrevDbName As String = m_dbName
                m_dbName = OpenDBFileDialog.FileName
                If IsReadonly() Then
                    m_dbName = sPrevDbName
                    Exit Sub
                End If

                If g_Board IsNot Nothing Then
                    CloseDatabase(False)
                End If

                If Not LoadFromDatabase(False, False) Then
                    CloseDatabase(False)
                Else
                    EnableFileMenuItems(True)
                End If

                g_Dorrovel.Focus()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Passes the component/net, pin and range rows to the signature form and returns its result
    ''' unchanged.
    ''' </summary>
    Public Function ScanSigUpdate(ByVal drCompNet As System.Data.DataRow, ByVal drPin As System.Data.DataRow, ByVal drRange As DataRow) As Boolean
        Return m_SignatureForm.ScanSigUpdate(drCompNet, drPin, drRange)
    End Function

    ''' <summary>
    ''' Reads Control.ModifierKeys, the live keyboard state, so Ctrl shortcuts typed while a docked
    ''' pane has focus still reach OnCtrlKeyPressed with the key's value.
    ''' </summary>
    Private Sub DockingPaneManager_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles DockingPanemanager.PreviewKeyDown

        Try
            ' Masking with And lets other modifiers be held too: for Ctrl+Shift, ModifierKeys is
            ' Control Or Shift, and And Keys.Control still equals Keys.Control.
            If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
                OnCtrlKeyPressed(e.KeyValue)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing unless bEvrenia is True. The pane's minimum width is raised, the splitters are
    ''' re-laid out to honour it, and the old minimum is put back so the user can shrink the pane
    ''' again later.
    ''' </summary>
    Private Sub SetImagePane(ByVal bEvrenia As Boolean)
        If bEvrenia Then
            'this code will make image pane slightly larger to accommodate the Evrenia signature graphic
            Dim sz As DockingPaneTrackSize

            sz = m_ImageWnd.MinTrackSize
            Dim iOldWidth As Integer = sz.Width
            Dim iOldHeight As Integer = sz.Height

            ' The width is a Double that Option Strict Off converts on the call; an image form 400
            ' pixels wide gives a minimum width of 500.
            m_ImageWnd.MinTrackSize.SetSize(m_ImageForm.Width * 1.25, m_ImageForm.Height)
            m_ImageWnd.MinTrackSize.SetSize(m_ImageForm.Width * 1.25, m_ImageForm.Height)
            ' Makes the docking manager re-lay out the splitters while the larger minimum is in
            ' force, which is what actually widens the pane.
            DockingPanemanager.NormalizeSplitters()
            ' Puts back the size saved before the change, so the larger minimum only lasts for the
            ' one NormalizeSplitters call.
            m_ImageWnd.MinTrackSize.SetSize(iOldWidth, iOldHeight)
            m_ImageWnd.MinTrackSize.SetSize(iOldWidth, iOldHeight)
        End If

    End Sub

    ''' <summary>
    ''' Tutorial PDFs are found relative to Application.StartupPath\Documents, so they move with the
    ''' install folder.
    ''' </summary>
    Private Sub mnuHelpTutorialTracker3200SHV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpTutorialTracker3200SHV.Click
        DisplayPDFFile(Application.StartupPath & "\Documents\Workstation Tutorial Tracker 3200SHV.PDF")
    End Sub

    ''' <summary>
    ''' Runs the external tracker diagnostics program. A tracker that is open is closed and released
    ''' first, then set up again from the stored hardware options, and a signature is read only when
    ''' InitTracker returns True.
    ''' </summary>
    Private Sub mnuToolsMaintenanceTracker3200SHVDiagnostics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsMaintenanceTracker3200SHVDiagnostics.Click
        Dim bPrompt As Boolean
        Dim sMessage As String = ""
        Dim sHdr() As String
        Try

            sHdr = Split(g_Defaults.GetHardwareDefaults, vbTab)
            ' On two-head probers the scan Z motor is powered off before diagnostics and back on
            ' after the Try block.
            If IsTwoHeadProber() Then
                DoScanZMotorPower(False)
            End If

            If g_Tracker Is Nothing Then
                DoShellCmd(Application.StartupPath & "\Tracker 3200SHV Diagnostics.exe")
            Else
                ' Closed and set to Nothing before the external program starts, so a later failure
                ' in InitTracker leaves g_Tracker as Nothing, not a closed object.
                g_Tracker.Close(True)
                g_Tracker = Nothing
                DoShellCmd(Application.StartupPath & "\Tracker 3200SHV Diagnostics.exe")
                ' The eighth argument is the value of g_OptHardware(15) plus one, taken through
                ' ConvertToInteger.
                If InitTracker(g_OptHardware(0), g_OptHardware(1), g_OptHardware(4), _
                   getLoopCalcFilename(g_OptHardware(0), g_OptHardware(1), g_OptHardware(2), True), sMessage, bPrompt, _
                   ConvertToInteger(g_OptHardware(15)) + 1, True) Then
                    GetSignatureFromTracker()
                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' Outside the Try block, so power is restored even after an exception has been shown.
        If IsTwoHeadProber() Then
            DoScanZMotorPower(True)
        End If
    End Sub

    Public Sub DoScanZMotorPower(ByVal bOn As Boolean)
        m_ProberForm.DoScanZMotorPower(bOn)
    End Sub

    ''' <summary>
    ''' Builds a fixed multi-line contact text and shows it in an OK-only message box.
    ''' </summary>
    Private Sub mnuHelpMTRTechnicalSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpMTRTechnicalSupport.Click
        Dim sMessage As String
        Try

            sMessage = "Module Test and Repair Technical Support contact information:" & vbCrLf & vbCrLf
            sMessage = sMessage & "techsupport@support.example" & vbCrLf & vbCrLf
            sMessage = sMessage & "MTR In-Service Engineering Agent:" & vbCrLf
            sMessage = sMessage & "Engineering Support Office" & vbCrLf
            sMessage = sMessage & "Support Annex" & vbCrLf
            sMessage = sMessage & "Building 100, Example Road" & vbCrLf
            sMessage = sMessage & "Anytown, ST 00000" & vbCrLf
            sMessage = sMessage & "(555) 010-0100" & vbCrLf
            sMessage = sMessage & "FAX (555) 010-0101" & vbCrLf
            sMessage = sMessage & "DSN 555-0100" & vbCrLf

            DisplayMessage(sMessage, MsgBoxStyle.OkOnly, "MTR Technical Support", False)

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Looks for the reference documents folder under Program Files, then Program Files (x86). If
    ''' neither exists, the handler does nothing and shows no message.
    ''' </summary>
    Private Sub mnuHelpHWFamGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpHWFamGuide.Click
        If System.IO.Directory.Exists("C:\Program Files\FENRATO Det FEO\MTR Suite\Reference Documents") Then
            DisplayPDFFile("C:\Program Files\FENRATO Det FEO\MTR Suite\Reference Documents\" & "HW_4_3_OpFamGuide.pdf")
        ElseIf System.IO.Directory.Exists("C:\Program Files (x86)\FENRATO Det FEO\MTR Suite\Reference Documents") Then
            DisplayPDFFile("C:\Program Files (x86)\FENRATO Det FEO\MTR Suite\Reference Documents\" & "HW_4_3_OpFamGuide.pdf")
        End If
    End Sub

    ''' <summary>
    ''' Returns the prober form's value as it is.
    ''' </summary>
    Public Function GetProberType() As String
        ' used by FormImage
        GetProberType = m_ProberForm.GetProberType

    End Function

    Public Function GetComponentScansOrder() As String
        GetComponentScansOrder = m_TreeForm.GetComponentScansOrder()
    End Function

    Private Sub mnuHelpTotuorialsAccessRF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpTotuorialsAccessRF.Click
        DisplayPDFFile(Application.StartupPath & "\Documents\Workstation Tutorial Access RF.pdf")
    End Sub

    Public Sub SequenceGridDataOnly(ByVal bOnly As Boolean)
        m_TreeForm.SequenceGridDataOnly(bOnly)

    End Sub

    ''' <summary>
    ''' s1 to s4 are filled by the prober form for the given controller; the Boolean result passes
    ''' straight through.
    ''' </summary>
    Public Function GetDigitalOutput(ByVal iController As Integer, ByRef s1 As String, ByRef s2 As String, ByRef s3 As String, ByRef s4 As String) As Boolean
        GetDigitalOutput = m_ProberForm.GetDigitalOutput(iController, s1, s2, s3, s4)

    End Function
    ''' <summary>
    ''' The second argument to the prober form is always False from this wrapper.
    ''' </summary>
    Public Function LoadCameraConfig(ByVal icamera As Integer) As Boolean
        Return m_ProberForm.LoadCameraConfig(icamera, False)
    End Function

    Private Sub mnuActionsProberStopClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuActionsProberStopClear.Click
        ProberClearStop()
    End Sub

    ''' <summary>
    ''' The warning is always shown before the prober is asked, even if it turns out not to be in
    ''' Stop mode. Returns ClearStop's result, or False after an exception has been shown.
    ''' </summary>
    Private Function ProberClearStop() As Boolean

        Try
            Dim bRet As Boolean

            DisplayMessage("The Stop button press will be cleared. Make sure the issue why the button was pressed, has been resolved. The probe head will move home.", MsgBoxStyle.OkOnly, "Clear Stop", False)

            bRet = m_ProberForm.ClearStop()

            If Not bRet Then
                ' A False from ClearStop is reported as "not in Stop Mode", and the same False is
                ' returned.
                DisplayMessage("Prober is not in Stop Mode!", MsgBoxStyle.OkOnly, "Clear Stop", False)
            End If
            Return bRet


        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try
    End Function

    Private Sub mnuActionsProberReplaceTips_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuActionsProberReplaceTips.Click
        ProberReplaceTips()
    End Sub

    ''' <summary>
    ''' A False from ReplaceProbeTips is reported as "not connected" and returned; exceptions are
    ''' shown and give False.
    ''' </summary>
    Private Function ProberReplaceTips() As Boolean
        Try
            Dim bRet As Boolean
            bRet = m_ProberForm.ReplaceProbeTips()

            If Not bRet Then
                DisplayMessage("Prober is not connected!", MsgBoxStyle.OkOnly, "Replace Probe Tips", False)
            End If
            Return bRet
        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Errors are shown to the user and fall through to False, so callers can't tell a failure from
    ''' a single-head answer.
    ''' </summary>
    Public Function IsDH2() As Boolean

        Try

            Return m_ProberForm.IsDH2()

        Catch ex As Exception
            DisplayException(ex)
        End Try


        Return False
    End Function

    ''' <summary>
    ''' Two menu items share this handler, so both toggle the same light.
    ''' </summary>
    Private Sub mnuActionsProberLight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuActionsProberLight.Click, MenuItem1.Click
        ProberLight()

    End Sub

    ''' <summary>
    ''' The light's state is read from the menu caption: "Prober Light On" means the light is off
    ''' now, so True is sent and the caption flips. Any other caption takes the Else branch and
    ''' turns the light off, so renaming the caption breaks the toggle.
    ''' </summary>
    Private Function ProberLight() As Boolean

        Try
            If mnuActionsProberLight.Text = "Prober Light On" Then
                m_ProberForm.LEDControl(True)
                mnuActionsProberLight.Text = "Prober Light Off"
            Else
                m_ProberForm.LEDControl(False)
                mnuActionsProberLight.Text = "Prober Light On"
            End If

            Return True

        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Closes the open board, runs HatImport.exe with [NEW] and m_dbName, then compacts that
    ''' database and loads it. The steps run one after another in this order, and each one acts on
    ''' the m_dbName path.
    ''' </summary>
    Private Sub mnuImportDorrovelHat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportDorrovelHat.Click
        Try
            Dim sShellStr As String
            sShellStr = Application.StartupPath & "\HatImport.exe [NEW] " & m_dbName
            'if no db name in the command line parameter list, HAT Import program displays an Open File dlg box
            If Not (g_Board Is Nothing) Then
                CloseDatabase(False)
            End If

            DoShellCmd(sShellStr)

            ' Control.Update repaints the form before the compact step begins.
            Update()
            CompactDatabase(m_dbName, True, True)

            If Not LoadFromDatabase(False, False) Then
                CloseDatabase(False)
            Else
                EnableFileMenuItems(True)
            End If
            g_Dorrovel.Focus()
            Activate()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Public entry to the same board instructions display as the View menu item, with errors
    ''' shown, not thrown.
    ''' </summary>
    Public Sub DisplayBoardInstructions()
        Try
            m_TreeForm.DisplayBoardInstructions()
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub


    Private Sub mnuHelpTutorialsHATImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpTutorialsHATImport.Click
        DisplayPDFFile(Application.StartupPath & "\Documents\HAT File Tutorial.PDF")

    End Sub

    Private Sub mnuViewComponentInstructions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewComponentInstructions.Click
        Try
            m_TreeForm.DisplayComponentInstructions()
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub mnuViewSequenceInstructions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewSequenceInstructions.Click
        Try
            m_TreeForm.DisplaySequenceInstructions()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub mnuBoardInstructions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewBoardInstructions.Click
        Try
            m_TreeForm.DisplayBoardInstructions()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the mouse coordinates to the tree form unchanged.
    ''' </summary>
    Public Sub SetComponentPosition(ByVal MouseX As Integer, ByVal MouseY As Integer)
        m_TreeForm.SetComponentPosition(MouseX, MouseY)

    End Sub

    Private Sub mnuHelpTutorialLCR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpTutorialLCR.Click
        DisplayPDFFile(Application.StartupPath & "\Documents\Workstation Tutorial LCR Meter.pdf")
    End Sub

    ''' <summary>
    ''' The log is closed so Notepad can open it, then reopened with the same folder and suffix. For
    ''' example, a folder C:\Boards and a g_OptGeneral(22) value of 1 give
    ''' C:\Boards\WorkstationLog1.txt.
    ''' </summary>
    Private Sub mnuToolsViewLogFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsViewLogFile.Click
        Try
            Dim sShellStr As String
            g_LogFile.Close()

            sShellStr = "Notepad.exe " & g_BoardFilePath & "\WorkstationLog" & g_OptGeneral(22) & ".txt"
            DoShellCmd(sShellStr)


            ' Must use the same arguments as the file name above so logging goes on into the file
            ' just viewed.
            g_LogFile.Init(g_BoardFilePath, g_OptGeneral(22))
            g_Dorrovel.Focus()
            Activate()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any key release clears the flag, even one released while Ctrl is still held down.
    ''' </summary>
    Private Sub FormDorrovel_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        gControlKeyDown = False
    End Sub

    ''' <summary>
    ''' gControlKeyDown mirrors whether Ctrl was part of the latest key press on this form.
    ''' </summary>
    Private Sub FormDorrovel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Control Then
            gControlKeyDown = True
        Else
            gControlKeyDown = False
        End If
    End Sub

    Private Sub mnuHelpTutorialsDH2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpTutorialsDH2.Click
        DisplayPDFFile(Application.StartupPath & "\Documents\Workstation Tutorial.PDF")
    End Sub

    Public Sub ImageUpdateBoardInstructions()
        m_ImageForm.UpdateBoardInstructions()

    End Sub

    ''' <summary>
    ''' Defaults of an empty string and True pass through to the image form; the same holds for the
    ''' comp/net and pin variants below.
    ''' </summary>
    Public Sub ImageUpdateSequenceInstructions(Optional ByVal sInstructions As String = "", Optional ByVal bLoadTree As Boolean = True)
        m_ImageForm.UpdateSequenceInstructions(sInstructions, bLoadTree)

    End Sub
    Public Sub ImageUpdateCompNetInstructions(Optional ByVal sInstructions As String = "", Optional ByVal bLoadTree As Boolean = True)
        m_ImageForm.UpdateCompNetInstructions(sInstructions, bLoadTree)


    End Sub

    Public Sub ImageUpdatePinInstructions(Optional ByVal sInstructions As String = "", Optional ByVal bLoadTree As Boolean = True)
        m_ImageForm.UpdatePinInstructions(sInstructions, bLoadTree)

    End Sub

    ''' <summary>
    ''' Docks the windows while the file dialog is up, asks for confirmation because compacting is
    ''' slow, then compacts the chosen file. Choosing Cancel in the confirmation undocks the windows
    ''' and leaves via Exit Sub.
    ''' </summary>
    Private Sub mnuCompact_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCompact.Click
        Dim sFilename As String
        Dim msg As MsgBoxResult
        sFilename = ""

        Try

            OpenDBFileDialog.Title = "Compact Board Database"
            ' The wildcard in FileName shows only .hwdb files when the dialog opens.
            OpenDBFileDialog.FileName = "*.hwdb"
            OpenDBFileDialog.Filter = "Board Files (*.hwdb)|*.hwdb"
            OpenDBFileDialog.InitialDirectory = g_BoardFilePath

            g_Dorrovel.DockWindows(True)
            If OpenDBFileDialog.ShowDialog(AxCommandBarsFrame1) = System.Windows.Forms.DialogResult.OK Then
                sFilename = OpenDBFileDialog.FileName

                Refresh()
                ' The OK/Cancel answer decides whether CompactDatabase runs at all.
                msg = DisplayMessage("Database Compact can take several minutes.", MsgBoxStyle.OkCancel, "Workstation Database Compact", False)
                If msg = MsgBoxResult.Cancel Then
                    g_Dorrovel.DockWindows(False)
                    Exit Sub
                End If
                CompactDatabase(sFilename, False, True)
                DisplayMessage(sFilename & " Database Compact Complete", MsgBoxStyle.OkOnly, "Workstation Database Compact", False)

            End If
            g_Dorrovel.DockWindows(False)
        Catch ex As System.Exception
            DisplayException(ex)
        End Try

    End Sub

End Class
