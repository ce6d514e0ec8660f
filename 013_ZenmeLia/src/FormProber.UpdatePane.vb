Option Explicit On 

Imports System
Imports Microsoft.Win32
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D


Imports System.ComponentModel
Imports Scripting
Imports System.Security.Cryptography
Imports System.Data
Imports TaltaRio
Imports HWVDBDatabase
Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

#Region " Update Prober Pane "

    ''' <summary>
    ''' Prepares the prober screen and reads the per-slot camera and probe offsets it depends on.
    ''' UpdateProberPane loads the offset limits and image size, then calls GetRegOffsetForSequence
    ''' to decide between two starting points. With a valid stored offset it opens tab 1 and sets
    ''' the align and acquire tabs. Otherwise it opens tab 0 and seeds the offset tab from saved
    ''' settings. It then sets lamp brightness, slot combos, button states and tracker routing for
    ''' one-head, two-head and two-pin machines. GetRegOffsetForSequence fills the shared
    ''' m_XYZOffset, m_XYZOffset2 and delta fields and m_HaveOffset, which GetCameraOffset later
    ''' reads back, so the limits must be loaded before offsets are read.
    ''' </summary>
    Public Sub UpdateProberPane(ByVal bFromSequence As Boolean, ByVal bFromComponent As Boolean)

        ' Receives the current sequence row more than once below and is set back to Nothing after
        ' each use, so a later GetCurrentDataRow call starts fresh.
        Dim dr As DataRow = Nothing

        Try

            ' Holds the result of each prober call, where nonzero means failure; a failed lamp
            ' call is shown to the user and the update goes on.
            Dim perr As Prober.ProberError

            ' Each status message marks the step being run, so an exception or early Return shows
            ' where setup stopped; only a normal run reaches the final clear.
            g_Dorrovel.SetStatusMessage("Get Prober Type", False)
            Dim sProberType As String = GetProberType()

            g_Dorrovel.SetStatusMessage("Get Image Size", False)
            ' Without a camera the image size falls back to 640 by 480, so code that uses
            ' m_ImageSizeX/Y always has a nonzero size.
            If g_Camera IsNot Nothing Then
                g_Camera.GetImageSize(m_ImageSizeX, m_ImageSizeY)
            Else
                m_ImageSizeX = 640
                m_ImageSizeY = 480
            End If

            g_Dorrovel.SetStatusMessage("Set Offsets", False)
            ' Loads the range limits that GetRegOffsetForSequence checks stored offsets against;
            ' it must run first, because a cXOffsetMax of zero makes that method return without
            ' reading anything.
            If g_Prober IsNot Nothing Then
                cXOffsetMin = g_Prober.GetXOffsetMinimum
                cXOffsetMax = g_Prober.GetXOffsetMaximum
                cYOffsetMin = g_Prober.GetYOffsetMinimum
                cYOffsetMax = g_Prober.GetYOffsetMaximum
                cXOffsetMin2 = g_Prober.GetXOffset2Minimum
                cXOffsetMax2 = g_Prober.GetXOffset2Maximum
                cYOffsetMin2 = g_Prober.GetYOffset2Minimum
                cYOffsetMax2 = g_Prober.GetYOffset2Maximum
                cZOffsetMin = g_Prober.GetZOffsetMinimum
                cZOffsetMax = g_Prober.GetZOffsetMaximum
            Else
                ' Without a prober only the six head-1 limits come from g_OptProber entries 0 to
                ' 5; the second-head limits keep whatever values they already held.
                cXOffsetMin = ConvertToDouble(g_OptProber(0))
                cXOffsetMax = ConvertToDouble(g_OptProber(1))
                cYOffsetMin = ConvertToDouble(g_OptProber(2))
                cYOffsetMax = ConvertToDouble(g_OptProber(3))
                cZOffsetMin = ConvertToDouble(g_OptProber(4))
                cZOffsetMax = ConvertToDouble(g_OptProber(5))
            End If ' If g_Prober

            ' On a two-pin machine all three slot combos are forced to the same slot text before
            ' the slot lists are loaded.
            If IsTwoPin() Then
                cboProbeSlot.Text = "Middle"
                cboSlot.Text = "Middle"
                cboAcquireSlot.Text = "Middle"
            End If

            LoadSlotInfo(cboProbeSlot)

            ' From a sequence the stored offset of the current row decides the start tab; the
            ' two-head and two-pin control layout further down is applied only in the other
            ' branch.
            If bFromSequence Then

                ' When accessing probe page from sequence:
                ' Check previously stored offset for the component
                ' to determine whether to go to align or offset

                g_Dorrovel.SetStatusMessage("From Sequence", False)

                InitOffsetTab()

                ' Clears the alignment before offsets are read, so a previous board's alignment is
                ' not reused with a new offset.
                ClearAlignment()

                ' Sets m_HaveOffset and the offset fields that the HaveOffset() branch below
                ' depends on.
                GetRegOffsetForSequence()

                g_Dorrovel.SetStatusMessage("Have Offset", False)
                ' With a valid offset, tab 1 opens and only the first lamp is lit at the saved
                ' "Brightness"; passing -1 for the second argument leaves the second lamp out of
                ' the call.
                If HaveOffset() Then
                    TabControl.SelectedIndex = 1
                    SetOffsetDeltas()
                    InitAlignTab()
                    InitAcquireTab()
                    If g_Prober IsNot Nothing Then
                        perr = g_Prober.LightControl(StringToLong(ModRegistry.GetRegKey("Brightness", "0", sProberType, Nothing)), -1)
                        ' A lamp failure is shown to the user and the update goes on.
                        If perr <> 0 Then
                            DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkOnly, "Update Prober Pane", True)
                        End If
                    End If ' If g_Prober
                Else ' Don't have offset
                    g_Dorrovel.SetStatusMessage("Init Acquire", False)
                    ' No usable offset: the acquire tab is prepared, then the offset tab is seeded
                    ' from settings for the row's slot, or from the slot combo when there is no
                    ' row.
                    InitAcquireTab()
                    If g_Sequence IsNot Nothing Then
                        g_Sequence.GetCurrentDataRow(dr)
                    Else
                        dr = Nothing
                    End If ' If g_Sequence

                    g_Dorrovel.SetStatusMessage("Get Offset", False)
                    ' The head index passed on is 0 unless the left-probe radio is checked, in
                    ' which case it is 1.
                    If rbOffsetProbeLeft.Checked = False Then
                        If dr IsNot Nothing Then
                            GetRegOffsetForOffsetTab(ConvertToString(dr("Slot")), 0)
                        Else
                            GetRegOffsetForOffsetTab(cboSlot.Text, 0)
                            ' Without a sequence row the combo slot is taken as having an offset,
                            ' even though tab 0 is still opened below.
                            m_HaveOffset = True
                        End If
                    Else
                        If dr IsNot Nothing Then
                            GetRegOffsetForOffsetTab(ConvertToString(dr("Slot")), 1)
                        Else
                            GetRegOffsetForOffsetTab(cboSlot.Text, 1)
                            m_HaveOffset = True
                        End If
                    End If
                    ' The delta offsets are read for the same slot as the head offset just above.
                    If dr IsNot Nothing Then
                        GetRegDeltaOffsetForOffsetTab(ConvertToString(dr("Slot")))
                    Else
                        GetRegDeltaOffsetForOffsetTab(cboSlot.Text)
                    End If

                    ' Selects the offset tab and applies the deltas before InitOffsetTab, so the
                    ' tab shows the values just read.
                    TabControl.SelectedIndex = 0
                    SetOffsetDeltas()
                    InitOffsetTab()

                    g_Dorrovel.SetStatusMessage("Prober", False)
                    If g_Prober IsNot Nothing Then
                        g_Dorrovel.SetStatusMessage("Light Control", False)
                        ' The lamp follows the right-probe radio: when it is checked the first
                        ' lamp uses "Brightness"; otherwise the second lamp uses "Brightness2" and
                        ' the first is passed -1.
                        If rbOffsetProbeRight.Checked = True Then
                            perr = g_Prober.LightControl(StringToLong(ModRegistry.GetRegKey("Brightness", "0", sProberType, Nothing)), -1)
                            If perr <> 0 Then
                                DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkOnly, "Update Prober Pane", True)
                            End If
                        Else
                            perr = g_Prober.LightControl(-1, StringToLong(ModRegistry.GetRegKey("Brightness2", "0", sProberType, Nothing)))
                            If perr <> 0 Then
                                DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkOnly, "Update Prober Pane", True)
                            End If
                        End If ' rbOffsetProbeRight
                    End If ' If g_Prober

                    dr = Nothing
                End If ' If HaveOffset()

                g_Dorrovel.SetStatusMessage("Align Selection", False)
                ' Restarts alignment at the first align point whenever the list has entries.
                If cboAlign IsNot Nothing AndAlso cboAlign.Items.Count > 0 Then
                    cboAlign.SelectedIndex = 0
                End If

                g_Dorrovel.SetStatusMessage("Measurement", False)
                ' Without a measurement the update ends here, and common pins, EnableTabs and the
                ' status clear are skipped.
                If g_Measurement Is Nothing Then Return

                g_Dorrovel.SetStatusMessage("Load Slot", False)

                ' The slot and acquire combos are filled here; only the probe-slot combo was
                ' filled earlier.
                LoadSlotInfo(cboSlot)
                LoadSlotInfo(cboAcquireSlot)

                g_Dorrovel.SetStatusMessage("Sequence Slot Type", False)
                ' With a current row, GetFactors, both slot combos and the camera focus follow the
                ' row's slot. The teach buttons then change with the row type: "Components" hides
                ' the net buttons and labels the next button "Comp >", and any other type labels
                ' it "Net >".
                If g_Sequence IsNot Nothing Then
                    g_Sequence.GetCurrentDataRow(dr)
                    If dr IsNot Nothing Then
                        Dim sSlot As String = ConvertToString(dr("Slot"))
                        GetFactors(sSlot)
                        cboSlot.Text = ConvertToString(dr("Slot"))
                        cboSlot.Update()
                        cboAcquireSlot.Text = ConvertToString(dr("Slot"))
                        cboAcquireSlot.Update()
                        UpdateCameraFocus()
                        If ConvertToString(dr("Type")) = "Components" Then
                            btnTeachSetNet.Visible = False
                            btnTeach0SetNetPin.Visible = False
                            btnTeachNextComponent.Text = "Comp >"
                        Else
                            btnTeachSetNet.Visible = True
                            btnTeach0SetNetPin.Visible = True
                            btnTeachNextComponent.Text = "Net >"
                        End If ' If dr("Type") = "Components" Then
                    Else
                        ' Without a row each slot combo falls back to its first entry, if it has
                        ' any.
                        If cboSlot IsNot Nothing AndAlso cboSlot.Items.Count > 0 Then
                            cboSlot.SelectedIndex = 0
                        End If
                        If cboAcquireSlot IsNot Nothing AndAlso cboAcquireSlot.Items.Count > 0 Then
                            cboAcquireSlot.SelectedIndex = 0
                        End If
                    End If ' If dr IsNot Nothing
                    dr = Nothing
                Else
                    ' Without a sequence the factors come from the slot combo, which LoadSlotInfo
                    ' has just filled.
                    GetFactors(cboSlot.Text)
                End If ' If g_Sequence IsNot Nothing

            Else ' This section is if form is not from sequence

                ' When accessing probe page not from sequence:
                ' Check previously stored offset for the current slot
                ' to determine whether to go to align or offset

                g_Dorrovel.SetStatusMessage("Not From Sequence", False)

                ' Outside a sequence the factors come from the slot currently shown, before the
                ' stored offset is checked.
                GetFactors(cboSlot.Text)

                GetRegOffsetForSequence()

                ' Same choice as in the sequence branch: a valid offset opens tab 1 with the first
                ' lamp lit; otherwise the current tab stays and only head 0's offset is seeded.
                If HaveOffset() Then
                    g_Dorrovel.SetStatusMessage("Have Offset", False)
                    TabControl.SelectedIndex = 1
                    SetOffsetDeltas()
                    InitAlignTab()
                    InitAcquireTab()
                    If g_Prober IsNot Nothing Then
                        perr = g_Prober.LightControl(StringToLong(ModRegistry.GetRegKey("Brightness", "0", sProberType, Nothing)), -1)
                        If perr <> 0 Then
                            DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkOnly, "Update Prober Pane", True)
                        End If
                    End If ' If g_Prober
                Else
                    ' Didn't find Offset
                    g_Dorrovel.SetStatusMessage("No Offset", False)
                    ' Didn't find Offset
                    If cboSlot IsNot Nothing Then ' Me is "Teach" and not from "Sequence"
                        g_Dorrovel.SetStatusMessage("Slot Not Nothing", False)
                        ' Only head index 0 is read here, whatever the probe radios show.
                        GetRegOffsetForOffsetTab(cboSlot.Text, 0)
                        g_Dorrovel.SetStatusMessage("Get Slot Offset", False)
                    End If ' cboSlot is Not Nothing

                    If g_Prober IsNot Nothing Then
                        g_Dorrovel.SetStatusMessage("Set Prober Offset", False)
                        ' Lamp choice works as in the sequence branch, and a failure is also shown
                        ' and the update goes on.
                        If rbOffsetProbeRight.Checked = True Then
                            g_Dorrovel.SetStatusMessage("No Offset Right", False)
                            perr = g_Prober.LightControl(StringToLong(ModRegistry.GetRegKey("Brightness", "0", sProberType, Nothing)), -1)
                            If perr <> 0 Then
                                DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkOnly, "Update Prober Pane", True)
                            End If
                        Else
                            g_Dorrovel.SetStatusMessage("No Offset Not Right", False)
                            perr = g_Prober.LightControl(-1, StringToLong(ModRegistry.GetRegKey("Brightness2", "0", sProberType, Nothing)))
                            If perr <> 0 Then
                                DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkOnly, "Update Prober Pane", True)
                            End If
                        End If 'rbOffsetProbeRight.Checked = True
                        g_Dorrovel.SetStatusMessage("Prober Offset Set", False)
                    End If 'g_Prober IsNot Nothing

                End If ' If HaveOffset()

                g_Dorrovel.SetStatusMessage("Sequence Teach", False)

                ' Teach setup runs only for a loaded sequence whose id is set and is not "0".
                If g_Sequence IsNot Nothing AndAlso g_Sequence.GetId IsNot Nothing AndAlso g_Sequence.GetId <> "0" Then
                    If bFromComponent Then
                        ' Coming from a component with no current component ends the update before
                        ' the button and layout setup below.
                        If g_Component Is Nothing Then
                            Return
                        Else
                            InitTeachTab()
                            InitTeachHeightTab()
                        End If
                    Else
                        ' Reset Align position
                        If cboAlign IsNot Nothing AndAlso cboAlign.Items.Count > 0 Then
                            cboAlign.SelectedIndex = 0
                        End If
                        ' Leaving the component path resets alignment to its first point and sets
                        ' m_bBoardPrompt. The net buttons are shown or hidden by the row type, as
                        ' in the sequence branch.
                        m_bBoardPrompt = True
                        g_Sequence.GetCurrentDataRow(dr)
                        If dr IsNot Nothing Then
                            If ConvertToString(dr("Type")) = "Components" Then
                                btnTeachSetNet.Visible = False
                                btnTeach0SetNetPin.Visible = False
                            Else
                                btnTeachSetNet.Visible = True
                                btnTeach0SetNetPin.Visible = True
                            End If
                            dr = Nothing
                        End If
                    End If 'If bFromComponent = True
                    ' Stores the tab chosen above in m_TabSel.
                    m_TabSel = TabControl.SelectedIndex
                    g_Dorrovel.SetStatusMessage("Dorrovel", False)
                    ' The next-component button is disabled on the last component, so teaching
                    ' cannot step past the end.
                    If g_Dorrovel.IsLastComponent Then
                        btnTeachNextComponent.Enabled = False
                    Else
                        btnTeachNextComponent.Enabled = True
                    End If
                End If ' If g_Sequence IsNot Nothing
                ' Auto-offset and post are hidden by default; only the two-pin branch below turns
                ' them back on.
                btnOffsetAutoOffset.Visible = False
                btnOffsetAutoOffset.Enabled = False
                btnOffsetPost.Visible = False
                btnOffsetPost.Enabled = False

                g_Dorrovel.SetStatusMessage("DH2", False)
                ' Autofocus is enabled on machines where IsDH2() is true; the two-pin branch below
                ' enables it as well.
                If IsDH2() Then
                    btnOffsetAutoFocus.Enabled = True
                    btnCameraAutoFocus.Enabled = True
                Else
                    btnOffsetAutoFocus.Enabled = False
                    btnCameraAutoFocus.Enabled = False
                End If


                'if two head prober then make sure we can see both heads in offset, teach, and teach height
                g_Dorrovel.SetStatusMessage("Two Headed Prober", False)
                ' Two-head machines show the probe and head group boxes on every tab and hide the
                ' R variants of the offset radios.
                If IsTwoHeadProber() Then
                    gbOffsetProbe.Visible = True
                    gbHeadOffset.Visible = True
                    rbOffsetProbeLeftR.Visible = False
                    rbOffsetProbeRightR.Visible = False
                    gbTeachProbe.Visible = True
                    gbTeachConnect.Visible = True
                    gbTeachHeightProbe.Visible = True
                    gbProbeProbe.Visible = True
                    gbCameraProbe.Visible = True
                    grpProbeTHP.Visible = True

                    rbCameraProbeRight.Enabled = True
                    rbProbeProbeRight.Enabled = True
                    ' When hardware option 20 is False, right-probe selection is disabled on the
                    ' camera and probe tabs and the left probe is checked.
                    If g_OptHardware IsNot Nothing AndAlso _
                        g_OptHardware.Length > 20 AndAlso _
                        CBool(g_OptHardware(opt.twoprobes_left)) = False Then
                        rbCameraProbeRight.Enabled = False
                        rbCameraProbeLeft.Checked = True
                        rbProbeProbeRight.Enabled = False
                        rbProbeProbeLeft.Checked = True
                    End If ' g_OptHardware IsNot Nothing 
                    rbCameraProbeLeft.Enabled = True
                    rbProbeProbeLeft.Enabled = True
                    ' Option 21 is tested after option 20, so when both are False the right probe
                    ' ends up checked and neither radio stays enabled.
                    If g_OptHardware IsNot Nothing AndAlso _
                        g_OptHardware.Length > 21 AndAlso _
                        CBool(g_OptHardware(opt.twoprobes_right)) = False Then
                        rbCameraProbeRight.Checked = True
                        rbCameraProbeLeft.Enabled = False
                        rbProbeProbeRight.Checked = True
                        rbProbeProbeLeft.Enabled = False
                    End If ' g_OptHardware IsNot Nothing 

                    If g_Prober IsNot Nothing Then
                        ' Routes the tracker signals to match the seven checkboxes, with the last
                        ' two switches False. A failure is only shown in a message box and setup
                        ' continues.
                        perr = g_Prober.TrackerConnection(chkInternalTracker.Checked, chkChannelA.Checked, chkZ1Signal.Checked, chkPG.Checked, chkZ1PG.Checked, chkDMM.Checked, chkOSC.Checked, False, False)
                        If perr <> 0 Then
                            DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkCancel, "Update Prober Pane", True)
                        End If ' If perr
                    End If
                Else
                    g_Dorrovel.SetStatusMessage("Two Pin", False)
                    ' Two-pin machines hide the slot pickers and offset mode/probe groups, enable
                    ' autofocus whatever IsDH2 returns, and reshow the auto-offset and post
                    ' buttons hidden above.
                    If IsTwoPin() Then
                        btnOffsetAutoFocus.Enabled = True
                        btnCameraAutoFocus.Enabled = True
                        gbOffsetMode.Visible = False
                        gbOffsetProbe.Visible = False
                        gbHeadOffset.Visible = True
                        rbOffsetProbeLeftR.Visible = False
                        rbOffsetProbeRightR.Visible = False
                        gbTeachProbe.Visible = True
                        gbTeachConnect.Visible = True
                        gbTeachHeightProbe.Visible = True
                        gbProbeProbe.Visible = True
                        gbCameraProbe.Visible = True
                        grpProbeTHP.Visible = True
                        gbProbeSlot.Visible = False
                        gbSlot.Visible = False
                        gbAcquireSlot.Visible = False
                        btnOffsetAutoOffset.Visible = True
                        btnOffsetAutoOffset.Enabled = True
                        btnOffsetPost.Visible = True
                        btnOffsetPost.Enabled = True
                    End If ' If IsTwoPin()
                End If ' IsTwoHeadProber()

            End If ' If bFromSequence Then

            g_Dorrovel.SetStatusMessage("Common Pins", False)
            ' Both common-pin combos reset to their first entry on every completed update, from
            ' either branch.
            If cboCommonPin1 IsNot Nothing AndAlso cboCommonPin1.Items.Count > 0 Then
                cboCommonPin1.SelectedIndex = 0
            End If
            If cboCommonPin2 IsNot Nothing AndAlso cboCommonPin2.Items.Count > 0 Then
                cboCommonPin2.SelectedIndex = 0
            End If

            g_Dorrovel.SetStatusMessage("Load Comp", False)
            ' Loads component Z-up and pin data, then EnableTabs runs once all the tab state set
            ' above is in place.
            LoadComponentZUpAndPins()

            EnableTabs()

        Catch ex As System.Exception
            ' Any exception is shown to the user instead of propagating, and the status line is
            ' still cleared after it.
            DisplayException(ex)
        End Try
        g_Dorrovel.SetStatusMessage("", False)
    End Sub ' UpdateProberPane()

    ''' <summary>
    ''' Refreshes the teach pins, and the height pins only when the height tab is enabled, so a
    ''' disabled tab is not updated.
    ''' </summary>
    Public Sub HandlePinChange()

        Try
            SetTeachPins()
            If tabHeight.Enabled Then
                SetHeightPins()
            End If 'tabHeight.Enabled = True
        Catch ex As System.Exception
            DisplayException(ex)
        End Try

    End Sub
#End Region

#Region " Camera Offset "

    ''' <summary>
    ''' Reads the current sequence row's slot offsets into m_XYZOffset, m_XYZOffset2 and
    ''' m_XYZOffsetDelta and sets m_HaveOffset to whether they are complete and in range. With
    ''' bSetDeltas False, as GetCameraOffset passes it, SetOffsetDeltas is not called.
    ''' </summary>
    Public Sub GetRegOffsetForSequence(Optional ByVal bSetDeltas As Boolean = True)
        Dim dr As DataRow = Nothing
        Try
            ' Cleared first, so every early Return below leaves the pane treating the slot as
            ' having no offset.
            m_HaveOffset = False

            If g_Prober Is Nothing Then Return
            If g_Sequence Is Nothing Then Return
            If g_Sequence.GetId Is Nothing Then Return
            ' A zero X maximum means no limits were loaded, and range checks could not pass, so
            ' nothing is read.
            If cXOffsetMax = 0 Then Return

            Dim sProberType As String = GetProberType()

            ' Nothing is read when the prober type equals the first entry of Prober.
            If sProberType = Prober(0) Then
                Return
            End If ' If sProberType
            g_Sequence.GetCurrentDataRow(dr)
            Dim sSlot As String = ""
            If Not dr Is Nothing Then
                sSlot = ConvertToString(dr("Slot"))

                Dim XYZOffsetStr() As String

                m_HaveOffset = True
                ' Each slot key holds X, Y and Z separated by tabs; "1.5<tab>-2<tab>0.3" gives X
                ' 1.5, Y -2, Z 0.3. A missing value, or one that does not split into exactly three
                ' fields, falls back to the prober's X/Y defaults with Z 0 and marks the offset as
                ' missing.
                XYZOffsetStr = Split(ModRegistry.GetRegKey(sSlot, "", sProberType, Nothing), vbTab)
                If XYZOffsetStr Is Nothing Or XYZOffsetStr.Length <> 3 Then
                    m_XYZOffset.XOffset = g_Prober.GetXOffsetDefault()
                    m_XYZOffset.YOffset = g_Prober.GetYOffsetDefault()
                    m_XYZOffset.ZOffset = 0
                    m_HaveOffset = False
                Else
                    m_XYZOffset.XOffset = ConvertToDouble(XYZOffsetStr(0))
                    m_XYZOffset.YOffset = ConvertToDouble(XYZOffsetStr(1))
                    m_XYZOffset.ZOffset = ConvertToDouble(XYZOffsetStr(2))
                End If ' If XYZOffsetStr Is Nothing

                ' The second head's offset is kept under the slot name followed by "2", with its
                ' own defaults.
                XYZOffsetStr = Split(ModRegistry.GetRegKey(sSlot & "2", "", sProberType, Nothing), vbTab)
                If XYZOffsetStr Is Nothing Or XYZOffsetStr.Length <> 3 Then
                    m_XYZOffset2.XOffset = g_Prober.GetXOffsetDefault2()
                    m_XYZOffset2.YOffset = g_Prober.GetYOffsetDefault2()
                    m_XYZOffset2.ZOffset = 0
                    m_HaveOffset = False
                Else
                    m_XYZOffset2.XOffset = ConvertToDouble(XYZOffsetStr(0))
                    m_XYZOffset2.YOffset = ConvertToDouble(XYZOffsetStr(1))
                    m_XYZOffset2.ZOffset = ConvertToDouble(XYZOffsetStr(2))
                End If ' If XYZOffsetStr Is Nothing

                ' The delta key defaults to three zeros, so a missing delta still gives zero
                ' deltas. Prober defaults are used only when the stored value does not split into
                ' three fields.
                XYZOffsetStr = Split(ModRegistry.GetRegKey(sSlot & "Delta", "0" & vbTab & "0" & vbTab & "0", sProberType, Nothing), vbTab)
                If XYZOffsetStr Is Nothing Or XYZOffsetStr.Length <> 3 Then
                    g_Prober.GetOffetDeltaDefaults(m_XYZOffsetDelta.XOffset, m_XYZOffsetDelta.YOffset, m_XYZOffsetDelta.ZOffset)
                    m_HaveOffset = False
                Else
                    m_XYZOffsetDelta.XOffset = ConvertToDouble(XYZOffsetStr(0))
                    m_XYZOffsetDelta.YOffset = ConvertToDouble(XYZOffsetStr(1))
                    m_XYZOffsetDelta.ZOffset = ConvertToDouble(XYZOffsetStr(2))
                End If ' If XYZOffsetStr Is Nothing
                If bSetDeltas Then
                    SetOffsetDeltas()
                End If ' If bSetDeltas 
            Else ' dr Is Nothing
                Return
            End If

            ' Any missing or malformed value reseeds the offset tab for head indices 0 and 2 and
            ' the slot's deltas, then returns without a message.
            If m_HaveOffset = False Then
                GetRegOffsetForOffsetTab(ConvertToString(dr("Slot")), 0)
                GetRegOffsetForOffsetTab(ConvertToString(dr("Slot")), 2)
                GetRegDeltaOffsetForOffsetTab(ConvertToString(dr("Slot")))
                If bSetDeltas Then
                    SetOffsetDeltas()
                End If
                Return
            End If

            ' Range checks: any value outside its limits clears m_HaveOffset, which triggers the
            ' warning at the end.
            If IsTwoHeadProber() Then

                If m_XYZOffset.XOffset < cXOffsetMin Or m_XYZOffset.XOffset > cXOffsetMax Then m_HaveOffset = False
                ' On two-head machines the first head's Y is checked against the negated range;
                ' with cYOffsetMin 10 and cYOffsetMax 50 it must lie between -50 and -10.
                If m_XYZOffset.YOffset < -cYOffsetMax Or m_XYZOffset.YOffset > -cYOffsetMin Then m_HaveOffset = False
                ' The Z test rejects values above cZOffsetMin or below cZOffsetMax, so the valid
                ' band runs from cZOffsetMax up to cZOffsetMin. With cZOffsetMin -1 and
                ' cZOffsetMax -20, Z -5 passes and Z 0 fails.
                If m_XYZOffset.ZOffset > cZOffsetMin Or m_XYZOffset.ZOffset < cZOffsetMax Then m_HaveOffset = False
                ' The second head is checked against the same limits as the first, with its Y
                ' compared to the range as given, not negated.
                If m_XYZOffset2.XOffset < cXOffsetMin Or m_XYZOffset2.XOffset > cXOffsetMax Then m_HaveOffset = False
                If m_XYZOffset2.YOffset < cYOffsetMin Or m_XYZOffset2.YOffset > cYOffsetMax Then m_HaveOffset = False
                If m_XYZOffset2.ZOffset > cZOffsetMin Or m_XYZOffset2.ZOffset < cZOffsetMax Then m_HaveOffset = False

            ElseIf IsTwoPin() Then

                Dim XYZOffsetStr() As String

                ' Two-pin machines instead read six extra per-slot offsets under the slot name
                ' plus a suffix. Each malformed one becomes all zeros and clears m_HaveOffset; no
                ' range check runs in this branch.
                XYZOffsetStr = Split(ModRegistry.GetRegKey(sSlot & "P10", "", sProberType, Nothing), vbTab)
                If XYZOffsetStr Is Nothing Or XYZOffsetStr.Length <> 3 Then
                    m_P10Offset.XOffset = 0
                    m_P10Offset.YOffset = 0
                    m_P10Offset.ZOffset = 0
                    m_HaveOffset = False
                Else
                    m_P10Offset.XOffset = ConvertToDouble(XYZOffsetStr(0))
                    m_P10Offset.YOffset = ConvertToDouble(XYZOffsetStr(1))
                    m_P10Offset.ZOffset = ConvertToDouble(XYZOffsetStr(2))
                End If ' If XYZOffsetStr Is Nothing

                XYZOffsetStr = Split(ModRegistry.GetRegKey(sSlot & "P190", "", sProberType, Nothing), vbTab)
                If XYZOffsetStr Is Nothing Or XYZOffsetStr.Length <> 3 Then
                    m_P190Offset.XOffset = 0
                    m_P190Offset.YOffset = 0
                    m_P190Offset.ZOffset = 0
                    m_HaveOffset = False
                Else
                    m_P190Offset.XOffset = ConvertToDouble(XYZOffsetStr(0))
                    m_P190Offset.YOffset = ConvertToDouble(XYZOffsetStr(1))
                    m_P190Offset.ZOffset = ConvertToDouble(XYZOffsetStr(2))
                End If ' If XYZOffsetStr Is Nothing

                XYZOffsetStr = Split(ModRegistry.GetRegKey(sSlot & "P1180", "", sProberType, Nothing), vbTab)
                If XYZOffsetStr Is Nothing Or XYZOffsetStr.Length <> 3 Then
                    m_P1180Offset.XOffset = 0
                    m_P1180Offset.YOffset = 0
                    m_P1180Offset.ZOffset = 0
                    m_HaveOffset = False
                Else
                    m_P1180Offset.XOffset = ConvertToDouble(XYZOffsetStr(0))
                    m_P1180Offset.YOffset = ConvertToDouble(XYZOffsetStr(1))
                    m_P1180Offset.ZOffset = ConvertToDouble(XYZOffsetStr(2))
                End If ' If XYZOffsetStr Is Nothing

                XYZOffsetStr = Split(ModRegistry.GetRegKey(sSlot & "P1270", "", sProberType, Nothing), vbTab)
                If XYZOffsetStr Is Nothing Or XYZOffsetStr.Length <> 3 Then
                    m_P1270Offset.XOffset = 0
                    m_P1270Offset.YOffset = 0
                    m_P1270Offset.ZOffset = 0
                    m_HaveOffset = False
                Else
                    m_P1270Offset.XOffset = ConvertToDouble(XYZOffsetStr(0))
                    m_P1270Offset.YOffset = ConvertToDouble(XYZOffsetStr(1))
                    m_P1270Offset.ZOffset = ConvertToDouble(XYZOffsetStr(2))
                End If ' If XYZOffsetStr Is Nothing

                XYZOffsetStr = Split(ModRegistry.GetRegKey(sSlot & "P20", "", sProberType, Nothing), vbTab)
                If XYZOffsetStr Is Nothing Or XYZOffsetStr.Length <> 3 Then
                    m_P20Offset.XOffset = 0
                    m_P20Offset.YOffset = 0
                    m_P20Offset.ZOffset = 0
                    m_HaveOffset = False
                Else
                    m_P20Offset.XOffset = ConvertToDouble(XYZOffsetStr(0))
                    m_P20Offset.YOffset = ConvertToDouble(XYZOffsetStr(1))
                    m_P20Offset.ZOffset = ConvertToDouble(XYZOffsetStr(2))
                End If ' If XYZOffsetStr Is Nothing

                XYZOffsetStr = Split(ModRegistry.GetRegKey(sSlot & "P290", "", sProberType, Nothing), vbTab)
                If XYZOffsetStr Is Nothing Or XYZOffsetStr.Length <> 3 Then
                    m_P290Offset.XOffset = 0
                    m_P290Offset.YOffset = 0
                    m_P290Offset.ZOffset = 0
                    m_HaveOffset = False
                Else
                    m_P290Offset.XOffset = ConvertToDouble(XYZOffsetStr(0))
                    m_P290Offset.YOffset = ConvertToDouble(XYZOffsetStr(1))
                    m_P290Offset.ZOffset = ConvertToDouble(XYZOffsetStr(2))
                End If ' If XYZOffsetStr Is Nothing

                XYZOffsetStr = Split(ModRegistry.GetRegKey(sSlot & "P2180", "", sProberType, Nothing), vbTab)
                If XYZOffsetStr Is Nothing Or XYZOffsetStr.Length <> 3 Then
                    m_P2180Offset.XOffset = 0
                    m_P2180Offset.YOffset = 0
                    m_P2180Offset.ZOffset = 0
                    m_HaveOffset = False
                Else
                    m_P2180Offset.XOffset = ConvertToDouble(XYZOffsetStr(0))
                    m_P2180Offset.YOffset = ConvertToDouble(XYZOffsetStr(1))
                    m_P2180Offset.ZOffset = ConvertToDouble(XYZOffsetStr(2))
                End If ' If XYZOffsetStr Is Nothing

                XYZOffsetStr = Split(ModRegistry.GetRegKey(sSlot & "P2270", "", sProberType, Nothing), vbTab)
                If XYZOffsetStr Is Nothing Or XYZOffsetStr.Length <> 3 Then
                    m_P2270Offset.XOffset = 0
                    m_P2270Offset.YOffset = 0
                    m_P2270Offset.ZOffset = 0
                    m_HaveOffset = False
                Else
                    m_P2270Offset.XOffset = ConvertToDouble(XYZOffsetStr(0))
                    m_P2270Offset.YOffset = ConvertToDouble(XYZOffsetStr(1))
                    m_P2270Offset.ZOffset = ConvertToDouble(XYZOffsetStr(2))
                End If ' If XYZOffsetStr Is Nothing

            Else

                ' Single-head machines check X, Y and Z of the one head; Z uses the same inverted
                ' band as above.
                If m_XYZOffset.XOffset < cXOffsetMin Or m_XYZOffset.XOffset > cXOffsetMax Then m_HaveOffset = False
                If m_XYZOffset.YOffset < cYOffsetMin Or m_XYZOffset.YOffset > cYOffsetMax Then m_HaveOffset = False
                If m_XYZOffset.ZOffset > cZOffsetMin Or m_XYZOffset.ZOffset < cZOffsetMax Then m_HaveOffset = False

            End If 'IsTwoHeadProber

            ' Values that are present but fail validation reseed the offset tab as on a missing
            ' value, then warn the user that the offset must be set again.
            If m_HaveOffset = False Then
                GetRegOffsetForOffsetTab(sSlot, 0)
                GetRegOffsetForOffsetTab(sSlot, 2)
                GetRegDeltaOffsetForOffsetTab(sSlot)
                If bSetDeltas = True Then
                    SetOffsetDeltas()
                End If
                DisplayMessage("Invalid Offset Set. Set Offset again.", vbInformation, _
                               "Camera Offset", True)
            End If 'm_HaveOffset = False

            dr = Nothing

        Catch ex As System.Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the X/Y offsets of both heads through the ByRef arguments; Z is not returned.
    ''' </summary>
    Public Sub GetCameraOffset(ByRef dOffsetX As Double, ByRef dOffsetY As Double, ByRef dOffsetX2 As Double, ByRef dOffsetY2 As Double)

        Try

            ' There should always be a Sequence if g_Camera is active

            If m_XYZOffset.XOffset = 0 Then
                ' An X offset of exactly zero is taken to mean nothing has been loaded, so the
                ' values are read again without applying deltas. If that read returns early, zeros
                ' or the earlier values are passed back.
                GetRegOffsetForSequence(False)
            End If

            dOffsetX = m_XYZOffset.XOffset
            dOffsetY = m_XYZOffset.YOffset
            dOffsetX2 = m_XYZOffset2.XOffset
            dOffsetY2 = m_XYZOffset2.YOffset

        Catch ex As System.Exception
            DisplayException(ex)
        End Try

    End Sub

#End Region


End Class
