Imports HWVDBDatabase

Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the dialog as a Nets component row and returns that row's id. In edit mode it updates
    ''' the row keyed by m_sId and reads the id from txtCompNetId. Otherwise it inserts a new row
    ''' and uses the id that AddDataRow returns. It then writes the instruction RTF to
    ''' ComponentInstructions and brings the ComponentExternals rows for that id in line with the E1
    ''' to E4 controls. A failing database call is reported through DisplayMessage and the method
    ''' carries on. Only an exception ends it early, and in that case 0 is returned.
    ''' </summary>
    Private Function AddNet() As Long

        ' Add a Net component to the database
        Dim lNetId As Long
        Dim theBytes() As Byte
        Dim iNewId As Integer

        Dim theInstructionsTable As DataTable = Nothing
        Dim theComponentInstructions As ClsBase

        Dim theInsDataRow As DataRow = Nothing

        ' The edit and add paths below fill theInstructionsTable, previousExternalsTable and the
        ' value arrays; externalsTable and nInstructText take no part in the save.
        Dim externalsTable As DataTable = Nothing

        Dim previousExternalsTable As DataTable = Nothing
        Dim previousExternals As ClsBase

        Dim previousExternalsDataRow As DataRow
        Dim theSeparator() As String

        ' Flags indexed by external number 1 to 4, set when that external's existing row is
        ' updated. Element 0 is never set or read.
        Dim isExternal(4) As Boolean

        Dim iIndex As Integer
        Dim iCol As Integer
        Dim iExternal As Integer
        Dim iColumnCount As Integer

        Dim theValues() As Object
        Dim newInsDataRowValues() As Object
        Dim nInstructText() As Object
        Dim nExternalsValues() As Object

        Dim InstructText As String
        Dim OrderNumberSelect As String

        Try
            ' Read Default Settings into array for specific tests
            theSeparator = Split(g_Defaults.GetGeneralDefaults, vbTab)

            ' Get number of datatable columns
            g_Component.GetColumnCount(iColumnCount)

            ' Get array size
            ReDim theValues(iColumnCount)
            ReDim nInstructText(iColumnCount - 1)
            ' Each SetColumnValue call passes a column name together with its value, so the order
            ' of these calls does not decide where a value lands in theValues.
            Call SetColumnValue(theValues, txtSeqId.Text, "SeqId")
            Call SetColumnValue(theValues, txtName.Text, "Name")
            ' Package, ShortCheck, RangesThenPins and the X, Y and Z coordinates get the same
            ' fixed values for every net; they are not read from any control.
            Call SetColumnValue(theValues, "Probe", "Package")
            Call SetColumnValue(theValues, "None", "ShortCheck")
            Call SetColumnValue(theValues, cboNumberOfPins.Text, "NumberOfPins")
            Call SetColumnValue(theValues, cboConnectionType.Text, "ConnectionType")
            Call SetColumnValue(theValues, cboOpenCheckType.Text, "OpenCheckType")
            Call SetColumnValue(theValues, cboOpenRecheckDepth.Text, "OpenReCheckDepth")
            Call SetColumnValue(theValues, chkPause.Checked, "Pause")
            Call SetColumnValue(theValues, True, "RangesThenPins")
            Call SetColumnValue(theValues, cboCorrectionSteps.Text, "CorrectionSteps")
            Call SetColumnValue(theValues, 0, "X")
            Call SetColumnValue(theValues, 0, "Y")
            Call SetColumnValue(theValues, 0, "Z")
            ' A positive m_OrderNumber means the caller asked for the step to be inserted at that
            ' position; otherwise the number typed in txtOrderNumber is stored. Example:
            ' m_OrderNumber 5 stores 5 whatever the text box holds.
            If m_OrderNumber > 0 Then ' Means that insert is near end
                Call SetColumnValue(theValues, m_OrderNumber, "OrderNumber")
            Else
                Call SetColumnValue(theValues, ConvertToInteger(txtOrderNumber.Text), "OrderNumber")
            End If

            Call SetColumnValue(theValues, "Nets", "Component")
            Call SetColumnValue(theValues, cboTopPin.Text, "TopPin")
            Call SetColumnValue(theValues, cboBottomPin.Text, "BottomPin")
            Call SetColumnValue(theValues, chkTest.Checked, "Test")

            ' Edit path: the component row already exists, so it is updated, and the instruction
            ' row for it is updated or created.
            If m_forEdit Then
                If (g_Component.UpdateDataRow(m_sId, theValues) = True) Then

                    ' Get data row id
                    lNetId = ConvertToInteger(txtCompNetId.Text)

                    ' Update instructions
                    theComponentInstructions = New ClsBase(gDatabaseObject, "ComponentInstructions", "InstId")
                    ' Instruction rows are looked up by CompNetId, not InstId, because the form
                    ' only knows the component id.
                    If Not theComponentInstructions Is Nothing Then
                        ' Set data table
                        If theComponentInstructions.SetDataTable("SELECT * FROM ComponentInstructions WHERE CompNetId = " & ConvertToString(lNetId)) Then
                            ' Get data table
                            If theComponentInstructions.GetDataTable(theInstructionsTable) Then
                                If Not theInstructionsTable Is Nothing Then
                                    ' Exactly one existing instruction row is updated in place.
                                    ' Zero rows, or more than one, fall through to the Else
                                    ' branch, which adds a new row instead.
                                    If theInstructionsTable.Rows.Count = 1 Then

                                        ' Get table column count
                                        If theComponentInstructions.GetColumnCount(iColumnCount) = False Then
                                            Call DisplayMessage("Error Updating Instructions", MsgBoxStyle.OkOnly, "Add Net", True)
                                        End If

                                        ' Set values
                                        ReDim newInsDataRowValues(iColumnCount - 1)
                                        ' In the ComponentInstructions value array, column 1 takes
                                        ' the component id and column 2 the instruction bytes;
                                        ' column 0 is left Nothing.
                                        newInsDataRowValues(1) = lNetId
                                        ' The Length test keeps index 23 in range when the
                                        ' defaults string has fewer than 24 fields. Only the exact
                                        ' text "True" picks the DevExpress editor's RtfText; any
                                        ' other value takes the RichTextBox Rtf.
                                        If theSeparator.Length >= 24 AndAlso theSeparator(23) = "True" Then
                                            ' The RTF is stored as UTF-16 bytes from
                                            ' Encoding.Unicode, two bytes per character, so
                                            ' whatever reads the column back must decode it with
                                            ' the same encoding.
                                            theBytes = System.Text.Encoding.Unicode.GetBytes(recInstructions.Document.RtfText)
                                        Else
                                            theBytes = System.Text.Encoding.Unicode.GetBytes(rtbInstructions.Rtf)
                                        End If
                                        newInsDataRowValues(2) = theBytes
                                        ' Update data row
                                        If (theComponentInstructions.UpdateDataRow(ConvertToString(theInstructionsTable.Rows.Item(0).Item("InstId")), newInsDataRowValues) = False) Then
                                            Call DisplayMessage("Error Updating Instructions", MsgBoxStyle.OkOnly, "Add Net", True)
                                        End If

                                        ' Each slot is cleared and the array replaced with an
                                        ' empty one after the write, so no references to the
                                        ' instruction bytes remain in the array.
                                        For iIndex = 0 To iColumnCount - 1
                                            newInsDataRowValues(iIndex) = Nothing
                                        Next
                                        newInsDataRowValues = New Object() {}

                                    Else
                                        ' Add Instructions datarow
                                        ' Get table column count
                                        If theComponentInstructions.GetColumnCount(iColumnCount) = False Then
                                            Call DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Add Net", True)
                                        End If
                                        ' Set values
                                        ReDim newInsDataRowValues(iColumnCount - 1)
                                        ' Same value layout as the update above: column 1 holds
                                        ' the component id, column 2 the encoded RTF.
                                        newInsDataRowValues(1) = lNetId
                                        If theSeparator.Length >= 24 AndAlso theSeparator(23) = "True" Then
                                            theBytes = System.Text.Encoding.Unicode.GetBytes(recInstructions.Document.RtfText)
                                        Else
                                            theBytes = System.Text.Encoding.Unicode.GetBytes(rtbInstructions.Rtf)
                                        End If
                                        newInsDataRowValues(2) = theBytes
                                        ' Add data row
                                        If (theComponentInstructions.AddDataRow(newInsDataRowValues, iNewId) = False) Then
                                            Call DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Add Net", True)
                                        End If

                                        For iIndex = 0 To iColumnCount - 1
                                            newInsDataRowValues(iIndex) = Nothing
                                        Next
                                        newInsDataRowValues = New Object() {}
                                    End If
                                End If
                            End If
                        End If
                        ' Close the instruction table .
                        theComponentInstructions.Dispose(True, False)
                    End If
                Else
                    ' Reached when the component row itself could not be updated. Instructions are
                    ' not touched, and lNetId stays 0, so the externals step below is skipped.
                    Call DisplayMessage("Error Updating Net", MsgBoxStyle.OkOnly, "Add Net", True)
                End If
            Else
                ' Add a data row
                If m_OrderNumber > 0 Then ' Means that insert is near end
                    ' Do the update first before setting the new order number
                    InstructText = "UPDATE Components SET OrderNumber = OrderNumber + 1 WHERE OrderNumber >= " & ConvertToString(m_OrderNumber) & " AND Components.Component = 'Nets' AND SeqId = " & g_Sequence.GetId
                    g_Component.ExecuteNonQuery(InstructText, False)
                    ' theValues already holds the requested number. Clearing the field makes later
                    ' saves from this dialog take the order number from txtOrderNumber and not
                    ' shift the steps again.
                    m_OrderNumber = 0

                    OrderNumberSelect = "SELECT * FROM Components WHERE SeqId = " & g_Sequence.GetId
                    ' Reloads g_Component's table after the bulk UPDATE so its rows carry the
                    ' shifted order numbers before the new row is added through it.
                    g_Component.SetDataTable(OrderNumberSelect)

                End If
                ' On success AddDataRow returns the new component's id in iNewId, which becomes
                ' the net id for the instruction and external rows.
                If (g_Component.AddDataRow(theValues, iNewId) = True) Then

                    ' Get data row id
                    lNetId = iNewId
                    ' Get component instruction table instance
                    theComponentInstructions = New ClsBase(gDatabaseObject, "ComponentInstructions", "InstId")

                    ' Reloads the sequence's components so the table now includes the new row.
                    ' Instructions are written only when this reload succeeds; otherwise the
                    ' message below is shown, although the component row was already stored by
                    ' AddDataRow.
                    If g_Component.SetDataTable("SELECT * FROM Components WHERE SeqId = " & g_Sequence.GetId) Then
                        ' Add a Net Instruction data row
                        If Not theComponentInstructions Is Nothing Then

                            ' Get table column count
                            If theComponentInstructions.GetColumnCount(iColumnCount) = False Then
                                Call DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Add Net", True)
                            End If

                            ReDim newInsDataRowValues(iColumnCount - 1)
                            ' A new net never has an instruction row yet, so one is always added
                            ' here, linked by the fresh component id in column 1.
                            newInsDataRowValues(1) = lNetId
                            ' Same editor choice as in the edit path: field 23 equal to "True"
                            ' takes the DevExpress editor text, anything else the RichTextBox.
                            If theSeparator.Length >= 24 AndAlso theSeparator(23) = "True" Then
                                theBytes = System.Text.Encoding.Unicode.GetBytes(recInstructions.Document.RtfText)
                            Else
                                theBytes = System.Text.Encoding.Unicode.GetBytes(rtbInstructions.Rtf)
                            End If
                            newInsDataRowValues(2) = theBytes

                            ' Add data row
                            If (theComponentInstructions.AddDataRow(newInsDataRowValues, iNewId) = False) Then
                                Call DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Add Net", True)
                            End If

                            For iIndex = 0 To iColumnCount - 1
                                newInsDataRowValues(iIndex) = Nothing
                            Next
                            newInsDataRowValues = New Object() {}

                            ' Close current instructions table
                            theComponentInstructions.Dispose(True, False)
                        End If
                    Else
                        If Not theComponentInstructions Is Nothing Then theComponentInstructions.Dispose(True, False)
                        Call DisplayMessage("Error Adding Net", MsgBoxStyle.OkOnly, "Add Net", True)
                    End If
                Else
                    Call DisplayMessage("Error Adding Net", MsgBoxStyle.OkOnly, "Add Net", True)
                End If
            End If

            ' Update previous externals and add the missing ones
            previousExternals = New ClsBase(gDatabaseObject, "ComponentExternals", "ExtId")
            ' The externals step runs on both the add and the edit path, keyed by lNetId, and only
            ' once a net row was stored (lNetId above 0).
            If Not previousExternals Is Nothing AndAlso lNetId > 0 Then
                ' Fetches the existing external rows for this net. For a newly added net the set
                ' is empty, so the loop further down adds all four externals.
                If previousExternals.SetDataTable("SELECT * FROM ComponentExternals WHERE CompNetId = " & lNetId.ToString) Then
                    If previousExternals.GetDataTable(previousExternalsTable) Then
                        If Not previousExternalsTable Is Nothing Then
                            ' Get table column count
                            If previousExternals.GetColumnCount(iColumnCount) = False Then
                                Call DisplayMessage("Error Updating External", MsgBoxStyle.OkOnly, "Add Component", True)
                            End If
                            ' Each existing row is rewritten from the controls of the external
                            ' whose number it carries.
                            For Each previousExternalsDataRow In previousExternalsTable.Rows
                                ' Set values
                                ReDim nExternalsValues(iColumnCount - 1)
                                ' ExternalNumber picks the group of controls that supplies the
                                ' values. Rows whose number lies outside 1 to 4 match no Case and
                                ' are left unchanged.
                                iExternal = ConvertToInteger(previousExternalsDataRow.Item("ExternalNumber"))
                                Select Case iExternal
                                    Case 1
                                        ' Column layout shared by all externals: column 1 is the
                                        ' component id and column 2 the external number. Columns 3
                                        ' to 8 hold six combo settings, 9 to 14 six text fields
                                        ' and 15 to 20 six check boxes. The array, sized from the
                                        ' table's column count, needs at least 21 slots.
                                        nExternalsValues(1) = lNetId
                                        nExternalsValues(2) = iExternal
                                        nExternalsValues(3) = cboE1Setting0.Text
                                        nExternalsValues(4) = cboE1Setting1.Text
                                        nExternalsValues(5) = cboE1Setting2.Text
                                        nExternalsValues(6) = cboE1Setting3.Text
                                        nExternalsValues(7) = cboE1Setting4.Text
                                        nExternalsValues(8) = cboE1Setting5.Text
                                        nExternalsValues(9) = txtE1Text0.Text
                                        nExternalsValues(10) = txtE1Text1.Text
                                        nExternalsValues(11) = txtE1Text2.Text
                                        nExternalsValues(12) = txtE1Text3.Text
                                        nExternalsValues(13) = txtE1Text4.Text
                                        nExternalsValues(14) = txtE1Text5.Text
                                        nExternalsValues(15) = chkE1Boolean0.Checked
                                        nExternalsValues(16) = chkE1Boolean1.Checked
                                        nExternalsValues(17) = chkE1Boolean2.Checked
                                        nExternalsValues(18) = chkE1Boolean3.Checked
                                        nExternalsValues(19) = chkE1Boolean4.Checked
                                        nExternalsValues(20) = chkE1Boolean5.Checked

                                        If previousExternals.UpdateDataRow(ConvertToString(previousExternalsDataRow.Item("ExtId")), nExternalsValues) = False Then
                                            Call DisplayMessage("Error Updating External", MsgBoxStyle.OkOnly, "Add Component", True)
                                        Else
                                            ' Marks external 1 as stored so the add loop skips it.
                                            ' A failed update leaves the flag clear, so that loop
                                            ' then inserts a new row for external 1.
                                            isExternal(iExternal) = True
                                        End If

                                        For iCol = 0 To iColumnCount - 1
                                            nExternalsValues(iCol) = Nothing
                                        Next
                                        nExternalsValues = New Object() {}

                                    Case 2
                                        ' External 2 uses the same column layout, filled from the
                                        ' E2 controls.
                                        nExternalsValues(1) = lNetId
                                        nExternalsValues(2) = iExternal
                                        nExternalsValues(3) = cboE2Setting0.Text
                                        nExternalsValues(4) = cboE2Setting1.Text
                                        nExternalsValues(5) = cboE2Setting2.Text
                                        nExternalsValues(6) = cboE2Setting3.Text
                                        nExternalsValues(7) = cboE2Setting4.Text
                                        nExternalsValues(8) = cboE2Setting5.Text
                                        nExternalsValues(9) = txtE2Text0.Text
                                        nExternalsValues(10) = txtE2Text1.Text
                                        nExternalsValues(11) = txtE2Text2.Text
                                        nExternalsValues(12) = txtE2Text3.Text
                                        nExternalsValues(13) = txtE2Text4.Text
                                        nExternalsValues(14) = txtE2Text5.Text
                                        nExternalsValues(15) = chkE2Boolean0.Checked
                                        nExternalsValues(16) = chkE2Boolean1.Checked
                                        nExternalsValues(17) = chkE2Boolean2.Checked
                                        nExternalsValues(18) = chkE2Boolean3.Checked
                                        nExternalsValues(19) = chkE2Boolean4.Checked
                                        nExternalsValues(20) = chkE2Boolean5.Checked

                                        If previousExternals.UpdateDataRow(ConvertToString(previousExternalsDataRow.Item("ExtId")), nExternalsValues) = False Then
                                            Call DisplayMessage("Error Updating External", MsgBoxStyle.OkOnly, "Add Component", True)
                                        Else
                                            ' Marks external 2 as present so no duplicate row is
                                            ' added below.
                                            isExternal(iExternal) = True
                                        End If

                                        For iCol = 0 To iColumnCount - 1
                                            nExternalsValues(iCol) = Nothing
                                        Next
                                        nExternalsValues = New Object() {}

                                    Case 3
                                        ' External 3 uses the same column layout, filled from the
                                        ' E3 controls.
                                        nExternalsValues(1) = lNetId
                                        nExternalsValues(2) = iExternal
                                        nExternalsValues(3) = cboE3Setting0.Text
                                        nExternalsValues(4) = cboE3Setting1.Text
                                        nExternalsValues(5) = cboE3Setting2.Text
                                        nExternalsValues(6) = cboE3Setting3.Text
                                        nExternalsValues(7) = cboE3Setting4.Text
                                        nExternalsValues(8) = cboE3Setting5.Text
                                        nExternalsValues(9) = txtE3Text0.Text
                                        nExternalsValues(10) = txtE3Text1.Text
                                        nExternalsValues(11) = txtE3Text2.Text
                                        nExternalsValues(12) = txtE3Text3.Text
                                        nExternalsValues(13) = txtE3Text4.Text
                                        nExternalsValues(14) = txtE3Text5.Text
                                        nExternalsValues(15) = chkE3Boolean0.Checked
                                        nExternalsValues(16) = chkE3Boolean1.Checked
                                        nExternalsValues(17) = chkE3Boolean2.Checked
                                        nExternalsValues(18) = chkE3Boolean3.Checked
                                        nExternalsValues(19) = chkE3Boolean4.Checked
                                        nExternalsValues(20) = chkE3Boolean5.Checked

                                        If previousExternals.UpdateDataRow(ConvertToString(previousExternalsDataRow.Item("ExtId")), nExternalsValues) = False Then
                                            Call DisplayMessage("Error Updating External", MsgBoxStyle.OkOnly, "Add Component", True)
                                        Else
                                            isExternal(iExternal) = True
                                        End If

                                        For iCol = 0 To iColumnCount - 1
                                            nExternalsValues(iCol) = Nothing
                                        Next
                                        nExternalsValues = New Object() {}
                                    Case 4
                                        ' External 4 uses the same column layout, filled from the
                                        ' E4 controls.
                                        nExternalsValues(1) = lNetId
                                        nExternalsValues(2) = iExternal
                                        nExternalsValues(3) = cboE4Setting0.Text
                                        nExternalsValues(4) = cboE4Setting1.Text
                                        nExternalsValues(5) = cboE4Setting2.Text
                                        nExternalsValues(6) = cboE4Setting3.Text
                                        nExternalsValues(7) = cboE4Setting4.Text
                                        nExternalsValues(8) = cboE4Setting5.Text
                                        nExternalsValues(9) = txtE4Text0.Text
                                        nExternalsValues(10) = txtE4Text1.Text
                                        nExternalsValues(11) = txtE4Text2.Text
                                        nExternalsValues(12) = txtE4Text3.Text
                                        nExternalsValues(13) = txtE4Text4.Text
                                        nExternalsValues(14) = txtE4Text5.Text
                                        nExternalsValues(15) = chkE4Boolean0.Checked
                                        nExternalsValues(16) = chkE4Boolean1.Checked
                                        nExternalsValues(17) = chkE4Boolean2.Checked
                                        nExternalsValues(18) = chkE4Boolean3.Checked
                                        nExternalsValues(19) = chkE4Boolean4.Checked
                                        nExternalsValues(20) = chkE4Boolean5.Checked

                                        If previousExternals.UpdateDataRow(ConvertToString(previousExternalsDataRow.Item("ExtId")), nExternalsValues) = False Then
                                            Call DisplayMessage("Error Updating External", MsgBoxStyle.OkOnly, "Add Component", True)
                                        Else
                                            isExternal(iExternal) = True
                                        End If

                                        For iCol = 0 To iColumnCount - 1
                                            nExternalsValues(iCol) = Nothing
                                        Next
                                        nExternalsValues = New Object() {}

                                End Select
                            Next
                            ' Check for new external additions
                            For iExternal = 1 To 4 ' flag for each external
                                ' check flag
                                If isExternal(iExternal) = False Then
                                    ' The array is re-created for each missing external because
                                    ' the previous pass replaced it with an empty array.
                                    ReDim nExternalsValues(iColumnCount - 1)
                                    Select Case iExternal
                                        Case 1
                                            ' A missing external 1 gets a new row built from the
                                            ' E1 controls, with the same column layout as the
                                            ' update above.
                                            nExternalsValues(1) = lNetId
                                            nExternalsValues(2) = iExternal
                                            nExternalsValues(3) = cboE1Setting0.Text
                                            nExternalsValues(4) = cboE1Setting1.Text
                                            nExternalsValues(5) = cboE1Setting2.Text
                                            nExternalsValues(6) = cboE1Setting3.Text
                                            nExternalsValues(7) = cboE1Setting4.Text
                                            nExternalsValues(8) = cboE1Setting5.Text
                                            nExternalsValues(9) = txtE1Text0.Text
                                            nExternalsValues(10) = txtE1Text1.Text
                                            nExternalsValues(11) = txtE1Text2.Text
                                            nExternalsValues(12) = txtE1Text3.Text
                                            nExternalsValues(13) = txtE1Text4.Text
                                            nExternalsValues(14) = txtE1Text5.Text
                                            nExternalsValues(15) = chkE1Boolean0.Checked
                                            nExternalsValues(16) = chkE1Boolean1.Checked
                                            nExternalsValues(17) = chkE1Boolean2.Checked
                                            nExternalsValues(18) = chkE1Boolean3.Checked
                                            nExternalsValues(19) = chkE1Boolean4.Checked
                                            nExternalsValues(20) = chkE1Boolean5.Checked

                                            ' AddDataRow writes the new external's id into iNewId.
                                            ' The component id was already copied into lNetId, so
                                            ' overwriting iNewId loses nothing.
                                            If previousExternals.AddDataRow(nExternalsValues, iNewId) = False Then
                                                Call DisplayMessage("Error Adding External", MsgBoxStyle.OkOnly, "Add Component", True)
                                            End If

                                            For iCol = 0 To iColumnCount - 1
                                                nExternalsValues(iCol) = Nothing
                                            Next
                                            nExternalsValues = New Object() {}

                                        Case 2
                                            ' A missing external 2 is added from the E2 controls.
                                            nExternalsValues(1) = lNetId
                                            nExternalsValues(2) = iExternal
                                            nExternalsValues(3) = cboE2Setting0.Text
                                            nExternalsValues(4) = cboE2Setting1.Text
                                            nExternalsValues(5) = cboE2Setting2.Text
                                            nExternalsValues(6) = cboE2Setting3.Text
                                            nExternalsValues(7) = cboE2Setting4.Text
                                            nExternalsValues(8) = cboE2Setting5.Text
                                            nExternalsValues(9) = txtE2Text0.Text
                                            nExternalsValues(10) = txtE2Text1.Text
                                            nExternalsValues(11) = txtE2Text2.Text
                                            nExternalsValues(12) = txtE2Text3.Text
                                            nExternalsValues(13) = txtE2Text4.Text
                                            nExternalsValues(14) = txtE2Text5.Text
                                            nExternalsValues(15) = chkE2Boolean0.Checked
                                            nExternalsValues(16) = chkE2Boolean1.Checked
                                            nExternalsValues(17) = chkE2Boolean2.Checked
                                            nExternalsValues(18) = chkE2Boolean3.Checked
                                            nExternalsValues(19) = chkE2Boolean4.Checked
                                            nExternalsValues(20) = chkE2Boolean5.Checked

                                            If previousExternals.AddDataRow(nExternalsValues, iNewId) = False Then
                                                Call DisplayMessage("Error Adding External", MsgBoxStyle.OkOnly, "Add Component", True)
                                            End If

                                            For iCol = 0 To iColumnCount - 1
                                                nExternalsValues(iCol) = Nothing
                                            Next
                                            nExternalsValues = New Object() {}

                                        Case 3
                                            ' A missing external 3 is added from the E3 controls.
                                            nExternalsValues(1) = lNetId
                                            nExternalsValues(2) = iExternal
                                            nExternalsValues(3) = cboE3Setting0.Text
                                            nExternalsValues(4) = cboE3Setting1.Text
                                            nExternalsValues(5) = cboE3Setting2.Text
                                            nExternalsValues(6) = cboE3Setting3.Text
                                            nExternalsValues(7) = cboE3Setting4.Text
                                            nExternalsValues(8) = cboE3Setting5.Text
                                            nExternalsValues(9) = txtE3Text0.Text
                                            nExternalsValues(10) = txtE3Text1.Text
                                            nExternalsValues(11) = txtE3Text2.Text
                                            nExternalsValues(12) = txtE3Text3.Text
                                            nExternalsValues(13) = txtE3Text4.Text
                                            nExternalsValues(14) = txtE3Text5.Text
                                            nExternalsValues(15) = chkE3Boolean0.Checked
                                            nExternalsValues(16) = chkE3Boolean1.Checked
                                            nExternalsValues(17) = chkE3Boolean2.Checked
                                            nExternalsValues(18) = chkE3Boolean3.Checked
                                            nExternalsValues(19) = chkE3Boolean4.Checked
                                            nExternalsValues(20) = chkE3Boolean5.Checked

                                            If previousExternals.AddDataRow(nExternalsValues, iNewId) = False Then
                                                Call DisplayMessage("Error Adding External", MsgBoxStyle.OkOnly, "Add Component", True)
                                            End If

                                            For iCol = 0 To iColumnCount - 1
                                                nExternalsValues(iCol) = Nothing
                                            Next
                                            nExternalsValues = New Object() {}
                                        Case 4
                                            ' A missing external 4 is added from the E4 controls.
                                            nExternalsValues(1) = lNetId
                                            nExternalsValues(2) = iExternal
                                            nExternalsValues(3) = cboE4Setting0.Text
                                            nExternalsValues(4) = cboE4Setting1.Text
                                            nExternalsValues(5) = cboE4Setting2.Text
                                            nExternalsValues(6) = cboE4Setting3.Text
                                            nExternalsValues(7) = cboE4Setting4.Text
                                            nExternalsValues(8) = cboE4Setting5.Text
                                            nExternalsValues(9) = txtE4Text0.Text
                                            nExternalsValues(10) = txtE4Text1.Text
                                            nExternalsValues(11) = txtE4Text2.Text
                                            nExternalsValues(12) = txtE4Text3.Text
                                            nExternalsValues(13) = txtE4Text4.Text
                                            nExternalsValues(14) = txtE4Text5.Text
                                            nExternalsValues(15) = chkE4Boolean0.Checked
                                            nExternalsValues(16) = chkE4Boolean1.Checked
                                            nExternalsValues(17) = chkE4Boolean2.Checked
                                            nExternalsValues(18) = chkE4Boolean3.Checked
                                            nExternalsValues(19) = chkE4Boolean4.Checked
                                            nExternalsValues(20) = chkE4Boolean5.Checked

                                            If previousExternals.AddDataRow(nExternalsValues, iNewId) = False Then
                                                Call DisplayMessage("Error Adding External", MsgBoxStyle.OkOnly, "Add Component", True)
                                            End If

                                            For iCol = 0 To iColumnCount - 1
                                                nExternalsValues(iCol) = Nothing
                                            Next
                                            nExternalsValues = New Object() {}
                                    End Select
                                End If
                            Next
                        End If
                    End If
                End If
            End If
            ' Close the externals table.
            If Not previousExternals Is Nothing Then previousExternals.Dispose(True, False)

            ' Returns the component id. The browse handlers raise NetDataChanged with it when the
            ' net was just created.
            Return lNetId
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
        ' Reached only after an exception, so callers get 0 as the id.
        Return 0
    End Function

#Region " Browse Code "
    ''' <summary>
    ''' Moves to the previous step in g_Component's rows. The current form is first saved through
    ''' AddNet so unsaved edits are not lost when another row is loaded.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Navigation, and the save it triggers, go ahead only when IsOrderNumber returns True.
            If Not IsOrderNumber() Then Return

            Me.Cursor = Cursors.WaitCursor

            ' We must add the net first if it hasn't been saved
            Dim lRNetId As Long = AddNet()
            ' The first save of a new net raises NetDataChanged with True and the new id. After
            ' that the dialog is in edit mode, so later AddNet calls update the row instead of
            ' inserting another.
            If m_forEdit = False Then RaiseEvent NetDataChanged(lRNetId, True)
            m_forEdit = True
            Me.Text = "Edit Net"

            ' get first row
            If m_Position <= 0 Then
                ' Already at the first row: the browse buttons are refreshed and GetNetData
                ' refills the form at the same position, and no NetDataChanged event is raised.
                Call AllowBrowse(m_Position)
                GetNetData()
                Me.Cursor = Cursors.Default
                Return
            Else
                ' get previous row
                m_Position -= 1
                ' The button state is recomputed for the new position before GetNetData refills
                ' the form from it.
                Call AllowBrowse(m_Position)
                GetNetData()
                ' Reports the id of the net now shown. False marks it as an existing net, not a
                ' newly added one.
                RaiseEvent NetDataChanged(ConvertToInteger(txtCompNetId.Text), False)
            End If
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of btnPrevious_Click: saves through AddNet, then moves one row forward unless the
    ''' current row is already the last.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim iNumberOfRows As Long
        Try
            If Not IsOrderNumber() Then Return

            Me.Cursor = Cursors.WaitCursor

            ' We must add the net first if it hasn't been saved
            Dim lRNetId As Long = AddNet()
            If m_forEdit = False Then RaiseEvent NetDataChanged(lRNetId, True)
            m_forEdit = True
            Me.Text = "Edit Net"

            ' get last row
            g_Component.GetRowCount(iNumberOfRows)
            ' Positions are zero-based. Example: with 5 rows they run 0 to 4, so at position 4
            ' this branch reloads row 4 instead of moving past the end.
            If m_Position >= iNumberOfRows - 1 Then
                Call AllowBrowse(m_Position)
                GetNetData()
                Me.Cursor = Cursors.Default
                Return
            Else
                ' get next row
                m_Position += 1
                Call AllowBrowse(m_Position)
                GetNetData()
                ' As in btnPrevious_Click, listeners learn which existing net is now shown.
                RaiseEvent NetDataChanged(ConvertToInteger(txtCompNetId.Text), False)
            End If
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works out from position p and the current row count whether moving back and moving forward
    ''' are possible, and passes them to SetBrowseButtons as (back, forward). Example with 5 rows: p
    ''' 0 gives (False, True), p 2 gives (True, True) and p 4 gives (True, False).
    ''' </summary>
    Private Sub AllowBrowse(ByVal p As Integer)
        Dim iNumberOfRows As Long
        Try
            g_Component.GetRowCount(iNumberOfRows)
            ' only one row
            If p = iNumberOfRows - 1 And p = 0 Then
                Call SetBrowseButtons(False, False)
            Else
                If p = 0 Then
                    ' the first row
                    Call SetBrowseButtons(False, True)
                Else
                    ' Any p that is neither 0 nor the last index allows both directions.
                    If p = iNumberOfRows - 1 Then
                        ' the last row
                        Call SetBrowseButtons(True, False)
                    Else
                        Call SetBrowseButtons(True, True)
                    End If
                End If
            End If
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    Private Sub SetBrowseButtons(ByVal f1 As Boolean, ByVal f2 As Boolean)
    End Sub

#End Region

#Region " Buttons and combo box code "

    ''' <summary>
    ''' Deletes the current component after a Yes/No confirmation. If rows remain, a neighbouring
    ''' row is shown; if none remain, the dialog closes.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim iNumberOfRows As Long
            Dim strDeleteNet As String
            Me.Cursor = Cursors.WaitCursor

            strDeleteNet = "The selected Net and all of its data will be deleted. Are you sure?"
            ' Delete the current net
            If MsgBoxResult.Yes = DisplayMessage(strDeleteNet, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Delete Net", False) Then

                ' The row deleted is the one g_Component currently points at, which is not read
                ' from the form fields.
                g_Component.DeleteDataRow(g_Component.GetId)

                g_Component.GetRowCount(iNumberOfRows)
                ' An empty table raises NetDataChanged with -1 to signal that no net remains, then
                ' closes the dialog.
                If iNumberOfRows = 0 Then
                    RaiseEvent NetDataChanged(-1, False)
                    Me.Close()
                Else
                    ' Keeps the position inside the shrunken table. Example: 3 rows at position 2
                    ' leave 2 rows; 2 is greater than 1, so the position moves to 1. Deleting at
                    ' position 0 keeps 0, which then shows the row that moved up.
                    If m_Position > iNumberOfRows - 1 Then
                        m_Position -= 1
                    End If
                    Call AllowBrowse(m_Position)
                    GetNetData()
                    RaiseEvent NetDataChanged(ConvertToInteger(txtCompNetId.Text), False)
                End If
            End If
        Catch ex As Exception
            Call DisplayException(ex)
        Finally
            ' Restores the cursor on every path, including a No answer, the close path and
            ' exceptions.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnDelSig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelSig.Click
        ' Runs without a confirmation prompt. EnableButtons enables this button only in edit mode
        ' with a name entered.
        g_Dorrovel.DeleteSignatures(True, -1)
    End Sub

    Private Sub cboNumberOfPins_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboNumberOfPins.SelectedIndexChanged
        ' Every change of the pin-count selection hands over to SetTopBottomPin.
        Call SetTopBottomPin()
    End Sub

    ''' <summary>
    ''' OK needs a non-empty name. Signature deletion and the buttons dialog also need edit mode,
    ''' since they act on the stored component and not on the unsaved form.
    ''' </summary>
    Private Sub EnableButtons()
        Dim f1 As Boolean = False

        ' Only an empty string counts as no name, so a name made of spaces still enables the
        ' buttons.
        If txtName.Text <> "" Then f1 = True

        btnOK.Enabled = f1
        btnDelSig.Enabled = m_forEdit And f1
        btnButtons.Enabled = m_forEdit And f1

    End Sub

    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        ' Re-evaluates the button state on each keystroke in the name box.
        Call EnableButtons()
    End Sub

    Private Sub btnButtons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnButtons.Click
        ' Opens modally for the component id g_Component currently holds, and returns only when
        ' that dialog closes.
        Dim frmButtons As New FormButtons("Component", ConvertToInteger(g_Component.GetId))
        frmButtons.ShowDialog()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click

        Try
            ' The help file path is built from the application's startup folder and g_HelpFile,
            ' and the file opens at a fixed topic id. A failure to open it is shown through
            ' DisplayException.
            Help.ShowHelp(Me, Application.StartupPath & "/" & g_HelpFile, HelpNavigator.TopicId, "2370")
        Catch ex As Exception
            Call DisplayException(ex)
        End Try

    End Sub

#End Region


End Class
