' Each job group of the remote-control sample, run through its own form's handlers against a workstation
' on this machine.
Public Class FormRemoteTests
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Private Shared Sub Click(ByVal frm As SolroRex.FormRemote, ByVal sHandler As String)
        frm.GetType().GetMethod(sHandler, Flags).Invoke(frm, New Object() {frm, EventArgs.Empty})
    End Sub

    Private Shared Function Ctl(Of T)(ByVal frm As SolroRex.FormRemote, ByVal sName As String) As T
        Return CType(frm.GetType().GetProperty(sName, Flags).GetValue(frm, Nothing), T)
    End Function

    Private Shared Function Connected(ByVal ws As Workstation) As SolroRex.FormRemote
        Dim frm As New SolroRex.FormRemote
        Ctl(Of TextBox)(frm, "txtIPAddress").Text = "localhost"
        Ctl(Of TextBox)(frm, "txtPort").Text = ws.Port.ToString
        Click(frm, "btnConnect_Click")
        Assert.True(Ctl(Of CheckBox)(frm, "chkConnect").Checked)
        Return frm
    End Function

    <Fact>
    Public Sub SetupJobs_OpenFileAndSelectSequence_ReachTheWorkstation()
        Using ws As New Workstation
            Using frm = Connected(ws)
                Ctl(Of TextBox)(frm, "txtFilePath").Text = "/tmp/board.hwdb"
                Click(frm, "btnOpenFile_Click")
                Assert.True(Ctl(Of CheckBox)(frm, "chkOpenFile").Checked)
                Click(frm, "btnGetSequences_Click")
                Dim cbo = Ctl(Of ComboBox)(frm, "cboSequences")
                Assert.Equal(2, cbo.Items.Count)
                cbo.Text = "SEQ2"
                Click(frm, "btnSelectSequence_Click")
                Click(frm, "btnDisconnect_Click")
                Assert.True(Ctl(Of CheckBox)(frm, "chkDisconnect").Checked)
                Assert.StartsWith("OpenFile|/tmp/board.hwdb|", ws.Received(0))
                Assert.StartsWith("SelectSequence||SEQ2|", ws.Received(2))
                Assert.StartsWith("Close|", ws.Received(3))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ScanJobs_ReturnFailCountSignaturesAndFailedComponents()
        Using ws As New Workstation
            Using frm = Connected(ws)
                Ctl(Of TextBox)(frm, "txtSerialNumber").Text = "SN42"
                Ctl(Of TextBox)(frm, "txtOperator").Text = "Op"
                Click(frm, "btnScanSequence_Click")
                Assert.True(Ctl(Of CheckBox)(frm, "chkScanSequence").Checked)
                Assert.Equal("3", Ctl(Of TextBox)(frm, "txtFailed").Text)
                Click(frm, "btnScanPin_Click")
                Assert.Equal("2", Ctl(Of TextBox)(frm, "txtPinRanges").Text)
                Assert.Equal(400, Ctl(Of ComboBox)(frm, "cboPinData").Items.Count)
                Assert.Equal("7", Ctl(Of ComboBox)(frm, "cboPinData").Items(201))
                Click(frm, "btnGetFailedComponents_Click")
                Assert.Equal(2, Ctl(Of ComboBox)(frm, "cboFailedComponents").Items.Count)
                Assert.StartsWith("ScanSequence|||||SN42|Op|", ws.Received(0))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ProberAndCameraJobs_CarryTheirSettings()
        Using ws As New Workstation
            Using frm = Connected(ws)
                Dim client As New DorrovelClientDLL.clsRemote
                Assert.True(client.Connect("localhost", ws.Port.ToString))
                Dim dX, dY As Double
                Assert.True(client.GetStoredAlignPoint(1, dX, dY, "/tmp/stored.bmp"))
                Assert.Equal(12.5, dX)
                Assert.Equal(-3.25, dY)
                Assert.True(client.MoveXYDistance(1.5, -2, True))
                Assert.True(client.RingLightControl(40, 60))
                Dim sImage As String = IO.Path.Combine(IO.Path.GetTempPath(), "remote-test.bmp")
                Ctl(Of TextBox)(frm, "txtImagePath").Text = sImage
                Ctl(Of TextBox)(frm, "txtImageType").Text = "BMP"
                Ctl(Of TextBox)(frm, "txtCameraNumber").Text = "2"
                Click(frm, "btnCameraImage_Click")
                Assert.True(Ctl(Of CheckBox)(frm, "chkCameraImage").Checked)
                Assert.True(IO.File.Exists(sImage))
                Assert.Equal("MoveXYDistance||||||||||0|1.5|-2|True|0|0|0|False", ws.Received(1))
                Assert.EndsWith("|40|60|False", ws.Received(2))
                Assert.Contains("|2|0|0|False", ws.Received(3))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CloseWorkstation_EndsItsCommandLoop()
        Using ws As New Workstation
            Using frm = Connected(ws)
                Click(frm, "btnStopWorkstation_Click")
                Assert.True(Ctl(Of CheckBox)(frm, "chkStopWorkstation").Checked)
                Dim client As New DorrovelClientDLL.clsRemote
                client.Connect("localhost", ws.Port.ToString)
                Assert.False(client.IsWorkstationActive())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ACommandThatNobodyAnswers_TimesOut()
        Using ws As New Workstation(bPoll:=False)
            Dim client As New DorrovelClientDLL.clsRemote
            client.Timeout = 300
            Assert.True(client.Connect("localhost", ws.Port.ToString))
            Assert.True(client.IsWorkstationActive())
            Dim sw = Diagnostics.Stopwatch.StartNew()
            Assert.False(client.OpenFile("/tmp/x.hwdb"))
            Assert.InRange(sw.ElapsedMilliseconds, 250, 5000)
        End Using
    End Sub

    <Fact>
    Public Sub Connect_WhereNoWorkstationListens_Fails()
        Using frm As New SolroRex.FormRemote
            Ctl(Of TextBox)(frm, "txtIPAddress").Text = "localhost"
            Ctl(Of TextBox)(frm, "txtPort").Text = Workstation.FreePort().ToString
            Click(frm, "btnConnect_Click")
            Assert.False(Ctl(Of CheckBox)(frm, "chkConnect").Checked)
        End Using
    End Sub

    <Fact>
    Public Sub AlignUpdateImage_ShowsThePictureTheWorkstationTook()
        Dim sBoards As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Dorrovel", "Boards")
        IO.Directory.CreateDirectory(sBoards)
        IO.File.Delete(IO.Path.Combine(sBoards, "RemoteAlignCurrentImage.bmp"))
        Using ws As New Workstation
            Using frm = Connected(ws)
                Click(frm, "FormRemote_Load")
                Click(frm, "btnAlignUpdateImage_Click")
                Assert.Equal(8, Ctl(Of PictureBox)(frm, "picImage").Image.Width)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A capture that writes no file (the workstation has closed) leaves no image in the box, not the bitmap
    ''' that ClearImage disposed, which throws on the next repaint.
    ''' </summary>
    <Fact>
    Public Sub AlignUpdateImage_AfterAFailedCapture_ShowsNoImage()
        Dim sBoards As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Dorrovel", "Boards")
        IO.Directory.CreateDirectory(sBoards)
        IO.File.Delete(IO.Path.Combine(sBoards, "RemoteAlignCurrentImage.bmp"))
        Using ws As New Workstation
            Using frm = Connected(ws)
                Click(frm, "FormRemote_Load")
                Click(frm, "btnAlignUpdateImage_Click")
                Assert.Equal(8, Ctl(Of PictureBox)(frm, "picImage").Image.Width)
                Click(frm, "btnStopWorkstation_Click")
                Click(frm, "btnAlignUpdateImage_Click")
                Assert.Null(Ctl(Of PictureBox)(frm, "picImage").Image)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Start Workstation runs the program in the install folder (here this sample itself, in ZenmeLia.exe's place
    ''' beside its libraries, named in a machine registry of the test's own); started from a wrong path it ends at
    ''' once, not finding its libraries.
    ''' </summary>
    <Fact>
    Public Sub StartWorkstation_RunsTheProgramInTheInstallFolder()
        Dim sDir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        For Each sFile As String In {".exe", ".exe.config"}
            IO.File.Copy(IO.Path.Combine(sDir, "SolroRex" & sFile), IO.Path.Combine(sDir, "ZenmeLia" & sFile), True)
        Next
        Dim sRegistry As String = Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH")
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", IO.Path.Combine(IO.Path.GetTempPath(), "remote-registry-" & Workstation.FreePort()))
        Try
            Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\Dorrovel, Inc.\Dorrovel Workstation 4.3\").SetValue("InstallDir", sDir)
            Using ws As New Workstation
                Using frm = Connected(ws)
                    Click(frm, "btnStartWorkstation_Click")
                    Assert.True(Ctl(Of CheckBox)(frm, "chkStartWorkstation").Checked)
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", sRegistry)
        End Try
        Threading.Thread.Sleep(4000)
        Dim started = IO.Directory.GetDirectories("/proc").Where(Function(d)
                                                                     Try
                                                                         Return IO.File.ReadAllText(d & "/cmdline").Contains(sDir & "/ZenmeLia.exe")
                                                                     Catch
                                                                         Return False
                                                                     End Try
                                                                 End Function).ToList()
        For Each d As String In started
            Diagnostics.Process.GetProcessById(CInt(IO.Path.GetFileName(d))).Kill()
        Next
        Assert.NotEmpty(started)
    End Sub

    ''' <summary>
    ''' A workstation program that ends at once (here this sample alone in a folder, without its libraries) never
    ''' becomes active: Start Workstation gives up after the client's timeout and leaves its box cleared.
    ''' </summary>
    <Fact>
    Public Sub StartWorkstation_ThatNeverBecomesActive_GivesUp()
        Dim sDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "remote-install-" & Workstation.FreePort())
        IO.Directory.CreateDirectory(sDir)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SolroRex.exe"), IO.Path.Combine(sDir, "ZenmeLia.exe"), True)
        Dim sRegistry As String = Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH")
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", IO.Path.Combine(IO.Path.GetTempPath(), "remote-registry-" & Workstation.FreePort()))
        Try
            Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\Dorrovel, Inc.\Dorrovel Workstation 4.3\").SetValue("InstallDir", sDir)
            Dim bChecked As Boolean = True
            Dim start As New Threading.Thread(Sub()
                                                  Using frm As New SolroRex.FormRemote
                                                      Ctl(Of TextBox)(frm, "txtIPAddress").Text = "localhost"
                                                      Ctl(Of TextBox)(frm, "txtPort").Text = Workstation.FreePort().ToString
                                                      Click(frm, "btnConnect_Click")
                                                      CType(frm.GetType().GetField("ClientDLL", Flags).GetValue(frm), DorrovelClientDLL.clsRemote).Timeout = 300
                                                      Click(frm, "btnStartWorkstation_Click")
                                                      bChecked = Ctl(Of CheckBox)(frm, "chkStartWorkstation").Checked
                                                  End Using
                                              End Sub)
            start.IsBackground = True
            start.Start()
            Assert.True(start.Join(20000))
            Assert.False(bChecked)
        Finally
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", sRegistry)
        End Try
    End Sub

    <Fact>
    Public Sub NoWorkstation_CommandsFailAtOnce()
        Dim client As New DorrovelClientDLL.clsRemote
        Assert.False(client.ProberInitHome())
        Assert.False(client.IsWorkstationActive())
    End Sub

    <Fact>
    Public Sub GetNFSASignatures_ListsTheValuesOfEveryRange()
        Using ws As New Workstation
            Using frm = Connected(ws)
                Click(frm, "btnGetNFSASignatures_Click")
                Assert.Equal("2", Ctl(Of TextBox)(frm, "txtPinRanges").Text)
                Dim cbo = Ctl(Of ComboBox)(frm, "cboPinData")
                Assert.Equal(8, cbo.Items.Count)
                Assert.Equal("5", cbo.Items(4))
                Assert.Equal("8", cbo.Items(7))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A linear waveform (voltage as X) of five points, answered by a command loop of the test's own, is listed
    ''' and drawn on the signature box.
    ''' </summary>
    <Fact>
    Public Sub GetNFSASignatures_DrawsALinearWaveform()
        Using ws As New Workstation(bPoll:=False)
            Dim cRemote As New DorrovelAppDLL.clsRemote
            Assert.True(cRemote.Connect(ws.Port.ToString))
            Dim answer As New Threading.Thread(Sub()
                                                   Try
                                                       Dim s As String = "", l As Integer, d As Double, b As Boolean
                                                       Do Until cRemote.AppGetSettings(s, s, s, s, s, s, s, s, s, s, l, d, d, b, b, l, b, b, b, l, l, b, b, b, b, b)
                                                           Threading.Thread.Sleep(5)
                                                       Loop
                                                       ' X from -5 V to 5 V, then Y from -1 to 1, and the workstation's trailing 0.
                                                       Dim da As Double() = {-5, -2.5, 0, 2.5, 5, -1, -0.5, 0, 0.5, 1, 0}, dv As Double() = {0, 0}
                                                       cRemote.AppExternalPinSignatures(da, New Integer() {5, 0}, New Integer() {5, 0}, New Double() {-5, 0}, New Double() {5, 0}, New Double() {-1, 0},
                                                                                        New Double() {1, 0}, New Boolean() {False, False}, dv, dv, dv, Nothing, 1)
                                                       cRemote.AppCommandDone(True, 0)
                                                   Catch ex As Exception
                                                   End Try
                                               End Sub)
            answer.IsBackground = True
            answer.Start()
            Using frm = Connected(ws)
                Click(frm, "btnGetNFSASignatures_Click")
                Assert.True(Ctl(Of CheckBox)(frm, "chkGetNFSASignatures").Checked)
                Assert.Equal(10, Ctl(Of ComboBox)(frm, "cboPinData").Items.Count)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A setting stored with and without a subkey reads back with the same arguments.
    ''' </summary>
    <Fact>
    Public Sub RegistrySetting_ReadsBackWhatWasStored()
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software").Close()
        Dim modRegistry As Type = GetType(SolroRex.FormRemote).Assembly.GetType("SolroRex.ModRegistry")
        Dim sName As String = "Port" & Workstation.FreePort()
        Assert.Equal(0, modRegistry.GetMethod("SetRegKey").Invoke(Nothing, New Object() {sName, "5000", "Net"}))
        Assert.Equal("5000", modRegistry.GetMethod("GetRegKey").Invoke(Nothing, New Object() {sName, "1", "Net"}))
        Assert.Equal(0, modRegistry.GetMethod("SetRegKey").Invoke(Nothing, New Object() {sName, "6000", ""}))
        Assert.Equal("6000", modRegistry.GetMethod("GetRegKey").Invoke(Nothing, New Object() {sName, "1", ""}))
    End Sub
End Class
