Imports System
Imports System.Threading
Imports System.Windows.Forms
Imports ProberController
Imports ProberController.clsProberController

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    Private Sub picImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picImage.Click
        'when the image is clicked the probe will move to where it was clicked on the image
        Try
            ' With rbZ1 checked, the move depends on the prober type; for any other head a plain
            ' TravelMove on axes 2 and 3 is always used.
            If rbZ1.Checked Then
                Dim iXLocation As Integer
                Dim iYLocation As Integer
                Select Case gProberType
                    Case ProberType.ptDH2
                        Dim eReturn As ErrorCode
                        ' The distance is the click coordinate times the scale, for example 120
                        ' times 50, which gives 6000 counts on X. Only axes 0 and 1 carry values;
                        ' the last two slots get -1 with 0.
                        eReturn = gProberController.TravelMove( _
                            True, _
                            0, _
                            Val(lblMouseX.Text) * Val(txtSizeX.Text), _
                            1, _
                            Val(lblMouseY.Text) * Val(txtSizeY.Text), _
                            -1, _
                            0, _
                            -1, _
                            0)
                        ' Only FAILED stops here; any other return code falls through to the wait
                        ' and the encoder read.
                        If eReturn = ErrorCode.FAILED Then
                            DisplayMessage("Move Error" & gProberController.ErrorMessage(eReturn), MsgBoxStyle.OkOnly, "Click Image")
                            Exit Try
                        End If
                    Case ProberType.ptHF
                        Dim bReturn As Boolean
                        ' The HF head gets the same products, rounded to Integer by CInt, and goes
                        ' through the closed-loop approach in MoveHFDistance instead of one move.
                        bReturn = MoveHFDistance( _
                            CInt(Val(lblMouseX.Text) * Val(txtSizeX.Text)), _
                            CInt(Val(lblMouseY.Text) * Val(txtSizeY.Text)))
                        If bReturn = False Then
                            DisplayMessage("Move Error", MsgBoxStyle.OkOnly, "Click Image")
                            Exit Try
                        End If
                End Select
                ' Gives the stage half a second to settle before the encoder is read, so the
                ' labels show where the head stopped. When gProberType is None, no move is made,
                ' but the wait and the read still happen.
                Thread.Sleep(500)

                Dim eReply As ErrorCode
                ' Fills iXLocation and iYLocation with the encoder counts of axes 0 and 1; the
                ' labels are only updated when the reply is SUCCESS or NO_MOVE_REQUIRED.
                eReply = gProberController.EncoderQuery(0, iXLocation, 1, iYLocation, -1, 0, -1, 0)
                If Not (eReply = ErrorCode.NO_MOVE_REQUIRED Or eReply = ErrorCode.SUCCESS) Then
                    Exit Try
                End If
                lblXLocation.Text = "X: " & iXLocation.ToString()
                lblYLocation.Text = "Y: " & iYLocation.ToString()
            Else
                Dim iXLocation As Integer
                Dim iYLocation As Integer
                Dim eReturn As ErrorCode
                ' The same scaled distances as above, sent to axes 2 and 3 of the other head.
                eReturn = gProberController.TravelMove( _
                    True, _
                    2, _
                    Val(lblMouseX.Text) * Val(txtSizeX.Text), _
                    3, _
                    Val(lblMouseY.Text) * Val(txtSizeY.Text), _
                    -1, _
                    0, _
                    -1, _
                    0)
                ' A failed move ends the click silently, without a message, unlike the DH-2
                ' branch.
                If eReturn = ErrorCode.FAILED Then
                    Exit Try
                End If
                Thread.Sleep(500)

                Dim eReply As ErrorCode
                eReply = gProberController.EncoderQuery(2, iXLocation, 3, iYLocation, -1, 0, -1, 0)
                If Not (eReply = ErrorCode.NO_MOVE_REQUIRED Or eReply = ErrorCode.SUCCESS) Then
                    Exit Try
                End If
                lblXLocation.Text = "X: " & iXLocation.ToString()
                lblYLocation.Text = "Y: " & iYLocation.ToString()

            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnCameraAutoExposure_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCameraAutoExposure.Click
        'Set the Camera exposure automatically. tbExposure should move to the position matching the new exposure
        Try
            ' The call receives -1 instead of an exposure level, and dValue is then read back and
            ' scaled by 100 for the trackbar.
            Dim dValue As Double = -1
            If rbZ1.Checked Then
                gCamera1.SetExposure(dValue)
            Else
                gCamera2.SetExposure(dValue)
            End If
            Dim iValue As Integer
            iValue = CInt(dValue * 100)
            ' Setting TrackBar.Value outside Minimum to Maximum throws. Because of this check, a
            ' result that does not fit, such as -1 giving -100, leaves both the trackbar and the
            ' label unchanged.
            If iValue >= tbExposure.Minimum And iValue <= tbExposure.Maximum Then
                tbExposure.Value = iValue
                lblExposure.Text = iValue.ToString()
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub tbExposure_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbExposure.Scroll
        'tbExposure is the trackbar that sets the exposure of the camera. Use that trackbar's value to adjust the exposure of the camera
        Try
            Dim dExposure As Double
            If rbZ1.Checked Then
                If (Not gCamera1 Is Nothing) Then
                    ' Integer division by 100 with / yields a Double, so position 35 sends an
                    ' exposure of 0.35.
                    dExposure = tbExposure.Value / 100
                    gCamera1.SetExposure(dExposure)
                End If
            Else
                If (Not gCamera2 Is Nothing) Then
                    dExposure = tbExposure.Value / 100
                    gCamera2.SetExposure(dExposure)
                End If
            End If

            ' The label follows the trackbar even when the selected camera is Nothing and no
            ' exposure was sent.
            lblExposure.Text = tbExposure.Value.ToString()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn200000plus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn200000plus.Click
        'btn200000plus is the jog button which will just jog to the next interval. Don't delete this or any of the jog functions.
        Try
            ' A fixed step of 200000 is passed as the first argument, with the other two at zero.
            MoveHead(200000, 0, 0)


        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn200000minus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn200000minus.Click
        Try
            ' The matching step of 200000 in the opposite direction.
            MoveHead(-200000, 0, 0)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnSetPoisition1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetPoisition1.Click
        'Set the value of the first position of X and Y. Position 1 is the postion the rest of the real positions are calculated off of
        Try
            Dim iXLocationZ1 As Integer
            Dim iYLocationZ1 As Integer
            Dim iXLocationZ2 As Integer
            Dim iYLocationZ2 As Integer
            Dim eReply As ErrorCode
            ' All four axes are read in one query, so both heads' counts arrive together and the
            ' radio button only picks which pair is kept.
            eReply = gProberController.EncoderQuery( _
                0, _
                iXLocationZ1, _
                1, _
                iYLocationZ1, _
                2, _
                iXLocationZ2, _
                3, _
                iYLocationZ2)
            ' Only FAILED aborts. On any other code the counts are stored as returned.
            If eReply = ErrorCode.FAILED Then
                DisplayMessage("Query Error", MsgBoxStyle.OkOnly, "Set Position 1")
                Exit Try
            End If
            If rbZ1.Checked = True Then
                giPos1X = iXLocationZ1
                giPos1Y = iYLocationZ1
            Else
                giPos1X = iXLocationZ2
                giPos1Y = iYLocationZ2
            End If
            lblPosition1X.Text = giPos1X.ToString()
            lblPosition1Y.Text = giPos1Y.ToString()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The arguments are absolute encoder targets, not offsets; the callers add the offsets to
    ''' giPos1X and giPos1Y before calling.
    ''' </summary>
    Private Sub MovePosition(ByVal iX As Integer, ByVal iY As Integer)
        'only moves in the x-y plane.
        'moves to a position based on the location of the first point (Postion 1) set before. iX is the X location, either the addition or subtraction and iY is the same.
        'Therefore this sub utilizes more than one point to set the probes place.
        Try


            Dim iXLocation As Integer
            Dim iYLocation As Integer
            Dim eReturn As ErrorCode
            ' Cleared only on OUT_OF_RANGE, so that case still reads the encoder and refreshes the
            ' labels, while every other error exits.
            Dim gbMoveHead As Boolean = True
            If rbZ1.Checked Then
                eReturn = gProberController.TravelPosition( _
                    True, _
                    0, _
                    iX, _
                    1, _
                    iY, _
                    -1, _
                    0, _
                    -1, _
                    0)
                ' SUCCESS and NO_MOVE_REQUIRED both count as a good move; anything else shows the
                ' controller's message first.
                If eReturn <> ErrorCode.SUCCESS And eReturn <> ErrorCode.NO_MOVE_REQUIRED Then
                    DisplayMessage("Position Error" & gProberController.ErrorMessage(eReturn), MsgBoxStyle.OkOnly, "Move Position")
                    If eReturn = ErrorCode.OUT_OF_RANGE Then
                        gbMoveHead = False
                    Else : Exit Try
                    End If
                End If
                If gbMoveHead = True Then
                    ' The settle delay is applied only after a move was accepted; after an
                    ' out-of-range refusal the encoder is read at once.
                    Thread.Sleep(500)

                    Dim eReply As ErrorCode
                    eReply = gProberController.EncoderQuery(0, iXLocation, 1, iYLocation, -1, 0, -1, 0)
                    ' Unlike the click handler, this read needs exactly SUCCESS before the labels
                    ' change.
                    If eReply <> ErrorCode.SUCCESS Then
                        DisplayMessage("Query Error" & gProberController.ErrorMessage(eReply), MsgBoxStyle.OkOnly, "Move Position")
                        Exit Try
                    End If
                Else
                    Dim eReply As ErrorCode
                    eReply = gProberController.EncoderQuery(0, iXLocation, 1, iYLocation, -1, 0, -1, 0)
                    If eReply <> ErrorCode.SUCCESS Then
                        DisplayMessage("Query Error" & gProberController.ErrorMessage(eReply), MsgBoxStyle.OkOnly, "Move Position")
                        Exit Try
                    End If


                End If

            Else

                ' The same absolute move, sent to axes 2 and 3 for the other head.
                eReturn = gProberController.TravelPosition( _
                    True, _
                    2, _
                    iX, _
                    3, _
                    iY, _
                    -1, _
                    0, _
                    -1, _
                    0)
                If eReturn <> ErrorCode.SUCCESS And eReturn <> ErrorCode.NO_MOVE_REQUIRED Then
                    DisplayMessage("Position Error" & gProberController.ErrorMessage(eReturn), MsgBoxStyle.OkOnly, "Move Position")
                    If eReturn = ErrorCode.OUT_OF_RANGE Then
                        gbMoveHead = False
                    Else : Exit Try
                    End If
                End If
                If gbMoveHead = True Then
                    Thread.Sleep(500)

                    Dim eReply As ErrorCode
                    eReply = gProberController.EncoderQuery(2, iXLocation, 3, iYLocation, -1, 0, -1, 0)
                    If eReply <> ErrorCode.SUCCESS Then
                        DisplayMessage("Query Error" & gProberController.ErrorMessage(eReply), MsgBoxStyle.OkOnly, "Move Position")
                        Exit Try
                    End If
                Else
                    Dim eReply As ErrorCode
                    eReply = gProberController.EncoderQuery(2, iXLocation, 3, iYLocation, -1, 0, -1, 0)
                    If eReply <> ErrorCode.SUCCESS Then
                        DisplayMessage("Query Error" & gProberController.ErrorMessage(eReply), MsgBoxStyle.OkOnly, "Move Position")
                        Exit Try
                    End If
                End If

            End If
            ' Reached after a move, or after an out-of-range refusal; in both cases the labels
            ' show the counts just read.
            lblXLocation.Text = "X: " & iXLocation.ToString()
            lblYLocation.Text = "Y: " & iYLocation.ToString()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Both branches pass the same target, so the result does not depend on the head; MovePosition
    ''' itself picks the axes from rbZ1.
    ''' </summary>
    Private Sub btnMovePosition2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMovePosition2.Click
        'move the X over 250000 from position 1
        If rbZ1.Checked Then
            ' The sum is checked Integer arithmetic, so a reference near Integer.MaxValue throws
            ' OverflowException, and these handlers have no Try of their own.
            MovePosition(giPos1X + 250000, giPos1Y)
        Else
            MovePosition(giPos1X + 250000, giPos1Y)
        End If
    End Sub
    Private Sub btnMovePosition3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMovePosition3.Click
        'move X over 450000 from position 1
        If rbZ1.Checked Then
            ' For example, with the reference at X 1000 and Y 2000, the target is X 451000 and Y
            ' 2000.
            MovePosition(giPos1X + 450000, giPos1Y)
        Else
            MovePosition(giPos1X + 450000, giPos1Y)
        End If
    End Sub

    Private Sub btnMovePosition4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMovePosition4.Click
        'move X 450000 and Y 250000 from position 1
        If rbZ1.Checked Then
            ' With the reference at X 1000 and Y 2000, the target is X 451000 and Y 252000, the
            ' far corner of the pattern.
            MovePosition(giPos1X + 450000, giPos1Y + 250000)
        Else
            MovePosition(giPos1X + 450000, giPos1Y + 250000)
        End If

    End Sub

    Private Sub btnMovrPosition5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMovrPosition5.Click
        'move X 250000 and Y250000 from position 1
        If rbZ1.Checked Then
            ' Together, positions 1, 2, 3, 4, 5 and 6 form a grid with X steps of 250000 and
            ' 450000 and a Y step of 250000 from the reference.
            MovePosition(giPos1X + 250000, giPos1Y + 250000)
        Else
            MovePosition(giPos1X + 250000, giPos1Y + 250000)
        End If

    End Sub

    Private Sub btnMovePosition6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMovePosition6.Click
        'move Y 250000 from postion 1
        If rbZ1.Checked Then
            ' Straight along Y from the reference; X is unchanged.
            MovePosition(giPos1X, giPos1Y + 250000)

        Else
            MovePosition(giPos1X, giPos1Y + 250000)
        End If

    End Sub

    Private Sub btnMovePosition1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMovePosition1.Click
        'move back to position 1
        If rbZ1.Checked Then
            ' Returns to the stored reference itself, with no offset.
            MovePosition(giPos1X, giPos1Y)
        Else
            MovePosition(giPos1X, giPos1Y)
        End If

    End Sub

    Private Sub btnUpdatePosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdatePosition.Click
        'Updates the position of the probe. This button is otherwise useful in squaring to re-show the position of the probe
        Try
            Dim iXLocation As Integer
            Dim iYLocation As Integer

            If rbZ1.Checked Then
                Dim eReply As ErrorCode
                ' Reads the encoder only, with no move and no settle delay.
                eReply = gProberController.EncoderQuery(0, iXLocation, 1, iYLocation, -1, 0, -1, 0)
                If eReply <> ErrorCode.SUCCESS Then
                    DisplayMessage("Query Error " & gProberController.ErrorMessage(eReply), MsgBoxStyle.OkOnly, "Move Position")
                    Exit Try
                End If
            Else
                Dim eReply As ErrorCode
                eReply = gProberController.EncoderQuery(2, iXLocation, 3, iYLocation, -1, 0, -1, 0)
                If eReply <> ErrorCode.SUCCESS Then
                    DisplayMessage("Query Error" & gProberController.ErrorMessage(eReply), MsgBoxStyle.OkOnly, "Move Position")
                    Exit Try
                End If
            End If
            lblXLocation.Text = "X: " & iXLocation.ToString()
            lblYLocation.Text = "Y: " & iYLocation.ToString()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' The arguments come in as distances relative to the present position and are turned into
    ''' absolute encoder targets. The head first gets a backlash approach and then small steps until
    ''' it is close. It returns False after showing a message on any error.
    ''' </summary>
    Public Function MoveHFDistance(ByVal dX1Distance As Double, ByVal dY1Distance As Double) As Boolean
        'This is the function that belongs to the MH-200 probe.
        Try
            Dim dLastDeltaX As Double
            Dim dLastDeltaY As Double


            Dim dMoveDistanceX As Double
            Dim dMoveDistanceY As Double
            Dim iXLocation As Integer
            Dim iYLocation As Integer
            Dim eReply As ErrorCode
            eReply = gProberController.EncoderQuery(0, iXLocation, 1, iYLocation, -1, 0, -1, 0)
            If eReply <> ErrorCode.SUCCESS Then
                DisplayMessage("Query Error" & gProberController.ErrorMessage(eReply), MsgBoxStyle.OkOnly, "HF Distance")
                Return False
            End If
            ' For example, a current X of 9000 and a distance of 1000 give a target of 10000.
            dX1Distance = iXLocation + dX1Distance
            dY1Distance = iYLocation + dY1Distance
            'this backlash adjust is working perfectly for the DH-2 probe, however there is no backlash on the MH-200.
            Dim bReturn As Boolean
            ' When the head is above a target, it is first driven below it, so the loop below only
            ' ever has to move in the positive direction.
            bReturn = BacklashAdjust(dX1Distance, dY1Distance)
            If bReturn = False Then
                DisplayMessage("Backlash Error", MsgBoxStyle.OkOnly, "HF Distance")
                Return bReturn
            End If
            ' The position is read again because BacklashAdjust may have moved the head.
            eReply = gProberController.EncoderQuery(0, iXLocation, 1, iYLocation, -1, 0, -1, 0)
            If eReply <> ErrorCode.SUCCESS Then
                DisplayMessage("Query Error" & gProberController.ErrorMessage(eReply), MsgBoxStyle.OkOnly, "HF Distance")
                Return False
            End If
            Dim bMovePos = True
            Dim i As Integer = 0
            While bMovePos = True
                i = i + 1
                ' A gap of more than 100 counts is closed except for the last 50. A gap of 1000
                ' gives a move of 950, then the remaining 50 or so gives a move of 39.25 (78.5
                ' percent).
                If dX1Distance - iXLocation > 100 Then
                    dMoveDistanceX = dX1Distance - iXLocation - 50
                Else
                    dMoveDistanceX = (dX1Distance - iXLocation) * 0.785
                End If
                ' A negative gap, meaning overshoot, is clamped to no move, so the loop never
                ' drives backward.
                If dMoveDistanceX < 0 Then
                    dMoveDistanceX = 0
                End If
                If dY1Distance - iYLocation > 100 Then
                    dMoveDistanceY = dY1Distance - iYLocation - 50
                Else
                    ' Y uses 85 percent for short gaps, where X uses 78.5 percent.
                    dMoveDistanceY = (dY1Distance - iYLocation) * 0.85
                End If
                If dMoveDistanceY < 0 Then
                    dMoveDistanceY = 0
                End If


                Dim eReturn As ErrorCode
                eReturn = gProberController.TravelDistance(0, dMoveDistanceX, 1, dMoveDistanceY, -1, 0, -1, 0)
                If eReturn <> ErrorCode.SUCCESS And eReturn <> ErrorCode.NO_MOVE_REQUIRED Then
                    DisplayMessage("Position Error" & gProberController.ErrorMessage(eReturn), MsgBoxStyle.OkOnly, "HF Distance")
                    Return False
                End If
                eReply = gProberController.EncoderQuery(0, iXLocation, 1, iYLocation, -1, 0, -1, 0)
                If eReply <> ErrorCode.SUCCESS Then
                    DisplayMessage("Query Error" & gProberController.ErrorMessage(eReply), MsgBoxStyle.OkOnly, "HF Distance")
                    Return False
                End If

                dLastDeltaX = dX1Distance - iXLocation
                dLastDeltaY = dY1Distance - iYLocation

                ' And binds before Or, so the loop ends when both gaps are below 10 (overshoot
                ' counts as below), or after the 26th pass, because i is raised before the test.
                If dLastDeltaX < 10 And dLastDeltaY < 10 Or i > 25 Then
                    bMovePos = False
                End If


            End While
            ' The result counts as inaccurate when either axis is 15 or more counts off; a
            ' large error on one axis alone returns False.
            If Math.Abs(dLastDeltaX) >= 15 Or Math.Abs(dLastDeltaY) >= 15 Then
                DisplayMessage("Not Accurate X: " & dLastDeltaX.ToString() & " Y: " & dLastDeltaY.ToString(), MsgBoxStyle.OkOnly, "HF Distance")
                Return False
            End If

            Return True

        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The arguments are absolute targets. On each axis where the head is above the target, it is
    ''' moved to 5000 counts below the target, or to zero when the target is 5000 or less. Otherwise
    ''' that axis gets no move.
    ''' </summary>
    Private Function BacklashAdjust(ByVal dXLocation As Double, ByVal dYLocation As Double) As Boolean
        'Back lash adjust for the DH-2 probe. The MH-200 has none
        Try
            Dim dbacklx As Double = 5000
            Dim dbacklY As Double = 5000
            Dim iXLocation As Integer
            Dim iYLocation As Integer

            Dim eReply As ErrorCode
            eReply = gProberController.EncoderQuery(0, iXLocation, 1, iYLocation, -1, 0, -1, 0)
            If eReply <> ErrorCode.SUCCESS Then
                DisplayMessage("Query Error" & gProberController.ErrorMessage(eReply), MsgBoxStyle.OkOnly, "Backlash Adjust")
                Return False
            End If

            Dim dAdjustX As Double = 0
            Dim dAdjustY As Double = 0
            'determining the backlash position. Should be either too positive or too negative.
            If iXLocation > dXLocation Then
                If dXLocation > dbacklx Then
                    ' For example, current 20000 and target 12000 give an adjustment of -13000,
                    ' which leaves the head at 7000, 5000 below the target.
                    dAdjustX = dXLocation - iXLocation - dbacklx
                Else
                    ' For example, a target of 3000 with the head at 8000 gives -8000, which sends
                    ' the head to zero rather than below it.
                    dAdjustX = -iXLocation
                End If
            ElseIf iXLocation = dXLocation Then
                dAdjustX = 0
            Else
                ' At or below the target, the head is already on the approach side, so both of
                ' these branches leave X unmoved.
                If dXLocation - iXLocation < dbacklx Then
                    dAdjustX = 0
                Else
                    dAdjustX = 0

                End If
            End If

            If iYLocation > dYLocation Then
                If dYLocation > dbacklY Then
                    ' The same rule as X, with the 5000 margin of dbacklY.
                    dAdjustY = dYLocation - iYLocation - dbacklY
                Else
                    dAdjustY = -iYLocation
                End If
            ElseIf iYLocation = dYLocation Then
                dAdjustY = 0
            Else
                If dYLocation - iYLocation < dbacklY Then
                    dAdjustY = 0
                Else
                    dAdjustY = 0

                End If
            End If
            Dim iReturn As ErrorCode
            ' The move is sent even when both adjustments are zero; here only SUCCESS counts,
            ' while the approach loop in MoveHFDistance also accepts NO_MOVE_REQUIRED.
            iReturn = gProberController.TravelDistance(0, dAdjustX, 1, dAdjustY, -1, 0, -1, 0)
            If iReturn <> ErrorCode.SUCCESS Then
                DisplayMessage("Travel Distance Error" & gProberController.ErrorMessage(iReturn), MsgBoxStyle.OkOnly, "Backlash Adjust")
                Return False
            End If

        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try
        ' Reached after a successful move; every failure path has already returned False.
        Return True
    End Function

    Private Sub btn380000Plus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn380000Plus.Click
        ' A larger fixed step of 380000 as the first argument. Unlike the 200000 jogs, it has no
        ' Try around it.
        MoveHead(380000, 0, 0)

    End Sub

    Private Sub btn380000Minus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn380000Minus.Click
        ' The negative step of 380000, also without a Try.
        MoveHead(-380000, 0, 0)

    End Sub

    ''' <summary>
    ''' Selects the click-to-move path: ptDH2 uses one TravelMove, ptHF uses MoveHFDistance, and
    ''' None makes no move.
    ''' </summary>
    Private Enum ProberType As Integer
        None = 0
        ptDH2 = 1
        ptHF = 2
    End Enum
End Class
