Imports System.IO
Imports System.Windows.Forms

Imports System.Globalization

Partial Public Class DorrovelTracker

    ''' <summary>
    ''' Runs the verification as one fixed sequence and carries a single pass flag, bPassed, through
    ''' every stage. First it prompts, runs the short check, enables both output ports and logs the
    ''' stored unit details. It then takes a no-signal capture to find the AD centre in iSignatureX
    ''' and iSignatureY. The sine sweep, the ohms sweep and the resistance test all reuse that
    ''' centre, so they must run after it. Each check compares a capture with a stored or fixed
    ''' value under tolerances chosen by bFactory, logging failures to sTestErrors and passes to
    ''' sStatus. A hardware error returns at once with its code kept in iHardwareError, while a
    ''' measured failure only clears bPassed, so every stage still runs and the verify date is
    ''' written only when all of them passed.
    ''' </summary>
    Public Function SelfTest32and3200S(ByRef sTestErrors As TextBox, Optional ByRef sStatus As TextBox = Nothing, Optional ByVal swLogFile As StreamWriter = Nothing, Optional ByVal bFactory As Boolean = False, Optional ByVal bPrompts As Boolean = True) As TrackerError
        Dim i As Integer, iTemp As Integer, l As Integer, m As Integer
        Dim p As Integer, q As Integer, r As Integer, bTemp As Boolean
        Dim dTemp As Double, dTemp2 As Double, dTemp4 As Double
        Dim iADCenter As Integer
        ' Holds one capture of 2000 samples. Every loop below treats indices 0-999 as the X half
        ' and 1000-1999 as the Y half.
        Dim iSignature(1999) As Integer
        Dim iIndex As Integer, iPhaseIndex As Integer, iSineTol As Integer
        Dim sVoltage As Short, sResistanceKey As Short, sFrequencyKey As Short
        Dim iSignatureX As Integer, iSignatureY As Integer, iADOffsetX As Integer, iADOffsetY As Integer
        Dim iMaxX As Integer, iMaxY As Integer
        Dim iMinX As Integer, iMinY As Integer, iGainX As Integer
        Dim iOffsetX As Integer, iOffsetY As Integer, iDifference As Integer, iSelfTestChannel As Integer, bPassed As Boolean
        Dim iTemp1 As Long, iTemp2 As Long
        Dim iVerifyTol As Integer, iVoltageTol As Integer, iFrequencyTol As Integer, iADTol As Integer
        Dim iPhaseTol As Integer, iOffsetPhase As Integer
        Dim sTemp As String = ""
        Dim sTemp2 As String
        Dim sVoltage1 As String
        Dim sVoltage2 As String = ""
        Dim sResistance As String = ""
        Dim sTemp1 As String = ""
        Dim sTemp3 As String
        Dim iTempSignature() As Integer
        Dim rString As TrackerError
        ' Factory runs use the tighter set of limits. All of them are raw AD counts. For example,
        ' the AD offset check allows 60 counts in factory mode and 96 otherwise.
        If bFactory Then
            iVoltageTol = 48
            iVerifyTol = 64
            iFrequencyTol = 96
            iADTol = 96
            iPhaseTol = 60
        Else
            iVoltageTol = 64
            iVerifyTol = 96
            iFrequencyTol = 128
            iADTol = 128
            iPhaseTol = 96
        End If
        ' The prompt needs a results box, so with sTestErrors Nothing no prompt is shown even when
        ' bPrompts is True.
        If sTestErrors IsNot Nothing Then
            If bPrompts = True Then
                If MsgBox("Do not connect board under test.", MsgBoxStyle.OkCancel, "Alignment Verification") = MsgBoxResult.Cancel Then
                    DisplayResultsString(sTestErrors, "Alignment Verification Canceled FAILED***", swLogFile, "", "", "")
                    Return TrackerError.Cancel
                End If
            End If
        End If
        ' Any error from the short check ends the run before either port is enabled.
        rString = CheckForShort()
        If rString <> TrackerError.None Then Return rString
        ' Both port enables must return 0. A nonzero driver code is kept in iHardwareError for the
        ' caller, and the run ends with Hardware, the same pattern used for every driver call
        ' below.
        iIndex = PXIInterface.BananaEnable(False, True, True)
        If iIndex <> 0 Then
            iHardwareError = iIndex
            Return TrackerError.Hardware
        End If
        iIndex = PXIInterface.BNCEnable(False, True, True)
        If iIndex <> 0 Then
            iHardwareError = iIndex
            Return TrackerError.Hardware
        End If

        DisplayResultsString(sTestErrors, "Verification run on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")

        ' Each query refills sTemp1 before it is logged, so the order of these calls is the order
        ' of the log header. A failed query ends the run with that query's own error, before any
        ' capture.
        rString = QuerySerialNumber(sTemp1)
        If rString <> TrackerError.None Then Return rString
        DisplayResultsString(sTestErrors, "Serial Number: " & sTemp1, swLogFile, "", "", "")
        rString = QueryMfgDate(sTemp1)
        If rString <> TrackerError.None Then Return rString
        DisplayResultsString(sTestErrors, "Manufactured Date: " & sTemp1, swLogFile, "", "", "")
        rString = QueryVersion(sTemp1)
        If rString <> TrackerError.None Then Return rString
        DisplayResultsString(sTestErrors, "Versions: " & sTemp1, swLogFile, "", "", "")
        rString = QueryCalDate(sTemp1)
        If rString <> TrackerError.None Then Return rString
        DisplayResultsString(sTestErrors, "Alignment Date: " & sTemp1, swLogFile, "", "", "")
        rString = QueryCalVerifyDate(sTemp1)
        If rString <> TrackerError.None Then Return rString
        DisplayResultsString(sTestErrors, "Previous Verification Date: " & sTemp1, swLogFile, "", "", "")
        rString = QueryMeterDate(sTemp1)
        If rString <> TrackerError.None Then Return rString
        DisplayResultsString(sTestErrors, "Meter/Frequency Verification Date: " & sTemp1, swLogFile, "", "", "")

        ' Runs before any capture and before GetADOffsets, which returns the stored X and Y AD
        ' offsets that the measured centre is checked against.
        PXIInterface.LoadTrimDACSettings()
        PXIInterface.LoadPhaseOffsets()
        CreateADOffsets()

        PXIInterface.GetADOffsets(iADOffsetX, iADOffsetY)

        ' Only Tracker32 runs the power supply test and logs its text. Both branches then take the
        ' same baseline capture, passing 23 as the last argument.
        If ttTracker = TrackerType.Tracker32 Then
            sTemp3 = ""
            bPassed = PowerSupplyTest(sTemp3)
            DisplayResultsString(sTestErrors, sTemp3, swLogFile, "", "", "")
            sTemp3 = ""
            PXIInterface.QuerySignature2000(0, 1000, iSignature, 23)
        Else
            PXIInterface.QuerySignature2000(0, 1000, iSignature, 23)
        End If

        ' Averages each half of the baseline capture. The centre is the signed distance of the
        ' mean below 2048: an X mean of 2000 gives iSignatureX = 48. CInt rounds a .5 result to
        ' the even integer.
        iTemp1 = 0
        iTemp2 = 0
        For i = 0 To 999
            iTemp1 += iSignature(i)
            iTemp2 += iSignature(i + 1000)
        Next i
        iSignatureX = 2048 - CInt(iTemp1 / 1000)
        iSignatureY = 2048 - CInt(iTemp2 / 1000)
        If ttTracker <> TrackerType.Tracker32 Then bPassed = True
        ' The measured centres are checked against the stored offsets by absolute distance, using
        ' iPhaseTol as the limit.
        If Math.Abs(iSignatureX - iADOffsetX) > iPhaseTol Then
            bPassed = False
            DisplayResultsString(sTestErrors, "AD X Offset ", swLogFile, "", "Align " & iADOffsetX & " Val " & iSignatureX & " Difference " & iSignatureX - iADOffsetX & " FAILED***", "")
        Else
            DisplayStatusString(sStatus, "AD X Offset ", swLogFile, "", "Align " & iADOffsetX & " Val " & iSignatureX & " Difference " & iSignatureX - iADOffsetX & " Passed", "")
        End If
        If Math.Abs(iSignatureY - iADOffsetY) > iPhaseTol Then
            bPassed = False
            DisplayResultsString(sTestErrors, "AD Y Offset ", swLogFile, "", "Align " & iADOffsetY & " Val " & iSignatureY & " Difference " & iSignatureY - iADOffsetY & " FAILED***", "")
        Else
            DisplayStatusString(sStatus, "AD Y Offset ", swLogFile, "", "Align " & iADOffsetY & " Val " & iSignatureY & " Difference " & iSignatureY - iADOffsetY & " Passed", "")
        End If
        ' Sweeps all 24 voltage keys. Keys 0-6 divide the parsed voltage by 1 with a sine
        ' tolerance of 16 counts. Keys 7 and above divide it by 7 with a tolerance of 8.
        For sVoltage = 0 To 23
            ConvertToVoltageString(sVoltage, sTemp)
            If sVoltage < 7 Then
                dTemp4 = 1.0
                iSineTol = 16
            Else
                dTemp4 = 7.0
                iSineTol = 8
            End If
            ' Keys 0-3 and 7-9 read the X half at scale 1 with the X centre and capture mode 5.
            ' Every other key reads the Y half from index 1000, scales by 0.3050847457627119, uses
            ' the Y centre and uses capture mode 3.
            If sVoltage < 4 Or (sVoltage > 6 And sVoltage < 10) Then
                iTemp = 5
                iSelfTestChannel = 0
                dTemp2 = 1.0
                bTemp = False
                iADCenter = 2048 - iSignatureX
            Else
                iTemp = 3
                iSelfTestChannel = 1000
                dTemp2 = 0.3050847457627119
                bTemp = True
                iADCenter = 2048 - iSignatureY
            End If
            ' Expected half-amplitude in counts is voltage / divisor * scale * 2048. If sTemp
            ' parses as 2 on a Y key of 7 or above, the result is 2 / 7 * 0.30508 * 2048 ≈ 178.5,
            ' which CInt rounds to 179. InvariantCulture keeps a '.' separator valid under any
            ' system locale.
            iPhaseIndex = CInt((Convert.ToDouble(sTemp, CultureInfo.InvariantCulture) / dTemp4 * dTemp2 / 1.0) * 2048.0)
            ' verify offset to center.
            iDifference = 2048
            ' Fresh copies of the voltage string and the 20K setting are passed each time. A
            ' combination the unit rejects ends the whole run with InvalidRange.
            sTemp2 = sTemp
            sVoltage1 = "20K"
            If SetVoltageResistance(sTemp2, sVoltage1, False, ttTracker = TrackerType.Tracker2800) <> TrackerError.None Then
                Return TrackerError.InvalidRange
            End If
            ' Frequency is set once per voltage key. The second capture below reuses it.
            SetFrequency("200")
            PXIInterface.QuerySignature2000(0, 1000, iSignature, iTemp)
            NormalizeSignature(iSignature)
            ' The min and max start at 0 and 9999 so the first sample replaces both. The same scan
            ' also sums the samples for the mean.
            iMaxX = 0
            iMinX = 9999
            iTemp1 = 0
            For i = 0 + iSelfTestChannel To 999 + iSelfTestChannel
                iTemp = iSignature(i)
                If iTemp > iMaxX Then iMaxX = iTemp
                If iTemp < iMinX Then iMinX = iTemp
                iTemp1 += iSignature(i)
            Next i
            ' The measured half-amplitude is (max - |min|) / 2. For example, max 2300 and min 1800
            ' give 250. The test fails when this differs from the expected value by more than
            ' iSineTol.
            iTemp = CInt((iMaxX - Math.Abs(iMinX)) / 2)
            ' The mean of the same 1000 samples is the offset. It is compared with the centre
            ' chosen for this key, and again a difference over iSineTol fails.
            iOffsetX = CInt(iTemp1 / 1000)
            iDifference = iTemp - iPhaseIndex
            If Math.Abs(iDifference) > iSineTol Then
                bPassed = False
                DisplayResultsString(sTestErrors, "Sine X Verify", swLogFile, sTemp & "V", "Difference = " & iDifference & " FAILED ***", "")
            Else
                DisplayStatusString(sStatus, "Sine X Verify", swLogFile, sTemp & "V", "Difference = " & iDifference & " Passed", "")
            End If
            iDifference = iOffsetX - iADCenter
            If Math.Abs(iDifference) > iSineTol Then
                bPassed = False
                DisplayResultsString(sTestErrors, "Sine X Offset Verify", swLogFile, sTemp & "V", "Difference = " & iDifference & " FAILED ***", "")
            Else
                DisplayStatusString(sStatus, "Sine X Offset Verify", swLogFile, sTemp & "V", "Difference = " & iDifference & " Passed", "")
            End If
            ' verify SIn
            iPhaseIndex = 3200
            iDifference = 2048
            ' The second capture uses mode 0 at the same settings. The full X swing, not halved,
            ' is compared with the fixed target 3200.
            iTemp = 0
            iSelfTestChannel = 0
            sTemp2 = sTemp
            sVoltage1 = "20K"
            If SetVoltageResistance(sTemp2, sVoltage1, False, ttTracker = TrackerType.Tracker2800) <> TrackerError.None Then
                Return TrackerError.InvalidRange
            End If
            PXIInterface.QuerySignature2000(0, 1000, iSignature, iTemp)
            NormalizeSignature(iSignature)
            iMaxX = 0
            iMinX = 9999
            For i = 0 To 999
                iTemp = iSignature(i)
                If iTemp > iMaxX Then iMaxX = iTemp
                If iTemp < iMinX Then iMinX = iTemp
            Next i
            iTemp = iMaxX - Math.Abs(iMinX)
            ' This test fails when the swing misses 3200 by more than iVerifyTol either way.
            iDifference = iPhaseIndex - iTemp
            If Math.Abs(iDifference) > iVerifyTol Then
                bPassed = False
                DisplayResultsString(sTestErrors, "Sine SIn Verify", swLogFile, sTemp & "V", "Difference = " & iDifference & " FAILED***", "")
            Else
                DisplayStatusString(sStatus, "Sine SIn Verify", swLogFile, sTemp & "V", "Difference = " & iDifference & " Passed", "")
            End If
            ' The Y half of the same capture must reach 3200 within iVerifyTol in either
            ' direction, because the absolute difference is used here.
            iMaxY = 0
            iMinY = 9999
            iTemp1 = 0
            For i = 1000 To 1999
                iTemp = iSignature(i)
                If iTemp > iMaxY Then iMaxY = iTemp
                If iTemp < iMinY Then iMinY = iTemp
                iTemp1 += iSignature(i)
            Next i
            iPhaseIndex = 3200
            iTemp = iMaxY - Math.Abs(iMinY)
            iOffsetY = CInt(iTemp1 / 1000)
            iDifference = Math.Abs(iPhaseIndex - iTemp)
            If iDifference > iVerifyTol Then
                bPassed = False
                DisplayResultsString(sTestErrors, "Sine Y Verify", swLogFile, sTemp & "V", "Difference = " & iDifference & " FAILED***", "")
            Else
                DisplayStatusString(sStatus, "Sine Y Verify", swLogFile, sTemp & "V", "Difference = " & iDifference & " Passed", "")
            End If
            ' The Y offset always uses the Y centre and iPhaseTol, whichever half the first
            ' capture of this key read.
            iADCenter = 2048 - iSignatureY
            iDifference = iOffsetY - iADCenter
            If Math.Abs(iDifference) > iPhaseTol Then
                bPassed = False
                DisplayResultsString(sTestErrors, "Sine Y Offset Verify", swLogFile, sTemp & "V", "Difference = " & iDifference & " FAILED ***", "")
            Else
                DisplayStatusString(sStatus, "Sine Y Offset Verify", swLogFile, sTemp & "V", "Difference = " & iDifference & " Passed", "")
            End If
        Next sVoltage
        ' now loop through ohms tests
        For iSelfTestChannel = 0 To 1
            ' Channels 0 and 1 each set a different pair of SetChannel flags and a matching
            ' scanner path. Any driver error ends the run.
            Select Case iSelfTestChannel
                Case 0
                    iIndex = PXIInterface.SetChannel(True, True, False, False)
                    If iIndex <> 0 Then
                        iHardwareError = iIndex
                        Return TrackerError.Hardware
                    End If
                    iIndex = PXIInterface.ScannerEnable(True, False, True)
                    If iIndex <> 0 Then
                        iHardwareError = iIndex
                        Return TrackerError.Hardware
                    End If
                Case 1
                    iIndex = PXIInterface.SetChannel(False, False, True, True)
                    If iIndex <> 0 Then
                        iHardwareError = iIndex
                        Return TrackerError.Hardware
                    End If
                    iIndex = PXIInterface.ScannerEnable(False, True, True)
                    If iIndex <> 0 Then
                        iHardwareError = iIndex
                        Return TrackerError.Hardware
                    End If
                Case Else
                    iIndex = PXIInterface.SetChannel(False, False, False, False)
                    If iIndex <> 0 Then
                        iHardwareError = iIndex
                        Return TrackerError.Hardware
                    End If
            End Select
            ' iDifference is reused here as a counter that picks five voltage keys: 0, 1, 6, 7 and
            ' 14.
            For iDifference = 0 To 4
                Select Case iDifference
                    Case 0
                        sVoltage = 0
                    Case 1
                        sVoltage = 1
                    Case 2
                        sVoltage = 6
                    Case 3
                        sVoltage = 7
                    Case 4
                        sVoltage = 14
                End Select
                ConvertToVoltageString(sVoltage, sTemp)
                ' All 16 resistance keys and 40 frequency keys are tried for each voltage key.
                ' That gives up to 5 × 16 × 40 = 3200 captures per channel, or 6400 for both.
                For sResistanceKey = 0 To 15
                    ConvertToResistanceString(sResistanceKey, sResistance)
                    sTemp2 = sTemp
                    sVoltage1 = sResistance
                    ' Only combinations the unit accepts are swept.
                    If SetVoltageResistance(sTemp2, sVoltage1, False, ttTracker = TrackerType.Tracker2800) = TrackerError.None Then
                        For sFrequencyKey = 0 To 39
                            ConvertToFrequencyString(sFrequencyKey, sVoltage2)
                            ' A rejected frequency is logged as a failure to both boxes. The
                            ' capture and every check below still run at that step.
                            If SetFrequency(sVoltage2) <> TrackerError.None Then
                                bPassed = False
                                DisplayStatusString(sStatus, "Resistance Delta Verify Frequency", swLogFile, "Channel " & Channel(iSelfTestChannel) & " " & sTemp2 & "V " & sVoltage1 & "Ohms " & sVoltage2 & "Hz", " FAILED***", "")
                                DisplayResultsString(sTestErrors, "Resistance Delta Verify Frequency", swLogFile, "Channel " & Channel(iSelfTestChannel) & " " & sTemp2 & "V " & sVoltage1 & "Ohms " & sVoltage2 & "Hz", " FAILED***", "")
                            End If
                            ' A 10 ms pause follows every capture, before the return code is
                            ' checked.
                            iIndex = PXIInterface.QuerySignature2000(0, 1000, iSignature, 0)
                            Threading.Thread.Sleep(10)
                            If iIndex <> 0 Then
                                iHardwareError = iIndex
                                Return TrackerError.Hardware
                            End If
                            ReDim iTempSignature(2000)
                            For i = 0 To 1999
                                iTempSignature(i) = iSignature(i)
                            Next i
                            NormalizeSignature(iSignature)
                            ' Each half is averaged after adding back its AD centre. iOffsetX and
                            ' iOffsetY are checked against the stored q and r below. (offset -
                            ' 2048) then shifts each trace onto the 2048 midpoint.
                            dTemp = 0
                            For i = 0 To 999
                                dTemp += (CDbl(iSignature(i)) + iSignatureX)
                            Next i
                            iOffsetX = CInt(dTemp / 1000)
                            dTemp = 0
                            For i = 1000 To 1999
                                dTemp += (CDbl(iSignature(i)) + iSignatureY)
                            Next i
                            iOffsetY = CInt(dTemp / 1000)
                            ' Models other than Tracker32 scan the recentred trace for extremes.
                            ' The names are swapped: iMaxX and iMaxY collect the minimum, starting
                            ' from 4096, and iMinX and iMinY collect the maximum, starting from 0.
                            If ttTracker <> TrackerType.Tracker32 Then
                                iMaxX = 4096
                                iMinX = 0
                                iMaxY = 4096
                                iMinY = 0
                                For i = 0 To 999
                                    If (iSignature(i) + iSignatureX - (iOffsetX - 2048)) < iMaxX Then
                                        iMaxX = iSignature(i) + iSignatureX - (iOffsetX - 2048)
                                    End If
                                    If (iSignature(i) + iSignatureX - (iOffsetX - 2048)) > iMinX Then
                                        iMinX = iSignature(i) + iSignatureX - (iOffsetX - 2048)
                                    End If
                                    If (iSignature(i + 1000) + iSignatureY - (iOffsetY - 2048)) < iMaxY Then
                                        iMaxY = iSignature(i + 1000) + iSignatureY - (iOffsetY - 2048)
                                    End If
                                    If (iSignature(i + 1000) + iSignatureY - (iOffsetY - 2048)) > iMinY Then
                                        iMinY = iSignature(i + 1000) + iSignatureY - (iOffsetY - 2048)
                                    End If
                                Next i
                                ' iGainX works out to (Y span - X span) / 2. For example, Y
                                ' running 448-3648 (span 3200) and X running 1248-2848 (span 1600)
                                ' give 800. Tracker32 always uses 0.
                                iGainX = CInt((CDbl(iMinY) - CDbl(iMinX) + (CDbl(iMaxX) - CDbl(iMaxY))) / 2)
                            Else
                                iGainX = 0
                            End If
                            ' Each X sample is recentred, and for non-Tracker32 models its
                            ' distance from 2048 is scaled by iGainX / (1600 - iGainX). With
                            ' iGainX 800 the factor is 1, so 2448 becomes 2848. From 1600 up the
                            ' factor is fixed at 1, which avoids dividing by zero or a negative.
                            For i = 0 To 999
                                iTemp = iSignature(i) + iSignatureX - (iOffsetX - 2048)
                                iSignature(i) = iTemp
                                If ttTracker <> TrackerType.Tracker32 Then
                                    If iTemp >= 2048 Then
                                        If iGainX >= 1600 Then
                                            iSignature(i) += CInt(iTemp - 2048)
                                        Else
                                            iSignature(i) += CInt((iTemp - 2048) * (CDbl(iGainX) / (1600 - CDbl(iGainX))))
                                        End If
                                    Else
                                        If iGainX >= 1600 Then
                                            iSignature(i) -= CInt(2048 - iTemp)
                                        Else
                                            iSignature(i) -= CInt((2048 - iTemp) * (CDbl(iGainX) / (1600 - CDbl(iGainX))))
                                        End If
                                    End If
                                Else
                                    ' On Tracker32 only samples at or above 2048 are stretched,
                                    ' doubling their distance from the midpoint. Lower samples are
                                    ' only recentred.
                                    If iTemp >= 2048 Then
                                        iSignature(i) += CInt(iTemp - 2048)
                                    End If
                                End If
                                ' The Y half is recentred only, never stretched.
                                iSignature(i + 1000) += iSignatureY - (iOffsetY - 2048)
                            Next i
                            ' X phase start: if the trace begins below 2043, count forward to the
                            ' first sample at or above 2043. A crossing past 989 wraps negative,
                            ' so 995 becomes -5. The result is shifted by +10, giving 5. If no
                            ' sample reaches 2043 the index resets to 0, giving 10.
                            If iSignature(0) < 2043 Then
                                iTemp = 0
                                While iSignature(iTemp) < 2043
                                    iTemp += 1
                                    If iTemp > 999 Then
                                        iTemp = 0
                                        Exit While
                                    End If
                                End While
                                If iTemp > 989 Then
                                    iTemp = 0 - (1000 - iTemp)
                                End If
                                iPhaseIndex = iTemp + 10
                            Else
                                ' Otherwise count back from 999 to the last sample at or below
                                ' 2043. A crossing at 500 gives 999 - 500 + 10 = 509. A crossing
                                ' at 3 becomes 1006, giving 3. If none is found the index becomes
                                ' 1000, giving 9.
                                iTemp = 999
                                While iSignature(iTemp) > 2043
                                    iTemp -= 1
                                    If iTemp < 0 Then
                                        iTemp = 1000
                                        Exit While
                                    End If
                                End While
                                If iTemp < 10 Then
                                    iTemp = 1009 - iTemp
                                End If
                                iPhaseIndex = 999 - iTemp + 10
                            End If
                            ' The same search on the Y half, indexed from 1000, produces
                            ' iOffsetPhase.
                            If iSignature(1000) < 2043 Then
                                iTemp = 0
                                While iSignature(iTemp + 1000) < 2043
                                    iTemp += 1
                                    If iTemp > 999 Then
                                        iTemp = 0
                                        Exit While
                                    End If
                                End While
                                If iTemp > 989 Then
                                    iTemp = 0 - (1000 - iTemp)
                                End If
                                iOffsetPhase = iTemp + 10
                            Else
                                iTemp = 999
                                While iSignature(iTemp + 1000) > 2043
                                    iTemp -= 1
                                    If iTemp < 0 Then
                                        iTemp = 1000
                                        Exit While
                                    End If
                                End While
                                If iTemp < 10 Then
                                    iTemp = 1009 - iTemp
                                End If
                                iOffsetPhase = 999 - iTemp + 10
                            End If
                            ' Get phase
                            PXIInterface.GetPhaseOffset(iSelfTestChannel, sVoltage, sResistanceKey, sFrequencyKey, l, p, q, r, m)
                            ' GetPhaseOffset fills l, p, q, r and m for this channel, voltage,
                            ' resistance and frequency key. They are checked against the X start,
                            ' Y start, X offset, Y offset and iGainX in that order, each by
                            ' absolute difference within iVerifyTol except m.
                            iTemp = Math.Abs(iPhaseIndex - l)
                            If iTemp > iVerifyTol Then
                                bPassed = False
                                DisplayResultsString(sTestErrors, "Phase H Start Verify", swLogFile, "Channel " & Channel(iSelfTestChannel) & " " & sTemp2 & "V " & sVoltage1 & "Ohms " & sVoltage2 & "Hz", "Align " & l & " Val " & iPhaseIndex & " Tol " & iVerifyTol & " Dif " & iPhaseIndex - l & " FAILED***", "")
                            Else
                                DisplayStatusString(sStatus, "Phase H Start Verify", swLogFile, "Channel " & Channel(iSelfTestChannel) & " " & sTemp2 & "V " & sVoltage1 & "Ohms " & sVoltage2 & "Hz", "Align " & l & " Val " & iPhaseIndex & " Tol " & iVerifyTol & " Dif " & iPhaseIndex - l & " Passed", "")
                            End If
                            iTemp = Math.Abs(iOffsetPhase - p)
                            If iTemp > iVerifyTol Then
                                bPassed = False
                                DisplayResultsString(sTestErrors, "Phase V Start Verify", swLogFile, "Channel " & Channel(iSelfTestChannel) & " " & sTemp2 & "V " & sVoltage1 & "Ohms " & sVoltage2 & "Hz", "Align " & p & " Val " & iOffsetPhase & " Tol " & iVerifyTol & " Dif " & iOffsetPhase - p & " FAILED***", "")
                            Else
                                DisplayStatusString(sStatus, "Phase V Start Verify", swLogFile, "Channel " & Channel(iSelfTestChannel) & " " & sTemp2 & "V " & sVoltage1 & "Ohms " & sVoltage2 & "Hz", "Align " & p & " Val " & iOffsetPhase & " Tol " & iVerifyTol & " Dif " & iOffsetPhase - p & " Passed", "")
                            End If
                            iTemp = Math.Abs(iOffsetX - q)
                            If iTemp > iVerifyTol Then
                                bPassed = False
                                DisplayResultsString(sTestErrors, "Phase X Offset Verify", swLogFile, "Channel " & Channel(iSelfTestChannel) & " " & sTemp2 & "V " & sVoltage1 & "Ohms " & sVoltage2 & "Hz", "Align " & q & " Val " & iOffsetX & " Tol " & iVerifyTol & " Dif " & iOffsetX - q & " FAILED***", "")
                            Else
                                DisplayStatusString(sStatus, "Phase X Offset Verify", swLogFile, "Channel " & Channel(iSelfTestChannel) & " " & sTemp2 & "V " & sVoltage1 & "Ohms " & sVoltage2 & "Hz", "Align " & q & " Val " & iOffsetX & " Tol " & iVerifyTol & " Dif " & iOffsetX - q & " Passed", "")
                            End If
                            iTemp = Math.Abs(iOffsetY - r)
                            If iTemp > iVerifyTol Then
                                bPassed = False
                                DisplayResultsString(sTestErrors, "Phase Y Offset Verify", swLogFile, "Channel " & Channel(iSelfTestChannel) & " " & sTemp2 & "V " & sVoltage1 & "Ohms " & sVoltage2 & "Hz", "Align " & r & " Val " & iOffsetY & " Tol " & iVerifyTol & " Dif " & iOffsetY - r & " FAILED***", "")
                            Else
                                DisplayStatusString(sStatus, "Phase Y Offset Verify", swLogFile, "Channel " & Channel(iSelfTestChannel) & " " & sTemp2 & "V " & sVoltage1 & "Ohms " & sVoltage2 & "Hz", "Align " & r & " Val " & iOffsetY & " Tol " & iVerifyTol & " Dif " & iOffsetY - r & " Passed", "")
                            End If
                            ' The delta check runs only for non-Tracker32 models. Voltage keys
                            ' above 1 use iFrequencyTol and keys 0 and 1 use iADTol. The two hold
                            ' equal values in both modes, so the split changes only the tolerance
                            ' named in the log.
                            If ttTracker <> TrackerType.Tracker32 Then
                                If sVoltage > 1 Then
                                    iTemp = Math.Abs(iGainX - m)
                                    If iTemp > iFrequencyTol Then
                                        bPassed = False
                                        ' Before the main failure line, the first stored sample is
                                        ' logged as an extra data line.
                                        DisplayResultsString(sTestErrors, "Resistance Delta Verify Data", swLogFile, " 0 = " & iSignature(0).ToString, "", "")
                                        DisplayResultsString(sTestErrors, "Resistance Delta Verify", swLogFile, "Channel " & Channel(iSelfTestChannel) & " " & sTemp2 & "V " & sVoltage1 & "[" & sResistance & "] Ohms " & sVoltage2 & "Hz", "Align " & m & " Val " & iGainX & " Tol " & iFrequencyTol & " Dif " & iGainX - m & " FAILED***", "")
                                    Else
                                        DisplayStatusString(sStatus, "Resistance Delta Verify", swLogFile, "Channel " & Channel(iSelfTestChannel) & " " & sTemp2 & "V " & sVoltage1 & "Ohms " & sVoltage2 & "Hz", "Align " & m & " Val " & iGainX & " Tol " & iFrequencyTol & " Dif " & iGainX - m & " Passed", "")
                                    End If
                                Else
                                    iTemp = Math.Abs(iGainX - m)
                                    If iTemp > iADTol Then
                                        bPassed = False
                                        DisplayResultsString(sTestErrors, "Resistance Delta Verify Data", swLogFile, " 0 = " & iSignature(0).ToString, "", "")
                                        DisplayResultsString(sTestErrors, "Resistance Delta Verify", swLogFile, "Channel " & Channel(iSelfTestChannel) & " " & sTemp2 & "V " & sVoltage1 & "[" & sResistance & "] Ohms " & sVoltage2 & "Hz", "Align " & m & " Val " & iGainX & " Tol " & iADTol & " Dif " & iGainX - m & " FAILED***", "")
                                    Else
                                        DisplayStatusString(sStatus, "Resistance Delta Verify", swLogFile, "Channel " & Channel(iSelfTestChannel) & " " & sTemp2 & "V " & sVoltage1 & "Ohms " & sVoltage2 & "Hz", "Align " & m & " Val " & iGainX & " Tol " & iADTol & " Dif " & iGainX - m & " Passed", "")
                                    End If
                                End If
                            End If
                        Next sFrequencyKey
                    ElseIf sVoltage1 = sResistance Then
                        bPassed = False
                        DisplayStatusString(sStatus, "Resistance Delta Verify Voltage Resistance", swLogFile, "Channel " & Channel(iSelfTestChannel) & " " & sTemp2 & "V " & sVoltage1 & "Ohms ", " FAILED***", "")
                        DisplayResultsString(sTestErrors, "Resistance Delta Verify Voltage Resistance", swLogFile, "Channel " & Channel(iSelfTestChannel) & " " & sTemp2 & "V " & sVoltage1 & "Ohms ", " FAILED***", "")
                    End If
                Next sResistanceKey
            Next iDifference
        Next iSelfTestChannel
        ' Channel and scanner are both cleared after the sweeps and before the resistance test.
        ' Any driver error ends the run.
        iIndex = PXIInterface.SetChannel(False, False, False, False)
        If iIndex <> 0 Then
            iHardwareError = iIndex
            Return TrackerError.Hardware
        End If
        iIndex = PXIInterface.ScannerEnable(False, False, False)
        If iIndex <> 0 Then
            iHardwareError = iIndex
            Return TrackerError.Hardware
        End If
        ' The resistance test runs at voltage key 5 and 200 Hz. Tracker2800 skips resistance keys
        ' 1, 4, 7 and 10.
        sVoltage = 5
        ConvertToVoltageString(sVoltage, sTemp)
        SetFrequency("200")
        For sResistanceKey = 0 To 15
            If ttTracker <> TrackerType.Tracker2800 Or sResistanceKey = 0 Or sResistanceKey = 2 Or sResistanceKey = 3 Or sResistanceKey = 5 Or sResistanceKey = 6 Or sResistanceKey = 8 Or sResistanceKey = 9 Or sResistanceKey = 11 Or sResistanceKey = 12 Or sResistanceKey = 13 Or sResistanceKey = 14 Or sResistanceKey = 15 Then
                ' Each key has a fixed expected X peak and a self-test source from 1 to 4. For
                ' example, key 0 expects 3372 from source 4.
                Select Case sResistanceKey
                    Case 0
                        iPhaseIndex = 3372
                        iSelfTestChannel = 4
                    Case 1
                        iPhaseIndex = 3183
                        iSelfTestChannel = 4
                    Case 2
                        iPhaseIndex = 2841
                        iSelfTestChannel = 4
                    Case 3
                        iPhaseIndex = 2576
                        iSelfTestChannel = 4
                    Case 4
                        iPhaseIndex = 3183
                        iSelfTestChannel = 3
                    Case 5
                        iPhaseIndex = 2840
                        iSelfTestChannel = 3
                    Case 6
                        iPhaseIndex = 2574
                        iSelfTestChannel = 3
                    Case 7
                        iPhaseIndex = 3184
                        iSelfTestChannel = 2
                    Case 8
                        iPhaseIndex = 2842
                        iSelfTestChannel = 2
                    Case 9
                        iPhaseIndex = 2576
                        iSelfTestChannel = 2
                    Case 10
                        iPhaseIndex = 3186
                        iSelfTestChannel = 1
                    Case 11
                        iPhaseIndex = 2843
                        iSelfTestChannel = 1
                    Case 12
                        iPhaseIndex = 2576
                        iSelfTestChannel = 1
                    Case 13
                        iPhaseIndex = 2814
                        iSelfTestChannel = 4
                    Case 14
                        iPhaseIndex = 2500
                        iSelfTestChannel = 3
                    Case 15
                        iPhaseIndex = 3084
                        iSelfTestChannel = 1
                    Case Else
                        iSelfTestChannel = 0
                End Select
                ConvertToResistanceString(sResistanceKey, sResistance)
                sTemp2 = sTemp
                sVoltage1 = sResistance
                ' Unlike the sweep, a rejected combination here ends the whole run with
                ' InvalidRange.
                If SetVoltageResistance(sTemp2, sVoltage1, False, ttTracker = TrackerType.Tracker2800) <> TrackerError.None Then
                    Return TrackerError.InvalidRange
                End If
                ' Sources are switched on per key. They are switched off only by SetSelfTest(0,
                ' False) after the loop.
                PXIInterface.SetSelfTest(iSelfTestChannel, True)
                PXIInterface.QuerySignature2000(0, 1000, iSignature, 0)
                NormalizeSignature(iSignature)
                iMaxX = 0
                iMinX = 9999
                For i = 0 To 999
                    iTemp = iSignature(i)
                    If iTemp > iMaxX Then iMaxX = iTemp
                    If iTemp < iMinX Then iMinX = iTemp
                Next i
                ' Only the X peak is checked, by absolute distance within iVoltageTol. For key 0,
                ' a peak of 3430 differs by 58, which fails the factory limit of 48 but passes the
                ' limit of 64.
                iDifference = Math.Abs(iMaxX - iPhaseIndex)
                If iDifference > iVoltageTol Then
                    bPassed = False
                    DisplayResultsString(sTestErrors, "Resistance Test", swLogFile, Voltage(sVoltage).ToString & "V " & sResistance & "Ohms 200Hz Tol = " & iVoltageTol.ToString, "Difference = " & iDifference & " FAILED***", "")
                Else
                    DisplayStatusString(sStatus, "Resistance Test", swLogFile, Voltage(sVoltage) & "V " & sResistance & "Ohms 200Hz Tol = " & iVoltageTol.ToString, "Difference = " & iDifference & " Passed", "")
                End If
            End If
        Next sResistanceKey
        PXIInterface.SetSelfTest(0, False)
        ' perform pulse test below
        If sStatus IsNot Nothing Then
            ' The status box is cleared before the pulse test writes to it.
            sStatus.Text = ""
        End If
        ' PulseTest receives bPassed along with both boxes and the log. A nonzero return ends the
        ' run as a hardware error before any verdict line is written.
        iIndex = PulseTest(sTestErrors, bPassed, sStatus, swLogFile)
        If iIndex <> 0 Then
            iHardwareError = iIndex
            Return TrackerError.Hardware
        End If
        ' A failure from any stage leads here. The results box is re-enabled and SelfTestFailed is
        ' returned without storing a date.
        If bPassed = False Then
            DisplayResultsString(sTestErrors, "Verification FAILED on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")
            If sTestErrors IsNot Nothing Then
                sTestErrors.Enabled = True
            End If
            Return TrackerError.SelfTestFailed
        End If
        ' record verification date
        DisplayResultsString(sTestErrors, "Verification Successfully Complete on " & Now.ToLongDateString & " at " & Now.ToLongTimeString, swLogFile, "", "", "")
        ' The date is stored only after a full pass. In .NET date formats the '/' is replaced by
        ' the current culture's date separator.
        PXIInterface.WriteCalVerifyDate(Format(Today, "MM/dd/yyyy"))
        If sTestErrors IsNot Nothing Then
            sTestErrors.Enabled = True
        End If
        Return TrackerError.None
    End Function

End Class
