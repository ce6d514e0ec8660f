Imports DevExpress.XtraReports.UI

Partial Class ReportSigPin
    Inherits DevExpress.XtraReports.UI.XtraReport

    'The report overrides Dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
            If m_DataSet IsNot Nothing Then
                If m_DataSet.Tables IsNot Nothing Then
                    For Each datatable As DataTable In m_DataSet.Tables
                        If datatable IsNot Nothing Then
                            datatable.Clear()
                            datatable.Dispose()
                            datatable = Nothing
                        End If
                    Next
                End If
                m_DataSet.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal TopLevel As Boolean)
        MyBase.New()
        InitializeComponent()
        InitPinReport(TopLevel)
    End Sub
    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
  Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
  Friend WithEvents tblPin As DevExpress.XtraReports.UI.XRTable
  Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
  Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents rowName As DevExpress.XtraReports.UI.XRTableRow
  Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents clPinName As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents clPinId As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents clOrderNumber As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents rowPinNumber As DevExpress.XtraReports.UI.XRTableRow
  Friend WithEvents XrTableCell0 As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents clPinNumber As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents clPinNetName As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents Subreport1 As DevExpress.XtraReports.UI.XRSubreport
    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
    Me.Subreport1 = New DevExpress.XtraReports.UI.XRSubreport()
    Me.tblPin = New DevExpress.XtraReports.UI.XRTable()
    Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
    Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
    Me.rowName = New DevExpress.XtraReports.UI.XRTableRow()
    Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
    Me.clPinName = New DevExpress.XtraReports.UI.XRTableCell()
    Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
    Me.clPinId = New DevExpress.XtraReports.UI.XRTableCell()
    Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
    Me.clOrderNumber = New DevExpress.XtraReports.UI.XRTableCell()
    Me.rowPinNumber = New DevExpress.XtraReports.UI.XRTableRow()
    Me.XrTableCell0 = New DevExpress.XtraReports.UI.XRTableCell()
    Me.clPinNumber = New DevExpress.XtraReports.UI.XRTableCell()
    Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
    Me.clPinNetName = New DevExpress.XtraReports.UI.XRTableCell()
    Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
    Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
    Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
    CType(Me.tblPin, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
    '
    'Detail
    '
    Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Subreport1, Me.tblPin})
    Me.Detail.HeightF = 84.0!
    Me.Detail.Name = "Detail"
    Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
    Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    '
    'Subreport1
    '
    Me.Subreport1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 58.0!)
    Me.Subreport1.Name = "Subreport1"
    Me.Subreport1.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
    '
    'tblPin
    '
    Me.tblPin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(250, Byte), Integer))
    Me.tblPin.Borders = DevExpress.XtraPrinting.BorderSide.All
    Me.tblPin.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
    Me.tblPin.Name = "tblPin"
    Me.tblPin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
    Me.tblPin.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow3, Me.rowName, Me.rowPinNumber})
    Me.tblPin.SizeF = New System.Drawing.SizeF(650.0!, 51.0!)
    Me.tblPin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    '
    'XrTableRow3
    '
    Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1})
    Me.XrTableRow3.Name = "XrTableRow3"
    Me.XrTableRow3.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
    Me.XrTableRow3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.XrTableRow3.Weight = 0.33333333333333331R
    '
    'XrTableCell1
    '
    Me.XrTableCell1.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
    Me.XrTableCell1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.XrTableCell1.Name = "XrTableCell1"
    Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.XrTableCell1.Text = "Pin Information"
    Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
    Me.XrTableCell1.Weight = 1.0R
    '
    'rowName
    '
    Me.rowName.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell6, Me.clPinName, Me.XrTableCell5, Me.clPinId, Me.XrTableCell4, Me.clOrderNumber})
    Me.rowName.Name = "rowName"
    Me.rowName.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
    Me.rowName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.rowName.Weight = 0.33333333333333331R
    '
    'XrTableCell6
    '
    Me.XrTableCell6.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
    Me.XrTableCell6.Name = "XrTableCell6"
    Me.XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.XrTableCell6.Text = "Name:"
    Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.XrTableCell6.Weight = 0.07692307692307693R
    '
    'clPinName
    '
    Me.clPinName.Name = "clPinName"
    Me.clPinName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.clPinName.Text = "clPinName"
    Me.clPinName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.clPinName.Weight = 0.2953846153846154R
    '
    'XrTableCell5
    '
    Me.XrTableCell5.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
    Me.XrTableCell5.Name = "XrTableCell5"
    Me.XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.XrTableCell5.Text = "ID:"
    Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.XrTableCell5.Weight = 0.1276923076923077R
    '
    'clPinId
    '
    Me.clPinId.Name = "clPinId"
    Me.clPinId.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.clPinId.Text = "clPinId"
    Me.clPinId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.clPinId.Weight = 0.16307692307692306R
    '
    'XrTableCell4
    '
    Me.XrTableCell4.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
    Me.XrTableCell4.Name = "XrTableCell4"
    Me.XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.XrTableCell4.Text = "Order Number:"
    Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.XrTableCell4.Weight = 0.16615384615384615R
    '
    'clOrderNumber
    '
    Me.clOrderNumber.Name = "clOrderNumber"
    Me.clOrderNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.clOrderNumber.Text = "clOrderNumber"
    Me.clOrderNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.clOrderNumber.Weight = 0.17076923076923076R
    '
    'rowPinNumber
    '
    Me.rowPinNumber.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell0, Me.clPinNumber, Me.XrTableCell8, Me.clPinNetName})
    Me.rowPinNumber.Name = "rowPinNumber"
    Me.rowPinNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
    Me.rowPinNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.rowPinNumber.Weight = 0.33333333333333331R
    '
    'XrTableCell0
    '
    Me.XrTableCell0.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
    Me.XrTableCell0.Name = "XrTableCell0"
    Me.XrTableCell0.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.XrTableCell0.Text = "Pin Number:"
    Me.XrTableCell0.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.XrTableCell0.Weight = 0.12615384615384614R
    '
    'clPinNumber
    '
    Me.clPinNumber.Name = "clPinNumber"
    Me.clPinNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.clPinNumber.Text = "clPinNumber"
    Me.clPinNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.clPinNumber.Weight = 0.3830769230769231R
    '
    'XrTableCell8
    '
    Me.XrTableCell8.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
    Me.XrTableCell8.Name = "XrTableCell8"
    Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.XrTableCell8.Text = "Net Name:"
    Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.XrTableCell8.Weight = 0.1076923076923077R
    '
    'clPinNetName
    '
    Me.clPinNetName.Name = "clPinNetName"
    Me.clPinNetName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.clPinNetName.Text = "clPinNetName"
    Me.clPinNetName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.clPinNetName.Weight = 0.3830769230769231R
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
    Me.BottomMarginBand1.HeightF = 0.0!
    Me.BottomMarginBand1.Name = "BottomMarginBand1"
    '
    'ReportSigPin
    '
    Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
    Me.Margins = New System.Drawing.Printing.Margins(100, 100, 100, 0)
    Me.Version = "12.1"
    CType(Me.tblPin, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

  End Sub

End Class
