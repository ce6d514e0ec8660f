#Region "Imports"
Imports Scripting
Imports System
Imports System.Convert
Imports System.Data
Imports System.Data.SqlClient
Imports System.Diagnostics.Debug
Imports System.Drawing
Imports System.Guid
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Threading.Thread
Imports System.Windows.Forms.Application
Imports Microsoft.VisualBasic.Constants
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileSystem
Imports Microsoft.VisualBasic.Interaction
Imports Microsoft.VisualBasic.Compatibility
Imports TrackerClass.DorrovelTracker
Imports DorrovelCamera.DorrovelCamera
Imports System.Data.OleDb
#End Region

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Unchecking on focus loss means the live preview stays on only while this check box holds the
    ''' focus.
    ''' </summary>
    Private Sub chkPreviewRealtime_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles chkPreviewRealtime.LostFocus
        Try
            chkPreviewRealtime.Checked = False
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    Private Sub btnMergeTS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMergeTS.Click

        ' The tab and flag are disabled for the whole merge and restored after the Try block, so
        ' they come back whether the merge succeeds or throws.
        Try
            TSTabEnable(False)
            m_bTSEnabled = False
            btnMergeTS.Enabled = False
            g_Dorrovel.Cursor = Cursors.WaitCursor
            ' The current scan id is saved first so the same scan can be selected again once
            ' UpdateScanDataGrid has refilled the grid.
            Dim sCompScanId As String = g_Scan.GetId
            ' The merge acts on the scan time, sequence id and scan id kept for the troublesheet
            ' view.
            g_Dorrovel.MergeScan(m_TSScanDateTime, m_TSSeqScanId, m_TSScanId)
            UpdateCompare(False, False)
            g_Dorrovel.UpdateScanDataGrid()
            g_Dorrovel.SelectScanById(sCompScanId)
            RefreshSignaturesTab(True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        g_Dorrovel.Cursor = Cursors.Default
        m_bTSEnabled = True
        TSTabEnable(True)

    End Sub


#Region "Auto Resize"

    ''' <summary>
    ''' Stacks the side-panel controls upward from the window height, then re-lays the signature
    ''' grids. With bAll set it does every tab; otherwise it does only the selected one.
    ''' </summary>
    Public Sub AutoResize(Optional ByVal bAll As Boolean = False)
        Try
            PanelScan.Height = Me.Height - 30

            ' Copy and Print use the same formula, so they share one row. Its bottom edge is 10
            ' pixels above the troublesheet button, which ends 10 pixels above the panel bottom.
            btnCopy.Top = PanelScan.Height - btnSignatureTroublesheet.Height - btnCopy.Height - 20
            btnPrint.Top = PanelScan.Height - btnSignatureTroublesheet.Height - btnPrint.Height - 20
            btnSignatureTroublesheet.Top = PanelScan.Height - btnSignatureTroublesheet.Height - 10

            ' The scale group sits 10 pixels above that row and the scan list fills everything
            ' above it, so the list is what grows or shrinks with the window.
            gbSigScale.Top = btnPrint.Top - gbSigScale.Height - 10
            ' It keeps at least one row: under Mono a list shorter than a row scrolls past its last
            ' scan and fails each time it is filled again (BuildScanList).
            lstScans.Height = Math.Max(gbSigScale.Top - 10, lstScans.ItemHeight + 4)

            PanelTS.Height = Me.Height - 30

            ' The troublesheet buttons are placed from PanelScan's height. That matches PanelTS
            ' because both are set from the same form height.
            btnSetCompareTS.Top = PanelScan.Height - btnSetCompareTS.Height - 5
            btnMergeTS.Top = PanelScan.Height - btnMergeTS.Height - 5

            gbTSScale.Top = btnMergeTS.Top - gbTSScale.Height - 5
            ' At least one row of its lists plus its tabs and margins (36): under Mono a list
            ' shorter than a row fails each time it is filled again.
            tcTroublesheet.Height = Math.Max(gbTSScale.Top - 5, lstFailedItems.ItemHeight + 36)

            ' The resize event passes True, so every tab is re-laid out on each resize. With False
            ' only the tab at the selected index is adjusted.
            If bAll Then
                AutoAdjustSignatureTab()
                AutoAdjustTroublesheetTab()
                AdjustSignatureSize(panelSigScanning, 1, 1)
                AdjustSignatureSize(PanelSigTracker, 1, 1)
                AdjustSignatureSize(PanelSigScanner, 1, 1)
                AdjustSignatureSize(panelSigPreview, 1, 1)
                AdjustExternalSize(panelExternal1, txtExternal1, txtExternal1Hold, lblExternal1Reading, lblExternal1HoldReading)
                AdjustExternalSize(panelExternal2, txtExternal2, txtExternal2Hold, lblExternal2Reading, lblExternal2HoldReading)
                AdjustExternalSize(panelExternal3, txtExternal3, txtExternal3Hold, lblExternal3Reading, lblExternal3HoldReading)
                AdjustExternalSize(panelExternal4, txtExternal4, txtExternal4Hold, lblExternal4Reading, lblExternal4HoldReading)
            Else
                ' Indexes 0 and 2 hold the multi-box grids. Indexes 1, 3, 4 and 5 are single-box
                ' panels, sized as one row by one column.
                Select Case TabControl.SelectedIndex
                    Case 0 'tabPageSignature
                        AutoAdjustSignatureTab()
                    Case 2 'tabTroublesheet
                        AutoAdjustTroublesheetTab()
                    Case 1
                        AdjustSignatureSize(panelSigScanning, 1, 1)
                    Case 3
                        AdjustSignatureSize(PanelSigTracker, 1, 1)
                    Case 4
                        AdjustSignatureSize(PanelSigScanner, 1, 1)
                    Case 5
                        AdjustSignatureSize(panelSigPreview, 1, 1)
                    ' External tabs are matched by name rather than index, so each external panel
                    ' is found whichever of positions 6 to 9 it sits at.
                    Case 6, 7, 8, 9
                        Select Case TabControl.SelectedTab.Name
                            Case "TabExternal1"
                                AdjustExternalSize(panelExternal1, txtExternal1, txtExternal1Hold, lblExternal1Reading, lblExternal1HoldReading)
                            Case "TabExternal2"
                                AdjustExternalSize(panelExternal2, txtExternal2, txtExternal2Hold, lblExternal2Reading, lblExternal2HoldReading)
                            Case "TabExternal3"
                                AdjustExternalSize(panelExternal3, txtExternal3, txtExternal3Hold, lblExternal3Reading, lblExternal3HoldReading)
                            Case "TabExternal4"
                                AdjustExternalSize(panelExternal4, txtExternal4, txtExternal4Hold, lblExternal4Reading, lblExternal4HoldReading)
                        End Select
                End Select
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Fits as many fixed-proportion boxes into panelSig as the window allows. The radio button
    ''' gives the count along the shorter side; the boxes are then rebuilt and refilled with data.
    ''' </summary>
    Private Sub AutoAdjustSignatureTab()
        Dim Width As Double = Me.Width - panelSig.Left - 30
        Dim Height As Double = Me.Height - panelSig.Top - 50
        Dim Cols As Integer

        Try
            ' If either size is 50 pixels or less, nothing is rebuilt and the old grid stays.
            If Width > 50 And Height > 50 Then
                Dim OldSignaturesSig As Integer = m_SignaturesSig

                m_SigColumns = 1
                m_SigRows = 1
                If radio1.Checked Then Cols = 1
                If radio2.Checked Then Cols = 2
                If radio3.Checked Then Cols = 3
                If radio4.Checked Then Cols = 4
                If radio5.Checked Then Cols = 5
                ' Wide window: the chosen count becomes rows, and each cell is Height/Cols tall
                ' and that divided by Ratio wide. E.g. 1000 by 400 with two chosen: 400/0.66 is
                ' about 606, less than 1000, so cells are 200 by about 303, giving Int(1000/303) =
                ' 3 columns and 2 rows.
                If Width > Height / Ratio Then
                    m_SigColumns = ConvertToInteger(Int(Width / (Height / ConvertToDouble(Cols) / Ratio)))
                    m_SigRows = Cols
                Else
                    ' Tall window: the chosen count becomes columns, and each cell is Width/Cols
                    ' wide and that times Ratio tall. E.g. 600 by 800 with three chosen: cells are
                    ' 200 wide and 132 tall, giving Int(800/132) = 6 rows by 3 columns.
                    m_SigColumns = Cols
                    m_SigRows = ConvertToInteger(Int(Height / (Width / ConvertToDouble(Cols) * Ratio)))
                End If
                ' The grid can hold more cells than m_SigLimit. The stored count is capped, so 18
                ' cells with a limit of 12 gives 12.
                m_SignaturesSig = Min(m_SigLimit, m_SigColumns * m_SigRows)
                ' Old boxes are cleared before new ones are drawn and sized to the new rows and
                ' columns.
                ClearSignatureBox(panelSig, m_Signatures)
                DrawSignatureBox(panelSig, m_Signatures)
                AdjustSignatureSize(panelSig, m_SigRows, m_SigColumns)
                ' With no signature loaded there is nothing to show. Otherwise the scroll bar is
                ' reset from the old and new box counts before the boxes are refilled.
                If g_Signature IsNot Nothing Then
                    SetVScrollBar(OldSignaturesSig, m_SignaturesSig)
                    SetSignatureData()
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same layout rule as AutoAdjustSignatureTab, for panelSigTS and its own radio buttons.
    ''' Instead of refilling by scroll position, it reloads the troublesheet component from the
    ''' stored ids.
    ''' </summary>
    Private Sub AutoAdjustTroublesheetTab()
        Dim Width As Double = Me.Width - panelSigTS.Left - 30
        Dim Height As Double = Me.Height - panelSigTS.Top - 50
        Dim Cols As Integer

        Try
            If Width > 50 And Height > 50 Then
                Dim OldSignaturesSig As Integer = m_SignaturesSig

                m_SigTSColumns = 1
                m_SigTSRows = 1
                If radio1TS.Checked Then Cols = 1
                If radio2TS.Checked Then Cols = 2
                If radio3TS.Checked Then Cols = 3
                If radio4TS.Checked Then Cols = 4
                If radio5TS.Checked Then Cols = 5

                If Width > Height / Ratio Then
                    m_SigTSColumns = ConvertToInteger(Int(Width / (Height / ConvertToDouble(Cols) / Ratio)))
                    m_SigTSRows = Cols
                Else
                    m_SigTSColumns = Cols
                    m_SigTSRows = ConvertToInteger(Int(Height / (Width / ConvertToDouble(Cols) * Ratio)))
                End If
                m_SignaturesTS = Min(m_SigLimit, m_SigTSColumns * m_SigTSRows)
                ClearSignatureBox(panelSigTS, m_SigsTS)
                DrawSignatureBox(panelSigTS, m_SigsTS)
                AdjustSignatureSize(panelSigTS, m_SigTSRows, m_SigTSColumns)
                ' The ids kept from the last troublesheet display are passed, so the same
                ' component reappears in the new grid.
                If g_Signature IsNot Nothing Then
                    TSChangeComponent(m_TSCompNetId, m_TSScanId)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every resize re-lays out all tabs, not only the visible one.
    ''' </summary>
    Private Sub FormSignature_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            AutoResize(True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Refreshes the elapsed and remaining scan time from the scan start time and the estimated
    ''' duration text.
    ''' </summary>
    Private Sub timerScanningElapsed_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles timerScanningElapsed.Elapsed

        Try
            ' The enabled state is saved and the timer stopped so it does not fire again during
            ' this update. The saved state is restored at the end.
            Dim Enabled As Boolean = timerScanningElapsed.Enabled
            Dim EstimatedTimeSpan, ElapsedTimeSpan, RemainingTimeSpan As TimeSpan

            timerScanningElapsed.Enabled = False

            ' Nothing changes until an estimate box exists and holds text. That text must parse as
            ' a TimeSpan such as 00:30:00; otherwise the exception is shown and the timer stays
            ' stopped.
            If m_ScanInfo.EstimatedTime IsNot Nothing Then
                If m_ScanInfo.EstimatedTime.Text <> "" Then
                    EstimatedTimeSpan = TimeSpan.Parse(m_ScanInfo.EstimatedTime.Text)
                    ElapsedTimeSpan = Now.Subtract(m_ScanInfo.ScanDateTime)
                    ' Remaining is estimate minus elapsed. E.g. 00:30:00 less 00:05:12.3 leaves
                    ' 00:24:47.7.
                    RemainingTimeSpan = EstimatedTimeSpan.Subtract(ElapsedTimeSpan)
                    ' Hours, minutes and seconds are shown, so 00:05:12.3456789 shows as
                    ' 00:05:12.
                    m_ScanInfo.ElapsedTime.Text = FormatTimeSpan(ElapsedTimeSpan)
                    m_ScanInfo.RemainingTime.Text = FormatTimeSpan(RemainingTimeSpan)
                    m_ScanInfo.ElapsedTime.Refresh()
                    m_ScanInfo.RemainingTime.Refresh()
                End If
            End If

            timerScanningElapsed.Enabled = Enabled
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Function FormatTimeSpan(ByVal Span As TimeSpan) As String
        Dim sSign As String = ""
        If Span < TimeSpan.Zero Then sSign = "-"
        Dim Whole As TimeSpan = Span.Duration()
        Return sSign & String.Format("{0:00}:{1:00}:{2:00}", Math.Floor(Whole.TotalHours), Whole.Minutes, Whole.Seconds)
    End Function

    ''' <summary>
    ''' Builds a parenthesised, comma-separated list of component scan ids, such as (12, 15, 20),
    ''' for an SQL IN clause. The bits of UserSelection pick which ids.
    ''' </summary>
    Private Function GetScanIds(ByVal UserSelection As Integer) As String
        Dim dtTable As DataTable = Nothing

        Try
            Dim strCompScanIds As String = Nothing

            ' Bits &H4 and &H2 choose the source. &H4 alone takes the selected scans; both
            ' together take every row of the scan table. With neither, or only &H2, the list stays
            ' Nothing here.
            Select Case (UserSelection And &H6)
                Case &H4 'Component
                    strCompScanIds = GetSelectedScanIds()

                Case &H6 'All
                    g_Scan.GetDataTable(dtTable)
                    ' The first column of each row is taken as the id.
                    For Each drRow As DataRow In dtTable.Rows
                        If strCompScanIds Is Nothing Then
                            strCompScanIds = ConvertToString(drRow(0))
                        Else
                            strCompScanIds += ", " & ConvertToString(drRow(0))
                        End If
                    Next
                    If strCompScanIds IsNot Nothing Then strCompScanIds = "(" & strCompScanIds & ")"
            End Select

            ' &H5 adds every component scan sharing a ScanDateTime with the ids gathered above.
            ' E.g. 5 gives the selected scans widened this way; 4 gives the selected scans only.
            Select Case (UserSelection And &H5)
                Case &H4 'parseOption Component

                Case &H5 'parseOption Sequence
                    Dim strQuery As String = "SELECT CompScanId FROM ComponentScans WHERE ScanDateTime in " & _
                                       "(SELECT ScanDateTime FROM ComponentScans " & _
                                       "WHERE CompScanId in " & strCompScanIds & ")"


                    ' A fresh table takes the query result and is disposed once its ids have been
                    ' appended.
                    dtTable = New DataTable
                    g_Scan.ExecuteQuery(strQuery, dtTable)
                    strCompScanIds = Nothing
                    For Each drRow As DataRow In dtTable.Rows
                        If strCompScanIds Is Nothing Then
                            strCompScanIds = ConvertToString(drRow(0))
                        Else
                            strCompScanIds += ", " & ConvertToString(drRow(0))
                        End If
                    Next
                    If strCompScanIds IsNot Nothing Then strCompScanIds = "(" & strCompScanIds & ")"
                    dtTable.Clear()
                    dtTable.Dispose()
                    dtTable = Nothing

            End Select
            ' Returns Nothing when no ids were gathered. An exception returns an empty string
            ' instead.
            Return strCompScanIds
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' True only when every byte from index 100 to 199 lies between 123 and 133 inclusive. Nothing
    ''' gives False; an array shorter than 200 shows an exception and falls through to the default
    ''' False.
    ''' </summary>
    Private Function IsOpen(ByVal SigData() As Byte) As Boolean
        Dim Index As Integer

        Try
            If SigData Is Nothing Then Return False
            For Index = 100 To 199
                If SigData(Index) < 123 Or SigData(Index) > 133 Then Return False
            Next
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Same band test as IsOpen, on bytes 0 to 99. An array shorter than 100 shows an exception and
    ''' returns False.
    ''' </summary>
    Private Function IsVerticalOpen(ByVal SigData() As Byte) As Boolean
        Dim Index As Integer

        Try
            If SigData Is Nothing Then Return False
            For Index = 0 To 99
                If SigData(Index) < 123 Or SigData(Index) > 133 Then Return False
            Next
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' True only when both arrays exist and every byte in each is zero. Two empty arrays count as
    ''' zeros; a Nothing array does not.
    ''' </summary>
    Private Function IsSignatureZeros(ByVal HSigData() As Byte, ByVal VSigData() As Byte) As Boolean
        Dim Index As Integer
        Try
            If HSigData Is Nothing Then Return False
            If VSigData Is Nothing Then Return False
            For Index = 0 To HSigData.Length - 1
                If HSigData(Index) <> 0 Then Return False
            Next
            For Index = 0 To VSigData.Length - 1
                If VSigData(Index) <> 0 Then Return False
            Next
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Stops the live view only when the box the pointer leaves is the live one, matched by grid
    ''' index. Leaving any other box is ignored.
    ''' </summary>
    Private Sub Signature_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            If m_SigRealtime Then
                If GetSignatureBoxIndex(m_CurrentSig) = _
                GetSignatureBoxIndex(CType(sender, PictureBox)) Then
                    DisableSignatureRealtimer()
                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stops the live signature display and halts both realtime timers. It resets relays and pulse
    ''' generator if the signature timer ran; if the probe is down, it lifts it, homes Z and moves
    ''' the camera to the pin.
    ''' </summary>
    Private Sub DisableSignatureRealtimer()
        Dim Index As Integer
        Dim S As StructSig = Nothing
        Dim drSequence As DataRow = Nothing
        Dim drPin As DataRow = Nothing
        Dim blnSigTimer As Boolean
        Dim blnSigExternalTimer As Boolean

        Try
            Index = GetSignatureBoxIndex(m_CurrentSig)
            ' Timer states are read before both timers are stopped, so the hardware reset below
            ' runs only if the signature timer was active.
            blnSigTimer = timerSignatureRealtime.Enabled
            blnSigExternalTimer = timerExternalSignatureRealtime.Enabled
            timerSignatureRealtime.Enabled = False
            timerExternalSignatureRealtime.Enabled = False
            ' With no current box the timers stay stopped, but m_SigRealtime keeps its value.
            If Index = -1 Then Exit Sub
            m_SigRealtime = False
            If g_Sequence Is Nothing Then Exit Sub
            ' A missing sequence or sequence row ends the work here, leaving the probe and m_ZDown
            ' as they were.
            g_Sequence.GetCurrentDataRow(drSequence)

            If drSequence Is Nothing Then Exit Sub

            Dim blnHomeComp As Boolean = ConvertToBoolean(drSequence("ZHomeComp"))

            If blnSigTimer Then
                SetTestRelay(0, "A")
                SetCommonRelays(0, 0)
                g_Tracker.SetPulseGenerator(PulseGenerator.One, 0, TrackerClass.DorrovelTracker.PulseType.Immediate)
            End If

            If m_ZDown Then
                Dim dt As System.Data.DataTable = Nothing

                ' The signature comes from the grid on the visible tab, at the current box's
                ' index. Only the signature and troublesheet tabs supply one.
                Select Case TabControl.SelectedIndex
                    Case 0 'tabPageSignature
                        If m_Signatures Is Nothing Then Exit Sub
                        S = m_Signatures(Index)
                    Case 2 'tabTroublesheet
                        If m_SigsTS Is Nothing Then Exit Sub
                        S = m_SigsTS(Index)
                End Select
                ' Steps run in order: motor power on, raise by the sequence's ZUp value, show the
                ' camera image, home Z, then move the camera to the pin.
                g_Dorrovel.DoScanZMotorPower(True)
                g_Dorrovel.DoScanPinZUp(ConvertToDouble(GetSequenceZUpDown("ZUp")))
                g_Dorrovel.DisplayCameraImage()
                g_Dorrovel.DoScanZHome() 'Home Z
                dt = New DataTable
                ' The pin id comes from the current signature's first data row, and that pin's Z1
                ' and Z2 coordinates place the camera. If no pin row exists, Rows(0) throws and
                ' m_ZDown stays set.
                g_Pin.ExecuteQuery("SELECT Z1X, Z1Y, Z2X, Z2Y FROM Pins WHERE PinId = " & ConvertToString(ConvertToLong(S.dtSigData.Rows(0).Item("PinId"))), dt)
                drPin = dt.Rows(0)
                If drPin Is Nothing Then Exit Sub
                g_Dorrovel.DoScanUpdateCamera(ConvertToDouble(drPin.Item("Z1X")), ConvertToDouble(drPin.Item("Z1Y")), ConvertToDouble(drPin.Item("Z2X")), ConvertToDouble(drPin.Item("Z2Y")))
                dt.Clear()
                dt.Dispose()
                dt = Nothing
                m_ZDown = False
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the troublesheet scan as a reference by setting Compare to True, then refreshes the
    ''' tree grid and signature views. The tab is disabled throughout and restored after the Try
    ''' block, even on failure.
    ''' </summary>
    Private Sub btnSetCompareTS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetCompareTS.Click
        Dim lCount As Long
        Try

            TSTabEnable(False)
            m_bTSEnabled = False
            g_Dorrovel.TreeFormApplyChanges(-1, 0, True)

            g_Dorrovel.TreeFormGridEnable(False, 4)

            btnSetCompareTS.Enabled = False

            Dim strQuery As String

            ' With a sequence id, every component scan of that sequence is marked; otherwise only
            ' the one component scan is. E.g. sequence id 0 with scan id 42 updates only
            ' CompScanId 42.
            If m_TSSeqScanId > 0 Then
                strQuery = "UPDATE ComponentScans SET Compare = True WHERE SequenceScanId = " & m_TSSeqScanId.ToString
                g_Scan.ExecuteNonQuery(strQuery, False)
            Else
                strQuery = "UPDATE ComponentScans SET Compare = True WHERE CompScanId = " & m_TSScanId.ToString
                g_Scan.ExecuteNonQuery(strQuery, False)
            End If

            ' The sequence row itself is marked only when a sequence id is present.
            If m_TSSeqScanId > 0 Then
                strQuery = "UPDATE SequenceScans SET Compare = True WHERE SeqScanId = " & m_TSSeqScanId.ToString
                g_Scan.ExecuteNonQuery(strQuery, True)
            End If

            UpdateCompare(False, True)
            g_Dorrovel.TreeFormGridEnable(True, 4)
            g_Dorrovel.TreeFormGridUpdate(4, False)
            RefreshSignaturesTab(True)

            ' The row count is checked only when GetRowCount succeeds.
            If g_Scan.GetRowCount(lCount) Then
                If lCount = 1 Then
                    'Single Scan, need to refresh grid
                    TSBuildSequenceItemList()
                End If
            End If


        Catch ex As Exception
            DisplayException(ex)
        End Try
        g_Dorrovel.TreeFormGridEnable(True, 4)
        m_bTSEnabled = True
        TSTabEnable(True)
        ' For the GoldDisk software types the merge button takes the focus after marking.
        If g_SoftwareType = SoftwareType.GoldDisk Or g_SoftwareType = SoftwareType.GoldDiskUser Then
            btnMergeTS.Focus()
        End If
    End Sub

#Region "Set T1 GCard Signal On/Off"

    ''' <summary>
    ''' Turns the tracker's test signal on or off and returns whether it worked. A missing tracker,
    ''' a nonzero error, or an exception gives False; ERROR_VERTICAL_SCAN_LAYOUT is tolerated as
    ''' success.
    ''' </summary>
    Public Function SetSignalOn(ByVal bOn As Boolean) As Boolean
        Try
            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot set Signal on Tracker, Tracker not connected.", MsgBoxStyle.Critical, "Set Signal On", True)
                Return False
            End If
            Dim Err As TrackerError = g_Tracker.SetSignalON(bOn)
            If Err <> 0 And Err <> TrackerError.ERROR_VERTICAL_SCAN_LAYOUT Then
                DisplayMessage("Cannot set Signal on Tracker to " & ConvertToString(bOn) & ". " & _
                               g_Tracker.ErrorMessage(Err), MsgBoxStyle.Critical, "Set Signal On", True)
                Return False
            End If
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

#End Region

End Class
