Imports DevExpress.XtraReports.UI

''' <summary>
''' Builds a four-level report chain, where each level's Subreport1 shows the next level, and opens
''' it in a print preview.
''' </summary>
Public Class FormScanRpt
    ''' <summary>
    ''' Held so that Close can shut the preview this form opened.
    ''' </summary>
    Private m_Rpt As ReportBoard
    Private m_RptSequence As ReportSequence
    Private m_RptComponent As ReportComponent
    Private m_RptScan As ReportScan

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Only a report that Preview has built has a preview to close.
        If Not m_Rpt Is Nothing Then
            m_Rpt.ClosePreview()
            m_Rpt = Nothing
        End If

        Me.Close()

    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click

        ReportPreview()

    End Sub

    Private Sub ReportPreview()

        Try
            Dim nRows As Long

            m_Rpt = New ReportBoard(False, "Scan")
            If Not m_Rpt Is Nothing Then

                ' Sequence, component and scan levels are attached only when g_Sequence exists and
                ' has rows; otherwise the board report is previewed alone.
                If Not g_Sequence Is Nothing Then
                    Call g_Sequence.GetRowCount(nRows)
                    If nRows > 0 Then
                        ' cboTopLevel is hidden and defaults to "Sequence", so this flag is True
                        ' unless its text is changed.
                        m_RptSequence = New ReportSequence(False, cboTopLevel.Text = "Sequence" Or cboTopLevel.Text = "Component/Net", "Scan")
                        If Not m_RptSequence Is Nothing Then
                            m_Rpt.Subreport1.ReportSource = m_RptSequence
                            ReportComponent()
                        End If
                    End If
                End If
            End If
            ' Errors here or in the nested builders go to DisplayException instead of the preview.
            m_Rpt.ShowPreview()

        Catch ex As Exception
            Call DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Needs m_RptSequence already set, because it fills that report's subreport.
    ''' </summary>
    Private Sub ReportComponent()

        ' cboScan.Text is passed as typed, for example the default "Reference".
        m_RptComponent = New ReportComponent(False, cboTopLevel.Text = "Component/Net", "Scan", cboScan.Text, "Name")
        If Not m_RptComponent Is Nothing Then
            m_RptSequence.Subreport1.ReportSource = m_RptComponent
            ReportScan()
        End If

    End Sub

    Private Sub ReportScan()

        m_RptScan = New ReportScan(cboScan.Text)
        If Not m_RptScan Is Nothing Then
            m_RptComponent.Subreport1.ReportSource = m_RptScan
        End If

    End Sub

End Class
