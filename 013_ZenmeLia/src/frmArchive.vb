Option Explicit On
Option Infer Off

Public Class frmArchive

    ''' <summary>
    ''' Shared by LoadData and DeleteRows; it is created when the form is first shown and disposed
    ''' when the form closes, so neither method can run before Shown.
    ''' </summary>
    Dim clsSeqScanArchive As ClsBase
    Private Sub frmArchive_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown

        clsSeqScanArchive = New ClsBase(gDatabaseObject, "SequenceScanArchives", "SeqScanId")
        LoadData()

    End Sub
    ''' <summary>
    ''' Rebinds the grid to a fresh copy of the whole archive table; this is called at startup and
    ''' after every delete so removed rows disappear.
    ''' </summary>
    Private Sub LoadData()

        Dim query As String = "SELECT * FROM SequenceScanArchives"

        Dim dt As New DataTable
        clsSeqScanArchive.ExecuteQuery(query, dt)

        If dt IsNot Nothing AndAlso dt.Rows IsNot Nothing Then

            ' The column indexes below follow the column order of SELECT *, so the table must have
            ' at least 16 columns or these lines throw; column 0 must be SeqScanId because the
            ' button handlers read it from Cells(0).
            dgvArchive.DataSource = dt
            dgvArchive.Columns(2).Visible = False
            dgvArchive.Columns(3).Visible = False
            dgvArchive.Columns(7).Visible = False
            dgvArchive.Columns(8).Visible = False
            dgvArchive.Columns(9).Visible = False
            dgvArchive.Columns(10).Visible = False
            dgvArchive.Columns(11).Visible = False
            dgvArchive.Columns(12).Visible = False
            dgvArchive.Columns(13).Visible = False
            dgvArchive.Columns(14).Visible = False
            dgvArchive.Columns(15).Visible = False
            dgvArchive.AllowUserToAddRows = False
            dgvArchive.AllowUserToDeleteRows = False
            dgvArchive.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            dgvArchive.Columns(0).Width = 85
            dgvArchive.Columns(1).Width = 85
            dgvArchive.Columns(4).Width = 125
            dgvArchive.Columns(5).Width = 120
            dgvArchive.Columns(6).Width = 100
        End If

    End Sub

    Private Sub frmArchive_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Not btnClose.Enabled AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Exit Sub
        End If
        ' Releases the shared archive object created in frmArchive_Shown.
        clsSeqScanArchive.Dispose(True, False)

    End Sub

    Private Sub btnUnArchive_Click(sender As System.Object, e As System.EventArgs) Handles btnUnArchive.Click

        Dim msg As String = ""
        Dim ScanId As Integer
        Dim SigId As Integer
        Dim SeqScanId As Integer
        Dim query As String

        msg = "The selected Sequence Scans and signatures in the Archive, will be unarchived for the Board. Has a backup been created? Are you sure you want to Unarchive?"
        ' Any answer other than Yes leaves both the live data and the archive untouched.
        If DisplayMessage(msg, MsgBoxStyle.YesNo, "Archive Signatures", False) <> MsgBoxResult.Yes Then Exit Sub

        ' The buttons stay disabled until the whole copy-and-delete pass finishes, so the work
        ' cannot be started twice or the form closed partway through.
        btnClose.Enabled = False
        btnDelete.Enabled = False
        btnUnArchive.Enabled = False
        dgvArchive.Enabled = False
        Dim keepRows As New List(Of DataGridViewRow)

        Dim CompScanArchiveclass As ClsBase = New ClsBase(gDatabaseObject, "ComponentScanArchives", "CompScanId")
        Dim SignatureArchiveclass As ClsBase = New ClsBase(gDatabaseObject, "SignatureArchives", "SigId")
        Dim SequenceScanArchiveclass As ClsBase = New ClsBase(gDatabaseObject, "SequenceScanArchives", "SeqScanId")
        ' Each selected row advances the bar by one, so the bar reaches Maximum exactly when the
        ' loop ends; with nothing selected, Maximum is 0 and the loop body never runs.
        ProgressBar1.Maximum = dgvArchive.SelectedRows.Count
        ProgressBar1.Minimum = 0
        ProgressBar1.Value = 0
        For Each row As DataGridViewRow In dgvArchive.SelectedRows
            Dim seqAdded As Boolean = False
            query = "SELECT * FROM SequenceScanArchives WHERE SeqScanId = " & ConvertToString(row.Cells(0).Value)
            Dim dtSeqScan As New DataTable
            SequenceScanArchiveclass.ExecuteQuery(query, dtSeqScan)
            If dtSeqScan IsNot Nothing Then
                ' A restore happens only when the id matches exactly one archived sequence scan;
                ' zero or several matches skip the row.
                If dtSeqScan.Rows IsNot Nothing AndAlso dtSeqScan.Rows.Count = 1 Then
                    Dim drSeqScan As DataRow = dtSeqScan.Rows(0)
                    Dim objectArray() As Object = {}
                    ' The archived row's field values, in column order, become the new live row
                    ' passed to AddDataRow.
                    objectArray = drSeqScan.ItemArray
                    query = "SELECT * FROM ComponentScanArchives WHERE SequenceScanId = " & ConvertToString(drSeqScan("SeqScanId"))
                    Dim dt As New DataTable
                    CompScanArchiveclass.ExecuteQuery(query, dt)
                    If dt IsNot Nothing Then
                        If dt.Rows IsNot Nothing Then
                            ' The sequence scan is added to the live data only when it has at
                            ' least one archived component scan.
                            If dt.Rows.Count > 0 Then
                                If Not g_SeqScan.AddDataRow(objectArray, SeqScanId) Then
                                    ' Reports the field count and the last field value of the row
                                    ' that failed to add, then carries on with the next row.
                                    MsgBox("Error: " & objectArray.Length.ToString & "[" & objectArray(objectArray.Length - 1).ToString & "]")
                                Else
                                    seqAdded = True
                                End If
                            End If

                            For Each dr As DataRow In dt.Rows
                                If Not seqAdded Then Exit For
                                objectArray = {}
                                objectArray = dr.ItemArray
                                ' Column 2 is overwritten with the SeqScanId value left after the
                                ' sequence scan was added. For example, if archived sequence 17
                                ' comes back as 42, every component scan archived under 17 is
                                ' added with 42 in column 2.
                                objectArray(2) = SeqScanId
                                If Not g_Scan.AddDataRow(objectArray, ScanId) Then
                                    MsgBox("Error: " & objectArray.Length.ToString & "[" & objectArray(objectArray.Length - 1).ToString & "]")
                                    Continue For
                                End If
                                ' Signatures are found by the component scan's archived
                                ' CompScanId, not by the new ScanId.
                                query = "SELECT * FROM SignatureArchives WHERE ScanId = " & ConvertToString(dr("CompScanId"))
                                Dim dtSig As New DataTable
                                SignatureArchiveclass.ExecuteQuery(query, dtSig)
                                If dtSig IsNot Nothing Then
                                    If dtSig.Rows IsNot Nothing Then
                                        For Each drSig As DataRow In dtSig.Rows
                                            objectArray = {}
                                            objectArray = drSig.ItemArray
                                            ' Column 1 of each signature gets the ScanId value
                                            ' left by the component scan's AddDataRow call, which
                                            ' links the signature to the restored scan.
                                            objectArray(1) = ScanId
                                            If Not g_Signature.AddDataRow(objectArray, SigId) Then
                                                MsgBox("Error: " & objectArray.Length.ToString & "[" & objectArray(objectArray.Length - 1).ToString & "]")
                                            End If
                                        Next
                                        dtSig.Clear()
                                    End If
                                    dtSig.Dispose()
                                    dtSig = Nothing
                                End If
                                ' Called once per restored component scan so a long restore does not hold
                                ' the loop without a break.
                                g_Dorrovel.DoEvents(True)
                            Next
                            dt.Clear()
                        End If
                        dt.Dispose()
                        dt = Nothing
                    End If
                    dtSeqScan.Clear()
                End If
                dtSeqScan.Dispose()
                dtSeqScan = Nothing
            End If
            If Not seqAdded Then keepRows.Add(row)
            ProgressBar1.Value += 1
        Next

        ' These three helpers exist only for this restore pass and are released before the archive
        ' rows are deleted.
        CompScanArchiveclass.Dispose(True, False)
        SignatureArchiveclass.Dispose(True, False)
        SequenceScanArchiveclass.Dispose(True, False)
        For Each keepRow As DataGridViewRow In keepRows
            keepRow.Selected = False
        Next
        dgvArchive.Enabled = True

        ' Uses the same grid selection to remove the restored sequences from the archive;
        ' DeleteRows also resets the progress bar, reloads the grid and re-enables the buttons.
        DeleteRows()

        btnClose.Enabled = True
        btnDelete.Enabled = True
        btnUnArchive.Enabled = True
        MsgBox("Unarchive complete!  Close the database, Repair and reopen.", MsgBoxStyle.OkOnly, "Sequence Scan Archive")

    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click

        Dim msg As String = "All of the Selected Sequence Scans and signatures will be deleted from the Archive. Has a backup been created? Are you sure you want to Delete?"
        If DisplayMessage(msg, MsgBoxStyle.YesNo, "Archive Signatures", False) <> MsgBoxResult.Yes Then Exit Sub

        DeleteRows()

    End Sub
    ''' <summary>
    ''' Shared by the Delete button and the end of an unarchive pass; it acts on whatever rows are
    ''' selected in the grid at the moment it is called.
    ''' </summary>
    Private Sub DeleteRows()

        btnClose.Enabled = False
        btnDelete.Enabled = False
        btnUnArchive.Enabled = False
        ProgressBar1.Maximum = dgvArchive.SelectedRows.Count
        ProgressBar1.Minimum = 0
        ProgressBar1.Value = 0
        For Each row As DataGridViewRow In dgvArchive.SelectedRows
            ' For each selected id, the sequence scan row is removed first, then the signatures of its
            ' component scans, then its component scans, all through the shared archive object.
            Dim query As String = "DELETE FROM SequenceScanArchives WHERE SeqScanId = " & ConvertToString(row.Cells(0).Value)
            clsSeqScanArchive.ExecuteNonQuery(query, True)
            query = "DELETE FROM SignatureArchives WHERE ScanId IN (SELECT CompScanId FROM ComponentScanArchives WHERE SequenceScanId = @Data1)"
            clsSeqScanArchive.ExecuteNonQuery(query, New Object() {Nothing, row.Cells(0).Value})
            query = "DELETE FROM ComponentScanArchives WHERE SequenceScanId = " & ConvertToString(row.Cells(0).Value)
            clsSeqScanArchive.ExecuteNonQuery(query, True)
            ProgressBar1.Value += 1
        Next
        ' Reloading replaces the grid's data source, so the deleted rows vanish and the earlier
        ' selection is lost.
        LoadData()

        dgvArchive.Refresh()

        btnClose.Enabled = True
        btnDelete.Enabled = True
        btnUnArchive.Enabled = True

    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

End Class
