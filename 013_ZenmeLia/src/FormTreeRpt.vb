Imports DevExpress.XtraReports.UI

''' <summary>
''' Builds a nested test-data report from the three combo boxes and opens its preview. ReportPreview
''' creates the board report and attaches a sequence subreport. ReportComponent, ReportPin and
''' ReportRange then each plug a new report into the previous report's Subreport1 and call the next
''' step while the lower-level index goes deeper. The m_Rpt fields hold this chain so each step can
''' reach its parent. The two combo handlers stop the lower level from sitting above the upper
''' level.
''' </summary>
Public Class FormTreeRpt
    Dim m_RptBoard As ReportBoard
    Dim m_RptSequence As ReportSequence
    Dim m_RptComponent As ReportComponent
    Dim m_RptPin As ReportPin
    Dim m_RptRange As ReportRange
    Dim m_RptName As String
    Public Sub New()
        InitializeComponent()
    End Sub
    Public Sub New(ByVal RptName As String)
        InitializeComponent()
        m_RptName = RptName
    End Sub

    Private Sub FormTreeRpt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both indices pick "Sequence". Setting them fires the SelectedIndexChanged handlers
        ' below, which already accept this pair.
        cboTopLevel.SelectedIndex = 1
        cboDetailLevel.SelectedIndex = 0
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ReleaseReports()
        Me.Close()
    End Sub

    Private Sub ReleaseReports()
        If m_RptBoard Is Nothing = False Then
            m_RptBoard.ClosePreview()
            m_RptBoard.Dispose()
            m_RptBoard = Nothing
        End If
        If m_RptSequence Is Nothing = False Then m_RptSequence.Dispose()
        If m_RptComponent Is Nothing = False Then m_RptComponent.Dispose()
        If m_RptPin Is Nothing = False Then m_RptPin.Dispose()
        If m_RptRange Is Nothing = False Then m_RptRange.Dispose()
        m_RptSequence = Nothing
        m_RptComponent = Nothing
        m_RptPin = Nothing
        m_RptRange = Nothing
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    'btnPreview_Click
    'For Tree reports
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        ReportPreview()
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    'ReportPreview
    'For Tree reports
    Private Sub ReportPreview()
        Dim nCount As Int64

        Try
            ReleaseReports()
            ' The detail flag is a plain text comparison, so any text other than exactly "Full"
            ' gives the basic form.
            m_RptBoard = New ReportBoard(cboDetail.Text = "Full", "Tree")
            If m_RptBoard Is Nothing = False Then
                ' nCount is filled by reference. With zero rows the board preview still opens, but
                ' with no sequence subreport.
                g_Sequence.GetRowCount(nCount)
                ' The sequence report's second argument is False only when the top level is Board.
                If nCount > 0 Then
                    'Sequence/Component level
                    m_RptSequence = New ReportSequence(cboDetail.Text = "Full", cboTopLevel.Text = "Sequence" Or cboTopLevel.Text = "Component/Net", "Tree")
                    If m_RptSequence Is Nothing = False Then
                        ' Lower-level index 0 (Sequence) stops the chain here. Higher indices
                        ' continue down through ReportComponent.
                        m_RptBoard.Subreport1.ReportSource = m_RptSequence

                        'Component/Net level needed?
                        If cboDetailLevel.SelectedIndex > 0 Then
                            ReportComponent()
                        End If
                    End If
                End If

                m_RptBoard.ShowPreview()
            End If
        Catch exp As Exception
            DisplayException(exp)
        End Try
    End Sub
    Private Sub ReportComponent()
        '-----------------------------------------
        'Create the component level sub report
        'to be added to the sequence report
        Try

            ' The second argument is True only when the top level is Component/Net.
            m_RptComponent = New ReportComponent(cboDetail.Text = "Full", cboTopLevel.Text = "Component/Net", "Tree", Nothing, "Name")
            If m_RptComponent Is Nothing = False Then
                ' Index 2 (Pin) or 3 (Range) continues the chain.
                m_RptSequence.Subreport1.ReportSource = m_RptComponent

                'Pin level needed?
                If cboDetailLevel.SelectedIndex > 1 Then
                    ReportPin()
                End If
            End If
        Catch exp As Exception
            ' A failure is shown and the chain stops at this depth. ReportPreview's own Try never
            ' sees it, so the preview still opens with fewer levels.
            DisplayException(exp)
        End Try
    End Sub
    Private Sub ReportPin()
        '-----------------------------------------
        'Create the pin sub report
        'to be added to the component report
        Try
            m_RptPin = New ReportPin(cboDetail.Text = "Full", False, Nothing)
            If m_RptPin Is Nothing = False Then
                ' Only index 3 (Range) goes one level deeper.
                m_RptComponent.Subreport1.ReportSource = m_RptPin

                'Range level needed?
                If cboDetailLevel.SelectedIndex > 2 Then
                    ReportRange()
                End If
            End If
        Catch exp As Exception
            DisplayException(exp)
        End Try
    End Sub
    Private Sub ReportRange()
        '-----------------------------------------
        'Create the range sub report
        'to be added to the pin report
        Try

            m_RptRange = New ReportRange(cboDetail.Text = "Full", Nothing)
            If m_RptRange Is Nothing = False Then
                m_RptPin.Subreport1.ReportSource = m_RptRange
            End If
        Catch exp As Exception
            DisplayException(exp)
        End Try
    End Sub

    Private Sub cboTopLevel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTopLevel.SelectedIndexChanged
        ' The lower list has no Board entry, so top index n lines up with lower index n-1.
        ' Example: top Component/Net (2) with lower Sequence (0) gives 1 > 0, so the lower level
        ' becomes Component/Net (1). Board (0) never forces a change.
        If cboTopLevel.SelectedIndex > 0 And cboTopLevel.SelectedIndex - 1 > cboDetailLevel.SelectedIndex Then
            cboDetailLevel.SelectedIndex = cboTopLevel.SelectedIndex - 1
        End If
    End Sub

    Private Sub cboDetailLevel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDetailLevel.SelectedIndexChanged
        ' If the user picks a lower level above the top level, it snaps back. The reassignment
        ' fires this handler again, but then the test fails, so it stops.
        If cboTopLevel.SelectedIndex - 1 > cboDetailLevel.SelectedIndex Then
            cboDetailLevel.SelectedIndex = cboTopLevel.SelectedIndex - 1
        End If
    End Sub
End Class
