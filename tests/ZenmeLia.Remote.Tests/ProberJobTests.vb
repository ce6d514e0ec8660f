' 013's prober, scan and camera jobs in Control mode, driven by 021's client, with the device stand-ins
' connected the way the Options dialog's Connect buttons connect them (frmDorrovel.ConnectHardware): an
' Access DH2 prober on the USB stand-in (this project's LibUsbDotNet.ProberController.ini), its two
' cameras (Phantom 2cams) and the Tracker Access DH2 on the tracker stand-in. The prober licence is set as
' a licence that holds it leaves it.
Public Class ProberJobTests

    Private Shared ReadOnly s_Activation As Type = GetType(ClsDefaults).Assembly.GetType("ZenmeLia.Activation")

    Private Shared Sub SetActivation(ByVal sName As String, ByVal oValue As Object)
        Dim f As FieldInfo = s_Activation.GetField(sName, BindingFlags.NonPublic Or BindingFlags.Static)
        If f.FieldType.IsEnum Then oValue = [Enum].ToObject(f.FieldType, oValue)
        f.SetValue(Nothing, oValue)
    End Sub

    ''' <summary>The hardware options' prober entry: 7 the Access DH2, 9 the Access HF.</summary>
    Friend Shared ProberEntry As String = "7"

    ''' <summary>Hardware options as Tools > Options > Hardware saves them, then Connect for the prober and for the tracker.</summary>
    Private Shared Sub ConnectHardware(ByVal main As Form)
        SetActivation("amProberMode", 1)
        SetActivation("dProberExpirationDate", Today.AddYears(1))
        SetActivation("sProberSerialNumber", "522-00001")
        ' The tracker the licence names: the serial in the tracker stand-in's state file.
        SetActivation("sTrackerSerialNumber", "530-00001")
        Dim defaults As Object = GetGlobal("g_Defaults")
        Dim h() As String = Split(CStr(CallByName(defaults, "GetHardwareDefaults", CallType.Method)), vbTab)
        h(0) = CType(GetGlobal("Tracker"), String())(8) : h(1) = "None" : h(2) = ProberEntry : h(3) = "2" : h(4) = "1" : h(5) = "0"
        CallByName(defaults, "SetHardwareDefaults", CallType.Method, New Object() {h})
        SetGlobal("g_OptHardware", h)
        Dim connect As MethodInfo = main.GetType().GetMethod("ConnectHardware")
        connect.Invoke(main, New Object() {Nothing, h, True, New Button With {.Text = "&Connect"}, False})
        ' The controller stand-in lives on in this process: a move refused in an earlier test is still its last
        ' error, which the first connection reads (and so clears) and refuses, as a bench controller would.
        If GetGlobal("g_Prober") Is Nothing Then connect.Invoke(main, New Object() {Nothing, h, True, New Button With {.Text = "&Connect"}, False})
        connect.Invoke(main, New Object() {Nothing, h, False, New Button With {.Text = "&Connect"}, False})
        Assert.NotNull(GetGlobal("g_Prober"))
        Assert.NotNull(GetGlobal("g_Tracker"))
    End Sub

    ''' <summary>Runs the job against 013 with the hardware, then lets go of the devices and the licence state.</summary>
    Friend Shared Sub RunWithHardware(ByVal job As Action(Of DorrovelClientDLL.clsRemote))
        Try
            RemoteControlTests.RunWorkstation(job, connect:=AddressOf ConnectHardware)
        Finally
            For Each sDevice As String In {"g_Prober", "g_Tracker", "g_Camera", "g_Camera2"}
                Dim o As Object = GetGlobal(sDevice)
                If o IsNot Nothing AndAlso sDevice = "g_Prober" Then CallByName(o, "Close", CallType.Method)
                SetGlobal(sDevice, Nothing)
            Next
            SetActivation("amProberMode", 0)
            SetActivation("sTrackerSerialNumber", "")
        End Try
    End Sub

    ''' <summary>
    ''' The test board with what the prober jobs read: SEQ-2's two stored alignment points (Top1, Top2, in
    ''' the board's mils, with their pictures), its pins' probe positions and one range on each pin.
    ''' </summary>
    Friend Shared Function MakeProberBoard() As String
        Dim sBoard As String = IO.Path.Combine(IO.Path.GetTempPath(), "remote-prober-board.hwdb")
        IO.File.Copy(MakeBoard(), sBoard, True)
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim iRows As Integer
        Dim dt As New DataTable
        db.ExecuteQuery("SELECT SeqId FROM Sequences WHERE Name = 'SEQ-2'", dt)
        Dim iSeq As Integer = CInt(dt.Rows(0)(0))
        Dim ms As New IO.MemoryStream
        Using bmp As New Drawing.Bitmap(32, 32, Drawing.Imaging.PixelFormat.Format24bppRgb)
            bmp.Save(ms, Drawing.Imaging.ImageFormat.Bmp)
        End Using
        For Each point In {New With {.Name = "Top1", .X = 800, .Y = 800}, New With {.Name = "Top2", .X = 2400, .Y = 1600}}
            db.ExecuteNonQuery("INSERT INTO SequenceAlignments (SeqId, Name, X, Y, Picture, ROIX, ROIY, Score, MinimumContrast, SubPixel) VALUES (@Data1, @Data2, @Data3, @Data4, @Data5, 160, 120, 800, 0, 1)",
                               New Object() {Nothing, iSeq, point.Name, point.X, point.Y, ms.ToArray()}, iRows)
        Next
        dt = New DataTable
        ' As 013's defaults make them: a components sequence probed from the top at its taught heights, components
        ' on the prober and not grids, pins scanned.
        db.ExecuteNonQuery("UPDATE Sequences SET Type = 'Components', Side = 'Top', TopZUp = 50, TopZDown = 100 WHERE SeqId = @Data1", New Object() {Nothing, iSeq}, iRows)
        db.ExecuteNonQuery("UPDATE Components SET ConnectionType = 'Prober', Grid = 0 WHERE SeqId = @Data1", New Object() {Nothing, iSeq}, iRows)
        db.ExecuteQuery("SELECT PinId, PinNumber FROM Pins INNER JOIN Components ON Pins.CompNetId = Components.CompNetId WHERE Components.SeqId = " & iSeq, dt)
        For Each dr As DataRow In dt.Rows
            db.ExecuteNonQuery("UPDATE Pins SET ScanPin = 1, Z1X = @Data1, Z1Y = 3000, Z1Z = 100, Z2X = 2000, Z2Y = 3000, Z2Z = 100 WHERE PinId = @Data2",
                               New Object() {Nothing, 1500 + 100 * CInt(dr("PinNumber")), dr("PinId")}, iRows)
            db.ExecuteNonQuery("INSERT INTO Ranges (PinId, RangeNumber, Enable, Voltage, Resistance, Frequency, MaxSamples, Tolerance, Delay) VALUES (@Data1, 1, 1, '5', '500', '20', 5, 7, '0')",
                               New Object() {Nothing, dr("PinId")}, iRows)
        Next
        db.Dispose()
        Return sBoard
    End Function

    ''' <summary>Homes, selects SEQ-2's U22 pin 2 and aligns it by setting alignment points 1 and 2 at the places the probe is moved to.</summary>
    Friend Shared Sub OpenAndAlign(ByVal client As DorrovelClientDLL.clsRemote, ByVal sBoard As String)
        Assert.True(client.ProberInitHome())
        Assert.True(client.OpenFile(sBoard))
        Assert.True(client.SelectSequence("SEQ-2"))
        Assert.True(client.SelectComponentNet("U22"))
        Assert.True(client.SelectPin("2"))
        Assert.True(client.MoveXYPoint(40000, 20000, True))
        Assert.True(client.SetAlign(3))
        Assert.True(client.MoveXYDistance(60000, 40000, True))
        Assert.True(client.SetAlign(4))
    End Sub

    Private Shared Function ProbePosition() As Double()
        Dim x1, y1, x2, y2 As Double
        Dim prober As Object = GetGlobal("g_Prober")
        prober.QueryXYXY(x1, y1, x2, y2, True)
        Return {x1, y1}
    End Function

    <Fact>
    Public Sub ProberMoves_HomeMoveAlignAndClear()
        Dim sBoard As String = MakeProberBoard()
        Dim sImage As String = IO.Path.Combine(IO.Path.GetTempPath(), "remote-stored-align.bmp")
        IO.File.Delete(sImage)
        RunWithHardware(Sub(client)
                            Assert.True(client.ProberZHome())
                            Assert.True(client.RingLightControl(40, 60))
                            ' An idle prober has no stop to clear.
                            Assert.False(client.ClearStop())
                            Assert.False(client.GetAligned())
                            OpenAndAlign(client, sBoard)
                            Dim before() As Double = ProbePosition()
                            Assert.True(client.MoveXYDistance(-1000, 500, True))
                            Dim after() As Double = ProbePosition()
                            Assert.InRange(after(0) - before(0), -1010, -990)
                            Assert.InRange(after(1) - before(1), 490, 510)
                            Assert.True(client.GetAligned())
                            ' U22's pins 1 and 2 lie 100 mils apart along the board's X. Aligned, the probe steps
                            ' from one to the other along that line turned as the measured points are turned from
                            ' the stored ones, stretched by the ratio of their spacings where Align\LengthAdjust is TRUE.
                            Dim dTurn As Double = Math.Atan2(40000, 60000) - Math.Atan2(1600 - 800, 2400 - 800)
                            Try
                                For Each dScale As Double In {1, Math.Sqrt(60000 ^ 2 + 40000 ^ 2) / (Math.Sqrt(1600 ^ 2 + 800 ^ 2) * 25.4)}
                                    ModRegistry.SetRegKey("LengthAdjust", If(dScale = 1, "FALSE", "TRUE"), "Align")
                                    Assert.True(client.SelectPin("1"))
                                    Assert.True(client.DHPinDown(True, False))
                                    Dim pin1() As Double = ProbePosition()
                                    Assert.True(client.SelectPin("2"))
                                    Assert.True(client.DHPinDown(True, False))
                                    Dim pin2() As Double = ProbePosition()
                                    Assert.InRange(pin2(0) - pin1(0), dScale * 2540 * Math.Cos(dTurn) - 10, dScale * 2540 * Math.Cos(dTurn) + 10)
                                    Assert.InRange(pin2(1) - pin1(1), dScale * 2540 * Math.Sin(dTurn) - 10, dScale * 2540 * Math.Sin(dTurn) + 10)
                                Next
                            Finally
                                ModRegistry.SetRegKey("LengthAdjust", "FALSE", "Align")
                            End Try
                            Dim dX, dY As Double
                            Assert.True(client.GetStoredAlignPoint(3, dX, dY, sImage))
                            Assert.Equal(800 * 25.4, dX)
                            Assert.True(IO.File.Exists(sImage))
                            Assert.True(client.ClearAlign())
                            Assert.False(client.GetAligned())
                            ' Without alignment no pin is probed.
                            Assert.False(client.DHPinDown(True, False))
                            Assert.True(client.ProberInitHome())
                        End Sub)
    End Sub

    <Fact>
    Public Sub Scans_ReturnTheirSignaturesAndFailures()
        Dim sBoard As String = MakeProberBoard()
        Dim sList As String = IO.Path.Combine(IO.Path.GetTempPath(), "remote-scan-list.txt")
        IO.File.WriteAllText(sList, "U21" & vbCrLf & "U22" & vbCrLf)
        RunWithHardware(Sub(client)
                            Dim iFailed As Integer
                            OpenAndAlign(client, sBoard)
                            Dim baSignatures() As Byte = Nothing, baReference() As Byte = Nothing
                            Dim iRanges As Integer
                            Assert.True(client.ScanPin("SN1", iFailed, baSignatures, iRanges, baReference))
                            Assert.Equal(1, iRanges)
                            Assert.Equal(201, baSignatures.Length)
                            Assert.True(client.ScanComponent("SN1", "op", iFailed))
                            Assert.True(client.ScanSequence("SN1", "op", iFailed))
                            Assert.True(client.ScanList("SN1", "op", sList, iFailed))
                            Dim sFailed As String = Nothing, daDeviations() As Double = Nothing, daAreas() As Double = Nothing
                            Assert.True(client.GetFailedComponents(sFailed, daDeviations, daAreas))
                            ' The list scan is stored: the selected pin's signature of its one range reads back.
                            Assert.True(client.GetPinSignatures(baSignatures, iRanges))
                            Assert.Equal(1, iRanges)
                            Assert.True(client.ProberInitHome())
                        End Sub)
    End Sub

    <Fact>
    Public Sub ProberHome_LeavesBothHeadsAtHome()
        RunWithHardware(Sub(client)
                            Assert.True(client.ProberInitHome())
                            Assert.True(client.ProberInitHome())
                            Dim x1, y1, x2, y2 As Double
                            GetGlobal("g_Prober").QueryXYXY(x1, y1, x2, y2, True)
                            Assert.Equal({0.0, 0.0, 0.0, 0.0}, {x1, y1, x2, y2})
                        End Sub)
    End Sub

    <Fact>
    Public Sub PinDown_AfterAligningTheTwoHeads()
        Dim sBoard As String = MakeProberBoard()
        RunWithHardware(Sub(client)
                            OpenAndAlign(client, sBoard)
                            Assert.True(client.DHPinDown(True, True))
                        End Sub)
    End Sub

    <Fact>
    Public Sub CameraPicture_MovesToThePinAfterAHome()
        Dim sBoard As String = MakeProberBoard()
        Dim sPicture As String = IO.Path.Combine(IO.Path.GetTempPath(), "remote-pin-camera.bmp")
        IO.File.Delete(sPicture)
        RunWithHardware(Sub(client)
                            OpenAndAlign(client, sBoard)
                            Assert.True(client.ProberInitHome())
                            Assert.True(client.CameraPicture(sPicture, "BMP", 1))
                        End Sub)
        Assert.True(IO.File.Exists(sPicture))
    End Sub

    <Fact>
    Public Sub TeachHeightTab_LeavesOnlyTheEnabledHead()
        Dim sBoard As String = MakeProberBoard()
        RunWithHardware(Sub(client)
                            Assert.True(client.OpenFile(sBoard))
                            Assert.True(client.SelectSequence("SEQ-2"))
                            Assert.True(client.SelectComponentNet("U22"))
                            CType(GetGlobal("g_OptHardware"), String())(21) = "False"
                            Dim prober As Form = CType(Field(GetGlobal("g_Dorrovel"), "m_ProberForm"), Form)
                            Dim init As IAsyncResult = prober.BeginInvoke(Sub() prober.GetType().GetMethod("InitTeachHeightTab", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(prober, Nothing))
                            Assert.True(init.AsyncWaitHandle.WaitOne(10000))
                            Assert.True(CType(Field(prober, "rbTeachHeightRight"), RadioButton).Checked)
                            Assert.False(CType(Field(prober, "rbTeachHeightLeft"), RadioButton).Enabled)
                        End Sub)
    End Sub

    <Fact>
    Public Sub CameraPicture_IsSavedInTheFormatAsked()
        Dim sPicture As String = IO.Path.Combine(IO.Path.GetTempPath(), "remote-camera.png")
        IO.File.Delete(sPicture)
        RunWithHardware(Sub(client)
                            Assert.True(client.CurrentCameraPicture(sPicture, "PNG", 1))
                        End Sub)
        Using img As Drawing.Image = Drawing.Image.FromFile(sPicture)
            Assert.Equal(Drawing.Imaging.ImageFormat.Png.Guid, img.RawFormat.Guid)
            Assert.True(img.Width > 0)
        End Using
    End Sub

    ''' <summary>
    ''' Gives SEQ-2 the slot Top and the prober's offsets for that slot (both heads), as the Offset tab saves them, and
    ''' its stored alignment pictures the camera picture in sPicture. Returns the slot's offset keys.
    ''' </summary>
    Private Shared Function SetSlotOffsetsAndPictures(ByVal sBoard As String, ByVal sPicture As String) As String()
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim iRows As Integer
        db.ExecuteNonQuery("UPDATE Sequences SET Slot = 'Top' WHERE Name = 'SEQ-2'", New Object() {Nothing}, iRows)
        db.ExecuteNonQuery("UPDATE SequenceAlignments SET Picture = @Data1", New Object() {Nothing, IO.File.ReadAllBytes(sPicture)}, iRows)
        db.Dispose()
        Dim sType As String = CStr(CallByName(Field(GetGlobal("g_Dorrovel"), "m_ProberForm"), "GetProberType", CallType.Method))
        ModRegistry.SetRegKey("Top", "1000" & vbTab & "-1000" & vbTab & "-1000", sType)
        ModRegistry.SetRegKey("Top2", "1000" & vbTab & "1000" & vbTab & "-1000", sType)
        Return {sType, "Top", "Top2"}
    End Function

    ''' <summary>
    ''' Align from the client at the default Auto Align score (800 of 1000): the stored pictures are the camera's own, so
    ''' each point matches where it was taken; the alignment then holds through Select Component/Net to a pin down.
    ''' </summary>
    <Fact>
    Public Sub ProberAlign_FindsBothPointsAtTheDefaultScoreAndHoldsToAPinDown()
        Dim sBoard As String = MakeProberBoard()
        Dim sPicture As String = IO.Path.Combine(IO.Path.GetTempPath(), "remote-align-picture.bmp")
        Dim sKeys() As String = Nothing
        Try
            RunWithHardware(Sub(client)
                                Assert.True(client.CurrentCameraPicture(sPicture, "BMP", 1))
                                sKeys = SetSlotOffsetsAndPictures(sBoard, sPicture)
                                Assert.True(client.ProberInitHome())
                                Assert.True(client.OpenFile(sBoard))
                                Assert.True(client.SelectSequence("SEQ-2"))
                                Assert.True(client.ProberAlign())
                                Assert.True(client.GetAligned())
                                ' 021's flow goes on with a component and a pin: the tree's change of tab keeps the alignment.
                                Assert.True(client.SelectComponentNet("U22"))
                                Assert.True(client.GetAligned())
                                Assert.True(client.SelectPin("2"))
                                Assert.True(client.DHPinDown(True, False))
                            End Sub)
        Finally
            If sKeys IsNot Nothing Then
                ModRegistry.SetRegKey(sKeys(1), "", sKeys(0))
                ModRegistry.SetRegKey(sKeys(2), "", sKeys(0))
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Create Image's scan (frmDorrovel.CreateImage, as the Image pane calls it) leaves the picture box a
    ''' picture it can still paint after the scan's own bitmap is disposed and its row stored.
    ''' </summary>
    <Fact>
    Public Sub CreateImage_LeavesTheBoxAPictureItCanPaint()
        Dim sBoard As String = MakeProberBoard()
        Dim box As New PictureBox
        RunWithHardware(Sub(client)
                            OpenAndAlign(client, sBoard)
                            Dim main As Form = CType(GetGlobal("g_Dorrovel"), Form)
                            Dim scan As IAsyncResult = main.BeginInvoke(Sub() CallByName(main, "CreateImage", CallType.Method, 52800.0, 30240.0, 40000.0, 20000.0, 10.0, 10.0, 2, 2, 2560, 2048, True, box))
                            Assert.True(scan.AsyncWaitHandle.WaitOne(30000))
                        End Sub)
        Assert.Equal(640, box.Image.Width)
    End Sub

    ''' <summary>
    ''' The grid's scan of a component (frmDorrovel.CreateComponentImage, as the Image pane's Create Grid calls it)
    ''' stores its picture in the component's ComponentPictures row, the row the grid reads it from.
    ''' </summary>
    <Fact>
    Public Sub CreateComponentImage_StoresAComponentPicturesRow()
        Dim sBoard As String = MakeProberBoard()
        Dim lCompId As Long
        RunWithHardware(Sub(client)
                            OpenAndAlign(client, sBoard)
                            lCompId = CLng(CallByName(GetGlobal("g_Component"), "GetId", CallType.Method))
                            Dim main As Form = CType(GetGlobal("g_Dorrovel"), Form)
                            Dim scan As IAsyncResult = main.BeginInvoke(Sub() CallByName(main, "CreateComponentImage", CallType.Method, 52800.0, 30240.0, 40000.0, 20000.0, 10.0, 10.0, 2, 2, 2560, 2048, True, New PictureBox, lCompId))
                            Assert.True(scan.AsyncWaitHandle.WaitOne(30000))
                        End Sub)
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim dt As New DataTable
        db.ExecuteQuery("SELECT Picture FROM ComponentPictures WHERE CompNetId = @Data1", dt, New Object() {lCompId})
        db.Dispose()
        Assert.Equal(1, dt.Rows.Count)
        Assert.IsType(Of Byte())(dt.Rows(0)(0))
    End Sub

    ''' <summary>
    ''' A click on the Grid tab's picture (FormImage.picGrid_MouseUp, after the board picture and the component's
    ''' grid picture are made) moves the prober by the corner and pixel size the component's picture was stored with.
    ''' </summary>
    <Fact>
    Public Sub GridPictureClick_MovesTheProber()
        Dim sBoard As String = MakeProberBoard()
        Dim dScanned() As Double = Nothing
        Dim dClicked() As Double = Nothing
        RunWithHardware(Sub(client)
                            OpenAndAlign(client, sBoard)
                            Dim lCompId As Long = CLng(CallByName(GetGlobal("g_Component"), "GetId", CallType.Method))
                            Dim main As Form = CType(GetGlobal("g_Dorrovel"), Form)
                            Dim f As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                            Dim pane As Form = CType(main.GetType().GetProperty("m_ImageForm", f).GetValue(main), Form)
                            Dim grid As PictureBox = CType(pane.GetType().GetProperty("picGrid", f).GetValue(pane), PictureBox)
                            Dim scan As IAsyncResult = main.BeginInvoke(Sub()
                                                                            CallByName(main, "CreateImage", CallType.Method, 52800.0, 30240.0, 40000.0, 20000.0, 10.0, 10.0, 2, 2, 2560, 2048, True, New PictureBox)
                                                                            pane.GetType().GetMethod("LoadImage", f).Invoke(pane, New Object() {pane.GetType().GetProperty("picImage", f).GetValue(pane), False})
                                                                            CallByName(main, "CreateComponentImage", CallType.Method, 52800.0, 30240.0, 40000.0, 20000.0, 10.0, 10.0, 2, 2, 2560, 2048, True, grid, lCompId)
                                                                        End Sub)
                            Assert.True(scan.AsyncWaitHandle.WaitOne(60000))
                            dScanned = ProbePosition()
                            Dim click As IAsyncResult = main.BeginInvoke(Sub() pane.GetType().GetMethod("picGrid_MouseUp", f).Invoke(pane, New Object() {grid, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)}))
                            Assert.True(click.AsyncWaitHandle.WaitOne(30000))
                            dClicked = ProbePosition()
                        End Sub)
        Assert.NotEqual(dScanned, dClicked)
    End Sub

    ''' <summary>
    ''' Pin #s on the Grid tab (FormImage.rbPinGrid_Click), after Create Grid's scan of the component, draws the pin
    ''' numbers where the corner and pixel size of the component's ComponentPictures row put U22's pins.
    ''' </summary>
    <Fact>
    Public Sub GridPinNumbers_AreDrawnAtThePinsOnTheGridPicture()
        Dim sBoard As String = MakeProberBoard()
        ' The slot gives the scan its pixel size.
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        db.ExecuteNonQuery("UPDATE Sequences SET Slot = 'Top' WHERE Name = 'SEQ-2'", New Object() {Nothing}, 0)
        db.Dispose()
        Dim iDrawn As Integer
        RunWithHardware(Sub(client)
                            OpenAndAlign(client, sBoard)
                            Dim lCompId As Long = CLng(CallByName(GetGlobal("g_Component"), "GetId", CallType.Method))
                            Dim main As Form = CType(GetGlobal("g_Dorrovel"), Form)
                            Dim f As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                            Dim pane As Form = CType(main.GetType().GetProperty("m_ImageForm", f).GetValue(main), Form)
                            Dim grid As PictureBox = CType(pane.GetType().GetProperty("picGrid", f).GetValue(pane), PictureBox)
                            ' The pane shows the component as a pick of it in the tree does; then Create Grid and Pin #s.
                            Dim draw As IAsyncResult = main.BeginInvoke(Sub()
                                                                            CallByName(main, "UpdateImagePane", CallType.Method, True)
                                                                            CallByName(main, "CreateComponentImage", CallType.Method, 52800.0, 80240.0, 40000.0, 70000.0, 10.0, 10.0, 2, 2, 2560, 2048, True, grid, lCompId)
                                                                            Dim before As New Drawing.Bitmap(grid.Image)
                                                                            pane.GetType().GetMethod("rbPinGrid_Click", f).Invoke(pane, New Object() {Nothing, EventArgs.Empty})
                                                                            ' Pin 1 (1600, 3000 mils) lies 640 and 6200 microns from the corner, 16 and 155 pixels of
                                                                            ' 40 microns, its number drawn that far plus the margins (160, 120) from the right and the top.
                                                                            For x As Integer = 440 To 490
                                                                                For y As Integer = 260 To 300
                                                                                    If CType(grid.Image, Drawing.Bitmap).GetPixel(x, y) <> before.GetPixel(x, y) Then iDrawn += 1
                                                                                Next
                                                                            Next
                                                                        End Sub)
                            Assert.True(draw.AsyncWaitHandle.WaitOne(60000))
                        End Sub)
        Assert.True(iDrawn > 0)
    End Sub

    ''' <summary>
    ''' Create Grid with Comp checked (FormImage.btnCreateGridComponent_Click, after Set Back Right and Set Front Left at
    ''' two probe positions) adds a grid component named Grid to the sequence, its pins each at a grid position of its own.
    ''' </summary>
    <Fact>
    Public Sub CreateGrid_WithComp_AddsTheGridComponentWithItsPins()
        Dim sBoard As String = MakeProberBoard()
        RunWithHardware(Sub(client)
                            OpenAndAlign(client, sBoard)
                            Dim main As Form = CType(GetGlobal("g_Dorrovel"), Form)
                            Dim f As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                            Dim pane As Form = CType(main.GetType().GetProperty("m_ImageForm", f).GetValue(main), Form)
                            Dim click As Action(Of String) = Sub(sButton) Assert.True(main.BeginInvoke(Sub() pane.GetType().GetMethod(sButton, f).Invoke(pane, New Object() {Nothing, EventArgs.Empty})).AsyncWaitHandle.WaitOne(60000))
                            Assert.True(client.MoveXYPoint(40000, 20000, True))
                            click("btnGridSetBackRight_Click")
                            Assert.True(client.MoveXYPoint(42000, 21000, True))
                            click("btnGridSetFrontLeft_Click")
                            CType(pane.GetType().GetProperty("txtGridSpacing", f).GetValue(pane), TextBox).Text = "40"
                            click("btnCreateGridComponent_Click")
                        End Sub)
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim dt As New DataTable
        db.ExecuteQuery("SELECT CompNetId, NumberOfPins, Grid, Test FROM Components WHERE Name = 'Grid'", dt)
        Dim pins As New DataTable
        If dt.Rows.Count = 1 Then db.ExecuteQuery("SELECT DISTINCT Z1X, Z1Y FROM Pins WHERE CompNetId = @Data1", pins, New Object() {dt.Rows(0)("CompNetId")})
        db.Dispose()
        Assert.Equal(1, dt.Rows.Count)
        Assert.True(CBool(dt.Rows(0)("Grid")) AndAlso CBool(dt.Rows(0)("Test")))
        Assert.True(pins.Rows.Count > 1)
        Assert.Equal(CInt(dt.Rows(0)("NumberOfPins")), pins.Rows.Count)
    End Sub

    ''' <summary>
    ''' Realign > Save with Update Locations, the realignment points set away from the alignment: the left-front corner of
    ''' the sequence's picture, where U22 sits, is moved as U22 is moved.
    ''' </summary>
    <Fact>
    Public Sub RealignSave_UpdateLocations_MovesThePicturesCornerWithTheComponents()
        Dim sBoard As String = MakeProberBoard()
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim iRows As Integer
        db.ExecuteNonQuery("UPDATE Components SET X = 2000, Y = 3000 WHERE Name = 'U22'", New Object() {Nothing}, iRows)
        db.ExecuteNonQuery("INSERT INTO SequencePictures (SeqId, PictureSide, LeftFrontX, LeftFrontY, BackRightX, BackRightY) SELECT SeqId, 'Top', 2000, 3000, 4000, 5000 FROM Sequences WHERE Name = 'SEQ-2'", New Object() {Nothing}, iRows)
        db.Dispose()
        RunWithHardware(Sub(client)
                            OpenAndAlign(client, sBoard)
                            Dim prober As Form = CType(Field(GetGlobal("g_Dorrovel"), "m_ProberForm"), Form)
                            Dim save As IAsyncResult = prober.BeginInvoke(
                                Sub()
                                    CType(Field(prober, "TabControl"), TabControl).SelectedIndex = 5
                                    CallByName(prober, "SetAlignment", CallType.Method, "Alignment 1", False, 2000.0, 1000.0)
                                    CallByName(prober, "SetAlignment", CallType.Method, "Alignment 2", False, 16000.0, 3000.0)
                                    CType(Field(prober, "chkUpdateLocations"), CheckBox).Checked = True
                                    prober.GetType().GetMethod("btnRealignSave_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(prober, New Object() {Nothing, EventArgs.Empty})
                                End Sub)
                            Assert.True(save.AsyncWaitHandle.WaitOne(30000))
                            prober.EndInvoke(save)
                        End Sub)
        db = New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim dtComp As New DataTable, dtPicture As New DataTable
        db.ExecuteQuery("SELECT X, Y FROM Components WHERE Name = 'U22'", dtComp)
        db.ExecuteQuery("SELECT LeftFrontX, LeftFrontY FROM SequencePictures", dtPicture)
        db.Dispose()
        Assert.NotEqual(2000.0, CDbl(dtComp.Rows(0)("X")))
        Assert.InRange(CDbl(dtPicture.Rows(0)("LeftFrontX")), CDbl(dtComp.Rows(0)("X")) - 1, CDbl(dtComp.Rows(0)("X")) + 1)
        Assert.InRange(CDbl(dtPicture.Rows(0)("LeftFrontY")), CDbl(dtComp.Rows(0)("Y")) - 1, CDbl(dtComp.Rows(0)("Y")) + 1)
    End Sub
End Class
