Option Strict Off
Option Explicit On

Imports DorrovelSerial
Imports ProberController

Partial Public Class Prober

    ''' <summary>
    ''' Writes four crosshair strings to a THP controller and then saves them, while every other
    ''' model returns None without sending anything. The token check runs before the init check, so
    ''' a wrong token reports Calibration even on an uninitialised object. The first non-None error
    ''' is returned at once, and any lines already sent stay sent.
    ''' </summary>
    Public Function SetCalibrationCrosshairs(ByVal sSecure As String, ByVal sXCrosshairs As String, ByVal sYCrosshairs As String, ByVal sX2Crosshairs As String, ByVal sY2Crosshairs As String) As ProberError
        Dim pe As ProberError
        Dim psx As String
        Dim sz As String = ""

        Try
            ' The call is refused unless sSecure equals a fixed token, and this happens before any
            ' state is checked.
            If sSecure <> "MFGRV1" Then Return ProberError.Calibration
            If gbInit = False Then Return ProberError.NotInit

            Select Case ptProber

                Case ProberType.ProberTHP
                    ' The crosshair and save commands are sent only after this controller
                    ' selection succeeds.
                    pe = SetMotorController("0")
                    If pe <> ProberError.None Then Return pe

                    ' Each line is built as the prefix, a quote, the text padded with trailing
                    ' spaces to 120 characters, a closing quote and " .". So "AB" becomes prefix,
                    ' quote, "AB" plus 118 spaces, quote, space, period. PadRight does not shorten
                    ' longer text, so it goes out at full length.
                    psx = "PL2 OSS """
                    sXCrosshairs = sXCrosshairs.PadRight(120)
                    psx = psx & sXCrosshairs & """"
                    psx = psx & " ."
                    pe = SendSerialCommand(psx)
                    If pe <> ProberError.None Then Return pe

                    psx = "PL3 OSS """
                    ' sXCrosshairs is reused as scratch for the padded Y, X2 and Y2 text, and the
                    ' caller's value is unaffected because it was passed ByVal. A Nothing argument
                    ' makes PadRight throw here after the X line has already gone out, and the
                    ' Catch reports SoftwareError.
                    sXCrosshairs = sYCrosshairs.PadRight(120)
                    psx = psx & sXCrosshairs & """"
                    psx = psx & " ."
                    pe = SendSerialCommand(psx)
                    If pe <> ProberError.None Then Return pe

                    psx = "PL4 OSS """
                    sXCrosshairs = sX2Crosshairs.PadRight(120)
                    psx = psx & sXCrosshairs & """"
                    psx = psx & " ."
                    pe = SendSerialCommand(psx)
                    If pe <> ProberError.None Then Return pe

                    psx = "PL5 OSS """
                    sXCrosshairs = sY2Crosshairs.PadRight(120)
                    psx = psx & sXCrosshairs & """"
                    psx = psx & " ."
                    pe = SendSerialCommand(psx)
                    If pe <> ProberError.None Then Return pe


                    ' Pending input is discarded so that the reply read after the save command
                    ' belongs to that command and not to earlier traffic.
                    ClearSerialReadBuffer()

                    ' Save command. Its reply is awaited with RecieveSerialData, and any error
                    ' that call reports is returned instead of None.
                    psx = "SAV 1 "

                    pe = SendSerialCommand(psx)
                    If pe <> ProberError.None Then Return pe
                    pe = RecieveSerialData(1, sz, 10000)
                    If pe <> ProberError.None Then Return pe

                ' These models take no action and fall through to return None, so the result does
                ' not show the caller that nothing was written.
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC

                Case ProberType.ProberAccess3

                Case ProberType.ProberAccessHF

            End Select

            Return ProberError.None

        Catch ex As Exception

            ' The exception text is kept for later reading and reported as SoftwareError rather
            ' than rethrown.
            gLastErrorInfo = "Set Calibration Crosshairs Error: " & ex.Message
            Return ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Returns the serial number as text, with failures reported as text markers rather than
    ''' errors. The markers are "SERIAL NUMBER FAILED" when the controller query fails, "Invalid
    ''' Prober Type" for unlisted models, and an empty string on an exception.
    ''' </summary>
    Public Function GetSerialNumber() As String
        Dim ec As clsProberController.ErrorCode
        Dim s As String = ""

        Try
            Select Case ptProber

                ' THP and the older Access family return the cached value without contacting the
                ' machine.
                Case ProberType.ProberTHP
                    Return msSerialNumber

                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom
                    Return msSerialNumber

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF

                    ' The controller fills s by reference. A nonzero code is passed to
                    ' HarwareErrorText, and the query result is then discarded.
                    ec = pcProber.QuerySerialNumber(s)
                    If ec <> 0 Then
                        HarwareErrorText(ec)
                        Return "SERIAL NUMBER FAILED"
                    End If

                Case Else
                    Return "Invalid Prober Type"

            End Select

            ' Reached only after a successful controller query, so s holds the serial number the
            ' controller reported.
            Return s

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reports the X encoder correction with six decimals, and THP adds the X2 value after a pipe,
    ''' e.g. 0.5 and -0.25 give "0.500000|-0.250000". The newer controller models report a fixed
    ''' "0.000000".
    ''' </summary>
    Public Function GetEncoderXCorrection() As String
        Try
            Select Case ptProber

                Case ProberType.ProberTHP
                    Return Format(mdEncoderXCorrection, "0.000000") & "|" & Format(mdEncoderX2Correction, "0.000000")

                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom
                    Return Format(mdEncoderXCorrection, "0.000000")

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    Return "0.000000"

                Case Else
                    Return "Invalid Prober Type"

            End Select

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Same layout as GetEncoderXCorrection, using the Y and Y2 corrections.
    ''' </summary>
    Public Function GetEncoderYCorrection() As String
        Try
            Select Case ptProber

                Case ProberType.ProberTHP
                    Return Format(mdEncoderYCorrection, "0.000000") & "|" & Format(mdEncoderY2Correction, "0.000000")

                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom
                    Return Format(mdEncoderYCorrection, "0.000000")

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    Return "0.000000"

                Case Else
                    Return "Invalid Prober Type"

            End Select

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Z and Z2 for THP. Unlike X and Y, the Access family and None get an empty string rather than
    ''' a number, while unlisted models still get "Invalid Prober Type".
    ''' </summary>
    Public Function GetEncoderZCorrection() As String
        Try
            Select Case ptProber

                Case ProberType.ProberTHP
                    Return Format(mdEncoderZCorrection, "0.000000") & "|" & Format(mdEncoderZ2Correction, "0.000000")

                Case ProberType.None, ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom
                    Return ""

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    Return "0.000000"

                Case Else
                    Return "Invalid Prober Type"

            End Select

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reports the reciprocal of the short X factor. "###0.000000" keeps at least one integer digit
    ''' and six decimals, so a factor of 4 gives "0.250000" and 0.5 gives "2.000000". A zero factor
    ''' gives an infinite Double rather than an exception, so the Catch does not turn it into an
    ''' empty string.
    ''' </summary>
    Public Function GetShortXResolutionFactor() As String
        Try
            Select Case ptProber

                Case ProberType.ProberTHP
                    Return Format(1 / mdXShortResolutionFactor, "###0.000000") & "|" _
                        & Format(1 / mdX2ShortResolutionFactor, "###0.000000")

                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom
                    Return Format(1 / mdXShortResolutionFactor, "###0.000000")

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    Return "0.000000"

                Case Else
                    Return "Invalid Prober Type"

            End Select

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Short Y counterpart of GetShortXResolutionFactor, with Y2 after the pipe for THP.
    ''' </summary>
    Public Function GetShortYResolutionFactor() As String
        Try
            Select Case ptProber

                Case ProberType.ProberTHP
                    Return Format(1 / mdYShortResolutionFactor, "###0.000000") & "|" _
                         & Format(1 / mdY2ShortResolutionFactor, "###0.000000")

                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom
                    Return Format(1 / mdYShortResolutionFactor, "###0.000000")

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    Return "0.000000"

                Case Else
                    Return "Invalid Prober Type"

            End Select
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reciprocal of the long X factor, with the same formatting and the same THP pipe layout as
    ''' the short factor.
    ''' </summary>
    Public Function GetLongXResolutionFactor() As String
        Try
            Select Case ptProber

                Case ProberType.ProberTHP
                    Return Format(1 / mdXLongResolutionFactor, "###0.000000") & "|" _
                        & Format(1 / mdX2LongResolutionFactor, "###0.000000")

                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom
                    Return Format(1 / mdXLongResolutionFactor, "###0.000000")

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    Return "0.000000"

                Case Else
                    Return "Invalid Prober Type"

            End Select

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reciprocal of the X correction factor. The same zero-factor and formatting rules apply as in
    ''' GetShortXResolutionFactor.
    ''' </summary>
    Public Function GetCorrectionXResolutionFactor() As String
        Try
            Select Case ptProber

                Case ProberType.ProberTHP
                    Return Format(1 / mdXCorrectionResolutionFactor, "###0.000000") & "|" _
                         & Format(1 / mdX2CorrectionResolutionFactor, "###0.000000")

                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom
                    Return Format(1 / mdXCorrectionResolutionFactor, "###0.000000")

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    Return "0.000000"

                Case Else
                    Return "Invalid Prober Type"

            End Select

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reciprocal of the long Y factor, with Y2 after the pipe for THP.
    ''' </summary>
    Public Function GetLongYResolutionFactor() As String
        Try
            Select Case ptProber

                Case ProberType.ProberTHP
                    Return Format(1 / mdYLongResolutionFactor, "###0.000000") & "|" _
                            & Format(1 / mdY2LongResolutionFactor, "###0.000000")

                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom
                    Return Format(1 / mdYLongResolutionFactor, "###0.000000")

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    Return "0.000000"

                Case Else
                    Return "Invalid Prober Type"

            End Select

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reciprocal of the Y correction factor, with Y2 after the pipe for THP.
    ''' </summary>
    Public Function GetCorrectionYResolutionFactor() As String
        Try
            Select Case ptProber

                Case ProberType.ProberTHP
                    Return Format(1 / mdYCorrectionResolutionFactor, "###0.000000") & "|" _
                          & Format(1 / mdY2CorrectionResolutionFactor, "###0.000000")

                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom
                    Return Format(1 / mdYCorrectionResolutionFactor, "###0.000000")

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    Return "0.000000"

                Case Else
                    Return "Invalid Prober Type"

            End Select

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reciprocal of the Z factor, with Z2 after the pipe for THP. As in GetEncoderZCorrection,
    ''' None and the Access family get an empty string.
    ''' </summary>
    Public Function GetZResolutionFactor() As String
        Try
            Select Case ptProber

                Case ProberType.ProberTHP
                    Return Format(1 / mdZResolutionFactor, "###0.000000") & "|" _
                           & Format(1 / mdZ2ResolutionFactor, "###0.000000")

                Case ProberType.None, ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom
                    Return ""

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    Return "0.000000"

                Case Else
                    Return "Invalid Prober Type"

            End Select

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reports the X home move-back with one decimal, e.g. 1234.56 becomes "1234.6". Here DH2 joins
    ''' THP in appending the X2 value after a pipe, while every other listed model reports only X.
    ''' </summary>
    Public Function GetHomeX() As String
        Try
            Select Case ptProber

                Case ProberType.ProberTHP, ProberType.ProberDH2
                    Return Format(mdXHomeMoveBackMicrons, "0.0") & "|" & Format(mdX2HomeMoveBackMicrons, "0.0")

                ' The newer controller models report the stored value here, unlike the factor and
                ' correction getters, which give them a fixed zero.
                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom, ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    Return Format(mdXHomeMoveBackMicrons, "0.0")

                Case Else
                    Return "Invalid Prober Type"

            End Select

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Y counterpart of GetHomeX, with the same model grouping and one-decimal format.
    ''' </summary>
    Public Function GetHomeY() As String
        Try
            Select Case ptProber

                Case ProberType.ProberTHP, ProberType.ProberDH2
                    Return Format(mdYHomeMoveBackMicrons, "0.0") & "|" & Format(mdY2HomeMoveBackMicrons, "0.0")

                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom, ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    Return Format(mdYHomeMoveBackMicrons, "0.0")

                Case Else
                    Return "Invalid Prober Type"

            End Select

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Z counterpart of GetHomeX. Unlike the Z factor and correction getters, the Access family
    ''' gets a value here, not an empty string.
    ''' </summary>
    Public Function GetHomeZ() As String
        Try
            Select Case ptProber

                Case ProberType.ProberTHP, ProberType.ProberDH2
                    Return Format(mdZHomeMoveBackMicrons, "0.0") & "|" & Format(mdZ2HomeMoveBackMicrons, "0.0")

                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom, ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    Return Format(mdZHomeMoveBackMicrons, "0.0")

                Case Else
                    Return "Invalid Prober Type"

            End Select

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Stores the step counts, then sends them with a fixed offset to the motors of the current
    ''' model. The first failing controller call stops the method with Hardware, and any motors
    ''' already set keep their new values.
    ''' </summary>
    Public Function SetCorrectionSteps(ByVal iXYCorrections As Integer, Optional ByVal iRSCorrections As Integer = 0, Optional ByVal iZCorrections As Integer = 0) As ProberError
        Dim ec As clsProberController.ErrorCode
        Try
            ' -1 leaves a stored XY or RS count unchanged. Z is stored only when positive, so the
            ' default 0 never overwrites it.
            If iXYCorrections <> -1 Then miXYCorrections = iXYCorrections
            If iZCorrections > 0 Then miZCorrections = iZCorrections
            If iRSCorrections <> -1 Then miRSCorrections = iRSCorrections

            ' The controller calls use the stored XY and RS counts and the Z argument as passed,
            ' and add 10 (40 for DH2 Z). For example, a stored XY count of 5 sends 15 to both X and
            ' Y, and an omitted iZCorrections sends 10 on Access3 and 40 on DH2.
            Select Case ptProber

                ' The Access family and THP only store the values, with nothing sent to the
                ' machine.
                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom
                    'DONE NOTHING FOR NOW
                Case ProberType.ProberTHP
                    'DONE NOTHING FOR NOW
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC
                    'SET CORRECTIONS STEPS VALUE FOR X AND Y MOTORS
                    ec = pcProber.MotorCorrectionSteps(miXMotor, miXYCorrections + 10, miYMotor, miXYCorrections + 10)
                    ' With Option Strict Off the error code converts to Boolean, so any nonzero
                    ' code counts as failure.
                    If ec Then
                        HarwareErrorText(ec)
                        Return ProberError.Hardware
                    End If
                Case ProberType.ProberAccess3
                    'SET CORRECTIONS STEPS VALUE FOR X,Y,Z MOTORS
                    ec = pcProber.MotorCorrectionSteps(miXMotor, miXYCorrections + 10, miYMotor, miXYCorrections + 10, miZMotor, iZCorrections + 10)
                    If ec Then
                        HarwareErrorText(ec)
                        Return ProberError.Hardware
                    End If

                ' Two calls in order. If the X, Y, R, S call fails, the Z call is skipped.
                Case ProberType.ProberAccessHF

                    'SET CORRECTIONS STEPS VALUE FOR X,Y,R,S MOTORS
                    ec = pcProber.MotorCorrectionSteps(miXMotor, miXYCorrections + 10, miYMotor, miXYCorrections + 10, miRMotor, miRSCorrections + 10, miSMotor, miRSCorrections + 10)
                    If ec Then
                        HarwareErrorText(ec)
                        Return ProberError.Hardware
                    End If
                    'SET CORRECTIONS STEPS VALUE FOR Z MOTORS
                    ec = pcProber.MotorCorrectionSteps(miZMotor, iZCorrections + 10)
                    If ec Then
                        HarwareErrorText(ec)
                        Return ProberError.Hardware
                    End If


                ' X2 and Y2 receive the same XY count and offset as X and Y.
                Case ProberType.ProberDH2
                    'SET CORRECTIONS STEPS VALUE FOR X,Y,X2,Y2 MOTORS
                    ec = pcProber.MotorCorrectionSteps(miXMotor, miXYCorrections + 10, miYMotor, miXYCorrections + 10, _
                                                       miX2Motor, miXYCorrections + 10, miY2Motor, miXYCorrections + 10)
                    If ec Then
                        HarwareErrorText(ec)
                        Return ProberError.Hardware
                    End If

                    'SET CORRECTIONS STEPS VALUE FOR Z,Z2 MOTORS
                    ec = pcProber.MotorCorrectionSteps(miZMotor, iZCorrections + 40, miZ2Motor, iZCorrections + 40)
                    ' A failure here leaves X, Y, X2 and Y2 already updated while Z and Z2 keep
                    ' their previous steps.
                    If ec Then
                        HarwareErrorText(ec)
                        Return ProberError.Hardware
                    End If

            End Select

            Return ProberError.None

        Catch ex As Exception
            ' The stored count fields may already have changed before the exception, since they
            ' are assigned first.
            gLastErrorInfo = "Set Correction Steps Error: " & ex.Message
            Return ProberError.SoftwareError
        End Try
    End Function
End Class
