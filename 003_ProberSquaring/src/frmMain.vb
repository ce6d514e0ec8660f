Option Strict Off

Imports ProberController.clsProberController
Imports System.Math
Imports TIS.Imaging
Imports System.Net.Mail
Imports DorrovelCamera.DorrovelCamera
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds every control declared below. Each WithEvents field is Nothing until this call
    ''' returns, so no control may be touched before it, and Handles-bound events attach as each
    ''' field is assigned.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form releases its window handle and child controls even
        ' if disposing the component container throws.
        Try
            ' Components are disposed only on the explicit path, where disposing is True, because
            ' from a finalizer other managed objects may already be gone. components stays Nothing
            ' when the designer added no non-visual components, hence the check.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents rbCal8 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCal7 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCal6 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCal5 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCal4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCal3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCal2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCal1 As System.Windows.Forms.RadioButton
    Friend WithEvents lblCalDate As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnVerify As System.Windows.Forms.Button
    Friend WithEvents btnCalLoad As System.Windows.Forms.Button
    Friend WithEvents btnCalSave As System.Windows.Forms.Button
    Friend WithEvents btnCal As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRows As System.Windows.Forms.TextBox
    Friend WithEvents txtColumns As System.Windows.Forms.TextBox
    Friend WithEvents rbCal10 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCal11 As System.Windows.Forms.RadioButton
    Friend WithEvents cboCamera As System.Windows.Forms.ComboBox
    Friend WithEvents lblCamera As System.Windows.Forms.Label
    Friend WithEvents picImage As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread. Its handler may touch controls directly,
    ''' but the form stays unresponsive while it runs.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents gbFocus As System.Windows.Forms.GroupBox
    Friend WithEvents tbFocus As System.Windows.Forms.TrackBar
    Friend WithEvents btnCameraAutoFocus As System.Windows.Forms.Button
    Friend WithEvents gbGain As System.Windows.Forms.GroupBox
    Friend WithEvents tbGain As System.Windows.Forms.TrackBar
    Friend WithEvents btnGainAuto As System.Windows.Forms.Button
    Friend WithEvents btnWhiteBalance As System.Windows.Forms.Button
    Friend WithEvents lblGamma As System.Windows.Forms.Label
    Friend WithEvents lblSaturation As System.Windows.Forms.Label
    Friend WithEvents tbSaturation As System.Windows.Forms.TrackBar
    Friend WithEvents tbGamma As System.Windows.Forms.TrackBar
    Friend WithEvents chkGreyScale As System.Windows.Forms.CheckBox
    Friend WithEvents btnCameraSave As System.Windows.Forms.Button
    Friend WithEvents btnCameraLoad As System.Windows.Forms.Button
    Friend WithEvents lblMouseY As System.Windows.Forms.Label
    Friend WithEvents lblMouseX As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents tbExposure As System.Windows.Forms.TrackBar
    Friend WithEvents btnCameraAutoExposure As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtRingLight As System.Windows.Forms.TextBox
    Friend WithEvents btnSetRingLight As System.Windows.Forms.Button
    Friend WithEvents btn200000minus As System.Windows.Forms.Button
    Friend WithEvents btn200000plus As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbThickLine As System.Windows.Forms.CheckBox
    Friend WithEvents PicHort As System.Windows.Forms.PictureBox
    Friend WithEvents PicVert As System.Windows.Forms.PictureBox
    Friend WithEvents tbLineWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cbTransparentLine As System.Windows.Forms.CheckBox
    Friend WithEvents btnMovePosition1 As System.Windows.Forms.Button
    Friend WithEvents btnMovePosition6 As System.Windows.Forms.Button
    Friend WithEvents btnMovrPosition5 As System.Windows.Forms.Button
    Friend WithEvents btnMovePosition4 As System.Windows.Forms.Button
    Friend WithEvents btnMovePosition3 As System.Windows.Forms.Button
    Friend WithEvents btnMovePosition2 As System.Windows.Forms.Button
    Friend WithEvents btnSetPoisition1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblPosition1X As System.Windows.Forms.Label
    Friend WithEvents lblPosition1Y As System.Windows.Forms.Label
    Friend WithEvents btnUpdatePosition As System.Windows.Forms.Button
    Friend WithEvents lblExposure As System.Windows.Forms.Label
    Friend WithEvents lblFocus As System.Windows.Forms.Label
    Friend WithEvents lblGain As System.Windows.Forms.Label
    Friend WithEvents btn380000Minus As System.Windows.Forms.Button
    Friend WithEvents btn380000Plus As System.Windows.Forms.Button

    ''' <summary>
    ''' Lens-focus handles of the VCD button, switch and range kinds. None has an initializer, so
    ''' each stays Nothing until assigned, and any use must come after that.
    ''' </summary>
    Dim bpLensFocusOnePush As TIS.Imaging.VCDButtonProperty
    Dim spLensFocusOnePushRunning As TIS.Imaging.VCDSwitchProperty
    Dim rpLensFocusValue As TIS.Imaging.VCDRangeProperty
    Dim spLensFocusEnableRegionOfInterest As TIS.Imaging.VCDSwitchProperty
    Dim rpLensFocusLeft As TIS.Imaging.VCDRangeProperty
    Dim rpLensFocusRight As TIS.Imaging.VCDRangeProperty
    Dim rpLensFocusTop As TIS.Imaging.VCDRangeProperty
    Dim rpLensFocusBottom As TIS.Imaging.VCDRangeProperty

    ''' <summary>
    ''' Typed Double despite its gi prefix, so the factor can hold fractional values.
    ''' </summary>
    Dim giZoomFactor As Double 'screen zoom factor
    ''' <summary>
    ''' IC Imaging Control frame-filter type. The field is Nothing until a filter instance is stored
    ''' in it.
    ''' </summary>
    Dim gRotateFlipFilter As FrameFilter

    ''' <summary>
    ''' Nothing until a controller object is created and assigned. Any call through it before then
    ''' raises NullReferenceException.
    ''' </summary>
    Dim gProberController As ProberController.clsProberController
    Dim gbaMessage() As Byte

    ''' <summary>
    ''' These four start at -1 instead of the default 0, so a setting that was never assigned can be
    ''' told apart from a real value of 0.
    ''' </summary>
    Dim giCamera1 As Integer = -1
    Dim giCamera2 As Integer = -1
    Dim giRingLight1 As Integer = -1
    Dim giRingLight2 As Integer = -1
    Dim gbMfgMode As Boolean
    Dim gsReferencePath As String
    ''' <summary>
    ''' Reference and template sizes are both 4:3, since 320/240 and 60/45 each reduce to 4/3. The
    ''' template is 60/320 = 45/240 = 0.1875 of the reference on each axis.
    ''' </summary>
    Dim giRefSizeX As Integer = 320
    Dim giRefSizeY As Integer = 240
    Dim gsTemplatePath As String
    Dim giTempSizeX As Integer = 60
    Dim giTempSizeY As Integer = 45
    Dim giStartXLoc As Integer
    Dim giStartYLoc As Integer
    ''' <summary>
    ''' Taken as evenly spaced points, the calibration grid spans 11 × 40000 = 440000 by 9 × 40000 =
    ''' 360000. The verify grid spans 45 × 10000 = 450000 by 37 × 10000 = 370000, which is one 10000
    ''' step further on each axis.
    ''' </summary>
    Dim giGridSpacing As Integer = 10000
    Dim giCalGridSpacing As Integer = 40000
    Dim giVerifyCalXCount As Integer = 46
    Dim giVerifyCalYCount As Integer = 38
    Dim giCalXCount As Integer = 12
    Dim giCalYCount As Integer = 10
    Dim gbCalLoaded As Boolean = False
    ''' <summary>
    ''' VB array bounds are upper indices, so each table has 12 × 10 = 120 cells, indexed 0..11 by
    ''' 0..9. Field initializers run in declaration order, so the bounds come from giCalXCount and
    ''' giCalYCount as initialized above. Changing those counts later does not resize these arrays
    ''' without a ReDim.
    ''' </summary>
    Dim giCalX(giCalXCount - 1, giCalYCount - 1) As Integer
    Dim giCalY(giCalXCount - 1, giCalYCount - 1) As Integer
    Dim gbCalRunning As Boolean
    Dim gStartTime As Date
    Dim gsSerialNumber As String
    Dim gsProberCalibartionPath As String
    Dim gCamera1 As DorrovelCamera.DorrovelCamera
    Dim gCamera2 As DorrovelCamera.DorrovelCamera
    Dim bImageCapture As Boolean

    ''' <summary>
    ''' This native matcher reads image files, not in-memory bitmaps, so the reference and template
    ''' must already exist on disk under the passed paths. Strings go out as null-terminated ANSI
    ''' text (LPStr), so each path must be representable in the system code page. The center,
    ''' confidence and score come back through the ByRef arguments, alongside the Integer result.
    ''' </summary>
    <DllImport("MsiImageLibrary.dll", EntryPoint:="msiBruteForceTemplateMatchGetCenterOffset", CallingConvention:=CallingConvention.Cdecl)> _
    Private Shared Function msiBruteForceTemplateMatchGetCenterOffset(<MarshalAs(UnmanagedType.LPStr)> ByVal referenceFilename As String, <MarshalAs(UnmanagedType.LPStr)> ByVal templateFilename As String, ByVal minRotationDegrees As Single, ByVal maxRotationDegrees As Single, ByVal rotationStepDegrees As Single, ByRef centerPointX As Single, ByRef centerPointY As Single, ByRef confidence As Single, ByRef score As Double, ByVal fittingMethod As Integer, ByVal lowerEdgeThreshold As Integer, ByVal upperEdgeThreshold As Integer) As Integer
    End Function

    ''' <summary>
    ''' It has the same file-based contract and outputs as the brute-force call. It takes an
    ''' exclusion border and a match method in place of the fitting method and the two edge
    ''' thresholds. Both imports are Cdecl, so the caller cleans the stack and the declared
    ''' convention must match the library.
    ''' </summary>
    <DllImport("MsiImageLibrary.dll", EntryPoint:="msiSimilarityTemplateMatchGetCenterOffset", CallingConvention:=CallingConvention.Cdecl)> _
    Private Shared Function msiSimilarityTemplateMatchGetCenterOffset(<MarshalAs(UnmanagedType.LPStr)> ByVal referenceFilename As String, <MarshalAs(UnmanagedType.LPStr)> ByVal templateFilename As String, ByVal minRotationDegrees As Single, ByVal maxRotationDegrees As Single, ByVal rotationStepDegrees As Single, ByRef centerPointX As Single, ByRef centerPointY As Single, ByRef confidence As Single, ByRef score As Double, ByVal exclusionBorder As Integer, ByVal matchMethod As Integer) As Integer
    End Function

    ''' <summary>
    ''' Takes no arguments and returns text from the same native library as the two matchers.
    ''' </summary>
    <DllImport("MsiImageLibrary.dll", EntryPoint:="msiVersion", CallingConvention:=CallingConvention.Cdecl)> _
    Private Shared Function msiVersion() As String
    End Function


    ''' <summary>
    ''' These follow OpenCV's template-matching method numbering. With the two SQDIFF variants the
    ''' best match has the lowest score, and with the CCORR and CCOEFF variants the highest. Among
    ''' the normed forms, SQDIFF_NORMED and CCORR_NORMED run 0 to 1, while CCOEFF_NORMED runs -1 to
    ''' 1.
    ''' </summary>
    Const CV_TM_SQDIFF As Integer = 0
    Const CV_TM_SQDIFF_NORMED As Integer = 1
    Const CV_TM_CCORR As Integer = 2
    Const CV_TM_CCORR_NORMED As Integer = 3
    Const CV_TM_CCOEFF As Integer = 4
    Const CV_TM_CCOEFF_NORMED As Integer = 5


    ''''''''''''''''''''''end of definition

    Dim gCropX As Integer = 1280
    ''' <summary>
    ''' Together with gCropX this gives 1280 by 960, exactly four times giRefSizeX by giRefSizeY on
    ''' each axis (1280 / 320 = 960 / 240 = 4).
    ''' </summary>
    Dim gCropY As Integer = 960
    ''' <summary>
    ''' Top and base each keep separate X and Y values because the axes differ: 39.22 against 39.23
    ''' for top, and 63.9 against 64.5 for base.
    ''' </summary>
    Dim gTopPixelX As Double = 39.22
    Dim gTopPixelY As Double = 39.23
    Dim gBasePixelX As Double = 63.9
    Dim gBasePixelY As Double = 64.5

    ''' <summary>
    ''' Two widths are kept side by side: giLineThickness starts at 1 and giThickLine holds 5.
    ''' </summary>
    Dim giLineThickness As Integer = 1
    Dim giThickLine As Integer = 5
    Dim giPos1X As Integer
    Dim giPos1Y As Integer
    Dim giAccuracy As Integer = 4
    ''' <summary>
    ''' ProberType resolves through the Imports of ProberController.clsProberController, which
    ''' brings that class's nested types and shared members into scope without qualification.
    ''' </summary>
    Dim gProberType As ProberType
End Class
