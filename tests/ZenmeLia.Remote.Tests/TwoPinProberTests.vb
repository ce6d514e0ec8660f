' 013 on the two-pin prober (Access HF, hardware option prober entry 9) with the device stand-ins of ProberJobTests:
' the USB controller stand-in as an Access HF with the camera offset post fitted, the camera stand-in's frames
' showing the post at their centre.
Public Class TwoPinProberTests

    ''' <summary>
    ''' The post as the controller stand-in's OffsetPost setting places it: the stage's X and Y with the probes'
    ''' rotation centre over it, its diameter and top, the spacing at which the probes touch and their tips' distance.
    ''' </summary>
    Friend Const OffsetPost As String = "425300,40300,1575,-42000,-23150,1143"

    ''' <summary>
    ''' Runs the job against 013 connected to the Access HF with the post fitted, its camera's frames the post's picture
    ''' (bin\AutoOffset\OffsetPost1.bmp) at their centre. The HF's settling delay of half a second before each position
    ''' query is left out, so that Auto Offset's few hundred touches take a minute instead of a quarter of an hour.
    ''' </summary>
    Friend Shared Sub RunWithTwoPinProber(ByVal job As Action(Of DorrovelClientDLL.clsRemote))
        Dim t As Type = Type.GetType("ProberControllerDevice, LibUsbDotNet")
        Dim settings As Dictionary(Of String, String) = CType(t.GetField("msSettings", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(t.GetProperty("Attached", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)), Dictionary(Of String, String))
        Dim sFrames As String = IO.Path.Combine(IO.Path.GetTempPath(), "two-pin-frames")
        IO.Directory.CreateDirectory(sFrames)
        ' Auto Offset reads the template beside the running program, here the test host (shared by parallel runs): the
        ' build's copy is put there when it is not, renamed into place whole, and stays as a program's data file does.
        Dim sShipped As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ClsDefaults).Assembly.Location), "AutoOffset", "OffsetPost1.bmp")
        Dim sTemplate As String = IO.Path.Combine(Application.StartupPath, "AutoOffset", "OffsetPost1.bmp")
        If Not IO.File.Exists(sTemplate) OrElse Not IO.File.ReadAllBytes(sTemplate).SequenceEqual(IO.File.ReadAllBytes(sShipped)) Then
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sTemplate))
            Dim sPart As String = sTemplate & "." & Process.GetCurrentProcess().Id
            IO.File.Copy(sShipped, sPart, True)
            IO.File.Delete(sTemplate)
            Try
                IO.File.Move(sPart, sTemplate)
            Catch ex As IO.IOException
                IO.File.Delete(sPart)
            End Try
        End If
        Using post As New Drawing.Bitmap(sShipped), frame As New Drawing.Bitmap(1280, 960), g As Drawing.Graphics = Drawing.Graphics.FromImage(frame)
            g.Clear(post.GetPixel(0, 0))
            g.DrawImageUnscaled(post, 640 - post.Width \ 2, 480 - post.Height \ 2)
            frame.Save(IO.Path.Combine(sFrames, "post.png"), Drawing.Imaging.ImageFormat.Png)
        End Using
        Dim sModel As String = settings("Model")
        Try
            settings("Model") = "Access HF"
            settings("OffsetPost") = OffsetPost
            Environment.SetEnvironmentVariable("DORROVELCAMERA_FRAMES", sFrames)
            ProberJobTests.ProberEntry = "9"
            ProberJobTests.RunWithHardware(Sub(client)
                                               GetType(TaltaRio.Prober).GetField("miQueryDelay", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(GetGlobal("g_Prober"), 0)
                                               job(client)
                                           End Sub)
        Finally
            ProberJobTests.ProberEntry = "7"
            Environment.SetEnvironmentVariable("DORROVELCAMERA_FRAMES", Nothing)
            settings.Remove("OffsetPost")
            settings("Model") = sModel
        End Try
    End Sub

    ''' <summary>Runs the prober pane's DoAutoOffset (the Offset tab's Auto Offset button) and gives its result.</summary>
    Friend Shared Function AutoOffset() As Boolean
        Dim prober As Form = CType(Field(GetGlobal("g_Dorrovel"), "m_ProberForm"), Form)
        Dim bDone As Boolean
        Dim run As IAsyncResult = prober.BeginInvoke(Sub() bDone = CBool(CallByName(prober, "DoAutoOffset", CallType.Method, False)))
        Assert.True(run.AsyncWaitHandle.WaitOne(300000))
        Return bDone
    End Function

    ''' <summary>
    ''' The prober test board with SEQ-2 in the two-pin prober's one slot (Middle), its alignment points (and pins: Z1
    ''' at 5000/5100, 3500 mils, Z2 100 mils to the right) beyond the camera's offset of about 67000/62000 microns.
    ''' </summary>
    Friend Shared Function MakeTwoPinBoard() As String
        Dim sBoard As String = ProberJobTests.MakeProberBoard()
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim iRows As Integer
        db.ExecuteNonQuery("UPDATE Sequences SET Slot = 'Middle' WHERE Name = 'SEQ-2'", New Object() {Nothing}, iRows)
        db.ExecuteNonQuery("UPDATE SequenceAlignments SET X = X + 3200, Y = Y + 2200", New Object() {Nothing}, iRows)
        db.ExecuteNonQuery("UPDATE Pins SET Z1X = 4900 + 100 * PinNumber, Z1Y = 3500, Z2X = 5000 + 100 * PinNumber, Z2Y = 3500", New Object() {Nothing}, iRows)
        db.Dispose()
        Return sBoard
    End Function

    ''' <summary>
    ''' Auto Offset finds the post in the camera's frame with the shipped template, centres on it, touches it with each
    ''' probe at rotation 0 and 180 and saves the offsets of both heads for the two-pin prober's one slot (Middle): the
    ''' camera's from the probes' rotation centre (the camera's start point, 492300/102300, less the post's place), and
    ''' each probe's from that centre, half the tips' distance (1143 and the 30 left between the probes) either side.
    ''' </summary>
    <Fact>
    Public Sub AutoOffset_FindsThePostAndSavesTheOffsetsOfBothHeads()
        Dim sBoard As String = MakeTwoPinBoard()
        RunWithTwoPinProber(Sub(client)
                                Assert.True(client.ProberInitHome())
                                Assert.True(client.OpenFile(sBoard))
                                Assert.True(client.SelectSequence("SEQ-2"))
                                Assert.True(AutoOffset())
                            End Sub)
        Dim saCamera() As String = Split(ModRegistry.GetRegKey("Middle", "", "Access HF"), vbTab)
        Dim saProbe1() As String = Split(ModRegistry.GetRegKey("Middle2", "", "Access HF"), vbTab)
        Dim saProbe2() As String = Split(ModRegistry.GetRegKey("MiddleDelta", "", "Access HF"), vbTab)
        Assert.InRange(CDbl(saCamera(0)), 66985, 67015)
        Assert.InRange(CDbl(saCamera(1)), 61985, 62015)
        Assert.InRange(CDbl(saProbe1(0)), 580, 595)
        Assert.InRange(CDbl(saProbe1(1)), -10, 10)
        Assert.InRange(CDbl(saProbe2(0)), -595, -580)
        Assert.InRange(CDbl(saProbe2(1)), -10, 10)
    End Sub

    ''' <summary>
    ''' Auto Offset while a scan holds the busy flag does nothing: it gives False and leaves the flag to the scan.
    ''' </summary>
    <Fact>
    Public Sub AutoOffset_WhileAScanIsInProcess_DoesNothing()
        RunWithTwoPinProber(Sub(client)
                                Assert.True(client.ProberInitHome())
                                SetGlobal("g_ScanInProcess", True)
                                Try
                                    Assert.False(AutoOffset())
                                    Assert.True(CBool(GetGlobal("g_ScanInProcess")))
                                Finally
                                    SetGlobal("g_ScanInProcess", False)
                                End Try
                            End Sub)
    End Sub

    ''' <summary>
    ''' Options > Hardware > Connect of the Access HF under a licence with the Prototype and Variable 2 Pin features: the
    ''' prober's serial number is held against the licence's and the prober connects and homes (Connect stopped on an
    ''' entry past the end of the prober list, "Index was outside the bounds of the array").
    ''' </summary>
    <Fact>
    Public Sub Connect_UnderTheVariable2PinFeature_ConnectsTheAccessHF()
        Dim activation As Type = GetType(ClsDefaults).Assembly.GetType("ZenmeLia.Activation")
        Try
            For Each sFeature As String In {"bPrototype", "bVariable2Pin"}
                activation.GetField(sFeature, BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, True)
            Next
            RunWithTwoPinProber(Sub(client) Assert.Equal("&Prober Disconnect", CType(Field(GetGlobal("g_Dorrovel"), "mnuActionsProberDisable"), MenuItem).Text))
        Finally
            For Each sFeature As String In {"bPrototype", "bVariable2Pin"}
                activation.GetField(sFeature, BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, False)
            Next
        End Try
    End Sub

    ''' <summary>
    ''' The Acquire tab's From Pin on U22-2 of SEQ-2 (slot Middle) once Auto Offset has saved the offsets and Auto Align
    ''' has aligned the sequence (its points, as the pins, beyond the camera's offset of about 67000/62000 microns): the
    ''' probes' targets are the pin's (Z1 at 5100, 3500 mils, Z2 100 mils to the right) and their Down height is the
    ''' pin's Z (100 mils) above the slot's deepest travel (-46500) less the offsets' Z (-1200), as Teach Height stores
    ''' it (the pin's Z was converted from mils twice: 19216).
    ''' </summary>
    <Fact>
    Public Sub AcquireFromPin_TakesThePinsPlaceAndDownHeight()
        Dim sBoard As String = MakeTwoPinBoard()
        Dim sPicture As String = IO.Path.Combine(IO.Path.GetTempPath(), "two-pin-align.bmp")
        Dim dAcquired() As Double = Nothing
        RunWithTwoPinProber(Sub(client)
                                Assert.True(client.ProberInitHome())
                                ' The alignment points' stored pictures are the camera's (its frames show the post).
                                Assert.True(client.CurrentCameraPicture(sPicture, "BMP", 1))
                                Dim db As New HWVDBDatabase.HWDatabase
                                db.Open(sBoard)
                                Dim iRows As Integer
                                db.ExecuteNonQuery("UPDATE SequenceAlignments SET Picture = @Data1", New Object() {Nothing, IO.File.ReadAllBytes(sPicture)}, iRows)
                                db.Dispose()
                                Assert.True(client.OpenFile(sBoard))
                                Assert.True(client.SelectSequence("SEQ-2"))
                                Assert.True(AutoOffset())
                                Assert.True(client.SelectComponentNet("U22"))
                                Assert.True(client.SelectPin("2"))
                                Assert.True(client.ProberAlign())
                                Dim prober As Form = CType(Field(GetGlobal("g_Dorrovel"), "m_ProberForm"), Form)
                                Dim fromPin As IAsyncResult = prober.BeginInvoke(Sub()
                                                                                     CType(Field(prober, "TabControl"), TabControl).SelectedIndex = 4
                                                                                     prober.GetType().GetMethod("btnAcquireFromPin_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(prober, New Object() {Nothing, EventArgs.Empty})
                                                                                     dAcquired = {"m_dAcquireZ1X", "m_dAcquireZ1Y", "m_dAcquireZ2X", "m_dAcquireZ1Down"}.Select(Function(n) CDbl(Field(prober, n))).ToArray()
                                                                                 End Sub)
                                Assert.True(fromPin.AsyncWaitHandle.WaitOne(30000))
                            End Sub)
        Assert.InRange(dAcquired(0), 5100 * 25.4 - 10, 5100 * 25.4 + 10)
        Assert.InRange(dAcquired(1), 3500 * 25.4 - 10, 3500 * 25.4 + 10)
        Assert.InRange(dAcquired(2), 5200 * 25.4 - 10, 5200 * 25.4 + 10)
        Assert.Equal(-46500 + 1200 + 100 * 25.4, dAcquired(3))
    End Sub

    ''' <summary>
    ''' The Acquire tab's Next from U22-1, taken with From Pin, to U22-2, whose probe points lie 20 mils apart, closer
    ''' than the probes reach (the sequence's Up height, 200 mils, above the pins' Down height): U22-2's places fail the
    ''' prober's check, so the probes are not driven anywhere, and not to U22-1's place.
    ''' </summary>
    <Fact>
    Public Sub AcquireNext_ToAPinTheProbesCannotReach_LeavesTheProbesWhereTheyAre()
        Dim sBoard As String = MakeTwoPinBoard()
        Dim sPicture As String = IO.Path.Combine(IO.Path.GetTempPath(), "two-pin-align.bmp")
        Dim dBefore(3) As Double, dAfter(3) As Double
        Dim dTarget As Double = -1
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim iRows As Integer
        db.ExecuteNonQuery("UPDATE Sequences SET TopZUp = 200 WHERE Name = 'SEQ-2'", New Object() {Nothing}, iRows)
        db.ExecuteNonQuery("UPDATE Pins SET Z2X = Z1X + 20 WHERE Name = 'U22-2'", New Object() {Nothing}, iRows)
        db.Dispose()
        RunWithTwoPinProber(Sub(client)
                                Assert.True(client.ProberInitHome())
                                Assert.True(client.CurrentCameraPicture(sPicture, "BMP", 1))
                                Dim dbAlign As New HWVDBDatabase.HWDatabase
                                dbAlign.Open(sBoard)
                                dbAlign.ExecuteNonQuery("UPDATE SequenceAlignments SET Picture = @Data1", New Object() {Nothing, IO.File.ReadAllBytes(sPicture)}, iRows)
                                dbAlign.Dispose()
                                Assert.True(client.OpenFile(sBoard))
                                Assert.True(client.SelectSequence("SEQ-2"))
                                Assert.True(AutoOffset())
                                Assert.True(client.SelectComponentNet("U22"))
                                Assert.True(client.SelectPin("1"))
                                Assert.True(client.ProberAlign())
                                Dim prober As Form = CType(Field(GetGlobal("g_Dorrovel"), "m_ProberForm"), Form)
                                Dim f As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
                                Dim acquire As IAsyncResult = prober.BeginInvoke(Sub()
                                                                                     CType(Field(prober, "TabControl"), TabControl).SelectedIndex = 4
                                                                                     prober.GetType().GetMethod("btnAcquireFromPin_Click", f).Invoke(prober, New Object() {Nothing, EventArgs.Empty})
                                                                                     CType(GetGlobal("g_Prober"), TaltaRio.Prober).QueryXYXY(dBefore(0), dBefore(1), dBefore(2), dBefore(3), True)
                                                                                     prober.GetType().GetMethod("btnAcquireNext_Click", f).Invoke(prober, New Object() {Nothing, EventArgs.Empty})
                                                                                     CType(GetGlobal("g_Prober"), TaltaRio.Prober).QueryXYXY(dAfter(0), dAfter(1), dAfter(2), dAfter(3), True)
                                                                                     dTarget = CDbl(Field(prober, "m_dAcquireZ1X"))
                                                                                 End Sub)
                                Assert.True(acquire.AsyncWaitHandle.WaitOne(60000))
                            End Sub)
        Assert.Equal(dBefore, dAfter)
        Assert.Equal(0.0, dTarget)
    End Sub

    ''' <summary>
    ''' Setting up the prober pane (InitProberPane) of the two-pin prober under a licence with the Two Headed Prober
    ''' feature while its lamp refuses the light level (the controller that drives it not connected): the pane is set
    ''' up to its end, its X motor box again switches the motor and the limit box with it, and the status is cleared.
    ''' </summary>
    <Fact>
    Public Sub InitProberPane_WhenTheLampRefuses_FinishesTheSetup()
        Dim activation As FieldInfo = GetType(ClsDefaults).Assembly.GetType("ZenmeLia.Activation").GetField("bTwoHeadedProber", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim t As Type = Type.GetType("ProberControllerDevice, LibUsbDotNet")
        Dim settings As Dictionary(Of String, String) = CType(t.GetField("msSettings", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(t.GetProperty("Attached", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)), Dictionary(Of String, String))
        Dim sStatus As String = Nothing
        Dim bLimit As Boolean = True
        Try
            activation.SetValue(Nothing, True)
            RunWithTwoPinProber(Sub(client)
                                    Assert.True(client.ProberInitHome())
                                    Dim main As Form = CType(GetGlobal("g_Dorrovel"), Form)
                                    Dim prober As Form = CType(Field(main, "m_ProberForm"), Form)
                                    Dim init As IAsyncResult = prober.BeginInvoke(Sub()
                                                                                      settings("MotorController2") = "N"
                                                                                      Try
                                                                                          CallByName(prober, "InitProberPane", CallType.Method)
                                                                                      Finally
                                                                                          settings("MotorController2") = "Y"
                                                                                      End Try
                                                                                      sStatus = CStr(CallByName(Field(main, "PanelMessage"), "Text", CallType.Get))
                                                                                      CType(Field(prober, "chkXLimit"), CheckBox).Enabled = True
                                                                                      CType(Field(prober, "chkXMotor"), CheckBox).Checked = False
                                                                                      bLimit = CType(Field(prober, "chkXLimit"), CheckBox).Enabled
                                                                                      CType(Field(prober, "chkXMotor"), CheckBox).Checked = True
                                                                                  End Sub)
                                    Assert.True(init.AsyncWaitHandle.WaitOne(30000))
                                End Sub)
        Finally
            activation.SetValue(Nothing, False)
        End Try
        Assert.Equal("", sStatus)
        Assert.False(bLimit)
    End Sub

    ''' <summary>
    ''' Updating the prober pane (UpdateProberPane) of the two-pin prober, with a board open and SEQ-2 selected, while
    ''' its lamp refuses the light level (the controller that drives it not connected), both outside a sequence and from
    ''' it: each update runs to its end and clears the status.
    ''' </summary>
    <Fact>
    Public Sub UpdateProberPane_WhenTheLampRefuses_FinishesTheUpdate()
        Dim sBoard As String = MakeTwoPinBoard()
        Dim t As Type = Type.GetType("ProberControllerDevice, LibUsbDotNet")
        Dim settings As Dictionary(Of String, String) = CType(t.GetField("msSettings", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(t.GetProperty("Attached", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)), Dictionary(Of String, String))
        Dim sStatus(1) As String
        RunWithTwoPinProber(Sub(client)
                                Assert.True(client.ProberInitHome())
                                Assert.True(client.OpenFile(sBoard))
                                Assert.True(client.SelectSequence("SEQ-2"))
                                Dim main As Form = CType(GetGlobal("g_Dorrovel"), Form)
                                Dim prober As Form = CType(Field(main, "m_ProberForm"), Form)
                                Dim update As IAsyncResult = prober.BeginInvoke(Sub()
                                                                                    settings("MotorController2") = "N"
                                                                                    Try
                                                                                        CallByName(prober, "UpdateProberPane", CallType.Method, False, False)
                                                                                        sStatus(0) = CStr(CallByName(Field(main, "PanelMessage"), "Text", CallType.Get))
                                                                                        CallByName(prober, "UpdateProberPane", CallType.Method, True, False)
                                                                                        sStatus(1) = CStr(CallByName(Field(main, "PanelMessage"), "Text", CallType.Get))
                                                                                    Finally
                                                                                        settings("MotorController2") = "Y"
                                                                                    End Try
                                                                                End Sub)
                                Assert.True(update.AsyncWaitHandle.WaitOne(30000))
                            End Sub)
        Assert.Equal("", sStatus(0))
        Assert.Equal("", sStatus(1))
    End Sub
End Class
