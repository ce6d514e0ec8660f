Imports DevExpress.XtraReports.UI

Partial Public Class ReportTSheetRange
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Only scans that have signatures, and only signatures whose RangeId matches a row in Ranges,
    ''' are returned, because those two joins are inner. The four reference joins are left outer, so
    ''' a signature without references still appears. Its RRR, RRR2 and reference scan columns are
    ''' then null. SELECT * repeats Signatures column names up to three times, so RR, RA and RD
    ''' carry this signature's own Reading, Area and Deviation. RRR and RRR2 carry the readings of
    ''' the signatures named by CompareMinSigId and CompareMaxSigId. With no WHERE or ORDER BY, the
    ''' text as written covers every signature of every scan.
    ''' </summary>
    Const sql As String =
    "SELECT *, " & _
        "Signatures.Reading AS RR, " & _
        "RefSig.Reading AS RRR, " & _
        "RefSig2.Reading AS RRR2, " & _
        "Signatures.Area AS RA, " & _
        "Signatures.Deviation AS RD " & _
    "FROM ComponentScans " & _
        "INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId " & _
        "INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId " & _
        "LEFT OUTER JOIN Signatures RefSig ON Signatures.CompareMinSigId = RefSig.SigId " & _
        "LEFT OUTER JOIN Signatures RefSig2 ON Signatures.CompareMaxSigId = RefSig2.SigId " & _
        "LEFT OUTER JOIN ComponentScans RefScan ON RefScan.CompScanId = RefSig.ScanId " & _
        "LEFT OUTER JOIN ComponentScans RefScan2 ON RefScan2.CompScanId = RefSig2.ScanId "

    'Graph objects
    Private m_PenStoredSig As System.Drawing.Pen
    ''' <summary>
    ''' Pen for the current signature trace, kept separate from m_PenStoredSig so the two traces can
    ''' be drawn differently on the same signature graph.
    ''' </summary>
    Private m_PenCurrentSig As System.Drawing.Pen
    ''' <summary>
    ''' Pen for the graticule grid behind the signature traces.
    ''' </summary>
    Private m_PenGraticule As System.Drawing.Pen
    ''' <summary>
    ''' Fill color behind a signature graph.
    ''' </summary>
    Private m_SigBackColor As System.Drawing.Color
    ''' <summary>
    ''' Graticule size, held as whole-number drawing units in m_GraticuleWidth and
    ''' m_GraticuleHeight.
    ''' </summary>
    Private m_GraticuleWidth As Integer
    Private m_GraticuleHeight As Integer
    ''' <summary>
    ''' Horizontal and vertical center positions of the graph, held as integers alongside the
    ''' graticule size.
    ''' </summary>
    Private m_HCenter As Integer
    Private m_VCenter As Integer

    ''' <summary>
    ''' Rows 9 through 18 each hold three label and value pairs of cells, one pair each for a text
    ''' field, a setting and a boolean, numbered 0 to 5.
    ''' </summary>
    Friend WithEvents XrTableRow9 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clText0Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clText0 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting0Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting0 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean0Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean0 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Second row of the text, setting and boolean pairs, with index 1.
    ''' </summary>
    Friend WithEvents XrTableRow10 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clText1Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clText1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting1Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean1Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean1 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' The row numbers in these control names do not follow the index order: this row holds the
    ''' index 2 cells and XrTableRow11 holds index 3.
    ''' </summary>
    Friend WithEvents XrTableRow12 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clText2Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clText2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting2Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean2Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow11 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clText3Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clText3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting3Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean3Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean3 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Fifth row of the text, setting and boolean pairs, with index 4.
    ''' </summary>
    Friend WithEvents XrTableRow17 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clText4Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clText4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting4Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean4Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean4 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' In this row the setting pair is declared before the text pair, unlike the other rows of the
    ''' group.
    ''' </summary>
    Friend WithEvents XrTableRow18 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clSetting5Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clText5Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clText5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean5Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean5 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Row for the tester and its delay, plus the positive and negative tolerance, as four label
    ''' and value pairs.
    ''' </summary>
    Friend WithEvents XrTableRow19 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clTesterLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTester As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clDelayLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clDelay As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPosTolLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPosTol As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clNegTolLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clNegTol As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Row pairing the measured reading with the reference reading. In sql the signature's own
    ''' reading is RR, while RRR and RRR2 come from the min and max reference signatures.
    ''' </summary>
    Friend WithEvents XrTableRow20 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clReadingLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clReading As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRefReadingLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRefReading As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' The frequency value and tolerance label are declared in this row's group, but their partners
    ''' clFrequencyLbl and clTolerance are declared further down.
    ''' </summary>
    Friend WithEvents clFrequency As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clToleranceLbl As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Margin bands that reserve the top and bottom page margins in the report layout.
    ''' </summary>
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
    ''' <summary>
    ''' Cells for stimulus and status, each following an unnamed cell.
    ''' </summary>
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clStimulus As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clStatus As DevExpress.XtraReports.UI.XRTableCell

    'Total signatures in test sheet
    Public m_NumberOfSigs As Integer
    ''' <summary>
    ''' DataSet held per report instance. The sql constant, by contrast, is implicitly Shared as a
    ''' VB Const, so all instances use the same query text.
    ''' </summary>
    Private m_DataSet As DataSet

    ''' <summary>
    ''' Container for components created by the designer, in the usual Windows Forms designer
    ''' pattern.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The detail band prints once for each record of the report's data source. The page footer
    ''' prints at the foot of every page.
    ''' </summary>
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    ''' <summary>
    ''' Main table of the range section, holding the rows of label and value cells declared around
    ''' it.
    ''' </summary>
    Friend WithEvents tblRange As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    ''' <summary>
    ''' Row with the resistance and frequency pairs. The frequency value cell clFrequency is
    ''' declared earlier, with row 20.
    ''' </summary>
    Friend WithEvents clResistanceLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clResistance As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clFrequencyLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTolerance As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Row for the com pins and the probe com pins, with the voltage pair declared among them.
    ''' </summary>
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clComPin1Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clComPin2Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clVoltage As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clVoltageLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clProbCom2Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clProbCom1Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clComPin1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clComPin2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clProbComPin1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clProbComPin2 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Rows 13 to 16 pair each measured value with its reference value: capacitance, power and
    ''' reverse breakdown, followed by the reference serial number.
    ''' </summary>
    Friend WithEvents XrTableRow13 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clCapacitanceLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRefCapacitanceLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow14 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clPowerLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRefPowerLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow15 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clRBLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRRBLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow16 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clRefSerNumLbl As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Second table, holding the signature values that sit beside the signature graph.
    ''' </summary>
    Friend WithEvents tblSignature As DevExpress.XtraReports.UI.XRTable
    ''' <summary>
    ''' Value cells for the label pairs of rows 13 to 16, declared together after those labels.
    ''' </summary>
    Friend WithEvents clCapacitance As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRefCapacitance As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPower As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRefPower As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRevBrkDwn As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRefRevBrkDwn As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRefSerialNumber As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Signature resistance and reference resistance labels. Their value cells are clSigResistance
    ''' and clRefResistance, declared further down.
    ''' </summary>
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clSAResistanceLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSARefResistanceLbl As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Forward breakdown for the signature and for its reference, as two label and value pairs.
    ''' </summary>
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clFBLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clFwdBrkDwn As DevExpress.XtraReports.UI.XRTableCell

End Class
