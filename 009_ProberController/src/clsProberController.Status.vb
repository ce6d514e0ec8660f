Partial Public Class clsProberController
    ''' <summary>
    ''' The eight motors by their role. 0 to 3 sit on motor controller 1 and 4 to 7 on motor
    ''' controller 2, as GetController maps them.
    ''' </summary>
    Public Enum eMotorType As Integer
        ObjectiveMotor = 0
        SadZMotor = 1
        PlatenZMotor = 2
        SadLinearZMotor = 3
        AfEncoderZMotor = 4
        AlsZMotor = 5
        MicroscopeZMotor = 6
        OpLiftMotor = 7
    End Enum

    ''' <summary>
    ''' The framing bytes of eControlBytes under the names the callers build messages with.
    ''' </summary>
    Public Const cSubCommand As Byte = eControlBytes.SubCommandPrefix
    Public Const cParameter As Byte = eControlBytes.ParameterPrefix
    Public Const cCommandTerminator As Byte = eControlBytes.CommandTerminator

    ''' <summary>
    ''' Size of one data block of an SD card file transfer.
    ''' </summary>
    Private Const SDBlockSize As Integer = 3584

    ''' <summary>
    ''' Names a file on the controller's card: cut or padded with spaces to 12 characters.
    ''' </summary>
    Private Function SDFilename(ByVal sSDFilename As String) As String
        If sSDFilename.Length > 12 Then
            Return sSDFilename.Substring(0, 12)
        End If
        Return sSDFilename.PadRight(12)
    End Function

    ''' <summary>
    ''' Writes a PC file to the controller's card with "D" "SDW" commands: first with size 0, which
    ''' removes a file of that name, then one command per 3584-byte block. Each command carries the
    ''' 12-character name, the block size as three hex digits and the block.
    ''' </summary>
    Public Function SDWriteFile(ByVal sPCFilename As String, ByVal sSDFilename As String) As ErrorCode
        Dim baFile() As Byte
        Dim baParameters() As Byte
        Dim baCommand() As Byte = Nothing
        Dim baMessage() As Byte = Nothing
        Dim baRead() As Byte = Nothing
        Dim eReturnCodes() As ErrorCode = Nothing
        Dim eReturnCode As ErrorCode
        Dim iOffset As Integer
        Dim iBlock As Integer

        Try
            baFile = File.ReadAllBytes(sPCFilename)
            sSDFilename = SDFilename(sSDFilename)
            iOffset = 0
            iBlock = 0
            Do
                ReDim baParameters(15 + iBlock - 1)
                System.Text.Encoding.ASCII.GetBytes(sSDFilename & Hex(iBlock).PadLeft(3, "0"), 0, 15, baParameters, 0)
                Array.Copy(baFile, iOffset, baParameters, 15, iBlock)
                eReturnCode = CreateCommand("0", "D", "SDW", baParameters, baCommand)
                If eReturnCode <> ErrorCode.CommandOk Then Return eReturnCode
                baMessage = Nothing
                eReturnCode = AddToMessage(baMessage, baCommand)
                If eReturnCode <> ErrorCode.MessageOk Then Return eReturnCode
                eReturnCode = SendMessage(baMessage, gWriteTimeout, gReadTimeout, baRead, eReturnCodes)
                If eReturnCode <> ErrorCode.MessageOk Then
                    gsLastError = "SDW|" & sSDFilename
                    Return eReturnCode
                End If
                iOffset += iBlock
                iBlock = Math.Min(SDBlockSize, baFile.Length - iOffset)
            Loop While iBlock > 0
            Return eReturnCode
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Reads a file from the controller's card into a PC file with "D" "SDR" commands. Each reply
    ''' holds the next block followed by a 0; an empty reply ends the file.
    ''' </summary>
    Public Function SDReadFile(ByVal sPCFilename As String, ByVal sSDFilename As String) As ErrorCode
        Dim baCommand() As Byte = Nothing
        Dim baMessage() As Byte = Nothing
        Dim baRead() As Byte = Nothing
        Dim eReturnCodes() As ErrorCode = Nothing
        Dim eReturnCode As ErrorCode
        Dim lFile As New List(Of Byte)

        Try
            sSDFilename = SDFilename(sSDFilename)
            eReturnCode = CreateCommand("0", "D", "SDR", System.Text.Encoding.ASCII.GetBytes(sSDFilename), baCommand)
            If eReturnCode <> ErrorCode.CommandOk Then Return eReturnCode
            eReturnCode = AddToMessage(baMessage, baCommand)
            If eReturnCode <> ErrorCode.MessageOk Then Return eReturnCode
            Do
                eReturnCode = SendMessage(baMessage, gWriteTimeout, gReadTimeout, baRead, eReturnCodes)
                If eReturnCode <> ErrorCode.MessageOk Then
                    gsLastError = "SDR|" & sSDFilename
                    Return eReturnCode
                End If
                ' The 0 after each block is not part of the file.
                If baRead.Length > 0 Then lFile.AddRange(baRead.Take(baRead.Length - 1))
            Loop While baRead.Length > 0
            File.WriteAllBytes(sPCFilename, lFile.ToArray)
            Return eReturnCode
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Maps motor 0 to 7 onto its controller, "1" for 0 to 3 and "2" for 4 to 7, and its slot, the
    ''' number modulo 4. Returns False for any other number.
    ''' </summary>
    Private Function MotorSlot(ByVal iMotorNumber As Integer, ByRef sController As String, ByRef iSlot As Integer) As Boolean
        Select Case iMotorNumber
            Case 0 To 3
                sController = "1"
            Case 4 To 7
                sController = "2"
            Case Else
                Return False
        End Select
        iSlot = iMotorNumber Mod 4
        Return True
    End Function

    ''' <summary>
    ''' Sets the encoder count of one motor, 0 to 7, to zero with "E" "Z": "Y" in the motor's slot
    ''' and "X" in the other three.
    ''' </summary>
    Public Function EncoderClear(ByVal iMotorNumber As Integer) As ErrorCode
        Dim sController As String = ""
        Dim iSlot As Integer
        Dim saSlots() As String = {"X", "X", "X", "X"}
        Dim sRead As List(Of Byte()) = Nothing
        Dim eReturnCodes() As ErrorCode = Nothing

        Try
            If Not MotorSlot(iMotorNumber, sController, iSlot) Then Return ErrorCode.CommandInvalid
            saSlots(iSlot) = "Y"
            Return ProcessCommand(sController, "E", "Z", saSlots(0), saSlots(1), saSlots(2), saSlots(3), gWriteTimeout, gReadTimeout, sRead, eReturnCodes)
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Sets the four PWM light outputs of controller 1 or 2 with "C" "PWM". The levels are sent as
    ''' given.
    ''' </summary>
    Public Function PWMOutput(ByVal iControllerNumber As Integer, ByVal iPWM1 As Integer, ByVal iPWM2 As Integer, ByVal iPWM3 As Integer, ByVal iPWM4 As Integer) As ErrorCode
        Dim sRead As List(Of Byte()) = Nothing
        Dim eReturnCodes() As ErrorCode = Nothing

        Try
            If iControllerNumber <> 1 And iControllerNumber <> 2 Then Return ErrorCode.CommandInvalid
            Return ProcessCommand(iControllerNumber.ToString, "C", "PWM", iPWM1.ToString, iPWM2.ToString, iPWM3.ToString, iPWM4.ToString, gWriteTimeout, gReadTimeout, sRead, eReturnCodes)
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Sends a "?" query to the controller of one motor, 0 to 7, and gives the reply field of the
    ''' motor's slot as text.
    ''' </summary>
    Private Function QueryMotorField(ByVal iMotorNumber As Integer, ByVal sCommand As String, ByVal sSubCommand As String, ByRef sField As String) As ErrorCode
        Dim sController As String = ""
        Dim iSlot As Integer
        Dim sRead As List(Of Byte()) = Nothing
        Dim eReturnCodes() As ErrorCode = Nothing
        Dim eReturnCode As ErrorCode

        sField = ""
        If Not MotorSlot(iMotorNumber, sController, iSlot) Then Return ErrorCode.CommandInvalid
        eReturnCode = ProcessCommand(sController, sCommand, sSubCommand, "?", "", "", "", gWriteTimeout, gReadTimeout, sRead, eReturnCodes)
        If eReturnCode = ErrorCode.MessageOk Then
            If sRead.Count > iSlot AndAlso sRead(iSlot) IsNot Nothing Then
                sField = System.Text.Encoding.ASCII.GetString(sRead(iSlot))
            End If
        End If
        Return eReturnCode
    End Function

    ''' <summary>
    ''' Reads one motor's state with "M" "Q": its alarm flag and whether it is powered, each "Y" or
    ''' "N".
    ''' </summary>
    Public Function MotorStatus(ByVal iMotorNumber As Integer, ByRef bAlarm As Boolean, ByRef bPowerOn As Boolean) As ErrorCode
        Dim sField As String = ""
        Dim eReturnCode As ErrorCode

        Try
            eReturnCode = QueryMotorField(iMotorNumber, "M", "Q", sField)
            If eReturnCode = ErrorCode.MessageOk Then
                If sField.Length < 2 Then Return ErrorCode.ParameterInvalid
                bAlarm = (sField(0) = "Y"c)
                bPowerOn = (sField(1) = "Y"c)
            End If
            Return eReturnCode
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Reads one encoder's state with "E" "S": its error flag and its alarm line, each "Y" or "N".
    ''' </summary>
    Public Function EncoderStatus(ByVal iEncoderNumber As Integer, ByRef bErrorFlag As Boolean, ByRef bAlarmLine As Boolean) As ErrorCode
        Dim sField As String = ""
        Dim eReturnCode As ErrorCode

        Try
            eReturnCode = QueryMotorField(iEncoderNumber, "E", "S", sField)
            If eReturnCode = ErrorCode.MessageOk Then
                If sField.Length < 2 Then Return ErrorCode.ParameterInvalid
                bErrorFlag = (sField(0) = "Y"c)
                bAlarmLine = (sField(1) = "Y"c)
            End If
            Return eReturnCode
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Reads one motor's limit switches with "L" "S": clockwise, counter-clockwise and home, each
    ''' "Y" or "N".
    ''' </summary>
    Public Function LimitStatus(ByVal iMotorNumber As Integer, ByRef bCW As Boolean, ByRef bCCW As Boolean, ByRef bHome As Boolean) As ErrorCode
        Dim sField As String = ""
        Dim eReturnCode As ErrorCode

        Try
            eReturnCode = QueryMotorField(iMotorNumber, "L", "S", sField)
            If eReturnCode = ErrorCode.MessageOk Then
                If sField.Length < 3 Then Return ErrorCode.ParameterInvalid
                bCW = (sField(0) = "Y"c)
                bCCW = (sField(1) = "Y"c)
                bHome = (sField(2) = "Y"c)
            End If
            Return eReturnCode
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Sends a "?" query to controller "0" whose single reply field must be "Y" or "N", as
    ''' QueryDoorInterlockStop reads them; bYes is True for "Y".
    ''' </summary>
    Private Function QueryYesNo(ByVal sSubCommand As String, ByRef bYes As Boolean) As ErrorCode
        Dim s As List(Of Byte()) = Nothing
        Dim eReturnCodes() As ErrorCode = Nothing
        Dim eReturnCode As ErrorCode

        eReturnCode = ProcessCommand("0", "C", sSubCommand, "?", "", "", "", gWriteTimeout, gReadTimeout, s, eReturnCodes)
        If eReturnCode = ErrorCode.MessageOk Then
            If s.Count = 0 OrElse s(0) Is Nothing Then Return ErrorCode.ParameterInvalid
            Select Case System.Text.Encoding.ASCII.GetString(s(0))
                Case "Y" : bYes = True
                Case "N" : bYes = False
                Case Else : Return ErrorCode.ParameterInvalid
            End Select
        End If
        Return eReturnCode
    End Function

    ''' <summary>
    ''' The door query of QueryDoorInterlockStop alone: "DO", "Y" when the door is open.
    ''' </summary>
    Public Function DoorStatus(ByRef bDoorOpen As Boolean) As ErrorCode
        Try
            Return QueryYesNo("DO", bDoorOpen)
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' The interlock query of QueryDoorInterlockStop alone: "IO", where "N" sets bInterlock.
    ''' </summary>
    Public Function InterlockStatus(ByRef bInterlock As Boolean) As ErrorCode
        Dim bYes As Boolean
        Dim eReturnCode As ErrorCode
        Try
            eReturnCode = QueryYesNo("IO", bYes)
            If eReturnCode = ErrorCode.MessageOk Then bInterlock = Not bYes
            Return eReturnCode
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' The stop query of QueryDoorInterlockStop alone: "SL", "Y" when the stop button was pressed.
    ''' </summary>
    Public Function StopStatus(ByRef bStopped As Boolean) As ErrorCode
        Try
            Return QueryYesNo("SL", bStopped)
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Reads the USB vendor and product id the controller reports, with "C" "VP", as text.
    ''' </summary>
    Public Function QueryVIDPID(ByRef sVID As String, ByRef sPID As String) As ErrorCode
        Dim lResponse As List(Of Byte()) = Nothing
        Dim Reply As ErrorCode() = Nothing
        Dim ec As ErrorCode

        Try
            sVID = ""
            sPID = ""
            ec = ProcessCommand("0", "C", "VP", "?", "", "", "", gWriteTimeout, gReadTimeout, lResponse, Reply)
            If ec = ErrorCode.MessageOk Then
                If lResponse.Count > 0 AndAlso lResponse(0) IsNot Nothing Then sVID = System.Text.Encoding.ASCII.GetString(lResponse(0))
                If lResponse.Count > 1 AndAlso lResponse(1) IsNot Nothing Then sPID = System.Text.Encoding.ASCII.GetString(lResponse(1))
            End If
            Return ec
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
End Class
