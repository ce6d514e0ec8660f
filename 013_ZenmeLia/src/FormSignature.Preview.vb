Imports System.Drawing.Color
Imports System.Windows.Forms.FormWindowState
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Math

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

#Region "Preview"

    ''' <summary>
    ''' Runs one realtime measurement with both probe flags False, so the heads stay where
    ''' chkPreviewRealtime_CheckedChanged lowered them and are neither lowered nor raised on each
    ''' tick.
    ''' </summary>
    Private Sub timerPreview_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timerPreview.Tick

        Try
            ' The timer is stopped while the query runs, because a query can take long and show
            ' message boxes; leaving it enabled would let further ticks queue up behind a running
            ' measurement.
            timerPreview.Enabled = False

            ' On failure the Z axis is powered and homed so the heads do not stay down, then
            ' realtime is switched off; the timer is already disabled here, so the CheckedChanged
            ' handler sees isTimerEnabled False and does not run a second query.
            If Not QueryPreviewGridSignature(False, False) Then
                g_Dorrovel.DoScanZMotorPower(True)
                g_Dorrovel.DoScanZHome()
                chkPreviewRealtime.Checked = False
                Exit Sub
            End If

            picPreviewSignature.Enabled = True
            picPreviewSignature.Refresh()

            ' Re-armed only after a successful measurement and repaint, so a failing tick stops
            ' the loop.
            timerPreview.Enabled = True
        Catch ex As System.Exception
            DisplayException(ex)
            ' The timer is disabled before unchecking for the same reason as above: CheckedChanged
            ' then skips its final probe-up query.
            timerPreview.Enabled = False
            chkPreviewRealtime.Checked = False
        End Try

    End Sub

    ''' <summary>
    ''' Takes one signature with both probe flags True, so the heads are lowered, measured on and
    ''' raised again within QueryPreviewGridSignature.
    ''' </summary>
    Private Sub btnPreviewGetSignature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreviewGetSignature.Click


        Try
            If Not QueryPreviewGridSignature(True, True) Then
                ' VB's And binds tighter than Or, so this reads as (neither NFSA nor AccessRF
                ' licensed) Or (none of EME, L3Scope, NIScope, WorkstationSDK and Prototype
                ' licensed); when it holds, the failed result is shown as a zeroed 200-byte
                ' signature.
                If Not Activation.GetNFSAFeature And Not Activation.GetAccessRFFeature Or _
                        Not Activation.GetEMEFeature And Not Activation.GetL3ScopeFeature And Not Activation.GetNIScopeFeature And _
                        Not Activation.GetWorkstationSDKFeature And Not Activation.GetPrototypeFeature Then
                    ReDim m_PreviewSigData(199)
                Else
                    ' With external licences but a tracker present, the preview still falls back
                    ' to a blank tracker signature; only without a tracker are the external
                    ' reading, waveform and image cleared.
                    If g_Tracker IsNot Nothing Then
                        ReDim m_PreviewSigData(199)
                    Else
                        m_ExternalReading = 0
                        m_ExternalWaveform = Nothing
                        m_ExternalImage = Nothing
                    End If
                End If
            End If
            ' The picture is repainted after success and failure alike, so Signature_Paint always
            ' draws from whatever the buffers now hold.
            picPreviewSignature.Enabled = True
            picPreviewSignature.Refresh()
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Starting realtime lowers the heads once and starts the timer; stopping it runs one last
    ''' query only if the timer was actually running, and that query raises the heads.
    ''' </summary>
    Private Sub chkPreviewRealtime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPreviewRealtime.CheckedChanged

        Try

            If chkPreviewRealtime.Checked Then
                Dim p As System.Drawing.Point
                ' Centres the mouse pointer on the preview picture; for example a 400 by 300
                ' picture puts the pointer at client point (200, 150) before converting it to
                ' screen coordinates.
                p.X = ConvertToInteger(picPreviewSignature.Width / 2)
                p.Y = ConvertToInteger(picPreviewSignature.Height / 2)
                Cursor.Position = picPreviewSignature.PointToScreen(p)

                ' Called with bProbeDown True and bProbeUp False, so the heads are lowered and
                ' left down for the ticks that follow; a failure unchecks the box, which re-enters
                ' this handler with the timer already off.
                If Not QueryPreviewGridSignature(True, False) Then
                    timerPreview.Enabled = False
                    chkPreviewRealtime.Checked = False
                    Exit Sub
                End If
                timerPreview.Enabled = True
            Else
                ' The timer state is read before disabling it, because re-entry from an unchecked
                ' box after a failure must not trigger another query.
                Dim isTimerEnabled As Boolean = timerPreview.Enabled
                timerPreview.Enabled = False
                If isTimerEnabled Then
                    ' bProbeDown False and bProbeUp True makes the end-of-query condition in
                    ' QueryPreviewGridSignature home Z and reset commons and drives even though
                    ' this call lowered nothing.
                    QueryPreviewGridSignature(False, True)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Prepares the preview tab, deciding from the licence flags, the tracker hardware type and the
    ''' external instruments whether the tab can be used, and leaves the realtime timer stopped.
    ''' </summary>
    Private Sub InitPreview()

        Dim bEnable As Boolean = False

        Try
            ' Removing before adding keeps exactly one Paint subscription if InitPreview runs more
            ' than once; RemoveHandler on a handler that is not attached does nothing.
            RemoveHandler picPreviewSignature.Paint, AddressOf Signature_Paint
            picPreviewSignature.BackColor = m_SigBackColor
            picPreviewSignature.ContextMenu = SigContextMenu
            AddHandler picPreviewSignature.Paint, AddressOf Signature_Paint

            ' Same grouping as in the button handler: (no NFSA and no AccessRF) Or (none of the
            ' other five features); in this branch the tab is only ever disabled, never enabled,
            ' so otherwise it keeps its current Enabled state.
            If Not Activation.GetNFSAFeature And Not Activation.GetAccessRFFeature Or _
                Not Activation.GetL3ScopeFeature And Not Activation.GetEMEFeature And Not Activation.GetNIScopeFeature And _
                    Not Activation.GetWorkstationSDKFeature And Not Activation.GetPrototypeFeature Then
                ' The tab needs a tracker object whose hardware type is one of the listed tracker
                ' models; Or evaluates both operands, so the hardware comparisons run even when
                ' g_Tracker is Nothing.
                If g_Tracker Is Nothing Or _
                                (g_HardwareUsed <> HardwareSystemType.Tracker_Dual And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_Penex_5 And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_Penex_10 And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_GPIB_Standard And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_GPIB_Multiplexer And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_Penex_12 And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_Penex_13 And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_Penex_21 And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_Penex_24 And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_Penex_25 And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_Penex_26 And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_Penex_27) Then
                    tabPreview.Enabled = False
                End If


            Else
                ' In the licensed branch the tracker check sets a starting value only; any
                ' initialised external system can still turn the tab on below.
                If g_Tracker Is Nothing Or _
                                (g_HardwareUsed <> HardwareSystemType.Tracker_Dual And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_Penex_5 And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_Penex_10 And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_GPIB_Standard And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_GPIB_Multiplexer And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_Penex_12 And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_Penex_13 And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_Penex_21 And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_Penex_24 And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_Penex_25 And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_Penex_26 And _
                                 g_HardwareUsed <> HardwareSystemType.Tracker_Penex_27) Then
                    bEnable = False
                Else
                    bEnable = True
                End If
                ' Each non-empty entry of g_ExternalSystemNames is paired with GetInit at the next
                ' index up, so entry 0 is checked with GetInit(1) and entry 3 with GetInit(4); one
                ' initialised system is enough to enable the tab.
                If g_External IsNot Nothing Then
                    If Not g_ExternalSystemNames(0) = "" Then
                        If g_External.GetInit(1) Then
                            bEnable = True
                        End If
                    End If
                    If Not g_ExternalSystemNames(1) = "" Then
                        If g_External.GetInit(2) Then
                            bEnable = True
                        End If
                    End If
                    If Not g_ExternalSystemNames(2) = "" Then
                        If g_External.GetInit(3) Then
                            bEnable = True
                        End If
                    End If
                    If Not g_ExternalSystemNames(3) = "" Then
                        If g_External.GetInit(4) Then
                            bEnable = True
                        End If
                    End If
                End If
                tabPreview.Enabled = bEnable
            End If

            ' The timer is left off after initialisation, so previews only start when the user
            ' checks chkPreviewRealtime.
            timerPreview.Enabled = False

        Catch ex As System.Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Measures one pin from explicitly passed component, pin and range rows, without any probe
    ''' movement, and reports through bOpen whether the signature looks open; every failure path
    ''' returns False.
    ''' </summary>
    Private Function QueryPreviewPinSignature(ByVal drCompNet As DataRow, ByVal drPin As DataRow, ByVal drRange As DataRow, Optional ByRef bOpen As Boolean = False) As Boolean

        Dim eError As TrackerClass.DorrovelTracker.TrackerError
        Dim eError2 As TaltaRio.Prober.ProberError
        Dim drCNLimit As DataRow = Nothing
        Dim drCNLimitRef As DataRow = Nothing
        Dim drCHSS As DataRow = Nothing
        Dim ePType As TrackerClass.DorrovelTracker.PulseType
        Dim sPulse As String
        Dim sPType As String
        Dim sTester As String
        Dim ex As Exception

        Try

            ' Any missing row ends the query with False before any hardware is touched.
            If drCompNet Is Nothing Then
                QueryPreviewPinSignature = False
                Exit Function
            End If
            If drPin Is Nothing Then
                QueryPreviewPinSignature = False
                Exit Function
            End If
            If drRange Is Nothing Then
                QueryPreviewPinSignature = False
                Exit Function
            End If

            ' A DBNull Tester column means the built-in tracker; any other value is trimmed, so "
            ' Tracker " also selects the tracker path.
            If drRange("Tester") Is System.DBNull.Value Then
                sTester = "Tracker"
            Else
                sTester = ConvertToString(drRange("Tester")).Trim
            End If

            ' Prober commons and THP settings are applied before any tester is configured; a
            ' nonzero ProberError converts to True and aborts, as does a True result from
            ' SetTHPSettings.
            If g_Prober IsNot Nothing Then
                eError2 = g_Prober.SetCommons(ConvertToInteger(drRange("ProberCommon1")), ConvertToInteger(drRange("ProberCommon2")))
                If eError2 Then
                    QueryPreviewPinSignature = False
                    Exit Function
                End If
                If g_Dorrovel.SetTHPSettings(drPin, drRange) Then
                    QueryPreviewPinSignature = False
                    Exit Function
                End If
            End If

            If sTester = "Tracker" Or sTester = "" Then
                ' An image pin returns True straight after GetImage, without checking any result
                ' from it and without setting m_Tester.
                If ConvertToBoolean(drPin("GetImage")) Then
                    GetImage(ConvertToBoolean(drPin("Z1Image")), m_PreviewImage, drRange)
                    QueryPreviewPinSignature = True
                    Exit Function
                Else
                    ' With no tracker object this branch does nothing and falls through to the
                    ' final False.
                    If g_Tracker Is Nothing Then
                    Else

                        m_Tester = "Tracker"

                        ' Voltage, resistance and frequency are passed as text from the range row;
                        ' SetVRF must succeed before any tracker setting is made.
                        If Not SetVRF(ConvertToString(drRange("Voltage")), ConvertToString(drRange("Resistance")), ConvertToString(drRange("Frequency"))) Then
                            QueryPreviewPinSignature = False
                            Exit Function
                        End If
                        ' Delay is stored in seconds and sent in milliseconds as a Short; for
                        ' example a Delay of "0.05" becomes 50.
                        eError = g_Tracker.SetSignatureSettings( _
                            CType(0, Short), CType(1, Short), CType(0, Short), CType(0, Short), _
                            ConvertToShort((ConvertToDouble(ConvertToString(drRange("Delay"))) * 1000)), _
                            ConvertToShort(drRange("MaxSamples")))
                        If eError <> TrackerClass.DorrovelTracker.TrackerError.NoError Then
                            DisplayMessage("Cannot set signature settings on Tracker.", MsgBoxStyle.Critical, "Set Signature Settings", True)
                            QueryPreviewPinSignature = False
                            Exit Function
                        End If

                        ' Only Pulse is upper-cased, so "dc" or "Dc" match "DC", while PulseType
                        ' must be exactly "+", "-" or "+-"; for example Pulse "dc" with PulseType
                        ' "-" gives DC_NEGATIVE.
                        sPulse = UCase(ConvertToString(drPin("Pulse")))
                        sPType = ConvertToString(drPin("PulseType"))

                        Select Case sPulse
                            Case "OFF"
                                ePType = TrackerClass.DorrovelTracker.PulseType.PULSE_OFF
                            Case "DC"
                                Select Case sPType
                                    Case "+"
                                        ePType = TrackerClass.DorrovelTracker.PulseType.DC_POSITIVE
                                    Case "-"
                                        ePType = TrackerClass.DorrovelTracker.PulseType.DC_NEGATIVE
                                    ' A DC pin with "+-" has no two-sided DC mode and is treated
                                    ' as pulse off.
                                    Case "+-"
                                        ePType = TrackerClass.DorrovelTracker.PulseType.PULSE_OFF
                                    Case Else
                                        ePType = TrackerClass.DorrovelTracker.PulseType.PULSE_OFF
                                End Select
                            Case "PULSE"
                                Select Case sPType
                                    Case "+"
                                        ePType = TrackerClass.DorrovelTracker.PulseType.PULSE_POSITIVE
                                    Case "-"
                                        ePType = TrackerClass.DorrovelTracker.PulseType.PULSE_NEGATIVE
                                    Case "+-"
                                        ePType = TrackerClass.DorrovelTracker.PulseType.PULSE_POS_NEG
                                    Case Else
                                        ePType = TrackerClass.DorrovelTracker.PulseType.PULSE_OFF
                                End Select
                            Case Else
                                ePType = TrackerClass.DorrovelTracker.PulseType.PULSE_OFF
                        End Select


                        eError = g_Tracker.SetPulseGenerator(ConvertToShort(drPin("DutyCycle")), ConvertToDouble(drPin("PulseLevel")), ePType)
                        If eError <> TrackerClass.DorrovelTracker.TrackerError.NoError Then
                            QueryPreviewPinSignature = False
                            Exit Function
                        End If

                        ' The test relay and then the common relays are set after the pulse
                        ' generator, so the signature is taken only once the pin is routed.
                        If Not SetTestRelay(drPin) Then
                            QueryPreviewPinSignature = False
                            Exit Function
                        End If

                        If Not SetCommonRelays(drCompNet, drPin, drRange) Then
                            QueryPreviewPinSignature = False
                            Exit Function
                        End If

                        ' The filter choice comes from the chkFilter box here, whereas
                        ' QueryPreviewGridSignature uses the range's Filter column.
                        eError = g_Tracker.QuerySignature(m_PreviewSigData, True, True, True, chkFilter.Checked, True)
                        If eError <> TrackerClass.DorrovelTracker.TrackerError.NoError Then
                            QueryPreviewPinSignature = False
                            Exit Function
                        End If

                        ' bOpen is set only on this successful tracker path; other paths leave the
                        ' caller's value unchanged.
                        bOpen = IsOpen(m_PreviewSigData)
                        QueryPreviewPinSignature = True
                        Exit Function
                    End If
                End If
            Else
                ' Any external tester name needs at least one external licence; it then applies
                ' the range and component sequence settings before querying, and returns True
                ' without checking what those calls report.
                If Activation.GetNFSAFeature Or Activation.GetAccessRFFeature Or
                Activation.GetL3ScopeFeature Or Activation.GetEMEFeature Or Activation.GetNIScopeFeature Or
                Activation.GetWorkstationSDKFeature Or Activation.GetPrototypeFeature Then

                    m_Tester = sTester
                    ExternalSetRangeSettings(drRange)
                    ExternalSetPinCompSeqSettings(drRange, ConvertToLong(g_Component.GetId()))
                    ExternalQueryRange(drRange)

                    QueryPreviewPinSignature = True
                    Exit Function
                Else
                    QueryPreviewPinSignature = False
                    Exit Function
                End If

            End If

            ' Reached only when the tracker path was chosen for a non-image pin but g_Tracker is
            ' Nothing.
            QueryPreviewPinSignature = False

        Catch ex
            DisplayException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Measures the pin selected in the grids: it configures the tracker, optionally lowers the
    ''' heads, routes relays, takes a signature, image or external reading, optionally raises the
    ''' heads, then resets the relays; bProbeDown and bProbeUp let a realtime session lower once,
    ''' measure on each tick and raise once at the end.
    ''' </summary>
    Private Function QueryPreviewGridSignature(Optional ByVal bProbeDown As Boolean = True, Optional ByVal bProbeUp As Boolean = True) As Boolean

        Dim drCompNet As DataRow = Nothing
        Dim drCNLimit As DataRow = Nothing
        Dim drPin As DataRow = Nothing
        Dim drRange As DataRow = Nothing
        Dim drCHSS As DataRow = Nothing
        Dim drSignature As DataRow = Nothing
        Dim iCommon1 As Integer
        Dim iCommon2 As Integer
        Dim dProberRefPlungeDist As Double
        Dim eError2 As TaltaRio.Prober.ProberError
        Dim ePType As TrackerClass.DorrovelTracker.PulseType
        Dim sPulse As String
        Dim sPType As String
        Dim sTester As String
        ' These are locals despite their prefix; both start False and are passed to
        ' GetConnectionTypePromptAlignment, after which g_Connected gates all probe movement and
        ' g_ProbeSafe gates all relay switching.
        Dim g_Connected As Boolean
        Dim g_ProbeSafe As Boolean
        Dim ex As Exception
        Dim iNumSteps As Integer
        Dim eError As TrackerClass.DorrovelTracker.TrackerError

        Try

            drCompNet = Nothing
            drPin = Nothing
            drRange = Nothing

            g_Connected = False
            g_ProbeSafe = False
            drSignature = Nothing


            ' Without any hardware configured nothing is queried.
            If g_HardwareUsed = HardwareSystemType.None Then
                QueryPreviewGridSignature = False
                Exit Function
            End If

            'Get the datarow for the current Component.
            g_Component.GetCurrentDataRow(drCompNet)
            If drCompNet Is Nothing Then
                QueryPreviewGridSignature = False
                Exit Function
            End If

            'Get the datarow for the current Pin.
            g_Pin.GetCurrentDataRow(drPin)
            If drPin Is Nothing Then
                QueryPreviewGridSignature = False
                Exit Function
            End If

            'Get the datarow for the current Range.
            g_Range.GetCurrentDataRow(drRange)
            If drRange Is Nothing Then
                QueryPreviewGridSignature = False
                Exit Function
            End If

            ' A True result from the connection check aborts before any tester or prober setting
            ' is made.
            If GetConnectionTypePromptAlignment(drCompNet, g_ProbeSafe, g_Connected, True) Then
                QueryPreviewGridSignature = False
                Exit Function
            End If

            If drRange("Tester") Is System.DBNull.Value Then
                sTester = "Tracker"
            Else
                sTester = ConvertToString(drRange("Tester")).Trim
            End If

            m_Tester = sTester

            ' Tracker settings are applied up front only for non-image pins; image pins skip
            ' straight to the probe move.
            If m_Tester = "Tracker" Or m_Tester = "" Then
                If Not ConvertToBoolean(drPin("GetImage")) Then
                    If Not SetVRF(ConvertToString(drRange("Voltage")), ConvertToString(drRange("Resistance")), ConvertToString(drRange("Frequency"))) Then
                        QueryPreviewGridSignature = False
                        Exit Function
                    End If

                    g_GetRelayNumber(ConvertToString(drCompNet("Package")), ConvertToInteger(drCompNet("NumberOfPins")), ConvertToShort(drRange("CommonPin1")), ConvertToString(drPin("Channel")), iCommon1, False)
                    g_GetRelayNumber(ConvertToString(drCompNet("Package")), ConvertToInteger(drCompNet("NumberOfPins")), ConvertToShort(drRange("CommonPin2")), ConvertToString(drPin("Channel")), iCommon2, False)

                    ' Same settings as in QueryPreviewPinSignature, including the
                    ' seconds-to-milliseconds Delay conversion, except that a failure here returns
                    ' False without a message.
                    eError = g_Tracker.SetSignatureSettings( _
                        0, 1, 0, 0, _
                        ConvertToShort((ConvertToDouble(ConvertToString(drRange("Delay"))) * 1000)), _
                        ConvertToShort(drRange("MaxSamples")))
                    If eError <> TrackerClass.DorrovelTracker.TrackerError.NoError Then
                        QueryPreviewGridSignature = False
                        Exit Function
                    End If

                    sPulse = UCase(ConvertToString(drPin("Pulse")))
                    sPType = ConvertToString(drPin("PulseType"))

                    Select Case sPulse
                        Case "OFF"
                            ePType = TrackerClass.DorrovelTracker.PulseType.PULSE_OFF
                        Case "DC"
                            Select Case sPType
                                Case "+"
                                    ePType = TrackerClass.DorrovelTracker.PulseType.DC_POSITIVE
                                Case "-"
                                    ePType = TrackerClass.DorrovelTracker.PulseType.DC_NEGATIVE
                                Case "+-"
                                    ePType = TrackerClass.DorrovelTracker.PulseType.PULSE_OFF
                                Case Else
                                    ePType = TrackerClass.DorrovelTracker.PulseType.PULSE_OFF
                            End Select
                        Case "PULSE"
                            Select Case sPType
                                Case "+"
                                    ePType = TrackerClass.DorrovelTracker.PulseType.PULSE_POSITIVE
                                Case "-"
                                    ePType = TrackerClass.DorrovelTracker.PulseType.PULSE_NEGATIVE
                                Case "+-"
                                    ePType = TrackerClass.DorrovelTracker.PulseType.PULSE_POS_NEG
                                Case Else
                                    ePType = TrackerClass.DorrovelTracker.PulseType.PULSE_OFF
                            End Select
                        Case Else
                            ePType = TrackerClass.DorrovelTracker.PulseType.PULSE_OFF
                    End Select

                    SetOutput(drPin, False)

                    eError = g_Tracker.SetPulseGenerator(ConvertToShort(drPin("DutyCycle")), ConvertToDouble(drPin("PulseLevel")), ePType)
                    If eError <> TrackerClass.DorrovelTracker.TrackerError.NoError Then
                        QueryPreviewGridSignature = False
                        Exit Function
                    End If

                End If

            End If

            m_ZDown = False
            dProberRefPlungeDist = 0
            ' The heads are lowered only when a prober is connected and the caller asked for it;
            ' realtime ticks pass False and measure with the heads left down.
            If g_Connected And bProbeDown Then

                Dim dZ1Z As Double
                Dim dZ2Z As Double

                ' Image pins are positioned at the sequence's ZUp height for both heads; signature
                ' pins use their own Z1Z and Z2Z and fall back to the sequence ZDown height when
                ' those are 0.
                If ConvertToBoolean(drPin("GetImage")) Then
                    dZ1Z = ConvertToDouble(GetSequenceZUpDown("ZUp"))
                    dZ2Z = ConvertToDouble(GetSequenceZUpDown("ZUp"))
                Else
                    If ConvertToDouble(drPin("Z1Z")) = 0 Then
                        dZ1Z = ConvertToDouble(GetSequenceZUpDown("ZDown"))
                    Else
                        dZ1Z = ConvertToDouble(drPin("Z1Z"))
                    End If
                    If ConvertToDouble(drPin("Z2Z")) = 0 Then
                        dZ2Z = ConvertToDouble(GetSequenceZUpDown("ZDown"))
                    Else
                        dZ2Z = ConvertToDouble(drPin("Z2Z"))
                    End If
                End If

                iNumSteps = ConvertToInteger(drCompNet("CorrectionSteps"))

                ' After the fallback, a Z1 height still at 0 means no down position has been
                ' taught, so the move is refused with a message instead of driving to 0.
                If dZ1Z = 0 Then
                    DisplayMessage("Please set Z down position. Select the Teach Height tab on the Prober pane and set the Z Sequence Up and Z down positions as needed.", MsgBoxStyle.Information, "Scanning", False)
                    QueryPreviewGridSignature = False
                    Exit Function
                End If

                ' Both reference plunge distances are passed as 0 from dProberRefPlungeDist;
                ' CorrectionSteps from the component row is passed as the step count.
                If Not g_Dorrovel.DoScanPinZZXYXYZZMove(True, _
                        dProberRefPlungeDist, _
                        dProberRefPlungeDist, _
                        ConvertToDouble(drPin("Z1X")), _
                        ConvertToDouble(drPin("Z1Y")), _
                        ConvertToDouble(drPin("Z2X")), _
                        ConvertToDouble(drPin("Z2Y")), _
                        dZ1Z, _
                        dZ2Z, _
                        iNumSteps, _
                        True, True, _
                        ConvertToBoolean(drPin("GetImage"))) Then
                    QueryPreviewGridSignature = False
                    Exit Function
                End If

                ' Called with False once the heads are down, and m_ZDown records this so the
                ' end-of-query block knows there is something to raise.
                g_Dorrovel.DoScanZMotorPower(False)
                m_ZDown = True
            End If

            If g_Connected Then
                ' Prober commons and THP settings are applied only for the connection type stored
                ' at index 2 of ConnectionType; a commons error is shown but does not stop the
                ' query, and the THP result is not checked.
                If ConvertToString(drCompNet("ConnectionType")) = ConnectionType(2) Then
                    eError2 = g_Prober.SetCommons(ConvertToInteger(drRange("ProberCommon1")), ConvertToInteger(drRange("ProberCommon2")))
                    If eError2 Then
                        DisplayMessage(g_Prober.ErrorMessage(eError2), MsgBoxStyle.OkOnly, "Set Prober Commons", True)
                    End If

                    g_Dorrovel.SetTHPSettings(drPin, drRange)
                End If
            End If

            ' Without a connected prober the test relay is set here, but only when probe-safe and
            ' when m_Tester equals the trimmed Tester column text.
            If Not g_Connected Then
                If m_Tester = ConvertToString(drRange("Tester")).Trim Then
                    If g_ProbeSafe Then
                        If Not SetTestRelay(drPin) Then
                            QueryPreviewGridSignature = False
                            Exit Function
                        End If
                    End If
                End If
            End If

            If m_Tester = "Tracker" Or m_Tester = "" Then
                If g_ProbeSafe Then
                    ' A common-relay failure homes the Z axis when connected, so the heads are not
                    ' left down on an aborted query.
                    If Not SetCommonRelays(drCompNet, drPin, drRange) Then
                        If g_Connected Then
                            g_Dorrovel.DoScanZMotorPower(True)
                            g_Dorrovel.DoScanZHome()
                        End If
                        QueryPreviewGridSignature = False
                        Exit Function
                    End If
                End If
            End If

            If m_Tester = "Tracker" Or m_Tester = "" Then
                If ConvertToBoolean(drPin("GetImage")) Then
                    GetImage(ConvertToBoolean(drPin("Z1Image")), m_PreviewImage, drRange)
                Else
                    ' Uses the range's Filter column; a tracker error is shown as a critical
                    ' message and the heads are homed before returning False.
                    eError = g_Tracker.QuerySignature(m_PreviewSigData, True, True, True, ConvertToBoolean(drRange("Filter")), True)
                    If eError <> TrackerClass.DorrovelTracker.TrackerError.NoError Then
                        DisplayMessage(g_Tracker.ErrorMessage(eError), MsgBoxStyle.Critical, "Get Signature Data", True)
                        If g_Connected Then
                            g_Dorrovel.DoScanZMotorPower(True)
                            g_Dorrovel.DoScanZHome()
                        End If
                        QueryPreviewGridSignature = False
                        Exit Function
                    End If
                End If
            ElseIf Activation.GetNFSAFeature Or Activation.GetAccessRFFeature Or
                Activation.GetL3ScopeFeature Or Activation.GetEMEFeature Or Activation.GetNIScopeFeature Or
                Activation.GetWorkstationSDKFeature Or Activation.GetPrototypeFeature Then
                ' External testers are queried only when at least one external licence is present;
                ' otherwise no measurement is made and the method still returns True.
                ExternalSetRangeSettings(drRange)
                ExternalSetPinCompSeqSettings(drRange, ConvertToLong(g_Component.GetId()))
                ExternalQueryRange(drRange)
            End If

            ' And binds before Or, so the heads are raised when connected and either they were
            ' lowered here with both flags True, or bProbeUp is True and bProbeDown False; for
            ' example the button (True, True) lowers and raises, realtime start (True, False)
            ' leaves them down, ticks (False, False) do neither, and realtime stop (False, True)
            ' raises them.
            If g_Connected And (m_ZDown And bProbeDown And bProbeUp Or bProbeUp And Not bProbeDown) Then
                g_Dorrovel.DoScanZMotorPower(True)
                g_Dorrovel.DoScanZHome()

                ' The camera view is updated with the pin's Z1 and Z2 XY coordinates after homing.
                g_Dorrovel.DoScanUpdateCamera( _
                    ConvertToDouble(drPin("Z1X")), _
                    ConvertToDouble(drPin("Z1Y")), _
                    ConvertToDouble(drPin("Z2X")), _
                    ConvertToDouble(drPin("Z2Y")))
                m_ZDown = False
                If g_Prober IsNot Nothing Then
                    ' Commons are reset to 0,0 and both drive enables are cleared on heads 1 and
                    ' 2; each error is shown, but none of them stops the remaining resets or
                    ' changes the result.
                    eError2 = g_Prober.SetCommons(0, 0)
                    If eError2 Then
                        DisplayMessage(g_Prober.ErrorMessage(eError2), MsgBoxStyle.OkOnly, "Scan Component Set Commons", True)
                    End If
                    eError2 = g_Prober.DriveEnable24V(1, False, False, False, False)
                    If eError2 Then
                        DisplayMessage(g_Prober.ErrorMessage(eError2), MsgBoxStyle.OkOnly, "Scan Component Drive Enable", True)
                    End If
                    eError2 = g_Prober.DriveEnable5V(1, False, False, False, False)
                    If eError2 Then
                        DisplayMessage(g_Prober.ErrorMessage(eError2), MsgBoxStyle.OkOnly, "Scan Component Drive Enable", True)
                    End If
                    eError2 = g_Prober.DriveEnable24V(2, False, False, False, False)
                    If eError2 Then
                        DisplayMessage(g_Prober.ErrorMessage(eError2), MsgBoxStyle.OkOnly, "Scan Component Drive Enable", True)
                    End If
                    eError2 = g_Prober.DriveEnable5V(2, False, False, False, False)
                    If eError2 Then
                        DisplayMessage(g_Prober.ErrorMessage(eError2), MsgBoxStyle.OkOnly, "Scan Component Drive Enable", True)
                    End If
                End If
            End If

            If m_Tester = "Tracker" Or m_Tester = "" Then
                If g_ProbeSafe Then
                    ' After a tracker measurement the test relay is reset to 0 on "A" and then
                    ' both commons to 0; a failure of either makes the query return False even
                    ' though the measurement itself succeeded.
                    If SetTestRelay(0, "A") Then
                        If SetCommonRelays(0, 0) Then
                        Else
                            QueryPreviewGridSignature = False
                            Exit Function
                        End If
                    Else
                        QueryPreviewGridSignature = False
                        Exit Function
                    End If
                End If
            End If

            QueryPreviewGridSignature = True
            Exit Function

        Catch ex
            DisplayException(ex)
        End Try

        ' Reached only after an exception, which has already been shown by DisplayException.
        QueryPreviewGridSignature = False

    End Function

#End Region


End Class
