Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices.Marshal

Imports System.IO
Imports System.Threading

Partial Public Class frmDorrovel

    Inherits System.Windows.Forms.Form

    'Public Variables
    'Form Variables
    'Top Level Windows
    'Tree Window
    'Tester Window

    ''' <summary>
    ''' Rebuilds the global table objects for a newly opened database. Each one is bound to
    ''' gDatabaseObject with its table name and key column, for example "Pins" keyed by "PinId". Any
    ''' previous object is disposed first, so no two objects for one table stay live. If one step
    ''' throws, the tables after it are not rebuilt.
    ''' </summary>
    Private Sub CreateNewTreeClasses()
        Try
            If (Not g_Sequence Is Nothing) Then
                g_Sequence.Dispose(True, False)
            End If
            g_Sequence = New ClsBase(gDatabaseObject, "Sequences", "SeqId")

            If (Not g_SeqExternal Is Nothing) Then
                g_SeqExternal.Dispose(True, False)
            End If
            g_SeqExternal = New ClsBase(gDatabaseObject, "SequenceExternals", "ExtId")

            If (Not g_Component Is Nothing) Then
                g_Component.Dispose(True, False)
            End If
            g_Component = New ClsBase(gDatabaseObject, "Components", "CompNetId")

            If (Not g_SeqScan Is Nothing) Then
                g_SeqScan.Dispose(True, False)
            End If
            g_SeqScan = New ClsBase(gDatabaseObject, "SequenceScans", "SeqScanId")

            If (Not g_CompExternal Is Nothing) Then
                g_CompExternal.Dispose(True, False)
            End If
            g_CompExternal = New ClsBase(gDatabaseObject, "ComponentExternals", "ExtId")

            If (Not g_Pin Is Nothing) Then
                g_Pin.Dispose(True, False)
            End If
            g_Pin = New ClsBase(gDatabaseObject, "Pins", "PinId")

            If (Not g_PinExternal Is Nothing) Then
                g_PinExternal.Dispose(True, False)
            End If
            g_PinExternal = New ClsBase(gDatabaseObject, "PinExternals", "ExtId")

            If (Not g_Range Is Nothing) Then
                g_Range.Dispose(True, False)
            End If
            g_Range = New ClsBase(gDatabaseObject, "Ranges", "RangeId")

            If (Not g_RangeExternal Is Nothing) Then
                g_RangeExternal.Dispose(True, False)
            End If
            g_RangeExternal = New ClsBase(gDatabaseObject, "RangeExternals", "ExtId")

            If (Not g_Scan Is Nothing) Then
                g_Scan.Dispose(True, False)
            End If
            g_Scan = New ClsBase(gDatabaseObject, "ComponentScans", "CompScanId")

            If (Not g_Signature Is Nothing) Then
                g_Signature.Dispose(True, False)
            End If
            g_Signature = New ClsBase(gDatabaseObject, "Signatures", "SigId")

            ' The three button-table objects are released here only by clearing the reference.
            ' CloseDatabase is where these three are disposed.
            If (Not g_ButtonBoard Is Nothing) Then
                g_ButtonBoard = Nothing
            End If
            g_ButtonBoard = New ClsBase(gDatabaseObject, "BoardButtons", "ButtonId")
            If (Not g_ButtonSequence Is Nothing) Then
                g_ButtonSequence = Nothing
            End If
            g_ButtonSequence = New ClsBase(gDatabaseObject, "SequenceButtons", "ButtonId")
            If (Not g_ButtonComponent Is Nothing) Then
                g_ButtonComponent = Nothing
            End If
            g_ButtonComponent = New ClsBase(gDatabaseObject, "ComponentButtons", "ButtonId")

        Catch excep As Exception
            ' Failures are shown to the user rather than thrown, so the caller carries on with
            ' whatever objects were rebuilt before the error.
            ModGlobal.DisplayException(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the names of the current tree selection into the four status bar panels, one panel
    ''' each.
    ''' </summary>
    Private Sub OnTreeUpdated(ByVal Sequence As String, ByVal Component As String, ByVal Pin As String, ByVal Range As String, ByVal Hardware As String) Handles m_TreeForm.DataUpdated
        Try
            PanelSequence.Text = Sequence
            PanelComponent.Text = Component
            PanelPin.Text = Pin
            PanelRange.Text = Range
        Catch excep As Exception
            ModGlobal.DisplayException(excep)
        End Try
    End Sub

    ''' <summary>
    ''' The signature pages are refreshed on every component change. The image pane is refreshed
    ''' only when the tree asks for it.
    ''' </summary>
    Private Sub OnTreeComponentUpdated(ByVal bUpdateImagePane As Boolean) Handles m_TreeForm.ComponentUpdated
        m_SignatureForm.UpdatePages(True, False, True)
        If bUpdateImagePane = True Then
            ' Sets only the first of the five flags. The pin handler below sets only the fourth.
            g_Dorrovel.UpdateImagePane(True, False, False, False, False) 'update imagepane
        End If
    End Sub

    Private Sub OnTreePinUpdated(ByVal bUpdateImagePane As Boolean) Handles m_TreeForm.PinUpdated
        If bUpdateImagePane = True Then
            g_Dorrovel.UpdateImagePane(False, False, False, True, False) 'update imagepane
        End If
    End Sub

    ''' <summary>
    ''' Runs when the selected scan row changes. It shows that scan's signature and image only when
    ''' g_Scan has a positive id and the row's min/max cell is false. In every other case it clears
    ''' the signature screen. The early returns keep the grid lookups below from running before the
    ''' tree has bound its scan grid.
    ''' </summary>
    Private Sub OnTreeScanUpdated() Handles m_TreeForm.ScanUpdated
        Try
            If (m_TreeForm.dgScan Is Nothing) Then Return
            If (m_TreeForm.dgScan.DataSource Is Nothing) Then Return
            ' NewScanId is not declared in this class. It is the shared id that the signature call
            ' below receives.
            NewScanId = ConvertToInteger(g_Scan.GetId())
            ' VB's And evaluates both sides, so the min/max cell of the current row is read even
            ' when the id is zero or negative.
            If ((NewScanId > 0) And (Not ConvertToBoolean(m_TreeForm.dgScan(m_TreeForm.dgScan.CurrentRowIndex, m_TreeForm.m_MinMaxColIdx)))) Then
                'need to send the current stimulus for the signature of the scan to be displayed. This will protect against applying the wrong stimulus to the default signature
                If m_TreeForm.m_StimulusColIdx = 0 Then
                    ' A stimulus column index of 0 takes this branch. The literal "0" is sent as
                    ' the stimulus, and the image pane is updated before the signature pane.
                    m_ImageForm.TreeScanUpdated()
                    m_SignatureForm.TreeScanUpdated(ConvertToDate(m_TreeForm.dgScan(m_TreeForm.dgScan.CurrentRowIndex, m_TreeForm.m_ScanDateTimeColIdx)), ConvertToString(m_TreeForm.dgScan(m_TreeForm.dgScan.CurrentRowIndex, m_TreeForm.m_SerialNumberColIdx)), NewScanId, "0", ConvertToLong(m_TreeForm.dgScan(m_TreeForm.dgScan.CurrentRowIndex, m_TreeForm.m_SeqScanIdColIdx)))
                Else
                    ' Here the stimulus is read from the current row and sent with the scan date,
                    ' serial number, scan id and sequence-scan id. The signature pane is updated
                    ' before the image pane.
                    m_SignatureForm.TreeScanUpdated(ConvertToDate(m_TreeForm.dgScan(m_TreeForm.dgScan.CurrentRowIndex, m_TreeForm.m_ScanDateTimeColIdx)), ConvertToString(m_TreeForm.dgScan(m_TreeForm.dgScan.CurrentRowIndex, m_TreeForm.m_SerialNumberColIdx)), NewScanId, ConvertToString(m_TreeForm.dgScan(m_TreeForm.dgScan.CurrentRowIndex, m_TreeForm.m_StimulusColIdx)), ConvertToLong(m_TreeForm.dgScan(m_TreeForm.dgScan.CurrentRowIndex, m_TreeForm.m_SeqScanIdColIdx)))
                    m_ImageForm.TreeScanUpdated()
                End If
            Else
                ' Reached when the id is 0 or less, or when the min/max cell of the row converts
                ' to True.
                m_SignatureForm.CleanScreen(False) ' in case it's a reference scan
            End If
        Catch excep As Exception
            ModGlobal.DisplayException(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the Reference cell of the current scan row. Unlike OnTreeScanUpdated, it does not
    ''' check the grid or its data source first, so the scan grid must already be bound.
    ''' </summary>
    Public Function IsCurrentScanAReference() As Boolean
        Return ConvertToBoolean(m_TreeForm.dgScan(m_TreeForm.dgScan.CurrentRowIndex, m_TreeForm.m_ReferenceColIdx))
    End Function

    ''' <summary>
    ''' Order of steps: reset scanning, close the board and home the prober, clear and refresh the
    ''' signature pane, forget the database name, then rebuild the tester pane with no board open.
    ''' </summary>
    Private Sub mnuClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuClose.Click
        Try
            m_SignatureForm.InitScanning()
            m_SignatureForm.Focus()
            CloseDatabase(True)
            m_SignatureForm.CleanScreen(True)
            m_SignatureForm.UpdatePages(True, False, True)
            m_dbName = ""
            InitTesterPane()
        Catch excep As Exception
            ModGlobal.DisplayException(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Tears down the open board. The tree is unloaded, the screen and the three button bars are
    ''' cleared, and every table object is disposed and set to Nothing. Then the menus, the
    ''' alignment, the prober and the database connection are reset. Later code tests these globals
    ''' for Nothing to tell whether a board is open, so each one is nulled after Dispose.
    ''' </summary>
    Public Sub CloseDatabase(ByVal bHomeProber As Boolean)
        Try
            ' With no board open, the body is skipped and only the toolbar state is refreshed. A
            ' second call therefore does no teardown.
            If (Not g_Board Is Nothing) Then
                m_TreeForm.UnloadTree()
                CleanScreen()
                ClearBoardButtonBar()
                ClearSequenceButtonBar()
                ClearComponentNetButtonBar()
                ' The button objects are disposed only after their bars have been emptied above.
                If (Not g_ButtonBoard Is Nothing) Then
                    g_ButtonBoard.Dispose(True, False)
                    g_ButtonBoard = Nothing
                End If
                If (Not g_ButtonSequence Is Nothing) Then
                    g_ButtonSequence.Dispose(True, False)
                    g_ButtonSequence = Nothing
                End If
                If (Not g_ButtonComponent Is Nothing) Then
                    g_ButtonComponent.Dispose(True, False)
                    g_ButtonComponent = Nothing
                End If

                ' Child tables go first: signatures, scans, ranges, pins, components and
                ' sequences. Board scans and the board come last.
                If (Not g_Signature Is Nothing) Then
                    g_Signature.Dispose(True, False)
                    g_Signature = Nothing
                End If
                If (Not g_Scan Is Nothing) Then
                    g_Scan.Dispose(True, False)
                    g_Scan = Nothing
                End If
                If (Not g_Range Is Nothing) Then
                    g_Range.Dispose(True, False)
                    g_Range = Nothing
                End If
                If (Not g_RangeExternal Is Nothing) Then
                    g_RangeExternal.Dispose(True, False)
                    g_RangeExternal = Nothing
                End If
                If (Not g_Pin Is Nothing) Then
                    g_Pin.Dispose(True, False)
                    g_Pin = Nothing
                End If
                If (Not g_PinExternal Is Nothing) Then
                    g_PinExternal.Dispose(True, False)
                    g_PinExternal = Nothing
                End If
                If (Not g_Component Is Nothing) Then
                    g_Component.Dispose(True, False)
                    g_Component = Nothing
                End If
                If (Not g_CompExternal Is Nothing) Then
                    g_CompExternal.Dispose(True, False)
                    g_CompExternal = Nothing
                End If
                If (Not g_Sequence Is Nothing) Then
                    g_Sequence.Dispose(True, False)
                    g_Sequence = Nothing
                End If
                If (Not g_SeqExternal Is Nothing) Then
                    g_SeqExternal.Dispose(True, False)
                    g_SeqExternal = Nothing
                End If
                If (Not g_SeqScan Is Nothing) Then
                    g_SeqScan.Dispose(True, False)
                    g_SeqScan = Nothing
                End If
                ' g_BoardScan is disposed here, but CreateNewTreeClasses does not create it.
                If (Not g_BoardScan Is Nothing) Then
                    g_BoardScan.Dispose(True, False)
                    g_BoardScan = Nothing
                End If
                If (Not g_Board Is Nothing) Then
                    g_Board.Dispose(True, False)
                    g_Board = Nothing
                End If

                EnableFileMenuItems(False)
                ClearAlignment()
                ' mnuClose_Click passes True. mnuNew_Click passes False, so opening a new board
                ' leaves the prober where it is.
                If (bHomeProber) Then
                    m_ProberForm.DoProberPaneOnCloseBoard()
                End If
                ' The shared database object is disposed only after every table object bound to it
                ' has been released.
                gDatabase.Dispose()

                ' Pauses the calling thread for half a second before the signature pane clears its
                ' signatures.
                Thread.Sleep(500)
                m_SignatureForm.ClearSigantures()
            End If
            ' Runs whether or not a board was open, so the toolbar always matches the state after
            ' the call.
            EnableToolbarItems()
        Catch excep As Exception
            ModGlobal.DisplayException(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Shuts down the hardware globals. Each device is closed and set to Nothing: the tracker, the
    ''' prober, then both cameras, each deactivated before it is closed. An exception stops the
    ''' sequence, so the devices after the failing one stay open.
    ''' </summary>
    Private Sub CloseHardware()
        Try
            If (Not g_Tracker Is Nothing) Then
                g_Tracker.Close(True)
                g_Tracker = Nothing
            End If
            If (Not g_Prober Is Nothing) Then
                g_Prober.Close()
                g_Prober = Nothing
            End If
            If (Not g_Camera Is Nothing) Then
                g_Camera.Deactivate()
                g_Camera.Close()
                g_Camera = Nothing
            End If
            If (Not g_Camera2 Is Nothing) Then
                g_Camera2.Deactivate()
                g_Camera2.Close()
                g_Camera2 = Nothing
            End If
            ' Only the external channels 1 to 4 that report being initialised are closed.
            ' g_External itself is kept.
            If (Not g_External Is Nothing) Then
                If (g_External.GetInit(1)) Then
                    g_External.Close(1)
                End If
                If (g_External.GetInit(2)) Then
                    g_External.Close(2)
                End If
                If (g_External.GetInit(3)) Then
                    g_External.Close(3)
                End If
                If (g_External.GetInit(4)) Then
                    g_External.Close(4)
                End If
            End If
        Catch excep As Exception
            ModGlobal.DisplayException(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Returns at once in Control mode, so in that mode the title, panes and status panels keep
    ''' their contents. Otherwise it resets the title and the tree pane caption, clears the
    ''' signature and image panes if they exist, and empties the status message and the four panels.
    ''' </summary>
    Private Sub CleanScreen()
        Try
            If (g_SoftwareMode = SoftwareMode.Control) Then Exit Sub
            SetTitle("")
            If (Not m_TreeWnd Is Nothing) Then
                m_TreeWnd.Title = "Tree"
            End If
            If (Not m_SignatureForm Is Nothing) Then
                m_SignatureForm.CleanScreen(True)
            End If
            If (Not m_ImageForm Is Nothing) Then
                m_ImageForm.CleanScreen()
            End If
            SetStatusMessage("", False)
            PanelSequence.Text = ""
            PanelComponent.Text = ""
            PanelPin.Text = ""
            PanelRange.Text = ""
        Catch excep As Exception
            ModGlobal.DisplayException(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Stores up to ten recent-file names. Each slot starts as an empty string, so a shorter list
    ''' leaves the remaining slots blank, and entries past the tenth are ignored. For example, with
    ''' three menu items, slots 1 to 3 get names and slots 4 to 10 are saved as "".
    ''' </summary>
    Private Sub SaveMRUFiles()
        Dim MRU_1, MRU_2, MRU_3, MRU_4, MRU_5, MRU_6, MRU_7, MRU_8, MRU_9, MRU_10 As String
        MRU_1 = ""
        MRU_2 = ""
        MRU_3 = ""
        MRU_4 = ""
        MRU_5 = ""
        MRU_6 = ""
        MRU_7 = ""
        MRU_8 = ""
        MRU_9 = ""
        MRU_10 = ""

        Try
            ' With no menu list at all, neither SetMRUFiles nor SaveMRUFiles is called, so the
            ' stored list is left unchanged.
            If Not m_MRUFiles Is Nothing Then
                If m_MRUFiles.Length >= 1 Then
                    MRU_1 = GetMRUFileName(m_MRUFiles(0))
                End If
                If m_MRUFiles.Length >= 2 Then
                    MRU_2 = GetMRUFileName(m_MRUFiles(1))
                End If
                If m_MRUFiles.Length >= 3 Then
                    MRU_3 = GetMRUFileName(m_MRUFiles(2))
                End If
                If m_MRUFiles.Length >= 4 Then
                    MRU_4 = GetMRUFileName(m_MRUFiles(3))
                End If
                If m_MRUFiles.Length >= 5 Then
                    MRU_5 = GetMRUFileName(m_MRUFiles(4))
                End If
                If m_MRUFiles.Length >= 6 Then
                    MRU_6 = GetMRUFileName(m_MRUFiles(5))
                End If
                If m_MRUFiles.Length >= 7 Then
                    MRU_7 = GetMRUFileName(m_MRUFiles(6))
                End If
                If m_MRUFiles.Length >= 8 Then
                    MRU_8 = GetMRUFileName(m_MRUFiles(7))
                End If
                If m_MRUFiles.Length >= 9 Then
                    MRU_9 = GetMRUFileName(m_MRUFiles(8))
                End If
                ' The constant's value of 10 makes this the check for a tenth entry.
                If m_MRUFiles.Length >= RTCASS_TEST_IN_PROGRESS Then
                    MRU_10 = GetMRUFileName(m_MRUFiles(9))
                End If
                ' The names are handed to g_Defaults first, and then persisted by the save call
                ' that follows.
                g_Defaults.SetMRUFiles(MRU_1, MRU_2, MRU_3, MRU_4, MRU_5, MRU_6, MRU_7, MRU_8, MRU_9, MRU_10)
                ' Update the database if connected
                g_Defaults.SaveMRUFiles()
            End If
        Catch excep As Exception
            ModGlobal.DisplayException(excep)
        End Try
    End Sub

#Region "File Menu handlers"

    ''' <summary>
    ''' Any open board is closed without homing the prober before the new-board dialog is shown.
    ''' </summary>
    Private Sub mnuNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuNew.Click
        Try
            If Not g_Board Is Nothing Then
                CloseDatabase(False)
            End If
            AddNewBoard()
        Catch excep As Exception
            ModGlobal.DisplayException(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the board dialog modally. bRet is True only when the user pressed OK and the dialog
    ''' returned a non-empty database name. That name replaces m_dbName.
    ''' </summary>
    Private Sub AddNewBoard()
        Try
            Dim bRet As Boolean
            Dim uRet As DialogResult
            Dim fNewBoard As New FormBoard(False)
            uRet = ShowModalDialog(fNewBoard, False)
            bRet = (uRet = System.Windows.Forms.DialogResult.OK) And (fNewBoard.GetDBName <> "")
            If (bRet) Then
                m_dbName = fNewBoard.GetDBName
            End If
            ' The test is on m_dbName, not on bRet. CloseDatabase does not clear m_dbName, so
            ' after mnuNew closed a board, cancelling the dialog still reaches LoadFromDatabase,
            ' with False, for the name kept from before.
            If m_dbName <> "" Then
                'an existing board was opened...
                LoadFromDatabase(bRet, False) ' if bRet = True then user added a new board
                EnableFileMenuItems(True)
            Else
                EnableFileMenuItems(False)
            End If
            ' Focus returns to the main window through the global form reference, whichever branch
            ' was taken.
            g_Dorrovel.Focus()

        Catch excep As Exception
            ModGlobal.DisplayException(excep)
        End Try
    End Sub

#End Region

#Region "Edit Menu handlers"

    ''' <summary>
    ''' Adding and editing are done entirely by the tree pane, at whatever level it has selected.
    ''' </summary>
    Private Sub mnuAddNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAddNew.Click

        m_TreeForm.AddData()

    End Sub

    Private Sub mnuEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEdit.Click
        m_TreeForm.EditData()

    End Sub

    ''' <summary>
    ''' After the tree deletes the selection, the prober pane reloads the sequence's register offset
    ''' and its tab states. If the delete throws, both prober refreshes are skipped.
    ''' </summary>
    Private Sub mnuDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDelete.Click
        Try
            m_TreeForm.DeleteData(False)
            m_ProberForm.GetRegOffsetForSequence(True)
            m_ProberForm.EnableTabs()
        Catch excep As Exception
            ModGlobal.DisplayException(excep)
        End Try
    End Sub

#End Region

#Region "Utilities Menu handlers"

    Private Sub mnuSecurity_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSecurity.Click
        Try
            Dim fSecurity As New FormSecurity
            ShowModalDialog(fSecurity, False)
            fSecurity.Dispose()
        Catch excep As Exception
            ModGlobal.DisplayException(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the options dialog. On OK it reloads every option array from its tab-separated defaults
    ''' string, then pushes the new values into the signature, prober, image and tester panes.
    ''' Cancel changes nothing.
    ''' </summary>
    Private Sub mnuOptions_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOptions.Click
        Try
            Dim fOptions As New FormOptions
            Dim retVal As DialogResult
            retVal = ShowModalDialog(fOptions, False)
            If (retVal = DialogResult.OK) Then
                'need to replace those variables from the registry
                g_OptGeneral = Split(g_Defaults.GetGeneralDefaults(), vbTab)
                g_OptHardware = Split(g_Defaults.GetHardwareDefaults(), vbTab)
                g_OptColor = Split(g_Defaults.GetColorDefaults(), vbTab)
                g_OptScan = Split(g_Defaults.GetScanDefaults(), vbTab)
                g_OptTree = Split(g_Defaults.GetTreeDefaults(), vbTab)
                g_OptSignature = Split(g_Defaults.GetSignatureDefaults(), vbTab)
                g_OptProber = Split(g_Defaults.GetProberDefaults(), vbTab)
                g_OptImage = Split(g_Defaults.GetImageDefaults(), vbTab)

                g_OptSequence = Split(g_Defaults.GetSequenceDefaults(), vbTab)
                g_OptComponent = Split(g_Defaults.GetComponentDefaults(), vbTab)
                g_OptNet = Split(g_Defaults.GetNetDefaults(), vbTab)
                g_OptPin = Split(g_Defaults.GetPinDefaults(), vbTab)
                g_OptRange = Split(g_Defaults.GetRangeDefaults(), vbTab)
                g_OptTest = Split(g_Defaults.GetTestDefaults(), vbTab)
                g_OptSwitchCard = Split(g_Defaults.GetSwitchCardDefaults(), vbTab)

                g_OptExternal1 = Split(g_Defaults.GetExternal1Defaults(), vbTab)
                g_OptExternal2 = Split(g_Defaults.GetExternal2Defaults(), vbTab)
                g_OptExternal3 = Split(g_Defaults.GetExternal3Defaults(), vbTab)
                g_OptExternal4 = Split(g_Defaults.GetExternal4Defaults(), vbTab)
                m_SignatureForm.UpdateRangeMode()
                m_SignatureForm.RedrawSignatures()
                ' Index 3 of the general options is the unit of measure, so that string must hold
                ' at least four tab-separated fields.
                m_UnitOfMeasure = g_OptGeneral(3)
                m_ProberForm.UpdateUOMValues()
                'need to update probe pane

                m_ProberForm.InitProberPane() ' need to re-label and convert buttons to UOM
                ' FormOptions is expected to set Tag. If Tag is Nothing, ToString throws, and the
                ' rest of the refresh is skipped by the catch.
                If (fOptions.Tag.ToString = "P") Then
                    m_ProberForm.UpdateProberPane(False, False) ' in "show all" mode (no need to be in control mode)
                Else
                    m_ProberForm.UpdateProberPane(True, False) ' in "show ref" mode (no need to be in control mode)
                End If

                'update range
                m_ImageForm.UpdateImagePaneOnOptions()

                'need to update external instruments as well as tester pane
                If (Not m_TesterWnd Is Nothing) Then
                    ' The tester pane is rebuilt only while its window exists and is open.
                    If Not m_TesterWnd.Closed Then
                        ' With no sequence selected, the handler leaves here. The
                        ' resistance/voltage setup, the tracker and the range reload below are
                        ' then skipped.
                        If (g_Sequence Is Nothing) OrElse (g_Sequence.GetId Is Nothing) Then
                            fOptions.Dispose()
                            Exit Sub
                        End If
                        mnuTesterPane.Checked = Not mnuTesterPane.Checked 'this will toggle it back and forth 
                        InitTesterPane()
                    End If
                End If

                fOptions.Dispose()
                ' These three run only after the tester pane handling has finished, in this order.
                SetResistanceVoltagesCombination()
                m_SignatureForm.InitTracker()
                LoadRange()

            End If
        Catch excep As Exception
            ModGlobal.DisplayException(excep)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Board-level file commands follow the flag. Repair and compact get the opposite value, so
    ''' they are available only while no board is open.
    ''' </summary>
    Private Sub EnableFileMenuItems(ByVal flag As Boolean)
        mnuSaveAs.Enabled = flag
        mnuClose.Enabled = flag
        mnuEditBoard.Enabled = flag
        mnuDeleteBoardRMScans.Enabled = flag
        mnuImport.Enabled = flag
        mnuFileSaveCopy.Enabled = flag
        mnuFileExportSOLRAZO.Enabled = flag
        mnuRepair.Enabled = Not flag
        mnuCompact.Enabled = Not flag
    End Sub

    ''' <summary>
    ''' All edit commands share one flag, so they are always enabled or disabled together.
    ''' </summary>
    Private Sub EnableEditMenuItems(ByVal flag As Boolean)
        mnuAddNew.Enabled = flag
        mnuEdit.Enabled = flag
        mnuDelete.Enabled = flag
        mnuInsert.Enabled = flag
        mnuRepeat.Enabled = flag
        mnuBuild.Enabled = flag
        mnuCopy.Enabled = flag
        mnuPaste.Enabled = flag
        mnuCut.Enabled = flag
        mnuSelectAll.Enabled = flag
        mnuDeleteSignatures.Enabled = flag
    End Sub

    ''' <summary>
    ''' The handler for the dynamic button menu items. The sender must be a MenuItem. The last
    ''' character of its MergeOrder becomes the button key, and its Tag becomes the button id. For
    ''' example, MergeOrder 23 with Tag 151 calls DoButtonCommand("3", 151).
    ''' </summary>
    Private Sub DoMenuCommand(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Try
            Dim iButtonId As Integer
            Dim sMergeOrder As String = ConvertToString(CType(eventSender, System.Windows.Forms.MenuItem).MergeOrder)
            ' A Tag of Nothing converts to 0, which falls through to Case Else below, so nothing
            ' is run.
            iButtonId = CInt(CType(eventSender, System.Windows.Forms.MenuItem).Tag)
            DoButtonCommand(sMergeOrder.Substring(sMergeOrder.Length - 1, 1), iButtonId)
        Catch excep As Exception
            ModGlobal.DisplayException(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the program attached to a board, sequence or component button. The id range chooses the
    ''' table: 140–145 board, 150–155 sequence, 160–165 component. ButtonPK chooses the row. Any
    ''' other id leaves drButton as Nothing, and nothing happens.
    ''' </summary>
    Private Sub DoButtonCommand(ByVal ButtonPK As String, ByVal iButtonId As Integer)
        Dim bw As BinaryWriter
        Dim drButton As DataRow = Nothing
        Dim dtButton As DataTable = Nothing
        Try
            Select Case iButtonId
                Case 140, 141, 142, 143, 144, 145
                    g_ButtonBoard.GetDataRow(ButtonPK, drButton)
                Case 150, 151, 152, 153, 154, 155
                    g_ButtonSequence.GetDataRow(ButtonPK, drButton)
                Case 160, 161, 162, 163, 164, 165
                    g_ButtonComponent.GetDataRow(ButtonPK, drButton)
                Case Else
                    dtButton = Nothing
            End Select
            ' A missing row also ends here without a message.
            If (Not drButton Is Nothing) Then
                Dim fs As FileStream
                Dim sCommandLine As String = ConvertToString(drButton("CommandLine"))
                Dim sFilePath As String = ConvertToString(drButton("FilePath"))
                ' When the file is stored in the database, its bytes are written into a temp
                ' folder under the current directory, and that written copy is the path passed to
                ' the command.
                If ConvertToBoolean(drButton("FileStored")) Then
                    Dim fileData() As Byte
                    Dim sTempDir As String = Directory.GetCurrentDirectory() & "\temp"
                    If Not Directory.Exists(sTempDir) Then
                        Directory.CreateDirectory(sTempDir)
                        ' Checks again after CreateDirectory, so a folder that could not be made
                        ' stops the action with a message.
                        If Not Directory.Exists(sTempDir) Then
                            DisplayMessage("Cannot load file.", MsgBoxStyle.Information, "Button Action", True)
                            Exit Sub
                        End If
                    End If
                    ' The root ends with a separator, so a sibling folder such as "temp2" cannot
                    ' pass the prefix test below.
                    Dim sTempRoot As String = Path.GetFullPath(sTempDir).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
                    ' GetFullPath resolves any ".." in the stored name. For example, "..\a.exe"
                    ' resolves to the current directory itself, fails the prefix test, and shows
                    ' "Cannot load file."
                    sFilePath = Path.GetFullPath(sTempDir & "\" & sFilePath)
                    If Not sFilePath.StartsWith(sTempRoot, StringComparison.OrdinalIgnoreCase) Then
                        DisplayMessage("Cannot load file.", MsgBoxStyle.Information, "Button Action", True)
                        Exit Sub
                    End If
                    ' Any earlier copy is deleted so that the file holds only the newly written
                    ' bytes.
                    If File.Exists(sFilePath) Then
                        File.Delete(sFilePath)
                    End If
                    fs = New FileStream(sFilePath, FileMode.Create, FileAccess.Write)
                    bw = New BinaryWriter(fs)
                    fileData = ConvertToByteArray(drButton("FileData"))
                    bw.Write(fileData)
                    ' The writer is closed before the stream. Closing a BinaryWriter also closes
                    ' the FileStream under it.
                    If (Not bw Is Nothing) Then
                        bw.Close()
                        bw = Nothing
                    End If
                    If (Not fs Is Nothing) Then
                        fs.Close()
                        fs = Nothing
                    End If
                End If
                ' An empty command line launches nothing, even after a file was written. When the
                ' file is not stored, the row's FilePath is passed exactly as given.
                If sCommandLine.Length <> 0 Then
                    ' The path is wrapped in quotes as the command's single argument, so paths
                    ' with spaces stay one argument. With Wait set to False, Shell returns without
                    ' waiting for the program.
                    Shell(sCommandLine & " """ & sFilePath & """", AppWinStyle.NormalFocus, False, -1)
                End If
            End If
        Catch excep As Exception
            ModGlobal.DisplayException(excep)
        End Try
    End Sub

End Class
