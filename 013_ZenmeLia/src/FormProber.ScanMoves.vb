Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports Tracker
Imports Stimulus
Imports DorrovelAlign

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

    '''''''''''''''''''''
    'HWWS Common Methods
    '''''''''''''''''''''

    Public Function DoScanUpdateCamera(ByVal TestProbeX As Double,
                                       ByVal TestProbeY As Double,
                                       ByVal CommonProbeX As Double,
                                       ByVal CommonProbeY As Double) As Boolean
        ' Works out a camera position for the selected tab, moves the prober there and redraws
        ' that tab's picture. Returns True once the tab's work and the position read-back are
        ' done. Returns False as soon as any move reports an error (after showing it) or any
        ' exception is caught.
        Dim nCameraID As Integer, c1X As Double, c1Y As Double, c2X As Double, c2Y As Double

        Dim DX As Double = 0
        Dim DY As Double = 0

        ' These are passed to ConvertXY2ToXY1, and whatever they hold afterwards is sent as the
        ' second XY pair in most moves below. They are reset to zero each time before being
        ' converted again.
        Dim Z1X As Double = 0
        Dim Z1Y As Double = 0

        Dim errorCode As TaltaRio.Prober.ProberError
        Try
            g_Prober.ConvertXY2ToXY1(Z1X, Z1Y)

            ' Fills c1X..c2Y with the stored alignment points that each AlignXY call maps onto
            ' m_AlignmentXY's Align1/Align2 points.
            GetStoredAlignmentPoint(c1X, c1Y, c2X, c2Y)

            'Probe position should be in micron to convert.
            TestProbeX = StringToDouble(g_Dorrovel.ConvertUOM(TestProbeX, "Microns", g_Dorrovel.m_UnitOfMeasure))
            TestProbeY = StringToDouble(g_Dorrovel.ConvertUOM(TestProbeY, "Microns", g_Dorrovel.m_UnitOfMeasure))
            ' All four inputs go through ConvertUOM with "Microns" and the current unit of
            ' measure, then StringToDouble, before any alignment or offset is applied. Offsets are
            ' therefore added to converted values, never to the raw arguments.
            CommonProbeX = StringToDouble(g_Dorrovel.ConvertUOM(CommonProbeX, "Microns", g_Dorrovel.m_UnitOfMeasure))
            CommonProbeY = StringToDouble(g_Dorrovel.ConvertUOM(CommonProbeY, "Microns", g_Dorrovel.m_UnitOfMeasure))

            ' Each tab gets its own handling. Reference and Goto have empty cases, and Acquire
            ' never moves, so they only reach the position read-back and return True.
            Select Case TabControl.SelectedIndex
                Case Tabs.Align
                    ' The pair passed first is the pair moved afterwards, so the values AlignXY
                    ' leaves in TestProbeX/TestProbeY are what the offsets are added to.
                    AlignXY(TestProbeX, TestProbeY, c1X, c1Y, c2X, c2Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y) 'ConvertXY1ToXY2 to convert probe X and Y to teachline X and Y
                    ' The X offset is always added. The Y offset is added only on the single-head
                    ' path below, so on a two-head prober the aligned Y is used without YOffset.
                    TestProbeX += m_XYZOffset.XOffset
                    ' On a two-head prober, the first pair is first re-sent at its queried
                    ' position while the second pair goes to its converted zero. The real target
                    ' move follows, so the heads move in two steps.
                    If IsTwoHeadProber() Then
                        ' A nonzero return from QueryXYXY is treated as failure. DX/DY then fall
                        ' back to 0, so the first pair is sent to 0,0 instead of staying where it
                        ' is.
                        If g_Prober.QueryXYXY(DX, DY, Z1X, Z1Y) Then
                            DX = 0
                            DY = 0
                        End If
                        ' QueryXYXY was also given Z1X/Z1Y, so they are zeroed again. The second
                        ' pair then comes only from converting zero, not from whatever the query
                        ' left in them.
                        Z1X = 0
                        Z1Y = 0
                        g_Prober.ConvertXY2ToXY1(Z1X, Z1Y)
                        errorCode = g_Prober.MoveXYXYPosition(DX, DY, Z1X, Z1Y, True)
                        ' Any nonzero ProberError counts as failure. The message is shown and the
                        ' method returns False before any camera image is drawn.
                        If errorCode Then
                            DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Update Camera")
                            Return False
                        End If
                    Else
                        TestProbeY += m_XYZOffset.YOffset
                    End If
                    ' On a two-pin setup the second XY pair is sent as 0,0 rather than the
                    ' converted Z1X/Z1Y. Only the Align tab makes this distinction.
                    If IsTwoPin() Then
                        errorCode = g_Prober.MoveXYXYPosition(TestProbeX, TestProbeY, 0, 0, True)
                        If errorCode Then
                            DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Update Camera")
                            Return False
                        End If
                    Else
                        errorCode = g_Prober.MoveXYXYPosition(TestProbeX, TestProbeY, Z1X, Z1Y, True)
                        If errorCode Then
                            DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Update Camera")
                            Return False
                        End If
                    End If


                    ' Reached only after every move for this tab succeeded.
                    Me.DisplayCameraImage(Tabs.Align, nCameraID)
                Case Tabs.Teach

                    ' A checked left button moves to the common-probe coordinates; otherwise the
                    ' test-probe coordinates are used. Both branches share the same two-head
                    ' parking step and end with the same Teach image.
                    If rbTeachProbeLeft.Checked Then
                        'Reference Probe
                        AlignXY(CommonProbeX, CommonProbeY, c1X, c1Y, c2X, c2Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y) 'ConvertXY1ToXY2 to convert probe X and Y to teachline X and Y
                        CommonProbeX += m_XYZOffset.XOffset
                        If IsTwoHeadProber() Then
                            If g_Prober.QueryXYXY(DX, DY, Z1X, Z1Y) Then
                                DX = 0
                                DY = 0
                            End If
                            Z1X = 0
                            Z1Y = 0
                            g_Prober.ConvertXY2ToXY1(Z1X, Z1Y)
                            errorCode = g_Prober.MoveXYXYPosition(DX, DY, Z1X, Z1Y, True)
                            If errorCode Then
                                DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Update Camera")
                                Return False
                            End If
                        Else
                            CommonProbeY += m_XYZOffset.YOffset
                        End If

                        ' The second pair here is Z1X/Z1Y even on a two-pin setup, unlike the
                        ' Align tab.
                        errorCode = g_Prober.MoveXYXYPosition(CommonProbeX, CommonProbeY, Z1X, Z1Y, True)
                        If errorCode Then
                            DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Update Camera")
                            Return False
                        End If
                    Else
                        'Tracking Probe
                        AlignXY(TestProbeX, TestProbeY, c1X, c1Y, c2X, c2Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y)
                        TestProbeX += m_XYZOffset.XOffset
                        If IsTwoHeadProber() Then
                            If g_Prober.QueryXYXY(DX, DY, Z1X, Z1Y) Then
                                DX = 0
                                DY = 0
                            End If
                            Z1X = 0
                            Z1Y = 0
                            g_Prober.ConvertXY2ToXY1(Z1X, Z1Y)
                            errorCode = g_Prober.MoveXYXYPosition(DX, DY, Z1X, Z1Y, True)
                            If errorCode Then
                                DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Update Camera")
                                Return False
                            End If
                        Else
                            TestProbeY += m_XYZOffset.YOffset
                        End If
                        errorCode = g_Prober.MoveXYXYPosition(TestProbeX, TestProbeY, Z1X, Z1Y, True)
                        If errorCode Then
                            DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Update Camera")
                            Return False
                        End If
                    End If

                    ' Drawn for whichever probe was chosen, once its moves have succeeded.
                    Me.DisplayCameraImage(Tabs.Teach, nCameraID)
                    picTeach.Refresh()

                ' Reference has no handling of its own, and VB does not fall through into the
                ' Offset case, so nothing moves for this tab.
                Case Tabs.Reference
                Case Tabs.Offset

                    ' Nothing moves unless the mode combo's text is exactly "Camera". Any other
                    ' mode still reaches the read-back and returns True.
                    If cboMode.Text = "Camera" Then
                        If rbOffsetProbeLeft.Checked Then
                            ' For the left probe, both X and Y offsets are always added, with no
                            ' two-head check. The position is then sent as the second XY pair
                            ' while the first pair goes to 0,0.
                            AlignXY(CommonProbeX, CommonProbeY, c1X, c1Y, c2X, c2Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y) 'ConvertXY1ToXY2 to convert probe X and Y to teachline X and Y
                            CommonProbeX += m_XYZOffset.XOffset
                            CommonProbeY += m_XYZOffset.YOffset
                            errorCode = g_Prober.MoveXYXYPosition(0, 0, CommonProbeX, CommonProbeY, True)
                            If errorCode Then
                                DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Update Camera")
                                Return False
                            End If
                            ' The extra argument 1 is passed only when the common probe was moved,
                            ' on both the Offset and Camera tabs.
                            Me.DisplayCameraImage(Tabs.Offset, nCameraID, 1)
                            picOffset.Refresh()
                        Else
                            ' The right probe follows the same align, offset, optional two-head
                            ' parking, then move sequence as the Panelize, Realign and Camera
                            ' tabs.
                            AlignXY(TestProbeX, TestProbeY, c1X, c1Y, c2X, c2Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y)
                            TestProbeX += m_XYZOffset.XOffset
                            If IsTwoHeadProber() Then
                                If g_Prober.QueryXYXY(DX, DY, Z1X, Z1Y) Then
                                    DX = 0
                                    DY = 0
                                End If
                                Z1X = 0
                                Z1Y = 0
                                g_Prober.ConvertXY2ToXY1(Z1X, Z1Y)
                                errorCode = g_Prober.MoveXYXYPosition(DX, DY, Z1X, Z1Y, True)
                                If errorCode Then
                                    DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Update Camera")
                                    Return False
                                End If
                            Else
                                TestProbeY += m_XYZOffset.YOffset
                            End If
                            errorCode = g_Prober.MoveXYXYPosition(TestProbeX, TestProbeY, Z1X, Z1Y, True)
                            If errorCode Then
                                DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Update Camera")
                                Return False
                            End If
                            Me.DisplayCameraImage(Tabs.Offset, nCameraID)
                            picOffset.Refresh()
                        End If


                    End If

                ' Always uses the test-probe pair. There is no probe selector on this tab.
                Case Tabs.Panelize
                    'Probe position should be in micron to convert.
                    AlignXY(TestProbeX, TestProbeY, c1X, c1Y, c2X, c2Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y)
                    TestProbeX += m_XYZOffset.XOffset
                    If IsTwoHeadProber() Then
                        If g_Prober.QueryXYXY(DX, DY, Z1X, Z1Y) Then
                            DX = 0
                            DY = 0
                        End If
                        Z1X = 0
                        Z1Y = 0
                        g_Prober.ConvertXY2ToXY1(Z1X, Z1Y)
                        errorCode = g_Prober.MoveXYXYPosition(DX, DY, Z1X, Z1Y, True)
                        If errorCode Then
                            DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Update Camera")
                            Return False
                        End If
                    Else
                        TestProbeY += m_XYZOffset.YOffset
                    End If
                    errorCode = g_Prober.MoveXYXYPosition(TestProbeX, TestProbeY, Z1X, Z1Y, True)
                    If errorCode Then
                        DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Update Camera")
                        Return False
                    End If
                    Me.DisplayCameraImage(Tabs.Panelize, nCameraID)
                    picPanelize.Refresh()
                ' Like Panelize, this always moves the test-probe pair and then draws the Realign
                ' picture.
                Case Tabs.Realign
                    'Probe position should be in micron to convert.
                    AlignXY(TestProbeX, TestProbeY, c1X, c1Y, c2X, c2Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y) 'ConvertXY2ToXY1 convert the probe to system X and Y
                    TestProbeX += m_XYZOffset.XOffset
                    If IsTwoHeadProber() Then
                        If g_Prober.QueryXYXY(DX, DY, Z1X, Z1Y) Then
                            DX = 0
                            DY = 0
                        End If
                        Z1X = 0
                        Z1Y = 0
                        g_Prober.ConvertXY2ToXY1(Z1X, Z1Y)
                        errorCode = g_Prober.MoveXYXYPosition(DX, DY, Z1X, Z1Y, True)
                        If errorCode Then
                            DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Update Camera")
                            Return False
                        End If
                    Else
                        TestProbeY += m_XYZOffset.YOffset
                    End If
                    errorCode = g_Prober.MoveXYXYPosition(TestProbeX, TestProbeY, Z1X, Z1Y, True)
                    If errorCode Then
                        DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Update Camera")
                        Return False
                    End If
                    Me.DisplayCameraImage(Tabs.Realign, nCameraID)
                    picRealign.Refresh()

                ' Goto has an empty case. Camera mirrors the Offset tab's two probe branches but
                ' has no mode check.
                Case Tabs.Goto
                Case Tabs.Camera
                    If rbCameraProbeLeft.Checked Then
                        ' Same handling as the left-probe Offset branch: both offsets are added,
                        ' the position is sent as the second pair, and the first pair goes to 0,0.
                        AlignXY(CommonProbeX, CommonProbeY, c1X, c1Y, c2X, c2Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y)
                        CommonProbeX += m_XYZOffset.XOffset
                        CommonProbeY += m_XYZOffset.YOffset
                        errorCode = g_Prober.MoveXYXYPosition(0, 0, CommonProbeX, CommonProbeY, True)
                        If errorCode Then
                            DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Update Camera")
                            Return False
                        End If
                        Me.DisplayCameraImage(Tabs.Camera, nCameraID, 1)
                        picCamera.Refresh()
                    Else
                        'Probe position should be in micron to convert.
                        AlignXY(TestProbeX, TestProbeY, c1X, c1Y, c2X, c2Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y)
                        TestProbeX += m_XYZOffset.XOffset
                        If IsTwoHeadProber() Then
                            If g_Prober.QueryXYXY(DX, DY, Z1X, Z1Y) Then
                                DX = 0
                                DY = 0
                            End If
                            Z1X = 0
                            Z1Y = 0
                            g_Prober.ConvertXY2ToXY1(Z1X, Z1Y)
                            errorCode = g_Prober.MoveXYXYPosition(DX, DY, Z1X, Z1Y, True)
                            If errorCode Then
                                DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Update Camera")
                                Return False
                            End If
                        Else
                            TestProbeY += m_XYZOffset.YOffset
                        End If
                        errorCode = g_Prober.MoveXYXYPosition(TestProbeX, TestProbeY, Z1X, Z1Y, True)
                        If errorCode Then
                            DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Update Camera")
                            Return False
                        End If
                        Me.DisplayCameraImage(Tabs.Camera, nCameraID)
                        picCamera.Refresh()
                    End If

                ' Acquire never moves the prober. It only redraws, and only when pnlAcquire is
                ' enabled.
                Case Tabs.Acquire
                    If pnlAcquire.Enabled Then
                        Me.DisplayCameraImage(Tabs.Acquire, nCameraID)
                        picTeach.Refresh()
                    End If
            End Select

            ' Runs after every tab case that did not return early. Its result is not checked, so a
            ' failed read-back still returns True.
            GetXYZPosition()

            Return True
        Catch ex As Exception
            ' Any exception from conversion, alignment or the prober is shown here, and control
            ' drops through to the Return False below.
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Lowers both heads in one move. Each head's target is the maximum Z travel for the slot,
    ''' minus that head's stored ZOffset, plus the converted requested Z. Example: travel 10000,
    ''' ZOffset 2000 and a converted TestProbeZ of 500 give TZ = 8500. The function returns False on
    ''' a prober error or a caught exception, since it then ends without an explicit Return.
    ''' </summary>
    Public Function DoScanPinZZDown(ByVal TestProbeZ As Double, ByVal CommonProbeZ As Double) As Boolean
        Dim ProberSlot As TaltaRio.Prober.ProberSlot
        ' Called before the Try, so an exception from GetProberSlot reaches the caller instead of
        ' DisplayException.
        ProberSlot = GetProberSlot()
        Try
            If g_Prober Is Nothing Then Return False
            Dim TZ As Double
            Dim BZ As Double
            ' The test probe pairs with m_XYZOffset and the common probe pairs with m_XYZOffset2,
            ' so each head keeps its own Z calibration.
            TZ = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(TestProbeZ, "Microns", g_Dorrovel.m_UnitOfMeasure))
            BZ = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset2.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(CommonProbeZ, "Microns", g_Dorrovel.m_UnitOfMeasure))
            Dim errorCode As TaltaRio.Prober.ProberError
            errorCode = g_Prober.MoveZZPosition(TZ, BZ, ProberSlot, False)
            If errorCode Then
                DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Prober Pin Down")
                Return False
            End If
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses the same formula as DoScanPinZZDown, but one ComponentUp value is applied to both
    ''' heads. There is no Try, so exceptions from conversion or the prober propagate to the caller.
    ''' Errors are only reported; the caller gets no result back.
    ''' </summary>
    Public Sub DoScanPinZUp(ByVal ComponentUp As Double)

        Dim ProberSlot As TaltaRio.Prober.ProberSlot
        ProberSlot = GetProberSlot()

        If g_Prober Is Nothing Then Return
        Dim TZ As Double
        Dim BZ As Double
        ' Both heads receive the same converted ComponentUp. They differ only by their ZOffsets,
        ' e.g. travel 10000 with offsets 2000 and 2500 and an input of 0 give TZ 8000 and BZ 7500.
        TZ = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ComponentUp, "Microns", g_Dorrovel.m_UnitOfMeasure))
        BZ = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset2.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ComponentUp, "Microns", g_Dorrovel.m_UnitOfMeasure))
        Dim errorCode As TaltaRio.Prober.ProberError
        errorCode = g_Prober.MoveZZPosition(TZ, BZ, ProberSlot, False)
        If errorCode Then
            DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Prober Pin Up")
            Return
        End If
    End Sub

    ''' <summary>
    ''' Switches Z motor power for both heads together. It does so only on a two-head prober whose
    ''' option entry 10 converts to True; otherwise it silently does nothing.
    ''' </summary>
    Public Sub DoScanZMotorPower(ByVal bOn As Boolean)
        Try
            If g_Prober Is Nothing OrElse Not IsTwoHeadProber() Then Return
            ' The Length check keeps the index 10 below inside the array; an array of 10 or fewer
            ' entries skips the call.
            If g_OptProber Is Nothing OrElse g_OptProber.Length <= 10 Then Return
            If Not ConvertToBoolean(g_OptProber(10)) Then Return

            Dim errorCode As TaltaRio.Prober.ProberError = g_Prober.MotorPowerZZ(bOn, bOn)
            If errorCode Then
                DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Motor Power")
            End If
            ' After power off, the method waits 50 ms before returning, even when the power call
            ' reported an error.
            If Not bOn Then
                Threading.Thread.Sleep(50)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Homes Z through the prober. The position is read back even when homing reported an error, so
    ''' the display reflects wherever the heads stopped.
    ''' </summary>
    Public Sub DoScanZHome()
        Try
            If g_Prober Is Nothing Then Return
            Dim errorCode As TaltaRio.Prober.ProberError = g_Prober.InitZHome()
            If errorCode Then DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Prober Pin Home")
            GetXYZPosition()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Homes XY in two stages: both heads go to Z 0 first, and XY moves only if that succeeds. Any
    ''' failure stops at once with a message, and the position is read back only after a full
    ''' success.
    ''' </summary>
    Public Sub DoScanXYHome()
        Dim Z1X As Double = 0
        Dim Z1Y As Double = 0
        Try
            If g_Prober Is Nothing Then Return

            g_Prober.ConvertXY2ToXY1(Z1X, Z1Y)

            'First Move Z to maximum so that probe won't hit anything during xy move
            Dim errorCode As TaltaRio.Prober.ProberError
            ' Z 0 for both slots is the position the comment above calls maximum. Skipping or
            ' reordering this step would let XY move with the probes down.
            errorCode = g_Prober.MoveZZPosition(0, 0, TaltaRio.Prober.ProberSlot.Both, False)
            If errorCode Then
                DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Prober Z Home")
                Return
            End If

            'Now move xy to home
            If IsTwoPin() Then
                ' Two-pin setups send all four coordinates as zero and pass False as the last
                ' argument. Other setups send the converted Z1X/Z1Y as the second pair and leave
                ' the last argument at its default.
                errorCode = g_Prober.MoveXYXYPosition(0, 0, 0, 0, False)
                If errorCode Then
                    DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Prober XY Home")
                    Return
                End If
            Else
                errorCode = g_Prober.MoveXYXYPosition(0, 0, Z1X, Z1Y)
                If errorCode Then
                    DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Prober XY Home")
                    Return
                End If
            End If

            GetXYZPosition()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves one head, or both, to ZPos. The other Z comes from a fresh QueryZZ, so an unchosen
    ''' head keeps its current height. Which head takes ZPos depends on GetCamera and the two-pin
    ''' setting. Returns False on any query, move or read-back failure, or on a caught exception.
    ''' </summary>
    Private Function MoveZ(Optional ByVal ZPos As Double = 0, Optional ByVal bShowPosition As Boolean = True, Optional ByVal bBothHeads As Boolean = False) As Boolean
        Dim TZ As Double, BZ As Double, errorCode As TaltaRio.Prober.ProberError

        Try
            If g_Prober Is Nothing Then Return False

            ' TZ and BZ are read first so that whichever value is not replaced below is sent back
            ' unchanged in MoveZZPosition.
            errorCode = g_Prober.QueryZZ(TZ, BZ, -1)
            If errorCode Then
                DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Prober Move Z Query")
                Return False
            End If
            Dim ProberSlot As TaltaRio.Prober.ProberSlot
            ProberSlot = GetProberSlot(True)

            Dim Camera As Integer
            Camera = GetCamera()
            ' For camera 0, ZPos goes to the first head. On a non-two-pin setup with bBothHeads
            ' set, BZ also becomes ZPos; otherwise BZ stays at its queried value.
            If Camera = 0 Then
                If Not IsTwoPin() Then
                    If bBothHeads Then BZ = ZPos
                End If
                errorCode = g_Prober.MoveZZPosition(ZPos, BZ, ProberSlot)
                If errorCode Then
                    DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Prober Move Z Move Position")
                    Return False
                End If
            Else
                ' For other cameras on a non-two-pin setup, ZPos goes to the second head, and also
                ' to the first if bBothHeads is set. On a two-pin setup the first head takes ZPos
                ' and the second is sent to 0. Example: camera 1, two-pin, ZPos 300 moves TZ 300,
                ' BZ 0. Camera 1, non-two-pin, queried TZ 1200, bBothHeads False moves TZ 1200, BZ
                ' 300.
                If Not IsTwoPin() Then
                    If bBothHeads Then TZ = ZPos
                Else
                    TZ = ZPos
                    ZPos = 0
                End If
                errorCode = g_Prober.MoveZZPosition(TZ, ZPos, ProberSlot, False, True)
                If errorCode Then
                    DisplayMessage(g_Prober.ErrorMessage(errorCode), MsgBoxStyle.Critical, "Prober Move Z Move Position")
                    Return False
                End If
            End If

            ' With bShowPosition False the read-back is skipped. With it True, a failed
            ' GetXYZPosition turns the whole call into False even though the move succeeded.
            If bShowPosition Then
                If Not GetXYZPosition() Then
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Rebuilds the Realign choices. On a two-head prober it first homes XY (which also raises Z).
    ''' The list is filled only when tabRealign is enabled, so a disabled tab leaves the combo
    ''' empty.
    ''' </summary>
    Private Sub InitRealignTab()
        Try
            g_Dorrovel.SetStatusMessage("Init Realign Tab...")
            Dim bEnabled As Boolean
            ' Records whether the combo was enabled and disables it while its items change. It is
            ' re-enabled at the end only if it started enabled.
            If cboRealign.Enabled = True Then
                cboRealign.Enabled = False
                bEnabled = True
            Else
                bEnabled = False
            End If
            cboRealign.Items.Clear()
            ' DoScanXYHome shows its own errors and returns without throwing, so list building
            ' continues even if homing failed.
            If IsTwoHeadProber() Then
                Me.DoScanXYHome()
            End If

            If tabRealign.Enabled Then
                cboRealign.Items.Add("<Select>")
                ' The Z1/Z2 camera entries appear only on a two-head prober with option entry 6
                ' set. Otherwise the list is "<Select>" plus the two alignment entries.
                If IsTwoHeadProber() AndAlso ConvertToBoolean(g_OptProber(6)) Then
                    cboRealign.Items.Add("Z1 Camera")
                    cboRealign.Items.Add("Z2 Camera")
                End If
                cboRealign.Items.Add("Alignment 1")
                cboRealign.Items.Add("Alignment 2")
                ' Starts the combo on the "<Select>" placeholder rather than a real choice.
                cboRealign.Text = "<Select>"
                btnRealignStoredImg.Text = "Stored &Image"
                'Not sure if next line is necessary. Better display operation
                Me.ChangeProbeRight(Tabs.Realign, True)
            End If
            If bEnabled Then cboRealign.Enabled = True
            ' The save button is disabled on every call, whether or not the list was rebuilt.
            btnRealignSave.Enabled = False
            ' Called with no argument after the rebuild, replacing the "Init Realign Tab..."
            ' status shown at the start.
            g_Dorrovel.SetStatusMessage()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


End Class
