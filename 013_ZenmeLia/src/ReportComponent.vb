' Builds a DevExpress report that prints one block per component row, with an optional location
' table and a pin or scan subreport per row. The parameterized constructor lays out the designer
' controls, then InitComponentReport creates the Components table, fills it through g_Component
' using BuildSQL, and lets BindData bind the cells and cut rows and band height by report kind.
' GetDataSet refills that same table for one sequence and needs the table only InitComponentReport
' creates. While printing, Subreport1_BeforePrint1 fills the subreport for each row and
' ReportComponent_DataSourceRowChanged recounts scans.
Imports DevExpress.XtraReports.UI

''' <summary>
''' Report for one component row set, joined with the designer part that declares its cells and rows
''' and clears and disposes every table of m_DataSet on Dispose.
''' </summary>
Public Class ReportComponent

    ''' <summary>
    ''' Column list shared by every query BuildSQL makes; Pause and RangesThenPins come back as
    ''' Yes/No text under the aliases _Pause and Ranges_Then_Pin, and BindData binds those alias
    ''' names, so renaming either side breaks the binding.
    ''' </summary>
    Private Const sql As String = "SELECT CompNetId, SeqId, Name, Type, Replacement, Supplier, Package, PartNumber, PartPackage, ShortCheck, NumberOfPins, ConnectionType, OpenCheckType, OpenReCheckDepth, iif(Pause, 'Yes', 'No') as [_Pause], iif( RangesThenPins, 'Yes', 'No') as [Ranges_Then_Pin], PartValue, PartPosTol, PartNegTol, PinSpacing, CorrectionSteps, X, Y, Z, OrderNumber, Component, TopPin, BottomPin "
    ''' <summary>
    ''' These four controls are created in InitializeComponent; the margin band heights there, 100
    ''' and 0, match the top and bottom values passed to Margins.
    ''' </summary>
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Bound to PartNegTol in BindData; unlike its neighbours in rowPartTolerance it and its label
    ''' keep the default font and padding.
    ''' </summary>
    Friend WithEvents clPartNegTolerance As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' When True the location table is bound and kept; when False it is disposed and rows are
    ''' dropped by report kind.
    ''' </summary>
    Private m_FullRpt As Boolean
    ''' <summary>
    ''' Chooses the WHERE clause in BuildSQL: the id from g_Component when True, the passed SeqId
    ''' when False.
    ''' </summary>
    Private m_TopLevel As Boolean
    ''' <summary>
    ''' Compared with "BOM" and "Scan" to pick rows, query order and subreport type; any other value
    ''' takes the tree layout.
    ''' </summary>
    Private m_RptName As String
    ''' <summary>
    ''' Nothing turns off the per-row scan count in ReportComponent_DataSourceRowChanged.
    ''' </summary>
    Private m_ScanType As String
    ''' <summary>
    ''' Column name used for ORDER BY; it is set only after the first query in InitComponentReport,
    ''' so only later GetDataSet calls can order by it.
    ''' </summary>
    Private m_BOMGroupBy As String
    ''' <summary>
    ''' Owned by this report and filled in place by g_Component.GetDataSet; the table name
    ''' "Components" is fixed and used as DataMember.
    ''' </summary>
    Private m_DataSet As DataSet
    ''' <summary>
    ''' Kept from the last GetDataSet call and handed to the pin subreport for each printed row.
    ''' </summary>
    Private m_SeqId As String
    ''' <summary>
    ''' Adding the report to the container lets the container dispose it along with its data set.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' MyClass.New runs this class's parameterless constructor, so a report built this way gets
        ' the layout but no data set and no bindings.
        MyClass.New()
        Container.Add(Me)
    End Sub

    ''' <summary>
    ''' Leaves m_DataSet as Nothing and BindData unrun, so the designer text such as
    ''' "clNumberOfPins" stays in the cells.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Builds the layout first, then queries and binds; defaults give a tree report with no scan
    ''' count, grouped by Name.
    ''' </summary>
    Public Sub New(ByVal FullRpt As Boolean, ByVal TopLevel As Boolean, Optional ByVal RptName As String = "Tree", Optional ByVal ScanType As String = Nothing, Optional ByVal BOMGroupBy As String = "Name")
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Must follow InitializeComponent, because BindData binds, removes and moves the controls
        ' that call creates.
        InitComponentReport(FullRpt, TopLevel, RptName, ScanType, BOMGroupBy)

        'Add any initialization after the InitializeComponent() call.
    End Sub

#Region " Designer Generated Code "

    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.Subreport1 = New DevExpress.XtraReports.UI.XRSubreport()
        Me.tblFull = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow10 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSeqId = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPause = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell40 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clTopPinId = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBottomPinId = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow12 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell28 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clTopX = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell32 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clTopY = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell36 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clUpTopZ = New DevExpress.XtraReports.UI.XRTableCell()
        Me.tblComponent = New DevExpress.XtraReports.UI.XRTable()
        Me.rowComponentInfo = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowName = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clCompName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clCompId = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clOrderNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowType = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clReplacement = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell22 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSupplier = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowPartNumber = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell30 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPartNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell38 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPartValue = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowPartTolerance = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell44 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPartPosTolerance = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell21 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPartNegTolerance = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell48 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPartPackage = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowConnectionType = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clConnectionType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clNumberOfPins = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRangesThenPin = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowOpenCheckType = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell25 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clOpenCheckType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell29 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clCorrectionSteps = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPackage = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowOpenRecheckDepth = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell19 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clOpenRecheckDepth = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell17 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPinSpacing = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clShortCheck = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowNumberOfMerges = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell31 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clNumberOfMerges = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clNumberOfLearns = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowNumberOfScans = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell18 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clNumberOfScans = New DevExpress.XtraReports.UI.XRTableCell()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
        CType(Me.tblFull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblComponent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Subreport1, Me.tblFull, Me.tblComponent})
        Me.Detail.HeightF = 227.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'Subreport1
        '
        Me.Subreport1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 204.0!)
        Me.Subreport1.Name = "Subreport1"
        Me.Subreport1.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        '
        'tblFull
        '
        Me.tblFull.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.tblFull.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.tblFull.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 170.0!)
        Me.tblFull.Name = "tblFull"
        Me.tblFull.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblFull.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow10, Me.XrTableRow12})
        Me.tblFull.SizeF = New System.Drawing.SizeF(650.0!, 34.0!)
        Me.tblFull.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTableRow10
        '
        Me.XrTableRow10.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell10, Me.clSeqId, Me.XrTableCell2, Me.clPause, Me.XrTableCell40, Me.clTopPinId, Me.XrTableCell14, Me.clBottomPinId})
        Me.XrTableRow10.Name = "XrTableRow10"
        Me.XrTableRow10.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow10.Weight = 0.34
        '
        'XrTableCell10
        '
        Me.XrTableCell10.Borders = CType((DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Left), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell10.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell10.Text = "Sequence ID:"
        Me.XrTableCell10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell10.Weight = 0.13230769230769232
        '
        'clSeqId
        '
        Me.clSeqId.Borders = CType((DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Left), DevExpress.XtraPrinting.BorderSide)
        Me.clSeqId.Name = "clSeqId"
        Me.clSeqId.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSeqId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSeqId.Weight = 0.1076923076923077
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Borders = CType((DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Left), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell2.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell2.Text = "Pause:"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell2.Weight = 0.07692307692307693
        '
        'clPause
        '
        Me.clPause.Borders = CType((DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Left), DevExpress.XtraPrinting.BorderSide)
        Me.clPause.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.clPause.Name = "clPause"
        Me.clPause.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPause.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPause.Weight = 0.16307692307692306
        '
        'XrTableCell40
        '
        Me.XrTableCell40.Borders = CType((DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Left), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell40.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell40.Name = "XrTableCell40"
        Me.XrTableCell40.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell40.Text = "Top Pin:"
        Me.XrTableCell40.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell40.Weight = 0.11692307692307692
        '
        'clTopPinId
        '
        Me.clTopPinId.Borders = CType((DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Left), DevExpress.XtraPrinting.BorderSide)
        Me.clTopPinId.Name = "clTopPinId"
        Me.clTopPinId.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTopPinId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTopPinId.Weight = 0.12307692307692308
        '
        'XrTableCell14
        '
        Me.XrTableCell14.Borders = CType((DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Left), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell14.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell14.Name = "XrTableCell14"
        Me.XrTableCell14.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell14.Text = "Bottom Pin:"
        Me.XrTableCell14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell14.Weight = 0.1476923076923077
        '
        'clBottomPinId
        '
        Me.clBottomPinId.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.clBottomPinId.Name = "clBottomPinId"
        Me.clBottomPinId.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBottomPinId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBottomPinId.Weight = 0.13230769230769232
        '
        'XrTableRow12
        '
        Me.XrTableRow12.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell28, Me.clTopX, Me.XrTableCell32, Me.clTopY, Me.XrTableCell36, Me.clUpTopZ})
        Me.XrTableRow12.Name = "XrTableRow12"
        Me.XrTableRow12.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow12.Weight = 0.34
        '
        'XrTableCell28
        '
        Me.XrTableCell28.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell28.Name = "XrTableCell28"
        Me.XrTableCell28.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell28.Text = "X:"
        Me.XrTableCell28.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell28.Weight = 0.07692307692307693
        '
        'clTopX
        '
        Me.clTopX.Name = "clTopX"
        Me.clTopX.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTopX.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTopX.Weight = 0.25384615384615383
        '
        'XrTableCell32
        '
        Me.XrTableCell32.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell32.Name = "XrTableCell32"
        Me.XrTableCell32.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell32.Text = "Y:"
        Me.XrTableCell32.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell32.Weight = 0.07076923076923076
        '
        'clTopY
        '
        Me.clTopY.Name = "clTopY"
        Me.clTopY.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTopY.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTopY.Weight = 0.25384615384615383
        '
        'XrTableCell36
        '
        Me.XrTableCell36.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell36.Name = "XrTableCell36"
        Me.XrTableCell36.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell36.Text = "Z:"
        Me.XrTableCell36.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell36.Weight = 0.10153846153846154
        '
        'clUpTopZ
        '
        Me.clUpTopZ.Name = "clUpTopZ"
        Me.clUpTopZ.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clUpTopZ.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clUpTopZ.Weight = 0.24307692307692308
        '
        'tblComponent
        '
        Me.tblComponent.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.tblComponent.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.tblComponent.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tblComponent.Name = "tblComponent"
        Me.tblComponent.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblComponent.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.rowComponentInfo, Me.rowName, Me.rowType, Me.rowPartNumber, Me.rowPartTolerance, Me.rowConnectionType, Me.rowOpenCheckType, Me.rowOpenRecheckDepth, Me.rowNumberOfMerges, Me.rowNumberOfScans})
        Me.tblComponent.SizeF = New System.Drawing.SizeF(650.0!, 170.0!)
        Me.tblComponent.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'rowComponentInfo
        '
        Me.rowComponentInfo.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1})
        Me.rowComponentInfo.Name = "rowComponentInfo"
        Me.rowComponentInfo.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowComponentInfo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowComponentInfo.Weight = 0.090909090909090912
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell1.Text = "Component Information"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell1.Weight = 1.0
        '
        'rowName
        '
        Me.rowName.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell6, Me.clCompName, Me.XrTableCell5, Me.clCompId, Me.XrTableCell4, Me.clOrderNumber})
        Me.rowName.Name = "rowName"
        Me.rowName.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowName.Weight = 0.090909090909090912
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell6.Text = "Name:"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell6.Weight = 0.07384615384615385
        '
        'clCompName
        '
        Me.clCompName.Name = "clCompName"
        Me.clCompName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCompName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clCompName.Weight = 0.39076923076923076
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell5.Text = "ID:"
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell5.Weight = 0.043076923076923075
        '
        'clCompId
        '
        Me.clCompId.Name = "clCompId"
        Me.clCompId.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCompId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clCompId.Weight = 0.15384615384615385
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell4.Text = "Order Number:"
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell4.Weight = 0.1476923076923077
        '
        'clOrderNumber
        '
        Me.clOrderNumber.Name = "clOrderNumber"
        Me.clOrderNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clOrderNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clOrderNumber.Weight = 0.19076923076923077
        '
        'rowType
        '
        Me.rowType.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell3, Me.clType, Me.XrTableCell12, Me.clReplacement, Me.XrTableCell22, Me.clSupplier})
        Me.rowType.Name = "rowType"
        Me.rowType.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowType.Weight = 0.090909090909090912
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell3.Text = "Type:"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell3.Weight = 0.06461538461538462
        '
        'clType
        '
        Me.clType.Name = "clType"
        Me.clType.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clType.Weight = 0.2153846153846154
        '
        'XrTableCell12
        '
        Me.XrTableCell12.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell12.Text = "Replacement:"
        Me.XrTableCell12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell12.Weight = 0.13538461538461538
        '
        'clReplacement
        '
        Me.clReplacement.Name = "clReplacement"
        Me.clReplacement.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clReplacement.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clReplacement.Weight = 0.2153846153846154
        '
        'XrTableCell22
        '
        Me.XrTableCell22.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell22.Name = "XrTableCell22"
        Me.XrTableCell22.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell22.Text = "Supplier:"
        Me.XrTableCell22.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell22.Weight = 0.09538461538461539
        '
        'clSupplier
        '
        Me.clSupplier.Name = "clSupplier"
        Me.clSupplier.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSupplier.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSupplier.Weight = 0.27384615384615385
        '
        'rowPartNumber
        '
        Me.rowPartNumber.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell30, Me.clPartNumber, Me.XrTableCell38, Me.clPartValue})
        Me.rowPartNumber.Name = "rowPartNumber"
        Me.rowPartNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowPartNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowPartNumber.Weight = 0.090909090909090912
        '
        'XrTableCell30
        '
        Me.XrTableCell30.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell30.Name = "XrTableCell30"
        Me.XrTableCell30.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell30.Text = "Part Number:"
        Me.XrTableCell30.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell30.Weight = 0.13538461538461538
        '
        'clPartNumber
        '
        Me.clPartNumber.Name = "clPartNumber"
        Me.clPartNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPartNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPartNumber.Weight = 0.37538461538461537
        '
        'XrTableCell38
        '
        Me.XrTableCell38.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell38.Name = "XrTableCell38"
        Me.XrTableCell38.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell38.Text = "Part Value:"
        Me.XrTableCell38.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell38.Weight = 0.11384615384615385
        '
        'clPartValue
        '
        Me.clPartValue.Name = "clPartValue"
        Me.clPartValue.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPartValue.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPartValue.Weight = 0.37538461538461537
        '
        'rowPartTolerance
        '
        Me.rowPartTolerance.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell44, Me.clPartPosTolerance, Me.XrTableCell21, Me.clPartNegTolerance, Me.XrTableCell48, Me.clPartPackage})
        Me.rowPartTolerance.Name = "rowPartTolerance"
        Me.rowPartTolerance.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowPartTolerance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowPartTolerance.Weight = 0.090909090909090912
        '
        'XrTableCell44
        '
        Me.XrTableCell44.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell44.Name = "XrTableCell44"
        Me.XrTableCell44.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell44.Text = "Part + Tol:"
        Me.XrTableCell44.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell44.Weight = 0.12000001173753005
        '
        'clPartPosTolerance
        '
        Me.clPartPosTolerance.Name = "clPartPosTolerance"
        Me.clPartPosTolerance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPartPosTolerance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPartPosTolerance.Weight = 0.12000003521259012
        '
        'XrTableCell21
        '
        Me.XrTableCell21.Name = "XrTableCell21"
        Me.XrTableCell21.Text = "Part - Tol:"
        Me.XrTableCell21.Weight = 0.1292306988055889
        '
        'clPartNegTolerance
        '
        Me.clPartNegTolerance.Name = "clPartNegTolerance"
        Me.clPartNegTolerance.Weight = 0.14153848501352168
        '
        'XrTableCell48
        '
        Me.XrTableCell48.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell48.Name = "XrTableCell48"
        Me.XrTableCell48.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell48.Text = "Part Package:"
        Me.XrTableCell48.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell48.Weight = 0.13538461538461538
        '
        'clPartPackage
        '
        Me.clPartPackage.Name = "clPartPackage"
        Me.clPartPackage.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPartPackage.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPartPackage.Weight = 0.35384615384615387
        '
        'rowConnectionType
        '
        Me.rowConnectionType.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell7, Me.clConnectionType, Me.XrTableCell11, Me.clNumberOfPins, Me.XrTableCell9, Me.clRangesThenPin})
        Me.rowConnectionType.Name = "rowConnectionType"
        Me.rowConnectionType.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowConnectionType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowConnectionType.Weight = 0.090909090909090912
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell7.Text = "Connection Type:"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell7.Weight = 0.16923076923076924
        '
        'clConnectionType
        '
        Me.clConnectionType.Multiline = True
        Me.clConnectionType.Name = "clConnectionType"
        Me.clConnectionType.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clConnectionType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clConnectionType.Weight = 0.2
        '
        'XrTableCell11
        '
        Me.XrTableCell11.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell11.Text = "Number of Pins:"
        Me.XrTableCell11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell11.Weight = 0.15384615384615385
        '
        'clNumberOfPins
        '
        Me.clNumberOfPins.Name = "clNumberOfPins"
        Me.clNumberOfPins.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clNumberOfPins.Text = "clNumberOfPins"
        Me.clNumberOfPins.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clNumberOfPins.Weight = 0.2
        '
        'XrTableCell9
        '
        Me.XrTableCell9.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell9.Text = "Ranges Then Pin:"
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell9.Weight = 0.16923076923076924
        '
        'clRangesThenPin
        '
        Me.clRangesThenPin.Name = "clRangesThenPin"
        Me.clRangesThenPin.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRangesThenPin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRangesThenPin.Weight = 0.1076923076923077
        '
        'rowOpenCheckType
        '
        Me.rowOpenCheckType.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell25, Me.clOpenCheckType, Me.XrTableCell29, Me.clCorrectionSteps, Me.XrTableCell8, Me.clPackage})
        Me.rowOpenCheckType.Name = "rowOpenCheckType"
        Me.rowOpenCheckType.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowOpenCheckType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowOpenCheckType.Weight = 0.090909090909090912
        '
        'XrTableCell25
        '
        Me.XrTableCell25.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell25.Name = "XrTableCell25"
        Me.XrTableCell25.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell25.Text = "Open Check Type:"
        Me.XrTableCell25.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell25.Weight = 0.1753846153846154
        '
        'clOpenCheckType
        '
        Me.clOpenCheckType.Name = "clOpenCheckType"
        Me.clOpenCheckType.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clOpenCheckType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clOpenCheckType.Weight = 0.18769230769230769
        '
        'XrTableCell29
        '
        Me.XrTableCell29.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell29.Name = "XrTableCell29"
        Me.XrTableCell29.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell29.Text = "Correction Steps:"
        Me.XrTableCell29.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell29.Weight = 0.16307692307692306
        '
        'clCorrectionSteps
        '
        Me.clCorrectionSteps.Name = "clCorrectionSteps"
        Me.clCorrectionSteps.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCorrectionSteps.Text = "clCorrectionSteps"
        Me.clCorrectionSteps.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clCorrectionSteps.Weight = 0.18769230769230769
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell8.Text = "Package:"
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell8.Weight = 0.09538461538461539
        '
        'clPackage
        '
        Me.clPackage.Name = "clPackage"
        Me.clPackage.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPackage.Text = "clPackage"
        Me.clPackage.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPackage.Weight = 0.19076923076923077
        '
        'rowOpenRecheckDepth
        '
        Me.rowOpenRecheckDepth.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell19, Me.clOpenRecheckDepth, Me.XrTableCell17, Me.clPinSpacing, Me.XrTableCell15, Me.clShortCheck})
        Me.rowOpenRecheckDepth.Name = "rowOpenRecheckDepth"
        Me.rowOpenRecheckDepth.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowOpenRecheckDepth.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowOpenRecheckDepth.Weight = 0.090909090909090912
        '
        'XrTableCell19
        '
        Me.XrTableCell19.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell19.Name = "XrTableCell19"
        Me.XrTableCell19.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell19.Text = "Open Recheck Depth:"
        Me.XrTableCell19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell19.Weight = 0.2
        '
        'clOpenRecheckDepth
        '
        Me.clOpenRecheckDepth.Name = "clOpenRecheckDepth"
        Me.clOpenRecheckDepth.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clOpenRecheckDepth.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clOpenRecheckDepth.Weight = 0.20615384615384616
        '
        'XrTableCell17
        '
        Me.XrTableCell17.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell17.Name = "XrTableCell17"
        Me.XrTableCell17.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell17.Text = "Pin Spacing:"
        Me.XrTableCell17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell17.Weight = 0.12307692307692308
        '
        'clPinSpacing
        '
        Me.clPinSpacing.Name = "clPinSpacing"
        Me.clPinSpacing.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPinSpacing.Text = "clPinSpacing"
        Me.clPinSpacing.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPinSpacing.Weight = 0.20615384615384616
        '
        'XrTableCell15
        '
        Me.XrTableCell15.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell15.Name = "XrTableCell15"
        Me.XrTableCell15.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell15.Text = "Short Check:"
        Me.XrTableCell15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell15.Weight = 0.12615384615384614
        '
        'clShortCheck
        '
        Me.clShortCheck.Name = "clShortCheck"
        Me.clShortCheck.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clShortCheck.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clShortCheck.Weight = 0.13846153846153847
        '
        'rowNumberOfMerges
        '
        Me.rowNumberOfMerges.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell31, Me.clNumberOfMerges, Me.XrTableCell13, Me.clNumberOfLearns})
        Me.rowNumberOfMerges.Name = "rowNumberOfMerges"
        Me.rowNumberOfMerges.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowNumberOfMerges.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowNumberOfMerges.Weight = 0.090909090909090912
        '
        'XrTableCell31
        '
        Me.XrTableCell31.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell31.Name = "XrTableCell31"
        Me.XrTableCell31.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell31.Text = "Number of Merges:"
        Me.XrTableCell31.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell31.Weight = 0.18153846153846154
        '
        'clNumberOfMerges
        '
        Me.clNumberOfMerges.Name = "clNumberOfMerges"
        Me.clNumberOfMerges.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clNumberOfMerges.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clNumberOfMerges.Weight = 0.32
        '
        'XrTableCell13
        '
        Me.XrTableCell13.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell13.Name = "XrTableCell13"
        Me.XrTableCell13.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell13.Text = "Number of Learns:"
        Me.XrTableCell13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell13.Weight = 0.17846153846153845
        '
        'clNumberOfLearns
        '
        Me.clNumberOfLearns.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.clNumberOfLearns.Name = "clNumberOfLearns"
        Me.clNumberOfLearns.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clNumberOfLearns.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clNumberOfLearns.Weight = 0.32
        '
        'rowNumberOfScans
        '
        Me.rowNumberOfScans.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell18, Me.clNumberOfScans})
        Me.rowNumberOfScans.Name = "rowNumberOfScans"
        Me.rowNumberOfScans.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowNumberOfScans.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowNumberOfScans.Weight = 0.090909090909090912
        '
        'XrTableCell18
        '
        Me.XrTableCell18.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell18.Name = "XrTableCell18"
        Me.XrTableCell18.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell18.Text = "Number of Scans:"
        Me.XrTableCell18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell18.Weight = 0.16923076923076924
        '
        'clNumberOfScans
        '
        Me.clNumberOfScans.Name = "clNumberOfScans"
        Me.clNumberOfScans.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clNumberOfScans.Text = "clNumberOfScans"
        Me.clNumberOfScans.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clNumberOfScans.Weight = 0.8307692307692308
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
        Me.TopMarginBand1.HeightF = 100.0!
        Me.TopMarginBand1.Name = "TopMarginBand1"
        '
        'BottomMarginBand1
        '
        Me.BottomMarginBand1.HeightF = 0.0!
        Me.BottomMarginBand1.Name = "BottomMarginBand1"
        '
        'ReportComponent
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Margins = New System.Drawing.Printing.Margins(100, 100, 100, 0)
        Me.Version = "15.2"
        CType(Me.tblFull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblComponent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
#End Region

    ''' <summary>
    ''' Order matters: the table must exist before it is filled, and DataSource must be set before
    ''' BindData because each binding takes Me.DataSource. Errors are shown, not rethrown, so the
    ''' report can come back only partly set up.
    ''' </summary>
    Private Sub InitComponentReport(ByVal FullRpt As Boolean, ByVal TopLevel As Boolean, ByVal RptName As String, ByVal ScanType As String, ByVal BOMGroupBy As String)
        ' The same literal is used by GetDataSet, so the DataSet table name, DataMember and those
        ' lookups must change together.
        Dim dataMember As String = "Components"
        Try
            m_FullRpt = FullRpt
            m_TopLevel = TopLevel
            m_RptName = RptName
            m_ScanType = ScanType
            ' The empty table must exist before the query, because g_Component.GetDataSet is
            ' handed this set and the table name to fill.
            m_DataSet = New DataSet()
            m_DataSet.Tables.Add(dataMember)

            ' With TopLevel False this first query asks for SeqId = 0, since BuildSQL is given 0
            ' here.
            Call g_Component.GetDataSet(dataMember, BuildSQL(0), m_DataSet)

            Me.DataSource = m_DataSet
            Me.DataMember = dataMember

            ' BindData reads m_FullRpt and m_RptName, which are assigned above, so those
            ' assignments must stay first.
            Call BindData()

            ' Maps the displayed grouping label to its column, e.g. "Part Package" becomes
            ' PartPackage; any other label, such as "Name", is used as the column name unchanged.
            Select Case BOMGroupBy
                Case "Part Number"
                    m_BOMGroupBy = "PartNumber"
                Case "Part Package"
                    m_BOMGroupBy = "PartPackage"
                Case Else
                    m_BOMGroupBy = BOMGroupBy
            End Select
        Catch ex As Exception
            ' If the query throws, nothing is bound and m_BOMGroupBy stays Nothing, so later
            ' BuildSQL calls add no ORDER BY.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' SeqId is ignored at top level. Example: not top level, SeqId 5, BOM grouped by PartNumber
    ''' gives "... FROM Components WHERE SeqId = 5 ORDER BY PartNumber".
    ''' </summary>
    Private Function BuildSQL(ByVal SeqId As Integer) As String
        Dim strSQL As String

        ' At top level the id text from g_Component.GetId is appended to the SQL as returned.
        If (m_TopLevel) Then
            strSQL = sql + " FROM Components WHERE CompNetId = " + g_Component.GetId()
        Else
            strSQL = sql + " FROM Components WHERE SeqId = " + ConvertToString(SeqId)
        End If

        ' Grouping applies only to BOM reports; tree and scan reports get rows in the order the
        ' database returns them.
        If m_RptName = "BOM" And (Not m_BOMGroupBy Is Nothing) Then
            strSQL = strSQL + " ORDER BY " + m_BOMGroupBy
        End If

        BuildSQL = strSQL
    End Function

    ''' <summary>
    ''' Rows are cleared first so repeated calls do not pile up rows from earlier sequences. Returns
    ''' True only when the query found rows, otherwise the default False, which callers can use to
    ''' hide this report.
    ''' </summary>
    Public Function GetDataSet(ByVal SeqId As String) As Boolean
        ' Needs m_DataSet and its Components table from InitComponentReport; with either
        ' parameterless constructor m_DataSet is Nothing here.
        m_DataSet.Tables("Components").Rows.Clear()
        m_SeqId = SeqId
        ' The string is converted to an integer only to build the WHERE clause; m_SeqId keeps the
        ' original text.
        Call g_Component.GetDataSet("Components", BuildSQL(ConvertToInteger(SeqId)), m_DataSet)
        If (m_DataSet.Tables("Components").Rows.Count > 0) Then
            ' With no rows the earlier DataSource and DataMember stay as they were and the
            ' function returns False.
            Me.DataSource = m_DataSet
            Me.DataMember = "Components"
            GetDataSet = True
        End If
    End Function

    ''' <summary>
    ''' Runs for each printed detail row. Scan reports expect a ReportScan source and others a
    ''' ReportPin; a source of the other type makes the cast throw, which is caught and shown. The
    ''' subreport stays hidden when there is no CompNetId, no source, or its query found nothing.
    ''' </summary>
    Private Sub Subreport1_BeforePrint1(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Subreport1.BeforePrint
        Try
            ' Starts False, so a source that is Nothing leaves the subreport hidden.
            Dim Visible As Boolean = False
            Dim ID As Object = Me.GetCurrentColumnValue("CompNetId")
            If (ID Is Nothing) Then
                Subreport1.Visible = False
            Else
                If (m_RptName = "Scan") Then
                    Dim rep As ReportScan = CType(Subreport1.ReportSource, ReportScan)
                    If (Not rep Is Nothing) Then
                        ' The scan subreport is keyed by the component id alone, while the pin
                        ' subreport below also takes m_SeqId, which is Nothing if GetDataSet was
                        ' never called.
                        Visible = rep.GetDataSet(Convert.ToInt32(ID))
                    End If
                Else
                    Dim rep As ReportPin = CType(Subreport1.ReportSource, ReportPin)
                    If (Not rep Is Nothing) Then
                        Visible = rep.GetDataSet(m_SeqId, Convert.ToInt32(ID))
                    End If
                End If
                Subreport1.Visible = Visible
            End If
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds each cell's Text to a column of the Components table, then trims the layout.
    ''' tblComponent is 170 high with ten equal-weight rows, so each removed row is worth 17.
    ''' </summary>
    Private Sub BindData()
        ' Starts from the designer value 227, so the arithmetic below assumes BindData runs once
        ' on a fresh layout; a second run would subtract again.
        Dim height As Integer = Detail.Height

        ' Each binding pairs a cell's Text with one column name from the SELECT list in sql; the
        ' numbers in the variable names only match the Add calls below.
        Dim bind0 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Name")
        Dim bind1 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "CompNetId")
        Dim bind4 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Type")
        Dim bind5 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Replacement")
        Dim bind6 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Supplier")
        Dim bind12 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Package")
        Dim bind18 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "PinSpacing")
        Dim bind19 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ShortCheck")
        Dim bind2 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "NumberOfPins")
        Dim bind3 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ConnectionType")
        Dim bind7 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "OpenCheckType")
        Dim bind8 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "OpenRecheckDepth")
        Dim bind13 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "OrderNumber")
        Dim bind17 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Ranges_Then_Pin")
        Dim bind9 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "CorrectionSteps")
        Dim bind14 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "PartNumber")
        Dim bind16 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "PartValue")
        Dim bind15 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "PartPosTol")
        Dim bind11 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "PartNegTol")
        Dim bind34 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "PartPackage")

        'BIND COMPONENT INFORMATION
        clCompName.DataBindings.Add(bind0)
        ' The ID cell shows CompNetId, the same column Subreport1_BeforePrint1 and the scan count
        ' query key on.
        clCompId.DataBindings.Add(bind1)
        clType.DataBindings.Add(bind4)
        clReplacement.DataBindings.Add(bind5)
        clSupplier.DataBindings.Add(bind6)
        clPackage.DataBindings.Add(bind12)
        clPinSpacing.DataBindings.Add(bind18)
        clShortCheck.DataBindings.Add(bind19)
        clNumberOfPins.DataBindings.Add(bind2)
        clConnectionType.DataBindings.Add(bind3)
        clOpenCheckType.DataBindings.Add(bind7)
        clOpenRecheckDepth.DataBindings.Add(bind8)
        clOrderNumber.DataBindings.Add(bind13)
        clRangesThenPin.DataBindings.Add(bind17)
        clCorrectionSteps.DataBindings.Add(bind9)
        clPartNumber.DataBindings.Add(bind14)
        clPartValue.DataBindings.Add(bind16)
        clPartPosTolerance.DataBindings.Add(bind15)
        clPartPackage.DataBindings.Add(bind34)
        clPartNegTolerance.DataBindings.Add(bind11)

        ' Only the full report binds the location cells; in the other layouts they stay unbound
        ' because tblFull is disposed.
        If (m_FullRpt) Then

            'LOCATION INFORMATION
            Dim bind2_1 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "SeqId")
            Dim bind2_2 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "_Pause")
            Dim bind2_3 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "TopPin")
            Dim bind2_4 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "BottomPin")
            Dim bind2_5 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "X")
            Dim bind2_6 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Y")
            Dim bind2_7 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Z")
            clSeqId.DataBindings.Add(bind2_1)
            clPause.DataBindings.Add(bind2_2)
            clTopPinId.DataBindings.Add(bind2_3)
            clBottomPinId.DataBindings.Add(bind2_4)
            clTopX.DataBindings.Add(bind2_5)
            clTopY.DataBindings.Add(bind2_6)
            clUpTopZ.DataBindings.Add(bind2_7)

            ' The scan count row is dropped, and tblFull moves up 17 to close the gap, from 170 to
            ' 153.
            tblComponent.Rows.Remove(rowNumberOfScans)
            height = height - 17
            tblFull.Location = New Point(tblFull.Location.X, tblFull.Location.Y - 17)
            ' Full layout: 227 - 17 = 210, so the subreport goes to 210 - 23 = 187, just under
            ' tblFull, which now spans 153 to 187.
            Subreport1.Location = New Point(0, height - Subreport1.Height)
            Detail.Height = height
        Else
            ' Without the location table, the 34-high tblFull comes off the band. Example, tree
            ' layout: 227 - 34 - 17 = 176.
            height = height - tblFull.Height
            ' BOM keeps the header, name, type, part number and tolerance rows, five rows or 85
            ' high; the band becomes 227 - 34 - 85 = 108.
            If (m_RptName = "BOM") Then
                tblComponent.Rows.Remove(rowConnectionType)
                tblComponent.Rows.Remove(rowOpenCheckType)
                tblComponent.Rows.Remove(rowOpenRecheckDepth)
                tblComponent.Rows.Remove(rowNumberOfMerges)
                tblComponent.Rows.Remove(rowNumberOfScans)
                ' Each hard-coded amount is 17 times the number of removed rows, so changing the
                ' table height or row weights in the designer breaks these sums.
                height = height - 85
            ElseIf (m_RptName = "Scan") Then
                ' Scan keeps only the header, name and scan count rows, 51 high; the band becomes
                ' 227 - 34 - 119 = 74.
                tblComponent.Rows.Remove(rowType)
                tblComponent.Rows.Remove(rowPartNumber)
                tblComponent.Rows.Remove(rowPartTolerance)
                tblComponent.Rows.Remove(rowConnectionType)
                tblComponent.Rows.Remove(rowOpenCheckType)
                tblComponent.Rows.Remove(rowOpenRecheckDepth)
                tblComponent.Rows.Remove(rowNumberOfMerges)
                height = height - 119
            Else
                ' The tree layout keeps nine rows, 153 high, and the band becomes 176.
                tblComponent.Rows.Remove(rowNumberOfScans)
                height = height - 17
            End If
            ' Disposed only after its height was subtracted above.
            tblFull.Dispose()

            ' The subreport sits at the bottom of the reduced band, just under the remaining table.
            Subreport1.Location = New Point(0, height - Subreport1.Height)
            ' Examples: BOM puts the subreport at 108 - 23 = 85, Scan at 74 - 23 = 51, tree at 176
            ' - 23 = 153, each equal to the kept rows' height.
            Detail.Height = height
        End If
    End Sub

    ''' <summary>
    ''' Recounts stored scans each time the current row changes, filtering by the Compare and Merged
    ''' flags. Example: CompNetId 12 with "Merged" gives "SELECT COUNT(*) FROM ComponentScans WHERE
    ''' CompNetId = 12 AND Merged = True".
    ''' </summary>
    Private Sub ReportComponent_DataSourceRowChanged(sender As Object, e As DataSourceRowEventArgs) Handles MyBase.DataSourceRowChanged
        Try
            If (m_ScanType IsNot Nothing) Then
                ' The id is turned into an Integer and back to text before it goes into the SQL.
                Dim ID As Integer = ConvertToInteger(Me.GetCurrentColumnValue("CompNetId"))
                Dim cndWhere As String = ""
                Dim result As Double
                Select Case m_ScanType
                    Case "All"
                        cndWhere = "SELECT COUNT(*) FROM ComponentScans WHERE CompNetId = " + ConvertToString(ID)
                    Case "Reference"
                        cndWhere = "SELECT COUNT(*) FROM ComponentScans WHERE CompNetId = " + ConvertToString(ID) + " AND Compare = True"
                    Case "Merged"
                        cndWhere = "SELECT COUNT(*) FROM ComponentScans WHERE CompNetId = " + ConvertToString(ID) + " AND Merged = True"
                    Case "Non Reference/Merged"
                        cndWhere = "SELECT COUNT(*) FROM ComponentScans WHERE CompNetId = " + ConvertToString(ID) + " AND Compare = false AND Merged = False"
                    ' Uses the same condition as "Non Reference/Merged", so both give the same
                    ' count.
                    Case "Current"
                        cndWhere = "SELECT COUNT(*) FROM ComponentScans WHERE CompNetId = " + ConvertToString(ID) + " AND Compare = false AND Merged = False"
                End Select
                ' result starts at 0; whatever GetScalar leaves in it is converted to text for the
                ' cell.
                g_Component.GetScalar(cndWhere, result)
                ' The text is set even in layouts where rowNumberOfScans was removed; it only
                ' appears where that row is kept.
                clNumberOfScans.Text = ConvertToString(result)
            End If
        Catch ex As Exception
            ' On an error the row still prints, and clNumberOfScans keeps the text from the
            ' previous row.
            DisplayException(ex)
        End Try
    End Sub


End Class
