Imports DorrovelClientDLL
Imports System.IO
Imports System.Drawing.Drawing2D

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormRemote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts as Nothing because it is declared without New, so any member call on it before an
    ''' instance is assigned throws a NullReferenceException. It is the form's only field of the
    ''' client type, so all remote commands made through this form go through one shared instance.
    ''' </summary>
    Private ClientDLL As clsRemote

    ''' <summary>
    ''' As a Const this is fixed when compiled and inlined at each use, so changing it here changes
    ''' every use at once; it cannot be set while the program runs.
    ''' </summary>
    Private Const GRATICULE_LINE_LENGTH As Integer = 5
#Region "FormEvents"
    ''' <summary>
    ''' Windows Forms needs the UI thread to be single-threaded apartment for COM-backed parts such
    ''' as OpenFileDialog1 and drag and drop, so the attribute must stay on the entry point.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        ' Passes Visual Basic's default instance of the form, so this blocking message loop and
        ' any other code that names FormRemote as an object use one shared form; the loop ends
        ' when that form closes.
        Application.Run(FormRemote)
    End Sub
#End Region

#Region "GetSignatures"
    ''' <summary>
    ''' Every array in this region is declared without bounds, so each is Nothing until assigned,
    ''' and reading Length or indexing it first throws a NullReferenceException.
    ''' </summary>
    Private baPinSigData() As Byte
    Private daPinWaveforms() As Double
    Private iaPinWaveformXSizes() As Integer
    Private iaPinWaveformYSizes() As Integer
    Private daPinWaveformXMins() As Double
    Private daPinWaveformXMaxs() As Double
    Private daPinWaveformYMins() As Double
    Private daPinWaveformYMaxs() As Double
    ''' <summary>
    ''' The Boolean array keeps the same shape as the waveform size and limit arrays around it; keep
    ''' its indexing consistent with theirs when changing how they are filled.
    ''' </summary>
    Private baPinWaveformOvertimes() As Boolean
    ''' <summary>
    ''' Three reading arrays stand side by side here, and the reference set below has the same
    ''' three, so a change to one set's layout needs the same change to the other.
    ''' </summary>
    Private daPinReadings() As Double
    Private daPinReadings2() As Double
    Private daPinReadings3() As Double
    ''' <summary>
    ''' MemoryStream holds its bytes in memory and is IDisposable; both stream arrays keep those
    ''' buffers alive for as long as they stay referenced from this form.
    ''' </summary>
    Private msaPinImages() As MemoryStream
    Private msaPinRefImages() As MemoryStream
    ''' <summary>
    ''' The reference fields mirror the fields above one for one in name and type, so code written
    ''' for one set can be copied to the other by switching the prefix.
    ''' </summary>
    Private baPinRefSigData() As Byte
    Private daPinRefWaveforms() As Double
    Private iaPinRefWaveformXSizes() As Integer
    Private iaPinRefWaveformYSizes() As Integer
    Private daPinRefWaveformXMins() As Double
    Private daPinRefWaveformXMaxs() As Double
    Private daPinRefWaveformYMins() As Double
    Private daPinRefWaveformYMaxs() As Double
    Private baPinRefWaveformOvertimes() As Boolean
    Private daPinRefReadings() As Double
    Private daPinRefReadings2() As Double
    Private daPinRefReadings3() As Double

#End Region


#Region "Align"
    ''' <summary>
    ''' These strings start as Nothing, not an empty string, so code that uses them before
    ''' assignment must handle Nothing.
    ''' </summary>
    Private sCurrentImagePath As String
    Private sStoredImagePath As String
    ''' <summary>
    ''' Double fields start at 0, so a position of 0, 0 cannot be told apart from one that was never
    ''' set.
    ''' </summary>
    Private dCurrentX As Double
    Private dCurrentY As Double
    Private dAlignX As Double
    Private dAlignY As Double

    ''' <summary>
    ''' Bitmap wraps an unmanaged GDI+ image and is IDisposable, so whoever assigns a new one here
    ''' decides when the previous image is released.
    ''' </summary>
    Private bmpImage As Bitmap
#End Region

#Region "SelectPin"
    ''' <summary>
    ''' Starts as Nothing; an IContainer can own components so that they are disposed together with
    ''' it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Because these controls are declared WithEvents, a handler with a Handles clause follows
    ''' whichever control instance is assigned to the field, and reassigning the field moves the
    ''' handler to the new control.
    ''' </summary>
    Friend WithEvents chkGetRefNFSASignatures As CheckBox
    Friend WithEvents chkGetNFSASignatures As CheckBox
    Friend WithEvents btnGetRefNFSASignatures As Button
    Friend WithEvents btnGetNFSASignatures As Button
    Friend WithEvents btnGetSequences As Button
    Friend WithEvents cboSequences As ComboBox
    Friend WithEvents chkGetSequences As CheckBox
    Friend WithEvents chkGetComponents As CheckBox
    Friend WithEvents cboComponents As ComboBox
    Friend WithEvents btnGetComponents As Button
    ''' <summary>
    ''' Text boxes such as txtPort, txtNumberOfPins and txtCameraNumber hold free text, so any
    ''' numeric use needs a conversion that an empty or non-numeric entry can fail.
    ''' </summary>
    Friend WithEvents txtPort As TextBox
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents tabSetup As TabPage
    Friend WithEvents tabScan As TabPage
    Friend WithEvents tabProber As TabPage
    Friend WithEvents Label5 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents btnGetAligned As Button
    Friend WithEvents chkGetAligned As CheckBox
    Friend WithEvents btnGetLoadedFile As Button
    Friend WithEvents chkGetLoadedFile As CheckBox
    Friend WithEvents Label18 As Label
    Friend WithEvents btnGetFailedComponents As Button
    Friend WithEvents cboFailedComponents As ComboBox
    Friend WithEvents chkGetFailedComponents As CheckBox
    Friend WithEvents cboPins As ComboBox
    Friend WithEvents btnGetPinNames As Button
    Friend WithEvents chkGetPinNames As CheckBox
    Friend WithEvents Label17 As Label
    Friend WithEvents btnGetPins As Button
    Friend WithEvents chkGetPins As CheckBox
    Friend WithEvents txtNumberOfPins As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents btnSelectPin As Button
    Friend WithEvents chkSelectPin As CheckBox
    Friend WithEvents Label19 As Label
    Friend WithEvents txtCameraNumber As TextBox
    Friend WithEvents chkDHPinDown As CheckBox
    Friend WithEvents btnDHPinDown As Button
    Friend WithEvents chkZ2 As CheckBox
    Friend WithEvents chkZ1 As CheckBox
    Friend WithEvents Label21 As Label
    Friend WithEvents txtBottomPin As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents chkGetNetPin As CheckBox
    Friend WithEvents txtTopPin As TextBox
    Friend WithEvents btnGetNetPin As Button
    Friend WithEvents tabAlign As TabPage
    Friend WithEvents chkAlignAligned As CheckBox
    Friend WithEvents btnAlignSet As Button
    Friend WithEvents txtAlignTravel As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents btnAlignHome As Button
    Friend WithEvents btnAlignRight As Button
    Friend WithEvents btnAlignLeft As Button
    Friend WithEvents btnAlignForward As Button
    Friend WithEvents btnAlignBack As Button
    ''' <summary>
    ''' ComboBox SelectedIndex is -1 while nothing is selected, so code reading the chosen item must
    ''' handle that case.
    ''' </summary>
    Friend WithEvents cbAlignPoint As ComboBox
    Friend WithEvents Label22 As Label
    Friend WithEvents picImage As PictureBox
    Friend WithEvents btnAlignStoredImage As Button
    Friend WithEvents PicVerticalLine As PictureBox
    Friend WithEvents picHorizontalLine As PictureBox
    Friend WithEvents btnAlignClear As Button
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents btnAlignUpdateImage As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents btnRingLightSet As Button
    ''' <summary>
    ''' NumericUpDown stores its Value as a Decimal clamped between Minimum and Maximum, so a
    ''' conversion is needed when an Integer or Double is expected.
    ''' </summary>
    Friend WithEvents nudRingLight2 As NumericUpDown
    Friend WithEvents nudRingLight1 As NumericUpDown
    Friend WithEvents chkRingLight2 As CheckBox
    Friend WithEvents chkRingLight1 As CheckBox
    Friend WithEvents btnClearStop As Button
    Friend WithEvents btnProberMoveHome As Button
    Friend WithEvents chkProberMoveHome As CheckBox
    Friend WithEvents btnDH2Setup As Button
    Friend WithEvents btnDHSetup As Button
    Friend WithEvents chkOsc As CheckBox
    Friend WithEvents chkDMM As CheckBox
    Friend WithEvents chkZ1Pulse As CheckBox
    Friend WithEvents chkUsePulse As CheckBox
    Friend WithEvents chkZ1Signal As CheckBox
    Friend WithEvents chkChannelA As CheckBox
    Friend WithEvents chkInternal As CheckBox
    Friend WithEvents chkProberDH2Setup As CheckBox
    Friend WithEvents chkProberDHSetup As CheckBox
    Friend WithEvents chkClearStop As CheckBox
    Friend WithEvents chkPinDownCompUp As CheckBox
    Friend WithEvents chkPinDownCompUpDone As CheckBox
#End Region

    ''' <summary>
    ''' Controls from here down use fully qualified type names while the ones above use short names;
    ''' both refer to the same System.Windows.Forms types.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
