Imports System.Math
Imports System.Runtime.InteropServices
Imports ProberController
Imports ProberController.clsProberController


Partial Public Class Prober



    ''' <summary>
    ''' Fills the fields in two stages: first shared defaults for every model, then a Select Case on
    ''' the activation serial that overwrites the model-dependent subset. A branch assigns only what
    ''' it names, so anything it leaves out keeps its default; for example, the VLSIP models keep
    ''' mdXHomeMoveBackMicrons = -5080. On success it returns ProberError.None. Any exception is
    ''' recorded in gLastErrorInfo and reported as ProberError.SoftwareError.
    ''' </summary>
    Private Function CustomProberSettings(ByVal sActivationSerialNumber As String) As ProberError
        Try

            'Set defaults
            miRStepper = 11
            ' These assignments must come before the Select Case so that the model branches can
            ' override them.
            miSStepper = 15
            miXStepper = 11
            miYStepper = 15
            miZStepper = 5

            ' As left by this method, X is on index 2, Y on index 3, and Z, R, S and both encoders
            ' all address index 0.
            miXMotor = 2
            miYMotor = 3
            miZMotor = 0
            miRMotor = 0
            miSMotor = 0
            miREncoder = 0
            miSEncoder = 0

            msSerialNumberPrefix = "599-"
            msSerialNumberWithTrackerPrefix = "599-"
            msSerialNumberAlternatePrefix = "599-"
            msSerialNumberAlternate2Prefix = "599-"
            msSerialNumberAlternate3Prefix = "599-"
            mdXYShortDistanceMicrons = 15000
            mdXYCorrectionDistanceMicrons = 120
            miXYCorrectionResolution = 10
            miXYShortResolution = 9
            miXYLongResolution = 0
            mdXCorrectionResolutionFactor = 0.25
            mdYCorrectionResolutionFactor = 0.25
            mdXShortResolutionFactor = 0.0999980000399992
            mdXLongResolutionFactor = 0.02
            mdYShortResolutionFactor = 0.0999980000399992
            mdYLongResolutionFactor = 0.02
            mdEncoderXCorrection = 0
            mdEncoderYCorrection = 0

            ' X and Y move back by negative amounts while Z moves by a positive amount. Only the
            ' MicroSystemsEng branches replace these values, with -14250, -14370 and 14360.
            mdXHomeMoveBackMicrons = -5080
            mdYHomeMoveBackMicrons = -3429
            mdZHomeMoveBackMicrons = 10160

            mdXYQueryResolutionFactor = 0.1
            mgiRotationRate = 0

            'Default limits - Set properly by config file
            mdMaxRotationTravelDegrees = 0
            mdMaxSatelliteTravelDegrees = 0
            mdRotationResolution = 0
            mdSatelliteResolution = 0
            mdRotationResolutionFactor = 0
            mdSatelliteResolutionFactor = 0
            mdEncoderRotationCorrection = 0
            mdEncoderSatelliteCorrection = 0

            'Defaults in case they're not set properly in the configration file
            mdXYMinimumSpacing = 0

            ' Each Case compares the whole string against a constant. A serial with the right
            ' prefix but an unlisted ending, such as "599-01099", falls to Case Else.
            Select Case sActivationSerialNumber
                Case constVLSIP1, constVLSIP2
                    miBaudRate = 19200

                    miQueryDelay = 100
                    miCorrectQueryDelay = 100

                    mdZResolutionFactor = 0.06299212598425197
                    mdMaxXTravelMicrons = 431000
                    mdMaxYTravelMicrons = 513200
                    mgiXYRate = 2000
                    ' Taken from miDHCalSpacing, so the Z rate is 20000 here, ten times the XY
                    ' rate of 2000 set just above.
                    mgiZRate = miDHCalSpacing
                    ' The Bottom level of -53340 is the same figure this branch uses for
                    ' mdZOffsetMaximum below.
                    mdMaxZTopTravelMicrons = -18010
                    mdMaxZMiddleTravelMicrons = -43200
                    mdMaxZBottomTravelMicrons = -53340
                    mdMaxZBaseTravelMicrons = -114760

                    ''9/11/2006 Adjust X and Y offsets due to trackball and collimators
                    mdXOffsetDefault = 45500
                    mdYOffsetDefault = 12500

                    mdXOffsetMinimum = 20000
                    mdXOffsetMaximum = 60000
                    mdYOffsetMinimum = 0
                    mdYOffsetMaximum = 30000

                    mdZOffsetMinimum = 0
                    mdZOffsetMaximum = -53340


                ' Identical to Case Else except that it sets miBaudRate and uses 38550 instead of
                ' 38400 for mdYOffsetDefault. A change meant for both must be made in both places.
                Case constL3Scope
                    miBaudRate = 19200

                    miQueryDelay = 50
                    miCorrectQueryDelay = 50

                    mdZResolutionFactor = 0.004921259842519685
                    mdMaxXTravelMicrons = 495300
                    mdMaxYTravelMicrons = 571500
                    mgiXYRate = 4000
                    mgiZRate = 2000
                    mdMaxZTopTravelMicrons = -18010
                    mdMaxZMiddleTravelMicrons = -43200
                    mdMaxZBottomTravelMicrons = -56410
                    mdMaxZBaseTravelMicrons = -114760

                    mdXOffsetDefault = 30480
                    mdYOffsetDefault = 38550
                    mdXOffsetMinimum = 20320
                    mdXOffsetMaximum = 50800
                    mdYOffsetMinimum = 0
                    mdYOffsetMaximum = 50000

                    mdZOffsetMinimum = 0
                    mdZOffsetMaximum = -31800


                ' The three MicroSystemsEng branches assign the same values, apart from miBaudRate
                ' being 9600 only for constMicroSystemsEngPCI1. An edit meant for all of them must
                ' be repeated in each branch.
                Case constMicroSystemsEng
                    miBaudRate = 19200
                    miQueryDelay = 100
                    miCorrectQueryDelay = 100

                    mdZResolutionFactor = 0.06299212598425197
                    mgiXYRate = 4000
                    mgiZRate = miDHCalSpacing

                    ' Reassigns the 0.25 already set in the defaults block, so the result is the
                    ' same with or without these lines.
                    mdXCorrectionResolutionFactor = 0.25
                    mdYCorrectionResolutionFactor = 0.25

                    mdMaxXTravelMicrons = 405600
                    mdMaxYTravelMicrons = 334000

                    mdXHomeMoveBackMicrons = -14250
                    mdYHomeMoveBackMicrons = -14370
                    mdZHomeMoveBackMicrons = 14360

                    ' Middle, Bottom and Base all share -47900, so on these models those three
                    ' levels coincide.
                    mdMaxZTopTravelMicrons = -42500
                    mdMaxZMiddleTravelMicrons = -47900
                    mdMaxZBottomTravelMicrons = -47900
                    mdMaxZBaseTravelMicrons = -47900

                    mdXOffsetDefault = 66040
                    mdYOffsetDefault = 17780
                    mdXOffsetMinimum = 20320
                    mdXOffsetMaximum = 90000

                    mdYOffsetMinimum = 0
                    ' On these models the Y offset may range from 0 to mcMaxCorrectionXY, which is
                    ' 25400.
                    mdYOffsetMaximum = mcMaxCorrectionXY
                    mdZOffsetMinimum = 0
                    mdZOffsetMaximum = -53340

                Case constMicroSystemsEngPCI1
                    ' The only model at 9600 baud; every other listed serial gets 19200.
                    miBaudRate = 9600
                    miQueryDelay = 100
                    miCorrectQueryDelay = 100

                    mdZResolutionFactor = 0.06299212598425197
                    mgiXYRate = 4000
                    mgiZRate = miDHCalSpacing

                    mdXCorrectionResolutionFactor = 0.25
                    mdYCorrectionResolutionFactor = 0.25

                    mdMaxXTravelMicrons = 405600
                    mdMaxYTravelMicrons = 334000

                    mdXHomeMoveBackMicrons = -14250
                    mdYHomeMoveBackMicrons = -14370
                    mdZHomeMoveBackMicrons = 14360

                    mdMaxZTopTravelMicrons = -42500
                    mdMaxZMiddleTravelMicrons = -47900
                    mdMaxZBottomTravelMicrons = -47900
                    mdMaxZBaseTravelMicrons = -47900

                    mdXOffsetDefault = 66040
                    mdYOffsetDefault = 17780
                    mdXOffsetMinimum = 20320
                    mdXOffsetMaximum = 90000

                    mdYOffsetMinimum = 0
                    mdYOffsetMaximum = mcMaxCorrectionXY
                    mdZOffsetMinimum = 0
                    mdZOffsetMaximum = -53340

                ' All nine USB serials share one branch, so they always receive identical
                ' settings.
                Case constMicroSystemsEngUSB1, constMicroSystemsEngUSB2, constMicroSystemsEngUSB3, constMicroSystemsEngUSB4, constMicroSystemsEngUSB5, constMicroSystemsEngUSB6, constMicroSystemsEngUSB7, constMicroSystemsEngUSB8, constMicroSystemsEngUSB9
                    miBaudRate = 19200
                    miQueryDelay = 100
                    miCorrectQueryDelay = 100

                    mdZResolutionFactor = 0.06299212598425197
                    mgiXYRate = 4000
                    mgiZRate = miDHCalSpacing

                    mdXCorrectionResolutionFactor = 0.25
                    mdYCorrectionResolutionFactor = 0.25

                    mdMaxXTravelMicrons = 405600
                    mdMaxYTravelMicrons = 334000

                    mdXHomeMoveBackMicrons = -14250
                    mdYHomeMoveBackMicrons = -14370
                    mdZHomeMoveBackMicrons = 14360

                    mdMaxZTopTravelMicrons = -42500
                    mdMaxZMiddleTravelMicrons = -47900
                    mdMaxZBottomTravelMicrons = -47900
                    mdMaxZBaseTravelMicrons = -47900

                    mdXOffsetDefault = 66040
                    mdYOffsetDefault = 17780

                    mdXOffsetMinimum = 20320
                    mdXOffsetMaximum = 90000

                    mdYOffsetMinimum = 0
                    mdYOffsetMaximum = mcMaxCorrectionXY
                    mdZOffsetMinimum = 0
                    mdZOffsetMaximum = -53340

                ' Reached for every serial not listed above. This branch assigns no miBaudRate, so
                ' the field keeps its previous value (0 if nothing has ever assigned it).
                Case Else
                    'VLS
                    miQueryDelay = 50
                    miCorrectQueryDelay = 50

                    'NMTC
                    mdZResolutionFactor = 0.004921259842519685
                    ' Travel, rates and Z levels match the constL3Scope branch exactly.
                    mdMaxXTravelMicrons = 495300
                    mdMaxYTravelMicrons = 571500
                    mgiXYRate = 4000
                    mgiZRate = 2000
                    mdMaxZTopTravelMicrons = -18010
                    mdMaxZMiddleTravelMicrons = -43200
                    mdMaxZBottomTravelMicrons = -56410
                    mdMaxZBaseTravelMicrons = -114760

                    mdXOffsetDefault = 30480
                    ' The only value that differs from the constL3Scope branch, which uses 38550.
                    mdYOffsetDefault = 38400
                    mdXOffsetMinimum = 20320
                    mdXOffsetMaximum = 50800
                    mdYOffsetMinimum = 0
                    mdYOffsetMaximum = 50000

                    mdZOffsetMinimum = 0
                    mdZOffsetMaximum = -31800


            End Select

            ' Reached only when every assignment above has completed.
            Return ProberError.None
        Catch exError As Exception
            ' The exception is not rethrown. Callers learn of the failure only from the return
            ' value, and the detail is left in gLastErrorInfo.
            gLastErrorInfo = ("Custom Prober Settings Error: " & exError.Message)
            Return ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Changes the stored XY and Z rates only when ptProber is ProberTHP. Every other type leaves
    ''' both rates as they were, and the method returns True in every case. No controller call is
    ''' made here.
    ''' </summary>
    Public Function SetStepsPerSecond(ByVal iXYStepsPerSecond As Integer, ByVal iZStepsPerSecond As Integer) As Boolean
        Select Case ptProber
            Case ProberType.ProberTHP
                ' CShort passes values from -32768 to 32767 through unchanged. Outside that range
                ' it raises OverflowException, which this method does not catch.
                mgiXYRate = CShort(iXYStepsPerSecond)
                mgiZRate = CShort(iZStepsPerSecond)
            Case ProberType.ProberAccessNMC
            Case ProberType.ProberAccess3
            Case ProberType.ProberDH2
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Stores the requested accuracies, then sends them to the axes of the current prober type.
    ''' Each call is checked at once: the first failure is passed to HarwareErrorText and the method
    ''' returns False. Axes set before the failure keep their new values and later axes keep their
    ''' old ones. The fields are updated before any hardware call, so they hold the requested values
    ''' even when the method fails.
    ''' </summary>
    Public Function SetAccuracy(ByVal iXYAccuracy As Integer, ByVal iZAccuracy As Integer) As Boolean

        Dim ErrorCode As clsProberController.ErrorCode
        Dim iInternalValue As Integer

        mgiXYAccuracy = iXYAccuracy
        mgiZAccuracy = iZAccuracy


        Select Case ptProber
            ' The NMC types set only X and Y; Z and the internal accuracy are left as they are.
            Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC
                ErrorCode = pcProber.MotorAccuracy(miXMotor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracy(miYMotor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
            ' Sets X, Y and Z to the requested values, then derives a separate internal value for
            ' Z alone.
            Case ProberType.ProberAccess3
                'Set X, Y accuracy
                ErrorCode = pcProber.MotorAccuracy(miXMotor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracy(miYMotor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracy(miZMotor, iZAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                'Set Z Internal accuracy
                If iZAccuracy <= 50 Then
                    iInternalValue = 10
                ElseIf iZAccuracy < 100 Then
                    iInternalValue = 20
                Else
                    iInternalValue = 40
                End If
                ErrorCode = pcProber.MotorAccuracyInternal(miZMotor, iInternalValue)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
            Case ProberType.ProberAccessHF
                ' Max raises small requests to a floor for each axis: 5 for X, Y and Z, 10 for R
                ' and 20 for S. S is driven by iXYAccuracy, so a request of 8 sends 8 to X and Y,
                ' 10 to R and 20 to S.
                ErrorCode = pcProber.MotorAccuracy(miXMotor, Max(5, iXYAccuracy))
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracy(miYMotor, Max(5, iXYAccuracy))
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracy(miRMotor, Max(10, iXYAccuracy))
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracy(miSMotor, Max(20, iXYAccuracy))
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If

                ErrorCode = pcProber.MotorAccuracy(miZMotor, Max(5, iZAccuracy))
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                'Set Z Internal accuracy
                If iZAccuracy <= 50 Then
                    iInternalValue = 10
                ElseIf iZAccuracy < 100 Then
                    iInternalValue = 20
                Else
                    iInternalValue = 40
                End If
                ErrorCode = pcProber.MotorAccuracyInternal(miZMotor, iInternalValue)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
            ' X2, Y2 and Z2 receive exactly the same accuracy and internal values as X, Y and Z.
            Case ProberType.ProberDH2


                'Set X, Y accuracy
                ErrorCode = pcProber.MotorAccuracy(miXMotor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracy(miYMotor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If

                ErrorCode = pcProber.MotorAccuracy(miX2Motor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracy(miY2Motor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If

                'Set X, Y internal accuracy
                If iXYAccuracy < 20 Then
                    iInternalValue = 3
                ElseIf iXYAccuracy < 50 Then
                    iInternalValue = 7
                ElseIf iXYAccuracy < 100 Then
                    iInternalValue = 10
                Else
                    iInternalValue = 20
                End If
                ErrorCode = pcProber.MotorAccuracyInternal(miXMotor, iInternalValue)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracyInternal(miYMotor, iInternalValue)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracyInternal(miX2Motor, iInternalValue)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracyInternal(miY2Motor, iInternalValue)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If


                'Set Z accuracy
                ErrorCode = pcProber.MotorAccuracy(miZMotor, iZAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracy(miZ2Motor, iZAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If

                'Set Z internal accuracy
                If iZAccuracy <= 50 Then
                    iInternalValue = 10
                ElseIf iZAccuracy < 100 Then
                    iInternalValue = 20
                Else
                    iInternalValue = 40
                End If
                ErrorCode = pcProber.MotorAccuracyInternal(miZMotor, iInternalValue)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracyInternal(miZ2Motor, iInternalValue)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If


        End Select

        Return True
    End Function
    ''' <summary>
    ''' Sends iXYAccuracy directly as the internal accuracy of each X/Y-type axis, with none of the
    ''' banding that SetAccuracy applies. It does not update mgiXYAccuracy and never touches the Z
    ''' axes. The first failure returns False and leaves earlier axes already changed.
    ''' </summary>
    Public Function SetInternalAccuracy(iXYAccuracy As Integer) As Boolean

        Dim ErrorCode As clsProberController.ErrorCode

        Select Case ptProber
            Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC
                ErrorCode = pcProber.MotorAccuracyInternal(miXMotor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracyInternal(miYMotor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
            Case ProberType.ProberAccess3
                'Set X, Y accuracy
                ErrorCode = pcProber.MotorAccuracyInternal(miXMotor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracyInternal(miYMotor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If

            ' Also applies the XY value to R and S, without the floors of 10 and 20 that
            ' SetAccuracy uses for those axes.
            Case ProberType.ProberAccessHF
                ErrorCode = pcProber.MotorAccuracyInternal(miXMotor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracyInternal(miYMotor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracyInternal(miRMotor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracyInternal(miSMotor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If

            Case ProberType.ProberDH2


                'Set X, Y internal accuracy
                ErrorCode = pcProber.MotorAccuracyInternal(miXMotor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracyInternal(miYMotor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracyInternal(miX2Motor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorAccuracyInternal(miY2Motor, iXYAccuracy)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If


        End Select

        Return True
    End Function
    ''' <summary>
    ''' For each motor it sets the first delay before the delay, handling X before Y. On the first
    ''' failure it returns False, so a failure on Y leaves X already updated. Types without a Case
    ''' return True and make no calls.
    ''' </summary>
    Public Function SetEncoderDelayXY(ByVal iFirstDelay As Integer, ByVal iDelay As Integer) As Boolean

        Dim ErrorCode As clsProberController.ErrorCode


        Select Case ptProber

            Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC
                ErrorCode = pcProber.EncoderFirstDelay(miXMotor, iFirstDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.EncoderDelay(miXMotor, iDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.EncoderFirstDelay(miYMotor, iFirstDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.EncoderDelay(miYMotor, iDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
            Case ProberType.ProberAccess3
                'Set X, Y encoder delay and first delay
                ErrorCode = pcProber.EncoderFirstDelay(miXMotor, iFirstDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.EncoderDelay(miXMotor, iDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.EncoderFirstDelay(miYMotor, iFirstDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.EncoderDelay(miYMotor, iDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If

            ' Sets the delay on R and S but not their first delay, so those two keep whatever
            ' first delay the controller already holds.
            Case ProberType.ProberAccessHF
                ErrorCode = pcProber.EncoderFirstDelay(miXMotor, iFirstDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.EncoderDelay(miXMotor, iDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.EncoderFirstDelay(miYMotor, iFirstDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.EncoderDelay(miYMotor, iDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.EncoderDelay(miRMotor, iDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.EncoderDelay(miSMotor, iDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If

            ' X2 and Y2 receive the same two delays as X and Y, in the same order.
            Case ProberType.ProberDH2

                'Set X, Y encoder delay and first delay
                ErrorCode = pcProber.EncoderFirstDelay(miXMotor, iFirstDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.EncoderDelay(miXMotor, iDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.EncoderFirstDelay(miYMotor, iFirstDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.EncoderDelay(miYMotor, iDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.EncoderFirstDelay(miX2Motor, iFirstDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.EncoderDelay(miX2Motor, iDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.EncoderFirstDelay(miY2Motor, iFirstDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.EncoderDelay(miY2Motor, iDelay)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If

        End Select
        Return True
    End Function
    ''' <summary>
    ''' Sends the same distance, ramp and offset to every X/Y-type motor of the current prober type.
    ''' The order is X, then Y, then the extra axes: R and S for AccessHF, X2 and Y2 for DH2. The
    ''' first failure is reported through HarwareErrorText and returns False, with earlier motors
    ''' already configured. Types without a Case return True without any call.
    ''' </summary>
    Public Function CorrectionConfigXY(ByVal iXYDistance As Integer, ByVal iXYRamp As Integer, ByVal iXYOffset As Integer) As Boolean
        Dim ErrorCode As clsProberController.ErrorCode

        Select Case ptProber

            Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC
                ErrorCode = pcProber.MotorCorrectionConfig(miXMotor, iXYDistance, iXYRamp, iXYOffset)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorCorrectionConfig(miYMotor, iXYDistance, iXYRamp, iXYOffset)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If

            Case ProberType.ProberAccess3
                'Set X, Y correction config 
                ErrorCode = pcProber.MotorCorrectionConfig(miXMotor, iXYDistance, iXYRamp, iXYOffset)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorCorrectionConfig(miYMotor, iXYDistance, iXYRamp, iXYOffset)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If

            Case ProberType.ProberAccessHF
                'Set X, Y, R and S correction config 
                ErrorCode = pcProber.MotorCorrectionConfig(miXMotor, iXYDistance, iXYRamp, iXYOffset)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorCorrectionConfig(miYMotor, iXYDistance, iXYRamp, iXYOffset)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                'Set R correction config 
                ErrorCode = pcProber.MotorCorrectionConfig(miRMotor, iXYDistance, iXYRamp, iXYOffset)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                'Set S correction config
                ErrorCode = pcProber.MotorCorrectionConfig(miSMotor, iXYDistance, iXYRamp, iXYOffset)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If

            Case ProberType.ProberDH2

                ErrorCode = pcProber.MotorCorrectionConfig(miXMotor, iXYDistance, iXYRamp, iXYOffset)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorCorrectionConfig(miYMotor, iXYDistance, iXYRamp, iXYOffset)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorCorrectionConfig(miX2Motor, iXYDistance, iXYRamp, iXYOffset)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If
                ErrorCode = pcProber.MotorCorrectionConfig(miY2Motor, iXYDistance, iXYRamp, iXYOffset)
                If ErrorCode <> ErrorCode.None Then
                    HarwareErrorText(ErrorCode)
                    Return False
                End If

        End Select
        Return True
    End Function

End Class
