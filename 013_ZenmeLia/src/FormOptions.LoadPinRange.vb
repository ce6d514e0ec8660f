Option Explicit On

Imports DevExpress.XtraRichEdit
Imports System.Windows.Forms
Partial Public Class FormOptions
    Inherits System.Windows.Forms.Form

#Region " Private, Options Net, Load "

    ''' <summary>
    ''' Fills the net-test controls from one tab-separated record. With bFactory the record comes
    ''' from g_Defaults.DefNet; otherwise it comes from g_Defaults.GetNetDefaults. The fields are
    ''' read in this order: 0 pin count, 1 connection type, 2 open recheck depth index, 3 open check
    ''' type, 4 correction steps, 5 pause flag, 6 instructions RTF, 7 scan-all-nodes flag. Any
    ''' exception, such as a record with fewer than eight fields, goes to DisplayException and
    ''' leaves every control after the failing step unchanged.
    ''' </summary>
    Private Sub LoadOptNet(Optional ByVal bFactory As Boolean = False)
        Try
            Dim s() As String

            If bFactory Then
                s = Split(g_Defaults.DefNet(), vbTab)
            Else
                s = Split(g_Defaults.GetNetDefaults(), vbTab)
            End If

            ' Each list is cleared before it is refilled, so loading stored settings and then
            ' factory settings on the same form never duplicates entries.
            cboConnectionTypeNet.Items.Clear()
            Dim I As Integer
            For I = 0 To UBound(ConnectionType)
                cboConnectionTypeNet.Items.Add(ConnectionType(I))
            Next

            ' The depth list is rebuilt only when loading stored settings. Each entry is the
            ' OpenRecheckDepthMils value passed through g_Dorrovel.ConvertUOM together with the
            ' current cboUnitOfMeasure.Text, so the unit control must already hold its value
            ' before this runs.
            If Not bFactory Then
                'Initialize the list depending on the UOM
                cboOpenRecheckDepthNet.Items.Clear()
                For I = 0 To UBound(OpenRecheckDepthMils)
                    cboOpenRecheckDepthNet.Items.Add(g_Dorrovel.ConvertUOM(StringToDouble(OpenRecheckDepthMils(I)), cboUnitOfMeasure.Text, "Mils"))
                Next
            End If

            cboOpenCheckTypeNet.Items.Clear()
            For I = 0 To UBound(OpenCheckType)
                cboOpenCheckTypeNet.Items.Add(OpenCheckType(I))
            Next

            ' The pin-count list is made of Integer items from 1 to 2048. Assigning s(0) to Text
            ' afterwards can then match one of them by its display string.
            cboNetNumberOfPins.Items.Clear()
            For I = 1 To 2048 'MAX_NET_PINS
                cboNetNumberOfPins.Items.Add(I)
            Next

            ' Texts are assigned only after the lists are filled, so that a stored value equal to
            ' an entry can select that entry.
            cboNetNumberOfPins.Text = s(0)
            cboConnectionTypeNet.Text = s(1)
            ' The depth is restored by position, not by text, so a saved choice points at the same
            ' table row whatever unit the entries are shown in. For example, a field of "3"
            ' selects the fourth entry.
            cboOpenRecheckDepthNet.SelectedIndex = ConvertToInteger(s(2))
            cboOpenCheckTypeNet.Text = s(3)
            cboCorrectionStepsNet.Text = s(4)
            ' An empty field leaves the box unchecked instead of passing an empty string to
            ' ConvertToBoolean.
            If s(5) <> "" Then chkPauseNet.Checked = ConvertToBoolean(s(5)) Else chkPauseNet.Checked = False
            ' chkNewInstructions decides which editor is shown. Only the visible editor receives
            ' the RTF in s(6); the hidden one keeps whatever it held before, so chkNewInstructions
            ' must be set before this method runs.
            If Not chkNewInstructions.Checked Then
                recNetInstructions.Visible = False
                rtbNetInstructions.Visible = True
                rtbNetInstructions.Rtf = s(6)
            Else
                rtbNetInstructions.Visible = False
                recNetInstructions.Visible = True
                recNetInstructions.Document.RtfText = s(6)
            End If
            ' Follows the same empty-field rule as the pause flag in s(5).
            If s(7) <> "" Then chkScanAllNodes.Checked = ConvertToBoolean(s(7)) Else chkScanAllNodes.Checked = False
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region
#Region " Private, Options Pin, Load "

    ''' <summary>
    ''' Fills the pin-test controls from a tab-separated record. Fields 0 to 7 are general settings,
    ''' fields 8 to 79 are four blocks of 18 fields for external slots 1 to 4, and field 80 is the
    ''' pulse mode. In factory mode, each named external slot replaces its block with values
    ''' supplied by g_External before any control is filled.
    ''' </summary>
    Private Sub LoadOptPin(Optional ByVal bFactory As Boolean = False)
        Try
            Dim I As Integer
            Dim s() As String
            Dim tData() As String
            If bFactory Then
                s = Split(g_Defaults.DefPin(), vbTab)
                If g_External IsNot Nothing Then
                    For I = 0 To 3 Step 1
                        ' A slot whose name is empty keeps the values that came from DefPin. Slots
                        ' are numbered I + 1, so the loop covers slots 1 to 4.
                        If g_External.GetName(I + 1) <> "" Then
                            tData = g_External.GetPinSettingDefaults(I + 1)

                            ' Each block starts at 8 + I * 18, with six settings, then six texts,
                            ' then six booleans. For example, I = 2 (slot 3) writes settings to
                            ' s(44..49), texts to s(50..55) and booleans to s(56..61). Every tData
                            ' array is read at indices 0 to 5, so each getter must return at least
                            ' six entries.
                            s(8 + (I * 18)) = tData(0)
                            s(9 + (I * 18)) = tData(1)
                            s(10 + (I * 18)) = tData(2)
                            s(11 + (I * 18)) = tData(3)
                            s(12 + (I * 18)) = tData(4)
                            s(13 + (I * 18)) = tData(5)

                            tData = g_External.GetPinTextDefaults(I + 1)
                            s(14 + (I * 18)) = tData(0)
                            s(15 + (I * 18)) = tData(1)
                            s(16 + (I * 18)) = tData(2)
                            s(17 + (I * 18)) = tData(3)
                            s(18 + (I * 18)) = tData(4)
                            s(19 + (I * 18)) = tData(5)

                            tData = g_External.GetPinBooleanDefaults(I + 1)
                            s(20 + (I * 18)) = tData(0)
                            s(21 + (I * 18)) = tData(1)
                            s(22 + (I * 18)) = tData(2)
                            s(23 + (I * 18)) = tData(3)
                            s(24 + (I * 18)) = tData(4)
                            s(25 + (I * 18)) = tData(5)

                        End If
                    Next
                End If
            Else
                ' Stored settings are used exactly as saved; the external overrides apply only to
                ' factory loads.
                s = Split(g_Defaults.GetPinDefaults(), vbTab)
            End If

            cmbChannel.Items.Clear()

            For I = 0 To UBound(Channel)
                cmbChannel.Items.Add(Channel(I))
            Next

            ' Fields 0 to 7 are the auto-range flag, channel, correction steps, instructions RTF,
            ' and four image or signal flags. The channel list is filled just above so that s(1)
            ' can match an entry.
            chkAutoRange.Checked = ConvertToBoolean(s(0))
            cmbChannel.Text = s(1)
            cboPinProberCorrectionSteps.Text = s(2)
            ' The same editor choice as in LoadOptNet applies here: only the visible editor
            ' receives s(3).
            If Not chkNewInstructions.Checked Then
                recPinInstructions.Visible = False
                rtbPinInstructions.Visible = True
                rtbPinInstructions.Rtf = s(3)
            Else
                rtbPinInstructions.Visible = False
                recPinInstructions.Visible = True
                recPinInstructions.Document.RtfText = s(3)
            End If
            chkScanPin.Checked = ConvertToBoolean(s(4))
            chkZ1Signal.Checked = ConvertToBoolean(s(5))
            chkGetImage.Checked = ConvertToBoolean(s(6))
            chkZ1Image.Checked = ConvertToBoolean(s(7))

            ' Without g_External, fields 8 to 79 are never read, and every E-slot control keeps
            ' its current items and values.
            If g_External IsNot Nothing Then
                Dim pinItems() As String

                ' Each combo gets its items from the GetPinSelectionNValues getter whose N matches
                ' the combo's number, asked for the slot number (1 for the E1 controls). The items
                ' are added before Text is set so the stored value can match one of them.
                cboE1PinSetting0.Items.Clear()
                pinItems = g_External.GetPinSelection0Values(1)
                cboE1PinSetting0.Items.AddRange(pinItems)
                cboE1PinSetting0.Text = s(8)

                cboE1PinSetting1.Items.Clear()
                pinItems = g_External.GetPinSelection1Values(1)
                cboE1PinSetting1.Items.AddRange(pinItems)
                cboE1PinSetting1.Text = s(9)

                cboE1PinSetting2.Items.Clear()
                pinItems = g_External.GetPinSelection2Values(1)
                cboE1PinSetting2.Items.AddRange(pinItems)
                cboE1PinSetting2.Text = s(10)

                cboE1PinSetting3.Items.Clear()
                pinItems = g_External.GetPinSelection3Values(1)
                cboE1PinSetting3.Items.AddRange(pinItems)
                cboE1PinSetting3.Text = s(11)

                cboE1PinSetting4.Items.Clear()
                pinItems = g_External.GetPinSelection4Values(1)
                cboE1PinSetting4.Items.AddRange(pinItems)
                cboE1PinSetting4.Text = s(12)

                cboE1PinSetting5.Items.Clear()
                pinItems = g_External.GetPinSelection5Values(1)
                cboE1PinSetting5.Items.AddRange(pinItems)
                cboE1PinSetting5.Text = s(13)

                ' Slot 1 text fields are s(14..19). They are copied verbatim, with no conversion.
                txtE1PinText0.Text = s(14)
                txtE1PinText1.Text = s(15)
                txtE1PinText2.Text = s(16)
                txtE1PinText3.Text = s(17)
                txtE1PinText4.Text = s(18)
                txtE1PinText5.Text = s(19)

                ' Slot 1 booleans are s(20..25). Unlike LoadOptNet, these go straight to
                ' ConvertToBoolean without an empty-field check.
                chkE1PinBoolean0.Checked = ConvertToBoolean(s(20))
                chkE1PinBoolean1.Checked = ConvertToBoolean(s(21))
                chkE1PinBoolean2.Checked = ConvertToBoolean(s(22))
                chkE1PinBoolean3.Checked = ConvertToBoolean(s(23))
                chkE1PinBoolean4.Checked = ConvertToBoolean(s(24))
                chkE1PinBoolean5.Checked = ConvertToBoolean(s(25))

                ' Slot 2 starts at s(26), which is 8 + 1 * 18. It follows the same order as slot
                ' 1: settings, texts, booleans.
                cboE2PinSetting0.Items.Clear()
                pinItems = g_External.GetPinSelection0Values(2)
                cboE2PinSetting0.Items.AddRange(pinItems)
                cboE2PinSetting0.Text = s(26)

                cboE2PinSetting1.Items.Clear()
                pinItems = g_External.GetPinSelection1Values(2)
                cboE2PinSetting1.Items.AddRange(pinItems)
                cboE2PinSetting1.Text = s(27)

                cboE2PinSetting2.Items.Clear()
                pinItems = g_External.GetPinSelection2Values(2)
                cboE2PinSetting2.Items.AddRange(pinItems)
                cboE2PinSetting2.Text = s(28)

                cboE2PinSetting3.Items.Clear()
                pinItems = g_External.GetPinSelection3Values(2)
                cboE2PinSetting3.Items.AddRange(pinItems)
                cboE2PinSetting3.Text = s(29)

                cboE2PinSetting4.Items.Clear()
                pinItems = g_External.GetPinSelection4Values(2)
                cboE2PinSetting4.Items.AddRange(pinItems)
                cboE2PinSetting4.Text = s(30)

                cboE2PinSetting5.Items.Clear()
                pinItems = g_External.GetPinSelection5Values(2)
                cboE2PinSetting5.Items.AddRange(pinItems)
                cboE2PinSetting5.Text = s(31)

                txtE2PinText0.Text = s(32)
                txtE2PinText1.Text = s(33)
                txtE2PinText2.Text = s(34)
                txtE2PinText3.Text = s(35)
                txtE2PinText4.Text = s(36)
                txtE2PinText5.Text = s(37)

                chkE2PinBoolean0.Checked = ConvertToBoolean(s(38))
                chkE2PinBoolean1.Checked = ConvertToBoolean(s(39))
                chkE2PinBoolean2.Checked = ConvertToBoolean(s(40))
                chkE2PinBoolean3.Checked = ConvertToBoolean(s(41))
                chkE2PinBoolean4.Checked = ConvertToBoolean(s(42))
                chkE2PinBoolean5.Checked = ConvertToBoolean(s(43))

                ' Slot 3 starts at s(44), which is 8 + 2 * 18.
                cboE3PinSetting0.Items.Clear()
                pinItems = g_External.GetPinSelection0Values(3)
                cboE3PinSetting0.Items.AddRange(pinItems)
                cboE3PinSetting0.Text = s(44)

                cboE3PinSetting1.Items.Clear()
                pinItems = g_External.GetPinSelection1Values(3)
                cboE3PinSetting1.Items.AddRange(pinItems)
                cboE3PinSetting1.Text = s(45)

                cboE3PinSetting2.Items.Clear()
                pinItems = g_External.GetPinSelection2Values(3)
                cboE3PinSetting2.Items.AddRange(pinItems)
                cboE3PinSetting2.Text = s(46)

                cboE3PinSetting3.Items.Clear()
                pinItems = g_External.GetPinSelection3Values(3)
                cboE3PinSetting3.Items.AddRange(pinItems)
                cboE3PinSetting3.Text = s(47)

                cboE3PinSetting4.Items.Clear()
                pinItems = g_External.GetPinSelection4Values(3)
                cboE3PinSetting4.Items.AddRange(pinItems)
                cboE3PinSetting4.Text = s(48)

                cboE3PinSetting5.Items.Clear()
                pinItems = g_External.GetPinSelection5Values(3)
                cboE3PinSetting5.Items.AddRange(pinItems)
                cboE3PinSetting5.Text = s(49)

                txtE3PinText0.Text = s(50)
                txtE3PinText1.Text = s(51)
                txtE3PinText2.Text = s(52)
                txtE3PinText3.Text = s(53)
                txtE3PinText4.Text = s(54)
                txtE3PinText5.Text = s(55)

                chkE3PinBoolean0.Checked = ConvertToBoolean(s(56))
                chkE3PinBoolean1.Checked = ConvertToBoolean(s(57))
                chkE3PinBoolean2.Checked = ConvertToBoolean(s(58))
                chkE3PinBoolean3.Checked = ConvertToBoolean(s(59))
                chkE3PinBoolean4.Checked = ConvertToBoolean(s(60))
                chkE3PinBoolean5.Checked = ConvertToBoolean(s(61))

                ' Slot 4 starts at s(62), which is 8 + 3 * 18. Its last boolean is s(79), so the
                ' pulse mode follows at s(80).
                cboE4PinSetting0.Items.Clear()
                pinItems = g_External.GetPinSelection0Values(4)
                cboE4PinSetting0.Items.AddRange(pinItems)
                cboE4PinSetting0.Text = s(62)

                cboE4PinSetting1.Items.Clear()
                pinItems = g_External.GetPinSelection1Values(4)
                cboE4PinSetting1.Items.AddRange(pinItems)
                cboE4PinSetting1.Text = s(63)

                cboE4PinSetting2.Items.Clear()
                pinItems = g_External.GetPinSelection2Values(4)
                cboE4PinSetting2.Items.AddRange(pinItems)
                cboE4PinSetting2.Text = s(64)

                cboE4PinSetting3.Items.Clear()
                pinItems = g_External.GetPinSelection3Values(4)
                cboE4PinSetting3.Items.AddRange(pinItems)
                cboE4PinSetting3.Text = s(65)

                cboE4PinSetting4.Items.Clear()
                pinItems = g_External.GetPinSelection4Values(4)
                cboE4PinSetting4.Items.AddRange(pinItems)
                cboE4PinSetting4.Text = s(66)

                cboE4PinSetting5.Items.Clear()
                pinItems = g_External.GetPinSelection5Values(4)
                cboE4PinSetting5.Items.AddRange(pinItems)
                cboE4PinSetting5.Text = s(67)

                txtE4PinText0.Text = s(68)
                txtE4PinText1.Text = s(69)
                txtE4PinText2.Text = s(70)
                txtE4PinText3.Text = s(71)
                txtE4PinText4.Text = s(72)
                txtE4PinText5.Text = s(73)

                chkE4PinBoolean0.Checked = ConvertToBoolean(s(74))
                chkE4PinBoolean1.Checked = ConvertToBoolean(s(75))
                chkE4PinBoolean2.Checked = ConvertToBoolean(s(76))
                chkE4PinBoolean3.Checked = ConvertToBoolean(s(77))
                chkE4PinBoolean4.Checked = ConvertToBoolean(s(78))
                chkE4PinBoolean5.Checked = ConvertToBoolean(s(79))
            End If

            ' Pulse mode maps to two check boxes: 0 turns both off, 1 turns both on, and 2 turns
            ' on chkUsePulse only.
            Select Case ConvertToInteger(s(80))
                Case 0
                    chkUsePulse.Checked = False
                    chkZ1Pulse.Checked = False
                Case 1
                    chkUsePulse.Checked = True
                    chkZ1Pulse.Checked = True
                Case 2
                    chkUsePulse.Checked = True
                    chkZ1Pulse.Checked = False
                ' Any other number turns both boxes off, so an unknown mode never leaves a box in
                ' its previous state.
                Case Else
                    chkUsePulse.Checked = False
                    chkZ1Pulse.Checked = False
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region
#Region " Private, Options Range, Load "

    ''' <summary>
    ''' Fills the four test-range panels. The choice lists depend on the tester type, the hardware
    ''' record and the prototype feature. The values come from DefRange in factory mode and from
    ''' GetRangeDefaults otherwise.
    ''' </summary>
    Private Sub LoadOptRange(Optional ByVal bFactory As Boolean = False)
        Try
            Dim I As Integer
            Dim s() As String
            Dim x() As String

            If bFactory Then
                s = Split(g_Defaults.DefRange(), vbTab)
            Else
                s = Split(g_Defaults.GetRangeDefaults(), vbTab)
            End If

            ' The hardware record is always the stored one, even in factory mode. Its field 30 is
            ' read as a boolean that switches a Normal tester to the 2800 lists.
            x = Split(g_Defaults.GetHardwareDefaults(), vbTab)

            ' A g_SoftwareTester value other than Normal or Tracker2800 leaves the voltage,
            ' resistance and frequency lists exactly as they were: they are neither cleared nor
            ' filled.
            Select Case g_SoftwareTester
                Case SoftwareTester.Normal
                    cboVoltageR1.Items.Clear()
                    cboVoltageR2.Items.Clear()
                    cboVoltageR3.Items.Clear()
                    cboVoltageR4.Items.Clear()
                    ' When x(30) is true, the Normal tester gets the same voltage list as the
                    ' Tracker2800 case. The resistance and frequency blocks below repeat the same
                    ' test.
                    If ConvertToBoolean(x(30)) Then
                        cboVoltageR1.Items.AddRange(Voltage2800)
                        cboVoltageR2.Items.AddRange(Voltage2800)
                        cboVoltageR3.Items.AddRange(Voltage2800)
                        cboVoltageR4.Items.AddRange(Voltage2800)
                    Else
                        ' The HV voltage table is used only when GetPrototypeFeature returns true
                        ' and the 2800 flag is false.
                        If GetPrototypeFeature() Then
                            For I = 0 To UBound(VoltageHV) - 1 Step 1
                                cboVoltageR1.Items.Add(VoltageHV(I))
                                cboVoltageR2.Items.Add(VoltageHV(I))
                                cboVoltageR3.Items.Add(VoltageHV(I))
                                cboVoltageR4.Items.Add(VoltageHV(I))
                            Next
                        Else
                            For I = 0 To UBound(Voltage) - 1 Step 1
                                cboVoltageR1.Items.Add(Voltage(I))
                                cboVoltageR2.Items.Add(Voltage(I))
                                cboVoltageR3.Items.Add(Voltage(I))
                                cboVoltageR4.Items.Add(Voltage(I))
                            Next
                        End If
                    End If

                    cboResistanceR1.Items.Clear()
                    cboResistanceR2.Items.Clear()
                    cboResistanceR3.Items.Clear()
                    cboResistanceR4.Items.Clear()
                    If ConvertToBoolean(x(30)) Then
                        cboResistanceR1.Items.AddRange(ResistanceDigit2800)
                        cboResistanceR2.Items.AddRange(ResistanceDigit2800)
                        cboResistanceR3.Items.AddRange(ResistanceDigit2800)
                        cboResistanceR4.Items.AddRange(ResistanceDigit2800)
                    Else
                        ' The HV and 2800 resistance lists come from a single array each.
                        If GetPrototypeFeature() Then
                            cboResistanceR1.Items.AddRange(ResistanceDigitHV)
                            cboResistanceR2.Items.AddRange(ResistanceDigitHV)
                            cboResistanceR3.Items.AddRange(ResistanceDigitHV)
                            cboResistanceR4.Items.AddRange(ResistanceDigitHV)
                        Else
                            ' Only this branch appends the ResistanceString entries, after the
                            ' numeric ones, so they appear at the end of each list.
                            cboResistanceR1.Items.AddRange(ResistanceDigit)
                            cboResistanceR1.Items.AddRange(ResistanceString) 'Infinity and L_Infinity
                            cboResistanceR2.Items.AddRange(ResistanceDigit)
                            cboResistanceR2.Items.AddRange(ResistanceString) 'Infinity and L_Infinity
                            cboResistanceR3.Items.AddRange(ResistanceDigit)
                            cboResistanceR3.Items.AddRange(ResistanceString) 'Infinity and L_Infinity
                            cboResistanceR4.Items.AddRange(ResistanceDigit)
                            cboResistanceR4.Items.AddRange(ResistanceString) 'Infinity and L_Infinity
                        End If
                    End If

                    cboFrequencyR1.Items.Clear()
                    cboFrequencyR2.Items.Clear()
                    cboFrequencyR3.Items.Clear()
                    cboFrequencyR4.Items.Clear()
                    If ConvertToBoolean(x(30)) Then
                        cboFrequencyR1.Items.AddRange(Frequency2800)
                        cboFrequencyR2.Items.AddRange(Frequency2800)
                        cboFrequencyR3.Items.AddRange(Frequency2800)
                        cboFrequencyR4.Items.AddRange(Frequency2800)
                    Else
                        ' Frequency has no HV table, so the prototype feature has no effect on
                        ' this list.
                        For I = 0 To UBound(Frequency) - 1 Step 1
                            cboFrequencyR1.Items.Add(Frequency(I))
                            cboFrequencyR2.Items.Add(Frequency(I))
                            cboFrequencyR3.Items.Add(Frequency(I))
                            cboFrequencyR4.Items.Add(Frequency(I))
                        Next
                    End If

                ' A Tracker2800 tester always gets the 2800 lists and ignores both x(30) and
                ' GetPrototypeFeature.
                Case SoftwareTester.Tracker2800 'TESTER_MT
                    cboVoltageR1.Items.Clear()
                    cboVoltageR2.Items.Clear()
                    cboVoltageR3.Items.Clear()
                    cboVoltageR4.Items.Clear()
                    cboVoltageR1.Items.AddRange(Voltage2800)
                    cboVoltageR2.Items.AddRange(Voltage2800)
                    cboVoltageR3.Items.AddRange(Voltage2800)
                    cboVoltageR4.Items.AddRange(Voltage2800)

                    cboResistanceR1.Items.Clear()
                    cboResistanceR2.Items.Clear()
                    cboResistanceR3.Items.Clear()
                    cboResistanceR4.Items.Clear()
                    cboResistanceR1.Items.AddRange(ResistanceDigit2800)
                    cboResistanceR2.Items.AddRange(ResistanceDigit2800)
                    cboResistanceR3.Items.AddRange(ResistanceDigit2800)
                    cboResistanceR4.Items.AddRange(ResistanceDigit2800)

                    cboFrequencyR1.Items.Clear()
                    cboFrequencyR2.Items.Clear()
                    cboFrequencyR3.Items.Clear()
                    cboFrequencyR4.Items.Clear()
                    cboFrequencyR1.Items.AddRange(Frequency2800)
                    cboFrequencyR2.Items.AddRange(Frequency2800)
                    cboFrequencyR3.Items.AddRange(Frequency2800)
                    cboFrequencyR4.Items.AddRange(Frequency2800)

            End Select

            ' The sample, tolerance and delay lists are the same for every tester type. They are
            ' filled before any range value is assigned, so each Text can match an entry.
            cboMaxSamplesR1.Items.Clear()
            cboMaxSamplesR2.Items.Clear()
            cboMaxSamplesR3.Items.Clear()
            cboMaxSamplesR4.Items.Clear()
            For I = 0 To UBound(MaxSamples) - 1 Step 1
                cboMaxSamplesR1.Items.Add(MaxSamples(I))
                cboMaxSamplesR2.Items.Add(MaxSamples(I))
                cboMaxSamplesR3.Items.Add(MaxSamples(I))
                cboMaxSamplesR4.Items.Add(MaxSamples(I))
            Next

            cboToleranceR1.Items.Clear()
            cboToleranceR2.Items.Clear()
            cboToleranceR3.Items.Clear()
            cboToleranceR4.Items.Clear()
            For I = 0 To UBound(Tolerance) - 1 Step 1
                cboToleranceR1.Items.Add(Tolerance(I))
                cboToleranceR2.Items.Add(Tolerance(I))
                cboToleranceR3.Items.Add(Tolerance(I))
                cboToleranceR4.Items.Add(Tolerance(I))
            Next

            cboDelayR1.Items.Clear()
            cboDelayR2.Items.Clear()
            cboDelayR3.Items.Clear()
            cboDelayR4.Items.Clear()
            For I = 0 To UBound(RangeDelay) - 1 Step 1
                cboDelayR1.Items.Add(RangeDelay(I))
                cboDelayR2.Items.Add(RangeDelay(I))
                cboDelayR3.Items.Add(RangeDelay(I))
                cboDelayR4.Items.Add(RangeDelay(I))
            Next

            ' Range 1 Load
            chkR1.Checked = ConvertToBoolean(s(0))
            ' Range n uses fields (n - 1) * 8 to (n - 1) * 8 + 7, in this order: enable flag,
            ' voltage, resistance, frequency, filter flag, max samples, tolerance, delay. Range 1
            ' therefore uses s(0..7), and range 3 starts at s(16).
            cboVoltageR1.Text = s(1)
            cboResistanceR1.Text = s(2)
            cboFrequencyR1.Text = s(3)
            chkFilterR1.Checked = ConvertToBoolean(s(4))
            cboMaxSamplesR1.Text = s(5)
            cboToleranceR1.Text = s(6)
            cboDelayR1.Text = s(7)
            ' The four tester fields come after the four 8-field blocks, at s(32..35), one per
            ' range.
            cboTesterR1.Text = s(32)
            ' The drain flags start at s(36), after the tester fields.
            chkR1Drain.Checked = ConvertToBoolean(s(36))

            ' Range 2 Load
            chkR2.Checked = ConvertToBoolean(s(8))
            ' Range 2 uses s(8..15), with its tester field at s(33).
            cboVoltageR2.Text = s(9)
            cboResistanceR2.Text = s(10)
            cboFrequencyR2.Text = s(11)
            chkFilterR2.Checked = ConvertToBoolean(s(12))
            cboMaxSamplesR2.Text = s(13)
            cboToleranceR2.Text = s(14)
            cboDelayR2.Text = s(15)
            cboTesterR2.Text = s(33)
            chkR2Drain.Checked = ConvertToBoolean(s(37))

            ' Range 3 Load
            chkR3.Checked = ConvertToBoolean(s(16))
            ' Range 3 uses s(16..23), with its tester field at s(34).
            cboVoltageR3.Text = s(17)
            cboResistanceR3.Text = s(18)
            cboFrequencyR3.Text = s(19)
            chkFilterR3.Checked = ConvertToBoolean(s(20))
            cboMaxSamplesR3.Text = s(21)
            cboToleranceR3.Text = s(22)
            cboDelayR3.Text = s(23)
            cboTesterR3.Text = s(34)
            chkR3Drain.Checked = ConvertToBoolean(s(38))

            ' Range 4 Load
            chkR4.Checked = ConvertToBoolean(s(24))
            ' Range 4 uses s(24..31), with its tester field at s(35).
            cboVoltageR4.Text = s(25)
            cboResistanceR4.Text = s(26)
            cboFrequencyR4.Text = s(27)
            chkFilterR4.Checked = ConvertToBoolean(s(28))
            cboMaxSamplesR4.Text = s(29)
            cboToleranceR4.Text = s(30)
            cboDelayR4.Text = s(31)
            cboTesterR4.Text = s(35)
            chkR4Drain.Checked = ConvertToBoolean(s(39))

            ' These calls run only after every range value is assigned, so whatever they read from
            ' the check boxes and combos reflects the loaded settings rather than the previous
            ' ones.
            EnableRange1()
            EnableRange1General()
            EnableRange2()
            EnableRange2General()
            EnableRange3()
            EnableRange3General()
            EnableRange4()
            EnableRange4General()

        Catch ex As Exception
            ' A short record or a failing conversion is reported here. Ranges already assigned
            ' keep their new values, and the enable calls above are skipped.
            DisplayException(ex)
        End Try
    End Sub

#End Region
#Region " Private, Options Range Image, Load "

    ''' <summary>
    ''' Fills the image-matching fields of the four ranges from DefRangeImage in factory mode, or
    ''' from GetRangeImageDefaults otherwise. Each range takes seven consecutive fields.
    ''' </summary>
    Private Sub LoadOptRangeImage(Optional ByVal bFactory As Boolean = False)
        Try
            Dim s() As String

            If bFactory Then
                s = Split(g_Defaults.DefRangeImage(), vbTab)
            Else
                s = Split(g_Defaults.GetRangeImageDefaults(), vbTab)
            End If

            ' Range 1 Load
            txtCropXR1.Text = s(0)
            ' Range 1 uses s(0..6), in this order: crop X, crop Y, ROI X, ROI Y, score, minimum
            ' contrast, sub-pixel flag. The six text fields are copied unparsed, so only the
            ' sub-pixel flag can fail conversion.
            txtCropYR1.Text = s(1)
            txtROIXR1.Text = s(2)
            txtROIYR1.Text = s(3)
            txtScoreR1.Text = s(4)
            txtMinimumContrastR1.Text = s(5)
            chkSubPixelR1.Checked = ConvertToBoolean(s(6))

            ' Range 2 Load
            txtCropXR2.Text = s(7)
            ' Range 2 starts at s(7), which is 1 * 7.
            txtCropYR2.Text = s(8)
            txtROIXR2.Text = s(9)
            txtROIYR2.Text = s(10)
            txtScoreR2.Text = s(11)
            txtMinimumContrastR2.Text = s(12)
            chkSubPixelR2.Checked = ConvertToBoolean(s(13))

            ' Range 3 Load
            txtCropXR3.Text = s(14)
            ' Range 3 starts at s(14), which is 2 * 7.
            txtCropYR3.Text = s(15)
            txtROIXR3.Text = s(16)
            txtROIYR3.Text = s(17)
            txtScoreR3.Text = s(18)
            txtMinimumContrastR3.Text = s(19)
            chkSubPixelR3.Checked = ConvertToBoolean(s(20))

            ' Range 4 Load
            txtCropXR4.Text = s(21)
            ' Range 4 starts at s(21). Its last field is s(27), so the record needs at least 28
            ' fields.
            txtCropYR4.Text = s(22)
            txtROIXR4.Text = s(23)
            txtROIYR4.Text = s(24)
            txtScoreR4.Text = s(25)
            txtMinimumContrastR4.Text = s(26)
            chkSubPixelR4.Checked = ConvertToBoolean(s(27))

            ' As in LoadOptRange, these calls follow the assignments so they see the loaded
            ' values.
            EnableRange1Image()
            EnableRange2Image()
            EnableRange3Image()
            EnableRange4Image()
        Catch ex As Exception
            ' Any failure is shown to the user here. Fields assigned before the failing one keep
            ' their new values, and the image enable calls are skipped.
            DisplayException(ex)
        End Try
    End Sub

#End Region

End Class
