Partial Public Class FormTree
    Inherits System.Windows.Forms.Form


    'PRIVATE CLASS VARIABLES

    'Required by the Windows Form Designer

    '***************************************************************************
    'Routine: SelectAllData
    'Description: Selects all rows of the grid on the current tab
    'Inputs:None
    'Outputs:None
    '***************************************************************************
    Public Sub SelectAllData()
        ' Row count as reported by the data object, not the grid, so the loops below cover every
        ' row the data object holds.
        Dim l_Rows_Num As Long
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer

        Try

            ' Each case follows the same steps: check that the data object exists, get its row
            ' count, drop the grid's current highlight, reset that tab's MultiSel, then select
            ' every row and record its index and id. With zero rows, nothing changes.
            Select Case TabControl.SelectedIndex
                Case 0
                    If g_Sequence Is Nothing = False Then
                        g_Sequence.GetRowCount(l_Rows_Num)
                        If l_Rows_Num > 0 Then
                            ' The current row is unselected before the loop, so the selection that
                            ' results is exactly rows 0 to count minus 1.
                            dgSequence.UnSelect(dgSequence.CurrentRowIndex)
                            ' Reset is given the tab number and the SetSelectedRows callback
                            ' before any row is recorded, so selection from an earlier pass does
                            ' not carry over.
                            m_MultiSel(0).Reset(0, AddressOf SetSelectedRows)
                            For i = 0 To CInt(l_Rows_Num) - 1
                                dgSequence.Select(i)
                                ' SelectedRows and SelectedIds are assigned once for each row. For
                                ' 3 rows, the setters receive "0", "1", "2" and the three matching
                                ' ids in that order.
                                m_MultiSel(0).SelectedRows = ConvertToString(i)
                                m_MultiSel(0).SelectedIds = ConvertToString(dgSequence.Item(i, m_SeqIdColIdx))
                            Next i
                        End If
                    End If

                Case 1
                    If g_Component Is Nothing = False Then
                        g_Component.GetRowCount(l_Rows_Num)
                        If l_Rows_Num > 0 Then
                            dgComponent.UnSelect(dgComponent.CurrentRowIndex)
                            m_MultiSel(1).Reset(1, AddressOf SetSelectedRows)
                            For j = 0 To CInt(l_Rows_Num) - 1
                                dgComponent.Select(j)
                                m_MultiSel(1).SelectedRows = ConvertToString(j)
                                m_MultiSel(1).SelectedIds = ConvertToString(dgComponent.Item(j, m_CompIdColIdx))
                            Next j
                        End If
                    End If

                ' Case 2 has no statements, so on the pin tab this routine selects nothing.
                Case 2
                Case 3

                    If g_Range Is Nothing = False Then
                        g_Range.GetRowCount(l_Rows_Num)
                        If l_Rows_Num > 0 Then
                            dgRange.UnSelect(dgRange.CurrentRowIndex)
                            m_MultiSel(3).Reset(3, AddressOf SetSelectedRows)

                            For k = 0 To CInt(l_Rows_Num) - 1
                                dgRange.Select(k)
                                m_MultiSel(3).SelectedRows = ConvertToString(k)
                                m_MultiSel(3).SelectedIds = ConvertToString(dgRange.Item(k, m_RangeNumberColIdx))
                            Next k
                        End If
                    End If

                Case 4

                    If g_Scan Is Nothing = False Then
                        g_Scan.GetRowCount(l_Rows_Num)
                        If l_Rows_Num > 0 Then
                            dgScan.UnSelect(dgScan.CurrentRowIndex)
                            m_MultiSel(4).Reset(4, AddressOf SetSelectedRows)
                            For m = 0 To CInt(l_Rows_Num) - 1
                                dgScan.Select(m)
                                m_MultiSel(4).SelectedRows = ConvertToString(m)
                                m_MultiSel(4).SelectedIds = ConvertToString(dgScan.Item(m, m_ScanIdColIdx))
                            Next m
                        End If
                    End If


            End Select

        Catch ex As Exception
            'Display Error
            DisplayException(ex)

        End Try

    End Sub


    '***************************************************************************
    'Routine: GroupEdit
    'Description: Opens the group edit dialog for the pin or range tab
    'Inputs:
    '  Sender, e
    'Outputs:
    '  None
    'Calls:  PinUpdate, RangeUpdate, ShowModalDialog
    '***************************************************************************
    Private Sub GroupEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l_Dialog As FormGroupNew
        Dim l_DialogResult As System.Windows.Forms.DialogResult
        Dim l_IsComponent As Boolean
        Dim l_Data_Row As DataRow = Nothing


        ' Any exception, including a missing current sequence row, is reported through
        ' DisplayException and no dialog opens.
        Try
            If g_Component Is Nothing Then Exit Sub
            If g_Pin Is Nothing Then Exit Sub
            If g_Range Is Nothing Then Exit Sub


            ' The Type of the current sequence row decides whether the dialog works on components
            ' or on nets.
            g_Sequence.GetCurrentDataRow(l_Data_Row)

            If ConvertToString(l_Data_Row.Item("Type")) = "Components" Then
                l_IsComponent = True
            Else
                l_IsComponent = False
            End If

            'pin data group edit screen
            If TabControl.SelectedIndex = 2 Then
                'Make sure the pin data form starts out with the range data from the previous screen
                PinUpdate(-1, True, False)

                ' On the pin tab the range id is passed as "-1", so the dialog gets no particular
                ' range; the range tab passes the current range id instead.
                l_Dialog = New FormGroupNew(g_Component.GetId, g_Pin.GetId, "-1", True, l_IsComponent)
                ' The dialog result is stored but not read afterwards; the dialog is disposed as
                ' soon as it closes.
                l_DialogResult = ShowModalDialog(l_Dialog, False)
                l_Dialog.Dispose()
            ElseIf TabControl.SelectedIndex = 3 Then

                'make sure the pin data form starts out with the range data after the range data screen has been filled
                RangeUpdate(-1)

                l_Dialog = New FormGroupNew(g_Component.GetId, g_Pin.GetId, g_Range.GetId, True, l_IsComponent)
                l_DialogResult = ShowModalDialog(l_Dialog, False)
                l_Dialog.Dispose()

            End If
        Catch ex As Exception
            'Display Error
            DisplayException(ex)
        End Try


    End Sub


    '***************************************************************************
    'Routine: NetEdit
    'Description: Opens the net edit dialog for the pin or range tab
    'Inputs:
    '  Sender, e
    'Outputs:
    '  None
    'Calls:
    '  ShowModalDialog
    '  PinUpdate()
    '  RangeUpdate()
    '***************************************************************************
    Private Sub NetEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Same flow as GroupEdit, but the fourth argument is False and the fifth is always True,
        ' whatever the sequence type. No null checks on the data objects come first, so a missing
        ' object surfaces as an exception that DisplayException reports.
        Dim l_Dialog As FormGroupNew

        Try
            'Determine which datagrid was clicked
            '*** PIN DATA TAB ***'
            If TabControl.SelectedIndex = 2 Then

                PinUpdate(-1, True, False)

                l_Dialog = New FormGroupNew(g_Component.GetId, g_Pin.GetId, "-1", False, True)
                ' The result goes to this form's own DialogResult. Under Windows Forms rules, a
                ' value other than None closes the form if the form is itself shown modally.
                Me.DialogResult = ShowModalDialog(l_Dialog, False)
                l_Dialog.Dispose()

            '*** RANGE DATA TAB ***'
            ElseIf TabControl.SelectedIndex = 3 Then

                RangeUpdate(-1)

                l_Dialog = New FormGroupNew(g_Component.GetId, g_Pin.GetId, g_Range.GetId, False, True)
                Me.DialogResult = ShowModalDialog(l_Dialog, False)
                l_Dialog.Dispose()
            End If
        Catch ex As Exception
            'Display Error
            DisplayException(ex)

        End Try

    End Sub
    '***************************************************************************
    'Routine: SetTab
    'Description: Selects the given tab
    'Inputs:
    '  iTabNumber
    'Outputs:
    '  None
    'Calls:
    '  TabControl.SelectedIndex
    'Date Written: 2/2/02
    '***************************************************************************
    Public Sub SetTab(ByVal iTabNumber As Integer)

        Try

            ' Out-of-range indexes, negative or past the last tab, are ignored and the current tab
            ' stays selected.
            If iTabNumber >= 0 And iTabNumber < TabControl.TabPages.Count Then
                TabControl.SelectedIndex = iTabNumber
            End If

        Catch ex As Exception
            'Display Error
            DisplayException(ex)

        End Try


    End Sub
    '***************************************************************************
    'Routine: SetByLocationEvent
    'Inputs:
    '  Sender, e
    'Outputs:
    '  None
    'Calls:
    '  SortByLocation()
    '***************************************************************************
    Private Sub SetByLocationEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' False selects a plain location sort, without the virtual-probe pass.
            SortByLocation(False)
        Catch ex As Exception
            'Display Error
            DisplayException(ex)

        End Try

    End Sub

    '***************************************************************************
    'Routine: SetByCADProbesEvent
    'Inputs:
    '  Sender, e
    'Outputs:
    '  None
    'Calls:
    '  SortByLocation()
    '***************************************************************************
    Private Sub SetByCADProbesEvent(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ' True adds a first pass that numbers virtual-probe nets, those whose pin name is
            ' numeric and above zero, before all other nets.
            SortByLocation(True)
        Catch ex As Exception
            'Display Error
            DisplayException(ex)

        End Try

    End Sub

    '***************************************************************************
    'Routine: SortByLocation
    'Description: Sort by location, band by band
    'Inputs:
    '  bUseProbes
    'Outputs:
    '  None
    'Calls:  DoComponentSort, DoPinSort, SequenceUpdate
    '***************************************************************************
    Private Function SortByLocation(ByVal bUseProbes As Boolean) As Boolean
        ' The band size uses the process line from Camera Setup -> Advanced tab
        Dim l_High_X As Double
        ' Board extents in pin Z1 coordinates. The low X value is clamped at zero further down.
        Dim l_Low_X As Double
        Dim l_High_Y As Double
        Dim l_Low_Y As Double
        Dim l_TempBandX As Double
        ' Y of the lower edge of the current band. Each band covers [this, this + bandwidth).
        Dim l_BandX As Double
        ' Set for net sequences but not read after that.
        Dim l_Top_Pin_MODIFIED As Boolean
        ' Height of each band, taken from the process-line spacing option.
        Dim l_Bandwidth As Double
        Dim l_Data_Row As DataRow = Nothing
        Dim l_Band As Integer
        Dim l_Num_Bands As Integer
        ' Running order counters. They are passed ByRef through every pass, so numbering runs on
        ' without a break from one pass to the next.
        Dim l_ComponentCount As Long
        Dim l_PinCount As Long

        Dim l_BackgroundBoxName As String
        Dim l_AllTopPinNet As String
        Dim l_NonePinNet As String

        Dim l_HighLowQuery As String
        Dim l_Confirm As String
        Dim l_PinSelect As String
        Dim l_VirtualProbeSelect As String
        Dim l_Caption As String


        Try
            ' The band height comes from the sequence options, so all bands share one height.
            l_Bandwidth = ConvertToDouble(g_OptSequence(OptSeqIndexCompImp.PROC_LINE_SPACE))

            g_Sequence.GetCurrentDataRow(l_Data_Row)



            ' Components use each component's pin 1. Nets use the pin named by the net's TopPin or
            ' BottomPin column, depending on the sequence side. The other filters are only used
            ' for nets.
            If ConvertToString(l_Data_Row.Item("Type")) = "Components" Then
                l_BackgroundBoxName = "Pins.CompNetId"
                l_PinSelect = "Pins.PinNumber = 1"
                l_AllTopPinNet = ""
                l_NonePinNet = ""
                l_VirtualProbeSelect = ""
                l_Top_Pin_MODIFIED = False
                l_Confirm = "Sort Components by location will modify the Order Number of each Component in the sequence. Are you sure?"
            Else

                If ConvertToString(l_Data_Row.Item("Side")) = "Top" Then
                    l_BackgroundBoxName = "Pins.CompNetId"
                    l_PinSelect = "Components.TopPin = LTRIM(STR(Pins.PinNumber))"
                    l_AllTopPinNet = "Components.TopPin = 'All'"
                    l_NonePinNet = "Components.TopPin = '0' and Pins.PinNumber = 1"
                    l_VirtualProbeSelect = "Components.TopPin = LTRIM(STR(Pins.PinNumber)) and IIF(ISNUMERIC(Pins.Name), CAST(Pins.Name AS INT), 0) > 0"
                Else
                    l_BackgroundBoxName = "Pins.CompNetId"
                    l_PinSelect = "Components.BottomPin = LTRIM(STR(Pins.PinNumber))"
                    l_AllTopPinNet = "Components.BottomPin = 'All'"
                    l_NonePinNet = "Components.BottomPin = '0' and Pins.PinNumber = 1"
                    l_VirtualProbeSelect = "(Components.BottomPin = LTRIM(STR(Pins.PinNumber))) AND IIF(ISNUMERIC(Pins.Name), CAST(Pins.Name AS INT), 0) > 0"
                    l_Confirm = "The selected to sort the. Are you sure?"
                End If

                If Not bUseProbes Then
                    l_Confirm = "Sort Nets by location will modifiy the Order Number of each Net in the sequence. Are you sure?"
                Else
                    l_Confirm = "Sort Nets by Pin Names for Nets imported as Probes will modifiy the Order Number of each Net in the sequence. Are you sure?"
                End If
                ' Net sequences also run the all-pin and none-pin passes below.
                l_Top_Pin_MODIFIED = True

            End If

            If bUseProbes Then
                l_Caption = "Sort By CAD Location"
            Else
                l_Caption = "Sort By Location"
            End If

            ' Any answer other than No goes ahead. On No, the routine returns False before
            ' anything is changed or any status message is set.
            If (MsgBoxResult.No = DisplayMessage(l_Confirm, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, l_Caption, False)) Then
                SortByLocation = False
                Exit Function
            End If

            g_Dorrovel.SetStatusMessage("Sort Calculating Board Extents Minimum X", False)
            ' These four queries join Components and Pins, so the extents cover the pins of the
            ' components in the current sequence.
            l_HighLowQuery = "SELECT MIN(Pins.Z1X) AS [MINIMUM_X] FROM Components INNER JOIN Pins ON Components.CompNetId = Pins.CompNetId WHERE Components.SeqId = " & g_Sequence.GetId
            g_Component.GetScalar(l_HighLowQuery, l_Low_X)
            g_Dorrovel.SetStatusMessage("Sort Calculating Board Extents Maximum X", False)
            l_HighLowQuery = "SELECT MAX(Pins.Z1X) AS [MAXIMUM_X] FROM Components INNER JOIN Pins ON Components.CompNetId = Pins.CompNetId WHERE Components.SeqId = " & g_Sequence.GetId
            g_Component.GetScalar(l_HighLowQuery, l_High_X)
            g_Dorrovel.SetStatusMessage("Sort Calculating Board Extents Minimum Y", False)
            l_HighLowQuery = "SELECT MIN(Pins.Z1Y) AS [MINIMUM_Y] FROM Components INNER JOIN Pins ON Components.CompNetId = Pins.CompNetId WHERE Components.SeqId = " & g_Sequence.GetId
            g_Component.GetScalar(l_HighLowQuery, l_Low_Y)
            g_Dorrovel.SetStatusMessage("Sort Calculating Board Extents Maximum Y", False)
            l_HighLowQuery = "SELECT MAX(Pins.Z1Y) AS [MAXIMUM_Y] FROM Components INNER JOIN Pins ON Components.CompNetId = Pins.CompNetId WHERE Components.SeqId = " & g_Sequence.GetId
            g_Component.GetScalar(l_HighLowQuery, l_High_Y)

            ' A negative X minimum is clamped to 0. The Y minimum is kept, so the first band starts
            ' at the lowest pin.
            If l_Low_X < 0.0# Then
                l_Low_X = 0.0#
            End If

            ' The band count is based on High_Y minus Low_Y. For example, with High_Y 45, Low_Y 0
            ' and bandwidth 10, if ConvertToInteger gives 4, the loops run bands 0
            ' through 4. That is five bands, and the last one starts at 40 + Low_Y.
            l_Num_Bands = ConvertToInteger((l_High_Y - l_Low_Y) / l_Bandwidth)
            ' Numbering starts at 1 for both components and pins.
            l_ComponentCount = 1
            l_PinCount = 1


            ' Every component of the sequence is marked -1 first. The sort routines only pick rows
            ' still at -1, so each pass numbers only what earlier passes left unnumbered.
            l_HighLowQuery = "UPDATE Components SET OrderNumber = -1 WHERE SeqId = " & g_Sequence.GetId
            g_Component.ExecuteNonQuery(l_HighLowQuery, False)

            'Virtual probes
            If bUseProbes Then
                ' The inclusive upper bound adds one extra band above the computed count.
                For l_Band = 0 To l_Num_Bands
                    g_Dorrovel.SetStatusMessage("Sorting Probes Band = " & ConvertToString(l_Band + 1), False)
                    ' Even bands measure distance from the left edge (Low_X) and odd bands from
                    ' the right edge (High_X), so the order snakes back and forth across the
                    ' board. For example, band 0 runs left to right and band 1 runs right to left.
                    If ((l_Band Mod 2) = 0) Then
                        l_TempBandX = l_Low_X
                    Else
                        l_TempBandX = l_High_X
                    End If

                    ' With bandwidth 10, Low_Y 3 and band 2, this gives 23, so the band holds pins
                    ' with 23 <= Z1Y < 33.
                    l_BandX = l_Bandwidth * l_Band + l_Low_Y
                    DoComponentSort(l_BackgroundBoxName, l_VirtualProbeSelect, l_TempBandX, l_BandX, l_Bandwidth, l_ComponentCount)
                Next
            End If

            'pins
            If ConvertToString(l_Data_Row.Item("Type")) <> "Components" Then
                ' Pins of all-pin nets get their numbers before the all-pin component pass. Once
                ' that pass gives those nets an OrderNumber, they are no longer -1, and DoPinSort
                ' would find none of their pins.
                For l_Band = 0 To l_Num_Bands
                    g_Dorrovel.SetStatusMessage("Sorting Pins of All Pin Nets Band = " & ConvertToString(l_Band + 1), False)
                    If ((l_Band Mod 2) = 0) Then
                        l_TempBandX = l_Low_X
                    Else
                        l_TempBandX = l_High_X
                    End If

                    l_BandX = l_Bandwidth * l_Band + l_Low_Y
                    DoPinSort(l_AllTopPinNet, l_TempBandX, l_BandX, l_Bandwidth, l_PinCount)
                Next

            End If

            ' Main pass, run for both components and nets: it numbers anything not taken by the
            ' probe pass, using the selected pin of each component or net.
            For l_Band = 0 To l_Num_Bands
                g_Dorrovel.SetStatusMessage("Sorting Pins Band = " & ConvertToString(l_Band + 1), False)
                If ((l_Band Mod 2) = 0) Then
                    l_TempBandX = l_Low_X
                Else
                    l_TempBandX = l_High_X
                End If

                l_BandX = l_Bandwidth * l_Band + l_Low_Y
                DoComponentSort(l_BackgroundBoxName, l_PinSelect, l_TempBandX, l_BandX, l_Bandwidth, l_ComponentCount)
            Next

            If ConvertToString(l_Data_Row.Item("Type")) <> "Components" Then

                ' Nets whose TopPin or BottomPin is 'All' are numbered after the single-pin nets.
                For l_Band = 0 To l_Num_Bands
                    g_Dorrovel.SetStatusMessage("Sorting All Pin Nets Band = " & ConvertToString(l_Band + 1), False)
                    If ((l_Band Mod 2) = 0) Then
                        l_TempBandX = l_Low_X
                    Else
                        l_TempBandX = l_High_X
                    End If

                    l_BandX = l_Bandwidth * l_Band + l_Low_Y
                    DoComponentSort(l_BackgroundBoxName, l_AllTopPinNet, l_TempBandX, l_BandX, l_Bandwidth, l_ComponentCount)
                Next

                ' Nets with pin '0' come last. They are placed by pin 1.
                For l_Band = 0 To l_Num_Bands
                    g_Dorrovel.SetStatusMessage("Sorting None Pin Nets Band = " & ConvertToString(l_Band + 1), False)
                    If ((l_Band Mod 2) = 0) Then
                        l_TempBandX = l_Low_X
                    Else
                        l_TempBandX = l_High_X
                    End If

                    l_BandX = l_Bandwidth * l_Band + l_Low_Y
                    DoComponentSort(l_BackgroundBoxName, l_NonePinNet, l_TempBandX, l_BandX, l_Bandwidth, l_ComponentCount)
                Next

            End If

            'set new order numbers
            SequenceUpdate(ConvertToInteger(g_Sequence.GetId), False, True, False)

        Catch ex As Exception
            'Display Error
            DisplayException(ex)

        End Try
        ' Runs after the Try block, so the status bar is cleared after a finished sort and after a
        ' reported error too, but not when the user cancels.
        g_Dorrovel.SetStatusMessage("", False)

    End Function

    ''' <summary>
    ''' Numbers the unnumbered components or nets whose selected pin lies in one band, nearest first
    ''' from the point (dBandX, dBandY). ComponentCount comes back advanced by one for each component
    ''' or net numbered.
    ''' </summary>
    Private Function DoComponentSort(ByVal sSelect As String, ByVal sWhere As String, ByVal dBandX As Double, ByVal dBandY As Double, ByVal dBandWidth As Double, ByRef ComponentCount As Long) As Boolean

        Dim l_Data_Row As DataRow
        Dim l_Data_Table As DataTable
        Dim l_Band As Integer


        Dim l_Component() As Long
        Dim l_Distance() As Double
        Dim l_TempBandX As Double

        Dim l_HighLowQuery As String

        Try

            ' sSelect must give a CompNetId column, because the loop reads that name. sWhere is
            ' inserted as given, so an empty filter would leave "WHERE  AND" in the query.
            l_HighLowQuery = "SELECT " & sSelect _
                & ", Pins.Z1X, Pins.Z1Y FROM Components INNER JOIN Pins ON Components.CompNetId = Pins.CompNetId " _
                & " WHERE " & sWhere & " AND Pins.Z1Y >= " & ConvertToString(dBandY) & " AND Pins.Z1Y < " & ConvertToString(dBandY + dBandWidth) _
                & " AND Components.SeqId = " & g_Sequence.GetId & " AND Components.OrderNumber = -1"
            l_Data_Table = New DataTable

            g_Component.ExecuteQuery(l_HighLowQuery, l_Data_Table)


            ' With no rows in the band, nothing is updated and the counter stays the same.
            If l_Data_Table.Rows.Count > 0 Then
                ReDim l_Component(ConvertToInteger(l_Data_Table.Rows.Count - 1))
                ReDim l_Distance(ConvertToInteger(l_Data_Table.Rows.Count - 1))
                l_Band = 0

                For Each l_Data_Row In l_Data_Table.Rows
                    l_Component(l_Band) = ConvertToLong(l_Data_Row.Item("CompNetId"))
                    ' Straight-line distance from the band's anchor point. For example, anchor (0,
                    ' 20) and pin (3, 24) give 5.
                    l_TempBandX = System.Math.Sqrt(System.Math.Abs((ConvertToDouble(l_Data_Row.Item("Z1X")) - dBandX) * (ConvertToDouble(l_Data_Row.Item("Z1X")) - dBandX)) + System.Math.Abs((ConvertToDouble(l_Data_Row.Item("Z1Y")) - dBandY) * (ConvertToDouble(l_Data_Row.Item("Z1Y")) - dBandY)))
                    l_Distance(l_Band) = l_TempBandX
                    l_Band = l_Band + 1
                Next
                ' Sorts the distances in ascending order and moves the ids with them, so
                ' l_Component ends up nearest-first.
                Array.Sort(l_Distance, l_Component)

                ' The rows are fetched before any update. If one CompNetId appears in several rows,
                ' only its first (nearest) row writes, and the counter goes up once.
                For l_Band = 0 To l_Component.Length - 1
                    If Array.IndexOf(l_Component, l_Component(l_Band)) = l_Band Then
                        l_HighLowQuery = "UPDATE Components SET OrderNumber = " & ConvertToString(ComponentCount) & " WHERE CompNetId = " & ConvertToString(l_Component(l_Band))
                        g_Pin.ExecuteNonQuery(l_HighLowQuery, False)
                        ComponentCount = ComponentCount + 1
                    End If
                Next

            End If

            l_Data_Table.Clear()
            l_Data_Table.Dispose()
            l_Data_Table = Nothing

        Catch ex As Exception
            'Display Error
            DisplayException(ex)

        End Try

    End Function

    ''' <summary>
    ''' Same band-and-distance ordering as DoComponentSort, but it numbers pins. Only pins whose
    ''' component is still at OrderNumber -1 are included.
    ''' </summary>
    Private Function DoPinSort(ByVal sWhere As String, ByVal dBandX As Double, ByVal dBandY As Double, ByVal dBandWidth As Double, ByRef PinCount As Long) As Boolean

        Dim l_Data_Row As DataRow
        Dim l_Data_Table As DataTable
        Dim l_Band As Integer


        Dim l_Pin() As Long
        Dim l_Distance() As Double
        Dim l_TempBandX As Double

        Dim l_HighLowQuery As String

        Try

            ' Unlike DoComponentSort, the join condition is in the WHERE clause, and sWhere is the
            ' only filter the caller supplies.
            l_HighLowQuery = "SELECT Pins.PinId, Pins.Z1X, Pins.Z1Y " _
                 & "FROM Components, Pins " _
                 & "WHERE " & sWhere & " AND Pins.Z1Y >= " & ConvertToString(dBandY) _
                 & " AND Pins.Z1Y < " & ConvertToString(dBandY + dBandWidth) _
                 & " AND Components.CompNetId = Pins.CompNetId AND Components.SeqId = " _
                 & g_Sequence.GetId & " AND Components.OrderNumber = -1 "
            l_Data_Table = New DataTable

            g_Pin.ExecuteQuery(l_HighLowQuery, l_Data_Table)
            If l_Data_Table.Rows.Count > 0 Then

                ReDim l_Pin(ConvertToInteger(l_Data_Table.Rows.Count - 1))
                ReDim l_Distance(ConvertToInteger(l_Data_Table.Rows.Count - 1))
                l_Band = 0

                For Each l_Data_Row In l_Data_Table.Rows
                    l_Pin(l_Band) = ConvertToLong(l_Data_Row.Item("PinId"))
                    l_TempBandX = System.Math.Sqrt(System.Math.Abs((ConvertToDouble(l_Data_Row.Item("Z1X")) - dBandX) * (ConvertToDouble(l_Data_Row.Item("Z1X")) - dBandX)) + System.Math.Abs((ConvertToDouble(l_Data_Row.Item("Z1Y")) - dBandY) * (ConvertToDouble(l_Data_Row.Item("Z1Y")) - dBandY)))
                    l_Distance(l_Band) = l_TempBandX
                    l_Band = l_Band + 1
                Next
                ' Pin ids are reordered together with their distances, so the nearest pin gets the
                ' lowest PinCount.
                Array.Sort(l_Distance, l_Pin)

                For l_Band = 0 To l_Pin.Length - 1
                    l_HighLowQuery = "UPDATE Pins SET OrderNumber = " & ConvertToString(PinCount) & " WHERE PinId = " & ConvertToString(l_Pin(l_Band))
                    g_Pin.ExecuteNonQuery(l_HighLowQuery, False)
                    PinCount = PinCount + 1
                Next
            End If

            l_Data_Table.Clear()
            l_Data_Table.Dispose()
            l_Data_Table = Nothing

        Catch ex As Exception
            'Display Error
            DisplayException(ex)

        End Try

    End Function

    ''' <summary>
    ''' Sets Compare to True for the current scan-tab row. It has no Try block, so a missing row or
    ''' a failed update reaches the caller.
    ''' </summary>
    Private Sub EnableReference(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l_Data_Row As DataRow = Nothing
        Dim l_Query As String
        Dim l_CompScanId As String
        Dim l_SequenceScanId As String

        'Wrong error message while enabling a reference in Range Tab. The Reference was enabled in the Range tab but reflected in scan tab.
        g_Scan.GetCurrentDataRow(l_Data_Row)
        l_SequenceScanId = ConvertToString(l_Data_Row.Item("SequenceScanId"))
        l_CompScanId = ConvertToString(l_Data_Row.Item("CompScanId"))
        ' Val returns 0 for an empty or non-numeric id. In that case the update targets the single
        ' CompScanId row; otherwise it targets every row sharing the SequenceScanId.
        If Val(l_SequenceScanId) > 0 Then
            l_Query = "UPDATE ComponentScans SET Compare = True WHERE SequenceScanId = " & l_SequenceScanId
        Else
            l_Query = "UPDATE ComponentScans SET Compare = True WHERE CompScanId = " & l_CompScanId
        End If
        g_Scan.ExecuteNonQuery(l_Query, False)
        ' The scan grid is reloaded so the new Compare value shows.
        GridUpdate(ComponentTabs.enumScanTab, False)
    End Sub

    ''' <summary>
    ''' Mirror of EnableReference: the same choice of key, but Compare is set to False.
    ''' </summary>
    Private Sub DisableReference(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l_Data_Row As DataRow = Nothing
        Dim l_Query As String
        Dim l_CompScanId As String
        Dim l_SequenceScanId As String

        'Wrong error message while enabling a reference in Range Tab. The Reference was enabled in the Range tab but reflected in scan tab.
        g_Scan.GetCurrentDataRow(l_Data_Row)
        l_SequenceScanId = ConvertToString(l_Data_Row.Item("SequenceScanId"))
        l_CompScanId = ConvertToString(l_Data_Row.Item("CompScanId"))
        If Val(l_SequenceScanId) > 0 Then
            l_Query = "UPDATE ComponentScans SET Compare = False WHERE SequenceScanId = " & l_SequenceScanId
        Else
            l_Query = "UPDATE ComponentScans SET Compare = False WHERE CompScanId = " & l_CompScanId
        End If

        g_Scan.ExecuteNonQuery(l_Query, False)
        GridUpdate(ComponentTabs.enumScanTab, False)
    End Sub

    ''' <summary>
    ''' Menu-event wrapper. Errors from the worker below are reported rather than passed up.
    ''' </summary>
    Private Sub ClearComponentUp(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ClearComponentUp()
        Catch ex As Exception
            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Sets Z to 0 for every component of the current sequence after the user confirms, then
    ''' reloads the components.
    ''' </summary>
    Public Sub ClearComponentUp()
        Dim l_Message As String
        Dim l_Select As String

        Try

            l_Message = "Clear up position for all components of the sequence. Are you sure?"

            ' Only Yes goes ahead; a closed box or No leaves the data unchanged.
            If DisplayMessage(l_Message, MsgBoxStyle.YesNo, "Clear Component Up", False) <> MsgBoxResult.Yes Then
                Exit Sub
            End If

            l_Select = "UPDATE Components SET Z = 0 WHERE SeqId = " & g_Sequence.GetId
            ' The update runs through the scan data object but targets the Components table.
            g_Scan.ExecuteNonQuery(l_Select, False)
            ' The data is reloaded before ComponentUpdate refreshes the view, so the view shows
            ' the zeroed values.
            LoadComponent()
            ComponentUpdate(0, Nothing, True, True, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Zeroes the sequence Z heights and the component and pin coordinates, deletes the alignment
    ''' points and sequence pictures, then reloads the sequence and returns to the same grid row.
    ''' </summary>
    Private Sub ClearAllXYZ(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim l_SeqId As Integer
        Dim l_pSourceData As ClsBase
        Dim l_NewClsBase As ClsBase
        Dim l_SeqRow As Integer

        Dim l_Query As String
        Dim l_Confirm As String

        Try
            l_SeqId = ConvertToInteger(g_Sequence.GetId)
            ' The row index is taken before the reload so the same row can be selected again
            ' afterwards.
            l_SeqRow = dgSequence.CurrentRowIndex

            l_Confirm = "Sets the Sequence, Component and Pin (XYZ) coordinates "
            l_Confirm &= "including the alignment points to 0. Also removes the alignment "
            l_Confirm &= "point and sequence images. A new alignment must be stored. Recreate Sequence Images. Are you sure?"

            If Not MsgBoxResult.Yes = DisplayMessage(l_Confirm, MsgBoxStyle.YesNo, "Clear Component Up", False) Then
                Exit Sub
            End If


            l_Query = "UPDATE Sequences SET TopZUp = 0, TopZDown = 0, BottomZDown = 0, "
            l_Query &= "BottomZUp = 0 "
            l_Query = l_Query & "WHERE SeqId = " & g_Sequence.GetId()
            g_Dorrovel.SetStatusMessage("Clearing Sequence...", False)
            ' Sequence heights are cleared first. Then alignments and pictures are deleted, and
            ' after that component and pin coordinates are zeroed.
            g_Sequence.ExecuteNonQuery(l_Query, False)

            l_Query = "DELETE SequenceAlignments"
            l_Query = l_Query & " WHERE SeqId = " & g_Sequence.GetId()
            g_Dorrovel.SetStatusMessage("Clearing Alignment...", False)
            ' A short-lived data object bound to SequenceAlignments with key AlignId carries the
            ' delete. It is disposed right after.
            l_pSourceData = New ClsBase(gDatabaseObject, "SequenceAlignments", "AlignId")

            ' The New expression on the line above always produces an object, so this check always
            ' passes.
            If Not l_pSourceData Is Nothing Then
                l_pSourceData.ExecuteNonQuery(l_Query, True)
                l_pSourceData.Dispose(True, False)
                l_pSourceData = Nothing
            End If

            g_Dorrovel.SetStatusMessage("Clearing Image...", False)
            l_Query = "DELETE SequencePictures"
            l_Query = l_Query & " WHERE SeqId = " & g_Sequence.GetId()
            l_NewClsBase = New ClsBase(gDatabaseObject, "SequencePictures", "PictureId")

            If Not l_NewClsBase Is Nothing Then
                l_NewClsBase.ExecuteNonQuery(l_Query, True)
                l_NewClsBase.Dispose(True, False)
                l_NewClsBase = Nothing
            End If


            l_Query = "UPDATE Components SET X = 0, Y = 0, Z = 0 "
            l_Query = l_Query & "WHERE SeqId = " & g_Sequence.GetId()
            g_Dorrovel.SetStatusMessage("Clearing Components...", False)
            g_Component.ExecuteNonQuery(l_Query, False)

            ' Both coordinate sets of each pin are zeroed. The subquery limits this to pins of
            ' components in the current sequence.
            l_Query = "UPDATE Pins SET Z1X = 0, Z1Y = 0, Z1Z = 0, "
            l_Query &= "Z2X = 0, Z2Y = 0, Z2Z= 0 "
            l_Query &= "WHERE CompNetId IN (SELECT CompNetId FROM Components "
            l_Query = l_Query & "WHERE SeqId = " & g_Sequence.GetId() & ")"
            g_Dorrovel.SetStatusMessage("Clearing Pins...", False)
            g_Pin.ExecuteNonQuery(l_Query, False)

            g_Dorrovel.SetStatusMessage("Reloading Sequence...", False)
            ' The sequence is only reselected if the reload succeeds. SequenceUpdate runs once for
            ' the stored id, then again after the row index is restored.
            If LoadSequence(False) Then
                SequenceUpdate(l_SeqId, False, False, False)
                dgSequence.CurrentRowIndex = l_SeqRow
                SequenceUpdate(0, True, True, False)
            End If
            ' The image pane is refreshed whether or not the reload succeeded.
            g_Dorrovel.UpdateImagePane(False, False, True, False, False)

        Catch ex As Exception
            'Display Error
            DisplayException(ex)
        End Try

        ' Clears the status bar after a finished run and after a reported error, but not when the
        ' user declines at the prompt.
        g_Dorrovel.SetStatusMessage("", False)

    End Sub


    ''' <summary>
    ''' Looks through the grid's child controls for the first horizontal scroll bar and returns its
    ''' AutoScrollOffset. Returns Point.Empty if there is none.
    ''' </summary>
    Private Function GetSBarHPos(ByVal dg As DataGrid) As Point

        For Each l_ctlChild As Control In dg.Controls
            If TypeOf l_ctlChild Is HScrollBar Then
                Dim sb As ScrollBar = l_ctlChild
                GetSBarHPos = sb.AutoScrollOffset
                Exit Function
            End If
        Next
        Return Point.Empty

    End Function

    ''' <summary>
    ''' Writes the given point to AutoScrollOffset on every horizontal scroll bar inside the grid.
    ''' It does nothing if there is none.
    ''' </summary>
    Public Shared Sub SetSBarHPos(ByVal dg As DataGrid, ByVal sdpPosition As Point)

        For Each l_ctlChild As Control In dg.Controls
            If TypeOf l_ctlChild Is HScrollBar Then
                Dim sb As ScrollBar = l_ctlChild
                sb.AutoScrollOffset = sdpPosition
            End If
        Next

    End Sub


End Class
