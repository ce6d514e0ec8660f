''' <summary>
''' Displays read-only counts for one scan; every figure is computed once, when the form loads, from
''' the constructor arguments and the current sequence row.
''' </summary>
Public Class FormSummary
    Private m_sSerialNumber As String
    Private m_dtDateTime As DateTime
    ''' <summary>
    ''' Both scan ids are kept as strings and spliced straight into the SQL text. A value whose Val
    ''' is above zero selects filtering by sequence scan; otherwise m_CompScanId is used.
    ''' </summary>
    Private m_SeqScanId As String
    Private m_CompScanId As String
    ''' <summary>
    ''' Only stores the arguments; no database access happens until Load, so the counts reflect the
    ''' data at the moment the dialog is first shown.
    ''' </summary>
    Public Sub New(ByVal sSerialNumber As String, ByVal dtDateTime As DateTime, ByVal SeqScanId As String, ByVal CompScanId As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_sSerialNumber = sSerialNumber
        m_dtDateTime = dtDateTime
        m_SeqScanId = SeqScanId
        m_CompScanId = CompScanId

    End Sub

#Region "Private Functions"

    Private Sub FormSummary_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim Row As DataRow = Nothing
            ' Row is filled by reference, and its EnableTracker column decides which CompArea
            ' limits apply below.
            g_Sequence.GetCurrentDataRow(Row)
            Dim tmpNetMin As Double
            Dim tmpNetMax As Double
            ' The limits bound the No Reference test: with the tracker enabled, a failed scan
            ' whose CompArea is 30000 or -30000 counts, while 29999 does not.
            If ConvertToBoolean(Row.Item("EnableTracker")) Then
                tmpNetMin = 30000.0
                tmpNetMax = -30000.0
            Else
                tmpNetMin = 999999000000.0
                tmpNetMax = -999999000000.0
            End If

            txtSerialNumber.Text = m_sSerialNumber
            txtScanDateTime.Text = ConvertToString(m_dtDateTime)

            Dim RecordCount As Double
            Dim sSQL As String
            ' Val reads the leading number of the string, so "12" takes the sequence scan branch,
            ' while "0", "" or non-numeric text falls back to the component scan id. Each count
            ' below repeats this same choice.
            If Val(m_SeqScanId) > 0 Then
                sSQL = "SELECT COUNT(*) FROM Components WHERE SeqId = " & g_Sequence.GetId & " AND CompNetId IN (SELECT CompNetId FROM ComponentScans WHERE SequenceScanId = " & m_SeqScanId & ")"
            Else
                sSQL = "SELECT COUNT(*) FROM Components WHERE SeqId = " & g_Sequence.GetId & " AND CompNetId IN (SELECT CompNetId FROM ComponentScans WHERE CompScanId = " & m_CompScanId & ")"
            End If
            ' The COUNT(*) result comes back through RecordCount by reference, and the same
            ' variable is reused for every query.
            g_Component.GetScalar(sSQL, RecordCount)
            txtScanned.Text = ConvertToString(RecordCount)   'Scanned

            'No Reference
            If Val(m_SeqScanId) > 0 Then
                ' Counts components whose scan failed and whose CompArea lies at or beyond either
                ' limit.
                sSQL = "SELECT COUNT(*) FROM Components WHERE SeqId = " & g_Sequence.GetId & " AND CompNetId IN (SELECT CompNetId FROM ComponentScans WHERE SequenceScanId = " & m_SeqScanId & " AND Passed = False AND (CompArea >= " & tmpNetMin.ToString & " OR CompArea <= " & tmpNetMax.ToString & "))"
            Else
                sSQL = "SELECT COUNT(*) FROM Components WHERE SeqId = " & g_Sequence.GetId & " AND CompNetId IN (SELECT CompNetId FROM ComponentScans WHERE CompScanId = " & m_CompScanId & " AND Passed = False AND (CompArea >= " & tmpNetMin.ToString & " OR CompArea <= " & tmpNetMax.ToString & "))"
            End If
            g_Component.GetScalar(sSQL, RecordCount)
            txtNoRef.Text = ConvertToString(RecordCount)  'No Reference

            If Val(m_SeqScanId) > 0 Then
                sSQL = "SELECT COUNT(*) FROM Components WHERE SeqId = " & g_Sequence.GetId & " AND CompNetId IN (SELECT CompNetId FROM ComponentScans WHERE SequenceScanId = " & m_SeqScanId & " AND Passed = True)"
            Else
                sSQL = "SELECT COUNT(*) FROM Components WHERE SeqId = " & g_Sequence.GetId & " AND CompNetId IN (SELECT CompNetId FROM ComponentScans WHERE CompScanId = " & m_CompScanId & " AND Passed = True)"
            End If
            g_Component.GetScalar(sSQL, RecordCount)
            txtPassed.Text = ConvertToString(RecordCount)   'Passed

            ' Derived from the three boxes already filled, so those queries must run first. With
            ' 10 scanned, 6 passed and 1 no reference, it shows 3.
            txtFailed.Text = ConvertToString(ConvertToInteger(txtScanned.Text) - ConvertToInteger(txtPassed.Text) - ConvertToInteger(txtNoRef.Text))

            If Val(m_SeqScanId) > 0 Then
                sSQL = "SELECT COUNT(*) FROM Components WHERE SeqId = " & g_Sequence.GetId & " AND CompNetId IN (SELECT CompNetId FROM ComponentScans WHERE SequenceScanId = " & m_SeqScanId & " AND Removed = True)"
            Else
                sSQL = "SELECT COUNT(*) FROM Components WHERE SeqId = " & g_Sequence.GetId & " AND CompNetId IN (SELECT CompNetId FROM ComponentScans WHERE CompScanId = " & m_CompScanId & " AND Removed = True)"
            End If
            g_Component.GetScalar(sSQL, RecordCount)
            txtRemoved.Text = ConvertToString(RecordCount)  'Removed

            If Val(m_SeqScanId) > 0 Then
                ' NOT IN picks the sequence's components that have no scan row for this scan, the
                ' opposite of the Scanned query.
                sSQL = "SELECT COUNT(*) FROM Components WHERE SeqId = " & g_Sequence.GetId & " AND CompNetId NOT IN (SELECT CompNetId FROM ComponentScans WHERE SequenceScanId = " & m_SeqScanId & ")"
            Else
                sSQL = "SELECT COUNT(*) FROM Components WHERE SeqId = " & g_Sequence.GetId & " AND CompNetId NOT IN (SELECT CompNetId FROM ComponentScans WHERE CompScanId = " & m_CompScanId & ")"
            End If
            g_Component.GetScalar(sSQL, RecordCount)
            txtNotScanned.Text = ConvertToString(RecordCount)  'Not Scanned

        Catch ex As Exception
            ' Any failure skips the remaining steps, leaving later boxes empty, and is reported
            ' without stopping the dialog from opening.
            DisplayException(ex)
        End Try
    End Sub

#End Region

#Region "Event Functions"

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Setting DialogResult closes the dialog when it is shown modally; the form's control box
        ' is hidden, so this button is the close path it offers.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

#End Region

End Class
