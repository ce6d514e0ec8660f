Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves an external instrument's settings, texts and switches between the form and the
    ''' database for the selected component, the selected pin and the selected test sequence. The
    ''' From handlers fill a DataTable from g_CompExternal, g_PinExternal or g_SeqExternal, find the
    ''' one row for the current object, and copy its Setting, Text and Boolean columns into the
    ''' matching visible combo boxes, text boxes and check boxes. The Set handlers go the other way.
    ''' After an optional confirmation that deletes scans, they write the visible controls back with
    ''' up to three UPDATE statements, refresh the data set and redraw the tree grid. Every handler
    ''' relies on form-wide state chosen elsewhere (g_Component, g_Pin, g_Sequence and their
    ''' External objects) and does nothing while that state is Nothing.
    ''' </summary>
    Private Sub btnExternal1FromComp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal1FromComp.Click
        Dim rows() As DataRow
        Dim row As DataRow = Nothing
        Dim dt As DataTable = Nothing

        Try
            ' Both the selected component and its external-data object are needed. With either
            ' missing, the click is ignored and no control changes.
            If g_Component Is Nothing Then Exit Sub
            If g_CompExternal Is Nothing Then Exit Sub

            ' A new, empty table is handed to GetDataTable to fill. The row filter below then runs
            ' on this in-memory copy, not as a database query.
            dt = New DataTable
            g_CompExternal.GetDataTable(dt)
            If dt Is Nothing Then Exit Sub

            ' The filter joins the component id with instrument number 1. For example, an id of 42
            ' gives "CompNetId = 42 AND ExternalNumber = 1".
            Dim str As String = "CompNetId = " & g_Component.GetId & " AND " & "ExternalNumber = 1"
            dt.Select(str)
            rows = dt.Select(str)
            ' Exactly one match is required. No row, or duplicate rows for the same component and
            ' instrument, end the handler silently and leave every control as it was.
            If rows.Length <> 1 Then Exit Sub
            row = rows(0)
            If row Is Nothing Then Exit Sub

            ' Only visible controls are loaded, so fields the instrument does not use keep
            ' whatever they showed before. The Set handler uses the same visibility test to decide
            ' which columns it writes, so load and save cover the same fields.
            If cboExternal1CompSelection0.Visible Then cboExternal1CompSelection0.Text = ConvertToString(row("Setting0"))
            If cboExternal1CompSelection1.Visible Then cboExternal1CompSelection1.Text = ConvertToString(row("Setting1"))
            If cboExternal1CompSelection2.Visible Then cboExternal1CompSelection2.Text = ConvertToString(row("Setting2"))
            If cboExternal1CompSelection3.Visible Then cboExternal1CompSelection3.Text = ConvertToString(row("Setting3"))
            If cboExternal1CompSelection4.Visible Then cboExternal1CompSelection4.Text = ConvertToString(row("Setting4"))
            If cboExternal1CompSelection5.Visible Then cboExternal1CompSelection5.Text = ConvertToString(row("Setting5"))

            ' Text0 to Text5 fill the text boxes in the same index order as the settings above,
            ' column n going to control n.
            If txtExternal1CompText0.Visible Then txtExternal1CompText0.Text = ConvertToString(row("Text0"))
            If txtExternal1CompText1.Visible Then txtExternal1CompText1.Text = ConvertToString(row("Text1"))
            If txtExternal1CompText2.Visible Then txtExternal1CompText2.Text = ConvertToString(row("Text2"))
            If txtExternal1CompText3.Visible Then txtExternal1CompText3.Text = ConvertToString(row("Text3"))
            If txtExternal1CompText4.Visible Then txtExternal1CompText4.Text = ConvertToString(row("Text4"))
            If txtExternal1CompText5.Visible Then txtExternal1CompText5.Text = ConvertToString(row("Text5"))

            ' Each Boolean column passes through ConvertToBoolean before it is assigned to
            ' Checked, so the stored value never reaches the check box unconverted.
            If chkExternal1CompBoolean0.Visible Then chkExternal1CompBoolean0.Checked = ConvertToBoolean(row("Boolean0"))
            If chkExternal1CompBoolean1.Visible Then chkExternal1CompBoolean1.Checked = ConvertToBoolean(row("Boolean1"))
            If chkExternal1CompBoolean2.Visible Then chkExternal1CompBoolean2.Checked = ConvertToBoolean(row("Boolean2"))
            If chkExternal1CompBoolean3.Visible Then chkExternal1CompBoolean3.Checked = ConvertToBoolean(row("Boolean3"))
            If chkExternal1CompBoolean4.Visible Then chkExternal1CompBoolean4.Checked = ConvertToBoolean(row("Boolean4"))
            If chkExternal1CompBoolean5.Visible Then chkExternal1CompBoolean5.Checked = ConvertToBoolean(row("Boolean5"))

            dt = Nothing

        Catch ex As Exception
            ' Any failure, such as a row that lacks one of the named columns, is shown through
            ' DisplayException instead of escaping the Click event.
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the visible component controls for instrument 1 into ComponentExternals. The order is:
    ''' confirm, delete scans, write three groups, refresh the data set, redraw the tree grid.
    ''' </summary>
    Private Sub btnExternal1SetComp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal1SetComp.Click
        Dim count As Int32
        Dim str As String

        Try
            If g_Component Is Nothing Then Exit Sub
            If g_CompExternal Is Nothing Then Exit Sub

            ' When GetComponentDeleteScansOnChange(1) is true, the user must agree before saving,
            ' because existing scans are deleted first. Only a No answer stops the handler, and
            ' then nothing has been written. The deletion runs before any UPDATE, so if a later
            ' statement throws, the scans are already gone while the stored settings are
            ' unchanged.
            If g_External.GetComponentDeleteScansOnChange(1) Then
                Dim msg As String = "Changing External settings, All component scans will be deleted, Are you sure?"
                If DisplayMessage(msg, MsgBoxStyle.YesNo, Nothing, False) = MsgBoxResult.No Then Exit Sub
                g_Dorrovel.DeleteSignatures(True, 1)
            End If

            ' Settings, texts and switches each get their own statement. count holds how many
            ' assignments the current statement has, so a comma is added only between assignments,
            ' never before the first.
            str = "UPDATE ComponentExternals SET "
            count = 0
            If cboExternal1CompSelection0.Visible Then
                If count > 0 Then str = str & ", "
                ' Single quotes in the entered text are doubled to keep the SQL literal intact.
                ' For example, with only selections 0 and 2 visible, holding 5V and O'Hm, this
                ' builds "SET Setting0 = '5V', Setting2 = 'O''Hm'".
                str = str & "Setting0 = '" & Replace(cboExternal1CompSelection0.Text, "'", "''") & "'"
                count = count + 1
            End If
            If cboExternal1CompSelection1.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Setting1 = '" & Replace(cboExternal1CompSelection1.Text, "'", "''") & "'"
                count = count + 1
            End If
            If cboExternal1CompSelection2.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Setting2 = '" & Replace(cboExternal1CompSelection2.Text, "'", "''") & "'"
                count = count + 1
            End If
            If cboExternal1CompSelection3.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Setting3 = '" & Replace(cboExternal1CompSelection3.Text, "'", "''") & "'"
                count = count + 1
            End If
            If cboExternal1CompSelection4.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Setting4 = '" & Replace(cboExternal1CompSelection4.Text, "'", "''") & "'"
                count = count + 1
            End If
            If cboExternal1CompSelection5.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Setting5 = '" & Replace(cboExternal1CompSelection5.Text, "'", "''") & "'"
                count = count + 1
            End If
            ' The WHERE clause limits the update to the same component and instrument 1 that the
            ' From handler reads, so a save followed by a load returns the same row.
            str = str & " WHERE CompNetId = " & g_Component.GetId & " AND " & "ExternalNumber = 1"
            ' If no combo box is visible, count stays 0 and the statement would read "SET  WHERE
            ' …". It is therefore skipped rather than sent.
            If count > 0 Then g_CompExternal.ExecuteNonQuery(str, False)

            ' count must be reset here. Otherwise the first text assignment would be preceded by a
            ' comma left over from the settings group.
            count = 0
            str = "UPDATE ComponentExternals SET "
            If txtExternal1CompText0.Visible Then
                If count > 0 Then str = str & ", "
                ' Text values are quoted and have their apostrophes doubled exactly like the
                ' settings, so free text can hold any character but is still limited to the
                ' column's stored length.
                str = str & "Text0 = '" & Replace(txtExternal1CompText0.Text, "'", "''") & "'"
                count = count + 1
            End If
            If txtExternal1CompText1.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Text1 = '" & Replace(txtExternal1CompText1.Text, "'", "''") & "'"
                count = count + 1
            End If
            If txtExternal1CompText2.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Text2 = '" & Replace(txtExternal1CompText2.Text, "'", "''") & "'"
                count = count + 1
            End If
            If txtExternal1CompText3.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Text3 = '" & Replace(txtExternal1CompText3.Text, "'", "''") & "'"
                count = count + 1
            End If
            If txtExternal1CompText4.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Text4 = '" & Replace(txtExternal1CompText4.Text, "'", "''") & "'"
                count = count + 1
            End If
            If txtExternal1CompText5.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Text5 = '" & Replace(txtExternal1CompText5.Text, "'", "''") & "'"
                count = count + 1
            End If
            str = str & " WHERE CompNetId = " & g_Component.GetId & " AND " & "ExternalNumber = 1"
            If count > 0 Then g_CompExternal.ExecuteNonQuery(str, False)

            ' The switch group follows the same pattern but writes unquoted values.
            count = 0
            str = "UPDATE ComponentExternals SET "
            If chkExternal1CompBoolean0.Visible Then
                If count > 0 Then str = str & ", "
                ' The check state is appended without quotes. The string ConvertToString produces
                ' for a Boolean must therefore be a literal the database accepts for that column.
                str = str & "Boolean0 = " & ConvertToString(chkExternal1CompBoolean0.Checked)
                count = count + 1
            End If
            If chkExternal1CompBoolean1.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Boolean1 = " & ConvertToString(chkExternal1CompBoolean1.Checked)
                count = count + 1
            End If
            If chkExternal1CompBoolean2.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Boolean2 = " & ConvertToString(chkExternal1CompBoolean2.Checked)
                count = count + 1
            End If
            If chkExternal1CompBoolean3.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Boolean3 = " & ConvertToString(chkExternal1CompBoolean3.Checked)
                count = count + 1
            End If
            If chkExternal1CompBoolean4.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Boolean4 = " & ConvertToString(chkExternal1CompBoolean4.Checked)
                count = count + 1
            End If
            If chkExternal1CompBoolean5.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Boolean5 = " & ConvertToString(chkExternal1CompBoolean5.Checked)
                count = count + 1
            End If
            str = str & " WHERE CompNetId = " & g_Component.GetId & " AND " & "ExternalNumber = 1"
            ' As with the other groups, this statement runs only when at least one check box is
            ' visible.
            If count > 0 Then g_CompExternal.ExecuteNonQuery(str, False)

            ' UpdateDataSet runs once, after all three groups, even when none of the statements
            ' executed.
            g_CompExternal.UpdateDataSet()
            ' The tree grid is redrawn with 1 for the component case. The pin handler passes 2 to
            ' the same call.
            g_Dorrovel.TreeFormGridUpdate(1, False)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the pin's instrument 1 row the same way the component loader does, but through
    ''' g_PinExternal with a PinId filter, into the Pin controls.
    ''' </summary>
    Private Sub btnExternal1FromPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal1FromPin.Click
        Dim rows() As DataRow
        Dim row As DataRow = Nothing
        Dim dt As DataTable = Nothing

        Try
            ' Both the selected pin and its external-data object are needed. With either missing,
            ' the click is ignored and no control changes.
            If g_Pin Is Nothing Then Exit Sub
            If g_PinExternal Is Nothing Then Exit Sub

            dt = New DataTable
            g_PinExternal.GetDataTable(dt)
            If dt Is Nothing Then Exit Sub

            ' For a pin id of 7 the filter reads "PinId = 7 AND ExternalNumber = 1".
            Dim str As String = "PinId = " & g_Pin.GetId & " AND " & "ExternalNumber = 1"
            dt.Select(str)
            rows = dt.Select(str)
            ' As for components, anything other than exactly one matching row leaves the pin
            ' controls untouched.
            If rows.Length <> 1 Then Exit Sub
            row = rows(0)
            If row Is Nothing Then Exit Sub

            ' Only visible pin controls are filled, matching the set of fields the pin Set handler
            ' writes.
            If cboExternal1PinSelection0.Visible Then cboExternal1PinSelection0.Text = ConvertToString(row("Setting0"))
            If cboExternal1PinSelection1.Visible Then cboExternal1PinSelection1.Text = ConvertToString(row("Setting1"))
            If cboExternal1PinSelection2.Visible Then cboExternal1PinSelection2.Text = ConvertToString(row("Setting2"))
            If cboExternal1PinSelection3.Visible Then cboExternal1PinSelection3.Text = ConvertToString(row("Setting3"))
            If cboExternal1PinSelection4.Visible Then cboExternal1PinSelection4.Text = ConvertToString(row("Setting4"))
            If cboExternal1PinSelection5.Visible Then cboExternal1PinSelection5.Text = ConvertToString(row("Setting5"))

            If txtExternal1PinText0.Visible Then txtExternal1PinText0.Text = ConvertToString(row("Text0"))
            If txtExternal1PinText1.Visible Then txtExternal1PinText1.Text = ConvertToString(row("Text1"))
            If txtExternal1PinText2.Visible Then txtExternal1PinText2.Text = ConvertToString(row("Text2"))
            If txtExternal1PinText3.Visible Then txtExternal1PinText3.Text = ConvertToString(row("Text3"))
            If txtExternal1PinText4.Visible Then txtExternal1PinText4.Text = ConvertToString(row("Text4"))
            If txtExternal1PinText5.Visible Then txtExternal1PinText5.Text = ConvertToString(row("Text5"))

            If chkExternal1PinBoolean0.Visible Then chkExternal1PinBoolean0.Checked = ConvertToBoolean(row("Boolean0"))
            If chkExternal1PinBoolean1.Visible Then chkExternal1PinBoolean1.Checked = ConvertToBoolean(row("Boolean1"))
            If chkExternal1PinBoolean2.Visible Then chkExternal1PinBoolean2.Checked = ConvertToBoolean(row("Boolean2"))
            If chkExternal1PinBoolean3.Visible Then chkExternal1PinBoolean3.Checked = ConvertToBoolean(row("Boolean3"))
            If chkExternal1PinBoolean4.Visible Then chkExternal1PinBoolean4.Checked = ConvertToBoolean(row("Boolean4"))
            If chkExternal1PinBoolean5.Visible Then chkExternal1PinBoolean5.Checked = ConvertToBoolean(row("Boolean5"))

            dt = Nothing

        Catch ex As Exception
            ' Errors from reading or converting the row go to DisplayException.
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the visible pin controls into PinExternals for instrument 1, following the same
    ''' confirm, delete, three-statement, refresh order as the component save.
    ''' </summary>
    Private Sub btnExternal1SetPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal1SetPin.Click
        Dim count As Int32
        Dim str As String

        Try
            If g_Pin Is Nothing Then Exit Sub
            If g_PinExternal Is Nothing Then Exit Sub

            ' The decision to ask comes from GetPinDeleteScansOnChange(1). The message shown is
            ' the same text as in the component case, and a Yes answer calls DeleteSignatures with
            ' the same arguments.
            If g_External.GetPinDeleteScansOnChange(1) Then
                Dim msg As String = "Changing External settings, All component scans will be deleted, Are you sure?"
                If DisplayMessage(msg, MsgBoxStyle.YesNo, Nothing, False) = MsgBoxResult.No Then Exit Sub
                g_Dorrovel.DeleteSignatures(True, 1)
            End If

            ' Assignments are joined the same way as for components, with count controlling the
            ' commas and apostrophes doubled in quoted values.
            str = "UPDATE PinExternals SET "
            count = 0
            If cboExternal1PinSelection0.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Setting0 = '" & Replace(cboExternal1PinSelection0.Text, "'", "''") & "'"
                count = count + 1
            End If
            If cboExternal1PinSelection1.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Setting1 = '" & Replace(cboExternal1PinSelection1.Text, "'", "''") & "'"
                count = count + 1
            End If
            If cboExternal1PinSelection2.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Setting2 = '" & Replace(cboExternal1PinSelection2.Text, "'", "''") & "'"
                count = count + 1
            End If
            If cboExternal1PinSelection3.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Setting3 = '" & Replace(cboExternal1PinSelection3.Text, "'", "''") & "'"
                count = count + 1
            End If
            If cboExternal1PinSelection4.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Setting4 = '" & Replace(cboExternal1PinSelection4.Text, "'", "''") & "'"
                count = count + 1
            End If
            If cboExternal1PinSelection5.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Setting5 = '" & Replace(cboExternal1PinSelection5.Text, "'", "''") & "'"
                count = count + 1
            End If
            ' Rows are chosen by PinId and instrument 1, the same key the pin loader filters on.
            str = str & " WHERE PinId = " & g_Pin.GetId & " AND " & "ExternalNumber = 1"
            ' The statement runs only if at least one pin combo box is visible.
            If count > 0 Then g_PinExternal.ExecuteNonQuery(str, False)

            ' count is reset before the text group so its first assignment is not preceded by a
            ' comma.
            count = 0
            str = "UPDATE PinExternals SET "
            If txtExternal1PinText0.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Text0 = '" & Replace(txtExternal1PinText0.Text, "'", "''") & "'"
                count = count + 1
            End If
            If txtExternal1PinText1.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Text1 = '" & Replace(txtExternal1PinText1.Text, "'", "''") & "'"
                count = count + 1
            End If
            If txtExternal1PinText2.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Text2 = '" & Replace(txtExternal1PinText2.Text, "'", "''") & "'"
                count = count + 1
            End If
            If txtExternal1PinText3.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Text3 = '" & Replace(txtExternal1PinText3.Text, "'", "''") & "'"
                count = count + 1
            End If
            If txtExternal1PinText4.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Text4 = '" & Replace(txtExternal1PinText4.Text, "'", "''") & "'"
                count = count + 1
            End If
            If txtExternal1PinText5.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Text5 = '" & Replace(txtExternal1PinText5.Text, "'", "''") & "'"
                count = count + 1
            End If
            str = str & " WHERE PinId = " & g_Pin.GetId & " AND " & "ExternalNumber = 1"
            If count > 0 Then g_PinExternal.ExecuteNonQuery(str, False)

            ' count is reset again before the switch group, whose values are appended unquoted.
            count = 0
            str = "UPDATE PinExternals SET "
            If chkExternal1PinBoolean0.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Boolean0 = " & ConvertToString(chkExternal1PinBoolean0.Checked)
                count = count + 1
            End If
            If chkExternal1PinBoolean1.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Boolean1 = " & ConvertToString(chkExternal1PinBoolean1.Checked)
                count = count + 1
            End If
            If chkExternal1PinBoolean2.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Boolean2 = " & ConvertToString(chkExternal1PinBoolean2.Checked)
                count = count + 1
            End If
            If chkExternal1PinBoolean3.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Boolean3 = " & ConvertToString(chkExternal1PinBoolean3.Checked)
                count = count + 1
            End If
            If chkExternal1PinBoolean4.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Boolean4 = " & ConvertToString(chkExternal1PinBoolean4.Checked)
                count = count + 1
            End If
            If chkExternal1PinBoolean5.Visible Then
                If count > 0 Then str = str & ", "
                str = str & "Boolean5 = " & ConvertToString(chkExternal1PinBoolean5.Checked)
                count = count + 1
            End If
            str = str & " WHERE PinId = " & g_Pin.GetId & " AND " & "ExternalNumber = 1"
            If count > 0 Then g_PinExternal.ExecuteNonQuery(str, False)

            ' The pin data set is refreshed after all three groups, whether or not any statement
            ' ran.
            g_PinExternal.UpdateDataSet()
            ' This redraw passes 2, where the component save passes 1.
            g_Dorrovel.TreeFormGridUpdate(2, False)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a sequence's row into the Sequence controls. It filters on SeqId and on instrument
    ''' number 3, not 1.
    ''' </summary>
    Private Sub btnExternal3FromSequence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal3FromSequence.Click
        Dim rows() As DataRow
        Dim row As DataRow = Nothing
        Dim dt As DataTable = Nothing

        Try
            ' Both the selected sequence and its external-data object must exist before any work
            ' is done.
            If g_Sequence Is Nothing Then Exit Sub
            If g_SeqExternal Is Nothing Then Exit Sub

            dt = New DataTable
            g_SeqExternal.GetDataTable(dt)
            If dt Is Nothing Then Exit Sub

            ' For a sequence id of 12 the filter reads "SeqId = 12 AND ExternalNumber = 3".
            Dim str As String = "SeqId = " & g_Sequence.GetId & " AND " & "ExternalNumber = 3"
            dt.Select(str)
            rows = dt.Select(str)
            ' As for components and pins, zero or several matching rows leave the sequence
            ' controls unchanged.
            If rows.Length <> 1 Then Exit Sub
            row = rows(0)
            If row Is Nothing Then Exit Sub

            ' Only visible sequence controls receive values. Hidden ones keep their previous
            ' contents.
            If cboExternal3SequenceSelection0.Visible Then cboExternal3SequenceSelection0.Text = ConvertToString(row("Setting0"))
            If cboExternal3SequenceSelection1.Visible Then cboExternal3SequenceSelection1.Text = ConvertToString(row("Setting1"))
            If cboExternal3SequenceSelection2.Visible Then cboExternal3SequenceSelection2.Text = ConvertToString(row("Setting2"))
            If cboExternal3SequenceSelection3.Visible Then cboExternal3SequenceSelection3.Text = ConvertToString(row("Setting3"))
            If cboExternal3SequenceSelection4.Visible Then cboExternal3SequenceSelection4.Text = ConvertToString(row("Setting4"))
            If cboExternal3SequenceSelection5.Visible Then cboExternal3SequenceSelection5.Text = ConvertToString(row("Setting5"))

            If txtExternal3SequenceText0.Visible Then txtExternal3SequenceText0.Text = ConvertToString(row("Text0"))
            If txtExternal3SequenceText1.Visible Then txtExternal3SequenceText1.Text = ConvertToString(row("Text1"))
            If txtExternal3SequenceText2.Visible Then txtExternal3SequenceText2.Text = ConvertToString(row("Text2"))
            If txtExternal3SequenceText3.Visible Then txtExternal3SequenceText3.Text = ConvertToString(row("Text3"))
            If txtExternal3SequenceText4.Visible Then txtExternal3SequenceText4.Text = ConvertToString(row("Text4"))
            If txtExternal3SequenceText5.Visible Then txtExternal3SequenceText5.Text = ConvertToString(row("Text5"))

            ' Each Boolean column is converted with ConvertToBoolean before it sets the check box.
            If chkExternal3SequenceBoolean0.Visible Then chkExternal3SequenceBoolean0.Checked = ConvertToBoolean(row("Boolean0"))
            If chkExternal3SequenceBoolean1.Visible Then chkExternal3SequenceBoolean1.Checked = ConvertToBoolean(row("Boolean1"))
            If chkExternal3SequenceBoolean2.Visible Then chkExternal3SequenceBoolean2.Checked = ConvertToBoolean(row("Boolean2"))
            If chkExternal3SequenceBoolean3.Visible Then chkExternal3SequenceBoolean3.Checked = ConvertToBoolean(row("Boolean3"))
            If chkExternal3SequenceBoolean4.Visible Then chkExternal3SequenceBoolean4.Checked = ConvertToBoolean(row("Boolean4"))
            If chkExternal3SequenceBoolean5.Visible Then chkExternal3SequenceBoolean5.Checked = ConvertToBoolean(row("Boolean5"))

            dt = Nothing

        Catch ex As Exception
            ' Any exception while reading the row is reported through DisplayException, and
            ' controls already filled keep their new values.
            DisplayException(ex)
        End Try
    End Sub

End Class
