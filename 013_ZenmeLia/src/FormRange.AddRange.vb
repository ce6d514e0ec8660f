Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Public Class FormRange
    Inherits System.Windows.Forms.Form

#Region "Form Events"
    ''' <summary>
    ''' Every choice list is built before any range values are loaded, because GetRangeData and
    ''' SetRangeDefaults set the combo boxes' text and indexes against these lists. The resistance
    ''' handler is wired only at the very end, so filling the lists and loading values cannot fire
    ''' it early.
    ''' </summary>
    Private Sub FormRange_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim drInsert As DataRow = Nothing
        Dim drPack As DataRow
        Dim dt As DataTable
        Dim Count As Double
        Dim iProg As Integer
        Dim iPinNum As Integer
        Dim sScanDefault() As String
        Dim sPack As String
        Dim sUOM As String
        Dim RangeNum As Long
        Dim sql As String
        Try


            ' The hardware defaults arrive as one tab-separated string. Element 30 is read below
            ' as a Boolean that picks the list set, so the string must hold at least 31 fields, or
            ' the index throws and the catch shows the exception.
            sScanDefault = Split(g_Defaults.GetHardwareDefaults(), vbTab)

            ' Without a current pin there is nothing to attach ranges to, so loading stops with
            ' every list still empty. Both an empty id and "0" count as no pin.
            If g_Pin.GetId() = "" Or g_Pin.GetId() = "0" Then
                DisplayMessage("Please create or select a pin first.", MsgBoxStyle.Information)
                Exit Sub
            End If

            ' The current component row supplies the pin count and package, which set the length
            ' of the common-pin lists below.
            g_Component.GetCurrentDataRow(drInsert)
            iPinNum = ConvertToInteger(drInsert("NumberOfPins"))
            sPack = ConvertToString(drInsert("Package"))

            cboOpenCheckType.DataSource = OpenCheckType

            cboOpenRecheckDepth.Items.Clear()
            dt = New DataTable()
            ' Only the board with BoardId 1 is read for the unit of measure. If that row is
            ' missing, Rows(0) throws and the rest of Load is skipped through the catch.
            g_Board.ExecuteQuery("SELECT UnitOfMeasure FROM Boards WHERE BoardId = 1", dt)
            drPack = dt.Rows(0)
            sUOM = ConvertToString(drPack("UnitOfMeasure"))
            ' Each recheck depth is held in mils and converted to the board's unit before it is
            ' added, so the list text is in board units rather than mils.
            For i As Integer = 0 To UBound(OpenRecheckDepthMils)
                cboOpenRecheckDepth.Items.Add(g_Dorrovel.ConvertUOM(ConvertToDouble(OpenRecheckDepthMils(i)), sUOM, "Mils"))
            Next

            ' The resistance, voltage and frequency lists depend on the tester type. For Normal,
            ' the hardware default flag wins over the prototype feature, and only the plain branch
            ' also appends the named resistance strings. Any other tester value adds nothing.
            Select Case g_SoftwareTester
                Case SoftwareTester.Normal
                    If ConvertToBoolean(sScanDefault(30)) Then
                        cboResistance.Items.AddRange(ResistanceDigit2800)
                        cboVoltage.Items.AddRange(Voltage2800)
                        cboFrequency.Items.AddRange(Frequency2800)
                    ElseIf GetPrototypeFeature() Then
                        cboResistance.Items.AddRange(ResistanceDigitHV)
                        cboVoltage.Items.AddRange(VoltageHV)
                        cboFrequency.Items.AddRange(Frequency)
                    Else
                        cboResistance.Items.AddRange(ResistanceDigit)
                        cboResistance.Items.AddRange(ResistanceString)
                        cboVoltage.Items.AddRange(Voltage)
                        cboFrequency.Items.AddRange(Frequency)
                    End If
                Case SoftwareTester.Tracker2800
                    cboResistance.Items.AddRange(ResistanceDigit2800)
                    cboVoltage.Items.AddRange(Voltage2800)
                    cboFrequency.Items.AddRange(Frequency2800)
            End Select

            'Common Pin 1 and 2 depends on package type.

            cboCommonPin1.Items.Clear()
            cboCommonPin2.Items.Clear()
            ' For the three listed packages the lists run from 0 to 1024, which is 1025 entries.
            ' Otherwise they run from 0 to the pin count, so a 16-pin part gives 17 entries with 0
            ' first.
            If sPack = Package(3) Or sPack = Package(4) Or sPack = Package(8) Then
                iProg = 1024
            Else
                iProg = iPinNum
            End If
            For i As Integer = 0 To iProg
                cboCommonPin1.Items.Add(ConvertToString(i))
                cboCommonPin2.Items.Add(ConvertToString(i))
            Next

            'Prober Common Pin 1 and 2 options
            cboProberCommonPin1.Items.Clear()
            cboProberCommonPin2.Items.Clear()
            ' Prober common pins are a fixed list from 0 to 4, whatever the package.
            For i As Integer = 0 To 4
                cboProberCommonPin1.Items.Add(ConvertToString(i))
                cboProberCommonPin2.Items.Add(ConvertToString(i))
            Next

            ' These three lists are bound as data sources rather than filled item by item, so
            ' their contents follow the bound arrays.
            cboMaxSamples.DataSource = MaxSamples
            cboTolerance.DataSource = Tolerance
            cboDelay.DataSource = RangeDelay

            ' "Tracker" is always the first tester. Each external system is added only when its
            ' name slot is non-empty and at least one matching licensed feature is present, and
            ' the workstation SDK or prototype feature unlocks every named slot.
            cboTester.Items.Clear()
            cboTester.Items.Add("Tracker")
            If g_ExternalSystemNames(0) <> "" Then
                If GetNFSAFeature() Or GetAccessRFFeature() Or _
                    GetWorkstationSDKFeature() Or GetPrototypeFeature() Then
                    cboTester.Items.Add(g_ExternalSystemNames(0))
                End If
            End If
            If g_ExternalSystemNames(1) <> "" Then
                If GetL3ScopeFeature() Or GetEMEFeature() Or _
                    GetWorkstationSDKFeature() Or GetPrototypeFeature() Then
                    cboTester.Items.Add(g_ExternalSystemNames(1))
                End If
            End If
            If g_ExternalSystemNames(2) <> "" Then
                If GetNIScopeFeature() Or GetWorkstationSDKFeature() _
                Or GetPrototypeFeature() Then
                    cboTester.Items.Add(g_ExternalSystemNames(2))
                End If
            End If
            If g_ExternalSystemNames(3) <> "" Then
                If GetWorkstationSDKFeature() Or GetPrototypeFeature() Then
                    cboTester.Items.Add(g_ExternalSystemNames(3))
                End If
            End If

            ' The tracker connection lists are filled only with the two-headed prober feature;
            ' otherwise they keep whatever the designer gave them.
            If GetTwoHeadedProberFeature() Then
                cboZ1TrackerConnection.Items.Clear()
                cboZ2TrackerConnection.Items.Clear()
                cboZ1TrackerConnection.Items.AddRange(TrackerConnections)
                cboZ2TrackerConnection.Items.AddRange(TrackerConnections)
            End If
            ' SetupExternal runs here once the tester list is filled, and again each time the
            ' selected tester changes.
            SetupExternal()

            ' Edit mode loads the stored range. Otherwise the number is either the insert position
            ' given by the caller or one past the pin's current maximum.
            If m_forEdit = True Then
                Me.Text = "Edit Range"
                GetRangeData()
            Else
                If m_RangeNumber > 0 Then
                    Me.Text = "Insert Range"
                    RangeNum = m_RangeNumber
                Else
                    'Create first Range
                    sql = "SELECT MAX(RangeNumber) FROM Ranges WHERE PinId = " & g_Pin.GetId()
                    ' With ranges 1 to 3 the maximum is 3 and the new number is 4. If Count stays
                    ' at 0 or below, the guard makes the first range 1.
                    g_Range.GetScalar(sql, Count)
                    RangeNum = CLng(Count) + 1
                    If RangeNum < 1 Then RangeNum = 1
                End If
                ' The proposed number goes into the box before defaults are applied, and it is the
                ' number AddRange will save.
                txtNumber.Text = ConvertToString(RangeNum)
                SetRangeDefaults(RangeNum, False)
            End If
            lblTester.Visible = True
            cboTester.Visible = True
            EnableButtons()
            txtNumber.Focus()
            ' Calling the handler once by hand applies the resistance-driven voltage and frequency
            ' lists to the loaded values before the handler is attached for user changes.
            cboResistance_SelectedIndexChanged(Nothing, Nothing)
            AddHandler cboResistance.SelectedIndexChanged, AddressOf Me.cboResistance_SelectedIndexChanged
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
#End Region
#Region "Frame Range Events"

    ''' <summary>
    ''' Accepts text of 1 to 10 characters that IsNumeric accepts, so a decimal such as "2.5"
    ''' passes. On failure it warns, returns focus to the number box and returns False, so every
    ''' button handler leaves before saving.
    ''' </summary>
    Private Function IsRangeNumber() As Boolean

        If Me.txtNumber.Text = "" Or _
            Me.txtNumber.Text.Length > 10 Or _
            IsNumeric(Me.txtNumber.Text) = False Then
            DisplayMessage("Invalid order number.", MsgBoxStyle.OkOnly)
            Me.txtNumber.Focus()
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Writes the form into one Ranges row and then into one RangeExternals row for that range.
    ''' Errors are shown as messages or caught inside, so callers always continue after this
    ''' returns.
    ''' </summary>
    Private Sub AddRange()

        'Note: RangeNumbers can change during an Add New or Update.
        'If a range is inserted in the middle, the following RangeNumber are incremented.

        Dim dt As DataTable = Nothing
        Dim bAdded(4) As Boolean
        Dim iCol, iPinId, i, iId, iExtId As Integer, lCount As Long
        Dim objData() As Object
        Dim sql As String
        Dim cExt As ClsBase
        Dim dr As DataRow

        Try
            ' The scan warning applies only when editing and when the scan table reports rows.
            ' AndAlso short-circuits, so lCount is tested only after GetRowCount has filled it.
            If m_forEdit AndAlso g_Scan.GetRowCount(lCount) AndAlso lCount > 0 Then

                'SANITY CHECK SOFTWARE: Scanned/Waveform/Repair/Registration with Scans can still be altered at CAD.
                If g_SoftwareType = SoftwareType.GoldDisk Then
                    Dim result As MsgBoxResult
                    result = DisplayMessage("Range parameters will be changed, Do you want to delete the Scans and Signatures for the entire component?", MsgBoxStyle.YesNoCancel, "Range Parameter Change")
                    Select Case result
                        Case MsgBoxResult.Yes
                            If Not g_Dorrovel.DeleteSignatures(True, 1) Then
                                Exit Sub
                            End If
                        Case MsgBoxResult.No
                        Case MsgBoxResult.Cancel
                            Exit Sub
                    End Select
                End If
                ' GoldDiskUser has no keep option: OK must delete the signatures before the save
                ' goes ahead, and Cancel leaves everything unchanged.
                If g_SoftwareType = SoftwareType.GoldDiskUser Then
                    Dim result As MsgBoxResult
                    result = DisplayMessage("Changing range parameters WILL DELETE the scans and signatures for the component.", MsgBoxStyle.OkCancel, "Range Parameter Change")
                    Select Case result
                        Case MsgBoxResult.Ok
                            If Not g_Dorrovel.DeleteSignatures(True, 1) Then
                                Exit Sub
                            End If
                        Case MsgBoxResult.Cancel
                            Exit Sub
                    End Select
                End If
            End If

            ' The column count sizes the value array, and each slot index below must match the
            ' Ranges column order listed here. Moving or adding a column means renumbering these
            ' assignments.
            g_Range.GetColumnCount(iCol)
            'Range Columns (0-based)
            '0 - RangeId, 1 - PinId, 2 - Number, 3 - Enabled 
            '4 - Voltage, 5 - Resistance, 6 - Frequency, 7 - Filter, 8 - CommonPin1
            '9 - CommonPin2, 10 - ProberCommonPin1, 11 - ProberCommonPin2
            '12 - RelayNumber1, 13 - RelayNumber2, 14 - MaxSample, 15 - Tolerance, 16 - Delay
            '17 - Z1 5V Drive 1, 18 - Z1 5V Drive 2, 19 - Z1 5V Drive 3, 20 - Z1 5V Drive 4,
            '21 - Z2 5V Drive 1, 22 - Z2 5V Drive 2, 23 - Z2 5V Drive 3, 24 - Z2 5V Drive 4,
            '25 - Z1 24V Drive 1, 26 - Z1 24V Drive 2, 27 - Z1 24V Drive 3, 28 - Z1 24V Drive 4,
            '29 - Z2 24V Drive 1, 30 - Z2 24V Drive 2, 31 - Z2 24V Drive 3, 32 - Z2 24V Drive 4
            '33 - Z1 Tracker Connection, 34 - Z2 Tracker Connection
            '35 - Tester
            '36 - Drain
            '37 - Crop X, 38 - Crop Y
            '39 - ROI X, 40 - ROI Y
            '41 - Score, 42 - Minimum Contrast
            '43 - Subpixel
            '44 - CheckOpenType
            '45 - OpenRecheckDepth
            ReDim objData(iCol)
            'note: carefull with the code below: changing order etc... pay attention to 'detail.

            iPinId = ConvertToInteger(Me.txtPinId.Text)

            ' Slot 0 is left empty for the RangeId key; the update call names the row by
            ' txtRangeId, and the add call returns the new key.
            objData(0) = Nothing
            objData(1) = iPinId
            ' The range number is stored as the typed text, which IsRangeNumber has already
            ' checked.
            objData(2) = Me.txtNumber.Text
            objData(3) = ConvertToBoolean(chkEnabled.Checked)
            'Old Voltage
            objData(4) = Me.cboVoltage.Text
            'Old Resistance
            objData(5) = Me.cboResistance.Text
            'Old Frequency
            objData(6) = Me.cboFrequency.Text
            ' Check boxes are stored as Booleans and numeric combo boxes are converted to
            ' integers, while the delay and the camera fields below are saved as raw text.
            objData(7) = ConvertToBoolean(Me.chkFilter.Checked)
            objData(8) = ConvertToInteger(Me.cboCommonPin1.Text)
            objData(9) = ConvertToInteger(Me.cboCommonPin2.Text)
            objData(10) = ConvertToInteger(Me.cboProberCommonPin1.Text)
            objData(11) = ConvertToInteger(Me.cboProberCommonPin2.Text)
            objData(12) = ConvertToInteger(Me.txtRelayNumber1.Text)
            objData(13) = ConvertToInteger(Me.txtRelayNumber2.Text)
            objData(14) = ConvertToInteger(Me.cboMaxSamples.Text)
            objData(15) = ConvertToInteger(Me.cboTolerance.Text)
            objData(16) = Me.cboDelay.Text
            objData(17) = ConvertToBoolean(Me.chkZ15VDrive1.Checked)
            objData(18) = ConvertToBoolean(Me.chkZ15VDrive2.Checked)
            objData(19) = ConvertToBoolean(Me.chkZ15VDrive3.Checked)
            objData(20) = ConvertToBoolean(Me.chkZ15VDrive4.Checked)
            objData(21) = ConvertToBoolean(Me.chkZ25VDrive1.Checked)
            objData(22) = ConvertToBoolean(Me.chkZ25VDrive2.Checked)
            objData(23) = ConvertToBoolean(Me.chkZ25VDrive3.Checked)
            objData(24) = ConvertToBoolean(Me.chkZ25VDrive4.Checked)
            objData(25) = ConvertToBoolean(Me.chkZ124VDrive1.Checked)
            objData(26) = ConvertToBoolean(Me.chkZ124VDrive2.Checked)
            objData(27) = ConvertToBoolean(Me.chkZ124VDrive3.Checked)
            objData(28) = ConvertToBoolean(Me.chkZ124VDrive4.Checked)
            objData(29) = ConvertToBoolean(Me.chkZ224VDrive1.Checked)
            objData(30) = ConvertToBoolean(Me.chkZ224VDrive2.Checked)
            objData(31) = ConvertToBoolean(Me.chkZ224VDrive3.Checked)
            objData(32) = ConvertToBoolean(Me.chkZ224VDrive4.Checked)
            objData(33) = Me.cboZ1TrackerConnection.Text
            objData(34) = Me.cboZ2TrackerConnection.Text
            objData(35) = Me.cboTester.Text
            objData(36) = ConvertToBoolean(Me.chkDrain.Checked)
            objData(37) = Me.txtCropX.Text
            objData(38) = Me.txtCropY.Text
            objData(39) = Me.txtROIX.Text
            objData(40) = Me.txtROIY.Text
            objData(41) = Me.txtScore.Text
            objData(42) = Me.txtMinimumContrast.Text
            objData(43) = ConvertToBoolean(Me.chkSubPixel.Checked)
            objData(44) = Me.cboOpenCheckType.Text
            objData(45) = Me.cboOpenRecheckDepth.Text

            ' iId ties the external row to this range. On an edit it is taken from the RangeId
            ' box, and only when the update succeeds.
            If m_forEdit = True Then
                If g_Range.UpdateDataRow(Me.txtRangeId.Text, objData) Then
                    iId = CInt(Me.txtRangeId.Text)
                Else
                    DisplayMessage("Error Updating Range", MsgBoxStyle.OkOnly, "Add Range", True)
                    Exit Sub
                End If
            Else
                ' Inserting at position N first shifts every range of this pin numbered N or above
                ' up by one to free N. For example, inserting 2 into 1, 2, 3 makes them 1, 3, 4,
                ' and the new row takes 2.
                If m_RangeNumber > 0 Then
                    sql = "UPDATE Ranges SET RangeNumber = RangeNumber + 1 " & _
                           "WHERE RangeNumber >= " & ConvertToString(m_RangeNumber) & _
                           " AND PinId = " & g_Pin.GetId()
                    g_Range.ExecuteNonQuery(sql, False)
                End If
                ' AddDataRow returns the new key in iId. After an insert, the cached table is
                ' reloaded in the sort order stored in the registry (default RangeNumber
                ' ascending), so browse positions match the renumbered rows. m_RangeNumber is then
                ' cleared so the next save appends instead of shifting again.
                If g_Range.AddDataRow(objData, iId) Then
                    If m_RangeNumber > 0 Then
                        sql = "SELECT * FROM Ranges WHERE PinId = " & g_Pin.GetId()
                        sql &= " ORDER BY " & GetRegKey("Range", "RangeNumber ASC", "Sort")
                        g_Range.SetDataTable(sql)
                        m_RangeNumber = 0
                    End If
                Else
                    DisplayMessage("Error Adding Range", MsgBoxStyle.OkOnly, "Add Range", True)
                    Exit Sub
                End If
            End If

            'RangeExternals Columns (0-based)
            '0 - ExtId, 1 - RangeId, 2 - ExtNumber, 3 - PositiveTolerance, 4 - NegativeTolerance, 5 - Setting0, 6 - Setting1, 7 - Setting2, 
            '8 - Setting3, 9 - Setting4, 10 - Setting5, 11 - Text0, 12 - Text1, 13 - Text2, 14 - Text3, 15 - Text4, 16 - Text5, 
            '17 - Boolean0, 18 - Boolean1, 19 - Boolean2, 20 - Boolean3, 21 - Boolean4, 22 - Boolean5

            cExt = New ClsBase(gDatabaseObject, "RangeExternals", "ExtId")
            ' The external tester settings live in their own table, keyed by ExtId and found by
            ' RangeId. The nested checks stop without a message if any lookup step fails or yields
            ' no table.
            If Not cExt Is Nothing Then
                If cExt.SetDataTable("SELECT * FROM RangeExternals WHERE RangeId = " & iId.ToString) Then
                    If cExt.GetDataTable(dt) Then
                        If Not dt Is Nothing Then
                            If Not cExt.GetColumnCount(iCol) Then
                                DisplayMessage("Error Updating External", MsgBoxStyle.OkOnly, "Add Pin", True)
                            End If

                            ' Exactly one existing row is updated in place; zero rows, or more
                            ' than one, falls into the add branch and creates another row.
                            If dt.Rows.Count = 1 Then
                                dr = dt.Rows(0)

                                ' Here the array gets one slot per column, and slot 0 stays
                                ' Nothing for the ExtId key.
                                ReDim objData(iCol - 1)

                                objData(1) = iId
                                objData(2) = ConvertToInteger(Me.txtExternalNumber.Text)
                                objData(3) = Me.txtPositiveTolerance.Text
                                objData(4) = Me.txtNegativeTolerance.Text
                                objData(5) = Me.cboSetting0.Text
                                objData(6) = Me.cboSetting1.Text
                                objData(7) = Me.cboSetting2.Text
                                objData(8) = Me.cboSetting3.Text
                                objData(9) = Me.cboSetting4.Text
                                objData(10) = Me.cboSetting5.Text
                                objData(11) = Me.txtText0.Text
                                objData(12) = Me.txtText1.Text
                                objData(13) = Me.txtText2.Text
                                objData(14) = Me.txtText3.Text
                                objData(15) = Me.txtText4.Text
                                objData(16) = Me.txtText5.Text
                                objData(17) = Me.chkBoolean0.Checked
                                objData(18) = Me.chkBoolean1.Checked
                                objData(19) = Me.chkBoolean2.Checked
                                objData(20) = Me.chkBoolean3.Checked
                                objData(21) = Me.chkBoolean4.Checked
                                objData(22) = Me.chkBoolean5.Checked

                                ' The row is updated by its own ExtId, read from the lookup row,
                                ' not by RangeId.
                                If cExt.UpdateDataRow(ConvertToString(dr("ExtId")), objData) = False Then
                                    DisplayMessage("Error Updating External", MsgBoxStyle.OkOnly, "Add Range", True)
                                Else
                                    bAdded(i) = True
                                End If

                                For i = 0 To iCol - 1
                                    objData(i) = Nothing
                                Next
                                objData = New Object() {}
                            Else
                                'new
                                ReDim objData(iCol - 1)

                                objData(1) = iId
                                objData(2) = ConvertToInteger(Me.txtExternalNumber.Text)
                                objData(3) = Me.txtPositiveTolerance.Text
                                objData(4) = Me.txtNegativeTolerance.Text
                                objData(5) = Me.cboSetting0.Text
                                objData(6) = Me.cboSetting1.Text
                                objData(7) = Me.cboSetting2.Text
                                objData(8) = Me.cboSetting3.Text
                                objData(9) = Me.cboSetting4.Text
                                objData(10) = Me.cboSetting5.Text
                                objData(11) = Me.txtText0.Text
                                objData(12) = Me.txtText1.Text
                                objData(13) = Me.txtText2.Text
                                objData(14) = Me.txtText3.Text
                                objData(15) = Me.txtText4.Text
                                objData(16) = Me.txtText5.Text
                                objData(17) = Me.chkBoolean0.Checked
                                objData(18) = Me.chkBoolean1.Checked
                                objData(19) = Me.chkBoolean2.Checked
                                objData(20) = Me.chkBoolean3.Checked
                                objData(21) = Me.chkBoolean4.Checked
                                objData(22) = Me.chkBoolean5.Checked

                                ' AddDataRow hands back the new key in iExtId.
                                If cExt.AddDataRow(objData, iExtId) = False Then
                                    DisplayMessage("Error Adding External", MsgBoxStyle.OkOnly, "Add Range", True)
                                End If

                                For i = 0 To iCol - 1
                                    objData(i) = Nothing
                                Next
                                objData = New Object() {}
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region
#Region "Button Events"
    ''' <summary>
    ''' OK validates, saves, tells listeners the range number and closes with DialogResult OK.
    ''' Because AddRange catches its own errors, the event and the close still happen after a failed
    ''' save, and Finally resets the cursor in every case.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Try
            If IsRangeNumber() = False Then Exit Sub

            Me.Cursor = Cursors.WaitCursor

            AddRange()
            ' The event carries the range number from the box, not the RangeId.
            RaiseEvent RangeDataChanged(ConvertToInteger(Me.txtNumber.Text))

            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            DisplayException(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Next saves the current range, switches to edit mode and moves one row forward in g_Range's
    ''' table. At the last row it stays put and reloads that row, so the saved values are shown
    ''' back.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim lRows As Long

        Try
            If IsRangeNumber() = False Then Exit Sub
            Me.Cursor = Cursors.WaitCursor

            AddRange()
            If m_forEdit = False Then
                RaiseEvent RangeDataChanged(ConvertToInteger(Me.txtNumber.Text))
            End If

            ' Once saved, the range exists, so browsing continues in edit mode even when the
            ' dialog began as an add.
            m_forEdit = True
            Me.Text = "Edit Range"

            g_Range.GetRowCount(lRows)
            ' With 5 rows the positions run from 0 to 4, so from position 4 there is no move.
            If m_Position < CInt(lRows) - 1 Then
                m_Position = m_Position + 1
                AllowBrowse(m_Position)
                GetRangeData()
                RaiseEvent RangeDataChanged(ConvertToInteger(Me.txtNumber.Text))
                EnableButtons()
            Else
                AllowBrowse(m_Position)
                GetRangeData()
                Me.Cursor = Cursors.Default
            End If

        Catch ex As Exception
            DisplayException(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try


    End Sub

    ''' <summary>
    ''' Previous mirrors Next, moving back one row and stopping at position 0.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            If IsRangeNumber() = False Then Exit Sub
            Me.Cursor = Cursors.WaitCursor

            AddRange()
            If m_forEdit = False Then
                RaiseEvent RangeDataChanged(ConvertToInteger(Me.txtNumber.Text))
            End If

            m_forEdit = True
            Me.Text = "Edit Range"
            If m_Position > 0 Then
                m_Position = m_Position - 1
                AllowBrowse(m_Position)
                GetRangeData()
                RaiseEvent RangeDataChanged(ConvertToInteger(Me.txtNumber.Text))
                EnableButtons()
            Else
                AllowBrowse(m_Position)
                GetRangeData()
                Me.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            DisplayException(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Works out which browse directions position p allows: a single row allows neither, the first
    ''' row only forward, the last row only back, and any other row both. For example, 3 rows at p =
    ''' 1 allow both.
    ''' </summary>
    Private Sub AllowBrowse(ByVal p As Integer)

        Dim iCount As Long

        g_Range.GetRowCount(iCount)
        ' This test must come first because a single row is both the first and the last.
        If p = CInt(iCount) - 1 And p = 0 Then
            SetBrowseButtons(False, False)
        ElseIf p = 0 Then
            SetBrowseButtons(False, True)
        ElseIf p = CInt(iCount) - 1 Then
            SetBrowseButtons(True, False)
        Else
            SetBrowseButtons(True, True)
        End If

    End Sub
    Private Sub SetBrowseButtons(ByVal f1 As Boolean, ByVal f2 As Boolean)

    End Sub

    ''' <summary>
    ''' New saves the current range, then prepares a blank append: the number becomes one past the
    ''' pin's highest RangeNumber, and the RangeId box is cleared for the new row.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim NumRanges As Double
        Dim iIndex As Integer
        Dim sql As String

        Try
            If IsRangeNumber() = False Then Exit Sub

            AddRange()
            If m_forEdit = False Then
                RaiseEvent RangeDataChanged(ConvertToInteger(Me.txtNumber.Text))
            End If

            m_forEdit = False
            Me.Text = "Add New Range"

            'recalculate Range number
            sql = "SELECT MAX(RangeNumber) FROM Ranges WHERE PinId = " & g_Pin.GetId()
            g_Range.GetScalar(sql, NumRanges)
            ' If NumRanges stays 0, the box shows 1.
            iIndex = CInt(NumRanges)

            txtNumber.Text = ConvertToString(iIndex + 1)
            Me.txtRangeId.Text = ""

            ' SetRangeDefaults is passed iIndex, the current maximum; for example, it gets 3 while
            ' the box shows 4.
            SetRangeDefaults(iIndex, False)
            EnableButtons()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnDeleteSig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteSig.Click

    End Sub

    ''' <summary>
    ''' Delete asks for confirmation and removes the current row of g_Range. When no rows remain, it
    ''' raises -1 and closes; otherwise it reloads a row at a valid position.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim lRows As Long

        Try
            Me.Cursor = Cursors.WaitCursor

            Dim strDelete As String = "The selected Range and all of its data will be deleted. Are you sure?"
            If DisplayMessage(strDelete, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Delete Range") = MsgBoxResult.Yes Then
                g_Range.DeleteDataRow(g_Range.GetId)

                g_Range.GetRowCount(lRows)
                If lRows = 0 Then
                    RaiseEvent RangeDataChanged(-1)
                    Me.Close()
                Else
                    g_Range.GetRowCount(lRows)
                    ' With 3 rows at position 2, deleting leaves 2 rows, so the position falls
                    ' back to 1.
                    If m_Position > CInt(lRows) - 1 Then m_Position = m_Position - 1
                    AllowBrowse(m_Position)
                    GetRangeData()
                    RaiseEvent RangeDataChanged(ConvertToInteger(Me.txtNumber.Text))
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


#End Region
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' Opens the help file in the startup folder at a fixed topic id.
            Help.ShowHelp(Me, Application.StartupPath & "/" & g_HelpFile, HelpNavigator.TopicId, "2222")
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the voltage list for the chosen resistance. For the four named resistances it locks
    ''' frequency to "200"; any other resistance gets the tester's full frequency list. Old
    ''' selections are kept by index when the new list is long enough; otherwise the first item is
    ''' selected.
    ''' </summary>
    Private Sub cboResistance_SelectedIndexChanged(sender As Object, e As EventArgs)
        Try
            Dim sScanDefault() As String
            Dim iIndex As Integer, iOldIndex As Integer

            sScanDefault = Split(g_Defaults.GetHardwareDefaults(), vbTab)

            iOldIndex = cboVoltage.SelectedIndex

            ' On the m_Tracker2800 path nothing is rebuilt, and the lists filled in Load stay as
            ' they are.
            If m_Tracker2800 Then Exit Sub

            ' While frequency shows "200" at index 0, index 18 is remembered instead of 0. It is
            ' applied only if the rebuilt list has at least 19 items; otherwise the first item is
            ' chosen.
            If cboFrequency.Text = "200" And cboFrequency.SelectedIndex = 0 Then
                iIndex = 18
            Else
                iIndex = cboFrequency.SelectedIndex
            End If
            cboVoltage.Items.Clear()
            ' Resistance_Voltages gives a tab-separated voltage string for the resistance text.
            ' Replacing the items drops the selection, so it is restored by index below.
            cboVoltage.Items.AddRange(Split(ConvertToString(Resistance_Voltages(cboResistance.Text)), vbTab))
            ' For example, old index 5 is kept when the new list has 6 or more items; with only 4
            ' items the first voltage is selected.
            If cboVoltage.Items.Count - 1 >= iOldIndex Then
                cboVoltage.SelectedIndex = iOldIndex
            Else
                cboVoltage.Text = ""
                cboVoltage.SelectedIndex = 0
            End If

            If cboResistance.Text = "Low" Or _
                cboResistance.Text = "Med1" Or _
                cboResistance.Text = "Med2" Or _
                cboResistance.Text = "High" Then
                cboFrequency.Items.Clear()
                cboFrequency.Items.Add("200")
                cboFrequency.SelectedIndex = 0
            Else
                cboFrequency.Items.Clear()
                Select Case g_SoftwareTester
                    Case SoftwareTester.Normal
                        If ConvertToBoolean(sScanDefault(30)) Then
                            cboFrequency.Items.AddRange(Frequency2800)
                        Else
                            cboFrequency.Items.AddRange(Frequency)
                        End If
                    Case SoftwareTester.Tracker2800
                        cboFrequency.Items.AddRange(Frequency2800)
                End Select

                If cboFrequency.Items.Count - 1 >= iIndex Then
                    cboFrequency.SelectedIndex = iIndex
                Else
                    cboFrequency.Text = ""
                    cboFrequency.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#Region "Two Headed"

#End Region
    ''' <summary>
    ''' Each tester change reruns SetupExternal so the external settings match the selected system.
    ''' </summary>
    Private Sub cboTester_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTester.SelectedIndexChanged
        SetupExternal()
    End Sub


End Class
