Partial Public Class FormPin : Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Private and not initialised in its declaration, so it reads False on every new FormPin until
    ''' a member of this partial class sets it. Code outside the class cannot reach it directly.
    ''' </summary>
    Private m_forEdit As Boolean


#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Subscribers must match the signature of PinDataChangedEventHandler exactly. RaiseEvent does
    ''' nothing when no handler is attached, so raising it needs no null check. Handlers run
    ''' synchronously on the raising thread, in the order they were added, before RaiseEvent
    ''' returns.
    ''' </summary>
    Public Event PinDataChanged As PinDataChangedEventHandler

    ''' <summary>
    ''' Friend WithEvents lets any part of this class bind handlers with a Handles clause. Because
    ''' the field is Friend, other code in the same assembly can also reach each control by name, so
    ''' renaming a control breaks every such reference.
    ''' </summary>
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' This combo box uses the cmb prefix while the others use cbo, so a search by the cbo prefix
    ''' misses it.
    ''' </summary>
    Friend WithEvents cmbOpenCheckType As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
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
    ''' The pad feature values on this tab are free TextBoxes, so values such as txtXSize, txtYSize
    ''' and txtDrillSize are strings. Any numeric use needs a parse that copes with blank or
    ''' non-numeric text.
    ''' </summary>
    Friend WithEvents tabFeatures As System.Windows.Forms.TabPage
    Friend WithEvents txtNetPotential As System.Windows.Forms.TextBox
    Friend WithEvents txtPinFunction As System.Windows.Forms.TextBox
    Friend WithEvents txtPinDirection As System.Windows.Forms.TextBox
    Friend WithEvents txtXSize As System.Windows.Forms.TextBox
    Friend WithEvents txtPadShape As System.Windows.Forms.TextBox
    Friend WithEvents txtTechnology As System.Windows.Forms.TextBox
    Friend WithEvents txtDrillSize As System.Windows.Forms.TextBox
    Friend WithEvents txtYSize As System.Windows.Forms.TextBox
    Friend WithEvents txtAccessSurface As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtInstructionsId As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    ''' <summary>
    ''' There are two rich-text editors for instructions: rtbInstructions is a Windows Forms
    ''' RichTextBox and recInstructions is a DevExpress RichEditControl. Each keeps its own
    ''' document, so text placed in one does not appear in the other unless code copies it.
    ''' </summary>
    Friend WithEvents rtbInstructions As System.Windows.Forms.RichTextBox
    Friend WithEvents chkUsePulse As System.Windows.Forms.CheckBox
    Friend WithEvents chkZ1Pulse As System.Windows.Forms.CheckBox
    Friend WithEvents recInstructions As DevExpress.XtraRichEdit.RichEditControl
    ''' <summary>
    ''' The load button works with OpenFileDialog1. ShowDialog returns DialogResult.OK only when the
    ''' user confirms a file, so FileName should be used only after that result.
    ''' </summary>
    Friend WithEvents btnInstructionsFileLoad As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' Private Integer that starts at 0 for every new form; only members of this class can change
    ''' it.
    ''' </summary>
    Private m_Position As Integer
#End Region

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnButtons As System.Windows.Forms.Button
    ''' <summary>
    ''' If a Button's DialogResult property is set, clicking it on a form shown with ShowDialog
    ''' closes the form with that result, even with no Click handler. A button acts on the Esc key
    ''' only when assigned to the form's CancelButton property.
    ''' </summary>
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    ''' <summary>
    ''' txtRelayNumber, txtCorrectionSteps, txtNum and txtOrderNumber are plain TextBoxes with no
    ''' numeric constraint of their own. They accept any characters, so range and format rules must
    ''' be enforced by the code that reads them.
    ''' </summary>
    Friend WithEvents txtRelayNumber As System.Windows.Forms.TextBox
    Friend WithEvents chkScanPin As System.Windows.Forms.CheckBox
    Friend WithEvents txtCorrectionSteps As System.Windows.Forms.TextBox
    Friend WithEvents txtNum As System.Windows.Forms.TextBox
    Friend WithEvents chkUniquePin As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' cboPulseType, cboPulseLevel, cboPulse, cboChannel and cboDutyCycle report SelectedIndex as
    ''' -1 when nothing is chosen. With the DropDown style, Text can also hold a value that is not
    ''' in Items, so readers must handle both cases.
    ''' </summary>
    Friend WithEvents cboPulseType As System.Windows.Forms.ComboBox
    Friend WithEvents cboPulseLevel As System.Windows.Forms.ComboBox
    Friend WithEvents cboPulse As System.Windows.Forms.ComboBox
    Friend WithEvents cboChannel As System.Windows.Forms.ComboBox
    Friend WithEvents picImage As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The field has the same name as its type, so inside this class the bare name TabControl
    ''' refers to this control. The type itself must be written fully qualified, as this declaration
    ''' does.
    ''' </summary>
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents tabProbe As System.Windows.Forms.TabPage
    Friend WithEvents tabPulse As System.Windows.Forms.TabPage
    Friend WithEvents tabShorts As System.Windows.Forms.TabPage
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtPinId As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtCompNetId As System.Windows.Forms.TextBox
    Friend WithEvents chkAutoRange As System.Windows.Forms.CheckBox
    Friend WithEvents txtOrderNumber As System.Windows.Forms.TextBox
    ''' <summary>
    ''' ToolTip1 and HelpProvider1 are extender components. Per-control tooltip text and F1 help are
    ''' attached through their Set methods, keyed by control, not through properties of the controls
    ''' themselves.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents txtShorts As System.Windows.Forms.TextBox
    Friend WithEvents cboDutyCycle As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    ''' <summary>
    ''' grpTest and grpCommon each group one X, Y and Z triple, for the test probe and the common
    ''' probe. The coordinates are held as text, so any numeric use needs each box parsed
    ''' separately.
    ''' </summary>
    Friend WithEvents grpTest As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtTestProbeY As System.Windows.Forms.TextBox
    Friend WithEvents txtTestProbeX As System.Windows.Forms.TextBox
    Friend WithEvents txtTestProbeZ As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Declares the Win32 HtmlHelpA entry point of hhctrl.ocx under a local, Private name, so only
    ''' this class can call it. The A suffix means string arguments are passed as ANSI, converted
    ''' with the current code page. VBByRefStr passes lpHelpFile by reference, so changes the callee
    ''' makes to the buffer are copied back into the String variable. wCommand selects the HTML Help
    ''' command and dwData carries its argument, such as a context number. hWnd should be this
    ''' form's Handle, so the help window is owned by the form.
    ''' </summary>
    Private Declare Function HTMLHelp_ContextId Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hWnd As IntPtr, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpHelpFile As String, ByVal wCommand As Integer, ByVal dwData As Integer) As Integer

End Class
