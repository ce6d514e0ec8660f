Partial Public Class FormTree
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Toggles the Enable flag of the selected range and writes the new value to every Ranges row
    ''' with the same RangeNumber within a scope picked by the menu caption. For example, if the
    ''' selected row has RangeNumber 3 and Enable True, the new value is False, the verb is
    ''' "disabled", and "Pins" limits the update to range 3 on the current component's pins.
    ''' </summary>
    Private Sub EnableRange(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sSQL As String = ""
        Dim sMessage As String = ""
        Dim rowRange As DataRow = Nothing
        Dim bEnable As Boolean
        Dim sRangeNumber As String
        Dim sVerb As String
        Try
            ' The row comes back through the ByRef argument, and Nothing means no range is
            ' selected, so the method does nothing.
            g_Range.GetCurrentDataRow(rowRange)
            If rowRange Is Nothing Then Exit Sub
            sRangeNumber = ConvertToString(rowRange.Item("RangeNumber"))
            ' The new value is the inverse of the selected row's value, so the same menu item both
            ' enables and disables.
            bEnable = Not (ConvertToBoolean(rowRange.Item("Enable")))
            sVerb = "disabled"
            If bEnable Then sVerb = "enabled"
            ' The scope is chosen by exact caption match. A caption other than these three leaves
            ' both the message and the SQL empty.
            Select Case CType(sender, System.Windows.Forms.MenuItem).Text
                Case "Pins"
                    sMessage = "Range number " & sRangeNumber & " will be " & sVerb & _
                     " for all of the pins in component " & g_Component.GetName() & ", are you sure?"
                    ' Concatenating a Boolean writes the literal True or False into the statement,
                    ' and the subquery limits the update to pins of the current component.
                    sSQL = "update Ranges set Enable = " & bEnable & _
                           " where PinId in (select PinId from Pins where CompNetId = " & g_Component.GetId() & _
                           ") and RangeNumber = " & sRangeNumber
                Case "Component/Nets"
                    sMessage = "Range number " & sRangeNumber & " will be " & sVerb & _
                               " for all of the pins in sequence " & g_Sequence.GetName() & ", are you sure?"
                    ' This goes two levels deep: from components of the current sequence, to their
                    ' pins, to those pins' ranges.
                    sSQL = "update Ranges set Enable = " & bEnable & _
                               " where PinId in (select PinId from Pins where CompNetId in " & _
                                                "(select CompNetId from Components where SeqId = " & g_Sequence.GetId() & "))" & _
                               " and RangeNumber = " & sRangeNumber
                Case "Sequences"
                    sMessage = "Range number " & sRangeNumber & " will be " & sVerb & _
                               " for all of the pins , are you sure?"
                    ' This scope has no pin or component filter, so every Ranges row with this
                    ' number in the table changes.
                    sSQL = "update Ranges set Enable = " & bEnable & _
                               " where RangeNumber = " & sRangeNumber
            End Select
            ' Any answer other than Yes cancels before anything is written.
            If DisplayMessage(sMessage, MsgBoxStyle.YesNo, "Enable/Disable Range", False) <> MsgBoxResult.Yes Then Exit Sub
            rowRange = Nothing
            g_Range.ExecuteNonQuery(sSQL, False)
            ' The range view is reloaded so that it shows the flag just written.
            LoadRange()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected scan's serial number to its SequenceScans row and to every
    ''' ComponentScans row sharing that SequenceScanId, then reloads.
    ''' </summary>
    Private Sub UpdateSequenceSerialNumber(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sSerialNumber As String
        Dim sSQL As String
        Dim row As DataRow = Nothing
        Try
            'refresh scan
            ScanUpdate(ConvertToInteger(g_Scan.GetId()))
            g_Scan.GetCurrentDataRow(row)
            If row Is Nothing Then Exit Sub
            Dim dtDate As Date
            sSerialNumber = ConvertToString(row.Item("SerialNumber"))
            dtDate = ConvertToDate(row.Item("ScanDateTime"))
            Dim sSeqId As String = ConvertToString(row.Item("SequenceScanId"))
            ' Val gives 0 for an empty or non-numeric id, so scans with no sequence scan are
            ' skipped without writing anything. For example, "" gives 0 and nothing happens, while
            ' "17" gives 17 and both tables are updated for 17.
            If Val(sSeqId) > 0 Then
                ' Single quotes are doubled so that the text stays one SQL string literal: a'b
                ' becomes 'a''b'.
                sSQL = "UPDATE SequenceScans SET SerialNumber = '" & Replace(sSerialNumber, "'", "''") & "'" & _
                  " WHERE SeqScanId = " & sSeqId
                g_SeqScan.ExecuteNonQuery(sSQL, True)
                sSQL = "UPDATE ComponentScans SET SerialNumber = '" & Replace(sSerialNumber, "'", "''") & "'" & _
                  " WHERE SequenceScanId = " & sSeqId
                g_Scan.ExecuteNonQuery(sSQL, True)
                ' The reload happens only after both tables have been written.
                Reload()
            End If
            row = Nothing
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Does the same as UpdateSequenceSerialNumber but for Operator. Here the component scans are
    ''' written first, Reload runs between the two statements, and both calls pass False instead of
    ''' True.
    ''' </summary>
    Private Sub UpdateSequenceOperator(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sOperator As String
        Dim sSQL As String
        Dim row As DataRow = Nothing
        Try
            'refresh scan
            ScanUpdate(ConvertToInteger(g_Scan.GetId()))
            g_Scan.GetCurrentDataRow(row)
            If row Is Nothing Then Exit Sub
            Dim dtDate As Date
            sOperator = ConvertToString(row.Item("Operator"))
            dtDate = ConvertToDate(row.Item("ScanDateTime"))
            Dim sSeqId As String = ConvertToString(row.Item("SequenceScanId"))
            ' As with the serial number, an id that Val reads as 0 or less skips both updates.
            If Val(sSeqId) > 0 Then
                sSQL = "UPDATE ComponentScans SET Operator = '" & Replace(sOperator, "'", "''") & "'" & _
                  " WHERE SequenceScanId = " & sSeqId
                g_Scan.ExecuteNonQuery(sSQL, False)
                Reload()
                sSQL = "UPDATE SequenceScans SET Operator = '" & Replace(sOperator, "'", "''") & "'" & _
                  " WHERE SeqScanId = " & sSeqId
                g_SeqScan.ExecuteNonQuery(sSQL, False)
            End If
            row = Nothing
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds one DELETE on ComponentScans from two captions. The parent menu caption picks the
    ''' criterion (scan time, operator, serial number or reference flag), and the item caption picks
    ''' the scope (current component or current sequence). The "All Components/Nets" item instead
    ''' deletes every component scan in the sequence taken at the selected scan's exact time.
    ''' </summary>
    Private Sub DeleteScan(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sSQL As String = ""
        Dim sMessage As String = ""
        Dim rowScan As DataRow = Nothing
        Try
            If g_Scan Is Nothing Then Exit Sub
            If dgScan Is Nothing Then Exit Sub
            Dim bDeleteOne As Boolean = False
            Dim dtDate As Date
            Dim sDate As String
            ' Every criterion value below is taken from this selected scan row.
            g_Scan.GetCurrentDataRow(rowScan)
            If CType(sender, System.Windows.Forms.MenuItem).Text <> "Delete Scan All Components/Nets" Then
                ' The parent caption decides between the time-based branch and the field-match
                ' branch.
                Dim pMenu As MenuItem = CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem)
                Dim sWhereField As String = ""
                Dim sWhat As String = ""
                ' InStr returns the match position, and any nonzero position counts as True, so
                ' the caption only needs to contain the phrase.
                If InStr(pMenu.Text, "Date Time") Then     'Delete scan earlier/later component/nets
                    dtDate = ConvertToDate(rowScan.Item("ScanDateTime"))
                    sDate = ConvertToString(dtDate)
                    ' This flag marks statements that use the @Data1 placeholder, which is later
                    ' bound to dtDate.
                    bDeleteOne = True
                    If InStr(CType(sender, System.Windows.Forms.MenuItem).Text, "Earlier Component") Then
                        sMessage = "The Scan(s) created on or before " & sDate & " for the current Component will be deleted. Are you sure?"
                        ' With the selected scan at time T, rows at T or earlier for this
                        ' component are deleted. Because the comparison is "<=", the selected scan
                        ' itself is included.
                        sSQL = "DELETE FROM ComponentScans WHERE ScanDateTime <= @Data1 AND CompNetId = " & g_Component.GetId()
                    ElseIf InStr(CType(sender, System.Windows.Forms.MenuItem).Text, "Later Component") Then
                        sMessage = "The Scan(s) created on or after " & sDate & " for the current Component will be deleted. Are you sure?"
                        sSQL = "DELETE FROM ComponentScans WHERE ScanDateTime >= @Data1 AND CompNetId = " & g_Component.GetId()
                    ElseIf InStr(CType(sender, System.Windows.Forms.MenuItem).Text, "Earlier Sequence") Then
                        sMessage = "The Scan(s) created on or before " & sDate & " for the current Sequence will be deleted. Are you sure?"
                        sSQL = "DELETE FROM ComponentScans WHERE ScanDateTime <= @Data1 AND CompNetId IN " & _
                                                 "(SELECT CompNetId FROM Components WHERE SeqID = " & g_Sequence.GetId() & ")"
                    ElseIf InStr(CType(sender, System.Windows.Forms.MenuItem).Text, "Later Sequence") Then
                        sMessage = "The Scan(s) created on or after " & sDate & " for the current Sequence will be deleted. Are you sure?"
                        sSQL = "DELETE FROM ComponentScans WHERE ScanDateTime >= @Data1 AND CompNetId IN " & _
                                                 "(SELECT CompNetId FROM Components WHERE SeqID = " & g_Sequence.GetId() & ")"
                    End If
                Else
                    If InStr(pMenu.Text, "Operator") Then
                        ' The same text serves as the WHERE condition and as the wording in the
                        ' prompt, with quotes doubled so the literal stays intact.
                        sWhereField = "Operator = '" & Replace(ConvertToString(rowScan.Item("Operator")), "'", "''") & "'"
                        sWhat = sWhereField
                    ElseIf InStr(pMenu.Text, "Serial Number") Then
                        sWhereField = "SerialNumber = '" & Replace(ConvertToString(rowScan.Item("SerialNumber")), "'", "''") & "'"
                        sWhat = sWhereField
                    ElseIf InStr(pMenu.Text, "Reference") Then
                        ' Deletes scans whose Compare value equals the selected scan's value. The
                        ' prompt shows that value as "Reference checked" or "Reference unchecked".
                        sWhereField = "Compare = "
                        If (ConvertToBoolean(rowScan.Item("Compare"))) Then
                            sWhereField = sWhereField & "True"
                        Else
                            sWhereField = sWhereField & "False"
                        End If
                        sWhat = "Reference "
                        If (ConvertToBoolean(rowScan.Item("Compare"))) Then
                            sWhat = sWhat & "checked"
                        Else
                            sWhat = sWhat & "unchecked"
                        End If
                    End If
                    ' "Component/Net" is tested before "Sequence", so a caption containing both
                    ' phrases deletes at component scope.
                    If InStr(CType(sender, System.Windows.Forms.MenuItem).Text, "Component/Net") Then
                        sMessage = "The Scan(s) with the " & sWhat & " for the current Component will be deleted. Are you sure?"
                        sSQL = "DELETE FROM ComponentScans WHERE " & sWhereField & " AND CompNetId = " & g_Component.GetId()
                    ElseIf InStr(CType(sender, System.Windows.Forms.MenuItem).Text, "Sequence") Then
                        sMessage = "The Scan(s) with the " & sWhat & " for the current Sequence will be deleted. Are you sure?"
                        sSQL = "DELETE FROM ComponentScans WHERE " & sWhereField & " AND CompNetId IN " & _
                               "(SELECT CompNetId FROM Components WHERE SeqId = " & g_Sequence.GetId() & ")"
                    End If
                End If
            Else
                dtDate = ConvertToDate(rowScan.Item("ScanDateTime"))
                sDate = ConvertToString(dtDate)
                bDeleteOne = True
                sMessage = "This sequence scan (" & g_Sequence.GetId() & ") for all of the components/nets in the sequence will be deleted. Are you sure?"
                ' Component scans in the sequence that share the selected scan's exact
                ' ScanDateTime are treated as one sequence scan and deleted together.
                sSQL = "DELETE FROM ComponentScans WHERE " & _
                       "CompNetId IN (SELECT CompNetId FROM Components WHERE SeqId = " & g_Sequence.GetId() & ") " & _
                       "AND ScanDateTime = @Data1"
            End If
            ' The needed values are already copied into strings and dtDate, so the row reference
            ' is released before the prompt.
            rowScan = Nothing
            ' Only an explicit No cancels.
            If DisplayMessage(sMessage, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Delete Scan", False) = MsgBoxResult.No Then Exit Sub
            ' Time-based deletes go through the overload that passes dtDate as the value for
            ' @Data1, while field-match deletes carry their values inline.
            If bDeleteOne Then
                g_Scan.ExecuteNonQuery(sSQL, dtDate, True)
            Else
                g_Scan.ExecuteNonQuery(sSQL, True)
            End If
            ' Views are refreshed in order (scan list, loaded data, signature pane) before
            ' listeners are notified.
            LoadScan()
            DataLoaded()
            g_Dorrovel.UpdateSignaturePane(False)
            RaiseEvent ScanUpdated()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the merged signature rows (MinMax = True) in the chosen scope, then clears the
    ''' Merged flag on the component scans left in that scope.
    ''' </summary>
    Private Sub DeleteMerge(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sSQL As String = ""
        Dim mnuItem As MenuItem
        Dim sMessage As String = ""
        Try
            mnuItem = CType(sender, System.Windows.Forms.MenuItem)
            Dim sSQL2 As String = ""
            Dim sSQL3 As String = ""
            If InStr(mnuItem.Text, "Component/Net") Then
                sMessage = "All of the merge Signatures for the current Component will be deleted. Are you sure?"
                ' Matching is by substring, so the scope depends on whether the caption contains
                ' "Component/Net" or "Sequence".
                sSQL = "DELETE FROM ComponentScans WHERE MinMax = True AND CompNetId = " & g_Component.GetId()
                sSQL3 = "UPDATE ComponentScans SET Merged = False" & _
                        " WHERE CompScanId IN (SELECT CompScanId FROM ComponentScans WHERE CompNetId = " & g_Component.GetId() & ")"
            ElseIf InStr(mnuItem.Text, "Sequence") Then
                sMessage = "All of the merge Signatures for the current Sequence will be deleted. Are you sure?"
                sSQL = "DELETE FROM ComponentScans WHERE MinMax = True AND CompNetId IN (SELECT CompNetId FROM Components WHERE SeqId = " & g_Sequence.GetId() & ")"
                sSQL3 = "UPDATE ComponentScans SET Merged = False" & _
                        " WHERE CompScanId IN (SELECT CompScanId FROM ComponentScans WHERE CompNetId IN (SELECT CompNetId FROM Components WHERE SeqId = " & g_Sequence.GetId() & "))"
            End If
            If DisplayMessage(sMessage, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Delete Merge Signature", False) = MsgBoxResult.No Then Exit Sub
            ' The delete runs before the update, so the Merged reset only reaches rows that
            ' survived.
            g_Scan.ExecuteNonQuery(sSQL, True)
            g_Scan.ExecuteNonQuery(sSQL3, True)
            LoadScan()
            DataLoaded()
            g_Dorrovel.UpdateSignaturePane(False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the selected scan's Compare value to every component scan in the chosen scope. At
    ''' sequence scope it also copies it to the sequence's SequenceScans rows.
    ''' </summary>
    Private Sub SetAllCompare(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sMessage As String = ""
        Dim rowScan As DataRow = Nothing
        Dim sSQL As String = ""
        Try
            g_Scan.GetCurrentDataRow(rowScan)
            Dim mnuItem As MenuItem = CType(sender, System.Windows.Forms.MenuItem)
            If InStr(mnuItem.Text, "Component/Net") Then
                sMessage = "This will update the Reference column for the current Component. Are you sure?"
                ' The row's Compare value is converted to text and placed into the statement as
                ' the new value for the whole scope.
                sSQL = "UPDATE ComponentScans SET Compare = " & _
                                    ConvertToString(rowScan.Item("Compare")) & _
                                    " WHERE CompNetId = " & g_Component.GetId()
                ' Each branch asks for confirmation on its own. A caption matching neither branch
                ' writes nothing but still reaches the reload below.
                If DisplayMessage(sMessage, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Update Reference Column", False) = MsgBoxResult.No Then Exit Sub
                g_Scan.ExecuteNonQuery(sSQL, False)
            ElseIf InStr(mnuItem.Text, "Sequence") Then
                sMessage = "This will update the Reference column for the current Sequence. Are you sure?"
                sSQL = "UPDATE ComponentScans SET Compare = " & _
                                    ConvertToString(rowScan.Item("Compare")) & _
                                    " WHERE CompNetId IN (SELECT CompNetId FROM Components WHERE SeqId = " & g_Sequence.GetId() & ")"
                If DisplayMessage(sMessage, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Update Reference Column", False) = MsgBoxResult.No Then Exit Sub
                g_Scan.ExecuteNonQuery(sSQL, False)
                ' This second statement runs only after the component update has succeeded, and it
                ' applies the same value to the sequence-level rows.
                sSQL = "UPDATE SequenceScans SET Compare = " & _
                                    ConvertToString(rowScan.Item("Compare")) & _
                                    " WHERE SeqId = " & g_Sequence.GetId()
                g_Scan.ExecuteNonQuery(sSQL, True)
            End If
            ' The reload runs after either branch, or after neither branch matches.
            LoadScan()
            DataLoaded()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

End Class
