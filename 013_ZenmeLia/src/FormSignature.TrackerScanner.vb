Imports TrackerClass.DorrovelTracker
Imports DorrovelAppDLL

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a 1000-sample Int16 table for the chosen index and loads it into the tracker through
    ''' g_Tracker.SetSineTable. It returns True only when the tracker reports TrackerError.NONE. An
    ''' index outside 0 to 12 matches no Case, so the all-zero table from the allocation is what
    ''' gets sent. Any exception goes to DisplayException and the method returns False.
    ''' </summary>
    Public Function SetWaveform(ByVal iWaveformIndex As Integer) As Boolean
        Dim I As Integer
        ' Holds 1000 elements (indices 0 to 999), matching the count of 1000 passed to
        ' SetSineTable. In the loops below, &H3E7 = 999 is the last index and &H1F4 = 500 is the
        ' half point.
        Dim iData() As Int16 = New Int16(999) {}

        Try
            ' Checked before any table is built, so nothing is computed when the tracker is
            ' absent.
            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot get signature data from Tracker, Tracker not connected.", MsgBoxStyle.Critical, "Query Signature", True)
                Return False
            End If

            Select Case iWaveformIndex
                Case 0
                    'Sine
                    For I = 0 To &H3E7
                        ' Draws one full cycle over the 1000 samples: (I + 1) / 1000 * 360 gives
                        ' degrees, and Math.PI / 180 converts them to radians. The centre is &H800
                        ' = 2048 and the swing is 1433.6, so values run from about 614 to 3482.
                        ' For example, I = 249 gives sin(90°) = 1, then 2048 + 1433.6 = 3481.6,
                        ' which rounds to 3482 when the Double is narrowed into the Int16 element.
                        iData(I) = Math.Sin((I + 1) / &H3E8 * &H168 * (Math.PI / 180)) * 1433.6 + &H800
                    Next
                Case 1
                    'Positive Square
                    For I = 0 To &H1F3
                        ' Uses the same sine formula but only for indices 0 to 499, which is its
                        ' positive lobe. The second half is then held flat at the 2048 centre.
                        iData(I) = Math.Sin((I + 1) / &H3E8 * &H168 * (Math.PI / 180)) * 1433.6 + &H800
                    Next
                    For I = &H1F4 To &H3E7
                        iData(I) = &H800
                    Next
                Case 2
                    'Negative Square
                    For I = 0 To &H1F3
                        ' The mirror image of Case 1: the first half is flat at centre and the
                        ' second half (500 to 999) carries the sine's negative lobe.
                        iData(I) = &H800
                    Next
                    For I = &H1F4 To &H3E7
                        iData(I) = Math.Sin((I + 1) / &H3E8 * &H168 * (Math.PI / 180)) * 1433.6 + &H800
                    Next
                Case 3
                    'Truncated Negative Square
                    iData(0) = &H800
                    ' &HD9A = 3482 and &H266 = 614 are the sine's peak and trough from Case 0, so
                    ' this case is a square wave between those extremes. Samples 1 to 499 sit
                    ' high, 500 to 998 sit low, and both end points are pinned to the 2048 centre.
                    For I = 1 To &H1F3
                        iData(I) = &HD9A
                    Next
                    For I = &H1F4 To &H3E6
                        iData(I) = &H266
                    Next
                    iData(&H3E7) = &H800
                Case 4
                    'Truncated Positive Square
                    iData(0) = &H800
                    For I = 1 To &H1F3
                        iData(I) = &HD9A
                    Next
                    For I = &H1F4 To &H3E6
                        iData(I) = &H800
                    Next
                    iData(&H3E7) = &H800
                Case 5
                    'Truncated PositiveNegative Square
                    iData(0) = &H800
                    For I = 1 To &H1F3
                        iData(I) = &H800
                    Next
                    For I = &H1F4 To &H3E6
                        iData(I) = &H266
                    Next
                    iData(&H3E7) = &H800
                Case 6
                    'Positive PWM
                    For I = 0 To &HF9
                        ' Rises by 6 per sample, from 0 at I = 0 to 1494 at I = 249.
                        iData(I) = I * 6
                    Next
                    For I = &HFA To &H1F3
                        ' 5.759036144578313 equals 1434 / 249, so this segment falls from 1434 at
                        ' I = 250 to 0 at I = 499.
                        iData(I) = 1434 - (I - &HFA) * 5.759036144578313
                    Next
                    For I = &H1F4 To &H2ED
                        iData(I) = &H800 - (I - &H1F4) * 1434 / &HF9
                    Next
                    For I = &H2EE To &H3E7
                        ' Climbs with the same 1434 / 249 slope, from 614 at I = 750 to 2048 at I
                        ' = 999.
                        iData(I) = 614 + (I - &H2EE) * 5.759036144578313
                    Next
                Case 7
                    'Positive Truncated PWM
                    For I = 0 To &HF9
                        ' The first two segments repeat Case 6's rise and fall over samples 0 to
                        ' 499.
                        iData(I) = I * 6
                    Next
                    For I = &HFA To &H1F3
                        iData(I) = 1434 - (I - &HFA) * 5.759036144578313
                    Next
                    For I = &H1F4 To &H2ED
                        iData(I) = &H800
                    Next
                    For I = &H2EE To &H3E7
                        iData(I) = &H800
                    Next
                Case 8
                    'Positive Clipped PWM
                    For I = 0 To &HF9
                        iData(I) = &H800
                    Next
                    For I = &HFA To &H1F3
                        iData(I) = &H800
                    Next
                    For I = &H1F4 To &H2ED
                        ' The last two segments use the same formulas as Case 6's third and fourth
                        ' segments.
                        iData(I) = &H800 - (I - &H1F4) * 1434 / &HF9
                    Next
                    For I = &H2EE To &H3E7
                        iData(I) = 614 + (I - &H2EE) * 5.759036144578313
                    Next
                Case 9
                    'Positive Ramp
                    For I = 0 To &H1F3
                        ' Rises by 3 per sample, from 0 at I = 0 to 1497 at I = 499.
                        iData(I) = I * 3
                    Next
                    For I = &H1F4 To &H3E7
                        ' 2.87374749498998 equals 1434 / 499, so this runs from 614 at I = 500 up
                        ' to 614 + 1434 = 2048 at I = 999.
                        iData(I) = 614 + (I - &H1F4) * 2.87374749498998
                    Next
                Case 10
                    'Positive Truncated PWM
                    For I = 0 To &H1F3
                        ' Uses the same first-half ramp as Case 9.
                        iData(I) = I * 3
                    Next
                    For I = &H1F4 To &H3E7
                        iData(I) = &H800
                    Next
                Case 11
                    'Positive Truncated2 PWM
                    For I = 0 To &H1F3
                        iData(I) = &H800
                    Next
                    For I = &H1F4 To &H3E7
                        ' Uses the same second-half ramp as Case 9.
                        iData(I) = 614 + (I - &H1F4) * 2.87374749498998
                    Next
                Case 12
                    'Sine Advanced
                    For I = 0 To &H3E7
                        ' The divisor is &HFA = 250 instead of 1000, so one cycle spans 250
                        ' samples and the table holds four full cycles. The centre and swing are
                        ' the same as Case 0.
                        iData(I) = Math.Sin((I + 1) / &HFA * &H168 * (Math.PI / 180)) * 1433.6 + &H800
                    Next
            End Select

            ' All 1000 samples are sent. Any element no Case wrote still holds 0 from the
            ' allocation.
            Dim iRet As TrackerError = g_Tracker.SetSineTable(iData, 1000)
            If iRet <> TrackerError.NONE Then
                DisplayMessage("Cannot get signature data from Tracker. " & g_Tracker.ErrorMessage(iRet), MsgBoxStyle.Critical, "Query Signature", True)
                Return False
            End If

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Reads a signature into b through g_Tracker.QuerySignature, passing three True flags and the
    ''' current chkFilter state. Because of that, the Filter checkbox affects every reading taken
    ''' through this method. With no tracker it returns False without a message, whereas SetWaveform
    ''' shows one. A tracker error shows a message and returns False, and an exception is reported
    ''' and also returns False.
    ''' </summary>
    Public Function QuerySignature(ByRef b() As Byte) As Boolean

        Try
            If g_Tracker Is Nothing Then Return False

            Dim iRet As TrackerError = g_Tracker.QuerySignature(b, True, True, True, chkFilter.Checked, True)

            If iRet <> TrackerError.NONE Then
                DisplayMessage("Cannot get signature data from Tracker. " & _
                               g_Tracker.ErrorMessage(iRet), MsgBoxStyle.Critical, "Query Signature")
                Return False
            End If

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Drops both the single reference signature used by timerRealTime_Tick and the scanner's
    ''' per-pin list. Until a new reference is stored, the tick skips CompareSignature. Callers run
    ''' this after any setting that changes the signature shape, so a reference taken under the old
    ''' settings is discarded instead of being compared.
    ''' </summary>
    Private Sub ClearStoredSignatures()

        Try
            m_StoredTrackerSigData = Nothing
            m_lstSignatures = Nothing
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Unchecking chkRealtime disables timerRealTime through chkRealtime_CheckedChanged, so polling
    ''' stops while the user edits a range box. The matching GotFocus handler writes m_bRealTime
    ''' back. The same LostFocus/GotFocus pair is repeated below for the pulse, channel, Alt and
    ''' filter controls.
    ''' </summary>
    Private Sub cboVRF_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles cboFrequency.LostFocus, cboResistance.LostFocus, cboVoltage.LostFocus

        Try
            Me.chkRealtime.Checked = False
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub cboVRF_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles cboFrequency.SelectedIndexChanged, cboResistance.SelectedIndexChanged, cboVoltage.SelectedIndexChanged

        Try
            If gbRangeChange = True Then Exit Sub
            gbRangeChange = True

            ' Checks run in a fixed order: Auto voltage takes priority over Auto resistance, which
            ' takes priority over Auto frequency, and only one auto-range runs per change. When
            ' none is Auto, the settings are applied and a fresh signature is read. The picture is
            ' redrawn and stored signatures cleared only if both steps succeed, because AndAlso
            ' skips the read after a failed SetVRF.
            If cboVoltage.Text = "Auto" Then
                AutoRangeVoltage()
            ElseIf cboResistance.Text = "Auto" Then
                AutoRangeResistance()
            ElseIf cboFrequency.Text = "Auto" Then
                AutoRangeFrequency()
            Else
                If SetVRF() AndAlso QuerySignature() Then
                    picTrackerSignature.Invalidate()
                    ClearStoredSignatures()
                End If
            End If

            chkRealtime.Checked = m_bRealTime
        Catch ex As Exception
            DisplayException(ex)
        End Try

        ' Also reached after the Catch, so an exception cannot leave the guard stuck on. A nested
        ' call exits early before this point, so the outer handler keeps the flag set until it
        ' finishes.
        gbRangeChange = False

    End Sub

    Private Sub cboVRF_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cboFrequency.GotFocus, cboResistance.GotFocus, cboVoltage.GotFocus

        Try
            Me.chkRealtime.Checked = m_bRealTime
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub cboPulseGenerator_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles cboPulseDC.LostFocus, cboPulseLevel.LostFocus, cboPulseWidth.LostFocus

        Try
            Me.chkRealtime.Checked = False
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' The results of SetPulseGenerator and QuerySignature are not checked here. The picture is
    ''' redrawn and stored signatures are cleared either way.
    ''' </summary>
    Private Sub cboPulseGenerator_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles cboPulseDC.SelectedIndexChanged, cboPulseLevel.SelectedIndexChanged, cboPulseWidth.SelectedIndexChanged

        Try
            SetPulseGenerator()

            QuerySignature()
            picTrackerSignature.Invalidate()
            ClearStoredSignatures()

            Me.chkRealtime.Checked = m_bRealTime
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub
    Private Sub cboPulseGenerator_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cboPulseDC.GotFocus, cboPulseLevel.GotFocus, cboPulseWidth.GotFocus

        Try
            Me.chkRealtime.Checked = m_bRealTime
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub cboChannel_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cboChannel.LostFocus

        Try
            Me.chkRealtime.Checked = False
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Applies the channel with SetOutput(False), reads a new signature and redraws it. It also
    ''' re-enables the three store/clear buttons that Alt mode disables. Stored signatures are kept,
    ''' so a reference captured on one channel stays available for comparison on another.
    ''' </summary>
    Private Sub cboChannel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cboChannel.SelectedIndexChanged

        Try
            SetOutput(False)
            QuerySignature()
            picTrackerSignature.Invalidate()

            btnStoreTracker.Enabled = True
            btnClearTracker.Enabled = True
            btnStore.Enabled = True

            Me.chkRealtime.Checked = m_bRealTime
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub
    Private Sub cboChannel_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cboChannel.GotFocus

        Try
            Me.chkRealtime.Checked = m_bRealTime
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Turning Alt mode on disables the manual store and clear buttons, discards any reference and
    ''' forces real-time polling on. From then on the timer supplies the reference itself. Turning
    ''' it off re-enables the buttons and clears references again.
    ''' </summary>
    Private Sub chkTrackerAlt_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTrackerAlt.CheckStateChanged

        Try
            If chkTrackerAlt.Checked Then
                btnStoreTracker.Enabled = False
                btnClearTracker.Enabled = False
                btnStore.Enabled = False
                m_AltChannel = ChannelType.CHANNEL1
                ClearStoredSignatures()
                Me.chkRealtime.Checked = True
            Else
                btnStoreTracker.Enabled = True
                btnClearTracker.Enabled = True
                btnStore.Enabled = True
                ' Setting index 1 and then 0 makes cboChannel_SelectedIndexChanged fire even when
                ' the channel was already 0. Assigning the same index again raises no event. The
                ' channel therefore ends at index 0 with its output applied and a fresh signature
                ' read.
                Me.cboChannel.SelectedIndex = 1
                Me.cboChannel.SelectedIndex = 0
                ClearStoredSignatures()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub
    Private Sub chkTrackerAlt_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chkTrackerAlt.LostFocus

        Try
            Me.chkRealtime.Checked = False
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub
    Private Sub chkTrackerAlt_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTrackerAlt.GotFocus

        Try
            Me.chkRealtime.Checked = m_bRealTime
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub chkFilter_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chkFilter.LostFocus

        Try
            Me.chkRealtime.Checked = False
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub
    Private Sub chkFilter_gotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilter.GotFocus

        Try
            Me.chkRealtime.Checked = m_bRealTime
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' chkFilter.Checked is passed into every signature read, so toggling it changes the data. The
    ''' display is refreshed and old references are dropped.
    ''' </summary>
    Private Sub chkFilter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilter.CheckedChanged

        Try
            QuerySignature()
            picTrackerSignature.Invalidate()
            ClearStoredSignatures()

            Me.chkRealtime.Checked = m_bRealTime
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Every place that checks or unchecks chkRealtime starts or stops the polling timer through
    ''' this handler.
    ''' </summary>
    Private Sub chkRealtime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chkRealtime.CheckedChanged

        Try
            Me.timerRealTime.Enabled = (Me.chkRealtime.Checked)
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Captures the current reading as the comparison reference. Real-time is stopped first so the
    ''' timer cannot overwrite m_TrackerSigData mid-capture.
    ''' </summary>
    Private Sub btnStoreTracker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles btnStoreTracker.Click
        Try
            Me.chkRealtime.Checked = False

            m_StoredTrackerSigData = Nothing

            If Not QuerySignature(m_TrackerSigData) Then
                Me.chkRealtime.Checked = m_bRealTime
                Exit Sub
            End If
            picTrackerSignature.Invalidate()
            ' Update forces the pending repaint to run immediately, so the captured reading is on
            ' screen before the copy.
            picTrackerSignature.Update()

            ' Copies 200 bytes into a separate array, so later reads into m_TrackerSigData leave
            ' the reference unchanged. This requires m_TrackerSigData to hold at least 200 bytes.
            m_StoredTrackerSigData = New Byte(199) {}
            For I As Integer = 0 To 199
                m_StoredTrackerSigData(I) = m_TrackerSigData(I)
            Next

            Me.chkRealtime.Focus()
            Me.chkRealtime.Checked = m_bRealTime
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Polls the tracker once per tick. The timer is disabled on entry and re-enabled only at the
    ''' end of a successful pass, so every early exit, read error or exception leaves polling
    ''' stopped.
    ''' </summary>
    Private Sub timerRealTime_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles timerRealTime.Tick
        Try
            timerRealTime.Enabled = False

            If g_Tracker Is Nothing Then Exit Sub

            ' In Alt mode, the reading from the previous tick is copied in as the reference before
            ' the new read, so CompareSignature compares consecutive readings. On the first tick
            ' there is no earlier reading: a 200-byte buffer is allocated instead, and since
            ' enabling Alt mode cleared the reference, that tick does no comparison.
            If chkTrackerAlt.Checked Then
                AltModeToggle(False)
                If m_TrackerSigData IsNot Nothing Then
                    m_StoredTrackerSigData = New Byte(199) {}
                    For I As Integer = 0 To 199
                        m_StoredTrackerSigData(I) = m_TrackerSigData(I)
                    Next
                ElseIf m_TrackerSigData Is Nothing Then
                    m_TrackerSigData = New Byte(199) {}
                End If
            End If

            ' The read is bracketed by DoScanZMotorPower(False) and DoScanZMotorPower(True). The
            ' power is switched back on before the result is checked.
            g_Dorrovel.DoScanZMotorPower(False)
            Dim iRet As TrackerError = g_Tracker.QuerySignature(m_TrackerSigData, _
                                                                True, True, True, chkFilter.Checked, True)
            g_Dorrovel.DoScanZMotorPower(True)

            ' Both the timer and the checkbox are turned off before the message box, so polling
            ' stays stopped after the error.
            If iRet <> TrackerError.NONE Then
                timerRealTime.Enabled = False
                chkRealtime.Checked = False
                DisplayMessage("Cannot get signature data from Tracker. " & vbCrLf & _
                               g_Tracker.ErrorMessage(iRet), MsgBoxStyle.Critical, "Get Signature Data")
                Exit Sub
            End If

            ' A comparison happens only when a reference exists. The tolerance is parsed from
            ' cboTolerance's text on every tick.
            If m_StoredTrackerSigData IsNot Nothing Then
                CompareSignature(m_TrackerSigData, m_StoredTrackerSigData, _
                                 ModGlobal.ConvertToInteger(cboTolerance.Text), m_AltDeviation, m_AltArea)
            End If

            picTrackerSignature.Invalidate()
            timerRealTime.Enabled = True
        Catch ex As Exception
            DisplayException(ex)
            Me.timerRealTime.Enabled = False
            Me.chkRealtime.Checked = False
        End Try

    End Sub

    ''' <summary>
    ''' Detaches the scanner handlers while the package list is filled and "Probe" is selected, so
    ''' those programmatic changes trigger no relay or package logic. The handlers are reattached
    ''' afterwards. Each remove-then-add pair keeps a single subscription even if this runs more
    ''' than once.
    ''' </summary>
    Private Sub InitScanner()

        Try
            RemoveHandler cboNumberOfPins.SelectedIndexChanged, AddressOf cboNumberOfPins_SelectedIndexChanged
            RemoveHandler cboCommon1.SelectedIndexChanged, AddressOf cboCommon1_SelectedIndexChanged
            RemoveHandler cboCommon2.SelectedIndexChanged, AddressOf cboCommon2_SelectedIndexChanged
            RemoveHandler cboTestRelay.SelectedIndexChanged, AddressOf cboTestRelay_SelectedIndexChanged
            RemoveHandler picScannerSignature.Paint, AddressOf Signature_Paint

            RemoveHandler cboPackage.SelectedIndexChanged, AddressOf cboPackage_SelectedIndexChanged
            g_SetPackages(cboPackage)
            cboPackage.Text = "Probe"
            SetProbeMode(True)

            AddHandler cboNumberOfPins.SelectedIndexChanged, AddressOf cboNumberOfPins_SelectedIndexChanged
            AddHandler cboCommon1.SelectedIndexChanged, AddressOf cboCommon1_SelectedIndexChanged
            AddHandler cboCommon2.SelectedIndexChanged, AddressOf cboCommon2_SelectedIndexChanged
            AddHandler cboTestRelay.SelectedIndexChanged, AddressOf cboTestRelay_SelectedIndexChanged

            picScannerSignature.BackColor = m_SigBackColor
            picScannerSignature.ContextMenu = SigContextMenu
            AddHandler picScannerSignature.Paint, AddressOf Signature_Paint
            AddHandler cboPackage.SelectedIndexChanged, AddressOf cboPackage_SelectedIndexChanged

            ' VB's And binds tighter than Or, so this condition reads: no tracker, Or hardware
            ' that is none of the six scanner types. In either case the scanner tab is disabled.
            If g_Tracker Is Nothing Or _
             g_HardwareUsed <> HardwareUsed.Tracker_Scanner_300 And _
             g_HardwareUsed <> HardwareUsed.Tracker_Scanner_3000 And _
             g_HardwareUsed <> HardwareUsed.Tracker_Scanner_5000 And _
             g_HardwareUsed <> HardwareUsed.Tracker_Scanner_7000 And _
             g_HardwareUsed <> HardwareUsed.Tracker_Scanner_300_2X And _
             g_HardwareUsed <> HardwareUsed.Tracker_Scanner_5000_2X Then
                Me.tabScanner.Enabled = False
                Exit Sub
            Else
                SetTrackerScanner()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Probe, Multi and MultiSIP put the form in probe mode, where the relay combos are blank and
    ''' disabled. Any other package enables them, and g_PackageSelected fills the pin-count list for
    ''' the current hardware.
    ''' </summary>
    Private Sub cboPackage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            If cboPackage.Text <> "Probe" And cboPackage.Text <> "Multi" And _
               cboPackage.Text <> "MultiSIP" Then
                SetProbeMode(False)
                g_PackageSelected(cboPackage.Text, Me.cboNumberOfPins, g_HardwareUsed)
            Else
                SetProbeMode(True)
            End If

            ' The SIP 2X, DIP 2X, DIP II, SIP II and Cable packages lock both the channel selector
            ' and Alt mode.
            Me.cboChannel.Enabled = Not (cboPackage.Text = "SIP 2X" Or _
                                         cboPackage.Text = "DIP 2X" Or _
                                         cboPackage.Text = "DIP II" Or _
                                         cboPackage.Text = "SIP II" Or _
                                         cboPackage.Text = "Cable")

            Me.chkTrackerAlt.Enabled = Not (cboPackage.Text = "SIP 2X" Or _
                                            cboPackage.Text = "DIP 2X" Or _
                                            cboPackage.Text = "DIP II" Or _
                                            cboPackage.Text = "SIP II" Or _
                                            cboPackage.Text = "Cable")
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' btnStop is always disabled here, whatever the flag. btnStore stays disabled while Alt mode
    ''' is on.
    ''' </summary>
    Private Sub EnableControls(ByVal flag As Boolean)

        Try
            cboCommon1.Enabled = flag
            cboCommon2.Enabled = flag
            cboTestRelay.Enabled = flag
            cboNumberOfPins.Enabled = flag

            btnScan.Enabled = flag
            btnStop.Enabled = False

            If Me.chkTrackerAlt.Checked Then
                btnStore.Enabled = False
            Else
                btnStore.Enabled = flag
            End If

            btnPreviousSCNR.Enabled = flag
            btnNextSCNR.Enabled = flag
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Probe mode blanks the relay and pin combos. Package mode starts both commons at 0 and the
    ''' test relay at 1. Either way, EnableControls receives the opposite of bProbe.
    ''' </summary>
    Private Sub SetProbeMode(ByVal bProbe As Boolean)

        Try
            If bProbe Then
                cboCommon1.Text = ""
                cboCommon2.Text = ""
                cboTestRelay.Text = ""
                cboNumberOfPins.Text = ""
            Else
                cboCommon1.Text = "0"
                cboCommon2.Text = "0"
                cboTestRelay.Text = "1"
            End If

            EnableControls(Not bProbe)
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Refills the commons and test-relay lists with 0 through the pin count inclusive. For
    ''' example, a pin count of 16 gives 17 entries, 0 to 16. Selecting index 0 afterwards raises
    ''' each combo's SelectedIndexChanged whenever the index actually changes.
    ''' </summary>
    Private Sub SetCommons()
        Try
            cboCommon1.Items.Clear()
            cboCommon2.Items.Clear()
            cboTestRelay.Items.Clear()

            For I As Integer = 0 To ConvertToInteger(cboNumberOfPins.Text)
                cboCommon1.Items.Add(I)
                cboCommon2.Items.Add(I)
                cboTestRelay.Items.Add(I)
            Next

            cboCommon1.SelectedIndex = 0
            cboCommon2.SelectedIndex = 0
            cboTestRelay.SelectedIndex = 0
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub cboNumberOfPins_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles cboNumberOfPins.SelectedIndexChanged
        Try
            SetCommons()
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Steps the test relay down one entry, stopping at the first. Changing the index raises
    ''' cboTestRelay_SelectedIndexChanged, which reads that pin.
    ''' </summary>
    Private Sub btnPreviousSCNR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles btnPreviousSCNR.Click
        Try
            If Me.cboTestRelay.SelectedIndex > 0 Then cboTestRelay.SelectedIndex -= 1
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub btnNextSCNR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles btnNextSCNR.Click
        Try
            ' Steps up one entry but never past the last item.
            If Me.cboTestRelay.SelectedIndex < Me.cboTestRelay.Items.Count - 1 Then cboTestRelay.SelectedIndex += 1
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Applies the common relays and drops references, since the measured circuit has changed.
    ''' </summary>
    Private Sub cboCommon1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            SetCommonRelays(True)
            ClearStoredSignatures()
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub cboCommon2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            SetCommonRelays(True)
            ClearStoredSignatures()
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs after the test relay changes, and only if SetTestRelay succeeds. In store mode, a new
    ''' 200-byte buffer is inserted into m_lstSignatures at position (relay − 1), so relay 1 maps to
    ''' index 0. ArrayList.Insert needs that index to be no greater than Count and shifts later
    ''' entries instead of replacing them. Pins must therefore be stored in order starting from 1;
    ''' an out-of-range index throws and is reported by the Catch. The stored entry is then copied
    ''' into m_TrackerSigData for display.
    ''' </summary>
    Private Sub cboTestRelay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            If SetTestRelay() Then
                If m_StoreMode Then
                    Dim bSignature() As Byte = New Byte(199) {}
                    If m_lstSignatures Is Nothing Then
                        m_lstSignatures = New ArrayList
                    End If

                    Dim I As Integer = ConvertToInteger(Me.cboTestRelay.Text) - 1
                    m_lstSignatures.Insert(I, bSignature)

                    If Not QuerySignature(ConvertToByteArray(m_lstSignatures(I))) Then
                        ' A failed read or a failed SetTestRelay clears bScanTimerEnabled.
                        bScanTimerEnabled = False
                        Exit Sub
                    End If

                    For J As Integer = 0 To 199
                        m_TrackerSigData(J) = ConvertToByteArray(m_lstSignatures(I))(J)
                    Next

                    picScannerSignature.Invalidate()
                Else
                    ' Outside store mode, the pin is read and redrawn unless btnStop is enabled
                    ' and the relay is 0. For example, when btnStop is enabled, relay 0 skips the
                    ' read and relay 3 reads.
                    If Not btnStop.Enabled Or ConvertToInteger(cboTestRelay.Text) <> 0 Then
                        QuerySignature()
                        picScannerSignature.Invalidate()
                    End If
                End If
            Else
                bScanTimerEnabled = False
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

#Region " Windows Form Designer generated code "

#End Region

End Class
