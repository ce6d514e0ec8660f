Option Strict Off
Option Explicit On

Imports HWVDBConvert

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the sequence-level values of external 3 in a fixed order: guards, an optional
    ''' confirm-and-delete of sequence scans, three separate UPDATE statements on
    ''' SequenceExternals (selections, texts, booleans), then UpdateDataSet and a tree grid
    ''' refresh. Because the confirmation comes first, answering No leaves both the scans and
    ''' the stored settings untouched. Each statement is built only from controls that are
    ''' currently visible, so columns behind hidden controls keep whatever the row already held.
    ''' </summary>
    Private Sub btnExternal3SetSequence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal3SetSequence.Click

        Try

            ' Without a current sequence and its externals object there is no row to target,
            ' so the handler returns silently; the user gets no message and nothing is
            ' written.
            If g_Sequence Is Nothing Then Exit Sub
            If g_SeqExternal Is Nothing Then Exit Sub

            Dim iCount As Integer
            Dim sSQL As String

            'delete all sequence scans?
            If g_External.GetSequenceDeleteScansOnChange(3) Then
                Dim sMsg As String
                sMsg = "Changing External settings, All sequence scans will be deleted, Are you sure?"
                ' Only an explicit No stops the save; any other returned value goes on to
                ' delete the scans and write the settings.
                Dim Result As MsgBoxResult = DisplayMessage(sMsg, MsgBoxStyle.YesNo, Nothing, False)
                If (Result = MsgBoxResult.No) Then Exit Sub

                'delete all Sequence scans in treeview grid
                g_Dorrovel.DeleteSignatures(True, enumTreeDataType.TREE_TYPE_SEQUENCE)
            End If

            'setting
            sSQL = "UPDATE SequenceExternals SET "
            ' iCount does two jobs: it tells each clause whether a leading comma is needed,
            ' and it decides below whether the statement is run at all. Example: with only
            ' Selection0 ("A") and Selection2 ("O'B") visible and sequence id 7, the result is
            ' UPDATE SequenceExternals SET Setting0 = 'A', Setting2 = 'O''B' WHERE SeqId = 7
            ' AND ExternalNumber = 3.
            iCount = 0
            ' Visibility is the only test for whether a column is written; an empty but
            ' visible combo still writes an empty string over the stored value.
            If cboExternal3SequenceSelection0.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                ' Doubling each single quote keeps the typed text inside one SQL string
                ' literal, so 5'V is sent as '5''V'.
                sSQL = sSQL & "Setting0 = '" & cboExternal3SequenceSelection0.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If cboExternal3SequenceSelection1.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Setting1 = '" & cboExternal3SequenceSelection1.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If cboExternal3SequenceSelection2.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Setting2 = '" & cboExternal3SequenceSelection2.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If cboExternal3SequenceSelection3.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Setting3 = '" & cboExternal3SequenceSelection3.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If cboExternal3SequenceSelection4.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Setting4 = '" & cboExternal3SequenceSelection4.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If cboExternal3SequenceSelection5.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Setting5 = '" & cboExternal3SequenceSelection5.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            ' The WHERE clause is appended even when no SET clause was added; that incomplete
            ' statement is then never executed because of the count check. The filter limits
            ' the update to the row of this sequence for external number 3, and if no such row
            ' exists nothing is updated.
            sSQL = sSQL & " WHERE SeqId = " & g_Sequence.GetId() & " AND ExternalNumber = 3"
            ' With no visible selection control the statement is skipped, since a SET list
            ' with no clauses would not be valid SQL.
            If iCount > 0 Then g_SeqExternal.ExecuteNonQuery(sSQL, False)

            'text
            iCount = 0
            ' The text columns get their own statement, with iCount reset just above so the
            ' comma logic starts again from the first clause.
            sSQL = "UPDATE SequenceExternals SET "
            If txtExternal3SequenceText0.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                ' Text boxes are quote-doubled the same way as the selections; a value like
                ' it's becomes 'it''s'.
                sSQL = sSQL & "Text0 = '" & txtExternal3SequenceText0.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If txtExternal3SequenceText1.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Text1 = '" & txtExternal3SequenceText1.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If txtExternal3SequenceText2.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Text2 = '" & txtExternal3SequenceText2.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If txtExternal3SequenceText3.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Text3 = '" & txtExternal3SequenceText3.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If txtExternal3SequenceText4.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Text4 = '" & txtExternal3SequenceText4.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If txtExternal3SequenceText5.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Text5 = '" & txtExternal3SequenceText5.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            sSQL = sSQL & " WHERE SeqId = " & g_Sequence.GetId() & " AND ExternalNumber = 3"
            ' Each of the three statements runs as its own call, so a failure in a later one
            ' leaves the earlier ones already applied.
            If iCount > 0 Then g_SeqExternal.ExecuteNonQuery(sSQL, False)

            'boolean
            iCount = 0
            ' Boolean columns are collected into a third statement with the same visibility
            ' and comma rules.
            sSQL = "UPDATE SequenceExternals SET "
            If chkExternal3SequenceBoolean0.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                ' The checkbox state is inserted without quotes, as whatever text
                ' ConvertToString gives for a Boolean, so the column must accept that literal
                ' as it stands.
                sSQL = sSQL & "Boolean0 = " & ConvertToString(chkExternal3SequenceBoolean0.Checked)
                iCount = iCount + 1
            End If
            If chkExternal3SequenceBoolean1.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Boolean1 = " & ConvertToString(chkExternal3SequenceBoolean1.Checked)
                iCount = iCount + 1
            End If
            If chkExternal3SequenceBoolean2.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Boolean2 = " & ConvertToString(chkExternal3SequenceBoolean2.Checked)
                iCount = iCount + 1
            End If
            If chkExternal3SequenceBoolean3.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Boolean3 = " & ConvertToString(chkExternal3SequenceBoolean3.Checked)
                iCount = iCount + 1
            End If
            If chkExternal3SequenceBoolean4.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Boolean4 = " & ConvertToString(chkExternal3SequenceBoolean4.Checked)
                iCount = iCount + 1
            End If
            If chkExternal3SequenceBoolean5.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Boolean5 = " & ConvertToString(chkExternal3SequenceBoolean5.Checked)
                iCount = iCount + 1
            End If
            sSQL = sSQL & " WHERE SeqId = " & g_Sequence.GetId() & " AND ExternalNumber = 3"
            If iCount > 0 Then g_SeqExternal.ExecuteNonQuery(sSQL, False)

            ' Called once, after all three statements and even when none of them ran, so it
            ' always follows the last write made by this handler.
            g_SeqExternal.UpdateDataSet()

            'update the treeview datagrid
            g_Dorrovel.TreeFormGridUpdate(enumTreeDataType.TREE_TYPE_SEQUENCE, False)

        Catch ex As Exception
            ' Any exception from the prompt, the scan deletion, the SQL or the refresh is
            ' passed to DisplayException; work already done before the failure, such as
            ' deleted scans or an executed UPDATE, is not undone by this method.
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the stored external-3 values for the current component into the component
    ''' controls without writing anything back. It takes a table from g_CompExternal, filters it
    ''' to this component and external number 3, requires exactly one matching row, and fills
    ''' only visible controls, mirroring the save handler that writes only visible controls.
    ''' </summary>
    Private Sub btnExternal3FromComp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal3FromComp.Click

        Dim rows() As System.Data.DataRow
        Dim row As System.Data.DataRow = Nothing
        Dim table As System.Data.DataTable = Nothing

        Try

            ' Both the current component and its externals object are required; otherwise the
            ' form is left as it is without a message.
            If g_Component Is Nothing Then Exit Sub
            If g_CompExternal Is Nothing Then Exit Sub

            ' A fresh empty table is passed to GetDataTable, which fills it from the current
            ' data set before it is filtered below.
            table = New System.Data.DataTable

            'create a table from the current dataset
            g_CompExternal.GetDataTable(table)
            If table Is Nothing Then Exit Sub

            'search for existing record
            Dim sSelect As String
            ' Filter expression in DataTable.Select syntax; for component id 12 it reads
            ' CompNetId = 12 AND ExternalNumber = 3.
            sSelect = "CompNetId = " & g_Component.GetId() & " AND ExternalNumber = 3"
            table.Select(sSelect)
            rows = table.Select(sSelect)
            ' Zero matches, or more than one, end the load silently, so the controls keep the
            ' values they showed before.
            If rows.Length <> 1 Then Exit Sub
            row = rows(0)
            If row Is Nothing Then Exit Sub

            'transfer the record to the form
            If cboExternal3CompSelection0.Visible Then cboExternal3CompSelection0.Text = ConvertToString(row("Setting0"))
            ' Each assignment is guarded by visibility, so a hidden control keeps its old
            ' contents and its column is not read at all.
            If cboExternal3CompSelection1.Visible Then cboExternal3CompSelection1.Text = ConvertToString(row("Setting1"))
            If cboExternal3CompSelection2.Visible Then cboExternal3CompSelection2.Text = ConvertToString(row("Setting2"))
            If cboExternal3CompSelection3.Visible Then cboExternal3CompSelection3.Text = ConvertToString(row("Setting3"))
            If cboExternal3CompSelection4.Visible Then cboExternal3CompSelection4.Text = ConvertToString(row("Setting4"))
            If cboExternal3CompSelection5.Visible Then cboExternal3CompSelection5.Text = ConvertToString(row("Setting5"))
            ' Text columns are read through ConvertToString, the same helper used for the
            ' selections.
            If txtExternal3CompText0.Visible Then txtExternal3CompText0.Text = ConvertToString(row("Text0"))
            If txtExternal3CompText1.Visible Then txtExternal3CompText1.Text = ConvertToString(row("Text1"))
            If txtExternal3CompText2.Visible Then txtExternal3CompText2.Text = ConvertToString(row("Text2"))
            If txtExternal3CompText3.Visible Then txtExternal3CompText3.Text = ConvertToString(row("Text3"))
            If txtExternal3CompText4.Visible Then txtExternal3CompText4.Text = ConvertToString(row("Text4"))
            If txtExternal3CompText5.Visible Then txtExternal3CompText5.Text = ConvertToString(row("Text5"))
            ' Boolean columns are read with ConvertToBoolean to set the checkbox state.
            If chkExternal3CompBoolean0.Visible Then chkExternal3CompBoolean0.Checked = ConvertToBoolean(row("Boolean0"))
            If chkExternal3CompBoolean1.Visible Then chkExternal3CompBoolean1.Checked = ConvertToBoolean(row("Boolean1"))
            If chkExternal3CompBoolean2.Visible Then chkExternal3CompBoolean2.Checked = ConvertToBoolean(row("Boolean2"))
            If chkExternal3CompBoolean3.Visible Then chkExternal3CompBoolean3.Checked = ConvertToBoolean(row("Boolean3"))
            If chkExternal3CompBoolean4.Visible Then chkExternal3CompBoolean4.Checked = ConvertToBoolean(row("Boolean4"))
            If chkExternal3CompBoolean5.Visible Then chkExternal3CompBoolean5.Checked = ConvertToBoolean(row("Boolean5"))

            ' Drops the local reference to the copied table once all controls are filled.
            table = Nothing

        Catch ex As Exception
            ' A failure part way through, for example a column name not present in the table,
            ' is reported here; controls already filled before it keep their new values.
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the component-level values of external 3 into the ComponentExternals row keyed by
    ''' CompNetId. The flow matches the sequence save: guards, a confirmation and deletion of
    ''' component scans when GetComponentDeleteScansOnChange(3) is set, three separate UPDATE
    ''' statements built from visible controls only, then UpdateDataSet and a refresh of the
    ''' component tree grid.
    ''' </summary>
    Private Sub btnExternal3SetComp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal3SetComp.Click

        Try

            ' Returns without a message when there is no current component or externals
            ' object.
            If g_Component Is Nothing Then Exit Sub
            If g_CompExternal Is Nothing Then Exit Sub

            Dim iCount As Integer
            Dim sSQL As String

            'delete all component scans?
            If g_External.GetComponentDeleteScansOnChange(3) Then
                Dim sMsg As String
                sMsg = "Changing External settings, All component scans will be deleted, Are you sure?"
                ' The user may cancel here; a No returns before any scan is deleted or any
                ' column written.
                Dim Result As MsgBoxResult = DisplayMessage(sMsg, MsgBoxStyle.YesNo, Nothing, False)
                If (Result = MsgBoxResult.No) Then Exit Sub

                'delete all Component scans in treeview grid
                g_Dorrovel.DeleteSignatures(True, enumTreeDataType.TREE_TYPE_COMPONENT_NO_CURSORS)
            End If

            'setting
            sSQL = "UPDATE ComponentExternals SET "
            ' Counts appended clauses for comma placement and for the execute check; for
            ' example, visible Selection1 and Selection4 holding "10" and "20" give SET
            ' Setting1 = '10', Setting4 = '20'.
            iCount = 0
            If cboExternal3CompSelection0.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                ' Quotes are doubled so the combo text stays one SQL literal.
                sSQL = sSQL & "Setting0 = '" & cboExternal3CompSelection0.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If cboExternal3CompSelection1.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Setting1 = '" & cboExternal3CompSelection1.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If cboExternal3CompSelection2.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Setting2 = '" & cboExternal3CompSelection2.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If cboExternal3CompSelection3.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Setting3 = '" & cboExternal3CompSelection3.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If cboExternal3CompSelection4.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Setting4 = '" & cboExternal3CompSelection4.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If cboExternal3CompSelection5.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Setting5 = '" & cboExternal3CompSelection5.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            ' Limits the update to this component's row for external number 3; when no row
            ' matches, nothing is updated.
            sSQL = sSQL & " WHERE CompNetId = " & g_Component.GetId() & " AND ExternalNumber = 3"
            ' Skipped when no selection control is visible, which also avoids running the
            ' statement with an empty SET list.
            If iCount > 0 Then g_CompExternal.ExecuteNonQuery(sSQL, False)

            'text
            iCount = 0
            ' Texts form a second statement, restarted from an empty SET list.
            sSQL = "UPDATE ComponentExternals SET "
            If txtExternal3CompText0.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                ' Text values go through the same quote doubling, so any apostrophe in a note
                ' is stored as typed.
                sSQL = sSQL & "Text0 = '" & txtExternal3CompText0.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If txtExternal3CompText1.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Text1 = '" & txtExternal3CompText1.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If txtExternal3CompText2.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Text2 = '" & txtExternal3CompText2.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If txtExternal3CompText3.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Text3 = '" & txtExternal3CompText3.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If txtExternal3CompText4.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Text4 = '" & txtExternal3CompText4.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If txtExternal3CompText5.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Text5 = '" & txtExternal3CompText5.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            sSQL = sSQL & " WHERE CompNetId = " & g_Component.GetId() & " AND ExternalNumber = 3"
            ' Runs on its own, so it can still write texts even if the selection statement was
            ' skipped because no combo was visible.
            If iCount > 0 Then g_CompExternal.ExecuteNonQuery(sSQL, False)

            'boolean
            iCount = 0
            ' Third statement, for the checkbox columns.
            sSQL = "UPDATE ComponentExternals SET "
            If chkExternal3CompBoolean0.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                ' Boolean values are written unquoted, as the text ConvertToString returns for
                ' the checked state.
                sSQL = sSQL & "Boolean0 = " & ConvertToString(chkExternal3CompBoolean0.Checked)
                iCount = iCount + 1
            End If
            If chkExternal3CompBoolean1.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Boolean1 = " & ConvertToString(chkExternal3CompBoolean1.Checked)
                iCount = iCount + 1
            End If
            If chkExternal3CompBoolean2.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Boolean2 = " & ConvertToString(chkExternal3CompBoolean2.Checked)
                iCount = iCount + 1
            End If
            If chkExternal3CompBoolean3.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Boolean3 = " & ConvertToString(chkExternal3CompBoolean3.Checked)
                iCount = iCount + 1
            End If
            If chkExternal3CompBoolean4.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Boolean4 = " & ConvertToString(chkExternal3CompBoolean4.Checked)
                iCount = iCount + 1
            End If
            If chkExternal3CompBoolean5.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Boolean5 = " & ConvertToString(chkExternal3CompBoolean5.Checked)
                iCount = iCount + 1
            End If
            sSQL = sSQL & " WHERE CompNetId = " & g_Component.GetId() & " AND ExternalNumber = 3"
            If iCount > 0 Then g_CompExternal.ExecuteNonQuery(sSQL, False)

            ' Called once after all writes, including when no statement ran.
            g_CompExternal.UpdateDataSet()

            'update the treeview datagrid
            g_Dorrovel.TreeFormGridUpdate(enumTreeDataType.TREE_TYPE_COMPONENT_NO_CURSORS, False)

        Catch ex As Exception
            ' Errors from any step are reported here; earlier deletions and executed updates
            ' stay in place.
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the current pin's stored external-3 values into the pin controls, using the same
    ''' single-row lookup as the component load but filtered on PinId within the data from
    ''' g_PinExternal; nothing is saved.
    ''' </summary>
    Private Sub btnExternal3FromPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal3FromPin.Click

        Dim rows() As System.Data.DataRow
        Dim row As System.Data.DataRow = Nothing
        Dim table As System.Data.DataTable = Nothing

        Try

            ' Needs both a current pin and its externals object, otherwise returns without a
            ' message.
            If g_Pin Is Nothing Then Exit Sub
            If g_PinExternal Is Nothing Then Exit Sub

            table = New System.Data.DataTable

            'create a table from the current dataset
            g_PinExternal.GetDataTable(table)
            If table Is Nothing Then Exit Sub

            'search for existing record
            Dim sSelect As String
            ' For pin id 45 the filter reads PinId = 45 AND ExternalNumber = 3.
            sSelect = "PinId = " & g_Pin.GetId() & " AND ExternalNumber = 3"
            table.Select(sSelect)
            rows = table.Select(sSelect)
            ' Anything but exactly one matching row leaves the controls unchanged.
            If rows.Length <> 1 Then Exit Sub
            row = rows(0)
            If row Is Nothing Then Exit Sub

            'transfer the record to the form
            If cboExternal3PinSelection0.Visible Then cboExternal3PinSelection0.Text = ConvertToString(row("Setting0"))
            ' Only visible controls are filled, matching the set of columns the pin save
            ' writes.
            If cboExternal3PinSelection1.Visible Then cboExternal3PinSelection1.Text = ConvertToString(row("Setting1"))
            If cboExternal3PinSelection2.Visible Then cboExternal3PinSelection2.Text = ConvertToString(row("Setting2"))
            If cboExternal3PinSelection3.Visible Then cboExternal3PinSelection3.Text = ConvertToString(row("Setting3"))
            If cboExternal3PinSelection4.Visible Then cboExternal3PinSelection4.Text = ConvertToString(row("Setting4"))
            If cboExternal3PinSelection5.Visible Then cboExternal3PinSelection5.Text = ConvertToString(row("Setting5"))
            If txtExternal3PinText0.Visible Then txtExternal3PinText0.Text = ConvertToString(row("Text0"))
            If txtExternal3PinText1.Visible Then txtExternal3PinText1.Text = ConvertToString(row("Text1"))
            If txtExternal3PinText2.Visible Then txtExternal3PinText2.Text = ConvertToString(row("Text2"))
            If txtExternal3PinText3.Visible Then txtExternal3PinText3.Text = ConvertToString(row("Text3"))
            If txtExternal3PinText4.Visible Then txtExternal3PinText4.Text = ConvertToString(row("Text4"))
            If txtExternal3PinText5.Visible Then txtExternal3PinText5.Text = ConvertToString(row("Text5"))
            ' Checkbox states come from the Boolean columns through ConvertToBoolean.
            If chkExternal3PinBoolean0.Visible Then chkExternal3PinBoolean0.Checked = ConvertToBoolean(row("Boolean0"))
            If chkExternal3PinBoolean1.Visible Then chkExternal3PinBoolean1.Checked = ConvertToBoolean(row("Boolean1"))
            If chkExternal3PinBoolean2.Visible Then chkExternal3PinBoolean2.Checked = ConvertToBoolean(row("Boolean2"))
            If chkExternal3PinBoolean3.Visible Then chkExternal3PinBoolean3.Checked = ConvertToBoolean(row("Boolean3"))
            If chkExternal3PinBoolean4.Visible Then chkExternal3PinBoolean4.Checked = ConvertToBoolean(row("Boolean4"))
            If chkExternal3PinBoolean5.Visible Then chkExternal3PinBoolean5.Checked = ConvertToBoolean(row("Boolean5"))

            table = Nothing

        Catch ex As Exception
            ' Reports any failure; controls filled before it keep their new values.
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the pin-level values of external 3 into the PinExternals row keyed by PinId. It
    ''' follows the same steps as the other two saves: confirmation and scan deletion when
    ''' GetPinDeleteScansOnChange(3) is set, three UPDATE statements built from visible
    ''' controls, UpdateDataSet, and finally a refresh of the tree grid with TREE_TYPE_PIN.
    ''' </summary>
    Private Sub btnExternal3SetPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal3SetPin.Click

        Try

            ' Silent return when there is no current pin or externals object.
            If g_Pin Is Nothing Then Exit Sub
            If g_PinExternal Is Nothing Then Exit Sub

            Dim iCount As Integer
            Dim sSQL As String

            'delete all component scans?
            If g_External.GetPinDeleteScansOnChange(3) Then
                Dim sMsg As String
                sMsg = "Changing External settings, All component scans will be deleted, Are you sure?"
                Dim Result As MsgBoxResult = DisplayMessage(sMsg, MsgBoxStyle.YesNo, Nothing, False)
                ' A No answer ends the save before anything is deleted or written.
                If (Result = MsgBoxResult.No) Then Exit Sub

                'delete all Component scans in treeview grid
                g_Dorrovel.DeleteSignatures(True, enumTreeDataType.TREE_TYPE_COMPONENT_NO_CURSORS)
            End If

            'setting
            sSQL = "UPDATE PinExternals SET "
            ' Reset before the first clause so the first visible combo gets no leading comma.
            iCount = 0
            If cboExternal3PinSelection0.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                ' Quote doubling keeps the text a single literal, so A'B is sent as 'A''B'.
                sSQL = sSQL & "Setting0 = '" & cboExternal3PinSelection0.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If cboExternal3PinSelection1.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Setting1 = '" & cboExternal3PinSelection1.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If cboExternal3PinSelection2.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Setting2 = '" & cboExternal3PinSelection2.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If cboExternal3PinSelection3.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Setting3 = '" & cboExternal3PinSelection3.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If cboExternal3PinSelection4.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Setting4 = '" & cboExternal3PinSelection4.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If cboExternal3PinSelection5.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Setting5 = '" & cboExternal3PinSelection5.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            ' Targets only the row for this pin and external number 3.
            sSQL = sSQL & " WHERE PinId = " & g_Pin.GetId() & " AND ExternalNumber = 3"
            ' Executed only when at least one selection column was added.
            If iCount > 0 Then g_PinExternal.ExecuteNonQuery(sSQL, False)

            'text
            iCount = 0
            ' Second statement for the texts, started fresh.
            sSQL = "UPDATE PinExternals SET "
            If txtExternal3PinText0.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Text0 = '" & txtExternal3PinText0.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If txtExternal3PinText1.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Text1 = '" & txtExternal3PinText1.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If txtExternal3PinText2.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Text2 = '" & txtExternal3PinText2.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If txtExternal3PinText3.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Text3 = '" & txtExternal3PinText3.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If txtExternal3PinText4.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Text4 = '" & txtExternal3PinText4.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            If txtExternal3PinText5.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Text5 = '" & txtExternal3PinText5.Text.Replace("'", "''") & "'"
                iCount = iCount + 1
            End If
            sSQL = sSQL & " WHERE PinId = " & g_Pin.GetId() & " AND ExternalNumber = 3"
            ' Skipped when no text box is visible.
            If iCount > 0 Then g_PinExternal.ExecuteNonQuery(sSQL, False)

            'boolean
            iCount = 0
            ' Third statement for the checkbox columns.
            sSQL = "UPDATE PinExternals SET "
            If chkExternal3PinBoolean0.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                ' Written unquoted as the text ConvertToString gives for the checked state.
                sSQL = sSQL & "Boolean0 = " & ConvertToString(chkExternal3PinBoolean0.Checked)
                iCount = iCount + 1
            End If
            If chkExternal3PinBoolean1.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Boolean1 = " & ConvertToString(chkExternal3PinBoolean1.Checked)
                iCount = iCount + 1
            End If
            If chkExternal3PinBoolean2.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Boolean2 = " & ConvertToString(chkExternal3PinBoolean2.Checked)
                iCount = iCount + 1
            End If
            If chkExternal3PinBoolean3.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Boolean3 = " & ConvertToString(chkExternal3PinBoolean3.Checked)
                iCount = iCount + 1
            End If
            If chkExternal3PinBoolean4.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Boolean4 = " & ConvertToString(chkExternal3PinBoolean4.Checked)
                iCount = iCount + 1
            End If
            If chkExternal3PinBoolean5.Visible Then
                If iCount > 0 Then sSQL = sSQL & ", "
                sSQL = sSQL & "Boolean5 = " & ConvertToString(chkExternal3PinBoolean5.Checked)
                iCount = iCount + 1
            End If
            sSQL = sSQL & " WHERE PinId = " & g_Pin.GetId() & " AND ExternalNumber = 3"
            If iCount > 0 Then g_PinExternal.ExecuteNonQuery(sSQL, False)

            ' Called after all three statements, whether or not any of them ran.
            g_PinExternal.UpdateDataSet()

            'update the treeview datagrid
            g_Dorrovel.TreeFormGridUpdate(enumTreeDataType.TREE_TYPE_PIN, False)

        Catch ex As Exception
            ' Any exception ends the save here; steps already completed are not reverted by
            ' this method.
            DisplayException(ex)
        End Try

    End Sub
End Class
