Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves instrument 1's visible controls to its RangeExternals row using three separate UPDATE
    ''' statements: settings first, then texts, then flags. Nothing is written when no range is
    ''' selected or when the user declines the scan-deletion prompt.
    ''' </summary>
    Private Sub btnExternal1SetRange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExternal1SetRange.Click
        Try
            '-- Hide warning that g_Range may be nothing
            If g_Range Is Nothing Then Exit Sub

            ' Updates counts the columns added to the statement being built. It decides whether a
            ' comma goes before the next column, and whether the statement runs at all.
            Dim Updates As Integer
            Dim SqlCmd As String

            ' The prompt and the scan deletion happen only when GetDeleteScansOnChange reports
            ' that instrument 1 needs them. Otherwise the save goes straight to the updates with
            ' no question asked.
            If g_External.GetDeleteScansOnChange(1) Then
                Dim reply As MsgBoxResult
                Dim Msg As String
                Msg = "Changing External settings, All component scans will be deleted, Are you sure?"
                ' With MsgBoxStyle.YesNo the reply can only be Yes or No. Any answer other than No
                ' falls through to the deletion and the saves.
                reply = DisplayMessage(Msg, MsgBoxStyle.YesNo, Nothing, False)
                ' Declining exits before anything is deleted or written, so the database and the
                ' scans are left exactly as they were.
                If reply = MsgBoxResult.No Then Exit Sub
                ' Deletion comes before the updates. If an UPDATE later throws, the scans stay
                ' deleted while some or all of the settings remain at their old values.
                g_Dorrovel.DeleteSignatures(True, 1)
            End If

            ' The statement is built as an UPDATE with a SET list that grows one visible control
            ' at a time. The WHERE clause is appended after the last control.
            SqlCmd = "UPDATE RangeExternals SET "
            Updates = 0

            ' Hidden controls are skipped, so the columns behind them keep whatever value is
            ' already stored. Only the slots the form currently shows are overwritten.
            If cboExternal1Selection0.Visible Then
                ' The comma goes before every column except the first one added. This keeps the
                ' SET list valid whichever subset of the six controls is visible.
                If Updates > 0 Then SqlCmd &= ", "
                ' Each single quote in the text is doubled so the value stays inside its SQL
                ' string literal. For example, the text 2'5 becomes Setting0 = '2''5'.
                SqlCmd &= "Setting0 = '" & Replace(cboExternal1Selection0.Text, "'", "''") & "'"
                Updates += 1
            End If

            If cboExternal1Selection1.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Setting1 = '" & Replace(cboExternal1Selection1.Text, "'", "''") & "'"
                Updates += 1
            End If

            If cboExternal1Selection2.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Setting2 = '" & Replace(cboExternal1Selection2.Text, "'", "''") & "'"
                Updates += 1
            End If

            If cboExternal1Selection3.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Setting3 = '" & Replace(cboExternal1Selection3.Text, "'", "''") & "'"
                Updates += 1
            End If

            If cboExternal1Selection4.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Setting4 = '" & Replace(cboExternal1Selection4.Text, "'", "''") & "'"
                Updates += 1
            End If

            If cboExternal1Selection5.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Setting5 = '" & Replace(cboExternal1Selection5.Text, "'", "''") & "'"
                Updates += 1
            End If
            ' Example: with only Selection0 and Selection2 visible, showing A and B, and a range
            ' id of 7, the statement becomes UPDATE RangeExternals SET Setting0 = 'A', Setting2 =
            ' 'B' WHERE RangeId = 7 AND ExternalNumber = 1.
            SqlCmd &= " WHERE RangeId = " & g_Range.GetId() & " AND ExternalNumber = 1"

            ' When no selection box is visible, the text would read SET WHERE with nothing
            ' between, which is not a valid statement. This guard skips it.
            If Updates > 0 Then g_Signature.ExecuteNonQuery(SqlCmd, False)

            ' The counter and the statement text are reset so that the text columns go into a
            ' fresh UPDATE of the same row, separate from the settings statement.
            Updates = 0
            SqlCmd = "UPDATE RangeExternals SET "

            ' Text boxes follow the same rules as the selection boxes: only visible boxes are
            ' written, commas are added after the first column, and quotes are doubled.
            If txtExternal1Text0.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Text0 = '" & Replace(txtExternal1Text0.Text, "'", "''") & "'"
                Updates += 1
            End If

            If txtExternal1Text1.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Text1 = '" & Replace(txtExternal1Text1.Text, "'", "''") & "'"
                Updates += 1
            End If

            If txtExternal1Text2.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Text2 = '" & Replace(txtExternal1Text2.Text, "'", "''") & "'"
                Updates += 1
            End If

            If txtExternal1Text3.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Text3 = '" & Replace(txtExternal1Text3.Text, "'", "''") & "'"
                Updates += 1
            End If

            If txtExternal1Text4.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Text4 = '" & Replace(txtExternal1Text4.Text, "'", "''") & "'"
                Updates += 1
            End If

            If txtExternal1Text5.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Text5 = '" & Replace(txtExternal1Text5.Text, "'", "''") & "'"
                Updates += 1
            End If

            ' This uses the same row key as the settings statement, so both statements update the
            ' one row for this range and instrument 1.
            SqlCmd &= " WHERE RangeId = " & g_Range.GetId() & " AND ExternalNumber = 1"

            ' The settings statement has already run by this point. If this statement throws, the
            ' settings stay saved while the texts do not.
            If Updates > 0 Then g_Signature.ExecuteNonQuery(SqlCmd, False)

            ' A third statement carries the check-box flags for the same row.
            Updates = 0
            SqlCmd = "UPDATE RangeExternals SET "

            If chkExternal1Boolean0.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                ' Unlike the settings and texts, the flag value is appended without quotes.
                ' Whatever ConvertToString returns for Checked must therefore be a literal the
                ' database accepts for the Boolean columns.
                SqlCmd &= "Boolean0 = " & ConvertToString(chkExternal1Boolean0.Checked)
                Updates += 1
            End If
            If chkExternal1Boolean1.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Boolean1 = " & ConvertToString(chkExternal1Boolean1.Checked)
                Updates += 1
            End If
            If chkExternal1Boolean2.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Boolean2 = " & ConvertToString(chkExternal1Boolean2.Checked)
                Updates += 1
            End If
            If chkExternal1Boolean3.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Boolean3 = " & ConvertToString(chkExternal1Boolean3.Checked)
                Updates += 1
            End If
            If chkExternal1Boolean4.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Boolean4 = " & ConvertToString(chkExternal1Boolean4.Checked)
                Updates += 1
            End If
            If chkExternal1Boolean5.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Boolean5 = " & ConvertToString(chkExternal1Boolean5.Checked)
                Updates += 1
            End If
            ' Example: with only Boolean1 and Boolean4 visible, the statement reads SET Boolean1 =
            ' x, Boolean4 = y WHERE RangeId = ... AND ExternalNumber = 1, where x and y are the
            ' converted Checked values.
            SqlCmd &= " WHERE RangeId = " & g_Range.GetId() & " AND ExternalNumber = 1"
            If Updates > 0 Then g_RangeExternal.ExecuteNonQuery(SqlCmd, False)
            ' This is reached only when none of the earlier steps threw. A failure in any
            ' statement skips it and goes to the Catch.
            g_Dorrovel.TreeFormGridUpdate(3, False)
        Catch excep As System.Exception
            ' Any exception, whether from the prompt, the deletion or one of the three statements,
            ' ends the save here. Statements that already ran stay applied.
            DisplayException(excep)
        End Try

    End Sub

    ''' <summary>
    ''' Copies instrument 2's stored values for the current range into its visible controls. This is
    ''' the reverse of btnExternal2SetRange_Click and uses the same column-to-control mapping.
    ''' </summary>
    Private Sub btnExternal2FromRange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExternal2FromRange.Click
        Dim RangeRow As DataRow = Nothing
        Dim RangeTable As DataTable = Nothing

        Try
            '-- Hide warning that g_Range may be nothing
            If g_Range Is Nothing Then Exit Sub
            '-- Hide warning that g_RangeExternal may be nothing
            If g_RangeExternal Is Nothing Then Exit Sub

            ' A new, empty DataTable is handed to g_RangeExternal.GetDataTable to be filled. The
            ' row is then picked out locally with DataTable.Select rather than by a separate
            ' query.
            RangeTable = New DataTable
            g_RangeExternal.GetDataTable(RangeTable)
            '-- Hide warning that RangeTable may be nothing
            If RangeTable Is Nothing Then Exit Sub


            Dim Filter As String ' String for filtering
            Dim RangeRows() As DataRow ' Array of rows

            ' Example: for range id 7 the filter is RangeId = 7 AND ExternalNumber = 2. This is
            ' the same row key the save handler uses in its WHERE clause.
            Filter = "RangeId = " & g_Range.GetId() & _
            " AND ExternalNumber = 2"

            ' Retrieve the row.
            RangeTable.Select(Filter)

            ' DataTable.Select returns an array of the rows matching the filter expression. The
            ' array is empty when no row matches.
            RangeRows = RangeTable.Select(Filter)

            ' The controls are changed only when exactly one row matches. With no stored row, or
            ' with duplicate rows for the same range and instrument, the handler returns and
            ' leaves every control untouched.
            If RangeRows.Length <> 1 Then
                Exit Sub
            End If

            RangeRow = RangeRows(0)
            '-- Hide warning that rangeRow may be nothing
            If RangeRow Is Nothing Then Exit Sub

            ' Only visible controls are loaded, so hidden slots keep their current contents. A
            ' column name missing from the table throws, which the Catch below reports, and the
            ' controls filled before that point keep their new values.
            If cboExternal2Selection0.Visible Then cboExternal2Selection0.Text = ConvertToString(RangeRow("Setting0"))
            If cboExternal2Selection1.Visible Then cboExternal2Selection1.Text = ConvertToString(RangeRow("Setting1"))
            If cboExternal2Selection2.Visible Then cboExternal2Selection2.Text = ConvertToString(RangeRow("Setting2"))
            If cboExternal2Selection3.Visible Then cboExternal2Selection3.Text = ConvertToString(RangeRow("Setting3"))
            If cboExternal2Selection4.Visible Then cboExternal2Selection4.Text = ConvertToString(RangeRow("Setting4"))
            If cboExternal2Selection5.Visible Then cboExternal2Selection5.Text = ConvertToString(RangeRow("Setting5"))

            ' Text columns are converted with ConvertToString before assignment, the same way the
            ' setting columns are.
            If txtExternal2Text0.Visible Then txtExternal2Text0.Text = ConvertToString(RangeRow("Text0"))
            If txtExternal2Text1.Visible Then txtExternal2Text1.Text = ConvertToString(RangeRow("Text1"))
            If txtExternal2Text2.Visible Then txtExternal2Text2.Text = ConvertToString(RangeRow("Text2"))
            If txtExternal2Text3.Visible Then txtExternal2Text3.Text = ConvertToString(RangeRow("Text3"))
            If txtExternal2Text4.Visible Then txtExternal2Text4.Text = ConvertToString(RangeRow("Text4"))
            If txtExternal2Text5.Visible Then txtExternal2Text5.Text = ConvertToString(RangeRow("Text5"))

            ' Flag columns go through ConvertToBoolean, because CheckBox.Checked needs a Boolean
            ' while the row value is an Object.
            If chkExternal2Boolean0.Visible Then chkExternal2Boolean0.Checked = ConvertToBoolean(RangeRow("Boolean0"))
            If chkExternal2Boolean1.Visible Then chkExternal2Boolean1.Checked = ConvertToBoolean(RangeRow("Boolean1"))
            If chkExternal2Boolean2.Visible Then chkExternal2Boolean2.Checked = ConvertToBoolean(RangeRow("Boolean2"))
            If chkExternal2Boolean3.Visible Then chkExternal2Boolean3.Checked = ConvertToBoolean(RangeRow("Boolean3"))
            If chkExternal2Boolean4.Visible Then chkExternal2Boolean4.Checked = ConvertToBoolean(RangeRow("Boolean4"))
            If chkExternal2Boolean5.Visible Then chkExternal2Boolean5.Checked = ConvertToBoolean(RangeRow("Boolean5"))

            RangeTable = Nothing

            Exit Sub

        Catch excep As System.Exception
            ' Errors from filling the table, filtering it or reading a column all end here, and
            ' DisplayException receives the exception.
            DisplayException(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Saves instrument 2's visible controls in the same three steps as instrument 1: settings,
    ''' then texts, then flags. Every statement is keyed on ExternalNumber = 2.
    ''' </summary>
    Private Sub btnExternal2SetRange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExternal2SetRange.Click
        Try
            '-- Hide warning that g_Range may be nothing
            If g_Range Is Nothing Then Exit Sub

            Dim Updates As Integer
            Dim SqlCmd As String

            ' The prompt depends on the delete-scans setting for instrument 2, not on the settings
            ' of the other instruments.
            If g_External.GetDeleteScansOnChange(2) Then
                Dim reply As MsgBoxResult
                Dim Msg As String
                Msg = "Changing External settings, All component scans will be deleted, Are you sure?"
                reply = DisplayMessage(Msg, MsgBoxStyle.YesNo, Nothing, False)
                ' Answering No returns before any deletion or write.
                If reply = MsgBoxResult.No Then Exit Sub
                g_Dorrovel.DeleteSignatures(True, 1)
            End If

            ' From here on the statement is built the same way as for instrument 1: visible
            ' controls only, commas between columns, and doubled single quotes in string values.
            SqlCmd = "UPDATE RangeExternals SET "
            Updates = 0

            ' A hidden Selection box leaves its Setting column unchanged in the database.
            If cboExternal2Selection0.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Setting0 = '" & Replace(cboExternal2Selection0.Text, "'", "''") & "'"
                Updates += 1
            End If

            If cboExternal2Selection1.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Setting1 = '" & Replace(cboExternal2Selection1.Text, "'", "''") & "'"
                Updates += 1
            End If

            If cboExternal2Selection2.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Setting2 = '" & Replace(cboExternal2Selection2.Text, "'", "''") & "'"
                Updates += 1
            End If

            If cboExternal2Selection3.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Setting3 = '" & Replace(cboExternal2Selection3.Text, "'", "''") & "'"
                Updates += 1
            End If

            If cboExternal2Selection4.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Setting4 = '" & Replace(cboExternal2Selection4.Text, "'", "''") & "'"
                Updates += 1
            End If

            If cboExternal2Selection5.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Setting5 = '" & Replace(cboExternal2Selection5.Text, "'", "''") & "'"
                Updates += 1
            End If
            ' The WHERE clause restricts the update to this range's instrument-2 row. It is
            ' appended only after the whole SET list is complete.
            SqlCmd &= " WHERE RangeId = " & g_Range.GetId() & " AND ExternalNumber = 2"


            ' This is skipped when no selection box is visible, because the statement would then
            ' have an empty SET list.
            If Updates > 0 Then g_Signature.ExecuteNonQuery(SqlCmd, False)

            ' The counter is reset so the text statement starts with no leading comma.
            Updates = 0
            SqlCmd = "UPDATE RangeExternals SET "

            ' Quotes are doubled here too. A text of O'Neil is stored through the literal
            ' 'O''Neil'.
            If txtExternal2Text0.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Text0 = '" & Replace(txtExternal2Text0.Text, "'", "''") & "'"
                Updates += 1
            End If

            If txtExternal2Text1.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Text1 = '" & Replace(txtExternal2Text1.Text, "'", "''") & "'"
                Updates += 1
            End If

            If txtExternal2Text2.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Text2 = '" & Replace(txtExternal2Text2.Text, "'", "''") & "'"
                Updates += 1
            End If

            If txtExternal2Text3.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Text3 = '" & Replace(txtExternal2Text3.Text, "'", "''") & "'"
                Updates += 1
            End If

            If txtExternal2Text4.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Text4 = '" & Replace(txtExternal2Text4.Text, "'", "''") & "'"
                Updates += 1
            End If

            If txtExternal2Text5.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Text5 = '" & Replace(txtExternal2Text5.Text, "'", "''") & "'"
                Updates += 1
            End If

            ' The texts go to the same row as the settings written just above.
            SqlCmd &= " WHERE RangeId = " & g_Range.GetId() & " AND ExternalNumber = 2"

            ' Each statement runs on its own. An exception here leaves the settings already
            ' written.
            If Updates > 0 Then g_Signature.ExecuteNonQuery(SqlCmd, False)

            ' The flags are built into their own statement and, like the other two, run only when
            ' at least one check box is visible.
            Updates = 0
            SqlCmd = "UPDATE RangeExternals SET "

            If chkExternal2Boolean0.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                ' The flag value is inserted without quotes, as for instrument 1.
                SqlCmd &= "Boolean0 = " & ConvertToString(chkExternal2Boolean0.Checked)
                Updates += 1
            End If
            If chkExternal2Boolean1.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Boolean1 = " & ConvertToString(chkExternal2Boolean1.Checked)
                Updates += 1
            End If
            If chkExternal2Boolean2.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Boolean2 = " & ConvertToString(chkExternal2Boolean2.Checked)
                Updates += 1
            End If
            If chkExternal2Boolean3.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Boolean3 = " & ConvertToString(chkExternal2Boolean3.Checked)
                Updates += 1
            End If
            If chkExternal2Boolean4.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Boolean4 = " & ConvertToString(chkExternal2Boolean4.Checked)
                Updates += 1
            End If
            If chkExternal2Boolean5.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Boolean5 = " & ConvertToString(chkExternal2Boolean5.Checked)
                Updates += 1
            End If
            ' This is the same key as the two statements before it, so all three update a single
            ' row.
            SqlCmd &= " WHERE RangeId = " & g_Range.GetId() & " AND ExternalNumber = 2"
            If Updates > 0 Then g_RangeExternal.ExecuteNonQuery(SqlCmd, False)
            ' Reached only when the confirmation, the deletion and all three statements finished
            ' without an exception.
            g_Dorrovel.TreeFormGridUpdate(3, False)

        Catch excep As System.Exception
            ' The Catch covers the whole handler, including the prompt and the deletion.
            DisplayException(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Loads instrument 3's stored row for the current range into its visible controls, mirroring
    ''' the instrument 2 loader except for the ExternalNumber value.
    ''' </summary>
    Private Sub btnExternal3FromRange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExternal3FromRange.Click
        Dim RangeRow As DataRow = Nothing
        Dim RangeTable As DataTable = Nothing

        Try
            '-- Hide warning that g_Range may be nothing
            If g_Range Is Nothing Then Exit Sub
            '-- Hide warning that g_RangeExternal may be nothing
            If g_RangeExternal Is Nothing Then Exit Sub

            ' The whole table is fetched into a fresh DataTable, and the single row is then
            ' selected in memory.
            RangeTable = New DataTable
            g_RangeExternal.GetDataTable(RangeTable)
            '-- Hide warning that RangeTable may be nothing
            If RangeTable Is Nothing Then Exit Sub


            Dim Filter As String ' String for filtering
            Dim RangeRows() As DataRow ' Array of rows

            ' Example: for range id 12 the filter is RangeId = 12 AND ExternalNumber = 3.
            Filter = "RangeId = " & g_Range.GetId() & _
            " AND ExternalNumber = 3"

            ' Retrieve the row.
            RangeTable.Select(Filter)

            RangeRows = RangeTable.Select(Filter)

            ' Zero matches, or more than one, leave the form unchanged. Only a single unambiguous
            ' row is loaded.
            If RangeRows.Length <> 1 Then
                Exit Sub
            End If

            RangeRow = RangeRows(0)
            '-- Hide warning that rangeRow may be nothing
            If RangeRow Is Nothing Then Exit Sub

            ' Visible selection boxes get the stored Setting text. Hidden ones are not touched,
            ' matching the save handler, which never writes them.
            If cboExternal3Selection0.Visible Then cboExternal3Selection0.Text = ConvertToString(RangeRow("Setting0"))
            If cboExternal3Selection1.Visible Then cboExternal3Selection1.Text = ConvertToString(RangeRow("Setting1"))
            If cboExternal3Selection2.Visible Then cboExternal3Selection2.Text = ConvertToString(RangeRow("Setting2"))
            If cboExternal3Selection3.Visible Then cboExternal3Selection3.Text = ConvertToString(RangeRow("Setting3"))
            If cboExternal3Selection4.Visible Then cboExternal3Selection4.Text = ConvertToString(RangeRow("Setting4"))
            If cboExternal3Selection5.Visible Then cboExternal3Selection5.Text = ConvertToString(RangeRow("Setting5"))

            ' Text boxes are loaded from Text0 through Text5 under the same visibility rule.
            If txtExternal3Text0.Visible Then txtExternal3Text0.Text = ConvertToString(RangeRow("Text0"))
            If txtExternal3Text1.Visible Then txtExternal3Text1.Text = ConvertToString(RangeRow("Text1"))
            If txtExternal3Text2.Visible Then txtExternal3Text2.Text = ConvertToString(RangeRow("Text2"))
            If txtExternal3Text3.Visible Then txtExternal3Text3.Text = ConvertToString(RangeRow("Text3"))
            If txtExternal3Text4.Visible Then txtExternal3Text4.Text = ConvertToString(RangeRow("Text4"))
            If txtExternal3Text5.Visible Then txtExternal3Text5.Text = ConvertToString(RangeRow("Text5"))

            ' Check boxes take their Checked state from the converted Boolean columns.
            If chkExternal3Boolean0.Visible Then chkExternal3Boolean0.Checked = ConvertToBoolean(RangeRow("Boolean0"))
            If chkExternal3Boolean1.Visible Then chkExternal3Boolean1.Checked = ConvertToBoolean(RangeRow("Boolean1"))
            If chkExternal3Boolean2.Visible Then chkExternal3Boolean2.Checked = ConvertToBoolean(RangeRow("Boolean2"))
            If chkExternal3Boolean3.Visible Then chkExternal3Boolean3.Checked = ConvertToBoolean(RangeRow("Boolean3"))
            If chkExternal3Boolean4.Visible Then chkExternal3Boolean4.Checked = ConvertToBoolean(RangeRow("Boolean4"))
            If chkExternal3Boolean5.Visible Then chkExternal3Boolean5.Checked = ConvertToBoolean(RangeRow("Boolean5"))

            RangeTable = Nothing

            Exit Sub

        Catch excep As System.Exception
            ' Any exception raised while loading is reported, and the controls set before the
            ' failure keep their new values.
            DisplayException(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Saves instrument 3's visible controls to its row with ExternalNumber = 3, using the
    ''' settings, texts and flags statements in that order after the optional confirmation.
    ''' </summary>
    Private Sub btnExternal3SetRange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExternal3SetRange.Click
        Try
            '-- Hide warning that g_Range may be nothing
            If g_Range Is Nothing Then Exit Sub

            Dim Updates As Integer
            Dim SqlCmd As String

            ' The confirmation is asked only when GetDeleteScansOnChange is true for instrument 3.
            If g_External.GetDeleteScansOnChange(3) Then
                Dim reply As MsgBoxResult
                Dim Msg As String
                Msg = "Changing External settings, All component scans will be deleted, Are you sure?"
                reply = DisplayMessage(Msg, MsgBoxStyle.YesNo, Nothing, False)
                If reply = MsgBoxResult.No Then Exit Sub
                ' Scans are deleted as soon as the user answers Yes, before any of the three
                ' statements runs.
                g_Dorrovel.DeleteSignatures(True, 1)
            End If

            ' The settings statement is built the same way as in the other two save handlers.
            SqlCmd = "UPDATE RangeExternals SET "
            Updates = 0

            ' Only visible selection boxes contribute to the statement. Each one adds a quoted,
            ' quote-doubled value.
            If cboExternal3Selection0.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Setting0 = '" & Replace(cboExternal3Selection0.Text, "'", "''") & "'"
                Updates += 1
            End If

            If cboExternal3Selection1.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Setting1 = '" & Replace(cboExternal3Selection1.Text, "'", "''") & "'"
                Updates += 1
            End If

            If cboExternal3Selection2.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Setting2 = '" & Replace(cboExternal3Selection2.Text, "'", "''") & "'"
                Updates += 1
            End If

            If cboExternal3Selection3.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Setting3 = '" & Replace(cboExternal3Selection3.Text, "'", "''") & "'"
                Updates += 1
            End If

            If cboExternal3Selection4.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Setting4 = '" & Replace(cboExternal3Selection4.Text, "'", "''") & "'"
                Updates += 1
            End If

            If cboExternal3Selection5.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Setting5 = '" & Replace(cboExternal3Selection5.Text, "'", "''") & "'"
                Updates += 1
            End If
            ' Example: with only Selection5 visible, showing 10V, and a range id of 4, the
            ' statement becomes UPDATE RangeExternals SET Setting5 = '10V' WHERE RangeId = 4 AND
            ' ExternalNumber = 3.
            SqlCmd &= " WHERE RangeId = " & g_Range.GetId() & " AND ExternalNumber = 3"

            ' The statement runs only when at least one column was added. In the example above
            ' Updates is 1, so it runs.
            If Updates > 0 Then g_RangeExternal.ExecuteNonQuery(SqlCmd, False)

            ' The counter and the statement text are reset before the texts are collected.
            Updates = 0
            SqlCmd = "UPDATE RangeExternals SET "

            ' The same visibility and quoting rules apply to the six text boxes.
            If txtExternal3Text0.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Text0 = '" & Replace(txtExternal3Text0.Text, "'", "''") & "'"
                Updates += 1
            End If

            If txtExternal3Text1.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Text1 = '" & Replace(txtExternal3Text1.Text, "'", "''") & "'"
                Updates += 1
            End If

            If txtExternal3Text2.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Text2 = '" & Replace(txtExternal3Text2.Text, "'", "''") & "'"
                Updates += 1
            End If

            If txtExternal3Text3.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Text3 = '" & Replace(txtExternal3Text3.Text, "'", "''") & "'"
                Updates += 1
            End If

            If txtExternal3Text4.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Text4 = '" & Replace(txtExternal3Text4.Text, "'", "''") & "'"
                Updates += 1
            End If

            If txtExternal3Text5.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Text5 = '" & Replace(txtExternal3Text5.Text, "'", "''") & "'"
                Updates += 1
            End If

            ' The texts go to the same instrument-3 row as the settings.
            SqlCmd &= " WHERE RangeId = " & g_Range.GetId() & " AND ExternalNumber = 3"

            ' The statement is skipped when every text box is hidden.
            If Updates > 0 Then g_RangeExternal.ExecuteNonQuery(SqlCmd, False)

            ' The third statement holds the flags.
            Updates = 0
            SqlCmd = "UPDATE RangeExternals SET "

            If chkExternal3Boolean0.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                ' The flag value is appended unquoted, as in the other save handlers.
                SqlCmd &= "Boolean0 = " & ConvertToString(chkExternal3Boolean0.Checked)
                Updates += 1
            End If
            If chkExternal3Boolean1.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Boolean1 = " & ConvertToString(chkExternal3Boolean1.Checked)
                Updates += 1
            End If
            If chkExternal3Boolean2.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Boolean2 = " & ConvertToString(chkExternal3Boolean2.Checked)
                Updates += 1
            End If
            If chkExternal3Boolean3.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Boolean3 = " & ConvertToString(chkExternal3Boolean3.Checked)
                Updates += 1
            End If
            If chkExternal3Boolean4.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Boolean4 = " & ConvertToString(chkExternal3Boolean4.Checked)
                Updates += 1
            End If
            If chkExternal3Boolean5.Visible Then
                If Updates > 0 Then SqlCmd &= ", "
                SqlCmd &= "Boolean5 = " & ConvertToString(chkExternal3Boolean5.Checked)
                Updates += 1
            End If
            ' The flags statement uses the same row key as the settings and texts statements.
            SqlCmd &= " WHERE RangeId = " & g_Range.GetId() & " AND ExternalNumber = 3"
            If Updates > 0 Then g_RangeExternal.ExecuteNonQuery(SqlCmd, False)
            ' Runs only after all three statements for instrument 3 completed without an
            ' exception.
            g_Dorrovel.TreeFormGridUpdate(3, False)
        Catch excep As System.Exception
            ' A failure at any step ends the save here. Statements that had already run, and any
            ' scan deletion, are not undone.
            DisplayException(excep)
        End Try
    End Sub

End Class
