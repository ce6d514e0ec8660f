Option Strict Off
Option Explicit On

#If TARGET_OS_MAC Then
Imports MonoMac.Foundation
#End If

Partial Public Class DorrovelTracker
    ''' <summary>
    ''' Aligns the tester's trim DACs and phase offsets, returning a TrackerError that separates
    ''' cancel, hardware, range, software and calibration-failed outcomes. For each of 40 alignment
    ''' ranges it runs three search loops, for Sine X amplitude, Sine X offset and Sine SIn
    ''' amplitude. Each loop steps a DAC value one count at a time, captures a trace and compares it
    ''' with a target until it hits the target, crosses it or reaches a DAC limit. Range 5 then gets
    ''' Y amplitude and Y offset loops. A sweep over channels, ranges, resistances and frequencies
    ''' derives phase values for SetPhaseOffset. Finally it saves the settings, runs PulseCal and
    ''' writes the calibration date.
    ''' </summary>
    Private Function Calibrate3200SHV(ByRef sCalErrors As System.Windows.Forms.TextBox, Optional ByRef sStatus As System.Windows.Forms.TextBox = Nothing, Optional ByVal swLogFile As IO.StreamWriter = Nothing) As TrackerError
        ' Working DAC values that the search loops write to hardware. In the amplitude pairs the
        ' second value of each pair is the fine step that moves first, and the first value changes
        ' only when the fine value runs out.
        Dim byteSineSIn As Byte
        Dim byteSineSInAdj As Byte
        Dim byteSineX As Byte
        Dim byteSineXAdj As Byte
        Dim byteSineXOffset As Byte
        Dim byteSineY As Byte
        Dim byteSineYAdj As Byte
        Dim byteSineYOffset As Byte
        Dim iLowOffset As Integer
        Dim iHighOffset As Integer
        ' One flag is set when a loop steps down and the other when it steps up. Once both are
        ' set, the reading has crossed the target, which is one of the loop's stop conditions.
        Dim iNegativeDelta As Boolean
        Dim iPositiveDelta As Boolean
        ' Becomes False when any stage fails and stays False for the rest of the run. It alone
        ' picks the final "FAILED" or "successfully completed" log line.
        Dim SensorCheck As Boolean
        ' Failure flag for the current stage. Each stage sets it False on a miss, and the code
        ' sets it back to True after logging the failure. It is also handed to PulseCal, and
        ' together with SensorCheck it decides the return value.
        Dim OverallResult As Boolean
        Dim CalibrationDone As Boolean
        ' Chooses the stepping direction in the Sine X offset loop. When True, a reading above
        ' target steps the DAC down. When False, a reading below target steps the DAC down.
        Dim iMaxValid As Boolean
        ' Hold the setting that gave the smallest error seen so far in the matching loop.
        Dim bestSineSIn As Byte
        Dim bestSineSInAdj As Byte
        Dim bestSineX As Byte
        Dim bestSineXAdj As Byte
        Dim bestSineXOffset As Byte
        Dim bestSineY As Byte
        Dim bestSineYAdj As Byte
        Dim bestSineYOffset As Byte
        Dim iOffsetScale As Double
        Dim iVScale As Double
        ' pScale collects a Double sum of 1000 offset-corrected samples in the phase sweep before
        ' it is averaged into icMin or icMax.
        Dim pScale As Double
        Dim vScale As Double
        ' One 2000-sample capture. The phase sweep treats elements 0-999 as the X half and
        ' 1000-1999 as the Y half. The alignment stages pick one half through iStartElement or
        ' fixed bounds.
        Dim sTrace(1999) As Integer
        ' Smallest target error seen so far in the current loop. It is reset to 2048 at each stage
        ' start so that the first closer reading becomes the best. iSignalDelta is the error a
        ' stage may end with and still pass.
        Dim iToleranceDelta As Integer
        Dim iSignalDelta As Integer
        Dim iAlignValue As Integer
        Dim iStartElement As Integer
        Dim iData As Integer
        Dim iNormValue As Integer
        Dim iFreq As Short
        Dim iXMax As Integer
        Dim iXMin As Integer
        Dim iHorizontalStart As Integer
        Dim iSignalMax As Integer
        Dim iSignalMin As Integer
        Dim iChan As Integer
        ' Half the combined amount by which the Y half's extremes reach beyond the X half's
        ' extremes. It sets the gain applied to the X half and is stored with each phase offset.
        Dim iResDelta As Integer
        Dim iResistance As Short
        Dim iTemp32 As Integer
        Dim iVerticalStart As Integer
        Dim iYMax As Integer
        Dim iYMin As Integer
        Dim iAlignRange As Short
        Dim iVoltageRange As Integer
        Dim iFreqRange As Integer
        Dim icMin As Integer
        Dim icMax As Integer
        ' Long accumulator, so that the sum of 1000 Integer samples cannot overflow before it is
        ' divided into a mean.
        Dim lTemp As Long
        Dim sFrequency As String
        Dim vstring As String = ""
        Dim sDeltaString As String
        Dim sVoltageRange As String
        Dim Res As String
        ' Voltage text for the current range, produced by ConvertToVoltageString. It is parsed as
        ' a number to build targets, passed as the voltage to SetVoltageResistance, and used as
        ' the label in every log line.
        Dim sStatusString As String = ""
        Dim vError As TrackerError
        '-- Error checking
        Dim hwErr As Integer

        sDeltaString = ""
        sFrequency = ""

        ' Any exception is stored in exError and returned as SoftwareError. Cancel, hardware and
        ' range errors leave through Exit Function with their own codes, which skips the saves and
        ' the final reporting.
        Try

            OverallResult = True
            SensorCheck = True
            ' Choosing Cancel returns TrackerError.Cancel before any hardware call is made. The
            ' prompt blocks until the operator answers.
            If MsgBox("Remove the Verify Hardware cables and Meter connections as needed." & vbCrLf & "Do not connect board under test.", MsgBoxStyle.OkCancel, "Alignment") = MsgBoxResult.Cancel Then
                DisplayResultsString(sCalErrors, "Alignment Canceled FAILED***", swLogFile, "", "", "")
                Calibrate3200SHV = TrackerError.Cancel
                Exit Function
            End If
            DisplayResultsString(sCalErrors, "Alignment run on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")
            ' The six identity and date queries share vstring, so each value is logged right after
            ' its own query. The first query that fails ends the run with that query's error code.
            vError = QuerySerialNumber(vstring)
            If vError <> TrackerError.None Then
                Calibrate3200SHV = vError
                Exit Function
            Else
                DisplayResultsString(sCalErrors, "Serial Number: " & vstring, swLogFile, "", "", "")
            End If
            vError = QueryMfgDate(vstring)
            If vError <> TrackerError.None Then
                Calibrate3200SHV = vError
                Exit Function
            Else
                DisplayResultsString(sCalErrors, "Manufactured Date: " & vstring, swLogFile, "", "", "")
            End If
            vError = QueryVersion(vstring)
            If vError <> TrackerError.None Then
                Calibrate3200SHV = vError
                Exit Function
            Else
                DisplayResultsString(sCalErrors, "Versions: " & vstring, swLogFile, "", "", "")
            End If
            vError = QueryCalDate(vstring)
            If vError <> TrackerError.None Then
                Calibrate3200SHV = vError
                Exit Function
            Else
                DisplayResultsString(sCalErrors, "Previous Alignment Date: " & vstring, swLogFile, "", "", "")
            End If
            vError = QueryCalVerifyDate(vstring)
            If vError <> TrackerError.None Then
                Calibrate3200SHV = vError
                Exit Function
            Else
                DisplayResultsString(sCalErrors, "Alignment Verification Date: " & vstring, swLogFile, "", "", "")
            End If
            vError = QueryMeterDate(vstring)
            If vError <> TrackerError.None Then
                Calibrate3200SHV = vError
                Exit Function
            Else
                DisplayResultsString(sCalErrors, "Hardware Verification Date: " & vstring, swLogFile, "", "", "")
            End If

            ' A short reported here ends the run before the banana and BNC outputs are configured.
            vError = CheckForShort()
            If vError <> TrackerError.None Then
                Calibrate3200SHV = vError
                Exit Function
            End If
            ' Every PXIInterface call below follows the same pattern: a non-zero status is kept in
            ' iHardwareError and the method returns TrackerError.Hardware at once.
            hwErr = PXIInterface.BananaEnable(False, True, True)
            If hwErr <> 0 Then
                iHardwareError = hwErr
                Calibrate3200SHV = TrackerError.Hardware
                Exit Function
            End If
            hwErr = PXIInterface.BNCEnable(False, True, True)
            If hwErr <> 0 Then
                iHardwareError = hwErr
                Calibrate3200SHV = TrackerError.Hardware
                Exit Function
            End If

            ' The A/D offsets are created before they are read back. iLowOffset and iHighOffset
            ' later shift the offset-stage targets and correct the sample sums in the phase sweep.
            CreateADOffsets()
            hwErr = PXIInterface.GetADOffsets(iLowOffset, iHighOffset)
            If hwErr <> 0 Then
                iHardwareError = hwErr
                Calibrate3200SHV = TrackerError.Hardware
                Exit Function
            End If

            ' Trim DACs and phase offsets go through their Default calls before the per-range Get
            ' calls below read the starting values for each search.
            PXIInterface.DefaultTrimDACSettings()
            PXIInterface.DefaultPhaseOffsets()
            OverallResult = True
            ' The ranges are aligned one after another, each through three stages in a fixed
            ' order: Sine X amplitude, Sine X offset, then Sine SIn amplitude. A stage failure is
            ' logged and the run continues.
            For iAlignRange = 0S To 39S
                ConvertToVoltageString(iAlignRange, sStatusString)
                ' XDAC is read into the coarse value and YDAC into the fine value of the Sine X
                ' amplitude pair. The loop writes both back on every pass.
                hwErr = PXIInterface.GetTrimDACSetting(iAlignRange, TrimDACs.XDAC, byteSineX)
                If hwErr <> 0 Then
                    iHardwareError = hwErr
                    Calibrate3200SHV = TrackerError.Hardware
                    Exit Function
                End If
                hwErr = PXIInterface.GetTrimDACSetting(iAlignRange, TrimDACs.YDAC, byteSineXAdj)
                If hwErr <> 0 Then
                    iHardwareError = hwErr
                    Calibrate3200SHV = TrackerError.Hardware
                    Exit Function
                End If
                ' XOffset is forced to 128 and then read back. The offset search therefore starts
                ' from whatever the hardware reports after that write.
                hwErr = PXIInterface.SetTrimDACSetting(iAlignRange, TrimDACs.XOffset, 128)
                If hwErr <> 0 Then
                    iHardwareError = hwErr
                    Calibrate3200SHV = TrackerError.Hardware
                    Exit Function
                End If
                hwErr = PXIInterface.GetTrimDACSetting(iAlignRange, TrimDACs.XOffset, byteSineXOffset)
                If hwErr <> 0 Then
                    iHardwareError = hwErr
                    Calibrate3200SHV = TrackerError.Hardware
                    Exit Function
                End If
                ' SineOffset and SynthOffset form the coarse and fine pair that the Sine SIn stage
                ' steps.
                hwErr = PXIInterface.GetTrimDACSetting(iAlignRange, TrimDACs.SineOffset, byteSineSIn)
                If hwErr <> 0 Then
                    iHardwareError = hwErr
                    Calibrate3200SHV = TrackerError.Hardware
                    Exit Function
                End If
                hwErr = PXIInterface.GetTrimDACSetting(iAlignRange, TrimDACs.SynthOffset, byteSineSInAdj)
                If hwErr <> 0 Then
                    iHardwareError = hwErr
                    Calibrate3200SHV = TrackerError.Hardware
                    Exit Function
                End If
                ' Ranges 0-6 use vScale 1 and a 16-count pass window. Ranges 7 and above use
                ' vScale 7 and an 8-count window. The same window also applies to the offset stage
                ' that follows.
                If iAlignRange < 7S Then
                    vScale = 1
                    iSignalDelta = 16
                Else
                    vScale = 7
                    iSignalDelta = 8
                End If
                ' Ranges 0-3, 7-9 and 24-25 are measured on channel 5 from samples 0-999 with
                ' iVScale 1. All other ranges use channel 3, samples 1000-1999 and the
                ' 0.3050847457627119 factor.
                If iAlignRange < 4S Or (iAlignRange > 6S And iAlignRange < 10S) Or (iAlignRange > 23S And iAlignRange < 26S) Then
                    iChan = 5
                    iStartElement = 0
                    iVScale = 1
                Else
                    iChan = 3
                    iStartElement = 1000
                    iVScale = 0.3050847457627119
                End If
                ' The target in counts is volts / vScale * iVScale * 2048, and volts above 20 are
                ' first divided by 5. For example, 10 with vScale 7 and iVScale 1 gives
                ' CInt(2925.7) = 2926, and 100 gives CInt(100/5/7*2048) = 5851. A non-numeric
                ' string throws and ends as SoftwareError.
                If Convert.ToDouble(sStatusString, System.Globalization.CultureInfo.InvariantCulture) > 20 Then
                    iAlignValue = CInt(Convert.ToDouble(sStatusString, System.Globalization.CultureInfo.InvariantCulture) / 5 / vScale * iVScale / 1 * 2048)
                Else
                    iAlignValue = CInt(Convert.ToDouble(sStatusString, System.Globalization.CultureInfo.InvariantCulture) / vScale * iVScale / 1 * 2048)
                End If
                ' Loop state is reset so that each range starts its search with no crossing
                ' recorded and the widest error.
                iToleranceDelta = 2048
                CalibrationDone = False
                iNegativeDelta = False
                iPositiveDelta = False
                ' The amplitude and offset stages run at frequency "200". The phase sweep changes
                ' the frequency later.
                SetFrequency("200")
                ' This string is passed as the resistance argument of SetVoltageResistance. Ranges
                ' below 24 use "20K" and ranges 24-39 use "200K".
                If iAlignRange < 24S Then
                    sVoltageRange = "20K"
                Else
                    sVoltageRange = "200K"
                End If
                ' Each pass writes the current pair, reapplies voltage and resistance, captures a
                ' trace, and compares half the peak-to-peak value of 1000 samples with the target.
                Do
                    hwErr = PXIInterface.SetTrimDACSetting(iAlignRange, TrimDACs.XDAC, byteSineX)
                    If hwErr <> 0 Then
                        iHardwareError = hwErr
                        Calibrate3200SHV = TrackerError.Hardware
                        Exit Function
                    End If
                    hwErr = PXIInterface.SetTrimDACSetting(iAlignRange, TrimDACs.YDAC, byteSineXAdj)
                    If hwErr <> 0 Then
                        iHardwareError = hwErr
                        Calibrate3200SHV = TrackerError.Hardware
                        Exit Function
                    End If
                    Res = sStatusString
                    ' Any failure here is returned as InvalidRange, and the specific code is
                    ' dropped. The last argument is True only when ttTracker is Tracker2800.
                    vError = SetVoltageResistance(Res, sVoltageRange, False, (ttTracker = DorrovelTracker.TrackerType.Tracker2800))
                    If vError <> TrackerError.None Then
                        Calibrate3200SHV = TrackerError.InvalidRange
                        Exit Function
                    End If
                    ' The capture goes into sTrace on iChan. The hardware status is checked only
                    ' after NormalizeSignature has run on the buffer.
                    hwErr = PXIInterface.QuerySignature2000(0S, 1000S, sTrace, iChan)
                    NormalizeSignature(sTrace)
                    If hwErr <> 0 Then
                        iHardwareError = hwErr
                        Calibrate3200SHV = TrackerError.Hardware
                        Exit Function
                    End If
                    iSignalMax = 0
                    iSignalMin = 9999
                    For iData = iStartElement To 999 + iStartElement
                        iTemp32 = sTrace(iData)
                        If iTemp32 > iSignalMax Then
                            iSignalMax = iTemp32
                        End If
                        If iTemp32 < iSignalMin Then
                            iSignalMin = iTemp32
                        End If
                    Next iData
                    ' Subtracts the magnitude of the minimum from the maximum and halves the
                    ' result. CInt rounds halves to even, so a maximum of 3001 and a minimum of
                    ' 100 give 1450.
                    iTemp32 = CInt((iSignalMax - Math.Abs(iSignalMin)) / 2)

                    ' An exact hit records the pair with zero error and ends the loop at once.
                    If iTemp32 = iAlignValue Then
                        bestSineX = byteSineX
                        bestSineXAdj = byteSineXAdj
                        iToleranceDelta = 0
                        CalibrationDone = True
                    Else
                        ' The comparison is strict, so a later reading with the same error does
                        ' not replace the earlier best pair.
                        If Math.Abs(iAlignValue - iTemp32) < iToleranceDelta Then
                            iToleranceDelta = Math.Abs(iAlignValue - iTemp32)
                            bestSineX = byteSineX
                            bestSineXAdj = byteSineXAdj
                        End If
                        ' If the reading is too high, the fine value steps down. At 0 the fine
                        ' value reloads 128 and the coarse value drops by one. When both values
                        ' are 0 the loop ends, and the stage fails if the reading is still more
                        ' than iSignalDelta away.
                        If iTemp32 > iAlignValue Then
                            If byteSineXAdj > 0 Then
                                byteSineXAdj = byteSineXAdj - 1
                            ElseIf byteSineX > 0 Then
                                byteSineXAdj = 128
                                byteSineX = byteSineX - 1
                            Else
                                If Math.Abs(iAlignValue - iTemp32) > iSignalDelta Then
                                    OverallResult = False
                                    iToleranceDelta = Math.Abs(iAlignValue - iTemp32)
                                End If
                                CalibrationDone = True
                            End If
                            iNegativeDelta = True
                        Else
                            ' If the reading is too low, the fine value steps up to 255, then
                            ' reloads 128 while the coarse value rises by one. When both values
                            ' are 255 the loop ends, and the stage fails if the remaining error
                            ' exceeds iSignalDelta.
                            If byteSineXAdj < 255 Then
                                byteSineXAdj = byteSineXAdj + 1
                            ElseIf byteSineX < 255 Then
                                byteSineXAdj = 128
                                byteSineX = byteSineX + 1
                            Else
                                If Math.Abs(iAlignValue - iTemp32) > iSignalDelta Then
                                    OverallResult = False
                                    iToleranceDelta = Math.Abs(iAlignValue - iTemp32)
                                End If
                                CalibrationDone = True
                            End If
                            iPositiveDelta = True
                        End If
                        ' Stepping both ways means the reading has crossed the target, so the loop
                        ' stops. It fails only if the best error is over the window. For example,
                        ' with target 2926, reading 2920 steps up and 2931 steps down, leaving a
                        ' best error of 5, which passes.
                        If iPositiveDelta And iNegativeDelta Then
                            If iToleranceDelta > iSignalDelta Then
                                OverallResult = False
                            End If
                            CalibrationDone = True
                        End If
                    End If
                    ' Progress is logged on every pass, including the final one. The first line
                    ' goes to sCalErrors and the next two go to sStatus, which is an optional
                    ' argument.
                    DisplayStatusString(sCalErrors, "Sine X Align ", swLogFile, sStatusString & "V", "Val = " & iAlignValue & " AlignVal = " & iTemp32 & " Difference = " & iToleranceDelta & " Tolerance: " & CStr(iSignalDelta), "")
                    DisplayStatusString(sStatus, "Sine X Offset ", swLogFile, sStatusString & "V", "byteSineXOffest = " & CStr(byteSineXOffset), "")
                    DisplayStatusString(sStatus, "Sine X Align ", swLogFile, sStatusString & "V", "Val = " & iAlignValue & " AlignVal = " & iTemp32 & " Difference = " & iToleranceDelta & " Tolerance: " & CStr(iSignalDelta), "")
                Loop While Not CalibrationDone
                hwErr = PXIInterface.SetTrimDACSetting(iAlignRange, TrimDACs.XDAC, bestSineX)
                If hwErr <> 0 Then
                    iHardwareError = hwErr
                    Calibrate3200SHV = TrackerError.Hardware
                    Exit Function
                End If
                hwErr = PXIInterface.SetTrimDACSetting(iAlignRange, TrimDACs.YDAC, bestSineXAdj)
                If hwErr <> 0 Then
                    iHardwareError = hwErr
                    Calibrate3200SHV = TrackerError.Hardware
                    Exit Function
                End If
                ' A failure is logged with FAILED and clears SensorCheck. OverallResult is then
                ' set back to True, so later stages are judged on their own.
                If Not OverallResult Then
                    DisplayResultsString(sCalErrors, "Sine X Align ", swLogFile, sStatusString & "V", "Val = " & iAlignValue & " AlignVal = " & iTemp32 & " Difference = " & iToleranceDelta & " Tolerance: " & CStr(iSignalDelta) & " FAILED ***", "")
                    SensorCheck = False
                    OverallResult = True
                Else
                    DisplayStatusString(sStatus, "Sine X Align ", swLogFile, sStatusString & "V", "Val = " & iAlignValue & " AlignVal = " & iTemp32 & " Difference = " & iToleranceDelta & " Tolerance: " & CStr(iSignalDelta) & " Passed", "")
                End If
                ' The offset stage keeps the iSignalDelta chosen above for the amplitude stage, so
                ' ranges 7-39 must end within 8 counts.
                iToleranceDelta = 2048
                CalibrationDone = False
                iNegativeDelta = False
                iPositiveDelta = False
                ' The target mean is 2048 minus the A/D offset of the half being read. Channel 5
                ' uses iLowOffset and channel 3 uses iHighOffset; for example, iLowOffset 12 gives
                ' 2036.
                If iAlignRange < 4S Or (iAlignRange > 6S And iAlignRange < 10S) Or (iAlignRange > 23S And iAlignRange < 26S) Then
                    iChan = 5
                    iStartElement = 0
                    iVScale = 1
                    iMaxValid = False
                    iAlignValue = 2048 - iLowOffset
                Else
                    iChan = 3
                    iStartElement = 1000
                    iVScale = 0.3050847457627119
                    iMaxValid = True
                    iAlignValue = 2048 - iHighOffset
                End If
                If iAlignRange < 24S Then
                    sVoltageRange = "20K"
                Else
                    sVoltageRange = "200K"
                End If
                ' Only XOffset is written on each pass. The amplitude pair chosen above stays in
                ' hardware while the offset is searched.
                Do
                    hwErr = PXIInterface.SetTrimDACSetting(iAlignRange, TrimDACs.XOffset, byteSineXOffset)
                    If hwErr <> 0 Then
                        iHardwareError = hwErr
                        Calibrate3200SHV = TrackerError.Hardware
                        Exit Function
                    End If
                    Res = sStatusString
                    vError = SetVoltageResistance(Res, sVoltageRange, False, (ttTracker = DorrovelTracker.TrackerType.Tracker2800))
                    If vError <> TrackerError.None Then
                        Calibrate3200SHV = TrackerError.InvalidRange
                        Exit Function
                    End If
                    hwErr = PXIInterface.QuerySignature2000(0S, 1000S, sTrace, iChan)
                    NormalizeSignature(sTrace)
                    If hwErr <> 0 Then
                        iHardwareError = hwErr
                        Calibrate3200SHV = TrackerError.Hardware
                        Exit Function
                    End If
                    iSignalMax = 0
                    iSignalMin = 9999
                    ' The mean of the 1000 samples is compared with the target. CInt rounds halves
                    ' to even, so a sum of 2036500 gives 2036.
                    lTemp = 0
                    For iData = iStartElement To 999 + iStartElement
                        lTemp = lTemp + sTrace(iData)
                    Next
                    iTemp32 = CInt(lTemp / 1000)
                    If iTemp32 = iAlignValue Then
                        bestSineXOffset = byteSineXOffset
                        iToleranceDelta = 0
                        CalibrationDone = True
                    Else
                        If Math.Abs(iAlignValue - iTemp32) < iToleranceDelta Then
                            iToleranceDelta = Math.Abs(iAlignValue - iTemp32)
                            bestSineXOffset = byteSineXOffset
                        End If
                        ' The two branches step in opposite senses. On channel 5 a reading below
                        ' target lowers the DAC value, while on channel 3 a reading above target
                        ' lowers it.
                        If Not iMaxValid Then
                            If iTemp32 < iAlignValue Then
                                If byteSineXOffset > 0 Then
                                    byteSineXOffset = byteSineXOffset - 1
                                Else
                                    If Math.Abs(iAlignValue - iTemp32) > iSignalDelta Then
                                        OverallResult = False
                                    End If
                                    CalibrationDone = True
                                End If
                                iNegativeDelta = True
                            Else
                                If byteSineXOffset < 255 Then
                                    byteSineXOffset = byteSineXOffset + 1
                                Else
                                    If Math.Abs(iAlignValue - iTemp32) > iSignalDelta Then
                                        iToleranceDelta = Math.Abs(iAlignValue - iTemp32)
                                        OverallResult = False
                                    End If
                                    CalibrationDone = True
                                End If
                                iPositiveDelta = True
                            End If
                        Else
                            If iTemp32 > iAlignValue Then
                                If byteSineXOffset > 0 Then
                                    byteSineXOffset = byteSineXOffset - 1
                                Else
                                    If Math.Abs(iAlignValue - iTemp32) > iSignalDelta Then
                                        iToleranceDelta = Math.Abs(iAlignValue - iTemp32)
                                        OverallResult = False
                                    End If
                                    CalibrationDone = True
                                End If
                                iNegativeDelta = True
                            Else
                                If byteSineXOffset < 255 Then
                                    byteSineXOffset = byteSineXOffset + 1
                                Else
                                    If Math.Abs(iAlignValue - iTemp32) > iSignalDelta Then
                                        iToleranceDelta = Math.Abs(iAlignValue - iTemp32)
                                        OverallResult = False
                                    End If
                                    CalibrationDone = True
                                End If
                                iPositiveDelta = True
                            End If
                        End If
                        ' As in the amplitude stage, crossing the target ends the search, and the
                        ' stage fails only when the best error exceeds iSignalDelta.
                        If iPositiveDelta And iNegativeDelta Then
                            If iToleranceDelta > iSignalDelta Then
                                OverallResult = False
                            End If
                            CalibrationDone = True
                        End If
                        ' This status line is written only on a miss. An exact hit ends the pass
                        ' without logging the offset.
                        DisplayStatusString(sStatus, "Sine X Offset ", swLogFile, sStatusString & "V", "byteSineXOffest = " & CStr(byteSineXOffset), "")
                    End If
                Loop While Not CalibrationDone
                hwErr = PXIInterface.SetTrimDACSetting(iAlignRange, TrimDACs.XOffset, bestSineXOffset)
                If hwErr <> 0 Then
                    iHardwareError = hwErr
                    Calibrate3200SHV = TrackerError.Hardware
                    Exit Function
                End If
                ' The failure line reports iToleranceDelta, which is the best error or the error
                ' at the DAC limit. SensorCheck is cleared and OverallResult is reset as in the
                ' other stages.
                If Not OverallResult Then
                    DisplayResultsString(sCalErrors, "Sine X Offset Align", swLogFile, sStatusString & "V", "Align Difference = " & iToleranceDelta & " Tolerance: " & CStr(iSignalDelta) & " FAILED ***", "")
                    SensorCheck = False
                    OverallResult = True
                Else
                    DisplayStatusString(sStatus, "Sine X Offset Align", swLogFile, sStatusString & "V", "Align Difference = " & iToleranceDelta & " Tolerance: " & CStr(iSignalDelta) & " Passed", "")
                End If
                ' The SIn stage compares the full peak-to-peak value with 3200, uses a 32-count
                ' window, and reads samples 0-999 of channel 0 for every range.
                iAlignValue = 3200
                iToleranceDelta = 2048
                iSignalDelta = 32
                CalibrationDone = False
                iNegativeDelta = False
                iPositiveDelta = False
                iChan = 0
                iStartElement = 0
                iOffsetScale = 0.1864406779661017
                If iAlignRange < 24S Then
                    sVoltageRange = "20K"
                Else
                    sVoltageRange = "200K"
                End If
                ' Each pass writes the SineOffset and SynthOffset pair before the capture. Their
                ' coarse and fine stepping matches the Sine X amplitude loop.
                Do
                    hwErr = PXIInterface.SetTrimDACSetting(iAlignRange, TrimDACs.SineOffset, byteSineSIn)
                    If hwErr <> 0 Then
                        iHardwareError = hwErr
                        Calibrate3200SHV = TrackerError.Hardware
                        Exit Function
                    End If
                    hwErr = PXIInterface.SetTrimDACSetting(iAlignRange, TrimDACs.SynthOffset, byteSineSInAdj)
                    If hwErr <> 0 Then
                        iHardwareError = hwErr
                        Calibrate3200SHV = TrackerError.Hardware
                        Exit Function
                    End If
                    Res = sStatusString
                    vError = SetVoltageResistance(Res, sVoltageRange, False, (ttTracker = DorrovelTracker.TrackerType.Tracker2800))
                    If vError <> TrackerError.None Then
                        Calibrate3200SHV = TrackerError.InvalidRange
                        Exit Function
                    End If
                    hwErr = PXIInterface.QuerySignature2000(0S, 1000S, sTrace, iChan)
                    NormalizeSignature(sTrace)
                    If hwErr <> 0 Then
                        iHardwareError = hwErr
                        Calibrate3200SHV = TrackerError.Hardware
                        Exit Function
                    End If
                    iSignalMax = 0
                    iSignalMin = 9999
                    For iData = iStartElement To 999 + iStartElement
                        iTemp32 = sTrace(iData)
                        If iTemp32 > iSignalMax Then
                            iSignalMax = iTemp32
                        End If
                        If iTemp32 < iSignalMin Then
                            iSignalMin = iTemp32
                        End If
                    Next iData
                    ' Full peak-to-peak value, not halved as in the Sine X stage. For example, a
                    ' maximum of 3300 and a minimum of 100 give 3200, an exact hit.
                    iTemp32 = iSignalMax - Math.Abs(iSignalMin)
                    If iTemp32 = iAlignValue Then
                        bestSineSIn = byteSineSIn
                        bestSineSInAdj = byteSineSInAdj
                        iToleranceDelta = 0
                        CalibrationDone = True
                    Else
                        ' The error and best pair are replaced only by a closer reading, so when
                        ' the loop stops they describe the closest setting that was measured.
                        If Math.Abs(iAlignValue - iTemp32) < iToleranceDelta Then
                            iToleranceDelta = Math.Abs(iAlignValue - iTemp32)
                            bestSineSIn = byteSineSIn
                            bestSineSInAdj = byteSineSInAdj
                        End If
                        If iTemp32 > iAlignValue Then
                            If byteSineSInAdj > 0 Then
                                byteSineSInAdj = byteSineSInAdj - 1
                            ElseIf byteSineSIn > 0 Then
                                byteSineSInAdj = 128
                                byteSineSIn = byteSineSIn - 1
                            Else
                                If Math.Abs(iAlignValue - iTemp32) > iSignalDelta Then
                                    iToleranceDelta = Math.Abs(iAlignValue - iTemp32)
                                    OverallResult = False
                                End If
                                CalibrationDone = True
                            End If
                            iNegativeDelta = True
                        Else
                            If byteSineSInAdj < 255 Then
                                byteSineSInAdj = byteSineSInAdj + 1
                            ElseIf byteSineSIn < 255 Then
                                byteSineSInAdj = 128
                                byteSineSIn = byteSineSIn + 1
                            Else
                                If Math.Abs(iAlignValue - iTemp32) > iSignalDelta Then
                                    iToleranceDelta = Math.Abs(iAlignValue - iTemp32)
                                    OverallResult = False
                                End If
                                CalibrationDone = True
                            End If
                            iPositiveDelta = True
                        End If
                        ' The crossing check uses the best error seen so far in this loop.
                        If iPositiveDelta And iNegativeDelta Then
                            If iToleranceDelta > iSignalDelta Then
                                OverallResult = False
                            End If
                            CalibrationDone = True
                        End If
                    End If
                    ' Logs both SIn values on every pass. The label "byteSineX" here shows
                    ' byteSineXAdj.
                    DisplayStatusString(sStatus, "Sine SIn Align ", swLogFile, sStatusString & "V", "byteSineSInAdj = " & CStr(byteSineSInAdj) & " byteSineSIn = " & CStr(byteSineSIn) & " byteSineX = " & CStr(byteSineXAdj), "")
                Loop While Not CalibrationDone
                hwErr = PXIInterface.SetTrimDACSetting(iAlignRange, TrimDACs.SineOffset, bestSineSIn)
                If hwErr <> 0 Then
                    iHardwareError = hwErr
                    Calibrate3200SHV = TrackerError.Hardware
                    Exit Function
                End If
                hwErr = PXIInterface.SetTrimDACSetting(iAlignRange, TrimDACs.SynthOffset, bestSineSInAdj)
                If hwErr <> 0 Then
                    iHardwareError = hwErr
                    Calibrate3200SHV = TrackerError.Hardware
                    Exit Function
                End If
                ' A failure clears SensorCheck and resets OverallResult before the next range
                ' begins.
                If Not OverallResult Then
                    DisplayResultsString(sCalErrors, "Sine SIn Align", swLogFile, sStatusString & "V", "Difference = " & iToleranceDelta & " Tolerance: " & CStr(iSignalDelta) & " FAILED ***", "")
                    SensorCheck = False
                    OverallResult = True
                Else
                    DisplayStatusString(sStatus, "Sine SIn Align", swLogFile, sStatusString & "V", "Difference = " & iToleranceDelta & " Tolerance: " & CStr(iSignalDelta) & " Passed", "")
                End If
            Next iAlignRange
            ' The Y stages run once, on range 5 only, after all 40 ranges. YOffset is the coarse
            ' amplitude value, YOffsetSHV the fine one, and YDACSHV is the offset, which starts at
            ' 128.
            iAlignRange = 5S
            ConvertToVoltageString(iAlignRange, sStatusString)
            hwErr = PXIInterface.GetTrimDACSetting(iAlignRange, TrimDACs.YOffset, byteSineY)
            If hwErr <> 0 Then
                iHardwareError = hwErr
                Calibrate3200SHV = TrackerError.Hardware
                Exit Function
            End If
            hwErr = PXIInterface.GetTrimDACSetting(iAlignRange, TrimDACs.YOffsetSHV, byteSineYAdj)
            If hwErr <> 0 Then
                iHardwareError = hwErr
                Calibrate3200SHV = TrackerError.Hardware
                Exit Function
            End If
            hwErr = PXIInterface.SetTrimDACSetting(iAlignRange, TrimDACs.YDACSHV, 128)
            If hwErr <> 0 Then
                iHardwareError = hwErr
                Calibrate3200SHV = TrackerError.Hardware
                Exit Function
            End If
            hwErr = PXIInterface.GetTrimDACSetting(iAlignRange, TrimDACs.YDACSHV, byteSineYOffset)
            If hwErr <> 0 Then
                iHardwareError = hwErr
                Calibrate3200SHV = TrackerError.Hardware
                Exit Function
            End If
            ' Y amplitude targets a full peak-to-peak value of 3200 within 16 counts, using
            ' channel 0 and the second half of the trace.
            iAlignValue = 3200
            iToleranceDelta = 2048
            iSignalDelta = 16
            CalibrationDone = False
            iNegativeDelta = False
            iPositiveDelta = False
            SetFrequency("200")
            iChan = 0
            ' iAlignRange is 5 here, so this always picks "20K".
            If iAlignRange < 24S Then
                sVoltageRange = "20K"
            Else
                sVoltageRange = "200K"
            End If
            ' Each pass writes the Y coarse and fine pair, reapplies range 5, captures on channel
            ' 0 and measures samples 1000-1999.
            Do
                hwErr = PXIInterface.SetTrimDACSetting(iAlignRange, TrimDACs.YOffset, byteSineY)
                If hwErr <> 0 Then
                    iHardwareError = hwErr
                    Calibrate3200SHV = TrackerError.Hardware
                    Exit Function
                End If
                hwErr = PXIInterface.SetTrimDACSetting(iAlignRange, TrimDACs.YOffsetSHV, byteSineYAdj)
                If hwErr <> 0 Then
                    iHardwareError = hwErr
                    Calibrate3200SHV = TrackerError.Hardware
                    Exit Function
                End If
                Res = sStatusString
                vError = SetVoltageResistance(Res, sVoltageRange, False, (ttTracker = DorrovelTracker.TrackerType.Tracker2800))
                If vError <> TrackerError.None Then
                    Calibrate3200SHV = TrackerError.InvalidRange
                    Exit Function
                End If
                hwErr = PXIInterface.QuerySignature2000(0S, 1000S, sTrace, iChan)
                NormalizeSignature(sTrace)
                If hwErr <> 0 Then
                    iHardwareError = hwErr
                    Calibrate3200SHV = TrackerError.Hardware
                    Exit Function
                End If
                iSignalMax = 0
                iSignalMin = 9999
                For iData = 1000 To 1999
                    iTemp32 = sTrace(iData)
                    If iTemp32 > iSignalMax Then
                        iSignalMax = iTemp32
                    End If
                    If iTemp32 < iSignalMin Then
                        iSignalMin = iTemp32
                    End If
                Next iData
                iTemp32 = CInt(iSignalMax - Math.Abs(iSignalMin))
                If iTemp32 = iAlignValue Then
                    bestSineY = byteSineY
                    bestSineYAdj = byteSineYAdj
                    iToleranceDelta = 0
                    CalibrationDone = True
                Else
                    If Math.Abs(iAlignValue - iTemp32) < iToleranceDelta Then
                        iToleranceDelta = Math.Abs(iAlignValue - iTemp32)
                        bestSineY = byteSineY
                        bestSineYAdj = byteSineYAdj
                    End If
                    ' Here the fine value wraps fully: stepping down from 0 reloads 255, and
                    ' stepping up from 255 reloads 0. The pair therefore moves like one 16-bit
                    ' count; for example, (10, 0) stepped down becomes (9, 255).
                    If iTemp32 > iAlignValue Then
                        If byteSineYAdj > 0 Then
                            byteSineYAdj = byteSineYAdj - 1
                        ElseIf byteSineY > 0 Then
                            byteSineYAdj = 255
                            byteSineY = byteSineY - 1
                        Else
                            If Math.Abs(iAlignValue - iTemp32) > iSignalDelta Then
                                iToleranceDelta = Math.Abs(iAlignValue - iTemp32)
                                OverallResult = False
                            End If
                            CalibrationDone = True
                        End If
                        iNegativeDelta = True
                    Else
                        If byteSineYAdj < 255 Then
                            byteSineYAdj = byteSineYAdj + 1
                        ElseIf byteSineY < 255 Then
                            byteSineYAdj = 0
                            byteSineY = byteSineY + 1
                        Else
                            If Math.Abs(iAlignValue - iTemp32) > iSignalDelta Then
                                iToleranceDelta = Math.Abs(iAlignValue - iTemp32)
                                OverallResult = False
                            End If
                            CalibrationDone = True
                        End If
                        iPositiveDelta = True
                    End If
                    ' Crossing the target ends the search, and the stage fails only if the best
                    ' error exceeds 16.
                    If iPositiveDelta And iNegativeDelta Then
                        If iToleranceDelta > iSignalDelta Then
                            OverallResult = False
                        End If
                        CalibrationDone = True
                    End If
                    DisplayStatusString(sStatus, "Sine Y Align ", swLogFile, sStatusString & "V", "byteSineYAdj = " & CStr(byteSineYAdj) & " byteSineY = " & CStr(byteSineY), "")
                End If
            Loop While Not CalibrationDone
            hwErr = PXIInterface.SetTrimDACSetting(iAlignRange, TrimDACs.YOffset, bestSineY)
            If hwErr <> 0 Then
                iHardwareError = hwErr
                Calibrate3200SHV = TrackerError.Hardware
                Exit Function
            End If
            hwErr = PXIInterface.SetTrimDACSetting(iAlignRange, TrimDACs.YOffsetSHV, bestSineYAdj)
            If hwErr <> 0 Then
                iHardwareError = hwErr
                Calibrate3200SHV = TrackerError.Hardware
                Exit Function
            End If
            If Not OverallResult Then
                DisplayResultsString(sCalErrors, "Sine Y Align", swLogFile, sStatusString & "V", "Difference = " & iToleranceDelta & " Tolerance: " & CStr(iSignalDelta) & " FAILED ***", "")
                SensorCheck = False
                OverallResult = True
            Else
                DisplayStatusString(sStatus, "Sine Y Align", swLogFile, sStatusString & "V", "Difference = " & iToleranceDelta & " Tolerance: " & CStr(iSignalDelta) & " Passed", "")
            End If
            ' The Y offset target is 2048 minus iHighOffset, matched by the mean of samples
            ' 1000-1999.
            iToleranceDelta = 2048
            iAlignValue = 2048 - iHighOffset
            iSignalDelta = 16
            CalibrationDone = False
            iNegativeDelta = False
            iPositiveDelta = False
            If iAlignRange < 24S Then
                sVoltageRange = "20K"
            Else
                sVoltageRange = "200K"
            End If
            ' Only YDACSHV is written on each pass, on top of the Y amplitude pair left in
            ' hardware by the previous loop.
            Do
                hwErr = PXIInterface.SetTrimDACSetting(iAlignRange, TrimDACs.YDACSHV, byteSineYOffset)
                If hwErr <> 0 Then
                    iHardwareError = hwErr
                    Calibrate3200SHV = TrackerError.Hardware
                    Exit Function
                End If
                Res = sStatusString
                vError = SetVoltageResistance(Res, sVoltageRange, False, (ttTracker = DorrovelTracker.TrackerType.Tracker2800))
                If vError <> TrackerError.None Then
                    Calibrate3200SHV = TrackerError.InvalidRange
                    Exit Function
                End If
                hwErr = PXIInterface.QuerySignature2000(0S, 1000S, sTrace, iChan)
                NormalizeSignature(sTrace)
                If hwErr <> 0 Then
                    iHardwareError = hwErr
                    Calibrate3200SHV = TrackerError.Hardware
                    Exit Function
                End If
                lTemp = 0
                For iData = 1000 To 1999
                    lTemp = lTemp + sTrace(iData)
                Next iData
                iTemp32 = CInt(lTemp / 1000)
                If iTemp32 = iAlignValue Then
                    bestSineYOffset = byteSineYOffset
                    iToleranceDelta = 0
                    CalibrationDone = True
                Else
                    If Math.Abs(iAlignValue - iTemp32) < iToleranceDelta Then
                        iToleranceDelta = Math.Abs(iAlignValue - iTemp32)
                        bestSineYOffset = byteSineYOffset
                    End If
                    ' A reading below target steps the offset down and a reading above steps it
                    ' up, the same sense as the channel 5 case of the X offset loop.
                    If iTemp32 < iAlignValue Then
                        If byteSineYOffset > 0 Then
                            byteSineYOffset = byteSineYOffset - 1
                        Else
                            If Math.Abs(iAlignValue - iTemp32) > iSignalDelta Then
                                iToleranceDelta = Math.Abs(iAlignValue - iTemp32)
                                OverallResult = False
                            End If
                            CalibrationDone = True
                        End If
                        iNegativeDelta = True
                    Else
                        If byteSineYOffset < 255 Then
                            byteSineYOffset = byteSineYOffset + 1
                        Else
                            If Math.Abs(iAlignValue - iTemp32) > iSignalDelta Then
                                iToleranceDelta = Math.Abs(iAlignValue - iTemp32)
                                OverallResult = False
                            End If
                            CalibrationDone = True
                        End If
                        iPositiveDelta = True
                    End If
                    ' Crossing the target ends the search, and the stage fails only if the best
                    ' error exceeds 16.
                    If iPositiveDelta And iNegativeDelta Then
                        If iToleranceDelta > iSignalDelta Then
                            OverallResult = False
                        End If
                        CalibrationDone = True
                    End If
                End If
                ' Logged on every pass, including an exact hit, with the last mean and the current
                ' offset.
                DisplayStatusString(sStatus, "Sine Y Offset Align ", swLogFile, sStatusString & "V", "Val = " & CStr(iTemp32) & " AlignVal = " & iAlignValue & "byteSineYOffset = " & CStr(byteSineYOffset), "")
            Loop While Not CalibrationDone
            hwErr = PXIInterface.SetTrimDACSetting(iAlignRange, TrimDACs.YDACSHV, bestSineYOffset)
            If hwErr <> 0 Then
                iHardwareError = hwErr
                Calibrate3200SHV = TrackerError.Hardware
                Exit Function
            End If
            ' Here FAILED and Passed go in the last argument rather than being appended to the
            ' detail text.
            If Not OverallResult Then
                DisplayResultsString(sCalErrors, "Sine Y Offset Align", swLogFile, sStatusString & "V", "Val = " & iTemp32 & " AlignVal = " & iAlignValue & " Difference = " & iToleranceDelta & "Tolerance: " & CStr(iSignalDelta), " FAILED ***")
                SensorCheck = False
                OverallResult = True
            Else
                DisplayStatusString(sStatus, "Sine Y Offset Align", swLogFile, sStatusString & "V", "Val = " & iTemp32 & " AlignVal = " & iAlignValue & " Difference = " & iToleranceDelta & " Tolerance: " & CStr(iSignalDelta), " Passed")
            End If


            ' Channels 0 and 1 are measured in turn, each with its own SetChannel and
            ' ScannerEnable pattern in place before the sweep.
            For iFreqRange = 0 To 1
                Select Case iFreqRange
                    Case 0
                        hwErr = (PXIInterface.SetChannel(True, True, False, False))
                        If hwErr <> 0 Then
                            iHardwareError = hwErr
                            Calibrate3200SHV = TrackerError.Hardware
                            Exit Function
                        End If
                        hwErr = (PXIInterface.ScannerEnable(True, False, True))
                        If hwErr <> 0 Then
                            iHardwareError = hwErr
                            Calibrate3200SHV = TrackerError.Hardware
                            Exit Function
                        End If
                    Case 1
                        hwErr = (PXIInterface.SetChannel(False, False, True, True))
                        If hwErr <> 0 Then
                            iHardwareError = hwErr
                            Calibrate3200SHV = TrackerError.Hardware
                            Exit Function
                        End If
                        hwErr = (PXIInterface.ScannerEnable(False, True, True))
                        If hwErr <> 0 Then
                            iHardwareError = hwErr
                            Calibrate3200SHV = TrackerError.Hardware
                            Exit Function
                        End If
                    Case Else
                        hwErr = (PXIInterface.SetChannel(False, False, False, False))
                        If hwErr <> 0 Then
                            iHardwareError = hwErr
                            Calibrate3200SHV = TrackerError.Hardware
                            Exit Function
                        End If
                End Select
                ' Maps the six sweep indices to alignment ranges 0, 1, 6, 7, 14 and 24. Only these
                ' ranges receive phase offsets.
                For iVoltageRange = 0 To 5
                    Select Case iVoltageRange
                        Case 0
                            iAlignRange = 0S
                        Case 1
                            iAlignRange = 1S
                        Case 2
                            iAlignRange = 6S
                        Case 3
                            iAlignRange = 7S
                        Case 4
                            iAlignRange = 14S
                        Case 5
                            iAlignRange = 24S
                    End Select
                    ConvertToVoltageString(iAlignRange, sStatusString)
                    ' Resistance combinations that SetVoltageResistance rejects are skipped
                    ' without logging, and the sweep goes on to the next resistance.
                    For iResistance = 0S To 15S
                        ConvertToResistanceString(iResistance, sDeltaString)
                        Res = sStatusString
                        sVoltageRange = sDeltaString
                        vError = SetVoltageResistance(Res, sVoltageRange, False, (ttTracker = DorrovelTracker.TrackerType.Tracker2800))
                        If vError = TrackerError.None Then
                            ' Frequency indices run from 0 to 39. A Tracker2800 measures only
                            ' indices 0, 3, 4, 18, 21 and 36, and other models measure all 40.
                            For iFreq = 0S To CShort((2 * CShort(20) - 1))
                                If (ttTracker <> DorrovelTracker.TrackerType.Tracker2800) Or (iFreq = 0 Or iFreq = CShort(3) Or iFreq = CShort(4) Or iFreq = CShort(18) Or iFreq = CShort(21) Or iFreq = CShort(36)) Then
                                    ConvertToFrequencyString(iFreq, sFrequency)
                                    SetFrequency(sFrequency)
                                    ' Both halves come from one capture on channel 0. The X half
                                    ' is corrected with iLowOffset and the Y half with
                                    ' iHighOffset.
                                    hwErr = PXIInterface.QuerySignature2000(0S, 1000S, sTrace, 0S)
                                    If hwErr <> 0 Then
                                        iHardwareError = hwErr
                                        Calibrate3200SHV = TrackerError.Hardware
                                        Exit Function
                                    End If
                                    NormalizeSignature(sTrace)
                                    ' icMin and icMax are the offset-corrected means of the two
                                    ' halves. For example, X samples averaging 2050 with
                                    ' iLowOffset 10 give icMin 2060.
                                    pScale = 0
                                    For iData = 0 To 999
                                        pScale = pScale + (CDbl(sTrace(iData)) + CDbl(iLowOffset))
                                    Next iData
                                    icMin = CInt(pScale / 1000)
                                    pScale = 0
                                    For iData = 1000 To 1999
                                        pScale = pScale + (CDbl(sTrace(iData)) + CDbl(iHighOffset))
                                    Next iData
                                    icMax = CInt(pScale / 1000)
                                    ' Each sample is shifted by its offset minus (mean - 2048),
                                    ' which centres both halves on 2048, and the extremes of each
                                    ' half are taken. For example, sample 2100 with iLowOffset 10
                                    ' and icMin 2060 becomes 2098.
                                    iXMin = 4096
                                    iXMax = 0
                                    iYMin = 4096
                                    iYMax = 0
                                    For iData = 0 To 999
                                        If sTrace(iData) + iLowOffset - (icMin - 2048) < iXMin Then
                                            iXMin = sTrace(iData) + iLowOffset - (icMin - 2048)
                                        End If
                                        If sTrace(iData) + iLowOffset - (icMin - 2048) > iXMax Then
                                            iXMax = sTrace(iData) + iLowOffset - (icMin - 2048)
                                        End If
                                        If sTrace(iData + 1000) + iHighOffset - (icMax - 2048) < iYMin Then
                                            iYMin = sTrace(iData + 1000) + iHighOffset - (icMax - 2048)
                                        End If
                                        If sTrace(iData + 1000) + iHighOffset - (icMax - 2048) > iYMax Then
                                            iYMax = sTrace(iData + 1000) + iHighOffset - (icMax - 2048)
                                        End If
                                    Next iData
                                    ' Averages how far the Y extremes reach beyond the X extremes
                                    ' at each end. For example, Y spanning 1000-3100 and X
                                    ' spanning 1500-2600 give ((3100-2600) + (1500-1000)) / 2 =
                                    ' 500.
                                    iResDelta = CInt((CDbl(iYMax) - CDbl(iXMax) + (CDbl(iXMin) - CDbl(iYMin))) / 2)
                                    ' Rewrites the X half centred, then pushes each sample away
                                    ' from 2048 by iResDelta/(1600-iResDelta) of its distance. For
                                    ' example, iResDelta 400 turns 2348 into 2448. At 1600 or more
                                    ' the distance is doubled. The Y half is only centred.
                                    For iData = 0 To 999
                                        iNormValue = sTrace(iData) + iLowOffset - (icMin - 2048)
                                        sTrace(iData) = iNormValue
                                        If iNormValue >= 2048 Then
                                            If iResDelta >= 1600 Then
                                                sTrace(iData) = sTrace(iData) + CInt(iNormValue - 2048)
                                            Else
                                                sTrace(iData) = sTrace(iData) + CInt((iNormValue - 2048) * (iResDelta / (1600 - iResDelta)))
                                            End If
                                        Else
                                            If iResDelta >= 1600 Then
                                                sTrace(iData) = sTrace(iData) - CInt(2048 - iNormValue)
                                            Else
                                                sTrace(iData) = sTrace(iData) - CInt((2048 - iNormValue) * (iResDelta / (1600 - iResDelta)))
                                            End If
                                        End If
                                        sTrace(iData + 1000) = sTrace(iData + 1000) + (iHighOffset - (icMax - 2048))
                                    Next iData
                                    ' If the X half starts below 2043, this finds the first sample
                                    ' at or above 2043, or uses 0 if none. Indices above 989 are
                                    ' moved back by 1000, so the start of index + 10 stays within
                                    ' 0-999; for example, 995 gives 5.
                                    If sTrace(0) < 2043 Then
                                        iData = 0
                                        While (sTrace(iData) < 2043)
                                            iData = iData + 1
                                            If iData > 999 Then
                                                iData = 0
                                                Exit While
                                            End If
                                        End While
                                        If iData > 989 Then
                                            iData = 0 - (1000 - iData)
                                        End If
                                        iHorizontalStart = iData + 10
                                    Else
                                        ' If the X half starts at or above 2043, this searches
                                        ' back from 999 for the last sample at or below 2043,
                                        ' using 1000 if none is found. The start is the distance
                                        ' from the end plus 10; for example, 500 gives 509, and
                                        ' 1009 - index keeps small indices within 0-999.
                                        iData = 999
                                        While (sTrace(iData) > 2043)
                                            iData = iData - 1
                                            If iData < 0 Then
                                                iData = 1000
                                                Exit While
                                            End If
                                        End While
                                        If iData < 10 Then
                                            iData = 1009 - iData
                                        End If
                                        iHorizontalStart = (999 - iData) + 10
                                    End If
                                    ' Finds the Y half's crossing the same way, on samples
                                    ' 1000-1999, to give iVerticalStart.
                                    If sTrace(1000) < 2043 Then
                                        iData = 0
                                        While (sTrace(iData + 1000) < 2043)
                                            iData = iData + 1
                                            If iData > 999 Then
                                                iData = 0
                                                Exit While
                                            End If
                                        End While
                                        If iData > 989 Then
                                            iData = 0 - (1000 - iData)
                                        End If
                                        iVerticalStart = iData + 10
                                    Else
                                        iData = 999
                                        While (sTrace(iData + 1000) > 2043)
                                            iData = iData - 1
                                            If iData < 0 Then
                                                iData = 1000
                                                Exit While
                                            End If
                                        End While
                                        If iData < 10 Then
                                            iData = 1009 - iData
                                        End If
                                        iVerticalStart = (999 - iData) + 10
                                    End If
                                    ' Stores the crossings, the two means and iResDelta for this
                                    ' channel, range, resistance and frequency. This happens
                                    ' before SavePhaseOffsets runs after the sweep.
                                    hwErr = PXIInterface.SetPhaseOffset(iFreqRange, iAlignRange, iResistance, iFreq, iHorizontalStart, iVerticalStart, icMin, icMax, iResDelta)
                                    If hwErr <> 0 Then
                                        iHardwareError = hwErr
                                        Calibrate3200SHV = TrackerError.Hardware
                                        Exit Function
                                    End If
                                    DisplayStatusString(sStatus, "Phase Offset", swLogFile, "Channel " & Channel(iFreqRange) & " " & VoltageHV(iAlignRange) & "V " & ResistanceHV(iResistance) & "Ohms " & Frequency(iFreq) & "Hz", "HStart = " & iHorizontalStart & " VStart = " & iVerticalStart & " XOff = " & CStr(icMin) & " YOff = " & CStr(icMax) & " ResDelta = " & iResDelta, "")
                                End If
                            Next iFreq
                        End If
                    Next iResistance
                Next iVoltageRange
            Next iFreqRange
            ' Trim DAC settings and phase offsets are saved only after every stage and the whole
            ' sweep have finished. Any earlier exit returns before these saves.
            hwErr = PXIInterface.SaveTrimDACSettings()
            If hwErr <> 0 Then
                iHardwareError = hwErr
                Calibrate3200SHV = TrackerError.Hardware
                Exit Function
            End If
            hwErr = PXIInterface.SavePhaseOffsets()
            If hwErr <> 0 Then
                iHardwareError = hwErr
                Calibrate3200SHV = TrackerError.Hardware
                Exit Function
            End If
            ' PulseCal runs only while OverallResult is True. A non-zero return is reported as a
            ' hardware error.
            If OverallResult Then
                hwErr = PulseCal(sCalErrors, OverallResult, sStatus, swLogFile)
                If hwErr <> 0 Then
                    iHardwareError = hwErr
                    Calibrate3200SHV = TrackerError.Hardware
                    Exit Function
                End If
            End If
            ' The calibration date is today's date in MM/dd/yyyy form. It is written even when a
            ' stage failed, because only SensorCheck records stage failures.
            hwErr = PXIInterface.WriteCalDate(Format(Today, "MM/dd/yyyy"))
            If hwErr <> 0 Then
                iHardwareError = hwErr
                Calibrate3200SHV = TrackerError.Hardware
                Exit Function
            End If
            ' SensorCheck, not OverallResult, decides whether the closing log line reports failure
            ' or success.
            If Not SensorCheck Then
                DisplayResultsString(sCalErrors, "Alignment FAILED on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")
            Else
                DisplayResultsString(sCalErrors, "Alignment successfully completed on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")
            End If

            ' sStatus is optional, so it is cleared only when a box was supplied.
            If sStatus IsNot Nothing Then
                sStatus.Text = ""
            End If
            ' sCalErrors is re-enabled only on this normal path. Early exits and exceptions leave
            ' its Enabled state as it was.
            sCalErrors.Enabled = True

            ' The return follows SensorCheck, which records stage failures, and OverallResult as
            ' it stands after the PulseCal call.
            If OverallResult And SensorCheck Then
                Calibrate3200SHV = TrackerError.None
            Else
                Calibrate3200SHV = TrackerError.CalibrationFailed
            End If

        Catch ex As Exception
            ' Keeps the exception in exError so the caller can inspect it after receiving
            ' SoftwareError.
            exError = ex
            Calibrate3200SHV = TrackerError.SoftwareError
        End Try
    End Function
End Class
