' Stand-in for the TIS.Imaging IC Imaging Control: a Windows Forms control whose devices are cameras of the
' DorrovelCamera stand-in; live video shows their frames through the device frame filters.

''' <summary>How the control raises its events (kept only).</summary>
Public Enum EventExecutionMode
    Invoke = 0
    AsyncInvoke = 1
    MultiThreaded = 2
End Enum

''' <summary>A video capture device.</summary>
Public Class Device
    Private ReadOnly m_Camera As DorrovelCamera.DorrovelCamera
    Private ReadOnly m_sName As String

    Friend Sub New(ByVal sName As String, ByVal Camera As DorrovelCamera.DorrovelCamera)
        m_sName = sName
        m_Camera = Camera
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return m_sName
        End Get
    End Property

    Friend ReadOnly Property Camera As DorrovelCamera.DorrovelCamera
        Get
            Return m_Camera
        End Get
    End Property

    Public Function GetSerialNumber(ByRef sSerialNumber As String) As Boolean
        Return m_Camera.GetSerialNumber(sSerialNumber) = DorrovelCamera.DorrovelCamera.CameraError.NoError
    End Function
End Class

''' <summary>An image in memory; Bitmap gives a copy of it.</summary>
Public Class ImageBuffer
    Private ReadOnly m_Bitmap As Bitmap

    Friend Sub New(ByVal bmp As Bitmap)
        m_Bitmap = bmp
    End Sub

    Public ReadOnly Property Bitmap As Bitmap
        Get
            Return New Bitmap(m_Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Image As Bitmap
        Get
            Return m_Bitmap
        End Get
    End Property
End Class

''' <summary>A frame filter; the "Rotate Flip" filter turns the frame by "Rotation Angle" and flips it by "Flip H" / "Flip V".</summary>
Public Class FrameFilter
    Private ReadOnly m_sName As String
    Private ReadOnly m_Parameters As New Dictionary(Of String, Object)

    Friend Sub New(ByVal sName As String)
        m_sName = sName
        m_Parameters("Rotation Angle") = 0
        m_Parameters("Flip H") = False
        m_Parameters("Flip V") = False
    End Sub

    Public Function GetIntParameter(ByVal sName As String) As Integer
        Return CInt(m_Parameters(sName))
    End Function

    Public Sub SetIntParameter(ByVal sName As String, ByVal iValue As Integer)
        If sName = "Rotation Angle" AndAlso iValue Mod 90 <> 0 Then Throw New ArgumentOutOfRangeException(sName)
        m_Parameters(sName) = iValue
    End Sub

    Public Function GetBoolParameter(ByVal sName As String) As Boolean
        Return CBool(m_Parameters(sName))
    End Function

    Public Sub SetBoolParameter(ByVal sName As String, ByVal bValue As Boolean)
        m_Parameters(sName) = bValue
    End Sub

    ''' <summary>The frame turned and flipped, drawn anew (libgdiplus' RotateFlip is not safe on every frame size).</summary>
    Friend Function Apply(ByVal bmp As Bitmap) As Bitmap
        Dim iAngle As Integer = ((GetIntParameter("Rotation Angle") Mod 360) + 360) Mod 360
        If iAngle = 0 AndAlso Not GetBoolParameter("Flip H") AndAlso Not GetBoolParameter("Flip V") Then Return bmp
        Dim result As New Bitmap(If(iAngle Mod 180 = 0, bmp.Width, bmp.Height), If(iAngle Mod 180 = 0, bmp.Height, bmp.Width), System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(result)
            g.TranslateTransform(result.Width / 2.0F, result.Height / 2.0F)
            g.ScaleTransform(If(GetBoolParameter("Flip H"), -1, 1), If(GetBoolParameter("Flip V"), -1, 1))
            g.RotateTransform(iAngle)
            g.TranslateTransform(-bmp.Width / 2.0F, -bmp.Height / 2.0F)
            g.DrawImage(bmp, 0, 0, bmp.Width, bmp.Height)
        End Using
        bmp.Dispose()
        Return result
    End Function
End Class

''' <summary>The frame filters of the device.</summary>
Public Class FrameFilterCollection
    Inherits System.Collections.ObjectModel.Collection(Of FrameFilter)
End Class

''' <summary>The IC Imaging Control.</summary>
Public Class ICImagingControl
    Inherits UserControl
    Implements System.ComponentModel.ISupportInitialize

    ''' <summary>
    ''' The device list is fixed at two simulated cameras, named "DFK Camera 1" and "DFK Camera 2",
    ''' whatever hardware is attached, unlike IC Imaging Control, which lists the video capture
    ''' devices actually connected.
    ''' </summary>
    Private Const cDeviceCount As Integer = 2

    Private m_Devices() As Device
    Private m_Device As Device
    Private m_Filters As New FrameFilterCollection
    ''' <summary>
    ''' This one fixed set of properties, holding only the Lens / Focus item, is kept whatever
    ''' device is open, or with none open, unlike the library, whose VCDPropertyItems describe the
    ''' properties of the device that is open.
    ''' </summary>
    Private m_Properties As New VCDPropertyItems
    Private m_Buffer As ImageBuffer
    Private m_Frame As Bitmap
    Private WithEvents m_Timer As New Timer
    Private m_bLive As Boolean
    Private m_dFrameRate As Single = 15
    Private m_dZoom As Single = 1
    Private m_bDisplayDefault As Boolean = True
    Private m_DisplaySize As Size
    Private m_DisplayPosition As Point

    Public Sub New()
        DoubleBuffered = True
    End Sub

    Public Property DeviceListChangedExecutionMode As EventExecutionMode
    Public Property DeviceLostExecutionMode As EventExecutionMode
    Public Property ImageAvailableExecutionMode As EventExecutionMode

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub

    ''' <summary>The devices present: the cameras of the DorrovelCamera stand-in.</summary>
    Public ReadOnly Property Devices As Device()
        Get
            If m_Devices Is Nothing Then
                ReDim m_Devices(cDeviceCount - 1)
                For i As Integer = 0 To cDeviceCount - 1
                    Dim camera As New DorrovelCamera.DorrovelCamera(False)
                    camera.Init(DorrovelCamera.DorrovelCamera.CameraType.DFK, Me, i, 0, 0, "")
                    m_Devices(i) = New Device("DFK Camera " & (i + 1).ToString, camera)
                Next
            End If
            Return m_Devices
        End Get
    End Property

    ''' <summary>The name of the open device; setting a name opens that device.</summary>
    Public Property Device As String
        Get
            Return If(m_Device Is Nothing, "", m_Device.Name)
        End Get
        Set(ByVal value As String)
            If m_bLive Then Throw New InvalidOperationException("Live video is running.")
            m_Device = Nothing
            For Each d As Device In Devices
                If d.Name = value Then m_Device = d
            Next
            If m_Device Is Nothing Then Throw New ArgumentException("Device not found: " & value)
            Grab()
        End Set
    End Property

    Public ReadOnly Property DeviceValid As Boolean
        Get
            Return m_Device IsNot Nothing
        End Get
    End Property

    Public Property DeviceFrameRate As Single
        Get
            Return m_dFrameRate
        End Get
        Set(ByVal value As Single)
            If value <= 0 Then Throw New ArgumentOutOfRangeException("DeviceFrameRate")
            m_dFrameRate = value
            m_Timer.Interval = Math.Max(1, CInt(1000 / value))
        End Set
    End Property

    Public ReadOnly Property DeviceFrameFilters As FrameFilterCollection
        Get
            Return m_Filters
        End Get
    End Property

    Public Function FrameFilterCreate(ByVal sName As String, ByVal sModule As String) As FrameFilter
        ' sModule is ignored here and only "Rotate Flip" can be made: any other name gives
        ' Nothing. In IC Imaging Control, the module name tells the control which filter module to
        ' load the named filter from.
        If sName = "Rotate Flip" Then Return New FrameFilter(sName)
        Return Nothing
    End Function

    Public ReadOnly Property VCDPropertyItems As VCDPropertyItems
        Get
            Return m_Properties
        End Get
    End Property

    Public Sub ShowPropertyDialog()
        If m_Device Is Nothing Then Throw New InvalidOperationException("No device.")
        m_Device.Camera.ShowPropertiesDialog()
    End Sub

    ''' <summary>Frame size after the frame filters.</summary>
    Public ReadOnly Property ImageWidth As Integer
        Get
            Return If(m_Frame Is Nothing, 0, m_Frame.Width)
        End Get
    End Property

    Public ReadOnly Property ImageHeight As Integer
        Get
            Return If(m_Frame Is Nothing, 0, m_Frame.Height)
        End Get
    End Property

    Public ReadOnly Property LiveVideoRunning As Boolean
        Get
            Return m_bLive
        End Get
    End Property

    Public Sub LiveStart()
        If m_Device Is Nothing Then Throw New InvalidOperationException("No device.")
        m_bLive = True
        m_Timer.Interval = Math.Max(1, CInt(1000 / m_dFrameRate))
        m_Timer.Start()
        Grab()
    End Sub

    Public Sub LiveStop()
        m_Timer.Stop()
        m_bLive = False
    End Sub

    ''' <summary>Grabs the current frame into ImageActiveBuffer.</summary>
    Public Sub MemorySnapImage(Optional ByVal iTimeoutMilliseconds As Integer = 1000)
        ' The timeout is ignored here, and the frame is taken at once from the simulated camera,
        ' unlike IC Imaging Control, where the timeout limits how long the snap waits for an
        ' image.
        If m_Device Is Nothing Then Throw New InvalidOperationException("No device.")
        Grab()
        m_Buffer = New ImageBuffer(New Bitmap(m_Frame))
    End Sub

    Public ReadOnly Property ImageActiveBuffer As ImageBuffer
        Get
            Return m_Buffer
        End Get
    End Property

    ''' <summary>Saves ImageActiveBuffer as a BMP file.</summary>
    Public Sub MemorySaveImage(ByVal sFilename As String)
        If m_Buffer Is Nothing Then Throw New InvalidOperationException("No image in memory.")
        m_Buffer.Image.Save(sFilename, System.Drawing.Imaging.ImageFormat.Bmp)
    End Sub

    ''' <summary>True shows the video at frame size times LiveDisplayZoomFactor; False at LiveDisplayWidth by LiveDisplayHeight.</summary>
    Public Property LiveDisplayDefault As Boolean
        Get
            Return m_bDisplayDefault
        End Get
        Set(ByVal value As Boolean)
            m_bDisplayDefault = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Setting the zoom sets the display size to the frame size times the zoom (once there is a frame).</summary>
    Public Property LiveDisplayZoomFactor As Single
        Get
            Return m_dZoom
        End Get
        Set(ByVal value As Single)
            If value <= 0 Then Throw New ArgumentOutOfRangeException("LiveDisplayZoomFactor")
            m_dZoom = value
            If ImageWidth > 0 Then m_DisplaySize = New Size(CInt(ImageWidth * value), CInt(ImageHeight * value))
            Invalidate()
        End Set
    End Property

    Public Property LiveDisplayWidth As Integer
        Get
            Return If(m_bDisplayDefault, CInt(ImageWidth * m_dZoom), m_DisplaySize.Width)
        End Get
        Set(ByVal value As Integer)
            m_DisplaySize.Width = value
            Invalidate()
        End Set
    End Property

    Public Property LiveDisplayHeight As Integer
        Get
            Return If(m_bDisplayDefault, CInt(ImageHeight * m_dZoom), m_DisplaySize.Height)
        End Get
        Set(ByVal value As Integer)
            m_DisplaySize.Height = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Width of the video the device delivers.</summary>
    Public ReadOnly Property LiveDisplayOutputWidth As Integer
        Get
            Return ImageWidth
        End Get
    End Property

    Public Property LiveDisplayPosition As Point
        Get
            Return m_DisplayPosition
        End Get
        Set(ByVal value As Point)
            m_DisplayPosition = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Takes the next frame of the device's camera through the frame filters.</summary>
    Private Sub Grab()
        Dim bmp As Bitmap = Nothing
        Dim iStatus As Integer
        If m_Device.Camera.GetImage(0, 0, 0, bmp, Nothing, iStatus, Nothing) <> DorrovelCamera.DorrovelCamera.CameraError.NoError Then Exit Sub
        For Each filter As FrameFilter In m_Filters
            bmp = filter.Apply(bmp)
        Next
        If m_Frame IsNot Nothing Then m_Frame.Dispose()
        m_Frame = bmp
        Invalidate()
    End Sub

    Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
        If m_bLive Then Grab()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If m_bLive AndAlso m_Frame IsNot Nothing Then
            e.Graphics.DrawImage(m_Frame, New Rectangle(m_DisplayPosition.X, m_DisplayPosition.Y, LiveDisplayWidth, LiveDisplayHeight))
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            m_Timer.Dispose()
            If m_Devices IsNot Nothing Then
                For Each d As Device In m_Devices
                    d.Camera.Close()
                Next
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
