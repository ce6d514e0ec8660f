Imports DevExpress.XtraReports.UI

Public Class FormTreeRptFENRATO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Held after the preview opens so that the Close button can shut the preview; each Preview
    ''' click replaces it, so Close only reaches the latest one.
    ''' </summary>
    Private m_RptBoard As ReportBoardFENRATO
    Private m_RptSequence As ReportSequenceFENRATO
    Private m_RptComponent As ReportComponentFENRATO
    Private m_RptScan As ReportScanFENRATO
    Private m_RptInstructions As ReportComponentInstructions
    Private m_RptPin As ReportPinFENRATO
    Private m_RptRange As ReportRangeFENRATO

    Dim m_RptName As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal RptName As String)
        InitializeComponent()
        m_RptName = RptName
    End Sub

    ''' <summary>
    ''' Top index 0 is Board and detail index 3 is Range, so the dialog opens on the full tree.
    ''' </summary>
    Private Sub FormTreeRpt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Select the top level (board)
        cboTopLevel.SelectedIndex = 0
        'Select the lowest level to be reported
        cboDetailLevel.SelectedIndex = 3 'full tree starting from board
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'Unload the report
        If Not m_RptBoard Is Nothing Then
            ' The board report is the root of the subreport chain, so closing its preview closes
            ' the whole tree report.
            m_RptBoard.ClosePreview()
            m_RptBoard = Nothing
        End If
        Me.Close()
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        ReportPreview()
    End Sub

    ''' <summary>
    ''' Each report is nested as a subreport of the level above it, so deeper levels are only
    ''' attached once their parent exists.
    ''' </summary>
    Private Sub ReportPreview()
        Dim Counter As Long

        Try
            'Create this report
            m_RptBoard = New ReportBoardFENRATO()
            If Not m_RptBoard Is Nothing Then
                'Get the rowcount of the Sequence table
                Call g_Sequence.GetRowCount(Counter)
                ' If the Sequence table has no rows, the board preview still opens, but with no
                ' subreports under it.
                If Counter > 0 Then
                    ' The first argument is True only when the top level is Sequence or
                    ' Component/Net.
                    m_RptSequence = New ReportSequenceFENRATO((cboTopLevel.Text = "Sequence" Or cboTopLevel.Text = "Component/Net"), "Tree")
                    If Not m_RptSequence Is Nothing Then
                        m_RptBoard.Subreport1.ReportSource = m_RptSequence
                        'Now handle component/net report
                        If Me.cboDetailLevel.SelectedIndex > 0 Then
                            ReportComponent()
                        End If
                    End If
                End If

                ' Reached even when a nested step failed: those steps show their own exception and
                ' return, so the preview holds whatever levels were linked.
                m_RptBoard.ShowPreview()
            End If

        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Needs m_RptSequence to be set already by ReportPreview, because the component report becomes
    ''' its Subreport1.
    ''' </summary>
    Private Sub ReportComponent()
        Try
            m_RptComponent = New ReportComponentFENRATO(cboTopLevel.Text = "Component/Net", "Tree", Nothing, "Name")
            If Not m_RptComponent Is Nothing Then
                ' The component report carries three slots: instructions in Subreport1, scan in
                ' Subreport2 and pins in Subreport3.
                m_RptSequence.Subreport1.ReportSource = m_RptComponent
                ReportInstrucitons()
                ReportScan()
                'Now handle pin report
                If Me.cboDetailLevel.SelectedIndex > 1 Then
                    ReportPin()
                End If
            End If
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    Private Sub ReportScan()
        Try
            m_RptScan = New ReportScanFENRATO()
            If Not m_RptScan Is Nothing Then
                m_RptComponent.Subreport2.ReportSource = m_RptScan
            End If
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    Private Sub ReportInstrucitons()
        Try
            m_RptInstructions = New ReportComponentInstructions()
            If Not m_RptInstructions Is Nothing Then
                m_RptComponent.Subreport1.ReportSource = m_RptInstructions
            End If
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    Private Sub ReportPin()
        Try
            m_RptPin = New ReportPinFENRATO(False, Nothing)
            If Not m_RptPin Is Nothing Then
                m_RptComponent.Subreport3.ReportSource = m_RptPin
                ' Index 3 is Range, the deepest level.
                If Me.cboDetailLevel.SelectedIndex > 2 Then
                    ReportRange()
                End If
            End If
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    Private Sub ReportRange()
        Try
            m_RptRange = New ReportRangeFENRATO()
            If Not m_RptRange Is Nothing Then
                ' Needs m_RptPin, which ReportPin sets just before it calls this method.
                m_RptPin.Subreport1.ReportSource = m_RptRange
            End If
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps detail index at least top index minus 1. For example, picking Component/Net (2) while
    ''' detail is Sequence (0) moves detail to Component/Net (1).
    ''' </summary>
    Private Sub cboTopLevel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTopLevel.SelectedIndexChanged
        '监测 reportDetail > reportTop
        If cboTopLevel.SelectedIndex > 0 And (cboTopLevel.SelectedIndex - 1) > cboDetailLevel.SelectedIndex Then
            ' Setting the index fires the detail handler again, but its test is then false, so
            ' there is no loop.
            cboDetailLevel.SelectedIndex = cboTopLevel.SelectedIndex - 1
        End If
    End Sub

    Private Sub cboDetailLevel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDetailLevel.SelectedIndexChanged
        'Comfirm reportDetail >= reportTop
        If (cboTopLevel.SelectedIndex - 1) > cboDetailLevel.SelectedIndex Then
            cboDetailLevel.SelectedIndex = cboTopLevel.SelectedIndex - 1
        End If
    End Sub
End Class
