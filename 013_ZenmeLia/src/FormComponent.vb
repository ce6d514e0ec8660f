Partial Public Class FormComponent
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts as False. Being Private, it can still be read and set by every Partial declaration of
    ''' FormComponent, because they all compile into one class.
    ''' </summary>
    Private m_forEdit As Boolean
    ''' <summary>
    ''' A 64-bit Long that starts at 0. Assigning it to m_OrderNumber, which is an Integer, narrows
    ''' the value: CInt raises OverflowException above 2,147,483,647.
    ''' </summary>
    Private m_Position As Long
    Private m_OrderNumber As Integer
    ''' <summary>
    ''' Starts as Nothing, not as an empty string. VB's = operator treats Nothing and "" as equal,
    ''' but calling .Length or another instance member on Nothing throws NullReferenceException.
    ''' </summary>
    Private m_sId As String

#Region " Windows Form Designer generated code "

    Friend WithEvents lblE4Text0 As System.Windows.Forms.Label
    Friend WithEvents txtE4Text5 As System.Windows.Forms.TextBox
    Friend WithEvents lblE4Setting5 As System.Windows.Forms.Label
    Friend WithEvents txtE4Text4 As System.Windows.Forms.TextBox
    Friend WithEvents lblE4Setting4 As System.Windows.Forms.Label
    Friend WithEvents txtE4Text3 As System.Windows.Forms.TextBox
    Friend WithEvents lblE4Setting3 As System.Windows.Forms.Label
    Friend WithEvents txtE4Text2 As System.Windows.Forms.TextBox
    Friend WithEvents lblE4Setting2 As System.Windows.Forms.Label
    Friend WithEvents txtE4Text1 As System.Windows.Forms.TextBox
    Friend WithEvents lblE4Setting1 As System.Windows.Forms.Label
    Friend WithEvents txtE4Text0 As System.Windows.Forms.TextBox
    Friend WithEvents lblE4Setting0 As System.Windows.Forms.Label
    ''' <summary>
    ''' The order in which fields are declared has no effect on which tab page a control appears on.
    ''' The E1 block after this field is placed by the parent it is added to, not by its position in
    ''' this list.
    ''' </summary>
    Friend WithEvents tabInstructions As System.Windows.Forms.TabPage
    Friend WithEvents chkE1Boolean5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE1Boolean4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE1Boolean3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE1Boolean2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE1Boolean1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE1Boolean0 As System.Windows.Forms.CheckBox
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
    Friend WithEvents lblE1Setting5 As System.Windows.Forms.Label
    Friend WithEvents txtE1Text4 As System.Windows.Forms.TextBox
    Friend WithEvents lblE1Setting4 As System.Windows.Forms.Label
    Friend WithEvents txtE1Text3 As System.Windows.Forms.TextBox
    Friend WithEvents lblE1Setting3 As System.Windows.Forms.Label
    Friend WithEvents txtE1Text2 As System.Windows.Forms.TextBox
    Friend WithEvents lblE1Setting2 As System.Windows.Forms.Label
    Friend WithEvents txtE1Text1 As System.Windows.Forms.TextBox
    Friend WithEvents lblE1Setting1 As System.Windows.Forms.Label
    Friend WithEvents txtE1Text0 As System.Windows.Forms.TextBox
    Friend WithEvents lblE1Setting0 As System.Windows.Forms.Label
    ''' <summary>
    ''' CheckBox.Checked is False until it is set. With ThreeState turned on, CheckState can also be
    ''' Indeterminate, and Checked then still reads True.
    ''' </summary>
    Friend WithEvents chkGrid As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The pixel coordinates and the image coordinates are separate text boxes. Nothing in these
    ''' declarations keeps the two pairs consistent with each other.
    ''' </summary>
    Friend WithEvents txtPixelX As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtPixelY As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtImageX As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtImageY As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtNegTolerance As System.Windows.Forms.TextBox
    Friend WithEvents txtInstructionsId As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    ''' <summary>
    ''' Setting Checked in code raises CheckedChanged just as a user click does. Any handler bound
    ''' through WithEvents therefore also runs while values are being loaded.
    ''' </summary>
    Friend WithEvents chkTest As System.Windows.Forms.CheckBox
    Friend WithEvents txtRotation As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtSide As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' Both a WinForms RichTextBox and a DevExpress RichEditControl are declared. Each one holds
    ''' its own document, so text placed in one does not appear in the other unless it is copied
    ''' across.
    ''' </summary>
    Friend WithEvents rtbInstructions As System.Windows.Forms.RichTextBox
    Friend WithEvents recInstructions As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents btnInstructionsFileLoad As System.Windows.Forms.Button
    ''' <summary>
    ''' ShowDialog returns DialogResult.OK only when the user confirms a file. On Cancel, FileName
    ''' keeps whatever value it had before, so callers should check the result before reading it.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Button clicks reach handlers through WithEvents and Handles. A button's DialogResult
    ''' property, if set, also closes a modal form when the button is clicked.
    ''' </summary>
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnButtons As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    ''' <summary>
    ''' The pause and range-then-pin options are stored only as checkbox state. Their meaning comes
    ''' from whatever code reads Checked, not from these declarations.
    ''' </summary>
    Friend WithEvents chkPause As System.Windows.Forms.CheckBox
    Friend WithEvents chkRangThenPin As System.Windows.Forms.CheckBox
    Friend WithEvents txtType As System.Windows.Forms.TextBox
    Friend WithEvents txtOrderNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    ''' <summary>
    ''' A ComboBox reports SelectedIndex as -1 and SelectedItem as Nothing when nothing is selected.
    ''' Code that reads these setting boxes must handle that case before indexing or casting.
    ''' </summary>
    Friend WithEvents cboConnectionType As System.Windows.Forms.ComboBox
    Friend WithEvents cboOpenCheckType As System.Windows.Forms.ComboBox
    Friend WithEvents cboPackage As System.Windows.Forms.ComboBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtSeqId As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The pin count is entered through a ComboBox. With the DropDown style, Text can hold a value
    ''' that is not among the Items, so SelectedIndex may be -1 even though Text is not empty.
    ''' </summary>
    Friend WithEvents cboNumberOfPins As System.Windows.Forms.ComboBox
#End Region

    ''' <summary>
    ''' A private flag that starts as False. Like the other m_ fields, it keeps its value for the
    ''' whole life of the form instance and is not reset between showings unless code assigns it.
    ''' </summary>
    Private m_UpdatePkgNumPins As Boolean

    ''' <summary>
    ''' Subscribers attach with AddHandler, or with Handles on a WithEvents variable of type
    ''' FormComponent, and their handlers must match ComponentDataChangedEventHandler. RaiseEvent
    ''' with no subscribers does nothing. Handlers run one after another on the raising thread, so
    ''' an exception thrown in a handler reaches the code that raised the event.
    ''' </summary>
    Public Event ComponentDataChanged As ComponentDataChangedEventHandler
    ''' <summary>
    ''' The event keeps every subscribed handler's target alive for as long as this form is
    ''' referenced. Listeners that outlive the dialog should call RemoveHandler when they are done
    ''' with it.
    ''' </summary>
    Public Event ComponentDelSignature As ComponentDelSignatureEventHandler

End Class
