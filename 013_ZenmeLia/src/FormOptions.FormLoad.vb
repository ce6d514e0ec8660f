Option Strict Off
Option Explicit On

Imports DorrovelAppDLL
Imports DevExpress.XtraRichEdit.Commands

Partial Public Class FormOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the dialog in three phases. It first chooses which pages exist, then fills the choice
    ''' lists and loads the stored options through the LoadOpt calls, and finally enables or locks
    ''' controls from the live connection state and the selected prober. Any exception is shown
    ''' through DisplayException and ends the setup at that point, so the form can open only partly
    ''' configured.
    ''' </summary>
    Private Sub FormOptions_Load(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Resets the form's Tag to an empty string each time the form loads.
            Me.Tag = ""

            ' Strip every page first, including nested pages, so that the Add calls below alone
            ' decide which pages appear and in what order.
            Me.TabControl1.TabPages.Remove(tabGeneral)
            Me.TabControl1.TabPages.Remove(tabHardware)
            Me.TabControl1.TabPages.Remove(tabColor)
            Me.TabControl1.TabPages.Remove(tabScan)
            Me.TabControl1.TabPages.Remove(tabTree)
            Me.TabControl1.TabPages.Remove(tabSignature)
            Me.TabControl1.TabPages.Remove(tabProber)
            Me.TabControl1.TabPages.Remove(tabImage)
            Me.TabControl1.TabPages.Remove(tabSequence)

            Me.TabControl3.TabPages.Remove(tpSequenceGeneral)
            Me.TabControl3.TabPages.Remove(tpSequenceStimulus)

            Me.TabControl3.TabPages.Remove(tpSequenceExternal1)
            Me.TabControl3.TabPages.Remove(tpSequenceExternal2)
            Me.TabControl3.TabPages.Remove(tpSequenceExternal3)
            Me.TabControl3.TabPages.Remove(tpSequenceExternal4)

            Me.TabControl1.TabPages.Remove(tabComponent)

            Me.TabControl4.TabPages.Remove(tpComponentGeneral)

            Me.TabControl4.TabPages.Remove(tpComponentExternal1)
            Me.TabControl4.TabPages.Remove(tpComponentExternal2)
            Me.TabControl4.TabPages.Remove(tpComponentExternal3)
            Me.TabControl4.TabPages.Remove(tpComponentExternal4)


            Me.TabControl1.TabPages.Remove(tabPin)

            Me.TabControl5.TabPages.Remove(tpPinGeneral)
            Me.TabControl5.TabPages.Remove(tpPinExternal1)
            Me.TabControl5.TabPages.Remove(tpPinExternal2)
            Me.TabControl5.TabPages.Remove(tpPinExternal3)
            Me.TabControl5.TabPages.Remove(tpPinExternal4)

            Me.TabControl1.TabPages.Remove(tabRange)
            Me.TabControl2.TabPages.Remove(tpTracker)
            Me.TabControl2.TabPages.Remove(tpImage)
            Me.TabControl2.TabPages.Remove(tpTHP)
            Me.TabControl2.TabPages.Remove(tpExternal1)
            Me.TabControl2.TabPages.Remove(tpExternal2)
            Me.TabControl2.TabPages.Remove(tpExternal3)
            Me.TabControl2.TabPages.Remove(tpExternal4)

            Me.TabControl1.TabPages.Remove(tabTest)

            Me.TabControl1.TabPages.Remove(tabNet)

            ' tabTree, tabImage and tabExternal1 to tabExternal4 are removed here and never added
            ' back in this method, so they stay hidden after load.
            Me.TabControl1.TabPages.Remove(tabExternal1)
            Me.TabControl1.TabPages.Remove(tabExternal2)
            Me.TabControl1.TabPages.Remove(tabExternal3)
            Me.TabControl1.TabPages.Remove(tabExternal4)

            ' Pages are added in display order. General, Hardware and Prober come first and are
            ' always present.
            Me.TabControl1.TabPages.Add(tabGeneral)
            Me.TabControl1.TabPages.Add(tabHardware)
            Me.TabControl1.TabPages.Add(tabProber)
            Me.TabControl2.TabPages.Add(tpTracker)
            ' The image sub-page under TabControl2 appears only when GetPrototypeFeature returns
            ' True. tpTracker is always added.
            If GetPrototypeFeature() Then
                Me.TabControl2.TabPages.Add(tpImage)
            End If
            ' Only the general and stimulus sequence sub-pages are added here. The external
            ' sub-pages of TabControl3, TabControl4 and TabControl5 are removed above and not
            ' re-added in this method.
            Me.TabControl3.TabPages.Add(tpSequenceGeneral)
            Me.TabControl3.TabPages.Add(tpSequenceStimulus)

            Me.TabControl4.TabPages.Add(tpComponentGeneral)

            Me.TabControl5.TabPages.Add(tpPinGeneral)

            ' The sequence type and side lists are bound straight to ModGlobal.Type and
            ' ModGlobal.Side, so their items come from those collections rather than from
            ' Items.Add.
            Me.cmbSequenceType.DataSource = ModGlobal.Type
            Me.cmbSequenceSide.DataSource = ModGlobal.Side

            ' chkZ1Image and chkGetImage are shown only with the two-headed prober feature.
            ' Otherwise both are hidden.
            If GetTwoHeadedProberFeature() Then
                Me.chkZ1Image.Visible = True
                Me.chkGetImage.Visible = True
            Else
                Me.chkZ1Image.Visible = False
                Me.chkGetImage.Visible = False
            End If


            Me.chkR1Drain.Visible = True
            Me.chkR2Drain.Visible = True
            Me.chkR3Drain.Visible = True
            Me.chkR4Drain.Visible = True

            ' The THP sub-page is added after tpTracker and, when present, tpImage, so it always
            ' follows them in TabControl2.
            If GetTwoHeadedProberFeature() Then
                Me.TabControl2.TabPages.Add(tpTHP)
            End If


            Me.chkSequenceTrackerEnable.Visible = True
            Me.cboTesterR1.Visible = True
            Me.lblTesterR1.Visible = True
            ' Clearing before adding keeps the list at exactly one "Tracker" entry even when the
            ' form is loaded more than once.
            Me.cboTesterR1.Items.Clear()
            Me.cboTesterR1.Items.Add("Tracker")
            Me.cboTesterR2.Visible = True
            Me.lblTesterR2.Visible = True
            Me.cboTesterR2.Items.Clear()
            Me.cboTesterR2.Items.Add("Tracker")
            Me.cboTesterR3.Visible = True
            Me.lblTesterR3.Visible = True
            Me.cboTesterR3.Items.Clear()
            Me.cboTesterR3.Items.Add("Tracker")

            Me.cboTesterR4.Visible = True
            Me.lblTesterR4.Visible = True
            Me.cboTesterR4.Items.Clear()
            Me.cboTesterR4.Items.Add("Tracker")

            ' SetupExternal1 to SetupExternal4 run before the remaining top-level pages are added
            ' and before any LoadOpt call.
            SetupExternal1()
            SetupExternal2()
            SetupExternal3()
            SetupExternal4()



            ' These pages follow Prober in the tab strip. Test is always the last page added here.
            Me.TabControl1.TabPages.Add(tabColor)
            Me.TabControl1.TabPages.Add(tabScan)
            Me.TabControl1.TabPages.Add(tabSignature)
            Me.TabControl1.TabPages.Add(tabSequence)

            Me.TabControl1.TabPages.Add(tabComponent)
            Me.TabControl1.TabPages.Add(tabNet)

            Me.TabControl1.TabPages.Add(tabPin)

            Me.TabControl1.TabPages.Add(tabRange)

            Me.TabControl1.TabPages.Add(tabTest)


            ' Each list is cleared before it is filled, so reopening the form does not append a
            ' second set of 0 to 10 entries.
            Me.cboCorrectionSteps.Items.Clear()
            Me.cboZCorrectionSteps.Items.Clear()
            Me.cboCorrectionStepsNet.Items.Clear()
            Me.cboPinProberCorrectionSteps.Items.Clear()
            Me.cboProberCorrectionSteps.Items.Clear()

            Dim correctionSteps As Integer

            ' The loop runs from 0 to 10 inclusive, giving 11 items per combo. For example, index
            ' 3 holds "3".
            For correctionSteps = 0 To 10
                Me.cboCorrectionSteps.Items.Add(ConvertToString(correctionSteps))
                Me.cboZCorrectionSteps.Items.Add(ConvertToString(correctionSteps))
                Me.cboCorrectionStepsNet.Items.Add(ConvertToString(correctionSteps))
                Me.cboPinProberCorrectionSteps.Items.Add(ConvertToString(correctionSteps))
                Me.cboProberCorrectionSteps.Items.Add(ConvertToString(correctionSteps))
            Next

            Me.cboTHPRange1Z1Tracker.Items.Clear()
            Me.cboTHPRange1Z2Tracker.Items.Clear()
            Me.cboTHPRange2Z1Tracker.Items.Clear()
            Me.cboTHPRange2Z2Tracker.Items.Clear()
            Me.cboTHPRange3Z1Tracker.Items.Clear()
            Me.cboTHPRange3Z2Tracker.Items.Clear()
            Me.cboTHPRange4Z1Tracker.Items.Clear()
            Me.cboTHPRange4Z2Tracker.Items.Clear()

            ' Every THP tracker combo gets the same TrackerConnections array, so all eight offer
            ' identical choices.
            Me.cboTHPRange1Z1Tracker.Items.AddRange(TrackerConnections)
            Me.cboTHPRange1Z2Tracker.Items.AddRange(TrackerConnections)
            Me.cboTHPRange2Z1Tracker.Items.AddRange(TrackerConnections)
            Me.cboTHPRange2Z2Tracker.Items.AddRange(TrackerConnections)
            Me.cboTHPRange3Z1Tracker.Items.AddRange(TrackerConnections)
            Me.cboTHPRange3Z2Tracker.Items.AddRange(TrackerConnections)
            Me.cboTHPRange4Z1Tracker.Items.AddRange(TrackerConnections)
            Me.cboTHPRange4Z2Tracker.Items.AddRange(TrackerConnections)

            Me.cboDH2Lens.Items.Clear()
            Me.cboDH2Lens.Items.Add("12mm")
            Me.cboDH2Lens.Items.Add("16mm")
            Me.cboDH2Lens.Items.Add("25mm")

            Me.cboDH2Lens.Items.Add("Pixelink")

            ' The LoadOpt calls run only after every choice list above is filled, so any value
            ' they select refers to items already in the lists. The enable logic below reads
            ' cboProber.Text after these calls, so it sees whatever they selected.
            LoadOptGeneral(False)
            LoadOptHardware(False)
            LoadOptColor(False)
            LoadOptScan(False)
            LoadOptProber(False)
            LoadOptTree(False)
            LoadOptImage(False)
            LoadOptSignature(False)
            LoadOptSequence(False)
            LoadOptComponent(False)
            LoadOptNet(False)
            LoadOptPin(False)
            LoadOptRange(False)
            LoadOptRangeImage(False)
            LoadOptRangeTHP(False)

            LoadOptRangeExternal1(False)
            LoadOptRangeExternal2(False)
            LoadOptRangeExternal3(False)
            LoadOptRangeExternal4(False)

            LoadOptTest(False)

            LoadOptExternal1(False)
            LoadOptExternal2(False)
            LoadOptExternal3(False)
            LoadOptExternal4(False)


            If g_Board IsNot Nothing Then
                'Then we can't change the unit of measure (it is voltage!).
                Me.cboUnitOfMeasure.Enabled = False
            End If

            ' While g_Tracker exists, the tracker model, tracker port and scanner cannot be
            ' changed, and the button reads Disconnect. Otherwise all three are editable and the
            ' button reads Connect.
            If g_Tracker IsNot Nothing Then
                Me.btnConnect.Text = "&Disconnect"
                Me.cboTracker.Enabled = False
                Me.cboTrackerPort.Enabled = False
                Me.cboScanner.Enabled = False
            Else
                Me.btnConnect.Text = "&Connect"
                Me.cboTracker.Enabled = True
                Me.cboTrackerPort.Enabled = True
                Me.cboScanner.Enabled = True
            End If
            ' Both checkboxes start disabled. They are enabled only when the two-headed feature is
            ' present and the prober text equals Prober(5) or Prober(7).
            Me.chkAlignZHeads.Enabled = False
            Me.chkZMotorPowerMeasurements.Enabled = False

            If GetTwoHeadedProberFeature() Then
                Dim proberText As String = Me.cboProber.Text


                Select Case proberText

                    Case Prober(5), Prober(7)
                        Me.chkAlignZHeads.Enabled = True
                        Me.chkZMotorPowerMeasurements.Enabled = True
                End Select
            End If

            ' chkProbeBlock is always enabled. cboDH2Lens starts disabled, and only specific
            ' prober cases below turn it on.
            Me.chkProbeBlock.Enabled = True
            Me.cboDH2Lens.Enabled = False

            ' While a prober is connected, every motion and camera setting is locked together with
            ' the prober choice and its port. The selected prober model does not matter in this
            ' branch.
            If g_Prober IsNot Nothing Then
                Me.btnConnectProber.Text = "&Disconnect"
                Me.cboProber.Enabled = False
                Me.cboSerialPort.Enabled = False
                Me.cboCorrectionSteps.Enabled = False
                Me.cboZCorrectionSteps.Enabled = False
                Me.txtXYAccuracy.Enabled = False
                Me.txtZAccuracy.Enabled = False
                Me.cboFrameGrabber.Enabled = False
                Me.chkZ1Enabled.Enabled = False
                Me.chkZ2Enabled.Enabled = False

                Me.cboXYStepsPerSecond.Enabled = False
                Me.cboZStepsPerSecond.Enabled = False

                Me.chkHardwareGreyCamera.Enabled = False
                Me.chkEnableNIVision.Enabled = False

                Me.cboHardwareMinimumSpacing.Enabled = False
                Me.chkHardwareAccuracyErrors.Enabled = False

            Else
                ' With no prober connected, the model, serial port, accuracy-errors check and NI
                ' Vision check are always editable. The other hardware controls are first set
                ' disabled here, and the cases below only ever set Enabled to True.
                Me.btnConnectProber.Text = "&Connect"
                Me.cboProber.Enabled = True
                Me.cboSerialPort.Enabled = True

                Me.chkHardwareAccuracyErrors.Enabled = True

                Me.cboCorrectionSteps.Enabled = False
                Me.cboZCorrectionSteps.Enabled = False
                Me.txtXYAccuracy.Enabled = False
                Me.txtZAccuracy.Enabled = False
                Me.chkZ1Enabled.Enabled = False
                Me.chkZ2Enabled.Enabled = False

                Me.cboXYStepsPerSecond.Enabled = False
                Me.cboZStepsPerSecond.Enabled = False

                Me.chkHardwareGreyCamera.Enabled = False
                Me.chkEnableNIVision.Enabled = True

                Me.cboHardwareMinimumSpacing.Enabled = False

                ' The later Select blocks never disable anything, so the disables above must run
                ' first. Otherwise a control enabled by the designer would stay on for every
                ' prober.
                Dim proberText As String = Me.cboProber.Text

                Select Case proberText

                    ' Prober(1) unlocks only the grey camera check. Prober(2), Prober(3) and
                    ' Prober(4) also unlock XY correction steps. For example, with Prober(2)
                    ' selected, Z correction steps, steps per second, both accuracy fields and
                    ' minimum spacing all stay disabled.
                    Case Prober(1)


                        Me.chkHardwareGreyCamera.Enabled = True

                    Case Prober(2)
                        Me.chkHardwareGreyCamera.Enabled = True
                        Me.cboCorrectionSteps.Enabled = True


                    Case Prober(3)
                        Me.chkHardwareGreyCamera.Enabled = True
                        Me.cboCorrectionSteps.Enabled = True

                    Case Prober(4)
                        Me.chkHardwareGreyCamera.Enabled = True
                        Me.cboCorrectionSteps.Enabled = True


                End Select

                ' The two-headed prober entries are checked only when that feature is present.
                ' Each index is guarded by a length test, so a shorter Prober array skips the case
                ' instead of reading past its end.
                If GetTwoHeadedProberFeature() Then
                    If Prober.Length > 5 Then
                        Select Case proberText


                            ' Prober(5) unlocks XY and Z correction, both Z heads, both step
                            ' rates, both accuracies and the minimum spacing. It leaves the lens
                            ' disabled.
                            Case Prober(5)
                                Me.cboCorrectionSteps.Enabled = True
                                Me.chkZ1Enabled.Enabled = True
                                Me.chkZ2Enabled.Enabled = True
                                Me.cboZCorrectionSteps.Enabled = True

                                Me.cboXYStepsPerSecond.Enabled = True
                                Me.cboZStepsPerSecond.Enabled = True
                                Me.txtXYAccuracy.Enabled = True
                                Me.txtZAccuracy.Enabled = True
                                Me.cboHardwareMinimumSpacing.Enabled = True

                        End Select
                    End If

                    If Prober.Length > 7 Then
                        Select Case proberText

                            ' Prober(7) unlocks the same set as Prober(5) plus the DH2 lens.
                            Case Prober(7)
                                Me.cboCorrectionSteps.Enabled = True
                                Me.chkZ1Enabled.Enabled = True
                                Me.chkZ2Enabled.Enabled = True
                                Me.cboZCorrectionSteps.Enabled = True
                                Me.cboXYStepsPerSecond.Enabled = True
                                Me.cboZStepsPerSecond.Enabled = True
                                Me.txtXYAccuracy.Enabled = True
                                Me.txtZAccuracy.Enabled = True
                                Me.cboHardwareMinimumSpacing.Enabled = True
                                Me.cboDH2Lens.Enabled = True
                        End Select
                    End If
                End If
                ' Prober(6) is considered only with the AccessRF feature. It unlocks the grey
                ' camera and XY correction steps.
                If GetAccessRFFeature() Then
                    Select Case proberText
                        Case Prober(6)
                            Me.chkHardwareGreyCamera.Enabled = True
                            Me.cboCorrectionSteps.Enabled = True
                    End Select
                End If
                ' Prober(8) requires the prototype feature and at least nine Prober entries. It
                ' unlocks correction, step rates, accuracies and the lens, but not the Z-head
                ' checks or the minimum spacing.
                If GetPrototypeFeature() Then
                    If Prober.Length > 8 Then
                        Select Case proberText
                            Case Prober(8)
                                Me.cboCorrectionSteps.Enabled = True
                                Me.cboZCorrectionSteps.Enabled = True
                                Me.cboXYStepsPerSecond.Enabled = True
                                Me.cboZStepsPerSecond.Enabled = True
                                Me.txtXYAccuracy.Enabled = True
                                Me.txtZAccuracy.Enabled = True
                                Me.cboDH2Lens.Enabled = True
                        End Select
                    End If

                    ' Prober(9) needs three conditions at once: the prototype feature, the
                    ' Variable2Pin feature and at least ten Prober entries. It unlocks the same
                    ' controls as Prober(8).
                    If Prober.Length > 9 Then

                        If GetVariable2PinFeature() Then
                            Select Case proberText
                                Case Prober(9)
                                    Me.cboCorrectionSteps.Enabled = True
                                    Me.cboZCorrectionSteps.Enabled = True
                                    Me.cboXYStepsPerSecond.Enabled = True
                                    Me.cboZStepsPerSecond.Enabled = True
                                    Me.txtXYAccuracy.Enabled = True
                                    Me.txtZAccuracy.Enabled = True

                                    Me.cboDH2Lens.Enabled = True
                            End Select
                        End If
                    End If

                End If
            End If


            ' When g_External is Nothing, none of the external connect buttons or fields are
            ' touched here, so they keep the state they had before this block.
            If g_External IsNot Nothing Then

                ' For each channel n, GetInit(n) chooses the state. When it is True, the channel's
                ' device number, port, connection type and address are locked and its button reads
                ' Disconnect. When it is False, they are editable and the button reads Connect.
                If g_External.GetInit(1) Then
                    Me.btnExternal1Connect.Text = "&Disconnect"
                    Me.cboExternal1DeviceNumber.Enabled = False
                    Me.cboExternal1Port.Enabled = False
                    Me.cboExternal1Connection.Enabled = False

                    Me.txtExternal1Address.Enabled = False

                Else
                    Me.btnExternal1Connect.Text = "&Connect"
                    Me.cboExternal1DeviceNumber.Enabled = True
                    Me.cboExternal1Port.Enabled = True
                    Me.cboExternal1Connection.Enabled = True

                    Me.txtExternal1Address.Enabled = True
                End If
                If g_External.GetInit(2) Then
                    Me.btnExternal2Connect.Text = "&Disconnect"
                    Me.cboExternal2DeviceNumber.Enabled = False
                    Me.cboExternal2Port.Enabled = False
                    Me.cboExternal2Connection.Enabled = False

                    Me.txtExternal2Address.Enabled = False

                Else
                    Me.btnExternal2Connect.Text = "&Connect"
                    Me.cboExternal2DeviceNumber.Enabled = True
                    Me.cboExternal2Port.Enabled = True
                    Me.cboExternal2Connection.Enabled = True

                    Me.txtExternal2Address.Enabled = True

                End If
                If g_External.GetInit(3) Then
                    Me.btnExternal3Connect.Text = "&Disconnect"
                    Me.cboExternal3DeviceNumber.Enabled = False
                    Me.cboExternal3Port.Enabled = False
                    Me.cboExternal3Connection.Enabled = False

                    Me.txtExternal3Address.Enabled = False

                Else
                    Me.btnExternal3Connect.Text = "&Connect"
                    Me.cboExternal3DeviceNumber.Enabled = True
                    Me.cboExternal3Port.Enabled = True
                    Me.cboExternal3Connection.Enabled = True

                    Me.txtExternal3Address.Enabled = True

                End If
                If g_External.GetInit(4) Then
                    Me.btnExternal4Connect.Text = "&Disconnect"
                    Me.cboExternal4DeviceNumber.Enabled = False
                    Me.cboExternal4Port.Enabled = False
                    Me.cboExternal4Connection.Enabled = False

                    Me.txtExternal4Address.Enabled = False

                Else
                    Me.btnExternal4Connect.Text = "&Connect"
                    Me.cboExternal4DeviceNumber.Enabled = True
                    Me.cboExternal4Port.Enabled = True
                    Me.cboExternal4Connection.Enabled = True

                    Me.txtExternal4Address.Enabled = True

                End If

            End If


            ' These settings run after the enable logic and affect only visibility. The Enabled
            ' states set above are kept.
            If GetTwoHeadedProberFeature() Then
                Me.chkSequenceTHPEnable.Visible = True


                Me.chkAlignZHeads.Visible = True
                Me.chkZMotorPowerMeasurements.Visible = True

            Else
                Me.chkSequenceTHPEnable.Visible = False


                Me.chkAlignZHeads.Visible = False
                Me.chkZMotorPowerMeasurements.Visible = False

            End If

            ' The prototype feature shows chkZMotorPowerMeasurements even without the two-headed
            ' feature. In that case the check is visible but stays disabled, because only the
            ' two-headed branch above enables it.
            If GetPrototypeFeature() Then
                Me.chkZMotorPowerMeasurements.Visible = True
            End If

            ' The sort bandwidth, scan-pin, Z1 signal, pulse and scan-all-nodes controls are
            ' always made visible, whatever the licensed features.
            Me.lblSortBandWidth.Visible = True
            Me.txtSortBandWidth.Visible = True

            Me.chkScanPin.Visible = True

            Me.chkZ1Signal.Visible = True
            Me.chkUsePulse.Visible = True
            Me.chkZ1Pulse.Visible = True

            Me.chkScanAllNodes.Visible = True

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    

    

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            ' The Cancel button is passed as the dialog's owner window. If the user cancels the
            ' folder dialog, txtTempPath keeps its previous text.
            If Me.FolderBrowserDialog.ShowDialog(btnCancel) = Windows.Forms.DialogResult.OK Then
                Me.txtTempPath.Text = Me.FolderBrowserDialog.SelectedPath
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' OK calls only the form's SaveOptions and leaves g_Defaults.SaveOptions uncalled.
        SaveOptions()

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' The form's SaveOptions completes before g_Defaults.SaveOptions is called, so both run,
        ' in this order, for the Save button.
        SaveOptions()
        g_Defaults.SaveOptions()

    End Sub

    ''' <summary>
    ''' Returns True when txtPinSpacing contains any character other than the digits 0 to 9 or the
    ''' point, or when it contains more than one point. An empty text returns False because the loop
    ''' never runs and the point count stays 0.
    ''' </summary>
    Private Function IllegalCharacters() As Boolean
        Dim index As Integer
        Dim pointCount As Integer = 0
        Dim LastDigit As Integer

        Try

            ' The scan always starts at index 0, since LastDigit is set to 0 just before the loop.
            LastDigit = 0
            For index = LastDigit To Me.txtPinSpacing.Text.Length - 1
                ' Asc of Substring(index) reads only the first character of that substring, which
                ' is the character at index. Codes 48 to 57 are the ASCII digits and 46 is the
                ' point. For example, "2a" returns True as soon as it reaches "a".
                If (Asc(Me.txtPinSpacing.Text.Substring(index)) < 48 Or Asc(Me.txtPinSpacing.Text.Substring(index)) > 57) And _
                    Asc(Me.txtPinSpacing.Text.Substring(index)) <> 46 Then
                    Return True
                ElseIf (Asc(Me.txtPinSpacing.Text.Substring(index)) = 46) Then
                    ' Points are only counted during the loop. For example, "1.5" gives a count of
                    ' 1 and passes, while "1..5" reaches the end with a count of 2.
                    pointCount += 1
                End If
            Next
        
            ' True only for a count of 2 or more. A count of 0, as in "25", or of 1, as in "2.5",
            ' returns False.
            Return Not (pointCount = 0 Or pointCount = 1)

        Catch ex As Exception
            ' After an exception is shown, control leaves the function without a Return, so it
            ' yields False, the default for Boolean.
            DisplayException(ex)
        End Try
    End Function
End Class
