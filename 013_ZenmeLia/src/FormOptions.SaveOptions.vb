Partial Public Class FormOptions
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    '-----------------------------------------------------------------------------
	' Save and Close the Tabbed Dialog
	'-----------------------------------------------------------------------------
	Private Sub SaveOptions()
        ' Validation runs first and every g_Defaults setter runs after it, so a rejected save
        ' changes no stored default. Each failed check leaves with Exit Sub, which also skips the
        ' Me.Close at the end, so the dialog stays open for the user to correct the value. After
        ' all checks pass, the values of every tab are written in turn and the form closes.
        Try
            ' DrainMode is worked out from the pulse check boxes further down and is passed as the
            ' last argument of SetPinDefaults.
            Dim DrainMode As Integer
            ' scrap holds the RTF text of whichever instruction editor is active. It is reused for
            ' the sequence, component, net and pin instructions in turn, and each setter reads it
            ' before it is reassigned for the next one.
            Dim scrap As String
            Dim SplitArray() As String

            'Check for special characters
            If IllegalCharacters() = True Then
                ' Only the first failing check shows a message, because each failure exits at
                ' once. The checks run in this order: illegal characters, pin count, XY accuracy,
                ' Z accuracy.
                DisplayMessage("Illegal Characters in Pin Spacing field.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Save Options", False)
                ' Leaving here skips every setter and the Me.Close at the end, so nothing is saved
                ' and the dialog stays on screen.
                Exit Sub
            End If

            'Check for the proper number of pins and proper package etc.
            If ValidNumberOfPins(Me.cboPackage.Text, ConvertToInteger(Me.cboNumberOfPins.Text)) = False Then
                ' Unlike the other checks, this method shows no message of its own here. It only
                ' moves focus to the pin count box so the user can change it. The count is checked
                ' as the converted combo text, not its SelectedIndex.
                Me.cboNumberOfPins.Focus()
                Exit Sub
            End If

            ' The limit is inclusive: for example "3" is rejected and "4" is accepted. The message
            ' gives the unit as microns.
            If ConvertToInteger(Me.txtXYAccuracy.Text) < 4 Then
                DisplayMessage("XY Accuracy must be 4 microns or greater.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Save Options", False)
                Exit Sub
            End If

            ' Z accuracy has the same lower bound of 4 but is checked on its own. If both values
            ' are too small, only the XY message appears, because the XY check exits first.
            If ConvertToInteger(Me.txtZAccuracy.Text) < 4 Then
                DisplayMessage("Z Accuracy must be 4 microns or greater.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Save Options", False)
                Exit Sub
            End If

            ' keep the seq1 text - this should be off the form somewhere.
            SplitArray = Split(g_Defaults.GetGeneralDefaults, vbTab)

            'Set g_Defaults
            g_Defaults.SetGeneralDefaults(Me.txtTempPath.Text, Me.txtFailedText.Text, Me.txtPassedText.Text, Me.cboUnitOfMeasure.Text, Me.txtMinShort.Text, Me.txtMaxShort.Text, Me.chkAudio.Checked, False, 0, False, Me.txtLibraryPath.Text, Me.cboCompareDepth.Text, Me.txtReprobeTimes.Text, Me.chkDisableMaintenanceWarnings.Checked, Me.chkLoadPreviousBoardAtStartup.Checked, Me.txtBoardPath.Text, Me.txtDrainTime.Text, Me.chkShowImageLocation.Checked, Me.chkCADTabAtStartup.Checked, Me.cboSignatureScale.Text, Me.chkEnableViewPCB.Checked, Me.chkEnableCAD.Checked, Me.txtLogNumber.Text, Me.chkNewInstructions.Checked, Me.chkTreeInstructions.Checked, Me.chkScanInstructions.Checked)

            ' An empty board path leaves g_BoardFilePath at its previous value. The empty text has
            ' still been written into the general defaults by the call above.
            If txtBoardPath.Text <> "" Then
                g_BoardFilePath = txtBoardPath.Text
            End If

            ' Panels.Item(4) is the fifth status bar panel, because the collection is zero-based.
            ' This makes the new unit of measure show at once without reloading the defaults.
            g_Dorrovel.StatusBar.Panels.Item(4).Text = Me.cboUnitOfMeasure.Text

            ' Several hardware values are stored by SelectedIndex rather than text: prober, frame
            ' grabber, both ports, scanners, channels and minimum spacing. Reordering the items in
            ' those combo lists therefore changes what a stored number means. An index of -1 is
            ' passed when nothing is selected.
            g_Defaults.SetHardwareDefaults(Me.cboTracker.Text, Me.cboScanner.Text, Me.cboProber.SelectedIndex, Me.cboFrameGrabber.SelectedIndex, Me.cboTrackerPort.SelectedIndex, Me.cboSerialPort.SelectedIndex, Me.txtPXITrackerSlotNumber.Text, Me.cboCorrectionSteps.Text, Me.txtXYTravel.Text, Me.cboZTravel.Text, Me.txtAutoAlignMinContrast.Text, Me.txtAutoAlignScore.Text, Me.txtAutoAlignXSize.Text, Me.txtAutoAlignYSize.Text, Me.chkAutoAlignSubPixel.Checked, Me.cboScanners.SelectedIndex, Me.cboChannels.SelectedIndex, False, Me.txtXYTravel2.Text, False, Me.chkZ1Enabled.Checked, Me.chkZ2Enabled.Checked, Me.cboZCorrectionSteps.Text, Me.cboXYStepsPerSecond.Text, Me.cboZStepsPerSecond.Text, Me.txtXYAccuracy.Text, Me.txtZAccuracy.Text, Me.chkIncrementProbePackage.Checked, Me.txtAutoAlignAccuracy.Text, Me.chkHardwareGreyCamera.Checked, Me.chkTracker2800Ranges.Checked, Me.chkHardwareAccuracyErrors.Checked, cboHardwareMinimumSpacing.SelectedIndex, Me.chkEnableNIVision.Checked, Me.cboDH2Lens.Text)
            ' Each colour is stored as its ARGB integer written as text. For example, opaque white
            ' gives -1, because all four bytes are 0xFF and the value is signed. Reading a colour
            ' back needs Color.FromArgb on the parsed integer.
            g_Defaults.SetColorDefaults(ConvertToString(txtStoredSigColor.BackColor.ToArgb), ConvertToString(txtCurrentSigColor.BackColor.ToArgb), ConvertToString(txtHardwareSigColor.BackColor.ToArgb), ConvertToString(txtGraticuleColor.BackColor.ToArgb), ConvertToString(txtSigBackgroundColor.BackColor.ToArgb))
            g_Defaults.SetScanDefaults(Me.chkUpdateSigTab.Checked, Me.chkUpdateTreeTab.Checked, Me.chkUpdateImageTab.Checked, Me.chkDeletePreviousScan.Checked, Me.cboDelimiter.Text, Me.cboStringDelimiter.Text, Me.chkAutoAlign.Checked, Me.chkNumericTroublesheetPin.Checked, Me.chkHomeAfterScan.Checked, Me.chkNumericTroublesheetRange.Checked, Me.chkDoNotStoreScan.Checked, Me.chkNumericTroublesheetCompNet.Checked, Me.chkGridOnGridTab.Checked, Me.chkGridOnImageTab.Checked, Me.chkComponentsOnImageTab.Checked, Me.chkShowComponentsOnImage.Checked, Me.chkSelectTSAfterScan.Checked, Me.chkLastScanOnCompChange.Checked)
            g_Defaults.SetTreeDefaults(Me.chkTreeUpdateSigTab.Checked, Me.chkTreeUpdateProberTab.Checked, Me.chkTreeUpdateImageTab.Checked)
            ' chkZMotorPowerMeasurements is passed both here and to SetProberDefaults below, so
            ' both groups always store the same value from the one check box.
            g_Defaults.SetSignatureDefaults(Me.cboType.Text, Me.cboOnTop.Text, Me.cboStyle.Text, Me.chkGraticule.Checked, Me.chkSigAssist.Checked, Me.chkSigUpdateTreeTab.Checked, Me.chkSigUpdateProberTab.Checked, Me.chkSigUpdateImageTab.Checked, Me.chkRangeMode.Checked, Me.chkSyncPinRange.Checked, Me.chkZMotorPowerMeasurements.Checked)
            ' The first six prober arguments are always zero from this form; only the check box
            ' values that follow come from the user.
            g_Defaults.SetProberDefaults(0, 0, 0, 0, 0, 0, Me.chkAlignZHeads.Checked, Me.chkUpdatePreview.Checked, Me.chkUpdateTravel.Checked, Me.chkUpdateImageCursor.Checked, Me.chkZMotorPowerMeasurements.Checked, Me.chkProbeBlock.Checked)
            g_Defaults.SetImageDefaults(Me.chkImageUpdateTreeTab.Checked, Me.chkImageUpdateSigTab.Checked, Me.chkImageUpdateProberTab.Checked, Me.txtImageFilePath.Text)
            ' chkNewInstructions chooses between the plain RichTextBox and the DevExpress rich
            ' edit control as the source of the RTF. The same check box is saved with the general
            ' defaults above, so the stored flag and the stored RTF come from the same editor
            ' choice.
            If Me.chkNewInstructions.Checked = False Then
                scrap = Me.rtbSeqInstructions.Rtf
            Else
                scrap = Me.recSeqInstructions.Document.RtfText
            End If
            ' Arguments are positional and must follow the setter's parameter order exactly. For
            ' each of the four externals come six settings, six texts and six booleans; then eight
            ' stimulus names, eight paths and eight instruction RTFs. The stimulus RTFs always
            ' come from RichTextBox controls, whatever chkNewInstructions says.
            g_Defaults.SetSequenceDefaults(Me.cmbSequenceType.Text, Me.cmbSequenceSide.Text, Me.chkZHomeBetweenComponent.Checked, Me.chkShowInstructions.Checked, Me.chkAutoStoreASCII.Checked, Me.chkAutoStorePassed.Checked, Me.cmbSlot.Text, Me.cmbComparePriority.Text, Me.chkStoponFailedComponent.Checked, Me.cmbAutoStoreLevel.Text, scrap, Me.txtSortBandWidth.Text, Me.chkSequenceTrackerEnable.Checked, Me.chkSequenceExternal1Enable.Checked, Me.chkSequenceExternal2Enable.Checked, Me.chkSequenceExternal3Enable.Checked, Me.chkSequenceExternal4Enable.Checked, Me.chkSequenceTHPEnable.Checked, Me.cboE1Setting0.Text, Me.cboE1Setting1.Text, Me.cboE1Setting2.Text, Me.cboE1Setting3.Text, Me.cboE1Setting4.Text, Me.cboE1Setting5.Text, Me.txtE1Text0.Text, Me.txtE1Text1.Text, Me.txtE1Text2.Text, Me.txtE1Text3.Text, Me.txtE1Text4.Text, Me.txtE1Text5.Text, Me.chkE1Boolean0.Checked, Me.chkE1Boolean1.Checked, Me.chkE1Boolean2.Checked, Me.chkE1Boolean3.Checked, Me.chkE1Boolean4.Checked, Me.chkE1Boolean5.Checked, Me.cboE2Setting0.Text, Me.cboE2Setting1.Text, Me.cboE2Setting2.Text, Me.cboE2Setting3.Text, Me.cboE2Setting4.Text, Me.cboE2Setting5.Text, Me.txtE2Text0.Text, Me.txtE2Text1.Text, Me.txtE2Text2.Text, Me.txtE2Text3.Text, Me.txtE2Text4.Text, Me.txtE2Text5.Text, Me.chkE2Boolean0.Checked, Me.chkE2Boolean1.Checked, Me.chkE2Boolean2.Checked, Me.chkE2Boolean3.Checked, Me.chkE2Boolean4.Checked, Me.chkE2Boolean5.Checked, Me.cboE3Setting0.Text, Me.cboE3Setting1.Text, Me.cboE3Setting2.Text, Me.cboE3Setting3.Text, Me.cboE3Setting4.Text, Me.cboE3Setting5.Text, Me.txtE3Text0.Text, Me.txtE3Text1.Text, Me.txtE3Text2.Text, Me.txtE3Text3.Text, Me.txtE3Text4.Text, Me.txtE3Text5.Text, Me.chkE3Boolean0.Checked, Me.chkE3Boolean1.Checked, Me.chkE3Boolean2.Checked, Me.chkE3Boolean3.Checked, Me.chkE3Boolean4.Checked, Me.chkE3Boolean5.Checked, Me.cboE4Setting0.Text, Me.cboE4Setting1.Text, Me.cboE4Setting2.Text, Me.cboE4Setting3.Text, Me.cboE4Setting4.Text, Me.cboE4Setting5.Text, Me.txtE4Text0.Text, Me.txtE4Text1.Text, Me.txtE4Text2.Text, Me.txtE4Text3.Text, Me.txtE4Text4.Text, Me.txtE4Text5.Text, Me.chkE4Boolean0.Checked, Me.chkE4Boolean1.Checked, Me.chkE4Boolean2.Checked, Me.chkE4Boolean3.Checked, Me.chkE4Boolean4.Checked, Me.chkE4Boolean5.Checked, Me.txtStimulusName1.Text, Me.txtStimulusName2.Text, Me.txtStimulusName3.Text, Me.txtStimulusName4.Text, Me.txtStimulusName5.Text, Me.txtStimulusName6.Text, Me.txtStimulusName7.Text, Me.txtStimulusName8.Text, Me.txtStimulusPath1.Text, Me.txtStimulusPath2.Text, Me.txtStimulusPath3.Text, Me.txtStimulusPath4.Text, Me.txtStimulusPath5.Text, Me.txtStimulusPath6.Text, Me.txtStimulusPath7.Text, Me.txtStimulusPath8.Text, Me.rtbStimulusInstructions1.Rtf, Me.rtbStimulusInstructions2.Rtf, Me.rtbStimulusInstructions3.Rtf, Me.rtbStimulusInstructions4.Rtf, Me.rtbStimulusInstructions5.Rtf, Me.rtbStimulusInstructions6.Rtf, Me.rtbStimulusInstructions7.Rtf, Me.rtbStimulusInstructions8.Rtf)

            If Me.chkNewInstructions.Checked = False Then
                scrap = Me.rtbCompInstructions.Rtf
            Else
                scrap = Me.recCompInstructions.Document.RtfText
            End If
            ' The package is stored by index and the pin count as the converted integer, which is
            ' the same value the pin check above accepted. The open recheck depth is stored as its
            ' index converted to a string. The four externals then follow in the same
            ' six-settings, six-texts, six-booleans pattern as in the sequence call.
            g_Defaults.SetComponentDefaults(Me.cboPackage.SelectedIndex, ConvertToInteger(Me.cboNumberOfPins.Text), Me.cboConnectionType.Text, ConvertToString(cboOpenRecheckDepth.SelectedIndex), Me.cboOpenCheckType.Text, Me.cboShortCheckType.Text, Me.chkRangesThenPin.Checked, Me.chkPause.Checked, scrap, Me.cboProberCorrectionSteps.Text, Me.txtPinSpacing.Text, Me.chkBuildClearXY.Checked, Me.chkNoScansWithBuildRepeatCopyPaste.Checked, Me.cboE1CompSetting0.Text, Me.cboE1CompSetting1.Text, Me.cboE1CompSetting2.Text, Me.cboE1CompSetting3.Text, Me.cboE1CompSetting4.Text, Me.cboE1CompSetting5.Text, Me.txtE1CompText0.Text, Me.txtE1CompText1.Text, Me.txtE1CompText2.Text, Me.txtE1CompText3.Text, Me.txtE1CompText4.Text, Me.txtE1CompText5.Text, Me.chkE1CompBoolean0.Checked, Me.chkE1CompBoolean1.Checked, Me.chkE1CompBoolean2.Checked, Me.chkE1CompBoolean3.Checked, Me.chkE1CompBoolean4.Checked, Me.chkE1CompBoolean5.Checked, Me.cboE2CompSetting0.Text, Me.cboE2CompSetting1.Text, Me.cboE2CompSetting2.Text, Me.cboE2CompSetting3.Text, Me.cboE2CompSetting4.Text, Me.cboE2CompSetting5.Text, Me.txtE2CompText0.Text, Me.txtE2CompText1.Text, Me.txtE2CompText2.Text, Me.txtE2CompText3.Text, Me.txtE2CompText4.Text, Me.txtE2CompText5.Text, Me.chkE2CompBoolean0.Checked, Me.chkE2CompBoolean1.Checked, Me.chkE2CompBoolean2.Checked, Me.chkE2CompBoolean3.Checked, Me.chkE2CompBoolean4.Checked, Me.chkE2CompBoolean5.Checked, Me.cboE3CompSetting0.Text, Me.cboE3CompSetting1.Text, Me.cboE3CompSetting2.Text, Me.cboE3CompSetting3.Text, Me.cboE3CompSetting4.Text, Me.cboE3CompSetting5.Text, Me.txtE3CompText0.Text, Me.txtE3CompText1.Text, Me.txtE3CompText2.Text, Me.txtE3CompText3.Text, Me.txtE3CompText4.Text, Me.txtE3CompText5.Text, Me.chkE3CompBoolean0.Checked, Me.chkE3CompBoolean1.Checked, Me.chkE3CompBoolean2.Checked, Me.chkE3CompBoolean3.Checked, Me.chkE3CompBoolean4.Checked, Me.chkE3CompBoolean5.Checked, Me.cboE4CompSetting0.Text, Me.cboE4CompSetting1.Text, Me.cboE4CompSetting2.Text, Me.cboE4CompSetting3.Text, Me.cboE4CompSetting4.Text, Me.cboE4CompSetting5.Text, Me.txtE4CompText0.Text, Me.txtE4CompText1.Text, Me.txtE4CompText2.Text, Me.txtE4CompText3.Text, Me.txtE4CompText4.Text, Me.txtE4CompText5.Text, Me.chkE4CompBoolean0.Checked, Me.chkE4CompBoolean1.Checked, Me.chkE4CompBoolean2.Checked, Me.chkE4CompBoolean3.Checked, Me.chkE4CompBoolean4.Checked, Me.chkE4CompBoolean5.Checked)
            If Me.chkNewInstructions.Checked = False Then
                scrap = Me.rtbNetInstructions.Rtf
            Else
                scrap = Me.recNetInstructions.Document.RtfText
            End If
            ' Unlike the component call, the net pin count is passed as raw combo text without
            ' conversion. The correction steps are stored as an index string, whereas the
            ' component correction steps above are stored as text.
            g_Defaults.SetNetDefaults(Me.cboNetNumberOfPins.Text, Me.cboConnectionTypeNet.Text, ConvertToString(Me.cboOpenRecheckDepthNet.SelectedIndex), Me.cboOpenCheckTypeNet.Text, ConvertToString(Me.cboCorrectionStepsNet.SelectedIndex), Me.chkPauseNet.Checked, scrap, Me.chkScanAllNodes.Checked)
            ' The drain mode is encoded as 0, 1 or 2. Pulse off gives 0 whatever the Z1 box says.
            ' Pulse on with Z1 checked gives 1, and pulse on with Z1 unchecked gives 2.
            If Me.chkUsePulse.Checked = False Then
                DrainMode = 0
            Else
                ' chkZ1Pulse is read only when pulsing is on. Any pulse setting without Z1 falls
                ' to 2.
                If Me.chkZ1Pulse.Checked = True Then
                    DrainMode = 1
                Else
                    DrainMode = 2
                End If
            End If
            If Me.chkNewInstructions.Checked = False Then
                scrap = Me.rtbPinInstructions.Rtf
            Else
                scrap = Me.recPinInstructions.Document.RtfText
            End If
            ' DrainMode goes last, after the same four blocks of external pin settings used for
            ' components and sequences.
            g_Defaults.SetPinDefaults(Me.chkAutoRange.Checked, Me.cmbChannel.Text, Me.cboPinProberCorrectionSteps.Text, scrap, Me.chkScanPin.Checked, Me.chkZ1Signal.Checked, Me.chkGetImage.Checked, Me.chkZ1Image.Checked, Me.cboE1PinSetting0.Text, Me.cboE1PinSetting1.Text, Me.cboE1PinSetting2.Text, Me.cboE1PinSetting3.Text, Me.cboE1PinSetting4.Text, Me.cboE1PinSetting5.Text, Me.txtE1PinText0.Text, Me.txtE1PinText1.Text, Me.txtE1PinText2.Text, Me.txtE1PinText3.Text, Me.txtE1PinText4.Text, Me.txtE1PinText5.Text, Me.chkE1PinBoolean0.Checked, Me.chkE1PinBoolean1.Checked, Me.chkE1PinBoolean2.Checked, Me.chkE1PinBoolean3.Checked, Me.chkE1PinBoolean4.Checked, Me.chkE1PinBoolean5.Checked, Me.cboE2PinSetting0.Text, Me.cboE2PinSetting1.Text, Me.cboE2PinSetting2.Text, Me.cboE2PinSetting3.Text, Me.cboE2PinSetting4.Text, Me.cboE2PinSetting5.Text, Me.txtE2PinText0.Text, Me.txtE2PinText1.Text, Me.txtE2PinText2.Text, Me.txtE2PinText3.Text, Me.txtE2PinText4.Text, Me.txtE2PinText5.Text, Me.chkE2PinBoolean0.Checked, Me.chkE2PinBoolean1.Checked, Me.chkE2PinBoolean2.Checked, Me.chkE2PinBoolean3.Checked, Me.chkE2PinBoolean4.Checked, Me.chkE2PinBoolean5.Checked, Me.cboE3PinSetting0.Text, Me.cboE3PinSetting1.Text, Me.cboE3PinSetting2.Text, Me.cboE3PinSetting3.Text, Me.cboE3PinSetting4.Text, Me.cboE3PinSetting5.Text, Me.txtE3PinText0.Text, Me.txtE3PinText1.Text, Me.txtE3PinText2.Text, Me.txtE3PinText3.Text, Me.txtE3PinText4.Text, Me.txtE3PinText5.Text, Me.chkE3PinBoolean0.Checked, Me.chkE3PinBoolean1.Checked, Me.chkE3PinBoolean2.Checked, Me.chkE3PinBoolean3.Checked, Me.chkE3PinBoolean4.Checked, Me.chkE3PinBoolean5.Checked, Me.cboE4PinSetting0.Text, Me.cboE4PinSetting1.Text, Me.cboE4PinSetting2.Text, Me.cboE4PinSetting3.Text, Me.cboE4PinSetting4.Text, Me.cboE4PinSetting5.Text, Me.txtE4PinText0.Text, Me.txtE4PinText1.Text, Me.txtE4PinText2.Text, Me.txtE4PinText3.Text, Me.txtE4PinText4.Text, Me.txtE4PinText5.Text, Me.chkE4PinBoolean0.Checked, Me.chkE4PinBoolean1.Checked, Me.chkE4PinBoolean2.Checked, Me.chkE4PinBoolean3.Checked, Me.chkE4PinBoolean4.Checked, Me.chkE4PinBoolean5.Checked, DrainMode)
            ' The values are grouped per range. Ranges 1 to 4 each give eight values: enable,
            ' voltage, resistance, frequency, filter, max samples, tolerance and delay. After
            ' those come the four tester names and then the four drain flags, so adding a field
            ' means changing each range's group.
            g_Defaults.SetRangeDefaults(Me.chkR1.Checked, Me.cboVoltageR1.Text, Me.cboResistanceR1.Text, Me.cboFrequencyR1.Text, Me.chkFilterR1.Checked, Me.cboMaxSamplesR1.Text, Me.cboToleranceR1.Text, Me.cboDelayR1.Text, Me.chkR2.Checked, Me.cboVoltageR2.Text, Me.cboResistanceR2.Text, Me.cboFrequencyR2.Text, Me.chkFilterR2.Checked, Me.cboMaxSamplesR2.Text, Me.cboToleranceR2.Text, Me.cboDelayR2.Text, Me.chkR3.Checked, Me.cboVoltageR3.Text, Me.cboResistanceR3.Text, Me.cboFrequencyR3.Text, Me.chkFilterR3.Checked, Me.cboMaxSamplesR3.Text, Me.cboToleranceR3.Text, Me.cboDelayR3.Text, Me.chkR4.Checked, Me.cboVoltageR4.Text, Me.cboResistanceR4.Text, Me.cboFrequencyR4.Text, Me.chkFilterR4.Checked, Me.cboMaxSamplesR4.Text, Me.cboToleranceR4.Text, Me.cboDelayR4.Text, Me.cboTesterR1.Text, Me.cboTesterR2.Text, Me.cboTesterR3.Text, Me.cboTesterR4.Text, Me.chkR1Drain.Checked, Me.chkR2Drain.Checked, Me.chkR3Drain.Checked, Me.chkR4Drain.Checked)
            ' The image values of each range are passed as raw text, in the order crop X and Y,
            ' ROI X and Y, score, minimum contrast, then the sub-pixel flag. There are seven
            ' values per range, in range order 1 to 4.
            g_Defaults.SetRangeImageDefaults(Me.txtCropXR1.Text, Me.txtCropYR1.Text, Me.txtROIXR1.Text, Me.txtROIYR1.Text, Me.txtScoreR1.Text, Me.txtMinimumContrastR1.Text, Me.chkSubPixelR1.Checked, Me.txtCropXR2.Text, Me.txtCropYR2.Text, Me.txtROIXR2.Text, Me.txtROIYR2.Text, Me.txtScoreR2.Text, Me.txtMinimumContrastR2.Text, Me.chkSubPixelR2.Checked, Me.txtCropXR3.Text, Me.txtCropYR3.Text, Me.txtROIXR3.Text, Me.txtROIYR3.Text, Me.txtScoreR3.Text, Me.txtMinimumContrastR3.Text, Me.chkSubPixelR3.Checked, Me.txtCropXR4.Text, Me.txtCropYR4.Text, Me.txtROIXR4.Text, Me.txtROIYR4.Text, Me.txtScoreR4.Text, Me.txtMinimumContrastR4.Text, Me.chkSubPixelR4.Checked)
            ' First come the four drive flags for ranges 1 to 4, each ordered Z1 5V, Z2 5V, Z1
            ' 24V, Z2 24V. Then come the eight tracker texts, given as the Z1 and Z2 pair for each
            ' range in turn.
            g_Defaults.SetRangeTHPDefaults(Me.chkTHPRange1Z15VDrive.Checked, Me.chkTHPRange1Z25VDrive.Checked, Me.chkTHPRange1Z124VDrive.Checked, Me.chkTHPRange1Z224VDrive.Checked, Me.chkTHPRange2Z15VDrive.Checked, Me.chkTHPRange2Z25VDrive.Checked, Me.chkTHPRange2Z124VDrive.Checked, Me.chkTHPRange2Z224VDrive.Checked, Me.chkTHPRange3Z15VDrive.Checked, Me.chkTHPRange3Z25VDrive.Checked, Me.chkTHPRange3Z124VDrive.Checked, Me.chkTHPRange3Z224VDrive.Checked, Me.chkTHPRange4Z15VDrive.Checked, Me.chkTHPRange4Z25VDrive.Checked, Me.chkTHPRange4Z124VDrive.Checked, Me.chkTHPRange4Z224VDrive.Checked, Me.cboTHPRange1Z1Tracker.Text, Me.cboTHPRange1Z2Tracker.Text, Me.cboTHPRange2Z1Tracker.Text, Me.cboTHPRange2Z2Tracker.Text, Me.cboTHPRange3Z1Tracker.Text, Me.cboTHPRange3Z2Tracker.Text, Me.cboTHPRange4Z1Tracker.Text, Me.cboTHPRange4Z2Tracker.Text)
            ' Each external instrument call carries eight values per range: positive and negative
            ' tolerance, two settings, two texts and two booleans. The four ranges come in order,
            ' and the next three calls use the same layout for External2 to External4.
            g_Defaults.SetRangeExternal1Defaults(Me.txtExternal1Range1PosTol.Text, Me.txtExternal1Range1NegTol.Text, Me.cbExternal1Range1Setting0.Text, Me.cbExternal1Range1Setting1.Text, Me.txtExternal1Range1Text0.Text, Me.txtExternal1Range1Text1.Text, Me.chkExternal1Range1Boolean0.Checked, Me.chkExternal1Range1Boolean1.Checked, Me.txtExternal1Range2PosTol.Text, Me.txtExternal1Range2NegTol.Text, Me.cbExternal1Range2Setting0.Text, Me.cbExternal1Range2Setting1.Text, Me.txtExternal1Range2Text0.Text, Me.txtExternal1Range2Text1.Text, Me.chkExternal1Range2Boolean0.Checked, Me.chkExternal1Range2Boolean1.Checked, Me.txtExternal1Range3PosTol.Text, Me.txtExternal1Range3NegTol.Text, Me.cbExternal1Range3Setting0.Text, Me.cbExternal1Range3Setting1.Text, Me.txtExternal1Range3Text0.Text, Me.txtExternal1Range3Text1.Text, Me.chkExternal1Range3Boolean0.Checked, Me.chkExternal1Range3Boolean1.Checked, Me.txtExternal1Range4PosTol.Text, Me.txtExternal1Range4NegTol.Text, Me.cbExternal1Range4Setting0.Text, Me.cbExternal1Range4Setting1.Text, Me.txtExternal1Range4Text0.Text, Me.txtExternal1Range4Text1.Text, Me.chkExternal1Range4Boolean0.Checked, Me.chkExternal1Range4Boolean1.Checked)
            g_Defaults.SetRangeExternal2Defaults(Me.txtExternal2Range1PosTol.Text, Me.txtExternal2Range1NegTol.Text, Me.cbExternal2Range1Setting0.Text, Me.cbExternal2Range1Setting1.Text, Me.txtExternal2Range1Text0.Text, Me.txtExternal2Range1Text1.Text, Me.chkExternal2Range1Boolean0.Checked, Me.chkExternal2Range1Boolean1.Checked, Me.txtExternal2Range2PosTol.Text, Me.txtExternal2Range2NegTol.Text, Me.cbExternal2Range2Setting0.Text, Me.cbExternal2Range2Setting1.Text, Me.txtExternal2Range2Text0.Text, Me.txtExternal2Range2Text1.Text, Me.chkExternal2Range2Boolean0.Checked, Me.chkExternal2Range2Boolean1.Checked, Me.txtExternal2Range3PosTol.Text, Me.txtExternal2Range3NegTol.Text, Me.cbExternal2Range3Setting0.Text, Me.cbExternal2Range3Setting1.Text, Me.txtExternal2Range3Text0.Text, Me.txtExternal2Range3Text1.Text, Me.chkExternal2Range3Boolean0.Checked, Me.chkExternal2Range3Boolean1.Checked, Me.txtExternal2Range4PosTol.Text, Me.txtExternal2Range4NegTol.Text, Me.cbExternal2Range4Setting0.Text, Me.cbExternal2Range4Setting1.Text, Me.txtExternal2Range4Text0.Text, Me.txtExternal2Range4Text1.Text, Me.chkExternal2Range4Boolean0.Checked, Me.chkExternal2Range4Boolean1.Checked)
            g_Defaults.SetRangeExternal3Defaults(Me.txtExternal3Range1PosTol.Text, Me.txtExternal3Range1NegTol.Text, Me.cbExternal3Range1Setting0.Text, Me.cbExternal3Range1Setting1.Text, Me.txtExternal3Range1Text0.Text, Me.txtExternal3Range1Text1.Text, Me.chkExternal3Range1Boolean0.Checked, Me.chkExternal3Range1Boolean1.Checked, Me.txtExternal3Range2PosTol.Text, Me.txtExternal3Range2NegTol.Text, Me.cbExternal3Range2Setting0.Text, Me.cbExternal3Range2Setting1.Text, Me.txtExternal3Range2Text0.Text, Me.txtExternal3Range2Text1.Text, Me.chkExternal3Range2Boolean0.Checked, Me.chkExternal3Range2Boolean1.Checked, Me.txtExternal3Range3PosTol.Text, Me.txtExternal3Range3NegTol.Text, Me.cbExternal3Range3Setting0.Text, Me.cbExternal3Range3Setting1.Text, Me.txtExternal3Range3Text0.Text, Me.txtExternal3Range3Text1.Text, Me.chkExternal3Range3Boolean0.Checked, Me.chkExternal3Range3Boolean1.Checked, Me.txtExternal3Range4PosTol.Text, Me.txtExternal3Range4NegTol.Text, Me.cbExternal3Range4Setting0.Text, Me.cbExternal3Range4Setting1.Text, Me.txtExternal3Range4Text0.Text, Me.txtExternal3Range4Text1.Text, Me.chkExternal3Range4Boolean0.Checked, Me.chkExternal3Range4Boolean1.Checked)
            g_Defaults.SetRangeExternal4Defaults(Me.txtExternal4Range1PosTol.Text, Me.txtExternal4Range1NegTol.Text, Me.cbExternal4Range1Setting0.Text, Me.cbExternal4Range1Setting1.Text, Me.txtExternal4Range1Text0.Text, Me.txtExternal4Range1Text1.Text, Me.chkExternal4Range1Boolean0.Checked, Me.chkExternal4Range1Boolean1.Checked, Me.txtExternal4Range2PosTol.Text, Me.txtExternal4Range2NegTol.Text, Me.cbExternal4Range2Setting0.Text, Me.cbExternal4Range2Setting1.Text, Me.txtExternal4Range2Text0.Text, Me.txtExternal4Range2Text1.Text, Me.chkExternal4Range2Boolean0.Checked, Me.chkExternal4Range2Boolean1.Checked, Me.txtExternal4Range3PosTol.Text, Me.txtExternal4Range3NegTol.Text, Me.cbExternal4Range3Setting0.Text, Me.cbExternal4Range3Setting1.Text, Me.txtExternal4Range3Text0.Text, Me.txtExternal4Range3Text1.Text, Me.chkExternal4Range3Boolean0.Checked, Me.chkExternal4Range3Boolean1.Checked, Me.txtExternal4Range4PosTol.Text, Me.txtExternal4Range4NegTol.Text, Me.cbExternal4Range4Setting0.Text, Me.cbExternal4Range4Setting1.Text, Me.txtExternal4Range4Text0.Text, Me.txtExternal4Range4Text1.Text, Me.chkExternal4Range4Boolean0.Checked, Me.chkExternal4Range4Boolean1.Checked)
            g_Defaults.SetTestDefaults(Me.chkFileOpen.Checked, Me.chkSequence.Checked, Me.chkShowSigPane.Checked, Me.chkAutoPrint.Checked, Me.chkAutoPDF.Checked, Me.cboDetailLevel.Text, Me.chkShowImagePane.Checked)
            ' Each external device's number, port, connection and address are stored as text, one
            ' call per device, in the same order for all four.
            g_Defaults.SetExternal1Defaults(Me.cboExternal1DeviceNumber.Text, Me.cboExternal1Port.Text, Me.cboExternal1Connection.Text, Me.txtExternal1Address.Text)
            g_Defaults.SetExternal2Defaults(Me.cboExternal2DeviceNumber.Text, Me.cboExternal2Port.Text, Me.cboExternal2Connection.Text, Me.txtExternal2Address.Text)
            g_Defaults.SetExternal3Defaults(Me.cboExternal3DeviceNumber.Text, Me.cboExternal3Port.Text, Me.cboExternal3Connection.Text, Me.txtExternal3Address.Text)
            g_Defaults.SetExternal4Defaults(Me.cboExternal4DeviceNumber.Text, Me.cboExternal4Port.Text, Me.cboExternal4Connection.Text, Me.txtExternal4Address.Text)

        Catch ex As Exception
            ' An exception here skips the setters after the one that failed, while the setters
            ' already called keep their values. Execution then falls through to Me.Close.
            DisplayException(ex)
        End Try
        ' Outside the Try, so the form closes both after a full save and after a caught exception,
        ' but not after a validation Exit Sub.
        Me.Close()

    End Sub

    '-----------------------------------------------------------------------------
    ' Event: Cancel
    '-----------------------------------------------------------------------------
	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		' Closes without calling SaveOptions, so no value edited in the dialog reaches g_Defaults.
		Try
			Me.Close()
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

    '-----------------------------------------------------------------------------
    'Select a new package type
    '-----------------------------------------------------------------------------
    Private Sub cmbPackage_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPackage.SelectedIndexChanged
        Try
            ' The pin count combo box itself is passed along with the package text and
            ' g_HardwareUsed, not its current text.
            g_PackageSelected(Me.cboPackage.Text, Me.cboNumberOfPins, g_HardwareUsed)
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    '-----------------------------------------------------------------------------
    ' Pick a Library directory
    '-----------------------------------------------------------------------------
    Private Sub btnBrowseLibraryPath_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBrowseLibraryPath.Click
        Try
            ' The cancel button is given as the owner window for the dialog. Only an OK result
            ' copies the chosen folder. The path reaches the defaults only when SaveOptions later
            ' writes txtLibraryPath.
            If Me.FolderBrowserDialog.ShowDialog(Me.btnCancel) = Windows.Forms.DialogResult.OK Then
                Me.txtLibraryPath.Text = Me.FolderBrowserDialog.SelectedPath
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Toggling range 1 always refreshes its general and THP controls first, and then the controls
    ''' of whichever tester that range currently names.
    ''' </summary>
    Private Sub chkR1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkR1.CheckedChanged
        EnableRange1General()
        EnableRange1THP()
        ' Select Case takes the first matching case, so "Tracker" and the empty text are tested
        ' before any external system name. An external named either of these would get the tracker
        ' controls.
        Select Case Me.cboTesterR1.Text
            Case "Tracker", ""
                EnableRange1()
            ' Indexes 0 to 3 of g_ExternalSystemNames map in order to External1 to External4. A
            ' tester text that matches none of these names gets no tester-specific enabling, only
            ' the general and THP calls above.
            Case g_ExternalSystemNames(0)
                EnableRange1External1()
            Case g_ExternalSystemNames(1)
                EnableRange1External2()
            Case g_ExternalSystemNames(2)
                EnableRange1External3()
            Case g_ExternalSystemNames(3)
                EnableRange1External4()
        End Select
    End Sub

    ''' <summary>
    ''' This mirrors the range 1 handler with range 2 controls and cboTesterR2. Changes to the
    ''' tester branches must be kept in step across both handlers.
    ''' </summary>
    Private Sub chkR2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkR2.CheckedChanged
        EnableRange2General()
        EnableRange2THP()
        Select Case Me.cboTesterR2.Text
            ' An empty tester selection is treated the same as "Tracker", so a range with no
            ' tester chosen gets the tracker controls.
            Case "Tracker", ""
                EnableRange2()
            Case g_ExternalSystemNames(0)
                EnableRange2External1()
            Case g_ExternalSystemNames(1)
                EnableRange2External2()
            Case g_ExternalSystemNames(2)
                EnableRange2External3()
            Case g_ExternalSystemNames(3)
                EnableRange2External4()
        End Select
    End Sub

#End Region

End Class
