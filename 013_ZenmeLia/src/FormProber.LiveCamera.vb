Imports TaltaRio
Imports System.Drawing.Imaging
Imports DorrovelAlignment
Imports HWVDBDatabase

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form


#Region " System "
    ''' <summary>
    ''' Each measurement string holds X/Y pairs in slot order: Top uses fields 0-1, Middle 2-3,
    ''' Bottom 4-5 and Base 6-7. For example, "38.5&lt;tab&gt;39.1&lt;tab&gt;41.0&lt;tab&gt;40.2"
    ''' with sSlot "Middle" gives X=41.0 and Y=40.2. With "Bottom" the string has only 4 fields, so
    ''' both stay 40.0.
    ''' </summary>
    Private Sub GetFactors(ByVal sSlot As String)
        Dim strArray() As String
        Try
            ' Defaults are applied first, so a missing string, a short string or an unknown slot
            ' name leaves 40.0 in place.
            m_XFactor = 40.0#
            m_YFactor = 40.0#

            m_XFactor2 = 40.0#
            m_YFactor2 = 40.0#

            'Get XY factors
            If (g_Measurement IsNot Nothing) Then
                strArray = Split(g_Measurement, vbTab)
                If (strArray IsNot Nothing) Then
                    Select Case sSlot
                        Case "Top"
                            If (strArray.Length >= 2) Then
                                m_XFactor = ConvertToDouble(strArray(0))
                                m_YFactor = ConvertToDouble(strArray(1))
                            End If
                        Case "Middle"
                            If (strArray.Length >= 4) Then
                                m_XFactor = ConvertToDouble(strArray(2))
                                m_YFactor = ConvertToDouble(strArray(3))
                            End If
                        Case "Bottom"
                            If (strArray.Length >= 6) Then
                                m_XFactor = ConvertToDouble(strArray(4))
                                m_YFactor = ConvertToDouble(strArray(5))
                            End If
                        Case "Base"
                            If (strArray.Length >= 8) Then
                                m_XFactor = ConvertToDouble(strArray(6))
                                m_YFactor = ConvertToDouble(strArray(7))
                            End If
                    End Select
                End If
            End If

            'Get XY2 factors
            If (g_Measurement2 IsNot Nothing) Then
                strArray = Split(g_Measurement2, vbTab)
                If (strArray IsNot Nothing) Then
                    Select Case sSlot
                        Case "Top"
                            If (strArray.Length >= 2) Then
                                m_XFactor2 = ConvertToDouble(strArray(0))
                                m_YFactor2 = ConvertToDouble(strArray(1))
                            End If
                        Case "Middle"
                            If (strArray.Length >= 4) Then
                                m_XFactor2 = ConvertToDouble(strArray(2))
                                m_YFactor2 = ConvertToDouble(strArray(3))
                            End If
                        Case "Bottom"
                            If (strArray.Length >= 6) Then
                                m_XFactor2 = ConvertToDouble(strArray(4))
                                m_YFactor2 = ConvertToDouble(strArray(5))
                            End If
                        Case "Base"
                            If (strArray.Length >= 8) Then
                                m_XFactor2 = ConvertToDouble(strArray(6))
                                m_YFactor2 = ConvertToDouble(strArray(7))
                            End If
                    End Select
                End If
            End If
        Catch excpt As Exception
            DisplayException(excpt)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the probe(s) to the component's stored height. The destination is built from the
    ''' slot's maximum Z travel, the camera's Z offset and the component Z.
    ''' </summary>
    Private Sub btnMoveCompNetUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveCompNetUp.Click
        Dim bTopSide As Boolean
        Dim rowComp As DataRow = Nothing
        Dim rowSeq As DataRow = Nothing
        Dim dZZDestination As Double
        Dim dZZDestination2 As Double
        Dim nError As Prober.ProberError
        Dim slot As Prober.ProberSlot = GetProberSlot(True)

        Try
            ' g_ScanInProcess acts as a re-entrancy lock shared with other operations. Every exit
            ' path below must clear it, or later scans and moves will be refused.
            If (g_ScanInProcess = True) Then Exit Sub
            g_ScanInProcess = True

            '+++++++++++++++++++++++++++++++++++++++++++++++
            'Bail if conditions not met
            '+++++++++++++++++++++++++++++++++++++++++++++++
            If (g_Prober Is Nothing) Then
                g_ScanInProcess = False
                Exit Sub
            End If

            If (txtStoredCompZUp.Text = "") Then
                g_ScanInProcess = False
                Exit Sub
            End If

            If (g_Sequence Is Nothing) Then
                g_ScanInProcess = False
                Exit Sub
            End If

            ' An Id that converts to 0 counts as no sequence loaded, the same as Nothing.
            If (ConvertToInteger(g_Sequence.GetId) = 0) Then
                g_ScanInProcess = False
                Exit Sub
            End If

            If (g_Component Is Nothing) Then
                g_ScanInProcess = False
                Exit Sub
            End If

            If (ConvertToInteger(g_Component.GetId) = 0) Then
                g_ScanInProcess = False
                Exit Sub
            End If

            g_Sequence.GetCurrentDataRow(rowSeq)

            If (rowSeq Is Nothing) Then
                g_ScanInProcess = False
                Exit Sub
            End If

            g_Component.GetCurrentDataRow(rowComp)

            If (ConvertToString(rowSeq.Item("Side")) = "Top") Then
                bTopSide = True
            Else
                bTopSide = False
            End If

            ' A component Z of exactly 0 skips the move entirely. Only the signature update is
            ' skipped with it, and the lock is still released.
            dZZDestination = ConvertToDouble(rowComp.Item("Z"))

            If (dZZDestination <> 0) Then

                ' Example: maximum travel 50000, m_XYZOffset.ZOffset 12000 and a converted
                ' component Z of 1500 give a destination of 39500. The converted Z comes from
                ' ConvertUOM called with "Microns" and the current unit of measure.
                Select Case (GetCamera())
                    Case FormProber.Camera.Left
                        dZZDestination = (g_Prober.GetMaximumZTravelMicrons(slot) - m_XYZOffset.ZOffset) + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(rowComp.Item("Z")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    Case FormProber.Camera.Right
                        dZZDestination = (g_Prober.GetMaximumZTravelMicrons(slot) - m_XYZOffset2.ZOffset) + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(rowComp.Item("Z")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    ' Only the Both case fills dZZDestination2. For Left or Right it stays 0 when
                    ' it is passed to MoveZZPosition below.
                    Case FormProber.Camera.Both
                        dZZDestination = (g_Prober.GetMaximumZTravelMicrons(slot) - m_XYZOffset.ZOffset) + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(rowComp.Item("Z")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        dZZDestination2 = (g_Prober.GetMaximumZTravelMicrons(slot) - m_XYZOffset2.ZOffset) + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(rowComp.Item("Z")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                End Select


                ' With "both" teach height checked, the two Z axes move together in one prober
                ' call and the position display is refreshed afterwards. Otherwise MoveZ moves a
                ' single axis to the first destination.
                If (rbTeachHeightBoth.Checked = True) Then
                    nError = g_Prober.MoveZZPosition(dZZDestination, dZZDestination2, slot, False, False)
                    ' Any non-zero ProberError shows the prober's own message and aborts before
                    ' the signature is updated.
                    If (nError <> 0) Then
                        DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.Critical, "Move Up", True)
                        g_ScanInProcess = False
                        Exit Sub
                    End If
                    GetXYZPosition()
                Else
                    If (MoveZ(dZZDestination, True, False) = False) Then
                        g_ScanInProcess = False
                        Exit Sub
                    End If
                End If

                UpdateSignature(Nothing, False)
            End If

            rowComp = Nothing
            rowSeq = Nothing
            g_ScanInProcess = False

        Catch excpt As Exception
            DisplayException(excpt)
            g_ScanInProcess = False
        End Try

    End Sub
    ''' <summary>
    ''' Redisplays positions, offsets and deltas after a unit-of-measure change, then reloads the Z
    ''' travel box and the jog text boxes.
    ''' </summary>
    Public Sub UpdateUOMValues()
        Try
            GetXYZPosition()

            ' When GetCamera returns 0, both cameras' XY offsets are shown. Otherwise the second
            ' camera's offsets take the first display slot and the second slot shows zeros.
            If GetCamera() = 0 Then
                DisplayXYOffsets(m_XYZOffset.XOffset, m_XYZOffset.YOffset, m_XYZOffset2.XOffset, m_XYZOffset2.YOffset)
                DisplayZOffset(m_XYZOffset.ZOffset)
            Else
                DisplayXYOffsets(m_XYZOffset2.XOffset, m_XYZOffset2.YOffset, 0, 0)
                DisplayZOffset(m_XYZOffset2.ZOffset)
            End If

            DisplayDeltaOffsets(m_XYZOffsetDelta.XOffset, m_XYZOffsetDelta.YOffset, m_XYZOffsetDelta.ZOffset)

            LoadZTravel()  'load component z position to z travel text box
            LoadTextBoxArray()  'load x y positions for Y10, Y5, Y1, I1, I5 and I10

        Catch excpt As Exception
            DisplayException(excpt)
            g_ScanInProcess = False
        End Try

    End Sub
#End Region

#Region " ContextMenu1 "
    ''' <summary>
    ''' The menu is rebuilt on every popup. Clear keeps items from accumulating, and it lets the
    ''' zoom items reflect the current m_CameraZoom. At zoom 2 or 3, both Zoom and UnZoom appear.
    ''' </summary>
    Private Sub ContextMenu1_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenu1.Popup
        Try
            ContextMenu1.MenuItems.Clear()
            ContextMenu1.MenuItems.Add("Copy", AddressOf CopyImage)
            ContextMenu1.MenuItems.Add("Save", AddressOf SaveImage)
            If (m_CameraZoom > 1) Then
                ContextMenu1.MenuItems.Add("UnZoom", AddressOf UnZoomImage)
            End If
            If (m_CameraZoom < 4) Then
                ContextMenu1.MenuItems.Add("Zoom", AddressOf ZoomImage)
            End If

            ' The offset-image items are offered only for two-pin setups while the Offset tab is
            ' selected.
            If (IsTwoPin() AndAlso TabControl.SelectedIndex = FormProber.Tabs.Offset) Then
                ContextMenu1.MenuItems.Add("Save Offset Image", AddressOf SaveOffsetImage)
                ContextMenu1.MenuItems.Add("Show Offset Image", AddressOf ShowOffsetImage)
            End If
        Catch excpt As Exception
            DisplayException(excpt)
            g_ScanInProcess = False
        End Try
    End Sub
    ''' <summary>
    ''' Picks the picture box of the selected tab. Teach has no entry here, so Copy on that tab puts
    ''' nothing on the clipboard.
    ''' </summary>
    Private Sub CopyImage(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim picImage As PictureBox = Nothing
        Try

            Select Case (TabControl.SelectedIndex)
                Case FormProber.Tabs.Align : picImage = picAlign
                Case FormProber.Tabs.Camera : picImage = picCamera
                Case FormProber.Tabs.Offset : picImage = picOffset
                Case FormProber.Tabs.Panelize : picImage = picPanelize
                Case FormProber.Tabs.Realign : picImage = picRealign
                Case FormProber.Tabs.Acquire : picImage = picAcquire
            End Select

            If (Not picImage Is Nothing) Then
                Clipboard.SetImage(picImage.Image)
            End If

        Catch excpt As Exception
            DisplayException(excpt)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike CopyImage, this includes the Teach tab. Tabs with no mapping leave PictureBox
    ''' Nothing, and nothing is saved.
    ''' </summary>
    Private Sub SaveImage(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim PictureBox As PictureBox = Nothing
        Dim Bitmap As Bitmap = Nothing
        Try

            Select Case (TabControl.SelectedIndex)
                Case FormProber.Tabs.Align : PictureBox = picAlign
                Case FormProber.Tabs.Camera : PictureBox = picCamera
                Case FormProber.Tabs.Offset : PictureBox = picOffset
                Case FormProber.Tabs.Panelize : PictureBox = picPanelize
                Case FormProber.Tabs.Realign : PictureBox = picRealign
                Case FormProber.Tabs.Teach : PictureBox = picTeach
                Case FormProber.Tabs.Acquire : PictureBox = picAcquire
            End Select

            If (PictureBox IsNot Nothing) Then
                ' The image is copied into a new Bitmap, and that copy is what gets written to
                ' disk.
                Bitmap = New Bitmap(PictureBox.Image)

                If (Bitmap Is Nothing) Then
                    Exit Sub
                End If

                SaveFileDialog1.FileName = "CameraImage.bmp"
                SaveFileDialog1.Filter = "Bitmap Files (*.bmp)|*.bmp"
                ' DockWindows(True) is called before the dialog opens. DockWindows(False) is
                ' called on both the cancel and OK paths so the two calls always pair up.
                g_Dorrovel.DockWindows(True)
                ' btnAlignSave is the dialog's owner window.
                If (SaveFileDialog1.ShowDialog(btnAlignSave) <> System.Windows.Forms.DialogResult.OK) Then
                    g_Dorrovel.DockWindows(False)
                    Bitmap.Dispose()
                    Exit Sub
                End If
                g_Dorrovel.DockWindows(False)

                Bitmap.Save(SaveFileDialog1.FileName, ImageFormat.Bmp)

                Bitmap.Dispose()
            End If
        Catch excpt As Exception
            If (Bitmap IsNot Nothing) Then Bitmap.Dispose()
            DisplayException(excpt)
        End Try
    End Sub
#End Region

#Region " LiveCamera "

    ''' <summary>
    ''' Turning live view on first switches realtime signature tracking off, then starts the timer.
    ''' Unchecking, including the unchecks done by the tick and LostFocus handlers, stops the timer.
    ''' </summary>
    Private Sub chkLiveCamera_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLiveCamera.CheckedChanged
        Try
            If (chkLiveCamera.Checked = True) Then
                g_Dorrovel.SignatureTrackerRealtime(False)
                TimerLiveCamera.Enabled = True
            Else
                TimerLiveCamera.Enabled = False
            End If
        Catch excpt As Exception
            DisplayException(excpt)
            g_ScanInProcess = False
        End Try
    End Sub

    ''' <summary>
    ''' The timer disables itself for the length of each tick, so a slow image grab cannot overlap
    ''' the next tick. It re-arms only at the end of a successful frame.
    ''' </summary>
    Private Sub TimerLiveCamera_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerLiveCamera.Tick
        Dim nZoom As Integer
        Dim bLiveCamera As Boolean
        Try
            TimerLiveCamera.Enabled = False

            GetXYZPosition()

            ' The right-probe radio selects camera argument 0; anything else selects 1.
            If (rbCameraProbeRight.Checked = True) Then
                If (DisplayCameraImage(FormProber.Tabs.Camera, nZoom, 0) = False) Then
                    chkLiveCamera.Checked = False
                    ' A failed grab unchecks the box and returns without re-enabling the timer,
                    ' which ends live view.
                    bLiveCamera = False
                    Exit Sub
                End If
            Else
                If (DisplayCameraImage(FormProber.Tabs.Camera, nZoom, 1) = False) Then
                    chkLiveCamera.Checked = False
                    bLiveCamera = False
                    Exit Sub
                End If
            End If

            ' The checked state is read before Focus and written back afterwards, so any handler
            ' run during the focus change does not leave the box altered. Focusing the box also
            ' keeps its LostFocus handler armed: clicking elsewhere then stops live view.
            bLiveCamera = chkLiveCamera.Checked
            chkLiveCamera.Focus()
            chkLiveCamera.Checked = bLiveCamera
            TimerLiveCamera.Enabled = True
        Catch excpt As Exception
            DisplayException(excpt)
        End Try
    End Sub

    ''' <summary>
    ''' Same self-rearming loop as TimerLiveCamera_Tick, but it draws into the Acquire tab and is
    ''' controlled by chkAcquireLive.
    ''' </summary>
    Private Sub TimerAcquireLiveCamera_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerAcquireLiveCamera.Tick
        Dim nZoom As Integer
        Dim bLiveCamera As Boolean
        Try
            TimerAcquireLiveCamera.Enabled = False

            GetXYZPosition()

            If (rbCameraProbeRight.Checked = True) Then
                If (DisplayCameraImage(FormProber.Tabs.Acquire, nZoom, 0) = False) Then
                    chkAcquireLive.Checked = False
                    bLiveCamera = False
                    Exit Sub
                End If
            Else
                If (DisplayCameraImage(FormProber.Tabs.Acquire, nZoom, 1) = False) Then
                    chkAcquireLive.Checked = False
                    bLiveCamera = False
                    Exit Sub
                End If
            End If

            bLiveCamera = chkAcquireLive.Checked
            chkAcquireLive.Focus()
            chkAcquireLive.Checked = bLiveCamera
            TimerAcquireLiveCamera.Enabled = True
        Catch excpt As Exception
            DisplayException(excpt)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the checkbox always ends live view. It unchecks the box and stops the timer
    ''' directly, in case no tick is pending.
    ''' </summary>
    Private Sub chkLiveCamera_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLiveCamera.LostFocus
        Try
            chkLiveCamera.Checked = False
            TimerLiveCamera.Enabled = False
        Catch excpt As Exception
            DisplayException(excpt)
        End Try
    End Sub
    Private Sub chkAcquireLive_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAcquireLive.LostFocus
        Try
            chkAcquireLive.Checked = False
            TimerAcquireLiveCamera.Enabled = False
        Catch excpt As Exception
            DisplayException(excpt)
        End Try
    End Sub

#End Region

#Region " Init "

    ''' <summary>
    ''' Only raises m_CancelCheck; it stops nothing by itself.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            m_CancelCheck = True
        Catch excpt As Exception
            DisplayException(excpt)
        End Try
    End Sub

    ''' <summary>
    ''' Runs its steps in order: clear stored alignment, select the Offset tab, fill the slot list,
    ''' and choose "Middle" for two-pin setups. It then records the tab, zeroes both Z-down offsets
    ''' and switches the probe side.
    ''' </summary>
    Private Sub InitOffsetTab()
        Try
            g_Dorrovel.SetStatusMessage("Init Offset Tab...", False)

            'Clear Alignment array
            g_Dorrovel.ClearAlignment()

            TabControl.SelectedIndex = Tabs.Offset

            LoadSlotInfo(cboSlot)

            If (IsTwoPin() = True) Then
                cboSlot.Text = "Middle"
            End If

            ' m_TabSel is taken from the control after the switch, so it holds the Offset index.
            m_TabSel = TabControl.SelectedIndex
            m_Zoffsetdown = 0
            m_Zoffsetdown2 = 0

            ChangeProbeRight(Tabs.Offset, True, False)

        Catch excpt As Exception
            DisplayException(excpt)
            g_ScanInProcess = False
        End Try

        ' The status message is cleared outside the Try, so it is reset even when initialisation
        ' throws.
        g_Dorrovel.SetStatusMessage("", False)
    End Sub

    ''' <summary>
    ''' Fills the Acquire slot list and selects "Middle" for two-pin setups, matching the Offset
    ''' tab.
    ''' </summary>
    Private Sub InitAcquireTab()
        Try
            g_Dorrovel.SetStatusMessage("Init Acquire Tab...", False)

            LoadSlotInfo(cboAcquireSlot)

            If (IsTwoPin() = True) Then
                cboAcquireSlot.Text = "Middle"
            End If

        Catch excpt As Exception
            DisplayException(excpt)
            g_ScanInProcess = False
        End Try
        g_Dorrovel.SetStatusMessage("", False)
    End Sub

#End Region

    ''' <summary>
    ''' The button caption doubles as the state flag. While DoAutoAlign(True) runs, the caption
    ''' reads "Cancel Auto Align", and a click in that state only sets m_bCancelAutoAlign and
    ''' restores the caption. On return, the caption is reset whether the alignment finished or was
    ''' cancelled.
    ''' </summary>
    Private Sub btnAutoAlign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoAlign.Click

        Try
            If (btnAutoAlign.Text = "Auto Align") Then
                btnAutoAlign.Text = "Cancel Auto Align"
                DoAutoAlign(True)
                btnAutoAlign.Text = "Auto Align"
            Else
                btnAutoAlign.Text = "Auto Align"
                m_bCancelAutoAlign = True
            End If

        Catch excpt As Exception
            DisplayException(excpt)
        End Try

    End Sub
End Class
