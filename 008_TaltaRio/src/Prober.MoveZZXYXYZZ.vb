#Region " Imports "

Imports System.IO.Ports
Imports System.Threading
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Drawing

#End Region

Partial Public Class Prober

#Region " Variables "

    '---Store The Motor Number For Each Axis

    '---Travel Distances For The Axes

    '---Single Axis Query Delay

    '---Encoder Resolution Error Correction

    '---Indicates Whether The Prober Is Initialized

    '---Stores The Last Error Information

    '---Flag For Enabled Z1 Axis

    '---Flag For Enabled Z2 Axis

    '---Indicates Accuracy Errors

#End Region

#Region " Query Methods "

    ''' <summary>
    ''' Returns the controller's digital input word, read as hexadecimal text, in sInput as Y/N
    ''' flags with the highest bit first. Only the listed prober types query the hardware; for
    ''' any other type sInput is left unchanged and None is returned.
    ''' </summary>
    Public Function QueryDigitalInput(ByRef sInput As String) As ProberError
        Try

            ' Every public method here checks this first and returns NotInit before any
            ' hardware call.
            If Not gbInit Then
                Return ProberError.NotInit
            End If

            Select Case ptProber
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    Dim eHWErrorNumber As ProberController.clsProberController.ErrorCode
                    Dim sResult As String
                    Dim bDigital As Short

                    sResult = ""
                    ' A non-zero ErrorCode is passed to HarwareErrorText and the caller gets
                    ' QueryInvalid, with sInput untouched.
                    eHWErrorNumber = pcProber.QueryDigitalInput(sResult)
                    If eHWErrorNumber Then
                        HarwareErrorText(eHWErrorNumber)
                        Return ProberError.QueryInvalid
                    End If

                    ' Example: "A5" parses to 165, becomes "10100101" and then "YNYNNYNY".
                    ' Base-16 Int16 parsing reads values from 8000 up as negative, whose
                    ' binary text has 16 digits. Text longer than four hex digits throws
                    ' OverflowException, and non-hex text throws FormatException; both end in
                    ' SoftwareError.
                    bDigital = Convert.ToInt16(sResult, 16)
                    sResult = Convert.ToString(bDigital, 2)
                    ' PadLeft only widens to 8 characters and never cuts. "5" gives "101",
                    ' padded to "     101" and then "NNNNNYNY", so leading blanks become N
                    ' just like zeros.
                    sInput = sResult.PadLeft(8)
                    sInput = sInput.Replace(" ", "N")
                    sInput = sInput.Replace("0", "N")
                    sInput = sInput.Replace("1", "Y")
            End Select

            Return ProberError.None


        Catch ex As Exception
            ' Any exception, including a parse failure above, is stored with its message and
            ' reported as SoftwareError.
            gLastErrorInfo = "Query Version Error: " & ex.Message
            Return ProberError.SoftwareError
        End Try

    End Function

#End Region

#Region " Move Methods "

    ''' <summary>
    ''' Moves the probes in three phases: raise Z to a height clamped to the slot limit, move
    ''' XY, then lower Z. THP works in distances from queried positions and corrects after each
    ''' phase. HF moves one Z motor, moves X1Y1 by a relative distance and sends X2Y2 to the R
    ''' and S motors, and DH2 sends absolute Z1Z2 and segmented XY moves. Other types fall back
    ''' to MoveZXYZPosition. Only HF uses the P offsets.
    ''' </summary>
    Public Function MoveZZXYXYZZPosition(ByVal dZ1UpMicrons As Double, ByVal dZ2UpMicrons As Double, ByVal dX1Microns As Double, ByVal dY1Microns As Double, ByVal dX2Microns As Double, ByVal dY2Microns As Double, ByVal dZ1DownMicrons As Double, ByVal dZ2DownMicrons As Double, ByVal psSlot As ProberSlot, ByVal bMoveTestProbe As Boolean, ByVal bMoveCommonProbe As Boolean, ByVal dX1Offset As Double, ByVal dY1Offset As Double, ByVal dX2Offset As Double, ByVal dY2Offset As Double, ByVal dXDeltaOffset As Double, ByVal dYDeltaOffset As Double, ByVal dZDeltaOffset As Double, ByVal dP10OffsetX As Double, ByVal dP10OffsetY As Double, ByVal dP10OffsetZ As Double, _
                                          ByVal dP190OffsetX As Double, ByVal dP190OffsetY As Double, ByVal dP190OffsetZ As Double, ByVal dP1180OffsetX As Double, ByVal dP1180OffsetY As Double, ByVal dP1180OffsetZ As Double, ByVal dP1270OffsetX As Double, ByVal dP1270OffsetY As Double, ByVal dP1270OffsetZ As Double, ByVal dP20OffsetX As Double, ByVal dP20OffsetY As Double, ByVal dP20OffsetZ As Double, _
                                          ByVal dP290OffsetX As Double, ByVal dP290OffsetY As Double, ByVal dP290OffsetZ As Double, ByVal dP2180OffsetX As Double, ByVal dP2180OffsetY As Double, ByVal dP2180OffsetZ As Double, ByVal dP2270OffsetX As Double, ByVal dP2270OffsetY As Double, ByVal dP2270OffsetZ As Double) As ProberError

        Dim bAbsolute As Boolean = True
        Dim bSx2 As Boolean
        Dim bSy2 As Boolean

        ' Positions read before the move. THP and DH2 use them as move origins; HF passes them
        ' to CalculateTwoPinPosition and then sends them as travel targets.
        Dim dCurrentX1Location As Double
        Dim dCurrentY1Location As Double
        Dim dCurrentX2Location As Double
        Dim dCurrentY2Location As Double

        ' Z positions from QueryZZ, read only by the THP and DH2 branches.
        Dim dCurrentZ1Location As Double
        Dim dCurrentZ2Location As Double

        Try

            If Not gbInit Then
                Return ProberError.NotInit
            End If

            ' Cleared at the start so that the bracketed step tags appended on failure
            ' describe only this call.
            gLastErrorInfo = ""

            Dim eHWErrorNumber As ProberController.clsProberController.ErrorCode
            Dim sResult As String = ""

            ' THP fills these with relative distances, with X2 computed as current minus
            ' target, the opposite sign to the others. HF reuses dSx1 and dSy1 for the queried
            ' X1Y1 position and then for the X1Y1 move distance.
            Dim dSx1 As Double
            Dim dSx2 As Double
            Dim dSy1 As Double
            Dim dSy2 As Double

            ' Relative Z distances. Only THP uses them: it moves Z by distance and then
            ' corrects to the absolute locations below.
            Dim dDZ1Up As Double
            Dim dDZ1Down As Double
            Dim dDZ2Up As Double
            Dim dDZ2Down As Double

            ' Absolute Z targets. For THP they are current plus distance; for HF and DH2 they
            ' are the clamped request, sent directly.
            Dim dZ1UpLocation As Double
            Dim dZ1DownLocation As Double
            Dim dZ2UpLocation As Double
            Dim dZ2DownLocation As Double

            Dim eResult As ProberError

            ' Z limit for the chosen slot. Z values are accepted from this limit up to 0,
            ' which only makes a range when the limit is 0 or negative.
            Dim dTopOfYTravel As Double


            Select Case ptProber
                Case ProberType.ProberTHP
                    '---These two bits of code assume that EVERY backlash adjustment has been corrected at the 
                    '   previously known location
                    '
                    '---First, get the current software position of the X1Y1X2Y2 axes
                    eResult = QueryXYXY(dCurrentX1Location, dCurrentY1Location, dCurrentX2Location, dCurrentY2Location, False, -1, True)
                    ' Every THP distance below is measured from these four XY values and the
                    ' two Z values queried next.
                    If eResult <> ProberError.None Then Return eResult

                    '---Next, get the current software position of the Z1Z2 axes
                    eResult = QueryZZ(dCurrentZ1Location, dCurrentZ2Location)
                    If eResult <> ProberError.None Then Return eResult

                    '---Get Top Of XY Travel
                    Select Case psSlot
                        Case ProberSlot.Top
                            '---Get Top Of XY Travel
                            dTopOfYTravel = Me.mdMaxZTopTravelMicrons

                        Case ProberSlot.Middle
                            '---Get Top Of XY Travel
                            dTopOfYTravel = Me.mdMaxZMiddleTravelMicrons

                        Case ProberSlot.Bottom
                            '---Get Top Of XY Travel
                            dTopOfYTravel = Me.mdMaxZBottomTravelMicrons

                        Case ProberSlot.Base
                            '---Get Top Of XY Travel
                            dTopOfYTravel = Me.mdMaxZBaseTravelMicrons

                        ' An unrecognised slot leaves a limit of 0, so every Z target below
                        ' collapses to 0.
                        Case Else
                            '---Invalid Axis
                            dTopOfYTravel = 0

                    End Select

                    ' For a disabled Z1 axis the whole request is zeroed. The test probe is
                    ' then driven to 0 in Z and in X1Y1 rather than held still, unless
                    ' bMoveTestProbe is False.
                    If Not Me.gZ1Enabled Then
                        ' make all movements zero
                        dZ1UpMicrons = 0
                        dX1Microns = 0
                        dY1Microns = 0
                        dZ1DownMicrons = 0
                    End If

                    ' For a disabled Z2 axis the zeroed X2Y2 values pass through
                    ' ConvertXY2ToXY1 before the clamping below.
                    If Not Me.gZ2Enabled Then
                        ' make all movements zero
                        dZ2UpMicrons = 0
                        dX2Microns = 0
                        dY2Microns = 0
                        ConvertXY2ToXY1(dX2Microns, dY2Microns, False)
                        dZ2DownMicrons = 0
                    End If

                    ' XY1 uses X1Y1
                    ' XY2 uses X2Y2 - flip Y2
                    '---Calculate The Z1 Distance To Move The Test Probe Up
                    If Not bMoveTestProbe Then
                        ' A test probe that is not moved keeps its current Z as the up
                        ' location, and the down distance is then measured from that height.
                        dDZ1Up = 0
                        dZ1UpLocation = dCurrentZ1Location
                    Else
                        ' The clamp order is: below the slot limit goes to the limit, above 0
                        ' goes to 0, otherwise the request is used. Example: with limit -20000
                        ' and current -3000, a request of -10000 gives dDZ1Up -7000 and up
                        ' location -10000; a request of -25000 gives -17000 and -20000.
                        If dZ1UpMicrons < dTopOfYTravel Then
                            dDZ1Up = dTopOfYTravel - dCurrentZ1Location

                        ElseIf dZ1UpMicrons > 0 Then
                            dDZ1Up = -dCurrentZ1Location

                        Else
                            dDZ1Up = dZ1UpMicrons - dCurrentZ1Location
                        End If

                        '---Find The New Location Of Z1
                        dZ1UpLocation = dCurrentZ1Location + dDZ1Up
                    End If


                    '---Calculate The Z1 Distance To Move The Test Probe Down
                    If dZ1DownMicrons < dTopOfYTravel Then
                        ' The down distance is measured from the up location, not from the
                        ' current position, because the down move starts only after the up
                        ' move and the XY move.
                        dDZ1Down = dTopOfYTravel - dZ1UpLocation

                    ElseIf dZ1DownMicrons > 0 Then
                        dDZ1Down = -dZ1UpLocation

                    Else
                        dDZ1Down = dZ1DownMicrons - dZ1UpLocation
                    End If

                    '---Find The New Location Of Z1
                    dZ1DownLocation = dZ1UpLocation + dDZ1Down


                    '---Calculate The Z2 Distance To Move The Common Probe Up
                    If Not bMoveCommonProbe Then
                        ' Same clamp as Z1, but driven by bMoveCommonProbe and the Z2 request.
                        dDZ2Up = 0
                        dZ2UpLocation = dCurrentZ2Location
                    Else
                        If dZ2UpMicrons < dTopOfYTravel Then
                            dDZ2Up = dTopOfYTravel - dCurrentZ2Location

                        ElseIf dZ2UpMicrons > 0 Then
                            dDZ2Up = -dCurrentZ2Location

                        Else
                            dDZ2Up = dZ2UpMicrons - dCurrentZ2Location
                        End If

                        '---Find The New Location Of Z2
                        dZ2UpLocation = dCurrentZ2Location + dDZ2Up
                    End If


                    '---Calculate The Z2 Distance To Move The Common Probe Down
                    If dZ2DownMicrons < dTopOfYTravel Then
                        ' Down distance for Z2, measured from its up location. It is set to 0
                        ' later if the common probe is not moved.
                        dDZ2Down = dTopOfYTravel - dZ2UpLocation

                    ElseIf dZ2DownMicrons > 0 Then
                        dDZ2Down = -dZ2UpLocation

                    Else
                        dDZ2Down = dZ2DownMicrons - dZ2UpLocation
                    End If

                    '---Find The New Location Of Z2
                    dZ2DownLocation = dZ2UpLocation + dDZ2Down


                    '---Calculate The X1 Distance For THP1 RX Probe
                    If dX1Microns > mdMaxXTravelMicrons + dX1Offset Then
                        ' X1 is clamped to the range 0 to mdMaxXTravelMicrons plus dX1Offset,
                        ' and the clamped target is written back so ValidatePositions and the
                        ' XY move use it. Example: max 100000, offset 500 and request 120000
                        ' give a target of 100500.
                        dSx1 = mdMaxXTravelMicrons + dX1Offset - dCurrentX1Location
                        dX1Microns = mdMaxXTravelMicrons + dX1Offset

                    ElseIf dX1Microns < 0 Then
                        dSx1 = -dCurrentX1Location
                        dX1Microns = 0

                    Else
                        dSx1 = dX1Microns - dCurrentX1Location
                    End If

                    '---Calculate The Y1 Distance For THP1 RY Probe
                    If dY1Microns > mdMaxYTravelMicrons - dY1Offset Then
                        ' The Y1 upper bound subtracts dY1Offset, while the Y2 bound below
                        ' adds dY2Offset.
                        dSy1 = mdMaxYTravelMicrons - dY1Offset - dCurrentY1Location
                        dY1Microns = mdMaxYTravelMicrons - dY1Offset

                    ElseIf dY1Microns < 0 Then
                        dSy1 = -dCurrentY1Location
                        dY1Microns = 0

                    Else
                        dSy1 = dY1Microns - dCurrentY1Location
                    End If

                    '---Calculate The X2 Distance For THP1 RX Probe
                    If dX2Microns > mdMaxXTravelMicrons + dX2Offset Then
                        ' The X2 segment is current minus target, the reverse of dSx1; with
                        ' current 3000 and target 8000 it is -5000. The X2 target itself is
                        ' clamped the same way as X1.
                        dSx2 = dCurrentX2Location - (mdMaxXTravelMicrons + dX2Offset)
                        dX2Microns = mdMaxXTravelMicrons + dX2Offset

                    ElseIf dX2Microns < 0 Then
                        dSx2 = dCurrentX2Location
                        dX2Microns = 0

                    Else
                        dSx2 = dCurrentX2Location - dX2Microns
                    End If

                    '---Calculate The Y2 Distance For THP1 RY Probe
                    If dY2Microns > mdMaxYTravelMicrons + dY2Offset Then
                        ' The Y2 segment uses target minus current, like Y1.
                        dSy2 = mdMaxYTravelMicrons + dY2Offset - dCurrentY2Location
                        dY2Microns = mdMaxYTravelMicrons + dY2Offset

                    ElseIf dY2Microns < 0 Then
                        dSy2 = -dCurrentY2Location
                        dY2Microns = 0

                    Else
                        dSy2 = dY2Microns - dCurrentY2Location
                    End If

                    '---Move The Common Probe Up
                    eResult = MoveZZDistance(dDZ1Up, dDZ2Up, False)
                    ' Both probes go up in one relative call before any XY travel; a probe
                    ' that is not moved has a distance of 0.
                    If eResult <> ProberError.None Then
                        gLastErrorInfo = gLastErrorInfo & "[Move ZZ Up]"
                        Return eResult
                    End If
                    ' CorrectZZ is given the absolute up locations the move was meant to
                    ' reach, so the XY phase starts from corrected Z positions.
                    eResult = CorrectZZ(dZ1UpLocation, dZ2UpLocation)
                    If eResult <> ProberError.None Then
                        gLastErrorInfo = gLastErrorInfo & "[Correct ZZ Up]"
                        Return eResult
                    End If

                    '---Move XY
                    If ValidatePositions(dX1Microns, dY1Microns, dX2Microns, dY2Microns) Then
                        ' Validation sees the clamped targets before probes that stay still
                        ' are switched back to their current XY, so their start and end points
                        ' are equal.
                        If Not bMoveTestProbe Then
                            dX1Microns = dCurrentX1Location
                            dY1Microns = dCurrentY1Location
                        End If
                        If Not bMoveCommonProbe Then
                            dX2Microns = dCurrentX2Location
                            dY2Microns = dCurrentY2Location
                        End If

                        ' Each probe is given as a start pair and an end pair, and CorrectXYXY
                        ' then targets the same end points.
                        eResult = MoveXYXYSegments(dCurrentX1Location, dCurrentY1Location, dX1Microns, dY1Microns, _
                                                 dCurrentX2Location, _
                                                 dCurrentY2Location, _
                                                 dX2Microns, _
                                                 dY2Microns)
                        If eResult <> ProberError.None Then
                            gLastErrorInfo = gLastErrorInfo & "[Move XYXY Segments]"
                            Return eResult
                        End If

                        eResult = CorrectXYXY(dX1Microns, dY1Microns, dX2Microns, dY2Microns, Nothing, True, True, True)
                        If eResult <> ProberError.None Then
                            gLastErrorInfo = gLastErrorInfo & "[Correct XYXY]"
                            Return eResult
                        End If

                        '---Move The Common Probe And Test Probe Down
                        If Not bMoveTestProbe Then
                            ' A probe that is not moved gets no down distance.
                            dDZ1Down = 0
                        End If
                        If Not bMoveCommonProbe Then
                            dDZ2Down = 0
                        End If
                        eResult = MoveZZDistance(dDZ1Down, dDZ2Down, False)
                        If eResult <> ProberError.None Then
                            gLastErrorInfo = gLastErrorInfo & "[Move ZZ Down]"
                            Return eResult
                        End If

                        eResult = CorrectZZ(dZ1DownLocation, dZ2DownLocation)
                        If eResult <> ProberError.None Then
                            gLastErrorInfo = gLastErrorInfo & "[Correct ZZ Down]"
                            Return eResult
                        End If

                        ' If the first Acknowledge fails it is retried once; only a second
                        ' failure is returned, and the first result is discarded.
                        eResult = Acknowledge()
                        If eResult <> ProberError.None Then

                            '---At Accuracy Changeover Time You Can Get Acknowledge Error
                            eResult = Acknowledge()
                            If eResult <> ProberError.None Then
                                Return eResult
                            End If
                        End If
                    Else
                        ' When validation fails, the probes stay at the up height with no XY
                        ' or down move. The modal box must be closed before InvalidPositions
                        ' is returned.
                        MsgBox("X1: " & (dSx1 + dCurrentX1Location).ToString() & " Y1: " & (dSy1 + dCurrentY1Location).ToString() & " X2: " & (dCurrentX2Location - dSx2).ToString() & " Y2: " & (dCurrentY2Location + dSy2).ToString(), MsgBoxStyle.OkOnly, "Validate Positions")

                        '---The Movent Must Be Done Using Segments(Sx1, Sy1, Sx2, Sy2)

                        Return ProberError.InvalidPositions
                    End If

                ' HF uses only miZMotor for Z. The Z2 values, the two probe flags and the
                ' axis-enable flags do not affect this branch.
                Case ProberType.ProberAccessHF
                    '---Setup the values
                    Select Case psSlot
                        Case ProberSlot.Top
                            dTopOfYTravel = mdMaxZTopTravelMicrons
                        Case ProberSlot.Middle
                            dTopOfYTravel = mdMaxZMiddleTravelMicrons
                        Case ProberSlot.Bottom
                            dTopOfYTravel = mdMaxZBottomTravelMicrons
                        Case ProberSlot.Base
                            dTopOfYTravel = mdMaxZBaseTravelMicrons
                        Case Else
                            dTopOfYTravel = 0
                    End Select

                    '---Calculate The Probe Z1 Distance To Move UP
                    If dZ1UpMicrons < dTopOfYTravel Then
                        dZ1UpLocation = dTopOfYTravel

                    ElseIf dZ1UpMicrons > 0 Then
                        dZ1UpLocation = 0

                    Else
                        dZ1UpLocation = dZ1UpMicrons
                    End If

                    '---Move Top Of Y
                    eHWErrorNumber = pcProber.TravelPosition(gbAccuracyErrors, _
                        miZMotor, CInt(dZ1UpLocation), _
                        -1, 0, -1, 0, -1, 0)
                    ' TravelPosition takes four motor and position pairs, with unused pairs
                    ' passed as -1 and 0. CInt rounds halves to even, and a value outside the
                    ' Integer range throws OverflowException, which ends as SoftwareError.
                    If eHWErrorNumber Then
                        HarwareErrorText(eHWErrorNumber)
                        gLastErrorInfo = gLastErrorInfo & "[Travel ZZ Up]"
                        Return ProberError.Hardware
                    End If

                    '---Calculate The Move XY Motors To Perform The Calculate Move From X1Y1X2Y2
                    eResult = CalculateTwoPinPosition(dX1Microns, dY1Microns, dX2Microns, dY2Microns, _
                                                         dX1Offset, dY1Offset, dX2Offset, dY2Offset, _
                                                         dXDeltaOffset, dYDeltaOffset, dZDeltaOffset, _
                                                         dP10OffsetX, dP10OffsetY, dP10OffsetZ, _
                                                         dP190OffsetX, dP190OffsetY, dP190OffsetZ, _
                                                         dP1180OffsetX, dP1180OffsetY, dP1180OffsetZ, _
                                                         dP1270OffsetX, dP1270OffsetY, dP1270OffsetZ, _
                                                         dP20OffsetX, dP20OffsetY, dP20OffsetZ, _
                                                         dP290OffsetX, dP290OffsetY, dP290OffsetZ, _
                                                         dP2180OffsetX, dP2180OffsetY, dP2180OffsetZ, _
                                                         dP2270OffsetX, dP2270OffsetY, dP2270OffsetZ, _
                                                         dCurrentX1Location, dCurrentY1Location, dCurrentX2Location, dCurrentY2Location, sResult)
                    ' CalculateTwoPinPosition works from the requested X1Y1X2Y2, the probe
                    ' offsets and the per-angle P offsets. The four dCurrent values passed
                    ' last are the ones later sent as travel targets.
                    If eResult <> ProberError.None Then
                        HarwareErrorText(eHWErrorNumber)
                        gLastErrorInfo = gLastErrorInfo & "[Calculate Two Pin]"
                        Return eResult
                    End If

                    ' Assumes that backlash adjustments have been done when
                    ' the Accuracy mode was changed

                    '---Ensure That The Motors Are Engaged And In The Known Position
                    eHWErrorNumber = pcProber.MotorStatus(miRMotor, bSx2, bSy2)
                    ' bSx2 and bSy2 are reused here as MotorStatus outputs. A true bSx2 is
                    ' read as a motor alarm, and the move stops with a message asking for a
                    ' prober home.
                    If eHWErrorNumber Then
                        HarwareErrorText(eHWErrorNumber)
                        Return ProberError.Hardware
                    End If
                    If bSx2 Then
                        gLastErrorInfo = "Rotation Motor Alarm. Perform a Prober Home."
                        Return ProberError.Hardware
                    End If
                    eHWErrorNumber = pcProber.MotorStatus(miSMotor, bSx2, bSy2)
                    If eHWErrorNumber Then
                        HarwareErrorText(eHWErrorNumber)
                        Return ProberError.Hardware
                    End If
                    If bSx2 Then
                        gLastErrorInfo = "Spacing Motor Alarm. Perform a Prober Home."
                        Return ProberError.Hardware
                    End If

                    '---Not not needed in HF for 20080519
                    '---1/29/09 Need for Flip Probes
                    If bAbsolute = True Then
                        '---Query The Current X1Y1X2Y2 Location
                        eResult = QueryXYXY(dSx1, dSy1, dSx2, dSx2, False, -1, True)
                        ' Only dSx1 and dSy1 from this query are used afterwards.
                        If eResult <> ProberError.None Then
                            HarwareErrorText(eHWErrorNumber)
                            gLastErrorInfo = gLastErrorInfo & "[Query XYXY]"
                            Return eResult
                        End If

                        '---Calculate The Move Distance
                        dSx1 = dCurrentX1Location - dSx1
                        ' Turns the queried position into a relative distance: target minus
                        ' current. Example: a target of 40000 from 32500 gives 7500.
                        dSy1 = dCurrentY1Location - dSy1
                        ' special handling here for HF, since the Backlash adjust when the status
                        ' changes them moves the motor to an incorrect position for the HF part.
                        eResult = MoveHFDistance(dSx1, dSy1)
                        ' X1Y1 reach their target through the relative MoveHFDistance, while
                        ' the R and S motors below go to absolute positions.
                        If eResult <> ProberError.None Then
                            Return eResult
                        End If
                        ' Only the R and S motors move here; the other two pairs are unused.
                        eHWErrorNumber = pcProber.TravelPosition(gbAccuracyErrors, _
                              miRMotor, CInt(dCurrentX2Location), miSMotor, CInt(dCurrentY2Location), _
                              -1, 0, -1, 0)
                        If eHWErrorNumber Then
                            HarwareErrorText(eHWErrorNumber)
                            gLastErrorInfo = gLastErrorInfo & "[Move XYXY]"
                            Return ProberError.Hardware
                        End If
                    Else
                        eHWErrorNumber = pcProber.TravelPosition(gbAccuracyErrors, _
                              miXMotor, CInt(dCurrentX1Location), miYMotor, CInt(dCurrentY1Location), _
                              miRMotor, CInt(dCurrentX2Location), miSMotor, CInt(dCurrentY2Location))
                        If eHWErrorNumber Then
                            HarwareErrorText(eHWErrorNumber)
                            gLastErrorInfo = gLastErrorInfo & "[Move XYXY]"
                            Return ProberError.Hardware
                        End If
                    End If

                    '---Find The New X1Y1 Location
                    eResult = QueryXYXY(dCurrentX1Location, dCurrentY1Location, dCurrentX2Location, dCurrentY2Location, False, -1, True)
                    ' The XY positions are read again before the Z down move.
                    If eResult <> ProberError.None Then
                        HarwareErrorText(eHWErrorNumber)
                        gLastErrorInfo = gLastErrorInfo & "[Query XYXY]"
                        Return eResult
                    End If

                    '---Calculate The Move Distance For Z
                    If dZ1DownMicrons < dTopOfYTravel Then
                        ' The down target comes from clamping dZ1DownMicrons to the limit
                        ' and 0, the same way as the up target.
                        dZ1DownLocation = dTopOfYTravel

                    ElseIf dZ1DownMicrons > 0 Then
                        dZ1DownLocation = 0

                    Else
                        dZ1DownLocation = dZ1DownMicrons
                    End If

                    '---No Acknowledge. The Acknowledge Is Done After Z2 Moves
                    eHWErrorNumber = pcProber.TravelPosition(gbAccuracyErrors, _
                        miZMotor, CInt(dZ1DownLocation), _
                        -1, 0, -1, 0, -1, 0)
                    ' HF sends no Acknowledge here, and the method then returns the eResult of
                    ' the last QueryXYXY.
                    If eHWErrorNumber Then
                        LogtoFile("Z Down Error")
                        HarwareErrorText(eHWErrorNumber)
                        gLastErrorInfo = gLastErrorInfo & "[Travel ZZ Down]"
                        Return ProberError.Hardware
                    End If

                ' DH2 sends absolute Z1Z2 targets and runs the segmented XY move without the
                ' correction steps that THP uses.
                Case ProberType.ProberDH2
                    '---Query The X1Y1X2Y2 Travel Position
                    eResult = QueryXYXY(dCurrentX1Location, dCurrentY1Location, dCurrentX2Location, dCurrentY2Location, False, -1, True)
                    If eResult <> ProberError.None Then
                        HarwareErrorText(eHWErrorNumber)
                        gLastErrorInfo = gLastErrorInfo & "[Query XYXY]"
                        Return eResult
                    End If

                    '---Query The Z1Z2 Travel Position
                    eResult = QueryZZ(dCurrentZ1Location, dCurrentZ2Location)
                    If eResult <> ProberError.None Then
                        HarwareErrorText(eHWErrorNumber)
                        gLastErrorInfo = gLastErrorInfo & "[Query ZZ]"
                        Return eResult
                    End If

                    '---Get Top Of XY Travel
                    Select Case psSlot
                        Case ProberSlot.Top
                            '---Get Top Of XY Travel
                            dTopOfYTravel = Me.mdMaxZTopTravelMicrons

                        Case ProberSlot.Middle
                            '---Get Top Of XY Travel
                            dTopOfYTravel = Me.mdMaxZMiddleTravelMicrons

                        Case ProberSlot.Bottom
                            '---Get Top Of XY Travel
                            dTopOfYTravel = Me.mdMaxZBottomTravelMicrons

                        Case ProberSlot.Base
                            '---Get Top Of XY Travel
                            dTopOfYTravel = Me.mdMaxZBaseTravelMicrons

                        Case Else
                            '---Invalid Axis
                            dTopOfYTravel = 0

                    End Select

                    '---Calculate The Probe Z1 Distance To Move Up
                    If Not bMoveTestProbe Then
                        ' A probe that is not moved is sent its current Z, so the absolute
                        ' move leaves it in place.
                        dZ1UpLocation = dCurrentZ1Location
                    Else
                        If dZ1UpMicrons < dTopOfYTravel Then
                            dZ1UpLocation = dTopOfYTravel

                        ElseIf dZ1UpMicrons > 0 Then
                            dZ1UpLocation = 0

                        Else
                            dZ1UpLocation = dZ1UpMicrons
                        End If
                    End If

                    '---Calculate The Common Probe Z2 Distance To Move Up
                    If Not bMoveCommonProbe Then
                        dZ2UpLocation = dCurrentZ2Location
                    Else
                        If dZ2UpMicrons < dTopOfYTravel Then
                            dZ2UpLocation = dTopOfYTravel

                        ElseIf dZ2UpMicrons > 0 Then
                            dZ2UpLocation = 0

                        Else
                            dZ2UpLocation = dZ2UpMicrons
                        End If
                    End If

                    '---Move Top Of Y
                    eHWErrorNumber = pcProber.TravelPosition(gbAccuracyErrors, _
                        miZMotor, CInt(dZ1UpLocation), _
                        miZ2Motor, CInt(dZ2UpLocation), _
                        -1, 0, -1, 0)

                    ' Both Z motors go up in one absolute TravelPosition call before any XY
                    ' travel.
                    If eHWErrorNumber Then
                        HarwareErrorText(eHWErrorNumber)

                        gLastErrorInfo = gLastErrorInfo & "[Travel ZZ Up]"

                        Return ProberError.Hardware
                    End If

                    '---Move XY
                    If ValidatePositions(dX1Microns, dY1Microns, dX2Microns, dY2Microns) Then
                        '---Assign The Current Value To The Axis Which Is Not Moved
                        If Not bMoveTestProbe Then
                            dX1Microns = dCurrentX1Location
                            dY1Microns = dCurrentY1Location
                        End If
                        ' When validation passes, a probe that stays still is sent its current
                        ' XY.
                        If Not bMoveCommonProbe Then
                            dX2Microns = dCurrentX2Location
                            dY2Microns = dCurrentY2Location
                        End If

                        ' Same segmented XY move as THP, but no CorrectXYXY follows it.
                        eResult = MoveXYXYSegments(dCurrentX1Location, dCurrentY1Location, dX1Microns, dY1Microns, _
                                                 dCurrentX2Location, _
                                                 dCurrentY2Location, _
                                                 dX2Microns, _
                                                 dY2Microns)
                        If eResult <> ProberError.None Then
                            HarwareErrorText(eHWErrorNumber)

                            gLastErrorInfo = gLastErrorInfo & "[Move XYXY Segments]"

                            Return eResult
                        End If


                        '---Calculate The Z1 And Z2 Up Distance To Move Down For Test Probe
                        If Not bMoveTestProbe Then
                            ' The down targets clamp the down request to the limit and 0,
                            ' as the up targets do. A probe that is
                            ' not moved goes back to its queried Z.
                            dZ1DownLocation = dCurrentZ1Location
                        Else
                            If dZ1DownMicrons < dTopOfYTravel Then
                                dZ1DownLocation = dTopOfYTravel

                            ElseIf dZ1DownMicrons > 0 Then
                                dZ1DownLocation = 0

                            Else
                                dZ1DownLocation = dZ1DownMicrons
                            End If
                        End If

                        '---Calculate The Z1 And Z2 Up Distance To Move Down For Common Probe
                        If Not bMoveCommonProbe Then
                            dZ2DownLocation = dCurrentZ2Location
                        Else
                            If dZ2DownMicrons < dTopOfYTravel Then
                                dZ2DownLocation = dTopOfYTravel

                            ElseIf dZ2DownMicrons > 0 Then
                                dZ2DownLocation = 0

                            Else
                                dZ2DownLocation = dZ2DownMicrons
                            End If
                        End If

                        '---Make The ZZ Move
                        eHWErrorNumber = pcProber.TravelPosition(gbAccuracyErrors, _
                            miZMotor, CInt(dZ1DownLocation), _
                            miZ2Motor, CInt(dZ2DownLocation), _
                            -1, 0, -1, 0)
                        ' The absolute ZZ down move ends the DH2 sequence; no Acknowledge is
                        ' sent.
                        If eHWErrorNumber Then
                            HarwareErrorText(eHWErrorNumber)

                            gLastErrorInfo = gLastErrorInfo & "[Travel ZZ Down]"

                            Return ProberError.Hardware
                        End If

                    Else
                        ' dSx1 to dSy2 are never set in this branch, so the box shows the
                        ' positions read at the start.
                        MsgBox("X1: " & (dSx1 + dCurrentX1Location).ToString() & " Y1: " & (dSy1 + dCurrentY1Location).ToString() & " X2: " & (dCurrentX2Location + dSx2).ToString() & " Y2: " & (dCurrentY2Location + dSy2).ToString(), MsgBoxStyle.OkOnly, "Validate Positions")

                        '---The Movent Must Be Done Using Segments(Sx1, Sy1, Sx2, Sy2)

                        Return ProberError.InvalidPositions
                    End If

                Case Else
                    ' Other prober types receive only the Z1 up, X1, Y1 and Z1 down values
                    ' with the slot. The probe flags, the Z2 and X2Y2 values and all offsets
                    ' are dropped.
                    Return MoveZXYZPosition(dZ1UpMicrons, dX1Microns, dY1Microns, dZ1DownMicrons, psSlot)

            End Select

            ' THP reaches here with the Acknowledge result, and HF with the result of its last
            ' query.
            Return eResult

        Catch ex As Exception
            ' Any exception, including OverflowException from CInt, replaces the step tags
            ' with this message and is reported as SoftwareError.
            gLastErrorInfo = "Move ZZXYXYZZ Position Error: " & ex.Message
            Return ProberError.SoftwareError
        End Try

    End Function

    '---New Method To Use Either Bi Direction Backlash Adjust
    '   Or One Direction Backlash Adjust
    Private Function BacklashAdjust(ByVal dXLocation As Double, ByVal dYLocation As Double) As ProberError

        ' Queries the first probe's XY and, for each axis whose target lies below the current
        ' position, makes one relative move that ends 5000 short of the target on the zero
        ' side. Reaching the target afterwards therefore takes a move away from zero.
        Dim dSx1 As Double
        Dim dSy1 As Double

        Dim dMoveX As Double
        Dim dMoveY As Double

        Dim dCurrentX1Location As Double
        Dim dCurrentY1Location As Double
        Dim eHWErrorNumber As ProberController.clsProberController.ErrorCode

        Try
            '---Just need XY self acknowledge
            Dim iBacklashXSteps As Double = 5000
            ' Overshoot applied on the side toward zero, in the same units as the queried
            ' positions.
            Dim iBacklashYSteps As Double = 5000

            Dim eResult As ProberError

            '---Query The Current X1Y1X2Y2 Location
            eResult = QueryXYXY(dCurrentX1Location, dCurrentY1Location, dSx1, dSy1, False, -1, True)
            ' Only X1 and Y1 are adjusted; the X2Y2 results land in dSx1 and dSy1 and are not
            ' read.
            If eResult <> ProberError.None Then
                HarwareErrorText(eHWErrorNumber)

                gLastErrorInfo = gLastErrorInfo & "[Query XYXY]"

                Return eResult
            End If

            '---Calculate The Move Distance
            dMoveX = 0
            dMoveY = 0

            ' Only a target below the current position causes a move; an equal target leaves
            ' the axis still. Example: current 20000 and target 12000 give -13000, landing at
            ' 7000; a target of 3000 gives -20000, landing at 0.
            If dCurrentX1Location > dXLocation Then
                '---Move Away From Zero
                If dXLocation > iBacklashXSteps Then
                    ' The extra 5000 past the target is used only when the target is above
                    ' 5000; otherwise the axis goes to 0, so it never goes below zero.
                    dMoveX = dXLocation - dCurrentX1Location - iBacklashXSteps
                Else
                    dMoveX = -dCurrentX1Location
                End If

            ElseIf dCurrentX1Location = dXLocation Then
                '---Move No Change
                dMoveX = 0

            Else
                '---Move Toward Zero
                If dXLocation - dCurrentX1Location < iBacklashXSteps Then

                    ' A target above the current position leaves the axis where it is, however
                    ' large the gap.
                    dMoveX = 0
                Else

                    dMoveX = 0
                End If
            End If

            ' The same rule as X, applied to Y with iBacklashYSteps.
            If dCurrentY1Location > dYLocation Then
                '---Move Away From Zero
                If dYLocation > iBacklashYSteps Then
                    ' Example: current 9000 and target 7000 give 7000 - 9000 - 5000 = -7000,
                    ' landing at 2000.
                    dMoveY = dYLocation - dCurrentY1Location - iBacklashYSteps
                Else
                    dMoveY = -dCurrentY1Location
                End If

            ElseIf dCurrentY1Location = dYLocation Then
                '---Move No Change
                dMoveY = 0

            Else
                '---Move Toward Zero
                If dYLocation - dCurrentY1Location < iBacklashYSteps Then

                    dMoveY = 0
                Else

                    dMoveY = 0
                End If
            End If

            ' One relative TravelDistance moves X and Y together, and an axis with distance 0
            ' stays still. A CInt overflow ends in the Catch as SoftwareError.
            eHWErrorNumber = pcProber.TravelDistance(miXMotor, CInt(dMoveX), miYMotor, CInt(dMoveY), _
                                                 -1, 0, -1, 0)
            If eHWErrorNumber Then
                HarwareErrorText(eHWErrorNumber)

                ' Unlike the bracketed step tags in the move method, this text is appended
                ' without brackets.
                gLastErrorInfo = gLastErrorInfo & "Backlash Adjust"

                Return ProberError.Hardware
            End If

        Catch ex As Exception
            gLastErrorInfo = "Backlash Adjust Error: " & ex.Message
            Return ProberError.SoftwareError
        End Try

    End Function

#End Region

#Region " Query Methods "

    '---Version 1.0.1
    Public Function QueryZZ(ByRef dZ1Location As Double, ByRef dZ2Location As Double, Optional ByVal iDelay As Integer = -1) As ProberError

        Dim eResult As ProberError
        Dim iZ1Location As Integer
        Dim iZ2Location As Integer
        Dim sErrorInfo As String = ""

        Try
            If Not gbInit Then
                Return ProberError.NotInit
            End If

            ' THP reads each Z encoder separately and converts the steps to microns. DH2 reads
            ' both encoders in one controller query and returns the raw integers. Other types
            ' read Z1 through QueryZ and report Z2 as 0.
            Select Case ptProber
                Case ProberType.ProberTHP

                    '---Set The Delay Query
                    Dim iMyDelay As Integer
                    ' -1 selects miQueryDelay, and any other value, including 0, is used as
                    ' given. The wait itself happens only while miQueryDelay is above 0.
                    If iDelay = -1 Then
                        '---Use The Registry Setting
                        iMyDelay = miQueryDelay
                    Else
                        '---Use The Value Passed By The User
                        iMyDelay = iDelay
                    End If

                    '---Open The Boxes With RX And THP Cameras
                    eResult = SetMotorController("1")
                    ' Every failure path below sends "0" before returning, pairing it with
                    ' this "1".
                    If eResult <> ProberError.None Then
                        '---Close The Boxes With 
                        SetMotorController("0")
                        Return eResult
                    End If

                    '---Add A Query Delay Due To Mechanical Brief Movement
                    If miQueryDelay > 0 Then
                        ' Blocks the calling thread for iMyDelay milliseconds.
                        Threading.Thread.Sleep(iMyDelay)
                    End If

                    '---Query The Optical Encoder And Convert To Absolute Steps
                    eResult = QueryMotorSteps(miZMotor, dZ1Location, False, True)
                    ' The step count comes back in dZ1Location and is converted to microns in
                    ' place on the next step.
                    If eResult <> ProberError.None Then
                        '---Close The Boxes With 
                        SetMotorController("0")
                        Return eResult
                    End If

                    '---Convert Steps To Microns Using Error Factors And
                    '   Convert The Z1 Encoder Steps To Microns
                    dZ1Location = StepsToMicrons(dZ1Location, 1 / (1 / mdZQueryResolutionFactor + mdEncoderZCorrection), False)

                    '---Query The Optical Encoder And Convert To Absolute Steps
                    eResult = QueryMotorSteps(miZ2Motor, dZ2Location, False, True)
                    ' Z2 uses the same resolution factor as Z1, but with
                    ' mdEncoderZ2Correction.
                    If eResult <> ProberError.None Then
                        '---Close The Boxes With 
                        SetMotorController("0")
                        Return eResult
                    End If

                    '---Convert Steps To Microns Using Error Factors And
                    '   Convert The Z2 Encoder Steps To Microns
                    dZ2Location = StepsToMicrons(dZ2Location, 1 / (1 / mdZQueryResolutionFactor + mdEncoderZ2Correction), False)

                    '---Close The Boxes With 
                    eResult = SetMotorController("0")
                    ' The result of sending "0" is returned, so a failure here is reported
                    ' even though both positions were already read.
                    If eResult <> ProberError.None Then
                        Return eResult
                    End If

                Case ProberType.ProberDH2

                    '---Set The Delay Query
                    Dim iMyDelay As Integer
                    If iDelay = -1 Then
                        '---Use The Registry Setting
                        iMyDelay = miQueryDelay
                    Else
                        '---Use The Value Passed By The User
                        iMyDelay = iDelay
                    End If

                    '---Use The Wait Function To Insert A Timing Delay
                    Dim ecErrorCode As ProberController.clsProberController.ErrorCode
                    ' DH2 waits through pcProber.ControllerDelay instead of Thread.Sleep; as
                    ' in THP, the wait depends on miQueryDelay being above 0.
                    If miQueryDelay > 0 Then
                        ecErrorCode = pcProber.ControllerDelay(iMyDelay)
                        If ecErrorCode Then
                            HarwareErrorText(ecErrorCode)

                            Return ProberError.QueryInvalid
                        End If
                    End If

                    '---Send The Query To Read The Encoder Value
                    ecErrorCode = pcProber.EncoderQuery(miZMotor, iZ1Location, miZ2Motor, iZ2Location, -1, 0, -1, 0)
                    ' One EncoderQuery reads both Z motors, with the unused pairs passed as -1
                    ' and 0. The integer counts are returned without the micron conversion
                    ' that THP applies.
                    If ecErrorCode Then
                        HarwareErrorText(ecErrorCode)

                        Return ProberError.QueryInvalid
                    End If

                    dZ1Location = iZ1Location
                    dZ2Location = iZ2Location

                Case Else

                    '---Query The Optical Encoder And Convert To Absolute Steps
                    eResult = QueryZ(dZ1Location, False)
                    ' Z2 is set to 0 before the error check, so it is 0 even when QueryZ
                    ' fails.
                    dZ2Location = 0

                    If eResult <> ProberError.None Then
                        Return eResult
                    End If
            End Select

            Return eResult

        Catch ex As Exception
            ' Any exception is stored with its message and reported as SoftwareError; the
            ' output positions hold whatever had been assigned before it.
            gLastErrorInfo = "Query ZZ Error: " & ex.Message
            Return ProberError.SoftwareError
        End Try

    End Function

#End Region

End Class
