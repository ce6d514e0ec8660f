#Region "Imports"

Imports Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Data

Imports HWVDBDatabase
Imports HWVDBConvert
Imports DorrovelCamera
Imports DorrovelAlign
Imports TaltaRio
Imports TrackerClass

#End Region

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form
#Region "Menu External 4 From"
    '==========================================================================================
    Private Sub btnExternal4FromSequence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal4FromSequence.Click
        ' Loads the stored settings of external number 4 for the current sequence into the
        ' sequence tab's visible choice, text and switch controls; nothing is written back. If a
        ' guard fails, or the filter does not match exactly one row, the method returns with no
        ' message and every control keeps its current value.
        Dim objFilterRecords() As DataRow = Nothing
        Dim objDataRow As DataRow = Nothing
        Dim objDataTable As DataTable = Nothing
        Dim strFilter As String

        Try
            ' Both globals are required: g_Sequence supplies the id used in the filter and
            ' g_SeqExternal supplies the rows, so without either there is nothing to match.
            If g_Sequence Is Nothing Then Exit Sub
            If g_SeqExternal Is Nothing Then Exit Sub
            ' A fresh table is handed to GetDataTable, and the filter below searches whatever rows
            ' that call puts into it.
            objDataTable = New DataTable
            g_SeqExternal.GetDataTable(objDataTable)
            If objDataTable Is Nothing Then Exit Sub
            ' This is a DataTable.Select expression. With an id of 17 it reads "SeqId = 17 AND
            ' ExternalNumber = 4", so only the record for this sequence and external 4 can match.
            ' The id is concatenated without quotes, so it is compared as a number.
            strFilter = "SeqId = " & g_Sequence.GetId() & " AND ExternalNumber = " & 4
            objDataTable.Select(strFilter)
            objFilterRecords = objDataTable.Select(strFilter)
            ' Exactly one match is required. No match, or two or more, exits silently, so the
            ' controls still show whatever was loaded earlier.
            If objFilterRecords.Length <> 1 Then Exit Sub
            objDataRow = objFilterRecords(0)
            If objDataRow Is Nothing Then Exit Sub
            ' Only visible controls are filled. A hidden combo keeps its old text, and the Set
            ' handler also skips hidden controls, so that slot's stored value is neither shown nor
            ' overwritten. Setting0 to Setting5 map one-to-one onto combos 0 to 5.
            If cboExternal4SequenceSelection0.Visible Then cboExternal4SequenceSelection0.Text = ConvertToString(objDataRow("Setting0"))
            If cboExternal4SequenceSelection1.Visible Then cboExternal4SequenceSelection1.Text = ConvertToString(objDataRow("Setting1"))
            If cboExternal4SequenceSelection2.Visible Then cboExternal4SequenceSelection2.Text = ConvertToString(objDataRow("Setting2"))
            If cboExternal4SequenceSelection3.Visible Then cboExternal4SequenceSelection3.Text = ConvertToString(objDataRow("Setting3"))
            If cboExternal4SequenceSelection4.Visible Then cboExternal4SequenceSelection4.Text = ConvertToString(objDataRow("Setting4"))
            If cboExternal4SequenceSelection5.Visible Then cboExternal4SequenceSelection5.Text = ConvertToString(objDataRow("Setting5"))
            ' Text0 to Text5 fill the six text boxes in the same index order, each cell passed
            ' through ConvertToString.
            If txtExternal4SequenceText0.Visible Then txtExternal4SequenceText0.Text = ConvertToString(objDataRow("Text0"))
            If txtExternal4SequenceText1.Visible Then txtExternal4SequenceText1.Text = ConvertToString(objDataRow("Text1"))
            If txtExternal4SequenceText2.Visible Then txtExternal4SequenceText2.Text = ConvertToString(objDataRow("Text2"))
            If txtExternal4SequenceText3.Visible Then txtExternal4SequenceText3.Text = ConvertToString(objDataRow("Text3"))
            If txtExternal4SequenceText4.Visible Then txtExternal4SequenceText4.Text = ConvertToString(objDataRow("Text4"))
            If txtExternal4SequenceText5.Visible Then txtExternal4SequenceText5.Text = ConvertToString(objDataRow("Text5"))
            ' The Set handler writes these columns from ConvertToString of Checked, so
            ' ConvertToBoolean must read that form back for a switch to round-trip.
            If chkExternal4SequenceBoolean0.Visible Then chkExternal4SequenceBoolean0.Checked = ConvertToBoolean(objDataRow("Boolean0"))
            If chkExternal4SequenceBoolean1.Visible Then chkExternal4SequenceBoolean1.Checked = ConvertToBoolean(objDataRow("Boolean1"))
            If chkExternal4SequenceBoolean2.Visible Then chkExternal4SequenceBoolean2.Checked = ConvertToBoolean(objDataRow("Boolean2"))
            If chkExternal4SequenceBoolean3.Visible Then chkExternal4SequenceBoolean3.Checked = ConvertToBoolean(objDataRow("Boolean3"))
            If chkExternal4SequenceBoolean4.Visible Then chkExternal4SequenceBoolean4.Checked = ConvertToBoolean(objDataRow("Boolean4"))
            If chkExternal4SequenceBoolean5.Visible Then chkExternal4SequenceBoolean5.Checked = ConvertToBoolean(objDataRow("Boolean5"))
            ' Releases the local reference once every visible control has been set.
            objDataTable = Nothing
        Catch ex As Exception
            ' An exception from the table read, a missing column or a conversion stops the load
            ' where it occurs, so earlier controls may already hold new values while later ones do
            ' not.
            DisplayException(ex)
        End Try
    End Sub
    '==========================================================================================
    Private Sub btnExternal4SetSequence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal4SetSequence.Click
        ' Saves the sequence tab's visible controls to the SequenceExternals row for the current
        ' sequence and external 4. When required, it first asks for confirmation and deletes
        ' sequence scans. It then runs three separate UPDATE statements (selections, texts, then
        ' switches) and finally refreshes the data set and the tree form grid.
        Dim intFieldCount As Integer
        Dim strCommand As String
        Dim strMessage As String
        Try
            ' These are the same guards as the load; the sequence id is needed for every WHERE
            ' clause below.
            If g_Sequence Is Nothing Then Exit Sub
            If g_SeqExternal Is Nothing Then Exit Sub
            ' When GetSequenceDeleteScansOnChange returns True for external 4, the save is allowed
            ' only after the user agrees to lose sequence scans; otherwise it goes straight to the
            ' updates with no prompt.
            If g_External.GetSequenceDeleteScansOnChange(4) = True Then
                strMessage = "Changing External settings, All sequence scans will be deleted, Are you sure?"
                ' Answering No returns before anything is deleted or written; any other answer
                ' continues.
                If DisplayMessage(strMessage, MsgBoxStyle.YesNo, Nothing, False) = MsgBoxResult.No Then Exit Sub
                ' Scans are deleted before any UPDATE runs and within the same Try, so an
                ' exception in a later statement is reported but the scans stay deleted. This
                ' handler passes 0 here and to TreeFormGridUpdate; the component handler passes 1
                ' to both.
                g_Dorrovel.DeleteSignatures(True, 0)
            End If
            'Update all the text values on the screen
            strCommand = "UPDATE SequenceExternals SET "
            ' intFieldCount counts the columns already added. It puts ", " before every column
            ' except the first, and it shows whether the statement has any SET item at all.
            intFieldCount = 0
            If cboExternal4SequenceSelection0.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                ' Single quotes in the text are doubled so the value stays one SQL string literal;
                ' for example, 5'V is written as '5''V'.
                strCommand = strCommand & "Setting0 = '" & Replace(cboExternal4SequenceSelection0.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If cboExternal4SequenceSelection1.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Setting1 = '" & Replace(cboExternal4SequenceSelection1.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If cboExternal4SequenceSelection2.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Setting2 = '" & Replace(cboExternal4SequenceSelection2.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If cboExternal4SequenceSelection3.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Setting3 = '" & Replace(cboExternal4SequenceSelection3.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If cboExternal4SequenceSelection4.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Setting4 = '" & Replace(cboExternal4SequenceSelection4.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If cboExternal4SequenceSelection5.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Setting5 = '" & Replace(cboExternal4SequenceSelection5.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            ' Example: with only combos 0 and 2 visible, holding A'B and C, and sequence id 17,
            ' the statement becomes UPDATE SequenceExternals SET Setting0 = 'A''B', Setting2 = 'C'
            ' WHERE SeqId = 17 AND ExternalNumber = 4.
            strCommand = strCommand & " WHERE SeqId = " & g_Sequence.GetId() & " AND ExternalNumber = " & 4
            ' The statement is sent only if at least one combo is visible. With none, the text
            ' would have an empty SET list, so it is skipped.
            If intFieldCount > 0 Then g_SeqExternal.ExecuteNonQuery(strCommand, False)
            ' The counter and command are restarted so the texts get their own statement. Without
            ' the reset, the first text column would get a leading comma and be appended after the
            ' previous WHERE clause.
            intFieldCount = 0
            strCommand = "UPDATE SequenceExternals SET "
            If txtExternal4SequenceText0.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                ' The text boxes use the same quote doubling and separator logic as the combos,
                ' writing Text0 to Text5.
                strCommand = strCommand & "Text0 = '" & Replace(txtExternal4SequenceText0.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If txtExternal4SequenceText1.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Text1 = '" & Replace(txtExternal4SequenceText1.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If txtExternal4SequenceText2.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Text2 = '" & Replace(txtExternal4SequenceText2.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If txtExternal4SequenceText3.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Text3 = '" & Replace(txtExternal4SequenceText3.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If txtExternal4SequenceText4.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Text4 = '" & Replace(txtExternal4SequenceText4.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If txtExternal4SequenceText5.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Text5 = '" & Replace(txtExternal4SequenceText5.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            strCommand = strCommand & " WHERE SeqId = " & g_Sequence.GetId() & " AND ExternalNumber = " & 4
            ' Each group is its own ExecuteNonQuery call. If this call throws, the selection
            ' update already sent stays applied and the switch update never runs.
            If intFieldCount > 0 Then g_SeqExternal.ExecuteNonQuery(strCommand, False)
            intFieldCount = 0
            strCommand = "UPDATE SequenceExternals SET "
            If chkExternal4SequenceBoolean0.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                ' Switch values are written without quotes, so the column must accept whatever
                ' ConvertToString produces for Checked as a literal.
                strCommand = strCommand & "Boolean0 = " & ConvertToString(chkExternal4SequenceBoolean0.Checked)
                intFieldCount = intFieldCount + 1
            End If
            If chkExternal4SequenceBoolean1.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Boolean1 = " & ConvertToString(chkExternal4SequenceBoolean1.Checked)
                intFieldCount = intFieldCount + 1
            End If
            If chkExternal4SequenceBoolean2.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Boolean2 = " & ConvertToString(chkExternal4SequenceBoolean2.Checked)
                intFieldCount = intFieldCount + 1
            End If
            If chkExternal4SequenceBoolean3.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Boolean3 = " & ConvertToString(chkExternal4SequenceBoolean3.Checked)
                intFieldCount = intFieldCount + 1
            End If
            If chkExternal4SequenceBoolean4.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Boolean4 = " & ConvertToString(chkExternal4SequenceBoolean4.Checked)
                intFieldCount = intFieldCount + 1
            End If
            If chkExternal4SequenceBoolean5.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Boolean5 = " & ConvertToString(chkExternal4SequenceBoolean5.Checked)
                intFieldCount = intFieldCount + 1
            End If
            ' The same WHERE clause ties the switch update to the same sequence and external 4 row
            ' as the two earlier statements.
            strCommand = strCommand & " WHERE SeqId = " & g_Sequence.GetId() & " AND ExternalNumber = " & 4
            If intFieldCount > 0 Then g_SeqExternal.ExecuteNonQuery(strCommand, False)
            ' This line is reached only when all three groups succeeded or were skipped, since an
            ' exception jumps to the Catch and also bypasses the grid refresh.
            g_SeqExternal.UpdateDataSet()
            ' Refreshes the tree form grid, passing the same 0 used for the scan deletion above.
            g_Dorrovel.TreeFormGridUpdate(0, False)
        Catch ex As Exception
            ' Reports any failure from the prompt, deletion or updates. Statements that already
            ' ran are not undone.
            DisplayException(ex)
        End Try

    End Sub
    '==========================================================================================
    Private Sub btnExternal4FromComp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal4FromComp.Click
        ' Does the same as the sequence load, but for the component tab: it reads external 4 of
        ' g_Component from g_CompExternal, matching on CompNetId, and fills only the visible
        ' component controls.
        Dim objFilterRecords() As DataRow = Nothing
        Dim objDataRow As DataRow = Nothing
        Dim objDataTable As DataTable = Nothing
        Dim strFilter As String

        Try
            ' The load stops if there is no current component or no component externals source.
            If g_Component Is Nothing Then Exit Sub
            If g_CompExternal Is Nothing Then Exit Sub
            objDataTable = New DataTable
            g_CompExternal.GetDataTable(objDataTable)
            If objDataTable Is Nothing Then Exit Sub
            ' With a component id of 8, the filter reads "CompNetId = 8 AND ExternalNumber = 4".
            strFilter = "CompNetId = " & g_Component.GetId() & " AND ExternalNumber = " & 4
            objDataTable.Select(strFilter)
            objFilterRecords = objDataTable.Select(strFilter)
            ' Zero or duplicate matches leave the component controls unchanged, with no message.
            If objFilterRecords.Length <> 1 Then Exit Sub
            objDataRow = objFilterRecords(0)
            If objDataRow Is Nothing Then Exit Sub
            ' Hidden component combos keep their text, just as the component Set handler leaves
            ' their columns untouched.
            If cboExternal4CompSelection0.Visible Then cboExternal4CompSelection0.Text = ConvertToString(objDataRow("Setting0"))
            If cboExternal4CompSelection1.Visible Then cboExternal4CompSelection1.Text = ConvertToString(objDataRow("Setting1"))
            If cboExternal4CompSelection2.Visible Then cboExternal4CompSelection2.Text = ConvertToString(objDataRow("Setting2"))
            If cboExternal4CompSelection3.Visible Then cboExternal4CompSelection3.Text = ConvertToString(objDataRow("Setting3"))
            If cboExternal4CompSelection4.Visible Then cboExternal4CompSelection4.Text = ConvertToString(objDataRow("Setting4"))
            If cboExternal4CompSelection5.Visible Then cboExternal4CompSelection5.Text = ConvertToString(objDataRow("Setting5"))
            ' The Text columns fill the component text boxes by matching index.
            If txtExternal4CompText0.Visible Then txtExternal4CompText0.Text = ConvertToString(objDataRow("Text0"))
            If txtExternal4CompText1.Visible Then txtExternal4CompText1.Text = ConvertToString(objDataRow("Text1"))
            If txtExternal4CompText2.Visible Then txtExternal4CompText2.Text = ConvertToString(objDataRow("Text2"))
            If txtExternal4CompText3.Visible Then txtExternal4CompText3.Text = ConvertToString(objDataRow("Text3"))
            If txtExternal4CompText4.Visible Then txtExternal4CompText4.Text = ConvertToString(objDataRow("Text4"))
            If txtExternal4CompText5.Visible Then txtExternal4CompText5.Text = ConvertToString(objDataRow("Text5"))
            ' The Boolean columns set the component switches, the reverse of the ConvertToString
            ' writes in the component Set handler.
            If chkExternal4CompBoolean0.Visible Then chkExternal4CompBoolean0.Checked = ConvertToBoolean(objDataRow("Boolean0"))
            If chkExternal4CompBoolean1.Visible Then chkExternal4CompBoolean1.Checked = ConvertToBoolean(objDataRow("Boolean1"))
            If chkExternal4CompBoolean2.Visible Then chkExternal4CompBoolean2.Checked = ConvertToBoolean(objDataRow("Boolean2"))
            If chkExternal4CompBoolean3.Visible Then chkExternal4CompBoolean3.Checked = ConvertToBoolean(objDataRow("Boolean3"))
            If chkExternal4CompBoolean4.Visible Then chkExternal4CompBoolean4.Checked = ConvertToBoolean(objDataRow("Boolean4"))
            If chkExternal4CompBoolean5.Visible Then chkExternal4CompBoolean5.Checked = ConvertToBoolean(objDataRow("Boolean5"))
            ' Releases the local table reference after the controls are filled.
            objDataTable = Nothing
        Catch ex As Exception
            ' A failure partway through leaves some component controls updated and others not.
            DisplayException(ex)
        End Try
    End Sub
    '==========================================================================================
    Private Sub btnExternal4SetComp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal4SetComp.Click
        ' Saves the component tab's visible controls to the ComponentExternals row for the current
        ' component and external 4. It follows the same confirm, delete, three-UPDATE and refresh
        ' order as the sequence save, but passes 1 where the sequence save passes 0.
        Dim intFieldCount As Integer
        Dim strCommand As String
        Dim strMessage As String
        Try
            If g_Component Is Nothing Then Exit Sub
            If g_CompExternal Is Nothing Then Exit Sub
            ' The prompt appears only when GetComponentDeleteScansOnChange returns True for
            ' external 4.
            If g_External.GetComponentDeleteScansOnChange(4) = True Then
                strMessage = "Changing External settings, All component scans will be deleted, Are you sure?"
                ' No returns before any deletion or write.
                If DisplayMessage(strMessage, MsgBoxStyle.YesNo, Nothing, False) = MsgBoxResult.No Then Exit Sub
                ' Component scans are removed before the updates, so a failing update afterwards
                ' does not bring them back.
                g_Dorrovel.DeleteSignatures(True, 1)
            End If
            'Update all the text values on the screen
            strCommand = "UPDATE ComponentExternals SET "
            ' Counts the component selection columns added, to place separators and to decide
            ' whether to execute.
            intFieldCount = 0
            If cboExternal4CompSelection0.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                ' Quote doubling keeps a combo text such as 5'V inside one literal as '5''V'.
                strCommand = strCommand & "Setting0 = '" & Replace(cboExternal4CompSelection0.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If cboExternal4CompSelection1.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Setting1 = '" & Replace(cboExternal4CompSelection1.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If cboExternal4CompSelection2.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Setting2 = '" & Replace(cboExternal4CompSelection2.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If cboExternal4CompSelection3.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Setting3 = '" & Replace(cboExternal4CompSelection3.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If cboExternal4CompSelection4.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Setting4 = '" & Replace(cboExternal4CompSelection4.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If cboExternal4CompSelection5.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Setting5 = '" & Replace(cboExternal4CompSelection5.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            ' The WHERE clause keys on CompNetId, the same column the component load filters on,
            ' so save and load address the same row.
            strCommand = strCommand & " WHERE CompNetId = " & g_Component.GetId() & " AND ExternalNumber = " & 4
            ' Skipped when no component combo is visible, because the SET list would be empty.
            If intFieldCount > 0 Then g_CompExternal.ExecuteNonQuery(strCommand, False)
            ' The reset starts a new statement for the text columns.
            intFieldCount = 0
            strCommand = "UPDATE ComponentExternals SET "
            If txtExternal4CompText0.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                ' The text boxes follow the same pattern as the combos, writing Text0 to Text5 of
                ' the component row.
                strCommand = strCommand & "Text0 = '" & Replace(txtExternal4CompText0.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If txtExternal4CompText1.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Text1 = '" & Replace(txtExternal4CompText1.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If txtExternal4CompText2.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Text2 = '" & Replace(txtExternal4CompText2.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If txtExternal4CompText3.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Text3 = '" & Replace(txtExternal4CompText3.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If txtExternal4CompText4.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Text4 = '" & Replace(txtExternal4CompText4.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            If txtExternal4CompText5.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Text5 = '" & Replace(txtExternal4CompText5.Text, "'", "''") & "'"
                intFieldCount = intFieldCount + 1
            End If
            ' Example: with component id 8 and only text box 1 visible, the statement is UPDATE
            ' ComponentExternals SET Text1 = '...' WHERE CompNetId = 8 AND ExternalNumber = 4.
            strCommand = strCommand & " WHERE CompNetId = " & g_Component.GetId() & " AND ExternalNumber = " & 4
            ' The text update is separate, so a failure here leaves the selection update applied.
            If intFieldCount > 0 Then g_CompExternal.ExecuteNonQuery(strCommand, False)
            ' The reset starts the switch statement.
            intFieldCount = 0
            strCommand = "UPDATE ComponentExternals SET "
            If chkExternal4CompBoolean0.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                ' Switch values are written without quotes, from ConvertToString of Checked.
                strCommand = strCommand & "Boolean0 = " & ConvertToString(chkExternal4CompBoolean0.Checked)
                intFieldCount = intFieldCount + 1
            End If
            If chkExternal4CompBoolean1.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Boolean1 = " & ConvertToString(chkExternal4CompBoolean1.Checked)
                intFieldCount = intFieldCount + 1
            End If
            If chkExternal4CompBoolean2.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Boolean2 = " & ConvertToString(chkExternal4CompBoolean2.Checked)
                intFieldCount = intFieldCount + 1
            End If
            If chkExternal4CompBoolean3.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Boolean3 = " & ConvertToString(chkExternal4CompBoolean3.Checked)
                intFieldCount = intFieldCount + 1
            End If
            If chkExternal4CompBoolean4.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Boolean4 = " & ConvertToString(chkExternal4CompBoolean4.Checked)
                intFieldCount = intFieldCount + 1
            End If
            If chkExternal4CompBoolean5.Visible Then
                If intFieldCount > 0 Then strCommand = strCommand & ", "
                strCommand = strCommand & "Boolean5 = " & ConvertToString(chkExternal4CompBoolean5.Checked)
                intFieldCount = intFieldCount + 1
            End If
            ' The switch update targets the same component and external 4 row.
            strCommand = strCommand & " WHERE CompNetId = " & g_Component.GetId() & " AND ExternalNumber = " & 4
            ' Skipped when no component switch is visible.
            If intFieldCount > 0 Then g_CompExternal.ExecuteNonQuery(strCommand, False)
            ' Reached only after the three component groups ran without an exception.
            g_CompExternal.UpdateDataSet()
            ' Refreshes the grid with 1, the value this handler also passes to DeleteSignatures.
            g_Dorrovel.TreeFormGridUpdate(1, False)
        Catch ex As Exception
            ' Shows any exception. Statements already executed stay in effect.
            DisplayException(ex)
        End Try
    End Sub
    '==========================================================================================
    Private Sub btnExternal4FromPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal4FromPin.Click
        ' Loads external 4 settings for the current pin into the pin tab's visible controls,
        ' reading g_PinExternal rows that match the pin id. It follows the same single-row rule
        ' and visible-only filling as the sequence and component loads.
        Dim objFilterRecords() As DataRow = Nothing
        Dim objDataRow As DataRow = Nothing
        Dim objDataTable As DataTable = Nothing
        Dim strFilter As String
        Try
            ' The load stops when there is no current pin or no pin externals source.
            If g_Pin Is Nothing Then Exit Sub
            If g_PinExternal Is Nothing Then Exit Sub
            objDataTable = New DataTable
            g_PinExternal.GetDataTable(objDataTable)
            If objDataTable Is Nothing Then Exit Sub
            ' With a pin id of 3, the filter reads "PinId = 3 AND ExternalNumber = 4".
            strFilter = "PinId = " & g_Pin.GetId() & " AND ExternalNumber = " & 4
            objDataTable.Select(strFilter)
            objFilterRecords = objDataTable.Select(strFilter)
            ' Anything other than exactly one matching row leaves the pin controls as they were.
            If objFilterRecords.Length <> 1 Then Exit Sub
            objDataRow = objFilterRecords(0)
            If objDataRow Is Nothing Then Exit Sub
            ' Only visible pin combos are filled, from Setting0 to Setting5 in index order.
            If cboExternal4PinSelection0.Visible Then cboExternal4PinSelection0.Text = ConvertToString(objDataRow("Setting0"))
            If cboExternal4PinSelection1.Visible Then cboExternal4PinSelection1.Text = ConvertToString(objDataRow("Setting1"))
            If cboExternal4PinSelection2.Visible Then cboExternal4PinSelection2.Text = ConvertToString(objDataRow("Setting2"))
            If cboExternal4PinSelection3.Visible Then cboExternal4PinSelection3.Text = ConvertToString(objDataRow("Setting3"))
            If cboExternal4PinSelection4.Visible Then cboExternal4PinSelection4.Text = ConvertToString(objDataRow("Setting4"))
            If cboExternal4PinSelection5.Visible Then cboExternal4PinSelection5.Text = ConvertToString(objDataRow("Setting5"))
            ' Visible pin text boxes take Text0 to Text5.
            If txtExternal4PinText0.Visible Then txtExternal4PinText0.Text = ConvertToString(objDataRow("Text0"))
            If txtExternal4PinText1.Visible Then txtExternal4PinText1.Text = ConvertToString(objDataRow("Text1"))
            If txtExternal4PinText2.Visible Then txtExternal4PinText2.Text = ConvertToString(objDataRow("Text2"))
            If txtExternal4PinText3.Visible Then txtExternal4PinText3.Text = ConvertToString(objDataRow("Text3"))
            If txtExternal4PinText4.Visible Then txtExternal4PinText4.Text = ConvertToString(objDataRow("Text4"))
            If txtExternal4PinText5.Visible Then txtExternal4PinText5.Text = ConvertToString(objDataRow("Text5"))
            ' Visible pin switches take Boolean0 to Boolean5 through ConvertToBoolean.
            If chkExternal4PinBoolean0.Visible Then chkExternal4PinBoolean0.Checked = ConvertToBoolean(objDataRow("Boolean0"))
            If chkExternal4PinBoolean1.Visible Then chkExternal4PinBoolean1.Checked = ConvertToBoolean(objDataRow("Boolean1"))
            If chkExternal4PinBoolean2.Visible Then chkExternal4PinBoolean2.Checked = ConvertToBoolean(objDataRow("Boolean2"))
            If chkExternal4PinBoolean3.Visible Then chkExternal4PinBoolean3.Checked = ConvertToBoolean(objDataRow("Boolean3"))
            If chkExternal4PinBoolean4.Visible Then chkExternal4PinBoolean4.Checked = ConvertToBoolean(objDataRow("Boolean4"))
            If chkExternal4PinBoolean5.Visible Then chkExternal4PinBoolean5.Checked = ConvertToBoolean(objDataRow("Boolean5"))
            ' Releases the local table reference after filling.
            objDataTable = Nothing
        Catch ex As Exception
            ' An exception stops the pin load where it occurs, so earlier pin controls may already
            ' have changed.
            DisplayException(ex)
        End Try
    End Sub
#End Region

End Class
