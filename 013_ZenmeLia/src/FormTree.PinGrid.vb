Option Strict Off
Option Explicit On

Partial Public Class FormTree
	Inherits System.Windows.Forms.Form


#Region " InitGridWithoutSkins "
    ''' <summary>
    ''' Builds a new DataGridTableStyle for the "Pins" table, adding one column style for each field
    ''' that applies to the software type, probe set, sequence type and prototype setting, and
    ''' records the positions of key columns. iCol is incremented once per added column, so the
    ''' stored indices match positions in GridColumnStyles, and inserting or removing any column
    ''' shifts every index recorded after it.
    ''' </summary>
    Private Sub InitPinGrid()
        Dim bTHPSeq As Boolean
        ' Starts at -1 so the first increment gives the first column position 0.
        Dim iCol As Short = -1
        Try
            ' Re-entry guard: an outer call already owns the flag and will clear it, so it is left
            ' untouched here.
            If m_PinGridInit Then Exit Sub
            m_PinGridInit = True

            ' Exit Sub inside the Try skips the reset at the end of the method, so the flag is
            ' cleared here by hand; without it every later call would stop at the guard and the
            ' grid would never be built.
            If Me.dgSequence.CurrentRowIndex < 0 Then m_PinGridInit = False : Exit Sub 'No Sequence yet
            ' Reads the THP flag from the selected sequence row. When no THP column index is known
            ' the sequence counts as non-THP, which drops the Z1 Signal column and, unless the
            ' probe set is two-pin, the Z2 coordinate columns below.
            If m_SeqTHPColIdx > 0 Then bTHPSeq = ConvertToBoolean(Me.dgSequence.Item(Me.dgSequence.CurrentRowIndex, m_SeqTHPColIdx)) Else bTHPSeq = False
            ' The old style's column list is emptied before it is disposed; the next statement
            ' then replaces the reference with a fresh, empty style.
            If m_tsPin IsNot Nothing Then
                RemoveEditBoxes(m_tsPin)
                m_tsPin.GridColumnStyles.Clear()
                m_tsPin.Dispose()
            End If
            m_tsPin = New System.Windows.Forms.DataGridTableStyle

            ' A DataGrid applies a table style only to the bound table or list whose name equals
            ' MappingName, so this must match the name of the pin data source.
            m_tsPin.MappingName = "Pins"

            ' Header clicks do not re-sort rows, so the grid keeps the row order of the data
            ' source.
            m_tsPin.AllowSorting = False
            'MARCHNEW
            If (g_SoftwareType = SoftwareType.GoldDisk) Or _
               (g_SoftwareType = SoftwareType.GoldDiskUser) Then

                'COLUMNS GOLD DISK

                Dim tcName As New MyTextBoxColumn
                tcName.MappingName = "Name"
                tcName.HeaderText = "Name     "
                ' The third argument is 0 for text and check-box columns; combo columns pass the
                ' width of their embedded combo box instead.
                tcName.Width = GetColumnWidth(dgPin, tcName.HeaderText, 0)
                ' Text columns here mostly use Chr(0) as null text while check-box and combo
                ' columns use a space, so empty cells are rendered differently by column type.
                tcName.NullText = Chr(0)
                'Color the cell according to the state of the pin
                AddHandler tcName.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcName)
                tcName.Dispose()
                iCol += 1
                ' Recorded straight after the increment, so the index is the position this column
                ' has just taken: 0.
                m_PinNameColIdx = iCol

                Dim tcPinNumber As New MyTextBoxColumn
                tcPinNumber.MappingName = "PinNumber"
                tcPinNumber.HeaderText = "Pin Number"
                tcPinNumber.Width = GetColumnWidth(dgPin, tcPinNumber.HeaderText, 0)
                tcPinNumber.NullText = Chr(0)
                tcPinNumber.ReadOnly = True
                'Color the cell according to the state of the pin
                AddHandler tcPinNumber.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcPinNumber)
                tcPinNumber.Dispose()
                iCol += 1
                m_PinNumberColIdx = iCol


                Dim tcOrderNumber As New MyTextBoxColumn
                tcOrderNumber.MappingName = "OrderNumber"
                tcOrderNumber.HeaderText = "Order Number"

                tcOrderNumber.Width = GetColumnWidth(dgPin, tcOrderNumber.HeaderText, 0)
                tcOrderNumber.NullText = Chr(0)
                AddHandler tcOrderNumber.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcOrderNumber)
                tcOrderNumber.Dispose()
                ' Every added column increments iCol, including those whose position is not
                ' stored, so later recorded indices stay aligned with GridColumnStyles.
                iCol += 1

                Dim tcbScan As New MyBoolColumn
                tcbScan.MappingName = "ScanPin"
                tcbScan.HeaderText = "Scan Pin"
                tcbScan.Width = GetColumnWidth(dgPin, tcbScan.HeaderText, 0)
                ' With AllowNull False a DataGridBoolColumn toggles only between true and false
                ' and offers no null state; NullText still covers rows whose stored value is
                ' already null.
                tcbScan.AllowNull = False
                tcbScan.NullText = " "
                AddHandler tcbScan.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcbScan)
                tcbScan.Dispose()
                iCol += 1

                Dim tcbPause As New MyBoolColumn
                tcbPause.MappingName = "Pause"
                tcbPause.HeaderText = "Pause"
                tcbPause.Width = GetColumnWidth(dgPin, tcbPause.HeaderText, 0)
                tcbPause.AllowNull = False
                tcbPause.NullText = " "
                AddHandler tcbPause.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcbPause)
                tcbPause.Dispose()
                iCol += 1


                Dim tcComboChannel As New MyComboBoxColumn
                tcComboChannel.MappingName = "Channel"
                tcComboChannel.HeaderText = "Channel"
                tcComboChannel.NullText = " "

                ' The combo column passes its own combo box width as the extra argument to
                ' GetColumnWidth, unlike the text columns, which pass 0.
                tcComboChannel.Width = GetColumnWidth(dgPin, tcComboChannel.HeaderText, tcComboChannel.ColumnComboBox.Width)
                ' The drop-down lists the entries of Channel; each combo column below follows the
                ' same pattern with its own source.
                tcComboChannel.ColumnComboBox.DataSource = Channel
                'Color the cell according to the state of the pin
                AddHandler tcComboChannel.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcComboChannel)
                tcComboChannel.Dispose()
                iCol += 1


                Dim tcComboPulseType As New MyComboBoxColumn
                tcComboPulseType.MappingName = "PulseType"
                tcComboPulseType.HeaderText = "Pulse Type"
                tcComboPulseType.NullText = " "
                tcComboPulseType.Width = GetColumnWidth(dgPin, tcComboPulseType.HeaderText, tcComboPulseType.ColumnComboBox.Width)
                'Color the cell according to the state of the pin
                AddHandler tcComboPulseType.OnCellPaint, AddressOf DefineBrushes
                tcComboPulseType.ColumnComboBox.DataSource = PulseType

                m_tsPin.GridColumnStyles.Add(tcComboPulseType)
                tcComboPulseType.Dispose()
                iCol += 1

                Dim tcComboPulse As New MyComboBoxColumn
                tcComboPulse.MappingName = "Pulse"
                tcComboPulse.HeaderText = "Pulse"
                tcComboPulse.Width = GetColumnWidth(dgPin, tcComboPulse.HeaderText, tcComboPulse.ColumnComboBox.Width)
                tcComboPulse.NullText = " "
                'Color the cell according to the state of the pin
                AddHandler tcComboPulse.OnCellPaint, AddressOf DefineBrushes
                tcComboPulse.ColumnComboBox.DataSource = Pulse
                m_tsPin.GridColumnStyles.Add(tcComboPulse)
                tcComboPulse.Dispose()
                iCol += 1

                Dim tcComboLevel As New MyComboBoxColumn
                tcComboLevel.MappingName = "PulseLevel"
                tcComboLevel.HeaderText = "Pulse Level"
                tcComboLevel.NullText = " "
                tcComboLevel.Width = GetColumnWidth(dgPin, tcComboLevel.HeaderText, tcComboLevel.ColumnComboBox.Width)
                'Color the cell according to the state of the pin
                AddHandler tcComboLevel.OnCellPaint, AddressOf DefineBrushes
                tcComboLevel.ColumnComboBox.DataSource = PulseLevel
                m_tsPin.GridColumnStyles.Add(tcComboLevel)
                tcComboLevel.Dispose()
                iCol += 1

                Dim tcComboDutyCycle As New MyComboBoxColumn
                tcComboDutyCycle.MappingName = "DutyCycle"
                tcComboDutyCycle.HeaderText = "Duty Cycle"
                tcComboDutyCycle.NullText = " "
                tcComboDutyCycle.Width = GetColumnWidth(dgPin, tcComboDutyCycle.HeaderText, tcComboDutyCycle.ColumnComboBox.Width)
                'Color the cell according to the state of the pin
                AddHandler tcComboDutyCycle.OnCellPaint, AddressOf DefineBrushes
                tcComboDutyCycle.ColumnComboBox.DataSource = DutyCycle
                m_tsPin.GridColumnStyles.Add(tcComboDutyCycle)
                tcComboDutyCycle.Dispose()
                iCol += 1

                Dim tcPinId As New MyTextBoxColumn
                tcPinId.MappingName = "PinId"
                tcPinId.HeaderText = "Pin ID"
                tcPinId.Width = GetColumnWidth(dgPin, tcPinId.HeaderText, 0)
                tcPinId.NullText = Chr(0)
                tcPinId.ReadOnly = True
                'Color the cell according to the state of the pin
                AddHandler tcPinId.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcPinId)
                tcPinId.Dispose()
                iCol += 1
                ' In this layout PinId is the eleventh column: Name 0, PinNumber 1, OrderNumber 2,
                ' ScanPin 3, Pause 4, the five combo columns 5 to 9, so PinId lands at 10.
                m_PinIdColIdx = iCol


                ' Last gold-disk column; this layout ends with 12 columns at positions 0 to 11,
                ' and no Z coordinate, size or image columns.
                Dim tcCompNetId As New MyTextBoxColumn
                tcCompNetId.MappingName = "CompNetId"
                tcCompNetId.HeaderText = "Component/Net ID"
                tcCompNetId.NullText = Chr(0)
                tcCompNetId.Width = GetColumnWidth(dgPin, tcCompNetId.HeaderText, 0)
                tcCompNetId.ReadOnly = True
                'Color the cell according to the state of the pin
                AddHandler tcCompNetId.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcCompNetId)
                tcCompNetId.Dispose()
                iCol += 1

            Else

                'COLUMNS TO ADD WHEN JOB CREATED FROM A DB_FILE
                Dim tcName As New MyTextBoxColumn
                tcName.MappingName = "Name"
                tcName.HeaderText = "Name     "
                tcName.Width = GetColumnWidth(dgPin, tcName.HeaderText, 0)
                tcName.NullText = Chr(0)
                'Color the cell according to the state of the pin
                AddHandler tcName.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcName)
                tcName.Dispose()
                iCol += 1 : m_PinNameColIdx = iCol

                Dim tcPinNumber As New MyTextBoxColumn
                tcPinNumber.MappingName = "PinNumber"
                tcPinNumber.HeaderText = "Pin Number"
                tcPinNumber.Width = GetColumnWidth(dgPin, tcPinNumber.HeaderText, 0)
                tcPinNumber.NullText = Chr(0)
                tcPinNumber.ReadOnly = True
                'Color the cell according to the state of the pin
                AddHandler tcPinNumber.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcPinNumber)
                tcPinNumber.Dispose()
                iCol += 1 : m_PinNumberColIdx = iCol

                Dim tcOrderNumber As New MyTextBoxColumn
                tcOrderNumber.MappingName = "OrderNumber"
                tcOrderNumber.HeaderText = "Order Number"
                tcOrderNumber.Width = GetColumnWidth(dgPin, tcOrderNumber.HeaderText, 0)
                tcOrderNumber.NullText = Chr(0)
                AddHandler tcOrderNumber.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcOrderNumber)
                tcOrderNumber.Dispose()
                iCol += 1

                ' NetName appears only in this layout and moves every later column one place to
                ' the right compared with the gold-disk order.
                Dim tcNetName As New MyTextBoxColumn
                tcNetName.MappingName = "NetName"
                tcNetName.HeaderText = "Net Name     "
                tcNetName.Width = GetColumnWidth(dgPin, tcNetName.HeaderText, 0)
                tcNetName.NullText = Chr(0)
                AddHandler tcNetName.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcNetName)
                tcNetName.Dispose()
                iCol += 1


                Dim tcbScan As New MyBoolColumn
                tcbScan.MappingName = "ScanPin"
                tcbScan.HeaderText = "Scan Pin"
                tcbScan.Width = GetColumnWidth(dgPin, tcbScan.HeaderText, 0)
                tcbScan.AllowNull = False
                tcbScan.NullText = " "
                AddHandler tcbScan.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcbScan)
                tcbScan.Dispose()
                iCol += 1

                Dim tcbPause As New MyBoolColumn
                tcbPause.MappingName = "Pause"
                tcbPause.HeaderText = "Pause"
                tcbPause.Width = GetColumnWidth(dgPin, tcbPause.HeaderText, 0)
                tcbPause.AllowNull = False
                tcbPause.NullText = " "
                AddHandler tcbPause.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcbPause)
                tcbPause.Dispose()
                iCol += 1

                ' Two-pin probe sets get none of the channel, pulse or relay columns, so six fewer
                ' columns are added and every later index, including m_PinIdColIdx, drops by six.
                If g_Dorrovel.IsTwoPin Then
                    'All two pinsets are always in channel P1 - P3
                Else
                    ' Channel through DutyCycle mirror the gold-disk combo columns, with the same
                    ' data sources and widths taken from their combo boxes.
                    Dim tcComboChannel As New MyComboBoxColumn
                    tcComboChannel.MappingName = "Channel"
                    tcComboChannel.HeaderText = "Channel"
                    tcComboChannel.NullText = " "

                    tcComboChannel.Width = GetColumnWidth(dgPin, tcComboChannel.HeaderText, tcComboChannel.ColumnComboBox.Width)
                    tcComboChannel.ColumnComboBox.DataSource = Channel
                    'Color the cell according to the state of the pin
                    AddHandler tcComboChannel.OnCellPaint, AddressOf DefineBrushes
                    m_tsPin.GridColumnStyles.Add(tcComboChannel)
                    tcComboChannel.Dispose()
                    iCol += 1

                    Dim tcComboPulseType As New MyComboBoxColumn
                    tcComboPulseType.MappingName = "PulseType"
                    tcComboPulseType.HeaderText = "Pulse Type"
                    tcComboPulseType.NullText = " "
                    tcComboPulseType.Width = GetColumnWidth(dgPin, tcComboPulseType.HeaderText, tcComboPulseType.ColumnComboBox.Width)
                    'Color the cell according to the state of the pin
                    AddHandler tcComboPulseType.OnCellPaint, AddressOf DefineBrushes
                    tcComboPulseType.ColumnComboBox.DataSource = PulseType

                    m_tsPin.GridColumnStyles.Add(tcComboPulseType)
                    tcComboPulseType.Dispose()
                    iCol += 1

                    Dim tcComboPulse As New MyComboBoxColumn
                    tcComboPulse.MappingName = "Pulse"
                    tcComboPulse.HeaderText = "Pulse"
                    tcComboPulse.Width = GetColumnWidth(dgPin, tcComboPulse.HeaderText, tcComboPulse.ColumnComboBox.Width)
                    tcComboPulse.NullText = " "
                    'Color the cell according to the state of the pin
                    AddHandler tcComboPulse.OnCellPaint, AddressOf DefineBrushes
                    tcComboPulse.ColumnComboBox.DataSource = Pulse
                    m_tsPin.GridColumnStyles.Add(tcComboPulse)
                    tcComboPulse.Dispose()
                    iCol += 1

                    Dim tcComboLevel As New MyComboBoxColumn
                    tcComboLevel.MappingName = "PulseLevel"
                    tcComboLevel.HeaderText = "Pulse Level"
                    tcComboLevel.NullText = " "
                    tcComboLevel.Width = GetColumnWidth(dgPin, tcComboLevel.HeaderText, tcComboLevel.ColumnComboBox.Width)
                    'Color the cell according to the state of the pin
                    AddHandler tcComboLevel.OnCellPaint, AddressOf DefineBrushes
                    tcComboLevel.ColumnComboBox.DataSource = PulseLevel
                    m_tsPin.GridColumnStyles.Add(tcComboLevel)
                    tcComboLevel.Dispose()
                    iCol += 1

                    Dim tcComboDutyCycle As New MyComboBoxColumn
                    tcComboDutyCycle.MappingName = "DutyCycle"
                    tcComboDutyCycle.HeaderText = "Duty Cycle"
                    tcComboDutyCycle.NullText = " "
                    tcComboDutyCycle.Width = GetColumnWidth(dgPin, tcComboDutyCycle.HeaderText, tcComboDutyCycle.ColumnComboBox.Width)
                    'Color the cell according to the state of the pin
                    AddHandler tcComboDutyCycle.OnCellPaint, AddressOf DefineBrushes
                    tcComboDutyCycle.ColumnComboBox.DataSource = DutyCycle
                    m_tsPin.GridColumnStyles.Add(tcComboDutyCycle)
                    tcComboDutyCycle.Dispose()
                    iCol += 1

                    ' The relay number column is also limited to probe sets that are not two-pin,
                    ' and it is editable.
                    Dim tcRelayNumber As New MyTextBoxColumn
                    tcRelayNumber.MappingName = "RelayNumber"
                    tcRelayNumber.HeaderText = "Relay Number"
                    tcRelayNumber.Width = GetColumnWidth(dgPin, tcRelayNumber.HeaderText, 0)
                    tcRelayNumber.NullText = Chr(0)
                    'Color the cell according to the state of the pin
                    AddHandler tcRelayNumber.OnCellPaint, AddressOf DefineBrushes
                    m_tsPin.GridColumnStyles.Add(tcRelayNumber)
                    tcRelayNumber.Dispose()
                    iCol += 1

                End If

                ' The Z1 coordinates are added in every layout of this branch and are read-only in
                ' the grid.
                Dim tcZ1X As New MyTextBoxColumn
                tcZ1X.MappingName = "Z1X"
                tcZ1X.HeaderText = "Z1 X"
                tcZ1X.Width = GetColumnWidth(dgPin, tcZ1X.HeaderText, 0)
                tcZ1X.NullText = " "
                tcZ1X.ReadOnly = True
                AddHandler tcZ1X.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcZ1X)
                tcZ1X.Dispose()
                iCol += 1

                Dim tcZ1Y As New MyTextBoxColumn
                tcZ1Y.MappingName = "Z1Y"
                tcZ1Y.HeaderText = "Z1 Y"
                tcZ1Y.Width = GetColumnWidth(dgPin, tcZ1Y.HeaderText, 0)
                tcZ1Y.NullText = " "
                tcZ1Y.ReadOnly = True
                AddHandler tcZ1Y.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcZ1Y)
                tcZ1Y.Dispose()
                iCol += 1

                Dim tcZ1Z As New MyTextBoxColumn
                tcZ1Z.MappingName = "Z1Z"
                tcZ1Z.HeaderText = "Z1 Z"
                tcZ1Z.Width = GetColumnWidth(dgPin, tcZ1Z.HeaderText, 0)
                tcZ1Z.NullText = Chr(0)
                tcZ1Z.ReadOnly = True
                AddHandler tcZ1Z.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcZ1Z)
                tcZ1Z.Dispose()
                iCol += 1


                ' Second-Z coordinates are added for THP sequences and for two-pin probe sets. Or
                ' evaluates both operands, so IsTwoPin is called even when bTHPSeq is already
                ' True.
                If bTHPSeq Or g_Dorrovel.IsTwoPin() Then
                    ' These are plain DataGridTextBoxColumn objects with no OnCellPaint handler,
                    ' so Z2 cells are painted with the grid's default colours rather than the
                    ' pin-state colouring.
                    Dim tcZ2X As New DataGridTextBoxColumn
                    tcZ2X.MappingName = "Z2X"
                    tcZ2X.HeaderText = "Z2 X"
                    tcZ2X.Width = GetColumnWidth(dgPin, tcZ2X.HeaderText, 0)
                    tcZ2X.NullText = " "
                    tcZ2X.ReadOnly = True
                    m_tsPin.GridColumnStyles.Add(tcZ2X)
                    tcZ2X.Dispose()
                    iCol += 1

                    Dim tcZ2Y As New DataGridTextBoxColumn
                    tcZ2Y.MappingName = "Z2Y"
                    tcZ2Y.HeaderText = "Z2 Y"
                    tcZ2Y.Width = GetColumnWidth(dgPin, tcZ2Y.HeaderText, 0)
                    tcZ2Y.NullText = " "
                    tcZ2Y.ReadOnly = True
                    m_tsPin.GridColumnStyles.Add(tcZ2Y)
                    tcZ2Y.Dispose()
                    iCol += 1

                    Dim tcZ2Z As New DataGridTextBoxColumn
                    tcZ2Z.MappingName = "Z2Z"
                    tcZ2Z.HeaderText = "Z2 Z"
                    tcZ2Z.Width = GetColumnWidth(dgPin, tcZ2Z.HeaderText, 0)
                    tcZ2Z.NullText = ""
                    tcZ2Z.ReadOnly = True
                    m_tsPin.GridColumnStyles.Add(tcZ2Z)
                    tcZ2Z.Dispose()
                    iCol += 1
                End If


                ' Correction steps has no ReadOnly setting, so unlike the coordinate columns
                ' around it the value can be edited in the grid.
                Dim tcCorrSteps As New MyTextBoxColumn
                tcCorrSteps.MappingName = "CorrectionSteps"
                tcCorrSteps.HeaderText = "Correction Steps"
                tcCorrSteps.Width = GetColumnWidth(dgPin, tcCorrSteps.HeaderText, 0)
                tcCorrSteps.NullText = " "
                AddHandler tcCorrSteps.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcCorrSteps)
                tcCorrSteps.Dispose()
                iCol += 1




                'Three pinsets get this

                If bTHPSeq Then
                    ' Z1 Signal is added only for THP sequences; a two-pin probe set on its own
                    ' does not add it, unlike the Z2 columns.
                    Dim tcz1Signal As New MyBoolColumn
                    tcz1Signal.MappingName = "Z1Signal"
                    tcz1Signal.HeaderText = "Z1 Signal"
                    tcz1Signal.Width = GetColumnWidth(dgPin, tcz1Signal.HeaderText, 0)
                    tcz1Signal.AllowNull = False
                    tcz1Signal.NullText = " "
                    AddHandler tcz1Signal.OnCellPaint, AddressOf DefineBrushes
                    m_tsPin.GridColumnStyles.Add(tcz1Signal)
                    tcz1Signal.Dispose()
                    iCol += 1
                End If

                ' The two image check boxes appear only when the prototype feature is active, and
                ' each shifts PinId and CompNetId one place to the right.
                If Activation.GetPrototypeFeature() Then
                    Dim tcImageFirst As New MyBoolColumn
                    tcImageFirst.MappingName = "GetImage"
                    tcImageFirst.HeaderText = "Get Image"
                    tcImageFirst.Width = GetColumnWidth(dgPin, tcImageFirst.HeaderText, 0)
                    tcImageFirst.AllowNull = False
                    tcImageFirst.NullText = " "
                    AddHandler tcImageFirst.OnCellPaint, AddressOf DefineBrushes
                    m_tsPin.GridColumnStyles.Add(tcImageFirst)
                    tcImageFirst.Dispose()
                    iCol += 1

                    Dim tcImageZ1 As New MyBoolColumn
                    tcImageZ1.MappingName = "Z1Image"
                    tcImageZ1.HeaderText = "Z1 Image"
                    tcImageZ1.Width = GetColumnWidth(dgPin, tcImageZ1.HeaderText, 0)
                    tcImageZ1.AllowNull = False
                    tcImageZ1.NullText = " "
                    AddHandler tcImageZ1.OnCellPaint, AddressOf DefineBrushes
                    m_tsPin.GridColumnStyles.Add(tcImageZ1)
                    tcImageZ1.Dispose()
                    iCol += 1
                End If

                ' From here the descriptive columns are always added in this layout, in a fixed
                ' order ending with PinId and CompNetId.
                Dim tcAccessSurface As New MyTextBoxColumn
                tcAccessSurface.MappingName = "AccessSurface"
                tcAccessSurface.HeaderText = "Access Surface"
                tcAccessSurface.Width = GetColumnWidth(dgPin, tcAccessSurface.HeaderText, 0)
                tcAccessSurface.NullText = " "
                AddHandler tcAccessSurface.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcAccessSurface)
                tcAccessSurface.Dispose()
                iCol += 1

                Dim tcNetPotential As New MyTextBoxColumn
                tcNetPotential.MappingName = "NetPotential"
                tcNetPotential.HeaderText = "Net Potential"
                tcNetPotential.Width = GetColumnWidth(dgPin, tcNetPotential.HeaderText, 0)
                tcNetPotential.NullText = " "
                AddHandler tcNetPotential.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcNetPotential)
                tcNetPotential.Dispose()
                iCol += 1

                Dim tcPinFunction As New MyTextBoxColumn
                tcPinFunction.MappingName = "PinFunction"
                tcPinFunction.HeaderText = "Pin Function"
                tcPinFunction.Width = GetColumnWidth(dgPin, tcPinFunction.HeaderText, 0)
                tcPinFunction.NullText = " "
                AddHandler tcPinFunction.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcPinFunction)
                tcPinFunction.Dispose()
                iCol += 1

                Dim tcPinDirection As New MyTextBoxColumn
                tcPinDirection.MappingName = "PinDirection"
                tcPinDirection.HeaderText = "Pin Direction"
                tcPinDirection.Width = GetColumnWidth(dgPin, tcPinDirection.HeaderText, 0)
                tcPinDirection.NullText = " "
                AddHandler tcPinDirection.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcPinDirection)
                tcPinDirection.Dispose()
                iCol += 1

                ' X Size and Y Size, like the Z2 columns, are plain read-only text columns without
                ' pin-state colouring, and their null text is an empty string.
                Dim tcXSize As New DataGridTextBoxColumn
                tcXSize.MappingName = "XSize"
                tcXSize.HeaderText = "X Size"
                tcXSize.Width = GetColumnWidth(dgPin, tcXSize.HeaderText, 0)
                tcXSize.NullText = ""
                tcXSize.ReadOnly = True
                m_tsPin.GridColumnStyles.Add(tcXSize)
                tcXSize.Dispose()
                iCol += 1

                Dim tcYSize As New DataGridTextBoxColumn
                tcYSize.MappingName = "YSize"
                tcYSize.HeaderText = "Y Size"
                tcYSize.Width = GetColumnWidth(dgPin, tcYSize.HeaderText, 0)
                tcYSize.NullText = ""
                tcYSize.ReadOnly = True
                m_tsPin.GridColumnStyles.Add(tcYSize)
                tcYSize.Dispose()
                iCol += 1

                Dim tcPadShape As New MyTextBoxColumn
                tcPadShape.MappingName = "PadShape"
                tcPadShape.HeaderText = "Pad Shape"
                tcPadShape.Width = GetColumnWidth(dgPin, tcPadShape.HeaderText, 0)
                tcPadShape.NullText = " "
                AddHandler tcPadShape.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcPadShape)
                tcPadShape.Dispose()
                iCol += 1

                Dim tcTechnology As New MyTextBoxColumn
                tcTechnology.MappingName = "Technology"
                tcTechnology.HeaderText = "Technology"
                tcTechnology.Width = GetColumnWidth(dgPin, tcTechnology.HeaderText, 0)
                tcTechnology.NullText = " "
                AddHandler tcTechnology.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcTechnology)
                tcTechnology.Dispose()
                iCol += 1

                Dim tcHole As New MyTextBoxColumn
                tcHole.MappingName = "DrillSize"
                tcHole.HeaderText = "Drill Size"
                tcHole.Width = GetColumnWidth(dgPin, tcHole.HeaderText, 0)
                tcHole.NullText = " "
                AddHandler tcHole.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcHole)
                tcHole.Dispose()
                iCol += 1


                ' PinId sits near the end of this layout, so its position depends on every
                ' optional group above it.
                Dim tcPinId As New MyTextBoxColumn
                tcPinId.MappingName = "PinId"
                tcPinId.HeaderText = "Pin ID"
                tcPinId.Width = GetColumnWidth(dgPin, tcPinId.HeaderText, 0)
                tcPinId.NullText = Chr(0)
                tcPinId.ReadOnly = True
                'Color the cell according to the state of the pin
                AddHandler tcPinId.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcPinId)
                tcPinId.Dispose()
                iCol += 1
                ' Worked example: a probe set that is not two-pin, non-THP, prototype off gives
                ' Name through Pause 0 to 5, channel to relay 6 to 11, Z1 12 to 14,
                ' CorrectionSteps 15 and AccessSurface through DrillSize 16 to 24, so PinId is 25.
                ' A two-pin set loses six columns and gains three Z2 columns, giving 22.
                m_PinIdColIdx = iCol

                ' Final column of this layout, one position after PinId.
                Dim tcCompNetId As New MyTextBoxColumn
                tcCompNetId.MappingName = "CompNetId"
                tcCompNetId.HeaderText = "Component/Net ID"
                tcCompNetId.NullText = Chr(0)
                tcCompNetId.Width = GetColumnWidth(dgPin, tcCompNetId.HeaderText, 0)
                tcCompNetId.ReadOnly = True
                'Color the cell according to the state of the pin
                AddHandler tcCompNetId.OnCellPaint, AddressOf DefineBrushes
                m_tsPin.GridColumnStyles.Add(tcCompNetId)
                tcCompNetId.Dispose()
                iCol += 1
            End If
            ' Applied only after all columns are added; an exception earlier in the Try skips it,
            ' leaving the new style with its default row height.
            m_tsPin.PreferredRowHeight = m_RowHeight
        Catch ex As Exception
            ' Any failure while building is reported through DisplayException and not rethrown.
            ' m_tsPin then holds only the columns added before the failure, and the index fields
            ' keep whatever values were set so far, possibly from an earlier build.
            DisplayException(ex)
        End Try
        ' Reached after both a completed build and a caught exception, so a failed build does not
        ' leave the guard set and block later calls; only the Exit Sub statements above bypass it.
        m_PinGridInit = False
    End Sub
#End Region

End Class
