Imports System.Math
Imports ZenmeLia.ModGlobal.Imports_Renamed

Partial Public Class FormOptions
    Inherits System.Windows.Forms.Form

#Region "Common"

    Private Sub btnConnectProber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConnectProber.Click
        ' Builds the positional settings array that SetHardwareDefaults and ConnectHardware both
        ' read by index, so each slot's position must stay in step with those consumers; slots 0
        ' to 34 are filled below.
        Dim HardwareSettings(35) As String

        Try
            ' The warning is shown only when the button reads "&Connect", meaning a connection is
            ' about to be attempted; the settings are still gathered and passed on in both
            ' directions.
            If btnConnectProber.Text = "&Connect" Then
                If cboFrameGrabber.Text = "None" Then _
                    DisplayMessage("No frame grabber has been selected and no camera image will be displayed.", MsgBoxStyle.Information, "Conect Hardware")
            End If
            HardwareSettings(0) = cboTracker.Text
            HardwareSettings(1) = cboScanner.Text
            ' Prober, frame grabber and both port selections are stored as list positions, not
            ' captions, so reordering those combo items changes what is saved; an empty selection
            ' stores -1.
            HardwareSettings(2) = ConvertToString(cboProber.SelectedIndex)
            HardwareSettings(3) = ConvertToString(cboFrameGrabber.SelectedIndex)
            HardwareSettings(4) = ConvertToString(cboTrackerPort.SelectedIndex)
            HardwareSettings(5) = ConvertToString(cboSerialPort.SelectedIndex)
            HardwareSettings(6) = txtPXITrackerSlotNumber.Text
            HardwareSettings(7) = cboCorrectionSteps.Text
            HardwareSettings(8) = txtXYTravel.Text
            HardwareSettings(9) = cboZTravel.Text
            HardwareSettings(10) = txtAutoAlignMinContrast.Text
            HardwareSettings(11) = txtAutoAlignScore.Text
            HardwareSettings(12) = txtAutoAlignXSize.Text
            HardwareSettings(13) = txtAutoAlignYSize.Text
            HardwareSettings(14) = ConvertToString(chkAutoAlignSubPixel.Checked)
            HardwareSettings(15) = ConvertToString(cboScanners.SelectedIndex)
            HardwareSettings(16) = ConvertToString(cboChannels.SelectedIndex)
            ' Slots 17 and 19 always receive "False" from this dialog, whatever the form shows.
            HardwareSettings(17) = False.ToString
            HardwareSettings(18) = txtXYTravel2.Text
            HardwareSettings(19) = False.ToString
            HardwareSettings(20) = ConvertToString(chkZ1Enabled.Checked)
            HardwareSettings(21) = ConvertToString(chkZ2Enabled.Checked)
            HardwareSettings(22) = cboZCorrectionSteps.Text
            HardwareSettings(23) = cboXYStepsPerSecond.Text
            HardwareSettings(24) = cboZStepsPerSecond.Text
            HardwareSettings(25) = txtXYAccuracy.Text
            HardwareSettings(26) = txtZAccuracy.Text
            HardwareSettings(27) = ConvertToString(chkIncrementProbePackage.Checked)
            HardwareSettings(28) = ConvertToString(txtAutoAlignAccuracy.Text)
            HardwareSettings(29) = ConvertToString(chkHardwareGreyCamera.Checked)
            HardwareSettings(30) = ConvertToString(chkTracker2800Ranges.Checked)
            HardwareSettings(31) = ConvertToString(chkHardwareAccuracyErrors.Checked)
            HardwareSettings(32) = ConvertToString(cboHardwareMinimumSpacing.SelectedIndex)
            HardwareSettings(33) = ConvertToString(chkEnableNIVision.Checked)
            HardwareSettings(34) = ConvertToString(cboDH2Lens.Text)


            Cursor = Cursors.WaitCursor
            'this is done like this so that the form close command at the end of InitHardware will not run
            Me.Tag = "P"

            ' The settings are stored as defaults before the connect attempt, so they persist even
            ' if connecting then fails.
            g_Defaults.SetHardwareDefaults(HardwareSettings)

            ' Locks the prober hardware inputs while ConnectHardware runs so they cannot change
            ' mid-connect; the branches below decide which ones come back.
            cboProber.Enabled = False
            cboSerialPort.Enabled = False
            cboCorrectionSteps.Enabled = False
            cboZCorrectionSteps.Enabled = False
            cboFrameGrabber.Enabled = False
            chkZ1Enabled.Enabled = False
            chkZ2Enabled.Enabled = False
            cboXYStepsPerSecond.Enabled = False
            cboZStepsPerSecond.Enabled = False
            txtXYAccuracy.Enabled = False
            txtZAccuracy.Enabled = False
            chkHardwareGreyCamera.Enabled = False
            chkEnableNIVision.Enabled = False
            cboHardwareMinimumSpacing.Enabled = False
            chkHardwareAccuracyErrors.Enabled = False
            cboDH2Lens.Enabled = False

            ' The button itself is handed over, and its caption afterwards is the only signal this
            ' method reads to learn whether the prober ended up connected.
            g_Dorrovel.ConnectHardware(btnConnectProber, HardwareSettings, True, btnConnect, chkEnableNIVision.Checked)

            ' "&Disconnect" means the connection is up, so EnableProberFields sets the field
            ' states for a live prober.
            If btnConnectProber.Text = "&Disconnect" Then
                EnableProberFields()
            Else
                ' Not connected: the model, port and vision choices are reopened, and the
                ' remaining fields are enabled only for the prober model whose name in Prober()
                ' matches the selected caption.
                cboProber.Enabled = True
                cboSerialPort.Enabled = True
                chkEnableNIVision.Enabled = True
                cboCorrectionSteps.Enabled = False
                If cboProber.Text = Prober(1) Then
                    cboCorrectionSteps.Enabled = True
                    txtXYAccuracy.Enabled = True
                    chkHardwareAccuracyErrors.Enabled = True
                ElseIf cboProber.Text = Prober(2) Or cboProber.Text = Prober(3) Or cboProber.Text = Prober(4) Then
                    cboCorrectionSteps.Enabled = True
                    chkHardwareGreyCamera.Enabled = True
                    txtXYAccuracy.Enabled = True
                    chkHardwareAccuracyErrors.Enabled = True
                ElseIf GetAccessRFFeature() Then
                    If cboProber.Text = Prober(6) Then
                        cboCorrectionSteps.Enabled = True
                        chkHardwareGreyCamera.Enabled = True
                        txtXYAccuracy.Enabled = True
                        chkHardwareAccuracyErrors.Enabled = True
                    End If
                ElseIf GetTwoHeadedProberFeature() Then
                    If cboProber.Text = Prober(5) Then
                        cboCorrectionSteps.Enabled = True
                        cboZCorrectionSteps.Enabled = True
                        chkZ1Enabled.Enabled = True
                        chkZ2Enabled.Enabled = True
                        ' chkAlignZHeads and chkZMotorPowerMeasurements are not among the controls
                        ' locked above, so this branch only turns them on and never turns them
                        ' off.
                        chkAlignZHeads.Enabled = True
                        chkZMotorPowerMeasurements.Enabled = True
                        cboXYStepsPerSecond.Enabled = True
                        cboZStepsPerSecond.Enabled = True
                        txtXYAccuracy.Enabled = True
                        txtZAccuracy.Enabled = True
                        chkHardwareAccuracyErrors.Enabled = True
                        cboHardwareMinimumSpacing.Enabled = True
                    ElseIf cboProber.Text = Prober(7) Then
                        cboCorrectionSteps.Enabled = True
                        cboZCorrectionSteps.Enabled = True
                        chkZ1Enabled.Enabled = True
                        chkZ2Enabled.Enabled = True
                        chkAlignZHeads.Enabled = True
                        chkZMotorPowerMeasurements.Enabled = True
                        txtXYAccuracy.Enabled = True
                        txtZAccuracy.Enabled = True
                        chkHardwareAccuracyErrors.Enabled = True
                        cboHardwareMinimumSpacing.Enabled = True
                        cboDH2Lens.Enabled = True
                    End If
                ElseIf GetPrototypeFeature() Then
                    If cboProber.Text = Prober(8) Then
                        cboCorrectionSteps.Enabled = True
                        cboZCorrectionSteps.Enabled = True
                        chkZMotorPowerMeasurements.Enabled = True
                        cboXYStepsPerSecond.Enabled = True
                        cboZStepsPerSecond.Enabled = True
                        txtXYAccuracy.Enabled = True
                        txtZAccuracy.Enabled = True
                        chkHardwareAccuracyErrors.Enabled = True
                    ElseIf GetVariable2PinFeature() Then
                        If cboProber.Text = Prober(9) Then
                            cboCorrectionSteps.Enabled = True
                            cboZCorrectionSteps.Enabled = True
                            chkZMotorPowerMeasurements.Enabled = True
                            cboXYStepsPerSecond.Enabled = True
                            cboZStepsPerSecond.Enabled = True
                            txtXYAccuracy.Enabled = True
                            txtZAccuracy.Enabled = True
                            chkHardwareAccuracyErrors.Enabled = True
                        End If
                    End If
                End If
                ' The frame grabber choice is reopened in every not-connected outcome, whichever
                ' model is selected.
                cboFrameGrabber.Enabled = True
            End If
        Catch ex As Exception
            DisplayException(ex)
        Finally
            ' Runs after an exception as well, so the wait cursor never stays on.
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' m_CurrentUOM holds the unit the distance fields are currently shown in; each conversion is
    ''' called with the newly chosen unit and that old unit.
    ''' </summary>
    Private Sub cboUnitOfMeasure_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnitOfMeasure.SelectionChangeCommitted
        Dim Index As Integer
        Dim i As Integer

        Try
            ' Empty fields are skipped and stay empty.
            If txtXYTravel.Text <> "" Then
                txtXYTravel.Text = g_Dorrovel.ConvertUOM(StringToDouble(txtXYTravel.Text), cboUnitOfMeasure.Text, m_CurrentUOM)
            End If
            If txtXYTravel2.Text <> "" Then
                txtXYTravel2.Text = g_Dorrovel.ConvertUOM(StringToDouble(txtXYTravel2.Text), cboUnitOfMeasure.Text, m_CurrentUOM)
            End If
            ' The Z travel list is reloaded before the typed Z value is converted, so the
            ' converted text is written after the reload.
            LoadZTravel()
            If cboZTravel.Text <> "" Then
                cboZTravel.Text = g_Dorrovel.ConvertUOM(StringToDouble(cboZTravel.Text), cboUnitOfMeasure.Text, m_CurrentUOM)
            End If
            ' The recheck depth lists are rebuilt from the fixed OpenRecheckDepthMils values,
            ' always converting from "Mils", so switching units back and forth never compounds
            ' rounding; the saved index reselects the same depth because the item count does not
            ' change.
            Index = cboOpenRecheckDepth.SelectedIndex
            cboOpenRecheckDepth.Items.Clear()
            For i = 0 To UBound(OpenRecheckDepthMils)
                cboOpenRecheckDepth.Items.Add(g_Dorrovel.ConvertUOM(StringToDouble(OpenRecheckDepthMils(i)), cboUnitOfMeasure.Text, "Mils"))
            Next
            ' An index of -1, meaning nothing was selected, is restored as no selection.
            cboOpenRecheckDepth.SelectedIndex = Index
            Index = cboOpenRecheckDepthNet.SelectedIndex
            cboOpenRecheckDepthNet.Items.Clear()
            For i = 0 To UBound(OpenRecheckDepthMils)
                cboOpenRecheckDepthNet.Items.Add(g_Dorrovel.ConvertUOM(StringToDouble(OpenRecheckDepthMils(i)), cboUnitOfMeasure.Text, "Mils"))
            Next
            cboOpenRecheckDepthNet.SelectedIndex = Index

            If txtPinSpacing.Text <> "" Then
                txtPinSpacing.Text = g_Dorrovel.ConvertUOM(StringToDouble(txtPinSpacing.Text), cboUnitOfMeasure.Text, m_CurrentUOM)
            End If
            If txtSortBandWidth.Text <> "" Then
                txtSortBandWidth.Text = g_Dorrovel.ConvertUOM(StringToDouble(txtSortBandWidth.Text), cboUnitOfMeasure.Text, m_CurrentUOM)
            End If
            ' Updated only after every field is converted; moving it earlier would make the
            ' conversions above treat the new unit as the old one.
            m_CurrentUOM = cboUnitOfMeasure.Text
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every text change, including typing and clearing; an empty box is not numeric, so
    ''' clearing the field also shows the message.
    ''' </summary>
    Private Sub cboNumberOfPins_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNumberOfPins.TextChanged
        Try
            If Not IsNumeric(cboNumberOfPins.Text) Then
                DisplayMessage("Please enter numeric characters only.", MsgBoxStyle.Information, "Invalid Number of Pins")
                cboNumberOfPins.Focus()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub cboScanner_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboScanner.SelectedIndexChanged
        Try
            ' Only scanner position 2 shows the scanner-count controls; the channel controls are
            ' never shown here, only hidden by the other branch.
            If cboScanner.SelectedIndex = 2 Then
                lblScanners.Visible = True
                cboScanners.Visible = True
            Else
                lblChannels.Visible = False
                lblScanners.Visible = False
                cboChannels.Visible = False
                cboScanners.Visible = False
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region

#Region "General"

    ''' <summary>
    ''' The general settings are stored as defaults on every click, whichever tab is selected, and
    ''' the fixed False, 0, False arguments always go in those three positions.
    ''' </summary>
    Private Sub btnDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        Dim Name As String
        Try
            g_Defaults.SetGeneralDefaults(txtTempPath.Text, txtFailedText.Text, txtPassedText.Text, cboUnitOfMeasure.Text, _
                                    txtMinShort.Text, txtMaxShort.Text, chkAudio.Checked, False, 0, False, _
                                    txtLibraryPath.Text, cboCompareDepth.Text, _
                                    txtReprobeTimes.Text, _
                                    chkDisableMaintenanceWarnings.Checked, chkLoadPreviousBoardAtStartup.Checked, txtBoardPath.Text, _
                                    txtDrainTime.Text, chkShowImageLocation.Checked, chkCADTabAtStartup.Checked, _
                                    cboSignatureScale.Text, chkEnableViewPCB.Checked, chkEnableCAD.Checked, _
                                    txtLogNumber.Text, chkNewInstructions.Checked, chkTreeInstructions.Checked, chkScanInstructions.Checked)

            'get name of selected tab
            Name = TabControl1.SelectedTab.Text

            'Call a function to change hardware settings back to their defaults
            'starts with the tab selected
            Select Case Name
                Case "General"
                    ' Passing True asks each loader for default values instead of the current
                    ' settings.
                    LoadOptGeneral(True)

                Case "Hardware"
                    'the process may only be run when a Tracker and Prober connection is not active.
                    If g_Tracker Is Nothing And g_Prober Is Nothing Then
                        ' Both g_Tracker and g_Prober must be Nothing; if either object exists,
                        ' the hardware defaults are left untouched.
                        LoadOptHardware(True)
                    Else
                        DisplayMessage("Disconnect Tracker/Prober before setting defaults", , "Options")
                    End If

                Case "Prober"
                    LoadOptProber(True)

                Case "Color"
                    LoadOptColor(True)

                Case "Scan"
                    LoadOptScan(True)

                Case "Signature"
                    LoadOptSignature(True)

                Case "Sequence"
                    LoadOptSequence(True)

                Case "Component"
                    LoadOptComponent(True)

                Case "Net"
                    LoadOptNet(True)

                Case "Pin"
                    LoadOptPin(True)

                Case "Range"
                    ' The Range tab covers every range group, so all seven range loaders are reset
                    ' together.
                    LoadOptRange(True)
                    LoadOptRangeImage(True)
                    LoadOptRangeTHP(True)
                    LoadOptRangeExternal1(True)
                    LoadOptRangeExternal2(True)
                    LoadOptRangeExternal3(True)
                    LoadOptRangeExternal4(True)

                Case "Test"
                    LoadOptTest(True)

                ' External tabs carry runtime names from g_ExternalSystemNames; Select Case takes
                ' the first match, so a name equal to a fixed tab caption above would run that
                ' tab's loader instead.
                Case g_ExternalSystemNames(0)
                    LoadOptExternal1(True)

                Case g_ExternalSystemNames(1)
                    LoadOptExternal2(True)

                Case g_ExternalSystemNames(2)
                    LoadOptExternal3(True)

                Case g_ExternalSystemNames(3)
                    LoadOptExternal4(True)
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnBoardPathBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBoardPathBrowse.Click
        Try
            ' Passing the Cancel button as owner makes the folder dialog modal to this form; the
            ' path changes only when the user confirms with OK.
            If FolderBrowserDialog.ShowDialog(btnCancel) _
            = DialogResult.OK Then
                txtBoardPath.Text = FolderBrowserDialog.SelectedPath
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region

#Region "Hardware"


#End Region

#Region "Prober"

#End Region

#Region "External"

    ''' <summary>
    ''' Connects or disconnects external instrument 1, with the button caption holding the state;
    ''' slot n always uses g_ExternalSystemNames(n - 1) for its display name.
    ''' </summary>
    Private Sub btnExternal1Connect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExternal1Connect.Click
        Dim ControlNames() As String
        Dim Message As String

        ' ControlNames lists which inputs, device number, port and address, this instrument uses;
        ' an empty entry means that input is not used.
        ControlNames = g_External.GetControlNames(1)
        ' When the instrument uses a device number and none is chosen, nothing happens, and the
        ' signature title is not refreshed either.
        If Not (ControlNames(0) = "") And cboExternal1DeviceNumber.Text = "None" Then
            Exit Sub
        End If

        If btnExternal1Connect.Text = "&Connect" Then
            ' On failure, InitExternal returns False and the button and inputs stay as they were,
            ' ready for another attempt.
            If InitExternal(1, cboExternal1DeviceNumber.Text, cboExternal1Port.Text, txtExternal1Address.Text) Then
                btnExternal1Connect.Text = "&Disconnect"
                cboExternal1DeviceNumber.Enabled = False
                cboExternal1Port.Enabled = False
                cboExternal1Connection.Enabled = False
                txtExternal1Address.Enabled = False
                Message = "Initialize " & g_ExternalSystemNames(0)
                ' Only the inputs this instrument uses appear in the message; for example, names
                ' {"Device", "", "Address"} with device 2 and address 5 give "Initialize <name>
                ' Device 2 Address 5 Connected Successfully!".
                If ControlNames.Length > 0 AndAlso ControlNames(0) <> "" Then
                    Message = Message & " " & ControlNames(0) & " " & cboExternal1DeviceNumber.Text
                End If
                If ControlNames.Length > 1 AndAlso ControlNames(1) <> "" Then
                    Message = Message & " " & ControlNames(1) & " " & cboExternal1Port.Text
                End If
                If ControlNames.Length > 2 AndAlso ControlNames(2) <> "" Then
                    Message = Message & " " & ControlNames(2) & " " & txtExternal1Address.Text
                End If
                DisplayMessage(Message & " Connected Successfully!", , "Hardware Connect")
            End If
        Else
            ' The disconnect path closes slot 1 and reopens the inputs without checking any result
            ' from Close.
            g_External.Close(1)
            btnExternal1Connect.Text = "&Connect"
            cboExternal1DeviceNumber.Enabled = True
            cboExternal1Port.Enabled = True
            cboExternal1Connection.Enabled = True
            txtExternal1Address.Enabled = True
        End If

        ' Runs after every path except the early exit, including a failed connect. The method has
        ' no Try block, so exceptions from these calls leave the handler.
        g_Dorrovel.SetSigantureTitle()
    End Sub

    ''' <summary>
    ''' Same flow as instrument 1, using slot 2, its own controls and g_ExternalSystemNames(1).
    ''' </summary>
    Private Sub btnExternal2Connect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExternal2Connect.Click
        Dim ControlNames() As String
        Dim Message As String

        ControlNames = g_External.GetControlNames(2)
        If Not (ControlNames(0) = "") And cboExternal2DeviceNumber.Text = "None" Then
            Exit Sub
        End If

        If btnExternal2Connect.Text = "&Connect" Then
            If InitExternal(2, cboExternal2DeviceNumber.Text, cboExternal2Port.Text, txtExternal2Address.Text) Then
                btnExternal2Connect.Text = "&Disconnect"
                cboExternal2DeviceNumber.Enabled = False
                cboExternal2Port.Enabled = False
                cboExternal2Connection.Enabled = False
                txtExternal2Address.Enabled = False
                Message = "Initialize " & g_ExternalSystemNames(1)
                If ControlNames.Length > 0 AndAlso ControlNames(0) <> "" Then
                    Message = Message & " " & ControlNames(0) & " " & cboExternal2DeviceNumber.Text
                End If
                If ControlNames.Length > 1 AndAlso ControlNames(1) <> "" Then
                    Message = Message & " " & ControlNames(1) & " " & cboExternal2Port.Text
                End If
                If ControlNames.Length > 2 AndAlso ControlNames(2) <> "" Then
                    Message = Message & " " & ControlNames(2) & " " & txtExternal2Address.Text
                End If
                DisplayMessage(Message & " Connected Successfully!", , "Hardware Connect")
            End If
        Else
            g_External.Close(2)
            btnExternal2Connect.Text = "&Connect"
            cboExternal2DeviceNumber.Enabled = True
            cboExternal2Port.Enabled = True
            cboExternal2Connection.Enabled = True
            txtExternal2Address.Enabled = True
        End If

        g_Dorrovel.SetSigantureTitle()
    End Sub

    ''' <summary>
    ''' Same flow as instrument 1, using slot 3, its own controls and g_ExternalSystemNames(2).
    ''' </summary>
    Private Sub btnExternal3Connect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExternal3Connect.Click
        Dim ControlNames() As String
        Dim Message As String

        ControlNames = g_External.GetControlNames(3)
        If Not (ControlNames(0) = "") And cboExternal3DeviceNumber.Text = "None" Then
            Exit Sub
        End If

        If btnExternal3Connect.Text = "&Connect" Then
            If InitExternal(3, cboExternal3DeviceNumber.Text, cboExternal3Port.Text, txtExternal3Address.Text) Then
                btnExternal3Connect.Text = "&Disconnect"
                cboExternal3DeviceNumber.Enabled = False
                cboExternal3Port.Enabled = False
                cboExternal3Connection.Enabled = False
                txtExternal3Address.Enabled = False
                Message = "Initialize " & g_ExternalSystemNames(2)
                If ControlNames.Length > 0 AndAlso ControlNames(0) <> "" Then
                    Message = Message & " " & ControlNames(0) & " " & cboExternal3DeviceNumber.Text
                End If
                If ControlNames.Length > 1 AndAlso ControlNames(1) <> "" Then
                    Message = Message & " " & ControlNames(1) & " " & cboExternal3Port.Text
                End If
                If ControlNames.Length > 2 AndAlso ControlNames(2) <> "" Then
                    Message = Message & " " & ControlNames(2) & " " & txtExternal3Address.Text
                End If
                DisplayMessage(Message & " Connected Successfully!", , "Hardware Connect")
            End If
        Else
            g_External.Close(3)
            btnExternal3Connect.Text = "&Connect"
            cboExternal3DeviceNumber.Enabled = True
            cboExternal3Port.Enabled = True
            cboExternal3Connection.Enabled = True
            txtExternal3Address.Enabled = True
        End If

        g_Dorrovel.SetSigantureTitle()
    End Sub

    ''' <summary>
    ''' Same flow as instrument 1, using slot 4, its own controls and g_ExternalSystemNames(3).
    ''' </summary>
    Private Sub btnExternal4Connect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExternal4Connect.Click
        Dim ControlNames() As String
        Dim Message As String

        ControlNames = g_External.GetControlNames(4)
        If Not (ControlNames(0) = "") And cboExternal4DeviceNumber.Text = "None" Then
            Exit Sub
        End If

        If btnExternal4Connect.Text = "&Connect" Then
            If InitExternal(4, cboExternal4DeviceNumber.Text, cboExternal4Port.Text, txtExternal4Address.Text) Then
                btnExternal4Connect.Text = "&Disconnect"
                cboExternal4DeviceNumber.Enabled = False
                cboExternal4Port.Enabled = False
                cboExternal4Connection.Enabled = False
                txtExternal4Address.Enabled = False
                Message = "Initialize " & g_ExternalSystemNames(3)
                If ControlNames.Length > 0 AndAlso ControlNames(0) <> "" Then
                    Message = Message & " " & ControlNames(0) & " " & cboExternal4DeviceNumber.Text
                End If
                If ControlNames.Length > 1 AndAlso ControlNames(1) <> "" Then
                    Message = Message & " " & ControlNames(1) & " " & cboExternal4Port.Text
                End If
                If ControlNames.Length > 2 AndAlso ControlNames(2) <> "" Then
                    Message = Message & " " & ControlNames(2) & " " & txtExternal4Address.Text
                End If
                DisplayMessage(Message & " Connected Successfully!", , "Hardware Connect")
            End If
        Else
            g_External.Close(4)
            btnExternal4Connect.Text = "&Connect"
            cboExternal4DeviceNumber.Enabled = True
            cboExternal4Port.Enabled = True
            cboExternal4Connection.Enabled = True
            txtExternal4Address.Enabled = True
        End If

        g_Dorrovel.SetSigantureTitle()
    End Sub

#End Region

#Region "Range"


#End Region

#Region "Ranges"

    ''' <summary>
    ''' A tester change in range row 1 reruns all seven enable routines for that row, the general,
    ''' THP, image and four external groups, so every group reflects the newly chosen tester.
    ''' </summary>
    Private Sub cboTesterR1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTesterR1.SelectedIndexChanged
        EnableRange1General()
        EnableRange1THP()
        EnableRange1()
        EnableRange1External1()
        EnableRange1External2()
        EnableRange1External3()
        EnableRange1External4()
    End Sub

    ''' <summary>
    ''' Row 2 counterpart of the row 1 handler; each row refreshes only its own range groups.
    ''' </summary>
    Private Sub cboTesterR2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTesterR2.SelectedIndexChanged
        EnableRange2General()
        EnableRange2THP()
        EnableRange2()
        EnableRange2External1()
        EnableRange2External2()
        EnableRange2External3()
        EnableRange2External4()
    End Sub

    ''' <summary>
    ''' Row 3 counterpart, refreshing the same seven groups for that row only.
    ''' </summary>
    Private Sub cboTesterR3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTesterR3.SelectedIndexChanged
        EnableRange3General()
        EnableRange3THP()
        EnableRange3()
        EnableRange3External1()
        EnableRange3External2()
        EnableRange3External3()
        EnableRange3External4()
    End Sub

    ''' <summary>
    ''' Row 4 counterpart, refreshing the same seven groups for that row only.
    ''' </summary>
    Private Sub cboTesterR4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTesterR4.SelectedIndexChanged
        EnableRange4General()
        EnableRange4THP()
        EnableRange4()
        EnableRange4External1()
        EnableRange4External2()
        EnableRange4External3()
        EnableRange4External4()
    End Sub

#End Region

#Region "Signature"


#End Region


#Region "Test"


#End Region

#Region "External1"


    ''' <summary>
    ''' The connect button for instrument 1 is enabled only when a real device is chosen; both
    ''' "None" and an empty caption disable it.
    ''' </summary>
    Private Sub cboExternal1DeviceNumber_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboExternal1DeviceNumber.SelectedIndexChanged
        If cboExternal1DeviceNumber.Text = "None" Or cboExternal1DeviceNumber.Text = "" Then
            btnExternal1Connect.Enabled = False
        Else
            btnExternal1Connect.Enabled = True
        End If
    End Sub

#End Region

#Region "External2"


#End Region

#Region "External3"


#End Region

#Region "External4"


#End Region

End Class
