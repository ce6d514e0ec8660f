Imports ZenmeLia.ModGlobal

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

#Region "Variables"
    'Tracker
#End Region

    ''' <summary>
    ''' Fills the tracker tab's combo boxes and visibility for the hardware model in
    ''' ModGlobal.g_HardwareUsed. It then either disables the tab or calls SetTrackerScanner. Any
    ''' exception is shown through DisplayException, so a failure partway through leaves the
    ''' controls half-initialised and the handlers detached.
    ''' </summary>
    Public Sub InitTracker()
        ' Every handler is detached before defaults are loaded and re-attached at the end.
        ' Removing a handler that is not attached does nothing, so a first call is harmless. The
        ' remove-then-add pairing keeps repeated calls from subscribing the same handler twice,
        ' which would make one user change fire it more than once.
        Try
            'You need to turn of the autoclicks
            RemoveHandler cboVoltage.SelectedIndexChanged, AddressOf cboVRF_SelectedIndexChanged
            RemoveHandler cboResistance.SelectedIndexChanged, AddressOf cboVRF_SelectedIndexChanged
            RemoveHandler cboFrequency.SelectedIndexChanged, AddressOf cboVRF_SelectedIndexChanged
            RemoveHandler cboVoltage.LostFocus, AddressOf cboVRF_LostFocus
            RemoveHandler cboResistance.LostFocus, AddressOf cboVRF_LostFocus
            RemoveHandler cboFrequency.LostFocus, AddressOf cboVRF_LostFocus
            RemoveHandler cboVoltage.GotFocus, AddressOf cboVRF_GotFocus
            RemoveHandler cboResistance.GotFocus, AddressOf cboVRF_GotFocus
            RemoveHandler cboFrequency.GotFocus, AddressOf cboVRF_GotFocus

            RemoveHandler cboPulseWidth.SelectedIndexChanged, AddressOf cboPulseGenerator_SelectedIndexChanged
            RemoveHandler cboPulseLevel.SelectedIndexChanged, AddressOf cboPulseGenerator_SelectedIndexChanged
            RemoveHandler cboPulseDC.SelectedIndexChanged, AddressOf cboPulseGenerator_SelectedIndexChanged
            RemoveHandler cboChannel.SelectedIndexChanged, AddressOf cboChannel_SelectedIndexChanged
            RemoveHandler chkFilter.CheckedChanged, AddressOf chkFilter_CheckedChanged
            RemoveHandler cboPulseWidth.LostFocus, AddressOf cboPulseGenerator_LostFocus
            RemoveHandler cboPulseLevel.LostFocus, AddressOf cboPulseGenerator_LostFocus
            RemoveHandler cboPulseDC.LostFocus, AddressOf cboPulseGenerator_LostFocus
            RemoveHandler cboChannel.LostFocus, AddressOf cboChannel_LostFocus
            RemoveHandler chkFilter.LostFocus, AddressOf chkFilter_LostFocus
            RemoveHandler cboPulseWidth.GotFocus, AddressOf cboPulseGenerator_GotFocus
            RemoveHandler cboPulseLevel.GotFocus, AddressOf cboPulseGenerator_GotFocus
            RemoveHandler cboPulseDC.GotFocus, AddressOf cboPulseGenerator_GotFocus
            RemoveHandler cboChannel.GotFocus, AddressOf cboChannel_GotFocus
            RemoveHandler chkTrackerAlt.CheckStateChanged, AddressOf chkTrackerAlt_CheckStateChanged
            RemoveHandler chkTrackerAlt.GotFocus, AddressOf chkTrackerAlt_GotFocus
            RemoveHandler chkTrackerAlt.LostFocus, AddressOf chkTrackerAlt_LostFocus
            RemoveHandler chkFilter.GotFocus, AddressOf chkFilter_gotFocus

            RemoveHandler picTrackerSignature.Paint, AddressOf Signature_Paint


            ' Pulse width and level lists are bound to shared data sources. The width text is then
            ' forced to "50" regardless of which item the binding selected first.
            cboPulseWidth.DataSource = DutyCycle
            cboPulseWidth.Text = "50"

            cboPulseLevel.DataSource = PulseLevel

            ' The order of these six entries is what SetPulseGenerator relies on when it maps
            ' SelectedIndex 0 to 5 onto PulseOff, DCPositive, DCNegative, Positive, Negative and
            ' Bipolar. Reordering or inserting items here changes what is sent to the tracker.
            cboPulseDC.Items.Clear()
            cboPulseDC.Items.Add("Off")
            cboPulseDC.Items.Add("DC Positive")
            cboPulseDC.Items.Add("DC Negative")
            cboPulseDC.Items.Add("Pulse Positive")
            cboPulseDC.Items.Add("Pulse Negative")
            cboPulseDC.Items.Add("Pulse Bipolar")
            cboPulseDC.Text = "Off"

            ' Picks resistance, frequency and sometimes voltage lists per hardware model. Most
            ' cases load the same ResistanceDigit plus ResistanceString lists and default to 0.2 V
            ' and 200. Model 17 swaps in the HV voltage and resistance lists. Model 2 offers only
            ' the string resistances, a single 200 frequency and 10 V. Any other value leaves all
            ' three lists as they were.
            Select Case ModGlobal.g_HardwareUsed
                Case 6 'LC
                    cboResistance.Items.Clear()
                    cboResistance.Items.AddRange(ResistanceDigit)
                    cboResistance.Items.AddRange(ResistanceString)
                    cboFrequency.Items.Clear()
                    cboFrequency.Items.AddRange(Frequency)
                    ' This SelectedIndex change raises cboResistance_SelectedIndexChanged, which
                    ' is wired with Handles and so is not among the handlers removed above. That
                    ' handler can rebuild cboVoltage's items. Voltage text is set afterwards so
                    ' that the default is what remains.
                    cboResistance.SelectedIndex = 0
                    cboVoltage.Text = "0.2"
                    cboFrequency.Text = "200"
                Case 7 'TS2000
                    cboResistance.Items.Clear()
                    cboResistance.Items.AddRange(ResistanceDigit)
                    cboResistance.Items.AddRange(ResistanceString)
                    cboFrequency.Items.Clear()
                    cboFrequency.Items.AddRange(Frequency)
                    cboResistance.SelectedIndex = 0
                    cboVoltage.Text = "0.2"
                    cboFrequency.Text = "200"
                Case 9 'DCT 2000
                    cboResistance.Items.Clear()
                    cboResistance.Items.AddRange(ResistanceDigit)
                    cboResistance.Items.AddRange(ResistanceString)
                    cboFrequency.Items.Clear()
                    cboFrequency.Items.AddRange(Frequency)
                    cboResistance.SelectedIndex = 0
                    cboVoltage.Text = "0.2"
                    cboFrequency.Text = "200"
                Case 10, 15, 16 ' HT2000, i2000, RS200
                    cboResistance.Items.Clear()
                    cboResistance.Items.AddRange(ResistanceDigit)
                    cboResistance.Items.AddRange(ResistanceString)
                    cboFrequency.Items.Clear()
                    cboFrequency.Items.AddRange(Frequency)
                    cboResistance.SelectedIndex = 0
                    cboVoltage.Text = "0.2"
                    cboFrequency.Text = "200"
                Case 18 'RS200 - 2 for in house, can not delete
                    cboResistance.Items.Clear()
                    cboResistance.Items.AddRange(ResistanceDigit)
                    cboResistance.Items.AddRange(ResistanceString)
                    cboFrequency.Items.Clear()
                    cboFrequency.Items.AddRange(Frequency)
                    cboResistance.SelectedIndex = 0
                    cboVoltage.Text = "0.2"
                    cboFrequency.Text = "200"
                Case 17 'RD1000
                    cboVoltage.Items.Clear()
                    ' Unlike the other fixed-list models, this one also replaces the voltage
                    ' items, so the 0.2 default below must exist in VoltageHV to be selected.
                    cboVoltage.Items.AddRange(VoltageHV)
                    cboResistance.Items.Clear()
                    cboResistance.Items.AddRange(ResistanceDigitHV)
                    cboFrequency.Items.Clear()
                    cboFrequency.Items.AddRange(Frequency)
                    cboResistance.SelectedIndex = 0
                    cboVoltage.Text = "0.2"
                    cboFrequency.Text = "200"
                Case 12 'RT5000
                    cboResistance.Items.Clear()
                    cboResistance.Items.AddRange(ResistanceDigit)
                    cboResistance.Items.AddRange(ResistanceString)
                    cboFrequency.Items.Clear()
                    cboFrequency.Items.AddRange(Frequency)
                    cboResistance.SelectedIndex = 0
                    cboVoltage.Text = "0.2"
                    cboFrequency.Text = "200"
                Case 11 'TK5200a
                    cboResistance.Items.Clear()
                    cboResistance.Items.AddRange(ResistanceDigit)
                    cboResistance.Items.AddRange(ResistanceString)
                    cboFrequency.Items.Clear()
                    cboFrequency.Items.AddRange(Frequency)
                    cboResistance.SelectedIndex = 0
                    cboVoltage.Text = "0.2"
                    cboFrequency.Text = "200"
                Case 2 'Dorrovel
                    cboResistance.Items.Clear()
                    ' No ResistanceDigit entries here, so index 0 is the first string resistance
                    ' and the filter rules in cboResistance_SelectedIndexChanged apply at once.
                    cboResistance.Items.AddRange(ResistanceString)
                    cboFrequency.Items.Clear()
                    cboFrequency.Items.Add("200")
                    cboResistance.SelectedIndex = 0
                    cboVoltage.Text = "10"
                    cboFrequency.Text = "200"
                Case 13, 14
                    ' Models 13 and 14 ask the connected tracker for its ranges as tab-separated
                    ' strings. For example, "1\t2\t5" becomes three items. If any list comes back
                    ' empty, setting SelectedIndex to 0 throws and the Catch reports it. With no
                    ' tracker, the lists are left untouched and the tab is disabled further down.
                    If g_Tracker IsNot Nothing Then
                        cboVoltage.Items.Clear()
                        cboVoltage.Items.AddRange(Split(g_Tracker.GetVoltages, vbTab))
                        cboResistance.Items.Clear()
                        cboResistance.Items.AddRange(Split(g_Tracker.GetResistances, vbTab))
                        cboFrequency.Items.Clear()
                        cboFrequency.Items.AddRange(Split(g_Tracker.GetFrequencies, vbTab))
                        cboVoltage.SelectedIndex = 0
                        cboResistance.SelectedIndex = 0
                        cboFrequency.SelectedIndex = 0
                    End If
            End Select

            ' Channel index 0 is A and index 1 is B. SetOutput depends on this order when it maps
            ' SelectedIndex to a ChannelType.
            cboChannel.Items.Clear()
            cboChannel.Items.Add("A")
            cboChannel.Items.Add("B")
            cboChannel.SelectedIndex = 0

            cboTolerance.Items.Clear()
            ' Tolerance offers the whole numbers 0 through 99 as text. The default that follows
            ' depends on the software type, 7 or 5.
            For i As Integer = 0 To 99
                cboTolerance.Items.Add(ConvertToString(i))
            Next

            Select Case ModGlobal.g_SoftwareType
                Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                    cboTolerance.Text = "7"
                Case Else
                    cboTolerance.Text = "5"
            End Select

            ' Waveform controls are only ever shown here. Nothing in this method hides them again
            ' when the feature is off.
            If Activation.GetPrototypeFeature() = True Then
                lblWaveform.Visible = True
                cbWaveform.Visible = True
            End If


            '''''    Initialize the Filter Check box
            chkFilter.Enabled = False

            picTrackerSignature.BackColor = m_SigBackColor
            picTrackerSignature.ContextMenu = SigContextMenu

            ' Shows or hides the pulse-generator, channel and alternate-tracker controls per
            ' model. For example, 9 hides all of them, 10, 11, 12, 13 and 14 show only channel and
            ' the alternate box, and 6, 7 and 15 to 18 show everything. Model 2 and unlisted
            ' models keep the designer's visibility.
            Select Case ModGlobal.g_HardwareUsed
                Case 6 'LC
                    lblPulseLEvel.Visible = True
                    lblPulseWidth.Visible = True
                    lblPulseDC.Visible = True
                    lblChannel.Visible = True
                    cboPulseDC.Visible = True
                    cboPulseLevel.Visible = True
                    cboPulseWidth.Visible = True
                    cboChannel.Visible = True
                    chkTrackerAlt.Visible = True
                Case 7 'TS2000
                    lblPulseLEvel.Visible = True
                    lblPulseWidth.Visible = True
                    lblPulseDC.Visible = True
                    lblChannel.Visible = True
                    cboPulseDC.Visible = True
                    cboPulseLevel.Visible = True
                    cboPulseWidth.Visible = True
                    cboChannel.Visible = True
                    chkTrackerAlt.Visible = True
                Case 9 'DCT 2000
                    lblPulseLEvel.Visible = False
                    lblPulseWidth.Visible = False
                    lblPulseDC.Visible = False
                    lblChannel.Visible = False
                    cboPulseDC.Visible = False
                    cboPulseLevel.Visible = False
                    cboPulseWidth.Visible = False
                    cboChannel.Visible = False
                    chkTrackerAlt.Visible = False
                Case 10, 11, 13, 14   'HT200, TK5200
                    lblPulseLEvel.Visible = False
                    lblPulseWidth.Visible = False
                    lblPulseDC.Visible = False
                    lblChannel.Visible = True
                    cboPulseDC.Visible = False
                    cboPulseLevel.Visible = False
                    cboPulseWidth.Visible = False
                    cboChannel.Visible = True
                    chkTrackerAlt.Visible = True
                Case 12 'RT5000
                    lblPulseLEvel.Visible = False
                    lblPulseWidth.Visible = False
                    lblPulseDC.Visible = False
                    lblChannel.Visible = True
                    cboPulseDC.Visible = False
                    cboPulseLevel.Visible = False
                    cboPulseWidth.Visible = False
                    cboChannel.Visible = True
                    chkTrackerAlt.Visible = True
                Case 15
                    lblPulseLEvel.Visible = True
                    lblPulseWidth.Visible = True
                    lblPulseDC.Visible = True
                    lblChannel.Visible = True
                    cboPulseDC.Visible = True
                    cboPulseLevel.Visible = True
                    cboPulseWidth.Visible = True
                    cboChannel.Visible = True
                    chkTrackerAlt.Visible = True
                Case 16, 18 ' RS200, RS200x
                    lblPulseLEvel.Visible = True
                    lblPulseWidth.Visible = True
                    lblPulseDC.Visible = True
                    lblChannel.Visible = True
                    cboPulseDC.Visible = True
                    cboPulseLevel.Visible = True
                    cboPulseWidth.Visible = True
                    cboChannel.Visible = True
                    chkTrackerAlt.Visible = True
                Case 17 'RD1000
                    lblPulseLEvel.Visible = True
                    lblPulseWidth.Visible = True
                    lblPulseDC.Visible = True
                    lblChannel.Visible = True
                    cboPulseDC.Visible = True
                    cboPulseLevel.Visible = True
                    cboPulseWidth.Visible = True
                    cboChannel.Visible = True
                    chkTrackerAlt.Visible = True
            End Select

            ' Re-attached only after all defaults are in place, so loading defaults never runs
            ' these handlers. The pairs must stay in step with the RemoveHandler list at the top
            ' of the method, or a handler will be doubled or lost.
            AddHandler cboVoltage.SelectedIndexChanged, AddressOf cboVRF_SelectedIndexChanged
            AddHandler cboResistance.SelectedIndexChanged, AddressOf cboVRF_SelectedIndexChanged
            AddHandler cboFrequency.SelectedIndexChanged, AddressOf cboVRF_SelectedIndexChanged
            AddHandler cboVoltage.LostFocus, AddressOf cboVRF_LostFocus
            AddHandler cboResistance.LostFocus, AddressOf cboVRF_LostFocus
            AddHandler cboFrequency.LostFocus, AddressOf cboVRF_LostFocus
            AddHandler cboVoltage.GotFocus, AddressOf cboVRF_GotFocus
            AddHandler cboResistance.GotFocus, AddressOf cboVRF_GotFocus
            AddHandler cboFrequency.GotFocus, AddressOf cboVRF_GotFocus

            AddHandler cboPulseWidth.SelectedIndexChanged, AddressOf cboPulseGenerator_SelectedIndexChanged
            AddHandler cboPulseLevel.SelectedIndexChanged, AddressOf cboPulseGenerator_SelectedIndexChanged
            AddHandler cboPulseDC.SelectedIndexChanged, AddressOf cboPulseGenerator_SelectedIndexChanged
            AddHandler cboChannel.SelectedIndexChanged, AddressOf cboChannel_SelectedIndexChanged
            AddHandler chkFilter.CheckedChanged, AddressOf chkFilter_CheckedChanged
            AddHandler cboPulseWidth.LostFocus, AddressOf cboPulseGenerator_LostFocus
            AddHandler cboPulseLevel.LostFocus, AddressOf cboPulseGenerator_LostFocus
            AddHandler cboPulseDC.LostFocus, AddressOf cboPulseGenerator_LostFocus
            AddHandler cboChannel.LostFocus, AddressOf cboChannel_LostFocus
            AddHandler chkFilter.LostFocus, AddressOf chkFilter_LostFocus
            AddHandler cboPulseWidth.GotFocus, AddressOf cboPulseGenerator_GotFocus
            AddHandler cboPulseLevel.GotFocus, AddressOf cboPulseGenerator_GotFocus
            AddHandler cboPulseDC.GotFocus, AddressOf cboPulseGenerator_GotFocus
            AddHandler cboChannel.GotFocus, AddressOf cboChannel_GotFocus
            AddHandler chkTrackerAlt.CheckStateChanged, AddressOf chkTrackerAlt_CheckStateChanged
            AddHandler chkTrackerAlt.GotFocus, AddressOf chkTrackerAlt_GotFocus
            AddHandler chkTrackerAlt.LostFocus, AddressOf chkTrackerAlt_LostFocus
            AddHandler chkFilter.GotFocus, AddressOf chkFilter_gotFocus

            AddHandler picTrackerSignature.Paint, AddressOf Signature_Paint

            ' Set after the handlers are back, so any handler on cboSwitchTracker itself still
            ' runs for this change.
            cboSwitchTracker.SelectedIndex = 1

            ' The tab stays usable only when a tracker object exists and the model is one of 6, 7
            ' and 9 to 18. For example, model 2 fills its lists above but still ends up with the
            ' tab disabled, as does any model when g_Tracker is Nothing.
            If g_Tracker Is Nothing Or (g_HardwareUsed <> 6 And g_HardwareUsed <> 7 And _
                                        g_HardwareUsed <> 9 And g_HardwareUsed <> 10 And _
                                        g_HardwareUsed <> 11 And g_HardwareUsed <> 12 And _
                                        g_HardwareUsed <> 15 And g_HardwareUsed <> 13 And _
                                        g_HardwareUsed <> 16 And g_HardwareUsed <> 17 And _
                                        g_HardwareUsed <> 14 And g_HardwareUsed <> 18) Then
                tabTracker.Enabled = False
            Else
                SetTrackerScanner()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every resistance change, including the one InitTracker makes, alongside the
    ''' separately attached cboVRF_SelectedIndexChanged. "Auto" hands off to AutoRangeResistance.
    ''' Any other value rebuilds the voltage list allowed for that resistance.
    ''' </summary>
    Private Sub cboResistance_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboResistance.SelectedIndexChanged
        Try

            ' In the Auto branch, the filter enable state and the voltage list are left exactly as
            ' they were.
            If cboResistance.Text = "Auto" Then 'set to auto
                AutoRangeResistance()
            Else
                'Load voltage combo box with appropriate values
                If cboResistance.Text = "Med1" Or cboResistance.Text = "Med2" Or cboResistance.Text = "High" Then
                    ' Only Med1, Med2 and High allow the filter. Disabling the box does not clear
                    ' Checked, and QuerySignature reads chkFilter.Checked whatever Enabled is.
                    chkFilter.Enabled = True
                Else
                    chkFilter.Enabled = False
                End If

                ' The old voltage index is saved before Clear, because clearing resets
                ' SelectedIndex to -1.
                Dim iVoltageIndex As Integer = cboVoltage.SelectedIndex 'keep the index, store it
                cboVoltage.Items.Clear()
                ' Resistance_Voltages is looked up by the resistance text, and the result is split
                ' on tabs into items. A text with no entry fails in the lookup or conversion and
                ' lands in the Catch.
                cboVoltage.Items.AddRange(Split(ConvertToString(Resistance_Voltages(cboResistance.Text)), vbTab))

                ' Restores the old position when the new list is long enough, otherwise falls back
                ' to the first item. For example, old index 3 with 5 new items keeps 3, while old
                ' index 3 with 2 new items becomes 0. A saved -1 always passes this test and
                ' leaves nothing selected.
                If cboVoltage.Items.Count - 1 >= iVoltageIndex Then
                    cboVoltage.SelectedIndex = iVoltageIndex 'set the index to what it was
                Else
                    cboVoltage.SelectedIndex = 0
                End If

            End If


        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the on-screen voltage, resistance and frequency text to the tracker. Returns False
    ''' without any message when a box is empty, and with a message when there is no tracker or it
    ''' refuses.
    ''' </summary>
    Public Function SetVRF() As Boolean
        Try
            If cboVoltage.Text = "" Or cboResistance.Text = "" Or cboFrequency.Text = "" Then Return False
            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot set voltage, resistance, and frequency on Tracker, Tracker not connected.", MsgBoxStyle.Critical, "Set VRF", True)
                Return False
            End If

            ' g_Tracker.SetVRF signals failure by returning True. Every tracker call in this class
            ' is read the same way: True means the call failed.
            If g_Tracker.SetVRF(cboVoltage.Text, cboResistance.Text, cboFrequency.Text) Then
                DisplayMessage("Cannot set voltage, resistance, and frequency on Tracker.", MsgBoxStyle.Critical, "Set VRF", True)
                Return False
            End If

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Same as SetVRF but takes the values from the row's Voltage, Resistance and Frequency
    ''' columns, converted to text. A row missing one of these columns throws, and the exception is
    ''' reported with False returned. No empty-value check is made here.
    ''' </summary>
    Public Function SetVRF(ByVal dr As DataRow) As Boolean
        Try
            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot set voltage, resistance, and frequency on Tracker, Tracker not connected.", MsgBoxStyle.Critical, "Set VRF", True)
                Return False
            End If

            If g_Tracker.SetVRF(ConvertToString(dr.Item("Voltage")), ConvertToString(dr.Item("Resistance")), ConvertToString(dr.Item("Frequency"))) Then
                DisplayMessage("Cannot set voltage, resistance, and frequency on Tracker.", MsgBoxStyle.Critical, "Set VRF", True)
                Return False
            End If

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Passes caller-supplied text straight to the tracker, with no empty check. This lets callers
    ''' drive the tracker without touching the form's combo boxes.
    ''' </summary>
    Public Function SetVRF(ByVal strVoltage As String, ByVal strResistance As String, ByVal strFrequency As String) As Boolean
        Try
            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot set voltage, resistance, and frequency on Tracker, Tracker not connected.", MsgBoxStyle.Critical, "Set VRF", True)
                Return False
            End If

            If g_Tracker.SetVRF(strVoltage, strResistance, strFrequency) Then
                DisplayMessage("Cannot set voltage, resistance, and frequency on Tracker.", MsgBoxStyle.Critical, "Set VRF", True)
                Return False
            End If

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Sets the tracker output for the channel chosen in cboChannel. Index 0 maps to ChannelA and
    ''' index 1 to ChannelB, and no selection (-1) or any other index outside 0 to 2 falls back to
    ''' ChannelA. Only bShort varies between calls; the remaining arguments are fixed.
    ''' </summary>
    Public Function SetOutput(Optional ByVal bShort As Boolean = False) As Boolean
        Try
            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot set output on Tracker, Tracker not connected.", MsgBoxStyle.Critical, "Set Output", True)
                Return False
            End If

            Dim [CType] As TrackerClass.DorrovelTracker.ChannelType

            Select Case cboChannel.SelectedIndex
                Case 0
                    [CType] = TrackerClass.DorrovelTracker.ChannelType.ChannelA
                Case 1
                    [CType] = TrackerClass.DorrovelTracker.ChannelType.ChannelB
                Case 2

                Case Else
                    [CType] = TrackerClass.DorrovelTracker.ChannelType.ChannelA
            End Select

            If g_Tracker.SetOutput([CType], 1, False, False, bShort, False, True, True) Then
                DisplayMessage("Cannot set output on Tracker.", MsgBoxStyle.Critical, "Set Output", True)
                Return False
            End If
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Channel given as text. "B" selects ChannelB, and every other string, including empty,
    ''' selects ChannelA. The tracker receives the same fixed arguments as the parameterless
    ''' overload.
    ''' </summary>
    Public Function SetOutput(ByVal strChannel As String, Optional ByVal bShort As Boolean = False) As Boolean
        Try
            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot set output on Tracker, Tracker not connected.", MsgBoxStyle.Critical, "Set Output", True)
                Return False
            End If

            Dim [CType] As TrackerClass.DorrovelTracker.ChannelType

            Select Case strChannel
                Case "A"
                    [CType] = TrackerClass.DorrovelTracker.ChannelType.ChannelA
                Case "B"
                    [CType] = TrackerClass.DorrovelTracker.ChannelType.ChannelB
                Case Else
                    [CType] = TrackerClass.DorrovelTracker.ChannelType.ChannelA
            End Select

            If g_Tracker.SetOutput([CType], 1, False, False, bShort, False, True, True) Then
                DisplayMessage("Cannot set output on Tracker.", MsgBoxStyle.Critical, "Set Output", True)
                Return False
            End If

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Sends a fixed set of signature settings, always (0, 1, 0, 0, 0, 0), with nothing taken from
    ''' the form.
    ''' </summary>
    Public Function SetSignatureSettings() As Boolean
        Try
            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot set signature settings on Tracker, Tracker not connected.", MsgBoxStyle.Critical, "Set Signature Settings", True)
                Return False
            End If

            If g_Tracker.SetSignatureSettings(0, 1, 0, 0, 0, 0) Then
                DisplayMessage("Cannot set signature settings on Tracker.", MsgBoxStyle.Critical, "Set Signature Settings", True)
                Return False
            End If

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Builds pulse-generator settings from the three pulse combo boxes. Width text is converted to
    ''' Short and level text to Double, and a text that fails conversion throws and is reported. A
    ''' DC/pulse index outside 0 to 5, including no selection, sends PulseOff.
    ''' </summary>
    Private Function SetPulseGenerator() As Boolean
        Try
            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot set Pulse Generator on Tracker, Tracker not connected.", MsgBoxStyle.Critical, "Set Pulse Generator", True)
                Return False
            End If

            Dim PType As TrackerClass.DorrovelTracker.PulseType

            Select Case cboPulseDC.SelectedIndex
                Case 0
                    PType = TrackerClass.DorrovelTracker.PulseType.PulseOff
                Case 1
                    PType = TrackerClass.DorrovelTracker.PulseType.PulseDCPositive
                Case 2
                    PType = TrackerClass.DorrovelTracker.PulseType.PulseDCNegative
                Case 3
                    PType = TrackerClass.DorrovelTracker.PulseType.PulsePositive
                Case 4
                    PType = TrackerClass.DorrovelTracker.PulseType.PulseNegative
                Case 5
                    PType = TrackerClass.DorrovelTracker.PulseType.PulseBipolar
                Case Else
                    PType = TrackerClass.DorrovelTracker.PulseType.PulseOff
            End Select

            If g_Tracker.SetPulseGenerator(ConvertToShort(cboPulseWidth.Text), StringToDouble(cboPulseLevel.Text), PType) Then
                DisplayMessage("Cannot set Pulse Generator on Tracker.", MsgBoxStyle.Critical, "Set Pulse Generator", True)
                Return False
            End If

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Unlike the other commands, a missing tracker returns False here with no message. Callers can
    ''' therefore call it when no tracker is attached without a dialog popping up.
    ''' </summary>
    Public Function ResetTracker() As Boolean
        Try
            If g_Tracker Is Nothing Then Return False

            If g_Tracker.Reset() Then
                DisplayMessage("Cannot Reset Tracker.", MsgBoxStyle.Critical, "Reset Tracker", True)
                Return False
            End If

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Reads a signature into m_TrackerSigData, passing the filter state from chkFilter.Checked.
    ''' Scan Z-motor power is switched off for the query and switched back on along every exit path:
    ''' tracker failure, success and exception.
    ''' </summary>
    Public Function QuerySignature() As Boolean
        Try
            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot get signature data from Tracker, Tracker not connected.", MsgBoxStyle.Critical, "Query Signature", True)
                Return False
            End If

            g_Dorrovel.DoScanZMotorPower(False) 'SEE - 04 - 09 #C1
            ' On failure, motor power is restored before the message box is shown. The text
            ' includes the tracker's own description of its LastError code.
            If g_Tracker.QuerySignature(m_TrackerSigData, True, True, True, chkFilter.Checked, True) Then
                g_Dorrovel.DoScanZMotorPower(True) 'SEE - 04 - 09 #C1
                DisplayMessage("Cannot get signature data from Tracker. " & g_Tracker.ErrorMessage(g_Tracker.LastError), MsgBoxStyle.Critical, "Query Signature", True)
                Return False
            End If
            g_Dorrovel.DoScanZMotorPower(True) 'SEE - 04 - 09 #C1
            Return True

        Catch ex As Exception
            ' Also reached if the power-off call itself throws, so motor power is forced on even
            ' when the query never ran.
            g_Dorrovel.DoScanZMotorPower(True) 'SEE - 04 - 09 #A1
            DisplayException(ex)
        End Try

        Return False
    End Function

End Class
