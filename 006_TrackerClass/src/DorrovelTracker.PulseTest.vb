Imports System.Threading
Imports System.Windows.Forms


Partial Public Class DorrovelTracker

#Region "Declarations"

#End Region

#Region "Pulse Check Code"

#End Region

#Region "Shorted Check Code"

    ''' <summary>
    ''' Routes one scanner test relay, captures a 1000-sample signature and passes only if both its
    ''' minimum and maximum stay inside a narrow window around 2048. The verdict goes back through
    ''' bPassed and sMessage; the return value reports only hardware or support problems, so a
    ''' failed relay still returns TrackerError.None.
    ''' </summary>
    Private Function TestRelayShortCheck(ByVal iRelayNumber As Integer, _
                                    ByRef sMessage As String, _
                                    ByRef bChannelA As Boolean, _
                                    ByRef bPassed As Boolean) As TrackerError

        Dim i As Integer
        Dim ExtraOffset As Integer

        ' Sized for 2000 samples, but only indices 0 to 999 are requested and scanned below.
        Dim iSignature(1999) As Integer

        ' Cleared first so every early return leaves the caller with a failed result.
        bPassed = False
        Dim iRelayTreeNumber As Integer
        Dim iChannelOffset As Integer
        Dim iVoltageOffset As Integer
        Dim iPosition As Integer
        Dim iMax As Integer
        Dim iMin As Integer
        Dim iTemp As Integer
        Dim iVoltage As Integer

        Dim iX As Integer
        Dim iY As Integer
        Dim ADOffset As Integer
        Dim ADStatic As Integer

        iVoltageOffset = 1
        iRelayTreeNumber = iRelayNumber

        ' Channel A uses offset 0 and B uses 1; the offset shifts the relay number by 40 and picks
        ' the letter "A" or "B" in the message.
        If bChannelA Then
            iChannelOffset = 0
        Else
            iChannelOffset = 1
        End If

        ' Each PXIInterface call returns 0 on success; any other value is copied to iHardwareError
        ' and the method stops with TrackerError.Hardware, leaving the hardware as far as it got.
        iX = PXIInterface.BNCEnable(False, True, True)
        If iX <> 0 Then
            iHardwareError = iX
            Return TrackerError.Hardware
        End If

        Select Case ttTracker

            Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                ' On the 32/3200 family all four channel switches are turned off and the scanner
                ' is enabled on the selected side instead.
                iX = PXIInterface.SetChannel(False, False, False, False)
                If iX <> 0 Then
                    iHardwareError = iX
                    Return TrackerError.Hardware
                End If

                iX = PXIInterface.ScannerEnable(bChannelA, Not bChannelA, True)
                If iX <> 0 Then
                    iHardwareError = iX
                    Return TrackerError.Hardware
                End If

            Case TrackerType.Tracker2800

                If giInterfaceType = 1 Then

                    ' The channel pattern is A, not A, not A, A, so the two sides of the selected
                    ' channel are switched in a crossed way.
                    iX = PXIInterface.SetChannel(bChannelA, Not bChannelA, Not bChannelA, bChannelA)
                    If iX <> 0 Then
                        iHardwareError = iX
                        Return TrackerError.Hardware
                    End If

                    iX = PXIInterface.ScannerEnable(bChannelA, Not bChannelA, True)
                    If iX <> 0 Then
                        iHardwareError = iX
                        Return TrackerError.Hardware
                    End If

                Else
                    iX = PXIInterface.SetChannel(bChannelA, Not bChannelA, Not bChannelA, bChannelA)
                    If iX <> 0 Then
                        iHardwareError = iX
                        Return TrackerError.Hardware
                    End If
                End If

            Case Else
                iX = PXIInterface.SetChannel(bChannelA, Not bChannelA, Not bChannelA, bChannelA)
                If iX <> 0 Then
                    iHardwareError = iX
                    Return TrackerError.Hardware
                End If

        End Select

        ' The physical relay is the tree number plus 40 for channel B, e.g. relay 5 on channel B
        ' drives K45, which is also the number shown in the message.
        iX = PXIInterface.SetScannerTest(iRelayTreeNumber + iChannelOffset * 40)
        If iX <> 0 Then
            iHardwareError = iX
            Return TrackerError.Hardware
        End If

        ' Only Tracker2800 gets a stimulus; every other type returns FunctionNotSupported here
        ' after the channel and scanner relay have already been switched.
        Select Case ttTracker

            Case TrackerType.Tracker2800
                iX = PXIInterface.SetVoltageResistance("0.2", "10", False)
                If iX <> 0 Then
                    iHardwareError = iX
                    Return TrackerError.Hardware
                End If
                ' Half-width of the pass window in AD counts, not volts: 2048 - 160 to 2048 + 160
                ' gives 1888 to 2208.
                iVoltage = 160
            Case Else
                Return TrackerError.FunctionNotSupported
        End Select


        iX = PXIInterface.SetFrequency("200")
        If iX <> 0 Then
            iHardwareError = iX
            Return TrackerError.Hardware
        End If

        ' Captures samples 0 to 1000 with a loop count of 0, filling the first half of iSignature.
        iX = PXIInterface.QuerySignature2000(0, 1000, iSignature, 0)
        If iX <> 0 Then
            iHardwareError = iX
            Return TrackerError.Hardware
        End If

        ' Normalised before the extremes are taken, so the limits below apply to normalised
        ' counts.
        NormalizeSignature(iSignature)

        ' Starting at 0 and 9999 makes the first sample replace both extremes, on the basis that
        ' samples lie within that range.
        iMax = 0
        iMin = 9999
        For i = 0 To 999
            iTemp = iSignature(i)
            If iTemp > iMax Then iMax = iTemp
            If iTemp < iMin Then iMin = iTemp
        Next i

        ' Only ADOffset is added to both extremes, shifting the measured values onto the fixed
        ' window; ADStatic is read but not applied here.
        PXIInterface.GetADOffsets(ADOffset, ADStatic)
        iMax = iMax + ADOffset
        iMin = iMin + ADOffset

        ' Str puts a leading space before a positive number, so the message contains a double
        ' space, e.g. "Test Relay  5 Channel B ( K 45)".
        sMessage = "Test Relay " & Str(iRelayTreeNumber) & " Channel " & Chr(Asc("A") + iChannelOffset)
        sMessage = sMessage & " (K" & Str(iRelayTreeNumber + iChannelOffset * 40) & ") Min(" & 2048 - iVoltage & "-"
        sMessage = sMessage & 2048 + iVoltage & ")=" & iMin & " Max(" & 2048 - iVoltage & "-" & 2048 + iVoltage & ")=" & iMax

        ' Both extremes must fall inside 1888 to 2208 for Tracker2800, e.g. min 1950 and max 2150
        ' passes, while max 2300 fails with the "Shorted Failed***" text.
        If (iMin >= 2048 - iVoltage And iMin <= 2048 + iVoltage) And (iMax >= 2048 - iVoltage And iMax <= 2048 + iVoltage) Then
            sMessage = sMessage & " Passed"
            bPassed = True

        Else
            sMessage = sMessage & " Shorted Failed***"
        End If

        ' Returned whether the relay passed or failed; callers must read bPassed.
        Return TrackerError.None

    End Function

    ''' <summary>
    ''' Same capture and min/max flow as TestRelayShortCheck, but with a 2 V, 1K stimulus and
    ''' separate fixed windows for the minimum and maximum, so the trace must swing between two
    ''' bands rather than stay near the centre. Only Tracker2800 is supported, and the verdict again
    ''' returns through bPassed and sMessage.
    ''' </summary>
    Private Function TestRelayResistorCheck(ByVal iRelayNumber As Integer, _
                                    ByRef sMessage As String, _
                                    ByRef bChannelA As Boolean, _
                                    ByRef bPassed As Boolean) As TrackerError

        Dim i As Integer
        Dim ExtraOffset As Integer

        ' Only the first 1000 entries are requested and scanned.
        Dim iSignature(1999) As Integer

        bPassed = False
        Dim iRelayTreeNumber As Integer
        Dim iChannelOffset As Integer
        Dim iVoltageOffset As Integer
        Dim iPosition As Integer
        Dim iMax As Integer
        Dim iMin As Integer
        Dim iTemp As Integer
        Dim iVoltage As Integer

        Dim iX As Integer
        Dim iY As Integer
        Dim ADOffset As Integer
        Dim ADStatic As Integer

        iVoltageOffset = 1
        iRelayTreeNumber = iRelayNumber

        ' Offset 0 for channel A and 1 for B, used for the relay number and the channel letter as
        ' in the short check.
        If bChannelA Then
            iChannelOffset = 0
        Else
            iChannelOffset = 1
        End If

        iX = PXIInterface.BNCEnable(False, True, True)
        If iX <> 0 Then
            iHardwareError = iX
            Return TrackerError.Hardware
        End If

        Select Case ttTracker

            Case TrackerType.Tracker2800

                If giInterfaceType = 1 Then
                    ' With interface type 1 all four channel switches and both scanner sides are
                    ' turned on regardless of bChannelA, so the channel is then selected only by
                    ' the relay number offset.
                    iX = PXIInterface.SetChannel(True, True, True, True)
                    If iX <> 0 Then
                        iHardwareError = iX
                        Return TrackerError.Hardware
                    End If

                    iX = PXIInterface.ScannerEnable(True, True, True)
                    If iX <> 0 Then
                        iHardwareError = iX
                        Return TrackerError.Hardware
                    End If

                Else

                    ' Other interface types use the same crossed pattern as the short check,
                    ' without a ScannerEnable call.
                    iX = PXIInterface.SetChannel(bChannelA, Not bChannelA, Not bChannelA, bChannelA)
                    If iX <> 0 Then
                        iHardwareError = iX
                        Return TrackerError.Hardware
                    End If

                End If

            ' Unsupported types return after BNCEnable but before the scanner relay is set.
            Case Else
                Return TrackerError.FunctionNotSupported
        End Select

        ' Relay number plus 40 for channel B, e.g. relay 12 on channel B is K52.
        iX = PXIInterface.SetScannerTest(iRelayTreeNumber + iChannelOffset * 40)
        If iX <> 0 Then
            iHardwareError = iX
            Return TrackerError.Hardware
        End If

        iX = PXIInterface.SetVoltageResistance("2", "1K", False)
        If iX <> 0 Then
            iHardwareError = iX
            Return TrackerError.Hardware
        End If

        iX = PXIInterface.SetFrequency("200")
        If iX <> 0 Then
            iHardwareError = iX
            Return TrackerError.Hardware
        End If

        ' First 1000 samples with a loop count of 0, as in the short check.
        iX = PXIInterface.QuerySignature2000(0, 1000, iSignature, 0)
        If iX <> 0 Then
            iHardwareError = iX
            Return TrackerError.Hardware
        End If

        NormalizeSignature(iSignature)

        iMax = 0
        iMin = 9999
        For i = 0 To 999
            iTemp = iSignature(i)
            If iTemp > iMax Then iMax = iTemp
            If iTemp < iMin Then iMin = iTemp
        Next i

        ' Only ADOffset is added to the extremes before the window check.
        PXIInterface.GetADOffsets(ADOffset, ADStatic)
        iMax = iMax + ADOffset
        iMin = iMin + ADOffset

        ' Passes only if the offset-corrected minimum is within 1184 to 1312 and the maximum
        ' within 2784 to 2912, e.g. min 1250 and max 2850 passes, while min 1350 fails even with a
        ' good maximum.
        If (iMin >= 1184 And iMin <= 1312) And (iMax >= 2784 And iMax <= 2912) Then
            sMessage = "Test Relay " & Str(iRelayTreeNumber) & " Channel " & Chr(Asc("A") + iChannelOffset) & " (K" & Str(iRelayTreeNumber + iChannelOffset * 40) & ") Min(1184-1312)=" & iMin & " Max(2784-2912)=" & iMax & " Passed"
            bPassed = True
        Else
            sMessage = "Test Relay " & Str(iRelayTreeNumber) & " Channel " & Chr(Asc("A") + iChannelOffset) & " (K" & Str(iRelayTreeNumber + iChannelOffset * 40) & ") Min(1184-1312)=" & iMin & " Max(2784-2912)=" & iMax & " Shorted Failed***"
        End If

        ' Returned for both pass and fail; the verdict is in bPassed.
        Return TrackerError.None

    End Function

#End Region

#Region "PULSE CHECKS"
    ''' <summary>
    ''' For the 32/3200 family this sweeps two pulse widths (20% and 40%) and pulse levels 0 to 100,
    ''' capturing 2000 samples per level as two 1000-sample groups, G1 and G2. For each group it
    ''' checks the measured width (except at level 0) and the half peak-to-peak voltage. Every
    ''' result goes through DisplayStatusString; failures are also appended to sTestErrors, which
    ''' must therefore be non-null. Settings are restored only if the sweep runs to its end.
    ''' </summary>
    Public Function PulseTest(ByRef sTestErrors As TextBox, _
                              ByRef bPassed As Boolean, _
                              Optional ByRef sStatus As TextBox = Nothing, _
                              Optional ByVal swLogFile As System.IO.StreamWriter = Nothing) As TrackerError


        Dim iADOffset As Integer
        Dim iADStatic As Integer
        Dim Volts As Double
        Dim Tolerance As Double
        Dim bTestF As Boolean
        Dim bTestF1 As Boolean
        Dim bTestF2 As Boolean
        Dim bTestF3 As Boolean
        Dim bPassPulseVoltage As Boolean
        Dim bPassALL As Boolean
        Dim fHigh As Double
        Dim fLow As Double
        Dim fCenterV As Double
        Dim sLogEntry As String = ""
        Dim sMsg1 As String
        Dim sMsg2 As String
        Dim iSignature(0 To 1999) As Integer
        Dim lCP2PV As Long
        Dim lCPTPV As Long
        Dim iPass As Integer
        Dim iCount As Integer
        Dim iLevel As Integer
        Dim i As Integer
        Dim iLoopCount As Integer
        Dim bVal As Boolean
        Dim iPulseWidth As Integer
        Dim iPulseWidthG1 As Integer
        Dim iPulseWidthG2 As Integer
        Dim fPercent As Double
        Dim iPos1 As Integer
        Dim iPos1Center As Integer
        Dim iPos2Start As Integer
        Dim iPos2End As Integer
        Dim iMax As Integer
        Dim iMin As Integer
        Dim iNoOfSignatureLoops As Integer
        Dim iResultsPosition1 As Integer
        Dim iResultsPosition2 As Integer
        Dim iADLevel As Integer
        Dim iCenterLevel As Integer
        Dim iX As Integer
        Dim iP2PPTP As Integer

        Try

            '1. Send V_R_F 20V-100R-10MHz
            '2. Auto Alignment (Noise zero)
            '3. Adjust Pulse voltage to 2V (or 20V for 3200/3500)
            '4. Get measurements
            '5. Send HiZ

            If Not gbInit Then Return TrackerError.NotInit

            ' Starts True, and any failed width or voltage check clears it; it decides the final
            ' PASSED/FAILED message.
            bPassALL = True

            Select Case ttTracker

                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.PXITracker
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.Tracker30
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.Tracker2800
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.TrackerAccess
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    ' The return codes of these setup calls are not checked, unlike those of
                    ' SetPulseLevel and QuerySignature2000 in the loop.
                    PXIInterface.SetVoltageResistance(gVoltage(13), gResistance(6), True)
                    PXIInterface.SetFrequency(gFrequency(18))
                    PXIInterface.SinewaveEnable(True)
                    'Auto level 
                    PXIInterface.GetADOffsets(iADOffset, iADStatic)
                    ' Pass 0 tests a 20% width and pass 1 a 40% width; iP2PPTP is where the
                    ' averaging windows end, starting 10 samples after their start, so they hold
                    ' 180 and 380 samples.
                    For iPass = 0 To 1

                        If iPass = 0 Then
                            iPulseWidth = 20
                            iP2PPTP = 190
                        Else
                            iPulseWidth = 40
                            iP2PPTP = 390
                        End If
                        '3. Adjust Pulse voltage to 2V (or 20V for 3200/3500)
                        PXIInterface.SetPulseMode(True, False, True, True, iPulseWidth)
                        ' The level goes straight to SetPulseLevel and one tenth of it is the
                        ' expected voltage, e.g. level 25 expects 2.5 V; all 101 levels run for
                        ' each width.
                        For iLevel = 0 To 100

                            '4. Get measurements

                            Volts = iLevel / 10
                            ' The voltage must lie within ±0.03 V of the expected value.
                            Tolerance = 0.03
                            bPassPulseVoltage = False
                            ' Below level 20 (2.0 V) the capture uses 7 loops and bVal False; from
                            ' 20 up it uses 15 loops and bVal True. bVal swaps which half of a
                            ' group is the top, picks iADStatic over iADOffset, and is passed to
                            ' PulseADCToVoltage.
                            If iLevel < 20 Then
                                iNoOfSignatureLoops = 7
                                bVal = False
                            Else
                                iNoOfSignatureLoops = 15
                                bVal = True
                            End If

                            ' A failure here returns SetDCLevel at once, so the restore steps
                            ' after the sweep do not run.
                            iX = PXIInterface.SetPulseLevel(iLevel, False)
                            If iX <> 0 Then
                                iHardwareError = iX
                                Return TrackerError.SetDCLevel
                            End If
                            Thread.Sleep(USBANY)
                            ' All 2000 entries are read below, indices 0 to 999 as G1 and 1000 to
                            ' 1999 as G2.
                            iX = PXIInterface.QuerySignature2000(0, 1000, iSignature, iNoOfSignatureLoops)
                            If iX <> 0 Then
                                iHardwareError = iX
                                Return TrackerError.Hardware
                            End If

                            NormalizeSignature(iSignature)
                            ' iCount 0 handles G1 (samples 0 to 999) and iCount 1 handles G2 (1000
                            ' to 1999); every index below is offset by iCount * 1000.
                            For iCount = 0 To 1
                                ' With bVal False the top is averaged from the group start and the
                                ' bottom from its midpoint; bVal True swaps them. E.g. G2, bVal
                                ' False, 20% width averages the top over samples 1011 to 1190.
                                If Not bVal Then
                                    iResultsPosition1 = 0 + (iCount * 1000)
                                    iResultsPosition2 = 500 + (iCount * 1000)
                                    iADLevel = iADOffset
                                Else
                                    iResultsPosition1 = 500 + (iCount * 1000)
                                    iResultsPosition2 = 0 + (iCount * 1000)
                                    iADLevel = iADStatic
                                End If
                                iMax = 0
                                iMin = 9999
                                lCPTPV = 0
                                lCP2PV = 0
                                ' One scan gathers the group's extremes and the two sums: lCPTPV
                                ' for the region at iResultsPosition1 and lCP2PV for the one at
                                ' iResultsPosition2.
                                For i = 0 + (iCount * 1000) To 999 + (iCount * 1000)

                                    If iSignature(i) < iMin Then iMin = iSignature(i)
                                    If iSignature(i) > iMax Then iMax = iSignature(i)

                                    If i > iResultsPosition1 + 10 And _
                                       i <= iResultsPosition1 + iP2PPTP Then
                                        lCPTPV = lCPTPV + iSignature(i)
                                    End If
                                    If i > iResultsPosition2 + 10 And _
                                        i <= iResultsPosition2 + iP2PPTP Then
                                        lCP2PV = lCP2PV + iSignature(i)
                                    End If

                                Next
                                'check ctv VLow and VHigh
                                fHigh = PXIInterface.PulseADCToVoltage(CInt(lCPTPV / (iP2PPTP - 10)), bVal)
                                ' Both sums are divided by the window length (180 or 380) and
                                ' rounded by CInt to an AD count before conversion, so fHigh and
                                ' fLow are average levels, not peaks.
                                fLow = PXIInterface.PulseADCToVoltage(CInt(lCP2PV / (iP2PPTP - 10)), bVal)
                                ' Half the high-low difference is the measured amplitude, e.g.
                                ' fHigh 1.26 and fLow -1.24 give 1.25, compared with Volts below.
                                fCenterV = (fHigh - fLow) / 2
                                '$$ to know the ctv values
                                iCenterLevel = 2048 + iADLevel

                                ' Four flags drive a sequential edge search: each one waits for
                                ' the previous one, so the four positions are found in order
                                ' within a group.
                                bTestF = False
                                bTestF1 = False
                                bTestF2 = False
                                bTestF3 = False

                                iPos1 = 0
                                iPos1Center = 0
                                iPos2Start = 0
                                iPos2End = 0
                                ' The threshold is a quarter of the average top-minus-bottom
                                ' difference in counts, rounded on assignment to Integer, e.g.
                                ' 2600 and 1500 give 275, so edges are taken at iMax - 275 and
                                ' iMin + 275.
                                Dim iTemp4 As Integer
                                'Threshold used to find the pulse edges
                                iTemp4 = ((lCPTPV / (iP2PPTP - 10)) - (lCP2PV / (iP2PPTP - 10))) / 2 * 0.5
                                ' At level 0 there is no edge search, width check or width log;
                                ' only the voltage check runs.
                                If iLevel > 0 Then
                                    ' A stage that never triggers leaves its position at 0, so a
                                    ' missing edge produces a width of 0 or a negative width and
                                    ' fails the range check.
                                    For i = 0 + (iCount * 1000) To 999 + (iCount * 1000)
                                        If Not bVal Then
                                            If Not bTestF Then
                                                'find the first point to go above the top
                                                If iSignature(i) > iMax - iTemp4 Then
                                                    bTestF = True
                                                    iPos1 = i
                                                End If
                                            ElseIf Not bTestF1 Then
                                                'find the first crossing after the top
                                                If iSignature(i) < iMax - iTemp4 Then
                                                    bTestF1 = True
                                                    iPos1Center = i
                                                End If
                                            ElseIf Not bTestF2 Then
                                                'find the start of the bottom
                                                If iSignature(i) < iMin + iTemp4 Then
                                                    bTestF2 = True
                                                    iPos2Start = i
                                                End If
                                            ElseIf Not bTestF3 Then
                                                'find the end of the bottom
                                                If iSignature(i) > iMin + iTemp4 Then
                                                    bTestF3 = True
                                                    iPos2End = i
                                                ElseIf i = 999 + (iCount * 1000) Then
                                                    iPos2End = 1000 + (iCount * 1000)
                                                End If
                                            End If
                                        Else
                                            If Not bTestF Then
                                                'find the first point to go below the bottom
                                                If iSignature(i) < iMin + iTemp4 Then
                                                    bTestF = True
                                                    iPos1 = i
                                                End If
                                            ElseIf Not bTestF1 Then
                                                'find the first crossing after the bottom
                                                If iSignature(i) > iMin + iTemp4 Then
                                                    bTestF1 = True
                                                    iPos1Center = i
                                                End If
                                            ElseIf Not bTestF2 Then
                                                'find the start of the top
                                                If iSignature(i) > iMax - iTemp4 Then
                                                    bTestF2 = True
                                                    iPos2Start = i
                                                End If
                                            ElseIf Not bTestF3 Then
                                                'find the end of the top
                                                If iSignature(i) < iMax - iTemp4 Then
                                                    bTestF3 = True
                                                    iPos2End = i
                                                ElseIf i = 999 + (iCount * 1000) Then
                                                    'pulse does not come back before the end of the signature
                                                    iPos2End = 1000 + (iCount * 1000)
                                                End If
                                            End If
                                        End If
                                    Next i

                                    ' Two widths in samples: the first pulse region from iPos1 to
                                    ' iPos1Center and the opposite region from iPos2Start to
                                    ' iPos2End, logged as Pos and Neg, not to be confused with the
                                    ' G1/G2 groups.
                                    iPulseWidthG1 = iPos1Center - iPos1
                                    iPulseWidthG2 = iPos2End - iPos2Start

                                    ' Converted to percent of the 1000-sample group and rounded
                                    ' back into an Integer, e.g. 203 samples gives 20.3, stored as
                                    ' 20.
                                    iPulseWidthG1 = iPulseWidthG1 / 1000 * 100

                                    iPulseWidthG2 = iPulseWidthG2 / 1000 * 100
                                    ' The mean of the two percentages can end in .5, e.g. 20 and
                                    ' 21 give 20.5.
                                    fPercent = (iPulseWidthG1 + iPulseWidthG2) / 2
                                    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                    If iCount = 0 Then
                                        sLogEntry = "G1 "
                                    Else
                                        sLogEntry = "G2 "
                                    End If

                                    sLogEntry = sLogEntry & "Pos = " & iPulseWidthG1.ToString & _
                                                " Neg = " & iPulseWidthG2.ToString & _
                                                " Start = " & iPos1.ToString & _
                                                " Center = " & iPos1Center.ToString & _
                                                " StartEnd = " & iPos2Start.ToString & _
                                                " End = " & iPos2End.ToString & _
                                                " CV = " & iCenterLevel.ToString

                                    DisplayStatusString(sStatus, sLogEntry, swLogFile, "", "", "")

                                    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                    'generate messages
                                    sMsg2 = "(" & (iPulseWidth - 1).ToString & "% - " & (iPulseWidth + 1).ToString & "%)"
                                    ' The allowed width range is ±1 percentage point, e.g. "(19% -
                                    ' 21%)" for the 20% pass.
                                    If iCount = 0 Then
                                        sMsg1 = "G1 "
                                    Else
                                        sMsg1 = "G2 "
                                    End If
                                    sMsg1 = sMsg1 & "Pulse Width = " & iPulseWidth.ToString & "%  Measured Pulse Width = " & fPercent.ToString & "%"
                                    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                    sLogEntry = sMsg1 & " in " & sMsg2 & " Passed"
                                    ' The bounds are strict, so exactly 19 or 21 passes at 20%; on
                                    ' failure a header line of
                                    ' iADLevel|iMax|iCenterLevel|iMin|iTemp4 is logged, followed
                                    ' by a dump of the whole group.
                                    If Math.Abs(fPercent) < iPulseWidth - 1 Then
                                        sLogEntry = _
                                        iADLevel.ToString & "|" & _
                                        iMax.ToString & "|" & _
                                        iCenterLevel.ToString & "|" & _
                                        iMin.ToString & "|" & _
                                        iTemp4.ToString & "|"
                                        DisplayStatusString(sStatus, sLogEntry, swLogFile, "", "", "")
                                        ' Each of the 100 lines holds 10 samples after their
                                        ' starting index, e.g. iLoopCount 3 in G2 logs samples
                                        ' 1030 to 1039 under "1030||".
                                        For iLoopCount = 0 To 99 Step 1
                                            sLogEntry = (iLoopCount * 10 + iCount * 1000).ToString & "||"
                                            sLogEntry = sLogEntry & iSignature(iLoopCount * 10 + iCount * 1000 + 0).ToString & "|"
                                            sLogEntry = sLogEntry & iSignature(iLoopCount * 10 + iCount * 1000 + 1).ToString & "|"
                                            sLogEntry = sLogEntry & iSignature(iLoopCount * 10 + iCount * 1000 + 2).ToString & "|"
                                            sLogEntry = sLogEntry & iSignature(iLoopCount * 10 + iCount * 1000 + 3).ToString & "|"
                                            sLogEntry = sLogEntry & iSignature(iLoopCount * 10 + iCount * 1000 + 4).ToString & "|"
                                            sLogEntry = sLogEntry & iSignature(iLoopCount * 10 + iCount * 1000 + 5).ToString & "|"
                                            sLogEntry = sLogEntry & iSignature(iLoopCount * 10 + iCount * 1000 + 6).ToString & "|"
                                            sLogEntry = sLogEntry & iSignature(iLoopCount * 10 + iCount * 1000 + 7).ToString & "|"
                                            sLogEntry = sLogEntry & iSignature(iLoopCount * 10 + iCount * 1000 + 8).ToString & "|"
                                            sLogEntry &= iSignature(iLoopCount * 10 + iCount * 1000 + 9).ToString
                                            DisplayStatusString(sStatus, sLogEntry, swLogFile, "", "", "")
                                        Next

                                        'Store PW Fail
                                        sLogEntry = sMsg1 & " < " & sMsg2 & " Failed ***"
                                        ' Appended, not replaced, and repainted with Update so
                                        ' failures show while the sweep is still running.
                                        sTestErrors.Text &= sLogEntry & vbCrLf
                                        sTestErrors.Update()
                                        bPassALL = False

                                    ElseIf Math.Abs(fPercent) > iPulseWidth + 1 Then
                                        ' Above the range gives the same header and dump as below
                                        ' it, then the failure with ">" instead of "<".
                                        sLogEntry = _
                                        iADLevel.ToString & "|" & _
                                        iMax.ToString & "|" & _
                                        iCenterLevel.ToString & "|" & _
                                        iMin.ToString & "|" & _
                                        iTemp4.ToString & "|"
                                        DisplayStatusString(sStatus, sLogEntry, swLogFile, "", "", "")
                                        For iLoopCount = 0 To 99 Step 1
                                            sLogEntry = (iLoopCount * 10 + iCount * 1000).ToString & "||"
                                            sLogEntry = sLogEntry & iSignature(iLoopCount * 10 + iCount * 1000 + 0).ToString & "|"
                                            sLogEntry = sLogEntry & iSignature(iLoopCount * 10 + iCount * 1000 + 1).ToString & "|"
                                            sLogEntry = sLogEntry & iSignature(iLoopCount * 10 + iCount * 1000 + 2).ToString & "|"
                                            sLogEntry = sLogEntry & iSignature(iLoopCount * 10 + iCount * 1000 + 3).ToString & "|"
                                            sLogEntry = sLogEntry & iSignature(iLoopCount * 10 + iCount * 1000 + 4).ToString & "|"
                                            sLogEntry = sLogEntry & iSignature(iLoopCount * 10 + iCount * 1000 + 5).ToString & "|"
                                            sLogEntry = sLogEntry & iSignature(iLoopCount * 10 + iCount * 1000 + 6).ToString & "|"
                                            sLogEntry = sLogEntry & iSignature(iLoopCount * 10 + iCount * 1000 + 7).ToString & "|"
                                            sLogEntry = sLogEntry & iSignature(iLoopCount * 10 + iCount * 1000 + 8).ToString & "|"
                                            sLogEntry &= iSignature(iLoopCount * 10 + iCount * 1000 + 9).ToString
                                            DisplayStatusString(sStatus, sLogEntry, swLogFile, "", "", "")
                                        Next
                                        'Store PW Fail
                                        sLogEntry = sMsg1 & " > " & sMsg2 & " Failed ***"
                                        sTestErrors.Text &= sLogEntry & vbCrLf
                                        sTestErrors.Update()
                                        bPassALL = False
                                    Else
                                        sLogEntry = sMsg1 & " in " & sMsg2 & " Passed"
                                    End If

                                    ' Logs the final width verdict, replacing the Passed text set
                                    ' before the range check.
                                    DisplayStatusString(sStatus, sLogEntry, swLogFile, "", "", "")
                                End If
                                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                sMsg2 = "(" & Format(Volts - Tolerance, "#0.000") & "-" & Format(Volts + Tolerance, "#0.000") & ")"
                                ' The voltage check runs for every group and level, including
                                ' level 0, where its window is -0.030 to 0.030.
                                If iCount = 0 Then
                                    sMsg1 = "G1 "
                                Else
                                    sMsg1 = "G2 "
                                End If
                                sMsg1 = sMsg1 & "Pulse Voltage = " & Volts.ToString & " Measured Voltage = " & Format(fCenterV, "#0.00")
                                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                sLogEntry = sMsg1 & " in " & sMsg2 & " Passed"
                                ' Absolute values are compared, so the sign of the measurement is
                                ' ignored, e.g. Volts 2.5 passes for a magnitude of 2.47 to 2.53,
                                ' and at level 0 only a magnitude above 0.03 fails.
                                If Math.Abs(fCenterV) < Math.Abs(Volts) - Tolerance Then
                                    sLogEntry = sMsg1 & " < " & sMsg2 & " Failed ***"
                                    bPassALL = False
                                ElseIf Math.Abs(fCenterV) > Math.Abs(Volts) + Tolerance Then
                                    sLogEntry = sMsg1 & " > " & sMsg2 & " Failed ***"
                                    bPassALL = False
                                Else
                                    sLogEntry = sMsg1 & " in " & sMsg2 & " Passed"
                                End If
                                DisplayStatusString(sStatus, sLogEntry, swLogFile, "", "", "")


                            Next

                        Next

                    Next


                    ' sStatus gets the verdict as its whole text, replacing the earlier lines, and
                    ' is skipped when Nothing; bPassed is written only on failure, so on a pass it
                    ' keeps the caller's value.
                    If bPassALL Then
                        sLogEntry = "Pulse Alignment PASSED"
                        If sStatus IsNot Nothing Then
                            sStatus.Text = sLogEntry & vbCrLf
                            sStatus.Update()
                        End If
                    Else
                        bPassed = False
                        sLogEntry = "Pulse Alignment FAILED ***"
                        If sStatus IsNot Nothing Then
                            sStatus.Text = sLogEntry & vbCrLf
                            sStatus.Update()
                        End If

                        sTestErrors.Text &= sLogEntry & vbCrLf
                        sTestErrors.Update()
                    End If

                    ' Reached only after the whole sweep: the pulse levels are saved, then the
                    ' starting stimulus is restored with frequency entry 15, pulse mode is turned
                    ' off, the level returns to 0 and the sinewave is disabled.
                    PXIInterface.SavePulseLevels()
                    PXIInterface.SetVoltageResistance(gVoltage(13), gResistance(6), True)
                    PXIInterface.SetFrequency(gFrequency(15))
                    PXIInterface.SetPulseMode(False, True, False, False, 0)
                    ' Unlike the other restore calls, this return code is checked, and a failure
                    ' returns SetDCLevel before the sinewave is disabled.
                    iX = PXIInterface.SetPulseLevel(0, False)
                    If iX <> 0 Then
                        iHardwareError = iX
                        Return TrackerError.SetDCLevel
                    End If
                    PXIInterface.SinewaveEnable(False)

                ' Treated the same as unknown types.
                Case TrackerType.Tracker5100DS
                    Return TrackerError.InvalidTacker

                Case Else
                    Return TrackerError.InvalidTacker

            End Select

            Return TrackerError.None

        Catch ex As Exception

            ' The exception is stored for the caller, and the instrument is left in whatever state
            ' it reached.
            exError = ex
            Return TrackerError.SoftwareError

        End Try

    End Function
   
    ''' <summary>
    ''' Sets up the same stimulus as PulseTest and drives one fixed pulse level, with pulse mode on
    ''' or off according to bOn. The level is iVoltage * 10, the scale PulseTest uses, so iVoltage 2
    ''' sends level 20. Nothing is restored afterwards; the settings stay until another call changes
    ''' them.
    ''' </summary>
    Public Function PulseDC(ByVal bOn As Boolean, _
                            ByVal iVoltage As Integer) As TrackerError

        Dim iADOffset As Integer
        Dim iADStatic As Integer
        Dim sLogEntry As String = ""
        Dim iSignature(0 To 1999) As Integer

        Try

            If Not gbInit Then Return TrackerError.NotInit


            Select Case ttTracker

                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.PXITracker
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.Tracker30
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.Tracker2800
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.TrackerAccess
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    PXIInterface.SetVoltageResistance(gVoltage(13), gResistance(6), True)
                    PXIInterface.SetFrequency(gFrequency(18))
                    PXIInterface.SinewaveEnable(True)
                    ' The offsets are read into locals here but not applied to anything.
                    PXIInterface.GetADOffsets(iADOffset, iADStatic)

                    ' The pulse width argument is 0 and the mode flags differ from PulseTest's
                    ' sweep; only the first flag follows bOn.
                    PXIInterface.SetPulseMode(bOn, True, True, False, 0)
                    ' A failure returns SetDCLevel without copying the code into iHardwareError,
                    ' unlike PulseTest.
                    If PXIInterface.SetPulseLevel(iVoltage * 10, False) <> 0 Then
                        Return TrackerError.SetDCLevel
                    End If

                Case TrackerType.Tracker5100DS
                    Return TrackerError.InvalidTacker


                Case Else
                    Return TrackerError.InvalidTacker

            End Select
            Return TrackerError.None

        Catch ex As Exception

            ' The exception is kept in exError and SoftwareError is returned.
            exError = ex
            Return TrackerError.SoftwareError

        End Try

    End Function

#End Region

End Class
