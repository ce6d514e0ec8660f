' 013's Teach and scan jobs on an aligned sequence, with the device stand-ins of ProberJobTests.
Public Class TeachScanTests

    <Fact>
    Public Sub SetPin_ApplyingTheTreeKeepsTheAlignment()
        Dim sBoard As String = ProberJobTests.MakeProberBoard()
        ProberJobTests.RunWithHardware(Sub(client)
                                           ProberJobTests.OpenAndAlign(client, sBoard)
                                           Assert.True(client.GetAligned())
                                           ' Set Pin applies the tree's pending edits (here of the sequence grid) before it reads the pin.
                                           Dim main As Form = CType(GetGlobal("g_Dorrovel"), Form)
                                           Dim apply As IAsyncResult = main.BeginInvoke(Sub()
                                                                                            CType(Field(Field(main, "m_TreeForm"), "TabControl"), TabControl).SelectedIndex = 0
                                                                                            CallByName(main, "TreeFormApplyChanges", CallType.Method, -1, 0, True)
                                                                                        End Sub)
                                           Assert.True(apply.AsyncWaitHandle.WaitOne(10000))
                                           Assert.True(client.GetAligned())
                                       End Sub)
    End Sub

    ''' <summary>
    ''' Teach Height > Save of the Sequence Z Down (both heads), answered Yes to update the Z Down of the pins of
    ''' the sequence: outside Control mode, so that the question is asked.
    ''' </summary>
    <Fact>
    Public Sub SaveSequenceZDown_UpdatesThePinsOfTheSequence()
        Dim sBoard As String = ProberJobTests.MakeProberBoard()
        ProberJobTests.RunWithHardware(Sub(client)
                                           ProberJobTests.OpenAndAlign(client, sBoard)
                                           Dim prober As Form = CType(Field(GetGlobal("g_Dorrovel"), "m_ProberForm"), Form)
                                           Dim mode As Object = GetGlobal("g_SoftwareMode")
                                           Dim save As IAsyncResult = prober.BeginInvoke(
                                               Sub()
                                                   Try
                                                       CType(Field(prober, "TabControl"), TabControl).SelectedIndex = 3
                                                       CType(Field(prober, "cboPinHeight"), ComboBox).SelectedIndex = 1
                                                       Assert.True(CType(Field(prober, "rbTeachHeightBoth"), RadioButton).Checked)
                                                       ' Developer: the question is asked (Control mode answers Ok).
                                                       SetGlobal("g_SoftwareMode", 4)
                                                       RemoteControlTests.AnswerYes = True
                                                       prober.GetType().GetMethod("btnSaveSeqZDown_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(prober, New Object() {Nothing, EventArgs.Empty})
                                                   Finally
                                                       RemoteControlTests.AnswerYes = False
                                                       SetGlobal("g_SoftwareMode", mode)
                                                   End Try
                                               End Sub)
                                           Assert.True(save.AsyncWaitHandle.WaitOne(30000))
                                           prober.EndInvoke(save)
                                       End Sub)
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim dt As New DataTable
        db.ExecuteQuery("SELECT Sequences.Name, Sequences.TopZDown, Pins.Z1Z, Pins.Z2Z FROM Pins, Components, Sequences WHERE Pins.CompNetId = Components.CompNetId AND Components.SeqId = Sequences.SeqId", dt)
        db.Dispose()
        Assert.Equal(8, dt.Rows.Count)
        ' The sequence's Z Down (100 on the board, as are its pins') is the head's height now.
        Dim dDown As Double = CDbl(dt.Select("Name = 'SEQ-2'")(0)("TopZDown"))
        Assert.NotEqual(100, dDown)
        For Each dr As DataRow In dt.Rows
            Dim dZ As Double = If(CStr(dr("Name")) = "SEQ-2", dDown, 0)
            Assert.Equal(dZ, If(IsDBNull(dr("Z1Z")), 0, CDbl(dr("Z1Z"))))
            Assert.Equal(dZ, If(IsDBNull(dr("Z2Z")), 0, CDbl(dr("Z2Z"))))
        Next
    End Sub

    ''' <summary>
    ''' Teach Height > Save of the Component Z Up with the Z2 head (Left) chosen and the heads at different heights:
    ''' the component's Up height is the Z2 head's, as the tab shows it again when it loads the component.
    ''' </summary>
    <Fact>
    Public Sub SaveComponentZUp_WithTheZ2Head_StoresTheZ2HeadsHeight()
        Dim sBoard As String = ProberJobTests.MakeProberBoard()
        ' The heights are taught in a slot, as the tab asks for one.
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        db.ExecuteNonQuery("UPDATE Sequences SET Slot = 'Top' WHERE Name = 'SEQ-2'", New Object() {Nothing}, 0)
        db.Dispose()
        Dim sHeights() As String = Nothing
        ProberJobTests.RunWithHardware(Sub(client)
                                           ProberJobTests.OpenAndAlign(client, sBoard)
                                           Dim prober As Form = CType(Field(GetGlobal("g_Dorrovel"), "m_ProberForm"), Form)
                                           Dim f As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
                                           Dim save As IAsyncResult = prober.BeginInvoke(
                                               Sub()
                                                   CType(Field(prober, "TabControl"), TabControl).SelectedIndex = 3
                                                   CType(Field(prober, "rbTeachHeightLeft"), RadioButton).Checked = True
                                                   prober.GetType().GetMethod("rbTeachHeightLeft_Click", f).Invoke(prober, New Object() {Nothing, EventArgs.Empty})
                                                   ' The heads are then lowered to different heights, as the tab's Down buttons leave them.
                                                   CType(GetGlobal("g_Prober"), TaltaRio.Prober).MoveZZPosition(-1000.0, -2000.0, TaltaRio.Prober.ProberSlot.Top)
                                                   CallByName(prober, "GetXYZPosition", CallType.Method)
                                                   prober.GetType().GetMethod("btnSaveCompZUp_Click", f).Invoke(prober, New Object() {Nothing, EventArgs.Empty})
                                                   prober.GetType().GetMethod("LoadComponentZUpAndPins", f).Invoke(prober, Nothing)
                                                   sHeights = {"txtZPos", "txtZ2Pos", "txtStoredCompZUp"}.Select(Function(n) CType(Field(prober, n), TextBox).Text).ToArray()
                                               End Sub)
                                           Assert.True(save.AsyncWaitHandle.WaitOne(30000))
                                           prober.EndInvoke(save)
                                       End Sub)
        Assert.NotEqual(sHeights(0), sHeights(1))
        Assert.Equal(sHeights(1), sHeights(2))
    End Sub

    ''' <summary>
    ''' Teach Height > Save of the Sequence Z Down with Right and then with Left checked, the left head 2000 lower than
    ''' the right one: Left stores the left head's height, 2000 below what Right stores (it stored the right head's).
    ''' </summary>
    <Fact>
    Public Sub SaveSequenceZDown_OfTheLeftHead_StoresTheLeftHeadsHeight()
        Dim dDown(1) As Double
        For i As Integer = 0 To 1
            Dim sBoard As String = ProberJobTests.MakeProberBoard()
            Dim sHead As String = If(i = 0, "rbTeachHeightRight", "rbTeachHeightLeft")
            ProberJobTests.RunWithHardware(Sub(client)
                                               ProberJobTests.OpenAndAlign(client, sBoard)
                                               Dim prober As Form = CType(Field(GetGlobal("g_Dorrovel"), "m_ProberForm"), Form)
                                               Dim save As IAsyncResult = prober.BeginInvoke(
                                                   Sub()
                                                       CType(Field(prober, "TabControl"), TabControl).SelectedIndex = 3
                                                       CType(Field(prober, "cboPinHeight"), ComboBox).SelectedIndex = 1
                                                       ' The heads' heights as the position boxes show them.
                                                       CType(Field(prober, "txtZPos"), TextBox).Text = "-1000"
                                                       CType(Field(prober, "txtZ2Pos"), TextBox).Text = "-3000"
                                                       CType(Field(prober, sHead), RadioButton).Checked = True
                                                       prober.GetType().GetMethod("btnSaveSeqZDown_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(prober, New Object() {Nothing, EventArgs.Empty})
                                                   End Sub)
                                               Assert.True(save.AsyncWaitHandle.WaitOne(30000))
                                               prober.EndInvoke(save)
                                           End Sub)
            Dim db As New HWVDBDatabase.HWDatabase
            db.Open(sBoard)
            Dim dt As New DataTable
            db.ExecuteQuery("SELECT TopZDown FROM Sequences WHERE Name = 'SEQ-2'", dt)
            db.Dispose()
            dDown(i) = CDbl(dt.Rows(0)(0))
        Next
        Assert.Equal(dDown(0) - 2000, dDown(1))
    End Sub

    ''' <summary>
    ''' Opening the Teach tab (InitTeachTab) of the two-head DH2 with both heads enabled checks the Z2 (Left) radio, and
    ''' the machine is switched to that head: its lamp is the one set, at its brightness (Brightness2), the other left as
    ''' it is (-1).
    ''' </summary>
    <Fact>
    Public Sub TeachTab_WithBothHeadsEnabled_SwitchesToTheLeftHeadItChecks()
        Dim sBoard As String = ProberJobTests.MakeProberBoard()
        Dim bLeft As Boolean
        Dim saLamps() As String = Nothing
        ProberJobTests.RunWithHardware(Sub(client)
                                           Assert.True(client.OpenFile(sBoard))
                                           Assert.True(client.SelectSequence("SEQ-2"))
                                           Assert.True(client.SelectComponentNet("U22"))
                                           CType(GetGlobal("g_OptHardware"), String())(20) = "True"
                                           CType(GetGlobal("g_OptHardware"), String())(21) = "True"
                                           Dim prober As Form = CType(Field(GetGlobal("g_Dorrovel"), "m_ProberForm"), Form)
                                           Dim sType As String = CStr(CallByName(prober, "GetProberType", CallType.Method))
                                           ModRegistry.SetRegKey("Brightness", "40", sType)
                                           ModRegistry.SetRegKey("Brightness2", "60", sType)
                                           Try
                                               Dim init As IAsyncResult = prober.BeginInvoke(Sub() prober.GetType().GetMethod("InitTeachTab", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(prober, Nothing))
                                               Assert.True(init.AsyncWaitHandle.WaitOne(30000))
                                               prober.EndInvoke(init)
                                           Finally
                                               ModRegistry.SetRegKey("Brightness", "0", sType)
                                               ModRegistry.SetRegKey("Brightness2", "0", sType)
                                           End Try
                                           bLeft = CType(Field(prober, "rbTeachProbeLeft"), RadioButton).Checked
                                           Dim t As Type = Type.GetType("ProberControllerDevice, LibUsbDotNet")
                                           Dim slots As Dictionary(Of String, String()) = CType(t.GetField("mdSlots", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(t.GetProperty("Attached", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)), Dictionary(Of String, String()))
                                           saLamps = slots("2C PWM").Take(2).ToArray()
                                       End Sub)
        Assert.True(bLeft)
        Assert.Equal({"-1", "60"}, saLamps)
    End Sub
End Class
