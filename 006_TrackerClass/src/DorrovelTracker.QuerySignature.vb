Partial Public Class DorrovelTracker
    ''' <summary>
    ''' Takes one 200-point signature from the tracker type in ttTracker and writes it to
    ''' baSignatureData indexes 0 to 199, so the caller must pass an array of at least 200 bytes. It
    ''' reads its settings from class fields such as sResistance, sVoltage, sFrequency, ctChannel,
    ''' bOpen, bShort and iMaxSamples, and it reports success or failure only through the returned
    ''' TrackerError. bSetFix, bSetOffset, bSetLoopComp and bSetFilter are either sent to the
    ''' hardware or passed on to GetSignature200 and ProTrackSignatureFix.
    ''' </summary>
    Public Function QuerySignature(ByRef baSignatureData() As Byte, ByVal bSetFix As Boolean, ByVal bSetOffset As Boolean, ByVal bSetLoopComp As Boolean, ByVal bSetFilter As Boolean, ByVal bUseLoopCalcFile As Boolean) As TrackerError
        ' QueryStatus fills these status locals in the ProTrack, Tracker32 and Tracker2800
        ' branches. Only bLocal is examined afterwards.
        Dim bLocal As Boolean
        Dim bConnected As Boolean
        Dim bOVL As Boolean
        Dim dLoad As Double
        Dim bStatus1 As Boolean
        Dim bStatus2 As Boolean
        Dim bStatus3 As Boolean
        Dim bStatus4 As Boolean
        Dim bStatus5 As Boolean
        Dim bStatus6 As Boolean
        Dim bStatus7 As Boolean
        Dim bStatus8 As Boolean
        Dim bStatus9 As Boolean

        ' Any exception inside the branches, including a failed narrowing of an Integer or Double
        ' into a command or signature byte, is caught at the end. It is stored in exError and
        ' reported as SoftwareError.
        Try
            ' Every branch depends on initialisation done elsewhere, so nothing is sent to the
            ' hardware until gbInit is set.
            If Not gbInit Then Return TrackerError.NotInit

            ' Each supported tracker family has its own branch. A branch that finishes without
            ' returning early falls through to the single Return TrackerError.None at the end.
            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.ProTrack
                    ' The command buffer has 65 bytes, and the longest command built here is the
                    ' 18-byte measure-parameters command. The reply buffer has 256 bytes, which
                    ' covers the signature read from offsets 1 to 200.
                    Dim baCommand(64) As Byte
                    Dim baReply(255) As Byte
                    ' Dim x(200) gives 201 elements, but only indexes 0 to 199 are used. tdTEMP
                    ' has 101 elements and holds the tail of one reading while the two readings
                    ' swap tails.
                    Dim tdSig1(200) As Byte
                    Dim tdSig2(200) As Byte
                    Dim tdTEMP(100) As Byte

                    Dim iRESIndex As Short
                    Dim iVOLIndex As Short
                    Dim iFREindex As Short

                    Dim iReplyCount As Short
                    Dim iStatus As Short
                    Dim iError As Short
                    Dim iAN As Short
                    Dim iDif As Short

                    Dim iTMP As Integer
                    Dim iAttempts As Integer
                    Dim i As Integer
                    Dim bOUT As Boolean

                    Dim talk As TrackerError
                    ' bOUT selects the repeated two-reading path further down. It becomes True
                    ' only when the resistance index is above 15.
                    bOUT = False

                    'get the status of the tracker
                    talk = QueryStatus(bLocal, bConnected, bOVL, dLoad, bStatus1, bStatus2, bStatus3, bStatus4, bStatus5, bStatus6, bStatus7, bStatus8, bStatus9, False)
                    ' The status query runs with its last argument False, and any error it returns
                    ' is passed straight to the caller before any command is sent.
                    If talk <> TrackerError.None Then Return talk

                    'make sure the tracker is not in local mode
                    If bLocal = True Then Return TrackerError.LocalMode

                    'set the open state
                    baCommand(0) = &H5
                    ' Command 5/3 carries the open state as 0 or 1 in its third byte. The short
                    ' commands below use the same three-byte layout with 5/5 and 5/4.
                    baCommand(1) = &H3
                    If bOpen = False Then
                        baCommand(2) = 0
                    Else
                        baCommand(2) = 1
                    End If
                    ' iReplyCount is set to 255 before every send, so each command goes out with
                    ' the same reply-count value no matter what earlier calls left in it.
                    iReplyCount = 255
                    ' The settings commands pass literal zeros for the status and error arguments.
                    ' Only the 18-byte parameter command further down passes iStatus and iError
                    ' variables.
                    talk = SendCommand(baCommand, 3, baReply, iReplyCount, 0, 0)
                    If talk <> TrackerError.None Then Return talk

                    'set the A/B short
                    baCommand(0) = &H5
                    ' Command 5/5 sets the A/B short from the bABShort field. It is a separate
                    ' setting from the plain short sent next from bShort.
                    baCommand(1) = &H5
                    If bABShort = False Then
                        baCommand(2) = 0
                    Else
                        baCommand(2) = 1
                    End If
                    iReplyCount = 255
                    talk = SendCommand(baCommand, 3, baReply, iReplyCount, 0, 0)
                    If talk <> TrackerError.None Then Return talk

                    'set the short
                    baCommand(0) = &H5
                    baCommand(1) = &H4
                    If bShort = False Then
                        baCommand(2) = 0
                    Else
                        baCommand(2) = 1
                    End If
                    iReplyCount = 255
                    talk = SendCommand(baCommand, 3, baReply, iReplyCount, 0, 0)
                    If talk <> TrackerError.None Then Return talk

                    'set the offset
                    baCommand(0) = &H7
                    ' Command 7/16 passes the caller's bSetOffset flag to the hardware as 1 or 0.
                    ' On the PXI-style trackers the same flag goes to GetSignature200 instead.
                    baCommand(1) = &H10
                    If bSetOffset = True Then
                        baCommand(2) = 1
                    Else
                        baCommand(2) = 0
                    End If
                    iReplyCount = 255
                    talk = SendCommand(baCommand, 3, baReply, iReplyCount, 0, 0)
                    If talk <> TrackerError.None Then Return talk

                    'get the resistance number
                    talk = ConvertToResistanceNumber(sResistance, iRESIndex)
                    ' The resistance string is converted to a table index. Both a failing
                    ' conversion and an index of -1 stop the method before any measurement
                    ' parameters are sent.
                    If talk <> TrackerError.None Then Return talk
                    '-1 means that the resistance is not in the active ranges
                    If iRESIndex = -1 Then Return TrackerError.InvalidRange
                    ' Indexes above 15 are shifted down by three before use, and the two-reading
                    ' path is chosen. For example, an index of 17 is sent as 14, and the
                    ' compensation tables are looked up with 14 as well.
                    If iRESIndex > 15 Then
                        iRESIndex = iRESIndex - 3
                        ' if the resistance is in range 16-18 the tracker has to be put in 2 time for good phase
                        bOUT = True
                    End If

                    'get the voltage number
                    talk = ConvertToVoltageNumber(sVoltage, iVOLIndex)
                    ' The voltage index is resolved the same way, and -1 is reported as
                    ' InvalidRange.
                    If talk <> TrackerError.None Then Return talk
                    '-1 means that the Voltage is not in the active ranges
                    If iVOLIndex = -1 Then Return TrackerError.InvalidRange

                    'get the frequency number
                    talk = ConvertToFrequencyNumber(sFrequency, iFREindex)
                    ' The frequency index is needed, together with the resistance and voltage
                    ' indexes, before any compensation value can be looked up.
                    If talk <> TrackerError.None Then Return talk
                    '-1 means that the Frequency is not in the active ranges
                    If iFREindex = -1 Then Return TrackerError.InvalidRange

                    'send the compensation shift command
                    baCommand(0) = &H7
                    baCommand(1) = &H12
                    ' With bUseLoopCalcFile set, the shift comes from the compensation table keyed
                    ' by the three indexes, and -1 from the table becomes SoftwareError. Otherwise
                    ' the stored iShift field is sent. The Integer is narrowed to a byte, so it
                    ' must be between 0 and 255.
                    If bUseLoopCalcFile Then
                        iTMP = GetCompensationShift(iRESIndex, iVOLIndex, iFREindex)
                        If iTMP = -1 Then Return TrackerError.SoftwareError
                        baCommand(2) = iTMP
                    Else
                        ' iShift is sent unchanged, whatever resistance, voltage or frequency is
                        ' selected.
                        baCommand(2) = iShift
                    End If
                    iReplyCount = 255
                    talk = SendCommand(baCommand, 3, baReply, iReplyCount, 0, 0)
                    If talk <> TrackerError.None Then Return talk

                    'send the measure parameters command
                    baCommand(0) = &H7     'set the measure parameters
                    ' Command 7/15 carries the whole measurement setup in bytes 2 to 17, 18 bytes
                    ' in total. Byte order matters to the tracker, so each value keeps its fixed
                    ' position.
                    baCommand(1) = &HF
                    baCommand(2) = 1       ' MODE_OUT
                    ' The resistance index here is the value after any shift by three, so the
                    ' hardware sees the reduced index for the upper ranges.
                    baCommand(3) = iRESIndex
                    baCommand(4) = iFREindex
                    baCommand(5) = iVOLIndex
                    baCommand(6) = 0       'unused channel report rate
                    baCommand(7) = 0       'pulse script
                    ' iMaxSamples is sent to the tracker here. On the two-reading path the same
                    ' field also caps the number of retries.
                    baCommand(8) = iMaxSamples
                    baCommand(9) = ctChannel
                    ' Byte 10 is the inverse of bSetLoopComp. It is 0 when loop compensation is
                    ' requested, which keeps the original phase, and 1 when it is not, which
                    ' forces the phase to 0.
                    If bSetLoopComp = True Then
                        baCommand(10) = 0 '  use original phase
                    Else
                        baCommand(10) = 1 'set phase = 0, don't use original phase shift
                    End If
                    ' The pulse level goes out in tenths: a dLevel of 1.5 is sent as 15. CByte
                    ' rounds half to even, so 1.25 gives 12.5 and is sent as 12.
                    baCommand(11) = CByte(dLevel * 10) 'pulse level ten times desired Amp value (i.e. if 1Amp pulse, set p(11)=10)
                    ' The width is halved: an iWidth of 200 is sent as 100. An odd width such as
                    ' 201 gives 100.5, which CByte rounds to 100.
                    baCommand(12) = CByte(iWidth / 2) 'pulse width divided by two (i.e. if 200us pulse, set iWidth=200, p(12)=100
                    baCommand(13) = ptType
                    baCommand(14) = 2 'Delay in loop time (i.e. 2 achieves a ploop time of 300us)
                    ' Phase, Y-select and digitizer delay come from the same three-index table
                    ' lookup as the shift. Any lookup returning -1 aborts with SoftwareError
                    ' before the command is sent.
                    If bUseLoopCalcFile Then
                        iTMP = GetCompensationPhase(iRESIndex, iVOLIndex, iFREindex)
                        If iTMP = -1 Then Return TrackerError.SoftwareError
                        baCommand(15) = iTMP
                        iTMP = GetCompensationYSel(iRESIndex, iVOLIndex, iFREindex)
                        If iTMP = -1 Then Return TrackerError.SoftwareError
                        baCommand(16) = iTMP
                        iTMP = GetCompensationDelay(iRESIndex, iVOLIndex, iFREindex)
                        If iTMP = -1 Then Return TrackerError.SoftwareError
                        baCommand(17) = iTMP
                    Else
                        ' Without the table file, the stored iPSC, iYSel and iDigitizerDelay
                        ' fields are sent as they are.
                        baCommand(15) = iPSC
                        baCommand(16) = iYSel
                        baCommand(17) = iDigitizerDelay
                    End If

                    iReplyCount = 255
                    ' This is the only send that passes iStatus and iError variables. An error
                    ' result returns before any reading is taken.
                    talk = SendCommand(baCommand, 18, baReply, iReplyCount, iStatus, iError)
                    If talk <> TrackerError.None Then Return talk

                    'wait for the board to synchronize
                    If iDelay > 0 Then
                        'Synchronize clock
                        baCommand(0) = &H7     'Synchronize clock
                        ' The synchronise-clock command is 7/13 with bytes 1 and 0. Here it is
                        ' sent once, only to let the board settle, and its reply is not used.
                        baCommand(1) = &HD
                        baCommand(2) = 1
                        baCommand(3) = 0 'Clock = 0

                        iReplyCount = 255
                        talk = SendCommand(baCommand, 4, baReply, iReplyCount, 0, 0)
                        If talk <> TrackerError.None Then Return talk

                        ' Thread.Sleep takes milliseconds, so iDelay is a wait in milliseconds
                        ' after the settle command. A value of 0 or less skips both the command
                        ' and the wait.
                        System.Threading.Thread.Sleep(iDelay)
                    End If

                    ' Upper resistance ranges take two readings per attempt, compare them, and
                    ' repeat until they agree or the attempt limit is reached.
                    If bOUT = True Then
                        ' The loop is post-tested, so at least one pair is always taken, even if
                        ' iMaxSamples is 0. For example, with iMaxSamples 5 it stops after the
                        ' fifth pair, or sooner once CompareSignatures returns an iDif of 0 or
                        ' less.
                        iAttempts = 0
                        Do
                            iAttempts = iAttempts + 1
                            baCommand(0) = &H7     'Synchronize clock
                            baCommand(1) = &HD
                            baCommand(2) = 1
                            baCommand(3) = 0 'Clock = 0

                            iReplyCount = 255
                            ' The reply to this same 7/13 command carries the signature. Each send
                            ' therefore produces one reading.
                            talk = SendCommand(baCommand, 4, baReply, iReplyCount, 0, 0)
                            If talk <> TrackerError.None Then Return talk

                            ' Reply byte 0 is skipped. Reply bytes 1 to 200 become signature
                            ' points 0 to 199.
                            For i = 1 To 200
                                tdSig1(i - 1) = baReply(i)
                            Next i

                            baCommand(0) = &H7     'Synchronize clock
                            baCommand(1) = &HD
                            baCommand(2) = 1
                            baCommand(3) = 0 'Clock = 0

                            iReplyCount = 255
                            talk = SendCommand(baCommand, 4, baReply, iReplyCount, 0, 0)
                            If talk <> TrackerError.None Then Return talk

                            For i = 1 To 200
                                ' The second reading is taken straight after the first, with the
                                ' same settings, so the two can be compared point by point.
                                tdSig2(i - 1) = baReply(i)
                            Next i

                            '======= SWITCH SIGNATURES HERE
                            For i = USBANY To 199
                                ' The two readings swap every point from USBANY to 199, with
                                ' tdTEMP holding the first reading's tail. Because tdTEMP has only
                                ' 101 elements, USBANY must be at least 99 to keep i - USBANY
                                ' within bounds. Points before USBANY stay in their own reading.
                                tdTEMP(i - USBANY) = tdSig1(i)
                            Next i
                            For i = USBANY To 199
                                tdSig1(i) = tdSig2(i)
                            Next i
                            For i = USBANY To 199
                                tdSig2(i) = tdTEMP(i - USBANY)
                            Next i

                            ' Both readings go through ProTrackSignatureFix with the same filter
                            ' flag before comparison, so the check works on processed data rather
                            ' than raw bytes.
                            ProTrackSignatureFix(tdSig1, 0, bSetFilter)
                            ProTrackSignatureFix(tdSig2, 0, bSetFilter)
                            'compare the two signatures
                            talk = CompareSignatures(CompareType.Horizontal, CompareSignatureType.Signature, tdSig1, 3, iAN, iDif, tdSig2)
                            ' CompareSignatures runs a horizontal signature comparison of the two
                            ' readings, with 3 passed as its fourth argument. It writes iAN and
                            ' iDif, and iDif is what ends the loop.
                            If talk <> TrackerError.None Then Return talk
                        Loop Until (iDif <= 0) Or (iAttempts >= iMaxSamples)

                        ' The readings are averaged only when they agreed (iDif exactly 0) or when
                        ' both filter and fix are off. If the loop ended because the attempt limit
                        ' was reached, and either flag is set, the processed first reading is
                        ' returned as it is.
                        If (iDif = 0) Or (Not bSetFilter And Not bSetFix) Then
                            For i = 0 To 199
                                ' The +1 makes the average round upward. For 100 and 103 it gives
                                ' (100+104)/2 = 102, and for 100 and 101 it gives 101. For 100 and
                                ' 100 the result 100.5 is rounded half to even by the Byte
                                ' assignment, giving 100.
                                tdSig1(i) = (tdSig1(i) + (tdSig2(i) + 1)) / 2
                            Next
                        End If
                    Else
                        'synchronize clock
                        baCommand(0) = &H7     'Synchronize clock
                        ' For lower ranges a single 7/13 command returns the signature, with no
                        ' second reading and no comparison.
                        baCommand(1) = &HD
                        baCommand(2) = 1
                        baCommand(3) = 0 'Clock = 0

                        iReplyCount = 255
                        talk = SendCommand(baCommand, 4, baReply, iReplyCount, 0, 0)
                        If talk <> TrackerError.None Then Return talk

                        For i = 1 To 200
                            tdSig1(i - 1) = baReply(i)
                        Next i
                    End If

                    ' Only the first 200 points are copied to the caller, whichever path filled
                    ' tdSig1.
                    For i = 0 To 199
                        baSignatureData(i) = tdSig1(i)
                    Next

                ' These trackers are set up through PXIInterface. The signature is read through
                ' GetSignature200, and this branch does not query status or check for local mode.
                Case TrackerType.TrackerAccess, TrackerType.Tracker30, TrackerType.PXITracker
                    Dim tdSig1(200) As Byte
                    Dim tdSig2(200) As Byte
                    ' bSigDeg plays the role bOUT plays in the ProTrack branch: it selects the
                    ' repeated two-reading path for the upper resistance indexes.
                    Dim bSigDeg As Boolean = False
                    ' These offsets stay 0 unless loop compensation is active for a single
                    ' channel, and they are passed to GetSignature200 either way.
                    Dim iOffsetPhase As Integer = 0
                    Dim iOffsetADC1 As Integer = 0
                    Dim iOffsetADC2 As Integer = 0
                    Dim iYOffsetADC1 As Integer = 0
                    Dim tdTemp(100) As Byte
                    Dim iYOffsetPhase As Integer = 0

                    Dim iADOffsetX As Integer
                    Dim iADOffsetY As Integer

                    Dim iRESIndex As Short
                    Dim iVOLIndex As Short
                    Dim iFREindex As Short
                    Dim iAN As Short
                    Dim iDif As Short
                    Dim iAttempts As Integer
                    Dim i As Integer

                    ' iChA is 0 when only channel A is routed and 1 when only channel B is routed.
                    ' It is -1 for open, both channels, none, or short, and -1 turns loop
                    ' compensation off later.
                    Dim iChA As Short
                    Dim bLoopComp As Boolean

                    Dim talk As TrackerError

                    ' set the channel parameters
                    Select Case ctChannel
                        ' A-side modes route the banana and BNC flags to the first pair of
                        ' SetChannel arguments and enable the first and third scanner flags. When
                        ' bOpen is set, everything is disconnected.
                        Case ChannelType.ABon
                            If bOpen = False Then
                                PXIInterface.SetChannel(bBanana, bBNC, False, False)
                                PXIInterface.ScannerEnable(True, False, True)
                                iChA = 0
                            Else
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iChA = -1
                            End If
                        Case ChannelType.AOnly
                            If bOpen = False Then
                                PXIInterface.SetChannel(bBanana, bBNC, False, False)
                                PXIInterface.ScannerEnable(True, False, True)
                                iChA = 0
                            Else
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iChA = -1
                            End If
                        Case ChannelType.AOnlyMatchB
                            If bOpen = False Then
                                PXIInterface.SetChannel(bBanana, bBNC, False, False)
                                PXIInterface.ScannerEnable(True, False, True)
                                iChA = 0
                            Else
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iChA = -1
                            End If
                        ' AXBX routes both channels at once. No single channel's correction
                        ' applies, so iChA stays -1 whether or not the channels are open.
                        Case ChannelType.AXBX
                            If bOpen = False Then
                                PXIInterface.SetChannel(bBanana, bBNC, bBanana, bBNC)
                                PXIInterface.ScannerEnable(True, True, True)
                                iChA = -1
                            Else
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iChA = -1
                            End If
                        ' AYBY disconnects everything in both the open and the closed case.
                        Case ChannelType.AYBY
                            If bOpen = False Then
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iChA = -1
                            Else
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iChA = -1
                            End If
                        ' B-side modes route the banana and BNC flags to the second pair of
                        ' SetChannel arguments and enable the second and third scanner flags. They
                        ' select channel 1 for phase correction.
                        Case ChannelType.BAon
                            If bOpen = False Then
                                PXIInterface.SetChannel(False, False, bBanana, bBNC)
                                PXIInterface.ScannerEnable(False, True, True)
                                iChA = 1
                            Else
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iChA = -1
                            End If
                        Case ChannelType.BOnly
                            If bOpen = False Then
                                PXIInterface.SetChannel(False, False, bBanana, bBNC)
                                PXIInterface.ScannerEnable(False, True, True)
                                iChA = 1
                            Else
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iChA = -1
                            End If
                        Case ChannelType.BOnlyMatchA
                            If bOpen = False Then
                                PXIInterface.SetChannel(False, False, bBanana, bBNC)
                                PXIInterface.ScannerEnable(False, True, True)
                                iChA = 1
                            Else
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iChA = -1
                            End If
                        ' Any other channel value disconnects everything and disables channel
                        ' correction.
                        Case Else
                            PXIInterface.SetChannel(False, False, False, False)
                            PXIInterface.ScannerEnable(False, False, False)
                            iChA = -1
                    End Select

                    ' Shorting the output overrides the channel choice: iChA becomes -1, so no
                    ' loop correction is fetched for a shorted reading.
                    If bShort = False Then
                        PXIInterface.ShortOutput(False)
                    Else
                        PXIInterface.ShortOutput(True)
                        iChA = -1
                    End If

                    'set the voltage and resistance
                    If SetVoltageResistance(sVoltage, sResistance, False, False) <> TrackerError.None Then Return TrackerError.InvalidRange

                    'set the frequency
                    SetFrequency(sFrequency)

                    'get the resistance number
                    talk = ConvertToResistanceNumber(sResistance, iRESIndex)
                    ' Voltage, resistance and frequency have already been applied above, and a
                    ' failure from SetVoltageResistance was returned as InvalidRange. These
                    ' conversions only recover the table indexes used for the offset lookup.
                    If talk <> TrackerError.None Then Return talk
                    '-1 means that the resistance is not in the active ranges
                    If iRESIndex = -1 Then Return TrackerError.InvalidRange
                    ' As in the ProTrack branch, indexes above 15 are shifted down by three and
                    ' the two-reading path is used. For example, 16 becomes 13 for the
                    ' phase-offset lookup.
                    If iRESIndex > 15 Then
                        iRESIndex = iRESIndex - 3
                        bSigDeg = True
                    End If

                    'get the voltage number
                    talk = ConvertToVoltageNumber(sVoltage, iVOLIndex)
                    If talk <> TrackerError.None Then Return talk
                    '-1 means that the Voltage is not in the active ranges
                    If iVOLIndex = -1 Then Return TrackerError.InvalidRange

                    'get the frequency number
                    talk = ConvertToFrequencyNumber(sFrequency, iFREindex)
                    If talk <> TrackerError.None Then Return talk
                    '-1 means that the Frequency is not in the active ranges
                    If iFREindex = -1 Then Return TrackerError.InvalidRange

                    'load the loop correction file
                    If iChA = -1 Then
                        ' Loop compensation needs exactly one routed channel. With iChA -1, the
                        ' caller's bSetLoopComp is ignored for the offset lookup.
                        bLoopComp = False
                    Else
                        bLoopComp = bSetLoopComp
                    End If

                    If bLoopComp = True Then
                        ' GetPhaseOffset fills the five offset variables for the channel, voltage,
                        ' resistance and frequency indexes. When it is skipped, they keep their
                        ' initial 0.
                        PXIInterface.GetPhaseOffset(iChA, iVOLIndex, iRESIndex, iFREindex, iOffsetPhase, iOffsetADC1, iOffsetADC2, iYOffsetADC1, iYOffsetPhase)
                    End If
                    ' The A/D offsets are read on every call, whether or not loop compensation is
                    ' in use.
                    PXIInterface.GetADOffsets(iADOffsetX, iADOffsetY)

                    If bSigDeg = True Then
                        iAttempts = 0
                        Do
                            iAttempts = iAttempts + 1

                            ' The caller's bSetLoopComp is passed here even when bLoopComp was
                            ' turned off. In that case the offsets passed alongside it are the
                            ' zeros set above.
                            GetSignature200(bSetLoopComp, bSetOffset, iOffsetPhase, iOffsetADC1, iOffsetADC2, iYOffsetADC1, iYOffsetPhase, tdSig1, iADOffsetX, iADOffsetY, bSetFix)

                            'get the external signature
                            GetSignature200(bSetLoopComp, bSetOffset, iOffsetPhase, iOffsetADC1, iOffsetADC2, iYOffsetADC1, iYOffsetPhase, tdSig2, iADOffsetX, iADOffsetY, bSetFix)

                            '======= SWITCH SIGNATURES HERE
                            For i = USBANY To 199
                                ' Same tail swap as in the ProTrack branch. It relies on USBANY
                                ' being at least 99 so that tdTemp's 101 elements are enough.
                                tdTemp(i - USBANY) = tdSig1(i)
                            Next i
                            For i = USBANY To 199
                                tdSig1(i) = tdSig2(i)
                            Next i
                            For i = USBANY To 199
                                tdSig2(i) = tdTemp(i - USBANY)
                            Next i

                            ' Both readings are processed with ProTrackSignatureFix before the
                            ' comparison, the same routine the ProTrack branch uses.
                            ProTrackSignatureFix(tdSig1, 0, bSetFilter)
                            ProTrackSignatureFix(tdSig2, 0, bSetFilter)
                            'compare the two signatures
                            talk = CompareSignatures(CompareType.Horizontal, CompareSignatureType.Signature, tdSig1, 3, iAN, iDif, tdSig2)
                            ' A failing comparison returns its error immediately, without writing
                            ' anything to baSignatureData.
                            If talk <> TrackerError.None Then Return talk
                        Loop Until (iDif <= 0) Or (iAttempts >= iMaxSamples)
                        ' The same averaging rule as ProTrack: it applies on exact agreement, or
                        ' when neither filter nor fix is requested.
                        If (iDif = 0) Or (Not bSetFilter And Not bSetFix) Then
                            For i = 0 To 199
                                tdSig1(i) = (tdSig1(i) + (tdSig2(i) + 1)) / 2
                            Next
                        End If
                    Else
                        'get the external signature
                        talk = GetSignature200(bSetLoopComp, bSetOffset, iOffsetPhase, iOffsetADC1, iOffsetADC2, iYOffsetADC1, iYOffsetPhase, tdSig1, iADOffsetX, iADOffsetY, bSetFix)
                        If talk <> TrackerError.None Then Return talk
                    End If

                    ' The result, averaged or single, is copied as 200 bytes to the caller's
                    ' array.
                    For i = 0 To 199
                        baSignatureData(i) = tdSig1(i)
                    Next

                ' These models add pulse-mode setup through PXIInterface before the voltage,
                ' resistance and frequency are set. The rest follows the PXI branch above.
                Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    Dim tdSig1(200) As Byte
                    Dim tdSig2(200) As Byte
                    Dim bSigDeg As Boolean = False
                    Dim iOffsetPhase As Integer = 0
                    Dim iOffsetADC1 As Integer = 0
                    Dim iOffsetADC2 As Integer = 0
                    Dim iYOffsetADC1 As Integer = 0
                    Dim tdTemp(100) As Byte
                    Dim iYOffsetPhase As Integer = 0

                    Dim iADOffsetX As Integer
                    Dim iADOffsetY As Integer

                    ' The four pulse flags are derived from ptType below. They keep the Boolean
                    ' default False if ptType matches none of the listed cases.
                    Dim bPulseModeSys_DC As Boolean
                    Dim bPulseModeSys_Act As Boolean
                    Dim bPulseModeSys_Pos As Boolean
                    Dim bPulseModeSys_Neg As Boolean

                    Dim iRESIndex As Short
                    Dim iVOLIndex As Short
                    Dim iFREindex As Short
                    Dim iAN As Short
                    Dim iDif As Short
                    Dim iAttempts As Integer
                    Dim i As Integer

                    Dim iChA As Short
                    Dim bLoopComp As Boolean

                    Dim talk As TrackerError

                    'get the current status of the tracker, don't ouput status message if error happens
                    talk = QueryStatus(bLocal, bConnected, bOVL, dLoad, bStatus1, bStatus2, bStatus3, bStatus4, bStatus5, bStatus6, bStatus7, bStatus8, bStatus9, False)
                    ' These models check status and local mode before touching the hardware, just
                    ' as ProTrack does.
                    If talk <> TrackerError.None Then Return talk

                    'make sure the tracker is not in local mode
                    If bLocal = True Then Return TrackerError.LocalMode

                    ' set the channel parameters
                    Select Case ctChannel
                        Case ChannelType.ABon
                            If bOpen = False Then
                                PXIInterface.SetChannel(bBanana, bBNC, False, False)
                                PXIInterface.ScannerEnable(True, False, True)
                                iChA = 0
                            Else
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iChA = -1
                            End If
                        Case ChannelType.AOnly
                            If bOpen = False Then
                                PXIInterface.SetChannel(bBanana, bBNC, False, False)
                                PXIInterface.ScannerEnable(True, False, True)
                                iChA = 0
                            Else
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iChA = -1
                            End If
                        Case ChannelType.AOnlyMatchB
                            If bOpen = False Then
                                PXIInterface.SetChannel(bBanana, bBNC, False, False)
                                PXIInterface.ScannerEnable(True, False, True)
                                iChA = 0
                            Else
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iChA = -1
                            End If
                        Case ChannelType.AXBX
                            If bOpen = False Then
                                PXIInterface.SetChannel(bBanana, bBNC, bBanana, bBNC)
                                ' Unlike the branch above, AXBX here enables only the third
                                ' scanner flag, even though both channels are routed.
                                PXIInterface.ScannerEnable(False, False, True)
                                iChA = -1
                            Else
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iChA = -1
                            End If
                        Case ChannelType.AYBY
                            If bOpen = False Then
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iChA = -1
                            Else
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iChA = -1
                            End If
                        Case ChannelType.BAon
                            If bOpen = False Then
                                PXIInterface.SetChannel(False, False, bBanana, bBNC)
                                PXIInterface.ScannerEnable(False, True, True)
                                iChA = 1
                            Else
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iChA = -1
                            End If
                        Case ChannelType.BOnly
                            If bOpen = False Then
                                PXIInterface.SetChannel(False, False, bBanana, bBNC)
                                PXIInterface.ScannerEnable(False, True, True)
                                iChA = 1
                            Else
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iChA = -1
                            End If
                        Case ChannelType.BOnlyMatchA
                            If bOpen = False Then
                                PXIInterface.SetChannel(False, False, bBanana, bBNC)
                                PXIInterface.ScannerEnable(False, True, True)
                                iChA = 1
                            Else
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iChA = -1
                            End If
                        Case Else
                            PXIInterface.SetChannel(False, False, False, False)
                            PXIInterface.ScannerEnable(False, False, False)
                            iChA = -1
                    End Select

                    If bShort = False Then
                        PXIInterface.ShortOutput(False)
                    Else
                        PXIInterface.ShortOutput(True)
                        ' A short again forces iChA to -1, so shorted readings are taken without
                        ' channel phase correction.
                        iChA = -1
                    End If

                    ' set the measure parameters
                    Select Case ptType
                        ' Each pulse type sets a fixed pattern of the four flags passed to
                        ' SetPulseMode. For example, PulseBipolar sets Pos, Neg and DC and clears
                        ' Act, while Off sets only Act.
                        Case PulseType.Off
                            bPulseModeSys_Pos = False
                            bPulseModeSys_Act = True
                            bPulseModeSys_Neg = False
                            bPulseModeSys_DC = False
                        Case PulseType.DCNegative
                            bPulseModeSys_Pos = True
                            bPulseModeSys_Act = True
                            bPulseModeSys_Neg = False
                            bPulseModeSys_DC = True
                        Case PulseType.DCPositive
                            bPulseModeSys_Pos = True
                            bPulseModeSys_Act = True
                            bPulseModeSys_Neg = True
                            bPulseModeSys_DC = False
                        Case PulseType.PulseBipolar
                            bPulseModeSys_Pos = True
                            bPulseModeSys_Act = False
                            bPulseModeSys_Neg = True
                            bPulseModeSys_DC = True
                        Case PulseType.PulseNegative
                            bPulseModeSys_Pos = True
                            bPulseModeSys_Act = False
                            bPulseModeSys_Neg = False
                            bPulseModeSys_DC = True
                        Case PulseType.PulsePositive
                            bPulseModeSys_Pos = True
                            bPulseModeSys_Act = False
                            bPulseModeSys_Neg = True
                            bPulseModeSys_DC = False
                    End Select

                    'write the dc level
                    If PXIInterface.SetPulseMode(False, False, False, False, 0) <> 0 Then Return TrackerError.SetDCLevel

                    ' The previous call clears the pulse mode (all flags off, width 0) before the
                    ' level is written. The mode is then applied with the real flags and width.
                    ' Any nonzero return from these three calls becomes SetDCLevel. The level is
                    ' sent in tenths, so a dLevel of 2.5 is written as 25.
                    If PXIInterface.SetPulseLevel(CInt(dLevel * 10), False) <> 0 Then Return TrackerError.SetDCLevel

                    'pulse polarization
                    If PXIInterface.SetPulseMode(bPulseModeSys_Pos, bPulseModeSys_Act, bPulseModeSys_Neg, bPulseModeSys_DC, iWidth) <> 0 Then Return TrackerError.SetDCLevel

                    'set the voltage and resistance
                    If SetVoltageResistance(sVoltage, sResistance, False, False) <> TrackerError.None Then Return TrackerError.InvalidRange

                    'set the frequency
                    SetFrequency(sFrequency)

                    'get the resistance number
                    talk = ConvertToResistanceNumber(sResistance, iRESIndex)
                    ' The hardware was configured above from the same strings. A failure here
                    ' stops the method before any reading is taken.
                    If talk <> TrackerError.None Then Return talk
                    '-1 means that the resistance is not in the active ranges
                    If iRESIndex = -1 Then Return TrackerError.InvalidRange
                    ' Indexes above 15 are shifted down by three and the two-reading comparison is
                    ' enabled, as in the other branches.
                    If iRESIndex > 15 Then
                        iRESIndex = iRESIndex - 3
                        bSigDeg = True
                    End If

                    'get the voltage number
                    talk = ConvertToVoltageNumber(sVoltage, iVOLIndex)
                    If talk <> TrackerError.None Then Return talk
                    '-1 means that the Voltage is not in the active ranges
                    If iVOLIndex = -1 Then Return TrackerError.InvalidRange

                    'get the frequency number
                    talk = ConvertToFrequencyNumber(sFrequency, iFREindex)
                    If talk <> TrackerError.None Then Return talk
                    '-1 means that the Frequency is not in the active ranges
                    If iFREindex = -1 Then Return TrackerError.InvalidRange

                    'load the loop correction file
                    If iChA = -1 Then
                        ' With no single channel routed, or with the output shorted, the offsets
                        ' stay at 0.
                        bLoopComp = False
                    Else
                        bLoopComp = bSetLoopComp
                    End If

                    If bLoopComp = True Then
                        ' Phase and ADC offsets are fetched for the reduced resistance index, so
                        ' they match what SetVoltageResistance selected.
                        PXIInterface.GetPhaseOffset(iChA, iVOLIndex, iRESIndex, iFREindex, iOffsetPhase, iOffsetADC1, iOffsetADC2, iYOffsetADC1, iYOffsetPhase)
                    End If

                    ' The A/D offsets are read on every call and passed to every GetSignature200
                    ' call below.
                    PXIInterface.GetADOffsets(iADOffsetX, iADOffsetY)

                    ' The repeated two-reading path runs only for the upper resistance indexes.
                    ' All other ranges take one reading.
                    If bSigDeg = True Then
                        iAttempts = 0
                        Do
                            iAttempts = iAttempts + 1

                            'get the first signature
                            GetSignature200(bSetLoopComp, bSetOffset, iOffsetPhase, iOffsetADC1, iOffsetADC2, iYOffsetADC1, iYOffsetPhase, tdSig1, iADOffsetX, iADOffsetY, bSetFix)

                            'get the second signature
                            GetSignature200(bSetLoopComp, bSetOffset, iOffsetPhase, iOffsetADC1, iOffsetADC2, iYOffsetADC1, iYOffsetPhase, tdSig2, iADOffsetX, iADOffsetY, bSetFix)

                            '======= SWITCH SIGNATURES HERE
                            For i = USBANY To 199
                                tdTemp(i - USBANY) = tdSig1(i)
                            Next i
                            For i = USBANY To 199
                                tdSig1(i) = tdSig2(i)
                            Next i
                            For i = USBANY To 199
                                tdSig2(i) = tdTemp(i - USBANY)
                            Next i

                            ' Both readings are processed before the horizontal comparison, with
                            ' the filter flag passed to ProTrackSignatureFix.
                            ProTrackSignatureFix(tdSig1, 0, bSetFilter)
                            ProTrackSignatureFix(tdSig2, 0, bSetFilter)
                            'compare the two signatures
                            talk = CompareSignatures(CompareType.Horizontal, CompareSignatureType.Signature, tdSig1, 3, iAN, iDif, tdSig2)
                            If talk <> TrackerError.None Then Return talk
                        Loop Until (iDif <= 0) Or (iAttempts >= iMaxSamples)
                        ' When the loop ended on its attempt limit, and filter or fix is on, the
                        ' processed first reading is returned without averaging.
                        If (iDif = 0) Or (Not bSetFilter And Not bSetFix) Then
                            For i = 0 To 199
                                tdSig1(i) = (tdSig1(i) + (tdSig2(i) + 1)) / 2
                            Next
                        End If
                    Else
                        'get the external signature
                        talk = GetSignature200(bSetLoopComp, bSetOffset, iOffsetPhase, iOffsetADC1, iOffsetADC2, iYOffsetADC1, iYOffsetPhase, tdSig1, iADOffsetX, iADOffsetY, bSetFix)
                        If talk <> TrackerError.None Then Return talk
                    End If

                    ' The final 200 points are copied out, and the method reaches the common
                    ' success return.
                    For i = 0 To 199
                        baSignatureData(i) = tdSig1(i)
                    Next

                Case TrackerType.Tracker5100DS
                    ' This model is rejected with InvalidTacker, the same result as an unknown
                    ' tracker type, before anything is sent to it.
                    Return TrackerError.InvalidTacker

                ' Tracker2800 chooses its channel routing by giInterfaceType. After routing it
                ' follows the same measurement sequence as the PXI branch.
                Case TrackerType.Tracker2800
                    Dim tdSig1(200) As Byte
                    Dim tdSig2(200) As Byte
                    Dim iOffsetPhase As Integer = 0
                    Dim iOffsetADC1 As Integer = 0
                    Dim iOffsetADC2 As Integer = 0
                    Dim iYOffsetADC1 As Integer = 0
                    Dim tdTEMP(100) As Byte
                    Dim iYOffsetPhase As Integer = 0

                    Dim iADOffsetX As Integer
                    Dim iADOffsetY As Integer

                    Dim iRESIndex As Short
                    Dim iVOLIndex As Short
                    Dim iFREindex As Short
                    Dim iAN As Short
                    Dim iDif As Short
                    Dim iAttempts As Integer
                    Dim i As Integer

                    Dim iCHA As Short
                    ' bSigDeg has no initializer, but a Boolean local starts as False, so
                    ' single-reading mode is the default here too.
                    Dim bSigDeg As Boolean
                    Dim bLoopComp As Boolean

                    Dim talk As TrackerError

                    'get the status of the tracker
                    talk = QueryStatus(bLocal, bConnected, bOVL, dLoad, bStatus1, bStatus2, bStatus3, bStatus4, bStatus5, bStatus6, bStatus7, bStatus8, bStatus9, False)
                    If talk <> TrackerError.None Then Return talk

                    'make sure the tracker is not in local mode
                    If bLocal = True Then Return TrackerError.LocalMode

                    ' Interface type 1 uses SetChannel together with ScannerEnable, as the PXI
                    ' trackers do. Any other interface type sets the channel only, with a
                    ' different argument layout.
                    If giInterfaceType = 1 Then
                        ' set the channel parameters
                        Select Case ctChannel
                            Case ChannelType.ABon
                                If bOpen = False Then
                                    PXIInterface.SetChannel(bBanana, bBNC, False, False)
                                    PXIInterface.ScannerEnable(True, False, True)
                                    iCHA = 0
                                Else
                                    PXIInterface.SetChannel(False, False, False, False)
                                    PXIInterface.ScannerEnable(False, False, False)
                                    iCHA = -1
                                End If
                            Case ChannelType.AOnly
                                If bOpen = False Then
                                    PXIInterface.SetChannel(bBanana, bBNC, False, False)
                                    PXIInterface.ScannerEnable(True, False, True)
                                    iCHA = 0
                                Else
                                    PXIInterface.SetChannel(False, False, False, False)
                                    PXIInterface.ScannerEnable(False, False, False)
                                    iCHA = -1
                                End If
                            Case ChannelType.AOnlyMatchB
                                If bOpen = False Then
                                    PXIInterface.SetChannel(bBanana, bBNC, False, False)
                                    PXIInterface.ScannerEnable(True, False, True)
                                    iCHA = 0
                                Else
                                    PXIInterface.SetChannel(False, False, False, False)
                                    PXIInterface.ScannerEnable(False, False, False)
                                    iCHA = -1
                                End If
                            Case ChannelType.AXBX
                                If bOpen = False Then
                                    PXIInterface.SetChannel(bBanana, bBNC, bBanana, bBNC)
                                    ' As in the Tracker32 branch, routing both channels enables
                                    ' only the third scanner flag.
                                    PXIInterface.ScannerEnable(False, False, True)
                                    iCHA = -1
                                Else
                                    PXIInterface.SetChannel(False, False, False, False)
                                    PXIInterface.ScannerEnable(False, False, False)
                                    iCHA = -1
                                End If
                            Case ChannelType.AYBY
                                If bOpen = False Then
                                    PXIInterface.SetChannel(False, False, False, False)
                                    PXIInterface.ScannerEnable(False, False, False)
                                    iCHA = -1
                                Else
                                    PXIInterface.SetChannel(False, False, False, False)
                                    PXIInterface.ScannerEnable(False, False, False)
                                    iCHA = -1
                                End If
                            Case ChannelType.BAon
                                If bOpen = False Then
                                    PXIInterface.SetChannel(False, False, bBanana, bBNC)
                                    PXIInterface.ScannerEnable(False, True, True)
                                    iCHA = 1
                                Else
                                    PXIInterface.SetChannel(False, False, False, False)
                                    PXIInterface.ScannerEnable(False, False, False)
                                    iCHA = -1
                                End If
                            Case ChannelType.BOnly
                                If bOpen = False Then
                                    PXIInterface.SetChannel(False, False, bBanana, bBNC)
                                    PXIInterface.ScannerEnable(False, True, True)
                                    iCHA = 1
                                Else
                                    PXIInterface.SetChannel(False, False, False, False)
                                    PXIInterface.ScannerEnable(False, False, False)
                                    iCHA = -1
                                End If
                            Case ChannelType.BOnlyMatchA
                                If bOpen = False Then
                                    PXIInterface.SetChannel(False, False, bBanana, bBNC)
                                    PXIInterface.ScannerEnable(False, True, True)
                                    iCHA = 1
                                Else
                                    PXIInterface.SetChannel(False, False, False, False)
                                    PXIInterface.ScannerEnable(False, False, False)
                                    iCHA = -1
                                End If
                            Case Else
                                PXIInterface.SetChannel(False, False, False, False)
                                PXIInterface.ScannerEnable(False, False, False)
                                iCHA = -1
                        End Select
                    Else
                        ' set the channel parameters
                        Select Case ctChannel
                            ' Without the scanner, channel A sends banana in the first SetChannel
                            ' argument and BNC in the fourth. Channel B, below, sends BNC in the
                            ' second and banana in the third.
                            Case ChannelType.ABon
                                If bOpen = False Then
                                    PXIInterface.SetChannel(bBanana, False, False, bBNC)
                                    iCHA = 0
                                Else
                                    PXIInterface.SetChannel(False, False, False, False)
                                    iCHA = -1
                                End If
                            Case ChannelType.AOnly
                                If bOpen = False Then
                                    PXIInterface.SetChannel(bBanana, False, False, bBNC)
                                    iCHA = 0
                                Else
                                    PXIInterface.SetChannel(False, False, False, False)
                                    iCHA = -1
                                End If
                            Case ChannelType.AOnlyMatchB
                                If bOpen = False Then
                                    PXIInterface.SetChannel(bBanana, False, False, bBNC)
                                    iCHA = 0
                                Else
                                    PXIInterface.SetChannel(False, False, False, False)
                                    iCHA = -1
                                End If
                            Case ChannelType.AXBX
                                If bOpen = False Then
                                    PXIInterface.SetChannel(bBanana, bBNC, bBanana, bBNC)
                                    iCHA = -1
                                Else
                                    PXIInterface.SetChannel(False, False, False, False)
                                    iCHA = -1
                                End If
                            Case ChannelType.AYBY
                                If bOpen = False Then
                                    PXIInterface.SetChannel(False, False, False, False)
                                    iCHA = -1
                                Else
                                    PXIInterface.SetChannel(False, False, False, False)
                                    iCHA = -1
                                End If
                            Case ChannelType.BAon
                                If bOpen = False Then
                                    ' The B-side routing passes BNC and banana in the middle two
                                    ' arguments and marks channel 1 for phase correction.
                                    PXIInterface.SetChannel(False, bBNC, bBanana, False)
                                    iCHA = 1
                                Else
                                    PXIInterface.SetChannel(False, False, False, False)
                                    iCHA = -1
                                End If
                            Case ChannelType.BOnly
                                If bOpen = False Then
                                    PXIInterface.SetChannel(False, bBNC, bBanana, False)
                                    iCHA = 1
                                Else
                                    PXIInterface.SetChannel(False, False, False, False)
                                    iCHA = -1
                                End If
                            Case ChannelType.BOnlyMatchA
                                If bOpen = False Then
                                    PXIInterface.SetChannel(False, bBNC, bBanana, False)
                                    iCHA = 1
                                Else
                                    PXIInterface.SetChannel(False, False, False, False)
                                    iCHA = -1
                                End If
                            Case Else
                                PXIInterface.SetChannel(False, False, False, False)
                                iCHA = -1
                        End Select
                    End If

                    ' The short setting is applied after routing on either interface type, and a
                    ' short disables channel correction.
                    If bShort = False Then
                        PXIInterface.ShortOutput(False)
                    Else
                        PXIInterface.ShortOutput(True)
                        iCHA = -1
                    End If

                    'set the voltage and resistance
                    If SetVoltageResistance(sVoltage, sResistance, False, False) <> TrackerError.None Then Return TrackerError.InvalidRange
                    'set the frequency
                    SetFrequency(sFrequency)

                    'get the resistance number
                    talk = ConvertToResistanceNumber(sResistance, iRESIndex)
                    If talk <> TrackerError.None Then Return talk
                    '-1 means that the resistance is not in the active ranges
                    If iRESIndex = -1 Then Return TrackerError.InvalidRange
                    ' The same reduction by three and switch to the two-reading comparison as in
                    ' the other branches.
                    If iRESIndex > 15 Then
                        iRESIndex = iRESIndex - 3
                        bSigDeg = True
                    End If

                    'get the voltage number
                    talk = ConvertToVoltageNumber(sVoltage, iVOLIndex)
                    If talk <> TrackerError.None Then Return talk
                    '-1 means that the Voltage is not in the active ranges
                    If iVOLIndex = -1 Then Return TrackerError.InvalidRange

                    'get the frequency number
                    talk = ConvertToFrequencyNumber(sFrequency, iFREindex)
                    If talk <> TrackerError.None Then Return talk
                    '-1 means that the Frequency is not in the active ranges
                    If iFREindex = -1 Then Return TrackerError.InvalidRange

                    'load the loop correction file
                    If iCHA = -1 Then
                        ' Loop compensation is requested from GetPhaseOffset only when A or B
                        ' alone is routed and the output is not shorted.
                        bLoopComp = False
                    Else
                        bLoopComp = bSetLoopComp
                    End If

                    If bLoopComp = True Then
                        ' When GetPhaseOffset is not called, the five offset variables keep their
                        ' declared initial value of 0.
                        PXIInterface.GetPhaseOffset(iCHA, iVOLIndex, iRESIndex, iFREindex, iOffsetPhase, iOffsetADC1, iOffsetADC2, iYOffsetADC1, iYOffsetPhase)
                    End If
                    PXIInterface.GetADOffsets(iADOffsetX, iADOffsetY)

                    ' At least one pair of readings is always taken. The loop ends when iDif drops
                    ' to 0 or below, or when iMaxSamples attempts have been made.
                    If bSigDeg = True Then
                        iAttempts = 0
                        Do
                            iAttempts = iAttempts + 1

                            'get the first signature
                            GetSignature200(bSetLoopComp, bSetOffset, iOffsetPhase, iOffsetADC1, iOffsetADC2, iYOffsetADC1, iYOffsetPhase, tdSig1, iADOffsetX, iADOffsetY, bSetFix)

                            'get the second signature
                            GetSignature200(bSetLoopComp, bSetOffset, iOffsetPhase, iOffsetADC1, iOffsetADC2, iYOffsetADC1, iYOffsetPhase, tdSig2, iADOffsetX, iADOffsetY, bSetFix)

                            '======= SWITCH SIGNATURES HERE
                            For i = USBANY To 199
                                tdTEMP(i - USBANY) = tdSig1(i)
                            Next i
                            For i = USBANY To 199
                                tdSig1(i) = tdSig2(i)
                            Next i
                            For i = USBANY To 199
                                tdSig2(i) = tdTEMP(i - USBANY)
                            Next i

                            ' Filtering is applied to both readings before comparison, so the
                            ' agreement check sees the same processing as the returned data.
                            ProTrackSignatureFix(tdSig1, 0, bSetFilter)
                            ProTrackSignatureFix(tdSig2, 0, bSetFilter)
                            'compare the two signatures
                            talk = CompareSignatures(CompareType.Horizontal, CompareSignatureType.Signature, tdSig1, 3, iAN, iDif, tdSig2)
                            If talk <> TrackerError.None Then Return talk
                        Loop Until (iDif <= 0) Or (iAttempts >= iMaxSamples)

                        ' Averaging happens only on exact agreement, or when both filter and fix
                        ' are off. Otherwise the processed first reading of the last attempt is
                        ' kept.
                        If (iDif = 0) Or (Not bSetFilter And Not bSetFix) Then
                            For i = 0 To 199
                                ' The +1 rounds the average upward: readings of 50 and 51 give
                                ' (50+52)/2 = 51.
                                tdSig1(i) = (tdSig1(i) + (tdSig2(i) + 1)) / 2
                            Next
                        End If
                    Else
                        'get the external signature
                        talk = GetSignature200(bSetLoopComp, bSetOffset, iOffsetPhase, iOffsetADC1, iOffsetADC2, iYOffsetADC1, iYOffsetPhase, tdSig1, iADOffsetX, iADOffsetY, bSetFix)
                        If talk <> TrackerError.None Then Return talk
                    End If

                    ' Only indexes 0 to 199 of the 201-element buffer reach the caller.
                    For i = 0 To 199
                        baSignatureData(i) = tdSig1(i)
                    Next

                Case Else
                    ' Tracker types not listed in this Select return InvalidTacker, spelled as the
                    ' enum member is named.
                    Return TrackerError.InvalidTacker
            End Select

            ' Every branch that gets this far has filled baSignatureData, so reaching this line
            ' means success.
            Return TrackerError.None
        Catch ex As Exception
            ' The exception is kept in exError, so the caller can inspect it after receiving
            ' SoftwareError.
            exError = ex
            Return TrackerError.SoftwareError
        End Try
    End Function

End Class 'Class DorrovelTracker
