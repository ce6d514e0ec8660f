#Region " Imports "

Imports System
Imports System.Runtime.InteropServices

#End Region

Partial Public Class FormComponent
	Inherits System.Windows.Forms.Form

#Region " Setup"

    ''' <summary>
    ''' Builds the external-instrument tabs of the component window from the shared g_External
    ''' object and the g_ExternalSystemNames list. All four external pages are first taken off the
    ''' tab control. Each page is then put back, in order 1 to 4, only when its instrument name is
    ''' non-empty and its licence test passes. For a page that comes back, the method asks
    ''' g_External for the names, tooltips and list values of slot number 1 to 4. It then either
    ''' captions and shows, or hides, each of six selection lists, six text fields and six check
    ''' boxes. Any exception stops the build where it happened and is passed to DisplayException.
    ''' </summary>
    Private Sub SetupExternal()
        Try
            ' All four external pages are removed first, so a page appears only when its test
            ' below passes on this call. Pages added later go to the end of the tab strip, in
            ' order 1, 2, 3, 4, after any pages still on the control.
            TabControl1.TabPages.Remove(tabExternal1)
            TabControl1.TabPages.Remove(tabExternal2)
            TabControl1.TabPages.Remove(tabExternal3)
            TabControl1.TabPages.Remove(tabExternal4)
            ' Is and = share one precedence level and run left to right, so this reads as
            ' (g_External Is Nothing) = False, that is, g_External is set. When it is Nothing,
            ' nothing below runs and all four external pages stay removed.
            If g_External Is Nothing = False Then
                'External Systems
                Dim SelectionNames() As String
                ' These arrays are shared by all four tab blocks. Each block overwrites the names
                ' and selection tooltips at its start, and the text and boolean tooltips just
                ' before their own sections, so a tab never reads another tab's captions.
                Dim TextNames() As String
                Dim BooleanNames() As String
                Dim SelectionTooltips() As String
                Dim TextTooltips() As String
                Dim BooleanTooltips() As String
                ' SelectionValues serves only to test a list's values before the list is filled.
                ' It is overwritten for each list that has a name, on every tab.
                Dim SelectionValues() As String
                'External 1
                If g_ExternalSystemNames(0) <> "" And _
                    (GetNFSAFeature() Or GetWorkstationSDKFeature() And _
                    g_ExternalSystemNames(0) <> "NFSA" And g_ExternalSystemNames(0) = "N9938A" Or _
                    GetAccessRFFeature() Or GetPrototypeFeature()) Then
                    ' And binds tighter than Or, so the bracketed test groups as: NFSA feature, or
                    ' (workstation SDK feature and first name not "NFSA" and first name equal to
                    ' "N9938A"), or AccessRF feature, or prototype feature. Example: with only the
                    ' SDK feature on, a first name of "N9938A" shows this tab and "NFSA" leaves it
                    ' out. VB And and Or do not short-circuit, so every feature function in the
                    ' test is called each time.
                    TabControl1.TabPages.Add(tabExternal1)
                    ' The pages of a TabControl are its Controls, so Count - 1 is the page just
                    ' appended. Example: with two pages on the control after the removals, adding
                    ' this one makes three, and index 2 takes the first instrument name as its
                    ' caption.
                    TabControl1.TabPages(TabControl1.Controls.Count - 1).Text = g_ExternalSystemNames(0)
                    ' Slot number 1 asks g_External for the first instrument's data. The arrays
                    ' are read at indexes 0 to 5 below, so each needs at least six entries; a
                    ' shorter one throws and the Catch ends the build.
                    SelectionNames = g_External.GetComponentSelectionNames(1)
                    TextNames = g_External.GetComponentTextNames(1)
                    BooleanNames = g_External.GetComponentBooleanNames(1)
                    ' Selection tooltips line up with SelectionNames by index, so entry 2 here is
                    ' the tooltip for the list captioned by SelectionNames(2).
                    SelectionTooltips = g_External.GetComponentSelectionTooltips(1)
                    ' All six lists are emptied before any is filled, so a shown list holds only
                    ' this call's values and a hidden one holds none. Without this, a second call
                    ' would append the same values again.
                    cboE1Setting0.Items.Clear()
                    cboE1Setting1.Items.Clear()
                    cboE1Setting2.Items.Clear()
                    cboE1Setting3.Items.Clear()
                    cboE1Setting4.Items.Clear()
                    cboE1Setting5.Items.Clear()
                    ' A list is shown only when three things hold: its name is non-empty, its
                    ' values array has entries, and the first value is non-empty. Example: a name
                    ' "Range" with values {"Auto", "10 V"} shows the list with two items, while
                    ' the same name with values {""} hides it. VB compares a Nothing string as
                    ' equal to "", so a Nothing name also hides the list.
                    If SelectionNames(0) <> "" Then
                        ' These are the values of list 0 for slot 1. The length is tested before
                        ' index 0 is read, so a zero-length result hides the list instead of
                        ' throwing.
                        SelectionValues = g_External.GetComponentSelection0Values(1)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                ' AddRange appends the strings in the order the getter returns
                                ' them, so item i of the list is entry i of that returned array.
                                cboE1Setting0.Items.AddRange(g_External.GetComponentSelection0Values(1))
                                ' In this branch the caption and the visibility of the list and
                                ' its label are set together, so the shown list has its caption.
                                lblE1Setting0.Text = SelectionNames(0)
                                cboE1Setting0.Visible = True
                                ' The tooltip comes from the same index of SelectionTooltips, so
                                ' that array also needs six entries.
                                ToolTip.SetToolTip(cboE1Setting0, SelectionTooltips(0))
                                lblE1Setting0.Visible = True
                            Else
                                ' First value blank: the list and its label are hidden. The list
                                ' is already empty from the clear above.
                                cboE1Setting0.Visible = False
                                lblE1Setting0.Visible = False
                            End If
                        Else
                            ' Zero-length values array: both controls are hidden the same way, so
                            ' a name with no values never appears.
                            cboE1Setting0.Visible = False
                            lblE1Setting0.Visible = False
                        End If
                    Else
                        ' Blank or Nothing name: the values getter is not called for this list,
                        ' and both controls are hidden.
                        cboE1Setting0.Visible = False
                        lblE1Setting0.Visible = False
                    End If
                    ' List 1 follows the same three-step test as list 0, but reads
                    ' GetComponentSelection1Values, the caption SelectionNames(1) and the tooltip
                    ' SelectionTooltips(1).
                    If SelectionNames(1) <> "" Then
                        SelectionValues = g_External.GetComponentSelection1Values(1)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE1Setting1.Items.AddRange(g_External.GetComponentSelection1Values(1))
                                lblE1Setting1.Text = SelectionNames(1)
                                cboE1Setting1.Visible = True
                                ToolTip.SetToolTip(cboE1Setting1, SelectionTooltips(1))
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
                    ' Each list is decided on its own data, so list 2 can be shown while list 1 is
                    ' hidden.
                    If SelectionNames(2) <> "" Then
                        SelectionValues = g_External.GetComponentSelection2Values(1)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                ' The getter is called a second time here to supply the items. The
                                ' earlier call only decided whether the list is shown.
                                cboE1Setting2.Items.AddRange(g_External.GetComponentSelection2Values(1))
                                lblE1Setting2.Text = SelectionNames(2)
                                cboE1Setting2.Visible = True
                                ToolTip.SetToolTip(cboE1Setting2, SelectionTooltips(2))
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
                    ' List 3 is handled the same way. Its getter is called only when its name is
                    ' set.
                    If SelectionNames(3) <> "" Then
                        SelectionValues = g_External.GetComponentSelection3Values(1)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE1Setting3.Items.AddRange(g_External.GetComponentSelection3Values(1))
                                lblE1Setting3.Text = SelectionNames(3)
                                cboE1Setting3.Visible = True
                                ToolTip.SetToolTip(cboE1Setting3, SelectionTooltips(3))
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
                    ' Only the first value is checked for list 4. Example: values {"", "x"} hide
                    ' the list even though the second entry is non-empty.
                    If SelectionNames(4) <> "" Then
                        SelectionValues = g_External.GetComponentSelection4Values(1)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE1Setting4.Items.AddRange(g_External.GetComponentSelection4Values(1))
                                lblE1Setting4.Text = SelectionNames(4)
                                cboE1Setting4.Visible = True
                                ToolTip.SetToolTip(cboE1Setting4, SelectionTooltips(4))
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
                    ' List 5 is the last one, and index 5 is the highest index read from the names
                    ' and tooltips arrays of this tab.
                    If SelectionNames(5) <> "" Then
                        SelectionValues = g_External.GetComponentSelection5Values(1)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE1Setting5.Items.AddRange(g_External.GetComponentSelection5Values(1))
                                lblE1Setting5.Text = SelectionNames(5)
                                cboE1Setting5.Visible = True
                                ToolTip.SetToolTip(cboE1Setting5, SelectionTooltips(5))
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
                    ' Text tooltips are fetched only now, after the lists. They line up with
                    ' TextNames by index and are read at indexes 0 to 5.
                    TextTooltips = g_External.GetComponentTextTooltips(1)
                    ' A text field is shown with its label whenever its name is non-empty, and a
                    ' Nothing name counts as empty. Unlike the lists, there is no values test, and
                    ' the box's current text is left as it is.
                    If TextNames(0) <> "" Then
                        lblE1Text0.Text = TextNames(0)
                        lblE1Text0.Visible = True
                        txtE1Text0.Visible = True
                        ToolTip.SetToolTip(txtE1Text0, TextTooltips(0))
                    Else
                        ' Hiding changes only visibility. The label's old caption, the box's text
                        ' and its tooltip keep whatever an earlier call set.
                        lblE1Text0.Visible = False
                        txtE1Text0.Visible = False
                    End If
                    ' Text field 1 uses index 1 of both TextNames and TextTooltips.
                    If TextNames(1) <> "" Then
                        lblE1Text1.Text = TextNames(1)
                        lblE1Text1.Visible = True
                        txtE1Text1.Visible = True
                        ToolTip.SetToolTip(txtE1Text1, TextTooltips(1))
                    Else
                        lblE1Text1.Visible = False
                        txtE1Text1.Visible = False
                    End If
                    ' Each text field depends only on its own name, so fields 0 and 2 can show
                    ' while field 1 is hidden.
                    If TextNames(2) <> "" Then
                        lblE1Text2.Text = TextNames(2)
                        lblE1Text2.Visible = True
                        txtE1Text2.Visible = True
                        ToolTip.SetToolTip(txtE1Text2, TextTooltips(2))
                    Else
                        lblE1Text2.Visible = False
                        txtE1Text2.Visible = False
                    End If
                    ' Field 3 uses the same rule. Its label and box are always shown or hidden as
                    ' a pair.
                    If TextNames(3) <> "" Then
                        lblE1Text3.Text = TextNames(3)
                        lblE1Text3.Visible = True
                        txtE1Text3.Visible = True
                        ToolTip.SetToolTip(txtE1Text3, TextTooltips(3))
                    Else
                        lblE1Text3.Visible = False
                        txtE1Text3.Visible = False
                    End If
                    ' Field 4 is handled like the others.
                    If TextNames(4) <> "" Then
                        lblE1Text4.Text = TextNames(4)
                        lblE1Text4.Visible = True
                        txtE1Text4.Visible = True
                        ToolTip.SetToolTip(txtE1Text4, TextTooltips(4))
                    Else
                        lblE1Text4.Visible = False
                        txtE1Text4.Visible = False
                    End If
                    ' Field 5 is the last, and index 5 of TextTooltips is the highest index read.
                    If TextNames(5) <> "" Then
                        lblE1Text5.Text = TextNames(5)
                        lblE1Text5.Visible = True
                        txtE1Text5.Visible = True
                        ToolTip.SetToolTip(txtE1Text5, TextTooltips(5))
                    Else
                        lblE1Text5.Visible = False
                        txtE1Text5.Visible = False
                    End If
                    ' Boolean tooltips are fetched here and match BooleanNames by index.
                    BooleanTooltips = g_External.GetComponentBooleanTooltips(1)
                    ' A check box carries its own caption, so unlike the lists and text fields
                    ' there is no separate label. A non-empty name sets the caption, shows the box
                    ' and sets its tooltip.
                    If BooleanNames(0) <> "" Then
                        chkE1Boolean0.Text = BooleanNames(0)
                        chkE1Boolean0.Visible = True
                        ToolTip.SetToolTip(chkE1Boolean0, BooleanTooltips(0))
                    Else
                        ' Hiding leaves the Checked state untouched, because this method never
                        ' sets or clears it.
                        chkE1Boolean0.Visible = False
                    End If
                    ' Check box 1 uses index 1 of BooleanNames and BooleanTooltips.
                    If BooleanNames(1) <> "" Then
                        chkE1Boolean1.Text = BooleanNames(1)
                        chkE1Boolean1.Visible = True
                        ToolTip.SetToolTip(chkE1Boolean1, BooleanTooltips(1))
                    Else
                        chkE1Boolean1.Visible = False
                    End If
                    ' Each check box depends only on its own name, so any subset of the six can be
                    ' visible.
                    If BooleanNames(2) <> "" Then
                        chkE1Boolean2.Text = BooleanNames(2)
                        chkE1Boolean2.Visible = True
                        ToolTip.SetToolTip(chkE1Boolean2, BooleanTooltips(2))
                    Else
                        chkE1Boolean2.Visible = False
                    End If
                    ' Check box 3 is handled in the same way.
                    If BooleanNames(3) <> "" Then
                        chkE1Boolean3.Text = BooleanNames(3)
                        chkE1Boolean3.Visible = True
                        ToolTip.SetToolTip(chkE1Boolean3, BooleanTooltips(3))
                    Else
                        chkE1Boolean3.Visible = False
                    End If
                    ' Check box 4 is handled in the same way.
                    If BooleanNames(4) <> "" Then
                        chkE1Boolean4.Text = BooleanNames(4)
                        chkE1Boolean4.Visible = True
                        ToolTip.SetToolTip(chkE1Boolean4, BooleanTooltips(4))
                    Else
                        chkE1Boolean4.Visible = False
                    End If
                    ' Check box 5 is the last control of the first tab. Index 5 of both boolean
                    ' arrays is read here.
                    If BooleanNames(5) <> "" Then
                        chkE1Boolean5.Text = BooleanNames(5)
                        chkE1Boolean5.Visible = True
                        ToolTip.SetToolTip(chkE1Boolean5, BooleanTooltips(5))
                    Else
                        chkE1Boolean5.Visible = False
                    End If
                End If
                'External 2
                If g_ExternalSystemNames(1) <> "" And _
                    (GetL3ScopeFeature() Or GetWorkstationSDKFeature() And _
                    g_ExternalSystemNames(1) <> "L3 Scope" And g_ExternalSystemNames(1) <> "EME" Or _
                    GetEMEFeature() Or GetPrototypeFeature()) Then
                    ' With And before Or, the second tab's test groups as: L3Scope feature, or
                    ' (workstation SDK feature and the second name is neither "L3 Scope" nor
                    ' "EME"), or EME feature, or prototype feature. Example: with only the SDK
                    ' feature on, a second name of "EME" leaves this tab out, while any other
                    ' non-empty name shows it.
                    TabControl1.TabPages.Add(tabExternal2)
                    ' The caption rule is the same as on the first tab. If the first tab was
                    ' skipped, this page still goes to the end, so a page's position does not
                    ' follow its slot number.
                    TabControl1.TabPages(TabControl1.Controls.Count - 1).Text = g_ExternalSystemNames(1)
                    ' Slot number 2 selects the second instrument's data. Everything below repeats
                    ' the first tab's steps on the E2 controls.
                    SelectionNames = g_External.GetComponentSelectionNames(2)
                    TextNames = g_External.GetComponentTextNames(2)
                    BooleanNames = g_External.GetComponentBooleanNames(2)
                    ' The selection tooltips for slot 2 replace those left from slot 1 before any
                    ' are used.
                    SelectionTooltips = g_External.GetComponentSelectionTooltips(2)
                    ' The E2 lists are emptied for the same reason as on the first tab: a rerun
                    ' would otherwise add the values twice.
                    cboE2Setting0.Items.Clear()
                    cboE2Setting1.Items.Clear()
                    cboE2Setting2.Items.Clear()
                    cboE2Setting3.Items.Clear()
                    cboE2Setting4.Items.Clear()
                    cboE2Setting5.Items.Clear()
                    ' Example for list 0 of this tab: an empty names entry skips the values call
                    ' and hides both cboE2Setting0 and lblE2Setting0.
                    If SelectionNames(0) <> "" Then
                        SelectionValues = g_External.GetComponentSelection0Values(2)
                        ' Even with a name, a zero-length array from
                        ' GetComponentSelection0Values(2) hides the list.
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE2Setting0.Items.AddRange(g_External.GetComponentSelection0Values(2))
                                lblE2Setting0.Text = SelectionNames(0)
                                cboE2Setting0.Visible = True
                                ToolTip.SetToolTip(cboE2Setting0, SelectionTooltips(0))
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
                    ' List 1 of slot 2 follows the same three-step test.
                    If SelectionNames(1) <> "" Then
                        SelectionValues = g_External.GetComponentSelection1Values(2)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE2Setting1.Items.AddRange(g_External.GetComponentSelection1Values(2))
                                lblE2Setting1.Text = SelectionNames(1)
                                cboE2Setting1.Visible = True
                                ToolTip.SetToolTip(cboE2Setting1, SelectionTooltips(1))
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
                    ' List 2 of slot 2 follows the same test, with its own getter and index 2.
                    If SelectionNames(2) <> "" Then
                        SelectionValues = g_External.GetComponentSelection2Values(2)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE2Setting2.Items.AddRange(g_External.GetComponentSelection2Values(2))
                                lblE2Setting2.Text = SelectionNames(2)
                                cboE2Setting2.Visible = True
                                ToolTip.SetToolTip(cboE2Setting2, SelectionTooltips(2))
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
                    ' List 3 of slot 2 follows the same test.
                    If SelectionNames(3) <> "" Then
                        SelectionValues = g_External.GetComponentSelection3Values(2)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE2Setting3.Items.AddRange(g_External.GetComponentSelection3Values(2))
                                lblE2Setting3.Text = SelectionNames(3)
                                cboE2Setting3.Visible = True
                                ToolTip.SetToolTip(cboE2Setting3, SelectionTooltips(3))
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
                    ' List 4 of slot 2 follows the same test.
                    If SelectionNames(4) <> "" Then
                        SelectionValues = g_External.GetComponentSelection4Values(2)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE2Setting4.Items.AddRange(g_External.GetComponentSelection4Values(2))
                                lblE2Setting4.Text = SelectionNames(4)
                                cboE2Setting4.Visible = True
                                ToolTip.SetToolTip(cboE2Setting4, SelectionTooltips(4))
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
                    ' List 5 of slot 2 is the last list on this tab.
                    If SelectionNames(5) <> "" Then
                        SelectionValues = g_External.GetComponentSelection5Values(2)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE2Setting5.Items.AddRange(g_External.GetComponentSelection5Values(2))
                                lblE2Setting5.Text = SelectionNames(5)
                                cboE2Setting5.Visible = True
                                ToolTip.SetToolTip(cboE2Setting5, SelectionTooltips(5))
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
                    ' The text tooltips for slot 2 overwrite those from slot 1 before the text
                    ' fields are captioned.
                    TextTooltips = g_External.GetComponentTextTooltips(2)
                    ' The text fields of slot 2 follow the first tab's rule: the name alone
                    ' decides, and the text in the boxes is never cleared.
                    If TextNames(0) <> "" Then
                        lblE2Text0.Text = TextNames(0)
                        lblE2Text0.Visible = True
                        txtE2Text0.Visible = True
                        ToolTip.SetToolTip(txtE2Text0, TextTooltips(0))
                    Else
                        ' The hidden pair keeps any caption and tooltip from an earlier call.
                        lblE2Text0.Visible = False
                        txtE2Text0.Visible = False
                    End If
                    ' Text field 1 of slot 2 uses index 1 of TextNames and TextTooltips.
                    If TextNames(1) <> "" Then
                        lblE2Text1.Text = TextNames(1)
                        lblE2Text1.Visible = True
                        txtE2Text1.Visible = True
                        ToolTip.SetToolTip(txtE2Text1, TextTooltips(1))
                    Else
                        lblE2Text1.Visible = False
                        txtE2Text1.Visible = False
                    End If
                    ' Text field 2 of slot 2 follows the same rule.
                    If TextNames(2) <> "" Then
                        lblE2Text2.Text = TextNames(2)
                        lblE2Text2.Visible = True
                        txtE2Text2.Visible = True
                        ToolTip.SetToolTip(txtE2Text2, TextTooltips(2))
                    Else
                        lblE2Text2.Visible = False
                        txtE2Text2.Visible = False
                    End If
                    ' Text field 3 of slot 2 follows the same rule.
                    If TextNames(3) <> "" Then
                        lblE2Text3.Text = TextNames(3)
                        lblE2Text3.Visible = True
                        txtE2Text3.Visible = True
                        ToolTip.SetToolTip(txtE2Text3, TextTooltips(3))
                    Else
                        lblE2Text3.Visible = False
                        txtE2Text3.Visible = False
                    End If
                    ' Text field 4 of slot 2 follows the same rule.
                    If TextNames(4) <> "" Then
                        lblE2Text4.Text = TextNames(4)
                        lblE2Text4.Visible = True
                        txtE2Text4.Visible = True
                        ToolTip.SetToolTip(txtE2Text4, TextTooltips(4))
                    Else
                        lblE2Text4.Visible = False
                        txtE2Text4.Visible = False
                    End If
                    ' Text field 5 of slot 2 reads the highest index, 5.
                    If TextNames(5) <> "" Then
                        lblE2Text5.Text = TextNames(5)
                        lblE2Text5.Visible = True
                        txtE2Text5.Visible = True
                        ToolTip.SetToolTip(txtE2Text5, TextTooltips(5))
                    Else
                        lblE2Text5.Visible = False
                        txtE2Text5.Visible = False
                    End If
                    ' The boolean tooltips for slot 2 are fetched just before they are used, as on
                    ' the first tab.
                    BooleanTooltips = g_External.GetComponentBooleanTooltips(2)
                    ' The check boxes of slot 2 are captioned from BooleanNames. Their checked
                    ' state is left as it was.
                    If BooleanNames(0) <> "" Then
                        chkE2Boolean0.Text = BooleanNames(0)
                        chkE2Boolean0.Visible = True
                        ToolTip.SetToolTip(chkE2Boolean0, BooleanTooltips(0))
                    Else
                        chkE2Boolean0.Visible = False
                    End If
                    ' Check box 1 of slot 2 uses index 1 of both boolean arrays.
                    If BooleanNames(1) <> "" Then
                        chkE2Boolean1.Text = BooleanNames(1)
                        chkE2Boolean1.Visible = True
                        ToolTip.SetToolTip(chkE2Boolean1, BooleanTooltips(1))
                    Else
                        chkE2Boolean1.Visible = False
                    End If
                    ' Check box 2 of slot 2 follows the same rule.
                    If BooleanNames(2) <> "" Then
                        chkE2Boolean2.Text = BooleanNames(2)
                        chkE2Boolean2.Visible = True
                        ToolTip.SetToolTip(chkE2Boolean2, BooleanTooltips(2))
                    Else
                        chkE2Boolean2.Visible = False
                    End If
                    ' Check box 3 of slot 2 follows the same rule.
                    If BooleanNames(3) <> "" Then
                        chkE2Boolean3.Text = BooleanNames(3)
                        chkE2Boolean3.Visible = True
                        ToolTip.SetToolTip(chkE2Boolean3, BooleanTooltips(3))
                    Else
                        chkE2Boolean3.Visible = False
                    End If
                    ' Check box 4 of slot 2 follows the same rule.
                    If BooleanNames(4) <> "" Then
                        chkE2Boolean4.Text = BooleanNames(4)
                        chkE2Boolean4.Visible = True
                        ToolTip.SetToolTip(chkE2Boolean4, BooleanTooltips(4))
                    Else
                        chkE2Boolean4.Visible = False
                    End If
                    ' Check box 5 of slot 2 is the last control on the second tab.
                    If BooleanNames(5) <> "" Then
                        chkE2Boolean5.Text = BooleanNames(5)
                        chkE2Boolean5.Visible = True
                        ToolTip.SetToolTip(chkE2Boolean5, BooleanTooltips(5))
                    Else
                        chkE2Boolean5.Visible = False
                    End If
                End If
                'External 3
                If g_ExternalSystemNames(2) <> "" And (GetNIScopeFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature()) Then
                    ' The third tab's test has no name exclusions: a non-empty third name plus any
                    ' of the NIScope, workstation SDK or prototype features is enough. Example:
                    ' with only the SDK feature on, any non-empty third name shows this tab.
                    TabControl1.TabPages.Add(tabExternal3)
                    ' The newly appended page is again the last one, so it takes the third
                    ' instrument name as its caption.
                    TabControl1.TabPages(TabControl1.Controls.Count - 1).Text = g_ExternalSystemNames(2)
                    ' Slot number 3 fetches the third instrument's names. From here on, every read
                    ' uses the E3 controls.
                    SelectionNames = g_External.GetComponentSelectionNames(3)
                    TextNames = g_External.GetComponentTextNames(3)
                    BooleanNames = g_External.GetComponentBooleanNames(3)
                    SelectionTooltips = g_External.GetComponentSelectionTooltips(3)
                    ' The E3 lists are emptied before filling, for the same reason as on the other
                    ' tabs.
                    cboE3Setting0.Items.Clear()
                    cboE3Setting1.Items.Clear()
                    cboE3Setting2.Items.Clear()
                    cboE3Setting3.Items.Clear()
                    cboE3Setting4.Items.Clear()
                    cboE3Setting5.Items.Clear()
                    ' List 0 of slot 3 is shown only with a name, a non-empty values array and a
                    ' non-empty first value.
                    If SelectionNames(0) <> "" Then
                        SelectionValues = g_External.GetComponentSelection0Values(3)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE3Setting0.Items.AddRange(g_External.GetComponentSelection0Values(3))
                                lblE3Setting0.Text = SelectionNames(0)
                                cboE3Setting0.Visible = True
                                ToolTip.SetToolTip(cboE3Setting0, SelectionTooltips(0))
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
                    ' List 1 of slot 3 follows the same test.
                    If SelectionNames(1) <> "" Then
                        SelectionValues = g_External.GetComponentSelection1Values(3)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE3Setting1.Items.AddRange(g_External.GetComponentSelection1Values(3))
                                lblE3Setting1.Text = SelectionNames(1)
                                cboE3Setting1.Visible = True
                                ToolTip.SetToolTip(cboE3Setting1, SelectionTooltips(1))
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
                    ' List 2 of slot 3 follows the same test.
                    If SelectionNames(2) <> "" Then
                        SelectionValues = g_External.GetComponentSelection2Values(3)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE3Setting2.Items.AddRange(g_External.GetComponentSelection2Values(3))
                                lblE3Setting2.Text = SelectionNames(2)
                                cboE3Setting2.Visible = True
                                ToolTip.SetToolTip(cboE3Setting2, SelectionTooltips(2))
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
                    ' List 3 of slot 3 follows the same test.
                    If SelectionNames(3) <> "" Then
                        SelectionValues = g_External.GetComponentSelection3Values(3)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE3Setting3.Items.AddRange(g_External.GetComponentSelection3Values(3))
                                lblE3Setting3.Text = SelectionNames(3)
                                cboE3Setting3.Visible = True
                                ToolTip.SetToolTip(cboE3Setting3, SelectionTooltips(3))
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
                    ' List 4 of slot 3 follows the same test.
                    If SelectionNames(4) <> "" Then
                        SelectionValues = g_External.GetComponentSelection4Values(3)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE3Setting4.Items.AddRange(g_External.GetComponentSelection4Values(3))
                                lblE3Setting4.Text = SelectionNames(4)
                                cboE3Setting4.Visible = True
                                ToolTip.SetToolTip(cboE3Setting4, SelectionTooltips(4))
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
                    ' List 5 of slot 3 is the last list on this tab.
                    If SelectionNames(5) <> "" Then
                        SelectionValues = g_External.GetComponentSelection5Values(3)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE3Setting5.Items.AddRange(g_External.GetComponentSelection5Values(3))
                                lblE3Setting5.Text = SelectionNames(5)
                                cboE3Setting5.Visible = True
                                ToolTip.SetToolTip(cboE3Setting5, SelectionTooltips(5))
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
                    ' The text tooltips for slot 3 are fetched after its lists are done.
                    TextTooltips = g_External.GetComponentTextTooltips(3)
                    ' Text field 0 of slot 3 is shown with its label when its name is non-empty.
                    If TextNames(0) <> "" Then
                        lblE3Text0.Text = TextNames(0)
                        lblE3Text0.Visible = True
                        txtE3Text0.Visible = True
                        ToolTip.SetToolTip(txtE3Text0, TextTooltips(0))
                    Else
                        lblE3Text0.Visible = False
                        txtE3Text0.Visible = False
                    End If
                    ' Text field 1 of slot 3 follows the same rule.
                    If TextNames(1) <> "" Then
                        lblE3Text1.Text = TextNames(1)
                        lblE3Text1.Visible = True
                        txtE3Text1.Visible = True
                        ToolTip.SetToolTip(txtE3Text1, TextTooltips(1))
                    Else
                        lblE3Text1.Visible = False
                        txtE3Text1.Visible = False
                    End If
                    ' Text field 2 of slot 3 follows the same rule.
                    If TextNames(2) <> "" Then
                        lblE3Text2.Text = TextNames(2)
                        lblE3Text2.Visible = True
                        txtE3Text2.Visible = True
                        ToolTip.SetToolTip(txtE3Text2, TextTooltips(2))
                    Else
                        lblE3Text2.Visible = False
                        txtE3Text2.Visible = False
                    End If
                    ' Text field 3 of slot 3 follows the same rule.
                    If TextNames(3) <> "" Then
                        lblE3Text3.Text = TextNames(3)
                        lblE3Text3.Visible = True
                        txtE3Text3.Visible = True
                        ToolTip.SetToolTip(txtE3Text3, TextTooltips(3))
                    Else
                        lblE3Text3.Visible = False
                        txtE3Text3.Visible = False
                    End If
                    ' Text field 4 of slot 3 follows the same rule.
                    If TextNames(4) <> "" Then
                        lblE3Text4.Text = TextNames(4)
                        lblE3Text4.Visible = True
                        txtE3Text4.Visible = True
                        ToolTip.SetToolTip(txtE3Text4, TextTooltips(4))
                    Else
                        lblE3Text4.Visible = False
                        txtE3Text4.Visible = False
                    End If
                    ' Text field 5 of slot 3 reads index 5 of both text arrays.
                    If TextNames(5) <> "" Then
                        lblE3Text5.Text = TextNames(5)
                        lblE3Text5.Visible = True
                        txtE3Text5.Visible = True
                        ToolTip.SetToolTip(txtE3Text5, TextTooltips(5))
                    Else
                        lblE3Text5.Visible = False
                        txtE3Text5.Visible = False
                    End If
                    ' The boolean tooltips for slot 3 are fetched just before the check boxes.
                    BooleanTooltips = g_External.GetComponentBooleanTooltips(3)
                    ' Check box 0 of slot 3 takes its caption and tooltip from index 0.
                    If BooleanNames(0) <> "" Then
                        chkE3Boolean0.Text = BooleanNames(0)
                        chkE3Boolean0.Visible = True
                        ToolTip.SetToolTip(chkE3Boolean0, BooleanTooltips(0))
                    Else
                        chkE3Boolean0.Visible = False
                    End If
                    ' Check box 1 of slot 3 follows the same rule.
                    If BooleanNames(1) <> "" Then
                        chkE3Boolean1.Text = BooleanNames(1)
                        chkE3Boolean1.Visible = True
                        ToolTip.SetToolTip(chkE3Boolean1, BooleanTooltips(1))
                    Else
                        chkE3Boolean1.Visible = False
                    End If
                    ' Check box 2 of slot 3 follows the same rule.
                    If BooleanNames(2) <> "" Then
                        chkE3Boolean2.Text = BooleanNames(2)
                        chkE3Boolean2.Visible = True
                        ToolTip.SetToolTip(chkE3Boolean2, BooleanTooltips(2))
                    Else
                        chkE3Boolean2.Visible = False
                    End If
                    ' Check box 3 of slot 3 follows the same rule.
                    If BooleanNames(3) <> "" Then
                        chkE3Boolean3.Text = BooleanNames(3)
                        chkE3Boolean3.Visible = True
                        ToolTip.SetToolTip(chkE3Boolean3, BooleanTooltips(3))
                    Else
                        chkE3Boolean3.Visible = False
                    End If
                    ' Check box 4 of slot 3 follows the same rule.
                    If BooleanNames(4) <> "" Then
                        chkE3Boolean4.Text = BooleanNames(4)
                        chkE3Boolean4.Visible = True
                        ToolTip.SetToolTip(chkE3Boolean4, BooleanTooltips(4))
                    Else
                        chkE3Boolean4.Visible = False
                    End If
                    ' Check box 5 of slot 3 is the last control on the third tab.
                    If BooleanNames(5) <> "" Then
                        chkE3Boolean5.Text = BooleanNames(5)
                        chkE3Boolean5.Visible = True
                        ToolTip.SetToolTip(chkE3Boolean5, BooleanTooltips(5))
                    Else
                        chkE3Boolean5.Visible = False
                    End If
                End If
                'External 4
                If g_ExternalSystemNames(3) <> "" And (GetPrototypeFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature()) Then
                    ' The fourth tab needs a non-empty fourth name and either the prototype or the
                    ' workstation SDK feature. No name is excluded.
                    TabControl1.TabPages.Add(tabExternal4)
                    ' This page goes to the end like the others, so with earlier tabs skipped it
                    ' can be the first external tab shown.
                    TabControl1.TabPages(TabControl1.Controls.Count - 1).Text = g_ExternalSystemNames(3)
                    ' Slot number 4 fetches the fourth instrument's data for the E4 controls.
                    SelectionNames = g_External.GetComponentSelectionNames(4)
                    TextNames = g_External.GetComponentTextNames(4)
                    BooleanNames = g_External.GetComponentBooleanNames(4)
                    SelectionTooltips = g_External.GetComponentSelectionTooltips(4)
                    ' The E4 lists are emptied before filling, as on the other tabs.
                    cboE4Setting0.Items.Clear()
                    cboE4Setting1.Items.Clear()
                    cboE4Setting2.Items.Clear()
                    cboE4Setting3.Items.Clear()
                    cboE4Setting4.Items.Clear()
                    cboE4Setting5.Items.Clear()
                    ' List 0 of slot 4 uses the same three-step test as every other list.
                    If SelectionNames(0) <> "" Then
                        SelectionValues = g_External.GetComponentSelection0Values(4)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE4Setting0.Items.AddRange(g_External.GetComponentSelection0Values(4))
                                lblE4Setting0.Text = SelectionNames(0)
                                cboE4Setting0.Visible = True
                                ToolTip.SetToolTip(cboE4Setting0, SelectionTooltips(0))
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
                    ' List 1 of slot 4 follows the same test.
                    If SelectionNames(1) <> "" Then
                        SelectionValues = g_External.GetComponentSelection1Values(4)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE4Setting1.Items.AddRange(g_External.GetComponentSelection1Values(4))
                                lblE4Setting1.Text = SelectionNames(1)
                                cboE4Setting1.Visible = True
                                ToolTip.SetToolTip(cboE4Setting1, SelectionTooltips(1))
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
                    ' List 2 of slot 4 follows the same test.
                    If SelectionNames(2) <> "" Then
                        SelectionValues = g_External.GetComponentSelection2Values(4)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE4Setting2.Items.AddRange(g_External.GetComponentSelection2Values(4))
                                lblE4Setting2.Text = SelectionNames(2)
                                cboE4Setting2.Visible = True
                                ToolTip.SetToolTip(cboE4Setting2, SelectionTooltips(2))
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
                    ' List 3 of slot 4 follows the same test.
                    If SelectionNames(3) <> "" Then
                        SelectionValues = g_External.GetComponentSelection3Values(4)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE4Setting3.Items.AddRange(g_External.GetComponentSelection3Values(4))
                                lblE4Setting3.Text = SelectionNames(3)
                                cboE4Setting3.Visible = True
                                ToolTip.SetToolTip(cboE4Setting3, SelectionTooltips(3))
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
                    ' List 4 of slot 4 follows the same test.
                    If SelectionNames(4) <> "" Then
                        SelectionValues = g_External.GetComponentSelection4Values(4)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE4Setting4.Items.AddRange(g_External.GetComponentSelection4Values(4))
                                lblE4Setting4.Text = SelectionNames(4)
                                cboE4Setting4.Visible = True
                                ToolTip.SetToolTip(cboE4Setting4, SelectionTooltips(4))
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
                    ' List 5 of slot 4 is the last list in the method.
                    If SelectionNames(5) <> "" Then
                        SelectionValues = g_External.GetComponentSelection5Values(4)
                        If SelectionValues.Length > 0 Then
                            If SelectionValues(0) <> "" Then
                                cboE4Setting5.Items.AddRange(g_External.GetComponentSelection5Values(4))
                                lblE4Setting5.Text = SelectionNames(5)
                                cboE4Setting5.Visible = True
                                ToolTip.SetToolTip(cboE4Setting5, SelectionTooltips(5))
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
                    ' The text tooltips for slot 4 are read at indexes 0 to 5 below.
                    TextTooltips = g_External.GetComponentTextTooltips(4)
                    ' Text field 0 of slot 4 is shown with its label when its name is non-empty.
                    If TextNames(0) <> "" Then
                        lblE4Text0.Text = TextNames(0)
                        lblE4Text0.Visible = True
                        txtE4Text0.Visible = True
                        ToolTip.SetToolTip(txtE4Text0, TextTooltips(0))
                    Else
                        lblE4Text0.Visible = False
                        txtE4Text0.Visible = False
                    End If
                    ' Text field 1 of slot 4 follows the same rule.
                    If TextNames(1) <> "" Then
                        lblE4Text1.Text = TextNames(1)
                        lblE4Text1.Visible = True
                        txtE4Text1.Visible = True
                        ToolTip.SetToolTip(txtE4Text1, TextTooltips(1))
                    Else
                        lblE4Text1.Visible = False
                        txtE4Text1.Visible = False
                    End If
                    ' Text field 2 of slot 4 follows the same rule.
                    If TextNames(2) <> "" Then
                        lblE4Text2.Text = TextNames(2)
                        lblE4Text2.Visible = True
                        txtE4Text2.Visible = True
                        ToolTip.SetToolTip(txtE4Text2, TextTooltips(2))
                    Else
                        lblE4Text2.Visible = False
                        txtE4Text2.Visible = False
                    End If
                    ' Text field 3 of slot 4 follows the same rule.
                    If TextNames(3) <> "" Then
                        lblE4Text3.Text = TextNames(3)
                        lblE4Text3.Visible = True
                        txtE4Text3.Visible = True
                        ToolTip.SetToolTip(txtE4Text3, TextTooltips(3))
                    Else
                        lblE4Text3.Visible = False
                        txtE4Text3.Visible = False
                    End If
                    ' Text field 4 of slot 4 follows the same rule.
                    If TextNames(4) <> "" Then
                        lblE4Text4.Text = TextNames(4)
                        lblE4Text4.Visible = True
                        txtE4Text4.Visible = True
                        ToolTip.SetToolTip(txtE4Text4, TextTooltips(4))
                    Else
                        lblE4Text4.Visible = False
                        txtE4Text4.Visible = False
                    End If
                    ' Text field 5 of slot 4 reads the highest index of both text arrays.
                    If TextNames(5) <> "" Then
                        lblE4Text5.Text = TextNames(5)
                        lblE4Text5.Visible = True
                        txtE4Text5.Visible = True
                        ToolTip.SetToolTip(txtE4Text5, TextTooltips(5))
                    Else
                        lblE4Text5.Visible = False
                        txtE4Text5.Visible = False
                    End If
                    ' The boolean tooltips for slot 4 are fetched just before the last check
                    ' boxes.
                    BooleanTooltips = g_External.GetComponentBooleanTooltips(4)
                    ' Check box 0 of slot 4 takes its caption and tooltip from index 0.
                    If BooleanNames(0) <> "" Then
                        chkE4Boolean0.Text = BooleanNames(0)
                        chkE4Boolean0.Visible = True
                        ToolTip.SetToolTip(chkE4Boolean0, BooleanTooltips(0))
                    Else
                        chkE4Boolean0.Visible = False
                    End If
                    ' Check box 1 of slot 4 follows the same rule.
                    If BooleanNames(1) <> "" Then
                        chkE4Boolean1.Text = BooleanNames(1)
                        chkE4Boolean1.Visible = True
                        ToolTip.SetToolTip(chkE4Boolean1, BooleanTooltips(1))
                    Else
                        chkE4Boolean1.Visible = False
                    End If
                    ' Check box 2 of slot 4 follows the same rule.
                    If BooleanNames(2) <> "" Then
                        chkE4Boolean2.Text = BooleanNames(2)
                        chkE4Boolean2.Visible = True
                        ToolTip.SetToolTip(chkE4Boolean2, BooleanTooltips(2))
                    Else
                        chkE4Boolean2.Visible = False
                    End If
                    ' Check box 3 of slot 4 follows the same rule.
                    If BooleanNames(3) <> "" Then
                        chkE4Boolean3.Text = BooleanNames(3)
                        chkE4Boolean3.Visible = True
                        ToolTip.SetToolTip(chkE4Boolean3, BooleanTooltips(3))
                    Else
                        chkE4Boolean3.Visible = False
                    End If
                    ' Check box 4 of slot 4 follows the same rule.
                    If BooleanNames(4) <> "" Then
                        chkE4Boolean4.Text = BooleanNames(4)
                        chkE4Boolean4.Visible = True
                        ToolTip.SetToolTip(chkE4Boolean4, BooleanTooltips(4))
                    Else
                        chkE4Boolean4.Visible = False
                    End If
                    ' Check box 5 of slot 4 is the last control this method sets.
                    If BooleanNames(5) <> "" Then
                        chkE4Boolean5.Text = BooleanNames(5)
                        chkE4Boolean5.Visible = True
                        ToolTip.SetToolTip(chkE4Boolean5, BooleanTooltips(5))
                    Else
                        chkE4Boolean5.Visible = False
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception ends the method here. Examples are a Nothing array from g_External,
            ' which throws when indexed, or an array with fewer than six entries. Pages already
            ' added and controls already set stay as they are, and the remaining controls and
            ' later tabs are not built.
            DisplayException(ex)
        End Try
    End Sub

#End Region


End Class
