Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Steps the tracker through every entry of the active frequency table. At each step it reads a
    ''' 200-byte signature and scores how far its first 100 points lie from its second 100 points.
    ''' The frequency with the lowest score is written into cboFrequency.Text. Any failure to set
    ''' VRF or to query aborts the sweep and leaves the combo unchanged.
    ''' </summary>
    Private Sub AutoRangeFrequency()
        Dim strBlowerOnLoaded As String
        Dim arrBlowerOnLoaded() As String

        Dim SweepMin As Integer
        Dim I As Integer
        Dim J As Integer
        Dim sData1(199) As Byte
        Dim iFreq1 As Integer
        Dim iFreq2 As Integer
        Dim iMin1 As Integer
        Dim iMax1 As Integer
        Dim iMin2 As Integer
        Dim iMax2 As Integer
        Dim lMinSod1 As Long
        Dim lMinSod2 As Long
        Dim lMaxSod1 As Long
        Dim lMaxSod2 As Long
        Dim sBoardRange() As String

        ' The first tab-separated field of this registry value picks the scoring mode.
        strBlowerOnLoaded = ModRegistry.GetRegKey("AutoRange", "SOD", "", Nothing)
        arrBlowerOnLoaded = Split(strBlowerOnLoaded, vbTab)

        Try
            ' Field 30 of these tab-separated hardware defaults decides, for a Normal tester,
            ' whether the Frequency2800 table or the Frequency table is swept.
            sBoardRange = Split(g_Defaults.GetHardwareDefaults, vbTab)
            ' Returns without any message when there is no tracker. Because this check comes
            ' before the mode check, a bad registry value goes unreported in that case.
            If g_Tracker Is Nothing Then ' Tracker not initialized
                Exit Sub
            End If
            ' Validates the mode before any hardware is touched, so an unknown value never starts
            ' a sweep.
            Select Case arrBlowerOnLoaded(0)
                Case "SOD"
                Case "SODMIN"
                Case "SODMAX"
                Case "PEAK"
                Case Else
                    MsgBox("Invalid AutoRange Registry Setting", MsgBoxStyle.OkOnly, "Auto Range")
                    Exit Sub
            End Select

            ' Starting value above any possible score. 100 points times 255 is 25500, so the first
            ' frequency always becomes the first candidate.
            lMinSod1 = 99999
            lMinSod2 = 99999

            ' SweepMin holds the UBound of the chosen table, so the loop below visits every index
            ' from 0 to that bound inclusive.
            Select Case g_SoftwareTester
                Case SoftwareTester.Normal
                    If ConvertToBoolean(sBoardRange(30)) Then
                        SweepMin = UBound(Frequency2800)
                    Else
                        SweepMin = UBound(Frequency)
                    End If
                Case SoftwareTester.Tracker2800
                    SweepMin = UBound(Frequency2800)
            End Select
            ' J is an index into the same table that is later used to look up the winning
            ' frequency. The sweep and the final lookup must therefore choose the table the same
            ' way.
            For J = 0 To SweepMin
                Select Case g_SoftwareTester
                    Case SoftwareTester.Normal
                        If ConvertToBoolean(sBoardRange(30)) Then
                            If g_Tracker.SetVRF(cboVoltage.Text, cboResistance.Text, Frequency2800(J)) = TrackerClass.DorrovelTracker.TrackerError.NoError Then
                            Else
                                DisplayMessage("Cannot set voltage, resistance, and frequency on Tracker.", MsgBoxStyle.Critical, "Set VRF", True)
                                Exit Sub
                            End If
                        Else
                            If g_Tracker.SetVRF(cboVoltage.Text, cboResistance.Text, Frequency(J)) = TrackerClass.DorrovelTracker.TrackerError.NoError Then
                            Else
                                DisplayMessage("Cannot set voltage, resistance, and frequency on Tracker.", MsgBoxStyle.Critical, "Set VRF", True)
                                Exit Sub
                            End If
                        End If
                    Case SoftwareTester.Tracker2800
                        If g_Tracker.SetVRF(cboVoltage.Text, cboResistance.Text, Frequency2800(J)) = TrackerClass.DorrovelTracker.TrackerError.NoError Then
                        Else
                            DisplayMessage("Cannot set voltage, resistance, and frequency on Tracker.", MsgBoxStyle.Critical, "Set VRF", True)
                            Exit Sub
                        End If
                End Select
                ' Fills sData1 with 200 bytes. chkFilter.Checked is passed through as one of the
                ' query options.
                If g_Tracker.QuerySignature(sData1, True, True, True, chkFilter.Checked, True) = TrackerClass.DorrovelTracker.TrackerError.NoError Then
                Else
                    DisplayMessage("Cannot get signature data from Tracker. ", MsgBoxStyle.Critical, "Get Signature Data", True)
                    Exit Sub
                End If
                ' The bytes are converted before subtracting, so a difference such as 10 - 13
                ' gives 3 rather than failing as Byte arithmetic.
                Select Case arrBlowerOnLoaded(0)
                    Case "SOD"
                        lMaxSod1 = 0
                        For I = 0 To 99
                            lMaxSod1 += Math.Abs(ConvertToShort(sData1(I)) - ConvertToShort(sData1(I + 100)))
                        Next

                        ' The strict less-than means that when two frequencies tie, the earlier
                        ' index is kept.
                        If lMaxSod1 < lMinSod1 Then
                            lMinSod1 = lMaxSod1
                            iFreq1 = J
                        End If

                    ' Both of these modes score the first 50 point pairs and the last 50 point
                    ' pairs separately, each half keeping its own best score and index. Each half
                    ' can reach at most 50 times 255, which is 12750, still below the 99999 start.
                    Case "SODMAX", "SODMIN"
                        lMaxSod1 = 0
                        lMaxSod2 = 0
                        For I = 0 To 49
                            lMaxSod1 += Math.Abs(ConvertToShort(sData1(I)) - ConvertToShort(sData1(I + 100)))
                        Next
                        For I = 50 To 99
                            lMaxSod2 += Math.Abs(ConvertToShort(sData1(I)) - ConvertToShort(sData1(I + 100)))
                        Next

                        If lMaxSod1 < lMinSod1 Then
                            lMinSod1 = lMaxSod1
                            iFreq1 = J
                        End If
                        If lMaxSod2 < lMinSod2 Then
                            lMinSod2 = lMaxSod2
                            iFreq2 = J
                        End If

                    ' PEAK compares the extremes of the two 100-point halves instead of their
                    ' individual points.
                    Case "PEAK"
                        ' The maxima start at 0 and the minima at 256, so that any byte value
                        ' replaces both on the first comparison.
                        iMax1 = 0
                        iMin1 = 256
                        iMax2 = 0
                        iMin2 = 256

                        For I = 0 To 99
                            If ConvertToInteger(sData1(I)) > iMax1 Then
                                iMax1 = ConvertToInteger(sData1(I))
                            End If
                            If ConvertToInteger(sData1(I)) < iMin1 Then
                                iMin1 = ConvertToInteger(sData1(I))
                            End If
                            If ConvertToInteger(sData1(I + 100)) > iMax2 Then
                                iMax2 = ConvertToInteger(sData1(I + 100))
                            End If
                            If ConvertToInteger(sData1(I + 100)) < iMin2 Then
                                iMin2 = ConvertToInteger(sData1(I + 100))
                            End If
                        Next
                        ' Here lMinSod1 holds the score of the current step and lMinSod2 holds the
                        ' best score so far. For example, maxima 200 and 190 with minima 40 and 50
                        ' give 10 + 10 = 20.
                        lMinSod1 = Math.Abs(iMax1 - iMax2) + Math.Abs(iMin1 - iMin2)
                        If lMinSod1 < lMinSod2 Then
                            lMinSod2 = lMinSod1
                            iFreq1 = J
                        End If

                End Select
            Next J
            ' Maps the winning index back to the frequency text, using the same table-selection
            ' rule as the sweep.
            Select Case arrBlowerOnLoaded(0)
                Case "SOD"
                    Select Case g_SoftwareTester
                        Case SoftwareTester.Normal
                            If ConvertToBoolean(sBoardRange(30)) Then
                                cboFrequency.Text = Frequency2800(iFreq1)
                            Else
                                cboFrequency.Text = Frequency(iFreq1)
                            End If
                        Case SoftwareTester.Tracker2800
                            cboFrequency.Text = Frequency2800(iFreq1)
                    End Select
                Case "SODMIN"
                    ' Picks the smaller of the two half-winners' indexes. For example, iFreq1 = 3
                    ' and iFreq2 = 5 selects entry 3, and equal indexes select iFreq1.
                    If iFreq1 > iFreq2 Then
                        Select Case g_SoftwareTester
                            Case SoftwareTester.Normal
                                If ConvertToBoolean(sBoardRange(30)) Then
                                    cboFrequency.Text = Frequency2800(iFreq2)
                                Else
                                    cboFrequency.Text = Frequency(iFreq2)
                                End If
                            Case SoftwareTester.Tracker2800
                                cboFrequency.Text = Frequency2800(iFreq2)
                        End Select
                    Else
                        Select Case g_SoftwareTester
                            Case SoftwareTester.Normal
                                If ConvertToBoolean(sBoardRange(30)) Then
                                    cboFrequency.Text = Frequency2800(iFreq1)
                                Else
                                    cboFrequency.Text = Frequency(iFreq1)
                                End If
                            Case SoftwareTester.Tracker2800
                                cboFrequency.Text = Frequency2800(iFreq1)
                        End Select
                    End If
                ' Takes the larger of iFreq1 and iFreq2.
                Case "SODMAX"
                    If iFreq1 < iFreq2 Then
                        Select Case g_SoftwareTester
                            Case SoftwareTester.Normal
                                If ConvertToBoolean(sBoardRange(30)) Then
                                    cboFrequency.Text = Frequency2800(iFreq2)
                                Else
                                    cboFrequency.Text = Frequency(iFreq2)
                                End If
                            Case SoftwareTester.Tracker2800
                                cboFrequency.Text = Frequency2800(iFreq2)
                        End Select
                    Else
                        Select Case g_SoftwareTester
                            Case SoftwareTester.Normal
                                If ConvertToBoolean(sBoardRange(30)) Then
                                    cboFrequency.Text = Frequency2800(iFreq1)
                                Else
                                    cboFrequency.Text = Frequency(iFreq1)
                                End If
                            Case SoftwareTester.Tracker2800
                                cboFrequency.Text = Frequency2800(iFreq1)
                        End Select
                    End If
                Case "PEAK"
                    Select Case g_SoftwareTester
                        Case SoftwareTester.Normal
                            If ConvertToBoolean(sBoardRange(30)) Then
                                cboFrequency.Text = Frequency2800(iFreq1)
                            Else
                                cboFrequency.Text = Frequency(iFreq1)
                            End If
                        Case SoftwareTester.Tracker2800
                            cboFrequency.Text = Frequency2800(iFreq1)
                    End Select
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reapplies the stored range/pin display preference by calling the matching handler with no
    ''' sender. An empty option leaves the current mode unchanged. Any value that ConvertToBoolean
    ''' reads as true selects range mode, and everything else selects pin mode.
    ''' </summary>
    Public Sub UpdateRangeMode()

        Try
            If g_OptSignature(8) = "" Then Exit Sub
            If ConvertToBoolean(g_OptSignature(8)) Then
                SigRangeMode(Nothing, Nothing)
            Else
                SigPinMode(Nothing, Nothing)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The event-handler signatures below forward to parameterless overloads, so the same actions
    ''' can also be called from code.
    ''' </summary>
    Private Sub SigSyncPinRange(ByVal sender As Object, ByVal e As System.EventArgs)
        SigSyncPinRange()
    End Sub

    Private Sub SigTrackerTab(ByVal sender As Object, ByVal e As System.EventArgs)
        SetTrackerTab()
    End Sub

    ''' <summary>
    ''' Takes the signature selected on tab 0 or tab 2, switches to the tracker tab, and presets the
    ''' tracker's controls from that signature's first data row. Other tabs, and a missing box or
    ''' array, leave everything as it was.
    ''' </summary>
    Private Sub SetTrackerTab()

        Dim iBoxNum As Integer
        Dim rowData As StructSig

        Try
            ' The source array depends on the tab that is active before the switch. The second
            ' Select relies on that same index, so it must not be read after changing tabs.
            Select Case TabControl.SelectedIndex
                Case 0
                    iBoxNum = GetSignatureBoxIndex(m_CurrentSig)
                    If iBoxNum = -1 Then Exit Sub
                    If m_Signatures Is Nothing Then Exit Sub
                    rowData = m_Signatures(iBoxNum)
                Case 2
                    iBoxNum = GetSignatureBoxIndex(m_CurrentSig)
                    If iBoxNum = -1 Then Exit Sub
                    If m_SigsTS Is Nothing Then Exit Sub
                    rowData = m_SigsTS(iBoxNum)
            End Select
            Select Case TabControl.SelectedIndex
                Case 0, 2
                    TabControl.SelectedTab = tabTracker
                    TabControl.Update()
                    ' A "High" resistance ignores the stored settings and applies a fixed 100K /
                    ' 20 / 200 preset. FindString returns -1 when the text is not in the list,
                    ' which clears that combo's selection.
                    If ConvertToString(rowData.dtSigData.Rows(0).Item("Resistance")) = "High" Then
                        cboResistance.SelectedIndex = cboResistance.FindString("100K")
                        cboResistance.Update()
                        cboVoltage.SelectedIndex = cboVoltage.FindString("20")
                        cboVoltage.Update()
                        cboFrequency.SelectedIndex = cboFrequency.FindString("200")
                        cboFrequency.Update()
                        chkRealtime.CheckState = CheckState.Checked
                        chkRealtime.Update()
                    Else
                        ' Above 20, the 200K entry is selected before the stored voltage.
                        ' Otherwise 100K is selected first. Either way, the stored resistance,
                        ' frequency and realtime state are then applied.
                        If ConvertToDouble(rowData.dtSigData.Rows(0).Item("Voltage")) > 20 Then
                            cboResistance.SelectedIndex = cboResistance.FindString("200K")
                            cboResistance.Update()
                            cboVoltage.SelectedIndex = cboVoltage.FindString(ConvertToString(rowData.dtSigData.Rows(0).Item("Voltage")))
                            cboVoltage.Update()
                            ' The stored resistance replaces the preset chosen two steps earlier.
                            cboResistance.SelectedIndex = cboResistance.FindString(ConvertToString(rowData.dtSigData.Rows(0).Item("Resistance")))
                            cboResistance.Update()
                            cboFrequency.SelectedIndex = cboFrequency.FindString(ConvertToString(rowData.dtSigData.Rows(0).Item("Frequency")))
                            cboFrequency.Update()
                        Else
                            cboResistance.SelectedIndex = cboResistance.FindString("100K")
                            cboResistance.Update()
                            cboVoltage.SelectedIndex = cboVoltage.FindString(ConvertToString(rowData.dtSigData.Rows(0).Item("Voltage")))
                            cboVoltage.Update()
                            cboResistance.SelectedIndex = cboResistance.FindString(ConvertToString(rowData.dtSigData.Rows(0).Item("Resistance")))
                            cboResistance.Update()
                            cboFrequency.SelectedIndex = cboFrequency.FindString(ConvertToString(rowData.dtSigData.Rows(0).Item("Frequency")))
                            cboFrequency.Update()
                        End If
                        chkRealtime.CheckState = CheckState.Checked
                        chkRealtime.Update()
                    End If
                ' Tab 1 has no source array, so it takes no action here or in the other Sig*
                ' actions.
                Case 1
                Case Else
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the main tree's selection to the pin and range behind the selected signature, then
    ''' shows tree tab 3.
    ''' </summary>
    Private Sub SigSyncPinRange()
        Dim pinID As Long
        Dim rangeNum As Integer
        Dim rowData As StructSig
        Dim iBoxNum As Integer

        Try
            Select Case TabControl.SelectedIndex
                Case 0
                    iBoxNum = GetSignatureBoxIndex(m_CurrentSig)
                    If iBoxNum = -1 Then Exit Sub
                    If m_Signatures Is Nothing Then Exit Sub
                    rowData = m_Signatures(iBoxNum)
                    pinID = ConvertToLong(rowData.dtSigData.Rows(0).Item("PinId"))
                    rangeNum = ConvertToInteger(rowData.dtSigData.Rows(0).Item("RangeNumber"))
                    ' The pin is selected before the range number, because the range number is
                    ' applied after the pin selection.
                    g_Dorrovel.SelectPin(pinID)
                    g_Dorrovel.SelectRangeByNumber(rangeNum)
                    g_Dorrovel.SetTreeTab(3)
                Case 2
                    iBoxNum = GetSignatureBoxIndex(m_CurrentSig)
                    If iBoxNum = -1 Then Exit Sub
                    If m_SigsTS Is Nothing Then Exit Sub
                    ' On tab 2, the component/net must be selected before the pin. Otherwise a pin
                    ' from another component may not be reachable. m_TSUpdate is held False until
                    ' DoEvents has processed the selection.
                    m_TSUpdate = False
                    rowData = m_SigsTS(iBoxNum)
                    pinID = ConvertToLong(rowData.dtSigData.Rows(0).Item("PinId"))
                    rangeNum = ConvertToInteger(rowData.dtSigData.Rows(0).Item("RangeNumber"))
                    g_Dorrovel.SelectComponentNet(ConvertToString(m_TSCompNetId), True)
                    g_Dorrovel.SelectPin(pinID)
                    g_Dorrovel.SelectRangeByNumber(rangeNum)
                    g_Dorrovel.SetTreeTab(3)
                    g_Dorrovel.DoEvents(False)
                    m_TSUpdate = True
                Case 1
                Case Else
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub SigDisableRange(ByVal sender As Object, ByVal e As System.EventArgs)
        SigDisableRange()
    End Sub

    ''' <summary>
    ''' Works only on tab 2. It selects the signature's range in the main tree and then writes
    ''' Enable = False for that range.
    ''' </summary>
    Private Sub SigDisableRange()
        Dim strCriteria As String
        Dim iBoxNum As Integer
        Dim pinId As Long
        Dim rangeId As Long
        Dim rowData As StructSig
        Dim rangeNum As Integer

        Try
            Select Case TabControl.SelectedIndex
                Case 2
                    iBoxNum = GetSignatureBoxIndex(m_CurrentSig)
                    If iBoxNum = -1 Then Exit Sub
                    If m_SigsTS Is Nothing Then Exit Sub
                    m_TSUpdate = False
                    rowData = m_SigsTS(iBoxNum)
                    pinId = ConvertToLong(rowData.dtSigData.Rows(0).Item("PinId"))
                    rangeId = ConvertToLong(rowData.dtSigData.Rows(0).Item("RangeId"))
                    rangeNum = ConvertToInteger(rowData.dtSigData.Rows(0).Item("RangeNumber"))
                    g_Dorrovel.SelectComponentNet(ConvertToString(m_TSCompNetId), False)
                    g_Dorrovel.SelectPin(pinId)
                    g_Dorrovel.SelectRangeByNumber(rangeNum)
                    g_Dorrovel.SetTreeTab(3)
                    g_Dorrovel.DoEvents(False)
                    m_TSUpdate = True
                    ' The id comes from g_Range after the selection above, not from the RangeId
                    ' read from the row. The selection has to run first, or a different range
                    ' would be disabled.
                    strCriteria = "UPDATE Ranges SET Enable = False WHERE RangeId = " & g_Range.GetId
                    g_Signature.ExecuteNonQuery(strCriteria, False)
                    ' Refreshes tree grid 3 so that the disabled range shows its new state.
                    g_Dorrovel.TreeFormGridUpdate(3, False)
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub SigEditRange(ByVal sender As Object, ByVal e As System.EventArgs)
        SigEditRange()
    End Sub

    ''' <summary>
    ''' Selects the signature's pin and range, opens the range editor, and then rebuilds the view
    ''' the signature came from, so edited ranges are shown.
    ''' </summary>
    Private Sub SigEditRange()
        Dim pinID As Long
        Dim rangeNum As Integer
        Dim rowData As StructSig
        Dim iBoxNum As Integer

        Try
            Select Case TabControl.SelectedIndex
                Case 0
                    iBoxNum = GetSignatureBoxIndex(m_CurrentSig)
                    If iBoxNum = -1 Then Exit Sub
                    If m_Signatures Is Nothing Then Exit Sub
                    rowData = m_Signatures(iBoxNum)
                    pinID = ConvertToLong(rowData.dtSigData.Rows(0).Item("PinId"))
                    rangeNum = ConvertToInteger(rowData.dtSigData.Rows(0).Item("RangeNumber"))
                    g_Dorrovel.SelectPin(pinID)
                    g_Dorrovel.SelectRangeByNumber(rangeNum)
                    g_Dorrovel.SetTreeTab(3)
                    ' EditRange acts on the current tree selection, so it comes after
                    ' SelectRangeByNumber.
                    g_Dorrovel.EditRange()
                    ' Tab 0 reloads through BuildScanList.
                    BuildScanList()
                Case 2
                    iBoxNum = GetSignatureBoxIndex(m_CurrentSig)
                    If iBoxNum = -1 Then Exit Sub
                    If m_SigsTS Is Nothing Then Exit Sub
                    m_TSUpdate = False
                    rowData = m_SigsTS(iBoxNum)
                    pinID = ConvertToLong(rowData.dtSigData.Rows(0).Item("PinId"))
                    rangeNum = ConvertToInteger(rowData.dtSigData.Rows(0).Item("RangeNumber"))
                    g_Dorrovel.SelectComponentNet(ConvertToString(m_TSCompNetId), False)
                    g_Dorrovel.SelectPin(pinID)
                    g_Dorrovel.SelectRangeByNumber(rangeNum)
                    g_Dorrovel.SetTreeTab(3)
                    g_Dorrovel.DoEvents(False)
                    m_TSUpdate = True
                    g_Dorrovel.EditRange()
                    ' Tab 2 reloads the component it was showing, using the saved net and scan
                    ' ids.
                    TSChangeComponent(m_TSCompNetId, m_TSScanId)
                Case 1
                Case Else
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub SigEditPin(ByVal sender As Object, ByVal e As System.EventArgs)
        SigEditPin()
    End Sub

    ''' <summary>
    ''' Selects the signature's pin and range and then opens the pin editor on tree tab 2. Tab 2
    ''' first reselects the component/net, as the other actions do.
    ''' </summary>
    Private Sub SigEditPin()
        Dim pinID As Long
        Dim rangeNum As Integer
        Dim rowData As StructSig
        Dim iBoxNum As Integer

        Try
            Select Case TabControl.SelectedIndex
                Case 0
                    iBoxNum = GetSignatureBoxIndex(m_CurrentSig)
                    If iBoxNum = -1 Then Exit Sub
                    If m_Signatures Is Nothing Then Exit Sub
                    rowData = m_Signatures(iBoxNum)
                    pinID = ConvertToLong(rowData.dtSigData.Rows(0).Item("PinId"))
                    rangeNum = ConvertToInteger(rowData.dtSigData.Rows(0).Item("RangeNumber"))
                    g_Dorrovel.SelectPin(pinID)
                    g_Dorrovel.SelectRangeByNumber(rangeNum)
                    g_Dorrovel.SetTreeTab(2)
                    g_Dorrovel.EditPin()
                Case 2
                    iBoxNum = GetSignatureBoxIndex(m_CurrentSig)
                    If iBoxNum = -1 Then Exit Sub
                    If m_SigsTS Is Nothing Then Exit Sub
                    m_TSUpdate = False
                    rowData = m_SigsTS(iBoxNum)
                    pinID = ConvertToLong(rowData.dtSigData.Rows(0).Item("PinId"))
                    rangeNum = ConvertToInteger(rowData.dtSigData.Rows(0).Item("RangeNumber"))
                    g_Dorrovel.SelectComponentNet(ConvertToString(m_TSCompNetId), False)
                    g_Dorrovel.SelectPin(pinID)
                    g_Dorrovel.SelectRangeByNumber(rangeNum)
                    g_Dorrovel.SetTreeTab(2)
                    g_Dorrovel.DoEvents(False)
                    m_TSUpdate = True
                    g_Dorrovel.EditPin()
                Case 1
                Case Else
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub SigEditCompNet(ByVal sender As Object, ByVal e As System.EventArgs)
        SigEditCompNet()
    End Sub

    ''' <summary>
    ''' Selects the signature's pin and range and then opens the component/net editor on tree tab 1.
    ''' </summary>
    Private Sub SigEditCompNet()
        Dim pinID As Long
        Dim rangeNum As Integer
        Dim rowData As StructSig
        Dim iBoxNum As Integer

        Try
            Select Case TabControl.SelectedIndex
                Case 0
                    iBoxNum = GetSignatureBoxIndex(m_CurrentSig)
                    If iBoxNum = -1 Then Exit Sub
                    If m_Signatures Is Nothing Then Exit Sub
                    rowData = m_Signatures(iBoxNum)
                    pinID = ConvertToLong(rowData.dtSigData.Rows(0).Item("PinId"))
                    rangeNum = ConvertToInteger(rowData.dtSigData.Rows(0).Item("RangeNumber"))
                    g_Dorrovel.SelectPin(pinID)
                    g_Dorrovel.SelectRangeByNumber(rangeNum)
                    g_Dorrovel.SetTreeTab(1)
                    g_Dorrovel.EditCompNet()
                Case 2
                    iBoxNum = GetSignatureBoxIndex(m_CurrentSig)
                    If iBoxNum = -1 Then Exit Sub
                    If m_SigsTS Is Nothing Then Exit Sub
                    m_TSUpdate = False
                    rowData = m_SigsTS(iBoxNum)
                    pinID = ConvertToLong(rowData.dtSigData.Rows(0).Item("PinId"))
                    rangeNum = ConvertToInteger(rowData.dtSigData.Rows(0).Item("RangeNumber"))
                    g_Dorrovel.SelectComponentNet(ConvertToString(m_TSCompNetId), False)
                    g_Dorrovel.SelectPin(pinID)
                    g_Dorrovel.SelectRangeByNumber(rangeNum)
                    g_Dorrovel.SetTreeTab(1)
                    g_Dorrovel.DoEvents(False)
                    m_TSUpdate = True
                    g_Dorrovel.EditCompNet()
                Case 1
                Case Else
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub SigTeachPin(ByVal sender As Object, ByVal e As System.EventArgs)
        SigTeachPin()
    End Sub

    ''' <summary>
    ''' Selects the signature's pin and hands its PinNumber to TeachPin.
    ''' </summary>
    Private Sub SigTeachPin()
        Dim pinID As Long
        Dim rangeNum As Integer
        Dim rowData As StructSig
        Dim iBoxNum As Integer
        Dim pinRow As System.Data.DataRow = Nothing

        Try
            ' On a two-head prober the XY home move runs first, whichever tab is active, and even
            ' when no signature ends up selected.
            If g_Dorrovel.IsTwoHeadProber Then
                g_Dorrovel.DoScanXYHome()
            End If
            Select Case TabControl.SelectedIndex
                Case 0
                    iBoxNum = GetSignatureBoxIndex(m_CurrentSig)
                    If iBoxNum = -1 Then Exit Sub
                    If m_Signatures Is Nothing Then Exit Sub
                    rowData = m_Signatures(iBoxNum)
                    pinID = ConvertToLong(rowData.dtSigData.Rows(0).Item("PinId"))
                    rangeNum = ConvertToInteger(rowData.dtSigData.Rows(0).Item("RangeNumber"))
                    g_Dorrovel.SelectPin(pinID)
                    g_Dorrovel.SelectRangeByNumber(rangeNum)
                    g_Dorrovel.SetTreeTab(2)
                    g_Dorrovel.DoEvents(False)
                    ' pinRow is read only after DoEvents has processed the selection, so it
                    ' describes the pin just selected. The pin number comes from this row, not
                    ' from PinId.
                    g_Pin.GetCurrentDataRow(pinRow)
                    g_Dorrovel.TeachPin(ConvertToInteger(pinRow.Item("PinNumber")))
                Case 2
                    iBoxNum = GetSignatureBoxIndex(m_CurrentSig)
                    If iBoxNum = -1 Then Exit Sub
                    If m_SigsTS Is Nothing Then Exit Sub
                    m_TSUpdate = False
                    rowData = m_SigsTS(iBoxNum)
                    pinID = ConvertToLong(rowData.dtSigData.Rows(0).Item("PinId"))
                    rangeNum = ConvertToInteger(rowData.dtSigData.Rows(0).Item("RangeNumber"))
                    g_Dorrovel.SelectComponentNet(ConvertToString(m_TSCompNetId), False)
                    g_Dorrovel.SelectPin(pinID)
                    g_Dorrovel.SelectRangeByNumber(rangeNum)
                    g_Dorrovel.SetTreeTab(2)
                    g_Dorrovel.DoEvents(False)
                    g_Pin.GetCurrentDataRow(pinRow)
                    ' m_TSUpdate is restored before teaching starts, unlike the edit actions that
                    ' restore it after DoEvents.
                    m_TSUpdate = True
                    g_Dorrovel.TeachPin(ConvertToInteger(pinRow.Item("PinNumber")))
                Case 1
                Case Else
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards to the parameterless SigTeachHeightPin, in the same way as the other handlers.
    ''' </summary>
    Private Sub SigTeachHeightPin(ByVal sender As Object, ByVal e As System.EventArgs)
        SigTeachHeightPin()
    End Sub

End Class
