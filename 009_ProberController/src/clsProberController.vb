Imports System.IO

Partial Public Class clsProberController
    ''' <summary>
    ''' The USB wrapper that every device call goes through. It is created in New and released in
    ''' Dispose.
    ''' </summary>
    Private gUSBIO As clsUSBIO
    ''' <summary>
    ''' Holds the low-level result whenever a public method returns ErrorCode.USBIO, so callers can
    ''' read the detail that the mapped code hides.
    ''' </summary>
    Private geLastUSBIOE As clsUSBIO.ErrorCode
    ''' <summary>
    ''' Holds the caught exception whenever a method returns ErrorCode.Exception. The next failure
    ''' overwrites it, so read it straight after the call.
    ''' </summary>
    Private geLastException As Exception

    ''' <summary>
    ''' SetTimeouts is the only shown method that writes these two fields. SendMessage and
    ''' ProcessCommand take their timeouts as arguments instead.
    ''' </summary>
    Private gWriteTimeout As Integer = 60000
    Private gReadTimeout As Integer = 60000

    ''' <summary>
    ''' ProcessCommand sets this when a round trip fails. It holds either the decoded error list or
    ''' the raw arguments joined with "|".
    ''' </summary>
    Private gsLastError As String = ""

    ''' <summary>
    ''' When True, SendMessage appends each command, reply and error list to a log file. It opens
    ''' and closes the writer for every entry, so the file is not held open between calls.
    ''' </summary>
    Dim gcLogging As Boolean = False

    Sub New()
        Try
            ' If constructing the wrapper throws, the exception is kept in geLastException and
            ' gUSBIO stays Nothing, so later calls that use it end in their Catch blocks.
            gUSBIO = New clsUSBIO
        Catch ex As Exception
            geLastException = ex
        End Try
    End Sub
    Public Sub Dispose()
        Try
            ' Releases the USB wrapper before calling Finalize. Any exception from either step is
            ' discarded.
            gUSBIO.Dispose()
            Finalize()
        Catch ex As Exception
        End Try
    End Sub
    Public Sub SetTimeouts(ByVal iWriteTimeout As Integer, ByVal iReadTimeout As Integer)
        ' Both fields default to 60000 until this is called.
        gWriteTimeout = iWriteTimeout
        gReadTimeout = iReadTimeout
    End Sub
    Public Function GetControllers() As String()
        Try
            ' The number before each label is the controller character. CreateCommand passes
            ' sController to Convert.ToChar, which accepts only a one-character string, so callers
            ' send the digit alone, not the whole label.
            Dim sa(3) As String
            sa(0) = "0 (Prober)"
            sa(1) = "1 (Motor 1)"
            sa(2) = "2 (Motor 2)"
            sa(3) = "3 (Bad)"
            Return sa
        Catch ex As Exception
            geLastException = ex
            Return Nothing
        End Try
    End Function
    Public Function GetCommands() As String()
        Try
            ' Each entry is a single character because CreateCommand writes sCommand as exactly
            ' one byte.
            Dim sa(7) As String
            sa(0) = "C"
            sa(1) = "D"
            sa(2) = "E"
            sa(3) = "L"
            sa(4) = "M"
            sa(5) = "T"
            sa(6) = "P"
            sa(7) = "B"
            Return sa
        Catch ex As Exception
            geLastException = ex
            Return Nothing
        End Try
    End Function
    Public Function GetControllerCommands() As String()
        Try
            ' Several entries here and in the lists below have more than one character. Only
            ' sSubCommand, which CreateCommand copies character by character, can carry those,
            ' since sCommand is converted to a single byte.
            Dim sa(27) As String
            sa(0) = "A"
            sa(1) = "B"
            sa(2) = "C"
            sa(3) = "D"
            sa(4) = "DCI"
            sa(5) = "DCO"
            sa(6) = "DE"
            sa(7) = "DO"
            sa(8) = "DP"
            sa(9) = "E"
            sa(10) = "F"
            sa(11) = "IE"
            sa(12) = "IO"
            sa(13) = "IP"
            sa(14) = "L"
            sa(15) = "LE"
            sa(16) = "LED"
            sa(17) = "M"
            sa(18) = "MC"
            sa(19) = "PWM" 'P is too overloaded
            sa(20) = "R"
            sa(21) = "SE"
            sa(22) = "SL"
            sa(23) = "SN"
            sa(24) = "SP"
            sa(25) = "TO"
            sa(26) = "V"
            sa(27) = "VP"
            Return sa
        Catch ex As Exception
            geLastException = ex
            Return Nothing
        End Try
    End Function
    Public Function GetDataCommands() As String()
        Try
            Dim sa(3) As String
            sa(0) = "EE"
            sa(1) = "SDE"
            sa(2) = "SDR"
            sa(3) = "SDW"
            Return sa
        Catch ex As Exception
            geLastException = ex
            Return Nothing
        End Try
    End Function
    Public Function GetEncoderCommands() As String()
        Try
            Dim sa(12) As String
            sa(0) = "D"
            sa(1) = "D1"
            sa(2) = "E"
            sa(3) = "F"
            sa(4) = "I"
            sa(5) = "M"
            sa(6) = "P"
            sa(7) = "PO"
            sa(8) = "Q"
            sa(9) = "R"
            sa(10) = "S"
            sa(11) = "W"
            sa(12) = "Z"
            Return sa
        Catch ex As Exception
            geLastException = ex
            Return Nothing
        End Try
    End Function
    Public Function GetMotorCommands() As String()
        Try
            Dim sa(26) As String
            sa(0) = "A"
            sa(1) = "BL"
            sa(2) = "CA"
            sa(3) = "CM"
            sa(4) = "CO"
            sa(5) = "COF"
            sa(6) = "COM"
            sa(7) = "CR"
            sa(8) = "CRL"
            sa(9) = "CS"
            sa(10) = "CSS"
            sa(11) = "CT"
            sa(12) = "CX"
            sa(13) = "DI"
            sa(14) = "E"
            sa(15) = "HB"
            sa(16) = "HR"
            sa(17) = "M"
            sa(18) = "P"
            sa(19) = "Q"
            sa(20) = "RH"
            sa(21) = "RL"
            sa(22) = "S"
            sa(23) = "SP"
            sa(24) = "SS"
            sa(25) = "T"
            sa(26) = "X"
            Return sa
        Catch ex As Exception
            geLastException = ex
            Return Nothing
        End Try
    End Function
    Public Function GetLimitCommands() As String()
        Try
            Dim sa(5) As String
            sa(0) = "CW"
            sa(1) = "CCW"
            sa(2) = "H"
            sa(3) = "P"
            sa(4) = "R"
            sa(5) = "S"
            Return sa
        Catch ex As Exception
            geLastException = ex
            Return Nothing
        End Try
    End Function
    Public Function GetTravelCommands() As String()
        Try
            Dim sa(5) As String
            sa(0) = "A"
            sa(1) = "AI"
            sa(2) = "D"
            sa(3) = "H"
            sa(4) = "M"
            sa(5) = "P"
            Return sa
        Catch ex As Exception
            geLastException = ex
            Return Nothing
        End Try
    End Function
    Public Function GetBadCommands() As String()
        Try
            ' Dim sa(0) declares upper bound 0, so this is a one-element array.
            Dim sa(0) As String
            sa(0) = "B"
            Return sa
        Catch ex As Exception
            geLastException = ex
            Return Nothing
        End Try
    End Function
    Public Function GetProgramCommands() As String()
        Try
            Dim sa(9) As String
            sa(0) = "0"
            sa(1) = "1"
            sa(2) = "2"
            sa(3) = "3"
            sa(4) = "4"
            sa(5) = "5"
            sa(6) = "6"
            sa(7) = "7"
            sa(8) = "8"
            sa(9) = "9"
            Return sa
        Catch ex As Exception
            geLastException = ex
            Return Nothing
        End Try
    End Function
    Public Function Close() As ErrorCode
        Try
            ' Any result other than Ok is kept in geLastUSBIOE and reported as ErrorCode.USBIO.
            ' Success maps to MessageOk.
            Dim e As clsUSBIO.ErrorCode = gUSBIO.Close
            If e <> clsUSBIO.ErrorCode.Ok Then
                geLastUSBIOE = e
                Return ErrorCode.USBIO
            Else : Return ErrorCode.MessageOk
            End If
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
    Public Function Open(ByVal iIndex As Integer, ByRef bBootloader As Boolean) As ErrorCode
        Try
            ' The flag is reset first, so a caller reusing its variable never sees a stale True
            ' from an earlier call.
            bBootloader = False
            Dim e As clsUSBIO.ErrorCode = gUSBIO.Open(iIndex)
            If e <> clsUSBIO.ErrorCode.Ok Then
                ' A device in bootloader mode still counts as a failed open: the method returns
                ' USBIO with bBootloader set, and geLastUSBIOE holds Bootloader.
                If e = clsUSBIO.ErrorCode.Bootloader Then
                    bBootloader = True
                End If
                geLastUSBIOE = e
                Return ErrorCode.USBIO
            Else : Return ErrorCode.MessageOk
            End If
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
    Public Function SendMessage(ByVal baMessage() As Byte, ByVal iWriteTimeOut As Integer, ByVal iReadTimeOut As Integer, _
                                ByRef baParameters() As Byte, ByRef ecaErrorCodes() As ErrorCode) As ErrorCode
        Dim baReturn() As Byte = Nothing
        Dim iReceived As Integer
        Dim fp As StreamWriter
        Try
            ' ReDim with upper bound 4096 gives a 4097-byte receive buffer. iReceived, not the
            ' buffer length, tells ProcessReturn how much of it is valid.
            ReDim baReturn(4096)
            If gcLogging = True Then
                fp = New StreamWriter("c:\Logs\WorkstationLog.txt", True)
                ' With iMax 100, ByteArrayToString logs at most 101 bytes: printable ones as text
                ' and control bytes as bracketed numbers.
                fp.WriteLine("Command: " & ByteArrayToString(baMessage, 100))
                fp.Flush()
                fp.Close()
                fp.Dispose()
            End If
            Dim e As clsUSBIO.ErrorCode = gUSBIO.SendMessage(baMessage, baReturn, iReceived, iWriteTimeOut, iReadTimeOut)
            If gcLogging = True Then
                fp = New StreamWriter("c:\Logs\WorkstationLog.txt", True)
                ' Logs the first 41 bytes of the buffer whatever iReceived is, so short replies
                ' show their unused tail as [0] entries.
                fp.WriteLine("Return: " & ByteArrayToString(baReturn, 40) & vbCrLf)
                fp.Flush()
                fp.Close()
                fp.Dispose()
            End If
            ' A transport failure returns before parsing, so baParameters and ecaErrorCodes keep
            ' whatever the caller passed in.
            If e <> clsUSBIO.ErrorCode.Ok Then
                geLastUSBIOE = e
                Return ErrorCode.USBIO
            End If
            ' ProcessReturn yields the last received byte as the overall status and fills the two
            ' arrays from the record bytes before it.
            Dim ecError As ErrorCode = ProcessReturn(baReturn, iReceived, baParameters, ecaErrorCodes)
            ' When the overall status is not MessageOk and the records carried codes, the first
            ' record's code becomes the result. With no codes, the status byte is returned as it
            ' is.
            If ecError <> ErrorCode.MessageOk And ecaErrorCodes.Length > 0 Then
                ecError = ecaErrorCodes(0)
                If gcLogging = True Then
                    fp = New StreamWriter("c:\Logs\WorkstationLog.txt", True)
                    fp.WriteLine("Error Codes: " & IntegerArrayToString(ecaErrorCodes, 40) & vbCrLf)
                    fp.Flush()
                    fp.Close()
                    fp.Dispose()
                End If
            End If
            Return ecError
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
    ''' <summary>
    ''' Walks the reply as records: three ASCII hex digits giving a parameter count N, then N
    ''' parameter bytes, then one error-code byte. The final received byte is the overall status.
    ''' For example, '0','0','2','x','y',c,s with iReceived 7 yields parameters x,y, error codes [c]
    ''' and status s.
    ''' </summary>
    Private Function ProcessReturn(ByVal baReturn() As Byte, ByVal iReceived As Integer, ByRef baParameters() As Byte, ByRef ecbErrorCodes() As ErrorCode) As ErrorCode
        Dim eeReceived As ErrorCode
        Dim iOffset As Integer
        Dim iParams As Integer
        Dim iCount As Integer
        Dim iPacketParams As Integer
        Dim sVal As String
        Dim sHex As String

        Try
            ' Both outputs start as empty arrays rather than Nothing, so callers can read .Length
            ' even when no records arrive.
            ReDim ecbErrorCodes(-1)
            ReDim baParameters(-1)
            sVal = ""
            iCount = 0
            If baReturn IsNot Nothing Then
                If baReturn.Length > 0 Then
                    ' With nothing received, eeReceived keeps its default of zero and both arrays
                    ' stay empty.
                    If iReceived > 0 Then
                        eeReceived = baReturn(iReceived - 1)
                        If eeReceived <> ErrorCode.CommandOk And eeReceived <> ErrorCode.MessageOk Then
                            eeReceived = eeReceived
                        End If
                        ' The bound iReceived - 2 keeps the trailing status byte out of the record
                        ' walk. In the example above, iCount is 6 after the first record, which
                        ' fails 6 < 5, so the loop stops.
                        While iCount < iReceived - 2
                            iPacketParams = 0
                            ' A record that starts with byte 5 has a prefix. The three bytes after
                            ' the 5 are read as a hex count M, iCount moves only past the 5, and M
                            ' bytes from that point (beginning with those digits) are appended
                            ' before the regular record is parsed.
                            If baReturn(iCount) = eControlBytes.EchoPrefix AndAlso iCount + 3 <= baReturn.Length Then    'Start of a command
                                sHex = "&HXYZ"
                                sHex = sHex.Replace("X", Convert.ToChar(baReturn(iCount + 1)))
                                sHex = sHex.Replace("Y", Convert.ToChar(baReturn(iCount + 2)))
                                sHex = sHex.Replace("Z", Convert.ToChar(baReturn(iCount + 3)))
                                ' Val treats the "&H" prefix as hexadecimal, so "&H00A" gives 10.
                                iOffset = Val(sHex)
                                iCount += 1
                                iPacketParams = iOffset
                                For iParams = 0 To iPacketParams - 1
                                    ReDim Preserve baParameters(baParameters.Length)
                                    baParameters(baParameters.Length - 1) = baReturn(iCount)
                                    iCount += 1
                                Next
                                iPacketParams = 0
                            End If  'Let's start looking at the command
                            ' This reads the regular record header. Its three ASCII hex digits are
                            ' added to iPacketParams, which the prefix branch has reset to zero.
                            sHex = "&HXYZ"
                            sHex = sHex.Replace("X", Convert.ToChar(baReturn(iCount)))
                            iCount += 1
                            sHex = sHex.Replace("Y", Convert.ToChar(baReturn(iCount)))
                            iCount += 1
                            sHex = sHex.Replace("Z", Convert.ToChar(baReturn(iCount)))
                            iCount += 1
                            iPacketParams += Val(sHex)
                            For iParams = 0 To iPacketParams - 1
                                ' ReDim Preserve grows the array by one element per byte, copying
                                ' it each time.
                                ReDim Preserve baParameters(baParameters.Length)
                                baParameters(baParameters.Length - 1) = baReturn(iCount)
                                iCount += 1
                            Next
                            ' Exactly one error-code byte follows each record's parameters.
                            ReDim Preserve ecbErrorCodes(ecbErrorCodes.Length)
                            ecbErrorCodes(ecbErrorCodes.Length - 1) = baReturn(iCount)
                            iCount += 1
                        End While
                    End If
                End If
            End If
            Return eeReceived
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
    Public Function AddToMessage(ByRef baMessage() As Byte, ByVal baCommand() As Byte) As ErrorCode
        Dim iCount As Integer
        Dim i As Integer
        Try
            ' A new message takes the command as it is, but only when the command is shorter than
            ' 4095 bytes. Otherwise CommandLength is returned and baMessage stays Nothing.
            If baMessage Is Nothing Then
                If baCommand.Length + 1 >= 4096 Then Return ErrorCode.CommandLength
                i = 0
                ReDim Preserve baMessage(baCommand.Length - 1)
            Else
                ' Appending starts at the old length. For example, a 10-byte message plus a 5-byte
                ' command becomes 15 bytes, with the command at indices 10 to 14. The size limit
                ' is checked only for the first command.
                i = baMessage.Length
                ReDim Preserve baMessage(baMessage.Length + baCommand.Length - 1)
            End If
            For iCount = 0 To baCommand.Length - 1
                baMessage(i + iCount) = baCommand(iCount)
            Next
            Return ErrorCode.MessageOk
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
    ''' <summary>
    ''' Builds one packet: three ASCII hex digits of the total packet length (counting themselves),
    ''' the controller character, the command character, byte 6, the subcommand characters, byte 7
    ''' followed by the raw parameters if there are any, and a closing byte 8. baParameters must be
    ''' an array; an empty one leaves out the 7 marker.
    ''' </summary>
    Public Function CreateCommand(ByVal sController As String, ByVal sCommand As String, ByVal sSubCommand As String, ByVal baParameters() As Byte, _
                                  ByRef baCommand() As Byte) As ErrorCode
        Dim iLoop As Integer
        Dim iCount As Integer
        Dim iLen As Integer
        Dim sLen As String
        Try
            iLen = 0
            iLen += 6   'All commands have at least 6 bytes (3 hex 2 ctrl the unque 1 command 1 for length)
            iLen += sSubCommand.Length
            If baParameters.Length > 0 Then
                iLen += 1   'Key character
                iLen += baParameters.Length
            End If
            iLen += 1   'End of command
            ' iLen is the exact packet size, so the writes below fill the array with no spare
            ' bytes.
            ReDim baCommand(iLen - 1)
            iCount = 0
            ' Example: controller "1", command "M", subcommand "SP" and no parameters give iLen 9,
            ' header "009" and the packet '0','0','9','1','M',6,'S','P',8. Three hex digits hold
            ' lengths up to FFF, which is 4095.
            sLen = Hex(baCommand.Length)
            sLen = sLen.PadLeft(3, "0")
            baCommand(0) = Convert.ToByte(sLen(0))
            baCommand(1) = Convert.ToByte(sLen(1))
            baCommand(2) = Convert.ToByte(sLen(2))
            iCount += 3
            ' Convert.ToChar throws for a string that is not exactly one character, which lands in
            ' Catch and returns Exception.
            baCommand(3) = Convert.ToByte(Convert.ToChar(sController))
            iCount += 1
            baCommand(iCount) = Convert.ToByte(Convert.ToChar(sCommand))
            iCount += 1
            baCommand(iCount) = eControlBytes.SubCommandPrefix
            iCount += 1
            For iLoop = 0 To sSubCommand.Length - 1
                baCommand(iCount) = Convert.ToByte(sSubCommand(iLoop))
                iCount += 1
            Next
            If baParameters.Length > 0 Then
                baCommand(iCount) = eControlBytes.ParameterPrefix
                iCount += 1
                For iLoop = 0 To baParameters.Length - 1
                    baCommand(iCount) = baParameters(iLoop)
                    iCount += 1
                Next
            End If
            baCommand(iCount) = eControlBytes.CommandTerminator
            iCount += 1
            Return ErrorCode.CommandOk
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
    ''' <summary>
    ''' Uses the same layout as the byte overload, but each non-empty string becomes its own
    ''' 7-prefixed field of character bytes. Empty strings are skipped, so fields keep their order
    ''' but not their slot: "" followed by "5" encodes the same as "5" alone.
    ''' </summary>
    Public Function CreateCommand(ByVal sController As String, ByVal sCommand As String, ByVal sSubCommand As String, ByVal sParameter1 As String, _
                                  ByVal sParameter2 As String, ByVal sParameter3 As String, ByVal sParameter4 As String, _
                                  ByRef baCommand() As Byte) As ErrorCode
        Dim iLoop As Integer
        Dim iCount As Integer
        Dim iLen As Integer
        Dim sLen As String
        Try
            iLen = 0
            iLen += 6   'All commands have at least 6 bytes (3 hex 2 ctrl the unque 1 command 1 for length)
            iLen += sSubCommand.Length
            If sParameter1.Length > 0 Then
                iLen += 1   'Key character
                iLen += sParameter1.Length
            End If
            If sParameter2.Length > 0 Then
                iLen += 1   'Key character
                iLen += sParameter2.Length
            End If
            If sParameter3.Length > 0 Then
                iLen += 1   'Key character
                iLen += sParameter3.Length
            End If
            If sParameter4.Length > 0 Then
                iLen += 1   'Key character
                iLen += sParameter4.Length
            End If
            iLen += 1   'End of command
            ReDim baCommand(iLen - 1)
            iCount = 0
            ' Example: controller "1", command "M", no subcommand, sParameter1 "100" and the
            ' others empty give iLen 11, header "00B" and the packet
            ' '0','0','B','1','M',6,7,'1','0','0',8.
            sLen = Hex(baCommand.Length)
            sLen = sLen.PadLeft(3, "0")
            baCommand(0) = Convert.ToByte(sLen(0))
            baCommand(1) = Convert.ToByte(sLen(1))
            baCommand(2) = Convert.ToByte(sLen(2))
            iCount += 3
            baCommand(3) = Convert.ToByte(Convert.ToChar(sController))
            iCount += 1
            baCommand(iCount) = Convert.ToByte(Convert.ToChar(sCommand))
            iCount += 1
            baCommand(iCount) = eControlBytes.SubCommandPrefix
            iCount += 1
            For iLoop = 0 To sSubCommand.Length - 1
                baCommand(iCount) = Convert.ToByte(sSubCommand(iLoop))
                iCount += 1
            Next
            If sParameter1.Length > 0 Then
                baCommand(iCount) = eControlBytes.ParameterPrefix
                iCount += 1
                For iLoop = 0 To sParameter1.Length - 1
                    ' Convert.ToByte on a Char throws for characters above 255, so parameter text
                    ' must stay within single-byte characters.
                    baCommand(iCount) = Convert.ToByte(sParameter1(iLoop))
                    iCount += 1
                Next
            End If
            If sParameter2.Length > 0 Then
                baCommand(iCount) = eControlBytes.ParameterPrefix
                iCount += 1
                For iLoop = 0 To sParameter2.Length - 1
                    baCommand(iCount) = Convert.ToByte(sParameter2(iLoop))
                    iCount += 1
                Next
            End If
            If sParameter3.Length > 0 Then
                baCommand(iCount) = eControlBytes.ParameterPrefix
                iCount += 1
                For iLoop = 0 To sParameter3.Length - 1
                    baCommand(iCount) = Convert.ToByte(sParameter3(iLoop))
                    iCount += 1
                Next
            End If
            If sParameter4.Length > 0 Then
                baCommand(iCount) = eControlBytes.ParameterPrefix
                iCount += 1
                For iLoop = 0 To sParameter4.Length - 1
                    baCommand(iCount) = Convert.ToByte(sParameter4(iLoop))
                    iCount += 1
                Next
            End If
            baCommand(iCount) = eControlBytes.CommandTerminator
            iCount += 1
            Return ErrorCode.CommandOk
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
    Public Sub FlushUSB()
        Try
            ' Passes straight to the wrapper. Exceptions are discarded, including the one raised
            ' when gUSBIO is Nothing.
            gUSBIO.FlushUSB()
        Catch ex As Exception
        End Try
    End Sub
    Public Function ProcessCommand(ByVal sController As String, ByVal sCommand As String, ByVal sSubCommand As String, _
                                   ByVal sParameter1 As String, ByVal sParameter2 As String, ByVal sParameter3 As String, _
                                   ByVal sParameter4 As String, ByVal iWriteTimeout As Integer, ByVal iReadTimeout As Integer, _
                                   ByRef lbaParameters As List(Of Byte()), ByRef ecaErrorCodes() As ErrorCode) As ErrorCode

        ' Performs one full round trip for a single command. CreateCommand builds the packet,
        ' AddToMessage wraps it as a one-command message, SendMessage transfers it and unpacks the
        ' reply, and ParseParmeters splits the parameter bytes into fields.
        Dim baCommand() As Byte = Nothing
        Dim baMessage() As Byte = Nothing
        Dim baParams() As Byte = Nothing
        Dim e As ErrorCode

        Try
            ' The caller's list is always replaced, so fields from an earlier call never carry
            ' over.
            lbaParameters = New List(Of Byte())
            e = CreateCommand(sController, sCommand, sSubCommand, sParameter1, sParameter2, sParameter3, sParameter4, baCommand)
            If e = ErrorCode.CommandOk Then
                e = AddToMessage(baMessage, baCommand)
                If e = ErrorCode.MessageOk Then
                    e = SendMessage(baMessage, iWriteTimeout, iReadTimeout, baParams, ecaErrorCodes)
                    ' ParseParmeters runs whatever SendMessage returned and resets ecaErrorCodes.
                    ' The codes the caller receives, and those named in gsLastError, are therefore
                    ' the control bytes it finds among the parameters. After a transport failure
                    ' baParams is still Nothing, so the list stays empty and ParseParmeters
                    ' reports MessageOk.
                    If ParseParmeters(baParams, lbaParameters, ecaErrorCodes, sController) = ErrorCode.MessageOk Then
                        If e <> ErrorCode.MessageOk Then
                            gsLastError = "Error Codes: " & ParseErrors(ecaErrorCodes)
                        End If
                    Else
                        gsLastError = sController & "|" &
                                      sCommand & "|" &
                                      sSubCommand & "|" &
                                      sParameter1 & "|" &
                                      sParameter2 & "|" &
                                      sParameter3 & "|" &
                                      sParameter4
                        ' A parse failure overrides the send result with ParameterInvalid.
                        e = ErrorCode.ParameterInvalid
                    End If
                Else
                    ' An AddToMessage failure returns its own code, with the arguments recorded
                    ' here.
                    gsLastError = sController & "|" &
                                  sCommand & "|" &
                                  sSubCommand & "|" &
                                  sParameter1 & "|" &
                                  sParameter2 & "|" &
                                  sParameter3 & "|" &
                                  sParameter4
                End If
            Else
                ' A CreateCommand failure, such as a controller or command string that is not one
                ' character, is returned with the arguments recorded.
                gsLastError = sController & "|" &
                              sCommand & "|" &
                              sSubCommand & "|" &
                              sParameter1 & "|" &
                              sParameter2 & "|" &
                              sParameter3 & "|" &
                              sParameter4
            End If
            Return e
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
    Private Function ByteArrayToString(ByVal baBytes() As Byte, Optional ByVal iMax As Integer = 100) As String
        Dim iCount As Integer
        Dim sString As String = ""
        ' The loop bound is an index, so up to iMax + 1 bytes are shown. For example, bytes
        ' 48,48,57,6 give "009[6]".
        For iCount = 0 To Math.Min(baBytes.Length - 1, iMax)
            If Char.IsControl(Convert.ToChar(baBytes(iCount))) = False Then
                sString &= Convert.ToChar(baBytes(iCount))
            Else : sString &= "[" & baBytes(iCount).ToString & "]"
            End If
        Next

        Return sString
    End Function
    Private Function IntegerArrayToString(ByVal baInts() As Integer, Optional ByVal iMax As Integer = 100) As String
        Dim iCount As Integer
        Dim sString As String = ""
        ' Every value is bracketed, with the same iMax + 1 limit. SendMessage passes its ErrorCode
        ' array here.
        For iCount = 0 To Math.Min(baInts.Length - 1, iMax)
            sString &= "[" & baInts(iCount).ToString & "]"
        Next
        Return sString
    End Function
    Private Function ByteListToString(ByVal baBytes As List(Of Byte())) As String
        Dim ba As Byte()
        Dim iCount As Integer
        Dim sString As String = ""

        ' Each array begins with "|" and there is no length cap. For example, the arrays "12" and
        ' "A" give "|12|A".
        For Each ba In baBytes
            sString &= "|"
            For iCount = 0 To ba.Length - 1
                If Char.IsControl(Convert.ToChar(ba(iCount))) = False Then
                    sString &= Convert.ToChar(ba(iCount))
                Else : sString &= "[" & ba(iCount).ToString & "]"
                End If
            Next
        Next
        Return sString
    End Function
    ''' <summary>
    ''' Splits the parameter bytes into fields. If the first byte is not 7, the whole buffer becomes
    ''' one field. Otherwise each 7 starts a new field, other control bytes become error codes, and
    ''' printable bytes extend the current field. Example: 7,'1','2',7,'A',3 gives the fields "12"
    ''' and "A" and error codes [3].
    ''' </summary>
    Public Function ParseParmeters(ByVal baParams() As Byte, ByRef lbaParameters As List(Of Byte()), ByRef ecaErrorCodes() As ErrorCode, ByVal sController As String) As ErrorCode
        Dim baTemp As Byte() = Nothing
        Dim i As Integer
        Try
            ' ecaErrorCodes is cleared on every call, even when no control bytes are found.
            ReDim ecaErrorCodes(-1)
            If baParams IsNot Nothing Then
                If baParams.Length > 0 Then
                    If baParams(0) <> eControlBytes.ParameterPrefix Then
                        ' The single field is a copy, so later changes to baParams do not reach
                        ' the list.
                        ReDim baTemp(baParams.Length - 1)
                        Array.Copy(baParams, 0, baTemp, 0, baParams.Length)
                        lbaParameters.Add(baTemp)
                    Else
                        For i = 0 To baParams.Length - 1
                            If Char.IsControl(Convert.ToChar(baParams(i))) Then
                                If baParams(i) = eControlBytes.ParameterPrefix Then
                                    ' The leading 7 opens the first field without adding anything,
                                    ' since baTemp has no content yet.
                                    If i > 0 Then
                                        lbaParameters.Add(baTemp)
                                    End If
                                    ReDim baTemp(-1)
                                Else
                                    ReDim Preserve ecaErrorCodes(ecaErrorCodes.Length)
                                    ecaErrorCodes(ecaErrorCodes.Length - 1) = baParams(i)
                                End If
                            Else
                                ReDim Preserve baTemp(baTemp.Length)
                                baTemp(baTemp.Length - 1) = baParams(i)
                            End If
                        Next
                        ' The open field is always added at the end, so a trailing 7 yields an
                        ' empty last field.
                        lbaParameters.Add(baTemp)
                    End If
                End If
            End If
            ' ReDim without Preserve makes a new array, so fields already in lbaParameters are
            ' unaffected.
            ReDim baTemp(-1)
            Return ErrorCode.MessageOk
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
End Class
