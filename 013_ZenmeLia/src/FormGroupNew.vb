Partial Public Class FormGroupNew
    Inherits System.Windows.Forms.Form

    'GroupID+ListID = PinID for components
    'GroupID+ListID  = RangeExtID for groups
    Dim msCompNetId As String
    ''' <summary>
    ''' Like any class-level String, it starts as Nothing, so code reading it must run after
    ''' something assigns it; Dim at class level makes it private to the form.
    ''' </summary>
    Dim msPinId As String
    ''' <summary>
    ''' This is kept apart from msPinId, so setting one never changes the other.
    ''' </summary>
    Dim msRangeId As String

    'True if is Group False if is Component
    Dim mbGroup As Boolean, mbComponent As Boolean

    'DataRows returned for CompNet, Pin and RangeExt 
    Dim mdrCompNet As DataRow
    ''' <summary>
    ''' This holds a reference to the row, so edits made through it change the row inside its
    ''' DataTable rather than a copy.
    ''' </summary>
    Dim mdrPin As DataRow
    ''' <summary>
    ''' This is Nothing until assigned, so any member access on it before then throws
    ''' NullReferenceException.
    ''' </summary>
    Dim mdrRangeExt As DataRow

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    ''' <summary>
    ''' A TabControl shows one page at a time, but controls on the other pages keep their Checked
    ''' values, so every box can be read whichever tab is selected.
    ''' </summary>
    Friend WithEvents TrackerPage As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Friend WithEvents lets Handles clauses in this class bind to this box's events, and
    ''' assigning a new instance to the field moves those bindings with it; Friend also opens the
    ''' field to the rest of the assembly.
    ''' </summary>
    Friend WithEvents chkTolerance As System.Windows.Forms.CheckBox
    Friend WithEvents chkProberCommon2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkProberCommon1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMaxSample As System.Windows.Forms.CheckBox
    Friend WithEvents chkFilter As System.Windows.Forms.CheckBox
    Friend WithEvents chkCommonPin2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkCommonPin1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDrain As System.Windows.Forms.CheckBox
    Friend WithEvents TwoHeadedProberPage As System.Windows.Forms.TabPage
    ''' <summary>
    ''' The Z1 and Z2 sets mirror each other by number, with four 5VDrive boxes and three 24VDrive
    ''' boxes per head, so adding or removing one means matching it on the other head.
    ''' </summary>
    Friend WithEvents chkZ224VDrive3 As System.Windows.Forms.CheckBox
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
    Friend WithEvents chkAir2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAir1 As System.Windows.Forms.CheckBox
    Friend WithEvents ExternalPage As System.Windows.Forms.TabPage
    ''' <summary>
    ''' These are numbered 0 to 5, like the chkSetting and chkText boxes, so the same index names
    ''' one box in each of the three sets.
    ''' </summary>
    Friend WithEvents chkBoolean5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkBoolean4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkBoolean3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkBoolean2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkBoolean1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkBoolean0 As System.Windows.Forms.CheckBox
    Friend WithEvents chkZ1TrackerConnection As System.Windows.Forms.CheckBox
    Friend WithEvents chkZ2TrackerConnection As System.Windows.Forms.CheckBox
    Friend WithEvents chkNegTolerance As System.Windows.Forms.CheckBox
    Friend WithEvents chkPosTolerance As System.Windows.Forms.CheckBox
    Friend WithEvents chkSetting5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkSetting4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkSetting3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkSetting2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkSetting1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkSetting0 As System.Windows.Forms.CheckBox
    Friend WithEvents chkText5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkText4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkText3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkText2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkText1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkText0 As System.Windows.Forms.CheckBox
    Friend WithEvents chkTester As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' This is separate from mdrRangeExt, so assigning one leaves the other unchanged.
    ''' </summary>
    Dim mdrRange As DataRow                 'DataRow returned for range
    Friend WithEvents chkZ1Signal As System.Windows.Forms.CheckBox
    Friend WithEvents ImagePage As System.Windows.Forms.TabPage
    Friend WithEvents chkZ1Image As System.Windows.Forms.CheckBox
    Friend WithEvents chkGetImage As System.Windows.Forms.CheckBox
    Friend WithEvents chkSubPixel As System.Windows.Forms.CheckBox
    Friend WithEvents chkMinimumContrast As System.Windows.Forms.CheckBox
    Friend WithEvents chkScore As System.Windows.Forms.CheckBox
    Friend WithEvents chkROIY As System.Windows.Forms.CheckBox
    Friend WithEvents chkROIX As System.Windows.Forms.CheckBox
    Friend WithEvents chkCropY As System.Windows.Forms.CheckBox
    Friend WithEvents chkCropX As System.Windows.Forms.CheckBox
    Friend WithEvents chkPause As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnable As System.Windows.Forms.CheckBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer


    ''' <summary>
    ''' A ListBox reports its pick through SelectedIndex, which is -1 when nothing is selected, so
    ''' readers must handle the empty case before using SelectedItem.
    ''' </summary>
    Friend WithEvents lst1 As System.Windows.Forms.ListBox
    Friend WithEvents lst2 As System.Windows.Forms.ListBox
    ''' <summary>
    ''' Disabling a Button stops its Click event, and PerformClick raises the same event from code
    ''' when the button is enabled.
    ''' </summary>
    Friend WithEvents btnUpdatePinsRanges As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    ''' <summary>
    ''' Disabling a GroupBox disables every control placed in it, so one Enabled change switches off
    ''' the whole set inside.
    ''' </summary>
    Friend WithEvents gbPinSettings As System.Windows.Forms.GroupBox
    Friend WithEvents chkUniquePin As System.Windows.Forms.CheckBox
    Friend WithEvents chkScanPin As System.Windows.Forms.CheckBox
    Friend WithEvents chkRelayNumber As System.Windows.Forms.CheckBox
    Friend WithEvents chkPulse As System.Windows.Forms.CheckBox
    Friend WithEvents chkCorectionSteps As System.Windows.Forms.CheckBox
    Friend WithEvents chkChannel As System.Windows.Forms.CheckBox
    Friend WithEvents gbRangeSettings As System.Windows.Forms.GroupBox
    Friend WithEvents chkDelay As System.Windows.Forms.CheckBox
    Friend WithEvents lblLst1 As System.Windows.Forms.Label
    Friend WithEvents lblLst2 As System.Windows.Forms.Label
    ''' <summary>
    ''' TextBox.Text is never Nothing; an empty box gives a zero-length string, and CInt or CDbl on
    ''' that throws InvalidCastException, so numeric reads need a guard.
    ''' </summary>
    Friend WithEvents txt1 As System.Windows.Forms.TextBox
    Friend WithEvents txt2 As System.Windows.Forms.TextBox
    Friend WithEvents lblTxt1 As System.Windows.Forms.Label
    Friend WithEvents lblTxt2 As System.Windows.Forms.Label
    Friend WithEvents lblTxt3 As System.Windows.Forms.Label
    Friend WithEvents txt3 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Checked reads False unless the designer or the user sets it, and changing it from code
    ''' raises CheckedChanged just as a click does.
    ''' </summary>
    Friend WithEvents chkUpdateAllSequences As System.Windows.Forms.CheckBox
    Friend WithEvents lblTxt4 As System.Windows.Forms.Label
    Friend WithEvents txt4 As System.Windows.Forms.TextBox
    Friend WithEvents chkRanges As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' One ToolTip component serves many controls: SetToolTip stores separate text per control, and
    ''' passing an empty string removes that control's tip.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
#End Region

End Class
