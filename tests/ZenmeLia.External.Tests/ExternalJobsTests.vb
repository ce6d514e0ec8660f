''' <summary>
''' The external-system jobs through 013's own code: a slot connected as the Options window's External tab
''' connects it (ModGlobal.InitExternal), and a waveform and a reading taken and held on the
''' Signature pane's External tab, compared with the reference and with a merged reference, on
''' the plug-ins behind the visa32 stand-in (slots from DorrovelExternal.ini: 1 N9938A,
''' 2 LCRE4980AL, 3 DSO1022A). Without a licence the feature checks keep the External tabs
''' disabled and unfilled (FormSignature.InitExternal), so the tests call the routines that the
''' tabs' buttons call, with the tab's lists filled as that routine fills them.
''' </summary>
Public Class ExternalJobsTests
    Implements IClassFixture(Of MainWindow)

    Private Shared ReadOnly m_ModGlobal As Type = GetType(ClsDefaults).Assembly.GetType("ZenmeLia.ModGlobal")
    Private ReadOnly m_Signature As Form
    Private ReadOnly m_Main As Form

    Public Sub New(ByVal window As MainWindow)
        m_Main = window.Main
        m_Signature = CType(Field(window.Main, "m_SignatureForm"), Form)
        ' The dispatcher and the slots' names, as Startup makes them.
        Dim ext As New DorrovelExternal.clsExternal
        SetGlobal("g_External", ext)
        SetGlobal("g_ExternalSystemNames", New String() {ext.GetName(1), ext.GetName(2), ext.GetName(3), ext.GetName(4)})
    End Sub

    Private Shared ReadOnly Property External As DorrovelExternal.clsExternal
        Get
            Return CType(GetGlobal("g_External"), DorrovelExternal.clsExternal)
        End Get
    End Property

    ''' <summary>ModGlobal.InitExternal, as btnExternalNConnect_Click calls it: slot, device, port, address.</summary>
    Private Shared Function InitExternal(ByVal iSystem As Integer, ByVal sDevice As String, ByVal sPort As String, ByVal sAddress As String) As Boolean
        Return CBool(m_ModGlobal.GetMethod("InitExternal").Invoke(Nothing, New Object() {iSystem, sDevice, sPort, sAddress}))
    End Function

    Private Shared Function Run(ByVal o As Object, ByVal sName As String, ByVal args() As Object) As Object
        Return o.GetType().GetMethod(sName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, args)
    End Function

    Private Shared Sub Click(ByVal o As Object, ByVal sHandler As String)
        Run(o, sHandler, New Object() {o, EventArgs.Empty})
    End Sub

    ''' <summary>The oscilloscope's settings chosen on slot 3's External tab.</summary>
    Private Sub ChooseScopeSettings(ByVal sMeasurement As String, ByVal sCompare As String)
        ChooseSettings(3, {sMeasurement, "1 V", "1 mS", "Channel 1", "DC", sCompare}, {"2", "0", "0", "0|0|Rise", "CHAN1|DC", ""}, {False, True, False, True, False, False})
    End Sub

    ''' <summary>The RF analyser's settings chosen on slot 1's External tab: a span around the carrier of visa32.ini.</summary>
    Private Sub ChooseAnalyserSettings()
        ChooseSettings(1, {"POW", "Nominal", "", "", "", ""}, {"-30", "900000000", "1100000000", "0", "AUTO|1|AUTO", ""}, New Boolean(5) {})
    End Sub

    Private Sub ChooseSettings(ByVal iSystem As Integer, ByVal saSelections() As String, ByVal saTexts() As String, ByVal baFlags() As Boolean)
        For i As Integer = 0 To 5
            Dim cbo As ComboBox = CType(Field(m_Signature, "cboExternal" & iSystem & "Selection" & i), ComboBox)
            cbo.Items.Clear()
            cbo.Items.AddRange(External.GetSelectionValues(iSystem, i))
            cbo.Text = saSelections(i)
            CType(Field(m_Signature, "txtExternal" & iSystem & "Text" & i), TextBox).Text = saTexts(i)
            CType(Field(m_Signature, "chkExternal" & iSystem & "Boolean" & i), CheckBox).Checked = baFlags(i)
        Next
    End Sub

    ''' <summary>Slot 3 connected, its waveform taken and held on its External tab.</summary>
    Private Function HeldScopeWave() As Double()
        Assert.True(InitExternal(3, "0x0957::0x0588", "USB", "CN12345678"))
        ChooseScopeSettings("None", "Waveform")
        ' Its result also tells whether the trace was drawn; under Mono the pane's pens sometimes refuse
        ' their colours (GDI+ InvalidParameter, logged), so the test looks at the waveform it read.
        Run(m_Signature, "GetExternal3Wave", Nothing)
        Assert.Equal(600, CType(Field(m_Signature, "m_External3Waveform"), Double()).Length)
        Click(m_Signature, "btnExternal3HoldWave_Click")
        Return CType(Field(m_Signature, "m_External3HoldWaveform"), Double())
    End Function

    ''' <summary>
    ''' FormSignature.CompareExternal / CompareMergeExternal for slot 3's system; the range row
    ''' names no tester, so no stored range settings are looked up. Returns the deviation.
    ''' </summary>
    Private Function Compare(ByVal sRoutine As String, ByVal daCurrent() As Double, ByVal daMin() As Double, ByVal daMax() As Double) As Double
        Dim dt As New DataTable
        dt.Columns.Add("RangeId", GetType(Integer))
        dt.Columns.Add("Tester", GetType(String))
        Dim drRange As DataRow = dt.Rows.Add(1, DBNull.Value)
        Dim args() As Object
        If sRoutine = "CompareExternal" Then
            args = New Object() {0.0, 0.0, daCurrent, daMin, Nothing, Nothing, 0.1, 0.1, 0.0, 0.0, "DSO1022A", drRange, False}
        Else
            args = New Object() {0.0, 0.0, 0.0, daCurrent, daMin, daMax, Nothing, Nothing, Nothing, 0.1, 0.1, 0.0, 0.0, "DSO1022A", drRange, False}
        End If
        Run(m_Signature, sRoutine, args)
        Return CDbl(args(args.Length - 5))
    End Function

    ''' <summary>
    ''' Tools > Maintenance > the scope's diagnostics: the slot is closed while its program runs
    ''' (here one that ends at once) and connected again with its options afterwards.
    ''' </summary>
    <Fact>
    Public Sub MaintenanceDiagnostics_ConnectsTheSlotAgainAfterItsProgram()
        Try
            Assert.True(InitExternal(3, "0x0957::0x0588", "USB", "CN12345678"))
            SetGlobal("g_OptExternal3", New String() {"0x0957::0x0588", "USB", "", "CN12345678"})
            ModRegistry.SetRegKey("Path", "/bin", External.GetName(3))
            ModRegistry.SetRegKey("Exe", "true", External.GetName(3))
            Click(m_Main, "mnuToolsMaintenanceExternal3Diagnostics_Click")
            Assert.True(External.GetInit(3))
        Finally
            CloseSlots()
        End Try
    End Sub

    Private Sub CloseSlots()
        For i As Integer = 1 To 3
            If External.GetInit(i) Then External.Close(i)
        Next
    End Sub

    <Fact>
    Public Sub OptionsConnect_ConnectsEachSlotAndRefusesAWrongDevice()
        Try
            Assert.True(InitExternal(1, "N9938A", "LAN", "127.0.0.1"))
            Assert.True(InitExternal(2, "0x2A8D::0x2F01", "USB", "MY54300001"))
            Assert.True(InitExternal(3, "0x0957::0x0588", "USB", "CN12345678"))
            Assert.True(External.GetInit(1) AndAlso External.GetInit(2) AndAlso External.GetInit(3))
            External.Close(2)
            Assert.False(InitExternal(2, "0x1234::0x5678", "USB", "MY54300001"))
            Assert.False(External.GetInit(2))
        Finally
            CloseSlots()
        End Try
    End Sub

    <Fact>
    Public Sub ExternalTab_GetsAndHoldsAReading()
        Try
            Assert.True(InitExternal(3, "0x0957::0x0588", "USB", "CN12345678"))
            ChooseScopeSettings("Pk-Pk", "Nominal")
            Assert.True(CBool(Run(m_Signature, "GetExternal3Reading", Nothing)))
            Dim sReading As String = CType(Field(m_Signature, "txtExternal3"), TextBox).Text
            Assert.StartsWith("2", sReading)
            Click(m_Signature, "btnExternal3HoldReading_Click")
            Assert.Equal(sReading, CType(Field(m_Signature, "txtExternal3Hold"), TextBox).Text)
        Finally
            CloseSlots()
        End Try
    End Sub

    ''' <summary>At 2 mV and 5 nS a division the screen holds 50 ns of the 1 kHz sine: the Pk-Pk reading is that of the wave shown, within a count.</summary>
    <Fact>
    Public Sub ExternalTab_ReadsThePkPkOfTheWaveOnTheScreen()
        Try
            Assert.True(InitExternal(3, "0x0957::0x0588", "USB", "CN12345678"))
            ChooseSettings(3, {"Pk-Pk", "2 mV", "5 nS", "Channel 1", "DC", "Nominal"}, {"0", "0", "0", "0|0|Rise", "CHAN1|DC", ""}, New Boolean(5) {})
            Assert.True(CBool(Run(m_Signature, "GetExternal3Reading", Nothing)))
            Dim sReading As String = CType(Field(m_Signature, "txtExternal3"), TextBox).Text
            Run(m_Signature, "GetExternal3Wave", Nothing)
            Dim daWave() As Double = CType(Field(m_Signature, "m_External3Waveform"), Double())
            Assert.EndsWith("uVPP", sReading)
            Assert.InRange(Val(sReading) / 1000000.0, daWave.Max - daWave.Min - 0.00008, daWave.Max - daWave.Min + 0.00008)
        Finally
            CloseSlots()
        End Try
    End Sub

    <Fact>
    Public Sub ExternalTab_RfAnalyserReadsTheCarrierInItsSpan()
        Try
            Assert.True(InitExternal(1, "N9938A", "LAN", "127.0.0.1"))
            ChooseAnalyserSettings()
            Assert.True(CBool(Run(m_Signature, "GetExternal1Reading", Nothing)))
            Assert.StartsWith("-30", CType(Field(m_Signature, "txtExternal1"), TextBox).Text)
        Finally
            CloseSlots()
        End Try
    End Sub

    ''' <summary>The analyser's trace is drawn point by point across the tab's graticule, its carrier a peak in the middle.</summary>
    <Fact>
    Public Sub ExternalTab_DrawsTheRfTraceAcrossItsSpan()
        Try
            Assert.True(InitExternal(1, "N9938A", "LAN", "127.0.0.1"))
            ChooseAnalyserSettings()
            ' The tab is not shown without a licence: its picture, which fills the tab, is given a size of its own.
            Dim pb As PictureBox = CType(Field(m_Signature, "pbExternal1"), PictureBox)
            pb.Dock = DockStyle.None
            pb.Size = New Drawing.Size(600, 400)
            Assert.True(CBool(Run(m_Signature, "GetExternal1Wave", Nothing)))
            Dim bmp As Drawing.Bitmap = CType(Field(m_Signature, "m_External1WaveformBitmap"), Drawing.Bitmap)
            Dim iTrace As Integer = CType(Field(m_Signature, "m_PenHardwareSig"), Drawing.Pen).Color.ToArgb()
            Dim iColumns As Integer = Enumerable.Range(0, bmp.Width).Count(Function(x) Enumerable.Range(0, bmp.Height).Any(Function(y) bmp.GetPixel(x, y).ToArgb() = iTrace))
            Assert.True(iColumns > bmp.Width \ 2, iColumns & " of " & bmp.Width & " columns show the trace")
        Finally
            CloseSlots()
        End Try
    End Sub

    <Fact>
    Public Sub ExternalTab_GetsAndHoldsAWaveformOfTheScopesSignal()
        Try
            Dim daHold() As Double = HeldScopeWave()
            Dim daWave() As Double = CType(Field(m_Signature, "m_External3Waveform"), Double())
            Assert.InRange(daWave.Max, 0.96, 1.04)
            Assert.InRange(daWave.Min, -1.04, -0.96)
            Assert.Equal(daWave, daHold.Take(daWave.Length).ToArray())
        Finally
            CloseSlots()
        End Try
    End Sub

    <Fact>
    Public Sub Compare_WithTheHeldWaveform_GivesTheDeviationBeyondTolerance()
        Try
            Dim daHold() As Double = HeldScopeWave()
            Dim daWave() As Double = CType(Field(m_Signature, "m_External3Waveform"), Double())
            Assert.Equal(0.0, Compare("CompareExternal", daWave, daHold, daHold), 6)
            Dim daShifted = daWave.Select(Function(v) v + 0.5).ToArray()
            Assert.Equal(0.4, Compare("CompareExternal", daShifted, daHold, daHold), 6)
        Finally
            CloseSlots()
        End Try
    End Sub

    <Fact>
    Public Sub CompareMerge_AgainstTheMergedEnvelope_PassesInsideAndMeasuresOutside()
        Try
            Dim daMin() As Double = HeldScopeWave()
            Dim daMax = daMin.Select(Function(v) v + 0.3).ToArray()
            Dim daInside = daMin.Select(Function(v) v + 0.2).ToArray()
            Dim daAbove = daMin.Select(Function(v) v + 0.5).ToArray()
            Assert.Equal(0.0, Compare("CompareMergeExternal", daInside, daMin, daMax), 6)
            Assert.Equal(0.1, Compare("CompareMergeExternal", daAbove, daMin, daMax), 6)
        Finally
            CloseSlots()
        End Try
    End Sub

    ''' <summary>
    ''' A pin compared with a stored scan on the external path, its signatures with pictures as an image
    ''' tester stores them: the scanned signature is saved with the stored signature it was compared with.
    ''' </summary>
    <Fact>
    Public Sub PinComparison_SavesTheStoredSignatureItWasComparedWith()
        Dim prototype As FieldInfo = GetType(ClsDefaults).Assembly.GetType("ZenmeLia.Activation").GetField("bPrototype", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim sBoard As String = MakeBoard()
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim iPin As Integer = AddRow(db, "Pins", "PinId", {"CompNetId", ScannedComponentId, "Name", "U11-3", "PinNumber", 3, "NetName", "NET3", "OrderNumber", 3})
        Dim iRange As Integer = AddRow(db, "Ranges", "RangeId", {"PinId", iPin, "RangeNumber", 1, "Tester", ""})
        AddRow(db, "RangeExternals", "ExtId", {"RangeId", iRange, "ExternalNumber", 1, "PositiveTolerance", "0.1", "NegativeTolerance", "0.1"})
        Dim iStored As Integer = AddRow(db, "ComponentScans", "CompScanId", {"CompNetId", ScannedComponentId, "ScanDateTime", New Date(2026, 11, 30, 9, 0, 0), "SerialNumber", "SN-4710", "Operator", "Tester", "Passed", True, "Compare", False, "Merged", False})
        Dim ms As New IO.MemoryStream
        Using bmp As New Drawing.Bitmap(4, 4)
            bmp.Save(ms, Drawing.Imaging.ImageFormat.Bmp)
        End Using
        Dim iStoredSig As Integer = AddRow(db, "Signatures", "SigId", {"ScanId", iStored, "RangeId", iRange, "Compare", False, "SigMin", False, "SigMax", False, "Reading", 1.0, "Picture", ms.ToArray()})
        Dim iSig As Integer = AddRow(db, "Signatures", "SigId", {"ScanId", ScanId, "RangeId", iRange, "Compare", False, "SigMin", False, "SigMax", False, "Reading", 1.0, "Picture", ms.ToArray()})
        db.Dispose()
        OpenBoard(m_Main, sBoard)
        Dim dtStored As New DataTable
        dtStored.Columns.Add("CompScanId", GetType(Integer))
        dtStored.Rows.Add(iStored)
        m_Signature.GetType().GetField("m_dtStoredScan", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(m_Signature, dtStored)
        Dim bBefore As Object = prototype.GetValue(Nothing)
        prototype.SetValue(Nothing, True)
        Try
            Run(m_Signature, "DoExternalPinComparison", New Object() {CLng(ScannedComponentId), CLng(ScanId)})
        Finally
            prototype.SetValue(Nothing, bBefore)
        End Try
        Dim dt As New DataTable
        CType(GetGlobal("g_Signature"), ClsBase).ExecuteQuery("SELECT CompareMinSigId FROM Signatures WHERE SigId = " & iSig, dt)
        Assert.Equal(iStoredSig.ToString(), dt.Rows(0).Item("CompareMinSigId").ToString())
    End Sub

    ''' <summary>
    ''' A scan scored pin by pin against a stored scan (FormSignature.DoExternalPinComparisonFast, the Pin
    ''' mode of an external sequence) records on its signature the stored signature it was compared with.
    ''' </summary>
    <Fact>
    Public Sub PinComparison_RecordsTheStoredSignatureComparedWith()
        Dim sBoard As String = MakeBoard()
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim iPin As Integer = AddRow(db, "Pins", "PinId", {"CompNetId", ScannedComponentId, "Name", "U11-3", "PinNumber", 3, "OrderNumber", 3})
        Dim iRange As Integer = AddRow(db, "Ranges", "RangeId", {"PinId", iPin, "RangeNumber", 1, "Enable", True, "Tester", External.GetName(3)})
        AddRow(db, "RangeExternals", "ExtId", {"RangeId", iRange, "ExternalNumber", 3, "PositiveTolerance", "0.1", "NegativeTolerance", "0.1"})
        Dim iStoredScan As Integer = AddRow(db, "ComponentScans", "CompScanId", {"CompNetId", ScannedComponentId, "ScanDateTime", New Date(2026, 11, 1, 9, 0, 0), "SerialNumber", "SN-4700", "Operator", "Tester", "Passed", True, "Compare", False, "Merged", False})
        Dim iSig As Integer = AddRow(db, "Signatures", "SigId", {"ScanId", ScanId, "RangeId", iRange, "Reading", 1.0})
        Dim iStoredSig As Integer = AddRow(db, "Signatures", "SigId", {"ScanId", iStoredScan, "RangeId", iRange, "Reading", 1.0})
        db.Dispose()
        OpenBoard(m_Main, sBoard)
        Dim dtStored As New DataTable
        dtStored.Columns.Add("CompScanId", GetType(Integer))
        dtStored.Rows.Add(iStoredScan)
        m_Signature.GetType().GetField("m_dtStoredScan", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(m_Signature, dtStored)
        Run(m_Signature, "DoExternalPinComparisonFast", New Object() {CLng(ScannedComponentId), CLng(ScanId)})
        Dim dt As New DataTable
        CType(GetGlobal("gDatabase"), HWVDBDatabase.HWDatabase).ExecuteQuery("SELECT CompareMinSigId FROM Signatures WHERE SigId = " & iSig, dt)
        Assert.Equal(iStoredSig, CInt(dt.Rows(0)("CompareMinSigId")))
    End Sub

    ''' <summary>
    ''' The signature report draws a range's stored waveform of an external system that gives no limits of its
    ''' own (slot 2's LCR meter) with the limits and size stored with the signature: its trace is drawn.
    ''' </summary>
    <Fact>
    Public Sub SignatureReport_DrawsAnExternalWaveformWithinItsStoredLimits()
        Dim sBoard As String = MakeBoard()
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim iPin As Integer = AddRow(db, "Pins", "PinId", {"CompNetId", ScannedComponentId, "Name", "U11-3", "PinNumber", 3, "OrderNumber", 3})
        Dim iRange As Integer = AddRow(db, "Ranges", "RangeId", {"PinId", iPin, "RangeNumber", 1, "Tester", External.GetName(2)})
        Dim daWave(99) As Double
        For i As Integer = 0 To 99
            daWave(i) = Math.Sin(i * Math.PI / 25)
        Next
        Dim baWave(799) As Byte
        Buffer.BlockCopy(daWave, 0, baWave, 0, 800)
        AddRow(db, "Signatures", "SigId", {"ScanId", ScanId, "RangeId", iRange, "Reading", 1.0, "Waveform", baWave, "WaveformSizeX", 0.0, "WaveformSizeY", 100.0,
               "WaveformXMin", 0.0, "WaveformXMax", 99.0, "WaveformYMin", -1.0, "WaveformYMax", 1.0, "WaveformOverTime", True})
        db.Dispose()
        OpenBoard(m_Main, sBoard)
        Dim screen As New FormRptSignature
        screen.Show()
        CType(Field(screen, "cboScan"), ComboBox).Text = "All"
        CType(Field(screen, "btnPreview"), Button).PerformClick()
        Pump(1000)
        Dim bmp As Drawing.Bitmap = CType(CallByName(Field(Field(screen, "m_RptSignature"), "xrPicture"), "Image", CallType.Get), Drawing.Bitmap)
        CType(Field(screen, "btnCancel"), Button).PerformClick()
        Dim iTrace As Integer = Drawing.Color.FromArgb(CInt(CType(GetGlobal("g_OptColor"), String())(0))).ToArgb()
        Dim iColumns As Integer = Enumerable.Range(0, bmp.Width).Count(Function(x) Enumerable.Range(0, bmp.Height).Any(Function(y) bmp.GetPixel(x, y).ToArgb() = iTrace))
        Assert.True(iColumns > 10, iColumns & " of " & bmp.Width & " columns show the trace")
    End Sub

    ''' <summary>
    ''' The compact troublesheet of a pin whose first range is measured by an external system and whose second by
    ''' the built-in tester: the second range shows its tolerance and its voltage, resistance and frequency again.
    ''' </summary>
    <Fact>
    Public Sub CompactTroublesheet_ShowsTheBuiltInRangeFieldsAfterAnExternalRange()
        Dim sBoard As String = MakeBoard()
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim iPin As Integer = AddRow(db, "Pins", "PinId", {"CompNetId", ScannedComponentId, "Name", "U11-3", "PinNumber", 3, "OrderNumber", 3})
        Dim iExternal As Integer = AddRow(db, "Ranges", "RangeId", {"PinId", iPin, "RangeNumber", 1, "Tester", External.GetName(2)})
        Dim iBuiltIn As Integer = AddRow(db, "Ranges", "RangeId", {"PinId", iPin, "RangeNumber", 2, "Tester", "Tracker", "Frequency", "2000Hz", "Tolerance", 87})
        AddRow(db, "Signatures", "SigId", {"ScanId", ScanId, "RangeId", iExternal, "Area", 2.0})
        AddRow(db, "Signatures", "SigId", {"ScanId", ScanId, "RangeId", iBuiltIn, "Area", 1.0})
        db.Dispose()
        OpenBoard(m_Main, sBoard)
        Dim report As New ReportTSheetRangeSimple
        report.GetDataset(iPin, ScanId)
        Dim before As New List(Of Form)(Application.OpenForms.Cast(Of Form))
        report.ShowPreview()
        Pump(500)
        Dim preview As Form = Application.OpenForms.Cast(Of Form).First(Function(f) Not before.Contains(f) AndAlso f.Text = "Preview")
        Dim text As String = String.Join(" ", AllControls(preview).OfType(Of PictureBox)().Select(Function(pic) pic.AccessibleDescription))
        report.ClosePreview()
        Assert.Contains("Tolerance:", text)
        Assert.Contains("87", text)
        Assert.Contains("2000Hz", text)
    End Sub
End Class

''' <summary>The main window, started once for the tests, behind the activation dialog.</summary>
Public Class MainWindow
    Implements IDisposable
    Public ReadOnly Main As Form

    Public Sub New()
        ' A first start, with the default panes and without the most recent board that a start reopens.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Dorrovel\Workstation 4.3\Panes", False)
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Dorrovel\Workstation 4.3\MRUFiles", False)
        Main = StartMainWindow(True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMainWindow(Main)
    End Sub
End Class
