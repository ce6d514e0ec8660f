Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing

''' <summary>
''' Prints one report section for each signature row of one component scan and pin: the range
''' settings, tolerances, readings and status, beside a picture of the signature traces. The
''' constructor loads an empty dataset from the shared SELECT so the result columns exist, then
''' binds the table cells to those columns once. GetDataset must be called afterwards with a pin and
''' a scan to refill that same table in place. As the report moves to each row, the
''' DataSourceRowChanged handler uses the Tester column to choose between drawing built-in byte
''' signatures and configuring an external system through g_External and drawing its waveform data.
''' The two pens and the dataset are shared by every row and are released in Dispose.
''' </summary>
Public Class ReportTSheetRangeSimple
    Inherits DevExpress.XtraReports.UI.XtraReport

#Region " Private Components "

    ''' <summary>
    ''' Shared SELECT that callers extend with only a WHERE clause. Each current signature is joined
    ''' to its range and scan, and through CompareMinSigId and CompareMaxSigId to up to two
    ''' reference signatures and their scans. The LEFT OUTER joins keep a signature that has no
    ''' reference, with null reference columns. The aliases RR, RRR, RRR2, RA and RD give the
    ''' ambiguous Reading, Area and Deviation columns fixed names. The bindings and the row handler
    ''' also read columns whose names end in _1, such as SerialNumber_1 and Horizontal_1, so those
    ''' names must keep matching what this select returns.
    ''' </summary>
    Private Const sql As String = "SELECT *, Signatures.Reading AS RR, " _
       & "RefSig.Reading AS RRR, RefSig2.Reading AS RRR2, Signatures.Area AS RA, Signatures.Deviation AS " _
       & "RD FROM ComponentScans INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId " _
       & "INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId LEFT OUTER JOIN Signatures RefSig ON " _
       & "Signatures.CompareMinSigId = RefSig.SigId LEFT OUTER JOIN Signatures RefSig2 ON " _
       & "Signatures.CompareMaxSigId = RefSig2.SigId LEFT OUTER JOIN ComponentScans RefScan ON " _
       & "RefScan.CompScanId = RefSig.ScanId LEFT OUTER JOIN ComponentScans RefScan2 ON " _
       & "RefScan2.CompScanId = RefSig2.ScanId "

    ''' <summary>
    ''' Pen for the stored signature trace, created in InitRangeReport from g_OptColor(0), shared by
    ''' every row and disposed with the report.
    ''' </summary>
    Private m_PenStoredSig As Pen
    ''' <summary>
    ''' Pen for the current signature trace, created from g_OptColor(1) and used by both the
    ''' built-in and the external drawing paths.
    ''' </summary>
    Private m_PenCurrentSig As Pen
    Private m_PenGraticule As Pen
    Private m_SigBackColor As Color
    Private m_GraticuleWidth As Integer
    Private m_GraticuleHeight As Integer
    Private m_HCenter As Integer
    Private m_VCenter As Integer

#End Region

#Region " My Items "
    ''' <summary>
    ''' Pairs the horizontal and vertical byte arrays of one signature with its pen. The row handler
    ''' can then fill two slots, stored and current, in either order and still draw slot 1 first and
    ''' slot 0 on top.
    ''' </summary>
    Public Structure MySignature

        Public SigV() As Byte
        Public SigH() As Byte
        Public SigPen As Pen

    End Structure
#End Region

    Friend WithEvents clTolerance As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTesterLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Bound to StimulusId in BindData, so the designer text is replaced by each row's value when
    ''' printed.
    ''' </summary>
    Friend WithEvents clStimulus As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Bound to the Status column; its designer placeholder text never shows once a row is bound.
    ''' </summary>
    Friend WithEvents clStatus As DevExpress.XtraReports.UI.XRTableCell
    Public m_NumberOfSigs As Integer

    ''' <summary>
    ''' Holds the single Signatures table the report is bound to. It is created once in
    ''' InitRangeReport, refilled in place by GetDataset, and its tables are cleared and disposed in
    ''' Dispose.
    ''' </summary>
    Private m_DataSet As DataSet

    ''' <summary>
    ''' Lets a designer container own the report, so disposing the container also reaches Dispose
    ''' below.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        Me.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Must run after InitializeComponent, because BindData attaches bindings to cells that
        ' InitializeComponent creates.
        InitRangeReport()

        'Add any initialization after the InitRangeReport() call.
    End Sub

#Region " Windows Form Designer generated code "

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Dim tableTswDs As DataTable
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If

            ' Each table is cleared and disposed before the dataset itself, so the rows loaded by
            ' GetDataset are released together with it.
            If Not (m_DataSet Is Nothing) Then
                If Not (m_DataSet.Tables Is Nothing) Then
                    For Each tableTswDs In m_DataSet.Tables
                        If Not (tableTswDs Is Nothing) Then
                            tableTswDs.Clear()
                            tableTswDs.Dispose()
                            tableTswDs = Nothing
                        End If
                    Next tableTswDs
                End If
                m_DataSet.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
        ' The pens were created in InitRangeReport and shared by every drawn row, so they are
        ' released here, after the base disposal.
        If Not m_PenStoredSig Is Nothing Then m_PenStoredSig.Dispose()
        If Not m_PenCurrentSig Is Nothing Then m_PenCurrentSig.Dispose()
    End Sub

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents tblRange As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clResistanceLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clResistance As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clFrequencyLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clFrequency As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTolerancelbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTester As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clComPin1Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clComPin2Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clVoltage As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clVoltageLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clComPin1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clComPin2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow16 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clRefSerNumLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tblSignature As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents clRefSerialNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow7 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clAreaLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clArea As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clDeviationLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clDeviation As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRefSDTLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRefScanDatetime As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' The size of this picture control sets the size of the bitmap that every row draws into.
    ''' </summary>
    Friend WithEvents xrPicture As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents clRangeId As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRangeNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPosTolLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPosTol As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clNegTolLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clNegTol As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableRow20 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clReadingLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clReading As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRefReadingLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRefReading As DevExpress.XtraReports.UI.XRTableCell

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand
        Me.tblSignature = New DevExpress.XtraReports.UI.XRTable
        Me.XrTableRow20 = New DevExpress.XtraReports.UI.XRTableRow
        Me.clAreaLbl = New DevExpress.XtraReports.UI.XRTableCell
        Me.clArea = New DevExpress.XtraReports.UI.XRTableCell
        Me.clDeviationLbl = New DevExpress.XtraReports.UI.XRTableCell
        Me.clDeviation = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow7 = New DevExpress.XtraReports.UI.XRTableRow
        Me.clReadingLbl = New DevExpress.XtraReports.UI.XRTableCell
        Me.clReading = New DevExpress.XtraReports.UI.XRTableCell
        Me.clRefReadingLbl = New DevExpress.XtraReports.UI.XRTableCell
        Me.clRefReading = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow16 = New DevExpress.XtraReports.UI.XRTableRow
        Me.clRefSerNumLbl = New DevExpress.XtraReports.UI.XRTableCell
        Me.clRefSerialNumber = New DevExpress.XtraReports.UI.XRTableCell
        Me.clRefSDTLbl = New DevExpress.XtraReports.UI.XRTableCell
        Me.clRefScanDatetime = New DevExpress.XtraReports.UI.XRTableCell
        Me.xrPicture = New DevExpress.XtraReports.UI.XRPictureBox
        Me.tblRange = New DevExpress.XtraReports.UI.XRTable
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clRangeNumber = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clRangeId = New DevExpress.XtraReports.UI.XRTableCell
        Me.clComPin1Lbl = New DevExpress.XtraReports.UI.XRTableCell
        Me.clComPin1 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clComPin2Lbl = New DevExpress.XtraReports.UI.XRTableCell
        Me.clComPin2 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow
        Me.clVoltageLbl = New DevExpress.XtraReports.UI.XRTableCell
        Me.clVoltage = New DevExpress.XtraReports.UI.XRTableCell
        Me.clResistanceLbl = New DevExpress.XtraReports.UI.XRTableCell
        Me.clResistance = New DevExpress.XtraReports.UI.XRTableCell
        Me.clFrequencyLbl = New DevExpress.XtraReports.UI.XRTableCell
        Me.clFrequency = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow
        Me.clPosTolLbl = New DevExpress.XtraReports.UI.XRTableCell
        Me.clPosTol = New DevExpress.XtraReports.UI.XRTableCell
        Me.clNegTolLbl = New DevExpress.XtraReports.UI.XRTableCell
        Me.clNegTol = New DevExpress.XtraReports.UI.XRTableCell
        Me.clTolerancelbl = New DevExpress.XtraReports.UI.XRTableCell
        Me.clTolerance = New DevExpress.XtraReports.UI.XRTableCell
        Me.clTesterLbl = New DevExpress.XtraReports.UI.XRTableCell
        Me.clTester = New DevExpress.XtraReports.UI.XRTableCell
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clStimulus = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clStatus = New DevExpress.XtraReports.UI.XRTableCell
        CType(Me.tblSignature, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblRange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tblSignature, Me.xrPicture, Me.tblRange})
        Me.Detail.HeightF = 135.125!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tblSignature
        '
        Me.tblSignature.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.tblSignature.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tblSignature.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.tblSignature.KeepTogether = True
        Me.tblSignature.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 50.99999!)
        Me.tblSignature.Name = "tblSignature"
        Me.tblSignature.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblSignature.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow20, Me.XrTableRow7, Me.XrTableRow16, Me.XrTableRow3})
        Me.tblSignature.SizeF = New System.Drawing.SizeF(422.0!, 68.0!)
        Me.tblSignature.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTableRow20
        '
        Me.XrTableRow20.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clAreaLbl, Me.clArea, Me.clDeviationLbl, Me.clDeviation})
        Me.XrTableRow20.Name = "XrTableRow20"
        Me.XrTableRow20.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow20.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow20.Weight = 0.33333333333333331
        '
        'clAreaLbl
        '
        Me.clAreaLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clAreaLbl.Name = "clAreaLbl"
        Me.clAreaLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clAreaLbl.Text = "Area:"
        Me.clAreaLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clAreaLbl.Weight = 0.15876777251184834
        '
        'clArea
        '
        Me.clArea.Name = "clArea"
        Me.clArea.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clArea.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clArea.Weight = 0.3080568720379147
        '
        'clDeviationLbl
        '
        Me.clDeviationLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clDeviationLbl.Name = "clDeviationLbl"
        Me.clDeviationLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clDeviationLbl.Text = "Deviation:"
        Me.clDeviationLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clDeviationLbl.Weight = 0.17061611374407584
        '
        'clDeviation
        '
        Me.clDeviation.Name = "clDeviation"
        Me.clDeviation.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clDeviation.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clDeviation.Weight = 0.36255924170616116
        '
        'XrTableRow7
        '
        Me.XrTableRow7.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clReadingLbl, Me.clReading, Me.clRefReadingLbl, Me.clRefReading})
        Me.XrTableRow7.Name = "XrTableRow7"
        Me.XrTableRow7.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow7.Weight = 0.33333333333333331
        '
        'clReadingLbl
        '
        Me.clReadingLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clReadingLbl.Name = "clReadingLbl"
        Me.clReadingLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clReadingLbl.Text = "Reading:"
        Me.clReadingLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clReadingLbl.Weight = 0.16350710900473933
        '
        'clReading
        '
        Me.clReading.Name = "clReading"
        Me.clReading.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clReading.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clReading.Weight = 0.3033175355450237
        '
        'clRefReadingLbl
        '
        Me.clRefReadingLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clRefReadingLbl.Name = "clRefReadingLbl"
        Me.clRefReadingLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefReadingLbl.Text = "Ref. Reading:"
        Me.clRefReadingLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefReadingLbl.Weight = 0.1990521327014218
        '
        'clRefReading
        '
        Me.clRefReading.Name = "clRefReading"
        Me.clRefReading.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefReading.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefReading.Weight = 0.3341232227488152
        '
        'XrTableRow16
        '
        Me.XrTableRow16.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clRefSerNumLbl, Me.clRefSerialNumber, Me.clRefSDTLbl, Me.clRefScanDatetime})
        Me.XrTableRow16.Name = "XrTableRow16"
        Me.XrTableRow16.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow16.Weight = 0.33333333333333331
        '
        'clRefSerNumLbl
        '
        Me.clRefSerNumLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clRefSerNumLbl.Name = "clRefSerNumLbl"
        Me.clRefSerNumLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefSerNumLbl.Text = "Ref. S/N:"
        Me.clRefSerNumLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefSerNumLbl.Weight = 0.14691943127962084
        '
        'clRefSerialNumber
        '
        Me.clRefSerialNumber.Multiline = True
        Me.clRefSerialNumber.Name = "clRefSerialNumber"
        Me.clRefSerialNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefSerialNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefSerialNumber.Weight = 0.31516587677725116
        '
        'clRefSDTLbl
        '
        Me.clRefSDTLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clRefSDTLbl.Name = "clRefSDTLbl"
        Me.clRefSDTLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefSDTLbl.Text = "Ref. Scan D/T:"
        Me.clRefSDTLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefSDTLbl.Weight = 0.2109004739336493
        '
        'clRefScanDatetime
        '
        Me.clRefScanDatetime.Name = "clRefScanDatetime"
        Me.clRefScanDatetime.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefScanDatetime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefScanDatetime.Weight = 0.32701421800947866
        '
        'xrPicture
        '
        Me.xrPicture.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.xrPicture.LocationFloat = New DevExpress.Utils.PointFloat(425.0!, 0.0!)
        Me.xrPicture.Name = "xrPicture"
        Me.xrPicture.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.xrPicture.SizeF = New System.Drawing.SizeF(225.0!, 130.0!)
        '
        'tblRange
        '
        Me.tblRange.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.tblRange.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tblRange.KeepTogether = True
        Me.tblRange.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tblRange.Name = "tblRange"
        Me.tblRange.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblRange.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1, Me.XrTableRow2, Me.XrTableRow5})
        Me.tblRange.SizeF = New System.Drawing.SizeF(423.0!, 51.0!)
        Me.tblRange.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell6, Me.clRangeNumber, Me.XrTableCell13, Me.clRangeId, Me.clComPin1Lbl, Me.clComPin1, Me.clComPin2Lbl, Me.clComPin2})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow1.Weight = 0.33333333333333331
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell6.Text = "Range Number:"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell6.Weight = 0.23404255319148937
        '
        'clRangeNumber
        '
        Me.clRangeNumber.Name = "clRangeNumber"
        Me.clRangeNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRangeNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRangeNumber.Weight = 0.05200945626477541
        '
        'XrTableCell13
        '
        Me.XrTableCell13.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell13.Name = "XrTableCell13"
        Me.XrTableCell13.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell13.Text = "ID:"
        Me.XrTableCell13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell13.Weight = 0.06855791962174941
        '
        'clRangeId
        '
        Me.clRangeId.Name = "clRangeId"
        Me.clRangeId.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRangeId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRangeId.Weight = 0.11347517730496454
        '
        'clComPin1Lbl
        '
        Me.clComPin1Lbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.clComPin1Lbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clComPin1Lbl.Name = "clComPin1Lbl"
        Me.clComPin1Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComPin1Lbl.Text = "Com. Pin 1:"
        Me.clComPin1Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComPin1Lbl.Weight = 0.18203309692671396
        '
        'clComPin1
        '
        Me.clComPin1.Name = "clComPin1"
        Me.clComPin1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComPin1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComPin1.Weight = 0.09219858156028368
        '
        'clComPin2Lbl
        '
        Me.clComPin2Lbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clComPin2Lbl.Name = "clComPin2Lbl"
        Me.clComPin2Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComPin2Lbl.Text = "Com. Pin 2:"
        Me.clComPin2Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComPin2Lbl.Weight = 0.1773049645390071
        '
        'clComPin2
        '
        Me.clComPin2.Name = "clComPin2"
        Me.clComPin2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComPin2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComPin2.Weight = 0.08037825059101655
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clVoltageLbl, Me.clVoltage, Me.clResistanceLbl, Me.clResistance, Me.clFrequencyLbl, Me.clFrequency})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow2.Weight = 0.33333333333333331
        '
        'clVoltageLbl
        '
        Me.clVoltageLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clVoltageLbl.Name = "clVoltageLbl"
        Me.clVoltageLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clVoltageLbl.Text = "Voltage:"
        Me.clVoltageLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clVoltageLbl.Weight = 0.13002364066193853
        '
        'clVoltage
        '
        Me.clVoltage.Name = "clVoltage"
        Me.clVoltage.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clVoltage.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clVoltage.Weight = 0.14893617021276595
        '
        'clResistanceLbl
        '
        Me.clResistanceLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clResistanceLbl.Name = "clResistanceLbl"
        Me.clResistanceLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clResistanceLbl.Text = "Resistance:"
        Me.clResistanceLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clResistanceLbl.Weight = 0.1773049645390071
        '
        'clResistance
        '
        Me.clResistance.Multiline = True
        Me.clResistance.Name = "clResistance"
        Me.clResistance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clResistance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clResistance.Weight = 0.18203309692671396
        '
        'clFrequencyLbl
        '
        Me.clFrequencyLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clFrequencyLbl.Name = "clFrequencyLbl"
        Me.clFrequencyLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clFrequencyLbl.Text = "Frequency:"
        Me.clFrequencyLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clFrequencyLbl.Weight = 0.1702127659574468
        '
        'clFrequency
        '
        Me.clFrequency.Name = "clFrequency"
        Me.clFrequency.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clFrequency.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clFrequency.Weight = 0.19148936170212766
        '
        'XrTableRow5
        '
        Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clPosTolLbl, Me.clPosTol, Me.clNegTolLbl, Me.clNegTol, Me.clTolerancelbl, Me.clTolerance, Me.clTesterLbl, Me.clTester})
        Me.XrTableRow5.Name = "XrTableRow5"
        Me.XrTableRow5.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow5.Weight = 0.33333333333333331
        '
        'clPosTolLbl
        '
        Me.clPosTolLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clPosTolLbl.Name = "clPosTolLbl"
        Me.clPosTolLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPosTolLbl.Text = "+Tol."
        Me.clPosTolLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPosTolLbl.Weight = 0.10638297872340426
        '
        'clPosTol
        '
        Me.clPosTol.Name = "clPosTol"
        Me.clPosTol.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPosTol.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPosTol.Weight = 0.12056737588652482
        '
        'clNegTolLbl
        '
        Me.clNegTolLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clNegTolLbl.Name = "clNegTolLbl"
        Me.clNegTolLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clNegTolLbl.Text = "-Tol."
        Me.clNegTolLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clNegTolLbl.Weight = 0.09219858156028368
        '
        'clNegTol
        '
        Me.clNegTol.Name = "clNegTol"
        Me.clNegTol.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clNegTol.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clNegTol.Weight = 0.12529550827423167
        '
        'clTolerancelbl
        '
        Me.clTolerancelbl.CanGrow = False
        Me.clTolerancelbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clTolerancelbl.Name = "clTolerancelbl"
        Me.clTolerancelbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTolerancelbl.Text = "Tolerance:"
        Me.clTolerancelbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTolerancelbl.Weight = 0.1607565011820331
        Me.clTolerancelbl.WordWrap = False
        '
        'clTolerance
        '
        Me.clTolerance.Name = "clTolerance"
        Me.clTolerance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTolerance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTolerance.Weight = 0.09929078014184398
        '
        'clTesterLbl
        '
        Me.clTesterLbl.Name = "clTesterLbl"
        Me.clTesterLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTesterLbl.Text = "Tester:"
        Me.clTesterLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTesterLbl.Weight = 0.15839243498817968
        '
        'clTester
        '
        Me.clTester.CanGrow = False
        Me.clTester.Name = "clTester"
        Me.clTester.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTester.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTester.Weight = 0.13711583924349882
        Me.clTester.WordWrap = False
        '
        'PageFooter
        '
        Me.PageFooter.HeightF = 17.0!
        Me.PageFooter.Name = "PageFooter"
        Me.PageFooter.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.PageFooter.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'TopMarginBand1
        '
        Me.TopMarginBand1.HeightF = 92.70834!
        Me.TopMarginBand1.Name = "TopMarginBand1"
        '
        'BottomMarginBand1
        '
        Me.BottomMarginBand1.Name = "BottomMarginBand1"
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.clStimulus, Me.XrTableCell3, Me.clStatus})
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Weight = 0.33333333333333331
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.StylePriority.UseFont = False
        Me.XrTableCell1.Text = "Stimulus:"
        Me.XrTableCell1.Weight = 0.14691943127962084
        '
        'clStimulus
        '
        Me.clStimulus.Name = "clStimulus"
        Me.clStimulus.Text = "clStimulus"
        Me.clStimulus.Weight = 0.31516587677725116
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.StylePriority.UseFont = False
        Me.XrTableCell3.Text = "Status:"
        Me.XrTableCell3.Weight = 0.2109004739336493
        '
        'clStatus
        '
        Me.clStatus.Name = "clStatus"
        Me.clStatus.Text = "clStatus"
        Me.clStatus.Weight = 0.32701421800947866
        '
        'ReportTSheetRangeSimple
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Margins = New System.Drawing.Printing.Margins(100, 100, 93, 100)
        Me.Version = "12.1"
        CType(Me.tblSignature, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblRange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

#End Region

    ''' <summary>
    ''' Builds the empty, bound dataset and then the pens. The criterion CompScanId = 0 fills the
    ''' table with the columns of the joined SELECT. The order matters: the fill must come before
    ''' BindData, so that every column name BindData refers to already exists in the table when the
    ''' bindings are added.
    ''' </summary>
    Private Sub InitRangeReport()
        Dim SigCriteria As String
        Dim SigTable As String

        ' GetDataset looks the table up by this same name and DataMember uses it too, so all three
        ' places must agree.
        SigTable = "Signatures"
        Try
            SigCriteria = sql & "WHERE ComponentScans.CompScanId = 0"

            m_DataSet = New DataSet
            m_DataSet.Tables.Add(SigTable)

            'Fill dataset- it reads no rows but gets the schema specified in the query 
            g_Signature.GetDataSet(SigTable, SigCriteria, m_DataSet)
            ' DataSource is set before BindData because each binding is created with the
            ' DataSource value current at that moment.
            DataSource = m_DataSet
            DataMember = SigTable

            BindData()

            ' create the stored and current signature pens 
            m_PenStoredSig = New Pen(Color.FromArgb(ConvertToInteger(g_OptColor(0))))
            m_PenCurrentSig = New Pen(Color.FromArgb(ConvertToInteger(g_OptColor(1))))

            m_NumberOfSigs = 0

        Catch Excep As Exception

            ' *** Display error message ***

            DisplayException(Excep)

        End Try

    End Sub
    ''' <summary>
    ''' Refills the bound Signatures table with every signature of scan ScanId whose range belongs
    ''' to pin PinId, so the report prints one section per range. Both ids are converted to text and
    ''' placed directly in the SQL. For example, PinId 12 and ScanId 5 give WHERE
    ''' ComponentScans.CompScanId = 5 AND Ranges.PinId = 12, followed by the repeated
    ''' scan-to-signature join condition and the ORDER BY.
    ''' </summary>
    Public Sub GetDataset(ByVal PinId As Long, ByVal ScanId As Long)
        Dim SigCriteria As String
        Dim SigTable As String

        SigTable = "Signatures"

        Try
            SigCriteria = sql & "WHERE "
            SigCriteria = SigCriteria & "ComponentScans.CompScanId = " & ConvertToString(ScanId)
            SigCriteria = SigCriteria & " AND Ranges.PinId = " & ConvertToString(PinId)
            SigCriteria = SigCriteria & " AND ComponentScans.CompScanId = Signatures.ScanId "
            ' Rows come out with the largest Area first and then the largest Deviation, and range
            ' number only breaks ties. The printed sections therefore follow the signature results
            ' rather than range order.
            SigCriteria = SigCriteria & "ORDER BY Signatures.Area DESC, Signatures.Deviation DESC, " _
                                     & "Ranges.RangeNumber"

            ' Existing rows are cleared first, so a second call for another pin or scan replaces
            ' the earlier rows instead of appending to them. The table and its columns stay in
            ' place, so the bindings made in BindData still point at the same table.
            m_DataSet.Tables(SigTable).Rows.Clear()

            'Fill dataset with the rows of the scan and pin
            g_Signature.GetDataSet(SigTable, SigCriteria, m_DataSet)
            ' DataSource and DataMember are set again to the same dataset and table after the
            ' refill.
            DataSource = m_DataSet
            DataMember = SigTable
        Catch Excep As Exception

            ' *** Display error message ***
            DisplayException(Excep)

        End Try

    End Sub

    ''' <summary>
    ''' Binds each value cell's Text to a column of the current row. The names must match the
    ''' columns returned by the shared SELECT: the plain range and current-signature columns, the
    ''' aliases RA, RD, RR and RRR, and the _1 columns. It is called only once, from
    ''' InitRangeReport, after the column-only fill.
    ''' </summary>
    Private Sub BindData()
        clRangeNumber.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", DataSource, "RangeNumber"))
        clRangeId.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", DataSource, "RangeId"))
        clVoltage.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", DataSource, "Voltage"))
        clResistance.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", DataSource, "Resistance_1"))
        clFrequency.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", DataSource, "Frequency"))
        clTolerance.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", DataSource, "Tolerance"))
        clComPin1.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", DataSource, "CommonPin1"))
        clComPin2.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", DataSource, "CommonPin2"))
        ' The serial number and scan time are read through the _1 names and sit beside the Ref.
        ' labels in the designer layout.
        clRefSerialNumber.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", DataSource, "SerialNumber_1"))
        clRefScanDatetime.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", DataSource, "ScanDateTime_1"))
        clArea.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", DataSource, "RA"))
        clDeviation.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", DataSource, "RD"))
        clTester.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", DataSource, "Tester"))
        ' Reading shows the RR alias and Ref. Reading shows RRR. RRR2, which comes from the second
        ' comparison signature, is not bound to any cell.
        clReading.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", DataSource, "RR"))
        clRefReading.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", DataSource, "RRR"))
        clStimulus.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", DataSource, "StimulusId"))
        clStatus.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", DataSource, "Status"))
    End Sub

    ''' <summary>
    ''' Runs as the report moves to each row and builds that row's signature picture and row
    ''' visibility. A Tester that is missing, null, blank, or equal to the one literal name tested
    ''' below selects built-in drawing of horizontal and vertical byte signatures. Any other name is
    ''' matched against g_ExternalSystemNames; the pin, component, sequence and range settings are
    ''' then pushed to that system and waveform data is drawn through g_Dorrovel. Any exception is
    ''' caught and passed to DisplayException, so one bad row does not stop the report.
    ''' </summary>
    Private Sub ReportTSheetRange_DataSourceRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraReports.UI.DataSourceRowEventArgs) Handles Me.DataSourceRowChanged
        Dim Index As Integer
        Dim SigArray(2) As MySignature
        Dim ErrorOccurred As Boolean
        Dim SubModel As Boolean
        Dim ByteArray1() As Byte
        Dim ByteArray2() As Byte
        Dim ByteArray3() As Byte
        Dim clHorizontalSign() As Byte
        Dim clVerticalSign() As Byte
        Dim i2 As Integer
        Dim IsEmpty As Boolean
        Dim IsEmpty2 As Boolean
        Dim IsEmpty3 As Boolean
        Dim IsEmpty4 As Boolean
        Dim IsEmpty5 As Boolean
        Dim DisableReading As Boolean
        Dim param() As Double
        Dim rr As Double
        Dim reading1 As Double
        Dim reading2 As Double
        Dim reading3 As Double
        Dim wfxs As Double
        Dim wfxn As Double
        Dim wfys As Double
        Dim wfyn As Double
        Dim wfsizex As Integer
        Dim wfsizey As Integer
        Dim wfot As Boolean
        Dim units As String
        Dim units1 As String
        Dim units2 As String
        Dim units3 As String
        Dim data As String
        Dim data2 As String
        Dim SystemIndex As Integer
        Dim SystemNames() As String
        Dim Bools(5) As Boolean
        Dim Sets(5) As String
        Dim Texts(5) As String
        Dim BoolNames() As String
        Dim TextNames() As String
        Dim CompNetId As String
        Dim TableTemp As DataTable
        Dim DataRowTemp As DataRow
        Dim SeqLibIdentifier As String
        Dim SQLStr As String
        Dim ScanBitmap As Bitmap
        Dim ScanGraphics As Graphics
        Dim PicBox As PictureBox
        Dim ScanBitmap2 As Bitmap
        Dim ScanGraphics2 As Graphics
        Dim PicBox2 As PictureBox
        Try

            ' reset that an error has occurred
            ErrorOccurred = False
            IsEmpty = False
            SubModel = False
            IsEmpty2 = False
            IsEmpty4 = False
            IsEmpty5 = False
            ' param starts as Nothing for each row, so a row whose waveform columns are all null
            ' passes Nothing to DrawExternalSignatureData.
            param = Nothing
            wfsizex = 0
            wfsizey = 0
            ' The six settings, texts and flags start empty for every row. Each configuration
            ' lookup below overwrites all eighteen values before calling a g_External setter.
            Sets(0) = ""
            Sets(1) = ""
            Sets(2) = ""
            Sets(3) = ""
            Sets(4) = ""
            Sets(5) = ""
            Texts(0) = ""
            Texts(1) = ""
            Texts(2) = ""
            Texts(3) = ""
            Texts(4) = ""
            Texts(5) = ""
            Bools(0) = False
            Bools(1) = False
            Bools(2) = False
            Bools(3) = False
            Bools(4) = False
            Bools(5) = False

            ' Trim makes padded values compare as intended; for example, a Tester made only of
            ' spaces counts as blank and selects the built-in path. The Is Nothing and DBNull
            ' tests come first so that ConvertToString only sees a real value.
            If GetCurrentColumnValue("Tester") Is Nothing Then
                SubModel = True
            ElseIf GetCurrentColumnValue("Tester") Is DBNull.Value Then
                SubModel = True
            ElseIf ConvertToString(GetCurrentColumnValue("Tester")).Trim = "" Then
                SubModel = True
            ElseIf ConvertToString(GetCurrentColumnValue("Tester")).Trim = "Tracker" Then
                SubModel = True
            End If

            If SubModel Then

                ' Built-in tester rows hide the Reading and Ref. Reading row of the signature
                ' table and show again what an earlier external row hid.
                XrTableRow7.Visible = False
                clTolerancelbl.Visible = True
                clTolerance.Visible = True
                XrTableRow2.Visible = True
                ' Index chooses the slot for the stored signature. When g_OptSignature(1) is
                ' Current, the stored trace goes to slot 1 and the current trace to slot 0.
                ' Otherwise Index keeps its default of 0, the stored trace takes slot 0 and the
                ' current trace slot 1.
                If g_OptSignature(1) = "Current" Then Index = 1

                ' The stored signature is loaded only when both of its byte columns are non-null.
                ' Otherwise its slot keeps Nothing arrays, DrawReportSignature skips it, and only
                ' the current trace appears.
                If Not GetCurrentColumnValue("Horizontal_1") Is Nothing And Not GetCurrentColumnValue("Horizontal_1") Is DBNull.Value And Not GetCurrentColumnValue("Vertical_1") Is Nothing And Not GetCurrentColumnValue("Vertical_1") Is DBNull.Value Then
                    SigArray(Index).SigH = ConvertToByteArray(GetCurrentColumnValue("Horizontal_1"))
                    SigArray(Index).SigV = ConvertToByteArray(GetCurrentColumnValue("Vertical_1"))
                    SigArray(Index).SigPen = m_PenStoredSig
                End If

                ' Flips to the other slot for the current signature. Traced: with the option set
                ' to Current, Index goes 1 to 0, so the stored trace is drawn first from slot 1
                ' and the current trace is drawn on top from slot 0. With any other setting, Index
                ' goes 0 to 1, so the current trace is drawn first and the stored trace ends up on
                ' top.
                If Index > 0 Then
                    Index = 0
                Else
                    Index = Index + 1
                End If

                ' The current signature is always assigned, even when its columns are null.
                ' Whether it is then drawn depends on what ConvertToByteArray returns for that
                ' value.
                SigArray(Index).SigH = ConvertToByteArray(GetCurrentColumnValue("Horizontal"))
                SigArray(Index).SigV = ConvertToByteArray(GetCurrentColumnValue("Vertical"))
                SigArray(Index).SigPen = m_PenCurrentSig

                ' A new 24-bit bitmap the size of the picture control is made for every row, so
                ' traces from earlier rows never carry over.
                ScanBitmap = New Bitmap(xrPicture.Width, xrPicture.Height, Imaging.PixelFormat.Format24bppRgb)

                ' *** Create a graphics surface on the bitmap image ***

                If ScanBitmap Is Nothing Then Exit Sub
                ScanGraphics = Graphics.FromImage(ScanBitmap)

                ' *** Make sure that the graphics surface was created ***

                If ScanGraphics Is Nothing Then Exit Sub

                ' *** Create the picture box to display the bitmap image ***

                PicBox = New PictureBox

                ' *** Make sure that the picture box was created ***

                If PicBox Is Nothing Then Exit Sub

                ' *** Resize the picture box so that it will be the same size as the bitmap ***

                PicBox.Size = xrPicture.Size

                ' *** Clear the graphics surface to white so that it will blend into 
                ' the flow control panel more naturally. ***

                Try

                    ' Clearing to white gives every row a plain background. If the clear fails,
                    ' the error is ignored and drawing continues on the bitmap as it is.
                    ScanGraphics.Clear(Color.White)

                Catch

                End Try

                ' *** Draw the graticule on the graphics surface ***

                g_Dorrovel.DrawGraticule(PicBox, ScanGraphics)
                ' The PictureBox only supplies the picture size to DrawGraticule and is disposed
                ' as soon as the graticule is drawn.
                PicBox.Dispose()

                ' *** Display the stored signature ***

                DrawReportSignature(SigArray(1).SigH, SigArray(1).SigV, SigArray(1).SigPen, ScanGraphics)

                ' *** Display the current signature ***

                DrawReportSignature(SigArray(0).SigH, SigArray(0).SigV, SigArray(0).SigPen, ScanGraphics)

                ' Assigning the bitmap puts the drawing into this row's section. Only the Graphics
                ' object is disposed here; the bitmap stays attached to xrPicture.
                xrPicture.Image = ScanBitmap
                ScanGraphics.Dispose()

            Else ' external system
                ' External rows hide the Tolerance label and value. Instead, the +Tol and -Tol
                ' cells are filled from the range's external settings further down. The reading
                ' row that an earlier built-in row hid is shown again.
                clTolerancelbl.Visible = False
                clTolerance.Visible = False
                XrTableRow7.Visible = True

                ' get the system external name           
                Select Case ConvertToString(GetCurrentColumnValue("Tester")).Trim
                    Case g_ExternalSystemNames(0)
                        If Not g_ExternalSystemNames(0) = "" Then
                            SystemIndex = 1
                        Else
                            SystemIndex = 0
                        End If
                    Case g_ExternalSystemNames(1)
                        If Not g_ExternalSystemNames(1) = "" Then
                            SystemIndex = 2
                        Else
                            SystemIndex = 0
                        End If
                    Case g_ExternalSystemNames(2)
                        If Not g_ExternalSystemNames(2) = "" Then
                            SystemIndex = 3
                        Else
                            SystemIndex = 0
                        End If
                    Case g_ExternalSystemNames(3)
                        If Not g_ExternalSystemNames(3) = "" Then
                            SystemIndex = 4
                        Else
                            SystemIndex = 0
                        End If
                    Case Else
                        SystemIndex = 0
                End Select
                ' Settings are pushed in a fixed order: pin, then component, then sequence, then
                ' range. The component lookup needs the CompNetId read from the pin row, and the
                ' sequence lookup needs the SeqId read from the component row. If one step finds
                ' no row, the steps that depend on it are skipped. A SystemIndex of 0 skips all
                ' configuration.
                If SystemIndex > 0 Then
                    ' retrieve common pin 1 settings
                    TableTemp = New DataTable
                    ' Only the first returned row is used. The pin id passes through ConvertToLong
                    ' and is then written into the SQL text as a number.
                    SQLStr = "SELECT PinExternals.*, Pins.CompNetId FROM PinExternals, Pins WHERE PinExternals.PinId = " & ConvertToString(ConvertToLong(GetCurrentColumnValue("PinId"))) & " AND Pins.PinId = PinExternals.PinId"
                    g_Pin.ExecuteQuery(SQLStr, TableTemp)

                    ' set the common pin 1 configuration
                    If Not TableTemp Is Nothing Then
                        If TableTemp.Rows.Count > 0 Then
                            DataRowTemp = TableTemp.Rows(0)
                            ' Every external settings row is read as six settings, six texts and
                            ' six flags, which become the three arrays each g_External setter
                            ' receives.
                            Sets(0) = ConvertToString(DataRowTemp("Setting0"))
                            Sets(1) = ConvertToString(DataRowTemp("Setting1"))
                            Sets(2) = ConvertToString(DataRowTemp("Setting2"))
                            Sets(3) = ConvertToString(DataRowTemp("Setting3"))
                            Sets(4) = ConvertToString(DataRowTemp("Setting4"))
                            Sets(5) = ConvertToString(DataRowTemp("Setting5"))
                            Texts(0) = ConvertToString(DataRowTemp("Text0"))
                            Texts(1) = ConvertToString(DataRowTemp("Text1"))
                            Texts(2) = ConvertToString(DataRowTemp("Text2"))
                            Texts(3) = ConvertToString(DataRowTemp("Text3"))
                            Texts(4) = ConvertToString(DataRowTemp("Text4"))
                            Texts(5) = ConvertToString(DataRowTemp("Text5"))
                            Bools(0) = ConvertToBoolean(DataRowTemp("Boolean0"))
                            Bools(1) = ConvertToBoolean(DataRowTemp("Boolean1"))
                            Bools(2) = ConvertToBoolean(DataRowTemp("Boolean2"))
                            Bools(3) = ConvertToBoolean(DataRowTemp("Boolean3"))
                            Bools(4) = ConvertToBoolean(DataRowTemp("Boolean4"))
                            Bools(5) = ConvertToBoolean(DataRowTemp("Boolean5"))
                            ' Pin-level settings go to the system chosen by SystemIndex. CompNetId
                            ' from the same row leads to the component settings.
                            g_External.SetPinConfiguration(SystemIndex, Sets, Texts, Bools)
                            CompNetId = ConvertToString(DataRowTemp("CompNetId"))
                            ' Each temporary table is cleared and disposed before the variable is
                            ' reused for the next query.
                            TableTemp.Clear()
                            TableTemp.Dispose()
                            TableTemp = Nothing

                            ' retrieve the component settings by the pin's comp net id
                            TableTemp = New DataTable
                            ' The component row also carries the SeqId of its sequence, which
                            ' drives the third lookup.
                            SQLStr = "SELECT ComponentExternals.*, Components.SeqId FROM ComponentExternals, Components WHERE ComponentExternals.CompNetId = " & ConvertToString(ConvertToLong(CompNetId)) & " AND Components.CompNetId = ComponentExternals.CompNetId"
                            g_Pin.ExecuteQuery(SQLStr, TableTemp)

                            ' set the component configuration
                            If Not TableTemp Is Nothing Then
                                If TableTemp.Rows.Count > 0 Then
                                    DataRowTemp = TableTemp.Rows(0)
                                    Sets(0) = ConvertToString(DataRowTemp("Setting0"))
                                    Sets(1) = ConvertToString(DataRowTemp("Setting1"))
                                    Sets(2) = ConvertToString(DataRowTemp("Setting2"))
                                    Sets(3) = ConvertToString(DataRowTemp("Setting3"))
                                    Sets(4) = ConvertToString(DataRowTemp("Setting4"))
                                    Sets(5) = ConvertToString(DataRowTemp("Setting5"))
                                    Texts(0) = ConvertToString(DataRowTemp("Text0"))
                                    Texts(1) = ConvertToString(DataRowTemp("Text1"))
                                    Texts(2) = ConvertToString(DataRowTemp("Text2"))
                                    Texts(3) = ConvertToString(DataRowTemp("Text3"))
                                    Texts(4) = ConvertToString(DataRowTemp("Text4"))
                                    Texts(5) = ConvertToString(DataRowTemp("Text5"))
                                    Bools(0) = ConvertToBoolean(DataRowTemp("Boolean0"))
                                    Bools(1) = ConvertToBoolean(DataRowTemp("Boolean1"))
                                    Bools(2) = ConvertToBoolean(DataRowTemp("Boolean2"))
                                    Bools(3) = ConvertToBoolean(DataRowTemp("Boolean3"))
                                    Bools(4) = ConvertToBoolean(DataRowTemp("Boolean4"))
                                    Bools(5) = ConvertToBoolean(DataRowTemp("Boolean5"))
                                    g_External.SetComponentConfiguration(SystemIndex, Sets, Texts, Bools)
                                    SeqLibIdentifier = ConvertToString(DataRowTemp("SeqId"))
                                    TableTemp.Clear()
                                    TableTemp.Dispose()
                                    TableTemp = Nothing

                                    ' retrieve the sequence from the component seq id
                                    TableTemp = New DataTable
                                    SQLStr = "SELECT * FROM SequenceExternals WHERE SequenceExternals.SeqId = " & ConvertToString(ConvertToLong(SeqLibIdentifier))
                                    g_Pin.ExecuteQuery(SQLStr, TableTemp)

                                    ' set the sequence configuration to the external device
                                    If Not TableTemp Is Nothing Then
                                        If TableTemp.Rows.Count > 0 Then
                                            DataRowTemp = TableTemp.Rows(0)
                                            Sets(0) = ConvertToString(DataRowTemp("Setting0"))
                                            Sets(1) = ConvertToString(DataRowTemp("Setting1"))
                                            Sets(2) = ConvertToString(DataRowTemp("Setting2"))
                                            Sets(3) = ConvertToString(DataRowTemp("Setting3"))
                                            Sets(4) = ConvertToString(DataRowTemp("Setting4"))
                                            Sets(5) = ConvertToString(DataRowTemp("Setting5"))
                                            Texts(0) = ConvertToString(DataRowTemp("Text0"))
                                            Texts(1) = ConvertToString(DataRowTemp("Text1"))
                                            Texts(2) = ConvertToString(DataRowTemp("Text2"))
                                            Texts(3) = ConvertToString(DataRowTemp("Text3"))
                                            Texts(4) = ConvertToString(DataRowTemp("Text4"))
                                            Texts(5) = ConvertToString(DataRowTemp("Text5"))
                                            Bools(0) = ConvertToBoolean(DataRowTemp("Boolean0"))
                                            Bools(1) = ConvertToBoolean(DataRowTemp("Boolean1"))
                                            Bools(2) = ConvertToBoolean(DataRowTemp("Boolean2"))
                                            Bools(3) = ConvertToBoolean(DataRowTemp("Boolean3"))
                                            Bools(4) = ConvertToBoolean(DataRowTemp("Boolean4"))
                                            Bools(5) = ConvertToBoolean(DataRowTemp("Boolean5"))
                                            ' The sequence settings are the last of the three
                                            ' nested configuration steps; the range settings
                                            ' follow outside this nesting.
                                            g_External.SetSequenceConfiguration(SystemIndex, Sets, Texts, Bools)
                                            TableTemp.Clear()
                                            TableTemp.Dispose()
                                            TableTemp = Nothing
                                        End If
                                    Else
                                        TableTemp.Clear()
                                        TableTemp.Dispose()
                                        TableTemp = Nothing
                                    End If

                                Else
                                    TableTemp.Clear()
                                    TableTemp.Dispose()
                                    TableTemp = Nothing
                                End If
                            End If

                        Else
                            TableTemp.Clear()
                            TableTemp.Dispose()
                            TableTemp = Nothing
                        End If
                    End If

                    ' retrieve the range param's
                    SQLStr = "SELECT RangeExternals.* FROM RangeExternals, Ranges WHERE Ranges.RangeId = " _
                                & ConvertToString(ConvertToLong(GetCurrentColumnValue("RangeId"))) _
                                & " AND Ranges.RangeId = RangeExternals.RangeId"
                    ' The range settings are looked up by the current row's RangeId through
                    ' g_PinExternal, whether or not the pin lookup found a row.
                    TableTemp = New DataTable
                    g_PinExternal.ExecuteQuery(SQLStr, TableTemp)

                    ' set the range param's
                    If Not TableTemp Is Nothing Then
                        If TableTemp.Rows.Count > 0 Then
                            DataRowTemp = TableTemp.Rows(0)
                            Sets(0) = ConvertToString(DataRowTemp("Setting0"))
                            Sets(1) = ConvertToString(DataRowTemp("Setting1"))
                            Sets(2) = ConvertToString(DataRowTemp("Setting2"))
                            Sets(3) = ConvertToString(DataRowTemp("Setting3"))
                            Sets(4) = ConvertToString(DataRowTemp("Setting4"))
                            Sets(5) = ConvertToString(DataRowTemp("Setting5"))
                            Texts(0) = ConvertToString(DataRowTemp("Text0"))
                            Texts(1) = ConvertToString(DataRowTemp("Text1"))
                            Texts(2) = ConvertToString(DataRowTemp("Text2"))
                            Texts(3) = ConvertToString(DataRowTemp("Text3"))
                            Texts(4) = ConvertToString(DataRowTemp("Text4"))
                            Texts(5) = ConvertToString(DataRowTemp("Text5"))
                            Bools(0) = ConvertToBoolean(DataRowTemp("Boolean0"))
                            Bools(1) = ConvertToBoolean(DataRowTemp("Boolean1"))
                            Bools(2) = ConvertToBoolean(DataRowTemp("Boolean2"))
                            Bools(3) = ConvertToBoolean(DataRowTemp("Boolean3"))
                            Bools(4) = ConvertToBoolean(DataRowTemp("Boolean4"))
                            Bools(5) = ConvertToBoolean(DataRowTemp("Boolean5"))
                            ' This check treats a return of 0 as success. Any other value shows a
                            ' critical message, but drawing continues and the tolerance cells are
                            ' still filled.
                            If Not g_External.SetConfiguration(SystemIndex, Sets, Texts, Bools) = 0 Then
                                DisplayMessage("Unable to set Range parameters.", MsgBoxStyle.Critical, "Set Signature Settings", True)
                            End If
                            ' The tolerances come from the RangeExternals row rather than the
                            ' bound columns, and they are written only when such a row exists.
                            data2 = ConvertToString(DataRowTemp("PositiveTolerance"))
                            clPosTol.Text = data2
                            data = ConvertToString(DataRowTemp("NegativeTolerance"))
                            clNegTol.Text = data
                        End If
                        TableTemp.Clear()
                        TableTemp.Dispose()
                        TableTemp = Nothing
                    End If

                End If

                ' get the setting names of the external system
                SystemNames = g_External.GetSelectionNames(SystemIndex)
                TextNames = g_External.GetTextNames(SystemIndex)
                BoolNames = g_External.GetBooleanNames(SystemIndex)
                ' External rows hide the voltage, resistance and frequency row of the range table.
                XrTableRow2.Visible = False
                ' DisableReading is True when the system reports readings or waveform readings. It
                ' is passed only when drawing the stored trace; the current trace is always drawn
                ' with False.
                If g_External.SupportsReadings(SystemIndex) Or g_External.SupportsWaveformReadings(SystemIndex) Then
                    DisableReading = True
                Else
                    DisableReading = False
                End If

                ' The external path starts from a fresh bitmap of the same size, so it never
                ' shares a surface with the built-in path.
                ScanBitmap = New Bitmap(xrPicture.Width, xrPicture.Height, Imaging.PixelFormat.Format24bppRgb)

                ' *** Create a graphics surface on the bitmap image ***

                If ScanBitmap Is Nothing Then Exit Sub
                ScanGraphics = Graphics.FromImage(ScanBitmap)

                ' *** Make sure that the graphics surface was created ***

                If ScanGraphics Is Nothing Then Exit Sub

                ' *** Create the picture box to display the bitmap image ***

                PicBox = New PictureBox

                ' *** Make sure that the picture box was created ***

                If PicBox Is Nothing Then Exit Sub

                ' *** Resize the picture box so that it will be the same size as the bitmap ***

                PicBox.Size = xrPicture.Size

                ' *** Clear the graphics surface to white so that it will blend into 
                ' the flow control panel more naturally. ***

                Try
                    ScanGraphics.Clear(Color.White)
                Catch

                End Try

                ' *** Draw the graticule on the graphics surface *** for external
                g_Dorrovel.DrawExternalGraticule(PicBox, ScanGraphics, Nothing, Nothing, Nothing, Nothing, SystemIndex, ConvertToLong(GetCurrentColumnValue("RangeId")))
                PicBox.Dispose()

                ' *** Display the stored signature ***

                If g_OptSignature(1) = "Current" Then
                    ' retrieve the stored signature information
                    rr = ConvertToDouble(GetCurrentColumnValue("RR"))
                    ' When g_OptSignature(1) is Current, the stored trace is drawn here, before
                    ' the current trace, so the current trace lands on top. The second and third
                    ' readings and all three unit strings come from the _1 columns.
                    reading1 = ConvertToDouble(GetCurrentColumnValue("Reading2_1"))
                    reading2 = ConvertToDouble(GetCurrentColumnValue("Reading3_1"))
                    units1 = ConvertToString(GetCurrentColumnValue("Reading1Units_1"))
                    units2 = ConvertToString(GetCurrentColumnValue("Reading2Units_1"))
                    units3 = ConvertToString(GetCurrentColumnValue("Reading3Units_1"))
                    ' read the waveform information
                    If Not GetCurrentColumnValue("Waveform_1") Is DBNull.Value Then
                        ByteArray2 = ConvertToByteArray(GetCurrentColumnValue("Waveform_1"))

                        ' *** Create a new parameter string ***

                        ReDim param((Buffer.ByteLength(ByteArray2) + 7) \ 8 - 1)

                        ' Buffer.BlockCopy copies the raw bytes into the Double array, so the blob
                        ' is read as consecutive 8-byte Doubles in machine byte order. For a
                        ' 160-byte blob, the ReDim above gives param(19), which has 20 elements;
                        ' the copy fills indices 0 to 19.
                        Buffer.BlockCopy(ByteArray2, 0, param, 0, Buffer.ByteLength(ByteArray2))
                    End If

                    ' *** Get the current XY limits ***
                    If Not GetCurrentColumnValue("WaveformXMax_1") Is DBNull.Value And
                            Not GetCurrentColumnValue("WaveformXMin_1") Is DBNull.Value And
                             Not GetCurrentColumnValue("WaveformYMax_1") Is DBNull.Value And
                              Not GetCurrentColumnValue("WaveformYMin_1") Is DBNull.Value And
                               Not GetCurrentColumnValue("WaveformXSize_1") Is DBNull.Value And
                                Not GetCurrentColumnValue("WaveformYSize_1") Is DBNull.Value And
                                 Not GetCurrentColumnValue("WaveformOverTime_1") Is DBNull.Value Then
                        ' The stored limits are used only when all seven columns are non-null. If
                        ' any one is null, GetWaveformLimits is asked for the limits instead. Note
                        ' the pairing: wfxn receives XMax and wfxs receives XMin, and likewise
                        ' wfyn and wfys for Y, in the positions passed to the drawing call.
                        wfxn = ConvertToDouble(GetCurrentColumnValue("WaveformXMax_1"))
                        wfxs = ConvertToDouble(GetCurrentColumnValue("WaveformXMin_1"))
                        wfyn = ConvertToDouble(GetCurrentColumnValue("WaveformYMax_1"))
                        wfys = ConvertToDouble(GetCurrentColumnValue("WaveformYMin_1"))

                        ' *** Get the waveform x and y settings ***
                        wfsizex = ConvertToInteger(GetCurrentColumnValue("WaveformXSize_1"))
                        ' The X and Y sizes and the over-time flag come from the same row as the
                        ' limits, so all seven values always come from one source.
                        wfsizey = ConvertToInteger(GetCurrentColumnValue("WaveformYSize_1"))

                        ' *** Get The over time setting ***
                        wfot = ConvertToBoolean(GetCurrentColumnValue("WaveformOverTime_1"))
                    Else
                        ' *** Get the waveform limits ***
                        g_External.GetWaveformLimits(SystemIndex, wfxn, wfxs, wfyn, wfys, wfsizex, wfsizey, wfot, 0, 0)
                    End If
                    ' *** Display the external readings information **** 
                    g_Dorrovel.DrawExternalSignatureData(rr, reading1, reading2, param, wfxn, wfxs, wfyn, wfys, wfsizex, wfsizey, wfot, ScanBitmap,
                       m_PenStoredSig, ScanGraphics, PicBox, ConvertToString(GetCurrentColumnValue("Tester")).Trim, ConvertToLong(GetCurrentColumnValue("RangeId")), units1, units2, units3, DisableReading)
                End If

                ' ******** Current SIgnature **********
                rr = ConvertToDouble(GetCurrentColumnValue("RRR"))
                ' The current trace reads the unsuffixed reading and unit columns together with
                ' the RRR alias, and is drawn with m_PenCurrentSig.
                reading1 = ConvertToDouble(GetCurrentColumnValue("Reading2"))
                reading2 = ConvertToDouble(GetCurrentColumnValue("Reading3"))
                units1 = ConvertToString(GetCurrentColumnValue("Reading1Units"))
                units2 = ConvertToString(GetCurrentColumnValue("Reading2Units"))
                units3 = ConvertToString(GetCurrentColumnValue("Reading3Units"))
                ' read the waveform information
                If Not GetCurrentColumnValue("Waveform") Is DBNull.Value Then
                    ByteArray2 = ConvertToByteArray(GetCurrentColumnValue("Waveform"))

                    ' *** Create a new parameter string ***

                    ReDim param((Buffer.ByteLength(ByteArray2) + 7) \ 8 - 1)

                    Buffer.BlockCopy(ByteArray2, 0, param, 0, Buffer.ByteLength(ByteArray2))
                End If

                ' *** Get the current XY limits ***
                If Not GetCurrentColumnValue("WaveformXMax") Is DBNull.Value And
                        Not GetCurrentColumnValue("WaveformXMin") Is DBNull.Value And
                         Not GetCurrentColumnValue("WaveformYMax") Is DBNull.Value And
                          Not GetCurrentColumnValue("WaveformYMin") Is DBNull.Value And
                           Not GetCurrentColumnValue("WaveformXSize") Is DBNull.Value And
                            Not GetCurrentColumnValue("WaveformYSize") Is DBNull.Value And
                             Not GetCurrentColumnValue("WaveformOverTime") Is DBNull.Value Then
                    ' The same all-or-nothing rule as for the stored limits applies: either all
                    ' seven unsuffixed columns are non-null, or GetWaveformLimits supplies the
                    ' limits.
                    wfxn = ConvertToDouble(GetCurrentColumnValue("WaveformXMax"))
                    wfxs = ConvertToDouble(GetCurrentColumnValue("WaveformXMin"))
                    wfyn = ConvertToDouble(GetCurrentColumnValue("WaveformYMax"))
                    wfys = ConvertToDouble(GetCurrentColumnValue("WaveformYMin"))

                    ' *** Get the waveform x and y settings ***
                    wfsizex = ConvertToInteger(GetCurrentColumnValue("WaveformXSize"))
                    wfsizey = ConvertToInteger(GetCurrentColumnValue("WaveformYSize"))

                    ' *** Get The over time setting ***
                    wfot = ConvertToBoolean(GetCurrentColumnValue("WaveformOverTime"))
                Else
                    ' *** Get the waveform limits ***
                    g_External.GetWaveformLimits(SystemIndex, wfxn, wfxs, wfyn, wfys, wfsizex, wfsizey, wfot, 0, 0)
                End If
                ' *** Display the external readings information **** 
                g_Dorrovel.DrawExternalSignatureData(rr, reading1, reading2, param, wfxn, wfxs, wfyn, wfys, wfsizex, wfsizey, wfot, ScanBitmap,
                m_PenCurrentSig, ScanGraphics, PicBox, ConvertToString(GetCurrentColumnValue("Tester")).Trim, ConvertToLong(GetCurrentColumnValue("RangeId")), units1, units2, units3, False)

                ' With any setting other than Current, the stored trace is drawn here, after the
                ' current trace, so it ends up on top.
                If Not g_OptSignature(1) = "Current" Then
                    ' retrieve the stored signature information
                    rr = ConvertToDouble(GetCurrentColumnValue("RR"))
                    reading1 = ConvertToDouble(GetCurrentColumnValue("Reading2_1"))
                    reading2 = ConvertToDouble(GetCurrentColumnValue("Reading3_1"))
                    units1 = ConvertToString(GetCurrentColumnValue("Reading1Units_1"))
                    units2 = ConvertToString(GetCurrentColumnValue("Reading2Units_1"))
                    units3 = ConvertToString(GetCurrentColumnValue("Reading3Units_1"))
                    ' read the waveform information
                    If Not GetCurrentColumnValue("Waveform_1") Is DBNull.Value Then
                        ByteArray2 = ConvertToByteArray(GetCurrentColumnValue("Waveform_1"))

                        ' *** Create a new parameter string ***

                        ReDim param((Buffer.ByteLength(ByteArray2) + 7) \ 8 - 1)

                        Buffer.BlockCopy(ByteArray2, 0, param, 0, Buffer.ByteLength(ByteArray2))
                    End If

                    ' *** Get the current XY limits ***
                    If Not GetCurrentColumnValue("WaveformXMax_1") Is DBNull.Value And
                            Not GetCurrentColumnValue("WaveformXMin_1") Is DBNull.Value And
                             Not GetCurrentColumnValue("WaveformYMax_1") Is DBNull.Value And
                              Not GetCurrentColumnValue("WaveformYMin_1") Is DBNull.Value And
                               Not GetCurrentColumnValue("WaveformXSize_1") Is DBNull.Value And
                                Not GetCurrentColumnValue("WaveformYSize_1") Is DBNull.Value And
                                 Not GetCurrentColumnValue("WaveformOverTime_1") Is DBNull.Value Then
                        ' The stored limits follow the same rule as above, read from the _1
                        ' columns.
                        wfxn = ConvertToDouble(GetCurrentColumnValue("WaveformXMax_1"))
                        wfxs = ConvertToDouble(GetCurrentColumnValue("WaveformXMin_1"))
                        wfyn = ConvertToDouble(GetCurrentColumnValue("WaveformYMax_1"))
                        wfys = ConvertToDouble(GetCurrentColumnValue("WaveformYMin_1"))

                        ' *** Get the waveform x and y settings ***
                        wfsizex = ConvertToInteger(GetCurrentColumnValue("WaveformXSize_1"))
                        wfsizey = ConvertToInteger(GetCurrentColumnValue("WaveformYSize_1"))

                        ' *** Get The over time setting ***
                        wfot = ConvertToBoolean(GetCurrentColumnValue("WaveformOverTime_1"))
                    Else
                        ' *** Get the waveform limits ***
                        g_External.GetWaveformLimits(SystemIndex, wfxn, wfxs, wfyn, wfys, wfsizex, wfsizey, wfot, 0, 0)
                    End If
                    ' *** Display the external readings information **** 
                    g_Dorrovel.DrawExternalSignatureData(rr, reading1, reading2, param, wfxn, wfxs, wfyn, wfys, wfsizex, wfsizey, wfot, ScanBitmap,
                       m_PenStoredSig, ScanGraphics, PicBox, ConvertToString(GetCurrentColumnValue("Tester")).Trim, ConvertToLong(GetCurrentColumnValue("RangeId")), units1, units2, units3, DisableReading)
                End If
                ' Both paths end the same way: the finished bitmap is attached to the picture
                ' control and only the Graphics object is disposed.
                xrPicture.Image = ScanBitmap
                ScanGraphics.Dispose()

            End If

            Exit Sub
        Catch Excep As Exception
            ' *** Display the exception message ***

            DisplayException(Excep)
        End Try
    End Sub

    ''' <summary>
    ''' Draws one byte signature onto the row's shared graphics surface. If either array is Nothing
    ''' the call does nothing, which is how a row without a stored reference shows only the current
    ''' trace. The draw order chosen by the caller decides which trace appears on top.
    ''' </summary>
    Private Sub DrawReportSignature(ByVal baH As Byte(), ByVal baV As Byte(), ByVal pPen As Pen, ByVal g As System.Drawing.Graphics)
        ' *** Make sure that all the parameters are valid ***

        If baH Is Nothing Or baV Is Nothing Then Exit Sub

        ' *** Display the signature ***

        g_Dorrovel.DrawSignatureData(baH, baV, pPen, g)

    End Sub

End Class
