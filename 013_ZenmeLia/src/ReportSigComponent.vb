''' <summary>
''' Prints a "Component Information" table for each row of a Components query, with a pin sub-report
''' beneath it. The TopLevel constructor builds the SQL filter, fills m_DataSet through
''' g_Component.GetDataSet, makes that table the report's data source and then binds each value cell
''' to a column. As each detail row prints, the sub-report's ReportSigPin source loads pins for that
''' row's CompNetId, and the result of that call decides whether the sub-report is visible.
''' m_DataSet is created here and its tables are cleared and disposed in Dispose.
''' </summary>
Public Class ReportSigComponent
    Inherits DevExpress.XtraReports.UI.XtraReport
    Private m_DataSet As DataSet
    Private components As System.ComponentModel.IContainer

    'This constructor is used to create a new instance of the Report using a Container (Container.Add(this)).
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        ' Required support for the Windows.Forms Report Designer
        Container.Add(Me)
    End Sub
    'This constructor is used to create a new instance of the Report.
    Public Sub New()
        MyBase.New()
        ' Required support for the Report Designer
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' True filters by the current component's id, False by the current sequence's id; the
    ''' parameterless constructors bind no data.
    ''' </summary>
    Public Sub New(ByVal TopLevel As Boolean)
        MyBase.New()
        ' Required support for the Report Designer
        InitializeComponent()
        ' Must follow InitializeComponent, because BindData adds bindings to cells that
        ' InitializeComponent creates.
        InitComponentReport(TopLevel)
    End Sub

    'Required by the Report Designer
    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.Subreport1 = New DevExpress.XtraReports.UI.XRSubreport()
        Me.tblComponent = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clComponentName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clComponentId = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clOrderNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clComponent = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clNumberOfPins = New DevExpress.XtraReports.UI.XRTableCell()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
        CType(Me.tblComponent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        'Detail
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Subreport1, Me.tblComponent})
        Me.Detail.HeightF = 82.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        'Subreport1
        Me.Subreport1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 58.0!)
        Me.Subreport1.Name = "Subreport1"
        Me.Subreport1.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        'tblComponent
        Me.tblComponent.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.tblComponent.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.tblComponent.ForeColor = System.Drawing.Color.Black
        Me.tblComponent.KeepTogether = True
        Me.tblComponent.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tblComponent.Name = "tblComponent"
        Me.tblComponent.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblComponent.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow5, Me.XrTableRow6, Me.XrTableRow1})
        Me.tblComponent.SizeF = New System.Drawing.SizeF(650.0!, 51.0!)
        Me.tblComponent.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        'XrTableRow5
        Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1})
        Me.XrTableRow5.Name = "XrTableRow5"
        Me.XrTableRow5.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow5.Weight = 0.3333333333333333R
        'XrTableCell1
        Me.XrTableCell1.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell1.ForeColor = System.Drawing.Color.Maroon
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell1.Text = "Component Information"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell1.Weight = 1.0R
        'XrTableRow6
        Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell8, Me.clComponentName, Me.XrTableCell13, Me.clComponentId, Me.XrTableCell12, Me.clOrderNumber})
        Me.XrTableRow6.Name = "XrTableRow6"
        Me.XrTableRow6.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow6.Weight = 0.3333333333333333R
        'XrTableCell8
        Me.XrTableCell8.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell8.Text = "Name:"
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell8.Weight = 0.07076923076923076R
        'clComponentName
        Me.clComponentName.Name = "clComponentName"
        Me.clComponentName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComponentName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComponentName.Weight = 0.4492307692307692R
        'XrTableCell13
        Me.XrTableCell13.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell13.Name = "XrTableCell13"
        Me.XrTableCell13.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell13.Text = "ID:"
        Me.XrTableCell13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell13.Weight = 0.04R
        'clComponentId
        Me.clComponentId.Name = "clComponentId"
        Me.clComponentId.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComponentId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComponentId.Weight = 0.13230769230769232R
        'XrTableCell12
        Me.XrTableCell12.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell12.Text = "Order Number:"
        Me.XrTableCell12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell12.Weight = 0.14461538461538462R
        'clOrderNumber
        Me.clOrderNumber.Name = "clOrderNumber"
        Me.clOrderNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clOrderNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clOrderNumber.Weight = 0.16307692307692306R
        'XrTableRow1
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell2, Me.clComponent, Me.XrTableCell5, Me.clType, Me.XrTableCell9, Me.clNumberOfPins})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow1.Weight = 0.3333333333333333R
        'XrTableCell2
        Me.XrTableCell2.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell2.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell2.Text = "Component:"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell2.Weight = 0.12R
        'clComponent
        Me.clComponent.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clComponent.Name = "clComponent"
        Me.clComponent.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComponent.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComponent.Weight = 0.14153846153846153R
        'XrTableCell5
        Me.XrTableCell5.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell5.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell5.Text = "Type:"
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell5.Weight = 0.06461538461538462R
        'clType
        Me.clType.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clType.Name = "clType"
        Me.clType.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clType.Weight = 0.25846153846153846R
        'XrTableCell9
        Me.XrTableCell9.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell9.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell9.Text = "Number of Pins:"
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell9.Weight = 0.15692307692307692R
        'clNumberOfPins
        Me.clNumberOfPins.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clNumberOfPins.Name = "clNumberOfPins"
        Me.clNumberOfPins.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clNumberOfPins.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clNumberOfPins.Weight = 0.25846153846153846R
        'PageFooter
        Me.PageFooter.HeightF = 0.0!
        Me.PageFooter.Name = "PageFooter"
        Me.PageFooter.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.PageFooter.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        'TopMarginBand1
        Me.TopMarginBand1.Name = "TopMarginBand1"
        'BottomMarginBand1
        Me.BottomMarginBand1.HeightF = 0.0!
        Me.BottomMarginBand1.Name = "BottomMarginBand1"
        'ReportSigComponent
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Margins = New System.Drawing.Printing.Margins(100, 100, 100, 0)
        Me.Version = "12.1"
        CType(Me.tblComponent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Private Sub InitComponentReport(ByVal TopLevel As Boolean)
        Dim sqlStr As String = "SELECT CompNetId, SeqId, Name, Type, OrderNumber, NumberOfPins, Component " + _
                               "FROM Components "
        Dim dataTable As String = "Components"

        Try
            If TopLevel = True Then
                ' The trailing space after "FROM Components" keeps WHERE separate; if GetId()
                ' returns 12, the query ends in "WHERE CompNetId = 12".
                sqlStr &= "WHERE CompNetId = " & g_Component.GetId()
            Else
                sqlStr &= "WHERE SeqId = " & g_Sequence.GetId()
            End If
            m_DataSet = New DataSet()
            ' The table is added by name first so the fill and DataMember both refer to the same
            ' "Components" table.
            m_DataSet.Tables.Add(dataTable)
            g_Component.GetDataSet(dataTable, sqlStr, m_DataSet)
            Me.DataSource = m_DataSet
            Me.DataMember = dataTable
            ' Runs after DataSource is set because every binding reads Me.DataSource.
            BindData()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub BindData()
        Dim clieNetId As DevExpress.XtraReports.UI.XRBinding
        Try
            ' Each column name must match one in the SELECT list above.
            Dim clComponentNameBind As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Name")
            clieNetId = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "CompNetId")
            Dim clTypeBind As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Type")
            Dim clComponentOrderNumber As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "OrderNumber")
            Dim clComponentNumberOfPins As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "NumberOfPins")
            Dim clComponentBind As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Component")
            clComponentName.DataBindings.Add(clComponentNameBind)
            clComponentId.DataBindings.Add(clieNetId)
            clType.DataBindings.Add(clTypeBind)
            clComponent.DataBindings.Add(clComponentBind)
            clNumberOfPins.DataBindings.Add(clComponentNumberOfPins)
            clOrderNumber.DataBindings.Add(clComponentOrderNumber)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub Subreport1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Subreport1.BeforePrint
        Dim MainSubreportSource As ReportSigPin
        Try
            ' DirectCast throws if a different report type is attached, and the catch below then
            ' reports it.
            MainSubreportSource = DirectCast(Subreport1.ReportSource, ReportSigPin)
            If MainSubreportSource IsNot Nothing Then
                ' A null or non-numeric CompNetId makes Convert.ToInt32 throw, which is also
                ' handled by the catch.
                Subreport1.Visible = MainSubreportSource.GetDataSet(Convert.ToInt32(GetCurrentColumnValue("CompNetId")))

            End If

        Catch ex As Exception
            DisplayException(ex)

        End Try

    End Sub
End Class
