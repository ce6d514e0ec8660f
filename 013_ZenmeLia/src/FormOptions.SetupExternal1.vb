Imports ExternalDLL
Imports ZenmeLia.ModGlobal

Partial Public Class FormOptions
    Inherits Form

    ''' <summary>
    ''' Configures the options dialog for the first external system: it stops early when no external
    ''' object exists, when the first system name is empty, or when no matching activation feature
    ''' is present. Otherwise it adds the system as a tester choice and as a page in each of five
    ''' tab controls, fills the connection, port and device lists, and sets tooltips. It then shows
    ''' or hides each selection, text and boolean field from what g_External reports. Every
    ''' g_External query passes 1, while the display name always comes from element 0 of
    ''' g_ExternalSystemNames.
    ''' </summary>
    Private Sub SetupExternal1()
        ' Any exception from a g_External call, or from indexing a returned array, jumps straight
        ' to the handler. Work done before the failure is not undone, so tabs and items added up
        ' to that point stay on the form, and the controls after it keep whatever state they had
        ' before this call.
        Try
            ' When no external object is loaded, the whole body is skipped. That includes the
            ' visibility of chkSequenceExternal1Enable, so it keeps whatever state it already had.
            If g_External Is Nothing = False Then
                ' An empty first system name means there is nothing to configure. The enable
                ' checkbox is hidden and the method returns before any tab page, list item or
                ' tooltip is added.
                If g_ExternalSystemNames(0) = "" Then
                    chkSequenceExternal1Enable.Visible = False
                    Return
                End If
                ' VB evaluates And before Or, so the test passes when any of these hold: the NFSA
                ' feature, the AccessRF feature, the prototype feature, or the workstation SDK
                ' feature together with a name that differs from both compared strings. Or and And
                ' here do not short-circuit, so all four Activation calls run every time. Example:
                ' with only the SDK feature active and the name "N9938A", the SDK group is false
                ' and the other three are false, so the empty Then branch is skipped and the Else
                ' hides the checkbox.
                If Activation.GetNFSAFeature() Or Activation.GetAccessRFFeature() Or Activation.GetWorkstationSDKFeature() And g_ExternalSystemNames(0) <> "NFSA" And g_ExternalSystemNames(0) <> "N9938A" Or Activation.GetPrototypeFeature() Then
                Else
                    chkSequenceExternal1Enable.Visible = False
                    Return
                End If
                ' The name is appended to all four tester combo boxes without clearing them first.
                ' Each call that gets this far adds one more copy of the entry to every list.
                cboTesterR1.Items.Add(g_ExternalSystemNames(0))
                cboTesterR2.Items.Add(g_ExternalSystemNames(0))
                cboTesterR3.Items.Add(g_ExternalSystemNames(0))
                cboTesterR4.Items.Add(g_ExternalSystemNames(0))

                ' The connection items are loaded before the current connection type is written to
                ' Text, so that text can match an entry already in the list.
                cboExternal1Connection.Items.AddRange(ProberConnections)
                cboExternal1Connection.Text = g_External.GetConnectionType(1)

                ' Each of these twelve arrays holds the field names for one group, either range,
                ' pin, component or sequence, and one kind of field: selection, text or boolean.
                ' Later steps show a field only when its name, or for selections its first value,
                ' is non-empty. The range arrays are read at indexes 0 and 1, and the pin,
                ' component and sequence arrays at indexes 0 through 5. A shorter array throws,
                ' and the handler at the end catches it.
                Dim eSelT As String() = g_External.GetSelectionNames(1)
                Dim eTxtT As String() = g_External.GetTextNames(1)
                Dim eBoolT As String() = g_External.GetBooleanNames(1)
                Dim ePinSelT As String() = g_External.GetPinSelectionNames(1)
                Dim ePinTxtT As String() = g_External.GetPinTextNames(1)
                Dim ePinBoolT As String() = g_External.GetPinBooleanNames(1)
                Dim eCompSelT As String() = g_External.GetComponentSelectionNames(1)
                Dim eCompTxtT As String() = g_External.GetComponentTextNames(1)
                Dim eCompBoolT As String() = g_External.GetComponentBooleanNames(1)
                Dim eSeqSelT As String() = g_External.GetSequenceSelectionNames(1)
                Dim eSeqTxtT As String() = g_External.GetSequenceTextNames(1)
                Dim eSeqBoolT As String() = g_External.GetSequenceBooleanNames(1)

                ' Each tab page is added to its tab control and then titled with the system name.
                ' The result is that the same name labels the range, settings, sequence, component
                ' and pin pages. The settings label gets the same name.
                TabControl1.TabPages.Add(tabExternal1)
                tabExternal1.Text = g_ExternalSystemNames(0)
                TabControl2.TabPages.Add(tpExternal1)
                tpExternal1.Text = g_ExternalSystemNames(0)
                lblExternal1Settings.Text = g_ExternalSystemNames(0)
                TabControl3.TabPages.Add(tpSequenceExternal1)
                tpSequenceExternal1.Text = g_ExternalSystemNames(0)
                TabControl4.TabPages.Add(tpComponentExternal1)
                tpComponentExternal1.Text = g_ExternalSystemNames(0)
                TabControl5.TabPages.Add(tpPinExternal1)
                tpPinExternal1.Text = g_ExternalSystemNames(0)

                ' The control-name array must have at least three elements. Index 0 names the
                ' device-number field, index 1 the port field and index 2 the address field, and
                ' an empty name at an index hides that label and its input.
                Dim eContNameT As String() = g_External.GetControlNames(1)
                ' The label text is assigned even when it is empty. In that case the following
                ' check hides the label, so the empty text is never shown.
                lblDeviceNumberE1.Text = eContNameT(0)
                If eContNameT(0) = "" Then
                    lblDeviceNumberE1.Visible = False
                    cboExternal1DeviceNumber.Visible = False
                Else
                    lblDeviceNumberE1.Visible = True
                    cboExternal1DeviceNumber.Visible = True
                End If
                ' This follows the same rule as the device number: a non-empty second control name
                ' shows the port label and combo box, and an empty one hides both.
                lblPortE1.Text = eContNameT(1)
                If eContNameT(1) = "" Then
                    lblPortE1.Visible = False
                    cboExternal1Port.Visible = False
                Else
                    lblPortE1.Visible = True
                    cboExternal1Port.Visible = True
                End If
                ' The address uses a text box instead of a combo box, so it has no list to fill
                ' below. Only its visibility depends on the third control name.
                lblAddressE1.Text = eContNameT(2)
                If eContNameT(2) = "" Then
                    lblAddressE1.Visible = False
                    txtExternal1Address.Visible = False
                Else
                    lblAddressE1.Visible = True
                    txtExternal1Address.Visible = True
                End If
                ' Unlike the tester combo boxes, the port list is cleared before it is refilled.
                ' Repeated setup therefore does not duplicate port entries.
                cboExternal1Port.Items.Clear()
                cboExternal1Port.Items.AddRange(g_External.GetPortTypes(1))
                ' The device numbers are reloaded the same way, clear first and then AddRange.
                ' Their visibility was already decided above from the control names, so the order
                ' of these two steps does not matter.
                cboExternal1DeviceNumber.Items.Clear()
                cboExternal1DeviceNumber.Items.AddRange(g_External.GetDeviceNumbers(1))

                ' The enable checkbox is shown only after the tabs, lists and control-name fields
                ' are set up. If an earlier step throws, it keeps its previous visibility.
                chkSequenceExternal1Enable.Text = "Enable " & g_ExternalSystemNames(0)
                chkSequenceExternal1Enable.Visible = True

                'Set the tooltips
                Dim eTolTips As String() = g_External.GetToleranceTooltips(1)
                ' The four tolerance ranges share one pair of tooltips: element 0 goes to every
                ' positive-tolerance box and element 1 to every negative-tolerance box. The array
                ' therefore needs at least two elements.
                ToolTip.SetToolTip(txtExternal1Range1PosTol, eTolTips(0))
                ToolTip.SetToolTip(txtExternal1Range1NegTol, eTolTips(1))
                ToolTip.SetToolTip(txtExternal1Range2PosTol, eTolTips(0))
                ToolTip.SetToolTip(txtExternal1Range2NegTol, eTolTips(1))
                ToolTip.SetToolTip(txtExternal1Range3PosTol, eTolTips(0))
                ToolTip.SetToolTip(txtExternal1Range3NegTol, eTolTips(1))
                ToolTip.SetToolTip(txtExternal1Range4PosTol, eTolTips(0))
                ToolTip.SetToolTip(txtExternal1Range4NegTol, eTolTips(1))

                ' The eTolTips variable is reused for every tooltip group. Range setting 0 and
                ' setting 1 in all four ranges take elements 0 and 1 of the selection tooltips.
                eTolTips = g_External.GetSelectionTooltips(1)
                ToolTip.SetToolTip(cbExternal1Range1Setting0, eTolTips(0))
                ToolTip.SetToolTip(cbExternal1Range1Setting1, eTolTips(1))
                ToolTip.SetToolTip(cbExternal1Range2Setting0, eTolTips(0))
                ToolTip.SetToolTip(cbExternal1Range2Setting1, eTolTips(1))
                ToolTip.SetToolTip(cbExternal1Range3Setting0, eTolTips(0))
                ToolTip.SetToolTip(cbExternal1Range3Setting1, eTolTips(1))
                ToolTip.SetToolTip(cbExternal1Range4Setting0, eTolTips(0))
                ToolTip.SetToolTip(cbExternal1Range4Setting1, eTolTips(1))

                ' The sequence combo boxes each get their own tooltip, using elements 0 through 5
                ' in order. The array needs at least six elements, or the call throws before the
                ' component tooltips are set.
                eTolTips = g_External.GetSequenceSelectionTooltips(1)
                ToolTip.SetToolTip(cboE1Setting0, eTolTips(0))
                ToolTip.SetToolTip(cboE1Setting1, eTolTips(1))
                ToolTip.SetToolTip(cboE1Setting2, eTolTips(2))
                ToolTip.SetToolTip(cboE1Setting3, eTolTips(3))
                ToolTip.SetToolTip(cboE1Setting4, eTolTips(4))
                ToolTip.SetToolTip(cboE1Setting5, eTolTips(5))

                eTolTips = g_External.GetComponentSelectionTooltips(1)
                ToolTip.SetToolTip(cboE1CompSetting0, eTolTips(0))
                ToolTip.SetToolTip(cboE1CompSetting1, eTolTips(1))
                ToolTip.SetToolTip(cboE1CompSetting2, eTolTips(2))
                ToolTip.SetToolTip(cboE1CompSetting3, eTolTips(3))
                ToolTip.SetToolTip(cboE1CompSetting4, eTolTips(4))
                ToolTip.SetToolTip(cboE1CompSetting5, eTolTips(5))

                ' The pin combo boxes follow the same one-to-one mapping as the sequence and
                ' component ones, so this array also needs six elements.
                eTolTips = g_External.GetPinSelectionTooltips(1)
                ToolTip.SetToolTip(cboE1PinSetting0, eTolTips(0))
                ToolTip.SetToolTip(cboE1PinSetting1, eTolTips(1))
                ToolTip.SetToolTip(cboE1PinSetting2, eTolTips(2))
                ToolTip.SetToolTip(cboE1PinSetting3, eTolTips(3))
                ToolTip.SetToolTip(cboE1PinSetting4, eTolTips(4))
                ToolTip.SetToolTip(cboE1PinSetting5, eTolTips(5))

                ' Text-field tooltips follow the range pattern: element 0 is shared by Text0 in
                ' all four ranges and element 1 by Text1.
                eTolTips = g_External.GetTextTooltips(1)
                ToolTip.SetToolTip(txtExternal1Range1Text0, eTolTips(0))
                ToolTip.SetToolTip(txtExternal1Range1Text1, eTolTips(1))
                ToolTip.SetToolTip(txtExternal1Range2Text0, eTolTips(0))
                ToolTip.SetToolTip(txtExternal1Range2Text1, eTolTips(1))
                ToolTip.SetToolTip(txtExternal1Range3Text0, eTolTips(0))
                ToolTip.SetToolTip(txtExternal1Range3Text1, eTolTips(1))
                ToolTip.SetToolTip(txtExternal1Range4Text0, eTolTips(0))
                ToolTip.SetToolTip(txtExternal1Range4Text1, eTolTips(1))

                ' Each sequence, component and pin text box gets its own tooltip from elements 0
                ' through 5 of its group's array.
                eTolTips = g_External.GetSequenceTextTooltips(1)
                ToolTip.SetToolTip(txtE1Text0, eTolTips(0))
                ToolTip.SetToolTip(txtE1Text1, eTolTips(1))
                ToolTip.SetToolTip(txtE1Text2, eTolTips(2))
                ToolTip.SetToolTip(txtE1Text3, eTolTips(3))
                ToolTip.SetToolTip(txtE1Text4, eTolTips(4))
                ToolTip.SetToolTip(txtE1Text5, eTolTips(5))

                eTolTips = g_External.GetComponentTextTooltips(1)
                ToolTip.SetToolTip(txtE1CompText0, eTolTips(0))
                ToolTip.SetToolTip(txtE1CompText1, eTolTips(1))
                ToolTip.SetToolTip(txtE1CompText2, eTolTips(2))
                ToolTip.SetToolTip(txtE1CompText3, eTolTips(3))
                ToolTip.SetToolTip(txtE1CompText4, eTolTips(4))
                ToolTip.SetToolTip(txtE1CompText5, eTolTips(5))

                eTolTips = g_External.GetPinTextTooltips(1)
                ToolTip.SetToolTip(txtE1PinText0, eTolTips(0))
                ToolTip.SetToolTip(txtE1PinText1, eTolTips(1))
                ToolTip.SetToolTip(txtE1PinText2, eTolTips(2))
                ToolTip.SetToolTip(txtE1PinText3, eTolTips(3))
                ToolTip.SetToolTip(txtE1PinText4, eTolTips(4))
                ToolTip.SetToolTip(txtE1PinText5, eTolTips(5))

                ' Range checkboxes again share two tooltips across the four ranges, while the
                ' sequence, component and pin checkboxes below each map to their own element from
                ' 0 through 5.
                eTolTips = g_External.GetBooleanTooltips(1)
                ToolTip.SetToolTip(chkExternal1Range1Boolean0, eTolTips(0))
                ToolTip.SetToolTip(chkExternal1Range1Boolean1, eTolTips(1))
                ToolTip.SetToolTip(chkExternal1Range2Boolean0, eTolTips(0))
                ToolTip.SetToolTip(chkExternal1Range2Boolean1, eTolTips(1))
                ToolTip.SetToolTip(chkExternal1Range3Boolean0, eTolTips(0))
                ToolTip.SetToolTip(chkExternal1Range3Boolean1, eTolTips(1))
                ToolTip.SetToolTip(chkExternal1Range4Boolean0, eTolTips(0))
                ToolTip.SetToolTip(chkExternal1Range4Boolean1, eTolTips(1))

                eTolTips = g_External.GetSequenceBooleanTooltips(1)
                ToolTip.SetToolTip(chkE1Boolean0, eTolTips(0))
                ToolTip.SetToolTip(chkE1Boolean1, eTolTips(1))
                ToolTip.SetToolTip(chkE1Boolean2, eTolTips(2))
                ToolTip.SetToolTip(chkE1Boolean3, eTolTips(3))
                ToolTip.SetToolTip(chkE1Boolean4, eTolTips(4))
                ToolTip.SetToolTip(chkE1Boolean5, eTolTips(5))

                eTolTips = g_External.GetComponentBooleanTooltips(1)
                ToolTip.SetToolTip(chkE1CompBoolean0, eTolTips(0))
                ToolTip.SetToolTip(chkE1CompBoolean1, eTolTips(1))
                ToolTip.SetToolTip(chkE1CompBoolean2, eTolTips(2))
                ToolTip.SetToolTip(chkE1CompBoolean3, eTolTips(3))
                ToolTip.SetToolTip(chkE1CompBoolean4, eTolTips(4))
                ToolTip.SetToolTip(chkE1CompBoolean5, eTolTips(5))

                eTolTips = g_External.GetPinBooleanTooltips(1)
                ToolTip.SetToolTip(chkE1PinBoolean0, eTolTips(0))
                ToolTip.SetToolTip(chkE1PinBoolean1, eTolTips(1))
                ToolTip.SetToolTip(chkE1PinBoolean2, eTolTips(2))
                ToolTip.SetToolTip(chkE1PinBoolean3, eTolTips(3))
                ToolTip.SetToolTip(chkE1PinBoolean4, eTolTips(4))
                ToolTip.SetToolTip(chkE1PinBoolean5, eTolTips(5))

                ' Selection fields are shown according to the first element of that selection's
                ' value list, not the presence of a name. The label text comes from the name
                ' array. Example: if GetSelection0Values(1) returns a list whose first element is
                ' "", setting 0 is hidden in all four ranges, even when eSelT(0) is non-empty.
                If g_External.GetSelection0Values(1)(0) <> "" Then
                    lblExternal1Range1Setting0.Text = eSelT(0)
                    cbExternal1Range1Setting0.Visible = True
                    lblExternal1Range1Setting0.Visible = True
                    lblExternal1Range2Setting0.Text = eSelT(0)
                    cbExternal1Range2Setting0.Visible = True
                    lblExternal1Range2Setting0.Visible = True
                    lblExternal1Range3Setting0.Text = eSelT(0)
                    cbExternal1Range3Setting0.Visible = True
                    lblExternal1Range3Setting0.Visible = True
                    lblExternal1Range4Setting0.Text = eSelT(0)
                    cbExternal1Range4Setting0.Visible = True
                    lblExternal1Range4Setting0.Visible = True
                Else
                    cbExternal1Range1Setting0.Visible = False
                    lblExternal1Range1Setting0.Visible = False
                    cbExternal1Range2Setting0.Visible = False
                    lblExternal1Range2Setting0.Visible = False
                    cbExternal1Range3Setting0.Visible = False
                    lblExternal1Range3Setting0.Visible = False
                    cbExternal1Range4Setting0.Visible = False
                    lblExternal1Range4Setting0.Visible = False
                End If
                ' Each sequence, component and pin selection slot has its own value list, fetched
                ' separately. The code checks the slots in order by index, doing sequence, then
                ' component, then pin for each index before moving to the next.
                If g_External.GetSequenceSelection0Values(1)(0) <> "" Then
                    lblE1Setting0.Text = eSeqSelT(0)
                    cboE1Setting0.Visible = True
                    lblE1Setting0.Visible = True
                Else
                    cboE1Setting0.Visible = False
                    lblE1Setting0.Visible = False
                End If
                If g_External.GetComponentSelection0Values(1)(0) <> "" Then
                    lblE1CompSetting0.Text = eCompSelT(0)
                    cboE1CompSetting0.Visible = True
                    lblE1CompSetting0.Visible = True
                Else
                    cboE1CompSetting0.Visible = False
                    lblE1CompSetting0.Visible = False
                End If
                If g_External.GetPinSelection0Values(1)(0) <> "" Then
                    lblE1PinSetting0.Text = ePinSelT(0)
                    cboE1PinSetting0.Visible = True
                    lblE1PinSetting0.Visible = True
                Else
                    cboE1PinSetting0.Visible = False
                    lblE1PinSetting0.Visible = False
                End If
                ' Range selections have only two slots. This second slot applies the same
                ' show-or-hide rule to the four range copies of setting 1, and the label text
                ' again comes from eSelT(1).
                If g_External.GetSelection1Values(1)(0) <> "" Then
                    lblExternal1Range1Setting1.Text = eSelT(1)
                    cbExternal1Range1Setting1.Visible = True
                    lblExternal1Range1Setting1.Visible = True
                    lblExternal1Range2Setting1.Text = eSelT(1)
                    cbExternal1Range2Setting1.Visible = True
                    lblExternal1Range2Setting1.Visible = True
                    lblExternal1Range3Setting1.Text = eSelT(1)
                    cbExternal1Range3Setting1.Visible = True
                    lblExternal1Range3Setting1.Visible = True
                    lblExternal1Range4Setting1.Text = eSelT(1)
                    cbExternal1Range4Setting1.Visible = True
                    lblExternal1Range4Setting1.Visible = True
                Else
                    cbExternal1Range1Setting1.Visible = False
                    lblExternal1Range1Setting1.Visible = False
                    cbExternal1Range2Setting1.Visible = False
                    lblExternal1Range2Setting1.Visible = False
                    cbExternal1Range3Setting1.Visible = False
                    lblExternal1Range3Setting1.Visible = False
                    cbExternal1Range4Setting1.Visible = False
                    lblExternal1Range4Setting1.Visible = False
                End If
                ' When a slot is hidden, its label keeps any text set earlier. Only the Visible
                ' flags change in the Else branches.
                If g_External.GetSequenceSelection1Values(1)(0) <> "" Then
                    lblE1Setting1.Text = eSeqSelT(1)
                    cboE1Setting1.Visible = True
                    lblE1Setting1.Visible = True
                Else
                    cboE1Setting1.Visible = False
                    lblE1Setting1.Visible = False
                End If
                If g_External.GetComponentSelection1Values(1)(0) <> "" Then
                    lblE1CompSetting1.Text = eCompSelT(1)
                    cboE1CompSetting1.Visible = True
                    lblE1CompSetting1.Visible = True
                Else
                    cboE1CompSetting1.Visible = False
                    lblE1CompSetting1.Visible = False
                End If
                If g_External.GetPinSelection1Values(1)(0) <> "" Then
                    lblE1PinSetting1.Text = ePinSelT(1)
                    cboE1PinSetting1.Visible = True
                    lblE1PinSetting1.Visible = True
                Else
                    cboE1PinSetting1.Visible = False
                    lblE1PinSetting1.Visible = False
                End If
                ' From index 2 up, only the sequence, component and pin groups have slots, because
                ' range fields stop at index 1.
                If g_External.GetSequenceSelection2Values(1)(0) <> "" Then
                    lblE1Setting2.Text = eSeqSelT(2)
                    cboE1Setting2.Visible = True
                    lblE1Setting2.Visible = True
                Else
                    cboE1Setting2.Visible = False
                    lblE1Setting2.Visible = False
                End If
                If g_External.GetComponentSelection2Values(1)(0) <> "" Then
                    lblE1CompSetting2.Text = eCompSelT(2)
                    cboE1CompSetting2.Visible = True
                    lblE1CompSetting2.Visible = True
                Else
                    cboE1CompSetting2.Visible = False
                    lblE1CompSetting2.Visible = False
                End If
                If g_External.GetPinSelection2Values(1)(0) <> "" Then
                    lblE1PinSetting2.Text = ePinSelT(2)
                    cboE1PinSetting2.Visible = True
                    lblE1PinSetting2.Visible = True
                Else
                    cboE1PinSetting2.Visible = False
                    lblE1PinSetting2.Visible = False
                End If
                If g_External.GetSequenceSelection3Values(1)(0) <> "" Then
                    lblE1Setting3.Text = eSeqSelT(3)
                    cboE1Setting3.Visible = True
                    lblE1Setting3.Visible = True
                Else
                    cboE1Setting3.Visible = False
                    lblE1Setting3.Visible = False
                End If
                If g_External.GetComponentSelection3Values(1)(0) <> "" Then
                    lblE1CompSetting3.Text = eCompSelT(3)
                    cboE1CompSetting3.Visible = True
                    lblE1CompSetting3.Visible = True
                Else
                    cboE1CompSetting3.Visible = False
                    lblE1CompSetting3.Visible = False
                End If
                If g_External.GetPinSelection3Values(1)(0) <> "" Then
                    lblE1PinSetting3.Text = ePinSelT(3)
                    cboE1PinSetting3.Visible = True
                    lblE1PinSetting3.Visible = True
                Else
                    cboE1PinSetting3.Visible = False
                    lblE1PinSetting3.Visible = False
                End If
                ' Every one of these checks calls g_External again rather than reusing an earlier
                ' result. A new value-list call is made for each slot.
                If g_External.GetSequenceSelection4Values(1)(0) <> "" Then
                    lblE1Setting4.Text = eSeqSelT(4)
                    cboE1Setting4.Visible = True
                    lblE1Setting4.Visible = True
                Else
                    cboE1Setting4.Visible = False
                    lblE1Setting4.Visible = False
                End If
                If g_External.GetComponentSelection4Values(1)(0) <> "" Then
                    lblE1CompSetting4.Text = eCompSelT(4)
                    cboE1CompSetting4.Visible = True
                    lblE1CompSetting4.Visible = True
                Else
                    cboE1CompSetting4.Visible = False
                    lblE1CompSetting4.Visible = False
                End If
                If g_External.GetPinSelection4Values(1)(0) <> "" Then
                    lblE1PinSetting4.Text = ePinSelT(4)
                    cboE1PinSetting4.Visible = True
                    lblE1PinSetting4.Visible = True
                Else
                    cboE1PinSetting4.Visible = False
                    lblE1PinSetting4.Visible = False
                End If
                If g_External.GetSequenceSelection5Values(1)(0) <> "" Then
                    lblE1Setting5.Text = eSeqSelT(5)
                    cboE1Setting5.Visible = True
                    lblE1Setting5.Visible = True
                Else
                    cboE1Setting5.Visible = False
                    lblE1Setting5.Visible = False
                End If
                If g_External.GetComponentSelection5Values(1)(0) <> "" Then
                    lblE1CompSetting5.Text = eCompSelT(5)
                    cboE1CompSetting5.Visible = True
                    lblE1CompSetting5.Visible = True
                Else
                    cboE1CompSetting5.Visible = False
                    lblE1CompSetting5.Visible = False
                End If
                ' This is the last selection slot. After this point, visibility depends on the
                ' name arrays instead of value lists.
                If g_External.GetPinSelection5Values(1)(0) <> "" Then
                    lblE1PinSetting5.Text = ePinSelT(5)
                    cboE1PinSetting5.Visible = True
                    lblE1PinSetting5.Visible = True
                Else
                    cboE1PinSetting5.Visible = False
                    lblE1PinSetting5.Visible = False
                End If

                ' Text fields are shown when their name is non-empty, and the name becomes the
                ' label text. A range text field is shown or hidden in all four ranges together.
                If eTxtT(0) <> "" Then
                    lblExternal1Range1Text0.Text = eTxtT(0)
                    lblExternal1Range1Text0.Visible = True
                    txtExternal1Range1Text0.Visible = True
                    lblExternal1Range2Text0.Text = eTxtT(0)
                    lblExternal1Range2Text0.Visible = True
                    txtExternal1Range2Text0.Visible = True
                    lblExternal1Range3Text0.Text = eTxtT(0)
                    lblExternal1Range3Text0.Visible = True
                    txtExternal1Range3Text0.Visible = True
                    lblExternal1Range4Text0.Text = eTxtT(0)
                    lblExternal1Range4Text0.Visible = True
                    txtExternal1Range4Text0.Visible = True
                Else
                    lblExternal1Range1Text0.Visible = False
                    txtExternal1Range1Text0.Visible = False
                    lblExternal1Range2Text0.Visible = False
                    txtExternal1Range2Text0.Visible = False
                    lblExternal1Range3Text0.Visible = False
                    txtExternal1Range3Text0.Visible = False
                    lblExternal1Range4Text0.Visible = False
                    txtExternal1Range4Text0.Visible = False
                End If
                ' Sequence, component and pin text fields each have one label and one text box per
                ' index, and each pair is shown or hidden together.
                If eSeqTxtT(0) <> "" Then
                    lblE1Text0.Text = eSeqTxtT(0)
                    lblE1Text0.Visible = True
                    txtE1Text0.Visible = True
                Else
                    lblE1Text0.Visible = False
                    txtE1Text0.Visible = False
                End If
                If eCompTxtT(0) <> "" Then
                    lblE1CompText0.Text = eCompTxtT(0)
                    lblE1CompText0.Visible = True
                    txtE1CompText0.Visible = True
                Else
                    lblE1CompText0.Visible = False
                    txtE1CompText0.Visible = False
                End If
                If ePinTxtT(0) <> "" Then
                    lblE1PinText0.Text = ePinTxtT(0)
                    lblE1PinText0.Visible = True
                    txtE1PinText0.Visible = True
                Else
                    lblE1PinText0.Visible = False
                    txtE1PinText0.Visible = False
                End If
                ' The second range text field follows the same four-range rule, using eTxtT(1).
                If eTxtT(1) <> "" Then
                    lblExternal1Range1Text1.Text = eTxtT(1)
                    lblExternal1Range1Text1.Visible = True
                    txtExternal1Range1Text1.Visible = True
                    lblExternal1Range2Text1.Text = eTxtT(1)
                    lblExternal1Range2Text1.Visible = True
                    txtExternal1Range2Text1.Visible = True
                    lblExternal1Range3Text1.Text = eTxtT(1)
                    lblExternal1Range3Text1.Visible = True
                    txtExternal1Range3Text1.Visible = True
                    lblExternal1Range4Text1.Text = eTxtT(1)
                    lblExternal1Range4Text1.Visible = True
                    txtExternal1Range4Text1.Visible = True
                Else
                    lblExternal1Range1Text1.Visible = False
                    txtExternal1Range1Text1.Visible = False
                    lblExternal1Range2Text1.Visible = False
                    txtExternal1Range2Text1.Visible = False
                    lblExternal1Range3Text1.Visible = False
                    txtExternal1Range3Text1.Visible = False
                    lblExternal1Range4Text1.Visible = False
                    txtExternal1Range4Text1.Visible = False
                End If
                If eSeqTxtT(1) <> "" Then
                    lblE1Text1.Text = eSeqTxtT(1)
                    lblE1Text1.Visible = True
                    txtE1Text1.Visible = True
                Else
                    lblE1Text1.Visible = False
                    txtE1Text1.Visible = False
                End If
                If eCompTxtT(1) <> "" Then
                    lblE1CompText1.Text = eCompTxtT(1)
                    lblE1CompText1.Visible = True
                    txtE1CompText1.Visible = True
                Else
                    lblE1CompText1.Visible = False
                    txtE1CompText1.Visible = False
                End If
                If ePinTxtT(1) <> "" Then
                    lblE1PinText1.Text = ePinTxtT(1)
                    lblE1PinText1.Visible = True
                    txtE1PinText1.Visible = True
                Else
                    lblE1PinText1.Visible = False
                    txtE1PinText1.Visible = False
                End If
                ' From index 2 up, only the sequence, component and pin text fields remain, and
                ' they continue up to index 5.
                If eSeqTxtT(2) <> "" Then
                    lblE1Text2.Text = eSeqTxtT(2)
                    lblE1Text2.Visible = True
                    txtE1Text2.Visible = True
                Else
                    lblE1Text2.Visible = False
                    txtE1Text2.Visible = False
                End If
                If eCompTxtT(2) <> "" Then
                    lblE1CompText2.Text = eCompTxtT(2)
                    lblE1CompText2.Visible = True
                    txtE1CompText2.Visible = True
                Else
                    lblE1CompText2.Visible = False
                    txtE1CompText2.Visible = False
                End If
                If ePinTxtT(2) <> "" Then
                    lblE1PinText2.Text = ePinTxtT(2)
                    lblE1PinText2.Visible = True
                    txtE1PinText2.Visible = True
                Else
                    lblE1PinText2.Visible = False
                    txtE1PinText2.Visible = False
                End If
                If eSeqTxtT(3) <> "" Then
                    lblE1Text3.Text = eSeqTxtT(3)
                    lblE1Text3.Visible = True
                    txtE1Text3.Visible = True
                Else
                    lblE1Text3.Visible = False
                    txtE1Text3.Visible = False
                End If
                If eCompTxtT(3) <> "" Then
                    lblE1CompText3.Text = eCompTxtT(3)
                    lblE1CompText3.Visible = True
                    txtE1CompText3.Visible = True
                Else
                    lblE1CompText3.Visible = False
                    txtE1CompText3.Visible = False
                End If
                If ePinTxtT(3) <> "" Then
                    lblE1PinText3.Text = ePinTxtT(3)
                    lblE1PinText3.Visible = True
                    txtE1PinText3.Visible = True
                Else
                    lblE1PinText3.Visible = False
                    txtE1PinText3.Visible = False
                End If
                If eSeqTxtT(4) <> "" Then
                    lblE1Text4.Text = eSeqTxtT(4)
                    lblE1Text4.Visible = True
                    txtE1Text4.Visible = True
                Else
                    lblE1Text4.Visible = False
                    txtE1Text4.Visible = False
                End If
                If eCompTxtT(4) <> "" Then
                    lblE1CompText4.Text = eCompTxtT(4)
                    lblE1CompText4.Visible = True
                    txtE1CompText4.Visible = True
                Else
                    lblE1CompText4.Visible = False
                    txtE1CompText4.Visible = False
                End If
                If ePinTxtT(4) <> "" Then
                    lblE1PinText4.Text = ePinTxtT(4)
                    lblE1PinText4.Visible = True
                    txtE1PinText4.Visible = True
                Else
                    lblE1PinText4.Visible = False
                    txtE1PinText4.Visible = False
                End If
                ' Index 5 is the last text slot. The name arrays must reach this far, or the
                ' handler catches the error before any checkbox is configured.
                If eSeqTxtT(5) <> "" Then
                    lblE1Text5.Text = eSeqTxtT(5)
                    lblE1Text5.Visible = True
                    txtE1Text5.Visible = True
                Else
                    lblE1Text5.Visible = False
                    txtE1Text5.Visible = False
                End If
                If eCompTxtT(5) <> "" Then
                    lblE1CompText5.Text = eCompTxtT(5)
                    lblE1CompText5.Visible = True
                    txtE1CompText5.Visible = True
                Else
                    lblE1CompText5.Visible = False
                    txtE1CompText5.Visible = False
                End If
                If ePinTxtT(5) <> "" Then
                    lblE1PinText5.Text = ePinTxtT(5)
                    lblE1PinText5.Visible = True
                    txtE1PinText5.Visible = True
                Else
                    lblE1PinText5.Visible = False
                    txtE1PinText5.Visible = False
                End If

                ' Checkboxes have no separate label, so the boolean name becomes the checkbox's
                ' own Text. An empty name hides that checkbox in all four ranges.
                If eBoolT(0) <> "" Then
                    chkExternal1Range1Boolean0.Text = eBoolT(0)
                    chkExternal1Range1Boolean0.Visible = True
                    chkExternal1Range2Boolean0.Text = eBoolT(0)
                    chkExternal1Range2Boolean0.Visible = True
                    chkExternal1Range3Boolean0.Text = eBoolT(0)
                    chkExternal1Range3Boolean0.Visible = True
                    chkExternal1Range4Boolean0.Text = eBoolT(0)
                    chkExternal1Range4Boolean0.Visible = True
                Else
                    chkExternal1Range1Boolean0.Visible = False
                    chkExternal1Range2Boolean0.Visible = False
                    chkExternal1Range3Boolean0.Visible = False
                    chkExternal1Range4Boolean0.Visible = False
                End If
                ' Sequence, component and pin checkboxes are handled one index at a time, with the
                ' same name-driven rule as the text fields.
                If eSeqBoolT(0) <> "" Then
                    chkE1Boolean0.Text = eSeqBoolT(0)
                    chkE1Boolean0.Visible = True
                Else
                    chkE1Boolean0.Visible = False
                End If
                If eCompBoolT(0) <> "" Then
                    chkE1CompBoolean0.Text = eCompBoolT(0)
                    chkE1CompBoolean0.Visible = True
                Else
                    chkE1CompBoolean0.Visible = False
                End If
                If ePinBoolT(0) <> "" Then
                    chkE1PinBoolean0.Text = ePinBoolT(0)
                    chkE1PinBoolean0.Visible = True
                Else
                    chkE1PinBoolean0.Visible = False
                End If
                ' The second range checkbox is the last range-level field. It uses eBoolT(1) for
                ' all four ranges.
                If eBoolT(1) <> "" Then
                    chkExternal1Range1Boolean1.Text = eBoolT(1)
                    chkExternal1Range1Boolean1.Visible = True
                    chkExternal1Range2Boolean1.Text = eBoolT(1)
                    chkExternal1Range2Boolean1.Visible = True
                    chkExternal1Range3Boolean1.Text = eBoolT(1)
                    chkExternal1Range3Boolean1.Visible = True
                    chkExternal1Range4Boolean1.Text = eBoolT(1)
                    chkExternal1Range4Boolean1.Visible = True
                Else
                    chkExternal1Range1Boolean1.Visible = False
                    chkExternal1Range2Boolean1.Visible = False
                    chkExternal1Range3Boolean1.Visible = False
                    chkExternal1Range4Boolean1.Visible = False
                End If
                If eSeqBoolT(1) <> "" Then
                    chkE1Boolean1.Text = eSeqBoolT(1)
                    chkE1Boolean1.Visible = True
                Else
                    chkE1Boolean1.Visible = False
                End If
                If eCompBoolT(1) <> "" Then
                    chkE1CompBoolean1.Text = eCompBoolT(1)
                    chkE1CompBoolean1.Visible = True
                Else
                    chkE1CompBoolean1.Visible = False
                End If
                If ePinBoolT(1) <> "" Then
                    chkE1PinBoolean1.Text = ePinBoolT(1)
                    chkE1PinBoolean1.Visible = True
                Else
                    chkE1PinBoolean1.Visible = False
                End If
                ' From index 2 up, only the sequence, component and pin checkboxes are configured,
                ' continuing through index 5.
                If eSeqBoolT(2) <> "" Then
                    chkE1Boolean2.Text = eSeqBoolT(2)
                    chkE1Boolean2.Visible = True
                Else
                    chkE1Boolean2.Visible = False
                End If
                If eCompBoolT(2) <> "" Then
                    chkE1CompBoolean2.Text = eCompBoolT(2)
                    chkE1CompBoolean2.Visible = True
                Else
                    chkE1CompBoolean2.Visible = False
                End If
                If ePinBoolT(2) <> "" Then
                    chkE1PinBoolean2.Text = ePinBoolT(2)
                    chkE1PinBoolean2.Visible = True
                Else
                    chkE1PinBoolean2.Visible = False
                End If
                If eSeqBoolT(3) <> "" Then
                    chkE1Boolean3.Text = eSeqBoolT(3)
                    chkE1Boolean3.Visible = True
                Else
                    chkE1Boolean3.Visible = False
                End If
                If eCompBoolT(3) <> "" Then
                    chkE1CompBoolean3.Text = eCompBoolT(3)
                    chkE1CompBoolean3.Visible = True
                Else
                    chkE1CompBoolean3.Visible = False
                End If
                If ePinBoolT(3) <> "" Then
                    chkE1PinBoolean3.Text = ePinBoolT(3)
                    chkE1PinBoolean3.Visible = True
                Else
                    chkE1PinBoolean3.Visible = False
                End If
                If eSeqBoolT(4) <> "" Then
                    chkE1Boolean4.Text = eSeqBoolT(4)
                    chkE1Boolean4.Visible = True
                Else
                    chkE1Boolean4.Visible = False
                End If
                If eCompBoolT(4) <> "" Then
                    chkE1CompBoolean4.Text = eCompBoolT(4)
                    chkE1CompBoolean4.Visible = True
                Else
                    chkE1CompBoolean4.Visible = False
                End If
                If ePinBoolT(4) <> "" Then
                    chkE1PinBoolean4.Text = ePinBoolT(4)
                    chkE1PinBoolean4.Visible = True
                Else
                    chkE1PinBoolean4.Visible = False
                End If
                ' The final group of checks covers index 5 for each group. When these finish
                ' without error, every field the external system defines has been shown and named,
                ' and the rest are hidden.
                If eSeqBoolT(5) <> "" Then
                    chkE1Boolean5.Text = eSeqBoolT(5)
                    chkE1Boolean5.Visible = True
                Else
                    chkE1Boolean5.Visible = False
                End If
                If eCompBoolT(5) <> "" Then
                    chkE1CompBoolean5.Text = eCompBoolT(5)
                    chkE1CompBoolean5.Visible = True
                Else
                    chkE1CompBoolean5.Visible = False
                End If
                If ePinBoolT(5) <> "" Then
                    chkE1PinBoolean5.Text = ePinBoolT(5)
                    chkE1PinBoolean5.Visible = True
                Else
                    chkE1PinBoolean5.Visible = False
                End If
            End If
        Catch ex As Exception
            ' Exceptions end here instead of propagating to the caller. The form can therefore
            ' open partly configured, with the steps completed before the failure still in effect.
            DisplayException(ex)
        End Try
    End Sub

End Class
