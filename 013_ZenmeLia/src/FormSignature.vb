#Region " Imports "

Imports System.Math
Imports Microsoft.VisualBasic.Compatibility

Imports System.Drawing.Printing

Imports HTV = TrackerClass.DorrovelTracker
Imports HCM = DorrovelCompress.CompressFile
Imports DA = DevExpress.Data
Imports DR = DevExpress.XtraReports.UI
Imports DP = DevExpress.Printing
Imports DX = DevExpress.XtraPrinting
Imports DRE = DevExpress.XtraRichEdit

#End Region

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

#Region " Win32 API Structures "

#End Region

#Region " WIN32 API Declarations "

#End Region

#Region " Constants "

    ''' <summary>
    ''' Has the value Win32 gives the PeekMessage flag of the same name, which takes a message
    ''' off the queue as it is read. A Private Const is folded into each use at compile time, so
    ''' changing it changes nothing that has already been stored.
    ''' </summary>
    Private Const PM_REMOVE As Integer = 1

    ''' <summary>
    ''' A Double constant, so any Integer expression multiplied by it is evaluated as Double.
    ''' Converting the result back with CInt rounds to the nearest whole number, with ties going
    ''' to even. For example, CInt(100 * 0.66) gives 66 and CInt(2.5) gives 2, while Fix and Int
    ''' truncate instead.
    ''' </summary>
    Private Const Ratio As Double = 0.66

    ''' <summary>
    ''' In Windows Forms captions the ampersand marks the next letter as the access key. This
    ''' shows as "Stop" with the t underlined and answers to Alt+T. A literal ampersand in a
    ''' caption would need doubling as &amp;&amp;.
    ''' </summary>
    Private Const StopScan As String = "S&top"
    ''' <summary>
    ''' Shows as "Continue" with the C underlined, so Alt+C is its access key.
    ''' </summary>
    Private Const ContinueScan As String = "&Continue"
    ''' <summary>
    ''' Shows as "Store" with the r underlined. The remove and unremove captions further down
    ''' also put their access key on R.
    ''' </summary>
    Private Const StoreScan As String = "Sto&re"

#End Region

#Region " Declarations "

    ''' <summary>
    ''' ArrayList stores every item as Object. Value types are boxed when added, and each read
    ''' needs a cast, which throws InvalidCastException at run time if an item of another type
    ''' was added.
    ''' </summary>
    Private m_lstSignatures As ArrayList

    ''' <summary>
    ''' Each Pen wraps a GDI+ object and implements IDisposable. If one of these fields is
    ''' replaced without calling Dispose on the old pen, that pen is held until the garbage
    ''' collector finalizes it.
    ''' </summary>
    Private m_PenStoredSig As Pen
    Private m_PenCurrentSig As Pen
    Private m_PenHardwareSig As Pen
    Private m_PenGraticule As Pen

    ''' <summary>
    ''' Color is a structure, so this field is never Nothing; it starts as Color.Empty.
    ''' Color.Empty has every ARGB component zero and IsEmpty True.
    ''' </summary>
    Private m_SigBackColor As Color
    Private m_GraticuleWidth As Integer
    Private m_GraticuleHeight As Integer

    Private m_HCenter As Integer
    Private m_VCenter As Integer
    Private m_NumberOfSigs As Integer

    ''' <summary>
    ''' A Byte array holds values 0 to 255 only. In VB, arithmetic on two Byte operands yields a
    ''' Byte and raises OverflowException when the result leaves that range, as long as overflow
    ''' checks stay on. Widen with CInt before adding or subtracting elements. Both arrays are
    ''' Nothing until they are sized or assigned.
    ''' </summary>
    Private m_SigH() As Byte
    Private m_SigV() As Byte

    Private m_CurrentSig As PictureBox
    Private m_CurrentList As Integer
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until ReDim. ReDim without Preserve
    ''' drops the ListBox references it held before.
    ''' </summary>
    Private m_List() As ListBox
    Private m_EnableButtons As Boolean
    Private m_StoreMode As Boolean

    Private m_RangeMode As Boolean
    Private m_SignaturesSig As Integer
    Private m_SigRows As Integer
    Private m_SigColumns As Integer
    Private m_SigRealtime As Boolean
    Private m_NumberOfStoredSigs As Integer

    ''' <summary>
    ''' Works in parallel with the group above, field for field, under the TS suffix.
    ''' </summary>
    Private m_SignaturesTS As Integer
    Private m_SigTSRows As Integer
    Private m_SigTSColumns As Integer
    Private m_bBuildLists As Boolean
    Private m_NumberOfStoredSigsTS As Integer

    ''' <summary>
    ''' Held as a String here, while m_TSCompNetId is a Long. Moving a value between the two
    ''' needs a conversion such as CLng, which throws InvalidCastException on text that is not a
    ''' number.
    ''' </summary>
    Private m_CompNetId As String
    Private m_StoredTrackerSigData() As Byte
    ''' <summary>
    ''' Image implements IDisposable. Overwriting this reference without disposing the old image
    ''' leaves its GDI+ resources in place until finalization.
    ''' </summary>
    Private m_ScanImage As Image
    ''' <summary>
    ''' Public, so code outside the form can read and set it directly. As a DateTime it can
    ''' never be Nothing; an unset value shows as DateTime.MinValue.
    ''' </summary>
    Public m_ScanDateTime As DateTime
    ''' <summary>
    ''' Public String fields, while the trouble-sheet counterparts m_TSSeqScanId and m_TSScanId
    ''' are Long. Comparing across the two sets needs a conversion; otherwise a string
    ''' comparison is made, where "10" sorts before "9".
    ''' </summary>
    Public m_SeqScanId As String
    Public m_CompScanId As String
    Private m_ScanDeviation As Integer
    Private m_AltDeviation As Integer
    Private m_AltArea As Integer

    Private m_SerialNumber As String

    Private m_StopScanning As Boolean
    Private m_CancelScanning As Boolean
    Private m_ComponentScanning As Boolean
    Private m_StatusMsg As String
    Private m_StatusCompMsg As String
    Private m_StatusPinMsg As String
    Private m_FirstTimeScan As Boolean

    Private m_Passed As Boolean

    Private m_PreviewImage As Image

    'Trouble sheet variables
    Private m_dtCurrentScan As DataTable
    ''' <summary>
    ''' A DataTable field holds a reference. Assigning one table to two of these fields makes
    ''' both see and change the same rows; DataTable.Copy gives an independent table with the
    ''' same schema and data.
    ''' </summary>
    Private m_dtStoredScan As DataTable
    Private m_dtStoredScanSig As DataTable

    ''' <summary>
    ''' Unlike m_ScanDateTime, this field is Private, so only code inside the form can set it.
    ''' </summary>
    Private m_TSScanDateTime As DateTime
    Private m_TSSerialNumber As String
    Private m_TSStimulus As String
    ''' <summary>
    ''' Long is 64-bit. Assigning one of these to an Integer with CInt raises OverflowException
    ''' above 2,147,483,647, for example CInt(3000000000L).
    ''' </summary>
    Private m_TSSeqScanId As Long
    Private m_TSScanId As Long
    Private m_TSCompNetId As Long
    ''' <summary>
    ''' An Integer count that starts at 0. A loop written as For i = 0 To m_TSNumberOfPins - 1
    ''' therefore runs no times until it is set.
    ''' </summary>
    Private m_TSNumberOfPins As Integer

    Private m_ZDown As Boolean

    'Scaling variables
    Private m_PreviousScale As Integer
    ''' <summary>
    ''' The H and V values here pair with the scroll bars' Value. Setting a ScrollBar.Value
    ''' outside its Minimum to Maximum range throws ArgumentOutOfRangeException, so a value
    ''' stored here needs clamping if the bar's range has changed since.
    ''' </summary>
    Private m_PreviousHBar As Integer
    Private m_PrevoiusVBar As Integer
    ''' <summary>
    ''' The TS set mirrors the three fields above it one for one and is kept separately, so
    ''' scaling one view does not move the other.
    ''' </summary>
    Private m_PreviousTSScale As Integer
    Private m_PreviousTSHBar As Integer
    Private m_PrevoiusTSVBar As Integer

    'removing pin variables

    Private m_PreviousTab As Integer
    Private m_ScanInfo As ScanInfo

    ''' <summary>
    ''' HTV is the import alias for TrackerClass.DorrovelTracker, so this is the ChannelType
    ''' found under it.
    ''' </summary>
    Private m_AltChannel As HTV.ChannelType

    'External Variables
    Private m_External1Waveform() As Double
    ''' <summary>
    ''' The four instruments' current waveforms live in separate named fields, not in one array
    ''' indexed by instrument. Code that handles instrument n must choose the field by name, for
    ''' example with Select Case.
    ''' </summary>
    Private m_External2Waveform() As Double
    Private m_External3Waveform() As Double
    Private m_External4Waveform() As Double

    ''' <summary>
    ''' Assigning one Double() field to another copies only the reference. If a held waveform
    ''' must stay unchanged while the live one is refilled in place, it needs Clone or
    ''' Array.Copy rather than a plain assignment.
    ''' </summary>
    Private m_External1HoldWaveform() As Double
    Private m_External2HoldWaveform() As Double
    Private m_External3HoldWaveform() As Double
    Private m_External4HoldWaveform() As Double

    ''' <summary>
    ''' Bitmap implements IDisposable. Replacing one of these without disposing the previous
    ''' bitmap keeps its pixel memory until finalization.
    ''' </summary>
    Private m_External1WaveformBitmap As Bitmap
    Private m_External2WaveformBitmap As Bitmap
    Private m_External3WaveformBitmap As Bitmap
    Private m_External4WaveformBitmap As Bitmap

    Private m_External1Image As Image
    Private m_External2Image As Image
    Private m_External3Image As Image
    Private m_External4Image As Image

    ''' <summary>
    ''' Assigning an Image to one of these fields shares the same object with its source.
    ''' Disposing the source then makes the held one unusable too; Image.Clone gives an
    ''' independent copy.
    ''' </summary>
    Private m_External1HoldImage As Image
    Private m_External2HoldImage As Image
    Private m_External3HoldImage As Image
    Private m_External4HoldImage As Image

    ''' <summary>
    ''' Three readings, each with its own units string. A Double starts at 0.0, so a reading
    ''' that was never taken looks the same as a measured zero.
    ''' </summary>
    Private m_ExternalReading As Double
    Private m_ExternalReading2 As Double
    Private m_ExternalReading3 As Double
    Private m_ExternalReadingUnits As String
    Private m_ExternalReading2Units As String
    Private m_ExternalReading3Units As String
    ''' <summary>
    ''' Nothing until assigned. Reading Length on it before then raises NullReferenceException.
    ''' </summary>
    Private m_ExternalWaveform() As Double
    ''' <summary>
    ''' All four start at 0.0, so a span such as m_MaxXValue - m_MinXValue is 0 at first.
    ''' Dividing a Double by that zero gives Infinity or NaN rather than an exception, so a
    ''' scale computed too early raises no error but yields coordinates that cannot be drawn.
    ''' </summary>
    Private m_MaxXValue As Double
    Private m_MinXValue As Double
    Private m_MaxYValue As Double
    Private m_MinYValue As Double
    ''' <summary>
    ''' With Integer operands, the / operator converts to Double, so 7 / 0 gives Infinity. The \
    ''' and Mod operators raise DivideByZeroException on a zero divisor.
    ''' </summary>
    Private m_WaveformValuesX As Integer
    Private m_WaveformValuesY As Integer
    Private m_WaveformOverTime As Boolean
    Private m_ExternalImage As Image


    Private bScanTimerEnabled As Boolean

    ''' <summary>
    ''' A plain Boolean flag, despite sharing the gb prefix used here by GroupBox fields such as
    ''' gbExternal1.
    ''' </summary>
    Private gbRangeChange As Boolean

    ''' <summary>
    ''' Three DataTable references for the signature and trouble-sheet views. Each can be
    ''' Nothing until assigned, so Rows.Count on an unset field throws NullReferenceException.
    ''' </summary>
    Private m_dtCompSigData As DataTable
    Private m_dtTSSigData As DataTable
    Private m_dtTSCompareSigData As DataTable

    Private m_dtTSCompSigData As DataTable
    Private m_dtTSCompCompareSigData As DataTable

    ''' <summary>
    ''' Not declared WithEvents, so Handles clauses cannot bind to its events. Any handler must
    ''' be attached with AddHandler and stays attached until a matching RemoveHandler.
    ''' </summary>
    Private scStimulus As StimulusControl.StimulusControl

#End Region

#Region " Constructor&Destructor "


#End Region

#Region " Private Methods "

#Region "Constructor"

#End Region

#Region "Utility"

#End Region

#Region " External "

    Friend WithEvents btnExternal4SetSequence As System.Windows.Forms.Button

    Friend WithEvents btnExternal4FromSequence As System.Windows.Forms.Button

    Friend WithEvents chkExternal4SequenceBoolean5 As System.Windows.Forms.CheckBox

    Friend WithEvents chkExternal4SequenceBoolean4 As System.Windows.Forms.CheckBox

    Friend WithEvents chkExternal4SequenceBoolean3 As System.Windows.Forms.CheckBox

    Friend WithEvents chkExternal4SequenceBoolean2 As System.Windows.Forms.CheckBox

    Friend WithEvents chkExternal4SequenceBoolean1 As System.Windows.Forms.CheckBox

    Friend WithEvents txtExternal4SequenceText5 As System.Windows.Forms.TextBox

    Friend WithEvents chkExternal4SequenceBoolean0 As System.Windows.Forms.CheckBox

    Friend WithEvents lblExternal4SequenceText5 As System.Windows.Forms.Label

    Friend WithEvents txtExternal4SequenceText4 As System.Windows.Forms.TextBox

    Friend WithEvents lblExternal4SequenceText4 As System.Windows.Forms.Label

    Friend WithEvents txtExternal4SequenceText3 As System.Windows.Forms.TextBox

    Friend WithEvents lblExternal4SequenceText3 As System.Windows.Forms.Label

    Friend WithEvents txtExternal4SequenceText2 As System.Windows.Forms.TextBox

    Friend WithEvents lblExternal4SequenceText2 As System.Windows.Forms.Label

    Friend WithEvents txtExternal4SequenceText1 As System.Windows.Forms.TextBox

    Friend WithEvents lblExternal4SequenceText1 As System.Windows.Forms.Label

    Friend WithEvents txtExternal4SequenceText0 As System.Windows.Forms.TextBox

    Friend WithEvents lblExternal4SequenceText0 As System.Windows.Forms.Label

    Friend WithEvents lblExternal4SequenceSelection5 As System.Windows.Forms.Label

    Friend WithEvents cboExternal4SequenceSelection5 As System.Windows.Forms.ComboBox

    Friend WithEvents lblExternal4SequenceSelection4 As System.Windows.Forms.Label

    Friend WithEvents cboExternal4SequenceSelection4 As System.Windows.Forms.ComboBox

    Friend WithEvents lblExternal4SequenceSelection3 As System.Windows.Forms.Label

    Friend WithEvents cboExternal4SequenceSelection3 As System.Windows.Forms.ComboBox

    Friend WithEvents lblExternal4SequenceSelection2 As System.Windows.Forms.Label

    Friend WithEvents lblExternal4SequenceSelection0 As System.Windows.Forms.Label

    Friend WithEvents cboExternal4SequenceSelection0 As System.Windows.Forms.ComboBox

    Friend WithEvents cboExternal4SequenceSelection2 As System.Windows.Forms.ComboBox

    Friend WithEvents lblExternal4SequenceSelection1 As System.Windows.Forms.Label

    Friend WithEvents cboExternal4SequenceSelection1 As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' The page fields for instruments 1, 3 and 4 carry an E1, E3 or E4 prefix. The second
    ''' set's pages are tpSequence, tpComponent, tpPin and tpRange, with no prefix.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl

    Friend WithEvents tpE1Sequence As System.Windows.Forms.TabPage

    Friend WithEvents tpE1Component As System.Windows.Forms.TabPage

    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl

    Friend WithEvents tpSequence As System.Windows.Forms.TabPage

    Friend WithEvents tpComponent As System.Windows.Forms.TabPage

    Friend WithEvents TabControl3 As System.Windows.Forms.TabControl

    Friend WithEvents tpE3Sequence As System.Windows.Forms.TabPage

    Friend WithEvents tpE3Component As System.Windows.Forms.TabPage

    Friend WithEvents TabControl4 As System.Windows.Forms.TabControl

    Friend WithEvents tpE4Sequence As System.Windows.Forms.TabPage

    Friend WithEvents tpE4Component As System.Windows.Forms.TabPage

    Friend WithEvents tpE1Pin As System.Windows.Forms.TabPage

    Friend WithEvents tpE1Range As System.Windows.Forms.TabPage

    Friend WithEvents tpPin As System.Windows.Forms.TabPage

    Friend WithEvents tpRange As System.Windows.Forms.TabPage

    Friend WithEvents tpE3Pin As System.Windows.Forms.TabPage

    Friend WithEvents tpE3Range As System.Windows.Forms.TabPage

    Friend WithEvents tpE4Pin As System.Windows.Forms.TabPage

    Friend WithEvents tpE4Range As System.Windows.Forms.TabPage

    Friend WithEvents TextBox43 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Sits alongside the Failed, Removed and Passed pages as a fourth list page, with its own
    ''' ListBox.
    ''' </summary>
    Friend WithEvents tabNoRef As TabPage

    Friend WithEvents lstNoRefItems As ListBox

    ''' <summary>
    ''' A single ToolTip component can serve any number of controls; SetToolTip sets or replaces
    ''' the text per control.
    ''' </summary>
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip

    Friend WithEvents cbWaveform As ComboBox

    Friend WithEvents lblWaveform As Label

    ''' <summary>
    ''' Independent of the SaveFileDialog field above; each keeps its own FileName between uses.
    ''' </summary>
    Friend WithEvents SaveFileDialog1 As SaveFileDialog

    Friend WithEvents Label104 As Label
#End Region

#End Region

#Region " Public Methods "

#End Region

#Region " Public Events "

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so these can be raised without a
    ''' null check. Handlers run synchronously on the raising thread, in the order they were
    ''' added.
    ''' </summary>
    Public Event CurrentSeqItemsSelectionChanged As CurrentSeqItemsSelectionChangedEventHandler

    Public Event SelectedScanChange As SelectedScanChangeEventHandler

    Public Event CtrlKeyPressed As CtrlKeyPressedEventHandler

#End Region

    ''' <summary>
    ''' Disposing an IContainer disposes every component added to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tabTracker As TabPage
    Friend WithEvents tabScanner As TabPage
    Friend WithEvents tabTroublesheet As TabPage
    Friend WithEvents TabControl As TabControl
    Friend WithEvents tabSignature As TabPage
    Friend WithEvents btnPrint As Button
    Friend WithEvents btnCopy As Button
    Friend WithEvents lstScans As ListBox
    Friend WithEvents lblScanList As Label
    ''' <summary>
    ''' When the user scrolls, ScrollBar.Value stops at Maximum - LargeChange + 1. Code can set
    ''' it up to Maximum itself, but any value outside Minimum to Maximum throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents HBar As HScrollBar
    Friend WithEvents VBar As VScrollBar
    ''' <summary>
    ''' Radio buttons with AutoCheck in the same parent container clear each other when one is
    ''' checked. The radio1TS to radio5TS set forms a separate group only if it sits in a
    ''' different container.
    ''' </summary>
    Friend WithEvents radio1 As RadioButton
    Friend WithEvents PanelScan As Panel
    Friend WithEvents btnPrevious As Button
    Friend WithEvents btnNext As Button
  
End Class '-- class
