Imports System.IO
Imports LibUsbDotNet
Imports LibUsbDotNet.Main
Partial Public Class clsProberController
    ''' <summary>
    ''' Byte values used as control markers when messages are framed for the controller.
    ''' MessageCommandErrors has the value 1, the same as ErrorCode.MessageCommandErrors.
    ''' </summary>
    Public Enum eControlBytes As Byte
        MessageTerminator = 0
        MessageCommandErrors = 1
        EchoPrefix = 5
        SubCommandPrefix = 6
        ParameterPrefix = 7
        CommandTerminator = 8
        StartSub = 30
        StopSub = 31
    End Enum
    ''' <summary>
    ''' Result codes shared by every public method. Negative values are failures on the host side
    ''' (USB, a caught exception, an incomplete read), 0 and 1 report on a whole message, and 10
    ''' upward report on a single command. ErrorMessage turns any of these values into text.
    ''' </summary>
    Public Enum ErrorCode As Integer
        USBIO = -1
        Exception = -2
        ReadFail = -3
        MessageOk = 0
        MessageCommandErrors = 1
        CommandOk = 10
        CommandTimeOut = 11
        CommandAlarm = 12
        CommandStopped = 13
        CommandDoorOpen = 14
        CommandNotConnected = 15
        CommandNotSupported = 16
        CommandInvalid = 17
        CommandInvalidController = 18
        CommandBuffer = 19
        CommandToLong = 20
        CommandLength = 21
        CommandFailed = 22
        MultipleMotorErrors = 23
        SubCommandInvalid = 24
        ParameterInvalid = 25
        CommandMalformed = 26
        CommandCANPacketLost = 27
        CommandAccuracy = 28
        CommandNotEnabled = 29
        CannotOpenFile = 30
        InvalidPosition = 31
        PastLimit = 32
        MotorAccuracyLimited = 33
        ' Names the callers use for the codes above.
        Good = MessageOk
        None = MessageOk
        NoError = MessageOk
        Success = MessageOk
        gcErrOK = MessageOk
        ErrSuccess = MessageOk
        Complete = MessageOk
        ecNoError = MessageOk
        ePassed = MessageOk
        PortNotOpen = USBIO
        ' 003's other success names: MessageOk, what its calls return on success, so that CommandOk
        ' keeps one name and a good command's code prints as CommandOk.
        NonErrMove = MessageOk
        NO_MOVE_REQUIRED = MessageOk
        WarnEmptyCommand = MessageOk
        Failure = CommandFailed
        FAILED = CommandFailed
        eFailed = CommandFailed
        WarningZUpPreventedAxisMove = CommandAccuracy
        OUT_OF_RANGE = InvalidPosition
        MotorLimits = CommandStopped
    End Enum
    ''' <summary>
    ''' Runs a named file stored on the controller's card. The message is built by hand with
    ''' CreateCommand, AddToMessage and SendMessage so that the per-command codes in eReturnCodes
    ''' can be inspected. When bAccuracy is False, a final CommandAccuracy result counts as success.
    ''' A run that ends with a move-accuracy error is then not reported to the caller.
    ''' </summary>
    Public Function SDExecuteFile(ByVal sSDFilename As String, Optional ByVal bAccuracy As Boolean = True) As ErrorCode
        Dim sMessage() As Byte = Nothing
        Dim sFullMessage() As Byte = Nothing
        Dim sRead As List(Of Byte())
        Dim sFullRead As Byte() = Nothing
        sRead = Nothing

        Dim eReturnCode As ErrorCode
        Dim eReturnCodes() As ErrorCode = Nothing
        Dim sReads As List(Of Byte())

        Try
            sReads = New List(Of Byte())

            ' Controller "0", command type "D", subcommand "SDE", with the file name as the only
            ' parameter. The three empty strings fill the unused parameter slots.
            eReturnCode = CreateCommand("0", "D", "SDE", sSDFilename, "", "", "", sMessage)

            If eReturnCode = ErrorCode.CommandOk Then

                ' AddToMessage appends the single command to sFullMessage, which starts as
                ' Nothing. The send is only attempted if this returns MessageOk.
                eReturnCode = AddToMessage(sFullMessage, sMessage)

                If eReturnCode = ErrorCode.MessageOk Then

                    ' SendMessage returns the message-level result and fills eReturnCodes with one
                    ' code per command it sent. Because there is only one command here, the last
                    ' element is that command's own result.
                    eReturnCode = SendMessage(sFullMessage, gWriteTimeout, gReadTimeout, sFullRead, eReturnCodes)
                    If eReturnCode <> ErrorCode.MessageOk Then
                        ' A bare CommandOk from SendMessage is normalised to MessageOk, so a
                        ' caller only has to test for MessageOk on success.
                        If eReturnCode = ErrorCode.CommandOk Then
                            eReturnCode = ErrorCode.MessageOk
                        Else
                            ' Any other result is replaced by the code of the last command. If
                            ' SendMessage left eReturnCodes as Nothing or empty, this index
                            ' throws, and the Catch below returns ErrorCode.Exception.
                            eReturnCode = eReturnCodes(eReturnCodes.Length - 1)
                            ' Example: with bAccuracy = False and a last command code of 28
                            ' (CommandAccuracy), the method returns MessageOk. With a last code of
                            ' 22 (CommandFailed), the method returns 22 and stores its message
                            ' text in gsLastError. When bAccuracy is True, the command code is
                            ' returned unchanged.
                            If bAccuracy = False Then
                                If eReturnCode = ErrorCode.CommandAccuracy Then
                                    eReturnCode = ErrorCode.MessageOk
                                Else
                                    gsLastError = ErrorMessage(eReturnCode)
                                End If
                            End If
                        End If
                    End If

                End If
            End If

            Return eReturnCode
        Catch ex As Exception
            ' The exception is kept so that ErrorMessage(ErrorCode.Exception) can report its
            ' message and stack trace later.
            geLastException = ex
            Return ErrorCode.Exception
        End Try

    End Function
    ''' <summary>
    ''' Asks controller "0" to program its boot loader from the card file "boot.bin", using command
    ''' type "P" and subcommand "9". Whatever ProcessCommand returns is passed straight back, and
    ''' the reply data is ignored.
    ''' </summary>
    Public Function ProgramBootLoader() As ErrorCode
        Dim sRead As List(Of Byte()) = Nothing

        Dim eReturnCode As ErrorCode
        Dim eReturnCodes() As ErrorCode = Nothing

        Try
            eReturnCode = ProcessCommand("0", "P", "9", "boot.bin", "", "", "", gWriteTimeout, gReadTimeout, sRead, eReturnCodes)
            Return eReturnCode
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
    ''' <summary>
    ''' Programs motor firmware from the card. The pair of board flags selects one of three firmware
    ''' files, and command type "P" with subcommand "1" is sent to controller "0".
    ''' </summary>
    Public Function ProgramMotors(ByVal bBoard1 As Boolean, ByVal bBoard2 As Boolean) As ErrorCode
        Dim sRead As List(Of Byte()) = Nothing

        Dim eReturnCode As ErrorCode
        Dim eReturnCodes() As ErrorCode = Nothing

        Try
            Dim sBin As String
            ' Board selection: both boards use "FFmotor.bin", board 1 only uses "0Fmotor.bin", and
            ' board 2 only uses "F0motor.bin".
            If bBoard1 Then
                If bBoard2 Then
                    sBin = "FFmotor.bin"
                Else
                    sBin = "0Fmotor.bin"
                End If
            Else
                If bBoard2 Then
                    sBin = "F0motor.bin"
                Else
                    ' With neither board selected, nothing is sent to the controller and the
                    ' method reports CommandOk.
                    Return ErrorCode.CommandOk
                End If
            End If

            ' Programming uses a timeout of 600000 for both write and read instead of the class
            ' defaults, because this one call must wait until the firmware load completes.
            eReturnCode = ProcessCommand("0", "P", "1", sBin, "", "", "", 600000, 600000, sRead, eReturnCodes)
            Return eReturnCode
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
    ''' <summary>
    ''' Reads the controller's digital input state as text. The first reply field is decoded as
    ''' ASCII into sInput.
    ''' </summary>
    Public Function QueryDigitalInput(ByRef sInput As String) As ErrorCode
        Dim eReturnCode As ErrorCode
        Dim eReturnCodes() As ErrorCode
        Dim s As List(Of Byte()) = Nothing
        eReturnCodes = Nothing
        Try

            ' sInput is cleared before the query, so a failed query or an empty reply leaves the
            ' caller with "" rather than an earlier value.
            sInput = ""
            eReturnCode = ProcessCommand("0", "C", "DCI", "?", "", "", "", gWriteTimeout, gReadTimeout, s, eReturnCodes)
            ' The reply is used only on MessageOk. Any other code is returned with sInput still
            ' empty, and only the first reply field is read.
            If eReturnCode = ErrorCode.MessageOk Then
                If Not s Is Nothing Then
                    If s.Count > 0 Then
                        If Not s(0) Is Nothing Then
                            If s(0).Length > 0 Then
                                sInput = sInput & System.Text.Encoding.ASCII.GetString(s(0))
                            End If
                        End If
                    End If
                End If
            End If

            Return eReturnCode
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
    ''' <summary>
    ''' Sends three queries in a row to controller "0": "DO" for the door, "IO" for the interlock
    ''' and "SL" for the stop state. Each reply must be exactly "Y" or "N". A missing or different
    ''' reply returns ParameterInvalid, and a failed query returns its own code. Flags are written
    ''' as each query succeeds, so a failure in a later query still leaves the earlier flags
    ''' updated.
    ''' </summary>
    Public Function QueryDoorInterlockStop(ByRef bDoorOpen As Boolean, ByRef bInterlock As Boolean, ByRef bStopped As Boolean) As ErrorCode
        Dim eReturnCode As ErrorCode
        Dim eReturnCodes() As ErrorCode
        Dim s As List(Of Byte()) = Nothing
        eReturnCodes = Nothing
        Try
            ' s is still Nothing at this point, so this first Clear never runs. The later Clear
            ' calls empty the list filled by the previous query before it is reused.
            If Not s Is Nothing Then
                s.Clear()
            End If
            ' Door query: "N" sets bDoorOpen to False and "Y" sets it to True.
            eReturnCode = ProcessCommand("0", "C", "DO", "?", "", "", "", gWriteTimeout, gReadTimeout, s, eReturnCodes)
            If eReturnCode = ErrorCode.MessageOk Then
                If Not s Is Nothing Then
                    If s.Count > 0 Then
                        If Not s(0) Is Nothing Then
                            If s(0).Length > 0 Then
                                Dim sTemp As String = System.Text.Encoding.ASCII.GetString(s(0))
                                ' The whole reply is compared as a string, so a reply such as "Y "
                                ' or "YES" falls through to ParameterInvalid.
                                If sTemp = "N" Then
                                    bDoorOpen = False
                                ElseIf sTemp = "Y" Then
                                    bDoorOpen = True
                                Else
                                    Return ErrorCode.ParameterInvalid
                                End If
                            Else
                                Return ErrorCode.ParameterInvalid
                            End If
                        Else
                            Return ErrorCode.ParameterInvalid
                        End If
                    Else
                        Return ErrorCode.ParameterInvalid
                    End If
                Else
                    Return ErrorCode.ParameterInvalid
                End If
            Else
                Return eReturnCode
            End If

            If Not s Is Nothing Then
                s.Clear()
            End If
            ' The interlock is only queried after the door query has succeeded.
            eReturnCode = ProcessCommand("0", "C", "IO", "?", "", "", "", gWriteTimeout, gReadTimeout, s, eReturnCodes)
            If eReturnCode = ErrorCode.MessageOk Then
                If Not s Is Nothing Then
                    If s.Count > 0 Then
                        If Not s(0) Is Nothing Then
                            If s(0).Length > 0 Then
                                Dim sTemp As String = System.Text.Encoding.ASCII.GetString(s(0))
                                ' The mapping is reversed from the door query: "Y" sets bInterlock
                                ' to False and "N" sets it to True.
                                If sTemp = "Y" Then
                                    bInterlock = False
                                ElseIf sTemp = "N" Then
                                    bInterlock = True
                                Else
                                    Return ErrorCode.ParameterInvalid
                                End If
                            Else
                                Return ErrorCode.ParameterInvalid
                            End If
                        Else
                            Return ErrorCode.ParameterInvalid
                        End If
                    Else
                        Return ErrorCode.ParameterInvalid
                    End If
                Else
                    Return ErrorCode.ParameterInvalid
                End If
            Else
                Return eReturnCode
            End If
            If Not s Is Nothing Then
                s.Clear()
            End If
            ' Stop query: "Y" sets bStopped to True and "N" sets it to False.
            eReturnCode = ProcessCommand("0", "C", "SL", "?", "", "", "", gWriteTimeout, gReadTimeout, s, eReturnCodes)
            If eReturnCode = ErrorCode.MessageOk Then
                If Not s Is Nothing Then
                    If s.Count > 0 Then
                        If Not s(0) Is Nothing Then
                            If s(0).Length > 0 Then
                                Dim sTemp As String = System.Text.Encoding.ASCII.GetString(s(0))
                                If sTemp = "Y" Then
                                    bStopped = True
                                ElseIf sTemp = "N" Then
                                    bStopped = False
                                Else
                                    Return ErrorCode.ParameterInvalid
                                End If
                            Else
                                Return ErrorCode.ParameterInvalid
                            End If
                        Else
                            Return ErrorCode.ParameterInvalid
                        End If
                    Else
                        Return ErrorCode.ParameterInvalid
                    End If
                Else
                    Return ErrorCode.ParameterInvalid
                End If
            Else
                Return eReturnCode
            End If

            If Not s Is Nothing Then
                s.Clear()
            End If

            ' This point is only reached when the "SL" query returned MessageOk, so the method
            ' returns MessageOk.
            Return eReturnCode
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
    ''' <summary>
    ''' Reads up to four digital output fields from the given controller with subcommand "DCO".
    ''' Reply field i goes into s1 to s4 in order. An output is only assigned when its field exists
    ''' and is non-empty, so the others keep whatever value the caller passed in.
    ''' </summary>
    Public Function QueryDigitalOutput(ByVal iController As Integer, ByRef s1 As String, ByRef s2 As String, ByRef s3 As String, ByRef s4 As String) As ErrorCode
        Dim sFinalTerminatedMessage As String = ""
        Dim sDELFile As String = "?"
        Dim sParameterOne As String = "X"
        Dim sParameterTwo As String = "X"
        Dim sParameterThree As String = "X"

        Dim sMessage() As Byte = Nothing
        Dim sRead As List(Of Byte()) = Nothing

        Dim eReturnCode As ErrorCode
        Dim eReturnCodes() As ErrorCode = Nothing

        Try
            ' iController is sent as its decimal text, for example 2 becomes "2". The value is not
            ' range-checked here.
            eReturnCode = ProcessCommand(iController.ToString, "C", "DCO", "?", "", "", "", gWriteTimeout, gReadTimeout, sRead, eReturnCodes)

            If eReturnCode = ErrorCode.MessageOk Then
                If Not sRead Is Nothing Then
                    If sRead.Count > 0 Then
                        If Not sRead(0) Is Nothing Then
                            If sRead(0).Length > 0 Then
                                ' Each field is decoded as ASCII. Example: with a reply of three
                                ' fields, s1 to s3 are set and s4 is left unchanged.
                                s1 = System.Text.Encoding.ASCII.GetString(sRead(0))
                            End If
                        End If
                    End If

                    If sRead.Count > 1 Then
                        If Not sRead(1) Is Nothing Then
                            If sRead(1).Length > 0 Then
                                s2 = System.Text.Encoding.ASCII.GetString(sRead(1))
                            End If

                        End If
                    End If
                    If sRead.Count > 2 Then
                        If Not sRead(2) Is Nothing Then
                            If sRead(2).Length > 0 Then
                                s3 = System.Text.Encoding.ASCII.GetString(sRead(2))
                            End If
                        End If
                    End If

                    If sRead.Count > 3 Then
                        If Not sRead(3) Is Nothing Then
                            If sRead(3).Length > 0 Then
                                s4 = System.Text.Encoding.ASCII.GetString(sRead(3))
                            End If
                        End If
                    End If
                End If
            End If

            Return eReturnCode
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
    ''' <summary>
    ''' Sets the minimum and maximum travel limits of one motor, numbered 0 to 7, with two commands
    ''' in a row. Subcommand "M" carries the minimum and subcommand "X" carries the maximum. Each
    ''' command has four slots, one per motor on the target controller, and every slot not being
    ''' changed is sent as "X".
    ''' </summary>
    Public Function MotorLimits(ByVal iMotorNumber As Integer, ByVal iMinimum As Integer, ByVal iMaximum As Integer) As ErrorCode
        Dim sFinalTerminatedMessage As String
        Dim sParameterOne As String = "X"
        Dim sParameterTwo As String = "X"
        Dim sParameterThree As String = "X"
        Dim sParameterFour As String = "X"
        Dim sParameterFive As String = "X"
        Dim sParameterSix As String = "X"
        Dim sParameterSeven As String = "X"
        Dim sParameterEight As String = "X"

        Dim sMessage() As Byte = Nothing
        Dim sRead As List(Of Byte()) = Nothing

        Dim eReturnCode As ErrorCode
        Dim eReturnCodes() As ErrorCode = Nothing

        Try
            ' Motors 0 to 3 go to controller "1" and motors 4 to 7 go to controller "2". The
            ' motor's slot is its number modulo 4: slots one to four take the minimum, and slots
            ' five to eight take the maximum in the same order.
            Select Case iMotorNumber
                ' Motor -1 is accepted by the Select, but the empty controller string leads below
                ' to CommandInvalid, so no command is sent.
                Case -1
                    sFinalTerminatedMessage = ""
                Case 0
                    ' Example: with iMotorNumber = 5, minimum 100 and maximum 900, both commands
                    ' go to controller "2". The first is "M" with X,100,X,X and the second is "X"
                    ' with X,900,X,X.
                    sFinalTerminatedMessage = "1"
                    sParameterOne = iMinimum.ToString
                    sParameterFive = iMaximum.ToString
                Case 1
                    sFinalTerminatedMessage = "1"
                    sParameterTwo = iMinimum.ToString
                    sParameterSix = iMaximum.ToString

                Case 2
                    sFinalTerminatedMessage = "1"
                    sParameterThree = iMinimum.ToString
                    sParameterSeven = iMaximum.ToString
                Case 3
                    sFinalTerminatedMessage = "1"
                    sParameterFour = iMinimum.ToString
                    sParameterEight = iMaximum.ToString
                Case 4
                    sFinalTerminatedMessage = "2"
                    sParameterOne = iMinimum.ToString
                    sParameterFive = iMaximum.ToString
                Case 5
                    sFinalTerminatedMessage = "2"
                    sParameterTwo = iMinimum.ToString
                    sParameterSix = iMaximum.ToString
                Case 6
                    sFinalTerminatedMessage = "2"
                    sParameterThree = iMinimum.ToString
                    sParameterSeven = iMaximum.ToString
                Case 7
                    sFinalTerminatedMessage = "2"
                    sParameterFour = iMinimum.ToString
                    sParameterEight = iMaximum.ToString
                Case Else
                    Return ErrorCode.CommandInvalid
            End Select

            ' Motor numbers outside -1 to 7 have already returned CommandInvalid from the Case
            ' Else.
            If sFinalTerminatedMessage <> "" Then
                eReturnCode = ProcessCommand(sFinalTerminatedMessage, "M", "M", sParameterOne, sParameterTwo, sParameterThree, sParameterFour, gWriteTimeout, gReadTimeout, sRead, eReturnCodes)
                ' The maximum is only sent when the minimum was accepted with either CommandOk or
                ' MessageOk. If the minimum command fails, its code is returned and the maximum is
                ' never set.
                If eReturnCode = ErrorCode.CommandOk Or eReturnCode = ErrorCode.MessageOk Then
                    eReturnCode = ProcessCommand(sFinalTerminatedMessage, "M", "X", sParameterFive, sParameterSix, sParameterSeven, sParameterEight, gWriteTimeout, gReadTimeout, sRead, eReturnCodes)
                End If
            Else
                eReturnCode = ErrorCode.CommandInvalid
            End If

            Return eReturnCode
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
    ''' <summary>
    ''' Turns backlash on ("Y") or off ("N") for one motor, numbered 0 to 7, with subcommand "BL".
    ''' The same controller and slot mapping as MotorLimits is used: motors 0 to 3 go to controller
    ''' "1", motors 4 to 7 go to controller "2", and the slot is the number modulo 4. The other
    ''' three slots are sent as "X".
    ''' </summary>
    Public Function MotorBacklash(ByVal iMotorNumber As Integer, ByVal bEnable As Boolean) As ErrorCode
        Dim sFinalTerminatedMessage As String
        Dim sParameterOne As String = "X"
        Dim sParameterTwo As String = "X"
        Dim sParameterThree As String = "X"
        Dim sParameterFour As String = "X"

        Dim sMessage() As Byte = Nothing
        Dim sRead As List(Of Byte()) = Nothing

        Dim eReturnCode As ErrorCode
        Dim eReturnCodes() As ErrorCode = Nothing

        Try
            ' Unlike MotorLimits there is no case for -1, so any number outside 0 to 7 returns
            ' CommandInvalid before sFinalTerminatedMessage is used.
            Select Case iMotorNumber

                Case 0
                    sFinalTerminatedMessage = "1"
                    If bEnable Then
                        sParameterOne = "Y"
                    Else
                        sParameterOne = "N"
                    End If
                Case 1
                    sFinalTerminatedMessage = "1"
                    If bEnable Then
                        sParameterTwo = "Y"
                    Else
                        sParameterTwo = "N"
                    End If

                Case 2
                    sFinalTerminatedMessage = "1"
                    If bEnable Then
                        sParameterThree = "Y"
                    Else
                        sParameterThree = "N"
                    End If
                Case 3
                    sFinalTerminatedMessage = "1"
                    If bEnable Then
                        sParameterFour = "Y"
                    Else
                        sParameterFour = "N"
                    End If
                Case 4
                    sFinalTerminatedMessage = "2"
                    If bEnable Then
                        sParameterOne = "Y"
                    Else
                        sParameterOne = "N"
                    End If
                Case 5
                    sFinalTerminatedMessage = "2"
                    If bEnable Then
                        sParameterTwo = "Y"
                    Else
                        sParameterTwo = "N"
                    End If
                Case 6
                    sFinalTerminatedMessage = "2"
                    If bEnable Then
                        sParameterThree = "Y"
                    Else
                        sParameterThree = "N"
                    End If
                Case 7
                    sFinalTerminatedMessage = "2"
                    If bEnable Then
                        sParameterFour = "Y"
                    Else
                        sParameterFour = "N"
                    End If
                Case Else
                    Return ErrorCode.CommandInvalid
            End Select

            ' Example: with motor 6 and bEnable True, "BL" is sent to controller "2" with the
            ' parameters X,X,Y,X.
            eReturnCode = ProcessCommand(sFinalTerminatedMessage, "M", "BL", sParameterOne, sParameterTwo, sParameterThree, sParameterFour, gWriteTimeout, gReadTimeout, sRead, eReturnCodes)

            Return eReturnCode
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
    ''' <summary>
    ''' Formats any ErrorCode as text for display. Most command codes append gsLastError in
    ''' parentheses, Exception adds the stored exception's message and stack trace, and USBIO asks
    ''' gUSBIO to describe geLastUSBIOE.
    ''' </summary>
    Public Function ErrorMessage(ByVal iError As ErrorCode) As String
        Try
            Select Case iError
                Case ErrorCode.ReadFail
                    ' The text depends on gsLastError having been set by the code that reported
                    ' the failure.
                    Return "Failed to read all of the information from the hardware. (" & gsLastError & ")"
                Case ErrorCode.Exception
                    ' If no exception has been stored yet, geLastException is Nothing, and the
                    ' outer Catch returns "Error Message Exception".
                    Return "Exception: " & geLastException.Message & vbCrLf & geLastException.StackTrace
                Case ErrorCode.USBIO
                    ' Uses the USB error kept in geLastUSBIOE, which describes the most recent USB
                    ' failure and not necessarily the one behind this call.
                    Return "USB.Net: " & gUSBIO.ErrorMessage(geLastUSBIOE)
                Case ErrorCode.MessageOk
                    Return "Message Successful"
                Case ErrorCode.MessageCommandErrors
                    Return "Message commands have errors: " & gsLastError
                Case ErrorCode.CommandOk
                    Return "Command Successful"
                Case ErrorCode.CommandAlarm
                    Return "Alarm Error (" & gsLastError & ")"
                Case ErrorCode.CommandBuffer
                    Return "Buffer Overflow (" & gsLastError & ")"
                Case ErrorCode.CommandDoorOpen
                    Return "Prober Door Open is open with the interlock engage. Close the door or turn the key to the Bypass condition. Take caution with the prober in the Bypass mode as the heads can move."
                Case ErrorCode.CommandFailed
                    Return "Command Failed (" & gsLastError & ")"
                Case ErrorCode.CommandInvalid
                    Return "Command Invalid, No sub command Prefix (" & gsLastError & ")"
                Case ErrorCode.CommandInvalidController
                    Return "Invalid Controller, not 0, 1 or 2 (" & gsLastError & ")"
                Case ErrorCode.CommandLength
                    Return "Command Length Not Valid, No command terminator at length position (" & gsLastError & ")"
                Case ErrorCode.CommandNotConnected
                    Return "Controller Not Connected (" & gsLastError & ")"
                Case ErrorCode.CommandNotSupported
                    Return "Command Not Supported (" & gsLastError & ")"
                Case ErrorCode.CommandStopped
                    Return "Prober Stop Button has been pressed."
                Case ErrorCode.CommandTimeOut
                    Return "Timeout (" & gsLastError & ")"
                Case ErrorCode.CommandToLong
                    Return "Command To Long (" & gsLastError & ")"
                Case ErrorCode.MultipleMotorErrors
                    Return "Multiple Motor Errors returned (" & gsLastError & ")"
                Case ErrorCode.SubCommandInvalid
                    Return "Sub Command Invalid (" & gsLastError & ")"
                Case ErrorCode.ParameterInvalid
                    Return "Parameter Invalid (" & gsLastError & ")"
                Case ErrorCode.CommandMalformed
                    Return "Command Malformed, shorter than 6 bytes (" & gsLastError & ")"
                Case ErrorCode.CommandCANPacketLost
                    Return "CAN Packet Lost, Prober Controller to Motor Controller Communication (" & gsLastError & ")"
                Case ErrorCode.CommandAccuracy
                    Return "Move Accuracy Error (" & gsLastError & ")"
                Case ErrorCode.CommandNotEnabled
                    Return "Command Hardware Element not Enabled (" & gsLastError & ")"
                Case ErrorCode.CannotOpenFile
                    Return "Hardware Cannot Open File (" & gsLastError & ")"
                Case ErrorCode.InvalidPosition
                    Return "Position Beyond Hardware Limits (" & gsLastError & ")"
                Case ErrorCode.PastLimit
                    Return "Movement Attempt Past Hardware Limits  (" & gsLastError & ")"
                Case ErrorCode.MotorAccuracyLimited
                    Return "Motor Accuracy Limited (" & gsLastError & ")"
            End Select
            ' Every named member of ErrorCode has a case above, so this is only reached for
            ' integer values outside the enum, for example CType(99, ErrorCode).
            Return "Unknown Error"
        Catch ex2 As Exception
            Return "Error Message Exception"
        End Try
    End Function
End Class
