Partial Public Class FormTree
    Inherits System.Windows.Forms.Form

#Region " Init Range Grid "

    ''' <summary>
    ''' Rebuilds the column layout of the range grid dgRange from the sequence row currently
    ''' selected in dgSequence. It first reads which tester systems that row turns on: the Tracker
    ''' driver, four external systems and THP. It then creates a fresh DataGridTableStyle for the
    ''' "Ranges" table and adds columns in a fixed order, storing each column's position in a member
    ''' index field that other code uses to address cells. GoldDisk editions get a shorter layout;
    ''' every other edition also gets Drain, prober common pins, THP zone/driver flags and, when the
    ''' prototype feature is active, vision columns. The choice lists for voltage, resistance and
    ''' frequency depend on g_SoftwareTester, hardware option 30 and the prototype feature, and the
    ''' finished style replaces whatever style dgRange held before.
    ''' </summary>
    Private Sub InitRangeGrid()
        ' Every failure goes to DisplayException in the Catch below and is not rethrown, so
        ' callers never see an exception from this method; dgRange's table styles are only swapped
        ' at the very end, so a failure part way through leaves the previous style on the grid.
        Try
            ' One flag per tester system, filled from the current sequence row below; together
            ' they decide which columns exist and which names the Tester combo offers.
            Dim bolE1 As Boolean
            Dim bolE2 As Boolean
            Dim bolE3 As Boolean
            Dim bolE4 As Boolean
            Dim bolDriver As Boolean
            Dim bolTHP As Boolean
            ' iCnt holds the last filled index of asTester; it starts at -1 so the first increment
            ' lands on 0.
            Dim iCnt As Int32
            ' Array assignment copies only the reference, so asOpt and g_OptHardware are the same
            ' array; the only element read here is index 30, through ConvertToBoolean.
            Dim asOpt() As String = g_OptHardware
            ' Running column position: each column stores shtInd in its index field and then
            ' increments it, so every index field equals that column's position in
            ' GridColumnStyles as long as the add order and the increments stay in step.
            Dim shtInd As Int16

            ' Check to make sure that there is something in the Sequence grid.
            If dgSequence.CurrentRowIndex < 0 Then Exit Sub

            ' A sequence column index counts as present only when it is greater than 0, so a
            ' column sitting at position 0 is treated as missing. A missing Tracker column
            ' defaults to True, which keeps the driver columns visible, while E1 to E4 and THP
            ' default to False. Example: m_SeqTrackerColIdx = -1 gives bolDriver = True, so
            ' Voltage through Common Pin 2 are still built.
            If m_SeqTrackerColIdx > 0 Then
                ' The cell value of the selected row is turned into a Boolean by ConvertToBoolean;
                ' the method exits above when no row is selected, so CurrentRowIndex is at least 0
                ' here.
                bolDriver = ConvertToBoolean(dgSequence.Item(dgSequence.CurrentRowIndex, m_SeqTrackerColIdx))
            Else
                bolDriver = True
            End If
            ' The E1 to E4 flags later pick g_ExternalSystemNames entries 0 to 3 for the Tester
            ' list.
            If m_SeqE1ColIdx > 0 Then
                bolE1 = ConvertToBoolean(dgSequence.Item(dgSequence.CurrentRowIndex, m_SeqE1ColIdx))
            Else
                bolE1 = False
            End If
            If m_SeqE2ColIdx > 0 Then
                bolE2 = ConvertToBoolean(dgSequence.Item(dgSequence.CurrentRowIndex, m_SeqE2ColIdx))
            Else
                bolE2 = False
            End If
            If m_SeqE3ColIdx > 0 Then
                bolE3 = ConvertToBoolean(dgSequence.Item(dgSequence.CurrentRowIndex, m_SeqE3ColIdx))
            Else
                bolE3 = False
            End If
            If m_SeqE4ColIdx > 0 Then
                bolE4 = ConvertToBoolean(dgSequence.Item(dgSequence.CurrentRowIndex, m_SeqE4ColIdx))
            Else
                bolE4 = False
            End If
            ' bolTHP is read in both editions but only the non-GoldDisk layout uses it, to add the
            ' sixteen zone/driver columns.
            If m_SeqTHPColIdx > 0 Then
                bolTHP = ConvertToBoolean(dgSequence.Item(dgSequence.CurrentRowIndex, m_SeqTHPColIdx))
            Else
                bolTHP = False
            End If

            ' Column positions restart at 0 for every rebuild, because the whole style is
            ' recreated below.
            shtInd = 0

            ' Reset the column indexes for the prober common pins
            m_ProberCommonPin1ColIdx = -1
            ' Both prober common indexes are set to -1 before any column is built; the GoldDisk
            ' layout never adds prober columns, so there they stay -1, and the other layout always
            ' overwrites them.
            m_ProberCommonPin2ColIdx = -1

            'view range data (this is for range but for the complete seq)
            If Not m_tsRange Is Nothing Then
                ' The previous style is emptied and disposed before being replaced, so nothing
                ' from an earlier row's layout is carried into the new one.
                RemoveEditBoxes(m_tsRange)
                m_tsRange.GridColumnStyles.Clear()
                m_tsRange.Dispose()
            End If

            ' A WinForms DataGrid applies a table style only when its MappingName matches the name
            ' of the bound table, so the grid's data must be a table called "Ranges" for any of
            ' these columns to show.
            m_tsRange = New DataGridTableStyle
            m_tsRange.MappingName = "Ranges"

            ' With sorting off, clicking a header does not reorder rows, so the grid's row order
            ' stays the order of the underlying Ranges rows.
            m_tsRange.AllowSorting = False

            ' RANGES gridview

            If g_SoftwareType = SoftwareType.GoldDisk Or g_SoftwareType = SoftwareType.GoldDiskUser Then
                'Range # column
                Dim fullNumColumn As New MyTextBoxColumn()

                ' GoldDisk and GoldDiskUser layout: Range Number, Enabled and Delay, then the
                ' driver columns up to Common Pin 2 when the driver is on, then Tester, Range ID
                ' and Pin ID; it has no Drain, prober common, THP or vision columns.
                With fullNumColumn
                    ' Each MappingName must equal a column name of the Ranges table, otherwise
                    ' that grid column binds to nothing.
                    .MappingName = "RangeNumber"
                    .HeaderText = "Range Number"
                    ' GetColumnWidth sizes the column from its header text on dgRange; the combo
                    ' columns further down also pass the width of their combo box.
                    .Width = GetColumnWidth(dgRange, .HeaderText)
                    ' NullText is what the grid shows for a DBNull cell; here it is the
                    ' one-character string Chr(0).
                    .NullText = Chr(0)
                    ' Every column but the six vision text columns hooks OnCellPaint to the same
                    ' DefineBrushes handler, so cell colouring for the grid is decided in one
                    ' place.
                    AddHandler .OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(fullNumColumn)
                    fullNumColumn.Dispose()
                End With
                ' The index is taken before the increment, so Range Number is always position 0 in
                ' both layouts.
                m_RangeNumberColIdx = shtInd
                shtInd = shtInd + 1

                ' Enable
                Dim enabledColumn As New MyBoolColumn()

                With enabledColumn
                    .MappingName = "Enable"
                    .HeaderText = "Enabled"
                    .Width = GetColumnWidth(dgRange, .HeaderText)
                    ' With AllowNull False the check box has only checked and unchecked states,
                    ' with no third null state the user can click into.
                    .AllowNull = False
                    .NullText = " "
                    AddHandler .OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(enabledColumn)
                    enabledColumn.Dispose()
                End With
                ' Enabled is always position 1, directly after Range Number.
                m_RangeEnabledColIdx = shtInd
                shtInd = shtInd + 1

                'fill a list of used options
                Dim asTester(0) As String
                ' asTester is built in the fixed order Tracker, E1, E2, E3, E4, holding only the
                ' systems that are on. Example: bolDriver and bolE2 true gives {"Tracker",
                ' g_ExternalSystemNames(1)}. When nothing is on, the array keeps its single
                ' starting element, which is Nothing.
                iCnt = -1

                'driver
                If bolDriver Then
                    iCnt = iCnt + 1
                    ' ReDim Preserve grows the array by one slot while keeping the names already
                    ' stored.
                    ReDim Preserve asTester(iCnt)
                    asTester(iCnt) = "Tracker"
                End If
                'E1
                If bolE1 Then
                    iCnt = iCnt + 1
                    ReDim Preserve asTester(iCnt)
                    ' E1 maps to g_ExternalSystemNames(0); the next three blocks use entries 1 to
                    ' 3 in the same way.
                    asTester(iCnt) = g_ExternalSystemNames(0)
                End If
                'E2
                If bolE2 Then
                    iCnt = iCnt + 1
                    ReDim Preserve asTester(iCnt)
                    asTester(iCnt) = g_ExternalSystemNames(1)
                End If
                'E3
                If bolE3 Then
                    iCnt = iCnt + 1
                    ReDim Preserve asTester(iCnt)
                    asTester(iCnt) = g_ExternalSystemNames(2)
                End If
                'E4
                If bolE4 Then
                    iCnt = iCnt + 1
                    ReDim Preserve asTester(iCnt)
                    asTester(iCnt) = g_ExternalSystemNames(3)
                End If


                'Delay
                Dim delayColumn As New MyComboBoxColumn()
                ' Delay is built whatever the flags say and always sits at position 2, with its
                ' choices bound from RangeDelay.
                delayColumn.MappingName = "Delay"
                delayColumn.HeaderText = "Delay"
                delayColumn.NullText = " "
                ' Passing the combo box width lets GetColumnWidth take the drop-down into account
                ' as well as the header text.
                delayColumn.Width = GetColumnWidth(dgRange, delayColumn.HeaderText, delayColumn.ColumnComboBox.Width)
                AddHandler delayColumn.OnCellPaint, AddressOf DefineBrushes
                delayColumn.ColumnComboBox.DataSource = RangeDelay
                m_tsRange.GridColumnStyles.Add(delayColumn)
                delayColumn.Dispose()
                m_DelayColIdx = shtInd
                shtInd = shtInd + 1

                ' All driver-specific columns, from Voltage through Common Pin 2, exist only when
                ' the Tracker driver is on for the selected sequence row.
                If bolDriver Then
                    'voltage
                    Dim voltageColumn As New MyComboBoxColumn()
                    voltageColumn.MappingName = "Voltage"
                    voltageColumn.HeaderText = "Voltage"
                    voltageColumn.NullText = " "
                    voltageColumn.Width = GetColumnWidth(dgRange, voltageColumn.HeaderText, voltageColumn.ColumnComboBox.Width)
                    AddHandler voltageColumn.OnCellPaint, AddressOf DefineBrushes

                    ' Tracker2800 always uses Voltage2800. Normal uses Voltage2800 when hardware
                    ' option 30 is true, otherwise VoltageHV with the prototype feature and
                    ' Voltage without it. Any other g_SoftwareTester value leaves the combo with
                    ' no data source.
                    Select Case g_SoftwareTester
                        Case SoftwareTester.Normal
                            ' Example: a Normal tester with option 30 false and the prototype
                            ' feature off falls through both tests and binds the plain Voltage
                            ' list.
                            If ConvertToBoolean(asOpt(30)) Then
                                ' new board
                                voltageColumn.ColumnComboBox.DataSource = Voltage2800
                            Else
                                If Activation.GetPrototypeFeature() Then
                                    voltageColumn.ColumnComboBox.DataSource = VoltageHV
                                Else
                                    voltageColumn.ColumnComboBox.DataSource = Voltage
                                End If
                            End If
                        Case SoftwareTester.Tracker2800
                            voltageColumn.ColumnComboBox.DataSource = Voltage2800
                    End Select
                    m_tsRange.GridColumnStyles.Add(voltageColumn)
                    voltageColumn.Dispose()
                    ' In this layout Voltage lands at position 3, right after Range Number,
                    ' Enabled and Delay.
                    m_VoltageColIdx = shtInd
                    shtInd = shtInd + 1

                    'resistance
                    '-> handled with voltage
                    Dim resistanceColumn As New MyComboBoxColumn()
                    ' The resistance column is given the voltage index and the voltage index plus
                    ' 2, which is the frequency index only because Resistance comes directly after
                    ' Voltage and Frequency directly after Resistance. Example: Voltage 3,
                    ' Resistance 4, Frequency 5. Inserting a column among these three would break
                    ' that pairing.
                    resistanceColumn.SetVoltageFrequencyColumns(m_VoltageColIdx, m_VoltageColIdx + 2)
                    resistanceColumn.MappingName = "Resistance"
                    resistanceColumn.HeaderText = "Resistance"
                    resistanceColumn.NullText = " "
                    resistanceColumn.Width = GetColumnWidth(dgRange, resistanceColumn.HeaderText, resistanceColumn.ColumnComboBox.Width)
                    AddHandler resistanceColumn.OnCellPaint, AddressOf DefineBrushes
                    ' Resistance fills its combo through Items.AddRange instead of a DataSource;
                    ' the old-board, non-prototype case appends ResistanceDigit first and
                    ' ResistanceString after it, in that order.
                    Select Case g_SoftwareTester
                        Case SoftwareTester.Normal
                            If ConvertToBoolean(asOpt(30)) Then
                                ' new board
                                resistanceColumn.ColumnComboBox.Items.AddRange(ResistanceDigit2800)
                            Else
                                If Activation.GetPrototypeFeature() Then
                                    resistanceColumn.ColumnComboBox.Items.AddRange(ResistanceDigitHV)
                                Else
                                    resistanceColumn.ColumnComboBox.Items.AddRange(ResistanceDigit)
                                    resistanceColumn.ColumnComboBox.Items.AddRange(ResistanceString)
                                End If
                            End If
                        Case SoftwareTester.Tracker2800
                            resistanceColumn.ColumnComboBox.Items.AddRange(ResistanceDigit2800)
                    End Select
                    m_tsRange.GridColumnStyles.Add(resistanceColumn)
                    resistanceColumn.Dispose()
                    ' Resistance takes position 4 when Voltage is at 3, which is what the pairing
                    ' above expects.
                    m_ResistanceColIdx = shtInd
                    shtInd = shtInd + 1

                    ' frequency
                    '-> handled with voltage
                    Dim frequencyColumn As New MyComboBoxColumn()
                    frequencyColumn.MappingName = "Frequency"
                    frequencyColumn.HeaderText = "Frequency"
                    frequencyColumn.NullText = " "
                    frequencyColumn.Width = GetColumnWidth(dgRange, frequencyColumn.HeaderText, frequencyColumn.ColumnComboBox.Width)
                    AddHandler frequencyColumn.OnCellPaint, AddressOf DefineBrushes

                    ' Frequency has only two lists: the prototype feature is not consulted, so
                    ' prototype and plain old boards share Frequency.
                    Select Case g_SoftwareTester
                        Case SoftwareTester.Normal
                            If ConvertToBoolean(asOpt(30)) Then
                                ' new board
                                frequencyColumn.ColumnComboBox.DataSource = Frequency2800
                            Else
                                frequencyColumn.ColumnComboBox.DataSource = Frequency
                            End If
                        Case SoftwareTester.Tracker2800
                            frequencyColumn.ColumnComboBox.DataSource = Frequency2800
                    End Select
                    m_tsRange.GridColumnStyles.Add(frequencyColumn)
                    frequencyColumn.Dispose()
                    ' Frequency takes voltage index plus 2, matching the second value handed to
                    ' the resistance column.
                    m_FrequencyColIdx = shtInd
                    shtInd = shtInd + 1

                    'filter
                    Dim filterColumn As New MyBoolColumn()
                    filterColumn.MappingName = "Filter"
                    filterColumn.HeaderText = "Filter"
                    filterColumn.Width = GetColumnWidth(dgRange, filterColumn.HeaderText)
                    filterColumn.AllowNull = False
                    filterColumn.NullText = " "
                    ' The filter index is stored before the Add, but shtInd only changes after it,
                    ' so the stored position is the same.
                    m_FilterColIdx = shtInd
                    AddHandler filterColumn.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(filterColumn)
                    filterColumn.Dispose()
                    shtInd = shtInd + 1

                    'max sample
                    Dim maxSampleColumn As New MyComboBoxColumn()
                    maxSampleColumn.MappingName = "MaxSamples"
                    maxSampleColumn.HeaderText = "Max Sample"
                    ' Max Sample and Tolerance are sized from the header alone and get no list
                    ' assigned here.
                    maxSampleColumn.Width = GetColumnWidth(dgRange, maxSampleColumn.HeaderText)
                    ' A null max-sample cell shows "1", while a null tolerance cell below shows
                    ' "0".
                    maxSampleColumn.NullText = "1"
                    m_MaxSampleColIdx = shtInd
                    AddHandler maxSampleColumn.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(maxSampleColumn)
                    maxSampleColumn.Dispose()
                    shtInd = shtInd + 1

                    'tolerance
                    Dim toleranceColumn As New MyComboBoxColumn()
                    toleranceColumn.MappingName = "Tolerance"
                    toleranceColumn.HeaderText = "Tolerance"
                    toleranceColumn.Width = GetColumnWidth(dgRange, toleranceColumn.HeaderText)
                    toleranceColumn.NullText = "0"
                    m_ToleranceColIdx = shtInd
                    AddHandler toleranceColumn.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(toleranceColumn)
                    toleranceColumn.Dispose()
                    shtInd = shtInd + 1


                    ' Common Pin1
                    Dim eCommonPin1Col As New MyComboBoxColumn
                    eCommonPin1Col.MappingName = "CommonPin1"
                    eCommonPin1Col.HeaderText = "Common Pin 1"
                    eCommonPin1Col.Width = GetColumnWidth(dgRange, eCommonPin1Col.HeaderText)
                    ' Both common pin columns show "0" for a null cell.
                    eCommonPin1Col.NullText = "0"
                    AddHandler eCommonPin1Col.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eCommonPin1Col)
                    eCommonPin1Col.Dispose()
                    ' With the driver on, Common Pin 1 sits at position 9 and Common Pin 2 at 10
                    ' in both layouts.
                    m_CommonPin1ColIdx = shtInd
                    shtInd = shtInd + 1

                    ' Common Pin2
                    Dim eCommonPin2Col As New MyComboBoxColumn
                    eCommonPin2Col.MappingName = "CommonPin2"
                    eCommonPin2Col.HeaderText = "Common Pin 2"
                    eCommonPin2Col.Width = GetColumnWidth(dgRange, eCommonPin2Col.HeaderText)
                    eCommonPin2Col.NullText = "0"
                    AddHandler eCommonPin2Col.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eCommonPin2Col)
                    eCommonPin2Col.Dispose()
                    m_CommonPin2ColIdx = shtInd
                    shtInd = shtInd + 1
                Else
                    ' With the driver off, none of the driver columns are built; only these three
                    ' index fields are set to -1 here.
                    m_VoltageColIdx = -1
                    m_ResistanceColIdx = -1
                    m_FilterColIdx = -1
                End If


                'Tester
                Dim testerColumn As New MyComboBoxColumn()

                ' Tester is bound to the asTester list built above. In this layout it follows the
                ' driver columns, for example position 11 with the driver on and position 3 with
                ' it off.
                With testerColumn
                    .MappingName = "Tester"
                    .HeaderText = "Tester"
                    .Width = GetColumnWidth(dgRange, .HeaderText)
                    .NullText = "0"
                    AddHandler .OnCellPaint, AddressOf DefineBrushes

                    ' The combo offers exactly the enabled systems, in the order Tracker, E1 to
                    ' E4.
                    .ColumnComboBox.DataSource = asTester
                    m_tsRange.GridColumnStyles.Add(testerColumn)
                    testerColumn.Dispose()
                    m_colTesterColIdx = shtInd
                    shtInd = shtInd + 1
                End With

                ' RangeID column
                Dim eRangeIdTextBoxColumn As New MyTextBoxColumn()

                With eRangeIdTextBoxColumn
                    .MappingName = "RangeId"
                    .HeaderText = "Range ID"
                    .NullText = Chr(0)
                    .Width = GetColumnWidth(dgRange, .HeaderText)
                    ' Range ID and Pin ID are read-only, so these two columns can be displayed but
                    ' not edited in the grid.
                    .ReadOnly = True
                    AddHandler .OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eRangeIdTextBoxColumn)
                    eRangeIdTextBoxColumn.Dispose()
                    ' Range ID directly follows Tester, so its position also depends on whether
                    ' the driver columns were built.
                    m_RangeIdColIdx = shtInd
                    shtInd = shtInd + 1
                End With

                'Pin Number column
                Dim ePinNumberTextBoxColumn As New MyTextBoxColumn()

                With ePinNumberTextBoxColumn
                    .MappingName = "PinId"
                    .HeaderText = "Pin ID"
                    .NullText = Chr(0)
                    .Width = GetColumnWidth(dgRange, .HeaderText)
                    .ReadOnly = True
                    AddHandler .OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(ePinNumberTextBoxColumn)
                    ePinNumberTextBoxColumn.Dispose()
                    ' Pin ID is the last column of this layout, so shtInd is not advanced after
                    ' it.
                    m_RangePinIdColIdx = shtInd
                End With

            Else
                'Range # column
                Dim fullNumColumn2 As New MyTextBoxColumn()

                ' Layout for every other software type: the same leading columns, plus Drain, the
                ' prober common pins, optional THP flags, Tester, optional vision columns, Range
                ' ID and Pin ID.
                With fullNumColumn2
                    .MappingName = "RangeNumber"
                    .HeaderText = "Range Number"
                    .Width = GetColumnWidth(dgRange, .HeaderText)
                    .NullText = Chr(0)
                    AddHandler .OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(fullNumColumn2)
                    fullNumColumn2.Dispose()
                End With
                m_RangeNumberColIdx = shtInd
                shtInd = shtInd + 1

                ' Enable
                Dim enabledColumn2 As New MyBoolColumn()

                With enabledColumn2
                    .MappingName = "Enable"
                    .HeaderText = "Enable"
                    .Width = GetColumnWidth(dgRange, .HeaderText)
                    .AllowNull = False
                    .NullText = " "
                    AddHandler .OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(enabledColumn2)
                    enabledColumn2.Dispose()
                End With
                ' As in the other layout, Range Number is position 0 and Enable position 1.
                m_RangeEnabledColIdx = shtInd
                shtInd = shtInd + 1

                'fill a list of used options
                Dim asTester(0) As String
                ' The Tester list is built exactly as in the GoldDisk branch.
                iCnt = -1

                'driver
                If bolDriver Then
                    iCnt = iCnt + 1
                    ReDim Preserve asTester(iCnt)
                    asTester(iCnt) = "Tracker"
                End If
                'E1
                If bolE1 Then
                    iCnt = iCnt + 1
                    ReDim Preserve asTester(iCnt)
                    asTester(iCnt) = g_ExternalSystemNames(0)
                End If
                'E2
                If bolE2 Then
                    iCnt = iCnt + 1
                    ReDim Preserve asTester(iCnt)
                    asTester(iCnt) = g_ExternalSystemNames(1)
                End If
                'E3
                If bolE3 Then
                    iCnt = iCnt + 1
                    ReDim Preserve asTester(iCnt)
                    asTester(iCnt) = g_ExternalSystemNames(2)
                End If
                'E4
                If bolE4 Then
                    iCnt = iCnt + 1
                    ReDim Preserve asTester(iCnt)
                    asTester(iCnt) = g_ExternalSystemNames(3)
                End If


                'Delay
                Dim delayColumn As New MyComboBoxColumn()
                delayColumn.MappingName = "Delay"
                delayColumn.HeaderText = "Delay"
                delayColumn.NullText = " "
                delayColumn.Width = GetColumnWidth(dgRange, delayColumn.HeaderText, delayColumn.ColumnComboBox.Width)
                AddHandler delayColumn.OnCellPaint, AddressOf DefineBrushes
                ' Delay is again unconditional at position 2 with choices from RangeDelay.
                delayColumn.ColumnComboBox.DataSource = RangeDelay
                m_tsRange.GridColumnStyles.Add(delayColumn)
                delayColumn.Dispose()
                m_DelayColIdx = shtInd
                shtInd = shtInd + 1

                If bolDriver Then
                    'voltage
                    Dim voltageColumn As New MyComboBoxColumn()
                    voltageColumn.MappingName = "Voltage"
                    voltageColumn.HeaderText = "Voltage"
                    voltageColumn.NullText = " "
                    voltageColumn.Width = GetColumnWidth(dgRange, voltageColumn.HeaderText, voltageColumn.ColumnComboBox.Width)
                    AddHandler voltageColumn.OnCellPaint, AddressOf DefineBrushes

                    ' Same voltage list choice as in the GoldDisk layout: Tracker2800 always uses
                    ' Voltage2800, and Normal depends on option 30 and the prototype feature.
                    Select Case g_SoftwareTester
                        Case SoftwareTester.Normal
                            If ConvertToBoolean(asOpt(30)) Then
                                ' new board
                                voltageColumn.ColumnComboBox.DataSource = Voltage2800
                            Else
                                If Activation.GetPrototypeFeature() Then
                                    voltageColumn.ColumnComboBox.DataSource = VoltageHV
                                Else
                                    voltageColumn.ColumnComboBox.DataSource = Voltage
                                End If
                            End If
                        Case SoftwareTester.Tracker2800
                            voltageColumn.ColumnComboBox.DataSource = Voltage2800
                    End Select
                    m_tsRange.GridColumnStyles.Add(voltageColumn)
                    voltageColumn.Dispose()
                    m_VoltageColIdx = shtInd
                    shtInd = shtInd + 1

                    'resistance
                    '-> handled with voltage
                    Dim resistanceColumn As New MyComboBoxColumn()
                    ' Same pairing as before: Voltage, Resistance and Frequency must stay next to
                    ' each other in that order for voltage plus 2 to point at Frequency.
                    resistanceColumn.SetVoltageFrequencyColumns(m_VoltageColIdx, m_VoltageColIdx + 2)
                    resistanceColumn.MappingName = "Resistance"
                    resistanceColumn.HeaderText = "Resistance"
                    resistanceColumn.NullText = " "
                    resistanceColumn.Width = GetColumnWidth(dgRange, resistanceColumn.HeaderText, resistanceColumn.ColumnComboBox.Width)
                    AddHandler resistanceColumn.OnCellPaint, AddressOf DefineBrushes
                    ' Resistance items are appended with AddRange exactly as in the GoldDisk
                    ' layout.
                    Select Case g_SoftwareTester
                        Case SoftwareTester.Normal
                            If ConvertToBoolean(asOpt(30)) Then
                                ' new board
                                resistanceColumn.ColumnComboBox.Items.AddRange(ResistanceDigit2800)
                            Else
                                If Activation.GetPrototypeFeature() Then
                                    resistanceColumn.ColumnComboBox.Items.AddRange(ResistanceDigitHV)
                                Else
                                    resistanceColumn.ColumnComboBox.Items.AddRange(ResistanceDigit)
                                    resistanceColumn.ColumnComboBox.Items.AddRange(ResistanceString)
                                End If
                            End If
                        Case SoftwareTester.Tracker2800
                            resistanceColumn.ColumnComboBox.Items.AddRange(ResistanceDigit2800)
                    End Select
                    m_tsRange.GridColumnStyles.Add(resistanceColumn)
                    resistanceColumn.Dispose()
                    m_ResistanceColIdx = shtInd
                    shtInd = shtInd + 1

                    ' frequency
                    '-> handled with voltage
                    Dim frequencyColumn As New MyComboBoxColumn()
                    frequencyColumn.MappingName = "Frequency"
                    frequencyColumn.HeaderText = "Frequency"
                    frequencyColumn.NullText = " "
                    frequencyColumn.Width = GetColumnWidth(dgRange, frequencyColumn.HeaderText, frequencyColumn.ColumnComboBox.Width)
                    AddHandler frequencyColumn.OnCellPaint, AddressOf DefineBrushes

                    ' As before, only option 30 decides the frequency list for a Normal tester.
                    Select Case g_SoftwareTester
                        Case SoftwareTester.Normal
                            If ConvertToBoolean(asOpt(30)) Then
                                ' new board
                                frequencyColumn.ColumnComboBox.DataSource = Frequency2800
                            Else
                                frequencyColumn.ColumnComboBox.DataSource = Frequency
                            End If
                        Case SoftwareTester.Tracker2800
                            frequencyColumn.ColumnComboBox.DataSource = Frequency2800
                    End Select
                    m_tsRange.GridColumnStyles.Add(frequencyColumn)
                    frequencyColumn.Dispose()
                    m_FrequencyColIdx = shtInd
                    shtInd = shtInd + 1

                    'filter
                    Dim filterColumn As New MyBoolColumn()
                    filterColumn.MappingName = "Filter"
                    filterColumn.HeaderText = "Filter"
                    filterColumn.Width = GetColumnWidth(dgRange, filterColumn.HeaderText)
                    filterColumn.AllowNull = False
                    filterColumn.NullText = " "
                    ' The index is recorded before the Add; the value equals the position the
                    ' column receives.
                    m_FilterColIdx = shtInd
                    AddHandler filterColumn.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(filterColumn)

                    filterColumn.Dispose()
                    shtInd = shtInd + 1

                    'max sample
                    Dim maxSampleColumn As New MyComboBoxColumn()
                    maxSampleColumn.MappingName = "MaxSamples"
                    maxSampleColumn.HeaderText = "Max Sample"
                    maxSampleColumn.Width = GetColumnWidth(dgRange, maxSampleColumn.HeaderText)
                    ' Null max samples shows "1"; null tolerance shows "0".
                    maxSampleColumn.NullText = "1"
                    m_MaxSampleColIdx = shtInd
                    AddHandler maxSampleColumn.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(maxSampleColumn)
                    maxSampleColumn.Dispose()
                    shtInd = shtInd + 1

                    'tolerance
                    Dim toleranceColumn As New MyComboBoxColumn()
                    toleranceColumn.MappingName = "Tolerance"
                    toleranceColumn.HeaderText = "Tolerance"
                    toleranceColumn.Width = GetColumnWidth(dgRange, toleranceColumn.HeaderText)
                    toleranceColumn.NullText = "0"
                    m_ToleranceColIdx = shtInd
                    AddHandler toleranceColumn.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(toleranceColumn)
                    toleranceColumn.Dispose()
                    shtInd = shtInd + 1


                    ' Common Pin1
                    Dim eCommonPin1Col As New MyComboBoxColumn
                    eCommonPin1Col.MappingName = "CommonPin1"
                    eCommonPin1Col.HeaderText = "Common Pin 1"
                    eCommonPin1Col.Width = GetColumnWidth(dgRange, eCommonPin1Col.HeaderText)
                    eCommonPin1Col.NullText = "0"
                    AddHandler eCommonPin1Col.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eCommonPin1Col)
                    eCommonPin1Col.Dispose()
                    ' Common Pin 1 and 2 end up at positions 9 and 10 in this layout as well.
                    m_CommonPin1ColIdx = shtInd
                    shtInd = shtInd + 1

                    ' Common Pin2
                    Dim eCommonPin2Col As New MyComboBoxColumn
                    eCommonPin2Col.MappingName = "CommonPin2"
                    eCommonPin2Col.HeaderText = "Common Pin 2"
                    eCommonPin2Col.Width = GetColumnWidth(dgRange, eCommonPin2Col.HeaderText)
                    eCommonPin2Col.NullText = "0"
                    AddHandler eCommonPin2Col.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eCommonPin2Col)
                    eCommonPin2Col.Dispose()
                    m_CommonPin2ColIdx = shtInd
                    shtInd = shtInd + 1

                    'Drain
                    Dim eDrainCol As New MyBoolColumn

                    ' Drain exists only in this layout and only with the driver on, directly after
                    ' Common Pin 2 at position 11.
                    eDrainCol.MappingName = "Drain"
                    eDrainCol.HeaderText = "Drain"
                    eDrainCol.Width = GetColumnWidth(dgRange, eDrainCol.HeaderText)
                    eDrainCol.AllowNull = False
                    eDrainCol.NullText = " "
                    AddHandler eDrainCol.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eDrainCol)
                    eDrainCol.Dispose()
                    m_DrainColIdx = shtInd
                    shtInd = shtInd + 1

                Else
                    ' With the driver off, Drain is skipped too, and the prober columns move up to
                    ' follow Delay at positions 3 and 4.
                    m_VoltageColIdx = -1
                    m_ResistanceColIdx = -1
                    m_FilterColIdx = -1

                End If

                ' Prober Common Pin1
                Dim eProberCommonPin1Col As New MyComboBoxColumn
                eProberCommonPin1Col.MappingName = "ProberCommon1"
                eProberCommonPin1Col.HeaderText = "Prober Common 1"
                ' The width is measured on the header text plus two extra characters, so these
                ' columns come out wider than their header alone.
                eProberCommonPin1Col.Width = GetColumnWidth(dgRange, eProberCommonPin1Col.HeaderText & "AA")
                eProberCommonPin1Col.NullText = "0"
                AddHandler eProberCommonPin1Col.OnCellPaint, AddressOf DefineBrushes
                m_tsRange.GridColumnStyles.Add(eProberCommonPin1Col)
                eProberCommonPin1Col.Dispose()
                ' Prober common indexes are always assigned in this layout, replacing the -1 set
                ' at the start. Example: with the driver on they land at 12 and 13.
                m_ProberCommonPin1ColIdx = shtInd
                shtInd = shtInd + 1

                ' Prober Common Pin2
                Dim eProberCommonPin2Col As New MyComboBoxColumn
                eProberCommonPin2Col.MappingName = "ProberCommon2"
                eProberCommonPin2Col.HeaderText = "Prober Common 2"
                eProberCommonPin2Col.Width = GetColumnWidth(dgRange, eProberCommonPin2Col.HeaderText & "AA")
                eProberCommonPin2Col.NullText = "0"
                AddHandler eProberCommonPin2Col.OnCellPaint, AddressOf DefineBrushes
                m_tsRange.GridColumnStyles.Add(eProberCommonPin2Col)
                eProberCommonPin2Col.Dispose()
                m_ProberCommonPin2ColIdx = shtInd
                shtInd = shtInd + 1

                ' THP adds sixteen check-box columns in the order Z1 5V D1 to D4, Z2 5V D1 to D4,
                ' Z1 24V D1 to D4, then Z2 24V D1 to D4. Example: with the driver on they take
                ' positions 14 to 29.
                If bolTHP Then
                    ' Z1,5V, DriverName 1
                    Dim eZ15VDrive1 As New MyBoolColumn
                    eZ15VDrive1.MappingName = "Z15VDrive1"
                    eZ15VDrive1.HeaderText = "Z1 5V D1"
                    eZ15VDrive1.Width = GetColumnWidth(dgRange, eZ15VDrive1.HeaderText)
                    eZ15VDrive1.AllowNull = False
                    eZ15VDrive1.NullText = " "
                    AddHandler eZ15VDrive1.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eZ15VDrive1)
                    eZ15VDrive1.Dispose()
                    ' Each THP column's position goes into its own m_colEZ index field.
                    m_colEZ15V1ColIdx = shtInd
                    shtInd = shtInd + 1

                    ' Z1,5V, DriverName 2
                    Dim eZ15VDrive2 As New MyBoolColumn
                    eZ15VDrive2.MappingName = "Z15VDrive2"
                    eZ15VDrive2.HeaderText = "Z1 5V D2"
                    eZ15VDrive2.Width = GetColumnWidth(dgRange, eZ15VDrive2.HeaderText)
                    eZ15VDrive2.AllowNull = False
                    eZ15VDrive2.NullText = " "
                    AddHandler eZ15VDrive2.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eZ15VDrive2)
                    eZ15VDrive2.Dispose()
                    m_colEZ15V2ColIdx = shtInd
                    shtInd = shtInd + 1

                    ' Z1,5V, DriverName 3
                    Dim eZ15VDrive3 As New MyBoolColumn
                    eZ15VDrive3.MappingName = "Z15VDrive3"
                    eZ15VDrive3.HeaderText = "Z1 5V D3"
                    eZ15VDrive3.Width = GetColumnWidth(dgRange, eZ15VDrive3.HeaderText)
                    eZ15VDrive3.AllowNull = False
                    eZ15VDrive3.NullText = " "
                    AddHandler eZ15VDrive3.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eZ15VDrive3)
                    eZ15VDrive3.Dispose()
                    m_colEZ15V3ColIdx = shtInd
                    shtInd = shtInd + 1

                    ' Z1,5V, DriverName 4
                    Dim eZ15VDrive4 As New MyBoolColumn
                    eZ15VDrive4.MappingName = "Z15VDrive4"
                    eZ15VDrive4.HeaderText = "Z1 5V D4"
                    eZ15VDrive4.Width = GetColumnWidth(dgRange, eZ15VDrive4.HeaderText)
                    eZ15VDrive4.AllowNull = False
                    eZ15VDrive4.NullText = " "
                    AddHandler eZ15VDrive4.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eZ15VDrive4)
                    eZ15VDrive4.Dispose()
                    m_colEZ15V4ColIdx = shtInd
                    shtInd = shtInd + 1

                    ' Z2,5V, DriverName 1
                    Dim eZ25VDrive1 As New MyBoolColumn
                    eZ25VDrive1.MappingName = "Z25VDrive1"
                    eZ25VDrive1.HeaderText = "Z2 5V D1"
                    eZ25VDrive1.Width = GetColumnWidth(dgRange, eZ25VDrive1.HeaderText)
                    eZ25VDrive1.AllowNull = False
                    eZ25VDrive1.NullText = " "
                    AddHandler eZ25VDrive1.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eZ25VDrive1)
                    eZ25VDrive1.Dispose()
                    m_colEZ25V1ColIdx = shtInd
                    shtInd = shtInd + 1

                    ' Z2,5V, DriverName 2
                    Dim eZ25VDrive2 As New MyBoolColumn
                    eZ25VDrive2.MappingName = "Z25VDrive2"
                    eZ25VDrive2.HeaderText = "Z2 5V D2"
                    eZ25VDrive2.Width = GetColumnWidth(dgRange, eZ25VDrive2.HeaderText)
                    eZ25VDrive2.AllowNull = False
                    eZ25VDrive2.NullText = " "
                    AddHandler eZ25VDrive2.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eZ25VDrive2)
                    eZ25VDrive2.Dispose()
                    m_colEZ25V2ColIdx = shtInd
                    shtInd = shtInd + 1

                    ' Z2,5V, DriverName 3
                    Dim eZ25VDrive3 As New MyBoolColumn
                    eZ25VDrive3.MappingName = "Z25VDrive3"
                    eZ25VDrive3.HeaderText = "Z2 5V D3"
                    eZ25VDrive3.Width = GetColumnWidth(dgRange, eZ25VDrive3.HeaderText)
                    eZ25VDrive3.AllowNull = False
                    eZ25VDrive3.NullText = " "
                    AddHandler eZ25VDrive3.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eZ25VDrive3)
                    eZ25VDrive3.Dispose()
                    m_colEZ25V3ColIdx = shtInd
                    shtInd = shtInd + 1

                    ' Z2,5V, DriverName 4
                    Dim eZ25VDrive4 As New MyBoolColumn
                    eZ25VDrive4.MappingName = "Z25VDrive4"
                    eZ25VDrive4.HeaderText = "Z2 5V D4"
                    eZ25VDrive4.Width = GetColumnWidth(dgRange, eZ25VDrive4.HeaderText)
                    eZ25VDrive4.AllowNull = False
                    eZ25VDrive4.NullText = " "
                    AddHandler eZ25VDrive4.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eZ25VDrive4)
                    eZ25VDrive4.Dispose()
                    m_colEZ25V4ColIdx = shtInd
                    shtInd = shtInd + 1

                    ' Z1,24V, DriverName 1
                    Dim eZ124VDrive1 As New MyBoolColumn
                    eZ124VDrive1.MappingName = "Z124VDrive1"
                    eZ124VDrive1.HeaderText = "Z1 24V D1"
                    eZ124VDrive1.Width = GetColumnWidth(dgRange, eZ124VDrive1.HeaderText)
                    eZ124VDrive1.AllowNull = False
                    eZ124VDrive1.NullText = " "
                    AddHandler eZ124VDrive1.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eZ124VDrive1)
                    eZ124VDrive1.Dispose()
                    m_colEZ124V1ColIdx = shtInd
                    shtInd = shtInd + 1

                    ' Z1,24V, DriverName 2
                    Dim eZ124VDrive2 As New MyBoolColumn
                    eZ124VDrive2.MappingName = "Z124VDrive2"
                    eZ124VDrive2.HeaderText = "Z1 24V D2"
                    eZ124VDrive2.Width = GetColumnWidth(dgRange, eZ124VDrive2.HeaderText)
                    eZ124VDrive2.AllowNull = False
                    eZ124VDrive2.NullText = " "
                    AddHandler eZ124VDrive2.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eZ124VDrive2)
                    eZ124VDrive2.Dispose()
                    m_colEZ124V2ColIdx = shtInd
                    shtInd = shtInd + 1

                    ' Z1,24V, DriverName 3
                    Dim eZ124VDrive3 As New MyBoolColumn
                    eZ124VDrive3.MappingName = "Z124VDrive3"
                    eZ124VDrive3.HeaderText = "Z1 24V D3"
                    eZ124VDrive3.Width = GetColumnWidth(dgRange, eZ124VDrive3.HeaderText)
                    eZ124VDrive3.AllowNull = False
                    eZ124VDrive3.NullText = " "
                    AddHandler eZ124VDrive3.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eZ124VDrive3)
                    eZ124VDrive3.Dispose()
                    m_colEZ124V3ColIdx = shtInd
                    shtInd = shtInd + 1

                    ' Z1,24V, DriverName 4
                    Dim eZ124VDrive4 As New MyBoolColumn
                    eZ124VDrive4.MappingName = "Z124VDrive4"
                    eZ124VDrive4.HeaderText = "Z1 24V D4"
                    eZ124VDrive4.Width = GetColumnWidth(dgRange, eZ124VDrive4.HeaderText)
                    eZ124VDrive4.AllowNull = False
                    eZ124VDrive4.NullText = " "
                    AddHandler eZ124VDrive4.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eZ124VDrive4)
                    eZ124VDrive4.Dispose()
                    m_colEZ124V3ColIdx = shtInd
                    shtInd = shtInd + 1

                    ' Z2,24V, DriverName 1
                    Dim eZ224VDrive1 As New MyBoolColumn
                    eZ224VDrive1.MappingName = "Z224VDrive1"
                    eZ224VDrive1.HeaderText = "Z2 24V D1"
                    eZ224VDrive1.Width = GetColumnWidth(dgRange, eZ224VDrive1.HeaderText)
                    eZ224VDrive1.AllowNull = False
                    eZ224VDrive1.NullText = " "
                    AddHandler eZ224VDrive1.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eZ224VDrive1)
                    eZ224VDrive1.Dispose()
                    m_colEZ224V1ColIdx = shtInd
                    shtInd = shtInd + 1

                    ' Z2,24V, DriverName 2
                    Dim eZ224VDrive2 As New MyBoolColumn
                    eZ224VDrive2.MappingName = "Z224VDrive2"
                    eZ224VDrive2.HeaderText = "Z2 24V D2"
                    eZ224VDrive2.Width = GetColumnWidth(dgRange, eZ224VDrive2.HeaderText)
                    eZ224VDrive2.AllowNull = False
                    eZ224VDrive2.NullText = " "
                    AddHandler eZ224VDrive2.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eZ224VDrive2)
                    eZ224VDrive2.Dispose()
                    m_colEZ224V2ColIdx = shtInd
                    shtInd = shtInd + 1

                    ' Z2,24V, DriverName 3
                    Dim eZ224VDrive3 As New MyBoolColumn
                    eZ224VDrive3.MappingName = "Z224VDrive3"
                    eZ224VDrive3.HeaderText = "Z2 24V D3"
                    eZ224VDrive3.Width = GetColumnWidth(dgRange, eZ224VDrive3.HeaderText)
                    eZ224VDrive3.AllowNull = False
                    eZ224VDrive3.NullText = " "
                    AddHandler eZ224VDrive3.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eZ224VDrive3)
                    eZ224VDrive3.Dispose()
                    m_colEZ224V3ColIdx = shtInd
                    shtInd = shtInd + 1

                    ' Z2,24V, DriverName 4
                    Dim eZ224VDrive4 As New MyBoolColumn
                    eZ224VDrive4.MappingName = "Z224VDrive4"
                    eZ224VDrive4.HeaderText = "Z2 24V D4"
                    eZ224VDrive4.Width = GetColumnWidth(dgRange, eZ224VDrive4.HeaderText)
                    eZ224VDrive4.AllowNull = False
                    eZ224VDrive4.NullText = " "
                    AddHandler eZ224VDrive4.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eZ224VDrive4)
                    eZ224VDrive4.Dispose()
                    m_colEZ224V4ColIdx = shtInd
                    shtInd = shtInd + 1
                End If

                'Here the tester is put after the THP range fields

                'Tester
                Dim testerColumn As New MyComboBoxColumn()

                ' Example positions: driver and THP on gives Tester 30; driver on and THP off
                ' gives 14; driver and THP both off gives 5, after Range Number, Enable, Delay and
                ' the two prober columns.
                With testerColumn
                    .MappingName = "Tester"
                    .HeaderText = "Tester"
                    .Width = GetColumnWidth(dgRange, .HeaderText)
                    .NullText = "0"
                    AddHandler .OnCellPaint, AddressOf DefineBrushes

                    ' Bound to the same enabled-system list as in the GoldDisk layout.
                    .ColumnComboBox.DataSource = asTester
                    m_tsRange.GridColumnStyles.Add(testerColumn)
                    testerColumn.Dispose()
                    m_colTesterColIdx = shtInd
                    shtInd = shtInd + 1
                End With


                'Create a new Text column in dgRange for the Crop factor
                If Activation.GetPrototypeFeature() Then
                    ' Seven vision columns (Crop X, Crop Y, ROI X, ROI Y, Minimum Score, Minimum
                    ' Contrast, Sub Pixel) are added only when the prototype feature is on. Each
                    ' one advances shtInd without storing an index field, so Range ID and Pin ID
                    ' move seven places later: Tester at 30 gives Range ID 38 instead of 31.
                    Dim eCropXTextBoxColumn As New MyTextBoxColumn()
                    With eCropXTextBoxColumn
                        ' The six vision text columns hook no DefineBrushes paint handler; among
                        ' the vision columns only Sub Pixel does.
                        .MappingName = "CropX"
                        .HeaderText = "Crop X"
                        .NullText = " "
                        .Width = GetColumnWidth(dgRange, .HeaderText)
                        m_tsRange.GridColumnStyles.Add(eCropXTextBoxColumn)
                        eCropXTextBoxColumn.Dispose()
                    End With
                    shtInd = shtInd + 1

                    Dim eCropYTextBoxColumn As New MyTextBoxColumn()
                    With eCropYTextBoxColumn
                        .MappingName = "CropY"
                        .HeaderText = "Crop Y"
                        .NullText = " "
                        .Width = GetColumnWidth(dgRange, .HeaderText)
                        m_tsRange.GridColumnStyles.Add(eCropYTextBoxColumn)
                        eCropYTextBoxColumn.Dispose()
                    End With
                    shtInd = shtInd + 1

                    Dim eROIXTextBoxColumn As New MyTextBoxColumn()
                    With eROIXTextBoxColumn
                        .MappingName = "ROIX"
                        .HeaderText = "ROI X"
                        .NullText = " "
                        .Width = GetColumnWidth(dgRange, .HeaderText)
                        m_tsRange.GridColumnStyles.Add(eROIXTextBoxColumn)
                    End With
                    shtInd = shtInd + 1

                    Dim eROIYTextBoxColumn As New MyTextBoxColumn()
                    With eROIYTextBoxColumn
                        .MappingName = "ROIY"
                        .HeaderText = "ROI Y"
                        .NullText = " "
                        .Width = GetColumnWidth(dgRange, .HeaderText)
                        m_tsRange.GridColumnStyles.Add(eROIYTextBoxColumn)
                        eROIYTextBoxColumn.Dispose()
                    End With
                    shtInd = shtInd + 1

                    Dim eScoreTextBoxColumn As New MyTextBoxColumn()
                    With eScoreTextBoxColumn
                        .MappingName = "Score"
                        .HeaderText = "Minimum Score"
                        .NullText = " "
                        .Width = GetColumnWidth(dgRange, .HeaderText)
                        m_tsRange.GridColumnStyles.Add(eScoreTextBoxColumn)
                        eScoreTextBoxColumn.Dispose()
                    End With
                    shtInd = shtInd + 1

                    Dim eMinimumContrast As New MyTextBoxColumn()
                    With eMinimumContrast
                        .MappingName = "MinimumContrast"
                        .HeaderText = "Minimum Contrast"
                        .NullText = " "
                        .Width = GetColumnWidth(dgRange, .HeaderText)
                        m_tsRange.GridColumnStyles.Add(eMinimumContrast)
                        eMinimumContrast.Dispose()
                    End With
                    shtInd = shtInd + 1

                    ' Sub Pixel is a two-state check box, like the other Boolean columns, because
                    ' AllowNull is False.
                    Dim eSubPixel As New MyBoolColumn()
                    eSubPixel.MappingName = "SubPixel"
                    eSubPixel.HeaderText = "Sub Pixel"
                    eSubPixel.Width = GetColumnWidth(dgRange, eSubPixel.HeaderText)
                    eSubPixel.AllowNull = False
                    eSubPixel.NullText = " "
                    AddHandler eSubPixel.OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eSubPixel)
                    eSubPixel.Dispose()

                    shtInd = shtInd + 1

                End If


                ' RangeID column
                Dim eRangeIdTextBoxColumn As New MyTextBoxColumn()

                ' Range ID follows Tester, or the vision columns when they exist, and it is
                ' read-only.
                With eRangeIdTextBoxColumn
                    .MappingName = "RangeId"
                    .HeaderText = "Range ID"
                    .NullText = Chr(0)
                    .Width = GetColumnWidth(dgRange, .HeaderText)
                    .ReadOnly = True
                    AddHandler .OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(eRangeIdTextBoxColumn)
                    eRangeIdTextBoxColumn.Dispose()
                    m_RangeIdColIdx = shtInd
                    shtInd = shtInd + 1
                End With

                'Pin Number column
                Dim ePinNumberTextBoxColumn As New MyTextBoxColumn()

                ' Pin ID is the final column, so its index is shtInd without a further increment.
                With ePinNumberTextBoxColumn
                    .MappingName = "PinId"
                    .HeaderText = "Pin ID"
                    .NullText = Chr(0)
                    .Width = GetColumnWidth(dgRange, .HeaderText)
                    .ReadOnly = True
                    AddHandler .OnCellPaint, AddressOf DefineBrushes
                    m_tsRange.GridColumnStyles.Add(ePinNumberTextBoxColumn)
                    ePinNumberTextBoxColumn.Dispose()
                    m_RangePinIdColIdx = shtInd
                End With
            End If

            ' Every row uses the height kept in m_RowHeight.
            m_tsRange.PreferredRowHeight = m_RowHeight
            ' Clearing first leaves dgRange with exactly one style, the one just built; adding it
            ' only after all columns exist means the grid never shows a half-built layout.
            dgRange.TableStyles.Clear()
            dgRange.TableStyles.Add(m_tsRange)
            m_tsRange.Dispose()


        Catch ex As Exception
            ' The exception is handed to DisplayException and the method returns normally.
            DisplayException(ex)
        End Try
    End Sub

#End Region

End Class
