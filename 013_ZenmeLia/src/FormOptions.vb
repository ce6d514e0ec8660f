Partial Public Class FormOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Private to FormOptions yet visible to every member of the class. As a String field it holds
    ''' Nothing until it is first assigned, so calling an instance member such as .Length, .Trim or
    ''' .Equals on it before then throws NullReferenceException. VB's own Len and Trim functions
    ''' treat Nothing as zero length instead.
    ''' </summary>
    Private m_CurrentUOM As String

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend lets any code in this assembly read this control, or replace it, through the form
    ''' instance. WithEvents lets a method bind to its events with a Handles clause. VB backs a
    ''' WithEvents field with a property, so assigning another instance moves those handlers to the
    ''' new control, and assigning Nothing detaches them. The same holds for every Friend WithEvents
    ''' field below. TabControl.SelectedIndex is -1 while the control has no pages.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    ''' <summary>
    ''' When a Button's DialogResult property is set and the form was opened with ShowDialog, a
    ''' click closes the form and ShowDialog returns that value. No Click handler is needed for
    ''' that.
    ''' </summary>
    Friend WithEvents btnOK As System.Windows.Forms.Button
    ''' <summary>
    ''' A button that is assigned as the form's CancelButton is also clicked by the Esc key. Any
    ''' closing logic attached to it therefore runs for Esc as well as for a mouse click.
    ''' </summary>
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    ''' <summary>
    ''' A TabPage cannot be hidden by setting Visible or calling Hide, because its tab header stays.
    ''' Hiding one means removing it from its TabControl's TabPages collection and inserting it
    ''' again at the wanted index later. A page with Enabled set to False can still be selected;
    ''' only its child controls are greyed.
    ''' </summary>
    Friend WithEvents tabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tabHardware As System.Windows.Forms.TabPage
    ''' <summary>
    ''' tabColor, tabScan, tabTree, tabSignature, tabProber, tabImage, tabComponent and tabRange are
    ''' separate TabPage instances. A control belongs to at most one parent at a time, so adding a
    ''' control to a second page removes it from the first.
    ''' </summary>
    Friend WithEvents tabColor As System.Windows.Forms.TabPage
    Friend WithEvents tabScan As System.Windows.Forms.TabPage
    Friend WithEvents tabTree As System.Windows.Forms.TabPage
    Friend WithEvents tabSignature As System.Windows.Forms.TabPage
    Friend WithEvents tabProber As System.Windows.Forms.TabPage
    Friend WithEvents tabImage As System.Windows.Forms.TabPage
    Friend WithEvents tabComponent As System.Windows.Forms.TabPage
    Friend WithEvents tabRange As System.Windows.Forms.TabPage
    ''' <summary>
    ''' A Label never takes focus. If its Text contains an ampersand mnemonic and UseMnemonic is on,
    ''' pressing Alt with that letter moves focus to the next control in TabIndex order. Renumbering
    ''' TabIndex can therefore send a label's shortcut to the wrong input.
    ''' </summary>
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    ''' <summary>
    ''' Setting a GroupBox's Enabled to False greys every control inside it. Each child's Enabled
    ''' then reads False even though the child's own setting is kept and comes back when the group
    ''' is enabled again.
    ''' </summary>
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    ''' <summary>
    ''' The colour buttons declared here and btnHardwareColor further down are ordinary Buttons.
    ''' Their BackColor is just a property, so showing a chosen colour on a button means assigning
    ''' it explicitly.
    ''' </summary>
    Friend WithEvents btnStoredColor As System.Windows.Forms.Button
    Friend WithEvents btnBackgroundColor As System.Windows.Forms.Button
    Friend WithEvents btnGraticuleColor As System.Windows.Forms.Button
    ''' <summary>
    ''' A TextBox accepts any characters up to MaxLength, which defaults to 32767. Text holding a
    ''' colour therefore has to be validated by whatever converts it, for example with
    ''' ColorTranslator.FromHtml, which throws on an unrecognised name.
    ''' </summary>
    Friend WithEvents txtGraticuleColor As System.Windows.Forms.TextBox
    Friend WithEvents btnCurrentColor As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents tabSequence As System.Windows.Forms.TabPage
    Friend WithEvents tabPin As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    ''' <summary>
    ''' Combo boxes on this form use three prefixes: cmb here, cbo for most, and cb for the external
    ''' range settings. A search for every ComboBox must cover all three.
    ''' </summary>
    Friend WithEvents cmbSlot As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Assigning SelectedIndex or SelectedItem in code raises SelectedIndexChanged just as a user
    ''' pick does, so handlers run while values are being loaded. SelectedIndex must lie between -1
    ''' and Items.Count - 1. For example, with 3 items, setting 3 throws
    ''' ArgumentOutOfRangeException, and -1 clears the selection.
    ''' </summary>
    Friend WithEvents cmbComparePriority As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cmbAutoStoreLevel As System.Windows.Forms.ComboBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    ''' <summary>
    ''' Setting Checked in code raises CheckedChanged and CheckStateChanged, so handlers fire while
    ''' saved values are loaded into the form. Checked reads True for both Checked and Indeterminate
    ''' when a box is three-state.
    ''' </summary>
    Friend WithEvents chkAutoStorePassed As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoStoreASCII As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' chkShowInstructions, chkScanInstructions, chkTreeInstructions and chkNewInstructions are
    ''' four independent boxes. Changing one never changes another.
    ''' </summary>
    Friend WithEvents chkShowInstructions As System.Windows.Forms.CheckBox
    Friend WithEvents chkZHomeBetweenComponent As System.Windows.Forms.CheckBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    ''' <summary>
    ''' chkRangesThenPin and chkPause are plain two-state inputs. Their value is whatever Checked
    ''' holds when it is read, with no default beyond the control's own.
    ''' </summary>
    Friend WithEvents chkRangesThenPin As System.Windows.Forms.CheckBox
    Friend WithEvents chkPause As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents gbHardwareProber As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' One ColorDialog instance serves every colour button. Its Color property keeps the last value
    ''' across ShowDialog calls, so it should be preset before each call and read only when
    ''' ShowDialog returns DialogResult.OK.
    ''' </summary>
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    ''' <summary>
    ''' txtMaxShort and txtMinShort hold numbers only as text. VB's CDbl and Double.Parse use the
    ''' current culture: on a culture that uses a comma as the decimal sign, "1.5" is read as 15,
    ''' not 1.5, and a non-numeric entry throws. Double.TryParse with an explicit culture avoids
    ''' both problems. Nothing in the control itself keeps the minimum below the maximum.
    ''' </summary>
    Friend WithEvents txtMaxShort As System.Windows.Forms.TextBox
    Friend WithEvents txtMinShort As System.Windows.Forms.TextBox
    ''' <summary>
    ''' cmbChannel is a different control from cboChannels, declared further down. Code meant for
    ''' one does not affect the other.
    ''' </summary>
    Friend WithEvents cmbChannel As System.Windows.Forms.ComboBox
    Friend WithEvents chkAutoRange As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' This field has the same name as its type. Inside FormOptions the bare name
    ''' FolderBrowserDialog binds to the field, so creating another dialog needs the full
    ''' System.Windows.Forms.FolderBrowserDialog. Its SelectedPath is meaningful only after
    ''' ShowDialog returns DialogResult.OK.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    ''' <summary>
    ''' btnSave sits alongside btnOK and btnCancel as a third button. Whether a click on it closes
    ''' the form depends only on its DialogResult property and handlers, not on its name.
    ''' </summary>
    Friend WithEvents btnSave As System.Windows.Forms.Button
    ''' <summary>
    ''' txtFailedText and txtPassedText are free-text boxes. An empty box yields a zero-length
    ''' string from Text, never Nothing.
    ''' </summary>
    Friend WithEvents txtFailedText As System.Windows.Forms.TextBox
    Friend WithEvents txtPassedText As System.Windows.Forms.TextBox
    Friend WithEvents txtCurrentSigColor As System.Windows.Forms.TextBox
    Friend WithEvents txtSigBackgroundColor As System.Windows.Forms.TextBox
    Friend WithEvents txtStoredSigColor As System.Windows.Forms.TextBox
    ''' <summary>
    ''' cboProber, cboSerialPort and cboFrameGrabber are ComboBoxes. With DropDownStyle set to
    ''' DropDown, the user can type text that is not in Items, leaving SelectedIndex at -1 while
    ''' Text holds the typed value. Reading SelectedItem then returns Nothing.
    ''' </summary>
    Friend WithEvents cboProber As System.Windows.Forms.ComboBox
    Friend WithEvents cboSerialPort As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' The update checkboxes form a grid of twelve independent boxes: chkUpdateTreeTab,
    ''' chkUpdateImageTab and chkUpdateSigTab here, then chkTreeUpdate, chkImageUpdate and
    ''' chkSigUpdate each followed by three tab names. In each chkXUpdate row, the three tab names
    ''' leave out X itself.
    ''' </summary>
    Friend WithEvents chkUpdateTreeTab As System.Windows.Forms.CheckBox
    Friend WithEvents chkUpdateImageTab As System.Windows.Forms.CheckBox
    Friend WithEvents chkUpdateSigTab As System.Windows.Forms.CheckBox
    Friend WithEvents chkTreeUpdateProberTab As System.Windows.Forms.CheckBox
    Friend WithEvents chkTreeUpdateSigTab As System.Windows.Forms.CheckBox
    Friend WithEvents chkTreeUpdateImageTab As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents chkImageUpdateProberTab As System.Windows.Forms.CheckBox
    Friend WithEvents chkImageUpdateSigTab As System.Windows.Forms.CheckBox
    Friend WithEvents chkImageUpdateTreeTab As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' cboDelimiter and cboStringDelimiter are separate lists. A value chosen in one places no
    ''' limit on the other, so the two can hold the same character.
    ''' </summary>
    Friend WithEvents cboDelimiter As System.Windows.Forms.ComboBox
    Friend WithEvents cboStringDelimiter As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' cboNumberOfPins here and cboNetNumberOfPins further down are distinct controls. A count
    ''' typed into one is not seen by the other.
    ''' </summary>
    Friend WithEvents cboNumberOfPins As System.Windows.Forms.ComboBox
    Friend WithEvents cboPackage As System.Windows.Forms.ComboBox
    Friend WithEvents txtBoardPath As System.Windows.Forms.TextBox
    Friend WithEvents btnBoardPathBrowse As System.Windows.Forms.Button
    ''' <summary>
    ''' chkAutoAlign is separate from gbAutoAlign, declared further down. Unchecking the box does
    ''' not disable that group unless a handler sets the group's Enabled.
    ''' </summary>
    Friend WithEvents chkAutoAlign As System.Windows.Forms.CheckBox
    Friend WithEvents chkSyncPinRange As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Each of tabExternal1 to tabExternal4 has the same set of fields: a Panel, a device-number
    ''' combo, a port combo, a connection combo, an address box, a Connect button and a settings
    ''' label. That makes 4 × 7 = 28 fields.
    ''' </summary>
    Friend WithEvents tabExternal1 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblExternal1Settings As System.Windows.Forms.Label
    Friend WithEvents lblDeviceNumberE1 As System.Windows.Forms.Label
    Friend WithEvents btnExternal1Connect As System.Windows.Forms.Button
    Friend WithEvents cboExternal1DeviceNumber As System.Windows.Forms.ComboBox
    Friend WithEvents tabExternal2 As System.Windows.Forms.TabPage
    Friend WithEvents tabExternal3 As System.Windows.Forms.TabPage
    Friend WithEvents tabExternal4 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Six sequence enable boxes exist: External4, External3, External2, External1 and Tracker
    ''' here, plus chkSequenceTHPEnable further down. Each is independent.
    ''' </summary>
    Friend WithEvents chkSequenceExternal4Enable As System.Windows.Forms.CheckBox
    Friend WithEvents chkSequenceExternal3Enable As System.Windows.Forms.CheckBox
    Friend WithEvents chkSequenceExternal2Enable As System.Windows.Forms.CheckBox
    Friend WithEvents chkSequenceExternal1Enable As System.Windows.Forms.CheckBox
    Friend WithEvents chkSequenceTrackerEnable As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' TabPages prefixed tp are distinct from those prefixed tab. For example, tabExternal1 and
    ''' tpExternal1, or tabGeneral and tpGeneral, are two different pages, and code that selects one
    ''' does not select the other.
    ''' </summary>
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents tpTracker As System.Windows.Forms.TabPage
    Friend WithEvents tpTHP As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Each of the four R groups has five combos (Tolerance, MaxSamples, Resistance, Frequency,
    ''' Voltage) and one Filter checkbox, giving 4 × 6 = 24 inputs. Fields are declared in the order
    ''' R4, R1, R2, R3. Declaration order has no effect on layout or tab order; those come from each
    ''' control's parent, Location and TabIndex.
    ''' </summary>
    Friend WithEvents cboToleranceR4 As System.Windows.Forms.ComboBox
    Friend WithEvents cboMaxSamplesR4 As System.Windows.Forms.ComboBox
    Friend WithEvents cboResistanceR4 As System.Windows.Forms.ComboBox
    Friend WithEvents cboFrequencyR4 As System.Windows.Forms.ComboBox
    Friend WithEvents cboVoltageR4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents chkFilterR4 As System.Windows.Forms.CheckBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents cboToleranceR1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboMaxSamplesR1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboResistanceR1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboFrequencyR1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboVoltageR1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents chkFilterR1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents cboToleranceR2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboMaxSamplesR2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboResistanceR2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboFrequencyR2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboVoltageR2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents chkFilterR2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents cboToleranceR3 As System.Windows.Forms.ComboBox
    Friend WithEvents cboMaxSamplesR3 As System.Windows.Forms.ComboBox
    Friend WithEvents cboResistanceR3 As System.Windows.Forms.ComboBox
    Friend WithEvents cboFrequencyR3 As System.Windows.Forms.ComboBox
    Friend WithEvents cboVoltageR3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents chkFilterR3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents tpExternal1 As System.Windows.Forms.TabPage
    Friend WithEvents tpExternal2 As System.Windows.Forms.TabPage
    Friend WithEvents tpExternal3 As System.Windows.Forms.TabPage
    Friend WithEvents tpExternal4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox23 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox24 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The THP drive checkboxes form sixteen independent boxes: four ranges, each with Z15VDrive,
    ''' Z25VDrive, Z124VDrive and Z224VDrive. These names are used as they stand. No pair of them is
    ''' made exclusive by this declaration.
    ''' </summary>
    Friend WithEvents chkTHPRange1Z15VDrive As System.Windows.Forms.CheckBox
    Friend WithEvents chkTHPRange1Z224VDrive As System.Windows.Forms.CheckBox
    Friend WithEvents chkTHPRange1Z124VDrive As System.Windows.Forms.CheckBox
    Friend WithEvents chkTHPRange1Z25VDrive As System.Windows.Forms.CheckBox
    Friend WithEvents chkTHPRange3Z224VDrive As System.Windows.Forms.CheckBox
    Friend WithEvents chkTHPRange3Z124VDrive As System.Windows.Forms.CheckBox
    Friend WithEvents chkTHPRange3Z25VDrive As System.Windows.Forms.CheckBox
    Friend WithEvents chkTHPRange3Z15VDrive As System.Windows.Forms.CheckBox
    Friend WithEvents chkTHPRange4Z224VDrive As System.Windows.Forms.CheckBox
    Friend WithEvents chkTHPRange4Z124VDrive As System.Windows.Forms.CheckBox
    Friend WithEvents chkTHPRange4Z25VDrive As System.Windows.Forms.CheckBox
    Friend WithEvents txtE4Text0 As System.Windows.Forms.TextBox
    Friend WithEvents lblE4Setting0 As System.Windows.Forms.Label
    ''' <summary>
    ''' TabControl4 carries the tpComponent pages and TabControl5 the tpPin pages. Each is a
    ''' separate control, and a page can belong to only one of them.
    ''' </summary>
    Friend WithEvents TabControl4 As System.Windows.Forms.TabControl
    Friend WithEvents tpComponentExternal1 As System.Windows.Forms.TabPage
    Friend WithEvents tpComponentExternal2 As System.Windows.Forms.TabPage
    Friend WithEvents tpComponentExternal3 As System.Windows.Forms.TabPage
    Friend WithEvents tpComponentExternal4 As System.Windows.Forms.TabPage
    Friend WithEvents tpComponentGeneral As System.Windows.Forms.TabPage
    Friend WithEvents TabControl5 As System.Windows.Forms.TabControl
    Friend WithEvents tpPinGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tpPinExternal1 As System.Windows.Forms.TabPage
    Friend WithEvents tpPinExternal2 As System.Windows.Forms.TabPage
    Friend WithEvents tpPinExternal3 As System.Windows.Forms.TabPage
    Friend WithEvents tpPinExternal4 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' The component slots E1Comp to E4Comp mirror the sequence slots exactly, but they are
    ''' separate instances. A value entered on the sequence page never appears here.
    ''' </summary>
    Friend WithEvents chkE1CompBoolean5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE1CompBoolean4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE1CompBoolean3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE1CompBoolean2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE1CompBoolean1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE1CompBoolean0 As System.Windows.Forms.CheckBox
    Friend WithEvents cboE1CompSetting5 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE1CompText5 As System.Windows.Forms.Label
    Friend WithEvents cboE1CompSetting4 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE1CompText4 As System.Windows.Forms.Label
    Friend WithEvents cboE1CompSetting3 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE1CompText3 As System.Windows.Forms.Label
    Friend WithEvents cboE1CompSetting2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE1CompText2 As System.Windows.Forms.Label
    Friend WithEvents cboE1CompSetting1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE1CompText1 As System.Windows.Forms.Label
    Friend WithEvents cboE1CompSetting0 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE1CompText0 As System.Windows.Forms.Label
    Friend WithEvents txtE1CompText5 As System.Windows.Forms.TextBox
    Friend WithEvents lblE1CompSetting5 As System.Windows.Forms.Label
    Friend WithEvents txtE1CompText4 As System.Windows.Forms.TextBox
    Friend WithEvents lblE1CompSetting4 As System.Windows.Forms.Label
    Friend WithEvents txtE1CompText3 As System.Windows.Forms.TextBox
    Friend WithEvents lblE1CompSetting3 As System.Windows.Forms.Label
    Friend WithEvents txtE1CompText2 As System.Windows.Forms.TextBox
    Friend WithEvents lblE1CompSetting2 As System.Windows.Forms.Label
    Friend WithEvents txtE1CompText1 As System.Windows.Forms.TextBox
    Friend WithEvents lblE1CompSetting1 As System.Windows.Forms.Label
    Friend WithEvents txtE1CompText0 As System.Windows.Forms.TextBox
    Friend WithEvents lblE1CompSetting0 As System.Windows.Forms.Label
    Friend WithEvents chkE2CompBoolean5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE2CompBoolean4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE2CompBoolean3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE2CompBoolean2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE2CompBoolean1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE2CompBoolean0 As System.Windows.Forms.CheckBox
    Friend WithEvents cboE2CompSetting5 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE2CompText5 As System.Windows.Forms.Label
    Friend WithEvents cboE2CompSetting4 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE2CompText4 As System.Windows.Forms.Label
    Friend WithEvents cboE2CompSetting3 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE2CompText3 As System.Windows.Forms.Label
    Friend WithEvents cboE2CompSetting2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE2CompText2 As System.Windows.Forms.Label
    Friend WithEvents cboE2CompSetting1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE2CompText1 As System.Windows.Forms.Label
    Friend WithEvents cboE2CompSetting0 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE2CompText0 As System.Windows.Forms.Label
    Friend WithEvents txtE2CompText5 As System.Windows.Forms.TextBox
    Friend WithEvents lblE2CompSetting5 As System.Windows.Forms.Label
    Friend WithEvents txtE2CompText4 As System.Windows.Forms.TextBox
    Friend WithEvents lblE2CompSetting4 As System.Windows.Forms.Label
    Friend WithEvents txtE2CompText3 As System.Windows.Forms.TextBox
    Friend WithEvents lblE2CompSetting3 As System.Windows.Forms.Label
    Friend WithEvents txtE2CompText2 As System.Windows.Forms.TextBox
    Friend WithEvents lblE2CompSetting2 As System.Windows.Forms.Label
    Friend WithEvents txtE2CompText1 As System.Windows.Forms.TextBox
    Friend WithEvents lblE2CompSetting1 As System.Windows.Forms.Label
    Friend WithEvents txtE2CompText0 As System.Windows.Forms.TextBox
    Friend WithEvents lblE2CompSetting0 As System.Windows.Forms.Label
    Friend WithEvents chkE3CompBoolean5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE3CompBoolean4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE3CompBoolean3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE3CompBoolean2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE3CompBoolean1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE3CompBoolean0 As System.Windows.Forms.CheckBox
    Friend WithEvents cboE3CompSetting5 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE3CompText5 As System.Windows.Forms.Label
    Friend WithEvents cboE3CompSetting4 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE3CompText4 As System.Windows.Forms.Label
    Friend WithEvents cboE3CompSetting3 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE3CompText3 As System.Windows.Forms.Label
    Friend WithEvents cboE3CompSetting2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE3CompText2 As System.Windows.Forms.Label
    Friend WithEvents cboE3CompSetting1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE3CompText1 As System.Windows.Forms.Label
    Friend WithEvents cboE3CompSetting0 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE3CompText0 As System.Windows.Forms.Label
    Friend WithEvents txtE3CompText5 As System.Windows.Forms.TextBox
    Friend WithEvents lblE3CompSetting5 As System.Windows.Forms.Label
    Friend WithEvents txtE3CompText4 As System.Windows.Forms.TextBox
    Friend WithEvents lblE3CompSetting4 As System.Windows.Forms.Label
    Friend WithEvents txtE3CompText3 As System.Windows.Forms.TextBox
    Friend WithEvents lblE3CompSetting3 As System.Windows.Forms.Label
    Friend WithEvents txtE3CompText2 As System.Windows.Forms.TextBox

End Class 'FormOptions
