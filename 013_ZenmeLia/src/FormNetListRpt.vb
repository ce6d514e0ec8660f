Imports DevExpress.XtraReports.UI

Public Class FormNetListRpt
    ''' <summary>
    ''' Kept on the form so the close button can shut an open board preview. Each preview replaces
    ''' these objects.
    ''' </summary>
    Dim m_RptBoard As ReportBoard
    Dim m_RptSequence As ReportSequence
    Dim m_RptNetList As ReportNetList

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        ReportPreview()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Only the board is closed here, because the sequence report hangs under it as a
        ' subreport.
        If m_RptBoard IsNot Nothing Then
            m_RptBoard.ClosePreview()
            m_RptBoard = Nothing
        End If
        Me.Close()
    End Sub

    Private Sub ReportPreview()
        Try
            ' The board is always built and previewed, even when there are no sequence rows.
            m_RptBoard = New ReportBoard(False, "NetList")
            If m_RptBoard IsNot Nothing Then

                Dim lSeqRecCnt As Long
                ' lSeqRecCnt starts at zero, so unless GetRowCount sets a positive count, the
                ' board previews with no sequence or net list subreport.
                g_Sequence.GetRowCount(lSeqRecCnt)
                If lSeqRecCnt > 0 Then

                    ' True when the hidden top-level combo keeps its "Sequence" default.
                    m_RptSequence = New ReportSequence(False, _
                                        (cboTopLevel.Text = "Sequence"), _
                                        "NetList")

                    If m_RptSequence IsNot Nothing Then
                        m_RptBoard.Subreport1.ReportSource = m_RptSequence
                        ' This must follow m_RptSequence's creation, because the net list is
                        ' attached under it. With three sequence rows, for example, the chain is
                        ' board, then sequence, then net list.
                        ReportNetList()
                    End If
                End If

                m_RptBoard.ShowPreview()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub ReportNetList()
        m_RptNetList = New ReportNetList
        If m_RptNetList IsNot Nothing Then
            m_RptSequence.Subreport1.ReportSource = m_RptNetList
        End If
    End Sub


End Class
