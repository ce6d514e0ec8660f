Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.io
Imports DorrovelCamera.DorrovelCamera

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

#Region "Auto Alignment And Auto Offset "

    ''' <summary>
    ''' Computes a stage move that brings image pixel (x, y) to the image centre. The pixel's
    ''' distance from centre is scaled by m_XFactor and m_YFactor and added to the current position.
    ''' For example, with a 640x480 image, pixel (400, 100) gives x = 320 - 400 = -80 and y = (240 -
    ''' 100) * -1 = -140. With m_XFactor = 2, the X target is the current X minus 160. The Y
    ''' difference is negated, so Y moves in the opposite sense to X for the same pixel offset.
    ''' </summary>
    Private Function AAMoveToPoint(ByVal x As Double, ByVal y As Double, ByVal bZ1 As Boolean) As Boolean
        Dim XPos As Double = 0
        Dim YPos As Double = 0
        Dim ZPos As Double = 0
        Dim bMoved As Boolean

        Try

            g_Dorrovel.SetStatusMessage("Move to Alignment Point", False)
            x = ConvertToInteger(m_ImageSizeX / 2) - x
            y = (ConvertToInteger(m_ImageSizeY / 2) - y) * -1
            ' GetXYPosition fills XPos, YPos and ZPos by reference for the head selected by bZ1.
            ' Each coordinate goes through ConvertUOM with "Microns" and g_Dorrovel.m_UnitOfMeasure
            ' before the scaled pixel offset is added, so m_XFactor and m_YFactor must be in the
            ' same unit as that result.
            GetXYPosition(XPos, YPos, ZPos, bZ1)
            bMoved = MoveXY(StringToDouble(g_Dorrovel.ConvertUOM(XPos, "Microns", g_Dorrovel.m_UnitOfMeasure)) + (x * m_XFactor), StringToDouble(g_Dorrovel.ConvertUOM(YPos, "Microns", g_Dorrovel.m_UnitOfMeasure)) + (y * m_YFactor), True, bZ1, False, True, False, False)
            ' The status text is cleared whether the move succeeded or not. An exception skips
            ' this line and leaves the message showing.
            g_Dorrovel.SetStatusMessage("", False)
            Return bMoved
        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Uses the same pixel-to-stage arithmetic as the three-argument AAMoveToPoint. Only the status
    ''' text differs.
    ''' </summary>
    Private Function AutoOffsetMoveToPoint(ByVal x As Double, ByVal y As Double, ByVal bZ1 As Boolean) As Boolean
        Dim XPos As Double = 0
        Dim YPos As Double = 0
        Dim ZPos As Double = 0
        Dim bMoved As Boolean

        Try

            g_Dorrovel.SetStatusMessage("Move to Auto Offset Point", False)
            x = ConvertToInteger(m_ImageSizeX / 2) - x
            y = (ConvertToInteger(m_ImageSizeY / 2) - y) * -1
            GetXYPosition(XPos, YPos, ZPos, bZ1)
            bMoved = MoveXY(StringToDouble(g_Dorrovel.ConvertUOM(XPos, "Microns", g_Dorrovel.m_UnitOfMeasure)) + (x * m_XFactor), StringToDouble(g_Dorrovel.ConvertUOM(YPos, "Microns", g_Dorrovel.m_UnitOfMeasure)) + (y * m_YFactor), True, bZ1, False, True, False, False)
            g_Dorrovel.SetStatusMessage("", False)
            Return bMoved
        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Aligns on a template by repeated image matching. It first centres the requested pixel. Then,
    ''' on each pass, it grabs an image, matches TemplatePath against it and re-centres on the
    ''' match. It stops when the scaled error is within tolerance and the template was found, after
    ''' 20 moves, on cancel, or on any failure. It returns bAligned from the last completed pass.
    ''' The pixel errors handed back are unscaled and taken from the last TargetX and TargetY.
    ''' </summary>
    Private Function AAMoveToPoint(ByVal x As Double, ByVal y As Double, ByVal TemplatePath As String, ByVal SourcePath As String, ByRef dXPixelError As Double, ByRef dYPixelError As Double, ByRef dReturnScore As Double, ByVal AlignPoint As String, ByVal bZ1 As Boolean) As Boolean
        Dim ErrorCode As CameraError
        Dim bFound As Boolean
        Dim iCount As Integer
        Dim iMatchValue As Integer
        Dim bLoop As Boolean
        Dim XPixels As Integer = ConvertToInteger(x)
        Dim YPixels As Integer = ConvertToInteger(y)
        Dim XPixelsError As Double = 0
        Dim YPixelsError As Double = 0
        Dim ZPixelsError As Double = 0
        Dim TargetX As Double
        Dim TargetY As Double
        Dim lPtr As Integer = 0
        Dim bAligned As Boolean
        Dim dEndXPixelsError As Double = 0
        Dim dEndYPixelsError As Double = 0
        Dim dEndZPixelsError As Double = 0
        Dim bHaveError As Boolean = False
        Try
            ' The score is reset so that an exit before any match reports 0.
            dReturnScore = 0
            iCount = 0
            bLoop = True
            ' Both axes use the same tolerance, hardware option 28. It is compared against errors
            ' already multiplied by m_XFactor and m_YFactor, so it is in stage units, not pixels.
            dEndXPixelsError = ConvertToDouble(g_OptHardware(28))
            dEndYPixelsError = ConvertToDouble(g_OptHardware(28))

            ' If the first centring move fails, the function returns False before any image is
            ' taken.
            If Not AAMoveToPoint(x, y, bZ1) Then Return False
            ' The 500 ms pause happens only when IsDH2 is true, and only before the first image.
            If IsDH2() Then System.Threading.Thread.Sleep(500)
            While bLoop
                ' Lets pending UI messages run, so m_bCancelAutoAlign can change between passes of
                ' this loop.
                g_Dorrovel.DoEvents(True)
                ' On cancel, the loop ends and bAligned keeps the value of the previous pass,
                ' which is False if no pass completed.
                If m_bCancelAutoAlign Then
                    DisplayMessage("Auto Align Canceled Moving To Point.", MsgBoxStyle.OkOnly, Nothing, False)
                    Exit While
                End If
                ' If the image cannot be shown, the loop ends without an error message and
                ' bAligned keeps its previous value.
                If AADisplayImage(SourcePath, bZ1) = False Then Exit While
                ' The two integer search settings come from hardware options 10 and 11, and the
                ' boolean from option 14. ImageMatch returns the match value, the target pixel,
                ' the score and bFound by reference.
                ErrorCode = ImageMatch(TemplatePath, SourcePath, iMatchValue, TargetX, TargetY, ConvertToInteger(g_OptHardware(10)), ConvertToInteger(g_OptHardware(11)), ConvertToBoolean(g_OptHardware(14)), dReturnScore, bFound, -10, 10, 1, 1, 100, 200, 30, 1)

                ' A camera error only sets a flag here. Its message is shown once, after the loop,
                ' through g_Camera.ErrorMessage.
                If ErrorCode <> CameraError.Camera_OK Then
                    bHaveError = True
                    Exit While
                End If
                ' Because iMatchValue is an integer, the only accepted value is exactly 1. A
                ' negative TargetX or TargetY is also rejected. The zeros written here are
                ' overwritten after the loop by values computed from TargetX and TargetY.
                If iMatchValue <= 0 Or iMatchValue > 1 Or TargetX < 0 Or TargetY < 0 Then
                    dXPixelError = 0
                    dYPixelError = 0
                    ' The status label is AlignPoint, then the pass count, then "P". No move is
                    ' made for a rejected match.
                    DisplayAAStatus(TargetX, TargetY, dReturnScore, AlignPoint & ConvertToString(iCount) & "P", iMatchValue, False)
                    Exit While
                End If

                ' Re-centres on the matched template. A failed move returns False immediately,
                ' skipping the error outputs after the loop.
                If Not AAMoveToPoint(TargetX, TargetY, bZ1) Then Return False
                iCount = iCount + 1
                ' This is the offset the move just corrected, in stage units. For example, with
                ' ImageSizeX 640, TargetX 322 and m_XFactor 0.5, the error is 0.5 * (320 - 322) =
                ' -1, which passes a tolerance of 2.
                XPixelsError = m_XFactor * ((m_ImageSizeX / 2) - TargetX)
                YPixelsError = m_YFactor * ((m_ImageSizeY / 2) - TargetY) * -1
                ' Both axes must be within tolerance and the template must have been found. A
                ' close target with bFound False keeps the loop running.
                bAligned = Math.Abs(XPixelsError) <= dEndXPixelsError And Math.Abs(YPixelsError) <= dEndYPixelsError And bFound
                DisplayAAStatus(TargetX, TargetY, dReturnScore, AlignPoint & ConvertToString(iCount) & "P XPos:" & XPixelsError.ToString & " XTol:" & dEndXPixelsError.ToString & " YPos:" & YPixelsError.ToString & " YTol:" & dEndYPixelsError.ToString, iMatchValue, bAligned)

                ' iCount rises once per re-centring move, so at most 20 correction moves are made
                ' after the initial one.
                bLoop = Not bAligned And iCount < 20
            End While
            ' These are raw pixel offsets of the last match, with Y negated as in the moves. If
            ' the loop left before any match, TargetX and TargetY are still 0 and the result is
            ' half the image size.
            dXPixelError = (m_ImageSizeX / 2) - TargetX
            dYPixelError = ((m_ImageSizeY / 2) - TargetY) * -1
            If bHaveError Then DisplayMessage(g_Camera.ErrorMessage(ErrorCode), MsgBoxStyle.OkOnly, "Auto Align", True)
            Return bAligned
        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' Reached only after an exception, which has already been displayed.
        Return False
    End Function

    ''' <summary>
    ''' Moves to a search point given as a pixel offset (x, y) from a start position xStart, yStart.
    ''' The offset is scaled by m_XFactor and m_YFactor and added to the converted start. Unlike
    ''' AAMoveToPoint, Y is not negated here. After an exception, the function falls through and
    ''' returns False.
    ''' </summary>
    Private Function AAMoveAround(ByVal xStart As Double, ByVal yStart As Double, ByVal x As Double, ByVal y As Double, ByVal bZ1 As Boolean) As Boolean
        Dim ZPos As Double = 0
        Dim bMoved As Boolean

        Try
            g_Dorrovel.SetStatusMessage("Search Move Alignment Point XY", False)
            x = StringToDouble(g_Dorrovel.ConvertUOM(xStart, "Microns", g_Dorrovel.m_UnitOfMeasure)) + (x * m_XFactor)
            y = StringToDouble(g_Dorrovel.ConvertUOM(yStart, "Microns", g_Dorrovel.m_UnitOfMeasure)) + (y * m_YFactor)
            ' For the second head, the computed point is translated with g_Prober.ConvertXY2ToXY1
            ' before it reaches MoveXY.
            If bZ1 = False Then
                g_Prober.ConvertXY2ToXY1(x, y, False)
            End If
            bMoved = MoveXY(x, y, True, bZ1, False, True, False, False)
            g_Dorrovel.SetStatusMessage("", False)
            Return bMoved
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Function
    ''' <summary>
    ''' Performs the same arithmetic as AAMoveAround, with the same status text, for the auto offset
    ''' search.
    ''' </summary>
    Private Function AutoOffsetMoveAround(ByVal xStart As Double, ByVal yStart As Double, ByVal x As Double, ByVal y As Double, ByVal bZ1 As Boolean) As Boolean
        Dim ZPos As Double = 0
        Dim bMoved As Boolean

        Try
            g_Dorrovel.SetStatusMessage("Search Move Alignment Point XY", False)
            x = StringToDouble(g_Dorrovel.ConvertUOM(xStart, "Microns", g_Dorrovel.m_UnitOfMeasure)) + (x * m_XFactor)
            y = StringToDouble(g_Dorrovel.ConvertUOM(yStart, "Microns", g_Dorrovel.m_UnitOfMeasure)) + (y * m_YFactor)
            If bZ1 = False Then
                g_Prober.ConvertXY2ToXY1(x, y, False)
            End If
            bMoved = MoveXY(x, y, True, bZ1, False, True, False, False)
            g_Dorrovel.SetStatusMessage("", False)
            Return bMoved
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Fills AllPoints with 24 pixel offsets in steps of one eighth of the image size, ordered from
    ''' near the centre outward. Indexes 0-3 are the corners at one step, and 4 is (0, dy). Indexes
    ''' 5-11 lie on the two-step ring, and 12-23 on the three-step ring. For a 640x480 image, dx =
    ''' 80 and dy = 60, so point 14 is (240, 180). The caller must pass at least 24 elements. A
    ''' shorter array throws, the exception is displayed, and the array is left partly filled.
    ''' </summary>
    Private Sub CalcSearchXY(ByRef AllPoints() As AAxy)
        Try
            Dim dx As Double
            Dim dy As Double

            dx = m_ImageSizeX / 8
            dy = m_ImageSizeY / 8

            AllPoints(0).x = dx
            AllPoints(0).y = dy

            AllPoints(1).x = dx
            AllPoints(1).y = -dy

            AllPoints(2).x = -dx
            AllPoints(2).y = -dy

            AllPoints(3).x = -dx
            AllPoints(3).y = dy

            AllPoints(4).x = 0
            AllPoints(4).y = dy

            AllPoints(5).x = dx * 2
            AllPoints(5).y = dy * 2

            AllPoints(6).x = dx * 2
            AllPoints(6).y = 0

            AllPoints(7).x = dx * 2
            AllPoints(7).y = -(dy * 2)

            AllPoints(8).x = 0
            AllPoints(8).y = -(dy * 2)

            AllPoints(9).x = -(dx * 2)
            AllPoints(9).y = -(dy * 2)

            AllPoints(10).x = -(dx * 2)
            AllPoints(10).y = 0

            AllPoints(11).x = -(dx * 2)
            AllPoints(11).y = dy * 2

            AllPoints(12).x = -dx
            AllPoints(12).y = dy * 3

            AllPoints(13).x = dx
            AllPoints(13).y = dy * 3

            AllPoints(14).x = dx * 3
            AllPoints(14).y = dy * 3

            AllPoints(15).x = dx * 3
            AllPoints(15).y = dy

            AllPoints(16).x = dx * 3
            AllPoints(16).y = -dy

            AllPoints(17).x = dx * 3
            AllPoints(17).y = -(dy * 3)

            AllPoints(18).x = dx
            AllPoints(18).y = -(dy * 3)

            AllPoints(19).x = -dx
            AllPoints(19).y = -(dy * 3)

            AllPoints(20).x = -(dx * 3)
            AllPoints(20).y = -(dy * 3)

            AllPoints(21).x = -(dx * 3)
            AllPoints(21).y = -dy

            AllPoints(22).x = -(dx * 3)
            AllPoints(22).y = dy

            AllPoints(23).x = -(dx * 3)
            AllPoints(23).y = dy * 3

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Only an OK answer to the warning proceeds. ResetOffset then runs with its defaults: float
    ''' the pane, and delete only the keys of the slot in cboSlot.
    ''' </summary>
    Private Sub btnResetOffset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetOffset.Click
        Try
            If DisplayMessage("Offset Reset will require that a new offset be saved before performing other Prober functions.", MsgBoxStyle.OkCancel, "Offset", False) <> MsgBoxResult.Ok Then Exit Sub
            ResetOffset()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the probe offsets to their defaults and clears all recorded alignment state. It
    ''' zeroes Z and drives the Z axis to 0, then deletes the saved registry keys for one slot or
    ''' for all slots. Finally it reapplies the prober defaults and refreshes the pane. A failed Z
    ''' move stops it partway.
    ''' </summary>
    Public Sub ResetOffset(Optional ByVal bFloatProberPane As Boolean = True, Optional ByVal bResetAll As Boolean = False)
        Dim XDefault As Double
        Dim YDefault As Double
        Dim XDefault2 As Double
        Dim YDefault2 As Double
        Dim XDeltaDefault As Double
        Dim YDeltaDefault As Double
        Dim ZDeltaDefault As Double
        Try
            ' When g_Prober is Nothing, the X/Y offsets, head deltas and P offsets keep their
            ' values. Z is still zeroed, moved and cleared below.
            If Not g_Prober Is Nothing Then
                XDefault = g_Prober.GetXOffsetDefault
                YDefault = g_Prober.GetYOffsetDefault
                m_XYZOffset.XOffset = XDefault
                m_XYZOffset.YOffset = YDefault

                XDefault2 = g_Prober.GetXOffsetDefault2
                YDefault2 = g_Prober.GetYOffsetDefault2
                m_XYZOffset2.XOffset = XDefault2
                m_XYZOffset2.YOffset = YDefault2

                ' Both offset sets are reset, but the text boxes show only the set for the current
                ' camera: the first set for camera 0, the second otherwise.
                If GetCamera() = 0 Then
                    txtXOffset.Text = g_Dorrovel.ConvertUOM(XDefault, g_OptGeneral(3), "Microns")
                    txtYOffset.Text = g_Dorrovel.ConvertUOM(YDefault, g_OptGeneral(3), "Microns")
                Else
                    txtXOffset.Text = g_Dorrovel.ConvertUOM(XDefault2, g_OptGeneral(3), "Microns")
                    txtYOffset.Text = g_Dorrovel.ConvertUOM(YDefault2, g_OptGeneral(3), "Microns")
                End If

                g_Prober.GetOffetDeltaDefaults(XDeltaDefault, YDeltaDefault, ZDeltaDefault)
                g_Prober.SetOffetDeltas(XDeltaDefault - XDefault, YDeltaDefault - YDefault, ZDeltaDefault, m_XYZOffsetDelta.XOffset - XDefault - XDefault2, m_XYZOffsetDelta.YOffset - YDefault + YDefault2)

                m_XYZOffsetDelta.XOffset = XDeltaDefault
                m_XYZOffsetDelta.YOffset = YDeltaDefault
                m_XYZOffsetDelta.ZOffset = ZDeltaDefault

                txtXHeadOffset.Text = DoubleToString(XDeltaDefault)
                txtYHeadOffset.Text = DoubleToString(YDeltaDefault)
                txtZHeadOffset.Text = DoubleToString(ZDeltaDefault)

                ' All eight P offsets are zeroed. Their saved keys are deleted below, under the
                ' same suffixes.
                m_P10Offset.XOffset = 0
                m_P10Offset.YOffset = 0
                m_P10Offset.ZOffset = 0
                m_P190Offset.XOffset = 0
                m_P190Offset.YOffset = 0
                m_P190Offset.ZOffset = 0
                m_P1180Offset.XOffset = 0
                m_P1180Offset.YOffset = 0
                m_P1180Offset.ZOffset = 0
                m_P2180Offset.XOffset = 0
                m_P2180Offset.YOffset = 0
                m_P2180Offset.ZOffset = 0
                m_P1270Offset.XOffset = 0
                m_P1270Offset.YOffset = 0
                m_P1270Offset.ZOffset = 0
                m_P2270Offset.XOffset = 0
                m_P2270Offset.YOffset = 0
                m_P2270Offset.ZOffset = 0
                m_P20Offset.XOffset = 0
                m_P20Offset.YOffset = 0
                m_P20Offset.ZOffset = 0
                m_P290Offset.XOffset = 0
                m_P290Offset.YOffset = 0
                m_P290Offset.ZOffset = 0
            End If

            ' Z is zeroed even when g_Prober is Nothing.
            txtZOffset.Text = "0"
            m_XYZOffset.ZOffset = 0
            m_XYZOffset2.ZOffset = 0



            ' If the Z move fails, the method returns here. Z and the X/Y defaults are already
            ' applied, but m_HaveOffset, the stored positions and the registry keys keep their old
            ' values.
            If Not MoveZ(0, True, True) Then Exit Sub

            m_ZOffsetDown = 0
            m_ZOffsetDown2 = 0
            ' Clearing m_HaveOffset matches the warning shown by the reset button that a new
            ' offset must be saved.
            m_HaveOffset = False

            m_XYPosition.ProberX = 0
            m_XYPosition.ProberY = 0
            m_XYPosition.CameraX = 0
            m_XYPosition.CameraY = 0
            m_XYPosition2.ProberX = 0
            m_XYPosition2.ProberY = 0
            m_XYPosition2.CameraX = 0
            m_XYPosition2.CameraY = 0

            ' With bResetAll, keys are deleted under GetProberType() for the slots Top, Middle,
            ' Bottom and Base. Each slot has a plain key, a "2" key, a "Delta" key, and one key
            ' for each of the eight P suffixes.
            If bResetAll Then
                DelRegKey(GetProberType() & "\" & "Top", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "Top2", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "TopDelta", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "Middle", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "Middle2", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "MiddleDelta", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "Bottom", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "Bottom2", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "BottomDelta", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "Base", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "Base2", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "BaseDelta", GetProberType(), Nothing)

                DelRegKey(GetProberType() & "\" & "TopP10", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "MiddleP10", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "BottomP10", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "BaseP10", GetProberType(), Nothing)

                DelRegKey(GetProberType() & "\" & "TopP190", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "MiddleP190", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "BottomP190", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "BaseP190", GetProberType(), Nothing)

                DelRegKey(GetProberType() & "\" & "TopP1180", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "MiddleP1180", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "BottomP1180", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "BaseP1180", GetProberType(), Nothing)

                DelRegKey(GetProberType() & "\" & "TopP1270", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "MiddleP1270", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "BottomP1270", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "BaseP1270", GetProberType(), Nothing)

                DelRegKey(GetProberType() & "\" & "TopP20", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "MiddleP20", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "BottomP20", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "BaseP20", GetProberType(), Nothing)

                DelRegKey(GetProberType() & "\" & "TopP290", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "MiddleP290", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "BottomP290", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "BaseP290", GetProberType(), Nothing)

                DelRegKey(GetProberType() & "\" & "TopP2180", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "MiddleP2180", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "BottomP2180", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "BaseP2180", GetProberType(), Nothing)

                DelRegKey(GetProberType() & "\" & "TopP2270", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "MiddleP2270", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "BottomP2270", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & "BaseP2270", GetProberType(), Nothing)

            Else
                ' Only the slot named by cboSlot.Text is cleared. Its key names are built by
                ' appending the suffixes to that text.
                DelRegKey(GetProberType() & "\" & cboSlot.Text, GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & cboSlot.Text & "2", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & cboSlot.Text & "Delta", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & cboSlot.Text & "P10", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & cboSlot.Text & "P190", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & cboSlot.Text & "P1180", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & cboSlot.Text & "P1270", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & cboSlot.Text & "P20", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & cboSlot.Text & "P290", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & cboSlot.Text & "P2180", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & cboSlot.Text & "P1270", GetProberType(), Nothing)
                DelRegKey(GetProberType() & "\" & cboSlot.Text & "P2270", GetProberType(), Nothing)
            End If
            ' Reapplies the offset limits held in the six min/max fields, together with six flags
            ' read from prober options 6 to 11.
            g_Defaults.SetProberDefaults(cXOffsetMin, cXOffsetMax, cYOffsetMin, cYOffsetMax, cZOffsetMin, cZOffsetMax, ConvertToBoolean(g_OptProber(6)), ConvertToBoolean(g_OptProber(7)), ConvertToBoolean(g_OptProber(8)), ConvertToBoolean(g_OptProber(9)), ConvertToBoolean(g_OptProber(10)), ConvertToBoolean(g_OptProber(11)))
            ' The mode is forced to "Camera". Me.Update repaints the form before the pane is
            ' adjusted and refreshed.
            cboMode.Text = "Camera"
            Me.Update()
            ' bFloatProberPane is passed through to AdjustProberPane, and the pane contents are
            ' refreshed afterwards.
            g_Dorrovel.AdjustProberPane(bFloatProberPane)
            UpdateProberPane(True, False)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

End Class
