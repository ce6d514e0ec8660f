''' <summary>
''' Two linked pseudo-terminals made by socat: the program under test opens Device (through the
''' DORROVEL_COM&lt;n&gt; setting), and the test plays the prober on Peer.
''' </summary>
Public Class PtyPair
    Implements IDisposable

    ''' <summary>
    ''' Path of the link socat makes to the first pseudo-terminal; the program under test opens this
    ''' path once UseAsPort has put it in the environment.
    ''' </summary>
    Public ReadOnly Device As String
    ''' <summary>
    ''' Descriptor from libc open on the peer link; a negative value means the open failed, and
    ''' Dispose closes it only when it is zero or above.
    ''' </summary>
    Private ReadOnly miPeer As Integer
    Private ReadOnly mSocat As Process
    Private ReadOnly msDir As String
    ''' <summary>
    ''' Set by Dispose and polled by the Respond thread, whose loop ends once it turns True.
    ''' </summary>
    Private mbClosed As Boolean

    Public Sub New()
        ' A fresh folder per pair keeps the two link names from clashing with another pair's;
        ' Dispose deletes the folder with everything in it.
        msDir = Path.Combine(Path.GetTempPath(), "pty-pair-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(msDir)
        Device = Path.Combine(msDir, "device")
        Dim sPeer As String = Path.Combine(msDir, "peer")
        ' socat joins two pseudo-terminals in raw mode without echo, so bytes pass unchanged and
        ' nothing written comes back to its writer.
        Dim psi As New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & Device & " pty,raw,echo=0,link=" & sPeer)
        psi.UseShellExecute = False
        mSocat = Process.Start(psi)
        ' Waits at most 5 seconds for socat to create both links; if they never appear the loop
        ' still ends, and the open below fails instead.
        Dim dtEnd As DateTime = DateTime.Now.AddSeconds(5)
        Do While Not (File.Exists(Device) And File.Exists(sPeer)) And DateTime.Now < dtEnd
            Threading.Thread.Sleep(20)
        Loop
        miPeer = open(sPeer, &H2 Or &H100 Or &H800)
        If miPeer < 0 Then
            ' The caller never gets this object when the constructor throws, so Dispose runs here
            ' to stop socat and remove the folder.
            Dispose()
            Throw New IOException("peer pseudo-terminal did not open (is socat installed?)")
        End If
    End Sub

    ''' <summary>
    ''' The peer is driven through libc on a raw descriptor rather than through a .NET stream.
    ''' </summary>
    <Runtime.InteropServices.DllImport("libc")>
    Private Shared Function open(ByVal sPath As String, ByVal iFlags As Integer) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libc")>
    Private Shared Function read(ByVal iFd As Integer, ByVal ab As Byte(), ByVal n As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libc")>
    Private Shared Function write(ByVal iFd As Integer, ByVal ab As Byte(), ByVal n As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libc")>
    Private Shared Function close(ByVal iFd As Integer) As Integer
    End Function

    ''' <summary>The prober side sends text.</summary>
    Public Sub PeerWrite(ByVal sText As String)
        ' Uses the same code page as PeerAvailable, so text the test writes and text it reads back
        ' are decoded the same way.
        Dim ab As Byte() = Text.Encoding.GetEncoding(28591).GetBytes(sText)
        write(miPeer, ab, New IntPtr(ab.Length))
    End Sub

    Private Function PeerAvailable() As String
        Dim ab(4095) As Byte
        ' Takes at most 4096 bytes per call; a count of zero or below, whether nothing was waiting
        ' or the read failed, gives an empty string.
        Dim n As Integer = read(miPeer, ab, New IntPtr(ab.Length)).ToInt32()
        If n <= 0 Then Return ""
        Return Text.Encoding.GetEncoding(28591).GetString(ab, 0, n)
    End Function

    ''' <summary>Points port n of the serial library at Device.</summary>
    Public Sub UseAsPort(ByVal iPort As Integer)
        Environment.SetEnvironmentVariable("DORROVEL_COM" & iPort, Device)
    End Sub

    ''' <summary>Everything the peer received within iMilliseconds.</summary>
    Public Function PeerRead(ByVal iMilliseconds As Integer) As String
        Dim sb As New Text.StringBuilder
        Dim dtEnd As DateTime = DateTime.Now.AddMilliseconds(iMilliseconds)
        ' Keeps polling until the deadline even after data arrives, so PeerRead(300) always takes
        ' about 300 ms and returns everything gathered in that time.
        Do While DateTime.Now < dtEnd
            Dim sIn As String = PeerAvailable()
            If sIn <> "" Then sb.Append(sIn) Else Threading.Thread.Sleep(5)
        Loop
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Answers each command that ends with a space (the protocol's terminator) on a background
    ''' thread, with the reply the function gives for it (Nothing: no reply).
    ''' </summary>
    Public Sub Respond(ByVal fAnswer As Func(Of String, String))
        Dim t As New Threading.Thread(Sub()
                                Dim sPending As String = ""
                                Try
                                    Do While Not mbClosed
                                        Dim sIn As String = PeerAvailable()
                                        If sIn <> "" Then
                                            sPending &= sIn
                                            ' Either a space or a carriage return ends a command,
                                            ' and the command keeps its terminator; for example
                                            ' "EN PX" gives the command "EN " and keeps "PX" until
                                            ' more bytes arrive.
                                            Dim i As Integer = sPending.IndexOfAny(New Char() {" "c, ChrW(13)})
                                            Do While i >= 0
                                                Dim sCommand As String = sPending.Substring(0, i + 1)
                                                sPending = sPending.Substring(i + 1)
                                                Dim sReply As String = fAnswer(sCommand)
                                                If sReply IsNot Nothing Then PeerWrite(sReply)
                                                ' Searches the remainder again, so several commands
                                                ' that arrive in one read each get their own answer,
                                                ' in order.
                                                i = sPending.IndexOfAny(New Char() {" "c, ChrW(13)})
                                            Loop
                                        Else
                                            Threading.Thread.Sleep(2)
                                        End If
                                    Loop
                                Catch
                                End Try
                            End Sub)
        ' A background thread does not keep the test process running if Dispose is never called.
        t.IsBackground = True
        t.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Raises the flag first and waits 20 ms so the Respond loop can see it before the
        ' descriptor it reads is closed.
        mbClosed = True
        Threading.Thread.Sleep(20)
        If miPeer >= 0 Then close(miPeer)
        Try
            ' Failures while stopping socat are swallowed so the folder is still removed.
            If Not mSocat.HasExited Then mSocat.Kill()
            mSocat.WaitForExit(2000)
        Catch
        End Try
        Try
            Directory.Delete(msDir, True)
        Catch
        End Try
    End Sub
End Class
