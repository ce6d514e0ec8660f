<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportSigSequence
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If Not (m_DataSet Is Nothing) Then
                If Not (m_DataSet.Tables Is Nothing) Then
                    For Each oDataTable As DataTable In m_DataSet.Tables
                        If Not (oDataTable Is Nothing) Then
                            oDataTable.Clear()
                            oDataTable.Dispose()
                            oDataTable = Nothing
                        End If
                    Next
                End If
                m_DataSet.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand
        Me.Subreport1 = New DevExpress.XtraReports.UI.XRSubreport
        Me.tblSequence = New DevExpress.XtraReports.UI.XRTable
        Me.XrTableRow7 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow8 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clSequenceName = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clSequenceId = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clOrderNumber = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow11 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell20 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clZHomeComp = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell23 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clStopOnFailedComp = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clTopSide = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow14 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell21 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clComponentSequence = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell26 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clComparePriority = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell32 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clShowInstructions = New DevExpress.XtraReports.UI.XRTableCell
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand
        Me.tblBoard = New DevExpress.XtraReports.UI.XRTable
        Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clFileName = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow
        Me.clNameLbl = New DevExpress.XtraReports.UI.XRTableCell
        Me.clName = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clRevision = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clUnit = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell0 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clTopName = New DevExpress.XtraReports.UI.XRTableCell
        Me.Cell0 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clGoldDisk = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clManufacturer = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clBottomName = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clSystem = New DevExpress.XtraReports.UI.XRTableCell
        Me.clUnitOfMeasure = New DevExpress.XtraReports.UI.XRTableCell
        Me.clUOM = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine
        Me.lblRptTitle = New DevExpress.XtraReports.UI.XRLabel
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand
        CType(Me.tblSequence, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblBoard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.BackColor = System.Drawing.Color.Yellow
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Subreport1, Me.tblSequence})
        Me.Detail.HeightF = 95.20836!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'Subreport1
        '
        Me.Subreport1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 68.0!)
        Me.Subreport1.Name = "Subreport1"
        Me.Subreport1.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        '
        'tblSequence
        '
        Me.tblSequence.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.tblSequence.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tblSequence.ForeColor = System.Drawing.Color.Black
        Me.tblSequence.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tblSequence.Name = "tblSequence"
        Me.tblSequence.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblSequence.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow7, Me.XrTableRow8, Me.XrTableRow11, Me.XrTableRow14})
        Me.tblSequence.SizeF = New System.Drawing.SizeF(650.0!, 68.0!)
        Me.tblSequence.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTableRow7
        '
        Me.XrTableRow7.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell4})
        Me.XrTableRow7.Name = "XrTableRow7"
        Me.XrTableRow7.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow7.Weight = 0.2
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell4.ForeColor = System.Drawing.Color.Blue
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell4.Text = "Sequence Information"
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell4.Weight = 1.0
        '
        'XrTableRow8
        '
        Me.XrTableRow8.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell6, Me.clSequenceName, Me.XrTableCell13, Me.clSequenceId, Me.XrTableCell12, Me.clOrderNumber})
        Me.XrTableRow8.Name = "XrTableRow8"
        Me.XrTableRow8.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow8.Weight = 0.2
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell6.Text = "Name:"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell6.Weight = 0.07076923076923076
        '
        'clSequenceName
        '
        Me.clSequenceName.Name = "clSequenceName"
        Me.clSequenceName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSequenceName.Text = "clSequenceName"
        Me.clSequenceName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSequenceName.Weight = 0.4492307692307692
        '
        'XrTableCell13
        '
        Me.XrTableCell13.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell13.Name = "XrTableCell13"
        Me.XrTableCell13.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell13.Text = "ID:"
        Me.XrTableCell13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell13.Weight = 0.04
        '
        'clSequenceId
        '
        Me.clSequenceId.Name = "clSequenceId"
        Me.clSequenceId.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSequenceId.Text = "clSequenceId"
        Me.clSequenceId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSequenceId.Weight = 0.13230769230769232
        '
        'XrTableCell12
        '
        Me.XrTableCell12.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell12.Text = "Order Number:"
        Me.XrTableCell12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell12.Weight = 0.14461538461538462
        '
        'clOrderNumber
        '
        Me.clOrderNumber.Name = "clOrderNumber"
        Me.clOrderNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clOrderNumber.Text = "clOrderNumber"
        Me.clOrderNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clOrderNumber.Weight = 0.16307692307692306
        '
        'XrTableRow11
        '
        Me.XrTableRow11.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell20, Me.clZHomeComp, Me.XrTableCell23, Me.clStopOnFailedComp, Me.XrTableCell11, Me.clTopSide})
        Me.XrTableRow11.Name = "XrTableRow11"
        Me.XrTableRow11.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow11.Weight = 0.2
        '
        'XrTableCell20
        '
        Me.XrTableCell20.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell20.Name = "XrTableCell20"
        Me.XrTableCell20.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell20.Text = "Z Home Between Components:"
        Me.XrTableCell20.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell20.Weight = 0.28307692307692306
        '
        'clZHomeComp
        '
        Me.clZHomeComp.Name = "clZHomeComp"
        Me.clZHomeComp.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clZHomeComp.Text = "clZHomeComp"
        Me.clZHomeComp.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clZHomeComp.Weight = 0.12307692307692308
        '
        'XrTableCell23
        '
        Me.XrTableCell23.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell23.Name = "XrTableCell23"
        Me.XrTableCell23.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell23.Text = "Stop on Failed Component:"
        Me.XrTableCell23.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell23.Weight = 0.2523076923076923
        '
        'clStopOnFailedComp
        '
        Me.clStopOnFailedComp.Name = "clStopOnFailedComp"
        Me.clStopOnFailedComp.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clStopOnFailedComp.Text = "clStopOnFailedComp"
        Me.clStopOnFailedComp.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clStopOnFailedComp.Weight = 0.12307692307692308
        '
        'XrTableCell11
        '
        Me.XrTableCell11.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell11.Text = "Top Side:"
        Me.XrTableCell11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell11.Weight = 0.09538461538461539
        '
        'clTopSide
        '
        Me.clTopSide.Name = "clTopSide"
        Me.clTopSide.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTopSide.Text = "clTopSide"
        Me.clTopSide.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTopSide.Weight = 0.12307692307692308
        '
        'XrTableRow14
        '
        Me.XrTableRow14.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell21, Me.clComponentSequence, Me.XrTableCell26, Me.clComparePriority, Me.XrTableCell32, Me.clShowInstructions})
        Me.XrTableRow14.Name = "XrTableRow14"
        Me.XrTableRow14.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow14.Weight = 0.2
        '
        'XrTableCell21
        '
        Me.XrTableCell21.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell21.Name = "XrTableCell21"
        Me.XrTableCell21.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell21.Text = "Component Sequence:"
        Me.XrTableCell21.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell21.Weight = 0.20923076923076922
        '
        'clComponentSequence
        '
        Me.clComponentSequence.Name = "clComponentSequence"
        Me.clComponentSequence.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComponentSequence.Text = "clComponentSequence"
        Me.clComponentSequence.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComponentSequence.Weight = 0.1476923076923077
        '
        'XrTableCell26
        '
        Me.XrTableCell26.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell26.Name = "XrTableCell26"
        Me.XrTableCell26.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell26.Text = "Compare Priority:"
        Me.XrTableCell26.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell26.Weight = 0.1723076923076923
        '
        'clComparePriority
        '
        Me.clComparePriority.Name = "clComparePriority"
        Me.clComparePriority.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComparePriority.Text = "clComparePriority"
        Me.clComparePriority.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComparePriority.Weight = 0.1476923076923077
        '
        'XrTableCell32
        '
        Me.XrTableCell32.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell32.Name = "XrTableCell32"
        Me.XrTableCell32.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell32.Text = "Show Instructions:"
        Me.XrTableCell32.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell32.Weight = 0.1753846153846154
        '
        'clShowInstructions
        '
        Me.clShowInstructions.Name = "clShowInstructions"
        Me.clShowInstructions.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clShowInstructions.Text = "clShowInstructions"
        Me.clShowInstructions.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clShowInstructions.Weight = 0.1476923076923077
        '
        'PageFooter
        '
        Me.PageFooter.HeightF = 30.0!
        Me.PageFooter.Name = "PageFooter"
        Me.PageFooter.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.PageFooter.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tblBoard, Me.XrLine1, Me.lblRptTitle})
        Me.ReportHeader.HeightF = 119.375!
        Me.ReportHeader.Name = "ReportHeader"
        Me.ReportHeader.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.ReportHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tblBoard
        '
        Me.tblBoard.BackColor = System.Drawing.Color.Transparent
        Me.tblBoard.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tblBoard.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.tblBoard.ForeColor = System.Drawing.Color.Black
        Me.tblBoard.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 33.0!)
        Me.tblBoard.Name = "tblBoard"
        Me.tblBoard.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblBoard.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow6, Me.XrTableRow1, Me.XrTableRow2, Me.XrTableRow3, Me.XrTableRow4})
        Me.tblBoard.SizeF = New System.Drawing.SizeF(650.0!, 85.0!)
        Me.tblBoard.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTableRow6
        '
        Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell9})
        Me.XrTableRow6.Name = "XrTableRow6"
        Me.XrTableRow6.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow6.Weight = 0.16666666666666666
        '
        'XrTableCell9
        '
        Me.XrTableCell9.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell9.Text = "Board Information"
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell9.Weight = 1.0
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.clFileName})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow1.Weight = 0.16666666666666666
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell1.Text = "File Name:"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell1.Weight = 0.14153846153846153
        '
        'clFileName
        '
        Me.clFileName.BackColor = System.Drawing.Color.Transparent
        Me.clFileName.Name = "clFileName"
        Me.clFileName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clFileName.Text = "clFileName"
        Me.clFileName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clFileName.Weight = 0.8584615384615385
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clNameLbl, Me.clName, Me.XrTableCell2, Me.clRevision, Me.XrTableCell3, Me.clUnit})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow2.Weight = 0.16666666666666666
        '
        'clNameLbl
        '
        Me.clNameLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clNameLbl.Name = "clNameLbl"
        Me.clNameLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clNameLbl.Text = "Name:"
        Me.clNameLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clNameLbl.Weight = 0.14153846153846153
        '
        'clName
        '
        Me.clName.Name = "clName"
        Me.clName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clName.Text = "clName"
        Me.clName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clName.Weight = 0.21538461538461537
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell2.Text = "Revision:"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell2.Weight = 0.1476923076923077
        '
        'clRevision
        '
        Me.clRevision.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.clRevision.Name = "clRevision"
        Me.clRevision.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRevision.Text = "clRevision"
        Me.clRevision.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRevision.Weight = 0.13846153846153847
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell3.Text = "Unit:"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell3.Weight = 0.16
        '
        'clUnit
        '
        Me.clUnit.Name = "clUnit"
        Me.clUnit.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clUnit.Text = "clUnit"
        Me.clUnit.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clUnit.Weight = 0.19692307692307692
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell0, Me.clTopName, Me.Cell0, Me.clGoldDisk, Me.XrTableCell7, Me.clManufacturer})
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow3.Weight = 0.16666666666666666
        '
        'XrTableCell0
        '
        Me.XrTableCell0.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell0.Name = "XrTableCell0"
        Me.XrTableCell0.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell0.Text = "Top Name:"
        Me.XrTableCell0.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell0.Weight = 0.14153846153846153
        '
        'clTopName
        '
        Me.clTopName.Name = "clTopName"
        Me.clTopName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTopName.Text = "clTopName"
        Me.clTopName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTopName.Weight = 0.21538461538461537
        '
        'Cell0
        '
        Me.Cell0.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Cell0.Multiline = True
        Me.Cell0.Name = "Cell0"
        Me.Cell0.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.Cell0.Text = "Test Routine:"
        Me.Cell0.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Cell0.Weight = 0.1476923076923077
        '
        'clGoldDisk
        '
        Me.clGoldDisk.Name = "clGoldDisk"
        Me.clGoldDisk.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clGoldDisk.Text = "clGoldDisk"
        Me.clGoldDisk.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clGoldDisk.Weight = 0.13846153846153847
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell7.Text = "Manufacturer:"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell7.Weight = 0.16
        '
        'clManufacturer
        '
        Me.clManufacturer.Name = "clManufacturer"
        Me.clManufacturer.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clManufacturer.Text = "clManufacturer"
        Me.clManufacturer.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clManufacturer.Weight = 0.19692307692307692
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell10, Me.clBottomName, Me.XrTableCell8, Me.clSystem, Me.clUnitOfMeasure, Me.clUOM})
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow4.Weight = 0.16666666666666666
        '
        'XrTableCell10
        '
        Me.XrTableCell10.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell10.Text = "Bottom Name:"
        Me.XrTableCell10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell10.Weight = 0.14153846153846153
        '
        'clBottomName
        '
        Me.clBottomName.Name = "clBottomName"
        Me.clBottomName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBottomName.Text = "clBottomName"
        Me.clBottomName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBottomName.Weight = 0.21538461538461537
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell8.Text = "System:"
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell8.Weight = 0.1476923076923077
        '
        'clSystem
        '
        Me.clSystem.Name = "clSystem"
        Me.clSystem.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSystem.Text = "clSystem"
        Me.clSystem.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSystem.Weight = 0.13846153846153847
        '
        'clUnitOfMeasure
        '
        Me.clUnitOfMeasure.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clUnitOfMeasure.Name = "clUnitOfMeasure"
        Me.clUnitOfMeasure.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clUnitOfMeasure.Text = "Unit of Measure:"
        Me.clUnitOfMeasure.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clUnitOfMeasure.Weight = 0.16
        '
        'clUOM
        '
        Me.clUOM.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.clUOM.Name = "clUOM"
        Me.clUOM.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clUOM.Text = "clUOM"
        Me.clUOM.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clUOM.Weight = 0.19692307692307692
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
        Me.lblRptTitle.Text = "Signature Report"
        Me.lblRptTitle.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'TopMarginBand1
        '
        Me.TopMarginBand1.Name = "TopMarginBand1"
        '
        'BottomMarginBand1
        '
        Me.BottomMarginBand1.Name = "BottomMarginBand1"
        '
        'ReportSigSequence
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageFooter, Me.ReportHeader, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Version = "12.1"
        CType(Me.tblSequence, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblBoard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents lblRptTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents tblBoard As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clFileName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clNameLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRevision As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clUnit As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell0 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTopName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Cell0 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clGoldDisk As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clManufacturer As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBottomName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSystem As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clUnitOfMeasure As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clUOM As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tblSequence As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow7 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow8 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSequenceName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSequenceId As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clOrderNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow11 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clZHomeComp As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell23 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clStopOnFailedComp As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTopSide As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow14 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clComponentSequence As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell26 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clComparePriority As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell32 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clShowInstructions As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Subreport1 As DevExpress.XtraReports.UI.XRSubreport
End Class
