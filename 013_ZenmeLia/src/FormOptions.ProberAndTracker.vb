Partial Public Class FormOptions
    Inherits System.Windows.Forms.Form

#Region "Help"
    ''' <summary>
    ''' The general and THP enabling for range 3 always runs first. The tester-specific step then
    ''' depends on cboTesterR1. "Tracker" or an empty box takes the built-in path, and the four
    ''' external system names map to External1 to External4. Any other text skips the
    ''' tester-specific step. Cases are tested in order, so if an external name equals "Tracker",
    ''' the built-in path wins.
    ''' </summary>
    Private Sub chkR3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkR3.CheckedChanged
        EnableRange3General()
        EnableRange3THP()
        Select Case cboTesterR1.Text
            Case "Tracker", ""
                EnableRange3()
            Case g_ExternalSystemNames(0)
                EnableRange3External1()
            Case g_ExternalSystemNames(1)
                EnableRange3External2()
            Case g_ExternalSystemNames(2)
                EnableRange3External3()
            Case g_ExternalSystemNames(3)
                EnableRange3External4()
        End Select
    End Sub
    ''' <summary>
    ''' Mirrors chkR3_CheckedChanged for range 4. Same order: general, then THP, then the routine
    ''' chosen by the text of cboTesterR1. Unknown tester text gets only the first two steps.
    ''' </summary>
    Private Sub chkR4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkR4.CheckedChanged
        EnableRange4General()
        EnableRange4THP()
        Select Case cboTesterR1.Text
            Case "Tracker", ""
                EnableRange4()
            Case g_ExternalSystemNames(0)
                EnableRange4External1()
            Case g_ExternalSystemNames(1)
                EnableRange4External2()
            Case g_ExternalSystemNames(2)
                EnableRange4External3()
            Case g_ExternalSystemNames(3)
                EnableRange4External4()
        End Select
    End Sub

    ''' <summary>
    ''' Opens the help file in the application's startup folder at a fixed topic ID. Any failure,
    ''' such as a missing file, is shown through DisplayException instead of being thrown from the
    ''' click handler.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            Help.ShowHelp(Me, Application.StartupPath & "/" & g_HelpFile, HelpNavigator.TopicId, "1919")
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
#End Region

#Region "Hardware - 3801"
    ''' <summary>
    ''' One handler serves all four resistance boxes. It works out the matching voltage and
    ''' frequency boxes from the sender's control name, then rebuilds both lists for the new
    ''' resistance.
    ''' </summary>
    Private Sub cboResistance_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboResistanceR4.SelectedIndexChanged, cboResistanceR1.SelectedIndexChanged, cboResistanceR2.SelectedIndexChanged, cboResistanceR3.SelectedIndexChanged
        Try
            Dim l_asHardwareDefaults() As String = Split(g_Defaults.GetHardwareDefaults, vbTab)

            Dim l_cboResistance As ComboBox = CType(sender, ComboBox)
            Dim l_cboVoltage As ComboBox = Nothing
            Dim l_cboFrequency As ComboBox = Nothing

            Select Case l_cboResistance.Name
                Case "cboResistanceR1"
                    l_cboVoltage = cboVoltageR1
                    l_cboFrequency = cboFrequencyR1
                Case "cboResistanceR2"
                    l_cboVoltage = cboVoltageR2
                    l_cboFrequency = cboFrequencyR2
                Case "cboResistanceR3"
                    l_cboVoltage = cboVoltageR3
                    l_cboFrequency = cboFrequencyR3
                Case "cboResistanceR4"
                    l_cboVoltage = cboVoltageR4
                    l_cboFrequency = cboFrequencyR4

            End Select

            ' The current voltage position is remembered so that it can be kept after the list is
            ' refilled. With nothing selected (-1), the position is treated as 0.
            Dim iIndex As Integer = l_cboVoltage.SelectedIndex
            If iIndex < 0 Then
                iIndex = 0
            End If

            l_cboVoltage.Items.Clear()
            ' Resistance_Voltages is looked up by the resistance text, and the result is split on
            ' tabs into the new voltage entries.
            l_cboVoltage.Items.AddRange(Split(ConvertToString(Resistance_Voltages.Item(l_cboResistance.Text)), vbTab))

            ' The old position is kept only if the new list is long enough. Example: the old index
            ' is 3 and the new list holds 2 items. Count - 1 = 1 is less than 3, so the text is
            ' cleared and the first voltage is selected.
            If l_cboVoltage.Items.Count - 1 >= iIndex Then
                l_cboVoltage.SelectedIndex = iIndex
            Else
                l_cboVoltage.Text = ""
                l_cboVoltage.SelectedIndex = 0
            End If

            ' These four resistance names allow only the single frequency 200. Any other
            ' resistance gets the full frequency list of the current tester type.
            If l_cboResistance.Text = "Low" Or _
                l_cboResistance.Text = "Med1" Or _
                l_cboResistance.Text = "Med2" Or _
                l_cboResistance.Text = "High" Then

                l_cboFrequency.Items.Clear()
                l_cboFrequency.Items.Add("200")
                l_cboFrequency.SelectedIndex = 0

            Else
                ' The previous frequency index is reapplied to the refilled list. The list comes
                ' from Frequency for a Normal tester and Frequency2800 for a Tracker2800 tester;
                ' for any other tester type it stays empty. If the old index does not fit the new
                ' list, the assignment raises an exception, which the Catch reports. By then the
                ' list has already been refilled.
                Dim iFrequency As Integer = l_cboFrequency.SelectedIndex
                l_cboFrequency.Items.Clear()
                Select Case g_SoftwareTester
                    Case SoftwareTester.Normal
                        l_cboFrequency.Items.AddRange(Frequency)
                    Case SoftwareTester.Tracker2800
                        l_cboFrequency.Items.AddRange(Frequency2800)
                End Select
                l_cboFrequency.SelectedIndex = iFrequency

            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
#End Region

#Region "Hardware - Prober"
    ''' <summary>
    ''' Index 0 disables the prober Connect button; any other index enables it. The prober-specific
    ''' fields are then recomputed for the new choice.
    ''' </summary>
    Private Sub cboProber_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProber.SelectedIndexChanged
        Try
            If cboProber.SelectedIndex = 0 Then
                btnConnectProber.Enabled = False
            Else
                btnConnectProber.Enabled = True
            End If

            EnableProberFields()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Disables every prober-dependent field first, so each call starts from the same state. Then
    ''' it enables only what the selected prober model uses. The frame-grabber, serial-port, lens
    ''' and spacing choices are not reset here. A model that sets none of them keeps whatever was
    ''' selected before.
    ''' </summary>
    Private Sub EnableProberFields()
        Try
            cboCorrectionSteps.Enabled = False
            cboZCorrectionSteps.Enabled = False

            txtXYAccuracy.Enabled = False
            txtZAccuracy.Enabled = False
            chkZ1Enabled.Enabled = False
            chkZ2Enabled.Enabled = False
            cboXYStepsPerSecond.Enabled = False
            cboZStepsPerSecond.Enabled = False
            chkHardwareGreyCamera.Enabled = False
            chkAlignZHeads.Enabled = False
            chkZMotorPowerMeasurements.Enabled = False
            cboHardwareMinimumSpacing.Enabled = False
            cboDH2Lens.Enabled = False
            chkHardwareAccuracyErrors.Enabled = False

            Select Case cboProber.Text
                ' Every preset index below is guarded by an item-count check. A combo with too few
                ' entries keeps its current selection instead of raising an exception.
                Case Prober(1)
                    If cboFrameGrabber.Items.Count > 1 Then
                        cboFrameGrabber.SelectedIndex = 1
                    End If

                    cboCorrectionSteps.Enabled = True


                Case Prober(2)
                    If cboFrameGrabber.Items.Count > 1 Then
                        cboFrameGrabber.SelectedIndex = 1
                    End If

                    chkHardwareGreyCamera.Enabled = True
                    cboCorrectionSteps.Enabled = True

                    ' The serial number is fetched again for each check. Nothing, or fewer than
                    ' four characters, leaves the serial port untouched. Otherwise only the first
                    ' four characters count. Example: "542-0012" gives "542-", which selects port
                    ' index 10 when the list has at least 11 entries. Any other prefix keeps the
                    ' current port.
                    If GetProberSerialNumber() Is Nothing Then
                    ElseIf GetProberSerialNumber().Length > 3 Then
                        Select Case GetProberSerialNumber.Substring(0, 4)

                            Case "532-", "542-"
                                If cboSerialPort.Items.Count > 10 Then
                                    cboSerialPort.SelectedIndex = 10
                                End If
                            Case "522-", "552-", "667-"
                                If cboSerialPort.Items.Count > 10 Then
                                    cboSerialPort.SelectedIndex = 10
                                End If
                        End Select
                    End If

                ' The serial-port logic works the same way as for Prober(2). This model presets
                ' frame grabber 3 and leaves the grey-camera option off.
                Case Prober(3)
                    If cboFrameGrabber.Items.Count > 3 Then
                        cboFrameGrabber.SelectedIndex = 3
                    End If
                    chkHardwareGreyCamera.Enabled = False
                    cboCorrectionSteps.Enabled = True

                    If GetProberSerialNumber() Is Nothing Then
                    ElseIf GetProberSerialNumber().Length > 3 Then
                        Select Case GetProberSerialNumber.Substring(0, 4)
                            Case "532-", "542-"
                                If cboSerialPort.Items.Count > 10 Then
                                    cboSerialPort.SelectedIndex = 10
                                End If
                            Case "522-", "552-", "667-"
                                If cboSerialPort.Items.Count > 10 Then
                                    cboSerialPort.SelectedIndex = 10
                                End If
                        End Select
                    End If

                Case Prober(4)
                    If cboFrameGrabber.Items.Count > 1 Then
                        cboFrameGrabber.SelectedIndex = 1
                    End If
                    chkHardwareGreyCamera.Enabled = True
                    cboCorrectionSteps.Enabled = True

            End Select

            ' Prober(5) and Prober(7) are handled only when the two-headed prober feature is on.
            ' With the feature off, choosing either model leaves every field disabled from the
            ' reset above.
            If GetTwoHeadedProberFeature() Then

                If cboProber.Text = Prober(5) Then
                    If cboFrameGrabber.Items.Count > 2 Then
                        cboFrameGrabber.SelectedIndex = 2
                    End If
                    cboCorrectionSteps.Enabled = True
                    cboZCorrectionSteps.Enabled = True
                    txtXYAccuracy.Enabled = True
                    txtZAccuracy.Enabled = True
                    cboXYStepsPerSecond.Enabled = True
                    cboZStepsPerSecond.Enabled = True
                    chkZ1Enabled.Enabled = True
                    chkZ2Enabled.Enabled = True
                    chkAlignZHeads.Enabled = True
                    chkZMotorPowerMeasurements.Enabled = True
                    cboHardwareMinimumSpacing.Enabled = True
                End If

                ' This model enables the widest set of fields. It presets serial port 10, frame
                ' grabber 5 and DH2 lens index 3, each only when the list is long enough.
                If cboProber.Text = Prober(7) Then
                    If cboSerialPort.Items.Count > 10 Then
                        cboSerialPort.SelectedIndex = 10
                    End If
                    If cboFrameGrabber.Items.Count > 5 Then
                        cboFrameGrabber.SelectedIndex = 5
                    End If
                    cboCorrectionSteps.Enabled = True
                    cboZCorrectionSteps.Enabled = True
                    txtXYAccuracy.Enabled = True
                    txtZAccuracy.Enabled = True
                    chkZ1Enabled.Enabled = True
                    chkZ2Enabled.Enabled = True
                    chkAlignZHeads.Enabled = True
                    chkZMotorPowerMeasurements.Enabled = True
                    cboHardwareMinimumSpacing.Enabled = True
                    cboDH2Lens.Enabled = True
                    If cboDH2Lens.Items.Count > 3 Then
                        cboDH2Lens.SelectedIndex = 3
                    End If
                    chkHardwareAccuracyErrors.Enabled = True
                End If
            End If

            ' Prober(6) gets grabber 3, the grey-camera option and correction steps only while the
            ' AccessRF feature is on.
            If GetAccessRFFeature() Then
                If cboProber.Text = Prober(6) Then
                    If cboFrameGrabber.Items.Count > 3 Then
                        cboFrameGrabber.SelectedIndex = 3
                    End If
                    chkHardwareGreyCamera.Enabled = True
                    cboCorrectionSteps.Enabled = True
                End If
            End If

            ' Prober(8) and Prober(9) are configured only while the prototype feature is on. Both
            ' preset frame grabber 6. Prober(9) also presets serial port 10 and minimum spacing
            ' index 1, and enables the accuracy-error option.
            If GetPrototypeFeature() Then
                If cboProber.Text = Prober(8) Then
                    If cboFrameGrabber.Items.Count > 6 Then
                        cboFrameGrabber.SelectedIndex = 6
                    End If
                    cboCorrectionSteps.Enabled = True
                    cboZCorrectionSteps.Enabled = True
                    txtXYAccuracy.Enabled = True
                    txtZAccuracy.Enabled = True
                    chkZMotorPowerMeasurements.Enabled = True
                    cboDH2Lens.Enabled = False
                End If

                If cboProber.Text = Prober(9) Then
                    If cboSerialPort.Items.Count > 10 Then
                        cboSerialPort.SelectedIndex = 10
                    End If
                    If cboFrameGrabber.Items.Count > 6 Then
                        cboFrameGrabber.SelectedIndex = 6
                    End If
                    cboCorrectionSteps.Enabled = True
                    cboZCorrectionSteps.Enabled = True
                    txtXYAccuracy.Enabled = True
                    txtZAccuracy.Enabled = True
                    chkZMotorPowerMeasurements.Enabled = True
                    cboHardwareMinimumSpacing.Enabled = True
                    If cboHardwareMinimumSpacing.Items.Count > 1 Then
                        cboHardwareMinimumSpacing.SelectedIndex = 1
                    End If
                    cboDH2Lens.Enabled = False
                    chkHardwareAccuracyErrors.Enabled = True
                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
#End Region

#Region "Hardware - Tracker"
    ''' <summary>
    ''' The behaviour depends on how many trackers are listed. With more than five entries, the
    ''' tracker choice alone decides the port and the group states. With five or fewer, the software
    ''' type decides as well.
    ''' </summary>
    Private Sub cboTracker_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTracker.SelectedIndexChanged
        Try
            If cboTracker.Items.Count > 5 Then
                Select Case cboTracker.Text
                    ' Tracker(5) runs without a prober. It resets the serial port, prober and
                    ' frame grabber to index 0 and disables both prober groups. Resetting
                    ' cboProber fires cboProber_SelectedIndexChanged when the index actually
                    ' changes, which disables the prober Connect button and reruns
                    ' EnableProberFields. The 2800 ranges are also checked.
                    Case Tracker(5)
                        cboScanner.Text = Scanner(0)
                        ' Port index 1 assumes the port list has at least two entries. With fewer,
                        ' the assignment raises an exception, which the Catch reports, and the
                        ' remaining steps of this case are skipped.
                        cboTrackerPort.SelectedIndex = 1

                        cboSerialPort.SelectedIndex = 0
                        cboProber.SelectedIndex = 0
                        cboFrameGrabber.SelectedIndex = 0

                        gbHardwareProber.Enabled = False
                        btnConnect.Enabled = True
                        gbProber.Enabled = False

                        chkTracker2800Ranges.CheckState = CheckState.Checked

                    ' No tracker chosen: the Connect button stays disabled, the prober groups stay
                    ' usable and port 0 is selected.
                    Case ""
                        cboScanner.Text = Scanner(0)
                        gbHardwareProber.Enabled = True
                        btnConnect.Enabled = False
                        gbProber.Enabled = True
                        cboTrackerPort.SelectedIndex = 0

                    Case Tracker(0)
                        cboScanner.Text = Scanner(0)
                        gbHardwareProber.Enabled = True
                        btnConnect.Enabled = False
                        gbProber.Enabled = True
                        cboTrackerPort.SelectedIndex = 0

                    ' Any other tracker in the long list can be connected. It uses port 1 and
                    ' keeps the prober groups enabled.
                    Case Else
                        cboScanner.Text = Scanner(0)
                        gbHardwareProber.Enabled = True
                        btnConnect.Enabled = True
                        gbProber.Enabled = True
                        cboTrackerPort.SelectedIndex = 1
                End Select
            Else
                ' With the short list, an empty choice only resets the enabled states. It leaves
                ' the scanner and port as they are.
                Select Case cboTracker.Text
                    Case ""
                        gbHardwareProber.Enabled = True
                        btnConnect.Enabled = False
                        gbProber.Enabled = True
                    Case Else
                        Select Case g_SoftwareType
                            ' For the GoldDisk software types, the prober groups are disabled and
                            ' only the tracker can be connected. Tracker(1) is the only choice
                            ' that switches to Scanner(1). Tracker(1) and Tracker(6) use port 1,
                            ' and every other tracker uses port 0.
                            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                                gbHardwareProber.Enabled = False
                                btnConnect.Enabled = True
                                gbProber.Enabled = False

                                If cboTracker.Text = Tracker(1) Then
                                    cboScanner.Text = Scanner(1)
                                    cboTrackerPort.SelectedIndex = 1
                                ElseIf cboTracker.Text = Tracker(6) Then
                                    cboScanner.Text = Scanner(0)
                                    cboTrackerPort.SelectedIndex = 1
                                Else
                                    cboScanner.Text = Scanner(0)
                                    cboTrackerPort.SelectedIndex = 0
                                End If
                            ' Dorrovel keeps the prober groups and Connect enabled. Only Tracker(0)
                            ' uses port 0; every other tracker uses port 1.
                            Case SoftwareType.Dorrovel
                                gbHardwareProber.Enabled = True
                                btnConnect.Enabled = True
                                gbProber.Enabled = True
                                If cboTracker.Text = Tracker(0) Then
                                    cboScanner.Text = Scanner(0)
                                    cboTrackerPort.SelectedIndex = 0
                                Else
                                    cboScanner.Text = Scanner(0)
                                    cboTrackerPort.SelectedIndex = 1
                                End If

                            ' Other software types leave Connect disabled and do not touch the
                            ' scanner or port.
                            Case Else
                                gbHardwareProber.Enabled = True
                                btnConnect.Enabled = False
                                gbProber.Enabled = True

                        End Select
                End Select
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Collects the hardware settings into a fixed-position string array, saves it as the defaults,
    ''' then connects or disconnects through g_Dorrovel. The saved defaults are written before the
    ''' connect call, so they are kept even if connecting throws.
    ''' </summary>
    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        Try
            ' The array holds 36 slots (0 to 35). Both SetHardwareDefaults and ConnectHardware
            ' receive this same array, so moving a value to a different slot changes what both of
            ' them get.
            Dim l_asHardwareDefaults(35) As String


            l_asHardwareDefaults(0) = cboTracker.Text
            l_asHardwareDefaults(1) = cboScanner.Text
            ' Combo boxes that are stored by position save their SelectedIndex as text, so an
            ' empty selection is saved as -1. Free-text fields are saved as typed, without
            ' validation.
            l_asHardwareDefaults(2) = ConvertToString(cboProber.SelectedIndex)
            l_asHardwareDefaults(3) = ConvertToString(cboFrameGrabber.SelectedIndex)

            l_asHardwareDefaults(4) = ConvertToString(cboTrackerPort.SelectedIndex)
            l_asHardwareDefaults(5) = ConvertToString(cboSerialPort.SelectedIndex)
            l_asHardwareDefaults(6) = txtPXITrackerSlotNumber.Text
            l_asHardwareDefaults(7) = cboCorrectionSteps.Text
            l_asHardwareDefaults(8) = txtXYTravel.Text
            l_asHardwareDefaults(9) = cboZTravel.Text
            l_asHardwareDefaults(10) = txtAutoAlignMinContrast.Text
            l_asHardwareDefaults(11) = txtAutoAlignScore.Text
            l_asHardwareDefaults(12) = txtAutoAlignXSize.Text
            l_asHardwareDefaults(13) = txtAutoAlignYSize.Text
            l_asHardwareDefaults(14) = ConvertToString(chkAutoAlignSubPixel.Checked)

            l_asHardwareDefaults(15) = ConvertToString(cboScanners.SelectedIndex)
            l_asHardwareDefaults(16) = ConvertToString(cboChannels.SelectedIndex)
            ' Slots 17 and 19 are always written as "False", whatever the form shows.
            l_asHardwareDefaults(17) = False.ToString

            l_asHardwareDefaults(18) = txtXYTravel2.Text
            l_asHardwareDefaults(19) = False.ToString

            l_asHardwareDefaults(20) = ConvertToString(chkZ1Enabled.Checked)
            l_asHardwareDefaults(21) = ConvertToString(chkZ2Enabled.Checked)
            l_asHardwareDefaults(22) = cboZCorrectionSteps.Text
            l_asHardwareDefaults(23) = cboXYStepsPerSecond.Text
            l_asHardwareDefaults(24) = cboZStepsPerSecond.Text
            l_asHardwareDefaults(25) = txtXYAccuracy.Text
            l_asHardwareDefaults(26) = txtZAccuracy.Text
            l_asHardwareDefaults(27) = ConvertToString(chkIncrementProbePackage.Checked)
            l_asHardwareDefaults(28) = ConvertToString(txtAutoAlignAccuracy.Text)
            l_asHardwareDefaults(29) = ConvertToString(chkHardwareGreyCamera.Checked)
            l_asHardwareDefaults(30) = ConvertToString(chkTracker2800Ranges.Checked)
            l_asHardwareDefaults(31) = ConvertToString(chkHardwareAccuracyErrors.Checked)
            l_asHardwareDefaults(32) = ConvertToString(cboHardwareMinimumSpacing.SelectedIndex)
            l_asHardwareDefaults(33) = ConvertToString(chkEnableNIVision.Checked)
            l_asHardwareDefaults(34) = cboDH2Lens.Text


            ' The wait cursor covers the save and the connection attempt. The Finally block
            ' restores the default cursor even when either of them throws.
            Cursor = Cursors.WaitCursor

            g_Defaults.SetHardwareDefaults(l_asHardwareDefaults)

            ' btnConnect is passed twice, along with the NI Vision flag. The button's caption
            ' afterwards tells this method which state the hardware is in.
            g_Dorrovel.ConnectHardware(btnConnect, l_asHardwareDefaults, False, btnConnect, chkEnableNIVision.Checked)

            ' A "&Disconnect" caption (the & marks the keyboard mnemonic) means the hardware is
            ' now connected. The tracker, port and scanner choices are then locked so they cannot
            ' change under a live connection. Any other caption unlocks them.
            If btnConnect.Text = "&Disconnect" Then
                cboTracker.Enabled = False
                cboTrackerPort.Enabled = False
                cboScanner.Enabled = False
            Else
                cboTracker.Enabled = True
                cboTrackerPort.Enabled = True
                cboScanner.Enabled = True
            End If

            ' With the long tracker list, the prober groups are set again after connecting.
            ' Tracker(5) keeps them disabled and every other choice enables them, matching
            ' cboTracker_SelectedIndexChanged. With the short list, their state is left as it was.
            If cboTracker.Items.Count > 5 Then
                Select Case cboTracker.Text
                    Case Tracker(5)
                        gbHardwareProber.Enabled = False
                        gbProber.Enabled = False
                    Case ""
                        gbHardwareProber.Enabled = True
                        gbProber.Enabled = True
                    Case Else
                        gbHardwareProber.Enabled = True
                        gbProber.Enabled = True
                End Select
            End If
        Catch ex As Exception
            DisplayException(ex)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

#End Region

End Class
