Partial Public Class Prober

    ''' <summary>
    ''' Reads the probe position into the two ByRef arguments and returns a ProberError. Controller
    ''' models return raw encoder steps. Every other model is queried over serial one axis at a
    ''' time: each 24-bit hex reply is parsed, sign-extended, corrected and converted to microns
    ''' rounded to ten. X is written before Y is read, so if the Y read fails the caller may already
    ''' hold a new X value.
    ''' </summary>
    Public Function QueryXY(ByRef dXLocation As Double, ByRef dYLocation As Double, Optional ByVal bUseCorrectionDelay As Boolean = False) As ProberError

        Dim Err As ProberController.clsProberController.ErrorCode
        Dim iXSteps As Integer
        Dim iYSteps As Integer
        Dim iChars As Integer
        Dim sDataX As String
        Dim sDataY As String
        Dim Result As ProberError

        sDataX = ""
        sDataY = ""

        Try

            ' Starts as None. A model outside the inner send lists therefore skips the send,
            ' passes the following check, and goes on to read a reply without any command having
            ' been sent.
            Result = ProberError.None

            If gbInit = False Then
                QueryXY = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF

                    ' The caller chooses which configured delay runs on the controller. A failing
                    ' delay aborts before any encoder is queried.
                    If bUseCorrectionDelay = True Then
                        Err = pcProber.ControllerDelay(miCorrectQueryDelay)
                        If Err <> ProberController.clsProberController.ErrorCode.None Then
                            Call HarwareErrorText(Err)
                            QueryXY = ProberError.QueryInvalid
                            Exit Function
                        End If
                    Else
                        Err = pcProber.ControllerDelay(miQueryDelay)
                        If Err <> ProberController.clsProberController.ErrorCode.None Then
                            Call HarwareErrorText(Err)
                            QueryXY = ProberError.QueryInvalid
                            Exit Function
                        End If
                    End If

                    ' One call fills both iXSteps and iYSteps from the X and Y motor encoders.
                    Err = pcProber.EncoderQuery(miXMotor, iXSteps, miYMotor, iYSteps, -1, 0, -1, 0)
                    If Err <> ProberController.clsProberController.ErrorCode.None Then
                        Call HarwareErrorText(Err)
                        QueryXY = ProberError.QueryInvalid
                        Exit Function
                    End If

                    ' The steps are returned unchanged here, with no encoder correction or micron
                    ' conversion, unlike the serial branch below.
                    dXLocation = iXSteps
                    dYLocation = iYSteps

                Case Else

                    'Read XY position from motor Encoder
                    If bUseCorrectionDelay = True Then
                        ' A delay of zero or less is skipped. This keeps Thread.Sleep away from
                        ' negative values: -1 would block forever and any other negative value
                        ' throws.
                        If miCorrectQueryDelay > 0 Then
                            System.Threading.Thread.Sleep(miCorrectQueryDelay)
                        End If
                    Else
                        If miQueryDelay > 0 Then
                            System.Threading.Thread.Sleep(miQueryDelay)
                        End If
                    End If

                    'Read X position from motors
                    'X
                    ClearSerialReadBuffer()

                    ' The read buffer is cleared just before this, so the six characters read next
                    ' can only come from this query's reply.
                    Select Case ptProber
                        Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberCustom, ProberType.ProberAccessII1Pin
                            Result = SendSerialCommand("!QE " & miXMotor & " WC")
                    End Select

                    If Result <> ProberError.None Then
                        QueryXY = Result
                        Exit Function
                    End If

                    ' A reply is six characters. When the first is "~", one more character is read
                    ' and the "~" is dropped, so "~12ABC" followed by "D" becomes "12ABCD".
                    iChars = 6
                    Result = RecieveSerialData(iChars, sDataX, 2000)
                    If Result = ProberError.None Then
                        Try
                            If Left(sDataX, 1) = "~" Then
                                Result = RecieveSerialData(1, sDataY, 2000)
                                If Result <> ProberError.None Then
                                    QueryXY = Result
                                    Exit Function
                                End If
                                ' Both parts must have arrived. Otherwise the fragments are stored
                                ' in gLastErrorInfo and the query fails at once, without the retry
                                ' below.
                                If (sDataX.Length >= 6) And (sDataY.Length >= 1) Then
                                    sDataX = Right(sDataX, 5) & Left(sDataY, 1)
                                Else
                                    gLastErrorInfo = "X[" & sDataX & "][" & sDataY & "]"
                                    QueryXY = ProberError.QueryInvalid
                                    Exit Function
                                End If
                            End If
                            ' The last six characters are parsed as hexadecimal through VB's "&H"
                            ' string conversion. A non-hex reply throws, lands in the Catch and
                            ' returns QueryInvalid, also without a retry.
                            dXLocation = CDbl("&H" & Right(sDataX, 6))
                        Catch Ex As Exception
                            gLastErrorInfo = "X[" & sDataX & "][&H" & Right(sDataX, 6) & "]"
                            QueryXY = ProberError.QueryInvalid
                            Exit Function
                        End Try

                        ' Sign-extends the 24-bit value. Anything above &H7FFFFF is negative, so
                        ' &HFFFFFE becomes -(&HFFFFFF - &HFFFFFE + 1) = -2, while &H000010 stays
                        ' 16.
                        If dXLocation > &H7FFFFF Then
                            dXLocation = -(&HFFFFFF - dXLocation + 1)
                        Else
                            dXLocation = dXLocation
                        End If
                    Else
                        'A glitch has been detected, retry once to query X location
                        ClearSerialReadBuffer()

                        ' Only a failed first receive reaches this branch. The command is resent
                        ' once and the same parsing is repeated, with "X2" as the error tag.
                        Select Case ptProber
                            Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberCustom, ProberType.ProberAccessII1Pin
                                Result = SendSerialCommand("!QE " & miXMotor & " WC")
                        End Select

                        If Result <> ProberError.None Then
                            QueryXY = Result
                            Exit Function
                        End If

                        iChars = 6
                        Result = RecieveSerialData(iChars, sDataX, 2000)

                        If Result = ProberError.None Then
                            Try
                                If Left(sDataX, 1) = "~" Then
                                    Result = RecieveSerialData(1, sDataY, 2000)
                                    If Result <> ProberError.None Then
                                        QueryXY = Result
                                        Exit Function
                                    End If
                                    If (sDataX.Length >= 6) And (sDataY.Length >= 1) Then
                                        sDataX = Right(sDataX, 5) & Left(sDataY, 1)
                                    Else
                                        gLastErrorInfo = "X[" & sDataX & "][" & sDataY & "]"
                                        QueryXY = ProberError.QueryInvalid
                                        Exit Function
                                    End If
                                End If
                                dXLocation = CDbl("&H" & Right(sDataX, 6))
                            Catch Ex As Exception
                                gLastErrorInfo = "X2[" & sDataX & "][&H" & Right(sDataX, 6) & "]"
                                QueryXY = ProberError.QueryInvalid
                                Exit Function
                            End Try

                            If dXLocation > &H7FFFFF Then
                                dXLocation = -(&HFFFFFF - dXLocation + 1)
                            Else
                                dXLocation = dXLocation
                            End If
                        Else
                            ' After two failed receives X is set to 0 and the receive error is
                            ' returned. Y is left as the caller passed it.
                            dXLocation = 0
                            QueryXY = Result
                            Exit Function
                        End If

                    End If

                    ' The correction is applied before conversion. For example, 20000 steps with
                    ' correction 0.001 and factor 4 give 20020 / 4 = 5005. CLng rounds 500.5 to
                    ' the even 500, so the result is 5000 microns.
                    dXLocation = StepsToMicrons(dXLocation * (1 + mdEncoderXCorrection), mdXYQueryResolutionFactor)

                    'Y
                    ClearSerialReadBuffer()

                    ' Y follows the same clear, send, read and single-retry sequence. sDataX is
                    ' reused as the main reply buffer and sDataY again holds the extra character.
                    Select Case ptProber
                        Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberCustom, ProberType.ProberAccessII1Pin
                            Result = SendSerialCommand("!QE " & miYMotor & " WC")
                    End Select

                    If Result <> ProberError.None Then
                        QueryXY = Result
                        Exit Function
                    End If

                    iChars = 6
                    Result = RecieveSerialData(iChars, sDataX, 2000)
                    If Result = ProberError.None Then
                        Try
                            If Left(sDataX, 1) = "~" Then
                                Result = RecieveSerialData(1, sDataY, 2000)
                                If Result <> ProberError.None Then
                                    QueryXY = Result
                                    Exit Function
                                End If
                                If (sDataX.Length >= 6) And (sDataY.Length >= 1) Then
                                    sDataX = Right(sDataX, 5) & Left(sDataY, 1)
                                Else
                                    gLastErrorInfo = "X[" & sDataX & "][" & sDataY & "]"
                                    QueryXY = ProberError.QueryInvalid
                                    Exit Function
                                End If
                            End If
                            dYLocation = CDbl("&H" & Right(sDataX, 6))
                        Catch Ex As Exception
                            gLastErrorInfo = "Y[" & sDataX & "][&H" & Right(sDataX, 6) & "]"
                            QueryXY = ProberError.QueryInvalid
                            Exit Function
                        End Try

                        ' The same 24-bit sign extension as for X.
                        If dYLocation > &H7FFFFF Then
                            dYLocation = -(&HFFFFFF - dYLocation + 1)
                        Else
                            dYLocation = dYLocation
                        End If
                    Else
                        'A glitch has been detected, retry once to query Y location
                        ClearSerialReadBuffer()

                        Select Case ptProber
                            Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberCustom, ProberType.ProberAccessII1Pin
                                Result = SendSerialCommand("!QE " & miYMotor & " WC")
                        End Select

                        If Result <> ProberError.None Then
                            QueryXY = Result
                            Exit Function
                        End If

                        iChars = 6
                        Result = RecieveSerialData(iChars, sDataX, 2000)

                        If Result = ProberError.None Then
                            Try
                                If Left(sDataX, 1) = "~" Then
                                    Result = RecieveSerialData(1, sDataY, 2000)
                                    If Result <> ProberError.None Then
                                        QueryXY = Result
                                        Exit Function
                                    End If
                                    If (sDataX.Length >= 6) And (sDataY.Length >= 1) Then
                                        sDataX = Right(sDataX, 5) & Left(sDataY, 1)
                                    Else
                                        gLastErrorInfo = "X[" & sDataX & "][" & sDataY & "]"
                                        QueryXY = ProberError.QueryInvalid
                                        Exit Function
                                    End If
                                End If
                                dYLocation = CDbl("&H" & Right(sDataX, 6))
                            Catch Ex As Exception
                                gLastErrorInfo = "Y2[" & sDataX & "][&H" & Right(sDataX, 6) & "]"
                                QueryXY = ProberError.QueryInvalid
                                Exit Function
                            End Try

                            If dYLocation > &H7FFFFF Then
                                dYLocation = -(&HFFFFFF - dYLocation + 1)
                            Else
                                dYLocation = dYLocation
                            End If
                        Else
                            ' On a double Y failure X already holds its corrected micron value,
                            ' while Y is zeroed.
                            dYLocation = 0
                            QueryXY = Result
                            Exit Function
                        End If
                    End If

                    ' The same scaling and rounding as X, using the Y correction and the shared
                    ' query factor.
                    dYLocation = StepsToMicrons(dYLocation * (1 + mdEncoderYCorrection), mdXYQueryResolutionFactor)

            End Select

            ' Both branches reach this only after both outputs have been written.
            QueryXY = ProberError.None

        Catch Ex As Exception
            ' Any other exception, including one from a conversion outside the inner Try blocks,
            ' becomes SoftwareError and its message is kept.
            gLastErrorInfo = "Query XY Error: " & Ex.Message
            QueryXY = ProberError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Sets the X motor resolution from a code. Code 10 picks the correction factor with
    ''' bPortOutSel True; 0 and any other code pick the long factor with it False. Controller models
    ''' apply this through MotorResolution. Serial models send the code itself inside a command, so
    ''' the factor is not used for them.
    ''' </summary>
    Private Function SetXResolution(ByVal iResolution As Integer) As ProberError

        Dim Err As ProberController.clsProberController.ErrorCode
        Dim iFactor As Integer
        Dim bPortOutSel As Boolean
        Dim Result As ProberError

        Try

            If gbInit = False Then
                SetXResolution = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber

                ' NMC models change nothing in this method.
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC

                ' The DH2 branch below runs the same mapping and the same call on miXMotor.
                Case ProberType.ProberAccess3, ProberType.ProberAccessHF

                    Select Case iResolution
                        'Set X motor resolution
                        Case 0
                            ' iFactor is an Integer, so the Double factor is rounded on
                            ' assignment, and halves go to even: 2.5 becomes 2.
                            iFactor = mdXLongResolutionFactor
                            bPortOutSel = False
                        Case 10
                            iFactor = mdXCorrectionResolutionFactor
                            bPortOutSel = True
                        Case Else
                            iFactor = mdXLongResolutionFactor
                            bPortOutSel = False
                    End Select
                    ' A controller failure is passed to HarwareErrorText and reported as
                    ' QueryInvalid, the same code QueryXY uses.
                    Err = pcProber.MotorResolution(miXMotor, iFactor, bPortOutSel)
                    If Err <> ProberController.clsProberController.ErrorCode.None Then
                        Call HarwareErrorText(Err)
                        SetXResolution = ProberError.QueryInvalid
                        Exit Function
                    End If

                Case ProberType.ProberDH2

                    Select Case iResolution
                        'Set X motor resolution
                        Case 0
                            iFactor = mdXLongResolutionFactor
                            bPortOutSel = False
                        Case 10
                            iFactor = mdXCorrectionResolutionFactor
                            bPortOutSel = True
                        Case Else
                            iFactor = mdXLongResolutionFactor
                            bPortOutSel = False
                    End Select
                    Err = pcProber.MotorResolution(miXMotor, iFactor, bPortOutSel)
                    If Err <> ProberController.clsProberController.ErrorCode.None Then
                        Call HarwareErrorText(Err)
                        SetXResolution = ProberError.QueryInvalid
                        Exit Function
                    End If

                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberCustom, ProberType.ProberAccessII1Pin

                    ' The code is sent exactly as given. For example, stepper 3 with code 10 sends
                    ' "OB 2 3 4 10 WC", and the 0/10 mapping above does not apply.
                    Result = SendSerialCommand("OB 2 " & miXStepper & " 4 " & iResolution & " WC")

                Case ProberType.ProberTHP

                    ' THP sends a fixed command with only the resolution code appended. The X2, Y
                    ' and Y2 setters send the same form, each with its own fixed numbers.
                    Result = SendSerialCommand("OB 2 24 1 " & iResolution & " WC")

            End Select

            ' Only the serial branches assign Result. The controller branches return early on
            ' failure instead.
            If Result <> ProberError.None Then
                SetXResolution = Result
                Exit Function
            End If

            SetXResolution = ProberError.None

        Catch Ex As Exception
            gLastErrorInfo = "Set X Resolution Error: " & Ex.Message
            SetXResolution = ProberError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Second X motor. DH2 handles it through miX2Motor with the X factors, and THP through its own
    ''' fixed serial command. Other models change nothing.
    ''' </summary>
    Private Function SetX2Resolution(ByRef iResolution As Integer) As ProberError

        Dim Err As ProberController.clsProberController.ErrorCode
        Dim iFactor As Integer
        Dim bPortOutSel As Boolean
        Dim Result As ProberError

        Try

            If gbInit = False Then
                SetX2Resolution = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber

                Case ProberType.ProberDH2

                    Select Case iResolution
                        'Set X motor resolution
                        Case 0
                            iFactor = mdXLongResolutionFactor
                            bPortOutSel = False
                        Case 10
                            iFactor = mdXCorrectionResolutionFactor
                            bPortOutSel = True
                        Case Else
                            iFactor = mdXLongResolutionFactor
                            bPortOutSel = False
                    End Select
                    ' The same 0/10 mapping as SetXResolution, applied to miX2Motor.
                    Err = pcProber.MotorResolution(miX2Motor, iFactor, bPortOutSel)
                    If Err <> ProberController.clsProberController.ErrorCode.None Then
                        Call HarwareErrorText(Err)
                        SetX2Resolution = ProberError.QueryInvalid
                        Exit Function
                    End If

                Case ProberType.ProberTHP

                    Result = SendSerialCommand("OB 2 26 1 " & iResolution & " WC")

            End Select

            If Result <> ProberError.None Then
                SetX2Resolution = Result
                Exit Function
            End If

            SetX2Resolution = ProberError.None

        Catch Ex As Exception
            gLastErrorInfo = "Set X2 Resolution Error: " & Ex.Message
            SetX2Resolution = ProberError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' R motor, handled only on the HF model. It uses the X factor fields with the same 0/10
    ''' mapping.
    ''' </summary>
    Private Function SetRResolution(ByRef iResolution As Integer) As ProberError

        Dim Err As ProberController.clsProberController.ErrorCode
        Dim iFactor As Integer
        Dim bPortOutSel As Boolean
        Dim Result As ProberError

        Try

            If gbInit = False Then
                SetRResolution = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber
                Case ProberType.ProberAccessHF
                    Select Case iResolution
                        'Set R motor resolution
                        Case 0
                            iFactor = mdXLongResolutionFactor
                            bPortOutSel = False
                        Case 10
                            iFactor = mdXCorrectionResolutionFactor
                            bPortOutSel = True
                        Case Else
                            iFactor = mdXLongResolutionFactor
                            bPortOutSel = False
                    End Select
                    ' The R motor receives the X long or correction factor, rounded to an Integer.
                    Err = pcProber.MotorResolution(miRMotor, iFactor, bPortOutSel)
                    If Err <> ProberController.clsProberController.ErrorCode.None Then
                        Call HarwareErrorText(Err)
                        SetRResolution = ProberError.QueryInvalid
                        Exit Function
                    End If

            End Select

            If Result <> ProberError.None Then
                SetRResolution = Result
                Exit Function
            End If

            SetRResolution = ProberError.None

        Catch Ex As Exception
            gLastErrorInfo = "Set X2 Resolution Error: " & Ex.Message
            SetRResolution = ProberError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Y counterpart of SetXResolution, using the Y factors. NMC models differ: they also switch a
    ''' digital output pattern and take their factors from the X fields.
    ''' </summary>
    Private Function SetYResolution(ByRef iResolution As Integer) As ProberError

        Dim Err As ProberController.clsProberController.ErrorCode
        Dim iFactor As Integer
        Dim bPortOutSel As Boolean
        Dim sSlo As String
        Dim Result As ProberError

        Try

            If gbInit = False Then
                SetYResolution = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber

                Case ProberType.ProberAccess3

                    Select Case iResolution
                        'Set Y motor resolution
                        Case 0
                            iFactor = mdYLongResolutionFactor
                            bPortOutSel = False
                        Case 10
                            iFactor = mdYCorrectionResolutionFactor
                            bPortOutSel = True
                        Case Else
                            iFactor = mdYLongResolutionFactor
                            bPortOutSel = False
                    End Select

                    Err = pcProber.MotorResolution(miYMotor, iFactor, bPortOutSel)
                    If Err <> ProberController.clsProberController.ErrorCode.None Then
                        Call HarwareErrorText(Err)
                        SetYResolution = ProberError.QueryInvalid
                        Exit Function
                    End If

                Case ProberType.ProberAccessHF

                    Select Case iResolution
                        'Set Y motor resolution
                        Case 0
                            iFactor = mdYLongResolutionFactor
                            bPortOutSel = False
                        Case 10
                            iFactor = mdYCorrectionResolutionFactor
                            bPortOutSel = True
                        Case Else
                            iFactor = mdYLongResolutionFactor
                            bPortOutSel = False
                    End Select

                    Err = pcProber.MotorResolution(miYMotor, iFactor, bPortOutSel)
                    If Err <> ProberController.clsProberController.ErrorCode.None Then
                        Call HarwareErrorText(Err)
                        SetYResolution = ProberError.QueryInvalid
                        Exit Function
                    End If

                ' Code 9 selects the short factor here, a choice no other setter has. Unknown
                ' codes behave like 0.
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC

                    Select Case iResolution
                        'Set Y motor resolution
                        Case 0
                            sSlo = "NNNNXXXX" '2x resolution
                            iFactor = mdXLongResolutionFactor
                        Case 9 '.5x resolution
                            sSlo = "YNNYXXXX"
                            iFactor = mdXShortResolutionFactor
                        Case 10
                            sSlo = "NYNYXXXX" '.1x resolution
                            iFactor = mdXCorrectionResolutionFactor
                        Case Else
                            sSlo = "NNNNXXXX" '2x resolution
                            iFactor = mdXLongResolutionFactor
                    End Select

                    ' The pattern is written first, so if it fails the motor resolution is left as
                    ' it was. Only the second pattern varies; the other three stay all "X".
                    Err = pcProber.DigitalOutput(1, "XXXXXXXX", sSlo, "XXXXXXXX", "XXXXXXXX")
                    If Err <> ProberController.clsProberController.ErrorCode.None Then
                        Call HarwareErrorText(Err)
                        SetYResolution = ProberError.QueryInvalid
                        Exit Function
                    End If

                    ' bPortOutSel is never assigned in this branch, so it is always False here.
                    Err = pcProber.MotorResolution(miYMotor, iFactor, bPortOutSel)
                    If Err <> ProberController.clsProberController.ErrorCode.None Then
                        Call HarwareErrorText(Err)
                        SetYResolution = ProberError.QueryInvalid
                        Exit Function
                    End If

                Case ProberType.ProberDH2

                    Select Case iResolution
                        'Set Y motor resolution
                        Case 0
                            iFactor = mdYLongResolutionFactor
                            bPortOutSel = False
                        Case 10
                            iFactor = mdYCorrectionResolutionFactor
                            bPortOutSel = True
                        Case Else
                            iFactor = mdYLongResolutionFactor
                            bPortOutSel = False
                    End Select

                    Err = pcProber.MotorResolution(miYMotor, iFactor, bPortOutSel)
                    If Err <> ProberController.clsProberController.ErrorCode.None Then
                        Call HarwareErrorText(Err)
                        SetYResolution = ProberError.QueryInvalid
                        Exit Function
                    End If

                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberCustom, ProberType.ProberAccessII1Pin

                    ' Same form as the X serial command, with miYStepper in place of miXStepper.
                    Result = SendSerialCommand("OB 2 " & miYStepper & " 4 " & iResolution & " WC")

                Case ProberType.ProberTHP

                    Result = SendSerialCommand("OB 2 25 1 " & iResolution & " WC")

            End Select

            If Result <> ProberError.None Then
                SetYResolution = Result
                Exit Function
            End If

            SetYResolution = ProberError.None

        Catch Ex As Exception
            gLastErrorInfo = "Set Y Resolution Error: " & Ex.Message
            SetYResolution = ProberError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Second Y motor. DH2 handles it through miY2Motor with the Y factors, and THP through its
    ''' fixed serial command.
    ''' </summary>
    Private Function SetY2Resolution(ByRef iResolution As Integer) As ProberError

        Dim Err As ProberController.clsProberController.ErrorCode
        Dim iFactor As Integer
        Dim bPortOutSel As Boolean
        Dim Result As ProberError

        Try

            If gbInit = False Then
                SetY2Resolution = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber

                Case ProberType.ProberDH2

                    Select Case iResolution
                        'Set Y motor resolution
                        Case 0
                            iFactor = mdYLongResolutionFactor
                            bPortOutSel = False
                        Case 10
                            iFactor = mdYCorrectionResolutionFactor
                            bPortOutSel = True
                        Case Else
                            iFactor = mdYLongResolutionFactor
                            bPortOutSel = False
                    End Select

                    Err = pcProber.MotorResolution(miY2Motor, iFactor, bPortOutSel)
                    If Err <> ProberController.clsProberController.ErrorCode.None Then
                        Call HarwareErrorText(Err)
                        SetY2Resolution = ProberError.QueryInvalid
                        Exit Function
                    End If

                Case ProberType.ProberTHP

                    Result = SendSerialCommand("OB 2 10 1 " & iResolution & " WC")

            End Select

            If Result <> ProberError.None Then
                SetY2Resolution = Result
                Exit Function
            End If

            SetY2Resolution = ProberError.None

        Catch Ex As Exception
            gLastErrorInfo = "Set Y2 Resolution Error: " & Ex.Message
            SetY2Resolution = ProberError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' S motor, handled only on DH2. It uses the Y factor fields with the same 0/10 mapping; every
    ''' other model changes nothing.
    ''' </summary>
    Private Function SetSResolution(ByRef iResolution As Integer) As ProberError

        Dim Err As ProberController.clsProberController.ErrorCode
        Dim iFactor As Integer
        Dim bPortOutSel As Boolean
        Dim Result As ProberError

        Try

            If gbInit = False Then
                SetSResolution = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber


                Case ProberType.ProberDH2

                    Select Case iResolution
                        'Set S motor resolution
                        Case 0
                            iFactor = mdYLongResolutionFactor
                            bPortOutSel = False
                        Case 10
                            iFactor = mdYCorrectionResolutionFactor
                            bPortOutSel = True
                        Case Else
                            iFactor = mdYLongResolutionFactor
                            bPortOutSel = False
                    End Select

                    Err = pcProber.MotorResolution(miSMotor, iFactor, bPortOutSel)
                    If Err <> ProberController.clsProberController.ErrorCode.None Then
                        Call HarwareErrorText(Err)
                        SetSResolution = ProberError.QueryInvalid
                        Exit Function
                    End If

            End Select

            If Result <> ProberError.None Then
                SetSResolution = Result
                Exit Function
            End If

            SetSResolution = ProberError.None

        Catch Ex As Exception
            gLastErrorInfo = "Set Y2 Resolution Error: " & Ex.Message
            SetSResolution = ProberError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Multiplies microns by the factor and converts to Integer, which rounds halves to even. An
    ''' overflowing product is caught and gives 0.
    ''' </summary>
    Private Function MicronsToSteps(ByVal dMicrons As Double, ByVal dResolutionFactor As Double) As Integer

        Try

            MicronsToSteps = CType(dMicrons * dResolutionFactor, Integer)

        Catch Ex As Exception
            MicronsToSteps = 0
        End Try

    End Function

    ''' <summary>
    ''' Divides steps by the factor to get microns. By default it then rounds to the nearest 10
    ''' through CLng, which rounds halves to even: 1234 gives 123.4, then 123, then 1230, while 125
    ''' gives 12.5, then 12, then 120. With bRound10 False it rounds to the nearest whole micron
    ''' instead.
    ''' </summary>
    Private Function StepsToMicrons(ByVal dSteps As Double, ByVal dResolutionFactor As Double, Optional ByVal bRound10 As Boolean = True) As Double

        Dim dResult As Double

        Try

            dResult = dSteps / dResolutionFactor

            If bRound10 = True Then
                'rounding result to the nearest 10 microns
                dResult = CLng(dResult / mcMaxCorrectionRS) * 10
            Else
                dResult = CLng(dResult)
            End If

            StepsToMicrons = dResult

        Catch Ex As Exception
            ' A zero factor gives infinity or NaN, which makes CLng throw, so the result here is
            ' 0.
            StepsToMicrons = 0
        End Try

    End Function

End Class
