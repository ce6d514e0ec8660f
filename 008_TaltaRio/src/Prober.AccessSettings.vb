Option Strict Off
Option Explicit On

Partial Public Class Prober
#Region " Settings "

    'the baud rate

#Region " Dorrovel Factory Settings "
    ''' <summary>
    ''' Loads the full value set for a model driven through the mi*Stepper fields, at 9600 baud with
    ''' all five serial prefixes set to "480-". It only assigns fields and returns ProberError.None.
    ''' Any exception has its message stored in gLastErrorInfo and gives ProberError.SoftwareError.
    ''' It leaves the XY low, home, correction and limit rates, the limit-switch flags and the
    ''' second-axis fields as an earlier call left them.
    ''' </summary>
    Private Function AccessSettings() As ProberError
        Try
            ' The same delays are used by every method except AccessHFSettings.
            miQueryDelay = 100
            miCorrectQueryDelay = 25

            miRStepper = 11
            miSStepper = 15
            miXStepper = 11
            miYStepper = 15
            miZStepper = 5

            ' X and Y share motor numbers 2 and 3 with AccessUSBSettings and AccessII1PinSettings;
            ' Z, R and S are 0.
            miXMotor = 2
            miYMotor = 3
            miZMotor = 0
            miRMotor = 0
            miSMotor = 0

            miREncoder = 0
            miSEncoder = 0

            ' Besides the prefixes and the error text, the baud rate is the only value that
            ' differs from AccessUSBSettings, which uses 19200.
            miBaudRate = 9600

            msSerialNumberPrefix = "480-"
            msSerialNumberWithTrackerPrefix = "480-"
            msSerialNumberAlternatePrefix = "480-"
            msSerialNumberAlternate2Prefix = "480-"
            msSerialNumberAlternate3Prefix = "480-"

            mdXYShortDistanceMicrons = 15000
            mdXYCorrectionDistanceMicrons = 120
            miXYCorrectionResolution = 10
            miXYShortResolution = 9
            miXYLongResolution = 0
            mdXCorrectionResolutionFactor = 0.25
            mdYCorrectionResolutionFactor = 0.25
            ' X and Y use the same short, long and correction factors.
            mdXShortResolutionFactor = 0.0999980000399992
            mdXLongResolutionFactor = 0.02
            mdYShortResolutionFactor = 0.0999980000399992
            mdYLongResolutionFactor = 0.02
            mdZResolutionFactor = 0.004921259842519685
            mdEncoderXCorrection = 0
            mdEncoderYCorrection = 0

            mdMaxXTravelMicrons = 419100
            mdMaxYTravelMicrons = 330200
            ' X and Y move-back distances are negative, while Z is positive.
            mdXHomeMoveBackMicrons = -14250
            mdYHomeMoveBackMicrons = -14370
            mdZHomeMoveBackMicrons = 10160
            mgiXYRate = 5000
            mgiZRate = 1200

            ' Z depth ladder: top -30162, middle -55562, bottom and base both -68262.
            mdMaxZTopTravelMicrons = -30162
            mdMaxZMiddleTravelMicrons = -55562
            mdMaxZBottomTravelMicrons = -68262
            mdMaxZBaseTravelMicrons = -68262

            mdXYQueryResolutionFactor = 0.1

            ' Rotation and satellite are explicitly zeroed so no values from a previously loaded
            ' model remain.
            mgiRotationRate = 0
            mdMaxRotationTravelDegrees = 0
            mdMaxSatelliteTravelDegrees = 0
            mdRotationResolution = 0
            mdSatelliteResolution = 0
            mdRotationResolutionFactor = 0
            mdSatelliteResolutionFactor = 0
            mdEncoderRotationCorrection = 0
            mdEncoderSatelliteCorrection = 0

            'default offset
            mdXOffsetDefault = 30480
            ' Both defaults lie inside the ranges below: 30480 and 2540 each fall within 0 to
            ' 76200.
            mdYOffsetDefault = 2540

            'default minimums and maximums
            mdXOffsetMinimum = 0
            mdXOffsetMaximum = 76200
            mdYOffsetMinimum = 0
            mdYOffsetMaximum = 76200

            mdZOffsetMinimum = 0
            ' The Z range runs from 0 down to -31800.
            mdZOffsetMaximum = -31800

            mdXYMinimumSpacing = 0

            Return ProberError.None
        Catch exc As Exception
            ' The "Access Settings Error: " prefix identifies which loader failed.
            gLastErrorInfo = "Access Settings Error: " & exc.Message
            Return ProberError.SoftwareError
        End Try
    End Function
    ''' <summary>
    ''' Identical to AccessSettings except for 19200 baud, four distinct serial prefixes and its own
    ''' error text.
    ''' </summary>
    Private Function AccessUSBSettings() As ProberError
        Try
            miQueryDelay = 100
            miCorrectQueryDelay = 25

            miRStepper = 11
            miSStepper = 15
            miXStepper = 11
            miYStepper = 15
            miZStepper = 5

            miXMotor = 2
            miYMotor = 3
            miZMotor = 0
            miRMotor = 0
            miSMotor = 0

            miREncoder = 0
            miSEncoder = 0

            miBaudRate = 19200

            ' The alternate-3 prefix repeats the main prefix "530-".
            msSerialNumberPrefix = "530-"
            msSerialNumberWithTrackerPrefix = "540-"
            msSerialNumberAlternatePrefix = "555-"
            msSerialNumberAlternate2Prefix = "660-"
            msSerialNumberAlternate3Prefix = "530-"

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
            mdZResolutionFactor = 0.004921259842519685
            mdEncoderXCorrection = 0
            mdEncoderYCorrection = 0

            mdMaxXTravelMicrons = 419100
            mdMaxYTravelMicrons = 330200
            mdXHomeMoveBackMicrons = -14250
            mdYHomeMoveBackMicrons = -14370
            mdZHomeMoveBackMicrons = 10160
            mgiXYRate = 5000
            mgiZRate = 1200

            mdMaxZTopTravelMicrons = -30162
            mdMaxZMiddleTravelMicrons = -55562
            mdMaxZBottomTravelMicrons = -68262
            mdMaxZBaseTravelMicrons = -68262

            mdXYQueryResolutionFactor = 0.1

            mgiRotationRate = 0
            mdMaxRotationTravelDegrees = 0
            mdMaxSatelliteTravelDegrees = 0
            mdRotationResolution = 0
            mdSatelliteResolution = 0
            mdRotationResolutionFactor = 0
            mdSatelliteResolutionFactor = 0
            mdEncoderRotationCorrection = 0
            mdEncoderSatelliteCorrection = 0

            'default offset
            mdXOffsetDefault = 30480
            mdYOffsetDefault = 2540

            'default minimums and maximums
            mdXOffsetMinimum = 0
            mdXOffsetMaximum = 76200
            mdYOffsetMinimum = 0
            mdYOffsetMaximum = 76200

            mdZOffsetMinimum = 0
            mdZOffsetMaximum = -31800

            mdXYMinimumSpacing = 0

            Return ProberError.None
        Catch exc As Exception
            ' Only this method uses the "Access USB Error: " prefix.
            gLastErrorInfo = "Access USB Error: " & exc.Message
            Return ProberError.SoftwareError
        End Try
    End Function
    ''' <summary>
    ''' Loads the NMC-style model: motors 0, 1 and 2, large-scale resolution factors and rates, and
    ''' limit-switch flags. It assigns no stepper numbers, baud rate, R/S motors, encoders or
    ''' rotation fields, so those keep whatever an earlier call set.
    ''' </summary>
    Private Function AccessNMCSettings() As ProberError
        Try
            miQueryDelay = 100
            miCorrectQueryDelay = 25

            ' Motors are numbered consecutively, unlike the stepper-style 2, 3 and 0.
            miXMotor = 0
            miYMotor = 1
            miZMotor = 2

            msSerialNumberPrefix = "532-"
            msSerialNumberWithTrackerPrefix = "542-"
            msSerialNumberAlternatePrefix = "XXX-"
            msSerialNumberAlternate2Prefix = "XXX-"
            msSerialNumberAlternate3Prefix = "XXX-"

            mdXYShortDistanceMicrons = 15000
            mdXYCorrectionDistanceMicrons = 120
            miXYCorrectionResolution = 10
            miXYShortResolution = 9
            miXYLongResolution = 0
            ' Uses the large-scale factors; pairing these with the stepper-style methods'
            ' fractions would mismatch their scale.
            mdXCorrectionResolutionFactor = 4000
            mdYCorrectionResolutionFactor = 4000
            mdXShortResolutionFactor = 10002
            mdXLongResolutionFactor = 50000
            mdYShortResolutionFactor = 10002
            mdYLongResolutionFactor = 50000
            mdZResolutionFactor = 203200
            mdEncoderXCorrection = 0
            mdEncoderYCorrection = 0

            mdMaxXTravelMicrons = 419100
            mdMaxYTravelMicrons = 330200
            mdXHomeMoveBackMicrons = -14250
            mdYHomeMoveBackMicrons = -14370
            mdZHomeMoveBackMicrons = 10160
            ' The XY rate is 250000; Access2NMCSettings uses 150000.
            mgiXYRate = 250000
            mgiXYLowRate = 100
            mgiXYHomeRate = 150000
            mgiXYCorrectionRate = 70000
            ' X and Y use their CCW limit, while Z (below) uses CW; home flags are off.
            mgbXLimitCW = False
            mgbXLimitCCW = True
            mgbXLimitHome = False
            mgbYLimitCW = False
            mgbYLimitCCW = True
            mgbYLimitHome = False

            ' Second-axis flags are forced off here, so AccessHFSettings values do not carry over.
            mgbX2LimitCW = False
            mgbX2LimitCCW = False
            mgbX2LimitHome = False
            mgbY2LimitCW = False
            mgbY2LimitCCW = False
            mgbY2LimitHome = False

            ' Takes the class constant, so changing miDHCalSpacing changes this rate in both NMC
            ' methods.
            mgiXYLimitRate = miDHCalSpacing
            mgiZRate = 243840
            mgiZLowRate = 407
            mgiZHomeRate = 243840
            ' 500 fits the Short field.
            mgiZRampTime = 500
            mgbZLimitCW = True
            mgbZLimitCCW = False
            mgbZLimitHome = False
            mgbZ2LimitCW = False
            mgbZ2LimitCCW = False
            mgbZ2LimitHome = False
            mgiZLimitRate = 24384

            mdMaxZTopTravelMicrons = -30162
            mdMaxZMiddleTravelMicrons = -55562
            mdMaxZBottomTravelMicrons = -68262
            mdMaxZBaseTravelMicrons = -68262

            ' 1.0 rather than the 0.1 used by the stepper-style methods.
            mdXYQueryResolutionFactor = 1.0

            'default offset
            mdXOffsetDefault = 30480
            mdYOffsetDefault = 2540

            'default minimums and maximums
            mdXOffsetMinimum = 0
            mdXOffsetMaximum = 76200
            mdYOffsetMinimum = 0
            mdYOffsetMaximum = 76200

            mdZOffsetMinimum = 0
            mdZOffsetMaximum = -31800

            mdXYMinimumSpacing = 0

            Return ProberError.None
        Catch exc As Exception
            ' Access2NMCSettings reports with this same prefix, so the message does not tell the
            ' two apart.
            gLastErrorInfo = "Access NMC Error: " & exc.Message
            Return ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Same structure and factors as AccessNMCSettings. It differs in prefixes, travel (495300 by
    ''' 571500), move-backs, XY and correction rates, Z ladder and the -10000 Y offset minimum.
    ''' </summary>
    Private Function Access2NMCSettings() As ProberError
        Try
            miQueryDelay = 100
            miCorrectQueryDelay = 25

            miXMotor = 0
            miYMotor = 1
            miZMotor = 2

            msSerialNumberPrefix = "522-"
            msSerialNumberWithTrackerPrefix = "552-"
            msSerialNumberAlternatePrefix = "667-"
            msSerialNumberAlternate2Prefix = "697-"
            msSerialNumberAlternate3Prefix = "XXX-"

            mdXYShortDistanceMicrons = 15000
            mdXYCorrectionDistanceMicrons = 120
            miXYCorrectionResolution = 10
            miXYShortResolution = 9
            miXYLongResolution = 0
            mdXCorrectionResolutionFactor = 4000
            mdYCorrectionResolutionFactor = 4000
            mdXShortResolutionFactor = 10002
            mdXLongResolutionFactor = 50000
            mdYShortResolutionFactor = 10002
            mdYLongResolutionFactor = 50000
            mdZResolutionFactor = 203200
            mdEncoderXCorrection = 0
            mdEncoderYCorrection = 0

            mdMaxXTravelMicrons = 495300
            mdMaxYTravelMicrons = 571500
            mdXHomeMoveBackMicrons = -5080
            mdYHomeMoveBackMicrons = -3429
            mdZHomeMoveBackMicrons = 10160
            mgiXYRate = 150000
            mgiXYLowRate = 100
            mgiXYHomeRate = 150000
            mgiXYCorrectionRate = 70000
            mgbXLimitCW = False
            mgbXLimitCCW = True
            mgbXLimitHome = False
            mgbYLimitCW = False
            mgbYLimitCCW = True
            mgbYLimitHome = False

            mgbX2LimitCW = False
            mgbX2LimitCCW = False
            mgbX2LimitHome = False
            mgbY2LimitCW = False
            mgbY2LimitCCW = False
            mgbY2LimitHome = False

            mgiXYLimitRate = miDHCalSpacing
            mgiZRate = 243840
            mgiZLowRate = 407
            mgiZHomeRate = 243840
            mgiZRampTime = 500
            mgbZLimitCW = True
            mgbZLimitCCW = False
            mgbZLimitHome = False
            mgbZ2LimitCW = False
            mgbZ2LimitCCW = False
            mgbZ2LimitHome = False
            mgiZLimitRate = 24384

            ' The base depth of -114760 lies far below the bottom depth of -56410, unlike
            ' AccessNMCSettings, where the two match.
            mdMaxZTopTravelMicrons = -18010
            mdMaxZMiddleTravelMicrons = -43200
            mdMaxZBottomTravelMicrons = -56410
            mdMaxZBaseTravelMicrons = -114760

            mdXYQueryResolutionFactor = 1.0

            'default offset
            mdXOffsetDefault = 30480
            mdYOffsetDefault = 2540

            'default minimums and maximums
            mdXOffsetMinimum = 0
            mdXOffsetMaximum = 76200
            ' A Y offset can go negative down to -10000 for this model.
            mdYOffsetMinimum = -10000
            mdYOffsetMaximum = 76200

            mdZOffsetMinimum = 0
            mdZOffsetMaximum = -31800

            mdXYMinimumSpacing = 0

            Return ProberError.None
        Catch exc As Exception
            gLastErrorInfo = "Access NMC Error: " & exc.Message
            Return ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Stepper-style model at 19200 baud, sharing the larger travel, move-backs and Z ladder of
    ''' Access2NMCSettings. It does not assign mdXYMinimumSpacing, so the previous model's spacing
    ''' remains.
    ''' </summary>
    Private Function AccessII1PinSettings() As ProberError
        Try
            miQueryDelay = 100
            miCorrectQueryDelay = 25

            miRStepper = 11
            miSStepper = 15
            miXStepper = 11
            miYStepper = 15
            miZStepper = 5

            miXMotor = 2
            miYMotor = 3
            miZMotor = 0
            miRMotor = 0
            miSMotor = 0

            miREncoder = 0
            miSEncoder = 0

            miBaudRate = 19200

            msSerialNumberPrefix = "520-"
            msSerialNumberWithTrackerPrefix = "550-"
            msSerialNumberAlternatePrefix = "690-"
            msSerialNumberAlternate2Prefix = "665-"
            msSerialNumberAlternate3Prefix = "695-"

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
            mdZResolutionFactor = 0.004921259842519685
            mdEncoderXCorrection = 0
            mdEncoderYCorrection = 0

            mdMaxXTravelMicrons = 495300
            mdMaxYTravelMicrons = 571500
            mdXHomeMoveBackMicrons = -5080
            mdYHomeMoveBackMicrons = -3429
            mdZHomeMoveBackMicrons = 10160
            ' Slower XY (4000) and faster Z (2000) than AccessSettings (5000 and 1200).
            mgiXYRate = 4000
            mgiZRate = 2000

            mdMaxZTopTravelMicrons = -18010
            mdMaxZMiddleTravelMicrons = -43200
            mdMaxZBottomTravelMicrons = -56410
            mdMaxZBaseTravelMicrons = -114760

            mdXYQueryResolutionFactor = 0.1

            mgiRotationRate = 0
            mdMaxRotationTravelDegrees = 0
            mdMaxSatelliteTravelDegrees = 0
            mdRotationResolution = 0
            mdSatelliteResolution = 0
            mdRotationResolutionFactor = 0
            mdSatelliteResolutionFactor = 0
            mdEncoderRotationCorrection = 0
            mdEncoderSatelliteCorrection = 0

            'default offset
            mdXOffsetDefault = 30480
            mdYOffsetDefault = 2540

            'default minimums and maximums
            mdXOffsetMinimum = 0
            mdXOffsetMaximum = 76200
            ' Same -10000 Y offset minimum as Access2NMCSettings.
            mdYOffsetMinimum = -10000
            mdYOffsetMaximum = 76200

            mdZOffsetMinimum = 0
            mdZOffsetMaximum = -31800

            Return ProberError.None
        Catch exc As Exception
            ' Access3Settings uses the same prefix, so the message does not distinguish the two.
            gLastErrorInfo = "Access 2 Settings Error: " & exc.Message
            Return ProberError.SoftwareError
        End Try
    End Function
    ''' <summary>
    ''' Model with motors 0, 1 and 4. It sets miZResolution but skips stepper numbers, baud rate,
    ''' rotation fields and mdXYMinimumSpacing, which all keep
    ''' earlier values.
    ''' </summary>
    Private Function Access3Settings() As ProberError
        Try
            miQueryDelay = 100
            miCorrectQueryDelay = 25

            miXMotor = 0
            miYMotor = 1
            miZMotor = 4

            ' Shares "700-" with AccessHFSettings; the other four prefixes are "XXX-".
            msSerialNumberPrefix = "700-"  '700-xxx-hq01
            msSerialNumberWithTrackerPrefix = "XXX-"

            msSerialNumberAlternatePrefix = "XXX-"
            msSerialNumberAlternate2Prefix = "XXX-"
            msSerialNumberAlternate3Prefix = "XXX-"

            mdXYShortDistanceMicrons = 15000
            mdXYCorrectionDistanceMicrons = 120
            miXYCorrectionResolution = 10
            miXYShortResolution = 9
            miXYLongResolution = 0
            ' The only place miZResolution is assigned.
            miZResolution = 4
            mdXCorrectionResolutionFactor = 0.25
            mdYCorrectionResolutionFactor = 0.25
            mdXShortResolutionFactor = 0.0999980000399992
            mdXLongResolutionFactor = 0.02
            mdYShortResolutionFactor = 0.0999980000399992
            mdYLongResolutionFactor = 0.02
            mdZResolutionFactor = 0.004921259842519685
            mdEncoderXCorrection = 0
            mdEncoderYCorrection = 0

            mdMaxXTravelMicrons = 495300
            mdMaxYTravelMicrons = 571500
            mdXHomeMoveBackMicrons = -5080
            mdYHomeMoveBackMicrons = -3429
            mdZHomeMoveBackMicrons = 10160
            mgiXYRate = 4000
            mgiZRate = 2000

            mdMaxZTopTravelMicrons = -18010
            mdMaxZMiddleTravelMicrons = -43200
            mdMaxZBottomTravelMicrons = -56410
            mdMaxZBaseTravelMicrons = -114760

            mdXYQueryResolutionFactor = 0.1

            'default offset
            mdXOffsetDefault = 30480
            mdYOffsetDefault = 2540

            'default minimums and maximums
            mdXOffsetMinimum = 0
            mdXOffsetMaximum = 76200
            mdYOffsetMinimum = -10000
            mdYOffsetMaximum = 76200

            mdZOffsetMinimum = 0
            mdZOffsetMaximum = -31800

            Return ProberError.None
        Catch exc As Exception
            gLastErrorInfo = "Access 2 Settings Error: " & exc.Message
            Return ProberError.SoftwareError
        End Try
    End Function
    ''' <summary>
    ''' Five-motor model with second axes. It sets zero move-backs, home-switch limits, second-axis
    ''' travel and offsets, and delta defaults. It sets no resolution factors, rates or distance
    ''' thresholds, so those keep whatever an earlier method loaded.
    ''' </summary>
    Private Function AccessHFSettings() As ProberError
        Try
            ' Delays are five times the 100 used elsewhere (500) and double the correction delay
            ' (50).
            miQueryDelay = 500
            miCorrectQueryDelay = 50

            miXMotor = 0
            miYMotor = 1
            miRMotor = 2
            miSMotor = 3
            ' Z moves to motor 4 so that R and S can take 2 and 3.
            miZMotor = 4

            msSerialNumberPrefix = "700-"  '700-xxx-hq01
            msSerialNumberWithTrackerPrefix = "XXX-"

            msSerialNumberAlternatePrefix = "XXX-"
            msSerialNumberAlternate2Prefix = "XXX-"
            msSerialNumberAlternate3Prefix = "XXX-"

            ' All move-backs, including the second axes, are zero.
            mdXHomeMoveBackMicrons = 0
            mdYHomeMoveBackMicrons = 0
            mdZHomeMoveBackMicrons = 0
            mdX2HomeMoveBackMicrons = 0
            mdY2HomeMoveBackMicrons = 0
            mdZ2HomeMoveBackMicrons = 0

            mdMaxZTopTravelMicrons = -10000
            mdMaxZMiddleTravelMicrons = -46500
            mdMaxZBottomTravelMicrons = -70000
            ' The base depth equals the top depth (-10000), unlike the ladders in the other
            ' methods.
            mdMaxZBaseTravelMicrons = -10000

            ' Only the home switches are enabled; the CW and CCW flags are off.
            mgbXLimitCW = False
            mgbXLimitCCW = False
            mgbXLimitHome = True
            mgbYLimitCW = False
            mgbYLimitCCW = False
            mgbYLimitHome = True

            mdXYMinimumSpacing = 1905 '0.075 inch
            mdXYMaximumCrossover = 0

            ' Offset ranges start at 50000. The defaults below (69200 and 64770) fall inside 50000
            ' to 75000.
            mdXOffsetMinimum = 50000
            mdXOffsetMaximum = 75000
            mdYOffsetMinimum = 50000
            mdYOffsetMaximum = 75000
            mdZOffsetMinimum = 0
            mdZOffsetMaximum = -10000
            ' Second-offset ranges: X2 0 to 2000 holds its default of 570, and Y2 -5000 to 5000
            ' holds 0.
            mdXOffset2Minimum = 0
            mdXOffset2Maximum = 2000
            mdYOffset2Minimum = -5000
            mdYOffset2Maximum = 5000

            mdMaxXTravelMicrons = 600000
            mdMaxYTravelMicrons = 465800
            ' X2 travels from 0 to 360000; Y2 travels from -23000 to 0.
            mdMaxX2TravelMicrons = 360000
            mdMinX2TravelMicrons = 0
            mdMaxY2TravelMicrons = 0
            mdMinY2TravelMicrons = -23000

            'default offset
            mdXOffsetDefault = 69200
            mdYOffsetDefault = 64770
            mdXOffsetDefault2 = 570
            mdYOffsetDefault2 = 0
            ' The X delta of -570 is the negation of mdXOffsetDefault2 (570); the Z delta is
            ' -23000.
            mdXOffsetDeltaDefault = -570
            mdYOffsetDeltaDefault = 0
            mdZOffsetDeltaDefault = -23000

            Return ProberError.None
        Catch exc As Exception
            gLastErrorInfo = "Access HF Settings Error: " & exc.Message
            Return ProberError.SoftwareError
        End Try
    End Function

#End Region

#End Region

    End Class
