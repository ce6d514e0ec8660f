Imports HWVDBDatabase

Partial Public Class FormOptions
    Inherits System.Windows.Forms.Form

    '<summary>Show the color picker for sig color</summary>
    Private Sub btnStoredColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStoredColor.Click
        ' Any failure while showing the picker is reported through DisplayException, and the
        ' swatch keeps its old colour.
        Try
            ' Seeding the dialog with the swatch colour makes the picker open on the current
            ' value, so pressing OK without changes writes back the same colour.
            ColorDialog1.Color = txtStoredSigColor.BackColor
            ' Only an OK result copies the picked colour back; Cancel or closing the picker leaves
            ' the swatch as it was.
            If ColorDialog1.ShowDialog(btnCancel) = DialogResult.OK Then _
                txtStoredSigColor.BackColor = ColorDialog1.Color
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
	
	'<summary>Show the color picker for sig color</summary>
    Private Sub btnCurrentColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCurrentColor.Click
        ' Same seed, show and copy-on-OK sequence as the stored colour handler, applied to the
        ' current signature swatch that LoadOptColor fills from colour field 1.
        Try
            ColorDialog1.Color = txtCurrentSigColor.BackColor
            If ColorDialog1.ShowDialog(btnCancel) = DialogResult.OK Then _
                txtCurrentSigColor.BackColor = ColorDialog1.Color
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    '<summary>Show the color picker for sig color</summary>
    Private Sub btnHardwareColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHardwareColor.Click
        ' Same sequence again for the hardware signature swatch, which LoadOptColor fills from
        ' colour field 2.
        Try
            ColorDialog1.Color = txtHardwareSigColor.BackColor
            If ColorDialog1.ShowDialog(btnCancel) = DialogResult.OK Then _
                txtHardwareSigColor.BackColor = ColorDialog1.Color
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

	'<summary>Show the color picker for graticule color</summary>
    Private Sub btnGraticuleColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGraticuleColor.Click
        ' The graticule swatch is the one LoadOptColor fills from colour field 3; this handler
        ' changes only its BackColor.
        Try
            ColorDialog1.Color = txtGraticuleColor.BackColor
            If ColorDialog1.ShowDialog(btnCancel) = DialogResult.OK Then _
                txtGraticuleColor.BackColor = ColorDialog1.Color
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
	
	'<summary>Show the color picker for sig background color</summary>
    Private Sub btnBackgroundColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackgroundColor.Click
        ' Background swatch, filled by LoadOptColor from colour field 4; a cancelled pick keeps
        ' that loaded value.
        Try
            ColorDialog1.Color = txtSigBackgroundColor.BackColor
            If ColorDialog1.ShowDialog(btnCancel) = DialogResult.OK Then _
                txtSigBackgroundColor.BackColor = ColorDialog1.Color
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

	'<summary>Load the user options from the database or the factory default if requested</summary>
    Private Sub LoadOptGeneral(Optional ByVal bFactory As Boolean = False)
        ' Every field below is read by a fixed position, so a settings string with fewer than 26
        ' tab-separated fields throws at the first missing index; the error is shown and the
        ' controls after that point keep whatever they held.
        Try
            ' Binding the unit list first gives the combo its items before the saved unit text is
            ' assigned, so that text can match an entry.
            cboUnitOfMeasure.DataSource = UnitOfMeasure
            Dim sTok() As String
            ' bFactory picks the source: the factory string from DefGeneral, or GetGeneralDefaults
            ' for the saved values; both are read with the same tab-separated layout and the same
            ' indexes.
            If bFactory Then
                ' For example, a string whose first three tab-separated fields are A, B and C
                ' gives sTok(0) = "A", sTok(1) = "B" and sTok(2) = "C", which become the temp
                ' path, failed text and passed text.
                sTok = Split(g_Defaults.DefGeneral, vbTab)
            Else
                sTok = Split(g_Defaults.GetGeneralDefaults, vbTab)
            End If

            txtTempPath.Text = sTok(0)
            txtFailedText.Text = sTok(1)
            txtPassedText.Text = sTok(2)
            ' The unit of measure is restored only from saved settings; a factory reload keeps the
            ' unit currently shown, and LoadZTravel later converts its presets using this combo's
            ' text.
            If bFactory = False Then
                m_CurrentUOM = sTok(3)
                cboUnitOfMeasure.Text = sTok(3)
            End If
            txtMinShort.Text = sTok(4)
            txtMaxShort.Text = sTok(5)
            chkAudio.Checked = ConvertToBoolean(sTok(6))
            ' The run jumps from index 6 to 10; of the skipped fields, only index 12 is read in
            ' this form, by LoadOptProber for the reprobe count.
            txtLibraryPath.Text = sTok(10)
            cboCompareDepth.Text = sTok(11)
            ' Index 13 is the maintenance-warning flag; each flag here goes through
            ' ConvertToBoolean in the same way.
            chkDisableMaintenanceWarnings.Checked = ConvertToBoolean(sTok(13))
            chkLoadPreviousBoardAtStartup.Checked = ConvertToBoolean(sTok(14))
            txtBoardPath.Text = sTok(15)
            txtDrainTime.Text = sTok(16)
            chkShowImageLocation.Checked = ConvertToBoolean(sTok(17))
            chkCADTabAtStartup.Checked = ConvertToBoolean(sTok(18))
            cboSignatureScale.Text = sTok(19)
            chkEnableViewPCB.Checked = ConvertToBoolean(sTok(20))
            chkEnableCAD.Checked = ConvertToBoolean(sTok(21))
            txtLogNumber.Text = sTok(22)
            ' The three instruction flags are the last fields read, 23 to 25, so they are the
            ' first left unset when a shorter string raises an index error.
            chkNewInstructions.Checked = ConvertToBoolean(sTok(23))
            chkTreeInstructions.Checked = ConvertToBoolean(sTok(24))
            chkScanInstructions.Checked = ConvertToBoolean(sTok(25))
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    '<summary>Load the user options from the database or the factory default if requested</summary>
    Private Sub LoadOptHardware(Optional ByVal bFactory As Boolean = False)
        ' The hardware string is shared with LoadOptProber, which reads indexes 8 to 14, 18, 27
        ' and 28; this method reads the other fields it uses, up to index 34.
        Try
            Dim sTok() As String
            If bFactory Then
                sTok = Split(g_Defaults.DefHardware, vbTab)
            Else
                sTok = Split(g_Defaults.GetHardwareDefaults, vbTab)
            End If

            'First determine if we are going to add serial or PXI trackers
            cboTracker.Items.Clear()
            ' The tracker list depends on the running software type: the first case offers two
            ' entries, the second offers seven plus an eighth only with the prototype feature, and
            ' any other type leaves the list empty.
            Select Case g_SoftwareType
                Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                    cboTracker.Items.Add(Tracker(1))
                    cboTracker.Items.Add(Tracker(6))
                Case SoftwareType.Dorrovel
                    cboTracker.Items.Add(Tracker(0))
                    cboTracker.Items.Add(Tracker(1))
                    cboTracker.Items.Add(Tracker(3))
                    cboTracker.Items.Add(Tracker(4))
                    cboTracker.Items.Add(Tracker(5))
                    cboTracker.Items.Add(Tracker(7))
                    cboTracker.Items.Add(Tracker(8))
                    ' Tracker(9) is added only when Activation reports the prototype feature, so a
                    ' saved choice of it without the feature fails the Contains check below.
                    If Activation.GetPrototypeFeature = True Then
                        cboTracker.Items.Add(Tracker(9))
                    End If
            End Select
            ' Scanner choices follow the same software-type split: two entries for the first case,
            ' five for the second, none otherwise.
            cboScanner.Items.Clear()
            Select Case g_SoftwareType
                Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                    cboScanner.Items.Add(Scanner(0))
                    cboScanner.Items.Add(Scanner(1))
                Case SoftwareType.Dorrovel
                    cboScanner.Items.Add(Scanner(0))
                    cboScanner.Items.Add(Scanner(1))
                    cboScanner.Items.Add(Scanner(2))
                    cboScanner.Items.Add(Scanner(3))
                    cboScanner.Items.Add(Scanner(4))
            End Select
            ' These five lists are bound whole, not filtered by software type, so every entry of
            ' each array is offered.
            cboProber.DataSource = Prober
            cboFrameGrabber.DataSource = FrameGrabber
			cboTrackerPort.DataSource = TrackerPort
            cboSerialPort.DataSource = ProberSerialPort
            cboHardwareMinimumSpacing.DataSource = ProberMinimumSpacing

            ' The saved tracker is accepted only if it is in the list just built; otherwise the
            ' first listed entry is selected, or the text is set to Tracker(0) when the list is empty.
            If cboTracker.Items.Contains(sTok(0)) Then
				cboTracker.Text = sTok(0)
			ElseIf cboTracker.Items.Count > 0 Then
				cboTracker.SelectedIndex = 0
			Else
				cboTracker.Text = Tracker(0)
			End If

			' Same membership test for the scanner; the fallback Scanner(0) is the first entry of
			' both scanner lists.
			If cboScanner.Items.Contains(sTok(1)) Then
				cboScanner.Text = sTok(1)
			Else
				cboScanner.Text = Scanner(0)
            End If

            ' Stored indexes are checked against the array length; for example a stored "5" with
            ' four probers fails 5 < 4, and index 0 is selected.
            If ConvertToInteger(sTok(2)) < Prober.Length Then _
                cboProber.SelectedIndex = ConvertToInteger(sTok(2)) Else cboProber.SelectedIndex = 0
            ' Same guard and fallback to index 0 for the frame grabber.
            If ConvertToInteger(sTok(3)) < FrameGrabber.Length Then _
                cboFrameGrabber.SelectedIndex = ConvertToInteger(sTok(3)) Else cboFrameGrabber.SelectedIndex = 0
			' Unlike prober and frame grabber, the two port indexes have no fallback: an
			' out-of-range value leaves the selection that data binding made.
			If ConvertToInteger(sTok(4)) < cboTrackerPort.Items.Count Then _
				cboTrackerPort.SelectedIndex = ConvertToInteger(sTok(4))
			If ConvertToInteger(sTok(5)) < cboSerialPort.Items.Count Then _
                cboSerialPort.SelectedIndex = ConvertToInteger(sTok(5))
            ' The slot number is copied as text, with no range check.
            txtPXITrackerSlotNumber.Text = sTok(6)

            cboCorrectionSteps.Text = sTok(7)
            ' cboScanners and cboChannels are not filled by this method, so these checks compare
            ' against whatever items they already hold; with an empty list a stored 0 fails 0 < 0
            ' and nothing is selected.
            If ConvertToInteger(sTok(15)) < cboScanners.Items.Count Then _
                cboScanners.SelectedIndex = ConvertToInteger(sTok(15))
            If ConvertToInteger(sTok(16)) < cboChannels.Items.Count Then _
                cboChannels.SelectedIndex = ConvertToInteger(sTok(16))
            ' Indexes 20 to 26 restore the Z head enables, step settings and accuracies; combo
            ' values are assigned as text and are not checked against their items.
            chkZ1Enabled.Checked = ConvertToBoolean(sTok(20))
            chkZ2Enabled.Checked = ConvertToBoolean(sTok(21))
            cboZCorrectionSteps.Text = sTok(22)
            cboXYStepsPerSecond.Text = sTok(23)
            cboZStepsPerSecond.Text = sTok(24)
            txtXYAccuracy.Text = sTok(25)
            txtZAccuracy.Text = sTok(26)

            ' Indexes 27 and 28 belong to LoadOptProber, which is why this run resumes at 29.
            chkHardwareGreyCamera.Checked = ConvertToBoolean(sTok(29))
            chkTracker2800Ranges.Checked = ConvertToBoolean(sTok(30))
            chkHardwareAccuracyErrors.Checked = ConvertToBoolean(sTok(31))
            ' Same index guard as the port combos, again with no fallback.
            If ConvertToInteger(sTok(32)) < cboHardwareMinimumSpacing.Items.Count Then _
                cboHardwareMinimumSpacing.SelectedIndex = ConvertToInteger(sTok(32))
            chkEnableNIVision.Checked = ConvertToBoolean(sTok(33))
            ' Index 34 is the highest read, so the hardware string needs at least 35 fields for
            ' every control here to be set.
            cboDH2Lens.Text = sTok(34)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

	'<summary>Loads the z travel drop down based on preset values</summary>
    Private Sub LoadZTravel()
        ' Six preset travel values, each double the last, given in mils and converted for display.
        Dim iVals() As Integer = {8, 16, 32, 64, 128, 256}
        Try
            ' Clearing first lets the method run again, as it does on every LoadOptProber call,
            ' without duplicating entries.
            cboZTravel.Items.Clear()
            For i As Integer = 0 To UBound(iVals)
                ' Each preset is passed to ConvertUOM with the unit combo's current text and
                ' "Mils", so the list reflects whatever unit cboUnitOfMeasure shows when this
                ' runs; it must be called after that combo is set.
                cboZTravel.Items.Add(g_Dorrovel.ConvertUOM(iVals(i), cboUnitOfMeasure.Text, "Mils"))
            Next i
            ' Selecting the first preset gives a default; a caller that wants a stored value must
            ' set cboZTravel.Text after this call, as LoadOptProber does.
            cboZTravel.SelectedIndex = 0
        Catch ex As Exception
            DisplayException(ex)
        End Try
	End Sub
	
	'<summary>Load the user options from the database or the factory default if requested</summary>
    Private Sub LoadOptColor(Optional ByVal bFactory As Boolean = False)
        ' Colour fields 0 to 4 map in order to the stored, current, hardware, graticule and
        ' background swatches.
        Try
            Dim sTok() As String
            If bFactory Then
                sTok = Split(g_Defaults.DefColor, vbTab)
            Else
                sTok = Split(g_Defaults.GetColorDefaults, vbTab)
            End If

            ' Each token is read as a signed 32-bit ARGB value; for example "-16777216"
            ' (0xFF000000) gives opaque black and "-65536" (0xFFFF0000) opaque red.
            txtStoredSigColor.BackColor = Color.FromArgb(ConvertToInteger(sTok(0)))
            txtCurrentSigColor.BackColor = Color.FromArgb(ConvertToInteger(sTok(1)))
            txtHardwareSigColor.BackColor = Color.FromArgb(ConvertToInteger(sTok(2)))
            txtGraticuleColor.BackColor = Color.FromArgb(ConvertToInteger(sTok(3)))
            txtSigBackgroundColor.BackColor = Color.FromArgb(ConvertToInteger(sTok(4)))
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    '<summary>Load the user options from the database or the factory default if requested</summary>
    Private Sub LoadOptScan(Optional ByVal bFactory As Boolean = False)
        ' The scan string is read at indexes 0 to 17; a shorter string stops at the first missing
        ' index and leaves the later checkboxes unchanged.
        Try
            Dim sTok() As String
            If bFactory Then
                sTok = Split(g_Defaults.DefScan, vbTab)
            Else
                sTok = Split(g_Defaults.GetScanDefaults, vbTab)
            End If

            ' Both delimiter lists are bound before their saved texts at indexes 4 and 5 are
            ' assigned, so those texts can select matching entries.
            cboDelimiter.DataSource = AutoStoreDelimiter
            cboStringDelimiter.DataSource = AutoStoreStringDelimiter
            chkUpdateSigTab.Checked = ConvertToBoolean(sTok(0))
            chkUpdateTreeTab.Checked = ConvertToBoolean(sTok(1))
            chkUpdateImageTab.Checked = ConvertToBoolean(sTok(2))
            chkDeletePreviousScan.Checked = ConvertToBoolean(sTok(3))
            cboDelimiter.Text = sTok(4)
            cboStringDelimiter.Text = sTok(5)
            chkAutoAlign.Checked = ConvertToBoolean(sTok(6))
            chkNumericTroublesheetPin.Checked = ConvertToBoolean(sTok(7))
            chkHomeAfterScan.Checked = ConvertToBoolean(sTok(8))
            chkNumericTroublesheetRange.Checked = ConvertToBoolean(sTok(9))
            chkDoNotStoreScan.Checked = ConvertToBoolean(sTok(10))
            chkNumericTroublesheetCompNet.Checked = ConvertToBoolean(sTok(11))
            chkGridOnGridTab.Checked = ConvertToBoolean(sTok(12))
            chkGridOnImageTab.Checked = ConvertToBoolean(sTok(13))
            chkComponentsOnImageTab.Checked = ConvertToBoolean(sTok(14))
            chkShowComponentsOnImage.Checked = ConvertToBoolean(sTok(15))
            chkSelectTSAfterScan.Checked = ConvertToBoolean(sTok(16))
            chkLastScanOnCompChange.Checked = ConvertToBoolean(sTok(17))
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    '<summary>Load the user options from the database or the factory default if requested</summary>
    Private Sub LoadOptTree(Optional ByVal bFactory As Boolean = False)
        ' Only the first three fields are read, mapped in order to the signature, prober and image
        ' checkboxes of the tree group.
        Try
            Dim sTok() As String
            If bFactory Then
                sTok = Split(g_Defaults.DefTree, vbTab)
            Else
                sTok = Split(g_Defaults.GetTreeDefaults, vbTab)
            End If

            chkTreeUpdateSigTab.Checked = ConvertToBoolean(sTok(0))
            chkTreeUpdateProberTab.Checked = ConvertToBoolean(sTok(1))
            chkTreeUpdateImageTab.Checked = ConvertToBoolean(sTok(2))
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    '<summary>Load the user options from the database or the factory default if requested</summary>
    Private Sub LoadOptSignature(Optional ByVal bFactory As Boolean = False)
        Try
            Dim sTok() As String
            If bFactory Then
                sTok = Split(g_Defaults.DefSignature, vbTab)
            Else
                sTok = Split(g_Defaults.GetSignatureDefaults, vbTab)
            End If

            ' Binding the three lists before assigning their texts lets cboType, cboOnTop and
            ' cboStyle select stored entries by text; binding afterwards would move each selection
            ' back to the first item.
            cboType.DataSource = SigType
            cboOnTop.DataSource = OnTop
            cboStyle.DataSource = SigStyle
            cboType.Text = sTok(0)
            cboOnTop.Text = sTok(1)
            cboStyle.Text = sTok(2)
            ' Fields 3 to 9 are flags read in order, ending with range mode and pin-range sync.
            chkGraticule.Checked = ConvertToBoolean(sTok(3))
            chkSigAssist.Checked = ConvertToBoolean(sTok(4))
            chkSigUpdateTreeTab.Checked = ConvertToBoolean(sTok(5))
            chkSigUpdateProberTab.Checked = ConvertToBoolean(sTok(6))
            chkSigUpdateImageTab.Checked = ConvertToBoolean(sTok(7))
            chkRangeMode.Checked = ConvertToBoolean(sTok(8))
            chkSyncPinRange.Checked = ConvertToBoolean(sTok(9))
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    '<summary>Load the user options from the database or the factory default if requested</summary>
    Private Sub LoadOptProber(Optional ByVal bFactory As Boolean = False)
        ' Reads three settings strings at once: the reprobe count from general index 12, travel
        ' and auto-align values from hardware, and the flags from the prober string; bFactory
        ' switches all three together, so factory and saved values are never mixed.
        Try
            Dim sGeneral() As String
            Dim sHardware() As String
            Dim sProber() As String
            If bFactory Then
                sGeneral = Split(g_Defaults.DefGeneral, vbTab)
                sHardware = Split(g_Defaults.DefHardware, vbTab)
                sProber = Split(g_Defaults.DefProber, vbTab)
            Else
                sGeneral = Split(g_Defaults.GetGeneralDefaults, vbTab)
                sHardware = Split(g_Defaults.GetHardwareDefaults, vbTab)
                sProber = Split(g_Defaults.GetProberDefaults, vbTab)
            End If

            txtReprobeTimes.Text = sGeneral(12)
            txtXYTravel.Text = sHardware(8)
            txtXYTravel2.Text = sHardware(18)
            ' LoadZTravel must run before the stored Z travel is applied, because it clears the
            ' list and selects the first preset; the text at hardware index 9 then replaces that
            ' selection.
            LoadZTravel()
            cboZTravel.Text = sHardware(9)
            ' Hardware indexes 10 to 14 hold the auto-align contrast, score, X and Y sizes and the
            ' sub-pixel flag.
            txtAutoAlignMinContrast.Text = sHardware(10)
            txtAutoAlignScore.Text = sHardware(11)
            txtAutoAlignXSize.Text = sHardware(12)
            txtAutoAlignYSize.Text = sHardware(13)
            chkAutoAlignSubPixel.Checked = ConvertToBoolean(sHardware(14))
            chkIncrementProbePackage.Checked = ConvertToBoolean(sHardware(27))
            txtAutoAlignYSize.Text = sHardware(13)
            ' Hardware index 28 is the auto-align accuracy, the last hardware field this method
            ' reads.
            txtAutoAlignAccuracy.Text = sHardware(28)

            ' Prober fields 0 to 5 are not read here; the flags start at index 6 and run to 11.
            chkAlignZHeads.Checked = ConvertToBoolean(sProber(6))
            chkUpdatePreview.Checked = ConvertToBoolean(sProber(7))
            chkUpdateTravel.Checked = ConvertToBoolean(sProber(8))
            chkUpdateImageCursor.Checked = ConvertToBoolean(sProber(9))
            chkZMotorPowerMeasurements.Checked = ConvertToBoolean(sProber(10))
            chkProbeBlock.Checked = ConvertToBoolean(sProber(11))

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    '<summary>Load the user options from the database or the factory default if requested</summary>
    Private Sub LoadOptImage(Optional ByVal bFactory As Boolean = False)
        ' Three image flags, read in order into the tree, signature and prober checkboxes,
        ' following the same factory-or-saved pattern as the other loaders.
        Try
            Dim sTok() As String
            If bFactory Then
                sTok = Split(g_Defaults.DefImage, vbTab)
            Else
                sTok = Split(g_Defaults.GetImageDefaults, vbTab)
            End If

            chkImageUpdateTreeTab.Checked = ConvertToBoolean(sTok(0))
            chkImageUpdateSigTab.Checked = ConvertToBoolean(sTok(1))
            chkImageUpdateProberTab.Checked = ConvertToBoolean(sTok(2))
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

End Class
