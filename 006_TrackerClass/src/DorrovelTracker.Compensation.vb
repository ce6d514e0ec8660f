Partial Public Class DorrovelTracker

    ''' <summary>
    ''' Compares sVoltage exactly with each table entry and returns the matching position through
    ''' iVoltageNumber. Text that matches nothing gives 0, the same as the first entry, and the
    ''' function still returns None.
    ''' </summary>
    Public Function ConvertToVoltageNumber(ByVal sVoltage As String, ByRef iVoltageNumber As Short) As TrackerError
        'This function converts from a string representation of a voltage
        'to number representation.  The number representation can be used
        'with other library functions.
        'i.e. 5.3V = 0, 12.9V = 17, etc.
        Try
            If gbInit = False Then
                Return TrackerError.NotInit
            End If

            Select Case ttTracker
                ' With no identified model, control falls through to return None and
                ' iVoltageNumber is left as the caller passed it.
                Case TrackerType.None
                    'Unidentified tracker
                Case TrackerType.ProTrack, TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S
                    Select Case sVoltage
                        Case Voltage(0) : iVoltageNumber = CShort(0)
                        Case Voltage(1) : iVoltageNumber = CShort(1)
                        Case Voltage(2) : iVoltageNumber = CShort(2)
                        Case Voltage(3) : iVoltageNumber = CShort(3)
                        Case Voltage(4) : iVoltageNumber = CShort(4)
                        Case Voltage(5) : iVoltageNumber = CShort(5)
                        Case Voltage(6) : iVoltageNumber = CShort(6)
                        Case Voltage(7) : iVoltageNumber = CShort(7)
                        Case Voltage(8) : iVoltageNumber = CShort(8)
                        Case Voltage(9) : iVoltageNumber = CShort(9)
                        Case Voltage(10) : iVoltageNumber = CShort(10)
                        Case Voltage(11) : iVoltageNumber = CShort(11)
                        Case Voltage(12) : iVoltageNumber = CShort(12)
                        Case Voltage(13) : iVoltageNumber = CShort(13)
                        Case Voltage(14) : iVoltageNumber = CShort(14)
                        Case Voltage(15) : iVoltageNumber = CShort(15)
                        Case Voltage(16) : iVoltageNumber = CShort(16)
                        Case Voltage(17) : iVoltageNumber = CShort(17)
                        Case Voltage(18) : iVoltageNumber = CShort(18)
                        Case Voltage(19) : iVoltageNumber = CShort(19)
                        Case Voltage(20) : iVoltageNumber = CShort(20)
                        Case Voltage(21) : iVoltageNumber = CShort(21)
                        Case Voltage(22) : iVoltageNumber = CShort(22)
                        Case Voltage(23) : iVoltageNumber = CShort(23)
                        Case Else
                            iVoltageNumber = CShort(0)
                    End Select
                Case TrackerType.Tracker3200SHV
                    Select Case sVoltage
                        Case VoltageHV(0) : iVoltageNumber = CShort(0)
                        Case VoltageHV(1) : iVoltageNumber = CShort(1)
                        Case VoltageHV(2) : iVoltageNumber = CShort(2)
                        Case VoltageHV(3) : iVoltageNumber = CShort(3)
                        Case VoltageHV(4) : iVoltageNumber = CShort(4)
                        Case VoltageHV(5) : iVoltageNumber = CShort(5)
                        Case VoltageHV(6) : iVoltageNumber = CShort(6)
                        Case VoltageHV(7) : iVoltageNumber = CShort(7)
                        Case VoltageHV(8) : iVoltageNumber = CShort(8)
                        Case VoltageHV(9) : iVoltageNumber = CShort(9)
                        Case VoltageHV(10) : iVoltageNumber = CShort(10)
                        Case VoltageHV(11) : iVoltageNumber = CShort(11)
                        Case VoltageHV(12) : iVoltageNumber = CShort(12)
                        Case VoltageHV(13) : iVoltageNumber = CShort(13)
                        Case VoltageHV(14) : iVoltageNumber = CShort(14)
                        Case VoltageHV(15) : iVoltageNumber = CShort(15)
                        Case VoltageHV(16) : iVoltageNumber = CShort(16)
                        Case VoltageHV(17) : iVoltageNumber = CShort(17)
                        Case VoltageHV(18) : iVoltageNumber = CShort(18)
                        Case VoltageHV(19) : iVoltageNumber = CShort(19)
                        Case VoltageHV(20) : iVoltageNumber = CShort(20)
                        Case VoltageHV(21) : iVoltageNumber = CShort(21)
                        Case VoltageHV(22) : iVoltageNumber = CShort(22)
                        Case VoltageHV(23) : iVoltageNumber = CShort(23)
                        Case VoltageHV(24) : iVoltageNumber = CShort(24)
                        Case VoltageHV(25) : iVoltageNumber = CShort(25)
                        Case VoltageHV(26) : iVoltageNumber = CShort(26)
                        Case VoltageHV(27) : iVoltageNumber = CShort(27)
                        Case VoltageHV(28) : iVoltageNumber = CShort(28)
                        Case VoltageHV(29) : iVoltageNumber = CShort(29)
                        Case VoltageHV(30) : iVoltageNumber = CShort(30)
                        Case VoltageHV(31) : iVoltageNumber = CShort(31)
                        Case VoltageHV(32) : iVoltageNumber = CShort(32)
                        Case VoltageHV(33) : iVoltageNumber = CShort(33)
                        Case VoltageHV(34) : iVoltageNumber = CShort(34)
                        Case VoltageHV(35) : iVoltageNumber = CShort(35)
                        Case VoltageHV(36) : iVoltageNumber = CShort(36)
                        Case VoltageHV(37) : iVoltageNumber = CShort(37)
                        Case VoltageHV(38) : iVoltageNumber = CShort(38)
                        Case VoltageHV(39) : iVoltageNumber = CShort(39)
                        Case Else
                            iVoltageNumber = CShort(0)
                    End Select
                Case TrackerType.Tracker5100DS
                    ' The 5100DS has no voltage table here, so the call is refused before
                    ' iVoltageNumber is written.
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
    ''' Reads the table entry at iVoltageNumber directly: 17 gives Voltage(17) on a standard model.
    ''' A negative number, or one past the end of the table, throws; the Catch keeps it in exError
    ''' and returns SoftwareError.
    ''' </summary>
    Public Function ConvertToVoltageString(ByVal iVoltageNumber As Short, ByRef sVoltage As String) As TrackerError
        'This function converts a voltage from a number representation
        'to a string representation.
        'i.e. 0 = 5.3V, 17 = 12.9V, etc.
        Try
            If gbInit = False Then
                Return TrackerError.NotInit
            End If

            Select Case ttTracker
                Case TrackerType.None
                    ' Unlike ConvertToVoltageNumber, an unidentified model is reported here as
                    ' FunctionNotSupported. The output string is left unchanged.
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack, TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S
                    sVoltage = Voltage(iVoltageNumber)
                Case TrackerType.Tracker3200SHV
                    sVoltage = VoltageHV(iVoltageNumber)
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
    ''' Points 0 to 99 of baSignature are the curve, and each point's stored difference goes 100
    ''' places above it. Values 0 and 3 of iFixRange return at once. For 9, the function may first
    ''' splice in the 5100DS reference. Next, each half of the curve is scanned for the first slope
    ''' break before its centre and the last break after it. When bFilter is set and enough breaks
    ''' are found, that span is rebuilt as a sine ramp and the differences are rewritten.
    ''' </summary>
    Public Function ProTrackSignatureFix(ByRef baSignature As Byte(), ByVal iFixRange As Short, ByVal bFilter As Boolean) As TrackerError
        'baSignature refers to the signature data that needs to be filtered.
        'iFixRange represents the range of frequencies that used the old library.
        'When the new library is the acquisition library there's a discontinuation
        'point at 4440 Hz based on the software decision to continue using the same
        'library for a certain range of frequencies.
        '-Range Settings
        'iFixRange = 0 -> Signature acquired with LIB1
        'iFixRange = 3 -> Signature acquired with LIB2
        'iFixRange = 9 -> Signature acquired with LIB3
        'bFilter = True -> Filter enabled
        'bFilter = False -> Filter disabled
        'When filtering use Sin function

        Dim baAnalyzed(5) As Byte
        Dim bFilterEnable As Boolean 'When the corrections are made the correction is true (first check point).
        ' Set once more than four slope breaks have been seen after the centre of the current
        ' half; the ramp is written only then.
        Dim bMidFound As Boolean
        Dim bUpFlat As Boolean
        ' Starts as the first break before the centre. It is later moved one point outward and
        ' becomes the start of the ramp.
        Dim iEdge As Integer
        ' Ends as the last break after the centre. It is later moved one point outward and becomes
        ' the end of the ramp.
        Dim iMid As Integer
        Dim iVar As Integer
        Dim iCount As Byte
        ' Difference byte for the upper part of the buffer; a value outside 0 to 255, before
        ' clamping, throws and ends in SoftwareError.
        Dim iVss As Byte
        Dim iStart As Integer
        Dim dSlope As Double
        Dim iFlat As Integer
        Dim iLimit As Integer
        Dim iUp As Byte
        Dim iDn As Byte
        Dim iLowLV As Integer
        Dim iUpLV As Integer

        Try
            If gbInit = False Then
                Return TrackerError.NotInit
            End If

            bFilterEnable = False
            bMidFound = False
            bUpFlat = False
            If iFixRange = 0 Then
                Return TrackerError.None 'Nothing to fix the library used before the library change-over point
            End If
            If iFixRange = 3 Then
                Return TrackerError.None 'Nothing to fix the library used before the old library change-over point
            End If

            ' The splice runs only for LIB3 signatures and happens before the slope analysis, so
            ' that analysis sees the spliced data.
            If iFixRange = 9 Then
                'Analyse the first 50 datapoints comparing with baDiodeDataProTrack.
                'If the data is beyond the limit it will be replaced with baDiodeData5100DS data only for the points not needing correction.
                Dim iCrvPnt As Byte = 0
                ' 101 serves as the "not found" marker, because no scanned index can reach it.
                Dim iFirst As Integer = 101
                Dim iLast As Integer = 101 '101 Max of 100
                ' Starts at 128 so that only points within tolerance can lower it; the splice
                ' needs the lowest such point to stay above 73.
                Dim iLowest As Integer = 128

                ' Only the first 50 points are examined, even though the counter runs up to
                ' USBANY.
                Do While iCrvPnt < USBANY
                    If iCrvPnt < 50 Then 'Step of 30Hz
                        ' Both values are widened to Short before subtracting, so a point below
                        ' the reference gives a negative difference instead of a Byte overflow.
                        If Math.Abs(CShort(baSignature(iCrvPnt)) - CShort(baDiodeDataProTrack(iCrvPnt))) > 4 Then
                            If iFirst = 101 Then iFirst = iCrvPnt
                            iLast = iCrvPnt
                        Else
                            If baSignature(iCrvPnt) < iLowest Then
                                iLowest = baSignature(iCrvPnt)
                            End If
                        End If
                    End If
                    iCrvPnt += 1
                Loop

                ' The splice happens only when the deviations lie inside points 9 to 41, or there
                ' are none, and the matching points never went down to 73. For example, iFirst 12,
                ' iLast 30, iLowest 80 passes, while iFirst 5 fails.
                If ((iFirst > 8 And iLast < 42) Or iFirst = 101) And iLowest > 73 Then
                    iCrvPnt = 0
                    ' The counter is raised before it is used, so point 0 is never changed and
                    ' point 51 is the last one written.
                    Do While iCrvPnt < 51
                        iCrvPnt += 1
                        ' Points before the first deviation take the 5100DS values; with no
                        ' deviation at all (iFirst 101), every point from 1 to 51 does.
                        If iCrvPnt < iFirst Then baSignature(iCrvPnt) = baDiodeData5100DS(iCrvPnt)
                        ' Joins the kept stretch to the reference by averaging the last deviating
                        ' point with the reference value two points further on. CByte rounds the
                        ' half: 120 and 131 give 125.5, stored as 126.
                        If iCrvPnt = iLast + 1 Then baSignature(iCrvPnt) = CByte((CInt(baSignature(iLast)) + baDiodeData5100DS(iCrvPnt + 1)) / 2)
                        If iCrvPnt > iLast + 1 Then baSignature(iCrvPnt) = baDiodeData5100DS(iCrvPnt)
                        ' At point 50, index 51 still holds its acquired value, because it is
                        ' overwritten only on the next pass.
                        If iCrvPnt = 50 Then baSignature(iCrvPnt) = CByte((CInt(baSignature(iCrvPnt - 1)) + baSignature(iCrvPnt + 1)) / 2) 'Speed steps must be before 5100DS 100hz step
                    Loop
                End If

            End If

            ' Row of baP1sine_data used for the stored differences in both halves.
            If iFixRange = 9 Then
                iStart = 0
            Else
                iStart = iFixRange
            End If

            baAnalyzed(0) = 0
            baAnalyzed(1) = 0
            baAnalyzed(2) = 0
            baAnalyzed(3) = 0
            baAnalyzed(4) = 0
            ' Each pass covers 50 points: 0 to 49, where the curve rises, then 50 to 99, where
            ' every comparison is mirrored for a falling curve.
            For iVar = 0 To 1 'Analyze the first half and then the second half

                iEdge = -1 'Edge one before the transition point
                iMid = -1 'Edge one after the transition point
                bMidFound = False
                iUp = 127
                iDn = 127
                iFlat = 0
                ' The scan covers points 3 to 46 of the half, so the look-backs and look-aheads of
                ' two points stay inside it.
                iLimit = 0

                'Analyze the signature for the first 50 points
                For iCount = 3 + (50 * iVar) To 46 + (50 * iVar)
                    If iVar = 0 Then 'First Half analyzed
                        If baSignature(iCount) >= iUp Then
                            iDn = iUp
                            iUp = baSignature(iCount)
                        ElseIf baSignature(iCount) > iDn Then
                            iDn = baSignature(iCount)
                        End If
                    Else 'Second Half analyzed
                        If baSignature(iCount) <= iUp Then
                            iDn = iUp
                            iUp = baSignature(iCount)
                        ElseIf baSignature(iCount) < iDn Then
                            iDn = baSignature(iCount)
                        End If
                    End If
                    ' Before the centre (point 25 or 75), only the first point whose step breaks
                    ' from the previous step is recorded.
                    If iCount < (25 + (50 * iVar)) Then 'Changes its aprroaching from down to the middle as position found.
                        If iVar = 0 Then
                            ' For example, with points 100, 102, 106 the step of 4 exceeds the
                            ' earlier step of 2 plus 1, so the edge is at the third point. A drop
                            ' of more than 2 counts also marks it.
                            If CInt(baSignature(iCount)) - baSignature(iCount - 1) > CInt(baSignature(iCount - 1)) - baSignature(iCount - 2) + 1 AndAlso iEdge = -1 Then
                                iEdge = iCount
                            End If
                            If CInt(baSignature(iCount)) - baSignature(iCount - 1) < -2 AndAlso iEdge = -1 Then
                                iEdge = iCount
                            End If
                        Else
                            ' Same two tests with the sign reversed, for the falling second half.
                            If CInt(baSignature(iCount - 2)) - baSignature(iCount - 1) > CInt(baSignature(iCount - 1)) - baSignature(iCount) + 1 AndAlso iEdge = -1 Then
                                iEdge = iCount
                            End If
                            If CInt(baSignature(iCount - 1)) - baSignature(iCount) < -2 AndAlso iEdge = -1 Then
                                iEdge = iCount
                            End If
                        End If
                    End If

                    ' After the centre, every break is recorded, so iMid ends at the last one and
                    ' iFlat counts them all; the centre point itself is in neither test.
                    If iCount > (25 + (50 * iVar)) Then 'Changes its aprroaching from up to the middle as start positon found only if it was not set before.
                        If iVar = 0 Then
                            ' Looks two points ahead, so the last point read is 48, or 98 in the
                            ' second half.
                            If CInt(baSignature(iCount)) - baSignature(iCount + 1) > CInt(baSignature(iCount + 1)) - baSignature(iCount + 2) + 1 Then
                                iMid = iCount
                                iFlat += 1
                            End If
                            If CInt(baSignature(iCount)) - baSignature(iCount + 1) < -2 Then
                                iMid = iCount
                                iFlat += 1
                            End If
                        Else
                            If CInt(baSignature(iCount + 2)) - baSignature(iCount + 1) > CInt(baSignature(iCount + 1)) - baSignature(iCount) + 1 Then
                                iMid = iCount
                                iFlat += 1
                            End If
                            If CInt(baSignature(iCount + 1)) - baSignature(iCount) < -2 Then
                                iMid = iCount
                                iFlat += 1
                            End If
                        End If
                    End If
                    ' More than four breaks after the centre make this half eligible for the ramp.
                    If iFlat > 4 Then
                        bMidFound = True
                    End If
                Next
                ' Moves the edge one point before the break and the middle one point past it; the
                ' values there become the start and end levels of the ramp. If no edge was marked,
                ' the rest of this half is skipped.
                If iEdge = -1 Then Continue For
                iEdge -= 1
                iLowLV = baSignature(iEdge)
                iMid += 1
                iUpLV = baSignature(iMid)

                ' The ramp needs bFilter, more than four breaks after the centre, and a span of
                ' more than 5 points.
                If bFilter = True And bMidFound = True And (iMid - iEdge) > 5 Then

                    'Calculate the average value
                    Dim lSum As Long = 0
                    ' iLimit is the sum of the iMid−iEdge+1 points divided by iMid−iEdge, so it
                    ' sits slightly above their mean: 31 points from 10 to 40 summing to 3100 give
                    ' 3100/30, stored as 103.
                    For iCount = iEdge To iMid
                        lSum += baSignature(iCount)
                    Next
                    If (iMid - iEdge) < 0 Then
                        iLimit = 0
                    Else
                        iLimit = CInt(lSum / (iMid - iEdge))
                    End If

                    'Replace part of the signature to smooth it.
                    If (50 + (100 * iVar) - iMid) >= iEdge Then
                        ' In the first half this centres the window on point 25, using the farther
                        ' of the two bounds. Edge 10 with middle 35 gives 50−35 = 15 ≥ 10, so iMid
                        ' becomes 40; edge 20 with middle 35 takes the other branch, and iEdge
                        ' becomes 15.
                        iMid = 50 + (100 * iVar) - iEdge
                        iUpLV = baSignature(iMid)
                    Else
                        iEdge = 50 + (100 * iVar) - iMid
                        iLowLV = baSignature(iEdge)
                    End If

                    ' The ramp is written only when each bound lies on its own side of the centre,
                    ' at least two points away from it.
                    If iEdge <> -1 And iMid <> -1 And iEdge < (24 + iVar * 50) And iMid > (26 + iVar * 50) Then


                        ' Every point of the half gets its stored difference rewritten, not only
                        ' the points inside the ramp.
                        For iCount = 0 + (iVar * 50) To 49 + (iVar * 50)
                            'Replace data as oscillation data
                            If iCount >= iEdge And iCount <= iMid Then
                                If (25 + (50 * iVar)) - iEdge = 0 Then
                                    dSlope = 1
                                Else
                                    ' A quarter sine rises from iLowLV at the edge to iLimit at
                                    ' the centre. Past the centre the argument goes beyond π/2, so
                                    ' the ramp falls back. For edge 10 and point 15, sin(5/15 ×
                                    ' π/2) = 0.5, which is halfway between iLowLV and iLimit.
                                    dSlope = Math.Sin(((iCount - iEdge) / (25 + (50 * iVar) - iEdge)) * 1.5707963)
                                End If
                                ' A ramp value outside 0 to 255 makes CByte throw, which ends in
                                ' SoftwareError.
                                baSignature(iCount) = CByte(iLowLV + ((iLimit - iLowLV) * dSlope))
                            End If

                            'Adapt the data for reconstruction next time.
                            iVss = (baP1sine_data(iStart, iCount) - baSignature(iCount)) + 128
                            ' iVss is the reference sine point minus the corrected point, plus
                            ' 128. The first half keeps only values above 128 and the second half
                            ' only values below it; all others become 128. For example, reference
                            ' 140 and point 130 give 138, which is kept in the first half and set
                            ' to 128 in the second.
                            If iVar = 0 Then 'First Half set
                                If iVss > 128 Then
                                    iVss = iVss
                                Else
                                    iVss = 128
                                End If
                            Else 'Second half
                                If iVss < 128 Then
                                    iVss = iVss
                                Else
                                    iVss = 128
                                End If
                            End If
                            ' The difference is stored 100 places above its point.
                            baSignature(iCount + USBANY) = iVss
                        Next

                        'Adapt edge data
                        baSignature(iEdge - 1) = CByte((CInt(baSignature(iEdge - 2)) + baSignature(iEdge)) / 2)
                        ' The point just before the ramp has been replaced by the mean of its two
                        ' neighbours; its stored difference is then recomputed with the same
                        ' clamping. This needs iEdge to be at least 2.
                        iVss = (baP1sine_data(iStart, iEdge - 2) - baSignature(iEdge - 1)) + 128
                        If iVar = 0 Then 'First Half set
                            If iVss > 128 Then
                                iVss = iVss
                            Else
                                iVss = 128
                            End If
                        Else 'Second half
                            If iVss < 128 Then
                                iVss = iVss
                            Else
                                iVss = 128
                            End If
                        End If
                        baSignature(iEdge - 1 + USBANY) = iVss


                        'Adapt middle data
                        baSignature(iMid + 1) = CByte((CInt(baSignature(iMid)) + baSignature(iMid + 2)) / 2)
                        ' The point just after the ramp is handled the same way: it is averaged
                        ' from its neighbours and its difference is recomputed and clamped.
                        iVss = (baP1sine_data(iStart, iMid) - baSignature(iMid + 1)) + 128
                        If iVar = 0 Then 'First Half set
                            If iVss > 128 Then
                                iVss = iVss
                            Else
                                iVss = 128
                            End If
                        Else 'Second half
                            If iVss < 128 Then
                                iVss = iVss
                            Else
                                iVss = 128
                            End If
                        End If
                        baSignature(iMid + 1 + USBANY) = iVss
                        bFilterEnable = True

                    End If
                End If
            Next iVar

            Return TrackerError.None
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Reads the text file line by line. Each non-empty line skips its first two comma-separated
    ''' fields and stores the next twelve numbers as bytes at consecutive table positions. One line
    ''' therefore fills the 12-byte resistance group that the Get functions index within a 192-byte
    ''' frequency block.
    ''' </summary>
    Public Function LoadCompensationTable(ByVal sLoopCompFilename As String) As TrackerError
        'All compensation values can be changed in real-time, including
        'these loop compensation values.  This function allows you to
        'load new loop compensation values into the tracker in real-time
        'from any text file that is saved in the same format as the
        'output of the TRFMAKEAPP utility for making new LoopComp.bin
        'files.
        'For each voltage, frequency, and resistance there is one set
        'of compensation values.  The values are: CompDelay(10ns per bit),
        'Xsel, Ysel, and CompPhase.
        Dim iVoltage As Integer = 0
        Dim iFrequency As Integer = 0
        Dim iByteCount As Integer

        Try
            If gbInit = False Then
                Return TrackerError.NotInit
            End If

            'Parse from text file
            iByteCount = FreeFile()
            ' iByteCount holds the file number returned by FreeFile, not a count.
            FileOpen(iByteCount, sLoopCompFilename, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Dim sLine As String
            ' Reading ends at the end of the file, or once more than 7988 values have been stored;
            ' a line that starts below that limit still writes all twelve of its values.
            Do
                Dim iStart As Integer
                Dim iStop As Integer

                sLine = LineInput(iByteCount)

                ' Empty lines are skipped without moving the table position.
                If sLine <> "" Then
                    iStop = InStr(1, sLine, ",")
                    iStart = iStop
                    ' After these three searches, iStart is at the second comma and iStop at the
                    ' third, so the first value read is the third field.
                    iStop = InStr(iStart + 1, sLine, ",")
                    iStart = iStop
                    iStop = InStr(iStart + 1, sLine, ",")
                    For iVoltage = 0 To 10
                        ' Val reads the leading number of the field. CByte throws for a value
                        ' outside 0 to 255, and Mid throws when a missing comma makes the length
                        ' negative; both end in SoftwareError.
                        baLoopCompensation(iFrequency) = CByte(Val(Mid(sLine, iStart + 1, iStop - (iStart + 1))))
                        iFrequency += 1
                        iStart = iStop
                        iStop = InStr(iStart + 1, sLine, ",")
                    Next iVoltage
                    ' The twelfth value runs from the last comma to the end of the line.
                    iStop = Len(sLine)
                    baLoopCompensation(iFrequency) = CByte(Val(Mid(sLine, iStart + 1, iStop - iStart)))
                    iFrequency += 1
                End If
            Loop Until iFrequency > 7988 Or EOF(iByteCount)
            FileClose(iByteCount)

            Return TrackerError.None
        Catch ex As Exception
            If iByteCount > 0 Then FileClose(iByteCount)
            exError = ex
            Return TrackerError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Returns offset 2 of the 4-value group for this frequency, resistance and voltage range. It
    ''' gives -1 when not initialised or on an exception such as an index past the table, and 0 when
    ''' any argument is negative. For example, frequency 2, resistance 3, voltage 7 (range 1) reads
    ''' 2×192 + 3×12 + 1×4 + 2 = 426.
    ''' </summary>
    Private Function GetCompensationShift(ByVal iResistanceNumber As Short, ByVal iVoltageNumber As Short, ByVal iFrequencyNumber As Short) As Short
        Try
            If gbInit = False Then
                Return -1
            End If

            If iResistanceNumber < 0 Or iVoltageNumber < 0 Or iFrequencyNumber < 0 Then
                Return 0
            Else
                'Else convert the iVoltageNumber into 1 of 3 tables.
                Dim iVoltageRange As Integer
                ' Voltage numbers 1 to 5, 6 to 13 and 14 to 23 map to ranges 0, 1 and 2; 0, or
                ' anything above 23, leaves the range at its default of 0.
                If iVoltageNumber > 0 And iVoltageNumber <= 5 Then
                    iVoltageRange = 0
                ElseIf iVoltageNumber >= 6 And iVoltageNumber <= 13 Then
                    iVoltageRange = 1
                ElseIf iVoltageNumber >= 14 And iVoltageNumber <= 23 Then
                    iVoltageRange = 2
                End If

                Return baLoopCompensation(iFrequencyNumber * 16 * 3 * 4 + _
                  iResistanceNumber * 3 * 4 + iVoltageRange * 4 + 2)
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Same lookup as GetCompensationShift, but it reads offset 1 of the group.
    ''' </summary>
    Private Function GetCompensationPhase(ByVal iResistanceNumber As Short, ByVal iVoltageNumber As Short, ByVal iFrequencyNumber As Short) As Short
        Try
            If gbInit = False Then
                Return -1
            End If

            If iResistanceNumber < 0 Or iVoltageNumber < 0 Or iFrequencyNumber < 0 Then
                Return 0
            Else
                'Else convert the iVoltageNumber into 1 of 3 tables.
                Dim iVoltageRange As Integer
                If iVoltageNumber > 0 And iVoltageNumber <= 5 Then
                    iVoltageRange = 0
                ElseIf iVoltageNumber >= 6 And iVoltageNumber <= 13 Then
                    iVoltageRange = 1
                ElseIf iVoltageNumber >= 14 And iVoltageNumber <= 23 Then
                    iVoltageRange = 2
                End If

                Return baLoopCompensation(iFrequencyNumber * 16 * 3 * 4 + _
                  iResistanceNumber * 3 * 4 + iVoltageRange * 4 + 1)
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Same lookup as GetCompensationShift, but it reads offset 0 of the group.
    ''' </summary>
    Private Function GetCompensationYSel(ByVal iResistanceNumber As Short, ByVal iVoltageNumber As Short, ByVal iFrequencyNumber As Short) As Short
        Try
            If gbInit = False Then
                Return -1
            End If

            If iResistanceNumber < 0 Or iVoltageNumber < 0 Or iFrequencyNumber < 0 Then
                Return 0
            Else
                'Else convert the iVoltageNumber into 1 of 3 tables.
                Dim iVoltageRange As Integer
                If iVoltageNumber > 0 And iVoltageNumber <= 5 Then
                    iVoltageRange = 0
                ElseIf iVoltageNumber >= 6 And iVoltageNumber <= 13 Then
                    iVoltageRange = 1
                ElseIf iVoltageNumber >= 14 And iVoltageNumber <= 23 Then
                    iVoltageRange = 2
                End If

                Return baLoopCompensation(iFrequencyNumber * 16 * 3 * 4 + _
                  iResistanceNumber * 3 * 4 + iVoltageRange * 4 + 0)
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Reads offset 3 of the group and multiplies it by 10, so a stored 255 becomes 2550, which
    ''' still fits in a Short.
    ''' </summary>
    Private Function GetCompensationDelay(ByVal iResistanceNumber As Short, ByVal iVoltageNumber As Short, ByVal iFrequencyNumber As Short) As Short
        Try
            If gbInit = False Then
                Return -1
            End If

            If iResistanceNumber < 0 Or iVoltageNumber < 0 Or iFrequencyNumber < 0 Then
                Return 0
            Else
                'Else convert the iVoltageNumber into 1 of 3 tables.
                Dim iVoltageRange As Integer
                If iVoltageNumber > 0 And iVoltageNumber <= 5 Then
                    iVoltageRange = 0
                ElseIf iVoltageNumber >= 6 And iVoltageNumber <= 13 Then
                    iVoltageRange = 1
                ElseIf iVoltageNumber >= 14 And iVoltageNumber <= 23 Then
                    iVoltageRange = 2
                End If

                Return baLoopCompensation(iFrequencyNumber * 16 * 3 * 4 + _
                  iResistanceNumber * 3 * 4 + iVoltageRange * 4 + 3) * 10
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function

End Class
