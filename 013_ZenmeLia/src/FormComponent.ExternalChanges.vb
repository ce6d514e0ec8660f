Partial Public Class FormComponent
    Inherits System.Windows.Forms.Form

#Region "Variables"
#End Region

#Region " Check for External Changes"
    ''' <summary>
    ''' Returns True when at least one setting, text or flag on an active external tab differs from
    ''' its stored row. A tab counts only if its page is still in TabControl1 and
    ''' GetComponentDeleteScansOnChange returns True for that device number. Any exception is shown
    ''' and makes the result False. A failed query or a missing row leaves that device counted as
    ''' unchanged.
    ''' </summary>
    Private Function CheckForExternalChanges() As Boolean
        Dim ErrorString As String
        Dim bChanged As Boolean
        Dim recComp As DataRow = Nothing
        Dim DTable As DataTable = Nothing

        Try
            ' Once set to True, bChanged is never reset. Every active device is still queried in
            ' full, and any single difference makes the result True.
            bChanged = False

            ' With no g_External object, no device is checked and the result is False.
            If Not g_External Is Nothing Then
                ' The operator here is And, not AndAlso, so GetComponentDeleteScansOnChange(1)
                ' runs even when the tab has been removed. Both conditions must be True before the
                ' query runs.
                If TabControl1.TabPages.Contains(tabExternal1) And g_External.GetComponentDeleteScansOnChange(1) Then
                    ' Selects the stored row for this component and device 1. ErrorString is
                    ' reused to hold the query text.
                    ErrorString = "SELECT * FROM ComponentExternals WHERE CompNetId = " & m_sId & " AND ExternalNumber = 1"
                    DTable = New DataTable
                    ' When ExecuteQuery returns False, nothing is compared and this device adds no
                    ' change.
                    If g_CompExternal.ExecuteQuery(ErrorString, DTable) Then
                        If Not DTable Is Nothing Then
                            ' Only the first row is compared. With zero rows the device counts as
                            ' unchanged.
                            If DTable.Rows.Count > 0 Then
                                recComp = DTable.Rows(0)
                                If Not recComp Is Nothing Then
                                    ' Combo box text is compared with the stored value after
                                    ' ConvertToString. For example, a combo showing 10 against a
                                    ' stored 20 sets bChanged.
                                    If cboE1Setting0.Text <> ConvertToString(recComp("Setting0")) Then bChanged = True
                                    If cboE1Setting1.Text <> ConvertToString(recComp("Setting1")) Then bChanged = True
                                    If cboE1Setting2.Text <> ConvertToString(recComp("Setting2")) Then bChanged = True
                                    If cboE1Setting3.Text <> ConvertToString(recComp("Setting3")) Then bChanged = True
                                    If cboE1Setting4.Text <> ConvertToString(recComp("Setting4")) Then bChanged = True
                                    If cboE1Setting5.Text <> ConvertToString(recComp("Setting5")) Then bChanged = True
                                    If txtE1Text0.Text <> ConvertToString(recComp("Text0")) Then bChanged = True
                                    If txtE1Text1.Text <> ConvertToString(recComp("Text1")) Then bChanged = True
                                    If txtE1Text2.Text <> ConvertToString(recComp("Text2")) Then bChanged = True
                                    If txtE1Text3.Text <> ConvertToString(recComp("Text3")) Then bChanged = True
                                    If txtE1Text4.Text <> ConvertToString(recComp("Text4")) Then bChanged = True
                                    If txtE1Text5.Text <> ConvertToString(recComp("Text5")) Then bChanged = True
                                    ' CBool converts the stored flag for comparison with the check
                                    ' box. A value it cannot convert, such as DBNull, throws. The
                                    ' Catch then shows the error and the whole check returns
                                    ' False, even if earlier fields already differed.
                                    If chkE1Boolean0.Checked <> CBool(recComp("Boolean0")) Then bChanged = True
                                    If chkE1Boolean1.Checked <> CBool(recComp("Boolean1")) Then bChanged = True
                                    If chkE1Boolean2.Checked <> CBool(recComp("Boolean2")) Then bChanged = True
                                    If chkE1Boolean3.Checked <> CBool(recComp("Boolean3")) Then bChanged = True
                                    If chkE1Boolean4.Checked <> CBool(recComp("Boolean4")) Then bChanged = True
                                    If chkE1Boolean5.Checked <> CBool(recComp("Boolean5")) Then bChanged = True
                                End If
                            End If
                        End If
                    End If
                    ' Drops the table before the next device gets a fresh one, so rows from one
                    ' device are never read for another.
                    DTable = Nothing
                End If

                ' Device 2 runs the same steps as device 1, using the E2 controls and
                ' ExternalNumber 2.
                If TabControl1.TabPages.Contains(tabExternal2) And g_External.GetComponentDeleteScansOnChange(2) Then
                    ErrorString = "SELECT * FROM ComponentExternals WHERE CompNetId = " & m_sId & " AND ExternalNumber = 2"
                    DTable = New DataTable
                    If g_CompExternal.ExecuteQuery(ErrorString, DTable) Then
                        If Not DTable Is Nothing Then
                            If DTable.Rows.Count > 0 Then
                                recComp = DTable.Rows(0)
                                If Not recComp Is Nothing Then
                                    If cboE2Setting0.Text <> ConvertToString(recComp("Setting0")) Then bChanged = True
                                    If cboE2Setting1.Text <> ConvertToString(recComp("Setting1")) Then bChanged = True
                                    If cboE2Setting2.Text <> ConvertToString(recComp("Setting2")) Then bChanged = True
                                    If cboE2Setting3.Text <> ConvertToString(recComp("Setting3")) Then bChanged = True
                                    If cboE2Setting4.Text <> ConvertToString(recComp("Setting4")) Then bChanged = True
                                    If cboE2Setting5.Text <> ConvertToString(recComp("Setting5")) Then bChanged = True
                                    If txtE2Text0.Text <> ConvertToString(recComp("Text0")) Then bChanged = True
                                    If txtE2Text1.Text <> ConvertToString(recComp("Text1")) Then bChanged = True
                                    If txtE2Text2.Text <> ConvertToString(recComp("Text2")) Then bChanged = True
                                    If txtE2Text3.Text <> ConvertToString(recComp("Text3")) Then bChanged = True
                                    If txtE2Text4.Text <> ConvertToString(recComp("Text4")) Then bChanged = True
                                    If txtE2Text5.Text <> ConvertToString(recComp("Text5")) Then bChanged = True
                                    If chkE2Boolean0.Checked <> CBool(recComp("Boolean0")) Then bChanged = True
                                    If chkE2Boolean1.Checked <> CBool(recComp("Boolean1")) Then bChanged = True
                                    If chkE2Boolean2.Checked <> CBool(recComp("Boolean2")) Then bChanged = True
                                    If chkE2Boolean3.Checked <> CBool(recComp("Boolean3")) Then bChanged = True
                                    If chkE2Boolean4.Checked <> CBool(recComp("Boolean4")) Then bChanged = True
                                    If chkE2Boolean5.Checked <> CBool(recComp("Boolean5")) Then bChanged = True
                                End If
                            End If
                        End If
                    End If
                    DTable = Nothing
                End If

                ' Device 3 runs the same steps, using the E3 controls and ExternalNumber 3.
                If TabControl1.TabPages.Contains(tabExternal3) And g_External.GetComponentDeleteScansOnChange(3) Then
                    ErrorString = "SELECT * FROM ComponentExternals WHERE CompNetId = " & m_sId & " AND ExternalNumber = 3"
                    DTable = New DataTable
                    If g_CompExternal.ExecuteQuery(ErrorString, DTable) Then
                        If Not DTable Is Nothing Then
                            If DTable.Rows.Count > 0 Then
                                recComp = DTable.Rows(0)
                                If Not recComp Is Nothing Then
                                    If cboE3Setting0.Text <> ConvertToString(recComp("Setting0")) Then bChanged = True
                                    If cboE3Setting1.Text <> ConvertToString(recComp("Setting1")) Then bChanged = True
                                    If cboE3Setting2.Text <> ConvertToString(recComp("Setting2")) Then bChanged = True
                                    If cboE3Setting3.Text <> ConvertToString(recComp("Setting3")) Then bChanged = True
                                    If cboE3Setting4.Text <> ConvertToString(recComp("Setting4")) Then bChanged = True
                                    If cboE3Setting5.Text <> ConvertToString(recComp("Setting5")) Then bChanged = True
                                    If txtE3Text0.Text <> ConvertToString(recComp("Text0")) Then bChanged = True
                                    If txtE3Text1.Text <> ConvertToString(recComp("Text1")) Then bChanged = True
                                    If txtE3Text2.Text <> ConvertToString(recComp("Text2")) Then bChanged = True
                                    If txtE3Text3.Text <> ConvertToString(recComp("Text3")) Then bChanged = True
                                    If txtE3Text4.Text <> ConvertToString(recComp("Text4")) Then bChanged = True
                                    If txtE3Text5.Text <> ConvertToString(recComp("Text5")) Then bChanged = True
                                    If chkE3Boolean0.Checked <> CBool(recComp("Boolean0")) Then bChanged = True
                                    If chkE3Boolean1.Checked <> CBool(recComp("Boolean1")) Then bChanged = True
                                    If chkE3Boolean2.Checked <> CBool(recComp("Boolean2")) Then bChanged = True
                                    If chkE3Boolean3.Checked <> CBool(recComp("Boolean3")) Then bChanged = True
                                    If chkE3Boolean4.Checked <> CBool(recComp("Boolean4")) Then bChanged = True
                                    If chkE3Boolean5.Checked <> CBool(recComp("Boolean5")) Then bChanged = True
                                End If
                            End If
                        End If
                    End If
                    DTable = Nothing
                End If

                ' Device 4 runs the same steps, using the E4 controls and ExternalNumber 4.
                If TabControl1.TabPages.Contains(tabExternal4) And g_External.GetComponentDeleteScansOnChange(4) Then
                    ErrorString = "SELECT * FROM ComponentExternals WHERE CompNetId = " & m_sId & " AND ExternalNumber = 4"
                    DTable = New DataTable
                    If g_CompExternal.ExecuteQuery(ErrorString, DTable) Then
                        If Not DTable Is Nothing Then
                            If DTable.Rows.Count > 0 Then
                                recComp = DTable.Rows(0)
                                If Not recComp Is Nothing Then
                                    If cboE4Setting0.Text <> ConvertToString(recComp("Setting0")) Then bChanged = True
                                    If cboE4Setting1.Text <> ConvertToString(recComp("Setting1")) Then bChanged = True
                                    If cboE4Setting2.Text <> ConvertToString(recComp("Setting2")) Then bChanged = True
                                    If cboE4Setting3.Text <> ConvertToString(recComp("Setting3")) Then bChanged = True
                                    If cboE4Setting4.Text <> ConvertToString(recComp("Setting4")) Then bChanged = True
                                    If cboE4Setting5.Text <> ConvertToString(recComp("Setting5")) Then bChanged = True
                                    If txtE4Text0.Text <> ConvertToString(recComp("Text0")) Then bChanged = True
                                    If txtE4Text1.Text <> ConvertToString(recComp("Text1")) Then bChanged = True
                                    If txtE4Text2.Text <> ConvertToString(recComp("Text2")) Then bChanged = True
                                    If txtE4Text3.Text <> ConvertToString(recComp("Text3")) Then bChanged = True
                                    If txtE4Text4.Text <> ConvertToString(recComp("Text4")) Then bChanged = True
                                    If txtE4Text5.Text <> ConvertToString(recComp("Text5")) Then bChanged = True
                                    If chkE4Boolean0.Checked <> CBool(recComp("Boolean0")) Then bChanged = True
                                    If chkE4Boolean1.Checked <> CBool(recComp("Boolean1")) Then bChanged = True
                                    If chkE4Boolean2.Checked <> CBool(recComp("Boolean2")) Then bChanged = True
                                    If chkE4Boolean3.Checked <> CBool(recComp("Boolean3")) Then bChanged = True
                                    If chkE4Boolean4.Checked <> CBool(recComp("Boolean4")) Then bChanged = True
                                    If chkE4Boolean5.Checked <> CBool(recComp("Boolean5")) Then bChanged = True
                                End If
                            End If
                        End If
                    End If
                End If
                DTable = Nothing
            End If
            ' Reached only if every query and comparison finished without throwing.
            CheckForExternalChanges = bChanged
            Exit Function
        Catch ex As Exception
            ' An exception from a query, a column lookup or a CBool conversion ends up here.
            DisplayException(ex)
        End Try
        ' Result after an exception: nothing is reported as changed.
        CheckForExternalChanges = False
    End Function
#End Region

#Region " Set Column Value "
    ''' <summary>
    ''' Writes oValue into the slot of oaRecord that matches sColumnName, as the index is resolved
    ''' by g_Component.GetColumnIndex. For example, if GetColumnIndex yields 3 for "Setting0", then
    ''' oaRecord(3) receives oValue. The element is written into the caller's array. The caller is
    ''' not told when the column is missing or the write fails, because the sub returns nothing.
    ''' </summary>
    Private Sub SetColumnValue(ByRef oaRecord() As Object, ByVal oValue As Object, ByVal sColumnName As String)
        Dim IAN As Integer
        Try
            ' The write happens only when GetColumnIndex returns True. IAN is used only after that
            ' check.
            If Not g_Component.GetColumnIndex(sColumnName, IAN) Then
                ' A missing column leaves the array untouched and shows a message naming the
                ' column.
                DisplayMessage(sColumnName & " Column Not Found. Component Not Saved.", MsgBoxStyle.OkOnly, "Component", True)
                Exit Sub
            End If
            ' If IAN is outside the array bounds, the assignment throws. The Catch below then
            ' shows the error and the array is left unchanged.
            oaRecord(IAN) = oValue
            Exit Sub
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
#End Region

#Region " Control Events "
#Region " TabControl1.Click "
    ''' <summary>
    ''' Handles Click on the tab control and shows the instruction file button only for the page at
    ''' index 0. Only this handler changes the button's visibility, so selecting a tab in code
    ''' without a click leaves it as it was.
    ''' </summary>
    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        ' Index 0 is whichever page comes first in TabPages, so removing or reordering pages
        ' changes which tab shows the button.
        If TabControl1.SelectedIndex = 0 Then
            btnInstructionsFileLoad.Visible = True
        Else
            btnInstructionsFileLoad.Visible = False
        End If
    End Sub
#End Region
#Region " btnInstructionsFileLoad.Click "
    ''' <summary>
    ''' Forwards the click to LoadRTFFile with both instruction controls and the dialog, so the
    ''' loading and display rules live in LoadRTFFile.
    ''' </summary>
    Private Sub btnInstructionsFileLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInstructionsFileLoad.Click
        LoadRTFFile(rtbInstructions, recInstructions, OpenFileDialog1)
    End Sub
#End Region
#End Region

    ''' <summary>
    ''' Signature for handlers told that a component's data changed. CompId is a Long, while m_sId
    ''' holds the id as text, and NewComponent tells the handler whether the component is new.
    ''' </summary>
    Public Delegate Sub ComponentDataChangedEventHandler(ByVal CompId As Long, ByVal NewComponent As Boolean)
    ''' <summary>
    ''' Signature for a handler that takes no arguments.
    ''' </summary>
    Public Delegate Sub ComponentDelSignatureEventHandler()

End Class
