Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the stored settings of external number 2 for the current component into the
    ''' component-side controls of that external. It needs both g_Component and g_CompExternal to be
    ''' set, otherwise it returns without touching the form. The record is found by filtering the
    ''' table supplied by g_CompExternal on the component id and the external number. The handler
    ''' only goes on when exactly one row matches.
    ''' </summary>
    Private Sub btnExternal2FromComp_Click(sender As System.Object, e As System.EventArgs) Handles btnExternal2FromComp.Click
        Dim InDataRow As DataRow()
        Dim OutDataRow As DataRow = Nothing
        Dim OutDataTable As DataTable = Nothing
        Try
            ' A missing component or component external means there is nothing to read, so the
            ' handler exits silently with no message.
            If g_Component Is Nothing Then Exit Sub
            If g_CompExternal Is Nothing Then Exit Sub
            ' A new empty table is passed to GetDataTable to be filled. The Nothing check after
            ' the call covers the case where the reference comes back unset.
            OutDataTable = New DataTable
            g_CompExternal.GetDataTable(OutDataTable)
            If OutDataTable Is Nothing Then Exit Sub
            ' The id is concatenated into a DataTable filter expression. For a component whose
            ' GetId returns 17, the filter reads "CompNetId = 17 AND ExternalNumber = 2".
            Dim Filter As String = "CompNetId = " & g_Component.GetId & " AND ExternalNumber = 2"
            OutDataTable.Select(Filter)
            InDataRow = OutDataTable.Select(Filter)
            ' Zero rows and more than one matching row both end the handler without a message, so
            ' every control keeps what it showed before.
            If InDataRow.Length <> 1 Then Exit Sub
            OutDataRow = InDataRow(0)
            If OutDataRow Is Nothing Then Exit Sub
            ' Only visible controls are written. A hidden control keeps its current value and its
            ' column is never read. Setting0 to Setting5 map to the selection boxes with the same
            ' digit. Text0 to Text5 and Boolean0 to Boolean5 follow the same digit-for-digit
            ' mapping below.
            If cboExternal2CompSelection0.Visible Then cboExternal2CompSelection0.Text = ConvertToString(OutDataRow("Setting0"))
            If cboExternal2CompSelection1.Visible Then cboExternal2CompSelection1.Text = ConvertToString(OutDataRow("Setting1"))
            If cboExternal2CompSelection2.Visible Then cboExternal2CompSelection2.Text = ConvertToString(OutDataRow("Setting2"))
            If cboExternal2CompSelection3.Visible Then cboExternal2CompSelection3.Text = ConvertToString(OutDataRow("Setting3"))
            If cboExternal2CompSelection4.Visible Then cboExternal2CompSelection4.Text = ConvertToString(OutDataRow("Setting4"))
            If cboExternal2CompSelection5.Visible Then cboExternal2CompSelection5.Text = ConvertToString(OutDataRow("Setting5"))

            If txtExternal2CompText0.Visible Then txtExternal2CompText0.Text = ConvertToString(OutDataRow("Text0"))
            If txtExternal2CompText1.Visible Then txtExternal2CompText1.Text = ConvertToString(OutDataRow("Text1"))
            If txtExternal2CompText2.Visible Then txtExternal2CompText2.Text = ConvertToString(OutDataRow("Text2"))
            If txtExternal2CompText3.Visible Then txtExternal2CompText3.Text = ConvertToString(OutDataRow("Text3"))
            If txtExternal2CompText4.Visible Then txtExternal2CompText4.Text = ConvertToString(OutDataRow("Text4"))
            If txtExternal2CompText5.Visible Then txtExternal2CompText5.Text = ConvertToString(OutDataRow("Text5"))

            ' Boolean columns become check states through ConvertToBoolean, the counterpart of
            ' ConvertToString used for the text-valued columns above.
            If chkExternal2CompBoolean0.Visible Then chkExternal2CompBoolean0.Checked = ConvertToBoolean(OutDataRow("Boolean0"))
            If chkExternal2CompBoolean1.Visible Then chkExternal2CompBoolean1.Checked = ConvertToBoolean(OutDataRow("Boolean1"))
            If chkExternal2CompBoolean2.Visible Then chkExternal2CompBoolean2.Checked = ConvertToBoolean(OutDataRow("Boolean2"))
            If chkExternal2CompBoolean3.Visible Then chkExternal2CompBoolean3.Checked = ConvertToBoolean(OutDataRow("Boolean3"))
            If chkExternal2CompBoolean4.Visible Then chkExternal2CompBoolean4.Checked = ConvertToBoolean(OutDataRow("Boolean4"))
            If chkExternal2CompBoolean5.Visible Then chkExternal2CompBoolean5.Checked = ConvertToBoolean(OutDataRow("Boolean5"))
            ' The table reference is dropped only on the full path. The early exits leave it to go
            ' out of scope with the method.
            OutDataTable = Nothing
        Catch ex As Exception
            ' Any exception, including one from reading a column the row does not have, is shown
            ' through DisplayException and not rethrown, so the click always returns normally.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the sequence-side controls of external number 2 back to the SequenceExternals row of
    ''' the current sequence. Up to three UPDATE statements run: one for the selection boxes, one
    ''' for the text boxes and one for the check boxes. Each statement lists only the columns whose
    ''' control is visible. Afterwards the external data set and the tree grid are refreshed. Both
    ''' g_Sequence and g_SeqExternal must be set, or the click does nothing.
    ''' </summary>
    Private Sub btnExternal2SetSequence_Click(sender As System.Object, e As System.EventArgs) Handles btnExternal2SetSequence.Click
        Try
            If g_Sequence Is Nothing Then Exit Sub
            If g_SeqExternal Is Nothing Then Exit Sub
            Dim SqlStr As String
            Dim Index As Integer
            ' When g_External reports that external 2 deletes scans on change, the user must
            ' confirm first. Answering No leaves both the scans and the database row untouched.
            If g_External.GetSequenceDeleteScansOnChange(2) Then
                Dim Prompt As String
                Prompt = "Changing External settings, All sequence scans will be deleted, Are you sure?"
                ' Only an explicit No cancels. Any other result returned by DisplayMessage goes on
                ' to the deletion.
                If DisplayMessage(Prompt, MsgBoxStyle.YesNo, Nothing, True) = MsgBoxResult.No Then Exit Sub
                ' Deletion runs before any UPDATE. Once confirmed, the scans are gone even if a
                ' later statement throws and the settings stay as they were.
                g_Dorrovel.DeleteSignatures(True, 0)
            End If

            ' Index counts the column assignments added so far. It decides whether a comma is
            ' needed before the next assignment and whether the finished statement runs at all.
            SqlStr = "UPDATE SequenceExternals SET "
            Index = 0
            ' Example: suppose only selections 1 and 2 are visible, showing A and B'C, and the
            ' sequence id is 5. The statement becomes "UPDATE SequenceExternals SET Setting1 =
            ' 'A', Setting2 = 'B''C' WHERE SeqId = 5 AND ExternalNumber = 2".
            If cboExternal2SequenceSelection0.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                ' Each single quote in the entered text is doubled, so the value stays one SQL
                ' string literal.
                SqlStr = SqlStr & "Setting0 = '" & Replace(cboExternal2SequenceSelection0.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If cboExternal2SequenceSelection1.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Setting1 = '" & Replace(cboExternal2SequenceSelection1.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If cboExternal2SequenceSelection2.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Setting2 = '" & Replace(cboExternal2SequenceSelection2.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If cboExternal2SequenceSelection3.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Setting3 = '" & Replace(cboExternal2SequenceSelection3.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If cboExternal2SequenceSelection4.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Setting4 = '" & Replace(cboExternal2SequenceSelection4.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If cboExternal2SequenceSelection5.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Setting5 = '" & Replace(cboExternal2SequenceSelection5.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            ' The WHERE clause picks the same row the sequence loader selects in memory: the
            ' current sequence id with external number 2.
            SqlStr = SqlStr & " WHERE SeqId = " & g_Sequence.GetId & " AND ExternalNumber = 2"
            ' If no selection box is visible, Index stays 0 and the statement is skipped. Its SET
            ' list would otherwise be empty.
            If Index > 0 Then g_SeqExternal.ExecuteNonQuery(SqlStr, False)

            ' Index and SqlStr are reset so the text columns go out in a second, independent
            ' statement. If this one fails, the settings already written by the first statement
            ' remain.
            Index = 0
            SqlStr = "UPDATE SequenceExternals SET "
            If txtExternal2SequenceText0.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Text0 = '" & Replace(txtExternal2SequenceText0.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If txtExternal2SequenceText1.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Text1 = '" & Replace(txtExternal2SequenceText1.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If txtExternal2SequenceText2.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Text2 = '" & Replace(txtExternal2SequenceText2.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If txtExternal2SequenceText3.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Text3 = '" & Replace(txtExternal2SequenceText3.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If txtExternal2SequenceText4.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Text4 = '" & Replace(txtExternal2SequenceText4.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If txtExternal2SequenceText5.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Text5 = '" & Replace(txtExternal2SequenceText5.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            SqlStr = SqlStr & " WHERE SeqId = " & g_Sequence.GetId & " AND ExternalNumber = 2"
            If Index > 0 Then g_SeqExternal.ExecuteNonQuery(SqlStr, False)

            ' The check boxes form the third statement, built with the same comma and counting
            ' rule.
            Index = 0
            SqlStr = "UPDATE SequenceExternals SET "
            If chkExternal2SequenceBoolean0.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                ' The Checked value is written through ConvertToString without quotes. Its result
                ' must therefore be a literal the database accepts for the Boolean columns.
                SqlStr = SqlStr & "Boolean0 = " & ConvertToString(chkExternal2SequenceBoolean0.Checked)
                Index = Index + 1
            End If
            If chkExternal2SequenceBoolean1.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Boolean1 = " & ConvertToString(chkExternal2SequenceBoolean1.Checked)
                Index = Index + 1
            End If
            If chkExternal2SequenceBoolean2.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Boolean2 = " & ConvertToString(chkExternal2SequenceBoolean2.Checked)
                Index = Index + 1
            End If
            If chkExternal2SequenceBoolean3.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Boolean3 = " & ConvertToString(chkExternal2SequenceBoolean3.Checked)
                Index = Index + 1
            End If
            If chkExternal2SequenceBoolean4.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Boolean4 = " & ConvertToString(chkExternal2SequenceBoolean4.Checked)
                Index = Index + 1
            End If
            If chkExternal2SequenceBoolean5.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Boolean5 = " & ConvertToString(chkExternal2SequenceBoolean5.Checked)
                Index = Index + 1
            End If
            SqlStr = SqlStr & " WHERE SeqId = " & g_Sequence.GetId & " AND ExternalNumber = 2"
            If Index > 0 Then g_SeqExternal.ExecuteNonQuery(SqlStr, False)
            ' The data set update and the grid refresh run even when all three statements were
            ' skipped because no control was visible.
            g_SeqExternal.UpdateDataSet()
            g_Dorrovel.TreeFormGridUpdate(0, False)
        Catch ex As Exception
            ' Errors from the confirmation, the deletion or any statement are shown and swallowed.
            ' Statements that already ran are not undone here.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sequence-side counterpart of the component loader. It reads the SequenceExternals row of the
    ''' current sequence with external number 2 from the table filled by g_SeqExternal. It then
    ''' copies that row into the sequence-side controls of external 2, the same controls the save
    ''' handler above reads back.
    ''' </summary>
    Private Sub btnExternal2FromSequence_Click(sender As System.Object, e As System.EventArgs) Handles btnExternal2FromSequence.Click
        Dim InDataRow As DataRow()
        Dim OutDataRow As DataRow = Nothing
        Dim OutDataTable As DataTable = Nothing
        Try
            If g_Sequence Is Nothing Then Exit Sub
            If g_SeqExternal Is Nothing Then Exit Sub
            OutDataTable = New DataTable
            g_SeqExternal.GetDataTable(OutDataTable)
            If OutDataTable Is Nothing Then Exit Sub
            ' Sequence rows are keyed by SeqId rather than CompNetId. With sequence id 5 the
            ' filter reads "SeqId = 5 AND ExternalNumber = 2".
            Dim Filter As String = "SeqId = " & g_Sequence.GetId & " AND ExternalNumber = 2"
            InDataRow = OutDataTable.Select(Filter)
            ' Anything other than exactly one matching row leaves the controls unchanged without a
            ' message.
            If InDataRow.Length <> 1 Then Exit Sub
            OutDataRow = InDataRow(0)
            If OutDataRow Is Nothing Then Exit Sub
            ' Hidden controls are neither written here nor saved by the set handler. The values
            ' behind them therefore stay as stored in the database through a load, edit and save
            ' round trip.
            If cboExternal2SequenceSelection0.Visible Then cboExternal2SequenceSelection0.Text = ConvertToString(OutDataRow("Setting0"))
            If cboExternal2SequenceSelection1.Visible Then cboExternal2SequenceSelection1.Text = ConvertToString(OutDataRow("Setting1"))
            If cboExternal2SequenceSelection2.Visible Then cboExternal2SequenceSelection2.Text = ConvertToString(OutDataRow("Setting2"))
            If cboExternal2SequenceSelection3.Visible Then cboExternal2SequenceSelection3.Text = ConvertToString(OutDataRow("Setting3"))
            If cboExternal2SequenceSelection4.Visible Then cboExternal2SequenceSelection4.Text = ConvertToString(OutDataRow("Setting4"))
            If cboExternal2SequenceSelection5.Visible Then cboExternal2SequenceSelection5.Text = ConvertToString(OutDataRow("Setting5"))

            If txtExternal2SequenceText0.Visible Then txtExternal2SequenceText0.Text = ConvertToString(OutDataRow("Text0"))
            If txtExternal2SequenceText1.Visible Then txtExternal2SequenceText1.Text = ConvertToString(OutDataRow("Text1"))
            If txtExternal2SequenceText2.Visible Then txtExternal2SequenceText2.Text = ConvertToString(OutDataRow("Text2"))
            If txtExternal2SequenceText3.Visible Then txtExternal2SequenceText3.Text = ConvertToString(OutDataRow("Text3"))
            If txtExternal2SequenceText4.Visible Then txtExternal2SequenceText4.Text = ConvertToString(OutDataRow("Text4"))
            If txtExternal2SequenceText5.Visible Then txtExternal2SequenceText5.Text = ConvertToString(OutDataRow("Text5"))

            If chkExternal2SequenceBoolean0.Visible Then chkExternal2SequenceBoolean0.Checked = ConvertToBoolean(OutDataRow("Boolean0"))
            If chkExternal2SequenceBoolean1.Visible Then chkExternal2SequenceBoolean1.Checked = ConvertToBoolean(OutDataRow("Boolean1"))
            If chkExternal2SequenceBoolean2.Visible Then chkExternal2SequenceBoolean2.Checked = ConvertToBoolean(OutDataRow("Boolean2"))
            If chkExternal2SequenceBoolean3.Visible Then chkExternal2SequenceBoolean3.Checked = ConvertToBoolean(OutDataRow("Boolean3"))
            If chkExternal2SequenceBoolean4.Visible Then chkExternal2SequenceBoolean4.Checked = ConvertToBoolean(OutDataRow("Boolean4"))
            If chkExternal2SequenceBoolean5.Visible Then chkExternal2SequenceBoolean5.Checked = ConvertToBoolean(OutDataRow("Boolean5"))
            OutDataTable = Nothing
        Catch ex As Exception
            ' As in the component loader, any exception is displayed and the click ends normally.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same load as for external 2, but the filter selects ExternalNumber 1 and the values go to
    ''' the External1 sequence controls.
    ''' </summary>
    Private Sub btnExternal1FromSequence_Click(sender As System.Object, e As System.EventArgs) Handles btnExternal1FromSequence.Click
        Dim InDataRow As DataRow()
        Dim OutDataRow As DataRow = Nothing
        Dim OutDataTable As DataTable = Nothing
        Try
            If g_Sequence Is Nothing Then Exit Sub
            If g_SeqExternal Is Nothing Then Exit Sub
            OutDataTable = New DataTable
            g_SeqExternal.GetDataTable(OutDataTable)
            If OutDataTable Is Nothing Then Exit Sub
            ' The external number in this filter must match the one used by the external 1 save,
            ' or the loaded and saved rows would differ.
            Dim Filter As String = "SeqId = " & g_Sequence.GetId & " AND ExternalNumber = 1"
            OutDataTable.Select(Filter)
            InDataRow = OutDataTable.Select(Filter)
            ' No row, or duplicate rows for this sequence and external, end the handler silently.
            If InDataRow.Length <> 1 Then Exit Sub
            OutDataRow = InDataRow(0)
            If OutDataRow Is Nothing Then Exit Sub
            ' Only visible External1 controls receive values, using the same column-to-digit
            ' mapping as the other loaders.
            If cboExternal1SequenceSelection0.Visible Then cboExternal1SequenceSelection0.Text = ConvertToString(OutDataRow("Setting0"))
            If cboExternal1SequenceSelection1.Visible Then cboExternal1SequenceSelection1.Text = ConvertToString(OutDataRow("Setting1"))
            If cboExternal1SequenceSelection2.Visible Then cboExternal1SequenceSelection2.Text = ConvertToString(OutDataRow("Setting2"))
            If cboExternal1SequenceSelection3.Visible Then cboExternal1SequenceSelection3.Text = ConvertToString(OutDataRow("Setting3"))
            If cboExternal1SequenceSelection4.Visible Then cboExternal1SequenceSelection4.Text = ConvertToString(OutDataRow("Setting4"))
            If cboExternal1SequenceSelection5.Visible Then cboExternal1SequenceSelection5.Text = ConvertToString(OutDataRow("Setting5"))

            If txtExternal1SequenceText0.Visible Then txtExternal1SequenceText0.Text = ConvertToString(OutDataRow("Text0"))
            If txtExternal1SequenceText1.Visible Then txtExternal1SequenceText1.Text = ConvertToString(OutDataRow("Text1"))
            If txtExternal1SequenceText2.Visible Then txtExternal1SequenceText2.Text = ConvertToString(OutDataRow("Text2"))
            If txtExternal1SequenceText3.Visible Then txtExternal1SequenceText3.Text = ConvertToString(OutDataRow("Text3"))
            If txtExternal1SequenceText4.Visible Then txtExternal1SequenceText4.Text = ConvertToString(OutDataRow("Text4"))
            If txtExternal1SequenceText5.Visible Then txtExternal1SequenceText5.Text = ConvertToString(OutDataRow("Text5"))

            If chkExternal1SequenceBoolean0.Visible Then chkExternal1SequenceBoolean0.Checked = ConvertToBoolean(OutDataRow("Boolean0"))
            If chkExternal1SequenceBoolean1.Visible Then chkExternal1SequenceBoolean1.Checked = ConvertToBoolean(OutDataRow("Boolean1"))
            If chkExternal1SequenceBoolean2.Visible Then chkExternal1SequenceBoolean2.Checked = ConvertToBoolean(OutDataRow("Boolean2"))
            If chkExternal1SequenceBoolean3.Visible Then chkExternal1SequenceBoolean3.Checked = ConvertToBoolean(OutDataRow("Boolean3"))
            If chkExternal1SequenceBoolean4.Visible Then chkExternal1SequenceBoolean4.Checked = ConvertToBoolean(OutDataRow("Boolean4"))
            If chkExternal1SequenceBoolean5.Visible Then chkExternal1SequenceBoolean5.Checked = ConvertToBoolean(OutDataRow("Boolean5"))
            OutDataTable = Nothing
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the sequence-side controls of external number 1, built the same way as the external 2
    ''' save. There is an optional confirmation and scan deletion, then up to three UPDATE
    ''' statements for the visible selection, text and check-box controls, filtered on
    ''' ExternalNumber 1. Here the confirmation passes False as the last argument of DisplayMessage,
    ''' where the external 2 save passes True.
    ''' </summary>
    Private Sub btnExternal1SetSequence_Click(sender As System.Object, e As System.EventArgs) Handles btnExternal1SetSequence.Click
        Try
            If g_Sequence Is Nothing Then Exit Sub
            If g_SeqExternal Is Nothing Then Exit Sub
            Dim SqlStr As String
            Dim Index As Integer
            ' The delete-on-change flag is queried for external 1, so each external decides
            ' separately whether saving clears the scans.
            If g_External.GetSequenceDeleteScansOnChange(1) Then
                Dim Prompt As String
                Prompt = "Changing External settings, All sequence scans will be deleted, Are you sure?"
                If DisplayMessage(Prompt, MsgBoxStyle.YesNo, Nothing, False) = MsgBoxResult.No Then Exit Sub
                ' Scans are deleted before any statement runs. Cancelling with No exits before
                ' both the deletion and the updates.
                g_Dorrovel.DeleteSignatures(True, 0)
            End If

            ' Selection columns: a comma goes before every assignment except the first, counted by
            ' Index.
            SqlStr = "UPDATE SequenceExternals SET "
            Index = 0
            If cboExternal1SequenceSelection0.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                ' Doubling single quotes keeps text such as B'C inside its literal as 'B''C'.
                SqlStr = SqlStr & "Setting0 = '" & Replace(cboExternal1SequenceSelection0.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If cboExternal1SequenceSelection1.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Setting1 = '" & Replace(cboExternal1SequenceSelection1.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If cboExternal1SequenceSelection2.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Setting2 = '" & Replace(cboExternal1SequenceSelection2.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If cboExternal1SequenceSelection3.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Setting3 = '" & Replace(cboExternal1SequenceSelection3.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If cboExternal1SequenceSelection4.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Setting4 = '" & Replace(cboExternal1SequenceSelection4.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If cboExternal1SequenceSelection5.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Setting5 = '" & Replace(cboExternal1SequenceSelection5.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            ' The WHERE clause targets the row of the current sequence with external number 1.
            SqlStr = SqlStr & " WHERE SeqId = " & g_Sequence.GetId & " AND ExternalNumber = 1"
            ' If no selection box is visible, the statement is skipped rather than sent with an
            ' empty SET list.
            If Index > 0 Then g_SeqExternal.ExecuteNonQuery(SqlStr, False)

            ' The text columns go in a separate statement, with Index reset so the comma rule
            ' starts over.
            Index = 0
            SqlStr = "UPDATE SequenceExternals SET "
            If txtExternal1SequenceText0.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Text0 = '" & Replace(txtExternal1SequenceText0.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If txtExternal1SequenceText1.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Text1 = '" & Replace(txtExternal1SequenceText1.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If txtExternal1SequenceText2.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Text2 = '" & Replace(txtExternal1SequenceText2.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If txtExternal1SequenceText3.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Text3 = '" & Replace(txtExternal1SequenceText3.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If txtExternal1SequenceText4.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Text4 = '" & Replace(txtExternal1SequenceText4.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            If txtExternal1SequenceText5.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Text5 = '" & Replace(txtExternal1SequenceText5.Text, "'", "''") & "'"
                Index = Index + 1
            End If
            SqlStr = SqlStr & " WHERE SeqId = " & g_Sequence.GetId & " AND ExternalNumber = 1"
            ' Each statement is independent. A failure here leaves the selection columns already
            ' updated.
            If Index > 0 Then g_SeqExternal.ExecuteNonQuery(SqlStr, False)

            Index = 0
            SqlStr = "UPDATE SequenceExternals SET "
            If chkExternal1SequenceBoolean0.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                ' Check states are appended unquoted through ConvertToString, as in the external 2
                ' save.
                SqlStr = SqlStr & "Boolean0 = " & ConvertToString(chkExternal1SequenceBoolean0.Checked)
                Index = Index + 1
            End If
            If chkExternal1SequenceBoolean1.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Boolean1 = " & ConvertToString(chkExternal1SequenceBoolean1.Checked)
                Index = Index + 1
            End If
            If chkExternal1SequenceBoolean2.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Boolean2 = " & ConvertToString(chkExternal1SequenceBoolean2.Checked)
                Index = Index + 1
            End If
            If chkExternal1SequenceBoolean3.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Boolean3 = " & ConvertToString(chkExternal1SequenceBoolean3.Checked)
                Index = Index + 1
            End If
            If chkExternal1SequenceBoolean4.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Boolean4 = " & ConvertToString(chkExternal1SequenceBoolean4.Checked)
                Index = Index + 1
            End If
            If chkExternal1SequenceBoolean5.Visible Then
                If Index > 0 Then SqlStr = SqlStr & ", "
                SqlStr = SqlStr & "Boolean5 = " & ConvertToString(chkExternal1SequenceBoolean5.Checked)
                Index = Index + 1
            End If
            SqlStr = SqlStr & " WHERE SeqId = " & g_Sequence.GetId & " AND ExternalNumber = 1"
            If Index > 0 Then g_SeqExternal.ExecuteNonQuery(SqlStr, False)
            ' The refresh calls run after all three statements whether or not any of them
            ' executed.
            g_SeqExternal.UpdateDataSet()
            g_Dorrovel.TreeFormGridUpdate(0, False)
        Catch ex As Exception
            ' Any exception stops the remaining steps, is displayed and is not rethrown.
            DisplayException(ex)
        End Try
    End Sub

End Class
