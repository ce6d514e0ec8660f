Public Class ReportTSheetComponent
    Inherits DevExpress.XtraReports.UI.XtraReport
    ''' <summary>
    ''' Holds the single "Components" table the report is bound to. InitComponentRpt creates it, and
    ''' Dispose clears and disposes each of its tables and then the DataSet itself.
    ''' </summary>
    Dim m_DataSet As DataSet

    'Required by the Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clComponentName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clComponentId As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clOrderNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSerialNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clOperator As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clDateTime As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tblComponent As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents Subreport1 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clArea As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents clDeviation As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' Constructor used by the designer. It chains to the parameterless constructor so the layout
    ''' exists first, then adds the report to the container so the container disposes it along with
    ''' the other members.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        '
        'Required for members support
        '
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        '
        'Required for Designer support
        '
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Constructor used at runtime: it builds the layout, then queries and binds the data. A zero
    ''' CompNetId or SequenceId falls back to the current id of g_Component or g_Sequence. SeqScanId
    ''' has no fallback, so zero filters on SequenceScanId = 0.
    ''' </summary>
    Public Sub New(ByVal TopLevel As Boolean, ByVal ScanId As Long, Optional ByVal SequenceId As Long = 0, Optional ByVal CompNetId As Long = 0, Optional ByVal SeqScanId As Long = 0)
        '
        'Required for members support
        MyBase.New()
        '
        InitializeComponent()
        ' Must come after InitializeComponent. Before that the cells that BindData binds are still
        ' Nothing.
        InitComponentRpt(TopLevel, SequenceId, CompNetId, ScanId, SeqScanId)
    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The DataSet is released only when disposing is true, alongside the designer components.
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
            If m_DataSet Is Nothing = False Then
                If m_DataSet.Tables Is Nothing = False Then
                    For Each dt As DataTable In m_DataSet.Tables
                        If dt Is Nothing = False Then
                            dt.Clear()
                            dt.Dispose()
                            dt = Nothing
                        End If
                    Next
                End If
                m_DataSet.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required for Designer support
    '
    'This method can be modified
    '
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.Subreport1 = New DevExpress.XtraReports.UI.XRSubreport()
        Me.tblComponent = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clComponentName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clComponentId = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clOrderNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSerialNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clOperator = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clDateTime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clArea = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clDeviation = New DevExpress.XtraReports.UI.XRTableCell()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
        CType(Me.tblComponent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Subreport1, Me.tblComponent})
        Me.Detail.HeightF = 76.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'Subreport1
        '
        Me.Subreport1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 58.0!)
        Me.Subreport1.Name = "Subreport1"
        Me.Subreport1.SizeF = New System.Drawing.SizeF(100.0!, 15.0!)
        '
        'tblComponent
        '
        Me.tblComponent.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.tblComponent.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tblComponent.ForeColor = System.Drawing.Color.Black
        Me.tblComponent.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tblComponent.Name = "tblComponent"
        Me.tblComponent.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblComponent.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow6, Me.XrTableRow1, Me.XrTableRow2})
        Me.tblComponent.SizeF = New System.Drawing.SizeF(650.0!, 51.0!)
        Me.tblComponent.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTableRow6
        '
        Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell8, Me.clComponentName, Me.XrTableCell13, Me.clComponentId, Me.XrTableCell12, Me.clOrderNumber})
        Me.XrTableRow6.Name = "XrTableRow6"
        Me.XrTableRow6.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow6.Weight = 0.33333333333333331R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell8.Text = "Component Name:"
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell8.Weight = 0.18
        '
        'clComponentName
        '
        Me.clComponentName.Name = "clComponentName"
        Me.clComponentName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComponentName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComponentName.Weight = 0.34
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
        'clComponentId
        '
        Me.clComponentId.Name = "clComponentId"
        Me.clComponentId.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComponentId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComponentId.Weight = 0.13230769230769232R
        '
        'XrTableCell12
        '
        Me.XrTableCell12.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell12.Text = "Order Number:"
        Me.XrTableCell12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell12.Weight = 0.14461538461538462R
        '
        'clOrderNumber
        '
        Me.clOrderNumber.Name = "clOrderNumber"
        Me.clOrderNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clOrderNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clOrderNumber.Weight = 0.16307692307692306R
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell2, Me.clSerialNumber, Me.XrTableCell5, Me.clOperator, Me.XrTableCell9, Me.clDateTime})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow1.Weight = 0.33333333333333331R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell2.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell2.Text = "Serial Number:"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell2.Weight = 0.18
        '
        'clSerialNumber
        '
        Me.clSerialNumber.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clSerialNumber.Name = "clSerialNumber"
        Me.clSerialNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSerialNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSerialNumber.Weight = 0.1523076923076923R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell5.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell5.Text = "Operator:"
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell5.Weight = 0.10153846153846154R
        '
        'clOperator
        '
        Me.clOperator.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clOperator.Name = "clOperator"
        Me.clOperator.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clOperator.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clOperator.Weight = 0.18461538461538463R
        '
        'XrTableCell9
        '
        Me.XrTableCell9.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell9.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell9.Text = "Date/Time:"
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell9.Weight = 0.11384615384615385R
        '
        'clDateTime
        '
        Me.clDateTime.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clDateTime.Name = "clDateTime"
        Me.clDateTime.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clDateTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clDateTime.Weight = 0.2676923076923077R
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell6, Me.clArea, Me.XrTableCell10, Me.clDeviation})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow2.Weight = 0.33333333333333331R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell6.Text = "Area:"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell6.Weight = 0.18
        '
        'clArea
        '
        Me.clArea.Name = "clArea"
        Me.clArea.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clArea.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clArea.Weight = 0.1523076923076923R
        '
        'XrTableCell10
        '
        Me.XrTableCell10.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell10.Text = "Deviation:"
        Me.XrTableCell10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell10.Weight = 0.10153850848858176R
        '
        'clDeviation
        '
        Me.clDeviation.Name = "clDeviation"
        Me.clDeviation.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clDeviation.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clDeviation.Weight = 0.566153799203726R
        '
        'PageFooter
        '
        Me.PageFooter.HeightF = 20.0!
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
        Me.BottomMarginBand1.Name = "BottomMarginBand1"
        '
        'ReportTSheetComponent
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Version = "12.1"
        CType(Me.tblComponent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    ''' <summary>
    ''' TopLevel chooses the filter. True restricts to one component by CompNetId, and False
    ''' restricts to a whole sequence by SeqId. For example, with TopLevel False, SequenceId 0 and
    ''' g_Sequence.GetId giving 7, the clause becomes " Components.SeqId = 7".
    ''' </summary>
    Private Sub InitComponentRpt(ByVal TopLevel As Boolean, ByVal SequenceId As Long, ByVal CompNetId As Long, ByVal ScanId As Long, ByVal SeqScanId As Long)
        Dim strTableName As String = "Components"
        Dim strSQLQuery As String
        Dim datTime As Date
        Dim paramarr(1) As Object
        Dim strWhereClause As String
        Try
            datTime = ConvertToDate(GetScanDateTime(ScanId))

            If TopLevel Then
                If CompNetId <> 0 Then
                    strWhereClause = " Components.CompNetId = " & CompNetId
                Else
                    strWhereClause = " Components.CompNetId = " & g_Component.GetId
                End If
            Else
                If SequenceId <> 0 Then
                    strWhereClause = " Components.SeqId = " & SequenceId
                Else
                    strWhereClause = " Components.SeqId = " & g_Sequence.GetId
                End If
            End If

            ' Only scans under the given sequence scan that are neither removed nor passed are
            ' returned. Rows are sorted by CompArea descending, with equal areas ordered by
            ' OrderNumber ascending. BindData and Subreport1_BeforePrint read columns by these
            ' aliases, so renaming an alias means changing them too.
            strSQLQuery = "SELECT Components.CompNetId AS [ComponentId], " & _
                "Components.Name AS [ComponentName], " & _
                "Components.OrderNumber AS [ComponentOrderNumber], " & _
                "ComponentScans.SerialNumber AS [Scan_SerialNumber], " & _
                "ComponentScans.Operator AS [Scan_Operator], " & _
                "ComponentScans.ScanDateTime AS [Scan_ScanDateTime], " & _
                "ComponentScans.CompScanId AS [Scan_ScanId], " & _
                "ComponentScans.CompArea AS [Scan_Area], " & _
                "ComponentScans.CompDeviation AS [Scan_Deviation] " & _
                "FROM Components INNER JOIN ComponentScans ON ComponentScans.CompNetId = Components.CompNetId " & _
                "WHERE ComponentScans.SequenceScanId = " & SeqScanId & " AND " & strWhereClause & " AND ComponentScans.Removed = False AND ComponentScans.Passed = False " & _
                "ORDER BY ComponentScans.CompArea DESC, Components.OrderNumber ASC"

            ' A fresh DataSet is built on each call. The table is added under strTableName first,
            ' so g_Component.GetDataSet can fill it by that name.
            m_DataSet = New DataSet

            'Add  and fill table to dataset
            m_DataSet.Tables.Add(strTableName)
            g_Component.GetDataSet(strTableName, strSQLQuery, m_DataSet)


            ' DataMember must equal the table name so the Detail band repeats once for each
            ' returned row.
            Me.DataSource = m_DataSet
            Me.DataMember = strTableName

            ' Bindings are attached only after DataSource is set, because each XRBinding takes
            ' Me.DataSource as its source.
            BindData()
        Catch ex As Exception
            ' A failure here is only shown through DisplayException. If it happens before
            ' DataSource is set, the report has no data.
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Binds each value cell's Text to one column alias of the Components table. The label cells
    ''' keep their fixed text from InitializeComponent.
    ''' </summary>
    Private Sub BindData()
        clComponentName.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ComponentName"))
        clComponentId.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ComponentId"))
        clOrderNumber.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ComponentOrderNumber"))

        clSerialNumber.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Scan_SerialNumber"))
        clOperator.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Scan_Operator"))
        clDateTime.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Scan_ScanDateTime"))
        clArea.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Scan_Area"))
        clDeviation.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Scan_Deviation"))

    End Sub
    ''' <summary>
    ''' Runs for every Detail row before the pin subreport prints. It passes that row's component id
    ''' and scan id to the ReportTSheetPin so the subreport shows pins for that scan.
    ''' </summary>
    Private Sub Subreport1_BeforePrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Subreport1.BeforePrint
        Try
            Dim rptPin As ReportTSheetPin
            Dim CompNetId As Long
            Dim ScanId As Long
            ' ReportSource is expected to be a ReportTSheetPin. If it is Nothing, nothing is
            ' loaded. If it is another type, CType throws and the Catch reports the error.
            rptPin = CType(Me.Subreport1.ReportSource, ReportTSheetPin)
            If rptPin Is Nothing = False Then
                CompNetId = ConvertToLong(GetCurrentColumnValue("ComponentId"))
                ' A component id that converts to zero or less skips the load.
                If CompNetId > 0 Then
                    ' Scan_ScanId is the CompScanId alias, so the pins belong to this particular
                    ' failed scan and not just to the component.
                    ScanId = ConvertToLong(GetCurrentColumnValue("Scan_ScanId"))
                    rptPin.GetDataset(CompNetId, ScanId)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the ScanDateTime of the scan whose CompScanId equals ScanId, converted to a string.
    ''' It returns "" when no row is found or when any step throws.
    ''' </summary>
    Private Function GetScanDateTime(ByVal ScanId As Long) As String
        Dim strSQLQuery As String = "SELECT * FROM ComponentScans WHERE CompScanId = " & ScanId
        Dim datTime As String = ""
        Dim rowScan As DataRow = Nothing
        Dim tblScan As DataTable
        Dim lRowCount As Long
        Try

            tblScan = New DataTable
            g_Scan.ExecuteQuery(strSQLQuery, tblScan)

            ' Only the first returned row is read.
            If tblScan Is Nothing = False AndAlso tblScan.Rows.Count > 0 Then
                rowScan = tblScan.Rows(0)
                If rowScan Is Nothing = False Then
                    datTime = ConvertToString(rowScan("ScanDateTime"))
                End If
            End If

            ' When g_Scan reports a row count above zero, the ScanDateTime of its current data row
            ' replaces the value read from the query result.
            g_Scan.GetRowCount(lRowCount)
            If lRowCount > 0 Then
                g_Scan.GetCurrentDataRow(rowScan)
                datTime = ConvertToString(rowScan("ScanDateTime"))
            End If

            Return datTime
        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' Reached only after an exception has been shown.
        Return ""
    End Function

End Class
