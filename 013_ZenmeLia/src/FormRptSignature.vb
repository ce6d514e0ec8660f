Imports DevExpress.XtraReports.UI.XtraReportExtensions

''' <summary>
''' Builds a signature report five levels deep: sequence, component/net, pin, range and signature,
''' each nested in the Subreport1 of the level above. Each builder creates its level, attaches it to
''' the level above and then calls the next builder, so the order is fixed and each step reads the
''' field set just before it. The Level and Scan choices decide which levels the reports show and
''' which scans they include. Close runs ClosePreview on the top report only.
''' </summary>
Public Class FormRptSignature
    Inherits System.Windows.Forms.Form

    'Variables for reports - Signature
    Private m_Rpt As ReportSigSequence
    Private m_RptComponent As ReportSigComponent
    Private m_RptPin As ReportSigPin
    Private m_RptRange As ReportSigRange
    Private m_RptSignature As ReportSignature

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Functions/Private Subs "

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        TestReport()
    End Sub

    Private Sub TestReport()
        Try
            If Not m_Rpt Is Nothing Then
                ClosePreview(m_Rpt)
            End If
            m_Rpt = New ReportSigSequence
            If Not m_Rpt Is Nothing Then
                ReportComponent()
                ShowPreview(m_Rpt)
            End If
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub ReportComponent()
        ' True for "Component/Net" or "Pin"; choosing "Sequence" gives False.
        m_RptComponent = New ReportSigComponent((cboLevel.Text = "Component/Net") Or (cboLevel.Text = "Pin"))
        If Not m_RptComponent Is Nothing Then
            m_Rpt.Subreport1.ReportSource = m_RptComponent
            ReportPin()
        End If
    End Sub

    Private Sub ReportPin()
        ' True only when the level is "Pin".
        m_RptPin = New ReportSigPin(cboLevel.Text = "Pin")
        If Not m_RptPin Is Nothing Then
            m_RptComponent.Subreport1.ReportSource = m_RptPin
            ReportRange()
        End If
    End Sub

    Private Sub ReportRange()
        m_RptRange = New ReportSigRange
        If Not m_RptRange Is Nothing Then
            m_RptPin.Subreport1.ReportSource = m_RptRange
            ReportSignature()
        End If
    End Sub

    Private Sub ReportSignature()
        ' The raw combo texts are passed, for example "Pin" and "Merged".
        m_RptSignature = New ReportSignature(cboLevel.Text, cboScan.Text)
        If Not m_RptSignature Is Nothing Then
            m_RptRange.Subreport1.ReportSource = m_RptSignature
        End If
    End Sub

#End Region

#Region " Buttons "

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The nested reports are reached only through m_Rpt, so closing its preview covers the
        ' whole chain.
        If Not m_Rpt Is Nothing Then
            ClosePreview(m_Rpt)
            m_Rpt = Nothing
        End If
        Me.Close()
    End Sub


#End Region

End Class
