<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportComponentFENRATO
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        Me.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)

    End Sub
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand

    'XtraReport overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then

            If (Not (components) Is Nothing) Then
                components.Dispose()
            End If

            If (Not (m_DataSet) Is Nothing) Then
                If Not (m_DataSet.Tables Is Nothing) Then
                    Dim p As System.Data.DataTable
                    For Each p In m_DataSet.Tables
                        If (Not (p) Is Nothing) Then
                            p.Clear()
                            p.Dispose()
                            p = Nothing
                        End If
                    Next
                End If

                m_DataSet.Dispose()
            End If

        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Subreport3 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents Subreport2 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents clCompName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPackage As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clConnectionType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.Subreport3 = New DevExpress.XtraReports.UI.XRSubreport()
        Me.Subreport2 = New DevExpress.XtraReports.UI.XRSubreport()
        Me.Subreport1 = New DevExpress.XtraReports.UI.XRSubreport()
        Me.tblComponent = New DevExpress.XtraReports.UI.XRTable()
        Me.rowName = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clCompName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPackage = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clConnectionType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clNumberOfPins = New DevExpress.XtraReports.UI.XRTableCell()
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
        CType(Me.tblComponent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Subreport3, Me.Subreport2, Me.Subreport1, Me.tblComponent})
        Me.Detail.HeightF = 88.54163!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'Subreport3
        '
        Me.Subreport3.CanShrink = True
        Me.Subreport3.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 62.99998!)
        Me.Subreport3.Name = "Subreport3"
        Me.Subreport3.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        '
        'Subreport2
        '
        Me.Subreport2.CanShrink = True
        Me.Subreport2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 17.00001!)
        Me.Subreport2.Name = "Subreport2"
        Me.Subreport2.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        '
        'Subreport1
        '
        Me.Subreport1.CanShrink = True
        Me.Subreport1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 39.99999!)
        Me.Subreport1.Name = "Subreport1"
        Me.Subreport1.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        '
        'tblComponent
        '
        Me.tblComponent.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.tblComponent.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tblComponent.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tblComponent.Name = "tblComponent"
        Me.tblComponent.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblComponent.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.rowName})
        Me.tblComponent.SizeF = New System.Drawing.SizeF(900.0!, 17.0!)
        Me.tblComponent.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'rowName
        '
        Me.rowName.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell6, Me.clCompName, Me.XrTableCell4, Me.clPackage, Me.XrTableCell3, Me.clConnectionType, Me.XrTableCell8, Me.clNumberOfPins})
        Me.rowName.Name = "rowName"
        Me.rowName.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.rowName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.rowName.Weight = 0.090909090909090912R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell6.Text = "RSN:"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell6.Weight = 0.046068381285056097R
        '
        'clCompName
        '
        Me.clCompName.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clCompName.Name = "clCompName"
        Me.clCompName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCompName.StylePriority.UseFont = False
        Me.clCompName.StylePriority.UsePadding = False
        Me.clCompName.StylePriority.UseTextAlignment = False
        Me.clCompName.Text = "clCompName"
        Me.clCompName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.clCompName.Weight = 0.14599006283317617R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell4.StylePriority.UseFont = False
        Me.XrTableCell4.StylePriority.UsePadding = False
        Me.XrTableCell4.StylePriority.UseTextAlignment = False
        Me.XrTableCell4.Text = "Package:"
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell4.Weight = 0.065897355038882831R
        '
        'clPackage
        '
        Me.clPackage.Name = "clPackage"
        Me.clPackage.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPackage.StylePriority.UsePadding = False
        Me.clPackage.StylePriority.UseTextAlignment = False
        Me.clPackage.Text = "clPackage"
        Me.clPackage.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.clPackage.Weight = 0.15690173287676315R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell3.StylePriority.UseFont = False
        Me.XrTableCell3.StylePriority.UsePadding = False
        Me.XrTableCell3.StylePriority.UseTextAlignment = False
        Me.XrTableCell3.Text = "Connection Type:"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell3.Weight = 0.12301094718130351R
        '
        'clConnectionType
        '
        Me.clConnectionType.Name = "clConnectionType"
        Me.clConnectionType.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clConnectionType.StylePriority.UsePadding = False
        Me.clConnectionType.StylePriority.UseTextAlignment = False
        Me.clConnectionType.Text = "clConnectionType"
        Me.clConnectionType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.clConnectionType.Weight = 0.18766287991124658R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell8.StylePriority.UseFont = False
        Me.XrTableCell8.StylePriority.UsePadding = False
        Me.XrTableCell8.StylePriority.UseTextAlignment = False
        Me.XrTableCell8.Text = "Number of Pins:"
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell8.Weight = 0.11466482023906727R
        '
        'clNumberOfPins
        '
        Me.clNumberOfPins.Name = "clNumberOfPins"
        Me.clNumberOfPins.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clNumberOfPins.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.clNumberOfPins.Weight = 0.1598036328340236R
        '
        'TopMarginBand1
        '
        Me.TopMarginBand1.HeightF = 14.58333!
        Me.TopMarginBand1.Name = "TopMarginBand1"
        '
        'BottomMarginBand1
        '
        Me.BottomMarginBand1.HeightF = 0.0!
        Me.BottomMarginBand1.Name = "BottomMarginBand1"
        '
        'ReportComponentFENRATO
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Landscape = True
        Me.Margins = New System.Drawing.Printing.Margins(100, 100, 15, 0)
        Me.PageHeight = 850
        Me.PageWidth = 1100
        Me.Version = "15.2"
        CType(Me.tblComponent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clNumberOfPins As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tblComponent As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents Subreport1 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents rowName As DevExpress.XtraReports.UI.XRTableRow
End Class
