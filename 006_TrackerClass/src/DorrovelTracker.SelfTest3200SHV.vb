Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Runtime.InteropServices
Partial Public Class DorrovelTracker

    ''' <summary>
    ''' Runs an alignment verification with no board connected and returns a TrackerError. It
    ''' compares live signature captures against the alignment values stored for each channel and
    ''' setting. After an optional prompt, a short check and connector setup, it logs the identity
    ''' and date queries, then measures converter offsets that every later check reuses to re-center
    ''' captures. It then sweeps 40 voltage settings for sine amplitude and offset, every channel,
    ''' voltage, resistance and frequency combination for phase and resistance deltas, and 16
    ''' resistance ranges, and finally calls PulseTest. A failed check clears bv and is logged while
    ''' testing continues, hardware and range errors return at once, and only a full pass records
    ''' today's date as the verification date.
    ''' </summary>
    Public Function SelfTest3200SHV(ByRef sTestErrors As System.Windows.Forms.TextBox, Optional ByRef sStatus As System.Windows.Forms.TextBox = Nothing, _
     Optional ByVal swLogFile As StreamWriter = Nothing, Optional ByVal bFactory As Boolean = False, Optional ByVal bPrompts As Boolean = True) As TrackerError

        Dim y, i, j, ch, vt, rs, dev, expv, expf, avetemp, samptol, FailTol, temp As Integer
        Dim bv As Boolean
        Dim bPhase As Boolean
        Dim dV As Double
        Dim PhaseShift As Double
        Dim dSum As Double

        Dim data As Short
        Dim Offsets() As Integer
        Dim PhSignature() As Integer
        Dim AlignXStart, AlignYStart As Integer
        Dim ExpectVolt As Integer
        Dim OffsetCenter As Integer
        Dim iError As Integer
        Dim InputVolt As String
        Dim InputRes As String
        Dim InputFreq As String
        Dim ResString As String
        Dim q, phtempStart, phtempHalf, MeterXOffset, MeterYOffset As Integer
        Dim MeterV As Long
        Dim MeterF As Integer
        Dim MeterAveX, MeterAveY As Long
        Dim MaxTol, MinTol As Integer
        Dim Ch1TempStartPeakTol, Ch2TempStartPeakTol, Ch1TempOffsetTol, ZTol, OffsetTol As Integer
        Dim Result As TrackerError
        Dim StrInterface As String
        Dim PhaseOffsetHStart As Integer
        Dim PhaseOffsetVStart As Integer
        Dim PhaseOffsetXOffset As Integer
        Dim PhaseOffsetYOffset As Integer
        Dim ResistanceDeltaOffset As Integer

        StrInterface = ""
        InputVolt = ""
        ResString = ""

        ' Each capture fills 2000 entries: the first 1000 are treated as the X trace and the next
        ' 1000 as the Y trace, and every loop below indexes the array on that split.
        ReDim PhSignature(1999)

        ' Factory runs use tighter limits than field runs; for example a resistance-range reading
        ' may be 48 counts off in the factory but 64 in the field.
        If bFactory = True Then
            FailTol = 48
            Ch1TempStartPeakTol = 64
            Ch2TempStartPeakTol = 96
            Ch1TempOffsetTol = 96
            OffsetTol = 60
        Else
            FailTol = 64
            Ch1TempStartPeakTol = 96
            Ch2TempStartPeakTol = 128
            Ch1TempOffsetTol = 128
            OffsetTol = 96
        End If

        ' The prompt appears only when there is an error box to report to and prompts are enabled;
        ' cancelling returns Cancel before any hardware is touched.
        If Not sTestErrors Is Nothing Then
            If bPrompts = True Then
                temp = MsgBox("Do not connect board under test.", MsgBoxStyle.OkCancel, "Alignment Verification")
                If (temp = MsgBoxResult.Cancel) Then
                    DisplayResultsString(sTestErrors, "Alignment Verification Canceled FAILED***", swLogFile, "", "", "")
                    SelfTest3200SHV = TrackerError.Cancel
                    Exit Function
                End If
            End If
        End If

        ' Any result other than None from the short check ends the run with that same error, so no
        ' signals are injected.
        Result = CheckForShort()
        If Result <> TrackerError.None Then
            SelfTest3200SHV = Result
            Exit Function
        End If

        ' A nonzero hardware code is kept in iHardwareError so the caller can read the detail
        ' behind the generic Hardware result; every hardware step below follows this pattern.
        iError = PXIInterface.BananaEnable(False, True, True)
        If iError Then
            iHardwareError = iError
            SelfTest3200SHV = TrackerError.Hardware
            Exit Function
        End If

        iError = PXIInterface.BNCEnable(False, True, True)
        If iError Then
            iHardwareError = iError
            SelfTest3200SHV = TrackerError.Hardware
            Exit Function
        End If

        DisplayResultsString(sTestErrors, "Verification run on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")

        ' StrInterface is reused as the output buffer for each query in turn, and any failing
        ' query aborts the run before measuring starts.
        Result = QuerySerialNumber(StrInterface)
        If Result <> TrackerError.None Then
            SelfTest3200SHV = Result
            Exit Function
        End If
        DisplayResultsString(sTestErrors, "Serial Number: " & StrInterface, swLogFile, "", "", "")

        Result = QueryMfgDate(StrInterface)
        If Result <> TrackerError.None Then
            SelfTest3200SHV = Result
            Exit Function
        End If
        DisplayResultsString(sTestErrors, "Manufactured Date: " & StrInterface, swLogFile, "", "", "")

        Result = QueryVersion(StrInterface)
        If Result <> TrackerError.None Then
            SelfTest3200SHV = Result
            Exit Function
        End If
        DisplayResultsString(sTestErrors, "Versions: " & StrInterface, swLogFile, "", "", "")

        Result = QueryCalDate(StrInterface)
        If Result <> TrackerError.None Then
            SelfTest3200SHV = Result
            Exit Function
        End If
        DisplayResultsString(sTestErrors, "Alignment Date: " & StrInterface, swLogFile, "", "", "")

        Result = QueryCalVerifyDate(StrInterface)
        If Result <> TrackerError.None Then
            SelfTest3200SHV = Result
            Exit Function
        End If
        DisplayResultsString(sTestErrors, "Previous Verification Date: " & StrInterface, swLogFile, "", "", "")

        Result = QueryMeterDate(StrInterface)
        If Result <> TrackerError.None Then
            SelfTest3200SHV = Result
            Exit Function
        End If
        DisplayResultsString(sTestErrors, "Meter/Frequency Verification Date: " & StrInterface, swLogFile, "", "", "")

        ' Trim and phase alignment data must be loaded before captures are taken, and the stored
        ' converter offsets are read here to be compared with fresh measurements.
        PXIInterface.LoadTrimDACSettings()
        PXIInterface.LoadPhaseOffsets()
        CreateADOffsets()
        PXIInterface.GetADOffsets(AlignXStart, AlignYStart)
        ' Takes one idle capture on selector 23, and its two halves are averaged to find how far
        ' each converter sits from 2048.
        PXIInterface.QuerySignature2000(0, 1000, PhSignature, 23)
        MeterAveX = 0
        MeterAveY = 0
        For i = 0 To 999
            MeterAveX = MeterAveX + PhSignature(i)
            MeterAveY = MeterAveY + PhSignature(i + 1000)
        Next i
        ' CInt rounds the mean, so an X-half average of 2030.4 gives an offset of 2048 - 2030 =
        ' 18; this offset is added back to the samples in the phase checks further on.
        MeterXOffset = 2048 - CInt(MeterAveX / 1000)
        MeterYOffset = 2048 - CInt(MeterAveY / 1000)

        ' bv starts true, and any failed comparison from here on clears it without stopping the
        ' run, so the log lists every failure.
        bv = True
        ' The measured offset passes when it lies within OffsetTol of the stored value, in either
        ' direction.
        If Math.Abs(MeterXOffset - AlignXStart) > OffsetTol Then
            bv = False
            DisplayResultsString(sTestErrors, "AD X Offset ", swLogFile, "", "Align " & AlignXStart & " Val " & MeterXOffset & " Difference " & MeterXOffset - AlignXStart & " FAILED***", "")
        Else
            DisplayStatusString(sStatus, "AD X Offset ", swLogFile, "", "Align " & AlignXStart & " Val " & MeterXOffset & " Difference " & MeterXOffset - AlignXStart & " Passed", "")
        End If

        If Math.Abs(MeterYOffset - AlignYStart) > OffsetTol Then
            bv = False
            DisplayResultsString(sTestErrors, "AD Y Offset ", swLogFile, "", "Align " & AlignYStart & " Val " & MeterYOffset & " Difference " & MeterYOffset - AlignYStart & " FAILED***", "")
        Else
            DisplayStatusString(sStatus, "AD Y Offset ", swLogFile, "", "Align " & AlignYStart & " Val " & MeterYOffset & " Difference " & MeterYOffset - AlignYStart & " Passed", "")
        End If

        ' Voltage index vt runs 0 to 39, and ConvertToVoltageString turns each index into the
        ' voltage text used for setting and logging.
        For vt = 0 To 39

            ConvertToVoltageString(vt, InputVolt)
            ' Indices below 7 use divisor 1 and sample tolerance 16; higher indices use divisor 7
            ' and tolerance 8.
            If vt < 7 Then
                dV = 1.0#
                samptol = 16
            Else
                dV = 7.0#
                samptol = 8
            End If
            ' And binds tighter than Or, so indices 0-3, 7-9 and 24-25 read selector 5 from the
            ' first half with no phase factor; all other indices read selector 3 from the second
            ' half, scaled by PhaseShift.
            If vt < 4 Or vt > 6 And vt < 10 Or vt > 23 And vt < 26 Then
                ch = 5
                ZTol = 0
                PhaseShift = 1
                bPhase = False
                OffsetCenter = 2048 - MeterXOffset
            Else
                ch = 3
                ZTol = 1000
                PhaseShift = 0.3050847457627119 ' .36 / 1.18
                bPhase = True
                OffsetCenter = 2048 - MeterYOffset
            End If

            If Convert.ToDouble(InputVolt, System.Globalization.CultureInfo.InvariantCulture) > 20.0# Then 'divide by 5 to bring the number under 20.
                ' Worked case: if the text were "50" with dV 7 and PhaseShift 0.305, then 50 / 5 =
                ' 10, 10 / 7 = 1.4286, times 0.305 = 0.4358, times 2048 gives about 893 expected
                ' counts.
                ExpectVolt = CInt((Convert.ToDouble(InputVolt, System.Globalization.CultureInfo.InvariantCulture) / 5.0#) / dV * PhaseShift / 1 * 2048)
            Else
                ExpectVolt = CInt((Convert.ToDouble(InputVolt, System.Globalization.CultureInfo.InvariantCulture) / dV * PhaseShift / 1 * 2048))
            End If

            dev = 2048
            ' InputFreq carries the voltage text into SetVoltageResistance. Indices above 23 use
            ' the 200K resistance and the rest use 20K.
            InputFreq = InputVolt
            If vt > 23 Then
                InputRes = "200K"
            Else
                InputRes = "20K"
            End If
            ' The final flag is true only on a Tracker2800, and a rejected setting ends the run
            ' with InvalidRange.
            If SetVoltageResistance(InputFreq, InputRes, False, (ttTracker = TrackerType.Tracker2800)) <> TrackerError.None Then
                SelfTest3200SHV = TrackerError.InvalidRange
                Exit Function
            End If
            SetFrequency("200")

            PXIInterface.QuerySignature2000(0, 1000, PhSignature, ch)
            NormalizeSignature(PhSignature)
            MinTol = 0
            MaxTol = 9999
            MeterV = 0

            ' ZTol picks the half that is scanned: 0 reads the first 1000 samples and 1000 reads
            ' the second 1000.
            For i = 0 + ZTol To 999 + ZTol
                y = PhSignature(i)
                ' MinTol ends up holding the largest sample and MaxTol the smallest, because of
                ' the comparisons and their starting values of 0 and 9999.
                If y > MinTol Then MinTol = y
                If y < MaxTol Then MaxTol = y
                MeterV = MeterV + PhSignature(i)
            Next i
            ' Half of the largest sample minus the magnitude of the smallest; for example a peak
            ' of 3000 and a trough of 1000 give 1000, which is compared with ExpectVolt.
            y = (MinTol - Math.Abs(MaxTol)) / 2
            ' The mean of the scanned half, rounded by CInt, is compared with the offset center
            ' selected above.
            MeterF = CInt(MeterV / 1000)
            dev = y - ExpectVolt
            If Math.Abs(dev) > samptol Then
                bv = False
                DisplayResultsString(sTestErrors, "Sine X Verify", swLogFile, InputVolt & "V", "Difference = " & dev & " FAILED ***", "")
            Else
                DisplayStatusString(sStatus, "Sine X Verify", swLogFile, InputVolt & "V", "Difference = " & dev & " Passed", "")
            End If

            dev = MeterF - OffsetCenter
            If Math.Abs(dev) > samptol Then
                bv = False
                DisplayResultsString(sTestErrors, "Sine X Offset Verify", swLogFile, InputVolt & "V", "Difference = " & dev & " FAILED ***", "")
            Else
                DisplayStatusString(sStatus, "Sine X Offset Verify", swLogFile, InputVolt & "V", "Difference = " & dev & " Passed", "")
            End If

            ' A second capture on selector 0 always expects a span of 3200 counts, whatever the
            ' voltage, and is judged against the wider Ch1TempStartPeakTol.
            ExpectVolt = 3200
            dev = 2048
            ch = 0
            ZTol = 0
            InputFreq = InputVolt
            If vt > 23 Then
                InputRes = "200K"
            Else
                InputRes = "20K"
            End If
            If SetVoltageResistance(InputFreq, InputRes, False, False) <> TrackerError.None Then
                SelfTest3200SHV = TrackerError.InvalidRange
                Exit Function
            End If

            PXIInterface.QuerySignature2000(0, 1000, PhSignature, ch)
            NormalizeSignature(PhSignature)
            MinTol = 0
            MaxTol = 9999
            For i = 0 To 999
                y = PhSignature(i)
                If y > MinTol Then MinTol = y
                If y < MaxTol Then MaxTol = y
            Next i
            ' Unlike the earlier check, this uses the full span without halving; a peak of 3300
            ' and a trough of 150 give 3150, so dev is 50.
            y = MinTol - Math.Abs(MaxTol)
            dev = ExpectVolt - y
            If Math.Abs(dev) > Ch1TempStartPeakTol Then
                bv = False
                DisplayResultsString(sTestErrors, "Sine SIn Verify", swLogFile, InputVolt & "V", "Difference = " & dev & " FAILED***", "")
            Else
                DisplayStatusString(sStatus, "Sine SIn Verify", swLogFile, InputVolt & "V", "Difference = " & dev & " Passed", "")
            End If

            MinTol = 0
            MaxTol = 9999
            MeterV = 0
            For i = 1000 To 1999
                y = PhSignature(i)
                If y > MinTol Then MinTol = y
                If y < MaxTol Then MaxTol = y
                MeterV = MeterV + PhSignature(i)
            Next i

            ExpectVolt = 3200
            y = MinTol - Math.Abs(MaxTol)
            MeterF = CInt(MeterV / 1000)
            ' The second half uses the absolute difference, so a span that is too large or too
            ' small by more than the tolerance fails.
            dev = Math.Abs(ExpectVolt - y)
            If dev > Ch1TempStartPeakTol Then
                bv = False
                DisplayResultsString(sTestErrors, "Sine Y Verify", swLogFile, InputVolt & "V", "Difference = " & dev & " FAILED***", "")
            Else
                DisplayStatusString(sStatus, "Sine Y Verify", swLogFile, InputVolt & "V", "Difference = " & dev & " Passed", "")
            End If

            ' The second-half mean is always centered on 2048 minus the Y offset and judged
            ' against OffsetTol instead of samptol.
            OffsetCenter = 2048 - MeterYOffset
            dev = MeterF - OffsetCenter
            If Math.Abs(dev) > OffsetTol Then
                bv = False
                DisplayResultsString(sTestErrors, "Sine Y Offset Verify", swLogFile, InputVolt & "V", "Difference = " & dev & " FAILED ***", "")
            Else
                DisplayStatusString(sStatus, "Sine Y Offset Verify", swLogFile, InputVolt & "V", "Difference = " & dev & " Passed", "")
            End If

        Next vt

        ' Channel 0 and channel 1 each get their own switch and scanner setup before their sweep;
        ' any hardware error aborts the whole run.
        For ch = 0 To 1
            Select Case ch
                Case 0
                    iError = PXIInterface.SetChannel(True, True, False, False)
                    If iError Then
                        iHardwareError = iError
                        SelfTest3200SHV = TrackerError.Hardware
                        Exit Function
                    End If
                    iError = PXIInterface.ScannerEnable(True, False, True)
                    If iError Then
                        iHardwareError = iError
                        SelfTest3200SHV = TrackerError.Hardware
                        Exit Function
                    End If
                Case 1
                    iError = PXIInterface.SetChannel(False, False, True, True)
                    If iError Then
                        iHardwareError = iError
                        SelfTest3200SHV = TrackerError.Hardware
                        Exit Function
                    End If
                    iError = PXIInterface.ScannerEnable(False, True, True)
                    If iError Then
                        iHardwareError = iError
                        SelfTest3200SHV = TrackerError.Hardware
                        Exit Function
                    End If
                Case Else
                    iError = PXIInterface.SetChannel(False, False, False, False)
                    If iError Then
                        iHardwareError = iError
                        SelfTest3200SHV = TrackerError.Hardware
                        Exit Function
                    End If
            End Select

            ' Six voltage indices (0, 1, 6, 7, 14, 24) are checked per channel. data is also a key
            ' for the stored phase values and selects the resistance-delta tolerance.
            For j = 0 To 5
                Select Case j
                    Case 0
                        data = 0
                    Case 1 : data = 1
                    Case 2 : data = 6
                    Case 3 : data = 7
                    Case 4 : data = 14
                    Case 5 : data = 24
                End Select
                ConvertToVoltageString(data, InputVolt)

                ' 2 channels x 6 voltages x 16 resistances x 40 frequencies gives up to 7680
                ' captures, each checked against its own stored alignment entry.
                For vt = 0 To 15
                    ConvertToResistanceString(vt, ResString)
                    InputFreq = InputVolt
                    InputRes = ResString
                    ' When a voltage/resistance pair is rejected, its whole frequency sweep is
                    ' skipped and the pair is logged as failed in the ElseIf branch below.
                    If SetVoltageResistance(InputFreq, InputRes, False, (ttTracker = TrackerType.Tracker2800)) = TrackerError.None Then
                        For rs = 0 To 39
                            ConvertToFrequencyString(rs, StrInterface)
                            ' A rejected frequency is logged to both boxes and clears bv, but the
                            ' capture and checks for that index still run.
                            If SetFrequency(StrInterface) <> TrackerError.None Then
                                bv = False
                                DisplayStatusString(sStatus, "Resistance Delta Verify Frequency", swLogFile, "Channel " & Channel(ch) & " " & InputFreq & "V " & InputRes & "Ohms " & StrInterface & "Hz", " FAILED***", "")
                                DisplayResultsString(sTestErrors, "Resistance Delta Verify Frequency", swLogFile, "Channel " & Channel(ch) & " " & InputFreq & "V " & InputRes & "Ohms " & StrInterface & "Hz", " FAILED***", "")
                            End If

                            iError = PXIInterface.QuerySignature2000(0, 1000, PhSignature, 0)
                            ' The 10 ms pause comes after the capture and before its error code is
                            ' checked.
                            Threading.Thread.Sleep(10)
                            If iError Then
                                iHardwareError = iError
                                SelfTest3200SHV = TrackerError.Hardware
                                Exit Function
                            End If
                            ReDim Offsets(2000)
                            For i = 0 To 1999
                                Offsets(i) = PhSignature(i)
                            Next i
                            NormalizeSignature(PhSignature)
                            dSum = 0
                            ' expv is the rounded mean of the first half after adding back the X
                            ' converter offset, and expf the same for the second half with the Y
                            ' offset.
                            For i = 0 To 999
                                dSum = dSum + PhSignature(i) + MeterXOffset
                            Next i
                            expv = CInt(dSum / 1000)
                            dSum = 0
                            For i = 1000 To 1999
                                dSum = dSum + PhSignature(i) + MeterYOffset
                            Next i
                            expf = CInt(dSum / 1000)

                            ' phtempHalf and phtempStart temporarily hold the minimum and maximum
                            ' of the recentered first half, and MinTol and MaxTol those of the
                            ' second half; subtracting expv - 2048 moves each half's mean to 2048.
                            phtempHalf = 4096
                            phtempStart = 0
                            MinTol = 4096
                            MaxTol = 0

                            For i = 0 To 999
                                If PhSignature(i) + MeterXOffset - (expv - 2048) < phtempHalf Then
                                    phtempHalf = PhSignature(i) + MeterXOffset - (expv - 2048)
                                End If
                                If PhSignature(i) + MeterXOffset - (expv - 2048) > phtempStart Then
                                    phtempStart = PhSignature(i) + MeterXOffset - (expv - 2048)
                                End If
                                If PhSignature(i + 1000) + MeterYOffset - (expf - 2048) < MinTol Then
                                    MinTol = PhSignature(i + 1000) + MeterYOffset - (expf - 2048)
                                End If
                                If PhSignature(i + 1000) + MeterYOffset - (expf - 2048) > MaxTol Then
                                    MaxTol = PhSignature(i + 1000) + MeterYOffset - (expf - 2048)
                                End If
                            Next i
                            ' The average of how far the second half's peak and trough reach
                            ' beyond the first half's; a first half of 1500-2600 against a second
                            ' of 1000-3100 gives ((3100-2600) + (1500-1000)) / 2 = 500.
                            avetemp = CInt(((MaxTol - phtempStart) + (phtempHalf - MinTol)) / 2)
                            For i = 0 To 999
                                ' Each first-half sample is recentered to mean 2048 before
                                ' scaling, and q keeps the recentered value for the scaling that
                                ' follows.
                                q = PhSignature(i) + MeterXOffset - (expv - 2048)
                                PhSignature(i) = q
                                If ttTracker <> TrackerType.Tracker32 Then
                                    If q < 2048 Then
                                        ' The distance from 2048 grows by avetemp / (1600 -
                                        ' avetemp): with avetemp 400 the factor is 1/3, so q =
                                        ' 1748 becomes 1748 - 100 = 1648. At 1600 or more the
                                        ' distance is doubled, which also avoids dividing by zero.
                                        If avetemp < 1600 Then
                                            PhSignature(i) = PhSignature(i) - CInt((2048 - q) * (avetemp / (1600 - avetemp)))
                                        Else
                                            PhSignature(i) = PhSignature(i) - (2048 - q)
                                        End If
                                    Else

                                        If avetemp < 1600 Then
                                            PhSignature(i) = PhSignature(i) + CInt((q - 2048) * (avetemp / (1600 - avetemp)))
                                        Else
                                            PhSignature(i) = PhSignature(i) + (q - 2048)
                                        End If
                                    End If
                                ElseIf q >= 2048 Then
                                    PhSignature(i) = PhSignature(i) + (q - 2048)
                                End If
                                ' The second half is only shifted so its mean sits at 2048; it is
                                ' not scaled.
                                PhSignature(i + 1000) = PhSignature(i + 1000) + (MeterYOffset - (expf - 2048))
                            Next i
                            ' The first half's start point is found from the threshold 2043. If
                            ' sample 0 is below it, the scan runs forward to the first sample at
                            ' or above it: a crossing at 250 gives 260. If no crossing exists, q
                            ' is 0 and the result is 10, and a crossing after 989 wraps negative,
                            ' so 995 gives 5.
                            If PhSignature(0) < (2043) Then
                                q = 0
                                Do While (PhSignature(q) < (2043))
                                    q = q + 1
                                    If q > 999 Then
                                        q = 0
                                        Exit Do
                                    End If
                                Loop
                                If q > 989 Then
                                    q = q - 1000
                                End If
                                phtempStart = q + 10
                            Else
                                q = 999
                                Do While (PhSignature(q) > (2043))
                                    q = q - 1
                                    If q < 0 Then
                                        q = 1000
                                        Exit Do
                                    End If
                                Loop
                                If q < 10 Then
                                    q = 1009 - q
                                End If
                                phtempStart = 999 - q + 10
                            End If

                            ' The same start search runs on the second half, offset by 1000, and
                            ' its result goes into phtempHalf for the V start comparison.
                            If PhSignature(1000) < 2043 Then
                                q = 0
                                Do While (PhSignature(q + 1000) < 2043)
                                    q = q + 1
                                    If q > 999 Then
                                        q = 0
                                        Exit Do
                                    End If
                                Loop
                                If q > 989 Then
                                    q = q - 1000
                                End If
                                phtempHalf = q + 10
                            Else
                                q = 999
                                Do While (PhSignature(q + 1000) > 2043)
                                    q = q - 1
                                    If q < 0 Then
                                        q = 1000
                                        Exit Do
                                    End If
                                Loop
                                If q < 10 Then
                                    q = 1009 - q
                                End If
                                phtempHalf = 999 - q + 10
                            End If
                            ' Reads the five stored alignment values for exactly this channel,
                            ' voltage index, resistance index and frequency index; the four phase
                            ' comparisons below all use Ch1TempStartPeakTol.
                            PXIInterface.GetPhaseOffset(ch, data, vt, rs, PhaseOffsetHStart, PhaseOffsetVStart, PhaseOffsetXOffset, PhaseOffsetYOffset, ResistanceDeltaOffset)

                            If Math.Abs(phtempStart - PhaseOffsetHStart) > Ch1TempStartPeakTol Then
                                bv = False
                                DisplayResultsString(sTestErrors, "Phase H Start Verify", swLogFile, "Channel " & Channel(ch) & " " & InputFreq & "V " & InputRes & "Ohms " & StrInterface & "Hz", "Align " & PhaseOffsetHStart & " Val " & phtempStart & " Tol " & Ch1TempStartPeakTol & " Dif " & phtempStart - PhaseOffsetHStart & " FAILED***", "")
                            Else
                                DisplayStatusString(sStatus, "Phase H Start Verify", swLogFile, "Channel " & Channel(ch) & " " & InputFreq & "V " & InputRes & "Ohms " & StrInterface & "Hz", "Align " & PhaseOffsetHStart & " Val " & phtempStart & " Tol " & Ch1TempStartPeakTol & " Dif " & phtempStart - PhaseOffsetHStart & " Passed", "")
                            End If
                            If Math.Abs(phtempHalf - PhaseOffsetVStart) > Ch1TempStartPeakTol Then
                                bv = False
                                DisplayResultsString(sTestErrors, "Phase V Start Verify", swLogFile, "Channel " & Channel(ch) & " " & InputFreq & "V " & InputRes & "Ohms " & StrInterface & "Hz", "Align " & PhaseOffsetVStart & " Val " & phtempHalf & " Tol " & Ch1TempStartPeakTol & " Dif " & phtempHalf - PhaseOffsetVStart & " FAILED***", "")
                            Else
                                DisplayStatusString(sStatus, "Phase V Start Verify", swLogFile, "Channel " & Channel(ch) & " " & InputFreq & "V " & InputRes & "Ohms " & StrInterface & "Hz", "Align " & PhaseOffsetVStart & " Val " & phtempHalf & " Tol " & Ch1TempStartPeakTol & " Dif " & phtempHalf - PhaseOffsetVStart & " Passed", "")
                            End If

                            If Math.Abs(expv - PhaseOffsetXOffset) > Ch1TempStartPeakTol Then
                                bv = False
                                DisplayResultsString(sTestErrors, "Phase X Offset Verify", swLogFile, "Channel " & Channel(ch) & " " & InputFreq & "V " & InputRes & "Ohms " & StrInterface & "Hz", "Align " & PhaseOffsetXOffset & " Val " & expv & " Tol " & Ch1TempStartPeakTol & " Dif " & expv - PhaseOffsetXOffset & " FAILED***", "")
                            Else
                                DisplayStatusString(sStatus, "Phase X Offset Verify", swLogFile, "Channel " & Channel(ch) & " " & InputFreq & "V " & InputRes & "Ohms " & StrInterface & "Hz", "Align " & PhaseOffsetXOffset & " Val " & expv & " Tol " & Ch1TempStartPeakTol & " Dif " & expv - PhaseOffsetXOffset & " Passed", "")
                            End If

                            If Math.Abs(expf - PhaseOffsetYOffset) > Ch1TempStartPeakTol Then
                                bv = False
                                DisplayResultsString(sTestErrors, "Phase Y Offset Verify", swLogFile, "Channel " & Channel(ch) & " " & InputFreq & "V " & InputRes & "Ohms " & StrInterface & "Hz", "Align " & PhaseOffsetYOffset & " Val " & expf & " Tol " & Ch1TempStartPeakTol & " Dif " & expf - PhaseOffsetYOffset & " FAILED***", "")
                            Else
                                DisplayStatusString(sStatus, "Phase Y Offset Verify", swLogFile, "Channel " & Channel(ch) & " " & InputFreq & "V " & InputRes & "Ohms " & StrInterface & "Hz", "Align " & PhaseOffsetYOffset & " Val " & expf & " Tol " & Ch1TempStartPeakTol & " Dif " & expf - PhaseOffsetYOffset & " Passed", "")
                            End If
                            ' The resistance delta is not checked on a Tracker32. Voltage indices
                            ' 0 and 1 use Ch1TempOffsetTol, and higher ones use
                            ' Ch2TempStartPeakTol, which is the same size in both modes.
                            If ttTracker <> TrackerType.Tracker32 Then
                                If data <= 1 Then
                                    If Math.Abs(avetemp - ResistanceDeltaOffset) > Ch1TempOffsetTol Then
                                        bv = False
                                        ' On failure, the first recentered and scaled sample is
                                        ' logged along with the resistance text.
                                        DisplayResultsString(sTestErrors, "Resistance Delta Verify Data", swLogFile, " 0 = " & PhSignature(0).ToString, "", "")
                                        DisplayResultsString(sTestErrors, "Resistance Delta Verify", swLogFile, "Channel " & Channel(ch) & " " & InputFreq & "V " & InputRes & "[" & ResString & "] Ohms " & StrInterface & "Hz", "Align " & ResistanceDeltaOffset & " Val " & avetemp & " Tol " & Ch1TempOffsetTol & " Dif " & avetemp - ResistanceDeltaOffset & " FAILED***", "")
                                    Else
                                        DisplayStatusString(sStatus, "Resistance Delta Verify", swLogFile, "Channel " & Channel(ch) & " " & InputFreq & "V " & InputRes & "Ohms " & StrInterface & "Hz", "Align " & ResistanceDeltaOffset & " Val " & avetemp & " Tol " & Ch1TempOffsetTol & " Dif " & avetemp - ResistanceDeltaOffset & " Passed", "")
                                    End If
                                Else
                                    If Math.Abs(avetemp - ResistanceDeltaOffset) > Ch2TempStartPeakTol Then
                                        bv = False
                                        DisplayResultsString(sTestErrors, "Resistance Delta Verify Data", swLogFile, " 0 = " & PhSignature(0).ToString, "", "")
                                        DisplayResultsString(sTestErrors, "Resistance Delta Verify", swLogFile, "Channel " & Channel(ch) & " " & InputFreq & "V " & InputRes & "[" & ResString & "] Ohms " & StrInterface & "Hz", "Align " & ResistanceDeltaOffset & " Val " & avetemp & " Tol " & Ch2TempStartPeakTol & " Dif " & avetemp - ResistanceDeltaOffset & " FAILED***", "")
                                    Else
                                        DisplayStatusString(sStatus, "Resistance Delta Verify", swLogFile, "Channel " & Channel(ch) & " " & InputFreq & "V " & InputRes & "Ohms " & StrInterface & "Hz", "Align " & ResistanceDeltaOffset & " Val " & avetemp & " Tol " & Ch2TempStartPeakTol & " Dif " & avetemp - ResistanceDeltaOffset & " Passed", "")
                                    End If
                                End If
                            End If
                        Next rs
                    ElseIf InputRes = ResString Then
                        bv = False
                        DisplayStatusString(sStatus, "Resistance Delta Verify Voltage Resistance", swLogFile, "Channel " & Channel(ch) & " " & InputFreq & "V " & InputRes & "Ohms ", " FAILED***", "")
                        DisplayResultsString(sTestErrors, "Resistance Delta Verify Voltage Resistance", swLogFile, "Channel " & Channel(ch) & " " & InputFreq & "V " & InputRes & "Ohms ", " FAILED***", "")
                    End If
                Next vt
            Next j
        Next ch

        ' Switches and scanner are turned off after both channel sweeps, before the self-test
        ' resistance ranges are driven.
        iError = PXIInterface.SetChannel(False, False, False, False)
        If iError Then
            iHardwareError = iError
            SelfTest3200SHV = TrackerError.Hardware
            Exit Function
        End If

        iError = PXIInterface.ScannerEnable(False, False, False)
        If iError Then
            iHardwareError = iError
            SelfTest3200SHV = TrackerError.Hardware
            Exit Function
        End If
        ' The resistance range checks all run at voltage index 5 and 200 Hz.
        vt = 5
        ConvertToVoltageString(vt, InputVolt)

        SetFrequency("200")
        For i = 0 To 15
            ' On a Tracker2800, resistance indices 1, 4, 7 and 10 are skipped; other tracker types
            ' check all 16.
            If ttTracker <> TrackerType.Tracker2800 Or ((i = 0) Or (i = 2) Or (i = 3) Or (i = 5) Or (i = 6) Or (i = 8) Or (i = 9) Or (i = 11) Or (i = 12) Or (i = 13) Or (i = 14) Or (i = 15)) Then
                ' Each resistance index has a fixed expected peak and a selector value passed to
                ' SetSelfTest; indices 0-3 use 4, 4-6 use 3, 7-9 use 2 and 10-15 use 1.
                Select Case i
                    Case 0
                        ExpectVolt = 3372
                        temp = 4
                    Case 1
                        ExpectVolt = 3183
                        temp = 4
                    Case 2
                        ExpectVolt = 2841
                        temp = 4
                    Case 3
                        ExpectVolt = 2576
                        temp = 4
                    Case 4
                        ExpectVolt = 3183
                        temp = 3
                    Case 5
                        ExpectVolt = 2840
                        temp = 3
                    Case 6
                        ExpectVolt = 2574
                        temp = 3
                    Case 7
                        ExpectVolt = 3184
                        temp = 2
                    Case 8
                        ExpectVolt = 2842
                        temp = 2
                    Case 9
                        ExpectVolt = 2576
                        temp = 2
                    Case 10
                        ExpectVolt = 3186
                        temp = 1
                    Case 11
                        ExpectVolt = 2843
                        temp = 1
                    Case 12
                        ExpectVolt = 2576
                        temp = 1
                    Case 13
                        ExpectVolt = 2309
                        temp = 1
                    Case 14
                        ExpectVolt = 2125
                        temp = 1
                    Case 15
                        ExpectVolt = 2075
                        temp = 1
                    Case Else
                        temp = 0
                End Select
                ConvertToResistanceString(i, ResString)
                InputFreq = InputVolt
                InputRes = ResString
                ' Here a rejected voltage/resistance pair ends the run with InvalidRange, unlike
                ' the sweep above, which only logged it.
                If SetVoltageResistance(InputFreq, InputRes, False, (ttTracker = TrackerType.Tracker2800)) <> TrackerError.None Then
                    SelfTest3200SHV = TrackerError.InvalidRange
                    Exit Function
                End If
                PXIInterface.SetSelfTest(temp, True)

                PXIInterface.QuerySignature2000(0, 1000, PhSignature, 0)
                NormalizeSignature(PhSignature)
                MinTol = 0
                MaxTol = 9999
                For j = 0 To 999
                    y = PhSignature(j)
                    If y > MinTol Then MinTol = y
                    If y < MaxTol Then MaxTol = y
                Next j
                ' Only the largest sample is compared with the expected value; for index 0, a peak
                ' of 3400 gives dev 28, which passes either tolerance.
                dev = Math.Abs(MinTol - ExpectVolt)
                If dev > FailTol Then
                    bv = False
                    DisplayResultsString(sTestErrors, "Resistance Test", swLogFile, Voltage(vt).ToString & "V " & ResString & "Ohms 200Hz Tol = " & FailTol.ToString, "Difference = " & dev & " FAILED***", "")
                Else
                    DisplayStatusString(sStatus, "Resistance Test", swLogFile, Voltage(vt) & "V " & ResString & "Ohms 200Hz Tol = " & FailTol.ToString, "Difference = " & dev & " Passed", "")
                End If
            End If
        Next i

        ' The self-test source is switched off once the range checks finish and before the pulse
        ' test.
        PXIInterface.SetSelfTest(0, False)

        If Not sStatus Is Nothing Then sStatus.Text = ""

        ' A nonzero result from PulseTest is treated as a hardware error and returns before the
        ' pass/fail summary is logged.
        iError = PulseTest(sTestErrors, bv, sStatus, swLogFile)
        If iError Then
            iHardwareError = iError
            SelfTest3200SHV = TrackerError.Hardware
            Exit Function
        End If

        ' Any failed check anywhere returns SelfTestFailed and leaves the stored verification date
        ' unchanged.
        If bv = False Then
            DisplayResultsString(sTestErrors, "Verification FAILED on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")
            If Not sTestErrors Is Nothing Then sTestErrors.Enabled = True
            SelfTest3200SHV = TrackerError.SelfTestFailed
            Exit Function

        Else
            DisplayResultsString(sTestErrors, "Verification Successfully Complete on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")

            ' The verification date is written only after a complete pass, as month/day/year text.
            PXIInterface.WriteCalVerifyDate(Format(Today, "MM/dd/yyyy"))

            If Not sTestErrors Is Nothing Then sTestErrors.Enabled = True
            SelfTest3200SHV = TrackerError.None
            Exit Function
        End If

    End Function

End Class
