Imports DevExpress.XtraReports.UI

''' <summary>
''' Fills a printout of the Boards table, one Detail band per data row. The data-loading constructor
''' builds a DataSet, has g_Board fill it with m_sql, makes it the report's data source, sets the
''' title from the report type and binds each cell to a column. The parameterless and container
''' constructors only lay out the designer controls and load no data. The report owns the DataSet
''' and releases it in Dispose.
''' </summary>
Public Class ReportBoard
    ''' <summary>
    ''' Built for each instance when the field initializers run, before any constructor body. The
    ''' database name is written into the query as a string literal with each single quote doubled,
    ''' so ab'c becomes 'ab''c'. It comes back as the Database_Name column, which BindData shows
    ''' under File Name.
    ''' </summary>
    Private m_sql As String = "SELECT '" & Replace(g_Dorrovel.GetDBName, "'", "''") & "' as [Database_Name], BoardId, Name, Revision, Unit, TopName, BottomName, GoldDisk, UnitOfMeasure, Manufacturer, DataSource, BoardSystem FROM Boards"
    Private m_FullRpt As Boolean
    Private m_RptName As String
    Private m_DataSet As System.Data.DataSet

    ''' <summary>
    ''' Chains to the parameterless constructor, so it only lays out the controls and loads no data,
    ''' and then hands the report to the container.
    ''' </summary>
    Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub
    Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' The only constructor that loads data; with no RptName the title becomes Tree Report.
    ''' </summary>
    Sub New(ByVal FullRpt As Boolean, Optional ByVal RptName As String = "Tree")
        MyBase.New()
        InitializeComponent()
        InitBoardReport(FullRpt, RptName)
    End Sub
    ''' <summary>
    ''' Besides the designer components, releases the DataSet created in InitBoardReport, clearing
    ''' each table's rows before disposing it; a report built without data has m_DataSet Nothing and
    ''' skips that part.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If m_DataSet IsNot Nothing Then
                If m_DataSet.Tables IsNot Nothing Then
                    For Each table As DataTable In m_DataSet.Tables
                        If table IsNot Nothing Then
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
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clFileName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clUnit As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell0 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Cell0 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clManufacturer As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBottomName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clUOM As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRevision As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTopName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clGoldDisk As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSystem As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents clNameLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow7 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clDataSource As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell23 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tblBoard As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents PgBreakTop As DevExpress.XtraReports.UI.XRPageBreak
    Friend WithEvents lblRptTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents clUnitOfMeasure As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Subreport1 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents Subreport2 As DevExpress.XtraReports.UI.XRSubreport
#Region "     INITIALIZATION    "
    Private Sub InitBoardReport(ByVal FullRpt As Boolean, ByVal RptName As String)
        Dim sTableName As String = "Boards"
        Try
            ' The table is created and named Boards before the fill, so that DataMember below can
            ' refer to it by that name.
            m_DataSet = New DataSet
            m_DataSet.Tables.Add(sTableName)

            g_Board.GetDataSet(sTableName, m_sql, m_DataSet)

            ' DataSource must be set before BindData, because every XRBinding there is built from
            ' this property. If the fill throws, control jumps to the handler with DataSource,
            ' title and bindings all unset, and the designer title Tree Report stays.
            DataSource = m_DataSet
            DataMember = sTableName

            m_FullRpt = FullRpt
            SetRptTitle(RptName)

            BindData()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    Private Sub SetRptTitle(ByVal RptName As String)
        ' Three report types get fixed titles, and any other name is used as given: Tree gives
        ' Tree Report, and an empty name gives just a space followed by Report.
        Select Case RptName
            Case "NetList"
                lblRptTitle.Text = "Netlist Report"
            Case "BOM"
                lblRptTitle.Text = "Bill of Materials Report"
            Case "Scan"
                lblRptTitle.Text = "Scan Report"
            Case Else
                lblRptTitle.Text = RptName & " Report"
        End Select
        m_RptName = RptName
    End Sub
    Private Sub BindData()
        Try
            ' Each binding ties a cell's Text to one column of the Boards table at print time.
            ' Column and cell names don't always match: Database_Name fills clFileName, GoldDisk
            ' fills the Test Routine cell, UnitOfMeasure fills clUOM and BoardSystem fills
            ' clSystem.
            Dim Name As New XRBinding("Text", DataSource, "Name")
            Dim Revision As New XRBinding("Text", DataSource, "Revision")
            Dim Unit As New XRBinding("Text", DataSource, "Unit")
            Dim TopName As New XRBinding("Text", DataSource, "TopName")
            Dim BottomName As New XRBinding("Text", DataSource, "BottomName")
            Dim UOM As New XRBinding("Text", DataSource, "UnitOfMeasure")
            Dim GoldDisk As New XRBinding("Text", DataSource, "GoldDisk")
            Dim Manufacturer As New XRBinding("Text", DataSource, "Manufacturer")
            ' This local named System hides the System namespace for the rest of this method, so
            ' any later line here must write Global.System to reach it.
            Dim System As New XRBinding("Text", DataSource, "BoardSystem")
            Dim Database As New XRBinding("Text", DataSource, "Database_Name")
            Dim Lot As New XRBinding("Text", DataSource, "DataSource")

            clName.DataBindings.Add(Name)
            clRevision.DataBindings.Add(Revision)
            clUnit.DataBindings.Add(Unit)
            clTopName.DataBindings.Add(TopName)
            clBottomName.DataBindings.Add(BottomName)
            clUOM.DataBindings.Add(UOM)
            clGoldDisk.DataBindings.Add(GoldDisk)
            clManufacturer.DataBindings.Add(Manufacturer)
            clSystem.DataBindings.Add(System)
            clFileName.DataBindings.Add(Database)
            clDataSource.DataBindings.Add(Lot)

            PgBreakTop.Dispose()
            If tblBoard.Rows.Count > 6 Then
                tblBoard.Rows.Remove(tblBoard.Rows(6))
            End If
        Catch ex As Exception
            ' Errors are shown here rather than raised to the caller, so any bindings added before
            ' the failing step stay in place.
            DisplayException(ex)
        End Try
    End Sub
#End Region
End Class
