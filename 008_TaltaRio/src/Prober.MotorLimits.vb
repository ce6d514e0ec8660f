Option Strict Off
Option Explicit On

Imports ProberController.clsProberController
Imports System.IO
Imports DorrovelSerial.DorrovelSerial

Partial Public Class Prober
    '
    '
    '
    '

    '----------------------------------------------
    'Motion Controll and related routines
    '----------------------------------------------

    '----------------------------------------------
    'Other functions for serial and queries both MCC and THP
    '----------------------------------------------
    Private Function ClearSerialReadBuffer() As ProberError
        ' Drops any unread input on the serial port. It returns 0 on success and
        ' ProberError.ClearRead on a port error code or an exception, with the reason left in
        ' gLastErrorInfo.
        Try
            Dim lRet As SerialError
            lRet = gSPort.SerialClearReadBuffer
            ' With Option Strict Off the SerialError is tested as a Boolean, so any nonzero code
            ' counts as a failure.
            If lRet Then
                gLastErrorInfo = "Dorrovel Serial Error: " & gSPort.ErrorMessage(lRet)
                ClearSerialReadBuffer = ProberError.ClearRead
                Exit Function
            Else
                'No error
            End If
            ' Callers test the result with "If lError Then", so 0 is the only value they treat as
            ' success.
            ClearSerialReadBuffer = 0
        Catch ex As Exception
            gLastErrorInfo = "Clear Serial Read Buffer Error: " & ex.Message
            ClearSerialReadBuffer = ProberError.ClearRead
        End Try
    End Function

    Private Function ClearSerialWriteBuffer() As ProberError
        ' Write-side twin of ClearSerialReadBuffer; it fails with ProberError.ClearWrite instead
        ' of ClearRead.
        Try
            Dim lRet As SerialError
            lRet = gSPort.SerialClearWriteBuffer
            If lRet Then
                gLastErrorInfo = "Dorrovel Serial Error: " & gSPort.ErrorMessage(lRet)
                ClearSerialWriteBuffer = ProberError.ClearWrite
                Exit Function
            Else
                'No error
            End If
            ClearSerialWriteBuffer = 0
        Catch ex As Exception
            gLastErrorInfo = "Clear Serial Write Buffer Error: " & ex.Message
            ClearSerialWriteBuffer = ProberError.ClearWrite
        End Try
    End Function

    Private Function SetMotorController(ByRef sController As String) As ProberError
        Try
            Dim sCommand As String
            Dim lError As ProberError
            If Not gbInit Then
                SetMotorController = ProberError.NotInit
                Exit Function
            End If
            Select Case ptProber
                Case ProberType.ProberTHP
                    sCommand = "@" & sController
                    lError = SendSerialCommand(sCommand)
                    If lError Then
                        SetMotorController = lError
                        Exit Function
                    End If
                    ' The result of this clear is not checked, so a failure here does not fail
                    ' SetMotorController.
                    ClearSerialReadBuffer()
            End Select
            SetMotorController = ProberError.None
        Catch ex As Exception
            gLastErrorInfo = "Set Motor Controller Error: " & ex.Message
            SetMotorController = ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Confirms the controller is responding: it clears both buffers, sends "AK~ " and expects a
    ''' single "~" back. A wrong character or a failed read gets exactly one more clear/send/read
    ''' round. The motor, limit and commons methods call this after their serial commands, so it
    ''' also serves as their completion check.
    ''' </summary>
    Public Function Acknowledge() As ProberError
        'CReqs
        'acknowledges
        Try
            Dim sData As String = ""
            Dim lError As ProberError
            ' Logging is optional; if the log file cannot be opened, the exception ends the whole
            ' call with ProberError.SoftwareError.
            If constLogging Then
                tsStream = New StreamWriter("c:\Logs\WorkstationLog.txt", True)
                WriteString(Now.ToLongTimeString & " : " & Now.Millisecond.ToString & " Clear Read Buffer")
                tsStream.Flush()
                tsStream.Close()
                tsStream.Dispose()
            End If
            ' Input is cleared first so that the next character read is the reply to this probe
            ' and not something left over from earlier commands.
            lError = ClearSerialReadBuffer()
            If lError Then
                Acknowledge = lError
                Exit Function
            End If
            If constLogging Then
                tsStream = New StreamWriter("c:\Logs\WorkstationLog.txt", True)
                WriteString(Now.ToLongTimeString & " : " & Now.Millisecond.ToString & " Clear Write Buffer")
                tsStream.Flush()
                tsStream.Close()
                tsStream.Dispose()
            End If
            ' Output is also cleared, so nothing still queued is sent ahead of the probe.
            lError = ClearSerialWriteBuffer()
            If lError Then
                Acknowledge = lError
                Exit Function
            End If
            lError = SendSerialCommand("AK~ ")
            If lError Then
                Acknowledge = lError
                Exit Function
            End If
            If constLogging Then
                tsStream = New StreamWriter("c:\Logs\WorkstationLog.txt", True)
                WriteString(Now.ToLongTimeString & " : " & Now.Millisecond.ToString & " AK~ Sent")
                tsStream.Flush()
                tsStream.Close()
                tsStream.Dispose()
            End If
            ' Reads exactly one character with a limit of 10000. A reply of "~" skips every retry
            ' and falls through to the success result.
            lError = RecieveSerialData(1, sData, 10000)
            If lError = 0 Then
                ' Any other character is taken as stale data from an earlier exchange, so the
                ' buffers are cleared and the probe is sent once more.
                If sData = "~" Then
                    'Bullseye.  Exit and return noErr
                Else
                    'We've received something stale.
                    lError = ClearSerialReadBuffer()
                    If lError Then
                        Acknowledge = lError
                        Exit Function
                    End If
                    lError = ClearSerialWriteBuffer()
                    If lError Then
                        Acknowledge = lError
                        Exit Function
                    End If
                    lError = SendSerialCommand("AK~ ")
                    If lError Then
                        Acknowledge = lError
                        Exit Function
                    End If
                    lError = RecieveSerialData(1, sData, 10000)
                    If lError Then
                        gLastErrorInfo = gLastErrorInfo & " AK~"
                        Acknowledge = ProberError.Timeout
                        Exit Function
                    Else
                        ' If the second reply is also wrong, for example "x", the call returns
                        ' ProberError.Timeout and the received character is included in
                        ' gLastErrorInfo.
                        If sData = "~" Then
                        Else
                            gLastErrorInfo = "Timeout After Wrong Data = 10000 Command [AK~ ] Data = [" & sData & "]"
                            Acknowledge = ProberError.Timeout
                            Exit Function
                        End If
                    End If
                End If
            Else
                ' The failed read has already set gLastErrorInfo; " AK~" is added so the message
                ' names the probe, then a single retry follows.
                gLastErrorInfo = gLastErrorInfo & " AK~"
                lError = ClearSerialReadBuffer()
                If lError Then
                    Acknowledge = lError
                    Exit Function
                End If
                lError = ClearSerialWriteBuffer()
                If lError Then
                    Acknowledge = lError
                    Exit Function
                End If
                lError = SendSerialCommand("AK~ ")
                If lError Then
                    Acknowledge = lError
                    Exit Function
                End If
                lError = RecieveSerialData(1, sData, 10000)
                ' A second read failure appends " AK~" again and returns Timeout, so after two
                ' failed reads the message ends in " AK~ AK~".
                If lError Then
                    gLastErrorInfo = gLastErrorInfo & " AK~"
                    Acknowledge = ProberError.Timeout
                    Exit Function
                Else
                    If sData = "~" Then
                    Else
                        gLastErrorInfo = "Timeout = 10000 Command [AK~ ] Data = [" & sData & "]"
                        Acknowledge = ProberError.Timeout
                        Exit Function
                    End If
                End If
            End If
            Acknowledge = ProberError.None
        Catch ex As Exception
            ' Any exception, including one from the logging steps, is reported as
            ' ProberError.SoftwareError.
            gLastErrorInfo = "Acknowledge Error: " & ex.Message
            Acknowledge = ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored limit, which is 0 if it was never assigned.
    ''' </summary>
    Public Function GetMaximumXTravelMicrons() As Double
        GetMaximumXTravelMicrons = mdMaxXTravelMicrons
    End Function

    Public Function GetMaximumYTravelMicrons() As Double
        GetMaximumYTravelMicrons = mdMaxYTravelMicrons
    End Function

    ''' <summary>
    ''' Stores the value with no validation, so zero or a negative number is kept exactly as given.
    ''' </summary>
    Public Sub SetMaximumXTravelMicrons(ByVal dXMax As Double)
        mdMaxXTravelMicrons = dXMax
    End Sub

    Public Sub SetMaximumYTravelMicrons(ByVal dYMax As Double)
        mdMaxYTravelMicrons = dYMax
    End Sub

    Public Function GetMaximumX2TravelMicrons() As Double
        GetMaximumX2TravelMicrons = mdMaxX2TravelMicrons
    End Function

    Public Function GetMaximumY2TravelMicrons() As Double
        GetMaximumY2TravelMicrons = mdMaxY2TravelMicrons
    End Function

    Public Sub SetMaximumX2TravelMicrons(ByVal dXMax As Double)
        mdMaxX2TravelMicrons = dXMax
    End Sub

    Public Sub SetMaximumY2TravelMicrons(ByVal dYMax As Double)
        mdMaxY2TravelMicrons = dYMax
    End Sub
    Public Function GetMinimumX2TravelMicrons() As Double
        GetMinimumX2TravelMicrons = mdMinX2TravelMicrons
    End Function

    Public Function GetMinimumY2TravelMicrons() As Double
        GetMinimumY2TravelMicrons = mdMinY2TravelMicrons
    End Function

    ''' <summary>
    ''' Despite the parameter name dXMax, this sets the X2 minimum.
    ''' </summary>
    Public Sub SetMinimumX2TravelMicrons(ByVal dXMax As Double)
        mdMinX2TravelMicrons = dXMax
    End Sub

    Public Sub SetMinimumY2TravelMicrons(ByVal dYMax As Double)
        mdMinY2TravelMicrons = dYMax
    End Sub

    ''' <summary>
    ''' Maps the slot to its stored Z limit. A slot value not covered by the four cases returns 0,
    ''' the default for a Double result.
    ''' </summary>
    Public Function GetMaximumZTravelMicrons(ByVal psSlot As ProberSlot) As Double
        Select Case psSlot
            Case ProberSlot.Top
                GetMaximumZTravelMicrons = mdMaxZTopTravelMicrons
            Case ProberSlot.Middle
                GetMaximumZTravelMicrons = mdMaxZMiddleTravelMicrons
            Case ProberSlot.Bottom
                GetMaximumZTravelMicrons = mdMaxZBottomTravelMicrons
            Case ProberSlot.Base
                GetMaximumZTravelMicrons = mdMaxZBaseTravelMicrons
        End Select
    End Function

    ''' <summary>
    ''' Sets power for X and then Y. AccessNMC, Access3 and Access2NMC use pcProber; AccessHF and
    ''' DH2 do nothing and return ProberError.None. Every other type sends text commands followed by
    ''' one Acknowledge.
    ''' </summary>
    Public Function MotorPowerXY(ByVal bXMotor As Boolean, ByVal bYMotor As Boolean) As ProberError
        'Goals
        'Turns of motor Power (to enable free movement)
        Try
            Dim sCommand As String
            Dim lError As ProberError
            Dim cError As ErrorCode
            If Not gbInit Then
                MotorPowerXY = ProberError.NotInit
                Exit Function
            End If
            Select Case ptProber
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberAccess2NMC
                    ' X is set first. If it fails, Y keeps its previous power state, and
                    ' HarwareErrorText turns the code into the error message.
                    cError = pcProber.MotorPower(miXMotor, bXMotor)
                    If cError Then
                        HarwareErrorText(cError)
                        MotorPowerXY = ProberError.Hardware
                        Exit Function
                    End If
                    cError = pcProber.MotorPower(miYMotor, bYMotor)
                    If cError Then
                        HarwareErrorText(cError)
                        MotorPowerXY = ProberError.Hardware
                        Exit Function
                    End If
                Case ProberType.ProberAccessHF
                Case ProberType.ProberDH2
                Case Else
                    ' With motor index 1, True gives "MPY 1 " and False gives "MPN 1 "; the
                    ' trailing space is part of the command.
                    If bXMotor Then
                        sCommand = "MPY " & miXMotor & " "
                    Else
                        sCommand = "MPN " & miXMotor & " "
                    End If
                    lError = SendSerialCommand(sCommand)
                    If lError Then
                        MotorPowerXY = lError
                        Exit Function
                    End If
                    If bYMotor Then
                        sCommand = "MPY " & miYMotor & " "
                    Else
                        sCommand = "MPN " & miYMotor & " "
                    End If
                    lError = SendSerialCommand(sCommand)
                    If lError Then
                        MotorPowerXY = lError
                        Exit Function
                    End If
                    ' A single Acknowledge after both commands confirms that the controller
                    ' answered; it is not sent after each command.
                    lError = Acknowledge()
                    If lError Then
                        MotorPowerXY = lError
                        Exit Function
                    End If
            End Select
            MotorPowerXY = ProberError.None
        Catch ex As Exception
            gLastErrorInfo = "Motor Power XY Error: " & ex.Message
            MotorPowerXY = ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Z version of MotorPowerXY. Here AccessHF also goes through pcProber, while DH2 still does
    ''' nothing and succeeds.
    ''' </summary>
    Public Function MotorPowerZ(ByVal bZMotor As Boolean) As ProberError
        'Goals
        'Turns on or off motor Power (to enable free movement)
        Try
            Dim cError As ErrorCode
            Dim lError As ProberError
            Dim sCommand As String
            If Not gbInit Then
                MotorPowerZ = ProberError.NotInit
                Exit Function
            End If
            Select Case ptProber
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    cError = pcProber.MotorPower(miZMotor, bZMotor)
                    If cError Then
                        HarwareErrorText(cError)
                        MotorPowerZ = ProberError.Hardware
                        Exit Function
                    End If
                Case ProberType.ProberDH2
                Case Else
                    If bZMotor Then
                        sCommand = "MPY " & miZMotor & " "
                    Else
                        sCommand = "MPN " & miZMotor & " "
                    End If
                    lError = SendSerialCommand(sCommand)
                    If lError Then
                        MotorPowerZ = lError
                        Exit Function
                    End If
                    ' The Acknowledge result is returned as is, so a Z power change that is not
                    ' confirmed reports Timeout or a clear error.
                    lError = Acknowledge()
                    If lError Then
                        MotorPowerZ = lError
                        Exit Function
                    End If
            End Select
            MotorPowerZ = ProberError.None
        Catch ex As Exception
            gLastErrorInfo = "Motor Power Z Error: " & ex.Message
            MotorPowerZ = ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Enables or disables the limit switches for X and then Y. On the pcProber path the stored
    ''' presence flags filter the request; the serial path acts on the whole axis.
    ''' </summary>
    Public Function LimitSwitchXY(ByVal bXSwitch As Boolean, ByVal bYSwitch As Boolean) As ProberError
        'Goals
        'Disables limit for XY Axis.  Useful for going to base/loading position
        'bXSwitch or bYSwitch equals TRUE turns limits on
        'bXSwitch or bYSwitch equals FALSE turns limits off
        Try
            Dim cError As ErrorCode
            Dim lError As ProberError
            Dim sCommand As String
            If Not gbInit Then
                LimitSwitchXY = ProberError.NotInit
                Exit Function
            End If
            Select Case ptProber
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberAccess2NMC
                    ' A limit is enabled only when its presence flag and the request are both
                    ' True. For example, with CW and Home present and CCW absent, bXSwitch True
                    ' gives (True, False, True), and bXSwitch False turns all three off.
                    cError = pcProber.LimitEnable(miXMotor, (mgbXLimitCW And bXSwitch), (mgbXLimitCCW And bXSwitch), (mgbXLimitHome And bXSwitch))
                    If cError Then
                        HarwareErrorText(cError)
                        LimitSwitchXY = ProberError.Hardware
                        Exit Function
                    End If
                    cError = pcProber.LimitEnable(miYMotor, (mgbYLimitCW And bYSwitch), (mgbYLimitCCW And bYSwitch), (mgbYLimitHome And bYSwitch))
                    If cError Then
                        HarwareErrorText(cError)
                        LimitSwitchXY = ProberError.Hardware
                        Exit Function
                    End If
                Case ProberType.ProberAccessHF
                Case ProberType.ProberDH2
                Case Else
                    ' The text path sends "LE n WC " to enable or "LD n WC " to disable, with n
                    ' the motor index, and ignores the presence flags.
                    If bXSwitch Then
                        sCommand = "LE " & miXMotor & " WC "
                    Else
                        sCommand = "LD " & miXMotor & " WC "
                    End If
                    lError = SendSerialCommand(sCommand)
                    If lError Then
                        LimitSwitchXY = lError
                        Exit Function
                    End If
                    If bYSwitch Then
                        sCommand = "LE " & miYMotor & " WC "
                    Else
                        sCommand = "LD " & miYMotor & " WC "
                    End If
                    lError = SendSerialCommand(sCommand)
                    If lError Then
                        LimitSwitchXY = lError
                        Exit Function
                    End If
                    ' One Acknowledge follows both axis commands, as in MotorPowerXY.
                    lError = Acknowledge()
                    If lError Then
                        LimitSwitchXY = lError
                        Exit Function
                    End If
            End Select
            LimitSwitchXY = ProberError.None
        Catch ex As Exception
            gLastErrorInfo = "Limit Switch XY Error: " & ex.Message
            LimitSwitchXY = ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Z version of LimitSwitchXY with the same flag filtering; AccessHF uses pcProber here, and
    ''' DH2 does nothing and succeeds.
    ''' </summary>
    Public Function LimitSwitchZ(ByVal bZSwitch As Boolean) As ProberError
        'Goals
        'Turns off limit for Z Axis.  Useful for going to base/loading position
        Try
            Dim cError As ErrorCode
            Dim lError As ProberError
            Dim sCommand As String
            If Not gbInit Then
                LimitSwitchZ = ProberError.NotInit
                Exit Function
            End If
            Select Case ptProber
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    ' Passing False for bZSwitch clears all three Z limits whatever the presence
                    ' flags say.
                    cError = pcProber.LimitEnable(miZMotor, (mgbZLimitCW And bZSwitch), (mgbZLimitCCW And bZSwitch), (mgbZLimitHome And bZSwitch))
                    If cError Then
                        HarwareErrorText(cError)
                        LimitSwitchZ = ProberError.Hardware
                        Exit Function
                    End If
                Case ProberType.ProberDH2
                Case Else
                    If bZSwitch Then
                        sCommand = "LE " & miZMotor & " WC "
                    Else
                        sCommand = "LD " & miZMotor & " WC "
                    End If
                    lError = SendSerialCommand(sCommand)
                    If lError Then
                        LimitSwitchZ = lError
                        Exit Function
                    End If
                    lError = Acknowledge()
                    If lError Then
                        LimitSwitchZ = lError
                        Exit Function
                    End If
            End Select
            LimitSwitchZ = ProberError.None
        Catch ex As Exception
            gLastErrorInfo = "limit Switch Z Error: " & ex.Message
            LimitSwitchZ = ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Selects up to two common lines, numbered 1 to 4, with 0 meaning none. THP, the serial
    ''' default, AccessNMC/Access2NMC and DH2 each encode the pair differently; Access3 and AccessHF
    ''' make no change and return ProberError.None.
    ''' </summary>
    Public Function SetCommons(ByVal iCommon1 As Integer, ByVal iCommon2 As Integer) As ProberError
        Try
            Dim iNewPortEight As Integer
            Dim lError As ProberError
            Dim cError As ErrorCode
            Dim sTemp As String
            If Not gbInit Then
                SetCommons = ProberError.NotInit
                Exit Function
            End If
            Select Case ptProber
                Case ProberType.ProberTHP
                    ' THP table: start from 15 and clear one bit for each chosen common (1 clears
                    ' 8, 2 clears 4, 3 clears 2, 4 clears 1). So 1 and 3 give 15-8-2=5, the same
                    ' common twice counts once, and 0 with 0 stays 15. An iCommon1 outside 0 to 4
                    ' leaves the value at 0.
                    Select Case iCommon1
                        Case 0
                            Select Case iCommon2
                                Case 0
                                    iNewPortEight = 15
                                Case 1
                                    iNewPortEight = 7
                                Case 2
                                    iNewPortEight = 11
                                Case 3
                                    iNewPortEight = 13
                                Case 4
                                    iNewPortEight = 14
                                ' An iCommon2 outside 0 to 4 gives the same value as iCommon1
                                ' alone.
                                Case Else
                                    iNewPortEight = 15
                            End Select
                        Case 1
                            Select Case iCommon2
                                Case 0
                                    iNewPortEight = 7
                                Case 1
                                    iNewPortEight = 7
                                Case 2
                                    iNewPortEight = 3
                                Case 3
                                    iNewPortEight = 5
                                Case 4
                                    iNewPortEight = 6
                                Case Else
                                    iNewPortEight = 7
                            End Select
                        Case 2
                            Select Case iCommon2
                                Case 0
                                    iNewPortEight = 11
                                Case 1
                                    iNewPortEight = 3
                                Case 2
                                    iNewPortEight = 11
                                Case 3
                                    iNewPortEight = 9
                                Case 4
                                    iNewPortEight = 10
                                Case Else
                                    iNewPortEight = 11
                            End Select
                        Case 3
                            Select Case iCommon2
                                Case 0
                                    iNewPortEight = 13
                                Case 1
                                    iNewPortEight = 5
                                Case 2
                                    iNewPortEight = 9
                                Case 3
                                    iNewPortEight = 13
                                Case 4
                                    iNewPortEight = 12
                                Case Else
                                    iNewPortEight = 13
                            End Select
                        Case 4
                            Select Case iCommon2
                                Case 0
                                    iNewPortEight = 14
                                Case 1
                                    iNewPortEight = 6
                                Case 2
                                    iNewPortEight = 10
                                Case 3
                                    iNewPortEight = 12
                                Case 4
                                    iNewPortEight = 14
                                Case Else
                                    iNewPortEight = 14
                            End Select
                    End Select
                    ' The value goes in the last field, so 1 and 3 send "!OB 2 15 4 5 ", followed
                    ' by Acknowledge.
                    lError = SendSerialCommand("!OB 2 15 4 " & iNewPortEight & " ")
                    If lError Then
                        SetCommons = lError
                        Exit Function
                    End If
                    lError = Acknowledge()
                    If lError Then
                        SetCommons = lError
                        Exit Function
                    End If
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC
                    'now assumes that keycode and can handle one open pin 
                    'but not two open pins on ProberAccess2NMC
                    sTemp = "NNNNXXXX"
                    ' AccessNMC and Access2NMC: common n puts "Y" at index n-1 of "NNNNXXXX", so 2
                    ' and 4 give "NYNYXXXX". Values of 0 or outside 1 to 4 leave that place as
                    ' "N", and repeating a common sets only one "Y".
                    Select Case iCommon1
                        Case 0 'nc
                        Case 1 'l1
                            sTemp = sTemp.Remove(0, 1)
                            sTemp = sTemp.Insert(0, "Y")
                        Case 2 'l2
                            sTemp = sTemp.Remove(1, 1)
                            sTemp = sTemp.Insert(1, "Y")
                        Case 3 '13
                            sTemp = sTemp.Remove(2, 1)
                            sTemp = sTemp.Insert(2, "Y")
                        Case 4 'l4
                            sTemp = sTemp.Remove(3, 1)
                            sTemp = sTemp.Insert(3, "Y")
                    End Select
                    Select Case iCommon2
                        Case 0 'nc
                        Case 1 'l1
                            sTemp = sTemp.Remove(0, 1)
                            sTemp = sTemp.Insert(0, "Y")
                        Case 2 'l2
                            sTemp = sTemp.Remove(1, 1)
                            sTemp = sTemp.Insert(1, "Y")
                        Case 3 '13
                            sTemp = sTemp.Remove(2, 1)
                            sTemp = sTemp.Insert(2, "Y")
                        Case 4 'l4
                            sTemp = sTemp.Remove(3, 1)
                            sTemp = sTemp.Insert(3, "Y")
                    End Select
                    ' The built pattern is passed in the fourth pattern position, with every other
                    ' pattern all "X".
                    cError = pcProber.DigitalOutput(1, "XXXXXXXX", "XXXXXXXX", "XXXXXXXX", sTemp)
                    If cError Then
                        HarwareErrorText(cError)
                        ' A failure here returns QueryInvalid rather than Hardware, unlike the
                        ' motor and limit methods.
                        SetCommons = ProberError.QueryInvalid
                        Exit Function
                    End If
                Case ProberType.ProberAccess3, ProberType.ProberAccessHF
                Case ProberType.ProberDH2
                    ' DH2 starts from "XXYYYYNX", and common n puts "N" at index n+1. So 1 and 3
                    ' give "XXNYNYNX", and 0 leaves all four "Y".
                    sTemp = "XXYYYYNX"
                    Select Case iCommon1
                        Case 0 'nc
                        Case 1 'l1
                            sTemp = sTemp.Remove(2, 1)
                            sTemp = sTemp.Insert(2, "N")
                        Case 2 'l2
                            sTemp = sTemp.Remove(3, 1)
                            sTemp = sTemp.Insert(3, "N")
                        Case 3 '13
                            sTemp = sTemp.Remove(4, 1)
                            sTemp = sTemp.Insert(4, "N")
                        Case 4 'l4
                            sTemp = sTemp.Remove(5, 1)
                            sTemp = sTemp.Insert(5, "N")
                    End Select
                    Select Case iCommon2
                        Case 0 'nc
                        Case 1 'l1
                            sTemp = sTemp.Remove(2, 1)
                            sTemp = sTemp.Insert(2, "N")
                        Case 2 'l2
                            sTemp = sTemp.Remove(3, 1)
                            sTemp = sTemp.Insert(3, "N")
                        Case 3 '13
                            sTemp = sTemp.Remove(4, 1)
                            sTemp = sTemp.Insert(4, "N")
                        Case 4 'l4
                            sTemp = sTemp.Remove(5, 1)
                            sTemp = sTemp.Insert(5, "N")
                    End Select
                    ' The DH2 pattern goes in the second pattern position, unlike the NMC types,
                    ' which use the fourth.
                    cError = pcProber.DigitalOutput(1, "XXXXXXXX", sTemp, "XXXXXXXX", "XXXXXXXX")
                    If cError Then
                        HarwareErrorText(cError)
                        SetCommons = ProberError.QueryInvalid
                        Exit Function
                    End If
                Case Else
                    ' Default serial table: commons 1 to 4 add 1, 2, 4 and 8. So 3 and 4 give
                    ' 4+8=12, 2 and 3 give 6, and the same common twice counts once. An iCommon1
                    ' outside 0 to 4 leaves the value at 0.
                    Select Case iCommon1
                        Case 0
                            Select Case iCommon2
                                Case 0
                                    iNewPortEight = 0
                                Case 1
                                    iNewPortEight = 1
                                Case 2
                                    iNewPortEight = 2
                                Case 3
                                    iNewPortEight = 4
                                Case 4
                                    iNewPortEight = 8
                                Case Else
                                    iNewPortEight = 0
                            End Select
                        Case 1
                            Select Case iCommon2
                                Case 0
                                    iNewPortEight = 1
                                Case 1
                                    iNewPortEight = 1
                                Case 2
                                    iNewPortEight = 3
                                Case 3
                                    iNewPortEight = 5
                                Case 4
                                    iNewPortEight = 9
                                Case Else
                                    iNewPortEight = 1
                            End Select
                        Case 2
                            Select Case iCommon2
                                Case 0
                                    iNewPortEight = 2
                                Case 1
                                    iNewPortEight = 3
                                Case 2
                                    iNewPortEight = 2
                                Case 3
                                    iNewPortEight = 6
                                Case 4
                                    iNewPortEight = 10
                                Case Else
                                    iNewPortEight = 2
                            End Select
                        Case 3
                            Select Case iCommon2
                                Case 0
                                    iNewPortEight = 4
                                Case 1
                                    iNewPortEight = 5
                                Case 2
                                    iNewPortEight = 6
                                Case 3
                                    iNewPortEight = 4
                                Case 4
                                    iNewPortEight = 12
                                Case Else
                                    iNewPortEight = 4
                            End Select
                        Case 4
                            Select Case iCommon2
                                Case 0
                                    iNewPortEight = 8
                                Case 1
                                    iNewPortEight = 9
                                Case 2
                                    iNewPortEight = 10
                                Case 3
                                    iNewPortEight = 12
                                Case 4
                                    iNewPortEight = 8
                                Case Else
                                    iNewPortEight = 8
                            End Select
                    End Select
                    ' For 3 and 4 this sends "!OB 2 1 4 12 "; Acknowledge then confirms the
                    ' controller answered.
                    lError = SendSerialCommand("!OB 2 1 4 " & iNewPortEight & " ")
                    If lError Then
                        SetCommons = lError
                        Exit Function
                    End If
                    lError = Acknowledge()
                    If lError Then
                        SetCommons = lError
                        Exit Function
                    End If
            End Select
            SetCommons = ProberError.None
        Catch ex As Exception
            gLastErrorInfo = "Set Prober Commons Error: " & ex.Message
            SetCommons = ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Only the text-command types act, sending "R rate RY WC ", so 500 gives "R 500 RY WC ". The
    ''' SendSerialCommand result is returned directly, with no Acknowledge. Types that use pcProber
    ''' return ProberError.None at once.
    ''' </summary>
    Public Function SetMotorRate(ByVal iMotorRate As Integer, Optional ByVal iMotor As Integer = -1) As ProberError
        Try
            If Not gbInit Then
                SetMotorRate = ProberError.NotInit
                Exit Function
            End If
            Select Case ptProber
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    SetMotorRate = ProberError.None
                    Exit Function
                Case ProberType.ProberDH2
                    SetMotorRate = ProberError.None
                    Exit Function
                Case Else
                    SetMotorRate = SendSerialCommand("R " & iMotorRate & " RY WC ")
                    Exit Function
            End Select
        Catch ex As Exception
            gLastErrorInfo = "Set Motor Rate Error: " & ex.Message
            SetMotorRate = ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' The other way round from the single-rate overload: the Access types and DH2 pass all six
    ''' rates for one motor to pcProber, while the text-command types return ProberError.None
    ''' without sending anything.
    ''' </summary>
    Public Function SetMotorRate(ByVal iMotor As Integer, ByVal iLowRate As Integer, ByVal iHighRate As Integer, ByVal iHomeRate As Integer, ByVal iCorrectionRate As Integer, ByVal iLowCorrectionRate As Integer) As ProberError
        Dim cError As ErrorCode
        Try
            If Not gbInit Then
                SetMotorRate = ProberError.NotInit
                Exit Function
            End If
            Select Case ptProber
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    ' Any nonzero code from MotorRate is turned into text by HarwareErrorText and
                    ' returned as ProberError.Hardware.
                    cError = pcProber.MotorRate(iMotor, iLowRate, iHighRate, iHomeRate, iCorrectionRate, iLowCorrectionRate)
                    If cError Then
                        HarwareErrorText(cError)
                        SetMotorRate = ProberError.Hardware
                        Exit Function
                    End If
                    SetMotorRate = ProberError.None
                    Exit Function
                Case Else
                    SetMotorRate = ProberError.None
                    Exit Function
            End Select
        Catch ex As Exception
            gLastErrorInfo = "Set Motor Rate Error: " & ex.Message
            SetMotorRate = ProberError.SoftwareError
        End Try
    End Function


    ''' <summary>
    ''' Returns the stored default offset, which is 0 if it was never assigned.
    ''' </summary>
    Public Function GetXOffsetDefault() As Double
        GetXOffsetDefault = mdXOffsetDefault
    End Function

    Public Function GetYOffsetDefault() As Double
        GetYOffsetDefault = mdYOffsetDefault
    End Function

    Public Function GetXOffsetDefault2() As Double
        GetXOffsetDefault2 = mdXOffsetDefault2
    End Function

    Public Function GetYOffsetDefault2() As Double
        GetYOffsetDefault2 = mdYOffsetDefault2
    End Function

    ''' <summary>
    ''' The minimum/maximum pairs are returned as stored; nothing checks that the minimum is not
    ''' above the maximum.
    ''' </summary>
    Public Function GetXOffsetMinimum() As Double
        GetXOffsetMinimum = mdXOffsetMinimum
    End Function

    Public Function GetXOffsetMaximum() As Double
        GetXOffsetMaximum = mdXOffsetMaximum
    End Function

    Public Function GetYOffsetMinimum() As Double
        GetYOffsetMinimum = mdYOffsetMinimum
    End Function

    Public Function GetYOffsetMaximum() As Double
        GetYOffsetMaximum = mdYOffsetMaximum
    End Function


    Public Function GetXOffset2Minimum() As Double
        GetXOffset2Minimum = mdXOffset2Minimum
    End Function

    Public Function GetXOffset2Maximum() As Double
        GetXOffset2Maximum = mdXOffset2Maximum
    End Function

    Public Function GetYOffset2Minimum() As Double
        GetYOffset2Minimum = mdYOffset2Minimum
    End Function

    Public Function GetYOffset2Maximum() As Double
        GetYOffset2Maximum = mdYOffset2Maximum
    End Function


    ''' <summary>
    ''' The Z offset range works like the X and Y ranges: it is returned without validation.
    ''' </summary>
    Public Function GetZOffsetMinimum() As Double
        GetZOffsetMinimum = mdZOffsetMinimum
    End Function

    Public Function GetZOffsetMaximum() As Double
        GetZOffsetMaximum = mdZOffsetMaximum
    End Function

    ''' <summary>
    ''' Stores both delays with no range check, so zero or negative values are kept as given.
    ''' </summary>
    Public Sub SetQueryDelay(ByVal iQueryDelayMilliseconds As Integer, ByVal iCorrectionDelayMilliseconds As Integer)
        miQueryDelay = iQueryDelayMilliseconds
        miCorrectQueryDelay = iCorrectionDelayMilliseconds
    End Sub
End Class
