' A workstation for the tests: it registers the shared object on a loopback channel as the workstation's
' RemoteCreateServer does and answers the posted commands through DorrovelAppDLL.clsRemote, as the
' workstation's command loop does, over a small board.
Public Class Workstation
    Implements IDisposable

    ''' <summary>
    ''' Chosen by FreePort before the channel binds; the client connects by passing this number as
    ''' its decimal string.
    ''' </summary>
    Public ReadOnly Port As Integer
    ''' <summary>
    ''' Holds one pipe-joined line per command answered. It is written from the poll thread and read
    ''' by the tests.
    ''' </summary>
    Public ReadOnly Received As New List(Of String)
    ''' <summary>
    ''' Cleared by Dispose and checked once per loop pass, so the poll stops after the current
    ''' command plus at most one 5 ms sleep.
    ''' </summary>
    Private m_bRun As Boolean = True
    ''' <summary>
    ''' Stays Nothing when the constructor is called with bPoll False; Dispose checks for that
    ''' before joining.
    ''' </summary>
    Private ReadOnly m_Thread As Threading.Thread
    ''' <summary>
    ''' Shared across instances. The first instance to register a channel also registers the service
    ''' type, and every later instance overwrites this field. Dispose unregisters whichever channel
    ''' is held here when it runs.
    ''' </summary>
    Private Shared s_Channel As System.Runtime.Remoting.Channels.IChannel

    Public Sub New(Optional ByVal bPoll As Boolean = True)
        Port = FreePort()
        Dim props As New Hashtable
        props("port") = Port
        ' The port is part of the name because remoting rejects a second channel registered under
        ' the same name in one application domain.
        props("name") = "DorrovelInvoke" & Port
        Dim chan As New System.Runtime.Remoting.Channels.Tcp.TcpChannel(props, New System.Runtime.Remoting.Channels.BinaryClientFormatterSinkProvider, New System.Runtime.Remoting.Channels.BinaryServerFormatterSinkProvider)
        System.Runtime.Remoting.Channels.ChannelServices.RegisterChannel(chan, False)
        If s_Channel Is Nothing Then
            ' Singleton mode makes one DorrovelRemote object serve every call on the
            ' "DorrovelInvoke" URI, so the client below and any other caller see the same state.
            System.Runtime.Remoting.RemotingConfiguration.RegisterWellKnownServiceType(GetType(DorrovelRemote.DorrovelRemote), "DorrovelInvoke", System.Runtime.Remoting.WellKnownObjectMode.Singleton)
        End If
        s_Channel = chan
        Dim cRemote As New DorrovelAppDLL.clsRemote
        ' The constructor fails the test if the client cannot connect. AppActive is sent before
        ' polling starts.
        Assert.True(cRemote.Connect(Port.ToString))
        cRemote.AppActive()
        If bPoll Then
            ' The thread is marked background so that a workstation left undisposed does not keep
            ' the test process alive.
            m_Thread = New Threading.Thread(Sub() Poll(cRemote))
            m_Thread.IsBackground = True
            m_Thread.Start()
        End If
    End Sub

    Friend Shared Function FreePort() As Integer
        ' Port 0 makes the operating system pick a free loopback port. The listener is stopped
        ' again at once so the channel can bind that port.
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim p As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Return p
    End Function

    Private Sub Poll(ByVal cRemote As DorrovelAppDLL.clsRemote)
        ' These buffers are passed by reference to AppGetSettings and reused on every pass, so
        ' each one holds the last command's value.
        Dim sCommand As String = "", sFilename As String = "", sSequence As String = "", sComponent As String = "", sPin As String = ""
        Dim sApplyToAll As String = "", sBaseline As String = "", sAllComponents As String = "", sOverwrite As String = "", sFolder As String = ""
        Dim lLevel, lInclude, lRingLight, lBackLight As Integer
        Dim dX, dY As Double
        Dim bPinDown, bPinDownAll, b5, b3, b15, bN15, bC5, bC3, bC15, bNoLoad As Boolean
        Do While m_bRun
            If cRemote.AppCommandWating Then
                If cRemote.AppGetSettings(sCommand, sFilename, sSequence, sComponent, sPin, sApplyToAll, sBaseline, sAllComponents, sOverwrite, sFolder, lLevel, dX, dY, bPinDown, bPinDownAll,
                                          lInclude, b5, b3, b15, lRingLight, lBackLight, bN15, bC5, bC3, bC15, bNoLoad) Then
                    ' Records 18 of the fields, in this order, using each value's ToString.
                    ' Booleans appear as True or False, and doubles use the current culture. The
                    ' pin-down-all flag, the voltage flags and the C flags are not recorded.
                    Received.Add(String.Join("|", sCommand, sFilename, sSequence, sComponent, sPin, sApplyToAll, sBaseline, sAllComponents, sOverwrite, sFolder, lLevel, dX, dY, bPinDown, lInclude, lRingLight, lBackLight, bNoLoad))
                    Select Case sCommand
                        Case "GetSequences"
                            ' Two sequence names separated by a tab.
                            cRemote.AppSequences("SEQ1" & vbTab & "SEQ2")
                        Case "ScanSequence"
                            cRemote.AppScan(3)
                        Case "ScanPin"
                            ' 400 zero bytes except index 201. The same array and count 2 go to
                            ' both signature calls.
                            Dim ba(399) As Byte
                            ba(201) = 7
                            cRemote.AppScan(1)
                            cRemote.AppPinSignatures(ba, 2)
                            cRemote.AppReferencePinSignatures(ba, 2)
                        Case "GetExternalPinSignatures"
                            ' ia is passed for two parameters and dv for seven; the count given is
                            ' 2.
                            Dim da As Double() = {1, 2, 3, 4, 5, 6, 7, 8, 0}, ia As Integer() = {2, 2, 0}, dv As Double() = {10, 10, 0}
                            cRemote.AppExternalPinSignatures(da, ia, ia, dv, dv, dv, dv, New Boolean() {True, True, False}, dv, dv, dv, Nothing, 2)
                        Case "GetFailedComponents"
                            ' Two tab-separated names, matched by position with the two values in
                            ' each array.
                            cRemote.AppFailedComponentNets("R1" & vbTab & "C2", New Double() {1.5, 2.5}, New Double() {0.1, 0.2})
                        Case "GetStoredAlignPoint"
                            cRemote.AppStoredAlignPoint(12.5, -3.25)
                        Case "CameraPicture", "CurrentCameraPicture"
                            Using bmp As New Drawing.Bitmap(8, 8)
                                ' The image is written to the path received in sOverwrite.
                                bmp.Save(sOverwrite, Drawing.Imaging.ImageFormat.Bmp)
                            End Using
                        Case "CloseWorkstation"
                            ' Leaves the loop without AppCommandDone and goes straight to
                            ' AppInactive.
                            Exit Do
                    End Select
                    ' Every command other than "Unknown" is reported as succeeded, including names
                    ' that no Case above handles.
                    cRemote.AppCommandDone(sCommand <> "Unknown", 0)
                End If
            End If
            Threading.Thread.Sleep(5)
        Loop
        cRemote.AppInactive()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_bRun = False
        If m_Thread IsNot Nothing Then m_Thread.Join(2000)
        ' Runs even if the poll thread has not ended within the 2 s join.
        System.Runtime.Remoting.Channels.ChannelServices.UnregisterChannel(s_Channel)
    End Sub
End Class
