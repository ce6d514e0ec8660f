Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports ProberController

Partial Public Class Prober



    Public Function MoveXYXYPosition(ByRef dX1Microns As Double, ByRef dY1Microns As Double, _
                                     Optional ByRef dX2Microns As Double = 0, Optional ByRef dY2Microns As Double = 0, _
                                     Optional ByVal bValidate As Boolean = True, _
                                     Optional ByRef spMessage As StatusBarPanel = Nothing, _
                                     Optional ByVal bOverrideZ1 As Boolean = False, _
                                     Optional ByVal bOverrideZ2 As Boolean = False, _
                                     Optional ByVal bMoveZ1 As Boolean = True, _
                                     Optional ByVal bMoveZ2 As Boolean = True, _
                                     Optional ByVal bTwoR180 As Boolean = False) As ProberError
        'moves the x&y1 coordinates to dX1Microns,dY1Microns and x&y2 coordinates to dX2Microns,dY2Microns 

        Dim ecErr As ProberController.clsProberController.ErrorCode
        ' Carries each helper's result and is returned at the end. In the Case Else branch it
        ' holds MoveXYPosition's result.
        Dim peErr As ProberError

        Dim bMotorAlarm As Boolean
        Dim bPowerOn As Boolean

        Dim dX1Pos As Double
        Dim dY1Pos As Double

        Dim dX2Pos As Double
        Dim dY2Pos As Double

        Dim dX1DeltaMicrons As Double
        Dim dY1DeltaMicrons As Double

        Dim dX2DeltaMicrons As Double
        Dim dY2DeltaMicrons As Double

        Try

            If Not gbInit Then
                MoveXYXYPosition = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber

                Case ProberType.ProberTHP

                    ' Reads the current positions of all four axes. Every delta below is computed
                    ' from these values.
                    peErr = QueryXYXY(dX1Pos, dY1Pos, dX2Pos, dY2Pos)

                    ' Only the locals are zeroed here, so the caller's targets come back unchanged
                    ' with the query error.
                    If peErr <> ProberError.None Then
                        dX1Pos = 0
                        dY1Pos = 0
                        dX2Pos = 0
                        dY2Pos = 0
                        MoveXYXYPosition = peErr
                        Exit Function
                    End If

                    ' A disabled probe is sent to 0 unless the caller overrides it. bOverrideZ1
                    ' lets a disabled Z1 still travel to the given target.
                    If bOverrideZ1 = False Then
                        If gZ1Enabled = False Then
                            dX1Microns = 0
                            dY1Microns = 0
                        End If
                    End If

                    If bOverrideZ2 = False Then
                        If gZ2Enabled = False Then
                            dX2Microns = 0
                            dY2Microns = 0
                            ' The zeroed X2/Y2 pair goes ByRef through ConvertXY2ToXY1. Its output
                            ' is then clamped by the X2/Y2 limits below, like any caller target.
                            ConvertXY2ToXY1(dX2Microns, dY2Microns)
                        End If
                    End If

                    ' Clamps X1 to 0..mdMaxXTravelMicrons, with delta = target minus current.
                    ' Example: max 100000, target 120000 and current 30000 give a target of 100000
                    ' and a delta of 70000. A target of -500 from current 30000 gives 0 and
                    ' -30000.
                    If dX1Microns > mdMaxXTravelMicrons Then
                        dX1DeltaMicrons = mdMaxXTravelMicrons - dX1Pos
                        dX1Microns = mdMaxXTravelMicrons
                    ElseIf dX1Microns < 0 Then
                        dX1DeltaMicrons = -dX1Pos
                        dX1Microns = 0
                    Else
                        dX1DeltaMicrons = dX1Microns - dX1Pos
                    End If

                    ' Y1 uses the same clamp and delta rule against mdMaxYTravelMicrons.
                    If dY1Microns > mdMaxYTravelMicrons Then
                        dY1DeltaMicrons = mdMaxYTravelMicrons - dY1Pos
                        dY1Microns = mdMaxYTravelMicrons
                    ElseIf dY1Microns < 0 Then
                        dY1DeltaMicrons = -dY1Pos
                        dY1Microns = 0
                    Else
                        dY1DeltaMicrons = dY1Microns - dY1Pos
                    End If


                    ' The X2 delta is current minus target, the opposite sign from X1 and Y1. The
                    ' allowed range runs from mdOffsetDeltaX - mdXYMaximumCrossover up to
                    ' mdOffsetDeltaX. Example: offset 50000, crossover 10000 and current 48000
                    ' with target 45000 give delta 3000. A target of 30000 is raised to 40000,
                    ' with delta 8000.
                    If dX2Microns > mdOffsetDeltaX Then
                        dX2DeltaMicrons = dX2Pos - mdOffsetDeltaX
                        dX2Microns = mdOffsetDeltaX

                    ElseIf dX2Microns < (mdOffsetDeltaX - mdXYMaximumCrossover) Then
                        dX2DeltaMicrons = dX2Pos - (mdOffsetDeltaX - mdXYMaximumCrossover)
                        dX2Microns = mdOffsetDeltaX - mdXYMaximumCrossover

                    Else
                        dX2DeltaMicrons = dX2Pos - dX2Microns
                    End If

                    ' A Y2 target above mdMaxY2TravelMicrons is clamped to it. Below
                    ' mdOffsetDeltaY, the delta points toward mdOffsetDeltaY while the stored
                    ' target becomes 0.
                    If dY2Microns > mdMaxY2TravelMicrons Then
                        dY2DeltaMicrons = mdMaxY2TravelMicrons - dY2Pos
                        dY2Microns = mdMaxY2TravelMicrons
                    ElseIf dY2Microns < mdOffsetDeltaY Then
                        dY2DeltaMicrons = mdOffsetDeltaY - dY2Pos
                        dY2Microns = 0

                    Else
                        dY2DeltaMicrons = dY2Microns - dY2Pos

                    End If


                    ' bMoveZ1 False freezes probe 1. Its deltas become zero and its reported
                    ' target becomes its current position, so later absolute calls hold it in
                    ' place.
                    If bMoveZ1 = False Then
                        dX1DeltaMicrons = 0
                        dY1DeltaMicrons = 0
                        dX1Microns = dX1Pos
                        dY1Microns = dY1Pos

                    End If

                    ' bMoveZ2 False freezes probe 2 in the same way.
                    If bMoveZ2 = False Then
                        dX2DeltaMicrons = 0
                        dY2DeltaMicrons = 0
                        dX2Microns = dX2Pos
                        dY2Microns = dY2Pos

                    End If

                    'find the relative travel amount needed, check for the Home case first

                    If (dX1DeltaMicrons + dX1Pos = 0) And (dY1DeltaMicrons + dY1Pos = 0) And _
                    (dX2Pos + dX2DeltaMicrons = 0) And (dY2Pos + dY2DeltaMicrons = 0) = True Then

                        ' For X1 and Y1, current position plus delta equals the clamped target.
                        ' This home branch is therefore taken when those targets are 0 and the
                        ' X2/Y2 sums are also 0. It moves straight by the relative deltas,
                        ' skipping ValidatePositions and the segmented path.
                        peErr = MoveXYXYDistance(dX1DeltaMicrons, dY1DeltaMicrons, dX2DeltaMicrons, dY2DeltaMicrons, True)


                        If peErr <> ProberError.None Then
                            dX1Microns = 0
                            dY1Microns = 0
                            dX2Microns = 0
                            dY2Microns = 0
                            MoveXYXYPosition = peErr
                            Exit Function
                        End If


                        ' CorrectXYXY gets the clamped absolute targets. An accuracy error is let
                        ' through only when gbAccuracyErrors is False; any other error zeroes the
                        ' caller's targets and returns.
                        peErr = CorrectXYXY(dX1Microns, dY1Microns, dX2Microns, dY2Microns)
                        If (peErr <> ProberError.None) And _
                           ((gbAccuracyErrors = True) Or ((gbAccuracyErrors = False) And (peErr <> ProberError.XYPositionAccuracy))) Then

                            dX1Microns = 0
                            dY1Microns = 0
                            dX2Microns = 0
                            dY2Microns = 0
                            MoveXYXYPosition = peErr
                            Exit Function
                        End If
                    Else

                        ' With validation on, the end points must pass ValidatePositions.
                        ' MoveXYXYSegments then gets both the start and end points, so it can
                        ' route the move. With validation off, a single relative move is made
                        ' instead.
                        If bValidate Then
                            ' Rejected positions return InvalidPositions before any motion. The
                            ' caller's variables keep the clamped targets.
                            If ValidatePositions(dX1Microns, dY1Microns, dX2Microns, dY2Microns) = False Then
                                MoveXYXYPosition = ProberError.InvalidPositions
                                Exit Function

                            End If

                            peErr = MoveXYXYSegments(dX1Pos, dY1Pos, dX1Microns, dY1Microns, dX2Pos, dY2Pos, dX2Microns, dY2Microns)

                            If peErr <> ProberError.None Then
                                dX1Microns = 0
                                dY1Microns = 0
                                dX2Microns = 0
                                dY2Microns = 0
                                ' Appends a marker to whatever text MoveXYXYSegments left in
                                ' gLastErrorInfo.
                                gLastErrorInfo = gLastErrorInfo & "[Move in Valid Paths Segments]"
                                MoveXYXYPosition = peErr
                                Exit Function

                            End If
                        Else

                            ' Unvalidated path: both probes move by the computed deltas in one
                            ' call.
                            peErr = MoveXYXYDistance(dX1DeltaMicrons, dY1DeltaMicrons, dX2DeltaMicrons, dY2DeltaMicrons, True)


                            If peErr <> ProberError.None Then
                                dX1Microns = 0
                                dY1Microns = 0
                                dX2Microns = 0
                                dY2Microns = 0
                                MoveXYXYPosition = peErr
                                Exit Function

                            End If
                        End If


                        ' Both non-home paths end with the same correction step and accuracy-error
                        ' filter as the home path.
                        peErr = CorrectXYXY(dX1Microns, dY1Microns, dX2Microns, dY2Microns)

                        If peErr <> ProberError.None Then
                            If (gbAccuracyErrors = True) Or ((gbAccuracyErrors = False) And (peErr <> ProberError.XYPositionAccuracy)) Then
                                dX1Microns = 0
                                dY1Microns = 0
                                dX2Microns = 0
                                dY2Microns = 0
                                MoveXYXYPosition = peErr
                                Exit Function
                            End If
                        End If

                    End If

                ' AccessHF moves only X1/Y1 to an absolute position. The X2/Y2 targets, bValidate
                ' and the Z flags are not read, and any MoveXYPosition error is reported as
                ' Hardware.
                Case ProberType.ProberAccessHF

                    peErr = MoveXYPosition(dX1Microns, dY1Microns)
                    If peErr <> ProberError.None Then
                        MoveXYXYPosition = ProberError.Hardware
                        Exit Function
                    End If

                    ' R and S must both be free of alarms before they are driven. The same
                    ' bMotorAlarm variable is reused for each query, and an alarm returns Hardware
                    ' with a home instruction in gLastErrorInfo.
                    ecErr = pcProber.MotorStatus(miRMotor, bMotorAlarm, bPowerOn)
                    If ecErr <> ProberController.clsProberController.ErrorCode.None Then
                        HarwareErrorText(ecErr)
                        MoveXYXYPosition = ProberError.Hardware
                        Exit Function
                    End If

                    If bMotorAlarm Then
                        gLastErrorInfo = "Rotation Motor Alarm. Perform a Prober Home."
                        MoveXYXYPosition = ProberError.Hardware
                        Exit Function
                    End If

                    ecErr = pcProber.MotorStatus(miSMotor, bMotorAlarm, bPowerOn)
                    If ecErr <> ProberController.clsProberController.ErrorCode.None Then
                        HarwareErrorText(ecErr)
                        MoveXYXYPosition = ProberError.Hardware
                        Exit Function
                    End If

                    If bMotorAlarm Then
                        gLastErrorInfo = "Spacing Motor Alarm. Perform a Prober Home."
                        MoveXYXYPosition = ProberError.Hardware
                        Exit Function
                    End If

                    ' bTwoR180 sends R to 180000 instead of 0, and S always goes to 0.
                    ' gbAccuracyErrors is passed straight to TravelPosition.
                    If bTwoR180 Then
                        ecErr = pcProber.TravelPosition(gbAccuracyErrors, miRMotor, 180000, miSMotor, 0)

                        If ecErr <> ProberController.clsProberController.ErrorCode.None Then
                            HarwareErrorText(ecErr)
                            MoveXYXYPosition = ProberError.Hardware
                            Exit Function
                        End If
                    Else
                        ecErr = pcProber.TravelPosition(gbAccuracyErrors, miRMotor, 0, miSMotor, 0)

                        If ecErr <> ProberController.clsProberController.ErrorCode.None Then
                            HarwareErrorText(ecErr)
                            MoveXYXYPosition = ProberError.Hardware
                            Exit Function
                        End If
                    End If

                ' DH2 follows the THP sequence with two differences: the X2 lower clamp is
                ' mdYOffsetDefault2 instead of the crossover limit, and no CorrectXYXY call
                ' follows any move.
                Case ProberType.ProberDH2


                    peErr = QueryXYXY(dX1Pos, dY1Pos, dX2Pos, dY2Pos)

                    If peErr <> ProberError.None Then
                        dX1Pos = 0
                        dY1Pos = 0
                        dX2Pos = 0
                        dY2Pos = 0
                        MoveXYXYPosition = peErr
                        Exit Function
                    End If

                    If bOverrideZ1 = False Then
                        If gZ1Enabled = False Then
                            dX1Microns = 0
                            dY1Microns = 0
                        End If
                    End If

                    If bOverrideZ2 = False Then
                        If gZ2Enabled = False Then
                            dX2Microns = 0
                            dY2Microns = 0
                            ConvertXY2ToXY1(dX2Microns, dY2Microns)
                        End If
                    End If

                    If dX1Microns > mdMaxXTravelMicrons Then
                        dX1DeltaMicrons = mdMaxXTravelMicrons - dX1Pos
                        dX1Microns = mdMaxXTravelMicrons
                    ElseIf dX1Microns < 0 Then
                        dX1DeltaMicrons = -dX1Pos
                        dX1Microns = 0
                    Else
                        dX1DeltaMicrons = dX1Microns - dX1Pos
                    End If

                    If dY1Microns > mdMaxYTravelMicrons Then
                        dY1DeltaMicrons = mdMaxYTravelMicrons - dY1Pos
                        dY1Microns = mdMaxYTravelMicrons
                    ElseIf dY1Microns < 0 Then
                        dY1DeltaMicrons = -dY1Pos
                        dY1Microns = 0
                    Else
                        dY1DeltaMicrons = dY1Microns - dY1Pos
                    End If


                    ' Example: mdOffsetDeltaX 50000 and mdYOffsetDefault2 20000 keep X2 in
                    ' 20000..50000. A target of 10000 from current 25000 becomes 20000, with delta
                    ' 5000.
                    If dX2Microns > mdOffsetDeltaX Then
                        dX2DeltaMicrons = dX2Pos - mdOffsetDeltaX
                        dX2Microns = mdOffsetDeltaX

                    ElseIf dX2Microns < mdYOffsetDefault2 Then
                        dX2DeltaMicrons = dX2Pos - mdYOffsetDefault2
                        dX2Microns = mdYOffsetDefault2

                    Else
                        dX2DeltaMicrons = dX2Pos - dX2Microns
                    End If

                    If dY2Microns > mdMaxY2TravelMicrons Then
                        dY2DeltaMicrons = mdMaxY2TravelMicrons - dY2Pos
                        dY2Microns = mdMaxY2TravelMicrons
                    ElseIf dY2Microns < mdOffsetDeltaY Then
                        dY2DeltaMicrons = mdOffsetDeltaY - dY2Pos
                        dY2Microns = 0

                    Else
                        dY2DeltaMicrons = dY2Microns - dY2Pos

                    End If

                    If bMoveZ1 = False Then
                        dX1DeltaMicrons = 0
                        dY1DeltaMicrons = 0
                        dX1Microns = dX1Pos
                        dY1Microns = dY1Pos

                    End If

                    If bMoveZ2 = False Then
                        dX2DeltaMicrons = 0
                        dY2DeltaMicrons = 0
                        dX2Microns = dX2Pos
                        dY2Microns = dY2Pos

                    End If

                    'find the relative travel amount needed, check for the Home case first

                    If (dX1DeltaMicrons + dX1Pos = 0) And (dY1DeltaMicrons + dY1Pos = 0) And _
                    (dX2Pos + dX2DeltaMicrons = 0) And (dY2Pos + dY2DeltaMicrons = 0) = True Then

                        ' DH2 home branch: one relative move with no correction step.
                        peErr = MoveXYXYDistance(dX1DeltaMicrons, dY1DeltaMicrons, dX2DeltaMicrons, dY2DeltaMicrons, True)


                        If peErr <> ProberError.None Then
                            dX1Microns = 0
                            dY1Microns = 0
                            dX2Microns = 0
                            dY2Microns = 0
                            MoveXYXYPosition = peErr
                            Exit Function
                        End If


                    Else

                        If bValidate Then
                            If ValidatePositions(dX1Microns, dY1Microns, dX2Microns, dY2Microns) = False Then
                                MoveXYXYPosition = ProberError.InvalidPositions
                                Exit Function

                            End If

                            peErr = MoveXYXYSegments(dX1Pos, dY1Pos, dX1Microns, dY1Microns, dX2Pos, dY2Pos, dX2Microns, dY2Microns)

                            If peErr <> ProberError.None Then
                                dX1Microns = 0
                                dY1Microns = 0
                                dX2Microns = 0
                                dY2Microns = 0
                                gLastErrorInfo = gLastErrorInfo & "[Move in Valid Paths Segments]"
                                MoveXYXYPosition = peErr
                                Exit Function

                            End If
                        Else

                            peErr = MoveXYXYDistance(dX1DeltaMicrons, dY1DeltaMicrons, dX2DeltaMicrons, dY2DeltaMicrons, True)


                            If peErr <> ProberError.None Then
                                dX1Microns = 0
                                dY1Microns = 0
                                dX2Microns = 0
                                dY2Microns = 0
                                MoveXYXYPosition = peErr
                                Exit Function

                            End If

                        End If

                    End If

                ' Other models move only the first probe.
                Case Else

                    peErr = MoveXYPosition(dX1Microns, dY1Microns)

            End Select

            ' On THP, peErr can be a tolerated XYPositionAccuracy from CorrectXYXY, and that value
            ' is what the caller receives.
            MoveXYXYPosition = peErr

        Catch ex As Exception
            ' Any exception becomes SoftwareError with its message saved. The ByRef targets keep
            ' whatever values they held when it was thrown.
            gLastErrorInfo = "Move XYXY Position Error: " & ex.Message
            MoveXYXYPosition = ProberError.SoftwareError

        End Try

    End Function

    ''' <summary>
    ''' Only computes; no command is sent. The result tells whether the two proposed probe points
    ''' are acceptable for the current model.
    ''' </summary>
    Public Function ValidatePositions(ByVal dX1 As Double, ByVal dY1 As Double, _
                                     ByVal dX2 As Double, ByVal dY2 As Double) As Boolean
        'validates that the proposed probe positions will not hit

        Dim bValidate As Boolean = False
        Dim dDistance As Double

        Select Case ptProber
            Case ProberType.ProberTHP, ProberType.ProberDH2
                Dim dX2A As Double
                Dim dY2A As Double

                dX2A = dX2
                dY2A = dY2

                ' On THP and DH2 the result stays False when X2 is below X1 minus the crossover.
                ' Otherwise it becomes True when Y2 lies more than the minimum spacing above or
                ' below Y1, or when the straight-line distance is at least the minimum spacing.
                If dX2A >= dX1 - mdXYMaximumCrossover Then

                    If dY2A < dY1 - mdXYMinimumSpacing Then
                        bValidate = True
                    End If

                    If dY2A > dY1 + mdXYMinimumSpacing Then
                        bValidate = True
                    End If

                    ' Example: spacing 5000, crossover 2000, X1 10000, Y1 20000, X2 9000, Y2
                    ' 22000. X2 is at least 8000 and Y2 is inside 15000..25000, but the distance
                    ' of about 2236 is below 5000, so the result is False.
                    dDistance = CalculateDistance(dX1, dY1, dX2A, dY2A)
                    If dDistance >= mdXYMinimumSpacing Then
                        bValidate = True
                    End If
                End If
            Case ProberType.ProberAccessHF
                ' On AccessHF, any coordinate at or below 0 passes with no check. Otherwise the
                ' distance must lie between mdXYMinimumSpacing and -mdOffsetDeltaZ -
                ' mdXYMinimumSpacing, both inclusive.
                If dX1 > 0 And dY1 > 0 And dX2 > 0 And dY2 > 0 Then

                    dDistance = CalculateDistance(dX1, dY1, dX2, dY2)

                    If (dDistance <= -mdOffsetDeltaZ - mdXYMinimumSpacing) And (dDistance >= mdXYMinimumSpacing) Then
                        bValidate = True
                    End If
                Else
                    bValidate = True
                End If
            ' Models not listed accept any positions.
            Case Else
                bValidate = True
        End Select

        Return bValidate
    End Function
    ''' <summary>
    ''' Euclidean distance between the two points, in the same units as the inputs.
    ''' </summary>
    Private Function CalculateDistance(ByVal dX1 As Double, ByVal dY1 As Double, ByVal dX2 As Double, ByVal dY2 As Double) As Double
        Return Math.Sqrt(Math.Pow(Math.Abs(dX2 - dX1), 2) + Math.Pow(Math.Abs(dY2 - dY1), 2))
    End Function


    ''' <summary>
    ''' Switches all four XY motors in one call. It returns at the first failure, so motors already
    ''' handled keep their new state.
    ''' </summary>
    Public Function MotorPowerXYXY(ByVal bX1Motor As Boolean, ByVal bY1Motor As Boolean, ByVal bX2Motor As Boolean, ByVal bY2Motor As Boolean) As ProberError
        'turns motor power on|off 

        Dim ecError As ProberController.clsProberController.ErrorCode
        Dim peError As ProberError
        Try

            If Not gbInit Then
                MotorPowerXYXY = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber

                Case ProberType.ProberTHP

                    ' THP sends "MPY" for on or "MPN" for off, followed by the motor number. The
                    ' order is X1, X2, Y1, Y2, and Acknowledge runs once after all four commands
                    ' are sent.
                    If bX1Motor = True Then
                        peError = SendSerialCommand("MPY " & miXMotor & " ")
                    Else
                        peError = SendSerialCommand("MPN " & miXMotor & " ")
                    End If

                    If peError <> ProberError.None Then
                        MotorPowerXYXY = peError
                        Exit Function
                    End If

                    If bX2Motor = True Then
                        peError = SendSerialCommand("MPY " & miX2Motor & " ")
                    Else
                        peError = SendSerialCommand("MPN " & miX2Motor & " ")
                    End If

                    If peError <> ProberError.None Then
                        MotorPowerXYXY = peError
                        Exit Function
                    End If

                    If bY1Motor = True Then
                        peError = SendSerialCommand("MPY " & miYMotor & " ")
                    Else
                        peError = SendSerialCommand("MPN " & miYMotor & " ")
                    End If

                    If peError <> ProberError.None Then
                        MotorPowerXYXY = peError
                        Exit Function
                    End If

                    If bY2Motor = True Then
                        peError = SendSerialCommand("MPY " & miY2Motor & " ")
                    Else
                        peError = SendSerialCommand("MPN " & miY2Motor & " ")
                    End If

                    If peError <> ProberError.None Then
                        MotorPowerXYXY = peError
                        Exit Function
                    End If

                    ' An Acknowledge error is returned even though all four power commands were
                    ' already sent.
                    peError = Acknowledge()

                    If peError <> ProberError.None Then
                        MotorPowerXYXY = peError
                        Exit Function
                    End If

                    MotorPowerXYXY = ProberError.None

                ' The AccessHF calls have no X2/Y2 motors: bX2Motor drives the R motor and
                ' bY2Motor the S motor. Controller errors go through HarwareErrorText and are
                ' reported as Hardware.
                Case ProberType.ProberAccessHF

                    ecError = pcProber.MotorPower(miXMotor, bX1Motor)
                    If ecError <> ProberController.clsProberController.ErrorCode.None Then
                        HarwareErrorText(ecError)
                        MotorPowerXYXY = ProberError.Hardware
                        Exit Function
                    End If
                    ecError = pcProber.MotorPower(miYMotor, bY1Motor)
                    If ecError <> ProberController.clsProberController.ErrorCode.None Then
                        HarwareErrorText(ecError)
                        MotorPowerXYXY = ProberError.Hardware
                        Exit Function
                    End If
                    ecError = pcProber.MotorPower(miRMotor, bX2Motor)
                    If ecError <> ProberController.clsProberController.ErrorCode.None Then
                        HarwareErrorText(ecError)
                        MotorPowerXYXY = ProberError.Hardware
                        Exit Function
                    End If
                    ecError = pcProber.MotorPower(miSMotor, bY2Motor)
                    If ecError <> ProberController.clsProberController.ErrorCode.None Then
                        HarwareErrorText(ecError)
                        MotorPowerXYXY = ProberError.Hardware
                        Exit Function
                    End If


                ' DH2 switches the X2 and Y2 motors through the controller object, in the order
                ' X1, Y1, X2, Y2.
                Case ProberType.ProberDH2

                    ecError = pcProber.MotorPower(miXMotor, bX1Motor)
                    If ecError <> ProberController.clsProberController.ErrorCode.None Then
                        HarwareErrorText(ecError)
                        MotorPowerXYXY = ProberError.Hardware
                        Exit Function
                    End If
                    ecError = pcProber.MotorPower(miYMotor, bY1Motor)
                    If ecError <> ProberController.clsProberController.ErrorCode.None Then
                        HarwareErrorText(ecError)
                        MotorPowerXYXY = ProberError.Hardware
                        Exit Function
                    End If
                    ecError = pcProber.MotorPower(miX2Motor, bX2Motor)
                    If ecError <> ProberController.clsProberController.ErrorCode.None Then
                        HarwareErrorText(ecError)
                        MotorPowerXYXY = ProberError.Hardware
                        Exit Function
                    End If
                    ecError = pcProber.MotorPower(miY2Motor, bY2Motor)
                    If ecError <> ProberController.clsProberController.ErrorCode.None Then
                        HarwareErrorText(ecError)
                        MotorPowerXYXY = ProberError.Hardware
                        Exit Function
                    End If

                ' Other models handle only X1 and Y1, so the X2/Y2 flags have no effect there.
                Case Else
                    MotorPowerXYXY = MotorPowerXY(bX1Motor, bY1Motor)
            End Select

        Catch ex As Exception
            gLastErrorInfo = "Motor Power XYXY Error: " & ex.Message
            MotorPowerXYXY = ProberError.SoftwareError
            Exit Function

        End Try

    End Function

    ''' <summary>
    ''' Switches both Z motors in one call. Models not listed handle only Z1, through MotorPowerZ.
    ''' </summary>
    Public Function MotorPowerZZ(ByVal bZ1Motor As Boolean, ByVal bZ2Motor As Boolean) As ProberError
        'turns motor power on|off 

        Dim ecError As ProberController.clsProberController.ErrorCode
        Dim peError As ProberError

        Try

            If Not gbInit Then
                MotorPowerZZ = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber

                Case ProberType.ProberTHP
                    ' THP sends the Z commands only after SetMotorController("1") and calls
                    ' SetMotorController("0") after Acknowledge. An error in between also calls
                    ' SetMotorController("0") before returning.
                    peError = SetMotorController("1")

                    If peError <> ProberError.None Then
                        MotorPowerZZ = peError
                        Exit Function
                    End If


                    If bZ1Motor = True Then
                        peError = SendSerialCommand("MPY " & miZMotor & " ")
                    Else
                        peError = SendSerialCommand("MPN " & miZMotor & " ")
                    End If
                    If peError <> ProberError.None Then
                        SetMotorController("0")
                        MotorPowerZZ = peError
                        Exit Function
                    End If


                    If bZ2Motor = True Then
                        peError = SendSerialCommand("MPY " & miZ2Motor & " ")
                    Else
                        peError = SendSerialCommand("MPN " & miZ2Motor & " ")
                    End If
                    If peError <> ProberError.None Then
                        SetMotorController("0")
                        MotorPowerZZ = peError
                        Exit Function
                    End If

                    peError = Acknowledge()

                    If peError <> ProberError.None Then
                        SetMotorController("0")
                        MotorPowerZZ = peError
                        Exit Function
                    End If

                    peError = SetMotorController("0")
                    If peError <> ProberError.None Then
                        MotorPowerZZ = peError
                        Exit Function
                    End If

                    MotorPowerZZ = ProberError.None

                ' DH2 switches Z1 and then Z2 through the controller object.
                Case ProberType.ProberDH2

                    ecError = pcProber.MotorPower(miZMotor, bZ1Motor)
                    If ecError <> ProberController.clsProberController.ErrorCode.None Then
                        HarwareErrorText(ecError)
                        MotorPowerZZ = ProberError.Hardware
                        Exit Function
                    End If

                    ecError = pcProber.MotorPower(miZ2Motor, bZ2Motor)
                    If ecError <> ProberController.clsProberController.ErrorCode.None Then
                        HarwareErrorText(ecError)
                        MotorPowerZZ = ProberError.Hardware
                        Exit Function
                    End If

                Case Else
                    MotorPowerZZ = MotorPowerZ(bZ1Motor)

            End Select


        Catch ex As Exception
            gLastErrorInfo = "Motor Power ZZ Error: " & ex.Message
            MotorPowerZZ = ProberError.SoftwareError
            Exit Function

        End Try

    End Function

    Private Function AccessDHSetup(ByVal bGetCal As Boolean) As ProberError

        Dim peError As ProberError
        Dim dX1 As Double
        Dim dY1 As Double
        Dim dX2 As Double
        Dim dY2 As Double


        ' The commands FL, AB, EN and WC are sent after "@0 " and then repeated after "@1 ".
        peError = SendSerialCommand("@0 ")

        If peError <> ProberError.None Then
            Close()
            Return peError
        End If

        peError = SendSerialCommand("FL ")

        If peError <> ProberError.None Then
            Close()
            Return peError
        End If

        peError = SendSerialCommand("AB ")

        If peError <> ProberError.None Then
            Close()
            Return peError
        End If

        peError = SendSerialCommand("EN ")

        If peError <> ProberError.None Then
            Close()
            Return peError
        End If

        peError = SendSerialCommand("WC ")

        If peError <> ProberError.None Then
            Close()
            Return peError
        End If

        peError = SendSerialCommand("@1 ")

        If peError <> ProberError.None Then
            SendSerialCommand("@0 ")
            Close()
            Return peError
        End If

        peError = SendSerialCommand("FL ")

        If peError <> ProberError.None Then
            SendSerialCommand("@0 ")
            Close()
            Return peError
        End If

        peError = SendSerialCommand("AB ")

        If peError <> ProberError.None Then
            SendSerialCommand("@0 ")
            Close()
            Return peError
        End If

        peError = SendSerialCommand("EN ")

        If peError <> ProberError.None Then
            SendSerialCommand("@0 ")
            Close()
            Return peError
        End If

        peError = SendSerialCommand("WC ")

        If peError <> ProberError.None Then
            Close()
            Return peError
        End If

        ' Returns to "@0 " before the XY motor power and rate commands.
        peError = SendSerialCommand("@0 ")

        If peError <> ProberError.None Then
            Close()
            Return peError
        End If

        ' Powers on all four XY motors with MPY before their positions are queried.
        peError = SendSerialCommand("MPY " & miXMotor & " ")
        If peError <> ProberError.None Then
            Close()
            Return peError
        End If


        peError = SendSerialCommand("MPY " & miYMotor & " ")
        If peError <> ProberError.None Then
            Close()
            Return peError
        End If

        peError = SendSerialCommand("MPY " & miX2Motor & " ")
        If peError <> ProberError.None Then
            Close()
            Return peError
        End If

        peError = SendSerialCommand("MPY " & miY2Motor & " ")
        If peError <> ProberError.None Then
            Close()
            Return peError
        End If

        'gets new positions
        peError = QueryXYXY(dX1, dY1, dX2, dY2)

        If peError <> ProberError.None Then
            Close()
            Return peError
        End If

        peError = SendSerialCommand("RY ")

        If peError <> ProberError.None Then
            Close()
            Return peError

        End If

        ' The XY motion rate is applied after "@0 ", between RY and RCN.
        peError = SetMotorRate(mgiXYRate)
        If peError <> ProberError.None Then
            Close()
            Return peError
        End If

        peError = SendSerialCommand("RCN ")

        If peError <> ProberError.None Then
            Close()
            Return peError
        End If

        peError = SendSerialCommand("WC ")

        If peError <> ProberError.None Then
            Close()
            Return peError
        End If

        'get calibration settings
        peError = GetCalibrationSettings()

        ' A Calibration error is tolerated only when bGetCal is False, so setup can go on without
        ' calibration data. Any other error, or any error with bGetCal True, closes the link.
        If (peError <> ProberError.None) Then
            If (Not bGetCal And peError = ProberError.Calibration) Then
            Else
                Close()
                Return peError
            End If
        End If

        ' Each XY motor gets "LD" with its number, followed by WC in the same string.
        peError = SendSerialCommand("LD " & miXMotor & " WC ")

        If peError <> ProberError.None Then
            Close()
            Return peError
        End If

        peError = SendSerialCommand("LD " & miYMotor & " WC ")

        If peError <> ProberError.None Then
            Close()
            Return peError
        End If

        peError = SendSerialCommand("LD " & miX2Motor & " WC ")

        If peError <> ProberError.None Then
            Close()
            Return peError
        End If

        peError = SendSerialCommand("LD " & miY2Motor & " WC ")

        If peError <> ProberError.None Then
            Close()
            Return peError
        End If

        'gets new positions
        peError = QueryZZ(dX1, dY1)

        ' QueryZZ writes its results into the dX1 and dY1 locals that QueryXYXY filled earlier.
        If peError <> ProberError.None Then
            Close()
            Return peError

        End If

        ' The second block after "@1 " mirrors the XY block with RY, the Z rate, RCN and WC.
        ' Failures here send "@0 " before Close.
        peError = SendSerialCommand("@1 ")

        If peError <> ProberError.None Then
            SendSerialCommand("@0 ")
            Close()
            Return peError
        End If

        peError = SendSerialCommand("RY ")

        If peError <> ProberError.None Then
            SendSerialCommand("@0 ")
            Close()
            Return peError

        End If

        ' mgiZRate is set here, after "@1 ", whereas mgiXYRate was set after "@0 ".
        peError = SetMotorRate(mgiZRate)
        If peError <> ProberError.None Then
            SendSerialCommand("@0 ")
            Close()
            Return peError
        End If

        peError = SendSerialCommand("RCN ")

        If peError <> ProberError.None Then
            SendSerialCommand("@0 ")
            Close()
            Return peError

        End If

        peError = SendSerialCommand("WC ")

        If peError <> ProberError.None Then
            SendSerialCommand("@0 ")
            Close()
            Return peError
        End If

        ' Setup ends after "@0 ". The function returns the result of this last command.
        peError = SendSerialCommand("@0 ")

        If peError <> ProberError.None Then
            Close()
            Return peError
        End If
    End Function

   
End Class
