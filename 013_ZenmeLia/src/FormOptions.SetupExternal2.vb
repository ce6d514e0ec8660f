Option Strict Off
Option Explicit On

Imports HWVDBConvert
Imports System.Xml.Serialization
Imports System.Windows.Forms
Imports HWDatabaseVB
Imports DevExpress.XtraPrinting
Imports DevExpress.Utils
Imports DevExpress.XtraReports
Imports DevExpress.XtraRichEdit


Partial Public Class FormOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the options dialog's second-instrument controls from the driver held in g_External. It
    ''' runs only when a driver is loaded, slot 1 of g_ExternalSystemNames holds a name and the
    ''' feature test on that name passes. It then adds the name to the tester lists, adds five tab
    ''' pages captioned with it, fills the connection, port and device lists, and sets the tooltips.
    ''' Last, it shows, labels or hides each setting, text field and checkbox according to what the
    ''' driver returns for number 2. The tester and connection lists are appended to, never cleared,
    ''' so a second call lists the instrument again.
    ''' </summary>
    Private Sub SetupExternal2()
        ' Any exception from a driver call, or from reading past the end of a returned array, ends
        ' setup at that step. Controls already changed keep their new state, and later controls
        ' stay as they were before the call.
        Try
            ' With no driver loaded, nothing on the form is touched, not even the enable checkbox,
            ' which keeps whatever visibility it already had.
            If g_External IsNot Nothing Then
                ' Slot 1 of the name array is always paired with number 2 in the driver calls
                ' below. An empty name takes the else path and hides the enable checkbox. Under VB
                ' string comparison a Nothing entry also equals "" and takes that path.
                If g_ExternalSystemNames(1) <> "" Then
                    ' VB evaluates And before Or, so this reads as L3Scope Or (SDK And name is
                    ' neither "L3 Scope" nor "EME") Or EME Or Prototype. Example: with only the
                    ' SDK feature on and the name "EME", the middle term is False and so is the
                    ' whole test. With the EME feature also on, the test is True. VB's Or and And
                    ' do not short-circuit, so all four feature functions are called every time.
                    If GetL3ScopeFeature() Or GetWorkstationSDKFeature() And g_ExternalSystemNames(1) <> "L3 Scope" And g_ExternalSystemNames(1) <> "EME" Or GetEMEFeature() Or GetPrototypeFeature() Then
                        ' The instrument becomes a choice in all four range tester boxes.
                        ' Items.Add appends without looking for an existing entry, so repeated
                        ' setup gives duplicates.
                        cboTesterR1.Items.Add(g_ExternalSystemNames(1))
                        cboTesterR2.Items.Add(g_ExternalSystemNames(1))
                        cboTesterR3.Items.Add(g_ExternalSystemNames(1))
                        cboTesterR4.Items.Add(g_ExternalSystemNames(1))

                        ' Unlike the port and device lists further down, this list is not cleared
                        ' first, so the prober connection entries are appended to whatever the box
                        ' already holds.
                        cboExternal2Connection.Items.AddRange(ProberConnections)
                        ' Set only after the list is filled, so a stored connection type that
                        ' matches an entry selects that entry. For a value with no match, the
                        ' outcome depends on the box's drop-down style.
                        cboExternal2Connection.Text = g_External.GetConnectionType(2)

                        ' The twelve name arrays come in four groups (range, pin, component and
                        ' sequence), each with selection, text and boolean kinds. They are read by
                        ' fixed index below: range arrays up to index 1, the other groups up to
                        ' index 5. A shorter array throws and ends setup in the Catch.
                        Dim sSelectionText = g_External.GetSelectionNames(2)
                        Dim sTextText = g_External.GetTextNames(2)
                        Dim sBooleanText = g_External.GetBooleanNames(2)
                        ' The pin, component and sequence names below are used only as captions.
                        ' Whether a selection control is shown is decided by its value list, not
                        ' by these names.
                        Dim sPinSelectionText = g_External.GetPinSelectionNames(2)
                        Dim sPinTextText = g_External.GetPinTextNames(2)
                        Dim sPinBooleanText = g_External.GetPinBooleanNames(2)
                        Dim sComponentSelectionText = g_External.GetComponentSelectionNames(2)
                        Dim sComponentTextText = g_External.GetComponentTextNames(2)
                        Dim sComponentBooleanText = g_External.GetComponentBooleanNames(2)
                        Dim sSequenceSelectionText = g_External.GetSequenceSelectionNames(2)
                        Dim sSequenceTextText = g_External.GetSequenceTextNames(2)
                        Dim sSequenceBooleanText = g_External.GetSequenceBooleanNames(2)

                        ' The pages are added before any label, list or tooltip work. If a later
                        ' step throws, the tabs are still on the form, while the controls after
                        ' the failing step keep their designer state.
                        TabControl1.TabPages.Add(tabExternal2)
                        ' All five pages take the same caption. For example, the name "Meter"
                        ' gives a page called "Meter" in each of the five tab controls, plus the
                        ' settings label on the line below.
                        tabExternal2.Text = g_ExternalSystemNames(1)
                        TabControl2.TabPages.Add(tpExternal2)
                        tpExternal2.Text = g_ExternalSystemNames(1)
                        lblExternal2Settings.Text = g_ExternalSystemNames(1)
                        TabControl3.TabPages.Add(tpSequenceExternal2)
                        tpSequenceExternal2.Text = g_ExternalSystemNames(1)
                        TabControl4.TabPages.Add(tpComponentExternal2)
                        tpComponentExternal2.Text = g_ExternalSystemNames(1)
                        TabControl5.TabPages.Add(tpPinExternal2)
                        tpPinExternal2.Text = g_ExternalSystemNames(1)

                        ' The control-names array is read by position: entry 0 names the device
                        ' number box, entry 1 the port box and entry 2 the address field. An empty
                        ' entry hides both the label and its input. An array with fewer than three
                        ' entries throws and ends setup before the port and device lists are
                        ' filled.
                        Dim ControlNames = g_External.GetControlNames(2)
                        lblDeviceNumberE2.Text = ControlNames(0)
                        ' The label text is written before the test, so a hidden label holds the
                        ' empty name. Only a later non-empty name will show it again with readable
                        ' text.
                        If ControlNames(0) = "" Then
                            lblDeviceNumberE2.Visible = False
                            cboExternal2DeviceNumber.Visible = False
                        Else
                            lblDeviceNumberE2.Visible = True
                            cboExternal2DeviceNumber.Visible = True
                        End If
                        ' The port row follows the same rule as the device number row, using entry
                        ' 1, and is decided on its own. A driver can therefore show a port box
                        ' while hiding the device number box.
                        lblPortE2.Text = ControlNames(1)
                        If ControlNames(1) = "" Then
                            lblPortE2.Visible = False
                            cboExternal2Port.Visible = False
                        Else
                            lblPortE2.Visible = True
                            cboExternal2Port.Visible = True
                        End If
                        ' The address row is a text field rather than a drop-down, so no list is
                        ' filled for it below. Only its caption and visibility come from the
                        ' driver.
                        lblAddressE2.Text = ControlNames(2)
                        If ControlNames(2) = "" Then
                            lblAddressE2.Visible = False
                            txtExternal2Address.Visible = False
                        Else
                            lblAddressE2.Visible = True
                            txtExternal2Address.Visible = True
                        End If

                        ' Cleared before filling, so the box holds only this driver's port types
                        ' whatever was there before. It is filled even when the row was hidden
                        ' just above.
                        cboExternal2Port.Items.Clear()
                        cboExternal2Port.Items.AddRange(g_External.GetPortTypes(2))

                        ' Cleared and refilled the same way as the port list, so repeated setup
                        ' does not duplicate device numbers. This list is also filled whether or
                        ' not the row is visible.
                        cboExternal2DeviceNumber.Items.Clear()
                        cboExternal2DeviceNumber.Items.AddRange(g_External.GetDeviceNumbers(2))

                        ' The checkbox caption is built from the name. For example, "Meter" gives
                        ' "Enable Meter".
                        chkSequenceExternal2Enable.Text = "Enable " & g_ExternalSystemNames(1)
                        ' This is the only place that shows the checkbox. Both else branches at
                        ' the end hide it, so it is visible exactly when the instrument passed the
                        ' name and feature tests.
                        chkSequenceExternal2Enable.Visible = True

                        ' Entry 0 is the tooltip for every positive tolerance box and entry 1 for
                        ' every negative one. The same pair is shared by all four ranges, so the
                        ' array needs at least two entries.
                        Dim TolTooltips = g_External.GetToleranceTooltips(2)
                        ToolTip.SetToolTip(txtExternal2Range1PosTol, TolTooltips(0))
                        ToolTip.SetToolTip(txtExternal2Range1NegTol, TolTooltips(1))
                        ToolTip.SetToolTip(txtExternal2Range2PosTol, TolTooltips(0))
                        ToolTip.SetToolTip(txtExternal2Range2NegTol, TolTooltips(1))
                        ToolTip.SetToolTip(txtExternal2Range3PosTol, TolTooltips(0))
                        ToolTip.SetToolTip(txtExternal2Range3NegTol, TolTooltips(1))
                        ToolTip.SetToolTip(txtExternal2Range4PosTol, TolTooltips(0))
                        ToolTip.SetToolTip(txtExternal2Range4NegTol, TolTooltips(1))

                        ' Range selection tooltips follow the same sharing: entry 0 goes to the
                        ' Setting0 box of each of the four ranges and entry 1 to each Setting1
                        ' box.
                        Dim SelectionTooltips = g_External.GetSelectionTooltips(2)
                        ToolTip.SetToolTip(cbExternal2Range1Setting0, SelectionTooltips(0))
                        ToolTip.SetToolTip(cbExternal2Range1Setting1, SelectionTooltips(1))
                        ToolTip.SetToolTip(cbExternal2Range2Setting0, SelectionTooltips(0))
                        ToolTip.SetToolTip(cbExternal2Range2Setting1, SelectionTooltips(1))
                        ToolTip.SetToolTip(cbExternal2Range3Setting0, SelectionTooltips(0))
                        ToolTip.SetToolTip(cbExternal2Range3Setting1, SelectionTooltips(1))
                        ToolTip.SetToolTip(cbExternal2Range4Setting0, SelectionTooltips(0))
                        ToolTip.SetToolTip(cbExternal2Range4Setting1, SelectionTooltips(1))

                        ' The sequence, component and pin groups each have six slots. Each tooltip
                        ' array for them must therefore hold at least six entries, with entry n
                        ' going to control n of the group.
                        Dim sqSelectionTooltips = g_External.GetSequenceSelectionTooltips(2)
                        ToolTip.SetToolTip(cboE2Setting0, sqSelectionTooltips(0))
                        ToolTip.SetToolTip(cboE2Setting1, sqSelectionTooltips(1))
                        ToolTip.SetToolTip(cboE2Setting2, sqSelectionTooltips(2))
                        ToolTip.SetToolTip(cboE2Setting3, sqSelectionTooltips(3))
                        ToolTip.SetToolTip(cboE2Setting4, sqSelectionTooltips(4))
                        ToolTip.SetToolTip(cboE2Setting5, sqSelectionTooltips(5))

                        ' Component tooltips map one to one onto the six component selection
                        ' boxes, independently of the sequence tooltips above.
                        Dim compSelectionTooltips = g_External.GetComponentSelectionTooltips(2)
                        ToolTip.SetToolTip(cboE2CompSetting0, compSelectionTooltips(0))
                        ToolTip.SetToolTip(cboE2CompSetting1, compSelectionTooltips(1))
                        ToolTip.SetToolTip(cboE2CompSetting2, compSelectionTooltips(2))
                        ToolTip.SetToolTip(cboE2CompSetting3, compSelectionTooltips(3))
                        ToolTip.SetToolTip(cboE2CompSetting4, compSelectionTooltips(4))
                        ToolTip.SetToolTip(cboE2CompSetting5, compSelectionTooltips(5))

                        ' Pin tooltips come from the pin call and map one to one onto the six pin
                        ' selection boxes.
                        Dim pinSelectionTooltips = g_External.GetPinSelectionTooltips(2)
                        ToolTip.SetToolTip(cboE2PinSetting0, pinSelectionTooltips(0))
                        ToolTip.SetToolTip(cboE2PinSetting1, pinSelectionTooltips(1))
                        ToolTip.SetToolTip(cboE2PinSetting2, pinSelectionTooltips(2))
                        ToolTip.SetToolTip(cboE2PinSetting3, pinSelectionTooltips(3))
                        ToolTip.SetToolTip(cboE2PinSetting4, pinSelectionTooltips(4))
                        ToolTip.SetToolTip(cboE2PinSetting5, pinSelectionTooltips(5))

                        ' Text tooltips use the two-entry range layout: entry 0 for each range's
                        ' Text0 box and entry 1 for each Text1 box, repeated over four ranges.
                        Dim textTooltips = g_External.GetTextTooltips(2)
                        ToolTip.SetToolTip(txtExternal2Range1Text0, textTooltips(0))
                        ToolTip.SetToolTip(txtExternal2Range1Text1, textTooltips(1))
                        ToolTip.SetToolTip(txtExternal2Range2Text0, textTooltips(0))
                        ToolTip.SetToolTip(txtExternal2Range2Text1, textTooltips(1))
                        ToolTip.SetToolTip(txtExternal2Range3Text0, textTooltips(0))
                        ToolTip.SetToolTip(txtExternal2Range3Text1, textTooltips(1))
                        ToolTip.SetToolTip(txtExternal2Range4Text0, textTooltips(0))
                        ToolTip.SetToolTip(txtExternal2Range4Text1, textTooltips(1))

                        ' Sequence text tooltips fill all six sequence text boxes by index. Fewer
                        ' than six entries throws here and skips everything below.
                        Dim sqTextTooltips = g_External.GetSequenceTextTooltips(2)
                        ToolTip.SetToolTip(txtE2Text0, sqTextTooltips(0))
                        ToolTip.SetToolTip(txtE2Text1, sqTextTooltips(1))
                        ToolTip.SetToolTip(txtE2Text2, sqTextTooltips(2))
                        ToolTip.SetToolTip(txtE2Text3, sqTextTooltips(3))
                        ToolTip.SetToolTip(txtE2Text4, sqTextTooltips(4))
                        ToolTip.SetToolTip(txtE2Text5, sqTextTooltips(5))

                        ' Component text tooltips fill six boxes by index, in the same way as the
                        ' sequence text tooltips.
                        Dim compTextTooltips = g_External.GetComponentTextTooltips(2)
                        ToolTip.SetToolTip(txtE2CompText0, compTextTooltips(0))
                        ToolTip.SetToolTip(txtE2CompText1, compTextTooltips(1))
                        ToolTip.SetToolTip(txtE2CompText2, compTextTooltips(2))
                        ToolTip.SetToolTip(txtE2CompText3, compTextTooltips(3))
                        ToolTip.SetToolTip(txtE2CompText4, compTextTooltips(4))
                        ToolTip.SetToolTip(txtE2CompText5, compTextTooltips(5))

                        ' Pin text tooltips fill six boxes by index, in the same way as the
                        ' sequence text tooltips.
                        Dim pinTextTooltips = g_External.GetPinTextTooltips(2)
                        ToolTip.SetToolTip(txtE2PinText0, pinTextTooltips(0))
                        ToolTip.SetToolTip(txtE2PinText1, pinTextTooltips(1))
                        ToolTip.SetToolTip(txtE2PinText2, pinTextTooltips(2))
                        ToolTip.SetToolTip(txtE2PinText3, pinTextTooltips(3))
                        ToolTip.SetToolTip(txtE2PinText4, pinTextTooltips(4))
                        ToolTip.SetToolTip(txtE2PinText5, pinTextTooltips(5))

                        ' Checkbox tooltips use the two-entry range layout: entry 0 for each
                        ' Boolean0 checkbox and entry 1 for each Boolean1 checkbox, in all four
                        ' ranges.
                        Dim boolTooltips = g_External.GetBooleanTooltips(2)
                        ToolTip.SetToolTip(chkExternal2Range1Boolean0, boolTooltips(0))
                        ToolTip.SetToolTip(chkExternal2Range1Boolean1, boolTooltips(1))
                        ToolTip.SetToolTip(chkExternal2Range2Boolean0, boolTooltips(0))
                        ToolTip.SetToolTip(chkExternal2Range2Boolean1, boolTooltips(1))
                        ToolTip.SetToolTip(chkExternal2Range3Boolean0, boolTooltips(0))
                        ToolTip.SetToolTip(chkExternal2Range3Boolean1, boolTooltips(1))
                        ToolTip.SetToolTip(chkExternal2Range4Boolean0, boolTooltips(0))
                        ToolTip.SetToolTip(chkExternal2Range4Boolean1, boolTooltips(1))

                        ' Sequence checkbox tooltips fill six checkboxes by index. They are set
                        ' even if the checkbox is hidden further down.
                        Dim sqBoolTooltips = g_External.GetSequenceBooleanTooltips(2)
                        ToolTip.SetToolTip(chkE2Boolean0, sqBoolTooltips(0))
                        ToolTip.SetToolTip(chkE2Boolean1, sqBoolTooltips(1))
                        ToolTip.SetToolTip(chkE2Boolean2, sqBoolTooltips(2))
                        ToolTip.SetToolTip(chkE2Boolean3, sqBoolTooltips(3))
                        ToolTip.SetToolTip(chkE2Boolean4, sqBoolTooltips(4))
                        ToolTip.SetToolTip(chkE2Boolean5, sqBoolTooltips(5))

                        ' Component checkbox tooltips fill six checkboxes by index.
                        Dim compBoolTooltips = g_External.GetComponentBooleanTooltips(2)
                        ToolTip.SetToolTip(chkE2CompBoolean0, compBoolTooltips(0))
                        ToolTip.SetToolTip(chkE2CompBoolean1, compBoolTooltips(1))
                        ToolTip.SetToolTip(chkE2CompBoolean2, compBoolTooltips(2))
                        ToolTip.SetToolTip(chkE2CompBoolean3, compBoolTooltips(3))
                        ToolTip.SetToolTip(chkE2CompBoolean4, compBoolTooltips(4))
                        ToolTip.SetToolTip(chkE2CompBoolean5, compBoolTooltips(5))

                        ' Pin checkbox tooltips fill six checkboxes by index. This is the last
                        ' tooltip block before visibility is decided.
                        Dim pinBoolTooltips = g_External.GetPinBooleanTooltips(2)
                        ToolTip.SetToolTip(chkE2PinBoolean0, pinBoolTooltips(0))
                        ToolTip.SetToolTip(chkE2PinBoolean1, pinBoolTooltips(1))
                        ToolTip.SetToolTip(chkE2PinBoolean2, pinBoolTooltips(2))
                        ToolTip.SetToolTip(chkE2PinBoolean3, pinBoolTooltips(3))
                        ToolTip.SetToolTip(chkE2PinBoolean4, pinBoolTooltips(4))
                        ToolTip.SetToolTip(chkE2PinBoolean5, pinBoolTooltips(5))

                        ' A selection row is shown when the first entry of its value list is
                        ' non-empty, whatever its name says. A setting whose list starts with ""
                        ' stays hidden even if it has a name. One with values but an empty name is
                        ' shown with an empty label. All four ranges are handled together so they
                        ' stay in step.
                        If g_External.GetSelection0Values(2)(0) <> "" Then
                            lblExternal2Range1Setting0.Text = sSelectionText(0)
                            cbExternal2Range1Setting0.Visible = True
                            lblExternal2Range1Setting0.Visible = True
                            lblExternal2Range2Setting0.Text = sSelectionText(0)
                            cbExternal2Range2Setting0.Visible = True
                            lblExternal2Range2Setting0.Visible = True
                            lblExternal2Range3Setting0.Text = sSelectionText(0)
                            cbExternal2Range3Setting0.Visible = True
                            lblExternal2Range3Setting0.Visible = True
                            lblExternal2Range4Setting0.Text = sSelectionText(0)
                            cbExternal2Range4Setting0.Visible = True
                            lblExternal2Range4Setting0.Visible = True
                        Else
                            ' Only visibility changes on this path. Each hidden box keeps its
                            ' items and current selection, and each label keeps its old caption.
                            cbExternal2Range1Setting0.Visible = False
                            lblExternal2Range1Setting0.Visible = False
                            cbExternal2Range2Setting0.Visible = False
                            lblExternal2Range2Setting0.Visible = False
                            cbExternal2Range3Setting0.Visible = False
                            lblExternal2Range3Setting0.Visible = False
                            cbExternal2Range4Setting0.Visible = False
                            lblExternal2Range4Setting0.Visible = False
                        End If

                        ' Sequence slot 0 is tested on its own value list. Whether it is shown
                        ' does not depend on range Setting0 or on the component and pin slots with
                        ' the same number.
                        If g_External.GetSequenceSelection0Values(2)(0) <> "" Then
                            lblE2Setting0.Text = sSequenceSelectionText(0)
                            cboE2Setting0.Visible = True
                            lblE2Setting0.Visible = True
                        Else
                            cboE2Setting0.Visible = False
                            lblE2Setting0.Visible = False
                        End If

                        ' Component slot 0 follows the same value-list rule, tested on the
                        ' component call's list rather than the sequence one.
                        If g_External.GetComponentSelection0Values(2)(0) <> "" Then
                            lblE2CompSetting0.Text = sComponentSelectionText(0)
                            cboE2CompSetting0.Visible = True
                            lblE2CompSetting0.Visible = True
                        Else
                            cboE2CompSetting0.Visible = False
                            lblE2CompSetting0.Visible = False
                        End If

                        ' Pin slot 0 is tested on the pin call's own value list, independently of
                        ' the sequence and component slots.
                        If g_External.GetPinSelection0Values(2)(0) <> "" Then
                            lblE2PinSetting0.Text = sPinSelectionText(0)
                            cboE2PinSetting0.Visible = True
                            lblE2PinSetting0.Visible = True
                        Else
                            cboE2PinSetting0.Visible = False
                            lblE2PinSetting0.Visible = False
                        End If

                        ' Setting1 repeats the Setting0 rule across all four ranges, tested on the
                        ' second setting's value list and captioned with name entry 1.
                        If g_External.GetSelection1Values(2)(0) <> "" Then
                            lblExternal2Range1Setting1.Text = sSelectionText(1)
                            cbExternal2Range1Setting1.Visible = True
                            lblExternal2Range1Setting1.Visible = True
                            lblExternal2Range2Setting1.Text = sSelectionText(1)
                            cbExternal2Range2Setting1.Visible = True
                            lblExternal2Range2Setting1.Visible = True
                            lblExternal2Range3Setting1.Text = sSelectionText(1)
                            cbExternal2Range3Setting1.Visible = True
                            lblExternal2Range3Setting1.Visible = True
                            lblExternal2Range4Setting1.Text = sSelectionText(1)
                            cbExternal2Range4Setting1.Visible = True
                            lblExternal2Range4Setting1.Visible = True
                        Else
                            cbExternal2Range1Setting1.Visible = False
                            lblExternal2Range1Setting1.Visible = False
                            cbExternal2Range2Setting1.Visible = False
                            lblExternal2Range2Setting1.Visible = False
                            cbExternal2Range3Setting1.Visible = False
                            lblExternal2Range3Setting1.Visible = False
                            cbExternal2Range4Setting1.Visible = False
                            lblExternal2Range4Setting1.Visible = False
                        End If

                        ' Sequence slot 1 is decided by its own value list, in the same way as
                        ' slot 0.
                        If g_External.GetSequenceSelection1Values(2)(0) <> "" Then
                            lblE2Setting1.Text = sSequenceSelectionText(1)
                            cboE2Setting1.Visible = True
                            lblE2Setting1.Visible = True
                        Else
                            cboE2Setting1.Visible = False
                            lblE2Setting1.Visible = False
                        End If

                        ' Component slot 1 follows the component value-list rule.
                        If g_External.GetComponentSelection1Values(2)(0) <> "" Then
                            lblE2CompSetting1.Text = sComponentSelectionText(1)
                            cboE2CompSetting1.Visible = True
                            lblE2CompSetting1.Visible = True
                        Else
                            cboE2CompSetting1.Visible = False
                            lblE2CompSetting1.Visible = False
                        End If

                        ' Pin slot 1 follows the pin value-list rule.
                        If g_External.GetPinSelection1Values(2)(0) <> "" Then
                            lblE2PinSetting1.Text = sPinSelectionText(1)
                            cboE2PinSetting1.Visible = True
                            lblE2PinSetting1.Visible = True
                        Else
                            cboE2PinSetting1.Visible = False
                            lblE2PinSetting1.Visible = False
                        End If

                        ' From slot 2 on, only the sequence, component and pin groups have
                        ' controls. The range group stops at two selection slots.
                        If g_External.GetSequenceSelection2Values(2)(0) <> "" Then
                            lblE2Setting2.Text = sSequenceSelectionText(2)
                            cboE2Setting2.Visible = True
                            lblE2Setting2.Visible = True
                        Else
                            cboE2Setting2.Visible = False
                            lblE2Setting2.Visible = False
                        End If

                        ' Component slot 2 is decided by the component call's third value list.
                        If g_External.GetComponentSelection2Values(2)(0) <> "" Then
                            lblE2CompSetting2.Text = sComponentSelectionText(2)
                            cboE2CompSetting2.Visible = True
                            lblE2CompSetting2.Visible = True
                        Else
                            cboE2CompSetting2.Visible = False
                            lblE2CompSetting2.Visible = False
                        End If

                        ' Pin slot 2 is decided by the pin call's third value list.
                        If g_External.GetPinSelection2Values(2)(0) <> "" Then
                            lblE2PinSetting2.Text = sPinSelectionText(2)
                            cboE2PinSetting2.Visible = True
                            lblE2PinSetting2.Visible = True
                        Else
                            cboE2PinSetting2.Visible = False
                            lblE2PinSetting2.Visible = False
                        End If

                        ' Sequence slot 3 takes its caption from sequence name entry 3 when its
                        ' list has a first value.
                        If g_External.GetSequenceSelection3Values(2)(0) <> "" Then
                            lblE2Setting3.Text = sSequenceSelectionText(3)
                            cboE2Setting3.Visible = True
                            lblE2Setting3.Visible = True
                        Else
                            cboE2Setting3.Visible = False
                            lblE2Setting3.Visible = False
                        End If

                        ' Component slot 3 is tested on its own list.
                        If g_External.GetComponentSelection3Values(2)(0) <> "" Then
                            lblE2CompSetting3.Text = sComponentSelectionText(3)
                            cboE2CompSetting3.Visible = True
                            lblE2CompSetting3.Visible = True
                        Else
                            cboE2CompSetting3.Visible = False
                            lblE2CompSetting3.Visible = False
                        End If

                        ' Pin slot 3 is tested on its own list.
                        If g_External.GetPinSelection3Values(2)(0) <> "" Then
                            lblE2PinSetting3.Text = sPinSelectionText(3)
                            cboE2PinSetting3.Visible = True
                            lblE2PinSetting3.Visible = True
                        Else
                            cboE2PinSetting3.Visible = False
                            lblE2PinSetting3.Visible = False
                        End If

                        ' Sequence slot 4 follows the same rule, using name entry 4.
                        If g_External.GetSequenceSelection4Values(2)(0) <> "" Then
                            lblE2Setting4.Text = sSequenceSelectionText(4)
                            cboE2Setting4.Visible = True
                            lblE2Setting4.Visible = True
                        Else
                            cboE2Setting4.Visible = False
                            lblE2Setting4.Visible = False
                        End If

                        ' Component slot 4 is tested on its own list.
                        If g_External.GetComponentSelection4Values(2)(0) <> "" Then
                            lblE2CompSetting4.Text = sComponentSelectionText(4)
                            cboE2CompSetting4.Visible = True
                            lblE2CompSetting4.Visible = True
                        Else
                            cboE2CompSetting4.Visible = False
                            lblE2CompSetting4.Visible = False
                        End If

                        ' Pin slot 4 is tested on its own list.
                        If g_External.GetPinSelection4Values(2)(0) <> "" Then
                            lblE2PinSetting4.Text = sPinSelectionText(4)
                            cboE2PinSetting4.Visible = True
                            lblE2PinSetting4.Visible = True
                        Else
                            cboE2PinSetting4.Visible = False
                            lblE2PinSetting4.Visible = False
                        End If

                        ' Sequence slot 5 is the last sequence selection, so the sequence name
                        ' array must reach index 5 by this point.
                        If g_External.GetSequenceSelection5Values(2)(0) <> "" Then
                            lblE2Setting5.Text = sSequenceSelectionText(5)
                            cboE2Setting5.Visible = True
                            lblE2Setting5.Visible = True
                        Else
                            cboE2Setting5.Visible = False
                            lblE2Setting5.Visible = False
                        End If

                        ' Component slot 5 is the last component selection.
                        If g_External.GetComponentSelection5Values(2)(0) <> "" Then
                            lblE2CompSetting5.Text = sComponentSelectionText(5)
                            cboE2CompSetting5.Visible = True
                            lblE2CompSetting5.Visible = True
                        Else
                            cboE2CompSetting5.Visible = False
                            lblE2CompSetting5.Visible = False
                        End If

                        ' Pin slot 5 is the last pin selection. After this, only text and checkbox
                        ' rows remain.
                        If g_External.GetPinSelection5Values(2)(0) <> "" Then
                            lblE2PinSetting5.Text = sPinSelectionText(5)
                            cboE2PinSetting5.Visible = True
                            lblE2PinSetting5.Visible = True
                        Else
                            cboE2PinSetting5.Visible = False
                            lblE2PinSetting5.Visible = False
                        End If

                        ' Unlike selection rows, text rows are decided by their name alone. A
                        ' non-empty name shows the label and box in all four ranges, and an empty
                        ' or Nothing name hides them.
                        If sTextText(0) <> "" Then
                            lblExternal2Range1Text0.Text = sTextText(0)
                            lblExternal2Range1Text0.Visible = True
                            txtExternal2Range1Text0.Visible = True
                            lblExternal2Range2Text0.Text = sTextText(0)
                            lblExternal2Range2Text0.Visible = True
                            txtExternal2Range2Text0.Visible = True
                            lblExternal2Range3Text0.Text = sTextText(0)
                            lblExternal2Range3Text0.Visible = True
                            txtExternal2Range3Text0.Visible = True
                            lblExternal2Range4Text0.Text = sTextText(0)
                            lblExternal2Range4Text0.Visible = True
                            txtExternal2Range4Text0.Visible = True
                        Else
                            ' Hidden text boxes keep whatever text they hold. Only their
                            ' visibility and the visibility of their labels change.
                            lblExternal2Range1Text0.Visible = False
                            txtExternal2Range1Text0.Visible = False
                            lblExternal2Range2Text0.Visible = False
                            txtExternal2Range2Text0.Visible = False
                            lblExternal2Range3Text0.Visible = False
                            txtExternal2Range3Text0.Visible = False
                            lblExternal2Range4Text0.Visible = False
                            txtExternal2Range4Text0.Visible = False
                        End If

                        ' Sequence text slot 0 is shown and captioned when its sequence text name
                        ' is non-empty.
                        If sSequenceTextText(0) <> "" Then
                            lblE2Text0.Text = sSequenceTextText(0)
                            lblE2Text0.Visible = True
                            txtE2Text0.Visible = True
                        Else
                            lblE2Text0.Visible = False
                            txtE2Text0.Visible = False
                        End If

                        ' Component text slot 0 uses the same name-only rule.
                        If sComponentTextText(0) <> "" Then
                            lblE2CompText0.Text = sComponentTextText(0)
                            lblE2CompText0.Visible = True
                            txtE2CompText0.Visible = True
                        Else
                            lblE2CompText0.Visible = False
                            txtE2CompText0.Visible = False
                        End If

                        ' Pin text slot 0 uses the same name-only rule.
                        If sPinTextText(0) <> "" Then
                            lblE2PinText0.Text = sPinTextText(0)
                            lblE2PinText0.Visible = True
                            txtE2PinText0.Visible = True
                        Else
                            lblE2PinText0.Visible = False
                            txtE2PinText0.Visible = False
                        End If

                        ' Range text slot 1 repeats the slot 0 handling for all four ranges, using
                        ' name entry 1.
                        If sTextText(1) <> "" Then
                            lblExternal2Range1Text1.Text = sTextText(1)
                            lblExternal2Range1Text1.Visible = True
                            txtExternal2Range1Text1.Visible = True
                            lblExternal2Range2Text1.Text = sTextText(1)
                            lblExternal2Range2Text1.Visible = True
                            txtExternal2Range2Text1.Visible = True
                            lblExternal2Range3Text1.Text = sTextText(1)
                            lblExternal2Range3Text1.Visible = True
                            txtExternal2Range3Text1.Visible = True
                            lblExternal2Range4Text1.Text = sTextText(1)
                            lblExternal2Range4Text1.Visible = True
                            txtExternal2Range4Text1.Visible = True
                        Else
                            lblExternal2Range1Text1.Visible = False
                            txtExternal2Range1Text1.Visible = False
                            lblExternal2Range2Text1.Visible = False
                            txtExternal2Range2Text1.Visible = False
                            lblExternal2Range3Text1.Visible = False
                            txtExternal2Range3Text1.Visible = False
                            lblExternal2Range4Text1.Visible = False
                            txtExternal2Range4Text1.Visible = False
                        End If

                        ' Sequence text slot 1 is decided by name entry 1.
                        If sSequenceTextText(1) <> "" Then
                            lblE2Text1.Text = sSequenceTextText(1)
                            lblE2Text1.Visible = True
                            txtE2Text1.Visible = True
                        Else
                            lblE2Text1.Visible = False
                            txtE2Text1.Visible = False
                        End If

                        ' Component text slot 1 is decided by name entry 1.
                        If sComponentTextText(1) <> "" Then
                            lblE2CompText1.Text = sComponentTextText(1)
                            lblE2CompText1.Visible = True
                            txtE2CompText1.Visible = True
                        Else
                            lblE2CompText1.Visible = False
                            txtE2CompText1.Visible = False
                        End If

                        ' Pin text slot 1 is decided by name entry 1.
                        If sPinTextText(1) <> "" Then
                            lblE2PinText1.Text = sPinTextText(1)
                            lblE2PinText1.Visible = True
                            txtE2PinText1.Visible = True
                        Else
                            lblE2PinText1.Visible = False
                            txtE2PinText1.Visible = False
                        End If

                        ' From slot 2 on, only sequence, component and pin text fields exist. The
                        ' range text arrays are never read beyond index 1.
                        If sSequenceTextText(2) <> "" Then
                            lblE2Text2.Text = sSequenceTextText(2)
                            lblE2Text2.Visible = True
                            txtE2Text2.Visible = True
                        Else
                            lblE2Text2.Visible = False
                            txtE2Text2.Visible = False
                        End If

                        ' Component text slot 2 is decided by name entry 2.
                        If sComponentTextText(2) <> "" Then
                            lblE2CompText2.Text = sComponentTextText(2)
                            lblE2CompText2.Visible = True
                            txtE2CompText2.Visible = True
                        Else
                            lblE2CompText2.Visible = False
                            txtE2CompText2.Visible = False
                        End If

                        ' Pin text slot 2 is decided by name entry 2.
                        If sPinTextText(2) <> "" Then
                            lblE2PinText2.Text = sPinTextText(2)
                            lblE2PinText2.Visible = True
                            txtE2PinText2.Visible = True
                        Else
                            lblE2PinText2.Visible = False
                            txtE2PinText2.Visible = False
                        End If

                        ' Sequence text slot 3 is decided by name entry 3.
                        If sSequenceTextText(3) <> "" Then
                            lblE2Text3.Text = sSequenceTextText(3)
                            lblE2Text3.Visible = True
                            txtE2Text3.Visible = True
                        Else
                            lblE2Text3.Visible = False
                            txtE2Text3.Visible = False
                        End If

                        ' Component text slot 3 is decided by name entry 3.
                        If sComponentTextText(3) <> "" Then
                            lblE2CompText3.Text = sComponentTextText(3)
                            lblE2CompText3.Visible = True
                            txtE2CompText3.Visible = True
                        Else
                            lblE2CompText3.Visible = False
                            txtE2CompText3.Visible = False
                        End If

                        ' Pin text slot 3 is decided by name entry 3.
                        If sPinTextText(3) <> "" Then
                            lblE2PinText3.Text = sPinTextText(3)
                            lblE2PinText3.Visible = True
                            txtE2PinText3.Visible = True
                        Else
                            lblE2PinText3.Visible = False
                            txtE2PinText3.Visible = False
                        End If

                        ' Sequence text slot 4 is decided by name entry 4.
                        If sSequenceTextText(4) <> "" Then
                            lblE2Text4.Text = sSequenceTextText(4)
                            lblE2Text4.Visible = True
                            txtE2Text4.Visible = True
                        Else
                            lblE2Text4.Visible = False
                            txtE2Text4.Visible = False
                        End If

                        ' Component text slot 4 is decided by name entry 4.
                        If sComponentTextText(4) <> "" Then
                            lblE2CompText4.Text = sComponentTextText(4)
                            lblE2CompText4.Visible = True
                            txtE2CompText4.Visible = True
                        Else
                            lblE2CompText4.Visible = False
                            txtE2CompText4.Visible = False
                        End If

                        ' Pin text slot 4 is decided by name entry 4.
                        If sPinTextText(4) <> "" Then
                            lblE2PinText4.Text = sPinTextText(4)
                            lblE2PinText4.Visible = True
                            txtE2PinText4.Visible = True
                        Else
                            lblE2PinText4.Visible = False
                            txtE2PinText4.Visible = False
                        End If

                        ' Sequence text slot 5 is the last sequence text field.
                        If sSequenceTextText(5) <> "" Then
                            lblE2Text5.Text = sSequenceTextText(5)
                            lblE2Text5.Visible = True
                            txtE2Text5.Visible = True
                        Else
                            lblE2Text5.Visible = False
                            txtE2Text5.Visible = False
                        End If

                        ' Component text slot 5 is the last component text field.
                        If sComponentTextText(5) <> "" Then
                            lblE2CompText5.Text = sComponentTextText(5)
                            lblE2CompText5.Visible = True
                            txtE2CompText5.Visible = True
                        Else
                            lblE2CompText5.Visible = False
                            txtE2CompText5.Visible = False
                        End If

                        ' Pin text slot 5 is the last pin text field.
                        If sPinTextText(5) <> "" Then
                            lblE2PinText5.Text = sPinTextText(5)
                            lblE2PinText5.Visible = True
                            txtE2PinText5.Visible = True
                        Else
                            lblE2PinText5.Visible = False
                            txtE2PinText5.Visible = False
                        End If

                        ' Checkboxes carry their own caption, so the name becomes the checkbox
                        ' text and no separate label is involved. An empty name hides the checkbox
                        ' in all four ranges.
                        If sBooleanText(0) <> "" Then
                            chkExternal2Range1Boolean0.Text = sBooleanText(0)
                            chkExternal2Range1Boolean0.Visible = True
                            chkExternal2Range2Boolean0.Text = sBooleanText(0)
                            chkExternal2Range2Boolean0.Visible = True
                            chkExternal2Range3Boolean0.Text = sBooleanText(0)
                            chkExternal2Range3Boolean0.Visible = True
                            chkExternal2Range4Boolean0.Text = sBooleanText(0)
                            chkExternal2Range4Boolean0.Visible = True
                        Else
                            ' A hidden checkbox keeps its checked state. Only its visibility
                            ' changes.
                            chkExternal2Range1Boolean0.Visible = False
                            chkExternal2Range2Boolean0.Visible = False
                            chkExternal2Range3Boolean0.Visible = False
                            chkExternal2Range4Boolean0.Visible = False
                        End If

                        ' Sequence checkbox 0 is shown with its name as its text when that name is
                        ' non-empty.
                        If sSequenceBooleanText(0) <> "" Then
                            chkE2Boolean0.Text = sSequenceBooleanText(0)
                            chkE2Boolean0.Visible = True
                        Else
                            chkE2Boolean0.Visible = False
                        End If

                        ' Component checkbox 0 uses the same name-only rule.
                        If sComponentBooleanText(0) <> "" Then
                            chkE2CompBoolean0.Text = sComponentBooleanText(0)
                            chkE2CompBoolean0.Visible = True
                        Else
                            chkE2CompBoolean0.Visible = False
                        End If

                        ' Pin checkbox 0 uses the same name-only rule.
                        If sPinBooleanText(0) <> "" Then
                            chkE2PinBoolean0.Text = sPinBooleanText(0)
                            chkE2PinBoolean0.Visible = True
                        Else
                            chkE2PinBoolean0.Visible = False
                        End If

                        ' Range checkbox 1 repeats the checkbox 0 handling across all four ranges,
                        ' using name entry 1.
                        If sBooleanText(1) <> "" Then
                            chkExternal2Range1Boolean1.Text = sBooleanText(1)
                            chkExternal2Range1Boolean1.Visible = True
                            chkExternal2Range2Boolean1.Text = sBooleanText(1)
                            chkExternal2Range2Boolean1.Visible = True
                            chkExternal2Range3Boolean1.Text = sBooleanText(1)
                            chkExternal2Range3Boolean1.Visible = True
                            chkExternal2Range4Boolean1.Text = sBooleanText(1)
                            chkExternal2Range4Boolean1.Visible = True
                        Else
                            chkExternal2Range1Boolean1.Visible = False
                            chkExternal2Range2Boolean1.Visible = False
                            chkExternal2Range3Boolean1.Visible = False
                            chkExternal2Range4Boolean1.Visible = False
                        End If

                        ' Sequence checkbox 1 is decided by name entry 1.
                        If sSequenceBooleanText(1) <> "" Then
                            chkE2Boolean1.Text = sSequenceBooleanText(1)
                            chkE2Boolean1.Visible = True
                        Else
                            chkE2Boolean1.Visible = False
                        End If

                        ' Component checkbox 1 is decided by name entry 1.
                        If sComponentBooleanText(1) <> "" Then
                            chkE2CompBoolean1.Text = sComponentBooleanText(1)
                            chkE2CompBoolean1.Visible = True
                        Else
                            chkE2CompBoolean1.Visible = False
                        End If

                        ' Pin checkbox 1 is decided by name entry 1.
                        If sPinBooleanText(1) <> "" Then
                            chkE2PinBoolean1.Text = sPinBooleanText(1)
                            chkE2PinBoolean1.Visible = True
                        Else
                            chkE2PinBoolean1.Visible = False
                        End If


                        ' From slot 2 on, only the sequence, component and pin checkboxes remain.
                        ' The range groups have two checkboxes each.
                        If sSequenceBooleanText(2) <> "" Then
                            chkE2Boolean2.Text = sSequenceBooleanText(2)
                            chkE2Boolean2.Visible = True
                        Else
                            chkE2Boolean2.Visible = False
                        End If

                        ' Component checkbox 2 is decided by name entry 2.
                        If sComponentBooleanText(2) <> "" Then
                            chkE2CompBoolean2.Text = sComponentBooleanText(2)
                            chkE2CompBoolean2.Visible = True
                        Else
                            chkE2CompBoolean2.Visible = False
                        End If

                        ' Pin checkbox 2 is decided by name entry 2.
                        If sPinBooleanText(2) <> "" Then
                            chkE2PinBoolean2.Text = sPinBooleanText(2)
                            chkE2PinBoolean2.Visible = True
                        Else
                            chkE2PinBoolean2.Visible = False
                        End If

                        ' Sequence checkbox 3 is decided by name entry 3.
                        If sSequenceBooleanText(3) <> "" Then
                            chkE2Boolean3.Text = sSequenceBooleanText(3)
                            chkE2Boolean3.Visible = True
                        Else
                            chkE2Boolean3.Visible = False
                        End If

                        ' Component checkbox 3 is decided by name entry 3.
                        If sComponentBooleanText(3) <> "" Then
                            chkE2CompBoolean3.Text = sComponentBooleanText(3)
                            chkE2CompBoolean3.Visible = True
                        Else
                            chkE2CompBoolean3.Visible = False
                        End If

                        ' Pin checkbox 3 is decided by name entry 3.
                        If sPinBooleanText(3) <> "" Then
                            chkE2PinBoolean3.Text = sPinBooleanText(3)
                            chkE2PinBoolean3.Visible = True
                        Else
                            chkE2PinBoolean3.Visible = False
                        End If

                        ' Sequence checkbox 4 is decided by name entry 4.
                        If sSequenceBooleanText(4) <> "" Then
                            chkE2Boolean4.Text = sSequenceBooleanText(4)
                            chkE2Boolean4.Visible = True
                        Else
                            chkE2Boolean4.Visible = False
                        End If

                        ' Component checkbox 4 is decided by name entry 4.
                        If sComponentBooleanText(4) <> "" Then
                            chkE2CompBoolean4.Text = sComponentBooleanText(4)
                            chkE2CompBoolean4.Visible = True
                        Else
                            chkE2CompBoolean4.Visible = False
                        End If

                        ' Pin checkbox 4 is decided by name entry 4.
                        If sPinBooleanText(4) <> "" Then
                            chkE2PinBoolean4.Text = sPinBooleanText(4)
                            chkE2PinBoolean4.Visible = True
                        Else
                            chkE2PinBoolean4.Visible = False
                        End If

                        ' Sequence checkbox 5 is the last sequence control set up.
                        If sSequenceBooleanText(5) <> "" Then
                            chkE2Boolean5.Text = sSequenceBooleanText(5)
                            chkE2Boolean5.Visible = True
                        Else
                            chkE2Boolean5.Visible = False
                        End If

                        ' Component checkbox 5 is the last component control set up.
                        If sComponentBooleanText(5) <> "" Then
                            chkE2CompBoolean5.Text = sComponentBooleanText(5)
                            chkE2CompBoolean5.Visible = True
                        Else
                            chkE2CompBoolean5.Visible = False
                        End If

                        ' Pin checkbox 5 is the final step on the success path. Reaching it means
                        ' every returned array was long enough.
                        If sPinBooleanText(5) <> "" Then
                            chkE2PinBoolean5.Text = sPinBooleanText(5)
                            chkE2PinBoolean5.Visible = True
                        Else
                            chkE2PinBoolean5.Visible = False
                        End If
                    Else
                        ' Reached when a name exists but the feature test fails. No tester
                        ' entries, tabs or lists are added, and the enable checkbox is hidden.
                        chkSequenceExternal2Enable.Visible = False
                    End If
                Else
                    ' Reached when slot 1 holds no name. As in the feature-test branch, nothing is
                    ' added and the enable checkbox is hidden.
                    chkSequenceExternal2Enable.Visible = False
                End If
            End If
        Catch ex As Exception
            ' The exception is reported and not rethrown, so the form still opens. The caller gets
            ' no sign that setup stopped part way.
            DisplayException(ex)
        End Try
    End Sub

End Class
