Imports HWVDBConvert.GenerateSourceData
Imports HWVDBDatabase.DBDatabase

Partial Public Class FormTree
    Inherits Form

#Region " Merge Analysis spreadsheet add-on entry "

    ''' <summary>
    ''' Writes externally analysed results back. For each merge row it sets the status of the
    ''' matching MinMax component scan, then the Reading and optional Waveform of that scan's
    ''' signatures for the row's pin. Any exception stops the remaining rows and is shown with
    ''' DisplayException; updates already executed stay in the database.
    ''' </summary>
    Private Sub MergeExternalScanSignatures(ByVal dtMergeInfo As DataTable)
        Try
            ' Without the external analysis object nothing is merged.
            If g_External Is Nothing Then Exit Sub

            Dim strQuery As String
            Dim dt As DataTable
            Dim dtScan As DataTable
            ' Reads the grid components of the current sequence ordered by OrderNumber. Only the
            ' last row's CompNetId is kept, as the fallback for merge rows whose CompNetId is 0.
            strQuery = "SELECT * FROM Components WHERE Grid = True AND " & _
                "Components.SeqId = " & g_Sequence.GetId() & " ORDER BY OrderNumber ASC"
            dt = New DataTable
            g_Component.ExecuteQuery(strQuery, dt)

            Dim dr As DataRow
            Dim LastCompNetId As Long
            Dim CompNetId As Long
            Dim CurrentStimulusName As String
            Dim LastStimulusName As String
            ' After this loop LastCompNetId holds the CompNetId of the component with the highest
            ' OrderNumber, or 0 when the sequence has no grid components.
            For Each dr In dt.Rows
                LastCompNetId = ConvertToLong(dr.Item("CompNetId"))
            Next
            dt.Clear()
            dt.Dispose()

            'Only get the last one for the Component/Net & Stimulus iteration.

            CompNetId = -1
            ' Seeds the change test so the first merge row opens a group, unless that row carries
            ' CompNetId -1 together with this same stimulus name.
            LastStimulusName = "~|@"
            'Get the last (likely only) scan about this DUT and Stimulus,
            'because the single scan for this sequence is intended.

            Dim CurrentCompNetId As Long
            Dim ScanCompNetId As Long
            Dim drScan As DataRow = Nothing
            Dim CompScanId As Long
            Dim ScanDateTime As DateTime
            ' Merge rows are grouped only by comparing each with the previous row, so they must
            ' arrive ordered by CompNetId and stimulus name for each scan to be looked up once.
            ' Example: rows (0,"A"), (0,"A"), (0,"B") open groups at the first and third rows, and
            ' both groups resolve to LastCompNetId.
            For Each dr In dtMergeInfo.Rows
                CurrentCompNetId = ConvertToLong(dr.Item("CompNetId"))
                ' CurrentStimulusName receives the previous row's name and LastStimulusName the
                ' current row's, so the comparison below tests previous against current.
                CurrentStimulusName = LastStimulusName
                LastStimulusName = ConvertToString(dr.Item("StimulusName"))
                If CurrentCompNetId <> CompNetId Or LastStimulusName <> CurrentStimulusName Then
                    CompNetId = CurrentCompNetId
                    CompScanId = -1
                    ' A merge row with CompNetId 0 is looked up under the last grid component of
                    ' the current sequence instead of its own id.
                    If CurrentCompNetId = 0 Then
                        ScanCompNetId = LastCompNetId
                    Else
                        ScanCompNetId = CurrentCompNetId
                    End If

                    ' Finds the MinMax scan of that component or net for the named stimulus, and
                    ' only the first returned row is used. Single quotes in the name are doubled
                    ' so the name stays inside the SQL string literal.
                    strQuery = "SELECT * FROM ComponentScans " & _
                        " INNER JOIN SequenceStimuli ON ComponentScans.StimulusId = SequenceStimuli.StimulusId" & _
                        " WHERE MinMax = True AND CompNetId = " + ScanCompNetId.ToString + _
                        " AND SequenceStimuli.StimulusName = '" + Replace(LastStimulusName, "'", "''") + "'"

                    dtScan = New DataTable
                    g_Scan.ExecuteQuery(strQuery, dtScan)
                    If dtScan.Rows.Count > 0 Then
                        drScan = dtScan.Rows.Item(0)
                        CompScanId = ConvertToLong(drScan("CompScanId"))
                        ScanDateTime = ConvertToDate(drScan("ScanDateTime"))

                        Dim dtTester As DataTable
                        ' Tester stays 0 when no row comes back. Otherwise the first row's Tester
                        ' text is converted by GetSystemNumber and passed to GetWaveformLimits.
                        strQuery = "SELECT Tester FROM ComponentScans, Components, Pins, Ranges " & _
                            "WHERE ComponentScans.CompNetId = Components.CompNetId AND " & _
                            "Pins.CompNetId = Components.CompNetId AND Ranges.PinId = Pins.PinId" & _
                            " AND ComponentScans.CompScanId = @Data1"
                        Dim dsTester As New DataSet
                        dtTester = dsTester.Tables.Add("Ranges")
                        g_Signature.GetDataSet("Ranges", strQuery, dsTester, New Object() {CompScanId})
                        Dim Tester As Integer
                        If Not dtTester Is Nothing Then
                            If dtTester.Rows.Count > 0 Then
                                Tester = GetSystemNumber(ConvertToString(dtTester.Rows.Item(0).Item("Tester")))
                            End If
                        End If
                        dtTester.Clear()
                        dtTester.Dispose()

                        'Get the waveform time parameters.
                        Dim NumbPointSamples As Integer
                        Dim NumbNegativePointSamples As Integer
                        Dim Zsi_Diode_Volts, volts As Double
                        Dim Osci_Diode_Volts, Osci_Percent_Max As Double
                        Dim bContainsFrequencySamples As Boolean
                        Dim MaxReadings As Integer
                        Dim PreTestDelay As Integer
                        g_External.GetWaveformLimits(Tester, Zsi_Diode_Volts, Osci_Diode_Volts, Osci_Percent_Max, volts, NumbPointSamples, NumbNegativePointSamples, bContainsFrequencySamples, MaxReadings, PreTestDelay)
                        Dim Readings((NumbPointSamples + NumbNegativePointSamples - 1)) As Double

                        ' Copies the merge row's CompStatus onto the scan found for this group,
                        ' with quotes doubled as above.
                        strQuery = "UPDATE ComponentScans SET " & _
                                    "CompStatus = '" + Replace(ConvertToString(dr.Item("CompStatus")), "'", "''") + "'" & _
                            " WHERE CompScanId = " + CompScanId.ToString

                        g_Scan.ExecuteNonQuery(strQuery, False)

                    End If
                    ' dtScan is disposed whether or not a scan was found; it is created again
                    ' below for the signature query.
                    dtScan.Clear()
                    dtScan.Dispose()
                End If
                'This query gets the Sigs of the pin in the loaded scan.
                'It returns SigIds from the Sig table.
                strQuery = "SELECT Signatures.SigId, Ranges.RangeId, Pins.PinId, ComponentScans.CompScanId" & _
                                 " FROM ComponentScans, Signatures, Ranges, Pins" & _
                                 " WHERE Signatures.RangeId = Ranges.RangeId" & _
                                 " AND Ranges.PinId = Pins.PinId" & _
                                 " AND Signatures.ScanId = ComponentScans.CompScanId" & _
                                 " AND ComponentScans.CompScanId = " + CompScanId.ToString & _
                                    " AND Pins.PinNumber = " + ConvertToLong(dr.Item("PinNumber")).ToString

                ' Runs for every merge row, not only at group changes, using the CompScanId set by
                ' the most recent group that found a scan. The pin is matched by PinNumber within
                ' that scan, so every signature of that pin across its ranges receives the same
                ' Reading and Waveform.
                dtScan = New DataTable
                g_Scan.ExecuteQuery(strQuery, dtScan)
                Dim params() As Object
                Dim SigId As Long
                Dim ByteArray2() As Byte
                For Each drScan In dtScan.Rows
                    SigId = ConvertToLong(drScan.Item("SigId"))
                    ' A null Waveform leaves the stored waveform untouched, because the SET clause
                    ' then changes Reading alone.
                    If Not dr.Item("Waveform") Is DBNull.Value Then
                        ByteArray2 = ConvertToByteArray(dr.Item("Waveform"))
                    Else
                        ByteArray2 = Nothing
                    End If

                    strQuery = "UPDATE Signatures SET Reading = " + Convert.ToDouble(dr.Item("Reading")).ToString(System.Globalization.CultureInfo.InvariantCulture)

                    If Not ByteArray2 Is Nothing Then
                        strQuery += ", Waveform = @Data1"
                    End If

                    strQuery += " WHERE SigId = " + SigId.ToString

                    If Not ByteArray2 Is Nothing Then
                        ' The waveform bytes are passed in params, not written into the SQL text,
                        ' which refers to them as @Data1.
                        params = New Object(1) {}

                        params(1) = ByteArray2

                        g_Signature.ExecuteNonQuery(strQuery, params)
                    Else
                        g_Signature.ExecuteNonQuery(strQuery, False)
                    End If
                Next
                dtScan.Clear()
                dtScan.Dispose()
            Next

        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Focuses the form and then the tab strip, so keyboard input after a tab click reaches the
    ''' TabControl.
    ''' </summary>
    Private Sub TabControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl.Click
        Me.Focus()
        TabControl.Focus()
    End Sub

    ''' <summary>
    ''' Owner-draws each tab caption. The selected tab gets the active caption colours and the
    ''' others get the inactive ones, with the text centred in the tab rectangle.
    ''' </summary>
    Private Sub TabControl_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabControl.DrawItem
        Dim fnt As Font
        Dim tp As TabPage = TabControl.TabPages(e.Index)
        Dim rect As Rectangle = TabControl.GetTabRect(e.Index)
        Dim BackBrush As SolidBrush = Nothing
        Dim ForeBrush As SolidBrush = Nothing
        Dim StrFormat As StringFormat = Nothing

        Try
            If sender Is Nothing Then Exit Sub
            If e Is Nothing Then Exit Sub

            BackBrush = New SolidBrush(Color.Red)
            If BackBrush Is Nothing Then Exit Sub

            ForeBrush = New SolidBrush(Color.Black)
            If ForeBrush Is Nothing Then Exit Sub
            StrFormat = New StringFormat
            If StrFormat Is Nothing Then Exit Sub
            StrFormat.Alignment = StringAlignment.Center
            StrFormat.LineAlignment = StringAlignment.Center
            If e.Font Is Nothing Then Exit Sub
            fnt = e.Font
            tp = TabControl.TabPages(e.Index)
            If tp Is Nothing Then Exit Sub
            rect = TabControl.GetTabRect(e.Index)

            'if tab is selected...highlight it

            If ConvertToBoolean(e.State And DrawItemState.Selected) Then
                BackBrush.Color = SystemColors.ActiveCaption
                ForeBrush.Color = SystemColors.ActiveCaptionText
            Else
                BackBrush.Color = SystemColors.InactiveCaption
                ForeBrush.Color = SystemColors.InactiveCaptionText
            End If

            If e.Graphics Is Nothing Then Exit Sub
            ' Tabs with an empty rectangle are not painted.
            If rect.Height > 0 And rect.Width > 0 Then
                e.Graphics.FillRectangle(BackBrush, rect)
                e.Graphics.DrawString(tp.Text, fnt, ForeBrush, rect, StrFormat)
                rect = Nothing
                e.Graphics.ResetTransform()
            End If
        Catch ex As Exception
            DisplayException(ex)
        Finally
            If Not BackBrush Is Nothing Then BackBrush.Dispose()
            If Not ForeBrush Is Nothing Then ForeBrush.Dispose()
            If Not StrFormat Is Nothing Then StrFormat.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' On a tab change, refreshes the grid of the tab being left, then sets the edit menu caption,
    ''' image pane and toolbar for the new tab.
    ''' </summary>
    Private Sub TabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl.SelectedIndexChanged
        ' Edit menu captions indexed by tab; on the component tab the caption may become "Net"
        ' instead.
        Dim strT() As String = New String() {"Sequence", "Component", "Pin", "Range", "Scan"}
        Dim strArray() As String
        Try
            ' General defaults come as a tab-separated string. Field 24 equal to "True" becomes
            ' the last UpdateImagePane argument, and that argument is False when fewer than 25
            ' fields exist.
            strArray = Split(g_Defaults.GetGeneralDefaults(), vbTab)
            If Not dgSequence Is Nothing Then
                ' With no sequence row selected there is nothing to refresh. The handler then
                ' updates only the menu and toolbar, and m_PreviousTab keeps its old value.
                If dgSequence.CurrentRowIndex < 0 Then
                    g_Dorrovel.SetEditMenuText(strT(TabControl.SelectedIndex))
                    g_Dorrovel.EnableToolbarItems()
                    Exit Sub
                End If
            Else
                g_Dorrovel.SetEditMenuText(strT(0))
                g_Dorrovel.EnableToolbarItems()
                Exit Sub
            End If
            ' Refreshes the tab being left so edits made there show, and re-enables its grid. An
            ' Exit Sub here, on a missing global or grid, also skips the menu update and leaves
            ' m_PreviousTab unchanged.
            Select Case m_PreviousTab
                Case 0
                    SequenceUpdate(ConvertToInteger(g_Sequence.GetId()), False, False, False)
                    If dgSequence Is Nothing Then Exit Sub
                    dgSequence.Enabled = True
                Case 1
                    If g_Component Is Nothing Then Exit Sub
                    ComponentUpdate(ConvertToInteger(g_Component.GetId()), Nothing, False, False, False)
                    If dgComponent Is Nothing Then Exit Sub
                    dgComponent.Enabled = True
                Case 2
                    If g_Pin Is Nothing Then Exit Sub
                    PinUpdate(ConvertToInteger(g_Pin.GetId()), False, False)
                    If dgPin Is Nothing Then Exit Sub
                    dgPin.Enabled = True
                Case 3
                    If g_Range Is Nothing Then Exit Sub
                    RangeUpdate(ConvertToInteger(g_Range.GetId()))
                    If dgRange Is Nothing Then Exit Sub
                    dgRange.Enabled = True
                Case 4
                    If g_Scan Is Nothing Then Exit Sub
                    ScanUpdate(-1)
                    If dgScan Is Nothing Then Exit Sub
                    dgScan.Enabled = True
                Case Else
            End Select

            Select Case TabControl.SelectedIndex
                Case 0 'Sequence
                    g_Dorrovel.SetEditMenuText(strT(0))
                    Me.Cursor = Cursors.WaitCursor
                    g_Dorrovel.UpdateImagePane(False, False, True, False, strArray.Length >= 25 AndAlso strArray(24) = "True")
                    Me.Cursor = Cursors.Default
                Case 1 'Component or Net
                    ' Column 2 of the current sequence row tells components from nets. The value
                    ' "Components" (strT(1) plus "s") keeps the caption Component, and any other
                    ' value gives Net.
                    If ConvertToString(dgSequence.Item(dgSequence.CurrentRowIndex, 2)) = strT(1) + "s" Then
                        g_Dorrovel.SetEditMenuText(strT(1))
                    Else
                        g_Dorrovel.SetEditMenuText("Net")
                    End If
                    Me.Cursor = Cursors.WaitCursor
                    g_Dorrovel.UpdateImagePane(True, False, False, False, strArray.Length >= 25 AndAlso strArray(24) = "True")
                    Me.Cursor = Cursors.Default
                Case 2
                    g_Dorrovel.SetEditMenuText(strT(2))
                    Me.Cursor = Cursors.WaitCursor
                    g_Dorrovel.UpdateImagePane(False, False, False, True, strArray.Length >= 25 AndAlso strArray(24) = "True")
                    Me.Cursor = Cursors.Default
                Case 3
                    g_Dorrovel.SetEditMenuText(strT(3))
                    Me.Cursor = Cursors.WaitCursor
                    g_Dorrovel.UpdateImagePane(False, False, False, True, strArray.Length >= 25 AndAlso strArray(24) = "True")
                    Me.Cursor = Cursors.Default
                Case 4
                    g_Dorrovel.SetEditMenuText(strT(4))
                    Me.Cursor = Cursors.WaitCursor
                    g_Dorrovel.UpdateImagePane(True, False, False, False, strArray.Length >= 25 AndAlso strArray(24) = "True")
                    Me.Cursor = Cursors.Default
                Case Else
            End Select
            g_Dorrovel.EnableToolbarItems()
            ' Stored last, so the next tab change refreshes the tab that is now showing.
            m_PreviousTab = TabControl.SelectedIndex
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Marks scans as reference scans (Compare = True). With SeqScanId above 0 it marks the
    ''' sequence scan and all its component scans; otherwise it marks the single component scan
    ''' CompScanId. The wait cursor is restored after the Try, so it is also restored after an error
    ''' has been shown.
    ''' </summary>
    Public Sub SetReferenceScan(ByVal dtScanDateTime As DateTime, ByVal SeqScanId As Long, ByVal CompScanId As Long)
        g_Dorrovel.Cursor = Cursors.WaitCursor

        Try
            Dim NumberOfCols As Integer
            g_Scan.GetColumnCount(NumberOfCols)
            ' params is sized to the scan table's column count, but each row's ItemArray replaces
            ' it below.
            Dim params(NumberOfCols - 1) As Object
            Dim strQuery As String
            Dim dt As System.Data.DataTable
            Dim dr As DataRow

            If SeqScanId > 0 Then
                strQuery = "SELECT * FROM ComponentScans WHERE SequenceScanId = " + SeqScanId.ToString
            Else
                strQuery = "SELECT * FROM ComponentScans WHERE CompScanId = " + CompScanId.ToString
            End If
            dt = New DataTable
            g_Scan.ExecuteQuery(strQuery, dt)

            If SeqScanId > 0 Then
                strQuery = "UPDATE SequenceScans SET Compare = True WHERE SeqScanId = " + SeqScanId.ToString
                g_Scan.ExecuteNonQuery(strQuery, True)
            End If

            If dt.Rows.Count > 0 Then
                For Each dr In dt.Rows
                    dr.Item("Compare") = True
                    ' ItemArray is copied after Compare is set, so the write-back carries the new
                    ' flag. Element 0 is cleared, and UpdateDataRow receives the row's CompScanId
                    ' as a string key.
                    params = dr.ItemArray
                    params(0) = Nothing
                    g_Scan.UpdateDataRow(ConvertToString(ConvertToLong(dr.Item("CompScanId"))), params)
                Next
                params = Nothing
            End If
            dt.Clear()
            dt.Dispose()
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
        g_Dorrovel.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sizes the grid to a whole number of rows plus header and scrollbar. A client height of 200
    ''' gives Int((200 - 40) / 23) = Int(6.96) = 6 rows and a grid height of 6 * 23 + 40 = 178. A
    ''' client height of 30 gives Int(-0.43) = -1 and a grid height of 17.
    ''' </summary>
    Private Sub tabComp_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabComp.Resize
        Dim iNumRows As Integer
        Try
            If Not dgComponent Is Nothing Then
                iNumRows = ConvertToInteger(Int((tabComp.ClientSize.Height - m_HeaderScrollHeight) / m_RowHeight))
                dgComponent.Height = (iNumRows * m_RowHeight) + m_HeaderScrollHeight
            End If
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same whole-row sizing as tabComp_Resize, applied to the pin grid.
    ''' </summary>
    Private Sub tabPin_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabPin.Resize
        Dim iNumRows As Integer
        Try
            If Not dgPin Is Nothing Then
                iNumRows = ConvertToInteger(Int((tabPin.ClientSize.Height - m_HeaderScrollHeight) / m_RowHeight))
                dgPin.Height = (iNumRows * m_RowHeight) + m_HeaderScrollHeight
            End If
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same whole-row sizing as tabComp_Resize, applied to the range grid.
    ''' </summary>
    Private Sub tabRange_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabRange.Resize
        Dim iNumRows As Integer
        Try
            If Not dgRange Is Nothing Then
                iNumRows = ConvertToInteger(Int((tabRange.ClientSize.Height - m_HeaderScrollHeight) / m_RowHeight))
                dgRange.Height = (iNumRows * m_RowHeight) + m_HeaderScrollHeight
            End If
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same whole-row sizing as tabComp_Resize, applied to the scan grid.
    ''' </summary>
    Private Sub tabScan_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabScan.Resize
        Dim iNumRows As Integer
        Try
            If Not dgScan Is Nothing Then
                iNumRows = ConvertToInteger(Int((tabScan.ClientSize.Height - m_HeaderScrollHeight) / m_RowHeight))
                dgScan.Height = (iNumRows * m_RowHeight) + m_HeaderScrollHeight
            End If
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' lvl uses the same 0 to 4 tab indexing as m_MultiSel in DefineBrushes. There is no Try here,
    ''' so an out-of-range index or an empty entry raises its exception to the caller.
    ''' </summary>
    Public Sub ResetRowSelection(ByVal lvl As Integer)
        m_MultiSel(lvl).Reset()
    End Sub

    Public Sub SetSelectedRows(ByVal lvl As Integer)
    End Sub

    ''' <summary>
    ''' Returns the current row index of the grid for level lvl (0 sequence to 4 scan) as text. It
    ''' returns Nothing when that grid is missing or unbound, or when lvl is out of range; lvl is
    ''' ByRef but never changed.
    ''' </summary>
    Private Function GetDefaultSel(ByRef lvl As Integer) As String
        Select Case lvl
            Case 0 'Sequences
                If Not dgSequence Is Nothing Then
                    If Not dgSequence.DataSource Is Nothing Then
                        Return ConvertToString(dgSequence.CurrentRowIndex)
                    End If
                End If
            Case 1 'Components
                If Not dgComponent Is Nothing Then 'Nets and OTs will also have a dgComponent.
                    If Not dgComponent.DataSource Is Nothing Then
                        Return ConvertToString(dgComponent.CurrentRowIndex)
                    End If
                End If
            Case 2 'Pins
                If Not dgPin Is Nothing Then
                    If Not dgPin.DataSource Is Nothing Then
                        Return ConvertToString(dgPin.CurrentRowIndex)
                    End If
                End If
            Case 3 'Ranges
                If Not dgRange Is Nothing Then
                    If Not dgRange.DataSource Is Nothing Then
                        Return ConvertToString(dgRange.CurrentRowIndex)
                    End If
                End If
            Case 4 'Scans
                If Not dgScan Is Nothing Then
                    If Not dgScan.DataSource Is Nothing Then
                        Return ConvertToString(dgScan.CurrentRowIndex)
                    End If
                End If
            Case Else
                Return Nothing
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Works like GetDefaultSel, but once the grid is bound it returns the id held by the matching
    ''' global, from g_Sequence through g_Scan.
    ''' </summary>
    Private Function GetDefaultId(ByRef lvl As Integer) As String
        Select Case lvl
            Case 0 'Sequences
                If Not dgSequence Is Nothing Then
                    If Not dgSequence.DataSource Is Nothing Then
                        Return g_Sequence.GetId()
                    End If
                End If
            Case 1 'Components
                If Not dgComponent Is Nothing Then 'Nets and OTs will also have a dgComponent.
                    If Not dgComponent.DataSource Is Nothing Then
                        Return g_Component.GetId()
                    End If
                End If
            Case 2 'Pins
                If Not dgPin Is Nothing Then
                    If Not dgPin.DataSource Is Nothing Then
                        Return g_Pin.GetId()
                    End If
                End If
            Case 3 'Ranges
                If Not dgRange Is Nothing Then
                    If Not dgRange.DataSource Is Nothing Then
                        Return g_Range.GetId()
                    End If
                End If
            Case 4 'Scans
                If Not dgScan Is Nothing Then
                    If Not dgScan.DataSource Is Nothing Then
                        Return g_Scan.GetId()
                    End If
                End If
            Case Else
                Return Nothing
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the brushes that DefineBrushes hands out. Selected rows get the highlight background
    ''' with window-coloured text, and other rows get the normal window colours.
    ''' </summary>
    Private Sub InitBrushes()
        m_SelectedBackBrush = New SolidBrush(SystemColors.Highlight)
        m_SelectedForeBrush = New SolidBrush(SystemColors.Window)
        m_BackBrush = New SolidBrush(SystemColors.Window)
        m_ForeBrush = New SolidBrush(SystemColors.WindowText)
    End Sub

    ''' <summary>
    ''' Ctrl plus a key in the component grid is passed on through CtrlKeyPressed and marked
    ''' handled, so the grid does not act on it.
    ''' </summary>
    Private Sub dgComponent_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dgComponent.KeyPress
        Try
            Dim Key As Keys = Control.ModifierKeys And Keys.Control
            If Key = Keys.Control Then
                RaiseEvent CtrlKeyPressed(AscW(e.KeyChar))
                e.Handled = True
            End If
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub 'dgComponent_KeyPress

    '=================================================================='
    '   Function:   DefineBrushes(sender, e As MyDGCellEventArgs)
    '   Purpose:    Set the given cell event arguments to the required
    '               Background and Foreground brushes when the
    '               SelectionBackColor Is custom drawn.
    '      Date:    10/19/2006
    '=================================================================='
    Private Sub DefineBrushes(ByVal sender As Object, ByVal e As MyDGCellEventArgs)
        Try
            ' Picks the brushes for a custom-drawn cell of the current grid. A row is drawn as
            ' selected when the grid itself selects it or when it appears in the current tab's
            ' multi-selection; negative rows leave the brushes as they were.
            Dim iRow As Integer = e.Row
            Dim iCount As Integer
            Dim dg As DataGrid

            If iRow > -1 Then
                dg = GetCurrentDataGrid()
                If dg Is Nothing Then
                    e.BackBrush = m_BackBrush
                    e.ForeBrush = m_ForeBrush
                    Exit Sub
                End If
                If dg.DataSource Is Nothing Then
                    e.BackBrush = m_BackBrush
                    e.ForeBrush = m_ForeBrush
                    Exit Sub
                End If
                ' DataSource is expected to be a DataView. The row bound uses the count of its
                ' underlying table, and rows outside that bound get the normal brushes.
                iCount = CType(dg.DataSource, DataView).Table.Rows.Count

                If iRow < 0 Or iRow > iCount - 1 Then
                    e.BackBrush = m_BackBrush
                    e.ForeBrush = m_ForeBrush
                    Exit Sub
                End If
                Dim Sel As Boolean, Ctrl As Integer
                Sel = dg.IsSelected(iRow)

                If m_MultiSel(TabControl.SelectedIndex).SelectedRows Is Nothing Then
                    Ctrl = 0
                Else
                    ' The search wraps the row number in tabs on both sides, so row 3 matches only
                    ' a tab-delimited 3; a list holding 13 or 30 does not match it.
                    If m_MultiSel(TabControl.SelectedIndex).SelectedRows.IndexOf(vbTab + ConvertToString(iRow) + vbTab) = -1 Then
                        Ctrl = 0
                    Else
                        Ctrl = 1
                    End If
                End If

                ' Ctrl is 1 or 0 and is combined with Sel as a Boolean, so either source of
                ' selection highlights the row.
                If Sel Or Ctrl Then
                    e.BackBrush = m_SelectedBackBrush
                    e.ForeBrush = m_SelectedForeBrush
                Else
                    e.BackBrush = m_BackBrush
                    e.ForeBrush = m_ForeBrush
                End If
            End If
        Catch ex As System.Exception
            DisplayException(ex)
        End Try

    End Sub 'DefineBrushes

    ''' <summary>
    ''' Positions the sequence grid on SeqId, then makes a second SequenceUpdate call with 0, the
    ''' same two-step pattern the data-changed handlers use.
    ''' </summary>
    Public Sub SelectSequence(ByVal SeqId As Integer)
        SequenceUpdate(SeqId, True, True, False)
        SequenceUpdate(0, True, True, False)
    End Sub

    ''' <summary>
    ''' Ctrl key handling for the form itself, matching dgComponent_KeyPress.
    ''' </summary>
    Private Sub FormTree_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Try
            Dim Key As Keys = Control.ModifierKeys And Keys.Control
            If Key = Keys.Control Then
                RaiseEvent CtrlKeyPressed(AscW(e.KeyChar))
                e.Handled = True
            End If
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reacts to edits in the sequence form. When LoadSequence succeeds, the grid is repositioned
    ''' on SeqId and the form is told the grid's new row, followed by a final SequenceUpdate with
    ''' -1. Nothing is refreshed when LoadSequence returns False.
    ''' </summary>
    Private Sub OnSequenceDataChanged(ByVal SeqId As Long) Handles m_frmSequence.SequenceDataChanged
        If LoadSequence(False) Then
            SequenceUpdate(SeqId, True, True, False)
            If dgSequence.CurrentRowIndex >= 0 Then
                m_frmSequence.SetRowPosition(dgSequence.CurrentRowIndex)
            End If
            SequenceUpdate(-1, True, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Shared by the component and net forms, with IsComponent deciding which form gets the new row
    ''' position and id. For a newly added component, AddPinsRanges receives the component's id as
    ''' text and the grid is updated again.
    ''' </summary>
    Private Sub OnComponentNetDataChanged(ByVal CompNetId As Long, ByVal NewComponent As Boolean) Handles m_frmComponent.ComponentDataChanged, m_frmNet.NetDataChanged
        Dim strRecChange As String
        LoadComponent()
        ComponentUpdate(CompNetId, Nothing, True, False, False)
        ' Skipped when the grid has no current row, so the edit form keeps its previous position.
        If dgComponent.CurrentRowIndex >= 0 Then
            If IsComponent() Then
                m_frmComponent.SetRowPosition(dgComponent.CurrentRowIndex)
                m_frmComponent.SetId(CompNetId.ToString)
            Else
                m_frmNet.SetRowPosition(dgComponent.CurrentRowIndex)
                m_frmNet.SetId(CompNetId.ToString)
            End If
        End If
        If NewComponent Then
            strRecChange = ConvertToString(CompNetId)
            AddPinsRanges(strRecChange)
            ComponentUpdate(0, Nothing, True, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Reloads pins, repositions on the edited pin and syncs the pin form to the grid row, then
    ''' makes a second PinUpdate call with 0.
    ''' </summary>
    Private Sub OnPinDataChanged(ByVal PinId As Integer) Handles m_frmPin.PinDataChanged
        LoadPin()
        PinUpdate(PinId, True, False)
        If dgPin.CurrentRowIndex >= 0 Then
            m_frmPin.SetRowPosition(dgPin.CurrentRowIndex)
        End If
        PinUpdate(0, True, False)
    End Sub

    ''' <summary>
    ''' The event carries a range number, not an id. GetRangeId maps it for RangeUpdate, and
    ''' SelectRange reselects by number after the refresh.
    ''' </summary>
    Private Sub OnRangeDataChanged(ByVal RangeNumber As Integer) Handles m_frmRange.RangeDataChanged
        LoadRange()
        RangeUpdate(GetRangeId(RangeNumber))
        If dgRange.CurrentRowIndex >= 0 Then
            m_frmRange.SetRowPosition(dgRange.CurrentRowIndex)
        End If
        RangeUpdate(0)
        SelectRange(RangeNumber)
    End Sub

    ''' <summary>
    ''' Refreshes grids after table changes. iTreeLevel -1 refreshes the visible tab alone and turns
    ''' a record id of 0 into -1. Levels 2 to 6 (tab index plus 2) address sequence, component, pin,
    ''' range and scan directly and pass iRecordId as given, and other levels do nothing. Example:
    ''' iTreeLevel 4 with iRecordId 17 calls PinUpdate(17, True, False).
    ''' </summary>
    Public Sub ApplyTableChanges(ByVal iTreeLevel As Integer, Optional ByVal iRecordId As Integer = 0, _
                Optional ByVal bUpdateProberPane As Boolean = True)
        Try
            Select Case iTreeLevel
                Case -1 'Apply changes for ALL active levels, like when the user presses F5 to refresh the TreeView.
                    Dim NewRec As Integer
                    Select Case TabControl.SelectedIndex
                        Case 0 'Sequences
                            If dgSequence Is Nothing Then Exit Sub
                            If Not g_Sequence Is Nothing Then
                                If iRecordId = 0 Then NewRec = -1 Else NewRec = iRecordId
                                ' bUpdateProberPane reaches SequenceUpdate from this branch alone;
                                ' level 2 below passes True.
                                SequenceUpdate(NewRec, bUpdateProberPane, False, False)
                            End If
                        Case 1 'Components
                            If g_Sequence Is Nothing Then Exit Sub 'Nets and OTs will also have a dgComponent.
                            ' OrElse stops the conversion when GetId returns Nothing. A missing or
                            ' 0 sequence id leaves the component grid unrefreshed.
                            If g_Sequence.GetId() Is Nothing OrElse ConvertToInteger(g_Sequence.GetId()) = 0 Then 'Could have been deleted from another Tracker user
                            Else
                                If g_Component Is Nothing Then Exit Sub
                                If dgComponent Is Nothing Then Exit Sub
                                If iRecordId = 0 Then NewRec = -1 Else NewRec = iRecordId
                                ComponentUpdate(NewRec, Nothing, False, False, False)
                            End If
                        Case 2 'Pins
                            If g_Pin Is Nothing Then Exit Sub
                            If dgPin Is Nothing Then Exit Sub
                            If iRecordId = 0 Then NewRec = -1 Else NewRec = iRecordId
                            PinUpdate(NewRec, False, False)
                        Case 3 'Ranges
                            If g_Range Is Nothing Then Exit Sub
                            If dgRange Is Nothing Then Exit Sub
                            If iRecordId = 0 Then NewRec = -1 Else NewRec = iRecordId
                            RangeUpdate(NewRec)
                        Case 4 'Scans
                            If g_Scan Is Nothing OrElse dgScan Is Nothing Then Exit Sub
                            If iRecordId = 0 Then NewRec = -1 Else NewRec = iRecordId
                            ScanUpdate(NewRec)
                        Case Else
                    End Select
                Case 2 'Sequences
                    If dgSequence Is Nothing Then Exit Sub
                    If Not g_Sequence Is Nothing Then _
                        SequenceUpdate(iRecordId, True, True, False)
                Case 3 'Components
                    If g_Component Is Nothing Then Exit Sub
                    If dgComponent Is Nothing Then Exit Sub
                    ComponentUpdate(iRecordId, Nothing, False, True, False)
                Case 4 'Pins
                    If g_Pin Is Nothing Then Exit Sub
                    If dgPin Is Nothing Then Exit Sub
                    PinUpdate(iRecordId, True, False)
                Case 5 'Ranges
                    If g_Range Is Nothing Then Exit Sub
                    If dgRange Is Nothing Then Exit Sub
                    RangeUpdate(iRecordId)
                Case 6 'Scans
                    If g_Scan Is Nothing OrElse dgScan Is Nothing Then Exit Sub
                    ScanUpdate(iRecordId)
                Case Else
            End Select

        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub

End Class
