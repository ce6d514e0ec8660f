' Stand-in for the report class of the report library (DevExpress.XtraReports.UI.XtraReport) as ZenmeLia uses it: data source rows, BeforePrint and DataSourceRowChanged as a printed report raises them, and a plain preview, print and PDF export.

Namespace DevExpress.XtraReports.UI

    ''' <summary>
    ''' A report: bands of controls over the rows of DataSource (a DataSet with DataMember naming the
    ''' table, a DataTable, a DataView or a list). Units are hundredths of an inch.
    ''' </summary>
    Public Class XtraReport
        Inherits Band

        Private m_PageWidth As Integer = 850
        Private m_PageHeight As Integer = 1100
        Private m_PageSizeSet As Boolean
        Private m_Rows As IList
        Private m_CurrentRow As Integer = -1
        Private m_Preview As ReportPreviewForm

        Public Property DataSource As Object
        Public Property DataMember As String = ""
        Public Property Margins As New Margins(100, 100, 100, 100)
        Public Property Landscape As Boolean
        Public Property Version As String = ""
        Public ReadOnly Property StyleSheet As New XRControlStyleCollection

        Public Event DataSourceRowChanged As DataSourceRowEventHandler

        Public ReadOnly Property Bands As BandCollection
            Get
                Return CType(Controls, BandCollection)
            End Get
        End Property

        Friend Overrides Function CreateControls() As XRControlCollection
            Return New BandCollection(Me)
        End Function

        Public Property PageWidth As Integer
            Get
                If Landscape AndAlso Not m_PageSizeSet Then Return m_PageHeight
                Return m_PageWidth
            End Get
            Set(ByVal value As Integer)
                m_PageWidth = value
                m_PageSizeSet = True
            End Set
        End Property

        Public Property PageHeight As Integer
            Get
                If Landscape AndAlso Not m_PageSizeSet Then Return m_PageWidth
                Return m_PageHeight
            End Get
            Set(ByVal value As Integer)
                m_PageHeight = value
                m_PageSizeSet = True
            End Set
        End Property

        ''' <summary>The value of a column in the row being printed; Nothing outside printing or for an unknown column.</summary>
        Public Function GetCurrentColumnValue(ByVal columnName As String) As Object
            If m_Rows Is Nothing OrElse m_CurrentRow < 0 OrElse m_CurrentRow >= m_Rows.Count Then Return Nothing
            Dim row As Object = m_Rows(m_CurrentRow)
            Dim drv As DataRowView = TryCast(row, DataRowView)
            If drv IsNot Nothing Then row = drv.Row
            Dim dr As DataRow = TryCast(row, DataRow)
            If dr IsNot Nothing Then
                If columnName.Contains(".") AndAlso Not dr.Table.Columns.Contains(columnName) Then columnName = columnName.Substring(columnName.LastIndexOf("."c) + 1)
                If Not dr.Table.Columns.Contains(columnName) Then Return Nothing
                Return dr(columnName)
            End If
            Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(row).Find(columnName, True)
            If prop Is Nothing Then Return Nothing
            Return prop.GetValue(row)
        End Function

        ''' <summary>The rows DataSource and DataMember name, in their order; Nothing when there is no data source.</summary>
        Private Function ResolveRows() As IList
            Dim src As Object = DataSource
            Dim ds As DataSet = TryCast(src, DataSet)
            If ds IsNot Nothing Then
                Dim member As String = If(DataMember, "")
                If member.Contains(".") Then member = member.Substring(0, member.IndexOf("."c))
                If member <> "" AndAlso ds.Tables.Contains(member) Then
                    src = ds.Tables(member)
                ElseIf ds.Tables.Count > 0 Then
                    src = ds.Tables(0)
                Else
                    Return New List(Of Object)
                End If
            End If
            Dim dt As DataTable = TryCast(src, DataTable)
            If dt IsNot Nothing Then Return New DataView(dt)
            Dim dv As DataView = TryCast(src, DataView)
            If dv IsNot Nothing Then Return dv
            Dim lst As IList = TryCast(src, IList)
            If lst IsNot Nothing Then Return lst
            Dim en As IEnumerable = TryCast(src, IEnumerable)
            If en IsNot Nothing Then Return en.Cast(Of Object).ToList()
            Return Nothing
        End Function

        ''' <summary>
        ''' Prints the report's header band once, then its detail band for every row (once when there
        ''' is no data), setting the current row and raising DataSourceRowChanged before each row.
        ''' </summary>
        Friend Sub RenderContent(ByVal layout As ReportLayout, ByVal x As Single, ByRef y As Single)
            Dim savedRows As IList = m_Rows
            Dim savedRow As Integer = m_CurrentRow
            Try
                m_Rows = ResolveRows()
                Dim count As Integer = If(m_Rows Is Nothing, 0, m_Rows.Count)
                m_CurrentRow = If(count > 0, 0, -1)
                For Each b As ReportHeaderBand In Bands.OfType(Of ReportHeaderBand)()
                    layout.RenderBand(b, x, y)
                Next
                Dim detail As DetailBand = Bands.OfType(Of DetailBand)().FirstOrDefault()
                If detail Is Nothing Then Exit Sub
                If count = 0 Then
                    m_CurrentRow = -1
                    layout.RenderBand(detail, x, y)
                Else
                    For i As Integer = 0 To count - 1
                        m_CurrentRow = i
                        RaiseEvent DataSourceRowChanged(Me, New DataSourceRowEventArgs(i, count))
                        layout.RenderBand(detail, x, y)
                    Next
                End If
            Finally
                m_Rows = savedRows
                m_CurrentRow = savedRow
            End Try
        End Sub

        ''' <summary>Lays the whole report out on pages.</summary>
        Friend Function CreatePages() As List(Of ReportPage)
            Return New ReportLayout(Me).Run()
        End Function

        Friend Function CreatePrintDocument() As PrintDocument
            Return New ReportPrintDocument(Me, CreatePages())
        End Function

        ''' <summary>Opens the preview window of the report's pages (not modal).</summary>
        Public Sub ShowPreview()
            ClosePreview()
            m_Preview = New ReportPreviewForm(Me, CreatePages())
            m_Preview.Show()
        End Sub

        Public Sub ClosePreview()
            If m_Preview IsNot Nothing Then
                m_Preview.Close()
                m_Preview.Dispose()
                m_Preview = Nothing
            End If
        End Sub

        ''' <summary>Shows the print dialog and prints the report when it is confirmed.</summary>
        Public Function PrintDialog() As DialogResult
            Using doc As PrintDocument = CreatePrintDocument()
                Using dlg As New System.Windows.Forms.PrintDialog With {.Document = doc, .UseEXDialog = True}
                    Dim result As DialogResult = dlg.ShowDialog()
                    If result = DialogResult.OK Then doc.Print()
                    Return result
                End Using
            End Using
        End Function

        ''' <summary>Writes the report's pages to a PDF file.</summary>
        Public Sub ExportToPdf(ByVal path As String)
            PdfExport.Write(CreatePages(), PageWidth, PageHeight, path)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then ClosePreview()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>Preview and closing of a report's preview, called as ShowPreview(report).</summary>
    Public Module XtraReportExtensions
        Public Sub ShowPreview(ByVal report As XtraReport)
            report.ShowPreview()
        End Sub

        Public Sub ClosePreview(ByVal report As XtraReport)
            report.ClosePreview()
        End Sub
    End Module
End Namespace
