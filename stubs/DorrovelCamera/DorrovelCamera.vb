' Stand-in for the DorrovelCamera camera library (no camera here): frames come from the image files of the folder that
' its settings name (FrameFolder, at first from the environment variable DORROVELCAMERA_FRAMES), else from a plain
' test pattern; the settings the calls set are kept, applied to the frames and saved/loaded as XML; the pattern
' matches run on image files through the MsiImageLibrary matcher.

Public Class DorrovelCamera

    ''' <summary>Result of a camera call. The names that mean success are one value, as are the other pairs.</summary>
    Public Enum CameraError As Integer
        CError_No_Error = 0
        NoError = 0
        NO_ERRORS = 0
        CamSuccess = 0
        Success = 0
        Camera_OK = 0
        icerror_ok = 0
        CError_Creation_Failed = 1
        icerror_unknown = 1
        CError_FileCorrupt = 2
        FAILED_GRAB_IMAGE = 3
        ErrorGrabbingImage = 3
        FAILED_PATTERN_MATCH = 4
        icerror_alreadyinitialized = 5
        CError_Not_Initialized = 6
        CError_Invalid_Parameter = 7
    End Enum

    ''' <summary>The camera models the callers name.</summary>
    Public Enum CameraType As Integer
        Magma_Digital = 0
        Phantom_Digital = 1
        Phantom_V310 = 2
        Phantom_V9_1 = 3
        Cognex_Infinity = 4
        Infinity = 5
        Keyence = 6
        Keyence_Analog_Camera = 7
        DFK = 8
        DFK_AF = 9
        Basler = 10
        CAMERA_PIXELINK = 11
        icinteractive = 12
        ictopneedle = 13
    End Enum

    ''' <summary>The settings a camera keeps; its configuration file holds these values.</summary>
    Public Class CameraSettings
        Public Property Gain As Double = 1.0
        Public Property Exposure As Double = 10.0
        Public Property Gamma As Double = 1.0
        Public Property Saturation As Double = 100.0
        Public Property Focus As Integer = 23000
        Public Property WhiteBalanceRed As Double = 1.0
        Public Property WhiteBalanceGreen As Double = 1.0
        Public Property WhiteBalanceBlue As Double = 1.0
        Public Property GreyScale As Boolean = False
        Public Property FrameFolder As String = ""
    End Class

    Private Const cPatternWidth As Integer = 1280
    Private Const cPatternHeight As Integer = 1024
    Private Const cNominalExposure As Double = 10.0
    Private Const cMaxFocus As Integer = 46000

    <DllImport("MsiImageLibrary.dll", EntryPoint:="msiBruteForceTemplateMatchGetCenterOffset", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function msiBruteForceTemplateMatchGetCenterOffset(<MarshalAs(UnmanagedType.LPStr)> ByVal referenceFilename As String, <MarshalAs(UnmanagedType.LPStr)> ByVal templateFilename As String, ByVal minRotationDegrees As Single, ByVal maxRotationDegrees As Single, ByVal rotationStepDegrees As Single, ByRef centerPointX As Single, ByRef centerPointY As Single, ByRef confidence As Single, ByRef score As Double, ByVal fittingMethod As Integer, ByVal lowerEdgeThreshold As Integer, ByVal upperEdgeThreshold As Integer) As Integer
    End Function

    Private m_Settings As New CameraSettings
    Private m_bNI As Boolean
    Private m_bInit As Boolean
    Private m_bActive As Boolean
    Private m_Type As CameraType
    Private m_Display As Object
    Private m_iIndex As Integer
    Private m_iRotation As Integer
    Private m_iFrame As Integer
    Private m_Pattern As Bitmap

    Public Sub New(ByVal bNI As Boolean)
        m_bNI = bNI
        Dim sFolder As String = Environment.GetEnvironmentVariable("DORROVELCAMERA_FRAMES")
        If sFolder IsNot Nothing Then m_Settings.FrameFolder = sFolder
    End Sub

    ''' <summary>The settings this camera keeps (shown by the settings and properties dialogs).</summary>
    Public ReadOnly Property Settings As CameraSettings
        Get
            Return m_Settings
        End Get
    End Property

    ''' <summary>Opens camera number iIndex of the given type. A non-empty sConfiguration is loaded as its configuration.</summary>
    Public Function Init(ByVal eType As CameraType, ByVal Display As Object, ByVal iIndex As Integer, ByVal iParameter As Integer, ByVal iRotation As Integer, ByVal sConfiguration As String) As CameraError
        If m_bInit Then Return CameraError.icerror_alreadyinitialized
        If iIndex < 0 OrElse (iRotation Mod 90) <> 0 Then Return CameraError.CError_Creation_Failed
        m_Type = eType
        m_Display = Display
        m_iIndex = iIndex
        m_iRotation = ((iRotation Mod 360) + 360) Mod 360
        m_iFrame = 0
        m_bInit = True
        If sConfiguration <> "" Then Return LoadConfiguration(sConfiguration)
        Return CameraError.CError_No_Error
    End Function

    Public Function GetInit() As Boolean
        Return m_bInit
    End Function

    Public Function GetCameraType() As CameraType
        Return m_Type
    End Function

    Public Function Activate() As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        m_bActive = True
        Return CameraError.CError_No_Error
    End Function

    Public Function Deactivate() As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        m_bActive = False
        Return CameraError.CError_No_Error
    End Function

    Public Function Close() As CameraError
        m_bActive = False
        m_bInit = False
        If m_Pattern IsNot Nothing Then m_Pattern.Dispose()
        m_Pattern = Nothing
        Return CameraError.CError_No_Error
    End Function

    Public Function ErrorMessage(ByVal eError As CameraError) As String
        Select Case eError
            Case CameraError.CError_No_Error : Return "No error"
            Case CameraError.CError_Creation_Failed : Return "Camera creation failed"
            Case CameraError.CError_FileCorrupt : Return "Camera configuration file is corrupt"
            Case CameraError.FAILED_GRAB_IMAGE : Return "Failed to grab image"
            Case CameraError.FAILED_PATTERN_MATCH : Return "Pattern match failed"
            Case CameraError.icerror_alreadyinitialized : Return "Camera already initialized"
            Case CameraError.CError_Not_Initialized : Return "Camera not initialized"
            Case CameraError.CError_Invalid_Parameter : Return "Invalid parameter"
        End Select
        Return "Unknown camera error " & CInt(eError).ToString
    End Function

    Public Function GetSerialNumber(ByRef sSerialNumber As String) As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        sSerialNumber = ((CInt(m_Type) + 1) * 10000 + m_iIndex + 1).ToString
        Return CameraError.CError_No_Error
    End Function

    ''' <summary>Width and height of the frames GetImage delivers.</summary>
    Public Function GetImageSize(ByRef iWidth As Integer, ByRef iHeight As Integer) As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        Using bmp As Bitmap = RawFrame(False)
            iWidth = bmp.Width
            iHeight = bmp.Height
        End Using
        Return CameraError.CError_No_Error
    End Function

    ''' <summary>
    ''' Grabs a frame with the current settings applied. An existing bmpImage gets the frame drawn into it; Nothing gets a
    ''' new bitmap. A given stream receives the frame as BMP. iStatus is 0 after a grab.
    ''' </summary>
    Public Function GetImage(ByVal iX As Integer, ByVal iY As Integer, ByVal iMode As Integer, ByRef bmpImage As Bitmap, ByRef sImage As Stream, ByRef iStatus As Integer, ByVal sPath As String) As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        Try
            Dim bmpFrame As Bitmap = AdjustedFrame(RawFrame(True))
            If sImage IsNot Nothing Then bmpFrame.Save(sImage, ImageFormat.Bmp)
            If bmpImage Is Nothing Then
                bmpImage = bmpFrame
            Else
                Using g As Graphics = Graphics.FromImage(bmpImage)
                    g.DrawImage(bmpFrame, New Rectangle(0, 0, bmpImage.Width, bmpImage.Height), New Rectangle(iX, iY, bmpFrame.Width - iX, bmpFrame.Height - iY), GraphicsUnit.Pixel)
                End Using
                bmpFrame.Dispose()
            End If
            iStatus = 0
            Return CameraError.CError_No_Error
        Catch ex As Exception
            iStatus = -1
            Return CameraError.FAILED_GRAB_IMAGE
        End Try
    End Function

    Public Function GetGain(ByRef dGain As Double) As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        dGain = m_Settings.Gain
        Return CameraError.CError_No_Error
    End Function

    ''' <summary>A gain of -1 sets it automatically (mean grey of the frame at mid level) and returns the gain chosen.</summary>
    Public Function SetGain(ByRef dGain As Double) As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        If dGain = -1 Then
            dGain = Math.Min(24, Math.Max(0.1, Math.Round(128 / (MeanGrey() * m_Settings.Exposure / cNominalExposure), 1)))
        ElseIf dGain < 0 Then
            Return CameraError.CError_Invalid_Parameter
        End If
        m_Settings.Gain = dGain
        Return CameraError.CError_No_Error
    End Function

    Public Function GetExposure(ByRef dExposure As Double) As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        dExposure = m_Settings.Exposure
        Return CameraError.CError_No_Error
    End Function

    ''' <summary>An exposure of -1 sets it automatically (mean grey of the frame at mid level) and returns the exposure chosen.</summary>
    Public Function SetExposure(ByRef dExposure As Double) As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        If dExposure = -1 Then
            dExposure = Math.Min(994, Math.Max(0.1, Math.Round(128 * cNominalExposure / (MeanGrey() * m_Settings.Gain), 2)))
        ElseIf dExposure <= 0 Then
            Return CameraError.CError_Invalid_Parameter
        End If
        m_Settings.Exposure = dExposure
        Return CameraError.CError_No_Error
    End Function

    Public Function GetGamma(ByRef dGamma As Double) As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        dGamma = m_Settings.Gamma
        Return CameraError.CError_No_Error
    End Function

    Public Function SetGamma(ByVal dGamma As Double) As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        If dGamma <= 0 Then Return CameraError.CError_Invalid_Parameter
        m_Settings.Gamma = dGamma
        Return CameraError.CError_No_Error
    End Function

    Public Function GetSaturation(ByRef dSaturation As Double) As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        dSaturation = m_Settings.Saturation
        Return CameraError.CError_No_Error
    End Function

    Public Function SetSaturation(ByVal dSaturation As Double) As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        If dSaturation < 0 Then Return CameraError.CError_Invalid_Parameter
        m_Settings.Saturation = dSaturation
        Return CameraError.CError_No_Error
    End Function

    Public Function GetFocus(ByRef iFocus As Integer) As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        iFocus = m_Settings.Focus
        Return CameraError.CError_No_Error
    End Function

    Public Function GetFocus() As Integer
        Return m_Settings.Focus
    End Function

    ''' <summary>Moves the focus to iFocus and returns the position reached; -1 (auto) keeps the current position.</summary>
    Public Function SetFocus(ByVal iFocus As Integer, ByRef iNewFocus As Integer) As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        If iFocus <> -1 Then
            If iFocus < 0 OrElse iFocus > cMaxFocus Then Return CameraError.CError_Invalid_Parameter
            m_Settings.Focus = iFocus
        End If
        iNewFocus = m_Settings.Focus
        Return CameraError.CError_No_Error
    End Function

    Public Function IncrementFocus(ByVal iSteps As Integer) As CameraError
        Dim iFocus As Integer
        Return SetFocus(Math.Min(cMaxFocus, m_Settings.Focus + iSteps), iFocus)
    End Function

    Public Function DecrementFocus(ByVal iSteps As Integer) As CameraError
        Dim iFocus As Integer
        Return SetFocus(Math.Max(0, m_Settings.Focus - iSteps), iFocus)
    End Function

    Public Function GetWhiteBalance(ByRef dRed As Double, ByRef dGreen As Double, ByRef dBlue As Double) As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        dRed = m_Settings.WhiteBalanceRed
        dGreen = m_Settings.WhiteBalanceGreen
        dBlue = m_Settings.WhiteBalanceBlue
        Return CameraError.CError_No_Error
    End Function

    ''' <summary>Factors of -1 balance the frame automatically (grey world) and return the factors chosen.</summary>
    Public Function SetWhiteBalance(ByRef dRed As Double, ByRef dGreen As Double, ByRef dBlue As Double) As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        If dRed = -1 OrElse dGreen = -1 OrElse dBlue = -1 Then
            Dim dMean(2) As Double
            Using bmp As Bitmap = RawFrame(False)
                ChannelMeans(bmp, dMean)
            End Using
            Dim dGrey As Double = (dMean(0) + dMean(1) + dMean(2)) / 3
            dRed = Math.Round(dGrey / Math.Max(1, dMean(0)), 3)
            dGreen = Math.Round(dGrey / Math.Max(1, dMean(1)), 3)
            dBlue = Math.Round(dGrey / Math.Max(1, dMean(2)), 3)
        ElseIf dRed < 0 OrElse dGreen < 0 OrElse dBlue < 0 Then
            Return CameraError.CError_Invalid_Parameter
        End If
        m_Settings.WhiteBalanceRed = dRed
        m_Settings.WhiteBalanceGreen = dGreen
        m_Settings.WhiteBalanceBlue = dBlue
        Return CameraError.CError_No_Error
    End Function

    Public Function SetGreyScale(ByVal bGreyScale As Boolean) As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        m_Settings.GreyScale = bGreyScale
        Return CameraError.CError_No_Error
    End Function

    ''' <summary>The configuration file of a name; an empty name is this camera's own file under the local application data.</summary>
    Private Function ConfigurationPath(ByVal sPath As String) As String
        If sPath <> "" Then Return sPath
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "DorrovelCamera", "Camera" & (m_iIndex + 1).ToString & ".xml")
    End Function

    ''' <summary>Writes the settings as XML; its folder is created (a backslash counts as a separator). An empty name is the camera's own file.</summary>
    Public Function SaveConfiguration(ByVal sPath As String) As CameraError
        Try
            sPath = ConfigurationPath(sPath)
            Dim iFolderEnd As Integer = Math.Max(sPath.LastIndexOf("/"c), sPath.LastIndexOf("\"c))
            If iFolderEnd > 0 Then Directory.CreateDirectory(sPath.Substring(0, iFolderEnd))
            Dim xSettings As New XmlWriterSettings
            xSettings.Indent = True
            Using w As XmlWriter = XmlWriter.Create(sPath, xSettings)
                w.WriteStartElement("DorrovelCamera")
                w.WriteAttributeString("Type", m_Type.ToString)
                For Each p In GetType(CameraSettings).GetProperties()
                    w.WriteElementString(p.Name, Convert.ToString(p.GetValue(m_Settings, Nothing), Globalization.CultureInfo.InvariantCulture))
                Next
                w.WriteEndElement()
            End Using
            Return CameraError.CError_No_Error
        Catch ex As Exception
            Return CameraError.CError_FileCorrupt
        End Try
    End Function

    ''' <summary>Reads the settings from XML. A file that is not there leaves the settings as they are; one that can't be read is CError_FileCorrupt.</summary>
    Public Function LoadConfiguration(ByVal sPath As String) As CameraError
        sPath = ConfigurationPath(sPath)
        If Not File.Exists(sPath) Then Return CameraError.CError_No_Error
        Try
            Dim doc As New XmlDocument
            doc.Load(sPath)
            If doc.DocumentElement Is Nothing OrElse doc.DocumentElement.Name <> "DorrovelCamera" Then Return CameraError.CError_FileCorrupt
            Dim loaded As New CameraSettings
            For Each p In GetType(CameraSettings).GetProperties()
                Dim node As XmlNode = doc.DocumentElement.SelectSingleNode(p.Name)
                If node IsNot Nothing Then p.SetValue(loaded, Convert.ChangeType(node.InnerText, p.PropertyType, Globalization.CultureInfo.InvariantCulture), Nothing)
            Next
            m_Settings = loaded
            Return CameraError.CError_No_Error
        Catch ex As Exception
            Return CameraError.CError_FileCorrupt
        End Try
    End Function

    Public Function ShowSettingsDialog() As CameraError
        Return ShowDialog("Camera Settings")
    End Function

    Public Function ShowPropertiesDialog() As CameraError
        Return ShowDialog("Camera Properties")
    End Function

    Private Function ShowDialog(ByVal sTitle As String) As CameraError
        If Not m_bInit Then Return CameraError.CError_Not_Initialized
        Using frm As New Form
            Dim grid As New PropertyGrid
            grid.Dock = DockStyle.Fill
            grid.SelectedObject = m_Settings
            frm.Text = sTitle
            frm.Controls.Add(grid)
            frm.StartPosition = FormStartPosition.CenterParent
            frm.ShowDialog()
        End Using
        Return CameraError.CError_No_Error
    End Function

    ''' <summary>
    ''' Finds the template image in the source image (no rotation). XPos/YPos give the centre of the match, dReturnScore its
    ''' score 0 to 1000; NumberOfMatches is 1 when the score reaches iScore and the template has at least iMinContrast.
    ''' </summary>
    Public Function ColorPatternMatch(ByVal TemplatePath As String, ByVal SourcePath As String, ByRef NumberOfMatches As Integer, ByRef XPos As Double, ByRef YPos As Double, ByVal iMinContrast As Integer, ByVal iScore As Integer, ByVal bSubPixel As Boolean, ByRef dReturnScore As Double) As CameraError
        Dim eError As CameraError = Match(SourcePath, TemplatePath, 0, 0, 1, XPos, YPos, dReturnScore, 1, 100, 200)
        NumberOfMatches = 0
        If eError <> CameraError.CError_No_Error Then Return eError
        If Not bSubPixel Then
            XPos = Math.Round(XPos)
            YPos = Math.Round(YPos)
        End If
        If dReturnScore >= iScore AndAlso Contrast(TemplatePath) >= iMinContrast Then NumberOfMatches = 1
        Return CameraError.CError_No_Error
    End Function

    ''' <summary>
    ''' Finds the template image in the source image over a rotation sweep (brute force). XPos/YPos give the centre of the
    ''' match, dReturnScore its score 0 to 1000, and NumberOfMatches is 1 when one was found. A match closer than
    ''' iExclusionBorder pixels to the edge of the source is not taken.
    ''' </summary>
    Public Function ColorPatternMatchMN(ByVal SourcePath As String, ByVal TemplatePath As String, ByRef NumberOfMatches As Integer, ByRef XPos As Double, ByRef YPos As Double, ByRef dReturnScore As Double, ByVal dMinDegrees As Double, ByVal dMaxDegrees As Double, ByVal dStepDegrees As Double, ByVal fittingMethod As Integer, ByVal lowerEdgeThreshold As Integer, ByVal upperEdgeThreshold As Integer, ByVal iExclusionBorder As Integer, ByVal iCompareMethod As Integer) As CameraError
        Dim eError As CameraError = Match(SourcePath, TemplatePath, dMinDegrees, dMaxDegrees, dStepDegrees, XPos, YPos, dReturnScore, fittingMethod, lowerEdgeThreshold, upperEdgeThreshold)
        NumberOfMatches = 0
        If eError <> CameraError.CError_No_Error Then Return eError
        Dim iWidth As Integer, iHeight As Integer
        Using bmp As New Bitmap(SourcePath)
            iWidth = bmp.Width
            iHeight = bmp.Height
        End Using
        If XPos >= iExclusionBorder AndAlso YPos >= iExclusionBorder AndAlso XPos <= iWidth - iExclusionBorder AndAlso YPos <= iHeight - iExclusionBorder AndAlso dReturnScore > 0 Then NumberOfMatches = 1
        Return CameraError.CError_No_Error
    End Function

    Private Function Match(ByVal SourcePath As String, ByVal TemplatePath As String, ByVal dMinDegrees As Double, ByVal dMaxDegrees As Double, ByVal dStepDegrees As Double, ByRef XPos As Double, ByRef YPos As Double, ByRef dReturnScore As Double, ByVal fittingMethod As Integer, ByVal lowerEdgeThreshold As Integer, ByVal upperEdgeThreshold As Integer) As CameraError
        Try
            Dim fX As Single, fY As Single, fConfidence As Single, dScore As Double
            If msiBruteForceTemplateMatchGetCenterOffset(SourcePath, TemplatePath, CSng(dMinDegrees), CSng(dMaxDegrees), CSng(dStepDegrees), fX, fY, fConfidence, dScore, fittingMethod, lowerEdgeThreshold, upperEdgeThreshold) <> 0 Then Return CameraError.FAILED_PATTERN_MATCH
            XPos = fX
            YPos = fY
            dReturnScore = Math.Round(Math.Max(0, dScore) * 1000, 3)
            Return CameraError.CError_No_Error
        Catch ex As Exception
            Return CameraError.FAILED_PATTERN_MATCH
        End Try
    End Function

    ''' <summary>Difference of the brightest and darkest grey level of an image file.</summary>
    Private Shared Function Contrast(ByVal sPath As String) As Integer
        Dim iMin As Integer = 255, iMax As Integer = 0
        ' A Windows path is read through File, which takes its backslashes as separators (GDI+ takes the name as it is).
        Using bmp As Bitmap = If(File.Exists(sPath), New Bitmap(New MemoryStream(File.ReadAllBytes(sPath))), New Bitmap(sPath))
            For y As Integer = 0 To bmp.Height - 1
                For x As Integer = 0 To bmp.Width - 1
                    Dim c As Color = bmp.GetPixel(x, y)
                    Dim iGrey As Integer = CInt((c.R * 299 + c.G * 587 + c.B * 114) / 1000)
                    iMin = Math.Min(iMin, iGrey)
                    iMax = Math.Max(iMax, iGrey)
                Next
            Next
        End Using
        Return iMax - iMin
    End Function

    ''' <summary>
    ''' The frame as the sensor delivers it: the next image file of the frame folder (in name order, starting with the
    ''' camera's index), else the test pattern; turned by the rotation Init was given; 32-bit ARGB. bAdvance moves on to
    ''' the next file.
    ''' </summary>
    Private Function RawFrame(ByVal bAdvance As Boolean) As Bitmap
        Dim bmp As Bitmap = Nothing
        Dim sFolder As String = m_Settings.FrameFolder
        If sFolder <> "" AndAlso Directory.Exists(sFolder) Then
            Dim files As New List(Of String)
            For Each sFile As String In Directory.GetFiles(sFolder)
                Select Case Path.GetExtension(sFile).ToLowerInvariant()
                    Case ".bmp", ".png", ".jpg", ".jpeg", ".gif", ".tif", ".tiff"
                        files.Add(sFile)
                End Select
            Next
            files.Sort(StringComparer.OrdinalIgnoreCase)
            If files.Count > 0 Then
                Using img As Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(files((m_iIndex + m_iFrame) Mod files.Count))))
                    bmp = New Bitmap(img.Width, img.Height, PixelFormat.Format32bppArgb)
                    Using g As Graphics = Graphics.FromImage(bmp)
                        g.DrawImage(img, 0, 0, img.Width, img.Height)
                    End Using
                End Using
                If bAdvance Then m_iFrame += 1
            End If
        End If
        If bmp Is Nothing Then
            If m_Pattern Is Nothing Then m_Pattern = TestPattern()
            bmp = New Bitmap(m_Pattern.Width, m_Pattern.Height, PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.DrawImageUnscaled(m_Pattern, 0, 0)
            End Using
        End If
        If m_iRotation = 0 Then Return bmp
        ' Turned by drawing (libgdiplus' RotateFlip is not safe on every frame size).
        Dim turned As New Bitmap(If(m_iRotation = 180, bmp.Width, bmp.Height), If(m_iRotation = 180, bmp.Height, bmp.Width), PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(turned)
            g.TranslateTransform(turned.Width / 2.0F, turned.Height / 2.0F)
            g.RotateTransform(m_iRotation)
            g.TranslateTransform(-bmp.Width / 2.0F, -bmp.Height / 2.0F)
            g.DrawImage(bmp, 0, 0, bmp.Width, bmp.Height)
        End Using
        bmp.Dispose()
        Return turned
    End Function

    ''' <summary>A plain test pattern: a grey grid with distinct marks (their places fixed per camera index, none near the centre), and a centre cross.</summary>
    Private Function TestPattern() As Bitmap
        Dim bmp As New Bitmap(cPatternWidth, cPatternHeight, PixelFormat.Format24bppRgb)
        Dim rnd As New Random(1000 + m_iIndex)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.FromArgb(96, 96, 96))
            Using pen As New Pen(Color.FromArgb(128, 128, 128))
                For x As Integer = 0 To cPatternWidth Step 80
                    g.DrawLine(pen, x, 0, x, cPatternHeight)
                Next
                For y As Integer = 0 To cPatternHeight Step 80
                    g.DrawLine(pen, 0, y, cPatternWidth, y)
                Next
            End Using
            For i As Integer = 1 To 120
                Dim iSize As Integer = rnd.Next(8, 40)
                Using brush As New SolidBrush(Color.FromArgb(rnd.Next(30, 256), rnd.Next(30, 256), rnd.Next(30, 256)))
                    Dim iX As Integer = rnd.Next(0, cPatternWidth - iSize), iY As Integer = rnd.Next(0, cPatternHeight - iSize)
                    ' The centre target is kept clear of marks, so a template cut around it matches it symmetrically.
                    If Math.Abs(iX + iSize \ 2 - cPatternWidth \ 2) < 160 + iSize \ 2 AndAlso Math.Abs(iY + iSize \ 2 - cPatternHeight \ 2) < 120 + iSize \ 2 Then Continue For
                    If i Mod 2 = 0 Then
                        g.FillEllipse(brush, iX, iY, iSize, iSize)
                    Else
                        g.FillRectangle(brush, iX, iY, iSize, iSize \ 2 + 4)
                    End If
                End Using
            Next
            Using pen As New Pen(Color.White, 3)
                g.DrawEllipse(pen, cPatternWidth \ 2 - 20, cPatternHeight \ 2 - 20, 40, 40)
                g.DrawLine(pen, cPatternWidth \ 2 - 30, cPatternHeight \ 2, cPatternWidth \ 2 + 30, cPatternHeight \ 2)
                g.DrawLine(pen, cPatternWidth \ 2, cPatternHeight \ 2 - 30, cPatternWidth \ 2, cPatternHeight \ 2 + 30)
            End Using
        End Using
        Return bmp
    End Function

    ''' <summary>The raw frame with gain, exposure, white balance, saturation, grey scale and gamma applied.</summary>
    Private Function AdjustedFrame(ByVal bmp As Bitmap) As Bitmap
        Dim s As CameraSettings = m_Settings
        Dim dLevel As Double = s.Gain * s.Exposure / cNominalExposure
        Dim dSat As Double = If(s.GreyScale, 0, s.Saturation / 100)
        Dim r As Single = CSng(dLevel * s.WhiteBalanceRed), gr As Single = CSng(dLevel * s.WhiteBalanceGreen), b As Single = CSng(dLevel * s.WhiteBalanceBlue)
        If r = 1 AndAlso gr = 1 AndAlso b = 1 AndAlso dSat = 1 AndAlso s.Gamma = 1 Then Return bmp
        ' Saturation mixes each channel with the luminance (weights 0.3, 0.59, 0.11).
        Dim w() As Single = {0.3F, 0.59F, 0.11F}
        Dim f() As Single = {r, gr, b}
        Dim m(4)() As Single
        For i As Integer = 0 To 2
            m(i) = New Single(4) {}
            For j As Integer = 0 To 2
                m(i)(j) = CSng(f(i) * (w(i) * (1 - dSat) + If(i = j, dSat, 0)))
            Next
        Next
        m(3) = New Single() {0, 0, 0, 1, 0}
        m(4) = New Single() {0, 0, 0, 0, 1}
        Dim result As New Bitmap(bmp.Width, bmp.Height, PixelFormat.Format32bppArgb)
        Using attributes As New ImageAttributes, g As Graphics = Graphics.FromImage(result)
            attributes.SetColorMatrix(New ColorMatrix(m))
            If s.Gamma <> 1 Then attributes.SetGamma(CSng(1 / s.Gamma))
            g.DrawImage(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height), 0, 0, bmp.Width, bmp.Height, GraphicsUnit.Pixel, attributes)
        End Using
        bmp.Dispose()
        Return result
    End Function

    Private Function MeanGrey() As Double
        Dim dMean(2) As Double
        Using bmp As Bitmap = RawFrame(False)
            ChannelMeans(bmp, dMean)
        End Using
        Return Math.Max(1, dMean(0) * 0.3 + dMean(1) * 0.59 + dMean(2) * 0.11)
    End Function

    ''' <summary>Mean red, green and blue of a 24-bit frame.</summary>
    Private Shared Sub ChannelMeans(ByVal bmp As Bitmap, ByVal dMean() As Double)
        Dim data As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
        Dim bytes(data.Stride * bmp.Height - 1) As Byte
        Marshal.Copy(data.Scan0, bytes, 0, bytes.Length)
        bmp.UnlockBits(data)
        Dim dSum(2) As Double
        For y As Integer = 0 To bmp.Height - 1
            Dim iRow As Integer = y * data.Stride
            For x As Integer = 0 To bmp.Width - 1
                dSum(2) += bytes(iRow + x * 3)
                dSum(1) += bytes(iRow + x * 3 + 1)
                dSum(0) += bytes(iRow + x * 3 + 2)
            Next
        Next
        For i As Integer = 0 To 2
            dMean(i) = dSum(i) / (bmp.Width * bmp.Height)
        Next
    End Sub

End Class
