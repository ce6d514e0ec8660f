Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the pin's external-4 values in three separate UPDATE statements: selections, texts,
    ''' then flags. Each statement covers only visible controls. Afterwards it reloads the data set
    ''' and refreshes the tree view. If any step throws, the rest are skipped, but statements that
    ''' already ran stay applied.
    ''' </summary>
    Private Sub btnExternal4SetPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal4SetPin.Click

        Dim SQL As String
        ' ItemNumber counts the columns added to the current statement. It decides whether a comma
        ' separator is needed and whether the statement runs at all.
        Dim ItemNumber As Integer

     Try

        ' Both a selected pin and its external-settings object are needed. If either is missing,
        ' the handler returns before any prompt or write.
        If g_Pin Is Nothing Then Exit Sub
        If g_PinExternal Is Nothing Then Exit Sub

        '-- Does user want to delete all scans? --'
        If g_External.GetPinDeleteScansOnChange(4) Then
            ' Answering No leaves both the scans and the settings untouched. Any other answer goes
            ' on to delete the scans and save.
            If DisplayMessage("Changing External settings, " & _
                              "All component scans will be deleted, " & _
                              "Are you sure?", vbYesNo, Nothing, False) = vbNo Then Exit Sub
            ' The scans are deleted before any UPDATE runs. If a later statement fails, the scans
            ' are already gone.
            g_Dorrovel.DeleteSignatures(True, 1)
        End If

        '----------------------------------------------'
        '-- Update PinExternals Selection Setting... --'
        '----------------------------------------------'
        SQL = "UPDATE PinExternals SET "
        ' Example: suppose only combos 1 and 3 are visible. Combo 1 is added while ItemNumber is
        ' 0, so no comma. Combo 3 sees ItemNumber 1 and prepends ", ". The result is "SET Setting1
        ' = 'a', Setting3 = 'b' WHERE ...".
        ItemNumber = 0
        If cboExternal4PinSelection0.Visible Then
            If ItemNumber > 0 Then SQL = SQL & ", "
            ' Each single quote in the text is doubled so it stays inside the quoted SQL literal.
            ' For example, O'Hara is written as 'O''Hara'.
            SQL = SQL & "Setting0 = '" & Replace(cboExternal4PinSelection0.Text, "'", "''") & "'"
            ItemNumber = ItemNumber + 1
        End If
        If cboExternal4PinSelection1.Visible Then
            If ItemNumber > 0 Then SQL = SQL & ", "
            SQL = SQL & "Setting1 = '" & Replace(cboExternal4PinSelection1.Text, "'", "''") & "'"
            ItemNumber = ItemNumber + 1
        End If
        If cboExternal4PinSelection2.Visible Then
            If ItemNumber > 0 Then SQL = SQL & ", "
            SQL = SQL & "Setting2 = '" & Replace(cboExternal4PinSelection2.Text, "'", "''") & "'"
            ItemNumber = ItemNumber + 1
        End If
        If cboExternal4PinSelection3.Visible Then
            If ItemNumber > 0 Then SQL = SQL & ", "
            SQL = SQL & "Setting3 = '" & Replace(cboExternal4PinSelection3.Text, "'", "''") & "'"
            ItemNumber = ItemNumber + 1
        End If
        If cboExternal4PinSelection4.Visible Then
            If ItemNumber > 0 Then SQL = SQL & ", "
            SQL = SQL & "Setting4 = '" & Replace(cboExternal4PinSelection4.Text, "'", "''") & "'"
            ItemNumber = ItemNumber + 1
        End If
        If cboExternal4PinSelection5.Visible Then
            If ItemNumber > 0 Then SQL = SQL & ", "
            SQL = SQL & "Setting5 = '" & Replace(cboExternal4PinSelection5.Text, "'", "''") & "'"
            ItemNumber = ItemNumber + 1
        End If
        ' This ties the update to the current pin id and external number 4. It is appended even
        ' when no column was added.
        SQL = SQL & " WHERE PinId = " & g_Pin.GetId & " AND ExternalNumber = 4"
        ' With no visible combos the string would read "UPDATE PinExternals SET  WHERE ...", so
        ' the statement only runs when ItemNumber is above zero.
        If ItemNumber > 0 Then g_PinExternal.ExecuteNonQuery(SQL, False)

        '-------------------------------------------'
        '-- Update PinExternals Selection Text... --'
        '-------------------------------------------'
        ItemNumber = 0
        ' The counter and the string are both reset so the text statement starts fresh. The same
        ' comma and skip rules apply.
        SQL = "UPDATE PinExternals SET "
        If txtExternal4PinText0.Visible Then
            If ItemNumber > 0 Then SQL = SQL & ", "
            SQL = SQL & "Text0 = '" & Replace(txtExternal4PinText0.Text, "'", "''") & "'"
            ItemNumber = ItemNumber + 1
        End If
        If txtExternal4PinText1.Visible Then
            If ItemNumber > 0 Then SQL = SQL & ", "
            SQL = SQL & "Text1 = '" & Replace(txtExternal4PinText1.Text, "'", "''") & "'"
            ItemNumber = ItemNumber + 1
        End If
        If txtExternal4PinText2.Visible Then
            If ItemNumber > 0 Then SQL = SQL & ", "
            SQL = SQL & "Text2 = '" & Replace(txtExternal4PinText2.Text, "'", "''") & "'"
            ItemNumber = ItemNumber + 1
        End If
        If txtExternal4PinText3.Visible Then
            If ItemNumber > 0 Then SQL = SQL & ", "
            SQL = SQL & "Text3 = '" & Replace(txtExternal4PinText3.Text, "'", "''") & "'"
            ItemNumber = ItemNumber + 1
        End If
        If txtExternal4PinText4.Visible Then
            If ItemNumber > 0 Then SQL = SQL & ", "
            SQL = SQL & "Text4 = '" & Replace(txtExternal4PinText4.Text, "'", "''") & "'"
            ItemNumber = ItemNumber + 1
        End If
        If txtExternal4PinText5.Visible Then
            If ItemNumber > 0 Then SQL = SQL & ", "
            SQL = SQL & "Text5 = '" & Replace(txtExternal4PinText5.Text, "'", "''") & "'"
            ItemNumber = ItemNumber + 1
        End If
        SQL = SQL & " WHERE PinId = " & g_Pin.GetId & " AND ExternalNumber = 4"
        If ItemNumber > 0 Then g_PinExternal.ExecuteNonQuery(SQL, False)

        '---------------------------------------------'
        '-- Update PinExternals Selection Boolean... --'
        '---------------------------------------------'
        ItemNumber = 0
        SQL = "UPDATE PinExternals SET "
        If chkExternal4PinBoolean0.Visible Then
            If ItemNumber > 0 Then SQL = SQL & ", "
            ' The flag is appended without quotes, so whatever ConvertToString returns for Checked
            ' goes into the statement as it is.
            SQL = SQL & "Boolean0 = " & (ConvertToString(chkExternal4PinBoolean0.Checked))
            ItemNumber = ItemNumber + 1
        End If
        If chkExternal4PinBoolean1.Visible Then
            If ItemNumber > 0 Then SQL = SQL & ", "
            SQL = SQL & "Boolean1 = " & (ConvertToString(chkExternal4PinBoolean1.Checked))
            ItemNumber = ItemNumber + 1
        End If
        If chkExternal4PinBoolean2.Visible Then
            If ItemNumber > 0 Then SQL = SQL & ", "
            SQL = SQL & "Boolean2 = " & (ConvertToString(chkExternal4PinBoolean2.Checked))
            ItemNumber = ItemNumber + 1
        End If
        If chkExternal4PinBoolean3.Visible Then
            If ItemNumber > 0 Then SQL = SQL & ", "
            SQL = SQL & "Boolean3 = " & (ConvertToString(chkExternal4PinBoolean3.Checked))
            ItemNumber = ItemNumber + 1
        End If
        If chkExternal4PinBoolean4.Visible Then
            If ItemNumber > 0 Then SQL = SQL & ", "
            SQL = SQL & "Boolean4 = " & (ConvertToString(chkExternal4PinBoolean4.Checked))
            ItemNumber = ItemNumber + 1
        End If
        If chkExternal4PinBoolean5.Visible Then
            If ItemNumber > 0 Then SQL = SQL & ", "
            SQL = SQL & "Boolean5 = " & (ConvertToString(chkExternal4PinBoolean5.Checked))
            ItemNumber = ItemNumber + 1
        End If
        SQL = SQL & " WHERE PinId = " & g_Pin.GetId & " AND ExternalNumber = 4"
        ' As with the other two statements, this one runs only if at least one check box is
        ' visible.
        If ItemNumber > 0 Then g_PinExternal.ExecuteNonQuery(SQL, False)

        ' The data set is reloaded once, after all three statements, and before the tree view
        ' refresh below.
        g_PinExternal.UpdateDataSet()
        g_Dorrovel.TreeFormGridUpdate(2, False)

     Catch ex As Exception
           ' The exception is shown instead of rethrown, so the click handler returns normally
           ' whichever step failed.
           DisplayException(ex)
     End Try

    End Sub

End Class
