Option Strict Off
Option Explicit On

Partial Public Class DorrovelTracker

    ''' <summary>
    ''' Runs the whole alignment verification in a fixed order. It prompts for setup, checks for a
    ''' short and enables the banana and BNC inputs, then logs the instrument's identity and dates.
    ''' After that it runs the AD offset checks, the sine checks per voltage, the phase and
    ''' resistance-delta checks per channel, voltage, resistance and frequency, and finally the
    ''' self-test resistance checks. A hardware, range or query error returns at once. A failed
    ''' measurement only clears bPass, so every check still runs and is reported. Returns None on
    ''' full success, SelfTestFailed if any check failed.
    ''' </summary>
    Public Function SelfTestPXIAnd30And2800(ByRef sTestErrors As System.Windows.Forms.TextBox, Optional ByRef sStatus As System.Windows.Forms.TextBox = Nothing, Optional ByVal swLogFile As System.IO.StreamWriter = Nothing, Optional ByVal bFactory As Boolean = False, Optional ByVal bPrompts As Boolean = True) As TrackerError

        Dim i As Integer
        ' Every capture fills all 2000 entries; the code treats entries 0-999 as the X samples and
        ' 1000-1999 as the Y samples throughout.
        Dim Signature(1999) As Integer, OutOfRangeLimit, IdleRangeLimit As Integer
        Dim bPass As Boolean
        Dim VoltSum As Double
        Dim sVoltage As String = ""
        Dim sResistance As String = ""
        Dim v As Short
        Dim ch As Integer
        Dim tolerance As Integer
        Dim XAlign, YAlign, XOffAlign, YOffAlign As Integer
        Dim sInfo As String = ""
        Dim lngSumX, lngSumY As Long
        Dim hOffset As Boolean
        Dim XStartAlign, YStartAlign As Integer
        Dim MeterDeltaAlign As Integer
        Dim XSum, YSum As Long
        Dim maxX, minX, maxY, minY As Integer
        Dim ret As TrackerError
        Dim ResNum As Integer
        Dim FreqNum, Resistance As Short
        Dim Index, XStart, YStart As Integer
        Dim SineAmp As Double
        Dim calFacX As Double
        Dim calFacY As Integer
        Dim XAdjust, YAdjust As Integer
        Dim SAmp As Integer
        Dim SineStart, Htc As Integer
        Dim H As Integer
        Dim result As MsgBoxResult
        Dim ZCal As Integer
        Dim sInputImped As String
        Dim sVoltageSet As String
        Dim freq As String = ""
        Dim temp2 As Integer
        Dim MaxXOffDif, MaxYOffDif As Integer
        Dim OffsetLimit As Integer
        Dim value, ivalue As Integer
        Dim XOffset, YOffset As Integer
        Dim ResultX, ResultY As Integer

        ' The factory run uses tighter limits than a field run. For example, an AD offset that
        ' drifted by 80 fails with bFactory (limit 60) but passes otherwise (limit 96).
        If bFactory Then
            MaxYOffDif = 48
            OutOfRangeLimit = 64
            MaxXOffDif = 96
            IdleRangeLimit = 96
            OffsetLimit = 60
        Else
            MaxYOffDif = 64
            OutOfRangeLimit = 96
            MaxXOffDif = 128
            IdleRangeLimit = 128
            OffsetLimit = 96
        End If

        ' The prompt appears only when an error box is supplied and prompts are enabled.
        ' Cancelling returns before any hardware is touched.
        If sTestErrors IsNot Nothing AndAlso bPrompts Then
            result = MsgBox("Connect cables and other instruments that connected during Alignment." & vbCrLf & "Do not connect board under test.", MsgBoxStyle.OkCancel, "Alignment Verification")
            If result = vbCancel Then
                Call DisplayResultsString(sTestErrors, "Alignment Verification Canceled FAILED***", swLogFile, "", "", "")
                SelfTestPXIAnd30And2800 = TrackerError.Cancel
                Exit Function
            End If

        End If

        ' The short check comes before any input is enabled; any error from it is returned
        ' unchanged.
        ret = CheckForShort()
        If ret <> TrackerError.None Then
            SelfTestPXIAnd30And2800 = ret
            Exit Function
        End If

        ' A nonzero hardware code is kept in iHardwareError for the caller, and the function
        ' reports only the generic Hardware error.
        ret = PXIInterface.BananaEnable(False, True, True)
        If ret <> 0 Then
            iHardwareError = ret
            SelfTestPXIAnd30And2800 = TrackerError.Hardware
            Exit Function
        End If

        ret = PXIInterface.BNCEnable(False, True, True)
        If ret <> 0 Then
            iHardwareError = ret
            SelfTestPXIAnd30And2800 = TrackerError.Hardware
            Exit Function
        End If

        Call DisplayResultsString(sTestErrors, "Verification run on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")

        ' Each identity and date query aborts the whole verification on error, before anything is
        ' measured. Each query reuses sInfo, so each line is logged before the next query
        ' overwrites it.
        ret = QuerySerialNumber(sInfo)
        If ret <> TrackerError.None Then
            SelfTestPXIAnd30And2800 = ret
            Exit Function
        End If

        Call DisplayResultsString(sTestErrors, "Serial Number: " & sInfo, swLogFile, "", "", "")

        ret = QueryMfgDate(sInfo)
        If ret <> TrackerError.None Then
            SelfTestPXIAnd30And2800 = ret
            Exit Function
        End If

        Call DisplayResultsString(sTestErrors, "Manufactured Date: " & sInfo, swLogFile, "", "", "")

        ret = QueryVersion(sInfo)
        If ret <> TrackerError.None Then
            SelfTestPXIAnd30And2800 = ret
            Exit Function
        End If

        Call DisplayResultsString(sTestErrors, "Versions: " & sInfo, swLogFile, "", "", "")

        ret = QueryCalDate(sInfo)
        If ret <> TrackerError.None Then
            SelfTestPXIAnd30And2800 = ret
            Exit Function
        End If

        Call DisplayResultsString(sTestErrors, "Alignment Date: " & sInfo, swLogFile, "", "", "")

        ret = QueryCalVerifyDate(sInfo)
        If ret <> TrackerError.None Then
            SelfTestPXIAnd30And2800 = ret
            Exit Function
        End If

        Call DisplayResultsString(sTestErrors, "Previous Verification Date: " & sInfo, swLogFile, "", "", "")

        ret = QueryMeterDate(sInfo)
        If ret <> TrackerError.None Then
            SelfTestPXIAnd30And2800 = ret
            Exit Function
        End If

        Call DisplayResultsString(sTestErrors, "Meter/Frequency Verification Date: " & sInfo, swLogFile, "", "", "")

        ' Stored trim and phase settings are loaded before any capture. XStart and YStart from
        ' GetADOffsets become the reference values for the AD offset checks below.
        PXIInterface.LoadTrimDACSettings()

        PXIInterface.LoadPhaseOffsets()

        PXIInterface.GetADOffsets(XStart, YStart)

        ' Takes one capture with mode 7 and averages each half to measure the current AD offsets.
        PXIInterface.QuerySignature2000(0, 1000, Signature, 7)

        XSum = 0
        YSum = 0
        For i = 0 To 999
            XSum = XSum + Signature(i)
            YSum = YSum + Signature(i + 1000)
        Next

        ' The offset is how far the mean sits below 2048, rounded by CInt (ties go to even).
        ' Example: X samples averaging 2000 give XOffset 48. With XStart 10 the difference is 38,
        ' which passes both the factory limit (60) and the field limit (96).
        XOffset = 2048 - CInt(XSum / 1000)
        YOffset = 2048 - CInt(YSum / 1000)

        ' bPass starts true here and is only ever cleared from now on. The final result depends on
        ' it alone.
        bPass = True
        ' The absolute difference is used, so drift in either direction counts.
        If Math.Abs(XOffset - XStart) > OffsetLimit Then
            bPass = False
            Call DisplayResultsString(sTestErrors, "AD X Offset ", swLogFile, "", "Align " & XStart & " Val " & XOffset & " Difference " & XOffset - XStart & " FAILED***", "")
        Else
            Call DisplayStatusString(sStatus, "AD X Offset ", swLogFile, "", "Align " & XStart & " Val " & XOffset & " Difference " & XOffset - XStart & " Passed", "")
        End If

        If Math.Abs(YOffset - YStart) > OffsetLimit Then
            bPass = False
            Call DisplayResultsString(sTestErrors, "AD Y Offset ", swLogFile, "", "Align " & YStart & " Val " & YOffset & " Difference " & YOffset - YStart & " FAILED***", "")
        Else
            Call DisplayStatusString(sStatus, "AD Y Offset ", swLogFile, "", "Align " & YStart & " Val " & YOffset & " Difference " & YOffset - YStart & " Passed", "")
        End If

        ' Sweeps the 24 voltage codes. On a Tracker2800 only the codes 0, 1, 5, 6, 7, 8, 13, 14,
        ' 18 and 23 are tested; every other tracker type tests all 24.
        For v = 0 To 23
            If ttTracker <> TrackerType.Tracker2800 Or v = 0 Or v = 1 Or v = 5 Or v = 6 Or v = 7 Or v = 8 Or v = 13 Or v = 14 Or v = 18 Or v = 23 Then

                ConvertToVoltageString(v, sVoltage)

                ' Codes below 7 divide the expected amplitude by 1 and higher codes divide it by
                ' 7. The tolerance is OutOfRangeLimit in both cases.
                If v < 7 Then
                    SineAmp = 1
                    tolerance = OutOfRangeLimit
                Else
                    SineAmp = 7
                    tolerance = OutOfRangeLimit
                End If

                ' And binds tighter than Or, so codes 0-3 and 7-9 take the first branch: mode 5, X
                ' half, factor 1.0, reference from XOffset. All other codes take the second
                ' branch: mode 3, the Y half starting at entry 1000, the scaling factor, and a
                ' reference from YOffset.
                If v < 4 Or v > 6 And v < 10 Then
                    Htc = 5
                    SineStart = 0
                    calFacX = 1.0
                    hOffset = False
                    calFacY = 2048 - XOffset
                Else
                    Htc = 3
                    SineStart = 1000
                    calFacX = 0.3050847457627119
                    hOffset = True
                    calFacY = 2048 - YOffset
                End If

                ' XAlign is an Integer, so the Double result is rounded on assignment. Example: a
                ' voltage string of "0.5" with SineAmp 1 and factor 1.0 gives 0.5 * 2048 = 1024.
                ' The string is parsed with the invariant culture, so a decimal point is expected
                ' regardless of the PC's regional settings.
                XAlign = Convert.ToDouble(sVoltage, System.Globalization.CultureInfo.InvariantCulture) / SineAmp * calFacX / 1.0 * 2048

                XStartAlign = 2048

                sVoltageSet = sVoltage
                sInputImped = "20K"
                ' A failed voltage or range setting here ends the verification with InvalidRange.
                ' The phase loop below treats the same failure differently.
                If SetVoltageResistance(sVoltageSet, sInputImped, False, ttTracker = TrackerType.Tracker2800) <> TrackerError.None Then
                    SelfTestPXIAnd30And2800 = TrackerError.InvalidRange
                    Exit Function
                End If

                SetFrequency("200")

                PXIInterface.QuerySignature2000(0, 1000, Signature, Htc)

                NormalizeSignature(Signature)

                ' value starts at 0 and ivalue at 9999, so the first scan records the highest and
                ' lowest samples of the selected half. The loop also sums that half for its mean.
                value = 0
                ivalue = 9999
                lngSumX = 0

                For i = 0 + SineStart To 999 + SineStart

                    ZCal = Signature(i)

                    If ZCal > value Then value = ZCal

                    If ZCal < ivalue Then ivalue = ZCal

                    lngSumX = lngSumX + Signature(i)

                Next i

                ' The measured figure is half of (highest minus the magnitude of the lowest).
                ' Example: a highest sample of 3000 and a lowest of 1000 give ZCal 1000. Against
                ' an expected XAlign of 1024 this gives a difference of -24.
                ZCal = (value - Math.Abs(ivalue)) / 2
                XOffAlign = lngSumX / 1000
                ResultX = ZCal - XAlign

                If Math.Abs(ResultX) > tolerance Then
                    bPass = False
                    Call DisplayResultsString(sTestErrors, "Sine X Verify", swLogFile, sVoltage & "V", "Difference = " & ResultX & " FAILED ***", "")
                Else
                    Call DisplayStatusString(sStatus, "Sine X Verify", swLogFile, sVoltage & "V", "Difference = " & ResultX & " Passed", "")
                End If

                ' Compares the mean of the analysed half with 2048 minus that half's AD offset.
                ' Example: XOffset 48 gives a reference of 2000, and a mean of 2030 gives a
                ' difference of 30.
                ResultX = XOffAlign - calFacY
                If Math.Abs(ResultX) > tolerance Then
                    bPass = False
                    Call DisplayResultsString(sTestErrors, "Sine X Offset Verify", swLogFile, sVoltage & "V", "Difference = " & ResultX & " FAILED ***", "")
                Else
                    Call DisplayStatusString(sStatus, "Sine X Offset Verify", swLogFile, sVoltage & "V", "Difference = " & ResultX & " Passed", "")
                End If
                ' The second capture at the same voltage uses mode 0 and a fixed expected span of
                ' 3200. The frequency is not set again, so it stays at 200 Hz.
                XAlign = 3200
                XStartAlign = 2048

                Htc = 0
                SineStart = 0

                sVoltageSet = sVoltage
                sInputImped = "20K"
                If SetVoltageResistance(sVoltageSet, sInputImped, False, ttTracker = TrackerType.Tracker2800) <> TrackerError.None Then
                    SelfTestPXIAnd30And2800 = TrackerError.InvalidRange
                    Exit Function
                End If

                PXIInterface.QuerySignature2000(0, 1000, Signature, Htc)

                NormalizeSignature(Signature)

                value = 0
                ivalue = 9999

                For i = 0 To 999

                    ZCal = Signature(i)

                    If ZCal > value Then value = ZCal

                    If ZCal < ivalue Then ivalue = ZCal

                Next

                ' Unlike the earlier figure, this span is not halved. Example: a highest sample of
                ' 3600 and a lowest of 400 give 3200, so the difference is 0.
                ZCal = value - Math.Abs(ivalue)
                ResultX = Math.Abs(XAlign - ZCal)

                If ResultX > OutOfRangeLimit Then
                    bPass = False
                    Call DisplayResultsString(sTestErrors, "Sine SIn Verify", swLogFile, sVoltage & "V", "Difference = " & ResultX & " FAILED***", "")
                Else
                    Call DisplayStatusString(sStatus, "Sine SIn Verify", swLogFile, sVoltage & "V", "Difference = " & ResultX & " Passed", "")
                End If

                value = 0
                ivalue = 9999
                lngSumY = 0

                ' The same capture's Y half is scanned for its span and its sum, so X and Y are
                ' judged on one acquisition.
                For i = 1000 To 1999

                    ZCal = Signature(i)

                    If ZCal > value Then value = ZCal

                    If ZCal < ivalue Then ivalue = ZCal

                    lngSumY = lngSumY + Signature(i)

                Next i

                XAlign = 3200

                ZCal = value - Math.Abs(ivalue)
                YOffAlign = lngSumY / 1000

                ' The Y span difference is taken as an absolute value, so a span that is too small
                ' or too large can both fail.
                ResultY = Math.Abs(XAlign - ZCal)

                If ResultY > OutOfRangeLimit Then
                    bPass = False
                    Call DisplayResultsString(sTestErrors, "Sine Y Verify", swLogFile, sVoltage & "V", "Difference = " & ResultY & " FAILED***", "")
                Else
                    Call DisplayStatusString(sStatus, "Sine Y Verify", swLogFile, sVoltage & "V", "Difference = " & ResultY & " Passed", "")
                End If

                ' calFacY is recomputed from YOffset because the branch above may have set it from
                ' XOffset. The Y offset check uses OffsetLimit rather than tolerance.
                calFacY = 2048 - YOffset
                ResultY = YOffAlign - calFacY
                If Math.Abs(ResultY) > OffsetLimit Then
                    bPass = False
                    Call DisplayResultsString(sTestErrors, "Sine Y Offset Verify", swLogFile, sVoltage & "V", "Difference = " & ResultY & " FAILED ***", "")
                Else
                    Call DisplayStatusString(sStatus, "Sine Y Offset Verify", swLogFile, sVoltage & "V", "Difference = " & ResultY & " Passed", "")
                End If
            End If
        Next

        ' Runs the phase checks once per channel. Each case routes the input before any capture.
        For ch = 0 To 1

            Select Case ch
                Case 0
                    Select Case ttTracker
                        Case TrackerType.PXITracker, TrackerType.Tracker30
                            ret = PXIInterface.SetChannel(True, True, False, False)
                            If ret <> 0 Then
                                iHardwareError = ret
                                SelfTestPXIAnd30And2800 = TrackerError.Hardware
                                Exit Function
                            End If
                        ' On a Tracker2800 the second routing flag is set only when QueryScanner
                        ' reports a scanner, and the scanner is enabled only when giInterfaceType
                        ' is 1.
                        Case TrackerType.Tracker2800
                            If QueryScanner() = True Then
                                ret = PXIInterface.SetChannel(True, True, False, False)
                            Else
                                ret = PXIInterface.SetChannel(True, False, False, False)
                            End If
                            If ret <> 0 Then
                                iHardwareError = ret
                                SelfTestPXIAnd30And2800 = TrackerError.Hardware
                                Exit Function
                            End If

                            If giInterfaceType = 1 Then
                                ret = PXIInterface.ScannerEnable(True, False, True)
                                If ret <> 0 Then
                                    iHardwareError = ret
                                    SelfTestPXIAnd30And2800 = TrackerError.Hardware
                                    Exit Function
                                End If
                            End If
                        ' These tracker types always route the channel and enable the scanner.
                        ' Types not listed in this Select are left with their current routing.
                        Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                            ret = PXIInterface.SetChannel(True, True, False, False)
                            If ret <> 0 Then
                                iHardwareError = ret
                                SelfTestPXIAnd30And2800 = TrackerError.Hardware
                                Exit Function
                            End If
                            ret = PXIInterface.ScannerEnable(True, False, True)
                            If ret <> 0 Then
                                iHardwareError = ret
                                SelfTestPXIAnd30And2800 = TrackerError.Hardware
                                Exit Function
                            End If

                    End Select
                Case 1
                    Select Case ttTracker
                        Case TrackerType.PXITracker, TrackerType.Tracker30
                            ret = PXIInterface.SetChannel(False, False, True, True)
                            If ret <> 0 Then
                                iHardwareError = ret
                                SelfTestPXIAnd30And2800 = TrackerError.Hardware
                                Exit Function
                            End If
                        Case TrackerType.Tracker2800
                            If QueryScanner() = True Then
                                ret = PXIInterface.SetChannel(False, False, True, True)
                            Else
                                ret = PXIInterface.SetChannel(False, False, True, False)
                            End If
                            If ret <> 0 Then
                                iHardwareError = ret
                                SelfTestPXIAnd30And2800 = TrackerError.Hardware
                                Exit Function
                            End If

                            If giInterfaceType = 1 Then
                                ret = PXIInterface.ScannerEnable(False, True, True)
                                If ret <> 0 Then
                                    iHardwareError = ret
                                    SelfTestPXIAnd30And2800 = TrackerError.Hardware
                                    Exit Function
                                End If
                            End If
                        Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                            ret = PXIInterface.SetChannel(False, False, True, True)
                            If ret <> 0 Then
                                iHardwareError = ret
                                SelfTestPXIAnd30And2800 = TrackerError.Hardware
                                Exit Function
                            End If
                            ret = PXIInterface.ScannerEnable(False, True, True)
                            If ret <> 0 Then
                                iHardwareError = ret
                                SelfTestPXIAnd30And2800 = TrackerError.Hardware
                                Exit Function
                            End If

                    End Select
                Case Else
                    ret = PXIInterface.SetChannel(False, False, False, False)
                    If ret <> 0 Then
                        iHardwareError = ret
                        SelfTestPXIAnd30And2800 = TrackerError.Hardware
                        Exit Function
                    End If

            End Select

            ' The five passes map to voltage codes 0, 1, 6, 7 and 14. Code 0 and code 1 later use
            ' the idle tolerance for the resistance-delta check.
            For ResNum = 0 To 4

                Select Case ResNum
                    Case 0
                        v = 0
                    Case 1
                        v = 1
                    Case 2
                        v = 6
                    Case 3
                        v = 7

                    Case 4
                        v = 14
                End Select

                ConvertToVoltageString(v, sVoltage)

                For Resistance = 0 To 15

                    ' On a Tracker2800 the resistance codes 1, 4, 7 and 10 are skipped; every
                    ' other type tests all 16.
                    If ttTracker <> TrackerType.Tracker2800 Or Resistance = 0 Or Resistance = 2 Or Resistance = 3 Or Resistance = 5 Or Resistance = 6 Or Resistance = 8 Or Resistance = 9 Or Resistance = 11 Or Resistance = 12 Or Resistance = 13 Or Resistance = 14 Or Resistance = 15 Then

                        ConvertToResistanceString(Resistance, sResistance)

                        sVoltageSet = sVoltage
                        sInputImped = sResistance
                        ' If the voltage and resistance cannot be set, this combination is skipped
                        ' silently and the loop moves on without clearing bPass.
                        If SetVoltageResistance(sVoltageSet, sInputImped, False, ttTracker = TrackerType.Tracker2800) = TrackerError.None Then
                            For FreqNum = 0 To 39

                                ' On a Tracker2800 only frequency codes 0, 3, 4, 18, 21 and 36 are
                                ' tested; every other type tests all 40.
                                If ttTracker <> TrackerType.Tracker2800 Or FreqNum = 0 Or FreqNum = 3 Or FreqNum = 4 Or FreqNum = 18 Or FreqNum = 21 Or FreqNum = 36 Then

                                    ConvertToFrequencyString(FreqNum, freq)

                                    SetFrequency(freq)

                                    ' This capture is the only one in the function whose return
                                    ' code is checked; a failure aborts with Hardware.
                                    ret = PXIInterface.QuerySignature2000(0, 1000, Signature, 0)

                                    If ret <> 0 Then
                                        iHardwareError = ret
                                        SelfTestPXIAnd30And2800 = TrackerError.Hardware
                                        Exit Function
                                    End If

                                    NormalizeSignature(Signature)

                                    If Resistance = 12 And FreqNum = 39 Then

                                        VoltSum = 0

                                    End If

                                    ' XAlign and YAlign are the means of each half after adding
                                    ' the AD offsets. These means are both checked against stored
                                    ' values and used to centre the samples on 2048.
                                    VoltSum = 0

                                    For H = 0 To 999 Step 1

                                        VoltSum = VoltSum + (Signature(H) + XOffset)

                                    Next H

                                    XAlign = VoltSum / 1000

                                    VoltSum = 0

                                    For H = 1000 To 1999 Step 1

                                        VoltSum = VoltSum + (Signature(H) + YOffset)

                                    Next H

                                    YAlign = VoltSum / 1000

                                    ' After this scan, maxX holds the lowest centred X sample and
                                    ' minX the highest, and the same holds for the Y pair. Index
                                    ' therefore works out to (Y span - X span) / 2. Example: an X
                                    ' span of 400 and a Y span of 3600 give Index 1600. Tracker32
                                    ' units skip the scan and use 1600 directly.
                                    If ttTracker <> TrackerType.Tracker32 Then
                                        maxX = 4096
                                        minX = 0
                                        maxY = 4096
                                        minY = 0

                                        For H = 0 To 999 Step 1

                                            If Signature(H) + XOffset - (XAlign - 2048) < maxX Then maxX = Signature(H) + XOffset - (XAlign - 2048)

                                            If Signature(H) + XOffset - (XAlign - 2048) > minX Then minX = Signature(H) + XOffset - (XAlign - 2048)

                                            If Signature(H + 1000) + YOffset - (YAlign - 2048) < maxY Then maxY = Signature(H + 1000) + YOffset - (YAlign - 2048)

                                            If Signature(H + 1000) + YOffset - (YAlign - 2048) > minY Then minY = Signature(H + 1000) + YOffset - (YAlign - 2048)

                                        Next H

                                        Index = (minY - minX + (maxX - maxY)) / 2

                                    Else
                                        Index = 1600

                                    End If

                                    ' Each X sample is centred on 2048 and its distance from 2048
                                    ' is scaled. When Index is at least 1600 the distance is
                                    ' doubled. Otherwise it is multiplied by 1600 / (1600 -
                                    ' Index). Example: Index 800 and a centred sample of 2148 give
                                    ' 2148 + 100 * 800/800 = 2248. Y samples are only shifted to
                                    ' centre on 2048.
                                    For H = 0 To 999

                                        temp2 = (Signature(H) + XOffset - (XAlign - 2048))
                                        Signature(H) = temp2

                                        If temp2 >= 2048 Then
                                            If Index >= 1600 Then

                                                Signature(H) += temp2 - 2048

                                            Else
                                                Signature(H) += CInt((temp2 - 2048) * (Index / (1600 - Index)))
                                            End If
                                        Else
                                            If Index >= 1600 Then
                                                Signature(H) -= 2048 - temp2
                                            Else
                                                Signature(H) -= CInt((2048 - temp2) * (Index / (1600 - Index)))
                                            End If
                                        End If

                                        Signature(H + 1000) += YOffset - (YAlign - 2048)

                                    Next H


                                    ' Finds where the X trace crosses 2043. If it starts below,
                                    ' the first index at or above 2043 is used. If it starts
                                    ' above, the search runs backward from the end for the last
                                    ' index at or below 2043 and the distance from the end is
                                    ' used. Both results add 10. Example: a crossing at index 5
                                    ' gives XStartAlign 15. When no crossing is found, H is reset
                                    ' to 0, giving 10 or 1009.
                                    If Signature(0) < 2043 Then
                                        H = 0

                                        Do Until Signature(H) >= 2043

                                            H = H + 1

                                            If H > 999 Then
                                                H = 0
                                                Exit Do
                                            End If

                                        Loop

                                        XStartAlign = H + 10

                                    Else
                                        H = 999

                                        Do Until Signature(H) <= 2043

                                            H = H - 1

                                            If H < 0 Then
                                                H = 0
                                                Exit Do
                                            End If

                                        Loop

                                        XStartAlign = 999 - H + 10

                                    End If

                                    ' Same crossing search on the Y half, indexed through H + 1000
                                    ' so that H stays in the range 0-999.
                                    If Signature(1000) < 2043 Then
                                        H = 0
                                        Do Until Signature(H + 1000) >= 2043
                                            H = H + 1
                                            If H > 999 Then
                                                H = 0
                                                Exit Do
                                            End If
                                        Loop
                                        YStartAlign = H + 10
                                    Else
                                        H = 999

                                        Do Until Signature(H + 1000) <= 2043
                                            H = H - 1

                                            If H < 0 Then
                                                H = 0
                                                Exit Do
                                            End If
                                        Loop

                                        YStartAlign = 999 - H + 10

                                    End If

                                    ' The stored values for this exact channel, voltage,
                                    ' resistance and frequency come back in XOffAlign, YOffAlign,
                                    ' XAdjust, YAdjust and MeterDeltaAlign. These values overwrite
                                    ' the variables reused from the sine checks.
                                    PXIInterface.GetPhaseOffset(ch, v, Resistance, FreqNum, XOffAlign, YOffAlign, XAdjust, YAdjust, MeterDeltaAlign)

                                    ' The start positions and mean levels are all judged against
                                    ' OutOfRangeLimit using absolute differences, and each result
                                    ' is logged with its full channel, voltage, resistance and
                                    ' frequency setting.
                                    If Math.Abs(XStartAlign - XOffAlign) > OutOfRangeLimit Then
                                        bPass = False
                                        Call DisplayResultsString(sTestErrors, "Phase H Start Verify", swLogFile, "Channel " & Channel(ch) & " " & sVoltageSet & "V " & sInputImped & "Ohms " & freq & "Hz", "Align " & XOffAlign & " Val " & XStartAlign & " Tol " & OutOfRangeLimit & " Dif " & XStartAlign - XOffAlign & " FAILED***", "")
                                    Else
                                        Call DisplayStatusString(sStatus, "Phase H Start Verify", swLogFile, "Channel " & Channel(ch) & " " & sVoltageSet & "V " & sInputImped & "Ohms " & freq & "Hz", "Align " & XOffAlign & " Val " & XStartAlign & " Tol " & OutOfRangeLimit & " Dif " & XStartAlign - XOffAlign & " Passed", "")
                                    End If

                                    If Math.Abs(YStartAlign - YOffAlign) > OutOfRangeLimit Then
                                        bPass = False
                                        Call DisplayResultsString(sTestErrors, "Phase V Start Verify", swLogFile, "Channel " & Channel(ch) & " " & sVoltageSet & "V " & sInputImped & "Ohms " & freq & "Hz", "Align " & YOffAlign & " Val " & YStartAlign & " Tol " & OutOfRangeLimit & " Dif " & YStartAlign - YOffAlign & " FAILED***", "")
                                    Else
                                        Call DisplayStatusString(sStatus, "Phase V Start Verify", swLogFile, "Channel " & Channel(ch) & " " & sVoltageSet & "V " & sInputImped & "Ohms " & freq & "Hz", "Align " & YOffAlign & " Val " & YStartAlign & " Tol " & OutOfRangeLimit & " Dif " & YStartAlign - YOffAlign & " Passed", "")
                                    End If

                                    If Math.Abs(XAlign - XAdjust) > OutOfRangeLimit Then
                                        bPass = False
                                        Call DisplayResultsString(sTestErrors, "Phase X Offset Verify", swLogFile, "Channel " & Channel(ch) & " " & sVoltageSet & "V " & sInputImped & "Ohms " & freq & "Hz", "Align " & XAdjust & " Val " & XAlign & " Tol " & OutOfRangeLimit & " Dif " & XAlign - XAdjust & " FAILED***", "")
                                    Else
                                        Call DisplayStatusString(sStatus, "Phase X Offset Verify", swLogFile, "Channel " & Channel(ch) & " " & sVoltageSet & "V " & sInputImped & "Ohms " & freq & "Hz", "Align " & XAdjust & " Val " & XAlign & " Tol " & OutOfRangeLimit & " Dif " & XAlign - XAdjust & " Passed", "")
                                    End If

                                    If Math.Abs(YAlign - YAdjust) > OutOfRangeLimit Then
                                        bPass = False
                                        Call DisplayResultsString(sTestErrors, "Phase Y Offset Verify", swLogFile, "Channel " & Channel(ch) & " " & sVoltageSet & "V " & sInputImped & "Ohms " & freq & "Hz", "Align " & YAdjust & " Val " & YAlign & " Tol " & OutOfRangeLimit & " Dif " & YAlign - YAdjust & " FAILED***", "")
                                    Else
                                        Call DisplayStatusString(sStatus, "Phase Y Offset Verify", swLogFile, "Channel " & Channel(ch) & " " & sVoltageSet & "V " & sInputImped & "Ohms " & freq & "Hz", "Align " & YAdjust & " Val " & YAlign & " Tol " & OutOfRangeLimit & " Dif " & YAlign - YAdjust & " Passed", "")
                                    End If

                                    ' The resistance-delta check compares Index with the stored
                                    ' value. It is skipped on Tracker32, where Index is fixed.
                                    ' Voltage codes 0 and 1 use IdleRangeLimit and the other codes
                                    ' use MaxXOffDif.
                                    If ttTracker <> TrackerType.Tracker32 Then
                                        If v <= 1 Then
                                            If Math.Abs(Index - MeterDeltaAlign) > IdleRangeLimit Then
                                                bPass = False
                                                Call DisplayResultsString(sTestErrors, "Resistance Delta Verify", swLogFile, "Channel " & Channel(ch) & " " & sVoltageSet & "V " & sInputImped & "Ohms " & freq & "Hz", "Align " & MeterDeltaAlign & " Val " & Index & " Tol " & IdleRangeLimit & " Dif " & Index - MeterDeltaAlign & " FAILED***", "")
                                            Else
                                                Call DisplayStatusString(sStatus, "Resistance Delta Verify", swLogFile, "Channel " & Channel(ch) & " " & sVoltageSet & "V " & sInputImped & "Ohms " & freq & "Hz", "Align " & MeterDeltaAlign & " Val " & Index & " Tol " & IdleRangeLimit & " Dif " & Index - MeterDeltaAlign & " Passed", "")
                                            End If
                                        Else
                                            If Math.Abs(Index - MeterDeltaAlign) > MaxXOffDif Then
                                                bPass = False
                                                Call DisplayResultsString(sTestErrors, "Resistance Delta Verify", swLogFile, "Channel " & Channel(ch) & " " & sVoltageSet & "V " & sInputImped & "Ohms " & freq & "Hz", "Align " & MeterDeltaAlign & " Val " & Index & " Tol " & MaxXOffDif & " Dif " & Index - MeterDeltaAlign & " FAILED***", "")
                                            Else
                                                Call DisplayStatusString(sStatus, "Resistance Delta Verify", swLogFile, "Channel " & Channel(ch) & " " & sVoltageSet & "V " & sInputImped & "Ohms " & freq & "Hz", "Align " & MeterDeltaAlign & " Val " & Index & " Tol " & MaxXOffDif & " Dif " & Index - MeterDeltaAlign & " Passed", "")
                                            End If

                                        End If
                                    End If
                                End If

                            Next FreqNum
                        End If
                    End If

                Next Resistance
            Next ResNum

        Next ch

        ' Routing and the scanner are switched off after the phase loops, before the internal
        ' self-test source is used.
        ret = PXIInterface.SetChannel(False, False, False, False)
        If ret <> 0 Then
            iHardwareError = ret
            SelfTestPXIAnd30And2800 = TrackerError.Hardware
            Exit Function
        End If

        ret = PXIInterface.ScannerEnable(False, False, False)
        If ret <> 0 Then
            iHardwareError = ret
            SelfTestPXIAnd30And2800 = TrackerError.Hardware
            Exit Function
        End If

        ' The resistance test runs at voltage code 5 and 200 Hz for every resistance, with the
        ' same Tracker2800 filter as above.
        v = 5
        ConvertToVoltageString(v, sVoltage)

        SetFrequency("200")

        For Resistance = 0 To 15

            If ttTracker <> TrackerType.Tracker2800 Or Resistance = 0 Or Resistance = 2 Or Resistance = 3 Or Resistance = 5 Or Resistance = 6 Or Resistance = 8 Or Resistance = 9 Or Resistance = 11 Or Resistance = 12 Or Resistance = 13 Or Resistance = 14 Or Resistance = 15 Then


                ' Each resistance code has its own expected peak value and self-test level. Codes
                ' outside 0-15 cannot reach here, since the loop is bounded.
                Select Case Resistance
                    Case 0
                        SineAmp = 3372
                        SAmp = 4
                    Case 1
                        SineAmp = 3183
                        SAmp = 4
                    Case 2
                        SineAmp = 2841
                        SAmp = 4
                    Case 3
                        SineAmp = 2576
                        SAmp = 4
                    Case 4
                        SineAmp = 3183
                        SAmp = 3
                    Case 5
                        SineAmp = 2840
                        SAmp = 3
                    Case 6
                        SineAmp = 2574
                        SAmp = 3
                    Case 7
                        SineAmp = 3184
                        SAmp = 2
                    Case 8
                        SineAmp = 2842
                        SAmp = 2
                    Case 9
                        SineAmp = 2576
                        SAmp = 2
                    Case 10
                        SineAmp = 3186
                        SAmp = 1
                    Case 11
                        SineAmp = 2843
                        SAmp = 1

                    Case 12
                        SineAmp = 2576
                        SAmp = 1
                    Case 13
                        SineAmp = 2814
                        SAmp = 4
                    Case 14
                        SineAmp = 2500
                        SAmp = 3
                    Case 15
                        SineAmp = 3084
                        SAmp = 1
                    Case Else
                        SAmp = 0
                End Select

                ConvertToResistanceString(Resistance, sResistance)

                sVoltageSet = sVoltage
                sInputImped = sResistance
                If SetVoltageResistance(sVoltageSet, sInputImped, False, ttTracker = TrackerType.Tracker2800) <> TrackerError.None Then
                    SelfTestPXIAnd30And2800 = TrackerError.InvalidRange
                    Exit Function
                End If

                ' The self-test source is switched on at this resistance's level before capturing
                ' with mode 0.
                PXIInterface.SetSelfTest(SAmp, True)

                PXIInterface.QuerySignature2000(0, 1000, Signature, 0)

                NormalizeSignature(Signature)

                value = 0
                ivalue = 9999

                For i = 0 To 999

                    ZCal = Signature(i)

                    If ZCal > value Then value = ZCal

                    If ZCal < ivalue Then ivalue = ZCal

                Next

                ' Only the highest X sample is compared with the expected peak, using an absolute
                ' difference against MaxYOffDif. Example: a peak of 3400 against 3372 gives 28,
                ' which passes both limits.
                ResultX = Math.Abs(value - SineAmp)

                If ResultX > MaxYOffDif Then
                    bPass = False
                    Call DisplayResultsString(sTestErrors, "Resistance Test", swLogFile, Voltage(v).ToString & "V " & sResistance & "Ohms 200Hz Tol = " & MaxYOffDif.ToString, "Difference = " & ResultX & " FAILED***", "")
                Else
                    Call DisplayStatusString(sStatus, "Resistance Test", swLogFile, Voltage(v) & "V " & sResistance & "Ohms 200Hz Tol = " & MaxYOffDif.ToString, "Difference = " & ResultX & " Passed", "")
                End If


            End If
        Next

        ' The self-test source is switched off with the level left by the last resistance
        ' processed.
        PXIInterface.SetSelfTest(SAmp, False)


        If sStatus IsNot Nothing Then
            sStatus.Text = ""
        End If


        ' On any failure the date is not written, so the previous verification date stays stored.
        ' Both outcomes re-enable the error box.
        If bPass = False Then
            Call DisplayResultsString(sTestErrors, "Verification FAILED on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")
            If sTestErrors IsNot Nothing Then sTestErrors.Enabled = True

            Return TrackerError.SelfTestFailed
        Else
            Call DisplayResultsString(sTestErrors, "Verification Successfully Complete on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")
            ' The verification date is written only after every check passed, in month/day/year
            ' form.
            PXIInterface.WriteCalVerifyDate(Format(Today, "MM/dd/yyyy"))

            If sTestErrors IsNot Nothing Then
                sTestErrors.Enabled = True
            End If

            Return TrackerError.None

        End If

    End Function

End Class
