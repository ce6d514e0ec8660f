Imports HWConstants.cFile
Imports cGlobals
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Partial Public Class FormSequence
    Inherits System.Windows.Forms.Form


#Region "Member Variables: Including events"
    ''' <summary>
    ''' Like every Boolean field in Visual Basic, m_forEdit starts as False. Any branch keyed on it
    ''' takes the False path until something assigns it.
    ''' </summary>
    Private m_forEdit As Boolean
    ''' <summary>
    ''' A DataView is a live window onto a DataTable that can be sorted and filtered. Rows reached
    ''' through it are DataRowView objects. Changing its RowFilter or Sort changes which row sits at
    ''' each index, so a stored index can point at a different row afterwards.
    ''' </summary>
    Private m_dv As DataView
    ''' <summary>
    ''' A CurrencyManager keeps one current position shared by every control bound to the same list.
    ''' Its Position is -1 while the list is empty, so code that indexes with it must handle that
    ''' case.
    ''' </summary>
    Private m_cmgr As System.Windows.Forms.CurrencyManager
    ''' <summary>
    ''' m_Position is a plain Integer that starts at 0 and is separate from the CurrencyManager's
    ''' own Position. The two agree only where code copies one into the other. Because 0 is also the
    ''' index of the first row, a value of 0 alone does not mean unset.
    ''' </summary>
    Private m_Position As Integer
    'static bitmaps
    Private m_TopImgBytes() As Byte
    ''' <summary>
    ''' Byte array fields start as Nothing, not as empty arrays. Code reading m_BottomImgBytes or
    ''' m_TopImgBytes therefore has to test for Nothing before taking Length, and a zero-length
    ''' array and Nothing are two different states.
    ''' </summary>
    Private m_BottomImgBytes() As Byte
    ''' <summary>
    ''' A Bitmap holds an unmanaged GDI+ handle, so replacing m_TopBMP without calling Dispose keeps
    ''' the old image's memory until the finalizer runs. A Bitmap built from a MemoryStream also
    ''' needs that stream left open for as long as the Bitmap is used.
    ''' </summary>
    Private m_TopBMP As Bitmap
    ''' <summary>
    ''' m_BottomBMP follows the same lifetime rules as m_TopBMP. The two fields are independent, so
    ''' loading or clearing one side leaves the other side's image untouched.
    ''' </summary>
    Private m_BottomBMP As Bitmap
    ''' <summary>
    ''' The loaded flags are separate from the Bitmap and byte-array fields, and nothing in the
    ''' language keeps them in step. A True flag beside a Nothing bitmap, or the reverse, is
    ''' possible unless every assignment updates both together.
    ''' </summary>
    Private m_bTopImageLoaded As Boolean
    ''' <summary>
    ''' m_bBottomImageLoaded is the bottom-side counterpart of m_bTopImageLoaded and, like it,
    ''' starts as False.
    ''' </summary>
    Private m_bBottomImageLoaded As Boolean
#End Region

    ''' <summary>
    ''' Each Friend WithEvents field lets methods declared with a Handles clause receive that
    ''' control's events. Assigning a different control to the field detaches those handlers from
    ''' the old control and attaches them to the new one. Friend access lets any code in the same
    ''' assembly reach the control.
    ''' </summary>
    Friend WithEvents tabTester As System.Windows.Forms.TabPage
    ''' <summary>
    ''' The four external check boxes carry the digits 1 to 4, like tabExternal1 to tabExternal4
    ''' declared further down. Each digit is a separate field, so code treating them as a group must
    ''' name all four explicitly.
    ''' </summary>
    Friend WithEvents chkExternal4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkExternal3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkExternal2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkExternal1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkTracker As System.Windows.Forms.CheckBox
    Friend WithEvents chkTHP As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A TabPage shows its child controls only while it is the selected page of its TabControl.
    ''' Controls on hidden pages still exist and keep their values, so they can be read or written
    ''' at any time.
    ''' </summary>
    Friend WithEvents tabInstructions As System.Windows.Forms.TabPage
    Friend WithEvents tabTopImage As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Coordinate boxes are TextBoxes, so their values are strings, and Text is an empty string
    ''' when the box is blank. Reading a number through Integer.TryParse or Double.TryParse returns
    ''' False on blank or non-numeric input, while CInt or CDbl throw instead.
    ''' </summary>
    Friend WithEvents txtTopBackY As System.Windows.Forms.TextBox
    Friend WithEvents txtTopPixelX As System.Windows.Forms.TextBox
    Friend WithEvents txtTopPixelY As System.Windows.Forms.TextBox
    Friend WithEvents txtTopRightX As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    ''' <summary>
    ''' Setting a PictureBox's Image does not dispose the image it replaces. The PictureBox also
    ''' keeps a reference to the Bitmap it shows, so a Bitmap assigned here must stay undisposed
    ''' while it is displayed.
    ''' </summary>
    Friend WithEvents picTopBoardImage As System.Windows.Forms.PictureBox
    Friend WithEvents btnTopImageLoad As System.Windows.Forms.Button
    Friend WithEvents tabBottomImage As System.Windows.Forms.TabPage
    ''' <summary>
    ''' txtTopFrontY and txtTopLeftX complete the top-side coordinate set begun with txtTopBackY.
    ''' The bottom side declares boxes with the same suffixes, so the two sets line up name for
    ''' name.
    ''' </summary>
    Friend WithEvents txtTopFrontY As System.Windows.Forms.TextBox
    Friend WithEvents txtTopLeftX As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents btnBottomImageLoad As System.Windows.Forms.Button
    Friend WithEvents txtBottomBackY As System.Windows.Forms.TextBox
    Friend WithEvents txtBottomPixelX As System.Windows.Forms.TextBox
    Friend WithEvents txtBottomPixelY As System.Windows.Forms.TextBox
    Friend WithEvents txtBottomRightX As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    ''' <summary>
    ''' picBottomBoardImage is the bottom-side counterpart of picTopBoardImage and follows the same
    ''' Image ownership rule.
    ''' </summary>
    Friend WithEvents picBottomBoardImage As System.Windows.Forms.PictureBox
    Friend WithEvents txtBottomFrontY As System.Windows.Forms.TextBox
    Friend WithEvents txtBottomLeftX As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each side has its own load and delete button, so top and bottom image actions never share a
    ''' control or a Click handler.
    ''' </summary>
    Friend WithEvents btnTopImageDelete As System.Windows.Forms.Button
    Friend WithEvents btnBottomImageDelete As System.Windows.Forms.Button
    ''' <summary>
    ''' Stimulus controls come in eight numbered rows, and a row's browse button, path box and name
    ''' box share one digit. They are declared as row 1 and then rows 8 down to 2, so declaration
    ''' order is not row order.
    ''' </summary>
    Friend WithEvents tabStimulus As System.Windows.Forms.TabPage
    Friend WithEvents btnStimulusBrowse1 As System.Windows.Forms.Button
    ''' <summary>
    ''' A TextBox does not check that its text is an existing path; anything typed or pasted is
    ''' accepted as is.
    ''' </summary>
    Friend WithEvents txtStimulusPath1 As System.Windows.Forms.TextBox
    Friend WithEvents txtStimulusName1 As System.Windows.Forms.TextBox
    Friend WithEvents btnStimulusBrowse8 As System.Windows.Forms.Button
    Friend WithEvents txtStimulusPath8 As System.Windows.Forms.TextBox
    Friend WithEvents txtStimulusName8 As System.Windows.Forms.TextBox
    Friend WithEvents btnStimulusBrowse7 As System.Windows.Forms.Button
    Friend WithEvents txtStimulusPath7 As System.Windows.Forms.TextBox
    Friend WithEvents txtStimulusName7 As System.Windows.Forms.TextBox
    Friend WithEvents btnStimulusBrowse6 As System.Windows.Forms.Button
    Friend WithEvents txtStimulusPath6 As System.Windows.Forms.TextBox
    Friend WithEvents txtStimulusName6 As System.Windows.Forms.TextBox
    Friend WithEvents btnStimulusBrowse5 As System.Windows.Forms.Button
    Friend WithEvents txtStimulusPath5 As System.Windows.Forms.TextBox
    Friend WithEvents txtStimulusName5 As System.Windows.Forms.TextBox
    Friend WithEvents btnStimulusBrowse4 As System.Windows.Forms.Button
    Friend WithEvents txtStimulusPath4 As System.Windows.Forms.TextBox
    Friend WithEvents txtStimulusName4 As System.Windows.Forms.TextBox
    Friend WithEvents btnStimulusBrowse3 As System.Windows.Forms.Button
    Friend WithEvents txtStimulusPath3 As System.Windows.Forms.TextBox
    Friend WithEvents txtStimulusName3 As System.Windows.Forms.TextBox
    Friend WithEvents btnStimulusBrowse2 As System.Windows.Forms.Button
    Friend WithEvents txtStimulusPath2 As System.Windows.Forms.TextBox
    Friend WithEvents txtStimulusName2 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Each external tab has six slots numbered 0 to 5, zero-based unlike the tab digits 1 to 4.
    ''' Slot N of tab K uses the fields with K after E and N at the end. For example, tab 2 slot 0
    ''' is chkE2Boolean0, cboE2Setting0 and txtE2Text0.
    ''' </summary>
    Friend WithEvents tabExternal1 As System.Windows.Forms.TabPage
    Friend WithEvents tabExternal2 As System.Windows.Forms.TabPage
    Friend WithEvents tabExternal3 As System.Windows.Forms.TabPage
    Friend WithEvents tabExternal4 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Each slot has a check box, a combo box and a text box, plus two labels. The labels with Text
    ''' in their names are declared next to the combo boxes, and those with Setting next to the text
    ''' boxes. Match controls by full field name, not by the word Text or Setting alone.
    ''' </summary>
    Friend WithEvents chkE1Boolean5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE1Boolean4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE1Boolean3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE1Boolean2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE1Boolean1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE1Boolean0 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A ComboBox's SelectedIndex is -1 and its SelectedItem is Nothing when no entry is chosen, so
    ''' reading a setting has to handle that case.
    ''' </summary>
    Friend WithEvents cboE1Setting5 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE1Text5 As System.Windows.Forms.Label
    Friend WithEvents cboE1Setting4 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE1Text4 As System.Windows.Forms.Label
    Friend WithEvents cboE1Setting3 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE1Text3 As System.Windows.Forms.Label
    Friend WithEvents cboE1Setting2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE1Text2 As System.Windows.Forms.Label
    Friend WithEvents cboE1Setting1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE1Text1 As System.Windows.Forms.Label
    Friend WithEvents cboE1Setting0 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE1Text0 As System.Windows.Forms.Label
    Friend WithEvents txtE1Text5 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The stimulus instruction buttons are declared 2 to 8 and then 1. The digit, not the
    ''' position, ties each button to its stimulus row.
    ''' </summary>
    Friend WithEvents btnStimulusInstructions2 As System.Windows.Forms.Button
    Friend WithEvents btnStimulusInstructions3 As System.Windows.Forms.Button
    Friend WithEvents btnStimulusInstructions4 As System.Windows.Forms.Button
    Friend WithEvents btnStimulusInstructions5 As System.Windows.Forms.Button
    Friend WithEvents btnStimulusInstructions6 As System.Windows.Forms.Button
    Friend WithEvents btnStimulusInstructions7 As System.Windows.Forms.Button
    Friend WithEvents btnStimulusInstructions8 As System.Windows.Forms.Button
    Friend WithEvents btnStimulusInstructions1 As System.Windows.Forms.Button
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    ''' <summary>
    ''' Offsets are stored as text like the other coordinates. A TextBox accepts a minus sign or any
    ''' other character, so nothing here limits an offset's sign or range.
    ''' </summary>
    Friend WithEvents txtTopOffsetX As System.Windows.Forms.TextBox
    Friend WithEvents txtTopOffsetY As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents txtBottomOffsetX As System.Windows.Forms.TextBox
    Friend WithEvents txtBottomOffsetY As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    ''' <summary>
    ''' The Z1 and Z2 alignment boxes are separate fields from txtAT1X through txtAB2Y declared
    ''' further down. Each set holds its own text, so an edit in one set reaches the other only
    ''' where code copies it.
    ''' </summary>
    Friend WithEvents txtAlignTopZ1Y As System.Windows.Forms.TextBox
    Friend WithEvents txtAlignTopZ2X As System.Windows.Forms.TextBox
    Friend WithEvents txtAlignTopZ2Y As System.Windows.Forms.TextBox
    Friend WithEvents txtAlignTopZ1X As System.Windows.Forms.TextBox
    Friend WithEvents lblAlignZ1Y As System.Windows.Forms.Label
    Friend WithEvents lblAlignZ2X As System.Windows.Forms.Label
    Friend WithEvents lblAlignZ2Y As System.Windows.Forms.Label
    Friend WithEvents lblAlignZ1X As System.Windows.Forms.Label
    Friend WithEvents txtAlignBottomZ1Y As System.Windows.Forms.TextBox
    Friend WithEvents txtAlignBottomZ2X As System.Windows.Forms.TextBox
    Friend WithEvents txtAlignBottomZ2Y As System.Windows.Forms.TextBox
    Friend WithEvents txtAlignBottomZ1X As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    ''' <summary>
    ''' These two pages use the tp prefix rather than tab. The prefix has no effect on behaviour and
    ''' matters only when searching for tab pages by name.
    ''' </summary>
    Friend WithEvents tpFiles As System.Windows.Forms.TabPage
    Friend WithEvents tpScanLists As System.Windows.Forms.TabPage
    Friend WithEvents btnSetup3 As System.Windows.Forms.Button
    Friend WithEvents btnSetup4 As System.Windows.Forms.Button
    Friend WithEvents btnSetup5 As System.Windows.Forms.Button
    Friend WithEvents btnSetup6 As System.Windows.Forms.Button
    Friend WithEvents btnSetup7 As System.Windows.Forms.Button
    Friend WithEvents btnSetup8 As System.Windows.Forms.Button
    Friend WithEvents btnSetup2 As System.Windows.Forms.Button
    Friend WithEvents Label48 As System.Windows.Forms.Label
    ''' <summary>
    ''' picTopZ1 and picTopZ2 are different controls from picTop1 and picTop2 declared further down,
    ''' and each shows its own Image.
    ''' </summary>
    Friend WithEvents picTopZ2 As System.Windows.Forms.PictureBox
    Friend WithEvents picTopZ1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    ''' <summary>
    ''' When a ComboBox's DropDownStyle is DropDown, the user can type text that is not in Items.
    ''' Its Text can then differ from SelectedItem, which stays Nothing.
    ''' </summary>
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents cboSide As System.Windows.Forms.ComboBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents txtInstructionsId As System.Windows.Forms.TextBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    ''' <summary>
    ''' txtFile holds a path as plain text. OpenFileDialog1 declared below puts a choice in FileName
    ''' only when ShowDialog returns DialogResult.OK; on Cancel the earlier FileName remains.
    ''' </summary>
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    ''' <summary>
    ''' txtUpTZ pairs by name with txtDownTZ further down, and txtUpBZ with txtDownBZ. The up and
    ''' down values are independent strings, so any ordering between them exists only where code
    ''' compares them.
    ''' </summary>
    Friend WithEvents txtUpTZ As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents picBottomZ2 As System.Windows.Forms.PictureBox
    Friend WithEvents picBottomZ1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' A RichTextBox exposes its formatted content through Rtf and plain text through Text. Reading
    ''' Text drops the formatting, so keeping formatted instructions intact means reading and
    ''' writing Rtf.
    ''' </summary>
    Friend WithEvents rtbInstructions As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbStimulusInstructions2 As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbStimulusInstructions3 As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbStimulusInstructions4 As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbStimulusInstructions5 As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbStimulusInstructions6 As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbStimulusInstructions7 As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbStimulusInstructions8 As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbStimulusInstructions1 As System.Windows.Forms.RichTextBox
    ''' <summary>
    ''' The store check boxes follow the same numbering as the instruction boxes, with 2 to 8
    ''' declared first and 1 last, after Label56.
    ''' </summary>
    Friend WithEvents chkStimulusStore2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkStimulusStore3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkStimulusStore4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkStimulusStore5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkStimulusStore6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkStimulusStore7 As System.Windows.Forms.CheckBox
    Friend WithEvents chkStimulusStore8 As System.Windows.Forms.CheckBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents chkStimulusStore1 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' There are eight ext id boxes, one for each stimulus digit, and again the box for 1 is
    ''' declared last.
    ''' </summary>
    Friend WithEvents txtExtId2 As System.Windows.Forms.TextBox
    Friend WithEvents txtExtId3 As System.Windows.Forms.TextBox
    Friend WithEvents txtExtId4 As System.Windows.Forms.TextBox
    Friend WithEvents txtExtId5 As System.Windows.Forms.TextBox
    Friend WithEvents txtExtId6 As System.Windows.Forms.TextBox
    Friend WithEvents txtExtId7 As System.Windows.Forms.TextBox
    Friend WithEvents txtExtId8 As System.Windows.Forms.TextBox
    Friend WithEvents txtExtId1 As System.Windows.Forms.TextBox
    Friend WithEvents Label57 As System.Windows.Forms.Label

    ''' <summary>
    ''' m_OrderNumber is an Integer, so it starts at 0 and holds -2147483648 to 2147483647. Moving a
    ''' value between it and txtOrderNumber needs a conversion. CInt throws OverflowException or
    ''' InvalidCastException on out-of-range or non-numeric text, where Integer.TryParse returns
    ''' False.
    ''' </summary>
    Private m_OrderNumber As Integer

    ''' <summary>
    ''' An IContainer gathers non-visual components so they can be disposed together. ToolTip1 is a
    ''' Component rather than a Control, so it is not part of the form's Controls collection. The
    ''' field is Nothing until something assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached. Attached handlers run synchronously on
    ''' the raising thread in the order they were added, and an exception thrown in one handler
    ''' skips the handlers after it.
    ''' </summary>
    Public Event SequenceDataChanged As SequenceDataChangedEventHandler
    ''' <summary>
    ''' SequenceDelSignature is a separate event with its own delegate type. A subscriber to
    ''' SequenceDataChanged does not receive it, so each event needs its own AddHandler or Handles
    ''' clause.
    ''' </summary>
    Public Event SequenceDelSignature As SequenceDelSignatureEventHandler

End Class
