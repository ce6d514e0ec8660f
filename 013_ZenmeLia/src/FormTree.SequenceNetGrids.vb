Imports DorrovelControl
Imports System.Text
Imports System.ComponentModel
Imports System.Drawing.Color
Imports HWVDBDatabase.WorkstationData
Imports System.IO

Partial Public Class FormTree
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the "Sequences" table style column by column and installs it on dgSequence, replacing
    ''' any style already there. Gold disk editions get a short layout; every other edition gets a
    ''' longer one shaped by the two-pin check, the external system names and several feature
    ''' checks. Each recorded column stores its position in a ...ColIdx field.
    ''' </summary>
    Private Sub InitSequenceGrid()

        Try

            ' Counts columns as they are added. Its value before the increment is the index stored
            ' for the column just added, so it must advance for every column, whether or not that
            ' column's index is recorded.
            Dim ColNum As Short = 0

            Dim ts As New DataGridTableStyle
            ' The DataGrid applies a table style whose MappingName matches the bound table's name,
            ' so the data source must expose a table named "Sequences" for this layout to show.
            ts.MappingName = "Sequences"
            ' Header clicks do not re-sort rows, so rows keep the order the data source gives
            ' them.
            ts.AllowSorting = False

            ' Or evaluates both comparisons. Either gold disk edition gets the short layout: name
            ' 0, order 1, type 2, compare priority 3, stop 4, show instructions 5, tracker 6,
            ' sequence ID 7, board ID 8.
            If g_SoftwareType = SoftwareType.GoldDisk Or _
               g_SoftwareType = SoftwareType.GoldDiskUser Then

                Dim tb As MyTextBoxColumn
                Dim bc As MyComboBoxColumn
                Dim bb As MyBoolColumn

                'Name
                tb = New MyTextBoxColumn
                tb.MappingName = "Name"
                tb.HeaderText = "Name          "
                ' The width comes from GetColumnWidth, given the grid and the header text with its
                ' trailing spaces; text and check box columns pass 0 as the third argument.
                tb.Width = GetColumnWidth(dgSequence, tb.HeaderText, 0)
                ' NullText is what a cell shows when its value is null. Text columns here use the
                ' null character; check box and combo columns use a single space.
                tb.NullText = ControlChars.NullChar
                ' Every column sends its OnCellPaint event to DefineBrushes, so all cell painting
                ' in both grids passes through that one handler.
                AddHandler tb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tb)
                tb.Dispose()
                m_SequenceNameColIdx = ColNum : ColNum += 1

                'Order Number
                tb = New MyTextBoxColumn
                tb.MappingName = "OrderNumber"
                tb.HeaderText = "Order Number"
                tb.Width = GetColumnWidth(dgSequence, tb.HeaderText, 0)
                tb.NullText = ControlChars.NullChar
                AddHandler tb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tb)
                tb.Dispose()
                m_SequenceOrderColIdx = ColNum : ColNum += 1

                'Type
                tb = New MyTextBoxColumn
                tb.MappingName = "Type"
                tb.HeaderText = "Type     "
                tb.Width = GetColumnWidth(dgSequence, tb.HeaderText, 0)
                tb.NullText = ControlChars.NullChar
                ' Read-only: the user can see the value in the grid but cannot edit it in place.
                tb.ReadOnly = True
                AddHandler tb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tb)
                tb.Dispose()
                m_SequenceTypeColIdx = ColNum : ColNum += 1

                'Compare Priority
                bc = New MyComboBoxColumn
                bc.MappingName = "ComparePriority"
                bc.HeaderText = "Compare Priority"
                ' Combo columns pass their drop-down's width as the third argument, so that width
                ' is taken into account along with the header text.
                bc.Width = GetColumnWidth(dgSequence, bc.HeaderText, bc.ColumnComboBox.Width)
                bc.NullText = " "
                AddHandler bc.OnCellPaint, AddressOf DefineBrushes
                ' The drop-down choices come from ComparePriority, while the cell itself holds the
                ' row's ComparePriority field.
                bc.ColumnComboBox.DataSource = ComparePriority
                ts.GridColumnStyles.Add(bc)
                bc.Dispose()
                m_SequenceCompareColIdx = ColNum : ColNum += 1

                'Stop On Failed Comparison/Net
                bb = New MyBoolColumn
                bb.MappingName = "StopOnFailedComp"
                ' Maps to the same field as the other layout's stop column, but its header
                ' mentions nets as well as components.
                bb.HeaderText = "Stop On Failed Comp/Net"
                bb.Width = GetColumnWidth(dgSequence, bb.HeaderText, 0)
                bb.AllowNull = False
                bb.NullText = " "
                AddHandler bb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(bb)
                bb.Dispose()
                m_SequenceStopColIdx = ColNum : ColNum += 1

                'Show Instructions
                bb = New MyBoolColumn
                bb.MappingName = "ShowInstructions"
                bb.HeaderText = "Show Instructions"
                bb.AllowNull = False
                bb.NullText = " "
                bb.Width = GetColumnWidth(dgSequence, bb.HeaderText, 0)
                AddHandler bb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(bb)
                bb.Dispose()
                m_SequenceShowColIdx = ColNum : ColNum += 1

                'Enable Tracker
                bb = New MyBoolColumn
                bb.MappingName = "EnableTracker"
                bb.HeaderText = "Enable Tracker"
                bb.AllowNull = False
                bb.NullText = " "
                bb.Width = GetColumnWidth(dgSequence, bb.HeaderText, 0)
                AddHandler bb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(bb)
                bb.Dispose()
                m_SeqTrackerColIdx = ColNum : ColNum += 1

                'Sequence ID
                tb = New MyTextBoxColumn
                tb.MappingName = "SeqId"
                tb.HeaderText = "Sequence ID"
                tb.Width = GetColumnWidth(dgSequence, tb.HeaderText, 0)
                tb.NullText = ControlChars.NullChar
                tb.ReadOnly = True
                ts.GridColumnStyles.Add(tb)
                tb.Dispose()
                m_SeqIdColIdx = ColNum : ColNum += 1
                AddHandler tb.OnCellPaint, AddressOf DefineBrushes

                ' Board ID gets no index field. ColNum still advances so that its count matches
                ' the number of columns in the style.
                tb = New MyTextBoxColumn
                tb.MappingName = "BoardId"
                tb.HeaderText = "Board ID"
                tb.Width = GetColumnWidth(dgSequence, tb.HeaderText, 0)
                tb.NullText = ControlChars.NullChar
                tb.ReadOnly = True
                ts.GridColumnStyles.Add(tb)
                tb.Dispose()
                ColNum += 1
                AddHandler tb.OnCellPaint, AddressOf DefineBrushes


            Else


                ' Full layout. With every optional column present the order is: name 0, order 1,
                ' type 2, side 3, slot 4, Z home 5, compare 6, stop 7, store ASCII 8, level 9,
                ' file 10, passed 11, show 12, the four Z columns 13 to 16, tracker 17, externals
                ' 18 to 21, DH 22, sequence ID 23, board ID 24.
                Dim tb As MyTextBoxColumn
                Dim bc As MyComboBoxColumn
                Dim bb As MyBoolColumn

                'Name
                tb = New MyTextBoxColumn
                tb.MappingName = "Name"
                tb.HeaderText = "Name          "
                tb.Width = GetColumnWidth(dgSequence, tb.HeaderText, 0)
                tb.NullText = ControlChars.NullChar
                AddHandler tb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tb)
                tb.Dispose()
                m_SequenceNameColIdx = ColNum : ColNum += 1

                'Order Number
                tb = New MyTextBoxColumn
                tb.MappingName = "OrderNumber"
                tb.HeaderText = "Order Number"
                tb.Width = GetColumnWidth(dgSequence, tb.HeaderText, 0)
                tb.NullText = ControlChars.NullChar
                AddHandler tb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tb)
                tb.Dispose()
                m_SequenceOrderColIdx = ColNum : ColNum += 1

                'Type
                tb = New MyTextBoxColumn
                tb.MappingName = "Type"
                tb.HeaderText = "Type     "
                tb.Width = GetColumnWidth(dgSequence, tb.HeaderText, 0)
                tb.NullText = ControlChars.NullChar
                tb.ReadOnly = True
                AddHandler tb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tb)
                tb.Dispose()
                m_SequenceTypeColIdx = ColNum : ColNum += 1

                'Top Bottom
                tb = New MyTextBoxColumn
                ' InitNetGrid reads this same "Side" field from the current sequence row to decide
                ' which pin columns the net grid shows.
                tb.MappingName = "Side"
                tb.HeaderText = "Side  "
                tb.Width = GetColumnWidth(dgSequence, tb.HeaderText, 0)
                tb.NullText = ControlChars.NullChar
                tb.ReadOnly = True
                AddHandler tb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tb)
                tb.Dispose()
                m_SequenceTopColIdx = ColNum : ColNum += 1


                'slot
                If Not g_Dorrovel.IsTwoPin() Then
                    ' Added only when g_Dorrovel.IsTwoPin() returns False. When it is skipped,
                    ' every later column moves down one place: Z home becomes index 4 instead of
                    ' 5.
                    bc = New MyComboBoxColumn
                    bc.MappingName = "Slot"
                    bc.HeaderText = "Slot    "
                    bc.Width = GetColumnWidth(dgSequence, bc.HeaderText, bc.ColumnComboBox.Width)
                    bc.NullText = ControlChars.NullChar
                    ' Slot choices come from the Slot source.
                    bc.ColumnComboBox.DataSource = Slot
                    AddHandler bc.OnCellPaint, AddressOf DefineBrushes
                    ts.GridColumnStyles.Add(bc)
                    bc.Dispose()
                    m_SequenceSlotColIdx = ColNum : ColNum += 1

                End If

                'Z Home Between Comparison
                bb = New MyBoolColumn
                bb.MappingName = "ZHomeComp"
                bb.HeaderText = "Z Home Between Comp/Net"
                bb.Width = GetColumnWidth(dgSequence, bb.HeaderText, 0)
                bb.AllowNull = False
                bb.NullText = " "
                AddHandler bb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(bb)
                bb.Dispose()
                ' Z home is index 5 with the slot column and 4 without; it has no column at all in
                ' the gold disk layout.
                m_SequenceZHomeColIdx = ColNum : ColNum += 1

                'Compare Priority
                bc = New MyComboBoxColumn
                bc.MappingName = "ComparePriority"
                bc.HeaderText = "Compare Priority"
                bc.Width = GetColumnWidth(dgSequence, bc.HeaderText, bc.ColumnComboBox.Width)
                bc.NullText = " "
                AddHandler bc.OnCellPaint, AddressOf DefineBrushes
                bc.ColumnComboBox.DataSource = ComparePriority
                ts.GridColumnStyles.Add(bc)
                bc.Dispose()
                ' Compare priority is index 3 in the gold disk layout but 5 or 6 here, depending
                ' on the slot column.
                m_SequenceCompareColIdx = ColNum : ColNum += 1

                'Stop On Failed Component
                bb = New MyBoolColumn
                bb.MappingName = "StopOnFailedComp"
                bb.HeaderText = "Stop On Failed Component"
                bb.Width = GetColumnWidth(dgSequence, bb.HeaderText, 0)
                bb.AllowNull = False
                bb.NullText = " "
                AddHandler bb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(bb)
                bb.Dispose()
                m_SequenceStopColIdx = ColNum : ColNum += 1

                'Auto Store Ascii
                bb = New MyBoolColumn
                bb.MappingName = "AutoStoreASCII"
                bb.HeaderText = "Auto Store ASCII"
                bb.Width = GetColumnWidth(dgSequence, bb.HeaderText, 0)
                bb.AllowNull = False
                bb.NullText = " "
                AddHandler bb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(bb)
                bb.Dispose()
                m_SequenceStoreColIdx = ColNum : ColNum += 1

                'Auto Store Level
                bc = New MyComboBoxColumn
                bc.MappingName = "AutoStoreLevel"
                bc.HeaderText = "Auto Store Level"
                bc.NullText = " "
                bc.Width = GetColumnWidth(dgSequence, bc.HeaderText, bc.ColumnComboBox.Width)
                AddHandler bc.OnCellPaint, AddressOf DefineBrushes
                ' Auto store level choices come from AutoStoreLevel.
                bc.ColumnComboBox.DataSource = AutoStoreLevel
                ts.GridColumnStyles.Add(bc)
                bc.Dispose()
                m_SequenceLevelColIdx = ColNum : ColNum += 1

                'Auto Store File
                tb = New MyTextBoxColumn
                tb.MappingName = "AutoStoreFile"
                tb.HeaderText = "Auto Store File"
                tb.Width = GetColumnWidth(dgSequence, tb.HeaderText, 0)
                ' The auto store file is shown but cannot be typed into in the grid.
                tb.ReadOnly = True
                tb.NullText = " "
                AddHandler tb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tb)
                tb.Dispose()
                m_SequenceFileColIdx = ColNum : ColNum += 1

                'Auto Store Passed
                bb = New MyBoolColumn
                bb.MappingName = "AutoStorePassed"
                bb.HeaderText = "Auto Store Passed"
                bb.Width = GetColumnWidth(dgSequence, bb.HeaderText, 0)
                bb.AllowNull = False
                bb.NullText = " "
                AddHandler bb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(bb)
                bb.Dispose()
                m_SequencePassColIdx = ColNum : ColNum += 1

                'Show Instructions
                bb = New MyBoolColumn
                bb.MappingName = "ShowInstructions"
                bb.HeaderText = "Show Instructions"
                bb.AllowNull = False
                bb.NullText = " "
                bb.Width = GetColumnWidth(dgSequence, bb.HeaderText, 0)
                AddHandler bb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(bb)
                bb.Dispose()
                m_SequenceShowColIdx = ColNum : ColNum += 1

                'Top Z Up
                tb = New MyTextBoxColumn
                ' The four Z position columns (top up, top down, bottom up, bottom down) are
                ' read-only and sit in consecutive positions.
                tb.MappingName = "TopZUp"
                tb.HeaderText = "Top Z Up"
                tb.Width = GetColumnWidth(dgSequence, tb.HeaderText, 0)
                tb.NullText = ControlChars.NullChar
                tb.ReadOnly = True
                AddHandler tb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tb)
                tb.Dispose()
                m_SequenceUpTopColIdx = ColNum : ColNum += 1

                'Top Z Down
                tb = New MyTextBoxColumn
                tb.MappingName = "TopZDown"
                tb.HeaderText = "Top Z Down"
                tb.Width = GetColumnWidth(dgSequence, tb.HeaderText, 0)
                tb.NullText = ControlChars.NullChar
                tb.ReadOnly = True
                AddHandler tb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tb)
                tb.Dispose()
                m_SequenceDownTopColIdx = ColNum : ColNum += 1

                'Bottom Z Up
                tb = New MyTextBoxColumn
                tb.MappingName = "BottomZUp"
                tb.HeaderText = "Bottom Z Up"
                tb.Width = GetColumnWidth(dgSequence, tb.HeaderText, 0)
                tb.NullText = ControlChars.NullChar
                tb.ReadOnly = True
                AddHandler tb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tb)
                tb.Dispose()
                m_SequenceUpBottomColIdx = ColNum : ColNum += 1

                'Bottom Z Down
                tb = New MyTextBoxColumn
                tb.MappingName = "BottomZDown"
                tb.HeaderText = "Bottom Z Down"
                tb.Width = GetColumnWidth(dgSequence, tb.HeaderText, 0)
                tb.NullText = ControlChars.NullChar
                tb.ReadOnly = True
                AddHandler tb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(tb)
                tb.Dispose()
                m_SequenceDownBottomColIdx = ColNum : ColNum += 1


                'Enable Tracker
                bb = New MyBoolColumn
                bb.MappingName = "EnableTracker"
                bb.HeaderText = "Enable Tracker"
                bb.AllowNull = False
                bb.NullText = " "
                bb.Width = GetColumnWidth(dgSequence, bb.HeaderText, 0)
                AddHandler bb.OnCellPaint, AddressOf DefineBrushes
                ts.GridColumnStyles.Add(bb)
                bb.Dispose()
                ' Tracker is index 17 with the slot column and 16 without; it is 6 in the gold
                ' disk layout.
                m_SeqTrackerColIdx = ColNum : ColNum += 1

                'External NFSA, SX, AccessRF
                If g_ExternalSystemNames(0) <> "" AndAlso _
                           (GetNFSAFeature() Or GetAccessRFFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature()) Then
                    ' Added only when the first external system name is non-empty and at least one
                    ' of the NFSA, AccessRF, workstation SDK or prototype feature checks returns
                    ' True. AndAlso skips every feature call when the name is empty; otherwise the
                    ' Or calls all four.
                    bb = New MyBoolColumn
                    bb.MappingName = "EnableExternal1"
                    ' The header is "Enable " followed by the configured name, so the width from
                    ' GetColumnWidth varies with that name.
                    bb.HeaderText = "Enable " & g_ExternalSystemNames(0)
                    bb.AllowNull = False
                    bb.NullText = " "
                    bb.Width = GetColumnWidth(dgSequence, bb.HeaderText, 0)
                    AddHandler bb.OnCellPaint, AddressOf DefineBrushes
                    ts.GridColumnStyles.Add(bb)
                    bb.Dispose()
                    m_SeqE1ColIdx = ColNum : ColNum += 1
                End If


                'External L3Scope, AccessEME
                If g_ExternalSystemNames(1) <> "" AndAlso
                                        (GetL3ScopeFeature() Or GetEMEFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature()) Then
                    ' The second external slot follows the same rule, gated by the L3Scope, EME,
                    ' workstation SDK and prototype checks. If the first external column was
                    ' skipped, this one takes index 18 (with slot shown).
                    bb = New MyBoolColumn
                    bb.MappingName = "EnableExternal2"
                    bb.HeaderText = "Enable " & g_ExternalSystemNames(1)
                    bb.AllowNull = False
                    bb.NullText = " "
                    bb.Width = GetColumnWidth(dgSequence, bb.HeaderText, 0)
                    AddHandler bb.OnCellPaint, AddressOf DefineBrushes
                    ts.GridColumnStyles.Add(bb)
                    bb.Dispose()
                    m_SeqE2ColIdx = ColNum : ColNum += 1
                End If


                'External NIScope, AccessEME
                If g_ExternalSystemNames(2) <> "" AndAlso
                                        (GetNIScopeFeature() Or GetEMEFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature()) Then

                    ' The third external slot is gated by its own name and the NIScope, EME,
                    ' workstation SDK and prototype checks.
                    bb = New MyBoolColumn
                    bb.MappingName = "EnableExternal3"
                    bb.HeaderText = "Enable " & g_ExternalSystemNames(2)
                    bb.AllowNull = False
                    bb.NullText = " "
                    bb.Width = GetColumnWidth(dgSequence, bb.HeaderText, 0)
                    AddHandler bb.OnCellPaint, AddressOf DefineBrushes
                    ts.GridColumnStyles.Add(bb)
                    bb.Dispose()
                    m_SeqE3ColIdx = ColNum : ColNum += 1

                End If

                'External NIScope, AccessEME
                If g_ExternalSystemNames(3) <> "" AndAlso
                                        (GetNIScopeFeature() Or GetEMEFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature()) Then

                    ' The fourth external slot is gated by its own name and the same feature
                    ' checks as the third.
                    bb = New MyBoolColumn
                    bb.MappingName = "EnableExternal4"
                    bb.HeaderText = "Enable " & g_ExternalSystemNames(3)
                    bb.AllowNull = False
                    bb.NullText = " "
                    bb.Width = GetColumnWidth(dgSequence, bb.HeaderText, 0)
                    AddHandler bb.OnCellPaint, AddressOf DefineBrushes
                    ts.GridColumnStyles.Add(bb)
                    bb.Dispose()
                    m_SeqE4ColIdx = ColNum : ColNum += 1

                End If

                'Two Headed Prober
                If GetTwoHeadedProberFeature() Then
                    ' Added only when GetTwoHeadedProberFeature returns True. It follows whichever
                    ' external columns were added, so its index ranges from 17 to 22.
                    bb = New MyBoolColumn
                    bb.MappingName = "EnableDH"
                    bb.HeaderText = "Enable DH/DH2"
                    bb.AllowNull = False
                    bb.NullText = " "
                    bb.Width = GetColumnWidth(dgSequence, bb.HeaderText, 0)
                    AddHandler bb.OnCellPaint, AddressOf DefineBrushes
                    ts.GridColumnStyles.Add(bb)
                    bb.Dispose()
                    m_SeqTHPColIdx = ColNum : ColNum += 1
                End If

                'Sequence ID
                tb = New MyTextBoxColumn
                ' Sequence ID comes after all optional columns. Its index ranges from 17 (no slot
                ' and no optional columns) through 18 (slot only) up to 23 (with all of them).
                tb.MappingName = "SeqId"
                tb.HeaderText = "Sequence ID"
                tb.Width = GetColumnWidth(dgSequence, tb.HeaderText, 0)
                tb.NullText = ControlChars.NullChar
                tb.ReadOnly = True
                ts.GridColumnStyles.Add(tb)
                tb.Dispose()
                m_SeqIdColIdx = ColNum : ColNum += 1
                AddHandler tb.OnCellPaint, AddressOf DefineBrushes

                ' Board ID is always the last column, one past sequence ID.
                tb = New MyTextBoxColumn
                tb.MappingName = "BoardId"
                tb.HeaderText = "Board ID"
                tb.Width = GetColumnWidth(dgSequence, tb.HeaderText, 0)
                tb.NullText = ControlChars.NullChar
                tb.ReadOnly = True
                ts.GridColumnStyles.Add(tb)
                tb.Dispose()
                ColNum += 1
                AddHandler tb.OnCellPaint, AddressOf DefineBrushes

            End If


            ' Row height is set only after all columns are in the style.
            ts.PreferredRowHeight = m_RowHeight

            ' Clearing first makes a repeat call replace the style for "Sequences" rather than add
            ' a second style for the same table.
            dgSequence.TableStyles.Clear()
            dgSequence.TableStyles.Add(ts)
            ts.Dispose()

        Catch ex As Exception
            ' Any exception raised while building goes to DisplayException, and the method returns
            ' normally. If it is thrown before the clear, dgSequence keeps the style it already
            ' had.
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Takes the edit boxes of a style's text columns off the grid before the style is dropped:
    ''' Mono leaves a dropped column's edit box on the grid, its text drawn over the rows.
    ''' </summary>
    Private Shared Sub RemoveEditBoxes(ByVal ts As DataGridTableStyle)
        For Each c As DataGridTextBoxColumn In ts.GridColumnStyles.OfType(Of DataGridTextBoxColumn)()
            c.TextBox.Parent = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Builds a new "Components" table style into m_tsNet. The pin columns depend on the side of
    ''' the sequence selected in g_Sequence; all other columns are fixed. Only the name and net ID
    ''' positions are recorded.
    ''' </summary>
    Private Sub InitNetGrid()

        ' Both pin columns are shown unless a current sequence row names a side.
        Dim TopDefined As Boolean = True
        Dim BottomDefined As Boolean = True

        Dim DataRow As System.Data.DataRow = Nothing

        Try

            Dim ColNum As Short = 0

            ' The style left by the previous call is emptied and disposed before a new one
            ' replaces it in the field.
            If m_tsNet IsNot Nothing Then
                RemoveEditBoxes(m_tsNet)
                m_tsNet.GridColumnStyles.Clear()
                m_tsNet.Dispose()
            End If

            m_tsNet = New DataGridTableStyle
            ' The grid applies this style only to a bound table named "Components".
            m_tsNet.MappingName = "Components"
            m_tsNet.AllowSorting = False

            Dim tb As MyTextBoxColumn
            Dim bc As MyComboBoxColumn
            Dim bb As MyBoolColumn

            ' Name
            tb = New MyTextBoxColumn
            tb.MappingName = "Name"
            tb.HeaderText = "Name          "
            tb.Width = GetColumnWidth(dgComponent, tb.HeaderText, 0)
            tb.NullText = ControlChars.NullChar
            AddHandler tb.OnCellPaint, AddressOf DefineBrushes
            m_tsNet.GridColumnStyles.Add(tb)
            tb.Dispose()
            m_NetNameColIdx = ColNum : ColNum += 1

            'Order Number
            tb = New MyTextBoxColumn
            tb.MappingName = "OrderNumber"
            tb.HeaderText = "Order Number"
            tb.Width = GetColumnWidth(dgComponent, tb.HeaderText, 0)
            tb.NullText = ControlChars.NullChar
            AddHandler tb.OnCellPaint, AddressOf DefineBrushes
            m_tsNet.GridColumnStyles.Add(tb)
            tb.Dispose()
            ColNum += 1


            ' With no g_Sequence, or no current row, both flags stay True and both Top Pin and
            ' Bottom Pin appear.
            If g_Sequence IsNot Nothing Then

                ' GetCurrentDataRow fills DataRow through its argument and may leave it Nothing,
                ' which the next check handles.
                g_Sequence.GetCurrentDataRow(DataRow)

                If DataRow IsNot Nothing Then

                    ' The comparison is in upper case, so "Top", "top" and "TOP" all keep only the
                    ' Top Pin column. Any other value, "Bottom" or empty alike, keeps only Bottom
                    ' Pin.
                    If ConvertToString(DataRow("Side")).ToUpper = "TOP" Then
                        BottomDefined = False
                    Else
                        TopDefined = False
                    End If

                End If
                ' The row reference is dropped once the side has been read and is not used again.
                DataRow = Nothing

            End If


            'Top Pin
            If TopDefined Then
                ' The pin columns are read-only.
                tb = New MyTextBoxColumn
                tb.MappingName = "TopPin"
                tb.HeaderText = "Top Pin"
                tb.Width = GetColumnWidth(dgComponent, tb.HeaderText, 0)
                tb.NullText = ControlChars.NullChar
                tb.ReadOnly = True
                AddHandler tb.OnCellPaint, AddressOf DefineBrushes
                m_tsNet.GridColumnStyles.Add(tb)
                tb.Dispose()
                ColNum += 1
            End If

            'Bottom Pin
            If BottomDefined Then
                ' When only one pin column is shown, every later index drops by one.
                tb = New MyTextBoxColumn
                tb.MappingName = "BottomPin"
                tb.HeaderText = "Bottom Pin"
                tb.Width = GetColumnWidth(dgComponent, tb.HeaderText, 0)
                tb.NullText = ControlChars.NullChar
                tb.ReadOnly = True
                AddHandler tb.OnCellPaint, AddressOf DefineBrushes
                m_tsNet.GridColumnStyles.Add(tb)
                tb.Dispose()
                ColNum += 1
            End If

            ' Test
            bb = New MyBoolColumn
            ' Test is an editable check box column.
            bb.MappingName = "Test"
            bb.HeaderText = "Test"
            bb.Width = GetColumnWidth(dgComponent, bb.HeaderText, 0)
            bb.AllowNull = False
            bb.NullText = " "
            AddHandler bb.OnCellPaint, AddressOf DefineBrushes
            m_tsNet.GridColumnStyles.Add(bb)
            bb.Dispose()
            ColNum += 1

            'Number Of Pins
            tb = New MyTextBoxColumn
            tb.MappingName = "NumberOfPins"
            tb.HeaderText = "Number Of Pins"
            tb.Width = GetColumnWidth(dgComponent, tb.HeaderText, 0)
            tb.NullText = ControlChars.NullChar
            tb.ReadOnly = True
            AddHandler tb.OnCellPaint, AddressOf DefineBrushes
            m_tsNet.GridColumnStyles.Add(tb)
            tb.Dispose()
            ColNum += 1

            'Connection Type
            bc = New MyComboBoxColumn
            bc.MappingName = "ConnectionType"
            bc.HeaderText = "Connection Type"
            bc.Width = GetColumnWidth(dgComponent, bc.HeaderText, bc.ColumnComboBox.Width)
            ' Connection type choices come from ConnectionType.
            bc.ColumnComboBox.DataSource = ConnectionType
            bc.NullText = " "
            AddHandler bc.OnCellPaint, AddressOf DefineBrushes
            m_tsNet.GridColumnStyles.Add(bc)
            bc.Dispose()
            ColNum += 1

            'Open Check Type
            bc = New MyComboBoxColumn
            bc.MappingName = "OpenCheckType"
            bc.HeaderText = "Open Check Type"
            bc.NullText = " "
            bc.Width = GetColumnWidth(dgComponent, bc.HeaderText, bc.ColumnComboBox.Width)
            AddHandler bc.OnCellPaint, AddressOf DefineBrushes
            ' Open check choices come from OpenCheckType.
            bc.ColumnComboBox.DataSource = OpenCheckType
            m_tsNet.GridColumnStyles.Add(bc)
            bc.Dispose()
            ColNum += 1

            ' Open Recheck Depth
            bc = New MyComboBoxColumn
            bc.MappingName = "OpenReCheckDepth"
            bc.HeaderText = "Open Recheck Depth"
            bc.NullText = " "
            bc.Width = GetColumnWidth(dgComponent, bc.HeaderText, bc.ColumnComboBox.Width)
            AddHandler bc.OnCellPaint, AddressOf DefineBrushes
            m_tsNet.GridColumnStyles.Add(bc)
            bc.Dispose()
            ColNum += 1

            'Pause
            bb = New MyBoolColumn
            bb.MappingName = "Pause"
            bb.HeaderText = "Pause"
            bb.Width = GetColumnWidth(dgComponent, bb.HeaderText, 0)
            bb.AllowNull = False
            bb.NullText = " "
            AddHandler bb.OnCellPaint, AddressOf DefineBrushes
            m_tsNet.GridColumnStyles.Add(bb)
            bb.Dispose()
            ColNum += 1

            'CorrectionSteps
            tb = New MyTextBoxColumn
            ' Correction steps is editable, and a null value shows as a space.
            tb.MappingName = "CorrectionSteps"
            tb.HeaderText = "Correction Steps"
            tb.Width = GetColumnWidth(dgComponent, tb.HeaderText, 0)
            tb.NullText = " "
            AddHandler tb.OnCellPaint, AddressOf DefineBrushes
            m_tsNet.GridColumnStyles.Add(tb)
            tb.Dispose()
            ColNum += 1

            'Z
            tb = New MyTextBoxColumn
            tb.MappingName = "Z"
            tb.HeaderText = "Z     "
            tb.Width = GetColumnWidth(dgComponent, tb.HeaderText, 0)
            tb.NullText = ControlChars.NullChar
            tb.ReadOnly = True
            AddHandler tb.OnCellPaint, AddressOf DefineBrushes
            m_tsNet.GridColumnStyles.Add(tb)
            tb.Dispose()
            ColNum += 1

            'Net Id
            tb = New MyTextBoxColumn
            ' The net ID position is kept in m_NetIdColIdx. With both pin columns it is 12: name
            ' 0, order 1, two pins, test 4, pins 5, connection 6, open check 7, recheck 8, pause
            ' 9, correction 10, Z 11. With one pin column it is 11.
            tb.MappingName = "CompNetId"
            tb.HeaderText = "Net ID"
            tb.Width = GetColumnWidth(dgComponent, tb.HeaderText, 0)
            tb.ReadOnly = True
            tb.NullText = ControlChars.NullChar
            AddHandler tb.OnCellPaint, AddressOf DefineBrushes
            m_tsNet.GridColumnStyles.Add(tb)
            tb.Dispose()
            m_NetIdColIdx = ColNum : ColNum += 1


            'Sequence
            tb = New MyTextBoxColumn
            ' Sequence ID is always the last net column, one past net ID.
            tb.MappingName = "SeqId"
            tb.HeaderText = "Sequence ID"
            tb.Width = GetColumnWidth(dgComponent, tb.HeaderText, 0)
            tb.NullText = ControlChars.NullChar
            tb.ReadOnly = True
            AddHandler tb.OnCellPaint, AddressOf DefineBrushes
            m_tsNet.GridColumnStyles.Add(tb)
            tb.Dispose()
            ColNum += 1

            ' Uses the same m_RowHeight as the sequence grid.
            m_tsNet.PreferredRowHeight = m_RowHeight



        Catch ex As Exception
            ' Exceptions go to DisplayException. A failure after the new style is created leaves
            ' m_tsNet holding only the columns added so far.
            DisplayException(ex)
        End Try
    End Sub

End Class
