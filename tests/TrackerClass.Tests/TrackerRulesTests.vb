
''' <summary>The rules in 006 that the jobs rest on: range tables, signatures, error texts.</summary>
Public Class TrackerRulesTests
    Implements IDisposable

    Private ReadOnly oUnit As New TrackerClass.DorrovelTracker

    Private Sub Open(ByVal sLoad As String, Optional ByVal dValue As Double = 1000)
        StandIn.Configure(sLoad, dValue)
        Assert.Equal(TrackerClass.DorrovelTracker.TrackerError.None, oUnit.Init(TrackerClass.DorrovelTracker.TrackerType.Tracker32, TrackerClass.DorrovelTracker.TrackerPort.USB, ""))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oUnit.Close()
    End Sub

    <Fact>
    Public Sub ConvertTables_NumberAndStringBothWays()
        Open("Open")
        Dim iNumber As Short, sText As String = ""
        Assert.Equal(TrackerClass.DorrovelTracker.TrackerError.None, oUnit.ConvertToVoltageNumber("10", iNumber))
        Assert.Equal(13S, iNumber)
        oUnit.ConvertToVoltageString(iNumber, sText)
        Assert.Equal("10", sText)
        oUnit.ConvertToResistanceNumber("1k", iNumber)
        Assert.Equal(6S, iNumber)
        oUnit.ConvertToResistanceString(iNumber, sText)
        Assert.Equal("1K", sText)
        oUnit.ConvertToFrequencyNumber("1.2K", iNumber)
        Assert.Equal(28S, iNumber)
        oUnit.ConvertToFrequencyString(iNumber, sText)
        Assert.Equal("1.2K", sText)
        ' A string the table doesn't hold is out of range (-1), not 20 Hz's 0.
        oUnit.ConvertToFrequencyNumber("1k", iNumber)
        Assert.Equal(-1S, iNumber)
    End Sub

    <Fact>
    Public Sub SetVoltageResistance_AcceptsOnlyTheModelsRanges()
        Open("Open")
        Assert.Equal(TrackerClass.DorrovelTracker.TrackerError.None, oUnit.SetVoltageResistance("0.4", "20K", False))
        Assert.Equal(TrackerClass.DorrovelTracker.TrackerError.InvalidRange, oUnit.SetVoltageResistance("0.3", "20K", False))
        Assert.Equal("0.2", oUnit.GetVoltages().Split(ControlChars.Tab)(0))
        Assert.Equal(19, oUnit.GetResistances().Split(ControlChars.Tab).Length)
    End Sub

    ''' <summary>A load equal to the source resistance halves both the voltage and the current swing.</summary>
    <Fact>
    Public Sub Signature_FollowsTheLoad_AndNormalisationSmoothsIt()
        Open("Resistor", 1000)
        oUnit.SetChannel(True, False)
        oUnit.SetVoltageResistance("10", "1K", False)
        Dim iaRaw(1999) As Integer, iaFixed(1999) As Integer
        Assert.Equal(TrackerClass.DorrovelTracker.TrackerError.None, oUnit.QuerySignature2000(iaRaw, 0))
        Assert.InRange(iaRaw.Take(1000).Max() - iaRaw.Take(1000).Min(), 1550, 1650)
        Assert.InRange(iaRaw.Skip(1000).Max() - iaRaw.Skip(1000).Min(), 1550, 1650)

        Assert.Equal(TrackerClass.DorrovelTracker.TrackerError.None, oUnit.QuerySignature2000(iaFixed, 0, bSetFix:=True))
        Assert.True(iaFixed.Take(1000).Max() <= iaRaw.Take(1000).Max())
        Assert.NotEqual(iaRaw, iaFixed)

        ' A short fitted while the tracker stays connected: the next signature has no voltage swing.
        File.WriteAllText(Path.Combine(StandIn.Folder, "TrackerStandIn.ini"), "Load=Short" & vbLf & "StateFile=TrackerStandIn.test.state" & vbLf)
        Assert.Equal(TrackerClass.DorrovelTracker.TrackerError.None, oUnit.QuerySignature2000(iaRaw, 0))
        Assert.InRange(iaRaw.Take(1000).Max() - iaRaw.Take(1000).Min(), 0, 50)
    End Sub

    <Fact>
    Public Sub ErrorMessage_NamesLibraryAndDeviceErrors()
        Assert.Equal("The Tracker connection has not been initialized", oUnit.ErrorMessage(TrackerClass.DorrovelTracker.TrackerError.NotInit))
        Open("Open")
        Assert.Equal(TrackerClass.DorrovelTracker.TrackerError.Hardware, oUnit.ProgramNXP("", Path.Combine(Path.GetTempPath(), "missing-nxp-32-v1.00.hex")))
        Assert.Equal(TrackerClass.DorrovelTracker.TrackerError.Hardware, oUnit.LastError)
        Assert.Equal("Hardware Error: File not found", oUnit.ErrorMessage(oUnit.LastError))
    End Sub

    ''' <summary>A port the model has no link on is refused, and the unit stays free to connect on its own port.</summary>
    <Fact>
    Public Sub Init_AfterAnUnsupportedPortConnectsOnUSB()
        StandIn.Configure("Open")
        Assert.Equal(TrackerClass.DorrovelTracker.TrackerError.InvalidPort, oUnit.Init(TrackerClass.DorrovelTracker.TrackerType.Tracker32, TrackerClass.DorrovelTracker.TrackerPort.COM1, ""))
        Assert.Equal(TrackerClass.DorrovelTracker.TrackerError.None, oUnit.Init(TrackerClass.DorrovelTracker.TrackerType.Tracker32, TrackerClass.DorrovelTracker.TrackerPort.USB, ""))
    End Sub

    ''' <summary>The pulse alignment on its own, without a status box: every level is walked and the levels are saved.</summary>
    <Fact>
    Public Sub PulseCal_WithoutAStatusBox()
        Open("Open")
        Dim txtErrors As New TextBox, bPassed As Boolean
        Assert.Equal(TrackerClass.DorrovelTracker.TrackerError.None, oUnit.PulseCal(txtErrors, bPassed))
        Assert.True(bPassed)
    End Sub

End Class
