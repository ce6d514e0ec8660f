Imports ZenmeLia.ModGlobal

Partial Public Class FormPin
    Inherits System.Windows.Forms.Form

#Region "Private Functions"
    'Checks the Pin's External Tab pages for a change.
    'Returns True if a change is found.
    'Returns False if a change is NOT found.
    Private Function CheckForExternalChanges() As Boolean
        ' Change starts False and is only ever set to True, never back. So the result is True if
        ' any field on any inspected tab differs, and every comparison still runs after the first
        ' difference is found.
        Dim Change As Boolean = False
        Dim SQLStatement As String = ""
        Dim Row As DataRow = Nothing
        Dim Table As DataTable = Nothing
        Try
            ' When g_External is Nothing no tab is inspected and the function returns False, the
            ' same as finding no change.
            If g_External IsNot Nothing Then

                ' Verify the pin data for Tab1
                If TabControl.TabPages.Contains(tabExternal1) And g_External.GetPinDeleteScansOnChange(1) = True Then
                    ' The pin id from g_Pin is concatenated into the statement, and ExternalNumber
                    ' = 1 picks the saved row that belongs to this tab.
                    SQLStatement = "SELECT * FROM PinExternals WHERE PinId = " & g_Pin.GetId() & " AND ExternalNumber = 1"
                    Table = New DataTable
                    ' Only the first returned row is used. When the query fails or returns no
                    ' rows, this external adds nothing to Change, so a pin with no saved row
                    ' counts as unchanged here.
                    If g_PinExternal.ExecuteQuery(SQLStatement, Table) = True And Table IsNot Nothing Then
                        If Table.Rows.Count > 0 Then
                            Row = Table.Rows(0)
                            If Row IsNot Nothing Then
                                ' Each saved value goes through ConvertToString before it is
                                ' compared with the displayed combo text. For example, a combo
                                ' showing "5" against a stored "5" leaves Change alone, while a
                                ' combo showing "5" against a stored "6" sets it to True.
                                If cboE1Setting0.Text <> ConvertToString(Row.Item("Setting0")) Then Change = True
                                If cboE1Setting1.Text <> ConvertToString(Row.Item("Setting1")) Then Change = True
                                If cboE1Setting2.Text <> ConvertToString(Row.Item("Setting2")) Then Change = True
                                If cboE1Setting3.Text <> ConvertToString(Row.Item("Setting3")) Then Change = True
                                If cboE1Setting4.Text <> ConvertToString(Row.Item("Setting4")) Then Change = True
                                If cboE1Setting5.Text <> ConvertToString(Row.Item("Setting5")) Then Change = True

                                ' The text boxes are compared in the same way as the combos,
                                ' against the saved Text0 to Text5 columns.
                                If txtE1Text0.Text <> ConvertToString(Row.Item("Text0")) Then Change = True
                                If txtE1Text1.Text <> ConvertToString(Row.Item("Text1")) Then Change = True
                                If txtE1Text2.Text <> ConvertToString(Row.Item("Text2")) Then Change = True
                                If txtE1Text3.Text <> ConvertToString(Row.Item("Text3")) Then Change = True
                                If txtE1Text4.Text <> ConvertToString(Row.Item("Text4")) Then Change = True
                                If txtE1Text5.Text <> ConvertToString(Row.Item("Text5")) Then Change = True

                                ' ConvertToBoolean reads a saved BooleanN that is DBNull (as a
                                ' converted board's rows hold) as False, the way the form loads it.
                                If chkE1Boolean0.Checked <> ConvertToBoolean(Row.Item("Boolean0")) Then Change = True
                                If chkE1Boolean1.Checked <> ConvertToBoolean(Row.Item("Boolean1")) Then Change = True
                                If chkE1Boolean2.Checked <> ConvertToBoolean(Row.Item("Boolean2")) Then Change = True
                                If chkE1Boolean3.Checked <> ConvertToBoolean(Row.Item("Boolean3")) Then Change = True
                                If chkE1Boolean4.Checked <> ConvertToBoolean(Row.Item("Boolean4")) Then Change = True
                                If chkE1Boolean5.Checked <> ConvertToBoolean(Row.Item("Boolean5")) Then Change = True
                            End If
                        End If
                    End If
                    ' Table is cleared so that the next tab's block starts from a new DataTable.
                    Table = Nothing
                End If

                ' Verify the pin data for Tab2
                If TabControl.TabPages.Contains(tabExternal2) And g_External.GetPinDeleteScansOnChange(2) = True Then
                    ' ExternalNumber = 2 selects the saved row for the second external of the same
                    ' pin.
                    SQLStatement = "SELECT * FROM PinExternals WHERE PinId = " & g_Pin.GetId() & " AND ExternalNumber = 2"
                    Table = New DataTable
                    If g_PinExternal.ExecuteQuery(SQLStatement, Table) = True And Table IsNot Nothing Then
                        If Table.Rows.Count > 0 Then
                            Row = Table.Rows(0)
                            If Row IsNot Nothing Then
                                ' The External 2 combos are compared with this row's Setting0 to
                                ' Setting5, after conversion to strings.
                                If cboE2Setting0.Text <> ConvertToString(Row.Item("Setting0")) Then Change = True
                                If cboE2Setting1.Text <> ConvertToString(Row.Item("Setting1")) Then Change = True
                                If cboE2Setting2.Text <> ConvertToString(Row.Item("Setting2")) Then Change = True
                                If cboE2Setting3.Text <> ConvertToString(Row.Item("Setting3")) Then Change = True
                                If cboE2Setting4.Text <> ConvertToString(Row.Item("Setting4")) Then Change = True
                                If cboE2Setting5.Text <> ConvertToString(Row.Item("Setting5")) Then Change = True

                                If txtE2Text0.Text <> ConvertToString(Row.Item("Text0")) Then Change = True
                                If txtE2Text1.Text <> ConvertToString(Row.Item("Text1")) Then Change = True
                                If txtE2Text2.Text <> ConvertToString(Row.Item("Text2")) Then Change = True
                                If txtE2Text3.Text <> ConvertToString(Row.Item("Text3")) Then Change = True
                                If txtE2Text4.Text <> ConvertToString(Row.Item("Text4")) Then Change = True
                                If txtE2Text5.Text <> ConvertToString(Row.Item("Text5")) Then Change = True

                                ' As with Tab1, a DBNull in any Boolean column reads as False.
                                If chkE2Boolean0.Checked <> ConvertToBoolean(Row.Item("Boolean0")) Then Change = True
                                If chkE2Boolean1.Checked <> ConvertToBoolean(Row.Item("Boolean1")) Then Change = True
                                If chkE2Boolean2.Checked <> ConvertToBoolean(Row.Item("Boolean2")) Then Change = True
                                If chkE2Boolean3.Checked <> ConvertToBoolean(Row.Item("Boolean3")) Then Change = True
                                If chkE2Boolean4.Checked <> ConvertToBoolean(Row.Item("Boolean4")) Then Change = True
                                If chkE2Boolean5.Checked <> ConvertToBoolean(Row.Item("Boolean5")) Then Change = True
                            End If
                        End If
                    End If
                    Table = Nothing
                End If

                ' Verify the pin data for Tab3
                If TabControl.TabPages.Contains(tabExternal3) And g_External.GetPinDeleteScansOnChange(3) = True Then
                    ' ExternalNumber = 3 selects the saved row for the third external of this pin.
                    SQLStatement = "SELECT * FROM PinExternals WHERE PinId = " & g_Pin.GetId() & " AND ExternalNumber = 3"
                    Table = New DataTable
                    If g_PinExternal.ExecuteQuery(SQLStatement, Table) = True And Table IsNot Nothing Then
                        If Table.Rows.Count > 0 Then
                            Row = Table.Rows(0)
                            If Row IsNot Nothing Then
                                ' The External 3 combos are compared with this row's Setting0 to
                                ' Setting5 columns.
                                If cboE3Setting0.Text <> ConvertToString(Row.Item("Setting0")) Then Change = True
                                If cboE3Setting1.Text <> ConvertToString(Row.Item("Setting1")) Then Change = True
                                If cboE3Setting2.Text <> ConvertToString(Row.Item("Setting2")) Then Change = True
                                If cboE3Setting3.Text <> ConvertToString(Row.Item("Setting3")) Then Change = True
                                If cboE3Setting4.Text <> ConvertToString(Row.Item("Setting4")) Then Change = True
                                If cboE3Setting5.Text <> ConvertToString(Row.Item("Setting5")) Then Change = True

                                If txtE3Text0.Text <> ConvertToString(Row.Item("Text0")) Then Change = True
                                If txtE3Text1.Text <> ConvertToString(Row.Item("Text1")) Then Change = True
                                If txtE3Text2.Text <> ConvertToString(Row.Item("Text2")) Then Change = True
                                If txtE3Text3.Text <> ConvertToString(Row.Item("Text3")) Then Change = True
                                If txtE3Text4.Text <> ConvertToString(Row.Item("Text4")) Then Change = True
                                If txtE3Text5.Text <> ConvertToString(Row.Item("Text5")) Then Change = True

                                ' The External 3 check boxes are compared with Boolean0 to
                                ' Boolean5, each read through ConvertToBoolean.
                                If chkE3Boolean0.Checked <> ConvertToBoolean(Row.Item("Boolean0")) Then Change = True
                                If chkE3Boolean1.Checked <> ConvertToBoolean(Row.Item("Boolean1")) Then Change = True
                                If chkE3Boolean2.Checked <> ConvertToBoolean(Row.Item("Boolean2")) Then Change = True
                                If chkE3Boolean3.Checked <> ConvertToBoolean(Row.Item("Boolean3")) Then Change = True
                                If chkE3Boolean4.Checked <> ConvertToBoolean(Row.Item("Boolean4")) Then Change = True
                                If chkE3Boolean5.Checked <> ConvertToBoolean(Row.Item("Boolean5")) Then Change = True
                            End If
                        End If
                    End If
                    Table = Nothing
                End If

                ' Verify the pin data for Tab4
                If TabControl.TabPages.Contains(tabExternal4) And g_External.GetPinDeleteScansOnChange(4) = True Then
                    ' ExternalNumber = 4 selects the saved row for the fourth external of this
                    ' pin.
                    SQLStatement = "SELECT * FROM PinExternals WHERE PinId = " & g_Pin.GetId() & " AND ExternalNumber = 4"
                    Table = New DataTable
                    If g_PinExternal.ExecuteQuery(SQLStatement, Table) = True And Table IsNot Nothing Then
                        If Table.Rows.Count > 0 Then
                            Row = Table.Rows(0)
                            If Row IsNot Nothing Then
                                ' The External 4 combos are compared with this row's Setting0 to
                                ' Setting5 columns.
                                If cboE4Setting0.Text <> ConvertToString(Row.Item("Setting0")) Then Change = True
                                If cboE4Setting1.Text <> ConvertToString(Row.Item("Setting1")) Then Change = True
                                If cboE4Setting2.Text <> ConvertToString(Row.Item("Setting2")) Then Change = True
                                If cboE4Setting3.Text <> ConvertToString(Row.Item("Setting3")) Then Change = True
                                If cboE4Setting4.Text <> ConvertToString(Row.Item("Setting4")) Then Change = True
                                If cboE4Setting5.Text <> ConvertToString(Row.Item("Setting5")) Then Change = True

                                If txtE4Text0.Text <> ConvertToString(Row.Item("Text0")) Then Change = True
                                If txtE4Text1.Text <> ConvertToString(Row.Item("Text1")) Then Change = True
                                If txtE4Text2.Text <> ConvertToString(Row.Item("Text2")) Then Change = True
                                If txtE4Text3.Text <> ConvertToString(Row.Item("Text3")) Then Change = True
                                If txtE4Text4.Text <> ConvertToString(Row.Item("Text4")) Then Change = True
                                If txtE4Text5.Text <> ConvertToString(Row.Item("Text5")) Then Change = True

                                ' The External 4 check boxes are compared with Boolean0 to
                                ' Boolean5, and a DBNull reads as False.
                                If chkE4Boolean0.Checked <> ConvertToBoolean(Row.Item("Boolean0")) Then Change = True
                                If chkE4Boolean1.Checked <> ConvertToBoolean(Row.Item("Boolean1")) Then Change = True
                                If chkE4Boolean2.Checked <> ConvertToBoolean(Row.Item("Boolean2")) Then Change = True
                                If chkE4Boolean3.Checked <> ConvertToBoolean(Row.Item("Boolean3")) Then Change = True
                                If chkE4Boolean4.Checked <> ConvertToBoolean(Row.Item("Boolean4")) Then Change = True
                                If chkE4Boolean5.Checked <> ConvertToBoolean(Row.Item("Boolean5")) Then Change = True
                            End If
                        End If
                    End If
                End If
                ' This reset sits outside the Tab4 If, so it runs whenever g_External exists,
                ' whether or not tab 4 was inspected.
                Table = Nothing


            End If
            ' Change is the OR of every comparison on every inspected tab. If no tab qualified, or
            ' no saved rows were found, it stays False.
            Return Change
        Catch ex As Exception
            ' Any failure is reported to the user through DisplayException rather than passed on
            ' to the caller.
            DisplayException(ex)
        End Try
        ' This is reached only after an exception, so to the caller an error looks the same as a
        ' change.
        Return True
    End Function
#End Region

#Region "Class Events"
    'Handles a click event for the TabControl.
    'Displays or hides the btnInstructionsFileLoad component depending on the tab index.
    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl.Click
        ' Visibility changes only in the Click handler. Selecting a tab from code does not raise
        ' Click, so in that case the button keeps whatever state it had last.
        If TabControl.SelectedIndex = 0 Then 'Instructions tab
            btnInstructionsFileLoad.Visible = True
        Else
            ' Every tab other than index 0 hides the load button, including the four external
            ' tabs.
            btnInstructionsFileLoad.Visible = False
        End If
    End Sub
    'An RTF File load functions that loads a file into the instructions RichTextBox.
    Private Sub btnInstructionsFileLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInstructionsFileLoad.Click
        ' LoadRTFFile receives the RichTextBox, the RichEditControl and the dialog. How the file
        ' is chosen and read is left to that routine.
        LoadRTFFile(rtbInstructions, recInstructions, OpenFileDialog1)
    End Sub
#End Region

    ''' <summary>
    ''' A handler with this signature receives the pin's integer id, the same kind of value that
    ''' g_Pin.GetId() supplies to the queries above.
    ''' </summary>
    Public Delegate Sub PinDataChangedEventHandler(ByVal PinId As Integer)
End Class
