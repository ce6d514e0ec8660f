Imports System.Threading
Imports DevExpress.XtraReports.UI
Imports DorrovelCompress.CompressFile
Imports DevExpress.XtraPrinting


Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scans one component. It checks the Test flag, prompts the operator and chooses the pins to
    ''' probe. For each pin it walks the enabled ranges, sets up the signature tester, the prober or
    ''' an external instrument, and reads and stores one signature per range under a new scan
    ''' record. At the end it compares the whole scan with the reference and writes the result to
    ''' dComponentDeviation. It returns 0 when the component is done or skipped, 1 on cancel or
    ''' hardware failure, 2 on a retry from the instruction prompt and 3 on abort. m_StopScanning
    ''' and m_CancelScanning tell the caller which of these ended the scan.
    ''' </summary>
    Private Function ScanComponent(ByVal drCompNet As DataRow, ByVal bSequenceScan As Boolean, ByRef dComponentDeviation As Double, ByVal bFirstComponent As Boolean, ByVal iStimulusId As Integer, ByVal lSeqScanId As Long, Optional ByVal bPrompt As Boolean = True, Optional ByVal sScanPath As String = "") As Integer

        Dim bOpenCheck As Boolean

        Dim dCenterX As Double
        Dim dCenterY As Double
        ' dZ1Down and dZ2Down are the touch-down heights of the two probes for the current pin.
        ' The open recheck below subtracts OpenReCheckDepth from them, so they must already be set
        ' for the current pin when a reading is rechecked.
        Dim dZ1Down As Double
        Dim dZ2Down As Double
        ' Lift height passed to the pin move. It comes from Z Sequence Up on the first prober move
        ' of this component and from the third SetZs value on every later pin.
        Dim dZUp As Double

        ' System number of the instrument for the current range. It is always 0 for a blank
        ' Tester, which means the signature tester. The value left by the last range also chooses
        ' how the final result is drawn after the pin loop.
        Dim rangeNumber As Integer
        Dim stimulusRangeNumber As Integer

        ' Set only by a retry at the finish prompt. The rewind at the top of the pin loop then
        ' adds one back to index, so the last pin itself is scanned again rather than the pin
        ' before it.
        Dim bJustCheckSignal As Boolean
        ' Hardware failure flag. Any failing instrument, relay or motion call sets it and leaves
        ' the current loop. After the pin loop it becomes a stop of the whole scan and a return of
        ' 1.
        Dim bNeedRangeScan As Boolean = False

        Dim bConnectionTypeX As Boolean = False
        Dim bHighZ As Boolean = False
        Dim bConnectionTypeXY As Boolean = False

        Dim bFirstPin As Boolean
        Dim bNeedPinScan As Boolean
        Dim bChangeCond1 As Boolean
        Dim bChangeCond2 As Boolean
        ' Rewind request. While it is set, the rest of the current pin is skipped. On the next
        ' pass the top of the pin loop steps index back to an earlier pin that has ScanPin set.
        Dim bChangePinRange As Boolean
        Dim bComponentScan As Boolean
        Dim bMoveToChange As Boolean
        Dim isPinChangeMove As Boolean

        Dim objInst As ClsBase
        Dim objPinInstructions As ClsBase

        ' dup, duseq and duz2 are filled by SetZs for prober scanning. A zero in dup or duseq
        ' means that height has not been taught, and the scan is refused.
        Dim dup As Double = 0.0
        Dim duseq As Double = 0.0
        Dim duz2 As Double = 0.0

        Dim drPin As DataRow = Nothing
        Dim drConn As DataRow = Nothing
        Dim drPinExternal As DataRow = Nothing
        Dim drCompExternal As DataRow = Nothing
        Dim drSeqExternal As DataRow = Nothing
        Dim drRange As DataRow

        Dim dtPin As DataTable
        Dim dtRange As DataTable

        Dim formInstructions As FormInstructions

        Dim dr As DialogResult
        Dim perr As TaltaRio.Prober.ProberError

        Dim compId As Integer
        Dim iCorrectionSteps As Integer

        Dim arrGeneral() As String
        Dim arrScan() As String

        ' Filled per pin by PromptForRanges. When True, the operator is prompted once per range
        ' inside the range loop instead of once per pin.
        Dim bPromptRange As Boolean = False

        ' Cleared after the first prober move, so only that move lifts to Z Sequence Up.
        isPinChangeMove = True
        ' Stays True until one pin has been fully scanned without a rewind. It decides whether the
        ' move may go to the change position first and whether the component or the pin supplies
        ' the correction steps.
        bFirstPin = True

        bComponentScan = False
        bChangePinRange = False

        ' Last probed coordinates, used to skip unneeded Z moves
        Dim dComp1X As Double = -999999.0
        ' Starting at -999999.0 makes the first pin's comparison fail unless a taught coordinate
        ' equals that value, so both probes move on the first pin.
        Dim dComp1Y As Double = -999999.0
        Dim dComp1Z As Double = -999999.0
        Dim dComp2X As Double = -999999.0
        Dim dComp2Y As Double = -999999.0
        Dim dComp2Z As Double = -999999.0

        ' Both start True and are worked out again for every prober pin before its move.
        bChangeCond1 = True
        bChangeCond2 = True

        Dim dtInstructions As DataTable = Nothing

        Dim sSql As String
        Dim infile As String
        Dim sOpenCheckType As String
        Dim sPinList As String = ""
        Dim referenceFN As String = ""

        Dim cbytes() As Byte = Nothing
        Dim dtPinExternal As DataTable = Nothing
        Dim dtCompExternal As DataTable = Nothing
        Dim dtSeqExternal As DataTable = Nothing
        Dim bin() As Byte = Nothing
        Dim dtComponentNet As DataTable = Nothing

        Dim externalReferenceFN As String = ""

        Try

            bJustCheckSignal = False
            ' The deviation starts at 999.0 and keeps that value on every path that returns before
            ' the comparison: cancel, hardware failure, a component with no pins, and suppressed
            ' records.
            dComponentDeviation = 999.0

            ' A component whose Test field is null is scanned as if Test were set.
            If (IsDBNull(drCompNet("Test")) = True) Or (ConvertToBoolean(drCompNet("Test")) = True) Then

                ' The defaults arrive as tab-separated strings and are read by index. Scan default
                ' 10 set to true suppresses the scan record, the enabled-range signature records
                ' and therefore the comparison. Scan default 15 enables drawing on the board
                ' image.
                arrGeneral = Split(g_Defaults.GetGeneralDefaults(), vbTab)
                arrScan = Split(g_Defaults.GetScanDefaults(), vbTab)

                'Get the current sequence record
                g_Sequence.GetCurrentDataRow(drPin)

                ' Cleared first so that a scan id from an earlier component cannot be used. It
                ' stays 0 when scan default 10 suppresses record creation.
                g_Dorrovel.NewScanId = 0

                ' Chooses which open-recheck variant the prober path runs after each
                ' signature-tester reading.
                sOpenCheckType = ConvertToString(drCompNet.Item("OpenCheckType"))

                ' A True result means the operator cancelled. The connection flags then decide the
                ' mode: pins are probed by the prober (bHighZ), switched through test relays
                ' (bConnectionTypeX), or placed by the operator with a prompt.
                If (GetConnectionTypePromptAlignment(drCompNet, bConnectionTypeX, bHighZ, True) = True) Then
                    m_CancelScanning = True
                    Return 1
                End If

                'Draw the component
                If (ConvertToBoolean(drCompNet.Item("Grid")) = False) Then
                    ' Marks the component centre on the board image with zero deviation before
                    ' scanning. The same kind of square is drawn again with the real deviation
                    ' once the comparison is done.
                    If (ConvertToBoolean(arrScan(15)) = True) Then
                        g_Dorrovel.GetComponentCenter(drCompNet, dCenterX, dCenterY, False, False, 0.0, 0.0)
                        g_Dorrovel.DrawImageSquare(0, dCenterX, dCenterY, ConvertToString(drCompNet.Item("Name")), 0.0, 0.0, False, False, True, Nothing, True)
                    End If
                End If

                'Prompt the operator with the scan instructions.
                If (bPrompt = True) Then
                    ' ShowScanInstructions gets Not bSequenceScan and bFirstComponent. Abort stops
                    ' the whole sequence (3), Cancel cancels (1), and Retry returns 2 before any
                    ' scan record has been made.
                    Select Case ShowScanInstructions(drCompNet, bConnectionTypeX, bHighZ, bConnectionTypeXY, Not bSequenceScan, bFirstComponent)
                        Case DialogResult.Abort
                            m_StopScanning = True
                            Return 3
                        Case DialogResult.Cancel
                            m_CancelScanning = True
                            Return 1
                        Case DialogResult.Retry
                            Return 2
                    End Select
                End If

                ' Pop up short check for pin1 if neccessary
                If bConnectionTypeX = True And bHighZ = False Then
                    ' Asked only for relay-switched components that are not probed. Cancelling the
                    ' short check returns 1 without setting m_CancelScanning.
                    If NeedShortCheck(drCompNet) = True Then
                        Dim formshort As FormShortCheck
                        Dim dr1 As DialogResult

                        formshort = New FormShortCheck(ConvertToLong(drCompNet.Item("CompNetId")), ConvertToString(drCompNet.Item("ShortCheck")))
                        dr1 = ShowModalDialog(formshort, False)
                        If dr1 = DialogResult.Cancel Then
                            Return 1
                        End If
                    End If
                End If

                ' The current sequence row chooses the pins. A Components row takes every pin.
                ' Otherwise the Top or Bottom side uses TopPin or BottomPin, where All takes every
                ' pin and any other value selects that one PinNumber. Pins always come in
                ' OrderNumber order, which is the order the loop below probes them.
                If ConvertToString(drPin.Item("Type")) = "Components" Then
                    sSql = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(drCompNet.Item("CompNetId")) & " ORDER BY OrderNumber"
                ElseIf (ConvertToString(drPin.Item("Side")) = "Top") Then
                    If (ConvertToString(drCompNet.Item("TopPin")) = "All") Then
                        sSql = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(drCompNet.Item("CompNetId")) & " ORDER BY OrderNumber"
                    Else
                        sSql = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(drCompNet.Item("CompNetId")) & " AND PinNumber = " & ConvertToString(drCompNet.Item("TopPin")) & " ORDER BY OrderNumber"
                    End If
                Else
                    If (ConvertToString(drCompNet.Item("BottomPin")) = "All") Then
                        sSql = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(drCompNet.Item("CompNetId")) & " ORDER BY OrderNumber"
                    Else
                        sSql = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(drCompNet.Item("CompNetId")) & " AND PinNumber = " & ConvertToString(drCompNet.Item("BottomPin")) & " ORDER BY OrderNumber"
                    End If
                End If

                dtPin = New DataTable
                g_Pin.ExecuteQuery(sSql, dtPin)

                'Get the component name for the status
                m_StatusCompMsg = RTrim(ConvertToString(drCompNet.Item("Name")))

                ' With no matching pins the component counts as done (0) with deviation 999.0. No
                ' scan record is made and no motion happens.
                If (dtPin.Rows.Count < 1) Then
                    dtPin.Clear()
                    dtPin.Dispose()
                    dtPin = Nothing

                    drConn = Nothing

                    Return 0
                End If

                ' sPinList from the stimulus is shown in every status message of the range loop.
                g_Dorrovel.GetStimulusInfo(iStimulusId, stimulusRangeNumber, sPinList, referenceFN, bOpenCheck, cbytes)

                If (ConvertToBoolean(arrScan(10)) = False) Then
                    ' The scan record ties every signature made below to the component, serial
                    ' number, operator, scan time, shorts, stimulus and sequence scan. An id of 0
                    ' means it could not be made, and the scan is cancelled.
                    g_Dorrovel.NewScanId = CreateScanRecord(ConvertToLong(drCompNet.Item("CompNetId")), m_SerialNumber, txtOperator.Text, m_ScanDateTime, g_Shorts, iStimulusId, lSeqScanId)

                    If (g_Dorrovel.NewScanId = 0) Then
                        DisplayMessage("Unable to create Scan record.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Scanning", True)
                        g_ScanInProcess = False
                        m_CancelScanning = True
                        Return 1
                    End If
                End If

                If (bHighZ = True) Then
                    ' Both missing-height messages are shown before returning, so the operator
                    ' learns of every untaught height in one pass.
                    SetZs(drCompNet, dup, duseq, duz2)

                    If (duseq = 0.0) Then
                        DisplayMessage("Please set Z Sequence Down. " & _
                                       "Select the Teach Height tab on the Prober pane " & _
                                       "and set the Z Sequence Down position.", _
                                       MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Scanning", False)
                    End If

                    If (dup = 0.0) Then
                        DisplayMessage("Please set Z Sequence Up. " & _
                                       "Select the Teach Height tab on the Prober pane " & _
                                       "and set the Z Sequence Up position.", _
                                       MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Scanning", False)
                    End If

                    If duseq = 0.0 Or dup = 0.0 Then
                        g_ScanInProcess = False
                        m_CancelScanning = True
                        Return 1
                    End If
                Else
                    If (g_Prober IsNot Nothing) Then

                        ' Without prober scanning, MoveZZPosition is called with 0, 0 before any
                        ' pin. An error is only reported and the scan goes on.
                        perr = g_Prober.MoveZZPosition(0, 0, TaltaRio.Prober.ProberSlot.PROBER_SLOT_Z, False, False)

                        If (perr <> TaltaRio.Prober.ProberError.PROBER_ERROR_SUCCESS) Then
                            DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkOnly, "Scan Component", True)
                        End If
                    End If

                End If

                If (ConvertToBoolean(drCompNet.Item("Grid")) = True) Then
                    ' Grid components show their per-pin results on the grid tab, drawn inside the
                    ' range loop.
                    g_Dorrovel.SelectTab("tabGrid")
                End If

                ' The body writes to index itself. A PromptPin retry, a PromptRange retry and a
                ' finish-prompt retry lower it and set bChangePinRange. The Next then raises it by
                ' one before the rewind below runs.
                For index As Integer = 0 To dtPin.Rows.Count - 1

                    'Get the next connection.

                    bNeedPinScan = False

                    ' Rewind trace for a pin retry at index 3: index drops to 2 and Next brings it
                    ' back to 3. The Do loop then steps to 2 and stops there if row 2 has ScanPin
                    ' set; otherwise it keeps going down, at most to row 0. A range retry
                    ' subtracts 2 instead, so from index 3 the rewind reaches index 1.
                    If (bChangePinRange = True) Then
                        If (index >= 0) Then
                            ' Finish-prompt retry on the last of 4 pins: index 3 becomes 2 and
                            ' Next makes it 3. This line adds one to make 4, and the Do loop steps
                            ' back to 3, so the last pin is scanned again.
                            If (bJustCheckSignal = True) Then
                                index += 1
                                bJustCheckSignal = False
                            End If

                            Do
                                index -= 1
                                If (index >= 0) Then
                                    drConn = dtPin.Rows.Item(index)
                                End If
                            Loop Until (((index <= 0) Or (ConvertToBoolean(drConn.Item("ScanPin")) = True)))

                            If (index < 0) Then
                                index = 0
                                drConn = dtPin.Rows.Item(index)
                            End If
                        Else
                            index = 0
                            drConn = dtPin.Rows.Item(index)
                        End If

                        bChangePinRange = False
                    Else
                        drConn = dtPin.Rows.Item(index)
                    End If

                    ' Checked after drConn is chosen. A stop or cancel raised during the previous
                    ' pin, including by UI events handled in the range loop, ends the pin loop
                    ' before any hardware is touched for the next pin.
                    If (m_StopScanning = True) Or (m_CancelScanning = True) Then
                        Exit For
                    End If

                    ' Only enabled ranges are scanned, in RangeNumber order. The first one is what
                    ' PromptPin receives.
                    sSql = "SELECT * FROM Ranges WHERE PinId = " & ConvertToString(drConn.Item("PinId")) & " AND Enable = True ORDER BY RangeNumber"

                    dtRange = New DataTable

                    If g_Range.ExecuteQuery(sSql, dtRange) Then
                        If Not dtRange Is Nothing Then
                            If (dtRange.Rows.Count > 0) Then
                                drRange = dtRange.Rows.Item(0)

                                ' A pin is scanned only when ScanPin is set and, for prober
                                ' scanning, when its first probe has nonzero X and Y. Any other
                                ' pin goes to the Else branch below, which at most stores a zeroed
                                ' signature for a lone High range.
                                If (ConvertToBoolean(drConn.Item("ScanPin")) = True) And ((bHighZ = False) Or ((ConvertToDouble(drConn.Item("Z1X")) <> 0.0) And (ConvertToDouble(drConn.Item("Z1Y")) <> 0.0))) Then

                                    ' Operator-placed probing. PromptForRanges decides whether the
                                    ' operator is prompted once for the pin here or once per range
                                    ' inside the range loop.
                                    If (bHighZ = False) And (bConnectionTypeX = False) And (bConnectionTypeXY = False) Then

                                        bPromptRange = PromptForRanges(ConvertToLong(drConn.Item("PinId")))

                                        If (bPromptRange = False) Then
                                            objInst = New ClsBase(gDatabaseObject, "ComponentInstructions", "InstId")

                                            ' Abort and Cancel end the pin loop. Retry rewinds to
                                            ' the previous scanned pin without reading this one.
                                            Select Case PromptPin(drCompNet, drConn, drRange)
                                                Case DialogResult.Abort
                                                    m_StopScanning = True
                                                    Exit For
                                                Case DialogResult.Cancel
                                                    m_CancelScanning = True
                                                    Exit For
                                                Case DialogResult.Retry
                                                    index -= 1
                                                    bChangePinRange = True
                                            End Select
                                        End If
                                    Else
                                        ' With prober or relay switching, a Pause pin shows its
                                        ' stored instructions before scanning. Cancel cancels the
                                        ' whole scan.
                                        If (ConvertToBoolean(drConn.Item("Pause")) = True) Then

                                            bin = Nothing
                                            objPinInstructions = New ClsBase(gDatabaseObject, "PinInstructions", "InstId")
                                            If Not (objPinInstructions Is Nothing) Then

                                                If (objPinInstructions.SetDataTable("SELECT * FROM PinInstructions WHERE PinId = " & ConvertToString(drConn.Item("PinId"))) = True) Then
                                                    If (objPinInstructions.GetDataTable(dtInstructions) = True) Then
                                                        If Not (dtInstructions Is Nothing) Then
                                                            If (dtInstructions.Rows.Count = 1) Then
                                                                ' Only a single instructions row is used. The
                                                                ' Instructions field holds Unicode text as bytes,
                                                                ' which is decoded into the form's Tag.
                                                                bin = ConvertToByteArray(dtInstructions.Rows.Item(0).Item("Instructions"))
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If

                                            formInstructions = New FormInstructions
                                            If (bin Is Nothing = False) Then
                                                formInstructions.Tag = System.Text.Encoding.Unicode.GetString(bin)
                                            End If
                                            formInstructions.Text = "Pin Instructions"
                                            dr = ShowModalDialog(formInstructions, False)
                                            If (dr = DialogResult.Cancel) Then
                                                m_CancelScanning = True
                                                Exit For
                                            End If
                                        End If
                                    End If

                                    ' Skips reading this pin when a retry was just requested. The
                                    ' rewind itself happens on the next pass of the pin loop.
                                    If (bChangePinRange = False) Then

                                        'This is for status update
                                        m_StatusPinMsg = RTrim(ConvertToString(drConn.Item("PinNumber"))) & "(" & RTrim(ConvertToString(drConn.Item("Name"))) & ")"

                                        ' With a signature tester attached, the signal is grounded
                                        ' and this pin's outputs are set before any probe moves. A
                                        ' failure ends the pin loop as a hardware failure.
                                        If Not (g_Tracker Is Nothing) Then

                                            'Set the ground
                                            If (SetSignalOn(False) = False) Then
                                                bNeedRangeScan = True
                                                Exit For
                                            End If

                                            If (SetOutput(drConn, False) = False) Then
                                                bNeedRangeScan = True
                                                Exit For
                                            End If

                                        End If

                                        ' -----------------------------------------------------------------------------------------------------------------
                                        ' then we go to the z down point for the pin which starts the scan
                                        ' -----------------------------------------------------------------------------------------------------------------
                                        If (bHighZ = True) Then

                                            If (isPinChangeMove = True) Then
                                                dZUp = dup
                                                isPinChangeMove = False
                                            Else
                                                dZUp = duz2
                                            End If

                                            If (bNeedPinScan = True) Then
                                                dZ1Down = dup
                                                dZ2Down = dup
                                            Else
                                                ' A pin's own Z1Z or Z2Z replaces Z Sequence Down
                                                ' when it is nonzero. For example, Z1Z 0 with Z2Z
                                                ' 1.5 gives dZ1Down = duseq and dZ2Down = 1.5.
                                                If (ConvertToDouble(drConn.Item("Z1Z")) = 0.0) Then
                                                    dZ1Down = duseq
                                                Else
                                                    dZ1Down = ConvertToDouble(drConn.Item("Z1Z"))
                                                End If

                                                If (ConvertToDouble(drConn.Item("Z2Z")) = 0.0) Then
                                                    dZ2Down = duseq
                                                Else
                                                    dZ2Down = ConvertToDouble(drConn.Item("Z2Z"))
                                                End If
                                            End If

                                            ' Only the first pin may ask to move to the change
                                            ' position. It always does so for the first component
                                            ' of the run; otherwise the sequence row's ZHomeComp
                                            ' decides. The correction step count comes from the
                                            ' component for the first pin and from the pin for
                                            ' later pins.
                                            If (bFirstPin = True) Then
                                                If (bFirstComponent = True) Then
                                                    bMoveToChange = True
                                                Else
                                                    bMoveToChange = ConvertToBoolean(drPin.Item("ZHomeComp"))
                                                End If

                                                iCorrectionSteps = ConvertToInteger(drCompNet.Item("CorrectionSteps"))
                                            Else
                                                bMoveToChange = False
                                                iCorrectionSteps = ConvertToInteger(drConn.Item("CorrectionSteps"))
                                            End If

                                            'Skip the move of a probe that is already in place
                                            If (ConvertToDouble(drConn.Item("Z1X")) = dComp1X) And (ConvertToDouble(drConn.Item("Z1Y")) = dComp1Y) And (dZ1Down = dComp1Z) Then
                                                ' A probe counts as in place only when its X, Y and
                                                ' down height all match exactly the values saved
                                                ' after the last successful move.
                                                bChangeCond1 = False
                                            Else
                                                bChangeCond1 = True
                                            End If

                                            If (ConvertToDouble(drConn.Item("Z2X")) = dComp2X) And (ConvertToDouble(drConn.Item("Z2Y")) = dComp2Y) And (dZ2Down = dComp2Z) Then
                                                bChangeCond2 = False
                                            Else
                                                bChangeCond2 = True
                                            End If

                                            ' The probes go to the pin's two XY points with dZUp
                                            ' as lift height and dZ1Down and dZ2Down as down
                                            ' heights. The change flags say which probe has a new
                                            ' target. A False result is a motion failure and ends
                                            ' the pin loop.
                                            If (g_Dorrovel.DoScanPinZZXYXYZZMove(bMoveToChange, dZUp, dZUp, ConvertToDouble(drConn.Item("Z1X")), _
                                                                                     ConvertToDouble(drConn.Item("Z1Y")), _
                                                                                     ConvertToDouble(drConn.Item("Z2X")), ConvertToDouble(drConn.Item("Z2Y")), _
                                                                                     dZ1Down, dZ2Down, iCorrectionSteps, _
                                                                                     bChangeCond1, bChangeCond2, _
                                                                                     bNeedPinScan) = False) Then

                                                bNeedRangeScan = True
                                                Exit For
                                            End If

                                            ' then save the positions for the next test pin

                                            dComp1X = ConvertToDouble(drConn.Item("Z1X"))
                                            ' These values are saved only after a successful move,
                                            ' so a probe is never marked as in place at a position
                                            ' it did not reach.
                                            dComp1Y = ConvertToDouble(drConn.Item("Z1Y"))
                                            dComp1Z = dZ1Down

                                            dComp2X = ConvertToDouble(drConn.Item("Z2X"))
                                            dComp2Y = ConvertToDouble(drConn.Item("Z2Y"))
                                            dComp2Z = dZ2Down
                                        Else
                                            ' Without the prober, a relay-switched component
                                            ' routes this pin through its test relay before the
                                            ' ranges are read.
                                            If (g_Tracker IsNot Nothing) Then
                                                If (bConnectionTypeX = True) Then
                                                    If (g_Tracker IsNot Nothing) Then
                                                        If SetTestRelay(drConn) = False Then
                                                            bNeedRangeScan = True
                                                            Exit For
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If

                                        'Init the z axis to make sure it does not disconnect 
                                        g_Dorrovel.DoScanZMotorPower(False)

                                        ' drRange is reused as the loop variable, so the row given
                                        ' to PromptPin is replaced by each enabled range in turn.
                                        ' DoEvents keeps the form responsive and can let UI events
                                        ' raise the stop flag checked below.
                                        For Each drRange In dtRange.Rows

                                            Application.DoEvents()

                                            ' A blank Tester means the signature tester, with
                                            ' system number 0. Any other name is an external
                                            ' instrument whose number comes from
                                            ' GetRangeSystemNumber and later chooses the grid,
                                            ' waveform and drawing behaviour.
                                            If (ConvertToString(drRange("Tester")).Trim() = "") Then
                                                m_Tester = "Tracker"
                                                rangeNumber = 0
                                            Else
                                                m_Tester = ConvertToString(drRange("Tester")).Trim()
                                                rangeNumber = GetRangeSystemNumber(drRange)
                                            End If

                                            If (m_StopScanning = True) Then
                                                Exit For
                                            End If

                                            If (bPromptRange = True) Then
                                                ' Abort and Cancel leave only the range loop; the
                                                ' pin loop ends at its stop check when the next pin
                                                ' is chosen. Retry subtracts 2 from index before
                                                ' leaving, which sends the rewind two places back.
                                                Select Case PromptRange(drCompNet, drConn, drRange)
                                                    Case DialogResult.Abort
                                                        m_StopScanning = True
                                                        Exit For
                                                    Case DialogResult.Cancel
                                                        m_CancelScanning = True
                                                        Exit For
                                                    Case DialogResult.Retry
                                                        index = index - 2
                                                        bChangePinRange = True

                                                        Exit For
                                                End Select
                                            End If

                                            ' The status line names the component, pin, range and
                                            ' stimulus pin list. With a scan list path, only the
                                            ' text after the last backslash is shown:
                                            ' lists\board.lst gives board.lst. A path with no
                                            ' backslash is shown whole, because LastIndexOf
                                            ' returns -1.
                                            If ((m_Tester <> "Tracker") And (m_Tester <> "")) Then

                                                If (sScanPath.Length > 0) Then
                                                    infile = sScanPath.Substring(sScanPath.LastIndexOf("\") + 1)
                                                    g_Dorrovel.SetStatusMessage(m_StatusMsg & m_StatusCompMsg & ", " & m_StatusPinMsg & ", " & g_ExternalRangeCreateName(drRange) & " Scan List: " & infile & ", " & sPinList, False)
                                                Else
                                                    g_Dorrovel.SetStatusMessage(m_StatusMsg & m_StatusCompMsg & ", " & m_StatusPinMsg & ", " & g_ExternalRangeCreateName(drRange) & ", " & sPinList, False)
                                                End If
                                            Else
                                                If (sScanPath.Length > 0) Then
                                                    infile = sScanPath.Substring(sScanPath.LastIndexOf("\") + 1)
                                                    g_Dorrovel.SetStatusMessage(m_StatusMsg & m_StatusCompMsg & ", " & m_StatusPinMsg & ", " & ConvertToString(drRange.Item("RangeNumber")) & ", " & g_RangeCreateName(ConvertToString(drRange("Voltage")), ConvertToString(drRange("Resistance")), ConvertToString(drRange("Frequency"))) & " Scan List: " & infile & ", " & sPinList, False)
                                                Else
                                                    g_Dorrovel.SetStatusMessage(m_StatusMsg & m_StatusCompMsg & ", " & m_StatusPinMsg & ", " & ConvertToString(drRange.Item("RangeNumber")) & ", " & g_RangeCreateName(ConvertToString(drRange("Voltage")), ConvertToString(drRange("Resistance")), ConvertToString(drRange("Frequency"))) & ", " & sPinList, False)
                                                End If
                                            End If

                                            If (bHighZ = True) Then
                                                ' Each prober range sets its two prober commons and
                                                ' then applies its prober settings before the
                                                ' reading. Either failure ends the scan as a
                                                ' hardware failure.
                                                perr = g_Prober.SetCommons(ConvertToInteger(drRange.Item("ProberCommon1")), ConvertToInteger(drRange.Item("ProberCommon2")))
                                                If (perr <> TaltaRio.Prober.ProberError.PROBER_ERROR_SUCCESS) Then
                                                    DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkOnly, "Set Prober Commons", True)
                                                    bNeedRangeScan = True
                                                    Exit For
                                                End If

                                                If (g_Dorrovel.SetTHPSettings(drConn, drRange) <> 0) Then
                                                    bNeedRangeScan = True
                                                    Exit For
                                                End If
                                            End If

                                            If ((m_Tester = "Tracker") Or (m_Tester = "")) Then
                                                If (bNeedPinScan = False) Then
                                                    If Not (g_Tracker Is Nothing) Then
                                                        ' Signature-tester setup order for each range:
                                                        ' SetVRF, the pulse generator, then the signature
                                                        ' settings. Relay-switched components then also get
                                                        ' their common relays, and the signal is grounded
                                                        ' again after them.
                                                        If (SetVRF(drRange) = False) Then
                                                            bNeedRangeScan = True
                                                            Exit For
                                                        End If

                                                        If (SetPulseGenerator(drConn) = False) Then
                                                            bNeedRangeScan = True
                                                            Exit For
                                                        End If

                                                        If (SetSignatureSettings(drRange) = False) Then
                                                            bNeedRangeScan = True
                                                            Exit For
                                                        End If

                                                        If (bConnectionTypeX = True) Then
                                                            ' Need to set the test and common relays once
                                                            If (SetCommonRelays(drCompNet, drConn, drRange) = False) Then
                                                                bNeedRangeScan = True
                                                                Exit For
                                                            End If

                                                            'set the ground
                                                            If (SetSignalOn(False) = False) Then
                                                                bNeedRangeScan = True
                                                                Exit For
                                                            End If
                                                        End If
                                                    Else
                                                        ' With no tester attached, the range's Delay in
                                                        ' seconds is waited instead. For example, Delay 0.5
                                                        ' gives Thread.Sleep(500).
                                                        System.Threading.Thread.Sleep(CInt(ConvertToDouble(ConvertToString(drRange.Item("Delay"))) * 1000))
                                                    End If
                                                End If
                                            Else
                                                ' External instruments are set up only when one of
                                                ' the listed activation features is present.
                                                ' Range-level settings are applied first, then the
                                                ' pin, component and sequence settings for this
                                                ' component.
                                                If Activation.GetNFSAFeature() = True Or Activation.GetAccessRFFeature() = True Or Activation.GetL3ScopeFeature() = True Or Activation.GetEMEFeature() = True Or Activation.GetNIScopeFeature() = True Or Activation.GetWorkstationSDKFeature() = True Or Activation.GetPrototypeFeature() = True Then
                                                    If ((m_Tester <> "Tracker") And (m_Tester <> "")) Then
                                                        ' Here is for external that uses sdk
                                                        ' do the virtual range setting
                                                        ExternalSetRangeSettings(drRange)
                                                        ' do the pin. component, sequnce setting
                                                        ExternalSetPinCompSeqSettings(drRange, ConvertToLong(drCompNet.Item("CompNetId")))
                                                    End If
                                                End If

                                            End If


                                            If ((m_Tester = "Tracker") Or (m_Tester = "")) Then
                                                If (bNeedPinScan = True) Then
                                                    GetImage(ConvertToBoolean(drConn.Item("Z1Image")), m_ScanImage, drRange)
                                                Else
                                                    If Not (g_Tracker Is Nothing) Then
                                                        ' For a Drain range, the outputs are discharged
                                                        ' under the same settings, held for general default
                                                        ' 16 in milliseconds, then restored. The settings
                                                        ' are applied again before the reading.
                                                        If (ConvertToBoolean(drRange("Drain"))) Then

                                                            ' Set power the same as the reading but with outputs discharged
                                                            SetOutput(drConn, True)
                                                            If (SetSignatureSettings(drRange) = False) Then
                                                                bNeedRangeScan = True
                                                                Exit For
                                                            End If

                                                            System.Threading.Thread.Sleep(ConvertToInteger(arrGeneral(16)))

                                                            SetOutput(drConn, False)
                                                            If (SetSignatureSettings(drRange) = False) Then
                                                                bNeedRangeScan = True
                                                                Exit For
                                                            End If
                                                        End If

                                                        ' QuerySignature takes the reading. m_TrackerSigData
                                                        ' is the buffer that IsOpen inspects in the open
                                                        ' check below.
                                                        If (QuerySignature(drRange) = False) Then
                                                            bNeedRangeScan = True
                                                            Exit For
                                                        End If
                                                    End If
                                                End If
                                            End If

                                            ' Re-Check for open , post re-check
                                            If (bHighZ = True) And (bNeedPinScan = False) Then
                                                If ((m_Tester = "Tracker") Or (m_Tester = "")) Then
                                                    If Not (g_Tracker Is Nothing) Then
                                                        ' and the open check is performed
                                                        Select Case sOpenCheckType
                                                            ' Type 0 skips the recheck. Type 1 lowers both
                                                            ' probes once by OpenReCheckDepth and reads again if
                                                            ' the reading is open. Type 2 instead repeats a lift
                                                            ' to Z Sequence Up and a deeper touch-down as many
                                                            ' times as general default 12 says, then reads
                                                            ' again. The second reading is kept whether or not
                                                            ' it is still open.
                                                            Case OpenCheckType(0)
                                                                GoTo PinChange_ConnectDone
                                                            Case OpenCheckType(1)
                                                                ' if an open is detected, move Z lower by the recheck depth
                                                                ' and redo the test.
                                                                If (IsOpen(m_TrackerSigData) = True) Then
                                                                    g_Dorrovel.DoScanZMotorPower(True)

                                                                    ' Depth example: dZ1Down 2.0 with OpenReCheckDepth
                                                                    ' 0.25 sends probe 1 to 1.75, and probe 2 is lowered
                                                                    ' by the same depth from dZ2Down.
                                                                    If (g_Dorrovel.DoScanPinZZDown((dZ1Down - ConvertToDouble(drCompNet.Item("OpenReCheckDepth"))), (dZ2Down - ConvertToDouble(drCompNet.Item("OpenReCheckDepth")))) = False) Then
                                                                        bNeedRangeScan = True
                                                                        Exit For
                                                                    End If

                                                                    g_Dorrovel.DoScanZMotorPower(False)

                                                                    ' The prober settings are applied again after the Z
                                                                    ' move, before the signature is read a second time.
                                                                    If (g_Dorrovel.SetTHPSettings(drConn, drRange) <> 0) Then
                                                                        bNeedRangeScan = True
                                                                        Exit For
                                                                    End If

                                                                    ' requery the signature at new elevation 
                                                                    If (QuerySignature(drRange) = False) Then
                                                                        bNeedRangeScan = True
                                                                        Exit For
                                                                    End If
                                                                End If

                                                                GoTo PinChange_ConnectDone
                                                            Case OpenCheckType(2)

                                                                ' if open, repeat the move up and the move down by the recheck depth
                                                                ' if not open then move on to the next range
                                                                If (IsOpen(m_TrackerSigData) = True) Then
                                                                    g_Dorrovel.DoScanZMotorPower(True)

                                                                    ' With general default 12 at 0 the body never runs,
                                                                    ' and the second reading is taken without another
                                                                    ' touch-down. Exit For here leaves only this loop,
                                                                    ' so bNeedRangeScan is checked right after it to
                                                                    ' leave the range loop too.
                                                                    For num1 As Integer = 1 To ConvertToInteger(arrGeneral(12))

                                                                        ' drive tip up to the base elevation
                                                                        g_Dorrovel.DoScanPinZUp(dup)

                                                                        If (g_Dorrovel.DoScanPinZZDown((dZ1Down - ConvertToDouble(drCompNet.Item("OpenReCheckDepth"))), (dZ2Down - ConvertToDouble(drCompNet.Item("OpenReCheckDepth")))) = False) Then
                                                                            bNeedRangeScan = True
                                                                            Exit For
                                                                        End If

                                                                    Next

                                                                    If bNeedRangeScan = True Then Exit For

                                                                    g_Dorrovel.DoScanZMotorPower(False)

                                                                    If (g_Dorrovel.SetTHPSettings(drConn, drRange) <> 0) Then
                                                                        bNeedRangeScan = True
                                                                        Exit For
                                                                    End If

                                                                    ' requery the signature at new elevation 
                                                                    If (QuerySignature(drRange) = False) Then
                                                                        bNeedRangeScan = True
                                                                        Exit For
                                                                    End If
                                                                End If

                                                                GoTo PinChange_ConnectDone
                                                        End Select
                                                    End If
                                                End If
                                            End If

' Every open-check branch jumps here. External ranges and non-prober scans reach this point
' directly.
PinChange_ConnectDone:

                                            ' External readings are queried only here, under the
                                            ' same activation check as their setup above.
                                            If Activation.GetNFSAFeature() = True Or Activation.GetL3ScopeFeature() = True Or Activation.GetAccessRFFeature() = True Or Activation.GetEMEFeature() = True Or Activation.GetNIScopeFeature() = True Or Activation.GetWorkstationSDKFeature() = True Or Activation.GetPrototypeFeature() = True Then
                                                If ((m_Tester <> "Tracker") And (m_Tester <> "")) Then

                                                    ' Here is for external that uses sdk
                                                    ' do the hardware query signature, and get back the reading
                                                    ExternalQueryRange(drRange)
                                                End If
                                            End If

                                            picScanningSignature.Refresh()

                                            ' Grid components get one square per reading at the
                                            ' first probe's XY, sized by PinSpacing converted from
                                            ' microns to the current unit. Signature-tester ranges
                                            ' have rangeNumber 0 and draw nothing here.
                                            If (ConvertToBoolean(drCompNet.Item("Grid")) = True) Then
                                                If (rangeNumber > 0) Then
                                                    g_Dorrovel.DrawGridSquare(rangeNumber, ConvertToDouble(drConn.Item("Z1X")), ConvertToDouble(drConn.Item("Z1Y")), m_ExternalReading, Val(g_Dorrovel.ConvertUOM(Val(ConvertToString(drCompNet.Item("PinSpacing"))), "Microns", g_Dorrovel.m_UnitOfMeasure)), False)
                                                End If
                                            Else
                                                ' For a non-grid component, instruments that report
                                                ' waveform readings draw one square per pin at the
                                                ' first probe's position, labelled with
                                                ' m_ExternalReading.
                                                If ((g_External IsNot Nothing) AndAlso g_External.SupportsWaveformReadings(rangeNumber)) Then
                                                    If (ConvertToBoolean(drCompNet.Item("Grid")) = False) Then
                                                        If (ConvertToBoolean(arrScan(15)) = True) Then
                                                            g_Dorrovel.GetComponentCenter(drCompNet, dCenterX, dCenterY, False, False, 0.0, 0.0)
                                                            g_Dorrovel.DrawImageSquare(rangeNumber, ConvertToDouble(drConn.Item("Z1X")), ConvertToDouble(drConn.Item("Z1Y")), m_ExternalReading.ToString(), m_ExternalReading, 0.0, False, False, True, Nothing, False)
                                                        End If
                                                    End If
                                                End If

                                            End If

                                            If ((m_Tester = "Tracker") Or (m_Tester = "")) Then
                                                If Not (g_Tracker Is Nothing) Then
                                                    ' Signature-tester readings are drawn only while tab
                                                    ' index 1 is selected. They are stored against the
                                                    ' current scan id unless scan default 10 suppresses
                                                    ' records.
                                                    If (TabControl.SelectedIndex = peTabIndex.TabScanning) Then
                                                        Using gSig As System.Drawing.Graphics = picScanningSignature.CreateGraphics()
                                                            DrawGraticuleAndSignature(picScanningSignature, gSig, drRange)
                                                        End Using
                                                    End If

                                                    If (ConvertToBoolean(arrScan(10)) = False) Then
                                                        _CreateSignatureRecord(drRange, bHighZ)
                                                    End If

                                                    bComponentScan = True
                                                End If
                                            Else
                                                ' An external reading is drawn with three settings
                                                ' rows found by the tester's system number: the
                                                ' pin's, the component's and the current sequence's.
                                                ' Each is the first matching row. The temporary
                                                ' tables are released right after drawing.
                                                compId = GetSystemNumber(ConvertToString(drRange.Item("Tester")))

                                                ' get the pin range setting external
                                                sSql = "SELECT * FROM PinExternals WHERE PinId = " & ConvertToLong(drRange.Item("PinId")).ToString & " AND ExternalNumber = " & compId.ToString
                                                dtPinExternal = New DataTable()
                                                drPinExternal = Nothing

                                                If g_PinExternal.ExecuteQuery(sSql, dtPinExternal) = True Then
                                                    If dtPinExternal IsNot Nothing Then
                                                        If dtPinExternal.Rows.Count > 0 Then
                                                            drPinExternal = dtPinExternal.Rows.Item(0)
                                                        End If
                                                    End If
                                                End If

                                                ' get the component range setting
                                                sSql = "SELECT * FROM ComponentExternals WHERE CompNetId = " & ConvertToString(drCompNet.Item("CompNetId")) & " AND ExternalNumber = " & compId.ToString
                                                dtCompExternal = New DataTable()
                                                drCompExternal = Nothing

                                                If g_CompExternal.ExecuteQuery(sSql, dtCompExternal) = True Then
                                                    If dtCompExternal IsNot Nothing Then
                                                        If dtCompExternal.Rows.Count > 0 Then
                                                            drCompExternal = dtCompExternal.Rows.Item(0)
                                                        End If
                                                    End If
                                                End If

                                                ' get the sequence range setting
                                                sSql = "SELECT * FROM SequenceExternals WHERE SeqId = " & g_Sequence.GetId() & " AND ExternalNumber = " & compId.ToString
                                                dtSeqExternal = New DataTable()
                                                drSeqExternal = Nothing

                                                If g_SeqExternal.ExecuteQuery(sSql, dtSeqExternal) = True Then
                                                    If dtSeqExternal IsNot Nothing Then
                                                        If dtSeqExternal.Rows.Count > 0 Then
                                                            drSeqExternal = dtSeqExternal.Rows.Item(0)
                                                        End If
                                                    End If
                                                End If

                                                Using gExt As System.Drawing.Graphics = picScanningSignature.CreateGraphics()
                                                    DrawExternalGraticuleAndSignature(picScanningSignature, gExt, 0, 0, drRange, drPinExternal, drCompExternal, drSeqExternal, 0)
                                                End Using
                                                dtPinExternal.Clear()
                                                dtPinExternal.Dispose()
                                                dtPinExternal = Nothing

                                                dtCompExternal.Clear()
                                                dtCompExternal.Dispose()
                                                dtCompExternal = Nothing

                                                dtSeqExternal.Clear()
                                                dtSeqExternal.Dispose()
                                                dtSeqExternal = Nothing

                                                If (ConvertToBoolean(arrScan(10)) = False) Then
                                                    ' Skipped under scan default 10, like the
                                                    ' signature-tester record above.
                                                    CreateExternalSignatureRecord(drRange, bHighZ)
                                                End If

                                            End If
                                        Next

                                        ' bFirstPin is cleared only after a pin finishes without a
                                        ' rewind, so a retried first pin keeps the first-pin move
                                        ' and correction steps.
                                        If (bChangePinRange = False) Then
                                            drRange = Nothing
                                            ' A failure inside the range loop only left that loop.
                                            ' This carries it out of the pin loop as well.
                                            If (bNeedRangeScan = True) Then
                                                Exit For
                                            End If

                                            bFirstPin = False
                                        End If
                                    End If

                                    dtRange.Clear()
                                    dtRange.Dispose()
                                    dtRange = Nothing
                                Else
                                    ' An unscanned pin still gets a zeroed signature record when
                                    ' its only range, enabled or not, is a High resistance range.
                                    If ((m_Tester = "Tracker") Or (m_Tester = "")) Then
                                        If Not (g_Tracker Is Nothing) Then
                                            If (ConvertToBoolean(arrScan(10)) = False) Then
                                                sSql = "SELECT * FROM Ranges WHERE PinId = " & ConvertToString(drConn.Item("PinId")) & " ORDER BY RangeNumber"

                                                dtRange = New DataTable

                                                If g_Range.ExecuteQuery(sSql, dtRange) Then
                                                    If (Not dtRange Is Nothing) Then
                                                        If (dtRange.Rows.Count = 1) Then
                                                            drRange = dtRange.Rows.Item(0)
                                                            If (ConvertToString(drRange.Item("Resistance")) = "High") Then
                                                                ' zero out the tracker data buffer
                                                                For num1 As Integer = 0 To 199
                                                                    m_TrackerSigData(num1) = 0
                                                                Next

                                                                _CreateSignatureRecord(drRange, bHighZ)
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If

                                    End If
                                End If
                            End If

                            'Get all high impedance ranges for this pin and create signatures if necessary
                            sSql = "SELECT * FROM Ranges WHERE PinId = " & ConvertToString(drConn.Item("PinId")) & " AND Enable = False AND Resistance = 'High' ORDER BY RangeNumber"

                            dtRange = New DataTable
                            If g_Range.ExecuteQuery(sSql, dtRange) Then
                                If (Not dtRange Is Nothing) Then
                                    For Each drRange In dtRange.Rows

                                        For num1 As Integer = 0 To 199
                                            m_TrackerSigData(num1) = 0
                                        Next

                                        _CreateSignatureRecord(drRange, bHighZ)

                                    Next

                                End If
                            End If
                        End If

                        ' Operator-placed scanning only. After each pin there is a beep when
                        ' general default 6 is the text True, and on the last pin the operator is
                        ' asked whether the component is finished.
                        If (bChangePinRange = False) And (bHighZ = False) And (bConnectionTypeX = False) And (bConnectionTypeXY = False) Then
                            If (arrGeneral(6) = "True") Then
                                Beep()
                            End If

                            If index = dtPin.Rows.Count - 1 Then
                                ' Retry here scans the last pin again by the route traced at the
                                ' top of the loop. Abort and Cancel end the pin loop.
                                Select Case PromptFinishComponentScan(ConvertToString(drCompNet.Item("Name")), drConn)
                                    Case DialogResult.Abort
                                        m_StopScanning = True
                                        Exit For
                                    Case DialogResult.Cancel
                                        m_CancelScanning = True
                                        Exit For
                                    Case DialogResult.Retry
                                        index -= 1
                                        bJustCheckSignal = True
                                        bChangePinRange = True
                                End Select
                            End If
                        End If
                    End If

                    'Init the z axis to make sure it does not disconnect 

                    g_Dorrovel.DoScanZMotorPower(True)

                Next

                ' After a prober scan, the signal is switched back on, both commons are set to 0,
                ' and the 24V and 5V drives 1 and 2 are disabled. Prober errors here are only
                ' shown, while a failed SetSignalOn counts as a hardware failure.
                If (bHighZ = True) Then
                    ' Set the signal back to on
                    If Not (g_Tracker Is Nothing) Then
                        If (SetSignalOn(True) = False) Then
                            bNeedRangeScan = True
                        End If
                    End If

                    ' Set the commons to 0 before leaving the component
                    If (g_Prober IsNot Nothing) Then
                        perr = g_Prober.SetCommons(0, 0)
                        If (perr <> TaltaRio.Prober.ProberError.PROBER_ERROR_SUCCESS) Then
                            DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkOnly, "Scan Component Set Commons", True)
                        End If

                        perr = g_Prober.DriveEnable24V(1, False, False, False, False)
                        If (perr <> TaltaRio.Prober.ProberError.PROBER_ERROR_SUCCESS) Then
                            DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkOnly, "Scan Component Drive Enable", True)
                        End If

                        perr = g_Prober.DriveEnable5V(1, False, False, False, False)
                        If (perr <> TaltaRio.Prober.ProberError.PROBER_ERROR_SUCCESS) Then
                            DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkOnly, "Scan Component Drive Enable", True)
                        End If

                        perr = g_Prober.DriveEnable24V(2, False, False, False, False)
                        If (perr <> TaltaRio.Prober.ProberError.PROBER_ERROR_SUCCESS) Then
                            DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkOnly, "Scan Component Drive Enable", True)
                        End If

                        perr = g_Prober.DriveEnable5V(2, False, False, False, False)
                        If (perr <> TaltaRio.Prober.ProberError.PROBER_ERROR_SUCCESS) Then
                            DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkOnly, "Scan Component Drive Enable", True)
                        End If
                    End If
                End If

                ' Reset the test relays back to nothing
                If (bConnectionTypeX = True) Then
                    ' Relay-switched components leave the test relay at 0, A and the commons at 0,
                    ' 0 when the component is done.
                    If Not (g_Tracker Is Nothing) Then

                        ' Reset X Connection Mode
                        If (SetTestRelay(0, "A") = False) Then
                            bNeedRangeScan = True
                        End If

                        'Reset the common relays back to nothing
                        If (SetCommonRelays(0, 0) = False) Then
                            bNeedRangeScan = True
                        End If
                    End If
                End If

                dtPin.Clear()
                dtPin.Dispose()
                dtPin = Nothing

                drConn = Nothing

                ' Any hardware failure stops the whole sequence, clears the status line and
                ' returns 1 with deviation 999.0. No comparison is made.
                If (bNeedRangeScan = True) Then
                    dComponentDeviation = 999.0
                    m_StopScanning = True
                    g_Dorrovel.SetStatusMessage("", False)

                    Return 1
                End If

                ' m_Tester and rangeNumber still hold the values of the last range read, so the
                ' last range's instrument decides which branch compares and draws the result.
                If (m_Tester = "Tracker") Or (m_Tester = "") Then
                    If (ConvertToBoolean(arrScan(10)) = False) Then
                        ' CompareComponentSignatures sets the deviation from the readings stored
                        ' under the new scan id. With scan default 10 set, no records exist and
                        ' the deviation stays 999.0.
                        dComponentDeviation = CompareComponentSignatures(ConvertToLong(drCompNet.Item("CompNetId")), g_Dorrovel.NewScanId)

                        If (ConvertToBoolean(drCompNet.Item("Grid")) = False) Then
                            If (ConvertToBoolean(arrScan(15)) = True) Then

                                g_Dorrovel.GetComponentCenter(drCompNet, dCenterX, dCenterY, False, False, 0.0, 0.0)
                                ' The component's square is drawn again, now with the deviation
                                ' and the component row.
                                g_Dorrovel.DrawImageSquare(0, dCenterX, dCenterY, ConvertToString(drCompNet.Item("Name")), dComponentDeviation, 0.0, ConvertToBoolean(drCompNet.Item("Grid")), False, False, drCompNet, False)
                            End If
                        End If
                    End If
                Else
                    ' External results are compared only when an activation feature is present;
                    ' without one the deviation is forced to 999.0. Instruments with waveform
                    ' readings already drew per-pin squares, so only other instruments get a
                    ' component square.
                    If Activation.GetNFSAFeature() = True Or Activation.GetL3ScopeFeature() = True Or Activation.GetAccessRFFeature() = True Or Activation.GetEMEFeature() = True Or Activation.GetNIScopeFeature() = True Or Activation.GetWorkstationSDKFeature() = True Or Activation.GetPrototypeFeature() = True Then
                        If (ConvertToBoolean(arrScan(10)) = False) Then
                            dComponentDeviation = CompareComponentSignatures(ConvertToLong(drCompNet.Item("CompNetId")), g_Dorrovel.NewScanId)

                            If (ConvertToBoolean(drCompNet.Item("Grid")) = False) Then
                                If (ConvertToBoolean(arrScan(15)) = True) Then
                                    If (g_External IsNot Nothing) AndAlso (Not g_External.SupportsWaveformReadings(rangeNumber)) Then
                                        g_Dorrovel.GetComponentCenter(drCompNet, dCenterX, dCenterY, False, False, 0.0, 0.0)
                                        g_Dorrovel.DrawImageSquare(rangeNumber, dCenterX, dCenterY, ConvertToString(drCompNet.Item("Name")), dComponentDeviation, 0.0, ConvertToBoolean(drCompNet.Item("Grid")), False, False, drCompNet, False)
                                    End If

                                End If
                            End If
                        End If
                    Else
                        dComponentDeviation = 999.0
                    End If

                End If
            Else

                ' A component set not to test is skipped and returns 0. The message appears only
                ' for a single-component scan, not within a sequence.
                If (bSequenceScan = False) Then
                    DisplayMessage("This Component is set to not test. Edit the component and check the Test check box.", MsgBoxStyle.OkOnly, "Scan Component", False)
                End If

            End If

            ' Normal completion clears the status line and returns 0. This also covers components
            ' skipped as not tested.
            g_Dorrovel.SetStatusMessage("", False)

            Return 0
        Catch ex As Exception
            ' The exception is shown to the operator and not rethrown; control falls through to
            ' the common exit below.
            DisplayException(ex)
        End Try

        ' Reached only after an exception, since every other path returns inside the Try. The Z
        ' motor gets the same True power call as after each pin, the status is cleared and 1 is
        ' returned. The stop and cancel flags are left as they were.
        g_Dorrovel.DoScanZMotorPower(True)
        g_Dorrovel.SetStatusMessage("", False)

        Return 1
    End Function

End Class
