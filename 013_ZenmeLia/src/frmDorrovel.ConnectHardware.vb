Imports System.IO
Imports Microsoft.Win32.Registry
Imports Microsoft.Win32
Imports DevExpress.Data
Imports DevExpress.XtraPrinting
Imports XtremeDockingPane
Imports XtremeCommandBars
Imports System.Runtime

Partial Public Class frmDorrovel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Archives every sequence scan that has at least one component scan with Compare and MinMax
    ''' both false, which excludes merge and reference scans. It copies that sequence scan, its
    ''' qualifying component scans and their signatures into the three archive tables, rewriting
    ''' each copied row's parent key to the new archive id. It then deletes the originals and
    ''' reloads the tree and signature views. Passing bMessage as False skips the confirmation
    ''' prompt, so callers can archive without asking the user.
    ''' </summary>
    Public Sub ArchiveBoardScans(ByVal bMessage As Boolean)
        Dim tableArchComp As ClsBase, tableArchSeq As ClsBase, tableArchSig As ClsBase
        Dim rowArchComp As DataRow, rowArchSeq As DataRow, rowArchSig As DataRow
        Dim dtCScan As DataTable, dtSeq As DataTable, dtSig As DataTable
        Dim componentscanArchId As Integer, signatureArchID As Integer, sequencescanArchId As Integer
        Dim s As String
        ' Holds one row's ItemArray at a time; it is reset to empty before each reassignment so
        ' values from the previous row never carry over.
        Dim data(-1) As Object
        Dim strJoin As String = ""
        Dim strWhere As String = ""
        Dim tempstr2 As String = ""
        Dim err As Exception

        Try
            s = "All of the Sequence Scans and signatures, Except Reference and Merge scans and signatures, will be archived for the Board. Has a backup been created? Are you sure you want to Archive?"

            'Exclude Merge and Reference scans
            strJoin = " INNER JOIN ComponentScans ON ComponentScans.SequenceScanId = SequenceScans.SeqScanId" & _
                        " WHERE ComponentScans.Compare = FALSE AND ComponentScans.MinMax = FALSE"
            ' strWhere selects component scans and is also reused by the final component delete,
            ' so copy and delete cover the same rows. The extra SequenceScanId > 0 test leaves
            ' component scans with no parent sequence untouched: they are neither archived nor
            ' deleted.
            strWhere = " WHERE ComponentScans.Compare = FALSE AND ComponentScans.MinMax = FALSE" & _
                        " AND ComponentScans.SequenceScanId > 0"

            ' The prompt only accepts Yes; No or closing the box leaves every table unchanged
            ' because nothing has been written yet.
            If bMessage Then
                If DisplayMessage(s, MsgBoxStyle.YesNo, "Archive Signatures", False) <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            End If

            ' All panes are disabled before any table is rewritten, so the user cannot act on
            ' scans that are being moved.
            EnablePanes(False, False, False, False, False, False)

            ' One wrapper per archive table, each given the name of its key column; AddDataRow
            ' later returns the key of the newly inserted row through its second argument.
            tableArchComp = New ClsBase(gDatabaseObject, "ComponentScanArchives", "CompScanId")
            tableArchSig = New ClsBase(gDatabaseObject, "SignatureArchives", "SigId")
            tableArchSeq = New ClsBase(gDatabaseObject, "SequenceScanArchives", "SeqScanId")

            'Copy the Sequence Scans to the Archive Table 
            SetStatusMessage("Copying Scans to Archive...", False)

            ' Every sequence scan is read here; the filtering to non-merge, non-reference scans
            ' happens per row through the component query below.
            tempstr2 = "SELECT * FROM SequenceScans"
            dtSeq = New DataTable
            g_SeqScan.ExecuteQuery(tempstr2, dtSeq)
            If Not dtSeq Is Nothing Then
                If Not dtSeq.Rows Is Nothing Then
                    For Each rowArchSeq In dtSeq.Rows
                        ReDim data(-1)
                        data = rowArchSeq.ItemArray
                        ' Example: for a sequence row with SeqScanId 42 this becomes SELECT * FROM
                        ' ComponentScans WHERE ComponentScans.Compare = FALSE AND
                        ' ComponentScans.MinMax = FALSE AND ComponentScans.SequenceScanId > 0 AND
                        ' SequenceScanId = 42.
                        tempstr2 = "SELECT * FROM ComponentScans" & strWhere & " AND SequenceScanId = " & ConvertToString(rowArchSeq("SeqScanId"))

                        dtCScan = New DataTable
                        g_Scan.ExecuteQuery(tempstr2, dtCScan)
                        If Not dtCScan Is Nothing Then
                            If Not dtCScan.Rows Is Nothing Then
                                ' A sequence scan is copied only when it owns at least one
                                ' qualifying component scan. A sequence holding only merge or
                                ' reference scans stays in SequenceScans and is also missed by the
                                ' join delete below. On success sequencescanArchId receives the
                                ' archive key that its component scans will point to.
                                If dtCScan.Rows.Count > 0 Then
                                    If tableArchSeq.AddDataRow(data, sequencescanArchId) = False Then
                                        ' A failed insert shows the column count and last column
                                        ' value, then stops archiving before anything is deleted.
                                        MsgBox("Error: " & data.Length.ToString & "[" & data(data.Length - 1).ToString & "]")
                                        Throw New Exception("Archiving stopped; no scans were deleted.")
                                    End If
                                End If
                                'Copy all Component Scans from Archive List to the Archive Table. 
                                For Each rowArchComp In dtCScan.Rows
                                    ReDim data(-1)
                                    ' Column index 2 of a ComponentScans row is overwritten with
                                    ' the new sequence archive id, so the archived component scan
                                    ' points at the archived sequence rather than the original.
                                    ' This depends on the column order of ComponentScans matching
                                    ' ComponentScanArchives.
                                    data = rowArchComp.ItemArray

                                    'Replace ScanId with ArchiveScanId in compscanarchives
                                    data(2) = sequencescanArchId
                                    ' componentscanArchId receives the new archive key, which the
                                    ' signature rows copied just below take as their parent.
                                    If tableArchComp.AddDataRow(data, componentscanArchId) = False Then
                                        MsgBox("Error: " & data.Length.ToString & "[" & data(data.Length - 1).ToString & "]")
                                        Throw New Exception("Archiving stopped; no scans were deleted.")
                                    End If

                                    'Archive Signature
                                    SetStatusMessage("Archiving Component Scan Signatures...", False)

                                    ' Signatures are looked up by the original CompScanId, read
                                    ' before the row was re-parented, because data holds a copy
                                    ' and rowArchComp itself is unchanged.
                                    tempstr2 = "SELECT * FROM Signatures WHERE ScanId = " & ConvertToString(rowArchComp("CompScanId"))
                                    dtSig = New DataTable
                                    g_Signature.ExecuteQuery(tempstr2, dtSig)
                                    If Not dtSig Is Nothing Then
                                        If Not dtSig.Rows Is Nothing Then
                                            For Each rowArchSig In dtSig.Rows
                                                ReDim data(-1)
                                                ' Column index 1 of a Signatures row is then
                                                ' replaced with componentscanArchId, linking the
                                                ' archived signature to the archived component scan.
                                                data = rowArchSig.ItemArray

                                                'Replace ScanId with ArchiveScanId in sig archive
                                                data(1) = componentscanArchId

                                                If tableArchSig.AddDataRow(data, signatureArchID) = False Then
                                                    MsgBox("Error: " & data.Length.ToString & "[" & data(data.Length - 1).ToString & "]")
                                                    Throw New Exception("Archiving stopped; no scans were deleted.")
                                                End If
                                            Next rowArchSig
                                            ' Each per-row table is cleared and disposed inside
                                            ' the loop, so only one component scan's signatures
                                            ' are held in memory at a time.
                                            dtSig.Clear()
                                        End If
                                        dtSig.Dispose()
                                        dtSig = Nothing
                                    End If
                                    SetStatusMessage("", False)
                                    ' Runs once per archived component scan, right after the
                                    ' status line is cleared.
                                    g_Dorrovel.DoEvents(True)
                                Next rowArchComp
                                dtCScan.Clear()
                            End If
                            dtCScan.Dispose()
                            dtCScan = Nothing
                        End If
                    Next
                    dtSeq.Clear()
                End If
                dtSeq.Dispose()
                dtSeq = Nothing
            End If

            'Dispose the Archive Object
            tableArchComp.Dispose(True, False)
            tableArchSig.Dispose(True, False)
            tableArchSeq.Dispose(True, False)

            'Delete from the Scan Table after making a backup
            SetStatusMessage("Deleting Scans ...", False)

            ' Deletes only sequence scans joined to a qualifying component scan, which matches the
            ' set copied above. This must run before the ComponentScans delete: once those rows
            ' are gone the inner join matches nothing and no sequence scan would be removed.
            tempstr2 = "DELETE SequenceScans FROM SequenceScans" & strJoin

            g_SeqScan.ExecuteNonQuery(tempstr2, True)

            ' Removes exactly the component scans selected for copying, using the same strWhere
            ' filter.
            tempstr2 = "DELETE FROM ComponentScans" & strWhere

            g_Scan.ExecuteNonQuery(tempstr2, True)

            SetStatusMessage("", False)

            ' The tree and signature pages are reloaded so they no longer list the deleted scans.
            m_TreeForm.LoadScan()
            m_SignatureForm.UpdatePages(True, False, True)

            'Enable the grids
            EnablePanes(True, True, True, True, True, True)
            ' The user is asked to close, repair and reopen the database once archiving has
            ' finished.
            MsgBox("Scan archiving complete! Close the database, Repair and reopen.", MsgBoxStyle.OkOnly, "Board Scan Archive")
        Catch ex_ As Exception
            err = ex_
            DisplayException(err)
            EnablePanes(True, True, True, True, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Restoring is done entirely inside the modal frmArchive dialog; after it closes, the tree and
    ''' signature pages are reloaded whatever the dialog did.
    ''' </summary>
    Public Sub UnArchiveBoardScans()
        Try
            Dim frmArch As ZenmeLia.frmArchive = New ZenmeLia.frmArchive
            frmArch.ShowDialog(Me)
            m_TreeForm.LoadScan()
            m_SignatureForm.UpdatePages(True, False, True)
        Catch ex_ As Exception
            DisplayException(ex_)
        End Try
    End Sub

    Private Sub mnuSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSupport.Click
        Try
            ' Opens the help file from the application's startup folder at topic id 1993; a
            ' missing file surfaces through DisplayException.
            Help.ShowHelp(Me, Application.StartupPath & "/" & g_HelpFile, HelpNavigator.TopicId, "1993")
        Catch ex_ As Exception
            DisplayException(ex_)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the selected tab of the tree form; the two scan menu handlers below set 0 for the
    ''' sequence view and 1 for the component view.
    ''' </summary>
    Public Function GetCurrentTreeLevel() As Integer
        GetCurrentTreeLevel = m_TreeForm.TabControl.SelectedIndex
    End Function

    Private Sub mnuScanComponent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScanComponent.Click
        ' Both scan views put the signature form on tab 1; only the tree tab differs between them.
        m_TreeForm.TabControl.SelectedIndex = 1
        m_SignatureForm.TabControl.SelectedIndex = 1
    End Sub

    Private Sub mnuScanSequence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScanSequence.Click
        m_TreeForm.TabControl.SelectedIndex = 0
        m_SignatureForm.TabControl.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' Connects or disconnects either the prober with its cameras (bProberButton True) or the
    ''' tracker with its scanner (False). The caption of btn chooses the direction, and a null btn
    ''' always connects. On the prober path, the serial number and activation are checked, and any
    ''' rejection closes the prober and both cameras. On the tracker path, g_HardwareUsed is set
    ''' from the tracker and scanner pair. Both paths finish by refreshing panes, signature data and
    ''' toolbar state.
    ''' </summary>
    Public Sub ConnectHardware(ByVal btn As System.Windows.Forms.Button, ByVal OptHardware() As String, ByVal bProberButton As Boolean, ByVal btnTracker As System.Windows.Forms.Button, ByVal bNI As Boolean)
        Dim bConnect As Boolean, bCameraInit As Boolean, bClear As Boolean, bInitProber As Boolean, bInitTrack As Boolean, bInitSwitch As Boolean, bSwitchInit As Boolean
        Dim liResult As Integer
        Dim strMsg As String, tempstr As String, tempstr2 As String, tempstr4 As String
        Dim SerialNumber As String = ""
        Dim LoopCapacitance As Boolean
        Dim trackerErr As TrackerClass.DorrovelTracker.TrackerError

        tempstr4 = ""

        Try
            If btn Is Nothing Then
                bConnect = True
            Else
                ' The caption is compared exactly, including the mnemonic ampersand; any other
                ' caption, such as "&Disconnect", means disconnect.
                If btn.Text = "&Connect" Then
                    bConnect = True
                Else
                    bConnect = False
                End If
            End If

            If bConnect Then
                strMsg = ""
                ' tempstr is the camera argument for InitProber: OptHardware(34), unless
                ' OptHardware(3) is "5" or "6", in which case a fixed name is used.
                tempstr = OptHardware(34)
                If OptHardware(3) = "5" Or OptHardware(3) = "6" Then
                    tempstr = "Pixelink"
                End If
                If bProberButton Then
                    ' InitProber returning 0 is the only success value. SerialNumber starts empty
                    ' and is compared with the activated prober serial later on, so it is read as
                    ' the serial reported by the connected prober.
                    liResult = InitProber(OptHardware(2), OptHardware(5), OptHardware(7), OptHardware(22), ConvertToBoolean(OptHardware(17)), ConvertToBoolean(OptHardware(19)), ConvertToBoolean(OptHardware(20)), ConvertToBoolean(OptHardware(21)), OptHardware(23), OptHardware(24), OptHardware(25), OptHardware(26), SerialNumber, OptHardware(0), ConvertToBoolean(OptHardware(29)), OptHardware(3), ConvertToInteger(OptHardware(32)), False, ConvertToBoolean(OptHardware(31)), tempstr, "")
                    If liResult = 0 Then
                        bInitProber = True
                    Else
                        bInitProber = False
                    End If
                    If bInitProber Then
                        ' A failed camera initialisation does not stop the connection; it only
                        ' changes the wording of the summary message.
                        bCameraInit = InitCamera(OptHardware(3), bNI, m_ProberForm.PanelCamera, False)
                        If bCameraInit Then
                            strMsg = strMsg & "Prober (" & Prober(ConvertToInteger(OptHardware(2))) & ") connected to port (" & ProberSerialPort(ConvertToInteger(OptHardware(5))) & ") and Frame Grabber (" & FrameGrabber(ConvertToInteger(OptHardware(3))) & ") Successfully" & vbLf
                        Else
                            strMsg = strMsg & "Prober (" & Prober(ConvertToInteger(OptHardware(2))) & ") connected to port (" & ProberSerialPort(ConvertToInteger(OptHardware(5))) & ") and Frame Grabber (" & FrameGrabber(ConvertToInteger(OptHardware(3))) & ") Not Connected! Check Prober Power." & vbLf
                        End If
                        ' The compensation table is loaded only when OptHardware(0) equals
                        ' Tracker(1) and the tracker button already reads "&Disconnect". If
                        ' loading fails, the prober and both cameras are closed and the method
                        ' returns before any caption becomes "Disconnect".
                        If OptHardware(0) = Tracker(1) AndAlso btnTracker.Text = "&Disconnect" Then
                            trackerErr = g_Tracker.LoadCompensationTable(getLoopCalcFilename(OptHardware(0), OptHardware(1), OptHardware(2), True))
                            If trackerErr <> TrackerClass.DorrovelTracker.TrackerError.OK Then
                                DisplayMessage("Initialize " & OptHardware(0) & " on " & TrackerPort(ConvertToInteger(OptHardware(4))) & vbLf & vbCr & g_Tracker.ErrorMessage(trackerErr) & vbLf & vbCr & "Run ProTrack Diagnotics Loop Calc and connect again.", MsgBoxStyle.Critical, "Hardware Connect Error", True)
                                If g_Prober IsNot Nothing Then
                                    g_Prober.Close()
                                    g_Prober = Nothing
                                End If
                                If g_Camera IsNot Nothing Then
                                    g_Camera.Deactivate()
                                    g_Camera.Close()
                                    g_Camera = Nothing
                                End If
                                If g_Camera2 IsNot Nothing Then
                                    g_Camera2.Deactivate()
                                    g_Camera2.Close()
                                    g_Camera2 = Nothing
                                End If
                                mnuActionsProberDisable.Text = "&Prober Connect"
                                Exit Sub
                            End If
                        End If
                        ' Activation is re-verified before its mode and feature flags are read, so
                        ' the checks below use current values.
                        Activation.VerifyActivation()
                        ' Both None and Evaluation modes reject the prober; the hardware just
                        ' opened is then closed again.
                        If Activation.GetProberActivationMode() = Activation.ActivationMode.None Or Activation.GetProberActivationMode() = Activation.ActivationMode.Evaluation Then
                            DisplayMessage("Prober (" & Prober(ConvertToInteger(OptHardware(2))) & ") connected to port (" & ProberSerialPort(ConvertToInteger(OptHardware(5))) & ") " & vbLf & vbCr & "Activate the software for the Prober.", MsgBoxStyle.Critical, "No Prober activation code", True)
                            If g_Prober IsNot Nothing Then
                                g_Prober.Close()
                                g_Prober = Nothing
                            End If
                            If g_Camera IsNot Nothing Then
                                g_Camera.Deactivate()
                                g_Camera.Close()
                                g_Camera = Nothing
                            End If
                            If g_Camera2 IsNot Nothing Then
                                g_Camera2.Deactivate()
                                g_Camera2.Close()
                                g_Camera2 = Nothing
                            End If
                            mnuActionsProberDisable.Text = "&Prober Connect"
                            Exit Sub
                        Else
                            ' bInitSwitch marks the prober types whose serial must match the
                            ' activation. Prober(1) to Prober(4) always need it. Prober(7) needs
                            ' it with the prototype or two-headed feature, Prober(9) only when
                            ' both prototype and Variable2Pin are set, Prober(5) with two-headed,
                            ' and option value 6 with AccessRF. Any other type connects without a
                            ' serial check.
                            bInitSwitch = False
                            Select Case Prober(ConvertToInteger(OptHardware(2)))
                                Case Prober(1)
                                    bInitSwitch = True
                                Case Prober(2)
                                    bInitSwitch = True
                                Case Prober(3)
                                    bInitSwitch = True
                                Case Prober(4)
                                    bInitSwitch = True
                            End Select
                            If Activation.GetPrototypeFeature Then
                                Select Case Prober(ConvertToInteger(OptHardware(2)))
                                    Case Prober(7)
                                        bInitSwitch = True
                                End Select
                                If Activation.GetVariable2PinFeature() Then
                                    Select Case Prober(ConvertToInteger(OptHardware(2)))
                                        Case Prober(9)
                                            bInitSwitch = True
                                    End Select
                                End If
                            End If
                            If Activation.GetTwoHeadedProberFeature Then
                                Select Case Prober(ConvertToInteger(OptHardware(2)))
                                    Case Prober(5)
                                        bInitSwitch = True
                                    Case Prober(7)
                                        bInitSwitch = True
                                End Select
                            End If
                            If Activation.GetAccessRFFeature() Then
                                ' This case compares the raw option integer, while the others
                                ' compare Prober names.
                                Select Case ConvertToInteger(OptHardware(2))
                                    Case 6
                                        bInitSwitch = True
                                End Select
                            End If
                            If bInitSwitch Then
                                ' "ALL" as the activated serial accepts any prober. Example:
                                ' activated "ALL" passes serial "P1", but activated "P2" with
                                ' serial "P1" is rejected.
                                If Activation.GetProberSerialNumber() <> SerialNumber And Activation.GetProberSerialNumber() <> "ALL" Then
                                    tempstr2 = "Prober (" & Prober(ConvertToInteger(OptHardware(2))) & ") connected to port (" & ProberSerialPort(ConvertToInteger(OptHardware(5))) & ") [" & SerialNumber & "]" & vbLf & vbCr & "Use the Prober the software is activated for [" & Activation.GetProberSerialNumber() & "]."
                                    DisplayMessage(tempstr2, MsgBoxStyle.Critical, "Incorrect Prober Serial Number", True)
                                    If g_Prober IsNot Nothing Then
                                        g_Prober.Close()
                                        g_Prober = Nothing
                                    End If
                                    If g_Camera IsNot Nothing Then
                                        g_Camera.Deactivate()
                                        g_Camera.Close()
                                        g_Camera = Nothing
                                    End If
                                    If g_Camera2 IsNot Nothing Then
                                        g_Camera2.Deactivate()
                                        g_Camera2.Close()
                                        g_Camera2 = Nothing
                                    End If
                                    mnuActionsProberDisable.Text = "&Prober Connect"
                                    Exit Sub
                                End If
                            End If

                            'Bring the Prober home
                            If g_Prober IsNot Nothing Then
                                ' In Control mode homing starts without a prompt; otherwise
                                ' anything but OK closes all hardware and leaves the captions on
                                ' "Connect".
                                If g_SoftwareMode <> SoftwareMode.Control Then
                                    If DisplayMessage("The Prober is about to move home. Make sure nothing is obstructing its path.", MsgBoxStyle.OkCancel, "Initialize Prober", False) <> MsgBoxResult.Ok Then
                                        If g_Prober IsNot Nothing Then
                                            g_Prober.Close()
                                            g_Prober = Nothing
                                        End If
                                        If g_Camera IsNot Nothing Then
                                            g_Camera.Deactivate()
                                            g_Camera.Close()
                                            g_Camera = Nothing
                                        End If
                                        If g_Camera2 IsNot Nothing Then
                                            g_Camera2.Deactivate()
                                            g_Camera2.Close()
                                            g_Camera2 = Nothing
                                        End If
                                        mnuActionsProberDisable.Text = "&Prober Connect"
                                        Exit Sub
                                    End If
                                End If
                                ' Homing runs only when a prober object exists after
                                ' initialisation.
                                m_ProberForm.ProberInitHome(False, True)
                            End If
                            SetSoftwareMode()
                            If Not btn Is Nothing Then btn.Text = "&Disconnect"
                            ' The button and menu read "Disconnect" only after every check has
                            ' passed and homing has been started.
                            mnuActionsProberDisable.Text = "&Prober Disconnect"
                        End If
                    Else
                        ' A non-zero InitProber result closes whatever was opened and leaves
                        ' strMsg empty, so no summary box appears.
                        If g_Prober IsNot Nothing Then
                            g_Prober.Close()
                            g_Prober = Nothing
                        End If
                        If g_Camera IsNot Nothing Then
                            g_Camera.Deactivate()
                            g_Camera.Close()
                            g_Camera = Nothing
                        End If
                        If g_Camera2 IsNot Nothing Then
                            g_Camera2.Deactivate()
                            g_Camera2.Close()
                            g_Camera2 = Nothing
                        End If
                        mnuActionsProberDisable.Text = "&Prober Connect"
                    End If
                Else
                    ' g_HardwareUsed is cleared first, so it stays 0 if tracker initialisation
                    ' fails or the tracker name matches no case below.
                    g_HardwareUsed = 0

                    bInitTrack = InitTracker(OptHardware(0), OptHardware(1), OptHardware(4), getLoopCalcFilename(OptHardware(0), OptHardware(1), OptHardware(2), True), SerialNumber, LoopCapacitance, ConvertToInteger(OptHardware(15)) + 1, True)

                    ' The switch is initialised whether or not the tracker connected.
                    bSwitchInit = InitSwitch(OptHardware(1), g_OptSwitchCard)

                    If bInitTrack Then
                        strMsg = strMsg & "Tracker (" & OptHardware(0) & ") and Scanner (" & OptHardware(1) & ") Connected to Port (" & TrackerPort(ConvertToInteger(OptHardware(4))) & ") Successfully" & vbLf
                        ' Maps the tracker and scanner pair onto a hardware code. Example:
                        ' Tracker(3) with Scanner(2) or Scanner(3) gives 11, and any other scanner
                        ' gives 10.
                        Select Case OptHardware(0)
                            Case Tracker(1) 'ProTrack
                                If OptHardware(1) = Scanner(1) Then
                                    g_HardwareUsed = 7
                                Else
                                    g_HardwareUsed = 6
                                End If

                            Case Tracker(2)
                                g_HardwareUsed = 9
                            Case Tracker(3)
                                If OptHardware(1) = Scanner(2) Or OptHardware(1) = Scanner(3) Then
                                    g_HardwareUsed = 11
                                Else
                                    g_HardwareUsed = 10
                                End If
                            Case Tracker(4)
                                g_HardwareUsed = 12
                            Case Tracker(5)
                                If OptHardware(1) = Scanner(4) Then
                                    g_HardwareUsed = 14
                                Else
                                    g_HardwareUsed = 13
                                End If
                            Case Tracker(6)
                                g_HardwareUsed = 15
                            Case Tracker(7)
                                g_HardwareUsed = 16
                            Case Tracker(8)
                                g_HardwareUsed = 18
                            Case Tracker(9)
                                g_HardwareUsed = 17
                        End Select
                        ' Activation is verified and the software mode set only after
                        ' g_HardwareUsed is assigned.
                        Activation.VerifyActivation()
                        SetSoftwareMode()
                        If g_SoftwareType = SoftwareType.GoldDisk Or g_SoftwareType = SoftwareType.GoldDiskUser Then
                            bClear = False
                            ' VB evaluates And before Or. The serial passes when the activated
                            ' value is "KJ3-" and the serial is 16 characters long, or when the
                            ' activated value is "DA1-" and the serial's first four characters
                            ' equal it.
                            If Activation.GetTrackerSerialNumber() = "KJ3-" And SerialNumber.Length = 16 Or Activation.GetTrackerSerialNumber() = "DA1-" And SerialNumber.Substring(0, 4) = Activation.GetTrackerSerialNumber Then
                                bClear = True
                            End If
                            If Not bClear Then
                                ' The title shows the activated value followed by XXXXX. Clearing
                                ' strMsg suppresses the success summary, and the tracker is
                                ' closed.
                                DisplayMessage("Tracker (" & g_OptHardware(0) & ") and Scanner (" & g_OptHardware(1) & ") Connected to Port (" & TrackerPort(ConvertToInteger(g_OptHardware(4))) & ") Not Connected. Use the Tracker that the software was activated for." & vbLf, MsgBoxStyle.OkOnly, "Incorrect Tracker serial number: [" & SerialNumber & "] activated for [" & Activation.GetTrackerSerialNumber & "XXXXX]", True)
                                strMsg = ""
                                If Not (g_Tracker Is Nothing) Then
                                    g_Tracker.Close(True)
                                    g_Tracker = Nothing
                                    mnuActionsTrackerDisable.Text = "&Tracker Connect"
                                End If
                            End If
                        Else
                            ' Other software types need an exact serial match, or "ALL" as the
                            ' activated value.
                            If Activation.GetTrackerSerialNumber() <> SerialNumber And Activation.GetTrackerSerialNumber() <> "ALL" Then
                                DisplayMessage("Tracker (" & g_OptHardware(0) & ") and Scanner (" & g_OptHardware(1) & ") Connected to Port (" & TrackerPort(ConvertToInteger(g_OptHardware(4))) & ") Not Connected. Use the Tracker that the software was activated for." & vbLf, MsgBoxStyle.OkOnly, "Incorrect Tracker serial number: [" & SerialNumber & "] activated for [" & Activation.GetTrackerSerialNumber & "]", False)
                                strMsg = ""
                                If Not (g_Tracker Is Nothing) Then
                                    g_Tracker.Close(True)
                                    g_Tracker = Nothing
                                    mnuActionsTrackerDisable.Text = "&Tracker Connect"
                                End If
                            End If

                        End If
                        If Not btn Is Nothing Then btn.Text = "&Disconnect"
                        mnuActionsTrackerDisable.Text = "&Tracker Disconnect"
                    Else
                        ' A failed tracker initialisation only resets the menu caption; btn keeps
                        ' its current text.
                        mnuActionsTrackerDisable.Text = "&Tracker Connect"
                    End If
                End If
                ' The summary box appears only when some step added a message; rejected
                ' connections clear or never fill strMsg.
                If strMsg.Length > 0 Then
                    DisplayMessage(strMsg, MsgBoxStyle.OkOnly, "Hardware Connect", True)
                End If
            Else
                ' Disconnecting the prober closes both cameras without the Deactivate call used by
                ' the connect-failure paths, then clears the camera image.
                If bProberButton Then

                    If g_Prober IsNot Nothing Then
                        g_Prober.Close()
                        g_Prober = Nothing
                    End If
                    If g_Camera IsNot Nothing Then
                        g_Camera.Close()
                        g_Camera = Nothing

                    End If
                    If g_Camera2 IsNot Nothing Then
                        g_Camera2.Close()
                        g_Camera2 = Nothing
                    End If
                    m_ProberForm.ImageClear()
                    mnuActionsProberDisable.Text = "&Prober Connect"
                Else
                    ' Disconnecting the tracker also resets g_HardwareUsed to 0.
                    g_HardwareUsed = 0
                    If Not (g_Tracker Is Nothing) Then
                        g_Tracker.Close(True)
                        g_Tracker = Nothing
                    End If
                    mnuActionsTrackerDisable.Text = "&Tracker Connect"
                End If
                If Not btn Is Nothing Then btn.Text = "&Connect"
            End If

            ' Runs after every connect or disconnect path that reaches the end of the method; the
            ' prober pane title is set only if that pane has been created.
            If bProberButton Then
                UpdateProberPane(True, False)
                If Not m_ProberWnd Is Nothing Then
                    m_ProberWnd.Title = m_ProberForm.SetFormTitle(False)
                End If
            Else
                SetSigantureTitle()
                m_SignatureForm.InitTracker()
            End If
            ' Signature data is reinitialised and reread from the tracker after both prober and
            ' tracker changes.
            m_SignatureForm.InitSignatureData(False)
            GetSignatureFromTracker()
            AutoResize()
            EnableToolbarItems()
        Catch ex_ As Exception
            DisplayException(ex_)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards pin, component and sequence changes to the prober form, which owns that handling.
    ''' </summary>
    Public Sub HandlePinChange()
        m_ProberForm.HandlePinChange()
    End Sub

    Public Sub SetTSUpdate(ByVal bSet As Boolean)
        ' Writes the flag straight into the signature form's m_TSUpdate field.
        m_SignatureForm.m_TSUpdate = bSet
    End Sub

    Public Sub HandleComponentChange()
        m_ProberForm.HandleComponentChange()
    End Sub

    Public Sub HandleSequenceChange()
        m_ProberForm.HandleSequenceChange()
    End Sub

    Public Sub SetSigantureTitle()
        ' The title comes from the signature form and is applied only when the signature pane
        ' exists.
        If Not m_SignatureWnd Is Nothing Then
            m_SignatureWnd.Title = m_SignatureForm.SetFormTitle
        End If
    End Sub

End Class
