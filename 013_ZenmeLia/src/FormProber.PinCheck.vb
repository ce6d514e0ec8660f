Imports TaltaRio.Prober

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

    'Variables for XY Alignment

    'Pinouts

#Region "Pin Check"

    ''' <summary>
    ''' Returns through its ByRef arguments. When there is no component or no pin data, it sets only
    ''' iNumberOfPins to 0 and leaves dUpper and dLower as the caller passed them. Otherwise the
    ''' bounds start from sentinels, and every pin whose selected height is nonzero widens them.
    ''' iNumberOfPins counts all matching rows, including rows with a zero height that never touch
    ''' the bounds.
    ''' </summary>
    Private Sub GetPinZDown(ByRef dUpper As Double, ByRef dLower As Double, ByRef iNumberOfPins As Integer, ByVal bSequence As Boolean)
        'Purpose:       Gets the highest and lowest pin Z Down values that are set for the pins.
        '               If bSequence is true selects the values for all pins in the sequence.
        'Called from:   cboMode_SelectedIndexChanged() in FormProber
        'Calls:         GetProberSlot() in FormProber, DisplayException in Functions
        Dim sSQL As String
        Dim PinTable As DataTable = Nothing
        Dim PinRow As DataRow()
        Dim dProbeZUp As Double
        Dim iSlot As ProberSlot
        Dim dZDown As Double

        Try
            If g_Component Is Nothing Then
                iNumberOfPins = 0
                Exit Sub
            End If
            If g_Pin Is Nothing Then
                iNumberOfPins = 0
                Exit Sub
            End If
            ' Resolves the slot with bProberPane True, the same default DoScanPinZZXYXYZZMove
            ' uses, so the maximum travel here matches the one used by the real move.
            iSlot = GetProberSlot(True)
            ' The starting extremes are opposite sentinels, so the first counted pin replaces
            ' both. If no pin has a nonzero height, the caller gets these sentinels back unchanged
            ' and must treat them as "no data".
            dUpper = -999999
            dLower = 999999
            ' The probe offset is chosen by camera: the test-probe offset for the Common camera,
            ' the common-probe offset for any other camera.
            If GetCamera() = TaltaRio.Prober.CameraNumber.Common Then
                dProbeZUp = Me.m_XYZOffset.ZOffset
            Else
                dProbeZUp = Me.m_XYZOffset2.ZOffset
            End If
            ' Sequence mode joins Pins, Components and Sequences to cover every pin of every
            ' component in the current sequence. The other path filters the pin table to the
            ' current component only.
            If bSequence = True Then
                sSQL = "SELECT Z1Z, Z2Z From Pins, Components, Sequences WHERE Pins.CompNetId = Components.CompNetId and Components.SeqId = Sequences.SeqId and Sequences.SeqId = " & g_Sequence.GetId()
                PinTable = New DataTable
                g_Pin.ExecuteQuery(sSQL, PinTable)
                If PinTable Is Nothing = True Then
                    Exit Sub
                End If
                ' Counts rows before filtering, so pins with a zero height are included in the
                ' count.
                iNumberOfPins = (PinTable.Rows.Count())
                If iNumberOfPins > 0 Then

                    For Each Pin As DataRow In PinTable.Rows
                        If Me.rbTeachHeightLeft.Checked = True Then
                            If ConvertToDouble(ConvertToString(Pin("Z2Z"))) <> 0 Then
                                ' Height formula: maximum travel minus the probe ZOffset plus the
                                ' pin height converted by ConvertUOM. With the unit set to
                                ' microns, a travel of 50000, an offset of 2000 and a stored Z2Z
                                ' of 3000 give 51000. The next line calls ConvertUOM again with
                                ' the two unit arguments swapped.
                                dZDown = g_Prober.GetMaximumZTravelMicrons(iSlot) - dProbeZUp + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(Pin("Z2Z")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                                dZDown = StringToDouble(g_Dorrovel.ConvertUOM(dZDown, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                If dZDown < dLower Then
                                    dLower = dZDown
                                End If
                                If dZDown > dUpper Then
                                    dUpper = dZDown
                                End If
                            End If
                        Else 'If Me.rbTeachHeightLeft.Checked = True Then
                            ' A zero Z1Z marks a pin with no taught height, and the pin is
                            ' skipped.
                            If ConvertToDouble(Pin("Z1Z")) <> 0 Then
                                dZDown = g_Prober.GetMaximumZTravelMicrons(iSlot) - dProbeZUp + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(Pin("Z1Z")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                                dZDown = StringToDouble(g_Dorrovel.ConvertUOM(dZDown, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                If dZDown < dLower Then
                                    dLower = dZDown
                                End If
                                If dZDown > dUpper Then
                                    dUpper = dZDown
                                End If
                            End If
                        End If 'If Me.rbTeachHeightLeft.Checked = True Then
                    Next Pin
                End If 'If iNumberOfPins > 0 Then
                ' Returns here so the single-component search below never runs in sequence mode.
                PinTable.Dispose()
                Exit Sub
            End If

            ' Loads the whole pin table, then narrows it with DataTable.Select on the current
            ' component id instead of querying with SQL.
            g_Pin.GetDataTable(PinTable)

            PinRow = PinTable.Select("CompNetId = " & g_Component.GetId())
            If PinRow Is Nothing = True Then
                Exit Sub
            End If


            ' GetLength(0) of the DataRow array returned by Select is the number of pins of this
            ' component. An empty match gives 0 and leaves the sentinels in place.
            iNumberOfPins = PinRow.GetLength(0)
            If iNumberOfPins > 0 Then
                For Each Pin As DataRow In PinRow
                    If Me.rbTeachHeightLeft.Checked = True Then
                        If ConvertToDouble(Pin("Z2Z")) <> 0 Then
                            dZDown = g_Prober.GetMaximumZTravelMicrons(iSlot) - dProbeZUp + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(Pin("Z2Z")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                            dZDown = StringToDouble(g_Dorrovel.ConvertUOM(dZDown, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                            If dZDown < dLower Then
                                dLower = dZDown
                            End If
                            If dZDown > dUpper Then
                                dUpper = dZDown
                            End If
                        End If
                    Else 'If Me.rbTeachHeightLeft.Checked = True Then
                        If ConvertToDouble(Pin("Z1Z")) <> 0 Then
                            dZDown = g_Prober.GetMaximumZTravelMicrons(iSlot) - dProbeZUp + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(Pin("Z1Z")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                            dZDown = StringToDouble(g_Dorrovel.ConvertUOM(dZDown, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                            If dZDown < dLower Then
                                dLower = dZDown
                            End If
                            If dZDown > dUpper Then
                                dUpper = dZDown
                            End If
                        End If
                    End If 'If Me.rbTeachHeightLeft.Checked = True Then
                Next Pin
            End If 'If iNumberOfPins > 0 Then
            PinRow = Nothing

        Catch ex As Exception
            DisplayException(ex)
            ' Also clears the global scan flag, so an error here does not leave a pin check
            ' blocked.
            g_ScanInProcess = False
        End Try
    End Sub

    ''' <summary>
    ''' Runs a full check of the current component on the UI thread. It validates the globals and
    ''' current rows, picks top or bottom columns from the sequence side, queries the pins, then
    ''' moves both probes to each ScanPin pin through DoScanPinZZXYXYZZMove. After each move it
    ''' refreshes the signature preview. Every stop inside the loop (cancel, missing coordinates,
    ''' failed move, missing ranges) jumps to Done, which homes Z and releases the table.
    ''' </summary>
    Private Sub btnPinCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPinCheck.Click
        'Purpose: Used to scan the selected component on the board. Tests each pin.
        'Called from: Initialize Class in FormProber.vb
        Dim dPreviousGoodTestProbeX, dPreviousGoodTestProbeY, dPreviousGoodTestProbeZ As Double
        Dim dPreviousGoodCommonProbeX, dPreviousGoodCommonProbeY, dPreviousGoodCommonProbeZ As Double
        Dim bTestProbeMoveRequired As Boolean
        Dim bCommonProbeMoveRequired As Boolean
        btnCancel.Focus()
        Dim sProbeZ As String = ""
        Dim bCommonZ As Boolean
        Dim bTopZ As Boolean
        Dim sZUpSequence As String = ""
        Dim sZDown As String = ""
        Dim sSlot As String = ""
        ' The previous-good positions start at a sentinel no real coordinate matches, so the first
        ' scanned pin always moves both probes.
        dPreviousGoodTestProbeX = -999999
        dPreviousGoodTestProbeY = -999999
        dPreviousGoodTestProbeZ = -999999
        dPreviousGoodCommonProbeX = -999999
        dPreviousGoodCommonProbeY = -999999
        dPreviousGoodCommonProbeZ = -999999
        bTestProbeMoveRequired = True
        bCommonProbeMoveRequired = True
        Dim ComponentRow As DataRow = Nothing
        Dim SeqRow As DataRow = Nothing
        Try
            Dim sTokens() As String
            ' General defaults arrive as one tab-separated string. Only token 12 is read below, as
            ' a repeat count.
            sTokens = Split(g_Defaults.GetGeneralDefaults(), vbTab)
            ' Controls are disabled before the scan-in-progress test. If a scan is already marked
            ' running, the block below is skipped, but the lines after it still re-enable controls
            ' and clear the flag.
            DisableForPinCheck(True)
            g_Dorrovel.SetPreviewTab()
            If g_ScanInProcess = False Then
                g_ScanInProcess = True
                btnCancel.Enabled = True

                ' Each early exit undoes exactly what was set so far: the scan flag, the cancel
                ' button and the disabled controls. Panes are not disabled until after these
                ' checks, so they need no restore here.
                If g_Prober Is Nothing Then
                    g_ScanInProcess = False
                    btnCancel.Enabled = False
                    DisableForPinCheck(False)
                    Exit Sub
                End If
                If g_Pin Is Nothing Then
                    g_ScanInProcess = False
                    btnCancel.Enabled = False
                    DisableForPinCheck(False)
                    Exit Sub
                End If
                g_Sequence.GetCurrentDataRow(SeqRow)
                If SeqRow Is Nothing = True Then
                    g_ScanInProcess = False
                    btnCancel.Enabled = False
                    DisableForPinCheck(False)
                    Exit Sub
                End If

                g_Component.GetCurrentDataRow(ComponentRow)
                If ComponentRow Is Nothing = True Then
                    g_ScanInProcess = False
                    btnCancel.Enabled = False
                    DisableForPinCheck(False)
                    Exit Sub
                End If

                ' Only the exact text "Top" selects the top columns; any other Side value,
                ' including empty, uses the bottom columns.
                If ConvertToString(SeqRow("Side")) = "Top" Then
                    bCommonZ = True
                Else ' bottom
                    bCommonZ = False
                End If

                'Get correct component information for this check and set the Z's.
                If bCommonZ = False Then
                    sProbeZ = "Z"
                    sZUpSequence = "BottomZUp"
                    sZDown = "BottomZDown"
                    sSlot = "BottomPin"
                Else
                    If bCommonZ = True Then
                        sProbeZ = "Z"
                        sZUpSequence = "TopZUp"
                        sZDown = "TopZDown"
                        sSlot = "TopPin"
                    End If 'If bCommonZ = True Then
                End If 'If bCommonZ = False Then

                'Run through signature.
                'Get pins for selected component
                Dim sSQL As String
                ' A sequence of type "Components" scans every pin of the component in PinNumber
                ' order. Any other type reads the side's slot column, which holds either "All" or
                ' one pin number to scan.
                If ConvertToString(SeqRow("Type")) = "Components" Then
                    sSQL = "SELECT * FROM Pins WHERE Pins.CompNetId = " & ConvertToString(ComponentRow("CompNetId")) & " ORDER BY PinNumber"
                Else 'If ConvertToString(SeqRow("Type")) = "Components" Then
                    If ConvertToString(ComponentRow(sSlot)) = "All" Then
                        sSQL = "SELECT * FROM Pins WHERE Pins.CompNetId = " & ConvertToString(ComponentRow("CompNetId"))
                    Else
                        sSQL = "SELECT * FROM Pins WHERE Pins.CompNetId = " & ConvertToString(ComponentRow("CompNetId")) & " AND PinNumber = " & ConvertToString(ComponentRow(sSlot))
                    End If 'If ConvertToString(ComponentRow(sSlot)) = "All" Then
                End If 'If ConvertToString(SeqRow("Type")) = "Components" Then


                Dim PinTable As New DataTable
                g_Pin.ExecuteQuery(sSQL, PinTable)
                If PinTable Is Nothing = True Then
                    g_ScanInProcess = False
                    btnCancel.Enabled = False
                    DisableForPinCheck(False)
                    Exit Sub
                End If

                Dim iSlot As ProberSlot
                iSlot = GetProberSlot(True)

                'Get correct component information for this component and set the Z's.
                If ConvertToDouble(ComponentRow(sProbeZ)) <> 0 Then
                    bTopZ = True
                Else
                    bTopZ = False
                End If

                ' The first pass uses the sequence Z up height, the sequence ZHomeComp flag and
                ' the component's correction steps. Later pins never home Z and use their own
                ' CorrectionSteps. The flag is cleared only after a pin that has at least one
                ' range, so earlier pins with no ranges all count as first-pass pins.
                Dim bCompFirstPass As Boolean = True

                g_Dorrovel.EnablePanes(False, False, True, False, False, False)

                For Each Pin As DataRow In PinTable.Rows
                    ' The loop runs on the UI thread, so pumping messages here is what lets a
                    ' cancel click be processed between pins.
                    Application.DoEvents()

                    If m_CancelCheck = True Then
                        m_CancelCheck = False
                        GoTo Done
                    End If

                    If ConvertToBoolean(Pin("ScanPin")) = True Then
                        ' Both coordinates must be non-positive to stop the check. A pin at X 0
                        ' and Y 500 passes this test.
                        If ConvertToDouble(Pin("Z1X")) <= 0 And ConvertToDouble(Pin("Z1Y")) <= 0 Then
                            DisplayMessage("Please set X and Y coordinates.", MsgBoxStyle.Information, "Checking", False)
                            GoTo Done
                        End If
                        ' A Z1Z height and a sequence Z up height are required even for GetImage
                        ' pins, which do not descend to Z1Z.
                        If ConvertToDouble(Pin("Z1Z")) = 0 Or ConvertToDouble(SeqRow(sZUpSequence)) = 0 Then
                            DisplayMessage("Please set Z coordinates. Select the Teach Height tab on the Prober pane and set the Z Sequence Up and Z down positions as needed.", MsgBoxStyle.Information, "Checking", False)
                            GoTo Done
                        End If

                        'If a pin is a pin to get image use the pin's probes up and down Z values.
                        Dim dTestProbeZDown As Double
                        Dim dCommonProbeZDown As Double
                        ' GetImage pins lower both probes only to the sequence Z up height. Other
                        ' pins use their own Z1Z and Z2Z and fall back to the side's sequence Z
                        ' down height when a value is zero.
                        If ConvertToBoolean(Pin("GetImage")) = True Then
                            dTestProbeZDown = ConvertToDouble(SeqRow(sZUpSequence))
                            dCommonProbeZDown = ConvertToDouble(SeqRow(sZUpSequence))
                        Else 'If g_DatabasePin.m_GetImage = True Then
                            dTestProbeZDown = ConvertToDouble(Pin("Z1Z"))
                            If dTestProbeZDown = 0 Then
                                dTestProbeZDown = ConvertToDouble(SeqRow(sZDown))
                            End If

                            dCommonProbeZDown = ConvertToDouble(Pin("Z2Z"))
                            If dCommonProbeZDown = 0 Then
                                dCommonProbeZDown = ConvertToDouble(SeqRow(sZDown))
                            End If
                        End If 'If g_DatabasePin.m_GetImage = True Then

                        Dim bZHome As Boolean
                        Dim dProbeZUp As Double
                        Dim lCorrectionSteps As Integer
                        If bCompFirstPass = True Then
                            bZHome = ConvertToBoolean(SeqRow("ZHomeComp"))
                            dProbeZUp = ConvertToDouble(SeqRow(sZUpSequence))
                            lCorrectionSteps = ConvertToInteger(ComponentRow("CorrectionSteps"))
                        Else 'If bCompFirstPass = True Then
                            If bTopZ = True Then
                                dProbeZUp = ConvertToDouble(ComponentRow(sProbeZ))
                            Else 'If bTopZ = True Then
                                dProbeZUp = ConvertToDouble(SeqRow(sZUpSequence))
                            End If 'If bTopZ = True Then
                            bZHome = False
                            lCorrectionSteps = ConvertToInteger(Pin("CorrectionSteps"))
                        End If 'If bCompFirstPass = True Then


                        If Not g_Tracker Is Nothing Then
                            g_Dorrovel.TrackerSignalOn(False)
                        End If

                        'If a pin is a pin to get image then test probe does not have to move.
                        If ConvertToDouble(Pin("Z1X")) = dPreviousGoodTestProbeX And ConvertToDouble(Pin("Z1Y")) = dPreviousGoodTestProbeY And dTestProbeZDown = dPreviousGoodTestProbeZ Then
                            bTestProbeMoveRequired = False
                        Else
                            bTestProbeMoveRequired = True
                        End If
                        If ConvertToDouble(Pin("Z2X")) = dPreviousGoodCommonProbeX And ConvertToDouble(Pin("Z2Y")) = dPreviousGoodCommonProbeY And dCommonProbeZDown = dPreviousGoodCommonProbeZ Then
                            bCommonProbeMoveRequired = False
                        Else
                            bCommonProbeMoveRequired = True
                        End If
                        ' GetImage is passed as bApplyXYOffset, so image pins and ordinary pins
                        ' get different offset handling inside the move.
                        If DoScanPinZZXYXYZZMove(bZHome, dProbeZUp, dProbeZUp, ConvertToDouble(Pin("Z1X")), ConvertToDouble(Pin("Z1Y")), ConvertToDouble(Pin("Z2X")), ConvertToDouble(Pin("Z2Y")), dTestProbeZDown, dCommonProbeZDown, lCorrectionSteps, bTestProbeMoveRequired, bCommonProbeMoveRequired, ConvertToBoolean(Pin("GetImage")), True) = False Then
                            DisplayMessage("Unable to move to pin location.", MsgBoxStyle.Information, "Checking", True)
                            GoTo Done
                        End If

                        ' Updated only after a successful move, so a failed move never becomes the
                        ' reference for skipping later moves.
                        dPreviousGoodTestProbeX = ConvertToDouble(Pin("Z1X"))
                        dPreviousGoodTestProbeY = ConvertToDouble(Pin("Z1Y"))
                        dPreviousGoodTestProbeZ = dTestProbeZDown
                        dPreviousGoodCommonProbeX = ConvertToDouble(Pin("Z2X"))
                        dPreviousGoodCommonProbeY = ConvertToDouble(Pin("Z2Y"))
                        dPreviousGoodCommonProbeZ = dCommonProbeZDown

                        ' Ranges are read only when a range object exists. Pins without any range
                        ' row get no signature update and do not end the first pass.
                        If Not g_Range Is Nothing Then
                            'Get the first range for the pin.
                            sSQL = "SELECT * FROM Ranges WHERE Ranges.PinId = " & ConvertToString(Pin("PinId")) & " ORDER BY RangeNumber"
                            Dim RangeTable As New DataTable
                            g_Range.ExecuteQuery(sSQL, RangeTable)
                            If RangeTable Is Nothing = True Then
                                DisplayMessage("Unable to get range information.", MsgBoxStyle.Information, "Checking", True)
                                GoTo Done
                            End If
                            If RangeTable.Rows.Count > 0 Then
                                Dim RangeRow As DataRow = RangeTable.Rows(0)

                                'write pin data to the screen
                                If UpdateSignature(Pin, True) = False Then
                                    DisplayMessage("Unable to update Preview tab.", MsgBoxStyle.Information, "Checking", True)
                                    GoTo Done
                                End If

                                If Not g_Tracker Is Nothing Then
                                    Dim bSecondPass As Boolean
                                    'if missing part opens
                                    'Button enabled for missing part opens
                                    'Do only if second pass
                                    If bSecondPass = True Then
                                        Dim sOpenCheckType As String
                                        sOpenCheckType = ConvertToString(ComponentRow("OpenCheckType"))

                                        Select Case sOpenCheckType
                                            Case OpenCheckType(0) 'No Buzz
                                                Exit Select
                                            Case OpenCheckType(1) 'Buzz on Pin or Second Teach Height
                                                g_Dorrovel.DoScanPinZZDown(dTestProbeZDown - ConvertToDouble(ComponentRow("OpenReCheckDepth")), dCommonProbeZDown - ConvertToDouble(ComponentRow("OpenReCheckDepth")))
                                                If UpdateSignature(Pin, True) = False Then
                                                    DisplayMessage("Unable to update Preview tab.", MsgBoxStyle.Information, "Checking", True)
                                                    GoTo Done
                                                End If
                                            Case OpenCheckType(2) 'Buzz on Top of Component
                                                'up down # times
                                                Dim I As Integer
                                                For I = 1 To ConvertToInteger(sTokens(12))
                                                    g_Dorrovel.DoScanPinZUp(dProbeZUp)
                                                    g_Dorrovel.DoScanPinZZDown(dTestProbeZDown - ConvertToDouble(ComponentRow("OpenReCheckDepth")), dCommonProbeZDown - ConvertToDouble(ComponentRow("OpenReCheckDepth")))
                                                Next I
                                                If UpdateSignature(Pin, True) = False Then
                                                    DisplayMessage("Unable to update Preview tab.", MsgBoxStyle.Information, "Checking", True)
                                                    GoTo Done
                                                End If
                                        End Select
                                    End If 'If bSecondPass = True Then
                                Else 'If g_Tracker Is Nothing Then
                                    If UpdateSignature(Pin, True) = False Then
                                        DisplayMessage("Unable to update Preview tab.", MsgBoxStyle.Information, "Checking", True)
                                        GoTo Done
                                    End If
                                End If 'If Not g_Tracker Is Nothing Then

                                bCompFirstPass = False
                            End If 'If RangeTable.Rows.Count > 0 Then
                        End If


                    End If 'If ConvertToBoolean(Pin("ScanPin")) = True Then


                Next Pin

' Common exit for the loop. Z is always sent home, the tracker signal is turned back on, and the
' pin table is released, whatever stopped the scan.
Done:
                Call DoScanZHome()
                If Not g_Tracker Is Nothing Then
                    g_Dorrovel.TrackerSignalOn(True)
                End If
                PinTable.Dispose() 'Release resources
                ComponentRow = Nothing
                SeqRow = Nothing
            End If 'If g_ScanInProcess = False Then
            ' Called with no pin and False once the scan block is finished, before the cancel
            ' button and controls are restored.
            UpdateSignature(Nothing, False)
            btnCancel.Enabled = False
            DisableForPinCheck(False)
            g_ScanInProcess = False
        Catch ex As Exception

            DisplayException(ex)
            DisableForPinCheck(False)
            g_ScanInProcess = False
            btnCancel.Enabled = False
        End Try
        ' Restores all panes after both the normal and the exception path. Early Exit Sub paths
        ' leave before the panes were disabled, so they skip this.
        g_Dorrovel.EnablePanes(True, True, True, True, True, True)

    End Sub

#End Region

    ''Purpose:
    'Called from: btnPinCheck_Click in FormPinCheck.vb, PinCheck in FormPinCheck, WriteToOhSpreadSheet in FormProber.vb
    'Calls: DoScanPinZZXYXYZZMove in FormProber.vb
    Public Function DoScanPinZZXYXYZZMove(ByVal bZHome As Boolean, ByVal TestProbeZUp As Double, ByVal CommonProbeZUp As Double, _
                                          ByVal TestProbeX As Double, ByVal TestProbeY As Double, _
                                          ByVal CommonProbeX As Double, ByVal CommonProbeY As Double, _
                                          ByVal TestProbeZDown As Double, ByVal CommonProbeZDown As Double, _
                                          ByVal CorrectionSteps As Integer, ByVal bMoveTestProbe As Boolean, _
                                          ByVal bMoveCommonProbe As Boolean, ByVal bApplyXYOffset As Boolean, _
                                          Optional ByVal bProberPane As Boolean = True) As Boolean

        'Purpose:
        'Called from: btnPinCheck_Click in FormPinCheck.vb, PinCheck in FormPinCheck, WriteToSpreadSheet() in FormProber.vb, 
        'DoAlign() in FormProber.vb
        'Calls: GetStoredAlignmentPoint() in FormProber.vb, AlignXY in FormProber.vb, 
        'IsTwoHeadProber() in Functions.vb, IsTwoPin() in Functions.vb
        Dim iSlot As ProberSlot
        ' The slot depends on bProberPane, which decides which maximum Z travel the height
        ' conversions below use.
        iSlot = GetProberSlot(bProberPane)
        'bApplyXYOffset TRUE to do Pin Check or XY and ZZ movements
        'bApplyXYOffset = TRUE and bZHome = TRUE to do BIT, Calibrate, reset arm,...
        ' Get Default information
        Try
            ' A nested call made while a move is in progress reports success without moving
            ' anything.
            If m_bProbeMoving = True Then
                Return True
            End If
            If g_Prober Is Nothing Then
                Return False
            End If


            m_bProbeMoving = True

            Dim dTestProbeZUpperMicrons As Double
            Dim dTestProbeZDownLower As Double
            Dim dCommonProbeZUpperMicrons As Double
            Dim dCommonProbeZDownLower As Double
            Dim sTokens() As String
            ' Hardware defaults are tab-separated. Token 22 is passed as the third correction
            ' argument, and token 7 is the value correction steps are reset to after the move.
            sTokens = Split(g_Defaults.GetHardwareDefaults(), vbTab)

            'Move Testprobe up

            ' If zero, go to home position
            If bZHome = True Then
                ' Homing sends both Z up targets to 0. Otherwise the same formula as GetPinZDown
                ' applies: travel minus probe ZOffset plus the converted height.
                dTestProbeZUpperMicrons = 0
            Else
                'move to lowest position.
                dTestProbeZUpperMicrons = g_Prober.GetMaximumZTravelMicrons(iSlot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(TestProbeZUp, "Microns", g_Dorrovel.m_UnitOfMeasure))
            End If

            'move Common probe up
            If bZHome = True Then
                dCommonProbeZUpperMicrons = 0
            Else
                'move to lowest position.
                dCommonProbeZUpperMicrons = g_Prober.GetMaximumZTravelMicrons(iSlot) - m_XYZOffset2.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(CommonProbeZUp, "Microns", g_Dorrovel.m_UnitOfMeasure))
            End If

            ' A zero down height means no descent, and the target becomes 0. Otherwise, with a
            ' travel of 50000, a test ZOffset of 2000 and a height of 3000 microns, the target is
            ' 51000.
            If Not TestProbeZDown = 0 Then
                'move to lowest position.
                dTestProbeZDownLower = g_Prober.GetMaximumZTravelMicrons(iSlot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(TestProbeZDown, "Microns", g_Dorrovel.m_UnitOfMeasure))
            Else
                dTestProbeZDownLower = 0
            End If

            If Not CommonProbeZDown = 0 Then
                'get maximum Z travel
                dCommonProbeZDownLower = g_Prober.GetMaximumZTravelMicrons(iSlot) - m_XYZOffset2.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(CommonProbeZDown, "Microns", g_Dorrovel.m_UnitOfMeasure))
            Else
                dCommonProbeZDownLower = 0
            End If

            Dim AlignmentPingPos1X, AlignmentPingPos1Y, AlignmentPingPos2X, AlignmentPingPos2Y As Double
            ' Reads the stored alignment points. They are given to AlignXY with each probe's
            ' micron coordinates and the taught points in m_AlignmentXY.
            GetStoredAlignmentPoint(AlignmentPingPos1X, AlignmentPingPos1Y, AlignmentPingPos2X, AlignmentPingPos2Y)

            Dim dTestProbeXMicrons, dTestProbeYMicrons As Double
            dTestProbeXMicrons = StringToDouble(g_Dorrovel.ConvertUOM(TestProbeX, "Microns", g_Dorrovel.m_UnitOfMeasure))
            dTestProbeYMicrons = StringToDouble(g_Dorrovel.ConvertUOM(TestProbeY, "Microns", g_Dorrovel.m_UnitOfMeasure))
            AlignXY(dTestProbeXMicrons, dTestProbeYMicrons, AlignmentPingPos1X, AlignmentPingPos1Y, AlignmentPingPos2X, AlignmentPingPos2Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)


            Dim dCommonProbeXMicrons, dCommonProbeYMicrons As Double
            dCommonProbeXMicrons = StringToDouble(g_Dorrovel.ConvertUOM(CommonProbeX, "Microns", g_Dorrovel.m_UnitOfMeasure))
            dCommonProbeYMicrons = StringToDouble(g_Dorrovel.ConvertUOM(CommonProbeY, "Microns", g_Dorrovel.m_UnitOfMeasure))
            AlignXY(dCommonProbeXMicrons, dCommonProbeYMicrons, AlignmentPingPos1X, AlignmentPingPos1Y, AlignmentPingPos2X, AlignmentPingPos2Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)

            'Correction should already be off or 0. Do not move until correction detect pause is complete.
            'but just in case correction is off (like in component check, turn correction on).
            Dim eProberError As ProberError
            ' A negative CorrectionSteps leaves the prober's correction untouched, both here and
            ' after the move. A failure here clears the moving flag, so the call returns False,
            ' but the move is still attempted.
            If CorrectionSteps > -1 Then
                eProberError = g_Prober.SetCorrectionSteps(CorrectionSteps, CorrectionSteps, ConvertToInteger(sTokens(22)))
                If eProberError <> ProberError.NONE Then
                    DisplayMessage(g_Prober.ErrorMessage(eProberError), MsgBoxStyle.Critical, "Move XY Scan", True)
                    m_bProbeMoving = False
                End If
            End If

            'adjust X Y with offset
            If IsTwoHeadProber() = True Then
                If bApplyXYOffset = True Then
                    dTestProbeXMicrons += m_XYZOffset.XOffset
                    dCommonProbeXMicrons += m_XYZOffset2.XOffset
                Else
                    dTestProbeYMicrons -= m_XYZOffset.YOffset
                    dCommonProbeYMicrons -= m_XYZOffset.YOffset
                End If 'If bApplyXYOffset = True Then
            ElseIf IsTwoPin() Then
                'This is the XZ board, A to B component offset is not in the m_XYZOffset, so do not adjust for offset.
                'This is done by the component x and y coordinates.
                If bApplyXYOffset = True Then
                Else
                    dTestProbeXMicrons += m_XYZOffset.XOffset
                    dCommonProbeXMicrons += m_XYZOffset.XOffset
                    dTestProbeYMicrons += m_XYZOffset.YOffset
                    dCommonProbeYMicrons += m_XYZOffset.YOffset
                End If
            Else
                If bApplyXYOffset = True Then
                    dTestProbeXMicrons += m_XYZOffset.XOffset
                    dCommonProbeXMicrons += m_XYZOffset2.XOffset
                    dTestProbeYMicrons += m_XYZOffset.YOffset
                    dCommonProbeYMicrons += m_XYZOffset2.YOffset
                End If 'If bApplyXYOffset = True Then
            End If 'If IsTwoHeadProber() = True Then

            'at this point the x and y should equal the y and x model of the pin.
            'If x or y become negative set the x and y to zero. A comp on the right portion of
            'the board has no place to scan. See one board pick to see.
            If dTestProbeXMicrons < 0 Then
                dTestProbeXMicrons = 0
            End If
            If dTestProbeYMicrons < 0 Then
                dTestProbeYMicrons = 0
            End If
            ' The prober receives the adjusted coordinates and also every raw offset, so any
            ' offset handling inside MoveZZXYXYZZPosition comes on top of the adjustments made
            ' above.
            eProberError = g_Prober.MoveZZXYXYZZPosition(dTestProbeZUpperMicrons, dCommonProbeZUpperMicrons, dTestProbeXMicrons, _
                            dTestProbeYMicrons, dCommonProbeXMicrons, dCommonProbeYMicrons, dTestProbeZDownLower, dCommonProbeZDownLower, iSlot, bMoveTestProbe, bMoveCommonProbe, _
                            m_XYZOffset.XOffset, m_XYZOffset.YOffset, _
                               m_XYZOffset2.XOffset, m_XYZOffset2.YOffset, _
                               m_XYZOffsetDelta.XOffset, m_XYZOffsetDelta.YOffset, m_XYZOffsetDelta.ZOffset, _
                               m_P10Offset.XOffset, m_P10Offset.YOffset, m_P10Offset.ZOffset, _
                               m_P190Offset.XOffset, m_P190Offset.YOffset, m_P190Offset.ZOffset, _
                               m_P1180Offset.XOffset, m_P1180Offset.YOffset, m_P1180Offset.ZOffset, _
                               m_P1270Offset.XOffset, m_P1270Offset.YOffset, m_P1270Offset.ZOffset, _
                               m_P20Offset.XOffset, m_P20Offset.YOffset, m_P20Offset.ZOffset, _
                               m_P290Offset.XOffset, m_P290Offset.YOffset, m_P290Offset.ZOffset, _
                               m_P2180Offset.XOffset, m_P2180Offset.YOffset, m_P2180Offset.ZOffset, _
                               m_P2270Offset.XOffset, m_P2270Offset.YOffset, m_P2270Offset.ZOffset)
            ' An error clears the moving flag, and the check at the end of the method turns that
            ' into a False result.
            If eProberError <> ProberError.NONE Then
                DisplayMessage(g_Prober.ErrorMessage(eProberError), MsgBoxStyle.Critical, "Move XY Scan", True)
                m_bProbeMoving = False
            End If

            'Turn off Correct Steps.
            If CorrectionSteps > -1 Then
                ' Resets correction on both axes to the hardware default held in token 7, only
                ' when steps were set before the move.
                g_Prober.SetCorrectionSteps(ConvertToInteger(sTokens(7)), ConvertToInteger(sTokens(7)), ConvertToInteger(sTokens(22)))
            End If

            ' The camera image is kept only for the listed tab and mode combinations; after any
            ' other move it is cleared.
            If (Me.TabControl.SelectedIndex = 0 And Not Me.cboMode.Text = "Camera") Or (Me.TabControl.SelectedIndex = 4 And Me.tcAcquire.SelectedTab Is Me.tcAcquire.TabPages("tabAcquireZ")) Or Me.TabControl.SelectedIndex = 3 Or Me.TabControl.SelectedIndex = 8 Then
            Else
                ClearCameraImage()
            End If

            ' A cleared flag means an error occurred along the way. Otherwise the guard is
            ' released and the move reports success.
            If m_bProbeMoving = False Then
                Return False
            Else
                m_bProbeMoving = False
                Return True
            End If

        Catch ex As Exception

            DisplayException(ex)
        End Try
        ' Reached only after an exception. It releases the re-entry guard so later moves are not
        ' blocked.
        m_bProbeMoving = False
        Return False
    End Function

    ''' <summary>
    ''' Converts both coordinates with ConvertUOM to the microns MoveXYWithAlignment expects and
    ''' passes False as its last argument. Any exception is displayed and reported as False.
    ''' </summary>
    Public Function DoScanPinXYMove(ByVal TestProbeX As Double, ByVal TestProbeY As Double, ByVal bCameraPosition As Boolean) As Boolean
        'Purpose: Moves the probe to the X Y position, adjusted for the board alignment.
        'Called from: TeachComponent() in FormProber.vb, DrawLineGoToCurrentSlot_Click() in FormProber.vb, 
        'btnSetAsComp2Pin1_Click() in FormProber.vb, btnSetAsComp2Pin2_Click() in FormProber.vb
        'Calls: MoveXYWithAlignment() in FormProber.vb, DisplayException() in Functions.vb

        Try
            Return MoveXYWithAlignment(StringToDouble(g_Dorrovel.ConvertUOM(TestProbeX, "Microns", g_Dorrovel.m_UnitOfMeasure)), StringToDouble(g_Dorrovel.ConvertUOM(TestProbeY, "Microns", g_Dorrovel.m_UnitOfMeasure)), bCameraPosition, False)

        Catch ex As Exception
            DisplayException(ex)
        End Try
        'Failed.
        Return False
    End Function


End Class
