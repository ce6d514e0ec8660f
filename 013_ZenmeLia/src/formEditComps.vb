''' <summary>
''' Lets the user copy settings from the current component or net onto many others, and shift or
''' reset their probe pin positions. The Shown event loads every component and net of the current
''' sequence into a multi-select list, keeping the CompNetId in the fifth column. Every later update
''' finds its target rows by that column. The Process button first runs ProcessComponents, which
''' copies component fields, turns top and bottom pins into All, and copies instructions. Only if
''' that returns True does ProcessPins run, which offsets pins by package style and then copies pin
''' 1 positions or down depths. The dtCompNets table is shared between loading and closing.
''' </summary>
Public Class formEditComps
    ' Components or nets can be edited

    Private dtCompNets As DataTable
    ''' <summary>
    ''' Frees what FillList built when the dialog closes, whether it closes through the Close button
    ''' or the window frame.
    ''' </summary>
    Private Sub formEditComps_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' ListView.Clear removes the columns as well as the items, so the headers FillList
            ' added do not survive the form.
            lvCompNets.Clear()
            ' dtCompNets is only assigned in FillList, which runs from Shown, so it can still be
            ' Nothing if the form closes before that.
            If Not (dtCompNets Is Nothing) Then
                dtCompNets.Clear()
                dtCompNets.Dispose()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enables only the options that apply to the kind of sequence that is open, so a user cannot
    ''' ask for component-only or net-only changes that do not fit it.
    ''' </summary>
    Private Sub formEditComps_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Disable certain controls if Sequence is not a component sequence.
        Try
            ' The All Pins option rewrites the top and bottom pin values of nets, so it is turned
            ' off for a component sequence.
            If (g_Dorrovel.IsComponentSequence = True) Then
                chkAllPins.Enabled = False
            Else

                ' For a net sequence, the component-only fields (Z up, pin spacing, type) and the
                ' pin offset inputs are disabled, which also keeps ProcessPins from getting a
                ' non-zero offset there.
                chkCompZUp.Enabled = False
                chkPinSpacing.Enabled = False
                chkType.Enabled = False
                txtXYOffset.Enabled = False
                cbStyle.Enabled = False
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the Components table for the current sequence, one row per component
    ''' or net, and shows the current component's name above it. It is called once the form is shown
    ''' and again after a successful Process, so the list reflects the edited values.
    ''' </summary>
    Private Sub FillList()

        Dim dr As DataRow
        Dim lvi As ListViewItem
        Dim item(4) As String
        Dim sqlCompNets As String

        Try
            ' Me.Update and lblStatus.Update force a repaint now, so the status text shows while
            ' the load runs on the UI thread without returning to the message loop.
            lblStatus.Text = "Loading component/net list...."
            Me.Update()
            lblStatus.Update()
            ' The current component is the source of every value that ProcessComponents and
            ' ProcessPins copy; the text box only shows its name.
            txtCurrentComponent.Text = g_Component.GetName()
            ' Both the items and the columns are cleared here; the columns are added again below
            ' each time this method runs.
            lvCompNets.Clear()
            ' Load a list of this sequence's components and nets for the listview
            sqlCompNets = "SELECT Name, Type, NumberOfPins, PartNumber, CompNetId FROM Components WHERE SeqId = " & g_Sequence.GetId
            ' A new table replaces any earlier one on each call; the earlier table is not disposed
            ' here.
            dtCompNets = New DataTable
            g_Component.ExecuteQuery(sqlCompNets, dtCompNets)

            ' The columns are added only when the query gave a table, so a failed query leaves an
            ' empty list and no headers.
            If Not (dtCompNets Is Nothing) AndAlso Not (dtCompNets.Rows Is Nothing) Then
                ' The five columns follow the order of the SELECT: Name, Type, NumberOfPins,
                ' PartNumber, CompNetId. The update code in this class reads the id through
                ' SubItems(4), so that column must stay last and hold CompNetId.
                lvCompNets.Columns.Add("Name", 100, HorizontalAlignment.Left)
                lvCompNets.Columns.Add("Type", 80, HorizontalAlignment.Left)
                lvCompNets.Columns.Add("Pins", 35, HorizontalAlignment.Right)
                lvCompNets.Columns.Add("PartNumber", 100, HorizontalAlignment.Left)
                lvCompNets.Columns.Add("Id", 60, HorizontalAlignment.Right)

                ' Each row's status text is repainted so a long list shows progress. Every field
                ' goes through ConvertToString because the ListViewItem constructor takes an array
                ' of strings.
                For Each dr In dtCompNets.Rows
                    lblStatus.Text = "Loading " & ConvertToString(dr(0))
                    lblStatus.Update()
                    item(0) = ConvertToString(dr(0))
                    item(1) = ConvertToString(dr(1))
                    item(2) = ConvertToString(dr(2))
                    item(3) = ConvertToString(dr(3))
                    ' This subitem is the key that every UPDATE, pin query and instruction lookup
                    ' in this class uses for the selected rows.
                    item(4) = ConvertToString(dr(4))
                    lvi = New ListViewItem(item)
                    lvCompNets.Items.Add(lvi)
                Next
                lvCompNets.Update()
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

        ' The status is cleared after the Try so it is reset even when the load throws.
        lblStatus.Text = ""
        lblStatus.Update()
    End Sub


    ''' <summary>
    ''' Runs the component step and then the pin step on the selected list rows and reports a single
    ''' overall result. The list is refilled only on success.
    ''' </summary>
    Private Sub btnProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcess.Click
        Try
            ' AndAlso means ProcessPins never runs when ProcessComponents returns False.
            ' ProcessComponents only returns False after an exception or a failed UPDATE, so a
            ' declined prompt still lets the pin step run.
            If (ProcessComponents() AndAlso ProcessPins()) Then
                FillList()
                MsgBox("Process completed successfully", MsgBoxStyle.OkOnly, "Component Group Edit")
                ' Exit Sub skips the error box below; any other path, a False result or a caught
                ' exception, falls through to it.
                Exit Sub
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' Reached both when a step returns False and after DisplayException has already shown an
        ' exception, so an exception gives two messages.
        MsgBox("Process had ERRORS!", MsgBoxStyle.OkOnly, "Component Group Edit")
    End Sub

    ''' <summary>
    ''' Copies the checked fields of the current component row into every selected component or net
    ''' with one UPDATE per row. It then, on separate confirmations, sets nonzero top and bottom
    ''' pins to All and copies the current component's first instruction. The SET clause is built in
    ''' msg, and currentFieldMsg collects readable field names for the prompt. For example, with Z
    ''' Up and Pause checked, msg becomes "Z = 1.5, Pause = 0" when the current row holds 1.5 and 0.
    ''' Returns True unless an exception is thrown or an UPDATE fails.
    ''' </summary>
    Private Function ProcessComponents() As Boolean

        Dim resultMsgBox As Integer
        Dim updateComponents, selectedAllPins, updateInstructions As Boolean
        Dim drCurrentComponent As DataRow = Nothing
        Dim sql, msg, currentField, currentFieldMsg As String
        Dim dtComponentInstruction As DataTable
        Dim lvi As ListViewItem
        ' Reused for two different row arrays: a component row in the All Pins step, and an
        ' instruction row when a missing instruction is added.
        Dim values() As Object = Nothing

        Try
            updateComponents = False
            updateInstructions = False

            msg = ""
            currentFieldMsg = ""

            ' With nothing selected the method skips all work and still returns True, so
            ' ProcessPins runs and then also finds nothing selected.
            If (lvCompNets.SelectedItems.Count > 0) Then

                ' Every copied value below comes from this one row of the component that is
                ' current in the main program, not from the list selection.
                g_Component.GetCurrentDataRow(drCurrentComponent)

                ' Determine which components/nets need to be updated.
                If (chkCompZUp.CheckState = CheckState.Checked) Then
                    ' Each checked box sets updateComponents and adds one assignment to msg, with
                    ' a comma before it once msg is not empty. The UPDATE is then built from msg
                    ' alone, so no UPDATE is sent when no field box is checked.
                    updateComponents = True
                    If (msg <> "") Then
                        msg = msg & ", "
                    End If
                    ' Numeric fields such as Z, Pause, PinSpacing and Test are written as bare
                    ' text of the value, with no quotes.
                    currentField = "Z = " & ConvertToString(drCurrentComponent.Item("Z"))
                    msg = msg & currentField
                    If (currentFieldMsg <> "") Then
                        currentFieldMsg = currentFieldMsg & ", "
                    End If
                    currentFieldMsg = currentFieldMsg & "Z Up"
                End If

                If (chkConnectionType.CheckState = CheckState.Checked) Then
                    updateComponents = True
                    If (msg <> "") Then
                        msg = msg & ", "
                    End If
                    ' Text fields are wrapped in single quotes, and any single quote inside the
                    ' value is doubled so the string literal stays closed. For example, a value of
                    ' A'B is written as 'A''B'.
                    currentField = "ConnectionType = '" & Replace(ConvertToString(drCurrentComponent.Item("ConnectionType")), "'", "''") & "'"
                    msg = msg & currentField
                    If (currentFieldMsg <> "") Then
                        currentFieldMsg = currentFieldMsg & ", "
                    End If
                    currentFieldMsg = currentFieldMsg & "Connection Type"
                End If

                If (chkCorrectionSteps.CheckState = CheckState.Checked) Then
                    updateComponents = True
                    If (msg <> "") Then
                        msg = msg & ", "
                    End If
                    currentField = "CorrectionSteps = '" & Replace(ConvertToString(drCurrentComponent.Item("CorrectionSteps")), "'", "''") & "'"
                    msg = msg & currentField
                    If (currentFieldMsg <> "") Then
                        currentFieldMsg = currentFieldMsg & ", "
                    End If
                    currentFieldMsg = currentFieldMsg & "Correction Steps"
                End If

                ' Instructions are kept in another table and are not part of the SET clause, so
                ' this box only sets a flag for the separate step further down.
                If (chkInstructions.CheckState = CheckState.Checked) Then
                    updateInstructions = True
                End If

                If (chkOpenCheck.CheckState = CheckState.Checked) Then
                    updateComponents = True
                    If (msg <> "") Then
                        msg = msg & ", "
                    End If
                    currentField = "OpenCheckType = '" & Replace(ConvertToString(drCurrentComponent.Item("OpenCheckType")), "'", "''") & "'"
                    msg = msg & currentField
                    If (currentFieldMsg <> "") Then
                        currentFieldMsg = currentFieldMsg & ", "
                    End If
                    currentFieldMsg = currentFieldMsg & "Open Check"
                End If

                If (chkOpenCheckDepth.CheckState = CheckState.Checked) Then
                    updateComponents = True
                    If (msg <> "") Then
                        msg = msg & ", "
                    End If
                    currentField = "OpenReCheckDepth = '" & Replace(ConvertToString(drCurrentComponent.Item("OpenReCheckDepth")), "'", "''") & "'"
                    msg = msg & currentField
                    If (currentFieldMsg <> "") Then
                        currentFieldMsg = currentFieldMsg & ", "
                    End If
                    currentFieldMsg = currentFieldMsg & "Open Recheck Depth"
                End If

                If (chkPause.CheckState = CheckState.Checked) Then
                    updateComponents = True
                    If (msg <> "") Then
                        msg = msg & ", "
                    End If
                    ' Like Z, Pause is inserted unquoted, so its text form must already be valid
                    ' SQL for that column.
                    currentField = "Pause = " & ConvertToString(drCurrentComponent.Item("Pause"))
                    msg = msg & currentField
                    If (currentFieldMsg <> "") Then
                        currentFieldMsg = currentFieldMsg & ", "
                    End If
                    currentFieldMsg = currentFieldMsg & "Pause"
                End If

                If (chkPinSpacing.CheckState = CheckState.Checked) Then
                    updateComponents = True
                    If (msg <> "") Then
                        msg = msg & ", "
                    End If
                    currentField = "PinSpacing = " & ConvertToString(drCurrentComponent.Item("PinSpacing"))
                    msg = msg & currentField
                    If (currentFieldMsg <> "") Then
                        currentFieldMsg = currentFieldMsg & ", "
                    End If
                    currentFieldMsg = currentFieldMsg & "Pin Spacing"
                End If

                If (chkTest.CheckState = CheckState.Checked) Then
                    updateComponents = True
                    If (msg <> "") Then
                        msg = msg & ", "
                    End If
                    currentField = "Test = " & ConvertToString(drCurrentComponent.Item("Test"))
                    msg = msg & currentField
                    If (currentFieldMsg <> "") Then
                        currentFieldMsg = currentFieldMsg & ", "
                    End If
                    currentFieldMsg = currentFieldMsg & "Test"
                End If

                If (chkType.CheckState = CheckState.Checked) Then
                    updateComponents = True
                    If (msg <> "") Then
                        msg = msg & ", "
                    End If
                    currentField = "Type = '" & Replace(ConvertToString(drCurrentComponent.Item("Type")), "'", "''") & "'"
                    msg = msg & currentField
                    If (currentFieldMsg <> "") Then
                        currentFieldMsg = currentFieldMsg & ", "
                    End If
                    currentFieldMsg = currentFieldMsg & "Type"
                End If

                ' One Yes/No prompt covers every selected row. Answering No skips the UPDATEs but
                ' leaves the later All Pins and Instructions steps to run.
                If (updateComponents = True) Then
                    currentFieldMsg = "Are you sure you want update the selected component/net(s) " & currentFieldMsg & " with the values from the current component?"
                    resultMsgBox = MsgBox(currentFieldMsg, MsgBoxStyle.YesNo, "Component Group Edit")
                    If (resultMsgBox = MsgBoxResult.Yes) Then
                        For Each lvi In lvCompNets.SelectedItems
                            ' Each selected row gets the same SET clause; only the CompNetId taken
                            ' from the fifth list column changes.
                            sql = "UPDATE Components SET " & msg & " WHERE CompNetId = " & lvi.SubItems(4).Text
                            ' The loop stops at the first failed UPDATE, so the rows after it keep
                            ' their old values, and the method returns False.
                            If Not (g_Component.ExecuteNonQuery(sql, False)) Then
                                Return False
                            End If
                        Next
                    End If
                End If

                ' Handles the All Pins box, which Load only enables for a net sequence. It works
                ' on the raw row array of each selected row rather than on SQL text.
                If (chkAllPins.CheckState = CheckState.Checked) Then
                    currentFieldMsg = "Are you sure you want update the selected net(s) setting Top and Bottom Pin > 0 to 'All Pins'?"
                    resultMsgBox = MsgBox(currentFieldMsg, MsgBoxStyle.YesNo, "Net Group Edit")
                    If (resultMsgBox = MsgBoxResult.Yes) Then
                        For Each lvi In lvCompNets.SelectedItems
                            selectedAllPins = False
                            ' Fills values with the row array for this CompNetId; if that fails,
                            ' the remaining selected rows are skipped.
                            If Not (g_Component.GetDataRowArray(lvi.SubItems(4).Text, values)) Then
                                Exit For
                            Else
                                ' Positions 26 and 27 of the row array are each set to All unless
                                ' their text is exactly 0. For example, 3 and 0 become All and 0;
                                ' a value that is already All is written as All again.
                                If (ConvertToString(values(26)) <> "0") Then
                                    values(26) = "All"
                                    selectedAllPins = True
                                End If
                                If (ConvertToString(values(27)) <> "0") Then
                                    values(27) = "All"
                                    selectedAllPins = True
                                End If
                                ' The row is written back only when at least one of the two
                                ' positions was changed, so a row with both values at 0 is not
                                ' touched.
                                If (selectedAllPins = True) Then
                                    g_Component.UpdateDataRow(lvi.SubItems(4).Text, values)
                                End If
                            End If
                        Next
                    End If
                End If

                ' Copies the current component's first instruction row to each selected component.
                ' Where a target already has instructions, only position 2 of its first row is
                ' replaced. Where it has none, a new row is added.
                If (updateInstructions = True) Then
                    msg = "Are you sure you want to update the selected component(s) Instructions with the instructions from the current component?"
                    resultMsgBox = MsgBox(msg, MsgBoxStyle.YesNo, "Component Group Edit")
                    If (resultMsgBox = MsgBoxResult.Yes) Then
                        ' ClsBase is built here for the ComponentInstructions table, keyed by
                        ' InstId, and is disposed at the end of this block.
                        Dim g_ComponentInstruction As New ClsBase(gDatabaseObject, "ComponentInstructions", "InstId")
                        Try
                        ' The source instructions are read once, before the loop. If the current
                        ' component has none, no selected component is changed.
                        sql = "SELECT * FROM ComponentInstructions WHERE CompNetId = " & ConvertToString(drCurrentComponent.Item("CompNetId"))
                        dtComponentInstruction = New DataTable
                        g_ComponentInstruction.ExecuteQuery(sql, dtComponentInstruction)
                        If Not (dtComponentInstruction Is Nothing) Then
                            ' Only Rows(0) of the source table is used below, so any later
                            ' instruction rows of the current component are not copied.
                            If Not (dtComponentInstruction.Rows Is Nothing) AndAlso (dtComponentInstruction.Rows.Count > 0) Then
                                For Each lvi In lvCompNets.SelectedItems
                                    ' updateComponents is reused here as a per-row flag meaning an
                                    ' existing instruction was updated. It is reset for each
                                    ' selected row and decides whether a new row must be added.
                                    updateComponents = False
                                    sql = "SELECT * FROM ComponentInstructions WHERE CompNetId = " & lvi.SubItems(4).Text
                                    Dim dtInstructions As New DataTable
                                    g_ComponentInstruction.ExecuteQuery(sql, dtInstructions)
                                    If Not (dtInstructions Is Nothing) Then
                                        If Not (dtInstructions.Rows Is Nothing) AndAlso (dtInstructions.Rows.Count > 0) Then
                                            ' Update the existing instructions of the selected component.
                                            Dim compInstruction() As Object = Nothing
                                            ' The key of the target's first instruction row (its
                                            ' column 0) is used to fetch that row as an array, so
                                            ' only position 2 is replaced and the other fields are
                                            ' kept.
                                            g_ComponentInstruction.GetDataRowArray(ConvertToString(dtInstructions.Rows(0)(0)), compInstruction)
                                            ' Position 2 is taken from the source's first row. The
                                            ' same position is the one overwritten, so the two
                                            ' arrays are taken to share one column layout.
                                            compInstruction(2) = dtComponentInstruction.Rows(0)(2)
                                            g_ComponentInstruction.UpdateDataRow(ConvertToString(dtInstructions.Rows(0)(0)), compInstruction)
                                            updateComponents = True
                                        End If
                                        dtInstructions.Clear()
                                        dtInstructions.Dispose()
                                    End If
                                    ' Reached when the target had no instruction rows, or when its
                                    ' query gave no table; a copy of the source row is then added
                                    ' for it.
                                    If Not (updateComponents) Then
                                        values = dtComponentInstruction.Rows(0).ItemArray
                                        ' Position 0 holds the key, so it is cleared before
                                        ' AddDataRow and the new key is left to AddDataRow, which
                                        ' returns it through id.
                                        values(0) = Nothing
                                        ' Position 1 is pointed at the target CompNetId, so the
                                        ' added instruction belongs to the selected component and
                                        ' not to the source.
                                        values(1) = ConvertToInteger(lvi.SubItems(4).Text)
                                        Dim id As Integer
                                        g_ComponentInstruction.AddDataRow(values, id)
                                    End If
                                Next
                            End If
                            dtComponentInstruction.Clear()
                            dtComponentInstruction.Dispose()
                        End If

                        Finally
                            ' The instruction table object is disposed on every path, including
                            ' after an exception.
                            g_ComponentInstruction.Dispose(True, False)
                        End Try

                    End If
                End If
            End If
            ' Setting the function name returns True when the Try finishes; after a caught
            ' exception the default False is returned.
            ProcessComponents = True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Changes pin rows in the Pins table for each selected component in two independent parts.
    ''' First, the style in cbStyle moves probe positions outward or apart by the Distance text box
    ''' value. Then pin 1 of the current component supplies XY positions (Z1 or Z2 radio button) and
    ''' down depths (Z Down box) that are copied to every pin of each selected component. Each part
    ''' asks for its own confirmation, and rows are changed through item arrays written back with
    ''' g_Pin.UpdateDataRow. Returns False on an unknown style or a failed write in styles 1 and 4,
    ''' otherwise True.
    ''' </summary>
    Private Function ProcessPins() As Boolean

        Dim z1x, z1y, z2x, z2y, z1z, z2z As Double
        Dim centerX, centerY As Double
        Dim offsetX, offsetY As Double
        Dim updatePins As Boolean
        Dim dr As DataRow
        Dim drCurrentComponent As DataRow = Nothing
        Dim offsetDistance As Double
        Dim sql As String
        Dim dt As DataTable
        Dim lvi As ListViewItem
        Dim values() As Object = Nothing
        ' Set only when pin 1 is read in the QFP style, and holds the side of the center that pin
        ' 1 lies on (1 to 4). It is then used for every pin that follows.
        Dim counter As Integer

        Try

            updatePins = False

            ' The distance is in the current unit of measure. Zero makes all four style offsets do
            ' nothing without asking.
            offsetDistance = ConvertToDouble(txtXYOffset.Text)

            ' With no selection both the offset styles and the pin 1 copies are skipped, and True
            ' is returned.
            If (lvCompNets.SelectedItems.Count > 0) Then
                ' The index follows the order of the cbStyle list in the designer: None, 2 Pin,
                ' SMD DIP, Square QFP, DH/DH2 1 Pin.
                Select Case cbStyle.SelectedIndex
                    ' None makes no offset change, but control still goes on to the pin 1 copy
                    ' steps below.
                    Case 0                      ' None
                    Case 1                      ' Two pin

                        ' Each pin is pushed away from the component center along whichever axis
                        ' it lies farther out on. A positive distance moves pins outward and a
                        ' negative one moves them inward.
                        If (offsetDistance <> 0) Then
                            If (MsgBox("Are you sure you want to offset the pin positions of the Signal Probe of the selected component of type " & cbStyle.Text & " with more than one pin?", MsgBoxStyle.YesNo, "Component Group Edit") = MsgBoxResult.Yes) Then
                                For Each lvi In lvCompNets.SelectedItems
                                    ' Get the data row so that the itemArray can be changed
                                    g_Component.GetDataRow(lvi.SubItems(4).Text, drCurrentComponent)
                                    ' The center of the selected component, returned through
                                    ' centerX and centerY, is the reference for deciding which way
                                    ' each pin moves.
                                    g_Dorrovel.GetComponentCenter(drCurrentComponent, centerX, centerY, True, False, 0.0, 0.0)
                                    sql = "SELECT * FROM Pins WHERE CompNetId = + " & ConvertToString(drCurrentComponent("CompNetId"))
                                    dt = New DataTable
                                    g_Pin.ExecuteQuery(sql, dt)
                                    If Not (dt Is Nothing) Then
                                        ' Components with only one pin are skipped, since a single
                                        ' pin gives no direction from the center to push along.
                                        If Not (dt.Rows Is Nothing) AndAlso (dt.Rows.Count > 1) Then
                                            For Each dr In dt.Rows
                                                values = dr.ItemArray
                                                ' The position pair at 15 and 16 is moved when the
                                                ' flag at position 23 is true or the prober has a
                                                ' single head; otherwise the pair at 18 and 19 is
                                                ' moved. Each pair is tested against its own Z1 or
                                                ' Z2 coordinates.
                                                If (ConvertToBoolean(values(23)) Or g_Dorrovel.IsTwoHeadProber = False) Then
                                                    ' The axis with the larger distance from the center
                                                    ' wins, and the sign follows the side of the center.
                                                    ' For example, center (10, 5), pin (12, 5.5),
                                                    ' distance 0.2: |2| > |0.5| and 12 > 10, so offsetX
                                                    ' = +0.2 and the X value becomes 12.2.
                                                    If (Math.Abs(ConvertToDouble(dr("Z1X")) - centerX) > Math.Abs(ConvertToDouble(dr("Z1Y")) - centerY)) Then
                                                        If (ConvertToDouble(dr("Z1X")) > centerX) Then
                                                            offsetX = offsetDistance
                                                            offsetY = 0
                                                        Else
                                                            offsetX = -offsetDistance
                                                            offsetY = 0
                                                        End If
                                                    Else
                                                        If (ConvertToDouble(dr("Z1Y")) > centerY) Then
                                                            offsetX = 0
                                                            offsetY = offsetDistance
                                                        Else
                                                            offsetX = 0
                                                            offsetY = -offsetDistance
                                                        End If
                                                    End If
                                                    ' The offset is added to the array value, while the
                                                    ' direction test above reads the row by column name,
                                                    ' so it is decided on the values before this change.
                                                    values(15) = ConvertToDouble(values(15)) + offsetX
                                                    values(16) = ConvertToDouble(values(16)) + offsetY
                                                Else
                                                    ' The same outward push as above, but using the Z2
                                                    ' coordinates, for a flagged pin on a two-head
                                                    ' prober.
                                                    If (Math.Abs(ConvertToDouble(dr("Z2X")) - centerX) > Math.Abs(ConvertToDouble(dr("Z2Y")) - centerY)) Then
                                                        If (ConvertToDouble(dr("Z2X")) > centerX) Then
                                                            offsetX = offsetDistance
                                                            offsetY = 0
                                                        Else
                                                            offsetX = -offsetDistance
                                                            offsetY = 0
                                                        End If
                                                    Else
                                                        If (ConvertToDouble(dr("Z2Y")) > centerY) Then
                                                            offsetX = 0
                                                            offsetY = offsetDistance
                                                        Else
                                                            offsetX = 0
                                                            offsetY = -offsetDistance
                                                        End If
                                                    End If
                                                    values(18) = ConvertToDouble(values(18)) + offsetX
                                                    values(19) = ConvertToDouble(values(19)) + offsetY
                                                End If
                                                ' A failed pin write stops the whole method at once
                                                ' with False, after the pins already written keep
                                                ' their new values, and btnProcess then reports
                                                ' errors.
                                                If Not (g_Pin.UpdateDataRow(ConvertToString(dr("PinId")), values)) Then
                                                    MsgBox("Pin Error")
                                                    Return False
                                                End If
                                            Next
                                        End If
                                        dt.Clear()
                                        dt.Dispose()
                                    End If
                                Next
                            End If
                        End If

                    ' For a two-row package, the direction is chosen from pin 1's corner, and the
                    ' rows are split by pin number: the first half moves one way and the second
                    ' half the opposite way.
                    Case 2                      ' SMD DIP
                        If (offsetDistance <> 0) Then
                            If (MsgBox("Are you sure you want to offset the pin positions of the Signal Probe of the selected component of type " & cbStyle.Text & "?", MsgBoxStyle.YesNo, "Component Group Edit") = MsgBoxResult.Yes) Then
                                For Each lvi In lvCompNets.SelectedItems
                                    ' Get the data row so that the itemArray can be changed
                                    g_Component.GetDataRow(lvi.SubItems(4).Text, drCurrentComponent)
                                    g_Dorrovel.GetComponentCenter(drCurrentComponent, centerX, centerY, True, False, 0.0, 0.0)
                                    ' ORDER BY PinNumber makes pin 1 come first, so offsetX and
                                    ' offsetY are set from it before the other pins use them. If
                                    ' there is no pin 1, the values left over from earlier are
                                    ' used.
                                    sql = "SELECT * FROM Pins WHERE CompNetId = + " & ConvertToString(drCurrentComponent("CompNetId")) & " ORDER BY PinNumber"
                                    dt = New DataTable
                                    g_Pin.ExecuteQuery(sql, dt)
                                    If Not (dt Is Nothing) Then
                                        If Not (dt.Rows Is Nothing) Then
                                            For Each dr In dt.Rows
                                                values = dr.ItemArray
                                                If (ConvertToBoolean(values(23)) Or g_Dorrovel.IsTwoHeadProber = False) Then
                                                    ' Pin 1's position relative to the center picks a
                                                    ' direction: above and right of the center gives +Y,
                                                    ' below and right gives +X, above and left gives -X,
                                                    ' and below and left gives -Y.
                                                    If (ConvertToInteger(dr("PinNumber")) = 1) Then
                                                        If (ConvertToDouble(dr("Z1X")) > centerX) Then
                                                            If (ConvertToDouble(dr("Z1Y")) > centerY) Then
                                                                offsetX = 0
                                                                offsetY = offsetDistance
                                                            Else
                                                                offsetX = offsetDistance
                                                                offsetY = 0
                                                            End If
                                                        Else
                                                            If (ConvertToDouble(dr("Z1Y")) > centerY) Then
                                                                offsetX = -offsetDistance
                                                                offsetY = 0
                                                            Else
                                                                offsetX = 0
                                                                offsetY = -offsetDistance
                                                            End If

                                                        End If
                                                    End If
                                                    ' The split uses floating-point division of the
                                                    ' component's NumberOfPins. For example, with 8 pins
                                                    ' and pin 1 below and right of the center, pins 1 to
                                                    ' 4 get +X and pins 5 to 8 (5 > 4.0) get -X, which
                                                    ' moves the two rows apart along X.
                                                    If (ConvertToInteger(dr("PinNumber")) > ConvertToInteger(drCurrentComponent("NumberOfPins")) / 2) Then
                                                        values(15) = ConvertToDouble(values(15)) - offsetX
                                                        values(16) = ConvertToDouble(values(16)) - offsetY
                                                    Else
                                                        values(15) = ConvertToDouble(values(15)) + offsetX
                                                        values(16) = ConvertToDouble(values(16)) + offsetY
                                                    End If
                                                Else
                                                    If (ConvertToInteger(dr("PinNumber")) = 1) Then
                                                        If (ConvertToDouble(dr("Z2X")) > centerX) Then
                                                            If (ConvertToDouble(dr("Z2Y")) > centerY) Then
                                                                offsetX = 0
                                                                offsetY = offsetDistance
                                                            Else
                                                                offsetX = offsetDistance
                                                                offsetY = 0
                                                            End If
                                                        Else
                                                            If (ConvertToDouble(dr("Z2Y")) > centerY) Then
                                                                offsetX = -offsetDistance
                                                                offsetY = 0
                                                            Else
                                                                offsetX = 0
                                                                offsetY = -offsetDistance
                                                            End If

                                                        End If
                                                    End If
                                                    If (ConvertToInteger(dr("PinNumber")) > ConvertToInteger(drCurrentComponent("NumberOfPins")) / 2) Then
                                                        values(18) = ConvertToDouble(values(18)) - offsetX
                                                        values(19) = ConvertToDouble(values(19)) - offsetY
                                                    Else
                                                        values(18) = ConvertToDouble(values(18)) + offsetX
                                                        values(19) = ConvertToDouble(values(19)) + offsetY
                                                    End If
                                                End If
                                                ' Every pin of the component is written back,
                                                ' including ones whose offset ended up as zero.
                                                g_Pin.UpdateDataRow(ConvertToString(dr("PinId")), values)
                                            Next
                                        End If
                                        dt.Clear()
                                        dt.Dispose()
                                    End If
                                Next
                            End If
                        End If

                    ' For a square four-sided package, pin 1's corner sets counter, and the pins
                    ' are split into four quarters by pin number. Each quarter is moved by a fixed
                    ' direction for that counter value, so each side is pushed along its own axis.
                    Case 3                      ' QFP
                        If (offsetDistance <> 0) Then
                            If (MsgBox("Are you sure you want to offset the pin positions of the Signal Probe of the selected component of type " & cbStyle.Text & "?", MsgBoxStyle.YesNo, "Component Group Edit") = MsgBoxResult.Yes) Then
                                For Each lvi In lvCompNets.SelectedItems
                                    ' Get the data row so that the itemArray can be changed
                                    g_Component.GetDataRow(lvi.SubItems(4).Text, drCurrentComponent)
                                    g_Dorrovel.GetComponentCenter(drCurrentComponent, centerX, centerY, True, False, 0.0, 0.0)
                                    sql = "SELECT * FROM Pins WHERE CompNetId = + " & ConvertToString(drCurrentComponent("CompNetId")) & " ORDER BY PinNumber"
                                    dt = New DataTable
                                    g_Pin.ExecuteQuery(sql, dt)
                                    If Not (dt Is Nothing) Then
                                        If Not (dt.Rows Is Nothing) Then
                                            For Each dr In dt.Rows
                                                values = dr.ItemArray
                                                If (ConvertToBoolean(values(23)) Or g_Dorrovel.IsTwoHeadProber = False) Then
                                                    ' The same corner test as the SMD DIP style, kept in
                                                    ' counter as 1 to 4. Only counter is used below;
                                                    ' offsetX and offsetY are set but not read in this
                                                    ' style.
                                                    If (ConvertToInteger(dr("PinNumber")) = 1) Then
                                                        If (ConvertToDouble(dr("Z1X")) > centerX) Then
                                                            If (ConvertToDouble(dr("Z1Y")) > centerY) Then
                                                                counter = 1
                                                                offsetX = 0
                                                                offsetY = offsetDistance
                                                            Else
                                                                counter = 2
                                                                offsetX = offsetDistance
                                                                offsetY = 0
                                                            End If
                                                        Else
                                                            If (ConvertToDouble(dr("Z1Y")) > centerY) Then
                                                                counter = 3
                                                                offsetX = -offsetDistance
                                                                offsetY = 0
                                                            Else
                                                                counter = 4
                                                                offsetX = 0
                                                                offsetY = -offsetDistance
                                                            End If
                                                        End If
                                                    End If
                                                    ' The quarter limits are NumberOfPins / 4,
                                                    ' NumberOfPins / 2 and CInt(NumberOfPins /
                                                    ' 1.3333333). For 32 pins these are 8, 16 and
                                                    ' CInt(24.0000006) = 24, so pins 1 to 8, 9 to 16, 17
                                                    ' to 24 and 25 to 32 fall into the four branches.
                                                    If (ConvertToInteger(dr("PinNumber")) <= ConvertToInteger(drCurrentComponent("NumberOfPins")) / 4) Then
                                                        Select Case counter
                                                            Case 1
                                                                values(15) = ConvertToDouble(values(15)) + 0
                                                                values(16) = ConvertToDouble(values(16)) + offsetDistance
                                                            Case 2
                                                                values(15) = ConvertToDouble(values(15)) + +offsetDistance
                                                                values(16) = ConvertToDouble(values(16)) + 0
                                                            Case 3
                                                                values(15) = ConvertToDouble(values(15)) + -offsetDistance
                                                                values(16) = ConvertToDouble(values(16)) + 0
                                                            Case 4
                                                                values(15) = ConvertToDouble(values(15)) + 0
                                                                values(16) = ConvertToDouble(values(16)) + -offsetDistance
                                                        End Select
                                                    ElseIf (ConvertToInteger(dr("PinNumber")) <= ConvertToInteger(drCurrentComponent("NumberOfPins")) / 2) Then ' Second quadrant
                                                        ' Second quarter: for each counter value the
                                                        ' direction is turned one step from the first
                                                        ' quarter. For example, counter 1 moves the first
                                                        ' quarter +Y and this quarter -X.
                                                        Select Case counter
                                                            Case 1
                                                                values(15) = ConvertToDouble(values(15)) + -offsetDistance
                                                                values(16) = ConvertToDouble(values(16)) + 0
                                                            Case 2
                                                                values(15) = ConvertToDouble(values(15)) + 0
                                                                values(16) = ConvertToDouble(values(16)) + offsetDistance
                                                            Case 3
                                                                values(15) = ConvertToDouble(values(15)) + 0
                                                                values(16) = ConvertToDouble(values(16)) + -offsetDistance
                                                            Case 4
                                                                values(15) = ConvertToDouble(values(15)) + offsetDistance
                                                                values(16) = ConvertToDouble(values(16)) + 0
                                                        End Select
                                                    ElseIf (ConvertToInteger(dr("PinNumber")) <= CInt(ConvertToInteger(drCurrentComponent("NumberOfPins")) / 1.3333333)) Then
                                                        ' Third quarter: each direction is the opposite of
                                                        ' the first quarter's for the same counter. For
                                                        ' example, counter 2 moves the first quarter +X and
                                                        ' this quarter -X.
                                                        Select Case counter
                                                            Case 1
                                                                values(15) = ConvertToDouble(values(15)) + 0
                                                                values(16) = ConvertToDouble(values(16)) + -offsetDistance
                                                            Case 2
                                                                values(15) = ConvertToDouble(values(15)) + -offsetDistance
                                                                values(16) = ConvertToDouble(values(16)) + 0
                                                            Case 3
                                                                values(15) = ConvertToDouble(values(15)) + offsetDistance
                                                                values(16) = ConvertToDouble(values(16)) + 0
                                                            Case 4
                                                                values(15) = ConvertToDouble(values(15)) + 0
                                                                values(16) = ConvertToDouble(values(16)) + offsetDistance
                                                        End Select
                                                    Else ' Fourth quadrant
                                                        ' Fourth quarter: each direction is the opposite of
                                                        ' the second quarter's. For example, counter 4 moves
                                                        ' the second quarter +X and this quarter -X.
                                                        Select Case counter
                                                            Case 1

                                                                values(15) = ConvertToDouble(values(15)) + offsetDistance
                                                                values(16) = ConvertToDouble(values(16)) + 0
                                                            Case 2
                                                                values(15) = ConvertToDouble(values(15)) + 0
                                                                values(16) = ConvertToDouble(values(16)) + -offsetDistance
                                                            Case 3
                                                                values(15) = ConvertToDouble(values(15)) + 0
                                                                values(16) = ConvertToDouble(values(16)) + +offsetDistance
                                                            Case 4
                                                                values(15) = ConvertToDouble(values(15)) + -offsetDistance
                                                                values(16) = ConvertToDouble(values(16)) + 0
                                                        End Select
                                                    End If
                                                Else
                                                    ' The same corner and quarter logic as above,
                                                    ' applied to the Z2 coordinates and to positions 18
                                                    ' and 19 for a flagged pin on a two-head prober.
                                                    If (ConvertToInteger(dr("PinNumber")) = 1) Then
                                                        If (ConvertToDouble(dr("Z2X")) > centerX) Then
                                                            If (ConvertToDouble(dr("Z2Y")) > centerY) Then
                                                                counter = 1
                                                                offsetX = 0
                                                                offsetY = offsetDistance
                                                            Else
                                                                counter = 2
                                                                offsetX = offsetDistance
                                                                offsetY = 0
                                                            End If
                                                        Else
                                                            If (ConvertToDouble(dr("Z2Y")) > centerY) Then
                                                                counter = 3
                                                                offsetX = -offsetDistance
                                                                offsetY = 0
                                                            Else
                                                                counter = 4
                                                                offsetX = 0
                                                                offsetY = -offsetDistance
                                                            End If
                                                        End If
                                                    End If
                                                    ' Quarter limits are computed the same way as in the
                                                    ' Z1 branch, so both heads split the pins at the
                                                    ' same pin numbers.
                                                    If (ConvertToInteger(dr("PinNumber")) <= ConvertToInteger(drCurrentComponent("NumberOfPins")) / 4) Then
                                                        Select Case counter
                                                            Case 1
                                                                values(18) = ConvertToDouble(values(18)) + 0
                                                                values(19) = ConvertToDouble(values(19)) + offsetDistance
                                                            Case 2
                                                                values(18) = ConvertToDouble(values(18)) + offsetDistance
                                                                values(19) = ConvertToDouble(values(19)) + 0
                                                            Case 3
                                                                values(18) = ConvertToDouble(values(18)) + -offsetDistance
                                                                values(19) = ConvertToDouble(values(19)) + 0
                                                            Case 4
                                                                values(18) = ConvertToDouble(values(18)) + 0
                                                                values(19) = ConvertToDouble(values(19)) + -offsetDistance
                                                        End Select
                                                    ElseIf (ConvertToInteger(dr("PinNumber")) <= ConvertToInteger(drCurrentComponent("NumberOfPins")) / 2) Then ' Second quadrant
                                                        Select Case counter
                                                            Case 1
                                                                values(18) = ConvertToDouble(values(18)) + -offsetDistance
                                                                values(19) = ConvertToDouble(values(19)) + 0
                                                            Case 2
                                                                values(18) = ConvertToDouble(values(18)) + 0
                                                                values(19) = ConvertToDouble(values(19)) + offsetDistance
                                                            Case 3
                                                                values(18) = ConvertToDouble(values(18)) + 0
                                                                values(19) = ConvertToDouble(values(19)) + -offsetDistance
                                                            Case 4
                                                                values(18) = ConvertToDouble(values(18)) + offsetDistance
                                                                values(19) = ConvertToDouble(values(19)) + 0
                                                        End Select
                                                    ElseIf (ConvertToInteger(dr("PinNumber")) <= CInt(ConvertToInteger(drCurrentComponent("NumberOfPins")) / 1.3333333)) Then
                                                        Select Case counter
                                                            Case 1
                                                                values(18) = ConvertToDouble(values(18)) + 0
                                                                values(19) = ConvertToDouble(values(19)) + -offsetDistance
                                                            Case 2
                                                                values(18) = ConvertToDouble(values(18)) + -offsetDistance
                                                                values(19) = ConvertToDouble(values(19)) + 0
                                                            Case 3
                                                                values(18) = ConvertToDouble(values(18)) + offsetDistance
                                                                values(19) = ConvertToDouble(values(19)) + 0
                                                            Case 4
                                                                values(18) = ConvertToDouble(values(18)) + 0
                                                                values(19) = ConvertToDouble(values(19)) + offsetDistance
                                                        End Select
                                                    Else ' Fourth quadrant
                                                        Select Case counter
                                                            Case 1

                                                                values(18) = ConvertToDouble(values(18)) + offsetDistance
                                                                values(19) = ConvertToDouble(values(19)) + 0
                                                            Case 2
                                                                values(18) = ConvertToDouble(values(18)) + 0
                                                                values(19) = ConvertToDouble(values(19)) + -offsetDistance
                                                            Case 3
                                                                values(18) = ConvertToDouble(values(18)) + 0
                                                                values(19) = ConvertToDouble(values(19)) + +offsetDistance
                                                            Case 4
                                                                values(18) = ConvertToDouble(values(18)) + -offsetDistance
                                                                values(19) = ConvertToDouble(values(19)) + 0
                                                        End Select
                                                    End If

                                                End If
                                                ' As in the SMD DIP style, each pin row is written
                                                ' back one at a time as the loop reaches it.
                                                g_Pin.UpdateDataRow(ConvertToString(dr("PinId")), values)
                                            Next
                                        End If
                                        dt.Clear()
                                        dt.Dispose()
                                    End If
                                Next
                            End If
                        End If

                    ' For a two-pin part set up as a single pin on a dual-head prober, its two
                    ' probe positions are pushed apart: the Z1 pair moves away from Z2, and the Z2
                    ' pair moves away from Z1, each by the distance.
                    Case 4                      ' One pin DH
                        If (offsetDistance <> 0) Then
                            If (MsgBox("Are you sure you want to offset the pin positions of a 2 Pin component setup as a one pin component in Workstation for a Dual Head Prober." & cbStyle.Text & "?", MsgBoxStyle.YesNo, "Component Group Edit") = MsgBoxResult.Yes) Then
                                For Each lvi In lvCompNets.SelectedItems
                                    ' Get the data row so that the itemArray can be changed
                                    g_Component.GetDataRow(lvi.SubItems(4).Text, drCurrentComponent)
                                    sql = "SELECT * FROM Pins WHERE CompNetId = + " & ConvertToString(drCurrentComponent("CompNetId"))
                                    dt = New DataTable
                                    g_Pin.ExecuteQuery(sql, dt)
                                    If Not (dt Is Nothing) Then
                                        If Not (dt.Rows Is Nothing) Then
                                            For Each dr In dt.Rows
                                                values = dr.ItemArray
                                                ' On a single-head prober no offset is applied, but
                                                ' each row is still written back unchanged.
                                                If (g_Dorrovel.IsTwoHeadProber) Then
                                                    ' The direction comes from the Z1 to Z2 separation,
                                                    ' not from a component center. For example, Z1 (10,
                                                    ' 5), Z2 (14, 5), distance 0.5: X differs more and
                                                    ' 10 < 14, so Z1X goes to 9.5; the second test then
                                                    ' gives +0.5, so Z2X goes to 14.5.
                                                    If (Math.Abs(ConvertToDouble(dr("Z1X")) - ConvertToDouble(dr("Z2X"))) > Math.Abs(ConvertToDouble(dr("Z1Y")) - ConvertToDouble(dr("Z2Y")))) Then
                                                        If (ConvertToDouble(dr("Z1X")) > ConvertToDouble(dr("Z2X"))) Then
                                                            offsetX = offsetDistance
                                                            offsetY = 0
                                                        Else
                                                            offsetX = -offsetDistance
                                                            offsetY = 0
                                                        End If
                                                    Else
                                                        If (ConvertToDouble(dr("Z1Y")) > ConvertToDouble(dr("Z2Y"))) Then
                                                            offsetX = 0
                                                            offsetY = offsetDistance
                                                        Else
                                                            offsetX = 0
                                                            offsetY = -offsetDistance
                                                        End If
                                                    End If
                                                    values(15) = ConvertToDouble(values(15)) + offsetX
                                                    values(16) = ConvertToDouble(values(16)) + offsetY
                                                    ' The same comparison is made again on the unchanged
                                                    ' row, with the signs reversed, so Z2 moves in the
                                                    ' opposite direction to Z1.
                                                    If (Math.Abs(ConvertToDouble(dr("Z1X")) - ConvertToDouble(dr("Z2X"))) > Math.Abs(ConvertToDouble(dr("Z1Y")) - ConvertToDouble(dr("Z2Y")))) Then
                                                        If (ConvertToDouble(dr("Z1X")) > ConvertToDouble(dr("Z2X"))) Then
                                                            offsetX = -offsetDistance
                                                            offsetY = 0
                                                        Else
                                                            offsetX = offsetDistance
                                                            offsetY = 0
                                                        End If
                                                    Else
                                                        If (ConvertToDouble(dr("Z1Y")) > ConvertToDouble(dr("Z2Y"))) Then
                                                            offsetX = 0
                                                            offsetY = -offsetDistance
                                                        Else
                                                            offsetX = 0
                                                            offsetY = offsetDistance
                                                        End If
                                                    End If
                                                    values(18) = ConvertToDouble(values(18)) + offsetX
                                                    values(19) = ConvertToDouble(values(19)) + offsetY
                                                End If
                                                ' As in the two-pin style, a failed write stops the
                                                ' method with False.
                                                If Not (g_Pin.UpdateDataRow(ConvertToString(dr("PinId")), values)) Then
                                                    MsgBox("Pin Error")
                                                    Return False
                                                End If
                                            Next
                                        End If
                                        dt.Clear()
                                        dt.Dispose()
                                    End If
                                Next
                            End If
                        End If

                    ' Any other index, including -1 when no list entry is selected, returns False
                    ' before the pin 1 copy steps, and btnProcess reports errors.
                    Case Else
                        Return False
                End Select

                ' Get the X,Y positions (z's) of component pin 1
                g_Component.GetCurrentDataRow(drCurrentComponent)
                ' drCurrentComponent was reassigned to each selected row inside the style loops,
                ' so it is reloaded from the current component before pin 1 is read.
                sql = "SELECT * FROM Pins WHERE CompNetId = + " & ConvertToString(drCurrentComponent("CompNetId"))
                dt = New DataTable
                g_Pin.ExecuteQuery(sql, dt)
                If Not (dt Is Nothing) AndAlso Not (dt.Rows Is Nothing) Then

                    ' All pins are scanned, and the last row with PinNumber 1 supplies the six
                    ' values. With no pin 1 they stay at the Double default of 0.
                    For Each dr In dt.Rows
                        If (ConvertToInteger(dr("PinNumber")) = 1) Then
                            z1x = ConvertToDouble(dr("Z1X"))
                            z1y = ConvertToDouble(dr("Z1Y"))
                            z2x = ConvertToDouble(dr("Z2X"))
                            z2y = ConvertToDouble(dr("Z2Y"))
                            z1z = ConvertToDouble(dr("Z1Z"))
                            z2z = ConvertToDouble(dr("Z2Z"))
                        End If
                    Next
                End If
                ' This read runs whether or not any of the copy options below is chosen.
                dt.Clear()
                dt.Dispose()
                ' Update the components pin positions, if checked
                If (rbZ1.Checked = True) Then
                    ' rbZ1 and rbZ2 share one group box, so at most one of these two copy steps
                    ' runs. rbNone selects neither.
                    If (MsgBox("Are you sure you want to set pin Z1 positions of to the Z1 Position of Pin 1 of the selected component?", MsgBoxStyle.YesNo, "Component Group Edit") = MsgBoxResult.Yes) Then
                        For Each lvi In lvCompNets.SelectedItems
                            ' Get the data row so that the itemArray can be changed
                            g_Component.GetDataRow(lvi.SubItems(4).Text, drCurrentComponent)
                            sql = "SELECT * FROM Pins WHERE CompNetId = + " & ConvertToString(drCurrentComponent("CompNetId"))
                            dt = New DataTable
                            g_Pin.ExecuteQuery(sql, dt)
                            If Not (dt Is Nothing) Then
                                If Not (dt.Rows Is Nothing) Then
                                    For Each dr In dt.Rows
                                        values = dr.ItemArray
                                        ' Every pin of the selected component gets pin 1's Z1 XY,
                                        ' so all its probe points on that pair end up at one
                                        ' position.
                                        values(15) = z1x
                                        values(16) = z1y
                                        g_Pin.UpdateDataRow(ConvertToString(dr("PinId")), values)
                                    Next
                                End If
                                dt.Clear()
                                dt.Dispose()
                            End If
                        Next
                    End If
                End If

                If (rbZ2.Checked = True) Then
                    ' Same as the Z1 copy, but with the Z2 XY of the current component's pin 1
                    ' written to positions 18 and 19.
                    If (MsgBox("Are you sure you want to set pin Z2 positions of to the Z2 Position of Pin 1 of the selected component?", MsgBoxStyle.YesNo, "Component Group Edit") = MsgBoxResult.Yes) Then
                        For Each lvi In lvCompNets.SelectedItems
                            ' Get the data row so that the itemArray can be changed
                            g_Component.GetDataRow(lvi.SubItems(4).Text, drCurrentComponent)
                            sql = "SELECT * FROM Pins WHERE CompNetId = + " & ConvertToString(drCurrentComponent("CompNetId"))
                            dt = New DataTable
                            g_Pin.ExecuteQuery(sql, dt)
                            If Not (dt Is Nothing) Then
                                If Not (dt.Rows Is Nothing) Then
                                    For Each dr In dt.Rows
                                        values = dr.ItemArray
                                        ' As in the Z1 copy, the selected component's own pin 1
                                        ' gets the same values as all its other pins.
                                        values(18) = z2x
                                        values(19) = z2y
                                        g_Pin.UpdateDataRow(ConvertToString(dr("PinId")), values)
                                    Next
                                End If
                                dt.Clear()
                                dt.Dispose()
                            End If
                        Next
                    End If
                End If

                If (chkZDown.Checked = True) Then
                    ' Independent of the radio buttons; both down depths are copied in one step,
                    ' so Z1 and Z2 cannot be set apart here.
                    If (MsgBox("Are you sure you want to set pin Z1 and Z2 Down position of the selected component?", MsgBoxStyle.YesNo, "Component Group Edit") = MsgBoxResult.Yes) Then
                        For Each lvi In lvCompNets.SelectedItems
                            ' Get the data row so that the itemArray can be changed
                            g_Component.GetDataRow(lvi.SubItems(4).Text, drCurrentComponent)
                            sql = "SELECT * FROM Pins WHERE CompNetId = + " & ConvertToString(drCurrentComponent("CompNetId"))
                            dt = New DataTable
                            g_Pin.ExecuteQuery(sql, dt)
                            If Not (dt Is Nothing) Then
                                If Not (dt.Rows Is Nothing) Then
                                    For Each dr In dt.Rows
                                        values = dr.ItemArray
                                        ' Position 17 receives Z1Z and position 20 receives Z2Z,
                                        ' the down depths read from the current component's pin 1.
                                        values(17) = z1z
                                        values(20) = z2z
                                        g_Pin.UpdateDataRow(ConvertToString(dr("PinId")), values)
                                    Next
                                End If
                                dt.Clear()
                                dt.Dispose()
                            End If
                        Next
                    End If
                End If
            End If
            ' Reached after every chosen step finishes; the unchecked writes in the SMD DIP, QFP
            ' and copy steps do not affect it.
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Closes the dialog; the cleanup in FormClosing then runs.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Flips the sort order on any column header click and sorts by the clicked column with
    ''' ListViewItemComparer. The order toggles for the whole list, not per column, so a first click
    ''' on a new column can give descending order.
    ''' </summary>
    Private Sub lvCompNets_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvCompNets.ColumnClick
        Try
            Dim newSortOrder As SortOrder
            ' The designer starts the list as Ascending, so the first click gives Descending.
            If (lvCompNets.Sorting = SortOrder.Descending) Then
                lvCompNets.Sorting = SortOrder.Ascending
                newSortOrder = SortOrder.Ascending
            Else
                lvCompNets.Sorting = SortOrder.Descending
                newSortOrder = SortOrder.Descending
            End If
            ' A new comparer is built with the clicked column index and the new order each time.
            lvCompNets.ListViewItemSorter = New ListViewItemComparer(e.Column, newSortOrder)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The list is filled after the form is first shown rather than in Load, so the dialog is on
    ''' screen while the status label reports progress.
    ''' </summary>
    Private Sub formEditComps_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Try
            FillList()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the program's help file at a fixed topic id when the Help button is pressed.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' The path joins the application's startup folder and g_HelpFile with a forward slash.
            System.Windows.Forms.Help.ShowHelp(Me, Application.StartupPath & "/" & g_HelpFile, HelpNavigator.TopicId, "3185")
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
End Class
