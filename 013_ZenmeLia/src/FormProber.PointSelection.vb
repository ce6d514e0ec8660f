Imports Microsoft.VisualBasic.DateAndTime
#If IS64BIT Then
Imports TaltaRioxP
#Else
Imports TaltaRio
#End If
Imports DorrovelVDBConvert_net
Imports System.IO

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns 0 for success or "not applicable", 2 when no prober is connected, 1 on an exception,
    ''' and otherwise the prober error code of the first step that failed. cboAlign treats any
    ''' non-zero result as a reason to stop.
    ''' </summary>
    Public Function MoveCameraHome(Optional ByVal iCamera As Integer = 0) As Integer
        'Camera = 0 Camera 1
        'Camera = 1 Camera 2

        'Returns 0 on success, otherwise an error code
        Dim sDefaults As String
        Dim sDefaultArray() As String
        Dim dX As Double
        Dim dY As Double
        Dim iProberError As TaltaRio.Prober.ProberError
        Dim ProberSlot As TaltaRio.Prober.ProberSlot
        Dim dZ1MaxTravelMicrons As Double
        Dim dZ2MaxTravelMicrons As Double

        Try

            ' sDefaultArray is filled from the hardware defaults string split on tabs.
            sDefaults = g_Defaults.GetHardwareDefaults
            sDefaultArray = Split(sDefaults, vbTab)

            ' This check runs before any prober call, so a missing connection shows one critical
            ' message and returns 2.
            If g_Prober Is Nothing Then
                Call DisplayMessage("Prober Not connected", MsgBoxStyle.Critical, "Move Camera Home", True)
                Return 2 'Not connected
            End If

            ' Camera 2 only applies to a two-head prober. On any other prober the call does
            ' nothing and reports success, so callers such as cboAlign (which always pass 1)
            ' continue normally.
            If iCamera = 1 And Not IsTwoHeadProber() Then
                Return 0 'Not Applicable
            End If

            ' Reads the current position. dX and dY get the first pair, and the next two values
            ' arrive in dZ1MaxTravelMicrons and dZ2MaxTravelMicrons, which later feed the second
            ' pair of MoveXYXYPosition. The values are left as they are when the query fails and
            ' the call returns.
            iProberError = g_Prober.QueryXYXY(dX, dY, dZ1MaxTravelMicrons, dZ2MaxTravelMicrons, False)

            If iProberError <> TaltaRio.Prober.ProberError.Success Then
                Call DisplayMessage(g_Prober.ErrorMessage(iProberError), MsgBoxStyle.Critical, "Move Camera Home (Query)", True)
                Return iProberError
            End If
            ' For camera 1 the target XY is the stored camera 1 offset, or 0,0 when HaveOffset is
            ' False; the second pair keeps the queried values. For camera 2, dX and dY keep the
            ' queried position and the second pair becomes 0,0 passed through ConvertXY2ToXY1.
            If iCamera = 0 Then 'Camera 1
                'Reset Offsets to Camera 1 before moving camera to home
                If HaveOffset() Then
                    dX = m_XYZOffset.XOffset
                    dY = m_XYZOffset.YOffset
                Else
                    dX = 0.0#
                    dY = 0.0#
                End If
            Else 'Camera 2
                dZ1MaxTravelMicrons = 0.0#
                dZ2MaxTravelMicrons = 0.0#
                g_Prober.ConvertXY2ToXY1(dZ1MaxTravelMicrons, dZ2MaxTravelMicrons)

            End If

            ' The same slot is used for the Z move below.
            ProberSlot = GetProberSlot(True)

            ' Both Z axes go to 0 before any XY travel, and a Z failure returns before the XY move
            ' is tried.
            iProberError = g_Prober.MoveZZPosition(0.0#, 0.0#, ProberSlot)

            If iProberError <> TaltaRio.Prober.ProberError.Success Then
                Call DisplayMessage(g_Prober.ErrorMessage(iProberError), MsgBoxStyle.Critical, "Move Camera Home (Z)", True)
                Return iProberError
            End If

            ' Two-pin probers always get 0,0 for the second XY pair, whatever the camera branch
            ' above computed.
            If IsTwoPin() Then
                iProberError = g_Prober.MoveXYXYPosition(dX, dY, 0.0#, 0.0#, False)
            Else
                iProberError = g_Prober.MoveXYXYPosition(dX, dY, dZ1MaxTravelMicrons, dZ2MaxTravelMicrons, False)
            End If

            If iProberError <> TaltaRio.Prober.ProberError.Success Then
                Call DisplayMessage(g_Prober.ErrorMessage(iProberError), MsgBoxStyle.Critical, "Move Camera Home (XY)", True)
                Return iProberError
            End If

            Return 0 'Success

        Catch ex As Exception
            Call DisplayException(ex)
            Return 1 'Failure
        End Try

    End Function

    ''' <summary>
    ''' Chooses where alignment happens. It homes camera 2, may prompt for the board, enables the
    ''' stored image and auto-align buttons, sets the lights, then moves to the alignment point
    ''' through MoveAlignPoint.
    ''' </summary>
    Private Sub cboAlign_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAlign.SelectedIndexChanged
        Dim RdrBrd As DataRow = Nothing
        Dim RdrSeq As DataRow = Nothing
        Dim iProberError As TaltaRio.Prober.ProberError
        Dim sProberType As String
        Dim sBoardSide As String

        Try
            If g_Prober Is Nothing Then Exit Sub

            sProberType = GetProberType()

            btnAlignSet.Enabled = True

            ' Any non-zero MoveCameraHome result (not connected, prober error, exception) stops
            ' the handler; MoveCameraHome has already shown the message.
            If MoveCameraHome(1) Then Exit Sub

            '-------- Check to see if a board is loaded
            If m_bBoardPrompt Then
                ' The board prompt needs the current board and sequence rows. If either is missing
                ' the handler quits silently and the prompt flag stays set.
                If g_Board Is Nothing Then Exit Sub
                If g_Sequence Is Nothing Then Exit Sub
                g_Board.GetCurrentDataRow(RdrBrd)
                g_Sequence.GetCurrentDataRow(RdrSeq)
                If RdrBrd Is Nothing Then Exit Sub
                If RdrSeq Is Nothing Then Exit Sub
                ' The sequence's Side decides which board face name appears in the prompt: TopName
                ' for "Top", BottomName for anything else.
                If ConvertToString(RdrSeq!Side) = "Top" Then
                    sBoardSide = ConvertToString(RdrBrd!TopName)
                Else
                    sBoardSide = ConvertToString(RdrBrd!BottomName)
                End If

                'Inserting a board
                If cboAlign.SelectedIndex <> 0 Then
                    'inform the user to insert a board
                    If DisplayMessage("Insert the board into the " & ConvertToString(RdrSeq!Slot) & " prober slot with the " & sBoardSide & " side up.", MsgBoxStyle.OkCancel, "ZenmeLia", False) = MsgBoxResult.Cancel Then
                        ' Setting the index back to 0 raises this handler again. That second run
                        ' skips the prompt, because index 0 never prompts, and the first run then
                        ' exits.
                        cboAlign.SelectedIndex = 0
                        Exit Sub
                    Else
                        m_bBoardPrompt = False
                    End If
                End If
                RdrSeq = Nothing
                RdrBrd = Nothing
            End If

            'Get Stored Image Stuff

            If cboAlign.Text = "Z1 Camera" Or cboAlign.Text = "Z2 Camera" Then
                ' The camera entries always allow stored image and auto-align. Any other entry
                ' depends on whether the sequence has a stored alignment.
                btnAlignStoredImg.Enabled = True
                btnAutoAlign.Enabled = True
            Else
                btnAlignStoredImg.Enabled = SequenceHasStoredAlignment()
                btnAutoAlign.Enabled = SequenceHasStoredAlignment()
            End If

            If g_Prober IsNot Nothing Then
                ' On DH2 probers only one light channel is written: -1 is passed for the channel
                ' left out. The Z2 camera uses the Brightness2 registry value on the second
                ' channel, and every other choice uses Brightness on the first. A missing key
                ' reads as "0".
                If IsDH2() Then

                    If cboAlign.Text = "Z2 Camera" Then
                        iProberError = g_Prober.LightControl(-1, StringToLong(GetRegKey("Brightness2", "0", sProberType, Nothing))) 'TASK 5100
                        ' ProberError is tested as a number, so any non-zero code ends the handler
                        ' before the alignment move.
                        If iProberError Then Exit Sub
                    Else
                        'all other cases
                        iProberError = g_Prober.LightControl(StringToLong(GetRegKey("Brightness", "0", sProberType, Nothing)), -1)
                        If iProberError Then Exit Sub
                    End If
                End If

                ' Not exclusive with the DH2 branch: a prober that passes both checks has the
                ' first channel written again with Brightness.
                If IsTwoPin() Then
                    iProberError = g_Prober.LightControl(StringToLong(GetRegKey("Brightness", "0", sProberType, Nothing)), -1)
                    If iProberError Then Exit Sub
                End If
            End If

            ' Leaves stored image mode and hides both stored labels before moving, so the live
            ' alignment point is what is shown.
            m_StoredImageMode = False

            LblStored.Visible = False
            lblRealignStored.Visible = False
            MoveAlignPoint()

            btnAlignSet.Enabled = True

        Catch ex As Exception
            Call DisplayException(ex)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Selecting a pin in cboPin moves the camera over it at once.
    ''' </summary>
    Private Sub cboPin_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPin.SelectedIndexChanged
        Try
            MoveToTeachPin()
        Catch ex As Exception
            Call DisplayException(ex)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Reads the chosen pin's probe XY and outlet option, may set the Signal/Common teach radio
    ''' buttons from it, then lifts Z and moves over the pin with alignment applied in the current
    ''' camera mode.
    ''' </summary>
    Private Sub MoveToTeachPin()
        Dim dX As Double
        Dim dY As Double
        Dim bOutletOption As Boolean

        Try
            Dim iPin As Integer
            ' The combo holds pins in order, so index 0 is pin 1. With no selection (index -1)
            ' iPin is 0 and nothing happens.
            iPin = cboPin.SelectedIndex + 1
            If iPin < 1 Then Exit Sub

            btnSetPin.Enabled = True

            GetPinTestProbeXY(iPin, dX, dY, bOutletOption)

            ' The radio buttons follow the pin only on a two-head prober with "same C" unchecked;
            ' otherwise the operator's choice is kept.
            If IsTwoHeadProber() And chkSameC.CheckState = CheckState.Unchecked Then
                rbTeachSignal.Checked = bOutletOption
                rbTeachCommon.Checked = Not bOutletOption
            End If

            ' GetPinTestProbeXY leaves zero coordinates for a pin it does not find, so a zero X or
            ' Y skips the motion. The radio buttons above may already have changed.
            If dX = 0.0# Or dY = 0.0# Then Exit Sub 'Pin Not found

            ' Z goes to 0 before the XY move, and a failed Z move means the XY move is never
            ' tried.
            If Not MoveZ(0.0#, True, False) Then Exit Sub
            If Not MoveXYWithAlignment(dX, dY, g_bCameraMode, True) Then Exit Sub

        Catch ex As Exception
            Call DisplayException(ex)
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Scans the chosen pin's height and, when a tracker is present, records its test signature. It
    ''' looks up the pin row, checks the coordinates for the selected head, scans with
    ''' DoScanPinZZXYXYZZMove, shows the tip height, then sets the first range's commons around
    ''' UpdateSignature.
    ''' </summary>
    Private Sub cboPinHeight_SelectionIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPinHeight.SelectedIndexChanged
        Dim iCorrectionSteps As Integer
        Dim RdrPin As DataRow
        Dim RdrComp As DataRow
        Dim RdrRange As DataRow
        Dim RdrTable As DataTable
        Dim RdrTableRange As DataTable
        Dim Z1X As Double
        Dim Z1Y As Double
        Dim dZ1 As Double = 0.0#
        Dim dZ2 As Double = 0.0#
        Dim iError As TaltaRio.Prober.ProberError
        Dim dZ1Offset2TipMic As Double
        Dim dZ2Offset2TipMic As Double
        Dim dDifMic As Double
        Dim ProberSlot As TaltaRio.Prober.ProberSlot
        Dim sSQL As String
        Dim sZ1Z As String
        Dim sZ2Z As String
        Dim Z2X As Double = 0.0#
        Dim Z2Y As Double = 0.0#


        sZ1Z = ""
        Z1X = 0.0#
        Z1Y = 0.0#
        RdrComp = Nothing
        Try
            If g_Component Is Nothing Then
                Call DisplayMessage("No Current Component", MsgBoxStyle.OkOnly, "Height Pin", False)
                Exit Sub
            End If

            If g_Prober Is Nothing Then
                Call DisplayMessage("Prober Not Connected", MsgBoxStyle.OkOnly, "Height Pin", False)
                Exit Sub
            End If

            If cboPinHeight.Text = "<Select>" Or cboPinHeight.Text = "" Then
                Call DisplayMessage("No Pin Selected", MsgBoxStyle.OkOnly, "Height Pin", False)
                Exit Sub
            End If

            ' Pin number is the combo index plus one, limited to the current component. Only the
            ' first matching row is used, and no rows means a silent exit.
            If g_Pin IsNot Nothing Then
                sSQL = "SELECT Pins.* from Pins, Components WHERE " & _
                    "Pins.CompNetId = Components.CompNetId AND " & _
                    "PinNumber = " & ConvertToString(cboPinHeight.SelectedIndex + 1) & " AND " & _
                    "Pins.CompNetId = " & g_Component.GetId()
                RdrTable = New DataTable
                g_Pin.ExecuteQuery(sSQL, RdrTable)
                If RdrTable Is Nothing Then
                    Call DisplayMessage("Pin Not Found In Database", MsgBoxStyle.OkOnly, "Height Pin", True)
                    Exit Sub
                End If
                If RdrTable.Rows.Count > 0 Then RdrPin = RdrTable.Rows(0) Else Exit Sub
            Else
                Exit Sub
            End If

            ' Left teaches Z2 only, Both needs Z1 and Z2, and anything else teaches Z1. The
            ' coordinates for the axes in use must be positive, or the handler stops with a
            ' message naming the axis.
            If rbTeachHeightLeft.Checked Then
                If ConvertToDouble(RdrPin!Z2X) <= 0.0# Or ConvertToDouble(RdrPin!Z2Y) <= 0.0# Then
                    'Pin Not found
                    Call DisplayMessage("Z2 X or Y <= 0", MsgBoxStyle.OkOnly, "Height Pin", True)
                    Exit Sub
                End If
            ElseIf rbTeachHeightBoth.Checked Then
                If ConvertToDouble(RdrPin!Z2X) <= 0.0# Or ConvertToDouble(RdrPin!Z2Y) <= 0.0# Then
                    'Pin Not found
                    Call DisplayMessage("Z2 X or Y <= 0", MsgBoxStyle.OkOnly, "Height Pin", True)
                    Exit Sub
                ElseIf ConvertToDouble(RdrPin!Z1X) <= 0.0# Or ConvertToDouble(RdrPin!Z1Y) <= 0.0# Then
                    'Pin Not found
                    Call DisplayMessage("Z1 X or Y <= 0", MsgBoxStyle.OkOnly, "Height Pin", True)
                    Exit Sub
                End If
            Else
                If ConvertToDouble(RdrPin!Z1X) <= 0.0# Or ConvertToDouble(RdrPin!Z1Y) <= 0.0# Then
                    'Pin Not found
                    Call DisplayMessage("Z1 X or Y <= 0", MsgBoxStyle.OkOnly, "Height Pin", True)
                    Exit Sub
                End If
            End If

            ' g_ScanInProcess is the shared busy flag. When a scan is already running, the whole
            ' scan is skipped. Every exit after it is set clears it again, including the catch.
            If Not g_ScanInProcess Then
                g_ScanInProcess = True

                ProberSlot = GetProberSlot(True)

                dZ1Offset2TipMic = 0.0#
                dZ2Offset2TipMic = 0.0#

                ' Example: ZOffset 5000 and ZOffset2 4800 with maximum Z travel 10000 give dDifMic
                ' 200. Then dZ1Offset2TipMic = 0 - 200 - (10000 - 5000) = -5200 before unit
                ' conversion, and dZ2Offset2TipMic stays 0.
                dDifMic = m_XYZOffset.ZOffset - m_XYZOffset2.ZOffset

                'Both Z Axis
                If IsTwoHeadProber() Then

                    If dDifMic > 0.0# Then  'Z2 needs to go down more
                        dZ1Offset2TipMic = 0.0# - dDifMic - _
                            (g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset.ZOffset)


                        ' Converted from the current unit of measure into microns before being
                        ' passed to the scan.
                        dZ1Offset2TipMic = StringToDouble(g_Dorrovel.ConvertUOM(dZ1Offset2TipMic, g_Dorrovel.m_UnitOfMeasure, "Microns"))


                    ElseIf dDifMic < 0.0# Then 'Z1 needs to go down more
                        ' dDifMic is negative here, so adding it lowers the value. Example:
                        ' offsets 4800 and 5000 with maximum 10000 give 0 + (-200) - (10000 -
                        ' 5000) = -5200 for Z2.
                        dZ2Offset2TipMic = 0.0# + dDifMic - _
                            (g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset2.ZOffset)

                        dZ2Offset2TipMic = StringToDouble(g_Dorrovel.ConvertUOM(dZ2Offset2TipMic, g_Dorrovel.m_UnitOfMeasure, "Microns"))

                    End If
                End If


                ' The component's CorrectionSteps is handed to the scan. g_DebugLevel 1 shows the
                ' offsets, the difference and the computed positions first.
                g_Component.GetCurrentDataRow(RdrComp)

                iCorrectionSteps = ConvertToInteger(RdrComp!CorrectionSteps)

                If g_DebugLevel = 1 Then
                    Call DisplayMessage("Z1O: " & m_XYZOffset.ZOffset.ToString & vbCrLf & _
                        "Z2O: " & m_XYZOffset2.ZOffset.ToString & vbCrLf & _
                        "ZMax:" & g_Prober.GetMaximumZTravelMicrons(ProberSlot).ToString & vbCrLf & _
                        "Diff: " & dDifMic.ToString & vbCrLf & _
                        "Z1Pos: " & dZ1Offset2TipMic.ToString & vbCrLf & _
                        "Z2Pos: " & dZ2Offset2TipMic.ToString & vbCrLf & _
                        "Corrections: " & iCorrectionSteps.ToString, MsgBoxStyle.OkOnly, "Debug", True)
                End If

                ' Two-head: Left sends 0,0 for Z1 and the pin's Z2 XY with the Z1 flag off; Both
                ' sends both XY pairs with both flags on. The single-head choice sends the Z1 XY
                ' plus a Z2 XY from ConvertXY2ToXY1(0,0) converted to microns, with the Z2 flag
                ' off.
                If IsTwoHeadProber() Then
                    If rbTeachHeightLeft.Checked Then
                        If Not DoScanPinZZXYXYZZMove(True, 0, 0, 0, 0, _
                            ConvertToDouble(RdrPin!Z2X), ConvertToDouble(RdrPin!Z2Y), _
                            dZ1Offset2TipMic, dZ2Offset2TipMic, iCorrectionSteps, False, True, ConvertToBoolean(RdrPin!GetImage), True) Then
                            g_ScanInProcess = False
                            Exit Sub
                        End If
                    ElseIf rbTeachHeightBoth.Checked Then
                        If Not DoScanPinZZXYXYZZMove(True, 0, 0, _
                                ConvertToDouble(RdrPin!Z1X), ConvertToDouble(RdrPin!Z1Y), _
                                ConvertToDouble(RdrPin!Z2X), ConvertToDouble(RdrPin!Z2Y), _
                                dZ1Offset2TipMic, dZ2Offset2TipMic, iCorrectionSteps, True, True, ConvertToBoolean(RdrPin!GetImage), True) Then
                            g_ScanInProcess = False
                            Exit Sub
                        End If
                    Else
                        Z2X = 0.0#
                        Z2Y = 0.0#
                        g_Prober.ConvertXY2ToXY1(Z2X, Z2Y)
                        Z2X = StringToDouble(g_Dorrovel.ConvertUOM(Z2X, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                        Z2Y = StringToDouble(g_Dorrovel.ConvertUOM(Z2Y, g_Dorrovel.m_UnitOfMeasure, "Microns"))


                        If Not DoScanPinZZXYXYZZMove(True, 0, 0, ConvertToDouble(RdrPin!Z1X), _
                                ConvertToDouble(RdrPin!Z1Y), Z2X, Z2Y, _
                                dZ1Offset2TipMic, dZ2Offset2TipMic, iCorrectionSteps, True, False, ConvertToBoolean(RdrPin!GetImage), True) Then
                            g_ScanInProcess = False
                            Exit Sub
                        End If
                    End If
                ElseIf IsTwoPin() Then


                    ' Two-pin probers always scan with both XY pairs and both flags on, whichever
                    ' radio button is checked.
                    If Not DoScanPinZZXYXYZZMove(True, 0, 0, ConvertToDouble(RdrPin!Z1X), _
                            ConvertToDouble(RdrPin!Z1Y), _
                            ConvertToDouble(RdrPin!Z2X), ConvertToDouble(RdrPin!Z2Y), _
                            dZ1Offset2TipMic, dZ2Offset2TipMic, iCorrectionSteps, True, True, ConvertToBoolean(RdrPin!GetImage), True) Then
                        g_ScanInProcess = False
                        Exit Sub
                    End If
                Else
                    ' Same Z2 placement as the two-head Z1 case: ConvertXY2ToXY1 of 0,0 converted
                    ' to microns, with only Z1 enabled.
                    Z2X = 0.0#
                    Z2Y = 0.0#
                    g_Prober.ConvertXY2ToXY1(Z2X, Z2Y)
                    Z2X = StringToDouble(g_Dorrovel.ConvertUOM(Z2X, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                    Z2Y = StringToDouble(g_Dorrovel.ConvertUOM(Z2Y, g_Dorrovel.m_UnitOfMeasure, "Microns"))

                    If Not DoScanPinZZXYXYZZMove(True, 0, 0, ConvertToDouble(RdrPin!Z1X), _
                            ConvertToDouble(RdrPin!Z1Y), Z2X, Z2Y, _
                            dZ1Offset2TipMic, dZ2Offset2TipMic, iCorrectionSteps, True, False, ConvertToBoolean(RdrPin!GetImage), True) Then
                        g_ScanInProcess = False
                        Exit Sub
                    End If

                End If

                ' The axis not taught gets "0" as its stored pin height.
                Call GetXYZPosition()
                If rbTeachHeightLeft.Checked Then
                    sZ1Z = "0"
                    sZ2Z = ConvertToString(RdrPin!Z2Z)
                ElseIf rbTeachHeightBoth.Checked Then
                    sZ1Z = ConvertToString(RdrPin!Z1Z)
                    sZ2Z = ConvertToString(RdrPin!Z2Z)
                Else
                    sZ1Z = ConvertToString(RdrPin!Z1Z)
                    sZ2Z = "0"
                End If

                dZ1 = ConvertToDouble(sZ1Z)
                dZ2 = ConvertToDouble(sZ2Z)


                'Convert from pin height to tip height
                dZ1 = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - _
                    m_XYZOffset.ZOffset + _
                    StringToDouble(g_Dorrovel.ConvertUOM(dZ1, "Microns", g_Dorrovel.m_UnitOfMeasure))

                ' Tip height = maximum Z travel - head ZOffset + pin Z converted from microns to
                ' the current unit. Example in microns: 10000 - 5000 + 300 gives 5300 for Z1; an
                ' untaught axis with pin Z 0 gives 5000.
                dZ2 = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - _
                    m_XYZOffset2.ZOffset + _
                    StringToDouble(g_Dorrovel.ConvertUOM(dZ2, "Microns", g_Dorrovel.m_UnitOfMeasure))

                ' The box shows the taught head's tip height converted to microns, or "Not Set"
                ' when the sum is exactly 0. For Both it shows only "Both".
                If rbTeachHeightLeft.Checked Then
                    txtStoredPinZDown.Text = g_Dorrovel.ConvertUOM(dZ2, g_Dorrovel.m_UnitOfMeasure, "Microns")
                    If dZ2 = 0.0# Then
                        txtStoredPinZDown.Text = "Not Set"
                    End If
                ElseIf rbTeachHeightBoth.Checked Then
                    txtStoredPinZDown.Text = "Both"
                Else
                    txtStoredPinZDown.Text = g_Dorrovel.ConvertUOM(dZ1, g_Dorrovel.m_UnitOfMeasure, "Microns")
                    If dZ1 = 0.0# Then
                        txtStoredPinZDown.Text = "Not Set"
                    End If
                End If

                ' Called whenever a tracker exists, before the range lookup.
                If g_Tracker IsNot Nothing Then
                    g_Dorrovel.TrackerSignalOn(False)
                End If


                ' Only the lowest numbered range of the pin is used. Its two prober commons are
                ' set before UpdateSignature runs, so the signature is taken with them selected.
                If g_Range IsNot Nothing Then

                    sSQL = "SELECT * FROM Ranges WHERE Ranges.PinId = " & _
                        ConvertToString(RdrPin!PinId) & " ORDER BY RangeNumber"
                    RdrTableRange = New DataTable
                    g_Range.ExecuteQuery(sSQL, RdrTableRange)
                    If RdrTableRange Is Nothing Then
                        g_ScanInProcess = False
                        Call DisplayMessage("Range Not Found In Database", MsgBoxStyle.OkOnly, "Height Pin", True)
                        Exit Sub
                    End If
                    ' A pin with no ranges gets no commons and no signature, and the scan still
                    ' counts as done.
                    If RdrTableRange.Rows.Count > 0 Then
                        RdrRange = RdrTableRange.Rows(0)

                        iError = g_Prober.SetCommons(ConvertToInteger(RdrRange!ProberCommon1), _
                            ConvertToInteger(RdrRange!ProberCommon2))
                        If iError <> TaltaRio.Prober.ProberError.Success Then
                            Call DisplayMessage(g_Prober.ErrorMessage(iError), MsgBoxStyle.OkOnly, "Height Pin Set Commons", True)
                            g_ScanInProcess = False
                            Exit Sub
                        End If

                        If g_Tracker IsNot Nothing Then
                            If Not UpdateSignature(RdrPin, False) Then
                                g_ScanInProcess = False
                                Exit Sub
                            End If
                        End If

                        ' The commons are reset to 0,0 after the signature. An error at any step
                        ' exits early with g_ScanInProcess cleared.
                        iError = g_Prober.SetCommons(0, 0)
                        If iError <> TaltaRio.Prober.ProberError.Success Then
                            Call DisplayMessage(g_Prober.ErrorMessage(iError), MsgBoxStyle.OkOnly, "Height Pin Clear Commons", True)
                            g_ScanInProcess = False
                            Exit Sub
                        End If
                    End If
                    RdrTableRange.Dispose()
                End If
                RdrComp = Nothing

            End If
            ' Reached only when the pin row was found.
            RdrTable.Dispose()

            g_ScanInProcess = False

        Catch ex As Exception
            Call DisplayException(ex)
            g_ScanInProcess = False
            Exit Sub
        End Try

    End Sub


    ''' <summary>
    ''' Chooses the realignment source. A Z1 camera pick first asks the operator to confirm a
    ''' File-&gt;Save Copy. It then sets the stored image button and the lights, and moves to the
    ''' realign point.
    ''' </summary>
    Private Sub cboRealign_SelectionIndexed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRealign.SelectedIndexChanged
        Dim sProberType As String
        Dim iProberError As TaltaRio.Prober.ProberError

        Try
            sProberType = GetProberType()

            If cboRealign.Text = "Z1 Camera" Then
                ' Anything but OK puts the combo back on index 0. That raises this handler again,
                ' and the second run does not move because the text is "<Select>".
                If Not DisplayMessage("Make sure to use File->Save Copy before performing a Realign", MsgBoxStyle.OkCancel, "ZenmeLia", False) = MsgBoxResult.Ok Then
                    cboRealign.SelectedIndex = 0
                    Exit Sub
                End If
            End If

            btnRealignSet.Enabled = True

            ' Camera entries always allow a stored image. Other entries need the sequence to have
            ' a stored alignment.
            If cboRealign.Text = "Z1 Camera" Or cboRealign.Text = "Z2 Camera" Then
                btnRealignStoredImg.Enabled = True
            Else
                btnRealignStoredImg.Enabled = SequenceHasStoredAlignment()
            End If

            If g_Prober IsNot Nothing Then
                ' Unlike cboAlign, DH2 and two-pin are exclusive here, so the first channel is
                ' written once at most. -1 is passed for the channel left out, and any non-zero
                ' error code skips the move.
                If IsDH2() Then
                    If cboRealign.Text = "Z2 Camera" Then
                        'TASK 5100
                        iProberError = g_Prober.LightControl(-1, StringToLong(GetRegKey("Brightness2", "0", sProberType, Nothing)))
                        If iProberError Then Exit Sub
                    Else
                        'all other cases
                        iProberError = g_Prober.LightControl(StringToLong(GetRegKey("Brightness", "0", sProberType, Nothing)), -1)
                        If iProberError Then Exit Sub
                    End If
                ElseIf IsTwoPin() Then
                    iProberError = g_Prober.LightControl(StringToLong(GetRegKey("Brightness", "0", sProberType, Nothing)), -1)
                    If iProberError Then Exit Sub
                End If
            End If


            ' Only a real entry moves; the "<Select>" placeholder leaves the prober where it is.
            If cboRealign.Text <> "<Select>" Then
                MoveReAlignPoint()
            End If

        Catch ex As Exception
            Call DisplayException(ex)
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Loads everything that depends on the slot when a new slot is chosen, keyed by the slot text.
    ''' </summary>
    Private Sub cboSlot_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSlot.SelectedIndexChanged
        Try


            ' Offsets are read for the slot and the current camera, the deltas for the slot alone.
            ' SetOffsetDeltas then applies them.
            GetRegOffsetForOffsetTab(cboSlot.Text, GetCamera())
            GetRegDeltaOffsetForOffsetTab(cboSlot.Text)
            Call SetOffsetDeltas()

            ' The down offsets for both heads start again from zero in the new slot.
            m_ZOffsetDown = 0.0#
            m_ZOffsetDown2 = 0.0#

            ' The slot's factors are loaded before the camera focus is updated.
            Call GetFactors(cboSlot.Text)
            Call UpdateCameraFocus()

        Catch ex As Exception
            Call DisplayException(ex)
            Exit Sub
        End Try
    End Sub

End Class
