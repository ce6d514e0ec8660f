Partial Class ReportBoard
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.XrControlStyle1 = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.Subreport2 = New DevExpress.XtraReports.UI.XRSubreport()
        Me.Subreport1 = New DevExpress.XtraReports.UI.XRSubreport()
        Me.PgBreakTop = New DevExpress.XtraReports.UI.XRPageBreak()
        Me.tblBoard = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clFileName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clNameLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRevision = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clUnit = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell0 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clTopName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Cell0 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clGoldDisk = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clManufacturer = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBottomName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSystem = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clUnitOfMeasure = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clUOM = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow7 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell23 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clDataSource = New DevExpress.XtraReports.UI.XRTableCell()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.lblRptTitle = New DevExpress.XtraReports.UI.XRLabel()
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
        CType(Me.tblBoard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'XrControlStyle1
        '
        Me.XrControlStyle1.BackColor = System.Drawing.Color.Transparent
        Me.XrControlStyle1.BorderColor = System.Drawing.Color.Black
        Me.XrControlStyle1.BorderDashStyle = DevExpress.XtraPrinting.BorderDashStyle.Solid
        Me.XrControlStyle1.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrControlStyle1.BorderWidth = 1.0!
        Me.XrControlStyle1.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.XrControlStyle1.ForeColor = System.Drawing.Color.Black
        Me.XrControlStyle1.Name = "XrControlStyle1"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Subreport2, Me.Subreport1, Me.PgBreakTop, Me.tblBoard})
        Me.Detail.HeightF = 127.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'Subreport2
        '
        Me.Subreport2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 104.0!)
        Me.Subreport2.Name = "Subreport2"
        Me.Subreport2.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        '
        'Subreport1
        '
        Me.Subreport1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 104.0!)
        Me.Subreport1.Name = "Subreport1"
        Me.Subreport1.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        '
        'PgBreakTop
        '
        Me.PgBreakTop.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 102.0!)
        Me.PgBreakTop.Name = "PgBreakTop"
        '
        'tblBoard
        '
        Me.tblBoard.BackColor = System.Drawing.Color.Transparent
        Me.tblBoard.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.tblBoard.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.tblBoard.ForeColor = System.Drawing.Color.Black
        Me.tblBoard.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tblBoard.Name = "tblBoard"
        Me.tblBoard.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblBoard.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow6, Me.XrTableRow1, Me.XrTableRow2, Me.XrTableRow3, Me.XrTableRow4, Me.XrTableRow7})
        Me.tblBoard.SizeF = New System.Drawing.SizeF(650.0!, 102.0!)
        Me.tblBoard.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTableRow6
        '
        Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell9})
        Me.XrTableRow6.Name = "XrTableRow6"
        Me.XrTableRow6.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow6.Weight = 0.14285714285714285R
        '
        'XrTableCell9
        '
        Me.XrTableCell9.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell9.Text = "Board Information"
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell9.Weight = 1.0R
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.clFileName})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow1.Weight = 0.14285714285714285R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell1.Text = "File Name:"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell1.Weight = 0.14153846153846153R
        '
        'clFileName
        '
        Me.clFileName.BackColor = System.Drawing.Color.Transparent
        Me.clFileName.Name = "clFileName"
        Me.clFileName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clFileName.Text = "clFileName"
        Me.clFileName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clFileName.Weight = 0.8584615384615385R
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clNameLbl, Me.clName, Me.XrTableCell2, Me.clRevision, Me.XrTableCell3, Me.clUnit})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow2.Weight = 0.14285714285714285R
        '
        'clNameLbl
        '
        Me.clNameLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clNameLbl.Name = "clNameLbl"
        Me.clNameLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clNameLbl.Text = "Name:"
        Me.clNameLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clNameLbl.Weight = 0.14153846153846153R
        '
        'clName
        '
        Me.clName.Name = "clName"
        Me.clName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clName.Text = "clName"
        Me.clName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clName.Weight = 0.22333327073317308R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell2.Text = "Revision:"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell2.Weight = 0.13974365234375R
        '
        'clRevision
        '
        Me.clRevision.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.clRevision.Name = "clRevision"
        Me.clRevision.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRevision.Text = "clRevision"
        Me.clRevision.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRevision.Weight = 0.13846153846153847R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell3.Text = "Unit:"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell3.Weight = 0.16R
        '
        'clUnit
        '
        Me.clUnit.Name = "clUnit"
        Me.clUnit.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clUnit.Text = "clUnit"
        Me.clUnit.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clUnit.Weight = 0.19692307692307692R
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell0, Me.clTopName, Me.Cell0, Me.clGoldDisk, Me.XrTableCell7, Me.clManufacturer})
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow3.Weight = 0.14285714285714285R
        '
        'XrTableCell0
        '
        Me.XrTableCell0.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell0.Name = "XrTableCell0"
        Me.XrTableCell0.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell0.Text = "Top Name:"
        Me.XrTableCell0.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell0.Weight = 0.14153846153846153R
        '
        'clTopName
        '
        Me.clTopName.Name = "clTopName"
        Me.clTopName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTopName.Text = "clTopName"
        Me.clTopName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTopName.Weight = 0.22333331768329326R
        '
        'Cell0
        '
        Me.Cell0.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Cell0.Multiline = True
        Me.Cell0.Name = "Cell0"
        Me.Cell0.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.Cell0.Text = "Test Routine" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & ":"
        Me.Cell0.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Cell0.Weight = 0.13974360539362982R
        '
        'clGoldDisk
        '
        Me.clGoldDisk.Name = "clGoldDisk"
        Me.clGoldDisk.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clGoldDisk.Text = "clGoldDisk"
        Me.clGoldDisk.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clGoldDisk.Weight = 0.13846153846153847R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell7.Text = "Manufacturer:"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell7.Weight = 0.16R
        '
        'clManufacturer
        '
        Me.clManufacturer.Name = "clManufacturer"
        Me.clManufacturer.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clManufacturer.Text = "clManufacturer"
        Me.clManufacturer.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clManufacturer.Weight = 0.19692307692307692R
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell10, Me.clBottomName, Me.XrTableCell8, Me.clSystem, Me.clUnitOfMeasure, Me.clUOM})
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow4.Weight = 0.14285714285714285R
        '
        'XrTableCell10
        '
        Me.XrTableCell10.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell10.Text = "Bottom Name:"
        Me.XrTableCell10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell10.Weight = 0.14153846153846153R
        '
        'clBottomName
        '
        Me.clBottomName.Name = "clBottomName"
        Me.clBottomName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBottomName.Text = "clBottomName"
        Me.clBottomName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBottomName.Weight = 0.22333331768329326R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell8.Text = "System:"
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell8.Weight = 0.13974360539362982R
        '
        'clSystem
        '
        Me.clSystem.Name = "clSystem"
        Me.clSystem.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSystem.Text = "clSystem"
        Me.clSystem.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSystem.Weight = 0.13846153846153847R
        '
        'clUnitOfMeasure
        '
        Me.clUnitOfMeasure.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clUnitOfMeasure.Name = "clUnitOfMeasure"
        Me.clUnitOfMeasure.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clUnitOfMeasure.Text = "Unit of Measure:"
        Me.clUnitOfMeasure.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clUnitOfMeasure.Weight = 0.16R
        '
        'clUOM
        '
        Me.clUOM.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.clUOM.Name = "clUOM"
        Me.clUOM.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clUOM.Text = "clUOM"
        Me.clUOM.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clUOM.Weight = 0.19692307692307692R
        '
        'XrTableRow7
        '
        Me.XrTableRow7.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell23, Me.clDataSource})
        Me.XrTableRow7.Name = "XrTableRow7"
        Me.XrTableRow7.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow7.Weight = 0.14285714285714285R
        '
        'XrTableCell23
        '
        Me.XrTableCell23.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell23.Name = "XrTableCell23"
        Me.XrTableCell23.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell23.Text = "Data Source:"
        Me.XrTableCell23.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell23.Weight = 0.1415384615384615R
        '
        'clDataSource
        '
        Me.clDataSource.Name = "clDataSource"
        Me.clDataSource.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clDataSource.Text = "clDataSource"
        Me.clDataSource.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clDataSource.Weight = 0.8584615384615384R
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrPageInfo1})
        Me.PageFooter.HeightF = 27.08333!
        Me.PageFooter.Name = "PageFooter"
        Me.PageFooter.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.PageFooter.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.Format = "Page {0} of {1}"
        Me.XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(550.0!, 0.0!)
        Me.XrPageInfo1.Name = "XrPageInfo1"
        Me.XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrPageInfo1.SizeF = New System.Drawing.SizeF(100.0!, 25.0!)
        Me.XrPageInfo1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1, Me.lblRptTitle})
        Me.ReportHeader.HeightF = 34.0!
        Me.ReportHeader.Name = "ReportHeader"
        Me.ReportHeader.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.ReportHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLine1
        '
        Me.XrLine1.BackColor = System.Drawing.Color.Transparent
        Me.XrLine1.ForeColor = System.Drawing.Color.Red
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(175.0!, 25.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrLine1.SizeF = New System.Drawing.SizeF(300.0!, 9.0!)
        '
        'lblRptTitle
        '
        Me.lblRptTitle.Font = New System.Drawing.Font("Times New Roman", 18.0!, System.Drawing.FontStyle.Bold)
        Me.lblRptTitle.ForeColor = System.Drawing.Color.Red
        Me.lblRptTitle.LocationFloat = New DevExpress.Utils.PointFloat(125.0!, 0.0!)
        Me.lblRptTitle.Name = "lblRptTitle"
        Me.lblRptTitle.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblRptTitle.SizeF = New System.Drawing.SizeF(400.0!, 32.0!)
        Me.lblRptTitle.Text = "Tree Report"
        Me.lblRptTitle.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'TopMarginBand1
        '
        Me.TopMarginBand1.HeightF = 100.0!
        Me.TopMarginBand1.Name = "TopMarginBand1"
        '
        'BottomMarginBand1
        '
        Me.BottomMarginBand1.HeightF = 13.54167!
        Me.BottomMarginBand1.Name = "BottomMarginBand1"
        '
        'ReportBoard
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageFooter, Me.ReportHeader, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Margins = New System.Drawing.Printing.Margins(100, 100, 100, 14)
        Me.StyleSheet.AddRange(New DevExpress.XtraReports.UI.XRControlStyle() {Me.XrControlStyle1})
        Me.Version = "15.2"
        CType(Me.tblBoard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents XrControlStyle1 As DevExpress.XtraReports.UI.XRControlStyle
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
End Class
