Partial Public Class FormOptions
    Inherits System.Windows.Forms.Form

#Region "General Setup"
#Region "Setup Methods"

    ''' <summary>
    ''' Builds the fourth external instrument's part of the options dialog from what g_External
    ''' reports for instrument 4, but only when g_External exists, slot 3 of g_ExternalSystemNames
    ''' holds a name and at least one activation feature is present. On that path the name is added
    ''' to the four tester combo boxes, five tab pages titled with the name are attached to
    ''' TabControl1 through TabControl5, and the connection, port and device-number lists are
    ''' filled. Tooltips are set next, then each label and input pair for ranges, sequences,
    ''' components and pins is either shown with its caption or hidden when the caption or first
    ''' value is blank. Any exception stops the setup part-way and goes to DisplayException, so
    ''' controls changed before the failing line keep their new state.
    ''' </summary>
    Private Sub SetupExternal4()
        ' Every array below is read at fixed positions without a length check. An array from
        ' g_External with fewer entries than a position read raises IndexOutOfRangeException, and
        ' the Catch at the end handles it, so the dialog is left only partly set up.
        Try
            ' With no g_External object nothing in the dialog is changed, not even the visibility
            ' of chkSequenceExternal4Enable. The two Else branches further down only cover the
            ' cases where the object exists.
            If Not g_External Is Nothing Then
                ' The names array is read at index 3, while every g_External getter below is
                ' passed 4, and the name read here titles the tabs whose contents come from those
                ' getters. A change to one number therefore needs the matching change to the
                ' other. A blank name takes the outer Else branch and hides the sequence enable
                ' box.
                If g_ExternalSystemNames(3) <> "" Then
                    ' VB's Or evaluates every call in the condition without short-circuiting, and
                    ' any single True result is enough to enter this branch. When all of them are
                    ' False, the Else branch near the end hides the sequence enable box, and no
                    ' tab or list entry is added for this instrument.
                    If Activation.GetPrototypeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature() Then
                        ' The tester lists are not cleared here, so each run of this method adds
                        ' the name once more. This is the same single-call rule that the
                        ' connection list below depends on.
                        cboTesterR1.Items.Add(g_ExternalSystemNames(3))
                        cboTesterR2.Items.Add(g_ExternalSystemNames(3))
                        cboTesterR3.Items.Add(g_ExternalSystemNames(3))
                        cboTesterR4.Items.Add(g_ExternalSystemNames(3))
                        ' Unlike the port and device-number lists further down, this list is not
                        ' cleared before AddRange. A second call would therefore append every
                        ' ProberConnections entry again, which is why this line must run once.
                        cboExternal4Connection.Items.AddRange(ProberConnections) 'This must only be called once
                        ' The list is filled on the line above before Text is set, so a connection
                        ' type equal to one of the ProberConnections entries selects that entry in
                        ' the combo.
                        cboExternal4Connection.Text = g_External.GetConnectionType(4)
                        ' s, t and b hold the captions of the per-range selection, text and yes/no
                        ' fields. Only positions 0 and 1 of them are ever read, because each range
                        ' has two fields of each kind.
                        Dim s As String() = g_External.GetSelectionNames(4)
                        Dim t As String() = g_External.GetTextNames(4)
                        Dim b As String() = g_External.GetBooleanNames(4)
                        ' Each of the nine pin, component and sequence arrays fetched here is read
                        ' at positions 0 to 5, one position per numbered control, so each must
                        ' hold at least six entries. Entries beyond position 5 are never read.
                        Dim pin_selections As String() = g_External.GetPinSelectionNames(4)
                        Dim pin_texts As String() = g_External.GetPinTextNames(4)
                        Dim pin_booleans As String() = g_External.GetPinBooleanNames(4)
                        Dim comp_selections As String() = g_External.GetComponentSelectionNames(4)
                        Dim comp_texts As String() = g_External.GetComponentTextNames(4)
                        Dim comp_booleans As String() = g_External.GetComponentBooleanNames(4)
                        Dim seq_selections As String() = g_External.GetSequenceSelectionNames(4)
                        Dim seq_texts As String() = g_External.GetSequenceTextNames(4)
                        Dim seq_booleans As String() = g_External.GetSequenceBooleanNames(4)
                        ' Each tab page is added to its tab control on this path alone, and its
                        ' title is set right after, from the same name used in the tester lists.
                        ' TabControl1 gets the main instrument tab, and TabControl3, 4 and 5 get
                        ' the sequence, component and pin tabs.
                        TabControl1.TabPages.Add(tabExternal4)
                        tabExternal4.Text = g_ExternalSystemNames(3)
                        TabControl2.TabPages.Add(tpExternal4)
                        tpExternal4.Text = g_ExternalSystemNames(3)
                        lblExternal4Settings.Text = g_ExternalSystemNames(3)
                        TabControl3.TabPages.Add(tpSequenceExternal4)
                        tpSequenceExternal4.Text = g_ExternalSystemNames(3)
                        TabControl4.TabPages.Add(tpComponentExternal4)
                        tpComponentExternal4.Text = g_ExternalSystemNames(3)
                        TabControl5.TabPages.Add(tpPinExternal4)
                        tpPinExternal4.Text = g_ExternalSystemNames(3)
                        ' control_names gives the captions of the device-number, port and address
                        ' fields at positions 0, 1 and 2, so it must hold at least three entries.
                        Dim control_names As String() = g_External.GetControlNames(4)
                        lblDeviceNumberE4.Text = control_names(0)
                        lblPortE4.Text = control_names(1)
                        lblAddressE4.Text = control_names(2)
                        lblDeviceNumberE4.Text = control_names(0)
                        ' A blank caption hides the label together with its input. For example,
                        ' control_names {"", "Port", "Address"} hides the device-number label and
                        ' combo, while the port and address rows stay visible with those captions.
                        If control_names(0) = "" Then
                            lblDeviceNumberE4.Visible = False
                            cboExternal4DeviceNumber.Visible = False
                        Else
                            lblDeviceNumberE4.Visible = True
                            cboExternal4DeviceNumber.Visible = True
                        End If
                        lblPortE4.Text = control_names(1)
                        ' The port row follows the same rule with control_names(1): a blank
                        ' caption hides both lblPortE4 and cboExternal4Port.
                        If control_names(1) = "" Then
                            lblPortE4.Visible = False
                            cboExternal4Port.Visible = False
                        Else
                            lblPortE4.Visible = True
                            cboExternal4Port.Visible = True
                        End If
                        lblAddressE4.Text = control_names(2)
                        ' The address is a free-text box rather than a combo, but its row is shown
                        ' or hidden by control_names(2) in the same way.
                        If control_names(2) = "" Then
                            lblAddressE4.Visible = False
                            txtExternal4Address.Visible = False
                        Else
                            lblAddressE4.Visible = True
                            txtExternal4Address.Visible = True
                        End If

                        ' Clearing before AddRange means the port list holds just what
                        ' GetPortTypes(4) returns, even if this method runs again. The combo is
                        ' filled even when its row was hidden above.
                        cboExternal4Port.Items.Clear()
                        cboExternal4Port.Items.AddRange(g_External.GetPortTypes(4))

                        ' The device-number list is likewise replaced rather than appended to, and
                        ' it is filled even when its row is hidden.
                        cboExternal4DeviceNumber.Items.Clear()
                        cboExternal4DeviceNumber.Items.AddRange(g_External.GetDeviceNumbers(4))

                        ' For an instrument named "Prober" the box reads "Enable Prober". This
                        ' line is the only place that makes the box visible; both outer Else
                        ' branches hide it instead.
                        chkSequenceExternal4Enable.Text = "Enable " & g_ExternalSystemNames(3)
                        chkSequenceExternal4Enable.Visible = True
                        ' Tolerance tooltips are read at positions 0 and 1 only, so this array
                        ' needs at least two entries.
                        Dim tol_tooltips As String() = g_External.GetToleranceTooltips(4)
                        ' Position 0 goes to the positive-tolerance box and position 1 to the
                        ' negative-tolerance box. The same pair is repeated for ranges 2, 3 and 4
                        ' below, so all four ranges show identical tolerance hints.
                        ToolTip.SetToolTip(txtExternal4Range1PosTol, tol_tooltips(0))
                        ToolTip.SetToolTip(txtExternal4Range1NegTol, tol_tooltips(1))
                        ToolTip.SetToolTip(txtExternal4Range2PosTol, tol_tooltips(0))
                        ToolTip.SetToolTip(txtExternal4Range2NegTol, tol_tooltips(1))
                        ToolTip.SetToolTip(txtExternal4Range3PosTol, tol_tooltips(0))
                        ToolTip.SetToolTip(txtExternal4Range3NegTol, tol_tooltips(1))
                        ToolTip.SetToolTip(txtExternal4Range4PosTol, tol_tooltips(0))
                        ToolTip.SetToolTip(txtExternal4Range4NegTol, tol_tooltips(1))

                        ' One selection tooltip list serves every selection control of the
                        ' instrument. Positions 0 and 1 go to the two selection combos of each of
                        ' the four ranges, and positions 0 to 5 go to the six sequence combos, so
                        ' the array needs at least six entries.
                        Dim selection_tooltips As String() = g_External.GetSelectionTooltips(4)
                        ToolTip.SetToolTip(cbExternal4Range1Setting0, selection_tooltips(0))
                        ToolTip.SetToolTip(cbExternal4Range1Setting1, selection_tooltips(1))
                        ToolTip.SetToolTip(cbExternal4Range2Setting0, selection_tooltips(0))
                        ToolTip.SetToolTip(cbExternal4Range2Setting1, selection_tooltips(1))
                        ToolTip.SetToolTip(cbExternal4Range3Setting0, selection_tooltips(0))
                        ToolTip.SetToolTip(cbExternal4Range3Setting1, selection_tooltips(1))
                        ToolTip.SetToolTip(cbExternal4Range4Setting0, selection_tooltips(0))
                        ToolTip.SetToolTip(cbExternal4Range4Setting1, selection_tooltips(1))
                        ToolTip.SetToolTip(cboE4Setting0, selection_tooltips(0))
                        ToolTip.SetToolTip(cboE4Setting1, selection_tooltips(1))
                        ToolTip.SetToolTip(cboE4Setting2, selection_tooltips(2))
                        ToolTip.SetToolTip(cboE4Setting3, selection_tooltips(3))
                        ToolTip.SetToolTip(cboE4Setting4, selection_tooltips(4))
                        ToolTip.SetToolTip(cboE4Setting5, selection_tooltips(5))

                        ' The component combos receive the same six selection tooltips as the
                        ' sequence combos. No component-specific tooltip list is fetched, so
                        ' position n carries one text across every tab.
                        ToolTip.SetToolTip(cboE4CompSetting0, selection_tooltips(0))
                        ToolTip.SetToolTip(cboE4CompSetting1, selection_tooltips(1))
                        ToolTip.SetToolTip(cboE4CompSetting2, selection_tooltips(2))
                        ToolTip.SetToolTip(cboE4CompSetting3, selection_tooltips(3))
                        ToolTip.SetToolTip(cboE4CompSetting4, selection_tooltips(4))
                        ToolTip.SetToolTip(cboE4CompSetting5, selection_tooltips(5))

                        ' The pin combos reuse those six selection tooltips as well. For example,
                        ' selection_tooltips(1) ends up on seven combos: the four range Setting1
                        ' combos plus cboE4Setting1, cboE4CompSetting1 and cboE4PinSetting1.
                        ToolTip.SetToolTip(cboE4PinSetting0, selection_tooltips(0))
                        ToolTip.SetToolTip(cboE4PinSetting1, selection_tooltips(1))
                        ToolTip.SetToolTip(cboE4PinSetting2, selection_tooltips(2))
                        ToolTip.SetToolTip(cboE4PinSetting3, selection_tooltips(3))
                        ToolTip.SetToolTip(cboE4PinSetting4, selection_tooltips(4))
                        ToolTip.SetToolTip(cboE4PinSetting5, selection_tooltips(5))

                        ' Text tooltips follow the selection pattern. Positions 0 and 1 serve the
                        ' two text boxes of each range, and positions 0 to 5 serve the sequence,
                        ' component and pin text boxes, so at least six entries are needed.
                        Dim text_tooltips As String() = g_External.GetTextTooltips(4)
                        ToolTip.SetToolTip(txtExternal4Range1Text0, text_tooltips(0))
                        ToolTip.SetToolTip(txtExternal4Range1Text1, text_tooltips(1))
                        ToolTip.SetToolTip(txtExternal4Range2Text0, text_tooltips(0))
                        ToolTip.SetToolTip(txtExternal4Range2Text1, text_tooltips(1))
                        ToolTip.SetToolTip(txtExternal4Range3Text0, text_tooltips(0))
                        ToolTip.SetToolTip(txtExternal4Range3Text1, text_tooltips(1))
                        ToolTip.SetToolTip(txtExternal4Range4Text0, text_tooltips(0))
                        ToolTip.SetToolTip(txtExternal4Range4Text1, text_tooltips(1))
                        ' Positions 2 to 5 are used only by the sequence, component and pin text
                        ' boxes, since ranges have two text fields. These are the positions that
                        ' force the six-entry minimum.
                        ToolTip.SetToolTip(txtE4Text0, text_tooltips(0))
                        ToolTip.SetToolTip(txtE4Text1, text_tooltips(1))
                        ToolTip.SetToolTip(txtE4Text2, text_tooltips(2))
                        ToolTip.SetToolTip(txtE4Text3, text_tooltips(3))
                        ToolTip.SetToolTip(txtE4Text4, text_tooltips(4))
                        ToolTip.SetToolTip(txtE4Text5, text_tooltips(5))

                        ' Component text boxes reuse the sequence text tooltips. For example,
                        ' text_tooltips(1) appears on seven boxes: the four range Text1 boxes,
                        ' txtE4Text1, txtE4CompText1 and txtE4PinText1.
                        ToolTip.SetToolTip(txtE4CompText0, text_tooltips(0))
                        ToolTip.SetToolTip(txtE4CompText1, text_tooltips(1))
                        ToolTip.SetToolTip(txtE4CompText2, text_tooltips(2))
                        ToolTip.SetToolTip(txtE4CompText3, text_tooltips(3))
                        ToolTip.SetToolTip(txtE4CompText4, text_tooltips(4))
                        ToolTip.SetToolTip(txtE4CompText5, text_tooltips(5))

                        ' The pin text boxes are the last users of text_tooltips. Changing one
                        ' entry in GetTextTooltips(4) changes the hint on every tab where that
                        ' position appears.
                        ToolTip.SetToolTip(txtE4PinText0, text_tooltips(0))
                        ToolTip.SetToolTip(txtE4PinText1, text_tooltips(1))
                        ToolTip.SetToolTip(txtE4PinText2, text_tooltips(2))
                        ToolTip.SetToolTip(txtE4PinText3, text_tooltips(3))
                        ToolTip.SetToolTip(txtE4PinText4, text_tooltips(4))
                        ToolTip.SetToolTip(txtE4PinText5, text_tooltips(5))

                        ' Yes/no tooltips follow the same sharing. Positions 0 and 1 go to both
                        ' check boxes of each range, and positions 0 to 5 go to the sequence,
                        ' component and pin check boxes, so at least six entries are needed.
                        Dim boolean_tooltips As String() = g_External.GetBooleanTooltips(4)
                        ToolTip.SetToolTip(chkExternal4Range1Boolean0, boolean_tooltips(0))
                        ToolTip.SetToolTip(chkExternal4Range1Boolean1, boolean_tooltips(1))
                        ToolTip.SetToolTip(chkExternal4Range2Boolean0, boolean_tooltips(0))
                        ToolTip.SetToolTip(chkExternal4Range2Boolean1, boolean_tooltips(1))
                        ToolTip.SetToolTip(chkExternal4Range3Boolean0, boolean_tooltips(0))
                        ToolTip.SetToolTip(chkExternal4Range3Boolean1, boolean_tooltips(1))
                        ToolTip.SetToolTip(chkExternal4Range4Boolean0, boolean_tooltips(0))
                        ToolTip.SetToolTip(chkExternal4Range4Boolean1, boolean_tooltips(1))
                        ' For example, boolean_tooltips(4) lands on three boxes, chkE4Boolean4,
                        ' chkE4CompBoolean4 and chkE4PinBoolean4, because ranges have no fifth
                        ' yes/no field.
                        ToolTip.SetToolTip(chkE4Boolean0, boolean_tooltips(0))
                        ToolTip.SetToolTip(chkE4Boolean1, boolean_tooltips(1))
                        ToolTip.SetToolTip(chkE4Boolean2, boolean_tooltips(2))
                        ToolTip.SetToolTip(chkE4Boolean3, boolean_tooltips(3))
                        ToolTip.SetToolTip(chkE4Boolean4, boolean_tooltips(4))
                        ToolTip.SetToolTip(chkE4Boolean5, boolean_tooltips(5))

                        ToolTip.SetToolTip(chkE4CompBoolean0, boolean_tooltips(0))
                        ToolTip.SetToolTip(chkE4CompBoolean1, boolean_tooltips(1))
                        ToolTip.SetToolTip(chkE4CompBoolean2, boolean_tooltips(2))
                        ToolTip.SetToolTip(chkE4CompBoolean3, boolean_tooltips(3))
                        ToolTip.SetToolTip(chkE4CompBoolean4, boolean_tooltips(4))
                        ToolTip.SetToolTip(chkE4CompBoolean5, boolean_tooltips(5))

                        ToolTip.SetToolTip(chkE4PinBoolean0, boolean_tooltips(0))
                        ToolTip.SetToolTip(chkE4PinBoolean1, boolean_tooltips(1))
                        ToolTip.SetToolTip(chkE4PinBoolean2, boolean_tooltips(2))
                        ToolTip.SetToolTip(chkE4PinBoolean3, boolean_tooltips(3))
                        ToolTip.SetToolTip(chkE4PinBoolean4, boolean_tooltips(4))
                        ToolTip.SetToolTip(chkE4PinBoolean5, boolean_tooltips(5))
                        ' The per-range Setting0 rows are switched by the first entry of
                        ' GetSelection0Values(4), not by the caption s(0). Values {"", "A"} hide
                        ' all four rows even when s(0) holds a caption, while a non-blank first
                        ' value shows them with whatever s(0) holds, blank or not.
                        If g_External.GetSelection0Values(4)(0) <> "" Then
                            lblExternal4Range1Setting0.Text = s(0)
                            cbExternal4Range1Setting0.Visible = True
                            lblExternal4Range1Setting0.Visible = True
                            lblExternal4Range2Setting0.Text = s(0)
                            cbExternal4Range2Setting0.Visible = True
                            lblExternal4Range2Setting0.Visible = True
                            lblExternal4Range3Setting0.Text = s(0)
                            cbExternal4Range3Setting0.Visible = True
                            lblExternal4Range3Setting0.Visible = True
                            lblExternal4Range4Setting0.Text = s(0)
                            cbExternal4Range4Setting0.Visible = True
                            lblExternal4Range4Setting0.Visible = True
                        Else
                            ' In the hidden case the labels' Text is left unchanged and only
                            ' Visible is cleared, so earlier captions remain on the hidden
                            ' controls.
                            cbExternal4Range1Setting0.Visible = False
                            lblExternal4Range1Setting0.Visible = False
                            cbExternal4Range2Setting0.Visible = False
                            lblExternal4Range2Setting0.Visible = False
                            cbExternal4Range3Setting0.Visible = False
                            lblExternal4Range3Setting0.Visible = False
                            cbExternal4Range4Setting0.Visible = False
                            lblExternal4Range4Setting0.Visible = False
                        End If

                        If g_External.GetSequenceSelection0Values(4)(0) <> "" Then
                            lblE4Setting0.Text = seq_selections(0)
                            cboE4Setting0.Visible = True
                            lblE4Setting0.Visible = True
                        Else
                            cboE4Setting0.Visible = False
                            lblE4Setting0.Visible = False
                        End If

                        If g_External.GetComponentSelection0Values(4)(0) <> "" Then
                            lblE4CompSetting0.Text = comp_selections(0)
                            cboE4CompSetting0.Visible = True
                            lblE4CompSetting0.Visible = True
                        Else
                            cboE4CompSetting0.Visible = False
                            lblE4CompSetting0.Visible = False
                        End If

                        If g_External.GetPinSelection0Values(4)(0) <> "" Then
                            lblE4PinSetting0.Text = pin_selections(0)
                            cboE4PinSetting0.Visible = True
                            lblE4PinSetting0.Visible = True
                        Else
                            cboE4PinSetting0.Visible = False
                            lblE4PinSetting0.Visible = False
                        End If

                        ' The Setting1 rows follow the same rule: the first entry of
                        ' GetSelection1Values(4) decides visibility for all four ranges, and s(1)
                        ' supplies only the caption.
                        If g_External.GetSelection1Values(4)(0) <> "" Then
                            lblExternal4Range1Setting1.Text = s(1)
                            cbExternal4Range1Setting1.Visible = True
                            lblExternal4Range1Setting1.Visible = True
                            lblExternal4Range2Setting1.Text = s(1)
                            cbExternal4Range2Setting1.Visible = True
                            lblExternal4Range2Setting1.Visible = True
                            lblExternal4Range3Setting1.Text = s(1)
                            cbExternal4Range3Setting1.Visible = True
                            lblExternal4Range3Setting1.Visible = True
                            lblExternal4Range4Setting1.Text = s(1)
                            cbExternal4Range4Setting1.Visible = True
                            lblExternal4Range4Setting1.Visible = True
                        Else
                            cbExternal4Range1Setting1.Visible = False
                            lblExternal4Range1Setting1.Visible = False
                            cbExternal4Range2Setting1.Visible = False
                            lblExternal4Range2Setting1.Visible = False
                            cbExternal4Range3Setting1.Visible = False
                            lblExternal4Range3Setting1.Visible = False
                            cbExternal4Range4Setting1.Visible = False
                            lblExternal4Range4Setting1.Visible = False
                        End If

                        If g_External.GetSequenceSelection1Values(4)(0) <> "" Then
                            lblE4Setting1.Text = seq_selections(1)
                            cboE4Setting1.Visible = True
                            lblE4Setting1.Visible = True
                        Else
                            cboE4Setting1.Visible = False
                            lblE4Setting1.Visible = False
                        End If

                        If g_External.GetComponentSelection1Values(4)(0) <> "" Then
                            lblE4CompSetting1.Text = comp_selections(1)
                            cboE4CompSetting1.Visible = True
                            lblE4CompSetting1.Visible = True
                        Else
                            cboE4CompSetting1.Visible = False
                            lblE4CompSetting1.Visible = False
                        End If

                        If g_External.GetPinSelection1Values(4)(0) <> "" Then
                            lblE4PinSetting1.Text = pin_selections(1)
                            cboE4PinSetting1.Visible = True
                            lblE4PinSetting1.Visible = True
                        Else
                            cboE4PinSetting1.Visible = False
                            lblE4PinSetting1.Visible = False
                        End If

                        If g_External.GetSequenceSelection2Values(4)(0) <> "" Then
                            lblE4Setting2.Text = seq_selections(2)
                            cboE4Setting2.Visible = True
                            lblE4Setting2.Visible = True
                        Else
                            cboE4Setting2.Visible = False
                            lblE4Setting2.Visible = False
                        End If

                        If g_External.GetComponentSelection2Values(4)(0) <> "" Then
                            lblE4CompSetting2.Text = comp_selections(2)
                            cboE4CompSetting2.Visible = True
                            lblE4CompSetting2.Visible = True
                        Else
                            cboE4CompSetting2.Visible = False
                            lblE4CompSetting2.Visible = False
                        End If

                        If g_External.GetPinSelection2Values(4)(0) <> "" Then
                            lblE4PinSetting2.Text = pin_selections(2)
                            cboE4PinSetting2.Visible = True
                            lblE4PinSetting2.Visible = True
                        Else
                            cboE4PinSetting2.Visible = False
                            lblE4PinSetting2.Visible = False
                        End If

                        If g_External.GetSequenceSelection3Values(4)(0) <> "" Then
                            lblE4Setting3.Text = seq_selections(3)
                            cboE4Setting3.Visible = True
                            lblE4Setting3.Visible = True
                        Else
                            cboE4Setting3.Visible = False
                            lblE4Setting3.Visible = False
                        End If

                        If g_External.GetComponentSelection3Values(4)(0) <> "" Then
                            lblE4CompSetting3.Text = comp_selections(3)
                            cboE4CompSetting3.Visible = True
                            lblE4CompSetting3.Visible = True
                        Else
                            cboE4CompSetting3.Visible = False
                            lblE4CompSetting3.Visible = False
                        End If

                        If g_External.GetPinSelection3Values(4)(0) <> "" Then
                            lblE4PinSetting3.Text = pin_selections(3)
                            cboE4PinSetting3.Visible = True
                            lblE4PinSetting3.Visible = True
                        Else
                            cboE4PinSetting3.Visible = False
                            lblE4PinSetting3.Visible = False
                        End If

                        If g_External.GetSequenceSelection4Values(4)(0) <> "" Then
                            lblE4Setting4.Text = seq_selections(4)
                            cboE4Setting4.Visible = True
                            lblE4Setting4.Visible = True
                        Else
                            cboE4Setting4.Visible = False
                            lblE4Setting4.Visible = False
                        End If

                        If g_External.GetComponentSelection4Values(4)(0) <> "" Then
                            lblE4CompSetting4.Text = comp_selections(4)
                            cboE4CompSetting4.Visible = True
                            lblE4CompSetting4.Visible = True
                        Else
                            cboE4CompSetting4.Visible = False
                            lblE4CompSetting4.Visible = False
                        End If

                        If g_External.GetPinSelection4Values(4)(0) <> "" Then
                            lblE4PinSetting4.Text = pin_selections(4)
                            cboE4PinSetting4.Visible = True
                            lblE4PinSetting4.Visible = True
                        Else
                            cboE4PinSetting4.Visible = False
                            lblE4PinSetting4.Visible = False
                        End If

                        If g_External.GetSequenceSelection5Values(4)(0) <> "" Then
                            lblE4Setting5.Text = seq_selections(5)
                            cboE4Setting5.Visible = True
                            lblE4Setting5.Visible = True
                        Else
                            cboE4Setting5.Visible = False
                            lblE4Setting5.Visible = False
                        End If

                        If g_External.GetComponentSelection5Values(4)(0) <> "" Then
                            lblE4CompSetting5.Text = comp_selections(5)
                            cboE4CompSetting5.Visible = True
                            lblE4CompSetting5.Visible = True
                        Else
                            cboE4CompSetting5.Visible = False
                            lblE4CompSetting5.Visible = False
                        End If

                        If g_External.GetPinSelection5Values(4)(0) <> "" Then
                            lblE4PinSetting5.Text = pin_selections(5)
                            cboE4PinSetting5.Visible = True
                            lblE4PinSetting5.Visible = True
                        Else
                            cboE4PinSetting5.Visible = False
                            lblE4PinSetting5.Visible = False
                        End If

                        ' Text fields use the caption itself as the switch. A non-blank t(0)
                        ' labels and shows the label and text box of all four ranges, while a
                        ' blank one hides all eight controls and leaves their texts as they were.
                        If t(0) <> "" Then
                            lblExternal4Range1Text0.Text = t(0)
                            lblExternal4Range1Text0.Visible = True
                            txtExternal4Range1Text0.Visible = True
                            lblExternal4Range2Text0.Text = t(0)
                            lblExternal4Range2Text0.Visible = True
                            txtExternal4Range2Text0.Visible = True
                            lblExternal4Range3Text0.Text = t(0)
                            lblExternal4Range3Text0.Visible = True
                            txtExternal4Range3Text0.Visible = True
                            lblExternal4Range4Text0.Text = t(0)
                            lblExternal4Range4Text0.Visible = True
                            txtExternal4Range4Text0.Visible = True
                        Else
                            lblExternal4Range1Text0.Visible = False
                            txtExternal4Range1Text0.Visible = False
                            lblExternal4Range2Text0.Visible = False
                            txtExternal4Range2Text0.Visible = False
                            lblExternal4Range3Text0.Visible = False
                            txtExternal4Range3Text0.Visible = False
                            lblExternal4Range4Text0.Visible = False
                            txtExternal4Range4Text0.Visible = False
                        End If

                        ' Sequence, component and pin text fields each switch on their own
                        ' caption, so one position can be visible on one tab and hidden on
                        ' another. For example, seq_texts(0) = "Lot" with comp_texts(0) = "" shows
                        ' txtE4Text0 but hides txtE4CompText0 and its label.
                        If seq_texts(0) <> "" Then
                            lblE4Text0.Text = seq_texts(0)
                            lblE4Text0.Visible = True
                            txtE4Text0.Visible = True
                        Else
                            lblE4Text0.Visible = False
                            txtE4Text0.Visible = False
                        End If

                        ' comp_texts(0) controls only the component tab's first text row. It is
                        ' independent of t(0) and seq_texts(0).
                        If comp_texts(0) <> "" Then
                            lblE4CompText0.Text = comp_texts(0)
                            lblE4CompText0.Visible = True
                            txtE4CompText0.Visible = True
                        Else
                            lblE4CompText0.Visible = False
                            txtE4CompText0.Visible = False
                        End If

                        ' pin_texts(0) likewise switches only the pin tab's first text row, both
                        ' label and box together.
                        If pin_texts(0) <> "" Then
                            lblE4PinText0.Text = pin_texts(0)
                            lblE4PinText0.Visible = True
                            txtE4PinText0.Visible = True
                        Else
                            lblE4PinText0.Visible = False
                            txtE4PinText0.Visible = False
                        End If

                        ' Position 1 repeats the per-range rule with t(1): it is the second and
                        ' last text field each range has, so it shows or hides eight controls at
                        ' once.
                        If t(1) <> "" Then
                            lblExternal4Range1Text1.Text = t(1)
                            lblExternal4Range1Text1.Visible = True
                            txtExternal4Range1Text1.Visible = True
                            lblExternal4Range2Text1.Text = t(1)
                            lblExternal4Range2Text1.Visible = True
                            txtExternal4Range2Text1.Visible = True
                            lblExternal4Range3Text1.Text = t(1)
                            lblExternal4Range3Text1.Visible = True
                            txtExternal4Range3Text1.Visible = True
                            lblExternal4Range4Text1.Text = t(1)
                            lblExternal4Range4Text1.Visible = True
                            txtExternal4Range4Text1.Visible = True
                        Else
                            lblExternal4Range1Text1.Visible = False
                            txtExternal4Range1Text1.Visible = False
                            lblExternal4Range2Text1.Visible = False
                            txtExternal4Range2Text1.Visible = False
                            lblExternal4Range3Text1.Visible = False
                            txtExternal4Range3Text1.Visible = False
                            lblExternal4Range4Text1.Visible = False
                            txtExternal4Range4Text1.Visible = False
                        End If

                        If seq_texts(1) <> "" Then
                            lblE4Text1.Text = seq_texts(1)
                            lblE4Text1.Visible = True
                            txtE4Text1.Visible = True
                        Else
                            lblE4Text1.Visible = False
                            txtE4Text1.Visible = False
                        End If

                        If comp_texts(1) <> "" Then
                            lblE4CompText1.Text = comp_texts(1)
                            lblE4CompText1.Visible = True
                            txtE4CompText1.Visible = True
                        Else
                            lblE4CompText1.Visible = False
                            txtE4CompText1.Visible = False
                        End If

                        If pin_texts(1) <> "" Then
                            lblE4PinText1.Text = pin_texts(1)
                            lblE4PinText1.Visible = True
                            txtE4PinText1.Visible = True
                        Else
                            lblE4PinText1.Visible = False
                            txtE4PinText1.Visible = False
                        End If

                        ' From position 2 onward there is no per-range text field, so each block
                        ' toggles just the one label and text box on the sequence, component or
                        ' pin tab.
                        If seq_texts(2) <> "" Then
                            lblE4Text2.Text = seq_texts(2)
                            lblE4Text2.Visible = True
                            txtE4Text2.Visible = True
                        Else
                            lblE4Text2.Visible = False
                            txtE4Text2.Visible = False
                        End If

                        If comp_texts(2) <> "" Then
                            lblE4CompText2.Text = comp_texts(2)
                            lblE4CompText2.Visible = True
                            txtE4CompText2.Visible = True
                        Else
                            lblE4CompText2.Visible = False
                            txtE4CompText2.Visible = False
                        End If

                        If pin_texts(2) <> "" Then
                            lblE4PinText2.Text = pin_texts(2)
                            lblE4PinText2.Visible = True
                            txtE4PinText2.Visible = True
                        Else
                            lblE4PinText2.Visible = False
                            txtE4PinText2.Visible = False
                        End If

                        If seq_texts(3) <> "" Then
                            lblE4Text3.Text = seq_texts(3)
                            lblE4Text3.Visible = True
                            txtE4Text3.Visible = True
                        Else
                            lblE4Text3.Visible = False
                            txtE4Text3.Visible = False
                        End If

                        If comp_texts(3) <> "" Then
                            lblE4CompText3.Text = comp_texts(3)
                            lblE4CompText3.Visible = True
                            txtE4CompText3.Visible = True
                        Else
                            lblE4CompText3.Visible = False
                            txtE4CompText3.Visible = False
                        End If

                        If pin_texts(3) <> "" Then
                            lblE4PinText3.Text = pin_texts(3)
                            lblE4PinText3.Visible = True
                            txtE4PinText3.Visible = True
                        Else
                            lblE4PinText3.Visible = False
                            txtE4PinText3.Visible = False
                        End If

                        ' Position 4 follows the same three-way pattern. Each tab's row depends
                        ' only on its own array's entry at that position.
                        If seq_texts(4) <> "" Then
                            lblE4Text4.Text = seq_texts(4)
                            lblE4Text4.Visible = True
                            txtE4Text4.Visible = True
                        Else
                            lblE4Text4.Visible = False
                            txtE4Text4.Visible = False
                        End If

                        If comp_texts(4) <> "" Then
                            lblE4CompText4.Text = comp_texts(4)
                            lblE4CompText4.Visible = True
                            txtE4CompText4.Visible = True
                        Else
                            lblE4CompText4.Visible = False
                            txtE4CompText4.Visible = False
                        End If

                        If pin_texts(4) <> "" Then
                            lblE4PinText4.Text = pin_texts(4)
                            lblE4PinText4.Visible = True
                            txtE4PinText4.Visible = True
                        Else
                            lblE4PinText4.Visible = False
                            txtE4PinText4.Visible = False
                        End If

                        ' Position 5 is the last text row read. Any further entries in seq_texts,
                        ' comp_texts or pin_texts have no control to show them.
                        If seq_texts(5) <> "" Then
                            lblE4Text5.Text = seq_texts(5)
                            lblE4Text5.Visible = True
                            txtE4Text5.Visible = True
                        Else
                            lblE4Text5.Visible = False
                            txtE4Text5.Visible = False
                        End If

                        If comp_texts(5) <> "" Then
                            lblE4CompText5.Text = comp_texts(5)
                            lblE4CompText5.Visible = True
                            txtE4CompText5.Visible = True
                        Else
                            lblE4CompText5.Visible = False
                            txtE4CompText5.Visible = False
                        End If

                        If pin_texts(5) <> "" Then
                            lblE4PinText5.Text = pin_texts(5)
                            lblE4PinText5.Visible = True
                            txtE4PinText5.Visible = True
                        Else
                            lblE4PinText5.Visible = False
                            txtE4PinText5.Visible = False
                        End If

                        ' Yes/no options have no separate label; the caption becomes the check
                        ' box's own Text. A blank b(0) hides the Boolean0 box of all four ranges
                        ' and leaves their Text unchanged.
                        If b(0) <> "" Then
                            chkExternal4Range1Boolean0.Text = b(0)
                            chkExternal4Range1Boolean0.Visible = True
                            chkExternal4Range2Boolean0.Text = b(0)
                            chkExternal4Range2Boolean0.Visible = True
                            chkExternal4Range3Boolean0.Text = b(0)
                            chkExternal4Range3Boolean0.Visible = True
                            chkExternal4Range4Boolean0.Text = b(0)
                            chkExternal4Range4Boolean0.Visible = True
                        Else
                            chkExternal4Range1Boolean0.Visible = False
                            chkExternal4Range2Boolean0.Visible = False
                            chkExternal4Range3Boolean0.Visible = False
                            chkExternal4Range4Boolean0.Visible = False
                        End If

                        ' chkE4Boolean0 switches on seq_booleans(0) alone, independent of b(0). A
                        ' yes/no option can therefore appear on the range tabs and be missing from
                        ' the sequence tab, or the reverse.
                        If seq_booleans(0) <> "" Then
                            chkE4Boolean0.Text = seq_booleans(0)
                            chkE4Boolean0.Visible = True
                        Else
                            chkE4Boolean0.Visible = False
                        End If

                        ' The component tab's first check box depends only on comp_booleans(0). A
                        ' blank entry hides it while leaving its previous caption in place.
                        If comp_booleans(0) <> "" Then
                            chkE4CompBoolean0.Text = comp_booleans(0)
                            chkE4CompBoolean0.Visible = True
                        Else
                            chkE4CompBoolean0.Visible = False
                        End If

                        ' The pin tab's first check box depends only on pin_booleans(0), following
                        ' the same show-with-caption or hide rule.
                        If pin_booleans(0) <> "" Then
                            chkE4PinBoolean0.Text = pin_booleans(0)
                            chkE4PinBoolean0.Visible = True
                        Else
                            chkE4PinBoolean0.Visible = False
                        End If

                        ' Position 1 is the last yes/no field the ranges have. b(1) shows or hides
                        ' the Boolean1 box on all four ranges together.
                        If b(1) <> "" Then
                            chkExternal4Range1Boolean1.Text = b(1)
                            chkExternal4Range1Boolean1.Visible = True
                            chkExternal4Range2Boolean1.Text = b(1)
                            chkExternal4Range2Boolean1.Visible = True
                            chkExternal4Range3Boolean1.Text = b(1)
                            chkExternal4Range3Boolean1.Visible = True
                            chkExternal4Range4Boolean1.Text = b(1)
                            chkExternal4Range4Boolean1.Visible = True
                        Else
                            chkExternal4Range1Boolean1.Visible = False
                            chkExternal4Range2Boolean1.Visible = False
                            chkExternal4Range3Boolean1.Visible = False
                            chkExternal4Range4Boolean1.Visible = False
                        End If

                        If seq_booleans(1) <> "" Then
                            chkE4Boolean1.Text = seq_booleans(1)
                            chkE4Boolean1.Visible = True
                        Else
                            chkE4Boolean1.Visible = False
                        End If

                        If comp_booleans(1) <> "" Then
                            chkE4CompBoolean1.Text = comp_booleans(1)
                            chkE4CompBoolean1.Visible = True
                        Else
                            chkE4CompBoolean1.Visible = False
                        End If

                        If pin_booleans(1) <> "" Then
                            chkE4PinBoolean1.Text = pin_booleans(1)
                            chkE4PinBoolean1.Visible = True
                        Else
                            chkE4PinBoolean1.Visible = False
                        End If

                        ' As with text fields, from position 2 only the sequence, component and
                        ' pin check boxes exist, so each block toggles a single box.
                        If seq_booleans(2) <> "" Then
                            chkE4Boolean2.Text = seq_booleans(2)
                            chkE4Boolean2.Visible = True
                        Else
                            chkE4Boolean2.Visible = False
                        End If

                        If comp_booleans(2) <> "" Then
                            chkE4CompBoolean2.Text = comp_booleans(2)
                            chkE4CompBoolean2.Visible = True
                        Else
                            chkE4CompBoolean2.Visible = False
                        End If

                        If pin_booleans(2) <> "" Then
                            chkE4PinBoolean2.Text = pin_booleans(2)
                            chkE4PinBoolean2.Visible = True
                        Else
                            chkE4PinBoolean2.Visible = False
                        End If

                        If seq_booleans(3) <> "" Then
                            chkE4Boolean3.Text = seq_booleans(3)
                            chkE4Boolean3.Visible = True
                        Else
                            chkE4Boolean3.Visible = False
                        End If

                        If comp_booleans(3) <> "" Then
                            chkE4CompBoolean3.Text = comp_booleans(3)
                            chkE4CompBoolean3.Visible = True
                        Else
                            chkE4CompBoolean3.Visible = False
                        End If

                        If pin_booleans(3) <> "" Then
                            chkE4PinBoolean3.Text = pin_booleans(3)
                            chkE4PinBoolean3.Visible = True
                        Else
                            chkE4PinBoolean3.Visible = False
                        End If

                        If seq_booleans(4) <> "" Then
                            chkE4Boolean4.Text = seq_booleans(4)
                            chkE4Boolean4.Visible = True
                        Else
                            chkE4Boolean4.Visible = False
                        End If

                        If comp_booleans(4) <> "" Then
                            chkE4CompBoolean4.Text = comp_booleans(4)
                            chkE4CompBoolean4.Visible = True
                        Else
                            chkE4CompBoolean4.Visible = False
                        End If

                        If pin_booleans(4) <> "" Then
                            chkE4PinBoolean4.Text = pin_booleans(4)
                            chkE4PinBoolean4.Visible = True
                        Else
                            chkE4PinBoolean4.Visible = False
                        End If

                        ' Position 5 is the last check box position read from seq_booleans,
                        ' comp_booleans and pin_booleans.
                        If seq_booleans(5) <> "" Then
                            chkE4Boolean5.Text = seq_booleans(5)
                            chkE4Boolean5.Visible = True
                        Else
                            chkE4Boolean5.Visible = False
                        End If

                        If comp_booleans(5) <> "" Then
                            chkE4CompBoolean5.Text = comp_booleans(5)
                            chkE4CompBoolean5.Visible = True
                        Else
                            chkE4CompBoolean5.Visible = False
                        End If

                        ' This is the final block on the licensed path. After it nothing touches
                        ' chkSequenceExternal4Enable again, so it stays visible as set earlier.
                        If pin_booleans(5) <> "" Then
                            chkE4PinBoolean5.Text = pin_booleans(5)
                            chkE4PinBoolean5.Visible = True
                        Else
                            chkE4PinBoolean5.Visible = False
                        End If


                    Else
                        ' Reached when a name exists but none of the activation features is
                        ' present. Only the enable box is hidden; the name is not added to the
                        ' tester lists and no tab is attached.
                        chkSequenceExternal4Enable.Visible = False
                    End If
                Else
                    ' Reached when slot 3 of the names array is blank. The result is the same as a
                    ' missing licence: the enable box is hidden and nothing else changes.
                    chkSequenceExternal4Enable.Visible = False
                End If
            End If

        Catch ex As Exception
            ' Any exception from a g_External call, an array index or a control update ends here.
            ' The method then returns normally after DisplayException, so the caller cannot tell
            ' that setup stopped part-way.
            DisplayException(ex)
        End Try
    End Sub

#End Region

#End Region

End Class
