Imports System.ComponentModel
Imports System.Runtime.Remoting
Imports ZenmeLiaServer
Imports DevExpress.XtraRichEdit

Partial Public Class FormImage
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Binds to the user32 BringWindowToTop export, which raises the given window to the top of the
    ''' Z order.
    ''' </summary>
    Private Declare Function BringWindowToTop Lib "user32" (ByVal hwnd As IntPtr) As Integer

    ''' <summary>
    ''' Binds to the user32 SetWindowPos export, which can move, resize and restack a window in one
    ''' call. hWndInsertAfter picks its place in the Z order, uFlags select which of position, size
    ''' and order are applied, and a False result means the call failed.
    ''' </summary>
    Private Declare Function SetWindowPos Lib "user32" (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As Integer) As Boolean

    'New variables moved from frmicon 7/17/02
    Public m_dImageRightX As Double
    ''' <summary>
    ''' These Public Double fields can be read and written by any code holding the form, with
    ''' nothing to check their values. Each starts at 0.0 until assigned.
    ''' </summary>
    Public m_dImageBackY As Double
    Public m_dXPixelImage As Double
    Public m_dYPixelImage As Double
    Public m_dImageLeftX As Double
    Public m_dImageFrontY As Double
    Public m_dOffsetX As Double
    Public m_dOffsetY As Double

    Const IMAGE_ZOOM_FACTOR As Integer = 2

    'board images are created slightly smaller to minimize the areas that are not covered by the image
    Const IMAGE_SIZE_BUFFER As Integer = 4

    'Evrenia variables
    Private m_EvreniaPins() As EvreniaPin
    ''' <summary>
    ''' m_BaseSize and m_GridSize share the BaseSize type but are separate fields, so setting one
    ''' leaves the other untouched.
    ''' </summary>
    Private m_BaseSize As BaseSize
    Private m_GridSize As BaseSize

    ' indicates when the form has finished loading
    Dim m_FormLoaded As Boolean

    ' Control key is pressed signal
    ' Indicates a control key is pressed on this form
    Public Event CtrlKeyPressed As CtrlKeyPressedEventHandler


    ''' <summary>
    ''' Both micron values default to 0.0, so anything that divides by them needs them assigned
    ''' first.
    ''' </summary>
    Private m_XMicrons As Double
    Private m_YMicrons As Double
    ''' <summary>
    ''' The image tab and the grid tab keep separate zoom levels, so zooming one view leaves the
    ''' other's level as it was.
    ''' </summary>
    Private m_ZoomLevel As Integer
    Private m_GridZoomLevel As Integer

    ''' <summary>
    ''' This block of image geometry mirrors the m_Grid block below field for field. Keep the two in
    ''' step when adding or renaming a member.
    ''' </summary>
    Private m_CurrentImageWidth As Integer
    Private m_CurrentImageHeight As Integer
    Private m_CurrentImageRatio As Double
    Private m_CurrentImagePosX As Integer
    Private m_CurrentImagePosY As Integer
    Private m_CurrentImageMaxX As Integer 'image coordinate closest to zero (image size plus position)
    Private m_CurrentImageMaxY As Integer 'image coordinate closest to zero (image size plus position)
    Private m_CurrentImagePanelX As Integer 'canvas coordinate closest to zero (image size plus visibility)
    Private m_CurrentImagePanelY As Integer 'canvas coordinate closest to zero (image size plus visibility)

    ' variables for the Grid tab
    ''' <summary>
    ''' These are the grid-tab counterparts of the m_CurrentImage fields and are stored
    ''' independently of them.
    ''' </summary>
    Private m_GridImageWidth As Integer
    Private m_GridImageHeight As Integer
    Private m_GridImageRatio As Double
    Private m_GridImagePosX As Integer
    Private m_GridImagePosY As Integer
    Private m_GridImageMaxX As Integer 'image coordinate closest to zero (image size plus position)
    Private m_GridImageMaxY As Integer 'image coordinate closest to zero (image size plus position)
    Private m_GridImagePanelX As Integer 'canvas coordinate closest to zero (image size plus visibility)
    Private m_GridImagePanelY As Integer 'canvas coordinate closest to zero (image size plus visibility)
    ''' <summary>
    ''' Bitmap implements IDisposable and holds GDI+ resources that only Dispose or finalization
    ''' releases, so replacing these references does not free the old images at once.
    ''' </summary>
    Private m_SequenceImage As Bitmap
    Private m_SequenceDoubleImage As Bitmap


    ''' <summary>
    ''' m_MouseX/Y and m_MouseRCX/RCY are two independent coordinate pairs, all starting at 0.
    ''' </summary>
    Private m_MouseX As Integer
    Private m_MouseY As Integer
    Private m_MouseRCX As Integer
    Private m_MouseRCY As Integer

    ''' <summary>
    ''' This Boolean defaults to False.
    ''' </summary>
    Private m_BoardTopView As Boolean

    ''' <summary>
    ''' The CAD angle is a Double holding 0.0 until it is assigned.
    ''' </summary>
    Private m_CADAngle As Double

    ''' <summary>
    ''' Despite the field-style m_ prefix, this is a Const. It is fixed at 250 at compile time and
    ''' cannot be changed at run time.
    ''' </summary>
    Private Const m_ZoomIncrement As Integer = 250

    ''' <summary>
    ''' This flag defaults to False.
    ''' </summary>
    Private m_bClearSelections As Boolean

    ''' <summary>
    ''' WithEvents lets handler methods attach with Handles clauses, and assigning a new object to
    ''' such a field detaches those handlers from the old object and attaches them to the new one.
    ''' </summary>
    Friend WithEvents btnLiveStop As System.Windows.Forms.Button
    Friend WithEvents btnLiveCopy As System.Windows.Forms.Button
    Friend WithEvents btnLiveStart As System.Windows.Forms.Button
    Friend WithEvents btnLiveSaveBMP As System.Windows.Forms.Button
    Friend WithEvents btnLiveSelect As System.Windows.Forms.Button
    Friend WithEvents btnLiveCameraSetup As System.Windows.Forms.Button
    Friend WithEvents lblImagePosition As System.Windows.Forms.Label
    ''' <summary>
    ''' At class level Dim declares a Private field, so these three behave like the Private fields
    ''' above. Both Booleans start False and time starts at 0.
    ''' </summary>
    Dim bCADLoaded As Boolean
    Friend WithEvents btnStream As System.Windows.Forms.Button
    Friend WithEvents btnImageFlip As System.Windows.Forms.Button
    ''' <summary>
    ''' The VideoGrabber component is held WithEvents like the buttons, so its events can be handled
    ''' through Handles clauses on this form.
    ''' </summary>
    Friend WithEvents VideoGrabber1 As VidGrab.VideoGrabber
    Friend WithEvents tabGrid As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnGridCancel As System.Windows.Forms.Button
    Friend WithEvents btnGridZoomIn As System.Windows.Forms.Button
    Friend WithEvents btnGridSetBackRight As System.Windows.Forms.Button
    Friend WithEvents btnGridSetFrontLeft As System.Windows.Forms.Button
    Friend WithEvents btnCreateGridComponent As System.Windows.Forms.Button
    Friend WithEvents btnGridZoomOut As System.Windows.Forms.Button
    Friend WithEvents picGrid As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtGridSpacing As System.Windows.Forms.TextBox
    Friend WithEvents chkCreateGridImage As System.Windows.Forms.CheckBox
    Friend WithEvents panelGrid As System.Windows.Forms.Panel
    Friend WithEvents gbGridStyle As System.Windows.Forms.GroupBox
    Friend WithEvents rbGridDifference As System.Windows.Forms.RadioButton
    Friend WithEvents rbGridMerge As System.Windows.Forms.RadioButton
    Friend WithEvents rbGridCurrent As System.Windows.Forms.RadioButton
    Friend WithEvents rbGridNone As System.Windows.Forms.RadioButton
    Friend WithEvents rbPinGrid As System.Windows.Forms.RadioButton
    Friend WithEvents chkCreateGridComponent As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbImageNone As System.Windows.Forms.RadioButton
    Friend WithEvents rbImageCurrent As System.Windows.Forms.RadioButton
    Friend WithEvents rbImageComp As System.Windows.Forms.RadioButton
    Friend WithEvents rbGridSideBySide As System.Windows.Forms.RadioButton
    Friend WithEvents btnGridMaximize As System.Windows.Forms.Button
    Friend WithEvents btnImageMaximize As System.Windows.Forms.Button
    Friend WithEvents rbImageSideBySide As System.Windows.Forms.RadioButton
    Friend WithEvents RbImageMergeDiff As System.Windows.Forms.RadioButton
    Friend WithEvents rbImageMerge As System.Windows.Forms.RadioButton
    Friend WithEvents rbImageReading As System.Windows.Forms.RadioButton
    Friend WithEvents pCADEvrenia As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnEvreniaSync As System.Windows.Forms.Button
    Friend WithEvents btnEvreniaFlip As System.Windows.Forms.Button
    Friend WithEvents btnEvreniaRotate As System.Windows.Forms.Button
    Friend WithEvents btnEvrenia As System.Windows.Forms.Button
    Friend WithEvents lbEvreniaNodes As System.Windows.Forms.ListBox
    Friend WithEvents cbEvreniaNets As System.Windows.Forms.ComboBox
    Friend WithEvents cbEvreniaVias As System.Windows.Forms.ComboBox
    Friend WithEvents cbEvreniaPins As System.Windows.Forms.ComboBox
    Friend WithEvents cbEvreniaComponents As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rbEvreniaRight As System.Windows.Forms.RadioButton
    Friend WithEvents rbEvreniaLeft As System.Windows.Forms.RadioButton
    Friend WithEvents btnEvreniaZoomBoard As System.Windows.Forms.Button
    Friend WithEvents chkEvreniaRight As System.Windows.Forms.CheckBox
    Friend WithEvents chkEvreniaLeft As System.Windows.Forms.CheckBox
    Friend WithEvents tabInstructions As System.Windows.Forms.TabPage
    Friend WithEvents gbInstructionsLevel As System.Windows.Forms.GroupBox
    Friend WithEvents rbInstructionsPin As System.Windows.Forms.RadioButton
    Friend WithEvents rbInstructionsCompNet As System.Windows.Forms.RadioButton
    Friend WithEvents rbInstructionsSequence As System.Windows.Forms.RadioButton
    Friend WithEvents rbInstructionsBoard As System.Windows.Forms.RadioButton
    Friend WithEvents lblLevelInfo As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents btnInstructionsUpdate As System.Windows.Forms.Button
    ''' <summary>
    ''' Two separate instruction editors are declared, a standard RichTextBox and a DevExpress
    ''' RichEditControl. Content set in one does not appear in the other unless it is copied across.
    ''' </summary>
    Friend WithEvents rtbInstructions As System.Windows.Forms.RichTextBox
    Friend WithEvents recImageInstructions As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents btnInstructionsLoadFile As System.Windows.Forms.Button
    Friend WithEvents btnInstructionsRefresh As System.Windows.Forms.Button
    Friend WithEvents lblSide As System.Windows.Forms.Label

    ' required by the windows form designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tabImage As System.Windows.Forms.TabPage
    Friend WithEvents tabCAD As System.Windows.Forms.TabPage
    Friend WithEvents tabViewPCB As System.Windows.Forms.TabPage
    Friend WithEvents tabFile As System.Windows.Forms.TabPage
    Friend WithEvents btnBackRight As System.Windows.Forms.Button
    Friend WithEvents btnFrontLeft As System.Windows.Forms.Button
    Friend WithEvents btnCreateImage As System.Windows.Forms.Button
    ''' <summary>
    ''' The field TabControl has the same name as its type, so inside this class the bare name means
    ''' the field, which is why the type is written fully qualified.
    ''' </summary>
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' OpenFileDialog, SaveFileDialog and ToolTip each share the name of their type, so type
    ''' references in this class need the System.Windows.Forms qualifier.
    ''' </summary>
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents panelImage As System.Windows.Forms.Panel
    Friend WithEvents picImage As System.Windows.Forms.PictureBox
End Class
