Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.UI.XtraReport

''' <summary>
''' Builds a landscape report that prints one bordered block for each row of the Boards table: a
''' heading row, a row with the database name, and a row with part number, revision, test routine
''' and system. The parameterless constructor lays out the bands, then InitBoardReport loads the
''' rows into m_DataSet, makes that the data source with Boards as data member, sets the title and
''' calls BindData, which ties each value cell to a query column. The Container constructor chains
''' to the parameterless one, so both paths load data during construction. m_DataSet belongs to the
''' report, and Dispose releases it along with its tables.
''' </summary>
Public Class ReportBoardFENRATO
    Inherits DevExpress.XtraReports.UI.XtraReport


    ''' <summary>
    ''' Evaluated when an instance is created, before any constructor body runs, so g_Dorrovel must
    ''' already answer GetDBName at that point. The database name goes in as a constant column, so
    ''' every row carries the same Database_Name value for the File Name cell.
    ''' </summary>
    Private m_sql As String = "SELECT '" & g_Dorrovel.GetDBName + "' as [Database_Name], BoardId, Name, Revision, Unit, GoldDisk, Manufacturer, BoardSystem FROM Boards"
    Private m_FullRpt As Boolean
    Friend WithEvents XrControlStyle1 As DevExpress.XtraReports.UI.XRControlStyle
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
    '------ set  report name CCA report/tree report---------
    Private m_RptName As String
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clGoldDisk As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Created in InitBoardReport and released in Dispose together with its tables.
    ''' </summary>
    Private m_DataSet As DataSet

#Region " Component Designer generated code "

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' Runs the parameterless constructor first, so the report is laid out and loaded before it
        ' is added to the container.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)

    End Sub

    Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitBoardReport("Tree")

    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)

        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            ' Each table is cleared and disposed before the data set itself, so the loaded board
            ' rows are released along with it.
            If Not m_DataSet Is Nothing Then
                If Not m_DataSet.Tables() Is Nothing Then
                    For Each member As Data.DataTable In m_DataSet.Tables
                        If Not member Is Nothing Then
                            member.Clear()
                            member.Dispose()
                            member = Nothing
                        End If
                    Next member
                End If
                m_DataSet.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clFileName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRevision As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSystem As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents clNameLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tblBoard As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents PgBreakTop As DevExpress.XtraReports.UI.XRPageBreak
    Friend WithEvents lblRptTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents Subreport1 As DevExpress.XtraReports.UI.XRSubreport

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer. Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.XrControlStyle1 = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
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
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clGoldDisk = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSystem = New DevExpress.XtraReports.UI.XRTableCell()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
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
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Subreport1, Me.PgBreakTop, Me.tblBoard})
        Me.Detail.HeightF = 78.04165!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'Subreport1
        '
        Me.Subreport1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 53.0!)
        Me.Subreport1.Name = "Subreport1"
        Me.Subreport1.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        '
        'PgBreakTop
        '
        Me.PgBreakTop.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 50.99999!)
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
        Me.tblBoard.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow6, Me.XrTableRow1, Me.XrTableRow2})
        Me.tblBoard.SizeF = New System.Drawing.SizeF(900.0!, 51.0!)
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
        Me.XrTableCell1.Weight = 0.081353262224767952R
        '
        'clFileName
        '
        Me.clFileName.BackColor = System.Drawing.Color.Transparent
        Me.clFileName.Name = "clFileName"
        Me.clFileName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clFileName.Text = "clFileName"
        Me.clFileName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clFileName.Weight = 0.91864673777523212R
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clNameLbl, Me.clName, Me.XrTableCell2, Me.clRevision, Me.XrTableCell4, Me.clGoldDisk, Me.XrTableCell3, Me.clSystem})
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
        Me.clNameLbl.Text = "CCA P/N:"
        Me.clNameLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clNameLbl.Weight = 0.081353262224767966R
        '
        'clName
        '
        Me.clName.Name = "clName"
        Me.clName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clName.Text = "clName"
        Me.clName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clName.Weight = 0.16748929439446864R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell2.Text = "Revision:"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell2.Weight = 0.066492223821134681R
        '
        'clRevision
        '
        Me.clRevision.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.clRevision.Name = "clRevision"
        Me.clRevision.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRevision.Text = "clRevision"
        Me.clRevision.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRevision.Weight = 0.08263888758471888R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell4.Multiline = True
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell4.StylePriority.UseFont = False
        Me.XrTableCell4.StylePriority.UsePadding = False
        Me.XrTableCell4.StylePriority.UseTextAlignment = False
        Me.XrTableCell4.Text = "Test Routine:"
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell4.Weight = 0.095067630017924497R
        '
        'clGoldDisk
        '
        Me.clGoldDisk.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clGoldDisk.Name = "clGoldDisk"
        Me.clGoldDisk.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clGoldDisk.StylePriority.UseFont = False
        Me.clGoldDisk.StylePriority.UsePadding = False
        Me.clGoldDisk.StylePriority.UseTextAlignment = False
        Me.clGoldDisk.Text = "655800439.R0A"
        Me.clGoldDisk.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clGoldDisk.Weight = 0.1174412386641543R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell3.Text = "System:"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell3.Weight = 0.058498944013546637R
        '
        'clSystem
        '
        Me.clSystem.Name = "clSystem"
        Me.clSystem.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSystem.Text = "1234567890123456789012345678901234567890sys"
        Me.clSystem.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSystem.Weight = 0.33101851927928441R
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
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblRptTitle})
        Me.ReportHeader.HeightF = 34.00002!
        Me.ReportHeader.Name = "ReportHeader"
        Me.ReportHeader.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.ReportHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lblRptTitle
        '
        Me.lblRptTitle.Font = New System.Drawing.Font("Times New Roman", 18.0!, System.Drawing.FontStyle.Bold)
        Me.lblRptTitle.ForeColor = System.Drawing.Color.Red
        Me.lblRptTitle.LocationFloat = New DevExpress.Utils.PointFloat(223.9583!, 2.000014!)
        Me.lblRptTitle.Name = "lblRptTitle"
        Me.lblRptTitle.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblRptTitle.SizeF = New System.Drawing.SizeF(400.0!, 32.0!)
        Me.lblRptTitle.Text = "Tree Report"
        Me.lblRptTitle.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'TopMarginBand1
        '
        Me.TopMarginBand1.HeightF = 13.54167!
        Me.TopMarginBand1.Name = "TopMarginBand1"
        '
        'BottomMarginBand1
        '
        Me.BottomMarginBand1.HeightF = 13.54167!
        Me.BottomMarginBand1.Name = "BottomMarginBand1"
        '
        'ReportBoardFENRATO
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageFooter, Me.ReportHeader, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Landscape = True
        Me.Margins = New System.Drawing.Printing.Margins(100, 100, 14, 14)
        Me.PageHeight = 850
        Me.PageWidth = 1100
        Me.StyleSheet.AddRange(New DevExpress.XtraReports.UI.XRControlStyle() {Me.XrControlStyle1})
        Me.Version = "15.2"
        CType(Me.tblBoard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

#End Region

    ''' <summary>
    ''' The table is added empty under the same name later used as DataMember, so the loader can
    ''' fill it and the Detail band repeats once per board row. BindData must run after DataSource
    ''' is set because its bindings read Me.DataSource. For RptName "Tree" the title reads "Tree
    ''' Report". An exception goes to DisplayException and leaves the report with whatever had been
    ''' set before it.
    ''' </summary>
    Private Sub InitBoardReport(ByVal RptName As String)
        Dim TableName As String = "Boards"
        Try
            '------ the report will be for board/tree or CCA
            m_DataSet = New DataSet
            'Create data set
            Me.m_DataSet.Tables.Add(TableName)
            'Load data table
            g_Board.GetDataSet(TableName, m_sql, m_DataSet)
            '------- Printing the Boards Report with tree report ----------
            Me.DataSource = m_DataSet
            Me.DataMember = TableName

            '------ set  report name CCA report/tree report---------
            Me.lblRptTitle.Text = RptName & " Report"
            '--------- Bind data to the report -------------
            BindData()
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub
    Private Sub BindData()
        Try
            ' Column names must match those in m_sql, including the Database_Name alias. BoardId,
            ' Unit and Manufacturer are selected but bound to no cell.
            Dim boardName As New XRBinding("Text", Me.DataSource, "Boards.Name")
            Dim revision As New XRBinding("Text", Me.DataSource, "Boards.Revision")
            Dim goldDisk As New XRBinding("Text", Me.DataSource, "Boards.GoldDisk")
            Dim system As New XRBinding("Text", Me.DataSource, "Boards.BoardSystem")
            Dim DBName As New XRBinding("Text", Me.DataSource, "Boards.Database_Name")
            clName.DataBindings.Add(boardName)
            clRevision.DataBindings.Add(revision)
            clGoldDisk.DataBindings.Add(goldDisk)
            clSystem.DataBindings.Add(system)
            clFileName.DataBindings.Add(DBName)

            PgBreakTop.Dispose()
            If tblBoard.Rows.Count > 6 Then
                tblBoard.Rows.Remove(tblBoard.Rows(6))
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

End Class
