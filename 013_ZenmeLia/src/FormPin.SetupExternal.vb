Option Strict Off
Option Explicit On


Partial Public Class FormPin
    Inherits System.Windows.Forms.Form

#Region "General"

    ''' <summary>
    ''' Rebuilds the pin window's external-instrument tabs from the current global driver and
    ''' licence state, so it can be called again to refresh the window. All four external tabs are
    ''' first taken out of the tab control. Then, if a driver object exists, each of the four
    ''' instrument slots is checked against its name and licence features. Each tab that passes is
    ''' added back, titled with the instrument name, and filled from the driver's per-instrument
    ''' names, value lists and tooltips. Each control slot is shown only when the driver supplies a
    ''' name for it, and hidden otherwise.
    ''' </summary>
    Private Sub SetupExternal()
        ' A single handler covers all four tabs. A failure in any driver call or array index ends
        ' setup at that point. Tabs added and controls set up before the failure keep their new
        ' state, and the remaining tabs are skipped.
        Try
            'reset
            TabControl.TabPages.Remove(tabExternal1)
            ' All four external tabs are removed before any is re-added. Because of this, a
            ' repeated call never leaves a stale tab, and the surviving tabs are always appended
            ' after the form's other pages in the fixed order 1, 2, 3, 4. An unlicensed or unnamed
            ' slot leaves no gap; the next tab simply moves up.
            TabControl.TabPages.Remove(tabExternal2)
            TabControl.TabPages.Remove(tabExternal3)
            TabControl.TabPages.Remove(tabExternal4)
            'enable
            If Not g_External Is Nothing Then
                ' These four arrays are filled again for each tab that passes its check. They hold
                ' nothing from one tab to the next except through reassignment, so every tab block
                ' must load its own names before it reads them.
                Dim boolNames() As String
                Dim selNames() As String
                Dim textNames() As String
                ' One array serves three purposes in turn. It holds selection tooltips, then text
                ' tooltips, then checkbox tooltips, and each group reassigns it before use. Entry
                ' k always pairs with name k of the group currently being set up.
                Dim tooltips() As String
                ' VB's And and Or here do not short-circuit, so every licence query runs on each
                ' call. Not, And and Or bind in that order, so the name exclusions apply only to
                ' the SDK term. For example, a name of "N9938A" with only the SDK feature gives
                ' True And True And False, then False Or False, and the tab stays hidden. Any
                ' other non-empty name under the same licence shows the tab. An empty name hides
                ' the tab whatever the licence.
                If g_ExternalSystemNames(0) <> "" And (Activation.GetNFSAFeature() Or Activation.GetAccessRFFeature() Or (Activation.GetWorkstationSDKFeature() And g_ExternalSystemNames(0) <> "NFSA" And g_ExternalSystemNames(0) <> "N9938A") Or Activation.GetPrototypeFeature()) Then
                    ' Add appends the page at the end of the collection, after any page already
                    ' present.
                    TabControl.TabPages.Add(tabExternal1)
                    ' The tab control's Controls collection holds its tab pages, so after the Add,
                    ' the count minus one indexes the page just appended. The tab's caption is set
                    ' to the instrument name.
                    TabControl.TabPages(TabControl.Controls.Count - 1).Text = g_ExternalSystemNames(0)
                    ' The driver numbers instruments from 1 while the name array is numbered from
                    ' 0. Tab 1 therefore reads name index 0 but asks the driver for instrument 1.
                    ' Each name array is read at indices 0 to 5 below, so the driver must return
                    ' at least six entries.
                    selNames = g_External.GetPinSelectionNames(1)
                    textNames = g_External.GetPinTextNames(1)
                    boolNames = g_External.GetPinBooleanNames(1)
                    ' At this point tooltips holds the selection tooltips. The text tooltips and
                    ' checkbox tooltips replace it later, after all six dropdowns are done.
                    tooltips = g_External.GetPinSelectionTooltips(1)
                    'cboSetting0-5
                    cboE1Setting0.Items.Clear()
                    ' All six dropdowns are emptied before any is refilled. Otherwise a second
                    ' call would append the value list again and duplicate every entry. A dropdown
                    ' that ends up hidden is still left empty.
                    cboE1Setting1.Items.Clear()
                    cboE1Setting2.Items.Clear()
                    cboE1Setting3.Items.Clear()
                    cboE1Setting4.Items.Clear()
                    cboE1Setting5.Items.Clear()
                    ' A dropdown is shown only when both its name and the first entry of its value
                    ' list are non-empty. With Option Strict Off, a Nothing string compares equal
                    ' to "", so a missing name also hides the slot.
                    If selNames(0) <> "" Then
                        ' Only element 0 of the value list is tested. An empty array makes this
                        ' index throw, which ends setup through the handler. Entries after the
                        ' first are not checked before they are added.
                        If g_External.GetPinSelection0Values(1)(0) <> "" Then
                            ' The value list is fetched a second time here, and it is that second
                            ' result that fills the dropdown. The slot's label text and tooltip
                            ' are set only on this path.
                            cboE1Setting0.Items.AddRange(g_External.GetPinSelection0Values(1))
                            lblE1Setting0.Text = selNames(0)
                            cboE1Setting0.Visible = True
                            ' The tooltip is read only for a slot whose name is non-empty. The
                            ' tooltip array therefore needs an entry at each such index, but not
                            ' beyond it.
                            ToolTip1.SetToolTip(cboE1Setting0, tooltips(0))
                            lblE1Setting0.Visible = True
                        Else
                            ' A name with no values is treated the same as no name: both the
                            ' dropdown and its label are hidden. The label keeps whatever text it
                            ' had from an earlier call.
                            cboE1Setting0.Visible = False
                            lblE1Setting0.Visible = False
                        End If
                    Else
                        cboE1Setting0.Visible = False
                        lblE1Setting0.Visible = False
                    End If
                    ' Each of the six slots is decided on its own, so visible dropdowns can have
                    ' hidden ones between them. The layout does not close those gaps.
                    If selNames(1) <> "" Then
                        If g_External.GetPinSelection1Values(1)(0) <> "" Then
                            cboE1Setting1.Items.AddRange(g_External.GetPinSelection1Values(1))
                            lblE1Setting1.Text = selNames(1)
                            cboE1Setting1.Visible = True
                            ToolTip1.SetToolTip(cboE1Setting1, tooltips(1))
                            lblE1Setting1.Visible = True
                        Else
                            cboE1Setting1.Visible = False
                            lblE1Setting1.Visible = False
                        End If
                    Else
                        ' This hidden path leaves the dropdown's tooltip as it was; only
                        ' visibility changes.
                        cboE1Setting1.Visible = False
                        lblE1Setting1.Visible = False
                    End If
                    If selNames(2) <> "" Then
                        If g_External.GetPinSelection2Values(1)(0) <> "" Then
                            cboE1Setting2.Items.AddRange(g_External.GetPinSelection2Values(1))
                            lblE1Setting2.Text = selNames(2)
                            cboE1Setting2.Visible = True
                            ToolTip1.SetToolTip(cboE1Setting2, tooltips(2))
                            lblE1Setting2.Visible = True
                        Else
                            cboE1Setting2.Visible = False
                            lblE1Setting2.Visible = False
                        End If
                    Else
                        cboE1Setting2.Visible = False
                        lblE1Setting2.Visible = False
                    End If
                    If selNames(3) <> "" Then
                        If g_External.GetPinSelection3Values(1)(0) <> "" Then
                            cboE1Setting3.Items.AddRange(g_External.GetPinSelection3Values(1))
                            lblE1Setting3.Text = selNames(3)
                            cboE1Setting3.Visible = True
                            ToolTip1.SetToolTip(cboE1Setting3, tooltips(3))
                            lblE1Setting3.Visible = True
                        Else
                            cboE1Setting3.Visible = False
                            lblE1Setting3.Visible = False
                        End If
                    Else
                        cboE1Setting3.Visible = False
                        lblE1Setting3.Visible = False
                    End If
                    If selNames(4) <> "" Then
                        If g_External.GetPinSelection4Values(1)(0) <> "" Then
                            cboE1Setting4.Items.AddRange(g_External.GetPinSelection4Values(1))
                            lblE1Setting4.Text = selNames(4)
                            cboE1Setting4.Visible = True
                            ToolTip1.SetToolTip(cboE1Setting4, tooltips(4))
                            lblE1Setting4.Visible = True
                        Else
                            cboE1Setting4.Visible = False
                            lblE1Setting4.Visible = False
                        End If
                    Else
                        cboE1Setting4.Visible = False
                        lblE1Setting4.Visible = False
                    End If
                    ' Slot 5 is the last dropdown. Value list k always comes from the driver
                    ' method with k in its name, so slot and method must stay matched if slots are
                    ' reordered.
                    If selNames(5) <> "" Then
                        If g_External.GetPinSelection5Values(1)(0) <> "" Then
                            cboE1Setting5.Items.AddRange(g_External.GetPinSelection5Values(1))
                            lblE1Setting5.Text = selNames(5)
                            cboE1Setting5.Visible = True
                            ToolTip1.SetToolTip(cboE1Setting5, tooltips(5))
                            lblE1Setting5.Visible = True
                        Else
                            cboE1Setting5.Visible = False
                            lblE1Setting5.Visible = False
                        End If
                    Else
                        cboE1Setting5.Visible = False
                        lblE1Setting5.Visible = False
                    End If
                    ' The selection tooltips are replaced here by the text-field tooltips for
                    ' instrument 1. The order matters: the dropdown block above must finish before
                    ' this reassignment.
                    tooltips = g_External.GetPinTextTooltips(1)
                    'lblText0-5,txtText0-5
                    If textNames(0) <> "" Then
                        ' Text fields show or hide with their label on a name test alone. They
                        ' have no value list, and their existing contents are not cleared here.
                        lblE1Text0.Text = textNames(0)
                        lblE1Text0.Visible = True
                        txtE1Text0.Visible = True
                        ToolTip1.SetToolTip(txtE1Text0, tooltips(0))
                    Else
                        lblE1Text0.Visible = False
                        ' A hidden text field keeps its typed value and tooltip. Only its
                        ' visibility and its label's visibility change.
                        txtE1Text0.Visible = False
                    End If
                    If textNames(1) <> "" Then
                        lblE1Text1.Text = textNames(1)
                        lblE1Text1.Visible = True
                        txtE1Text1.Visible = True
                        ToolTip1.SetToolTip(txtE1Text1, tooltips(1))
                    Else
                        lblE1Text1.Visible = False
                        txtE1Text1.Visible = False
                    End If
                    If textNames(2) <> "" Then
                        lblE1Text2.Text = textNames(2)
                        lblE1Text2.Visible = True
                        txtE1Text2.Visible = True
                        ToolTip1.SetToolTip(txtE1Text2, tooltips(2))
                    Else
                        lblE1Text2.Visible = False
                        txtE1Text2.Visible = False
                    End If
                    If textNames(3) <> "" Then
                        lblE1Text3.Text = textNames(3)
                        lblE1Text3.Visible = True
                        txtE1Text3.Visible = True
                        ToolTip1.SetToolTip(txtE1Text3, tooltips(3))
                    Else
                        lblE1Text3.Visible = False
                        txtE1Text3.Visible = False
                    End If
                    If textNames(4) <> "" Then
                        lblE1Text4.Text = textNames(4)
                        lblE1Text4.Visible = True
                        txtE1Text4.Visible = True
                        ToolTip1.SetToolTip(txtE1Text4, tooltips(4))
                    Else
                        lblE1Text4.Visible = False
                        txtE1Text4.Visible = False
                    End If
                    ' Slot 5 is the last text field. It follows the same name-only rule as the
                    ' other text slots.
                    If textNames(5) <> "" Then
                        lblE1Text5.Text = textNames(5)
                        lblE1Text5.Visible = True
                        txtE1Text5.Visible = True
                        ToolTip1.SetToolTip(txtE1Text5, tooltips(5))
                    Else
                        lblE1Text5.Visible = False
                        txtE1Text5.Visible = False
                    End If
                    ' The text tooltips are replaced by the checkbox tooltips, indexed like
                    ' boolNames.
                    tooltips = g_External.GetPinBooleanTooltips(1)
                    'chkBoolean0-5
                    If boolNames(0) <> "" Then
                        ' A checkbox carries its own caption, so its name goes into its Text and
                        ' it needs no separate label.
                        chkE1Boolean0.Text = boolNames(0)
                        chkE1Boolean0.Visible = True
                        ToolTip1.SetToolTip(chkE1Boolean0, tooltips(0))
                    Else
                        ' Hiding leaves the Checked state and caption untouched. Only visibility
                        ' is changed.
                        chkE1Boolean0.Visible = False
                    End If
                    If boolNames(1) <> "" Then
                        chkE1Boolean1.Text = boolNames(1)
                        chkE1Boolean1.Visible = True
                        ToolTip1.SetToolTip(chkE1Boolean1, tooltips(1))
                    Else
                        chkE1Boolean1.Visible = False
                    End If
                    If boolNames(2) <> "" Then
                        chkE1Boolean2.Text = boolNames(2)
                        chkE1Boolean2.Visible = True
                        ToolTip1.SetToolTip(chkE1Boolean2, tooltips(2))
                    Else
                        chkE1Boolean2.Visible = False
                    End If
                    If boolNames(3) <> "" Then
                        chkE1Boolean3.Text = boolNames(3)
                        chkE1Boolean3.Visible = True
                        ToolTip1.SetToolTip(chkE1Boolean3, tooltips(3))
                    Else
                        chkE1Boolean3.Visible = False
                    End If
                    If boolNames(4) <> "" Then
                        chkE1Boolean4.Text = boolNames(4)
                        chkE1Boolean4.Visible = True
                        ToolTip1.SetToolTip(chkE1Boolean4, tooltips(4))
                    Else
                        chkE1Boolean4.Visible = False
                    End If
                    ' Slot 5 is the last checkbox on tab 1. After it, control passes to tab 2's
                    ' check regardless of the result here.
                    If boolNames(5) <> "" Then
                        chkE1Boolean5.Text = boolNames(5)
                        chkE1Boolean5.Visible = True
                        ToolTip1.SetToolTip(chkE1Boolean5, tooltips(5))
                    Else
                        chkE1Boolean5.Visible = False
                    End If
                End If
                ' Tab 2 uses name index 1 and driver instrument 2. The SDK term excludes the names
                ' "L3 Scope" and "EME", while the L3 scope, EME and prototype features each admit
                ' any non-empty name. For example, "EME" with only the SDK feature gives True And
                ' True And False, so the tab stays hidden. The same name under the EME feature
                ' shows it.
                If g_ExternalSystemNames(1) <> "" And (Activation.GetL3ScopeFeature() Or (Activation.GetWorkstationSDKFeature() And g_ExternalSystemNames(1) <> "L3 Scope" And g_ExternalSystemNames(1) <> "EME") Or Activation.GetEMEFeature() Or Activation.GetPrototypeFeature()) Then
                    ' The tab is appended after tab 1 when tab 1 was shown; otherwise it lands
                    ' directly after the form's other pages.
                    TabControl.TabPages.Add(tabExternal2)
                    TabControl.TabPages(TabControl.Controls.Count - 1).Text = g_ExternalSystemNames(1)
                    ' Each driver query now passes 2, so every value list, name and tooltip on
                    ' this tab comes from instrument 2's driver descriptions.
                    selNames = g_External.GetPinSelectionNames(2)
                    textNames = g_External.GetPinTextNames(2)
                    boolNames = g_External.GetPinBooleanNames(2)
                    tooltips = g_External.GetPinSelectionTooltips(2)
                    'cboSetting0-5
                    cboE2Setting0.Items.Clear()
                    ' Tab 2's six dropdowns are cleared for the same reason as tab 1's: a refresh
                    ' must not duplicate items.
                    cboE2Setting1.Items.Clear()
                    cboE2Setting2.Items.Clear()
                    cboE2Setting3.Items.Clear()
                    cboE2Setting4.Items.Clear()
                    cboE2Setting5.Items.Clear()
                    If selNames(0) <> "" Then
                        ' The first value is tested just as on tab 1. An empty list here throws,
                        ' which stops tab 2 partway and skips tabs 3 and 4.
                        If g_External.GetPinSelection0Values(2)(0) <> "" Then
                            cboE2Setting0.Items.AddRange(g_External.GetPinSelection0Values(2))
                            lblE2Setting0.Text = selNames(0)
                            cboE2Setting0.Visible = True
                            ' The tooltip index follows the dropdown's slot number, taken from the
                            ' selection tooltip array loaded for instrument 2.
                            ToolTip1.SetToolTip(cboE2Setting0, tooltips(0))
                            lblE2Setting0.Visible = True
                        Else
                            cboE2Setting0.Visible = False
                            lblE2Setting0.Visible = False
                        End If
                    Else
                        cboE2Setting0.Visible = False
                        lblE2Setting0.Visible = False
                    End If
                    ' Slots on tab 2 are independent, as on tab 1. The same driver method family
                    ' is queried with instrument number 2.
                    If selNames(1) <> "" Then
                        If g_External.GetPinSelection1Values(2)(0) <> "" Then
                            cboE2Setting1.Items.AddRange(g_External.GetPinSelection1Values(2))
                            lblE2Setting1.Text = selNames(1)
                            cboE2Setting1.Visible = True
                            ToolTip1.SetToolTip(cboE2Setting1, tooltips(1))
                            lblE2Setting1.Visible = True
                        Else
                            cboE2Setting1.Visible = False
                            lblE2Setting1.Visible = False
                        End If
                    Else
                        cboE2Setting1.Visible = False
                        lblE2Setting1.Visible = False
                    End If
                    If selNames(2) <> "" Then
                        If g_External.GetPinSelection2Values(2)(0) <> "" Then
                            cboE2Setting2.Items.AddRange(g_External.GetPinSelection2Values(2))
                            lblE2Setting2.Text = selNames(2)
                            cboE2Setting2.Visible = True
                            ToolTip1.SetToolTip(cboE2Setting2, tooltips(2))
                            lblE2Setting2.Visible = True
                        Else
                            cboE2Setting2.Visible = False
                            lblE2Setting2.Visible = False
                        End If
                    Else
                        cboE2Setting2.Visible = False
                        lblE2Setting2.Visible = False
                    End If
                    If selNames(3) <> "" Then
                        If g_External.GetPinSelection3Values(2)(0) <> "" Then
                            cboE2Setting3.Items.AddRange(g_External.GetPinSelection3Values(2))
                            lblE2Setting3.Text = selNames(3)
                            cboE2Setting3.Visible = True
                            ToolTip1.SetToolTip(cboE2Setting3, tooltips(3))
                            lblE2Setting3.Visible = True
                        Else
                            cboE2Setting3.Visible = False
                            lblE2Setting3.Visible = False
                        End If
                    Else
                        cboE2Setting3.Visible = False
                        lblE2Setting3.Visible = False
                    End If
                    If selNames(4) <> "" Then
                        If g_External.GetPinSelection4Values(2)(0) <> "" Then
                            cboE2Setting4.Items.AddRange(g_External.GetPinSelection4Values(2))
                            lblE2Setting4.Text = selNames(4)
                            cboE2Setting4.Visible = True
                            ToolTip1.SetToolTip(cboE2Setting4, tooltips(4))
                            lblE2Setting4.Visible = True
                        Else
                            cboE2Setting4.Visible = False
                            lblE2Setting4.Visible = False
                        End If
                    Else
                        cboE2Setting4.Visible = False
                        lblE2Setting4.Visible = False
                    End If
                    If selNames(5) <> "" Then
                        If g_External.GetPinSelection5Values(2)(0) <> "" Then
                            cboE2Setting5.Items.AddRange(g_External.GetPinSelection5Values(2))
                            lblE2Setting5.Text = selNames(5)
                            cboE2Setting5.Visible = True
                            ToolTip1.SetToolTip(cboE2Setting5, tooltips(5))
                            lblE2Setting5.Visible = True
                        Else
                            cboE2Setting5.Visible = False
                            lblE2Setting5.Visible = False
                        End If
                    Else
                        cboE2Setting5.Visible = False
                        lblE2Setting5.Visible = False
                    End If
                    ' The tooltips for instrument 2's text fields replace its selection tooltips
                    ' before the text slots are set.
                    tooltips = g_External.GetPinTextTooltips(2)
                    'lblText0-5,txtText0-5
                    If textNames(0) <> "" Then
                        lblE2Text0.Text = textNames(0)
                        lblE2Text0.Visible = True
                        txtE2Text0.Visible = True
                        ToolTip1.SetToolTip(txtE2Text0, tooltips(0))
                    Else
                        lblE2Text0.Visible = False
                        txtE2Text0.Visible = False
                    End If
                    ' As on tab 1, the text field's existing contents survive both showing and
                    ' hiding.
                    If textNames(1) <> "" Then
                        lblE2Text1.Text = textNames(1)
                        lblE2Text1.Visible = True
                        txtE2Text1.Visible = True
                        ToolTip1.SetToolTip(txtE2Text1, tooltips(1))
                    Else
                        lblE2Text1.Visible = False
                        txtE2Text1.Visible = False
                    End If
                    If textNames(2) <> "" Then
                        lblE2Text2.Text = textNames(2)
                        lblE2Text2.Visible = True
                        txtE2Text2.Visible = True
                        ToolTip1.SetToolTip(txtE2Text2, tooltips(2))
                    Else
                        lblE2Text2.Visible = False
                        txtE2Text2.Visible = False
                    End If
                    If textNames(3) <> "" Then
                        lblE2Text3.Text = textNames(3)
                        lblE2Text3.Visible = True
                        txtE2Text3.Visible = True
                        ToolTip1.SetToolTip(txtE2Text3, tooltips(3))
                    Else
                        lblE2Text3.Visible = False
                        txtE2Text3.Visible = False
                    End If
                    If textNames(4) <> "" Then
                        lblE2Text4.Text = textNames(4)
                        lblE2Text4.Visible = True
                        txtE2Text4.Visible = True
                        ToolTip1.SetToolTip(txtE2Text4, tooltips(4))
                    Else
                        lblE2Text4.Visible = False
                        txtE2Text4.Visible = False
                    End If
                    If textNames(5) <> "" Then
                        lblE2Text5.Text = textNames(5)
                        lblE2Text5.Visible = True
                        txtE2Text5.Visible = True
                        ToolTip1.SetToolTip(txtE2Text5, tooltips(5))
                    Else
                        lblE2Text5.Visible = False
                        txtE2Text5.Visible = False
                    End If
                    ' The checkbox tooltips for instrument 2 take over the shared array for the
                    ' last group on this tab.
                    tooltips = g_External.GetPinBooleanTooltips(2)
                    'chkBoolean0-5
                    If boolNames(0) <> "" Then
                        chkE2Boolean0.Text = boolNames(0)
                        chkE2Boolean0.Visible = True
                        ToolTip1.SetToolTip(chkE2Boolean0, tooltips(0))
                    Else
                        chkE2Boolean0.Visible = False
                    End If
                    ' Each checkbox slot reads boolNames and tooltips at the same index. The two
                    ' arrays must line up entry for entry.
                    If boolNames(1) <> "" Then
                        chkE2Boolean1.Text = boolNames(1)
                        chkE2Boolean1.Visible = True
                        ToolTip1.SetToolTip(chkE2Boolean1, tooltips(1))
                    Else
                        chkE2Boolean1.Visible = False
                    End If
                    If boolNames(2) <> "" Then
                        chkE2Boolean2.Text = boolNames(2)
                        chkE2Boolean2.Visible = True
                        ToolTip1.SetToolTip(chkE2Boolean2, tooltips(2))
                    Else
                        chkE2Boolean2.Visible = False
                    End If
                    If boolNames(3) <> "" Then
                        chkE2Boolean3.Text = boolNames(3)
                        chkE2Boolean3.Visible = True
                        ToolTip1.SetToolTip(chkE2Boolean3, tooltips(3))
                    Else
                        chkE2Boolean3.Visible = False
                    End If
                    If boolNames(4) <> "" Then
                        chkE2Boolean4.Text = boolNames(4)
                        chkE2Boolean4.Visible = True
                        ToolTip1.SetToolTip(chkE2Boolean4, tooltips(4))
                    Else
                        chkE2Boolean4.Visible = False
                    End If
                    If boolNames(5) <> "" Then
                        chkE2Boolean5.Text = boolNames(5)
                        chkE2Boolean5.Visible = True
                        ToolTip1.SetToolTip(chkE2Boolean5, tooltips(5))
                    Else
                        chkE2Boolean5.Visible = False
                    End If
                End If
                ' Tab 3 has no name exclusions. Any non-empty name at index 2 is shown when the NI
                ' scope, SDK or prototype feature is present. For example, with only the SDK
                ' feature, every non-empty name passes, unlike tabs 1 and 2.
                If g_ExternalSystemNames(2) <> "" And (Activation.GetNIScopeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) Then
                    TabControl.TabPages.Add(tabExternal3)
                    ' The caption index is one less than the driver index used below, because
                    ' names count from 0 and instruments from 1.
                    TabControl.TabPages(TabControl.Controls.Count - 1).Text = g_ExternalSystemNames(2)
                    ' Every driver query in this block passes 3, selecting the third instrument's
                    ' descriptions.
                    selNames = g_External.GetPinSelectionNames(3)
                    textNames = g_External.GetPinTextNames(3)
                    boolNames = g_External.GetPinBooleanNames(3)
                    tooltips = g_External.GetPinSelectionTooltips(3)
                    'cboSetting0-5
                    cboE3Setting0.Items.Clear()
                    ' Clearing comes first so that the AddRange calls below start from empty
                    ' lists.
                    cboE3Setting1.Items.Clear()
                    cboE3Setting2.Items.Clear()
                    cboE3Setting3.Items.Clear()
                    cboE3Setting4.Items.Clear()
                    cboE3Setting5.Items.Clear()
                    If selNames(0) <> "" Then
                        ' The value list for slot 0 of instrument 3 must have a non-empty first
                        ' entry for the dropdown and its label to appear.
                        If g_External.GetPinSelection0Values(3)(0) <> "" Then
                            cboE3Setting0.Items.AddRange(g_External.GetPinSelection0Values(3))
                            lblE3Setting0.Text = selNames(0)
                            cboE3Setting0.Visible = True
                            ToolTip1.SetToolTip(cboE3Setting0, tooltips(0))
                            lblE3Setting0.Visible = True
                        Else
                            cboE3Setting0.Visible = False
                            lblE3Setting0.Visible = False
                        End If
                    Else
                        cboE3Setting0.Visible = False
                        lblE3Setting0.Visible = False
                    End If
                    If selNames(1) <> "" Then
                        If g_External.GetPinSelection1Values(3)(0) <> "" Then
                            cboE3Setting1.Items.AddRange(g_External.GetPinSelection1Values(3))
                            lblE3Setting1.Text = selNames(1)
                            cboE3Setting1.Visible = True
                            ToolTip1.SetToolTip(cboE3Setting1, tooltips(1))
                            lblE3Setting1.Visible = True
                        Else
                            cboE3Setting1.Visible = False
                            lblE3Setting1.Visible = False
                        End If
                    Else
                        cboE3Setting1.Visible = False
                        lblE3Setting1.Visible = False
                    End If
                    ' Slot 2 reads the third entries of selNames and tooltips together with the
                    ' third value-list method.
                    If selNames(2) <> "" Then
                        If g_External.GetPinSelection2Values(3)(0) <> "" Then
                            cboE3Setting2.Items.AddRange(g_External.GetPinSelection2Values(3))
                            lblE3Setting2.Text = selNames(2)
                            cboE3Setting2.Visible = True
                            ToolTip1.SetToolTip(cboE3Setting2, tooltips(2))
                            lblE3Setting2.Visible = True
                        Else
                            cboE3Setting2.Visible = False
                            lblE3Setting2.Visible = False
                        End If
                    Else
                        cboE3Setting2.Visible = False
                        lblE3Setting2.Visible = False
                    End If
                    If selNames(3) <> "" Then
                        If g_External.GetPinSelection3Values(3)(0) <> "" Then
                            cboE3Setting3.Items.AddRange(g_External.GetPinSelection3Values(3))
                            lblE3Setting3.Text = selNames(3)
                            cboE3Setting3.Visible = True
                            ToolTip1.SetToolTip(cboE3Setting3, tooltips(3))
                            lblE3Setting3.Visible = True
                        Else
                            cboE3Setting3.Visible = False
                            lblE3Setting3.Visible = False
                        End If
                    Else
                        cboE3Setting3.Visible = False
                        lblE3Setting3.Visible = False
                    End If
                    If selNames(4) <> "" Then
                        If g_External.GetPinSelection4Values(3)(0) <> "" Then
                            cboE3Setting4.Items.AddRange(g_External.GetPinSelection4Values(3))
                            lblE3Setting4.Text = selNames(4)
                            cboE3Setting4.Visible = True
                            ToolTip1.SetToolTip(cboE3Setting4, tooltips(4))
                            lblE3Setting4.Visible = True
                        Else
                            cboE3Setting4.Visible = False
                            lblE3Setting4.Visible = False
                        End If
                    Else
                        cboE3Setting4.Visible = False
                        lblE3Setting4.Visible = False
                    End If
                    If selNames(5) <> "" Then
                        If g_External.GetPinSelection5Values(3)(0) <> "" Then
                            cboE3Setting5.Items.AddRange(g_External.GetPinSelection5Values(3))
                            lblE3Setting5.Text = selNames(5)
                            cboE3Setting5.Visible = True
                            ToolTip1.SetToolTip(cboE3Setting5, tooltips(5))
                            lblE3Setting5.Visible = True
                        Else
                            cboE3Setting5.Visible = False
                            lblE3Setting5.Visible = False
                        End If
                    Else
                        cboE3Setting5.Visible = False
                        lblE3Setting5.Visible = False
                    End If
                    ' The tooltips for instrument 3's text fields replace its selection tooltips.
                    tooltips = g_External.GetPinTextTooltips(3)
                    'lblText0-5,txtText0-5
                    If textNames(0) <> "" Then
                        lblE3Text0.Text = textNames(0)
                        lblE3Text0.Visible = True
                        txtE3Text0.Visible = True
                        ToolTip1.SetToolTip(txtE3Text0, tooltips(0))
                    Else
                        lblE3Text0.Visible = False
                        txtE3Text0.Visible = False
                    End If
                    If textNames(1) <> "" Then
                        lblE3Text1.Text = textNames(1)
                        lblE3Text1.Visible = True
                        txtE3Text1.Visible = True
                        ToolTip1.SetToolTip(txtE3Text1, tooltips(1))
                    Else
                        lblE3Text1.Visible = False
                        txtE3Text1.Visible = False
                    End If
                    ' The name alone decides visibility; the tooltip is only read when the name is
                    ' non-empty.
                    If textNames(2) <> "" Then
                        lblE3Text2.Text = textNames(2)
                        lblE3Text2.Visible = True
                        txtE3Text2.Visible = True
                        ToolTip1.SetToolTip(txtE3Text2, tooltips(2))
                    Else
                        lblE3Text2.Visible = False
                        txtE3Text2.Visible = False
                    End If
                    If textNames(3) <> "" Then
                        lblE3Text3.Text = textNames(3)
                        lblE3Text3.Visible = True
                        txtE3Text3.Visible = True
                        ToolTip1.SetToolTip(txtE3Text3, tooltips(3))
                    Else
                        lblE3Text3.Visible = False
                        txtE3Text3.Visible = False
                    End If
                    If textNames(4) <> "" Then
                        lblE3Text4.Text = textNames(4)
                        lblE3Text4.Visible = True
                        txtE3Text4.Visible = True
                        ToolTip1.SetToolTip(txtE3Text4, tooltips(4))
                    Else
                        lblE3Text4.Visible = False
                        txtE3Text4.Visible = False
                    End If
                    If textNames(5) <> "" Then
                        lblE3Text5.Text = textNames(5)
                        lblE3Text5.Visible = True
                        txtE3Text5.Visible = True
                        ToolTip1.SetToolTip(txtE3Text5, tooltips(5))
                    Else
                        lblE3Text5.Visible = False
                        txtE3Text5.Visible = False
                    End If
                    ' The checkbox tooltips for instrument 3 are loaded last, so the checkbox
                    ' slots read the right group.
                    tooltips = g_External.GetPinBooleanTooltips(3)
                    'chkBoolean0-5
                    If boolNames(0) <> "" Then
                        chkE3Boolean0.Text = boolNames(0)
                        chkE3Boolean0.Visible = True
                        ToolTip1.SetToolTip(chkE3Boolean0, tooltips(0))
                    Else
                        chkE3Boolean0.Visible = False
                    End If
                    If boolNames(1) <> "" Then
                        chkE3Boolean1.Text = boolNames(1)
                        chkE3Boolean1.Visible = True
                        ToolTip1.SetToolTip(chkE3Boolean1, tooltips(1))
                    Else
                        chkE3Boolean1.Visible = False
                    End If
                    If boolNames(2) <> "" Then
                        chkE3Boolean2.Text = boolNames(2)
                        chkE3Boolean2.Visible = True
                        ToolTip1.SetToolTip(chkE3Boolean2, tooltips(2))
                    Else
                        chkE3Boolean2.Visible = False
                    End If
                    If boolNames(3) <> "" Then
                        chkE3Boolean3.Text = boolNames(3)
                        chkE3Boolean3.Visible = True
                        ToolTip1.SetToolTip(chkE3Boolean3, tooltips(3))
                    Else
                        chkE3Boolean3.Visible = False
                    End If
                    If boolNames(4) <> "" Then
                        chkE3Boolean4.Text = boolNames(4)
                        chkE3Boolean4.Visible = True
                        ToolTip1.SetToolTip(chkE3Boolean4, tooltips(4))
                    Else
                        chkE3Boolean4.Visible = False
                    End If
                    ' This is the final checkbox on tab 3. Control then moves to the tab 4 test.
                    If boolNames(5) <> "" Then
                        chkE3Boolean5.Text = boolNames(5)
                        chkE3Boolean5.Visible = True
                        ToolTip1.SetToolTip(chkE3Boolean5, tooltips(5))
                    Else
                        chkE3Boolean5.Visible = False
                    End If
                End If
                ' Tab 4 needs a non-empty name at index 3 and either the prototype or the
                ' workstation SDK feature. No name is excluded, so any named fourth instrument
                ' appears under either licence.
                If g_ExternalSystemNames(3) <> "" And (Activation.GetPrototypeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) Then
                    TabControl.TabPages.Add(tabExternal4)
                    ' As with the other tabs, the caption is set on the page just appended at the
                    ' end of the collection.
                    TabControl.TabPages(TabControl.Controls.Count - 1).Text = g_ExternalSystemNames(3)
                    ' Instrument number 4 is passed to every driver query in this block.
                    selNames = g_External.GetPinSelectionNames(4)
                    textNames = g_External.GetPinTextNames(4)
                    boolNames = g_External.GetPinBooleanNames(4)
                    tooltips = g_External.GetPinSelectionTooltips(4)
                    'cboSetting0-5
                    cboE4Setting0.Items.Clear()
                    ' The dropdowns are cleared up front, which keeps repeated calls from stacking
                    ' items.
                    cboE4Setting1.Items.Clear()
                    cboE4Setting2.Items.Clear()
                    cboE4Setting3.Items.Clear()
                    cboE4Setting4.Items.Clear()
                    cboE4Setting5.Items.Clear()
                    If selNames(0) <> "" Then
                        ' Both the slot's name and the first value of its list must be non-empty.
                        ' Otherwise the dropdown and label are hidden, and the dropdown stays
                        ' empty after the clear.
                        If g_External.GetPinSelection0Values(4)(0) <> "" Then
                            cboE4Setting0.Items.AddRange(g_External.GetPinSelection0Values(4))
                            lblE4Setting0.Text = selNames(0)
                            cboE4Setting0.Visible = True
                            ToolTip1.SetToolTip(cboE4Setting0, tooltips(0))
                            lblE4Setting0.Visible = True
                        Else
                            cboE4Setting0.Visible = False
                            lblE4Setting0.Visible = False
                        End If
                    Else
                        cboE4Setting0.Visible = False
                        lblE4Setting0.Visible = False
                    End If
                    If selNames(1) <> "" Then
                        If g_External.GetPinSelection1Values(4)(0) <> "" Then
                            cboE4Setting1.Items.AddRange(g_External.GetPinSelection1Values(4))
                            lblE4Setting1.Text = selNames(1)
                            cboE4Setting1.Visible = True
                            ToolTip1.SetToolTip(cboE4Setting1, tooltips(1))
                            lblE4Setting1.Visible = True
                        Else
                            cboE4Setting1.Visible = False
                            lblE4Setting1.Visible = False
                        End If
                    Else
                        cboE4Setting1.Visible = False
                        lblE4Setting1.Visible = False
                    End If
                    If selNames(2) <> "" Then
                        If g_External.GetPinSelection2Values(4)(0) <> "" Then
                            cboE4Setting2.Items.AddRange(g_External.GetPinSelection2Values(4))
                            lblE4Setting2.Text = selNames(2)
                            cboE4Setting2.Visible = True
                            ToolTip1.SetToolTip(cboE4Setting2, tooltips(2))
                            lblE4Setting2.Visible = True
                        Else
                            cboE4Setting2.Visible = False
                            lblE4Setting2.Visible = False
                        End If
                    Else
                        cboE4Setting2.Visible = False
                        lblE4Setting2.Visible = False
                    End If
                    If selNames(3) <> "" Then
                        ' The same two-level test applies to slot 3. A Nothing first value counts
                        ' as empty under the VB string comparison.
                        If g_External.GetPinSelection3Values(4)(0) <> "" Then
                            cboE4Setting3.Items.AddRange(g_External.GetPinSelection3Values(4))
                            lblE4Setting3.Text = selNames(3)
                            cboE4Setting3.Visible = True
                            ToolTip1.SetToolTip(cboE4Setting3, tooltips(3))
                            lblE4Setting3.Visible = True
                        Else
                            cboE4Setting3.Visible = False
                            lblE4Setting3.Visible = False
                        End If
                    Else
                        cboE4Setting3.Visible = False
                        lblE4Setting3.Visible = False
                    End If
                    If selNames(4) <> "" Then
                        If g_External.GetPinSelection4Values(4)(0) <> "" Then
                            cboE4Setting4.Items.AddRange(g_External.GetPinSelection4Values(4))
                            lblE4Setting4.Text = selNames(4)
                            cboE4Setting4.Visible = True
                            ToolTip1.SetToolTip(cboE4Setting4, tooltips(4))
                            lblE4Setting4.Visible = True
                        Else
                            cboE4Setting4.Visible = False
                            lblE4Setting4.Visible = False
                        End If
                    Else
                        cboE4Setting4.Visible = False
                        lblE4Setting4.Visible = False
                    End If
                    If selNames(5) <> "" Then
                        If g_External.GetPinSelection5Values(4)(0) <> "" Then
                            cboE4Setting5.Items.AddRange(g_External.GetPinSelection5Values(4))
                            lblE4Setting5.Text = selNames(5)
                            cboE4Setting5.Visible = True
                            ToolTip1.SetToolTip(cboE4Setting5, tooltips(5))
                            lblE4Setting5.Visible = True
                        Else
                            cboE4Setting5.Visible = False
                            lblE4Setting5.Visible = False
                        End If
                    Else
                        cboE4Setting5.Visible = False
                        lblE4Setting5.Visible = False
                    End If
                    ' The tooltips for instrument 4's text fields replace its selection tooltips
                    ' before the text slots are set.
                    tooltips = g_External.GetPinTextTooltips(4)
                    'lblText0-5,txtText0-5
                    If textNames(0) <> "" Then
                        lblE4Text0.Text = textNames(0)
                        lblE4Text0.Visible = True
                        txtE4Text0.Visible = True
                        ToolTip1.SetToolTip(txtE4Text0, tooltips(0))
                    Else
                        lblE4Text0.Visible = False
                        txtE4Text0.Visible = False
                    End If
                    If textNames(1) <> "" Then
                        lblE4Text1.Text = textNames(1)
                        lblE4Text1.Visible = True
                        txtE4Text1.Visible = True
                        ToolTip1.SetToolTip(txtE4Text1, tooltips(1))
                    Else
                        lblE4Text1.Visible = False
                        txtE4Text1.Visible = False
                    End If
                    ' The text field's tooltip is set only when it becomes visible; a hidden field
                    ' keeps its earlier tooltip.
                    If textNames(2) <> "" Then
                        lblE4Text2.Text = textNames(2)
                        lblE4Text2.Visible = True
                        txtE4Text2.Visible = True
                        ToolTip1.SetToolTip(txtE4Text2, tooltips(2))
                    Else
                        lblE4Text2.Visible = False
                        txtE4Text2.Visible = False
                    End If
                    If textNames(3) <> "" Then
                        lblE4Text3.Text = textNames(3)
                        lblE4Text3.Visible = True
                        txtE4Text3.Visible = True
                        ToolTip1.SetToolTip(txtE4Text3, tooltips(3))
                    Else
                        lblE4Text3.Visible = False
                        txtE4Text3.Visible = False
                    End If
                    If textNames(4) <> "" Then
                        lblE4Text4.Text = textNames(4)
                        lblE4Text4.Visible = True
                        txtE4Text4.Visible = True
                        ToolTip1.SetToolTip(txtE4Text4, tooltips(4))
                    Else
                        lblE4Text4.Visible = False
                        txtE4Text4.Visible = False
                    End If
                    If textNames(5) <> "" Then
                        lblE4Text5.Text = textNames(5)
                        lblE4Text5.Visible = True
                        txtE4Text5.Visible = True
                        ToolTip1.SetToolTip(txtE4Text5, tooltips(5))
                    Else
                        lblE4Text5.Visible = False
                        txtE4Text5.Visible = False
                    End If
                    ' The checkbox tooltips for instrument 4 are loaded last in this tab.
                    tooltips = g_External.GetPinBooleanTooltips(4)
                    'chkBoolean0-5
                    If boolNames(0) <> "" Then
                        chkE4Boolean0.Text = boolNames(0)
                        chkE4Boolean0.Visible = True
                        ToolTip1.SetToolTip(chkE4Boolean0, tooltips(0))
                    Else
                        chkE4Boolean0.Visible = False
                    End If
                    If boolNames(1) <> "" Then
                        chkE4Boolean1.Text = boolNames(1)
                        chkE4Boolean1.Visible = True
                        ToolTip1.SetToolTip(chkE4Boolean1, tooltips(1))
                    Else
                        chkE4Boolean1.Visible = False
                    End If
                    If boolNames(2) <> "" Then
                        chkE4Boolean2.Text = boolNames(2)
                        chkE4Boolean2.Visible = True
                        ToolTip1.SetToolTip(chkE4Boolean2, tooltips(2))
                    Else
                        chkE4Boolean2.Visible = False
                    End If
                    If boolNames(3) <> "" Then
                        chkE4Boolean3.Text = boolNames(3)
                        chkE4Boolean3.Visible = True
                        ToolTip1.SetToolTip(chkE4Boolean3, tooltips(3))
                    Else
                        chkE4Boolean3.Visible = False
                    End If
                    If boolNames(4) <> "" Then
                        chkE4Boolean4.Text = boolNames(4)
                        chkE4Boolean4.Visible = True
                        ToolTip1.SetToolTip(chkE4Boolean4, tooltips(4))
                    Else
                        chkE4Boolean4.Visible = False
                    End If
                    ' Slot 5 is the last checkbox on the last tab; the method then returns through
                    ' the end of the driver check.
                    If boolNames(5) <> "" Then
                        chkE4Boolean5.Text = boolNames(5)
                        chkE4Boolean5.Visible = True
                        ToolTip1.SetToolTip(chkE4Boolean5, tooltips(5))
                    Else
                        chkE4Boolean5.Visible = False
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception raised by a driver call or an array index ends setup here and is
            ' passed to DisplayException. Tabs and controls already configured before the failure
            ' keep their new state.
            DisplayException(ex)
        End Try
    End Sub
#End Region

End Class
