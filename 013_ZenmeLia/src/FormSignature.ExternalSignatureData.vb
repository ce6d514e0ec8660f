Imports TaltaRio.Prober
Imports System.Drawing.Imaging
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

#Region "   Variables"

#End Region
    ''' <summary>
    ''' The method draws onto g in one of two ways. It draws a waveform when daWaveform is given. It
    ''' draws a single centred reading only when there is no waveform and bShowReading is True.
    ''' Otherwise it draws nothing.
    ''' </summary>
    Public Sub DrawExternalSignatureData(ByVal dReading As Double, ByVal dReading2 As Double, ByVal dReading3 As Double, ByVal daWaveform() As Double, ByVal dMaxXValue As Double, ByVal dMinXValue As Double, ByVal dMaxYValue As Double, ByVal dMinYValue As Double, ByVal iWaveformValuesX As Integer, ByVal iWaveformValuesY As Integer, ByVal bWaveformOverTime As Boolean, ByVal imgPicture As Image, ByVal pPen As Pen, ByVal g As Graphics, ByVal p As PictureBox, ByVal sTester As String, ByVal lRangeId As Long, ByVal sUnits As String, ByVal sUnits2 As String, ByVal sUnits3 As String, Optional ByVal bShowReading As Boolean = False)
        Dim i As Integer, iWaveSourceCh, iWaveformOffset As Integer, iWaveType As Integer
        Dim iLimitValuesX As Integer, iLimitValuesY As Integer
        Dim dIdealY As Double, dStepPixelsX As Double, dYPerPixel As Double
        Dim dLimitMaxX As Double, dLimitMinX As Double, dLimitMaxY As Double, dLimitMinY As Double
        Dim sReading, sReading2 As String, P1 As PointF
        Dim bDoScaling As Boolean
        Dim sXAxisUnits, sYAxisUnits As String
        Dim dDeltaX, dDeltaY, dOffsetX, dOffsetY As Double
        sReading = ""
        sReading2 = ""
        sXAxisUnits = ""
        sYAxisUnits = ""
        ' The limits start at zero. After the instrument query, any limit that is still zero
        ' leaves the caller's value in place.
        dLimitMaxX = 0
        dLimitMinX = 0
        dLimitMaxY = 0
        dLimitMinY = 0
        Dim f As Font = Nothing
        Try
            ' Each of these guards returns without drawing and without any message.
            If g_External Is Nothing Then Exit Sub
            If g Is Nothing Then Exit Sub
            If pPen Is Nothing Then Exit Sub
            If lRangeId < 0 Then Exit Sub
            ' The tester name is mapped to an instrument channel. A result of zero or less means
            ' there is no source, so nothing is drawn.
            iWaveSourceCh = GetSystemNumber(sTester)
            If iWaveSourceCh <= 0 Then Exit Sub
            If Not daWaveform Is Nothing Then
                g_External.GetWaveformLimits(iWaveSourceCh, dLimitMaxX, dLimitMinX, dLimitMaxY, dLimitMinY, iLimitValuesX, iLimitValuesY, bDoScaling, iWaveType, iWaveformOffset)
                ' The instrument's sample counts are used only when the caller passed zero for
                ' both. A caller's X=0, Y=500 is kept as it is.
                If iWaveformValuesX = 0 And iWaveformValuesY = 0 Then
                    iWaveformValuesX = iLimitValuesX
                    iWaveformValuesY = iLimitValuesY
                End If
                ' A non-zero instrument limit overrides the caller's value. Because of this, a
                ' real limit of exactly 0 can never override a caller's limit.
                If dLimitMaxX <> 0 Then dMaxXValue = dLimitMaxX
                If dLimitMinX <> 0 Then dMinXValue = dLimitMinX
                If dLimitMaxY <> 0 Then dMaxYValue = dLimitMaxY
                If dLimitMinY <> 0 Then dMinYValue = dLimitMinY
                ' Time mode turns on if either the caller asks for it or the instrument reports
                ' scaling. The caller cannot force it off.
                If Not bWaveformOverTime Then bWaveformOverTime = bDoScaling
                g_External.GetWaveformUnits(iWaveSourceCh, sXAxisUnits, sYAxisUnits, dOffsetY, dDeltaY, dOffsetX, dDeltaX)
                ' In time mode, samples are spaced evenly across the width and plotted at top +
                ' (MaxY - value) * pixels per unit. Example: height 400 and Y from -5 to 5 give 40
                ' px per unit, so a value of 0 lands at top + 200, the centre.
                If bWaveformOverTime Then
                    If Math.Abs(dMinYValue - dMaxYValue) = 0 Then Exit Sub
                    dYPerPixel = m_GraticuleHeight / Math.Abs(dMinYValue - dMaxYValue)
                    ' The count is clamped to the array length so that index i + 1 stays in range.
                    ' N samples give N - 1 segments.
                    If iWaveformValuesY > daWaveform.Length Then iWaveformValuesY = daWaveform.Length
                    If iWaveformValuesY = 0 Then Exit Sub
                    ' Example: width 500 and 250 samples give 2 px per sample. The last segment
                    ' ends at 249 * 2 = 498 px from the left edge.
                    dStepPixelsX = m_GraticuleWidth / iWaveformValuesY

                    For i = 0 To iWaveformValuesY - 2
                        g.DrawLine(pPen, CSng((m_HCenter + i * dStepPixelsX) - (m_GraticuleWidth / 2)), CSng((((dMaxYValue - daWaveform(i)) * dYPerPixel) + (m_VCenter - (m_GraticuleHeight / 2)))), CSng((m_HCenter + ((i + 1) * dStepPixelsX)) - (m_GraticuleWidth / 2)), CSng((((dMaxYValue - daWaveform(i + 1)) * dYPerPixel) + (m_VCenter - (m_GraticuleHeight / 2)))))
                    Next
                Else
                    ' the first values are X values,
                    ' the Y values follow them
                    If iWaveformValuesY = 0 Then Exit Sub
                    dIdealY = iWaveformValuesX / iWaveformValuesY
                    ' In XY mode, the first iWaveformValuesX entries are X values and the Y values
                    ' start at offset iWaveformValuesX. The array must hold at least
                    ' iWaveformValuesX + iWaveformValuesY - 1 values. A zero Y span or zero X span
                    ' exits before any division.
                    If Math.Abs(dMinYValue - dMaxYValue) = 0 Then Exit Sub
                    dYPerPixel = m_GraticuleHeight / Math.Abs(dMinYValue - dMaxYValue)
                    If dMaxXValue - dMinXValue = 0 Then
                        Exit Sub
                    Else
                        dStepPixelsX = m_GraticuleWidth / (dMaxXValue - dMinXValue)
                    End If
                    'Now X at Y.
                    For i = 0 To iWaveformValuesY - 2
                        ' Each pair is drawn as a vertical bar at its X position. The start point
                        ' top + (MaxY - MinY) * pixels per unit is the bottom edge, and the bar
                        ' rises to the Y value. Example: width 500 and X from 0 to 100 give 5 px
                        ' per unit, so x = 20 lands at left + 100.
                        g.DrawLine(pPen, CSng((m_HCenter - (m_GraticuleWidth / 2)) + ((daWaveform(i) - dMinXValue) * dStepPixelsX)), CSng((m_VCenter + ((dMaxYValue) * dYPerPixel) - (dMinYValue * dYPerPixel) - (m_GraticuleHeight / 2))), CSng((m_HCenter - (m_GraticuleWidth / 2)) + ((daWaveform(i) - dMinXValue) * dStepPixelsX)), CSng((m_VCenter + ((dMaxYValue) * dYPerPixel) - (daWaveform(iWaveformValuesX + i) * dYPerPixel) - (m_GraticuleHeight / 2))))
                    Next
                End If
            ElseIf bShowReading Then
                ' The brush starts black and then takes m_PenCurrentSig's colour.
                Dim sbBrush As Brush = New SolidBrush(Color.Black)
                DirectCast(sbBrush, SolidBrush).Color = m_PenCurrentSig.Color
                sReading = DoubleToScaledString(dReading)
                f = New Font("Arial", 25)
                ' The text is centred in p's client area: half the width minus half the measured
                ' text width, and half the height minus half the font height.
                P1.X = CInt((p.ClientRectangle.Width / 2) - (g.MeasureString(sReading, f).Width / 2))
                P1.Y = CInt((p.ClientRectangle.Height / 2) - (f.Height / 2))
                g.DrawString(sReading, f, sbBrush, P1)
                f.Dispose()
                sbBrush.Dispose()

            End If
        Catch ex As Exception
            ' Exceptions are shown to the user and not rethrown, so the caller cannot tell that
            ' drawing failed.
            DisplayException(ex)
        End Try
    End Sub
    Private Sub cboTolerance_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTolerance.GotFocus
        'DFS Alignment Add

        chkRealtime.Checked = m_bRealTime
    End Sub


    ''' <summary>
    ''' Losing focus unchecks chkRealtime but leaves m_bRealTime as it is, so the next focus or
    ''' selection change restores the box.
    ''' </summary>
    Private Sub cboTolerance_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTolerance.LostFocus
        'DFS Alignment Add

        chkRealtime.Checked = False
    End Sub


    Private Sub cboTolerance_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTolerance.SelectedIndexChanged
        'DFS Alignment Add

        chkRealtime.Checked = m_bRealTime
    End Sub
    ' Get signature from the selected signature box
    Private Function SigGetSignature(ByVal bAllRanges As Boolean, Optional ByVal bRealtime As Boolean = False) As Boolean
        Try
            Dim i As Integer

            ' This returns -1 when the current box is not found. In that case the method returns
            ' False before any hardware is touched.
            i = GetSignatureBoxIndex(m_CurrentSig)

            If i = -1 Then
                Return False
            End If

            ' This path always asks for the camera to be updated after homing.
            Return SigGetSignature(i, bAllRanges, bRealtime, True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' This is reached only after an exception.
        Return False
    End Function

    ' Get signature from an index
    Private Function SigGetSignature(ByVal idx As Integer, ByVal bAllRanges As Boolean, Optional ByVal bRealtime As Boolean = False, Optional ByVal bCameraPosition As Boolean = True) As Boolean
        ' The capture runs in this order. Apply the tree changes. Choose the tab's signature array
        ' and component row. Read the connection and alignment flags. Load the pin row. Program
        ' the output and pulse generator. Optionally lower the prober onto the pin. Capture each
        ' enabled range that matches a box. Finally, unless in realtime mode, home the prober and
        ' release the commons, drives and relays.
        Dim sSQL As String
        Dim dtPins, dtRanges As DataTable
        Dim drCompData, drComponent, drRange, drPinData, drComp As DataRow
        Dim bOK, bAutomation, bSetCommon, bPromptAlignment As Boolean
        Dim SigSelected() As StructSig = Nothing
        Dim pstruct As StructSig
        Dim dZUp As Double, dZDown As Double
        Dim lCommonPin As Integer, lDriveRelayPin As Integer

        Dim pe As TaltaRio.Prober.ProberError
        Dim nCorrectionSteps As Integer

        Dim imgLoad As Image
        Dim sGraticules() As String

        ' These rows start as Nothing so that a tab with no case below, such as tab 1, leaves
        ' drCompData Nothing and returns False.
        drCompData = Nothing
        drComponent = Nothing
        drComp = Nothing

        bSetCommon = False
        bPromptAlignment = False

        bOK = True

        imgLoad = Nothing


        ' Get the signature from selected pin only 
        Dim dZup2 As Double
        Try
            If m_CurrentSig Is Nothing Then
                Return False
            End If
            If g_Pin Is Nothing Then
                Return False
            End If

            If idx = -1 Then Return False

            ' The defaults are tab-separated. Field 9 equal to "True" triggers SigSyncPinRange at
            ' the end, so at least ten fields are required, or an exception is raised and caught.
            sGraticules = Split(g_Defaults.GetSignatureDefaults, Chr(9))

            g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
            ' With no hardware in use, Exit Function returns the default value, False.
            If g_HardwareUsed = 0 Then Exit Function


            ' Tab 0 uses the main boxes and the current component. Tab 2 uses the TS boxes and the
            ' component found by TSGetComponentId.
            Select Case TabControl.SelectedIndex
                Case 0
                    If m_Signatures Is Nothing Then Return False
                    SigSelected = m_Signatures
                    g_Component.GetCurrentDataRow(drCompData)
                Case 2
                    If m_SigsTS Is Nothing Then Return False
                    SigSelected = m_SigsTS
                    g_Component.GetDataRow(TSGetComponentId, drCompData)
            End Select

            If drCompData Is Nothing Then Return False
            ' A True result aborts the capture. The call also fills bSetCommon and
            ' bPromptAlignment, which steer the relay and prober steps below.
            If GetConnectionTypePromptAlignment(drCompData, bSetCommon, bPromptAlignment, True) Then Return False

            ' For packages other than Package(3) and Package(4), any non-zero common or drive pin
            ' number is turned into that pin's RelayNumber within the same CompNetId. Zero means
            ' no pin and skips the lookup.
            If Not (ConvertToString(drCompData("Package")) = Package(3) Or ConvertToString(drCompData("Package")) = Package(4)) Then
                If Not (lCommonPin = 0) Then
                    sSQL = "SELECT RelayNumber FROM Pins WHERE PinNumber = " & ConvertToString(lCommonPin) & " AND CompNetId = " & ConvertToString(drCompData("CompNetId"))
                    dtPins = New DataTable
                    g_Pin.ExecuteQuery(sSQL, dtPins)
                    If dtPins.Rows.Count > 0 Then lCommonPin = ConvertToInteger(dtPins.Rows(0)("RelayNumber"))
                    dtPins.Clear()
                    dtPins.Dispose()
                    dtPins = Nothing
                End If
                If Not (lDriveRelayPin = 0) Then
                    sSQL = "SELECT RelayNumber FROM Pins WHERE PinNumber = " & ConvertToString(lDriveRelayPin) & " AND CompNetId = " & ConvertToString(drCompData("CompNetId"))
                    dtPins = New DataTable
                    g_Pin.ExecuteQuery(sSQL, dtPins)
                    If dtPins.Rows.Count > 0 Then lDriveRelayPin = ConvertToInteger(dtPins.Rows(0)("RelayNumber"))
                    dtPins.Clear()
                    dtPins.Dispose()
                    dtPins = Nothing
                End If
            End If


            dtPins = New DataTable
            ' The pin row is found through the PinId of the box's first data row, so the box at
            ' idx must have at least one data row.
            g_Pin.ExecuteQuery("SELECT * FROM Pins WHERE PinId = " & ConvertToString(SigSelected(idx).dtSigData.Rows(0).Item("PinId")), dtPins)
            If dtPins.Rows.Count > 0 Then drPinData = dtPins.Rows(0) Else drPinData = Nothing

            If drPinData Is Nothing Then
                dtPins.Clear()
                dtPins.Dispose()
                dtPins = Nothing
                Return False

            End If

            ' When the pin is the one currently selected in g_Pin, g_Pin's current row is used
            ' instead of the queried copy. drComp then supplies the output settings, coordinates
            ' and GetImage flag.
            If ConvertToString(drPinData("PinId")) = g_Pin.GetId Then
                g_Pin.GetCurrentDataRow(drComp)
            Else
                drComp = drPinData
            End If

            ' The signal is switched off before the output characteristics and pulse generator are
            ' reprogrammed.
            SetSignalOn(False)

            'send pin characteristics.
            bOK = SetOutput(drComp, False)

            'set Pulse Generator Settings (Used for Ringing Noise tests.)
            bOK = SetPulseGenerator(drComp)

            ' m_ZDown stays False until the move succeeds. dZup2, always 0 here, is passed as the
            ' first two Z heights of the move.
            m_ZDown = False
            dZup2 = 0
            bAutomation = True

            ' The prober moves only when alignment prompting applies. For a non-image pin, a
            ' non-zero Z1Z or Z2Z is used, and a zero falls back to the sequence ZDown height.
            ' Example: Z1Z = 0 and Z2Z = 12.5 give the sequence ZDown height for dZUp and 12.5 for
            ' dZDown.
            If bPromptAlignment Then
                If ConvertToBoolean(drComp("GetImage")) Then
                    ' Run the ZUp position for signatures
                    dZUp = ConvertToDouble(GetSequenceZUpDown("ZUp"))
                    dZDown = ConvertToDouble(GetSequenceZUpDown("ZUp"))
                Else
                    If ConvertToDouble(drComp("Z1Z")) = 0 Then
                        dZUp = ConvertToDouble(GetSequenceZUpDown("ZDown"))
                    Else
                        'get the Z coordinate
                        dZUp = ConvertToDouble(drComp("Z1Z"))
                    End If
                    If ConvertToDouble(drComp("Z2Z")) = 0 Then
                        dZDown = ConvertToDouble(GetSequenceZUpDown("ZDown"))
                    Else
                        'get the Z coordinate
                        dZDown = ConvertToDouble(drComp("Z2Z"))
                    End If

                End If
                ' get the number of correction steps
                g_Component.GetCurrentDataRow(drComponent)
                ' The correction step count comes from the current component row, not from
                ' drCompData.
                nCorrectionSteps = ConvertToInteger(drComponent("CorrectionSteps"))

                ' A dZUp of zero means no height was taught, so the user is told how to set it and
                ' nothing moves.
                If dZUp = 0 Then
                    DisplayMessage("Please set Z coordinates. Select the Teach Height tab on the Prober pane and set the Z Sequence Up and Z down positions as needed.", MsgBoxStyle.Information, "Scanning", False)
                    Return False
                End If


                ' This moves Z, then XY to the Z1 and Z2 points, then Z again. On failure the
                ' method returns False with m_ZDown still False.
                If Not g_Dorrovel.DoScanPinZZXYXYZZMove(bAutomation, dZup2, dZup2, ConvertToDouble(drComp("Z1X")), ConvertToDouble(drComp("Z1Y")), ConvertToDouble(drComp("Z2X")), ConvertToDouble(drComp("Z2Y")), dZUp, dZDown, nCorrectionSteps, True, True, ConvertToBoolean(drComp("GetImage"))) Then
                    Return False
                End If
                m_ZDown = True

            End If

            ' The Z motor power is switched off before measuring. It is switched back on only in
            ' the early exit below or in the final cleanup when m_ZDown is set.
            g_Dorrovel.DoScanZMotorPower(False)


            If bSetCommon Then ' Changed from bAutomation 12/11/2012

                ' This section is only used for setting the relays for common probes when
                ' the common probe is set to A or B. SigSelected(idx).dtSigData.Rows(0).Item("Channel")
                ' is A or B which only set the common relay to drive the common pin.
                bOK = SetTestRelay(ConvertToInteger(SigSelected(idx).dtSigData.Rows(0).Item("RelayNumber")), ConvertToString(SigSelected(idx).dtSigData.Rows(0).Item("Channel")))

            End If

            ' pstruct is reused as the loop variable below, so this buffer does not survive the
            ' range loop.
            pstruct.HardwareSig = New Byte(199) {}


            ' bAllRanges captures every range of the pin. Otherwise only the range of the selected
            ' box is captured.
            If bAllRanges Then
                dtRanges = New DataTable
                g_Range.ExecuteQuery("SELECT * FROM Ranges WHERE PinId = " & ConvertToString(SigSelected(idx).dtSigData.Rows(0).Item("PinId")), dtRanges)

            Else
                dtRanges = New DataTable
                g_Range.ExecuteQuery("SELECT * FROM Ranges WHERE RangeId = " & ConvertToString(SigSelected(idx).dtSigData.Rows(0).Item("RangeId")), dtRanges)
            End If

            If dtRanges Is Nothing Then
                g_Dorrovel.DoScanZMotorPower(True)
                Return False
            End If
            ' Ranges that are disabled, or whose Resistance is "High", are skipped. For every
            ' other range, the box whose first data row has the same RangeId is found, and its
            ' index is taken from the box's Tag. A range with no matching box is skipped.
            For Each drRange In dtRanges.Rows
                If ConvertToBoolean(drRange("Enable")) Then

                    If ConvertToString(drRange("Resistance")) <> "High" Then

                        idx = -1
                        For Each pstruct In SigSelected
                            If pstruct.dtSigData IsNot Nothing AndAlso pstruct.dtSigData.Rows.Count > 0 _
                                AndAlso ConvertToString(pstruct.dtSigData.Rows(0).Item("RangeId")) = ConvertToString(drRange("RangeId")) Then

                                idx = ConvertToInteger(pstruct.sig.Tag)
                                Exit For

                            End If

                        Next

                        If idx <> -1 Then
                            pstruct = SigSelected(idx)

                            If Not pstruct.dtSigData Is Nothing Then

                                ' For image pins, GetImage fills imgLoad using Z1Image and the
                                ' range, and the result is stored as the box's HardwareImage. Tab
                                ' 1 does nothing. Invalidate makes the box repaint.
                                If ConvertToBoolean(drComp("GetImage")) Then
                                    Select Case TabControl.SelectedIndex
                                        Case 0
                                            GetImage(ConvertToBoolean(drComp("Z1Image")), imgLoad, drRange)
                                            m_Signatures(idx).HardwareImage = imgLoad
                                            m_Signatures(idx).HardwareSet = True
                                            m_Signatures(idx).sig.Invalidate()
                                        Case 1
                                        Case 2
                                            GetImage(ConvertToBoolean(drComp("Z1Image")), imgLoad, drRange)
                                            m_SigsTS(idx).HardwareImage = imgLoad
                                            m_SigsTS(idx).HardwareSet = True
                                            m_SigsTS(idx).sig.Invalidate()
                                    End Select
                                Else
                                    ' Otherwise the range's voltage, resistance and frequency are
                                    ' applied, then its common pins are read. When the prober was
                                    ' used, its commons and THP settings are set. Then the
                                    ' signature settings, the signal off and, if needed, the
                                    ' common relays follow.
                                    bOK = SetVRF(ConvertToString(drRange("Voltage")), ConvertToString(drRange("Resistance")), ConvertToString(drRange("Frequency")))
                                    lCommonPin = ConvertToInteger(drRange("CommonPin1"))
                                    lDriveRelayPin = ConvertToInteger(drRange("CommonPin2"))
                                    If bPromptAlignment AndAlso Not (g_Prober Is Nothing) Then
                                        pe = g_Prober.SetCommons(ConvertToInteger(drRange("ProberCommon1")), ConvertToInteger(drRange("ProberCommon2")))
                                        ' A failure to set the prober commons is shown, but the
                                        ' capture continues.
                                        If Not (pe = TaltaRio.Prober.ProberError.Success) Then DisplayMessage(g_Prober.ErrorMessage(pe), MsgBoxStyle.OkOnly, "Set Prober Commons", True)
                                        'Selects the closest value in the THP value to the current manual values. For the paramater, pass drComp (handles pin data), drRange (handles Range data).
                                        g_Dorrovel.SetTHPSettings(drComp, drRange)
                                    End If

                                    bOK = SetSignatureSettings(drRange) 'Voltage, Resistance, Frequency

                                    SetSignalOn(False)

                                    If bSetCommon Then
                                        bOK = SetCommonRelays(drCompData, drComp, drRange)
                                    End If

                                    ' The query runs only when bOK is still True after the
                                    ' settings step and, if used, the common relay step.
                                    If bOK Then
                                        Select Case TabControl.SelectedIndex
                                            Case 0
                                                ' Each capture gets a fresh 200-byte buffer, which
                                                ' QuerySignature fills. HardwareSet marks the box as
                                                ' captured.
                                                m_Signatures(idx).HardwareSig = New Byte(199) {}
                                                QuerySignature(m_Signatures(idx).HardwareSig)
                                                m_Signatures(idx).HardwareSet = True
                                                m_Signatures(idx).sig.Invalidate()
                                            Case 1
                                            Case 2
                                                m_SigsTS(idx).HardwareSig = New Byte(199) {}
                                                QuerySignature(m_SigsTS(idx).HardwareSig)
                                                m_SigsTS(idx).HardwareSet = True
                                                m_SigsTS(idx).sig.Invalidate()
                                        End Select
                                    End If
                                End If
                            End If

                        End If

                    End If

                End If
            Next

            ' In realtime mode the probe position, commons, drives and relays are all left as they
            ' are.
            If Not bRealtime Then
                ' The cleanup runs only if the probe was lowered. It powers the Z motor, homes it,
                ' optionally updates the camera to the pin's XY points, releases the commons, and
                ' disables the 24V and 5V drives on channels 1 and 2. Each error is shown, and the
                ' cleanup carries on.
                If bPromptAlignment AndAlso m_ZDown Then
                    g_Dorrovel.DoScanZMotorPower(True)
                    g_Dorrovel.DoScanZHome()
                    If bCameraPosition Then g_Dorrovel.DoScanUpdateCamera(ConvertToDouble(drComp("Z1X")), ConvertToDouble(drComp("Z1Y")), ConvertToDouble(drComp("Z2X")), ConvertToDouble(drComp("Z2Y")))
                    m_ZDown = False
                    If Not (g_Prober Is Nothing) Then
                        pe = g_Prober.SetCommons(0, 0)
                        If Not (pe = TaltaRio.Prober.ProberError.Success) Then DisplayMessage(g_Prober.ErrorMessage(pe), MsgBoxStyle.OkOnly, "Scan Component Set Commons", True)
                        pe = g_Prober.DriveEnable24V(1, False, False, False, False)
                        If Not (pe = TaltaRio.Prober.ProberError.Success) Then DisplayMessage(g_Prober.ErrorMessage(pe), MsgBoxStyle.OkOnly, "Scan Component Drive Enable", True)
                        pe = g_Prober.DriveEnable5V(1, False, False, False, False)
                        If Not (pe = TaltaRio.Prober.ProberError.Success) Then DisplayMessage(g_Prober.ErrorMessage(pe), MsgBoxStyle.OkOnly, "Scan Component Drive Enable", True)
                        pe = g_Prober.DriveEnable24V(2, False, False, False, False)
                        If Not (pe = TaltaRio.Prober.ProberError.Success) Then DisplayMessage(g_Prober.ErrorMessage(pe), MsgBoxStyle.OkOnly, "Scan Component Drive Enable", True)
                        pe = g_Prober.DriveEnable5V(2, False, False, False, False)
                        If Not (pe = TaltaRio.Prober.ProberError.Success) Then DisplayMessage(g_Prober.ErrorMessage(pe), MsgBoxStyle.OkOnly, "Scan Component Drive Enable", True)
                    End If
                End If

                ' When common relays were used, the test relay is reset to 0 on "A" and the common
                ' relays to 0, 0.
                If bSetCommon Then SetTestRelay(0, "A")
                If bSetCommon Then SetCommonRelays(0, 0)
            End If


            If sGraticules(9) = "True" Then SigSyncPinRange()

            dtRanges.Clear()
            dtRanges.Dispose()
            dtRanges = Nothing

            drPinData = Nothing

            dtPins.Clear()
            dtPins.Dispose()
            dtPins = Nothing

            ' True means the sequence reached its end. A failed bOK only skips the query for the
            ' affected range.
            Return True

        Catch ex As Exception
            ' Any exception is shown to the user and the method returns False.
            DisplayException(ex)
            Try
                If bPromptAlignment AndAlso m_ZDown Then RaiseProbeAfterError()
                If bSetCommon Then SetTestRelay(0, "A")
                If bSetCommon Then SetCommonRelays(0, 0)
            Catch exCleanup As Exception
                DisplayException(exCleanup)
            End Try

        End Try
        Return False
    End Function

End Class
