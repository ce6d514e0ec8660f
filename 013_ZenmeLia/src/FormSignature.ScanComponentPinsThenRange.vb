Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scans one component: checks its Test flag, runs the alignment and instruction prompts,
    ''' builds the pin and range queries, then walks every enabled range row. For each row it
    ''' positions the probes or prompts the operator, sets up the tracker or an external tester,
    ''' captures and optionally stores a signature, and finally compares the scan against the
    ''' reference. Returns 0 when finished or when there is nothing to scan, 1 on cancel, error or
    ''' exception, 2 on Retry and 3 on Abort. dComponentDeviation is preset to 999 and stays 999
    ''' unless a comparison runs.
    ''' </summary>
    Private Function ScanComponentPinsThenRange(ByVal drCompNet As DataRow, ByVal bSequenceScan As Boolean, ByRef dComponentDeviation As Double, ByVal bFirstComponent As Boolean, ByVal iStimulusId As Integer, ByVal lSeqScanId As Long, Optional ByVal bPrompt As Boolean = True, Optional ByVal SScanPath As String = "") As Integer
        Dim drComp As DataRow = Nothing
        Dim drPin As DataRow = Nothing
        Dim drRange As DataRow = Nothing
        Dim drScanSettings As DataRow = Nothing
        Dim drPrSystem As DataRow = Nothing
        Dim drPinRange As DataRow
        Dim bFirstPlot As Boolean = True
        Dim tblRanges As DataTable
        Dim ClsRangeInstructions As ClsBase
        Dim bHasScanImage As Boolean
        Dim byteInst() As Byte = Nothing
        Dim dZStartHeight As Double = 0
        Dim dZ1Current As Double = 0
        Dim dZ2Current As Double = 0
        Dim dZ1Height As Double
        Dim dZ2Height As Double
        Dim iSystemNumber As Integer
        Dim bFirstPin As Boolean = True
        Dim bZPinDown As Boolean
        ' The last probe coordinates start at -999999 so the first pin never matches them and
        ' always counts as a move. Each scanned pin with ranges then overwrites them.
        Dim dPinZ1X As Double = -999999
        Dim dPinZ1Y As Double = -999999
        Dim dPinZ1Z As Double = -999999
        Dim dPinZ2X As Double = -999999
        Dim dPinZ2Y As Double = -999999
        Dim dPinZ2Z As Double = -999999
        Dim bMovedZ1XY As Boolean = True
        Dim bMovedZ2XY As Boolean = True
        Dim SCurentRow As Integer

        Dim tblRangeInstructions As DataTable = Nothing
        Dim frmInstructs As FormInstructions
        Dim bScanComponentHasShorts As Boolean = False
        Dim bScanComponentHasRanges As Boolean = False
        Dim bError As Boolean = False
        Dim gKeyWireReconnect As Boolean = False
        Dim dOpenShortTime As Double
        Dim bVendor As Boolean = False
        Dim iStimulusId2 As Integer
        Dim strBMPFile As String
        Dim strStimulusName As String = ""
        Dim bSystem As Boolean
        Dim byteImage() As Byte = Nothing
        Dim dComponentCenterX As Double
        Dim dComponentCenterY As Double
        Dim arrGeneralDefault() As String
        Dim arrScanDefault() As String
        Dim iSlopeSimulus2Id As Integer
        Dim strSSimulus2Name As String = ""
        Dim strOpenCheckType As String
        Dim strPinInstroList As String
        Dim strRangeInstroList As String
        Dim PinDatatable As DataTable
        Try
            ' Both default strings are tab-separated, and later code reads fixed indexes from
            ' them. Scan index 10 being false enables the scan and signature records and the
            ' comparison; scan index 15 enables the board drawing; general indexes 12 and 16 give
            ' a repeat count and a sleep time.
            arrGeneralDefault = Split(g_Defaults.GetGeneralDefaults(), vbTab)
            arrScanDefault = Split(g_Defaults.GetScanDefaults(), vbTab)
            dComponentDeviation = 999

            ' A DBNull Test column counts as "test", so only an explicit false skips the scan. The
            ' skip message is shown only for a single-component scan, not inside a sequence.
            If IsDBNull(drCompNet("Test")) = True Or ConvertToBoolean(drCompNet("Test")) = True Then
                g_Sequence.GetCurrentDataRow(drScanSettings)

                ' NewScanId is cleared before anything else so a scan that creates no record
                ' compares against 0 and not against the previous component's scan.
                g_Dorrovel.NewScanId = 0

                ' A True result is handled as a cancel: the cancel flag is raised and 1 is
                ' returned before any probe or instrument is touched. The shorts and ranges flags
                ' handed to this call are the ones every later branch tests.
                If GetConnectionTypePromptAlignment(drCompNet, bScanComponentHasShorts, bScanComponentHasRanges, True) = True Then
                    m_CancelScanning = True
                    Return 1
                End If

                ' On a non-grid component the board drawing first marks the component centre with
                ' its name and a zero deviation. It is redrawn with the real deviation after the
                ' comparison near the end.
                If ConvertToBoolean(drCompNet("Grid")) = False Then
                    If ConvertToBoolean(arrScanDefault(15)) = True Then
                        g_Dorrovel.GetComponentCenter(drCompNet, dComponentCenterX, dComponentCenterY, False, False, 0, 0)
                        g_Dorrovel.DrawImageSquare(0, dComponentCenterX, dComponentCenterY, ConvertToString(drCompNet("Name")), 0, 0, False, False, True, Nothing, True)
                    End If
                End If

                If bPrompt Then
                    ' The dialog result maps to the return codes: Abort sets the stop flag and
                    ' returns 3, Cancel sets the cancel flag and returns 1, and Retry returns 2
                    ' with no flag so the caller can repeat this component. Any other result
                    ' continues the scan.
                    Select Case ShowScanInstructions(drCompNet, bScanComponentHasShorts, bScanComponentHasRanges, gKeyWireReconnect, (Not bSequenceScan), bFirstComponent)
                        Case System.Windows.Forms.DialogResult.Abort
                            m_StopScanning = True
                            Return 3
                        Case System.Windows.Forms.DialogResult.Cancel
                            m_CancelScanning = True
                            Return 1
                        Case System.Windows.Forms.DialogResult.Retry
                            Return 2
                    End Select
                End If

                ' The short-check dialog only applies to components that have shorts but no probe
                ' ranges. Its Cancel returns 1 without raising m_CancelScanning, so a sequence
                ' caller is not told to stop.
                If bScanComponentHasShorts = True And bScanComponentHasRanges = False Then
                    If NeedShortCheck(drCompNet) Then
                        If ShowModalDialog(New FormShortCheck(ConvertToLong(drCompNet("CompNetId")), ConvertToString(drCompNet("ShortCheck"))), False) = System.Windows.Forms.DialogResult.Cancel Then
                            Return 1
                        End If
                    End If
                End If

                m_StatusCompMsg = RTrim(ConvertToString(drCompNet("Name")))

                ' The pin and range queries depend on the sequence row. A "Components" sequence
                ' takes every pin. Otherwise the Side column picks TopPin or BottomPin, where
                ' "All" takes every pin and any other value is matched as a single PinNumber.
                ' Ranges are joined to pins by PinId, only enabled ranges are kept, and rows are
                ' ordered by RangeNumber and then pin OrderNumber. For pins A and B with ranges 1
                ' and 2 the loop order is A1, B1, A2, B2.
                If ConvertToString(drScanSettings("Type")) = "Components" Then
                    strPinInstroList = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(drCompNet("CompNetId")) & " ORDER BY OrderNumber"
                    strRangeInstroList = "SELECT Ranges.* FROM Ranges, Pins WHERE Pins.CompNetId = " & ConvertToString(drCompNet("CompNetId")) & " AND Ranges.PinId = Pins.PinId and Enable = True ORDER BY RangeNumber, Pins.OrderNumber"
                ElseIf ConvertToString(drScanSettings("Side")) = "Top" Then
                    If ConvertToString(drCompNet("TopPin")) = "All" Then
                        strPinInstroList = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(drCompNet("CompNetId")) & " ORDER BY OrderNumber"
                        strRangeInstroList = "SELECT Ranges.* FROM Ranges, Pins WHERE Pins.CompNetId = " & ConvertToString(drCompNet("CompNetId")) & " AND Ranges.PinId = Pins.PinId AND Enable = True ORDER BY RangeNumber, Pins.OrderNumber"
                    Else
                        strPinInstroList = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(drCompNet("CompNetId")) & " AND PinNumber = " & ConvertToString(drCompNet("TopPin")) & " ORDER BY OrderNumber"
                        strRangeInstroList = "SELECT Ranges.* FROM Ranges, Pins WHERE Pins.CompNetId = " & ConvertToString(drCompNet("CompNetId")) & " AND PinNumber = " & ConvertToString(drCompNet("TopPin")) & " AND Ranges.PinId = Pins.PinId AND Enable = True ORDER BY RangeNumber, Pins.OrderNumber"
                    End If
                ElseIf ConvertToString(drCompNet("BottomPin")) = "All" Then
                    strPinInstroList = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(drCompNet("CompNetId")) & " ORDER BY OrderNumber"
                    strRangeInstroList = "SELECT Ranges.* FROM Ranges, Pins WHERE Pins.CompNetId = " & ConvertToString(drCompNet("CompNetId")) & " AND Ranges.PinId = Pins.PinId AND Enable = True ORDER BY RangeNumber, Pins.OrderNumber"
                Else
                    strPinInstroList = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(drCompNet("CompNetId")) & " AND PinNumber = " & ConvertToString(drCompNet("BottomPin")) & " ORDER BY OrderNumber"
                    strRangeInstroList = "SELECT Ranges.* FROM Ranges, Pins WHERE Pins.CompNetId = " & ConvertToString(drCompNet("CompNetId")) & " AND PinNumber = " & ConvertToString(drCompNet("BottomPin")) & " AND Ranges.PinId = Pins.PinId AND Enable = True ORDER BY RangeNumber, Pins.OrderNumber"
                End If

                ' The pin table serves only to confirm that at least one pin matches. The loop
                ' itself runs from the range table and loads each pin row by PinId.
                PinDatatable = New DataTable
                g_Pin.ExecuteQuery(strPinInstroList, PinDatatable)
                If PinDatatable Is Nothing Then
                    Return 0
                Else
                    If PinDatatable.Rows.Count < 1 Then
                        Return 0
                    End If
                End If

                ' Only the stimulus name is used below, and only in the status text.
                g_Dorrovel.GetStimulusInfo(iStimulusId, iStimulusId2, strStimulusName, strSSimulus2Name, bSystem, byteImage)

                tblRanges = New DataTable

                g_Range.ExecuteQuery(strRangeInstroList, tblRanges)

                If tblRanges Is Nothing Then
                    PinDatatable.Clear()
                    PinDatatable.Dispose()
                    PinDatatable = Nothing
                    drPin = Nothing
                    Return 0
                End If

                ' A component with pins but no enabled ranges returns 0 with the deviation still
                ' 999. The tables are released first.
                If tblRanges.Rows.Count < 1 Then
                    tblRanges.Clear()
                    tblRanges.Dispose()
                    tblRanges = Nothing
                    PinDatatable.Clear()
                    PinDatatable.Dispose()
                    PinDatatable = Nothing
                    drPin = Nothing

                    Return 0

                End If

                ' SetZs fills the start height and the current Z1 and Z2 heights that the probe
                ' moves below fall back to. It runs only for components with probe ranges.
                If bScanComponentHasRanges = True Then
                    SetZs(drCompNet, dZStartHeight, dZ1Current, dZ2Current)
                End If

                ' The scan record is created before the loop because each signature record and the
                ' final CompareComponentSignatures call rely on g_Dorrovel.NewScanId.
                If ConvertToBoolean(arrScanDefault(10)) = False Then
                    g_Dorrovel.NewScanId = CreateScanRecord(ConvertToLong(drCompNet("CompNetId")), m_SerialNumber, txtOperator.Text, m_ScanDateTime, g_Shorts, iStimulusId, lSeqScanId)
                End If

                If tblRanges Is Nothing = False Then
                    For SCurentRow = 0 To tblRanges.Rows.Count - 1

                        bHasScanImage = False

' Both Retry prompts below jump back to this label. That rereads the row at SCurentRow without
' running the For statement again, so the loop counter does not advance.
RetryRange:
                        drPinRange = tblRanges.Rows(SCurentRow)

                        ' DoEvents lets the form's buttons set the cancel or stop flags, which are
                        ' checked at the start of every row. Exit For still reaches the motor and
                        ' prober resets after the loop.
                        System.Windows.Forms.Application.DoEvents()
                        If m_CancelScanning = True Or m_StopScanning = True Then
                            Exit For
                        End If

                        ' A null Tester column means the built-in tracker. An empty string is
                        ' treated like "Tracker" in every later branch, but it still asks
                        ' GetRangeSystemNumber for a system number.
                        If drPinRange("Tester") Is System.DBNull.Value Then
                            m_Tester = "Tracker"
                        Else
                            m_Tester = ConvertToString(drPinRange("Tester")).Trim
                        End If

                        If m_Tester = "Tracker" Then
                            iSystemNumber = 0
                        Else
                            iSystemNumber = GetRangeSystemNumber(drPinRange)
                        End If

                        ' Get Pin settings
                        g_Pin.GetDataRow(ConvertToString(drPinRange("PinId")), drPin)
                        ' A range whose PinId has no pin row ends the loop as an error, so the
                        ' component returns 1 and sets the stop flag.
                        If drPin Is Nothing = True Then
                            bError = True
                            Exit For
                        End If

                        ' A pin is scanned only when ScanPin is set. For components with probe
                        ' ranges it also needs nonzero Z1X and Z1Y, so a pin at Z1X 5, Z1Y 0 is
                        ' skipped there but scanned on a manually probed component.
                        If ConvertToBoolean(drPin("ScanPin")) = True And ((bScanComponentHasRanges = False) Or (ConvertToDouble(drPin("Z1X")) <> 0 And ConvertToDouble(drPin("Z1Y")) <> 0)) Then

                            'pinnumber, componentname, range number, range name
                            m_StatusPinMsg = RTrim(ConvertToString(drPin("PinNumber"))) & "(" & RTrim(ConvertToString(drPin("Name"))) & ")"
                            If m_Tester <> "Tracker" And m_Tester <> "" Then
                                If SScanPath.Length > 0 Then
                                    strBMPFile = SScanPath.Substring(SScanPath.LastIndexOf("\") + 1)
                                    g_Dorrovel.SetStatusMessage(m_StatusMsg & m_StatusCompMsg & ", " & m_StatusPinMsg & ", " & g_ExternalRangeCreateName(drPinRange) & " Scan List: " & strBMPFile & ", " & strStimulusName, False)
                                Else
                                    g_Dorrovel.SetStatusMessage(m_StatusMsg & m_StatusCompMsg & ", " & m_StatusPinMsg & ", " & g_ExternalRangeCreateName(drPinRange) & ", " & strStimulusName, False)
                                End If
                            Else
                                If SScanPath.Length > 0 Then
                                    strBMPFile = SScanPath.Substring(SScanPath.LastIndexOf("\") + 1)
                                    g_Dorrovel.SetStatusMessage(m_StatusMsg & m_StatusCompMsg & ", " & m_StatusPinMsg & ", " & ConvertToString(drPinRange("RangeNumber")) & ", " & g_RangeCreateName(ConvertToString(drPinRange("Voltage")), ConvertToString(drPinRange("Resistance")), ConvertToString(drPinRange("Frequency"))) & " Scan List: " & strBMPFile & ", " & strStimulusName, False)
                                Else
                                    g_Dorrovel.SetStatusMessage(m_StatusMsg & m_StatusCompMsg & ", " & m_StatusPinMsg & ", " & ConvertToString(drPinRange("RangeNumber")) & ", " & g_RangeCreateName(ConvertToString(drPinRange("Voltage")), ConvertToString(drPinRange("Resistance")), ConvertToString(drPinRange("Frequency"))) & ", " & strStimulusName, False)
                                End If

                            End If

                            ' With no probe ranges, no shorts and no key-wire reconnect, the
                            ' operator holds the probes, so each range is prompted. Retry steps
                            ' the index back one before jumping, so the row read at RetryRange is
                            ' the one before the current index; on the first row it stays there.
                            If bScanComponentHasRanges = False And bScanComponentHasShorts = False And gKeyWireReconnect = False Then
                                Select Case PromptRange(drCompNet, drPin, drPinRange)
                                    Case Windows.Forms.DialogResult.Abort
                                        m_StopScanning = True
                                        Exit For
                                    Case Windows.Forms.DialogResult.Cancel
                                        m_CancelScanning = True
                                        Exit For
                                    Case Windows.Forms.DialogResult.Retry
                                        If SCurentRow > 0 Then SCurentRow = SCurentRow - 1
                                        GoTo RetryRange
                                End Select

                            Else

                                ' A paused pin shows its stored instructions before measuring. The
                                ' Instructions bytes are decoded as UTF-16 (Encoding.Unicode), and
                                ' a Cancel there cancels the whole scan.
                                If ConvertToBoolean(drPin("Pause")) = True Then
                                    byteInst = Nothing
                                    ClsRangeInstructions = New ClsBase(gDatabaseObject, "PinInstructions", "InstId")
                                    If ClsRangeInstructions IsNot Nothing Then
                                        If ClsRangeInstructions.SetDataTable("SELECT * FROM PinInstructions WHERE PinId = " & ConvertToString(drPin("PinId"))) Then
                                            If ClsRangeInstructions.GetDataTable(tblRangeInstructions) Then
                                                If tblRangeInstructions IsNot Nothing Then
                                                    If tblRangeInstructions.Rows.Count = 1 Then
                                                        byteInst = ConvertToByteArray(tblRangeInstructions.Rows(0).Item("Instructions"))
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                    frmInstructs = New FormInstructions
                                    With frmInstructs
                                        If byteInst IsNot Nothing Then .Tag = System.Text.Encoding.Unicode.GetString(byteInst)
                                        .Text = "Pin Instructions"
                                        If ShowModalDialog(frmInstructs, False) = Windows.Forms.DialogResult.Cancel Then
                                            m_CancelScanning = True
                                            Exit For
                                        End If
                                    End With
                                End If

                            End If


                            ' SetVRF applies this range's voltage, resistance and frequency to the
                            ' tracker. It runs only when a tracker object exists, and a failure
                            ' ends the loop as an error.
                            If m_Tester = "Tracker" Or m_Tester = "" Then
                                If bHasScanImage = False Then
                                    If g_Tracker IsNot Nothing Then
                                        If SetVRF(drPinRange) = False Then
                                            bError = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If

                            ' Tracker setup order per row: common relays for shorts components,
                            ' then the pulse generator, then the signature settings, then the
                            ' signal switched off and the pin's output switched off. Any False
                            ' result ends the loop with the error flag set.
                            If m_Tester = "Tracker" Or m_Tester = "" Then
                                If bScanComponentHasShorts = True Then
                                    If g_Tracker IsNot Nothing Then
                                        If SetCommonRelays(drCompNet, drPin, drPinRange) = False Then
                                            bError = True
                                            Exit For
                                        End If
                                    End If
                                End If

                                If g_Tracker IsNot Nothing Then
                                    If bHasScanImage = False Then
                                        If SetPulseGenerator(drPin) = False Then
                                            bError = True
                                            Exit For
                                        End If
                                        If SetSignatureSettings(drPinRange) = False Then
                                            bError = True
                                            Exit For
                                        End If
                                        If SetSignalOn(False) = False Then
                                            bError = True
                                            Exit For
                                        End If

                                        If SetOutput(drPin, False) = False Then
                                            bError = True
                                            Exit For
                                        End If

                                    End If
                                End If
                            End If

                            ' The probe path computes the heights for the move. The clearance
                            ' height is the start height for the first plotted pin and dZ2Current
                            ' after that. A stored Z of 0 means "use the current height", so Z1Z 0
                            ' takes dZ1Current while Z1Z 1.25 is used as stored.
                            If bScanComponentHasRanges = True Then
                                If bFirstPlot Then
                                    dOpenShortTime = dZStartHeight
                                    bFirstPlot = False
                                Else
                                    dOpenShortTime = dZ2Current
                                End If

                                If bHasScanImage Then
                                    dZ1Height = dZStartHeight
                                    dZ2Height = dZStartHeight

                                Else

                                    If ConvertToDouble(drPin("Z1Z")) = 0 Then
                                        dZ1Height = dZ1Current
                                    Else
                                        dZ1Height = ConvertToDouble(drPin("Z1Z"))
                                    End If
                                    If ConvertToDouble(drPin("Z2Z")) = 0 Then
                                        dZ2Height = dZ1Current
                                    Else
                                        dZ2Height = ConvertToDouble(drPin("Z2Z"))
                                    End If
                                End If

                                If bFirstPin = True Then
                                    bZPinDown = ConvertToBoolean(drScanSettings("ZHomeComp"))
                                Else
                                    bZPinDown = False
                                End If

                                ' This block sets the final Z-home choice. The first pin of the
                                ' first component always homes Z. The first pin of later
                                ' components homes only when the sequence's ZHomeComp is set, and
                                ' later pins never home. The correction steps come from the
                                ' component for the first pin and from the pin otherwise.
                                If bFirstPin = True Then
                                    If bFirstComponent Then
                                        bZPinDown = True
                                    Else
                                        bZPinDown = ConvertToBoolean(drScanSettings("ZHomeComp"))
                                    End If
                                    iSlopeSimulus2Id = ConvertToInteger(drCompNet("CorrectionSteps"))
                                Else
                                    bZPinDown = False
                                    iSlopeSimulus2Id = ConvertToInteger(drPin("CorrectionSteps"))
                                End If

                                ' The tracker signal is switched off again before the probes move.
                                If m_Tester = "Tracker" Or m_Tester = "" Then
                                    If g_Tracker IsNot Nothing Then
                                        If SetSignalOn(False) = False Then
                                            bError = True
                                            Exit For
                                        End If

                                    End If
                                End If

                                ' The XY moves are skipped when the pin's coordinates and height
                                ' equal the last pin's. Two ranges on the same pin then measure
                                ' without lifting the probes, while the first pin always moves
                                ' because of the -999999 start values.
                                If ConvertToDouble(drPin("Z1X")) = dPinZ1X And ConvertToDouble(drPin("Z1Y")) = dPinZ1Y And dZ1Height = dPinZ1Z Then
                                    bMovedZ1XY = False
                                Else
                                    bMovedZ1XY = True
                                End If

                                If ConvertToDouble(drPin("Z2X")) = dPinZ2X And ConvertToDouble(drPin("Z2Y")) = dPinZ2Y And dZ2Height = dPinZ2Z Then
                                    bMovedZ2XY = False
                                Else
                                    bMovedZ2XY = True
                                End If

                                If g_Dorrovel.DoScanPinZZXYXYZZMove(bZPinDown, dOpenShortTime, dOpenShortTime, ConvertToDouble(drPin("Z1X")), ConvertToDouble(drPin("Z1Y")), ConvertToDouble(drPin("Z2X")), ConvertToDouble(drPin("Z2Y")), dZ1Height, dZ2Height, iSlopeSimulus2Id, bMovedZ1XY, bMovedZ2XY, bHasScanImage) = False Then
                                    bError = True
                                    Exit For
                                End If

                                ' The last-position cache is updated only after a successful move,
                                ' so a failed move leaves the old values in place.
                                dPinZ1X = ConvertToDouble(drPin("Z1X"))
                                dPinZ1Y = ConvertToDouble(drPin("Z1Y"))
                                dPinZ1Z = dZ1Height
                                dPinZ2X = ConvertToDouble(drPin("Z2X"))
                                dPinZ2Y = ConvertToDouble(drPin("Z2Y"))
                                dPinZ2Z = dZ2Height

                                ' Only the connection type at ConnectionType(2) routes through the
                                ' prober's common lines. They come from the range row and are
                                ' reset to 0, 0 after the loop.
                                If ConvertToString(drCompNet("ConnectionType")) = ConnectionType(2) Then
                                    Dim OutInc As TaltaRio.Prober.ProberError = g_Prober.SetCommons(ConvertToInteger(drPinRange("ProberCommon1")), ConvertToInteger(drPinRange("ProberCommon2")))

                                    If OutInc <> TaltaRio.Prober.ProberError.ERR_NO_ERROR Then
                                        DisplayMessage(g_Prober.ErrorMessage(OutInc), MsgBoxStyle.OkOnly, "Set Prober Commons", True)
                                        bError = True
                                        Exit For
                                    End If

                                End If

                                ' SetTHPSettings signals success with 0. Any other value ends the
                                ' loop as an error.
                                If g_Dorrovel.SetTHPSettings(drPin, drPinRange) <> 0 Then
                                    bError = True
                                    Exit For
                                End If

                            Else

                                ' For shorts components without probe ranges, the pin's test relay
                                ' is selected here in place of the probe move.
                                If m_Tester = "Tracker" Or m_Tester = "" Then
                                    If bScanComponentHasShorts = True Then
                                        If g_Tracker IsNot Nothing Then
                                            If SetTestRelay(drPin) = False Then
                                                bError = True
                                                Exit For
                                            End If
                                        End If
                                    End If
                                End If

                            End If

                            ' Z motor power stays off while the pin is measured. It is switched
                            ' back on at the end of each row and again after the loop, so an Exit
                            ' For also leaves it on.
                            g_Dorrovel.DoScanZMotorPower(False)

                            'Query the pin. Get a signature or wait for the time delay
                            If m_Tester = "Tracker" Or m_Tester = "" Then
                                If bHasScanImage = True Then
                                    GetImage(ConvertToBoolean(drPin("Z1Image")), m_ScanImage, drPinRange)
                                Else
                                    If g_Tracker IsNot Nothing Then
                                        ' Drain ranges pulse the pin's output on, reapply the
                                        ' signature settings, wait the time in general default 16
                                        ' in milliseconds, then switch the output off and reapply
                                        ' the settings before the real query.
                                        If ConvertToBoolean(drPinRange("Drain")) Then
                                            SetOutput(drPin, True)
                                            If SetSignatureSettings(drPinRange) = False Then
                                                bError = True
                                                Exit For
                                            End If

                                            System.Threading.Thread.Sleep(ConvertToInteger(arrGeneralDefault(16)))

                                            SetOutput(drPin, False)
                                            If SetSignatureSettings(drPinRange) = False Then
                                                bError = True
                                                Exit For
                                            End If

                                        End If
                                        If QuerySignature(drPinRange) = False Then
                                            bError = True
                                            Exit For
                                        End If
                                    Else
                                        ' Without a tracker object the row waits the range's Delay
                                        ' in seconds, so a Delay of 0.5 sleeps 500 ms.
                                        System.Threading.Thread.Sleep(CInt(ConvertToDouble(ConvertToString(drPinRange("Delay"))) * 1000))
                                    End If
                                End If
                            ElseIf m_Tester <> "Tracker" And m_Tester <> "" Then
                                ' External testers get the range settings and the pin, component
                                ' and sequence settings here. The reading itself is taken after
                                ' the open check.
                                ExternalSetRangeSettings(drPinRange)
                                ExternalSetPinCompSeqSettings(drPinRange, ConvertToLong(drCompNet("CompNetId")))
                            End If


                            If bScanComponentHasRanges = True Then

                                If bHasScanImage = False Then

                                    If m_Tester = "Tracker" Or m_Tester = "" Then
                                        If g_Tracker IsNot Nothing Then

                                            ' The open check only applies to tracker signatures on
                                            ' probed pins. When IsOpen reports an open, the probes
                                            ' are pushed OpenReCheckDepth lower, so a Z1 height of
                                            ' 10 with a depth of 0.2 goes to 9.8. The settings are
                                            ' then reapplied and the pin is queried again. "Two
                                            ' Rough Z" first lifts to the start height and lowers
                                            ' again, as many times as general default 12 says; a
                                            ' count of 0 skips those moves.
                                            strOpenCheckType = ConvertToString(drCompNet("OpenCheckType"))
                                            Select Case strOpenCheckType
                                                Case OpenCheckType(0)   'none

                                                Case OpenCheckType(1)   'Same Rough Z
                                                    If IsOpen(m_TrackerSigData) = True Then
                                                        g_Dorrovel.DoScanZMotorPower(True)

                                                        g_Dorrovel.DoScanPinZZDown(dZ1Height - ConvertToDouble(drCompNet("OpenReCheckDepth")), dZ2Height - ConvertToDouble(drCompNet("OpenReCheckDepth")))

                                                        g_Dorrovel.DoScanZMotorPower(False)

                                                        If g_Dorrovel.SetTHPSettings(drPin, drPinRange) <> 0 Then
                                                            bError = True
                                                            Exit For
                                                        End If
                                                        If QuerySignature(drPinRange) = False Then
                                                            bError = True
                                                            Exit For
                                                        End If
                                                    End If

                                                Case OpenCheckType(2)   'Two Rough Z
                                                    If IsOpen(m_TrackerSigData) = True Then
                                                        g_Dorrovel.DoScanZMotorPower(True)
                                                        For i As Integer = 1 To ConvertToInteger(arrGeneralDefault(12))
                                                            g_Dorrovel.DoScanPinZUp(dZStartHeight)
                                                            g_Dorrovel.DoScanPinZZDown(dZ1Height - ConvertToDouble(drCompNet("OpenReCheckDepth")), dZ2Height - ConvertToDouble(drCompNet("OpenReCheckDepth")))
                                                        Next
                                                        g_Dorrovel.DoScanZMotorPower(False)

                                                        If g_Dorrovel.SetTHPSettings(drPin, drPinRange) <> 0 Then
                                                            bError = True
                                                            Exit For
                                                        End If
                                                        If QuerySignature(drPinRange) = False Then
                                                            bError = True
                                                            Exit For
                                                        End If
                                                    End If
                                            End Select
                                        End If
                                    End If
                                End If

                            End If

                            If m_Tester <> "Tracker" And m_Tester <> "" Then
                                'External device query
                                ExternalQueryRange(drPinRange)
                            End If

                            ' Grid components draw a square at the pin's Z1 position from the
                            ' external reading, but only for testers with a system number above 0.
                            ' The pin spacing is stored in microns and converted to the display
                            ' unit for the square size.
                            If ConvertToBoolean(drCompNet("Grid")) = True Then
                                If GetSystemNumber(ConvertToString(drPinRange("Tester"))) > 0 Then
                                    If ConvertToBoolean(arrScanDefault(15)) = True Then
                                        g_Dorrovel.DrawGridSquare(GetSystemNumber(ConvertToString(drPinRange("Tester"))), ConvertToDouble(drPin("Z1X")), ConvertToDouble(drPin("Z1Y")), m_ExternalReading, Val(g_Dorrovel.ConvertUOM(Val(ConvertToString(drCompNet("PinSpacing"))), "Microns", g_Dorrovel.m_UnitOfMeasure)), False)
                                    End If
                                End If
                            Else
                                ' Non-grid components with waveform-capable external systems
                                ' redraw the component centre, labelled with the current external
                                ' reading.
                                If g_External IsNot Nothing Then
                                    If g_External.SupportsWaveformReadings(iSystemNumber) = True Then
                                        If ConvertToBoolean(drCompNet("Grid")) = False Then
                                            If ConvertToBoolean(arrScanDefault(15)) = True Then
                                                g_Dorrovel.GetComponentCenter(drCompNet, dComponentCenterX, dComponentCenterY, False, False, 0, 0)
                                                g_Dorrovel.DrawImageSquare(iSystemNumber, dComponentCenterX, dComponentCenterY, m_ExternalReading.ToString(), m_ExternalReading, Val(g_Dorrovel.ConvertUOM(Val(ConvertToString(drCompNet("PinSpacing"))), "Microns", g_Dorrovel.m_UnitOfMeasure)), False, False, True, Nothing, False)
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            picScanningSignature.Refresh()
                            System.Windows.Forms.Application.DoEvents()

                            'Save the signature into DB, if needed
                            If m_Tester = "Tracker" Or m_Tester = "" Then
                                If g_Tracker IsNot Nothing Then
                                    If TabControl.SelectedIndex = peTabIndex.TabScanning Then
                                        DrawGraticuleAndSignature(picScanningSignature, picScanningSignature.CreateGraphics, drPinRange)
                                        picScanningSignature.Refresh()
                                    End If
                                    If ConvertToBoolean(arrScanDefault(10)) = False Then
                                        _CreateSignatureRecord(drPinRange, bScanComponentHasRanges)
                                    End If
                                End If
                            Else
                                If TabControl.SelectedIndex = peTabIndex.TabScanning Then
                                    ExternalSetPinCompSeqSettings(drPinRange, ConvertToLong(drCompNet("CompNetId")))
                                End If
                                If ConvertToBoolean(arrScanDefault(10)) = False Then
                                    CreateExternalSignatureRecord(drPinRange, bScanComponentHasRanges)
                                End If
                            End If

                            ' The first-pin state clears only after a pin is actually scanned, so
                            ' skipped pins do not use up the first-pin Z homing or correction
                            ' steps.
                            bFirstPin = False

                        End If

                        ' Manually probed components ask for confirmation after the last range
                        ' row. Retry jumps back with the index unchanged and rereads that last
                        ' row.
                        If bScanComponentHasRanges = False And bScanComponentHasShorts = False And gKeyWireReconnect = False And SCurentRow = tblRanges.Rows.Count - 1 Then
                            Select Case PromptFinishComponentScan(ConvertToString(drCompNet("Name")), drPin)
                                Case Windows.Forms.DialogResult.Abort
                                    m_StopScanning = True
                                    Exit For
                                Case Windows.Forms.DialogResult.Cancel
                                    m_CancelScanning = True
                                    Exit For
                                Case Windows.Forms.DialogResult.Retry
                                    GoTo RetryRange
                            End Select
                        End If

                        g_Dorrovel.DoScanZMotorPower(True)

                    Next

                    g_Dorrovel.DoScanZMotorPower(True)

                    ' After a probe scan the tracker signal is switched back on and the prober is
                    ' reset: commons go to 0, 0, and the 24 V and 5 V drives of units 1 and 2 are
                    ' disabled. Prober errors here are only shown and do not mark the scan as
                    ' failed.
                    If bScanComponentHasRanges = True Then
                        If g_Tracker IsNot Nothing Then
                            If SetSignalOn(True) = False Then
                                bError = True
                            End If
                        End If

                        If g_Prober IsNot Nothing Then
                            Dim OutInc As TaltaRio.Prober.ProberError = g_Prober.SetCommons(0, 0)
                            If OutInc <> TaltaRio.Prober.ProberError.ERR_NO_ERROR Then
                                DisplayMessage(g_Prober.ErrorMessage(OutInc), MsgBoxStyle.OkOnly, "Scan Component Set Commons", True)
                            End If

                            OutInc = g_Prober.DriveEnable24V(1, False, False, False, False)
                            If OutInc <> TaltaRio.Prober.ProberError.ERR_NO_ERROR Then
                                DisplayMessage(g_Prober.ErrorMessage(OutInc), MsgBoxStyle.OkOnly, "Scan Component Drive Enable", True)
                            End If
                            OutInc = g_Prober.DriveEnable5V(1, False, False, False, False)
                            If OutInc <> TaltaRio.Prober.ProberError.ERR_NO_ERROR Then
                                DisplayMessage(g_Prober.ErrorMessage(OutInc), MsgBoxStyle.OkOnly, "Scan Component Drive Enable", True)
                            End If
                            OutInc = g_Prober.DriveEnable24V(2, False, False, False, False)
                            If OutInc <> TaltaRio.Prober.ProberError.ERR_NO_ERROR Then
                                DisplayMessage(g_Prober.ErrorMessage(OutInc), MsgBoxStyle.OkOnly, "Scan Component Drive Enable", True)
                            End If
                            OutInc = g_Prober.DriveEnable5V(2, False, False, False, False)
                            If OutInc <> TaltaRio.Prober.ProberError.ERR_NO_ERROR Then
                                DisplayMessage(g_Prober.ErrorMessage(OutInc), MsgBoxStyle.OkOnly, "Scan Component Drive Enable", True)
                            End If
                        End If
                    End If

                    PinDatatable.Clear()
                    PinDatatable.Dispose()
                    PinDatatable = Nothing
                    drPin = Nothing

                    tblRanges.Clear()
                    tblRanges.Dispose()
                    tblRanges = Nothing

                    drPinRange = Nothing
                End If

                ' For shorts components the test relay is returned to 0 on "A" and the common
                ' relays are cleared. A failure counts as a scan error.
                If bScanComponentHasShorts = True Then
                    If g_Tracker IsNot Nothing Then
                        If SetTestRelay(0, "A") = False Then
                            bError = True
                        End If
                        If SetCommonRelays(0, 0) = False Then
                            bError = True
                        End If
                    End If
                End If

                ' Any error from the loop or the relay reset stops the whole sequence and returns
                ' 1 with deviation 999, and no comparison is run.
                If bError = True Then
                    m_StopScanning = True
                    dComponentDeviation = 999
                    Return 1
                End If

                ' m_Tester still holds the last row's tester. A tracker scan is compared directly;
                ' an external scan is compared only when one of the listed activation features is
                ' on, and otherwise keeps deviation 999. A cancelled or stopped loop without an
                ' error still reaches this comparison and returns 0.
                If m_Tester = "Tracker" Or m_Tester = "" Then

                    'Signature comparison is done here
                    If ConvertToBoolean(arrScanDefault(10)) = False Then
                        dComponentDeviation = CompareComponentSignatures(ConvertToLong(drCompNet("CompNetId")), g_Dorrovel.NewScanId)

                        If ConvertToBoolean(drCompNet("Grid")) = False Then
                            If ConvertToBoolean(arrScanDefault(15)) = True Then
                                g_Dorrovel.GetComponentCenter(drCompNet, dComponentCenterX, dComponentCenterY, False, False, 0, 0)
                                g_Dorrovel.DrawImageSquare(0, dComponentCenterX, dComponentCenterY, ConvertToString(drCompNet("Name")), dComponentDeviation, 0, ConvertToBoolean(drCompNet("Grid")), False, False, drCompNet, False)
                            End If
                        End If

                    End If

                ElseIf (Activation.GetNFSAFeature() Or Activation.GetL3ScopeFeature() Or Activation.GetAccessRFFeature() Or Activation.GetEMEFeature() Or Activation.GetNIScopeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) = True Then
                    If ConvertToBoolean(arrScanDefault(10)) = False Then
                        'Signature comparison is done here

                        dComponentDeviation = CompareComponentSignatures(ConvertToLong(drCompNet("CompNetId")), g_Dorrovel.NewScanId)
                        If ConvertToBoolean(drCompNet("Grid")) = False Then
                            If ConvertToBoolean(arrScanDefault(15)) = True Then
                                g_Dorrovel.GetComponentCenter(drCompNet, dComponentCenterX, dComponentCenterY, False, False, 0, 0)
                                g_Dorrovel.DrawImageSquare(iSystemNumber, dComponentCenterX, dComponentCenterY, ConvertToString(drCompNet("Name")), dComponentDeviation, 0, ConvertToBoolean(drCompNet("Grid")), False, False, drCompNet, False)
                            End If
                        End If
                    End If
                Else
                    dComponentDeviation = 999

                End If

            Else
                If bSequenceScan = False Then
                    DisplayMessage("This Component is set to not test. Edit the component and check the Test check box.", MsgBoxStyle.OkOnly, "Scan Component", False)
                End If

            End If

            ' The status line is cleared only on paths that finish normally. The early returns
            ' above leave the last status text in place.
            g_Dorrovel.SetStatusMessage("", False)
            Return 0

        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' Every path inside the Try returns on its own, so 1 is reached only after an exception.
        ' In that case the relays, prober and motor power are not reset here.
        Return 1

    End Function

End Class
