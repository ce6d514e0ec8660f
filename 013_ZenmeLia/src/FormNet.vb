Imports DorrovelAppDLL

Imports DorrovelAppRTCASS


Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

#Region " General Procedures "
#Region " Declarations "

    ''' <summary>
    ''' Private Boolean that starts as False when the form is constructed and keeps that value until
    ''' code in this class assigns it.
    ''' </summary>
    Private m_forEdit As Boolean
    ''' <summary>
    ''' Integer that starts at 0, so an unassigned value cannot be told apart from a real zero by
    ''' looking at this field alone.
    ''' </summary>
    Private m_Position As Integer
    ''' <summary>
    ''' String that starts as Nothing, not as text, so calling a method on it before it is assigned
    ''' raises a NullReferenceException; String.IsNullOrEmpty treats Nothing and a zero-length
    ''' string alike.
    ''' </summary>
    Private m_sId As String
    ''' <summary>
    ''' The order number is kept as an Integer here, while txtOrderNumber holds it as text. Any
    ''' value passed between the two must be converted, and Integer conversion fails on non-numeric
    ''' text and on values above Int32.MaxValue, 2147483647.
    ''' </summary>
    Private m_OrderNumber As Integer

    ''' <summary>
    ''' Only this class can raise these events. RaiseEvent does nothing when no handler is attached,
    ''' so raising one needs no check for subscribers.
    ''' </summary>
    Public Event NetDataChanged As NetDataChangedEventHandler
    ''' <summary>
    ''' Owners attach with AddHandler or with a WithEvents field and a Handles clause. Handlers run
    ''' synchronously on the thread that raises the event, in the order they were attached, so a
    ''' slow handler delays the form.
    ''' </summary>
    Public Event NetDelSignature As NetDelSignatureEventHandler

    ''' <summary>
    ''' Holds the form's non-visual components. Disposing an IContainer disposes every component
    ''' that was added to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#End Region
#End Region

#Region " Controls "

    ''' <summary>
    ''' Every control is a Friend WithEvents field. Friend lets any code in the same assembly reach
    ''' the control. WithEvents means that assigning a new instance detaches Handles-clause handlers
    ''' from the old control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabInstructions As System.Windows.Forms.TabPage
    ''' <summary>
    ''' The four external tabs share one naming scheme: E, then the tab number, then a kind
    ''' (Boolean, Setting or Text), then an index from 0 to 5.
    ''' </summary>
    Friend WithEvents tabExternal1 As System.Windows.Forms.TabPage
    Friend WithEvents tabExternal2 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Tab 2 declares six check boxes, six combo boxes, six text boxes and twelve labels, listed
    ''' from index 5 down to 0. Declaration order has no effect on screen position or tab order.
    ''' </summary>
    Friend WithEvents chkE2Boolean5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE2Boolean4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE2Boolean3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE2Boolean2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE2Boolean1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkE2Boolean0 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The declarations pair each cboE2SettingN with lblE2TextN, and each txtE2TextN with
    ''' lblE2SettingN. Declaration order does not prove which label sits beside which control, so
    ''' check positions before renaming any of them.
    ''' </summary>
    Friend WithEvents cboE2Setting5 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE2Text5 As System.Windows.Forms.Label
    Friend WithEvents cboE2Setting4 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE2Text4 As System.Windows.Forms.Label
    Friend WithEvents cboE2Setting3 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE2Text3 As System.Windows.Forms.Label
    Friend WithEvents cboE2Setting2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE2Text2 As System.Windows.Forms.Label
    Friend WithEvents cboE2Setting1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblE2Text1 As System.Windows.Forms.Label
    Friend WithEvents txtE1Text1 As System.Windows.Forms.TextBox
    Friend WithEvents lblE1Setting1 As System.Windows.Forms.Label
    Friend WithEvents txtE1Text0 As System.Windows.Forms.TextBox
    Friend WithEvents lblE1Setting0 As System.Windows.Forms.Label
    ''' <summary>
    ''' Checked is a Boolean. CheckState can also be Indeterminate, but only when ThreeState is set
    ''' to True.
    ''' </summary>
    Friend WithEvents chkTest As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    ''' <summary>
    ''' Two separate rich-text editors are declared: a Windows Forms RichTextBox and a DevExpress
    ''' RichEditControl. Content loaded into one does not appear in the other.
    ''' </summary>
    Friend WithEvents rtbInstructions As System.Windows.Forms.RichTextBox
    Friend WithEvents recInstructions As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents btnInstructionsFileLoad As System.Windows.Forms.Button
    ''' <summary>
    ''' ShowDialog blocks until the dialog closes and returns DialogResult.OK only when a file is
    ''' confirmed. Otherwise FileName keeps its previous value.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    ''' <summary>
    ''' These are plain Buttons. A click closes the form only when the button's DialogResult is set,
    ''' when the form's AcceptButton or CancelButton refers to it, or when a handler closes the
    ''' form.
    ''' </summary>
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnButtons As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each text box returns its value as a String. Integer parsing fails on empty or non-numeric
    ''' text.
    ''' </summary>
    Friend WithEvents txtOrderNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtSeqId As System.Windows.Forms.TextBox
    Friend WithEvents txtCompNetId As System.Windows.Forms.TextBox
    Friend WithEvents btnDelSig As System.Windows.Forms.Button
    ''' <summary>
    ''' SelectedIndex is -1 and SelectedItem is Nothing when no entry is chosen. Items are stored as
    ''' Object, so a numeric count needs conversion.
    ''' </summary>
    Friend WithEvents cboNumberOfPins As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboCorrectionSteps As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboOpenRecheckDepth As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' With DropDownStyle set to DropDown, the typed Text may match no item while SelectedIndex
    ''' remains -1.
    ''' </summary>
    Friend WithEvents cboConnectionType As System.Windows.Forms.ComboBox
    Friend WithEvents cboOpenCheckType As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents chkPause As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' One ToolTip component serves every control. SetToolTip assigns the text for each control
    ''' separately, and calling it again on the same control replaces the earlier text.
    ''' </summary>
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' SelectedIndex and SelectedItem work as they do for cboNumberOfPins.
    ''' </summary>
    Friend WithEvents cboBottomPin As System.Windows.Forms.ComboBox
    Friend WithEvents cboTopPin As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Parsing this text with the current culture means "1.5" and "1,5" can give different numbers,
    ''' depending on the machine's decimal separator.
    ''' </summary>
    Friend WithEvents txtTopZ As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label

#End Region

End Class
