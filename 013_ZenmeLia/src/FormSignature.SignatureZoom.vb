Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Class Global Variables "

    'Keep track of last selected scale, VBar and HBar.

#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' Opens a modal zoom window. On tabs 3 to 5 it builds a table holding the live hardware curve
    ''' and, where one exists, a stored curve. On tabs 0 and 2 it passes the prepared data of the
    ''' selected signature box instead.
    ''' </summary>
    Private Sub SigData(ByVal sender As Object, ByVal e As EventArgs)
        Dim FormZoom As FormSignatureZoomData = Nothing
        Try

            Dim i As Integer
            Dim SigInfo As StructSig
            Dim BufferHorizontal() As Byte
            Dim BufferVertical() As Byte

            If TabControl.SelectedIndex = peTabIndex.TabTracker Or TabControl.SelectedIndex = peTabIndex.TabScanner Or TabControl.SelectedIndex = peTabIndex.TabPreview Then
                'Scanner, Stored and Hardware Signatures.
                Dim objSig As Object() = New Object(11) {}
                Dim clmColumn As DataColumn
                Dim dtSigData As DataTable
                Dim drSigData As DataRow
                Dim HasSigData As Boolean = False
                BufferHorizontal = New Byte(99) {}
                BufferVertical = New Byte(99) {}
                dtSigData = New DataTable("Signature")

                ' A hardware row is made only when the live curve has at least 200 bytes. Bytes
                ' past index 199 are ignored.
                If UBound(m_TrackerSigData) >= 199 Then
                    For i = 0 To 99
                        BufferHorizontal(i) = m_TrackerSigData(i)
                        BufferVertical(i) = m_TrackerSigData(i + 100)
                    Next
                End If

                    'Create Columns for DataTable.
                    clmColumn = New DataColumn("Horizontal", System.Type.GetType("System.Object"))
                    dtSigData.Columns.Add(clmColumn)
                    clmColumn = New DataColumn("Vertical", System.Type.GetType("System.Object"))
                    dtSigData.Columns.Add(clmColumn)
                    clmColumn = New DataColumn("SigType", System.Type.GetType("System.String"))
                    dtSigData.Columns.Add(clmColumn)
                    clmColumn = New DataColumn("SigMin", System.Type.GetType("System.Boolean"))
                    dtSigData.Columns.Add(clmColumn)
                    clmColumn = New DataColumn("SigMax", System.Type.GetType("System.Boolean"))
                    dtSigData.Columns.Add(clmColumn)
                    clmColumn = New DataColumn("ScanDateTime", System.Type.GetType("System.DateTime"))
                    dtSigData.Columns.Add(clmColumn)
                    clmColumn = New DataColumn("Name", System.Type.GetType("System.String"))
                    dtSigData.Columns.Add(clmColumn)
                    clmColumn = New DataColumn("Voltage", System.Type.GetType("System.String"))
                    dtSigData.Columns.Add(clmColumn)
                    clmColumn = New DataColumn("Resistance", System.Type.GetType("System.String"))
                    dtSigData.Columns.Add(clmColumn)
                    clmColumn = New DataColumn("Frequency", System.Type.GetType("System.String"))
                    dtSigData.Columns.Add(clmColumn)
                    clmColumn = New DataColumn("NetName", System.Type.GetType("System.String"))
                    dtSigData.Columns.Add(clmColumn)
                    clmColumn = New DataColumn("Waveform", System.Type.GetType("System.Object"))
                    dtSigData.Columns.Add(clmColumn)
                    clmColumn = New DataColumn("HWUsed", System.Type.GetType("System.String"))
                    dtSigData.Columns.Add(clmColumn)

                    clmColumn = Nothing

                    'Fill DataTable with values from Tracker.
                    objSig(0) = BufferHorizontal
                    objSig(1) = BufferVertical
                    objSig(2) = "Hardware"
                    objSig(3) = False
                    objSig(4) = False
                    ' The timestamp is the moment of display, not the moment the curve was
                    ' measured.
                    objSig(5) = Now
                    objSig(6) = Me.cboTestRelay.Text  'Name forced to be same as Signature Relay.
                    objSig(7) = Me.cboVoltage.Text
                    objSig(8) = cboResistance.Text
                    objSig(9) = cboFrequency.Text
                    objSig(10) = ""
                    objSig(11) = g_HardwareUsed.ToString

                If UBound(m_TrackerSigData) >= 199 Then
                    drSigData = dtSigData.NewRow
                    drSigData.ItemArray = objSig
                    dtSigData.Rows.Add(drSigData)
                    BufferHorizontal = New Byte(99) {}
                    BufferVertical = New Byte(99) {}
                End If

                ' Tab 3 compares the live curve with m_StoredTrackerSigData. A missing or short
                ' stored curve leaves HasSigData False.
                If TabControl.SelectedIndex = peTabIndex.TabTracker Then
                    If m_StoredTrackerSigData IsNot Nothing Then
                        If UBound(m_StoredTrackerSigData) >= 199 Then
                            For i = 0 To 99
                                BufferHorizontal(i) = m_StoredTrackerSigData(i)
                                BufferVertical(i) = m_StoredTrackerSigData(i + 100)
                            Next
                            HasSigData = True
                        End If
                    End If
                End If

                ' Tab 4 takes the stored curve from the m_lstSignatures entry chosen by the relay
                ' number. The relay number must be between 1 and Count, so with 4 entries a relay
                ' text of "5" or "0" adds no stored row.
                If TabControl.SelectedIndex = peTabIndex.TabScanner Then
                    If m_lstSignatures IsNot Nothing Then
                        If m_lstSignatures.Count >= ConvertToInteger(cboTestRelay.Text) And m_lstSignatures.Count > 0 And ConvertToInteger(cboTestRelay.Text) > 0 Then
                            If UBound(m_lstSignatures(ConvertToInteger(cboTestRelay.Text) - 1)) >= 199 Then
                                For i = 0 To 99
                                    BufferHorizontal(i) = ConvertToByteArray(m_lstSignatures(ConvertToInteger(cboTestRelay.Text) - 1))(i)
                                    BufferVertical(i) = ConvertToByteArray(m_lstSignatures(ConvertToInteger(cboTestRelay.Text) - 1))(i + 100)

                                Next
                                HasSigData = True
                            End If
                        End If
                    End If
                End If

                ' objSig still holds the hardware row's values in slots 3 onward. The stored row
                ' therefore shares its name, settings and timestamp, and only the curve arrays and
                ' the type "Stored" change.
                If HasSigData = True Then
                    'Fill DataTable with values from Tracker.
                    objSig(0) = BufferHorizontal
                    objSig(1) = BufferVertical
                    objSig(2) = "Stored"
                    drSigData = dtSigData.NewRow
                    drSigData.ItemArray = objSig
                    dtSigData.Rows.Add(drSigData)
                End If

                ' All three tabs open the zoom window in the same "Scanner" mode.
                FormZoom = New FormSignatureZoomData(dtSigData, "Scanner")
                ShowModalDialog(FormZoom, False)

                ' The table is cleared and disposed only after the modal dialog has closed,
                ' because the dialog reads from it while open.
                FormZoom.Dispose()
                dtSigData.Columns.Clear()
                dtSigData.Clear()
                dtSigData.Dispose()

                ' Returning here keeps tabs 3 to 5 out of the per-box path below.
                Return
            End If
            i = GetSignatureBoxIndex(m_CurrentSig)
            ' Starting from an empty StructSig means an out-of-range index, or a tab other than 0
            ' or 2, leaves dtSigData Nothing, so the method returns without opening a window.
            SigInfo = New StructSig()

            Select Case TabControl.SelectedIndex
                Case 0
                    If UBound(m_Signatures) >= i Then
                        SigInfo = m_Signatures(i)
                    End If
                Case 2
                    If UBound(m_SigsTS) >= i Then
                        SigInfo = m_SigsTS(i)
                    End If
            End Select

            If SigInfo.dtSigData Is Nothing Then Return
            If SigInfo.dtSigData.Rows.Count <= 0 Then Return

            'Display form with Zoomed signature.
            Select Case TabControl.SelectedIndex
                ' The signature page passes an empty string as the item text, while the
                ' troublesheet passes the selected list entry.
                Case 0
                    'Signatures.
                    FormZoom = New FormSignatureZoomData(SigInfo.dtSigData, SigInfo.HardwareSig, SigInfo.dtCompareSigData, "Signature", "", SigInfo.HardwareWaveform)
                Case 2
                    'Troublesheet.
                    Select Case tcTroublesheet.SelectedIndex
                        Case 0
                            FormZoom = New FormSignatureZoomData(SigInfo.dtSigData, SigInfo.HardwareSig, SigInfo.dtCompareSigData, "Troublesheet", lstFailedItems.Text, SigInfo.HardwareWaveform)
                        Case 1
                            FormZoom = New FormSignatureZoomData(SigInfo.dtSigData, SigInfo.HardwareSig, SigInfo.dtCompareSigData, "Troublesheet", lstRemovedItems.Text, SigInfo.HardwareWaveform)
                        Case 2
                            FormZoom = New FormSignatureZoomData(SigInfo.dtSigData, SigInfo.HardwareSig, SigInfo.dtCompareSigData, "Troublesheet", lstPassedItems.Text, SigInfo.HardwareWaveform)
                        Case 3
                            FormZoom = New FormSignatureZoomData(SigInfo.dtSigData, SigInfo.HardwareSig, SigInfo.dtCompareSigData, "Troublesheet", lstNoRefItems.Text, SigInfo.HardwareWaveform)
                    End Select
            End Select
            ' FormZoom stays Nothing when the troublesheet sub-tab is outside 0 to 3, and then
            ' nothing is shown.
            If FormZoom IsNot Nothing Then
                ShowModalDialog(FormZoom, False)
                FormZoom.Dispose()
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A left click toggles between x1 and the last zoom scale. At x1, with a saved scale above 1,
    ''' it restores that scale and its scroll positions. Otherwise it switches to x1 and moves the
    ''' scroll bars so the clicked signature's page is shown. Either way, it saves the scale and
    ''' positions in effect before the click for the next toggle.
    ''' </summary>
    Private Sub SigZoom(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim CurrentScale As Integer
        Dim ScaleCurrent As Integer = 1
        Try

            Dim CurrentVBar As Integer
            Dim CurrentHBar As Integer
            Dim CurrentSig As Integer
            Dim TruncVBar As Integer
            Dim TruncHBar As Integer

            'Exit procedure if the right mouse button was clicked.
            If e.Button = MouseButtons.Right Then Return

            'Determine length of PictureBox index.
            If m_CurrentSig.Name.Length > 4 Then ScaleCurrent = 2
            CurrentSig = ConvertToInteger(Strings.Right(m_CurrentSig.Name, ScaleCurrent))

            Select Case TabControl.SelectedIndex
                Case 0
                    'User clicked on scanner signatures.
                    'Record current scale and scroll bar positions.
                    If radio1.Checked = True Then CurrentScale = 1
                    If radio2.Checked = True Then CurrentScale = 2
                    If radio3.Checked = True Then CurrentScale = 3
                    If radio4.Checked = True Then CurrentScale = 4
                    If radio5.Checked = True Then CurrentScale = 5
                    CurrentHBar = HBar.Value
                    CurrentVBar = VBar.Value

                    'Switch display between x1 and previous zoom setting.
                    If CurrentScale = 1 And m_PreviousScale > 1 Then
                        Select Case m_PreviousScale
                            Case 1
                                radio1.Checked = True
                            Case 2
                                radio2.Checked = True
                            Case 3
                                radio3.Checked = True
                            Case 4
                                radio4.Checked = True
                            Case 5
                                radio5.Checked = True
                        End Select
                        HBar.Value = m_PreviousHBar
                        VBar.Value = m_PrevoiusVBar
                        ' The x1 state is saved here, so the next click at the restored scale
                        ' comes back to x1.
                        m_PreviousScale = CurrentScale
                        m_PreviousHBar = CurrentHBar
                        m_PrevoiusVBar = CurrentVBar
                        Return
                    End If

                    ' Range mode gives a 1-based row and column. For example, with 8 signatures
                    ' per step, 4 columns, VBar at 2 and box 5: 5 + 8 = 13, 13 / 4 + 1 = 4.25,
                    ' truncated to row 4; the column is 5 Mod 4 + 1 = 2.
                    If m_RangeMode Then
                        'Translate the current picture box index number to a component's signature index.
                        TruncVBar = ConvertToInteger(Math.Truncate(CDbl(CurrentSig + ((VBar.Value - 1) * m_SignaturesSig)) / m_SigColumns + 1))
                        TruncHBar = (CurrentSig Mod m_SigColumns) + 1
                    Else
                        'Translate the current picture box index number to a component's signature index.
                        TruncVBar = CurrentSig + ((VBar.Value - 1) * m_SignaturesSig + 1)
                        TruncHBar = HBar.Value
                    End If

                    'Display the signature correctly for this user scale.
                    radio1.Checked = True
                    Refresh()

                    'Translate the component's signature index to the current picture box index.
                    If m_RangeMode Then
                        ' Range mode turns the row into a scroll step, for example row 4 with 2
                        ' rows gives 4. Pin mode gives the 1-based page, for example 14 with 2
                        ' rows and 4 columns gives (14 - 1) / 8 = 1.625, truncated to 1, plus 1 =
                        ' 2.
                        TruncVBar = ConvertToInteger(TruncVBar / m_SigRows)
                    Else
                        TruncVBar = ConvertToInteger(Math.Truncate(CDbl(TruncVBar - 1) / CDbl(m_SigRows * m_SigColumns))) + 1
                    End If

                    'Check bounds of VBar and HBar.
                    If TruncVBar < VBar.Minimum Then TruncVBar = VBar.Minimum
                    If TruncVBar > VBar.Maximum Then TruncVBar = VBar.Maximum

                    ' Both values are kept inside the bars' Minimum and Maximum before they are
                    ' assigned, since the Value setter does not accept values outside that range.
                    If TruncHBar < HBar.Minimum Then
                        HBar.Value = HBar.Minimum
                    ElseIf TruncHBar > HBar.Maximum Then
                        HBar.Value = HBar.Maximum
                    Else
                        HBar.Value = TruncHBar
                    End If

                    If TruncVBar < VBar.Minimum Then
                        VBar.Value = VBar.Minimum
                    ElseIf TruncVBar > VBar.Maximum Then
                        VBar.Value = VBar.Maximum
                    Else
                        VBar.Value = TruncVBar
                    End If

                    ' The pre-click scale and positions are saved so the next click at x1 can
                    ' return to them.
                    m_PreviousScale = CurrentScale
                    m_PreviousHBar = CurrentHBar
                    m_PrevoiusVBar = CurrentVBar

                ' This mirrors the tab 0 branch on the troublesheet controls and fields, using the
                ' tab 2 state.
                Case 2
                    'User clicked on troublesheet signatures.
                    'Record current scale and scroll bar positions.
                    If radio1TS.Checked = True Then CurrentScale = 1
                    If radio2TS.Checked = True Then CurrentScale = 2
                    If radio3TS.Checked = True Then CurrentScale = 3
                    If radio4TS.Checked = True Then CurrentScale = 4
                    If radio5TS.Checked = True Then CurrentScale = 5
                    CurrentHBar = HBarTS.Value
                    CurrentVBar = VBarTS.Value

                    'Switch display between x1 and previous zoom setting.
                    If CurrentScale = 1 And m_PreviousTSScale > 1 Then
                        Select Case m_PreviousTSScale
                            Case 1
                                radio1TS.Checked = True
                            Case 2
                                radio2TS.Checked = True
                            Case 3
                                radio3TS.Checked = True
                            Case 4
                                radio4TS.Checked = True
                            Case 5
                                radio5TS.Checked = True
                        End Select
                        HBarTS.Value = m_PreviousTSHBar
                        VBarTS.Value = m_PrevoiusTSVBar
                        m_PreviousTSScale = CurrentScale
                        m_PreviousTSHBar = CurrentHBar
                        m_PrevoiusTSVBar = CurrentVBar
                        Return
                    End If

                    If m_RangeMode Then
                        'Translate the current picture box index number to a component's signature index.
                        TruncVBar = ConvertToInteger(Int(CDbl(CurrentSig + ((VBarTS.Value - 1) * m_SignaturesTS)) / m_SigTSColumns) + 1)
                        TruncHBar = (CurrentSig Mod m_SigTSColumns) + 1
                    Else
                        'Translate the current picture box index number to a component's signature index.
                        TruncVBar = CurrentSig + ((VBarTS.Value - 1) * m_SignaturesTS + 1)
                        TruncHBar = HBarTS.Value
                    End If

                    'Display the signature correctly for this user scale.
                    radio1TS.Checked = True
                    Refresh()

                    'Translate the component's signature index to the current picture box index.
                    If m_RangeMode Then
                        TruncVBar = ConvertToInteger(TruncVBar / m_SigTSRows)
                    Else
                        ' As on tab 0, the page is 1-based. For example, 16 with 2 rows and 4
                        ' columns gives (16 - 1) / 8 = 1.875, truncated to 1, plus 1 = 2.
                        TruncVBar = ConvertToInteger(Math.Truncate(CDbl(TruncVBar - 1) / CDbl(m_SigTSRows * m_SigTSColumns))) + 1
                    End If

                    'Check bounds of VBarTS and HBarTS.
                    If TruncHBar < HBarTS.Minimum Then
                        TruncHBar = HBarTS.Minimum
                    ElseIf TruncHBar > HBarTS.Maximum Then
                        TruncHBar = HBarTS.Maximum
                    Else
                        TruncHBar = TruncHBar
                    End If

                    If TruncVBar < VBarTS.Minimum Then
                        TruncVBar = VBarTS.Minimum
                    ElseIf TruncVBar > VBarTS.Maximum Then
                        TruncVBar = VBarTS.Maximum
                    Else
                        TruncVBar = TruncVBar
                    End If
                    HBarTS.Value = TruncHBar
                    VBarTS.Value = TruncVBar
                    m_PreviousTSScale = CurrentScale
                    m_PreviousTSHBar = CurrentHBar
                    m_PrevoiusTSVBar = CurrentVBar
            End Select

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Links the selected signature to the board drawing. It looks up the pin's name and number
    ''' from the PinId in row 0 of that signature's data, then works out the component name and
    ''' passes them to g_Dorrovel.SyncCAD.
    ''' </summary>
    Private Sub SigSyncCAD(ByVal sender As Object, ByVal e As EventArgs)
        Dim PinAddress As String = ""
        Dim PinName As String = ""
        Dim ComponentName As String = ""
        Dim drPin As DataRow = Nothing
        Dim dtPin As DataTable
        Dim ScaleCurrent As Integer = 1

        Try

            Dim FoundList As String()
            Dim CurrentSig As Integer

            'Determine length of PictureBox index.
            If m_CurrentSig.Name.Length > 4 Then ScaleCurrent = 2
            'Get the signature's index number.
            CurrentSig = ConvertToInteger(Strings.Right(m_CurrentSig.Name, ScaleCurrent))

            Select Case TabControl.SelectedIndex
                Case 0
                    'User clicked on scanner signatures.
                    'Get address of the selected signature.
                    dtPin = New DataTable()
                    ' On this path the array index is the picture box name digits, not
                    ' GetSignatureBoxIndex. CLng makes the appended PinId a number.
                    g_Pin.ExecuteQuery("SELECT Name, PinNumber FROM Pins WHERE PinId = " & CLng(m_Signatures(CurrentSig).dtSigData.Rows(0).Item("PinId")).ToString, dtPin)
                    ' If no pin matches, Rows(0) throws and the Catch reports the error, so no
                    ' sync takes place.
                    drPin = dtPin.Rows(0)
                    If drPin Is Nothing Then Return

                    PinAddress = ConvertToString(drPin("PinNumber"))
                    PinName = ConvertToString(drPin("Name"))
                    ComponentName = g_Component.GetName

                    dtPin.Clear()
                    dtPin.Dispose()
                    dtPin = Nothing
                Case 2
                    'User clicked on troubleshoot signatures.
                    'Get address of the selected signature.
                    dtPin = New DataTable()
                    g_Pin.ExecuteQuery("SELECT Name, PinNumber FROM Pins WHERE PinId = " & CLng(m_SigsTS(CurrentSig).dtSigData.Rows(0).Item("PinId")).ToString, dtPin)
                    drPin = dtPin.Rows(0)
                    If drPin Is Nothing Then Return

                    PinAddress = ConvertToString(drPin("PinNumber"))
                    PinName = ConvertToString(drPin("Name"))

                    ' The troublesheet takes the component from the list chosen by m_CurrentList
                    ' rather than from g_Component.
                    Select Case m_CurrentList
                        Case 0
                            ComponentName = lstFailedItems.Text
                        Case 1
                            ComponentName = lstRemovedItems.Text
                        Case 2
                            ComponentName = lstPassedItems.Text
                        Case 3
                            ComponentName = lstNoRefItems.Text
                    End Select
                    ' Only the text before the first "|" is kept, trimmed. For example, "U5 | x"
                    ' gives "U5".
                    FoundList = ComponentName.Split(New [Char]() {"|"c})
                    If FoundList.Length > 0 Then
                        ComponentName = FoundList(0).Trim
                    Else
                        ComponentName = ""
                    End If
                    'Clear and dispose data record set.
                    dtPin.Clear()
                    dtPin.Dispose()
                    dtPin = Nothing
            End Select

            ' A pin-level sync happens only when both names are known and g_Dorrovel reports a
            ' component sequence. In every other case only the component name is passed, in the
            ' fourth argument.
            If ComponentName <> "" And PinAddress <> "" Then
                If g_Dorrovel.IsComponentSequence Then
                    g_Dorrovel.SyncCAD(ComponentName, PinName, ConvertToInteger(PinAddress), Nothing, True)
                Else
                    g_Dorrovel.SyncCAD(Nothing, Nothing, 0, ComponentName, True)
                End If
            Else
                g_Dorrovel.SyncCAD(Nothing, Nothing, 0, ComponentName, True)
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A Long compared with Nothing is compared with 0, so both ids must be non-zero before the
    ''' difference grid is drawn.
    ''' </summary>
    Private Sub TSSyncGrid(ByVal sender As Object, ByVal e As EventArgs)
        If Not m_TSCompNetId = Nothing And Not m_TSScanId = Nothing Then
            g_Dorrovel.DrawTSDifferenceGrid(m_TSCompNetId, m_TSScanId)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same non-zero guard as TSSyncGrid and passes the scan time, the stimulus and the
    ''' two ids as strings.
    ''' </summary>
    Private Sub TSSyncImage(ByVal sender As Object, ByVal e As EventArgs)
        If Not m_TSCompNetId = Nothing And Not m_TSScanId = Nothing Then
            g_Dorrovel.DrawImageCurrentScan(m_TSScanDateTime, m_TSStimulus, m_TSSeqScanId.ToString, m_TSScanId.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Sets range mode, then redraws the current view with it. Tab 0 reapplies the checked scale
    ''' and tab 2 reloads the troublesheet component. On other tabs only the flag changes, and it
    ''' takes effect later in SigZoom.
    ''' </summary>
    Private Sub SigRangeMode(ByVal sender As Object, ByVal e As EventArgs)
        Try

            m_RangeMode = True

            If TabControl.SelectedIndex = peTabIndex.TabSignature Then
                If radio1.Checked = True Then SetSignatureScale(1)
                If radio2.Checked = True Then SetSignatureScale(2)
                If radio3.Checked = True Then SetSignatureScale(3)
                If radio4.Checked = True Then SetSignatureScale(4)
                If radio5.Checked = True Then SetSignatureScale(5)
            End If
            If TabControl.SelectedIndex = peTabIndex.TabTroublesheet Then TSChangeComponent(m_TSCompNetId, m_TSScanId)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The counterpart of SigRangeMode, selecting pin mode. It redraws the same views in the same
    ''' way.
    ''' </summary>
    Private Sub SigPinMode(ByVal sender As Object, ByVal e As EventArgs)
        Try

            m_RangeMode = False

            If TabControl.SelectedIndex = peTabIndex.TabSignature Then
                If radio1.Checked = True Then SetSignatureScale(1)
                If radio2.Checked = True Then SetSignatureScale(2)
                If radio3.Checked = True Then SetSignatureScale(3)
                If radio4.Checked = True Then SetSignatureScale(4)
                If radio5.Checked = True Then SetSignatureScale(5)
            End If
            If TabControl.SelectedIndex = peTabIndex.TabTroublesheet Then TSChangeComponent(m_TSCompNetId, m_TSScanId)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region

End Class
