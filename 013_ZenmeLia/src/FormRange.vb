Partial Public Class FormRange
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Boolean fields start as False in Visual Basic, so until a value is assigned both m_forEdit
    ''' and m_Tracker2800 read False.
    ''' </summary>
    Dim m_forEdit As Boolean
    Dim m_Tracker2800 As Boolean
    ''' <summary>
    ''' A Windows Forms CurrencyManager tracks the current item of a bound list through its Position
    ''' property, commits pending edits with EndCurrentEdit and discards them with
    ''' CancelCurrentEdit. The field stays Nothing until assigned, so any member access before then
    ''' throws a NullReferenceException. m_Position is an Integer that starts at 0.
    ''' </summary>
    Dim m_cmgr As CurrencyManager
    Dim m_Position As Integer
    ''' <summary>
    ''' Declaring the controls Friend WithEvents lets methods with a Handles clause receive their
    ''' events, and assigning another control to one of these fields moves those handlers to the new
    ''' instance. Friend also makes every control reachable from other code in the same assembly, so
    ''' renaming or removing one can break callers outside this class.
    ''' </summary>
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents cboDelay As System.Windows.Forms.ComboBox
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The TabPage fields declared in this class are TrackerPage, TwoHeadedProberPage, ExternalPage
    ''' and ImagePage. Which control holds each page is set through control properties, not by where
    ''' the field is declared.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TrackerPage As System.Windows.Forms.TabPage
    Friend WithEvents TwoHeadedProberPage As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cboProberCommonPin2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboProberCommonPin1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboCommonPin2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboCommonPin1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtRelayNumber2 As System.Windows.Forms.TextBox
    Friend WithEvents txtRelayNumber1 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboFrequency As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboResistance As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboVoltage As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkFilter As System.Windows.Forms.CheckBox
    Friend WithEvents cboTolerance As System.Windows.Forms.ComboBox
    Friend WithEvents cboMaxSamples As System.Windows.Forms.ComboBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    ''' <summary>
    ''' The drive check boxes come in four name families, chkZ15VDrive, chkZ25VDrive, chkZ124VDrive
    ''' and chkZ224VDrive, each with suffixes 1 to 4. chkZ224VDrive3, chkZ224VDrive4 and
    ''' chkZ124VDrive4 are declared further down. Field order has no effect on layout or tab order,
    ''' which Windows Forms takes from control properties.
    ''' </summary>
    Friend WithEvents chkZ224VDrive2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkZ224VDrive1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkZ124VDrive3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkZ124VDrive2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkZ124VDrive1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkZ25VDrive4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkZ25VDrive3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkZ25VDrive2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkZ25VDrive1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkZ15VDrive4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkZ15VDrive3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkZ15VDrive2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkZ15VDrive1 As System.Windows.Forms.CheckBox
    Friend WithEvents ExternalPage As System.Windows.Forms.TabPage
    Friend WithEvents lblZ2TrackerConnection As System.Windows.Forms.Label
    Friend WithEvents lblZ1TrackerConnection As System.Windows.Forms.Label
    Friend WithEvents chkZ224VDrive3 As System.Windows.Forms.CheckBox
    Friend WithEvents lblTester As System.Windows.Forms.Label
    Friend WithEvents cboTester As System.Windows.Forms.ComboBox
    Friend WithEvents chkDrain As System.Windows.Forms.CheckBox
    Friend WithEvents cboZ2TrackerConnection As System.Windows.Forms.ComboBox
    Friend WithEvents cboZ1TrackerConnection As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' chkBoolean, cboSetting and txtText each form a set indexed 0 to 5, six controls per set.
    ''' Code that walks them by index must stay within that range.
    ''' </summary>
    Friend WithEvents chkBoolean5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkBoolean4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkBoolean3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkBoolean2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkBoolean1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkBoolean0 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Label and input names cross in the declarations: each lblTextN sits beside cboSettingN, and
    ''' each lblSettingN beside txtTextN. Check which label actually captions which control before
    ''' renaming either one.
    ''' </summary>
    Friend WithEvents cboSetting5 As System.Windows.Forms.ComboBox
    Friend WithEvents lblText5 As System.Windows.Forms.Label
    Friend WithEvents cboSetting4 As System.Windows.Forms.ComboBox
    Friend WithEvents lblText4 As System.Windows.Forms.Label
    Friend WithEvents cboSetting3 As System.Windows.Forms.ComboBox
    Friend WithEvents lblText3 As System.Windows.Forms.Label
    Friend WithEvents cboSetting2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblText2 As System.Windows.Forms.Label
    Friend WithEvents cboSetting1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblText1 As System.Windows.Forms.Label
    Friend WithEvents cboSetting0 As System.Windows.Forms.ComboBox
    Friend WithEvents lblText0 As System.Windows.Forms.Label
    Friend WithEvents txtText5 As System.Windows.Forms.TextBox
    Friend WithEvents lblSetting5 As System.Windows.Forms.Label
    Friend WithEvents txtText4 As System.Windows.Forms.TextBox
    Friend WithEvents lblSetting4 As System.Windows.Forms.Label
    Friend WithEvents txtText3 As System.Windows.Forms.TextBox
    Friend WithEvents lblSetting3 As System.Windows.Forms.Label
    Friend WithEvents txtText2 As System.Windows.Forms.TextBox
    Friend WithEvents lblSetting2 As System.Windows.Forms.Label
    Friend WithEvents txtText1 As System.Windows.Forms.TextBox
    Friend WithEvents lblSetting1 As System.Windows.Forms.Label
    Friend WithEvents txtText0 As System.Windows.Forms.TextBox
    Friend WithEvents lblSetting0 As System.Windows.Forms.Label
    ''' <summary>
    ''' The tolerance inputs are plain TextBoxes, so their Text is a string. Any numeric use must
    ''' parse it and decide what an empty or non-numeric entry means.
    ''' </summary>
    Friend WithEvents txtNegativeTolerance As System.Windows.Forms.TextBox
    Friend WithEvents lblNegTol As System.Windows.Forms.Label
    Friend WithEvents txtPositiveTolerance As System.Windows.Forms.TextBox
    Friend WithEvents lblPosTol As System.Windows.Forms.Label
    Friend WithEvents ImagePage As System.Windows.Forms.TabPage
    Friend WithEvents chkSubPixel As System.Windows.Forms.CheckBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' The image-alignment inputs, txtMinimumContrast, txtScore, txtROIX, txtROIY, txtCropX and
    ''' txtCropY, are also TextBoxes. Their values are strings until parsed, and chkSubPixel is the
    ''' only Boolean in this group.
    ''' </summary>
    Friend WithEvents txtMinimumContrast As System.Windows.Forms.TextBox
    Friend WithEvents txtScore As System.Windows.Forms.TextBox
    Friend WithEvents txtROIY As System.Windows.Forms.TextBox
    Friend WithEvents txtROIX As System.Windows.Forms.TextBox
    Friend WithEvents txtCropY As System.Windows.Forms.TextBox
    Friend WithEvents txtCropX As System.Windows.Forms.TextBox
    Friend WithEvents chkZ224VDrive4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkZ124VDrive4 As System.Windows.Forms.CheckBox
    Friend WithEvents cboOpenRecheckDepth As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboOpenCheckType As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtExternalNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    ''' <summary>
    ''' An Integer that starts at 0 until assigned, so 0 cannot be told apart from a value that was
    ''' never set unless a separate flag is checked.
    ''' </summary>
    Dim m_RangeNumber As Integer

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Components created with this container as their container are disposed along with it when
    ''' the form is disposed.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtRangeId As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtPinId As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btnDeleteSig As System.Windows.Forms.Button
    ''' <summary>
    ''' A single ToolTip component can supply hover text for any number of controls on the form
    ''' through its SetToolTip method.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
#End Region


End Class
