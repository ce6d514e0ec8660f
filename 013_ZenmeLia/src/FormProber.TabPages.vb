Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The same flag makes the page-change handler refuse changes while it is set.
    ''' </summary>
    Public Function InPanelizing() As Boolean

        InPanelizing = m_InPanelizing

    End Function

    ''' <summary>
    ''' This handler guards page changes. It refuses a change while busy, or when the acquire page
    ''' is chosen on a prober that is not two-pin. Otherwise it lowers Z, resizes images and runs
    ''' UpdateProberTabPages.
    ''' </summary>
    Private Sub TabControl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try


            ' Setting SelectedIndex back reverts the user's click. Exit Sub skips the assignment
            ' at the end, so m_PreviousTab keeps the page being returned to.
            If g_ScanInProcess = True Or m_InPanelizing = True Then
                g_Dorrovel.SetStatusMessage("", False)
                TabControl.SelectedIndex = m_PreviousTab
                Exit Sub
            End If

            ' Page 4 (acquire) is reachable only when IsTwoPin() is True. For example, clicking it
            ' on any other prober bounces back to the previous page.
            If TabControl.SelectedIndex = 4 And IsTwoPin() = False Then
                TabControl.SelectedIndex = m_PreviousTab
                Exit Sub
            End If

            'Make sure we move down first
            MoveZ(0, True, True)

            ' This runs after the Z move and before UpdateProberTabPages, so the new page's
            ' picture box is sized before any image is drawn into it.
            AdjustImageSize()

            'Update Prober Tabs
            UpdateProberTabPages()

            g_Dorrovel.SetStatusMessage("", False)

        Catch ex As Exception
            DisplayException(ex)
        End Try

        ' It is recorded after the Try, so the page is remembered even when setup threw, and a
        ' later refused change returns here.
        m_PreviousTab = TabControl.SelectedIndex

    End Sub

    ''' <summary>
    ''' This brings the selected page into a working state. It refreshes which pages are enabled,
    ''' lowers Z or re-ticks the motor boxes when leaving certain pages, runs the per-page setup,
    ''' and decides whether the heads must move between camera and probe positions before the camera
    ''' image is shown.
    ''' </summary>
    Public Sub UpdateProberTabPages()

        Dim drNew As DataRow = Nothing
        Dim err As TaltaRio.Prober.ProberError
        Dim rv As Integer = 0

        Try

            ' This exit is inside the Try, so the Finally still restores the default cursor, but
            ' the closing status reset after the Try is skipped.
            If g_Prober Is Nothing Then
                Exit Sub
            End If

            g_Dorrovel.Cursor = Cursors.WaitCursor

            ' This runs first, so pages that just lost their prerequisites are disabled and
            ' release their images before the selected page is set up.
            EnableTabs()

            g_Dorrovel.SetStatusMessage("Update Prober Tabs", False)

            ' Both live-camera boxes are cleared on every call, so no page inherits a running live
            ' view.
            chkLiveCamera.Checked = False
            chkOffsetLiveCamera.Checked = False

            m_StoredImageMode = False

            ' Only a genuine page change runs this block; a repeat call for the same page skips
            ' the Z move and the motor boxes.
            If m_TabSel <> TabControl.SelectedIndex Then

                ' Leaving the teach height, offset, probe or acquire page repeats the Z-down call,
                ' but only while a sequence is loaded whose id is not "0".
                If (m_TabSel = 3 Or m_TabSel = 0 Or m_TabSel = 8 Or m_TabSel = 4) _
                        AndAlso g_Sequence IsNot Nothing _
                        AndAlso (g_Sequence.GetId() IsNot Nothing And g_Sequence.GetId() <> "0") Then
                    MoveZ(0, True, True)
                End If

                ' Leaving the camera or probe page ticks all three motor boxes again, whatever
                ' they were set to on that page.
                If m_TabSel = 7 Or m_TabSel = 8 Then
                    chkXMotor.Checked = True
                    chkYMotor.Checked = True
                    chkZMotor.Checked = True
                End If

            End If

            ' It is updated before the Select Case, so the dispatch and the camera-mode test below
            ' both use the new page.
            m_TabSel = TabControl.SelectedIndex

            'Update probe offset box if there is one.
            GetXYZPosition()

            'Check the camera
            rv = GetCamera()

            Select Case m_TabSel

                Case 0
                    '----- Offset Tab -----

                    If IsTwoHeadProber() = True Then
                        ' On a two-head prober, the offset, probe, camera, panelize and acquire
                        ' pages all start with DoScanXYHome before their controls are set.
                        DoScanXYHome()
                    End If

                    ' In Camera mode the offset picture is kept. In any other mode its image and
                    ' m_bmpOffset are released before the page is set up.
                    If cboMode.Text <> "Camera" Then
                        'No Live Camera during Camera mode
                        'Free memory associated with image boxes
                        If picOffset.Image IsNot Nothing Then
                            ' The image is detached from the box before it is disposed, so the
                            ' control never holds a disposed image.
                            Dim ActiveImage As Image
                            ActiveImage = picOffset.Image
                            picOffset.Image = Nothing
                            ActiveImage.Dispose()
                        End If

                        If m_bmpOffset IsNot Nothing Then
                            m_bmpOffset.Dispose()
                        End If

                    End If

                    ' drNew stays Nothing without a sequence, which skips both slot lookups below.
                    If g_Sequence IsNot Nothing Then
                        g_Sequence.GetCurrentDataRow(drNew)
                    Else
                        drNew = Nothing
                    End If

                    ' The offset page always starts on the right probe, and on a DH2 prober the
                    ' head is also switched to match.
                    rbOffsetProbeRight.Checked = True
                    If IsDH2() = True Then
                        ChangeProbeRight(Tabs.Offset, True, False)
                    End If

                    ' This forces a repaint, so the page shows its new state before the offset
                    ' displays and slot lookups, which may take time.
                    Update()

                    ' The offsets held in memory are displayed before the slot lookup runs for the
                    ' current row.
                    DisplayXYOffsets(m_XYZOffset.XOffset, m_XYZOffset.YOffset, m_XYZOffset2.XOffset, m_XYZOffset2.YOffset)
                    DisplayZOffset(m_XYZOffset.ZOffset)
                    m_ZOffsetDown = 0
                    m_ZOffsetDown2 = 0

                    If drNew IsNot Nothing Then
                        'Get the offsets for the current slot
                        GetRegOffsetForOffsetTab(ConvertToString(drNew.Item("Slot")), 0)
                        ' The slot combo takes the current row's Slot column, so the page opens on
                        ' the slot of the current sequence row.
                        cboSlot.Text = ConvertToString(drNew.Item("Slot"))
                    End If

                    'Update the XYZ deltas from the registry.
                    DisplayDeltaOffsets(m_XYZOffsetDelta.XOffset, m_XYZOffsetDelta.YOffset, m_XYZOffsetDelta.ZOffset)
                    If drNew IsNot Nothing Then
                        GetRegDeltaOffsetForOffsetTab(ConvertToString(drNew.Item("Slot")))
                    End If

                    'Display Refresh for Offset tab
                    SetOffsetDeltas()

                    drNew = Nothing

                Case 2
                    '----- Teach Tab -----

                    InitTeachTab()

                Case 3
                    '----- Teach Height Tab -----

                    InitTeachHeightTab()

                Case 1
                    '----- Align Tab -----

                    InitAlignTab()

                Case 5
                    '----- Realign Tab -----

                    InitRealignTab()

                Case 8
                    '----- Probe Tab -----

                    If IsTwoHeadProber() = True Then

                        DoScanXYHome()

                        ' The radios follow two hardware options. With twoprobes_left False, the
                        ' right button is disabled and left is checked; with twoprobes_right
                        ' False, right is checked and left is disabled. If both are False, left is
                        ' checked and then right, leaving right checked with both buttons
                        ' disabled.
                        If CBool(g_OptHardware(opt.twoprobes_left)) = False Then
                            rbProbeProbeRight.Enabled = False
                            rbProbeProbeLeft.Checked = True
                        Else
                            rbProbeProbeRight.Enabled = True
                        End If

                        If CBool(g_OptHardware(opt.twoprobes_right)) = False Then
                            rbProbeProbeRight.Checked = True
                            rbProbeProbeLeft.Enabled = False
                        Else
                            rbProbeProbeLeft.Enabled = True
                        End If

                    End If

                    ' Both common-pin combos then start at index 0. Setting that index on an empty
                    ' list throws, and the Catch would report it.
                    LoadSlotInfo(cboProbeSlot)

                    cboCommonPin1.SelectedIndex = 0
                    cboCommonPin2.SelectedIndex = 0

                    chkChannelA.Checked = True
                    ' The box is checked only when the tracker_none option equals Tracker(4) or
                    ' Tracker(8); otherwise it is cleared.
                    chkInternalTracker.Checked = g_OptHardware(opt.tracker_none) = Tracker(4) Or g_OptHardware(opt.tracker_none) = Tracker(8)
                    chkZ1Signal.Checked = True

                    ' The current drive and air checkbox states are pushed to the hardware for the
                    ' chosen probe. Each call's error is shown in a message, and the next call
                    ' still runs.
                    If rbProbeProbeLeft.Checked = True Then
                        err = g_Prober.DriveEnable5V(2, chkProbe5VDrive1.Checked, chkProbe5VDrive2.Checked, chkProbe5VDrive3.Checked, chkProbe5VDrive4.Checked)
                        If err <> TaltaRio.Prober.ProberError.None Then
                            DisplayMessage(g_Prober.ErrorMessage(err), MsgBoxStyle.OkCancel, "Update Prober Tab Pages", True)
                        End If
                        err = g_Prober.DriveEnable24V(2, chkProbe24VDrive1.Checked, chkProbe24VDrive2.Checked, chkProbe24VDrive3.Checked, chkProbeAir.Checked)
                        If err <> TaltaRio.Prober.ProberError.None Then
                            DisplayMessage(g_Prober.ErrorMessage(err), MsgBoxStyle.OkCancel, "Update Prober Tab Pages", True)
                        End If
                    Else
                        err = g_Prober.DriveEnable5V(1, chkProbe5VDrive1.Checked, chkProbe5VDrive2.Checked, chkProbe5VDrive3.Checked, chkProbe5VDrive4.Checked)
                        If err <> TaltaRio.Prober.ProberError.None Then
                            DisplayMessage(g_Prober.ErrorMessage(err), MsgBoxStyle.OkCancel, "Update Prober Tab Pages", True)
                        End If
                        err = g_Prober.DriveEnable24V(1, chkProbe24VDrive1.Checked, chkProbe24VDrive2.Checked, chkProbe24VDrive3.Checked, chkProbeAir.Checked)
                        If err <> TaltaRio.Prober.ProberError.None Then
                            DisplayMessage(g_Prober.ErrorMessage(err), MsgBoxStyle.OkCancel, "Update Prober Tab Pages", True)
                        End If
                    End If

                Case 7
                    '----- Camera Tab -----

                    If IsTwoHeadProber() = True Then
                        DoScanXYHome()
                        ' Both DFK buttons are shown only for camera option values "2", "3" or "4"
                        ' and are hidden for any other value.
                        If g_OptHardware(opt.camera) = "2" Or g_OptHardware(opt.camera) = "3" Or g_OptHardware(opt.camera) = "4" Then
                            btnDFKProperties.Visible = True
                            btnDFKSettings.Visible = True
                        Else
                            btnDFKProperties.Visible = False
                            btnDFKSettings.Visible = False
                        End If
                        ' The camera page radios use the same enabling rule as the probe page.
                        If CBool(g_OptHardware(opt.twoprobes_left)) = False Then
                            rbCameraProbeRight.Enabled = False
                            rbCameraProbeLeft.Checked = True
                        Else
                            rbCameraProbeRight.Enabled = True
                        End If
                        If CBool(g_OptHardware(opt.twoprobes_right)) = False Then
                            rbCameraProbeRight.Checked = True
                            rbCameraProbeLeft.Enabled = False
                        Else
                            rbCameraProbeLeft.Enabled = True
                        End If
                    End If

                    ' On DH2 the head follows the checked camera radio, while a two-pin prober
                    ' always switches to the right probe. The brightness controls show only on
                    ' these two prober types.
                    If IsDH2() = True Then
                        lblCameraBrightness.Visible = True
                        nudCameraBrightness.Visible = True
                        If rbCameraProbeRight.Checked Then
                            ChangeProbeRight(Tabs.Camera, True, False)
                        Else
                            ChangeProbeLeft(Tabs.Camera, True, False)
                        End If
                    ElseIf IsTwoPin() = True Then
                        ChangeProbeRight(Tabs.Camera, True, False)
                        lblCameraBrightness.Visible = True
                        nudCameraBrightness.Visible = True
                    Else
                        lblCameraBrightness.Visible = False
                        nudCameraBrightness.Visible = False
                    End If

                    ' This runs last, so the camera controls see the radio and visibility settings
                    ' made above.
                    SetCameraControls()

                Case 6
                    '----- Panelization Tab -----

                    If IsTwoHeadProber() = True Then
                        DoScanXYHome()
                    End If

                    ' Panelize always switches to the right probe, whatever the prober type.
                    ChangeProbeRight(Tabs.Panelize, True, False)

                Case 4
                    '----- Acquire Tab -----


                    If pnlAcquire.Enabled = True Then

                        If IsTwoHeadProber() = True Then

                            DoScanXYHome()

                        End If

                        ' Only the Z sub-page releases the acquire image, because the other
                        ' sub-pages count as camera mode below.
                        If tcAcquire.SelectedTab Is tcAcquire.TabPages("tabAcquireZ") Then
                            'Free memory associated with image boxes
                            If picAcquire.Image IsNot Nothing Then
                                Dim ActiveImage As Image
                                ActiveImage = picAcquire.Image
                                picAcquire.Image = Nothing
                                ActiveImage.Dispose()
                            End If

                            If m_bmpAcquire IsNot Nothing Then
                                m_bmpAcquire.Dispose()
                            End If
                        End If

                        If g_Sequence IsNot Nothing Then
                            g_Sequence.GetCurrentDataRow(drNew)
                        Else
                            drNew = Nothing
                        End If

                        ' This mirrors the offset page: Z1 and the right probe, a repaint, then
                        ' the current row's slot offsets and deltas.
                        rbAcquireZ1.Checked = True
                        ChangeProbeRight(Tabs.Acquire, True, False)

                        Update()

                        If drNew IsNot Nothing Then
                            'Get the offsets for the current slot
                            GetRegOffsetForOffsetTab(ConvertToString(drNew.Item("Slot")), 0)
                            cboAcquireSlot.Text = ConvertToString(drNew.Item("Slot"))
                        End If

                        If drNew IsNot Nothing Then
                            GetRegDeltaOffsetForOffsetTab(ConvertToString(drNew.Item("Slot")))
                        End If


                        'Display Refresh for Offset tab
                        SetOffsetDeltas()

                        drNew = Nothing

                    End If


            End Select

            'Draw target box
            Dim CameraMode As Boolean = g_bCameraMode

            ' Camera mode is on for the align, teach, panelize, realign and camera pages, for the
            ' offset page in Camera mode, and for acquire on any sub-page other than Z. The probe
            ' and teach height pages are never in camera mode.
            g_bCameraMode = m_TabSel = 1 Or m_TabSel = 2 Or m_TabSel = 6 Or m_TabSel = 5 Or m_TabSel = 7 Or (m_TabSel = 0 And cboMode.Text = "Camera") _
                Or (m_TabSel = 4 And Not (tcAcquire.SelectedTab Is tcAcquire.TabPages("tabAcquireZ")))
            ' The heads move only when the mode actually flips and an offset exists. For example,
            ' going from the probe page to align sets the flag True, so DoCameraMode shifts each
            ' head by its offset; going back subtracts it.
            If g_bCameraMode <> CameraMode And HaveOffset() Then
                ' Two-head probers skip the move on the offset and acquire pages, which have just
                ' homed through DoScanXYHome.
                If Not (IsTwoHeadProber() And (m_TabSel = 0 Or m_TabSel = 4)) Then
                    DoCameraMode()
                End If
                ' This early exit happens only when the mode flipped. It leaves the offset page in
                ' Prober mode, or acquire on its Z sub-page, without drawing the camera image, and
                ' it skips the trailing status reset.
                If (m_TabSel = 0 And cboMode.Text = "Prober") _
                    Or (m_TabSel = 4 And tcAcquire.SelectedTab Is tcAcquire.TabPages("tabAcquireZ")) Then
                    Exit Sub
                End If
            End If

            ' DisplayCameraImage gets True only when GetCamera returned 0 earlier in this call.
            DisplayCameraImage(rv = 0)

        Catch ex As Exception
            DisplayException(ex)
        Finally
            g_Dorrovel.Cursor = Cursors.Default
        End Try

        ' This runs after the Try, so the Exit Sub paths above skip it, but a caught exception
        ' does not.
        g_Dorrovel.SetStatusMessage("", False)

    End Sub

    ''' <summary>
    ''' This tears the pane down when a board is closed. It homes the prober, then releases the
    ''' images held by the align, realign, teach and panelize pages; the offset, camera and acquire
    ''' images are not touched here.
    ''' </summary>
    Public Sub DoProberPaneOnCloseBoard()

        Try

            ' Without a prober, nothing is homed and no image is released.
            If g_Prober Is Nothing Then
                Exit Sub
            End If

            ' Homing comes first; if it throws, the Catch reports it and none of the images below
            ' are released.
            ProberInitHome(False, False)

            'Free memory for Align tab
            If picAlign.Image IsNot Nothing Then
                Dim ActiveImage As Image
                ActiveImage = picAlign.Image
                picAlign.Image = Nothing
                ActiveImage.Dispose()
                ' The bitmap field is disposed only when its picture box still had an image.
                If m_bmpAlign IsNot Nothing Then
                    m_bmpAlign.Dispose()
                End If
            End If

            'Free memory for Realign tab
            If picRealign.Image IsNot Nothing Then
                Dim ActiveImage As Image
                ActiveImage = picRealign.Image
                picRealign.Image = Nothing
                ActiveImage.Dispose()
                If m_bmpRealign IsNot Nothing Then
                    m_bmpRealign.Dispose()
                End If
            End If

            'Free memory for Teach tab
            If picTeach.Image IsNot Nothing Then
                Dim ActiveImage As Image
                ActiveImage = picTeach.Image
                picTeach.Image = Nothing
                ActiveImage.Dispose()
                If m_bmpTeach IsNot Nothing Then
                    m_bmpTeach.Dispose()
                End If
            End If

            'Free memory for Panelize tab
            If picPanelize.Image IsNot Nothing Then
                Dim ActiveImage As Image
                ActiveImage = picPanelize.Image
                picPanelize.Image = Nothing
                ActiveImage.Dispose()
                If m_bmpPanelize IsNot Nothing Then
                    m_bmpPanelize.Dispose()
                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' This derives each page's availability from what is connected and loaded. It touches only
    ''' pages whose state differs, releasing a page's images before disabling it. For example, with
    ''' prober and camera connected, an offset known and a sequence loaded but not aligned, the
    ''' offset, align, probe, camera and acquire pages are enabled, while teach, teach height,
    ''' realign and panelize are disabled.
    ''' </summary>
    Public Sub EnableTabs()

        Try
            Dim EnableOffsetTab As Boolean
            Dim EnableProbeTab As Boolean
            Dim EnableTeachTab As Boolean
            Dim EnableHeightTab As Boolean
            Dim EnableAlignTab As Boolean
            Dim EnableRealignTab As Boolean
            Dim EnablePanelizeTab As Boolean
            Dim EnableCameraTab As Boolean
            Dim EnableAcquireTab As Boolean

            g_Dorrovel.SetStatusMessage("Enabling Prober Tabs...", False)

            Dim ProberPresent As Boolean
            If g_Prober Is Nothing Then
                ProberPresent = False
            Else
                ProberPresent = True
            End If


            Dim CameraPresent As Boolean
            If g_Camera Is Nothing Then
                CameraPresent = False
            Else
                CameraPresent = True
            End If

            ' HaveOffset, SequenceAligned and the global objects are each read once, so all flags
            ' reflect the state at this call.
            Dim OffsetPresent As Boolean
            If HaveOffset() = False Then
                OffsetPresent = False
            Else
                OffsetPresent = True
            End If

            Dim AlignmentPresent As Boolean
            If g_Dorrovel.SequenceAligned() = False Then
                AlignmentPresent = False
            Else
                AlignmentPresent = True
            End If

            Dim SequencePresent As Boolean
            Dim Count As Long

            ' A sequence counts as present only with at least one row and a non-Nothing id; an
            ' empty or id-less sequence disables every page that needs it.
            If g_Sequence Is Nothing Then
                SequencePresent = False
            Else
                g_Sequence.GetRowCount(Count)
                If Count < 1 Or (g_Sequence.GetId Is Nothing) Then
                    SequencePresent = False
                Else
                    SequencePresent = True
                End If
            End If

            ' Count is reused here, and the component table counts as present with one or more
            ' rows.
            Dim ComponentPresent As Boolean
            If g_Component Is Nothing Then
                ComponentPresent = False
            Else
                g_Component.GetRowCount(Count)
                If Count < 1 Then
                    ComponentPresent = False
                Else
                    ComponentPresent = True
                End If
            End If

            ' The prerequisites build on each other. Probe needs only the prober; offset and
            ' camera add the camera; acquire adds the offset; align adds a sequence; realign and
            ' panelize add alignment; teach and teach height also need components.
            EnableOffsetTab = ProberPresent And CameraPresent
            EnableAlignTab = ProberPresent And CameraPresent And OffsetPresent And SequencePresent
            EnableTeachTab = ProberPresent And CameraPresent And OffsetPresent And SequencePresent And AlignmentPresent And ComponentPresent
            EnableHeightTab = ProberPresent And CameraPresent And OffsetPresent And SequencePresent And AlignmentPresent And ComponentPresent
            EnableRealignTab = ProberPresent And CameraPresent And OffsetPresent And SequencePresent And AlignmentPresent
            EnablePanelizeTab = ProberPresent And CameraPresent And OffsetPresent And SequencePresent And AlignmentPresent
            EnableProbeTab = ProberPresent
            EnableCameraTab = ProberPresent And CameraPresent
            EnableAcquireTab = ProberPresent And CameraPresent And OffsetPresent

            g_Dorrovel.SetStatusMessage("Enabling Changed Prober Tabs...", False)

            ' Comparing first avoids redundant Enabled writes and repaints. The offset and align
            ' pages are switched through their panels, the others through their tab pages.
            If pnlOffset.Enabled <> EnableOffsetTab Then
                g_Dorrovel.SetStatusMessage("Enable Offset Tab...", False)
                If EnableOffsetTab = False Then
                    If picOffset IsNot Nothing Then
                        If picOffset.Image IsNot Nothing Then
                            Dim ActiveImage As Image
                            ActiveImage = picOffset.Image
                            picOffset.Image = Nothing
                            ActiveImage.Dispose()
                        End If

                        If m_bmpOffset IsNot Nothing Then
                            m_bmpOffset.Dispose()
                        End If
                    End If
                End If
                pnlOffset.Enabled = EnableOffsetTab
                pnlOffset.Update()
            End If

            If pnlAlign.Enabled <> EnableAlignTab Then
                g_Dorrovel.SetStatusMessage("Enable Align Tab...", False)
                If EnableAlignTab = False Then
                    If picAlign IsNot Nothing Then
                        If picAlign.Image IsNot Nothing Then
                            Dim ActiveImage As Image
                            ActiveImage = picAlign.Image
                            picAlign.Image = Nothing
                            ActiveImage.Dispose()
                        End If

                        If m_bmpAlign IsNot Nothing Then
                            m_bmpAlign.Dispose()
                        End If
                    End If
                End If
                pnlAlign.Enabled = EnableAlignTab
                pnlAlign.Update()
            End If

            If tabTeach.Enabled <> EnableTeachTab Then
                If EnableTeachTab = False Then
                    If picTeach IsNot Nothing Then
                        If picTeach.Image IsNot Nothing Then
                            Dim ActiveImage As Image
                            ActiveImage = picTeach.Image
                            picTeach.Image = Nothing
                            ActiveImage.Dispose()
                        End If

                        If m_bmpTeach IsNot Nothing Then
                            m_bmpTeach.Dispose()
                        End If
                    End If
                End If
                g_Dorrovel.SetStatusMessage("Enable Teach Tab...", False)
                tabTeach.Enabled = EnableTeachTab
                tabTeach.Update()
            End If

            ' No picture box is handled for the teach height page, so it is switched without
            ' releasing an image.
            If tabHeight.Enabled <> EnableHeightTab Then
                g_Dorrovel.SetStatusMessage("Enable Height Tab...", False)
                tabHeight.Enabled = EnableHeightTab
                tabHeight.Update()
            End If

            If tabRealign.Enabled <> EnableRealignTab Then
                g_Dorrovel.SetStatusMessage("Enable Realign Tab...", False)
                If EnableRealignTab = False Then
                    If picRealign IsNot Nothing Then
                        If picRealign.Image IsNot Nothing Then
                            Dim ActiveImage As Image
                            ActiveImage = picRealign.Image
                            picRealign.Image = Nothing
                            ActiveImage.Dispose()
                        End If

                        If m_bmpRealign IsNot Nothing Then
                            m_bmpRealign.Dispose()
                        End If
                    End If
                End If
                tabRealign.Enabled = EnableRealignTab
                tabRealign.Update()
            End If

            If tabPanelize.Enabled <> EnablePanelizeTab Then
                g_Dorrovel.SetStatusMessage("Enable Panelize Tab...", False)
                If EnablePanelizeTab = False Then
                    If picPanelize IsNot Nothing Then
                        If picPanelize.Image IsNot Nothing Then
                            Dim ActiveImage As Image
                            ActiveImage = picPanelize.Image
                            picPanelize.Image = Nothing
                            ActiveImage.Dispose()
                        End If

                        If m_bmpPanelize IsNot Nothing Then
                            m_bmpPanelize.Dispose()
                        End If
                    End If
                End If
                tabPanelize.Enabled = EnablePanelizeTab
                tabPanelize.Update()
            End If

            If tabProbe.Enabled <> EnableProbeTab Then
                g_Dorrovel.SetStatusMessage("Enable Prober Tab...", False)
                tabProbe.Enabled = EnableProbeTab
                tabProbe.Update()
            End If

            If tabCamera.Enabled <> EnableCameraTab Then
                g_Dorrovel.SetStatusMessage("Enable Camera Tab...", False)
                If EnableCameraTab = False Then
                    If picCamera IsNot Nothing Then
                        If picCamera.Image IsNot Nothing Then
                            Dim ActiveImage As Image
                            ActiveImage = picCamera.Image
                            picCamera.Image = Nothing
                            ActiveImage.Dispose()
                        End If

                        If m_bmpCamera IsNot Nothing Then
                            m_bmpCamera.Dispose()
                        End If
                    End If
                End If
                tabCamera.Enabled = EnableCameraTab
                tabCamera.Update()
            End If
            'Acquire is an exception.  The drivers, are needed since they're moved to probe obj.
            'However, they are not present if sequence has at least one real component.  Not
            'processing since this isn't an issue for 2 Pin...
            If pnlAcquire.Enabled <> EnableAcquireTab Then
                ' On any prober that is not two-pin, the acquire panel keeps whatever Enabled
                ' state it already had.
                If IsTwoPin() = True Then
                    g_Dorrovel.SetStatusMessage("Enable Acquire Tab...", False)
                    If EnableAcquireTab = False Then
                        If picAcquire IsNot Nothing Then
                            If picAcquire.Image IsNot Nothing Then
                                Dim ActiveImage As Image
                                ActiveImage = picAcquire.Image
                                picAcquire.Image = Nothing
                                ActiveImage.Dispose()
                            End If

                            If m_bmpAcquire IsNot Nothing Then
                                m_bmpAcquire.Dispose()
                            End If
                        End If
                    End If
                    pnlAcquire.Enabled = EnableAcquireTab
                    pnlAcquire.Update()
                End If
            End If

            g_Dorrovel.SetStatusMessage("", False)

        Catch ex As Exception
            DisplayException(ex)
        End Try

        g_Dorrovel.SetStatusMessage("", False)

    End Sub

    ''' <summary>
    ''' This moves both heads between the probe and camera positions according to g_bCameraMode,
    ''' which the caller must set to the target mode first. Z goes to 0, the current XY of both
    ''' heads is read, and then it is shifted by the stored offsets and clamped.
    ''' </summary>
    Public Sub DoCameraMode()

        Dim xcroff As Double
        Dim ycroff As Double
        Dim xcroff2 As Double
        Dim ycroff2 As Double
        Dim err As TaltaRio.Prober.ProberError
        Dim ProberSlot As TaltaRio.Prober.ProberSlot

        ' The slot is fetched before the Try, so an exception here is not handled by this method's
        ' Catch.
        ProberSlot = GetProberSlot(True)

        Try
            ' If the Z move or the position query fails, the method returns without any XY move
            ' and without a message.
            If g_Prober.MoveZZPosition(0, 0, ProberSlot) <> TaltaRio.Prober.ProberError.None Then
                Exit Sub
            End If
            If g_Prober.QueryXYXY(xcroff, ycroff, xcroff2, ycroff2) <> TaltaRio.Prober.ProberError.None Then
                Exit Sub
            End If

            ' Entering camera mode adds the offset and leaving subtracts it. For example, X 100
            ' with XOffset 30 becomes 130 entering camera mode and 70 leaving it.
            If g_bCameraMode = True Then
                xcroff = xcroff + m_XYZOffset.XOffset
                ycroff = ycroff + m_XYZOffset.YOffset
                xcroff2 = xcroff2 + m_XYZOffset2.XOffset
                ycroff2 = ycroff2 + m_XYZOffset2.YOffset
            Else
                xcroff = xcroff - m_XYZOffset.XOffset
                ycroff = ycroff - m_XYZOffset.YOffset
                xcroff2 = xcroff2 - m_XYZOffset2.XOffset
                ycroff2 = ycroff2 - m_XYZOffset2.YOffset
            End If

            ' These are lower limits only: in camera mode no coordinate goes below its head's
            ' offset, and in probe mode none goes below 0. For example, leaving camera mode from X
            ' 10 with XOffset 30 gives -20, which is clamped to 0.
            If g_bCameraMode = True Then
                If xcroff < m_XYZOffset.XOffset Then xcroff = m_XYZOffset.XOffset
                If ycroff < m_XYZOffset.YOffset Then ycroff = m_XYZOffset.YOffset
                If xcroff2 < m_XYZOffset2.XOffset Then xcroff2 = m_XYZOffset2.XOffset
                If ycroff2 < m_XYZOffset2.YOffset Then ycroff2 = m_XYZOffset2.YOffset

            Else
                If xcroff < 0 Then xcroff = 0
                If ycroff < 0 Then ycroff = 0
                If xcroff2 < 0 Then xcroff2 = 0
                If ycroff2 < 0 Then ycroff2 = 0

            End If

            ' When IsTwoPin() is True, only the first head's XY is sent, with 0, 0 for the second.
            ' Move errors are shown, and the position is still read back afterwards.
            If IsTwoPin() = True Then
                'Do not move second probe position
                err = g_Prober.MoveXYXYPosition(xcroff, ycroff, 0, 0, True)
                If err <> TaltaRio.Prober.ProberError.None Then
                    DisplayMessage(g_Prober.ErrorMessage(err), MsgBoxStyle.OkOnly, "Do Camera Mode")
                End If
            Else
                err = g_Prober.MoveXYXYPosition(xcroff, ycroff, xcroff2, ycroff2, True)
                If err <> TaltaRio.Prober.ProberError.None Then
                    DisplayMessage(g_Prober.ErrorMessage(err), MsgBoxStyle.OkOnly, "Do Camera Mode")
                End If
            End If

            ' The displayed position is refreshed after every move attempt, whether or not it
            ' reported an error.
            GetXYZPosition()

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub


End Class
