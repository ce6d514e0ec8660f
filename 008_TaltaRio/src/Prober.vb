<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)>
<System.Runtime.InteropServices.ComVisible(True)>
<System.Runtime.InteropServices.Guid("15C81745-2143-4edd-90EB-D8650F5270F3")>
Partial Public Class Prober

    ''' <summary>
    ''' Serial number passed to Init as the activation serial number; it is stored on every Init
    ''' call, before the already-initialised check.
    ''' </summary>
    Private msSerialNumber As String

    Private miRStepper As Integer
    Private miSStepper As Integer
    Private miXStepper As Integer
    Private miYStepper As Integer
    Private miZStepper As Integer

    Private miRMotor As Integer
    Private miSMotor As Integer

    Private miREncoder As Integer
    Private miSEncoder As Integer

    Private miXMotor As Integer
    Private miYMotor As Integer
    Private miZMotor As Integer

    Private miX2Stepper As Integer
    Private miY2Stepper As Integer
    Private miZ2Stepper As Integer

    Private miZ2Motor As Integer
    Private miX2Motor As Integer
    Private miY2Motor As Integer

    Private miBaudRate As Integer

    Private msSerialNumberPrefix As String
    Private msSerialNumberWithTrackerPrefix As String
    Private msSerialNumberAlternatePrefix As String
    Private msSerialNumberAlternate2Prefix As String
    Private msSerialNumberAlternate3Prefix As String

    ''' <summary>
    ''' Handle-sized slot for a port; the serial link itself is held in gSPort and the controller
    ''' link in pcProber.
    ''' </summary>
    Private mComPort As IntPtr
    Private miXYCorrections As Integer
    Private miZCorrections As Integer
    Private miRSCorrections As Integer

    ''' <summary>
    ''' Upper X bound used when clamping move targets; the lower bound in every clamp is
    ''' MICRONS_ZERO, so a request above this is cut back to it rather than rejected.
    ''' </summary>
    Private mdMaxXTravelMicrons As Double
    Private mdMaxYTravelMicrons As Double
    ''' <summary>
    ''' In MoveZXYZPosition, the Z limit for the chosen slot is the far end of the allowed Z range
    ''' and MICRONS_ZERO is the other end; psSlot picks one of these four limits, and an unknown
    ''' slot gives 0.0.
    ''' </summary>
    Private mdMaxZTopTravelMicrons As Double
    Private mdMaxZMiddleTravelMicrons As Double
    Private mdMaxZBottomTravelMicrons As Double
    Private mdMaxZBaseTravelMicrons As Double

    Private mgiXYRate As Integer
    Private mgiXYLowRate As Integer
    Private mgiXYHomeRate As Integer
    Private mgiXYCorrectionRate As Integer

    Private mgiX1HighRate As Integer
    Private mgiX2HighRate As Integer
    Private mgiY1HighRate As Integer
    Private mgiY2HighRate As Integer
    Private mgiZ1HighRate As Integer
    Private mgiZ2HighRate As Integer
    Private mgiX1LowRate As Integer
    Private mgiX2LowRate As Integer
    Private mgiY1LowRate As Integer
    Private mgiY2LowRate As Integer
    Private mgiZ1LowRate As Integer
    Private mgiZ2LowRate As Integer
    Private mgiX1HomeRate As Integer
    Private mgiX2HomeRate As Integer
    Private mgiY1HomeRate As Integer
    Private mgiY2HomeRate As Integer
    Private mgiZ1HomeRate As Integer
    Private mgiZ2HomeRate As Integer
    Private mgiX1CorrectionRate As Integer
    Private mgiX2CorrectionRate As Integer
    Private mgiY1CorrectionRate As Integer
    Private mgiY2CorrectionRate As Integer
    Private mgiZ1CorrectionRate As Integer
    Private mgiZ2CorrectionRate As Integer

    Private mgbXLimitCW As Boolean
    Private mgbXLimitCCW As Boolean
    Private mgbXLimitHome As Boolean
    Private mgbYLimitCW As Boolean
    Private mgbYLimitCCW As Boolean
    Private mgbYLimitHome As Boolean
    Private mgbX2LimitCW As Boolean
    Private mgbX2LimitCCW As Boolean
    Private mgbX2LimitHome As Boolean
    Private mgbY2LimitCW As Boolean
    Private mgbY2LimitCCW As Boolean
    Private mgbY2LimitHome As Boolean
    Private mgiXYLimitRate As Integer

    Private mgiZRate As Integer
    Private mgiZLowRate As Integer
    Private mgiZHomeRate As Integer
    Private mgiZRampTime As Short
    Private mgbZLimitCW As Boolean
    Private mgbZLimitCCW As Boolean
    Private mgbZLimitHome As Boolean
    Private mgbZ2LimitCW As Boolean
    Private mgbZ2LimitCCW As Boolean
    Private mgbZ2LimitHome As Boolean
    Private mgiZLimitRate As Integer

    Private mgiXYAccuracy As Short
    Private mgiZAccuracy As Short

    Private mgiRotationRate As Integer

    Private miQueryDelay As Integer
    Private miCorrectQueryDelay As Integer

    Private mdXHomeMoveBackMicrons As Double
    Private mdYHomeMoveBackMicrons As Double
    Private mdZHomeMoveBackMicrons As Double

    ''' <summary>
    ''' Conversion factor between microns and motor steps on the XY axes, shared by all stations of
    ''' the chosen model once the settings routine has filled it in.
    ''' </summary>
    Private mdXYStepsPerMicron As Double

    Private mdXYShortDistanceMicrons As Double
    Private mdXYCorrectionDistanceMicrons As Double

    Private miXYCorrectionResolution As Integer
    Private miXYShortResolution As Integer
    Private miXYLongResolution As Integer
    Private miZResolution As Integer

    Private mdXCorrectionResolutionFactor As Double
    Private mdX2CorrectionResolutionFactor As Double
    Private mdXShortResolutionFactor As Double
    Private mdXLongResolutionFactor As Double
    Private mdYCorrectionResolutionFactor As Double
    Private mdY2CorrectionResolutionFactor As Double
    Private mdYShortResolutionFactor As Double
    Private mdYLongResolutionFactor As Double
    Private mdZResolutionFactor As Double
    Private mdZ2ResolutionFactor As Double

    Private mdMaxRotationTravelDegrees As Double
    Private mdMaxSatelliteTravelDegrees As Double

    Private mdRotationResolution As Double
    Private mdSatelliteResolution As Double

    Private mdRotationResolutionFactor As Double
    Private mdSatelliteResolutionFactor As Double

    Private mdEncoderXCorrection As Double
    Private mdEncoderYCorrection As Double
    Private mdEncoderZCorrection As Double
    Private mdEncoderRotationCorrection As Double
    Private mdEncoderSatelliteCorrection As Double

    Private mdXYQueryResolutionFactor As Double
    Private mdZQueryResolutionFactor As Double

    Private mdXOffsetDefault As Double
    Private mdYOffsetDefault As Double
    Private mdXOffsetDefault2 As Double
    Private mdYOffsetDefault2 As Double

    Private mdXOffsetMinimum As Double
    Private mdXOffsetMaximum As Double
    Private mdYOffsetMinimum As Double
    Private mdYOffsetMaximum As Double
    Private mdXOffset2Minimum As Double
    Private mdXOffset2Maximum As Double
    Private mdYOffset2Minimum As Double
    Private mdYOffset2Maximum As Double
    Private mdZOffsetMinimum As Double
    Private mdZOffsetMaximum As Double

    Private mdX2ShortResolutionFactor As Double
    Private mdX2LongResolutionFactor As Double
    Private mdY2ShortResolutionFactor As Double
    Private mdY2LongResolutionFactor As Double

    Private mdEncoderX2Correction As Double
    Private mdEncoderY2Correction As Double
    Private mdEncoderZ2Correction As Double

    Private mdMaxX2TravelMicrons As Double
    Private mdMinX2TravelMicrons As Double
    Private mdMaxY2TravelMicrons As Double
    Private mdMinY2TravelMicrons As Double

    Private mdX2HomeMoveBackMicrons As Double
    Private mdY2HomeMoveBackMicrons As Double
    Private mdZ2HomeMoveBackMicrons As Double

    Private mdXYMinimumSpacing As Double
    Private mdXYMaximumCrossover As Double
    Private mdOffsetDeltaX As Double
    Private mdOffsetDeltaY As Double
    Private mdOffsetDeltaProbeX As Double
    Private mdOffsetDeltaProbeY As Double
    Private mdOffsetDeltaZ As Double

    Private mdXOffsetDeltaDefault As Double
    Private mdYOffsetDeltaDefault As Double
    Private mdZOffsetDeltaDefault As Double

    'DH
    Private miaDHPositionOffsets(1, 1, 3, 3, 5, 1) As Integer
    ''' <summary>
    ''' Fixed spacing for the DH calibration grid.
    ''' </summary>
    Private Const miDHCalSpacing As Integer = 20000
    Private miDHCalPos00X As Integer
    Private miDHCalPos00Y As Integer
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 3 by 3 by 25 by 17 by 3 values.
    ''' </summary>
    Private miaDHCalValues(2, 2, 24, 16, 2) As Integer

    ''' <summary>
    ''' These calibration grids start as Nothing and stay that way until calibration data is loaded,
    ''' so code reading them must allow for a missing grid.
    ''' </summary>
    Private miaCalZ1TopX(,) As Integer = Nothing
    Private miaCalZ1TopY(,) As Integer = Nothing
    Private miaCalZ2TopX(,) As Integer = Nothing
    Private miaCalZ2TopY(,) As Integer = Nothing
    Private miaCalZ1BaseX(,) As Integer = Nothing
    Private miaCalZ1BaseY(,) As Integer = Nothing
    Private miaCalZ2BaseX(,) As Integer = Nothing
    Private miaCalZ2BaseY(,) As Integer = Nothing
    Private miaCalXGridSpacing As Integer = 0
    Private miaCalYGridSpacing As Integer = 0

    Private msCalDate As String = ""
    Private mReadBuffer As String

    Private Const mcMaxCorrectionXY As Double = 25400   '1000 mils
    Private Const mcMaxCorrectionRS As Double = 10      'degrees
    Private Const mcMaxCorrectionZ As Double = 5080     '200 mils

    ''' <summary>
    ''' Slot assumed when none is given; MoveZXYZPosition takes its slot as a parameter instead of
    ''' reading this field.
    ''' </summary>
    Private mpsSlot As ProberSlot = ProberSlot.Top

    ''' <summary>
    ''' Set True by Init only after a link is open; every move method checks it first and returns
    ''' NotInit while it is False.
    ''' </summary>
    Private gbInit As Boolean

    ''' <summary>
    ''' Serial link used by station models that are not driven through the controller library;
    ''' FindPort may also create a temporary one only for the duration of a port search.
    ''' </summary>
    Private gSPort As DorrovelSerial.DorrovelSerial

    ''' <summary>
    ''' Holds the readable text for the most recent failure; methods return only a ProberError code,
    ''' so callers read this field for the details.
    ''' </summary>
    Private gLastErrorInfo As String

    ''' <summary>
    ''' Both mount flags are reset to True at the start of every Init and changed only for the
    ''' custom and THP models.
    ''' </summary>
    Private gZ1NFSAMounted As Boolean
    Private gZ2NFSAMounted As Boolean
    Private gZ1Enabled As Boolean
    Private gZ2Enabled As Boolean

    ''' <summary>
    ''' Passed as the first argument of every TravelPosition call, so the Init option
    ''' bAccuracyErrors decides how the controller treats accuracy errors on every absolute move.
    ''' </summary>
    Private gbAccuracyErrors As Boolean

    Private gcAllowedZError As Double = 2540

    Private tsStream As System.IO.StreamWriter

    Public Const constVLSIP1 As String = "599-01001"    '  IC300-0802-018 and ICP 196-0308-012
    Public Const constL3Scope As String = "599-01002"
    Public Const constMicroSystemsEng As String = "599-01003"    'IC300-0702-071
    Public Const constMicroSystemsEngPCI1 As String = "599-01004"
    Public Const constMicroSystemsEngUSB1 As String = "599-01005"
    Public Const constMicroSystemsEngUSB2 As String = "599-01006"
    Public Const constMicroSystemsEngUSB3 As String = "599-01007"
    Public Const constMicroSystemsEngUSB4 As String = "599-01008"
    Public Const constVLSIP2 As String = "599-01009"    ' IC400-05207-0*5 and 403-0205-0*9
    Public Const constMicroSystemsEngUSB5 As String = "599-01010"
    Public Const constMicroSystemsEngUSB6 As String = "599-01011"
    Public Const constMicroSystemsEngUSB7 As String = "599-01012"
    Public Const constMicroSystemsEngUSB8 As String = "599-01013"
    Public Const constMicroSystemsEngUSB9 As String = "599-01014"


    'TURN ON logging for all serial communication events
    Public constLogging As Boolean = False

    ''' <summary>
    ''' Used in MoveZXYZPosition for both limits passed to MotorLimits: the near limit is this value
    ''' and the far limit is the negated slot Z limit plus this value.
    ''' </summary>
    Private Const miMoveLimitTolerance As Integer = 5000    'SW Limits
    Private Const miMoveLimitOverride As Integer = 1000000

#Region "API Declarations"

    ''' <summary>
    ''' Controller-library link for the NMC, Access3, DH2, Access2NMC and HF models;
    ''' HarwareErrorText reads its error messages, so it must exist whenever that routine runs.
    ''' </summary>
    Private pcProber As ProberController.clsProberController
    ''' <summary>
    ''' Model recorded by a successful Init; every move method branches on it to pick the
    ''' controller-library path or the serial path.
    ''' </summary>
    Private ptProber As ProberType

#End Region

#Region "Initialization"

    ''' <summary>
    ''' A new object starts uninitialised, so every move fails with NotInit until Init succeeds.
    ''' </summary>
    Public Sub New()

        Try

            gbInit = False

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Returns 11 if the controller library opens without a serial link, 0 if an exception occurs
    ''' or no serial object could be made, and otherwise the port number that SerialFindProber
    ''' writes into iPort.
    ''' </summary>
    Public Function FindPort(iBaudRate As Integer) As Integer

        Dim bCloseProberConnection, bEnableSerial As Boolean
        Dim ceCloseError, ceClearError As ProberController.clsProberController.ErrorCode
        Dim sPortName As String = ""
        Dim iPort As Integer = 0

        ceCloseError = ProberController.clsProberController.ErrorCode.Failure
        ceClearError = ProberController.clsProberController.ErrorCode.Failure

        Try

            ' Any controller link left from an earlier call is closed and disposed before a fresh
            ' one is made, so only one controller instance is held at a time.
            If pcProber IsNot Nothing Then

                'Close the Prober Conneciton in Prober.dll/ProberController.dll
                ceCloseError = pcProber.Close()

                pcProber.Dispose()

            End If

            pcProber = Nothing

            pcProber = New ProberController.clsProberController

            If pcProber IsNot Nothing Then

                ' The probe opens the controller with bEnableSerial False and closes it right
                ' away; a successful open alone is taken as proof that a controller-library
                ' station is attached, so the serial search is skipped.
                bEnableSerial = False

                ceClearError = pcProber.Open(0, bEnableSerial)

                pcProber.Close()

                pcProber.Dispose()

                pcProber = Nothing

                If ceClearError = ProberController.clsProberController.ErrorCode.Success Then

                    Return 11
                End If
            End If

            'Attempt to finder the Prober ComPort
            If gSPort Is Nothing Then

                ' A serial link made here only for the search is closed and dropped afterwards,
                ' but a link that Init already opened is left open so the live connection is not
                ' broken.
                bCloseProberConnection = True

                gSPort = New DorrovelSerial.DorrovelSerial(Nothing, constLogging)

                If gSPort Is Nothing Then

                    Return 0

                End If
            Else

                bCloseProberConnection = False

            End If

            ' iPort keeps its starting value of 0 unless SerialFindProber writes a port number
            ' into it, so a failed search returns 0.
            gSPort.SerialFindProber(iBaudRate, iPort, sPortName)

            If bCloseProberConnection Then

                gSPort.SerialClose()

                gSPort = Nothing

            End If

        Catch ex As Exception

            gLastErrorInfo = "Find Prober Error: " & ex.Message

            If bCloseProberConnection AndAlso gSPort IsNot Nothing Then

                Try
                    gSPort.SerialClose()
                Catch
                End Try

                gSPort = Nothing

            End If

            Return 0
        End Try

        Return iPort

    End Function

    ''' <summary>
    ''' Settings are loaded first by the model-specific routine, then the link is opened and
    ''' ProberSetup runs; any failure after that closes the connection and hands back the error code
    ''' with the failure text kept in gLastErrorInfo.
    ''' </summary>
    Public Function Init(ptProberType As ProberType, ppProberPort As ProberPort, Optional bGetCal As Boolean = True, Optional bZ1NFSAMounted As Boolean = True, Optional sActivationSerialNumber As String = "", Optional bZ2NFSAMounted As Boolean = True, Optional bWasReset As Boolean = False, Optional bAccuracyErrors As Boolean = False) As ProberError

        Dim pe As ProberError = ProberError.None
        Dim bTrackerReturn As Boolean
        Dim ceCloseError, ceClearError As ProberController.clsProberController.ErrorCode
        Dim sComPort As String = ""
        Dim liLastErrorValue As Integer = 0
        Dim errorMessage As String

        ceCloseError = ProberController.clsProberController.ErrorCode.Failure
        ceClearError = ProberController.clsProberController.ErrorCode.Failure

        Try

            gZ1NFSAMounted = True
            gZ2NFSAMounted = True

            msSerialNumber = sActivationSerialNumber

            ' A second Init on a live object is refused without touching the open link, so the
            ' caller must call Close before switching models or ports.
            If gbInit Then
                Return ProberError.AlreadyInit
            End If

            gbAccuracyErrors = bAccuracyErrors

            ' Each settings routine fills the motor numbers, rates, travel limits and resolution
            ' fields for its model; an unknown model gives InvalidParameter and skips the
            ' connection step.
            Select Case ptProberType

                'this is the standard prober for custom applications
                Case ProberType.ProberCustom
                    gZ1NFSAMounted = bZ1NFSAMounted
                    gZ2NFSAMounted = bZ2NFSAMounted

                    pe = CustomProberSettings(sActivationSerialNumber)

                    'this is a special setup for THP processes
                Case ProberType.ProberTHP
                    gZ1NFSAMounted = bZ1NFSAMounted
                    gZ2NFSAMounted = bZ2NFSAMounted

                    pe = AccessDHSettings()

                    'activations might want to know model, so break it out
                Case ProberType.ProberAccess
                    pe = AccessSettings()

                Case ProberType.ProberAccessUSB
                    pe = AccessUSBSettings()

                Case ProberType.ProberAccessII1Pin
                    pe = AccessII1PinSettings()

                Case ProberType.ProberAccessNMC
                    pe = AccessNMCSettings()

                Case ProberType.ProberAccess3
                    pe = Access3Settings()

                Case ProberType.ProberAccessHF
                    pe = AccessHFSettings()

                Case ProberType.ProberDH2
                    pe = AccessDH2Settings()

                Case ProberType.ProberAccess2NMC
                    pe = Access2NMCSettings()

                Case Else
                    pe = ProberError.InvalidParameter

            End Select

            ' Controller-library models and serial models connect differently, so the model is
            ' checked again here only after its settings loaded without error.
            If pe = ProberError.None Then

                Select Case ptProberType

                    Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF

                        If pcProber IsNot Nothing Then

                            ceCloseError = pcProber.Close()

                            pcProber.Dispose()

                        End If

                        pcProber = Nothing

                        pcProber = New ProberController.clsProberController

                        If pcProber IsNot Nothing Then

                            ' Opening is followed by ClearStop and then a last-error query; the
                            ' station counts as initialised only if all three succeed and the
                            ' reported last error is NoError, and any earlier failure turns into
                            ' InitFailure with its text set by HarwareErrorText.
                            ceClearError = pcProber.Open(0, bTrackerReturn)

                            If ceClearError = ProberController.clsProberController.ErrorCode.Success Then

                                ceClearError = pcProber.ClearStop()

                                If ceClearError = ProberController.clsProberController.ErrorCode.Success Then

                                    ceClearError = pcProber.QueryLastError(liLastErrorValue)

                                    If ceClearError = ProberController.clsProberController.ErrorCode.Success Then

                                        If liLastErrorValue = ProberController.clsProberController.ErrorCode.NoError Then

                                            ' gbInit and ptProber are set before ProberSetup
                                            ' because the setup runs on a station that is already
                                            ' marked live, and the final error check below still
                                            ' closes the link if setup fails.
                                            gbInit = True
                                            ptProber = ptProberType
                                            pe = ProberSetup(ptProber, bGetCal)
                                        Else
                                            Call HarwareErrorText(liLastErrorValue)
                                            pe = ProberError.InitFailure
                                        End If
                                    Else
                                        Call HarwareErrorText(ceClearError)
                                        pe = ProberError.InitFailure
                                    End If
                                Else
                                    Call HarwareErrorText(ceClearError)
                                    pe = ProberError.InitFailure
                                End If
                            Else
                                Call HarwareErrorText(ceClearError)
                                pe = ProberError.InitFailure
                            End If

                        Else
                            pe = ProberError.InitFailure
                        End If

                    Case Else
                        'End check for Son of Access NMC

                        Select Case ppProberPort

                            Case ProberPort.COM1
                                sComPort = "COM1"

                            Case ProberPort.COM2
                                sComPort = "COM2"

                            Case ProberPort.COM3
                                sComPort = "COM3"

                            Case ProberPort.COM4
                                sComPort = "COM4"

                            Case ProberPort.COM5
                                sComPort = "COM5"

                            Case ProberPort.COM6
                                sComPort = "COM6"

                            Case ProberPort.COM7
                                sComPort = "COM7"

                            Case ProberPort.COM8
                                sComPort = "COM8"

                            Case ProberPort.COM9
                                sComPort = "COM9"

                            Case ProberPort.COM10
                                sComPort = "COM10"

                            Case Else
                                Return ProberError.InitFailure
                        End Select

                        ' A leftover serial link is closed before a new one is made, so a stale
                        ' handle never stays open beside the new one.
                        If gSPort IsNot Nothing Then

                            gSPort.SerialClose()

                            gSPort = Nothing

                        End If

                        gSPort = New DorrovelSerial.DorrovelSerial(Nothing, constLogging)

                        Try

                            ' Substring(3) drops the first three characters of the port name, so
                            ' "COM10" gives "10" and then the number 10; the baud rate comes from
                            ' the miBaudRate field, which must hold the rate by this point.
                            gSPort.SerialInit(CInt(Val(sComPort.Substring(3))), miBaudRate)

                        Catch ex As Exception

                            Return ProberError.PortUnavailable
                        End Try

                        ' SerialInit may return without throwing yet leave the port closed, so the
                        ' port is checked again here and a closed port also reports
                        ' PortUnavailable.
                        If gSPort.SerialIsOpen = False Then

                            Return ProberError.PortUnavailable
                        End If

                        gbInit = True
                        ptProber = ptProberType

                        ' After a station reset IsReset is run first; if it fails, the error text
                        ' is saved, Close is called and the text is put back so the caller sees
                        ' the reset failure and not anything Close leaves.
                        If bWasReset Then

                            pe = IsReset()

                            If pe <> ProberError.None Then

                                errorMessage = gLastErrorInfo

                                Call Close()

                                gLastErrorInfo = errorMessage

                                Return pe
                            End If
                        End If

                        ' The read and write buffers are cleared before setup so old bytes are not
                        ' read as replies, and the read buffer is cleared again after setup to
                        ' drop anything the setup left behind.
                        pe = ClearSerialReadBuffer()

                        If pe = ProberError.None Then

                            pe = ClearSerialWriteBuffer()

                            If pe = ProberError.None Then

                                pe = ProberSetup(ptProber, bGetCal)

                                If pe = ProberError.None Then

                                    pe = ClearSerialReadBuffer()
                                End If
                            End If
                        End If
                End Select
            End If

            ' Same save, Close and restore pattern as above, so any failure from the setup chain
            ' leaves the link closed with the original message in gLastErrorInfo.
            If pe <> ProberError.None Then

                errorMessage = gLastErrorInfo

                Call Close()

                gLastErrorInfo = errorMessage

                Return pe
            End If

            Return ProberError.None

        Catch ex As Exception

            Call Close()

            gLastErrorInfo = "Prober Init Error: " & ex.Message

            Return ProberError.SoftwareError
        End Try

    End Function

#End Region

#Region "XY Movement Related Routines"

    ''' <summary>
    ''' Lifts Z, moves to the XY target and lowers Z, with each Z target clamped to the slot's Z
    ''' range and each XY target clamped to the travel limits; the clamped values are what move, and
    ''' nothing is rejected for being out of range.
    ''' </summary>
    Public Function MoveZXYZPosition(dZUpMicrons As Double, dXMicrons As Double, dYMicrons As Double, dZDownMicrons As Double, psSlot As ProberSlot) As ProberError

        Dim pe As ProberError
        Dim dCurrentDistanceXMicrons As Double
        Dim dCurrentDistanceYMicrons As Double
        Dim dCurrentDistanceZMicrons As Double
        Dim dDeltaDistanceZUpMicrons As Double
        Dim dDeltaDistanceXMicrons As Double
        Dim dDeltaDistanceYMicrons As Double
        Dim dDeltaDistanceZDownMicrons As Double
        Dim ceError As ProberController.clsProberController.ErrorCode
        Dim dMaxZTopTravelMicrons As Double
        Dim dNewZDistance As Double
        Dim dNewZUpDistance As Double
        Dim dNewZDownDistance As Double

        Try

            If gbInit = False Then

                Return ProberError.NotInit
            End If

            ' The slot only picks which Z limit applies; an unknown slot gives 0.0, so the clamp
            ' below then pins Z to the 0.0 and MICRONS_ZERO range.
            Select Case psSlot

                Case ProberSlot.Top
                    dMaxZTopTravelMicrons = mdMaxZTopTravelMicrons
                Case ProberSlot.Middle
                    dMaxZTopTravelMicrons = mdMaxZMiddleTravelMicrons
                Case ProberSlot.Bottom
                    dMaxZTopTravelMicrons = mdMaxZBottomTravelMicrons
                Case ProberSlot.Base
                    dMaxZTopTravelMicrons = mdMaxZBaseTravelMicrons
                Case Else
                    dMaxZTopTravelMicrons = 0.0
            End Select

            Select Case ptProber

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberAccess2NMC

                    ' The lift target is kept between the slot Z limit and MICRONS_ZERO, and the
                    ' result is an absolute position for TravelPosition rather than a distance.
                    If dZUpMicrons < dMaxZTopTravelMicrons Then
                        dNewZUpDistance = dMaxZTopTravelMicrons
                    ElseIf dZUpMicrons > MICRONS_ZERO Then
                        dNewZUpDistance = MICRONS_ZERO
                    Else
                        dNewZUpDistance = dZUpMicrons
                    End If

                    ' Controller-side limits are set before the first Z move, so the controller
                    ' itself stops Z short of the slot limit by miMoveLimitTolerance.
                    ceError = pcProber.MotorLimits(miZMotor, CInt(-dMaxZTopTravelMicrons + miMoveLimitTolerance), miMoveLimitTolerance)

                    If ceError <> ProberController.clsProberController.ErrorCode.Success Then
                        Call HarwareErrorText(ceError)
                        Return ProberError.Hardware
                    End If

                    ceError = pcProber.TravelPosition(gbAccuracyErrors, miZMotor, CInt(dNewZUpDistance), -1, 0, -1, 0, -1, 0)

                    If ceError <> ProberController.clsProberController.ErrorCode.Success Then
                        Call HarwareErrorText(ceError)
                        Return ProberError.Hardware
                    End If

                    ' MoveXYPosition does its own clamping and encoder read-back; its ByRef
                    ' arguments are updated here, but the lower Z target below does not depend on
                    ' them.
                    pe = MoveXYPosition(dXMicrons, dYMicrons)

                    If pe <> ProberError.None Then
                        Return pe
                    End If

                    ' The lower clamp checks against 0 rather than MICRONS_ZERO, so the result
                    ' matches the lift clamp only when MICRONS_ZERO is 0.
                    If dZDownMicrons < dMaxZTopTravelMicrons Then
                        dNewZDownDistance = dMaxZTopTravelMicrons
                    ElseIf dZDownMicrons > 0 Then
                        dNewZDownDistance = MICRONS_ZERO
                    Else
                        dNewZDownDistance = dZDownMicrons
                    End If

                    ceError = pcProber.TravelPosition(gbAccuracyErrors, miZMotor, CInt(dNewZDownDistance), -1, 0, -1, 0, -1, 0)

                    If ceError <> ProberController.clsProberController.ErrorCode.Success Then
                        Call HarwareErrorText(ceError)
                        Return ProberError.Hardware
                    End If

                ' For these two models this branch runs no motion and the method returns None, so
                ' any Z and XY movement has to be driven by the caller.
                Case ProberType.ProberDH2, ProberType.ProberAccessHF

                    'both cases move to probe Z and then back to target.
                    'And DH can't go to relative Z positions. DH move to Z<0 just goes to current z=0...which defeats moving down for maximum tip lift
                Case Else


                    ' The serial path works in distances, so the current X, Y and Z are read first
                    ' and every move below is worked out relative to them.
                    pe = QueryXY(dCurrentDistanceXMicrons, dCurrentDistanceYMicrons, False)

                    If pe <> ProberError.None Then
                        Return pe
                    End If

                    pe = QueryZ(dCurrentDistanceZMicrons, False)

                    If pe <> ProberError.None Then
                        Return pe
                    End If


                    ' Lift distance equals the clamped lift target minus the current Z; for
                    ' example, with Z at -3000 and a lift target of -500 inside the range, the
                    ' distance is 2500.
                    If dZUpMicrons < dMaxZTopTravelMicrons Then
                        dDeltaDistanceZUpMicrons = dMaxZTopTravelMicrons - dCurrentDistanceZMicrons
                    ElseIf dZUpMicrons > MICRONS_ZERO Then
                        dDeltaDistanceZUpMicrons = -dCurrentDistanceZMicrons
                    Else
                        dDeltaDistanceZUpMicrons = dZUpMicrons - dCurrentDistanceZMicrons
                    End If

                    ' The lower move is measured from where Z will be after the lift, not from
                    ' where it is now: continuing the example, new Z is -500, and a lower target
                    ' of -4000 inside the range gives a distance of -3500.
                    dNewZDistance = dCurrentDistanceZMicrons + dDeltaDistanceZUpMicrons

                    If dZDownMicrons < dMaxZTopTravelMicrons Then
                        dDeltaDistanceZDownMicrons = dMaxZTopTravelMicrons - dNewZDistance
                    ElseIf dZDownMicrons > 0 Then
                        dDeltaDistanceZDownMicrons = -dNewZDistance
                    Else
                        dDeltaDistanceZDownMicrons = dZDownMicrons - dNewZDistance
                    End If

                    ' X and Y targets are clamped and written back into the parameters so
                    ' CorrectXY aims at the same clamped point; with a limit of 100000, X at 90000
                    ' and a request of 120000, the distance is 10000 and the target becomes
                    ' 100000.
                    If dXMicrons > mdMaxXTravelMicrons Then
                        dDeltaDistanceXMicrons = mdMaxXTravelMicrons - dCurrentDistanceXMicrons
                        dXMicrons = mdMaxXTravelMicrons
                    ElseIf dXMicrons < MICRONS_ZERO Then
                        dDeltaDistanceXMicrons = -dCurrentDistanceXMicrons
                        dXMicrons = MICRONS_ZERO
                    Else
                        dDeltaDistanceXMicrons = dXMicrons - dCurrentDistanceXMicrons
                    End If

                    If dYMicrons > mdMaxYTravelMicrons Then
                        dDeltaDistanceYMicrons = mdMaxYTravelMicrons - dCurrentDistanceYMicrons
                        dYMicrons = mdMaxYTravelMicrons
                    ElseIf dYMicrons < MICRONS_ZERO Then
                        dDeltaDistanceYMicrons = -dCurrentDistanceYMicrons
                        dYMicrons = MICRONS_ZERO
                    Else
                        dDeltaDistanceYMicrons = dYMicrons - dCurrentDistanceYMicrons
                    End If

                    ' The order lift, XY move, correction and lower keeps the probe raised while
                    ' it travels sideways; each step stops the sequence on its first error so Z is
                    ' never lowered after a failed XY move.
                    pe = MoveZDistance(dDeltaDistanceZUpMicrons, False)

                    If pe <> ProberError.None Then
                        Return pe
                    End If

                    ' The False passed here, unlike the True used in MoveXYPosition, goes with the
                    ' CorrectXY call right after, which brings the position to the absolute
                    ' target.
                    pe = MoveXYDistance(dDeltaDistanceXMicrons, dDeltaDistanceYMicrons, False)

                    If pe <> ProberError.None Then
                        Return pe
                    End If

                    pe = CorrectXY(dXMicrons, dYMicrons)

                    If pe <> ProberError.None Then
                        Return pe
                    End If

                    pe = MoveZDistance(dDeltaDistanceZDownMicrons, False)

                    If pe <> ProberError.None Then
                        Return pe
                    End If

                    ' Acknowledge is tried a second time if the first attempt fails, and only a
                    ' second failure is returned.
                    pe = Acknowledge()

                    If pe <> ProberError.None Then

                        pe = Acknowledge()

                        If pe <> ProberError.None Then
                            Return pe
                        End If
                    End If
            End Select

            Return ProberError.None

        Catch ex As Exception

            gLastErrorInfo = "Move ZXYZ Position Error: " & ex.Message

            Return ProberError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Writes failure text into gLastErrorInfo instead of returning it; a MotorLimits code also
    ''' gets recovery steps for the operator, and both forms include the controller's own message,
    ''' so pcProber must not be Nothing when this runs.
    ''' </summary>
    Private Sub HarwareErrorText(pceError As ProberController.clsProberController.ErrorCode)

        If pceError = ProberController.clsProberController.ErrorCode.MotorLimits Then

            gLastErrorInfo = "Stop button has been pressed or door has been opened. " &
                                "Go to Tools->Options->Hardware and disconnect and Connect the Prober. " &
                                "The tool bar Prober Connect/Disconnect button can also be used." & vbCrLf & pcProber.ErrorMessage(pceError)

        Else
            gLastErrorInfo = "Prober Controller Error (" & pcProber.ErrorMessage(pceError) & ")"
        End If

    End Sub


    ''' <summary>
    ''' Both parameters are ByRef: on success they come back holding the position the station
    ''' reports or the clamped target, and on most failures they are set to 0.0, so callers must
    ''' check the return code before using them.
    ''' </summary>
    Public Function MoveXYPosition(ByRef dXMicrons As Double, ByRef dYMicrons As Double) As ProberError

        Dim dCurrentDistanceXMicrons As Double
        Dim dCurrentDistanceYMicrons As Double
        Dim dDeltaDistanceXMicrons As Double
        Dim dDeltaDistanceYMicrons As Double
        Dim iCurrentDistanceXMicrons As Integer
        Dim iCurrentDistanceYMicrons As Integer
        Dim bMoveWithoutCorrect As Boolean = True '2.3
        Dim new_dXMicrons As Double, new_dYMicrons As Double
        Dim ceError As ProberController.clsProberController.ErrorCode
        Dim pe As ProberError

        Try

            If gbInit = False Then

                Return ProberError.NotInit
            End If

            Select Case ptProber

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberAccess2NMC

                    ' Targets are clamped to the MICRONS_ZERO to limit range into separate
                    ' variables, leaving the caller's values untouched until the encoder read-back
                    ' below.
                    If dXMicrons > mdMaxXTravelMicrons Then
                        new_dXMicrons = mdMaxXTravelMicrons
                    ElseIf dXMicrons < MICRONS_ZERO Then
                        new_dXMicrons = MICRONS_ZERO
                    Else
                        new_dXMicrons = dXMicrons
                    End If

                    If dYMicrons > mdMaxYTravelMicrons Then
                        new_dYMicrons = mdMaxYTravelMicrons
                    ElseIf dYMicrons < MICRONS_ZERO Then
                        new_dYMicrons = MICRONS_ZERO
                    Else
                        new_dYMicrons = dYMicrons
                    End If

                    ' This reading is replaced by the query after the move; it runs the encoder
                    ' query once before motion starts, and a failure here stops the move with a
                    ' Hardware error.
                    ceError = pcProber.EncoderQuery(miXMotor, iCurrentDistanceXMicrons, miYMotor, iCurrentDistanceYMicrons, -1, 0, -1, 0)

                    If ceError <> ProberController.clsProberController.ErrorCode.Success Then
                        Call HarwareErrorText(ceError)
                        Return ProberError.Hardware
                    End If

                    ' TravelPosition moves both axes to absolute targets in one call, then the
                    ' encoders are read so the caller gets the position reached rather than the
                    ' position asked for.
                    ceError = pcProber.TravelPosition(gbAccuracyErrors, miXMotor, CInt(new_dXMicrons), miYMotor, CInt(new_dYMicrons), -1, 0, -1, 0)

                    If ceError <> ProberController.clsProberController.ErrorCode.Success Then
                        Call HarwareErrorText(ceError)
                        Return ProberError.Hardware
                    End If

                    ceError = pcProber.EncoderQuery(miXMotor, iCurrentDistanceXMicrons, miYMotor, iCurrentDistanceYMicrons, -1, 0, -1, 0)

                    If ceError <> ProberController.clsProberController.ErrorCode.Success Then
                        Call HarwareErrorText(ceError)
                        Return ProberError.Hardware
                    End If

                    ' The encoder counts are returned as whole numbers converted to Double; for
                    ' example, a target of 50000.6 passes as 50001 to TravelPosition and then
                    ' comes back as whatever the encoders report.
                    dXMicrons = CDbl(iCurrentDistanceXMicrons)
                    dYMicrons = CDbl(iCurrentDistanceYMicrons)

                Case ProberType.ProberDH2
                    'missing...fell through to default case (avoid breaking something in the field, make risk free fix for new software changes)
                    Return ProberError.NotSupported

                Case ProberType.ProberAccessHF

                    If dXMicrons > mdMaxXTravelMicrons Then
                        new_dXMicrons = mdMaxXTravelMicrons
                    ElseIf dXMicrons < MICRONS_ZERO Then
                        new_dXMicrons = MICRONS_ZERO
                    Else
                        new_dXMicrons = dXMicrons
                    End If

                    If dYMicrons > mdMaxYTravelMicrons Then
                        new_dYMicrons = mdMaxYTravelMicrons
                    ElseIf dYMicrons < MICRONS_ZERO Then
                        new_dYMicrons = MICRONS_ZERO
                    Else
                        new_dYMicrons = dYMicrons
                    End If

                    ceError = pcProber.EncoderQuery(miXMotor, iCurrentDistanceXMicrons, miYMotor, iCurrentDistanceYMicrons, -1, 0, -1, 0)

                    If ceError <> ProberController.clsProberController.ErrorCode.Success Then
                        Call HarwareErrorText(ceError)
                        Return ProberError.Hardware
                    End If

                    ' HF moves are relative: the distance is the clamped target minus the encoder
                    ' reading, so with X at 20000 and a target of 25000 MoveHFDistance gets 5000.
                    If bMoveWithoutCorrect Then '2.3
                        pe = MoveHFDistance(new_dXMicrons - iCurrentDistanceXMicrons, new_dYMicrons - iCurrentDistanceYMicrons)
                        If pe = ProberError.None Then
                            ' On success the jump goes straight to the encoder read-back and skips
                            ' the absolute TravelPosition call below.
                            GoTo CONTINUE_MOVE1
                        End If
                        ' A failed relative move zeroes the ByRef positions and returns Movement,
                        ' not the code from MoveHFDistance.
                        dXMicrons = 0.0
                        dYMicrons = 0.0
                        Return ProberError.Movement
                    End If


                    ceError = pcProber.TravelPosition(gbAccuracyErrors, miXMotor, CInt(new_dXMicrons), miYMotor, CInt(new_dYMicrons), -1, 0, -1, 0)

                    If ceError <> ProberController.clsProberController.ErrorCode.Success Then
                        Call HarwareErrorText(ceError)
                        Return ProberError.Hardware
                    End If
CONTINUE_MOVE1:

                    ' Reached after either move route, so HF callers always get encoder positions
                    ' back on success.
                    ceError = pcProber.EncoderQuery(miXMotor, iCurrentDistanceXMicrons, miYMotor, iCurrentDistanceYMicrons, -1, 0, -1, 0)

                    If ceError <> ProberController.clsProberController.ErrorCode.Success Then
                        Call HarwareErrorText(ceError)
                        Return ProberError.Hardware
                    End If

                    dXMicrons = CDbl(iCurrentDistanceXMicrons)
                    dYMicrons = CDbl(iCurrentDistanceYMicrons)

                Case Else

                    'query the current position in microns
                    pe = QueryXY(dCurrentDistanceXMicrons, dCurrentDistanceYMicrons, False)

                    If pe <> ProberError.None Then
                        dXMicrons = 0.0
                        dYMicrons = 0.0
                        Return pe
                    End If

                    ' Each clamp sets the distance and writes the clamped target back into the
                    ' ByRef parameter, so CorrectXY below aims at the limit and the caller sees
                    ' the clamped value rather than the request.
                    If dXMicrons > mdMaxXTravelMicrons Then
                        dDeltaDistanceXMicrons = mdMaxXTravelMicrons - dCurrentDistanceXMicrons
                        dXMicrons = mdMaxXTravelMicrons
                    ElseIf dXMicrons < MICRONS_ZERO Then
                        dDeltaDistanceXMicrons = MICRONS_ZERO - dCurrentDistanceXMicrons
                        dXMicrons = MICRONS_ZERO
                    Else
                        dDeltaDistanceXMicrons = dXMicrons - dCurrentDistanceXMicrons
                    End If

                    If dYMicrons > mdMaxYTravelMicrons Then
                        dDeltaDistanceYMicrons = mdMaxYTravelMicrons - dCurrentDistanceYMicrons
                        dYMicrons = mdMaxYTravelMicrons
                    ElseIf dYMicrons < MICRONS_ZERO Then
                        dDeltaDistanceYMicrons = MICRONS_ZERO - dCurrentDistanceYMicrons
                        dYMicrons = MICRONS_ZERO
                    Else
                        dDeltaDistanceYMicrons = dYMicrons - dCurrentDistanceYMicrons
                    End If

                    ' MoveXYDistance gives a coarse relative move; CorrectXY then brings the
                    ' station to the absolute target, so both are needed to reach the requested
                    ' point.
                    pe = MoveXYDistance(dDeltaDistanceXMicrons, dDeltaDistanceYMicrons, True)

                    If pe <> ProberError.None Then
                        dXMicrons = 0.0
                        dYMicrons = 0.0
                        Return pe
                    End If

                    ' After a successful correction the ByRef values hold the clamped targets, not
                    ' a fresh position reading.
                    pe = CorrectXY(dXMicrons, dYMicrons)

                    If pe <> ProberError.None Then
                        dXMicrons = 0.0
                        dYMicrons = 0.0
                        Return pe
                    End If

            End Select

            Return ProberError.None

        Catch ex As Exception

            gLastErrorInfo = "Move XY Position Error: " & ex.Message
            Return ProberError.SoftwareError
        End Try

    End Function

#End Region

End Class
