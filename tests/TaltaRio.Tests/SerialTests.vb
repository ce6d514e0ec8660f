''' <summary>The serial library over a pseudo-terminal pair: read, write, timeout, file and search.</summary>
<Collection("Serial")>
Public Class SerialTests

    <Fact>
    Public Sub Read_ReplyUpToCarriageReturn_FixedLength_AndTimeoutKeepsPartialData()
        Using pty As New PtyPair
            pty.UseAsPort(41)
            Dim s As New DorrovelSerial.DorrovelSerial(Nothing, False)
            ' Port 41 reaches the pseudo-terminal only through the setting UseAsPort just made.
            Assert.Equal(DorrovelSerial.DorrovelSerial.SerialError.ERROR_SUCCESS, s.SerialInit(41, 19200))
            Dim sData As String = "", sVerify As String = ""

            pty.PeerWrite("480-01234,12,34" & vbCr)
            ' A length of -1 reads up to the carriage return: sData comes back without it and
            ' sVerify with it.
            Assert.Equal(DorrovelSerial.DorrovelSerial.SerialError.ERROR_SUCCESS, s.SerialReadData(sData, -1, sVerify, 2000))
            Assert.Equal("480-01234,12,34", sData)
            Assert.Equal("480-01234,12,34" & vbCr, sVerify)

            pty.PeerWrite("0312XY")
            ' A length of 4 returns the first four characters, and the buffer clear below drops
            ' the leftover "XY" so it cannot open the next read.
            Assert.Equal(DorrovelSerial.DorrovelSerial.SerialError.ERROR_SUCCESS, s.SerialReadData(sData, 4, sVerify, 2000))
            Assert.Equal("0312", sData)
            Assert.Equal(DorrovelSerial.DorrovelSerial.SerialError.ERROR_SUCCESS, s.SerialClearReadBuffer())

            pty.PeerWrite("12")
            Dim dtStart As DateTime = DateTime.Now
            ' Only 2 of the 4 characters arrive, so the read must end with a timeout after about
            ' 300 ms and still hand back the partial "12".
            Assert.Equal(DorrovelSerial.DorrovelSerial.SerialError.ERROR_TIMEOUT, s.SerialReadData(sData, 4, sVerify, 300))
            Assert.InRange((DateTime.Now - dtStart).TotalMilliseconds, 250, 2000)
            Assert.Equal("12", sData)
            s.SerialClose()
        End Using
    End Sub

    <Fact>
    Public Sub WriteSendsTextExactly_ClosedPortAndMissingDeviceAreErrors()
        Using pty As New PtyPair
            pty.UseAsPort(42)
            Dim s As New DorrovelSerial.DorrovelSerial(Nothing, False)
            Dim sData As String = "", sVerify As String = ""
            ' Writing before SerialInit must give ERROR_NOT_OPEN and not throw.
            Assert.Equal(DorrovelSerial.DorrovelSerial.SerialError.ERROR_NOT_OPEN, s.SerialWriteData("EN "))
            Assert.Equal(DorrovelSerial.DorrovelSerial.SerialError.ERROR_SUCCESS, s.SerialInit(42, 9600))
            Assert.True(s.SerialIsOpen())
            Assert.Equal(DorrovelSerial.DorrovelSerial.SerialError.ERROR_SUCCESS, s.SerialWriteData("EN "))
            Assert.Equal("EN ", pty.PeerRead(300))
            s.SerialClose()
            Assert.False(s.SerialIsOpen())
            Assert.Equal(DorrovelSerial.DorrovelSerial.SerialError.ERROR_NOT_OPEN, s.SerialReadData(sData, 1, sVerify, 100))
        End Using
        ' Port 43 points at a path that does not exist, so SerialInit must report the port
        ' unavailable and leave it closed.
        Environment.SetEnvironmentVariable("DORROVEL_COM43", "/nonexistent/tty")
        Dim s2 As New DorrovelSerial.DorrovelSerial(Nothing, False)
        Assert.Equal(DorrovelSerial.DorrovelSerial.SerialError.ERROR_PORT_UNAVAILABLE, s2.SerialInit(43, 19200))
        Assert.False(s2.SerialIsOpen())
    End Sub

    <Fact>
    Public Sub SendFile_SendsEachLineOfAUnicodeFileAndLogsTheReplies()
        Using pty As New PtyPair
            pty.UseAsPort(44)
            ' Echoes each command, trimmed, behind "OK " and ends it with a carriage return; for
            ' example "SV3 " is answered with "OK SV3" and a carriage return.
            pty.Respond(Function(c) "OK " & c.Trim() & vbCr)
            Dim sFile As String = Path.GetTempFileName()
            ' The file is UTF-16 with CRLF between two lines, and its last line has no line
            ' ending.
            File.WriteAllBytes(sFile, Text.Encoding.Unicode.GetBytes("SV3 " & vbCrLf & "MPY "))
            Dim s As New DorrovelSerial.DorrovelSerial(Nothing, False)
            Assert.Equal(DorrovelSerial.DorrovelSerial.SerialError.ERROR_SUCCESS, s.SerialInit(44, 19200))
            Dim sLog As String = ""
            Assert.Equal(DorrovelSerial.DorrovelSerial.SerialError.ERROR_SUCCESS, s.SerialSendFile(sFile, sLog))
            Assert.Contains("Send [SV3 ]", sLog)
            Assert.Contains("Receive [OK SV3]", sLog)
            Assert.Contains("Receive [OK MPY]", sLog)
            s.SerialClose()
            File.Delete(sFile)
        End Using
    End Sub

    <Fact>
    Public Sub FindProber_ReturnsThePortThatAnswers()
        Using pty As New PtyPair
            pty.UseAsPort(45)
            ' Only "PX1 " gets an answer, so the search succeeds only if it sends exactly that
            ' command to port 45.
            pty.Respond(Function(c) If(c = "PX1 ", "480-01234,1,2" & vbCr, Nothing))
            Dim s As New DorrovelSerial.DorrovelSerial(Nothing, False)
            Dim iPort As Integer = 0
            Dim sName As String = ""
            Assert.Equal(DorrovelSerial.DorrovelSerial.SerialError.ERROR_SUCCESS, s.SerialFindProber(19200, iPort, sName))
            Assert.Equal(45, iPort)
            Assert.Equal("COM45", sName)
            Assert.False(s.SerialIsOpen())
        End Using
        ' Clears the setting so later tests do not find port 45 pointing at the deleted
        ' pseudo-terminal.
        Environment.SetEnvironmentVariable("DORROVEL_COM45", Nothing)
    End Sub
End Class
