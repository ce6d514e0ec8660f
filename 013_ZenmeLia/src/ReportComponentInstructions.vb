#Region " Imports "
Imports HWVDBDatabase.ClsBase
#End Region
''' <summary>
''' Report that prints one component's rich-text instructions. The constructor builds and binds an
''' empty working table, and GetDataSet later refills that same table for the chosen CompNetId.
''' </summary>
Public Class ReportComponentInstructions
    Inherits DevExpress.XtraReports.UI.XtraReport

    Private Const sql As String = "SELECT Instructions FROM ComponentInstructions"

    '===================================================================================================
    '=== Workstation Module Variable Declarations
    '===================================================================================================
#Region " Module Variable Declarations "
    ''' <summary>
    ''' Data helper for the ComponentInstructions table keyed on InstId; GetDataSet creates a new
    ''' one on every call.
    ''' </summary>
    Private clsInstructions As ClsBase
#End Region
    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitInstructionsReport()
    End Sub

    '===================================================================================================
    '=== subroutine: InitInstructionsReport
    '=== Comments:   Sets up a database & report for the component instructions
    '===================================================================================================
    Private Sub InitInstructionsReport()
        ' The first load filters on CompNetId 0, so the named table and the report binding exist
        ' before GetDataSet is ever called for a real component.
        Dim sInstSearch As String = "SELECT Instructions FROM ComponentInstructions" _
                            & " WHERE CompNetId = 0"
        Dim sInstTable As String = "ComponentInstructions"

        Try
            ' Create the dataset to hold the instruction records
            m_DataSet = New DataSet
            ' The table name must match the one GetDataSet and the row handler look up; GetDataSet
            ' indexes Tables("ComponentInstructions") and depends on this step having run.
            m_DataSet.Tables.Add(sInstTable)
            clsInstructions = New ClsBase(gDatabaseObject, "ComponentInstructions", "InstId")
            clsInstructions.GetDataSet(sInstTable, sInstSearch, m_DataSet)
            ' DataSource together with DataMember makes the Detail band repeat once for each row
            ' of that table.
            Me.DataSource = m_DataSet

            Me.DataMember = sInstTable
            BindData()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Refills the shared m_DataSet with the instructions for one component and returns True only
    ''' when at least one row came back. For example, CompNetId 42 gives "... WHERE CompNetId = 42".
    ''' </summary>
    Public Function GetDataSet(ByVal CompNetId As Integer) As Boolean
        Dim sSQL As String
        Dim row As DataRow = Nothing
        Dim sTable As String = "ComponentInstructions"
        Dim ds As DataSet

        sSQL = "SELECT Instructions FROM ComponentInstructions" _
            & " WHERE CompNetId = " & ConvertToString(CompNetId)
        row = Nothing
        clsInstructions = New ClsBase(gDatabaseObject, sTable, "InstId")
        If clsInstructions IsNot Nothing Then
            ' Rows left from a previously chosen component are removed first, so the table
            ' afterwards holds only this query's result.
            m_DataSet.Tables(sTable).Rows.Clear()
            clsInstructions.GetDataSet(sTable, sSQL, m_DataSet)
            ds = m_DataSet
            If ds Is Nothing Then Return False
            ' On zero rows the cleared table stays bound, so the report would print no instruction
            ' text.
            If ds.Tables(sTable).Rows.Count <= 0 Then Return False
            Me.DataSource = m_DataSet

            Me.DataMember = sTable
            Return True
        Else
            Return False
        End If
    End Function

    '===================================================================================================
    '=== subroutine: BindData
    '===================================================================================================
    Private Sub BindData()

        Try

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs each time the report moves to a new data row. The rich-text control is filled here by
    ''' code rather than through a binding.
    ''' </summary>
    Private Sub ReportComponentInstructions_DataSourceRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraReports.UI.DataSourceRowEventArgs) Handles Me.DataSourceRowChanged
        Dim b() As Byte

        Try
            ' Force the Instructions to be updated for each row (Component)
            b = ConvertToByteArray(Me.GetCurrentColumnValue("Instructions"))
            If b IsNot Nothing AndAlso b.Length > 0 Then
                clInstructions.Rtf = System.Text.Encoding.Unicode.GetString(b)
            Else
                clInstructions.Text = String.Empty
            End If
            Me.GetCurrentColumnValue("Instructions")

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

End Class
