Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native

Partial Public Class FormSignature
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the four external-instrument tabs from what g_External reports. Every tab is disabled
    ''' first. Then, for each of instruments 1 to 4 whose entry in g_ExternalSystemNames is
    ''' non-empty and whose feature test passes, the tab's Enabled flag is taken from GetInit and
    ''' twelve groups of up to six slots are filled: plain, Sequence, Component and Pin variants of
    ''' selections, text fields and booleans. The reading, waveform and image controls follow. The
    ''' instrument number passed to g_External is one more than the name index, so
    ''' g_ExternalSystemNames(0) drives instrument 1. The routine only reveals controls and never
    ''' hides one.
    ''' </summary>
    Private Sub InitExternal()
        ' A single Try spans all four instruments, so any exception ends the whole routine where
        ' it occurs. Examples are a names array with fewer than six elements or a getter returning
        ' Nothing. Instruments finished before the failure keep their setup. The failing
        ' instrument keeps whatever it had already shown. Every later tab stays in the disabled
        ' state set just below, because its own branch is never reached.
        Try
            ' All four tabs are disabled before any test, so a tab becomes usable only when its
            ' own branch runs and GetInit agrees. A missing g_External, an empty name, a failed
            ' feature test or an exception before that branch all leave the tab disabled.
            TabExternal1.Enabled = False
            TabExternal2.Enabled = False
            TabExternal3.Enabled = False
            tabExternal4.Enabled = False
            ' Both arrays are reused by every group of every instrument. Each group assigns both
            ' before reading them, so no group can see names or tooltips left over from the group
            ' before it.
            Dim SelectionNames As String()
            Dim SelectionTooltips As String()
            ' Without a g_External object nothing else runs. The four tabs stay disabled and
            ' g_ExternalSystemNames is never read, so that array may be Nothing in this case
            ' without raising anything.
            If g_External IsNot Nothing Then
                ' Comparison binds tighter than Not, and And tighter than Or, so the test reads:
                ' name non-empty AndAlso (NFSA Or AccessRF Or (SDK And name is not "NFSA") Or
                ' Prototype). A Nothing name equals "" in VB string comparison, so it skips the
                ' tab too. AndAlso skips every feature call for an empty name, but Or and And
                ' evaluate all four calls inside the parentheses. Example: name "NFSA" with only
                ' the SDK feature gives False Or False Or (True And False) Or False = False. Any
                ' other name with only SDK gives True.
                If Not g_ExternalSystemNames(0) = "" AndAlso _
                   (getNFSAFeature() Or _
                   getAccessRFFeature() Or _
                    getWorkstationSDKFeature() And _
                    Not g_ExternalSystemNames(0) = "NFSA" Or _
                    getPrototypeFeature()) Then
                    ' Enabled copies GetInit(1). An instrument that passes the feature test but
                    ' reports False still has every control below filled with names, defaults and
                    ' tooltips; they just sit inside a disabled tab. Nothing later in this routine
                    ' changes the tab's Enabled value again.
                    TabExternal1.Enabled = g_External.GetInit(1)
                    'External1 Selections
                    SelectionNames = g_External.GetSelectionNames(1)
                    ' Names and tooltips are parallel arrays indexed by slot. Slot k takes element
                    ' k of each, and it is shown only when its name is non-empty. The fixed
                    ' indexes 0 to 5 are always read. A names array shorter than six throws into
                    ' the Catch, as does a tooltip array shorter than the highest named slot plus
                    ' one, and all further setup stops.
                    SelectionTooltips = g_External.GetSelectionTooltips(1)
                    ' One SigContextMenu instance goes to this picture box. The same object is
                    ' also assigned to the other instruments' picture boxes, so a single menu
                    ' serves every tab.
                    pbExternal1.ContextMenu = SigContextMenu
                    ' The name alone decides whether the slot is used. A Nothing name behaves like
                    ' "" and leaves the label and combo box untouched. A name made only of spaces
                    ' counts as non-empty and shows a blank-looking caption with a working combo
                    ' box.
                    If SelectionNames(0) <> "" Then
                        lblExternal1Selection0.Text = SelectionNames(0)
                        lblExternal1Selection0.Visible = True
                        ' Clearing first means a second run of InitExternal on the same form
                        ' replaces the list. Without it, a second copy of every value would be
                        ' appended to the first.
                        cboExternal1Selection0.Items.Clear()
                        ' GetSelectionValues takes the instrument number and the slot index, so
                        ' every combo box gets its own list. Duplicate values are added as they
                        ' come, because nothing here filters them.
                        cboExternal1Selection0.Items.AddRange(g_External.GetSelectionValues(1, 0))
                        cboExternal1Selection0.Visible = True
                        ' The default is written after the list is filled, so a default equal to
                        ' one of the values can match that item. GetSettingDefaults(1) is fetched
                        ' again for each shown slot and indexed by the same slot number as the
                        ' name. Nothing here checks that the default is one of the listed values.
                        cboExternal1Selection0.Text = g_External.GetSettingDefaults(1)(0)
                        ' The tooltip is attached to the combo box, not to its label, so it
                        ' appears only when the box itself is hovered.
                        ToolTip.SetToolTip(cboExternal1Selection0, SelectionTooltips(0))
                    End If
                    ' Slots are independent. If slot 1 is empty and slot 2 is named, slot 1's
                    ' label and combo box keep their earlier state while slot 2's are shown. No
                    ' later slot moves up to fill the gap, so a row position always belongs to the
                    ' same index.
                    If SelectionNames(1) <> "" Then
                        lblExternal1Selection1.Text = SelectionNames(1)
                        lblExternal1Selection1.Visible = True
                        cboExternal1Selection1.Items.Clear()
                        cboExternal1Selection1.Items.AddRange(g_External.GetSelectionValues(1, 1))
                        cboExternal1Selection1.Visible = True
                        cboExternal1Selection1.Text = g_External.GetSettingDefaults(1)(1)
                        ToolTip.SetToolTip(cboExternal1Selection1, SelectionTooltips(1))
                    End If
                    ' This slot sets the tooltip before the default text, the reverse of slots 0
                    ' and 1. The two calls touch separate properties, so either order gives the
                    ' same result.
                    If SelectionNames(2) <> "" Then
                        lblExternal1Selection2.Text = SelectionNames(2)
                        lblExternal1Selection2.Visible = True
                        cboExternal1Selection2.Items.Clear()
                        cboExternal1Selection2.Items.AddRange(g_External.GetSelectionValues(1, 2))
                        cboExternal1Selection2.Visible = True
                        ToolTip.SetToolTip(cboExternal1Selection2, SelectionTooltips(2))
                        cboExternal1Selection2.Text = g_External.GetSettingDefaults(1)(2)
                    End If
                    ' If GetSelectionValues(1, 3) returns an empty array, the combo box is still
                    ' shown with no items and the default is still assigned. Only the name governs
                    ' visibility; the value list and the default never do.
                    If SelectionNames(3) <> "" Then
                        lblExternal1Selection3.Text = SelectionNames(3)
                        lblExternal1Selection3.Visible = True
                        cboExternal1Selection3.Items.Clear()
                        cboExternal1Selection3.Items.AddRange(g_External.GetSelectionValues(1, 3))
                        cboExternal1Selection3.Visible = True
                        ToolTip.SetToolTip(cboExternal1Selection3, SelectionTooltips(3))
                        cboExternal1Selection3.Text = g_External.GetSettingDefaults(1)(3)
                    End If
                    ' With all six settings named, GetSettingDefaults(1) is called six times, once
                    ' per slot. Each call contributes only one element, here element 4, so the
                    ' getter must return the same ordering on every call for the slots to line up.
                    If SelectionNames(4) <> "" Then
                        lblExternal1Selection4.Text = SelectionNames(4)
                        lblExternal1Selection4.Visible = True
                        cboExternal1Selection4.Items.Clear()
                        cboExternal1Selection4.Items.AddRange(g_External.GetSelectionValues(1, 4))
                        cboExternal1Selection4.Visible = True
                        cboExternal1Selection4.Text = g_External.GetSettingDefaults(1)(4)
                        ToolTip.SetToolTip(cboExternal1Selection4, SelectionTooltips(4))
                    End If
                    ' Slot 5 is the last index read, so names beyond index 5 are ignored. An
                    ' instrument that reports seven settings shows only the first six, and the
                    ' seventh's value list, default and tooltip are never requested.
                    If SelectionNames(5) <> "" Then
                        lblExternal1Selection5.Text = SelectionNames(5)
                        lblExternal1Selection5.Visible = True
                        cboExternal1Selection5.Items.Clear()
                        cboExternal1Selection5.Items.AddRange(g_External.GetSelectionValues(1, 5))
                        cboExternal1Selection5.Visible = True
                        cboExternal1Selection5.Text = g_External.GetSettingDefaults(1)(5)
                        ToolTip.SetToolTip(cboExternal1Selection5, SelectionTooltips(5))
                    End If
                    'External1 Text
                    SelectionNames = g_External.GetTextNames(1)
                    ' Text fields follow the same slot rule as selections, but pair each label
                    ' with a text box and need no value list. Both arrays are replaced with the
                    ' text group's names and tooltips before slot 0 is tested.
                    SelectionTooltips = g_External.GetTextTooltips(1)
                    ' Example: text names {"Gain", "", "", "", "", ""} reveal only
                    ' lblExternal1Text0 and txtExternal1Text0. The box receives element 0 of
                    ' GetTextDefaults(1), and slots 1 to 5 are skipped entirely, including their
                    ' default lookups.
                    If SelectionNames(0) <> "" Then
                        lblExternal1Text0.Text = SelectionNames(0)
                        lblExternal1Text0.Visible = True
                        txtExternal1Text0.Visible = True
                        ToolTip.SetToolTip(txtExternal1Text0, SelectionTooltips(0))
                        ' The default string goes into the box unchanged; nothing in this routine
                        ' parses, trims or validates it.
                        txtExternal1Text0.Text = g_External.GetTextDefaults(1)(0)
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal1Text1.Text = SelectionNames(1)
                        lblExternal1Text1.Visible = True
                        txtExternal1Text1.Visible = True
                        txtExternal1Text1.Text = g_External.GetTextDefaults(1)(1)
                        ToolTip.SetToolTip(txtExternal1Text1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal1Text2.Text = SelectionNames(2)
                        lblExternal1Text2.Visible = True
                        txtExternal1Text2.Visible = True
                        txtExternal1Text2.Text = g_External.GetTextDefaults(1)(2)
                        ToolTip.SetToolTip(txtExternal1Text2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal1Text3.Text = SelectionNames(3)
                        lblExternal1Text3.Visible = True
                        txtExternal1Text3.Visible = True
                        txtExternal1Text3.Text = g_External.GetTextDefaults(1)(3)
                        ToolTip.SetToolTip(txtExternal1Text3, SelectionTooltips(3))
                    End If
                    ' Label and text box are always revealed together, so a named text slot always
                    ' comes with an editable field beside its caption.
                    If SelectionNames(4) <> "" Then
                        lblExternal1Text4.Text = SelectionNames(4)
                        lblExternal1Text4.Visible = True
                        txtExternal1Text4.Visible = True
                        txtExternal1Text4.Text = g_External.GetTextDefaults(1)(4)
                        ToolTip.SetToolTip(txtExternal1Text4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal1Text5.Text = SelectionNames(5)
                        lblExternal1Text5.Visible = True
                        txtExternal1Text5.Visible = True
                        txtExternal1Text5.Text = g_External.GetTextDefaults(1)(5)
                        ToolTip.SetToolTip(txtExternal1Text5, SelectionTooltips(5))
                    End If
                    'External1 Boolean
                    SelectionNames = g_External.GetBooleanNames(1)
                    ' Booleans have no separate label: each check box's own Text carries the name,
                    ' so this group touches only the chk controls and never a lbl control.
                    SelectionTooltips = g_External.GetBooleanTooltips(1)
                    If SelectionNames(0) <> "" Then
                        chkExternal1Boolean0.Text = SelectionNames(0)
                        chkExternal1Boolean0.Visible = True
                        ' The boolean default comes from GetBooleanDefaults(1) at this slot's
                        ' index. It is passed through ConvertToBoolean before it sets Checked, so
                        ' the getter supplies defaults as strings or objects rather than ready
                        ' Boolean values.
                        chkExternal1Boolean0.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(1)(0))
                        ToolTip.SetToolTip(chkExternal1Boolean0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        chkExternal1Boolean1.Text = SelectionNames(1)
                        chkExternal1Boolean1.Visible = True
                        ' Setting Checked raises CheckedChanged whenever the value actually
                        ' changes. Any handler attached to these check boxes therefore runs during
                        ' this setup pass, once for each box whose state differs from its previous
                        ' one.
                        chkExternal1Boolean1.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(1)(1))
                        ToolTip.SetToolTip(chkExternal1Boolean1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        chkExternal1Boolean2.Text = SelectionNames(2)
                        chkExternal1Boolean2.Visible = True
                        chkExternal1Boolean2.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(1)(2))
                        ToolTip.SetToolTip(chkExternal1Boolean2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        chkExternal1Boolean3.Text = SelectionNames(3)
                        chkExternal1Boolean3.Visible = True
                        chkExternal1Boolean3.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(1)(3))
                        ToolTip.SetToolTip(chkExternal1Boolean3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        chkExternal1Boolean4.Text = SelectionNames(4)
                        chkExternal1Boolean4.Visible = True
                        chkExternal1Boolean4.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(1)(4))
                        ToolTip.SetToolTip(chkExternal1Boolean4, SelectionTooltips(4))
                    End If
                    ' If the array from GetBooleanDefaults(1) is shorter than the highest named
                    ' slot plus one, the index throws here. The Catch then ends setup for every
                    ' remaining group of instrument 1 and for instruments 2 to 4.
                    If SelectionNames(5) <> "" Then
                        chkExternal1Boolean5.Text = SelectionNames(5)
                        chkExternal1Boolean5.Visible = True
                        chkExternal1Boolean5.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(1)(5))
                        ToolTip.SetToolTip(chkExternal1Boolean5, SelectionTooltips(5))
                    End If
                    'External1 SequenceSelection
                    SelectionNames = g_External.GetSequenceSelectionNames(1)
                    ' Sequence selections repeat the selection pattern with their own getters.
                    ' GetSequenceSelectionValues(1, k) gives each list and
                    ' GetSequenceSettingDefaults(1) each default, all keyed by slot k.
                    SelectionTooltips = g_External.GetSequenceSelectionTooltips(1)
                    pbExternal1.ContextMenu = SigContextMenu
                    ' Only the name from GetSequenceSelectionNames(1) decides visibility. An empty
                    ' value list or an empty default still shows the label and combo box once the
                    ' name is non-empty.
                    If SelectionNames(0) <> "" Then
                        lblExternal1SequenceSelection0.Text = SelectionNames(0)
                        lblExternal1SequenceSelection0.Visible = True
                        cboExternal1SequenceSelection0.Items.Clear()
                        cboExternal1SequenceSelection0.Items.AddRange(g_External.GetSequenceSelectionValues(1, 0))
                        cboExternal1SequenceSelection0.Visible = True
                        ' Sequence defaults come from a getter separate from the plain settings,
                        ' so slot 0 here and slot 0 of the settings group can start with different
                        ' values even though they share an index.
                        cboExternal1SequenceSelection0.Text = g_External.GetSequenceSettingDefaults(1)(0)
                        ToolTip.SetToolTip(cboExternal1SequenceSelection0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal1SequenceSelection1.Text = SelectionNames(1)
                        lblExternal1SequenceSelection1.Visible = True
                        cboExternal1SequenceSelection1.Items.Clear()
                        cboExternal1SequenceSelection1.Items.AddRange(g_External.GetSequenceSelectionValues(1, 1))
                        cboExternal1SequenceSelection1.Visible = True
                        cboExternal1SequenceSelection1.Text = g_External.GetSequenceSettingDefaults(1)(1)
                        ToolTip.SetToolTip(cboExternal1SequenceSelection1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal1SequenceSelection2.Text = SelectionNames(2)
                        lblExternal1SequenceSelection2.Visible = True
                        cboExternal1SequenceSelection2.Items.Clear()
                        cboExternal1SequenceSelection2.Items.AddRange(g_External.GetSequenceSelectionValues(1, 2))
                        cboExternal1SequenceSelection2.Visible = True
                        cboExternal1SequenceSelection2.Text = g_External.GetSequenceSettingDefaults(1)(2)
                        ToolTip.SetToolTip(cboExternal1SequenceSelection2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal1SequenceSelection3.Text = SelectionNames(3)
                        lblExternal1SequenceSelection3.Visible = True
                        cboExternal1SequenceSelection3.Items.Clear()
                        cboExternal1SequenceSelection3.Items.AddRange(g_External.GetSequenceSelectionValues(1, 3))
                        cboExternal1SequenceSelection3.Visible = True
                        cboExternal1SequenceSelection3.Text = g_External.GetSequenceSettingDefaults(1)(3)
                        ToolTip.SetToolTip(cboExternal1SequenceSelection3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal1SequenceSelection4.Text = SelectionNames(4)
                        lblExternal1SequenceSelection4.Visible = True
                        cboExternal1SequenceSelection4.Items.Clear()
                        cboExternal1SequenceSelection4.Items.AddRange(g_External.GetSequenceSelectionValues(1, 4))
                        cboExternal1SequenceSelection4.Visible = True
                        cboExternal1SequenceSelection4.Text = g_External.GetSequenceSettingDefaults(1)(4)
                        ToolTip.SetToolTip(cboExternal1SequenceSelection4, SelectionTooltips(4))
                    End If
                    ' Six label and combo box pairs per group is the fixed capacity of the tab.
                    ' The sequence group, like every other group, stops after slot 5.
                    If SelectionNames(5) <> "" Then
                        lblExternal1SequenceSelection5.Text = SelectionNames(5)
                        lblExternal1SequenceSelection5.Visible = True
                        cboExternal1SequenceSelection5.Items.Clear()
                        cboExternal1SequenceSelection5.Items.AddRange(g_External.GetSequenceSelectionValues(1, 5))
                        cboExternal1SequenceSelection5.Visible = True
                        cboExternal1SequenceSelection5.Text = g_External.GetSequenceSettingDefaults(1)(5)
                        ToolTip.SetToolTip(cboExternal1SequenceSelection5, SelectionTooltips(5))
                    End If
                    'External1 SequenceText
                    SelectionNames = g_External.GetSequenceTextNames(1)
                    ' Names, tooltips and defaults for this group all come from the
                    ' GetSequenceText getters for instrument 1. Taking any one of them from
                    ' another group would pair captions with the wrong defaults or tooltips,
                    ' because only the slot index links them.
                    SelectionTooltips = g_External.GetSequenceTextTooltips(1)
                    If SelectionNames(0) <> "" Then
                        lblExternal1SequenceText0.Text = SelectionNames(0)
                        lblExternal1SequenceText0.Visible = True
                        txtExternal1SequenceText0.Visible = True
                        ' The default is written once here. Later edits in the box are not read
                        ' back by this routine, and a second run of it overwrites them with the
                        ' default again.
                        txtExternal1SequenceText0.Text = g_External.GetSequenceTextDefaults(1)(0)
                        ToolTip.SetToolTip(txtExternal1SequenceText0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal1SequenceText1.Text = SelectionNames(1)
                        lblExternal1SequenceText1.Visible = True
                        txtExternal1SequenceText1.Visible = True
                        txtExternal1SequenceText1.Text = g_External.GetSequenceTextDefaults(1)(1)
                        ToolTip.SetToolTip(txtExternal1SequenceText1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal1SequenceText2.Text = SelectionNames(2)
                        lblExternal1SequenceText2.Visible = True
                        txtExternal1SequenceText2.Visible = True
                        txtExternal1SequenceText2.Text = g_External.GetSequenceTextDefaults(1)(2)
                        ToolTip.SetToolTip(txtExternal1SequenceText2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal1SequenceText3.Text = SelectionNames(3)
                        lblExternal1SequenceText3.Visible = True
                        txtExternal1SequenceText3.Visible = True
                        txtExternal1SequenceText3.Text = g_External.GetSequenceTextDefaults(1)(3)
                        ToolTip.SetToolTip(txtExternal1SequenceText3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal1SequenceText4.Text = SelectionNames(4)
                        lblExternal1SequenceText4.Visible = True
                        txtExternal1SequenceText4.Visible = True
                        txtExternal1SequenceText4.Text = g_External.GetSequenceTextDefaults(1)(4)
                        ToolTip.SetToolTip(txtExternal1SequenceText4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal1SequenceText5.Text = SelectionNames(5)
                        lblExternal1SequenceText5.Visible = True
                        txtExternal1SequenceText5.Visible = True
                        txtExternal1SequenceText5.Text = g_External.GetSequenceTextDefaults(1)(5)
                        ToolTip.SetToolTip(txtExternal1SequenceText5, SelectionTooltips(5))
                    End If
                    'External1 SequenceBoolean
                    SelectionNames = g_External.GetSequenceBooleanNames(1)
                    ' Sequence booleans reuse the check-box pattern with GetSequenceBooleanNames,
                    ' GetSequenceBooleanTooltips and GetSequenceBooleanDefaults, each called with
                    ' instrument number 1.
                    SelectionTooltips = g_External.GetSequenceBooleanTooltips(1)
                    If SelectionNames(0) <> "" Then
                        chkExternal1SequenceBoolean0.Text = SelectionNames(0)
                        chkExternal1SequenceBoolean0.Visible = True
                        chkExternal1SequenceBoolean0.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(1)(0))
                        ToolTip.SetToolTip(chkExternal1SequenceBoolean0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        chkExternal1SequenceBoolean1.Text = SelectionNames(1)
                        chkExternal1SequenceBoolean1.Visible = True
                        chkExternal1SequenceBoolean1.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(1)(1))
                        ToolTip.SetToolTip(chkExternal1SequenceBoolean1, SelectionTooltips(1))
                    End If
                    ' Example: if only element 2 of GetSequenceBooleanNames(1) is non-empty, only
                    ' chkExternal1SequenceBoolean2 is captioned, shown and checked from element 2
                    ' of GetSequenceBooleanDefaults(1). The other five sequence check boxes keep
                    ' their earlier state.
                    If SelectionNames(2) <> "" Then
                        chkExternal1SequenceBoolean2.Text = SelectionNames(2)
                        chkExternal1SequenceBoolean2.Visible = True
                        chkExternal1SequenceBoolean2.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(1)(2))
                        ToolTip.SetToolTip(chkExternal1SequenceBoolean2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        chkExternal1SequenceBoolean3.Text = SelectionNames(3)
                        chkExternal1SequenceBoolean3.Visible = True
                        chkExternal1SequenceBoolean3.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(1)(3))
                        ToolTip.SetToolTip(chkExternal1SequenceBoolean3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        chkExternal1SequenceBoolean4.Text = SelectionNames(4)
                        chkExternal1SequenceBoolean4.Visible = True
                        chkExternal1SequenceBoolean4.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(1)(4))
                        ToolTip.SetToolTip(chkExternal1SequenceBoolean4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        chkExternal1SequenceBoolean5.Text = SelectionNames(5)
                        chkExternal1SequenceBoolean5.Visible = True
                        chkExternal1SequenceBoolean5.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(1)(5))
                        ToolTip.SetToolTip(chkExternal1SequenceBoolean5, SelectionTooltips(5))
                    End If
                    'External1 ComponentSelection
                    SelectionNames = g_External.GetComponentSelectionNames(1)
                    ' Component selections draw on the component getters:
                    ' GetComponentSelectionValues(1, k) for each list and
                    ' GetComponentSettingDefaults(1) for each default.
                    SelectionTooltips = g_External.GetComponentSelectionTooltips(1)
                    pbExternal1.ContextMenu = SigContextMenu
                    If SelectionNames(0) <> "" Then
                        lblExternal1CompSelection0.Text = SelectionNames(0)
                        lblExternal1CompSelection0.Visible = True
                        ' The list is cleared before filling, so repeated initialisation leaves
                        ' exactly one copy of each component value in this box.
                        cboExternal1CompSelection0.Items.Clear()
                        cboExternal1CompSelection0.Items.AddRange(g_External.GetComponentSelectionValues(1, 0))
                        cboExternal1CompSelection0.Visible = True
                        cboExternal1CompSelection0.Text = g_External.GetComponentSettingDefaults(1)(0)
                        ToolTip.SetToolTip(cboExternal1CompSelection0, SelectionTooltips(0))
                    End If
                    ' Two slots with the same name are both shown. Nothing compares names across
                    ' slots or across groups, so duplicate captions are possible if the getter
                    ' reports them.
                    If SelectionNames(1) <> "" Then
                        lblExternal1CompSelection1.Text = SelectionNames(1)
                        lblExternal1CompSelection1.Visible = True
                        cboExternal1CompSelection1.Items.Clear()
                        cboExternal1CompSelection1.Items.AddRange(g_External.GetComponentSelectionValues(1, 1))
                        cboExternal1CompSelection1.Visible = True
                        cboExternal1CompSelection1.Text = g_External.GetComponentSettingDefaults(1)(1)
                        ToolTip.SetToolTip(cboExternal1CompSelection1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal1CompSelection2.Text = SelectionNames(2)
                        lblExternal1CompSelection2.Visible = True
                        cboExternal1CompSelection2.Items.Clear()
                        cboExternal1CompSelection2.Items.AddRange(g_External.GetComponentSelectionValues(1, 2))
                        cboExternal1CompSelection2.Visible = True
                        cboExternal1CompSelection2.Text = g_External.GetComponentSettingDefaults(1)(2)
                        ToolTip.SetToolTip(cboExternal1CompSelection2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal1CompSelection3.Text = SelectionNames(3)
                        lblExternal1CompSelection3.Visible = True
                        cboExternal1CompSelection3.Items.Clear()
                        cboExternal1CompSelection3.Items.AddRange(g_External.GetComponentSelectionValues(1, 3))
                        cboExternal1CompSelection3.Visible = True
                        cboExternal1CompSelection3.Text = g_External.GetComponentSettingDefaults(1)(3)
                        ToolTip.SetToolTip(cboExternal1CompSelection3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal1CompSelection4.Text = SelectionNames(4)
                        lblExternal1CompSelection4.Visible = True
                        cboExternal1CompSelection4.Items.Clear()
                        cboExternal1CompSelection4.Items.AddRange(g_External.GetComponentSelectionValues(1, 4))
                        cboExternal1CompSelection4.Visible = True
                        cboExternal1CompSelection4.Text = g_External.GetComponentSettingDefaults(1)(4)
                        ToolTip.SetToolTip(cboExternal1CompSelection4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal1CompSelection5.Text = SelectionNames(5)
                        lblExternal1CompSelection5.Visible = True
                        cboExternal1CompSelection5.Items.Clear()
                        cboExternal1CompSelection5.Items.AddRange(g_External.GetComponentSelectionValues(1, 5))
                        cboExternal1CompSelection5.Visible = True
                        cboExternal1CompSelection5.Text = g_External.GetComponentSettingDefaults(1)(5)
                        ToolTip.SetToolTip(cboExternal1CompSelection5, SelectionTooltips(5))
                    End If
                    'External1 ComponentText
                    SelectionNames = g_External.GetComponentTextNames(1)
                    ' Component text fields mirror the plain text group. They read
                    ' GetComponentTextNames, GetComponentTextTooltips and GetComponentTextDefaults
                    ' for instrument 1.
                    SelectionTooltips = g_External.GetComponentTextTooltips(1)
                    If SelectionNames(0) <> "" Then
                        lblExternal1CompText0.Text = SelectionNames(0)
                        lblExternal1CompText0.Visible = True
                        txtExternal1CompText0.Visible = True
                        ' Each shown slot calls GetComponentTextDefaults(1) again, and only the
                        ' element at that slot's own index is used from each returned array.
                        txtExternal1CompText0.Text = g_External.GetComponentTextDefaults(1)(0)
                        ToolTip.SetToolTip(txtExternal1CompText0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal1CompText1.Text = SelectionNames(1)
                        lblExternal1CompText1.Visible = True
                        txtExternal1CompText1.Visible = True
                        txtExternal1CompText1.Text = g_External.GetComponentTextDefaults(1)(1)
                        ToolTip.SetToolTip(txtExternal1CompText1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal1CompText2.Text = SelectionNames(2)
                        lblExternal1CompText2.Visible = True
                        txtExternal1CompText2.Visible = True
                        txtExternal1CompText2.Text = g_External.GetComponentTextDefaults(1)(2)
                        ToolTip.SetToolTip(txtExternal1CompText2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal1CompText3.Text = SelectionNames(3)
                        lblExternal1CompText3.Visible = True
                        txtExternal1CompText3.Visible = True
                        txtExternal1CompText3.Text = g_External.GetComponentTextDefaults(1)(3)
                        ToolTip.SetToolTip(txtExternal1CompText3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal1CompText4.Text = SelectionNames(4)
                        lblExternal1CompText4.Visible = True
                        txtExternal1CompText4.Visible = True
                        txtExternal1CompText4.Text = g_External.GetComponentTextDefaults(1)(4)
                        ToolTip.SetToolTip(txtExternal1CompText4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal1CompText5.Text = SelectionNames(5)
                        lblExternal1CompText5.Visible = True
                        txtExternal1CompText5.Visible = True
                        txtExternal1CompText5.Text = g_External.GetComponentTextDefaults(1)(5)
                        ToolTip.SetToolTip(txtExternal1CompText5, SelectionTooltips(5))
                    End If
                    'External1 ComponentBoolean
                    SelectionNames = g_External.GetComponentBooleanNames(1)
                    ' Component booleans use the same check-box pattern with the component
                    ' getters. The checked state comes from GetComponentBooleanDefaults(1) through
                    ' ConvertToBoolean.
                    SelectionTooltips = g_External.GetComponentBooleanTooltips(1)
                    If SelectionNames(0) <> "" Then
                        chkExternal1CompBoolean0.Text = SelectionNames(0)
                        chkExternal1CompBoolean0.Visible = True
                        chkExternal1CompBoolean0.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(1)(0))
                        ToolTip.SetToolTip(chkExternal1CompBoolean0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        chkExternal1CompBoolean1.Text = SelectionNames(1)
                        chkExternal1CompBoolean1.Visible = True
                        chkExternal1CompBoolean1.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(1)(1))
                        ToolTip.SetToolTip(chkExternal1CompBoolean1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        chkExternal1CompBoolean2.Text = SelectionNames(2)
                        chkExternal1CompBoolean2.Visible = True
                        chkExternal1CompBoolean2.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(1)(2))
                        ToolTip.SetToolTip(chkExternal1CompBoolean2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        chkExternal1CompBoolean3.Text = SelectionNames(3)
                        chkExternal1CompBoolean3.Visible = True
                        chkExternal1CompBoolean3.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(1)(3))
                        ToolTip.SetToolTip(chkExternal1CompBoolean3, SelectionTooltips(3))
                    End If
                    ' Slot 4 of the component booleans stands alone: a named slot 4 is shown even
                    ' when slots 0 to 3 are all empty.
                    If SelectionNames(4) <> "" Then
                        chkExternal1CompBoolean4.Text = SelectionNames(4)
                        chkExternal1CompBoolean4.Visible = True
                        chkExternal1CompBoolean4.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(1)(4))
                        ToolTip.SetToolTip(chkExternal1CompBoolean4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        chkExternal1CompBoolean5.Text = SelectionNames(5)
                        chkExternal1CompBoolean5.Visible = True
                        chkExternal1CompBoolean5.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(1)(5))
                        ToolTip.SetToolTip(chkExternal1CompBoolean5, SelectionTooltips(5))
                    End If
                    'External1 PinSelection
                    SelectionNames = g_External.GetPinSelectionNames(1)
                    ' Pin selections are the last selection group for instrument 1. Names and
                    ' tooltips come from GetPinSelectionNames and GetPinSelectionTooltips, and the
                    ' lists from GetPinSelectionValues(1, k).
                    SelectionTooltips = g_External.GetPinSelectionTooltips(1)
                    pbExternal1.ContextMenu = SigContextMenu
                    If SelectionNames(0) <> "" Then
                        lblExternal1PinSelection0.Text = SelectionNames(0)
                        lblExternal1PinSelection0.Visible = True
                        cboExternal1PinSelection0.Items.Clear()
                        ' The pin list for slot 0 is requested with slot index 0. A slot's list
                        ' and default always share the slot number of the name that revealed it.
                        cboExternal1PinSelection0.Items.AddRange(g_External.GetPinSelectionValues(1, 0))
                        cboExternal1PinSelection0.Visible = True
                        cboExternal1PinSelection0.Text = g_External.GetPinSettingDefaults(1)(0)
                        ToolTip.SetToolTip(cboExternal1PinSelection0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal1PinSelection1.Text = SelectionNames(1)
                        lblExternal1PinSelection1.Visible = True
                        cboExternal1PinSelection1.Items.Clear()
                        cboExternal1PinSelection1.Items.AddRange(g_External.GetPinSelectionValues(1, 1))
                        cboExternal1PinSelection1.Visible = True
                        cboExternal1PinSelection1.Text = g_External.GetPinSettingDefaults(1)(1)
                        ToolTip.SetToolTip(cboExternal1PinSelection1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal1PinSelection2.Text = SelectionNames(2)
                        lblExternal1PinSelection2.Visible = True
                        cboExternal1PinSelection2.Items.Clear()
                        cboExternal1PinSelection2.Items.AddRange(g_External.GetPinSelectionValues(1, 2))
                        cboExternal1PinSelection2.Visible = True
                        cboExternal1PinSelection2.Text = g_External.GetPinSettingDefaults(1)(2)
                        ToolTip.SetToolTip(cboExternal1PinSelection2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal1PinSelection3.Text = SelectionNames(3)
                        lblExternal1PinSelection3.Visible = True
                        cboExternal1PinSelection3.Items.Clear()
                        cboExternal1PinSelection3.Items.AddRange(g_External.GetPinSelectionValues(1, 3))
                        cboExternal1PinSelection3.Visible = True
                        cboExternal1PinSelection3.Text = g_External.GetPinSettingDefaults(1)(3)
                        ToolTip.SetToolTip(cboExternal1PinSelection3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal1PinSelection4.Text = SelectionNames(4)
                        lblExternal1PinSelection4.Visible = True
                        cboExternal1PinSelection4.Items.Clear()
                        cboExternal1PinSelection4.Items.AddRange(g_External.GetPinSelectionValues(1, 4))
                        cboExternal1PinSelection4.Visible = True
                        cboExternal1PinSelection4.Text = g_External.GetPinSettingDefaults(1)(4)
                        ToolTip.SetToolTip(cboExternal1PinSelection4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal1PinSelection5.Text = SelectionNames(5)
                        lblExternal1PinSelection5.Visible = True
                        cboExternal1PinSelection5.Items.Clear()
                        cboExternal1PinSelection5.Items.AddRange(g_External.GetPinSelectionValues(1, 5))
                        cboExternal1PinSelection5.Visible = True
                        cboExternal1PinSelection5.Text = g_External.GetPinSettingDefaults(1)(5)
                        ToolTip.SetToolTip(cboExternal1PinSelection5, SelectionTooltips(5))
                    End If
                    'External1 PinText
                    SelectionNames = g_External.GetPinTextNames(1)
                    ' Pin text fields read GetPinTextNames, GetPinTextTooltips and
                    ' GetPinTextDefaults for instrument 1, one slot at a time.
                    SelectionTooltips = g_External.GetPinTextTooltips(1)
                    If SelectionNames(0) <> "" Then
                        lblExternal1PinText0.Text = SelectionNames(0)
                        lblExternal1PinText0.Visible = True
                        txtExternal1PinText0.Visible = True
                        txtExternal1PinText0.Text = g_External.GetPinTextDefaults(1)(0)
                        ToolTip.SetToolTip(txtExternal1PinText0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal1PinText1.Text = SelectionNames(1)
                        lblExternal1PinText1.Visible = True
                        txtExternal1PinText1.Visible = True
                        txtExternal1PinText1.Text = g_External.GetPinTextDefaults(1)(1)
                        ToolTip.SetToolTip(txtExternal1PinText1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal1PinText2.Text = SelectionNames(2)
                        lblExternal1PinText2.Visible = True
                        txtExternal1PinText2.Visible = True
                        txtExternal1PinText2.Text = g_External.GetPinTextDefaults(1)(2)
                        ToolTip.SetToolTip(txtExternal1PinText2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal1PinText3.Text = SelectionNames(3)
                        lblExternal1PinText3.Visible = True
                        txtExternal1PinText3.Visible = True
                        txtExternal1PinText3.Text = g_External.GetPinTextDefaults(1)(3)
                        ToolTip.SetToolTip(txtExternal1PinText3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal1PinText4.Text = SelectionNames(4)
                        lblExternal1PinText4.Visible = True
                        txtExternal1PinText4.Visible = True
                        txtExternal1PinText4.Text = g_External.GetPinTextDefaults(1)(4)
                        ToolTip.SetToolTip(txtExternal1PinText4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal1PinText5.Text = SelectionNames(5)
                        lblExternal1PinText5.Visible = True
                        txtExternal1PinText5.Visible = True
                        txtExternal1PinText5.Text = g_External.GetPinTextDefaults(1)(5)
                        ToolTip.SetToolTip(txtExternal1PinText5, SelectionTooltips(5))
                    End If
                    'External1 PinBoolean
                    SelectionNames = g_External.GetPinBooleanNames(1)
                    ' Pin booleans are the last name-driven group for instrument 1. Their checked
                    ' states come from GetPinBooleanDefaults(1) through ConvertToBoolean.
                    SelectionTooltips = g_External.GetPinBooleanTooltips(1)
                    If SelectionNames(0) <> "" Then
                        chkExternal1PinBoolean0.Text = SelectionNames(0)
                        chkExternal1PinBoolean0.Visible = True
                        chkExternal1PinBoolean0.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(1)(0))
                        ToolTip.SetToolTip(chkExternal1PinBoolean0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        chkExternal1PinBoolean1.Text = SelectionNames(1)
                        chkExternal1PinBoolean1.Visible = True
                        chkExternal1PinBoolean1.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(1)(1))
                        ToolTip.SetToolTip(chkExternal1PinBoolean1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        chkExternal1PinBoolean2.Text = SelectionNames(2)
                        chkExternal1PinBoolean2.Visible = True
                        chkExternal1PinBoolean2.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(1)(2))
                        ToolTip.SetToolTip(chkExternal1PinBoolean2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        chkExternal1PinBoolean3.Text = SelectionNames(3)
                        chkExternal1PinBoolean3.Visible = True
                        chkExternal1PinBoolean3.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(1)(3))
                        ToolTip.SetToolTip(chkExternal1PinBoolean3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        chkExternal1PinBoolean4.Text = SelectionNames(4)
                        chkExternal1PinBoolean4.Visible = True
                        chkExternal1PinBoolean4.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(1)(4))
                        ToolTip.SetToolTip(chkExternal1PinBoolean4, SelectionTooltips(4))
                    End If
                    ' After this slot every name-driven control for instrument 1 is done. Only the
                    ' capability flags below still change what is visible on the tab.
                    If SelectionNames(5) <> "" Then
                        chkExternal1PinBoolean5.Text = SelectionNames(5)
                        chkExternal1PinBoolean5.Visible = True
                        chkExternal1PinBoolean5.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(1)(5))
                        ToolTip.SetToolTip(chkExternal1PinBoolean5, SelectionTooltips(5))
                    End If
                    ' Each capability flag only reveals controls and none hides them, so a False
                    ' result leaves that kind of control in its earlier state. Readings reveal the
                    ' get, real-time and hold controls plus two text boxes, one for the current
                    ' reading and one for the held reading. The panel is not touched by this flag.
                    If g_External.SupportsReadings(1) Then
                        btnExternal1GetReading.Visible = True
                        chkExternal1ReadingRT.Visible = True
                        btnExternal1HoldReading.Visible = True
                        txtExternal1.Visible = True
                        txtExternal1Hold.Visible = True
                    End If
                    ' Waveform support reveals the wave get, real-time and hold controls and
                    ' panelExternal1. The image branch below reveals the same panel.
                    If g_External.SupportsWaveforms(1) Then
                        btnExternal1GetWave.Visible = True
                        chkExternal1WaveRT.Visible = True
                        btnExternal1HoldWave.Visible = True
                        panelExternal1.Visible = True
                    End If
                    ' Waveform readings reveal exactly the same four controls as waveforms. Either
                    ' flag alone is enough, and both together add nothing further.
                    If g_External.SupportsWaveformReadings(1) Then
                        btnExternal1GetWave.Visible = True
                        chkExternal1WaveRT.Visible = True
                        btnExternal1HoldWave.Visible = True
                        panelExternal1.Visible = True
                    End If
                    ' Images share panelExternal1 with waveforms, so the panel shows if waveforms,
                    ' waveform readings or images are supported. A readings-only instrument leaves
                    ' the panel untouched.
                    If g_External.SupportsImages(1) Then
                        btnExternal1GetImage.Visible = True
                        chkExternal1ImageRT.Visible = True
                        btnExternal1HoldImage.Visible = True
                        panelExternal1.Visible = True
                    End If
                    ' This call runs once for the tab, after every visibility change above. It
                    ' receives instrument 1's own panel, reading box, hold box and their two
                    ' labels, and it runs even when none of the capability flags is True.
                    AdjustExternalSize(panelExternal1, txtExternal1, txtExternal1Hold, lblExternal1Reading, lblExternal1HoldReading)
                End If
                ' Comparisons bind before Not and And before Or, so this reads: name non-empty
                ' AndAlso (L3Scope Or EME Or (SDK And name is not "L3 Scope" And name is not
                ' "EME") Or Prototype). Example: name "EME" with only the SDK feature gives True
                ' And True And False = False, so the tab stays disabled. Name "EME" with only the
                ' L3Scope feature gives True, because that term stands on its own. All four
                ' feature functions run whenever the name is non-empty.
                If Not g_ExternalSystemNames(1) = "" AndAlso _
                   (getL3ScopeFeature() Or _
                    getEMEFeature() Or _
                    getWorkstationSDKFeature() And _
                    Not g_ExternalSystemNames(1) = "L3 Scope" And _
                    Not g_ExternalSystemNames(1) = "EME" Or _
                    getPrototypeFeature()) Then
                    ' Tab 2's Enabled follows GetInit(2) alone. Whatever instrument 1 reported has
                    ' no bearing on it.
                    TabExternal2.Enabled = g_External.GetInit(2)
                    'External2 Selections
                    SelectionNames = g_External.GetSelectionNames(2)
                    ' From here the instrument-2 block mirrors instrument 1, with every getter
                    ' called with 2 and every control named External2. The twelve groups come in
                    ' the same order, and each reads slots 0 to 5.
                    SelectionTooltips = g_External.GetSelectionTooltips(2)
                    ' The menu is attached before any slot is filled, so instrument 2's picture
                    ' box has it even if a later line throws.
                    pbExternal2.ContextMenu = SigContextMenu
                    ' Example: GetSelectionNames(2) = {"Range", "Coupling", "", "", "", ""} shows
                    ' slots 0 and 1. cboExternal2Selection1 is filled from GetSelectionValues(2,
                    ' 1) and given element 1 of GetSettingDefaults(2), while slots 2 to 5 are not
                    ' touched.
                    If SelectionNames(0) <> "" Then
                        lblExternal2Selection0.Text = SelectionNames(0)
                        lblExternal2Selection0.Visible = True
                        cboExternal2Selection0.Items.Clear()
                        cboExternal2Selection0.Items.AddRange(g_External.GetSelectionValues(2, 0))
                        cboExternal2Selection0.Visible = True
                        ' Default and list for this slot both use instrument number 2. Reading
                        ' defaults with another number here would give the combo box a different
                        ' instrument's starting value.
                        cboExternal2Selection0.Text = g_External.GetSettingDefaults(2)(0)
                        ToolTip.SetToolTip(cboExternal2Selection0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal2Selection1.Text = SelectionNames(1)
                        lblExternal2Selection1.Visible = True
                        cboExternal2Selection1.Items.Clear()
                        cboExternal2Selection1.Items.AddRange(g_External.GetSelectionValues(2, 1))
                        cboExternal2Selection1.Visible = True
                        cboExternal2Selection1.Text = g_External.GetSettingDefaults(2)(1)
                        ToolTip.SetToolTip(cboExternal2Selection1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal2Selection2.Text = SelectionNames(2)
                        lblExternal2Selection2.Visible = True
                        cboExternal2Selection2.Items.Clear()
                        cboExternal2Selection2.Items.AddRange(g_External.GetSelectionValues(2, 2))
                        cboExternal2Selection2.Visible = True
                        cboExternal2Selection2.Text = g_External.GetSettingDefaults(2)(2)
                        ToolTip.SetToolTip(cboExternal2Selection2, SelectionTooltips(2))
                    End If
                    ' In this slot the default is written before the tooltip, which is the
                    ' opposite of instrument 1's slot 3. The two steps are independent, so the
                    ' order makes no difference.
                    If SelectionNames(3) <> "" Then
                        lblExternal2Selection3.Text = SelectionNames(3)
                        lblExternal2Selection3.Visible = True
                        cboExternal2Selection3.Items.Clear()
                        cboExternal2Selection3.Items.AddRange(g_External.GetSelectionValues(2, 3))
                        cboExternal2Selection3.Visible = True
                        cboExternal2Selection3.Text = g_External.GetSettingDefaults(2)(3)
                        ToolTip.SetToolTip(cboExternal2Selection3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal2Selection4.Text = SelectionNames(4)
                        lblExternal2Selection4.Visible = True
                        cboExternal2Selection4.Items.Clear()
                        cboExternal2Selection4.Items.AddRange(g_External.GetSelectionValues(2, 4))
                        cboExternal2Selection4.Visible = True
                        cboExternal2Selection4.Text = g_External.GetSettingDefaults(2)(4)
                        ToolTip.SetToolTip(cboExternal2Selection4, SelectionTooltips(4))
                    End If
                    ' A names array of exactly six elements is enough. Element 5 is the highest
                    ' index any group reads from names, tooltips or defaults.
                    If SelectionNames(5) <> "" Then
                        lblExternal2Selection5.Text = SelectionNames(5)
                        lblExternal2Selection5.Visible = True
                        cboExternal2Selection5.Items.Clear()
                        cboExternal2Selection5.Items.AddRange(g_External.GetSelectionValues(2, 5))
                        cboExternal2Selection5.Visible = True
                        cboExternal2Selection5.Text = g_External.GetSettingDefaults(2)(5)
                        ToolTip.SetToolTip(cboExternal2Selection5, SelectionTooltips(5))
                    End If
                    'External2 Text
                    SelectionNames = g_External.GetTextNames(2)
                    SelectionTooltips = g_External.GetTextTooltips(2)
                    ' The text group replaces both arrays before slot 0 is tested, so a settings
                    ' tooltip can never end up on a text box.
                    If SelectionNames(0) <> "" Then
                        lblExternal2Text0.Text = SelectionNames(0)
                        lblExternal2Text0.Visible = True
                        txtExternal2Text0.Visible = True
                        ' The box receives element 0 of GetTextDefaults(2) as given. Assigning
                        ' Nothing to a TextBox's Text leaves it empty, so a Nothing default shows
                        ' as a blank field.
                        txtExternal2Text0.Text = g_External.GetTextDefaults(2)(0)
                        ToolTip.SetToolTip(txtExternal2Text0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal2Text1.Text = SelectionNames(1)
                        lblExternal2Text1.Visible = True
                        txtExternal2Text1.Visible = True
                        txtExternal2Text1.Text = g_External.GetTextDefaults(2)(1)
                        ToolTip.SetToolTip(txtExternal2Text1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal2Text2.Text = SelectionNames(2)
                        lblExternal2Text2.Visible = True
                        txtExternal2Text2.Visible = True
                        txtExternal2Text2.Text = g_External.GetTextDefaults(2)(2)
                        ToolTip.SetToolTip(txtExternal2Text2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal2Text3.Text = SelectionNames(3)
                        lblExternal2Text3.Visible = True
                        txtExternal2Text3.Visible = True
                        txtExternal2Text3.Text = g_External.GetTextDefaults(2)(3)
                        ToolTip.SetToolTip(txtExternal2Text3, SelectionTooltips(3))
                    End If
                    ' Example: text names with only element 4 set reveal lblExternal2Text4 and
                    ' txtExternal2Text4 alone. Slot 4 does not need slots 0 to 3 to be named.
                    If SelectionNames(4) <> "" Then
                        lblExternal2Text4.Text = SelectionNames(4)
                        lblExternal2Text4.Visible = True
                        txtExternal2Text4.Visible = True
                        txtExternal2Text4.Text = g_External.GetTextDefaults(2)(4)
                        ToolTip.SetToolTip(txtExternal2Text4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal2Text5.Text = SelectionNames(5)
                        lblExternal2Text5.Visible = True
                        txtExternal2Text5.Visible = True
                        txtExternal2Text5.Text = g_External.GetTextDefaults(2)(5)
                        ToolTip.SetToolTip(txtExternal2Text5, SelectionTooltips(5))
                    End If
                    'External2 Boolean
                    SelectionNames = g_External.GetBooleanNames(2)
                    ' Instrument 2's booleans follow the check-box pattern, with Text as the
                    ' caption and Checked from GetBooleanDefaults(2) through ConvertToBoolean.
                    SelectionTooltips = g_External.GetBooleanTooltips(2)
                    If SelectionNames(0) <> "" Then
                        chkExternal2Boolean0.Text = SelectionNames(0)
                        chkExternal2Boolean0.Visible = True
                        ' Checked is assigned only after the caption and visibility. A
                        ' CheckedChanged handler, if one is attached, therefore sees the check box
                        ' already captioned and shown.
                        chkExternal2Boolean0.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(2)(0))
                        ToolTip.SetToolTip(chkExternal2Boolean0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        chkExternal2Boolean1.Text = SelectionNames(1)
                        chkExternal2Boolean1.Visible = True
                        chkExternal2Boolean1.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(2)(1))
                        ToolTip.SetToolTip(chkExternal2Boolean1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        chkExternal2Boolean2.Text = SelectionNames(2)
                        chkExternal2Boolean2.Visible = True
                        chkExternal2Boolean2.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(2)(2))
                        ToolTip.SetToolTip(chkExternal2Boolean2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        chkExternal2Boolean3.Text = SelectionNames(3)
                        chkExternal2Boolean3.Visible = True
                        chkExternal2Boolean3.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(2)(3))
                        ToolTip.SetToolTip(chkExternal2Boolean3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        chkExternal2Boolean4.Text = SelectionNames(4)
                        chkExternal2Boolean4.Visible = True
                        chkExternal2Boolean4.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(2)(4))
                        ToolTip.SetToolTip(chkExternal2Boolean4, SelectionTooltips(4))
                    End If
                    ' Slot 5 closes the boolean group. A seventh boolean name from
                    ' GetBooleanNames(2) would never be shown, and its default would never be
                    ' read.
                    If SelectionNames(5) <> "" Then
                        chkExternal2Boolean5.Text = SelectionNames(5)
                        chkExternal2Boolean5.Visible = True
                        chkExternal2Boolean5.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(2)(5))
                        ToolTip.SetToolTip(chkExternal2Boolean5, SelectionTooltips(5))
                    End If
                    'External2 SequenceSelection
                    SelectionNames = g_External.GetSequenceSelectionNames(2)
                    ' Sequence selections for instrument 2 use GetSequenceSelectionValues(2, k)
                    ' for lists and GetSequenceSettingDefaults(2) for defaults.
                    SelectionTooltips = g_External.GetSequenceSelectionTooltips(2)
                    pbExternal2.ContextMenu = SigContextMenu
                    If SelectionNames(0) <> "" Then
                        lblExternal2SequenceSelection0.Text = SelectionNames(0)
                        lblExternal2SequenceSelection0.Visible = True
                        cboExternal2SequenceSelection0.Items.Clear()
                        ' Each slot's list is requested separately with its own slot index, so an
                        ' empty list affects only its own combo box.
                        cboExternal2SequenceSelection0.Items.AddRange(g_External.GetSequenceSelectionValues(2, 0))
                        cboExternal2SequenceSelection0.Visible = True
                        ' The default follows AddRange, the same order as every selection slot, so
                        ' the list it may match is already in place.
                        cboExternal2SequenceSelection0.Text = g_External.GetSequenceSettingDefaults(2)(0)
                        ToolTip.SetToolTip(cboExternal2SequenceSelection0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal2SequenceSelection1.Text = SelectionNames(1)
                        lblExternal2SequenceSelection1.Visible = True
                        cboExternal2SequenceSelection1.Items.Clear()
                        cboExternal2SequenceSelection1.Items.AddRange(g_External.GetSequenceSelectionValues(2, 1))
                        cboExternal2SequenceSelection1.Visible = True
                        cboExternal2SequenceSelection1.Text = g_External.GetSequenceSettingDefaults(2)(1)
                        ToolTip.SetToolTip(cboExternal2SequenceSelection1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal2SequenceSelection2.Text = SelectionNames(2)
                        lblExternal2SequenceSelection2.Visible = True
                        cboExternal2SequenceSelection2.Items.Clear()
                        cboExternal2SequenceSelection2.Items.AddRange(g_External.GetSequenceSelectionValues(2, 2))
                        cboExternal2SequenceSelection2.Visible = True
                        cboExternal2SequenceSelection2.Text = g_External.GetSequenceSettingDefaults(2)(2)
                        ToolTip.SetToolTip(cboExternal2SequenceSelection2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal2SequenceSelection3.Text = SelectionNames(3)
                        lblExternal2SequenceSelection3.Visible = True
                        cboExternal2SequenceSelection3.Items.Clear()
                        cboExternal2SequenceSelection3.Items.AddRange(g_External.GetSequenceSelectionValues(2, 3))
                        cboExternal2SequenceSelection3.Visible = True
                        cboExternal2SequenceSelection3.Text = g_External.GetSequenceSettingDefaults(2)(3)
                        ToolTip.SetToolTip(cboExternal2SequenceSelection3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal2SequenceSelection4.Text = SelectionNames(4)
                        lblExternal2SequenceSelection4.Visible = True
                        cboExternal2SequenceSelection4.Items.Clear()
                        cboExternal2SequenceSelection4.Items.AddRange(g_External.GetSequenceSelectionValues(2, 4))
                        cboExternal2SequenceSelection4.Visible = True
                        cboExternal2SequenceSelection4.Text = g_External.GetSequenceSettingDefaults(2)(4)
                        ToolTip.SetToolTip(cboExternal2SequenceSelection4, SelectionTooltips(4))
                    End If
                    ' Example: a sequence selection name only in slot 5 shows
                    ' lblExternal2SequenceSelection5 and its combo box at the bottom of the group.
                    ' Slots 0 to 4 remain as they were.
                    If SelectionNames(5) <> "" Then
                        lblExternal2SequenceSelection5.Text = SelectionNames(5)
                        lblExternal2SequenceSelection5.Visible = True
                        cboExternal2SequenceSelection5.Items.Clear()
                        cboExternal2SequenceSelection5.Items.AddRange(g_External.GetSequenceSelectionValues(2, 5))
                        cboExternal2SequenceSelection5.Visible = True
                        cboExternal2SequenceSelection5.Text = g_External.GetSequenceSettingDefaults(2)(5)
                        ToolTip.SetToolTip(cboExternal2SequenceSelection5, SelectionTooltips(5))
                    End If
                    'External2 SequenceText
                    SelectionNames = g_External.GetSequenceTextNames(2)
                    ' Sequence text for instrument 2 reads names, tooltips and defaults from the
                    ' three GetSequenceText getters with instrument number 2.
                    SelectionTooltips = g_External.GetSequenceTextTooltips(2)
                    If SelectionNames(0) <> "" Then
                        lblExternal2SequenceText0.Text = SelectionNames(0)
                        lblExternal2SequenceText0.Visible = True
                        txtExternal2SequenceText0.Visible = True
                        ' Only element 0 of the array returned here is used. The getter is called
                        ' again for each further shown slot.
                        txtExternal2SequenceText0.Text = g_External.GetSequenceTextDefaults(2)(0)
                        ToolTip.SetToolTip(txtExternal2SequenceText0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal2SequenceText1.Text = SelectionNames(1)
                        lblExternal2SequenceText1.Visible = True
                        txtExternal2SequenceText1.Visible = True
                        txtExternal2SequenceText1.Text = g_External.GetSequenceTextDefaults(2)(1)
                        ToolTip.SetToolTip(txtExternal2SequenceText1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal2SequenceText2.Text = SelectionNames(2)
                        lblExternal2SequenceText2.Visible = True
                        txtExternal2SequenceText2.Visible = True
                        txtExternal2SequenceText2.Text = g_External.GetSequenceTextDefaults(2)(2)
                        ToolTip.SetToolTip(txtExternal2SequenceText2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal2SequenceText3.Text = SelectionNames(3)
                        lblExternal2SequenceText3.Visible = True
                        txtExternal2SequenceText3.Visible = True
                        txtExternal2SequenceText3.Text = g_External.GetSequenceTextDefaults(2)(3)
                        ToolTip.SetToolTip(txtExternal2SequenceText3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal2SequenceText4.Text = SelectionNames(4)
                        lblExternal2SequenceText4.Visible = True
                        txtExternal2SequenceText4.Visible = True
                        txtExternal2SequenceText4.Text = g_External.GetSequenceTextDefaults(2)(4)
                        ToolTip.SetToolTip(txtExternal2SequenceText4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal2SequenceText5.Text = SelectionNames(5)
                        lblExternal2SequenceText5.Visible = True
                        txtExternal2SequenceText5.Visible = True
                        txtExternal2SequenceText5.Text = g_External.GetSequenceTextDefaults(2)(5)
                        ToolTip.SetToolTip(txtExternal2SequenceText5, SelectionTooltips(5))
                    End If
                    'External2 SequenceBoolean
                    SelectionNames = g_External.GetSequenceBooleanNames(2)
                    ' Sequence booleans for instrument 2 use ConvertToBoolean to turn each default
                    ' element into the box's Checked state.
                    SelectionTooltips = g_External.GetSequenceBooleanTooltips(2)
                    If SelectionNames(0) <> "" Then
                        chkExternal2SequenceBoolean0.Text = SelectionNames(0)
                        chkExternal2SequenceBoolean0.Visible = True
                        ' If GetSequenceBooleanDefaults(2) returns Nothing, indexing it throws.
                        ' The Catch reports the exception, and instruments 3 and 4 are never set
                        ' up.
                        chkExternal2SequenceBoolean0.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(2)(0))
                        ToolTip.SetToolTip(chkExternal2SequenceBoolean0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        chkExternal2SequenceBoolean1.Text = SelectionNames(1)
                        chkExternal2SequenceBoolean1.Visible = True
                        chkExternal2SequenceBoolean1.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(2)(1))
                        ToolTip.SetToolTip(chkExternal2SequenceBoolean1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        chkExternal2SequenceBoolean2.Text = SelectionNames(2)
                        chkExternal2SequenceBoolean2.Visible = True
                        chkExternal2SequenceBoolean2.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(2)(2))
                        ToolTip.SetToolTip(chkExternal2SequenceBoolean2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        chkExternal2SequenceBoolean3.Text = SelectionNames(3)
                        chkExternal2SequenceBoolean3.Visible = True
                        chkExternal2SequenceBoolean3.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(2)(3))
                        ToolTip.SetToolTip(chkExternal2SequenceBoolean3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        chkExternal2SequenceBoolean4.Text = SelectionNames(4)
                        chkExternal2SequenceBoolean4.Visible = True
                        chkExternal2SequenceBoolean4.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(2)(4))
                        ToolTip.SetToolTip(chkExternal2SequenceBoolean4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        chkExternal2SequenceBoolean5.Text = SelectionNames(5)
                        chkExternal2SequenceBoolean5.Visible = True
                        chkExternal2SequenceBoolean5.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(2)(5))
                        ToolTip.SetToolTip(chkExternal2SequenceBoolean5, SelectionTooltips(5))
                    End If
                    'External2 ComponentSelection
                    SelectionNames = g_External.GetComponentSelectionNames(2)
                    ' Component selections for instrument 2 pair each slot with
                    ' GetComponentSelectionValues(2, k) and element k of
                    ' GetComponentSettingDefaults(2).
                    SelectionTooltips = g_External.GetComponentSelectionTooltips(2)
                    pbExternal2.ContextMenu = SigContextMenu
                    If SelectionNames(0) <> "" Then
                        lblExternal2CompSelection0.Text = SelectionNames(0)
                        lblExternal2CompSelection0.Visible = True
                        cboExternal2CompSelection0.Items.Clear()
                        ' GetComponentSelectionValues(2, 0) provides the whole item list for this
                        ' combo box. AddRange adds every element, duplicates included, in the
                        ' order returned.
                        cboExternal2CompSelection0.Items.AddRange(g_External.GetComponentSelectionValues(2, 0))
                        cboExternal2CompSelection0.Visible = True
                        cboExternal2CompSelection0.Text = g_External.GetComponentSettingDefaults(2)(0)
                        ToolTip.SetToolTip(cboExternal2CompSelection0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal2CompSelection1.Text = SelectionNames(1)
                        lblExternal2CompSelection1.Visible = True
                        cboExternal2CompSelection1.Items.Clear()
                        cboExternal2CompSelection1.Items.AddRange(g_External.GetComponentSelectionValues(2, 1))
                        cboExternal2CompSelection1.Visible = True
                        cboExternal2CompSelection1.Text = g_External.GetComponentSettingDefaults(2)(1)
                        ToolTip.SetToolTip(cboExternal2CompSelection1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal2CompSelection2.Text = SelectionNames(2)
                        lblExternal2CompSelection2.Visible = True
                        cboExternal2CompSelection2.Items.Clear()
                        cboExternal2CompSelection2.Items.AddRange(g_External.GetComponentSelectionValues(2, 2))
                        cboExternal2CompSelection2.Visible = True
                        cboExternal2CompSelection2.Text = g_External.GetComponentSettingDefaults(2)(2)
                        ToolTip.SetToolTip(cboExternal2CompSelection2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal2CompSelection3.Text = SelectionNames(3)
                        lblExternal2CompSelection3.Visible = True
                        cboExternal2CompSelection3.Items.Clear()
                        cboExternal2CompSelection3.Items.AddRange(g_External.GetComponentSelectionValues(2, 3))
                        cboExternal2CompSelection3.Visible = True
                        cboExternal2CompSelection3.Text = g_External.GetComponentSettingDefaults(2)(3)
                        ToolTip.SetToolTip(cboExternal2CompSelection3, SelectionTooltips(3))
                    End If
                    ' Names with leading or trailing spaces are used as given for the caption.
                    ' Only an exactly empty or Nothing name skips the slot.
                    If SelectionNames(4) <> "" Then
                        lblExternal2CompSelection4.Text = SelectionNames(4)
                        lblExternal2CompSelection4.Visible = True
                        cboExternal2CompSelection4.Items.Clear()
                        cboExternal2CompSelection4.Items.AddRange(g_External.GetComponentSelectionValues(2, 4))
                        cboExternal2CompSelection4.Visible = True
                        cboExternal2CompSelection4.Text = g_External.GetComponentSettingDefaults(2)(4)
                        ToolTip.SetToolTip(cboExternal2CompSelection4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal2CompSelection5.Text = SelectionNames(5)
                        lblExternal2CompSelection5.Visible = True
                        cboExternal2CompSelection5.Items.Clear()
                        cboExternal2CompSelection5.Items.AddRange(g_External.GetComponentSelectionValues(2, 5))
                        cboExternal2CompSelection5.Visible = True
                        cboExternal2CompSelection5.Text = g_External.GetComponentSettingDefaults(2)(5)
                        ToolTip.SetToolTip(cboExternal2CompSelection5, SelectionTooltips(5))
                    End If
                    'External2 ComponentText
                    SelectionNames = g_External.GetComponentTextNames(2)
                    ' Component text for instrument 2 follows the same label and text box pairing,
                    ' with defaults from GetComponentTextDefaults(2).
                    SelectionTooltips = g_External.GetComponentTextTooltips(2)
                    If SelectionNames(0) <> "" Then
                        lblExternal2CompText0.Text = SelectionNames(0)
                        lblExternal2CompText0.Visible = True
                        txtExternal2CompText0.Visible = True
                        ' The default is written before the tooltip here; neither step depends on
                        ' the other.
                        txtExternal2CompText0.Text = g_External.GetComponentTextDefaults(2)(0)
                        ToolTip.SetToolTip(txtExternal2CompText0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal2CompText1.Text = SelectionNames(1)
                        lblExternal2CompText1.Visible = True
                        txtExternal2CompText1.Visible = True
                        txtExternal2CompText1.Text = g_External.GetComponentTextDefaults(2)(1)
                        ToolTip.SetToolTip(txtExternal2CompText1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal2CompText2.Text = SelectionNames(2)
                        lblExternal2CompText2.Visible = True
                        txtExternal2CompText2.Visible = True
                        txtExternal2CompText2.Text = g_External.GetComponentTextDefaults(2)(2)
                        ToolTip.SetToolTip(txtExternal2CompText2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal2CompText3.Text = SelectionNames(3)
                        lblExternal2CompText3.Visible = True
                        txtExternal2CompText3.Visible = True
                        txtExternal2CompText3.Text = g_External.GetComponentTextDefaults(2)(3)
                        ToolTip.SetToolTip(txtExternal2CompText3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal2CompText4.Text = SelectionNames(4)
                        lblExternal2CompText4.Visible = True
                        txtExternal2CompText4.Visible = True
                        txtExternal2CompText4.Text = g_External.GetComponentTextDefaults(2)(4)
                        ToolTip.SetToolTip(txtExternal2CompText4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal2CompText5.Text = SelectionNames(5)
                        lblExternal2CompText5.Visible = True
                        txtExternal2CompText5.Visible = True
                        txtExternal2CompText5.Text = g_External.GetComponentTextDefaults(2)(5)
                        ToolTip.SetToolTip(txtExternal2CompText5, SelectionTooltips(5))
                    End If
                    'External2 ComponentBoolean
                    SelectionNames = g_External.GetComponentBooleanNames(2)
                    ' Component booleans for instrument 2 give each named slot its caption, make
                    ' it visible and check it from GetComponentBooleanDefaults(2).
                    SelectionTooltips = g_External.GetComponentBooleanTooltips(2)
                    If SelectionNames(0) <> "" Then
                        chkExternal2CompBoolean0.Text = SelectionNames(0)
                        chkExternal2CompBoolean0.Visible = True
                        ' Example: names {"", "Probe", "", "", "", ""} touch only
                        ' chkExternal2CompBoolean1. That box takes element 1 of
                        ' GetComponentBooleanDefaults(2) through ConvertToBoolean, and this slot-0
                        ' line is skipped.
                        chkExternal2CompBoolean0.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(2)(0))
                        ToolTip.SetToolTip(chkExternal2CompBoolean0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        chkExternal2CompBoolean1.Text = SelectionNames(1)
                        chkExternal2CompBoolean1.Visible = True
                        chkExternal2CompBoolean1.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(2)(1))
                        ToolTip.SetToolTip(chkExternal2CompBoolean1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        chkExternal2CompBoolean2.Text = SelectionNames(2)
                        chkExternal2CompBoolean2.Visible = True
                        chkExternal2CompBoolean2.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(2)(2))
                        ToolTip.SetToolTip(chkExternal2CompBoolean2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        chkExternal2CompBoolean3.Text = SelectionNames(3)
                        chkExternal2CompBoolean3.Visible = True
                        chkExternal2CompBoolean3.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(2)(3))
                        ToolTip.SetToolTip(chkExternal2CompBoolean3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        chkExternal2CompBoolean4.Text = SelectionNames(4)
                        chkExternal2CompBoolean4.Visible = True
                        chkExternal2CompBoolean4.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(2)(4))
                        ToolTip.SetToolTip(chkExternal2CompBoolean4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        chkExternal2CompBoolean5.Text = SelectionNames(5)
                        chkExternal2CompBoolean5.Visible = True
                        chkExternal2CompBoolean5.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(2)(5))
                        ToolTip.SetToolTip(chkExternal2CompBoolean5, SelectionTooltips(5))
                    End If
                    'External2 PinSelection
                    SelectionNames = g_External.GetPinSelectionNames(2)
                    ' Pin selections for instrument 2 read GetPinSelectionNames(2) and
                    ' GetPinSelectionTooltips(2), and GetPinSelectionValues(2, k) for each slot.
                    SelectionTooltips = g_External.GetPinSelectionTooltips(2)
                    pbExternal2.ContextMenu = SigContextMenu
                    If SelectionNames(0) <> "" Then
                        lblExternal2PinSelection0.Text = SelectionNames(0)
                        lblExternal2PinSelection0.Visible = True
                        cboExternal2PinSelection0.Items.Clear()
                        ' The pin list is fetched with instrument 2 and slot 0, the same pair that
                        ' selected the name, so list and caption always belong together.
                        cboExternal2PinSelection0.Items.AddRange(g_External.GetPinSelectionValues(2, 0))
                        cboExternal2PinSelection0.Visible = True
                        cboExternal2PinSelection0.Text = g_External.GetPinSettingDefaults(2)(0)
                        ToolTip.SetToolTip(cboExternal2PinSelection0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal2PinSelection1.Text = SelectionNames(1)
                        lblExternal2PinSelection1.Visible = True
                        cboExternal2PinSelection1.Items.Clear()
                        cboExternal2PinSelection1.Items.AddRange(g_External.GetPinSelectionValues(2, 1))
                        cboExternal2PinSelection1.Visible = True
                        cboExternal2PinSelection1.Text = g_External.GetPinSettingDefaults(2)(1)
                        ToolTip.SetToolTip(cboExternal2PinSelection1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal2PinSelection2.Text = SelectionNames(2)
                        lblExternal2PinSelection2.Visible = True
                        cboExternal2PinSelection2.Items.Clear()
                        cboExternal2PinSelection2.Items.AddRange(g_External.GetPinSelectionValues(2, 2))
                        cboExternal2PinSelection2.Visible = True
                        cboExternal2PinSelection2.Text = g_External.GetPinSettingDefaults(2)(2)
                        ToolTip.SetToolTip(cboExternal2PinSelection2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal2PinSelection3.Text = SelectionNames(3)
                        lblExternal2PinSelection3.Visible = True
                        cboExternal2PinSelection3.Items.Clear()
                        cboExternal2PinSelection3.Items.AddRange(g_External.GetPinSelectionValues(2, 3))
                        cboExternal2PinSelection3.Visible = True
                        cboExternal2PinSelection3.Text = g_External.GetPinSettingDefaults(2)(3)
                        ToolTip.SetToolTip(cboExternal2PinSelection3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal2PinSelection4.Text = SelectionNames(4)
                        lblExternal2PinSelection4.Visible = True
                        cboExternal2PinSelection4.Items.Clear()
                        cboExternal2PinSelection4.Items.AddRange(g_External.GetPinSelectionValues(2, 4))
                        cboExternal2PinSelection4.Visible = True
                        cboExternal2PinSelection4.Text = g_External.GetPinSettingDefaults(2)(4)
                        ToolTip.SetToolTip(cboExternal2PinSelection4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal2PinSelection5.Text = SelectionNames(5)
                        lblExternal2PinSelection5.Visible = True
                        cboExternal2PinSelection5.Items.Clear()
                        cboExternal2PinSelection5.Items.AddRange(g_External.GetPinSelectionValues(2, 5))
                        cboExternal2PinSelection5.Visible = True
                        cboExternal2PinSelection5.Text = g_External.GetPinSettingDefaults(2)(5)
                        ToolTip.SetToolTip(cboExternal2PinSelection5, SelectionTooltips(5))
                    End If
                    'External2 PinText
                    SelectionNames = g_External.GetPinTextNames(2)
                    SelectionTooltips = g_External.GetPinTextTooltips(2)
                    If SelectionNames(0) <> "" Then
                        lblExternal2PinText0.Text = SelectionNames(0)
                        lblExternal2PinText0.Visible = True
                        txtExternal2PinText0.Visible = True
                        ' Each pin text slot pairs lblExternal2PinTextk with txtExternal2PinTextk.
                        ' The label shows the name and the box the default, while the tooltip goes
                        ' on the box only.
                        txtExternal2PinText0.Text = g_External.GetPinTextDefaults(2)(0)
                        ToolTip.SetToolTip(txtExternal2PinText0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal2PinText1.Text = SelectionNames(1)
                        lblExternal2PinText1.Visible = True
                        txtExternal2PinText1.Visible = True
                        txtExternal2PinText1.Text = g_External.GetPinTextDefaults(2)(1)
                        ToolTip.SetToolTip(txtExternal2PinText1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal2PinText2.Text = SelectionNames(2)
                        lblExternal2PinText2.Visible = True
                        txtExternal2PinText2.Visible = True
                        txtExternal2PinText2.Text = g_External.GetPinTextDefaults(2)(2)
                        ToolTip.SetToolTip(txtExternal2PinText2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal2PinText3.Text = SelectionNames(3)
                        lblExternal2PinText3.Visible = True
                        txtExternal2PinText3.Visible = True
                        txtExternal2PinText3.Text = g_External.GetPinTextDefaults(2)(3)
                        ToolTip.SetToolTip(txtExternal2PinText3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal2PinText4.Text = SelectionNames(4)
                        lblExternal2PinText4.Visible = True
                        txtExternal2PinText4.Visible = True
                        txtExternal2PinText4.Text = g_External.GetPinTextDefaults(2)(4)
                        ToolTip.SetToolTip(txtExternal2PinText4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal2PinText5.Text = SelectionNames(5)
                        lblExternal2PinText5.Visible = True
                        txtExternal2PinText5.Visible = True
                        txtExternal2PinText5.Text = g_External.GetPinTextDefaults(2)(5)
                        ToolTip.SetToolTip(txtExternal2PinText5, SelectionTooltips(5))
                    End If
                    'External2 PinBoolean
                    SelectionNames = g_External.GetPinBooleanNames(2)
                    ' Pin booleans for instrument 2 complete its name-driven controls. Checked
                    ' states come from GetPinBooleanDefaults(2).
                    SelectionTooltips = g_External.GetPinBooleanTooltips(2)
                    If SelectionNames(0) <> "" Then
                        chkExternal2PinBoolean0.Text = SelectionNames(0)
                        chkExternal2PinBoolean0.Visible = True
                        chkExternal2PinBoolean0.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(2)(0))
                        ToolTip.SetToolTip(chkExternal2PinBoolean0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        chkExternal2PinBoolean1.Text = SelectionNames(1)
                        chkExternal2PinBoolean1.Visible = True
                        chkExternal2PinBoolean1.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(2)(1))
                        ToolTip.SetToolTip(chkExternal2PinBoolean1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        chkExternal2PinBoolean2.Text = SelectionNames(2)
                        chkExternal2PinBoolean2.Visible = True
                        chkExternal2PinBoolean2.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(2)(2))
                        ToolTip.SetToolTip(chkExternal2PinBoolean2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        chkExternal2PinBoolean3.Text = SelectionNames(3)
                        chkExternal2PinBoolean3.Visible = True
                        chkExternal2PinBoolean3.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(2)(3))
                        ToolTip.SetToolTip(chkExternal2PinBoolean3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        chkExternal2PinBoolean4.Text = SelectionNames(4)
                        chkExternal2PinBoolean4.Visible = True
                        chkExternal2PinBoolean4.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(2)(4))
                        ToolTip.SetToolTip(chkExternal2PinBoolean4, SelectionTooltips(4))
                    End If
                    ' Slot 5 of the pin booleans is the last named control filled for instrument 2
                    ' before its capability flags are read.
                    If SelectionNames(5) <> "" Then
                        chkExternal2PinBoolean5.Text = SelectionNames(5)
                        chkExternal2PinBoolean5.Visible = True
                        chkExternal2PinBoolean5.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(2)(5))
                        ToolTip.SetToolTip(chkExternal2PinBoolean5, SelectionTooltips(5))
                    End If
                    ' Readings for instrument 2 reveal txtExternal2 and txtExternal2Hold alongside
                    ' the get, real-time and hold controls. panelExternal2 is not touched by this
                    ' flag.
                    If g_External.SupportsReadings(2) Then
                        btnExternal2GetReading.Visible = True
                        chkExternal2ReadingRT.Visible = True
                        btnExternal2HoldReading.Visible = True
                        txtExternal2.Visible = True
                        txtExternal2Hold.Visible = True
                    End If
                    ' Waveforms, and waveform readings below, reveal the same four instrument-2
                    ' controls, panelExternal2 among them.
                    If g_External.SupportsWaveforms(2) Then
                        btnExternal2GetWave.Visible = True
                        chkExternal2WaveRT.Visible = True
                        btnExternal2HoldWave.Visible = True
                        panelExternal2.Visible = True
                    End If
                    ' This branch reveals exactly what the waveform branch reveals. Its controls
                    ' are already visible if SupportsWaveforms(2) was True, so it matters only
                    ' when waveform readings are supported without waveforms.
                    If g_External.SupportsWaveformReadings(2) Then
                        btnExternal2GetWave.Visible = True
                        chkExternal2WaveRT.Visible = True
                        btnExternal2HoldWave.Visible = True
                        panelExternal2.Visible = True
                    End If
                    ' Image support also reveals panelExternal2. The panel is visible whenever
                    ' waveforms, waveform readings or images are supported.
                    If g_External.SupportsImages(2) Then
                        btnExternal2GetImage.Visible = True
                        chkExternal2ImageRT.Visible = True
                        btnExternal2HoldImage.Visible = True
                        panelExternal2.Visible = True
                    End If
                    ' Tab 2 is sized with its own panel, boxes and labels. The call comes only
                    ' after all four capability checks have run.
                    AdjustExternalSize(panelExternal2, txtExternal2, txtExternal2Hold, lblExternal2Reading, lblExternal2HoldReading)
                End If
                ' The tab-3 test has no name exclusion: a non-empty name with any one of the
                ' NIScope, SDK or Prototype features is enough. Example: name "L3 Scope" with only
                ' SDK passes here, whereas the same name with only SDK fails the tab-2 test. Index
                ' 2 is read, so g_ExternalSystemNames needs at least three elements; otherwise the
                ' Catch ends setup before tab 3.
                If Not g_ExternalSystemNames(2) = "" AndAlso _
                   (getNIScopeFeature() Or _
                    getWorkstationSDKFeature() Or _
                    getPrototypeFeature()) Then
                    ' GetInit(3) decides Enabled for tab 3 only. The controls below are filled
                    ' whether it returns True or False.
                    TabExternal3.Enabled = g_External.GetInit(3)
                    'External3 Selections
                    SelectionNames = g_External.GetSelectionNames(3)
                    ' Instrument 3 follows the same twelve groups, with each getter called with 3
                    ' and each control named External3.
                    SelectionTooltips = g_External.GetSelectionTooltips(3)
                    ' pbExternal3 receives the shared SigContextMenu before any of its slots are
                    ' filled.
                    pbExternal3.ContextMenu = SigContextMenu
                    ' If GetSelectionNames(3) returns Nothing, this first index throws. Tab 3 then
                    ' keeps the Enabled value from GetInit(3) but has no filled controls, and tab
                    ' 4 stays disabled.
                    If SelectionNames(0) <> "" Then
                        lblExternal3Selection0.Text = SelectionNames(0)
                        lblExternal3Selection0.Visible = True
                        cboExternal3Selection0.Items.Clear()
                        ' Clear and AddRange together make the list exactly what
                        ' GetSelectionValues(3, 0) returned, in its order.
                        cboExternal3Selection0.Items.AddRange(g_External.GetSelectionValues(3, 0))
                        cboExternal3Selection0.Visible = True
                        ' The default for instrument 3's slot 0 comes from element 0 of
                        ' GetSettingDefaults(3). Nothing checks it against the list just filled.
                        cboExternal3Selection0.Text = g_External.GetSettingDefaults(3)(0)
                        ToolTip.SetToolTip(cboExternal3Selection0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal3Selection1.Text = SelectionNames(1)
                        lblExternal3Selection1.Visible = True
                        cboExternal3Selection1.Items.Clear()
                        cboExternal3Selection1.Items.AddRange(g_External.GetSelectionValues(3, 1))
                        cboExternal3Selection1.Visible = True
                        cboExternal3Selection1.Text = g_External.GetSettingDefaults(3)(1)
                        ToolTip.SetToolTip(cboExternal3Selection1, SelectionTooltips(1))
                    End If
                    ' Example: settings names {"", "", "Trigger", "", "", ""} touch only
                    ' instrument 3's slot-2 label and combo box. GetSelectionValues(3, 2) fills
                    ' that list.
                    If SelectionNames(2) <> "" Then
                        lblExternal3Selection2.Text = SelectionNames(2)
                        lblExternal3Selection2.Visible = True
                        cboExternal3Selection2.Items.Clear()
                        cboExternal3Selection2.Items.AddRange(g_External.GetSelectionValues(3, 2))
                        cboExternal3Selection2.Visible = True
                        cboExternal3Selection2.Text = g_External.GetSettingDefaults(3)(2)
                        ToolTip.SetToolTip(cboExternal3Selection2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal3Selection3.Text = SelectionNames(3)
                        lblExternal3Selection3.Visible = True
                        cboExternal3Selection3.Items.Clear()
                        cboExternal3Selection3.Items.AddRange(g_External.GetSelectionValues(3, 3))
                        cboExternal3Selection3.Visible = True
                        cboExternal3Selection3.Text = g_External.GetSettingDefaults(3)(3)
                        ToolTip.SetToolTip(cboExternal3Selection3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal3Selection4.Text = SelectionNames(4)
                        lblExternal3Selection4.Visible = True
                        cboExternal3Selection4.Items.Clear()
                        cboExternal3Selection4.Items.AddRange(g_External.GetSelectionValues(3, 4))
                        cboExternal3Selection4.Visible = True
                        cboExternal3Selection4.Text = g_External.GetSettingDefaults(3)(4)
                        ToolTip.SetToolTip(cboExternal3Selection4, SelectionTooltips(4))
                    End If
                    ' Slot 5 is the last settings slot for instrument 3. Index 5 is also the
                    ' highest tooltip and default index this group can read.
                    If SelectionNames(5) <> "" Then
                        lblExternal3Selection5.Text = SelectionNames(5)
                        lblExternal3Selection5.Visible = True
                        cboExternal3Selection5.Items.Clear()
                        cboExternal3Selection5.Items.AddRange(g_External.GetSelectionValues(3, 5))
                        cboExternal3Selection5.Visible = True
                        cboExternal3Selection5.Text = g_External.GetSettingDefaults(3)(5)
                        ToolTip.SetToolTip(cboExternal3Selection5, SelectionTooltips(5))
                    End If
                    'External3 Text
                    SelectionNames = g_External.GetTextNames(3)
                    ' Text fields for instrument 3 replace both arrays before slot 0 is tested.
                    SelectionTooltips = g_External.GetTextTooltips(3)
                    ' A text slot is revealed only when its name is non-empty. The default is
                    ' never used to decide visibility, so a named slot with an empty default still
                    ' appears.
                    If SelectionNames(0) <> "" Then
                        lblExternal3Text0.Text = SelectionNames(0)
                        lblExternal3Text0.Visible = True
                        txtExternal3Text0.Visible = True
                        ' GetTextDefaults(3) is called for each shown slot, and only the element
                        ' at that slot's index is used each time.
                        txtExternal3Text0.Text = g_External.GetTextDefaults(3)(0)
                        ToolTip.SetToolTip(txtExternal3Text0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal3Text1.Text = SelectionNames(1)
                        lblExternal3Text1.Visible = True
                        txtExternal3Text1.Visible = True
                        txtExternal3Text1.Text = g_External.GetTextDefaults(3)(1)
                        ToolTip.SetToolTip(txtExternal3Text1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal3Text2.Text = SelectionNames(2)
                        lblExternal3Text2.Visible = True
                        txtExternal3Text2.Visible = True
                        txtExternal3Text2.Text = g_External.GetTextDefaults(3)(2)
                        ToolTip.SetToolTip(txtExternal3Text2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal3Text3.Text = SelectionNames(3)
                        lblExternal3Text3.Visible = True
                        txtExternal3Text3.Visible = True
                        txtExternal3Text3.Text = g_External.GetTextDefaults(3)(3)
                        ToolTip.SetToolTip(txtExternal3Text3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal3Text4.Text = SelectionNames(4)
                        lblExternal3Text4.Visible = True
                        txtExternal3Text4.Visible = True
                        txtExternal3Text4.Text = g_External.GetTextDefaults(3)(4)
                        ToolTip.SetToolTip(txtExternal3Text4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal3Text5.Text = SelectionNames(5)
                        lblExternal3Text5.Visible = True
                        txtExternal3Text5.Visible = True
                        txtExternal3Text5.Text = g_External.GetTextDefaults(3)(5)
                        ToolTip.SetToolTip(txtExternal3Text5, SelectionTooltips(5))
                    End If
                    'External3 Boolean
                    SelectionNames = g_External.GetBooleanNames(3)
                    ' Booleans for instrument 3 use each check box's Text as the caption, so no
                    ' label controls are involved.
                    SelectionTooltips = g_External.GetBooleanTooltips(3)
                    If SelectionNames(0) <> "" Then
                        chkExternal3Boolean0.Text = SelectionNames(0)
                        chkExternal3Boolean0.Visible = True
                        ' ConvertToBoolean receives element 0 of GetBooleanDefaults(3), and its
                        ' result sets the box's starting state.
                        chkExternal3Boolean0.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(3)(0))
                        ToolTip.SetToolTip(chkExternal3Boolean0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        chkExternal3Boolean1.Text = SelectionNames(1)
                        chkExternal3Boolean1.Visible = True
                        chkExternal3Boolean1.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(3)(1))
                        ToolTip.SetToolTip(chkExternal3Boolean1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        chkExternal3Boolean2.Text = SelectionNames(2)
                        chkExternal3Boolean2.Visible = True
                        chkExternal3Boolean2.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(3)(2))
                        ToolTip.SetToolTip(chkExternal3Boolean2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        chkExternal3Boolean3.Text = SelectionNames(3)
                        chkExternal3Boolean3.Visible = True
                        chkExternal3Boolean3.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(3)(3))
                        ToolTip.SetToolTip(chkExternal3Boolean3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        chkExternal3Boolean4.Text = SelectionNames(4)
                        chkExternal3Boolean4.Visible = True
                        chkExternal3Boolean4.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(3)(4))
                        ToolTip.SetToolTip(chkExternal3Boolean4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        chkExternal3Boolean5.Text = SelectionNames(5)
                        chkExternal3Boolean5.Visible = True
                        chkExternal3Boolean5.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(3)(5))
                        ToolTip.SetToolTip(chkExternal3Boolean5, SelectionTooltips(5))
                    End If
                    'External3 SequenceSelection
                    SelectionNames = g_External.GetSequenceSelectionNames(3)
                    ' Sequence selections for instrument 3 take lists from
                    ' GetSequenceSelectionValues(3, k) and defaults from
                    ' GetSequenceSettingDefaults(3).
                    SelectionTooltips = g_External.GetSequenceSelectionTooltips(3)
                    pbExternal3.ContextMenu = SigContextMenu
                    ' Example: names {"Step", "Mode", "", "", "", ""} reveal slots 0 and 1. Each
                    ' gets its own list, from GetSequenceSelectionValues(3, 0) and (3, 1)
                    ' respectively.
                    If SelectionNames(0) <> "" Then
                        lblExternal3SequenceSelection0.Text = SelectionNames(0)
                        lblExternal3SequenceSelection0.Visible = True
                        cboExternal3SequenceSelection0.Items.Clear()
                        cboExternal3SequenceSelection0.Items.AddRange(g_External.GetSequenceSelectionValues(3, 0))
                        cboExternal3SequenceSelection0.Visible = True
                        ' The default comes from GetSequenceSettingDefaults(3), not from the
                        ' GetSettingDefaults(3) used in the first group.
                        cboExternal3SequenceSelection0.Text = g_External.GetSequenceSettingDefaults(3)(0)
                        ToolTip.SetToolTip(cboExternal3SequenceSelection0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal3SequenceSelection1.Text = SelectionNames(1)
                        lblExternal3SequenceSelection1.Visible = True
                        cboExternal3SequenceSelection1.Items.Clear()
                        cboExternal3SequenceSelection1.Items.AddRange(g_External.GetSequenceSelectionValues(3, 1))
                        cboExternal3SequenceSelection1.Visible = True
                        cboExternal3SequenceSelection1.Text = g_External.GetSequenceSettingDefaults(3)(1)
                        ToolTip.SetToolTip(cboExternal3SequenceSelection1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal3SequenceSelection2.Text = SelectionNames(2)
                        lblExternal3SequenceSelection2.Visible = True
                        cboExternal3SequenceSelection2.Items.Clear()
                        cboExternal3SequenceSelection2.Items.AddRange(g_External.GetSequenceSelectionValues(3, 2))
                        cboExternal3SequenceSelection2.Visible = True
                        cboExternal3SequenceSelection2.Text = g_External.GetSequenceSettingDefaults(3)(2)
                        ToolTip.SetToolTip(cboExternal3SequenceSelection2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal3SequenceSelection3.Text = SelectionNames(3)
                        lblExternal3SequenceSelection3.Visible = True
                        cboExternal3SequenceSelection3.Items.Clear()
                        cboExternal3SequenceSelection3.Items.AddRange(g_External.GetSequenceSelectionValues(3, 3))
                        cboExternal3SequenceSelection3.Visible = True
                        cboExternal3SequenceSelection3.Text = g_External.GetSequenceSettingDefaults(3)(3)
                        ToolTip.SetToolTip(cboExternal3SequenceSelection3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal3SequenceSelection4.Text = SelectionNames(4)
                        lblExternal3SequenceSelection4.Visible = True
                        cboExternal3SequenceSelection4.Items.Clear()
                        cboExternal3SequenceSelection4.Items.AddRange(g_External.GetSequenceSelectionValues(3, 4))
                        cboExternal3SequenceSelection4.Visible = True
                        cboExternal3SequenceSelection4.Text = g_External.GetSequenceSettingDefaults(3)(4)
                        ToolTip.SetToolTip(cboExternal3SequenceSelection4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal3SequenceSelection5.Text = SelectionNames(5)
                        lblExternal3SequenceSelection5.Visible = True
                        cboExternal3SequenceSelection5.Items.Clear()
                        cboExternal3SequenceSelection5.Items.AddRange(g_External.GetSequenceSelectionValues(3, 5))
                        cboExternal3SequenceSelection5.Visible = True
                        cboExternal3SequenceSelection5.Text = g_External.GetSequenceSettingDefaults(3)(5)
                        ToolTip.SetToolTip(cboExternal3SequenceSelection5, SelectionTooltips(5))
                    End If
                    'External3 SequenceText
                    SelectionNames = g_External.GetSequenceTextNames(3)
                    ' Sequence text for instrument 3 uses the GetSequenceText getters with
                    ' instrument number 3.
                    SelectionTooltips = g_External.GetSequenceTextTooltips(3)
                    If SelectionNames(0) <> "" Then
                        lblExternal3SequenceText0.Text = SelectionNames(0)
                        lblExternal3SequenceText0.Visible = True
                        txtExternal3SequenceText0.Visible = True
                        ' The box is shown before its text is written, and both happen before the
                        ' tooltip. The order among the three does not change the result.
                        txtExternal3SequenceText0.Text = g_External.GetSequenceTextDefaults(3)(0)
                        ToolTip.SetToolTip(txtExternal3SequenceText0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal3SequenceText1.Text = SelectionNames(1)
                        lblExternal3SequenceText1.Visible = True
                        txtExternal3SequenceText1.Visible = True
                        txtExternal3SequenceText1.Text = g_External.GetSequenceTextDefaults(3)(1)
                        ToolTip.SetToolTip(txtExternal3SequenceText1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal3SequenceText2.Text = SelectionNames(2)
                        lblExternal3SequenceText2.Visible = True
                        txtExternal3SequenceText2.Visible = True
                        txtExternal3SequenceText2.Text = g_External.GetSequenceTextDefaults(3)(2)
                        ToolTip.SetToolTip(txtExternal3SequenceText2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal3SequenceText3.Text = SelectionNames(3)
                        lblExternal3SequenceText3.Visible = True
                        txtExternal3SequenceText3.Visible = True
                        txtExternal3SequenceText3.Text = g_External.GetSequenceTextDefaults(3)(3)
                        ToolTip.SetToolTip(txtExternal3SequenceText3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal3SequenceText4.Text = SelectionNames(4)
                        lblExternal3SequenceText4.Visible = True
                        txtExternal3SequenceText4.Visible = True
                        txtExternal3SequenceText4.Text = g_External.GetSequenceTextDefaults(3)(4)
                        ToolTip.SetToolTip(txtExternal3SequenceText4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal3SequenceText5.Text = SelectionNames(5)
                        lblExternal3SequenceText5.Visible = True
                        txtExternal3SequenceText5.Visible = True
                        txtExternal3SequenceText5.Text = g_External.GetSequenceTextDefaults(3)(5)
                        ToolTip.SetToolTip(txtExternal3SequenceText5, SelectionTooltips(5))
                    End If
                    'External3 SequenceBoolean
                    SelectionNames = g_External.GetSequenceBooleanNames(3)
                    ' Sequence booleans for instrument 3 read names, tooltips and defaults from
                    ' the GetSequenceBoolean getters with instrument number 3.
                    SelectionTooltips = g_External.GetSequenceBooleanTooltips(3)
                    If SelectionNames(0) <> "" Then
                        chkExternal3SequenceBoolean0.Text = SelectionNames(0)
                        chkExternal3SequenceBoolean0.Visible = True
                        ' If the array from GetSequenceBooleanDefaults(3) is empty while name 0 is
                        ' set, this index throws. The Catch then stops setup before instrument 4.
                        chkExternal3SequenceBoolean0.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(3)(0))
                        ToolTip.SetToolTip(chkExternal3SequenceBoolean0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        chkExternal3SequenceBoolean1.Text = SelectionNames(1)
                        chkExternal3SequenceBoolean1.Visible = True
                        chkExternal3SequenceBoolean1.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(3)(1))
                        ToolTip.SetToolTip(chkExternal3SequenceBoolean1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        chkExternal3SequenceBoolean2.Text = SelectionNames(2)
                        chkExternal3SequenceBoolean2.Visible = True
                        chkExternal3SequenceBoolean2.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(3)(2))
                        ToolTip.SetToolTip(chkExternal3SequenceBoolean2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        chkExternal3SequenceBoolean3.Text = SelectionNames(3)
                        chkExternal3SequenceBoolean3.Visible = True
                        chkExternal3SequenceBoolean3.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(3)(3))
                        ToolTip.SetToolTip(chkExternal3SequenceBoolean3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        chkExternal3SequenceBoolean4.Text = SelectionNames(4)
                        chkExternal3SequenceBoolean4.Visible = True
                        chkExternal3SequenceBoolean4.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(3)(4))
                        ToolTip.SetToolTip(chkExternal3SequenceBoolean4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        chkExternal3SequenceBoolean5.Text = SelectionNames(5)
                        chkExternal3SequenceBoolean5.Visible = True
                        chkExternal3SequenceBoolean5.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(3)(5))
                        ToolTip.SetToolTip(chkExternal3SequenceBoolean5, SelectionTooltips(5))
                    End If
                    'External3 ComponentSelection
                    SelectionNames = g_External.GetComponentSelectionNames(3)
                    ' Component selections for instrument 3 take lists from
                    ' GetComponentSelectionValues(3, k).
                    SelectionTooltips = g_External.GetComponentSelectionTooltips(3)
                    pbExternal3.ContextMenu = SigContextMenu
                    ' Each component slot's label and combo box are revealed as a pair, so a
                    ' caption never appears without its list.
                    If SelectionNames(0) <> "" Then
                        lblExternal3CompSelection0.Text = SelectionNames(0)
                        lblExternal3CompSelection0.Visible = True
                        cboExternal3CompSelection0.Items.Clear()
                        ' Items from GetComponentSelectionValues(3, 0) are added in the order
                        ' returned, and that is the order the drop-down shows.
                        cboExternal3CompSelection0.Items.AddRange(g_External.GetComponentSelectionValues(3, 0))
                        cboExternal3CompSelection0.Visible = True
                        ' Element 0 of GetComponentSettingDefaults(3) sets the starting text of
                        ' the box.
                        cboExternal3CompSelection0.Text = g_External.GetComponentSettingDefaults(3)(0)
                        ToolTip.SetToolTip(cboExternal3CompSelection0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal3CompSelection1.Text = SelectionNames(1)
                        lblExternal3CompSelection1.Visible = True
                        cboExternal3CompSelection1.Items.Clear()
                        cboExternal3CompSelection1.Items.AddRange(g_External.GetComponentSelectionValues(3, 1))
                        cboExternal3CompSelection1.Visible = True
                        cboExternal3CompSelection1.Text = g_External.GetComponentSettingDefaults(3)(1)
                        ToolTip.SetToolTip(cboExternal3CompSelection1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal3CompSelection2.Text = SelectionNames(2)
                        lblExternal3CompSelection2.Visible = True
                        cboExternal3CompSelection2.Items.Clear()
                        cboExternal3CompSelection2.Items.AddRange(g_External.GetComponentSelectionValues(3, 2))
                        cboExternal3CompSelection2.Visible = True
                        cboExternal3CompSelection2.Text = g_External.GetComponentSettingDefaults(3)(2)
                        ToolTip.SetToolTip(cboExternal3CompSelection2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal3CompSelection3.Text = SelectionNames(3)
                        lblExternal3CompSelection3.Visible = True
                        cboExternal3CompSelection3.Items.Clear()
                        cboExternal3CompSelection3.Items.AddRange(g_External.GetComponentSelectionValues(3, 3))
                        cboExternal3CompSelection3.Visible = True
                        cboExternal3CompSelection3.Text = g_External.GetComponentSettingDefaults(3)(3)
                        ToolTip.SetToolTip(cboExternal3CompSelection3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal3CompSelection4.Text = SelectionNames(4)
                        lblExternal3CompSelection4.Visible = True
                        cboExternal3CompSelection4.Items.Clear()
                        cboExternal3CompSelection4.Items.AddRange(g_External.GetComponentSelectionValues(3, 4))
                        cboExternal3CompSelection4.Visible = True
                        cboExternal3CompSelection4.Text = g_External.GetComponentSettingDefaults(3)(4)
                        ToolTip.SetToolTip(cboExternal3CompSelection4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal3CompSelection5.Text = SelectionNames(5)
                        lblExternal3CompSelection5.Visible = True
                        cboExternal3CompSelection5.Items.Clear()
                        cboExternal3CompSelection5.Items.AddRange(g_External.GetComponentSelectionValues(3, 5))
                        cboExternal3CompSelection5.Visible = True
                        cboExternal3CompSelection5.Text = g_External.GetComponentSettingDefaults(3)(5)
                        ToolTip.SetToolTip(cboExternal3CompSelection5, SelectionTooltips(5))
                    End If
                    'External3 ComponentText
                    SelectionNames = g_External.GetComponentTextNames(3)
                    ' Component text for instrument 3 takes defaults from
                    ' GetComponentTextDefaults(3).
                    SelectionTooltips = g_External.GetComponentTextTooltips(3)
                    ' Example: component text names {"Ref", "", "", "", "", ""} reveal only
                    ' lblExternal3CompText0 and txtExternal3CompText0.
                    If SelectionNames(0) <> "" Then
                        lblExternal3CompText0.Text = SelectionNames(0)
                        lblExternal3CompText0.Visible = True
                        txtExternal3CompText0.Visible = True
                        ' Only element 0 of this call's result is used; later slots call the
                        ' getter again.
                        txtExternal3CompText0.Text = g_External.GetComponentTextDefaults(3)(0)
                        ToolTip.SetToolTip(txtExternal3CompText0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal3CompText1.Text = SelectionNames(1)
                        lblExternal3CompText1.Visible = True
                        txtExternal3CompText1.Visible = True
                        txtExternal3CompText1.Text = g_External.GetComponentTextDefaults(3)(1)
                        ToolTip.SetToolTip(txtExternal3CompText1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal3CompText2.Text = SelectionNames(2)
                        lblExternal3CompText2.Visible = True
                        txtExternal3CompText2.Visible = True
                        txtExternal3CompText2.Text = g_External.GetComponentTextDefaults(3)(2)
                        ToolTip.SetToolTip(txtExternal3CompText2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal3CompText3.Text = SelectionNames(3)
                        lblExternal3CompText3.Visible = True
                        txtExternal3CompText3.Visible = True
                        txtExternal3CompText3.Text = g_External.GetComponentTextDefaults(3)(3)
                        ToolTip.SetToolTip(txtExternal3CompText3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal3CompText4.Text = SelectionNames(4)
                        lblExternal3CompText4.Visible = True
                        txtExternal3CompText4.Visible = True
                        txtExternal3CompText4.Text = g_External.GetComponentTextDefaults(3)(4)
                        ToolTip.SetToolTip(txtExternal3CompText4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal3CompText5.Text = SelectionNames(5)
                        lblExternal3CompText5.Visible = True
                        txtExternal3CompText5.Visible = True
                        txtExternal3CompText5.Text = g_External.GetComponentTextDefaults(3)(5)
                        ToolTip.SetToolTip(txtExternal3CompText5, SelectionTooltips(5))
                    End If
                    'External3 ComponentBoolean
                    SelectionNames = g_External.GetComponentBooleanNames(3)
                    ' Component booleans for instrument 3 give each named slot its caption,
                    ' visibility and Checked state from GetComponentBooleanDefaults(3).
                    SelectionTooltips = g_External.GetComponentBooleanTooltips(3)
                    If SelectionNames(0) <> "" Then
                        chkExternal3CompBoolean0.Text = SelectionNames(0)
                        chkExternal3CompBoolean0.Visible = True
                        chkExternal3CompBoolean0.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(3)(0))
                        ToolTip.SetToolTip(chkExternal3CompBoolean0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        chkExternal3CompBoolean1.Text = SelectionNames(1)
                        chkExternal3CompBoolean1.Visible = True
                        chkExternal3CompBoolean1.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(3)(1))
                        ToolTip.SetToolTip(chkExternal3CompBoolean1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        chkExternal3CompBoolean2.Text = SelectionNames(2)
                        chkExternal3CompBoolean2.Visible = True
                        chkExternal3CompBoolean2.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(3)(2))
                        ToolTip.SetToolTip(chkExternal3CompBoolean2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        chkExternal3CompBoolean3.Text = SelectionNames(3)
                        chkExternal3CompBoolean3.Visible = True
                        chkExternal3CompBoolean3.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(3)(3))
                        ToolTip.SetToolTip(chkExternal3CompBoolean3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        chkExternal3CompBoolean4.Text = SelectionNames(4)
                        chkExternal3CompBoolean4.Visible = True
                        chkExternal3CompBoolean4.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(3)(4))
                        ToolTip.SetToolTip(chkExternal3CompBoolean4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        chkExternal3CompBoolean5.Text = SelectionNames(5)
                        chkExternal3CompBoolean5.Visible = True
                        chkExternal3CompBoolean5.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(3)(5))
                        ToolTip.SetToolTip(chkExternal3CompBoolean5, SelectionTooltips(5))
                    End If
                    'External3 PinSelection
                    SelectionNames = g_External.GetPinSelectionNames(3)
                    ' Pin selections for instrument 3 use the pin getters with instrument number
                    ' 3.
                    SelectionTooltips = g_External.GetPinSelectionTooltips(3)
                    pbExternal3.ContextMenu = SigContextMenu
                    ' A pin slot is used whenever its own name is non-empty, regardless of the
                    ' other five pin slots.
                    If SelectionNames(0) <> "" Then
                        lblExternal3PinSelection0.Text = SelectionNames(0)
                        lblExternal3PinSelection0.Visible = True
                        cboExternal3PinSelection0.Items.Clear()
                        ' GetPinSelectionValues(3, 0) supplies the list for the first pin combo
                        ' box of instrument 3.
                        cboExternal3PinSelection0.Items.AddRange(g_External.GetPinSelectionValues(3, 0))
                        cboExternal3PinSelection0.Visible = True
                        ' Element 0 of GetPinSettingDefaults(3) becomes the starting text.
                        cboExternal3PinSelection0.Text = g_External.GetPinSettingDefaults(3)(0)
                        ToolTip.SetToolTip(cboExternal3PinSelection0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal3PinSelection1.Text = SelectionNames(1)
                        lblExternal3PinSelection1.Visible = True
                        cboExternal3PinSelection1.Items.Clear()
                        cboExternal3PinSelection1.Items.AddRange(g_External.GetPinSelectionValues(3, 1))
                        cboExternal3PinSelection1.Visible = True
                        cboExternal3PinSelection1.Text = g_External.GetPinSettingDefaults(3)(1)
                        ToolTip.SetToolTip(cboExternal3PinSelection1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal3PinSelection2.Text = SelectionNames(2)
                        lblExternal3PinSelection2.Visible = True
                        cboExternal3PinSelection2.Items.Clear()
                        cboExternal3PinSelection2.Items.AddRange(g_External.GetPinSelectionValues(3, 2))
                        cboExternal3PinSelection2.Visible = True
                        cboExternal3PinSelection2.Text = g_External.GetPinSettingDefaults(3)(2)
                        ToolTip.SetToolTip(cboExternal3PinSelection2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal3PinSelection3.Text = SelectionNames(3)
                        lblExternal3PinSelection3.Visible = True
                        cboExternal3PinSelection3.Items.Clear()
                        cboExternal3PinSelection3.Items.AddRange(g_External.GetPinSelectionValues(3, 3))
                        cboExternal3PinSelection3.Visible = True
                        cboExternal3PinSelection3.Text = g_External.GetPinSettingDefaults(3)(3)
                        ToolTip.SetToolTip(cboExternal3PinSelection3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal3PinSelection4.Text = SelectionNames(4)
                        lblExternal3PinSelection4.Visible = True
                        cboExternal3PinSelection4.Items.Clear()
                        cboExternal3PinSelection4.Items.AddRange(g_External.GetPinSelectionValues(3, 4))
                        cboExternal3PinSelection4.Visible = True
                        cboExternal3PinSelection4.Text = g_External.GetPinSettingDefaults(3)(4)
                        ToolTip.SetToolTip(cboExternal3PinSelection4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal3PinSelection5.Text = SelectionNames(5)
                        lblExternal3PinSelection5.Visible = True
                        cboExternal3PinSelection5.Items.Clear()
                        cboExternal3PinSelection5.Items.AddRange(g_External.GetPinSelectionValues(3, 5))
                        cboExternal3PinSelection5.Visible = True
                        cboExternal3PinSelection5.Text = g_External.GetPinSettingDefaults(3)(5)
                        ToolTip.SetToolTip(cboExternal3PinSelection5, SelectionTooltips(5))
                    End If
                    'External3 PinText
                    SelectionNames = g_External.GetPinTextNames(3)
                    ' Pin text for instrument 3 takes names, tooltips and defaults from the
                    ' GetPinText getters.
                    SelectionTooltips = g_External.GetPinTextTooltips(3)
                    If SelectionNames(0) <> "" Then
                        lblExternal3PinText0.Text = SelectionNames(0)
                        lblExternal3PinText0.Visible = True
                        txtExternal3PinText0.Visible = True
                        ' The default comes from element 0 of GetPinTextDefaults(3).
                        txtExternal3PinText0.Text = g_External.GetPinTextDefaults(3)(0)
                        ToolTip.SetToolTip(txtExternal3PinText0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal3PinText1.Text = SelectionNames(1)
                        lblExternal3PinText1.Visible = True
                        txtExternal3PinText1.Visible = True
                        txtExternal3PinText1.Text = g_External.GetPinTextDefaults(3)(1)
                        ToolTip.SetToolTip(txtExternal3PinText1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal3PinText2.Text = SelectionNames(2)
                        lblExternal3PinText2.Visible = True
                        txtExternal3PinText2.Visible = True
                        txtExternal3PinText2.Text = g_External.GetPinTextDefaults(3)(2)
                        ToolTip.SetToolTip(txtExternal3PinText2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal3PinText3.Text = SelectionNames(3)
                        lblExternal3PinText3.Visible = True
                        txtExternal3PinText3.Visible = True
                        txtExternal3PinText3.Text = g_External.GetPinTextDefaults(3)(3)
                        ToolTip.SetToolTip(txtExternal3PinText3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal3PinText4.Text = SelectionNames(4)
                        lblExternal3PinText4.Visible = True
                        txtExternal3PinText4.Visible = True
                        txtExternal3PinText4.Text = g_External.GetPinTextDefaults(3)(4)
                        ToolTip.SetToolTip(txtExternal3PinText4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal3PinText5.Text = SelectionNames(5)
                        lblExternal3PinText5.Visible = True
                        txtExternal3PinText5.Visible = True
                        txtExternal3PinText5.Text = g_External.GetPinTextDefaults(3)(5)
                        ToolTip.SetToolTip(txtExternal3PinText5, SelectionTooltips(5))
                    End If
                    'External3 PinBoolean
                    SelectionNames = g_External.GetPinBooleanNames(3)
                    ' Pin booleans are the last name-driven group of instrument 3.
                    SelectionTooltips = g_External.GetPinBooleanTooltips(3)
                    If SelectionNames(0) <> "" Then
                        chkExternal3PinBoolean0.Text = SelectionNames(0)
                        chkExternal3PinBoolean0.Visible = True
                        ' Element 0 of GetPinBooleanDefaults(3), after ConvertToBoolean, sets the
                        ' box's starting state.
                        chkExternal3PinBoolean0.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(3)(0))
                        ToolTip.SetToolTip(chkExternal3PinBoolean0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        chkExternal3PinBoolean1.Text = SelectionNames(1)
                        chkExternal3PinBoolean1.Visible = True
                        chkExternal3PinBoolean1.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(3)(1))
                        ToolTip.SetToolTip(chkExternal3PinBoolean1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        chkExternal3PinBoolean2.Text = SelectionNames(2)
                        chkExternal3PinBoolean2.Visible = True
                        chkExternal3PinBoolean2.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(3)(2))
                        ToolTip.SetToolTip(chkExternal3PinBoolean2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        chkExternal3PinBoolean3.Text = SelectionNames(3)
                        chkExternal3PinBoolean3.Visible = True
                        chkExternal3PinBoolean3.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(3)(3))
                        ToolTip.SetToolTip(chkExternal3PinBoolean3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        chkExternal3PinBoolean4.Text = SelectionNames(4)
                        chkExternal3PinBoolean4.Visible = True
                        chkExternal3PinBoolean4.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(3)(4))
                        ToolTip.SetToolTip(chkExternal3PinBoolean4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        chkExternal3PinBoolean5.Text = SelectionNames(5)
                        chkExternal3PinBoolean5.Visible = True
                        chkExternal3PinBoolean5.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(3)(5))
                        ToolTip.SetToolTip(chkExternal3PinBoolean5, SelectionTooltips(5))
                    End If
                    ' Readings for instrument 3 reveal the current and held reading boxes with
                    ' their get, real-time and hold controls.
                    If g_External.SupportsReadings(3) Then
                        btnExternal3GetReading.Visible = True
                        chkExternal3ReadingRT.Visible = True
                        btnExternal3HoldReading.Visible = True
                        txtExternal3.Visible = True
                        txtExternal3Hold.Visible = True
                    End If
                    ' Waveform support reveals the wave controls and panelExternal3.
                    If g_External.SupportsWaveforms(3) Then
                        btnExternal3GetWave.Visible = True
                        chkExternal3WaveRT.Visible = True
                        btnExternal3HoldWave.Visible = True
                        panelExternal3.Visible = True
                    End If
                    ' Waveform readings reveal the same four controls, so this branch changes the
                    ' tab only when SupportsWaveforms(3) was False.
                    If g_External.SupportsWaveformReadings(3) Then
                        btnExternal3GetWave.Visible = True
                        chkExternal3WaveRT.Visible = True
                        btnExternal3HoldWave.Visible = True
                        panelExternal3.Visible = True
                    End If
                    ' Images reveal their own get, real-time and hold controls and the same
                    ' panelExternal3 used by waveforms.
                    If g_External.SupportsImages(3) Then
                        btnExternal3GetImage.Visible = True
                        chkExternal3ImageRT.Visible = True
                        btnExternal3HoldImage.Visible = True
                        panelExternal3.Visible = True
                    End If
                    ' Tab 3 is sized with its own panel, boxes and labels after all its visibility
                    ' changes.
                    AdjustExternalSize(panelExternal3, txtExternal3, txtExternal3Hold, lblExternal3Reading, lblExternal3HoldReading)
                End If
                ' Tab 4's test is the narrowest: a non-empty name and either the SDK or the
                ' Prototype feature. Example: any non-empty name with only the NIScope feature
                ' passes for tab 3 but fails here. Index 3 is read, so g_ExternalSystemNames needs
                ' at least four elements; otherwise the Catch fires after tabs 1 to 3 are
                ' finished.
                If Not g_ExternalSystemNames(3) = "" AndAlso _
                (getWorkstationSDKFeature() Or _
                getPrototypeFeature()) Then
                    ' tabExternal4's Enabled is taken from GetInit(4), the same rule as the other
                    ' tabs.
                    tabExternal4.Enabled = g_External.GetInit(4)
                    'External4 Selections
                    SelectionNames = g_External.GetSelectionNames(4)
                    ' Instrument 4 repeats the twelve groups, with every getter called with 4 and
                    ' every control named External4.
                    SelectionTooltips = g_External.GetSelectionTooltips(4)
                    ' pbExternal4 receives the shared SigContextMenu before its slots are filled.
                    pbExternal4.ContextMenu = SigContextMenu
                    ' Example: names {"Mode", "", "", "", "", ""} reveal only
                    ' lblExternal4Selection0 and cboExternal4Selection0, filled from
                    ' GetSelectionValues(4, 0).
                    If SelectionNames(0) <> "" Then
                        lblExternal4Selection0.Text = SelectionNames(0)
                        lblExternal4Selection0.Visible = True
                        cboExternal4Selection0.Items.Clear()
                        ' The list is cleared first, so the box holds only instrument 4's values
                        ' for slot 0.
                        cboExternal4Selection0.Items.AddRange(g_External.GetSelectionValues(4, 0))
                        cboExternal4Selection0.Visible = True
                        ' Element 0 of GetSettingDefaults(4) is written after the list is in
                        ' place.
                        cboExternal4Selection0.Text = g_External.GetSettingDefaults(4)(0)
                        ToolTip.SetToolTip(cboExternal4Selection0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal4Selection1.Text = SelectionNames(1)
                        lblExternal4Selection1.Visible = True
                        cboExternal4Selection1.Items.Clear()
                        cboExternal4Selection1.Items.AddRange(g_External.GetSelectionValues(4, 1))
                        cboExternal4Selection1.Visible = True
                        cboExternal4Selection1.Text = g_External.GetSettingDefaults(4)(1)
                        ToolTip.SetToolTip(cboExternal4Selection1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal4Selection2.Text = SelectionNames(2)
                        lblExternal4Selection2.Visible = True
                        cboExternal4Selection2.Items.Clear()
                        cboExternal4Selection2.Items.AddRange(g_External.GetSelectionValues(4, 2))
                        cboExternal4Selection2.Visible = True
                        cboExternal4Selection2.Text = g_External.GetSettingDefaults(4)(2)
                        ToolTip.SetToolTip(cboExternal4Selection2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal4Selection3.Text = SelectionNames(3)
                        lblExternal4Selection3.Visible = True
                        cboExternal4Selection3.Items.Clear()
                        cboExternal4Selection3.Items.AddRange(g_External.GetSelectionValues(4, 3))
                        cboExternal4Selection3.Visible = True
                        cboExternal4Selection3.Text = g_External.GetSettingDefaults(4)(3)
                        ToolTip.SetToolTip(cboExternal4Selection3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal4Selection4.Text = SelectionNames(4)
                        lblExternal4Selection4.Visible = True
                        cboExternal4Selection4.Items.Clear()
                        cboExternal4Selection4.Items.AddRange(g_External.GetSelectionValues(4, 4))
                        cboExternal4Selection4.Visible = True
                        cboExternal4Selection4.Text = g_External.GetSettingDefaults(4)(4)
                        ToolTip.SetToolTip(cboExternal4Selection4, SelectionTooltips(4))
                    End If
                    ' Slot 5 ends instrument 4's settings group; no seventh setting is ever read.
                    If SelectionNames(5) <> "" Then
                        lblExternal4Selection5.Text = SelectionNames(5)
                        lblExternal4Selection5.Visible = True
                        cboExternal4Selection5.Items.Clear()
                        cboExternal4Selection5.Items.AddRange(g_External.GetSelectionValues(4, 5))
                        cboExternal4Selection5.Visible = True
                        cboExternal4Selection5.Text = g_External.GetSettingDefaults(4)(5)
                        ToolTip.SetToolTip(cboExternal4Selection5, SelectionTooltips(5))
                    End If
                    'External4 Text
                    SelectionNames = g_External.GetTextNames(4)
                    ' Text fields for instrument 4 replace both arrays before slot 0 is tested.
                    SelectionTooltips = g_External.GetTextTooltips(4)
                    ' Only the name decides whether this label and text box pair appears.
                    If SelectionNames(0) <> "" Then
                        lblExternal4Text0.Text = SelectionNames(0)
                        lblExternal4Text0.Visible = True
                        txtExternal4Text0.Visible = True
                        ' The box receives element 0 of GetTextDefaults(4) unchanged.
                        txtExternal4Text0.Text = g_External.GetTextDefaults(4)(0)
                        ToolTip.SetToolTip(txtExternal4Text0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal4Text1.Text = SelectionNames(1)
                        lblExternal4Text1.Visible = True
                        txtExternal4Text1.Visible = True
                        txtExternal4Text1.Text = g_External.GetTextDefaults(4)(1)
                        ToolTip.SetToolTip(txtExternal4Text1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal4Text2.Text = SelectionNames(2)
                        lblExternal4Text2.Visible = True
                        txtExternal4Text2.Visible = True
                        txtExternal4Text2.Text = g_External.GetTextDefaults(4)(2)
                        ToolTip.SetToolTip(txtExternal4Text2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal4Text3.Text = SelectionNames(3)
                        lblExternal4Text3.Visible = True
                        txtExternal4Text3.Visible = True
                        txtExternal4Text3.Text = g_External.GetTextDefaults(4)(3)
                        ToolTip.SetToolTip(txtExternal4Text3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal4Text4.Text = SelectionNames(4)
                        lblExternal4Text4.Visible = True
                        txtExternal4Text4.Visible = True
                        txtExternal4Text4.Text = g_External.GetTextDefaults(4)(4)
                        ToolTip.SetToolTip(txtExternal4Text4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal4Text5.Text = SelectionNames(5)
                        lblExternal4Text5.Visible = True
                        txtExternal4Text5.Visible = True
                        txtExternal4Text5.Text = g_External.GetTextDefaults(4)(5)
                        ToolTip.SetToolTip(txtExternal4Text5, SelectionTooltips(5))
                    End If
                    'External4 Boolean
                    SelectionNames = g_External.GetBooleanNames(4)
                    ' Booleans for instrument 4 carry their captions in the check boxes' Text.
                    SelectionTooltips = g_External.GetBooleanTooltips(4)
                    ' A Nothing boolean name compares equal to "", so that check box is left as it
                    ' was.
                    If SelectionNames(0) <> "" Then
                        chkExternal4Boolean0.Text = SelectionNames(0)
                        chkExternal4Boolean0.Visible = True
                        ' Element 0 of GetBooleanDefaults(4) goes through ConvertToBoolean before
                        ' it sets Checked.
                        chkExternal4Boolean0.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(4)(0))
                        ToolTip.SetToolTip(chkExternal4Boolean0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        chkExternal4Boolean1.Text = SelectionNames(1)
                        chkExternal4Boolean1.Visible = True
                        chkExternal4Boolean1.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(4)(1))
                        ToolTip.SetToolTip(chkExternal4Boolean1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        chkExternal4Boolean2.Text = SelectionNames(2)
                        chkExternal4Boolean2.Visible = True
                        chkExternal4Boolean2.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(4)(2))
                        ToolTip.SetToolTip(chkExternal4Boolean2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        chkExternal4Boolean3.Text = SelectionNames(3)
                        chkExternal4Boolean3.Visible = True
                        chkExternal4Boolean3.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(4)(3))
                        ToolTip.SetToolTip(chkExternal4Boolean3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        chkExternal4Boolean4.Text = SelectionNames(4)
                        chkExternal4Boolean4.Visible = True
                        chkExternal4Boolean4.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(4)(4))
                        ToolTip.SetToolTip(chkExternal4Boolean4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        chkExternal4Boolean5.Text = SelectionNames(5)
                        chkExternal4Boolean5.Visible = True
                        chkExternal4Boolean5.Checked = ConvertToBoolean(g_External.GetBooleanDefaults(4)(5))
                        ToolTip.SetToolTip(chkExternal4Boolean5, SelectionTooltips(5))
                    End If
                    'External4 SequenceSelection
                    SelectionNames = g_External.GetSequenceSelectionNames(4)
                    ' Sequence selections for instrument 4 use GetSequenceSelectionValues(4, k)
                    ' and GetSequenceSettingDefaults(4).
                    SelectionTooltips = g_External.GetSequenceSelectionTooltips(4)
                    pbExternal4.ContextMenu = SigContextMenu
                    ' Example: a name only in slot 3 shows lblExternal4SequenceSelection3 and its
                    ' combo box, and leaves slots 0 to 2 as they were.
                    If SelectionNames(0) <> "" Then
                        lblExternal4SequenceSelection0.Text = SelectionNames(0)
                        lblExternal4SequenceSelection0.Visible = True
                        cboExternal4SequenceSelection0.Items.Clear()
                        cboExternal4SequenceSelection0.Items.AddRange(g_External.GetSequenceSelectionValues(4, 0))
                        cboExternal4SequenceSelection0.Visible = True
                        ' The default follows AddRange, so it can match one of the values just
                        ' added.
                        cboExternal4SequenceSelection0.Text = g_External.GetSequenceSettingDefaults(4)(0)
                        ToolTip.SetToolTip(cboExternal4SequenceSelection0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal4SequenceSelection1.Text = SelectionNames(1)
                        lblExternal4SequenceSelection1.Visible = True
                        cboExternal4SequenceSelection1.Items.Clear()
                        cboExternal4SequenceSelection1.Items.AddRange(g_External.GetSequenceSelectionValues(4, 1))
                        cboExternal4SequenceSelection1.Visible = True
                        cboExternal4SequenceSelection1.Text = g_External.GetSequenceSettingDefaults(4)(1)
                        ToolTip.SetToolTip(cboExternal4SequenceSelection1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal4SequenceSelection2.Text = SelectionNames(2)
                        lblExternal4SequenceSelection2.Visible = True
                        cboExternal4SequenceSelection2.Items.Clear()
                        cboExternal4SequenceSelection2.Items.AddRange(g_External.GetSequenceSelectionValues(4, 2))
                        cboExternal4SequenceSelection2.Visible = True
                        cboExternal4SequenceSelection2.Text = g_External.GetSequenceSettingDefaults(4)(2)
                        ToolTip.SetToolTip(cboExternal4SequenceSelection2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal4SequenceSelection3.Text = SelectionNames(3)
                        lblExternal4SequenceSelection3.Visible = True
                        cboExternal4SequenceSelection3.Items.Clear()
                        cboExternal4SequenceSelection3.Items.AddRange(g_External.GetSequenceSelectionValues(4, 3))
                        cboExternal4SequenceSelection3.Visible = True
                        cboExternal4SequenceSelection3.Text = g_External.GetSequenceSettingDefaults(4)(3)
                        ToolTip.SetToolTip(cboExternal4SequenceSelection3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal4SequenceSelection4.Text = SelectionNames(4)
                        lblExternal4SequenceSelection4.Visible = True
                        cboExternal4SequenceSelection4.Items.Clear()
                        cboExternal4SequenceSelection4.Items.AddRange(g_External.GetSequenceSelectionValues(4, 4))
                        cboExternal4SequenceSelection4.Visible = True
                        cboExternal4SequenceSelection4.Text = g_External.GetSequenceSettingDefaults(4)(4)
                        ToolTip.SetToolTip(cboExternal4SequenceSelection4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal4SequenceSelection5.Text = SelectionNames(5)
                        lblExternal4SequenceSelection5.Visible = True
                        cboExternal4SequenceSelection5.Items.Clear()
                        cboExternal4SequenceSelection5.Items.AddRange(g_External.GetSequenceSelectionValues(4, 5))
                        cboExternal4SequenceSelection5.Visible = True
                        cboExternal4SequenceSelection5.Text = g_External.GetSequenceSettingDefaults(4)(5)
                        ToolTip.SetToolTip(cboExternal4SequenceSelection5, SelectionTooltips(5))
                    End If
                    'External4 SequenceText
                    SelectionNames = g_External.GetSequenceTextNames(4)
                    ' Sequence text for instrument 4 uses the GetSequenceText getters with
                    ' instrument number 4.
                    SelectionTooltips = g_External.GetSequenceTextTooltips(4)
                    ' The slot appears only for a non-empty name; its default is read only after
                    ' that test passes.
                    If SelectionNames(0) <> "" Then
                        lblExternal4SequenceText0.Text = SelectionNames(0)
                        lblExternal4SequenceText0.Visible = True
                        txtExternal4SequenceText0.Visible = True
                        ' Element 0 of GetSequenceTextDefaults(4) fills the box.
                        txtExternal4SequenceText0.Text = g_External.GetSequenceTextDefaults(4)(0)
                        ToolTip.SetToolTip(txtExternal4SequenceText0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal4SequenceText1.Text = SelectionNames(1)
                        lblExternal4SequenceText1.Visible = True
                        txtExternal4SequenceText1.Visible = True
                        txtExternal4SequenceText1.Text = g_External.GetSequenceTextDefaults(4)(1)
                        ToolTip.SetToolTip(txtExternal4SequenceText1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal4SequenceText2.Text = SelectionNames(2)
                        lblExternal4SequenceText2.Visible = True
                        txtExternal4SequenceText2.Visible = True
                        txtExternal4SequenceText2.Text = g_External.GetSequenceTextDefaults(4)(2)
                        ToolTip.SetToolTip(txtExternal4SequenceText2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal4SequenceText3.Text = SelectionNames(3)
                        lblExternal4SequenceText3.Visible = True
                        txtExternal4SequenceText3.Visible = True
                        txtExternal4SequenceText3.Text = g_External.GetSequenceTextDefaults(4)(3)
                        ToolTip.SetToolTip(txtExternal4SequenceText3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal4SequenceText4.Text = SelectionNames(4)
                        lblExternal4SequenceText4.Visible = True
                        txtExternal4SequenceText4.Visible = True
                        txtExternal4SequenceText4.Text = g_External.GetSequenceTextDefaults(4)(4)
                        ToolTip.SetToolTip(txtExternal4SequenceText4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal4SequenceText5.Text = SelectionNames(5)
                        lblExternal4SequenceText5.Visible = True
                        txtExternal4SequenceText5.Visible = True
                        txtExternal4SequenceText5.Text = g_External.GetSequenceTextDefaults(4)(5)
                        ToolTip.SetToolTip(txtExternal4SequenceText5, SelectionTooltips(5))
                    End If
                    'External4 SequenceBoolean
                    SelectionNames = g_External.GetSequenceBooleanNames(4)
                    ' Sequence booleans for instrument 4 read the GetSequenceBoolean getters with
                    ' instrument number 4.
                    SelectionTooltips = g_External.GetSequenceBooleanTooltips(4)
                    ' Each of the six sequence check boxes is handled separately; a missing name
                    ' affects only its own box.
                    If SelectionNames(0) <> "" Then
                        chkExternal4SequenceBoolean0.Text = SelectionNames(0)
                        chkExternal4SequenceBoolean0.Visible = True
                        ' The default goes through ConvertToBoolean; a CheckedChanged handler, if
                        ' attached, runs when this changes the state.
                        chkExternal4SequenceBoolean0.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(4)(0))
                        ToolTip.SetToolTip(chkExternal4SequenceBoolean0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        chkExternal4SequenceBoolean1.Text = SelectionNames(1)
                        chkExternal4SequenceBoolean1.Visible = True
                        chkExternal4SequenceBoolean1.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(4)(1))
                        ToolTip.SetToolTip(chkExternal4SequenceBoolean1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        chkExternal4SequenceBoolean2.Text = SelectionNames(2)
                        chkExternal4SequenceBoolean2.Visible = True
                        chkExternal4SequenceBoolean2.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(4)(2))
                        ToolTip.SetToolTip(chkExternal4SequenceBoolean2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        chkExternal4SequenceBoolean3.Text = SelectionNames(3)
                        chkExternal4SequenceBoolean3.Visible = True
                        chkExternal4SequenceBoolean3.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(4)(3))
                        ToolTip.SetToolTip(chkExternal4SequenceBoolean3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        chkExternal4SequenceBoolean4.Text = SelectionNames(4)
                        chkExternal4SequenceBoolean4.Visible = True
                        chkExternal4SequenceBoolean4.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(4)(4))
                        ToolTip.SetToolTip(chkExternal4SequenceBoolean4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        chkExternal4SequenceBoolean5.Text = SelectionNames(5)
                        chkExternal4SequenceBoolean5.Visible = True
                        chkExternal4SequenceBoolean5.Checked = ConvertToBoolean(g_External.GetSequenceBooleanDefaults(4)(5))
                        ToolTip.SetToolTip(chkExternal4SequenceBoolean5, SelectionTooltips(5))
                    End If
                    'External4 ComponentSelection
                    SelectionNames = g_External.GetComponentSelectionNames(4)
                    ' Component selections for instrument 4 take lists from
                    ' GetComponentSelectionValues(4, k).
                    SelectionTooltips = g_External.GetComponentSelectionTooltips(4)
                    pbExternal4.ContextMenu = SigContextMenu
                    ' Example: names {"Part", "Pkg", "", "", "", ""} reveal two component slots,
                    ' each with its own list and default element.
                    If SelectionNames(0) <> "" Then
                        lblExternal4CompSelection0.Text = SelectionNames(0)
                        lblExternal4CompSelection0.Visible = True
                        cboExternal4CompSelection0.Items.Clear()
                        ' The component list is rebuilt from scratch on every run because of the
                        ' Clear just before.
                        cboExternal4CompSelection0.Items.AddRange(g_External.GetComponentSelectionValues(4, 0))
                        cboExternal4CompSelection0.Visible = True
                        ' Element 0 of GetComponentSettingDefaults(4) sets the starting text.
                        cboExternal4CompSelection0.Text = g_External.GetComponentSettingDefaults(4)(0)
                        ToolTip.SetToolTip(cboExternal4CompSelection0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal4CompSelection1.Text = SelectionNames(1)
                        lblExternal4CompSelection1.Visible = True
                        cboExternal4CompSelection1.Items.Clear()
                        cboExternal4CompSelection1.Items.AddRange(g_External.GetComponentSelectionValues(4, 1))
                        cboExternal4CompSelection1.Visible = True
                        cboExternal4CompSelection1.Text = g_External.GetComponentSettingDefaults(4)(1)
                        ToolTip.SetToolTip(cboExternal4CompSelection1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal4CompSelection2.Text = SelectionNames(2)
                        lblExternal4CompSelection2.Visible = True
                        cboExternal4CompSelection2.Items.Clear()
                        cboExternal4CompSelection2.Items.AddRange(g_External.GetComponentSelectionValues(4, 2))
                        cboExternal4CompSelection2.Visible = True
                        cboExternal4CompSelection2.Text = g_External.GetComponentSettingDefaults(4)(2)
                        ToolTip.SetToolTip(cboExternal4CompSelection2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal4CompSelection3.Text = SelectionNames(3)
                        lblExternal4CompSelection3.Visible = True
                        cboExternal4CompSelection3.Items.Clear()
                        cboExternal4CompSelection3.Items.AddRange(g_External.GetComponentSelectionValues(4, 3))
                        cboExternal4CompSelection3.Visible = True
                        cboExternal4CompSelection3.Text = g_External.GetComponentSettingDefaults(4)(3)
                        ToolTip.SetToolTip(cboExternal4CompSelection3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal4CompSelection4.Text = SelectionNames(4)
                        lblExternal4CompSelection4.Visible = True
                        cboExternal4CompSelection4.Items.Clear()
                        cboExternal4CompSelection4.Items.AddRange(g_External.GetComponentSelectionValues(4, 4))
                        cboExternal4CompSelection4.Visible = True
                        cboExternal4CompSelection4.Text = g_External.GetComponentSettingDefaults(4)(4)
                        ToolTip.SetToolTip(cboExternal4CompSelection4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal4CompSelection5.Text = SelectionNames(5)
                        lblExternal4CompSelection5.Visible = True
                        cboExternal4CompSelection5.Items.Clear()
                        cboExternal4CompSelection5.Items.AddRange(g_External.GetComponentSelectionValues(4, 5))
                        cboExternal4CompSelection5.Visible = True
                        cboExternal4CompSelection5.Text = g_External.GetComponentSettingDefaults(4)(5)
                        ToolTip.SetToolTip(cboExternal4CompSelection5, SelectionTooltips(5))
                    End If
                    'External4 ComponentText
                    SelectionNames = g_External.GetComponentTextNames(4)
                    ' Component text for instrument 4 takes defaults from
                    ' GetComponentTextDefaults(4).
                    SelectionTooltips = g_External.GetComponentTextTooltips(4)
                    ' A name of spaces still counts as non-empty and reveals the slot.
                    If SelectionNames(0) <> "" Then
                        lblExternal4CompText0.Text = SelectionNames(0)
                        lblExternal4CompText0.Visible = True
                        txtExternal4CompText0.Visible = True
                        ' Only element 0 of this result is used here.
                        txtExternal4CompText0.Text = g_External.GetComponentTextDefaults(4)(0)
                        ToolTip.SetToolTip(txtExternal4CompText0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal4CompText1.Text = SelectionNames(1)
                        lblExternal4CompText1.Visible = True
                        txtExternal4CompText1.Visible = True
                        txtExternal4CompText1.Text = g_External.GetComponentTextDefaults(4)(1)
                        ToolTip.SetToolTip(txtExternal4CompText1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal4CompText2.Text = SelectionNames(2)
                        lblExternal4CompText2.Visible = True
                        txtExternal4CompText2.Visible = True
                        txtExternal4CompText2.Text = g_External.GetComponentTextDefaults(4)(2)
                        ToolTip.SetToolTip(txtExternal4CompText2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal4CompText3.Text = SelectionNames(3)
                        lblExternal4CompText3.Visible = True
                        txtExternal4CompText3.Visible = True
                        txtExternal4CompText3.Text = g_External.GetComponentTextDefaults(4)(3)
                        ToolTip.SetToolTip(txtExternal4CompText3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal4CompText4.Text = SelectionNames(4)
                        lblExternal4CompText4.Visible = True
                        txtExternal4CompText4.Visible = True
                        txtExternal4CompText4.Text = g_External.GetComponentTextDefaults(4)(4)
                        ToolTip.SetToolTip(txtExternal4CompText4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal4CompText5.Text = SelectionNames(5)
                        lblExternal4CompText5.Visible = True
                        txtExternal4CompText5.Visible = True
                        txtExternal4CompText5.Text = g_External.GetComponentTextDefaults(4)(5)
                        ToolTip.SetToolTip(txtExternal4CompText5, SelectionTooltips(5))
                    End If
                    'External4 ComponentBoolean
                    SelectionNames = g_External.GetComponentBooleanNames(4)
                    ' Component booleans for instrument 4 read the GetComponentBoolean getters
                    ' with instrument number 4.
                    SelectionTooltips = g_External.GetComponentBooleanTooltips(4)
                    ' Each named slot is captioned and shown before its Checked state is set.
                    If SelectionNames(0) <> "" Then
                        chkExternal4CompBoolean0.Text = SelectionNames(0)
                        chkExternal4CompBoolean0.Visible = True
                        ' Element 0 of GetComponentBooleanDefaults(4) goes through
                        ' ConvertToBoolean.
                        chkExternal4CompBoolean0.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(4)(0))
                        ToolTip.SetToolTip(chkExternal4CompBoolean0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        chkExternal4CompBoolean1.Text = SelectionNames(1)
                        chkExternal4CompBoolean1.Visible = True
                        chkExternal4CompBoolean1.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(4)(1))
                        ToolTip.SetToolTip(chkExternal4CompBoolean1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        chkExternal4CompBoolean2.Text = SelectionNames(2)
                        chkExternal4CompBoolean2.Visible = True
                        chkExternal4CompBoolean2.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(4)(2))
                        ToolTip.SetToolTip(chkExternal4CompBoolean2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        chkExternal4CompBoolean3.Text = SelectionNames(3)
                        chkExternal4CompBoolean3.Visible = True
                        chkExternal4CompBoolean3.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(4)(3))
                        ToolTip.SetToolTip(chkExternal4CompBoolean3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        chkExternal4CompBoolean4.Text = SelectionNames(4)
                        chkExternal4CompBoolean4.Visible = True
                        chkExternal4CompBoolean4.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(4)(4))
                        ToolTip.SetToolTip(chkExternal4CompBoolean4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        chkExternal4CompBoolean5.Text = SelectionNames(5)
                        chkExternal4CompBoolean5.Visible = True
                        chkExternal4CompBoolean5.Checked = ConvertToBoolean(g_External.GetComponentBooleanDefaults(4)(5))
                        ToolTip.SetToolTip(chkExternal4CompBoolean5, SelectionTooltips(5))
                    End If
                    'External4 PinSelection
                    SelectionNames = g_External.GetPinSelectionNames(4)
                    ' Pin selections for instrument 4 use the pin getters with instrument number
                    ' 4.
                    SelectionTooltips = g_External.GetPinSelectionTooltips(4)
                    pbExternal4.ContextMenu = SigContextMenu
                    ' A pin slot depends only on its own name, not on the other pin slots.
                    If SelectionNames(0) <> "" Then
                        lblExternal4PinSelection0.Text = SelectionNames(0)
                        lblExternal4PinSelection0.Visible = True
                        cboExternal4PinSelection0.Items.Clear()
                        ' GetPinSelectionValues(4, 0) supplies this box's items in the order
                        ' returned.
                        cboExternal4PinSelection0.Items.AddRange(g_External.GetPinSelectionValues(4, 0))
                        cboExternal4PinSelection0.Visible = True
                        ' Element 0 of GetPinSettingDefaults(4) becomes the starting text.
                        cboExternal4PinSelection0.Text = g_External.GetPinSettingDefaults(4)(0)
                        ToolTip.SetToolTip(cboExternal4PinSelection0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal4PinSelection1.Text = SelectionNames(1)
                        lblExternal4PinSelection1.Visible = True
                        cboExternal4PinSelection1.Items.Clear()
                        cboExternal4PinSelection1.Items.AddRange(g_External.GetPinSelectionValues(4, 1))
                        cboExternal4PinSelection1.Visible = True
                        cboExternal4PinSelection1.Text = g_External.GetPinSettingDefaults(4)(1)
                        ToolTip.SetToolTip(cboExternal4PinSelection1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal4PinSelection2.Text = SelectionNames(2)
                        lblExternal4PinSelection2.Visible = True
                        cboExternal4PinSelection2.Items.Clear()
                        cboExternal4PinSelection2.Items.AddRange(g_External.GetPinSelectionValues(4, 2))
                        cboExternal4PinSelection2.Visible = True
                        cboExternal4PinSelection2.Text = g_External.GetPinSettingDefaults(4)(2)
                        ToolTip.SetToolTip(cboExternal4PinSelection2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal4PinSelection3.Text = SelectionNames(3)
                        lblExternal4PinSelection3.Visible = True
                        cboExternal4PinSelection3.Items.Clear()
                        cboExternal4PinSelection3.Items.AddRange(g_External.GetPinSelectionValues(4, 3))
                        cboExternal4PinSelection3.Visible = True
                        cboExternal4PinSelection3.Text = g_External.GetPinSettingDefaults(4)(3)
                        ToolTip.SetToolTip(cboExternal4PinSelection3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal4PinSelection4.Text = SelectionNames(4)
                        lblExternal4PinSelection4.Visible = True
                        cboExternal4PinSelection4.Items.Clear()
                        cboExternal4PinSelection4.Items.AddRange(g_External.GetPinSelectionValues(4, 4))
                        cboExternal4PinSelection4.Visible = True
                        cboExternal4PinSelection4.Text = g_External.GetPinSettingDefaults(4)(4)
                        ToolTip.SetToolTip(cboExternal4PinSelection4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal4PinSelection5.Text = SelectionNames(5)
                        lblExternal4PinSelection5.Visible = True
                        cboExternal4PinSelection5.Items.Clear()
                        cboExternal4PinSelection5.Items.AddRange(g_External.GetPinSelectionValues(4, 5))
                        cboExternal4PinSelection5.Visible = True
                        cboExternal4PinSelection5.Text = g_External.GetPinSettingDefaults(4)(5)
                        ToolTip.SetToolTip(cboExternal4PinSelection5, SelectionTooltips(5))
                    End If
                    'External4 PinText
                    SelectionNames = g_External.GetPinTextNames(4)
                    ' Pin text for instrument 4 takes names, tooltips and defaults from the
                    ' GetPinText getters.
                    SelectionTooltips = g_External.GetPinTextTooltips(4)
                    ' Example: pin text names {"", "", "", "", "", "Net"} reveal only slot 5.
                    If SelectionNames(0) <> "" Then
                        lblExternal4PinText0.Text = SelectionNames(0)
                        lblExternal4PinText0.Visible = True
                        txtExternal4PinText0.Visible = True
                        ' The default comes from element 0 of GetPinTextDefaults(4).
                        txtExternal4PinText0.Text = g_External.GetPinTextDefaults(4)(0)
                        ToolTip.SetToolTip(txtExternal4PinText0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        lblExternal4PinText1.Text = SelectionNames(1)
                        lblExternal4PinText1.Visible = True
                        txtExternal4PinText1.Visible = True
                        txtExternal4PinText1.Text = g_External.GetPinTextDefaults(4)(1)
                        ToolTip.SetToolTip(txtExternal4PinText1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        lblExternal4PinText2.Text = SelectionNames(2)
                        lblExternal4PinText2.Visible = True
                        txtExternal4PinText2.Visible = True
                        txtExternal4PinText2.Text = g_External.GetPinTextDefaults(4)(2)
                        ToolTip.SetToolTip(txtExternal4PinText2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        lblExternal4PinText3.Text = SelectionNames(3)
                        lblExternal4PinText3.Visible = True
                        txtExternal4PinText3.Visible = True
                        txtExternal4PinText3.Text = g_External.GetPinTextDefaults(4)(3)
                        ToolTip.SetToolTip(txtExternal4PinText3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        lblExternal4PinText4.Text = SelectionNames(4)
                        lblExternal4PinText4.Visible = True
                        txtExternal4PinText4.Visible = True
                        txtExternal4PinText4.Text = g_External.GetPinTextDefaults(4)(4)
                        ToolTip.SetToolTip(txtExternal4PinText4, SelectionTooltips(4))
                    End If
                    If SelectionNames(5) <> "" Then
                        lblExternal4PinText5.Text = SelectionNames(5)
                        lblExternal4PinText5.Visible = True
                        txtExternal4PinText5.Visible = True
                        txtExternal4PinText5.Text = g_External.GetPinTextDefaults(4)(5)
                        ToolTip.SetToolTip(txtExternal4PinText5, SelectionTooltips(5))
                    End If
                    'External4 PinBoolean
                    SelectionNames = g_External.GetPinBooleanNames(4)
                    ' Pin booleans are the last name-driven group of the whole routine.
                    SelectionTooltips = g_External.GetPinBooleanTooltips(4)
                    ' As everywhere above, a Nothing or empty name leaves the box untouched.
                    If SelectionNames(0) <> "" Then
                        chkExternal4PinBoolean0.Text = SelectionNames(0)
                        chkExternal4PinBoolean0.Visible = True
                        ' Element 0 of GetPinBooleanDefaults(4) sets the state after conversion.
                        chkExternal4PinBoolean0.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(4)(0))
                        ToolTip.SetToolTip(chkExternal4PinBoolean0, SelectionTooltips(0))
                    End If
                    If SelectionNames(1) <> "" Then
                        chkExternal4PinBoolean1.Text = SelectionNames(1)
                        chkExternal4PinBoolean1.Visible = True
                        chkExternal4PinBoolean1.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(4)(1))
                        ToolTip.SetToolTip(chkExternal4PinBoolean1, SelectionTooltips(1))
                    End If
                    If SelectionNames(2) <> "" Then
                        chkExternal4PinBoolean2.Text = SelectionNames(2)
                        chkExternal4PinBoolean2.Visible = True
                        chkExternal4PinBoolean2.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(4)(2))
                        ToolTip.SetToolTip(chkExternal4PinBoolean2, SelectionTooltips(2))
                    End If
                    If SelectionNames(3) <> "" Then
                        chkExternal4PinBoolean3.Text = SelectionNames(3)
                        chkExternal4PinBoolean3.Visible = True
                        chkExternal4PinBoolean3.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(4)(3))
                        ToolTip.SetToolTip(chkExternal4PinBoolean3, SelectionTooltips(3))
                    End If
                    If SelectionNames(4) <> "" Then
                        chkExternal4PinBoolean4.Text = SelectionNames(4)
                        chkExternal4PinBoolean4.Visible = True
                        chkExternal4PinBoolean4.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(4)(4))
                        ToolTip.SetToolTip(chkExternal4PinBoolean4, SelectionTooltips(4))
                    End If
                    ' This is the last named slot of instrument 4 before its capability flags.
                    If SelectionNames(5) <> "" Then
                        chkExternal4PinBoolean5.Text = SelectionNames(5)
                        chkExternal4PinBoolean5.Visible = True
                        chkExternal4PinBoolean5.Checked = ConvertToBoolean(g_External.GetPinBooleanDefaults(4)(5))
                        ToolTip.SetToolTip(chkExternal4PinBoolean5, SelectionTooltips(5))
                    End If
                    ' Readings for instrument 4 reveal the current and held reading boxes and
                    ' their buttons; panelExternal4 is not touched by this flag.
                    If g_External.SupportsReadings(4) Then
                        btnExternal4GetReading.Visible = True
                        chkExternal4ReadingRT.Visible = True
                        btnExternal4HoldReading.Visible = True
                        txtExternal4.Visible = True
                        txtExternal4Hold.Visible = True
                    End If
                    ' Waveform support reveals the wave controls and panelExternal4.
                    If g_External.SupportsWaveforms(4) Then
                        btnExternal4GetWave.Visible = True
                        chkExternal4WaveRT.Visible = True
                        btnExternal4HoldWave.Visible = True
                        panelExternal4.Visible = True
                    End If
                    ' Waveform readings reveal the same four controls as waveforms.
                    If g_External.SupportsWaveformReadings(4) Then
                        btnExternal4GetWave.Visible = True
                        chkExternal4WaveRT.Visible = True
                        btnExternal4HoldWave.Visible = True
                        panelExternal4.Visible = True
                    End If
                    ' Images also reveal panelExternal4 along with their own get, real-time and
                    ' hold controls.
                    If g_External.SupportsImages(4) Then
                        btnExternal4GetImage.Visible = True
                        chkExternal4ImageRT.Visible = True
                        btnExternal4HoldImage.Visible = True
                        panelExternal4.Visible = True
                    End If
                    ' Tab 4 is sized last, with its own panel, boxes and labels, after all four
                    ' capability checks.
                    AdjustExternalSize(panelExternal4, txtExternal4, txtExternal4Hold, lblExternal4Reading, lblExternal4HoldReading)
                End If
            End If
        Catch ex As Exception
            ' The exception goes to DisplayException and is not rethrown. The caller continues as
            ' if InitExternal had returned normally, with the tabs in whatever partly built state
            ' the failure left.
            DisplayException(ex)
        End Try
    End Sub
End Class
