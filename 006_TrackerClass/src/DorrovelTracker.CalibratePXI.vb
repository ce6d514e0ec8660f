Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Partial Public Class DorrovelTracker

    ''' <summary>
    ''' Runs one full alignment of the instrument and returns a TrackerError code. It logs the
    ''' card's identity and dates and stops on a short. For each usable channel it steps trim DAC
    ''' values until sampled waveforms reach their computed level and centre targets, then does the
    ''' same for Sine Y on channel 5. Next it routes each scanner and walks channels, resistances
    ''' and frequencies, deriving start, end and offset values from each captured signature and
    ''' writing them with SetPhaseOffset. Out-of-tolerance searches only mark the run failed, so
    ''' trims, phase offsets and the date are still saved; hardware errors, rejected ranges, cancel
    ''' and exceptions return at once.
    ''' </summary>
    Private Function CalibratePXIAnd30And2800(ByRef sCalErrors As TextBox, Optional ByRef sStatus As TextBox = Nothing, Optional ByVal swLogFile As System.IO.StreamWriter = Nothing) As TrackerError
        ' FreqFound works as the pass flag of the current search. An out-of-tolerance finish
        ' clears it, and each search's report sets it back to True so that one failed search does
        ' not mark the next.
        Dim FreqFound As Boolean
        Dim SinAdjFound As Boolean
        Dim ScanSignFound As Boolean
        Dim OffsetAlign As Boolean
        Dim InvertOffset As Boolean
        ' ScanAlignGood starts True and is only ever cleared. Its final value chooses between
        ' TrackerError.None and TrackerError.CalibrationFailed, while the saves at the end happen
        ' either way.
        Dim ScanAlignGood As Boolean
        Dim ReturnValue As TrackerError
        Dim ChannelLoop As Short
        Dim FreqLoop As Short
        Dim LoopScale As Short
        ' DeltaResistanceLoop carries the absolute error of the current search in sample counts;
        ' each search resets it to 2048 before its loop.
        Dim DeltaResistanceLoop As Integer
        Dim ShortError As TrackerError
        ' ADOffsetP pairs with the first 1000 samples of a signature and ADOffsetN with the second
        ' 1000, both in the centring targets and in the phase-offset arithmetic.
        Dim ADOffsetP As Integer
        Dim ADOffsetN As Integer
        Dim byteSineX As Byte
        Dim byteSineXAdj As Byte
        Dim byteSineXOffset As Byte
        Dim byteSineSIn As Byte
        Dim byteSineSInAdj As Byte
        Dim byteSineY As Byte
        Dim byteSineYAdj As Byte
        Dim byteSineYOffset As Byte
        Dim tempByteSineX As Byte
        Dim tempByteSineXAdj As Byte
        Dim tempByteSineXOffset As Byte
        Dim tempByteSineSIn As Byte
        Dim tempByteSineSInAdj As Byte
        Dim tempByteSineY As Byte
        Dim tempByteSineYAdj As Byte
        Dim tempByteSineYOffset As Byte
        Dim ActVal As Integer
        Dim AlignVal As Integer
        Dim ScanFnRes As Integer
        Dim IndexBegin As Integer
        Dim TestTolerance As Integer
        Dim RetFn As Integer
        Dim Fn As Double
        Dim Rs As Double
        Dim ScannerType As Integer
        Dim tempVoltage As String
        Dim tempResistance As String
        Dim ScanLoop As Integer
        Dim ScannerLoop As Integer
        Dim SignatureLoop As Integer
        Dim iMinData1 As Integer
        Dim iMaxData1 As Integer
        Dim iMinData2 As Integer
        Dim iMaxData2 As Integer
        Dim iDelta As Integer
        Dim iSwingLimit As Integer
        Dim iStart As Integer
        Dim iEnd As Integer
        Dim iCtr As Integer
        Dim iDcOffset1 As Integer
        Dim iTemp As Integer
        Dim lAccum As Long
        Dim lAccum1 As Long
        Dim DCMeasured As Integer
        Dim DCReading As Integer

        ' Checks the sine wave peak-to-peak, center, and alignment
        ' Adjusts the trim pots (SineX, SineSin, SineY)
        ' Normalizes the waveform and records the phase offsets for each channel, voltage, resistance and frequency
        ' All readings checked against an expected value
        Dim ReadString As String = ""
        Dim CheckPointVoltage As String = ""
        Dim CheckPointResistance As String = ""
        Dim CheckPointFrequency As String = ""
        ' Signature receives 2000 samples per capture; indexes 0 to 999 and 1000 to 1999 are
        ' always handled as two separate 1000-point traces.
        Dim Signature(1999) As Integer

        Try
            ' Precondition: gbInit must already be set, otherwise NotInit comes back before the
            ' operator prompt or any hardware call.
            If Not gbInit Then
                CalibratePXIAnd30And2800 = TrackerError.NotInit
                Exit Function
            End If
            ' Both flags start True, and the searches below only clear them.
            FreqFound = True
            ScanAlignGood = True
            ' Choosing Cancel writes one failed line to sCalErrors and the log and returns Cancel,
            ' before any query or hardware access.
            If MsgBox("Remove the Verify Hardware cables and AUX connections." & vbCrLf & "Connect cables and other instruments that will be attached when testing boards." & vbCrLf & "Do not connect board under test.", MsgBoxStyle.OkCancel, "Alignment") = MsgBoxResult.Cancel Then
                DisplayResultsString(sCalErrors, "Alignment Canceled FAILED***", swLogFile, "", "", "")
                CalibratePXIAnd30And2800 = TrackerError.Cancel
                Exit Function
            Else
                DisplayResultsString(sCalErrors, "Alignment run on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")
            End If

            ' The six identity queries share ReadString, each one overwriting the last value once
            ' it has been displayed. The first query that does not return None ends the run with
            ' that same code.
            ReturnValue = QuerySerialNumber(ReadString)
            If ReturnValue <> TrackerError.None Then
                CalibratePXIAnd30And2800 = ReturnValue
                Exit Function
            End If
            DisplayResultsString(sCalErrors, "Serial Number: " & ReadString, swLogFile, "", "", "")
            ReturnValue = QueryMfgDate(ReadString)
            If ReturnValue <> TrackerError.None Then
                CalibratePXIAnd30And2800 = ReturnValue
                Exit Function
            End If
            DisplayResultsString(sCalErrors, "Manufactured Date: " & ReadString, swLogFile, "", "", "")
            ReturnValue = QueryVersion(ReadString)
            If ReturnValue <> TrackerError.None Then
                CalibratePXIAnd30And2800 = ReturnValue
                Exit Function
            End If
            DisplayResultsString(sCalErrors, "Versions: " & ReadString, swLogFile, "", "", "")
            ReturnValue = QueryCalDate(ReadString)
            If ReturnValue <> TrackerError.None Then
                CalibratePXIAnd30And2800 = ReturnValue
                Exit Function
            End If
            DisplayResultsString(sCalErrors, "Previous Alignment Date: " & ReadString, swLogFile, "", "", "")
            ReturnValue = QueryCalVerifyDate(ReadString)
            If ReturnValue <> TrackerError.None Then
                CalibratePXIAnd30And2800 = ReturnValue
                Exit Function
            End If
            DisplayResultsString(sCalErrors, "Alignment Verification Date: " & ReadString, swLogFile, "", "", "")
            ReturnValue = QueryMeterDate(ReadString)
            If ReturnValue <> TrackerError.None Then
                CalibratePXIAnd30And2800 = ReturnValue
                Exit Function
            End If
            DisplayResultsString(sCalErrors, "Meter/Frequency Verification Date: " & ReadString, swLogFile, "", "", "")

            ' The short test comes before the outputs are enabled and before any trim moves; any
            ' result other than None is returned unchanged.
            DisplayResultsString(sCalErrors, "Check for Short", swLogFile, "", "", "")
            ShortError = CheckForShort()
            If ShortError <> TrackerError.None Then
                CalibratePXIAnd30And2800 = ShortError
                Exit Function
            End If
            ' Every PXIInterface call below follows one rule: a nonzero return is kept in
            ' iHardwareError for the caller and Hardware is returned at once, which skips the save
            ' calls at the end.
            RetFn = PXIInterface.BananaEnable(False, True, True)
            If RetFn <> 0 Then
                iHardwareError = RetFn
                CalibratePXIAnd30And2800 = TrackerError.Hardware
                Exit Function
            End If
            RetFn = PXIInterface.BNCEnable(False, True, True)
            If RetFn <> 0 Then
                iHardwareError = RetFn
                CalibratePXIAnd30And2800 = TrackerError.Hardware
                Exit Function
            End If

            Call DisplayStatusString(sStatus, "Set Offsets", swLogFile, "", "", "")
            ' CreateADOffsets runs before GetADOffsets so that the read-back values are the ones
            ' just produced; ADOffsetP and ADOffsetN then stay fixed for the rest of the run.
            Call CreateADOffsets()
            RetFn = PXIInterface.GetADOffsets(ADOffsetP, ADOffsetN)
            If RetFn <> 0 Then
                iHardwareError = RetFn
                CalibratePXIAnd30And2800 = TrackerError.Hardware
                Exit Function
            End If
            ' Each channel gets three searches in order: the level on trims 0 and 1, the centre on
            ' trim 2, and the swing on trims 6 and 7. Each search is reported as passed or failed
            ' before the next one starts.
            For ChannelLoop = 0 To 23
                ' On any tracker type other than the Tracker2800 the Not(...) term is True, so all
                ' 24 channels run; only the Tracker2800 is held to the ten listed channels.
                If Not (ttTracker = TrackerType.Tracker2800) Or (ChannelLoop = 0 Or ChannelLoop = 1 Or ChannelLoop = 5 _
                    Or ChannelLoop = 6 Or ChannelLoop = 7 _
                    Or ChannelLoop = 8 Or ChannelLoop = 13 Or ChannelLoop = 14 _
                    Or ChannelLoop = 18 Or ChannelLoop = 23) Then
                    ' good channel on Tracker-2800

                    Call ConvertToVoltageString(ChannelLoop, CheckPointVoltage)
                    'Changing level trim
                    RetFn = PXIInterface.GetTrimDACSetting(ChannelLoop, 0, byteSineX)
                    ' Trims 0 and 1 are read back so that the level search starts from the values
                    ' already on the card rather than from a fixed point.
                    If RetFn <> 0 Then
                        iHardwareError = RetFn
                        CalibratePXIAnd30And2800 = TrackerError.Hardware
                        Exit Function
                    End If
                    RetFn = PXIInterface.GetTrimDACSetting(ChannelLoop, 1, byteSineXAdj)
                    If RetFn <> 0 Then
                        iHardwareError = RetFn
                        CalibratePXIAnd30And2800 = TrackerError.Hardware
                        Exit Function
                    End If
                    'Set to center
                    RetFn = PXIInterface.SetTrimDACSetting(ChannelLoop, 2, CByte(128))
                    ' Trim 2 is forced to 128 first, so the centre search always starts from
                    ' mid-scale; the value read back becomes its starting point.
                    If RetFn <> 0 Then
                        iHardwareError = RetFn
                        CalibratePXIAnd30And2800 = TrackerError.Hardware
                        Exit Function
                    End If
                    RetFn = PXIInterface.GetTrimDACSetting(ChannelLoop, 2, byteSineXOffset)
                    If RetFn <> 0 Then
                        iHardwareError = RetFn
                        CalibratePXIAnd30And2800 = TrackerError.Hardware
                        Exit Function
                    End If
                    ' Trims 6 and 7 are likewise read as the starting point of the third search.
                    RetFn = PXIInterface.GetTrimDACSetting(ChannelLoop, 6, byteSineSIn)
                    If RetFn <> 0 Then
                        iHardwareError = RetFn
                        CalibratePXIAnd30And2800 = TrackerError.Hardware
                        Exit Function
                    End If
                    RetFn = PXIInterface.GetTrimDACSetting(ChannelLoop, 7, byteSineSInAdj)
                    If RetFn <> 0 Then
                        iHardwareError = RetFn
                        CalibratePXIAnd30And2800 = TrackerError.Hardware
                        Exit Function
                    End If

                    'Find the number of volts at each input or output
                    If ChannelLoop < 7 Then
                        ' Channels 0 to 6 divide the checkpoint voltage by 1 and allow 16 counts
                        ' of error; channels 7 and up divide it by 7 and allow 8.
                        Rs = 1.0#
                        TestTolerance = 16
                    Else
                        Rs = 7.0#
                        TestTolerance = 8
                    End If
                    ' Channels 0 to 3 and 7 to 9 are measured with scanner type 5 on the first
                    ' half of the signature, with Fn set to 1. Every other channel uses scanner
                    ' type 3 on the second half, starting at index 1000, with Fn set to a fraction
                    ' below 1.
                    If ChannelLoop < 4 Or (ChannelLoop > 6 And ChannelLoop < 10) Then
                        ScannerType = 5
                        IndexBegin = 0
                        Fn = 1.0#
                    Else
                        ScannerType = 3
                        IndexBegin = 1000
                        Fn = 0.3050847457627119
                    End If
                    If 0 <> 0 Then
                        ScanFnRes = 0
                    Else
                        ScanFnRes = CInt(System.Convert.ToDouble(CheckPointVoltage, Globalization.CultureInfo.InvariantCulture) / Rs * Fn / 1 * 2048)
                    End If

                    'Adjust sine X using full sine wave centered
                    DeltaResistanceLoop = 2048
                    ' Three flags drive the stop test. SinAdjFound ends the loop, OffsetAlign
                    ' records that a step down was taken and ScanSignFound that a step up was
                    ' taken, so seeing both means the target has been crossed.
                    SinAdjFound = False
                    ScanSignFound = False
                    OffsetAlign = False
                    ' The level and centre searches run at frequency 200, which is set once here
                    ' before the loop.
                    SetFrequency("200")
                    ' Each pass writes the current trims, sets the checkpoint voltage at 20K, and
                    ' captures and normalises a signature. It then measures the signature and
                    ' steps the trims one count toward the target.
                    Do
                        'Select Voltage level
                        RetFn = PXIInterface.SetTrimDACSetting(ChannelLoop, 0, byteSineX)
                        If RetFn <> 0 Then
                            iHardwareError = RetFn
                            CalibratePXIAnd30And2800 = TrackerError.Hardware
                            Exit Function
                        End If
                        'select gain fine trim
                        RetFn = PXIInterface.SetTrimDACSetting(ChannelLoop, 1, byteSineXAdj)
                        If RetFn <> 0 Then
                            iHardwareError = RetFn
                            CalibratePXIAnd30And2800 = TrackerError.Hardware
                            Exit Function
                        End If

                        'Set output voltage to output
                        tempVoltage = CheckPointVoltage
                        ' tempVoltage and tempResistance are refilled from the checkpoint values
                        ' on every pass, so each call starts from the same strings. A rejected
                        ' setting ends the run with InvalidRange, unlike the phase-offset sweep
                        ' further down, where a rejected range is skipped.
                        tempResistance = "20K"
                        If SetVoltageResistance(tempVoltage, tempResistance, False, ttTracker = TrackerType.Tracker2800) <> TrackerError.None Then
                            CalibratePXIAnd30And2800 = TrackerError.InvalidRange
                            Exit Function
                        End If

                        ' The capture uses the scanner type chosen for the channel, and only the
                        ' half of Signature selected by IndexBegin is examined afterwards.
                        RetFn = PXIInterface.QuerySignature2000(0, 1000, Signature, ScannerType)
                        Call NormalizeSignature(Signature)
                        If RetFn <> 0 Then
                            iHardwareError = RetFn
                            CalibratePXIAnd30And2800 = TrackerError.Hardware
                            Exit Function
                        End If

                        ' iMaxData1 starts at 0 and iMinData1 at 9999 so that the first sample of
                        ' the 1000-point window replaces both.
                        iMaxData1 = 0
                        iMinData1 = 9999
                        For SignatureLoop = 0 + IndexBegin To 999 + IndexBegin
                            iDcOffset1 = CInt(Signature(SignatureLoop))
                            If iDcOffset1 > iMaxData1 Then
                                iMaxData1 = iDcOffset1
                            End If
                            If iDcOffset1 < iMinData1 Then
                                iMinData1 = iDcOffset1
                            End If
                        Next SignatureLoop
                        ' iDelta is half of the maximum minus the absolute minimum, and it is
                        ' compared with ScanFnRes. For example, a window running from 1638 to 2458
                        ' gives (2458 - 1638) / 2 = 410, an exact match for the 410 target above,
                        ' so the trims are recorded and the search stops.
                        iDelta = CInt((iMaxData1 - Math.Abs(iMinData1)) / 2)
                        If iDelta = ScanFnRes Then
                            tempByteSineX = byteSineX
                            tempByteSineXAdj = byteSineXAdj
                            DeltaResistanceLoop = 0
                            SinAdjFound = True
                        Else
                            ' When the match is not exact, the pair is remembered only if it beats
                            ' the best error so far. tempByteSineX and tempByteSineXAdj therefore
                            ' hold the closest settings, and DeltaResistanceLoop holds their
                            ' error.
                            If Math.Abs(ScanFnRes - iDelta) < DeltaResistanceLoop Then
                                DeltaResistanceLoop = Math.Abs(ScanFnRes - iDelta)
                                tempByteSineX = byteSineX
                                tempByteSineXAdj = byteSineXAdj
                            End If
                            ' A swing that is too large lowers the trims. The fine trim steps down
                            ' by one, and only when it is already 0 does the coarse trim drop by
                            ' one while the fine trim restarts at 128; for example, 40 and 0
                            ' become 39 and 128.
                            If iDelta > ScanFnRes Then
                                If byteSineXAdj > 0 Then
                                    byteSineXAdj = byteSineXAdj - 1
                                Else
                                    If byteSineX > 0 Then
                                        byteSineXAdj = 128
                                        byteSineX = byteSineX - 1
                                    Else
                                        ' With coarse and fine both at 0 the search stops here,
                                        ' and it fails if the error of this last reading exceeds
                                        ' TestTolerance.
                                        If Math.Abs(ScanFnRes - iDelta) > TestTolerance Then
                                            DeltaResistanceLoop = Math.Abs(ScanFnRes - iDelta)
                                            FreqFound = False
                                        End If
                                        SinAdjFound = True
                                    End If
                                End If
                                OffsetAlign = True
                            Else
                                ' A swing that is too small raises the trims the same way. The
                                ' fine trim goes up by one, and at 255 the coarse trim rises by
                                ' one with the fine trim back at 128. Reaching the top on both
                                ' ends the search, as at the bottom.
                                If byteSineXAdj < 255 Then
                                    byteSineXAdj = byteSineXAdj + 1
                                Else
                                    If byteSineX < 255 Then
                                        byteSineXAdj = 128
                                        byteSineX = byteSineX + 1
                                    Else
                                        If Math.Abs(ScanFnRes - iDelta) > TestTolerance Then
                                            DeltaResistanceLoop = Math.Abs(ScanFnRes - iDelta)
                                            FreqFound = False
                                        End If
                                        SinAdjFound = True
                                    End If
                                End If
                                ScanSignFound = True
                            End If
                            ' Once steps have been taken in both directions, the target has been
                            ' crossed. The search then ends and is judged on the best error
                            ' recorded, not on the last reading.
                            If ScanSignFound And OffsetAlign Then
                                'Two different values if high and low adjust
                                If DeltaResistanceLoop > TestTolerance Then
                                    FreqFound = False
                                End If
                                SinAdjFound = True
                            End If
                        End If
                        ' A status line is written on every pass, so a long search leaves one line
                        ' per step in the log.
                        Call DisplayStatusString(sStatus, "Sine X ", swLogFile, CheckPointVoltage & "V", "byteSineX = " & byteSineX & " byteSineXAdj = " & byteSineXAdj, "")
                    Loop Until SinAdjFound
                    RetFn = PXIInterface.SetTrimDACSetting(ChannelLoop, 0, tempByteSineX)
                    If RetFn <> 0 Then
                        iHardwareError = RetFn
                        CalibratePXIAnd30And2800 = TrackerError.Hardware
                        Exit Function
                    End If
                    RetFn = PXIInterface.SetTrimDACSetting(ChannelLoop, 1, tempByteSineXAdj)
                    If RetFn <> 0 Then
                        iHardwareError = RetFn
                        CalibratePXIAnd30And2800 = TrackerError.Hardware
                        Exit Function
                    End If
                    ' A failed level search is reported through sCalErrors and clears
                    ' ScanAlignGood, and FreqFound is reset so that the centre search is judged on
                    ' its own.
                    If Not FreqFound Then
                        Call DisplayResultsString(sCalErrors, "Sine X Align ", swLogFile, CheckPointVoltage & "V", "Val = " & ScanFnRes & " AlignVal = " & iDelta & " Difference = " & DeltaResistanceLoop & " Tolerance: " & TestTolerance.ToString & " FAILED ***", "")
                        ScanAlignGood = False
                        FreqFound = True
                    Else
                        Call DisplayStatusString(sStatus, "Sine X Align ", swLogFile, CheckPointVoltage & "V", "Val = " & ScanFnRes & " AlignVal = " & iDelta & " Difference = " & DeltaResistanceLoop & " Tolerance: " & TestTolerance.ToString & " Passed", "")
                    End If
                    ' The centre search reuses the stop flags and the best-error counter, so all
                    ' of them are reset here; TestTolerance keeps its per-channel value from
                    ' above.
                    DeltaResistanceLoop = 2048
                    SinAdjFound = False
                    ScanSignFound = False
                    OffsetAlign = False
                    ' The channel grouping is the same as in the level search, and it also sets
                    ' the target mean and the trim polarity. The first-half group aims at 2048
                    ' minus ADOffsetP with direct polarity, and the second-half group aims at 2048
                    ' minus ADOffsetN with inverted polarity.
                    If ChannelLoop < 4 Or (ChannelLoop > 6 And ChannelLoop < 10) Then
                        ScannerType = 5
                        IndexBegin = 0
                        Fn = 1.0#
                        InvertOffset = False
                        ' For example, an ADOffsetP of 12 gives a target mean of 2036 counts.
                        AlignVal = 2048 - ADOffsetP
                    Else
                        ScannerType = 3
                        IndexBegin = 1000
                        Fn = 0.3050847457627119
                        InvertOffset = True
                        AlignVal = 2048 - ADOffsetN
                    End If
                    'Adjust sine X offset
                    Do
                        ' Only trim 2 moves in this search; trims 0 and 1 stay at whatever the
                        ' level search last wrote.
                        RetFn = PXIInterface.SetTrimDACSetting(ChannelLoop, 2, byteSineXOffset)
                        If RetFn <> 0 Then
                            iHardwareError = RetFn
                            CalibratePXIAnd30And2800 = TrackerError.Hardware
                            Exit Function
                        End If
                        'Set output voltage to output
                        tempVoltage = CheckPointVoltage
                        tempResistance = "20K"
                        If SetVoltageResistance(tempVoltage, tempResistance, False, ttTracker = TrackerType.Tracker2800) <> TrackerError.None Then
                            CalibratePXIAnd30And2800 = TrackerError.InvalidRange
                            Exit Function
                        End If
                        RetFn = PXIInterface.QuerySignature2000(0, 1000, Signature, ScannerType)
                        Call NormalizeSignature(Signature)
                        If RetFn <> 0 Then
                            iHardwareError = RetFn
                            CalibratePXIAnd30And2800 = TrackerError.Hardware
                            Exit Function
                        End If
                        iMaxData1 = 0
                        iMinData1 = 9999
                        lAccum1 = 0
                        ' The centre is the mean of the 1000 samples in the window, summed in a
                        ' Long and divided by 1000 with CInt rounding; a sum of 2036000 gives
                        ' exactly 2036.
                        For SignatureLoop = 0 + IndexBegin To 999 + IndexBegin
                            lAccum1 = lAccum1 + Signature(SignatureLoop)
                        Next SignatureLoop
                        iDelta = CInt(lAccum1 / 1000)
                        ' An exact match stores trim 2 and stops; otherwise the closest value so
                        ' far is kept, as in the level search.
                        If iDelta = AlignVal Then
                            tempByteSineXOffset = byteSineXOffset
                            DeltaResistanceLoop = 0
                            SinAdjFound = True
                        Else
                            If Math.Abs(AlignVal - iDelta) < DeltaResistanceLoop Then
                                DeltaResistanceLoop = Math.Abs(AlignVal - iDelta)
                                tempByteSineXOffset = byteSineXOffset
                            End If
                            ' With direct polarity, a mean below the target lowers trim 2 and a
                            ' mean above it raises trim 2. The inverted branch does the opposite,
                            ' so the same loop serves both channel groups.
                            If Not InvertOffset Then
                                If iDelta < AlignVal Then
                                    If byteSineXOffset > 0 Then
                                        byteSineXOffset = byteSineXOffset - 1
                                    Else
                                        ' Reaching 0 or 255 on trim 2 stops the search, and the
                                        ' result fails only if this last error exceeds
                                        ' TestTolerance.
                                        If Math.Abs(AlignVal - iDelta) > TestTolerance Then
                                            DeltaResistanceLoop = Math.Abs(AlignVal - iDelta)
                                            FreqFound = False
                                        End If
                                        SinAdjFound = True
                                    End If
                                    OffsetAlign = True
                                Else
                                    If byteSineXOffset < 255 Then
                                        byteSineXOffset = byteSineXOffset + 1
                                    Else
                                        If Math.Abs(AlignVal - iDelta) > TestTolerance Then
                                            DeltaResistanceLoop = Math.Abs(AlignVal - iDelta)
                                            FreqFound = False
                                        End If
                                        SinAdjFound = True
                                    End If
                                    ScanSignFound = True
                                End If
                            Else
                                ' Inverted polarity for the second-half channels: a mean above the
                                ' target steps trim 2 down and a mean below it steps trim 2 up.
                                If iDelta > AlignVal Then
                                    If byteSineXOffset > 0 Then
                                        byteSineXOffset = byteSineXOffset - 1
                                    Else
                                        If Math.Abs(AlignVal - iDelta) > TestTolerance Then
                                            DeltaResistanceLoop = Math.Abs(AlignVal - iDelta)
                                            FreqFound = False
                                        End If
                                        SinAdjFound = True
                                    End If
                                    OffsetAlign = True
                                Else
                                    If byteSineXOffset < 255 Then
                                        byteSineXOffset = byteSineXOffset + 1
                                    Else
                                        If Math.Abs(AlignVal - iDelta) > TestTolerance Then
                                            DeltaResistanceLoop = Math.Abs(AlignVal - iDelta)
                                            FreqFound = False
                                        End If
                                        SinAdjFound = True
                                    End If
                                    ScanSignFound = True
                                End If
                            End If
                            ' Steps in both directions mean the mean has crossed the target, so
                            ' the search stops and fails if the best error recorded is over
                            ' TestTolerance.
                            If ScanSignFound And OffsetAlign Then
                                'Two different values if high and low adjust
                                If DeltaResistanceLoop > TestTolerance Then
                                    FreqFound = False
                                End If
                                SinAdjFound = True
                            End If
                            Call DisplayStatusString(sStatus, "Sine X Offset ", swLogFile, CheckPointVoltage & "V", "byteSineXOffest = " & byteSineXOffset, "")
                        End If
                    Loop Until SinAdjFound
                    RetFn = PXIInterface.SetTrimDACSetting(ChannelLoop, 2, tempByteSineXOffset)
                    If RetFn <> 0 Then
                        iHardwareError = RetFn
                        CalibratePXIAnd30And2800 = TrackerError.Hardware
                        Exit Function
                    End If
                    ' Reporting is the same as for the level search: a failure clears
                    ' ScanAlignGood, and FreqFound is reset for the next search.
                    If Not FreqFound Then
                        Call DisplayResultsString(sCalErrors, "Sine X Offset Align", swLogFile, CheckPointVoltage & "V", "Align Difference = " & DeltaResistanceLoop & " Tolerance: " & TestTolerance.ToString & " FAILED ***", "")
                        ScanAlignGood = False
                        FreqFound = True
                    Else
                        Call DisplayStatusString(sStatus, "Sine X Offset Align", swLogFile, CheckPointVoltage & "V", "Align Difference = " & DeltaResistanceLoop & " Tolerance: " & TestTolerance.ToString & " Passed", "")
                    End If

                    ' Adjust 125 ohm level
                    ActVal = 3200
                    ' The third search aims at a full swing of 3200 counts with a fixed tolerance
                    ' of 32. TestTolerance is reassigned from the channel number at the top of the
                    ' next channel, so the 32 does not carry over.
                    DeltaResistanceLoop = 2048
                    TestTolerance = 32
                    SinAdjFound = False
                    ScanSignFound = False
                    OffsetAlign = False
                    ' Scanner type 0 with the window at index 0 is used for every channel in this
                    ' search, whichever group the channel is in.
                    ScannerType = 0
                    IndexBegin = 0
                    Fn = 0.1864406779661017

                    ' Trims 6 and 7 are written on each pass, while the voltage and resistance
                    ' stay at the checkpoint voltage and 20K.
                    Do
                        RetFn = PXIInterface.SetTrimDACSetting(ChannelLoop, 6, byteSineSIn)
                        If RetFn <> 0 Then
                            iHardwareError = RetFn
                            CalibratePXIAnd30And2800 = TrackerError.Hardware
                            Exit Function
                        End If
                        RetFn = PXIInterface.SetTrimDACSetting(ChannelLoop, 7, byteSineSInAdj)
                        If RetFn <> 0 Then
                            iHardwareError = RetFn
                            CalibratePXIAnd30And2800 = TrackerError.Hardware
                            Exit Function
                        End If
                        'Set output voltage to output
                        tempVoltage = CheckPointVoltage
                        tempResistance = "20K"
                        If SetVoltageResistance(tempVoltage, tempResistance, False, ttTracker = TrackerType.Tracker2800) <> TrackerError.None Then
                            CalibratePXIAnd30And2800 = TrackerError.InvalidRange
                            Exit Function
                        End If

                        RetFn = PXIInterface.QuerySignature2000(0, 1000, Signature, ScannerType)
                        Call NormalizeSignature(Signature)
                        If RetFn <> 0 Then
                            iHardwareError = RetFn
                            CalibratePXIAnd30And2800 = TrackerError.Hardware
                            Exit Function
                        End If

                        iMaxData1 = 0
                        iMinData1 = 9999
                        For SignatureLoop = 0 + IndexBegin To 999 + IndexBegin
                            iDcOffset1 = CInt(Signature(SignatureLoop))
                            If iDcOffset1 > iMaxData1 Then
                                iMaxData1 = iDcOffset1
                            End If
                            If iDcOffset1 < iMinData1 Then
                                iMinData1 = iDcOffset1
                            End If
                        Next SignatureLoop

                        ' Unlike the level search, iDelta here is the whole of the maximum minus
                        ' the absolute minimum, not half of it; a window from 448 to 3648 gives
                        ' exactly 3200.
                        iDelta = iMaxData1 - Math.Abs(iMinData1)
                        If iDelta = ActVal Then
                            tempByteSineSIn = byteSineSIn
                            tempByteSineSInAdj = byteSineSInAdj
                            DeltaResistanceLoop = 0
                            SinAdjFound = True
                        Else
                            ' Here the error and the stored trims are overwritten on every pass,
                            ' so after the loop they describe the last reading rather than the
                            ' best one.
                            DeltaResistanceLoop = Math.Abs(ActVal - iDelta)
                            tempByteSineSIn = byteSineSIn
                            tempByteSineSInAdj = byteSineSInAdj

                            ' Stepping follows the level search. Fine trim 7 moves first, and when
                            ' it sits at 0 or 255, coarse trim 6 moves one count while trim 7
                            ' restarts at 128.
                            If iDelta > ActVal Then
                                If byteSineSInAdj > 0 Then
                                    byteSineSInAdj = byteSineSInAdj - 1
                                Else
                                    If byteSineSIn > 0 Then
                                        byteSineSInAdj = 128
                                        byteSineSIn = byteSineSIn - 1
                                    Else
                                        If Math.Abs(ActVal - iDelta) > TestTolerance Then
                                            DeltaResistanceLoop = Math.Abs(ActVal - iDelta)
                                            FreqFound = False
                                        End If
                                        SinAdjFound = True
                                    End If
                                End If
                                OffsetAlign = True
                            Else
                                If byteSineSInAdj < 255 Then
                                    byteSineSInAdj = byteSineSInAdj + 1
                                Else
                                    If byteSineSIn < 255 Then
                                        byteSineSInAdj = 128
                                        byteSineSIn = byteSineSIn + 1
                                    Else
                                        If Math.Abs(ActVal - iDelta) > TestTolerance Then
                                            DeltaResistanceLoop = Math.Abs(ActVal - iDelta)
                                            FreqFound = False
                                        End If
                                        SinAdjFound = True
                                    End If
                                End If
                                ScanSignFound = True
                            End If
                            ' A crossing ends this search too. Because DeltaResistanceLoop holds
                            ' the last error, the pass or fail depends on the reading at which the
                            ' crossing was detected.
                            If ScanSignFound And OffsetAlign Then
                                'Two different values if high and low adjust
                                If DeltaResistanceLoop > TestTolerance Then
                                    FreqFound = False
                                End If
                                SinAdjFound = True
                            End If
                        End If
                        Call DisplayStatusString(sStatus, "Sine SIn Align ", swLogFile, CheckPointVoltage & "V", "byteSineSInAdj = " & byteSineSInAdj & "byteSineSIn = " & byteSineSIn & " byteSineX = " & byteSineXAdj, "")
                    Loop Until SinAdjFound
                    RetFn = PXIInterface.SetTrimDACSetting(ChannelLoop, 6, tempByteSineSIn)
                    If RetFn <> 0 Then
                        iHardwareError = RetFn
                        CalibratePXIAnd30And2800 = TrackerError.Hardware
                        Exit Function
                    End If
                    RetFn = PXIInterface.SetTrimDACSetting(ChannelLoop, 7, tempByteSineSInAdj)
                    If RetFn <> 0 Then
                        iHardwareError = RetFn
                        CalibratePXIAnd30And2800 = TrackerError.Hardware
                        Exit Function
                    End If

                    ' Failure handling is the same as in the two searches above.
                    If Not FreqFound Then
                        Call DisplayResultsString(sCalErrors, "Sine SIn Align", swLogFile, CheckPointVoltage & "V", "Difference = " & DeltaResistanceLoop & " Tolerance: " & TestTolerance.ToString & " FAILED ***", "")
                        ScanAlignGood = False
                        FreqFound = True
                    Else
                        Call DisplayStatusString(sStatus, "Sine SIn Align", swLogFile, CheckPointVoltage & "V", "Difference = " & DeltaResistanceLoop & " Tolerance: " & TestTolerance.ToString & " Passed", "")
                    End If
                End If
            Next ChannelLoop
            ' Adjust Sine Y
            'Find the number of volts at each input or output
            ChannelLoop = 5
            ' Sine Y is aligned only on channel 5, after the channel pass, using trims 3 and 4 for
            ' the level and trim 5 for the centre.
            Call ConvertToVoltageString(ChannelLoop, CheckPointVoltage)
            ' Trims 3 and 4 are read from the card as the starting point, while trim 5 is forced
            ' to 128 and read back, as trim 2 was for Sine X.
            RetFn = PXIInterface.GetTrimDACSetting(ChannelLoop, 3, byteSineY)
            If RetFn <> 0 Then
                iHardwareError = RetFn
                CalibratePXIAnd30And2800 = TrackerError.Hardware
                Exit Function
            End If
            RetFn = PXIInterface.GetTrimDACSetting(ChannelLoop, 4, byteSineYAdj)
            If RetFn <> 0 Then
                iHardwareError = RetFn
                CalibratePXIAnd30And2800 = TrackerError.Hardware
                Exit Function
            End If
            'Set to center
            RetFn = PXIInterface.SetTrimDACSetting(ChannelLoop, 5, CByte(128))
            If RetFn <> 0 Then
                iHardwareError = RetFn
                CalibratePXIAnd30And2800 = TrackerError.Hardware
                Exit Function
            End If
            RetFn = PXIInterface.GetTrimDACSetting(ChannelLoop, 5, byteSineYOffset)
            If RetFn <> 0 Then
                iHardwareError = RetFn
                CalibratePXIAnd30And2800 = TrackerError.Hardware
                Exit Function
            End If

            'Adjust sine Y using full sine wave centered
            ActVal = 3200
            ' The Sine Y level target is a swing of 3200 counts with a tolerance of 16, measured
            ' in the second half of the signature.
            DeltaResistanceLoop = 2048
            TestTolerance = 16
            SinAdjFound = False
            ScanSignFound = False
            OffsetAlign = False
            ' The frequency is set to 200 again before this loop, and scanner type 0 is used for
            ' both Sine Y searches.
            SetFrequency("200")
            ScannerType = 0
            ' Each pass writes trims 3 and 4, sets channel 5's checkpoint voltage at 20K, captures
            ' a signature and measures indexes 1000 to 1999.
            Do
                'Select Voltage level
                RetFn = PXIInterface.SetTrimDACSetting(ChannelLoop, 3, byteSineY)
                If RetFn <> 0 Then
                    iHardwareError = RetFn
                    CalibratePXIAnd30And2800 = TrackerError.Hardware
                    Exit Function
                End If
                'select gain fine trim
                RetFn = PXIInterface.SetTrimDACSetting(ChannelLoop, 4, byteSineYAdj)
                If RetFn <> 0 Then
                    iHardwareError = RetFn
                    CalibratePXIAnd30And2800 = TrackerError.Hardware
                    Exit Function
                End If

                'Set output voltage to output
                tempVoltage = CheckPointVoltage
                tempResistance = "20K"
                If SetVoltageResistance(tempVoltage, tempResistance, False, ttTracker = TrackerType.Tracker2800) <> TrackerError.None Then
                    CalibratePXIAnd30And2800 = TrackerError.InvalidRange
                    Exit Function
                End If

                RetFn = PXIInterface.QuerySignature2000(0, 1000, Signature, ScannerType)
                Call NormalizeSignature(Signature)
                If RetFn <> 0 Then
                    iHardwareError = RetFn
                    CalibratePXIAnd30And2800 = TrackerError.Hardware
                    Exit Function
                End If

                iMaxData1 = 0
                iMinData1 = 9999
                For SignatureLoop = 1000 To 1999
                    iDcOffset1 = CInt(Signature(SignatureLoop))
                    If iDcOffset1 > iMaxData1 Then
                        iMaxData1 = iDcOffset1
                    End If
                    If iDcOffset1 < iMinData1 Then
                        iMinData1 = iDcOffset1
                    End If
                Next SignatureLoop
                ' iDelta is the maximum minus the absolute minimum over the second half, compared
                ' directly with 3200; the best pair so far is kept, as in the Sine X level search.
                iDelta = CInt(iMaxData1 - Math.Abs(iMinData1))
                If iDelta = ActVal Then
                    tempByteSineY = byteSineY
                    tempByteSineYAdj = byteSineYAdj
                    DeltaResistanceLoop = 0
                    SinAdjFound = True
                Else
                    If Math.Abs(ActVal - iDelta) < DeltaResistanceLoop Then
                        DeltaResistanceLoop = Math.Abs(ActVal - iDelta)
                        tempByteSineY = byteSineY
                        tempByteSineYAdj = byteSineYAdj
                    End If
                    ' The carry here differs from the other searches. Lowering fine trim 4 past 0
                    ' moves coarse trim 3 down one with trim 4 set to 255, and raising it past 255
                    ' moves trim 3 up with trim 4 set to 0. Each coarse step therefore sweeps the
                    ' whole fine range; for example, 10 and 0 become 9 and 255.
                    If iDelta > ActVal Then
                        If byteSineYAdj > 0 Then
                            byteSineYAdj = byteSineYAdj - 1
                        ElseIf byteSineY > 0 Then
                            byteSineYAdj = 255
                            byteSineY = byteSineY - 1
                        Else
                            If Math.Abs(ActVal - iDelta) > TestTolerance Then
                                DeltaResistanceLoop = Math.Abs(ActVal - iDelta)
                                FreqFound = False
                            End If
                            SinAdjFound = True
                        End If
                        OffsetAlign = True
                    Else
                        If byteSineYAdj < 255 Then
                            byteSineYAdj = byteSineYAdj + 1
                        Else
                            If byteSineY < 255 Then
                                byteSineYAdj = 0
                                byteSineY = byteSineY + 1
                            Else
                                If Math.Abs(ActVal - iDelta) > TestTolerance Then
                                    DeltaResistanceLoop = Math.Abs(ActVal - iDelta)
                                    FreqFound = False
                                End If
                                SinAdjFound = True
                            End If
                        End If
                        ScanSignFound = True
                    End If
                    ' Steps in both directions end the search, which is judged on the best error
                    ' against a tolerance of 16.
                    If ScanSignFound And OffsetAlign Then
                        'Two different values if high and low adjust
                        If DeltaResistanceLoop > TestTolerance Then
                            FreqFound = False
                        End If
                        SinAdjFound = True
                    End If
                    Call DisplayStatusString(sStatus, "Sine Y Align ", swLogFile, CheckPointVoltage & "V", "byteSineYAdj = " & byteSineYAdj & " byteSineY = " & byteSineY, "")
                End If
            Loop Until SinAdjFound
            RetFn = PXIInterface.SetTrimDACSetting(ChannelLoop, 3, tempByteSineY)
            If RetFn <> 0 Then
                iHardwareError = RetFn
                CalibratePXIAnd30And2800 = TrackerError.Hardware
                Exit Function
            End If
            RetFn = PXIInterface.SetTrimDACSetting(ChannelLoop, 4, tempByteSineYAdj)
            If RetFn <> 0 Then
                iHardwareError = RetFn
                CalibratePXIAnd30And2800 = TrackerError.Hardware
                Exit Function
            End If
            ' Sine Y failures are reported and recorded in ScanAlignGood the same way as the
            ' channel searches.
            If Not FreqFound Then
                Call DisplayResultsString(sCalErrors, "Sine Y Align", swLogFile, CheckPointVoltage & "V", "Difference = " & DeltaResistanceLoop & " Tolerance: " & TestTolerance.ToString & " FAILED ***", "")
                ScanAlignGood = False
                FreqFound = True
            Else
                Call DisplayStatusString(sStatus, "Sine Y Align", swLogFile, CheckPointVoltage & "V", "Difference = " & DeltaResistanceLoop & " Tolerance: " & TestTolerance.ToString & " Passed", "")
            End If

            DeltaResistanceLoop = 2048
            ' The Sine Y centre target is 2048 minus ADOffsetN, because channel 5 is measured in
            ' the second half of the signature.
            AlignVal = 2048 - ADOffsetN
            TestTolerance = 16
            SinAdjFound = False
            ScanSignFound = False
            OffsetAlign = False
            ' Only trim 5 moves; scanner type 0 and the second-half window carry over from the
            ' Sine Y level search.
            Do
                RetFn = PXIInterface.SetTrimDACSetting(ChannelLoop, 5, byteSineYOffset)
                If RetFn <> 0 Then
                    iHardwareError = RetFn
                    CalibratePXIAnd30And2800 = TrackerError.Hardware
                    Exit Function
                End If
                'Set output voltage to output
                tempVoltage = CheckPointVoltage
                tempResistance = "20K"
                If SetVoltageResistance(tempVoltage, tempResistance, False, ttTracker = TrackerType.Tracker2800) <> TrackerError.None Then
                    CalibratePXIAnd30And2800 = TrackerError.InvalidRange
                    Exit Function
                End If
                RetFn = PXIInterface.QuerySignature2000(0, 1000, Signature, ScannerType)
                Call NormalizeSignature(Signature)
                If RetFn <> 0 Then
                    iHardwareError = RetFn
                    CalibratePXIAnd30And2800 = TrackerError.Hardware
                    Exit Function
                End If

                lAccum = 0
                For SignatureLoop = 1000 To 1999
                    lAccum = lAccum + Signature(SignatureLoop)
                Next SignatureLoop
                ' The mean of indexes 1000 to 1999 is compared with the target, and the closest
                ' trim 5 value so far is kept in tempByteSineYOffset.
                iDelta = CInt(lAccum / 1000)
                If iDelta = AlignVal Then
                    tempByteSineYOffset = byteSineYOffset
                    DeltaResistanceLoop = 0
                    SinAdjFound = True
                Else
                    If Math.Abs(AlignVal - iDelta) < DeltaResistanceLoop Then
                        DeltaResistanceLoop = Math.Abs(AlignVal - iDelta)
                        tempByteSineYOffset = byteSineYOffset
                    End If
                    ' A mean below the target steps trim 5 down and a mean above it steps trim 5
                    ' up. Reaching 0 or 255 stops the search, which fails only if that last error
                    ' exceeds 16.
                    If iDelta < AlignVal Then
                        If byteSineYOffset > 0 Then
                            byteSineYOffset = byteSineYOffset - 1
                        Else
                            If Math.Abs(AlignVal - iDelta) > TestTolerance Then
                                DeltaResistanceLoop = Math.Abs(AlignVal - iDelta)
                                FreqFound = False
                            End If
                            SinAdjFound = True
                        End If
                        OffsetAlign = True
                    Else
                        If byteSineYOffset < 255 Then
                            byteSineYOffset = byteSineYOffset + 1
                        Else
                            If Math.Abs(AlignVal - iDelta) > TestTolerance Then
                                DeltaResistanceLoop = Math.Abs(AlignVal - iDelta)
                                FreqFound = False
                            End If
                            SinAdjFound = True
                        End If
                        ScanSignFound = True
                    End If
                    ' As in the other searches, a crossing ends this one and it is judged on the
                    ' best error recorded; it also ends on an exact match or at 0 or 255.
                    If ScanSignFound And OffsetAlign Then
                        'Two different values if high and low adjust
                        If DeltaResistanceLoop > TestTolerance Then
                            FreqFound = False
                        End If
                        SinAdjFound = True
                    End If
                End If
                Call DisplayStatusString(sStatus, "Sine Y Offset Align ", swLogFile, CheckPointVoltage & "V", "byteSineYOffset = " & byteSineYOffset, "")
            Loop Until SinAdjFound
            RetFn = PXIInterface.SetTrimDACSetting(ChannelLoop, 5, tempByteSineYOffset)
            If RetFn <> 0 Then
                iHardwareError = RetFn
                CalibratePXIAnd30And2800 = TrackerError.Hardware
                Exit Function
            End If
            ' Here the FAILED or Passed marker is passed as the last argument of the display call
            ' rather than inside the message text.
            If Not FreqFound Then
                Call DisplayResultsString(sCalErrors, "Sine Y Offset Align", swLogFile, CheckPointVoltage & "V", "Val = " & iDelta & " AlignVal = " & AlignVal & " Difference = " & DeltaResistanceLoop & "Tolerance: " & TestTolerance.ToString, " FAILED ***")
                ScanAlignGood = False
                FreqFound = True
            Else
                Call DisplayStatusString(sStatus, "Sine Y Offset Align", swLogFile, CheckPointVoltage & "V", "Val = " & iDelta & " AlignVal = " & AlignVal & " Difference = " & DeltaResistanceLoop & " Tolerance: " & TestTolerance.ToString, " Passed")
            End If

            'Frequency adjust the gurus, for each channel, for each voltage, for each resistance, and each frequency
            'Removes the local dc offsets for each resistance and frequency.
            'Then adjusts the horizonatal and vertical position
            For ScannerLoop = 0 To 1 ' For each type of scanner
                ' The phase-offset sweep runs once per scanner. ScannerLoop 0 and 1 each set their
                ' own channel routing first, and the SetChannel flags chosen depend on ttTracker.
                Select Case ScannerLoop
                    Case 0
                        Select Case ttTracker
                            Case TrackerType.PXITracker, TrackerType.Tracker30
                                RetFn = PXIInterface.SetChannel(True, True, False, False)
                                If RetFn <> 0 Then
                                    iHardwareError = RetFn
                                    CalibratePXIAnd30And2800 = TrackerError.Hardware
                                    Exit Function
                                End If
                            Case TrackerType.Tracker2800
                                ' On the Tracker2800, the second SetChannel flag is set only when
                                ' QueryScanner returns True, and ScannerEnable is called only when
                                ' giInterfaceType is 1.
                                If QueryScanner() Then
                                    RetFn = PXIInterface.SetChannel(True, True, False, False)
                                Else
                                    RetFn = PXIInterface.SetChannel(True, False, False, False)
                                End If
                                If RetFn <> 0 Then
                                    iHardwareError = RetFn
                                    CalibratePXIAnd30And2800 = TrackerError.Hardware
                                    Exit Function
                                End If
                                If giInterfaceType = 1 Then
                                    RetFn = PXIInterface.ScannerEnable(True, False, True)
                                    If RetFn <> 0 Then
                                        iHardwareError = RetFn
                                        CalibratePXIAnd30And2800 = TrackerError.Hardware
                                        Exit Function
                                    End If
                                End If
                            ' The Tracker32, Tracker3200S and Tracker3200SHV route through
                            ' SetChannel and then ScannerEnable for scanner 0.
                            Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                                RetFn = PXIInterface.SetChannel(True, True, False, False)
                                If RetFn <> 0 Then
                                    iHardwareError = RetFn
                                    CalibratePXIAnd30And2800 = TrackerError.Hardware
                                    Exit Function
                                End If
                                RetFn = PXIInterface.ScannerEnable(True, False, True)
                                If RetFn <> 0 Then
                                    iHardwareError = RetFn
                                    CalibratePXIAnd30And2800 = TrackerError.Hardware
                                    Exit Function
                                End If
                        End Select
                    Case 1
                        ' For scanner 1 the routing mirrors scanner 0 with the other flags. The
                        ' Tracker32 family is listed as for scanner 0, and a type with
                        ' no matching case makes no routing call in this pass.
                        Select Case ttTracker
                            Case TrackerType.PXITracker, TrackerType.Tracker30
                                RetFn = PXIInterface.SetChannel(False, False, True, True)
                                If RetFn <> 0 Then
                                    iHardwareError = RetFn
                                    CalibratePXIAnd30And2800 = TrackerError.Hardware
                                    Exit Function
                                End If
                            Case TrackerType.Tracker2800
                                If QueryScanner() Then
                                    RetFn = PXIInterface.SetChannel(False, False, True, True)
                                Else
                                    RetFn = PXIInterface.SetChannel(False, False, True, False)
                                End If
                                If RetFn <> 0 Then
                                    iHardwareError = RetFn
                                    CalibratePXIAnd30And2800 = TrackerError.Hardware
                                    Exit Function
                                End If
                                If giInterfaceType = 1 Then
                                    RetFn = PXIInterface.ScannerEnable(False, True, True)
                                    If RetFn <> 0 Then
                                        iHardwareError = RetFn
                                        CalibratePXIAnd30And2800 = TrackerError.Hardware
                                        Exit Function
                                    End If
                                End If
                            Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                                RetFn = PXIInterface.SetChannel(False, False, True, True)
                                If RetFn <> 0 Then
                                    iHardwareError = RetFn
                                    CalibratePXIAnd30And2800 = TrackerError.Hardware
                                    Exit Function
                                End If
                                RetFn = PXIInterface.ScannerEnable(False, True, True)
                                If RetFn <> 0 Then
                                    iHardwareError = RetFn
                                    CalibratePXIAnd30And2800 = TrackerError.Hardware
                                    Exit Function
                                End If
                        End Select
                    Case Else
                        RetFn = PXIInterface.SetChannel(False, False, False, False)
                        If RetFn <> 0 Then
                            iHardwareError = RetFn
                            CalibratePXIAnd30And2800 = TrackerError.Hardware
                            Exit Function
                        End If
                End Select

                ' ScanLoop maps five steps onto channels 0, 1, 6, 7 and 14, and each step takes
                ' its checkpoint voltage from the chosen channel.
                For ScanLoop = 0 To 4
                    Select Case ScanLoop
                        Case 0
                            ChannelLoop = 0 '+-200.0mV
                        Case 1
                            ChannelLoop = 1 '+-200.0mV Verify Channel
                        Case 2
                            ChannelLoop = 6 '+-70Vp
                        Case 3
                            ChannelLoop = 7 'Low Z sense
                        Case 4
                            ChannelLoop = 14 'low z sense when using shorting card
                    End Select

                    Call ConvertToVoltageString(ChannelLoop, CheckPointVoltage)
                    ' Resistance settings run from 0 to 15; as with channels, only the Tracker2800
                    ' is limited to the twelve listed.
                    For LoopScale = 0 To 15
                        If Not (ttTracker = TrackerType.Tracker2800) Or (LoopScale = 0 Or LoopScale = 2 Or LoopScale = 3 Or LoopScale = 5 _
                            Or LoopScale = 6 Or LoopScale = 8 _
                            Or LoopScale = 9 Or LoopScale = 11 Or LoopScale = 12 _
                            Or LoopScale = 13 Or LoopScale = 14 Or LoopScale = 15) Then
                            ' good resistance on Tracker-2800

                            Call ConvertToResistanceString(LoopScale, CheckPointResistance)
                            tempVoltage = CheckPointVoltage
                            tempResistance = CheckPointResistance
                            ' A voltage and resistance pair that SetVoltageResistance rejects is
                            ' skipped without failing the run, and no phase offsets are written
                            ' for it.
                            If SetVoltageResistance(tempVoltage, tempResistance, False, ttTracker = TrackerType.Tracker2800) = TrackerError.None Then
                                'For each frequency
                                For FreqLoop = 0 To 39
                                    ' Frequencies run from 0 to 39, and the Tracker2800 uses only
                                    ' the six listed. Each pass sets the frequency, captures with
                                    ' scanner type 0 and writes one phase-offset record.
                                    If Not (ttTracker = TrackerType.Tracker2800) Or (FreqLoop = 0 Or FreqLoop = 3 Or FreqLoop = 4 Or FreqLoop = 18 Or FreqLoop = 21 _
                                        Or FreqLoop = 36) Then
                                        ' good frequency for the Tracker-2800

                                        Call ConvertToFrequencyString(FreqLoop, CheckPointFrequency)
                                        SetFrequency(CheckPointFrequency)
                                        ' Here the capture result is checked before
                                        ' NormalizeSignature is called, and a nonzero return ends
                                        ' the run with Hardware.
                                        RetFn = PXIInterface.QuerySignature2000(0, 1000, Signature, 0)
                                        If RetFn <> 0 Then
                                            iHardwareError = RetFn
                                            CalibratePXIAnd30And2800 = TrackerError.Hardware
                                            Exit Function
                                        End If
                                        Call NormalizeSignature(Signature)

                                        ' Rs is reused as a Double accumulator. DCMeasured is the
                                        ' mean of the first half with ADOffsetP added to every
                                        ' sample, and DCReading is the same for the second half
                                        ' with ADOffsetN. For example, samples averaging 2030 with
                                        ' an ADOffsetP of 12 give a DCMeasured of 2042.
                                        Rs = 0
                                        For SignatureLoop = 0 To 999
                                            Rs += CDbl(Signature(SignatureLoop)) + ADOffsetP
                                        Next SignatureLoop
                                        DCMeasured = CInt(Rs / 1000.0#)
                                        Rs = 0
                                        For SignatureLoop = 1000 To 1999
                                            Rs += CDbl(Signature(SignatureLoop)) + ADOffsetN
                                        Next SignatureLoop
                                        DCReading = CInt(Rs / 1000.0#)

                                        ' Each sample is shifted by its offset and then by 2048
                                        ' minus its half's mean, which puts both traces' means
                                        ' close to 2048. iMinData2 and iMaxData2 collect the first
                                        ' half's extremes and iSwingLimit and iCtr collect the
                                        ' second half's, with the starting values 4096 and 0
                                        ' replaced by the first sample.
                                        iMinData2 = 4096
                                        iMaxData2 = 0
                                        iSwingLimit = 4096
                                        iCtr = 0
                                        For SignatureLoop = 0 To 999
                                            'take out the positve dc offset
                                            If (Signature(SignatureLoop) + ADOffsetP - (DCMeasured - 2048)) < iMinData2 Then
                                                iMinData2 = CInt((Signature(SignatureLoop) + ADOffsetP - (DCMeasured - 2048)))
                                            End If
                                            If (Signature(SignatureLoop) + ADOffsetP - (DCMeasured - 2048)) > iMaxData2 Then
                                                iMaxData2 = CInt((Signature(SignatureLoop) + ADOffsetP - (DCMeasured - 2048)))
                                            End If
                                            If (Signature(SignatureLoop + 1000) + ADOffsetN - (DCReading - 2048)) < iSwingLimit Then
                                                iSwingLimit = CInt((Signature(SignatureLoop + 1000) + ADOffsetN - (DCReading - 2048)))
                                            End If
                                            If Signature(SignatureLoop + 1000) + ADOffsetN - (DCReading - 2048) > iCtr Then
                                                iCtr = CInt((Signature(SignatureLoop + 1000) + ADOffsetN - (DCReading - 2048)))
                                            End If
                                        Next SignatureLoop

                                        ' iDcOffset1 is the average of how far the second trace
                                        ' reaches beyond the first at the top and at the bottom.
                                        ' For example, a first trace from 1648 to 2448 and a
                                        ' second from 1248 to 2848 give (2848 - 2448 + 1648 -
                                        ' 1248) / 2 = 400.
                                        iDcOffset1 = CInt((CDbl(iCtr) - CDbl(iMaxData2) + (CDbl(iMinData2) - CDbl(iSwingLimit))) / 2)

                                        'data points without the dc offset and adjust it to make the waveform full scale
                                        For SignatureLoop = 0 To 999
                                            ' Each first-half sample is rewritten in its centred
                                            ' form, and then its distance from 2048 is widened in
                                            ' place by a factor that grows with iDcOffset1.
                                            iTemp = Signature(SignatureLoop) + ADOffsetP - (DCMeasured - 2048)
                                            Signature(SignatureLoop) = iTemp
                                            If iTemp >= 2048 Then
                                                'use straight line
                                                If iDcOffset1 >= (2048 - 448) Then
                                                    ' From 1600 (2048 - 448) upward, the distance is
                                                    ' simply added again, doubling it; this branch also
                                                    ' keeps the divisor in the other branch from
                                                    ' reaching zero.
                                                    Signature(SignatureLoop) += CInt(iTemp - 2048)
                                                Else
                                                    ' Below 1600, the distance is multiplied by
                                                    ' iDcOffset1 / (1600 - iDcOffset1). With an
                                                    ' iDcOffset1 of 400 the factor is 400 / 1200, so a
                                                    ' centred sample of 2448 gains CInt(133.33) = 133
                                                    ' and becomes 2581. A negative iDcOffset1 pulls
                                                    ' samples toward 2048 instead.
                                                    Signature(SignatureLoop) += CInt((iTemp - 2048) * (CDbl(iDcOffset1) / (2048 - 448 - iDcOffset1)))
                                                End If
                                            Else
                                                ' Samples below 2048 are treated symmetrically and
                                                ' move further down by the same factor.
                                                If iDcOffset1 >= (2048 - 448) Then
                                                    Signature(SignatureLoop) -= CInt(2048 - iTemp)
                                                Else
                                                    Signature(SignatureLoop) -= CInt((2048 - iTemp) * (CDbl(iDcOffset1) / (2048 - 448 - iDcOffset1)))
                                                End If
                                            End If
                                            ' The second-half samples are only centred, not
                                            ' scaled.
                                            Signature(SignatureLoop + 1000) += ADOffsetN - (DCReading - 2048)
                                        Next SignatureLoop

                                        ' iStart is found from where the first trace passes 2043
                                        ' (2048 - 5). If sample 0 is below that level, the loop
                                        ' walks forward to the first sample at or above it,
                                        ' falling back to 0 when none is found.
                                        If Signature(0) < (2048 - 5) Then
                                            SignatureLoop = 0
                                            Do While Signature(SignatureLoop) < (2048 - 5)
                                                SignatureLoop = SignatureLoop + 1
                                                If SignatureLoop > 999 Then
                                                    SignatureLoop = 0
                                                    Exit Do
                                                End If
                                            Loop
                                            ' A crossing within the last ten samples is turned
                                            ' into a negative index, so that adding ten wraps it
                                            ' to the start of the trace. For example, a crossing
                                            ' at 995 becomes -5 and gives an iStart of 5, while a
                                            ' crossing at 250 gives 260.
                                            If SignatureLoop > 999 - 10 Then
                                                SignatureLoop = 0 - (1000 - SignatureLoop)
                                            End If
                                            iStart = SignatureLoop + 10
                                        Else
                                            ' When sample 0 is already at or above 2043, the loop
                                            ' walks back from 999 to the last sample at or below
                                            ' that level; if every sample is above it, the index
                                            ' is set to 1000.
                                            SignatureLoop = 999
                                            Do While Signature(SignatureLoop) > (2048 - 5)
                                                SignatureLoop = SignatureLoop - 1
                                                If SignatureLoop < 0 Then
                                                    SignatureLoop = 1000
                                                    Exit Do
                                                End If
                                            Loop
                                            ' An index under 10 is mapped to 1009 minus itself, so
                                            ' iStart comes out equal to that index: an index of 5
                                            ' gives 1004, and then 999 - 1004 + 10 = 5. Otherwise
                                            ' a last sample at 900, for example, gives an iStart
                                            ' of 109, and the no-match value of 1000 gives 9.
                                            If SignatureLoop < 10 Then
                                                SignatureLoop = 1000 + 9 - SignatureLoop
                                            End If
                                            iStart = 999 - SignatureLoop + 10
                                        End If
                                        ' iEnd is found the same way from the second trace at
                                        ' indexes 1000 to 1999, using the same 2043 level and the
                                        ' same wrap rules.
                                        If Signature(1000) < (2048 - 5) Then
                                            SignatureLoop = 0
                                            Do While Signature(SignatureLoop + 1000) < (2048 - 5)
                                                SignatureLoop = SignatureLoop + 1
                                                If SignatureLoop > 999 Then
                                                    SignatureLoop = 0
                                                    Exit Do
                                                End If
                                            Loop
                                            If SignatureLoop > 999 - 10 Then
                                                SignatureLoop = 0 - (1000 - SignatureLoop)
                                            End If
                                            iEnd = SignatureLoop + 10
                                        Else
                                            SignatureLoop = 999
                                            Do While Signature(SignatureLoop + 1000) > (2048 - 5)
                                                SignatureLoop = SignatureLoop - 1
                                                If SignatureLoop < 0 Then
                                                    SignatureLoop = 1000
                                                    Exit Do
                                                End If
                                            Loop
                                            If SignatureLoop < 10 Then
                                                SignatureLoop = 1000 + 9 - SignatureLoop
                                            End If
                                            iEnd = 999 - SignatureLoop + 10
                                        End If
                                        'Write them to the card
                                        ' which channel, which voltage setting, which resistance, which frequency, start, end, xoffset, yoffset
                                        RetFn = PXIInterface.SetPhaseOffset(ScannerLoop, ChannelLoop, LoopScale, FreqLoop, iStart, iEnd, DCMeasured, DCReading, iDcOffset1)
                                        ' The record is keyed by scanner, channel, resistance
                                        ' setting and frequency index, and carries iStart, iEnd,
                                        ' both means and iDcOffset1; a nonzero return ends the run
                                        ' as Hardware.
                                        If RetFn <> 0 Then
                                            iHardwareError = RetFn
                                            CalibratePXIAnd30And2800 = TrackerError.Hardware
                                            Exit Function
                                        End If
                                        ' One status line is written per record, labelled with the
                                        ' Channel, Voltage, Resistance and Frequency values for
                                        ' the current indexes.
                                        Call DisplayStatusString(sStatus, "Phase Offset", swLogFile, "Channel " & Channel(ScannerLoop) & " " & Voltage(ChannelLoop) & "V " & Resistance(LoopScale) & "Ohms " & Frequency(FreqLoop) & "Hz", "HStart = " & iStart & " VStart = " & iEnd & " XOff = " & DCMeasured & " YOff = " & DCReading & " ResDelta = " & iDcOffset1, "")
                                    End If
                                Next FreqLoop
                            End If
                        End If
                    Next LoopScale
                Next ScanLoop
            Next ScannerLoop
            ' The saves run whether or not any search failed, in the order trims, phase offsets,
            ' then today's date as MM/dd/yyyy. A failure in any of them returns Hardware and skips
            ' the rest.
            RetFn = PXIInterface.SaveTrimDACSettings()
            If RetFn <> 0 Then
                iHardwareError = RetFn
                CalibratePXIAnd30And2800 = TrackerError.Hardware
                Exit Function
            End If
            RetFn = PXIInterface.SavePhaseOffsets()
            If RetFn <> 0 Then
                iHardwareError = RetFn
                CalibratePXIAnd30And2800 = TrackerError.Hardware
                Exit Function
            End If
            RetFn = PXIInterface.WriteCalDate(Format(Today, "MM/dd/yyyy"))
            If RetFn <> 0 Then
                iHardwareError = RetFn
                CalibratePXIAnd30And2800 = TrackerError.Hardware
                Exit Function
            End If
            'Close out
            If Not ScanAlignGood Then
                ' The closing message depends only on ScanAlignGood, because hardware errors
                ' return before this point.
                DisplayResultsString(sCalErrors, "Alignment FAILED on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")
            Else
                DisplayResultsString(sCalErrors, "Alignment successfully completed on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")
            End If
            ' sStatus is optional, so it is cleared only when one was passed, while sCalErrors is
            ' always re-enabled here.
            If Not sStatus Is Nothing Then sStatus.Text = ""
            sCalErrors.Enabled = True
            ' Out-of-tolerance searches show up in the return value only here, as
            ' CalibrationFailed, after their results have already been saved to the card.
            If ScanAlignGood Then
                CalibratePXIAnd30And2800 = TrackerError.None
            Else
                CalibratePXIAnd30And2800 = TrackerError.CalibrationFailed
            End If
        Catch myException As Exception
            exError = myException
            CalibratePXIAnd30And2800 = TrackerError.SoftwareError
        End Try

    End Function


End Class ' DorrovelTracker
