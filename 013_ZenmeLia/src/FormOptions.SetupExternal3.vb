Imports ZenmeLia.ModGlobal

Partial Public Class FormOptions
    Inherits Form

#Region "Setup External Devices"

    ''' <summary>
    ''' Adds the third external test instrument to the options dialog when its name is known and one
    ''' of three activation features is on; otherwise it hides that instrument's sequence enable
    ''' checkbox. It reads everything from g_External once: field names, the first entry of each
    ''' selection value list, the three connection captions, port and device choices, and tooltip
    ''' texts. It then writes these into a fixed set of controls. These are four range rows, each
    ''' with two settings, two text fields and two checkboxes, plus sequence, component and pin
    ''' panels with six slots each. The instrument's arrays decide the layout, since an empty name
    ''' or empty first value hides that field. Any exception, such as an array too short for the
    ''' indexes read, stops setup at that point and is passed to DisplayException.
    ''' </summary>
    Private Sub SetupExternal3()

        Try
            ' Without g_External the method returns before touching any control, so
            ' chkSequenceExternal3Enable keeps its designer state here, unlike the two Else
            ' branches at the end, which hide it.
            If g_External Is Nothing Then Exit Sub

            ' The system name list is read at index 2 everywhere in this method, while every
            ' g_External call passes 3. An empty name means no third instrument is set up, and
            ' only the enable checkbox is changed.
            If g_ExternalSystemNames(2) <> "" Then

                ' VB's Or evaluates all three operands even when the first is already True, so all
                ' three Activation checks run every time. Any one of them returning True is enough
                ' to set the instrument up.
                If Activation.GetNIScopeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature() Then

                    ' The four tester lists get the instrument name appended without being cleared
                    ' first, so each call of this method adds one more entry for it.
                    cboTesterR1.Items.Add(g_ExternalSystemNames(2))
                    cboTesterR2.Items.Add(g_ExternalSystemNames(2))
                    cboTesterR3.Items.Add(g_ExternalSystemNames(2))
                    cboTesterR4.Items.Add(g_ExternalSystemNames(2))

                    ' The connection list is filled before its Text is set, so the stored
                    ' connection type returned by GetConnectionType can match one of the
                    ' ProberConnections entries.
                    cboExternal3Connection.Items.AddRange(ProberConnections)
                    cboExternal3Connection.Text = g_External.GetConnectionType(3)

                    ' Names arrive in four groups: range, pin, component and sequence, each with a
                    ' selection, text and boolean list. All twelve arrays are fetched up front and
                    ' only read afterwards, never changed. The range group uses indexes 0 and 1,
                    ' and the other three groups use 0 to 5.
                    Dim expressions() As String, cbTexts() As String, textbooleans() As String, pinexpressions() As String
                    Dim pintexts() As String, pinbooleans() As String, componentexpressions() As String, componenttexts() As String
                    Dim componentbooleans() As String, sequenceexpressions() As String, sequencetexts() As String, sequencebooleans() As String
                    ' These three arrays label the Range1 to Range4 rows, which all share one set
                    ' of names. Each array needs at least two entries, because indexes 0 and 1 are
                    ' read unconditionally below.
                    expressions = g_External.GetSelectionNames(3)
                    cbTexts = g_External.GetTextNames(3)
                    textbooleans = g_External.GetBooleanNames(3)

                    ' Pin, component and sequence name arrays must each hold at least six entries,
                    ' since slots 0 to 5 are read unconditionally further down. A shorter array
                    ' raises an exception that ends setup through the Catch, leaving later
                    ' controls untouched.
                    pinexpressions = g_External.GetPinSelectionNames(3)
                    pintexts = g_External.GetPinTextNames(3)
                    pinbooleans = g_External.GetPinBooleanNames(3)

                    componentexpressions = g_External.GetComponentSelectionNames(3)
                    componenttexts = g_External.GetComponentTextNames(3)
                    componentbooleans = g_External.GetComponentBooleanNames(3)

                    ' Sequence names label the slots on the sequence panel. Its six slots are
                    ' tested against their own value lists, separately from the component and pin
                    ' panels.
                    sequenceexpressions = g_External.GetSequenceSelectionNames(3)
                    sequencetexts = g_External.GetSequenceTextNames(3)
                    sequencebooleans = g_External.GetSequenceBooleanNames(3)

                    ' Each of the five tab controls gets this instrument's page, titled with its
                    ' name. This happens before any field on those pages is shown or hidden, so
                    ' the pages are present even if a later step throws.
                    TabControl1.TabPages.Add(tabExternal3)
                    tabExternal3.Text = g_ExternalSystemNames(2)
                    TabControl2.TabPages.Add(tpExternal3)
                    tpExternal3.Text = g_ExternalSystemNames(2)
                    ' The settings group caption takes the same instrument name as the tabs.
                    lblExternal3Settings.Text = g_ExternalSystemNames(2)

                    ' The sequence, component and pin pages are added to their own tab controls,
                    ' one page each, in that order.
                    TabControl3.TabPages.Add(tpSequenceExternal3)
                    tpSequenceExternal3.Text = g_ExternalSystemNames(2)

                    TabControl4.TabPages.Add(tpComponentExternal3)
                    tpComponentExternal3.Text = g_ExternalSystemNames(2)

                    TabControl5.TabPages.Add(tpPinExternal3)
                    tpPinExternal3.Text = g_ExternalSystemNames(2)

                    ' controls holds three captions in a fixed order: device number, port, then
                    ' address. An empty caption hides both that caption's label and the input
                    ' beside it.
                    Dim controls() As String
                    controls = g_External.GetControlNames(3)

                    ' The caption is written before the test, so a hidden label is also left with
                    ' an empty text.
                    lblDeviceNumberE3.Text = controls(0)
                    If controls(0) = "" Then
                        lblDeviceNumberE3.Visible = False
                        cboExternal3DeviceNumber.Visible = False
                    Else
                        lblDeviceNumberE3.Visible = True
                        cboExternal3DeviceNumber.Visible = True
                    End If

                    ' Example: with controls = {"Device", "", "Address"}, the port label and
                    ' cboExternal3Port are hidden, while the device number and address pairs stay
                    ' visible.
                    lblPortE3.Text = controls(1)
                    If controls(1) = "" Then
                        lblPortE3.Visible = False
                        cboExternal3Port.Visible = False
                    Else
                        lblPortE3.Visible = True
                        cboExternal3Port.Visible = True
                    End If

                    ' The address is typed into a text box instead of chosen from a list, so
                    ' unlike port and device number it has no item list to fill below.
                    lblAddressE3.Text = controls(2)
                    If controls(2) = "" Then
                        lblAddressE3.Visible = False
                        txtExternal3Address.Visible = False
                    Else
                        lblAddressE3.Visible = True
                        txtExternal3Address.Visible = True
                    End If
                    ' Port and device number lists are cleared before AddRange, so they hold only
                    ' this instrument's choices, in the order g_External returns them, even if the
                    ' form filled them earlier.
                    cboExternal3Port.Items.Clear()
                    cboExternal3Port.Items.AddRange(g_External.GetPortTypes(3))

                    cboExternal3DeviceNumber.Items.Clear()
                    cboExternal3DeviceNumber.Items.AddRange(g_External.GetDeviceNumbers(3))

                    ' The sequence enable checkbox is shown only on this branch. Both outer Else
                    ' branches hide it, so it is visible exactly when the instrument is named and
                    ' licensed.
                    chkSequenceExternal3Enable.Text = "Enable " & g_ExternalSystemNames(2)
                    chkSequenceExternal3Enable.Visible = True
                    ' The tolerance tooltips need two entries: index 0 goes to every positive
                    ' tolerance box and index 1 to every negative one, with the same pair used for
                    ' all four ranges.
                    Dim tolerancetooltips() As String
                    tolerancetooltips = g_External.GetToleranceTooltips(3)
                    ' Tolerance boxes are never hidden by this method; only their tooltips depend
                    ' on the instrument.
                    ToolTip.SetToolTip(txtExternal3Range1PosTol, tolerancetooltips(0))
                    ToolTip.SetToolTip(txtExternal3Range1NegTol, tolerancetooltips(1))
                    ToolTip.SetToolTip(txtExternal3Range2PosTol, tolerancetooltips(0))
                    ToolTip.SetToolTip(txtExternal3Range2NegTol, tolerancetooltips(1))
                    ToolTip.SetToolTip(txtExternal3Range3PosTol, tolerancetooltips(0))
                    ToolTip.SetToolTip(txtExternal3Range3NegTol, tolerancetooltips(1))
                    ToolTip.SetToolTip(txtExternal3Range4PosTol, tolerancetooltips(0))
                    ToolTip.SetToolTip(txtExternal3Range4NegTol, tolerancetooltips(1))

                    ' Selection tooltips are shared by slot position. Slot 0 of the range rows,
                    ' the sequence panel, the component panel and the pin panel all show
                    ' selectiontooltips(0). The array therefore needs six entries, for slots 0 to
                    ' 5.
                    Dim selectiontooltips() As String
                    selectiontooltips = g_External.GetSelectionTooltips(3)
                    ' Range rows have only settings 0 and 1, so they use only the first two
                    ' tooltips, repeated across all four ranges.
                    ToolTip.SetToolTip(cbExternal3Range1Setting0, selectiontooltips(0))
                    ToolTip.SetToolTip(cbExternal3Range1Setting1, selectiontooltips(1))
                    ToolTip.SetToolTip(cbExternal3Range2Setting0, selectiontooltips(0))
                    ToolTip.SetToolTip(cbExternal3Range2Setting1, selectiontooltips(1))
                    ToolTip.SetToolTip(cbExternal3Range3Setting0, selectiontooltips(0))
                    ToolTip.SetToolTip(cbExternal3Range3Setting1, selectiontooltips(1))
                    ToolTip.SetToolTip(cbExternal3Range4Setting0, selectiontooltips(0))
                    ToolTip.SetToolTip(cbExternal3Range4Setting1, selectiontooltips(1))
                    ' Sequence settings 0 to 5 take tooltips 0 to 5 one to one.
                    ToolTip.SetToolTip(cboE3Setting0, selectiontooltips(0))
                    ToolTip.SetToolTip(cboE3Setting1, selectiontooltips(1))
                    ToolTip.SetToolTip(cboE3Setting2, selectiontooltips(2))
                    ToolTip.SetToolTip(cboE3Setting3, selectiontooltips(3))
                    ToolTip.SetToolTip(cboE3Setting4, selectiontooltips(4))
                    ToolTip.SetToolTip(cboE3Setting5, selectiontooltips(5))
                    ' Component settings reuse the same six selection tooltips as the sequence
                    ' settings.
                    ToolTip.SetToolTip(cboE3CompSetting0, selectiontooltips(0))
                    ToolTip.SetToolTip(cboE3CompSetting1, selectiontooltips(1))
                    ToolTip.SetToolTip(cboE3CompSetting2, selectiontooltips(2))
                    ToolTip.SetToolTip(cboE3CompSetting3, selectiontooltips(3))
                    ToolTip.SetToolTip(cboE3CompSetting4, selectiontooltips(4))
                    ToolTip.SetToolTip(cboE3CompSetting5, selectiontooltips(5))
                    ' Pin settings reuse the same six selection tooltips again, so one tooltip
                    ' array serves all three panels.
                    ToolTip.SetToolTip(cboE3PinSetting0, selectiontooltips(0))
                    ToolTip.SetToolTip(cboE3PinSetting1, selectiontooltips(1))
                    ToolTip.SetToolTip(cboE3PinSetting2, selectiontooltips(2))
                    ToolTip.SetToolTip(cboE3PinSetting3, selectiontooltips(3))
                    ToolTip.SetToolTip(cboE3PinSetting4, selectiontooltips(4))
                    ToolTip.SetToolTip(cboE3PinSetting5, selectiontooltips(5))

                    ' Text tooltips follow the selection layout: indexes 0 and 1 repeat across the
                    ' four range rows, and 0 to 5 map one to one onto each six-slot panel.
                    Dim texttooltips() As String
                    texttooltips = g_External.GetTextTooltips(3)
                    ToolTip.SetToolTip(txtExternal3Range1Text0, texttooltips(0))
                    ToolTip.SetToolTip(txtExternal3Range1Text1, texttooltips(1))
                    ToolTip.SetToolTip(txtExternal3Range2Text0, texttooltips(0))
                    ToolTip.SetToolTip(txtExternal3Range2Text1, texttooltips(1))
                    ToolTip.SetToolTip(txtExternal3Range3Text0, texttooltips(0))
                    ToolTip.SetToolTip(txtExternal3Range3Text1, texttooltips(1))
                    ToolTip.SetToolTip(txtExternal3Range4Text0, texttooltips(0))
                    ToolTip.SetToolTip(txtExternal3Range4Text1, texttooltips(1))
                    ' The sequence, component and pin text boxes all read texttooltips(0) to (5),
                    ' so the array needs at least six entries.
                    ToolTip.SetToolTip(txtE3Text0, texttooltips(0))
                    ToolTip.SetToolTip(txtE3Text1, texttooltips(1))
                    ToolTip.SetToolTip(txtE3Text2, texttooltips(2))
                    ToolTip.SetToolTip(txtE3Text3, texttooltips(3))
                    ToolTip.SetToolTip(txtE3Text4, texttooltips(4))
                    ToolTip.SetToolTip(txtE3Text5, texttooltips(5))
                    ToolTip.SetToolTip(txtE3CompText0, texttooltips(0))
                    ToolTip.SetToolTip(txtE3CompText1, texttooltips(1))
                    ToolTip.SetToolTip(txtE3CompText2, texttooltips(2))
                    ToolTip.SetToolTip(txtE3CompText3, texttooltips(3))
                    ToolTip.SetToolTip(txtE3CompText4, texttooltips(4))
                    ToolTip.SetToolTip(txtE3CompText5, texttooltips(5))
                    ToolTip.SetToolTip(txtE3PinText0, texttooltips(0))
                    ToolTip.SetToolTip(txtE3PinText1, texttooltips(1))
                    ToolTip.SetToolTip(txtE3PinText2, texttooltips(2))
                    ToolTip.SetToolTip(txtE3PinText3, texttooltips(3))
                    ToolTip.SetToolTip(txtE3PinText4, texttooltips(4))
                    ToolTip.SetToolTip(txtE3PinText5, texttooltips(5))

                    ' Boolean tooltips follow the same layout, with one tooltip per checkbox slot
                    ' shared across the range rows and the three panels.
                    Dim booleantooltips() As String
                    booleantooltips = g_External.GetBooleanTooltips(3)
                    ToolTip.SetToolTip(chkExternal3Range1Boolean0, booleantooltips(0))
                    ToolTip.SetToolTip(chkExternal3Range1Boolean1, booleantooltips(1))
                    ToolTip.SetToolTip(chkExternal3Range2Boolean0, booleantooltips(0))
                    ToolTip.SetToolTip(chkExternal3Range2Boolean1, booleantooltips(1))
                    ToolTip.SetToolTip(chkExternal3Range3Boolean0, booleantooltips(0))
                    ToolTip.SetToolTip(chkExternal3Range3Boolean1, booleantooltips(1))
                    ToolTip.SetToolTip(chkExternal3Range4Boolean0, booleantooltips(0))
                    ToolTip.SetToolTip(chkExternal3Range4Boolean1, booleantooltips(1))
                    ' Tooltips are set even on checkboxes that are hidden further down, so they
                    ' are already in place if the checkbox is shown.
                    ToolTip.SetToolTip(chkE3Boolean0, booleantooltips(0))
                    ToolTip.SetToolTip(chkE3Boolean1, booleantooltips(1))
                    ToolTip.SetToolTip(chkE3Boolean2, booleantooltips(2))
                    ToolTip.SetToolTip(chkE3Boolean3, booleantooltips(3))
                    ToolTip.SetToolTip(chkE3Boolean4, booleantooltips(4))
                    ToolTip.SetToolTip(chkE3Boolean5, booleantooltips(5))
                    ToolTip.SetToolTip(chkE3CompBoolean0, booleantooltips(0))
                    ToolTip.SetToolTip(chkE3CompBoolean1, booleantooltips(1))
                    ToolTip.SetToolTip(chkE3CompBoolean2, booleantooltips(2))
                    ToolTip.SetToolTip(chkE3CompBoolean3, booleantooltips(3))
                    ToolTip.SetToolTip(chkE3CompBoolean4, booleantooltips(4))
                    ToolTip.SetToolTip(chkE3CompBoolean5, booleantooltips(5))
                    ToolTip.SetToolTip(chkE3PinBoolean0, booleantooltips(0))
                    ToolTip.SetToolTip(chkE3PinBoolean1, booleantooltips(1))
                    ToolTip.SetToolTip(chkE3PinBoolean2, booleantooltips(2))
                    ToolTip.SetToolTip(chkE3PinBoolean3, booleantooltips(3))
                    ToolTip.SetToolTip(chkE3PinBoolean4, booleantooltips(4))
                    ToolTip.SetToolTip(chkE3PinBoolean5, booleantooltips(5))

                    ' Here visibility depends on the first entry of the setting's value list, not
                    ' on its name. If GetSelection0Values(3) returns {"", ...}, the setting 0
                    ' combo and label are hidden in all four ranges whatever expressions(0) holds;
                    ' otherwise each label shows expressions(0).
                    If g_External.GetSelection0Values(3)(0) <> "" Then
                        lblExternal3Range1Setting0.Text = expressions(0)
                        cbExternal3Range1Setting0.Visible = True
                        lblExternal3Range1Setting0.Visible = True
                        lblExternal3Range2Setting0.Text = expressions(0)
                        cbExternal3Range2Setting0.Visible = True
                        lblExternal3Range2Setting0.Visible = True
                        lblExternal3Range3Setting0.Text = expressions(0)
                        cbExternal3Range3Setting0.Visible = True
                        lblExternal3Range3Setting0.Visible = True
                        lblExternal3Range4Setting0.Text = expressions(0)
                        cbExternal3Range4Setting0.Visible = True
                        lblExternal3Range4Setting0.Visible = True
                    Else
                        ' All four range rows are hidden together, because they share one name and
                        ' one value list for this setting.
                        cbExternal3Range1Setting0.Visible = False
                        lblExternal3Range1Setting0.Visible = False
                        cbExternal3Range2Setting0.Visible = False
                        lblExternal3Range2Setting0.Visible = False
                        cbExternal3Range3Setting0.Visible = False
                        lblExternal3Range3Setting0.Visible = False
                        cbExternal3Range4Setting0.Visible = False
                        lblExternal3Range4Setting0.Visible = False
                    End If

                    ' Sequence setting 0 follows the same first-value rule with its own value
                    ' list, and its label takes sequenceexpressions(0).
                    If g_External.GetSequenceSelection0Values(3)(0) <> "" Then
                        lblE3Setting0.Text = sequenceexpressions(0)
                        cboE3Setting0.Visible = True
                        lblE3Setting0.Visible = True
                    Else
                        cboE3Setting0.Visible = False
                        lblE3Setting0.Visible = False
                    End If

                    ' For component slot 0 the combo and its label are shown or hidden as a pair,
                    ' based on the first component selection value.
                    If g_External.GetComponentSelection0Values(3)(0) <> "" Then
                        lblE3CompSetting0.Text = componentexpressions(0)
                        cboE3CompSetting0.Visible = True
                        lblE3CompSetting0.Visible = True
                    Else
                        cboE3CompSetting0.Visible = False
                        lblE3CompSetting0.Visible = False
                    End If

                    ' Pin slot 0 is shown or hidden as a pair in the same way, based on the first
                    ' pin selection value.
                    If g_External.GetPinSelection0Values(3)(0) <> "" Then
                        lblE3PinSetting0.Text = pinexpressions(0)
                        cboE3PinSetting0.Visible = True
                        lblE3PinSetting0.Visible = True
                    Else
                        cboE3PinSetting0.Visible = False
                        lblE3PinSetting0.Visible = False
                    End If


                    ' Setting 1 repeats the setting 0 rule with the second value list, so each of
                    ' the two range settings can be hidden on its own.
                    If g_External.GetSelection1Values(3)(0) <> "" Then
                        lblExternal3Range1Setting1.Text = expressions(1)
                        cbExternal3Range1Setting1.Visible = True
                        lblExternal3Range1Setting1.Visible = True
                        lblExternal3Range2Setting1.Text = expressions(1)
                        cbExternal3Range2Setting1.Visible = True
                        lblExternal3Range2Setting1.Visible = True
                        lblExternal3Range3Setting1.Text = expressions(1)
                        cbExternal3Range3Setting1.Visible = True
                        lblExternal3Range3Setting1.Visible = True
                        lblExternal3Range4Setting1.Text = expressions(1)
                        cbExternal3Range4Setting1.Visible = True
                        lblExternal3Range4Setting1.Visible = True
                    Else
                        cbExternal3Range1Setting1.Visible = False
                        lblExternal3Range1Setting1.Visible = False
                        cbExternal3Range2Setting1.Visible = False
                        lblExternal3Range2Setting1.Visible = False
                        cbExternal3Range3Setting1.Visible = False
                        lblExternal3Range3Setting1.Visible = False
                        cbExternal3Range4Setting1.Visible = False
                        lblExternal3Range4Setting1.Visible = False
                    End If

                    ' Sequence slots 1 to 5 each call their own GetSequenceSelectionNValues, so
                    ' gaps are allowed. Slot 3 can be hidden while slots 2 and 4 stay visible.
                    If g_External.GetSequenceSelection1Values(3)(0) <> "" Then
                        lblE3Setting1.Text = sequenceexpressions(1)
                        cboE3Setting1.Visible = True
                        lblE3Setting1.Visible = True
                    Else
                        cboE3Setting1.Visible = False
                        lblE3Setting1.Visible = False
                    End If

                    ' Component slot 1 uses its own value list, independent of the sequence and
                    ' pin panels.
                    If g_External.GetComponentSelection1Values(3)(0) <> "" Then
                        lblE3CompSetting1.Text = componentexpressions(1)
                        cboE3CompSetting1.Visible = True
                        lblE3CompSetting1.Visible = True
                    Else
                        cboE3CompSetting1.Visible = False
                        lblE3CompSetting1.Visible = False
                    End If

                    ' Pin slot 1 is based on the first entry of the pin selection 1 value list.
                    If g_External.GetPinSelection1Values(3)(0) <> "" Then
                        lblE3PinSetting1.Text = pinexpressions(1)
                        cboE3PinSetting1.Visible = True
                        lblE3PinSetting1.Visible = True
                    Else
                        cboE3PinSetting1.Visible = False
                        lblE3PinSetting1.Visible = False
                    End If

                    ' Slots 2 to 5 exist only on the three six-slot panels; the range rows stop at
                    ' setting 1.
                    If g_External.GetSequenceSelection2Values(3)(0) <> "" Then
                        lblE3Setting2.Text = sequenceexpressions(2)
                        cboE3Setting2.Visible = True
                        lblE3Setting2.Visible = True
                    Else
                        cboE3Setting2.Visible = False
                        lblE3Setting2.Visible = False
                    End If

                    If g_External.GetComponentSelection2Values(3)(0) <> "" Then
                        lblE3CompSetting2.Text = componentexpressions(2)
                        cboE3CompSetting2.Visible = True
                        lblE3CompSetting2.Visible = True
                    Else
                        cboE3CompSetting2.Visible = False
                        lblE3CompSetting2.Visible = False
                    End If

                    If g_External.GetPinSelection2Values(3)(0) <> "" Then
                        lblE3PinSetting2.Text = pinexpressions(2)
                        cboE3PinSetting2.Visible = True
                        lblE3PinSetting2.Visible = True
                    Else
                        cboE3PinSetting2.Visible = False
                        lblE3PinSetting2.Visible = False
                    End If

                    ' Slot 3 repeats the pattern for sequence, component and pin, each tested on
                    ' its own value list.
                    If g_External.GetSequenceSelection3Values(3)(0) <> "" Then
                        lblE3Setting3.Text = sequenceexpressions(3)
                        cboE3Setting3.Visible = True
                        lblE3Setting3.Visible = True
                    Else
                        cboE3Setting3.Visible = False
                        lblE3Setting3.Visible = False
                    End If

                    If g_External.GetComponentSelection3Values(3)(0) <> "" Then
                        lblE3CompSetting3.Text = componentexpressions(3)
                        cboE3CompSetting3.Visible = True
                        lblE3CompSetting3.Visible = True
                    Else
                        cboE3CompSetting3.Visible = False
                        lblE3CompSetting3.Visible = False
                    End If

                    If g_External.GetPinSelection3Values(3)(0) <> "" Then
                        lblE3PinSetting3.Text = pinexpressions(3)
                        cboE3PinSetting3.Visible = True
                        lblE3PinSetting3.Visible = True
                    Else
                        cboE3PinSetting3.Visible = False
                        lblE3PinSetting3.Visible = False
                    End If

                    ' Slot 4 repeats the same pattern for the three panels.
                    If g_External.GetSequenceSelection4Values(3)(0) <> "" Then
                        lblE3Setting4.Text = sequenceexpressions(4)
                        cboE3Setting4.Visible = True
                        lblE3Setting4.Visible = True
                    Else
                        cboE3Setting4.Visible = False
                        lblE3Setting4.Visible = False
                    End If

                    If g_External.GetComponentSelection4Values(3)(0) <> "" Then
                        lblE3CompSetting4.Text = componentexpressions(4)
                        cboE3CompSetting4.Visible = True
                        lblE3CompSetting4.Visible = True
                    Else
                        cboE3CompSetting4.Visible = False
                        lblE3CompSetting4.Visible = False
                    End If

                    If g_External.GetPinSelection4Values(3)(0) <> "" Then
                        lblE3PinSetting4.Text = pinexpressions(4)
                        cboE3PinSetting4.Visible = True
                        lblE3PinSetting4.Visible = True
                    Else
                        cboE3PinSetting4.Visible = False
                        lblE3PinSetting4.Visible = False
                    End If

                    ' Slot 5 is the last selection slot. Any names beyond index 5 that g_External
                    ' returns have no control and are ignored.
                    If g_External.GetSequenceSelection5Values(3)(0) <> "" Then
                        lblE3Setting5.Text = sequenceexpressions(5)
                        cboE3Setting5.Visible = True
                        lblE3Setting5.Visible = True
                    Else
                        cboE3Setting5.Visible = False
                        lblE3Setting5.Visible = False
                    End If

                    If g_External.GetComponentSelection5Values(3)(0) <> "" Then
                        lblE3CompSetting5.Text = componentexpressions(5)
                        cboE3CompSetting5.Visible = True
                        lblE3CompSetting5.Visible = True
                    Else
                        cboE3CompSetting5.Visible = False
                        lblE3CompSetting5.Visible = False
                    End If

                    ' The final pin selection slot. After this, every selection control on the
                    ' four tabs has been shown or hidden.
                    If g_External.GetPinSelection5Values(3)(0) <> "" Then
                        lblE3PinSetting5.Text = pinexpressions(5)
                        cboE3PinSetting5.Visible = True
                        lblE3PinSetting5.Visible = True
                    Else
                        cboE3PinSetting5.Visible = False
                        lblE3PinSetting5.Visible = False
                    End If

                    ' Text fields, unlike selections, are tested on the name itself. An empty
                    ' cbTexts(0) hides the label and text box for text 0 in every range row at
                    ' once; a non-empty one labels all four.
                    If cbTexts(0) <> "" Then
                        lblExternal3Range1Text0.Text = cbTexts(0)
                        lblExternal3Range1Text0.Visible = True
                        txtExternal3Range1Text0.Visible = True
                        lblExternal3Range2Text0.Text = cbTexts(0)
                        lblExternal3Range2Text0.Visible = True
                        txtExternal3Range2Text0.Visible = True
                        lblExternal3Range3Text0.Text = cbTexts(0)
                        lblExternal3Range3Text0.Visible = True
                        txtExternal3Range3Text0.Visible = True
                        lblExternal3Range4Text0.Text = cbTexts(0)
                        lblExternal3Range4Text0.Visible = True
                        txtExternal3Range4Text0.Visible = True

                    Else
                        ' As with settings, the four range rows are hidden together.
                        lblExternal3Range1Text0.Visible = False
                        txtExternal3Range1Text0.Visible = False
                        lblExternal3Range2Text0.Visible = False
                        txtExternal3Range2Text0.Visible = False
                        lblExternal3Range3Text0.Visible = False
                        txtExternal3Range3Text0.Visible = False
                        lblExternal3Range4Text0.Visible = False
                        txtExternal3Range4Text0.Visible = False
                    End If

                    ' Sequence text slot 0 uses sequencetexts(0) both as the test and as the label
                    ' caption.
                    If sequencetexts(0) <> "" Then
                        lblE3Text0.Text = sequencetexts(0)
                        lblE3Text0.Visible = True
                        txtE3Text0.Visible = True
                    Else
                        lblE3Text0.Visible = False
                        txtE3Text0.Visible = False
                    End If

                    ' Component text slot 0 is shown or hidden with its label, based on
                    ' componenttexts(0).
                    If componenttexts(0) <> "" Then
                        lblE3CompText0.Text = componenttexts(0)
                        lblE3CompText0.Visible = True
                        txtE3CompText0.Visible = True
                    Else
                        lblE3CompText0.Visible = False
                        txtE3CompText0.Visible = False
                    End If

                    ' Pin text slot 0 is shown or hidden with its label, based on pintexts(0).
                    If pintexts(0) <> "" Then
                        lblE3PinText0.Text = pintexts(0)
                        lblE3PinText0.Visible = True
                        txtE3PinText0.Visible = True
                    Else
                        lblE3PinText0.Visible = False
                        txtE3PinText0.Visible = False
                    End If

                    ' Range text 1 uses the second name, again applied to all four range rows
                    ' together.
                    If cbTexts(1) <> "" Then
                        lblExternal3Range1Text1.Text = cbTexts(1)
                        lblExternal3Range1Text1.Visible = True
                        txtExternal3Range1Text1.Visible = True
                        lblExternal3Range2Text1.Text = cbTexts(1)
                        lblExternal3Range2Text1.Visible = True
                        txtExternal3Range2Text1.Visible = True
                        lblExternal3Range3Text1.Text = cbTexts(1)
                        lblExternal3Range3Text1.Visible = True
                        txtExternal3Range3Text1.Visible = True
                        lblExternal3Range4Text1.Text = cbTexts(1)
                        lblExternal3Range4Text1.Visible = True
                        txtExternal3Range4Text1.Visible = True
                    Else
                        lblExternal3Range1Text1.Visible = False
                        txtExternal3Range1Text1.Visible = False
                        lblExternal3Range2Text1.Visible = False
                        txtExternal3Range2Text1.Visible = False
                        lblExternal3Range3Text1.Visible = False
                        txtExternal3Range3Text1.Visible = False
                        lblExternal3Range4Text1.Visible = False
                        txtExternal3Range4Text1.Visible = False
                    End If

                    ' Text slots 1 to 5 of the sequence, component and pin panels repeat the name
                    ' test on their own index, in slot order, so each panel can show a different
                    ' set of fields.
                    If sequencetexts(1) <> "" Then
                        lblE3Text1.Text = sequencetexts(1)
                        lblE3Text1.Visible = True
                        txtE3Text1.Visible = True
                    Else
                        lblE3Text1.Visible = False
                        txtE3Text1.Visible = False
                    End If

                    If componenttexts(1) <> "" Then
                        lblE3CompText1.Text = componenttexts(1)
                        lblE3CompText1.Visible = True
                        txtE3CompText1.Visible = True
                    Else
                        lblE3CompText1.Visible = False
                        txtE3CompText1.Visible = False
                    End If

                    If pintexts(1) <> "" Then
                        lblE3PinText1.Text = pintexts(1)
                        lblE3PinText1.Visible = True
                        txtE3PinText1.Visible = True
                    Else
                        lblE3PinText1.Visible = False
                        txtE3PinText1.Visible = False
                    End If

                    ' Text slot 2 for the three panels.
                    If sequencetexts(2) <> "" Then
                        lblE3Text2.Text = sequencetexts(2)
                        lblE3Text2.Visible = True
                        txtE3Text2.Visible = True
                    Else
                        lblE3Text2.Visible = False
                        txtE3Text2.Visible = False
                    End If

                    If componenttexts(2) <> "" Then
                        lblE3CompText2.Text = componenttexts(2)
                        lblE3CompText2.Visible = True
                        txtE3CompText2.Visible = True
                    Else
                        lblE3CompText2.Visible = False
                        txtE3CompText2.Visible = False
                    End If

                    If pintexts(2) <> "" Then
                        lblE3PinText2.Text = pintexts(2)
                        lblE3PinText2.Visible = True
                        txtE3PinText2.Visible = True
                    Else
                        lblE3PinText2.Visible = False
                        txtE3PinText2.Visible = False
                    End If

                    ' Text slot 3 for the three panels.
                    If sequencetexts(3) <> "" Then
                        lblE3Text3.Text = sequencetexts(3)
                        lblE3Text3.Visible = True
                        txtE3Text3.Visible = True
                    Else
                        lblE3Text3.Visible = False
                        txtE3Text3.Visible = False
                    End If

                    If componenttexts(3) <> "" Then
                        lblE3CompText3.Text = componenttexts(3)
                        lblE3CompText3.Visible = True
                        txtE3CompText3.Visible = True
                    Else
                        lblE3CompText3.Visible = False
                        txtE3CompText3.Visible = False
                    End If

                    If pintexts(3) <> "" Then
                        lblE3PinText3.Text = pintexts(3)
                        lblE3PinText3.Visible = True
                        txtE3PinText3.Visible = True
                    Else
                        lblE3PinText3.Visible = False
                        txtE3PinText3.Visible = False
                    End If

                    ' Text slot 4 for the three panels.
                    If sequencetexts(4) <> "" Then
                        lblE3Text4.Text = sequencetexts(4)
                        lblE3Text4.Visible = True
                        txtE3Text4.Visible = True
                    Else
                        lblE3Text4.Visible = False
                        txtE3Text4.Visible = False
                    End If

                    If componenttexts(4) <> "" Then
                        lblE3CompText4.Text = componenttexts(4)
                        lblE3CompText4.Visible = True
                        txtE3CompText4.Visible = True
                    Else
                        lblE3CompText4.Visible = False
                        txtE3CompText4.Visible = False
                    End If

                    If pintexts(4) <> "" Then
                        lblE3PinText4.Text = pintexts(4)
                        lblE3PinText4.Visible = True
                        txtE3PinText4.Visible = True
                    Else
                        lblE3PinText4.Visible = False
                        txtE3PinText4.Visible = False
                    End If

                    ' Text slot 5 is the last; text names past index 5 have no control.
                    If sequencetexts(5) <> "" Then
                        lblE3Text5.Text = sequencetexts(5)
                        lblE3Text5.Visible = True
                        txtE3Text5.Visible = True
                    Else
                        lblE3Text5.Visible = False
                        txtE3Text5.Visible = False
                    End If

                    If componenttexts(5) <> "" Then
                        lblE3CompText5.Text = componenttexts(5)
                        lblE3CompText5.Visible = True
                        txtE3CompText5.Visible = True
                    Else
                        lblE3CompText5.Visible = False
                        txtE3CompText5.Visible = False
                    End If

                    If pintexts(5) <> "" Then
                        lblE3PinText5.Text = pintexts(5)
                        lblE3PinText5.Visible = True
                        txtE3PinText5.Visible = True
                    Else
                        lblE3PinText5.Visible = False
                        txtE3PinText5.Visible = False
                    End If

                    ' Checkboxes carry their own caption, so there is no separate label to set. An
                    ' empty textbooleans(0) hides boolean 0 in all four range rows.
                    If textbooleans(0) <> "" Then
                        chkExternal3Range1Boolean0.Text = textbooleans(0)
                        chkExternal3Range1Boolean0.Visible = True
                        chkExternal3Range2Boolean0.Text = textbooleans(0)
                        chkExternal3Range2Boolean0.Visible = True
                        chkExternal3Range3Boolean0.Text = textbooleans(0)
                        chkExternal3Range3Boolean0.Visible = True
                        chkExternal3Range4Boolean0.Text = textbooleans(0)
                        chkExternal3Range4Boolean0.Visible = True
                    Else
                        chkExternal3Range1Boolean0.Visible = False
                        chkExternal3Range2Boolean0.Visible = False
                        chkExternal3Range3Boolean0.Visible = False
                        chkExternal3Range4Boolean0.Visible = False
                    End If

                    ' Sequence checkbox 0 takes sequencebooleans(0) as its caption, or is hidden
                    ' when that is empty.
                    If sequencebooleans(0) <> "" Then
                        chkE3Boolean0.Text = sequencebooleans(0)
                        chkE3Boolean0.Visible = True
                    Else
                        chkE3Boolean0.Visible = False
                    End If

                    ' Component checkbox 0 follows the same name test with componentbooleans(0).
                    If componentbooleans(0) <> "" Then
                        chkE3CompBoolean0.Text = componentbooleans(0)
                        chkE3CompBoolean0.Visible = True
                    Else
                        chkE3CompBoolean0.Visible = False
                    End If

                    ' Pin checkbox 0 follows the same name test with pinbooleans(0).
                    If pinbooleans(0) <> "" Then
                        chkE3PinBoolean0.Text = pinbooleans(0)
                        chkE3PinBoolean0.Visible = True
                    Else
                        chkE3PinBoolean0.Visible = False
                    End If

                    ' Range boolean 1 applies the second name to all four range rows, the last
                    ' field in each row.
                    If textbooleans(1) <> "" Then
                        chkExternal3Range1Boolean1.Text = textbooleans(1)
                        chkExternal3Range1Boolean1.Visible = True
                        chkExternal3Range2Boolean1.Text = textbooleans(1)
                        chkExternal3Range2Boolean1.Visible = True
                        chkExternal3Range3Boolean1.Text = textbooleans(1)
                        chkExternal3Range3Boolean1.Visible = True
                        chkExternal3Range4Boolean1.Text = textbooleans(1)
                        chkExternal3Range4Boolean1.Visible = True
                    Else
                        chkExternal3Range1Boolean1.Visible = False
                        chkExternal3Range2Boolean1.Visible = False
                        chkExternal3Range3Boolean1.Visible = False
                        chkExternal3Range4Boolean1.Visible = False
                    End If

                    ' Boolean slots 1 to 5 of the three panels each test their own name, so
                    ' visible checkboxes can leave gaps.
                    If sequencebooleans(1) <> "" Then
                        chkE3Boolean1.Text = sequencebooleans(1)
                        chkE3Boolean1.Visible = True
                    Else
                        chkE3Boolean1.Visible = False
                    End If

                    If componentbooleans(1) <> "" Then
                        chkE3CompBoolean1.Text = componentbooleans(1)
                        chkE3CompBoolean1.Visible = True
                    Else
                        chkE3CompBoolean1.Visible = False
                    End If

                    If pinbooleans(1) <> "" Then
                        chkE3PinBoolean1.Text = pinbooleans(1)
                        chkE3PinBoolean1.Visible = True
                    Else
                        chkE3PinBoolean1.Visible = False
                    End If
                    ' Boolean slots 2 to 5 exist only on the sequence, component and pin panels,
                    ' not in the range rows.
                    If sequencebooleans(2) <> "" Then
                        chkE3Boolean2.Text = sequencebooleans(2)
                        chkE3Boolean2.Visible = True
                    Else
                        chkE3Boolean2.Visible = False
                    End If

                    If componentbooleans(2) <> "" Then
                        chkE3CompBoolean2.Text = componentbooleans(2)
                        chkE3CompBoolean2.Visible = True
                    Else
                        chkE3CompBoolean2.Visible = False
                    End If

                    If pinbooleans(2) <> "" Then
                        chkE3PinBoolean2.Text = pinbooleans(2)
                        chkE3PinBoolean2.Visible = True
                    Else
                        chkE3PinBoolean2.Visible = False
                    End If
                    ' Boolean slot 3 for the three panels.
                    If sequencebooleans(3) <> "" Then
                        chkE3Boolean3.Text = sequencebooleans(3)
                        chkE3Boolean3.Visible = True
                    Else
                        chkE3Boolean3.Visible = False
                    End If

                    If componentbooleans(3) <> "" Then
                        chkE3CompBoolean3.Text = componentbooleans(3)
                        chkE3CompBoolean3.Visible = True
                    Else
                        chkE3CompBoolean3.Visible = False
                    End If

                    If pinbooleans(3) <> "" Then
                        chkE3PinBoolean3.Text = pinbooleans(3)
                        chkE3PinBoolean3.Visible = True
                    Else
                        chkE3PinBoolean3.Visible = False
                    End If
                    ' Boolean slot 4 for the three panels.
                    If sequencebooleans(4) <> "" Then
                        chkE3Boolean4.Text = sequencebooleans(4)
                        chkE3Boolean4.Visible = True
                    Else
                        chkE3Boolean4.Visible = False
                    End If

                    If componentbooleans(4) <> "" Then
                        chkE3CompBoolean4.Text = componentbooleans(4)
                        chkE3CompBoolean4.Visible = True
                    Else
                        chkE3CompBoolean4.Visible = False
                    End If

                    If pinbooleans(4) <> "" Then
                        chkE3PinBoolean4.Text = pinbooleans(4)
                        chkE3PinBoolean4.Visible = True
                    Else
                        chkE3PinBoolean4.Visible = False
                    End If
                    ' Boolean slot 5 is the last; checkbox names past index 5 are ignored.
                    If sequencebooleans(5) <> "" Then
                        chkE3Boolean5.Text = sequencebooleans(5)
                        chkE3Boolean5.Visible = True
                    Else
                        chkE3Boolean5.Visible = False
                    End If

                    If componentbooleans(5) <> "" Then
                        chkE3CompBoolean5.Text = componentbooleans(5)
                        chkE3CompBoolean5.Visible = True
                    Else
                        chkE3CompBoolean5.Visible = False
                    End If

                    ' The last pin checkbox and the last field this method sets up.
                    If pinbooleans(5) <> "" Then
                        chkE3PinBoolean5.Text = pinbooleans(5)
                        chkE3PinBoolean5.Visible = True
                    Else
                        chkE3PinBoolean5.Visible = False
                    End If
                Else
                    ' The instrument is named but none of the three features is on. No tabs or
                    ' fields are added and the enable checkbox is hidden, although the tester
                    ' lists above are left unchanged, since that code is also inside the feature
                    ' check.
                    chkSequenceExternal3Enable.Visible = False
                End If

            Else
                ' No name at index 2: as with an unlicensed instrument, nothing is added and only
                ' the enable checkbox is hidden.
                chkSequenceExternal3Enable.Visible = False
            End If

        Catch ex As Exception

            ' Any exception lands here after the controls reached so far have already been
            ' changed, for example an index past the end of a returned array. Nothing is rolled
            ' back, so the dialog can be left partly set up, with tabs added but some fields
            ' unlabelled.
            DisplayException(ex)

        End Try

    End Sub

#End Region

End Class
