Imports ProberController

Partial Public Class Prober
#Region "Member Variables"
#End Region
#Region "Private Functions"
#Region "Init Functions"
#End Region
#Region "Motor Control Functions"
    ''' <summary>
    ''' Homes the Z axis by a sequence chosen from ptProber and returns the first error met, or
    ''' None. Serial models (THP, Access family) send command strings through SendSerialCommand. The
    ''' NMC, Access3/HF and DH2 models call pcProber directly, and any non-None ErrorCode is passed
    ''' to HarwareErrorText and mapped to a ProberError. Every failing step exits at once, so later
    ''' steps never run after a failure. Any exception sets gLastErrorInfo, calls
    ''' SetMotorController("0") and returns SoftwareError.
    ''' </summary>
    Public Function InitZHome() As ProberError
        ' Encoder snapshots for THP homing. The first digit is the stage (1 before limits are
        ' enabled, 2 after enabling, 3 after the V2 move, 4 after the move-back), and the second
        ' digit is the motor: 1 for miZMotor, 2 for miZ2Motor.
        Dim dZ11 As Double
        Dim dZ21 As Double
        Dim dZ12 As Double
        Dim dZ22 As Double
        Dim dZ13 As Double
        Dim dZ23 As Double
        Dim dZ14 As Double
        Dim dZ24 As Double
        Dim retvalZHomeMoveBackSteps As Integer
        Dim error_Renamed As ProberError
        Dim errorTHP As ProberController.clsProberController.ErrorCode
        Try
            If Not gbInit Then
                InitZHome = ProberError.NotInit
                Exit Function
            End If
            ' Each prober model has its own homing recipe. A model not listed matches no Case and
            ' falls through to return None without any motion.
            Select Case ptProber
                Case ProberType.ProberTHP
                    ' The THP sequence reads both Z positions around each stage. A QueryZZ failure
                    ' returns at once, while any command failure first calls
                    ' SetMotorController("0"), so the controller is switched back before leaving.
                    error_Renamed = QueryZZ(dZ11, dZ21, -1)
                    If error_Renamed <> ProberError.None Then
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    ' SetMotorController("1") is issued before each group of serial commands, and
                    ' SetMotorController("0") is issued on every command failure and at the end of
                    ' the sequence.
                    error_Renamed = SetMotorController("1")
                    If error_Renamed <> ProberError.None Then
                        SetMotorController("0")
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    ' A fixed rate of 4000 is used for the homing travel. The configured mgiZRate
                    ' is restored only near the end, so an early exit leaves this rate in place.
                    error_Renamed = SetMotorRate(4000, -1)
                    If error_Renamed <> ProberError.None Then
                        SetMotorController("0")
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    ' Sent to the controller as written. The one-second sleep that follows gives
                    ' the controller time before the next position query.
                    error_Renamed = SendSerialCommand("LE 0 WC LE 1 WC ")
                    If error_Renamed <> ProberError.None Then
                        SetMotorController("0")
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    System.Threading.Thread.Sleep(1000)
                    ' Second snapshot, taken after the limit commands and before the V2 move. It
                    ' is used only for the log line.
                    error_Renamed = QueryZZ(dZ12, dZ22, -1)
                    If error_Renamed <> ProberError.None Then
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    ' The result of this SetMotorController call is overwritten by the next
                    ' SendSerialCommand, so only the send result is checked here.
                    error_Renamed = SetMotorController("1")
                    ' Moves both Z motors together, with 7000 passed for each one. dZ13/dZ23 are
                    ' read right afterwards and serve as the baseline for the accuracy check.
                    error_Renamed = SendSerialCommand("V2 " & miZMotor & " 7000 " & miZ2Motor & " 7000 WC ")
                    If error_Renamed <> ProberError.None Then
                        SetMotorController("0")
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    error_Renamed = QueryZZ(dZ13, dZ23, -1)
                    If error_Renamed <> ProberError.None Then
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    error_Renamed = SetMotorController("1")
                    ' Sent after the V2 move and before the move-back. Here too the preceding
                    ' SetMotorController result is not checked.
                    error_Renamed = SendSerialCommand("LD 0 WC LD 1 WC ")
                    If error_Renamed <> ProberError.None Then
                        SetMotorController("0")
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    ' Moves both Z motors back by their own configured distances. The difference
                    ' dZ14 − dZ13 later has to match these distances.
                    error_Renamed = MoveZZDistance(mdZHomeMoveBackMicrons, mdZ2HomeMoveBackMicrons, True)
                    If error_Renamed <> ProberError.None Then
                        SetMotorController("0")
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    ' Final snapshot after the move-back, used for both the log line and the
                    ' accuracy check.
                    error_Renamed = QueryZZ(dZ14, dZ24, -1)
                    If error_Renamed <> ProberError.None Then
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    error_Renamed = SetMotorController("1")
                    If error_Renamed <> ProberError.None Then
                        SetMotorController("0")
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    ' A one-second pause comes before the two CE commands, which are sent one
                    ' motor at a time.
                    System.Threading.Thread.Sleep(1000)
                    error_Renamed = SendSerialCommand("CE " & miZMotor & " ")
                    If error_Renamed <> ProberError.None Then
                        SetMotorController("0")
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    error_Renamed = SendSerialCommand("CE " & miZ2Motor & " ")
                    If error_Renamed <> ProberError.None Then
                        SetMotorController("0")
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    ' Restores the configured Z rate in place of the fixed 4000 used during
                    ' homing.
                    error_Renamed = SetMotorRate(mgiZRate, -1)
                    If error_Renamed <> ProberError.None Then
                        SetMotorController("0")
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    ' A final Acknowledge must succeed before the controller is switched off and
                    ' the result is judged.
                    error_Renamed = Acknowledge()
                    If error_Renamed <> ProberError.None Then
                        SetMotorController("0")
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    ' The return value of this call is not captured, so the If below tests the
                    ' Acknowledge result, which is already known to be None.
                    SetMotorController("0")
                    If error_Renamed <> ProberError.None Then
                        InitZHome = error_Renamed

                        Exit Function
                    End If
                    ' The log is written before the accuracy check, so the readings are recorded
                    ' even when homing then returns ZPositionAccuracy.
                    If constLogging Then
                        tsStream = New System.IO.StreamWriter("c:\Logs\WorkstationLog.txt", True)
                        ' The line holds the time, the milliseconds and all eight Z readings in
                        ' stage order.
                        Me.WriteString(Now.ToLongTimeString & " : " & Now.Millisecond.ToString & "ZHOME Z11=" & dZ11.ToString & " Z21=" & dZ21.ToString & " Z12=" & dZ12.ToString & " Z22=" & dZ22.ToString & " Z13=" & dZ13.ToString & " Z23=" & dZ23.ToString & " Z14=" & dZ14.ToString & " Z24=" & dZ24.ToString)
                        Me.tsStream.Flush()
                        Me.tsStream.Close()
                        Me.tsStream.Dispose()
                    End If
                    ' The move-back is accepted if the measured change (dZ14 − dZ13) is within 200
                    ' of the requested distance for each motor. The bounds are strict, so exactly
                    ' ±200 passes. Example: a move-back of 1000 with dZ13 = 0 and dZ14 = 1150
                    ' passes, while dZ14 = 1250 fails. Either motor failing returns
                    ' ZPositionAccuracy.
                    If ((-(dZ13 - dZ14) > mdZHomeMoveBackMicrons + 200) Or (-(dZ13 - dZ14) < mdZHomeMoveBackMicrons - 200)) Or ((-(dZ23 - dZ24) > mdZ2HomeMoveBackMicrons + 200) Or (-(dZ23 - dZ24) < mdZ2HomeMoveBackMicrons - 200)) Then
                        InitZHome = ProberError.ZPositionAccuracy
                        Exit Function
                    End If
                ' Serial homing for a single Z motor. Unlike THP, it neither switches
                ' SetMotorController nor reads positions, and every failure simply returns the
                ' error.
                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom
                    error_Renamed = SetMotorRate(mgiZRate, -1)
                    If error_Renamed <> ProberError.None Then
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    ' Sends the same OB string as SetZResolution's serial branch, with the stepper
                    ' index and 0.
                    error_Renamed = SendSerialCommand("OB 2 " & miZStepper & " 4 " & 0 & " WC ")
                    If error_Renamed <> ProberError.None Then
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    ' Each of the LE0, V1 and LD0 steps is followed by a 500 ms sleep before the
                    ' next command.
                    error_Renamed = SendSerialCommand("LE0 WC ")
                    If error_Renamed <> ProberError.None Then
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    System.Threading.Thread.Sleep(500)
                    ' Drives only miZMotor, with 10000 passed as the value.
                    error_Renamed = SendSerialCommand("V1 " & miZMotor & " 10000 WC ")
                    If error_Renamed <> ProberError.None Then
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    System.Threading.Thread.Sleep(500)
                    error_Renamed = SendSerialCommand("LD0 WC ")
                    If error_Renamed <> ProberError.None Then
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    System.Threading.Thread.Sleep(500)
                    ' Backs the Z motor off by the configured move-back distance, as the other
                    ' homing branches do.
                    error_Renamed = MoveZDistance(mdZHomeMoveBackMicrons, True)
                    If error_Renamed <> ProberError.None Then
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    ' Sends "L" for the Z motor with 0 after the move-back.
                    error_Renamed = SendSerialCommand("L " & miZMotor & " 0 WC ")
                    If error_Renamed <> ProberError.None Then
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    ' Leaves the axis at the XY rate rather than the Z rate when this branch
                    ' finishes.
                    error_Renamed = SetMotorRate(mgiXYRate, -1)
                    If error_Renamed <> ProberError.None Then
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                    error_Renamed = Acknowledge()
                    If error_Renamed <> ProberError.None Then
                        InitZHome = error_Renamed
                        Exit Function
                    End If
                ' Controller-driven homing for one Z motor. Wide limits of 255000 are set first so
                ' the long 250000 travel is not cut off, the motor travels with limits enabled,
                ' and it then backs off by the move-back distance. Finally the soft limits are
                ' narrowed to the Bottom slot travel plus the 5000 margin.
                Case ProberType.ProberAccessNMC
                    errorTHP = pcProber.MotorLimits(miZMotor, 255000, 255000)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    ' MotorSteps is called before the limit travel, after it, and after the
                    ' move-back, always with the same arguments.
                    errorTHP = pcProber.MotorSteps(miZMotor, retvalZHomeMoveBackSteps, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    ' Limits are enabled only for the 250000 travel and disabled again right after
                    ' it, so the move-back runs with limits off.
                    errorTHP = pcProber.LimitEnable(miZMotor, True, False, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.TravelDistance(miZMotor, 250000, -1, 0, -1, 0, -1, 0)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.LimitEnable(miZMotor, False, False, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.MotorSteps(miZMotor, retvalZHomeMoveBackSteps, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.TravelDistance(miZMotor, mdZHomeMoveBackMicrons, -1, 0, -1, 0, -1, 0)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.MotorSteps(miZMotor, retvalZHomeMoveBackSteps, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    ' Soft limits here use the Bottom slot travel. MoveZPosition later resets them
                    ' to whichever slot it is given.
                    errorTHP = pcProber.MotorLimits(miZMotor, -mdMaxZBottomTravelMicrons + miMoveLimitTolerance, miMoveLimitTolerance)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If

                ' Same sequence as the ProberAccessNMC branch. The only difference is that the
                ' final soft limits use the Base slot travel instead of Bottom.
                Case ProberType.ProberAccess2NMC
                    errorTHP = pcProber.MotorLimits(miZMotor, 255000, 255000)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.MotorSteps(miZMotor, retvalZHomeMoveBackSteps, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.LimitEnable(miZMotor, True, False, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.TravelDistance(miZMotor, 250000, -1, 0, -1, 0, -1, 0)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.LimitEnable(miZMotor, False, False, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.MotorSteps(miZMotor, retvalZHomeMoveBackSteps, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.TravelDistance(miZMotor, mdZHomeMoveBackMicrons, -1, 0, -1, 0, -1, 0)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.MotorSteps(miZMotor, retvalZHomeMoveBackSteps, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.MotorLimits(miZMotor, -mdMaxZBaseTravelMicrons + miMoveLimitTolerance, miMoveLimitTolerance)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If

                ' Homing for Access3/AccessHF. The motor travels with limits enabled at the home
                ' rate, then switches to the high rate and runs TravelHome. After a 1000
                ' controller delay the encoder is cleared, so later positions count from this
                ' home. No move-back distance is used in this branch.
                Case ProberType.ProberAccess3, ProberType.ProberAccessHF
                    errorTHP = pcProber.MotorLimits(miZMotor, 255000, 255000)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.LimitEnable(miZMotor, True, False, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    ' The home rate is applied only for the 250000 limit travel. It is replaced by
                    ' the high rate before TravelHome.
                    errorTHP = pcProber.MotorRate(miZMotor, -1, mgiZ1HomeRate, -1, -1, -1)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.TravelDistance(miZMotor, 250000, -1, 0, -1, 0, -1, 0)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.LimitEnable(miZMotor, False, False, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.MotorRate(miZMotor, -1, mgiZ1HighRate, -1, -1, -1)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    ' Only miZMotor is passed here. The other three motor slots are -1.
                    errorTHP = pcProber.TravelHome(False, True, miZMotor, -1, -1, -1)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    ' A failed controller delay maps to QueryInvalid, while other controller
                    ' failures in this method map to Hardware.
                    errorTHP = pcProber.ControllerDelay(1000)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.QueryInvalid
                        Exit Function
                    End If
                    ' The encoder is cleared after the delay, so the zero point is taken once the
                    ' motor has settled at home.
                    errorTHP = pcProber.EncoderClear(miZMotor)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.MotorSteps(miZMotor, Nothing, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                ' DH2 homes both Z motors together. Both are powered and set up one motor at a
                ' time, then they travel 250000 together with limits enabled. After limits are
                ' disabled, TravelHome runs for both motors, and after a 1000 delay each encoder
                ' is cleared in turn.
                Case ProberType.ProberDH2
                    ' Both motors must be powered before any MotorSteps or travel call.
                    errorTHP = pcProber.MotorPower(miZMotor, True)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.MotorPower(miZ2Motor, True)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.MotorSteps(miZMotor, Nothing, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.MotorSteps(miZ2Motor, Nothing, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    ' Limits are enabled per motor, and both must be on before the joint travel
                    ' starts.
                    errorTHP = pcProber.LimitEnable(miZMotor, True, False, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.LimitEnable(miZ2Motor, True, False, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    ' A single call moves both motors 250000 at once, so neither motor starts its
                    ' travel ahead of the other.
                    errorTHP = pcProber.TravelDistance(miZMotor, 250000, miZ2Motor, 250000, -1, 0, -1, 0)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.LimitEnable(miZMotor, False, False, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.LimitEnable(miZ2Motor, False, False, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.MotorSteps(miZMotor, Nothing, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.MotorSteps(miZ2Motor, Nothing, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    ' Both motor indices are passed to one TravelHome call, so the two motors home
                    ' in the same command.
                    errorTHP = pcProber.TravelHome(False, True, miZMotor, miZ2Motor, -1, -1)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.ControllerDelay(1000)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.QueryInvalid
                        Exit Function
                    End If
                    ' The encoder of each motor is cleared and followed by its own MotorSteps
                    ' call, first miZMotor and then miZ2Motor.
                    errorTHP = pcProber.EncoderClear(miZMotor)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.MotorSteps(miZMotor, Nothing, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.EncoderClear(miZ2Motor)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
                    errorTHP = pcProber.MotorSteps(miZ2Motor, Nothing, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        InitZHome = ProberError.Hardware
                        Exit Function
                    End If
            End Select
            ' Reached only if no step in the chosen branch failed, including the case of a model
            ' with no branch.
            InitZHome = ProberError.None
        Catch ex As Exception
            ' Exceptions from any branch end here. The controller is switched off even for models
            ' that never switched it on.
            gLastErrorInfo = "Init Z Home Error: " & ex.Message
            SetMotorController("0")
            InitZHome = ProberError.SoftwareError
        End Try
    End Function
    ''' <summary>
    ''' Applies the Z resolution setting for the prober model. The NMC models set a digital output
    ''' pattern and then a motor resolution from mdZResolutionFactor, while the serial Access models
    ''' send the OB command. The iResolution argument is not read, and models outside these two Case
    ''' groups return None without sending anything.
    ''' </summary>
    Private Function SetZResolution(Optional ByVal iResolution As Integer = 4) As ProberError
        Dim error_Renamed As ProberError
        Dim sCommand As String
        Dim errorTHP As ProberController.clsProberController.ErrorCode
        Try
            If Not gbInit Then
                SetZResolution = ProberError.NotInit
                Exit Function
            End If
            Select Case ptProber
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC
                    ' The four output patterns are passed through as given. A failure here stops
                    ' the method before MotorResolution is called.
                    errorTHP = pcProber.DigitalOutput(1, "XXXXXXXX", "XXXXXXXX", "NNYNXXXX", "XXXXXXXX")
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        SetZResolution = ProberError.QueryInvalid
                        Exit Function
                    End If
                    ' Takes its factor from mdZResolutionFactor and its motor from miZMotor. A
                    ' controller failure maps to QueryInvalid.
                    errorTHP = pcProber.MotorResolution(miZMotor, mdZResolutionFactor, False)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        SetZResolution = ProberError.QueryInvalid
                        Exit Function
                    End If
                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom
                    ' Same OB string as the Access-family homing branch, without the trailing
                    ' space.
                    sCommand = "OB 2 " & miZStepper & " 4 0 WC"
                    error_Renamed = SendSerialCommand(sCommand)
                    If error_Renamed <> ProberError.None Then
                        SetZResolution = error_Renamed
                        Exit Function
                    End If
            End Select
            SetZResolution = ProberError.None
        Catch exc As Exception
            ' Unlike InitZHome, the Catch path here does not call SetMotorController.
            gLastErrorInfo = "Set Z Resolution Error: " & exc.Message
            SetZResolution = ProberError.SoftwareError
        End Try
    End Function
#End Region
#Region "Move Functions"
    ''' <summary>
    ''' Moves Z to the requested position after clamping it to the range from the slot's dZMax up to
    ''' 0. Access3/AccessHF move to the clamped absolute position in one call. The NMC models first
    ''' reset the soft limits for the slot, then read Z and move by the difference, as other models
    ''' do without the limit reset. ProberDH2 matches a Case with no statements and returns None.
    ''' </summary>
    Public Function MoveZPosition(ByRef dZMicrons As Double, ByVal psSlot As ProberSlot) As ProberError
        Dim dZ1 As Double
        Dim dZMax As Double
        Dim error_Renamed As ProberError
        Dim dMoveDistance As Double
        Dim errorTHP As ProberController.clsProberController.ErrorCode
        Try
            If Not gbInit Then
                MoveZPosition = ProberError.NotInit
                Exit Function
            End If

            ' Picks the travel limit for the slot. An unknown slot gives dZMax = 0, which clamps
            ' every target to 0.
            Select Case psSlot
                Case ProberSlot.Top
                    dZMax = mdMaxZTopTravelMicrons
                Case ProberSlot.Middle
                    dZMax = mdMaxZMiddleTravelMicrons
                Case ProberSlot.Bottom
                    dZMax = mdMaxZBottomTravelMicrons
                Case ProberSlot.Base
                    dZMax = mdMaxZBaseTravelMicrons
                Case Else
                    dZMax = 0
            End Select
            Select Case ptProber
                Case ProberType.ProberAccess3, ProberType.ProberAccessHF
                    ' Targets below dZMax become dZMax, targets above 0 become 0, and others pass
                    ' through. Example: with dZMax = -20000, a target of -25000 gives -20000, a
                    ' target of 300 gives 0, and -8000 is kept.
                    If dZMicrons < dZMax Then
                        dZ1 = dZMax
                    ElseIf dZMicrons > 0 Then
                        dZ1 = 0
                    Else
                        dZ1 = dZMicrons
                    End If
                    ' The clamped value is an absolute position, so no current-position query is
                    ' needed in this branch.
                    errorTHP = pcProber.TravelPosition(gbAccuracyErrors, miZMotor, dZ1, -1, 0, -1, 0, -1, 0)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        MoveZPosition = ProberError.Hardware
                        Exit Function
                    End If
                Case ProberType.ProberDH2

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC
                    ' Soft limits are reset for the chosen slot before moving. For a slot travel
                    ' of D they become (5000 − D, 5000), even if homing set them for a different
                    ' slot.
                    errorTHP = pcProber.MotorLimits(miZMotor, -dZMax + miMoveLimitTolerance, miMoveLimitTolerance)
                    If errorTHP <> clsProberController.ErrorCode.None Then
                        HarwareErrorText(errorTHP)
                        MoveZPosition = ProberError.Hardware
                        Exit Function
                    End If
                    ' The relative move needs the current Z. If the query fails, nothing moves.
                    error_Renamed = QueryZ(dZ1, False)
                    If error_Renamed <> ProberError.None Then
                        MoveZPosition = error_Renamed
                        Exit Function
                    End If
                    ' Clamps as the absolute branch does, but turns the result into a distance
                    ' from the current Z. Example: with dZ1 = -3000 and dZMax = -20000, a target
                    ' of -8000 gives -5000, a target of -25000 gives -17000, and a target of 500
                    ' gives 3000, which returns the motor to 0.
                    If dZMicrons < dZMax Then
                        dMoveDistance = dZMax - dZ1
                    ElseIf dZMicrons > 0 Then
                        dMoveDistance = -dZ1
                    Else
                        dMoveDistance = dZMicrons - dZ1
                    End If
                    ' MoveZDistance gets the same True flag the homing move-back uses.
                    error_Renamed = MoveZDistance(dMoveDistance, True)
                    If error_Renamed <> ProberError.None Then
                        MoveZPosition = error_Renamed
                        Exit Function
                    End If
                ' Every other model, including the serial Access and THP models, uses the same
                ' relative move as the NMC case but leaves the soft limits as they are.
                Case Else
                    error_Renamed = QueryZ(dZ1, False)
                    If error_Renamed <> ProberError.None Then
                        MoveZPosition = error_Renamed
                        Exit Function
                    End If
                    If dZMicrons < dZMax Then
                        dMoveDistance = dZMax - dZ1
                    ElseIf dZMicrons > 0 Then
                        dMoveDistance = -dZ1
                    Else
                        dMoveDistance = dZMicrons - dZ1
                    End If
                    error_Renamed = MoveZDistance(dMoveDistance, True)
                    If error_Renamed <> ProberError.None Then
                        MoveZPosition = error_Renamed
                        Exit Function
                    End If
            End Select
            MoveZPosition = ProberError.None
        Catch exc As Exception
            ' Only the exception message is recorded, and the controller state is left as it was.
            gLastErrorInfo = "Move Z Position Error: " & exc.Message
            MoveZPosition = ProberError.SoftwareError
        End Try
    End Function

#End Region
#End Region
#Region "Public Functions"
#Region "Init Functions"
#End Region
#Region "Motor Control Functions"
#End Region
#Region "Move Functions"
#End Region
#End Region
End Class
