''' <summary>
''' Each report screen of the program, opened over a small board file and asked for its preview:
''' the preview shows the board's records that the report is about.
''' </summary>
Public Class ReportScreenTests
    Implements IClassFixture(Of BoardWindow)

    ''' <summary>
    ''' xUnit builds one BoardWindow before this class's first test and passes it to every instance,
    ''' so each test finds the main window open on the same board; the tests reach that board
    ''' through globals and helpers, so nothing needs keeping here.
    ''' </summary>
    Public Sub New(ByVal window As BoardWindow)
    End Sub

    <Fact>
    Public Sub TreeReportShowsBoardAndSequences()
        Dim screen As New FormTreeRpt
        ' The form is shown before cboTopLevel is set, so any filling done while the form loads
        ' comes first; SelectedIndex 0 throws if the list is still empty.
        screen.Show()
        CType(Field(screen, "cboTopLevel"), ComboBox).SelectedIndex = 0
        Dim text As String = PreviewText(screen, "btnPreview")
        Assert.Contains(BoardName, text)
        Assert.Contains("SEQ-1", text)
        Assert.Contains("SEQ-2", text)
    End Sub

    <Fact>
    Public Sub FenratoTreeReportShowsBoardAndSequences()
        Dim screen As New FormTreeRptFENRATO
        screen.Show()
        CType(Field(screen, "cboTopLevel"), ComboBox).SelectedIndex = 0
        Dim text As String = PreviewText(screen, "btnPreview")
        Assert.Contains(BoardName, text)
        Assert.Contains("SEQ-2", text)
    End Sub

    <Fact>
    Public Sub NetListReportShowsNets()
        Dim text As String = PreviewText(New FormNetListRpt, "btnPreview")
        Assert.Contains(BoardName, text)
        Assert.Contains("NET2", text)
    End Sub

    <Fact>
    Public Sub BomReportShowsParts()
        Dim text As String = PreviewText(New FormRptBOM("BOM"), "btnPreview")
        Assert.Contains(BoardName, text)
        Assert.Contains("PN-22", text)
    End Sub

    <Fact>
    Public Sub ScanReportShowsComponents()
        Dim text As String = PreviewText(New FormScanRpt, "btnPreview")
        Assert.Contains(BoardName, text)
        Assert.Contains("U12", text)
    End Sub

    <Fact>
    Public Sub SignatureReportShowsPins()
        Dim text As String = PreviewText(New FormRptSignature, "btnPreview")
        Assert.Contains(BoardName, text)
        Assert.Contains("U11-2", text)
    End Sub

    ''' <summary>
    ''' The signature report draws each stored signature of the scanned component into its row's
    ''' picture.
    ''' </summary>
    <Fact>
    Public Sub SignatureReportDrawsTheStoredSignature()
        ' The rows added here stay in the board the whole class shares, so later tests in the
        ' class see this range and signature too.
        Dim db As Object = GetGlobal("gDatabaseObject")
        Dim pins As New DataTable
        db.ExecuteQuery("SELECT PinId FROM Pins WHERE Name = 'U11-1'", pins)
        Dim iRange As Integer = AddRow(db, "Ranges", "RangeId", {"PinId", pins.Rows(0)(0), "RangeNumber", 1})
        AddRow(db, "Signatures", "SigId", {"ScanId", ScanId, "RangeId", iRange, "Resistance", 1000.0})
        Dim screen As New FormRptSignature
        screen.Show()
        ' With "All" the preview is not limited to one scan, so the signature just added under
        ' ScanId is included.
        CType(Field(screen, "cboScan"), ComboBox).Text = "All"
        CType(Field(screen, "btnPreview"), Button).PerformClick()
        ' Gives the preview time to be built before its picture control is read.
        Pump(1000)
        ' The picture is reached through the report object held by the screen, and read late-bound
        ' through CallByName.
        Dim picture As Object = Field(Field(screen, "m_RptSignature"), "xrPicture")
        Assert.NotNull(CallByName(picture, "Image", CallType.Get))
        CType(Field(screen, "btnCancel"), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub TroublesheetReportShowsScan()
        Dim text As String = PreviewText(New FormTroublesheetRpt(1, ScannedComponentId, ScanId, 0, False), "btnPreview")
        Assert.Contains(SerialNumber, text)
        Assert.Contains("SEQ-1", text)
    End Sub

    ''' <summary>Three signatures of one scan in one range are merged into one row of the signature report.</summary>
    <Fact>
    Public Sub SignatureReportShowsThreeSignaturesOfOneScan()
        Dim db As Object = GetGlobal("gDatabaseObject")
        Dim pins As New DataTable
        db.ExecuteQuery("SELECT PinId FROM Pins WHERE Name = 'U11-2'", pins)
        Dim iRange As Integer = AddRow(db, "Ranges", "RangeId", {"PinId", pins.Rows(0)(0), "RangeNumber", 1})
        ' Adds three signatures to one range and one scan: i = 1, 2, 3 gives capacitances 98761,
        ' 98762 and 98763, and the preview must show the first of them.
        For i As Integer = 1 To 3
            AddRow(db, "Signatures", "SigId", {"ScanId", ScanId, "RangeId", iRange, "Capacitance", 98760.0 + i})
        Next
        Dim screen As New FormRptSignature
        screen.Show()
        CType(Field(screen, "cboScan"), ComboBox).Text = "All"
        Assert.Contains("98761", PreviewText(screen, "btnPreview"))
    End Sub
End Class

''' <summary>The main window with the small board open, shared by the report screen tests.</summary>
Public Class BoardWindow
    Implements IDisposable

    Private ReadOnly m_Main As Form

    Public Sub New()
        ' True is the first-run start, the one that docks the default panes; the board from
        ' MakeBoard is then opened in that window.
        m_Main = StartMainWindow(True)
        OpenBoard(m_Main, MakeBoard())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs once, after the class's last test, closing the window all the tests shared.
        CloseMainWindow(m_Main)
    End Sub
End Class
