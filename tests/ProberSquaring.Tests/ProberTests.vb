' Connecting the prober and setting it up for the model it reports; jogging, homing, clicking on the image,
' stored positions, the ring light and burn-in (on the Access DH2 stand-in).
<Collection("Access DH2")>
Public Class ProberTests

    Private ReadOnly d As FormDriver

    Public Sub New(ByVal fixture As AccessDH2Fixture)
        d = fixture.Driver
        d.Control(Of RadioButton)("rbZ1").Checked = True
        d.Control(Of RadioButton)("rbX").Checked = True
    End Sub

    <Fact>
    Public Sub ConnectAccessDH2_SetsUpBothHeads()
        Assert.Equal("ptDH2", d.Field("gProberType").ToString)
        Assert.Equal(39.22, CDbl(d.Field("gTopPixelX")))
        Assert.Equal("522-00001", CStr(d.Field("gsSerialNumber")))
        Assert.True(d.Control(Of RadioButton)("rbZ2").Enabled)
    End Sub

    <Fact>
    Public Sub ConnectOtherModel_IsRefusedAndDisconnectCloses()
        Using other As New FormDriver
            Assert.False(other.Connect("NMC"))
            Assert.Equal("None", other.Field("gProberType").ToString)
            Assert.True(CBool(other.Call("ProberDisconnect")))
        End Using
        FormDriver.SetProberModel("Access DH2")
    End Sub

    <Fact>
    Public Sub JogButtons_MoveTheChosenHeadAlongTheChosenAxis()
        Dim start As Point = d.Encoders(1)
        d.Click("btn1000plus_Click")
        d.Control(Of RadioButton)("rbY").Checked = True
        d.Click("btn200minus_Click")
        Assert.Equal(New Point(start.X + 1000, start.Y - 200), d.Encoders(1))
        Assert.StartsWith("Y: " & (start.Y - 200).ToString & " | ", d.Control(Of Label)("lblYLocation").Text)
        Dim head2 As Point = d.Encoders(2)
        Assert.True(CBool(d.Call("MoveHead", 5000, 2, 1)))
        Assert.Equal(New Point(head2.X + 5000, head2.Y), d.Encoders(2))
    End Sub

    <Fact>
    Public Sub HomeThenStoredPosition_ComesBackToPosition1()
        d.Click("btn50000plus_Click")
        d.Click("btnHome_Click")
        Assert.Equal(New Point(0, 0), d.Encoders(1))
        Assert.Equal(New Point(0, 0), d.Encoders(2))
        d.Click("btn10000plus_Click")
        d.Click("btnSetPoisition1_Click")
        Assert.Equal("10000", d.Control(Of Label)("lblPosition1X").Text)
        d.Click("btn20000plus_Click")
        d.Click("btnMovePosition1_Click")
        Assert.Equal(New Point(10000, 0), d.Encoders(1))
    End Sub

    <Fact>
    Public Sub ClickOnImage_MovesByTheScaledOffset()
        Dim start As Point = d.Encoders(1)
        d.Control(Of Label)("lblMouseX").Text = "12"
        d.Control(Of Label)("lblMouseY").Text = "-5"
        d.Control(Of TextBox)("txtSizeX").Text = "30"
        d.Control(Of TextBox)("txtSizeY").Text = "40"
        d.Click("picImage_Click")
        Assert.Equal(New Point(start.X + 360, start.Y - 200), d.Encoders(1))
    End Sub

    <Fact>
    Public Sub SetRingLight_KeepsTheValueOfTheChosenHead()
        d.Control(Of RadioButton)("rbZ2").Checked = True
        d.Control(Of TextBox)("txtRingLight").Text = "120"
        d.Click("btnSetRingLight_Click")
        Assert.Equal(120, CInt(d.Field("giRingLight2")))
        Assert.NotEqual(120, CInt(d.Field("giRingLight1")))
    End Sub

    <Fact>
    Public Sub BurnIn_CyclesUntilContinuousIsClearedAndEndsAtHome()
        d.ChooseCamera(3)
        d.Click("btn20000plus_Click")
        Dim chk As CheckBox = d.Control(Of CheckBox)("chkContinuous")
        Using stopper As New Threading.Timer(Sub(o) chk.CheckState = CheckState.Unchecked, Nothing, 500, Threading.Timeout.Infinite)
            d.Click("btnBurnIn_Click")
        End Using
        Assert.Equal(New Point(0, 0), d.Encoders(1))
        Assert.Equal(New Point(0, 0), d.Encoders(2))
        Assert.True(d.Control(Of Timer)("Timer1").Enabled)
        d.Control(Of Timer)("Timer1").Enabled = False
    End Sub

End Class
