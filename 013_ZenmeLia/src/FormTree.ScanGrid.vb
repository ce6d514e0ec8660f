Option Strict Off
Option Explicit On

Imports System.Data

Partial Public Class FormTree
    Inherits System.Windows.Forms.Form

    'Sequence data grid variables

    'Events

    ''' <summary>
    ''' Builds a fresh DataGridTableStyle for the scan grid with one column style per ComponentScans
    ''' field and records where certain columns land, so later code can read cells by position. The
    ''' layout depends on the software edition. In the GoldDisk editions the order is SerialNumber
    ''' 0, ScanDateTime 1, Merged 2, Compare 3, Passed 4, Removed 5, CompArea 6, CompDeviation 7,
    ''' MinMax 8, CompScanId 9, SequenceScanId 10, CompNetId 11. In other editions, Operator and
    ''' StimulusId shift everything after them, and CompStatus is added before CompScanId.
    ''' </summary>
    Private Sub InitScanGrid()
        Try

            ' Table style that is filled with column styles and then installed as the only style
            ' on dgScan.
            Dim ts As New DataGridTableStyle
            ' group the scan id column
            Dim idx As Short

            ' The style applies only when the grid's data source table is named ComponentScans,
            ' which is the table LoadScan queries.
            ts.MappingName = "ComponentScans"
            ts.AllowSorting = False
            ' Counts columns as they are added, so each recorded index equals the column's
            ' position in GridColumnStyles.
            idx = 0

            ' The two GoldDisk editions get a shorter layout that has no Operator, StimulusId or
            ' CompStatus column.
            If (g_SoftwareType = SoftwareType.GoldDisk Or g_SoftwareType = SoftwareType.GoldDiskUser) Then

                Dim tsSummary As New MyTextBoxColumn
                tsSummary.MappingName = "SerialNumber"
                tsSummary.HeaderText = "Serial Number"
                tsSummary.NullText = " "
                ' Serial number is the only editable text column in this layout.
                tsSummary.ReadOnly = False
                tsSummary.Width = GetColumnWidth(Me.dgScan, tsSummary.HeaderText, 0)
                ' Every column in this branch shares DefineBrushes as its cell-paint handler.
                AddHandler tsSummary.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsSummary)
                tsSummary.Dispose()
                m_SerialNumberColIdx = idx
                idx += 1

                Dim tmpStyle As New MyTextBoxColumn
                tmpStyle.MappingName() = "ScanDateTime"
                tmpStyle.HeaderText() = "Scan Date Time"
                tmpStyle.Format() = "F"
                tmpStyle.ReadOnly = True
                ' Thirteen W characters are added to the header text before measuring, so the
                ' column is wide enough for the long "F" (full date and long time) text rather
                ' than just the header.
                tmpStyle.Width() = GetColumnWidth(Me.dgScan, tmpStyle.HeaderText & "WWWWWWWWWWWWW", 0)
                tmpStyle.NullText() = " "
                AddHandler tmpStyle.OnCellPaint, AddressOf Me.DefineBrushes
                ts.GridColumnStyles.Add(tmpStyle)
                tmpStyle.Dispose()
                m_ScanDateTimeColIdx = idx
                idx += 1

                Dim tsMerge As New MyBoolColumn
                tsMerge.MappingName = "Merged"
                tsMerge.HeaderText = "Merged"
                tsMerge.Width = GetColumnWidth(Me.dgScan, tsMerge.HeaderText, 0)
                tsMerge.AllowNull = False
                tsMerge.NullText = " "
                tsMerge.ReadOnly = True
                AddHandler tsMerge.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsMerge)
                tsMerge.Dispose()
                ' No index is recorded for Merged, but the counter still advances so that later
                ' positions stay correct.
                idx += 1

                Dim tsCompare As New MyBoolColumn
                tsCompare.MappingName = "Compare"
                tsCompare.HeaderText = "Reference"
                ' The header shows "Reference" although the bound field is Compare; this check box
                ' is left editable.
                tsCompare.Width = GetColumnWidth(Me.dgScan, tsCompare.HeaderText, 0)
                tsCompare.AllowNull = False
                tsCompare.NullText = " "
                AddHandler tsCompare.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsCompare)
                tsCompare.Dispose()
                m_ReferenceColIdx = idx
                idx += 1

                Dim tsPassed As New MyBoolColumn
                tsPassed.MappingName = "Passed"
                tsPassed.HeaderText = "Passed"
                tsPassed.Width = GetColumnWidth(Me.dgScan, tsPassed.HeaderText, 0)
                tsPassed.AllowNull = False
                ' Columns from here on show vbNullChar for DBNull cells, while the serial number,
                ' date and merge columns show a space.
                tsPassed.NullText = vbNullChar
                tsPassed.ReadOnly = True
                AddHandler tsPassed.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsPassed)
                tsPassed.Dispose()
                idx += 1

                Dim tsRemove As New MyBoolColumn
                tsRemove.MappingName = "Removed"
                tsRemove.HeaderText = "Removed"
                tsRemove.Width = GetColumnWidth(Me.dgScan, tsRemove.HeaderText, 0)
                tsRemove.AllowNull = False
                tsRemove.NullText = vbNullChar
                tsRemove.ReadOnly = True
                AddHandler tsRemove.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsRemove)
                tsRemove.Dispose()
                idx += 1

                Dim tsArea As New MyTextBoxColumn
                tsArea.MappingName = "CompArea"
                tsArea.HeaderText = "Area"
                tsArea.NullText = vbNullChar
                tsArea.Width = GetColumnWidth(Me.dgScan, tsArea.HeaderText, 0)
                tsArea.ReadOnly = True
                AddHandler tsArea.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsArea)
                tsArea.Dispose()
                idx += 1

                Dim tsDev As New MyTextBoxColumn
                tsDev.MappingName = "CompDeviation"
                tsDev.HeaderText = "Deviation"
                tsDev.NullText = vbNullChar
                tsDev.Width = GetColumnWidth(Me.dgScan, tsDev.HeaderText, 0)
                tsDev.ReadOnly = True
                AddHandler tsDev.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsDev)
                tsDev.Dispose()
                idx += 1

                Dim tmpStyleMM As New MyBoolColumn
                tmpStyleMM.MappingName() = "MinMax"
                tmpStyleMM.HeaderText() = "Min/Max"
                tmpStyleMM.Width = GetColumnWidth(Me.dgScan, tmpStyleMM.HeaderText, 0)
                tmpStyleMM.AllowNull() = False
                tmpStyleMM.NullText() = vbNullChar
                tmpStyleMM.ReadOnly = True
                AddHandler tmpStyleMM.OnCellPaint, AddressOf Me.DefineBrushes
                ts.GridColumnStyles.Add(tmpStyleMM)
                tmpStyleMM.Dispose()
                m_MinMaxColIdx = idx
                ' Advances the counter exactly as the other columns do; the GoldDisk MinMax
                ' position is 8.
                idx = idx + 1

                Dim tsScanNum As New MyTextBoxColumn
                tsScanNum.MappingName = "CompScanId"
                tsScanNum.HeaderText = "Comp Scan ID"
                tsScanNum.NullText = vbNullChar
                tsScanNum.Width = GetColumnWidth(Me.dgScan, tsScanNum.HeaderText, 0)
                tsScanNum.ReadOnly = True
                AddHandler tsScanNum.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsScanNum)
                tsScanNum.Dispose()
                ' CompScanId lands at position 9 here; LoadScan depends on this value to pick the
                ' scan Id out of row 0.
                m_ScanIdColIdx = idx
                idx += 1

                Dim tmpStyleSSID As New MyTextBoxColumn
                tmpStyleSSID.MappingName = "SequenceScanId"
                tmpStyleSSID.HeaderText = "Seq Scan ID"
                tmpStyleSSID.NullText = vbNullChar
                tmpStyleSSID.Width = GetColumnWidth(Me.dgScan, tmpStyleSSID.HeaderText, 0)
                tmpStyleSSID.ReadOnly = True
                AddHandler tmpStyleSSID.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tmpStyleSSID)
                tmpStyleSSID.Dispose()
                m_SeqScanIdColIdx = idx
                idx += 1

                Dim tsID As New MyTextBoxColumn
                tsID.MappingName = "CompNetId"
                tsID.HeaderText = "Component/Net ID"
                tsID.NullText = vbNullChar
                tsID.Width = GetColumnWidth(Me.dgScan, tsID.HeaderText, 0)
                tsID.ReadOnly = True
                AddHandler tsID.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsID)
                tsID.Dispose()
                ' CompNetId is the last GoldDisk column, at position 11.
                idx += 1
            Else

                Dim tsSummary As New MyTextBoxColumn
                tsSummary.MappingName = "SerialNumber"
                tsSummary.HeaderText = "Serial Number"
                tsSummary.NullText = " "
                ' Same serial number column as the GoldDisk layout, again editable and at position
                ' 0.
                tsSummary.ReadOnly = False
                tsSummary.Width = GetColumnWidth(Me.dgScan, tsSummary.HeaderText, 0)
                AddHandler tsSummary.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsSummary)
                tsSummary.Dispose()
                m_SerialNumberColIdx = idx
                idx += 1

                ' Operator exists only in this layout and moves every following column one place
                ' to the right of its GoldDisk position.
                Dim tsOper As New MyTextBoxColumn
                tsOper.MappingName = "Operator"
                tsOper.HeaderText = "Operator"
                tsOper.NullText = " "
                tsOper.ReadOnly = True
                tsOper.Width = GetColumnWidth(Me.dgScan, tsOper.HeaderText, 0)
                AddHandler tsOper.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsOper)
                tsOper.Dispose()
                idx += 1

                Dim tmpStyle As New MyTextBoxColumn
                tmpStyle.MappingName() = "ScanDateTime"
                tmpStyle.HeaderText() = "Scan Date Time"
                tmpStyle.Format() = "F"
                tmpStyle.ReadOnly = True
                tmpStyle.Width() = GetColumnWidth(Me.dgScan, tmpStyle.HeaderText & "WWWWWWWWWWWWW", 0)
                tmpStyle.NullText() = " "
                AddHandler tmpStyle.OnCellPaint, AddressOf Me.DefineBrushes
                ts.GridColumnStyles.Add(tmpStyle)
                tmpStyle.Dispose()
                m_ScanDateTimeColIdx = idx
                idx += 1


                ' StimulusId has no OnCellPaint handler, so it is drawn without DefineBrushes.
                Dim tsStim As New MyTextBoxColumn
                tsStim.MappingName = "StimulusId"
                tsStim.HeaderText = "Stimulus Id"
                tsStim.NullText = " "
                tsStim.ReadOnly = True
                tsStim.Width = GetColumnWidth(Me.dgScan, tsStim.HeaderText, 0)
                ts.GridColumnStyles.Add(tsStim)
                tsStim.Dispose()
                ' Recorded as 3 in this layout, after SerialNumber, Operator and ScanDateTime.
                m_StimulusColIdx = idx
                idx += 1

                Dim tsMerge As New MyBoolColumn
                tsMerge.MappingName = "Merged"
                tsMerge.HeaderText = "Merged"
                tsMerge.Width = GetColumnWidth(Me.dgScan, tsMerge.HeaderText, 0)
                tsMerge.AllowNull = False
                tsMerge.NullText = " "
                tsMerge.ReadOnly = True
                AddHandler tsMerge.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsMerge)
                tsMerge.Dispose()
                idx += 1

                Dim tsCompare As New MyBoolColumn
                tsCompare.MappingName = "Compare"
                tsCompare.HeaderText = "Reference"
                tsCompare.Width = GetColumnWidth(Me.dgScan, tsCompare.HeaderText, 0)
                tsCompare.AllowNull = False
                tsCompare.NullText = " "
                AddHandler tsCompare.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsCompare)
                tsCompare.Dispose()
                ' Compare sits at position 5 here, behind the extra Operator and StimulusId
                ' columns.
                m_ReferenceColIdx = idx
                idx += 1

                Dim tsPassed As New MyBoolColumn
                tsPassed.MappingName = "Passed"
                tsPassed.HeaderText = "Passed"
                tsPassed.Width = GetColumnWidth(Me.dgScan, tsPassed.HeaderText, 0)
                tsPassed.AllowNull = False
                tsPassed.NullText = vbNullChar
                tsPassed.ReadOnly = True
                AddHandler tsPassed.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsPassed)
                tsPassed.Dispose()
                idx += 1

                Dim tsRemove As New MyBoolColumn
                tsRemove.MappingName = "Removed"
                tsRemove.HeaderText = "Removed"
                tsRemove.Width = GetColumnWidth(Me.dgScan, tsRemove.HeaderText, 0)
                tsRemove.AllowNull = False
                tsRemove.NullText = vbNullChar
                tsRemove.ReadOnly = True
                AddHandler tsRemove.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsRemove)
                tsRemove.Dispose()
                idx += 1

                Dim tsArea As New MyTextBoxColumn
                tsArea.MappingName = "CompArea"
                tsArea.HeaderText = "Area"
                tsArea.NullText = vbNullChar
                tsArea.Width = GetColumnWidth(Me.dgScan, tsArea.HeaderText, 0)
                tsArea.ReadOnly = True
                AddHandler tsArea.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsArea)
                tsArea.Dispose()
                idx += 1

                Dim tsDev As New MyTextBoxColumn
                tsDev.MappingName = "CompDeviation"
                tsDev.HeaderText = "Deviation"
                tsDev.NullText = vbNullChar
                tsDev.Width = GetColumnWidth(Me.dgScan, tsDev.HeaderText, 0)
                tsDev.ReadOnly = True
                AddHandler tsDev.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsDev)
                tsDev.Dispose()
                idx += 1

                Dim tmpStyleMM As New MyBoolColumn
                tmpStyleMM.MappingName() = "MinMax"
                tmpStyleMM.HeaderText() = "Min/Max"
                tmpStyleMM.Width = GetColumnWidth(Me.dgScan, tmpStyleMM.HeaderText, 0)
                tmpStyleMM.AllowNull() = False
                tmpStyleMM.NullText() = vbNullChar
                tmpStyleMM.ReadOnly = True
                AddHandler tmpStyleMM.OnCellPaint, AddressOf Me.DefineBrushes
                ts.GridColumnStyles.Add(tmpStyleMM)
                tmpStyleMM.Dispose()
                ' MinMax lands at position 10 in this layout.
                m_MinMaxColIdx = idx
                idx += 1

                ' CompStatus appears only in this layout; it is neither read-only nor hooked to
                ' DefineBrushes.
                Dim tsStatus As New MyTextBoxColumn
                tsStatus.MappingName = "CompStatus"
                tsStatus.HeaderText = "Status"
                tsStatus.NullText = " "
                tsStatus.Width = GetColumnWidth(Me.dgScan, tsStatus.HeaderText, 0)
                ts.GridColumnStyles.Add(tsStatus)
                tsStatus.Dispose()
                idx += 1

                Dim tsScanNum As New MyTextBoxColumn
                tsScanNum.MappingName = "CompScanId"
                tsScanNum.HeaderText = "Comp Scan ID"
                tsScanNum.NullText = vbNullChar
                tsScanNum.Width = GetColumnWidth(Me.dgScan, tsScanNum.HeaderText, 0)
                tsScanNum.ReadOnly = True
                AddHandler tsScanNum.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsScanNum)
                tsScanNum.Dispose()
                ' CompScanId is at position 12 here because of the three extra columns.
                m_ScanIdColIdx = idx
                idx += 1

                Dim tmpStyleSSID As New MyTextBoxColumn
                tmpStyleSSID.MappingName = "SequenceScanId"
                tmpStyleSSID.HeaderText = "Seq Scan ID"
                tmpStyleSSID.NullText = vbNullChar
                tmpStyleSSID.Width = GetColumnWidth(Me.dgScan, tmpStyleSSID.HeaderText, 0)
                tmpStyleSSID.ReadOnly = True
                AddHandler tmpStyleSSID.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tmpStyleSSID)
                tmpStyleSSID.Dispose()
                ' SequenceScanId is at position 13 in this layout.
                m_SeqScanIdColIdx = idx
                idx += 1

                Dim tsID As New MyTextBoxColumn
                tsID.MappingName = "CompNetId"
                tsID.HeaderText = "Component/Net ID"
                tsID.NullText = vbNullChar
                tsID.Width = GetColumnWidth(Me.dgScan, tsID.HeaderText, 0)
                tsID.ReadOnly = True
                AddHandler tsID.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tsID)
                ' CompNetId closes this layout at position 14.
                tsID.Dispose()

            End If

            ts.PreferredRowHeight = m_RowHeight

            ' Existing styles are removed first so that only this ComponentScans style can match,
            ' even though LoadScan also clears them before calling.
            Me.dgScan.TableStyles.Clear()
            Me.dgScan.TableStyles.Add(ts)

            ts.Dispose()

        Catch exp As Exception
            ' Errors are reported and swallowed, so the caller goes on to bind data whether or not
            ' the style was installed.
            DisplayException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Handles signature deletion from the sequence, component and range forms in the same way: it
    ''' reloads scans for the current component and notifies listeners.
    ''' </summary>
    Private Sub OnSequenceDeleteSignature() Handles m_frmSequence.SequenceDelSignature, m_frmComponent.ComponentDelSignature, m_frmRange.RangeDelSignature
        Try

            ' force all the data to reload
            LoadScan()
            RaiseEvent ScanUpdated()

        Catch exp As Exception
            DisplayException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Raises DataUpdated with the current sequence, component, pin and range names only when all
    ''' four objects exist. Otherwise nothing is raised. The last argument is always an empty
    ''' string.
    ''' </summary>
    Private Sub DataLoaded()
        If (Not g_Sequence Is Nothing) Then
            If (Not g_Component Is Nothing) Then
                If (Not g_Pin Is Nothing) Then
                    If (Not g_Range Is Nothing) Then
                        RaiseEvent DataUpdated(g_Sequence.GetName(), g_Component.GetName(), g_Pin.GetName(), g_Range.GetName(), "")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the Boards table into g_Board and selects Id "1" as the current board, then takes its
    ''' name from the current row. Outside Control mode, it shows the board instructions when that
    ''' row's ShowInstructions flag is true, and refreshes the form title and image pane.
    ''' </summary>
    Private Sub LoadBoard()
        Dim RowR As System.Data.DataRow = Nothing
        Dim sInstructions As String = ""
        Try
            g_Dorrovel.SetStatusMessage("Loading Board Data...", False)
            Dim sQuery As String = "SELECT * FROM Boards"

            If (g_Board.SetDataTable(sQuery)) Then
                ' The board Id is always set to "1", matching the BoardId = 1 filter that
                ' LoadSequence uses.
                g_Board.SetId("1")
                g_Board.GetCurrentDataRow(RowR)
                g_Board.SetName(ConvertToString(RowR.Item("Name")))

                ' Control mode only loads the board name; instructions, title and image pane
                ' updates are skipped.
                If (g_SoftwareMode <> SoftwareMode.Control) Then
                    If (Not g_Board Is Nothing) Then
                        g_Board.GetCurrentDataRow(RowR)

                        If (ConvertToBoolean(RowR("ShowInstructions"))) Then
                            GetBoardInstructions(sInstructions)
                            Dim frm As New FormInstructions
                            frm.Tag = sInstructions
                            frm.Text = "Board Instructions"
                            ' The instructions text reaches FormInstructions through its Tag, and
                            ' the form is disposed once the dialog closes.
                            ShowModalDialog(frm, False)
                            frm.Dispose()
                        End If
                        RowR = Nothing
                        Me.SetFormTitle("")
                        g_Dorrovel.UpdateImagePaneOnLoadBoard()
                    End If
                End If
                RowR = Nothing
            End If
        Catch exp As Exception
            DisplayException(exp)
        End Try
        ' Runs after the Try block, so the status message is cleared on success and on failure.
        g_Dorrovel.SetStatusMessage("", False)
    End Sub

    ''' <summary>
    ''' Loads board 1's sequences, binds them to dgSequence, and makes row 0 the current sequence.
    ''' Returns False when the query fails, there are no rows, the grid has no table style, or an
    ''' exception occurs. Every failure path leaves the sequence Id "0", the name Nothing and the
    ''' external Id "0", except the table-style failure and exceptions, which keep the sequence that
    ''' was already selected.
    ''' </summary>
    Public Function LoadSequence(Optional ByVal bShowInstructions As Boolean = True) As Boolean
        LoadSequence = True

        Dim rowR As DataRow = Nothing
        Dim ClassObj As ClsBase = Nothing
        Dim DataTableObj As DataTable = Nothing
        Dim lRowCount As Long

        Dim sInstructions As String = ""
        Try
            g_Dorrovel.SetStatusMessage("Loading Sequence Data...", False)

            ' The sort comes from the registry, with "OrderNumber ASC" as the default. It is used
            ' both in the SQL ORDER BY and as the DataView sort.
            Dim sSort As String = GetRegKey("Sequence", "OrderNumber ASC", "Sort", Nothing)
            Dim sQuery As String = "SELECT * FROM Sequences WHERE BoardId = 1 ORDER BY " & sSort

            If (g_Sequence.SetDataTable(sQuery)) Then
                If (g_Sequence.GetRowCount(lRowCount)) Then
                    If (lRowCount > 0) Then
                        Me.dgSequence.DataSource = g_Sequence.GetDataView()
                        ' Row 0 is read before the view's Sort is set, relying on the query's
                        ' ORDER BY using the same sort string to put the same row first.
                        g_Sequence.SetId(ConvertToString(Me.dgSequence.Item(0, m_SeqIdColIdx)))
                        g_Sequence.SetName(ConvertToString(Me.dgSequence.Item(0, 0)))
                        Dim tmpView As DataView = CType(dgSequence.DataSource, DataView)
                        tmpView.Sort = sSort
                        ' Validates sequence names as they are edited; see
                        ' CheckName_ColumnChanging.
                        AddHandler g_Sequence.GetDataView.Table.ColumnChanging, AddressOf CheckName_ColumnChanging

                        ' Finds the longest trimmed sequence name across all boards, so the first
                        ' column can be sized to fit it.
                        Dim sSQLStr As String = "SELECT TOP 1 Name FROM Sequences WHERE LEN(RTRIM(Name)) = (SELECT MAX(LEN(RTRIM(Name))) FROM Sequences)"
                        Dim dt As New DataTable
                        g_Sequence.ExecuteQuery(sSQLStr, dt)

                        ' Without a table style there is no column to size, so loading is reported
                        ' as failed, although the grid is already bound.
                        If (dgSequence.TableStyles.Count < 1) Then
                            DisplayMessage("Unable to load Sequence, no Table Style", MsgBoxStyle.OkOnly, "Load Sequence", True)
                            LoadSequence = False
                        Else
                            dgSequence.TableStyles.Item(0).GridColumnStyles.Item(0).Width = GetColumnWidth(dgSequence, ConvertToString(dt.Rows(0).Item(0)), 0)

                            ' Records whether the sort is by order number; for example
                            ' "OrderNumber ASC" gives True and "Name DESC" gives False.
                            m_SequenceSortOnOrderNumber = (sSort.IndexOf("OrderNumber") >= 0)
                            g_Dorrovel.HandleSequenceChange()

                            g_Sequence.GetCurrentDataRow(rowR)

                            If (g_SoftwareMode <> SoftwareMode.Control) Then
                                ' Instructions appear only outside Control mode, when the caller
                                ' allows it and the current row's ShowInstructions flag is true.
                                If (bShowInstructions AndAlso ConvertToBoolean(rowR("ShowInstructions"))) Then
                                    Me.DisplaySequenceInstructions()
                                End If
                            End If

                            rowR = Nothing
                        End If
                        dt.Dispose()
                    Else
                        Me.dgSequence.DataSource = Nothing
                        g_Sequence.SetId("0")
                        g_Sequence.SetName(Nothing)
                        g_SeqExternal.SetId("0")

                        LoadSequence = False
                    End If
                Else
                    Me.dgSequence.DataSource = Nothing
                    g_Sequence.SetId("0")
                    g_Sequence.SetName(Nothing)
                    g_SeqExternal.SetId("0")
                    LoadSequence = False
                End If
            Else
                Me.dgSequence.DataSource = Nothing
                g_Sequence.SetId("0")
                g_Sequence.SetName(Nothing)
                g_SeqExternal.SetId("0")
                LoadSequence = False
            End If

            ' Sequence externals and sequence scans are reloaded after every branch, including the
            ' failure branches, unless an exception occurred first.
            g_SeqExternal.SetDataTable("SELECT * FROM SequenceExternals")
            g_SeqScan.SetDataTable("SELECT * FROM SequenceScans")

        Catch exp As Exception
            DisplayException(exp)
            LoadSequence = False
        End Try

        g_Dorrovel.SetStatusMessage("", False)

    End Function

#Region "Sequence Instructions"

    ''' <summary>
    ''' Reads the instruction text for one sequence from SequenceInstructions and decodes the stored
    ''' bytes as UTF-16 (Encoding.Unicode). sInstructions is only written when exactly one row
    ''' matches; with zero or several rows it keeps the caller's value.
    ''' </summary>
    Public Sub GetSequenceInstructions(ByVal sSeqId As String, ByRef sInstructions As String)
        Dim ClassObj As ClsBase = Nothing
        Dim DataTableObj As DataTable = Nothing
        Dim buf() As Byte
        Dim lSeqId As Long

        ' A non-numeric Id leaves lSeqId at 0, so the query then looks for SeqId = 0.
        Long.TryParse(sSeqId, lSeqId)

        ClassObj = New ClsBase(gDatabaseObject, "SequenceInstructions", "InstId")

        If (Not ClassObj Is Nothing) Then
            If (ClassObj.SetDataTable("SELECT * FROM SequenceInstructions WHERE SeqId = " & lSeqId.ToString())) Then
                If (ClassObj.GetDataTable(DataTableObj)) Then
                    If (Not DataTableObj Is Nothing) Then
                        If (DataTableObj.Rows.Count = 1) Then
                            buf = ConvertToByteArray(DataTableObj.Rows(0).Item("Instructions"))
                            sInstructions = System.Text.Encoding.Unicode.GetString(buf)
                            ClassObj.Dispose(True, False)
                        End If
                        buf = New Byte() {}
                        DataTableObj.Clear()
                        DataTableObj.Dispose()
                    End If
                End If
            End If
            ClassObj.Dispose(True, False)
            ClassObj = Nothing
        End If


    End Sub

#End Region

    ''' <summary>
    ''' Reloads the scans of the current component into dgScan. It rebuilds the column layout first,
    ''' because the scan Id is read by the position InitScanGrid records. When there is no grid, no
    ''' scan object, no component, or a component Id below 1, it exits early after clearing the grid
    ''' and resetting the scan Id and name. The sort order comes from the registry and defaults to
    ''' "SerialNumber ASC".
    ''' </summary>
    Public Sub LoadScan()
        Try
            Dim sScanSort As String = GetRegKey("Scan", "SerialNumber ASC", "Sort", Nothing)

            If (dgScan Is Nothing) Then
                Exit Sub
            End If
            If g_Scan Is Nothing Then
                dgScan.DataSource = Nothing
                Exit Sub
            End If

            If (g_Component Is Nothing) Then
                dgScan.DataSource = Nothing
                g_Scan.SetId("0")
                g_Scan.SetName("")
                g_Scan.SetId("0")
                Exit Sub
            End If

            ' An Id such as "0" means no component is selected, so the grid is cleared instead of
            ' queried.
            If ConvertToInteger(g_Component.GetId) < 1 Then
                dgScan.DataSource = Nothing
                g_Scan.SetId("0")
                g_Scan.SetName("")
                g_Scan.SetId("0")
                Exit Sub
            End If

            ' Set only after the guards; the early exits return before the status message is
            ' cleared at the end.
            g_Dorrovel.SetStatusMessage("Loading Scan Data...", False)

            Dim lRowCount As Long

            For Each ts As DataGridTableStyle In dgScan.TableStyles
                RemoveEditBoxes(ts)
            Next
            dgScan.TableStyles.Clear()
            ' Must run before row 0 is read below, because it assigns m_ScanIdColIdx for the
            ' current edition's layout.
            Me.InitScanGrid()

            ' The component Id is converted to an integer before it is placed in the SQL.
            Dim sQuery As String = "SELECT * FROM ComponentScans WHERE CompNetId = " & CStr(ConvertToInteger(g_Component.GetId))
            sQuery &= " ORDER BY " & sScanSort

            ' Unbinds first so that a failed query or an empty result leaves the grid empty
            ' instead of showing the previous component's scans.
            dgScan.DataSource = Nothing
            If (g_Scan.SetDataTable(sQuery)) Then
                g_Scan.GetRowCount(lRowCount)

                If (lRowCount > 0) Then
                    dgScan.DataSource = g_Scan.GetDataView()
                    Dim tmpView As DataView = CType(dgScan.DataSource, DataView)
                    ' The sort is applied before row 0 is read, so the selected Id belongs to the
                    ' top row as displayed.
                    tmpView.Sort = sScanSort
                    dgScan.Select(0)

                    'need to set the Id from the scan item selected
                    g_Scan.SetId(ConvertToString(Me.dgScan.Item(0, m_ScanIdColIdx)))
                    ' Column 0 is SerialNumber in both layouts, so the scan name is the serial
                    ' number of the first row.
                    g_Scan.SetName(ConvertToString(Me.dgScan.Item(0, 0)))
                    m_MultiSel(4).Reset()
                Else
                    g_Scan.SetId("0")
                    g_Scan.SetName(Nothing)
                End If
            Else
                g_Scan.SetId("0")
                g_Scan.SetName(Nothing)
            End If
        Catch exp As Exception
            DisplayException(exp)
        End Try
        g_Dorrovel.SetStatusMessage("", False)
    End Sub

    ''' <summary>
    ''' Checks edits to the sequence Name column. If the proposed name contains a single quote,
    ''' backtick or double quote, it sets a row error and a column error; otherwise it clears all
    ''' errors on the row. The value is still stored, because the handler only marks errors and
    ''' never cancels the change.
    ''' </summary>
    Private Sub CheckName_ColumnChanging(ByVal sender As Object, _
                                         ByVal e As System.Data.DataColumnChangeEventArgs)

        If e.Column.ColumnName.Equals("Name") Then
            ' The checks run in order, so a name containing several of these characters is flagged
            ' by the first match only.
            If CStr(e.ProposedValue).Contains("'") Then
                Dim limitValue As Object = e.ProposedValue
                e.Row.RowError = "The Name column contains a '"
                e.Row.SetColumnError(e.Column, "Product cannot be " & CStr(limitValue))
            ElseIf CStr(e.ProposedValue).Contains("`") Then
                Dim limitValue As Object = e.ProposedValue
                e.Row.RowError = "The Name column contains a '"
                e.Row.SetColumnError(e.Column, "Product cannot be " & CStr(limitValue))
            ElseIf CStr(e.ProposedValue).Contains("""") Then
                Dim limitValue As Object = e.ProposedValue
                e.Row.RowError = "The Name column contains a '"
                e.Row.SetColumnError(e.Column, "Product cannot be " & CStr(limitValue))
            Else
                ' ClearErrors removes every error on the row, including errors on columns other
                ' than Name.
                e.Row.ClearErrors()
            End If
        End If

    End Sub

End Class
