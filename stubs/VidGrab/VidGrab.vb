' Stand-in for the frame-grabber control (VidGrab.VideoGrabber): a plain control for one video device, the camera of the camera stand-in (DorrovelCamera), that shows its frames while previewing and writes the shown frame to the clipboard or a BMP file; only the members ZenmeLia calls or its designer sets.

Namespace VidGrab

    ''' <summary>
    ''' Shows a camera's frames in a WinForms control and saves the frame on screen. StartPreview
    ''' accepts VideoDevice only as an index into the CRLF-separated VideoDevices list, which holds
    ''' one name, so only 0 passes. It then opens a DorrovelCamera, grabs a first frame at once and
    ''' starts a timer every CInt(1000 / FrameRate) ms, or 67 ms when FrameRate is 0 and 15 is used.
    ''' Each tick disposes the previous Bitmap in m_Frame and stores the new one, and OnPaint
    ''' stretches it over the client area. PausePreview and ResumePreview only stop and restart that
    ''' timer, leaving the camera open and the last frame shown, while StopPreview closes the
    ''' camera. CaptureFrameTo works only between StartPreview and StopPreview, copying m_Frame to
    ''' the clipboard or a BMP file. Apart from FrameRate, VideoDevice and DoubleBuffered, the
    ''' settable properties only hold what they are given.
    ''' </summary>
    Public Enum TFrameCaptureDest
        fc_BmpFile = 0
        fc_Clipboard = 1
    End Enum

    Public Enum TDialog
        dlg_VideoDevice = 0
        dlg_StreamConfig = 1
    End Enum

    Public Enum TAero
        Value0 = 0
    End Enum

    Public Enum TApplicationPriority
        Value0 = 0
    End Enum

    Public Enum TASFDeinterlaceMode
        Value0 = 0
    End Enum

    Public Enum TASFProfileVersion
        Value0 = 0
    End Enum

    Public Enum TAspectRatio
        Value2 = 2
    End Enum

    Public Enum TAudioChannelRenderMode
        Value0 = 0
    End Enum

    Public Enum TAudioFormat
        Value0 = 0
    End Enum

    Public Enum TAudioSource
        Value0 = 0
    End Enum

    Public Enum TAutoFileName
        Value0 = 0
    End Enum

    Public Enum TCardinalDirection
        Value7 = 7
    End Enum

    Public Enum TCompressionMode
        Value0 = 0
    End Enum

    Public Enum TCompressionType
        Value0 = 0
    End Enum

    Public Enum TCursors
        Value0 = 0
        Value11 = 11
    End Enum

    Public Enum TDVSize
        Value0 = 0
    End Enum

    Public Enum TDVVideoFormat
        Value1 = 1
    End Enum

    Public Enum TDVVideoStandard
        Value0 = 0
    End Enum

    Public Enum TFileSort
        Value0 = 0
    End Enum

    Public Enum TFrameGrabber
        Value0 = 0
    End Enum

    Public Enum TFrameGrabberRGBFormat
        Value0 = 0
    End Enum

    Public Enum TJPEGPerformance
        Value0 = 0
    End Enum

    Public Enum TLogoLayout
        Value1 = 1
    End Enum

    Public Enum TMpegStreamType
        Value0 = 0
    End Enum

    Public Enum TMultiplexedRole
        Value0 = 0
    End Enum

    Public Enum TNetworkStreaming
        Value0 = 0
    End Enum

    Public Enum TNetworkStreamingType
        Value0 = 0
    End Enum

    Public Enum TNotificationMethod
        Value1 = 1
    End Enum

    Public Enum TRawSampleCaptureLocation
        Value0 = 0
    End Enum

    Public Enum TRecordingMethod
        Value0 = 0
        Value1 = 1
    End Enum

    Public Enum TRecordingSize
        Value0 = 0
    End Enum

    Public Enum TRecordingTimer
        Value0 = 0
    End Enum

    Public Enum TSynchronizationRole
        Value0 = 0
    End Enum

    Public Enum TSyncPreview
        Value0 = 0
    End Enum

    Public Enum TTextOverlayAlign
        Value0 = 0
    End Enum

    Public Enum TThreadPriority
        Value3 = 3
    End Enum

    Public Enum TTunerInputType
        Value0 = 0
    End Enum

    Public Enum TTunerMode
        Value0 = 0
    End Enum

    Public Enum TVideoDeinterlacing
        Value0 = 0
    End Enum

    Public Enum TVideoRenderer
        Value0 = 0
    End Enum

    Public Enum TVideoRendererExternal
        Value0 = 0
    End Enum

    Public Enum TVideoRotation
        Value0 = 0
    End Enum

    Public Enum TVideoSource
        Value0 = 0
    End Enum

    Public Enum TVuMeter
        Value0 = 0
    End Enum

    Public Enum TWebcamStillCaptureButton
        Value0 = 0
    End Enum
    ''' <summary>
    ''' The grabber. Its video device is the camera of the camera stand-in (DorrovelCamera); while the
    ''' preview runs it takes a frame from that camera at FrameRate (15 a second when that is not set)
    ''' and shows it scaled to the control.
    ''' </summary>
    Public Class VideoGrabber
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private Const CameraDevice As String = "DorrovelCamera"
        Private WithEvents m_FrameTimer As New Timer
        Private m_Devices As String = CameraDevice
        Private m_Camera As DorrovelCamera.DorrovelCamera
        Private m_Frame As Bitmap
        Private m_Previewing As Boolean
        Private m_Paused As Boolean

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public Property Version As String = ""
        Public Property Display_AutoSize As Boolean
        Public Property VideoDevice As Integer

        ''' <summary>The sources found by the last RefreshDevicesAndCompressorsLists, one a line.</summary>
        Public ReadOnly Property VideoDevices As String
            Get
                Return m_Devices
            End Get
        End Property

        ''' <summary>
        ''' The library scans the system for capture devices and compressors here; this stub always
        ''' resets the list to the single camera name, so any VideoDevice other than 0 makes
        ''' StartPreview return False.
        ''' </summary>
        Public Sub RefreshDevicesAndCompressorsLists()
            m_Devices = CameraDevice
        End Sub

        ''' <summary>Opens the chosen camera and shows its frames; False when no device is chosen or the camera fails.</summary>
        Public Function StartPreview() As Boolean
            If VideoDevice < 0 OrElse VideoDevice >= m_Devices.Split(New String() {vbCrLf}, StringSplitOptions.None).Length Then Return False
            If m_Camera Is Nothing Then
                m_Camera = New DorrovelCamera.DorrovelCamera(False)
                If m_Camera.Init(DorrovelCamera.DorrovelCamera.CameraType.DFK, Me, VideoDevice, 0, 0, "") <> DorrovelCamera.DorrovelCamera.CameraError.CError_No_Error OrElse m_Camera.Activate() <> DorrovelCamera.DorrovelCamera.CameraError.CError_No_Error Then
                    m_Camera = Nothing
                    Return False
                End If
            End If
            m_Previewing = True
            m_Paused = False
            NextFrame()
            m_FrameTimer.Interval = CInt(1000 / If(FrameRate > 0, FrameRate, 15))
            m_FrameTimer.Start()
            Return True
        End Function

        Public Function StopPreview() As Boolean
            Dim wasRunning As Boolean = m_Previewing
            m_Previewing = False
            m_Paused = False
            m_FrameTimer.Stop()
            If m_Camera IsNot Nothing Then m_Camera.Close()
            m_Camera = Nothing
            Invalidate()
            Return wasRunning
        End Function

        ''' <summary>True when a running preview was paused.</summary>
        Public Function PausePreview() As Boolean
            If Not m_Previewing OrElse m_Paused Then Return False
            m_Paused = True
            m_FrameTimer.Stop()
            Return True
        End Function

        Public Function ResumePreview() As Boolean
            If Not m_Previewing OrElse Not m_Paused Then Return False
            m_Paused = False
            m_FrameTimer.Start()
            Return True
        End Function

        Public Sub Display_SetLocation(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer)
            Bounds = New Rectangle(left, top, width, height)
        End Sub

        ''' <summary>
        ''' The library chooses the device's supported video size nearest to the one asked for; this
        ''' stub changes nothing and only reports whether both width and height are positive.
        ''' </summary>
        Public Function UseNearestVideoSize(ByVal width As Integer, ByVal height As Integer, ByVal stretch As Boolean) As Boolean
            Return width > 0 AndAlso height > 0
        End Function

        ''' <summary>
        ''' The library opens the device's own video-device or stream-format settings dialog; this
        ''' stub only shows a message box with the source name and the last frame's size (or "-"
        ''' before any frame) and always returns True without changing any setting.
        ''' </summary>
        Public Function ShowDialog(ByVal dialog As TDialog) As Boolean
            Dim sSize As String = If(m_Frame Is Nothing, "-", m_Frame.Width & " x " & m_Frame.Height)
            MessageBox.Show(Me, "Video source: " & CameraDevice & vbCrLf & "Frame size: " & sSize, dialog.ToString())
            Return True
        End Function

        ''' <summary>Writes the frame now shown to the clipboard or to a BMP file; False when no preview runs.</summary>
        Public Function CaptureFrameTo(ByVal dest As TFrameCaptureDest, ByVal fileName As String) As Boolean
            If Not m_Previewing OrElse m_Frame Is Nothing Then Return False
            Select Case dest
                Case TFrameCaptureDest.fc_Clipboard
                    Clipboard.SetImage(m_Frame)
                Case TFrameCaptureDest.fc_BmpFile
                    If String.IsNullOrEmpty(fileName) Then Return False
                    m_Frame.Save(fileName, Imaging.ImageFormat.Bmp)
            End Select
            Return True
        End Function

        Private Sub m_FrameTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_FrameTimer.Tick
            NextFrame()
        End Sub

        ''' <summary>Takes the next frame from the camera and shows it.</summary>
        Private Sub NextFrame()
            Dim frame As Bitmap = Nothing
            Dim iStatus As Integer
            If m_Camera.GetImage(0, 0, 0, frame, Nothing, iStatus, "") <> DorrovelCamera.DorrovelCamera.CameraError.CError_No_Error Then Return
            If m_Frame IsNot Nothing Then m_Frame.Dispose()
            m_Frame = frame
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If m_Previewing AndAlso m_Frame IsNot Nothing Then
                e.Graphics.DrawImage(m_Frame, ClientRectangle)
            Else
                e.Graphics.Clear(BackColor)
            End If
            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                m_FrameTimer.Dispose()
                If m_Camera IsNot Nothing Then m_Camera.Close()
                If m_Frame IsNot Nothing Then m_Frame.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        ' Settings the designer gives the grabber; the camera's frames do not depend on them.
        Public Property AdjustOverlayAspectRatio As Boolean
        Public Property AdjustPixelAspectRatio As Boolean
        Public Property Aero As TAero
        Public Property AnalogVideoStandard As Integer
        Public Property ApplicationPriority As TApplicationPriority
        Public Property ASFAudioBitRate As Integer
        Public Property ASFAudioChannels As Integer
        Public Property ASFBufferWindow As Integer
        Public Property ASFDeinterlaceMode As TASFDeinterlaceMode
        Public Property ASFFixedFrameRate As Boolean
        Public Property ASFMediaServerPublishingPoint As String
        Public Property ASFMediaServerRemovePublishingPointAfterDisconnect As Boolean
        Public Property ASFMediaServerTemplatePublishingPoint As String
        Public Property ASFNetworkMaxUsers As Integer
        Public Property ASFNetworkPort As Integer
        Public Property ASFProfile As Integer
        Public Property ASFProfileFromCustomFile As String
        Public Property ASFProfileVersion As TASFProfileVersion
        Public Property ASFVideoBitRate As Integer
        Public Property ASFVideoFrameRate As Double
        Public Property ASFVideoHeight As Integer
        Public Property ASFVideoMaxKeyFrameSpacing As Integer
        Public Property ASFVideoQuality As Integer
        Public Property ASFVideoWidth As Integer
        Public Property AspectRatioToUse As Double
        Public Property AssociateAudioAndVideoDevices As Boolean
        Public Property AudioBalance As Integer
        Public Property AudioChannelRenderMode As TAudioChannelRenderMode
        Public Property AudioCompressor As Integer
        Public Property AudioDevice As Integer
        Public Property AudioDeviceRendering As Boolean
        Public Property AudioFormat As TAudioFormat
        Public Property AudioInput As Integer
        Public Property AudioInputBalance As Integer
        Public Property AudioInputLevel As Integer
        Public Property AudioInputMono As Boolean
        Public Property AudioPeakEvent As Boolean
        Public Property AudioRecording As Boolean
        Public Property AudioRenderer As Integer
        Public Property AudioSource As TAudioSource
        Public Property AudioStreamNumber As Integer
        Public Property AudioSyncAdjustment As Integer
        Public Property AudioSyncAdjustmentEnabled As Boolean
        Public Property AudioVolume As Integer
        Public Property AutoConnectRelatedPins As Boolean
        Public Property AutoFileName As TAutoFileName
        Public Property AutoFileNameDateTimeFormat As String
        Public Property AutoFileNameMinDigits As Integer
        Public Property AutoFilePrefix As String
        Public Property AutoRefreshPreview As Boolean
        Public Property AutoStartPlayer As Boolean
        Public Property AVIDurationUpdated As Boolean
        Public Property AVIFormatOpenDML As Boolean
        Public Property AVIFormatOpenDMLCompatibilityIndex As Boolean
        Public Property BackgroundColor As Integer
        Public Property BufferCount As Integer
        Public Property BurstCount As Integer
        Public Property BurstInterval As Integer
        Public Property BurstMode As Boolean
        Public Property BurstType As TFrameCaptureDest
        Public Property BusyCursor As TCursors
        Public Property CameraControlSettings As Boolean
        Public Property CaptureFileExt As String
        Public Property ColorKey As Integer
        Public Property ColorKeyEnabled As Boolean
        Public Property CompressionMode As TCompressionMode
        Public Property CompressionType As TCompressionType
        Public Property Cropping_Enabled As Boolean
        Public Property Cropping_Height As Integer
        Public Property Cropping_Outbounds As Boolean
        Public Property Cropping_Width As Integer
        Public Property Cropping_X As Integer
        Public Property Cropping_Y As Integer
        Public Property Cropping_Zoom As Double
        Public Property Display_Active As Boolean
        Public Property Display_AlphaBlendEnabled As Boolean
        Public Property Display_AlphaBlendValue As Integer
        Public Property Display_AspectRatio As TAspectRatio
        Public Property Display_Embedded As Boolean
        Public Property Display_FullScreen As Boolean
        Public Property Display_Height As Integer
        Public Property Display_Left As Integer
        Public Property Display_Monitor As Integer
        Public Property Display_MouseMovesWindow As Boolean
        Public Property Display_PanScanRatio As Integer
        Public Property Display_StayOnTop As Boolean
        Public Property Display_Top As Integer
        Public Property Display_TransparentColorEnabled As Boolean
        Public Property Display_TransparentColorValue As Integer
        Public Property Display_VideoPortEnabled As Boolean
        Public Property Display_Visible As Boolean
        Public Property Display_Width As Integer
        ''' <summary>The control's own double buffering (Protected in Control), open to the designer.</summary>
        Public Shadows Property DoubleBuffered As Boolean
            Get
                Return MyBase.DoubleBuffered
            End Get
            Set(ByVal value As Boolean)
                MyBase.DoubleBuffered = value
            End Set
        End Property
        Public Property DroppedFramesPollingInterval As Integer
        Public Property DualDisplay_Active As Boolean
        Public Property DualDisplay_AlphaBlendEnabled As Boolean
        Public Property DualDisplay_AlphaBlendValue As Integer
        Public Property DualDisplay_AspectRatio As TAspectRatio
        Public Property DualDisplay_AutoSize As Boolean
        Public Property DualDisplay_Embedded As Boolean
        Public Property DualDisplay_FullScreen As Boolean
        Public Property DualDisplay_Height As Integer
        Public Property DualDisplay_Left As Integer
        Public Property DualDisplay_Monitor As Integer
        Public Property DualDisplay_MouseMovesWindow As Boolean
        Public Property DualDisplay_PanScanRatio As Integer
        Public Property DualDisplay_StayOnTop As Boolean
        Public Property DualDisplay_Top As Integer
        Public Property DualDisplay_TransparentColorEnabled As Boolean
        Public Property DualDisplay_TransparentColorValue As Integer
        Public Property DualDisplay_VideoPortEnabled As Boolean
        Public Property DualDisplay_Visible As Boolean
        Public Property DualDisplay_Width As Integer
        Public Property DVDateTimeEnabled As Boolean
        Public Property DVDiscontinuityMinimumInterval As Integer
        Public Property DVDTitle As Integer
        Public Property DVEncoder_VideoFormat As TDVVideoFormat
        Public Property DVEncoder_VideoResolution As TDVSize
        Public Property DVEncoder_VideoStandard As TDVVideoStandard
        Public Property DVRecordingInNativeFormatSeparatesStreams As Boolean
        Public Property DVReduceFrameRate As Boolean
        Public Property DVRgb219 As Boolean
        Public Property DVTimeCodeEnabled As Boolean
        Public Property EventNotificationSynchrone As Boolean
        Public Property FixFlickerOrBlackCapture As Boolean
        Public Property FrameCaptureHeight As Integer
        Public Property FrameCaptureWidth As Integer
        Public Property FrameCaptureWithoutOverlay As Boolean
        Public Property FrameCaptureZoomSize As Integer
        Public Property FrameGrabber As TFrameGrabber
        Public Property FrameGrabberRGBFormat As TFrameGrabberRGBFormat
        Public Property FrameNumberStartsFromZero As Boolean
        Public Property FrameRate As Double
        Public Property HoldRecording As Boolean
        Public Property ImageOverlay_AlphaBlend As Boolean
        Public Property ImageOverlay_AlphaBlendValue As Integer
        Public Property ImageOverlay_ChromaKey As Boolean
        Public Property ImageOverlay_ChromaKeyLeewayPercent As Integer
        Public Property ImageOverlay_ChromaKeyRGBColor As Integer
        Public Property ImageOverlay_Height As Integer
        Public Property ImageOverlay_LeftLocation As Integer
        Public Property ImageOverlay_RotationAngle As Double
        Public Property ImageOverlay_StretchToVideoSize As Boolean
        Public Property ImageOverlay_TopLocation As Integer
        Public Property ImageOverlay_Transparent As Boolean
        Public Property ImageOverlay_TransparentColorValue As Integer
        Public Property ImageOverlay_UseTransparentColor As Boolean
        Public Property ImageOverlay_Width As Integer
        Public Property ImageOverlayEnabled As Boolean
        Public Property ImageOverlaySelector As Integer
        Public Property IPCameraURL As String
        Public Property JPEGPerformance As TJPEGPerformance
        Public Property JPEGProgressiveDisplay As Boolean
        Public Property JPEGQuality As Integer
        Public Property LicenseString As String
        Public Property LogoDisplayed As Boolean
        Public Property LogoLayout As TLogoLayout
        Public Property MixAudioSamples_CurrentSourceLevel As Integer
        Public Property MixAudioSamples_ExternalSourceLevel As Integer
        Public Property Mixer_MosaicColumns As Integer
        Public Property Mixer_MosaicLines As Integer
        Public Property MotionDetector_CompareBlue As Boolean
        Public Property MotionDetector_CompareGreen As Boolean
        Public Property MotionDetector_CompareRed As Boolean
        Public Property MotionDetector_Enabled As Boolean
        Public Property MotionDetector_GreyScale As Boolean
        Public Property MotionDetector_Grid As String
        Public Property MotionDetector_MaxDetectionsPerSecond As Double
        Public Property MotionDetector_ReduceCPULoad As Integer
        Public Property MotionDetector_ReduceVideoNoise As Boolean
        Public Property MotionDetector_Triggered As Boolean
        Public Property MouseWheelEventEnabled As Boolean
        Public Property MpegStreamType As TMpegStreamType
        Public Property MultiplexedInputEmulation As Boolean
        Public Property MultiplexedRole As TMultiplexedRole
        Public Property MultiplexedStabilizationDelay As Integer
        Public Property MultiplexedSwitchDelay As Integer
        Public Property Multiplexer As Integer
        Public Property MuteAudioRendering As Boolean
        Public Property NetworkStreaming As TNetworkStreaming
        Public Property NetworkStreamingType As TNetworkStreamingType
        Public Property NormalCursor As TCursors
        Public Property NotificationMethod As TNotificationMethod
        Public Property NotificationPriority As TThreadPriority
        Public Property NotificationSleepTime As Integer
        Public Property OnFrameBitmapEventSynchrone As Boolean
        Public Property OverlayAfterTransform As Boolean
        Public Property OwnerObject As Object
        Public Property PlayerAudioRendering As Boolean
        Public Property PlayerDuration As Long
        Public Property PlayerDVSize As TDVSize
        Public Property PlayerFastSeekSpeedRatio As Integer
        Public Property PlayerFileName As String
        Public Property PlayerForcedCodec As String
        Public Property PlayerFramePosition As Long
        Public Property PlayerRefreshPausedDisplay As Boolean
        Public Property PlayerRefreshPausedDisplayFrameRate As Double
        Public Property PlayerSpeedRatio As Double
        Public Property PlayerTimePosition As Long
        Public Property PlayerTrackBarSynchrone As Boolean
        Public Property PlaylistIndex As Integer
        Public Property PreallocCapFileCopiedAfterRecording As Boolean
        Public Property PreallocCapFileEnabled As Boolean
        Public Property PreallocCapFileName As String
        Public Property PreallocCapFileSizeInMB As Integer
        Public Property PreviewZoomSize As Integer
        Public Property QuickDeviceInitialization As Boolean
        Public Property RawAudioSampleCapture As Boolean
        Public Property RawCaptureAsyncEvent As Boolean
        Public Property RawSampleCaptureLocation As TRawSampleCaptureLocation
        Public Property RawVideoSampleCapture As Boolean
        Public Property RecordingAudioBitRate As Integer
        Public Property RecordingBacktimedFramesCount As Integer
        Public Property RecordingCanPause As Boolean
        Public Property RecordingFileName As String
        Public Property RecordingInNativeFormat As Boolean
        Public Property RecordingMethod As TRecordingMethod
        Public Property RecordingOnMotion_Enabled As Boolean
        Public Property RecordingOnMotion_MotionThreshold As Double
        Public Property RecordingOnMotion_NoMotionPauseDelayMs As Integer
        Public Property RecordingPauseCreatesNewFile As Boolean
        Public Property RecordingSize As TRecordingSize
        Public Property RecordingTimer As TRecordingTimer
        Public Property RecordingTimerInterval As Integer
        Public Property RecordingVideoBitRate As Integer
        Public Property Reencoding_IncludeAudioStream As Boolean
        Public Property Reencoding_IncludeVideoStream As Boolean
        Public Property Reencoding_Method As TRecordingMethod
        Public Property Reencoding_NewVideoClip As String
        Public Property Reencoding_SourceVideoClip As String
        Public Property Reencoding_StartFrame As Long
        Public Property Reencoding_StartTime As Long
        Public Property Reencoding_StopFrame As Long
        Public Property Reencoding_StopTime As Long
        Public Property Reencoding_UseAudioCompressor As Boolean
        Public Property Reencoding_UseFrameGrabber As Boolean
        Public Property Reencoding_UseVideoCompressor As Boolean
        Public Property Reencoding_WMVOutput As Boolean
        Public Property ScreenRecordingLayeredWindows As Boolean
        Public Property ScreenRecordingMonitor As Integer
        Public Property ScreenRecordingNonVisibleWindows As Boolean
        Public Property ScreenRecordingThroughClipboard As Boolean
        Public Property ScreenRecordingWithCursor As Boolean
        Public Property SendToDV_DeviceIndex As Integer
        Public Property SpeakerBalance As Integer
        Public Property SpeakerControl As Boolean
        Public Property SpeakerVolume As Integer
        Public Property StoragePath As String
        Public Property StoreDeviceSettingsInRegistry As Boolean
        Public Property SyncCommands As Boolean
        Public Property SynchronizationRole As TSynchronizationRole
        Public Property Synchronized As Boolean
        Public Property SyncPreview As TSyncPreview
        Public Property TextOverlay_Align As TTextOverlayAlign
        Public Property TextOverlay_BkColor As Integer
        Public Property TextOverlay_Enabled As Boolean
        Public Property TextOverlay_FontColor As Integer
        Public Property TextOverlay_Left As Integer
        Public Property TextOverlay_Right As Integer
        Public Property TextOverlay_Scrolling As Boolean
        Public Property TextOverlay_ScrollingSpeed As Integer
        Public Property TextOverlay_Selector As Integer
        Public Property TextOverlay_Shadow As Boolean
        Public Property TextOverlay_ShadowColor As Integer
        Public Property TextOverlay_ShadowDirection As TCardinalDirection
        Public Property TextOverlay_String As String
        Public Property TextOverlay_Top As Integer
        Public Property TextOverlay_Transparent As Boolean
        Public Property ThirdPartyDeinterlacer As String
        Public Property TranslateMouseCoordinates As Boolean
        Public Property TunerFrequency As Integer
        Public Property TunerMode As TTunerMode
        Public Property TVChannel As Integer
        Public Property TVCountryCode As Integer
        Public Property TVTunerInputType As TTunerInputType
        Public Property TVUseFrequencyOverrides As Boolean
        Public Property UseClock As Boolean
        Public Property VCRHorizontalLocking As Boolean
        Public Property VideoCompression_DataRate As Integer
        Public Property VideoCompression_KeyFrameRate As Integer
        Public Property VideoCompression_PFramesPerKeyFrame As Integer
        Public Property VideoCompression_Quality As Double
        Public Property VideoCompression_WindowSize As Integer
        Public Property VideoCompressor As Integer
        Public Property VideoControlSettings As Boolean
        Public Property VideoCursor As TCursors
        Public Property VideoFormat As Integer
        Public Property VideoFromImages_BitmapsSortedBy As TFileSort
        Public Property VideoFromImages_RepeatIndefinitely As Boolean
        Public Property VideoFromImages_SourceDirectory As String
        Public Property VideoFromImages_TemporaryFile As String
        Public Property VideoInput As Integer
        Public Property VideoProcessing_Brightness As Integer
        Public Property VideoProcessing_Contrast As Integer
        Public Property VideoProcessing_Deinterlacing As TVideoDeinterlacing
        Public Property VideoProcessing_FlipHorizontal As Boolean
        Public Property VideoProcessing_FlipVertical As Boolean
        Public Property VideoProcessing_GrayScale As Boolean
        Public Property VideoProcessing_Hue As Integer
        Public Property VideoProcessing_InvertColors As Boolean
        Public Property VideoProcessing_Pixellization As Integer
        Public Property VideoProcessing_Rotation As TVideoRotation
        Public Property VideoProcessing_RotationCustomAngle As Double
        Public Property VideoProcessing_Saturation As Integer
        Public Property VideoQualitySettings As Boolean
        Public Property VideoRenderer As TVideoRenderer
        Public Property VideoRendererExternal As TVideoRendererExternal
        Public Property VideoRendererExternalIndex As Integer
        Public Property VideoSize As Integer
        Public Property VideoSource As TVideoSource
        Public Property VideoSource_FileOrURL As String
        Public Property VideoSource_FileOrURL_StartTime As Long
        Public Property VideoSource_FileOrURL_StopTime As Long
        Public Property VideoSubtype As Integer
        Public Property VideoVisibleWhenStopped As Boolean
        Public Property VirtualAudioStreamControl As Integer
        Public Property VirtualVideoStreamControl As Integer
        Public Property VuMeter As TVuMeter
        Public Property WebcamStillCaptureButton As TWebcamStillCaptureButton
        Public Property ZoomCoeff As Integer
        Public Property ZoomXCenter As Integer
        Public Property ZoomYCenter As Integer
    End Class
End Namespace
