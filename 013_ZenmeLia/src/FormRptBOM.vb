Imports System.ComponentModel
Imports DevExpress.XtraReports.UI.XtraReportExtensions

''' <summary>
''' Builds a bill-of-materials preview three reports deep: a board report holds a sequence report in
''' its Subreport1, which in turn holds a component report grouped by the chosen field. Each Preview
''' click rebuilds the whole chain and keeps every level in a field. ReportComponentNet writes into
''' m_RptSequence, so it only runs right after ReportPreview has set that field. Close runs
''' ClosePreview on the board report before the form closes.
''' </summary>
Public Class FormRptBOM
    Inherits System.Windows.Forms.Form
    'Variable for Reports
    Private m_RptBoard As ReportBoard
    Private m_RptSequence As ReportSequence
    Private m_RptComponent As ReportComponent
    ''' <summary>
    ''' Set only by the constructor that takes a report name; stays Nothing when the form is made
    ''' with no arguments.
    ''' </summary>
    Private m_RptName As String
    'Constructor
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub New(ByVal RptName As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        SetFormTitle(RptName)
    End Sub


#Region " Events "
    Private Sub FormRptBOM_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Index 1 of the designer list selects "Sequence" and index 0 of the group list selects
        ' "Name", replacing the designer's default Text.
        cboTopLevel.SelectedIndex = 1
        cboGroupBy.SelectedIndex = 0
    End Sub

#End Region


#Region " Functions/Subs "
    Private Sub SetFormTitle(ByVal RptName As String)
        Select Case RptName
            Case "BOM"
            Case Else
        End Select
        m_RptName = RptName 'Set the global report name variable
    End Sub
#End Region

#Region " Buttons "
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        ReportPreview()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Only the top board report is closed; the nested reports reach the preview only through
        ' it.
        If Not m_RptBoard Is Nothing Then
            ClosePreview(m_RptBoard)
            m_RptBoard = Nothing
        End If
        Me.Close()
    End Sub

#End Region

#Region " Report "
    Private Sub ReportPreview()
        Try
            m_RptBoard = New ReportBoard(False, "BOM")
            If Not m_RptBoard Is Nothing Then
                Dim RecordCount As Long
                ' When the count is zero or less, no sequence or component reports are attached,
                ' but the board report is still previewed.
                g_Sequence.GetRowCount(RecordCount)
                If RecordCount > 0 Then 'Check to see if there is any records to report
                    m_RptSequence = New ReportSequence(False, cboTopLevel.Text = "Sequences", "BOM")
                    If Not m_RptSequence Is Nothing Then
                        m_RptBoard.Subreport1.ReportSource = m_RptSequence
                        ReportComponentNet()
                    End If
                End If
                ShowPreview(m_RptBoard)
            End If
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub ReportComponentNet()
        ' cboGroupBy.Text passes one of the designer items as the grouping, for example "Part
        ' Number".
        m_RptComponent = New ReportComponent(False, False, "BOM", Nothing, cboGroupBy.Text)
        If Not m_RptComponent Is Nothing Then
            m_RptSequence.Subreport1.ReportSource = m_RptComponent
        End If
    End Sub

#End Region
End Class
