Imports DorrovelAppDLL
Imports HWVDBConvert
Imports HWVDBDatabase
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DorrovelCompress
Imports Integration

Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

#Region " External System Definitions"

    ''' <summary>
    ''' Rebuilds the four external-instrument tabs. It takes all four off TabControl1, then adds
    ''' back each one whose slot in g_ExternalSystemNames is filled and whose licence test passes.
    ''' Each tab that is added gets its six selection lists, six text fields and six check boxes
    ''' filled from g_External. Slot k of g_ExternalSystemNames pairs with tab k+1 and with the
    ''' argument k+1 passed to every g_External getter, so the first instrument is name index 0 but
    ''' component number 1.
    ''' </summary>
    Private Sub SetupExternal()
        ' One Try covers all four tabs, so an exception anywhere ends the whole setup, for example
        ' a getter returning fewer than six entries. Tabs already added stay, later tabs are not
        ' added, and controls not yet reached keep the text, items and visibility they had before.
        Try
            ' All four pages are taken off first, so the final set depends only on the checks
            ' below. Removing a page that is not in the collection leaves the collection
            ' unchanged, so this works on the first call and on every later call. Pages other than
            ' these four stay where they are, and the external pages that pass are appended after
            ' them.
            TabControl1.TabPages.Remove(tabExternal1)
            TabControl1.TabPages.Remove(tabExternal2)
            TabControl1.TabPages.Remove(tabExternal3)
            TabControl1.TabPages.Remove(tabExternal4)
            ' Without an external definition object none of the four pages is added back, so the
            ' window shows no external tabs. g_ExternalSystemNames is not read in that case.
            If g_External Is Nothing = False Then
                ' These arrays are reassigned in each tab's block. strNames holds selection
                ' captions. strHelp holds selection tooltips first, then text-field tooltips, then
                ' check-box tooltips. tt holds text-field captions and blCfgName holds check-box
                ' captions. blCfgT holds a value list that is only tested, never shown.
                Dim blCfgB() As String, blCfgName() As String, blCfgSV() As String, blCfgT() As String, tt() As String
                Dim strNames() As String, strHelp() As String
                ' VB's And binds tighter than Or. So the test passes when slot 0 is named and one
                ' of these holds: GetNFSAFeature, GetAccessRFFeature or GetPrototypeFeature
                ' passes, or GetWorkstationSDKFeature passes and the name is exactly "N9938A". For
                ' example, the SDK licence alone with the name "NFSA" fails, while the SDK licence
                ' with "N9938A" passes. And and Or do not short-circuit, so every licence getter
                ' is evaluated even when the name is empty.
                If g_ExternalSystemNames(0) <> "" And
                        (Activation.GetNFSAFeature Or
                         Activation.GetWorkstationSDKFeature And g_ExternalSystemNames(0) <> "NFSA" And g_ExternalSystemNames(0) = "N9938A" Or
                         Activation.GetAccessRFFeature Or
                         Activation.GetPrototypeFeature) Then
                    ' Pages are appended, so the tabs that pass appear after the other pages in
                    ' the order 1 to 4. A skipped tab leaves no gap.
                    TabControl1.TabPages.Add(tabExternal1)
                    ' A TabControl's Controls collection holds its pages, so Controls.Count - 1 is
                    ' the index of the page just appended. That page's caption becomes the
                    ' instrument name, for example "N9938A".
                    TabControl1.TabPages(TabControl1.Controls.Count - 1).Text = g_ExternalSystemNames(0)
                    ' Component number 1 is passed because this is the first slot. Every
                    ' g_External call in this block must use the same number, or the tab would mix
                    ' captions and values from different components.
                    strNames = g_External.GetComponentSelectionNames(1)
                    ' tt and blCfgName are read only after the six selection slots are done. They
                    ' are fetched here so that all three caption sets come from the same component
                    ' number.
                    tt = g_External.GetComponentTextNames(1)
                    blCfgName = g_External.GetComponentBooleanNames(1)
                    ' Selection tooltips line up by position with strNames: strHelp(i) becomes the
                    ' tooltip of combo i. Both arrays are read up to index 5, so each needs at
                    ' least six entries.
                    strHelp = g_External.GetComponentSelectionTooltips(1)
                    ' AddRange below appends to whatever the list already holds, so the lists are
                    ' emptied first. Without this, each rebuild would repeat the items. Lists that
                    ' end up hidden are also left empty.
                    cboE1Setting0.Items.Clear()
                    cboE1Setting1.Items.Clear()
                    cboE1Setting2.Items.Clear()
                    cboE1Setting3.Items.Clear()
                    cboE1Setting4.Items.Clear()
                    cboE1Setting5.Items.Clear()
                    ' A selection is shown only when three tests pass in turn: its caption is
                    ' non-empty, its value list has at least one entry, and that first entry is
                    ' non-empty. Every failing branch hides both the combo and its caption label.
                    If strNames(0) <> "" Then
                        ' The value list is fetched here only to test it. The AddRange below asks
                        ' g_External for the same list again, so the items shown come from that
                        ' second call.
                        blCfgT = g_External.GetComponentSelection0Values(1)
                        ' The length is tested before the first entry is read, so an empty array
                        ' is hidden instead of causing an index error.
                        If blCfgT.Length > 0 Then
                            ' Only the first entry is checked. A list such as {"", "Low"} is
                            ' hidden, while {"Low", ""} is shown with both entries, the empty one
                            ' included.
                            If blCfgT(0) <> "" Then
                                ' With strNames(0) = "Mode" and values {"Auto", "Manual"}, the
                                ' combo gets two items and the label reads "Mode". This code sets
                                ' no selected item, so the combo starts with none chosen.
                                cboE1Setting0.Items.AddRange(g_External.GetComponentSelection0Values(1))
                                ' The label takes its caption only on the shown path. On the
                                ' hidden paths its earlier text is left in place behind Visible =
                                ' False.
                                lblE1Setting0.Text = strNames(0)
                                cboE1Setting0.Visible = True
                                ' The tooltip is attached to the combo only, so the caption label
                                ' gets none from this call.
                                ToolTip.SetToolTip(cboE1Setting0, strHelp(0))
                                lblE1Setting0.Visible = True
                            Else
                                ' An empty first value means the slot has a caption but no usable
                                ' choices. Combo and label are hidden together so a caption never
                                ' appears without its list.
                                cboE1Setting0.Visible = False
                                lblE1Setting0.Visible = False
                            End If
                        Else
                            ' Reached when the value array has no entries. blCfgT(0) is never read
                            ' on this path.
                            cboE1Setting0.Visible = False
                            lblE1Setting0.Visible = False
                        End If
                    Else
                        ' No caption means the slot is unused for this instrument. The values
                        ' getter is not called in this case, so a slot with no caption never shows
                        ' a list.
                        cboE1Setting0.Visible = False
                        lblE1Setting0.Visible = False
                    End If
                    ' Slot 1 repeats slot 0's three tests, using GetComponentSelection1Values,
                    ' strNames(1) and strHelp(1). Each slot has its own values getter rather than
                    ' an index argument, so the getter, the caption index and the tooltip index
                    ' must all change together.
                    If strNames(1) <> "" Then
                        blCfgT = g_External.GetComponentSelection1Values(1)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE1Setting1.Items.AddRange(g_External.GetComponentSelection1Values(1))
                                lblE1Setting1.Text = strNames(1)
                                cboE1Setting1.Visible = True
                                ToolTip.SetToolTip(cboE1Setting1, strHelp(1))
                                lblE1Setting1.Visible = True
                            Else
                                cboE1Setting1.Visible = False
                                lblE1Setting1.Visible = False
                            End If
                        Else
                            cboE1Setting1.Visible = False
                            lblE1Setting1.Visible = False
                        End If
                    Else
                        cboE1Setting1.Visible = False
                        lblE1Setting1.Visible = False
                    End If
                    ' Slot 2 is tested the same way. For example, caption "Range" with values {}
                    ' hides cboE1Setting2 and lblE1Setting2 even though a caption was given.
                    If strNames(2) <> "" Then
                        blCfgT = g_External.GetComponentSelection2Values(1)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE1Setting2.Items.AddRange(g_External.GetComponentSelection2Values(1))
                                lblE1Setting2.Text = strNames(2)
                                cboE1Setting2.Visible = True
                                ToolTip.SetToolTip(cboE1Setting2, strHelp(2))
                                lblE1Setting2.Visible = True
                            Else
                                cboE1Setting2.Visible = False
                                lblE1Setting2.Visible = False
                            End If
                        Else
                            cboE1Setting2.Visible = False
                            lblE1Setting2.Visible = False
                        End If
                    Else
                        cboE1Setting2.Visible = False
                        lblE1Setting2.Visible = False
                    End If
                    ' Slot 3 shows its pair only when the caption and the first value are both
                    ' present. The caption strNames(3) and the tooltip strHelp(3) must stay paired
                    ' with GetComponentSelection3Values.
                    If strNames(3) <> "" Then
                        blCfgT = g_External.GetComponentSelection3Values(1)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE1Setting3.Items.AddRange(g_External.GetComponentSelection3Values(1))
                                lblE1Setting3.Text = strNames(3)
                                cboE1Setting3.Visible = True
                                ToolTip.SetToolTip(cboE1Setting3, strHelp(3))
                                lblE1Setting3.Visible = True
                            Else
                                cboE1Setting3.Visible = False
                                lblE1Setting3.Visible = False
                            End If
                        Else
                            cboE1Setting3.Visible = False
                            lblE1Setting3.Visible = False
                        End If
                    Else
                        cboE1Setting3.Visible = False
                        lblE1Setting3.Visible = False
                    End If
                    ' Slot 4 follows the same pattern. If any of the three tests fails,
                    ' cboE1Setting4 stays empty because it was cleared above.
                    If strNames(4) <> "" Then
                        blCfgT = g_External.GetComponentSelection4Values(1)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE1Setting4.Items.AddRange(g_External.GetComponentSelection4Values(1))
                                lblE1Setting4.Text = strNames(4)
                                cboE1Setting4.Visible = True
                                ToolTip.SetToolTip(cboE1Setting4, strHelp(4))
                                lblE1Setting4.Visible = True
                            Else
                                cboE1Setting4.Visible = False
                                lblE1Setting4.Visible = False
                            End If
                        Else
                            cboE1Setting4.Visible = False
                            lblE1Setting4.Visible = False
                        End If
                    Else
                        cboE1Setting4.Visible = False
                        lblE1Setting4.Visible = False
                    End If
                    ' Slot 5 is the last selection. strNames and strHelp are read up to index 5
                    ' here, so shorter arrays end the setup in the Catch.
                    If strNames(5) <> "" Then
                        blCfgT = g_External.GetComponentSelection5Values(1)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE1Setting5.Items.AddRange(g_External.GetComponentSelection5Values(1))
                                lblE1Setting5.Text = strNames(5)
                                cboE1Setting5.Visible = True
                                ToolTip.SetToolTip(cboE1Setting5, strHelp(5))
                                lblE1Setting5.Visible = True
                            Else
                                cboE1Setting5.Visible = False
                                lblE1Setting5.Visible = False
                            End If
                        Else
                            cboE1Setting5.Visible = False
                            lblE1Setting5.Visible = False
                        End If
                    Else
                        cboE1Setting5.Visible = False
                        lblE1Setting5.Visible = False
                    End If
                    ' strHelp is reused and from here holds text-field tooltips, so every
                    ' selection tooltip must be applied before this line. If this line ran
                    ' earlier, the combos would receive the text fields' tooltips.
                    strHelp = g_External.GetComponentTextTooltips(1)
                    ' A text field needs only its caption: a non-empty tt(i) shows both label and
                    ' text box, and an empty one hides both. The text box's contents are not
                    ' touched here.
                    If tt(0) <> "" Then
                        lblE1Text0.Text = tt(0)
                        lblE1Text0.Visible = True
                        txtE1Text0.Visible = True
                        ' The tooltip goes on the text box and comes from position i of the
                        ' text-tooltip array, so tt and strHelp must be in the same order.
                        ToolTip.SetToolTip(txtE1Text0, strHelp(0))
                    Else
                        ' A hidden text box keeps any text it already held. Only its visibility
                        ' changes.
                        lblE1Text0.Visible = False
                        txtE1Text0.Visible = False
                    End If
                    If tt(1) <> "" Then
                        lblE1Text1.Text = tt(1)
                        lblE1Text1.Visible = True
                        txtE1Text1.Visible = True
                        ToolTip.SetToolTip(txtE1Text1, strHelp(1))
                    Else
                        lblE1Text1.Visible = False
                        txtE1Text1.Visible = False
                    End If
                    If tt(2) <> "" Then
                        lblE1Text2.Text = tt(2)
                        lblE1Text2.Visible = True
                        txtE1Text2.Visible = True
                        ToolTip.SetToolTip(txtE1Text2, strHelp(2))
                    Else
                        lblE1Text2.Visible = False
                        txtE1Text2.Visible = False
                    End If
                    ' Text slot 3 pairs tt(3) with strHelp(3). For example, tt(3) = "" hides
                    ' lblE1Text3 and txtE1Text3 whatever tooltip text exists for that position.
                    If tt(3) <> "" Then
                        lblE1Text3.Text = tt(3)
                        lblE1Text3.Visible = True
                        txtE1Text3.Visible = True
                        ToolTip.SetToolTip(txtE1Text3, strHelp(3))
                    Else
                        lblE1Text3.Visible = False
                        txtE1Text3.Visible = False
                    End If
                    If tt(4) <> "" Then
                        lblE1Text4.Text = tt(4)
                        lblE1Text4.Visible = True
                        txtE1Text4.Visible = True
                        ToolTip.SetToolTip(txtE1Text4, strHelp(4))
                    Else
                        lblE1Text4.Visible = False
                        txtE1Text4.Visible = False
                    End If
                    ' The sixth text slot reads index 5 of both tt and strHelp, so both arrays
                    ' need six entries.
                    If tt(5) <> "" Then
                        lblE1Text5.Text = tt(5)
                        lblE1Text5.Visible = True
                        txtE1Text5.Visible = True
                        ToolTip.SetToolTip(txtE1Text5, strHelp(5))
                    Else
                        lblE1Text5.Visible = False
                        txtE1Text5.Visible = False
                    End If
                    ' strHelp now switches to check-box tooltips, so all text-field tooltips must
                    ' already be applied.
                    strHelp = g_External.GetComponentBooleanTooltips(1)
                    ' A check box carries its own caption, so there is no separate label: a
                    ' non-empty blCfgName(i) sets the box's text and shows it. Its Checked state
                    ' is not set here.
                    If blCfgName(0) <> "" Then
                        chkE1Boolean0.Text = blCfgName(0)
                        chkE1Boolean0.Visible = True
                        ToolTip.SetToolTip(chkE1Boolean0, strHelp(0))
                    Else
                        ' An empty caption hides the box. Its earlier text and tooltip are left as
                        ' they were.
                        chkE1Boolean0.Visible = False
                    End If
                    If blCfgName(1) <> "" Then
                        chkE1Boolean1.Text = blCfgName(1)
                        chkE1Boolean1.Visible = True
                        ToolTip.SetToolTip(chkE1Boolean1, strHelp(1))
                    Else
                        chkE1Boolean1.Visible = False
                    End If
                    If blCfgName(2) <> "" Then
                        chkE1Boolean2.Text = blCfgName(2)
                        chkE1Boolean2.Visible = True
                        ToolTip.SetToolTip(chkE1Boolean2, strHelp(2))
                    Else
                        chkE1Boolean2.Visible = False
                    End If
                    If blCfgName(3) <> "" Then
                        chkE1Boolean3.Text = blCfgName(3)
                        chkE1Boolean3.Visible = True
                        ToolTip.SetToolTip(chkE1Boolean3, strHelp(3))
                    Else
                        chkE1Boolean3.Visible = False
                    End If
                    If blCfgName(4) <> "" Then
                        chkE1Boolean4.Text = blCfgName(4)
                        chkE1Boolean4.Visible = True
                        ToolTip.SetToolTip(chkE1Boolean4, strHelp(4))
                    Else
                        chkE1Boolean4.Visible = False
                    End If
                    ' Last check box of the first tab. The second tab below is tested on its own,
                    ' whether or not this tab was added.
                    If blCfgName(5) <> "" Then
                        chkE1Boolean5.Text = blCfgName(5)
                        chkE1Boolean5.Visible = True
                        ToolTip.SetToolTip(chkE1Boolean5, strHelp(5))
                    Else
                        chkE1Boolean5.Visible = False
                    End If
                End If
                ' Because And binds tighter than Or, tab 2 shows when slot 1 is named and one of
                ' these holds: GetL3ScopeFeature, GetEMEFeature or GetPrototypeFeature passes, or
                ' GetWorkstationSDKFeature passes and the name is neither "L3 Scope" nor "EME". So
                ' the SDK licence alone admits any other name but not "EME". In tab 1, by
                ' contrast, the SDK licence admits only one name.
                If g_ExternalSystemNames(1) <> "" And
                        (Activation.GetL3ScopeFeature Or
                         Activation.GetWorkstationSDKFeature And g_ExternalSystemNames(1) <> "L3 Scope" And g_ExternalSystemNames(1) <> "EME" Or
                         Activation.GetEMEFeature Or
                         Activation.GetPrototypeFeature) Then
                    ' Appended after tab 1 if that tab was added, otherwise directly after the
                    ' other pages.
                    TabControl1.TabPages.Add(tabExternal2)
                    ' As in tab 1, the page just appended is the last entry in Controls, so it
                    ' takes slot 1's name.
                    TabControl1.TabPages(TabControl1.Controls.Count - 1).Text = g_ExternalSystemNames(1)
                    ' Component number 2 matches g_ExternalSystemNames(1), and every getter in
                    ' this block takes 2.
                    strNames = g_External.GetComponentSelectionNames(2)
                    tt = g_External.GetComponentTextNames(2)
                    blCfgName = g_External.GetComponentBooleanNames(2)
                    strHelp = g_External.GetComponentSelectionTooltips(2)
                    ' The second tab's lists are cleared before refilling for the same reason as
                    ' the first tab's: AddRange appends.
                    cboE2Setting0.Items.Clear()
                    cboE2Setting1.Items.Clear()
                    cboE2Setting2.Items.Clear()
                    cboE2Setting3.Items.Clear()
                    cboE2Setting4.Items.Clear()
                    cboE2Setting5.Items.Clear()
                    ' Same three-stage test as tab 1, applied to component 2: caption, non-empty
                    ' list, non-empty first value.
                    If strNames(0) <> "" Then
                        blCfgT = g_External.GetComponentSelection0Values(2)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE2Setting0.Items.AddRange(g_External.GetComponentSelection0Values(2))
                                lblE2Setting0.Text = strNames(0)
                                cboE2Setting0.Visible = True
                                ToolTip.SetToolTip(cboE2Setting0, strHelp(0))
                                lblE2Setting0.Visible = True
                            Else
                                cboE2Setting0.Visible = False
                                lblE2Setting0.Visible = False
                            End If
                        Else
                            cboE2Setting0.Visible = False
                            lblE2Setting0.Visible = False
                        End If
                    Else
                        cboE2Setting0.Visible = False
                        lblE2Setting0.Visible = False
                    End If
                    ' Slot 1 of tab 2 uses GetComponentSelection1Values(2). A list {"A"} gives one
                    ' item and shows lblE2Setting1 with strNames(1).
                    If strNames(1) <> "" Then
                        blCfgT = g_External.GetComponentSelection1Values(2)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE2Setting1.Items.AddRange(g_External.GetComponentSelection1Values(2))
                                lblE2Setting1.Text = strNames(1)
                                cboE2Setting1.Visible = True
                                ToolTip.SetToolTip(cboE2Setting1, strHelp(1))
                                lblE2Setting1.Visible = True
                            Else
                                cboE2Setting1.Visible = False
                                lblE2Setting1.Visible = False
                            End If
                        Else
                            cboE2Setting1.Visible = False
                            lblE2Setting1.Visible = False
                        End If
                    Else
                        cboE2Setting1.Visible = False
                        lblE2Setting1.Visible = False
                    End If
                    If strNames(2) <> "" Then
                        blCfgT = g_External.GetComponentSelection2Values(2)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE2Setting2.Items.AddRange(g_External.GetComponentSelection2Values(2))
                                lblE2Setting2.Text = strNames(2)
                                cboE2Setting2.Visible = True
                                ToolTip.SetToolTip(cboE2Setting2, strHelp(2))
                                lblE2Setting2.Visible = True
                            Else
                                cboE2Setting2.Visible = False
                                lblE2Setting2.Visible = False
                            End If
                        Else
                            cboE2Setting2.Visible = False
                            lblE2Setting2.Visible = False
                        End If
                    Else
                        cboE2Setting2.Visible = False
                        lblE2Setting2.Visible = False
                    End If
                    If strNames(3) <> "" Then
                        blCfgT = g_External.GetComponentSelection3Values(2)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE2Setting3.Items.AddRange(g_External.GetComponentSelection3Values(2))
                                lblE2Setting3.Text = strNames(3)
                                cboE2Setting3.Visible = True
                                ToolTip.SetToolTip(cboE2Setting3, strHelp(3))
                                lblE2Setting3.Visible = True
                            Else
                                cboE2Setting3.Visible = False
                                lblE2Setting3.Visible = False
                            End If
                        Else
                            cboE2Setting3.Visible = False
                            lblE2Setting3.Visible = False
                        End If
                    Else
                        cboE2Setting3.Visible = False
                        lblE2Setting3.Visible = False
                    End If
                    If strNames(4) <> "" Then
                        blCfgT = g_External.GetComponentSelection4Values(2)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE2Setting4.Items.AddRange(g_External.GetComponentSelection4Values(2))
                                lblE2Setting4.Text = strNames(4)
                                cboE2Setting4.Visible = True
                                ToolTip.SetToolTip(cboE2Setting4, strHelp(4))
                                lblE2Setting4.Visible = True
                            Else
                                cboE2Setting4.Visible = False
                                lblE2Setting4.Visible = False
                            End If
                        Else
                            cboE2Setting4.Visible = False
                            lblE2Setting4.Visible = False
                        End If
                    Else
                        cboE2Setting4.Visible = False
                        lblE2Setting4.Visible = False
                    End If
                    ' Slot 5 of tab 2. strHelp still holds the selection tooltips from
                    ' GetComponentSelectionTooltips(2) at this point.
                    If strNames(5) <> "" Then
                        blCfgT = g_External.GetComponentSelection5Values(2)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE2Setting5.Items.AddRange(g_External.GetComponentSelection5Values(2))
                                lblE2Setting5.Text = strNames(5)
                                cboE2Setting5.Visible = True
                                ToolTip.SetToolTip(cboE2Setting5, strHelp(5))
                                lblE2Setting5.Visible = True
                            Else
                                cboE2Setting5.Visible = False
                                lblE2Setting5.Visible = False
                            End If
                        Else
                            cboE2Setting5.Visible = False
                            lblE2Setting5.Visible = False
                        End If
                    Else
                        cboE2Setting5.Visible = False
                        lblE2Setting5.Visible = False
                    End If
                    ' From here strHelp holds component 2's text-field tooltips, and the selection
                    ' tooltips are no longer reachable.
                    strHelp = g_External.GetComponentTextTooltips(2)
                    ' Tab 2's text captions come from tt, filled by GetComponentTextNames(2) at
                    ' the top of the block. They are not the values left over from tab 1.
                    If tt(0) <> "" Then
                        lblE2Text0.Text = tt(0)
                        lblE2Text0.Visible = True
                        txtE2Text0.Visible = True
                        ToolTip.SetToolTip(txtE2Text0, strHelp(0))
                    Else
                        lblE2Text0.Visible = False
                        txtE2Text0.Visible = False
                    End If
                    If tt(1) <> "" Then
                        lblE2Text1.Text = tt(1)
                        lblE2Text1.Visible = True
                        txtE2Text1.Visible = True
                        ToolTip.SetToolTip(txtE2Text1, strHelp(1))
                    Else
                        lblE2Text1.Visible = False
                        txtE2Text1.Visible = False
                    End If
                    If tt(2) <> "" Then
                        lblE2Text2.Text = tt(2)
                        lblE2Text2.Visible = True
                        txtE2Text2.Visible = True
                        ToolTip.SetToolTip(txtE2Text2, strHelp(2))
                    Else
                        lblE2Text2.Visible = False
                        txtE2Text2.Visible = False
                    End If
                    If tt(3) <> "" Then
                        lblE2Text3.Text = tt(3)
                        lblE2Text3.Visible = True
                        txtE2Text3.Visible = True
                        ToolTip.SetToolTip(txtE2Text3, strHelp(3))
                    Else
                        lblE2Text3.Visible = False
                        txtE2Text3.Visible = False
                    End If
                    If tt(4) <> "" Then
                        lblE2Text4.Text = tt(4)
                        lblE2Text4.Visible = True
                        txtE2Text4.Visible = True
                        ToolTip.SetToolTip(txtE2Text4, strHelp(4))
                    Else
                        lblE2Text4.Visible = False
                        txtE2Text4.Visible = False
                    End If
                    If tt(5) <> "" Then
                        lblE2Text5.Text = tt(5)
                        lblE2Text5.Visible = True
                        txtE2Text5.Visible = True
                        ToolTip.SetToolTip(txtE2Text5, strHelp(5))
                    Else
                        lblE2Text5.Visible = False
                        txtE2Text5.Visible = False
                    End If
                    ' Component 2's check-box tooltips replace its text-field tooltips.
                    ' Selections, then text fields, then check boxes is the order the shared
                    ' strHelp requires.
                    strHelp = g_External.GetComponentBooleanTooltips(2)
                    ' blCfgName was filled by GetComponentBooleanNames(2) at the top of this
                    ' block, so these captions belong to the second instrument.
                    If blCfgName(0) <> "" Then
                        chkE2Boolean0.Text = blCfgName(0)
                        chkE2Boolean0.Visible = True
                        ToolTip.SetToolTip(chkE2Boolean0, strHelp(0))
                    Else
                        chkE2Boolean0.Visible = False
                    End If
                    If blCfgName(1) <> "" Then
                        chkE2Boolean1.Text = blCfgName(1)
                        chkE2Boolean1.Visible = True
                        ToolTip.SetToolTip(chkE2Boolean1, strHelp(1))
                    Else
                        chkE2Boolean1.Visible = False
                    End If
                    If blCfgName(2) <> "" Then
                        chkE2Boolean2.Text = blCfgName(2)
                        chkE2Boolean2.Visible = True
                        ToolTip.SetToolTip(chkE2Boolean2, strHelp(2))
                    Else
                        chkE2Boolean2.Visible = False
                    End If
                    If blCfgName(3) <> "" Then
                        chkE2Boolean3.Text = blCfgName(3)
                        chkE2Boolean3.Visible = True
                        ToolTip.SetToolTip(chkE2Boolean3, strHelp(3))
                    Else
                        chkE2Boolean3.Visible = False
                    End If
                    If blCfgName(4) <> "" Then
                        chkE2Boolean4.Text = blCfgName(4)
                        chkE2Boolean4.Visible = True
                        ToolTip.SetToolTip(chkE2Boolean4, strHelp(4))
                    Else
                        chkE2Boolean4.Visible = False
                    End If
                    ' Last control of tab 2. Whether tab 3 is added depends only on its own test
                    ' below.
                    If blCfgName(5) <> "" Then
                        chkE2Boolean5.Text = blCfgName(5)
                        chkE2Boolean5.Visible = True
                        ToolTip.SetToolTip(chkE2Boolean5, strHelp(5))
                    Else
                        chkE2Boolean5.Visible = False
                    End If
                End If
                ' Tab 3 has no name exclusions: slot 2 must be named and one of GetNIScopeFeature,
                ' GetWorkstationSDKFeature or GetPrototypeFeature must pass. With the SDK licence,
                ' any non-empty name in slot 2 gets a tab.
                If g_ExternalSystemNames(2) <> "" And (Activation.GetNIScopeFeature Or Activation.GetWorkstationSDKFeature Or Activation.GetPrototypeFeature) Then
                    ' Its position depends on how many of tabs 1 and 2 were added. After both, it
                    ' is the third external page; after neither, it follows the other pages
                    ' directly.
                    TabControl1.TabPages.Add(tabExternal3)
                    TabControl1.TabPages(TabControl1.Controls.Count - 1).Text = g_ExternalSystemNames(2)
                    ' Component number 3 pairs with g_ExternalSystemNames(2), and every getter
                    ' here takes 3.
                    strNames = g_External.GetComponentSelectionNames(3)
                    tt = g_External.GetComponentTextNames(3)
                    blCfgName = g_External.GetComponentBooleanNames(3)
                    strHelp = g_External.GetComponentSelectionTooltips(3)
                    ' Tab 3's lists are emptied before any test, so a slot hidden this time shows
                    ' no items left over from an earlier call.
                    cboE3Setting0.Items.Clear()
                    cboE3Setting1.Items.Clear()
                    cboE3Setting2.Items.Clear()
                    cboE3Setting3.Items.Clear()
                    cboE3Setting4.Items.Clear()
                    cboE3Setting5.Items.Clear()
                    ' Example for component 3: caption "Gain" with values {"1", "10", "100"} shows
                    ' lblE3Setting0 reading "Gain" next to a combo with three items.
                    If strNames(0) <> "" Then
                        blCfgT = g_External.GetComponentSelection0Values(3)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE3Setting0.Items.AddRange(g_External.GetComponentSelection0Values(3))
                                lblE3Setting0.Text = strNames(0)
                                cboE3Setting0.Visible = True
                                ToolTip.SetToolTip(cboE3Setting0, strHelp(0))
                                lblE3Setting0.Visible = True
                            Else
                                cboE3Setting0.Visible = False
                                lblE3Setting0.Visible = False
                            End If
                        Else
                            cboE3Setting0.Visible = False
                            lblE3Setting0.Visible = False
                        End If
                    Else
                        cboE3Setting0.Visible = False
                        lblE3Setting0.Visible = False
                    End If
                    ' Slot 1 of tab 3 reads GetComponentSelection1Values(3). A missing caption
                    ' skips that call entirely.
                    If strNames(1) <> "" Then
                        blCfgT = g_External.GetComponentSelection1Values(3)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE3Setting1.Items.AddRange(g_External.GetComponentSelection1Values(3))
                                lblE3Setting1.Text = strNames(1)
                                cboE3Setting1.Visible = True
                                ToolTip.SetToolTip(cboE3Setting1, strHelp(1))
                                lblE3Setting1.Visible = True
                            Else
                                cboE3Setting1.Visible = False
                                lblE3Setting1.Visible = False
                            End If
                        Else
                            cboE3Setting1.Visible = False
                            lblE3Setting1.Visible = False
                        End If
                    Else
                        cboE3Setting1.Visible = False
                        lblE3Setting1.Visible = False
                    End If
                    If strNames(2) <> "" Then
                        blCfgT = g_External.GetComponentSelection2Values(3)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE3Setting2.Items.AddRange(g_External.GetComponentSelection2Values(3))
                                lblE3Setting2.Text = strNames(2)
                                cboE3Setting2.Visible = True
                                ToolTip.SetToolTip(cboE3Setting2, strHelp(2))
                                lblE3Setting2.Visible = True
                            Else
                                cboE3Setting2.Visible = False
                                lblE3Setting2.Visible = False
                            End If
                        Else
                            cboE3Setting2.Visible = False
                            lblE3Setting2.Visible = False
                        End If
                    Else
                        cboE3Setting2.Visible = False
                        lblE3Setting2.Visible = False
                    End If
                    If strNames(3) <> "" Then
                        blCfgT = g_External.GetComponentSelection3Values(3)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE3Setting3.Items.AddRange(g_External.GetComponentSelection3Values(3))
                                lblE3Setting3.Text = strNames(3)
                                cboE3Setting3.Visible = True
                                ToolTip.SetToolTip(cboE3Setting3, strHelp(3))
                                lblE3Setting3.Visible = True
                            Else
                                cboE3Setting3.Visible = False
                                lblE3Setting3.Visible = False
                            End If
                        Else
                            cboE3Setting3.Visible = False
                            lblE3Setting3.Visible = False
                        End If
                    Else
                        cboE3Setting3.Visible = False
                        lblE3Setting3.Visible = False
                    End If
                    If strNames(4) <> "" Then
                        blCfgT = g_External.GetComponentSelection4Values(3)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE3Setting4.Items.AddRange(g_External.GetComponentSelection4Values(3))
                                lblE3Setting4.Text = strNames(4)
                                cboE3Setting4.Visible = True
                                ToolTip.SetToolTip(cboE3Setting4, strHelp(4))
                                lblE3Setting4.Visible = True
                            Else
                                cboE3Setting4.Visible = False
                                lblE3Setting4.Visible = False
                            End If
                        Else
                            cboE3Setting4.Visible = False
                            lblE3Setting4.Visible = False
                        End If
                    Else
                        cboE3Setting4.Visible = False
                        lblE3Setting4.Visible = False
                    End If
                    ' Sixth selection of tab 3, reading strNames(5) and strHelp(5).
                    If strNames(5) <> "" Then
                        blCfgT = g_External.GetComponentSelection5Values(3)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE3Setting5.Items.AddRange(g_External.GetComponentSelection5Values(3))
                                lblE3Setting5.Text = strNames(5)
                                cboE3Setting5.Visible = True
                                ToolTip.SetToolTip(cboE3Setting5, strHelp(5))
                                lblE3Setting5.Visible = True
                            Else
                                cboE3Setting5.Visible = False
                                lblE3Setting5.Visible = False
                            End If
                        Else
                            cboE3Setting5.Visible = False
                            lblE3Setting5.Visible = False
                        End If
                    Else
                        cboE3Setting5.Visible = False
                        lblE3Setting5.Visible = False
                    End If
                    ' Component 3's text-field tooltips replace its selection tooltips here.
                    strHelp = g_External.GetComponentTextTooltips(3)
                    ' Example: tt(0) = "Address" shows lblE3Text0 as "Address" with txtE3Text0
                    ' beside it, while tt(0) = "" hides both.
                    If tt(0) <> "" Then
                        lblE3Text0.Text = tt(0)
                        lblE3Text0.Visible = True
                        txtE3Text0.Visible = True
                        ToolTip.SetToolTip(txtE3Text0, strHelp(0))
                    Else
                        lblE3Text0.Visible = False
                        txtE3Text0.Visible = False
                    End If
                    If tt(1) <> "" Then
                        lblE3Text1.Text = tt(1)
                        lblE3Text1.Visible = True
                        txtE3Text1.Visible = True
                        ToolTip.SetToolTip(txtE3Text1, strHelp(1))
                    Else
                        lblE3Text1.Visible = False
                        txtE3Text1.Visible = False
                    End If
                    If tt(2) <> "" Then
                        lblE3Text2.Text = tt(2)
                        lblE3Text2.Visible = True
                        txtE3Text2.Visible = True
                        ToolTip.SetToolTip(txtE3Text2, strHelp(2))
                    Else
                        lblE3Text2.Visible = False
                        txtE3Text2.Visible = False
                    End If
                    If tt(3) <> "" Then
                        lblE3Text3.Text = tt(3)
                        lblE3Text3.Visible = True
                        txtE3Text3.Visible = True
                        ToolTip.SetToolTip(txtE3Text3, strHelp(3))
                    Else
                        lblE3Text3.Visible = False
                        txtE3Text3.Visible = False
                    End If
                    If tt(4) <> "" Then
                        lblE3Text4.Text = tt(4)
                        lblE3Text4.Visible = True
                        txtE3Text4.Visible = True
                        ToolTip.SetToolTip(txtE3Text4, strHelp(4))
                    Else
                        lblE3Text4.Visible = False
                        txtE3Text4.Visible = False
                    End If
                    If tt(5) <> "" Then
                        lblE3Text5.Text = tt(5)
                        lblE3Text5.Visible = True
                        txtE3Text5.Visible = True
                        ToolTip.SetToolTip(txtE3Text5, strHelp(5))
                    Else
                        lblE3Text5.Visible = False
                        txtE3Text5.Visible = False
                    End If
                    ' Component 3's check-box tooltips, read once the text-field tooltips are
                    ' applied.
                    strHelp = g_External.GetComponentBooleanTooltips(3)
                    If blCfgName(0) <> "" Then
                        chkE3Boolean0.Text = blCfgName(0)
                        chkE3Boolean0.Visible = True
                        ToolTip.SetToolTip(chkE3Boolean0, strHelp(0))
                    Else
                        chkE3Boolean0.Visible = False
                    End If
                    If blCfgName(1) <> "" Then
                        chkE3Boolean1.Text = blCfgName(1)
                        chkE3Boolean1.Visible = True
                        ToolTip.SetToolTip(chkE3Boolean1, strHelp(1))
                    Else
                        chkE3Boolean1.Visible = False
                    End If
                    If blCfgName(2) <> "" Then
                        chkE3Boolean2.Text = blCfgName(2)
                        chkE3Boolean2.Visible = True
                        ToolTip.SetToolTip(chkE3Boolean2, strHelp(2))
                    Else
                        chkE3Boolean2.Visible = False
                    End If
                    If blCfgName(3) <> "" Then
                        chkE3Boolean3.Text = blCfgName(3)
                        chkE3Boolean3.Visible = True
                        ToolTip.SetToolTip(chkE3Boolean3, strHelp(3))
                    Else
                        chkE3Boolean3.Visible = False
                    End If
                    If blCfgName(4) <> "" Then
                        chkE3Boolean4.Text = blCfgName(4)
                        chkE3Boolean4.Visible = True
                        ToolTip.SetToolTip(chkE3Boolean4, strHelp(4))
                    Else
                        chkE3Boolean4.Visible = False
                    End If
                    ' Last check box of tab 3. Its caption comes from blCfgName(5), so
                    ' GetComponentBooleanNames(3) must return six entries.
                    If blCfgName(5) <> "" Then
                        chkE3Boolean5.Text = blCfgName(5)
                        chkE3Boolean5.Visible = True
                        ToolTip.SetToolTip(chkE3Boolean5, strHelp(5))
                    Else
                        chkE3Boolean5.Visible = False
                    End If
                End If
                ' Tab 4 shows when slot 3 is named and either GetPrototypeFeature or
                ' GetWorkstationSDKFeature passes. There is no instrument-specific licence and no
                ' name exclusion.
                If g_ExternalSystemNames(3) <> "" And (Activation.GetPrototypeFeature Or Activation.GetWorkstationSDKFeature Or Activation.GetPrototypeFeature) Then
                    ' Appended last, so it is always the final external page when it is added.
                    TabControl1.TabPages.Add(tabExternal4)
                    TabControl1.TabPages(TabControl1.Controls.Count - 1).Text = g_ExternalSystemNames(3)
                    ' Component number 4 pairs with g_ExternalSystemNames(3), the last slot this
                    ' method reads. Entries past index 3 get no tab here.
                    strNames = g_External.GetComponentSelectionNames(4)
                    tt = g_External.GetComponentTextNames(4)
                    blCfgName = g_External.GetComponentBooleanNames(4)
                    strHelp = g_External.GetComponentSelectionTooltips(4)
                    ' As in the other tabs, the lists are emptied so AddRange below starts from
                    ' nothing.
                    cboE4Setting0.Items.Clear()
                    cboE4Setting1.Items.Clear()
                    cboE4Setting2.Items.Clear()
                    cboE4Setting3.Items.Clear()
                    cboE4Setting4.Items.Clear()
                    cboE4Setting5.Items.Clear()
                    ' Same caption, list and first-value test, applied to component 4.
                    If strNames(0) <> "" Then
                        blCfgT = g_External.GetComponentSelection0Values(4)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE4Setting0.Items.AddRange(g_External.GetComponentSelection0Values(4))
                                lblE4Setting0.Text = strNames(0)
                                cboE4Setting0.Visible = True
                                ToolTip.SetToolTip(cboE4Setting0, strHelp(0))
                                lblE4Setting0.Visible = True
                            Else
                                cboE4Setting0.Visible = False
                                lblE4Setting0.Visible = False
                            End If
                        Else
                            cboE4Setting0.Visible = False
                            lblE4Setting0.Visible = False
                        End If
                    Else
                        cboE4Setting0.Visible = False
                        lblE4Setting0.Visible = False
                    End If
                    If strNames(1) <> "" Then
                        blCfgT = g_External.GetComponentSelection1Values(4)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE4Setting1.Items.AddRange(g_External.GetComponentSelection1Values(4))
                                lblE4Setting1.Text = strNames(1)
                                cboE4Setting1.Visible = True
                                ToolTip.SetToolTip(cboE4Setting1, strHelp(1))
                                lblE4Setting1.Visible = True
                            Else
                                cboE4Setting1.Visible = False
                                lblE4Setting1.Visible = False
                            End If
                        Else
                            cboE4Setting1.Visible = False
                            lblE4Setting1.Visible = False
                        End If
                    Else
                        cboE4Setting1.Visible = False
                        lblE4Setting1.Visible = False
                    End If
                    If strNames(2) <> "" Then
                        blCfgT = g_External.GetComponentSelection2Values(4)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE4Setting2.Items.AddRange(g_External.GetComponentSelection2Values(4))
                                lblE4Setting2.Text = strNames(2)
                                cboE4Setting2.Visible = True
                                ToolTip.SetToolTip(cboE4Setting2, strHelp(2))
                                lblE4Setting2.Visible = True
                            Else
                                cboE4Setting2.Visible = False
                                lblE4Setting2.Visible = False
                            End If
                        Else
                            cboE4Setting2.Visible = False
                            lblE4Setting2.Visible = False
                        End If
                    Else
                        cboE4Setting2.Visible = False
                        lblE4Setting2.Visible = False
                    End If
                    If strNames(3) <> "" Then
                        blCfgT = g_External.GetComponentSelection3Values(4)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE4Setting3.Items.AddRange(g_External.GetComponentSelection3Values(4))
                                lblE4Setting3.Text = strNames(3)
                                cboE4Setting3.Visible = True
                                ToolTip.SetToolTip(cboE4Setting3, strHelp(3))
                                lblE4Setting3.Visible = True
                            Else
                                cboE4Setting3.Visible = False
                                lblE4Setting3.Visible = False
                            End If
                        Else
                            cboE4Setting3.Visible = False
                            lblE4Setting3.Visible = False
                        End If
                    Else
                        cboE4Setting3.Visible = False
                        lblE4Setting3.Visible = False
                    End If
                    If strNames(4) <> "" Then
                        blCfgT = g_External.GetComponentSelection4Values(4)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE4Setting4.Items.AddRange(g_External.GetComponentSelection4Values(4))
                                lblE4Setting4.Text = strNames(4)
                                cboE4Setting4.Visible = True
                                ToolTip.SetToolTip(cboE4Setting4, strHelp(4))
                                lblE4Setting4.Visible = True
                            Else
                                cboE4Setting4.Visible = False
                                lblE4Setting4.Visible = False
                            End If
                        Else
                            cboE4Setting4.Visible = False
                            lblE4Setting4.Visible = False
                        End If
                    Else
                        cboE4Setting4.Visible = False
                        lblE4Setting4.Visible = False
                    End If
                    ' Last selection of tab 4, reading index 5 of strNames and strHelp.
                    If strNames(5) <> "" Then
                        blCfgT = g_External.GetComponentSelection5Values(4)
                        If blCfgT.Length > 0 Then
                            If blCfgT(0) <> "" Then
                                cboE4Setting5.Items.AddRange(g_External.GetComponentSelection5Values(4))
                                lblE4Setting5.Text = strNames(5)
                                cboE4Setting5.Visible = True
                                ToolTip.SetToolTip(cboE4Setting5, strHelp(5))
                                lblE4Setting5.Visible = True
                            Else
                                cboE4Setting5.Visible = False
                                lblE4Setting5.Visible = False
                            End If
                        Else
                            cboE4Setting5.Visible = False
                            lblE4Setting5.Visible = False
                        End If
                    Else
                        cboE4Setting5.Visible = False
                        lblE4Setting5.Visible = False
                    End If
                    ' Component 4's text-field tooltips.
                    strHelp = g_External.GetComponentTextTooltips(4)
                    If tt(0) <> "" Then
                        lblE4Text0.Text = tt(0)
                        lblE4Text0.Visible = True
                        txtE4Text0.Visible = True
                        ToolTip.SetToolTip(txtE4Text0, strHelp(0))
                    Else
                        lblE4Text0.Visible = False
                        txtE4Text0.Visible = False
                    End If
                    If tt(1) <> "" Then
                        lblE4Text1.Text = tt(1)
                        lblE4Text1.Visible = True
                        txtE4Text1.Visible = True
                        ToolTip.SetToolTip(txtE4Text1, strHelp(1))
                    Else
                        lblE4Text1.Visible = False
                        txtE4Text1.Visible = False
                    End If
                    If tt(2) <> "" Then
                        lblE4Text2.Text = tt(2)
                        lblE4Text2.Visible = True
                        txtE4Text2.Visible = True
                        ToolTip.SetToolTip(txtE4Text2, strHelp(2))
                    Else
                        lblE4Text2.Visible = False
                        txtE4Text2.Visible = False
                    End If
                    If tt(3) <> "" Then
                        lblE4Text3.Text = tt(3)
                        lblE4Text3.Visible = True
                        txtE4Text3.Visible = True
                        ToolTip.SetToolTip(txtE4Text3, strHelp(3))
                    Else
                        lblE4Text3.Visible = False
                        txtE4Text3.Visible = False
                    End If
                    If tt(4) <> "" Then
                        lblE4Text4.Text = tt(4)
                        lblE4Text4.Visible = True
                        txtE4Text4.Visible = True
                        ToolTip.SetToolTip(txtE4Text4, strHelp(4))
                    Else
                        lblE4Text4.Visible = False
                        txtE4Text4.Visible = False
                    End If
                    ' Sixth text slot of tab 4. tt and strHelp must both reach index 5.
                    If tt(5) <> "" Then
                        lblE4Text5.Text = tt(5)
                        lblE4Text5.Visible = True
                        txtE4Text5.Visible = True
                        ToolTip.SetToolTip(txtE4Text5, strHelp(5))
                    Else
                        lblE4Text5.Visible = False
                        txtE4Text5.Visible = False
                    End If
                    ' Component 4's check-box tooltips replace its text-field tooltips.
                    strHelp = g_External.GetComponentBooleanTooltips(4)
                    If blCfgName(0) <> "" Then
                        chkE4Boolean0.Text = blCfgName(0)
                        chkE4Boolean0.Visible = True
                        ToolTip.SetToolTip(chkE4Boolean0, strHelp(0))
                    Else
                        chkE4Boolean0.Visible = False
                    End If
                    If blCfgName(1) <> "" Then
                        chkE4Boolean1.Text = blCfgName(1)
                        chkE4Boolean1.Visible = True
                        ToolTip.SetToolTip(chkE4Boolean1, strHelp(1))
                    Else
                        chkE4Boolean1.Visible = False
                    End If
                    If blCfgName(2) <> "" Then
                        chkE4Boolean2.Text = blCfgName(2)
                        chkE4Boolean2.Visible = True
                        ToolTip.SetToolTip(chkE4Boolean2, strHelp(2))
                    Else
                        chkE4Boolean2.Visible = False
                    End If
                    If blCfgName(3) <> "" Then
                        chkE4Boolean3.Text = blCfgName(3)
                        chkE4Boolean3.Visible = True
                        ToolTip.SetToolTip(chkE4Boolean3, strHelp(3))
                    Else
                        chkE4Boolean3.Visible = False
                    End If
                    If blCfgName(4) <> "" Then
                        chkE4Boolean4.Text = blCfgName(4)
                        chkE4Boolean4.Visible = True
                        ToolTip.SetToolTip(chkE4Boolean4, strHelp(4))
                    Else
                        chkE4Boolean4.Visible = False
                    End If
                    ' Final check box. After this, the method returns with only the tabs that
                    ' passed their tests in place.
                    If blCfgName(5) <> "" Then
                        chkE4Boolean5.Text = blCfgName(5)
                        chkE4Boolean5.Visible = True
                        ToolTip.SetToolTip(chkE4Boolean5, strHelp(5))
                    Else
                        chkE4Boolean5.Visible = False
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception from a getter, or from reading past an array's end, lands here and is
            ' passed to DisplayException. The method then returns with the setup only partly done,
            ' and nothing is retried.
            DisplayException(ex)
        End Try
    End Sub

#End Region

End Class
