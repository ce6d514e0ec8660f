Imports System
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraRichEdit.Model
Imports DevExpress.XtraReports.Parameters
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.HtmlExportOptions
Imports DevExpress.Utils

Public Class ReportSequenceFENRATO
    ''' <summary>
    ''' Base query. InitSequenceReport appends either a SeqId filter or an ORDER BY clause, so this
    ''' text must not already contain WHERE or ORDER BY.
    ''' </summary>
    Private Const sql As String = "SELECT SeqId, Name, Type, ComparePriority FROM Sequences"
    Private m_TopLevel As Boolean
    ''' <summary>
    ''' Created in InitSequenceReport and owned by this report. Dispose clears and disposes each of
    ''' its tables before disposing the set.
    ''' </summary>
    Private m_DataSet As DataSet

    Private m_RptName As String

    ''' <summary>
    ''' Called only from the two-argument constructor, after InitializeComponent, because BindData
    ''' attaches to cells that the designer creates. Any exception is shown and then swallowed,
    ''' which leaves the report without data.
    ''' </summary>
    Private Sub InitSequenceReport(ByVal TopLevel As Boolean, ByVal RptName As String)

        Const TableName As String = "Sequences"

        Try
            Dim cmd As String = sql
            'Display only 1 Sequence if top level
            If TopLevel Then
                ' The id is converted to text and appended. For example, id 7 gives "...FROM
                ' Sequences WHERE SeqId = 7".
                cmd = cmd & " WHERE SeqId = " & CType(g_Sequence.GetId(), String)
            Else
                ' Without a filter every sequence is returned, sorted by OrderNumber.
                cmd &= " ORDER BY OrderNumber ASC"
            End If
            '------------------TEST TEST TEST------------------------
            System.Diagnostics.Debug.WriteLine(cmd)
            '------------------TEST TEST TEST------------------------
            'DataSet   - handles one or more table
            m_DataSet = New DataSet
            'Add the table to dataset
            m_DataSet.Tables.Add(TableName)
            'Carrega a tabela com os dados na sequencia
            g_Sequence.GetDataSet(TableName, cmd, m_DataSet)

            'connect up to the Report object
            Me.DataSource = m_DataSet
            'Me.DataMember lets you specify if the datasource has more than
            'one table available, if the datasource only has one table it does
            'not require the name otherwise, you will get an error for an ambiguous
            'reference
            Me.DataMember = TableName

            ' These are set only after the load succeeds, so a failed load leaves them at their
            ' defaults.
            m_TopLevel = TopLevel
            m_RptName = RptName

            ' The bindings read Me.DataSource, so this call must come after DataSource is
            ' assigned.
            BindData()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fires for each detail row, possibly many times, so it only passes the current row's SeqId to
    ''' the component subreport.
    ''' </summary>
    Private Sub Subreport1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles Subreport1.BeforePrint
        Try
            'NOTE: Do not perform signicant data ops like fetching data or
            'programmatically adding new subreports in here as this event
            'can get fired multiple times before the actual print or export occurs,
            'and as such can result in a very degraded perf depending upon how heavy
            'these calls are. Basically, this event can get fired multiple times
            '(like scale 20 times or more, even before the first page is shown in Preview
            '! Move such logic at the reportsource creation level since it is guaranteed
            'to get executed only once per actual print or export sequence
            Dim subReport1Source As ReportComponentFENRATO = CType(Me.Subreport1.ReportSource, ReportComponentFENRATO)
            ' A ReportSource of any other type makes CType throw, and the Catch below handles it.
            ' When the source is Nothing, visibility is left as it is.
            If (subReport1Source IsNot Nothing) Then
                ' The result of GetDataSet for this SeqId decides whether the subreport prints
                ' under the row.
                Subreport1.Visible = subReport1Source.GetDataSet(ConvertToString(Me.GetCurrentColumnValue("SeqId")))
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub BindData()
        ' Bind label controls to the appropriate data columns.
        Dim xrBinding1 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Name")
        ' Each column name must match a column selected in sql, or the cell has nothing to bind
        ' to.
        Dim xrBinding2 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Type")
        Dim xrBinding9 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ComparePriority")

        Me.clSequenceName.DataBindings.Add(xrBinding1)
        Me.clComponentSequence.DataBindings.Add(xrBinding2)
        Me.clComparePriority.DataBindings.Add(xrBinding9)

        Dim Index As Integer
        Index = Me.Detail.Height
    End Sub


End Class
