Imports System.Threading
Imports DorrovelAlign

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    'current tab number
#End Region

#Region " Record Align Tab "

#End Region
    ''' <summary>
    ''' Reloads the stored alignment points for the board side, rebuilds the point list, resets the
    ''' buttons and then moves the hardware to its home camera view. The stored points must be read
    ''' first because MoveAlignPoint relies on them.
    ''' </summary>
    Public Sub InitAlignTab()
        Try
            Dim strDefaults() As String = Split(g_Defaults.GetHardwareDefaults(), vbTab)
            Dim bIsTop As Boolean
            Dim drCurr As DataRow = Nothing

            g_Dorrovel.SetStatusMessage("Init Align Tab...", False)

            'make sure we get the latest saved align data from the sequence file
            If (Not g_Sequence Is Nothing) Then
                ' Without a current row (none, or no sequence id: True with no row) the stored
                ' alignment fields keep whatever values they held before.
                If (g_Sequence.GetCurrentDataRow(drCurr)) AndAlso drCurr IsNot Nothing Then
                    ' Only the exact text "Top" selects the top side; any other value, including
                    ' an empty one, is treated as the bottom side.
                    If (ConvertToString(drCurr("Side")) = "Top") Then
                        bIsTop = True
                    Else
                        bIsTop = False
                    End If

                    'get stored alignment numbers
                    g_Dorrovel.GetSequenceAlignments(bIsTop, False, 1,
                                                    m_AlignStoredXY.Align1X, m_AlignStoredXY.Align1Y, m_AlignStoredXY.Align1Img,
                                                    m_AlignStoredXY.Align1ROIX, m_AlignStoredXY.Align1ROIY, m_AlignStoredXY.Align1Score, m_AlignStoredXY.Align1MinimumContrast, m_AlignStoredXY.Align1SubPixel, False) ' false - LoadImage
                    ' The third argument picks alignment point 1 or 2; the final False skips
                    ' loading the image, as at the call for point 1.
                    g_Dorrovel.GetSequenceAlignments(bIsTop, False, 2,
                                                    m_AlignStoredXY.Align2X, m_AlignStoredXY.Align2Y, m_AlignStoredXY.Align2Img,
                                                    m_AlignStoredXY.Align2ROIX, m_AlignStoredXY.Align2ROIY, m_AlignStoredXY.Align2Score, m_AlignStoredXY.Align2MinimumContrast, m_AlignStoredXY.Align2SubPixel, False) ' false - LoadImage

                    ' The True second argument reads the Z camera alignment set into
                    ' m_AlignStoredZ instead of the XY set.
                    g_Dorrovel.GetSequenceAlignments(bIsTop, True, 1,
                                                m_AlignStoredZ.Align1X, m_AlignStoredZ.Align1Y, m_AlignStoredZ.Align1Img,
                                                m_AlignStoredZ.Align1ROIX, m_AlignStoredZ.Align1ROIY, m_AlignStoredZ.Align1Score, m_AlignStoredZ.Align1MinimumContrast, m_AlignStoredZ.Align1SubPixel, False)
                    g_Dorrovel.GetSequenceAlignments(bIsTop, True, 2,
                                                m_AlignStoredZ.Align2X, m_AlignStoredZ.Align2Y, m_AlignStoredZ.Align2Img,
                                                m_AlignStoredZ.Align2ROIX, m_AlignStoredZ.Align2ROIY, m_AlignStoredZ.Align2Score, m_AlignStoredZ.Align2MinimumContrast, m_AlignStoredZ.Align2SubPixel, False)
                End If
            End If

            ' The list is rebuilt from scratch on every call, so calling InitAlignTab again does
            ' not duplicate entries.
            cboAlign.Items.Clear()

            cboAlign.Items.Add("<Select>")
            ' The Z camera entries appear only on a two-head prober with prober option 6 set.
            ' Otherwise the list is "<Select>", "Alignment 1", "Alignment 2", which shifts the
            ' indexes.
            If (IsTwoHeadProber() AndAlso ConvertToBoolean(g_OptProber(6))) Then
                cboAlign.Items.Add("Z1 Camera")
                cboAlign.Items.Add("Z2 Camera")
            End If
            cboAlign.Items.Add("Alignment 1")
            cboAlign.Items.Add("Alignment 2")

            ' Index 0 is "<Select>", which MoveAlignPoint's Case Else ignores, so no move is
            ' selected after init.
            cboAlign.SelectedIndex = 0

            m_bBoardPrompt = True

            'autoalign
            If (Activation.GetAutoAlignFeature()) Then
                btnAutoAlign.Visible = True
            Else
                btnAutoAlign.Visible = False
            End If

            ' Set and Save start disabled on every init.
            btnAlignSet.Enabled = False
            btnAlignSave.Enabled = False

            btnAlignStoredImg.Enabled = False
            btnAlignStoredImg.Text = "Stored &Image"

            ' Auto-align stays disabled until the sequence holds a stored alignment.
            btnAutoAlign.Enabled = SequenceHasStoredAlignment()

            ' Hardware moves need both a prober object and an enabled align panel; otherwise only
            ' the controls are reset.
            If (Not g_Prober Is Nothing) Then
                If (pnlAlign.Enabled) Then
                    'update camera image
                    If (IsTwoHeadProber()) Then
                        DoScanXYHome()
                    Else
                        MoveCameraHome(0)
                    End If

                    ChangeProbeRight(Tabs.Align, True, False)
                End If
            End If

            g_Dorrovel.SetStatusMessage("", False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Corrects a position in place so that a point in stored coordinates lands on the board as
    ''' actually placed, using the two user-measured points and the two stored points. The
    ''' correction runs in the head-1 frame, so a left-probe position on a two-head prober is
    ''' converted into that frame and back again around it.
    ''' </summary>
    Private Sub AlignXY(ByRef dXPosition As Double,
                        ByRef dYPosition As Double,
                        ByVal dUserX1 As Double,
                        ByVal dUserY1 As Double,
                        ByVal dUserX2 As Double,
                        ByVal dUserY2 As Double,
                        ByVal dStoredX1 As Double,
                        ByVal dStoredY1 As Double,
                        ByVal dStoredX2 As Double,
                        ByVal dStoredY2 As Double,
                        Optional bLeftProbe As Boolean = False)
        Try
            ' The conversion into the head-1 frame happens before the correction and the reverse
            ' conversion after it; both use the same False flag so the round trip is symmetric.
            If (IsTwoHeadProber()) Then
                If (bLeftProbe) Then
                    g_Prober.ConvertXY2ToXY1(dXPosition, dYPosition, False)
                End If
            End If

            ' The registry value must be exactly "TRUE". The default is "FALSE", and any other
            ' text, such as "true", takes the else branch; only the final flag passed to the
            ' correction differs.
            If (GetRegKey("LengthAdjust", "FALSE", "Align", Nothing) = "TRUE") Then
                m_DorrovelAlign.AlignXY(dXPosition, dYPosition, dUserX1, dUserY1, dUserX2, dUserY2, dStoredX1, dStoredY1, dStoredX2, dStoredY2, True)
            Else 'FALSE AND do not adjust series resistor length
                m_DorrovelAlign.AlignXY(dXPosition, dYPosition, dUserX1, dUserY1, dUserX2, dUserY2, dStoredX1, dStoredY1, dStoredX2, dStoredY2, False)
            End If

            ' Converts back so the caller receives the position in the left head's frame again.
            If (IsTwoHeadProber()) Then
                If (bLeftProbe) Then
                    g_Prober.ConvertXY1ToXY2(dXPosition, dYPosition, False)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the cboAlign selection into a user point and a stored point, shows the matching
    ''' camera, then moves. A user point with a zero coordinate sends the head to the stored point
    ''' instead. A user point with both coordinates set is offset by m_XYZOffset and approached with
    ''' Z raised to 0 first.
    ''' </summary>
    Private Sub MoveAlignPoint()
        'get point from tab
        'get alignment numbers
        'find match
        'move to match
        Dim iCameraStatus As Integer
        Dim bTopSide As Boolean
        Dim dXPosition As Double
        Dim dYPosition As Double
        Dim drCurr As DataRow = Nothing
        Dim dStoredX As Double
        Dim dStoredY As Double
        Dim dX As Double
        Dim dY As Double

        Try
            ' Without a sequence or a prober the method does nothing.
            If (g_Sequence Is Nothing) Then
                Exit Sub
            End If
            If (g_Prober Is Nothing) Then
                Exit Sub
            End If

            'get row mode/data
            g_Sequence.GetCurrentDataRow(drCurr)

            ' Without a current row no point can be resolved, so the method does nothing.
            If (drCurr Is Nothing) Then
                Exit Sub
            End If

            'control->data
            Select Case cboAlign.Text
                ' Each entry loads its user point and homes a camera; a nonzero MoveCameraHome
                ' result aborts before any XY move.
                Case "Z1 Camera"
                    dXPosition = m_AlignHeadsXY.Align1X
                    dYPosition = m_AlignHeadsXY.Align1Y

                    'show microscope 
                    If (MoveCameraHome(1) <> 0) Then
                        Exit Sub
                    End If
                    ' Refreshes the axis position before the camera image is drawn.
                    GetXYZPosition()
                    DisplayCameraImage(Tabs.Align, iCameraStatus, 0)

                Case "Z2 Camera"
                    dXPosition = m_AlignHeadsXY.Align2X
                    dYPosition = m_AlignHeadsXY.Align2Y

                    'show microscope 
                    If (MoveCameraHome(0) <> 0) Then
                        Exit Sub
                    End If
                    GetXYZPosition()
                    DisplayCameraImage(Tabs.Align, iCameraStatus, 1)

                Case "Alignment 1"
                    dXPosition = m_AlignmentXY.Align1X
                    dYPosition = m_AlignmentXY.Align1Y

                    'show microscope 
                    If (MoveCameraHome(1) <> 0) Then
                        Exit Sub
                    End If
                    GetXYZPosition()
                    DisplayCameraImage(Tabs.Align, iCameraStatus, 0)

                ' Unlike the other entries, this one neither homes a camera nor refreshes the
                ' position; it only redraws the image.
                Case "Alignment 2"
                    dXPosition = m_AlignmentXY.Align2X
                    dYPosition = m_AlignmentXY.Align2Y

                    DisplayCameraImage(Tabs.Align, iCameraStatus, 0)
                Case Else
                    Exit Sub
            End Select

            If (ConvertToString(drCurr("Side")) = "Top") Then
                bTopSide = True
            Else
                bTopSide = False
            End If

            'get stored alignment number
            Select Case cboAlign.Text
                ' The stored point is chosen by the same text: the Z entries read the Z set and
                ' the alignment entries read the XY set.
                Case "Z1 Camera"
                    dStoredX = m_AlignStoredZ.Align1X
                    dStoredY = m_AlignStoredZ.Align1Y
                Case "Z2 Camera"
                    dStoredX = m_AlignStoredZ.Align2X
                    dStoredY = m_AlignStoredZ.Align2Y
                Case "Alignment 1"
                    dStoredX = m_AlignStoredXY.Align1X
                    dStoredY = m_AlignStoredXY.Align1Y
                Case "Alignment 2"
                    dStoredX = m_AlignStoredXY.Align2X
                    dStoredY = m_AlignStoredXY.Align2Y
                Case Else
                    Exit Sub
            End Select

            'select offset point
            If (dXPosition = 0 Or dYPosition = 0) Then
                'if not found the use alignment2
                If (dStoredX <> 0 Or dStoredY <> 0) Then
                    ' Reached when either user coordinate is zero, so (1500, 0) counts as missing.
                    ' The stored point is used when at least one of its coordinates is nonzero; it
                    ' is kept in microns and converted into the current unit of measure before the
                    ' move.
                    dStoredX = StringToDouble(g_Dorrovel.ConvertUOM(dStoredX, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    dStoredY = StringToDouble(g_Dorrovel.ConvertUOM(dStoredY, "Microns", g_Dorrovel.m_UnitOfMeasure))

                    'need to get AA back.
                    Select Case cboAlign.Text
                        ' Only the Z2 stored point is converted from the head-2 frame to the
                        ' head-1 frame before the move.
                        Case "Z2 Camera"
                            g_Prober.ConvertXY2ToXY1(dStoredX, dStoredY, False)
                    End Select

                    ' A failed move ends the method; the result is not reported further.
                    If (Not MoveXY(dStoredX, dStoredY, True, True)) Then
                        Exit Sub
                    End If
                Else 'if no stored alignment1 or 2 then use align.
                    ' With neither a user point nor a stored point, only "Z2 Camera" moves; the
                    ' other entries leave the axes where they are.
                    Select Case cboAlign.Text
                        Case "Z2 Camera"
                            'move in Z to 0
                            If (Not MoveZ(0, True, False)) Then
                                Exit Sub
                            End If
                            'convert align 1 mils to microns - this is the first point entered in Z2
                            dX = m_AlignHeadsXY.Align1X - m_XYZOffset.XOffset
                            dY = m_AlignHeadsXY.Align1Y - m_XYZOffset.YOffset
                            ' The target is head point 1 minus the camera offset; for example,
                            ' Align1X 1200 with XOffset 200 gives 1000. Z has already been lowered
                            ' to 0 at this point, even when both differences are zero and no XY
                            ' move follows.
                            If (dX <> 0 Or dY <> 0) Then
                                dX = StringToDouble(g_Dorrovel.ConvertUOM(dX, "Microns", g_Dorrovel.m_UnitOfMeasure))
                                dY = StringToDouble(g_Dorrovel.ConvertUOM(dY, "Microns", g_Dorrovel.m_UnitOfMeasure))
                                If (Not MoveXY(dX, dY, True, True)) Then
                                    Exit Sub
                                End If
                            End If

                    End Select
                End If
            Else
                'convert at current values
                Select Case cboAlign.Text
                    ' With a full user point, only the Z2 point is converted into the head-1
                    ' frame.
                    Case "Z2 Camera"
                        g_Prober.ConvertXY2ToXY1(dXPosition, dYPosition, False)
                End Select

                ' add dx/dy offset to get to first probe right probe.
                If (IsTwoHeadProber()) Then
                    ' On a two-head prober, only X is offset and only for the alignment entries,
                    ' while the Z entries move unchanged. On a single head both axes are offset:
                    ' Alignment 1 at (5000, 3000) with offset (250, -100) goes to (5250, 3000) on
                    ' two heads and to (5250, 2900) on one.
                    Select Case cboAlign.Text
                        Case "Z1 Camera"
                            'do nothing
                        Case "Z2 Camera"
                            'do nothing
                        Case Else
                            dXPosition = dXPosition + m_XYZOffset.XOffset
                    End Select
                Else
                    dXPosition = dXPosition + m_XYZOffset.XOffset
                    dYPosition = dYPosition + m_XYZOffset.YOffset
                End If

                'move in Z to 0
                If (Not MoveZ(0, True, False)) Then
                    ' The XY move is attempted only after Z reaches 0; a failed Z move aborts the
                    ' method.
                    Exit Sub
                End If
                'move
                If (Not MoveXY(dXPosition, dYPosition, True, True)) Then
                    'valid mode, valid board - error
                    Exit Sub
                End If
            End If

            drCurr = Nothing

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the realignment point chosen in cboRealign. When that point has a zero coordinate,
    ''' the move falls back to the matching user alignment point plus the camera offset. There is no
    ''' stored-sequence fallback and no unit conversion here.
    ''' </summary>
    Private Sub MoveReAlignPoint()
        'get point from tab
        'get re-alignment numbers
        'find match
        'move to match
        Dim iCameraStatus As Integer
        Dim dAlign1X As Double
        Dim dAlign1Y As Double
        Dim dXPosition As Double
        Dim dYPosition As Double
        Dim drCurr As DataRow = Nothing
        Dim dStoredX As Double
        Dim dStoredY As Double

        Try
            If (g_Sequence Is Nothing) Then
                Exit Sub
            End If

            If (g_Prober Is Nothing) Then
                Exit Sub
            End If

            'get row mode/data
            g_Sequence.GetCurrentDataRow(drCurr)

            If (drCurr Is Nothing) Then
                Exit Sub
            End If

            'control->data
            GetRegOffsetForSequence(False)

            ' The Z entries have no alignment point to fall back to, so their fallback base is
            ' zero.
            Select Case cboRealign.Text
                Case "Z1 Camera"
                    dAlign1X = 0
                    dAlign1Y = 0
                    dXPosition = m_AlignHeadsXY.Align1X
                    dYPosition = m_AlignHeadsXY.Align1Y

                    'show microscope 
                    If (MoveCameraHome(1) <> 0) Then
                        Exit Sub
                    End If
                    GetXYZPosition()

                ' Only the Z2 entry redraws the camera image here; Z1 and Alignment 1 home the
                ' camera and refresh the position without redrawing.
                Case "Z2 Camera"
                    dAlign1X = 0
                    dAlign1Y = 0
                    dXPosition = m_AlignHeadsXY.Align2X
                    dYPosition = m_AlignHeadsXY.Align2Y

                    'show microscope 
                    If (MoveCameraHome(0) <> 0) Then
                        Exit Sub
                    End If
                    GetXYZPosition()
                    DisplayCameraImage(Tabs.Realign, iCameraStatus, 1)

                Case "Alignment 1"
                    dAlign1X = m_AlignmentXY.Align1X
                    dAlign1Y = m_AlignmentXY.Align1Y
                    dXPosition = m_RealignmentXY.Align1X
                    dYPosition = m_RealignmentXY.Align1Y

                    'show microscope 
                    If (MoveCameraHome(1) <> 0) Then
                        Exit Sub
                    End If
                    GetXYZPosition()

                ' Alignment 2 moves without homing a camera.
                Case "Alignment 2"
                    dAlign1X = m_AlignmentXY.Align2X
                    dAlign1Y = m_AlignmentXY.Align2Y
                    dXPosition = m_RealignmentXY.Align2X
                    dYPosition = m_RealignmentXY.Align2Y

                ' Any other text, including "<Select>", zeroes everything, so the fallback branch
                ' below still moves, to the bare camera offset.
                Case Else
                    dAlign1X = 0
                    dAlign1Y = 0
                    dXPosition = 0
                    dYPosition = 0
            End Select

            'select offset point
            If (dXPosition = 0 Or dYPosition = 0) Then
                'ADD OFFSET TO MATCH CAMERA->PROBE OFFSET : probe down calls correct function
                'AFTER THIS IT MOVES TO M_ALIGN1XY
                If (IsTwoHeadProber()) Then
                    ' In the fallback, a two-head prober offsets only X. On a single head, for
                    ' example, a missing realignment point with Alignment 1 at (4000, 2500) and
                    ' offset (300, 50) moves to (4300, 2550).
                    dAlign1X = dAlign1X + m_XYZOffset.XOffset
                Else
                    dAlign1X = dAlign1X + m_XYZOffset.XOffset
                    dAlign1Y = dAlign1Y + m_XYZOffset.YOffset
                End If

                'move in Z to 0
                If (Not MoveZ(0, True, False)) Then
                    Exit Sub
                End If
                'move XY
                If (Not MoveXY(dAlign1X, dAlign1Y, True, True)) Then
                    'valid mode, valid board - error
                    Exit Sub
                End If
            Else
                'convert at current values
                If (IsTwoHeadProber()) Then
                    ' With a full realignment point, Z1 moves unchanged, Z2 is converted into the
                    ' head-1 frame, and the alignment entries get the X offset only.
                    Select Case cboRealign.Text
                        Case "Z1 Camera"
                            'do nothing
                        Case "Z2 Camera"
                            g_Prober.ConvertXY2ToXY1(dXPosition, dYPosition, False)
                        Case Else
                            dXPosition = dXPosition + m_XYZOffset.XOffset
                    End Select
                Else
                    ' A single-head prober offsets both axes, as MoveAlignPoint does.
                    dXPosition = dXPosition + m_XYZOffset.XOffset
                    dYPosition = dYPosition + m_XYZOffset.YOffset
                End If
                'move in Z to 0
                If (Not MoveZ(0, True, False)) Then
                    Exit Sub
                End If
                'move
                If (Not MoveXY(dXPosition, dYPosition, True, True)) Then
                    'valid mode, valid board - error
                    Exit Sub
                End If
            End If

            drCurr = Nothing

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves one head to a target while holding the other at its queried position, then refreshes
    ''' the camera view and records the target for the Acquire and Teach tabs. Returns True only
    ''' when both the position query and the move succeed; errors are shown in a dialog rather than
    ''' thrown.
    ''' </summary>
    Public Function MoveXY(ByVal PointX As Double,
                           ByVal PointY As Double,
                           Optional ByVal bShowImage As Boolean = True,
                           Optional ByVal bZ1 As Boolean = True,
                           Optional ByVal bZ1Override As Boolean = False,
                           Optional ByVal bShowImageCursor As Boolean = True,
                           Optional ByVal bTwoR180 As Boolean = False,
                           Optional ByVal bDoNotUpdate As Boolean = False) As Boolean
        Dim dCurrX As Double
        Dim dCurrY As Double
        Dim iCamera As Integer
        Dim bError As Boolean
        Dim dX2 As Double = 0
        Dim dOrigX As Double
        Dim dY2 As Double = 0
        Dim dOrigY As Double
        Dim proberErr As TaltaRio.Prober.ProberError
        Dim strDefaults() As String

        Try
            If (g_Prober Is Nothing) Then
                Return False
            End If

            bError = False

            ' Reads the current positions of both heads; dX2 and dY2 are passed back unchanged so
            ' that the other head stays where it is. A failed query skips the move and the camera
            ' refresh.
            proberErr = g_Prober.QueryXYXY(dCurrX, dCurrY, dX2, dY2, False, -1, False)
            If (proberErr <> 0) Then
                DisplayMessage(g_Prober.ErrorMessage(proberErr), MsgBoxStyle.OkOnly, "Move XY Query", True)
                bError = True
            Else
                dOrigX = PointX
                dOrigY = PointY

                ' bZ1 False forces camera 1, bZ1Override forces camera 0, and otherwise GetCamera
                ' decides; bZ1 False takes priority over the override.
                If (IsTwoHeadProber()) Then
                    If (Not bZ1) Then
                        iCamera = 1
                    ElseIf (bZ1Override) Then
                        iCamera = 0
                    Else
                        iCamera = GetCamera()
                    End If

                    If (iCamera = 0) Then
                        If (bShowImage) Then
                            ' With the image shown, the target is raised to at least the camera
                            ' offset, so PointX 100 with XOffset 250 becomes 250; without the
                            ' image only negative values are raised to 0. dOrigX and dOrigY keep
                            ' the request for error text.
                            If (PointX < m_XYZOffset.XOffset) Then
                                PointX = m_XYZOffset.XOffset
                            End If
                            If (PointY < m_XYZOffset.YOffset) Then
                                PointY = m_XYZOffset.YOffset
                            End If
                        Else
                            If (PointX < 0) Then
                                PointX = 0
                            End If
                            If (PointY < 0) Then
                                PointY = 0
                            End If
                        End If

                        ' The camera 0 path moves the first head pair to the target and resends
                        ' the queried second-head position.
                        proberErr = g_Prober.MoveXYXYPosition(PointX, PointY, dX2, dY2, True, Nothing, True, False, True, True, False)
                        If (proberErr <> 0) Then
                            DisplayMessage(g_Prober.ErrorMessage(proberErr), MsgBoxStyle.Critical, "Move XY Camera 0 Show Image", True)
                            bError = True
                        End If
                    Else
                        If (bShowImage) Then
                            If (PointX < m_XYZOffset2.XOffset) Then
                                PointX = m_XYZOffset2.XOffset
                            End If
                            If (PointY < m_XYZOffset2.YOffset) Then
                                PointY = m_XYZOffset2.YOffset
                            End If
                        Else
                            If (PointX < 0) Then
                                PointX = 0
                            End If
                            If (PointY < 0) Then
                                PointY = 0
                            End If
                        End If

                        ' For camera 1, a two-pin prober moves through the first pair and passes
                        ' bTwoR180. Otherwise the first pair is commanded to (0, 0) and the target
                        ' goes to the second pair.
                        If (IsTwoPin()) Then
                            proberErr = g_Prober.MoveXYXYPosition(PointX, PointY, dX2, dY2, True, Nothing, False, False, True, True, bTwoR180)
                            If (proberErr <> 0) Then
                                ' The message lists the clamped target, the position read before
                                ' the move and the original request, in that order.
                                DisplayMessage(g_Prober.ErrorMessage(proberErr) & vbCrLf & "X:" & PointX.ToString() & " Y: " & PointY.ToString() &
                                               vbCrLf & "X:" & dCurrX.ToString() & " Y: " & dCurrY.ToString() &
                                               vbCrLf & "X:" & dOrigX.ToString() & " Y: " & dOrigY.ToString(), MsgBoxStyle.Critical, "Move XY Camera 0", True)
                                bError = True
                            End If
                        Else
                            proberErr = g_Prober.MoveXYXYPosition(0, 0, PointX, PointY, True, Nothing, False, True, True, True, False)
                            If (proberErr <> 0) Then
                                DisplayMessage(g_Prober.ErrorMessage(proberErr) & vbCrLf & "X:" & PointX.ToString() & " Y: " & PointY.ToString() &
                                               vbCrLf & "X:" & dCurrX.ToString() & " Y: " & dCurrY.ToString() &
                                               vbCrLf & "X:" & dOrigX.ToString() & " Y: " & dOrigY.ToString(), MsgBoxStyle.Critical, "Move XY Camera 0", True)
                                bError = True
                            End If
                        End If
                    End If
                Else
                    ' A single-head prober always clamps with m_XYZOffset, and iCamera stays 0, so
                    ' camera 0's image is shown.
                    If (bShowImage) Then
                        If (PointX < m_XYZOffset.XOffset) Then
                            PointX = m_XYZOffset.XOffset
                        End If
                        If (PointY < m_XYZOffset.YOffset) Then
                            PointY = m_XYZOffset.YOffset
                        End If
                    Else
                        If (PointX < 0) Then
                            PointX = 0
                        End If
                        If (PointY < 0) Then
                            PointY = 0
                        End If
                    End If

                    ' Only the two-pin move passes bTwoR180; the other single-head move always
                    ' sends False.
                    If (IsTwoPin()) Then
                        proberErr = g_Prober.MoveXYXYPosition(PointX, PointY, dX2, dY2, True, Nothing, False, False, True, True, bTwoR180)
                        If (proberErr <> 0) Then
                            DisplayMessage(g_Prober.ErrorMessage(proberErr) & vbCrLf & "X:" & PointX.ToString() & " Y: " & PointY.ToString(), MsgBoxStyle.Critical, "Move XY Camera 0", True)
                            bError = True
                        End If
                    Else
                        proberErr = g_Prober.MoveXYXYPosition(PointX, PointY, dX2, dY2, True, Nothing, False, False, True, True, False)
                        If (proberErr <> 0) Then
                            DisplayMessage(g_Prober.ErrorMessage(proberErr), MsgBoxStyle.Critical, "Move XY Camera 1", True)
                            bError = True
                        End If
                    End If
                End If

                ' And binds tighter than Or, so the refresh is skipped on tab 0 when the mode is
                ' not "Camera", on tab 4 with the Acquire Z page showing, and on tabs 3 and 8.
                If Not (TabControl.SelectedIndex = 0 And Not (cboMode.Text = "Camera") Or
                        TabControl.SelectedIndex = 4 And tcAcquire.SelectedTab Is tcAcquire.TabPages("tabAcquireZ") Or
                        TabControl.SelectedIndex = 3 Or
                        TabControl.SelectedIndex = 8) Then
                    If (bShowImage) Then
                        ' Delays before the position is read: 200 ms for the new motor controller
                        ' and 500 ms for DH2, so 700 ms when both apply.
                        If (IsNewMotorController()) Then
                            Thread.Sleep(200)
                        End If
                        If (IsDH2()) Then
                            Thread.Sleep(500)
                        End If
                        GetXYZPosition()
                        If (iCamera = 0) Then
                            DisplayCameraImage(True)
                        Else
                            DisplayCameraImage(False)
                        End If
                    Else
                        ClearCameraImage()
                    End If

                    ' Field 9 of the prober defaults enables cursor tracking; bShowImageCursor can
                    ' still suppress it for a single move.
                    strDefaults = Split(g_Defaults.GetProberDefaults(), vbTab)
                    If (ConvertToBoolean(strDefaults(9))) Then
                        If (bShowImageCursor) Then
                            MoveImageCursor()
                        End If
                    End If
                End If
            End If

            ' Runs whether or not the move succeeded. It records the clamped target, or the raw
            ' arguments when the query failed; bDoNotUpdate leaves the stored positions untouched.
            If (m_TabSel = 4 AndAlso Not bDoNotUpdate) Then
                If (rbAcquireZ1.Checked) Then
                    m_dAcquireZ1X = PointX
                    m_dAcquireZ1Y = PointY
                Else
                    m_dAcquireZ2X = PointX
                    m_dAcquireZ2Y = PointY
                End If
            End If

            ' Same recording for the Teach tab, keyed on rbTeachProbeRight.
            If (m_TabSel = 2 AndAlso Not bDoNotUpdate) Then
                If (rbTeachProbeRight.Checked) Then
                    m_dTeachZ1X = PointX
                    m_dTeachZ1Y = PointY
                Else
                    m_dTeachZ2X = PointX
                    m_dTeachZ2Y = PointY
                End If
            End If

            If (Not bError) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' Reached only after an exception has been displayed.
        Return False
    End Function

End Class
