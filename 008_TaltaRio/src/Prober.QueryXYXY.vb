Imports System.IO.Ports
Imports DorrovelSerial.clsDorrovelSerial
Imports System.Threading
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports ProberController

Partial Public Class Prober

#Region " Prober Settings "

#End Region

#Region " Disable Code "


    ''' <summary>
    ''' Loads the settings for the DH machine into the fields: motor indices, serial prefixes,
    ''' resolution factors, home move-back distances, rates, Z travel bands and offset limits. It
    ''' then picks travel, default offsets and spacing from the four combinations of gZ1NFSAMounted
    ''' and gZ2NFSAMounted. Any exception is caught, recorded in gLastErrorInfo and returned as
    ''' SoftwareError, so a partial load can leave some fields set.
    ''' </summary>
    Private Function AccessDHSettings() As ProberError

        Try

            ' The correction read delay is half the normal one, which shortens each CorrectXYXY
            ' iteration.
            miQueryDelay = 100
            miCorrectQueryDelay = 50

            ' x,y, and z are stepper motors
            miXStepper = 0
            miYStepper = 0
            miZStepper = 0
            miX2Stepper = 0
            miY2Stepper = 0
            miZ2Stepper = 0
            miXMotor = 0
            miYMotor = 1
            miX2Motor = 2
            miY2Motor = 3
            miZMotor = 0
            miZ2Motor = 1
            ' r and s are for future rotation stage that has 2 motors (rotation and satelite) and 2 encoders
            miRStepper = 0
            miSStepper = 0
            miRMotor = 0
            miSMotor = 0
            miREncoder = 0
            miSEncoder = 0

            ' 19200 baud is set only for DH; AccessDH2Settings keeps the existing value.
            miBaudRate = 19200

            ' All five prefix variants are identical for DH.
            msSerialNumberPrefix = "670-"
            msSerialNumberWithTrackerPrefix = "670-"
            msSerialNumberAlternatePrefix = "670-"
            msSerialNumberAlternate2Prefix = "670-"
            msSerialNumberAlternate3Prefix = "670-"

            'maximum X and Y separation that does first a Y and then a X correction
            mdXYShortDistanceMicrons = mcMaxCorrectionXY

            'maximum X and Y separation for correcting X and Y simultaneously
            mdXYCorrectionDistanceMicrons = 1000 ' microns or .040 inches

            'number of XY pulses used for the resolution of the correction and short distance moves
            miXYCorrectionResolution = 1
            miXYShortResolution = 0
            miXYLongResolution = 0


            ' resolution is number of microns (1000ths of mm) per motor pulse
            ' x,y, and z are stepper motors
            mdXCorrectionResolutionFactor = 2.5188916876574305
            mdYCorrectionResolutionFactor = 2.5188916876574305

            mdX2CorrectionResolutionFactor = 2.5188916876574305
            mdY2CorrectionResolutionFactor = 2.5188916876574305


            mdXShortResolutionFactor = 0.01
            mdXLongResolutionFactor = 0.01
            mdYShortResolutionFactor = 0.01
            mdYLongResolutionFactor = 0.01

            mdX2ShortResolutionFactor = 0.01
            mdX2LongResolutionFactor = 0.01
            mdY2ShortResolutionFactor = 0.01
            mdY2LongResolutionFactor = 0.01

            ' Z uses a single factor for both stages rather than separate short, long and
            ' correction factors.
            mdZResolutionFactor = 0.03937007874015748
            mdZ2ResolutionFactor = 0.03937007874015748


            ' Zero encoder corrections make QueryXYXY scale raw counts by exactly 1.
            mdEncoderXCorrection = 0
            mdEncoderYCorrection = 0

            mdEncoderX2Correction = 0
            mdEncoderY2Correction = 0

            mdEncoderZCorrection = 0
            mdEncoderZ2Correction = 0


            ' x,y, and z are stepper motors
            mdXHomeMoveBackMicrons = -20000
            mdYHomeMoveBackMicrons = -10000
            mdZHomeMoveBackMicrons = 8000

            mdX2HomeMoveBackMicrons = -17000
            mdY2HomeMoveBackMicrons = -10000
            mdZ2HomeMoveBackMicrons = 8000


            'Movement rate X and Y are linked, motors 0 and 1 for x and y, can change R and S steppers to match
            mgiXYRate = 3000 'rate 1..65535 (16bit unsigned)

            'Movement rate Z 
            mgiZRate = 16000 '1..65535 (16bit unsigned)

            ' Z travel bands in microns, ordered from the smallest (Top) to the largest (Base)
            ' magnitude, all negative.
            mdMaxZTopTravelMicrons = -35000
            mdMaxZMiddleTravelMicrons = -60400
            mdMaxZBottomTravelMicrons = -85800
            mdMaxZBaseTravelMicrons = -123900

            'XY query resolution factor in microns 
            mdXYQueryResolutionFactor = 0.5

            'Z query resolution factor in microns 
            mdZQueryResolutionFactor = 0.7874015748031495


            ' not yet used
            'Movement rate for future rotation/satelite motors, motors 2 and 3 for R and S, can change A and B steppers to match
            mgiRotationRate = 0 'rate 1..65535 (16bit unsigned)

            mdMaxRotationTravelDegrees = 0
            mdMaxSatelliteTravelDegrees = 0

            mdRotationResolution = 0
            mdSatelliteResolution = 0

            ' can change A and B steppers to match
            mdRotationResolutionFactor = 0

            mdSatelliteResolutionFactor = 0

            'more encoder correction factors
            mdEncoderRotationCorrection = 0
            mdEncoderSatelliteCorrection = 0

            'maximum XY,R,S separation for not allowing a crossover
            mdXYMinimumSpacing = 1905
            mdXYMaximumCrossover = 1270

            'Max Correction Pulses
            miZCorrections = 0

            mdXOffsetMinimum = 0
            mdXOffsetMaximum = 101600
            mdYOffsetMinimum = 0
            mdYOffsetMaximum = 101600

            mdZOffsetMinimum = 0
            mdZOffsetMaximum = -80000

            ' Fixed frame offset between the stages for DH. Unlike DH2, the Probe deltas below are
            ' set as constants rather than derived from the default offsets.
            mdOffsetDeltaX = 402000
            mdOffsetDeltaY = -108000
            mdOffsetDeltaZ = 0

            mdOffsetDeltaProbeX = 365000
            mdOffsetDeltaProbeY = -70000

            ' Four cases: both heads mounted gives the shortest X travel (219080/224160); one head
            ' gives 260990/266070; none gives 335920/375150. Y travel stays at 457200 in every
            ' case.
            If gZ1NFSAMounted Then
                If gZ2NFSAMounted Then
                    mdMaxXTravelMicrons = 219080
                    mdMaxYTravelMicrons = 457200
                    mdMaxX2TravelMicrons = 224160
                    mdMaxY2TravelMicrons = 457200

                    mdXOffsetDefault = 59940
                    mdYOffsetDefault = -84640
                    mdXOffsetDefault2 = 60940
                    mdYOffsetDefault2 = 83640
                    mdXOffsetDeltaDefault = 400000
                    mdYOffsetDeltaDefault = -110000
                    mdZOffsetDeltaDefault = 0

                    ' With both heads mounted, the minimum spacing grows to 27940 and the
                    ' crossover becomes -27940, the largest magnitudes of the four cases.
                    mdXYMinimumSpacing = 27940
                    mdXYMaximumCrossover = -27940

                Else
                    mdMaxXTravelMicrons = 260990
                    mdMaxYTravelMicrons = 457200

                    mdMaxX2TravelMicrons = 266070
                    mdMaxY2TravelMicrons = 457200

                    mdXOffsetDefault = 59940
                    mdYOffsetDefault = -84640
                    mdXOffsetDefault2 = 33000
                    mdYOffsetDefault2 = 43000
                    mdXOffsetDeltaDefault = 348120
                    mdYOffsetDeltaDefault = -105000
                    mdZOffsetDeltaDefault = 0

                    mdXYMinimumSpacing = 15240
                    mdXYMaximumCrossover = -12700


                End If

            Else


                If gZ2NFSAMounted Then
                    mdMaxXTravelMicrons = 260990
                    mdMaxYTravelMicrons = 457200

                    mdMaxX2TravelMicrons = 266070
                    mdMaxY2TravelMicrons = 457200

                    mdXOffsetDefault = 32000
                    mdYOffsetDefault = -44000
                    mdXOffsetDefault2 = 60940
                    mdYOffsetDefault2 = 83640
                    mdXOffsetDeltaDefault = 376060
                    mdYOffsetDeltaDefault = -79600
                    mdZOffsetDeltaDefault = 0

                    mdXYMinimumSpacing = 15240
                    mdXYMaximumCrossover = -12700

                Else
                    mdMaxXTravelMicrons = 335920
                    mdMaxYTravelMicrons = 457200

                    mdMaxX2TravelMicrons = 375150
                    mdMaxY2TravelMicrons = 457200

                    mdXOffsetDefault = 32000
                    mdYOffsetDefault = -37000
                    mdXOffsetDefault2 = 33000
                    mdYOffsetDefault2 = 38000
                    mdXOffsetDeltaDefault = 402000
                    mdYOffsetDeltaDefault = -108000
                    mdZOffsetDeltaDefault = 0

                    mdXYMinimumSpacing = 1905
                    mdXYMaximumCrossover = 1270

                End If

            End If


            ' Success is returned only after every branch has assigned its values without an
            ' exception.
            AccessDHSettings = ProberError.None

        Catch ex As Exception

            ' The message prefix is the same one AccessDH2Settings uses, so gLastErrorInfo does
            ' not say which loader failed.
            gLastErrorInfo = "THP  Settings Error: " + ex.Message
            AccessDHSettings = ProberError.SoftwareError

        End Try

    End Function


    ''' <summary>
    ''' Loads the settings for the DH2 machine. It has six separate motor channels with Z on 4 and
    ''' 5, zero home move-back, deeper Z bands, home-only limit sensors, fixed travel and offsets,
    ''' and all per-axis rates set to 0. Stepper indices, baud rate, resolution factors, query
    ''' factors, correction delays on the XY axes and mgiXYRate are not assigned, so they keep their
    ''' earlier values. Exceptions become SoftwareError with the message in gLastErrorInfo.
    ''' </summary>
    Private Function AccessDH2Settings() As ProberError

        Try

            miQueryDelay = 100
            miCorrectQueryDelay = 50

            ' x,y, are stepper motors
            ' z are stepper motors, probe isthe same motors as z
            miXMotor = 0
            miYMotor = 1
            miX2Motor = 2
            miY2Motor = 3
            miZMotor = 4
            miZ2Motor = 5

            ' Stage-without-tracker and tracker units use different prefixes; the alternate
            ' prefixes are placeholders of X characters.
            msSerialNumberPrefix = "672-"
            msSerialNumberWithTrackerPrefix = "675-"
            msSerialNumberAlternatePrefix = "XXX-"
            msSerialNumberAlternate2Prefix = "XXX-"
            msSerialNumberAlternate3Prefix = "XXX-"

            'since the stage when disabled holds its position
            'when enabled the stage moves back in the opposite 
            'direction to home. Therefore the move back microns
            'should be set to 0
            mdXHomeMoveBackMicrons = 0
            mdYHomeMoveBackMicrons = 0
            mdZHomeMoveBackMicrons = 0 'DH2 does a real home

            mdX2HomeMoveBackMicrons = 0
            mdY2HomeMoveBackMicrons = 0
            mdZ2HomeMoveBackMicrons = 0 'DH2 does a real home


            ' Each Z band is deeper than its DH counterpart, for example Top -62000 against
            ' -35000.
            mdMaxZTopTravelMicrons = -62000
            mdMaxZMiddleTravelMicrons = -87400
            mdMaxZBottomTravelMicrons = -100100
            mdMaxZBaseTravelMicrons = -151300

            ' x,y, front stage x and y limit sensors are on. Rear stage is off
            mgbXLimitCW = False
            mgbXLimitCCW = False
            mgbXLimitHome = True
            mgbYLimitCW = False
            mgbYLimitCCW = False
            mgbYLimitHome = True
            mgbX2LimitCW = False
            mgbX2LimitCCW = False
            mgbX2LimitHome = True
            mgbY2LimitCW = False
            mgbY2LimitCCW = False
            mgbY2LimitHome = True

            'maximum X and Y separation for not allowing a crossover
            mdXYMinimumSpacing = 1905
            mdXYMaximumCrossover = 1270

            'Max Correction Pulses
            miZCorrections = 1


            ' Offset window of 0 to 100000 for X and Y, with a Z maximum of -200000.
            mdXOffsetMinimum = 0
            mdXOffsetMaximum = 100000
            mdYOffsetMinimum = 0
            mdYOffsetMaximum = 100000

            mdZOffsetMinimum = 0
            mdZOffsetMaximum = -200000

            ' Each stage has its own travel in X and Y, unlike DH where Y travel is shared.
            mdMaxXTravelMicrons = 525000
            mdMaxYTravelMicrons = 326500
            mdMaxX2TravelMicrons = 500000
            mdMaxY2TravelMicrons = 335000

            ' The frame offset equals the default delta, so both start from 590200 / -100500.
            mdOffsetDeltaX = 590200
            mdOffsetDeltaY = -100500
            mdOffsetDeltaZ = 0

            mdXOffsetDefault = 25300
            mdYOffsetDefault = -55000

            mdXOffsetDefault2 = 37600
            mdYOffsetDefault2 = 52000

            mdXOffsetDeltaDefault = 590200
            mdYOffsetDeltaDefault = -100500
            mdZOffsetDeltaDefault = 0

            ' Worked example: 590200 - 37600 = 552600 for X and -100500 - 52000 = -152500 for Y.
            ' Changing the stage-2 default offsets therefore moves the Probe deltas.
            mdOffsetDeltaProbeX = mdOffsetDeltaX - mdXOffsetDefault2
            mdOffsetDeltaProbeY = mdOffsetDeltaY - mdYOffsetDefault2

            'base unit slot 1 back, y motor 3 is base y
            mgiX1LowRate = 0 'rate 1..65535 (16bit unsigned)
            mgiX1HighRate = 0
            mgiX1HomeRate = 0
            mgiX1CorrectionRate = 0

            'base unit slot 1 front, x motor0 and y motor1
            'motor 0,1 provide probe control for base unit back probe
            'motor 2 provides probe control for base unit front probe
            mgiY1LowRate = 0 'rate 1..65535 (16bit unsigned)
            mgiY1HighRate = 0
            mgiY1HomeRate = 0
            mgiY1CorrectionRate = 0

            'Rear 
            mgiX2LowRate = 0 'rate 1..65535 (16bit unsigned)
            mgiX2HighRate = 0
            mgiX2HomeRate = 0
            mgiX2CorrectionRate = 0

            mgiY2LowRate = 0 'rate 1..65535 (16bit unsigned)
            mgiY2HighRate = 0
            mgiY2HomeRate = 0
            mgiY2CorrectionRate = 0

            'Z movement rate
            mgiZ1LowRate = 0 'rate 1..65535 (16bit unsigned)
            mgiZ1HighRate = 0
            mgiZ1HomeRate = 0
            mgiZ1CorrectionRate = 0

            mgiZ2LowRate = 0 'rate 1..65535 (16bit unsigned)
            mgiZ2HighRate = 0
            mgiZ2HomeRate = 0
            mgiZ2CorrectionRate = 0

            ' Success is returned only after every field above has been assigned.
            AccessDH2Settings = ProberError.None

        Catch ex As Exception

            gLastErrorInfo = "THP  Settings Error: " + ex.Message
            AccessDH2Settings = ProberError.SoftwareError

        End Try

    End Function


    ''' <summary>
    ''' Moves both stages toward target positions in small steps. Each pass reads all four axes
    ''' through QueryXYXY, computes per-axis errors clamped to ±mcMaxCorrectionXY, stops when the
    ''' selected stages are within mgiXYAccuracy, and otherwise calls MoveXYXYDistance with the
    ''' errors. Only the THP type loops. The Access types and DH2 do nothing here, and any other
    ''' type falls back to CorrectXY for stage 1. The ByRef targets are read but not changed.
    ''' </summary>
    Private Function CorrectXYXY(ByRef dX1Position As Double, ByRef dY1Position As Double, ByRef dX2Position As Double, ByRef dY2Position As Double, Optional ByRef spMessage As StatusBarPanel = Nothing, Optional ByVal bProbe As Boolean = False, Optional ByVal bCorrectZ1 As Boolean = True, Optional ByVal bCorrectZ2 As Boolean = True) As ProberError

        Dim dX1Delta As Double
        Dim dY1Delta As Double
        Dim dX2Delta As Double
        Dim dY2Delta As Double
        Dim X1NowPosition As Double
        Dim Y1NowPosition As Double
        Dim X2NowPosition As Double
        Dim Y2NowPosition As Double

        Dim ErrorCode As ProberError
        Dim bDone As Boolean
        Dim i As Integer


        Try
            ' Make sure system successfully initialized.
            If Not gbInit Then
                CorrectXYXY = ProberError.NotInit
                Exit Function
            End If

            ' Only ProberTHP runs the iterative two-stage correction.
            Select Case ptProber

                Case ProberType.ProberTHP

                    ' Starting True means that if miXYCorrections is 0 the loop is skipped and the
                    ' correction counts as done.
                    bDone = True

                    ' Each pass costs one read, with miCorrectQueryDelay, and at most one move;
                    ' the loop ends early through Exit For once within tolerance.
                    For i = 1 To miXYCorrections

                        ' Cleared each pass, so the accuracy report after the loop reflects only
                        ' the last read.
                        bDone = False

                        ' bX2Y2 = False makes QueryXYXY convert stage 2 into stage 1 coordinates,
                        ' so dX2Position and dY2Position must be given in that same frame.
                        ErrorCode = QueryXYXY(X1NowPosition, Y1NowPosition, X2NowPosition, Y2NowPosition, False, miCorrectQueryDelay, bProbe)
                        If ErrorCode <> ProberError.None Then
                            CorrectXYXY = ErrorCode
                            Exit Function
                        End If

                        ' The clamp caps each step. For example, target 100000 with current 40000
                        ' gives 60000, cut to 25400, so a large gap needs several passes.
                        dX1Delta = dX1Position - X1NowPosition
                        If dX1Delta < -mcMaxCorrectionXY Then
                            dX1Delta = -mcMaxCorrectionXY
                        End If
                        If dX1Delta > mcMaxCorrectionXY Then
                            dX1Delta = mcMaxCorrectionXY
                        End If
                        dY1Delta = dY1Position - Y1NowPosition
                        If dY1Delta < -mcMaxCorrectionXY Then
                            dY1Delta = -mcMaxCorrectionXY
                        End If
                        If dY1Delta > mcMaxCorrectionXY Then
                            dY1Delta = mcMaxCorrectionXY
                        End If
                        ' X2 is computed as current minus target, the reverse of the other three
                        ' axes, and that sign is what MoveXYXYDistance receives for X2.
                        dX2Delta = X2NowPosition - dX2Position
                        If dX2Delta < -mcMaxCorrectionXY Then
                            dX2Delta = -mcMaxCorrectionXY
                        End If
                        If dX2Delta > mcMaxCorrectionXY Then
                            dX2Delta = mcMaxCorrectionXY
                        End If
                        dY2Delta = dY2Position - Y2NowPosition
                        If dY2Delta < -mcMaxCorrectionXY Then
                            dY2Delta = -mcMaxCorrectionXY
                        End If
                        If dY2Delta > mcMaxCorrectionXY Then
                            dY2Delta = mcMaxCorrectionXY
                        End If

                        ' The two flags choose which stages must be within tolerance. Stage 1
                        ' alone checks X1/Y1, stage 2 alone checks X2/Y2, both checks all four,
                        ' and neither counts as done immediately.
                        If bCorrectZ1 Then
                            If bCorrectZ2 Then
                                If Math.Abs(dX1Delta) <= mgiXYAccuracy And Math.Abs(dY1Delta) <= mgiXYAccuracy And Math.Abs(dX2Delta) <= mgiXYAccuracy And Math.Abs(dY2Delta) <= mgiXYAccuracy Then bDone = True

                            Else
                                If Math.Abs(dX1Delta) <= mgiXYAccuracy And Math.Abs(dY1Delta) <= mgiXYAccuracy Then bDone = True

                            End If
                        Else
                            If bCorrectZ2 Then
                                If Math.Abs(dX2Delta) <= mgiXYAccuracy And Math.Abs(dY2Delta) <= mgiXYAccuracy Then bDone = True
                            Else
                                ' With neither stage selected the first pass ends without a move,
                                ' after one read.
                                bDone = True

                            End If
                        End If

                        ' Leaving here keeps i at the pass number, which the accuracy message
                        ' reports. A full run leaves i one above miXYCorrections.
                        If bDone Then Exit For

                        ' The move is relative, using the clamped errors, including those of a
                        ' stage not selected for the tolerance check.
                        ErrorCode = MoveXYXYDistance(dX1Delta, dY1Delta, dX2Delta, dY2Delta, True, True)
                        If ErrorCode <> ProberError.None Then
                            CorrectXYXY = ErrorCode
                            Exit Function
                        End If

                    Next i

                    ' Runs after the loop whether or not a move was made, setting the rate back to
                    ' mgiXYRate.
                    SetMotorRate(mgiXYRate, -1)

                    ' A final read after the loop; a move made on the last pass is tested against
                    ' the tolerance here.
                    ErrorCode = QueryXYXY(X1NowPosition, Y1NowPosition, X2NowPosition, Y2NowPosition, False, miCorrectQueryDelay, bProbe)

                    If ErrorCode <> ProberError.None Then
                        CorrectXYXY = ErrorCode
                        Exit Function
                    End If
                    If Not bDone Then bDone = (Not bCorrectZ1 Or Math.Abs(dX1Position - X1NowPosition) <= mgiXYAccuracy And Math.Abs(dY1Position - Y1NowPosition) <= mgiXYAccuracy) And (Not bCorrectZ2 Or Math.Abs(X2NowPosition - dX2Position) <= mgiXYAccuracy And Math.Abs(dY2Position - Y2NowPosition) <= mgiXYAccuracy)

                    ' The reported deltas come from the last loop pass, not from the final read
                    ' above.
                    If gbAccuracyErrors Then
                        If Not bDone Then
                            ErrorCode = ProberError.XYPositionAccuracy
                            ' Appended to the existing gLastErrorInfo text rather than replacing
                            ' it.
                            gLastErrorInfo = gLastErrorInfo + "Corrections: " + i.ToString + " X1: " + dX1Delta.ToString + " Y1: " + dY1Delta.ToString + " X2: " + dX2Delta.ToString + " Y2: " + dY2Delta.ToString
                        End If
                    End If

                ' No correction is made for these types in this method.
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF

                ' Other types correct only stage 1, through the single-stage CorrectXY.
                Case Else

                    ErrorCode = CorrectXY(dX1Position, dY1Position)

            End Select

            ' The result is the code from whichever branch ran; in the THP case it is the final
            ' read's code unless replaced by XYPositionAccuracy.
            CorrectXYXY = ErrorCode

        Catch ex As Exception

            ' Exceptions anywhere, including inside the called routines, are turned into
            ' SoftwareError.
            gLastErrorInfo = "Correct XYXY Error: " + ex.Message
            CorrectXYXY = ProberError.SoftwareError

        End Try

    End Function


    ''' <summary>
    ''' Reads the X/Y positions of both stages into the ByRef arguments. THP reads motor steps,
    ''' scales and converts them to microns, applies slot calibration and, unless bX2Y2 is set,
    ''' converts stage 2 into stage 1 coordinates. DH2 reads encoders through the controller and
    ''' applies the same calibration and conversion. HF returns raw encoder counts, and other types
    ''' fill only stage 1 through QueryXY. CorrectXYXY depends on the converted frame.
    ''' </summary>
    Function QueryXYXY(ByRef dX1Location As Double, ByRef dY1Location As Double, ByRef dX2Location As Double, ByRef dY2Location As Double, Optional ByVal bX2Y2 As Boolean = False, Optional ByVal iDelay As Integer = -1, Optional ByVal bProbe As Boolean = False) As ProberError

        Dim ErrorCode As ProberError
        Dim iDelayLocal As Integer
        Dim sReply As String = ""
        Dim iXLocation As Integer
        Dim iYLocation As Integer
        Dim iX2Location As Integer
        Dim iY2Location As Integer

        Dim rc As ProberController.clsProberController.ErrorCode


        Try
            ' Make sure system successfully initialized.
            If Not gbInit Then
                QueryXYXY = ProberError.NotInit
                Exit Function
            End If

            ' The delay rule is the same in every branch: -1 means miQueryDelay, any value of 0 or
            ' less skips the wait, and a positive value waits that many milliseconds.
            Select Case ptProber
                Case ProberType.ProberTHP
                    'issue delay command
                    If iDelay = -1 Then
                        iDelayLocal = miQueryDelay
                    Else
                        iDelayLocal = iDelay
                    End If
                    If iDelayLocal > 0 Then
                        Thread.Sleep(iDelayLocal)
                    End If

                    ' Each axis is read and converted before the next, and the first failing read
                    ' returns at once, leaving the later arguments unchanged.
                    ErrorCode = QueryMotorSteps(miXMotor, dX1Location, False, False)
                    If ErrorCode <> ProberError.None Then
                        QueryXYXY = ErrorCode
                        Exit Function
                    End If
                    ' The encoder correction is applied to the raw step count before unit
                    ' conversion.
                    dX1Location = dX1Location * (1 + mdEncoderXCorrection)
                    ' The same XY query factor converts every axis, and both stages use it.
                    dX1Location = StepsToMicrons(dX1Location, mdXYQueryResolutionFactor, False)
                    ErrorCode = QueryMotorSteps(miYMotor, dY1Location, False, False)
                    If ErrorCode <> ProberError.None Then
                        QueryXYXY = ErrorCode
                        Exit Function
                    End If
                    dY1Location = dY1Location * (1 + mdEncoderYCorrection)
                    dY1Location = StepsToMicrons(dY1Location, mdXYQueryResolutionFactor, False)

                    ErrorCode = QueryMotorSteps(miX2Motor, dX2Location, False, False)
                    If ErrorCode <> ProberError.None Then
                        QueryXYXY = ErrorCode
                        Exit Function
                    End If
                    dX2Location = dX2Location * (1 + mdEncoderX2Correction)
                    dX2Location = StepsToMicrons(dX2Location, mdXYQueryResolutionFactor, False)

                    ErrorCode = QueryMotorSteps(miY2Motor, dY2Location, False, False)
                    If ErrorCode <> ProberError.None Then
                        QueryXYXY = ErrorCode
                        Exit Function
                    End If
                    dY2Location = dY2Location * (1 + mdEncoderY2Correction)
                    dY2Location = StepsToMicrons(dY2Location, mdXYQueryResolutionFactor, False)

                    ' True marks stage 1 and False stage 2, so each pair gets the calibration for
                    ' its own stage in mpsSlot.
                    CalAdjustQuery(dX1Location, dY1Location, True, mpsSlot)
                    CalAdjustQuery(dX2Location, dY2Location, False, mpsSlot)

                    ' With bX2Y2 = True the caller receives stage 2 in its own frame instead.
                    If Not bX2Y2 Then
                        ConvertXY2ToXY1(dX2Location, dY2Location, bProbe)
                    End If


                ' HF returns raw encoder counts with no correction, calibration or frame
                ' conversion, so its units differ from the THP and DH2 results.
                Case ProberType.ProberAccessHF
                    'issue delay command
                    If iDelay = -1 Then
                        iDelayLocal = miQueryDelay
                    Else
                        iDelayLocal = iDelay
                    End If
                    If iDelayLocal > 0 Then
                        ' The controller failure text goes through HarwareErrorText, and the
                        ' caller receives QueryInvalid.
                        rc = pcProber.ControllerDelay(iDelayLocal)
                        If rc <> ProberController.clsProberController.ErrorCode.Success Then
                            HarwareErrorText(rc)
                            QueryXYXY = ProberError.QueryInvalid
                            Exit Function
                        End If
                    End If


                    ' HF reads stage 2 through miRMotor and miSMotor rather than the X2/Y2 motor
                    ' fields.
                    rc = pcProber.EncoderQuery(miXMotor, iXLocation, miYMotor, iYLocation, miRMotor, iX2Location, miSMotor, iY2Location)
                    If rc <> ProberController.clsProberController.ErrorCode.Success Then
                        HarwareErrorText(rc)
                        QueryXYXY = ProberError.QueryInvalid
                        Exit Function
                    End If
                    ' Integer counts are widened to Double without scaling.
                    dX1Location = iXLocation
                    dY1Location = iYLocation

                    dX2Location = iX2Location
                    dY2Location = iY2Location


                ' DH2 reads all four encoders in one controller call and then applies the same
                ' calibration and conversion as THP.
                Case ProberType.ProberDH2
                    'both X1 and X2 are on one slot, slot1, and both
                    'Y1 and Y2 are on the second slot, slot2
                    'So X1 and X2 query are same corresponding position
                    'so are Y1 and Y2
                    'issue delay command
                    If iDelay = -1 Then
                        iDelayLocal = miQueryDelay
                    Else
                        iDelayLocal = iDelay
                    End If
                    If iDelayLocal > 0 Then
                        rc = pcProber.ControllerDelay(iDelayLocal)
                        If rc <> ProberController.clsProberController.ErrorCode.Success Then
                            HarwareErrorText(rc)
                            QueryXYXY = ProberError.QueryInvalid
                            Exit Function
                        End If
                    End If

                    ' Unlike HF, DH2 reads stage 2 through miX2Motor and miY2Motor.
                    rc = pcProber.EncoderQuery(miXMotor, iXLocation, miYMotor, iYLocation, miX2Motor, iX2Location, miY2Motor, iY2Location)
                    If rc <> ProberController.clsProberController.ErrorCode.Success Then
                        HarwareErrorText(rc)
                        QueryXYXY = ProberError.QueryInvalid
                        Exit Function
                    End If
                    dX1Location = iXLocation
                    dY1Location = iYLocation

                    dX2Location = iX2Location
                    dY2Location = iY2Location

                    ' Calibration runs on raw encoder counts here, with no step-to-micron
                    ' conversion beforehand.
                    CalAdjustQuery(dX1Location, dY1Location, True, mpsSlot)
                    CalAdjustQuery(dX2Location, dY2Location, False, mpsSlot)

                    If Not bX2Y2 Then
                        ConvertXY2ToXY1(dX2Location, dY2Location, bProbe)
                    End If


                ' These types leave the arguments unchanged.
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberAccess2NMC

                ' Only stage 1 is filled; X2 and Y2 keep what the caller passed in.
                Case Else
                    ErrorCode = QueryXY(dX1Location, dY1Location, False)
            End Select

            ' For the THP branch this is the last read's code.
            QueryXYXY = ErrorCode

        Catch ex As Exception

            gLastErrorInfo = "Query XYXY Error: " + ex.Message
            QueryXYXY = ProberError.SoftwareError

        End Try

    End Function


    ''' <summary>
    ''' Reads both stages' positions for calibration, but only if sSecure matches a fixed key; a
    ''' mismatch returns ProberError.Calibration without touching the hardware. It follows the same
    ''' per-type reads as QueryXYXY, but it never waits first and never applies CalAdjustQuery or
    ''' ConvertXY2ToXY1, so each stage is reported in its own uncalibrated frame.
    ''' </summary>
    Function QueryXYXYCal(ByVal sSecure As String, ByRef dX1Location As Double, ByRef dY1Location As Double, ByRef dX2Location As Double, ByRef dY2Location As Double) As ProberError

        Dim ErrorCode As ProberError
        Dim sReply As String = ""
        Dim iXLocation As Integer
        Dim iYLocation As Integer
        Dim iX2Location As Integer
        Dim iY2Location As Integer
        Dim rc As ProberController.clsProberController.ErrorCode


        Try
            ' Make sure system successfully initialized.
            If Not gbInit Then
                QueryXYXYCal = ProberError.NotInit
                Exit Function
            End If


            ' The key is checked after gbInit, so an uninitialised prober reports NotInit even
            ' when the key is wrong.
            If sSecure <> "MFGRV1" Then
                QueryXYXYCal = ProberError.Calibration
                Exit Function
            End If


            ' The dispatch mirrors QueryXYXY without the delay, calibration and conversion steps.
            Select Case ptProber
                Case ProberType.ProberTHP

                    ' For THP the encoder correction and query factor are still applied, so the
                    ' values are in microns, just uncalibrated.
                    ErrorCode = QueryMotorSteps(miXMotor, dX1Location, False, False)
                    If ErrorCode <> ProberError.None Then
                        QueryXYXYCal = ErrorCode
                        Exit Function
                    End If
                    dX1Location = dX1Location * (1 + mdEncoderXCorrection)
                    dX1Location = StepsToMicrons(dX1Location, mdXYQueryResolutionFactor, False)
                    ErrorCode = QueryMotorSteps(miYMotor, dY1Location, False, False)
                    If ErrorCode <> ProberError.None Then
                        QueryXYXYCal = ErrorCode
                        Exit Function
                    End If
                    dY1Location = dY1Location * (1 + mdEncoderYCorrection)
                    dY1Location = StepsToMicrons(dY1Location, mdXYQueryResolutionFactor, False)

                    ErrorCode = QueryMotorSteps(miX2Motor, dX2Location, False, False)
                    If ErrorCode <> ProberError.None Then
                        QueryXYXYCal = ErrorCode
                        Exit Function
                    End If
                    dX2Location = dX2Location * (1 + mdEncoderX2Correction)
                    dX2Location = StepsToMicrons(dX2Location, mdXYQueryResolutionFactor, False)
                    ErrorCode = QueryMotorSteps(miY2Motor, dY2Location, False, False)
                    If ErrorCode <> ProberError.None Then
                        QueryXYXYCal = ErrorCode
                        Exit Function
                    End If
                    dY2Location = dY2Location * (1 + mdEncoderY2Correction)
                    dY2Location = StepsToMicrons(dY2Location, mdXYQueryResolutionFactor, False)


                ' The HF read is identical to QueryXYXY's, since that method also skips
                ' calibration for HF.
                Case ProberType.ProberAccessHF
                    rc = pcProber.EncoderQuery(miXMotor, iXLocation, miYMotor, iYLocation, miRMotor, iX2Location, miSMotor, iY2Location)
                    If rc <> ProberController.clsProberController.ErrorCode.Success Then
                        HarwareErrorText(rc)
                        QueryXYXYCal = ProberError.QueryInvalid
                        Exit Function
                    End If
                    dX1Location = iXLocation
                    dY1Location = iYLocation

                    dX2Location = iX2Location
                    dY2Location = iY2Location

                ' The DH2 results are the raw encoder counts, without the slot calibration
                ' QueryXYXY adds.
                Case ProberType.ProberDH2
                    'both X1 and X2 are on one slot, slot1, and both
                    'Y1 and Y2 are on the second slot, slot2

                    rc = pcProber.EncoderQuery(miXMotor, iXLocation, miYMotor, iYLocation, miX2Motor, iX2Location, miY2Motor, iY2Location)
                    If rc <> ProberController.clsProberController.ErrorCode.Success Then
                        HarwareErrorText(rc)
                        QueryXYXYCal = ProberError.QueryInvalid
                        Exit Function
                    End If
                    dX1Location = iXLocation
                    dY1Location = iYLocation

                    dX2Location = iX2Location
                    dY2Location = iY2Location


                ' No reading is made for these types.
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberAccess2NMC

                ' The fallback fills only stage 1, as in QueryXYXY.
                Case Else
                    ErrorCode = QueryXY(dX1Location, dY1Location, False)
            End Select

            ' The code from the THP reads or the fallback read is returned.
            QueryXYXYCal = ErrorCode

        Catch ex As Exception

            gLastErrorInfo = "Query XYXY Cal Error: " + ex.Message
            QueryXYXYCal = ProberError.SoftwareError

        End Try

    End Function

#End Region

End Class
