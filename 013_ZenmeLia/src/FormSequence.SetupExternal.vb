Imports VB = Microsoft.VisualBasic
Imports DevExpress
Imports DevExpress.XtraReports
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.XtraRichEdit.API.Native

Partial Public Class FormSequence
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Rebuilds the four external-instrument tabs on the sequence form from the current g_External
	''' object and the licence checks in Activation. All four tabs are first removed, then each is
	''' appended again, in order 1 to 4, only when its instrument name in g_ExternalSystemNames is
	''' non-empty and one of its required features is active. For each tab that is added, six
	''' drop-downs, six text fields and six check boxes are shown or hidden according to the names
	''' that g_External returns for that instrument, and their labels and tooltips are filled from
	''' the same index. Instrument n reads g_ExternalSystemNames(n - 1) but calls g_External with n,
	''' so the two sources are offset by one. Any exception, including a name or tooltip array with
	''' fewer than six entries, ends the whole setup and is passed to DisplayException.
	''' </summary>
	Private Sub SetupExternal()
        Try
            ' All four tabs are taken off before any is re-added, so that a repeated call never
            ' leaves a tab for an instrument that is no longer licensed or named. Removing a page
            ' that is not in the collection does nothing, so this is harmless on the first call.
            TabControl1.TabPages.Remove(tabExternal1)
            TabControl1.TabPages.Remove(tabExternal2)
            TabControl1.TabPages.Remove(tabExternal3)
            TabControl1.TabPages.Remove(tabExternal4)
            ' Is and = have equal precedence and are evaluated left to right, so this reads
            ' (g_External Is Nothing) = False. When g_External is Nothing, all four external tabs
            ' stay removed and no control below is touched.
            If g_External Is Nothing = False Then
                ' SelName is declared once and reused by all four tab blocks, while TextName,
                ' BoolName and Tooltips are declared inside each If block and so are new for every
                ' tab.
                Dim SelName() As String
                ' VB And and Or do not short-circuit, so every Activation call here runs even when
                ' an earlier one is already True. Tab 1 appears when the name is non-empty and
                ' NFSA, AccessRF or Prototype is active, or when WorkstationSDK is active and the
                ' name is neither "NFSA" nor "N9938A". For example, a name of "N9938A" with only
                ' WorkstationSDK active gives False, and the tab stays hidden. A name of "Other"
                ' with the same licence gives True.
                If g_ExternalSystemNames(0) <> "" And (Activation.GetNFSAFeature() Or Activation.GetAccessRFFeature() Or ((Activation.GetWorkstationSDKFeature() And g_ExternalSystemNames(0) <> "NFSA" And g_ExternalSystemNames(0) <> "N9938A") _
                Or Activation.GetPrototypeFeature())) Then
                    ' Add appends the page after every page already on the control, so the
                    ' external tabs always come last, in the order 1, 2, 3, 4 of those that
                    ' qualify.
                    TabControl1.TabPages.Add(tabExternal1)
                    ' A TabControl's Controls collection holds its pages, so Count - 1 points at
                    ' the page just appended. The tab caption is then set to the instrument's
                    ' name. This only works because Add places the page last.
                    TabControl1.TabPages(TabControl1.Controls.Count - 1).Text = g_ExternalSystemNames(0)
                    ' g_External is indexed from 1 for the first instrument, while
                    ' g_ExternalSystemNames is indexed from 0. Tab 1 therefore pairs name index 0
                    ' with instrument 1.
                    SelName = g_External.GetSequenceSelectionNames(1)
                    ' TextName, BoolName and both tooltip arrays are indexed 0 to 5 below. An
                    ' array with fewer than six entries raises an exception that jumps to the
                    ' Catch. The tab has already been added at that point, and the remaining
                    ' controls keep whatever state they had before.
                    Dim TextName() As String = g_External.GetSequenceTextNames(1)
                    Dim BoolName() As String = g_External.GetSequenceBooleanNames(1)
                    ' For now Tooltips holds the tooltips for the drop-downs. It is reassigned
                    ' before the text and check-box sections, so each section must run in this
                    ' order to get the right tooltips.
                    Dim Tooltips() As String = g_External.GetSequenceSelectionTooltips(1)
                    ' All six lists are emptied before any are filled. Without this, a second call
                    ' would append the same choices again. The lists of hidden drop-downs are
                    ' emptied too, so no stale choices remain in them.
                    cboE1Setting0.Items.Clear()
                    cboE1Setting1.Items.Clear()
                    cboE1Setting2.Items.Clear()
                    cboE1Setting3.Items.Clear()
                    cboE1Setting4.Items.Clear()
                    cboE1Setting5.Items.Clear()
                    ' A drop-down and its label are shown only when the slot has a non-empty name
                    ' and its first value is non-empty. VB string comparison treats Nothing as "",
                    ' so a Nothing entry also hides the slot.
                    If SelName(0) <> "" Then
                        ' The value list is fetched once for this check and again for AddRange
                        ' below. Only element 0 is tested. For example, values {"", "A"} hide the
                        ' slot even though "A" is present, while {"A", ""} shows it with both
                        ' entries, the blank one included.
                        If g_External.GetSequenceSelection0Values(1)(0) <> "" Then
                            ' AddRange copies every element of the returned array into the list in
                            ' its given order. No item is selected here, so the current selection
                            ' is left to other code.
                            cboE1Setting0.Items.AddRange(g_External.GetSequenceSelection0Values(1))
                            ' The label text comes from the same index as the drop-down, so slot k
                            ' of the names, values and tooltips must describe the same setting.
                            lblE1Setting0.Text = SelName(0)
                            cboE1Setting0.Visible = True
                            ' The tooltip is taken from the selection tooltip array at the same
                            ' index, so that array also needs an entry for every visible slot.
                            ToolTip1.SetToolTip(cboE1Setting0, Tooltips(0))
                            lblE1Setting0.Visible = True
                        Else
                            ' The slot has a name but its first value is empty, so both the
                            ' drop-down and its label are hidden. The label keeps whatever text it
                            ' had from an earlier call.
                            cboE1Setting0.Visible = False
                            lblE1Setting0.Visible = False
                        End If
                    Else
                        ' The slot has no name, so it is hidden without the values being fetched
                        ' at all.
                        cboE1Setting0.Visible = False
                        lblE1Setting0.Visible = False
                    End If
                    ' Same rule as slot 0: slot 1 uses SelName(1), the Selection1 value list and
                    ' Tooltips(1).
                    If SelName(1) <> "" Then
                        If g_External.GetSequenceSelection1Values(1)(0) <> "" Then
                            cboE1Setting1.Items.AddRange(g_External.GetSequenceSelection1Values(1))
                            lblE1Setting1.Text = SelName(1)
                            cboE1Setting1.Visible = True
                            ToolTip1.SetToolTip(cboE1Setting1, Tooltips(1))
                            lblE1Setting1.Visible = True
                        Else
                            cboE1Setting1.Visible = False
                            lblE1Setting1.Visible = False
                        End If
                    Else
                        cboE1Setting1.Visible = False
                        lblE1Setting1.Visible = False
                    End If
                    ' Slot 2 follows the same two-step check: a non-empty name, then a non-empty
                    ' first value.
                    If SelName(2) <> "" Then
                        If g_External.GetSequenceSelection2Values(1)(0) <> "" Then
                            cboE1Setting2.Items.AddRange(g_External.GetSequenceSelection2Values(1))
                            lblE1Setting2.Text = SelName(2)
                            cboE1Setting2.Visible = True
                            ToolTip1.SetToolTip(cboE1Setting2, Tooltips(2))
                            lblE1Setting2.Visible = True
                        Else
                            cboE1Setting2.Visible = False
                            lblE1Setting2.Visible = False
                        End If
                    Else
                        cboE1Setting2.Visible = False
                        lblE1Setting2.Visible = False
                    End If
                    ' Slot 3. Each slot has its own GetSequenceSelectionNValues method rather than
                    ' a shared method with an index.
                    If SelName(3) <> "" Then
                        If g_External.GetSequenceSelection3Values(1)(0) <> "" Then
                            cboE1Setting3.Items.AddRange(g_External.GetSequenceSelection3Values(1))
                            lblE1Setting3.Text = SelName(3)
                            cboE1Setting3.Visible = True
                            ToolTip1.SetToolTip(cboE1Setting3, Tooltips(3))
                            lblE1Setting3.Visible = True
                        Else
                            cboE1Setting3.Visible = False
                            lblE1Setting3.Visible = False
                        End If
                    Else
                        cboE1Setting3.Visible = False
                        lblE1Setting3.Visible = False
                    End If
                    ' Slot 4, same pattern. Only the method name and the control names change
                    ' between slots.
                    If SelName(4) <> "" Then
                        If g_External.GetSequenceSelection4Values(1)(0) <> "" Then
                            cboE1Setting4.Items.AddRange(g_External.GetSequenceSelection4Values(1))
                            lblE1Setting4.Text = SelName(4)
                            cboE1Setting4.Visible = True
                            ToolTip1.SetToolTip(cboE1Setting4, Tooltips(4))
                            lblE1Setting4.Visible = True
                        Else
                            cboE1Setting4.Visible = False
                            lblE1Setting4.Visible = False
                        End If
                    Else
                        cboE1Setting4.Visible = False
                        lblE1Setting4.Visible = False
                    End If
                    ' Slot 5 is the last one. SelName(5) is read here, so the names array must
                    ' have at least six entries.
                    If SelName(5) <> "" Then
                        If g_External.GetSequenceSelection5Values(1)(0) <> "" Then
                            cboE1Setting5.Items.AddRange(g_External.GetSequenceSelection5Values(1))
                            lblE1Setting5.Text = SelName(5)
                            cboE1Setting5.Visible = True
                            ToolTip1.SetToolTip(cboE1Setting5, Tooltips(5))
                            lblE1Setting5.Visible = True
                        Else
                            cboE1Setting5.Visible = False
                            lblE1Setting5.Visible = False
                        End If
                    Else
                        cboE1Setting5.Visible = False
                        lblE1Setting5.Visible = False
                    End If

                    ' From here on Tooltips holds the text-field tooltips for instrument 1. The
                    ' selection tooltips are no longer needed.
                    Tooltips = g_External.GetSequenceTextTooltips(1)
                    ' A text field and its label are shown whenever the slot's name is non-empty.
                    ' Unlike the drop-downs, there is no value list to check. The contents of the
                    ' text box are not changed here.
                    If TextName(0) <> "" Then
                        lblE1Text0.Text = TextName(0)
                        lblE1Text0.Visible = True
                        txtE1Text0.Visible = True
                        ' The tooltip goes on the text box, not on its label, so hovering over the
                        ' label shows nothing new.
                        ToolTip1.SetToolTip(txtE1Text0, Tooltips(0))
                    Else
                        ' A blank or Nothing name hides both the label and the text box. Any text
                        ' already typed into the box stays in it.
                        lblE1Text0.Visible = False
                        txtE1Text0.Visible = False
                    End If
                    ' Slot 1 of the text fields uses TextName(1) and Tooltips(1) in the same way.
                    If TextName(1) <> "" Then
                        lblE1Text1.Text = TextName(1)
                        lblE1Text1.Visible = True
                        txtE1Text1.Visible = True
                        ToolTip1.SetToolTip(txtE1Text1, Tooltips(1))
                    Else
                        lblE1Text1.Visible = False
                        txtE1Text1.Visible = False
                    End If
                    ' Text slot 2, same rule: shown only when its name is non-empty.
                    If TextName(2) <> "" Then
                        lblE1Text2.Text = TextName(2)
                        lblE1Text2.Visible = True
                        txtE1Text2.Visible = True
                        ToolTip1.SetToolTip(txtE1Text2, Tooltips(2))
                    Else
                        lblE1Text2.Visible = False
                        txtE1Text2.Visible = False
                    End If
                    ' Text slot 3.
                    If TextName(3) <> "" Then
                        lblE1Text3.Text = TextName(3)
                        lblE1Text3.Visible = True
                        txtE1Text3.Visible = True
                        ToolTip1.SetToolTip(txtE1Text3, Tooltips(3))
                    Else
                        lblE1Text3.Visible = False
                        txtE1Text3.Visible = False
                    End If
                    ' Text slot 4.
                    If TextName(4) <> "" Then
                        lblE1Text4.Text = TextName(4)
                        lblE1Text4.Visible = True
                        txtE1Text4.Visible = True
                        ToolTip1.SetToolTip(txtE1Text4, Tooltips(4))
                    Else
                        lblE1Text4.Visible = False
                        txtE1Text4.Visible = False
                    End If
                    ' Text slot 5, the last of the six text slots. TextName and the text tooltips
                    ' must both reach index 5.
                    If TextName(5) <> "" Then
                        lblE1Text5.Text = TextName(5)
                        lblE1Text5.Visible = True
                        txtE1Text5.Visible = True
                        ToolTip1.SetToolTip(txtE1Text5, Tooltips(5))
                    Else
                        lblE1Text5.Visible = False
                        txtE1Text5.Visible = False
                    End If

                    ' Tooltips now switches to the check-box tooltips. It must be reassigned after
                    ' the text section, or the check boxes would get text-field tooltips.
                    Tooltips = g_External.GetSequenceBooleanTooltips(1)
                    ' A check box needs only a name. The name becomes the check box's own caption,
                    ' since there is no separate label. Its Checked state is not touched here.
                    If BoolName(0) <> "" Then
                        chkE1Boolean0.Text = BoolName(0)
                        chkE1Boolean0.Visible = True
                        ToolTip1.SetToolTip(chkE1Boolean0, Tooltips(0))
                    Else
                        ' A hidden check box keeps its previous caption and Checked value, so code
                        ' that reads it must check whether it is visible.
                        chkE1Boolean0.Visible = False
                    End If
                    ' Check-box slot 1, same rule.
                    If BoolName(1) <> "" Then
                        chkE1Boolean1.Text = BoolName(1)
                        chkE1Boolean1.Visible = True
                        ToolTip1.SetToolTip(chkE1Boolean1, Tooltips(1))
                    Else
                        chkE1Boolean1.Visible = False
                    End If
                    ' Check-box slot 2.
                    If BoolName(2) <> "" Then
                        chkE1Boolean2.Text = BoolName(2)
                        chkE1Boolean2.Visible = True
                        ToolTip1.SetToolTip(chkE1Boolean2, Tooltips(2))
                    Else
                        chkE1Boolean2.Visible = False
                    End If
                    ' Check-box slot 3.
                    If BoolName(3) <> "" Then
                        chkE1Boolean3.Text = BoolName(3)
                        chkE1Boolean3.Visible = True
                        ToolTip1.SetToolTip(chkE1Boolean3, Tooltips(3))
                    Else
                        chkE1Boolean3.Visible = False
                    End If
                    ' Check-box slot 4.
                    If BoolName(4) <> "" Then
                        chkE1Boolean4.Text = BoolName(4)
                        chkE1Boolean4.Visible = True
                        ToolTip1.SetToolTip(chkE1Boolean4, Tooltips(4))
                    Else
                        chkE1Boolean4.Visible = False
                    End If
                    ' Check-box slot 5. BoolName and the check-box tooltips must both have six
                    ' entries.
                    If BoolName(5) <> "" Then
                        chkE1Boolean5.Text = BoolName(5)
                        chkE1Boolean5.Visible = True
                        ToolTip1.SetToolTip(chkE1Boolean5, Tooltips(5))
                    Else
                        chkE1Boolean5.Visible = False
                    End If
                End If
                ' Tab 2 uses name index 1. It appears when the name is non-empty and L3Scope, EME
                ' or Prototype is active, or when WorkstationSDK is active and the name is neither
                ' "L3 Scope" nor "EME". For example, the name "EME" with only WorkstationSDK
                ' active gives False, while the same name with EME active gives True. All the
                ' feature calls run, because And and Or do not short-circuit.
                If g_ExternalSystemNames(1) <> "" And (Activation.GetL3ScopeFeature() Or (Activation.GetWorkstationSDKFeature() And g_ExternalSystemNames(1) <> "L3 Scope" And g_ExternalSystemNames(1) <> "EME") _
                Or Activation.GetEMEFeature() Or Activation.GetPrototypeFeature()) Then
                    ' The page is appended after tab 1 if tab 1 was added, otherwise directly
                    ' after the form's own tabs.
                    TabControl1.TabPages.Add(tabExternal2)
                    ' As for tab 1, Count - 1 selects the page just appended, so its caption
                    ' becomes the instrument name at index 1.
                    TabControl1.TabPages(TabControl1.Controls.Count - 1).Text = g_ExternalSystemNames(1)
                    ' Instrument 2 in g_External matches name index 1. SelName is overwritten, so
                    ' the names from tab 1 are no longer available.
                    SelName = g_External.GetSequenceSelectionNames(2)
                    Dim TextName() As String = g_External.GetSequenceTextNames(2)
                    Dim BoolName() As String = g_External.GetSequenceBooleanNames(2)
                    ' New locals for tab 2. They hide nothing from tab 1, whose locals went out of
                    ' scope at its End If.
                    Dim Tooltips() As String = g_External.GetSequenceSelectionTooltips(2)
                    ' Clearing the lists again prevents duplicate choices when the form is set up
                    ' more than once.
                    cboE2Setting0.Items.Clear()
                    cboE2Setting1.Items.Clear()
                    cboE2Setting2.Items.Clear()
                    cboE2Setting3.Items.Clear()
                    cboE2Setting4.Items.Clear()
                    cboE2Setting5.Items.Clear()
                    ' Same two-step rule as on tab 1: a non-empty name, then a non-empty first
                    ' value from GetSequenceSelection0Values(2).
                    If SelName(0) <> "" Then
                        If g_External.GetSequenceSelection0Values(2)(0) <> "" Then
                            cboE2Setting0.Items.AddRange(g_External.GetSequenceSelection0Values(2))
                            lblE2Setting0.Text = SelName(0)
                            cboE2Setting0.Visible = True
                            ToolTip1.SetToolTip(cboE2Setting0, Tooltips(0))
                            lblE2Setting0.Visible = True
                        Else
                            cboE2Setting0.Visible = False
                            lblE2Setting0.Visible = False
                        End If
                    Else
                        cboE2Setting0.Visible = False
                        lblE2Setting0.Visible = False
                    End If
                    ' Slot 1 of tab 2.
                    If SelName(1) <> "" Then
                        If g_External.GetSequenceSelection1Values(2)(0) <> "" Then
                            cboE2Setting1.Items.AddRange(g_External.GetSequenceSelection1Values(2))
                            lblE2Setting1.Text = SelName(1)
                            cboE2Setting1.Visible = True
                            ToolTip1.SetToolTip(cboE2Setting1, Tooltips(1))
                            lblE2Setting1.Visible = True
                        Else
                            cboE2Setting1.Visible = False
                            lblE2Setting1.Visible = False
                        End If
                    Else
                        cboE2Setting1.Visible = False
                        lblE2Setting1.Visible = False
                    End If
                    ' Slot 2 of tab 2.
                    If SelName(2) <> "" Then
                        If g_External.GetSequenceSelection2Values(2)(0) <> "" Then
                            cboE2Setting2.Items.AddRange(g_External.GetSequenceSelection2Values(2))
                            lblE2Setting2.Text = SelName(2)
                            cboE2Setting2.Visible = True
                            ToolTip1.SetToolTip(cboE2Setting2, Tooltips(2))
                            lblE2Setting2.Visible = True
                        Else
                            cboE2Setting2.Visible = False
                            lblE2Setting2.Visible = False
                        End If
                    Else
                        cboE2Setting2.Visible = False
                        lblE2Setting2.Visible = False
                    End If
                    ' Slot 3 of tab 2.
                    If SelName(3) <> "" Then
                        If g_External.GetSequenceSelection3Values(2)(0) <> "" Then
                            cboE2Setting3.Items.AddRange(g_External.GetSequenceSelection3Values(2))
                            lblE2Setting3.Text = SelName(3)
                            cboE2Setting3.Visible = True
                            ToolTip1.SetToolTip(cboE2Setting3, Tooltips(3))
                            lblE2Setting3.Visible = True
                        Else
                            cboE2Setting3.Visible = False
                            lblE2Setting3.Visible = False
                        End If
                    Else
                        cboE2Setting3.Visible = False
                        lblE2Setting3.Visible = False
                    End If
                    ' Slot 4 of tab 2.
                    If SelName(4) <> "" Then
                        If g_External.GetSequenceSelection4Values(2)(0) <> "" Then
                            cboE2Setting4.Items.AddRange(g_External.GetSequenceSelection4Values(2))
                            lblE2Setting4.Text = SelName(4)
                            cboE2Setting4.Visible = True
                            ToolTip1.SetToolTip(cboE2Setting4, Tooltips(4))
                            lblE2Setting4.Visible = True
                        Else
                            cboE2Setting4.Visible = False
                            lblE2Setting4.Visible = False
                        End If
                    Else
                        cboE2Setting4.Visible = False
                        lblE2Setting4.Visible = False
                    End If
                    ' Slot 5 of tab 2.
                    If SelName(5) <> "" Then
                        If g_External.GetSequenceSelection5Values(2)(0) <> "" Then
                            cboE2Setting5.Items.AddRange(g_External.GetSequenceSelection5Values(2))
                            lblE2Setting5.Text = SelName(5)
                            cboE2Setting5.Visible = True
                            ToolTip1.SetToolTip(cboE2Setting5, Tooltips(5))
                            lblE2Setting5.Visible = True
                        Else
                            cboE2Setting5.Visible = False
                            lblE2Setting5.Visible = False
                        End If
                    Else
                        cboE2Setting5.Visible = False
                        lblE2Setting5.Visible = False
                    End If

                    ' Switches Tooltips to instrument 2's text-field tooltips before the text
                    ' slots are set up.
                    Tooltips = g_External.GetSequenceTextTooltips(2)
                    ' Text slots on tab 2 are shown only by a non-empty name, exactly as on tab 1.
                    If TextName(0) <> "" Then
                        lblE2Text0.Text = TextName(0)
                        lblE2Text0.Visible = True
                        txtE2Text0.Visible = True
                        ToolTip1.SetToolTip(txtE2Text0, Tooltips(0))
                    Else
                        lblE2Text0.Visible = False
                        txtE2Text0.Visible = False
                    End If
                    If TextName(1) <> "" Then
                        lblE2Text1.Text = TextName(1)
                        lblE2Text1.Visible = True
                        txtE2Text1.Visible = True
                        ToolTip1.SetToolTip(txtE2Text1, Tooltips(1))
                    Else
                        lblE2Text1.Visible = False
                        txtE2Text1.Visible = False
                    End If
                    If TextName(2) <> "" Then
                        lblE2Text2.Text = TextName(2)
                        lblE2Text2.Visible = True
                        txtE2Text2.Visible = True
                        ToolTip1.SetToolTip(txtE2Text2, Tooltips(2))
                    Else
                        lblE2Text2.Visible = False
                        txtE2Text2.Visible = False
                    End If
                    If TextName(3) <> "" Then
                        lblE2Text3.Text = TextName(3)
                        lblE2Text3.Visible = True
                        txtE2Text3.Visible = True
                        ToolTip1.SetToolTip(txtE2Text3, Tooltips(3))
                    Else
                        lblE2Text3.Visible = False
                        txtE2Text3.Visible = False
                    End If
                    If TextName(4) <> "" Then
                        lblE2Text4.Text = TextName(4)
                        lblE2Text4.Visible = True
                        txtE2Text4.Visible = True
                        ToolTip1.SetToolTip(txtE2Text4, Tooltips(4))
                    Else
                        lblE2Text4.Visible = False
                        txtE2Text4.Visible = False
                    End If
                    If TextName(5) <> "" Then
                        lblE2Text5.Text = TextName(5)
                        lblE2Text5.Visible = True
                        txtE2Text5.Visible = True
                        ToolTip1.SetToolTip(txtE2Text5, Tooltips(5))
                    Else
                        lblE2Text5.Visible = False
                        txtE2Text5.Visible = False
                    End If

                    ' Switches Tooltips to instrument 2's check-box tooltips. The order of the
                    ' three sections must be kept.
                    Tooltips = g_External.GetSequenceBooleanTooltips(2)
                    ' Check boxes on tab 2 take their caption from BoolName. Their Checked state
                    ' is left unchanged.
                    If BoolName(0) <> "" Then
                        chkE2Boolean0.Text = BoolName(0)
                        chkE2Boolean0.Visible = True
                        ToolTip1.SetToolTip(chkE2Boolean0, Tooltips(0))
                    Else
                        chkE2Boolean0.Visible = False
                    End If
                    If BoolName(1) <> "" Then
                        chkE2Boolean1.Text = BoolName(1)
                        chkE2Boolean1.Visible = True
                        ToolTip1.SetToolTip(chkE2Boolean1, Tooltips(1))
                    Else
                        chkE2Boolean1.Visible = False
                    End If
                    If BoolName(2) <> "" Then
                        chkE2Boolean2.Text = BoolName(2)
                        chkE2Boolean2.Visible = True
                        ToolTip1.SetToolTip(chkE2Boolean2, Tooltips(2))
                    Else
                        chkE2Boolean2.Visible = False
                    End If
                    If BoolName(3) <> "" Then
                        chkE2Boolean3.Text = BoolName(3)
                        chkE2Boolean3.Visible = True
                        ToolTip1.SetToolTip(chkE2Boolean3, Tooltips(3))
                    Else
                        chkE2Boolean3.Visible = False
                    End If
                    If BoolName(4) <> "" Then
                        chkE2Boolean4.Text = BoolName(4)
                        chkE2Boolean4.Visible = True
                        ToolTip1.SetToolTip(chkE2Boolean4, Tooltips(4))
                    Else
                        chkE2Boolean4.Visible = False
                    End If
                    If BoolName(5) <> "" Then
                        chkE2Boolean5.Text = BoolName(5)
                        chkE2Boolean5.Visible = True
                        ToolTip1.SetToolTip(chkE2Boolean5, Tooltips(5))
                    Else
                        chkE2Boolean5.Visible = False
                    End If
                End If
                ' Tab 3 uses name index 2 and appears for any non-empty name when NIScope,
                ' WorkstationSDK or Prototype is active. Unlike tabs 1 and 2, no instrument name
                ' is excluded under WorkstationSDK.
                If g_ExternalSystemNames(2) <> "" And (Activation.GetNIScopeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) Then
                    ' The page is appended after whichever of tabs 1 and 2 were added, so the
                    ' external tabs keep their relative order.
                    TabControl1.TabPages.Add(tabExternal3)
                    TabControl1.TabPages(TabControl1.Controls.Count - 1).Text = g_ExternalSystemNames(2)
                    ' Instrument 3 in g_External matches name index 2.
                    SelName = g_External.GetSequenceSelectionNames(3)
                    Dim TextName() As String = g_External.GetSequenceTextNames(3)
                    Dim BoolName() As String = g_External.GetSequenceBooleanNames(3)
                    Dim Tooltips() As String = g_External.GetSequenceSelectionTooltips(3)
                    ' The six lists of tab 3 are emptied before they are filled, as on the earlier
                    ' tabs.
                    cboE3Setting0.Items.Clear()
                    cboE3Setting1.Items.Clear()
                    cboE3Setting2.Items.Clear()
                    cboE3Setting3.Items.Clear()
                    cboE3Setting4.Items.Clear()
                    cboE3Setting5.Items.Clear()
                    ' Same rule for slot 0 of tab 3: a non-empty name and a non-empty first value.
                    If SelName(0) <> "" Then
                        If g_External.GetSequenceSelection0Values(3)(0) <> "" Then
                            cboE3Setting0.Items.AddRange(g_External.GetSequenceSelection0Values(3))
                            lblE3Setting0.Text = SelName(0)
                            cboE3Setting0.Visible = True
                            ToolTip1.SetToolTip(cboE3Setting0, Tooltips(0))
                            lblE3Setting0.Visible = True
                        Else
                            cboE3Setting0.Visible = False
                            lblE3Setting0.Visible = False
                        End If
                    Else
                        cboE3Setting0.Visible = False
                        lblE3Setting0.Visible = False
                    End If
                    ' Slot 1 of tab 3.
                    If SelName(1) <> "" Then
                        If g_External.GetSequenceSelection1Values(3)(0) <> "" Then
                            cboE3Setting1.Items.AddRange(g_External.GetSequenceSelection1Values(3))
                            lblE3Setting1.Text = SelName(1)
                            cboE3Setting1.Visible = True
                            ToolTip1.SetToolTip(cboE3Setting1, Tooltips(1))
                            lblE3Setting1.Visible = True
                        Else
                            cboE3Setting1.Visible = False
                            lblE3Setting1.Visible = False
                        End If
                    Else
                        cboE3Setting1.Visible = False
                        lblE3Setting1.Visible = False
                    End If
                    ' Slot 2 of tab 3.
                    If SelName(2) <> "" Then
                        If g_External.GetSequenceSelection2Values(3)(0) <> "" Then
                            cboE3Setting2.Items.AddRange(g_External.GetSequenceSelection2Values(3))
                            lblE3Setting2.Text = SelName(2)
                            cboE3Setting2.Visible = True
                            ToolTip1.SetToolTip(cboE3Setting2, Tooltips(2))
                            lblE3Setting2.Visible = True
                        Else
                            cboE3Setting2.Visible = False
                            lblE3Setting2.Visible = False
                        End If
                    Else
                        cboE3Setting2.Visible = False
                        lblE3Setting2.Visible = False
                    End If
                    ' Slot 3 of tab 3.
                    If SelName(3) <> "" Then
                        If g_External.GetSequenceSelection3Values(3)(0) <> "" Then
                            cboE3Setting3.Items.AddRange(g_External.GetSequenceSelection3Values(3))
                            lblE3Setting3.Text = SelName(3)
                            cboE3Setting3.Visible = True
                            ToolTip1.SetToolTip(cboE3Setting3, Tooltips(3))
                            lblE3Setting3.Visible = True
                        Else
                            cboE3Setting3.Visible = False
                            lblE3Setting3.Visible = False
                        End If
                    Else
                        cboE3Setting3.Visible = False
                        lblE3Setting3.Visible = False
                    End If
                    ' Slot 4 of tab 3.
                    If SelName(4) <> "" Then
                        If g_External.GetSequenceSelection4Values(3)(0) <> "" Then
                            cboE3Setting4.Items.AddRange(g_External.GetSequenceSelection4Values(3))
                            lblE3Setting4.Text = SelName(4)
                            cboE3Setting4.Visible = True
                            ToolTip1.SetToolTip(cboE3Setting4, Tooltips(4))
                            lblE3Setting4.Visible = True
                        Else
                            cboE3Setting4.Visible = False
                            lblE3Setting4.Visible = False
                        End If
                    Else
                        cboE3Setting4.Visible = False
                        lblE3Setting4.Visible = False
                    End If
                    ' Slot 5 of tab 3.
                    If SelName(5) <> "" Then
                        If g_External.GetSequenceSelection5Values(3)(0) <> "" Then
                            cboE3Setting5.Items.AddRange(g_External.GetSequenceSelection5Values(3))
                            lblE3Setting5.Text = SelName(5)
                            cboE3Setting5.Visible = True
                            ToolTip1.SetToolTip(cboE3Setting5, Tooltips(5))
                            lblE3Setting5.Visible = True
                        Else
                            cboE3Setting5.Visible = False
                            lblE3Setting5.Visible = False
                        End If
                    Else
                        cboE3Setting5.Visible = False
                        lblE3Setting5.Visible = False
                    End If

                    ' Switches Tooltips to instrument 3's text-field tooltips.
                    Tooltips = g_External.GetSequenceTextTooltips(3)
                    ' Text slots on tab 3 are shown by name alone.
                    If TextName(0) <> "" Then
                        lblE3Text0.Text = TextName(0)
                        lblE3Text0.Visible = True
                        txtE3Text0.Visible = True
                        ToolTip1.SetToolTip(txtE3Text0, Tooltips(0))
                    Else
                        lblE3Text0.Visible = False
                        txtE3Text0.Visible = False
                    End If
                    If TextName(1) <> "" Then
                        lblE3Text1.Text = TextName(1)
                        lblE3Text1.Visible = True
                        txtE3Text1.Visible = True
                        ToolTip1.SetToolTip(txtE3Text1, Tooltips(1))
                    Else
                        lblE3Text1.Visible = False
                        txtE3Text1.Visible = False
                    End If
                    If TextName(2) <> "" Then
                        lblE3Text2.Text = TextName(2)
                        lblE3Text2.Visible = True
                        txtE3Text2.Visible = True
                        ToolTip1.SetToolTip(txtE3Text2, Tooltips(2))
                    Else
                        lblE3Text2.Visible = False
                        txtE3Text2.Visible = False
                    End If
                    If TextName(3) <> "" Then
                        lblE3Text3.Text = TextName(3)
                        lblE3Text3.Visible = True
                        txtE3Text3.Visible = True
                        ToolTip1.SetToolTip(txtE3Text3, Tooltips(3))
                    Else
                        lblE3Text3.Visible = False
                        txtE3Text3.Visible = False
                    End If
                    If TextName(4) <> "" Then
                        lblE3Text4.Text = TextName(4)
                        lblE3Text4.Visible = True
                        txtE3Text4.Visible = True
                        ToolTip1.SetToolTip(txtE3Text4, Tooltips(4))
                    Else
                        lblE3Text4.Visible = False
                        txtE3Text4.Visible = False
                    End If
                    If TextName(5) <> "" Then
                        lblE3Text5.Text = TextName(5)
                        lblE3Text5.Visible = True
                        txtE3Text5.Visible = True
                        ToolTip1.SetToolTip(txtE3Text5, Tooltips(5))
                    Else
                        lblE3Text5.Visible = False
                        txtE3Text5.Visible = False
                    End If

                    ' Switches Tooltips to instrument 3's check-box tooltips.
                    Tooltips = g_External.GetSequenceBooleanTooltips(3)
                    ' Check boxes on tab 3 follow the same rule: caption from BoolName, hidden
                    ' when the name is blank.
                    If BoolName(0) <> "" Then
                        chkE3Boolean0.Text = BoolName(0)
                        chkE3Boolean0.Visible = True
                        ToolTip1.SetToolTip(chkE3Boolean0, Tooltips(0))
                    Else
                        chkE3Boolean0.Visible = False
                    End If
                    If BoolName(1) <> "" Then
                        chkE3Boolean1.Text = BoolName(1)
                        chkE3Boolean1.Visible = True
                        ToolTip1.SetToolTip(chkE3Boolean1, Tooltips(1))
                    Else
                        chkE3Boolean1.Visible = False
                    End If
                    If BoolName(2) <> "" Then
                        chkE3Boolean2.Text = BoolName(2)
                        chkE3Boolean2.Visible = True
                        ToolTip1.SetToolTip(chkE3Boolean2, Tooltips(2))
                    Else
                        chkE3Boolean2.Visible = False
                    End If
                    If BoolName(3) <> "" Then
                        chkE3Boolean3.Text = BoolName(3)
                        chkE3Boolean3.Visible = True
                        ToolTip1.SetToolTip(chkE3Boolean3, Tooltips(3))
                    Else
                        chkE3Boolean3.Visible = False
                    End If
                    If BoolName(4) <> "" Then
                        chkE3Boolean4.Text = BoolName(4)
                        chkE3Boolean4.Visible = True
                        ToolTip1.SetToolTip(chkE3Boolean4, Tooltips(4))
                    Else
                        chkE3Boolean4.Visible = False
                    End If
                    If BoolName(5) <> "" Then
                        chkE3Boolean5.Text = BoolName(5)
                        chkE3Boolean5.Visible = True
                        ToolTip1.SetToolTip(chkE3Boolean5, Tooltips(5))
                    Else
                        chkE3Boolean5.Visible = False
                    End If
                End If
                ' Tab 4 uses name index 3 and appears for any non-empty name when either Prototype
                ' or WorkstationSDK is active. The feature checks are still evaluated in full.
                If g_ExternalSystemNames(3) <> "" And (Activation.GetPrototypeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) Then
                    ' The last external tab. Added after any of tabs 1 to 3 that qualified.
                    TabControl1.TabPages.Add(tabExternal4)
                    TabControl1.TabPages(TabControl1.Controls.Count - 1).Text = g_ExternalSystemNames(3)
                    ' Instrument 4 in g_External matches name index 3.
                    SelName = g_External.GetSequenceSelectionNames(4)
                    Dim TextName() As String = g_External.GetSequenceTextNames(4)
                    Dim BoolName() As String = g_External.GetSequenceBooleanNames(4)
                    Dim Tooltips() As String = g_External.GetSequenceSelectionTooltips(4)
                    ' The lists are emptied before filling, so that repeated calls stay free of
                    ' duplicates.
                    cboE4Setting0.Items.Clear()
                    cboE4Setting1.Items.Clear()
                    cboE4Setting2.Items.Clear()
                    cboE4Setting3.Items.Clear()
                    cboE4Setting4.Items.Clear()
                    cboE4Setting5.Items.Clear()
                    ' Slot 0 of tab 4 uses the same name-then-first-value check.
                    If SelName(0) <> "" Then
                        If g_External.GetSequenceSelection0Values(4)(0) <> "" Then
                            cboE4Setting0.Items.AddRange(g_External.GetSequenceSelection0Values(4))
                            lblE4Setting0.Text = SelName(0)
                            cboE4Setting0.Visible = True
                            ToolTip1.SetToolTip(cboE4Setting0, Tooltips(0))
                            lblE4Setting0.Visible = True
                        Else
                            cboE4Setting0.Visible = False
                            lblE4Setting0.Visible = False
                        End If
                    Else
                        cboE4Setting0.Visible = False
                        lblE4Setting0.Visible = False
                    End If
                    ' Slot 1 of tab 4.
                    If SelName(1) <> "" Then
                        If g_External.GetSequenceSelection1Values(4)(0) <> "" Then
                            cboE4Setting1.Items.AddRange(g_External.GetSequenceSelection1Values(4))
                            lblE4Setting1.Text = SelName(1)
                            cboE4Setting1.Visible = True
                            ToolTip1.SetToolTip(cboE4Setting1, Tooltips(1))
                            lblE4Setting1.Visible = True
                        Else
                            cboE4Setting1.Visible = False
                            lblE4Setting1.Visible = False
                        End If
                    Else
                        cboE4Setting1.Visible = False
                        lblE4Setting1.Visible = False
                    End If
                    ' Slot 2 of tab 4.
                    If SelName(2) <> "" Then
                        If g_External.GetSequenceSelection2Values(4)(0) <> "" Then
                            cboE4Setting2.Items.AddRange(g_External.GetSequenceSelection2Values(4))
                            lblE4Setting2.Text = SelName(2)
                            cboE4Setting2.Visible = True
                            ToolTip1.SetToolTip(cboE4Setting2, Tooltips(2))
                            lblE4Setting2.Visible = True
                        Else
                            cboE4Setting2.Visible = False
                            lblE4Setting2.Visible = False
                        End If
                    Else
                        cboE4Setting2.Visible = False
                        lblE4Setting2.Visible = False
                    End If
                    ' Slot 3 of tab 4.
                    If SelName(3) <> "" Then
                        If g_External.GetSequenceSelection3Values(4)(0) <> "" Then
                            cboE4Setting3.Items.AddRange(g_External.GetSequenceSelection3Values(4))
                            lblE4Setting3.Text = SelName(3)
                            cboE4Setting3.Visible = True
                            ToolTip1.SetToolTip(cboE4Setting3, Tooltips(3))
                            lblE4Setting3.Visible = True
                        Else
                            cboE4Setting3.Visible = False
                            lblE4Setting3.Visible = False
                        End If
                    Else
                        cboE4Setting3.Visible = False
                        lblE4Setting3.Visible = False
                    End If
                    ' Slot 4 of tab 4.
                    If SelName(4) <> "" Then
                        If g_External.GetSequenceSelection4Values(4)(0) <> "" Then
                            cboE4Setting4.Items.AddRange(g_External.GetSequenceSelection4Values(4))
                            lblE4Setting4.Text = SelName(4)
                            cboE4Setting4.Visible = True
                            ToolTip1.SetToolTip(cboE4Setting4, Tooltips(4))
                            lblE4Setting4.Visible = True
                        Else
                            cboE4Setting4.Visible = False
                            lblE4Setting4.Visible = False
                        End If
                    Else
                        cboE4Setting4.Visible = False
                        lblE4Setting4.Visible = False
                    End If
                    ' Slot 5 of tab 4, the last drop-down on the form.
                    If SelName(5) <> "" Then
                        If g_External.GetSequenceSelection5Values(4)(0) <> "" Then
                            cboE4Setting5.Items.AddRange(g_External.GetSequenceSelection5Values(4))
                            lblE4Setting5.Text = SelName(5)
                            cboE4Setting5.Visible = True
                            ToolTip1.SetToolTip(cboE4Setting5, Tooltips(5))
                            lblE4Setting5.Visible = True
                        Else
                            cboE4Setting5.Visible = False
                            lblE4Setting5.Visible = False
                        End If
                    Else
                        cboE4Setting5.Visible = False
                        lblE4Setting5.Visible = False
                    End If

                    ' Switches Tooltips to instrument 4's text-field tooltips.
                    Tooltips = g_External.GetSequenceTextTooltips(4)
                    ' Text slots on tab 4 are shown by a non-empty name only.
                    If TextName(0) <> "" Then
                        lblE4Text0.Text = TextName(0)
                        lblE4Text0.Visible = True
                        txtE4Text0.Visible = True
                        ToolTip1.SetToolTip(txtE4Text0, Tooltips(0))
                    Else
                        lblE4Text0.Visible = False
                        txtE4Text0.Visible = False
                    End If
                    If TextName(1) <> "" Then
                        lblE4Text1.Text = TextName(1)
                        lblE4Text1.Visible = True
                        txtE4Text1.Visible = True
                        ToolTip1.SetToolTip(txtE4Text1, Tooltips(1))
                    Else
                        lblE4Text1.Visible = False
                        txtE4Text1.Visible = False
                    End If
                    If TextName(2) <> "" Then
                        lblE4Text2.Text = TextName(2)
                        lblE4Text2.Visible = True
                        txtE4Text2.Visible = True
                        ToolTip1.SetToolTip(txtE4Text2, Tooltips(2))
                    Else
                        lblE4Text2.Visible = False
                        txtE4Text2.Visible = False
                    End If
                    If TextName(3) <> "" Then
                        lblE4Text3.Text = TextName(3)
                        lblE4Text3.Visible = True
                        txtE4Text3.Visible = True
                        ToolTip1.SetToolTip(txtE4Text3, Tooltips(3))
                    Else
                        lblE4Text3.Visible = False
                        txtE4Text3.Visible = False
                    End If
                    If TextName(4) <> "" Then
                        lblE4Text4.Text = TextName(4)
                        lblE4Text4.Visible = True
                        txtE4Text4.Visible = True
                        ToolTip1.SetToolTip(txtE4Text4, Tooltips(4))
                    Else
                        lblE4Text4.Visible = False
                        txtE4Text4.Visible = False
                    End If
                    If TextName(5) <> "" Then
                        lblE4Text5.Text = TextName(5)
                        lblE4Text5.Visible = True
                        txtE4Text5.Visible = True
                        ToolTip1.SetToolTip(txtE4Text5, Tooltips(5))
                    Else
                        lblE4Text5.Visible = False
                        txtE4Text5.Visible = False
                    End If

                    ' Switches Tooltips to instrument 4's check-box tooltips.
                    Tooltips = g_External.GetSequenceBooleanTooltips(4)
                    ' Check boxes on tab 4: caption from BoolName, hidden when the name is blank.
                    ' Their Checked state is untouched.
                    If BoolName(0) <> "" Then
                        chkE4Boolean0.Text = BoolName(0)
                        chkE4Boolean0.Visible = True
                        ToolTip1.SetToolTip(chkE4Boolean0, Tooltips(0))
                    Else
                        chkE4Boolean0.Visible = False
                    End If
                    If BoolName(1) <> "" Then
                        chkE4Boolean1.Text = BoolName(1)
                        chkE4Boolean1.Visible = True
                        ToolTip1.SetToolTip(chkE4Boolean1, Tooltips(1))
                    Else
                        chkE4Boolean1.Visible = False
                    End If
                    If BoolName(2) <> "" Then
                        chkE4Boolean2.Text = BoolName(2)
                        chkE4Boolean2.Visible = True
                        ToolTip1.SetToolTip(chkE4Boolean2, Tooltips(2))
                    Else
                        chkE4Boolean2.Visible = False
                    End If
                    If BoolName(3) <> "" Then
                        chkE4Boolean3.Text = BoolName(3)
                        chkE4Boolean3.Visible = True
                        ToolTip1.SetToolTip(chkE4Boolean3, Tooltips(3))
                    Else
                        chkE4Boolean3.Visible = False
                    End If
                    If BoolName(4) <> "" Then
                        chkE4Boolean4.Text = BoolName(4)
                        chkE4Boolean4.Visible = True
                        ToolTip1.SetToolTip(chkE4Boolean4, Tooltips(4))
                    Else
                        chkE4Boolean4.Visible = False
                    End If
                    ' The last check box on tab 4. After this, every qualifying tab has had all
                    ' eighteen of its controls set up.
                    If BoolName(5) <> "" Then
                        chkE4Boolean5.Text = BoolName(5)
                        chkE4Boolean5.Visible = True
                        ToolTip1.SetToolTip(chkE4Boolean5, Tooltips(5))
                    Else
                        chkE4Boolean5.Visible = False
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception from the calls above ends the whole setup at the point where it
            ' occurred. Tabs already added stay on the form, and later tabs are not processed. The
            ' exception is handed to DisplayException instead of being rethrown.
            DisplayException(ex)
        End Try
    End Sub
End Class
