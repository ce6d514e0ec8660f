Imports TIS.Imaging
Imports ProberController

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Microscope Focus Settings

    'MoveHome
    Private Function MoveHome() As Boolean
        ' MoveHome works through each motor in a fixed order: set a slow rate, make a long
        ' negative travel, make a short negative travel, raise the rate, then clear each encoder
        ' and send a zero-step MotorSteps for it. It then reads all four encoders and shows the
        ' pair for the checked camera. Every controller call is checked at once, and the first
        ' code not accepted ends the method, so later motors get no further commands.
        Try
            ' Filled from EncoderQuery with the readings for encoders 0 to 3; Z1 displays the
            ' first pair and Z2 the second.
            Dim lZ1L, lZ1R, lZ2L, lZ2R As Integer

            Select Case gProberType
                ' The ptDH2 sequence uses all four motors: rate 150000 for the travel moves, then
                ' 400000 before the encoders are cleared.
                Case ProberType.ptDH2
                    'Set Motor Speeds
                    Select Case gProberController.MotorRate(0, -1, 150000, -1, -1, -1)
                        ' CommandOk and gcErrOK are both accepted here, as in every MotorRate,
                        ' TravelMove and EncoderClear check of this branch; MotorSteps checks
                        ' accept only gcErrOK.
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorRate(1, -1, 150000, -1, -1, -1)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorRate(2, -1, 150000, -1, -1, -1)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorRate(3, -1, 150000, -1, -1, -1)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    ' TravelMove takes a leading flag followed by motor/distance pairs; here all
                    ' four pairs name motors 0 to 3, each with -500000.
                    Select Case gProberController.TravelMove(False, 0, -500000, 1, -500000, 2, -500000, 3, -500000) 'Move all motors away from limit
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select
                    ' Blocks the calling thread for 3 s between the long travel and the -5000
                    ' travel that follows.
                    Threading.Thread.Sleep(3000)

                    ' A second, much shorter travel of -5000 on each motor, one hundredth of the
                    ' previous -500000.
                    Select Case gProberController.TravelMove(False, 0, -5000, 1, -5000, 2, -5000, 3, -5000) 'Clear Limit
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    ' After the short travel, each motor's rate goes from 150000 to 400000,
                    ' followed by the 2 s pause.
                    Select Case gProberController.MotorRate(0, -1, 400000, -1, -1, -1)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorRate(1, -1, 400000, -1, -1, -1)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorRate(2, -1, 400000, -1, -1, -1)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorRate(3, -1, 400000, -1, -1, -1)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select
                    ' Waits 2 s after the rate changes before any encoder is cleared.
                    Threading.Thread.Sleep(2000)

                    ' Each motor's encoder is cleared and then MotorSteps is sent for that motor
                    ' alone, in the order 0, 1, 2, 3. An encoder is always cleared before its
                    ' motor's MotorSteps call.
                    Select Case gProberController.EncoderClear(0)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    ' MotorSteps takes four motor/steps/flag groups. Only the first names a motor
                    ' (0, with 0 steps and True); the other three carry motor -1.
                    Select Case gProberController.MotorSteps(0, 0, True, -1, 0, False, -1, 0, False, -1, 0, False)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.EncoderClear(1)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorSteps(1, 0, True, -1, 0, False, -1, 0, False, -1, 0, False)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.EncoderClear(2)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorSteps(2, 0, True, -1, 0, False, -1, 0, False, -1, 0, False)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.EncoderClear(3)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorSteps(3, 0, True, -1, 0, False, -1, 0, False, -1, 0, False)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                ' The ptHF sequence does the travel moves on motors 0 and 1 only, at rate 25000
                ' and then 200000. It clears and steps motors 0, 1 and 2, then runs a
                ' MotorResolution sequence on motors 3 and 2.
                Case ProberType.ptHF
                    Select Case gProberController.MotorRate(0, -1, 25000, -1, -1, -1)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorRate(1, -1, 25000, -1, -1, -1)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    ' Only the first two pairs name motors; the last two pass motor -1 with
                    ' distance 0.
                    Select Case gProberController.TravelMove(False, 0, -500000, 1, -500000, -1, 0, -1, 0)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select
                    ' 3 s wait between the long travel and the -5000 travel, as in the DH2 branch.
                    Threading.Thread.Sleep(3000)

                    Select Case gProberController.TravelMove(False, 0, -5000, 1, -5000, -1, 0, -1, 0)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    ' Rate goes from 25000 to 200000 on motors 0 and 1 before the 2 s pause.
                    Select Case gProberController.MotorRate(0, -1, 200000, -1, -1, -1)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorRate(1, -1, 200000, -1, -1, -1)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select
                    Threading.Thread.Sleep(2000)

                    ' Motors 0, 1 and 2 are cleared and stepped in turn. Motor 3 gets no
                    ' clear/step pair here, only the MotorResolution calls below.
                    Select Case gProberController.EncoderClear(0)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorSteps(0, 0, True, -1, 0, False, -1, 0, False, -1, 0, False)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.EncoderClear(1)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorSteps(1, 0, True, -1, 0, False, -1, 0, False, -1, 0, False)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.EncoderClear(2)
                        Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorSteps(2, 0, True, -1, 0, False, -1, 0, False, -1, 0, False)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    ' MotorResolution is called on motor 3 and then motor 2 with True, then on 3
                    ' and 2 with False. This four-call set runs twice, separated by
                    ' ControllerDelay(1000) and followed by ControllerDelay(3000); only gcErrOK is
                    ' accepted throughout.
                    Select Case gProberController.MotorResolution(3, -1, True)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorResolution(2, -1, True)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorResolution(3, -1, False)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorResolution(2, -1, False)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    ' The delay is sent to the controller as a command instead of sleeping this
                    ' thread.
                    Select Case gProberController.ControllerDelay(1000)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorResolution(3, -1, True)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorResolution(2, -1, True)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorResolution(3, -1, False)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorResolution(2, -1, False)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    ' Longer 3000 controller delay after the second resolution set, before motors
                    ' 2 and 3 get their MotorSteps calls.
                    Select Case gProberController.ControllerDelay(3000)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    ' Zero-step MotorSteps for motor 2 and then motor 3, with the same argument
                    ' layout as the earlier calls.
                    Select Case gProberController.MotorSteps(2, 0, True, -1, 0, False, -1, 0, False, -1, 0, False)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    Select Case gProberController.MotorSteps(3, 0, True, -1, 0, False, -1, 0, False, -1, 0, False)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    'Clear Z Encoder to ensure valid reading for z2R
                    Select Case gProberController.EncoderClear(2)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

                    ' Encoder 3 is cleared after encoder 2; unlike the earlier clears, these two
                    ' accept only gcErrOK, not code 10.
                    Select Case gProberController.EncoderClear(3)
                        Case clsProberController.ErrorCode.gcErrOK
                            'no action required
                        Case Else
                            Return False
                    End Select

            End Select

            ' Runs for every prober type, including those with no branch above, giving a 500 ms
            ' pause before the encoders are read.
            Threading.Thread.Sleep(500)

            ' Encoder indices 0 to 3 are paired with lZ1L, lZ1R, lZ2L and lZ2R in that order.
            Select Case gProberController.EncoderQuery(0, lZ1L, 1, lZ1R, 2, lZ2L, 3, lZ2R)
                Case clsProberController.ErrorCode.CommandOk, clsProberController.ErrorCode.gcErrOK
                    'no action required
                Case Else
                    Return False
            End Select

            ' Only the checked camera's pair is shown; with neither radio button checked, the
            ' labels keep their old text. Example: with rbZ2 checked and readings 120 and -40 on
            ' encoders 2 and 3, the labels show "X: 120" and "Y: -40".
            If rbZ1.Checked Then
                lblXLocation.Text = "X: " & lZ1L.ToString
                lblYLocation.Text = "Y: " & lZ1R.ToString
            End If
            If rbZ2.Checked Then
                lblXLocation.Text = "X: " & lZ2L.ToString
                lblYLocation.Text = "Y: " & lZ2R.ToString
            End If

        Catch ex As Exception
            ' Any exception, including one from a Nothing controller, is shown here, and the
            ' method then falls through to Return False.
            DisplayException(ex)
        End Try
        Return False
    End Function

    'Directional Buttons

    Private Sub btn450000plus_Click(sender As Object, e As EventArgs) Handles btn450000plus.Click
        ' Every jog handler calls MoveHead with one fixed signed step as the first argument and 0
        ' for the other two. The plus handlers use 450000, 250000, 100000, 50000, 20000, 10000,
        ' 5000, 1000, 200, 50, 20 and 10.
        Try
            MoveHead(450000, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn250000plus_Click(sender As Object, e As EventArgs) Handles btn250000plus.Click
        Try
            MoveHead(250000, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn100000plus_Click(sender As Object, e As EventArgs) Handles btn100000plus.Click
        Try
            MoveHead(100000, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn50000plus_Click(sender As Object, e As EventArgs) Handles btn50000plus.Click
        Try
            MoveHead(50000, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn20000plus_Click(sender As Object, e As EventArgs) Handles btn20000plus.Click
        Try
            MoveHead(20000, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn10000plus_Click(sender As Object, e As EventArgs) Handles btn10000plus.Click
        Try
            MoveHead(10000, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn5000plus_Click(sender As Object, e As EventArgs) Handles btn5000plus.Click
        Try
            MoveHead(5000, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn1000plus_Click(sender As Object, e As EventArgs) Handles btn1000plus.Click
        Try
            MoveHead(1000, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn200plus_Click(sender As Object, e As EventArgs) Handles btn200plus.Click
        Try
            MoveHead(200, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn50plus_Click(sender As Object, e As EventArgs) Handles btn50plus.Click
        Try
            MoveHead(50, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn20plus_Click(sender As Object, e As EventArgs) Handles btn20plus.Click
        Try
            MoveHead(20, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn10plus_Click(sender As Object, e As EventArgs) Handles btn10plus.Click
        Try
            MoveHead(10, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The minus handlers use the same magnitudes negated, so btn450000minus sends -450000, and one
    ''' press of each button in a pair sums to 0 in MoveHead's first argument.
    ''' </summary>
    Private Sub btn450000minus_Click(sender As Object, e As EventArgs) Handles btn450000minus.Click
        Try
            MoveHead(-450000, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn250000minus_Click(sender As Object, e As EventArgs) Handles btn250000minus.Click
        Try
            MoveHead(-250000, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn100000minus_Click(sender As Object, e As EventArgs) Handles btn100000minus.Click
        Try
            MoveHead(-100000, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn50000minus_Click(sender As Object, e As EventArgs) Handles btn50000minus.Click
        Try
            MoveHead(-50000, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn20000minus_Click(sender As Object, e As EventArgs) Handles btn20000minus.Click
        Try
            MoveHead(-20000, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn10000minus_Click(sender As Object, e As EventArgs) Handles btn10000minus.Click
        Try
            MoveHead(-10000, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn5000minus_Click(sender As Object, e As EventArgs) Handles btn5000minus.Click
        Try
            MoveHead(-5000, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn1000minus_Click(sender As Object, e As EventArgs) Handles btn1000minus.Click
        Try
            MoveHead(-1000, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn200minus_Click(sender As Object, e As EventArgs) Handles btn200minus.Click
        Try
            MoveHead(-200, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn50minus_Click(sender As Object, e As EventArgs) Handles btn50minus.Click
        Try
            MoveHead(-50, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn20minus_Click(sender As Object, e As EventArgs) Handles btn20minus.Click
        Try
            MoveHead(-20, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btn10minus_Click(sender As Object, e As EventArgs) Handles btn10minus.Click
        Try
            ' Exceptions are handled per click, so a failed jog does not stop later button presses
            ' from running.
            MoveHead(-10, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    'Prober Connection

    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click
        ' Any exception from ProberConnect is displayed instead of escaping the click handler.
        Try
            ProberConnect()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ProberDisconnect is wrapped the same way.
    ''' </summary>
    Private Sub btnDisconnect_Click(sender As Object, e As EventArgs) Handles btnDisconnect.Click
        Try
            ProberDisconnect()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    'Active Camera
    Private Sub rbZ1_CheckedChanged(sender As Object, e As EventArgs) Handles rbZ1.CheckedChanged
        ' CheckedChanged fires on both the newly checked and the newly unchecked button, so the
        ' Checked test lets only the selected camera run. The order is: activate the camera, then
        ' SetCameraControls, then clear giPos1X and giPos1Y.
        Try
            If rbZ1.Checked Then
                ' The Boolean result of ActivateZ1Camera is not used here.
                ActivateZ1Camera()
                SetCameraControls()
                giPos1X = 0
                giPos1Y = 0
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns on the ring lights, then does one of two things. For camera index 1 or 2, it starts
    ''' IcImagingControl1 on device giCamera1 and caches its lens focus interfaces. Otherwise, it
    ''' hands over from gCamera2 to gCamera1. It returns True only for the imaging-control path.
    ''' </summary>
    Private Function ActivateZ1Camera() As Boolean
        Try
            Dim lPropertyItem As VCDPropertyItem
            Dim lErr As clsProberController.ErrorCode
            Dim lCategory As String, lItemName As String

            ' Reused for the one-push, one-push-running and value elements in turn; each lookup
            ' overwrites it.
            Dim lLensFocus As VCDPropertyElement = Nothing
            Dim lLensFocusAutoRegionOfInterestEnable As VCDPropertyElement = Nothing

            ' The ring-light command runs first; a failure shows a message box and activation
            ' carries on regardless.
            lErr = gProberController.PWMOutput(2, giRingLight1, giRingLight2, 0, 0)
            If lErr <> clsProberController.ErrorCode.gcErrOK Then
                MsgBox("Error: " & gProberController.ErrorMessage(lErr) & vbNewLine & "Ring Light", , "Prober Squaring Error")
            End If

            Select Case cboCamera.SelectedIndex
                Case 1, 2 'Prober Squaring
                    ' Live video is stopped before Device is reassigned, and only if it was
                    ' running.
                    If Me.IcImagingControl1.LiveVideoRunning Then
                        Me.IcImagingControl1.LiveStop()
                    End If

                    Me.IcImagingControl1.Device = Me.IcImagingControl1.Devices(giCamera1).Name
                    ' Frame rate of 5 is set for the newly selected device.
                    Me.IcImagingControl1.DeviceFrameRate = 5

                    ' Both flip parameters are set to False, so the Z1 image is shown unflipped.
                    gRotateFlipFilter.SetBoolParameter("Flip V", False)
                    gRotateFlipFilter.SetBoolParameter("Flip H", False)

                    ' Live start and the property scan happen only when the device is valid; the
                    ' method still reaches Return True either way.
                    If Me.IcImagingControl1.DeviceValid Then
                        Me.IcImagingControl1.LiveStart()

                        ' Walks every category and every item name in it. Only the item named
                        ' "Focus" in category "Lens" is used, and its elements are looked up by
                        ' VCD element ID.
                        For Each lCategory In Me.IcImagingControl1.VCDPropertyItems.CategoryMap.Categories
                            For Each lItemName In Me.IcImagingControl1.VCDPropertyItems.CategoryMap.ItemsInCategory(lCategory)
                                lPropertyItem = Me.IcImagingControl1.VCDPropertyItems.FindItem(lItemName)

                                ' FindItem can return Nothing for a listed name, so the item is
                                ' checked before its Name is read.
                                If Not lPropertyItem Is Nothing Then
                                    'Microscope Focus Settings
                                    If lCategory = "Lens" And lPropertyItem.Name = "Focus" Then
                                        ' Each element lookup is checked for Nothing before it is
                                        ' asked for an interface; a camera without one-push focus
                                        ' leaves bpLensFocusOnePush unchanged.
                                        lLensFocus = lPropertyItem.Elements.FindElement(VCDIDs.VCDElement_OnePush)
                                        If Not lLensFocus Is Nothing Then
                                            bpLensFocusOnePush = lLensFocus.FindInterface(VCDIDs.VCDInterface_Button)
                                        End If

                                        lLensFocus = lPropertyItem.Elements.FindElement(VCDIDs.VCDElement_OnePushRunning)
                                        If Not lLensFocus Is Nothing Then
                                            spLensFocusOnePushRunning = lLensFocus.FindInterface(VCDIDs.VCDInterface_Switch)
                                        End If

                                        lLensFocus = lPropertyItem.Elements.FindElement(VCDIDs.VCDElement_Value)
                                        If Not lLensFocus Is Nothing Then
                                            rpLensFocusValue = lLensFocus.FindInterface(VCDIDs.VCDInterface_Range)
                                        End If

                                        ' The region-of-interest enable switch and the left,
                                        ' right, top and bottom ranges are found the same way,
                                        ' each through its own variable.
                                        lLensFocusAutoRegionOfInterestEnable = lPropertyItem.Elements.FindElement(VCDIDs.VCDElement_AutoRoiEnable)
                                        If Not lLensFocusAutoRegionOfInterestEnable Is Nothing Then
                                            spLensFocusEnableRegionOfInterest = lLensFocusAutoRegionOfInterestEnable.FindInterface(VCDIDs.VCDInterface_Switch)
                                        End If

                                        Dim lLensFocusAutoRoiLeft As VCDPropertyElement
                                        lLensFocusAutoRoiLeft = lPropertyItem.Elements.FindElement(VCDIDs.VCDElement_AutoRoiLeft)
                                        If Not lLensFocusAutoRoiLeft Is Nothing Then
                                            rpLensFocusLeft = lLensFocusAutoRoiLeft.FindInterface(VCDIDs.VCDInterface_Range)
                                        End If

                                        Dim lLensFocusAutoRoiRight As VCDPropertyElement
                                        lLensFocusAutoRoiRight = lPropertyItem.Elements.FindElement(VCDIDs.VCDElement_AutoRoiRight)
                                        If Not lLensFocusAutoRoiRight Is Nothing Then
                                            rpLensFocusRight = lLensFocusAutoRoiRight.FindInterface(VCDIDs.VCDInterface_Range)
                                        End If

                                        Dim lLensFocusAutoRoiTop As VCDPropertyElement
                                        lLensFocusAutoRoiTop = lPropertyItem.Elements.FindElement(VCDIDs.VCDElement_AutoRoiTop)
                                        If Not lLensFocusAutoRoiTop Is Nothing Then
                                            rpLensFocusTop = lLensFocusAutoRoiTop.FindInterface(VCDIDs.VCDInterface_Range)
                                        End If

                                        Dim lLensFocusAutoRoiBottom As VCDPropertyElement
                                        lLensFocusAutoRoiBottom = lPropertyItem.Elements.FindElement(VCDIDs.VCDElement_AutoRoiBottom)
                                        If Not lLensFocusAutoRoiBottom Is Nothing Then
                                            rpLensFocusBottom = lLensFocusAutoRoiBottom.FindInterface(VCDIDs.VCDInterface_Range)
                                        End If
                                    End If
                                End If
                            Next
                        Next
                    End If
                    ' Reached for index 1 or 2 whether or not the scan found a Focus item.
                    Return True
                ' Covers SelectedIndex 0, -1 and any index above 2.
                Case Else
                    If Not gCamera2 Is Nothing Then
                        gCamera2.Deactivate()
                    End If
                    If Not gCamera1 Is Nothing Then
                        gCamera1.Activate()
                    End If
            End Select
            ' The gCamera path ends here with False.
            Return False
        Catch ex As Exception
            ' Exceptions from the ring light, the device switch or the property scan are shown,
            ' and the method returns False.
            DisplayException(ex)
        End Try
        Return False
    End Function

    Private Sub rbZ2_CheckedChanged(sender As Object, e As EventArgs) Handles rbZ2.CheckedChanged
        ' Mirrors rbZ1_CheckedChanged: only when rbZ2 becomes checked does it activate the Z2
        ' camera, refresh the controls and zero giPos1X and giPos1Y.
        Try
            If rbZ2.Checked Then
                ' The result of ActivateZ2Camera is not used.
                ActivateZ2Camera()
                SetCameraControls()
                giPos1X = 0
                giPos1Y = 0
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

End Class
