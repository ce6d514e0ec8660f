Imports DevExpress.XtraReports.UI

Public Class ReportComponentFENRATO

    'Local variables
    Private Const sql As String = "SELECT CompNetId, Name, Package, NumberOfPins, ConnectionType "
    ''' <summary>
    ''' Picks the query in BuildSQL: True filters on the current component's id, False filters on a
    ''' SeqId.
    ''' </summary>
    Private m_TopLevel As Boolean
    Private m_RptName As String
    Private m_ScanType As String
    ''' <summary>
    ''' The report's data source. It is filled again in place by GetDataSet, and Dispose clears and
    ''' disposes its tables.
    ''' </summary>
    Private m_DataSet As DataSet
    Private m_BOMGroupBy As String
    ''' <summary>
    ''' Set only by GetDataSet and passed on to the pin subreport. Until GetDataSet runs it is
    ''' Nothing.
    ''' </summary>
    Private m_SeqId As String


    ' Constructor with To export the Report to PDF file
    Public Sub New(ByVal TopLevel As Boolean, Optional ByVal RptName As String = "Tree", _
                   Optional ByVal ScanType As String = Nothing, Optional ByVal BOMGroupBy As String = "Name")
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitComponentReport(TopLevel, RptName, ScanType, BOMGroupBy)
    End Sub


    ' Initial report
    Private Sub InitComponentReport(ByVal TopLevel As Boolean, ByVal RptName As String, _
                      ByVal ScanType As String, ByVal BOMGroupBy As String)
        Dim TableName As String = "Components"
        Try
            m_TopLevel = TopLevel
            m_RptName = RptName
            m_ScanType = ScanType

            'Input parameter for Component report is the components Net Id or SeqId
            'Both are primary keys, so only one record will be received
            m_DataSet = New DataSet
            ' The table must exist before the fill, because GetDataSet later reaches it by the
            ' name "Components".
            m_DataSet.Tables.Add(TableName)
            ' When TopLevel is False this first query filters on SeqId 0. The rows for a real item
            ' come from a later call to GetDataSet.
            g_Component.GetDataSet(TableName, BuildSQL(0), m_DataSet)
            ' DataSource must be set before BindData, because each binding is built from
            ' Me.DataSource.
            Me.DataSource = m_DataSet
            Me.DataMember = TableName
            BindData()
            'Equal "Name" -> "PartNumber" or "Part Package" -> "PartPackage" suitable with Scan table
            Select Case BOMGroupBy
                Case "Part Number"
                    m_BOMGroupBy = "PartNumber"
                Case "Part Package"
                    m_BOMGroupBy = "PartPackage"
                Case Else
                    m_BOMGroupBy = BOMGroupBy
            End Select

        Catch ex As Exception
            ' After an error the report is still built, but it may have no data source or
            ' bindings.
            DisplayException(ex)
        End Try
    End Sub

    ' Build Commnad SQL for Report
    Private Function BuildSQL(ByVal SeqId As Integer) As String
        Dim sql1 As String
        ' The top-level query ignores the SeqId argument and uses the id from g_Component.GetId()
        ' instead.
        If m_TopLevel Then
            sql1 = sql & " FROM Components WHERE CompNetId = " & _
                g_Component.GetId()
        Else
            sql1 = sql & " FROM Components WHERE SeqId = " & _
               ConvertToString(SeqId) & " ORDER BY OrderNumber"
        End If
        Return sql1
    End Function

    ' Get Component report for each item of BOM grid
    Public Function GetDataSet(ByVal SeqId As String) As Boolean
        'Get the record in the DB
        m_DataSet.Tables("Components").Rows.Clear()
        ' Kept so that Subreport3 can pass the same SeqId to the pin report.
        m_SeqId = SeqId
        g_Component.GetDataSet("Components", BuildSQL(ConvertToInteger(SeqId)), m_DataSet)
        ' No rows means this item has no component record. The False result lets the caller leave
        ' the section out.
        If m_DataSet.Tables("Components").Rows.Count <= 0 Then
            'This assembly record doesn't have reference to component record in DB
            Return False
        End If
        Me.DataSource = m_DataSet
        Me.DataMember = "Components"
        Return True
    End Function

    Private Sub BindData()
        Dim height As Integer

        height = Me.Detail.Height
        ' Each binding points to the DataSet object itself, so refilling the same table in
        ' GetDataSet keeps the bindings valid.
        Dim BindingName As XRBinding = New XRBinding("Text", Me.DataSource, "Name")
        Dim BindingPackage As XRBinding = New XRBinding("Text", Me.DataSource, "Package")
        Dim BindingPin As XRBinding = New XRBinding("Text", Me.DataSource, "NumberOfPins")
        Dim BindingPadType As XRBinding = New XRBinding("Text", Me.DataSource, "ConnectionType")
        clCompName.DataBindings.Add(BindingName)
        clPackage.DataBindings.Add(BindingPackage)
        clNumberOfPins.DataBindings.Add(BindingPin)
        clConnectionType.DataBindings.Add(BindingPadType)
        Me.Detail.Height = height     'set the height back to its original value. 
    End Sub

    Private Sub Subreport1_BeforePrint1(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Subreport1.BeforePrint
        Try
            Dim rptGetData As Boolean = False
            ' GetCurrentColumnValue returns Nothing when there is no current row, and in that case
            ' the subreport is hidden.
            Dim CompNetId As Object = Me.GetCurrentColumnValue("CompNetId")

            If CompNetId Is Nothing Then
                Subreport1.Visible = False
                Exit Sub
            End If

            ' If ReportSource is Nothing, rptGetData stays False and the subreport is hidden. If
            ' it holds another report type, the conversion throws and the Catch displays the
            ' error.
            Dim subRptReportComponentInstruction As ReportComponentInstructions = Subreport1.ReportSource
            If Not (subRptReportComponentInstruction Is Nothing) Then
                ' A DBNull id makes Convert.ToInt32 throw. The Catch then displays the error and
                ' Visible keeps its earlier value.
                rptGetData = subRptReportComponentInstruction.GetDataSet(Convert.ToInt32(CompNetId))
            End If

            Subreport1.Visible = rptGetData
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub Subreport2_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Subreport2.BeforePrint
        Try
            Dim rptGetData As Boolean = False
            Dim CompLayoutNetId As Object = Me.GetCurrentColumnValue("CompNetId")

            If CompLayoutNetId Is Nothing Then
                Subreport2.Visible = False
                Exit Sub
            End If

            Dim subRptReportScan As ReportScanFENRATO = Subreport2.ReportSource
            If Not (subRptReportScan Is Nothing) Then
                ' The scan subreport is keyed by CompNetId alone, just like the instructions
                ' subreport.
                rptGetData = subRptReportScan.GetDataSet(Convert.ToInt32(CompLayoutNetId))
            End If

            Subreport2.Visible = rptGetData
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub Subreport3_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Subreport3.BeforePrint
        Try
            Dim rptGetData As Boolean = False
            Dim CompLayoutNetId As Object = Me.GetCurrentColumnValue("CompNetId")

            If CompLayoutNetId Is Nothing Then
                Subreport3.Visible = False
                Exit Sub
            End If

            Dim subRptReportPin As ReportPinFENRATO = Subreport3.ReportSource
            If Not (subRptReportPin Is Nothing) Then
                ' Unlike the other two subreports, the pin subreport also takes m_SeqId, which is
                ' Nothing unless GetDataSet has already been called.
                rptGetData = subRptReportPin.GetDataSet(m_SeqId, Convert.ToInt32(CompLayoutNetId))
            End If

            Subreport3.Visible = rptGetData
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


End Class
