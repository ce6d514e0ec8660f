#Region " Options, Imports "

Option Strict On
Option Explicit On 

Imports System
Imports System.Runtime.InteropServices
Imports System.Threading
Imports ProberController
Imports DorrovelSerial
Imports System.Windows.Forms

#End Region ' Options, Imports

Partial Public Class Prober

#Region " Enumerations "


#End Region ' Enumerations

#Region " Constructors, Initializer "
#End Region ' Constructors, Initializer

#Region " Variables "
    'Motor numbers for RS232 commands

    'Limit Switch States

#End Region ' Variables

#Region " Properties "


#End Region ' Properties

#Region " Methods "
#Region " Setup - CloseProber(), MakeMotion(Str as String) "

#Region " CustomProberSetup, ProberSetup"
    ''' <summary>
    ''' Runs the serial start-up sequence for the custom prober. Every step is checked, and on any
    ''' failure it calls Close() and returns that step's error at once. The sequence therefore
    ''' either runs to the end or leaves the link closed. The order is fixed: three opening
    ''' commands, a position query, MPY for X and Y, the LY/RY and rate steps, RCN and the
    ''' calibration read, then MPY again and LD for X and Y.
    ''' </summary>
    Private Function CustomProberSetup(ByVal bGetCal As Boolean) As ProberError
        Try
            Dim peErr As ProberError

            ' The first three commands go out in this fixed order before any position query; a
            ' failure in any of them stops setup.
            peErr = SendSerialCommand("FL ")
            If peErr <> ProberError.None Then
                Close()
                Return (peErr)
            End If
            peErr = SendSerialCommand("AB ")
            If peErr <> ProberError.None Then
                Close()
                Return (peErr)
            End If
            peErr = SendSerialCommand("EN ")
            If peErr <> ProberError.None Then
                Close()
                Return (peErr)
            End If

            ' X and Y start at zero and are filled by QueryXY. Here only the query's success
            ' decides whether setup continues.
            Dim X As Double = 0.0
            Dim Y As Double = 0.0
            peErr = QueryXY(X, Y, False)
            If peErr <> ProberError.None Then
                Close()
                Return (peErr)
            End If
            ' MPY is sent for the X motor, then the Y motor, each ending in " WC ". The same pair
            ' is sent again after the calibration read.
            peErr = SendSerialCommand("MPY " & CStr(miXMotor) & " WC ")
            If peErr <> ProberError.None Then
                Close()
                Return (peErr)
            End If
            peErr = SendSerialCommand("MPY " & CStr(miYMotor) & " WC ")
            If peErr <> ProberError.None Then
                Close()
                Return (peErr)
            End If

            peErr = SendSerialCommand("LY ")
            If peErr <> ProberError.None Then
                Close()
                Return (peErr)
            End If
            peErr = SendSerialCommand("RY ")
            If peErr <> ProberError.None Then
                Close()
                Return (peErr)
            End If
            ' Applies the stored XY rate; a failure closes the link like every other step.
            peErr = SetMotorRate(mgiXYRate, -1)
            If peErr <> ProberError.None Then
                Close()
                Return (peErr)
            End If

            peErr = SendSerialCommand("RCN ")
            If peErr <> ProberError.None Then
                Close()
                Return (peErr)
            End If
            ' A Calibration error is tolerated only when bGetCal is False. Example: bGetCal False
            ' with Calibration gives Not(True) = False, so setup goes on; bGetCal True with
            ' Calibration gives Not(False) = True, so the link is closed and Calibration is
            ' returned. Any other error always closes the link.
            peErr = GetCalibrationSettings()
            If peErr <> ProberError.None AndAlso Not (bGetCal = False And peErr = ProberError.Calibration) Then
                Close()
                Return (peErr)
            End If

            peErr = SendSerialCommand("MPY " & CStr(miXMotor) & " WC ")
            If peErr <> ProberError.None Then
                Close()
                Return (peErr)
            End If
            peErr = SendSerialCommand("MPY " & CStr(miYMotor) & " WC ")
            If peErr <> ProberError.None Then
                Close()
                Return (peErr)
            End If

            ' Finishes by sending LD for the X motor and then the Y motor. A failure on either one
            ' closes the link and returns its error.
            peErr = SendSerialCommand("LD " & CStr(miXMotor) & " WC ")
            If peErr <> ProberError.None Then
                Close()
                Return (peErr)
            End If
            peErr = SendSerialCommand("LD " & CStr(miYMotor) & " WC ")
            If peErr <> ProberError.None Then
                Close()
                Return (peErr)
            End If


         Catch e As Exception
            ' The exception path does not call Close(); it only records the message and returns
            ' SoftwareError.
            gLastErrorInfo = "Custom Setup Error: " & e.Message
            Return (ProberError.SoftwareError)
         End Try
    End Function

    ''' <summary>
    ''' Hands setup to the routine for the given prober type and passes bGetCal on, so each routine
    ''' decides whether a calibration failure stops setup. Two types reuse another type's routine:
    ''' THP uses AccessDHSetup and AccessII1Pin uses AccessUSBSetup. An exception thrown inside any
    ''' routine is caught here and reported as SoftwareError.
    ''' </summary>
    Private Function ProberSetup(ByVal ptProberType As ProberType, ByVal bGetCal As Boolean) As ProberError
        Try
            Select Case ptProberType
                Case ProberType.ProberCustom
                    Return (CustomProberSetup(bGetCal))
                Case ProberType.ProberTHP
                    Return (AccessDHSetup(bGetCal))
                Case ProberType.ProberAccess
                    Return (AccessSetup(bGetCal))
                Case ProberType.ProberAccessUSB
                    Return (AccessUSBSetup(bGetCal))
                Case ProberType.ProberAccessNMC
                    Return (AccessNMCSetup(bGetCal))
                Case ProberType.ProberAccess2NMC
                    Return (Access2NMCSetup(bGetCal))
                Case ProberType.ProberAccess3
                    Return (Access3Setup(bGetCal))
                Case ProberType.ProberAccessHF
                    Return (AccessHFSetup(bGetCal))
                Case ProberType.ProberDH2
                    Return (AccessDH2Setup(bGetCal))
                Case ProberType.ProberAccessII1Pin
                    Return (AccessUSBSetup(bGetCal))
            End Select
        Catch e As Exception
            gLastErrorInfo = "Prober Setup Error: " & e.Message
            Return (ProberError.SoftwareError)
        End Try
    End Function
#End Region ' C

#End Region ' Setup - CloseProber(), MakeMotion(Str as String)

#Region " ControlPins "
    ''' <summary>
    ''' Turns the X1, Y1, X2 and Y2 limit switches on or off for the current prober type. The NMC,
    ''' Access3 and 2NMC types, and any type not listed, pass only the first X and Y flags to
    ''' LimitSwitchXY. THP sends an enable or disable serial command per motor and waits for
    ''' Acknowledge after each one. HF and DH2 call LimitEnable per motor with the stored switch
    ''' masks.
    ''' </summary>
    Public Function LimitSwitchXYXY(ByVal bX1Switch As Boolean, ByVal bY1Switch As Boolean, _
                                ByVal bX2Switch As Boolean, ByVal bY2Switch As Boolean, _
                                Optional ByVal bSetResolution As Boolean = False) As ProberError
        Try
            If gbInit = False Then
                Return (ProberError.NotInit)
            End If
            Dim peErr As ProberError

            ' Each branch returns on its first error. A branch that succeeds falls through to the
            ' shared Return (ProberError.None) after the Select.
            Select Case ptProber
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberAccess2NMC
                    peErr = LimitSwitchXY(bX1Switch, bY1Switch)
                    If peErr <> ProberError.None Then Return (peErr)
                Case ProberType.ProberTHP
                    ' With bSetResolution, all four axes get the same stored resolution before any
                    ' limit command. The first axis that fails ends the call, and no limits are
                    ' changed.
                    If bSetResolution Then
                        peErr = SetXResolution(miXYLongResolution)
                        If peErr <> ProberError.None Then Return (peErr)
                        peErr = SetYResolution(miXYLongResolution)
                        If peErr <> ProberError.None Then Return (peErr)
                        peErr = SetX2Resolution(miXYLongResolution)
                        If peErr <> ProberError.None Then Return (peErr)
                        peErr = SetY2Resolution(miXYLongResolution)
                        If peErr <> ProberError.None Then Return (peErr)
                    End If
                    ' "LE" enables and "LD" disables. Each command is followed by Acknowledge
                    ' before the next motor, so the order is X, Y, X2, Y2.
                    If bX1Switch Then
                        peErr = SendSerialCommand("LE " & CStr(miXMotor) & " WC ")
                    Else
                        peErr = SendSerialCommand("LD " & CStr(miXMotor) & " WC ")
                    End If
                    If peErr <> ProberError.None Then Return (peErr)
                    peErr = Acknowledge()
                    If peErr <> ProberError.None Then Return (peErr)

                    If bY1Switch Then
                        peErr = SendSerialCommand("LE " & CStr(miYMotor) & " WC ")
                    Else
                        peErr = SendSerialCommand("LD " & CStr(miYMotor) & " WC ")
                    End If
                    If peErr <> ProberError.None Then Return (peErr)
                    peErr = Acknowledge()
                    If peErr <> ProberError.None Then Return (peErr)

                    If bX2Switch Then
                        peErr = SendSerialCommand("LE " & CStr(miX2Motor) & " WC ")
                    Else
                        peErr = SendSerialCommand("LD " & CStr(miX2Motor) & " WC ")
                    End If
                    If peErr <> ProberError.None Then Return (peErr)
                    peErr = Acknowledge()
                    If peErr <> ProberError.None Then Return (peErr)

                    If bY2Switch Then
                        peErr = SendSerialCommand("LE " & CStr(miY2Motor) & " WC ")
                    Else
                        peErr = SendSerialCommand("LD " & CStr(miY2Motor) & " WC ")
                    End If
                    If peErr <> ProberError.None Then Return (peErr)
                    peErr = Acknowledge()
                    If peErr <> ProberError.None Then Return (peErr)
                Case ProberType.ProberAccessHF
                    ' LimitEnable takes the motor number and the CW, CCW and Home flags. Example:
                    ' mgbXLimitCW True, mgbXLimitCCW True, mgbXLimitHome False and bX1Switch True
                    ' enable CW and CCW and leave Home off.
                    Dim peHarErr As clsProberController.ErrorCode

                    peHarErr = pcProber.LimitEnable( _
                                                    miXMotor, _
                                                    mgbXLimitCW And bX1Switch, _
                                                    mgbXLimitCCW And bX1Switch, _
                                                    mgbXLimitHome And bX1Switch)
                    If peHarErr <> clsProberController.ErrorCode.Complete Then
                        HarwareErrorText(peHarErr)
                        Return (ProberError.Hardware)
                    End If
                    peHarErr = pcProber.LimitEnable( _
                                                   miYMotor, _
                                                   mgbYLimitCW And bY1Switch, _
                                                   mgbYLimitCCW And bY1Switch, _
                                                   mgbYLimitHome And bY1Switch)
                    If peHarErr <> clsProberController.ErrorCode.Complete Then
                        HarwareErrorText(peHarErr)
                        Return (ProberError.Hardware)
                    End If
                    ' Here the second X pair goes to the R motor and the second Y pair to the S
                    ' motor, not to the X2 and Y2 motors used by DH2.
                    peHarErr = pcProber.LimitEnable( _
                                                       miRMotor, _
                                                       mgbX2LimitCW And bX2Switch, _
                                                       mgbX2LimitCCW And bX2Switch, _
                                                       mgbX2LimitHome And bX2Switch)
                    If peHarErr <> clsProberController.ErrorCode.Complete Then
                        HarwareErrorText(peHarErr)
                        Return (ProberError.Hardware)
                    End If
                    peHarErr = pcProber.LimitEnable( _
                                                   miSMotor, _
                                                       mgbY2LimitCW And bY2Switch, _
                                                       mgbY2LimitCCW And bY2Switch, _
                                                       mgbY2LimitHome And bY2Switch)
                    If peHarErr <> clsProberController.ErrorCode.Complete Then
                        HarwareErrorText(peHarErr)
                        Return (ProberError.Hardware)
                    End If

                ' Makes the same four LimitEnable calls as the HF branch, but the second pair goes
                ' to the X2 and Y2 motors.
                Case ProberType.ProberDH2
                    Dim peHarErr As clsProberController.ErrorCode

                    peHarErr = pcProber.LimitEnable( _
                                                        miXMotor, _
                                                        mgbXLimitCW And bX1Switch, _
                                                        mgbXLimitCCW And bX1Switch, _
                                                        mgbXLimitHome And bX1Switch)
                    If peHarErr <> clsProberController.ErrorCode.Complete Then
                        HarwareErrorText(peHarErr)
                        Return (ProberError.Hardware)
                    End If
                    peHarErr = pcProber.LimitEnable( _
                                                       miYMotor, _
                                                       mgbYLimitCW And bY1Switch, _
                                                       mgbYLimitCCW And bY1Switch, _
                                                       mgbYLimitHome And bY1Switch)
                    If peHarErr <> clsProberController.ErrorCode.Complete Then
                        HarwareErrorText(peHarErr)
                        Return (ProberError.Hardware)
                    End If
                    peHarErr = pcProber.LimitEnable( _
                                                       miX2Motor, _
                                                       mgbX2LimitCW And bX2Switch, _
                                                       mgbX2LimitCCW And bX2Switch, _
                                                       mgbX2LimitHome And bX2Switch)
                    If peHarErr <> clsProberController.ErrorCode.Complete Then
                        HarwareErrorText(peHarErr)
                        Return (ProberError.Hardware)
                    End If
                    peHarErr = pcProber.LimitEnable( _
                                                   miY2Motor, _
                                                       mgbY2LimitCW And bY2Switch, _
                                                       mgbY2LimitCCW And bY2Switch, _
                                                       mgbY2LimitHome And bY2Switch)
                    If peHarErr <> clsProberController.ErrorCode.Complete Then
                        HarwareErrorText(peHarErr)
                        Return (ProberError.Hardware)
                    End If
                ' All remaining types use LimitSwitchXY with only the first X and Y flags, so
                ' bX2Switch and bY2Switch have no effect for them.
                Case Else
                    peErr = LimitSwitchXY(bX1Switch, bY1Switch)
                    If peErr <> ProberError.None Then Return (peErr)
            End Select
            Return (ProberError.None)
        Catch e As Exception
            gLastErrorInfo = "Limit Switch XYXY Error: " & e.Message
            Return (ProberError.SoftwareError)
        End Try
    End Function
    ''' <summary>
    ''' Turns the Z1 and Z2 limit switches on or off. THP puts its serial commands between
    ''' SetMotorController("1") and SetMotorController("0"), and also sends "0" on its error paths
    ''' before returning. DH2 calls LimitEnable for the Z and Z2 motors with the stored masks. Other
    ''' types hand only the Z1 flag to LimitSwitchZ.
    ''' </summary>
    Public Function LimitSwitchZZ(ByVal bZ1Switch As Boolean, ByVal bZ2Switch As Boolean) As ProberError
        Try
            If gbInit = False Then
                Return (ProberError.NotInit)
            End If
            Dim peErr As ProberError
            Select Case ptProber
                Case ProberType.ProberTHP
                    ' Selecting controller "1" must succeed before any Z command; if it fails,
                    ' nothing else is sent.
                    peErr = SetMotorController("1")
                    If peErr <> ProberError.None Then Return (peErr)
                    ' The Z and Z2 commands are sent back to back and then followed by a single
                    ' Acknowledge.
                    If bZ1Switch Then
                        peErr = SendSerialCommand("LE " & CStr(miZMotor) & " WC ")
                    Else
                        peErr = SendSerialCommand("LD " & CStr(miZMotor) & " WC ")
                    End If
                    If peErr <> ProberError.None Then
                        SetMotorController("0")
                        Return (peErr)
                    End If
                    If bZ2Switch Then
                        peErr = SendSerialCommand("LE " & CStr(miZ2Motor) & " WC ")
                    Else
                        peErr = SendSerialCommand("LD " & CStr(miZ2Motor) & " WC ")
                    End If
                    ' On failure the controller is set back to "0" and the original error is
                    ' returned; the result of that reset is ignored.
                    If peErr <> ProberError.None Then
                        SetMotorController("0")
                        Return (peErr)
                    End If
                    peErr = Acknowledge()
                    If peErr <> ProberError.None Then
                        SetMotorController("0")
                        Return (peErr)
                    End If
                    ' This is the reset to controller "0" on the success path. If the reset itself
                    ' fails, its error is returned.
                    peErr = SetMotorController("0")
                    If peErr <> ProberError.None Then Return (peErr)
                Case ProberType.ProberDH2
                    Dim peHarErr As clsProberController.ErrorCode

                    ' The Z1 and Z2 flags combine with the stored Z masks as in LimitSwitchXYXY:
                    ' False turns off all three switches of that motor.
                    peHarErr = pcProber.LimitEnable( _
                                                           miZMotor, _
                                                           mgbZLimitCW And bZ1Switch, _
                                                           mgbZLimitCCW And bZ1Switch, _
                                                           mgbZLimitHome And bZ1Switch)
                    If peHarErr <> clsProberController.ErrorCode.Complete Then
                        HarwareErrorText(peHarErr)
                        Return (ProberError.Hardware)
                    End If
                    peHarErr = pcProber.LimitEnable( _
                                                       miZ2Motor, _
                                                       mgbZ2LimitCW And bZ2Switch, _
                                                       mgbZ2LimitCCW And bZ2Switch, _
                                                       mgbZ2LimitHome And bZ2Switch)
                    If peHarErr <> clsProberController.ErrorCode.Complete Then
                        HarwareErrorText(peHarErr)
                        Return (ProberError.Hardware)
                    End If
                Case Else
                    peErr = LimitSwitchZ(bZ1Switch)
                    If peErr <> ProberError.None Then Return (peErr)
            End Select
            Return (ProberError.None)
        Catch e As Exception
            gLastErrorInfo = "Limit Switch ZZ Error: " & e.Message
            Return (ProberError.SoftwareError)
        End Try
    End Function

    ''' <summary>
    ''' Sets up the test signal path for the current prober type. THP sends two fixed "!OB"
    ''' commands, then commands chosen by bInternal, bSignal and bChannelA. DH2 reads the digital
    ''' inputs first and builds four 8-character output patterns from the flags. HF writes one
    ''' pattern for continuity or a default one. Access3 and all other types return None without any
    ''' output.
    ''' </summary>
    Public Function TrackerConnection( _
                                       ByVal bInternal As Boolean, ByVal bChannelA As Boolean, ByVal bSignal As Boolean, _
                                       Optional ByVal bUsePulse As Boolean = False, Optional ByVal bPulse As Boolean = False, _
                                       Optional ByVal bDMM As Boolean = False, Optional ByVal bOsc As Boolean = False, _
                                       Optional ByVal bContinuity As Boolean = False, Optional ByVal bProbeShort As Boolean = False) _
                As ProberError
        Try
            Dim peErr As ProberError
            Dim perrHar As clsProberController.ErrorCode
            Select Case ptProber
                Case ProberType.ProberTHP
                    ' The two fixed commands always go first. Then three commands are chosen by
                    ' bInternal and two by bSignal and bChannelA. The first failing command
                    ' returns its error at once.
                    peErr = SendSerialCommand("!OB 2 1 8 %FF ")
                    If peErr <> ProberError.None Then Return (peErr)
                    peErr = SendSerialCommand("!OB 2 11 4 %FF ")
                    If peErr <> ProberError.None Then Return (peErr)
                    If bInternal Then
                        peErr = SendSerialCommand("!OB 2 8 1 0 ")
                        If peErr <> ProberError.None Then Return (peErr)
                        peErr = SendSerialCommand("!OB 2 7 1 0 ")
                        If peErr <> ProberError.None Then Return (peErr)
                        peErr = SendSerialCommand("!OB 2 6 1 0 ")
                    Else
                        peErr = SendSerialCommand("!OB 2 3 1 0 ")
                        If peErr <> ProberError.None Then Return (peErr)
                        peErr = SendSerialCommand("!OB 2 2 1 0 ")
                        If peErr <> ProberError.None Then Return (peErr)
                        peErr = SendSerialCommand("!OB 2 1 1 0 ")
                    End If
                    If peErr <> ProberError.None Then Return (peErr)
                    If bSignal Then
                        If bChannelA Then
                            peErr = SendSerialCommand("!OB 2 5 1 0 ")
                        Else
                            peErr = SendSerialCommand("!OB 2 13 1 0 ")
                        End If
                        If peErr <> ProberError.None Then Return (peErr)
                        peErr = SendSerialCommand("!OB 2 12 1 0 ")
                    Else
                        If bChannelA Then
                            peErr = SendSerialCommand("!OB 2 4 1 0 ")
                        Else
                            peErr = SendSerialCommand("!OB 2 11 1 0 ")
                        End If
                        If peErr <> ProberError.None Then Return (peErr)
                        peErr = SendSerialCommand("!OB 2 14 1 0 ")
                    End If
                    ' Pauses 100 ms before returning, the THP counterpart of ControllerDelay(100)
                    ' in the controller branches.
                    Thread.Sleep(100)
                Case ProberType.ProberDH2
                    Dim strOutput As String = ""
                    Dim nScopeYES As Int32 = 0

                    ' The input read must succeed; otherwise its error is returned unchanged.
                    peErr = QueryDigitalInput(strOutput)
                    If peErr <> ProberError.None Then
                        Return peErr
                    End If

                    ' Substring(5, 2) reads the sixth and seventh characters. A reply shorter than
                    ' seven characters throws, and the Catch turns that into SoftwareError. When
                    ' the characters are "NY", nScopeYES becomes 1, and the oscilloscope and
                    ' default external branches then leave all four patterns as "XXXXXXXX".
                    If strOutput.Substring(5, 2) = "NY" Then
                        nScopeYES = 1
                    End If

                    Dim str1, str2, str3, str4 As String

                    ' All four patterns start as "XXXXXXXX" and change only in the branches below.
                    ' A branch that sets nothing sends these defaults.
                    str1 = "XXXXXXXX"
                    str2 = "XXXXXXXX"
                    str3 = "XXXXXXXX"
                    str4 = "XXXXXXXX"

                    ' With bInternal, str1 depends only on nScopeYES, while str3 depends on
                    ' bSignal and on whether bUsePulse and bPulse are both True. Example: bSignal
                    ' True with pulse gives str3 "YNYYYNXX"; without pulse it gives "YNYYNYXX".
                    If bInternal Then ' Internal On
                        If bSignal Then ' Signal
                            ' Pulse mode needs both flags. bUsePulse True with bPulse False takes
                            ' the P/G Off pattern.
                            If bUsePulse And bPulse Then ' P/G On
                                If nScopeYES = 1 Then
                                    str1 = "YYNYYNNX"
                                Else
                                    str1 = "YYYYYYYX"
                                End If

                                str2 = "NNXXXXNX"
                                str3 = "YNYYYNXX"
                                str4 = "NNNXXXXX"
                            Else ' P/G Off
                                If nScopeYES = 1 Then
                                    str1 = "YYNYYNNX"
                                Else
                                    str1 = "YYYYYYYX"
                                End If

                                str2 = "NNXXXXNX"
                                str3 = "YNYYNYXX"
                                str4 = "NNNXXXXX"
                            End If
                        Else ' Normal
                            If bUsePulse And bPulse Then ' P/G On
                                If nScopeYES = 1 Then
                                    str1 = "YYNYYNNX"
                                Else
                                    str1 = "YYYYYYYX"
                                End If

                                str2 = "NNXXXXNX"
                                str3 = "NYYYNYXX"
                                str4 = "NNNXXXXX"
                            Else ' P/G Off
                                If nScopeYES = 1 Then
                                    str1 = "YYNYYNNX"
                                Else
                                    str1 = "YYYYYYYX"
                                End If

                                str2 = "NNXXXXNX"
                                str3 = "YYNNYYXX"
                                str4 = "NNNXXXXX"
                            End If
                        End If
                    Else ' Internal Off
                        ' Without bInternal the flags are tested in a fixed order: bDMM, then
                        ' bOsc, then bContinuity, then the default, and only the first True one is
                        ' used. Example: bDMM and bOsc both True take the DMM patterns.
                        If bDMM Then
                            If bSignal Then
                                str1 = "YYYNNYYX"
                                str2 = "NNXXXXNX"
                                str3 = "YNYYNYXX"
                                str4 = "YYYXXXXX"
                            Else
                                str1 = "YYYNNYYX"
                                str2 = "NNXXXXNX"
                                str3 = "YYNNYYXX"
                                str4 = "YYYXXXXX"
                            End If
                        ElseIf bOsc Then
                            ' This branch is empty, so the oscilloscope patterns below apply only
                            ' when nScopeYES is 0.
                            If nScopeYES = 1 Then ' Scope No

                            Else
                                If bSignal Then
                                    str1 = "YYYYYNNX"
                                    str2 = "NNXXXXNX"
                                    str3 = "YNYYNYXX"
                                    str4 = "YYYXXXXX"
                                Else
                                    str1 = "YYYYYNNX"
                                    str2 = "NNXXXXNX"
                                    str3 = "YYNNYYXX"
                                    str4 = "YYYXXXXX"
                                End If
                            End If
                        ElseIf bContinuity Then
                            ' The continuity patterns are the only ones whose str3 ends in "NN";
                            ' every other branch leaves the last two characters of str3 as "X".
                            ' Their str2 also differs from the shared "NNXXXXNX".
                            If bSignal Then
                                str1 = "YYYYYYYX"
                                str2 = "YYYYYYYX"
                                str3 = "YNYYNYNN"
                                str4 = "YYYXXXXX"
                            Else
                                str1 = "YYYYYYYX"
                                str2 = "YYXXXXYX"
                                str3 = "YYNNYYNN"
                                str4 = "YYYXXXXX"
                            End If
                        Else
                            ' As with the oscilloscope, nothing is set when nScopeYES is 1, and
                            ' the all-X defaults are sent.
                            If nScopeYES = 1 Then ' No Scope Installed

                            Else ' Scope is Installed
                                If bSignal Then ' Signal
                                    If bUsePulse And bPulse Then ' P/G On
                                        str1 = "NNNYYYYX"
                                        str2 = "NNXXXXNX"
                                        str3 = "YNYYYNXX"
                                        str4 = "YYYXXXXX"
                                    Else ' P/G Off
                                        str1 = "NNNYYYYX"
                                        str2 = "NNXXXXNX"
                                        str3 = "YNYYNYXX"
                                        str4 = "YYYXXXXX"
                                    End If
                                Else ' Normal
                                    If bUsePulse And bPulse Then ' P/G On
                                        str1 = "NNNYYYYX"
                                        str2 = "NNXXXXNX"
                                        str3 = "NYYYNYXX"
                                        str4 = "YYYXXXXX"
                                    Else ' P/G Off
                                        str1 = "NNNYYYYX"
                                        str2 = "NNXXXXNX"
                                        str3 = "YYNNYYXX"
                                        str4 = "YYYXXXXX"
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' str1 and str2 go to output 1, then str3 and str4 go to output 2. The first
                    ' failure returns Hardware and skips the rest.
                    perrHar = pcProber.DigitalOutput(1, str1, str2, "XXXXXXXX", "XXXXXXXX")
                    If (perrHar <> clsProberController.ErrorCode.Complete) Then
                        HarwareErrorText(perrHar)
                        Return (ProberError.Hardware)
                    End If

                    perrHar = pcProber.DigitalOutput(2, str3, str4, "XXXXXXXX", "XXXXXXXX")
                    If (perrHar <> clsProberController.ErrorCode.Complete) Then
                        HarwareErrorText(perrHar)
                        Return (ProberError.Hardware)
                    End If

                    ' A failed delay is reported as QueryInvalid, not Hardware.
                    perrHar = pcProber.ControllerDelay(100)
                    If perrHar <> clsProberController.ErrorCode.Complete Then
                        HarwareErrorText(perrHar)
                        Return ProberError.QueryInvalid
                    End If
                Case ProberType.ProberAccess3
                    Return ProberError.None
                Case ProberType.ProberAccessHF
                    Dim peHarErr As clsProberController.ErrorCode
                    ' HF changes only the first pattern of output 2. With continuity, the channel
                    ' and bProbeShort pick one of four patterns, e.g. channel A with bProbeShort
                    ' gives "YNYYNYNN". Without continuity it writes "YYYYYYYY" for either
                    ' channel.
                    If bContinuity Then
                        If bChannelA Then
                            Dim strPorts As String
                            If bProbeShort Then
                                strPorts = "YNYYNYNN"
                            Else
                                strPorts = "YNYYYYNY"
                            End If
                            peHarErr = pcProber.DigitalOutput(2, strPorts, "XXXXXXXX", "XXXXXXXX", "XXXXXXXX")
                            If peHarErr <> clsProberController.ErrorCode.Complete Then
                                HarwareErrorText(peHarErr)
                                Return (ProberError.Hardware)
                            End If
                            peHarErr = pcProber.ControllerDelay(100)
                            If peHarErr <> clsProberController.ErrorCode.Complete Then
                                HarwareErrorText(peHarErr)
                                Return ProberError.QueryInvalid
                            End If
                        Else 'channel B
                            Dim strPorts As String
                            If bProbeShort Then
                                strPorts = "YYNNYYNN"
                            Else
                                strPorts = "YYNYYYNY"
                            End If
                            peHarErr = pcProber.DigitalOutput(2, strPorts, "XXXXXXXX", "XXXXXXXX", "XXXXXXXX")
                            If peHarErr <> clsProberController.ErrorCode.Complete Then
                                HarwareErrorText(peHarErr)
                                Return (ProberError.Hardware)
                            End If
                            peHarErr = pcProber.ControllerDelay(100)
                            If peHarErr <> clsProberController.ErrorCode.Complete Then
                                HarwareErrorText(peHarErr)
                                Return ProberError.QueryInvalid
                            End If
                        End If
                    Else
                        Dim strPorts As String
                        strPorts = "YYYYYYYY"
                        peHarErr = pcProber.DigitalOutput(2, strPorts, "XXXXXXXX", "XXXXXXXX", "XXXXXXXX")
                        If peHarErr <> clsProberController.ErrorCode.Complete Then
                            HarwareErrorText(peHarErr)
                            Return (ProberError.Hardware)
                        End If
                        peHarErr = pcProber.ControllerDelay(100)
                        If peHarErr <> clsProberController.ErrorCode.Complete Then
                            HarwareErrorText(peHarErr)
                            Return ProberError.QueryInvalid
                        End If
                    End If
                Case Else
                    Return ProberError.None
            End Select
            ' THP returns the result of its last serial command here.
            Return (peErr)
        Catch e As Exception
            gLastErrorInfo = "Tracker Connection Error: " & e.Message
            Return (ProberError.SoftwareError)
        End Try
    End Function
    ''' <summary>
    ''' Switches the LED through output 2 on Access3, DH2 and HF; other types return None. Only the
    ''' last character of the second pattern changes: "N" when bOn is True and "Y" when it is False.
    ''' Every other character stays "X".
    ''' </summary>
    Public Function LEDControl(ByVal bOn As Boolean) As ProberError
        Try
            Select Case ptProber
                Case ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccessHF
                    Dim peHarErr As clsProberController.ErrorCode
                    Dim Port1IO As String = "XXXXXXXX"
                    Dim Port2IO As String = "XXXXXXXX"
                    Dim Port1Level As String = "XXXXXXXX"
                    Dim Port2Level As String = "XXXXXXXX"

                    If bOn Then
                        Port2Level = "XXXXXXXN"
                    Else
                        Port2Level = "XXXXXXXY"
                    End If

                    ' Port1Level and Port2Level are passed as the first two patterns; the last two
                    ' stay "XXXXXXXX".
                    peHarErr = pcProber.DigitalOutput(2, Port1Level, Port2Level, "XXXXXXXX", "XXXXXXXX")
                    If peHarErr <> clsProberController.ErrorCode.Complete Then
                        HarwareErrorText(peHarErr)
                        Return (ProberError.Hardware)
                    End If
                Case Else
                    Return ProberError.None
            End Select
            Return ProberError.None
        Catch e As Exception
            gLastErrorInfo = "LED Control Error: " & e.Message
            Return (ProberError.SoftwareError)
        End Try
    End Function

    ''' <summary>
    ''' Sets the ring light levels by passing the integers unchanged to PWMOutput on output 2, with
    ''' no range check here. DH2 sends both the Z1 and Z2 values. Access3 and HF send only Z1 and
    ''' pass 0 for the rest, so iZ2Ring is ignored for them. Other types return None.
    ''' </summary>
    Public Function LightControl(ByVal iZ1Ring As Int32, ByVal iZ2Ring As Int32) As ProberError
        Try
            Dim peHarErr As clsProberController.ErrorCode
            Select Case ptProber
                Case ProberType.ProberDH2
                    peHarErr = pcProber.PWMOutput(2, iZ1Ring, iZ2Ring, 0, 0)
                    If peHarErr <> clsProberController.ErrorCode.Complete Then
                        HarwareErrorText(peHarErr)
                        Return (ProberError.Hardware)
                    End If
                Case ProberType.ProberAccess3, ProberType.ProberAccessHF
                    peHarErr = pcProber.PWMOutput(2, iZ1Ring, 0, 0, 0)
                    If peHarErr <> clsProberController.ErrorCode.Complete Then
                        HarwareErrorText(peHarErr)
                        Return (ProberError.Hardware)
                    End If
                Case Else
                    Return ProberError.None
            End Select
            Return ProberError.None
        Catch e As Exception
            gLastErrorInfo = "Tracker Connection Error: " & e.Message
            Return (ProberError.SoftwareError)
        End Try
    End Function

    ''' <summary>
    ''' Builds a 4-bit value for THP and sends it with an "!OB 4" command; other types send nothing
    ''' and return None. The value starts at 15, and each enabled drive subtracts its weight (1, 2,
    ''' 4, 8), so an enabled drive is a cleared bit. An iZHead of 1 selects "2"; any other value
    ''' selects "6".
    ''' </summary>
    Public Function DriveEnable5V(ByVal iZHead As Int32, ByVal bDrive1 As Boolean, ByVal bDrive2 As Boolean, _
                                  ByVal bDrive3 As Boolean, ByVal bDrive4 As Boolean) As ProberError
        Dim peErr As ProberError
        Dim iBitSum As Integer
        Dim strHead As String

        peErr = ProberError.None
        iBitSum = 15 ' Default all off

        Try
            Select Case (ptProber)
                Case ProberType.ProberTHP
                    '                                          Drive1 Drive2 Drive3 Drive4   Description
                    '                                          -------------------------------------------
                    If bDrive1 Then iBitSum = iBitSum - 1 ' = 14    1      0      0      0    Enable Drive 1
                    ' The numbers in the table are running totals that assume all earlier drives
                    ' are also enabled. Example: enabling only drives 1 and 3 gives 15 - 1 - 4 =
                    ' 10.
                    If bDrive2 Then iBitSum = iBitSum - 2 ' = 12    0      1      0      0    Enable Drive 2
                    If bDrive3 Then iBitSum = iBitSum - 4 ' =  8    0      0      1      0    Enable Drive 3
                    If bDrive4 Then iBitSum = iBitSum - 8 ' =  0    0      0      0      1    Enable Drive 4

                    If iZHead = 1 Then ' Select Head 1 for 5 Volt Enable
                        strHead = "2"
                    Else ' Select Head 2 for 5 Volt Enable
                        strHead = "6"
                    End If


                    ' Hex gives uppercase digits without padding, so 10 becomes "A" and the head 1
                    ' command is "!OB 4 2 4 %A ". With all drives on, the value is 0 and the
                    ' command ends in "%0 ".
                    peErr = SendSerialCommand("!OB 4 " & strHead & " 4 %" & Hex(iBitSum) & " ")
            End Select
            Return (peErr)
        Catch e As Exception
            gLastErrorInfo = "Drive Enable 5V Error: " & e.Message
            Return (ProberError.SoftwareError)
        End Try

    End Function

    Public Function DriveEnable24V(ByVal iZHead As Int32, ByVal bDrive1 As Boolean, ByVal bDrive2 As Boolean, _
                                   ByVal bDrive3 As Boolean, ByVal bAir As Boolean) As ProberError
        Dim peErr As ProberError
        Dim iBitSum As Integer
        Dim strHead As String

        peErr = ProberError.None
        iBitSum = 15 ' Default all off

        Try
            Select Case (ptProber)
                Case ProberType.ProberTHP
                    '                                          Drive1 Drive2 Drive3 Drive4   Description
                    '                                          -------------------------------------------
                    If bDrive1 Then iBitSum = iBitSum - 1 ' = 14    1      0      0      0    Enable Drive 1
                    If bDrive2 Then iBitSum = iBitSum - 2 ' = 12    0      1      0      0    Enable Drive 2
                    If bDrive3 Then iBitSum = iBitSum - 4 ' =  8    0      0      1      0    Enable Drive 3
                    If bAir Then iBitSum = iBitSum - 8 ' =  0    0      0      0      1    Enable Driver Power & Air

                    If iZHead = 1 Then ' Select Head 1 for 5 Volt Enable
                        strHead = "2"
                    Else ' Select Head 2 for 5 Volt Enable
                        strHead = "6"
                    End If

                    ' "@1" must succeed before the pattern is written. On the error paths the
                    ' result of "@0" is ignored, and the first error is returned.
                    peErr = SendSerialCommand("@1") ' 24 V on
                    If peErr <> ProberError.None Then
                        SendSerialCommand("@0") ' Turn Back Off
                        Return (peErr)
                    End If
                    peErr = SendSerialCommand("!OB 4 " & strHead & " 4 %" & Hex(iBitSum) & " ")
                    If peErr <> ProberError.None Then
                        SendSerialCommand("@0") ' Turn Back Off
                        Return (peErr)
                    End If
                    ' On success the method returns the result of this final "@0".
                    peErr = SendSerialCommand("@0")
            End Select
            Return (peErr)
        Catch e As Exception
            gLastErrorInfo = "Driver Enable 24V Error: " & e.Message
            SendSerialCommand("@0") ' Turn Back Off
            Return (ProberError.SoftwareError)
        End Try
    End Function

#End Region ' ControlPins

#Region " Locate Point on Line "
    ''' <summary>
    ''' Returns the distance from point (px, py) to the segment from (X1, Y1) to (X2, Y2) and writes
    ''' the closest point on the segment to near_x and near_y. It projects the point onto the line
    ''' as a fraction t along the segment and clamps t to 0..1 by taking an end point. Example:
    ''' segment (0,0)-(10,0) with point (3,4) gives t = 30/100 = 0.3, nearest point (3,0), distance
    ''' 4. Point (-2,3) gives t = -0.2, nearest point (0,0), distance sqrt(13) ≈ 3.61. Any exception
    ''' returns 0.
    ''' </summary>
    Private Function DistToSegment( _
        ByVal px As Double, ByVal py As Double, ByVal X1 As Double, ByVal Y1 As Double, _
        ByVal X2 As Double, ByVal Y2 As Double, ByRef near_x As Double, ByRef near_y As Double) As Double
        Try

            Dim dx As Double = X2 - X1
            Dim dy As Double = Y2 - Y1

            ' This check comes before the division below, whose denominator dx*dx + dy*dy would be
            ' 0 for a zero-length segment. In that case the result is the plain distance to the
            ' single point.
            If dx = 0 And dy = 0 Then
                ' It's a point not a line segment.
                dx = px - X1
                dy = py - Y1
                near_x = X1
                near_y = Y1
                Return Math.Sqrt(dx * dx + dy * dy)

            End If
            ' Calculate the t that minimizes the distance.
            Dim t As Double = ((px - X1) * dx + (py - Y1) * dy) / (dx * dx + dy * dy)

            ' See if this represents one of the segment's
            ' end points or a point in the middle.
            If t < 0 Then
                dx = px - X1
                dy = py - Y1
                near_x = X1
                near_y = Y1
            ElseIf t > 1 Then
                dx = px - X2
                dy = py - Y2
                near_x = X2
                near_y = Y2
            Else
                ' Inside the segment the nearest point is X1 + t*dx, Y1 + t*dy, and dx and dy are
                ' reused for the offset from that point to (px, py).
                near_x = X1 + t * dx
                near_y = Y1 + t * dy
                dx = px - near_x
                dy = py - near_y
            End If

            Return Math.Sqrt(dx * dx + dy * dy)
        Catch
            Return 0
        End Try

    End Function

#End Region

#Region " Read Button Status from Broadcasts "


#End Region ' Read Button Status from Broadcasts

#Region " Button Lockout "


#End Region ' Button Lockout


#End Region ' Methods

#Region " Event Handlers"

#Region " Microsoft Access Database Broadcasts"
#End Region ' Database Event Handlers

#End Region ' Event Handlers

End Class 'Prober
