Partial Class ReportSequenceFENRATO
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents clSequenceName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clComponentSequence As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        Container.Add(Me)

    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub New(ByVal TopLevel As Boolean, Optional ByVal RptName As String = "Tree")
        MyBase.New()

        'This call is required by the Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        InitSequenceReport(TopLevel, RptName)

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If Not (m_DataSet Is Nothing) Then
                If Not (m_DataSet.Tables Is Nothing) Then
                    For Each table As DataTable In m_DataSet.Tables
                        If Not (table Is Nothing) Then
                            table.Clear()
                            table.Dispose()
                            table = Nothing
                        End If
                    Next
                End If
                m_DataSet.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clComparePriority As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Subreport1 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents tblSequence As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents rowName As DevExpress.XtraReports.UI.XRTableRow

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.tblSequence = New DevExpress.XtraReports.UI.XRTable()
        Me.rowName = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSequenceName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clComponentSequence = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clComparePriority = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Subreport1 = New DevExpress.XtraReports.UI.XRSubreport()
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
        CType(Me.tblSequence, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tblSequence, Me.Subreport1})
        Me.Detail.HeightF = 41.37497!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tblSequence
        '
        Me.tblSequence.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.tblSequence.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.tblSequence.ForeColor = System.Drawing.Color.Black
        Me.tblSequence.KeepTogether = True
        Me.tblSequence.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tblSequence.Name = "tblSequence"
        Me.tblSequence.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblSequence.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.rowName})
        Me.tblSequence.SizeF = New System.Drawing.SizeF(900.0!, 17.0!)
        Me.tblSequence.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'rowName
        '
        Me.rowName.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell8, Me.clSequenceName, Me.XrTableCell3, Me.clComponentSequence, Me.XrTableCell5, Me.clComparePriority})
        Me.rowName.Name = "rowName"
        Me.rowName.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowName.Weight = 0.14285714285714285R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic)
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell8.Text = "Sequence:"
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell8.Weight = 0.08350071507641392R
        '
        'clSequenceName
        '
        Me.clSequenceName.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clSequenceName.Name = "clSequenceName"
        Me.clSequenceName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSequenceName.StylePriority.UseFont = False
        Me.clSequenceName.StylePriority.UsePadding = False
        Me.clSequenceName.StylePriority.UseTextAlignment = False
        Me.clSequenceName.Text = "clSequenceName"
        Me.clSequenceName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSequenceName.Weight = 0.31091525542430387R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell3.StylePriority.UseFont = False
        Me.XrTableCell3.StylePriority.UsePadding = False
        Me.XrTableCell3.StylePriority.UseTextAlignment = False
        Me.XrTableCell3.Text = "Type:"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell3.Weight = 0.07813744830270108R
        '
        'clComponentSequence
        '
        Me.clComponentSequence.Name = "clComponentSequence"
        Me.clComponentSequence.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComponentSequence.StylePriority.UsePadding = False
        Me.clComponentSequence.StylePriority.UseTextAlignment = False
        Me.clComponentSequence.Text = "clComponentSequence"
        Me.clComponentSequence.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComponentSequence.Weight = 0.17170943561782184R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell5.StylePriority.UseFont = False
        Me.XrTableCell5.StylePriority.UsePadding = False
        Me.XrTableCell5.StylePriority.UseTextAlignment = False
        Me.XrTableCell5.Text = "Compare Priority:"
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell5.Weight = 0.13215101127950551R
        '
        'clComparePriority
        '
        Me.clComparePriority.Name = "clComparePriority"
        Me.clComparePriority.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComparePriority.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComparePriority.Weight = 0.2235861342992538R
        '
        'Subreport1
        '
        Me.Subreport1.CanShrink = True
        Me.Subreport1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 17.00001!)
        Me.Subreport1.Name = "Subreport1"
        Me.Subreport1.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        '
        'TopMarginBand1
        '
        Me.TopMarginBand1.HeightF = 13.5417!
        Me.TopMarginBand1.Name = "TopMarginBand1"
        '
        'BottomMarginBand1
        '
        Me.BottomMarginBand1.HeightF = 1.875051!
        Me.BottomMarginBand1.Name = "BottomMarginBand1"
        '
        'ReportSequenceFENRATO
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Landscape = True
        Me.Margins = New System.Drawing.Printing.Margins(100, 100, 14, 2)
        Me.PageHeight = 850
        Me.PageWidth = 1100
        Me.Version = "15.2"
        CType(Me.tblSequence, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
End Class
