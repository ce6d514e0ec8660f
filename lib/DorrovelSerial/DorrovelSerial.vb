' DorrovelSerial: the product's own serial-port library for the probers, over System.IO.Ports.SerialPort.
' Port n is the machine's n-th serial device (COMn on Windows); the environment setting
' DORROVEL_COM<n> names another device for port n (for example a pseudo-terminal).
Option Strict Off
Option Explicit On

''' <summary>
''' One instance drives at most one device at a time, either through mPort or through the descriptor
''' miTty, never both. Every I/O method checks SerialIsOpen first and then picks whichever of the
''' two is set.
''' </summary>
Public Class DorrovelSerial

    ''' <summary>
    ''' The values every public method returns. ErrorMessage turns each into text, and values
    ''' outside this list get a generic message with their number.
    ''' </summary>
    Public Enum SerialError
        ERROR_SUCCESS = 0
        ERROR_INVALID_PORT = 1
        ERROR_PORT_UNAVAILABLE = 2
        ERROR_NOT_OPEN = 3
        ERROR_WRITE = 4
        ERROR_READ = 5
        ERROR_TIMEOUT = 6
        ERROR_CLEAR_READ = 7
        ERROR_CLEAR_WRITE = 8
        ERROR_FILE = 9
        ERROR_NO_PROBER = 10
    End Enum

    ' A reply ends with a carriage return unless the caller asks for a fixed number of characters.
    Private Const cReplyTerminator As Char = ChrW(13)

    ''' <summary>
    ''' Set only while the device opened through SerialPort. SerialClose and a failed SerialInit
    ''' reset it to Nothing, which is how the other methods tell the two paths apart.
    ''' </summary>
    Private mPort As System.IO.Ports.SerialPort
    ' A pseudo-terminal has no modem lines, and Mono's SerialPort sets them when it opens, so such a
    ' device is opened through the C library instead (non-blocking descriptor, or -1).
    Private miTty As Integer = -1
    ''' <summary>
    ''' Recorded only after a successful SerialInit. It labels the log lines and is the number
    ''' SerialFindProber reports for an already open port.
    ''' </summary>
    Private mPortNumber As Integer

    ''' <summary>
    ''' Returns a new descriptor, or a negative value when the device cannot be opened; SerialInit
    ''' relies on that sign.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("libc", EntryPoint:="open", SetLastError:=True)>
    Private Shared Function tty_open(ByVal sPath As String, ByVal iFlags As Integer) As Integer
    End Function
    ''' <summary>
    ''' On the non-blocking descriptor this returns the number of bytes read, or a value other than
    ''' 1 when nothing is waiting. NextByte treats any result but 1 as no byte.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("libc", EntryPoint:="read", SetLastError:=True)>
    Private Shared Function tty_read(ByVal iFd As Integer, ByVal abBuffer As Byte(), ByVal iCount As IntPtr) As IntPtr
    End Function
    ''' <summary>
    ''' May write only part of the buffer, or nothing, on a non-blocking descriptor. SerialWriteData
    ''' loops on the remainder until every byte has gone.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("libc", EntryPoint:="write", SetLastError:=True)>
    Private Shared Function tty_write(ByVal iFd As Integer, ByVal abBuffer As Byte(), ByVal iCount As IntPtr) As IntPtr
    End Function
    <System.Runtime.InteropServices.DllImport("libc", EntryPoint:="close")>
    Private Shared Function tty_close(ByVal iFd As Integer) As Integer
    End Function
    ' O_RDWR Or O_NOCTTY Or O_NONBLOCK
    Private Const TTY_OPEN_FLAGS As Integer = &H2 Or &H100 Or &H800
    ''' <summary>
    ''' Stays inert unless it is a TextBoxBase; LogLine ignores any other object.
    ''' </summary>
    Private mLogTarget As Object
    Private mbLogging As Boolean
    ''' <summary>
    ''' These flags are set by the SerialPort event handlers and cleared when SerialStatus reads
    ''' them. The descriptor path raises no such events, so for it they stay False.
    ''' </summary>
    Private mbRxOver, mbOverRun, mbParity, mbFrame, mbBreak, mbTxFull As Boolean

    ''' <summary>oLogTarget is a text box (or Nothing) that receives the traffic when bLogging is True.</summary>
    Public Sub New(ByVal oLogTarget As Object, ByVal bLogging As Boolean)
        mLogTarget = oLogTarget
        mbLogging = bLogging
    End Sub

    ''' <summary>The device behind port n: the DORROVEL_COM&lt;n&gt; setting, else the n-th serial device.</summary>
    Private Shared Function PortDeviceName(ByVal iPort As Integer) As String
        ' An environment setting wins over the device list, so DORROVEL_COM3=/dev/pts/4 makes port
        ' 3 that pseudo-terminal even on Windows.
        Dim sSetting As String = Environment.GetEnvironmentVariable("DORROVEL_COM" & iPort.ToString())
        If Not String.IsNullOrEmpty(sSetting) Then Return sSetting
        If IO.Path.DirectorySeparatorChar = "\"c Then Return "COM" & iPort.ToString()
        Dim asDevices As String() = UnixSerialDevices()
        ' Port numbers are 1-based positions in the Unix device list. For /dev/ttyS0, /dev/ttyS1
        ' and /dev/ttyUSB0, port 3 is /dev/ttyUSB0, and port 0 or 4 yields ""
        ' (ERROR_INVALID_PORT).
        If iPort >= 1 AndAlso iPort <= asDevices.Length Then Return asDevices(iPort - 1)
        Return ""
    End Function

    ''' <summary>The port numbers that name a device on this machine, in order.</summary>
    Public Shared Function PortNumbers() As Integer()
        Dim lPorts As New List(Of Integer)
        If IO.Path.DirectorySeparatorChar = "\"c Then
            For Each sName As String In System.IO.Ports.SerialPort.GetPortNames()
                ' Val reads the leading digits after "COM", so "COM12" gives 12. A name without a
                ' positive number after COM is left out.
                If sName.StartsWith("COM") AndAlso Val(sName.Substring(3)) > 0 Then lPorts.Add(CInt(Val(sName.Substring(3))))
            Next
        Else
            ' On Unix every position in the device list is a port, so the numbers run 1 to the
            ' count of devices found.
            For i As Integer = 1 To UnixSerialDevices().Length
                lPorts.Add(i)
            Next
        End If
        For Each oKey As Object In Environment.GetEnvironmentVariables().Keys
            Dim sKey As String = oKey.ToString()
            ' "DORROVEL_COM" is 12 characters, so Substring(12) is the port number. A setting is
            ' added only when its number is not already listed, which lets one override an
            ' existing port without a duplicate.
            If sKey.StartsWith("DORROVEL_COM") AndAlso Val(sKey.Substring(12)) > 0 Then
                If Not lPorts.Contains(CInt(Val(sKey.Substring(12)))) Then lPorts.Add(CInt(Val(sKey.Substring(12))))
            End If
        Next
        lPorts.Sort()
        Return lPorts.ToArray()
    End Function

    ''' <summary>
    ''' Devices are grouped by kind in a fixed order: all ttyS, then ttyUSB, then ttyACM.
    ''' PortDeviceName and PortNumbers both depend on this order staying the same.
    ''' </summary>
    Private Shared Function UnixSerialDevices() As String()
        Dim lDevices As New List(Of String)
        Try
            For Each sPattern As String In New String() {"ttyS*", "ttyUSB*", "ttyACM*"}
                Dim asFound As String() = IO.Directory.GetFiles("/dev", sPattern)
                ' Sorts by the number in the name rather than as text, so ttyS2 comes before
                ' ttyS10. The digits of "/dev/ttyS10" are "10".
                Array.Sort(asFound, Function(a, b)
                                        Dim iA As Integer = CInt(Val(New String(a.Where(Function(c) Char.IsDigit(c)).ToArray())))
                                        Dim iB As Integer = CInt(Val(New String(b.Where(Function(c) Char.IsDigit(c)).ToArray())))
                                        Return iA.CompareTo(iB)
                                    End Function)
                lDevices.AddRange(asFound)
            Next
        Catch
        End Try
        ' If listing /dev fails, the catch leaves the devices gathered so far, possibly none, and
        ' those ports simply do not exist.
        Return lDevices.ToArray()
    End Function

    Public Function SerialInit(ByVal iPort As Integer, ByVal iBaudRate As Integer) As SerialError
        Try
            ' Reusing the instance first closes any port it already holds. Nothing is left open
            ' when the new port turns out not to exist.
            SerialClose()
            Dim sDevice As String = PortDeviceName(iPort)
            If sDevice = "" Then
                LogLine("Init COM" & iPort & ": no such port")
                Return SerialError.ERROR_INVALID_PORT
            End If
            ' The line is fixed at no parity, 8 data bits and 1 stop bit, with no handshake below;
            ' only the baud rate is chosen by the caller.
            mPort = New System.IO.Ports.SerialPort(sDevice, iBaudRate, System.IO.Ports.Parity.None, 8, System.IO.Ports.StopBits.One)
            mPort.Handshake = System.IO.Ports.Handshake.None
            mPort.Encoding = System.Text.Encoding.GetEncoding(28591)
            ' The handlers feed the flags that SerialStatus reports.
            AddHandler mPort.ErrorReceived, AddressOf PortErrorReceived
            AddHandler mPort.PinChanged, AddressOf PortPinChanged
            Try
                ' Only an IOException from Open falls back to the descriptor path. Other failures,
                ' such as access denied, go straight to the outer Catch.
                mPort.Open()
            Catch exLines As System.IO.IOException
                ' A device without modem lines (a pseudo-terminal): opened directly.
                mPort = Nothing
                miTty = tty_open(sDevice, TTY_OPEN_FLAGS)
                ' The bare Throw rethrows the IOException, and the outer Catch turns it into
                ' ERROR_PORT_UNAVAILABLE.
                If miTty < 0 Then Throw
            End Try
            ' Reached by either path, so the port number and the success log hold for both.
            mPortNumber = iPort
            LogLine("Init COM" & iPort & " (" & sDevice & ") " & iBaudRate)
            Return SerialError.ERROR_SUCCESS
        Catch ex As Exception
            LogLine("Init COM" & iPort & ": " & ex.Message)
            mPort = Nothing
            Return SerialError.ERROR_PORT_UNAVAILABLE
        End Try
    End Function

    Public Function SerialIsOpen() As Boolean
        ' True when either the SerialPort or the descriptor is open.
        Return (mPort IsNot Nothing AndAlso mPort.IsOpen) OrElse miTty >= 0
    End Function

    Public Function SerialClose() As SerialError
        Try
            If mPort IsNot Nothing Then
                ' Closing is checked because a port whose Open failed was never opened. Dispose
                ' still releases the object.
                If mPort.IsOpen Then mPort.Close()
                mPort.Dispose()
                LogLine("Close COM" & mPortNumber)
            End If
            If miTty >= 0 Then
                tty_close(miTty)
                LogLine("Close COM" & mPortNumber)
            End If
        Catch
        End Try
        ' Both fields are reset even when closing threw, so the instance is always left closed and
        ' the result is always ERROR_SUCCESS.
        mPort = Nothing
        miTty = -1
        Return SerialError.ERROR_SUCCESS
    End Function

    ''' <summary>
    ''' Looks for a prober at iBaudRate: a port that answers "PX1 " (serial number and settings).
    ''' An open port is asked first and kept; the search opens and closes the others in turn.
    ''' </summary>
    Public Function SerialFindProber(ByVal iBaudRate As Integer, ByRef iPort As Integer, ByRef sPortName As String) As SerialError
        ' An open port is probed but never closed here, whatever the answer. The search over other
        ' ports happens only when nothing is open.
        If SerialIsOpen() Then
            If AnswersAsProber() Then
                iPort = mPortNumber
                sPortName = "COM" & mPortNumber
                Return SerialError.ERROR_SUCCESS
            End If
            Return SerialError.ERROR_NO_PROBER
        End If
        For Each iCandidate As Integer In PortNumbers()
            If SerialInit(iCandidate, iBaudRate) = SerialError.ERROR_SUCCESS Then
                Dim bFound As Boolean = AnswersAsProber()
                ' The candidate is closed even when it answered. A caller must call SerialInit
                ' again with the returned port number before using it.
                SerialClose()
                If bFound Then
                    iPort = iCandidate
                    ' The name is always built as "COM" plus the number, also on Unix where the
                    ' device is a /dev path.
                    sPortName = "COM" & iCandidate
                    Return SerialError.ERROR_SUCCESS
                End If
            End If
        Next
        Return SerialError.ERROR_NO_PROBER
    End Function

    Private Function AnswersAsProber() As Boolean
        Dim sReply As String = ""
        Dim sRaw As String = ""
        ' Stale bytes are cleared first so an earlier reply cannot pass for an answer. Any
        ' non-empty reply within 1000 ms counts; its content is not checked.
        SerialClearReadBuffer()
        If SerialWriteData("PX1 ") <> SerialError.ERROR_SUCCESS Then Return False
        Return SerialReadData(sReply, -1, sRaw, 1000) = SerialError.ERROR_SUCCESS AndAlso sReply <> ""
    End Function

    ''' <summary>Writes the text exactly as given (the protocol's own spaces end each command).</summary>
    Public Function SerialWriteData(ByVal sData As String) As SerialError
        If Not SerialIsOpen() Then Return SerialError.ERROR_NOT_OPEN
        Try
            If mPort IsNot Nothing Then
                ' SerialPort writes the text through the port's Encoding set in SerialInit. The
                ' descriptor path below encodes it with the same code page so both paths send the
                ' same bytes.
                mPort.Write(sData)
            Else
                Dim abData As Byte() = System.Text.Encoding.GetEncoding(28591).GetBytes(sData)
                Dim iDone As Integer = 0
                ' The 2000 ms limit covers the whole text, not each attempt. A write still
                ' unfinished by then raises an IOException that the Catch reports as ERROR_WRITE.
                Dim dtEnd As DateTime = DateTime.Now.AddMilliseconds(2000)
                Do While iDone < abData.Length
                    ' The unsent tail is copied into its own array because the native write always
                    ' starts at index 0 of the buffer it is given.
                    Dim abRest(abData.Length - iDone - 1) As Byte
                    Array.Copy(abData, iDone, abRest, 0, abRest.Length)
                    Dim iWritten As Integer = tty_write(miTty, abRest, New IntPtr(abRest.Length)).ToInt32()
                    If iWritten > 0 Then
                        iDone += iWritten
                    ElseIf DateTime.Now >= dtEnd Then
                        Throw New System.IO.IOException("write timed out")
                    Else
                        System.Threading.Thread.Sleep(1)
                    End If
                Loop
            End If
            LogLine("Send [" & sData & "]")
            Return SerialError.ERROR_SUCCESS
        Catch ex As Exception
            LogLine("Send [" & sData & "]: " & ex.Message)
            Return SerialError.ERROR_WRITE
        End Try
    End Function

    ''' <summary>
    ''' Reads a reply into sData: iLength characters when iLength is above zero, else up to the
    ''' carriage return that ends it (a carriage return also ends a shorter fixed-length reply;
    ''' line feeds are skipped). sVerify receives the characters exactly as they came, terminator
    ''' included. When iTimeout milliseconds pass first, sData keeps what came and ERROR_TIMEOUT
    ''' is returned.
    ''' </summary>
    Public Function SerialReadData(ByRef sData As String, ByVal iLength As Integer, ByRef sVerify As String, ByVal iTimeout As Integer) As SerialError
        Dim sbData As New System.Text.StringBuilder
        Dim sbRaw As New System.Text.StringBuilder
        sData = ""
        sVerify = ""
        If Not SerialIsOpen() Then Return SerialError.ERROR_NOT_OPEN
        Try
            ' The deadline is measured from the start of the read, and a byte arriving does not
            ' extend it.
            Dim dtEnd As DateTime = DateTime.Now.AddMilliseconds(iTimeout)
            Do
                Dim iByte As Integer = NextByte()
                If iByte >= 0 Then
                    ' Each byte becomes the character with the same code (0 to 255), whichever
                    ' path it came from.
                    Dim c As Char = ChrW(iByte)
                    sbRaw.Append(c)
                    If c = cReplyTerminator Then
                        ' A carriage return before any data is kept in sVerify but skipped when a
                        ' fixed length is wanted. With iLength 3 and input CR LF A B CR, sData is
                        ' "AB" and sVerify holds all five characters. With iLength -1 the first
                        ' carriage return ends the reply, even an empty one.
                        If sbData.Length > 0 OrElse iLength <= 0 Then Exit Do
                    ElseIf c <> ChrW(10) Then
                        sbData.Append(c)
                        If iLength > 0 AndAlso sbData.Length >= iLength Then Exit Do
                    End If
                ElseIf DateTime.Now >= dtEnd Then
                    sData = sbData.ToString()
                    sVerify = sbRaw.ToString()
                    LogLine("Receive timeout [" & sData & "]")
                    Return SerialError.ERROR_TIMEOUT
                Else
                    ' The loop polls once a millisecond instead of blocking, so the timeout is
                    ' checked between bytes.
                    System.Threading.Thread.Sleep(1)
                End If
            Loop
            sData = sbData.ToString()
            sVerify = sbRaw.ToString()
            LogLine("Receive [" & sData & "]")
            Return SerialError.ERROR_SUCCESS
        Catch ex As Exception
            sData = sbData.ToString()
            sVerify = sbRaw.ToString()
            LogLine("Receive: " & ex.Message)
            Return SerialError.ERROR_READ
        End Try
    End Function

    Public Function SerialClearReadBuffer() As SerialError
        If Not SerialIsOpen() Then Return SerialError.ERROR_NOT_OPEN
        Try
            ' The 10 ms pause and the drain loop after it catch bytes still arriving. On the
            ' descriptor path the drain is the only clearing there is.
            If mPort IsNot Nothing Then mPort.DiscardInBuffer()
            ' Bytes already on their way are dropped too.
            System.Threading.Thread.Sleep(10)
            Do While NextByte() >= 0
            Loop
            Return SerialError.ERROR_SUCCESS
        Catch
            Return SerialError.ERROR_CLEAR_READ
        End Try
    End Function

    Public Function SerialClearWriteBuffer() As SerialError
        If Not SerialIsOpen() Then Return SerialError.ERROR_NOT_OPEN
        Try
            ' The descriptor path has no output buffer of its own to discard, so it reports
            ' success without doing anything.
            If mPort IsNot Nothing Then mPort.DiscardOutBuffer()
            Return SerialError.ERROR_SUCCESS
        Catch
            Return SerialError.ERROR_CLEAR_WRITE
        End Try
    End Function

    ''' <summary>The next received byte, or -1 when none is waiting.</summary>
    Private Function NextByte() As Integer
        If mPort IsNot Nothing Then
            ' Bytes are checked before reading because ReadByte would block when none are waiting.
            ' This keeps SerialReadData's polling loop and its timeout working.
            If mPort.BytesToRead > 0 Then Return mPort.ReadByte()
            Return -1
        End If
        Dim abOne(0) As Byte
        If tty_read(miTty, abOne, New IntPtr(1)).ToInt32() = 1 Then Return abOne(0)
        Return -1
    End Function

    ''' <summary>The version of this serial library.</summary>
    Public Function SerialGetVersion(ByRef sVersion As String) As SerialError
        ' The number comes from this library's AssemblyVersion attribute.
        sVersion = GetType(DorrovelSerial).Assembly.GetName().Version.ToString()
        Return SerialError.ERROR_SUCCESS
    End Function

    ''' <summary>
    ''' The line errors seen since the last call (receive overflow, overrun, parity, framing,
    ''' break, transmit buffer full); False when the port is not open.
    ''' </summary>
    Public Function SerialStatus(ByRef bRxOver As Boolean, ByRef bOverRun As Boolean, ByRef bParity As Boolean, ByRef bFrame As Boolean, ByRef bBreak As Boolean, ByRef bTxFull As Boolean) As Boolean
        ' Reading clears the flags, so each error is reported once. A second call with no new
        ' errors returns all False.
        bRxOver = mbRxOver : bOverRun = mbOverRun : bParity = mbParity
        bFrame = mbFrame : bBreak = mbBreak : bTxFull = mbTxFull
        mbRxOver = False : mbOverRun = False : mbParity = False
        mbFrame = False : mbBreak = False : mbTxFull = False
        Return SerialIsOpen()
    End Function

    ''' <summary>
    ''' Sends a text file line by line, each line as one command, and waits for the prober's reply
    ''' to each; sLog receives what was sent and what came back.
    ''' </summary>
    Public Function SerialSendFile(ByVal sFilePath As String, ByRef sLog As String) As SerialError
        If Not SerialIsOpen() Then Return SerialError.ERROR_NOT_OPEN
        Dim sText As String
        Try
            sText = ReadText(sFilePath)
        Catch ex As Exception
            sLog &= "File [" & sFilePath & "] " & ex.Message & vbCrLf
            Return SerialError.ERROR_FILE
        End Try
        ' Empty lines are dropped and no line ending is added, so each line must carry its own
        ' command spacing.
        For Each sLine As String In sText.Split(New String() {vbCrLf, vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
            Dim sReply As String = ""
            Dim sRaw As String = ""
            Dim eError As SerialError = SerialWriteData(sLine)
            ' The line is logged even when the write failed, and the log shows no reply for it.
            sLog &= "Send [" & sLine & "]" & vbCrLf
            ' The first write or read failure stops the file and returns that error. Lines after
            ' it are not sent, and sLog, which is only ever appended to, keeps the earlier
            ' exchanges.
            If eError <> SerialError.ERROR_SUCCESS Then Return eError
            eError = SerialReadData(sReply, -1, sRaw, 5000)
            sLog &= "Receive [" & sReply & "]" & vbCrLf
            If eError <> SerialError.ERROR_SUCCESS Then Return eError
        Next
        Return SerialError.ERROR_SUCCESS
    End Function

    ' Files written by the programs may be UTF-16 without a byte-order mark.
    Private Shared Function ReadText(ByVal sFilePath As String) As String
        Dim abData As Byte() = IO.File.ReadAllBytes(sFilePath)
        ' A UTF-16 byte-order mark, in either byte order, lets ReadAllText detect the encoding
        ' itself.
        If abData.Length >= 2 AndAlso ((abData(0) = &HFF AndAlso abData(1) = &HFE) OrElse (abData(0) = &HFE AndAlso abData(1) = &HFF)) Then
            Return IO.File.ReadAllText(sFilePath)
        End If
        ' Without a mark, an even length with a non-zero first byte and a zero second byte is read
        ' as little-endian UTF-16, so the bytes 50 00 58 00 give "PX". Anything else is decoded
        ' one character per byte.
        If abData.Length >= 2 AndAlso abData.Length Mod 2 = 0 AndAlso abData(0) <> 0 AndAlso abData(1) = 0 Then
            Return System.Text.Encoding.Unicode.GetString(abData)
        End If
        Return System.Text.Encoding.GetEncoding(28591).GetString(abData)
    End Function

    Public Function ErrorMessage(ByVal eError As SerialError) As String
        Select Case eError
            Case SerialError.ERROR_SUCCESS : Return "No error"
            Case SerialError.ERROR_INVALID_PORT : Return "No such serial port"
            Case SerialError.ERROR_PORT_UNAVAILABLE : Return "Serial port unavailable"
            Case SerialError.ERROR_NOT_OPEN : Return "Serial port not open"
            Case SerialError.ERROR_WRITE : Return "Serial write failed"
            Case SerialError.ERROR_READ : Return "Serial read failed"
            Case SerialError.ERROR_TIMEOUT : Return "Serial read timed out"
            Case SerialError.ERROR_CLEAR_READ : Return "Clearing the read buffer failed"
            Case SerialError.ERROR_CLEAR_WRITE : Return "Clearing the write buffer failed"
            Case SerialError.ERROR_FILE : Return "File could not be read"
            Case SerialError.ERROR_NO_PROBER : Return "No prober found"
            Case Else : Return "Unknown serial error " & CInt(eError).ToString()
        End Select
    End Function

    ''' <summary>
    ''' Only the error kinds listed here set a flag; any other event type is ignored.
    ''' </summary>
    Private Sub PortErrorReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs)
        Select Case e.EventType
            Case IO.Ports.SerialError.RXOver : mbRxOver = True
            Case IO.Ports.SerialError.Overrun : mbOverRun = True
            Case IO.Ports.SerialError.RXParity : mbParity = True
            Case IO.Ports.SerialError.Frame : mbFrame = True
            Case IO.Ports.SerialError.TXFull : mbTxFull = True
        End Select
    End Sub

    Private Sub PortPinChanged(ByVal sender As Object, ByVal e As System.IO.Ports.SerialPinChangedEventArgs)
        ' A break is reported through the pin-change event, not the error event, so it has its own
        ' handler.
        If e.EventType = System.IO.Ports.SerialPinChange.Break Then mbBreak = True
    End Sub

    Private Sub LogLine(ByVal sText As String)
        ' Logging stays silent when it is switched off or no target was given.
        If Not mbLogging OrElse mLogTarget Is Nothing Then Return
        Try
            Dim oBox As System.Windows.Forms.TextBoxBase = TryCast(mLogTarget, System.Windows.Forms.TextBoxBase)
            If oBox Is Nothing Then Return
            If oBox.InvokeRequired Then
                ' Serial events and callers may run off the text box's thread, so the append is
                ' queued onto the box's own thread. Any logging exception is swallowed so it never
                ' changes a serial operation's result.
                oBox.BeginInvoke(New Action(Of String)(AddressOf oBox.AppendText), sText & vbCrLf)
            Else
                oBox.AppendText(sText & vbCrLf)
            End If
        Catch
        End Try
    End Sub

End Class
