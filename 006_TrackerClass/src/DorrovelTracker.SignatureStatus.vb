Option Strict Off
Option Explicit On

Partial Public Class DorrovelTracker

    ''' <summary>
    ''' Captures one 1000-point X/Y sweep and reduces it to a 200-byte signature centred on 2048
    ''' and divided by 16: bytes 0 to 99 hold X and bytes 100 to 199 hold Y relative to X.
    ''' baSignatureData needs at least 200 elements, and iResDelta is only read. Any exception,
    ''' including a corrected value outside 0 to 255 when stored in a Byte, returns
    ''' SoftwareError.
    ''' </summary>
    Private Function GetSignature200(ByVal bSetLoopComp As Boolean, ByVal bSetOffset As Boolean, ByVal iHorizontalStart As Integer, ByVal iVerticalStart As Integer, ByVal iXOffset As Integer, ByVal iYOffset As Integer, ByRef iResDelta As Integer, ByRef baSignatureData() As Byte, ByVal iADXOffset As Integer, ByVal iADYOffset As Integer, Optional ByVal bFix As Boolean = True) As TrackerError
        Dim i As Integer
        Dim iTemp As Integer
        Dim iAddress As Integer
        Dim iSize As Integer = 2000
        Dim SigBuffer(1999) As Integer

        Try
            ' The buffer holds 1000 X samples at indices 0 to 999 followed by 1000 Y samples
            ' at 1000 to 1999, and the loop below relies on that layout.
            iTemp = PXIInterface.QuerySignature2000(iDelay, 1000, SigBuffer, 0)
            If iTemp <> 0 Then
                iHardwareError = iTemp
                Return TrackerError.Hardware
            End If
            Call NormalizeSignature(SigBuffer)

            ' Takes every tenth sample to get 100 points. With loop compensation the start
            ' offset shifts the sampling phase; for example, iHorizontalStart 5 reads X
            ' samples 5, 15, ... 995.
            For i = 0 To 99
                Dim iTempY As Integer

                If bSetLoopComp Then
                    iAddress = i * 10 + iHorizontalStart
                Else
                    iAddress = i * 10
                End If
                ' Wraps an index that ran past the X half back to its start. One subtraction
                ' covers start offsets up to 1009; for example, i = 99 with start 15 gives
                ' 1005, read as sample 5.
                If iAddress > 999 Then iAddress -= 1000

                iTemp = SigBuffer(iAddress)
                ' With offset correction, iXOffset is counted from 2048, so an iXOffset of
                ' 2048 adds only the A/D offset. For example, raw 2100 with iADXOffset 10 and
                ' iXOffset 2058 gives 2100 + 10 - 10 = 2100.
                If bSetOffset Then
                    iTemp = CInt(iTemp + iADXOffset - (iXOffset - 2048))
                Else
                    iTemp = CInt(iTemp + iADXOffset)
                End If

                ' Gain correction stretches the distance from the 2048 centre by iResDelta /
                ' (1600 - iResDelta). It applies on every model except Tracker32, and only
                ' when both loop compensation and bFix are set.
                If ttTracker <> TrackerType.Tracker32 Then
                    If bSetLoopComp And bFix Then
                        If iTemp >= 2048 Then
                            ' At 1600 or above, the stretch is fixed at double the distance,
                            ' which also keeps the divisor 1600 - iResDelta from reaching zero
                            ' or going negative.
                            If iResDelta >= 1600 Then
                                iTemp = CInt(iTemp + (iTemp - 2048))
                            Else
                                ' Example: iTemp 2148 with iResDelta 800 gives a factor of 800
                                ' / 800 = 1, so 2148 + 100 = 2248.
                                iTemp = iTemp + CInt((iTemp - 2048) * (iResDelta / (1600 - iResDelta)))
                            End If
                        Else
                            If iResDelta >= 1600 Then
                                iTemp = CInt(iTemp - (2048 - iTemp))
                            Else
                                iTemp = iTemp - CInt((2048 - iTemp) * (iResDelta / (1600 - iResDelta)))
                            End If
                        End If
                    End If
                End If

                ' CInt rounds halves to even, so the 2248 above becomes 2248 / 16 = 140.5,
                ' stored as 140. A result above 255 or below 0 throws and ends the capture
                ' with SoftwareError.
                baSignatureData(i) = CInt(iTemp / 16)

                If bSetLoopComp Then
                    iAddress = i * 10 + iVerticalStart
                Else
                    iAddress = i * 10
                End If

                If iAddress > 999 Then iAddress -= 1000

                ' Y samples sit 1000 entries after their X counterparts, so the same wrapped
                ' index is moved into the second half.
                iTempY = SigBuffer(iAddress + 1000)
                If bSetOffset Then
                    iTempY = CInt(iTempY + iADYOffset - (iYOffset - 2048))
                Else
                    iTempY = CInt(iTempY + iADYOffset)
                End If

                ' Stores Y relative to the corrected X of the same point and recentres it on
                ' 2048. For example, Y 2300 against X 2248 gives 2100, stored as 131 after
                ' dividing by 16.
                iTempY = CInt(iTempY - iTemp + 2048)
                baSignatureData(i + 100) = CInt(iTempY / 16)
            Next i
            Return TrackerError.None
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Public 2000-sample read for the listed models. It checks status and refuses in local
    ''' mode, then reads raw samples into baSignatureData, 1000 X followed by 1000 Y, so the
    ''' array needs at least 2000 elements. After that it optionally normalises, applies phase,
    ''' offset and gain correction, or adds plain A/D offsets. A nonzero hardware code is
    ''' reported as Hardware only after those steps have run, with the raw code kept in
    ''' iHardwareError.
    ''' </summary>
    Public Function QuerySignature2000(ByRef baSignatureData() As Integer, ByVal iMuxValue As Integer, Optional ByVal iDelay As Integer = 0, Optional ByVal iVoltage As Integer = 0, Optional ByVal iResistance As Integer = 0, Optional ByVal iFrequency As Integer = 0, Optional ByVal bPhaseAdjust As Boolean = False, Optional ByVal bSetFix As Boolean = False, Optional ByVal bSetOffset As Boolean = False, Optional ByVal bSetFilter As Boolean = False, Optional ByVal iChannel As Integer = -1) As TrackerError
        ' Scratch copy used only by the phase-adjust path. A bound of 2000 gives 2001
        ' elements, one more than the loops touch.
        Dim baNewSignatureData(2000) As Integer
        Dim i As Integer
        Dim iTemp As Integer
        Dim lError As Integer
        Dim bLocalMode As Boolean
        Dim bScanner As Boolean
        Dim bFootswitch As Boolean
        Dim dMaxV As Double
        Dim bTriggerIn As Boolean
        Dim bFIFOData As Boolean
        Dim bFIFOFull As Boolean
        Dim bSinewave As Boolean
        Dim bDigitizerRunning As Boolean
        Dim bLineIn As Boolean
        Dim bOverVoltage As Boolean
        Dim bAdcXOTR As Boolean
        Dim bAdcYOTR As Boolean
        Dim bAdjust As Boolean
        ' These stay 0 unless the path without phase adjustment fetches them with
        ' GetADOffsets, so in the phase-adjust path the terms that use them add nothing.
        Dim iADXOffset As Integer
        Dim iADYOffset As Integer
        Dim iPAChannel As Integer = 0
        Dim iPAVoltage As Integer = 0
        Dim iPAResistance As Integer = 0
        Dim iPAFrequency As Integer = 0
        Dim iPAResDelta As Integer = 0

        Try
            If gbInit = False Then Return TrackerError.NotInit

            ' Only the models in the third case are served. TrackerCypress and TrackerAnyUSB,
            ' which QueryStatus accepts, fall to Case Else here and get FunctionNotSupported.
            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.Tracker2800, TrackerType.TrackerAccess, TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    ' Status is read first, so a failed read or local mode stops the call
                    ' before any samples are taken.
                    lError = QueryStatus(bLocalMode, bFootswitch, bScanner, dMaxV, bTriggerIn, bFIFOData, bFIFOFull, bSinewave, bDigitizerRunning, bLineIn, bOverVoltage, bAdcXOTR, bAdcYOTR)

                    If lError <> TrackerError.None Then
                        Return lError
                    End If
                    If bLocalMode = True Then Return TrackerError.LocalMode

                    ' The iDelay here is the optional parameter, which shadows the field of
                    ' the same name, so callers that omit it pass 0 rather than the stored
                    ' delay.
                    lError = PXIInterface.QuerySignature2000(iDelay, 1000, baSignatureData, iMuxValue)

                    If bSetFix Then
                        Call NormalizeSignature(baSignatureData)
                    End If

                    ' Phase adjustment needs a channel; the default iChannel of -1 disables it
                    ' even when bPhaseAdjust is True.
                    If iChannel = -1 Then
                        bAdjust = False
                    Else
                        bAdjust = bPhaseAdjust
                    End If

                    ' Copies both halves so the rotation below can read shifted indices
                    ' without overwriting values it still needs.
                    If bAdjust Then
                        For i = 0 To 999
                            baNewSignatureData(i) = baSignatureData(i)
                            baNewSignatureData(i + 1000) = baSignatureData(i + 1000)
                        Next i

                        ' The code uses the outputs as follows: iPAChannel and iPAVoltage as
                        ' sample shifts for X and Y, iPAResistance and iPAFrequency as offsets
                        ' counted from 2048 for X and Y, and iPAResDelta as the gain term.
                        Call PXIInterface.GetPhaseOffset(iChannel, iVoltage, iResistance, iFrequency, iPAChannel, iPAVoltage, iPAResistance, iPAFrequency, iPAResDelta)

                        For i = 0 To 999
                            If bSetOffset Then
                                ' Because iADXOffset is still 0 here, this subtracts only
                                ' iPAResistance - 2048; for example, sample 2100 with
                                ' iPAResistance 2060 becomes 2088.
                                iTemp = baNewSignatureData(i) + iADXOffset - (iPAResistance - 2048)
                            Else
                                iTemp = baNewSignatureData(i)
                            End If

                            baNewSignatureData(i) = iTemp
                            ' Same stretch about 2048 as in GetSignature200, but applied to
                            ' the offset-corrected value; at an iPAResDelta of 1600 or more
                            ' the distance doubles.
                            If bSetFix Then
                                If iTemp >= 2048 Then
                                    If iPAResDelta >= 1600 Then
                                        baNewSignatureData(i) += CInt((iTemp - 2048))
                                    Else
                                        baNewSignatureData(i) += CInt(((iTemp - 2048) * (iPAResDelta / (1600 - iPAResDelta))))
                                    End If
                                Else
                                    If iPAResDelta >= 1600 Then
                                        baNewSignatureData(i) -= CInt((2048 - iTemp))
                                    Else
                                        baNewSignatureData(i) -= CInt(((2048 - iTemp) * (iPAResDelta / (1600 - iPAResDelta))))
                                    End If
                                End If

                                ' The Y offset sits inside the bSetFix block, so Y is shifted
                                ' only when both bSetFix and bSetOffset are set. Since
                                ' iADYOffset is 0 here, the shift is only -(iPAFrequency -
                                ' 2048).
                                If bSetOffset Then
                                    baNewSignatureData(i + 1000) += CInt((iADYOffset - (iPAFrequency - 2048)))
                                End If
                            End If
                        Next i

                        ' Rotates each half circularly by its own shift so X and Y line up in
                        ' phase. For example, iPAChannel 30 makes output X point 980 come from
                        ' copy index 1010 - 1000 = 10.
                        For i = 0 To 999
                            If i + iPAChannel <= 999 Then
                                baSignatureData(i) = baNewSignatureData(i + iPAChannel)
                            Else
                                baSignatureData(i) = baNewSignatureData(i - 1000 + iPAChannel)
                            End If

                            ' For Y, an index past the end of its half becomes i + iPAVoltage,
                            ' which already lands at the start of the Y half; for example, i
                            ' 980 with shift 30 reads index 1010, Y sample 10. Shifts must
                            ' stay between 0 and 1000 or the indices leave the buffer.
                            If i + iPAVoltage <= 999 Then
                                baSignatureData(i + 1000) = baNewSignatureData(i + 1000 + iPAVoltage)
                            Else
                                baSignatureData(i + 1000) = baNewSignatureData(i + iPAVoltage)
                            End If
                        Next i
                    Else
                        ' Without phase adjustment, the only correction is the per-channel A/D
                        ' offset, added unscaled to every X and Y sample.
                        If bSetOffset Then
                            PXIInterface.GetADOffsets(iADXOffset, iADYOffset)

                            For i = 0 To 999
                                baSignatureData(i) += iADXOffset
                                baSignatureData(i + 1000) += iADYOffset
                            Next i
                        End If
                    End If
                    ' lError still holds the result of the hardware read. It is checked only
                    ' now, so the corrections have already been applied to whatever the read
                    ' left in the buffer.
                    If lError <> 0 Then
                        iHardwareError = lError
                        Return TrackerError.Hardware
                    Else
                        Return TrackerError.None
                    End If
                Case TrackerType.Tracker5100DS
                    Return TrackerError.InvalidTacker
                Case Else
                    Return TrackerError.FunctionNotSupported
            End Select
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Measures how far a 200-byte test signature strays from a check curve, which is either
    ''' the caller's reference or a built open, short or 45-degree curve. For each compared
    ''' point, the excess of |test - check| over iTolerance is found. Positive excesses sum into
    ''' iArea, and the largest excess, even a negative one, becomes iDeviation. Bytes 0 to 99
    ''' form the horizontal part and 100 to 199 the vertical part; ctCompare picks which parts
    ''' count.
    ''' </summary>
    Public Function CompareSignatures(ByVal ctCompare As CompareType, ByVal csCompareSignature As CompareSignatureType, ByVal baTestSignature() As Byte, ByVal iTolerance As Short, ByRef iArea As Short, ByRef iDeviation As Short, ByVal baReferenceSignature() As Byte) As TrackerError
        Dim bCheckLoop As Boolean
        Dim bCheckOffset As Boolean
        Dim baTempSignature(99) As Byte
        Dim baCheckSignature(199) As Byte
        Dim dAngle As Double
        Dim i As Integer
        Dim iCombo As Integer
        Dim iTemp1 As Short
        Dim iTemp2 As Short

        Try
            If gbInit = False Then Return TrackerError.NotInit

            ' Each case fills baCheckSignature; a csCompareSignature value not listed leaves
            ' it all zeros.
            Select Case csCompareSignature
                Case CompareSignatureType.FortyFiveSignature
                    For i = 0 To 99
                        ' Steps 3.6 degrees per point, so 100 points cover one full turn; 4 *
                        ' Atan(1) is pi, which converts degrees to radians.
                        dAngle = (i + 1) * 3.6

                        ' Amplitude 50 about 128, rounded half up by Int(x + 0.5). For
                        ' example, i = 24 gives 90 degrees and 128 + 50 = 178, so values range
                        ' from 78 to 178.
                        baCheckSignature(i) = Int(Math.Sin(dAngle * (4 * Math.Atan(1) / 180)) * 50 + 128 + 0.5)
                    Next i

                    For i = 100 To 199
                        ' Angles here run from 363.6 to 720 degrees, exactly one turn later,
                        ' so the vertical half repeats the horizontal half and X equals Y at
                        ' every point.
                        dAngle = (i + 1) * 3.6

                        baCheckSignature(i) = Int(Math.Sin(dAngle * (4 * Math.Atan(1) / 180)) * 50 + 128 + 0.5)
                    Next i

                    iCombo = 3
                Case CompareSignatureType.OpenSignature
                    For i = 0 To 99
                        ' Open curve: X follows the stored sine while Y stays flat at the 128
                        ' midpoint.
                        baCheckSignature(i) = baP1sine_data(0, i)
                    Next i

                    For i = 100 To 199
                        baCheckSignature(i) = 128
                    Next i

                    iCombo = 3
                Case CompareSignatureType.ShortSignature
                    For i = 0 To 99
                        ' Short curve: X stays flat at 128 while Y follows the stored sine
                        ' from columns 100 to 199.
                        baCheckSignature(i) = 128
                    Next i

                    For i = 100 To 199
                        baCheckSignature(i) = baP1sine_data(0, i)
                    Next i

                    iCombo = 3
                Case CompareSignatureType.Signature
                    ' Assigns the array reference rather than copying, so baReferenceSignature
                    ' must have at least 200 entries or the loops below throw and
                    ' SoftwareError is returned.
                    baCheckSignature = baReferenceSignature

                    bCheckLoop = True
                    bCheckOffset = True
                    iCombo = 0
            End Select

            ' The ctCompare choice overrides the flags set above. For any other CompareType
            ' value, the built curves compare nothing, while a reference keeps both parts.
            Select Case ctCompare
                Case CompareType.Both
                    bCheckLoop = True
                    bCheckOffset = True

                Case CompareType.Horizontal
                    bCheckLoop = True
                    bCheckOffset = False

                Case CompareType.Vertical
                    bCheckLoop = False
                    bCheckOffset = True

            End Select

            ' Starts far below any possible excess so the first compared point always sets
            ' iDeviation; if no part is compared, the outputs stay -999 and 0.
            iDeviation = -999
            iArea = 0

            If bCheckLoop Then
                For i = 0 To 99
                    ' Bytes are widened to Short before subtracting so the difference can go
                    ' negative before Abs. For example, test 140 against check 128 with
                    ' tolerance 5 gives 12, and an excess of 7 is added to iArea.
                    iTemp1 = Math.Abs(CType(baTestSignature(i), Short) - CType(baCheckSignature(i), Short))
                    iTemp2 = iTemp1 - iTolerance

                    If iTemp2 > 0 Then
                        ' The running total is a Short. Two hundred points of up to 255 each
                        ' can exceed its range, in which case the addition throws and the
                        ' catch returns SoftwareError.
                        iArea = iArea + iTemp2
                    End If
                    If iTemp2 > iDeviation Then
                        iDeviation = iTemp2
                    End If

                Next i
            End If

            If bCheckOffset Then
                For i = 100 To 199
                    ' Same per-point measure for the vertical half, feeding the same iArea and
                    ' iDeviation totals.
                    iTemp1 = Math.Abs(CType(baTestSignature(i), Short) - CType(baCheckSignature(i), Short))
                    iTemp2 = iTemp1 - iTolerance

                    If iTemp2 > 0 Then
                        iArea = iArea + iTemp2
                    End If
                    If iTemp2 > iDeviation Then
                        iDeviation = iTemp2
                    End If
                Next i
            End If
            Return TrackerError.None
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Returns the instrument to a default state. It first sets output, signature settings,
    ''' signal, pulse generator, common relays and test relay, then runs a model-specific SetVRF
    ''' step. Each call overwrites lError, so the returned code reflects only the last call
    ''' made.
    ''' </summary>
    Public Function Reset() As TrackerError
        Dim baTemp(199) As Byte
        Dim lError As TrackerError

        Try
            If gbInit = False Then Return TrackerError.NotInit

            lError = SetOutput(ChannelType.AOnly, 0, False, False, False, False, True, True)
            lError = SetSignatureSettings(0, 1, 0, 0, 0, 5)
            lError = SetSignal(True)
            lError = SetPulseGenerator(50, 0, PulseType.Off)
            lError = SetCommonRelays(0, 0)
            lError = SetTestRelay(0)

            ' The setup calls above have already run before this check, so even an unsupported
            ' model receives them before FunctionNotSupported or InvalidTacker is returned.
            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.ProTrack
                    lError = SetVRF(".2", "10", "20")
                    ' On ProTrack, a signature is also read into the 200-byte scratch buffer
                    ' after the settings are applied, and its content is not used.
                    lError = QuerySignature(baTemp, False, False, False, False, True)

                Case TrackerType.PXITracker, TrackerType.TrackerAccess, TrackerType.Tracker30
                    ' SetVRF follows the low-level reset, so its settings are the last ones
                    ' sent.
                    Call PXIInterface.Reset()
                    lError = SetVRF("0.2", "10", "20")

                Case TrackerType.Tracker2800
                    lError = SetVRF("0.2", "10", "20")

                Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    lError = SetVRF("0.2", "10", "20")

                Case TrackerType.Tracker5100DS
                    Return TrackerError.InvalidTacker

                Case Else
                    Return TrackerError.InvalidTacker
            End Select

            Return lError
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Runs the same default setup sequence as Reset, then the low-level PXIInterface.Reset for
    ''' the PXI, 2800 and 32/3200 families. There is no SetVRF and no extra step for ProTrack.
    ''' The returned code is that of SetTestRelay, the last call to set lError.
    ''' </summary>
    Public Function HardwareReset() As TrackerError
        Dim baTemp(199) As Byte
        Dim lError As TrackerError

        Try
            If gbInit = False Then Return TrackerError.NotInit

            lError = SetOutput(ChannelType.AOnly, 0, False, False, False, False, True, True)
            lError = SetSignatureSettings(0, 1, 0, 0, 0, 5)
            lError = SetSignal(True)
            lError = SetPulseGenerator(50, 0, PulseType.Off)
            lError = SetCommonRelays(0, 0)
            lError = SetTestRelay(0)

            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.ProTrack

                Case TrackerType.PXITracker, TrackerType.TrackerAccess, TrackerType.Tracker30
                    Call PXIInterface.Reset()

                Case TrackerType.Tracker2800
                    Call PXIInterface.Reset()

                Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    Call PXIInterface.Reset()

                Case TrackerType.Tracker5100DS
                    Return TrackerError.InvalidTacker

                Case Else
                    Return TrackerError.InvalidTacker
            End Select

            Return lError
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Reads instrument state into the ByRef flags. ProTrack gets a status word and a range
    ''' byte over SendCommand and reports every other flag as False. The PXI family reads flags
    ''' and footswitch from PXIInterface and is never in local mode. The 2800/32/3200/USB family
    ''' does the same and also reads one calibration EEPROM byte to decide local mode. Any
    ''' failed read returns Read or the SendCommand error.
    ''' </summary>
    Public Function QueryStatus(Optional ByRef bLocalMode As Boolean = False, Optional ByRef bFootswitch As Boolean = False, Optional ByRef bScanner As Boolean = False, Optional ByRef dMaxV As Double = 0, Optional ByRef bTriggerIn As Boolean = False, Optional ByRef bFIFOData As Boolean = False, Optional ByRef bFIFOFull As Boolean = False, Optional ByRef bSinewave As Boolean = False, Optional ByRef bDigitizerRunning As Boolean = False, Optional ByRef bLineIn As Boolean = False, Optional ByRef bOverVoltage As Boolean = False, Optional ByRef bAdcXOTR As Boolean = False, Optional ByRef bAdcYOTR As Boolean = False, Optional ByRef bScannerBusy As Boolean = False) As TrackerError
        Dim baCommand(64) As Byte
        Dim baReady(255) As Byte
        Dim iSize As Short
        Dim iStatus As Short
        Dim iStatus2 As Short
        Dim iError As Integer
        Dim baTestSwitch() As Byte
        Dim Result As TrackerError

        Try
            If gbInit = False Then Return TrackerError.NotInit

            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack
                    ' Command bytes 1, 2 request the status; QueryScanner and QueryVersion
                    ' send the same pair.
                    baCommand(0) = 1
                    baCommand(1) = 2
                    ' Set to the reply buffer capacity before each command.
                    iSize = 255

                    Result = SendCommand(baCommand, 2, baReady, iSize, iStatus, iStatus2)

                    If Result <> TrackerError.None Then
                        Return Result
                    End If

                    ' Status bits: 128 is the footswitch and 64 the scanner, while bit 32 set
                    ' means not local, so a cleared bit 32 reports local mode.
                    If (iStatus And 128) = 128 Then
                        bFootswitch = True
                    Else
                        bFootswitch = False
                    End If

                    If (iStatus And 64) = 64 Then
                        bScanner = True
                    Else
                        bScanner = False
                    End If

                    If (iStatus And 32) = 32 Then
                        bLocalMode = False
                    Else
                        bLocalMode = True
                    End If

                    baCommand(0) = 3
                    baCommand(1) = 8
                    iSize = 255

                    Result = SendCommand(baCommand, 2, baReady, iSize)

                    If Result <> TrackerError.None Then
                        Return Result
                    End If

                    ' The reply byte indexes a fixed range table. Values 0 to 4 step by 0.2 up
                    ' to 1, values 5 to 23 give the index minus 3 (for example, 13 gives 10),
                    ' and anything else gives 0.
                    Select Case baReady(0)
                        Case 0 : dMaxV = 0.2
                        Case 1 : dMaxV = 0.4
                        Case 2 : dMaxV = 0.6
                        Case 3 : dMaxV = 0.8
                        Case 4 : dMaxV = 1
                        Case 5 : dMaxV = 2
                        Case 6 : dMaxV = 3
                        Case 7 : dMaxV = 4
                        Case 8 : dMaxV = 5
                        Case 9 : dMaxV = 6
                        Case 10 : dMaxV = 7
                        Case 11 : dMaxV = 8
                        Case 12 : dMaxV = 9
                        Case 13 : dMaxV = 10
                        Case 14 : dMaxV = 11
                        Case 15 : dMaxV = 12
                        Case 16 : dMaxV = 13
                        Case 17 : dMaxV = 14
                        Case 18 : dMaxV = 15
                        Case 19 : dMaxV = 16
                        Case 20 : dMaxV = 17
                        Case 21 : dMaxV = 18
                        Case 22 : dMaxV = 19
                        Case 23 : dMaxV = 20
                        Case Else : dMaxV = 0
                    End Select

                    ' ProTrack supplies none of these, so they are forced to False.
                    bTriggerIn = False
                    bFIFOData = False
                    bFIFOFull = False
                    bSinewave = False
                    bDigitizerRunning = False
                    bLineIn = False
                    bOverVoltage = False
                    bAdcXOTR = False
                    bAdcYOTR = False

                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess
                    bScanner = False
                    bScanner = False
                    bLocalMode = False
                    dMaxV = 0

                    ' Under Option Strict Off any nonzero Integer converts to True, so any
                    ' nonzero code from GetStatus or GetFootSwitch is reported as Read.
                    iError = PXIInterface.GetStatus(bTriggerIn, bFIFOData, bFIFOFull, bSinewave, bDigitizerRunning, bLineIn, bOverVoltage, bAdcXOTR, bAdcYOTR, bScanner, bScannerBusy)
                    If iError Then
                        Return TrackerError.Read
                    End If

                    iError = PXIInterface.GetFootSwitch(bFootswitch)
                    If iError Then
                        Return TrackerError.Read
                    End If

                    ' These models never report local mode.
                    bLocalMode = False


                ' TrackerCypress and TrackerAnyUSB are accepted here, although
                ' QuerySignature2000 and QueryScanner do not serve them.
                Case TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.TrackerCypress, TrackerType.Tracker3200SHV, TrackerType.TrackerAnyUSB
                    bScanner = False
                    bScanner = False
                    bLocalMode = False
                    dMaxV = 0

                    iError = PXIInterface.GetStatus(bTriggerIn, bFIFOData, bFIFOFull, bSinewave, bDigitizerRunning, bLineIn, bOverVoltage, bAdcXOTR, bAdcYOTR, bScanner, bScannerBusy)
                    If iError Then
                        Return TrackerError.Read
                    End If

                    iError = PXIInterface.GetFootSwitch(bFootswitch)
                    If iError Then
                        Return TrackerError.Read
                    End If

                    ReDim baTestSwitch(1)

                    ' One byte is read from address 16384 of the calibration EEPROM into a
                    ' two-element buffer, and only element 0 is tested.
                    Call PXIInterface.ReadCalEEPROM(16384, baTestSwitch, 1)

                    ' The value 85 marks local mode. Any other byte, including the 0 that
                    ' ReDim leaves if the read writes nothing, reads as not local.
                    If baTestSwitch(0) = 85 Then
                        bLocalMode = True
                    Else
                        bLocalMode = False
                    End If

                Case TrackerType.Tracker5100DS
                    Return TrackerError.InvalidTacker

                Case Else
                    Return TrackerError.InvalidTacker
            End Select

            Return TrackerError.None
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Reports only whether a scanner is present. Every failure (not initialised, unsupported
    ''' model, command error or exception) collapses to False, though an exception is still kept
    ''' in exError.
    ''' </summary>
    Public Function QueryScanner() As Boolean
        Dim bScanner As Boolean = False
        Dim baCommand(64) As Byte
        Dim baReady(255) As Byte
        Dim iSize As Short
        Dim iStatus As Short
        Dim iStatus2 As Short
        Dim bTriggerIn As Boolean
        Dim bFIFOData As Boolean
        Dim bFIFOFull As Boolean
        Dim bSinewave As Boolean
        Dim bDigitizerRunning As Boolean
        Dim bLineIn As Boolean
        Dim bOverVoltage As Boolean
        Dim bAdcXOTR As Boolean
        Dim bAdcYOTR As Boolean
        Dim bScannerBusy As Boolean
        Dim Result As TrackerError
        Dim iError As Integer

        Try
            If gbInit = False Then Return False

            Select Case ttTracker
                Case TrackerType.None
                    Return False
                Case TrackerType.ProTrack
                    baCommand(0) = 1
                    baCommand(1) = 2
                    iSize = 255

                    Result = SendCommand(baCommand, 2, baReady, iSize, iStatus, iStatus2)

                    If Result <> TrackerError.None Then
                        Return False
                    End If

                    ' Uses the same scanner bit 64 in the status word as QueryStatus.
                    If (iStatus And 64) = 64 Then
                        bScanner = True
                    Else
                        bScanner = False
                    End If
                ' Uses the same PXIInterface status read as QueryStatus and keeps only the
                ' scanner flag; TrackerCypress and TrackerAnyUSB are not listed and return
                ' False.
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    bScanner = False

                    iError = PXIInterface.GetStatus(bTriggerIn, bFIFOData, bFIFOFull, bSinewave, bDigitizerRunning, bLineIn, bOverVoltage, bAdcXOTR, bAdcYOTR, bScanner, bScannerBusy)

                    If iError Then
                        Return False
                    End If

                Case TrackerType.Tracker5100DS
                    Return False

                Case Else
                    Return False
            End Select

            Return bScanner
        Catch ex As Exception
            exError = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a version text. ProTrack returns the reply bytes of the status command as
    ''' characters. Other models combine the PXIInterface version and firmware version strings
    ''' with a revision letter. Sub-call failures are written into the text rather than
    ''' returned, so TrackerError.None comes back even then.
    ''' </summary>
    Public Function QueryVersion(ByRef sVersion As String) As TrackerError
        Dim baCommand(64) As Byte
        Dim baReady(255) As Byte
        Dim i As Integer
        Dim iSize As Short
        Dim iError As Integer
        Dim iRevision As Integer
        Dim sTemp1 As String = ""
        Dim sTemp2 As String = ""
        Dim Result As TrackerError

        ' Stays 0 when the revision cannot be read, so the revision letter then shows as B.
        iRevision = 0

        Try
            If gbInit = False Then Return TrackerError.NotInit

            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.ProTrack
                    baCommand(0) = 1
                    baCommand(1) = 2
                    iSize = 255

                    Result = SendCommand(baCommand, 2, baReady, iSize)

                    If Result <> TrackerError.None Then
                        Return Result
                    End If

                    sVersion = ""

                    ' Each reply byte up to iSize becomes one character via Chr, zero bytes
                    ' included.
                    For i = 0 To iSize - 1
                        sVersion = sVersion & Chr(baReady(i))
                    Next

                ' Select Case takes the first matching case, so PXITracker gets only this
                ' plain version string.
                Case TrackerType.PXITracker
                    Call PXIInterface.QueryVersion(sVersion)

                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.TrackerCypress, TrackerType.Tracker3200SHV, TrackerType.TrackerAnyUSB
                    ' Each step runs only if the one before returned 0; a failure writes its
                    ' return code into sTemp1 and skips the rest.
                    iError = PXIInterface.QueryFirmwareVersion(sTemp2)
                    If iError = 0 Then
                        iError = PXIInterface.QueryVersion(sTemp1)
                        If iError = 0 Then
                            iError = PXIInterface.GetRevision(iRevision)
                        Else
                            sTemp1 = sTemp1 & "QV Return Value: " & iError.ToString
                        End If
                    Else
                        sTemp1 = "QFV Return Value: " & iError.ToString
                    End If
                    ' The revision is shown as a letter counted from B: revision 0 gives "BR:
                    ' B" and 1 gives "BR: C", placed after sTemp1, a space and sTemp2.
                    sVersion = sTemp1 & " " & sTemp2 & " BR: " & Chr(iRevision + 66).ToString

                Case TrackerType.Tracker5100DS
                    Return TrackerError.InvalidTacker

                Case Else
                    Return TrackerError.InvalidTacker
            End Select

            Return TrackerError.None
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try
    End Function
End Class
