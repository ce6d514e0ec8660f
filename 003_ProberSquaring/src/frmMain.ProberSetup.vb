Option Explicit On

Imports System.IO.Ports
Imports TIS.Imaging.VCDPropertyIDGuids
Imports System.Threading
Imports System.Windows.Forms.Keys

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Prober Communictaion "

#Region " Connect, Setup and Disconnect Prober"


    ''' <summary>
    ''' Configures the controller in a fixed order: timeouts, limits, motor power, correction steps,
    ''' encoder delays, accuracy and internal accuracy for axes 0 to 3, then axes 4 and 5. It then
    ''' homes the heads. The first nonzero error code shows a message box naming that step and
    ''' returns False, and steps after it are not run. An exception is shown through
    ''' DisplayException and also gives False.
    ''' </summary>
    Private Function ProberSetupDH2() As Boolean
        Try
            Dim lError As ProberController.clsProberController.ErrorCode 'The error messages.

            ' The client-side timeouts are set before the first controller command so that the
            ' commands after it run under them.
            gProberController.SetTimeouts(40000, 40000)

            '   Call the function to setup the prober controller.
            lError = gProberController.ControllerTimeOuts(35000, 30000, 30000)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Clear Stop", , "Prober Squaring Error")
                Return False
            End If

            '   Setup the prober axis.
            lError = gProberController.LimitEnable(0, False, False, True)

            ' Axis numbers follow the error texts: 0 and 1 are head Z1's X and Y, 2 and 3 are head
            ' Z2's X and Y. All four get the same LimitEnable flags, and the first failing step
            ' shows its step name and stops setup.
            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Z1 X Limit Enable", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.LimitEnable(1, False, False, True)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Z1 Y Limit Enable", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.LimitEnable(2, False, False, True)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Z2 X Limit Enable", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.LimitEnable(3, False, False, True)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Z2 Y Limit Enable", , "Prober Squaring Error")
                Return False
            End If

            ' Motors are powered only after all four limit settings succeed, so a limit failure
            ' returns before any motor in axes 0 to 3 is switched on by this routine.
            lError = gProberController.MotorPower(0, True)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Z1 X Motor Enable", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.MotorPower(1, True)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Z1 Y Motor Enable", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.MotorPower(2, True)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Z2 X Motor Enable", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.MotorPower(3, True)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Z2 Y Motor Enable", , "Prober Squaring Error")
                Return False
            End If

            ' Arguments come in axis/value pairs, giving each of axes 0 to 3 a value of 40.
            lError = gProberController.MotorCorrectionSteps(0, 40, 1, 40, 2, 40, 3, 40)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Correction Steps", , "Prober Squaring Error")
                Return False
            End If

            ' Each axis gets a first encoder delay of 1000 and then, further down, a following
            ' delay of 500. The failure texts do not name the axis, so the same message can come
            ' from any of the four calls.
            lError = gProberController.EncoderFirstDelay(0, 1000)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "First Encoder Delay", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.EncoderFirstDelay(1, 1000)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "First Encoder Delay", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.EncoderFirstDelay(2, 1000)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "First Encoder Delay", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.EncoderFirstDelay(3, 1000)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "First Encoder Delay", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.EncoderDelay(0, 500)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Encoder Delay", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.EncoderDelay(1, 500)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Encoder Delay", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.EncoderDelay(2, 500)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Encoder Delay", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.EncoderDelay(3, 500)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Encoder Delay", , "Prober Squaring Error")
                Return False
            End If

            ' The accuracy value is the form-wide giAccuracy. The internal accuracy below is fixed
            ' at 2 for every axis.
            lError = gProberController.MotorAccuracy(0, giAccuracy)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Accuracy", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.MotorAccuracy(1, giAccuracy)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Accuracy", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.MotorAccuracy(2, giAccuracy)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Accuracy", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.MotorAccuracy(3, giAccuracy)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Accuracy", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.MotorAccuracyInternal(0, 2)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Internal Accuracy", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.MotorAccuracyInternal(1, 2)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Internal Accuracy", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.MotorAccuracyInternal(2, 2)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Internal Accuracy", , "Prober Squaring Error")
                Return False
            End If

            lError = gProberController.MotorAccuracyInternal(3, 2)

            If lError <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Internal Accuracy", , "Prober Squaring Error")
                Return False
            End If

            ' Axes 4 and 5 are handled as a nested chain. Power comes first, then limits with only
            ' the first flag set, a 250000 travel on both axes together, and limits with all flags
            ' cleared. Homing follows last. Each nonzero code in the chain shows a message and
            ' returns False.
            lError = gProberController.MotorPower(4, True)

            If lError = 0 Then
                lError = gProberController.MotorPower(5, True)

                If lError = 0 Then
                    lError = gProberController.LimitEnable(4, True, False, False)

                    If lError = 0 Then
                        lError = gProberController.LimitEnable(5, True, False, False)

                        If lError = 0 Then
                            ' The -1, 0 pairs fill the two unused axis slots of this four-slot
                            ' call, the same pattern used by the EncoderQuery calls in MoveHead.
                            lError = gProberController.TravelDistance(4, 250000, 5, 250000, -1, 0, -1, 0)

                            If lError = 0 Then
                                lError = gProberController.LimitEnable(4, False, False, False)

                                If lError = 0 Then
                                    lError = gProberController.LimitEnable(5, False, False, False)

                                    If lError = 0 Then
                                        ' Homing runs only when every earlier step in the chain
                                        ' returned 0.
                                        MoveHome()
                                    Else
                                        MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Limit Enable", , "Prober Squaring Error")
                                        Return False
                                    End If
                                Else
                                    MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Limit Enable", , "Prober Squaring Error")
                                    Return False
                                End If
                            Else
                                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Travel Distance", , "Prober Squaring Error")
                                Return False
                            End If
                        Else
                            MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Limit Enable", , "Prober Squaring Error")
                            Return False
                        End If
                    Else
                        MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Limit Enable", , "Prober Squaring Error")
                        Return False
                    End If
                Else
                    MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Motor Power", , "Prober Squaring Error")
                    Return False
                End If
            Else
                MsgBox("Error: " & gProberController.ErrorMessage(lError) & vbNewLine & "Motor Power", , "Prober Squaring Error")
                Return False
            End If

            Return True
        Catch ex As Exception
            ' After the exception is shown, control falls through to the final Return False.
            DisplayException(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Returns False with a message when no controller object exists. Otherwise it closes the
    ''' controller, stops the timer and stops whichever camera path cboCamera selects, then returns
    ''' True. An exception is shown and gives False.
    ''' </summary>
    Private Function ProberDisconnect() As Boolean
        Try
            If gProberController Is Nothing Then
                MsgBox("USB Port Not Open")
                Return False
            End If

            Dim lError As ProberController.clsProberController.ErrorCode

            lError = gProberController.Close()

            Timer1.Enabled = False

            ' Index 1 or 2 stops the imaging control's live video only if it is running. Every
            ' other index, including -1 for no selection, closes each HuntronCamera that is not
            ' Nothing.
            Select Case cboCamera.SelectedIndex
                Case 1, 2
                    If IcImagingControl1.LiveVideoRunning Then
                        IcImagingControl1.LiveStop()
                    End If


                Case Else
                    If gCamera1 IsNot Nothing Then
                        gCamera1.Close()
                    End If

                    If gCamera2 IsNot Nothing Then
                        gCamera2.Close()
                    End If
            End Select

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False
    End Function

#End Region

#Region " Move "

    ''' <summary>
    ''' Moves one head by iMicrons along one axis, relative to its current encoder reading, and then
    ''' shows the new encoder readings. iHead 0 uses the Z1/Z2 radio buttons, while 1 or 2 forces
    ''' head Z1 or Z2. iAxis 0 uses the X/Y radio buttons, while 1 or 2 forces X or Y. It returns
    ''' False on a query or position error or on an exception.
    ''' </summary>
    Private Function MoveHead(ByVal iMicrons As Integer, Optional ByVal iHead As Integer = 0, Optional ByVal iAxis As Integer = 0) As Boolean
        Try
            Dim bMoveSuccess As Boolean = True
            Dim bHFSuccess As Boolean
            Dim lError As ProberController.clsProberController.ErrorCode

            Dim iHome1X As Integer

            Dim iCurrent1X As Integer
            Dim iCurrent2X As Integer
            Dim iCurrent3X As Integer

            Dim iHome1Y As Integer

            Dim iCurrent1Y As Integer
            Dim iCurrent2Y As Integer
            Dim iCurrent3Y As Integer

            Dim iHome2X As Integer
            Dim iHome2Y As Integer

            ' One query reads all four head axes, and these readings are the base that the target
            ' is added to.
            lError = gProberController.EncoderQuery(0, iCurrent1X, 1, iCurrent1Y, 2, iCurrent2X, 3, iCurrent2Y)

            If lError <> 0 Then
                DisplayMessage("Query Error" & gProberController.ErrorMessage(lError), , "Move Head")
                Return False
            End If

            ' And binds tighter than Or, so this reads (rbZ1.Checked And iHead = 0) Or iHead = 1.
            ' For example, iHead = 2 with rbZ1 checked fails here and goes to the Z2 branch. If
            ' neither branch matches, nothing moves and the function still returns True.
            If (rbZ1.Checked And iHead = 0 Or iHead = 1) Then

                ' If no axis is chosen, for example iAxis = 0 with neither radio button checked,
                ' neither branch runs. Both targets then keep their default of 0, so
                ' TravelPosition is sent to X = 0, Y = 0.
                If (rbX.Checked And iAxis = 0 Or iAxis = 1) Then
                    ' Example: a current X of 12000 with iMicrons = -250 gives a target of 11750,
                    ' and Y stays at its current reading.
                    iHome1X = iCurrent1X + iMicrons

                    iHome1Y = iCurrent1Y
                ElseIf (rbY.Checked And iAxis = 0 Or iAxis = 2) Then
                    iHome1X = iCurrent1X

                    iHome1Y = iCurrent1Y + iMicrons
                End If

                ' ptDH2 sends the absolute target. ptHF sends the difference between target and
                ' current reading, which is iMicrons on the chosen axis and 0 on the other. For
                ' any other type no move is made, and the encoders are still read back.
                Select Case gProberType
                    Case ProberType.ptDH2
                        lError = gProberController.TravelPosition(True, 0, iHome1X, 1, iHome1Y, -1, 0, -1, 0)

                        ' Codes 0 and 10 both count as success. Code 28 shows its message but goes
                        ' on to read the encoders back without the settle pause, and any other
                        ' code returns False.
                        If Not (lError = 0 Or lError = 10) Then
                            DisplayMessage("Position Error" & gProberController.ErrorMessage(lError), , "Move Head")

                            If lError = 28 Then
                                bMoveSuccess = False
                            Else
                                Return False
                            End If
                        End If

                    Case ProberType.ptHF
                        bHFSuccess = MoveHFDistance(iHome1X - iCurrent1X, iHome1Y - iCurrent1Y)

                        If Not bHFSuccess Then
                            DisplayMessage("Position Error", , "Move Head")

                            Return False
                        End If
                End Select

                If bMoveSuccess = True Then
                    ' This 500 ms pause comes before the encoders are read back after a move that
                    ' succeeded.
                    Thread.Sleep(500)

                    lError = gProberController.EncoderQuery(0, iCurrent1X, 1, iCurrent1Y, -1, 0, -1, 0)

                    If lError <> 0 Then
                        DisplayMessage("Query Error" & gProberController.ErrorMessage(lError), , "Move Head")

                        Return False
                    End If

                    If iCurrent1X > (iHome1X + giAccuracy) Or iCurrent1X < (iHome1X - giAccuracy) Or _
                       iCurrent1Y > (iHome1Y + giAccuracy) Or iCurrent1Y < (iHome1Y - giAccuracy) Then

                    End If
                Else
                    lError = gProberController.EncoderQuery(0, iCurrent1X, 1, iCurrent1Y, -1, 0, -1, 0)

                    If lError <> 0 Then
                        DisplayMessage("Query Error" & gProberController.ErrorMessage(lError), , "Move Position")

                        Return False
                    End If
                End If

                ' Axes 4 and 5 are read here for head Z1. Only the axis 5 value is shown, after
                ' the Z1 Y reading.
                lError = gProberController.EncoderQuery(4, iCurrent3X, 5, iCurrent3Y, -1, 0, -1, 0)

                If lError <> 0 Then
                    DisplayMessage("Query Error" & gProberController.ErrorMessage(lError), , "Move Head")

                    Return False
                End If

                ' The labels show the encoder readings after the move, not the requested target.
                lblXLocation.Text = String.Concat("X: ", iCurrent1X.ToString)

                lblYLocation.Text = String.Concat("Y: ", iCurrent1Y.ToString, " | ", iCurrent3Y.ToString)

            ElseIf (rbZ2.Checked And iHead = 0 Or iHead = 2) Then
                ' Uses the same axis choice as the Z1 branch. Head Z2 has no prober-type switch
                ' and always uses an absolute TravelPosition on axes 2 and 3.
                If (rbX.Checked And iAxis = 0 Or iAxis = 1) Then
                    iHome2X = iCurrent2X + iMicrons

                    iHome2Y = iCurrent2Y
                ElseIf (rbY.Checked And iAxis = 0 Or iAxis = 2) Then
                    iHome2X = iCurrent2X

                    iHome2Y = iCurrent2Y + iMicrons
                End If

                lError = gProberController.TravelPosition(True, 2, iHome2X, 3, iHome2Y, -1, 0, -1, 0)

                ' The same result rule as for head Z1 applies here: 0 or 10 is success, 28 carries
                ' on, and anything else returns False.
                If Not (lError = 0 Or lError = 10) Then
                    DisplayMessage("Position Error" & gProberController.ErrorMessage(lError), , "Move Head")

                    If lError = 28 Then
                        bMoveSuccess = False
                    Else
                        Return False
                    End If
                End If

                If bMoveSuccess = True Then
                    Thread.Sleep(500)

                    ' The iCurrent1 variables are reused here to hold the axis 2 and 3 readings,
                    ' so the labels below show head Z2. Unlike the Z1 branch, code 10 from this
                    ' query is also accepted.
                    lError = gProberController.EncoderQuery(2, iCurrent1X, 3, iCurrent1Y, -1, 0, -1, 0)

                    If Not (lError = 10 Or lError = 0) Then
                        DisplayMessage("Query Error" & gProberController.ErrorMessage(lError), , "Move Head")

                        Return False
                    End If

                    If iCurrent1X > (iHome2X + giAccuracy) Or iCurrent1X < (iHome2X - giAccuracy) Or _
                       iCurrent1Y > (iHome2Y + giAccuracy) Or iCurrent1Y < (iHome2Y - giAccuracy) Then

                    End If
                Else
                    lError = gProberController.EncoderQuery(2, iCurrent1X, 3, iCurrent1Y, -1, 0, -1, 0)

                    If Not (lError = 10 Or lError = 0) Then
                        DisplayMessage("Query Error" & gProberController.ErrorMessage(lError), , "Move Head")

                        Return False
                    End If
                End If

                ' Head Z2 shows a single Y reading, with no axis 5 value after it.
                lblXLocation.Text = String.Concat("X: ", iCurrent1X.ToString)

                lblYLocation.Text = String.Concat("Y: ", iCurrent1Y.ToString)

            End If

            ' This is reached after either head branch finishes, or when neither head was
            ' selected.
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False
    End Function

#End Region
#End Region

#Region " Form Items "

#Region " btnHome_Click "

    ''' <summary>
    ''' Homing is handed to MoveHome, and any exception from it is shown rather than allowed to
    ''' leave the click handler.
    ''' </summary>
    Private Sub btnHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHome.Click
        Try
            MoveHome()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region

#End Region

End Class
