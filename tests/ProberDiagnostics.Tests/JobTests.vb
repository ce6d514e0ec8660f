' Turns off parallel test runs for the whole test assembly, so no two tests drive a form, a COM
' port, the working folder under My Documents or the temp files at once. Each test in JobTests
' builds a FormDriver and types a serial number, which picks the prober type, baud rate and tab
' set. It then sets other boxes, clicks buttons and reads back control text, check boxes and the
' message texts that the driver's timer collected. The serial tests put a PtyPair behind a COM
' number so they can read what the form sent and write or script the prober's replies. Hpf and
' UnHpf build and read the encrypted program files used by the ReProgram and CreateProgramFile
' jobs.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One test a job, each from the serial number typed on the first tab, through the form's own
''' handlers: the serial probers on a pseudo-terminal that the test answers as the prober, the NMC
''' probers on the stand-in USB controller.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' Gives the Name of each page still on TabControl1, in tab order, so a test can compare the
    ''' tab set that a serial number leaves against an exact array.
    ''' </summary>
    Private Shared Function Tabs(ByVal d As FormDriver) As String()
        Return d.Ctl(Of TabControl)("TabControl1").TabPages.Cast(Of TabPage).Select(Function(t) t.Name).ToArray()
    End Function

    ' The .HPF form of a text: TripleDES, key from SHA1 of the phrase, IV from SHA1 of "".
    Private Shared Function Hpf(ByVal sText As String, ByVal sPhrase As String) As Byte()
        ' Hpf and UnHpf must derive the same key and IV, or decryption fails on the padding.
        Dim des As New TripleDESCryptoServiceProvider
        Dim sha As New SHA1CryptoServiceProvider
        Dim abKey As Byte() = sha.ComputeHash(Text.Encoding.Unicode.GetBytes(sPhrase))
        ' SHA1 gives 20 bytes and the default TripleDES key is 192 bits, or 24 bytes, so ReDim
        ' Preserve keeps the 20 hash bytes and adds 4 zero bytes at the end.
        ReDim Preserve abKey(des.KeySize \ 8 - 1)
        Dim abIV As Byte() = sha.ComputeHash(Text.Encoding.Unicode.GetBytes(""))
        ' The block size is 64 bits, so only the first 8 of the 20 hash bytes become the IV.
        ReDim Preserve abIV(des.BlockSize \ 8 - 1)
        des.Key = abKey
        des.IV = abIV
        ' The text is taken as UTF-16, two bytes per character, and TransformFinalBlock pads the
        ' result to whole 8-byte blocks; for example "MPY " gives 8 bytes, which encrypt to 16.
        Dim ab As Byte() = Text.Encoding.Unicode.GetBytes(sText)
        Return des.CreateEncryptor().TransformFinalBlock(ab, 0, ab.Length)
    End Function

    ''' <summary>
    ''' Reverses Hpf with the same key and IV and decodes the result as UTF-16; a different phrase
    ''' usually makes TransformFinalBlock throw on bad padding.
    ''' </summary>
    Private Shared Function UnHpf(ByVal ab As Byte(), ByVal sPhrase As String) As String
        Dim des As New TripleDESCryptoServiceProvider
        Dim sha As New SHA1CryptoServiceProvider
        Dim abKey As Byte() = sha.ComputeHash(Text.Encoding.Unicode.GetBytes(sPhrase))
        ReDim Preserve abKey(des.KeySize \ 8 - 1)
        Dim abIV As Byte() = sha.ComputeHash(Text.Encoding.Unicode.GetBytes(""))
        ReDim Preserve abIV(des.BlockSize \ 8 - 1)
        des.Key = abKey
        des.IV = abIV
        Return Text.Encoding.Unicode.GetString(des.CreateDecryptor().TransformFinalBlock(ab, 0, ab.Length))
    End Function

    <Fact>
    Public Sub Identify_SerialNumberPicksTypeBaudAndTabs()
        ' No button is clicked: setting the Text of txtSerialNumber is enough to set the type,
        ' baud rate and tabs, and to raise the Communications-tab message box that the driver
        ' answers.
        Using d As New FormDriver
            d.SetText("txtSerialNumber", "480-01234")
            Assert.Equal("Access", d.Text("txtProberType"))
            Assert.Equal("9600", d.Text("cboBaudRate"))
            Assert.Equal(New String() {"tabSetup", "tabDiagnostics", "tabCommunications", "tabCameraAdjust"}, Tabs(d))
            Assert.Contains("Set the Serial Port on the Communications tab", d.Messages)

            ' A second number on the same form replaces the tab set rather than adding to it, as
            ' the exact array shows.
            d.SetText("txtSerialNumber", "672-00001")
            Assert.Equal("Access DH2", d.Text("txtProberType"))
            Assert.Equal(New String() {"tabSetup", "tabNMCDiagnostics", "tabCameraAdjust"}, Tabs(d))
        End Using
    End Sub

    <Fact>
    Public Sub SerialTerminal_FindConnectSendReceiveVersionBuffersStatusFileClearClose()
        ' Using disposes in reverse order, so the driver closes the form's serial port before the
        ' pseudo-terminal goes away.
        Using pty As New PtyPair, d As New FormDriver
            pty.UseAsPort(47)
            d.SetText("txtSerialNumber", "530-0001")
            ' With a 530 number, Find must list COM47, and Connect opens it at 19200, as the
            ' results line shows.
            d.Click("btnFind")
            Dim cbo As ComboBox = d.Ctl(Of ComboBox)("cboSerialPort")
            Assert.Contains("COM47", cbo.Items.Cast(Of Object).Select(Function(o) o.ToString()))
            cbo.SelectedItem = "COM47"
            d.Click("btnConnect")
            Assert.Contains("COM47 open at 19200", d.Text("txtResultsCom"))

            d.SetText("txtSendString", "EN ")
            d.Click("btnSend")
            ' Send writes the text exactly as typed, with no terminator added, as the exact match
            ' shows.
            Assert.Equal("EN ", pty.PeerRead(200))

            ' The reply is queued before Receive and ends with a carriage return; Receive shows it
            ' in square brackets.
            pty.PeerWrite("OK" & vbCr)
            d.SetText("txtTimeout", "1000")
            d.Click("btnReceive")
            Assert.Contains("[OK]", d.Text("txtRecievedStrings"))

            d.Click("btnVersion")
            Assert.Contains("Version [", d.Text("txtRecievedStrings"))

            ' Text with no carriage return stays in the port buffer, and the sleep lets it arrive
            ' before Clear Buffers discards it. The next Receive, limited to 200 ms, then times
            ' out; the assert message holds both boxes so the text read instead can be seen.
            pty.PeerWrite("stale")
            Threading.Thread.Sleep(100)
            d.Click("btnClearBuffers")
            d.SetText("txtTimeout", "200")
            d.Click("btnReceive")
            Assert.True(d.Text("txtResultsCom").Contains("timed out"), d.Text("txtResultsCom") & "|" & d.Text("txtRecievedStrings"))

            d.Click("btnIsOpen")
            Assert.True(d.Ctl(Of CheckBox)("chkPortOpen").Checked)
            d.Click("btnGetStatus")
            ' Get Status must clear both the parity and frame boxes and must not raise the "Serial
            ' Status False" message.
            Assert.False(d.Ctl(Of CheckBox)("chkParity").Checked Or d.Ctl(Of CheckBox)("chkFrame").Checked)
            Assert.DoesNotContain("Serial Status False", d.Messages)

            ' From here on, every command gets an answer of ACK plus its trimmed text, so each
            ' file line sent shows up as its own reply.
            pty.Respond(Function(c) "ACK " & c.Trim() & vbCr)
            ' The driver types this path into the Open dialog that Send File shows.
            d.FileToPick = Path.GetTempFileName()
            ' Two lines, each with a trailing space; the replies "ACK MPY" and "ACK WC" show that
            ' the lines went out one at a time.
            File.WriteAllText(d.FileToPick, "MPY " & vbCrLf & "WC " & vbCrLf)
            d.Click("btnSendFile")
            Assert.Contains("Receive [ACK MPY]", d.Text("txtRecievedStrings"))
            Assert.Contains("Receive [ACK WC]", d.Text("txtRecievedStrings"))
            File.Delete(d.FileToPick)

            d.Click("btnClear")
            Assert.Equal("", d.Text("txtRecievedStrings"))
            ' After Close, Is Open must clear chkPortOpen, in contrast to the check above.
            d.Click("btnClose")
            d.Click("btnIsOpen")
            Assert.False(d.Ctl(Of CheckBox)("chkPortOpen").Checked)
        End Using
    End Sub

    <Fact>
    Public Sub CheckCommunications_ShowsTheProbersAnswer()
        Using pty As New PtyPair, d As New FormDriver
            pty.UseAsPort(48)
            ' EN is matched on the end of the command while PX1 must match whole; any other
            ' command gets Nothing, meaning no reply.
            pty.Respond(Function(c)
                            If c.EndsWith("EN ") Then Return "EN" & vbCr
                            If c = "PX1 " Then Return "480-01234,1.02,0.98" & vbCr
                            Return Nothing
                        End Function)
            d.SetText("txtSerialNumber", "480-01234")
            d.Ctl(Of ComboBox)("cboSerialPort").Items.Add("COM48")
            d.Ctl(Of ComboBox)("cboSerialPort").SelectedItem = "COM48"
            d.Click("btnCheckCommunications")
            ' The PX1 answer is split at its commas, one value per line, below a first line "HS20
            ' - 0". Because its serial number equals the one typed, no "does not match" message
            ' appears.
            Assert.Equal("HS20 - 0" & vbCrLf & "480-01234" & vbCrLf & "1.02" & vbCrLf & "0.98" & vbCrLf, d.Text("txtProberInfo"))
            Assert.False(d.Messages.Any(Function(m) m.Contains("does not match")))
        End Using
    End Sub

    <Fact>
    Public Sub CheckVersions_ShowsLibraryAndProberVersions()
        Using pty As New PtyPair, d As New FormDriver
            pty.UseAsPort(49)
            pty.Respond(Function(c)
                            If c = "EN " Then Return "EN" & vbCr
                            If c = "PX0 " Then Return "THP 3.12" & vbCr
                            Return Nothing
                        End Function)
            d.SetText("txtSerialNumber", "530-0001")
            ' SelectedIndex 0 is set before COM49 is added to the list; only the later
            ' SelectedItem decides which port is used.
            d.Ctl(Of ComboBox)("cboSerialPort").SelectedIndex = 0
            d.Ctl(Of ComboBox)("cboSerialPort").Items.Add("COM49")
            d.Ctl(Of ComboBox)("cboSerialPort").SelectedItem = "COM49"
            d.Click("btnCheckVersions")
            ' The version box must start with digits, a dot and digits, and end with the PX0
            ' answer in square brackets after "HS20 - 0".
            Assert.EndsWith("HS20 - 0[THP 3.12]", d.Text("txtVersionInfo"))
            Assert.Matches("^\d+\.\d+", d.Text("txtVersionInfo"))
        End Using
    End Sub

    <Fact>
    Public Sub CreateProgramFile_WritesTheTextEncrypted()
        ' The driver sets the form's private bMfgMode to True before any handler runs.
        Using d As New FormDriver(True)
            d.SetText("txtSerialNumber", "480-01234")
            d.SetText("txtProgramFileData", "SV3 SN  480-01234 " & vbCrLf & "MPY ")
            d.FileToPick = Path.Combine(Path.GetTempPath(), "prober-test-create.HPF")
            d.Click("btnCreateProgramFile")
            ' Decrypting the written file must give back the program text exactly, including the
            ' CR LF and the trailing spaces.
            Assert.Equal("SV3 SN  480-01234 " & vbCrLf & "MPY ", UnHpf(File.ReadAllBytes(d.FileToPick), "ENCRYPTION_KEY_PHRASE_PLACEHOLDER"))
            File.Delete(d.FileToPick)
        End Using
    End Sub

    <Fact>
    Public Sub ReProgram_SendsTheDecryptedProgramToTheProber()
        Using pty As New PtyPair, d As New FormDriver
            pty.UseAsPort(50)
            Dim lSent As New List(Of String)
            ' The reply function and the later read both lock lSent, so every access to the list
            ' goes under the same lock.
            pty.Respond(Function(c)
                            SyncLock lSent
                                lSent.Add(c)
                            End SyncLock
                            Return "OK" & vbCr
                        End Function)
            ' The Hardware folder under My Documents is where the form keeps its working file
            ' ReProgram.txt; it is created first so that folder exists when the button runs.
            Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Dorrovel", "Hardware"))
            d.SetText("txtSerialNumber", "480-01234")
            d.Ctl(Of ComboBox)("cboSerialPort").Items.Add("COM50")
            d.Ctl(Of ComboBox)("cboSerialPort").SelectedItem = "COM50"
            d.FileToPick = Path.Combine(Path.GetTempPath(), "prober-test-reprogram.HPF")
            ' Each line of the decrypted program must reach the prober as one command, with CR LF
            ' removed and the trailing space kept.
            File.WriteAllBytes(d.FileToPick, Hpf("SV3,1.026,28900 " & vbCrLf & "MPY ", "<ENCRYPTION_SECRET>"))
            d.Click("btnReProgram")
            ' If the assert fails, its message shows the program box and every collected message.
            Assert.True(d.Text("txtProgramFileData").Contains("Receive [OK]"), d.Text("txtProgramFileData") & "|" & String.Join("|", d.Messages))
            SyncLock lSent
                Assert.Equal(New String() {"SV3,1.026,28900 ", "MPY "}, lSent.ToArray())
            End SyncLock
            File.Delete(d.FileToPick)
        End Using
    End Sub

    <Fact>
    Public Sub ReProgram_AfterAFailedSend_SendsOnlyTheNewProgram()
        Using pty As New PtyPair, d As New FormDriver
            pty.UseAsPort(51)
            Dim lSent As New List(Of String)
            pty.Respond(Function(c)
                            SyncLock lSent
                                lSent.Add(c)
                            End SyncLock
                            Return "OK" & vbCr
                        End Function)
            ' A failed send leaves its longer program behind in the working file.
            Dim sWork As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Dorrovel", "Hardware")
            Directory.CreateDirectory(sWork)
            ' Four lines are written in UTF-16, like Hpf's text. Since only the two lines of the
            ' new file are sent, ReProgram must replace this file's text rather than append to it
            ' or merge with it.
            File.WriteAllBytes(Path.Combine(sWork, "ReProgram.txt"), Text.Encoding.Unicode.GetBytes("SV3,1.026,28900 " & vbCrLf & "MPY " & vbCrLf & "WC " & vbCrLf & "MPX "))
            d.SetText("txtSerialNumber", "480-01234")
            d.Ctl(Of ComboBox)("cboSerialPort").Items.Add("COM51")
            d.Ctl(Of ComboBox)("cboSerialPort").SelectedItem = "COM51"
            d.FileToPick = Path.Combine(Path.GetTempPath(), "prober-test-reprogram2.HPF")
            File.WriteAllBytes(d.FileToPick, Hpf("SV3,1.026,28900 " & vbCrLf & "MPY ", "<ENCRYPTION_SECRET>"))
            d.Click("btnReProgram")
            SyncLock lSent
                Assert.Equal(New String() {"SV3,1.026,28900 ", "MPY "}, lSent.ToArray())
            End SyncLock
            File.Delete(d.FileToPick)
        End Using
    End Sub

    <Fact>
    Public Sub CameraOffsets_SetGetAndClear()
        Using d As New FormDriver
            d.SetText("txtSerialNumber", "530-0001")
            Dim asBoxes As String() = {"txtTopCameraX", "txtTopCameraY", "txtMiddleCameraX", "txtMiddleCameraY", "txtBottomCameraX", "txtBottomCameraY", "txtBaseCameraX", "txtBaseCameraY"}
            ' Box i gets (i + 1).5 and its "2" twin gets i + 11; for example txtMiddleCameraY, at
            ' index 3, gets 4.5, and txtBaseCameraY2, at index 7, gets 18.
            For i As Integer = 0 To 7
                d.SetText(asBoxes(i), (i + 1).ToString() & ".5")
                d.SetText(asBoxes(i) & "2", (i + 11).ToString())
            Next
            d.Click("btnSetRegVaues")
            For Each s As String In asBoxes
                ' Emptying every box first means the values Get shows can only come from what Set
                ' stored.
                d.SetText(s, "") : d.SetText(s & "2", "")
            Next
            d.Click("btnGetRegValues")
            Assert.Equal("4.5", d.Text("txtMiddleCameraY"))
            Assert.Equal("18", d.Text("txtBaseCameraY2"))

            ' After Clear, Get fills the middle Y box with 12.5 instead of the stored 4.5 or an
            ' empty text.
            d.Click("btnClearRegValues")
            For Each s As String In asBoxes
                d.SetText(s, "") : d.SetText(s & "2", "")
            Next
            d.Click("btnGetRegValues")
            Assert.Equal("12.5", d.Text("txtMiddleCameraY"))
        End Using
    End Sub
End Class
