Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.OleDb

Partial Public Class FormTree
	Inherits System.Windows.Forms.Form

	'---------------------------------------------------------------------------------------
	' Procedure : Private variables
	'---------------------------------------------------------------------------------------
	'

    'Indexes: For each item (sequence, component, pin, range), indicates wether all checkboxes are checked, uncheced or part


	'---------------------------------------------------------------------------------------
	' Procedure : LoadComponent
	'---------------------------------------------------------------------------------------
	'
    Sub LoadComponent()

		Dim SqlString As String
        Dim SelectCommand As String
        Dim ViewMode As String
		Dim SortString As String
		Dim ddr As DataRow
		Dim rs2 As System.Data.DataTable
        ' Holds a column index, the id column of whichever mode is active, used to read the first
        ' row's id.
        Dim sColName As Integer

        Try

            ' make sure a sequnce is do not EOF before executing the next select command
            If dgSequence.DataSource Is Nothing Then

                ' With no sequence bound, the grid is emptied and the component id reset to "0",
                ' so a following LoadPin sees an id below 1 and clears the pins, which in turn
                ' makes LoadRange clear the ranges.
                dgComponent.DataSource = Nothing

                ' we need to update the Component info 
                g_Component.SetId("0")
                g_Component.SetName("")
                g_CompExternal.SetId("0")
                Exit Sub
            End If

            ' The status text is cleared at the end in every case, because both catch blocks
            ' report the error and fall through.
            g_Dorrovel.SetStatusMessage("Loading Component Data...", False)

            ' determine if loading components or nets
            dgComponent.TableStyles.Clear()

            ' Components and nets come from the same Components table, filtered by the current
            ' sequence id; only the grid style, tab captions and registry sort key differ between
            ' the two modes.
            SelectCommand = "SELECT * FROM Components WHERE SeqId = " & g_Sequence.GetId

            If IsComponent() Then
                ' init the component datagrid
                InitComponentGrid()
                dgComponent.TableStyles.Clear()
                dgComponent.TableStyles.Add(m_tsComponent)

                ' Tab page 1 holds the component/net grid and tab page 4 the scans;
                ' ContextMenu1_Popup uses the same tab indexes to pick a menu.
                TabControl.TabPages(1).Text = "Components"
                sColName = m_CompIdColIdx
                ' The sort string read from the registry is used both as the SQL ORDER BY clause
                ' and as DataView.Sort, so it must be valid for both; it defaults to "OrderNumber
                ' ASC".
                SortString = GetRegKey("Component", "OrderNumber ASC", "Sort", Nothing)
                TabControl.TabPages(4).Text = "Component Scans"

            Else
                ' init the nets datagrid
                InitNetGrid()
                dgComponent.TableStyles.Clear()
                dgComponent.TableStyles.Add(m_tsNet)
                sColName = m_NetIdColIdx
                TabControl.TabPages(1).Text = "Nets"
                SortString = GetRegKey("Net", "OrderNumber ASC", "Sort", Nothing)
                TabControl.TabPages(4).Text = "Net Scans"

            End If

            ' The pin and range styles are rebuilt on each component load, so the pin and range
            ' grids follow the current mode as well.
            InitPinGrid()
            dgPin.TableStyles.Clear()
            dgPin.TableStyles.Add(m_tsPin)

            InitRangeGrid()

            ' The current board row's UnitOfMeasure is handed on to UpdateOpenReCheckDepth.
            Call g_Board.GetCurrentDataRow(ddr)
            ViewMode = ConvertToString(ddr.Item("UnitOfMeasure"))
            g_Dorrovel.UpdateOpenReCheckDepth(ViewMode)

            'Populate the Component data grid
            Try

                dgComponent.DataSource = Nothing
                ' For sequence id 7 and the default sort, the query becomes "SELECT * FROM
                ' Components WHERE SeqId = 7 order by OrderNumber ASC".
                SelectCommand = SelectCommand + " order by " & SortString

                ' get the groups and reset the filter
                If g_Component.SetDataTable(SelectCommand) Then

                    ' The source is cleared first and rebound only when the query succeeds, so a
                    ' failed query leaves the grid empty rather than showing the previous
                    ' sequence's rows.
                    dgComponent.DataSource = g_Component.GetDataView
                    ' Mono takes a grid's style only while it is bound.
                    dgComponent.TableStyles.Clear() : dgComponent.TableStyles.Add(If(IsComponent(), m_tsComponent, m_tsNet))

                    Dim DefaultView = CType(dgComponent.DataSource, DataView)
                    ' Giving the view the same sort string keeps its row order equal to the SQL
                    ' order, so grid row 0 is the first item by that sort.
                    DefaultView.Sort = SortString

                    ' do mark the form as changed wehn someone does a column sort click
                    AddHandler g_Component.GetDataView().Table.ColumnChanging, AddressOf CheckName_ColumnChanging

                    ' if records exist then initialize global fields
                    If g_Component.GetDataView.Table.Rows.Count > 0 Then

                        ' The first row's id column becomes the current component or net id and
                        ' column 0 supplies its name; LoadPin later reads this id.
                        g_Component.SetId(ConvertToString(dgComponent(0, sColName)))
                        g_Component.SetName(ConvertToString(dgComponent(0, 0)))

                        ' set the sort flag showing 'sort on order number' is active for comps/nets
                        If IsComponent() Then
                            ' True whenever the final query contains "OrderNumber" anywhere, so
                            ' "OrderNumber DESC" also counts, while a registry sort of "Name ASC"
                            ' gives false and disables Insert.
                            m_ComponentSortOnOrderNumber = (SelectCommand.IndexOf("OrderNumber") >= 0)
                        Else
                            m_NetSortOnOrderNumber = (SelectCommand.IndexOf("OrderNumber") >= 0)
                        End If

                        'Adjust the width of the Name column in the component datagrid
                        SqlString = "SELECT TOP 1 Name FROM Components " & _
                                    "WHERE SeqId = @Data1 AND LEN(RTRIM(Name)) = (SELECT MAX(LEN(RTRIM(Name))) FROM Components WHERE SeqId = @Data2)"
                        Dim dsName As New DataSet
                        rs2 = dsName.Tables.Add("Components")
                        g_Component.GetDataSet("Components", SqlString, dsName, New Object() {CInt(g_Sequence.GetId), CInt(g_Sequence.GetId)})
                        ' The subquery finds the greatest trimmed name length among the current
                        ' sequence's components; the first name of that length is measured to size column 0.
                        ' Rows(0) exists because at least one component row was loaded.
                        dgComponent.TableStyles(0).GridColumnStyles(0).Width = GetColumnWidth(dgComponent, ConvertToString(rs2.Rows(0).Item(0)), 0)

                        'Highlight the first row in the datagrid
                        dgComponent.Select(0)

                        ' reset the component multisel state
                        m_MultiSel(1).Reset()

                        ' Externals for every component of the sequence are loaded in one query,
                        ' joined on CompNetId, rather than one query per component.
                        SelectCommand = "SELECT ComponentExternals.* FROM ComponentExternals INNER JOIN Components ON ComponentExternals.CompNetId = Components.CompNetId WHERE Components.SeqId = " & g_Sequence.GetId

                        g_CompExternal.SetDataTable(SelectCommand)
                        rs2.Dispose()

                    Else
                        ' No rows: the ids are reset to "0" so the pin and range loads clear their
                        ' grids.
                        g_Component.SetId("0")
                        g_Component.SetName("")
                        g_CompExternal.SetId("0")
                    End If
                Else
                    g_Component.SetId("0")
                    g_Component.SetName("")
                    g_CompExternal.SetId("0")
                End If

            Catch ex As Exception
                ' The inner handler covers the grid population; the outer one covers the setup
                ' before it. Either way the method continues to clear the status text.
                DisplayException(ex)
            End Try

        Catch ex As Exception
            DisplayException(ex)
        End Try

		g_Dorrovel.SetStatusMessage("", False)

	End Sub

	'---------------------------------------------------------------------------------------
	' Procedure : LoadPin
	'---------------------------------------------------------------------------------------
	'
	Sub LoadPin()

        Dim SelectCommand As String
        Dim SortString As String
        Dim CountOfRecords As Long

        Try

            ' With no current sequence row the pin grid is left as it is.
            If (dgSequence.CurrentRowIndex < 0) Then
                Exit Sub
            End If

            ' The pin sort comes from the registry and defaults to "OrderNumber ASC".
            SortString = GetRegKey("Pin", "OrderNumber ASC", "Sort", Nothing)

            'When executing the repeat command, the
            'dgPin has already been set to nothing in LoadComponent
            'Don't bother trying to re-create it.
            If (g_Component Is Nothing) Then
                Exit Sub
            End If
            If (g_Pin Is Nothing) Then
                Exit Sub
            End If
            If (dgPin Is Nothing) Then
                Exit Sub
            End If

            ' A component id below 1 means no current component: the pin id is set to "0" and the
            ' grid cleared, which makes LoadRange clear the ranges too.
            If (ConvertToInteger(g_Component.GetId) < 1) Then
                ' call the API to set the pin record to 0
                g_Pin.SetId("0")
                g_Pin.SetName("")
                g_PinExternal.SetId("0")
                dgPin.DataSource = Nothing
                Exit Sub
            End If

            g_Dorrovel.SetStatusMessage("Loading Pin Data...", False)

            ' For component id 12 the query becomes "SELECT * FROM Pins WHERE CompNetId = 12 ORDER
            ' by OrderNumber ASC".
            SelectCommand = "SELECT * FROM Pins WHERE CompNetId = " & g_Component.GetId

            SelectCommand = SelectCommand + " ORDER by " & SortString

            'Populate the Pin data grid
            dgPin.DataSource = Nothing
            ' The grid is unbound first and bound again only when rows exist, so an empty or
            ' failed query leaves the pin grid empty.
            If g_Pin.SetDataTable(SelectCommand) Then

                'populate the number of records found. you may need it
                g_Pin.GetRowCount(CountOfRecords)

                If CountOfRecords > 0 Then

                    ' associate a datasource to the grid
                    dgPin.DataSource = g_Pin.GetDataView
                    ' Mono takes a grid's style only while it is bound.
                    dgPin.TableStyles.Clear() : dgPin.TableStyles.Add(m_tsPin)

                    ' The view gets the same sort as the SQL so that grid row 0, read below, is
                    ' the first pin by that order.
                    Dim DefaultView = CType(dgPin.DataSource, DataView)
                    DefaultView.Sort = SortString

                    ' do mark the form as changed wehn someone does a column sort click
                    AddHandler g_Pin.GetDataView().Table.ColumnChanging, AddressOf CheckName_ColumnChanging

                    dgPin.Select(0)

                    ' set the current pin
                    g_Pin.SetId(ConvertToString(dgPin(0, m_PinIdColIdx)))
                    g_Pin.SetName(ConvertToString(dgPin(0, 0)))

                    ' reset the pin multisel state
                    m_MultiSel(2).Reset()

                    'load the list of external id's associated to this pin
                    g_Dorrovel.SetStatusMessage("Setting External Pin Data...", False)
                    ' External ids for all pins of the current component are loaded at once,
                    ' joined on PinId.
                    SelectCommand = "SELECT PinExternals.* FROM PinExternals INNER JOIN Pins ON Pins.CompNetId = " & g_Component.GetId & " AND PinExternals.PinId = Pins.PinId"
                    g_PinExternal.SetDataTable(SelectCommand)

                Else
                    ' call the API to set the pin record to 0
                    g_Pin.SetId("0")
                    g_Pin.SetName("")
                    g_PinExternal.SetId("0")
                End If

            Else
                ' call the API to set the pin record to 0
                g_Pin.SetId("0")
                g_Pin.SetName("")
                g_PinExternal.SetId("0")
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

		g_Dorrovel.SetStatusMessage("", False)

	End Sub

	'---------------------------------------------------------------------------------------
	' Procedure : LoadRange
	'---------------------------------------------------------------------------------------
	'
	Sub LoadRange()

		Dim SelectCommand As String
        Dim SortString As String
        Dim ddr As DataRow
        Dim ComponentPackage As String = ""
		Dim NumberOfPins As Integer
		Dim CountOfRecords As Long
		'These fields ar used for the Range datagrid combo boxes
		Dim I As Integer
		Dim X As DataGridComboBoxColumn
		Dim Y As DataGridComboBoxColumn
		Dim Z As DataGridComboBoxColumn
		Dim W As DataGridComboBoxColumn
        Dim RangeDefaultView As DataView

        Dim Track As Boolean
        Dim e1 As Boolean
        Dim e2 As Boolean
        Dim e3 As Boolean
        Dim e4 As Boolean
		Dim THP As Boolean

        Try

            ' The checks run in order: no current sequence row leaves the range grid unchanged, no
            ' range object exits, and a pin id below 1 clears the grid.
            If (dgSequence.CurrentRowIndex < 0) Then
                Exit Sub
            End If
            If (g_Range Is Nothing) Then
                Exit Sub
            End If
            If (ConvertToInteger(g_Pin.GetId) < 1) Then
                ' call the API to set the range record to 0
                g_Range.SetId("0")
                g_Range.SetName("")
                g_RangeExternal.SetId("0")
                dgRange.DataSource = Nothing
                Exit Sub
            End If

            g_Dorrovel.SetStatusMessage("Loading Range Data...", False)

            ' The sequence flags are read from the current sequence row; when the Tracker column
            ' is absent, Track defaults to true, so the combo lists below are still filled.
            If Me.m_SeqTrackerColIdx > 0 Then
                Track = ConvertToBoolean(dgSequence.Item(dgSequence.CurrentRowIndex, Me.m_SeqTrackerColIdx))
            Else
                Track = True
            End If

            If Me.m_SeqE1ColIdx > 0 Then
                e1 = ConvertToBoolean(dgSequence.Item(dgSequence.CurrentRowIndex, Me.m_SeqE1ColIdx))
            Else
                e1 = False
            End If

            If Me.m_SeqE2ColIdx > 0 Then
                e2 = ConvertToBoolean(dgSequence.Item(dgSequence.CurrentRowIndex, Me.m_SeqE2ColIdx))
            Else
                e2 = False
            End If

            If Me.m_SeqE3ColIdx > 0 Then
                e3 = ConvertToBoolean(dgSequence.Item(dgSequence.CurrentRowIndex, Me.m_SeqE3ColIdx))
            Else
                e3 = False
            End If

            If Me.m_SeqE4ColIdx > 0 Then
                e4 = ConvertToBoolean(dgSequence.Item(dgSequence.CurrentRowIndex, Me.m_SeqE4ColIdx))
            Else
                e4 = False
            End If

            If Me.m_SeqTHPColIdx > 0 Then
                THP = ConvertToBoolean(dgSequence.Item(dgSequence.CurrentRowIndex, Me.m_SeqTHPColIdx))
            Else
                THP = False
            End If

            ' Range sort comes from the registry and defaults to "RangeNumber ASC".
            SortString = GetRegKey("Range", "RangeNumber ASC", "Sort", Nothing)

            SelectCommand = "SELECT * FROM Ranges WHERE PinId = " & g_Pin.GetId

            ' Package and pin count come from the current component row only when a component id
            ' is set; otherwise NumberOfPins stays 0, so the pin loop below adds only "0".
            If ((g_Component.GetId <> "") And (g_Component.GetId <> "0")) Then

                g_Component.GetCurrentDataRow(ddr)
                NumberOfPins = ConvertToInteger(ddr.Item("NumberOfPins"))
                ComponentPackage = ConvertToString(ddr.Item("Package"))

            End If

            ' For pin id 30 and the default sort the query becomes "SELECT * FROM Ranges WHERE
            ' PinId = 30 ORDER BY RangeNumber ASC".
            SelectCommand = SelectCommand + " ORDER BY " & SortString

            If g_Range.SetDataTable(SelectCommand) Then

                ' The grid is bound before the row count is known; the zero-row branch below
                ' unbinds it again.
                dgRange.DataSource = g_Range.GetDataView()
                ' Mono takes a grid's style only while it is bound.
                dgRange.TableStyles.Clear() : dgRange.TableStyles.Add(m_tsRange)

                'populate the number of records found. you may need it
                If g_Range.GetRowCount(CountOfRecords) Then

                    If (CountOfRecords > 0) Then

                        RangeDefaultView = CType(dgRange.DataSource, DataView)
                        RangeDefaultView.Sort = SortString

                        ' The first range becomes current; its name is produced by RangeCreateName
                        ' rather than taken from a grid column.
                        g_Range.SetId(ConvertToString(dgRange(0, m_RangeIdColIdx)))
                        g_Range.SetName(RangeCreateName())

                        ' Example: with the default sort this is true; with a registry sort of
                        ' "Tolerance ASC" it is false.
                        m_RangeSortOnRangeNumber = (SelectCommand.IndexOf("RangeNumber") >= 0)

                        'Fill Range Grid Combo Boxes
                        '----------------------------------------------------------------------------------
                        If Me.m_ProberCommonPin1ColIdx > 0 Then
                            X = CType(dgRange.TableStyles(0).GridColumnStyles(Me.m_ProberCommonPin1ColIdx), DataGridComboBoxColumn)
                            X.ColumnComboBox.Items.Clear()
                            For I = 0 To 4
                                X.ColumnComboBox.Items.Add(ConvertToString(I))
                            Next
                        End If

                        If Me.m_ProberCommonPin2ColIdx > 0 Then
                            Y = CType(dgRange.TableStyles(0).GridColumnStyles(Me.m_ProberCommonPin2ColIdx), DataGridComboBoxColumn)
                            Y.ColumnComboBox.Items.Clear()
                            For I = 0 To 4
                                Y.ColumnComboBox.Items.Add(ConvertToString(I))
                            Next
                        End If

                        ' Only when Track is true are the max-sample, tolerance and common-pin
                        ' lists rebuilt; otherwise they keep whatever they held before.
                        If Track = True Then

                            Z = CType(dgRange.TableStyles(0).GridColumnStyles(Me.m_MaxSampleColIdx), DataGridComboBoxColumn)
                            W = CType(dgRange.TableStyles(0).GridColumnStyles(Me.m_ToleranceColIdx), DataGridComboBoxColumn)
                            X = CType(dgRange.TableStyles(0).GridColumnStyles(Me.m_CommonPin1ColIdx), DataGridComboBoxColumn)
                            Y = CType(dgRange.TableStyles(0).GridColumnStyles(Me.m_CommonPin2ColIdx), DataGridComboBoxColumn)

                            Z.ColumnComboBox.Items.Clear()
                            ' Max sample offers "1" to "10"; tolerance offers "0" to "99", one
                            ' hundred entries.
                            For I = 1 To 10
                                Z.ColumnComboBox.Items.Add(ConvertToString(I))
                            Next

                            W.ColumnComboBox.Items.Clear()
                            For I = 0 To 99
                                W.ColumnComboBox.Items.Add(ConvertToString(I))
                            Next

                            'Fill the combo boxes for Common Pin 1 and Commmon Pin 2 depending on the Package type
                            X.ColumnComboBox.Items.Clear()
                            Y.ColumnComboBox.Items.Clear()

                            'The component package is BGA
                            If ComponentPackage = ModGlobal.Package(PackageType.BGA) Or ComponentPackage = ModGlobal.Package(PackageType.FlipChip) Or ComponentPackage = ModGlobal.Package(PackageType.JBGA) Then
                                For I = 0 To 1024
                                    X.ColumnComboBox.Items.Add(ConvertToString(I))
                                    Y.ColumnComboBox.Items.Add(ConvertToString(I))
                                Next

                            Else

                                ' For WLCSP the "0" to "2048" entries are added; other
                                ' packages use the pin-count loop below.
                                If ComponentPackage = ModGlobal.Package(PackageType.WLCSP) Then

                                    For I = 0 To 2048
                                        X.ColumnComboBox.Items.Add(ConvertToString(I))
                                        Y.ColumnComboBox.Items.Add(ConvertToString(I))
                                    Next

                                Else

                                'The component package is not BGA but we do have pins
                                For I = 0 To NumberOfPins
                                    X.ColumnComboBox.Items.Add(ConvertToString(I))
                                    Y.ColumnComboBox.Items.Add(ConvertToString(I))
                                Next

                                End If

                            End If

                        End If

                        ' Row 0 is made current and selected so the grid matches the range id set
                        ' above.
                        dgRange.CurrentRowIndex = 0

                        dgRange.Select(0)

                        ' reset the range multisel state
                        m_MultiSel(3).Reset()
                        ' The externals of every range of the current pin are loaded at once,
                        ' joined on RangeId.
                        SelectCommand = "SELECT RangeExternals.* FROM RangeExternals, Ranges WHERE Ranges.PinId = " & g_Pin.GetId & " AND RangeExternals.RangeId = Ranges.RangeId"
                        g_RangeExternal.SetDataTable(SelectCommand)

                    Else
                        ' A zero-row result unbinds the grid bound above and resets the ids to
                        ' "0".
                        dgRange.DataSource = Nothing

                        g_Range.SetId("0")
                        g_Range.SetName("")
                        g_RangeExternal.SetId("0")
                    End If

                Else

                    ' The row count could not be read: only the ids are reset, and the grid stays
                    ' bound.
                    g_Range.SetId("0")
                    g_Range.SetName("")
                    g_RangeExternal.SetId("0")

                End If

            Else

                ' The range query failed: the ids are reset and the grid keeps its previous
                ' source.
                g_Range.SetId("0")
                g_Range.SetName("")
                g_RangeExternal.SetId("0")

            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

		g_Dorrovel.SetStatusMessage("", False)

	End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : Load Buttons
    '---------------------------------------------------------------------------------------
    '
    Sub LoadButton()

        Dim strSql As String

        Try

            g_Dorrovel.SetStatusMessage("Loading Button Data...", False)

            ' Board buttons always come from BoardId 1.
            strSql = "SELECT * FROM BoardButtons WHERE BoardId = 1"
            g_ButtonBoard.SetDataTable(strSql)

            ' Component buttons are nested under the sequence check, so they load only when both
            ' ids are set; an id of "0" set by the loaders is not Nothing, so the query still runs
            ' with that id.
            If Not g_Sequence.GetId Is Nothing Then

                strSql = "SELECT * FROM SequenceButtons WHERE SeqId = " & g_Sequence.GetId
                g_ButtonSequence.SetDataTable(strSql)

                If Not g_Component.GetId Is Nothing Then

                    strSql = "SELECT * FROM ComponentButtons WHERE CompNetId = " & g_Component.GetId
                    g_ButtonComponent.SetDataTable(strSql)

                End If

            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

        g_Dorrovel.SetStatusMessage("", False)

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : ContextMenu
    '---------------------------------------------------------------------------------------
    '
    Private Sub ContextMenu1_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu1.Popup

        ' The menu is rebuilt from scratch on every popup; each builder only appends items to it.
        ContextMenu1.MenuItems.Clear()

        ' do not enable when the pr%gram is in ctrl xfer mode
        ' if in tester only we are also 
        If (g_SoftwareMode = SoftwareMode.Tester) Or _
           (g_SoftwareMode = SoftwareMode.TestOnly) Or _
           (g_SoftwareMode = SoftwareMode.Control) Then
            ' In these modes the popup returns with no items, because the list was cleared above.
            Exit Sub
        End If

		' only display this if a header click has not occured
		' header delivers the TabControl.SelectedIndex = 5 wich is undefined
		If (Me.m_Header = 2) Then
			' After each popup m_Header is set to 2, so later popups stay empty until m_Header
			' holds another value.
			Exit Sub
		End If

        ' The selected tab picks the builder; the Pin tab also sets the edit menu text, and any
        ' other tab index leaves the menu empty.
        Select Case TabControl.SelectedIndex
            Case 0
                CreateSeqContextMenu()
            Case 1
                CreateCompContextMenu()
            Case 2
                CreatePinContextMenu()
                g_Dorrovel.SetEditMenuText("Pin")
            Case 3
                CreateRangeContextMenu()
            Case 4
                CreateScanContextMenu()
        End Select

        'reset the state to 2=from none to menu being clicked
        m_Header = 2

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : CreateSeqContextMenu
    '---------------------------------------------------------------------------------------
    '
    Private Sub CreateSeqContextMenu()

        Dim ddr As DataRow

        Try

            ' m_Header 0 means a column header was clicked, giving the sort and ordering items;
            ' any other value gives the row editing menu.
            If m_Header = 0 Then

                'User clicked on the column Header instead of a data cell
                If m_ColMappingName = "Name" Then
                    ContextMenu1.MenuItems.Add("Find", New System.EventHandler(AddressOf Find))
                    ContextMenu1.MenuItems.Add("-")
                Else
                    ' Case 1 adds nothing before the sort items; Case Else exits before the sort
                    ' items, so the menu stays empty.
                    Select Case m_ContextMenuIdx
                        Case 0
                            ContextMenu1.MenuItems.Add("Set Current All Sequences", New System.EventHandler(AddressOf DoAllSequence))
                            ContextMenu1.MenuItems.Add("Default All Sequences", New System.EventHandler(AddressOf DoAllSequence))
                            ContextMenu1.MenuItems.Add("-")
                        Case 1
                        Case 2
                            ContextMenu1.MenuItems.Add("Set to Current Order", New System.EventHandler(AddressOf SetCurrentOrder))
                            ContextMenu1.MenuItems.Add("-")
                        Case Else
                            Exit Sub
                    End Select
                End If

                ' Both sort items use the same handler, which has to tell them apart from the
                ' sender.
                ContextMenu1.MenuItems.Add("Sort Ascending", New System.EventHandler(AddressOf SortColumn))
                ContextMenu1.MenuItems.Add("Sort Descending", New System.EventHandler(AddressOf SortColumn))

            Else

                ContextMenu1.MenuItems.Add("Add New", New System.EventHandler(AddressOf AddNewData))
                ContextMenu1.MenuItems.Add("Edit", New System.EventHandler(AddressOf EditData))
                ContextMenu1.MenuItems.Add("Delete", New System.EventHandler(AddressOf DeleteData))
                ContextMenu1.MenuItems.Add("Insert", New System.EventHandler(AddressOf InsertData))
                ' Insert is item 3 and is enabled only while the sequences are sorted by order
                ' number.
                ContextMenu1.MenuItems(3).Enabled = m_SequenceSortOnOrderNumber
                ContextMenu1.MenuItems.Add("-")
                ContextMenu1.MenuItems.Add("Repeat", New System.EventHandler(AddressOf RepeatData))
                ContextMenu1.MenuItems.Add("Build", New System.EventHandler(AddressOf BuildData))

                ContextMenu1.MenuItems.Add("-")

                ContextMenu1.MenuItems.Add("Copy", New System.EventHandler(AddressOf CopyData))
                ContextMenu1.MenuItems.Add("Paste", New System.EventHandler(AddressOf PasteData))
                ContextMenu1.MenuItems.Add("Cut", New System.EventHandler(AddressOf CutData))

                ContextMenu1.MenuItems.Add("-")
                ContextMenu1.MenuItems.Add("Delete Scans", New System.EventHandler(AddressOf DeleteSignatures))

                'sequences can have rows as Type = components or nets -- not both
                g_Sequence.GetCurrentDataRow(ddr)
                If ConvertToString(ddr.Item("Type")) = "Components" Then

                    ContextMenu1.MenuItems.Add("Clear Component Up", New System.EventHandler(AddressOf ClearComponentUp))

                End If
                ddr = Nothing

                'create new item on the menu
                ContextMenu1.MenuItems.Add("Clear All XYZ", New System.EventHandler(AddressOf ClearAllXYZ))

                'create new item to generate a list of Scans
                ContextMenu1.MenuItems.Add("Scan List", New System.EventHandler(AddressOf ScanList))
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

	Private Sub ScanList(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim pDlgBoxSetPrefix As FormScanList
		Dim ddrRecord As DataRow
		Dim DbWrkh As DataTable
		Dim sSQL As String
		Dim sCompName() As String
		Dim lCount As Integer

		' With no matching rows the loop never runs and the dialog receives this initial
		' two-element array.
		ReDim sCompName(1)
		lCount = 0

		Try

			pDlgBoxSetPrefix = New FormScanList
			pDlgBoxSetPrefix.FilePath = ""

			' get the component/net ddrRecord from the comp/net wkset
			' that has the same value as the current row component/net
			sSQL = "SELECT * FROM Components WHERE SeqId = " & g_Sequence.GetId & " ORDER BY OrderNumber"

			' All component or net names of the current sequence are read in order-number order
			' into a separate table, independent of the grid's sort.
			DbWrkh = New DataTable
			g_Component.ExecuteQuery(sSQL, DbWrkh)
			lCount = 0
			For Each ddrRecord In DbWrkh.Rows
				' The array grows by one per row: after three rows its bounds are 0 to 2, and the
				' first ReDim Preserve drops the second initial slot.
				ReDim Preserve sCompName(lCount)
				sCompName(lCount) = ConvertToString(ddrRecord.Item("Name"))
				lCount = lCount + 1
			Next
			pDlgBoxSetPrefix.SequenceItems = sCompName

			'04/07/08 add the ref to the dialog here. previously it was allocated and never was cleaned up.
			ShowModalDialog(pDlgBoxSetPrefix, False)
			' The table and dialog are disposed only after the modal dialog has closed; an
			' exception skips both calls.
			DbWrkh.Dispose()
			pDlgBoxSetPrefix.Dispose()
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	'---------------------------------------------------------------------------------------
	' Procedure : CreateCompContextMenu
	'---------------------------------------------------------------------------------------
	'
	Private Sub CreateCompContextMenu()

		Dim Menu As MenuItem
		Dim bDelProt As Boolean
		Dim bScanSelected As Boolean
		Dim ddr As DataRow

		Try

			' bDelProt decides whether Delete Scans is offered; it stays false unless the current
			' scan row is marked Compare or MinMax and g_External reports it protected.
			bDelProt = False
			If (Not (g_External Is Nothing)) Then
				' get the current row of the g_scan recordset
				g_Scan.GetCurrentDataRow(ddr)

				bScanSelected = False
				If Not (ddr Is Nothing) Then

					If ConvertToBoolean(ddr.Item("Compare")) Then
						bScanSelected = True
					End If

					If ConvertToBoolean(ddr.Item("MinMax")) Then
						bScanSelected = True
					End If

					' The scan system number is derived from the row's ScanDateTime,
					' SequenceScanId and CompScanId, and g_External is then asked whether that
					' scan's component scans may be deleted.
					If (bScanSelected) Then
						' make the following call only when compare or min/max is checked
						bDelProt = g_External.GetNoDeleteComponentScans(GetScanSystemNumber(ConvertToDate(ddr.Item("ScanDateTime")), _
																						   ConvertToString(ddr.Item("SequenceScanId")), _
																						   ConvertToString(ddr.Item("CompScanId"))))
					End If
				End If
			End If

			' m_Header 0 means a header click, as in the sequence menu; here the Name column also
			' adds Find No Teach.
			If m_Header = 0 Then

				'User clicked on the column Header instead of a data cell
				If m_ColMappingName = "Name" Then
					ContextMenu1.MenuItems.Add("Find", New System.EventHandler(AddressOf Find))
					ContextMenu1.MenuItems.Add("Find No Teach", New System.EventHandler(AddressOf FindNoTeach))
					ContextMenu1.MenuItems.Add("-")
				Else

					Select Case m_ContextMenuIdx

						Case 0
							' The Set Current All and Default All submenus each route to
							' DoAllComponent or DoAllSequence, so those handlers must tell the
							' cases apart from the sender.
							Menu = New MenuItem("Set Current All")
							Menu.MenuItems.Add("Component/Nets", New System.EventHandler(AddressOf DoAllComponent))
							Menu.MenuItems.Add("Sequences", New System.EventHandler(AddressOf DoAllSequence))
							ContextMenu1.MenuItems.Add(Menu)

							Menu = New MenuItem("Default All")
							Menu.MenuItems.Add("Component/Nets", New System.EventHandler(AddressOf DoAllComponent))
							Menu.MenuItems.Add("Sequences", New System.EventHandler(AddressOf DoAllSequence))
							ContextMenu1.MenuItems.Add(Menu)

							ContextMenu1.MenuItems.Add("-")

						Case 1

						Case 2
							ContextMenu1.MenuItems.Add("Set to Current Order", New System.EventHandler(AddressOf SetCurrentOrder))
							ContextMenu1.MenuItems.Add("Set By Location", New System.EventHandler(AddressOf SetByLocationEvent))
							' Set By CAD Probes is offered only when the grid shows nets.
							If Not IsComponent() Then
								ContextMenu1.MenuItems.Add("Set By CAD Probes", New System.EventHandler(AddressOf SetByCADProbesEvent))
							End If
							ContextMenu1.MenuItems.Add("-")

						Case Else
							Exit Sub

					End Select
				End If

				ContextMenu1.MenuItems.Add("Sort Ascending", New System.EventHandler(AddressOf SortColumn))
				ContextMenu1.MenuItems.Add("Sort Descending", New System.EventHandler(AddressOf SortColumn))

			Else

				ContextMenu1.MenuItems.Add("Add New", New System.EventHandler(AddressOf AddNewData))
				ContextMenu1.MenuItems.Add("Edit", New System.EventHandler(AddressOf EditData))
				ContextMenu1.MenuItems.Add("Delete", New System.EventHandler(AddressOf DeleteData))
				ContextMenu1.MenuItems.Add("Insert", New System.EventHandler(AddressOf InsertData))
				' Insert sits at index 3 and is enabled from the sort flag of whichever mode is
				' active.
				If IsComponent() Then
					ContextMenu1.MenuItems(3).Enabled = m_ComponentSortOnOrderNumber
				Else
					ContextMenu1.MenuItems(3).Enabled = m_NetSortOnOrderNumber
				End If

				ContextMenu1.MenuItems.Add("-")

				' Repeat and Build, and their separator, are offered only for components, not
				' nets.
				If IsComponent() Then

					ContextMenu1.MenuItems.Add("Repeat", New System.EventHandler(AddressOf RepeatData))
					ContextMenu1.MenuItems.Add("Build", New System.EventHandler(AddressOf BuildData))

					ContextMenu1.MenuItems.Add("-")

				End If

				ContextMenu1.MenuItems.Add("Copy", New System.EventHandler(AddressOf CopyData))
				ContextMenu1.MenuItems.Add("Paste", New System.EventHandler(AddressOf PasteData))
				ContextMenu1.MenuItems.Add("Cut", New System.EventHandler(AddressOf CutData))

				ContextMenu1.MenuItems.Add("-")

				' The separator goes with Delete Scans, so a protected scan drops both.
				If Not bDelProt Then
					ContextMenu1.MenuItems.Add("Delete Scans", New System.EventHandler(AddressOf DeleteSignatures))
					ContextMenu1.MenuItems.Add("-")
				End If

				ContextMenu1.MenuItems.Add("Group Edit", New System.EventHandler(AddressOf CompNetGroupEdit))
				ContextMenu1.MenuItems.Add("Sync CAD", New System.EventHandler(AddressOf CompNetSyncCAD))
				' Sync CAD is the last item added, and its check mark shows the current toggle
				' state.
				ContextMenu1.MenuItems(ContextMenu1.MenuItems.Count - 1).Checked = m_CompNetSyncCAD

			End If
		Catch ex As Exception
			DisplayException(ex)
		End Try

	End Sub

    '------------------------------------------------------------
    '8/31/10 - adding sync cad mechanism
    Private Sub CompNetSyncCAD(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Each click flips the toggle; only switching it on triggers a sync, and switching it off
        ' makes no call.
        m_CompNetSyncCAD = Not m_CompNetSyncCAD

        If m_CompNetSyncCAD Then

			' Switching component/net sync on turns pin sync off.
			m_PinSyncCAD = False
			If IsComponent() Then
				' A component name is passed as the first argument, while a net name is passed as
				' the fourth, with the others left empty.
				g_Dorrovel.SyncCAD(g_Component.GetName, Nothing, 0, Nothing, False)
			Else
				g_Dorrovel.SyncCAD(Nothing, Nothing, 0, g_Component.GetName, False)
			End If

        End If

    End Sub


End Class
