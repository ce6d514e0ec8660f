Imports System.Data.OleDb
Imports TrackerClass

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

#Region "Local Variables"

#End Region

#Region "Controls"

#End Region

#Region "Buttons and Timers"

    ''' <summary>
    ''' Starts a scan: it resets the per-scan state and enables timerScan, whose Tick handler then
    ''' steps through the pins one at a time.
    ''' </summary>
    Private Sub btnScan_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                                              Handles btnScan.Click
        Try
            ' Warns when the package type is one that the relay lookup in SetTestRelay also skips.
            If cboPackage.Text.ToUpper = "PROBE" Or cboPackage.Text.ToUpper = "MULTI" Or cboPackage.Text.ToUpper = "MULTISIP" Then
                DisplayMessage("The package type " & cboPackage.Text & " is not supported by the scanner.", MsgBoxStyle.Critical, "Scanner Scan")
                Exit Sub
            End If

            btnStop.Text = StopScan
            btnStop.Enabled = True
            btnStop.Focus()
            ' Every scan begins with the alternate channel set to B, which sends the first
            ' alternate-mode tick into the branch that advances the relay.
            m_AltChannel = DorrovelTracker.ChannelType.ChannelB
            EnableTrackerScannerControls(False, m_StoreMode)
            m_StoredTrackerSigData = Nothing

            ' Relay 0 is the starting position; each tick moves the selection forward before it
            ' reads a pin.
            cboTestRelay.Text = "0"
            lblScanResults.Text = ""
            m_ScanDeviation = -999
            timerScan.Enabled = True

        Catch ex As Exception

            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Works out the relay for the pin selected in cboTestRelay and switches it on the Tracker. It
    ''' returns False, after a message, when no Tracker is connected, when the Tracker call reports
    ''' failure, or when an exception occurs.
    ''' </summary>
    Private Function SetTestRelay() As Boolean
        Try
            Dim iTestPin As Integer = 0
            Dim iRelay As Short = 0
            Dim sChannel As String

            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot set test relay on Tracker, Tracker not connected.", MsgBoxStyle.Critical, _
                      "Set Test Relay", True)
                Return (False)
            End If

            sChannel = cboChannel.Text()

            ' iTestPin stays 0 for PROBE, MULTI and MULTISIP packages and for test relay "0", so
            ' relay 0 is sent in those cases.
            If cboPackage.Text.ToUpper <> "PROBE" And cboPackage.Text.ToUpper <> "MULTI" And cboPackage.Text.ToUpper <> "MULTISIP" Then
                If cboTestRelay.Text <> "0" Then
                    g_GetRelayNumber(cboPackage.Text, _
                              ConvertToInteger(cboNumberOfPins.Text), _
                              ConvertToShort(cboTestRelay.Text), _
                              sChannel, iTestPin, False)
                End If
            End If

            iRelay = ConvertToShort(iTestPin)

            ' For these doubled and cable packages, the channel value left after the relay lookup
            ' is shown in cboChannel.
            If cboPackage.Text.ToUpper = "DIP 2X" Or _
               cboPackage.Text.ToUpper = "SIP 2X" Or _
               cboPackage.Text.ToUpper = "CABLE" Then
                cboChannel.Text = sChannel
            End If
            ' The channel B offset applies when the lookup gives channel B, or in alternate mode
            ' while the alternate channel is B, even if the combo says A.
            If sChannel = "B" Or (chkTrackerAlt.Checked = True And m_AltChannel = DorrovelTracker.ChannelType.ChannelB) Then
                AdjustRelayForChannelB(iRelay)
            End If

            ' A True result from the Tracker's SetTestRelay is handled here as the failure case.
            If g_Tracker.SetTestRelay(iRelay) Then
                DisplayMessage("Cannot set test relay on Tracker.", MsgBoxStyle.Critical, _
                       "Set Test Relay", True)
                Return (False)
            End If
            Return (True)
        Catch ex As Exception

            DisplayException(ex)
            Return (False)

        End Try
    End Function

    ''' <summary>
    ''' Overload that takes the relay number and channel from a pin row; the row must have
    ''' RelayNumber and Channel columns, and only a Channel of exactly "B" gets the channel B
    ''' adjustment.
    ''' </summary>
    Private Function SetTestRelay(ByVal drPin As DataRow) As Boolean
        Try
            Dim iRelay As Short

            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot set test relay on Tracker, Tracker not connected.", MsgBoxStyle.Critical, _
                      "Set Test Relay", True)
                Return (False)
            End If


            iRelay = ConvertToShort(drPin("RelayNumber"))

            If (ConvertToString(drPin("Channel")) = "B") Then
                AdjustRelayForChannelB(iRelay)
            End If
            If g_Tracker.SetTestRelay(iRelay) Then
                DisplayMessage("Cannot set test relay on Tracker.", MsgBoxStyle.Critical, _
                       "Set Test Relay", True)
                Return (False)
            End If

            Return (True)
        Catch ex As Exception

            DisplayException(ex)

        End Try
    End Function

    ''' <summary>
    ''' Overload for a known pin number and channel; the pin number is used directly as the relay,
    ''' with the same channel B adjustment and failure handling as the other overloads.
    ''' </summary>
    Private Function SetTestRelay(ByVal iTestPin As Integer, ByVal sChannel As String) As Boolean

        Dim iRelay As Short

        Try

            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot set test relay on Tracker, Tracker not connected.", MsgBoxStyle.Critical, _
                      "Set Test Relay", True)
                Return (False)
            End If


            iRelay = ConvertToShort(iTestPin)

            If sChannel = "B" Then
                AdjustRelayForChannelB(iRelay)
            End If

            If g_Tracker.SetTestRelay(iRelay) Then
                DisplayMessage("Cannot set test relay on Tracker.", MsgBoxStyle.Critical, _
                       "Set Test Relay", True)
                Return (False)
            End If

            Return (True)
        Catch ex As Exception

            DisplayException(ex)
            Return (False)

        End Try
    End Function

    ''' <summary>
    ''' Pauses or resumes the timer-driven scan by switching the caption between StopScan and
    ''' ContinueScan; setup controls are enabled only while paused.
    ''' </summary>
    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                                              Handles btnStop.Click
        Try
            If btnStop.Text = StopScan Then
                btnStop.Text = ContinueScan
                timerScan.Enabled = False
                EnableTrackerScannerControls(True, m_StoreMode)
            Else

                btnStop.Text = StopScan

                timerScan.Enabled = True
                EnableTrackerScannerControls(False, m_StoreMode)

            End If

        Catch ex As Exception

            DisplayException(ex)

        End Try

    End Sub

    'Loop Variable to bypass the disable property
    ''' <summary>
    ''' Handles one step of the scan for each timer tick. In alternate mode each pin takes two
    ''' ticks: the channel B tick switches relays and moves to the next pin, and the channel A tick
    ''' stores the last signature as the reference, queries the new one and compares them. In normal
    ''' mode each tick moves to the next pin and compares against m_lstSignatures. The scan ends
    ''' when the relay number reaches the pin count.
    ''' </summary>
    Private Sub timerScan_Tick(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                   Handles timerScan.Tick
        Try
            ' Stores whether the timer was running, then stops it so a long step cannot overlap
            ' the next tick; the end of the method restarts the timer only if this flag is still
            ' True.
            bScanTimerEnabled = timerScan.Enabled

            'Disable the timer so that it does not run again while 
            'already performing some process.
            timerScan.Enabled = False
            If chkTrackerAlt.Checked Then
                If m_AltChannel = DorrovelTracker.ChannelType.ChannelA Then
                    If AltModeToggle(False) = False Then
                        bScanTimerEnabled = False
                    ElseIf SetCommonRelays(False) = False Then
                        bScanTimerEnabled = False
                    ElseIf SetTestRelay() = False Then
                        bScanTimerEnabled = False
                    Else
                        ' Relay 0 has no previous pin, so no reference is stored and no comparison
                        ' is made for it.
                        If ConvertToInteger(cboTestRelay.Text) > 0 Then
                            If (Not m_TrackerSigData Is Nothing) Then
                                ' For relay 3, for example, iArrIndex is 2: the last 200 signature
                                ' bytes are copied both into m_StoredTrackerSigData and into a new
                                ' array inserted at position 2 of m_lstSignatures, so later normal
                                ' scans can compare against it.
                                ReDim m_StoredTrackerSigData(199)
                                Dim arStoredSignature(199) As Byte
                                Dim iArrIndex As Integer

                                iArrIndex = ConvertToInteger(cboTestRelay.Text) - 1
                                If m_lstSignatures Is Nothing Then
                                    m_lstSignatures = New ArrayList
                                End If
                                m_lstSignatures.Insert(iArrIndex, arStoredSignature)

                                For iLoop As Integer = 0 To 199
                                    m_StoredTrackerSigData(iLoop) = m_TrackerSigData(iLoop)
                                    ConvertToByteArray(m_lstSignatures(iArrIndex))(iLoop) = m_TrackerSigData(iLoop)
                                Next

                            ElseIf (m_TrackerSigData Is Nothing) Then
                                ReDim m_TrackerSigData(199)
                            End If
                            ' A failed query ends the scan; otherwise the new signature is
                            ' compared with the reference within the tolerance chosen in
                            ' cboTolerance.
                            If QuerySignature() = False Then
                                bScanTimerEnabled = False
                            Else
                                CompareSignature(m_TrackerSigData, m_StoredTrackerSigData, ConvertToInteger(cboTolerance.Text), m_AltDeviation, m_AltArea)
                                If m_AltDeviation > m_ScanDeviation Then
                                    m_ScanDeviation = m_AltDeviation
                                End If
                                ' With stop-on-difference checked, any positive deviation hands
                                ' control to HandleScannerStopOnDifference and returns early,
                                ' which leaves the timer off and skips the shutdown block at the
                                ' end.
                                If m_AltDeviation > 0 And chkScannerSOD.Checked Then
                                    HandleScannerStopOnDifference(False)
                                    Return
                                Else
                                    picScannerSignature.Invalidate()
                                    picScannerSignature.Update()
                                End If
                                ' Once the relay number reaches the pin count (8 of 8, for
                                ' example), the worst deviation decides the result: above 0 shows
                                ' the second tab-separated general default in red, otherwise the
                                ' third in green.
                                If ConvertToInteger(cboTestRelay.Text) >= ConvertToInteger(cboNumberOfPins.Text) Then
                                    Dim sGeneralDefaults() As String
                                    sGeneralDefaults = Split(g_Defaults.GetGeneralDefaults, vbTab)
                                    If m_ScanDeviation > 0 Then
                                        lblScanResults.Text = sGeneralDefaults(1)
                                        lblScanResults.ForeColor = Color.Red
                                        lblScanResults.Refresh()
                                    Else
                                        lblScanResults.Text = sGeneralDefaults(2)
                                        lblScanResults.ForeColor = Color.Green
                                        lblScanResults.Refresh()
                                    End If
                                    bScanTimerEnabled = False
                                End If
                            End If
                        End If
                    End If
                    If m_TrackerSigData Is Nothing Then
                        ReDim m_TrackerSigData(199)
                    End If
                Else
                    ' Channel B tick: it clears the signature buffer, switches mode and common
                    ' relays, and moves to the next relay; comparing is left to the following
                    ' channel A tick.
                    ReDim m_TrackerSigData(199)
                    If AltModeToggle(False) = False Then
                        bScanTimerEnabled = False
                    ElseIf SetCommonRelays(False) = False Then
                        bScanTimerEnabled = False
                    Else
                        cboTestRelay.SelectedIndex += 1
                        picScannerSignature.Update()
                    End If
                End If

            Else
                If m_TrackerSigData Is Nothing Then
                    ReDim m_TrackerSigData(199)
                End If
                If SetCommonRelays(False) = False Then
                    bScanTimerEnabled = False
                Else

                    ' Moves to the next pin before comparing, so cboTestRelay.Text is the pin
                    ' being checked; for pin 5 the reference is m_lstSignatures(4).
                    cboTestRelay.SelectedIndex += 1

                    ' With no stored references (for example after a Scan Hold cancel), the scan
                    ' steps through the pins without comparing them.
                    If m_lstSignatures IsNot Nothing Then
                        Dim iArrIndex As Integer
                        iArrIndex = ConvertToInteger(cboTestRelay.Text) - 1
                        CompareSignature(m_TrackerSigData, ConvertToByteArray(m_lstSignatures(iArrIndex)), ConvertToInteger(cboTolerance.Text), m_AltDeviation, m_AltArea)
                        If m_AltDeviation > m_ScanDeviation Then
                            m_ScanDeviation = m_AltDeviation
                        End If
                    End If
                End If
                ' On the last pin the pass or fail uses m_ScanDeviation, the worst deviation of
                ' the scan, and store mode shows no result at all; either way the scan
                ' then stops.
                If ConvertToInteger(cboTestRelay.Text) >= ConvertToInteger(cboNumberOfPins.Text) Then
                    If m_StoreMode = False Then
                        Dim sGeneralDefaults() As String
                        sGeneralDefaults = Split(g_Defaults.GetGeneralDefaults, vbTab)
                        If m_ScanDeviation > 0 Then
                            If chkScannerSOD.Checked Then
                                HandleScannerStopOnDifference(True)
                                Return
                            Else
                                lblScanResults.Text = sGeneralDefaults(1)
                                lblScanResults.ForeColor = Color.Red
                                lblScanResults.Refresh()
                            End If
                        Else
                            lblScanResults.Text = sGeneralDefaults(2)
                            lblScanResults.ForeColor = Color.Green
                            lblScanResults.Refresh()
                        End If
                    End If
                    bScanTimerEnabled = False
                ElseIf m_StoreMode = False Then
                    If m_AltDeviation > 0 Then
                        If chkScannerSOD.Checked Then
                            HandleScannerStopOnDifference(False)
                            Return
                        End If
                    End If
                End If
            End If

            ' Shared shutdown: it clears store mode, disables Stop, re-enables setup, restores the
            ' Scan Hold caption, and enables that button only outside alternate mode.
            If bScanTimerEnabled = False Then
                m_StoreMode = False
                timerScan.Enabled = False
                btnStop.Text = StopScan
                btnStop.Enabled = False
                EnableTrackerScannerControls(True, False)
                btnScan.Focus()
                btnStore.Text = "Scan &Hold"
                If chkTrackerAlt.Checked = False Then
                    btnStore.Enabled = True
                End If
            ElseIf bScanTimerEnabled = True Then
                timerScan.Enabled = True
            End If

        Catch ex As Exception

            ' Any exception ends the scan with the same reset as a normal finish, so the form is
            ' never left with its controls locked.
            DisplayException(ex)
            m_StoreMode = False
            timerScan.Enabled = False
            btnStop.Text = StopScan
            btnStop.Enabled = False
            EnableTrackerScannerControls(True, False)
            btnScan.Focus()
            btnStore.Text = "Scan &Hold"
            If chkTrackerAlt.Checked = False Then
                btnStore.Enabled = True
            End If

        End Try

    End Sub

    ''' <summary>
    ''' The flag enables or locks the setup controls during a scan, and bStoring makes Store and
    ''' Scan mutually exclusive: in store mode only the Store (Cancel) button can be used.
    ''' </summary>
    Private Sub EnableTrackerScannerControls(ByVal flag As Boolean, ByVal bStoring As Boolean)

        Try

            tabTracker.Enabled = flag

            cboCommon1.Enabled = flag
            cboCommon2.Enabled = flag
            cboTestRelay.Enabled = flag
            cboPackage.Enabled = flag
            cboNumberOfPins.Enabled = flag
            btnPreviousSCNR.Enabled = flag
            btnNextSCNR.Enabled = flag
            btnStore.Enabled = bStoring
            btnScan.Enabled = Not bStoring

        Catch ex As Exception

            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' The Store button caption acts as its state: "Scan &amp;Hold" starts a store-mode run from
    ''' relay 1 with Stop disabled, and any other caption cancels it.
    ''' </summary>
    Private Sub btnStore_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                                               Handles btnStore.Click
        Try
            If btnStore.Text = "Scan &Hold" Then
                ' Relay 0 is selected before store mode is on, so that change stores nothing; the
                ' first tick then moves to relay 1 and stores pin 1.
                cboTestRelay.Text = "0"
                m_StoreMode = True
                btnStore.Text = "&Cancel"
                EnableTrackerScannerControls(False, m_StoreMode)
                btnStop.Enabled = False
                btnStop.Text = StopScan
                lblScanResults.Text = ""
                timerScan.Enabled = True
            Else
                m_StoreMode = False
                timerScan.Enabled = False
                EnableTrackerScannerControls(True, False)
                If m_lstSignatures IsNot Nothing Then
                    ' Dropping the reference list makes later normal scans skip the comparison
                    ' until alternate mode builds the list again.
                    m_lstSignatures = Nothing
                End If
                btnStore.Enabled = True
                btnStore.Text = "Scan &Hold"
            End If

        Catch ex As Exception

            DisplayException(ex)

        End Try

    End Sub

#End Region

#Region "Scanning"

    ''' <summary>
    ''' Enables the scanning tab when a prober or Tracker is present, or when an external system is
    ''' licensed and any named slot reports that it has started, then resets the result, timing and
    ''' operator fields.
    ''' </summary>
    Public Sub InitScanning()
        Dim bEnableScanning As Boolean = False   'False by Default

        Try

            If Not g_Prober Is Nothing Then
                bEnableScanning = True
            End If

            If Not g_Tracker Is Nothing Then
                bEnableScanning = True
            End If

            If Not g_External Is Nothing Then
                If (Activation.GetNFSAFeature _
                    Or Activation.GetAccessRFFeature _
                    Or Activation.GetL3ScopeFeature _
                    Or Activation.GetEMEFeature _
                    Or Activation.GetNIScopeFeature _
                    Or Activation.GetWorkstationSDKFeature _
                    Or Activation.GetPrototypeFeature) Then

                    ' Name slots 0 to 3 match GetInit(1) to GetInit(4); an empty name skips that
                    ' slot's check.
                    If g_ExternalSystemNames(0) <> "" Then
                        If g_External.GetInit(1) Then
                            bEnableScanning = True
                        End If
                    End If

                    If g_ExternalSystemNames(1) <> "" Then
                        If g_External.GetInit(2) Then
                            bEnableScanning = True
                        End If
                    End If

                    If g_ExternalSystemNames(2) <> "" Then
                        If g_External.GetInit(3) Then
                            bEnableScanning = True
                        End If
                    End If

                    If g_ExternalSystemNames(3) <> "" Then
                        If g_External.GetInit(4) Then
                            bEnableScanning = True
                        End If
                    End If

                End If
            End If

            tabScanning.Enabled = bEnableScanning

            picScanningSignature.BackColor = m_SigBackColor
            txtSerialNumber.Text = ""
            txtOperator.Text = ""
            ' Gold disk software types keep the operator field read-only.
            If g_SoftwareType = SoftwareType.GoldDisk Or g_SoftwareType = SoftwareType.GoldDiskUser Then
                txtOperator.Enabled = False
            End If
            lblResults.Text = ""

            txtStartSCAN.Text = ""
            txtElapsedSCAN.Text = ""
            txtEstimatedSCAN.Text = ""
            txtRemainingSCAN.Text = ""

            ' Removing the handler before adding it means repeated InitScanning calls leave
            ' exactly one Paint subscription, because RemoveHandler does nothing when the handler
            ' is not attached.
            RemoveHandler picScanningSignature.Paint, AddressOf Signature_Paint
            AddHandler picScanningSignature.Paint, AddressOf Signature_Paint

        Catch ex As Exception

            DisplayException(ex)

        End Try

    End Sub

    Private Sub btnStopSCAN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStopSCAN.Click

        Try

            OnStopScanButtonClick()

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Only raises a flag, m_CancelScanning for a component scan or m_StopScanning otherwise, and
    ''' may disable Continue; it stops no hardware directly.
    ''' </summary>
    Public Sub OnStopScanButtonClick()

        Try
            'If the current scan is a component scan, execute the component scan code 
            If m_ComponentScanning Then
                m_CancelScanning = True
                ' Continue is disabled only when the stop button shows the caption for this mode:
                ' "&Cancel" for a component scan, "&Stop" for a normal scan.
                If m_ScanInfo.StopScan.Text = "&Cancel" Then

                    m_ScanInfo.ContinueScan.Enabled = False

                End If

            Else

                m_StopScanning = True
                'Else, execute the normal scanning code
                If m_ScanInfo.StopScan.Text = "&Stop" Then

                    m_ScanInfo.ContinueScan.Enabled = False

                End If

            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Forwards to OnContinueScanButtonClick so other code can also resume a scan without a button
    ''' click.
    ''' </summary>
    Private Sub btnContinueSCAN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnContinueSCAN.Click
        Try
            OnContinueScanButtonClick()
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

#End Region

End Class
