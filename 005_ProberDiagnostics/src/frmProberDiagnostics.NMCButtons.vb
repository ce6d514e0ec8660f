Imports TaltaRio.Prober
Imports ProberController
Imports System.Security.Cryptography
Imports System.Text
Imports ProberSystem

Partial Public Class frmProberDiagnostics
    Inherits System.Windows.Forms.Form

#Region "Huntron Misc"

    ''' <summary>
    ''' Reads the prober's state in a fixed order and prints one line per reading. The order is
    ''' serial number, model, VID and PID, the two motor controller flags, then encoders, motors and
    ''' limits, then door, interlock and stop. The first failed query shows its error text and stops
    ''' the whole check, so later readings are not shown. For example, a MotorStatus failure on
    ''' motor 2 leaves the identity, encoder and motor 0 and 1 lines on screen and reports nothing
    ''' about limits or door.
    ''' </summary>
    Private Sub btnCheckComNMC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckComNMC.Click
        Try
            ' Any prober type outside the NMC family falls to Case Else and only gets a message
            ' box.
            Select Case gptProber
                Case ProberType.NMC, ProberType.NMCxy, ProberType.NMCz, ProberType.NMCxz, ProberType.NMCxyz
                    Dim strSerialNumber As String = ""
                    ' The serial is the first query, so a dead link is reported here before any
                    ' other line is printed.
                    Dim sRet As clsProberController.ErrorCode = Me.gProberController.QuerySerialNumber(strSerialNumber)
                    If sRet <> clsProberController.ErrorCode.None Then
                        DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                        Exit Sub
                    End If
                    ' A mismatch only warns. The check goes on and still prints the serial the
                    ' prober reported.
                    If (strSerialNumber <> Me.txtSerialNumber.Text) Then
                        MsgBox("Prober Serial Number [" & strSerialNumber & "] does not match serial number entered [" & Me.txtSerialNumber.Text & "]", , "Check Communications")
                    End If
                    DisplayProberStatusString("Serial Number: " & strSerialNumber)

                    Dim strModel As String = ""
                    sRet = Me.gProberController.QueryModel(strModel)
                    If sRet <> clsProberController.ErrorCode.None Then
                        DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                        Exit Sub
                    End If
                    DisplayProberStatusString("Model = " & strModel)
                    Dim strVID As String = ""
                    Dim strPID As String = ""
                    sRet = Me.gProberController.QueryVIDPID(strVID, strPID)
                    If sRet <> clsProberController.ErrorCode.None Then
                        DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                        Exit Sub
                    End If
                    DisplayProberStatusString("VID = " & strVID & ", PID = " & strPID)
                    Dim bMotorController1 As Boolean = False
                    Dim bMotorController2 As Boolean = False
                    ' These two flags decide how many devices are queried below. Controller 1 owns
                    ' indexes 0 to 3 and controller 2 owns indexes 4 to 7, for encoders, motors
                    ' and limits alike.
                    sRet = Me.gProberController.QueryMotorControllers(bMotorController1, bMotorController2)
                    If sRet <> clsProberController.ErrorCode.None Then
                        DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                        Exit Sub
                    End If
                    ' strMotorStatus, bErrFlag and bAlarmFlag are reused for every encoder. Each
                    ' EncoderStatus call fills the two flags again before they are read.
                    Dim strMotorStatus As String
                    Dim bErrFlag As Boolean
                    Dim bAlarmFlag As Boolean
                    ' If controller 1 is missing, encoders 0 to 3 are skipped and no line is
                    ' printed for them. The same holds for controller 2 and encoders 4 to 7.
                    If bMotorController1 Then
                        strMotorStatus = "Motor Controller 1 Connected"
                    Else
                        strMotorStatus = "Motor Controller 1 Not Connected!"
                    End If
                    DisplayProberStatusString(strMotorStatus)
                    If bMotorController2 Then
                        strMotorStatus = "Motor Controller 2 Connected"
                    Else
                        strMotorStatus = "Motor Controller 2 Not Connected!"
                    End If
                    DisplayProberStatusString(strMotorStatus)
                    If bMotorController1 Then
                        ' Each encoder's two flags give one of four lines. Error and alarm both
                        ' true gives "in Alarm", error alone gives "was in Alarm", and alarm alone
                        ' gives "Invalid Alarm Condition". Both false gives the bare values. For
                        ' example, bErrFlag True with bAlarmFlag False prints "Encoder 0 Alarm =
                        ' True, Alarm Line = False *Encoder was in Alarm".
                        sRet = Me.gProberController.EncoderStatus(0, bErrFlag, bAlarmFlag)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        ' When the error flag is set, the alarm line tells whether the alarm is
                        ' still active or only happened earlier.
                        If bErrFlag Then
                            If bAlarmFlag Then
                                strMotorStatus = "Encoder 0 Alarm Flag = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Encoder in Alarm"
                            Else
                                strMotorStatus = "Encoder 0 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Encoder was in Alarm"
                            End If
                        Else
                            ' Per the message, an alarm line with no error flag is an invalid
                            ' condition. It is reported but does not stop the check.
                            If bAlarmFlag Then
                                strMotorStatus = "Encoder 0 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Invalid Alarm Condition"
                            Else
                                strMotorStatus = "Encoder 0 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString
                            End If
                        End If
                        DisplayProberStatusString(strMotorStatus)
                        ' Encoders 1 to 3 repeat the encoder 0 logic with only the index and label
                        ' changed. Any edit to the wording or the rules has to be made in all
                        ' eight blocks.
                        sRet = Me.gProberController.EncoderStatus(1, bErrFlag, bAlarmFlag)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        If bErrFlag Then
                            If bAlarmFlag Then
                                strMotorStatus = "Encoder 1 Alarm Flag = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Encoder in Alarm"
                            Else
                                strMotorStatus = "Encoder 1 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Encoder was in Alarm"
                            End If
                        Else
                            If bAlarmFlag Then
                                strMotorStatus = "Encoder 1 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Invalid Alarm Condition"
                            Else
                                strMotorStatus = "Encoder 1 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString
                            End If
                        End If
                        DisplayProberStatusString(strMotorStatus)
                        sRet = Me.gProberController.EncoderStatus(2, bErrFlag, bAlarmFlag)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        If bErrFlag Then
                            If bAlarmFlag Then
                                strMotorStatus = "Encoder 2 Alarm Flag = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Encoder in Alarm"
                            Else
                                strMotorStatus = "Encoder 2 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Encoder was in Alarm"
                            End If
                        Else
                            If bAlarmFlag Then
                                strMotorStatus = "Encoder 2 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Invalid Alarm Condition"
                            Else
                                strMotorStatus = "Encoder 2 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString
                            End If
                        End If
                        DisplayProberStatusString(strMotorStatus)
                        sRet = Me.gProberController.EncoderStatus(3, bErrFlag, bAlarmFlag)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        If bErrFlag Then
                            If bAlarmFlag Then
                                strMotorStatus = "Encoder 3 Alarm Flag = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Encoder in Alarm"
                            Else
                                strMotorStatus = "Encoder 3 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Encoder was in Alarm"
                            End If
                        Else
                            If bAlarmFlag Then
                                strMotorStatus = "Encoder 3 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Invalid Alarm Condition"
                            Else
                                strMotorStatus = "Encoder 3 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString
                            End If
                        End If
                        DisplayProberStatusString(strMotorStatus)
                    End If
                    If bMotorController2 Then
                        ' Encoders 4 to 7 sit on controller 2 and are read only when that
                        ' controller answered as connected.
                        sRet = Me.gProberController.EncoderStatus(4, bErrFlag, bAlarmFlag)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        If bErrFlag Then
                            If bAlarmFlag Then
                                strMotorStatus = "Encoder 4 Alarm Flag = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Encoder in Alarm"
                            Else
                                strMotorStatus = "Encoder 4 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Encoder was in Alarm"
                            End If
                        Else
                            If bAlarmFlag Then
                                strMotorStatus = "Encoder 4 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Invalid Alarm Condition"
                            Else
                                strMotorStatus = "Encoder 4 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString
                            End If
                        End If
                        DisplayProberStatusString(strMotorStatus)
                        sRet = Me.gProberController.EncoderStatus(5, bErrFlag, bAlarmFlag)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        If bErrFlag Then
                            If bAlarmFlag Then
                                strMotorStatus = "Encoder 5 Alarm Flag = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Encoder in Alarm"
                            Else
                                strMotorStatus = "Encoder 5 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Encoder was in Alarm"
                            End If
                        Else
                            If bAlarmFlag Then
                                strMotorStatus = "Encoder 5 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Invalid Alarm Condition"
                            Else
                                strMotorStatus = "Encoder 5 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString
                            End If
                        End If
                        DisplayProberStatusString(strMotorStatus)
                        sRet = Me.gProberController.EncoderStatus(6, bErrFlag, bAlarmFlag)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        If bErrFlag Then
                            If bAlarmFlag Then
                                strMotorStatus = "Encoder 6 Alarm Flag = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Encoder in Alarm"
                            Else
                                strMotorStatus = "Encoder 6 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Encoder was in Alarm"
                            End If
                        Else
                            If bAlarmFlag Then
                                strMotorStatus = "Encoder 6 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Invalid Alarm Condition"
                            Else
                                strMotorStatus = "Encoder 6 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString
                            End If
                        End If
                        DisplayProberStatusString(strMotorStatus)
                        sRet = Me.gProberController.EncoderStatus(7, bErrFlag, bAlarmFlag)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        If bErrFlag Then
                            If bAlarmFlag Then
                                strMotorStatus = "Encoder 7 Alarm Flag = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Encoder in Alarm"
                            Else
                                strMotorStatus = "Encoder 7 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Encoder was in Alarm"
                            End If
                        Else
                            If bAlarmFlag Then
                                strMotorStatus = "Encoder 7 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString & " *Invalid Alarm Condition"
                            Else
                                strMotorStatus = "Encoder 7 Alarm = " & bErrFlag.ToString & ", Alarm Line = " & bAlarmFlag.ToString
                            End If
                        End If
                        DisplayProberStatusString(strMotorStatus)
                    End If
                    ' bErrorFlag is shared by all motors, and each block below declares its own
                    ' bTIM. Each MotorStatus call fills both before the line is built.
                    Dim bErrorFlag As Boolean
                    Dim strErrAlarm As String
                    ' Motors 0 to 3 follow controller 1 and motors 4 to 7 follow controller 2. If
                    ' only controller 1 is present, four motor lines are printed.
                    If bMotorController1 Then
                        Dim bTIM As Boolean
                        ' Unlike the encoders, motor flags are printed as raw values with no
                        ' judgement added.
                        sRet = Me.gProberController.MotorStatus(0, bErrorFlag, bTIM)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        strErrAlarm = "Motor 0 Alarm = " & bErrorFlag.ToString & ", TIM = " & bTIM.ToString
                        DisplayProberStatusString(strErrAlarm)
                        sRet = Me.gProberController.MotorStatus(1, bErrorFlag, bTIM)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        strErrAlarm = "Motor 1 Alarm = " & bErrorFlag.ToString & ", TIM = " & bTIM.ToString
                        DisplayProberStatusString(strErrAlarm)
                        sRet = Me.gProberController.MotorStatus(2, bErrorFlag, bTIM)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        strErrAlarm = "Motor 2 Alarm = " & bErrorFlag.ToString & ", TIM = " & bTIM.ToString
                        DisplayProberStatusString(strErrAlarm)
                        sRet = Me.gProberController.MotorStatus(3, bErrorFlag, bTIM)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        strErrAlarm = "Motor 3 Alarm = " & bErrorFlag.ToString & ", TIM = " & bTIM.ToString
                        DisplayProberStatusString(strErrAlarm)
                    End If
                    If bMotorController2 Then
                        Dim bTIM As Boolean
                        sRet = Me.gProberController.MotorStatus(4, bErrorFlag, bTIM)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        strErrAlarm = "Motor 4 Alarm = " & bErrorFlag.ToString & ", TIM = " & bTIM.ToString
                        DisplayProberStatusString(strErrAlarm)
                        sRet = Me.gProberController.MotorStatus(5, bErrorFlag, bTIM)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        strErrAlarm = "Motor 5 Alarm = " & bErrorFlag.ToString & ", TIM = " & bTIM.ToString
                        DisplayProberStatusString(strErrAlarm)
                        sRet = Me.gProberController.MotorStatus(6, bErrorFlag, bTIM)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        strErrAlarm = "Motor 6 Alarm = " & bErrorFlag.ToString & ", TIM = " & bTIM.ToString
                        DisplayProberStatusString(strErrAlarm)
                        sRet = Me.gProberController.MotorStatus(7, bErrorFlag, bTIM)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        strErrAlarm = "Motor 7 Alarm = " & bErrorFlag.ToString & ", TIM = " & bTIM.ToString
                        DisplayProberStatusString(strErrAlarm)
                    End If
                    ' These three flags are reused for every axis, and each LimitStatus call fills
                    ' them again before its line is printed.
                    Dim bCW As Boolean
                    Dim bCCW As Boolean
                    Dim bHome As Boolean
                    If bMotorController1 Then
                        ' Gives one line per axis with the clockwise, counter-clockwise and home
                        ' switch states. Axes 0 to 3 are read only with controller 1 and axes 4 to
                        ' 7 only with controller 2.
                        sRet = Me.gProberController.LimitStatus(0, bCW, bCCW, bHome)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        DisplayProberStatusString("Limit 0 CW = " & bCW.ToString & ", CCW = " & bCCW.ToString & ", Home = " & bHome.ToString)
                        sRet = Me.gProberController.LimitStatus(1, bCW, bCCW, bHome)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        DisplayProberStatusString("Limit 1 CW = " & bCW.ToString & ", CCW = " & bCCW.ToString & ", Home = " & bHome.ToString)
                        sRet = Me.gProberController.LimitStatus(2, bCW, bCCW, bHome)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        DisplayProberStatusString("Limit 2 CW = " & bCW.ToString & ", CCW = " & bCCW.ToString & ", Home = " & bHome.ToString)
                        sRet = Me.gProberController.LimitStatus(3, bCW, bCCW, bHome)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        DisplayProberStatusString("Limit 3 CW = " & bCW.ToString & ", CCW = " & bCCW.ToString & ", Home = " & bHome.ToString)
                    End If
                    If bMotorController2 Then
                        sRet = Me.gProberController.LimitStatus(4, bCW, bCCW, bHome)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        DisplayProberStatusString("Limit 4 CW = " & bCW.ToString & ", CCW = " & bCCW.ToString & ", Home = " & bHome.ToString)
                        sRet = Me.gProberController.LimitStatus(5, bCW, bCCW, bHome)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        DisplayProberStatusString("Limit 5 CW = " & bCW.ToString & ", CCW = " & bCCW.ToString & ", Home = " & bHome.ToString)
                        sRet = Me.gProberController.LimitStatus(6, bCW, bCCW, bHome)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        DisplayProberStatusString("Limit 6 CW = " & bCW.ToString & ", CCW = " & bCCW.ToString & ", Home = " & bHome.ToString)
                        sRet = Me.gProberController.LimitStatus(7, bCW, bCCW, bHome)
                        If sRet <> clsProberController.ErrorCode.None Then
                            DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                            Exit Sub
                        End If
                        DisplayProberStatusString("Limit 7 CW = " & bCW.ToString & ", CCW = " & bCCW.ToString & ", Home = " & bHome.ToString)
                    End If
                    ' Door, interlock and stop are read whatever the motor controller flags were,
                    ' so they are queried even when neither controller is connected.
                    Dim bDoor As Boolean
                    sRet = Me.gProberController.DoorStatus(bDoor)
                    If sRet <> clsProberController.ErrorCode.None Then
                        DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                        Exit Sub
                    End If
                    DisplayProberStatusString("Door = " & bDoor.ToString)
                    Dim bInterlock As Boolean
                    sRet = Me.gProberController.InterlockStatus(bInterlock)
                    If sRet <> clsProberController.ErrorCode.None Then
                        DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                        Exit Sub
                    End If
                    DisplayProberStatusString("Interlock = " & bInterlock.ToString)
                    Dim bSTOP As Boolean
                    sRet = Me.gProberController.StopStatus(bSTOP)
                    If sRet <> clsProberController.ErrorCode.None Then
                        DisplayStatusString(Me.gProberController.ErrorMessage(sRet))
                        Exit Sub
                    End If
                    DisplayProberStatusString("Stop = " & bSTOP.ToString)
                ' Prober types outside the NMC family get this message and no hardware is touched.
                Case Else
                    MsgBox("Not supported!")
            End Select
        Catch ex As Exception
            ' Any exception from the controller calls shows its message and stack trace and ends
            ' the check. Lines printed before it stay on screen.
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    ''' <summary>
    ''' Compares the prober's firmware through FirmwareCheck and reports the result in a message
    ''' box. Only the True or False outcome is used, so any detail stays inside FirmwareCheck.
    ''' </summary>
    Private Sub btnCheckVerNMC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckVerNMC.Click
        Dim strProberVer As String = ""
        Try
            Select Case gptProber
                Case ProberType.NMC, ProberType.NMCxy, ProberType.NMCz, ProberType.NMCxz, ProberType.NMCxyz
                    ' A True result means up to date. Any other result sends the user to the
                    ' Update Firmware button.
                    If FirmwareCheck() = True Then
                        MsgBox("Firmware Up To Date.")
                    Else
                        MsgBox("Firmware Out Off Date. Click Update Firmware to use the latest versions.")
                    End If
                Case Else
                    MsgBox("Not supported!")
            End Select
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try

    End Sub

    ''' <summary>
    ''' Runs FirmwareUpdate and reports the outcome, then always calls UpdateHPFFiles. This means
    ''' the files are pushed even when the firmware update returned False.
    ''' </summary>
    Private Sub btnUpdateFWNMC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateFWNMC.Click
        Try
            Select Case gptProber
                Case ProberType.NMC, ProberType.NMCxy, ProberType.NMCz, ProberType.NMCxz, ProberType.NMCxyz
                    If FirmwareUpdate() = True Then
                        MsgBox("Firmware Update Complete!")
                    Else
                        MsgBox("Firmware Update Failed!")
                    End If
                    ' Runs after the firmware step whatever that step returned. A True result only
                    ' leaves the handler early, and a False result gets no message here.
                    If UpdateHPFFiles() = True Then
                        Exit Sub
                    End If
                Case Else
                    MsgBox("Not supported!")
            End Select
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try

    End Sub

    ''' <summary>
    ''' For NMC types, only calls UpdateHPFFiles. Its result is not reported by this handler.
    ''' </summary>
    Private Sub btnFactoryNMC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFactoryNMC.Click

        Dim Key As New System.Security.Cryptography.TripleDESCryptoServiceProvider
        Dim Hash As New SHA1CryptoServiceProvider
        'Pass Phrase Key, Change To Whatever You Want
        Dim PassPhrase As String = "<PASS_PHRASE>"
        Dim strFile As String = ""
        Dim bytFile() As Byte = Nothing
        Dim sRetSave() As clsProberController.ErrorCode = Nothing

        Try
            Select Case gptProber
                Case ProberType.NMC, ProberType.NMCxy, ProberType.NMCz, ProberType.NMCxz, ProberType.NMCxyz
                    ' Nothing is shown for either result, so any feedback has to come from
                    ' UpdateHPFFiles itself.
                    If UpdateHPFFiles() = True Then
                        Exit Sub
                    End If
                Case Else
                    MsgBox("Not supported!")
            End Select
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    ''' <summary>
    ''' Sends a chosen .HPA alignment file to the prober and then tells the controller to load
    ''' files. Writing and loading are reported apart, so a failed write is still followed by a load
    ''' attempt.
    ''' </summary>
    Private Sub btnUpdateAlignmentNMC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateAlignmentNMC.Click
        Try
            ' There is no Case Else here, so prober types outside the NMC family do nothing and
            ' get no message.
            Select Case gptProber
                Case ProberType.NMC, ProberType.NMCxy, ProberType.NMCz, ProberType.NMCxz, ProberType.NMCxyz
                    With OpenFileDialog1
                        ' The dialog is set up on every click because it is a shared field.
                        ' Setting DereferenceLinks means picking a shortcut opens the file it
                        ' points to.
                        .DereferenceLinks = True
                        .Filter = "Prober Alignment Files (*.HPA)|*.HPA"
                    End With
                    ' If the user cancels, nothing is written or loaded.
                    If Me.OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        Dim strAlignmentFile As String = Me.OpenFileDialog1.FileName
                        ' The chosen file is passed with the fixed name "prober.txt". Success or
                        ' failure only sets the status line and does not decide whether FileLoad
                        ' runs.
                        If WriteProberFile(strAlignmentFile, "prober.txt") = True Then
                            Me.DisplayStatusString("Write Files Successful")
                        Else
                            Me.DisplayStatusString("Write Files Failed!")
                        End If
                        ' FileLoad runs after every write attempt, so a failed write can still be
                        ' followed by a successful load message.
                        Dim sRet As clsProberController.ErrorCode = Me.gProberController.FileLoad()
                        If sRet <> clsProberController.ErrorCode.None Then
                            Me.DisplayStatusString("Query Version: " & gProberController.ErrorMessage(sRet))
                        Else
                            Me.DisplayStatusString("Load Files Successful")
                        End If
                    End If
            End Select
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    ''' <summary>
    ''' Saves the prober's current alignment into a new .HPA file through ReadProberFile, which is
    ''' given "prober.txt" as its second argument. The suggested file name is the entered serial
    ''' number plus ".HPA".
    ''' </summary>
    Private Sub btnCreateAlignNMC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateAlignNMC.Click
        Try
            Select Case gptProber
                Case ProberType.NMC, ProberType.NMCxy, ProberType.NMCz, ProberType.NMCxz, ProberType.NMCxyz
                    ' The settings are applied on every click because SaveFileDialog1 is a shared
                    ' field. OverwritePrompt asks the user before replacing an existing file.
                    With SaveFileDialog1
                        .Filter = "Prober Files (*.HPA)|*.HPA"
                        .AddExtension = True
                        .DefaultExt = ".HPA"
                        ' With an empty serial box the suggested name is just ".HPA".
                        .FileName = Me.txtSerialNumber.Text & ".HPA"
                        .OverwritePrompt = True
                    End With
                    ' Cancelling skips the save. The result of ReadProberFile is not checked, so
                    ' this handler shows no success or failure message.
                    If SaveFileDialog1.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                        Dim strAlignmentFile As String = SaveFileDialog1.FileName
                        ' A blank path from the dialog is skipped, so ReadProberFile only ever
                        ' gets a non-empty name.
                        If strAlignmentFile <> "" Then
                            ReadProberFile(strAlignmentFile, "prober.txt")
                        End If
                        Exit Sub
                    End If
                Case Else
                    MsgBox("Not supported!")
            End Select
        Catch ex As Exception
            ' An exception from the dialog or from ReadProberFile is shown with its stack trace.
            ' No partial file handling is done here.
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

#End Region


End Class
