#Region " Imports "

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data.OleDb

#End Region

Partial Public Class FormTree
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl = New System.Windows.Forms.TabControl
        Me.tabSeq = New System.Windows.Forms.TabPage
        Me.dgSequence = New System.Windows.Forms.DataGrid
        Me.tabComp = New System.Windows.Forms.TabPage
        Me.dgComponent = New System.Windows.Forms.DataGrid
        Me.tabPin = New System.Windows.Forms.TabPage
        Me.dgPin = New System.Windows.Forms.DataGrid
        Me.tabRange = New System.Windows.Forms.TabPage
        Me.dgRange = New System.Windows.Forms.DataGrid
        Me.tabScan = New System.Windows.Forms.TabPage
        Me.dgScan = New System.Windows.Forms.DataGrid
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.TabControl.SuspendLayout()
        Me.tabSeq.SuspendLayout()
        CType(Me.dgSequence, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabComp.SuspendLayout()
        CType(Me.dgComponent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPin.SuspendLayout()
        CType(Me.dgPin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRange.SuspendLayout()
        CType(Me.dgRange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabScan.SuspendLayout()
        CType(Me.dgScan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.tabSeq)
        Me.TabControl.Controls.Add(Me.tabComp)
        Me.TabControl.Controls.Add(Me.tabPin)
        Me.TabControl.Controls.Add(Me.tabRange)
        Me.TabControl.Controls.Add(Me.tabScan)
        Me.TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl.Enabled = False
        Me.TabControl.Location = New System.Drawing.Point(0, 0)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(564, 414)
        Me.TabControl.TabIndex = 0
        '
        'tabSeq
        '
        Me.tabSeq.Controls.Add(Me.dgSequence)
        Me.tabSeq.Location = New System.Drawing.Point(4, 22)
        Me.tabSeq.Name = "tabSeq"
        Me.tabSeq.Size = New System.Drawing.Size(556, 388)
        Me.tabSeq.TabIndex = 0
        Me.tabSeq.Text = "Sequences"
        Me.tabSeq.ToolTipText = "Lists the sequences of the board allowing creation, deletion and editing"
        Me.tabSeq.UseVisualStyleBackColor = True
        '
        'dgSequence
        '
        Me.dgSequence.AllowSorting = False
        Me.dgSequence.CaptionVisible = False
        Me.dgSequence.DataMember = ""
        Me.dgSequence.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgSequence.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgSequence.Location = New System.Drawing.Point(0, 0)
        Me.dgSequence.Name = "dgSequence"
        Me.dgSequence.Size = New System.Drawing.Size(556, 388)
        Me.dgSequence.TabIndex = 0
        Me.dgSequence.Tag = "Sequence"
        '
        'tabComp
        '
        Me.tabComp.Controls.Add(Me.dgComponent)
        Me.tabComp.Location = New System.Drawing.Point(4, 22)
        Me.tabComp.Name = "tabComp"
        Me.tabComp.Size = New System.Drawing.Size(556, 388)
        Me.tabComp.TabIndex = 1
        Me.tabComp.Text = "Components"
        Me.tabComp.ToolTipText = "Lists the components/Nets of the selected sequence allowing creation, deletion an" & _
            "d editing"
        Me.tabComp.UseVisualStyleBackColor = True
        '
        'dgComponent
        '
        Me.dgComponent.AllowSorting = False
        Me.dgComponent.CaptionVisible = False
        Me.dgComponent.DataMember = ""
        Me.dgComponent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgComponent.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgComponent.Location = New System.Drawing.Point(0, 0)
        Me.dgComponent.Name = "dgComponent"
        Me.dgComponent.Size = New System.Drawing.Size(556, 388)
        Me.dgComponent.TabIndex = 0
        Me.dgComponent.Tag = "Component"
        '
        'tabPin
        '
        Me.tabPin.Controls.Add(Me.dgPin)
        Me.tabPin.Location = New System.Drawing.Point(4, 22)
        Me.tabPin.Name = "tabPin"
        Me.tabPin.Size = New System.Drawing.Size(556, 388)
        Me.tabPin.TabIndex = 3
        Me.tabPin.Text = "Pins"
        Me.tabPin.ToolTipText = "Lists the pins of the selected component/net allowing creation, deletion and edit" & _
            "ing"
        Me.tabPin.UseVisualStyleBackColor = True
        '
        'dgPin
        '
        Me.dgPin.AllowSorting = False
        Me.dgPin.CaptionVisible = False
        Me.dgPin.DataMember = ""
        Me.dgPin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgPin.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgPin.Location = New System.Drawing.Point(0, 0)
        Me.dgPin.Name = "dgPin"
        Me.dgPin.Size = New System.Drawing.Size(556, 388)
        Me.dgPin.TabIndex = 0
        Me.dgPin.Tag = "Pin"
        '
        'tabRange
        '
        Me.tabRange.Controls.Add(Me.dgRange)
        Me.tabRange.Location = New System.Drawing.Point(4, 22)
        Me.tabRange.Name = "tabRange"
        Me.tabRange.Size = New System.Drawing.Size(556, 388)
        Me.tabRange.TabIndex = 4
        Me.tabRange.Text = "Ranges"
        Me.tabRange.ToolTipText = "Lists the ranges of the selected pin allowing creation, deletion and editing"
        Me.tabRange.UseVisualStyleBackColor = True
        '
        'dgRange
        '
        Me.dgRange.AllowSorting = False
        Me.dgRange.CaptionVisible = False
        Me.dgRange.DataMember = ""
        Me.dgRange.Dock = System.Windows.Forms.DockStyle.Top
        Me.dgRange.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgRange.Location = New System.Drawing.Point(0, 0)
        Me.dgRange.Name = "dgRange"
        Me.dgRange.Size = New System.Drawing.Size(556, 428)
        Me.dgRange.TabIndex = 0
        Me.dgRange.Tag = "Range"
        '
        'tabScan
        '
        Me.tabScan.Controls.Add(Me.dgScan)
        Me.tabScan.Location = New System.Drawing.Point(4, 22)
        Me.tabScan.Name = "tabScan"
        Me.tabScan.Size = New System.Drawing.Size(556, 388)
        Me.tabScan.TabIndex = 5
        Me.tabScan.Text = "Component Scans"
        Me.tabScan.ToolTipText = "Lists the scans of the selected component/net allowing creation, deletion and edi" & _
            "ting"
        Me.tabScan.UseVisualStyleBackColor = True
        '
        'dgScan
        '
        Me.dgScan.AllowSorting = False
        Me.dgScan.CaptionVisible = False
        Me.dgScan.DataMember = ""
        Me.dgScan.Dock = System.Windows.Forms.DockStyle.Top
        Me.dgScan.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgScan.Location = New System.Drawing.Point(0, 0)
        Me.dgScan.Name = "dgScan"
        Me.dgScan.Size = New System.Drawing.Size(556, 434)
        Me.dgScan.TabIndex = 0
        Me.dgScan.Tag = "Scan"
        '
        'FormTree
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(564, 414)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl)
        Me.Enabled = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormTree"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.TabControl.ResumeLayout(False)
        Me.tabSeq.ResumeLayout(False)
        CType(Me.dgSequence, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabComp.ResumeLayout(False)
        CType(Me.dgComponent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPin.ResumeLayout(False)
        CType(Me.dgPin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRange.ResumeLayout(False)
        CType(Me.dgRange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabScan.ResumeLayout(False)
        CType(Me.dgScan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region " Declaration "

#End Region

#Region " Events "
    Public Event ChangeSequence As ChangeSequenceEventHandler
#End Region

#Region " Property "
    Public Sub SetTempDBName(ByVal n As String)
        m_TempDBName = n
    End Sub
#End Region

#Region " Method "
    ''' <summary>
    ''' Decides per tab. Sequences need only rows in the temp "Sequences" table. Components also
    ''' need dgSequence to be bound, and ranges need dgPin to be bound. The pin and scan tabs never
    ''' paste. For example, on tab 3 with two temp range rows but no pin data source, the result is
    ''' False. Any exception is displayed and gives False.
    ''' </summary>
    Public Function HasSomethingToPaste() As Boolean
        Try

            If m_TempDB Is Nothing Then Return False
            Select Case TabControl.SelectedIndex
                Case 0 'Sequence tab selected
                    Return m_TempDB.GetRowCount("Sequences") > 0
                Case 1 'Component tab selected
                    Return (m_TempDB.GetRowCount("Components") > 0) And Not (Me.dgSequence.DataSource Is Nothing)
                Case 2 'Pin tab selected
                    Return False
                Case 3 'Range tab selected
                    Return (m_TempDB.GetRowCount("Ranges") > 0) And Not (Me.dgPin.DataSource Is Nothing)
                Case 4 'Scan tab selected
                    Return False
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    Public Function GetComponentDataGridTableStyle() As DataGridTableStyle
        Return m_tsComponent
    End Function

    Public Function GetNetDataGridTableStyle() As DataGridTableStyle
        Return m_tsNet
    End Function

    Public Function GetRangeDataGridTableStyle() As DataGridTableStyle
        Return m_tsRange
    End Function


    ''' <summary>
    ''' "Component" covers both tables: IsComponent chooses between the component flag and the net
    ''' flag. Any other name, such as "Pin", falls off the end of the Select and returns the Boolean
    ''' default of False.
    ''' </summary>
    Public Function IsColumnSortedOnOrderNumber(ByVal strName As String) As Boolean
        Select Case strName
            Case "Sequence"
                Return m_SequenceSortOnOrderNumber
            Case "Component"
                If IsComponent() Then
                    Return m_ComponentSortOnOrderNumber
                Else
                    Return m_NetSortOnOrderNumber
                End If

            Case "Range"
                Return m_RangeSortOnRangeNumber
        End Select
    End Function
    ''' <summary>
    ''' ApplyTableChanges(-1, 0, True) runs before any grid is unbound. The grids are then cleared
    ''' from the most dependent one (scans) up to sequences, and the first tab is reselected.
    ''' </summary>
    Public Sub UnloadTree()
        Try
            ApplyTableChanges(-1, 0, True)
            ' A grid leaves focus while still bound (Mono's DataGrid needs its list then).
            TabControl.Focus()
            If Not (dgScan.DataSource Is Nothing) Then dgScan.DataSource = Nothing
            If Not (dgRange.DataSource Is Nothing) Then dgRange.DataSource = Nothing
            If Not (dgPin.DataSource Is Nothing) Then dgPin.DataSource = Nothing
            If Not (dgComponent.DataSource Is Nothing) Then dgComponent.DataSource = Nothing
            If Not (dgSequence.DataSource Is Nothing) Then dgSequence.DataSource = Nothing
            TabControl.SelectedIndex = 0
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub PrepareDatagridForFasterSelection()
        Try
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The sequence default is applied first because the component grid is only checked, and
    ''' defaulted from g_ArgComponent, after it. Either step is skipped when its grid has no data
    ''' source.
    ''' </summary>
    Public Sub SetDefaultSelection()
        If dgSequence.DataSource Is Nothing Then Return
        SetDefaultSequence()
        If dgComponent.DataSource Is Nothing Then Return
        SetDefaultComponent()
    End Sub

    Private Sub SetDefaultSequence()
        Try
            SeqSelectByName(g_ArgSequence)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub SetDefaultComponent()
        Try
            ComponentSelectByName(g_ArgComponent)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enables the tabs and clears every sort flag before loading, so a reload starts unsorted. If
    ''' no sequences load, nothing after the board is loaded and no events are raised.
    ''' </summary>
    Public Sub LoadTree()

    Try

        TabControl.Enabled = True
        m_SequenceSortOnOrderNumber = False
        m_ComponentSortOnOrderNumber = False
        m_NetSortOnOrderNumber = False
        m_RangeSortOnRangeNumber = False

        LoadBoard()
        If LoadSequence(True) = True Then
            PrepareDatagridForFasterSelection()
            LoadComponent()

            LoadScan()

            LoadPin()
            LoadRange()
            LoadButton()
            RaiseEvent ButtonLoaded(1)
            ' Calls the tab-change handler directly, with Nothing arguments, so the state of the
            ' current tab is applied after loading.
            TabControl_SelectedIndexChanged(Nothing, Nothing)
            DataLoaded()
            RaiseEvent ComponentUpdated(False)
        End If

    Catch ex As Exception
        DisplayException(ex)
    End Try

    End Sub

    ''' <summary>
    ''' sTitle is set to "Tree" first, so the caller gets that text when there is no board or when
    ''' an exception occurs. Trailing spaces are trimmed from the name and revision. For example,
    ''' Name "B1  " with Revision "" gives "Tree - Board: B1", and with Revision "C" it gives "Tree
    ''' - Board: B1   Revision: C".
    ''' </summary>
    Public Sub SetFormTitle(ByRef sTitle As String)
        Dim DataRowBoard As DataRow = Nothing
        Dim strBoardName As String
        Dim strRevision As String
        Dim strTitle As String

        Try
            sTitle = "Tree"
            If g_Board Is Nothing Then Exit Sub
            g_Board.GetCurrentDataRow(DataRowBoard)
            strBoardName = ConvertToString(DataRowBoard("Name"))
            strBoardName = CType(RTrim(strBoardName), String)
            strRevision = ConvertToString(DataRowBoard("Revision"))
            strRevision = CType(RTrim(strRevision), String)

            If strRevision <> "" Then
                strTitle = "Tree - " & "Board: " & strBoardName & _
                    "   " & "Revision: " & strRevision
            Else
                strTitle = "Tree - " & "Board: " & strBoardName
            End If

            sTitle = strTitle

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up each grid in turn, with the net grid set up before the component grid.
    ''' </summary>
    Private Sub InitDatagrid()
        InitSequenceGrid()
        InitNetGrid()
        InitComponentGrid()
        InitPinGrid()
        InitRangeGrid()
        InitScanGrid()
    End Sub

    ''' <summary>
    ''' Compares ids as text. The row count comes from g_Scan, so it must match the rows shown in
    ''' dgScan. Every non-matching row before the hit is unselected, and the search stops at the
    ''' first match. If no row matches, row 0 is selected. Either way, the row index and the scan id
    ''' end up in slot 4 of m_MultiSel.
    ''' </summary>
    Public Sub SelectScanById(ByVal ScanId As String)
        Dim i As Int64
        Dim Found As Boolean

        Try
            Found = False
            Dim lCount As Long
            g_Scan.GetRowCount(lCount)
            If lCount > 0 Then
                dgScan.UnSelect(dgScan.CurrentRowIndex)

                For i = 0 To lCount - 1
                    If ConvertToString(dgScan(i, m_ScanIdColIdx)) = ScanId Then
                        dgScan.CurrentRowIndex = i
                        dgScan.Select(dgScan.CurrentRowIndex)
                        Found = True
                        Exit For
                    Else
                        dgScan.UnSelect(i)
                    End If
                Next

                If Not (Found) Then
                    dgScan.CurrentRowIndex = 0
                    dgScan.Select(dgScan.CurrentRowIndex)
                End If
                m_MultiSel(4).Reset(4, AddressOf SetSelectedRows)
                m_MultiSel(4).SelectedRows = ConvertToString(dgScan.CurrentRowIndex)
                m_MultiSel(4).SelectedIds = ConvertToString(dgScan(dgScan.CurrentRowIndex, m_ScanIdColIdx))

            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Only positive ids count. If no id is above 0, the current selection is left as it is. For
    ''' example, ids 3, 7 and 5 give 7, which is then passed to SelectScanById and converted to the
    ''' text "7".
    ''' </summary>
    Public Sub SelectScanHighestId()
        Dim i As Int64
        Dim RowWithHighestId As Int64
        Dim bHasHighestId As Boolean
        Dim HighestScanId As Int64
        Dim ScanId As Int64
        Dim lCount As Long

        Try
            ScanId = 0
            HighestScanId = 0
            g_Scan.GetRowCount(lCount)

            If lCount > 0 Then

                For i = 0 To lCount - 1
                    ScanId = ConvertToInteger(dgScan(i, m_ScanIdColIdx))
                    If ScanId > HighestScanId Then
                        HighestScanId = ScanId
                        RowWithHighestId = i
                    End If
                Next

                If HighestScanId > 0 Then
                    SelectScanById(HighestScanId)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Works like SelectScanById, but matches the sequence-scan id column as an integer. The value
    ''' recorded in m_MultiSel is still the scan id from m_ScanIdColIdx.
    ''' </summary>
    Private Sub SelectScan(ByVal iSeqScanId As Integer)
        Dim i As Int64
        Dim Found As Boolean

        Try
            Found = False
            Dim lCount As Long
            g_Scan.GetRowCount(lCount)
            If lCount > 0 Then
                dgScan.UnSelect(dgScan.CurrentRowIndex)

                For i = 0 To lCount - 1
                    If ConvertToInteger(dgScan(i, m_SeqScanIdColIdx)) = iSeqScanId Then
                        dgScan.CurrentRowIndex = i
                        dgScan.Select(dgScan.CurrentRowIndex)
                        Found = True
                        Exit For
                    Else
                        dgScan.UnSelect(i)
                    End If
                Next

                If Not (Found) Then
                    dgScan.CurrentRowIndex = 0
                    dgScan.Select(dgScan.CurrentRowIndex)
                End If
                m_MultiSel(4).Reset(4, AddressOf SetSelectedRows)
                m_MultiSel(4).SelectedRows = ConvertToString(dgScan.CurrentRowIndex)
                m_MultiSel(4).SelectedIds = ConvertToString(dgScan(dgScan.CurrentRowIndex, m_ScanIdColIdx))

            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' There is no Exit For, so every row is visited. Each matching row becomes current in turn, so
    ''' when range numbers repeat, the last match stays current. If nothing matches, row 0 is
    ''' selected and slot 3 records that row.
    ''' </summary>
    Public Sub SelectRange(ByVal iRangeNumber As Integer)
        Dim i As Int64
        Dim Found As Boolean

        Try
            Found = False
            Dim lCount As Long
            g_Range.GetRowCount(lCount)
            If lCount > 0 Then
                dgRange.UnSelect(dgRange.CurrentRowIndex)

                For i = 0 To lCount - 1
                    If ConvertToInteger(dgRange(i, 0)) = iRangeNumber Then
                        dgRange.CurrentRowIndex = i
                        dgRange.Select(dgRange.CurrentRowIndex)
                        Found = True
                    Else
                        dgRange.UnSelect(i)
                    End If
                Next

                If Not (Found) Then
                    dgRange.CurrentRowIndex = 0
                    dgRange.Select(dgRange.CurrentRowIndex)
                End If
                m_MultiSel(3).Reset(3, AddressOf SetSelectedRows)
                m_MultiSel(3).SelectedRows = ConvertToString(dgRange.CurrentRowIndex)
                m_MultiSel(3).SelectedIds = ConvertToString(dgRange(dgRange.CurrentRowIndex, m_RangeNumberColIdx))
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the range id of the first row whose column 0 equals iRangeNumber. When there are no
    ''' rows or no match it returns 0, and after a displayed exception it also falls through to the
    ''' Integer default of 0.
    ''' </summary>
    Private Function GetRangeId(ByVal iRangeNumber As Integer) As Integer
        Dim i As Int64

        Try
            Dim lCount As Long
            g_Range.GetRowCount(lCount)
            If lCount > 0 Then

                For i = 0 To lCount - 1
                    If ConvertToInteger(dgRange(i, 0)) = iRangeNumber Then
                        Return ConvertToInteger(dgRange(i, m_RangeIdColIdx))
                    End If
                Next
            End If
            Return 0
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns "" when g_Range is Nothing, when dgSequence has no current row, or when there is no
    ''' current range row. For the "Tracker" tester, compared after trimming, the name is built from
    ''' voltage, resistance and frequency. Any other tester passes the whole row to
    ''' g_ExternalRangeCreateName.
    ''' </summary>
    Private Function RangeCreateName() As String

        Dim DataRow As DataRow = Nothing

        Try
            RangeCreateName = ""
            If Not g_Range Is Nothing Then

                If dgSequence.CurrentRowIndex >= 0 Then
                    g_Range.GetCurrentDataRow(DataRow)
                    If DataRow Is Nothing Then Exit Function
                    Dim Tester, Voltage, Resistance, Frequency As String

                    Tester = ConvertToString(DataRow("Tester")).Trim()
                    If Tester = "Tracker" Then
                        Voltage = ConvertToString(DataRow("Voltage"))
                        Resistance = ConvertToString(DataRow("Resistance"))
                        Frequency = ConvertToString(DataRow("Frequency"))
                        RangeCreateName = g_RangeCreateName(Voltage, Resistance, Frequency)
                    Else
                        RangeCreateName = g_ExternalRangeCreateName(DataRow)
                    End If
                    DataRow = Nothing
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Measures s in the grid's font with "MMM" appended as padding, so the width is always wider
    ''' than the text alone. If measuring fails, the width is 10.
    ''' </summary>
    Private Function GetColumnWidth(ByVal dg As DataGrid, ByVal s As String, Optional ByVal iBoxWidth As Integer = 0) As Integer
        Try
            Using g As Graphics = Graphics.FromHwnd(dg.Handle)
                Return ConvertToInteger(g.MeasureString(s & "MMM", dg.Font).Width)
            End Using
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return 10
    End Function

#End Region

End Class
