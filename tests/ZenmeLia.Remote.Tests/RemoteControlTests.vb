' 013's own remote side (frmDorrovel in Control mode: RemoteCreateServer and the command loop that
' frmDorrovel_VisibleChanged runs) answering 021's client, DorrovelClientDLL.clsRemote, over loopback.
Public Class RemoteControlTests

    Private Shared ReadOnly s_Activation As Type = GetType(ClsDefaults).Assembly.GetType("ZenmeLia.Activation")

    Private Shared Sub SetRemoteControlFeature(ByVal bOn As Boolean)
        s_Activation.GetField("bRemoteControl", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, bOn)
    End Sub

    ''' <summary>Whether the main window had closed when its command loop ended.</summary>
    Private Shared WindowClosed As Boolean

    Private Shared Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim p As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Return p
    End Function

    ''' <summary>While set, a message box of the workstation with a Yes button is answered with Yes.</summary>
    Friend Shared AnswerYes As Boolean

    ''' <summary>
    ''' Starts the main window behind activation (with the remote-control feature, as a licence that
    ''' holds it leaves it) on a free port, and shows it: its command loop runs on this thread until
    ''' the workstation is closed. The client runs the job from another thread and then closes the
    ''' workstation. Message boxes that the workstation shows are answered with OK (or Yes, see AnswerYes).
    ''' </summary>
    Friend Shared Sub RunWorkstation(ByVal job As Action(Of DorrovelClientDLL.clsRemote), Optional ByVal bCloseAfterJob As Boolean = True, Optional ByVal connect As Action(Of Form) = Nothing)
        ' A Windows Forms timer ticks on this thread while main.Show runs the command loop here,
        ' so every 200 ms it answers any message box the workstation has opened.
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    ' The matching forms are copied with ToList first, because
                                    ' closing a box changes Application.OpenForms while it is
                                    ' being enumerated.
                                    For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                        Dim yes As Button = box.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = "Yes")
                                        ' A box is answered Yes only while AnswerYes is set and it
                                        ' has a button whose text is exactly "Yes"; any other box
                                        ' is simply closed.
                                        If AnswerYes AndAlso yes IsNot Nothing Then yes.PerformClick() Else box.Close()
                                    Next
                                End Sub
        answer.Start()
        ' The remote-control feature is switched on only after g_RemotePort holds the free port,
        ' so the main window is started, connected and hidden with the feature off.
        SetRemoteControlFeature(False)
        Dim main As Form = StartMainWindow(True)
        If connect IsNot Nothing Then connect(main)
        ' Hiding the window means the later Show changes its visibility again, and per the header
        ' comment frmDorrovel_VisibleChanged is where the command loop starts.
        main.Hide()
        Pump(200)
        Dim iPort As Integer = FreePort()
        SetGlobal("g_RemotePort", iPort.ToString)
        SetRemoteControlFeature(True)

        ' An exception on the worker thread would not reach the test runner, so it is stored here
        ' and rethrown on the test thread once the worker has been joined.
        Dim failure As Exception = Nothing
        Dim client As New DorrovelClientDLL.clsRemote
        client.Timeout = 20000
        Dim worker As New Threading.Thread(
            Sub()
                Try
                    Dim dtEnd As Date = Now.AddSeconds(20)
                    ' The server exists only once main.Show has run, so the worker retries
                    ' connecting every 100 ms, for up to 20 seconds, until the workstation also
                    ' reports itself active.
                    Do Until client.Connect("localhost", iPort.ToString) AndAlso client.IsWorkstationActive()
                        If Now > dtEnd Then Throw New TimeoutException("the workstation did not become active")
                        Threading.Thread.Sleep(100)
                    Loop
                    job(client)
                Catch ex As Exception
                    failure = ex
                Finally
                    ' With bCloseAfterJob False the job closes the workstation itself; after a
                    ' failure it is closed anyway, so that the command loop ends.
                    If bCloseAfterJob OrElse failure IsNot Nothing Then
                        If client.IsWorkstationActive() Then client.CloseWorkstation()
                    End If
                    ' Never leave the command loop running: the test would hang in Show.
                    main.GetType().GetField("bRemoteActive", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(main, False)
                End Try
            End Sub)
        ' As a background thread, a worker still stuck after the 30-second Join does not keep the
        ' test process alive.
        worker.IsBackground = True

        Try
            worker.Start()
            main.Show()
            ' This is read as soon as Show returns, before the Finally block closes the window, so
            ' it records whether the remote side alone closed it.
            WindowClosed = main.IsDisposed OrElse Not main.Visible
            Assert.True(worker.Join(30000))
        Finally
            answer.Stop()
            answer.Dispose()
            SetRemoteControlFeature(False)
            ' The remoting channel is unregistered so that the next test can register a channel
            ' named DorrovelInvoke again, since a second registration under the same name throws.
            Dim chan = System.Runtime.Remoting.Channels.ChannelServices.GetChannel("DorrovelInvoke")
            If chan IsNot Nothing Then System.Runtime.Remoting.Channels.ChannelServices.UnregisterChannel(chan)
            If Not main.IsDisposed Then CloseMainWindow(main)
            ' Other tests find the main window through g_Dorrovel, so it is cleared once this
            ' window has been closed.
            SetGlobal("g_Dorrovel", Nothing)
        End Try
        If failure IsNot Nothing Then Throw New Exception("client: " & failure.Message, failure)
    End Sub

    <Fact>
    Public Sub ConnectAndDisconnect_SeeTheWorkstationActive()
        ' The job disconnects and reconnects on the same client, reading the port back from
        ' g_RemotePort, where RunWorkstation stored it.
        RunWorkstation(Sub(client)
                           Assert.True(client.IsWorkstationActive())
                           Assert.True(client.Disconnect())
                           Assert.False(client.IsWorkstationActive())
                           Assert.True(client.Connect("localhost", CStr(GetGlobal("g_RemotePort"))))
                           Assert.True(client.IsWorkstationActive())
                       End Sub)
    End Sub

    ''' <summary>Started minimized (/Control, 021's default), the command loop outlives the size change of minimizing.</summary>
    <Fact>
    Public Sub Minimized_TheCommandLoopAnswers()
        Dim sBoard As String = MakeBoard()
        ' g_Minimize is reset in Finally, so the tests that run after this one start the window
        ' normally.
        SetGlobal("g_Minimize", True)
        Try
            RunWorkstation(Sub(client) Assert.True(client.OpenFile(sBoard)))
        Finally
            SetGlobal("g_Minimize", False)
        End Try
    End Sub

    <Fact>
    Public Sub OpenFile_LoadsTheBoardAndGetFileLoadedNamesIt()
        Dim sBoard As String = MakeBoard()
        RunWorkstation(Sub(client)
                           Assert.True(client.OpenFile(sBoard))
                           Dim sLoaded As String = ""
                           Assert.True(client.GetFileLoaded(sLoaded))
                           Assert.Equal(sBoard, sLoaded)
                       End Sub)
    End Sub

    <Fact>
    Public Sub SequencesComponentsAndPins_AreListedAndSelected()
        Dim sBoard As String = MakeBoard()
        RunWorkstation(Sub(client)
                           Assert.True(client.OpenFile(sBoard))
                           Dim sSequences As String = ""
                           Assert.True(client.GetSequences(sSequences))
                           Assert.Contains("SEQ-1", sSequences)
                           Assert.Contains("SEQ-2", sSequences)
                           Assert.True(client.SelectSequence("SEQ-2"))
                           Dim sComponents As String = ""
                           Assert.True(client.GetComponents(sComponents))
                           Assert.Contains("U21", sComponents)
                           ' Once SEQ-2 is selected, only that sequence's components are listed,
                           ' so U21 appears and U11 does not.
                           Assert.DoesNotContain("U11", sComponents)
                           Assert.True(client.SelectComponentNet("U22"))
                           Dim iPins As Integer
                           Assert.True(client.GetComponentPins(iPins))
                           ' U22 has two pins on the board that MakeBoard creates, and one of them
                           ' is named U22-2.
                           Assert.Equal(2, iPins)
                           Dim sPins As String = ""
                           Assert.True(client.GetPinNames(sPins))
                           Assert.Contains("U22-2", sPins)
                           Assert.True(client.SelectPin("2"))
                           ' An unknown component answers False without ending the connection.
                           Assert.False(client.SelectComponentNet("NOPE"))
                       End Sub)
    End Sub

    <Fact>
    Public Sub ProberCommand_WithoutAProber_AnswersFalseAndTheLoopGoesOn()
        RunWorkstation(Sub(client)
                           Assert.False(client.ProberInitHome())
                           Assert.True(client.IsWorkstationActive())
                       End Sub)
    End Sub

    <Fact>
    Public Sub CloseWorkstation_EndsTheLoopAndClosesTheMainWindow()
        ' The worker sets bClosed and the test reads it after RunWorkstation has joined that
        ' worker; bCloseAfterJob is False because the job closes the workstation itself.
        Dim bClosed As Boolean
        RunWorkstation(Sub(client)
                           bClosed = client.CloseWorkstation()
                           Assert.False(client.IsWorkstationActive())
                       End Sub, bCloseAfterJob:=False)
        Assert.True(bClosed)
        Assert.True(WindowClosed)
    End Sub

    ''' <summary>The workstation's port answers on this machine only: a client at the machine's network address is not let in.</summary>
    <Fact>
    Public Sub RemotePort_TakesNoClientAtTheNetworkAddress()
        ' The address used is the first IPv4 unicast address that is not loopback; First throws if
        ' the machine has none.
        Dim sAddress As String = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces().SelectMany(Function(n) n.GetIPProperties().UnicastAddresses).Select(Function(a) a.Address).First(Function(a) a.AddressFamily = Net.Sockets.AddressFamily.InterNetwork AndAlso Not Net.IPAddress.IsLoopback(a)).ToString()
        RunWorkstation(Sub(client)
                           ' A separate client makes the rejected attempt, so the job's own
                           ' connection stays up and can then confirm that the workstation is
                           ' still active.
                           Assert.False(New DorrovelClientDLL.clsRemote().Connect(sAddress, CStr(GetGlobal("g_RemotePort"))))
                           Assert.True(client.IsWorkstationActive())
                       End Sub)
    End Sub
End Class
