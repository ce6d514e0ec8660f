Partial Public Class FormGroupNew
    Inherits System.Windows.Forms.Form


#Region "Update Pins and Ranges"
    ''' <summary>
    ''' Builds one summary of every checked field with the value the current pin holds for it, shows
    ''' it in an OK/Cancel box, and only after OK runs g_Dorrovel.Update and then ProcessUpdates. Pin
    ''' values come from mdrPin, range values from mdrRange, and external values from a
    ''' RangeExternals row queried here.
    ''' </summary>
    Private Sub btnUpdatePinsRanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdatePinsRanges.Click
        Try
            ' The message is built up in order: the sequence notice, the header, pin fields, the
            ' range replacement warning, range fields, then external fields. Each line ends in
            ' vbCrLf so the MsgBox shows one field per line.
            Dim sMsg As String = ""

            If chkUpdateAllSequences.Checked = True Then
                sMsg += "The Nets will be updated on all Sequences of the Board." & vbCrLf & vbCrLf
            End If

            sMsg += "The following fields will be updated to the fields of the current pin." & vbCrLf & vbCrLf

            ' The channel line also warns that DIP 2X and SIP 2X component pins are excluded. The
            ' exclusion itself happens outside this handler.
            If chkChannel.Checked = True Then
                sMsg += "Pin Channel = " & ConvertToString(mdrPin("Channel")) & " - DIP 2X, SIP 2X component pins will not be updated." & vbCrLf
            End If
            If chkCorectionSteps.Checked = True Then
                sMsg += "Pin Correction Steps = " & ConvertToString(mdrPin("CorrectionSteps")) & vbCrLf
            End If
            ' One check box covers four pin columns (PulseType, Pulse, PulseLevel, DutyCycle), so
            ' all four are listed together.
            If chkPulse.Checked = True Then
                sMsg += "Pin Pulse Type = " & ConvertToString(mdrPin("PulseType")) & vbCrLf
                sMsg += "Pin Pulse = " & ConvertToString(mdrPin("Pulse")) & vbCrLf
                sMsg += "Pin Pulse Level = " & ConvertToString(mdrPin("PulseLevel")) & vbCrLf
                sMsg += "Pin Duty Cycle = " & ConvertToString(mdrPin("DutyCycle")) & vbCrLf
            End If
            If chkRelayNumber.Checked = True Then
                ' This line uses Str instead of ConvertToString. VB's Str puts a leading space
                ' before non-negative numbers, so a relay number of 5 shows as "Pin Relay Number =
                ' 5".
                sMsg += "Pin Relay Number = " & Str(mdrPin("RelayNumber")) & " - Be careful changing relay numbers effects how components are scanned." & vbCrLf
            End If
            If chkScanPin.Checked = True Then
                sMsg += "Pin Scan Pin = " & ConvertToString(mdrPin("ScanPin")) & vbCrLf
            End If
            If chkUniquePin.Checked = True Then
                sMsg += "Pin Unique Pin = " & ConvertToString(mdrPin("UniquePin")) & vbCrLf
            End If
            If chkZ1Signal.Checked = True Then
                sMsg += "Pin Z1 Signal = " & ConvertToString(mdrPin("Z1Signal")) & vbCrLf
            End If
            If chkGetImage.Checked = True Then
                sMsg += "Pin Get Image= " & ConvertToString(mdrPin("GetImage")) & vbCrLf
            End If
            ' The Z1Image column is listed under chkZ1Image.
            If chkZ1Image.Checked = True Then
                sMsg += "Pin Z1 Image = " & ConvertToString(mdrPin("Z1Image")) & vbCrLf
            End If
            ' The Pause column is also listed when chkZ1Image is checked; there is no separate
            ' Pause check box among the fields.
            If chkZ1Image.Checked = True Then
                sMsg += "Pin Pause = " & ConvertToString(mdrPin("Pause")) & vbCrLf
            End If
            ' With chkRanges checked, every per-field range check box has already been cleared by
            ' chkRanges_CheckedChanged. So below, only the external query runs; none of its lines
            ' are added.
            If chkRanges.Checked = True Then
                sMsg += "Pin Ranges will be replaced. This will cause all of the scans and signatures of the Components/Nets that are updated to be deleted. The current ranges of the selected pins will be deleted. New ranges will be created matching the ranges of the current pin. This process may take a long time if multiple components/Nets and pins are selected. " & vbCrLf
            End If
            ' VB treats a Nothing string as equal to "", so an unset id also skips this block. And
            ' evaluates both comparisons, which is harmless for string compares.
            If Not msRangeId = "" And Not msRangeId = "-1" Then
                If chkCommonPin1.Checked = True Then
                    sMsg += "All Pin Ranges Common Pin 1 = " & ConvertToString(mdrRange("CommonPin1")) & vbCrLf
                End If
                If chkCommonPin2.Checked = True Then
                    sMsg += "All Pin Ranges Common Pin 2 = " & ConvertToString(mdrRange("CommonPin2")) & vbCrLf
                End If
                If chkDelay.Checked = True Then
                    sMsg += "All Pin Ranges Delay = " & ConvertToString(mdrRange("Delay")) & vbCrLf
                End If
                If chkFilter.Checked = True Then
                    sMsg += "All Pin Ranges Filter = " & ConvertToString(mdrRange("Filter")) & vbCrLf
                End If
                If chkMaxSample.Checked = True Then
                    sMsg += "All Pin Ranges Max Sample = " & ConvertToString(mdrRange("MaxSamples")) & vbCrLf
                End If
                If chkProberCommon1.Checked = True Then
                    sMsg += "All Pin Ranges Prober Common 1 = " & ConvertToString(mdrRange("ProberCommon1")) & vbCrLf
                End If
                If chkProberCommon2.Checked = True Then
                    sMsg += "All Pin Ranges Prober Common 2 = " & ConvertToString(mdrRange("ProberCommon2")) & vbCrLf
                End If
                If chkTolerance.Checked = True Then
                    sMsg += "All Pin Ranges Tolerance = " & ConvertToString(mdrRange("Tolerance")) & vbCrLf
                End If
                If chkTester.Checked = True Then
                    ' Tester and Enable values are trimmed before display, so padding in the
                    ' stored text does not show in the message.
                    sMsg += "All Pin Ranges Tester = " & ConvertToString(mdrRange("Tester")).Trim & vbCrLf
                End If
                If chkEnable.Checked = True Then
                    sMsg += "All Pin Ranges Enable = " & ConvertToString(mdrRange("Enable")).Trim & vbCrLf
                End If
                If chkDrain.Checked = True Then
                    sMsg += "All Pin Ranges Drain = " & ConvertToString(mdrRange("Drain")) & vbCrLf
                End If
                ' chkAir1 lists the range column Z124VDrive4 under the label Z1 24V Drive 4.
                If chkAir1.Checked = True Then
                    sMsg += "All Pin Ranges Z1 24V Drive 4 = " & ConvertToString(mdrRange("Z124VDrive4")) & vbCrLf
                End If
                ' The Z1 and Z2 drive lines each read their own range column by the exact name
                ' written here. A column missing from mdrRange's table throws, and the handler
                ' ends in DisplayException.
                If chkZ124VDrive1.Checked = True Then
                    sMsg += "All Pin Ranges Z1 24V Drive 1 = " & ConvertToString(mdrRange("Z124VDrve1")) & vbCrLf
                End If
                If chkZ124VDrive2.Checked = True Then
                    sMsg += "All Pin Ranges Z1 24V Drive 2 = " & ConvertToString(mdrRange("Z124VDrve2")) & vbCrLf
                End If
                If chkZ124VDrive3.Checked = True Then
                    sMsg += "All Pin Ranges Z1 24V Drive 3 = " & ConvertToString(mdrRange("Z124VDrve3")) & vbCrLf
                End If
                If chkZ15VDrive1.Checked = True Then
                    sMsg += "All Pin Ranges Z1 5V Drive 1 = " & ConvertToString(mdrRange("Z12VDrve1")) & vbCrLf
                End If
                If chkZ15VDrive2.Checked = True Then
                    sMsg += "All Pin Ranges Z1 5V Drive 2 = " & ConvertToString(mdrRange("Z12VDrve2")) & vbCrLf
                End If
                If chkZ15VDrive3.Checked = True Then
                    sMsg += "All Pin Ranges Z1 5V Drive 3 = " & ConvertToString(mdrRange("Z12VDrve3")) & vbCrLf
                End If
                If chkZ15VDrive4.Checked = True Then
                    sMsg += "All Pin Ranges Z1 5V Drive 4 = " & ConvertToString(mdrRange("Z12VDrve4")) & vbCrLf
                End If
                If chkZ1TrackerConnection.Checked = True Then
                    sMsg += "All Pin Ranges Z1 Tracker Connection = " & ConvertToString(mdrRange("TrackerConnZ1")) & vbCrLf
                End If
                ' chkAir2 lists the range column Z224VDrive4 under the label Z2 24V Drive 4,
                ' mirroring chkAir1 for Z1.
                If chkAir2.Checked = True Then
                    sMsg += "All Pin Ranges Z2 24V Drive 4 = " & ConvertToString(mdrRange("Z224VDrive4")) & vbCrLf
                End If
                If chkZ224VDrive1.Checked = True Then
                    sMsg += "All Pin Ranges Z2 24V Drive 1 = " & ConvertToString(mdrRange("Z224VDrve1")) & vbCrLf
                End If
                If chkZ224VDrive2.Checked = True Then
                    sMsg += "All Pin Ranges Z2 24V Drive 2 = " & ConvertToString(mdrRange("Z224VDrve2")) & vbCrLf
                End If
                If chkZ224VDrive3.Checked = True Then
                    sMsg += "All Pin Ranges Z2 24V Drive 3 = " & ConvertToString(mdrRange("Z224VDrve3")) & vbCrLf
                End If
                If chkZ25VDrive1.Checked = True Then
                    sMsg += "All Pin Ranges Z2 5V Drive 1 = " & ConvertToString(mdrRange("Z22VDrve1")) & vbCrLf
                End If
                If chkZ25VDrive2.Checked = True Then
                    sMsg += "All Pin Ranges Z2 5V Drive 2 = " & ConvertToString(mdrRange("Z22VDrve2")) & vbCrLf
                End If
                If chkZ25VDrive3.Checked = True Then
                    sMsg += "All Pin Ranges Z2 5V Drive 3 = " & ConvertToString(mdrRange("Z22VDrve3")) & vbCrLf
                End If
                If chkZ25VDrive4.Checked = True Then
                    sMsg += "All Pin Ranges Z2 5V Drive 4 = " & ConvertToString(mdrRange("Z22VDrve4")) & vbCrLf
                End If
                If chkZ2TrackerConnection.Checked = True Then
                    sMsg += "All Pin Ranges Z2 Tracker Connection = " & ConvertToString(mdrRange("TrackerConnZ2")) & vbCrLf
                End If
                If chkCropX.Checked = True Then
                    ' Crop, ROI, Score and MinimumContrast go through ConvertToDouble and then
                    ' DoubleToString, so they show in that helper's number format, not as the raw
                    ' stored value.
                    sMsg += "All Pin Ranges Crop X = " & DoubleToString(ConvertToDouble(mdrRange("CropX"))) & vbCrLf
                End If
                If chkCropY.Checked = True Then
                    sMsg += "All Pin Ranges Crop Y = " & DoubleToString(ConvertToDouble(mdrRange("CropY"))) & vbCrLf
                End If
                If chkROIX.Checked = True Then
                    sMsg += "All Pin Ranges ROI X= " & DoubleToString(ConvertToDouble(mdrRange("ROIX"))) & vbCrLf
                End If
                If chkROIY.Checked = True Then
                    sMsg += "All Pin Ranges ROI Y = " & DoubleToString(ConvertToDouble(mdrRange("ROIY"))) & vbCrLf
                End If
                If chkScore.Checked = True Then
                    sMsg += "All Pin Ranges Score = " & DoubleToString(ConvertToDouble(mdrRange("Score"))) & vbCrLf
                End If
                If chkMinimumContrast.Checked = True Then
                    sMsg += "All Pin Ranges Minimum Contrast = " & DoubleToString(ConvertToDouble(mdrRange("MinimumContrast"))) & vbCrLf
                End If
                If chkSubPixel.Checked = True Then
                    ' SubPixel is converted to Boolean first, so the line shows that Boolean's
                    ' text, not the stored raw value.
                    sMsg += "All Pin Ranges Sub Pixel = " & ConvertToString(ConvertToBoolean(mdrRange("SubPixel"))) & vbCrLf
                End If

                ' CLng followed by CStr means only text that converts to a Long is placed into the
                ' query. Non-numeric text throws here, so no confirmation is shown and
                ' DisplayException reports it.
                Dim sqlCmdExternal As String = "SELECT * FROM RangeExternals " & _
                        "WHERE RangeId = " & CStr(CLng(msRangeId))


                ' A fresh table is filled by g_RangeExternal.ExecuteQuery for the current range's
                ' external settings; it serves only the message lines below.
                Dim dtExternal As New DataTable
                g_RangeExternal.ExecuteQuery(sqlCmdExternal, dtExternal)
                Dim drExternal As DataRow
                ' External lines are added only when exactly one RangeExternals row matches. With
                ' zero or several rows, every external line is silently left out of the message,
                ' even if its box is checked.
                If Not dtExternal Is Nothing AndAlso Not dtExternal.Rows Is Nothing AndAlso _
                      dtExternal.Rows.Count = CInt(1) Then
                    drExternal = dtExternal.Rows(0)

                    ' Positive and negative tolerance come from the external row, apart from the
                    ' range-level Tolerance shown above.
                    If chkPosTolerance.Checked = True Then
                        sMsg += "All Pin Ranges Positive Tolerance = " & ConvertToString(drExternal("PositiveTolerance")) & vbCrLf
                    End If
                    If chkNegTolerance.Checked = True Then
                        sMsg += "All Pin Ranges Negative Tolerance = " & ConvertToString(drExternal("NegativeTolerance")) & vbCrLf
                    End If
                    If chkSetting0.Checked = True Then
                        ' The label for each Setting, Text or Boolean column comes from the
                        ' matching saSettingNames, saTextNames or saBooleanNames entry. For
                        ' example, with saSettingNames(0) = "Gain" and Setting0 = 3, the line
                        ' reads "All Pin Ranges Gain = 3".
                        sMsg += "All Pin Ranges " & saSettingNames(0) & " = " & ConvertToString(drExternal("Setting0")) & vbCrLf
                    End If
                    If chkSetting1.Checked = True Then
                        sMsg += "All Pin Ranges " & saSettingNames(1) & " = " & ConvertToString(drExternal("Setting1")) & vbCrLf
                    End If
                    If chkSetting2.Checked = True Then
                        sMsg += "All Pin Ranges " & saSettingNames(2) & " = " & ConvertToString(drExternal("Setting2")) & vbCrLf
                    End If
                    If chkSetting3.Checked = True Then
                        sMsg += "All Pin Ranges " & saSettingNames(3) & " = " & ConvertToString(drExternal("Setting3")) & vbCrLf
                    End If
                    If chkSetting4.Checked = True Then
                        sMsg += "All Pin Ranges " & saSettingNames(4) & " = " & ConvertToString(drExternal("Setting4")) & vbCrLf
                    End If
                    If chkSetting5.Checked = True Then
                        sMsg += "All Pin Ranges " & saSettingNames(5) & " = " & ConvertToString(drExternal("Setting5")) & vbCrLf
                    End If
                    ' Text columns use saTextNames in the same way, indices 0 to 5.
                    If chkText0.Checked = True Then
                        sMsg += "All Pin Ranges " & saTextNames(0) & " = " & ConvertToString(drExternal("Text0")) & vbCrLf
                    End If
                    If chkText1.Checked = True Then
                        sMsg += "All Pin Ranges " & saTextNames(1) & " = " & ConvertToString(drExternal("Text1")) & vbCrLf
                    End If
                    If chkText2.Checked = True Then
                        sMsg += "All Pin Ranges " & saTextNames(2) & " = " & ConvertToString(drExternal("Text2")) & vbCrLf
                    End If
                    If chkText3.Checked = True Then
                        sMsg += "All Pin Ranges " & saTextNames(3) & " = " & ConvertToString(drExternal("Text3")) & vbCrLf
                    End If
                    If chkText4.Checked = True Then
                        sMsg += "All Pin Ranges " & saTextNames(4) & " = " & ConvertToString(drExternal("Text4")) & vbCrLf
                    End If
                    If chkText5.Checked = True Then
                        sMsg += "All Pin Ranges " & saTextNames(5) & " = " & ConvertToString(drExternal("Text5")) & vbCrLf
                    End If
                    ' Boolean columns are shown through ConvertToString without first going
                    ' through ConvertToBoolean, unlike SubPixel above.
                    If chkBoolean0.Checked = True Then
                        sMsg += "All Pin Ranges " & saBooleanNames(0) & " = " & ConvertToString(drExternal("Boolean0")) & vbCrLf
                    End If
                    If chkBoolean1.Checked = True Then
                        sMsg += "All Pin Ranges " & saBooleanNames(1) & " = " & ConvertToString(drExternal("Boolean1")) & vbCrLf
                    End If
                    If chkBoolean2.Checked = True Then
                        sMsg += "All Pin Ranges " & saBooleanNames(2) & " = " & ConvertToString(drExternal("Boolean2")) & vbCrLf
                    End If
                    If chkBoolean3.Checked = True Then
                        sMsg += "All Pin Ranges " & saBooleanNames(3) & " = " & ConvertToString(drExternal("Boolean3")) & vbCrLf
                    End If
                    If chkBoolean4.Checked = True Then
                        sMsg += "All Pin Ranges " & saBooleanNames(4) & " = " & ConvertToString(drExternal("Boolean4")) & vbCrLf
                    End If
                    If chkBoolean5.Checked = True Then
                        sMsg += "All Pin Ranges " & saBooleanNames(5) & " = " & ConvertToString(drExternal("Boolean5")) & vbCrLf
                    End If

                End If

            End If


            ' The box is shown even when no field is checked; it then holds only the header lines.
            Dim Result As MsgBoxResult = _
                MsgBox(sMsg, _
                  MsgBoxStyle.OkCancel, _
                   "Update Pins and Ranges")
            ' Cancel, including closing the box with Escape, returns before anything is written,
            ' so building the message has no side effects beyond the RangeExternals read.
            If Result = MsgBoxResult.Cancel Then
                Exit Sub
            End If

            ' Control.Update repaints the form's invalid areas now, so the region under the closed
            ' message box is redrawn before the possibly long update blocks the UI thread.
            Me.Update()


            ' g_Dorrovel.Update is always called before ProcessUpdates; this order is kept whenever
            ' the user confirms.
            g_Dorrovel.Update()

            ' ProcessUpdates performs the actual copy. It reads the same check boxes and fields,
            ' which have not changed since the message was built.
            ProcessUpdates()

            ' Shown only when ProcessUpdates returns normally. An exception skips it and goes to
            ' DisplayException.
            MsgBox("Update Complete", MsgBoxStyle.OkOnly, "Update Pins and Ranges")
        Catch ex As Exception
            ' Any failure lands here: a bad range id, a missing column, a short name array, or an
            ' error inside ProcessUpdates. No completion message is shown in that case.
            DisplayException(ex)
        End Try
    End Sub
#End Region

#Region "Check Box Setting Changed"

    ''' <summary>
    ''' Keeps the per-field range options consistent with full range replacement. Checking chkRanges
    ''' clears them all; unchecking only shows the group box again.
    ''' </summary>
    Private Sub chkRanges_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRanges.CheckedChanged
        Try
            ' Each assignment of False raises that box's own CheckedChanged event when its state
            ' actually changes. Any handlers on those boxes run during this loop of assignments.
            If chkRanges.Checked Then
                chkCommonPin1.Checked = False
                chkCommonPin2.Checked = False
                chkDelay.Checked = False
                chkFilter.Checked = False
                chkMaxSample.Checked = False
                chkProberCommon1.Checked = False
                chkProberCommon2.Checked = False
                chkTolerance.Checked = False
                ' Hiding gbRangeSettings stops the user from re-checking range fields while
                ' chkRanges is on. The boxes listed after it are cleared whether or not they sit
                ' inside the group box.
                gbRangeSettings.Visible = False
                chkDrain.Checked = False
                chkTester.Checked = False
                chkEnable.Checked = False
                chkAir1.Checked = False
                chkAir2.Checked = False
                chkZ124VDrive1.Checked = False
                chkZ124VDrive2.Checked = False
                chkZ124VDrive3.Checked = False
                chkZ15VDrive1.Checked = False
                chkZ15VDrive2.Checked = False
                chkZ15VDrive3.Checked = False
                chkZ15VDrive4.Checked = False
                chkZ1TrackerConnection.Checked = False
                chkZ224VDrive1.Checked = False
                chkZ224VDrive2.Checked = False
                chkZ224VDrive3.Checked = False
                chkZ25VDrive1.Checked = False
                chkZ25VDrive2.Checked = False
                chkZ25VDrive3.Checked = False
                chkZ25VDrive4.Checked = False
                chkZ2TrackerConnection.Checked = False
                chkPosTolerance.Checked = False
                chkNegTolerance.Checked = False
                chkSetting0.Checked = False
                chkSetting1.Checked = False
                chkSetting2.Checked = False
                chkSetting3.Checked = False
                chkSetting4.Checked = False
                chkSetting5.Checked = False
                chkText0.Checked = False
                chkText1.Checked = False
                chkText2.Checked = False
                chkText3.Checked = False
                chkText4.Checked = False
                chkText5.Checked = False
                chkBoolean0.Checked = False
                chkBoolean1.Checked = False
                chkBoolean2.Checked = False
                chkBoolean3.Checked = False
                chkBoolean4.Checked = False
                chkBoolean5.Checked = False
            Else
                ' The group box is shown again only when a real range id is set, matching the same
                ' test used when the message is built. Previously cleared checks are not restored,
                ' so the user must re-select them.
                If Not msRangeId = "" And Not msRangeId = "-1" Then
                    gbRangeSettings.Visible = True
                End If
            End If
        Catch ex As Exception
            ' Errors here go through DisplayException too, so a failure while clearing boxes
            ' leaves the boxes after the failing one unchanged.
            DisplayException(ex)
        End Try
    End Sub
#End Region

End Class
