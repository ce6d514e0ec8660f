' The external-system jobs through the dispatcher, each slot's plug-in and the instruments behind visa32.
Public Class ExternalTests
    ''' <summary>
    ''' Makes a clsExternal and opens one slot. The test fails at once unless Init returns 0 and
    ''' GetInit then reports the slot as open, so each instrument test below starts from a slot
    ''' known to be connected.
    ''' </summary>
    Private Shared Function Connected(ByVal iSystem As Integer, ByVal sPort As String, ByVal sDevice As String, ByVal sAddress As String) As DorrovelExternal.clsExternal
        Dim ext As New DorrovelExternal.clsExternal
        Assert.Equal(0, ext.Init(iSystem, sPort, sDevice, sAddress))
        Assert.True(ext.GetInit(iSystem))
        Return ext
    End Function

    <Fact>
    Public Sub Slots_NameTheirSystems_AndAnEmptySlotHasNone()
        ' Slots 1 to 3 each report a fixed name. Slot 4 has an empty name, stays closed and
        ' refuses Init with a non-zero code. It still answers the name-list queries: six
        ' pin-selection names, five selection-3 entries for slot 3 and three values for slot 2's
        ' fourth setting.
        Dim ext As New DorrovelExternal.clsExternal
        Assert.Equal("N9938A", ext.GetName(1))
        Assert.Equal("LCRE4980AL", ext.GetName(2))
        Assert.Equal("DSO1022A", ext.GetName(3))
        Assert.Equal("", ext.GetName(4))
        Assert.False(ext.GetInit(4))
        Assert.NotEqual(0, ext.Init(4, "USB", "", ""))
        Assert.Equal(6, ext.GetPinSelectionNames(4).Length)
        Assert.Equal(New String() {"Channel 1", "Channel 2", "External", "External/5", "AC Line"}, ext.GetSelection3Values(3))
        Assert.Equal(New String() {"0", "1.5", "2"}, ext.GetSelectionValues(2, 4))
    End Sub

    <Fact>
    Public Sub Oscilloscope_ConnectsAndReadsPeakToPeakOfItsSignal()
        Dim ext = Connected(3, "USB", "0x0957::0x0588", "CN12345678")
        Dim sSerial As String = ""
        ' The serial number read back equals the address that was given to Init.
        Assert.Equal(0, ext.GetSerialNumber(3, sSerial))
        Assert.Equal("CN12345678", sSerial)
        ' SetConfiguration takes three parallel six-element arrays, one entry per setting: the
        ' chosen text, an extra value (several are packed with "|") and a flag. With "Pk-Pk"
        ' chosen and 2 as the first value, the next reading is 2 in unit "VPP".
        Assert.Equal(0, ext.SetConfiguration(3, New String() {"Pk-Pk", "1 V", "1 mS", "Channel 1", "DC", "Nominal"},
                                             New String() {"2", "0", "0", "0|0|Rise", "CHAN1|DC", ""}, New Boolean() {False, True, False, True, False, False}))
        Dim d1, d2, d3 As Double
        Dim u1 As String = "", u2 As String = "", u3 As String = ""
        Assert.Equal(0, ext.QueryReading(3, d1, d2, d3, u1, u2, u3, 0))
        Assert.Equal(2.0, d1, 6)
        Assert.Equal("VPP", u1)
        ' Seeded with -1, so a deviation that CompareReading never writes would fail the check. A
        ' reading equal to its nominal gives 0.
        Dim dDeviation As Double = -1
        ext.CompareReading(3, 0, 0, d1, 0, 0.1, 0.1, False, dDeviation, False, 0)
        Assert.Equal(0.0, dDeviation, 6)
        ' Close returns 0 and leaves the slot reported as not initialised.
        Assert.Equal(0, ext.Close(3))
        Assert.False(ext.GetInit(3))
    End Sub

    <Fact>
    Public Sub Oscilloscope_WaveformBytesBecomeVolts()
        Dim ext = Connected(3, "USB", "0x0957::0x0588", "CN1")
        ' Choosing "Waveform" makes GetWaveformLimits report the Y range and the sample count. The
        ' caller sizes the array from iValuesY before QueryWaveform fills it, here with 600
        ' samples.
        ext.SetConfiguration(3, New String() {"None", "500 mV", "1 mS", "Channel 1", "DC", "Waveform"},
                             New String() {"0", "0", "0", "0|0|Rise", "CHAN1|DC", ""}, New Boolean() {False, True, False, True, False, False})
        Dim dMaxX, dMinX, dMaxY, dMinY As Double
        Dim iValuesX, iValuesY, iVertical, iHorizontal As Integer
        Dim bOverTime As Boolean
        ext.GetWaveformLimits(3, dMaxX, dMinX, dMaxY, dMinY, iValuesX, iValuesY, bOverTime, iVertical, iHorizontal)
        Assert.Equal(2.0, dMaxY, 6)
        Dim daWave(iValuesY - 1) As Double
        Assert.Equal(0, ext.QueryWaveform(3, daWave, 0))
        Assert.Equal(600, daWave.Length)
        ' The samples come back in volts, swinging within 4% of plus and minus 1.
        Assert.InRange(daWave.Max, 0.96, 1.04)
        Assert.InRange(daWave.Min, -1.04, -0.96)
        Dim dDeviation, dArea As Double
        ' Every sample is raised by 0.5. Across all the tests in this file, the asserted
        ' deviations fit the gap beyond the tolerance. Here the 0.5 offset less the 0.1 passed in
        ' gives 0.4, and a non-zero area is reported alongside it.
        Dim daShifted = daWave.Select(Function(v) v + 0.5).ToArray()
        ext.CompareWaveforms(3, daWave, daWave, daShifted, 0.1, 0.1, False, dDeviation, dArea, False, 0)
        Assert.Equal(0.4, dDeviation, 6)
        Assert.True(dArea > 0)
    End Sub

    <Fact>
    Public Sub LcrMeter_ReadsItsLoadInTheChosenFunction()
        Dim ext = Connected(2, "USB", "0x2A8D::0x2F01", "MY54300001")
        ' With "CSRS" chosen, d1 reads 0.000001, and d2 returns the 1000 given as the third
        ' setting.
        Assert.Equal(0, ext.SetConfiguration(2, New String() {"CSRS", "AUTO", "1000", "AUTO", "0", "Nominal"},
                                             New String() {"0", "1", "1", "MED", "", ""}, New Boolean() {False, False, False, False, True, False}))
        Dim d1, d2, d3 As Double
        Dim u1 As String = "", u2 As String = "", u3 As String = ""
        Assert.Equal(0, ext.QueryReading(2, d1, d2, d3, u1, u2, u3, 0))
        Assert.Equal(0.000001, d1, 9)
        Assert.Equal(1000.0, d2, 3)
    End Sub

    <Fact>
    Public Sub RfAnalyser_MeasuresTheCarrierInsideItsSpanOnly()
        Dim ext = Connected(1, "LAN", "N9938A", "127.0.0.1")
        ' The first value, -30, is the carrier level, and the next two values set the span from
        ' 900000000 to 1100000000. The carrier lies inside this span, so the reading is -30, the
        ' trace peaks at -30 and the trace's first point sits at -100.
        ext.SetConfiguration(1, New String() {"POW", "Nominal", "", "", "", ""}, New String() {"-30", "900000000", "1100000000", "0", "AUTO|1|AUTO", ""},
                             New Boolean() {False, False, False, False, False, False})
        Dim d1, d2, d3 As Double
        Dim u1 As String = "", u2 As String = "", u3 As String = ""
        Assert.Equal(0, ext.QueryReading(1, d1, d2, d3, u1, u2, u3, 0))
        Assert.Equal(-30.0, d1, 3)
        Dim daTrace() As Double = Nothing
        Assert.Equal(0, ext.QueryWaveform(1, daTrace, 0))
        Assert.Equal(-30.0, daTrace.Max, 3)
        Assert.Equal(-100.0, daTrace(0), 3)
        ' Moving the span to 100000000–200000000 puts the carrier outside it, so the reading drops
        ' to -100.
        ext.SetConfiguration(1, New String() {"POW", "Nominal", "", "", "", ""}, New String() {"-30", "100000000", "200000000", "0", "AUTO|1|AUTO", ""},
                             New Boolean() {False, False, False, False, False, False})
        ext.QueryReading(1, d1, d2, d3, u1, u2, u3, 0)
        Assert.Equal(-100.0, d1, 3)
        Dim dDeviation As Double
        ' The deviation of 65 matches the gap of 70 between -100 and the -30 nominal, less the
        ' tolerance of 5.
        ext.CompareReading(1, 0, 0, d1, 0, 5, 5, False, dDeviation, False, 0)
        Assert.Equal(65.0, dDeviation, 3)
    End Sub

    <Fact>
    Public Sub FSH4_IsReachedThroughTheSameSlot()
        ' Slot 1 also opens over LAN with the device text "FSH4", and its serial number starts
        ' with a fixed prefix.
        Dim ext = Connected(1, "LAN", "FSH4", "localhost")
        Dim sSerial As String = ""
        Assert.Equal(0, ext.GetSerialNumber(1, sSerial))
        Assert.StartsWith("101234/001", sSerial)
    End Sub

    <Fact>
    Public Sub Unsupported_And_Failed_Calls_ReportTheirErrors()
        Dim ext As New DorrovelExternal.clsExternal
        ' Init fails both for port "None" and for an unknown device text. ErrorMessage turns the
        ' returned code into text that mentions hardware. QueryImage on the unopened slot 1
        ' returns 6.
        Assert.NotEqual(0, ext.Init(3, "None", "0x0957::0x0588", "CN1"))
        Dim iResult As Integer = ext.Init(3, "USB", "0x1234::0x5678", "CN1")
        Assert.NotEqual(0, iResult)
        Assert.Contains("Hardware", ext.ErrorMessage(3, iResult), StringComparison.OrdinalIgnoreCase)
        Dim img As Drawing.Image = Nothing
        Assert.Equal(6, ext.QueryImage(1, img))
    End Sub

    <Fact>
    Public Sub FSH4_VersionEndsWithItsIdentityReply()
        Dim ext = Connected(1, "LAN", "FSH4", "localhost")
        Assert.EndsWith("30", ext.GetVersion(1))
        Assert.Equal(0, ext.Close(1))
    End Sub
End Class

' The plug-ins' own rules, without an instrument
Public Class PluginRuleTests
    <Fact>
    Public Sub MergeReadingsAndWaveforms_WidenTheReferenceBand()
        ' MergeReadings widens a min/max band to hold each new reading: 0.5 lowers min from 1, and
        ' 3 raises max from 2. For SolriZo, 1.5 already lies inside 1–2 and leaves the band alone.
        ' MergeWaveforms does the same per sample: {-1, 2} against min {0,0} and max {1,1} gives
        ' min {-1,0} and max {1,2}.
        Dim scope As New CymeNo.CymeNo
        Dim dMin As Double = 1, dMax As Double = 2
        scope.MergeReadings(dMin, dMax, 0.5)
        scope.MergeReadings(dMin, dMax, 3)
        Assert.Equal(0.5, dMin)
        Assert.Equal(3.0, dMax)
        Dim lcr As New SolriZo.SolriZo
        dMin = 1 : dMax = 2
        lcr.MergeReadings(dMin, dMax, 1.5)
        Assert.Equal(1.0, dMin)
        Assert.Equal(2.0, dMax)
        Dim daMin = New Double() {0, 0}, daMax = New Double() {1, 1}
        Dim rf As New CyreRix.CyreRix
        rf.MergeWaveforms(daMin, daMax, New Double() {-1, 2})
        Assert.Equal(New Double() {-1, 0}, daMin)
        Assert.Equal(New Double() {1, 2}, daMax)
    End Sub

    <Fact>
    Public Sub PercentComparison_UsesTheNominal()
        Dim scope As New CymeNo.CymeNo
        ' The plug-in is called directly, with no slot argument. "Nominal %" with 10 as the
        ' nominal makes the tolerances percentages of it. A reading of 12 is 2 off, and 10% of 10
        ' allows 1, leaving 1.0. A reading of 10.5 is 0.5 off, inside that allowance, so the
        ' deviation is 0.
        scope.SetConfiguration(New String() {"Pk-Pk", "1 V", "1 mS", "Channel 1", "DC", "Nominal %"}, New String() {"10", "", "", "", "", ""}, New Boolean(5) {})
        Dim dDeviation As Double
        scope.CompareReading(0, 0, 12, 0, 10, 10, False, dDeviation, False, 0)
        Assert.Equal(1.0, dDeviation, 6)
        scope.CompareReading(0, 0, 10.5, 0, 10, 10, False, dDeviation, False, 0)
        Assert.Equal(0.0, dDeviation, 6)
    End Sub
End Class
