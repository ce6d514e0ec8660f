Imports Scripting
Imports DorrovelAppRTCASS
Imports DorrovelAppDLL
Imports HWVDBDatabase
Imports HWVDBConvert
Imports DorrovelAlign


Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

#Region " Camera 1 Constants And Variables "

    ''' <summary>
    ''' A class-level Dim is Private, but it is visible in every part of the partial FormProber
    ''' class. These Doubles all start at 0, so both ends of each X and Y limit pair are 0 until
    ''' some code assigns them.
    ''' </summary>
    Dim cXOffsetMin As Double
    Dim cXOffsetMax As Double
    Dim cYOffsetMin As Double
    Dim cYOffsetMax As Double

    ''' <summary>
    ''' A second set of X and Y limits with the same zero defaults. The two sets are separate
    ''' fields, so assigning one set leaves the other at its own value.
    ''' </summary>
    Dim cXOffsetMin2 As Double
    Dim cXOffsetMax2 As Double
    Dim cYOffsetMin2 As Double
    Dim cYOffsetMax2 As Double

    ''' <summary>
    ''' Z has a single min and max pair, where X and Y each have two sets.
    ''' </summary>
    Dim cZOffsetMin As Double
    Dim cZOffsetMax As Double

    ''' <summary>
    ''' These are Doubles rather than Integers, so the mouse positions stored here can hold
    ''' fractional, scaled coordinates and not only whole pixels.
    ''' </summary>
    Dim m_MouseX As Double
    Dim m_MouseY As Double

    ''' <summary>
    ''' Three fields of the same XYPosition type, each starting at the type's default value. Because
    ''' they are separate fields, code that wants one of them must name it directly.
    ''' </summary>
    Dim m_XYPosition As XYPosition
    Dim m_XYPosition2 As XYPosition
    Dim m_XYPosition3 As XYPosition
    Dim m_GroupXY As GroupXY
    ''' <summary>
    ''' Public, unlike its neighbours, as are m_AlignHeadsXY and m_XYZOffset. Code outside this form
    ''' can read or replace them directly, and the form gets no notice when they change.
    ''' </summary>
    Public m_AlignmentXY As AlignmentXY
    Dim m_RealignmentXY As AlignmentXY
    Public m_AlignHeadsXY As AlignmentXY
    Dim m_AlignStoredXY As AlignmentXY
    Dim m_AlignStoredZ As AlignmentXY
    Public m_XYZOffset As XYZOffset
    ''' <summary>
    ''' These share the XYZOffset type with the public m_XYZOffset but are private, so only code in
    ''' FormProber can change them.
    ''' </summary>
    Dim m_XYZOffset2 As XYZOffset
    Dim m_XYZOffsetDelta As XYZOffset

    ''' <summary>
    ''' Eight offsets of one type, kept as separate named fields instead of an array. Code that
    ''' picks one by a condition has to branch on each name because it cannot index them.
    ''' </summary>
    Dim m_P10Offset As XYZOffset
    Dim m_P190Offset As XYZOffset
    Dim m_P1180Offset As XYZOffset
    Dim m_P1270Offset As XYZOffset
    Dim m_P20Offset As XYZOffset
    Dim m_P290Offset As XYZOffset
    Dim m_P2180Offset As XYZOffset
    Dim m_P2270Offset As XYZOffset

    ''' <summary>
    ''' Both start at 0, which is also a real height, so the value alone cannot tell an unset down
    ''' offset from one set to 0.
    ''' </summary>
    Dim m_ZOffsetDown As Double
    Dim m_ZOffsetDown2 As Double
    ''' <summary>
    ''' This Byte array is Nothing until it is assigned. Reading its Length or indexing it before
    ''' then throws NullReferenceException, so any check needs an Is Nothing test first.
    ''' </summary>
    Dim m_OffsetZ1Image() As Byte
    ''' <summary>
    ''' Starts False, like every Boolean field in this class.
    ''' </summary>
    Dim m_InPanelizing As Boolean

    ''' <summary>
    ''' Each factor starts at 0. If one is used as a divisor while still 0, Double arithmetic gives
    ''' Infinity or NaN instead of throwing, so the bad value only shows up later in computed
    ''' positions.
    ''' </summary>
    Dim m_XFactor As Double
    Dim m_YFactor As Double
    Dim m_XFactor2 As Double
    Dim m_YFactor2 As Double
    Dim m_CancelCheck As Boolean

    ''' <summary>
    ''' An Integer starts at 0, which as a TabControl index means the first page. Before it is
    ''' assigned, it reads as the first tab rather than as no tab.
    ''' </summary>
    Dim m_PreviousTab As Integer
    ''' <summary>
    ''' Both flags start False, so the form begins with no probe movement or probe change marked as
    ''' in progress.
    ''' </summary>
    Dim m_bProbeMoving As Boolean
    Dim m_bProbeChanging As Boolean

#End Region

    ''' <summary>
    ''' Whole-pixel sizes that start at 0. Dividing by either with the \ operator before it is set
    ''' raises DivideByZeroException.
    ''' </summary>
    Dim m_ImageSizeX As Integer
    Dim m_ImageSizeY As Integer
    ''' <summary>
    ''' This field is Private and not WithEvents, so events from this ProberBoardAlignment object
    ''' can only be handled through AddHandler, not Handles clauses.
    ''' </summary>
    Private m_DorrovelAlign As ProberBoardAlignment
    ''' <summary>
    ''' FileSystemObject and TextStream come from the Microsoft Scripting Runtime COM library. A
    ''' TextStream keeps its file open until Close is called, so it must be closed before the same
    ''' file can be opened again for writing.
    ''' </summary>
    Dim FileHandle As FileSystemObject
    Dim tsStream As TextStream

    ''' <summary>
    ''' A Bitmap holds unmanaged GDI+ memory. Whoever replaces one of these references should
    ''' Dispose the old image, or it stays allocated until the garbage collector finalizes it.
    ''' </summary>
    Dim m_bmpOffset As System.Drawing.Bitmap
    ''' <summary>
    ''' Assigning one Bitmap field to another shares the same image object rather than making a
    ''' second one, so disposing the image through either field leaves both unusable.
    ''' </summary>
    Dim m_bmpOffsetSave As System.Drawing.Bitmap


    ''' <summary>
    ''' The same Dispose-on-replace rule applies to each Bitmap field below, since every field owns
    ''' its own reference.
    ''' </summary>
    Dim m_bmpCamera As System.Drawing.Bitmap
    Dim m_bmpAcquire As System.Drawing.Bitmap

    Dim m_bmpTeach As System.Drawing.Bitmap
    Dim m_bmpAlign As System.Drawing.Bitmap


    Dim m_bmpPanelize As System.Drawing.Bitmap
    Dim m_bmpRealign As System.Drawing.Bitmap
    ''' <summary>
    ''' Starts False, so the form begins with no image marked as being displayed.
    ''' </summary>
    Dim m_DisplayingImage As Boolean

    ''' <summary>
    ''' m_CameraZoom starts at 1x; Zoom and UnZoom keep it between 1 and 4.
    ''' </summary>
    Dim m_bmpCameraImage As System.Drawing.Bitmap
    Dim m_CameraZoom As Integer = CameraZoomEnum._1x

    Dim m_OffsetImageDisplayed As Boolean
    ''' <summary>
    ''' An array field that is Nothing until created with ReDim or New. That call fixes its size,
    ''' and indexing past the upper bound throws IndexOutOfRangeException.
    ''' </summary>
    Dim m_TextBoxes() As TextBoxes

    ''' <summary>
    ''' Starts at 0 like m_PreviousTab. The two are separate fields, so updating one leaves the
    ''' other unchanged.
    ''' </summary>
    Dim m_TabSel As Integer
    Dim m_Camera As Boolean
    ''' <summary>
    ''' A Bitmap built from a MemoryStream needs that stream to stay open for as long as the Bitmap
    ''' is used. A stream kept in this field must not be closed while an image made from it is still
    ''' in use.
    ''' </summary>
    Dim m_sImage As System.IO.MemoryStream
    Dim m_bBoardPrompt As Boolean
    Dim m_StoredImageMode As Boolean
    Dim m_HaveOffset As Boolean
    Dim m_HideOnAlign As Boolean
    ''' <summary>
    ''' Text position coordinates that read as the origin, 0 and 0, until they are set.
    ''' </summary>
    Dim m_dTextPositionX As Double
    Dim m_dTextPositionY As Double
    ''' <summary>
    ''' These cancel flags start False. A click handler can only set one while the UI message loop
    ''' runs. A long operation on the UI thread that checks the flag must let Windows messages be
    ''' processed between steps, or the flag never changes during the run.
    ''' </summary>
    Private m_bCancelAutoAlign As Boolean
    Private m_bCancelAutoOffset As Boolean

    'V6.0.3
    Dim m_dAcquireZ1X As Double
    ''' <summary>
    ''' Acquire coordinates are Doubles that start at 0, with one X and Y pair for each of Z1 and
    ''' Z2.
    ''' </summary>
    Dim m_dAcquireZ1Y As Double
    Dim m_dAcquireZ2X As Double
    Dim m_dAcquireZ2Y As Double

    ''' <summary>
    ''' There are separate Up and Down heights for each Z axis. All of them default to 0, so an
    ''' unset up height equals an unset down height.
    ''' </summary>
    Dim m_dAcquireZ1Up As Double
    Dim m_dAcquireZ2Up As Double

    Dim m_dAcquireZ1Down As Double
    Dim m_dAcquireZ2Down As Double

    ''' <summary>
    ''' Teach X and Y values for Z1 and Z2, kept apart from the acquire coordinates, so updating one
    ''' set leaves the other unchanged.
    ''' </summary>
    Dim m_dTeachZ1X As Double
    Dim m_dTeachZ1Y As Double
    Dim m_dTeachZ2X As Double
    Dim m_dTeachZ2Y As Double

    'Required by the Windows Form Designer

    Friend WithEvents btnAcquireToPin As System.Windows.Forms.Button
    Friend WithEvents btnAcquireResetProbes As System.Windows.Forms.Button
    Friend WithEvents btnAcquireUp As System.Windows.Forms.Button
    Friend WithEvents btnAcquireDown As System.Windows.Forms.Button
    Friend WithEvents btnAcquire100 As System.Windows.Forms.Button
    Friend WithEvents chkAcquireLive As System.Windows.Forms.CheckBox
    Friend WithEvents gbAcquireConnect As System.Windows.Forms.GroupBox
    Friend WithEvents rbAcquireCommon As System.Windows.Forms.RadioButton
    Friend WithEvents rbAcquireSignal As System.Windows.Forms.RadioButton
    Friend WithEvents gbAcquireProbe As System.Windows.Forms.GroupBox
    Friend WithEvents rbAcquireZ1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbAcquireZ2 As System.Windows.Forms.RadioButton
    Friend WithEvents tabAcquireZ As System.Windows.Forms.TabPage
    Friend WithEvents gbAcquireSlot As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' A ComboBox has SelectedIndex -1 and SelectedItem Nothing while nothing is chosen, so code
    ''' reading a slot must handle that case.
    ''' </summary>
    Friend WithEvents cboAcquireSlot As System.Windows.Forms.ComboBox
    Friend WithEvents btnAcquireResetZ As System.Windows.Forms.Button
    Friend WithEvents btnAcquireSetDown As System.Windows.Forms.Button
    Friend WithEvents btnAcquireSetUp As System.Windows.Forms.Button
    Friend WithEvents gbAcquireZMove As System.Windows.Forms.GroupBox
    Friend WithEvents txtAcquireCurrentZ2 As System.Windows.Forms.TextBox
    Friend WithEvents cbAcquireZTravel As System.Windows.Forms.ComboBox
    Friend WithEvents btnAcquireHomeZ As System.Windows.Forms.Button
    Friend WithEvents btnAcquireMoveUp As System.Windows.Forms.Button
    Friend WithEvents btnAcquireMoveDown As System.Windows.Forms.Button
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents txtAcquireCurrentZ1 As System.Windows.Forms.TextBox
    Friend WithEvents panelAcquire As System.Windows.Forms.Panel
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents picAcquireHorizontalLine As System.Windows.Forms.PictureBox
    Friend WithEvents picAcquireVerticalLine As System.Windows.Forms.PictureBox
    Friend WithEvents picAcquire As System.Windows.Forms.PictureBox
    Friend WithEvents btnOffsetCopy As System.Windows.Forms.Button
    ''' <summary>
    ''' A TextBox shows line breaks only when Multiline is True. Appending to Text repeatedly
    ''' rebuilds the whole string each time.
    ''' </summary>
    Friend WithEvents txtOffsetData As System.Windows.Forms.TextBox
    Friend WithEvents btnResetOffset As System.Windows.Forms.Button
    Friend WithEvents lblCameraBlue As System.Windows.Forms.Label
    Friend WithEvents lblCameraGreen As System.Windows.Forms.Label
    Friend WithEvents lblCameraRed As System.Windows.Forms.Label
    Friend WithEvents chkSameC As System.Windows.Forms.CheckBox
    Friend WithEvents btnAcquireCopy As System.Windows.Forms.Button
    Friend WithEvents txtAcquireDebug As System.Windows.Forms.TextBox
    Friend WithEvents gbAcquireMouse As System.Windows.Forms.GroupBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents txtAcquireMouseY As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents txtAcquireMouseX As System.Windows.Forms.TextBox
    Friend WithEvents gbAcquireCurrent As System.Windows.Forms.GroupBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents txtAcquireCurrentY As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents txtAcquireCurrentX As System.Windows.Forms.TextBox
    Friend WithEvents gbAcquireXYTravel As System.Windows.Forms.GroupBox
    Friend WithEvents rbAcquireXYTravel2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbAcquireXYTravel1 As System.Windows.Forms.RadioButton
    Friend WithEvents txtAcquireXYTravel1 As System.Windows.Forms.TextBox
    Friend WithEvents txtAcquireXYTravel2 As System.Windows.Forms.TextBox
    Friend WithEvents btnAcquireHomeXY As System.Windows.Forms.Button
    Friend WithEvents btnAcquireBackLeft As System.Windows.Forms.Button
    Friend WithEvents btnAcquireForward As System.Windows.Forms.Button
    Friend WithEvents btnAcquireForwardLeft As System.Windows.Forms.Button
    Friend WithEvents btnAcquireLeft As System.Windows.Forms.Button
    Friend WithEvents btnAcquireBack As System.Windows.Forms.Button
    Friend WithEvents btnAcquireForwardRight As System.Windows.Forms.Button
    Friend WithEvents btnAcquireRight As System.Windows.Forms.Button
    Friend WithEvents btnAcquireBackRight As System.Windows.Forms.Button
    ''' <summary>
    ''' ShowDialog returns DialogResult.OK only when the user confirms a file, and FileName is
    ''' meaningful only in that case.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnAcquireFromPin As System.Windows.Forms.Button
    Friend WithEvents btnAcquirePrevious As System.Windows.Forms.Button


End Class
