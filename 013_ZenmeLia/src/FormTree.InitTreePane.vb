Imports System.Text

Partial Public Class FormTree
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Context-menu handler that writes one value into a column for every range of the current pin.
    ''' The sender must be a MenuItem. If its parent's text contains "Default", the value comes from
    ''' BuildDefaultParameter; otherwise it is the current cell's value, from BuildParameter. SQL is
    ''' built only on the Range tab, so on the other tabs the handler just asks for confirmation and
    ''' restores the row.
    ''' </summary>
    Private Sub DoAllRange(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            Dim dg As DataGrid, strMsg As String, iCurrRow As Integer, MI As MenuItem
            Dim MIParent As MenuItem, Sql As String, Value As String
            Dim RangeNumber As String

            ' Implicit cast: a sender that is not a MenuItem throws here, and the Catch block
            ' reports it.
            MI = sender
            dg = GetCurrentDataGrid()
            MIParent = MI.Parent

            ' This Exit Sub is inside the Try, so Finally still resets the cursor even though the
            ' wait cursor was never set.
            If ModGlobal.g_Board Is Nothing Then Exit Sub
            iCurrRow = dg.CurrentRowIndex

            ' InStr returns 0 when "Default" is absent, so the message and the value source below
            ' both follow the same test on the parent menu text.
            If InStr(MIParent.Text, "Default") = 0 Then
                strMsg = "This will update the column value for all of the " & ConvertToString(dg.Tag) & "s of the Pin. Are you sure?"
            Else
                strMsg = "This will set the column to its default value for all of the " & ConvertToString(dg.Tag) & "s of the Pin. Are you sure?"
            End If

            If (DisplayMessage(strMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Warning", False) <> MsgBoxResult.Yes) Then Exit Sub

            ModGlobal.g_Dorrovel.Cursor = Cursors.WaitCursor

            ' The range number is read before Reload rebinds the grids, because the current row
            ' may show a different range afterwards. For example, a row showing "3" later gives
            ' GetRangeId(3), and RangeUpdate refreshes that same range.
            RangeNumber = ConvertToString(dgRange.Item(dgRange.CurrentRowIndex, m_RangeNumberColIdx))
            If InStr(MIParent.Text, "Default") = 0 Then
                ' Value is already a SQL literal: quoted for string columns and raw for other
                ' types, so it can be pasted straight into the statement.
                Value = BuildParameter(dg)
            Else
                Value = BuildDefaultParameter(dg)
            End If

            Sql = ""

            Select Case TabControl.SelectedIndex
                Case XTREECONTROL.eXTSequence
                Case XTREECONTROL.eXTComponent
                Case XTREECONTROL.eXTPin
                Case XTREECONTROL.eXTRange
                    ' m_ColMappingName goes in unquoted as the column name, so it must name a real
                    ' column of Ranges. For the Tolerance column, value 5 and pin id 12, this
                    ' gives "UPDATE Ranges SET Tolerance = 5 WHERE PinId IN (SELECT PinId FROM
                    ' Pins WHERE PinId = 12)", which touches every range row of that pin.
                    If InStr(MIParent.Text, "Default") = 0 Then
                        Sql = "UPDATE Ranges SET " & m_ColMappingName & " = " & Value & " WHERE  PinId IN (SELECT PinId FROM Pins WHERE PinId = " & g_Pin.GetId() & ")"
                    Else
                        ' Each range takes the default of its own range number, so one statement
                        ' is built per grid row, separated by line feeds.
                        Dim DV As DataView = dg.DataSource
                        For iRow As Integer = 0 To DV.Count - 1
                            If Sql <> "" Then Sql &= vbLf
                            Sql &= "UPDATE Ranges SET " & m_ColMappingName & " = " & BuildDefaultParameter(dg, iRow) & " WHERE  PinId IN (SELECT PinId FROM Pins WHERE PinId = " & g_Pin.GetId() & ") AND RangeNumber = " & ConvertToInteger(dg.Item(iRow, 0))
                        Next
                    End If
                Case XTREECONTROL.eXTScan
            End Select

            ' Sql stays empty on every tab except Range, so nothing is written or reloaded there.
            If (Sql <> "") Then
                For Each strSql As String In Split(Sql, vbLf)
                    g_Range.ExecuteNonQuery(strSql, False)
                Next
                Reload()
                ' Reload refreshes the grid from the database first, and the saved range number is
                ' then turned back into the range's id for RangeUpdate.
                RangeUpdate(GetRangeId(ConvertToInteger(RangeNumber)))
            End If

            ' The row saved before the prompt is restored because Reload rebinds the grid. This
            ' runs even when no SQL was executed.
            dg.CurrentRowIndex = iCurrRow

        Catch ex As Exception
            DisplayException(ex)
        Finally
            ' Finally runs on every exit path, including the early Exit Subs and a declined
            ' confirmation.
            ModGlobal.g_Dorrovel.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the grid of the selected tab. The Sequence, Component and Pin tabs also redraw the
    ''' image pane. The last flag is True only when the general defaults hold at least 25
    ''' tab-separated fields and field 24 is exactly "True". The Range and Scan tabs reload without
    ''' a redraw.
    ''' </summary>
    Private Sub Reload()
        Dim arrDefaults() As String = Split(ModGlobal.g_Defaults.GetGeneralDefaults(), vbTab)

        Select Case TabControl.SelectedIndex
            Case XTREECONTROL.eXTSequence
                ' The image pane is redrawn only when LoadSequence reports success.
                If LoadSequence(False) Then
                    ModGlobal.g_Dorrovel.UpdateImagePane(False, False, True, False, arrDefaults.Length >= 25 AndAlso arrDefaults(24) = "True")
                End If
            Case XTREECONTROL.eXTComponent
                LoadComponent()
                ModGlobal.g_Dorrovel.UpdateImagePane(True, False, False, False, arrDefaults.Length >= 25 AndAlso arrDefaults(24) = "True") 'pins.x(without TestPlan Transfer) does not transfer CompNets, so need to redraw comps when TestPlans changed.

            Case XTREECONTROL.eXTPin
                LoadPin()
                ModGlobal.g_Dorrovel.UpdateImagePane(False, False, False, True, arrDefaults.Length >= 25 AndAlso arrDefaults(24) = "True")
            Case XTREECONTROL.eXTRange
                LoadRange()
            Case XTREECONTROL.eXTScan
                LoadScan()
        End Select


    End Sub

    ''' <summary>
    ''' Turns the current cell of dg into a SQL literal. Its type comes from the DataView's table
    ''' column named m_ColMappingName, while the value is read by position m_CurrentColumnIndex, so
    ''' both fields must refer to the same column. dg.DataSource must be a DataView, or the
    ''' assignment throws.
    ''' </summary>
    Private Function BuildParameter(ByVal dg As DataGrid) As String
        Dim DV As DataView = dg.DataSource
        Dim t As System.Type = DV.Table.Columns(m_ColMappingName).DataType
        Dim strType As String = t.FullName

        Select Case strType
            Case "System.String"
                ' String values are wrapped in single quotes with embedded quotes doubled, so
                ' O'Neil becomes 'O''Neil'.
                Return ("'" & Replace(ConvertToString(dg.Item(dg.CurrentRowIndex, m_CurrentColumnIndex)), "'", "''") & "'")
            Case Else
                ' Non-string values go in as the ConvertToString text, without quotes.
                Return ConvertToString(dg.Item(dg.CurrentRowIndex, m_CurrentColumnIndex))
        End Select
    End Function

    ''' <summary>
    ''' Picks the defaults list by the grid's Tag, splits it on tabs and returns the field that
    ''' matches m_ColMappingName. Text-like fields are wrapped in single quotes without doubling
    ''' embedded quotes, and the others are returned raw. A Tag or column not listed here returns
    ''' "". A defaults string with too few fields throws IndexOutOfRangeException, which
    ''' DoAllRange's Catch reports. A range's defaults are taken from row iRow, or from the
    ''' current row when iRow is left out.
    ''' </summary>
    Private Function BuildDefaultParameter(ByVal dg As DataGrid, Optional ByVal iRow As Integer = -1) As String
        Dim strParam As String = ""
        Dim strDefaults() As String
        Dim strName As String = ConvertToString(dg.Tag)
        Dim iIndex As Integer
        Dim iRangeIndexBase As Integer

        Select Case strName

            Case ("Sequence")
                ' Sequence defaults are positional: fields 0 to 9 map to the ten columns below in
                ' that order.
                strDefaults = Split(ModGlobal.g_Defaults.GetSequenceDefaults(), vbTab)

                Select Case m_ColMappingName
                    Case "Type"
                        strParam = strDefaults(0)
                    Case "Side"
                        strParam = strDefaults(1)
                    Case "ZHomeComp"
                        strParam = strDefaults(2)
                    Case "ShowInstructions"
                        strParam = strDefaults(3)
                    Case "AutoStoreASCII"
                        strParam = strDefaults(4)
                    Case "AutoStorePassed"
                        strParam = strDefaults(5)
                    Case "Slot"
                        strParam = "'" & strDefaults(6) & "'"
                    Case "ComparePriority"
                        strParam = "'" & strDefaults(7) & "'"
                    Case "StopOnFailedComp"
                        strParam = strDefaults(8)
                    Case "AutoStoreLevel"
                        strParam = "'" & strDefaults(9) & "'"
                End Select

            Case ("Component")
                ' Only fields 2 to 7 and 9 of the component defaults are read here.
                strDefaults = Split(ModGlobal.g_Defaults.GetComponentDefaults(), vbTab)

                Select Case m_ColMappingName
                    Case "ConnectionType"
                        strParam = "'" & strDefaults(2) & "'"
                    Case "OpenReCheckDepth"
                        strParam = "'" & strDefaults(3) & "'"
                    Case "OpenCheckType"
                        strParam = "'" & strDefaults(4) & "'"
                    Case "ShortCheck"
                        strParam = "'" & strDefaults(5) & "'"
                    Case "RangesThenPins"
                        strParam = strDefaults(6)
                    Case "Pause"
                        strParam = strDefaults(7)
                    Case "CorrectionSteps"
                        strParam = "'" & strDefaults(9) & "'"



                End Select

            Case ("Pin")
                strDefaults = Split(ModGlobal.g_Defaults.GetPinDefaults(), vbTab)

                ' Fields 0, 1, 2 and 4 are the same pin-default fields that PreparePinValue reads
                ' for a new pin. Field 3 is used only by AddPinsRanges, as instruction text.
                Select Case m_ColMappingName
                    Case "AutoRange"
                        strParam = strDefaults(0)
                    Case "Channel"
                        strParam = "'" & strDefaults(1) & "'"
                    Case "CorrectionSteps"
                        strParam = strDefaults(2)
                    Case "ScanPin"
                        strParam = strDefaults(4)
                    Case "UniquePin"
                        ' These five columns have no configured default. They are reset to the
                        ' same constants PreparePinValue writes for a new pin.
                        strParam = "False"
                    Case "Pulse"
                        strParam = "'Off'"
                    Case "PulseType"
                        strParam = "'+'"
                    Case "DutyCycle"
                        strParam = "'50'"
                    Case "PulseLevel"
                        strParam = "'0'"
                End Select

            Case "Range"
                strDefaults = Split(ModGlobal.g_Defaults.GetRangeDefaults(), vbTab)
                ' RangeNumber - 1 then times 8[RangeNumber starts from 1 but strDefaults index starts from 0]
                If iRow < 0 Then iRow = dg.CurrentRowIndex
                iIndex = ConvertToInteger(dg.Item(iRow, 0)) - 1
                ' Each range owns eight consecutive default fields. Column 0 of the range grid
                ' must hold the 1-based range number. For example, range 3 gives an index of 2 and
                ' a base of 16, so Voltage comes from field 17 and Delay from field 23.
                iRangeIndexBase = iIndex * 8

                Select Case m_ColMappingName
                    Case "Enable"
                        strParam = strDefaults(iRangeIndexBase)
                    Case "Voltage"
                        strParam = "'" & strDefaults(iRangeIndexBase + 1) & "'"
                    Case "Resistance"
                        strParam = "'" & strDefaults(iRangeIndexBase + 2) & "'"
                    Case "Frequency"
                        strParam = "'" & strDefaults(iRangeIndexBase + 3) & "'"
                    Case "Filter"
                        strParam = strDefaults(iRangeIndexBase + 4)
                    Case "MaxSamples"
                        strParam = strDefaults(iRangeIndexBase + 5)
                    Case "Tolerance"
                        strParam = strDefaults(iRangeIndexBase + 6)
                    Case "Delay"
                        strParam = strDefaults(iRangeIndexBase + 7)
                    Case "CommonPin1", _
                        "CommonPin2", "ProberCommon1", "ProberCommon2", _
                        "Common1Relay", "Common2Relay"
                        ' Common-pin and relay columns are always reset to 0, whatever the
                        ' defaults file says.
                        strParam = "0"
                End Select

        End Select

        Return strParam
    End Function


    ''' <summary>
    ''' Renumbers OrderNumber as 1..n in the grid's current sort order, then commits through
    ''' ApplyTableChanges. For example, rows shown in the order 5, 2, 9 become 1, 2, 3. The bound
    ''' table must have an OrderNumber column.
    ''' </summary>
    Private Sub SetCurrentOrder(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ModGlobal.g_Dorrovel.Cursor = Cursors.WaitCursor

        Dim dg As DataGrid

        dg = GetCurrentDataGrid()
        If Not dg Is Nothing Then

            Dim CM As CurrencyManager = Me.BindingContext(dg.DataSource)
            Dim DV As DataView = CM.List
            Dim iRowCount As Integer = 0

            Dim DR As DataRow
            ' Select with an empty filter returns every row of the underlying table, ignoring the
            ' view's RowFilter, ordered by the view's sort. Because it returns an array, editing
            ' the rows inside the loop is allowed.
            For Each DR In DV.Table.Select("", DV.Sort)
                iRowCount += 1
                DR.Item("OrderNumber") = iRowCount
            Next

            ApplyTableChanges(-1, 0, True)
        End If

        ModGlobal.g_Dorrovel.Cursor = Cursors.Default
    End Sub

    Private Sub FormTree_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitTreePane(True)
    End Sub

#Region " InitTreePane "

    ''' <summary>
    ''' Gives all five grids the shared context menu, then resets the column, sort and CAD-sync
    ''' state. Grids are rebuilt only when bInitDataGrid is True. The form's Load handler always
    ''' passes True.
    ''' </summary>
    Public Sub InitTreePane(Optional ByVal bInitDataGrid As Boolean = True)
        Try
            ' Brushes are set up first, before the grids are built.
            InitBrushes()

            dgSequence.ContextMenu = ContextMenu1
            dgComponent.ContextMenu = ContextMenu1
            dgPin.ContextMenu = ContextMenu1
            dgRange.ContextMenu = ContextMenu1
            dgScan.ContextMenu = ContextMenu1


            ' init local variables
            m_Header = 2
            ' The empty name means no column is selected yet, until a column is chosen again.
            m_ColMappingName = ""
            m_SequenceSortOnOrderNumber = False
            m_ComponentSortOnOrderNumber = False
            m_NetSortOnOrderNumber = False
            m_RangeSortOnRangeNumber = False

            m_CompNetSyncCAD = False
            m_PinSyncCAD = False

            If bInitDataGrid = True Then
                InitDatagrid()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' For component NewCompNetId, adds NumberOfPins pin rows. Each pin gets an optional
    ''' instruction row, an optional external pin row, and up to four range rows, each with an
    ''' external range row when an external system is enabled. Finally the Pin and Range grids are
    ''' reloaded. If the component row is not found, nothing is added.
    ''' </summary>
    Private Sub AddPinsRanges(ByVal NewCompNetId As String)
        Dim iColCount As Integer, iCompNetPkgIdx As Integer, strPkg As String
        Dim BoardRow As DataRow = Nothing, ComponentRow As DataRow = Nothing
        Dim pinDefaults() As String
        Dim rangeDefaults() As String
        Dim rangeImageDefaults() As String
        Dim rangeTHPDefaults() As String
        Dim rangeExternal1Defaults() As String
        Dim rangeExternal2Defaults() As String
        Dim rangeExternal3Defaults() As String
        Dim rangeExternal4Defaults() As String
        Dim NumberOfPins As Integer, PinId As Integer
        Dim PinNumber As Integer, PinInstrId As Integer
        Dim iRange As Integer, iRangeNumber As Integer
        Dim iTracker As Long
        Dim RangeValue() As Object
        Dim PinValue() As Object
        Dim PinExternalValue() As Object
        Dim RangeExternalValue() As Object

        Try
            ' Load defaults from ini file
            pinDefaults = Split(ModGlobal.g_Defaults.GetPinDefaults(), vbTab)
            rangeDefaults = Split(ModGlobal.g_Defaults.GetRangeDefaults(), vbTab)

            rangeImageDefaults = Split(ModGlobal.g_Defaults.GetRangeImageDefaults(), vbTab)
            rangeTHPDefaults = Split(ModGlobal.g_Defaults.GetRangeTHPDefaults(), vbTab)

            rangeExternal1Defaults = Split(ModGlobal.g_Defaults.GetRangeExternal1Defaults(), vbTab)
            rangeExternal2Defaults = Split(ModGlobal.g_Defaults.GetRangeExternal2Defaults(), vbTab)
            rangeExternal3Defaults = Split(ModGlobal.g_Defaults.GetRangeExternal3Defaults(), vbTab)
            rangeExternal4Defaults = Split(ModGlobal.g_Defaults.GetRangeExternal4Defaults(), vbTab)

            If (g_Component.GetDataRow(NewCompNetId, ComponentRow)) Then
                strPkg = ConvertToString(ComponentRow.Item("Package"))
                NumberOfPins = ConvertToInteger(ComponentRow.Item("NumberOfPins"))
                ' Only the package and pin count are needed, so the component row is released
                ' right away.
                ComponentRow = Nothing

                ' Each value array is sized to its table's column count and reused for every pin
                ' and range. Any slot a Prepare call leaves unset therefore keeps the previous
                ' row's value.
                ModGlobal.g_Pin.GetColumnCount(iColCount)
                ReDim PinValue(iColCount - 1)
                ModGlobal.g_PinExternal.GetColumnCount(iColCount)
                ReDim PinExternalValue(iColCount - 1)
                ModGlobal.g_Range.GetColumnCount(iColCount)
                ReDim RangeValue(iColCount - 1)
                ModGlobal.g_RangeExternal.GetColumnCount(iColCount)
                ReDim RangeExternalValue(iColCount - 1)

                For PinNumber = 1 To NumberOfPins
                    ModGlobal.g_Dorrovel.SetStatusMessage("Adding Pin " & PinNumber.ToString() & " Values", False)
                    PreparePinValue(PinValue, pinDefaults, PinNumber, strPkg, NumberOfPins, NewCompNetId)
                    ModGlobal.g_Dorrovel.SetStatusMessage("Adding Pin " & PinNumber.ToString(), False)
                    ' iTracker keeps the new pin's id, because PinId is passed again as the second
                    ' argument of the later AddDataRow calls.
                    If (ModGlobal.g_Pin.AddDataRow(PinValue, PinId)) Then

                        iTracker = PinId

                        ' An instruction row is added only when pin default field 3 is not empty.
                        ' Its text is stored as UTF-16 bytes through Encoding.Unicode.
                        If (pinDefaults(3) <> "") Then
                            Dim PinInst As ClsBase
                            Dim Instructions() As Byte
                            Dim InstructionValue() As Object

                            PinInst = New ClsBase(ModGlobal.gDatabaseObject, "PinInstructions", "InstId")
                            If Not PinInst Is Nothing Then

                                'Get the Instructions 
                                If Not PinInst.GetColumnCount(iColCount) Then
                                    ' On failure the message is shown, but the code still goes on
                                    ' to size the array and try the insert.
                                    DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Add Pin", True)
                                End If

                                'Set up the defaults
                                ReDim InstructionValue(iColCount - 1)

                                ' Slot 1 links the row to the new pin and slot 2 holds the bytes.
                                ' Slot 0 is left Nothing, like slot 0 in PreparePinValue.
                                InstructionValue(1) = iTracker
                                Instructions = Encoding.Unicode.GetBytes(pinDefaults(3)) ' Instructions as encoding bytes.
                                InstructionValue(2) = Instructions

                                If Not PinInst.AddDataRow(InstructionValue, PinInstrId) Then
                                    DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Add Pin", True)
                                End If

                                PinInst.Dispose(True, False)
                            End If

                        End If

                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        'Add Range and SubRanges for the Pin
                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        iCompNetPkgIdx = 0
                        ' The enable flags are tested in order and later ones overwrite earlier
                        ' ones, so with External2 and External4 both on, the index is 4. Only one
                        ' external system is used per pin, and 0 means none.
                        ModGlobal.g_Sequence.GetCurrentDataRow(BoardRow)

                        If (Not BoardRow Is Nothing) Then
                            If ConvertToBoolean(BoardRow.Item("EnableExternal1")) = True Then
                                iCompNetPkgIdx = 1
                            End If


                            If ConvertToBoolean(BoardRow.Item("EnableExternal2")) = True Then
                                iCompNetPkgIdx = 2
                            End If

                            If ConvertToBoolean(BoardRow.Item("EnableExternal3")) = True Then
                                iCompNetPkgIdx = 3
                            End If

                            If ConvertToBoolean(BoardRow.Item("EnableExternal4")) = True Then
                                iCompNetPkgIdx = 4
                            End If

                            If (iCompNetPkgIdx > 0) Then
                                PreparePinExternalValue(PinExternalValue, pinDefaults, iTracker, iCompNetPkgIdx)
                                Call ModGlobal.g_PinExternal.AddDataRow(PinExternalValue, PinId)
                            End If
                        End If


                        ' iRange counts the ranges actually inserted and is passed to
                        ' PrepareRangeValue, while iRangeNumber is the 0-based default slot. If
                        ' slot 0 is disabled and slots 1 and 3 are inserted, iRange is 0 and then
                        ' 1.
                        iRange = 0
                        For iRangeNumber = 0 To 3
                            ModGlobal.g_Dorrovel.SetStatusMessage("Adding Pin " & PinNumber.ToString() & " Range " & iRangeNumber.ToString, False)
                            ' Field iRangeNumber*8 is the range's Enable flag, and field
                            ' 32+iRangeNumber names its common pin. For slot 2, these are fields
                            ' 16 and 34. An empty name counts as "Tracker".
                            If (rangeDefaults(iRangeNumber * 8) = "True") Then
                                Dim bInsertRange As Boolean = False
                                Dim CommonPin As String

                                If rangeDefaults(32 + iRangeNumber) = "" Then
                                    CommonPin = "Tracker"
                                Else
                                    CommonPin = rangeDefaults(32 + iRangeNumber)
                                End If

                                'J006, add common pin1 and common pin2 boolean to check if it's available in current pin
                                Select Case CommonPin
                                    Case "Tracker"
                                        ' A Tracker range is inserted only when the current
                                        ' sequence row's tracker column is true. An external name
                                        ' needs the matching external index: name 0 needs 1, and
                                        ' so on. A name that matches no case leaves the range out.
                                        If (ConvertToBoolean(dgSequence.Item(dgSequence.CurrentRowIndex, m_SeqTrackerColIdx)) = True) Then
                                            bInsertRange = True
                                        End If
                                    Case ModGlobal.g_ExternalSystemNames(0)
                                        If (iCompNetPkgIdx = 1) Then
                                            bInsertRange = True
                                        End If
                                    Case ModGlobal.g_ExternalSystemNames(1)
                                        If (iCompNetPkgIdx = 2) Then
                                            bInsertRange = True
                                        End If
                                    Case ModGlobal.g_ExternalSystemNames(2)
                                        If (iCompNetPkgIdx = 3) Then
                                            bInsertRange = True
                                        End If
                                    Case ModGlobal.g_ExternalSystemNames(3)
                                        If (iCompNetPkgIdx = 4) Then
                                            bInsertRange = True
                                        End If
                                End Select

                                If (bInsertRange = True) Then
                                    PrepareRangeValue(RangeValue, rangeDefaults, iRangeNumber, iTracker, iRange, rangeTHPDefaults)
                                    Call ModGlobal.g_Range.AddDataRow(RangeValue, PinId)

                                    iRange = iRange + 1

                                    ' Each external system has its own range defaults list, so the
                                    ' index chooses which list fills the external range row.
                                    Select Case iCompNetPkgIdx
                                        Case 1
                                            PrepareRangeExternalValue(RangeExternalValue, PinId, iRangeNumber, iCompNetPkgIdx, rangeExternal1Defaults)
                                            Call g_RangeExternal.AddDataRow(RangeExternalValue, PinId)
                                        Case 2
                                            PrepareRangeExternalValue(RangeExternalValue, PinId, iRangeNumber, iCompNetPkgIdx, rangeExternal2Defaults)
                                            Call g_RangeExternal.AddDataRow(RangeExternalValue, PinId)
                                        Case 3
                                            PrepareRangeExternalValue(RangeExternalValue, PinId, iRangeNumber, iCompNetPkgIdx, rangeExternal3Defaults)
                                            Call g_RangeExternal.AddDataRow(RangeExternalValue, PinId)
                                        Case 4
                                            PrepareRangeExternalValue(RangeExternalValue, PinId, iRangeNumber, iCompNetPkgIdx, rangeExternal4Defaults)
                                            Call g_RangeExternal.AddDataRow(RangeExternalValue, PinId)
                                    End Select
                                End If

                            End If

                        Next

                    Else
                        ' A failed pin insert skips that pin's instructions and ranges, and the
                        ' loop goes on with the next pin.
                        DisplayMessage("Unable to Add Pin", MsgBoxStyle.OkOnly, Nothing, True)
                    End If

                Next
                ' The progress text is cleared once all pins are done, before the grids reload.
                ModGlobal.g_Dorrovel.SetStatusMessage("", False)

                LoadPin()
                LoadRange()

            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills va by position; the array is shared with the caller, so the caller sees these writes.
    ''' Each index stands for one pin column, as the inline notes name. Board-dependent fields come
    ''' from the current sequence row, and a missing row gives them 0.
    ''' </summary>
    Private Sub PreparePinValue(ByVal va() As Object, ByVal OptPin() As String, ByVal PinNum As Integer, ByVal strPkg As String, ByVal iNumberofPins As Integer, ByVal NewCompNetId As String)
        Dim r_Brd_DR As DataRow = Nothing

        Try
            ModGlobal.g_Sequence.GetCurrentDataRow(r_Brd_DR)

            ' J176
            va(0) = Nothing
            va(1) = NewCompNetId
            va(2) = System.DBNull.Value
            va(3) = PinNum
            ' The pin name is its number as text, so pin 7 is named "7".
            va(4) = PinNum.ToString
            va(5) = "50"
            ' Default fields 0 and 4 are the same ones BuildDefaultParameter uses for AutoRange
            ' and ScanPin.
            va(6) = ConvertToBoolean(OptPin(0))
            va(7) = ConvertToBoolean(0) ' UniquePin, always false when initialize
            va(8) = ConvertToBoolean(OptPin(4))
            va(9) = "+"
            va(10) = "Off"
            va(11) = "0"
            'Get relay number for comp net pins based on channel number
            'The channel(pin) assignment module should be more sophisticated
            'If more than one side-probe (CUT-3001,...) will be supported
            Dim pkgname As String
            ' These are the values used when g_GetRelayNumber is not called, which happens for the
            ' PROBE, MULTI and MULTISIP packages.
            pkgname = "A"
            Dim iRelayOffset As Integer
            iRelayOffset = 0
            ' the Number of Pins translated to Multi should not be divided by two
            If strPkg.ToUpper <> "PROBE" And strPkg.ToUpper <> "MULTI" And _
               strPkg.ToUpper <> "MULTISIP" Then
                'in upSertPin() real pincounter will be used: container and iTracker
                ModGlobal.g_GetRelayNumber(strPkg, iNumberofPins, ConvertToShort(PinNum), pkgname, iRelayOffset, False)
            End If

            'There are pogos/testplugs relay switches now which have the same channel assignment as for CABLE
            If strPkg.ToUpper <> "SIP 2X" And strPkg.ToUpper <> "DIP 2X" And _
                ((g_HardwareUsed = SYSTEM_TYPE.DORROVEL_3030PX) Or _
                (g_HardwareUsed = SYSTEM_TYPE.DORROVEL_3030) Or _
                (g_HardwareUsed = SYSTEM_TYPE.DORROVEL_3010)) Then
                ' On the three listed hardware types, every package except SIP 2X, DIP 2X and
                ' CABLE takes its name from pin default field 1. Comparisons are case-insensitive
                ' through ToUpper, so "cable" also keeps the earlier name.
                If strPkg.ToUpper <> "CABLE" Then
                    pkgname = OptPin(1)
                End If
            End If

            va(12) = pkgname

            va(13) = PinNum
            va(14) = iRelayOffset        ' J047, set the relay offset

            va(15) = 0 ' Set OpenCapacitanceOffset To 0
            va(16) = 0 ' Set ShortResistanceOffset To 0
            If (Not r_Brd_DR Is Nothing) Then
                ' Only a side of exactly "Top" selects TopZDown. Any other text, including empty,
                ' selects BottomZDown.
                If (ConvertToString(r_Brd_DR.Item("Side")) = "Top") Then
                    va(17) = r_Brd_DR.Item("TopZDown") ' set ZDown to current board side ZDown
                Else
                    va(17) = r_Brd_DR.Item("BottomZDown") ' set ZDown to current board side ZDown
                End If
            Else
                va(17) = 0
            End If
            va(18) = 0 ' LastZDown
            va(19) = 0 ' MaxSampleToUse
            ' PreviousZDown starts equal to ZDown, following the same side rule.
            If (Not r_Brd_DR Is Nothing) Then
                If (ConvertToString(r_Brd_DR.Item("Side")) = "Top") Then
                    va(20) = r_Brd_DR.Item("TopZDown") ' set PreviousZDown to current board side ZDown
                Else
                    va(20) = r_Brd_DR.Item("BottomZDown") ' set PreviousZDown to current board side ZDown
                End If
            Else
                va(20) = 0
            End If
            va(21) = System.DBNull.Value ' RangeNumber
            ' Default field 2 is read as a Double, and fields 5 to 7 as Booleans.
            va(22) = ConvertToDouble(OptPin(2))
            va(23) = ConvertToBoolean(OptPin(5))
            va(24) = ConvertToBoolean(OptPin(6))
            va(25) = ConvertToBoolean(OptPin(7))

            va(26) = ConvertToBoolean(0) 'IsUserDefinedPin

            ' The remaining text slots start empty and the numeric slots start at zero.
            va(27) = ""
            va(28) = ""
            va(29) = ""
            va(30) = ""

            va(31) = 0
            va(32) = 0

            va(33) = ""
            va(34) = ""
            va(35) = ""

            r_Brd_DR = Nothing
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
End Class
