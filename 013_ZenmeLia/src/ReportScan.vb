Imports DevExpress.XtraReports.UI
''' <summary>
''' An XtraReport whose only Detail band repeats tblScan once per row of the ComponentScans table in
''' m_DataSet. The ScanType constructor loads and binds the data, and GetDataSet later refills the
''' same table with the chosen filter.
''' </summary>
Public Class ReportScan
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Owned by this report. InitScanReport creates it, GetDataSet refills it, and Dispose empties
    ''' and disposes its tables. GetDataSet needs it to exist, so the report must be built through
    ''' the ScanType constructor.
    ''' </summary>
    Private m_DataSet As DataSet

#Region " Component Designer generated code "

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' MyClass.New calls this class's own parameterless constructor, so InitializeComponent
        ' runs before the report joins the container.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' ScanType must equal one of the Case labels in GetDataSet exactly. Any other value adds no
    ''' filter, which gives the same result as "All".
    ''' </summary>
    Public Sub New(ByVal ScanType As String)
        MyBase.New()

        InitializeComponent()

        ' This must follow InitializeComponent, because BindData attaches bindings to cells
        ' created there.
        InitScanReport(ScanType)
    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed cleanup happens only when disposing is True. Each table is cleared and disposed
        ' before the data set itself.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If Not (m_DataSet Is Nothing) Then
                If Not (m_DataSet.Tables Is Nothing) Then
                    For Each Dtb As DataTable In m_DataSet.Tables
                        If Not (Dtb Is Nothing) Then
                            Dtb.Clear()
                            Dtb.Dispose()
                            Dtb = Nothing
                        End If
                    Next
                End If
                m_DataSet.Dispose()
            End If
        End If
        ' The base report is disposed in both cases.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    ''' <summary>
    ''' The four rows share the 68-unit height in proportion to Weight, so equal weights give 17
    ''' units each. In each row the cell weights sum to 1, so the Serial Number label gets about
    ''' 0.1477 × 650 ≈ 96 units of width.
    ''' </summary>
    Friend WithEvents tblScan As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' The cl-prefixed cells hold values. BindData binds their Text to columns, so the design-time
    ''' text shown here never appears on a bound page.
    ''' </summary>
    Friend WithEvents clSerialNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clOperator As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clDateTime As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clCompare As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPassed As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRemoved As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clMerged As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clStimulus As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clStatus As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents PrintingSystem1 As DevExpress.XtraPrinting.PrintingSystemBase
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.tblScan = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSerialNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clOperator = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clDateTime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clCompare = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clMerged = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPassed = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRemoved = New DevExpress.XtraReports.UI.XRTableCell()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clStimulus = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clStatus = New DevExpress.XtraReports.UI.XRTableCell()
        Me.PrintingSystem1 = New DevExpress.XtraPrinting.PrintingSystemBase(Me.components)
        CType(Me.tblScan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PrintingSystem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tblScan})
        Me.Detail.HeightF = 74.91665!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tblScan
        '
        Me.tblScan.BackColor = System.Drawing.Color.Transparent
        Me.tblScan.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tblScan.ForeColor = System.Drawing.Color.Black
        Me.tblScan.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tblScan.Name = "tblScan"
        Me.tblScan.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblScan.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow5, Me.XrTableRow1, Me.XrTableRow2, Me.XrTableRow3})
        Me.tblScan.SizeF = New System.Drawing.SizeF(650.0!, 68.0!)
        Me.tblScan.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTableRow5
        '
        Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1})
        Me.XrTableRow5.Name = "XrTableRow5"
        Me.XrTableRow5.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow5.Weight = 0.33333333333333331R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell1.Text = "Scan Information"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell1.Weight = 1.0R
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
        Me.XrTableCell2.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell2.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell2.Text = "Serial Number:"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell2.Weight = 0.1476923076923077R
        '
        'clSerialNumber
        '
        Me.clSerialNumber.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clSerialNumber.Name = "clSerialNumber"
        Me.clSerialNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSerialNumber.Text = "clSerialNumber"
        Me.clSerialNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSerialNumber.Weight = 0.18461538461538463R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell5.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell5.Text = "Operator:"
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell5.Weight = 0.10153846153846154R
        '
        'clOperator
        '
        Me.clOperator.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clOperator.Name = "clOperator"
        Me.clOperator.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clOperator.Text = "clOperator"
        Me.clOperator.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clOperator.Weight = 0.18461538461538463R
        '
        'XrTableCell9
        '
        Me.XrTableCell9.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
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
        Me.clDateTime.Text = "clDateTime"
        Me.clDateTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clDateTime.Weight = 0.2676923076923077R
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell3, Me.clCompare, Me.XrTableCell6, Me.clMerged, Me.XrTableCell7, Me.clPassed, Me.XrTableCell12, Me.clRemoved})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow2.Weight = 0.33333333333333331R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell3.Text = "Reference:"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell3.Weight = 0.1076923076923077R
        '
        'clCompare
        '
        Me.clCompare.Name = "clCompare"
        Me.clCompare.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCompare.Text = "clCompare"
        Me.clCompare.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clCompare.Weight = 0.15846153846153846R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell6.Text = "Merged:"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell6.Weight = 0.08307692307692308R
        '
        'clMerged
        '
        Me.clMerged.Name = "clMerged"
        Me.clMerged.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clMerged.Text = "clMerged"
        Me.clMerged.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clMerged.Weight = 0.15846153846153846R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell7.Text = "Passed:"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell7.Weight = 0.07692307692307693R
        '
        'clPassed
        '
        Me.clPassed.Name = "clPassed"
        Me.clPassed.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPassed.Text = "clPassed"
        Me.clPassed.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPassed.Weight = 0.15846153846153846R
        '
        'XrTableCell12
        '
        Me.XrTableCell12.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell12.Text = "Removed:"
        Me.XrTableCell12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell12.Weight = 0.09846153846153846R
        '
        'clRemoved
        '
        Me.clRemoved.Name = "clRemoved"
        Me.clRemoved.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRemoved.Text = "clRemoved"
        Me.clRemoved.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRemoved.Weight = 0.15846153846153846R
        '
        'PageFooter
        '
        Me.PageFooter.HeightF = 30.0!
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
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell4, Me.clStimulus, Me.XrTableCell10, Me.clStatus})
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Weight = 0.33333333333333331R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.StylePriority.UseFont = False
        Me.XrTableCell4.Text = "Stimulus:"
        Me.XrTableCell4.Weight = 0.1076923076923077R
        '
        'clStimulus
        '
        Me.clStimulus.Name = "clStimulus"
        Me.clStimulus.Text = "clStimulus"
        Me.clStimulus.Weight = 0.15846153846153843R
        '
        'XrTableCell10
        '
        Me.XrTableCell10.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.StylePriority.UseFont = False
        Me.XrTableCell10.Text = "Status:"
        Me.XrTableCell10.Weight = 0.08307692307692313R
        '
        'clStatus
        '
        Me.clStatus.Name = "clStatus"
        Me.clStatus.Text = "clStatus"
        Me.clStatus.Weight = 0.6507692307692308R
        '
        'ReportScan
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Version = "12.1"
        CType(Me.tblScan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PrintingSystem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

#End Region

    Private Const sql As String = "SELECT SerialNumber, Operator, ScanDateTime, IIF(Compare, 'Yes', 'No') AS [_Compare], IIF(Passed, 'Yes', 'No') AS [_Passed], IIF(Removed, 'Yes', 'No') AS [_Removed], IIF(Merged, 'Yes', 'No') AS [_Merged], StimulusId, CompStatus FROM ComponentScans"
    ''' <summary>
    ''' This is set only after the load and the binding succeed. If an exception comes first it
    ''' stays Nothing, and GetDataSet then adds no filter.
    ''' </summary>
    Private m_ScanType As String
#Region "Sets up the layout for the Scan Information report"
    ''' <summary>
    ''' The first load uses CompNetId = 0. DataSource must be set before BindData, because every
    ''' XRBinding is built from Me.DataSource.
    ''' </summary>
    Private Sub InitScanReport(ByVal ScanType As String)
        Dim strSQL As String = "SELECT SerialNumber, Operator, ScanDateTime, IIF(Compare, 'Yes', 'No') AS [_Compare], IIF(Passed, 'Yes', 'No') AS [_Passed], IIF(Removed, 'Yes', 'No') AS [_Removed], IIF(Merged, 'Yes', 'No') AS [_Merged], StimulusId, CompStatus FROM ComponentScans WHERE CompNetId = 0"
        Dim strTable As String = "ComponentScans"

        Try
            m_DataSet = New DataSet()
            ' The table is added by name before the fill, so this method and GetDataSet both reach
            ' it as "ComponentScans".
            m_DataSet.Tables.Add(strTable)
            g_Scan.GetDataSet(strTable, strSQL, m_DataSet)

            Me.DataSource = m_DataSet
            Me.DataMember = strTable
            Me.BindData()
            m_ScanType = ScanType
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when g_Scan exists, a current scan row exists, and the filtered query
    ''' leaves at least one row. For example, with "Merged" the query ends with the converted
    ''' CompNetId followed by " AND Merged = True".
    ''' </summary>
    Public Function GetDataSet(ByVal CompNetId As Integer) As Boolean
        Dim strSQL As String = "SELECT SerialNumber, Operator, ScanDateTime, IIF(Compare, 'Yes', 'No') AS [_Compare], IIF(Passed, 'Yes', 'No') AS [_Passed], IIF(Removed, 'Yes', 'No') AS [_Removed], IIF(Merged, 'Yes', 'No') AS [_Merged], StimulusId, CompStatus FROM ComponentScans WHERE CompNetId = " & ConvertToString(CompNetId) ' Must have space after string
        Dim rowCurrentScan As DataRow = Nothing
        Dim strTable As String = "ComponentScans"

        If Not (g_Scan Is Nothing) Then
            ' Rows are cleared first, so any False return after this point leaves the table empty
            ' rather than showing the previous results.
            Me.m_DataSet.Tables(strTable).Rows.Clear()
            ' The current row is needed only by the "Current" filter, but when it is missing every
            ' scan type returns False.
            g_Scan.GetCurrentDataRow(rowCurrentScan)
            If rowCurrentScan Is Nothing Then Return False
            Select Case m_ScanType
                ' "All" appends nothing and keeps only the CompNetId condition.
                Case "All"
                Case "Reference"
                    strSQL += " AND Compare = True"
                Case "Merged"
                    strSQL += " AND Merged = True"
                Case "Non Reference/Merged"
                    ' This keeps scans that are neither reference nor merged. A scan with both
                    ' flags False but Removed True still appears.
                    strSQL += " AND Merged = False AND Compare = False"
                Case "Current"
                    strSQL += " AND CompScanId = " & ConvertToString(rowCurrentScan("CompScanId"))
            End Select
            g_Scan.GetDataSet(strTable, strSQL, Me.m_DataSet)
            If Me.m_DataSet Is Nothing Then Return False
            If Me.m_DataSet.Tables(strTable).Rows.Count <= 0 Then Return False 'This might need to change
            ' The report is pointed again at the same data set object that the BindData bindings
            ' were built on.
            Me.DataSource = Me.m_DataSet
            Me.DataMember = strTable
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Each XRBinding maps a cell's Text to a column name. The underscore names are the IIF aliases
    ''' that show the booleans as "Yes" or "No".
    ''' </summary>
    Private Sub BindData()
        Try
            Dim xrbinSerialNumber As New XRBinding("Text", Me.DataSource, "SerialNumber")
            Dim xrbinOperator As New XRBinding("Text", Me.DataSource, "Operator")
            Dim xrbinDateTime As New XRBinding("Text", Me.DataSource, "ScanDateTime")
            Dim xrbinCompare As New XRBinding("Text", Me.DataSource, "_Compare")
            Dim xrbinMerged As New XRBinding("Text", Me.DataSource, "_Merged")
            Dim xrbinPassed As New XRBinding("Text", Me.DataSource, "_Passed")
            Dim xrbinRemoved As New XRBinding("Text", Me.DataSource, "_Removed")
            Dim xrbinStimulus As New XRBinding("Text", Me.DataSource, "StimulusId")
            Dim xrbinStatus As New XRBinding("Text", Me.DataSource, "CompStatus")

            clSerialNumber.DataBindings.Add(xrbinSerialNumber)
            clOperator.DataBindings.Add(xrbinOperator)
            clDateTime.DataBindings.Add(xrbinDateTime)
            clCompare.DataBindings.Add(xrbinCompare)
            clMerged.DataBindings.Add(xrbinMerged)
            clPassed.DataBindings.Add(xrbinPassed)
            clRemoved.DataBindings.Add(xrbinRemoved)
            clStimulus.DataBindings.Add(xrbinStimulus)
            clStatus.DataBindings.Add(xrbinStatus)

        Catch ex As Exception
            ' The error is reported and swallowed, so the cells bound before the failure keep
            ' their bindings.
            DisplayException(ex)
        End Try
    End Sub
#End Region

End Class
