Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gathers the pin name, range name, tolerance, area, deviation and difference counts for the
    ''' current view and opens FormSigAssist modally. Tabs 3 to 5 take them from the database or the
    ''' combo boxes and the in-memory signatures; other tabs take them from the selected signature
    ''' box's tables. Statistics rows are built only as detached rows of a local eleven-column
    ''' table.
    ''' </summary>
    Private Sub ShowSigAssist(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim SigDataTable As New DataTable("SigAssist")
        Dim DataCol As DataColumn
        Dim dblAvg As Double
        Dim dblPeak As Double
        Dim dblArea As Double
        Dim dblSlope As Double
        Dim dblYIntercept As Double
        Dim lseries As Short
        Dim latt As Short
        Dim dr As DataRow
        Dim drstored As DataRow
        Dim drpreview As DataRow
        Dim sigfrmAssist As FormSigAssist
        Dim nTrackerSig As Integer
        Dim nStoredSig As Integer

        ' Tolerance receives the first count from CompareSignature and Diffs the second; all four
        ' strings stay empty unless a branch sets them, and each branch first resets them to "0".
        Dim Tolerance As String
        Dim AreaValue As String
        Dim dev As String
        Dim Diffs As String

        Dim PinName As String = ""
        Dim RangeName As String = ""
        Dim tol As String = ""

        Dim sigArray() As Byte
        Dim temparray() As Byte
        Dim temparray2() As Byte
        ' Eleven slots, one per column below: label, time, resistance, slope, peak, average,
        ' y-intercept, area, voltage, latt, lseries, stored in the order of the columns from
        ' SerialNumber to VPeak.
        Dim intarray(10) As Object

        AreaValue = ""
        dev = ""
        Diffs = ""
        Tolerance = ""

        ReDim sigArray(199)
        ' Each signature is split into two 100-byte halves because CalcSigValues takes them as
        ' separate arrays.
        ReDim temparray(99)
        ReDim temparray2(99)

        dr = Nothing
        drstored = Nothing
        drpreview = Nothing


        Try

            Dim nSig As Boolean
            nSig = False

            'Build datatable
            DataCol = New DataColumn("SerialNumber", System.Type.GetType("System.Object"))
            ' Every column is typed Object so ItemArray can mix strings, dates, doubles and
            ' shorts; the table only serves NewRow and never gets rows added.
            SigDataTable.Columns.Add(DataCol)

            DataCol = Nothing
            DataCol = New DataColumn("ScanDateTime", System.Type.GetType("System.Object"))
            SigDataTable.Columns.Add(DataCol)

            DataCol = Nothing
            DataCol = New DataColumn("Resistance", System.Type.GetType("System.Object"))
            SigDataTable.Columns.Add(DataCol)

            DataCol = Nothing
            DataCol = New DataColumn("Resistance_1", System.Type.GetType("System.Object"))
            SigDataTable.Columns.Add(DataCol)

            DataCol = Nothing
            DataCol = New DataColumn("Capacitance", System.Type.GetType("System.Object"))
            SigDataTable.Columns.Add(DataCol)

            DataCol = Nothing
            DataCol = New DataColumn("Power", System.Type.GetType("System.Object"))
            SigDataTable.Columns.Add(DataCol)

            DataCol = Nothing
            DataCol = New DataColumn("ForwardBreakdown", System.Type.GetType("System.Object"))
            SigDataTable.Columns.Add(DataCol)

            DataCol = Nothing
            DataCol = New DataColumn("ReverseBreakDown", System.Type.GetType("System.Object"))
            SigDataTable.Columns.Add(DataCol)

            DataCol = Nothing
            DataCol = New DataColumn("Voltage", System.Type.GetType("System.Object"))
            SigDataTable.Columns.Add(DataCol)

            DataCol = Nothing
            DataCol = New DataColumn("HPeak", System.Type.GetType("System.Object"))
            SigDataTable.Columns.Add(DataCol)

            DataCol = Nothing
            DataCol = New DataColumn("VPeak", System.Type.GetType("System.Object"))
            SigDataTable.Columns.Add(DataCol)

            DataCol = Nothing

            Dim j As Integer

            Dim pindr As DataRow
            Dim rangedr As DataRow
            ' Tabs 3, 4 and 5 use live, stored or preview data; every other tab uses the signature
            ' box the user selected.
            If (TabControl.SelectedIndex = peTabIndex.TabTracker Or TabControl.SelectedIndex = peTabIndex.TabScanner Or TabControl.SelectedIndex = peTabIndex.TabPreview) Then
                'RangeMode / multi-sig assist --- start
                If TabControl.SelectedIndex = peTabIndex.TabPreview Then
                    ' Tab 5 reads the selected pin and its range number 1 from the database
                    ' instead of the combo boxes.
                    Dim Pin As DataTable
                    Dim Range As DataTable
                    Dim strCommand As String

                    ' Without both the pin and the range objects no dialog is shown.
                    If (g_Pin Is Nothing Or g_Range Is Nothing) Then
                        Exit Sub
                    End If

                    strCommand = "SELECT PinId, Name FROM Pins WHERE CompNetId = " & g_Component.GetId() & " AND PinId = " & g_Pin.GetId()

                    Pin = New DataTable

                    g_Pin.ExecuteQuery(strCommand, Pin)

                    ' Only a single matching pin row continues; otherwise the dialog still opens
                    ' with empty pin, range and tolerance and no statistics row.
                    If (Pin.Rows.Count = 1) Then
                        pindr = Pin.Rows(0)

                        ' Only range number 1 of the pin is used for the voltage, resistance,
                        ' frequency and tolerance.
                        strCommand = "SELECT Voltage, Resistance, Frequency, Tolerance FROM Ranges WHERE PinId = " & ConvertToString(pindr.Item("PinId")) & " AND RangeNumber = 1"
                        Range = New DataTable

                        g_Range.ExecuteQuery(strCommand, Range)

                        If (Range.Rows.Count = 1) Then
                            rangedr = Range.Rows(0)

                            PinName = ConvertToString(pindr.Item("Name"))

                            RangeName = g_RangeCreateName(ConvertToString(rangedr.Item("Voltage")), ConvertToString(rangedr.Item("Resistance")), ConvertToString(rangedr.Item("Frequency")))

                            tol = ConvertToString(rangedr.Item("Tolerance"))

                            AreaValue = "0"
                            dev = "0"
                            Diffs = "0"
                            Tolerance = "0"

                            If Not (m_PreviewSigData Is Nothing) Then

                                ' Bytes 0-99 fill the first array and bytes 100-199 the second, so
                                ' the source must hold at least 200 bytes.
                                For j = 0 To 99
                                    temparray(j) = m_PreviewSigData(j)
                                    temparray2(j) = m_PreviewSigData(j + 100)
                                Next

                                ' The range's voltage, resistance and frequency strings are turned
                                ' into numbers; average, slope, peak, y-intercept, area, latt and
                                ' lseries come back through the by-reference arguments.
                                SigAssist.CalcSigValues(temparray, temparray2, StringToDouble(ConvertToString(rangedr.Item("Voltage"))), g_ResistanceValue(ConvertToString(rangedr.Item("Resistance"))), g_FrequencyValue(ConvertToString(rangedr.Item("Frequency"))), dblAvg, dblSlope, dblPeak, dblYIntercept, dblArea, latt, lseries)

                                ' The label in slot 0 lets the dialog tell preview, hardware and
                                ' stored rows apart, because SerialNumber carries it.
                                intarray(0) = "Preview"
                                intarray(1) = Now()
                                intarray(2) = rangedr.Item("Resistance")
                                intarray(3) = dblSlope
                                intarray(4) = dblPeak
                                intarray(5) = dblAvg
                                intarray(6) = dblYIntercept
                                intarray(7) = dblArea
                                intarray(8) = rangedr.Item("Voltage")
                                intarray(9) = latt
                                intarray(10) = lseries

                                ' The row is created but not added to SigDataTable; it only
                                ' carries the values to FormSigAssist.
                                drpreview = SigDataTable.NewRow()
                                drpreview.ItemArray = intarray


                            End If

                        End If
                    End If

                    Pin.Clear()
                    Pin.Dispose()
                    Pin = Nothing
                Else

                    ' Tabs 3 and 4 take pin, range and tolerance from the current combo box
                    ' selections.
                    PinName = cboTestRelay.Text
                    RangeName = g_RangeCreateName(cboVoltage.Text, cboResistance.Text, cboFrequency.Text)
                    tol = cboTolerance.Text

                    AreaValue = "0"
                    dev = "0"
                    Diffs = "0"
                    Tolerance = "0"

                    If Not (m_TrackerSigData Is Nothing) Then

                        For j = 0 To 99
                            temparray(j) = m_TrackerSigData(j)
                            temparray2(j) = m_TrackerSigData(j + 100)
                        Next

                        ' Val reads the leading number of the voltage text and returns 0 if there
                        ' is none.
                        SigAssist.CalcSigValues(temparray, temparray2, Val(cboVoltage.Text), g_ResistanceValue(cboResistance.Text), g_FrequencyValue(cboFrequency.Text), dblAvg, dblSlope, dblPeak, dblYIntercept, dblArea, latt, lseries)

                        intarray(0) = "Hardware"
                        intarray(1) = Now()
                        intarray(2) = cboResistance.Text
                        intarray(3) = dblSlope
                        intarray(4) = dblPeak
                        intarray(5) = dblAvg
                        intarray(6) = dblYIntercept
                        intarray(7) = dblArea
                        intarray(8) = cboVoltage.Text
                        intarray(9) = latt
                        intarray(10) = lseries

                        drpreview = SigDataTable.NewRow()
                        drpreview.ItemArray = intarray

                    End If

                    ' The stored signature gets its own row, computed with the same combo box
                    ' settings as the live one so the two rows can be compared directly.
                    If Not (m_StoredTrackerSigData Is Nothing) Then
                        Dim m As Integer

                        For m = 0 To 99

                            temparray(m) = m_StoredTrackerSigData(m)
                            temparray2(m) = m_StoredTrackerSigData(m + 100)
                        Next

                        SigAssist.CalcSigValues(temparray, temparray2, Val(cboVoltage.Text), g_ResistanceValue(cboResistance.Text), g_FrequencyValue(cboFrequency.Text), dblAvg, dblSlope, dblPeak, dblYIntercept, dblArea, latt, lseries)

                        intarray(0) = "Stored"
                        intarray(1) = Now()
                        intarray(2) = cboResistance.Text
                        intarray(3) = dblSlope
                        intarray(4) = dblPeak
                        intarray(5) = dblAvg
                        intarray(6) = dblYIntercept
                        intarray(7) = dblArea
                        intarray(8) = cboVoltage.Text
                        intarray(9) = latt
                        intarray(10) = lseries

                        drstored = SigDataTable.NewRow()
                        drstored.ItemArray = intarray

                        ' The comparison uses the full 200-byte arrays at the integer tolerance
                        ' from cboTolerance; the second count becomes Diffs and the first becomes
                        ' Tolerance.
                        CompareSignature(m_TrackerSigData, m_StoredTrackerSigData, ConvertToInteger(cboTolerance.Text), nTrackerSig, nStoredSig)

                        Diffs = ConvertToString(nStoredSig)
                        Tolerance = ConvertToString(nTrackerSig)

                    End If

                End If

                ' No signature tables go to the dialog here; the live or preview row goes in the
                ' live row's place and the stored row beside it.
                sigfrmAssist = New FormSigAssist(PinName, RangeName, tol, AreaValue, dev, Diffs, Tolerance, Nothing, drpreview, drstored, Nothing, Me.TabControl.SelectedIndex)
                ShowModalDialog(sigfrmAssist, False)
                sigfrmAssist.Dispose()

                'RangeMode / multi-sig assist --- end
            ElseIf (Not (m_CurrentSig Is Nothing)) Then
                ' The box path needs a selected box whose index is known; an index of -1 ends
                ' without a dialog.
                Dim ind As Integer
                ind = GetSignatureBoxIndex(m_CurrentSig)
                If (ind = -1) Then
                    Exit Sub
                End If

                Dim ss As StructSig
                ss = New StructSig
                ' Only tabs 0 and 2 load a stored signature entry into ss.
                Select Case Me.TabControl.SelectedIndex
                    Case 0
                        If (m_Signatures Is Nothing) Then
                            Exit Sub
                        End If
                        ss = m_Signatures(ind)
                    Case 2
                        If (m_SigsTS Is Nothing) Then
                            Exit Sub
                        End If
                        ss = m_SigsTS(ind)
                End Select

                ' A missing or empty signature table ends the call silently.
                If (ss.dtSigData Is Nothing) Then
                    Exit Sub
                Else
                    If (ss.dtSigData.Rows.Count <= 0) Then
                        Exit Sub
                    End If
                End If

                ' Only the first row of dtSigData supplies the name, deviation, range, area and
                ' tolerance.
                PinName = RTrim(ConvertToString(ss.dtSigData.Rows(0).Item("Name")))

                dev = ConvertToString(ss.dtSigData.Rows(0).Item("Deviation"))

                'use the actual range rather than one of the ranges tied to the pin.
                If (ss.dtSigData.Rows(0).Item("Voltage") Is System.DBNull.Value Or ss.dtSigData.Rows(0).Item("Resistance") Is System.DBNull.Value Or ss.dtSigData.Rows(0).Item("Frequency") Is System.DBNull.Value) Then
                    ' If any one of voltage, resistance or frequency is null, the range name is
                    ' left empty rather than built from part of the data.
                    RangeName = ""
                Else
                    RangeName = g_RangeCreateName(ConvertToString(ss.dtSigData.Rows(0).Item("Voltage")), ConvertToString(ss.dtSigData.Rows(0).Item("Resistance")), ConvertToString(ss.dtSigData.Rows(0).Item("Frequency")))
                End If

                ' The area is passed through ConvertToDouble and DoubleToString so the dialog gets
                ' it in the same number format as other doubles.
                AreaValue = DoubleToString(ConvertToDouble(ss.dtSigData.Rows(0).Item("Area")))

                tol = ConvertToString(ss.dtSigData.Rows(0).Item("Tolerance"))

                ' Differences are counted only when a hardware signature was captured and
                ' comparison data exists; otherwise both counts are "0".
                If ((ss.HardwareSet = False) Or (ss.dtCompareSigData Is Nothing)) Then
                    Diffs = "0"
                    Tolerance = "0"
                Else
                    ' No compare rows gives zero counts, one row gives a plain comparison, and two
                    ' or more give a merged comparison using only rows 0 and 1.
                    If (ss.dtCompareSigData.Rows.Count < 1) Then
                        Diffs = "0"
                        Tolerance = "0"
                    ElseIf (ss.dtCompareSigData.Rows.Count = 1) Then
                        ' The reference bytes come from the compare row's Horizontal column, and
                        ' the tolerance comes from the stored signature's row rather than from
                        ' cboTolerance.
                        CompareSignature(ss.HardwareSig, ConvertToByteArray(ss.dtCompareSigData.Rows(0).Item("Horizontal")), ConvertToInteger(ss.dtSigData.Rows(0).Item("Tolerance")), nTrackerSig, nStoredSig)
                        Diffs = ConvertToString(nStoredSig)
                        Tolerance = ConvertToString(nTrackerSig)
                    Else
                        ' The row flagged SigMin is always passed first: if row 0 has SigMin it
                        ' goes (row 0, row 1), otherwise (row 1, row 0).
                        If ConvertToBoolean(ss.dtCompareSigData.Rows(0).Item("SigMin")) Then
                            CompareMergeSiganture(ss.HardwareSig, ConvertToByteArray(ss.dtCompareSigData.Rows(0).Item("Horizontal")), ConvertToByteArray(ss.dtCompareSigData.Rows(1).Item("Horizontal")), ConvertToInteger(ss.dtSigData.Rows(0).Item("Tolerance")), nTrackerSig, nStoredSig)
                            Diffs = ConvertToString(nStoredSig)
                            Tolerance = ConvertToString(nTrackerSig)
                        Else
                            CompareMergeSiganture(ss.HardwareSig, ConvertToByteArray(ss.dtCompareSigData.Rows(1).Item("Horizontal")), ConvertToByteArray(ss.dtCompareSigData.Rows(0).Item("Horizontal")), ConvertToInteger(ss.dtSigData.Rows(0).Item("Tolerance")), nTrackerSig, nStoredSig)
                            Diffs = ConvertToString(nStoredSig)
                            Tolerance = ConvertToString(nTrackerSig)
                        End If
                    End If
                End If

                ' Statistics for the hardware signature need HardwareSet, because HardwareSig
                ' holds the 200 bytes split below.
                If (ss.HardwareSet = True) Then

                    For j = 0 To 99
                        temparray(j) = ss.HardwareSig(j)
                        temparray2(j) = ss.HardwareSig(j + 100)
                    Next

                    ' When any of the three combo boxes is blank, CalcSigValues is skipped and dr
                    ' stays Nothing, even though the values passed below come from the stored row.
                    If (cboVoltage.Text = "" Or cboResistance.Text = "" Or cboFrequency.Text = "") Then
                    Else
                        SigAssist.CalcSigValues(temparray, temparray2, StringToDouble(ConvertToString(ss.dtSigData.Rows(0).Item("Voltage"))), g_ResistanceValue(ConvertToString(ss.dtSigData.Rows(0).Item("Resistance"))), g_FrequencyValue(ConvertToString(ss.dtSigData.Rows(0).Item("Frequency"))), dblAvg, dblSlope, dblPeak, dblYIntercept, dblArea, latt, lseries)

                        intarray(0) = "Hardware"
                        intarray(1) = Now()
                        ' Unlike the tab 3/4 rows, this resistance is the numeric value from
                        ' g_ResistanceValue, not the resistance text.
                        intarray(2) = g_ResistanceValue(ConvertToString(ss.dtSigData.Rows(0).Item("Resistance")))
                        intarray(3) = dblSlope
                        intarray(4) = dblPeak
                        intarray(5) = dblAvg
                        intarray(6) = dblYIntercept
                        intarray(7) = dblArea
                        intarray(8) = ss.dtSigData.Rows(0).Item("Voltage")
                        intarray(9) = latt
                        intarray(10) = lseries

                        dr = SigDataTable.NewRow()
                        dr.ItemArray = intarray
                    End If

                End If

                ' This dialog receives both signature tables and the hardware row, but no stored
                ' row.
                sigfrmAssist = New FormSigAssist(PinName,
                                                 RangeName,
                                                 tol,
                                                 AreaValue,
                                                 dev,
                                                 Diffs,
                                                 Tolerance,
                                                 ss.dtSigData,
                                                 dr,
                                                 Nothing,
                                                 ss.dtCompareSigData,
                                                 TabControl.SelectedIndex)

                ShowModalDialog(sigfrmAssist, False)

                ' The dialog is disposed after the modal call returns.
                sigfrmAssist.Dispose()

                ' The template table is emptied and disposed only on this branch.
                SigDataTable.Columns.Clear()
                SigDataTable.Clear()
                SigDataTable.Dispose()

            End If

        Catch ex As Exception

            ' Any error is shown to the user and no dialog opens.
            DisplayException(ex)

        End Try


    End Sub

    ''' <summary>
    ''' Resets real-time mode and checks one radio button according to the string in
    ''' g_OptGeneral(19); each match exits at once, and any value other than "1" to "5" falls
    ''' through to radio1.
    ''' </summary>
    Public Sub InitSignature()

        Try
            Me.m_SigRealtime = False

            Dim strOpt As String
            strOpt = g_OptGeneral(19)
            If (strOpt = "1") Then Me.radio1.Checked = True : Exit Sub
            If (strOpt = "2") Then Me.radio2.Checked = True : Exit Sub
            If (strOpt = "3") Then Me.radio3.Checked = True : Exit Sub
            If (strOpt = "4") Then Me.radio4.Checked = True : Exit Sub
            If (strOpt = "5") Then Me.radio5.Checked = True : Exit Sub
            Me.radio1.Checked = True
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    'Build the list of scans for the selected sequence and component
    Public Function BuildScanList() As Boolean

        ' Static, so the table bound to lstScans survives between calls; it is disposed only when
        ' the next build replaces it.
        Static dtScans As DataTable = Nothing

        Try

            ' The handler is detached so that unbinding, clearing and selecting index 0 do not
            ' fire lstScans_SelectedIndexChanged; it is attached again only when scans were found,
            ' so an empty list leaves it detached.
            RemoveHandler lstScans.SelectedIndexChanged, AddressOf lstScans_SelectedIndexChanged

            Dim bResult As Boolean

            ' The data source is released before Items.Clear, because a ListBox's Items cannot be
            ' changed while it is data-bound.
            If lstScans.DataSource IsNot Nothing Then
                lstScans.DataSource = Nothing
            End If

            lstScans.Items.Clear()

            ' Without a valid component the list stays empty and False is returned; the buttons
            ' keep whatever state they had.
            If (g_Component Is Nothing OrElse g_Component.GetId Is Nothing OrElse g_Component.GetId = "0") Then
                BuildScanList = False
                Exit Function
            End If

            Dim strCommand As String
            Dim OrderBy As String
            ' OrderBy is actually the SQL fragment that joins parts with " | ", giving names such
            ' as "*A1 | Stim | date": a leading '*' for compared scans, and a space when Compare
            ' is 0 or the stimulus is null.
            OrderBy = " + ' | ' + "
            strCommand = "SELECT IIF(ComponentScans.Compare=0,' ','*') + RTRIM(ComponentScans.SerialNumber)" &
            OrderBy & "IIF(SequenceStimuli.StimulusName IS NULL, ' ', SequenceStimuli.StimulusName)" &
            OrderBy & " CAST(ComponentScans.ScanDateTime as nvarchar(30)) AS [ScanName], ComponentScans.CompScanId" &
            " FROM ComponentScans LEFT OUTER JOIN SequenceStimuli ON SequenceStimuli.StimulusId = ComponentScans.StimulusId WHERE ComponentScans.CompNetId = " & g_Component.GetId

            Dim ListBy As String
            ' The ORDER BY text comes from g_Dorrovel; an empty string leaves the database's own
            ' order.
            ListBy = g_Dorrovel.GetComponentScansOrder()

            If ListBy <> "" Then strCommand &= " ORDER BY " & ListBy

            If dtScans IsNot Nothing Then
                dtScans.Clear()
                dtScans.Dispose()
                dtScans = Nothing
            End If

            dtScans = New DataTable

            g_Scan.ExecuteQuery(strCommand, dtScans)

            If (dtScans IsNot Nothing) Then
                If (dtScans.Rows.Count > 0) Then

                    lstScans.Enabled = True
                    ' Binding to DefaultView with ValueMember CompScanId makes SelectedValue the
                    ' scan id read by the other methods.
                    lstScans.DataSource = dtScans.DefaultView
                    lstScans.DisplayMember = "ScanName"
                    lstScans.ValueMember = "CompScanId"

                    lstScans.SelectedIndex = 0

                    EnableButtonsSig(True)

                    ' Removing the handler before adding it keeps it from being attached twice.
                    RemoveHandler lstScans.SelectedIndexChanged, AddressOf lstScans_SelectedIndexChanged
                    AddHandler lstScans.SelectedIndexChanged, AddressOf lstScans_SelectedIndexChanged

                    bResult = True


                Else
                    lstScans.Enabled = False
                    EnableButtonsSig(False)
                    bResult = False
                End If
            Else
                lstScans.Enabled = False
                EnableButtonsSig(False)
                bResult = False
            End If

            ' If an exception is caught, the function returns the default False and the handler
            ' stays detached.
            BuildScanList = bResult

        Catch ex As Exception
            DisplayException(ex)
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Turns the print and copy buttons and all five radio buttons on or off together, so they
    ''' always share one enabled state.
    ''' </summary>
    Private Sub EnableButtonsSig(ByVal Flag As Boolean)

        Try
            Me.btnPrint.Enabled = Flag
            Me.btnCopy.Enabled = Flag

            Me.radio1.Enabled = Flag
            Me.radio2.Enabled = Flag
            Me.radio3.Enabled = Flag
            Me.radio4.Enabled = Flag
            Me.radio5.Enabled = Flag

        Catch ex As Exception

            DisplayException(ex)

        End Try

    End Sub

    'Set the maximum value of the Horizontal ScrollBar for the selected scan
    Private Sub SetHBarMaximum()

        Try

            ' A selected scan and the signature object are both needed for the count query.
            If Me.lstScans.SelectedValue Is Nothing Then Exit Sub
            If ModGlobal.g_Signature Is Nothing Then Exit Sub

            Dim dt As DataTable
            Dim strCommand As String
            ' One row per distinct range number that has signatures in the scan, so Rows.Count is
            ' the number of ranges; the COUNT column itself is not read.
            strCommand = "SELECT COUNT(*), RangeNumber FROM Ranges INNER JOIN Signatures ON Signatures.RangeId = Ranges.RangeId WHERE Signatures.ScanId = " & ConvertToString(Me.lstScans.SelectedValue) & " GROUP BY Ranges.RangeNumber"

            dt = New DataTable

            g_Signature.ExecuteQuery(strCommand, dt)

            If (dt IsNot Nothing) Then
                If (m_RangeMode = False) Then
                    ' No ranges, or no columns, sets the bar to 0..0; the Minimum of 1 set below
                    ' then raises Maximum and Value to 1 as well.
                    If (dt.Rows.Count = 0 Or m_SigColumns < 1) Then

                        Me.HBar.Minimum = 0
                        Me.HBar.Value = 0
                        Me.HBar.Maximum = 0
                    Else
                        ' Value is pulled down to the new count before Maximum is set, so it is
                        ' never left past the end.
                        If (Me.HBar.Value > dt.Rows.Count) Then Me.HBar.Value = dt.Rows.Count
                        Me.HBar.Maximum = dt.Rows.Count

                    End If
                Else
                    ' The page count rounds up: 7 ranges with 3 columns gives 7 Mod 3 = 1, so
                    ' Int(7/3) + 1 = 3 pages, while 6 ranges gives exactly 2.
                    If (dt.Rows.Count Mod m_SigColumns > 0) Then
                        Me.HBar.Maximum = ConvertToInteger(Int(dt.Rows.Count / m_SigColumns) + 1)
                    Else
                        Me.HBar.Maximum = ConvertToInteger(Int(dt.Rows.Count / m_SigColumns))
                    End If
                    If (Me.HBar.Value > Me.HBar.Maximum) Then Me.HBar.Value = Me.HBar.Maximum

                End If

                Me.HBar.Minimum = 1

                dt.Clear()
                dt.Dispose()
                dt = Nothing

            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    'Main Signature Load routine
    Public Sub LoadSignature(ByVal bReset As Boolean)

        Try

            'If bReset = yes then call GetSigComponentData and exit sub.
            If (bReset = True) Then
                ' A reset only reloads the component data; the scroll bars and signature boxes are
                ' left as they are.
                GetSigComponentData(g_Sequence.GetId, g_Component.GetId, bReset)
                Exit Sub
            Else
                ' Nothing loads until a scan list is bound and a scan is selected.
                If (lstScans.DataSource Is Nothing) Then Exit Sub
                If (ConvertToString(lstScans.SelectedValue) = "") Then Exit Sub
            End If

            ' Each early exit below clears this message itself, because the clear after the Try
            ' block is skipped when Exit Sub leaves inside it.
            g_Dorrovel.SetStatusMessage("Calculating Number of Signatures...", False)


            Dim dt As DataTable
            Dim strCommand As String
            ' The same per-range count query as in SetHBarMaximum; its row count sets the
            ' horizontal page count.
            strCommand = "SELECT COUNT(*), RangeNumber FROM Ranges INNER JOIN Signatures ON Signatures.RangeId = Ranges.RangeId WHERE Signatures.ScanId = " & ConvertToString(Me.lstScans.SelectedValue) & " GROUP BY Ranges.RangeNumber"


            If (g_Signature Is Nothing) Then
                g_Dorrovel.SetStatusMessage("", False)
                Exit Sub
            End If

            dt = New DataTable

            g_Signature.ExecuteQuery(strCommand, dt)
            If dt.Rows.Count < 1 Then
                g_Dorrovel.SetStatusMessage("", False)
                Exit Sub
            End If

            If (g_Component Is Nothing) Then
                g_Dorrovel.SetStatusMessage("", False)
                Exit Sub
            End If

            'Set number of pins
            Dim dt1 As DataTable
            ' The component's pin count becomes m_NumberOfStoredSigs, which SetVScrollBar divides
            ' into vertical pages; the code reads Rows(0) assuming the component row exists.
            strCommand = "SELECT NumberOfPins FROM Components WHERE CompNetId = " & g_Component.GetId
            dt1 = New DataTable

            g_Component.ExecuteQuery(strCommand, dt1)
            m_NumberOfStoredSigs = ConvertToInteger(dt1.Rows(0).Item("NumberOfPins"))

            'set the vertical scroll bar to be in sync
            SetVScrollBar(1, 1)

            'set the horizontal scroll bar to be in sync
            If (m_RangeMode = False) Then
                ' The same page count as SetHBarMaximum, except that Value is always reset to the
                ' first range.
                Me.HBar.Maximum = dt.Rows.Count
            Else
                If (dt.Rows.Count Mod m_SigColumns > 0) Then
                    Me.HBar.Maximum = ConvertToInteger(Int(dt.Rows.Count / m_SigColumns) + 1)
                Else
                    Me.HBar.Maximum = ConvertToInteger(Int(dt.Rows.Count / m_SigColumns))
                End If

            End If
            Me.HBar.Minimum = 1
            Me.HBar.Value = Me.HBar.Minimum

            dt.Clear()
            dt.Dispose()
            dt = Nothing

            dt1.Clear()
            dt1.Dispose()
            dt1 = Nothing

            'Frees sigs also in the structure.
            ClearSignatureBox(panelSig, m_Signatures)
            ' The boxes are cleared and redrawn, and only then are the component data and
            ' signature data loaded, all after both scroll bars were reset.
            DrawSignatureBox(panelSig, m_Signatures)
            GetSigComponentData(g_Sequence.GetId, g_Component.GetId, bReset)
            SetSignatureData()

        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' Runs after normal completion and after a caught exception, so the status line never
        ' stays on the calculating message.
        g_Dorrovel.SetStatusMessage("", False)

    End Sub

    ''' <summary>
    ''' Recomputes VBar's range and moves its position: when PreSetting is greater than CurSetting
    ''' the old position is mapped to the new scale, otherwise the bar returns to its Minimum. nSig
    ''' keeps the position from before any change.
    ''' </summary>
    Private Sub SetVScrollBar(ByVal PreSetting As Integer, ByVal CurSetting As Integer)

        Dim nSig As Integer = Me.VBar.Value
        Dim lRowCount As Long
        Dim dr As DataRow = Nothing
        Dim dr2 As DataRow = Nothing
        Dim newval As Integer
        Dim nRem As Integer
        Dim nInt As Integer
        Dim nPinsInRange As Integer

        Try

            'Nothing to do if no sequences are open...
            If (g_Sequence Is Nothing) Then Exit Sub

            ' At least one sequence row and one component row are needed, or the bar is left
            ' untouched.
            g_Sequence.GetRowCount(lRowCount)

            If (lRowCount < 1) Then Exit Sub

            If (g_Component Is Nothing) Then Exit Sub

            g_Component.GetRowCount(lRowCount)

            If (lRowCount < 1) Then Exit Sub


            ' With no signatures per page the bar collapses to 0..0.
            If (m_SignaturesSig < 1) Then

                Me.VBar.Minimum = 0
                Me.VBar.Maximum = 0
                Me.VBar.Value = Me.VBar.Minimum
                Exit Sub

            End If

            If m_RangeMode = False Then

                ' Both formulas give the rounded-up page count: 10 pins with 4 per page gives
                ' Floor(9/4) + 1 = 3, and with 1 per page Floor(10/1) = 10.
                If m_SignaturesSig = 1 Then
                    Me.VBar.Maximum = ConvertToInteger(Math.Floor(m_NumberOfStoredSigs / m_SignaturesSig))
                Else
                    Me.VBar.Maximum = ConvertToInteger(Math.Floor((m_NumberOfStoredSigs - 1) / m_SignaturesSig) + 1)
                End If

                ' Minimum is 1 when there are pages, and 0 when there are no pins, so that Maximum
                ' 0 stays valid.
                If Me.VBar.Maximum > 0 Then
                    Me.VBar.Minimum = 1
                Else
                    Me.VBar.Minimum = 0
                End If


                If PreSetting > CurSetting Then
                    ' newval is 4 * nSig - 3, so position 2 maps to 5; it is applied only if it
                    ' fits within the bar, otherwise the position is kept. Only when PreSetting +
                    ' 1 exceeds Maximum does control fall through to the remainder mapping below.
                    If nSig = 1 Then
                        Me.VBar.Value = Me.VBar.Minimum
                        Exit Sub
                    End If
                    If (PreSetting + 1) <= Me.VBar.Maximum Then
                        newval = (nSig - 1) * 3 + nSig
                        If newval >= Me.VBar.Minimum And newval <= Me.VBar.Maximum Then Me.VBar.Value = newval
                        Exit Sub
                    End If
                Else
                    ' When PreSetting is not greater than CurSetting, the bar always restarts at
                    ' its first page.
                    Me.VBar.Value = Me.VBar.Minimum
                    Exit Sub
                End If

                If nSig < m_SignaturesSig Then
                    Me.VBar.Value = Me.VBar.Minimum
                    Exit Sub
                Else
                    ' A position that divides evenly maps to the quotient, e.g. 8 with 4 per page
                    ' gives 2; with a remainder the next page is used, and both are capped at
                    ' Maximum.
                    nRem = nSig Mod m_SignaturesSig
                    nInt = ConvertToInteger(ConvertToDouble(nSig) / ConvertToDouble(m_SignaturesSig))
                    If nRem = 0 Then
                        If nInt > Me.VBar.Maximum Then
                            Me.VBar.Value = Me.VBar.Maximum
                        ElseIf nInt >= Me.VBar.Minimum And nInt <= Me.VBar.Maximum Then
                            Me.VBar.Value = nInt
                        End If
                    Else
                        If (nInt + 1) > Me.VBar.Maximum Then
                            Me.VBar.Value = Me.VBar.Maximum
                        ElseIf ((nInt + 1) >= Me.VBar.Minimum And (nInt + 1) <= Me.VBar.Maximum) Then
                            Me.VBar.Value = nInt + 1
                        End If
                    End If
                End If

            Else

                ' In range mode the pin count comes from the current component row, and only when
                ' the sequence has a current row; otherwise it is 0.
                If (g_Component Is Nothing) Then Exit Sub
                g_Sequence.GetCurrentDataRow(dr2)
                If Not dr2 Is Nothing Then
                    g_Component.GetCurrentDataRow(dr)
                    If Not dr Is Nothing Then
                        nPinsInRange = ConvertToInteger(dr.Item("NumberOfPins"))
                    Else
                        nPinsInRange = 0
                    End If

                Else
                    nPinsInRange = 0
                End If

                ' The page count rounds up: 10 pins with 4 rows gives 10 Mod 4 = 2, so Int(2.5) +
                ' 1 = 3 pages.
                If (nPinsInRange Mod m_SigRows) > 0 Then
                    Me.VBar.Maximum = ConvertToInteger(Int(nPinsInRange / m_SigRows) + 1)
                Else
                    Me.VBar.Maximum = ConvertToInteger(Int(nPinsInRange / m_SigRows))
                End If

                If Me.VBar.Maximum > 0 Then
                    Me.VBar.Minimum = 1
                Else
                    Me.VBar.Minimum = 0
                End If

                ' In range mode a PreSetting greater than CurSetting jumps to the last page
                ' instead of mapping the position.
                If PreSetting > CurSetting Then
                    Me.VBar.Value = Me.VBar.Maximum
                Else
                    Me.VBar.Value = Me.VBar.Minimum
                    Exit Sub
                End If

            End If

        Catch ex As Exception

            ' Errors while setting the bar are shown to the user, and the bar keeps whatever
            ' values were already set.
            DisplayException(ex)

        End Try

    End Sub

End Class
