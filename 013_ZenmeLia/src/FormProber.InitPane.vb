#Region " Imports "

Imports ZenmeLia.ModRegistry
Imports TaltaRio
Imports DevExpress.XtraPrinting

#End Region

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form


#Region " Tab Control Pane Methods"

    ''' <summary>
    ''' Builds the prober pane in a fixed order. It resets the panelize and offset flags and reads
    ''' the image size. It detaches four event handlers, rebuilds and disables the tabs, and fills
    ''' the combo and text-box lists. It then applies the two-head, two-pin and lighting settings,
    ''' reattaches the handlers, reads the offset limits and shows the controls for the camera type.
    ''' Any exception is shown through DisplayException and is not rethrown. A failed LightControl
    ''' call is shown to the user and setup goes on.
    ''' </summary>
    Public Sub InitProberPane()
        Dim strProberType As String
        Dim status As Prober.ProberError
        Try
            ' Initialize properties

            strProberType = GetProberType()
            ' Both flags start False on every call, so calling this method again also resets any
            ' panelize or offset state already in progress.
            m_InPanelizing = False
            m_HaveOffset = False

            ' Get the image size
            If (g_Camera IsNot Nothing) Then
                ' The camera fills m_ImageSizeX and m_ImageSizeY. Without a camera, fixed 640 by
                ' 480 values are used, so later code always has a size to work with.
                g_Camera.GetImageSize(m_ImageSizeX, m_ImageSizeY)
            Else
                m_ImageSizeX = 640
                m_ImageSizeY = 480
            End If

            ' These handlers are detached because the code below changes the tabs, the X/Y motor
            ' check boxes and cboMode.SelectedIndex, and those changes would otherwise fire the
            ' handlers in the middle of setup. They are added back after the two-head, two-pin
            ' and lighting blocks.
            RemoveHandler TabControl.SelectedIndexChanged, AddressOf TabControl_SelectedIndexChanged
            RemoveHandler chkXMotor.CheckedChanged, AddressOf chkXMotor_CheckedChanged
            RemoveHandler chkYMotor.CheckedChanged, AddressOf chkYMotor_CheckedChanged
            RemoveHandler cboMode.SelectedIndexChanged, AddressOf cboMode_SelectedIndexChanged

            ' Initialize the first panel to be visible, with all options available
            ' Hide all panels
            TabControl.TabPages.Remove(tabAlign)
            ' Every page is removed and then added back, so after each call the tab order is
            ' always Offset, Align, Teach, Height, Acquire, Realign, Panelize, Camera, Probe,
            ' whatever the earlier order was.
            TabControl.TabPages.Remove(tabTeach)
            TabControl.TabPages.Remove(tabOffset)
            TabControl.TabPages.Remove(tabPanelize)
            TabControl.TabPages.Remove(tabRealign)
            TabControl.TabPages.Remove(tabProbe)
            TabControl.TabPages.Remove(tabHeight)
            TabControl.TabPages.Remove(tabCamera)
            TabControl.TabPages.Remove(tabAcquire)

            TabControl.TabPages.Add(tabOffset)
            TabControl.TabPages.Add(tabAlign)
            TabControl.TabPages.Add(tabTeach)
            TabControl.TabPages.Add(tabHeight)
            TabControl.TabPages.Add(tabAcquire)
            TabControl.TabPages.Add(tabRealign)
            TabControl.TabPages.Add(tabPanelize)
            TabControl.TabPages.Add(tabCamera)
            TabControl.TabPages.Add(tabProbe)

            ' All work areas start disabled and EnableTabs runs right after. For Offset, Align and
            ' Acquire the inner panel is disabled rather than the tab page, so those tabs can
            ' still be selected.
            pnlOffset.Enabled = False
            pnlAlign.Enabled = False
            tabTeach.Enabled = False
            tabHeight.Enabled = False
            tabRealign.Enabled = False
            tabPanelize.Enabled = False
            tabProbe.Enabled = False
            tabCamera.Enabled = False
            pnlAcquire.Enabled = False

            ' Default single-pin layout: the offset mode and probe groups are shown and
            ' auto-offset is hidden. The two-pin branch below reverses these four settings.
            gbOffsetMode.Visible = True
            gbOffsetProbe.Visible = True
            btnOffsetAutoOffset.Visible = False
            btnOffsetAutoOffset.Enabled = False

            EnableTabs()

            g_Dorrovel.SetStatusMessage("Init Prober Pane", False)

            ' Update repaints the combo at once so the "<Select>" placeholder shows while the rest
            ' of setup runs.
            cboPin.Items.Clear()
            cboPin.Text = "<Select>"
            cboPin.Update()
            cboGroup.Items.Clear()
            cboPinHeight.Items.Clear()

            ' Both slot pickers, on the align side and the acquire pane, are filled by the same
            ' loader, so they offer the same slots.
            LoadSlotInfo(cboSlot)
            LoadSlotInfo(cboAcquireSlot)

            ' The mode is set while cboMode_SelectedIndexChanged is detached, so the mode handler
            ' does not run for this starting value.
            cboMode.SelectedIndex = 0

            ' Load the rotation combo box
            cboRotation.Items.Clear()
            ' The entries are rotation angles in degrees; SelectedIndex 0 starts the component at
            ' "0".
            cboRotation.Items.Add("0")
            cboRotation.Items.Add("90")
            cboRotation.Items.Add("180")
            cboRotation.Items.Add("270")
            cboRotation.SelectedIndex = 0 ' Set to zero degrees

            ' The motor boxes are checked only when a prober object exists. The X and Y
            ' CheckedChanged handlers are detached here, so checking them does not run those
            ' handlers.
            If g_Prober IsNot Nothing Then
                chkXMotor.Checked = True
                chkYMotor.Checked = True
            End If

            If g_Prober IsNot Nothing Then
                chkZMotor.Checked = True
            End If

            cboRealign.Items.Clear() ' Init realigned pins

            ' Binds each pane's travel, position and mouse controls into m_TextBoxes and fills the
            ' travel fields from the hardware defaults.
            LoadTextBoxArray()

            ' Test for two headed prober
            If GetTwoHeadedProberFeature() Then
                ' Set for two headed mode
                If IsTwoHeadProber() Then
                    ' In two-head mode the limit check boxes are hidden, and the groups for
                    ' choosing a head and the common Z or C options are shown on every pane.
                    chkXLimit.Visible = False
                    chkYLimit.Visible = False
                    chkZLimit.Visible = False

                    gbOffsetProbe.Visible = True
                    gbHeadOffset.Visible = True

                    gbTeachProbe.Visible = True
                    gbTeachConnect.Visible = True
                    gbTeachHeightProbe.Visible = True

                    gbProbeProbe.Visible = True
                    gbCameraProbe.Visible = True

                    grpProbeTHP.Visible = True


                    chkSameZ.Visible = True
                    chkSameC.Visible = True

                    gbAcquireProbe.Visible = True
                    gbAcquireConnect.Visible = True

                    ' The two option checks run one after another, so the second can override the
                    ' first. If g_OptHardware(20) is False and g_OptHardware(21) is True, only the
                    ' left head can be chosen. If both are False, the right button is checked last
                    ' and both heads end up disabled.
                    If g_OptHardware(opt.twoprobes_left) = False Then
                        rbCameraProbeRight.Enabled = False
                        rbCameraProbeLeft.Checked = True
                        rbProbeProbeRight.Enabled = False
                        rbProbeProbeLeft.Checked = True
                    Else
                        rbCameraProbeRight.Enabled = True
                        rbProbeProbeRight.Enabled = True
                    End If

                    If g_OptHardware(opt.twoprobes_right) = False Then
                        rbCameraProbeRight.Checked = True
                        rbCameraProbeLeft.Enabled = False
                        rbProbeProbeRight.Checked = True
                        rbProbeProbeLeft.Enabled = False
                    Else
                        rbCameraProbeLeft.Enabled = True
                        rbProbeProbeLeft.Enabled = True
                    End If

                End If

                ' The lamp for the selected head is switched on from the registry value for this
                ' prober type, which defaults to "0". On DH2, a checked right camera button sends
                ' Brightness in the first argument; otherwise Brightness2 goes in the second. The
                ' other argument is always -1.
                If g_Prober IsNot Nothing Then
                    If (IsDH2()) Then
                        If (rbCameraProbeRight.Checked) Then
                            status = g_Prober.LightControl(StringToLong(GetRegKey("Brightness", "0", strProberType)), -1)
                            If status <> TaltaRio.Prober.ProberError.Success Then DisplayMessage(g_Prober.ErrorMessage(status), MsgBoxStyle.OkOnly, "Init Prober Pane", True)
                        Else
                            status = g_Prober.LightControl(-1, StringToLong(GetRegKey("Brightness2", "0", strProberType)))
                            If status <> TaltaRio.Prober.ProberError.Success Then DisplayMessage(g_Prober.ErrorMessage(status), MsgBoxStyle.OkOnly, "Init Prober Pane", True)
                        End If
                    ElseIf (IsTwoPin()) Then
                        status = g_Prober.LightControl(StringToLong(GetRegKey("Brightness", "0", strProberType)), -1)
                        If status <> TaltaRio.Prober.ProberError.Success Then DisplayMessage(g_Prober.ErrorMessage(status), MsgBoxStyle.OkOnly, "Init Prober Pane", True)
                    End If
                End If
            End If

            ' Set up head offsets for two pin
            If IsTwoPin() Then
                ' A two-pin prober has only the "Middle" slot, so every slot picker is forced to
                ' it and hidden. The factors are loaded for that slot, and auto-offset replaces
                ' the offset mode and probe groups.
                tabAcquire.Enabled = True
                gbTeachProbe.Visible = True
                gbHeadOffset.Visible = True
                gbSlot.Visible = False
                gbProbeSlot.Visible = False
                cboProbeSlot.Text = "Middle"
                cboSlot.Text = "Middle"
                cboAcquireSlot.Text = "Middle"


                gbAcquireProbe.Visible = True
                gbAcquireSlot.Visible = False


                ' If an NHX Offset mode and Offset Probe are unnecessary
                gbOffsetMode.Visible = False
                gbOffsetProbe.Visible = False

                btnOffsetAutoOffset.Visible = True
                btnOffsetAutoOffset.Enabled = True

                GetFactors("Middle")

                If g_Prober IsNot Nothing Then
                    ' Two-pin sets the lamp again even when the two-headed feature block above
                    ' already did so.
                    status = g_Prober.LightControl(StringToLong(GetRegKey("Brightness", "0", strProberType)), -1)
                    If status <> TaltaRio.Prober.ProberError.Success Then DisplayMessage(g_Prober.ErrorMessage(status), MsgBoxStyle.OkOnly, "Init Prober Pane", True)
                End If
            Else
                ' Any prober that is not two-pin keeps its slot groups visible so a slot can be
                ' chosen.
                gbSlot.Visible = True
                gbProbeSlot.Visible = True
                gbAcquireSlot.Visible = True
            End If

            ' Both common-pin combos start at their first entry, so they must already hold items,
            ' or setting SelectedIndex to 0 throws.
            cboCommonPin1.SelectedIndex = 0
            cboCommonPin2.SelectedIndex = 0


            chkChannelA.Checked = True
            ' The box is checked when g_OptHardware(0) matches either Tracker(4) or Tracker(8);
            ' the VB Or compares both values.
            chkInternalTracker.Checked = (g_OptHardware(opt.tracker_none) = Tracker(4) Or g_OptHardware(opt.tracker_none) = Tracker(8))
            chkZ1Signal.Checked = True

            ' Set up Event handlers for main form controls after setting their initial states
            AddHandler TabControl.SelectedIndexChanged, AddressOf TabControl_SelectedIndexChanged
            AddHandler chkXMotor.CheckedChanged, AddressOf chkXMotor_CheckedChanged
            AddHandler chkYMotor.CheckedChanged, AddressOf chkYMotor_CheckedChanged
            AddHandler cboMode.SelectedIndexChanged, AddressOf cboMode_SelectedIndexChanged

            ' Initialize program to camera mode
            g_bCameraMode = True


            ' The Z travel and Z move buttons on the offset pane always start disabled here,
            ' whatever the prober type.
            cboZTravelOffset.Enabled = False
            btnZUpOffset.Enabled = False
            btnZDownOffset.Enabled = False
            btnZHomeOffset.Enabled = False

            ' Fills the Z travel lists after LoadTextBoxArray has set their Text from the hardware
            ' defaults.
            LoadZTravel()

            ' In Tester, TestOnly and Control modes every button that saves or edits alignment,
            ' offset, Z or sequence data is hidden. In other modes these buttons keep their
            ' designer visibility.
            If g_SoftwareMode = SoftwareMode.Tester Or g_SoftwareMode = SoftwareMode.TestOnly Or g_SoftwareMode = SoftwareMode.Control Then
                btnAlignSave.Visible = False
                btnRealignSave.Visible = False
                btnReset.Visible = False
                btnResetOffset.Visible = False
                btnSaveAllPinZDown.Visible = False
                btnSaveCompZUp.Visible = False
                btnSaveOffset.Visible = False
                btnSavePinZDown.Visible = False
                btnSaveSeqZUp.Visible = False
                btnCreateNewSeq.Visible = False
                gbGroupSize.Visible = False
                btnSetPin.Visible = False
            End If

            ' Init the Sequence combo box
            LoadSequenceZUp()
            ' Both sequence lists are reloaded each time the pane is set up.
            LoadSequenceZDown()

            ' With a prober, all ten limits come from it, including those for the second head.
            ' Without one, only the six single-head limits come from g_OptProber entries 0 to 5,
            ' and the X2/Y2 limits keep whatever values they already held.
            If g_Prober IsNot Nothing Then
                cXOffsetMin = g_Prober.GetXOffsetMinimum()
                cXOffsetMax = g_Prober.GetXOffsetMaximum()
                cYOffsetMin = g_Prober.GetYOffsetMinimum()
                cYOffsetMax = g_Prober.GetYOffsetMaximum()
                cXOffsetMin2 = g_Prober.GetXOffset2Minimum()
                cXOffsetMax2 = g_Prober.GetXOffset2Maximum()
                cYOffsetMin2 = g_Prober.GetYOffset2Minimum()
                cYOffsetMax2 = g_Prober.GetYOffset2Maximum()
                cZOffsetMin = g_Prober.GetZOffsetMinimum()
                cZOffsetMax = g_Prober.GetZOffsetMaximum()
            Else
                ' Using the existing settings seems to be the best choice
                cXOffsetMin = ConvertToDouble(g_OptProber(0))
                cXOffsetMax = ConvertToDouble(g_OptProber(1))
                cYOffsetMin = ConvertToDouble(g_OptProber(2))
                cYOffsetMax = ConvertToDouble(g_OptProber(3))
                cZOffsetMin = ConvertToDouble(g_OptProber(4))
                cZOffsetMax = ConvertToDouble(g_OptProber(5))
            End If


            ' The camera type decides which tuning controls are shown. Basler shows only the DFK
            ' property buttons. DFK adds load, save and focus. Infinity shows everything except
            ' the DFK buttons. An unknown type hides them all. No camera leaves them as they were.
            If g_Camera IsNot Nothing Then
                ' Set up controls based on camera type
                Select Case g_Camera.GetCameraType()
                    Case DorrovelCamera.DorrovelCamera.CameraType.Basler
                        btnDFKProperties.Visible = True
                        btnDFKSettings.Visible = True
                        btnCameraLoad.Visible = False
                        btnCameraSave.Visible = False
                        gbGain.Visible = False
                        btnWhiteBalance.Visible = False
                        gbFocus.Visible = False
                        lblGamma.Visible = False
                        tbGamma.Visible = False
                        lblSaturation.Visible = False
                        tbSaturation.Visible = False
                        chkGreyScale.Visible = False
                    Case DorrovelCamera.DorrovelCamera.CameraType.DFK
                        btnDFKProperties.Visible = True
                        btnDFKSettings.Visible = True
                        btnCameraLoad.Visible = True
                        btnCameraSave.Visible = True
                        gbGain.Visible = False
                        btnWhiteBalance.Visible = False
                        gbFocus.Visible = True
                        lblGamma.Visible = False
                        tbGamma.Visible = False
                        lblSaturation.Visible = False
                        tbSaturation.Visible = False
                        chkGreyScale.Visible = False
                        ' The focus slider's range is set only for the DFK and Infinity types, the
                        ' same range for both.
                        tbFocus.Minimum = 1
                        tbFocus.Maximum = 46000
                    Case DorrovelCamera.DorrovelCamera.CameraType.Infinity
                        btnDFKProperties.Visible = False
                        btnDFKSettings.Visible = False
                        btnCameraLoad.Visible = True
                        btnCameraSave.Visible = True
                        gbGain.Visible = True
                        btnWhiteBalance.Visible = True
                        gbFocus.Visible = True
                        lblGamma.Visible = True
                        tbGamma.Visible = True
                        lblSaturation.Visible = True
                        tbSaturation.Visible = True
                        chkGreyScale.Visible = True
                        tbFocus.Minimum = 1
                        tbFocus.Maximum = 46000
                    Case Else
                        btnDFKProperties.Visible = False
                        btnDFKSettings.Visible = False
                        btnCameraLoad.Visible = False
                        btnCameraSave.Visible = False
                        gbGain.Visible = False
                        btnWhiteBalance.Visible = False
                        gbFocus.Visible = False
                        lblGamma.Visible = False
                        tbGamma.Visible = False
                        lblSaturation.Visible = False
                        tbSaturation.Visible = False
                        chkGreyScale.Visible = False
                End Select
            End If


        Catch e As Exception
            ' Setup stops at the first exception; the controls after the failing step keep their
            ' earlier state.
            DisplayException(e)
        End Try

        ' Runs after normal completion or a caught exception.
        g_Dorrovel.SetStatusMessage("", False)

    End Sub ' InitProberPane

    ''' <summary>
    ''' Returns True only when a camera exists, hardware default field 3 is not the text "False",
    ''' and the camera reports that it is initialized. If fewer than four tab-separated fields come
    ''' back, or any call throws, the error is shown and the function returns False, the default
    ''' value for Boolean.
    ''' </summary>
    Private Function CameraOn() As Boolean
        Dim strHardware() As String
        Try
            If g_Camera Is Nothing Then Return False
            ' Field 3 is compared as text, so only the exact string "False" turns the camera off;
            ' any other value passes this check.
            strHardware = Split(g_Defaults.GetHardwareDefaults, vbTab)
            If strHardware(3) = "False" Then Return False
            If Not (g_Camera.GetInit()) Then Return False
            Return True
        Catch e As Exception
            DisplayException(e)
        End Try
    End Function

    ''' <summary>
    ''' Fills each m_TextBoxes slot with one pane's controls: 0 offset, 1 the unsuffixed travel and
    ''' position boxes, 2 teach, 3 teach height, 4 acquire, 5 realign, 6 panelize, 7 camera, 8
    ''' probe. Nothing marks a control that the pane lacks. Hardware default field 8 fills the XY
    ''' travel, field 18 the second travel and field 9 the Z travel.
    ''' </summary>
    Private Sub LoadTextBoxArray()
        Dim strHardware() As String

        ' The split runs before the Try, so a failure reading the defaults goes up to the caller.
        ' An index past the last field fails inside the Try and leaves the remaining slots unset.
        strHardware = Split(g_Defaults.GetHardwareDefaults, vbTab)
        Try
            ReDim m_TextBoxes(8)

            ' Load data into Teach and Offset Panels
            txtTravel.Text = strHardware(8)
            m_TextBoxes(1).TextBoxTravel = txtTravel
            m_TextBoxes(1).TextBoxTravel2 = Nothing
            m_TextBoxes(1).TextBoxXPos = txtXPos
            m_TextBoxes(1).TextBoxYPos = txtYPos
            m_TextBoxes(1).ComboBoxZTravel = Nothing
            m_TextBoxes(1).TextBoxZPos = Nothing
            m_TextBoxes(1).TextBoxZ2Pos = Nothing
            m_TextBoxes(1).TextBoxMouseX = txtMouseX
            m_TextBoxes(1).TextBoxMouseY = txtMousey
            ' Load data into Teach and Offset Panels
            txtTravelTeach1.Text = strHardware(8)
            ' Only the teach and acquire panes have a second travel box, and both read field 18.
            txtTravelTeach2.Text = strHardware(18)
            m_TextBoxes(2).TextBoxTravel = txtTravelTeach1
            m_TextBoxes(2).TextBoxTravel2 = txtTravelTeach2
            m_TextBoxes(2).TextBoxXPos = txtXPosTeach
            m_TextBoxes(2).TextBoxYPos = txtYPosTeach
            m_TextBoxes(2).ComboBoxZTravel = Nothing
            m_TextBoxes(2).TextBoxZPos = Nothing
            m_TextBoxes(2).TextBoxZ2Pos = Nothing
            m_TextBoxes(2).TextBoxMouseX = txtMouseXTeach
            m_TextBoxes(2).TextBoxMouseY = txtMouseYTeach
            ' Load data into Z Teach Height Pane
            cboZTravelTeachHeight.Text = strHardware(9)
            'the current height is transfered to the 2 fields of the TextBoxes array
            m_TextBoxes(3).TextBoxTravel = Nothing
            m_TextBoxes(3).TextBoxTravel2 = Nothing
            m_TextBoxes(3).TextBoxXPos = Nothing
            m_TextBoxes(3).TextBoxYPos = Nothing
            ' The teach-height slot has no XY or mouse controls; it holds the Z travel combo and
            ' two Z position boxes, one per head.
            m_TextBoxes(3).ComboBoxZTravel = cboZTravelTeachHeight
            m_TextBoxes(3).TextBoxZPos = txtZPos
            m_TextBoxes(3).TextBoxZ2Pos = txtZ2Pos
            m_TextBoxes(3).TextBoxMouseX = Nothing
            m_TextBoxes(3).TextBoxMouseY = Nothing
            ' Load data into Teach and Offset Panels
            txtTravelOffset.Text = strHardware(8)
            m_TextBoxes(0).TextBoxTravel = txtTravelOffset
            m_TextBoxes(0).TextBoxTravel2 = Nothing
            m_TextBoxes(0).TextBoxXPos = Nothing
            m_TextBoxes(0).TextBoxYPos = Nothing
            ' The offset pane has an XY travel box and a Z travel combo but no position boxes; its
            ' mouse coordinates still go to dedicated boxes.
            cboZTravelOffset.Text = strHardware(9)
            m_TextBoxes(0).ComboBoxZTravel = cboZTravelOffset
            m_TextBoxes(0).TextBoxZPos = Nothing
            m_TextBoxes(0).TextBoxZ2Pos = Nothing
            m_TextBoxes(0).TextBoxMouseX = txtMouseXOffset
            m_TextBoxes(0).TextBoxMouseY = txtMouseYOffset

            ' Default values for panelize pane
            txtTravelPanel.Text = strHardware(8)
            m_TextBoxes(6).TextBoxTravel = txtTravelPanel
            m_TextBoxes(6).TextBoxTravel2 = Nothing
            m_TextBoxes(6).TextBoxXPos = txtXPosPanel
            m_TextBoxes(6).TextBoxYPos = txtYPosPanel
            m_TextBoxes(6).ComboBoxZTravel = Nothing
            m_TextBoxes(6).TextBoxZPos = Nothing
            m_TextBoxes(6).TextBoxZ2Pos = Nothing
            m_TextBoxes(6).TextBoxMouseX = txtMouseXPanelize
            m_TextBoxes(6).TextBoxMouseY = txtMouseYPanelize

            txtTravelRealign.Text = strHardware(8)
            m_TextBoxes(5).TextBoxTravel = txtTravelRealign
            m_TextBoxes(5).TextBoxTravel2 = Nothing
            m_TextBoxes(5).TextBoxXPos = txtXPosRealign
            m_TextBoxes(5).TextBoxYPos = txtYPosRealign
            m_TextBoxes(5).ComboBoxZTravel = Nothing
            m_TextBoxes(5).TextBoxZPos = Nothing
            m_TextBoxes(5).TextBoxZ2Pos = Nothing
            m_TextBoxes(5).TextBoxMouseX = txtMouseXRealign
            m_TextBoxes(5).TextBoxMouseY = txtMouseYRealign

            ' The probe pane has no XY travel box; it has X, Y and a single Z position box plus
            ' the Z travel combo.
            cboZTravelProber.Text = strHardware(9)
            m_TextBoxes(8).TextBoxTravel = Nothing
            m_TextBoxes(8).TextBoxTravel2 = Nothing
            m_TextBoxes(8).TextBoxXPos = txtXPosProbe
            m_TextBoxes(8).TextBoxYPos = txtYPosProbe
            m_TextBoxes(8).ComboBoxZTravel = cboZTravelProber
            m_TextBoxes(8).TextBoxZPos = txtZPosProber
            m_TextBoxes(8).TextBoxZ2Pos = Nothing
            m_TextBoxes(8).TextBoxMouseX = Nothing
            m_TextBoxes(8).TextBoxMouseY = Nothing


            txtTravelCamera.Text = strHardware(8)
            m_TextBoxes(7).TextBoxTravel = txtTravelCamera
            m_TextBoxes(7).TextBoxTravel2 = Nothing
            m_TextBoxes(7).TextBoxXPos = txtXPosCamera
            m_TextBoxes(7).TextBoxYPos = txtYPosCamera
            m_TextBoxes(7).ComboBoxZTravel = Nothing
            m_TextBoxes(7).TextBoxZPos = Nothing
            m_TextBoxes(7).TextBoxZ2Pos = Nothing
            m_TextBoxes(7).TextBoxMouseX = txtMouseXCamera
            m_TextBoxes(7).TextBoxMouseY = txtMouseYCamera


            ' Acquire Panel
            txtAcquireXYTravel1.Text = strHardware(8)
            txtAcquireXYTravel2.Text = strHardware(18)
            m_TextBoxes(4).TextBoxTravel = txtAcquireXYTravel1
            m_TextBoxes(4).TextBoxTravel2 = txtAcquireXYTravel2
            m_TextBoxes(4).TextBoxXPos = txtAcquireCurrentX
            m_TextBoxes(4).TextBoxYPos = txtAcquireCurrentY
            ' Acquire is the only slot with every control set: two travels, X, Y, both Z positions
            ' and the mouse boxes.
            cbAcquireZTravel.Text = strHardware(9)
            m_TextBoxes(4).ComboBoxZTravel = cbAcquireZTravel
            m_TextBoxes(4).TextBoxZPos = txtAcquireCurrentZ1
            m_TextBoxes(4).TextBoxZ2Pos = txtAcquireCurrentZ2
            m_TextBoxes(4).TextBoxMouseX = txtAcquireMouseX
            m_TextBoxes(4).TextBoxMouseY = txtAcquireMouseY


        Catch e As Exception
            DisplayException(e)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the four Z travel combos from one list of step sizes in mils. Each value goes through
    ''' ConvertUOM with the current unit of measure and "Mils". The lists are cleared first, so
    ''' calling this again does not add duplicate entries.
    ''' </summary>
    Private Sub LoadZTravel()
        Dim i As Integer = 0
        Dim intZTravelList() As Integer = {1, 8, 16, 32, 64, 128, 256}
        Try

            cboZTravelOffset.Items.Clear()
            cboZTravelTeachHeight.Items.Clear()
            cboZTravelProber.Items.Clear()
            cbAcquireZTravel.Items.Clear()

            ' A one-head prober that is not two-pin starts at index 1 and gets six steps, 8 to
            ' 256. Two-head or two-pin probers start at index 0 and also get the 1 step, seven in
            ' all.
            If (Not IsTwoHeadProber()) And (Not IsTwoPin()) Then ' Just travel 1 for two pin GT

                For i = 1 To UBound(intZTravelList, 1)
                    cboZTravelOffset.Items.Add(g_Dorrovel.ConvertUOM(intZTravelList(i), g_Dorrovel.m_UnitOfMeasure, "Mils"))
                    cboZTravelTeachHeight.Items.Add(g_Dorrovel.ConvertUOM(intZTravelList(i), g_Dorrovel.m_UnitOfMeasure, "Mils"))
                    cboZTravelProber.Items.Add(g_Dorrovel.ConvertUOM(intZTravelList(i), g_Dorrovel.m_UnitOfMeasure, "Mils"))
                    cbAcquireZTravel.Items.Add(g_Dorrovel.ConvertUOM(intZTravelList(i), g_Dorrovel.m_UnitOfMeasure, "Mils"))
                Next i
            Else
                For i = 0 To UBound(intZTravelList, 1)
                    cboZTravelOffset.Items.Add(g_Dorrovel.ConvertUOM(intZTravelList(i), g_Dorrovel.m_UnitOfMeasure, "Mils"))
                    cboZTravelTeachHeight.Items.Add(g_Dorrovel.ConvertUOM(intZTravelList(i), g_Dorrovel.m_UnitOfMeasure, "Mils"))
                    cboZTravelProber.Items.Add(g_Dorrovel.ConvertUOM(intZTravelList(i), g_Dorrovel.m_UnitOfMeasure, "Mils"))
                    cbAcquireZTravel.Items.Add(g_Dorrovel.ConvertUOM(intZTravelList(i), g_Dorrovel.m_UnitOfMeasure, "Mils"))
                Next i
            End If

        Catch e As Exception
            DisplayException(e)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the current component changes. It refreshes the teach and height pin lists and the
    ''' component's Z-up data and pins, then sets the next-component button. An exception in any
    ''' step is shown, and the steps after it do not run.
    ''' </summary>
    Public Sub HandleComponentChange()
        Try
            ' Set up controls that must change with new component
            SetTeachPins()
            SetHeightPins()
            LoadComponentZUpAndPins()
            ' Disable next button for last component
            If g_Dorrovel.IsLastComponent Then
                ' On the last component there is no next one to step to, so the button is
                ' disabled; on any other component it is enabled again.
                btnTeachNextComponent.Enabled = False
            Else
                btnTeachNextComponent.Enabled = True
            End If

        Catch e As Exception
            DisplayException(e)

        End Try

    End Sub ' HandleComponentChange

#End Region

End Class
