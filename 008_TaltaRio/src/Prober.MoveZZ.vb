Imports System
Imports System.Runtime.InteropServices

Imports ProberController.clsProberController

Partial Public Class Prober

#Region " Member Variables"

    ' ZZ motor, stepper, resolution, travel



    ' Flag initialized by calling initialization function; checked on most methods

    ' Last errors as error code and a string

    ' Primary and secondary z-axis enable flags

    ' Prober checks position and speed after positioning axes
    ' Raises position accuracy and speed error flags if discrepancy is detected

#End Region

#Region " "

#End Region

#Region " Move "

#Region " Move Z and Z2 by Microns "

    'Description: Move the Z-axes the given distances in microns
    'Parameters: Double dZ1Distance - Distance to move Z in microns
    '            Double dZ2Distance - Distance to move Z2 in microns
    '            [Boolean bAck] - [Option] Whether or not to wait for motion to finish; default = True
    Private Function MoveZZDistance(ByVal dZ1Distance As Double, ByVal dZ2Distance As Double, Optional ByVal bAck As Boolean = True) As ProberError
        Dim Error1, Error2 As ProberError
        Dim lZ1Steps, lZ2Steps As Long
        Dim eStatus As ErrorCode

        ' Any exception below becomes SoftwareError in the Catch block.
        Try
            If Not gbInit Then
                Return ProberError.NotInit
            End If

            Select Case ptProber

                ' THP sequence: select controller "1", convert both distances to steps, send one
                ' move command, optionally wait, then select "0". Every early return after the
                ' first step also sends "0" first.
                Case ProberType.ProberTHP

                    ' Set the ZZ motor controllers
                    Error1 = SetMotorController("1")
                    ' A failed select still sends "0" before the select error is returned.
                    If Error1 <> ProberError.None Then
                        SetMotorController("0")
                        Return Error1
                    End If

                    ' Convert to steps
                    lZ1Steps = MicronsToSteps(dZ1Distance, mdZResolutionFactor)
                    ' Each axis uses its own factor, so equal micron distances can give different
                    ' step counts.
                    lZ2Steps = MicronsToSteps(dZ2Distance, mdZ2ResolutionFactor)

                    Error1 = SetMotorRate(mgiZRate, -1)
                    If Error1 <> ProberError.None Then
                        SetMotorController("0")
                        Return Error1
                    End If

                    ' Move Z and Z2 the requested distance
                    ' Version 2 moves both ZZ axes
                    If lZ1Steps <> 0 Then
                        ' A combined V2 command is sent only when Z2 has steps and is enabled.
                        ' Otherwise Z moves alone with V1 and the Z2 distance is dropped; for
                        ' example, Z1 100 steps, Z2 50 steps and gZ2Enabled False send "V1 <Z
                        ' motor> 100 WC".
                        If lZ2Steps <> 0 And gZ2Enabled Then
                            ' The axis with the larger step count goes first in the V2 command,
                            ' and a tie puts Z first. For example, Z1 -30 and Z2 80 send "V2 <Z2
                            ' motor> 80 <Z motor> -30 WC".
                            If Math.Abs(lZ1Steps) >= Math.Abs(lZ2Steps) Then
                                Error1 = SendSerialCommand("V2 " & miZMotor & " " & lZ1Steps & " " & miZ2Motor & " " & lZ2Steps & " WC ")
                                If Error1 <> ProberError.None Then
                                    SetMotorController("0")
                                    Return Error1
                                End If
                            Else
                                Error1 = SendSerialCommand("V2 " & miZ2Motor & " " & lZ2Steps & " " & miZMotor & " " & lZ1Steps & " WC ")
                                If Error1 <> ProberError.None Then
                                    SetMotorController("0")
                                    Return Error1
                                End If
                            End If
                        Else
                            Error1 = SendSerialCommand("V1 " & miZMotor & " " & lZ1Steps & " WC ")
                            If Error1 <> ProberError.None Then
                                SetMotorController("0")
                                Return Error1
                            End If
                        End If

                    ElseIf lZ2Steps <> 0 Then
                        ' Z1 has zero steps here, so Z2 moves alone, and this branch does not look
                        ' at gZ2Enabled. When both step counts are zero, no move command is sent
                        ' at all.
                        Error1 = SendSerialCommand("V1 " & miZ2Motor & " " & lZ2Steps & " WC ")
                        If Error1 <> ProberError.None Then
                            SetMotorController("0")
                            Return Error1
                        End If
                    End If

                    ' Wait for move to complete; move again if errors
                    If bAck Then
                        ' The wait is retried once, and only a second failure aborts. With bAck
                        ' False the method goes straight to deselecting the controller.
                        Error1 = Acknowledge()
                        If Error1 <> ProberError.None Then
                            Error1 = Acknowledge()
                            If Error1 <> ProberError.None Then
                                SetMotorController("0")
                                Return Error1
                            End If
                        End If
                    End If

                    ' Deselecting the controller on the success path can itself fail, and that
                    ' error becomes the result.
                    Error1 = SetMotorController("0")
                    If Error1 <> ProberError.None Then
                        Return Error1
                    End If


                ' DH2 takes microns directly, so there is no step conversion or controller
                ' selection. gbAccuracyErrors is passed through to the library move.
                Case ProberType.ProberDH2

                    ' Move Z and Z2 by microns; check position and correct
                    eStatus = pcProber.TravelMove(gbAccuracyErrors, miZMotor, dZ1Distance, miZ2Motor, dZ2Distance, -1, 0, -1, 0)
                    If eStatus <> ErrorCode.Success Then
                        ' HarwareErrorText receives the library status before the generic Hardware
                        ' code is returned.
                        HarwareErrorText(eStatus)
                        Return ProberError.Hardware
                    End If


                Case Else

                    ' Other prober types ignore dZ2Distance and move Z alone through
                    ' MoveZDistance.
                    Return MoveZDistance(dZ1Distance, bAck)

            End Select

            Return Error1

        Catch ex As Exception
            ' The message goes to gLastErrorInfo. On THP the controller is also set back to "0",
            ' so an exception in mid-move does not leave "1" selected.
            gLastErrorInfo = "Move ZZ Distance Error: " & ex.Message
            If ptProber = ProberType.ProberTHP Then
                SetMotorController("0")
            End If
            Return ProberError.SoftwareError
        End Try

    End Function

    ' Just a public version of the move function
    Public Function MoveZZDistanceCal(ByVal sSecure As String, ByVal dZ1Distance As Double, ByVal dZ2Distance As Double, Optional ByVal bAck As Boolean = True) As ProberError
        ' Follows MoveZZDistance step for step on THP and the fallback. It adds the sSecure check
        ' and, on DH2, calls TravelDistance without the gbAccuracyErrors flag.
        Dim Error1, Error2 As ProberError
        Dim lZ1Steps, lZ2Steps As Long
        Dim eStatus As ErrorCode

        Try
            If Not gbInit Then
                Return ProberError.NotInit
            End If

            ' This check runs after the gbInit check, so an uninitialised prober reports NotInit
            ' even with a wrong string. Any other string returns Calibration before any hardware
            ' command is sent.
            If sSecure <> "MFGRV1" Then
                Return ProberError.Calibration
            End If

            Select Case ptProber

                Case ProberType.ProberTHP

                    ' Set the ZZ motor controllers
                    Error1 = SetMotorController("1")
                    If Error1 <> ProberError.None Then
                        SetMotorController("0")
                        Return Error1
                    End If

                    ' Convert to steps
                    lZ1Steps = MicronsToSteps(dZ1Distance, mdZResolutionFactor)
                    lZ2Steps = MicronsToSteps(dZ2Distance, mdZ2ResolutionFactor)

                    Error1 = SetMotorRate(mgiZRate, -1)
                    If Error1 <> ProberError.None Then
                        SetMotorController("0")
                        Return Error1
                    End If

                    ' Move Z and Z2 the requested distance
                    ' Version 2 moves both ZZ axes
                    If lZ1Steps <> 0 Then
                        ' Same rule as the private move: V2 only when Z2 has steps and is enabled,
                        ' and the larger step count is sent first.
                        If lZ2Steps <> 0 And gZ2Enabled Then
                            If Math.Abs(lZ1Steps) >= Math.Abs(lZ2Steps) Then
                                Error1 = SendSerialCommand("V2 " & miZMotor & " " & lZ1Steps & " " & miZ2Motor & " " & lZ2Steps & " WC ")
                                If Error1 <> ProberError.None Then
                                    SetMotorController("0")
                                    Return Error1
                                End If
                            Else
                                Error1 = SendSerialCommand("V2 " & miZ2Motor & " " & lZ2Steps & " " & miZMotor & " " & lZ1Steps & " WC ")
                                If Error1 <> ProberError.None Then
                                    SetMotorController("0")
                                    Return Error1
                                End If
                            End If
                        Else
                            Error1 = SendSerialCommand("V1 " & miZMotor & " " & lZ1Steps & " WC ")
                            If Error1 <> ProberError.None Then
                                SetMotorController("0")
                                Return Error1
                            End If
                        End If

                    ElseIf lZ2Steps <> 0 Then
                        ' Z2 moves alone when Z1 has no steps; when neither axis has steps, no
                        ' command is sent.
                        Error1 = SendSerialCommand("V1 " & miZ2Motor & " " & lZ2Steps & " WC ")
                        If Error1 <> ProberError.None Then
                            SetMotorController("0")
                            Return Error1
                        End If
                    End If

                    ' Wait for move to complete; move again if errors
                    If bAck Then
                        ' One retry of the wait before the error is returned.
                        Error1 = Acknowledge()
                        If Error1 <> ProberError.None Then
                            Error1 = Acknowledge()
                            If Error1 <> ProberError.None Then
                                SetMotorController("0")
                                Return Error1
                            End If
                        End If
                    End If

                    Error1 = SetMotorController("0")
                    If Error1 <> ProberError.None Then
                        Return Error1
                    End If


                Case ProberType.ProberDH2

                    ' Just move Z and Z2 by microns
                    eStatus = pcProber.TravelDistance(miZMotor, dZ1Distance, miZ2Motor, dZ2Distance, -1, 0, -1, 0)
                    ' The status text is recorded before Hardware is returned.
                    If eStatus <> ErrorCode.Success Then
                        HarwareErrorText(eStatus)
                        Return ProberError.Hardware
                    End If


                Case Else

                    ' Non-THP, non-DH2 types move only Z.
                    Return MoveZDistance(dZ1Distance, bAck)

            End Select

            Return Error1

        Catch ex As Exception
            gLastErrorInfo = "Move ZZ Distance Error: " & ex.Message
            If ptProber = ProberType.ProberTHP Then
                SetMotorController("0")
            End If
            Return ProberError.SoftwareError
        End Try

    End Function

#End Region

#End Region

#Region " Setup Functions "

    ''' <summary>
    ''' THP sends "OB 2 &lt;stepper&gt; 4 &lt;value&gt; WC" for Z and then for Z2, and a Z failure
    ''' means Z2 is never sent. DH2 ignores both integer arguments and sends the stored factor for
    ''' each motor.
    ''' </summary>
    Private Function SetZZResolution(ByVal iZ1Resolution As Integer, ByVal iZ2Resolution As Integer) As ProberError
        Dim Error1 As ProberError
        Dim eStatus As ErrorCode
        Dim sCommand As String = ""

        Try

            If Not gbInit Then
                Return ProberError.NotInit
            End If

            Select Case ptProber

                Case ProberType.ProberTHP

                    ' Send Z resolution
                    sCommand = "OB 2 " & miZStepper & " 4 " & iZ1Resolution & " WC "
                    Error1 = SendSerialCommand(sCommand)
                    If Error1 <> ProberError.None Then
                        Return Error1
                    End If

                    ' Send Z2 resolution
                    sCommand = "OB 2 " & miZ2Stepper & " 4 " & iZ2Resolution & " WC "
                    Error1 = SendSerialCommand(sCommand)
                    If Error1 <> ProberError.None Then
                        Return Error1
                    End If


                Case ProberType.ProberDH2

                    ' Set resolution for the z-axes
                    eStatus = pcProber.MotorResolution(miZMotor, mdZResolutionFactor, True)
                    ' DH2 resolution failures are reported as QueryInvalid, not Hardware.
                    If eStatus <> ErrorCode.Success Then
                        HarwareErrorText(eStatus)
                        Return ProberError.QueryInvalid
                    End If
                    eStatus = pcProber.MotorResolution(miZ2Motor, mdZ2ResolutionFactor, True)
                    If eStatus <> ErrorCode.Success Then
                        HarwareErrorText(eStatus)
                        Return ProberError.QueryInvalid
                    End If


                ' Other types ignore both arguments and call SetZResolution(4).
                Case Else

                    ' Assume Z & Z2 are the same on the NMC
                    Return SetZResolution(4)

            End Select

            Return Error1

        Catch ex As Exception
            gLastErrorInfo = "Set ZZ Resolution Error: " & ex.Message
            Return ProberError.SoftwareError
        End Try

    End Function

#End Region

#Region " Positioning Functions "

#Region " Go to Microns in all Slots "

    'Description: Move the Z-axes to the given positions for the given slot in microns. October 16, 1999
    'Parameters: Double [Ref] dZ1Microns - Position to move Z1 to
    '            Double [Ref] dZ2Microns - Position to move Z2 to
    '            ProberSlot psSlot - Slot to move the Z-axes to
    '            [Optional] Boolean bOverrideZ1 - Microns travel direction Z1
    '            [Optional] Boolean bOverrideZ2 - Microns travel direction Z2

    Public Function MoveZZPosition(ByRef dZ1Microns As Double, ByRef dZ2Microns As Double, _
        ByVal psSlot As ProberSlot, Optional ByVal bOverrideZ1 As Boolean = False, _
         Optional ByVal bOverrideZ2 As Boolean = False) As ProberError

        Dim MaxZBaseTravelMicrons As Double
        Dim dZ1Current, dZ2Current As Double
        Dim Error1 As ProberError
        Dim eStatus As ErrorCode
        Dim drZ1, drZ2 As Double

        Try
            If Not gbInit Then Return ProberError.NotInit

            ' Travel limit varies by the slot of the stage
            Select Case psSlot
                ' An unknown slot gives a limit of 0.0, so the accepted band shrinks to exactly
                ' zero and every negative request is raised to it.
                Case ProberSlot.Top : MaxZBaseTravelMicrons = mdMaxZTopTravelMicrons
                Case ProberSlot.Middle : MaxZBaseTravelMicrons = mdMaxZMiddleTravelMicrons
                Case ProberSlot.Bottom : MaxZBaseTravelMicrons = mdMaxZBottomTravelMicrons
                Case ProberSlot.Base : MaxZBaseTravelMicrons = mdMaxZBaseTravelMicrons
                Case Else : MaxZBaseTravelMicrons = 0.0
            End Select

            Select Case ptProber

                ' THP turns the absolute targets into relative moves from the queried positions,
                ' moves, then hands the targets to CorrectZZ. The ByRef arguments end up holding
                ' the positions CorrectZZ measures.
                Case ProberType.ProberTHP

                    ' Zero out the z-axes if disabled
                    If Not bOverrideZ1 Then If Not gZ1Enabled Then dZ1Microns = 0
                    If Not bOverrideZ2 Then If Not gZ2Enabled Then dZ2Microns = 0

                    ' Query the current positions of the z-axes
                    Error1 = QueryZZ(dZ1Current, dZ2Current, -1)
                    ' The query uses delay -1 here, unlike the correction queries.
                    If Error1 <> ProberError.None Then Return Error1

                    ' Calculate the delta from required position values
                    If dZ1Microns < MaxZBaseTravelMicrons Then
                        ' Return to z travel limit
                        drZ1 = MaxZBaseTravelMicrons - dZ1Current
                        ' Example: with limit -20000, request -25000 and current -5000, drZ1 =
                        ' -20000 - (-5000) = -15000, and the target becomes -20000.
                        dZ1Microns = MaxZBaseTravelMicrons
                    ElseIf dZ1Microns > 0 Then
                        ' Prevent overtravel
                        drZ1 = -dZ1Current
                    Else
                        ' Example for an in-band request: request -8000 and current -3000 give
                        ' drZ1 = -5000. A positive request moves by -current toward zero but keeps
                        ' its value until CorrectZZ forces it to zero.
                        drZ1 = dZ1Microns - dZ1Current
                    End If

                    ' Z2 follows the same three cases against the same slot limit.
                    If dZ2Microns < MaxZBaseTravelMicrons Then
                        ' Return to z travel limit
                        drZ2 = MaxZBaseTravelMicrons - dZ2Current
                        dZ2Microns = MaxZBaseTravelMicrons
                    ElseIf dZ2Microns > 0 Then
                        ' Prevent overtravel
                        drZ2 = -dZ2Current
                    Else
                        drZ2 = dZ2Microns - dZ2Current
                    End If

                    ' Move the Z-axes by the delta values
                    Error1 = MoveZZDistance(drZ1, drZ2)
                    ' If the move fails, CorrectZZ is skipped and the ByRef targets keep their
                    ' clamped values.
                    If Error1 <> ProberError.None Then Return Error1

                    ' Correct deviations from the required spot
                    Error1 = CorrectZZ(dZ1Microns, dZ2Microns)
                    ' On success CorrectZZ overwrites both targets with the measured positions.
                    If Error1 <> ProberError.None Then Return Error1


                ' DH2 clamps each target into the band and lets TravelPosition move absolutely,
                ' with no query or CorrectZZ step. The enable flags and override arguments are not
                ' applied on this path.
                Case ProberType.ProberDH2

                    ' Move to z-axis specified position by microns; check and correct
                    ' October 11, 2007
                    If dZ1Microns < MaxZBaseTravelMicrons Then
                        ' Reset to travel limit?
                        dZ1Microns = MaxZBaseTravelMicrons
                    ElseIf dZ1Microns > 0 Then
                        ' Don't raise z above zero
                        dZ1Microns = 0
                    End If
                    If dZ2Microns < MaxZBaseTravelMicrons Then
                        ' Reset to travel limit?
                        dZ2Microns = MaxZBaseTravelMicrons
                    ElseIf dZ2Microns > 0 Then
                        ' Don't raise z above zero
                        dZ2Microns = 0
                    End If

                    ' Go to the requested position; check and correct
                    eStatus = pcProber.TravelPosition(gbAccuracyErrors, miZMotor, dZ1Microns, miZ2Motor, dZ2Microns, -1, 0, -1, 0)
                    If eStatus <> ErrorCode.Success Then
                        HarwareErrorText(eStatus)
                        Return ProberError.Hardware
                    End If


                Case Else

                    ' Other types ignore dZ2Microns and the override flags and pass only Z and the
                    ' slot to MoveZPosition.
                    Return MoveZPosition(dZ1Microns, psSlot)

            End Select

            Return Error1

        Catch ex As Exception
            ' Unlike the move-by-distance methods, no controller reset happens here.
            gLastErrorInfo = "Move ZZ Position Error: " & ex.Message
            Return ProberError.SoftwareError
        End Try

    End Function

    'Description: Move the Z-axes to the given positions for the given slot in microns and correct position. Dec 29, 2000
    'Parameters: Double [Ref] dZ1Position - Position to move Z1 to
    '            Double [Ref] dZ2Position - Position to move Z2 to
    Private Function CorrectZZ(ByRef dZ1Position As Double, ByRef dZ2Position As Double) As ProberError
        Dim dZ1Actual, dZ2Actual As Double
        Dim dZ1Move, dZ2Move As Double
        Dim Error1 As ProberError
        Dim eStatus As ErrorCode

        Try

            If Not gbInit Then
                Return ProberError.NotInit
            End If

            Select Case ptProber

                ' Each pass re-queries both axes, recomputes the remaining error toward the
                ' targets, clamps it to ±5080, and moves both axes by it. Example: target -10000,
                ' actual -9990 and accuracy 5 give a -10 move; a later reading of -10001 leaves 1,
                ' which ends the loop if Z2 is also within 5.
                Case ProberType.ProberTHP

                    For i As Integer = 1 To miZCorrections

                        ' Query the current positions of the z-axes
                        Error1 = QueryZZ(dZ1Actual, dZ2Actual, miCorrectQueryDelay)
                        If Error1 <> ProberError.None Then Return Error1

                        ' Positive targets become zero on every pass, and that zero is what the
                        ' caller receives if the checks fail.
                        If dZ1Position > 0 Then dZ1Position = 0
                        dZ1Move = dZ1Position - dZ1Actual
                        If dZ1Move < -mcMaxCorrectionZ Then dZ1Move = -mcMaxCorrectionZ
                        If dZ1Move > mcMaxCorrectionZ Then dZ1Move = mcMaxCorrectionZ
                        If dZ2Position > 0 Then dZ2Position = 0
                        dZ2Move = dZ2Position - dZ2Actual
                        If dZ2Move < -mcMaxCorrectionZ Then dZ2Move = -mcMaxCorrectionZ
                        If dZ2Move > mcMaxCorrectionZ Then dZ2Move = mcMaxCorrectionZ

                        ' Abort if error is both small
                        If (Math.Abs(dZ1Move) < mgiZAccuracy) And (Math.Abs(dZ2Move) < mgiZAccuracy) Then Exit For

                        ' The early exit needs both errors small, so an axis that is already close
                        ' still gets its small move whenever the other axis is off.
                        Error1 = MoveZZDistance(dZ1Move, dZ2Move)
                        If Error1 <> ProberError.None Then Return Error1

                    Next i

                    ' Check z-axes current and desired position against error
                    Error1 = QueryZZ(dZ1Actual, dZ2Actual, miCorrectQueryDelay)
                    ' The final query runs whether the loop ended early or used up miZCorrections.
                    If Error1 <> ProberError.None Then Return Error1
                    ' This check fails when either axis misses by more than mgiZAccuracy, and its
                    ' message reports the Z1 figures.
                    If gbAccuracyErrors Then
                        If (Math.Abs(dZ1Actual - dZ1Position) > mgiZAccuracy) Or _
                         (Math.Abs(dZ2Actual - dZ2Position) > mgiZAccuracy) Then
                            gLastErrorInfo = "Desired = " & dZ1Position.ToString & _
                             "  Actual = " & dZ1Actual.ToString
                            Return ProberError.ZPositionAccuracy
                        End If
                    End If

                    ' Check z-axes current and desired position against allowed error
                    If Math.Abs(dZ1Actual - dZ1Position) > gcAllowedZError Then
                        ' The gcAllowedZError checks run for each axis separately, Z1 first, so
                        ' the first axis out of limits is the one reported.
                        gLastErrorInfo = "Desired = " & dZ1Position.ToString & _
                         "  Actual = " & dZ1Actual.ToString
                        Return ProberError.ZPositionAccuracy
                    End If
                    If Math.Abs(dZ2Actual - dZ2Position) > gcAllowedZError Then
                        gLastErrorInfo = "Desired = " & dZ2Position.ToString & _
                         "  Actual = " & dZ2Actual.ToString
                        Return ProberError.ZPositionAccuracy
                    End If

                    ' No need to return values since they should be the same
                    dZ1Position = dZ1Actual
                    ' The targets are replaced by the measured positions only after every check
                    ' has passed.
                    dZ2Position = dZ2Actual


                ' Non-THP types return None at once, with no query and with the targets left
                ' unchanged.
                Case Else

                    ' Handled already in hardware
                    Return ProberError.None

            End Select

            Return Error1

        Catch ex As Exception
            ' A query or move exception ends the correction with SoftwareError and leaves the
            ' targets at their last clamped values.
            gLastErrorInfo = "Correct ZZ Error: " & ex.Message
            Return ProberError.SoftwareError
        End Try

    End Function

#End Region

#End Region
        
End Class
