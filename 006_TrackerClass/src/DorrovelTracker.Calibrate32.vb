' Aligns a tracker board through PXIInterface: trim DACs are tuned against captured 2000-sample
' signatures, then a phase-offset table is built. For each of 24 voltage indices it tunes DACs
' 0/1, DAC 2 and DACs 6/7; DACs 3/4 and 5 are tuned once, at index 5. Each tuning loop steps a DAC
' one count per capture and stops on an exact hit, a change of direction or the end of the DAC
' range. It then writes back the closest setting (the last measured one for DACs 6/7). bolPass
' marks the current stage and is reset after its report, while bolPass1 stays False once any stage
' fails.
Imports System.Math
Imports System.IO
Imports System.Windows.Forms

Partial Public Class DorrovelTracker

#Region "PXI have trim/cap/phase DACs code"


    ''' <summary>
    ''' Possible results: Cancel if the operator declines; the first failing query's own code;
    ''' Hardware with the driver code in iHardwareError; InvalidRange when a tuning voltage is
    ''' refused. Otherwise SoftwareError with the exception in exError, CalibrationFailed when a
    ''' stage missed tolerance, or None. sCalErrors must be a real box because its Enabled property
    ''' is set directly near the end.
    ''' </summary>
    Private Function Calibrate32and3200S(ByRef sCalErrors As TextBox, Optional ByRef sStatus As TextBox = Nothing, Optional ByVal swLogFile As StreamWriter = Nothing) As TrackerError
        Try

            Dim Ctr As Short
            Dim byteLowOfSineX As Byte
            Dim byteHighOfSineX As Byte
            Dim byteLowPreviousOfSineX As Byte
            Dim byteHighPreviousOfSineX As Byte
            Dim byteSineXOffest As Byte
            Dim byteSineXOffsetPrev As Byte
            Dim bolPass As Boolean
            Dim bolPass1 As Boolean
            Dim bolExit As Boolean
            Dim bolSinexOffset As Boolean
            Dim bolPocket As Boolean
            Dim bolPocket1 As Boolean
            Dim byteSineSIn As Byte
            Dim byteSineSInPrev As Byte
            Dim byteSineSInAdj As Byte
            Dim byteSineSInAdjPrev As Byte
            Dim byteSineY As Byte
            Dim byteSineYPrev As Byte
            Dim byteSineYAdj As Byte
            Dim byteSineYAdjPrev As Byte
            Dim byteSineYOffset As Byte
            Dim byteSineYOffsetPrev As Byte
            Dim ByteStep As Integer
            Dim sFreq As String = ""
            Dim sVoltage As String = ""
            Dim sResistance As String = ""
            Dim sTemp As String = ""
            Dim dSineX As Double
            Dim dSineY As Double
            Dim nDAC As Double
            Dim nSineXTemp As Double
            Dim nADC As Integer
            Dim nCal As Integer
            Dim nSineXIndex As Integer
            Dim nADCStart As Integer
            Dim nIndexArray As Integer()

            ' One capture fills all 2000 entries. The code treats 0–999 as the X trace and
            ' 1000–1999 as the Y trace, pairing them with the X and Y AD offsets.
            nIndexArray = New Integer(1999) {}
            Dim nAlignVal As Integer
            Dim Min As Integer
            Dim Max As Integer
            Dim nTotal As Long
            Dim nSignatureValue As Integer
            Dim nADCStartOffSet As Integer
            Dim Xstart As Integer
            Dim Ystart As Integer
            Dim nResDiff As Integer
            Dim QuerySig0 As Integer
            Dim QuerySig1999 As Integer
            Dim ResDiffMax As Integer
            Dim ResDiffMin As Integer
            Dim XOffset As Integer
            Dim YOffset As Integer
            Dim nADCValue As Integer
            Dim nnPXIADOffsetX As Integer
            Dim nnPXIADOffsetY As Integer
            Dim err_code As Integer
            Dim tError As TrackerError
            Dim ByteChannel As Integer
            Dim ByteCalStep As Integer
            Dim ByteCalibration As Short
            Dim ByteResistance As Short
            Dim ByteFrequency As Short

            ' bolPass is the verdict of the stage in progress and is set back to True after each
            ' stage reports. bolPass1 gathers failures across all stages and never returns to
            ' True.
            bolPass = True
            bolPass1 = True
            ' Cancelling returns before any hardware call, so the board is left as it was.
            If MsgBox("Remove the Verify Hardware cables and Meter connections as needed." & vbCrLf & "Do not connect board under test.", MsgBoxStyle.OkCancel, "Alignment") = MsgBoxResult.Cancel Then
                Me.DisplayResultsString(sCalErrors, "Alignment Canceled FAILED***", swLogFile)
                Return TrackerError.Cancel
            End If
            Me.DisplayResultsString(sCalErrors, "Alignment run on " & Now().ToLongDateString & " at " & Now().ToLongTimeString(), swLogFile)
            ' Each identity string is read into the same sTemp. The first query that fails returns
            ' its own code before any tuning starts.
            tError = QuerySerialNumber(sTemp)
            If tError <> TrackerError.None Then
                Return tError
            End If
            Me.DisplayResultsString(sCalErrors, "Serial Number: " & sTemp, swLogFile)
            tError = QueryMfgDate(sTemp)
            If tError <> TrackerError.None Then
                Return tError
            End If
            Me.DisplayResultsString(sCalErrors, "Manufactured Date: " & sTemp, swLogFile)
            tError = QueryVersion(sTemp)
            If tError <> TrackerError.None Then
                Return tError
            End If
            Me.DisplayResultsString(sCalErrors, "Versions: " & sTemp, swLogFile)
            tError = QueryCalDate(sTemp)
            If tError <> TrackerError.None Then
                Return tError
            End If
            Me.DisplayResultsString(sCalErrors, "Previous Alignment Date: " & sTemp, swLogFile)
            tError = QueryCalVerifyDate(sTemp)
            If tError <> TrackerError.None Then
                Return tError
            End If
            Me.DisplayResultsString(sCalErrors, "Alignment Verification Date: " & sTemp, swLogFile)
            tError = QueryMeterDate(sTemp)
            If tError <> TrackerError.None Then
                Return tError
            End If
            Me.DisplayResultsString(sCalErrors, "Hardware Verification Date: " & sTemp, swLogFile)
            ' A failed short check ends the run before any connector is enabled or DAC is changed.
            tError = CheckForShort()
            If tError <> TrackerError.None Then
                Return tError
            End If

            ' The checked PXIInterface calls all follow one pattern: a nonzero code is kept in
            ' iHardwareError and the method returns Hardware at once. DACs keep whatever was last
            ' written.
            err_code = PXIInterface.BananaEnable(False, True, True)
            If err_code <> 0 Then
                iHardwareError = err_code
                Return TrackerError.Hardware
            End If
            err_code = PXIInterface.BNCEnable(False, True, True)
            If err_code <> 0 Then
                iHardwareError = err_code
                Return TrackerError.Hardware
            End If
            ' The AD offsets are created and read back into nnPXIADOffsetX and nnPXIADOffsetY. The
            ' offset stages aim at 2048 minus these, and the phase stage adds them back to every
            ' sample.
            CreateADOffsets()
            err_code = PXIInterface.GetADOffsets(nnPXIADOffsetX, nnPXIADOffsetY)

            ' Resetting the trim and phase settings first makes every DAC read below start from
            ' the default values rather than an earlier alignment.
            PXIInterface.DefaultTrimDACSettings()
            PXIInterface.DefaultPhaseOffsets()
            bolPass = True
            ' Ctr is the voltage index 0–23. ConvertToVoltageString gives its voltage text, which
            ' is both parsed for the target and sent to SetVoltageResistance.
            For Ctr = 0 To 23
                ConvertToVoltageString(Ctr, sVoltage)
                '
                '****************************************************
                '*   Step 1: Grab current Trim DACs.
                '****************************************************
                '
                err_code = PXIInterface.GetTrimDACSetting(Ctr, 0, byteLowOfSineX)
                If err_code <> 0 Then
                    iHardwareError = err_code
                    Return TrackerError.Hardware
                End If
                ' DACs 0 and 1 act as a coarse/fine pair. The search steps DAC 1 and changes DAC 0
                ' only when DAC 1 runs out, restarting DAC 1 at 128.
                err_code = PXIInterface.GetTrimDACSetting(Ctr, 1, byteHighOfSineX)
                If err_code <> 0 Then
                    iHardwareError = err_code
                    Return TrackerError.Hardware
                End If
                ' DAC 2 is forced to 128 and read back, so the offset search starts from whatever
                ' the board reports for that setting.
                err_code = PXIInterface.SetTrimDACSetting(Ctr, 2, 128)
                If err_code <> 0 Then
                    iHardwareError = err_code
                    Return TrackerError.Hardware
                End If

                err_code = PXIInterface.GetTrimDACSetting(Ctr, 2, byteSineXOffest)
                If err_code <> 0 Then
                    iHardwareError = err_code
                    Return TrackerError.Hardware
                End If
                ' DACs 6 and 7 are read now but tuned only after the Sine X stages; these values
                ' seed the Sine SIn search.
                err_code = PXIInterface.GetTrimDACSetting(Ctr, 6, byteSineSIn)
                If err_code <> 0 Then
                    iHardwareError = err_code
                    Return TrackerError.Hardware
                End If
                err_code = PXIInterface.GetTrimDACSetting(Ctr, 7, byteSineSInAdj)
                If err_code <> 0 Then
                    iHardwareError = err_code
                    Return TrackerError.Hardware
                End If
                '
                '************************************************************************************
                '*  Sine X
                '************************************************************************************
                If Ctr < 7 Then 'Sine X - 6400
                    ' Indices 0–6 divide the voltage by 1 and allow 16 counts of error; indices
                    ' 7–23 divide by 7 and allow 8.
                    dSineX = 1
                    nADCStartOffSet = 16
                Else
                    dSineX = 7
                    nADCStartOffSet = 8
                End If

                ' Indices 0–3 and 7–9 capture with nCal 5 and measure samples 0–999 at full scale.
                ' The rest capture with nCal 3, measure samples 1000–1999 (ByteStep 1000) and
                ' scale the target by 0.30508….
                If (Ctr < 4 Or (Ctr > 6 And Ctr < 10)) Then
                    nCal = 5
                    ByteStep = 0
                    dSineY = 1
                Else 'PULSE OUTPUT VOLTAGE 15V - 20V
                    nCal = 3
                    ByteStep = 1000
                    dSineY = 0.3050847457627119
                End If

                ' Target half-amplitude in counts is voltage / dSineX * dSineY * 2048. A text of
                ' "0.5" below index 4 gives 1024. "14" at index 10 or above gives
                ' 14/7*0.3050847*2048 ≈ 1249.6, which CInt makes 1250. Text that will not parse
                ' with a period decimal point throws and ends in SoftwareError.
                nSignatureValue = CInt(Convert.ToDouble(sVoltage, Globalization.CultureInfo.InvariantCulture) / dSineX * dSineY / 1 * 2048)

                ' nADCStart holds the smallest error seen. Starting at 2048 lets any first reading
                ' within 2047 of the target become the remembered best.
                nADCStart = 2048
                bolExit = False
                bolPocket1 = False
                bolPocket = False
                ' The frequency is set once per index. Each pass writes the DACs, then reapplies
                ' the voltage and 20K before capturing.
                SetFrequency("200")
                Do
                    '
                    '************************************************************************************
                    '*  Step 6:  Sets the DACS (Save the Trim,Cap,Offsets)
                    '************************************************************************************
                    '
                    err_code = PXIInterface.SetTrimDACSetting(Ctr, 0, byteLowOfSineX)
                    If err_code <> 0 Then
                        iHardwareError = err_code
                        Return TrackerError.Hardware
                    End If
                    err_code = PXIInterface.SetTrimDACSetting(Ctr, 1, byteHighOfSineX)
                    If err_code <> 0 Then
                        iHardwareError = err_code
                        Return TrackerError.Hardware
                    End If
                    ' The parentheses pass a copy of sVoltage, so SetVoltageResistance cannot
                    ' change the string the later stages reuse. Any refusal ends the whole run
                    ' with InvalidRange.
                    If SetVoltageResistance((sVoltage), "20K", Nothing, (ttTracker = TrackerType.Tracker2800)) <> TrackerError.None Then
                        Return TrackerError.InvalidRange
                    End If
                    err_code = PXIInterface.QuerySignature2000(0, 1000, nIndexArray, nCal)
                    NormalizeSignature(nIndexArray)
                    If err_code <> 0 Then
                        iHardwareError = err_code
                        Return TrackerError.Hardware
                    End If
                    ' Max starts at 0 and Min at 9999, so any in-range sample replaces both.
                    Max = 0
                    Min = 9999
                    For nSineXIndex = 0 + ByteStep To 999 + ByteStep
                        nADC = nIndexArray(nSineXIndex)
                        If nADC > Max Then Max = nADC
                        If nADC < Min Then Min = nADC
                    Next nSineXIndex
                    ' Half peak-to-peak: Max 3100 and Min 1000 give 1050. Max 3101 gives 1050.5,
                    ' which CInt rounds to the even 1050.
                    nADC = CInt((Max - System.Math.Abs(Min)) / 2)
                    ' An exact hit saves the current pair and reports a difference of 0.
                    If nADC = nSignatureValue Then
                        byteLowPreviousOfSineX = byteLowOfSineX
                        byteHighPreviousOfSineX = byteHighOfSineX
                        nADCStart = 0 'no movement
                        bolExit = True
                    Else
                        ' Only a strictly smaller error replaces the saved pair, so on a tie the
                        ' earlier setting is kept.
                        If Math.Abs(nSignatureValue - nADC) < nADCStart Then
                            nADCStart = Math.Abs(nSignatureValue - nADC)
                            byteLowPreviousOfSineX = byteLowOfSineX
                            byteHighPreviousOfSineX = byteHighOfSineX
                        End If
                        ' Too large: DAC 1 steps down, and at 0 it borrows from DAC 0 and restarts
                        ' at 128. With both at 0 the loop ends, failing only if the current error
                        ' exceeds the tolerance.
                        If nADC > nSignatureValue Then 'needs more negative
                            If byteHighOfSineX > 0 Then
                                byteHighOfSineX = byteHighOfSineX - 1
                            Else
                                If byteLowOfSineX > 0 Then
                                    byteHighOfSineX = 128
                                    byteLowOfSineX = byteLowOfSineX - 1
                                Else
                                    If Math.Abs(nSignatureValue - nADC) > nADCStartOffSet Then
                                        nADCStart = Math.Abs(nSignatureValue - nADC)
                                        bolPass = False
                                    End If
                                    bolExit = True
                                End If
                            End If
                            bolPocket = True
                        Else 'needs more positive
                            ' Too small is the mirror case: DAC 1 goes up to 255, then carries
                            ' into DAC 0. The guards keep each Byte within 0–255.
                            If byteHighOfSineX < 255 Then
                                byteHighOfSineX = byteHighOfSineX + 1
                            Else
                                If byteLowOfSineX < 255 Then
                                    byteHighOfSineX = 128
                                    byteLowOfSineX = byteLowOfSineX + 1
                                Else
                                    If Math.Abs(nSignatureValue - nADC) > nADCStartOffSet Then
                                        nADCStart = Math.Abs(nSignatureValue - nADC)
                                        bolPass = False
                                    End If
                                    bolExit = True
                                End If
                            End If
                            bolPocket1 = True
                        End If
                        ' bolPocket records a step down and bolPocket1 a step up; once both are
                        ' set the reading has crossed the target. Example: target 1250 and a
                        ' reading of 1253 step down. The next reading, 1248, steps up, ending the
                        ' search with best error 2, within 8.
                        If bolPocket And bolPocket1 Then
                            If nADCStart > nADCStartOffSet Then
                                bolPass = False
                            End If
                            bolExit = True
                        End If
                    End If
                Loop Until bolExit
                ' The saved best pair is written back, undoing the final step, which was never
                ' measured.
                err_code = PXIInterface.SetTrimDACSetting(Ctr, 0, byteLowPreviousOfSineX)
                If err_code <> 0 Then
                    iHardwareError = err_code
                    Return TrackerError.Hardware
                End If
                err_code = PXIInterface.SetTrimDACSetting(Ctr, 1, byteHighPreviousOfSineX)
                If err_code <> 0 Then
                    iHardwareError = err_code
                    Return TrackerError.Hardware
                End If
                ' AlignVal in the message is the last reading, while Difference is the best error.
                ' After a failure bolPass is reset, so the next stage is judged on its own.
                If Not bolPass Then
                    Me.DisplayResultsString(sCalErrors, "Sine X Align ", swLogFile, sVoltage & "V", "Val = " & nSignatureValue & " AlignVal = " & nADC & " Difference = " & nADCStart & " Tolerance: " & nADCStartOffSet.ToString & " FAILED ***")
                    bolPass1 = False
                    bolPass = True
                Else
                    Me.DisplayStatusString(sStatus, "Sine X Align ", swLogFile, sVoltage & "V", "Val = " & nSignatureValue & " AlignVal = " & nADC & " Difference = " & nADCStart & " Tolerance: " & nADCStartOffSet.ToString & " Passed")
                End If
                '
                '**************************************************
                '    SINE X OFFSET ADJUSTMENT
                '**************************************************
                '
                '*   Set each resistance to optimistic value for calibration.
                '
                nADCStart = 2048
                bolExit = False
                bolPocket1 = False
                bolPocket = False
                ' Indices 0–3 and 7–9 aim the mean at 2048 minus the X AD offset; the rest aim at
                ' 2048 minus the Y AD offset. bolSinexOffset reverses which way DAC 2 moves. The
                ' tolerance is kept from the Sine X stage: 16 for indices 0–6 and 8 for the rest.
                If (Ctr < 4 Or (Ctr > 6 And Ctr < 10)) Then
                    nCal = 5
                    ByteStep = 0
                    dSineY = 1
                    bolSinexOffset = False
                    ' An X AD offset of 10 gives a target mean of 2038.
                    nSignatureValue = 2048 - nnPXIADOffsetX
                Else
                    nCal = 3
                    ByteStep = 1000
                    dSineY = 0.3050847457627119
                    bolSinexOffset = True
                    nSignatureValue = 2048 - nnPXIADOffsetY
                End If
                Do
                    err_code = PXIInterface.SetTrimDACSetting(Ctr, 2, byteSineXOffest)
                    If err_code <> 0 Then
                        iHardwareError = err_code
                        Return TrackerError.Hardware
                    End If
                    If SetVoltageResistance((sVoltage), "20K", Nothing, (ttTracker = TrackerType.Tracker2800)) <> TrackerError.None Then
                        Return TrackerError.InvalidRange
                    End If
                    err_code = PXIInterface.QuerySignature2000(0, 1000, nIndexArray, nCal)
                    NormalizeSignature(nIndexArray)
                    If err_code <> 0 Then
                        iHardwareError = err_code
                        Return TrackerError.Hardware
                    End If
                    Max = 0
                    Min = 9999
                    nTotal = 0
                    For nSineXIndex = 0 + ByteStep To 999 + ByteStep
                        nTotal += nIndexArray(nSineXIndex)
                    Next nSineXIndex
                    ' Mean of the 1000 samples: a total of 2,038,400 gives 2038.4, which CInt
                    ' makes 2038.
                    nADC = CInt(nTotal / 1000)
                    If nADC = nSignatureValue Then
                        byteSineXOffsetPrev = byteSineXOffest
                        nADCStart = 0
                        bolExit = True
                    Else
                        If Math.Abs(nSignatureValue - nADC) < nADCStart Then
                            nADCStart = Math.Abs(nSignatureValue - nADC)
                            byteSineXOffsetPrev = byteSineXOffest
                        End If
                        ' For indices 0–3 and 7–9, a mean below target moves DAC 2 down; for the
                        ' others, a mean above target moves it down. The search therefore treats
                        ' DAC 2 as acting in opposite directions on the two groups.
                        If bolSinexOffset = False Then
                            If nADC < nSignatureValue Then
                                If byteSineXOffest > 0 Then
                                    byteSineXOffest -= 1
                                Else
                                    If Math.Abs(nSignatureValue - nADC) > nADCStartOffSet Then
                                        nADCStart = Math.Abs(nSignatureValue - nADC)
                                        bolPass = False
                                    End If
                                    bolExit = True
                                End If
                                bolPocket = True
                            Else
                                If byteSineXOffest < 255 Then
                                    byteSineXOffest += 1
                                Else
                                    If Math.Abs(nSignatureValue - nADC) > nADCStartOffSet Then
                                        nADCStart = Math.Abs(nSignatureValue - nADC)
                                        bolPass = False
                                    End If
                                    bolExit = True
                                End If
                                bolPocket1 = True
                            End If
                        Else
                            If nADC > nSignatureValue Then
                                If byteSineXOffest > 0 Then
                                    byteSineXOffest -= 1
                                Else
                                    If Math.Abs(nSignatureValue - nADC) > nADCStartOffSet Then
                                        nADCStart = Math.Abs(nSignatureValue - nADC)
                                        bolPass = False
                                    End If
                                    bolExit = True
                                End If
                                bolPocket = True
                            Else
                                If byteSineXOffest < 255 Then
                                    byteSineXOffest = byteSineXOffest + 1
                                Else
                                    If Math.Abs(nSignatureValue - nADC) > nADCStartOffSet Then
                                        nADCStart = Math.Abs(nSignatureValue - nADC)
                                        bolPass = False
                                    End If
                                    bolExit = True
                                End If
                                bolPocket1 = True
                            End If
                        End If
                        If bolPocket And bolPocket1 Then
                            If nADCStart > nADCStartOffSet Then
                                bolPass = False
                            End If
                            bolExit = True
                        End If
                        ' Reported on every pass that misses the target, showing the next value to
                        ' be tried.
                        DisplayStatusString(sStatus, "Sine X Offset ", swLogFile, sVoltage & "V", "byteSineXOffest = " & byteSineXOffest)
                    End If
                Loop Until bolExit
                ' The best DAC 2 value found is restored before the verdict is logged.
                err_code = PXIInterface.SetTrimDACSetting(Ctr, 2, byteSineXOffsetPrev)
                If err_code <> 0 Then
                    iHardwareError = err_code
                    Return TrackerError.Hardware
                End If
                If Not bolPass Then
                    Me.DisplayResultsString(sCalErrors, "Sine X Offset Align", swLogFile, sVoltage & "V", "Align Difference = " & nADCStart & " Tolerance: " & nADCStartOffSet.ToString & " FAILED ***")
                    bolPass1 = False
                    bolPass = True
                Else
                    Me.DisplayStatusString(sStatus, "Sine X Offset Align", swLogFile, sVoltage & "V", "Align Difference = " & nADCStart & " Tolerance: " & nADCStartOffSet.ToString & " Passed")
                End If
                '
                '********************************************************
                '    SINE SIN ADJUSTMENT
                '********************************************************
                '
                nSignatureValue = 3200
                ' Sine SIn aims at a full peak-to-peak of 3200 on samples 0–999, with nCal 0 and a
                ' wider tolerance of 32.
                nADCStart = 2048
                nADCStartOffSet = 32
                bolExit = False
                bolPocket1 = False
                bolPocket = False
                nCal = 0
                ByteStep = 0
                nDAC = 0.1864406779661017
                Do
                    err_code = PXIInterface.SetTrimDACSetting(Ctr, 6, byteSineSIn)
                    If err_code <> 0 Then
                        iHardwareError = err_code
                        Return TrackerError.Hardware
                    End If
                    err_code = PXIInterface.SetTrimDACSetting(Ctr, 7, byteSineSInAdj)
                    If err_code <> 0 Then
                        iHardwareError = err_code
                        Return TrackerError.Hardware
                    End If
                    If SetVoltageResistance((sVoltage), "20K", Nothing, (ttTracker = TrackerType.Tracker2800)) <> TrackerError.None Then
                        Return TrackerError.InvalidRange
                    End If

                    err_code = PXIInterface.QuerySignature2000(0, 1000, nIndexArray, nCal)
                    NormalizeSignature(nIndexArray)
                    If err_code <> 0 Then
                        iHardwareError = err_code
                        Return TrackerError.Hardware
                    End If
                    Max = 0
                    Min = 9999
                    For nSineXIndex = 0 + ByteStep To 999 + ByteStep
                        nADC = nIndexArray(nSineXIndex)
                        If nADC > Max Then Max = nADC
                        If nADC < Min Then Min = nADC
                    Next nSineXIndex
                    ' This is the whole peak-to-peak, not half: Max 2900 and Min 300 give 2600,
                    ' below 3200, so DAC 7 steps up.
                    nADC = Max - Math.Abs(Min)
                    If nADC = nSignatureValue Then
                        byteSineSInPrev = byteSineSIn
                        byteSineSInAdjPrev = byteSineSInAdj
                        nADCStart = 0
                        bolExit = True
                    Else
                        ' Here the error and the saved pair are updated on every pass, not only
                        ' when the error shrinks. So the restored setting is the one measured
                        ' last, and Difference is that reading's error.
                        nADCStart = Math.Abs(nSignatureValue - nADC)
                        byteSineSInPrev = byteSineSIn
                        byteSineSInAdjPrev = byteSineSInAdj
                        If nADC > nSignatureValue Then
                            ' Too large steps DAC 7 down, borrowing from DAC 6 and restarting DAC
                            ' 7 at 128, the same coarse/fine scheme as DACs 0 and 1.
                            If byteSineSInAdj > 0 Then
                                byteSineSInAdj = byteSineSInAdj - 1
                            Else
                                If byteSineSIn > 0 Then
                                    byteSineSInAdj = 128
                                    byteSineSIn = byteSineSIn - 1
                                Else
                                    If Math.Abs(nSignatureValue - nADC) > nADCStartOffSet Then
                                        nADCStart = Math.Abs(nSignatureValue - nADC)
                                        bolPass = False
                                    End If
                                    bolExit = True
                                End If
                            End If
                            bolPocket = True
                        Else
                            If byteSineSInAdj < 255 Then
                                byteSineSInAdj = byteSineSInAdj + 1
                            Else
                                If byteSineSIn < 255 Then
                                    byteSineSInAdj = 128
                                    byteSineSIn = byteSineSIn + 1
                                Else
                                    If Math.Abs(nSignatureValue - nADC) > nADCStartOffSet Then
                                        nADCStart = Math.Abs(nSignatureValue - nADC)
                                        bolPass = False
                                    End If
                                    bolExit = True
                                End If
                            End If
                            bolPocket1 = True
                        End If
                        If bolPocket And bolPocket1 Then
                            If nADCStart > nADCStartOffSet Then
                                bolPass = False
                            End If
                            bolExit = True
                        End If
                    End If
                    ' Progress is shown on every pass, including an exact hit.
                    Me.DisplayStatusString(sStatus, "Sine SIn Align ", swLogFile, sVoltage & "V", "byteSineSInAdj = " & byteSineSInAdj & " byteSineSIn = " & byteSineSIn & " Cal Value = " & nSignatureValue & " Value = " & nADC)
                Loop Until bolExit
                err_code = PXIInterface.SetTrimDACSetting(Ctr, 6, byteSineSInPrev)
                If err_code <> 0 Then
                    iHardwareError = err_code
                    Return TrackerError.Hardware
                End If
                err_code = PXIInterface.SetTrimDACSetting(Ctr, 7, byteSineSInAdjPrev)
                If err_code <> 0 Then
                    iHardwareError = err_code
                    Return TrackerError.Hardware
                End If
                If Not bolPass Then
                    Me.DisplayResultsString(sCalErrors, "Sine SIn Align", swLogFile, sVoltage & "V", "Difference = " & nADCStart & " Tolerance: " & nADCStartOffSet.ToString & " FAILED ***")
                    bolPass1 = False
                    bolPass = True
                Else
                    Me.DisplayStatusString(sStatus, "Sine SIn Align", swLogFile, sVoltage & "V", "Difference = " & nADCStart & " Tolerance: " & nADCStartOffSet.ToString & " Passed")
                End If
            Next Ctr
            '
            '*****************************************
            '    SINE Y ALIGNMENT
            '*****************************************
            '
            '
            '*****************************************
            '*   Get previous DAC Settings.
            '*****************************************
            '
            Ctr = 5
            ' Sine Y runs only at voltage index 5. DACs 3 and 4 are read as the start values, and
            ' DAC 5 is forced to 128 and read back for the offset stage.
            Call ConvertToVoltageString(Ctr, sVoltage)
            err_code = PXIInterface.GetTrimDACSetting(Ctr, 3, byteSineY)
            If err_code <> 0 Then
                iHardwareError = err_code
                Return TrackerError.Hardware
            End If
            err_code = PXIInterface.GetTrimDACSetting(Ctr, 4, byteSineYAdj)
            If err_code <> 0 Then
                iHardwareError = err_code
                Return TrackerError.Hardware
            End If
            err_code = PXIInterface.SetTrimDACSetting(Ctr, 5, 128)
            If err_code <> 0 Then
                iHardwareError = err_code
                Return TrackerError.Hardware
            End If
            err_code = PXIInterface.GetTrimDACSetting(Ctr, 5, byteSineYOffset)
            If err_code <> 0 Then
                iHardwareError = err_code
                Return TrackerError.Hardware
            End If
            '
            '***********************************************************
            '*    Set each resistance to optimistic value for calibration.
            '***********************************************************
            '
            nSignatureValue = 3200
            nADCStart = 2048
            ' Target is a full peak-to-peak of 3200 on the Y half, with tolerance 16 and nCal 0.
            nADCStartOffSet = 16
            bolExit = False
            bolPocket1 = False
            bolPocket = False
            SetFrequency("200")
            nCal = 0
            Do
                err_code = PXIInterface.SetTrimDACSetting(Ctr, 3, byteSineY)
                If err_code <> 0 Then
                    iHardwareError = err_code
                    Return TrackerError.Hardware
                End If
                err_code = PXIInterface.SetTrimDACSetting(Ctr, 4, byteSineYAdj)
                If err_code <> 0 Then
                    iHardwareError = err_code
                    Return TrackerError.Hardware
                End If
                If SetVoltageResistance((sVoltage), "20K", Nothing, (ttTracker = TrackerType.Tracker2800)) <> TrackerError.None Then
                    Return TrackerError.InvalidRange
                End If
                err_code = PXIInterface.QuerySignature2000(0, 1000, nIndexArray, nCal)
                NormalizeSignature(nIndexArray)
                If err_code <> 0 Then
                    iHardwareError = err_code
                    Return TrackerError.Hardware
                End If
                Max = 0
                Min = 9999
                ' The Y half, samples 1000–1999, is measured here whatever ByteStep was last set
                ' to.
                For nSineXIndex = 1000 To 1999
                    nADC = nIndexArray(nSineXIndex)
                    If nADC > Max Then Max = nADC
                    If nADC < Min Then Min = nADC
                Next nSineXIndex
                nADC = Max - Math.Abs(Min)
                If nADC = nSignatureValue Then
                    byteSineYPrev = byteSineY
                    byteSineYAdjPrev = byteSineYAdj
                    nADCStart = 0
                    bolExit = True
                Else
                    If Math.Abs(nSignatureValue - nADC) < nADCStart Then
                        nADCStart = Math.Abs(nSignatureValue - nADC)
                        byteSineYPrev = byteSineY
                        byteSineYAdjPrev = byteSineYAdj
                    End If
                    ' DACs 3 and 4 carry differently from DACs 0 and 1. Going down past 0 reloads
                    ' DAC 4 with 255, and going up past 255 reloads it with 0, so the pair counts
                    ' as one 16-bit value. For example, 3/0 stepped down gives 2/255.
                    If nADC > nSignatureValue Then
                        If byteSineYAdj > 0 Then
                            byteSineYAdj = byteSineYAdj - 1
                        Else
                            If byteSineY > 0 Then
                                byteSineYAdj = 255
                                byteSineY = byteSineY - 1
                            Else
                                If Math.Abs(nSignatureValue - nADC) > nADCStartOffSet Then
                                    bolPass = False
                                    nADCStart = Math.Abs(nSignatureValue - nADC)
                                End If
                                bolExit = True
                            End If
                        End If
                        bolPocket = True
                    Else
                        If byteSineYAdj < 255 Then
                            byteSineYAdj = byteSineYAdj + 1
                        Else
                            If byteSineY < 255 Then
                                byteSineYAdj = 0
                                byteSineY = byteSineY + 1
                            Else
                                If Math.Abs(nSignatureValue - nADC) > nADCStartOffSet Then
                                    bolPass = False
                                    nADCStart = Math.Abs(nSignatureValue - nADC)
                                End If
                                bolExit = True
                            End If
                        End If
                        bolPocket1 = True
                    End If
                    If bolPocket And bolPocket1 Then
                        If nADCStart > nADCStartOffSet Then
                            bolPass = False
                        End If
                        bolExit = True
                    End If
                    Me.DisplayStatusString(sStatus, "Sine Y Align ", swLogFile, sVoltage & "V", "byteSineYAdj = " & byteSineYAdj & " byteSineY = " & byteSineY)
                End If
            Loop Until bolExit
            err_code = PXIInterface.SetTrimDACSetting(Ctr, 3, byteSineYPrev)
            If err_code <> 0 Then
                iHardwareError = err_code
                Return TrackerError.Hardware
            End If
            err_code = PXIInterface.SetTrimDACSetting(Ctr, 4, byteSineYAdjPrev)
            If err_code <> 0 Then
                iHardwareError = err_code
                Return TrackerError.Hardware
            End If
            If Not bolPass Then
                Me.DisplayResultsString(sCalErrors, "Sine Y Align", swLogFile, sVoltage & "V", "Difference = " & nADCStart & " Tolerance: " & nADCStartOffSet.ToString & " FAILED ***")
                bolPass1 = False
                bolPass = True
            Else
                Me.DisplayStatusString(sStatus, "Sine Y Align", swLogFile, sVoltage & "V", "Difference = " & nADCStart & " Tolerance: " & nADCStartOffSet.ToString & " Passed")
            End If
            '
            '****************************************************
            '* SINE_Y_OFFSET ADJUSTMENT
            '****************************************************
            '
            '*   Set each resistance to optimistic value for calibration.
            '
            nADCStart = 2048
            ' The Y offset stage aims the mean of samples 1000–1999 at 2048 minus the Y AD offset,
            ' with tolerance 16. It starts from the DAC 5 value read back earlier.
            nAlignVal = 2048 - nnPXIADOffsetY
            nADCStartOffSet = 16
            bolExit = False
            bolPocket1 = False
            bolPocket = False
            Do
                err_code = PXIInterface.SetTrimDACSetting(Ctr, 5, byteSineYOffset)
                If err_code <> 0 Then
                    iHardwareError = err_code
                    Return TrackerError.Hardware
                End If
                If SetVoltageResistance((sVoltage), "20K", Nothing, (ttTracker = TrackerType.Tracker2800)) <> TrackerError.None Then
                    Return TrackerError.InvalidRange
                End If
                err_code = PXIInterface.QuerySignature2000(0, 1000, nIndexArray, nCal)
                NormalizeSignature(nIndexArray)
                If err_code <> 0 Then
                    iHardwareError = err_code
                    Return TrackerError.Hardware
                End If
                nTotal = 0
                For nSineXIndex = 1000 To 1999
                    nTotal += nIndexArray(nSineXIndex)
                Next nSineXIndex
                nADC = CInt(nTotal / 1000)
                If nADC = nAlignVal Then
                    byteSineYOffsetPrev = byteSineYOffset
                    nADCStart = 0
                    bolExit = True
                Else
                    If Math.Abs(nAlignVal - nADC) < nADCStart Then
                        nADCStart = Math.Abs(nAlignVal - nADC)
                        byteSineYOffsetPrev = byteSineYOffset
                    End If
                    ' A mean below target moves DAC 5 down and one above moves it up, the same
                    ' rule DAC 2 follows for indices 0–3 and 7–9.
                    If nADC < nAlignVal Then
                        If byteSineYOffset > 0 Then
                            byteSineYOffset = byteSineYOffset - 1
                        Else
                            If Math.Abs(nAlignVal - nADC) > nADCStartOffSet Then
                                nADCStart = Math.Abs(nAlignVal - nADC)
                                bolPass = False
                            End If
                            bolExit = True
                        End If
                        bolPocket = True
                    Else
                        If byteSineYOffset < 255 Then
                            byteSineYOffset = byteSineYOffset + 1
                        Else
                            If Math.Abs(nAlignVal - nADC) > nADCStartOffSet Then
                                nADCStart = Math.Abs(nAlignVal - nADC)
                                bolPass = False
                            End If
                            bolExit = True
                        End If
                        bolPocket1 = True
                    End If
                    If bolPocket1 And bolPocket Then
                        If nADCStart > nADCStartOffSet Then
                            bolPass = False
                        End If
                        bolExit = True
                    End If
                End If
                ' Shown on every pass, including the exact hit, with the last reading and the
                ' target.
                Me.DisplayStatusString(sStatus, "Sine Y Offset Align ", swLogFile, sVoltage & "V", "Val = " & nADC & " AlignVal = " & nAlignVal & "byteSineYOffset = " & byteSineYOffset)
            Loop Until bolExit
            ' The best DAC 5 value found is restored.
            err_code = PXIInterface.SetTrimDACSetting(Ctr, 5, byteSineYOffsetPrev)
            If err_code <> 0 Then
                iHardwareError = err_code
                Return TrackerError.Hardware
            End If
            If Not bolPass Then
                Me.DisplayResultsString(sCalErrors, "Sine Y Offset Align", swLogFile, sVoltage & "V", "Val = " & nADC & " AlignVal = " & nAlignVal & " Difference = " & nADCStart & "Tolerance: " & nADCStartOffSet.ToString, " FAILED ***")
                bolPass1 = False
                bolPass = True
            Else
                Me.DisplayStatusString(sStatus, "Sine Y Offset Align", swLogFile, sVoltage & "V", "Val = " & nADC & " AlignVal = " & nAlignVal & " Difference = " & nADCStart & " Tolerance: " & nADCStartOffSet.ToString, " Passed")
            End If
            '
            '****************************************************
            'PHASE OFFSET ALIGN
            '****************************************************
            '
            For ByteChannel = 0 To 1
                ' Channels 0 and 1 are each selected with their own SetChannel and ScannerEnable
                ' arguments before being swept.
                Select Case ByteChannel
                    Case 0
                        err_code = PXIInterface.SetChannel(True, True, False, False)
                        If err_code <> 0 Then
                            iHardwareError = err_code
                            Return TrackerError.Hardware
                        End If
                        err_code = PXIInterface.ScannerEnable(True, False, True)
                        If err_code <> 0 Then
                            iHardwareError = err_code
                            Return TrackerError.Hardware
                        End If
                    Case 1
                        err_code = PXIInterface.SetChannel(False, False, True, True)
                        If err_code <> 0 Then
                            iHardwareError = err_code
                            Return TrackerError.Hardware
                        End If
                        err_code = PXIInterface.ScannerEnable(False, True, True)
                        If err_code <> 0 Then
                            iHardwareError = err_code
                            Return TrackerError.Hardware
                        End If
                    Case Else
                        err_code = PXIInterface.SetChannel(False, False, False, False)
                        If err_code <> 0 Then
                            iHardwareError = err_code
                            Return TrackerError.Hardware
                        End If
                End Select

                ' Five voltage indices are swept: 0, 1, 6, 7 and 14. ByteCalibration is also the
                ' index stored with each phase entry.
                For ByteCalStep = 0 To 4
                    Select Case ByteCalStep
                        Case 0
                            ByteCalibration = 0
                        Case 1
                            ByteCalibration = 1
                        Case 2
                            ByteCalibration = 6
                        Case 3
                            ByteCalibration = 7
                        Case 4
                            ByteCalibration = 14
                    End Select
                    Call ConvertToVoltageString(ByteCalibration, sVoltage)
                    For ByteResistance = 0 To 15
                        ConvertToResistanceString(ByteResistance, sResistance)
                        ' Resistance indices 0–15 are tried. Any combination that
                        ' SetVoltageResistance refuses is skipped without a report or a failure.
                        If SetVoltageResistance((sVoltage), (sResistance), Nothing, (ttTracker = TrackerType.Tracker2800)) = TrackerError.None Then
                            For ByteFrequency = 0 To 39
                                ' On a Tracker2800 only frequency indices 0, 3, 4, 18, 21 and 36
                                ' are captured; other tracker types capture all 40.
                                If ttTracker <> TrackerType.Tracker2800 Or ByteFrequency = 0 Or ByteFrequency = 3 Or ByteFrequency = 4 Or ByteFrequency = 18 Or ByteFrequency = 21 Or ByteFrequency = 36 Then
                                    ConvertToFrequencyString(ByteFrequency, sFreq)
                                    SetFrequency(sFreq)
                                    err_code = PXIInterface.QuerySignature2000(0, 1000, nIndexArray, 0)
                                    If err_code <> 0 Then
                                        iHardwareError = err_code
                                        Return TrackerError.Hardware
                                    End If
                                    NormalizeSignature(nIndexArray)
                                    ' XOffset and YOffset are each half's mean with its AD offset
                                    ' added back. An X mean of 2038 with an X offset of 10 gives
                                    ' XOffset 2048.
                                    nSineXTemp = 0
                                    For nSineXIndex = 0 To 999
                                        nSineXTemp = nSineXTemp + nIndexArray(nSineXIndex) + nnPXIADOffsetX
                                    Next
                                    XOffset = CInt(nSineXTemp / 1000)
                                    nSineXTemp = 0
                                    For nSineXIndex = 1000 To 1999
                                        nSineXTemp = nSineXTemp + nIndexArray(nSineXIndex) + nnPXIADOffsetY
                                    Next
                                    YOffset = CInt(nSineXTemp / 1000)
                                    ' Samples are recentred by subtracting XOffset - 2048 (or
                                    ' YOffset - 2048). ResDiffMax and QuerySig1999 collect the X
                                    ' and Y minima from 4096, and ResDiffMin and QuerySig0 collect
                                    ' the maxima from 0.
                                    If ttTracker <> TrackerType.Tracker32 Then
                                        ResDiffMax = 4096
                                        ResDiffMin = 0
                                        QuerySig1999 = 4096
                                        QuerySig0 = 0
                                        For nSineXIndex = 0 To 999
                                            If nIndexArray(nSineXIndex) + nnPXIADOffsetX - (XOffset - 2048) < ResDiffMax Then ResDiffMax = nIndexArray(nSineXIndex) + nnPXIADOffsetX - (XOffset - 2048)
                                            If nIndexArray(nSineXIndex) + nnPXIADOffsetX - (XOffset - 2048) > ResDiffMin Then ResDiffMin = nIndexArray(nSineXIndex) + nnPXIADOffsetX - (XOffset - 2048)
                                            If nIndexArray(nSineXIndex + 1000) + nnPXIADOffsetY - (YOffset - 2048) < QuerySig1999 Then QuerySig1999 = nIndexArray(nSineXIndex + 1000) + nnPXIADOffsetY - (YOffset - 2048)
                                            If nIndexArray(nSineXIndex + 1000) + nnPXIADOffsetY - (YOffset - 2048) > QuerySig0 Then QuerySig0 = nIndexArray(nSineXIndex + 1000) + nnPXIADOffsetY - (YOffset - 2048)
                                        Next
                                        ' nResDiff is half of (Y peak-to-peak minus X
                                        ' peak-to-peak). X 2448/1648 and Y 2848/1248 give
                                        ' ((2848-2448)+(1648-1248))/2 = 400. Tracker32 stores 0.
                                        nResDiff = CInt((QuerySig0 - ResDiffMin + (ResDiffMax - QuerySig1999)) / 2)
                                    Else
                                        nResDiff = 0
                                    End If
                                    ' The X half is rewritten in place as recentred samples whose
                                    ' deviation from 2048 is enlarged. Below 1600 it grows by
                                    ' nResDiff/(1600-nResDiff): 400 gives a third, so 2348 becomes
                                    ' 2448. From 1600 up it is doubled, which also keeps that
                                    ' divisor away from zero. Tracker32 doubles only samples at or
                                    ' above 2048. The Y half gets only the offset correction.
                                    For nSineXIndex = 0 To 999
                                        nADCValue = nIndexArray(nSineXIndex) + nnPXIADOffsetX - (XOffset - 2048)
                                        nIndexArray(nSineXIndex) = nADCValue
                                        If ttTracker <> TrackerType.Tracker32 Then
                                            If nADCValue >= 2048 Then
                                                If nResDiff >= 1600 Then
                                                    nIndexArray(nSineXIndex) += CInt(nADCValue - 2048)
                                                Else
                                                    nIndexArray(nSineXIndex) += CInt((nADCValue - 2048) * (nResDiff / (1600 - nResDiff)))
                                                End If
                                            Else
                                                If nResDiff >= 1600 Then
                                                    nIndexArray(nSineXIndex) -= CInt(2048 - nADCValue)
                                                Else
                                                    nIndexArray(nSineXIndex) -= CInt((2048 - nADCValue) * (nResDiff / (1600 - nResDiff)))
                                                End If
                                            End If
                                        Else
                                            If nADCValue >= 2048 Then
                                                nIndexArray(nSineXIndex) += CInt(nADCValue - 2048)
                                            End If
                                        End If
                                        nIndexArray(nSineXIndex + 1000) = nIndexArray(nSineXIndex + 1000) + (nnPXIADOffsetY - (YOffset - 2048))
                                    Next
                                    ' Xstart finds where the X trace crosses 2043. Starting below
                                    ' it, the first index at or above 2043 plus 10 is used, so 120
                                    ' gives 130. An index past 989 wraps negative first, so 995
                                    ' gives -5 and then 5. No crossing counts as index 0, giving
                                    ' 10.
                                    If nIndexArray(0) < 2043 Then
                                        nSineXIndex = 0
                                        Do Until nIndexArray(nSineXIndex) >= 2043
                                            nSineXIndex = nSineXIndex + 1
                                            If nSineXIndex > 999 Then
                                                nSineXIndex = 0
                                                Exit Do
                                            End If
                                        Loop
                                        If nSineXIndex > 989 Then
                                            nSineXIndex = -(1000 - nSineXIndex)
                                        End If
                                        Xstart = nSineXIndex + 10
                                    Else
                                        ' Starting at or above 2043, the scan runs back from 999
                                        ' to the last index at or below 2043, and Xstart is 1009
                                        ' minus it. 900 gives 109. An index under 10 such as 3 is
                                        ' mapped to 1006, giving 3. No crossing (1000) gives 9.
                                        nSineXIndex = 999
                                        Do Until nIndexArray(nSineXIndex) <= 2043
                                            nSineXIndex = nSineXIndex - 1
                                            If nSineXIndex < 0 Then
                                                nSineXIndex = 1000
                                                Exit Do
                                            End If
                                        Loop
                                        If nSineXIndex < 10 Then
                                            nSineXIndex = 1009 - nSineXIndex
                                        End If
                                        Xstart = (999 - nSineXIndex) + 10
                                    End If
                                    ' Ystart repeats the same search on samples 1000–1999, with
                                    ' indices counted from 0 within that half.
                                    If nIndexArray(1000) < 2043 Then
                                        nSineXIndex = 0
                                        Do Until nIndexArray(nSineXIndex + 1000) >= 2043
                                            nSineXIndex = nSineXIndex + 1
                                            If nSineXIndex > 999 Then
                                                nSineXIndex = 0
                                                Exit Do
                                            End If
                                        Loop
                                        If nSineXIndex > 989 Then
                                            nSineXIndex = -(1000 - nSineXIndex)
                                        End If
                                        Ystart = nSineXIndex + 10
                                    Else
                                        nSineXIndex = 999
                                        Do Until nIndexArray(nSineXIndex + 1000) <= 2043
                                            nSineXIndex = nSineXIndex - 1
                                            If nSineXIndex < 0 Then
                                                nSineXIndex = 1000
                                                Exit Do
                                            End If
                                        Loop
                                        If nSineXIndex < 10 Then
                                            nSineXIndex = 1009 - nSineXIndex
                                        End If
                                        Ystart = (999 - nSineXIndex) + 10
                                    End If
                                    ' One entry is stored per channel, voltage index, resistance
                                    ' index and frequency index; nResDiff is 0 for Tracker32.
                                    err_code = PXIInterface.SetPhaseOffset(ByteChannel, ByteCalibration, ByteResistance, ByteFrequency, Xstart, Ystart, XOffset, YOffset, nResDiff)
                                    If err_code <> 0 Then
                                        iHardwareError = err_code
                                        Return TrackerError.Hardware
                                    End If
                                    If ttTracker <> TrackerType.Tracker32 Then
                                        Me.DisplayStatusString(sStatus, "Phase Offset", swLogFile, "Channel " & Channel(ByteChannel) & " " & Voltage(ByteCalibration) & "V " & Resistance(ByteResistance) & "Ohms " & Frequency(ByteFrequency) & "Hz", "HStart = " & Xstart & " VStart = " & Ystart & " XOff = " & XOffset & " YOff = " & YOffset & " ResDelta = " & nResDiff)
                                    Else
                                        Me.DisplayStatusString(sStatus, "Phase Offset", swLogFile, "Channel " & Channel(ByteChannel) & " " & Voltage(ByteCalibration) & "V " & Resistance(ByteResistance) & "Ohms " & Frequency(ByteFrequency) & "Hz", "HStart = " & Xstart & " VStart = " & Ystart & " XOff = " & XOffset & " YOff = " & YOffset) 'No RDelta for 32 board.
                                    End If
                                End If
                            Next ByteFrequency
                        End If
                    Next ByteResistance
                Next ByteCalStep
            Next ByteChannel
            ' Trim DACs and phase offsets are saved only after every stage and the whole phase
            ' sweep finish; any earlier return skips both saves.
            Me.DisplayStatusString(sStatus, "Save Trim DACs...")
            err_code = PXIInterface.SaveTrimDACSettings()
            If err_code <> 0 Then
                iHardwareError = err_code
                Return TrackerError.Hardware
            End If
            Me.DisplayStatusString(sStatus, "Save Phase Offsets...")
            err_code = PXIInterface.SavePhaseOffsets()
            If err_code <> 0 Then
                iHardwareError = err_code
                Return TrackerError.Hardware
            End If
            ' bolPass is True on every path reaching this line, because the last stage's report
            ' resets it, so PulseCal runs here. A nonzero PulseCal result is handled like a driver
            ' error.
            If bolPass Then
                err_code = PulseCal(sCalErrors, bolPass, sStatus, swLogFile)
                If err_code <> 0 Then
                    iHardwareError = err_code
                    Return TrackerError.Hardware
                End If
            End If
            Me.DisplayStatusString(sStatus, "Write Cal Date...")
            ' The cal date is written, as month/day/year, even when a stage failed, as long as no
            ' hardware or software error ended the run.
            err_code = PXIInterface.WriteCalDate(Format(Today(), "MM/dd/yyyy"))
            If err_code <> 0 Then
                iHardwareError = err_code
                Return TrackerError.Hardware
            End If
            ' bolPass1 alone chooses the logged verdict, while the return value also tests
            ' bolPass.
            If Not bolPass1 Then
                Me.DisplayResultsString(sCalErrors, "Alignment FAILED on " & Now().ToLongDateString & " at " & Now().ToLongTimeString(), swLogFile)
            Else
                Me.DisplayResultsString(sCalErrors, "Alignment successfully completed on " & Now().ToLongDateString & " at " & Now().ToLongTimeString(), swLogFile)
            End If
            ' sStatus is optional, so it is cleared only when a box was passed.
            If sStatus IsNot Nothing Then
                sStatus.Text = ""
            End If
            sCalErrors.Enabled = True
            If bolPass And bolPass1 Then
                Return TrackerError.None
            Else
                Return TrackerError.CalibrationFailed
            End If
        Catch exCaught As System.Exception
            ' Any exception, including voltage text that fails to parse, is kept in exError and
            ' reported as SoftwareError. No statement after the throwing one runs.
            exError = exCaught
            Return TrackerError.SoftwareError
        End Try
    End Function
#End Region
End Class
