' Builds a printed range report for one pin from the rows of a Ranges table, with two bordered
' tables in a Detail band that repeats once per row. The FullRpt constructor runs
' InitializeComponent and then InitRangeReport. InitRangeReport creates a DataSet holding an empty
' Ranges table, loads it with a query, points DataSource at it and calls BindData once. Callers
' then call GetDataSet with a pin id, which clears and refills that same table before printing, so
' the existing bindings read the new rows. The report owns the DataSet and its tables and releases
' them in Dispose, and errors while loading or binding go to DisplayException instead of being
' raised.
Imports DevExpress.XtraReports.UI

''' <summary>
''' XtraReport that prints a pin's ranges, one Detail band per data row. The upper table tblRange is
''' always shown. The lower table tblFull, with relay, tolerance and drive cells, is kept only when
''' the report is built with FullRpt set to True.
''' </summary>
Public Class ReportRange
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Designer constructor: it chains to the parameterless constructor through MyClass, so only
    ''' the layout is built, then it registers the report with the given container. No DataSet is
    ''' created and no bindings are made.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' MyClass.New runs this class's own parameterless constructor, so the layout exists before
        ' registration. If Container is Nothing, the Add call below throws only after the layout
        ' has been built.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub

    ''' <summary>
    ''' Builds the designed layout only. m_DataSet stays Nothing and no cell is bound, so GetDataSet
    ''' and BindData expect a report made with the FullRpt constructor instead.
    ''' </summary>
    Public Sub New()
        ' The base XtraReport must be constructed first, because InitializeComponent adds bands to
        ' its Bands collection and reads its margins.
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Main constructor: builds the layout first and then loads the column schema and binds cells.
    ''' InitRangeReport needs the cells from InitializeComponent to exist before it binds them.
    ''' RptName is optional and is only stored.
    ''' </summary>
    Public Sub New(ByVal FullRpt As Boolean, Optional ByVal RptName As String = Nothing)
        ' Same base construction as the other constructors; the order here is base, layout, then
        ' data.
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()
        ' InitRangeReport catches its own exceptions, so this constructor returns normally even
        ' when the load or the binding fails.
        InitRangeReport(FullRpt, RptName)
    End Sub

    ''' <summary>
    ''' Runs the release only when disposing is True. It releases the designer components, then
    ''' empties and disposes every table in m_DataSet, then the DataSet itself, and only then lets
    ''' the base report dispose its bands and controls.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Loop variable for the table walk below; it is declared here so the Next loop can reuse
        ' it.
        Dim dt As DataTable
        ' With disposing False the call comes from finalization, where other managed objects may
        ' already be gone, so only the base call below runs.
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
            ' m_DataSet is Nothing when the report came from a constructor that never called
            ' InitRangeReport, or when that call threw before the assignment, so it is checked
            ' before use.
            If Not m_DataSet Is Nothing Then
                ' Guards the For Each, which would throw on a Nothing collection.
                If Not m_DataSet.Tables Is Nothing Then
                    For Each dt In m_DataSet.Tables
                        If Not dt Is Nothing Then
                            ' Clear drops the rows before Dispose, so each table is emptied
                            ' whether or not its Dispose does so.
                            dt.Clear()
                            dt.Dispose()
                            dt = Nothing
                        End If
                    Next
                End If
                ' Runs after the loop, so the tables are already emptied when the DataSet that
                ' holds them is disposed.
                m_DataSet.Dispose()
            End If
        End If
        ' Called on both paths, so the base report always disposes its bands, tables and cells,
        ' including tblFull when it is still attached.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.tblFull = New DevExpress.XtraReports.UI.XRTable()
        Me.rowRelay = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clCommon1RelayNumbe = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clCommon2RelayNumbe = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowPositiveTolerance = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPositiveTolerance = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clNegativeTolerance = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell16 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clZ15VDrive1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell24 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clZ25VDrive1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell33 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clZ15VDrive2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell40 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clZ25VDrive2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell46 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clZ15VDrive3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell52 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clZ25VDrive3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell58 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clZ15VDrive4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell61 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clZ25VDrive4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell64 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clZ124VDrive1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell67 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clZ224VDrive1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell70 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clZ124VDrive2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell73 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clZ224VDrive2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow7 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell76 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clZ124VDrive3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell79 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clZ224VDrive3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.tblRange = New DevExpress.XtraReports.UI.XRTable()
        Me.rowInfo = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowRangeId = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRangeId = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPinId = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clTester = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowRangeNumber = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRangeNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clEnabled = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clVoltage = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowResistance = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clResistance = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clFrequency = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clFilter = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowMaxSamples = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell25 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clMaxSamples = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell27 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clTolerance = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell29 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clDelay = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowCommonPin1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell19 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clCommonPin1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell21 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clCommonPin2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowProber = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell37 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clProberCommon1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clProberCommon2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
        CType(Me.tblFull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblRange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tblFull, Me.tblRange})
        Me.Detail.HeightF = 297.9167!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.SnapLinePadding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tblFull
        '
        Me.tblFull.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.tblFull.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tblFull.KeepTogether = True
        Me.tblFull.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 133.3333!)
        Me.tblFull.Name = "tblFull"
        Me.tblFull.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblFull.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.rowRelay, Me.rowPositiveTolerance, Me.XrTableRow1, Me.XrTableRow2, Me.XrTableRow3, Me.XrTableRow4, Me.XrTableRow5, Me.XrTableRow6, Me.XrTableRow7})
        Me.tblFull.SizeF = New System.Drawing.SizeF(650.0!, 164.3487!)
        Me.tblFull.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'rowRelay
        '
        Me.rowRelay.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell2, Me.clCommon1RelayNumbe, Me.XrTableCell12, Me.clCommon2RelayNumbe})
        Me.rowRelay.Name = "rowRelay"
        Me.rowRelay.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.rowRelay.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowRelay.Weight = 0.05263157894736842R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell2.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell2.Text = "Common 1 Relay Number:"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell2.Weight = 0.24307692307692308R
        '
        'clCommon1RelayNumbe
        '
        Me.clCommon1RelayNumbe.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clCommon1RelayNumbe.Name = "clCommon1RelayNumbe"
        Me.clCommon1RelayNumbe.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCommon1RelayNumbe.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clCommon1RelayNumbe.Weight = 0.2569230769230769R
        '
        'XrTableCell12
        '
        Me.XrTableCell12.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell12.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell12.Text = "Common 2 Relay Number:"
        Me.XrTableCell12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell12.Weight = 0.24307692307692308R
        '
        'clCommon2RelayNumbe
        '
        Me.clCommon2RelayNumbe.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clCommon2RelayNumbe.Name = "clCommon2RelayNumbe"
        Me.clCommon2RelayNumbe.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCommon2RelayNumbe.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clCommon2RelayNumbe.Weight = 0.2569230769230769R
        '
        'rowPositiveTolerance
        '
        Me.rowPositiveTolerance.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell8, Me.clPositiveTolerance, Me.XrTableCell14, Me.clNegativeTolerance})
        Me.rowPositiveTolerance.Name = "rowPositiveTolerance"
        Me.rowPositiveTolerance.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.rowPositiveTolerance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowPositiveTolerance.Weight = 0.05263157894736842R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell8.Text = "+ Tol:"
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell8.Weight = 0.1076923076923077R
        '
        'clPositiveTolerance
        '
        Me.clPositiveTolerance.Name = "clPositiveTolerance"
        Me.clPositiveTolerance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPositiveTolerance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPositiveTolerance.Weight = 0.3923076923076923R
        '
        'XrTableCell14
        '
        Me.XrTableCell14.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell14.Name = "XrTableCell14"
        Me.XrTableCell14.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell14.Text = "- Tol:"
        Me.XrTableCell14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell14.Weight = 0.10307692307692308R
        '
        'clNegativeTolerance
        '
        Me.clNegativeTolerance.Name = "clNegativeTolerance"
        Me.clNegativeTolerance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clNegativeTolerance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clNegativeTolerance.Weight = 0.39692307692307693R
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell16, Me.clZ15VDrive1, Me.XrTableCell24, Me.clZ25VDrive1})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrTableRow1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow1.Weight = 0.05263157894736842R
        '
        'XrTableCell16
        '
        Me.XrTableCell16.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell16.Multiline = True
        Me.XrTableCell16.Name = "XrTableCell16"
        Me.XrTableCell16.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell16.StylePriority.UseFont = False
        Me.XrTableCell16.Text = "Z1 5V Drive 1:"
        Me.XrTableCell16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell16.Weight = 0.18R
        '
        'clZ15VDrive1
        '
        Me.clZ15VDrive1.Name = "clZ15VDrive1"
        Me.clZ15VDrive1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clZ15VDrive1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clZ15VDrive1.Weight = 0.32R
        '
        'XrTableCell24
        '
        Me.XrTableCell24.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell24.Name = "XrTableCell24"
        Me.XrTableCell24.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell24.StylePriority.UseFont = False
        Me.XrTableCell24.Text = "Z2 5V Drive 1:"
        Me.XrTableCell24.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell24.Weight = 0.18R
        '
        'clZ25VDrive1
        '
        Me.clZ25VDrive1.Name = "clZ25VDrive1"
        Me.clZ25VDrive1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clZ25VDrive1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clZ25VDrive1.Weight = 0.32R
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell33, Me.clZ15VDrive2, Me.XrTableCell40, Me.clZ25VDrive2})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrTableRow2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow2.Weight = 0.05263157894736842R
        '
        'XrTableCell33
        '
        Me.XrTableCell33.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell33.Name = "XrTableCell33"
        Me.XrTableCell33.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell33.StylePriority.UseFont = False
        Me.XrTableCell33.Text = "Z1 5V Drive 2:"
        Me.XrTableCell33.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell33.Weight = 0.18R
        '
        'clZ15VDrive2
        '
        Me.clZ15VDrive2.Name = "clZ15VDrive2"
        Me.clZ15VDrive2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clZ15VDrive2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clZ15VDrive2.Weight = 0.32R
        '
        'XrTableCell40
        '
        Me.XrTableCell40.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell40.Name = "XrTableCell40"
        Me.XrTableCell40.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell40.StylePriority.UseFont = False
        Me.XrTableCell40.Text = "Z2 5V Drive 2:"
        Me.XrTableCell40.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell40.Weight = 0.18R
        '
        'clZ25VDrive2
        '
        Me.clZ25VDrive2.Name = "clZ25VDrive2"
        Me.clZ25VDrive2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clZ25VDrive2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clZ25VDrive2.Weight = 0.32R
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell46, Me.clZ15VDrive3, Me.XrTableCell52, Me.clZ25VDrive3})
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrTableRow3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow3.Weight = 0.05263157894736842R
        '
        'XrTableCell46
        '
        Me.XrTableCell46.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell46.Name = "XrTableCell46"
        Me.XrTableCell46.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell46.StylePriority.UseFont = False
        Me.XrTableCell46.Text = "Z1 5V Drive 3:"
        Me.XrTableCell46.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell46.Weight = 0.18R
        '
        'clZ15VDrive3
        '
        Me.clZ15VDrive3.Name = "clZ15VDrive3"
        Me.clZ15VDrive3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clZ15VDrive3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clZ15VDrive3.Weight = 0.32R
        '
        'XrTableCell52
        '
        Me.XrTableCell52.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell52.Name = "XrTableCell52"
        Me.XrTableCell52.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell52.StylePriority.UseFont = False
        Me.XrTableCell52.Text = "Z2 5V Drive 3:"
        Me.XrTableCell52.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell52.Weight = 0.18R
        '
        'clZ25VDrive3
        '
        Me.clZ25VDrive3.Name = "clZ25VDrive3"
        Me.clZ25VDrive3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clZ25VDrive3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clZ25VDrive3.Weight = 0.32R
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell58, Me.clZ15VDrive4, Me.XrTableCell61, Me.clZ25VDrive4})
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrTableRow4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow4.Weight = 0.05263157894736842R
        '
        'XrTableCell58
        '
        Me.XrTableCell58.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell58.Name = "XrTableCell58"
        Me.XrTableCell58.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell58.StylePriority.UseFont = False
        Me.XrTableCell58.Text = "Z1 5V Drive 4:"
        Me.XrTableCell58.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell58.Weight = 0.18R
        '
        'clZ15VDrive4
        '
        Me.clZ15VDrive4.Name = "clZ15VDrive4"
        Me.clZ15VDrive4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clZ15VDrive4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clZ15VDrive4.Weight = 0.32R
        '
        'XrTableCell61
        '
        Me.XrTableCell61.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell61.Name = "XrTableCell61"
        Me.XrTableCell61.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell61.StylePriority.UseFont = False
        Me.XrTableCell61.Text = "Z2 5V Drive 4:"
        Me.XrTableCell61.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell61.Weight = 0.18R
        '
        'clZ25VDrive4
        '
        Me.clZ25VDrive4.Name = "clZ25VDrive4"
        Me.clZ25VDrive4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clZ25VDrive4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clZ25VDrive4.Weight = 0.32R
        '
        'XrTableRow5
        '
        Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell64, Me.clZ124VDrive1, Me.XrTableCell67, Me.clZ224VDrive1})
        Me.XrTableRow5.Name = "XrTableRow5"
        Me.XrTableRow5.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrTableRow5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow5.Weight = 0.05263157894736842R
        '
        'XrTableCell64
        '
        Me.XrTableCell64.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell64.Name = "XrTableCell64"
        Me.XrTableCell64.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell64.StylePriority.UseFont = False
        Me.XrTableCell64.Text = "Z1 24V Drive 1:"
        Me.XrTableCell64.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell64.Weight = 0.18R
        '
        'clZ124VDrive1
        '
        Me.clZ124VDrive1.Name = "clZ124VDrive1"
        Me.clZ124VDrive1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clZ124VDrive1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clZ124VDrive1.Weight = 0.32R
        '
        'XrTableCell67
        '
        Me.XrTableCell67.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell67.Name = "XrTableCell67"
        Me.XrTableCell67.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell67.StylePriority.UseFont = False
        Me.XrTableCell67.Text = "Z2 24V Drive 1:"
        Me.XrTableCell67.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell67.Weight = 0.18R
        '
        'clZ224VDrive1
        '
        Me.clZ224VDrive1.Name = "clZ224VDrive1"
        Me.clZ224VDrive1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clZ224VDrive1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clZ224VDrive1.Weight = 0.32R
        '
        'XrTableRow6
        '
        Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell70, Me.clZ124VDrive2, Me.XrTableCell73, Me.clZ224VDrive2})
        Me.XrTableRow6.Name = "XrTableRow6"
        Me.XrTableRow6.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrTableRow6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow6.Weight = 0.05263157894736842R
        '
        'XrTableCell70
        '
        Me.XrTableCell70.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell70.Name = "XrTableCell70"
        Me.XrTableCell70.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell70.StylePriority.UseFont = False
        Me.XrTableCell70.Text = "Z1 24V Drive 2:"
        Me.XrTableCell70.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell70.Weight = 0.18R
        '
        'clZ124VDrive2
        '
        Me.clZ124VDrive2.Name = "clZ124VDrive2"
        Me.clZ124VDrive2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clZ124VDrive2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clZ124VDrive2.Weight = 0.32R
        '
        'XrTableCell73
        '
        Me.XrTableCell73.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell73.Name = "XrTableCell73"
        Me.XrTableCell73.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell73.StylePriority.UseFont = False
        Me.XrTableCell73.Text = "Z2 24V Drive 2:"
        Me.XrTableCell73.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell73.Weight = 0.18R
        '
        'clZ224VDrive2
        '
        Me.clZ224VDrive2.Name = "clZ224VDrive2"
        Me.clZ224VDrive2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clZ224VDrive2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clZ224VDrive2.Weight = 0.32R
        '
        'XrTableRow7
        '
        Me.XrTableRow7.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell76, Me.clZ124VDrive3, Me.XrTableCell79, Me.clZ224VDrive3})
        Me.XrTableRow7.Name = "XrTableRow7"
        Me.XrTableRow7.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrTableRow7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow7.Weight = 0.05263157894736842R
        '
        'XrTableCell76
        '
        Me.XrTableCell76.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell76.Name = "XrTableCell76"
        Me.XrTableCell76.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell76.StylePriority.UseFont = False
        Me.XrTableCell76.Text = "Z1 24V Drive 3:"
        Me.XrTableCell76.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell76.Weight = 0.18R
        '
        'clZ124VDrive3
        '
        Me.clZ124VDrive3.Name = "clZ124VDrive3"
        Me.clZ124VDrive3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clZ124VDrive3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clZ124VDrive3.Weight = 0.32R
        '
        'XrTableCell79
        '
        Me.XrTableCell79.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell79.Name = "XrTableCell79"
        Me.XrTableCell79.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell79.StylePriority.UseFont = False
        Me.XrTableCell79.Text = "Z2 24V Drive 3:"
        Me.XrTableCell79.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell79.Weight = 0.18R
        '
        'clZ224VDrive3
        '
        Me.clZ224VDrive3.Name = "clZ224VDrive3"
        Me.clZ224VDrive3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clZ224VDrive3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clZ224VDrive3.Weight = 0.32R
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
        Me.tblRange.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.rowInfo, Me.rowRangeId, Me.rowRangeNumber, Me.rowResistance, Me.rowMaxSamples, Me.rowCommonPin1, Me.rowProber})
        Me.tblRange.SizeF = New System.Drawing.SizeF(650.0!, 133.3333!)
        Me.tblRange.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'rowInfo
        '
        Me.rowInfo.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1})
        Me.rowInfo.Name = "rowInfo"
        Me.rowInfo.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowInfo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowInfo.Weight = 0.16666666666666666R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrTableCell1.StylePriority.UsePadding = False
        Me.XrTableCell1.Text = "Range Information"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell1.Weight = 1.0000000946338383R
        '
        'rowRangeId
        '
        Me.rowRangeId.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell13, Me.clRangeId, Me.XrTableCell15, Me.clPinId, Me.XrTableCell10, Me.clTester})
        Me.rowRangeId.Name = "rowRangeId"
        Me.rowRangeId.Weight = 0.16666666666666666R
        '
        'XrTableCell13
        '
        Me.XrTableCell13.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell13.Name = "XrTableCell13"
        Me.XrTableCell13.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell13.Text = "Range ID:"
        Me.XrTableCell13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell13.Weight = 0.2827029837570636R
        '
        'clRangeId
        '
        Me.clRangeId.Name = "clRangeId"
        Me.clRangeId.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRangeId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRangeId.Weight = 0.31041893296163103R
        '
        'XrTableCell15
        '
        Me.XrTableCell15.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell15.Name = "XrTableCell15"
        Me.XrTableCell15.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell15.Text = "Pin ID:"
        Me.XrTableCell15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell15.Weight = 0.17183906489035267R
        '
        'clPinId
        '
        Me.clPinId.Name = "clPinId"
        Me.clPinId.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPinId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPinId.Weight = 0.4517702729385959R
        '
        'XrTableCell10
        '
        Me.XrTableCell10.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell10.Text = "Tester:"
        Me.XrTableCell10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell10.Weight = 0.14966626586150367R
        '
        'clTester
        '
        Me.clTester.Name = "clTester"
        Me.clTester.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTester.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTester.Weight = 0.4351410928346371R
        '
        'rowRangeNumber
        '
        Me.rowRangeNumber.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell6, Me.clRangeNumber, Me.XrTableCell5, Me.clEnabled, Me.XrTableCell4, Me.clVoltage})
        Me.rowRangeNumber.Name = "rowRangeNumber"
        Me.rowRangeNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowRangeNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowRangeNumber.Weight = 0.16666666666666666R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell6.Text = "Range Number:"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell6.Weight = 0.15692307692307692R
        '
        'clRangeNumber
        '
        Me.clRangeNumber.Name = "clRangeNumber"
        Me.clRangeNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRangeNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRangeNumber.Weight = 0.1723076923076923R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell5.Text = "Enabled:"
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell5.Weight = 0.09538461538461539R
        '
        'clEnabled
        '
        Me.clEnabled.Name = "clEnabled"
        Me.clEnabled.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clEnabled.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clEnabled.Weight = 0.25076923076923074R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell4.Text = "Voltage:"
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell4.Weight = 0.08307692307692308R
        '
        'clVoltage
        '
        Me.clVoltage.Name = "clVoltage"
        Me.clVoltage.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clVoltage.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clVoltage.Weight = 0.24153855617229977R
        '
        'rowResistance
        '
        Me.rowResistance.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell7, Me.clResistance, Me.XrTableCell9, Me.clFrequency, Me.XrTableCell11, Me.clFilter})
        Me.rowResistance.Name = "rowResistance"
        Me.rowResistance.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowResistance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowResistance.Weight = 0.16666666666666666R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell7.Text = "Resistance:"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell7.Weight = 0.11076923076923077R
        '
        'clResistance
        '
        Me.clResistance.Multiline = True
        Me.clResistance.Name = "clResistance"
        Me.clResistance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clResistance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clResistance.Weight = 0.21846153846153846R
        '
        'XrTableCell9
        '
        Me.XrTableCell9.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell9.Text = "Frequency:"
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell9.Weight = 0.11692307692307692R
        '
        'clFrequency
        '
        Me.clFrequency.Name = "clFrequency"
        Me.clFrequency.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clFrequency.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clFrequency.Weight = 0.22923076923076924R
        '
        'XrTableCell11
        '
        Me.XrTableCell11.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell11.Text = "Filter:"
        Me.XrTableCell11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell11.Weight = 0.07076923076923076R
        '
        'clFilter
        '
        Me.clFilter.Name = "clFilter"
        Me.clFilter.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clFilter.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clFilter.Weight = 0.25384624847999204R
        '
        'rowMaxSamples
        '
        Me.rowMaxSamples.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell25, Me.clMaxSamples, Me.XrTableCell27, Me.clTolerance, Me.XrTableCell29, Me.clDelay})
        Me.rowMaxSamples.Name = "rowMaxSamples"
        Me.rowMaxSamples.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowMaxSamples.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowMaxSamples.Weight = 0.16666666666666666R
        '
        'XrTableCell25
        '
        Me.XrTableCell25.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell25.Multiline = True
        Me.XrTableCell25.Name = "XrTableCell25"
        Me.XrTableCell25.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell25.Text = "Max Samples:"
        Me.XrTableCell25.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell25.Weight = 0.13846153846153847R
        '
        'clMaxSamples
        '
        Me.clMaxSamples.Name = "clMaxSamples"
        Me.clMaxSamples.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clMaxSamples.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clMaxSamples.Weight = 0.19076923076923077R
        '
        'XrTableCell27
        '
        Me.XrTableCell27.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell27.Name = "XrTableCell27"
        Me.XrTableCell27.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell27.Text = "Tolerance:"
        Me.XrTableCell27.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell27.Weight = 0.1076923076923077R
        '
        'clTolerance
        '
        Me.clTolerance.Name = "clTolerance"
        Me.clTolerance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTolerance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTolerance.Weight = 0.23846153846153847R
        '
        'XrTableCell29
        '
        Me.XrTableCell29.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell29.Name = "XrTableCell29"
        Me.XrTableCell29.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell29.Text = "Delay:"
        Me.XrTableCell29.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell29.Weight = 0.07076923076923076R
        '
        'clDelay
        '
        Me.clDelay.Name = "clDelay"
        Me.clDelay.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clDelay.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clDelay.Weight = 0.25384624847999204R
        '
        'rowCommonPin1
        '
        Me.rowCommonPin1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell19, Me.clCommonPin1, Me.XrTableCell21, Me.clCommonPin2})
        Me.rowCommonPin1.Name = "rowCommonPin1"
        Me.rowCommonPin1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowCommonPin1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowCommonPin1.Weight = 0.16666666666666666R
        '
        'XrTableCell19
        '
        Me.XrTableCell19.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.XrTableCell19.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell19.Name = "XrTableCell19"
        Me.XrTableCell19.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell19.Text = "Commom Pin 1:"
        Me.XrTableCell19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell19.Weight = 0.16R
        '
        'clCommonPin1
        '
        Me.clCommonPin1.Name = "clCommonPin1"
        Me.clCommonPin1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCommonPin1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clCommonPin1.Weight = 0.34R
        '
        'XrTableCell21
        '
        Me.XrTableCell21.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell21.Name = "XrTableCell21"
        Me.XrTableCell21.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell21.Text = "Common Pin 2:"
        Me.XrTableCell21.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell21.Weight = 0.15384615384615385R
        '
        'clCommonPin2
        '
        Me.clCommonPin2.Name = "clCommonPin2"
        Me.clCommonPin2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCommonPin2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clCommonPin2.Weight = 0.34615394078768436R
        '
        'rowProber
        '
        Me.rowProber.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell37, Me.clProberCommon1, Me.XrTableCell3, Me.clProberCommon2})
        Me.rowProber.Name = "rowProber"
        Me.rowProber.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowProber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowProber.Weight = 0.16666666666666666R
        '
        'XrTableCell37
        '
        Me.XrTableCell37.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.XrTableCell37.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell37.Multiline = True
        Me.XrTableCell37.Name = "XrTableCell37"
        Me.XrTableCell37.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell37.Text = "Prober Common Pin 1:"
        Me.XrTableCell37.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell37.Weight = 0.21846153846153846R
        '
        'clProberCommon1
        '
        Me.clProberCommon1.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.clProberCommon1.Name = "clProberCommon1"
        Me.clProberCommon1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clProberCommon1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clProberCommon1.Weight = 0.2815384615384615R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell3.Text = "Prober Common Pin 2:"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell3.Weight = 0.2153846153846154R
        '
        'clProberCommon2
        '
        Me.clProberCommon2.Name = "clProberCommon2"
        Me.clProberCommon2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clProberCommon2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clProberCommon2.Weight = 0.2846154792492228R
        '
        'PageFooter
        '
        Me.PageFooter.HeightF = 0.0!
        Me.PageFooter.Name = "PageFooter"
        Me.PageFooter.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.PageFooter.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'TopMarginBand1
        '
        Me.TopMarginBand1.Name = "TopMarginBand1"
        '
        'BottomMarginBand1
        '
        Me.BottomMarginBand1.HeightF = 1.041667!
        Me.BottomMarginBand1.Name = "BottomMarginBand1"
        '
        'ReportRange
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Margins = New System.Drawing.Printing.Margins(100, 100, 100, 1)
        Me.Version = "12.1"
        CType(Me.tblFull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblRange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

#Region " Class Member Declarations "
    ''' <summary>
    ''' Band repeated for every row of the Ranges table. It holds tblRange at the top and tblFull
    ''' directly below it, at y 133.3333, the height of tblRange.
    ''' </summary>
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    ''' <summary>
    ''' Its HeightF is 0 in InitializeComponent, so this band takes no space on the page.
    ''' </summary>
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell25 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell27 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell29 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell37 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Cells prefixed cl receive values through bindings made in BindData; the XrTableCell fields
    ''' carry only fixed caption text.
    ''' </summary>
    Friend WithEvents clRangeNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clEnabled As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clVoltage As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' This is the only value cell in tblRange with Multiline set, so line breaks inside the
    ''' Resistance text are kept when it prints.
    ''' </summary>
    Friend WithEvents clResistance As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clFrequency As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clFilter As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clMaxSamples As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTolerance As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clDelay As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clCommonPin1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clCommonPin2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clProberCommon2 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Like its caption cell XrTableCell37, this cell sets the same BackColor as the table itself.
    ''' </summary>
    Friend WithEvents clProberCommon1 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Always kept; its cells are bound whatever the report mode.
    ''' </summary>
    Friend WithEvents tblRange As DevExpress.XtraReports.UI.XRTable
    ''' <summary>
    ''' Disposed in BindData when m_FullRpt is False, so code that runs after BindData must not
    ''' assume this table is still present.
    ''' </summary>
    Friend WithEvents tblFull As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRangeId As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Sits in tblRange, which is always kept, but gets its binding only when m_FullRpt is True. In
    ''' the short report the "Tester:" caption prints next to an empty cell.
    ''' </summary>
    Friend WithEvents clTester As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Each tblRange row has Weight 1/6. A table shares its height among its rows in proportion to
    ''' these weights, so changing one weight moves the rows below it.
    ''' </summary>
    Friend WithEvents rowRangeId As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowInfo As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowRangeNumber As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowResistance As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowMaxSamples As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clPinId As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' First of seven drive rows in tblFull. Rows 1 to 4 hold the 5V drives 1 to 4 and rows 5 to 7
    ''' hold the 24V drives 1 to 3, with the Z1 value on the left and the Z2 value on the right.
    ''' </summary>
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Drive rows use the cell weights 0.18, 0.32, 0.18 and 0.32, which sum to 1.0. On the 650-wide
    ''' table each caption is therefore 117 wide and each value 208 wide.
    ''' </summary>
    Friend WithEvents clZ15VDrive1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clZ25VDrive1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell33 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clZ15VDrive2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell40 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clZ25VDrive2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell46 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clZ15VDrive3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell52 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clZ25VDrive3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell58 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clZ15VDrive4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell61 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clZ25VDrive4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell64 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clZ124VDrive1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell67 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clZ224VDrive1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell70 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clZ124VDrive2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell73 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clZ224VDrive2 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Report margins are 100 on the left, right and top and 1 at the bottom. The bottom margin
    ''' band's HeightF of about 1.04 roughly matches that last value.
    ''' </summary>
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand

    ''' <summary>
    ''' Iif turns the Enable and Filter flags into Yes or No text under the aliases _Enabled and
    ''' _Filter, which BindData binds instead of the raw columns.
    ''' </summary>
    Private Const sql As String = "SELECT RangeId, PinId, RangeNumber, " & _
                                  "iif(Enable, 'Yes', 'No') as [_Enabled], " & _
                                  "Voltage, Resistance, Frequency, " & _
                                  "iif(Filter, 'Yes', 'No') as [_Filter], " & _
                                  "CommonPin1, CommonPin2, ProberCommon1, " & _
                                  "ProberCommon2, Common1Relay, Common2Relay, " & _
                                  "MaxSamples, Tolerance, Delay FROM Ranges"
    ''' <summary>
    ''' Same columns as sql plus Tester and the fifteen Z drive columns. Both loaders append their
    ''' own WHERE and ORDER BY clauses to this text, so it must end without either clause.
    ''' </summary>
    Private Const sqlNFSA As String = "SELECT RangeId, PinId, RangeNumber, " & _
                                      "iif(Enable, 'Yes', 'No') as [_Enabled], " & _
                                      "Voltage, Resistance, Frequency, " & _
                                      "iif(Filter, 'Yes', 'No') as [_Filter], " & _
                                      "CommonPin1, CommonPin2, ProberCommon1, " & _
                                      "ProberCommon2, Common1Relay, Common2Relay, " & _
                                      "MaxSamples, Tolerance, Delay, Tester, Z15VDrive1, " & _
                                      "Z15VDrive2, Z15VDrive3, Z15VDrive4, " & _
                                      "Z124VDrive1, Z124VDrive2, Z124VDrive3, " & _
                                      "Z25VDrive1, Z25VDrive2, Z25VDrive3, Z25VDrive4, " & _
                                      "Z224VDrive1, Z224VDrive2, Z224VDrive3 " & _
                                      "FROM Ranges"
    ''' <summary>
    ''' Set before BindData runs, because BindData reads it to choose whether to bind or remove
    ''' tblFull.
    ''' </summary>
    Private m_FullRpt As Boolean

    ''' <summary>
    ''' This cell and clCommon2RelayNumbe sit in rowRelay of tblFull, so they are bound only in the
    ''' full report.
    ''' </summary>
    Friend WithEvents clCommon1RelayNumbe As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Caption cell for the second relay number; it has fixed text and no binding.
    ''' </summary>
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clCommon2RelayNumbe As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Stored from the constructor; no code shown here reads it.
    ''' </summary>
    Private m_RptName As String
    ''' <summary>
    ''' First of the nine tblFull rows, each with Weight about 0.0526, which is 1/19. Together with
    ''' the weights of the other rows these set how the 164.35 height is shared.
    ''' </summary>
    Friend WithEvents rowRelay As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents rowPositiveTolerance As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' BindData adds no binding to this cell or to clNegativeTolerance in either mode, so each
    ''' prints only the Text it holds, and InitializeComponent leaves that unset.
    ''' </summary>
    Friend WithEvents clPositiveTolerance As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clNegativeTolerance As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow7 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell76 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Together with clZ224VDrive3 this fills the last row of tblFull, the third 24V drive pair.
    ''' </summary>
    Friend WithEvents clZ124VDrive3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell79 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clZ224VDrive3 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Created once in InitRangeReport and refilled in place by GetDataSet, so the bindings made
    ''' once in BindData keep pointing at the same object; released in Dispose.
    ''' </summary>
    Private m_DataSet As DataSet
#End Region


    ''' <summary>
    ''' Loads the schema, sets the data source, stores the mode, then binds, in that order, since
    ''' BindData uses DataSource and m_FullRpt.
    ''' </summary>
    Private Sub InitRangeReport(ByVal FullRpt As Boolean, ByVal RptName As String)
        ' This literal must match the one in GetDataSet, because both index m_DataSet.Tables by
        ' it, and DataMember is set to the same name.
        Dim TableName As String = "Ranges"
        ' Covers the whole setup, so a failure part way leaves the fields in their earlier state:
        ' for example m_DataSet set but DataSource unset, or DataSource set but no bindings.
        Try
            'Initialize DataSet
            m_DataSet = New DataSet
            ' The named table must exist before the load, because GetDataSet later indexes
            ' m_DataSet.Tables("Ranges") directly.
            m_DataSet.Tables.Add(TableName)
            ' Uses the full column list even for the short report, so every column BindData may
            ' bind is present. The filter RangeId = 0 limits the rows to those with that id.
            g_Range.GetDataSet(TableName, sqlNFSA & " WHERE RangeId = 0 ORDER BY RangeNumber", m_DataSet)
            ' The whole DataSet is the data source and DataMember picks the Ranges table inside
            ' it. Both must be set for the bindings made in BindData to resolve their column
            ' names.
            DataSource = m_DataSet
            ' Sets the member before the bindings are created, so each binding resolves its column
            ' against the Ranges table.
            DataMember = TableName
            ' Assigned only after the load succeeds. If the load throws, m_FullRpt keeps its
            ' default False, but BindData is never reached in that case.
            m_FullRpt = FullRpt
            ' Kept for the report's lifetime; nothing in this class changes it after construction.
            m_RptName = RptName
            ' Bindings are made once here. Later GetDataSet calls only replace the rows.
            BindData()
        Catch ex As Exception
            ' Any failure is passed to DisplayException and not rethrown, so the constructor still
            ' returns a report, possibly with no DataSet or no bindings.
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the rows for one pin, ordered by RangeNumber, and returns True when at least one row
    ''' came back. Only PinId is used to filter.
    ''' </summary>
    Public Function GetDataSet(ByVal SeqId As String, _
                               ByVal CompId As String, _
                               ByVal PinId As String) As Boolean
        ' Must stay equal to the table name created in InitRangeReport. Another name would make
        ' Tables(TableName) return Nothing, and the Rows access would throw.
        Dim TableName As String = "Ranges"
        ' Any exception in the block is caught below. Because the function then ends without a
        ' Return, it yields False.
        Try
            'Initialize DataSet
            m_DataSet.Tables(TableName).Rows.Clear()
            ' CLng converts PinId before it is joined into the SQL. For example, "42" gives "WHERE
            ' PinId = 42". Text that does not convert throws, goes to the Catch, and the function
            ' then returns the Boolean default, False.
            g_Range.GetDataSet(TableName, sqlNFSA & " WHERE PinId = " & CLng(PinId).ToString() & _
                               " ORDER BY RangeNumber", m_DataSet)

            ' With no matching rows the table stays empty and the caller gets False. DataSource
            ' and DataMember are left as they were.
            If m_DataSet.Tables(TableName).Rows.Count <= 0 Then Return False
            ' Assigns the same DataSet object that InitRangeReport set, so the bindings made once
            ' in BindData still point at it and see the refilled rows.
            DataSource = m_DataSet
            DataMember = TableName
            ' True means the table holds at least one row for the requested pin, so printing will
            ' produce at least one Detail band.
            Return True
        Catch ex As Exception
            ' After this the function ends and returns False. That also covers a report built with
            ' the parameterless constructor, where m_DataSet is Nothing and the first Rows.Clear
            ' throws.
            DisplayException(ex)
        End Try
    End Function
    ''' <summary>
    ''' Rows of tblRange holding the common pin and prober common pin cells.
    ''' </summary>
    Friend WithEvents rowCommonPin1 As DevExpress.XtraReports.UI.XRTableRow
    ''' <summary>
    ''' The last row of tblRange. Its caption cell XrTableCell37 and value cell clProberCommon1
    ''' repeat the table's BackColor.
    ''' </summary>
    Friend WithEvents rowProber As DevExpress.XtraReports.UI.XRTableRow
    ''' <summary>
    ''' Binds each cl cell's Text to one column of the Ranges rows, so the Detail band prints one
    ''' filled set of cells per range. The column names must match the aliases and names in the SQL
    ''' text above.
    ''' </summary>
    Private Sub BindData()
        ' An exception from any Add below stops the method there. The bindings after that point
        ' are not made, and in the short report tblFull is then not removed.
        Try
            ' All bindings take DataSource as it was set in InitRangeReport, so this method must
            ' run after that assignment.
            Dim bRangeNumber As New XRBinding("Text", DataSource, "RangeNumber")
            ' Binds the Yes or No text produced by the query alias, not the raw Enable flag.
            Dim bEnabled As New XRBinding("Text", DataSource, "_Enabled")
            Dim bVoltage As New XRBinding("Text", DataSource, "Voltage")
            Dim bResistance As New XRBinding("Text", DataSource, "Resistance")
            Dim bFrequency As New XRBinding("Text", DataSource, "Frequency")
            ' Binds the Yes or No alias produced by the query; the raw Filter column is not
            ' selected.
            Dim bFilter As New XRBinding("Text", DataSource, "_Filter")
            Dim bMaxSamples As New XRBinding("Text", DataSource, "MaxSamples")
            Dim bTolerance As New XRBinding("Text", DataSource, "Tolerance")
            Dim bDelay As New XRBinding("Text", DataSource, "Delay")
            Dim bCommonPin1 As New XRBinding("Text", DataSource, "CommonPin1")
            Dim bCommonPin2 As New XRBinding("Text", DataSource, "CommonPin2")
            Dim bProberCommon1 As New XRBinding("Text", DataSource, "ProberCommon1")
            Dim bProberCommon2 As New XRBinding("Text", DataSource, "ProberCommon2")
            ' RangeId and PinId are bound in both modes, so every Detail band shows which range
            ' and pin it belongs to.
            Dim bRangeId As New XRBinding("Text", DataSource, "RangeId")
            Dim bPinId As New XRBinding("Text", DataSource, "PinId")

            ' Each cell gets exactly one Text binding here. Calling BindData a second time would
            ' try to add a second Text binding to each cell.
            clRangeNumber.DataBindings.Add(bRangeNumber)
            clEnabled.DataBindings.Add(bEnabled)
            clVoltage.DataBindings.Add(bVoltage)
            clResistance.DataBindings.Add(bResistance)
            clFrequency.DataBindings.Add(bFrequency)
            clFilter.DataBindings.Add(bFilter)
            clMaxSamples.DataBindings.Add(bMaxSamples)
            clTolerance.DataBindings.Add(bTolerance)
            clDelay.DataBindings.Add(bDelay)
            clCommonPin1.DataBindings.Add(bCommonPin1)
            clCommonPin2.DataBindings.Add(bCommonPin2)
            clProberCommon1.DataBindings.Add(bProberCommon1)
            clProberCommon2.DataBindings.Add(bProberCommon2)
            ' The cells bound from here down sit in rowRangeId, which prints directly under the
            ' "Range Information" heading.
            clRangeId.DataBindings.Add(bRangeId)
            clPinId.DataBindings.Add(bPinId)

            ' Full report: the extra cells in tblRange and tblFull are bound to the Tester, drive
            ' and relay columns.
            If m_FullRpt = True Then
                ' Tester is selected in sqlNFSA only, and every load in this class uses sqlNFSA,
                ' so the column is always present when this binding resolves.
                Dim bTester As New XRBinding("Text", DataSource, "Tester")
                Dim bZ15VDrive1 As New XRBinding("Text", DataSource, "Z15VDrive1")
                Dim bZ15VDrive2 As New XRBinding("Text", DataSource, "Z15VDrive2")
                Dim bZ15VDrive3 As New XRBinding("Text", DataSource, "Z15VDrive3")
                Dim bZ15VDrive4 As New XRBinding("Text", DataSource, "Z15VDrive4")
                Dim bZ124VDrive1 As New XRBinding("Text", DataSource, "Z124VDrive1")
                Dim bZ124VDrive2 As New XRBinding("Text", DataSource, "Z124VDrive2")
                Dim bZ124VDrive3 As New XRBinding("Text", DataSource, "Z124VDrive3")
                Dim bZ25VDrive1 As New XRBinding("Text", DataSource, "Z25VDrive1")
                Dim bZ25VDrive2 As New XRBinding("Text", DataSource, "Z25VDrive2")
                Dim bZ25VDrive3 As New XRBinding("Text", DataSource, "Z25VDrive3")
                Dim bZ25VDrive4 As New XRBinding("Text", DataSource, "Z25VDrive4")
                Dim bZ224VDrive1 As New XRBinding("Text", DataSource, "Z224VDrive1")
                Dim bZ224VDrive2 As New XRBinding("Text", DataSource, "Z224VDrive2")
                Dim bZ224VDrive3 As New XRBinding("Text", DataSource, "Z224VDrive3")
                ' The relay bindings read the Common1Relay and Common2Relay columns selected by the
                ' SQL text; each binding reads whichever column name it is given.
                Dim bCommon1RelayNumber As New XRBinding("Text", DataSource, "Common1Relay")
                Dim bCommon2RelayNumber As New XRBinding("Text", DataSource, "Common2Relay")

                ' The bindings below cover both tblRange, through clTester, and tblFull, through
                ' the drive and relay cells.
                clTester.DataBindings.Add(bTester)
                clZ15VDrive1.DataBindings.Add(bZ15VDrive1)
                clZ15VDrive2.DataBindings.Add(bZ15VDrive2)
                clZ15VDrive3.DataBindings.Add(bZ15VDrive3)
                clZ15VDrive4.DataBindings.Add(bZ15VDrive4)
                clZ124VDrive1.DataBindings.Add(bZ124VDrive1)
                clZ124VDrive2.DataBindings.Add(bZ124VDrive2)
                clZ124VDrive3.DataBindings.Add(bZ124VDrive3)
                clZ25VDrive1.DataBindings.Add(bZ25VDrive1)
                clZ25VDrive2.DataBindings.Add(bZ25VDrive2)
                clZ25VDrive3.DataBindings.Add(bZ25VDrive3)
                clZ25VDrive4.DataBindings.Add(bZ25VDrive4)
                clZ224VDrive1.DataBindings.Add(bZ224VDrive1)
                clZ224VDrive2.DataBindings.Add(bZ224VDrive2)
                clZ224VDrive3.DataBindings.Add(bZ224VDrive3)
                ' These relay cells are in rowRelay, the first row of tblFull, so they print only
                ' in the full report.
                clCommon1RelayNumbe.DataBindings.Add(bCommon1RelayNumber)
                clCommon2RelayNumbe.DataBindings.Add(bCommon2RelayNumber)
            Else
                ' The space removed is the table height plus 34. With the designed height of about
                ' 164.35, this gives 164 + 34 = 198 taken off the Detail height of about 297.9.
                Dim height As Integer = tblFull.Height + 34
                ' Disposing tblFull takes it out of the report, so its unbound cells never print.
                tblFull.Dispose()
                ' Detail.Height is whole units, so the subtraction is integer. For example, with
                ' the band at 298 and 198 removed, the band becomes 100 tall. Shrinking the band
                ' takes space off its bottom, and tblRange stays at y 0.
                Detail.Height -= height
            End If

        Catch ex As Exception
            ' Binding errors are reported and not rethrown, so InitRangeReport carries on and the
            ' constructor still returns a report.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handler for the report's DataSourceRowChanged event, raised as printing moves from one data
    ''' row to the next.
    ''' </summary>
    Private Sub ReportRange_DataSourceRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraReports.UI.DataSourceRowEventArgs) Handles MyBase.DataSourceRowChanged

    End Sub
End Class
