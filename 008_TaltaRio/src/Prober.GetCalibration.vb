Imports DorrovelSerial
Imports System.Math
Imports System.Threading

Partial Public Class Prober




    ''' <summary>
    ''' Fills the calibration fields from the prober and returns the first error met. NMC types
    ''' query the controller library. Access-family and THP types send PX commands over the serial
    ''' link and parse comma-separated replies, where each field's position decides its meaning. THP
    ''' also reads position offsets and a second controller address. Serial types then have their
    ''' serial number prefix validated. Any exception becomes SoftwareError with the message kept in
    ''' gLastErrorInfo.
    ''' </summary>
    Public Function GetCalibrationSettings() As ProberError
        Dim sResponse As String = ""

        Dim rc As ProberError
        Dim iPrb As Integer
        Dim iBoard As Integer
        Dim iPbc As Integer
        Dim iIndex As Integer
        Dim iData As Integer
        Dim iDatum As Integer
        Dim sData As String
        Dim saData() As String
        Dim sCommand As String
        Try
            ' Checked before any hardware access, so an uninitialised object returns NotInit and
            ' leaves every field as it was.
            If gbInit = False Then
                GetCalibrationSettings = ProberError.NotInit
                Exit Function
            End If
            Select Case ptProber
                ' Library path. Any non-zero error code is turned into text by HarwareErrorText
                ' and reported as Hardware. This path never reaches the serial prefix check
                ' further down.
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC
                    Dim pcErr As ProberController.clsProberController.ErrorCode
                    pcErr = pcProber.QuerySerialNumber(msSerialNumber)
                    If Not pcErr = 0 Then
                        HarwareErrorText(pcErr)
                        GetCalibrationSettings = ProberError.Hardware
                        Exit Function
                    End If
                    ' Home move-back values on this path come from the library query, not from the
                    ' negation rules the serial parsers apply.
                    pcErr = pcProber.QueryHomeBack(miXMotor, mdXHomeMoveBackMicrons, miYMotor, mdYHomeMoveBackMicrons, miZMotor, mdZHomeMoveBackMicrons, -1, 0)
                    If Not pcErr = 0 Then
                        HarwareErrorText(pcErr)
                        GetCalibrationSettings = ProberError.Hardware
                        Exit Function
                    End If

                ' Access3, HF and DH2 do nothing here. They return success without reading
                ' calibration or checking the serial number, so the fields keep whatever values
                ' they already had.
                Case ProberType.ProberAccess3

                Case ProberType.ProberAccessHF

                Case ProberType.ProberDH2

                Case Else
                    ' Inner dispatch among the serial types. Any type that reaches Case Else
                    ' without matching here only gets the buffer clear below, then returns
                    ' success.
                    Select Case ptProber
                        Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom

                            ' Drops stale bytes so the PX1 reply is not mixed with earlier
                            ' traffic.
                            ClearSerialReadBuffer()
                            rc = SendSerialCommand("PX1 ")
                            If Not rc = ProberError.None Then
                                GetCalibrationSettings = ProberError.Calibration
                                Exit Function
                            End If
                            ' Waits up to 2000 for at most 80 characters. Only Timeout or Read
                            ' triggers the single resend; on that retry the limit drops to 40. Any
                            ' other failure, or a second failure, leads to Calibration further
                            ' down.
                            rc = RecieveSerialData(80, sResponse, 2000)
                            If rc = ProberError.Timeout Or rc = ProberError.Read Then     'This is required due to a bug in tracker prober
                                ClearSerialReadBuffer()
                                rc = SendSerialCommand("PX1 ")
                                If Not rc = ProberError.None Then
                                    GetCalibrationSettings = ProberError.Calibration
                                    Exit Function
                                End If
                                rc = RecieveSerialData(40, sResponse, 2000)
                            End If
                            If rc = ProberError.None Then       'NOTE: This is setup for the Probers that don't return PP or GP offsets.  Bay Prober stuff is not required to work on these Probers.
                                ' Field position decides meaning: 0 is the serial number, 1–2 are
                                ' encoder corrections, 3–6 are resolution factors and 7–9 are
                                ' move-back values. Extra fields are counted but ignored. A short
                                ' reply stops early and leaves later fields unchanged.
                                saData = sResponse.Split(",")
                                iPbc = 0
                                For Each sData In saData
                                    ' An empty field, such as from ",," or a trailing comma,
                                    ' aborts with Calibration. Fields parsed before it have
                                    ' already been overwritten.
                                    If sData = "" Then
                                        GetCalibrationSettings = ProberError.Calibration
                                        Exit Function
                                    End If
                                    Select Case iPbc
                                        Case 0
                                            'msSerialNumber, sn, software rev, date
                                            msSerialNumber = sData
                                        Case 1
                                            'multiply encoder by 10 to put value to case statement, multiply by 0.00001 to get encoder value in mm's
                                            mdEncoderXCorrection = Val(sData) * 0.00001
                                        Case 2
                                            'multiply encoder by 10 to put value to case statement, multiply by 0.00001 to get encoder value in mm's
                                            mdEncoderYCorrection = Val(sData) * 0.00001
                                        Case 3
                                            ' Worked example: raw 5000 gives 1 / (10.0 + 0.5) ≈
                                            ' 0.0952, and raw 0 gives 0.1. A raw value of -100000
                                            ' makes the Double denominator zero, which yields
                                            ' Infinity rather than an exception.
                                            mdXShortResolutionFactor = 1 / (mcMaxCorrectionRS + Val(sData) * 0.0001)
                                        Case 4
                                            mdYShortResolutionFactor = 1 / (mcMaxCorrectionRS + Val(sData) * 0.0001)
                                        Case 5
                                            ' Long factors use a base of 50, so raw 0 gives 0.02.
                                            mdXLongResolutionFactor = 1 / (50 + Val(sData) * 0.0001)
                                        Case 6
                                            mdYLongResolutionFactor = 1 / (50 + Val(sData) * 0.0001)
                                        Case 7
                                            mdXHomeMoveBackMicrons = -Val(sData)
                                        Case 8
                                            mdYHomeMoveBackMicrons = -Val(sData)
                                        Case 9
                                            mdZHomeMoveBackMicrons = Val(sData)
                                    End Select
                                    iPbc = iPbc + 1
                                Next
                            Else
                                GetCalibrationSettings = ProberError.Calibration
                                Exit Function
                            End If

                        ' THP holds data on two controller addresses. Address 0 supplies the X/Y
                        ' fields and the position offsets; address 1 supplies the Z fields. The
                        ' address is then set back to 0, so later commands reach the first
                        ' controller.
                        Case ProberType.ProberTHP
                            ClearSerialReadBuffer()
                            rc = SetMotorController("0")
                            If rc <> ProberError.None Then
                                GetCalibrationSettings = rc
                                Exit Function
                            End If
                            rc = SendSerialCommand("PX1 ")
                            If rc <> ProberError.None Then
                                GetCalibrationSettings = rc
                                Exit Function
                            End If
                            ' The THP reply can carry 17 fields, so up to 120 characters are read.
                            ' Unlike the Access path, there is no resend on timeout.
                            rc = RecieveSerialData(120, sResponse, 2000)
                            If rc = ProberError.None Then
                                ' Field map: 0 serial; 1–4 encoder corrections; 5–8 short/long
                                ' factors; 9–12 correction factors; 13–16 move-back values. Fields
                                ' beyond 16 are ignored.
                                saData = sResponse.Split(",")
                                iPbc = 0
                                For Each sData In saData
                                    If sData = "" Then
                                        ' The message records which field index was blank and the
                                        ' whole reply, so a truncated reply can be diagnosed.
                                        gLastErrorInfo = "XY Calibration Value Blank " & iPbc.ToString & " [" & sResponse & "]"
                                        GetCalibrationSettings = ProberError.Calibration
                                        Exit Function
                                    End If
                                    Select Case iPbc
                                        Case 0
                                            'msSerialNumber, sn, software rev, date
                                            msSerialNumber = sData
                                        Case 1
                                            'multiply encoder by 10 to put value to case statement, multiply by 0.000001 to get encoder value in mm's
                                            mdEncoderXCorrection = Val(sData) * 0.000001
                                        Case 2
                                            'multiply encoder by 10 to put value to case statement, multiply by 0.000001 to get encoder value in mm's
                                            mdEncoderYCorrection = Val(sData) * 0.000001
                                        Case 3
                                            'multiply encoder by 10 to put value to case statement, multiply by 0.000001 to get encoder value in mm's
                                            mdEncoderX2Correction = Val(sData) * 0.000001
                                        Case 4
                                            'multiply encoder by 10 to put value to case statement, multiply by 0.000001 to get encoder value in mm's
                                            mdEncoderY2Correction = Val(sData) * 0.000001
                                        Case 5
                                            'To change the event cap to 3, just subtract the short res factor.
                                            mdXShortResolutionFactor = 1 / (100 + Val(sData) * 0.0001)
                                            mdXLongResolutionFactor = 1 / (100 + Val(sData) * 0.0001)
                                        Case 6
                                            'To change the event cap to 3, just subtract the short res factor.
                                            mdYShortResolutionFactor = 1 / (100 + Val(sData) * 0.0001)
                                            mdYLongResolutionFactor = 1 / (100 + Val(sData) * 0.0001)
                                        Case 7
                                            mdX2ShortResolutionFactor = 1 / (100 + Val(sData) * 0.0001)
                                            mdX2LongResolutionFactor = 1 / (100 + Val(sData) * 0.0001)
                                        Case 8
                                            mdY2ShortResolutionFactor = 1 / (100 + Val(sData) * 0.0001)
                                            mdY2LongResolutionFactor = 1 / (100 + Val(sData) * 0.0001)
                                        Case 9
                                            ' Example: raw 1000 gives 1 / (0.4 + 0.1) = 2.0, and
                                            ' raw 0 gives 2.5.
                                            mdXCorrectionResolutionFactor = 1 / (0.4 + Val(sData) * 0.0001)
                                        Case 10
                                            mdYCorrectionResolutionFactor = 1 / (0.4 + Val(sData) * 0.0001)
                                        Case 11
                                            mdX2CorrectionResolutionFactor = 1 / (0.4 + Val(sData) * 0.0001)
                                        Case 12
                                            mdY2CorrectionResolutionFactor = 1 / (0.4 + Val(sData) * 0.0001)

                                        Case 13
                                            mdXHomeMoveBackMicrons = -Val(sData)
                                        Case 14
                                            mdYHomeMoveBackMicrons = -Val(sData)
                                        Case 15
                                            mdX2HomeMoveBackMicrons = -Val(sData)
                                        Case 16
                                            mdY2HomeMoveBackMicrons = -Val(sData)
                                    End Select
                                    iPbc = iPbc + 1
                                Next
                            Else
                                GetCalibrationSettings = rc
                                Exit Function
                            End If

                            ' The reply to this first PX10 only gates the offset loop; its text is
                            ' never parsed. The loop's first step requests index 10 again. If this
                            ' read fails, the loop is skipped without error and the offset table
                            ' keeps its old contents.
                            sCommand = "PX10 "
                            rc = SendSerialCommand(sCommand)
                            If rc <> ProberError.None Then
                                GetCalibrationSettings = rc
                                Exit Function
                            End If

                            rc = RecieveSerialData(200, sResponse, 2000)
                            If rc = ProberError.None Then
                                For iPrb = 0 To 1 Step 1
                                    For iBoard = 0 To 1 Step 1
                                        For iData = 0 To 2 Step 1
                                            For iDatum = 0 To 1 Step 1
                                                ' Requests 24 records. Example: iPrb=1, iBoard=0,
                                                ' iData=2, iDatum=1 gives 16+0+4+1+10 = 31. Since
                                                ' iData stops at 2, each board uses six consecutive
                                                ' indices, giving ranges 10–15, 18–23, 26–31 and
                                                ' 34–39.
                                                iIndex = iPrb * 16 + iBoard * 8 + iData * 2 + iDatum + 10
                                                sCommand = "PX" & iIndex.ToString & " "
                                                rc = SendSerialCommand(sCommand)
                                                If rc <> ProberError.None Then
                                                    GetCalibrationSettings = rc
                                                    Exit Function
                                                End If
                                                ' The read's return code is not acted on; a failed
                                                ' or empty read just leaves that slice of the table
                                                ' unchanged and the loop continues.
                                                rc = RecieveSerialData(200, sResponse, 2000)
                                                If sResponse <> "" Then
                                                    saData = sResponse.Split(",")
                                                    iPbc = 0
                                                    For Each sData In saData
                                                        ' Field k goes to group k \ 6 at position k Mod 6.
                                                        ' For example, field 13 lands at group 2, position
                                                        ' 1. Val's Double result is rounded into the Integer
                                                        ' element. Blank fields become 0 here instead of
                                                        ' aborting.
                                                        miaDHPositionOffsets(iPrb, iBoard, iData, Truncate(iPbc / 6), iPbc Mod 6, iDatum) = Val(sData)
                                                        iPbc = iPbc + 1
                                                    Next
                                                End If
                                            Next
                                        Next
                                    Next
                                Next
                            End If

                            ' Both buffers are emptied before the address change, so leftover
                            ' offset traffic cannot be read as the Z reply.
                            ClearSerialReadBuffer()
                            ClearSerialWriteBuffer()

                            rc = SetMotorController("1")
                            If rc <> ProberError.None Then
                                GetCalibrationSettings = rc
                                Exit Function
                            End If

                            rc = SendSerialCommand("PX1 ")
                            If rc <> ProberError.None Then
                                ' Switches back to address 0 before returning the send error; the
                                ' switch's own result is ignored.
                                SetMotorController("0")
                                GetCalibrationSettings = rc
                                Exit Function
                            End If
                            rc = RecieveSerialData(120, sResponse, 2000)
                            If rc <> ProberError.None Then
                                'Set Prober Controller Address back to 0
                                SetMotorController("0")
                                GetCalibrationSettings = rc
                                Exit Function
                            End If

                            ' Z field map: 0–1 encoder corrections; 2–3 resolution factors; 4–5
                            ' move-back values, which keep their sign. Fields beyond 5 are
                            ' ignored.
                            If rc = ProberError.None Then       'NOTE: This is setup for the THP Probers that don't return P or Z offsets.  P and Z stuff is not required to work on these THPs.
                                saData = sResponse.Split(",")
                                iPbc = 0
                                For Each sData In saData
                                    If sData = "" Then
                                        gLastErrorInfo = "Z Calibration Value Blank " & iPbc.ToString & " [" & sResponse & "]"
                                        'Set Prober Controller Address back to 0
                                        SetMotorController("0")
                                        GetCalibrationSettings = ProberError.Calibration
                                        Exit Function
                                    End If
                                    Select Case iPbc
                                        Case 0
                                            mdEncoderZCorrection = Val(sData) * 0.000001
                                        Case 1
                                            mdEncoderZ2Correction = Val(sData) * 0.000001
                                        Case 2
                                            ' A base of 25.4 means raw 0 gives 1/25.4 ≈ 0.03937.
                                            mdZResolutionFactor = 1 / (25.4 + Val(sData) * 0.0001)
                                        Case 3
                                            mdZ2ResolutionFactor = 1 / (25.4 + Val(sData) * 0.0001)
                                        Case 4
                                            mdZHomeMoveBackMicrons = Val(sData)
                                        Case 5
                                            mdZ2HomeMoveBackMicrons = Val(sData)
                                    End Select
                                    iPbc = iPbc + 1
                                Next
                                'Set Prober Controller Address back to 0
                                SetMotorController("0")
                            Else
                                'Set Prober Controller Address back to 0
                                SetMotorController("0")
                                GetCalibrationSettings = rc
                                Exit Function
                            End If
                    End Select
                    ' Runs after every serial branch, so no unread bytes are left for the next
                    ' caller.
                    ClearSerialReadBuffer()
                    Select Case ptProber
                        Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom, ProberType.ProberTHP        'Only Probers that are not using Hex Communications (Except Calibration for some usb probers)
                            ' Compares the first four characters against all five prefixes and
                            ' fails only if none matches. A serial number shorter than four
                            ' characters makes Substring throw, which ends as SoftwareError.
                            If msSerialNumber.Substring(0, 4) <> msSerialNumberPrefix And msSerialNumber.Substring(0, 4) <> msSerialNumberWithTrackerPrefix And msSerialNumber.Substring(0, 4) <> msSerialNumberAlternatePrefix And msSerialNumber.Substring(0, 4) <> msSerialNumberAlternate2Prefix And msSerialNumber.Substring(0, 4) <> msSerialNumberAlternate3Prefix Then
                                GetCalibrationSettings = ProberError.SerialNumber
                                Exit Function
                            End If

                    End Select
            End Select
            GetCalibrationSettings = 0
        Catch ex As Exception
            ' Catches anything raised above, including Substring, array bounds or the serial
            ' helpers, and turns it into SoftwareError.
            gLastErrorInfo = "Get Calibration Settings Error: " & ex.Message
            GetCalibrationSettings = ProberError.SoftwareError
        End Try
    End Function
    ''' <summary>
    ''' Returns the cached date without contacting the prober, so it cannot fail unless the
    ''' assignment itself throws.
    ''' </summary>
    Public Function GetCalibrationDate(ByRef sDate As String) As ProberError
        Try
            sDate = msCalDate
            GetCalibrationDate = ProberError.None
        Catch ex As Exception
            gLastErrorInfo = "Get Calibration Settings Error: " & ex.Message
            GetCalibrationDate = ProberError.SoftwareError
        End Try
    End Function
    Private Function SetProgramlocation0THP() As ProberError
        Dim sResponse As String = ""
        Dim rc As ProberError
        Try
            ' The next commands up to EY form the program edited here, so their order is the order
            ' stored.
            rc = SendSerialCommand("PL0 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'Clear L/L code program
            rc = SendSerialCommand("E1 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("EN ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'Set CPU ports.
            rc = SendSerialCommand("!IIO 2 %81 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'See '3. Deactivate Limits of L/L Code - Prober.BAS' from VB6.
            rc = SendSerialCommand("!OB 2 1 8 %FF ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("!OB 2 10 1 0 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("!OB 2 11 8 %FF ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("!OB 2 24 1 0 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("!OB 2 25 1 0 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("!OB 2 26 1 0 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("!OB 4 2 8 %FF ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            ' "SR 10" and the following RH value differ from the second block, which uses "RH %33"
            ' and no SR, so the two programs are configured differently.
            rc = SendSerialCommand("SR 10 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'Set current output.
            rc = SendSerialCommand("RH %63 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("WC ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            ' This block passes 3000 as the rate; the second block passes 4000.
            rc = SetMotorRate(3000, -1)
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'Set rotary motor current.
            rc = SendSerialCommand("RY ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'Set rotary motor homing direction.
            rc = SendSerialCommand("ANG1 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'Turn home limit detection off (set return to home for travel axes to scan home).
            rc = SendSerialCommand("NCL ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'Define which motors are to have their first two limits set to infinity when the 
            'LD, LE, and LM commands are executed.  M1 = X1, M2 = Y1, M4 = X2, M8 = Y2.
            rc = SendSerialCommand("LM %B6D ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'See '4. Set Limits on L/L Code - Prober.BAS' from VB6.  LD 0 and LD 1 is for events 08 and 99 respectively. LD 2 is for Z to not go up into the prober during multicontact.  LD3 is z down.
            rc = SendSerialCommand("LD 0 LD 1 LD 2 LD 3 WC ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("MPY 0 MPY 1 MPY 2 MPY 3 WC ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("EY ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand(". ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            ' SAV 1 writes the edited program. The following 10000 wait for a single character is
            ' the only check that the save was answered; its content is not examined.
            rc = SendSerialCommand("SAV 1 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If


            rc = RecieveSerialData(1, sResponse, 10000)
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'Safe X,Y homing for scan motors and rotary motor
            rc = SendSerialCommand("@1 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("PL0 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'Clear L/L code program
            rc = SendSerialCommand("E0 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("EN ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'Set CPU ports.
            rc = SendSerialCommand("!IIO 2 %81 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            ' Same port setup as the first block, except the "!OB 2 1" and "!OB 2 11" entries
            ' write 0 instead of %FF.
            rc = SendSerialCommand("!OB 2 1 8 0 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("!OB 2 10 1 0 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("!OB 2 11 8 0 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("!OB 2 24 1 0 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("!OB 2 25 1 0 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("!OB 2 26 1 0 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("!OB 4 2 8 %FF ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'Set current output.
            rc = SendSerialCommand("RH %33 WC ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SetMotorRate(4000, -1)
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'Set rotary motor current.
            rc = SendSerialCommand("RY ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'Set rotary motor homing direction.
            rc = SendSerialCommand("ANG1 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'Turn home limit detection off (set return to home for travel axes to scan home).
            rc = SendSerialCommand("NCL ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'Define which motors are to have their first two limits set to infinity when the 
            'LD, LE, and LM commands are executed.  M1 = X1, M2 = Y1, M4 = X2, M8 = Y2.
            rc = SendSerialCommand("LM %FF6 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'Set PX2 so that we can implement a short D delay per motor below.
            rc = SendSerialCommand("PX2 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If


            rc = SendSerialCommand(". ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            'Search home for scan motors
            rc = SendSerialCommand("PL2 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("LD 0 LD 1 WC ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("MPY 0 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("MPY 1 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            ' The D value is set before each LE/V2 step that follows: first 500, then 1000.
            rc = SendSerialCommand("D 500 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("LE 0 WC LE 1 WC ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("D 1000 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            ' V2 is issued twice with 0 and 1 as its first values, first with 7000 and then with
            ' 300, with LD 0 LD 1 between the two.
            rc = SendSerialCommand("V2 0 7000 1 7000 WC ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("LD 0 LD 1 WC ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("V2 0 300 1 300 WC ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("EY ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand(". ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            rc = SendSerialCommand("SAV 1 ")
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            ' The second save is confirmed the same way as the first, with a 10000 wait for a
            ' single character.
            rc = RecieveSerialData(1, sResponse, 10000)
            If Not rc = ProberError.None Then
                SendSerialCommand("@0 ")
                SetProgramlocation0THP = rc
                Exit Function
            End If

            ' Sent on success as well, so both paths end with "@0" before Reset.
            rc = SendSerialCommand("@0 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If

            ' Reset runs only after both saves are confirmed; its failure is returned as the
            ' result.
            rc = Reset()
            If Not rc = ProberError.None Then
                SetProgramlocation0THP = rc
                Exit Function
            End If
            SetProgramlocation0THP = ProberError.None
        Catch ex As Exception
            ' Exceptions from the serial helpers become SoftwareError, and the message is kept in
            ' gLastErrorInfo.
            gLastErrorInfo = "Set Program Location 0 Error: " & ex.Message
            SetProgramlocation0THP = ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Writes one program at PL0 for Access-family probers, bracketed by MUC/MUD at the start and
    ''' MPC/MPD at the end, then resets the prober. Unlike the THP routine there is no SAV and no
    ''' wait for a reply; each command's send result is the only check. The first failing step's
    ''' code is returned.
    ''' </summary>
    Private Function SetProgramlocation0Access() As ProberError
        Dim sResponse As String = ""
        Dim rc As ProberError
        Try
            rc = SendSerialCommand("MUC ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("MUD ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("PL0 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("EN ") 'Clear L/L code program
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            ' Uses %89 for the CPU ports, where the THP routine uses %81.
            rc = SendSerialCommand("!IIO 2 %89 ") 'Set CPU ports
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("RY ") 'Set rotary motor current
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            ' The rate is set twice in this program: 1200 here and 5000 later, after LY.
            rc = SetMotorRate(1200, -1)
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("WC ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("RH %33 ") 'Set current output
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("WC ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            ' D 500 is in place before the MPY 0 / LE 0 pair that follows.
            rc = SendSerialCommand("D 500 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("MPY 0 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("LE 0 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("WC ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("!OB 2 5 4 0 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("WC ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            ' V1 runs first with 300, then after LD 0 with 50.
            rc = SendSerialCommand("V1 0 300 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("WC ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("LD 0 WC ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("V1 0 50 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("LY ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SetMotorRate(5000, -1)
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("ANG1 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            ' V2 here takes 3 1 2 1, a different form from the THP homing section's V2 values.
            rc = SendSerialCommand("V2 3 1 2 1 ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("EY ") 'Finish L/L code edit
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand(". ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            ' MPC and MPD follow the edit only after EY and "." have been sent successfully.
            rc = SendSerialCommand("MPC ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            rc = SendSerialCommand("MPD ")
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            ' The reset comes last, so the written program is in place before the prober restarts.
            rc = Reset()
            If Not rc = ProberError.None Then
                SetProgramlocation0Access = rc
                Exit Function
            End If

            SetProgramlocation0Access = ProberError.None
        Catch ex As Exception
            gLastErrorInfo = "Set Program Location 0 Error: " & ex.Message
            SetProgramlocation0Access = ProberError.SoftwareError
        End Try
    End Function


End Class
