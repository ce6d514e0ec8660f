Imports DorrovelSerial.DorrovelRS232Port
Imports TaltaRio.Prober


Partial Public Class Prober
    ''' <summary>
    ''' Homes the X/Y stage of the prober model that ptProber selects and returns a ProberError,
    ''' stopping at the first step that fails. Every branch first requires gbInit and homes Z
    ''' through InitZHome. It then drives the XY motors toward home with wide or switched limits at
    ''' a homing rate, moves them back by the per-axis back-off distances, and finishes with the
    ''' normal rate and limits. The serial models (THP, Access, AccessUSB, AccessII1Pin, Custom)
    ''' build text commands for SendSerialCommand and read replies with Acknowledge, while the NMC,
    ''' Access3, HF and DH2 models call pcProber methods and treat any nonzero ErrorCode as failure.
    ''' Each step relies on the rate, limit and timeout state left by the steps before it, so the
    ''' order must be kept.
    ''' </summary>
    Public Function InitXYHome() As ProberError

        ' The Try turns only thrown exceptions into SoftwareError; failures reported through
        ' return codes leave by Exit Function inside it, with the code already assigned to
        ' InitXYHome.
        Try
            ' Nothing is sent to the hardware until initialisation has run; an uninitialised
            ' prober gets NotInit before Z or XY is touched.
            If gbInit = False Then
                ' Assigning to the function name sets the return value and Exit Function returns
                ' it; every early exit below uses this pattern, so the first failing step's code
                ' is what the caller sees.
                InitXYHome = ProberError.NotInit
                Exit Function
            End If
            ' A ptProber value that matches no Case falls through to the success assignment at the
            ' end, so an unlisted model returns None without any motion.
            Select Case ptProber
                ' THP is the only serial branch that drives four XY motors: X, Y, X2 and Y2.
                Case ProberType.ProberTHP
                    Dim TetherErr As ProberError
                    Dim PinClear As Boolean
                    Dim OtherPinClear As Boolean

                    ' Every branch homes Z before any XY motion and passes InitZHome's error back
                    ' unchanged, so a Z failure means no XY command is sent.
                    TetherErr = InitZHome()

                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' Both X-side limit states are read before anything moves; they decide whether
                    ' one motor of the X/X2 pair must first be moved off on its own.
                    PinClear = GetLimitStatus(miXMotor)
                    OtherPinClear = GetLimitStatus(miX2Motor)

                    ' Trace: PinClear True and OtherPinClear False moves only X2. The argument
                    ' order is X, Y, X2, Y2, as the four back-off distances show where they are
                    ' passed together later.
                    If PinClear = True And OtherPinClear = False Then
                        TetherErr = MoveXYXYDistance(0, 0, mdX2HomeMoveBackMicrons, 0, True, False)
                        If TetherErr <> ProberError.None Then
                            InitXYHome = TetherErr
                            Exit Function
                        End If
                        ' The X2 state is read again after the first move, and a second identical
                        ' move is made if it is still False. The block makes at most two moves and
                        ' reports no error if the state stays False afterwards.
                        OtherPinClear = GetLimitStatus(miX2Motor)
                        If OtherPinClear = False Then
                            TetherErr = MoveXYXYDistance(0, 0, mdX2HomeMoveBackMicrons, 0, True, False)
                            If TetherErr <> ProberError.None Then
                                InitXYHome = TetherErr
                                Exit Function
                            End If
                        End If
                    End If

                    ' This mirror case moves only X by its own back-off. It cannot run after the
                    ' block above, which required PinClear True and never changes it. When both
                    ' states are equal, neither block runs.
                    If PinClear = False And OtherPinClear = True Then
                        TetherErr = MoveXYXYDistance(mdXHomeMoveBackMicrons, 0, 0, 0, True, False)
                        If TetherErr <> ProberError.None Then
                            InitXYHome = TetherErr
                            Exit Function
                        End If
                        PinClear = GetLimitStatus(miXMotor)
                        If PinClear = False Then
                            TetherErr = MoveXYXYDistance(mdXHomeMoveBackMicrons, 0, 0, 0, True, False)
                            If TetherErr <> ProberError.None Then
                                InitXYHome = TetherErr
                                Exit Function
                            End If
                        End If
                    End If

                    ' All four axes get the same miXYLongResolution through separate setters,
                    ' before any LE command or homing move; any setter failure stops the sequence
                    ' with that setter's error.
                    TetherErr = SetXResolution(miXYLongResolution)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If
                    TetherErr = SetYResolution(miXYLongResolution)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If
                    TetherErr = SetX2Resolution(miXYLongResolution)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If
                    TetherErr = SetY2Resolution(miXYLongResolution)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' The command is built by concatenation, so for a motor numbered 3 it reads
                    ' "LE 3 WC ". Each motor gets its own send followed by its own Acknowledge,
                    ' and the matching LD sends come after the homing moves.
                    TetherErr = SendSerialCommand("LE " & miXMotor & " WC ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' Each LE send is answered with an Acknowledge before the next motor, whereas
                    ' the LD and CE sends later in this branch are sent back to back with no
                    ' Acknowledge between them.
                    TetherErr = Acknowledge()
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("LE " & miYMotor & " WC ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = Acknowledge()
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("LE " & miX2Motor & " WC ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = Acknowledge()
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("LE " & miY2Motor & " WC ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = Acknowledge()
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' The homing moves below run at this rate of 500; mgiXYRate is put back only
                    ' at the end of the branch, so an early exit leaves the motors at 500.
                    TetherErr = SetMotorRate(500, -1)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = Acknowledge()
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' This long relative move runs on all four axes in the negative direction with
                    ' False as the last argument, while the two short moves that follow pass True
                    ' there.
                    TetherErr = MoveXYXYDistance(-600000, -600000, -600000, -600000, True, False)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' The +1000 move followed by the -2000 move gives a net -1000 from where the
                    ' long move stopped, if both moves run their full distance.
                    TetherErr = MoveXYXYDistance(1000, 1000, 1000, 1000, True, True)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = MoveXYXYDistance(-2000, -2000, -2000, -2000, True, True)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' LD is sent for the same four motors that received LE, one send each, and a
                    ' single "WC " follows once all four have been sent.
                    TetherErr = SendSerialCommand("LD " & miXMotor & " ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("LD " & miYMotor & " ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("LD " & miX2Motor & " ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("LD " & miY2Motor & " ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If


                    TetherErr = SendSerialCommand("WC ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' Each axis backs off by its own distance in one four-axis move. This runs
                    ' after the LD and WC sends and before the CE sends, so the CE commands are
                    ' issued at the backed-off position.
                    TetherErr = MoveXYXYDistance(mdXHomeMoveBackMicrons, mdYHomeMoveBackMicrons, mdX2HomeMoveBackMicrons, mdY2HomeMoveBackMicrons, True, False)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' The pause blocks the calling thread for 200 ms between the back-off and the
                    ' CE commands; it is not a controller-side delay as in the pcProber branches.
                    System.Threading.Thread.Sleep(200)

                    ' CE is sent per motor without a trailing WC, as the LD sends are, and one "WC
                    ' " at the end covers all four.
                    TetherErr = SendSerialCommand("CE " & miXMotor & " ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("CE " & miYMotor & " ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("CE " & miX2Motor & " ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("CE " & miY2Motor & " ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If


                    TetherErr = SendSerialCommand("WC ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' Restoring mgiXYRate is the last step of this branch. Unlike the rate change
                    ' to 500, it is not followed by an Acknowledge.
                    TetherErr = SetMotorRate(mgiXYRate, -1)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                ' Access and AccessUSB share one serial sequence that drives only X and Y.
                Case ProberType.ProberAccess, ProberType.ProberAccessUSB

                    Dim TetherErr As ProberError

                    TetherErr = InitZHome()
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' The motor numbers 2 and 3 are written into this string, as in the LD and "L"
                    ' strings below, rather than taken from miXMotor and miYMotor; changing the
                    ' motor assignment needs these strings edited too.
                    TetherErr = SendSerialCommand("LE2 WC LE3 WC ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' In this branch the rate of 3000 is set after the LE string, whereas
                    ' AccessII1Pin and Custom set 2000 before it.
                    TetherErr = SetMotorRate(3000, -1)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SetXResolution(miXYLongResolution)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SetYResolution(miXYLongResolution)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' The concatenation produces one string for both axes; with motors 2 and 3 it
                    ' reads "V2 2 -500000 3 -500000 WC ". The Integer-to-String conversion puts
                    ' the minus sign in place.
                    TetherErr = SendSerialCommand("V2 " & miXMotor & " " & -500000 & " " & miYMotor & " " & -500000 & " WC ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = Acknowledge()
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' This pairs with the LE2 and LE3 string above and is sent after the long V2
                    ' move has been acknowledged.
                    TetherErr = SendSerialCommand("LD2 WC LD3 WC ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' The back-off uses the two-axis move with each axis's own distance, and an
                    ' Acknowledge is read after it before the pause.
                    TetherErr = MoveXYDistance(mdXHomeMoveBackMicrons, mdYHomeMoveBackMicrons, True)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = Acknowledge()
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' This 200 ms pause on the calling thread separates the back-off from the "L"
                    ' and CE commands.
                    System.Threading.Thread.Sleep(200)

                    ' "L 2 0 WC " and "L 3 0 WC " are sent one after the other, each in its own
                    ' call, after the back-off and before the CE commands.
                    TetherErr = SendSerialCommand("L 2 0 WC ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("L 3 0 WC ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' Here each CE command carries its own WC, unlike the THP branch, where one WC
                    ' follows all four.
                    TetherErr = SendSerialCommand("CE " & miXMotor & " WC ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("CE " & miYMotor & " WC ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' The branch ends by putting mgiXYRate back; an earlier exit leaves the rate
                    ' of 3000 in force.
                    TetherErr = SetMotorRate(mgiXYRate, -1)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                ' AccessII1Pin matches the Access sequence except that the rate of 2000 is set
                ' before the LE string and several strings end in "WC" with no trailing space.
                Case ProberType.ProberAccessII1Pin

                    Dim TetherErr As ProberError

                    TetherErr = InitZHome()
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' The homing rate of 2000 is set before the LE string here, and mgiXYRate
                    ' replaces it at the end of the branch.
                    TetherErr = SetMotorRate(2000, -1)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("LE2 WC LE3 WC ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SetXResolution(miXYLongResolution)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SetYResolution(miXYLongResolution)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' This is the same V2 move as in the Access branch, but the string ends in
                    ' "WC" with no trailing space; with motors 2 and 3 it reads "V2 2 -500000 3
                    ' -500000 WC".
                    TetherErr = SendSerialCommand("V2 " & miXMotor & " " & -500000 & " " & miYMotor & " " & -500000 & " WC")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = Acknowledge()
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' The LD string still uses the fixed motor numbers 2 and 3, whatever miXMotor
                    ' and miYMotor hold.
                    TetherErr = SendSerialCommand("LD2 WC LD3 WC ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' The back-off and its Acknowledge come after the limit string, in the same
                    ' order as the Access branch.
                    TetherErr = MoveXYDistance(mdXHomeMoveBackMicrons, mdYHomeMoveBackMicrons, True)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = Acknowledge()
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    System.Threading.Thread.Sleep(200)

                    ' These "L" strings have no trailing space after WC, unlike their Access
                    ' counterparts.
                    TetherErr = SendSerialCommand("L 2 0 WC")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("L 3 0 WC")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("CE " & miXMotor & " WC")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("CE " & miYMotor & " WC")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' Restoring mgiXYRate closes this branch; an earlier exit leaves the rate of
                    ' 2000 in force.
                    TetherErr = SetMotorRate(mgiXYRate, -1)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                ' Custom repeats the AccessII1Pin sequence step for step, including the fixed
                ' motor numbers 2 and 3, so a change to one branch must be made in the other
                ' separately.
                Case ProberType.ProberCustom

                    Dim TetherErr As ProberError

                    TetherErr = InitZHome()
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' The rate of 2000 is set before the LE string, as in AccessII1Pin.
                    TetherErr = SetMotorRate(2000, -1)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("LE2 WC LE3 WC ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SetXResolution(miXYLongResolution)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SetYResolution(miXYLongResolution)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' The V2 string ends in "WC" with no trailing space, as in AccessII1Pin.
                    TetherErr = SendSerialCommand("V2 " & miXMotor & " " & -500000 & " " & miYMotor & " " & -500000 & " WC")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = Acknowledge()
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("LD2 WC LD3 WC ")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' The two axes back off by their own distances, and the Acknowledge below is
                    ' read before the 200 ms pause.
                    TetherErr = MoveXYDistance(mdXHomeMoveBackMicrons, mdYHomeMoveBackMicrons, True)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = Acknowledge()
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    System.Threading.Thread.Sleep(200)

                    ' These two "L" commands use the fixed motor numbers 2 and 3 and run after the
                    ' back-off.
                    TetherErr = SendSerialCommand("L 2 0 WC")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("L 3 0 WC")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("CE " & miXMotor & " WC")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    TetherErr = SendSerialCommand("CE " & miYMotor & " WC")
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' Restoring mgiXYRate is the last step; an earlier exit leaves the rate of
                    ' 2000 in force.
                    TetherErr = SetMotorRate(mgiXYRate, -1)
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                ' ProberAccessNMC and ProberAccess2NMC share this branch, which drives X and Y
                ' through pcProber calls instead of text commands.
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC

                    ' Each pcProber call returns an ErrorCode, and any value other than 0 ends the
                    ' method.
                    Dim uResult As ProberController.clsProberController.ErrorCode
                    Dim TetherErr As ProberError

                    TetherErr = InitZHome()
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' The same value of 1005000 goes into both limit arguments for the homing
                    ' moves. These limits are replaced after zeroing, near the end of the branch.
                    uResult = pcProber.MotorLimits(miXMotor, 1005000, 1005000)
                    If uResult <> 0 Then
                        ' HarwareErrorText receives the controller code before Hardware is
                        ' returned; this method sets gLastErrorInfo only in the Catch.
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorLimits(miYMotor, 1005000, 1005000)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' The homing rate goes into the third argument with -1 in every other slot,
                    ' the same layout used by every MotorRate call in this method; mgiXYRate
                    ' replaces it after the back-off.
                    uResult = pcProber.MotorRate(miXMotor, -1, mgiXYHomeRate, -1, -1, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorRate(miYMotor, -1, mgiXYHomeRate, -1, -1, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' LimitEnable is given False, True, False during homing, and the same motors
                    ' get False, False, False before the back-off.
                    uResult = pcProber.LimitEnable(miXMotor, False, True, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.LimitEnable(miYMotor, False, True, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' TravelDistance takes four motor/distance pairs. Here X and Y each travel
                    ' -1000000, and the two remaining pairs are -1 and 0.
                    uResult = pcProber.TravelDistance(miXMotor, -1000000, miYMotor, -1000000, -1, 0, -1, 0)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' A failed ControllerDelay returns QueryInvalid rather than Hardware, as in
                    ' the other pcProber branches, so callers can tell these failures apart from
                    ' motion failures.
                    uResult = pcProber.ControllerDelay(200)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.QueryInvalid
                        Exit Function
                    End If

                    ' All limit flags are cleared for X and Y before the back-off move.
                    uResult = pcProber.LimitEnable(miXMotor, False, False, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.LimitEnable(miYMotor, False, False, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' CInt rounds half to even, so a back-off of 2500.5 becomes 2500 and 2501.5
                    ' becomes 2502.
                    uResult = pcProber.TravelDistance(miXMotor, CInt(mdXHomeMoveBackMicrons), miYMotor, CInt(mdYHomeMoveBackMicrons), -1, 0, -1, 0)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' The normal rate is restored before the counters are zeroed, and no motion
                    ' follows in this branch.
                    uResult = pcProber.MotorRate(miXMotor, -1, mgiXYRate, -1, -1, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorRate(miYMotor, -1, mgiXYRate, -1, -1, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' Each motor gets an EncoderClear and then MotorSteps with 0, X first and then
                    ' Y. Because this comes after the back-off, positions are counted from the
                    ' backed-off point.
                    uResult = pcProber.EncoderClear(miXMotor)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorSteps(miXMotor, 0, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.EncoderClear(miYMotor)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorSteps(miYMotor, 0, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' Final limits put miMoveLimitTolerance in the second argument and the travel
                    ' plus 5000 in the third; for example, a max X travel of 300000 gives
                    ' CInt(305000) = 305000.
                    uResult = pcProber.MotorLimits(miXMotor, miMoveLimitTolerance, CInt(mdMaxXTravelMicrons + 5000))
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' The Y upper limit adds mdYOffsetDefault, so with a travel of 250000 and an
                    ' offset of 10000 the upper limit is 265000; the HF and DH2 branches subtract
                    ' this offset instead.
                    uResult = pcProber.MotorLimits(miYMotor, miMoveLimitTolerance, CInt(mdMaxYTravelMicrons + mdYOffsetDefault + 5000))
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                ' Access3 homes X and Y with one TravelHome call instead of separate rate,
                ' limit-enable and travel steps.
                Case ProberType.ProberAccess3

                    Dim uResult As ProberController.clsProberController.ErrorCode
                    Dim TetherErr As ProberError

                    TetherErr = InitZHome()
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' The homing limits here put 1005000 in the second argument and
                    ' miMoveLimitTolerance in the third, the reverse of the final limits set at
                    ' the end of this branch.
                    uResult = pcProber.MotorLimits(miXMotor, 1005000, miMoveLimitTolerance)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorLimits(miYMotor, 1005000, miMoveLimitTolerance)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If


                    ' TravelHome covers X and Y, with -1 in the two remaining motor slots. A
                    ' failure returns QueryInvalid, not Hardware. No rate change or back-off call
                    ' is made in this branch.
                    uResult = pcProber.TravelHome(False, True, miXMotor, miYMotor, -1, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.QueryInvalid
                        Exit Function
                    End If

                    ' X and Y are zeroed right after TravelHome, with EncoderClear followed by
                    ' MotorSteps of 0 for each motor.
                    uResult = pcProber.EncoderClear(miXMotor)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorSteps(miXMotor, 0, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.EncoderClear(miYMotor)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorSteps(miYMotor, 0, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorLimits(miXMotor, miMoveLimitTolerance, CInt(mdMaxXTravelMicrons + 5000))
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' The Y upper limit here is only the travel plus 5000, with no offset term,
                    ' unlike the NMC branch.
                    uResult = pcProber.MotorLimits(miYMotor, miMoveLimitTolerance, CInt(mdMaxYTravelMicrons + 5000))
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                ' The HF branch moves X and Y, but also sets limits, resolution and zeroing on the
                ' R and S motors.
                Case ProberType.ProberAccessHF
                    Dim uResult As ProberController.clsProberController.ErrorCode
                    Dim TetherErr As ProberError

                    TetherErr = InitZHome()
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' X, Y, R and S all get 1005000 in both limit arguments before homing; the
                    ' final limits at the end of the branch keep 1005000 in the second argument.
                    uResult = pcProber.MotorLimits(miXMotor, 1005000, 1005000)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorLimits(miYMotor, 1005000, 1005000)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorLimits(miRMotor, 1005000, 1005000)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorLimits(miSMotor, 1005000, 1005000)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If


                    ' A MotorPower failure returns QueryInvalid rather than Hardware; only X and Y
                    ' are powered here.
                    uResult = pcProber.MotorPower(miXMotor, True)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.QueryInvalid
                        Exit Function
                    End If

                    uResult = pcProber.MotorPower(miYMotor, True)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.QueryInvalid
                        Exit Function
                    End If

                    ' X and Y get separate homing rates, mgiX1HomeRate and mgiY1HomeRate, which
                    ' are replaced by mgiX1HighRate and mgiY1HighRate after home.txt runs.
                    uResult = pcProber.MotorRate(miXMotor, -1, mgiX1HomeRate, -1, -1, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorRate(miYMotor, -1, mgiY1HomeRate, -1, -1, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' Here the third flag is True (False, False, True), unlike the NMC branch's
                    ' (False, True, False); all three flags are cleared before home.txt runs.
                    uResult = pcProber.LimitEnable(miXMotor, False, False, True)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.LimitEnable(miYMotor, False, False, True)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If


                    ' Both the client timeouts (80000, 80000) and the controller timeouts (55000,
                    ' 50000) are raised before the long travel and the home.txt run, and both are
                    ' lowered right after home.txt.
                    pcProber.SetTimeouts(80000, 80000)

                    uResult = pcProber.ControllerTimeOuts(55000, 50000, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.ControllerDelay(200)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.QueryInvalid
                        Exit Function
                    End If

                    ' X travels -700000 and Y -600000, with the two remaining pairs set to -1 and
                    ' 0; a 200 ms controller delay is queued on each side of this move.
                    uResult = pcProber.TravelDistance(miXMotor, -700000, miYMotor, -600000, -1, 0, -1, 0)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.ControllerDelay(200)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.QueryInvalid
                        Exit Function
                    End If

                    ' The limit flags for X and Y are cleared after the long travel and before
                    ' home.txt runs.
                    uResult = pcProber.LimitEnable(miXMotor, False, False, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.LimitEnable(miYMotor, False, False, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' Any motion done by home.txt happens while the raised timeouts are still in
                    ' force; a nonzero result returns Hardware.
                    uResult = pcProber.SDExecuteFile("home.txt", True)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' The controller timeouts drop to 15000 and 10000 once home.txt has finished.
                    uResult = pcProber.ControllerTimeOuts(15000, 10000, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' The client timeouts are set back with 10000 and miDHCalSpacing.
                    pcProber.SetTimeouts(10000, miDHCalSpacing)

                    ' The high rates replace the homing rates for X and Y.
                    uResult = pcProber.MotorRate(miXMotor, -1, mgiX1HighRate, -1, -1, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorRate(miYMotor, -1, mgiY1HighRate, -1, -1, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' R and S each get their resolution set True and then False, are given a 1000
                    ' controller delay, and then get True and False again with S before R,
                    ' followed by a 3000 delay.
                    uResult = pcProber.MotorResolution(miRMotor, -1, True)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorResolution(miSMotor, -1, True)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorResolution(miRMotor, -1, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorResolution(miSMotor, -1, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' This delay of 1000 separates the two rounds of resolution changes.
                    uResult = pcProber.ControllerDelay(1000)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.QueryInvalid
                        Exit Function
                    End If

                    ' In the second round S is set before R, the reverse of the first round's
                    ' order.
                    uResult = pcProber.MotorResolution(miSMotor, -1, True)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorResolution(miRMotor, -1, True)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorResolution(miSMotor, -1, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorResolution(miRMotor, -1, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' The longer delay of 3000 comes before R and S are zeroed.
                    uResult = pcProber.ControllerDelay(3000)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.QueryInvalid
                        Exit Function
                    End If

                    ' R and S are zeroed with MotorSteps first and EncoderClear second, the
                    ' reverse of the NMC order. X and Y get no zeroing call in this branch.
                    uResult = pcProber.MotorSteps(miRMotor, 0, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorSteps(miSMotor, 0, True, -1, 0, False, -1, 0, False, -1, 0, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.EncoderClear(miRMotor)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.EncoderClear(miSMotor)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' The X upper limit is the sum of three Integer terms; with an override of
                    ' 1000000, a travel of 300000 and a tolerance of 2000, it is 1302000.
                    uResult = pcProber.MotorLimits(miXMotor, 1005000, miMoveLimitOverride + CInt(mdMaxXTravelMicrons) + miMoveLimitTolerance)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' mdYOffsetDefault is subtracted here, and each Double is passed through CInt
                    ' on its own before the sum; a travel of 250000.5 becomes 250000 before it is
                    ' added.
                    uResult = pcProber.MotorLimits(miYMotor, 1005000, miMoveLimitOverride + CInt(mdMaxYTravelMicrons) + miMoveLimitTolerance - CInt(mdYOffsetDefault))
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' R takes its upper limit from mdMaxX2TravelMicrons, and S from
                    ' mdMaxY2TravelMicrons below.
                    uResult = pcProber.MotorLimits(miRMotor, 1005000, miMoveLimitOverride + CInt(mdMaxX2TravelMicrons) + miMoveLimitTolerance)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorLimits(miSMotor, 1005000, miMoveLimitOverride + CInt(mdMaxY2TravelMicrons) + miMoveLimitTolerance)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                ' DH2 drives four XY motors (X, Y, X2, Y2) and, like HF, runs home.txt between
                ' raised and lowered timeouts.
                Case ProberType.ProberDH2

                    Dim uResult As ProberController.clsProberController.ErrorCode
                    Dim TetherErr As ProberError

                    TetherErr = InitZHome()
                    If TetherErr <> ProberError.None Then
                        InitXYHome = TetherErr
                        Exit Function
                    End If

                    ' All four motors get 1005000 in both limit arguments; these limits are
                    ' replaced at the end of the branch.
                    uResult = pcProber.MotorLimits(miXMotor, 1005000, 1005000)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorLimits(miYMotor, 1005000, 1005000)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorLimits(miX2Motor, 1005000, 1005000)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorLimits(miY2Motor, 1005000, 1005000)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' Power is switched on in the order X, X2, Y, Y2, and any failure returns
                    ' QueryInvalid.
                    uResult = pcProber.MotorPower(miXMotor, True)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.QueryInvalid
                        Exit Function
                    End If

                    uResult = pcProber.MotorPower(miX2Motor, True)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.QueryInvalid
                        Exit Function
                    End If

                    uResult = pcProber.MotorPower(miYMotor, True)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.QueryInvalid
                        Exit Function
                    End If

                    uResult = pcProber.MotorPower(miY2Motor, True)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.QueryInvalid
                        Exit Function
                    End If


                    ' Each of the four motors gets its own homing rate, which is replaced by the
                    ' matching high rate after home.txt runs.
                    uResult = pcProber.MotorRate(miXMotor, -1, mgiX1HomeRate, -1, -1, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorRate(miX2Motor, -1, mgiX2HomeRate, -1, -1, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorRate(miYMotor, -1, mgiY1HomeRate, -1, -1, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorRate(miY2Motor, -1, mgiY2HomeRate, -1, -1, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' All four motors get the limit flags False, False, True for the homing
                    ' travel, as in the HF branch.
                    uResult = pcProber.LimitEnable(miXMotor, False, False, True)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.LimitEnable(miX2Motor, False, False, True)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.LimitEnable(miYMotor, False, False, True)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.LimitEnable(miY2Motor, False, False, True)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If


                    ' The raised client and controller timeouts stay in force through the
                    ' four-axis travel and home.txt, and are lowered after them.
                    pcProber.SetTimeouts(80000, 80000)


                    uResult = pcProber.ControllerTimeOuts(55000, 50000, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If


                    uResult = pcProber.ControllerDelay(200)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.QueryInvalid
                        Exit Function
                    End If


                    ' All four motor/distance pairs are used, each travelling -600000, with a 200
                    ' ms controller delay queued on each side.
                    uResult = pcProber.TravelDistance(miXMotor, -600000, miX2Motor, -600000, miYMotor, -600000, miY2Motor, -600000)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If


                    uResult = pcProber.ControllerDelay(200)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.QueryInvalid
                        Exit Function
                    End If


                    ' The limit flags for all four motors are cleared before home.txt runs.
                    uResult = pcProber.LimitEnable(miXMotor, False, False, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.LimitEnable(miX2Motor, False, False, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If


                    uResult = pcProber.LimitEnable(miYMotor, False, False, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.LimitEnable(miY2Motor, False, False, False)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If


                    ' A nonzero result from the home.txt run returns Hardware while the raised
                    ' timeouts are still set.
                    uResult = pcProber.SDExecuteFile("home.txt", True)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If


                    ' The controller timeouts go back to 15000 and 10000, and the client timeouts
                    ' are reset just after.
                    uResult = pcProber.ControllerTimeOuts(15000, 10000, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If


                    pcProber.SetTimeouts(10000, miDHCalSpacing)

                    ' The high rates replace the homing rates on all four motors. This branch
                    ' makes no EncoderClear or MotorSteps call.
                    uResult = pcProber.MotorRate(miXMotor, -1, mgiX1HighRate, -1, -1, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorRate(miX2Motor, -1, mgiX2HighRate, -1, -1, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorRate(miYMotor, -1, mgiY1HighRate, -1, -1, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    uResult = pcProber.MotorRate(miY2Motor, -1, mgiY2HighRate, -1, -1, -1)
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If

                    ' The whole Double sum goes through CInt once; a max X travel of 300000 gives
                    ' 1000000 + 300000 + 5000 = 1305000.
                    uResult = pcProber.MotorLimits(miXMotor, 1005000, CInt(1000000 + mdMaxXTravelMicrons + 5000))
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If
                    ' mdYOffsetDefault is subtracted here; with a travel of 250000 and an offset
                    ' of 10000, the limit is 1000000 + 250000 - 10000 + 5000 = 1245000.
                    uResult = pcProber.MotorLimits(miYMotor, 1005000, CInt(1000000 + mdMaxYTravelMicrons - mdYOffsetDefault + 5000))
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If
                    uResult = pcProber.MotorLimits(miX2Motor, 1005000, CInt(1000000 + mdMaxX2TravelMicrons + 5000))
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If
                    ' Y2 adds its own offset, mdYOffsetDefault2, where Y subtracts
                    ' mdYOffsetDefault, so the two Y motors can end up with different upper limits
                    ' for the same travel.
                    uResult = pcProber.MotorLimits(miY2Motor, 1005000, CInt(1000000 + mdMaxY2TravelMicrons + mdYOffsetDefault2 + 5000))
                    If uResult <> 0 Then
                        HarwareErrorText(uResult)
                        InitXYHome = ProberError.Hardware
                        Exit Function
                    End If


            End Select

            ' Success is reported only when the selected branch ran to its end, or when no Case
            ' matched.
            InitXYHome = ProberError.None

        Catch ex As Exception
            ' The exception message is kept in gLastErrorInfo with a fixed prefix, so it can be
            ' read after the call returns.
            gLastErrorInfo = "Init XY Home Error: " & ex.Message
            ' Any exception, including one raised through the COM interop calls, becomes
            ' SoftwareError. The motors are left in whatever rate, limit and timeout state the
            ' last completed step set.
            InitXYHome = ProberError.SoftwareError
        End Try
    End Function
End Class
