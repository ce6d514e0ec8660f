' Choosing a camera and seeing its image, adjusting it, saving and loading its configuration, and capturing a
' snapshot (on the stand-in cameras).
<Collection("Access DH2")>
Public Class CameraTests

    Private ReadOnly d As FormDriver

    Public Sub New(ByVal fixture As AccessDH2Fixture)
        d = fixture.Driver
    End Sub

    Private ReadOnly Property Camera1 As DorrovelCamera.DorrovelCamera
        Get
            Return CType(d.Field("gCamera1"), DorrovelCamera.DorrovelCamera)
        End Get
    End Property

    <Fact>
    Public Sub ChooseDFK_ShowsLiveVideoOfTheHigherSerialDevice()
        d.ChooseCamera(1)
        Dim ic As TIS.Imaging.ICImagingControl = d.Control(Of TIS.Imaging.ICImagingControl)("IcImagingControl1")
        Assert.True(ic.LiveVideoRunning)
        Assert.Equal("DFK Camera 2", ic.Device)
        Dim bmp As Bitmap = Nothing
        Dim args() As Object = {bmp, 0, 0, ic.ImageWidth, ic.ImageHeight}
        Assert.True(CBool(d.Call("GetImage", args)))
        Assert.Equal(New Size(1280, 1024), CType(args(0), Bitmap).Size)
    End Sub

    <Fact>
    Public Sub ChoosePixelink_TimerShowsTheCroppedFrame()
        d.ChooseCamera(3)
        Assert.NotNull(Camera1)
        Assert.NotNull(d.Field("gCamera2"))
        Assert.True(d.Control(Of Timer)("Timer1").Enabled)
        d.Click("Timer1_Tick")
        Assert.Equal(New Size(1280, 960), d.Control(Of PictureBox)("picImage").Image.Size)
        d.Control(Of Timer)("Timer1").Enabled = False
    End Sub

    <Fact>
    Public Sub Sliders_SetGainGammaSaturationExposureFocusOfTheChosenCamera()
        d.ChooseCamera(3)
        d.Control(Of TrackBar)("tbGain").Value = 25
        d.Click("tbGain_Scroll")
        d.Control(Of TrackBar)("tbGamma").Value = 150
        d.Click("tbGamma_Scroll")
        d.Control(Of TrackBar)("tbSaturation").Value = 80
        d.Click("tbSaturation_Scroll")
        d.Control(Of TrackBar)("tbExposure").Value = 500
        d.Click("tbExposure_Scroll")
        d.Control(Of TrackBar)("tbFocus").Value = 1234
        d.Click("tbFocus_Scroll")
        d.Control(Of CheckBox)("chkGreyScale").Checked = True
        Dim s As DorrovelCamera.DorrovelCamera.CameraSettings = Camera1.Settings
        Assert.Equal({2.5, 1.5, 80, 5.0}, {s.Gain, s.Gamma, s.Saturation, s.Exposure})
        Assert.Equal(1234, s.Focus)
        Assert.True(s.GreyScale)
        Dim frame As Bitmap = Nothing
        Camera1.GetImage(0, 0, 0, frame, Nothing, 0, Nothing)
        Dim c As Color = frame.GetPixel(640, 200)
        Assert.True(c.R = c.G AndAlso c.G = c.B)
        d.Control(Of CheckBox)("chkGreyScale").Checked = False
        d.Control(Of TrackBar)("tbExposure").Value = 1000
        d.Click("tbExposure_Scroll")
    End Sub

    <Fact>
    Public Sub AutoButtons_SetGainAndWhiteBalanceFromTheFrame()
        d.ChooseCamera(3)
        d.Click("btnGainAuto_Click")
        Dim dGain As Double = Camera1.Settings.Gain
        Assert.NotEqual(1.0, dGain)
        Assert.Equal(CInt(dGain * 10), d.Control(Of TrackBar)("tbGain").Value)
        d.Click("btnWhiteBalance_Click")
        Dim s As DorrovelCamera.DorrovelCamera.CameraSettings = Camera1.Settings
        Assert.True(s.WhiteBalanceRed > 0 AndAlso s.WhiteBalanceGreen > 0 AndAlso s.WhiteBalanceBlue > 0)
        Assert.NotEqual(s.WhiteBalanceRed, s.WhiteBalanceBlue)
    End Sub

    <Fact>
    Public Sub CameraConfiguration_SaveThenLoadRestoresTheSliders()
        d.ChooseCamera(3)
        Dim sFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Access DH2", "Camera1.xml")
        Dim saved() As Byte = If(File.Exists(sFile), File.ReadAllBytes(sFile), Nothing)
        Try
            d.Control(Of TrackBar)("tbGain").Value = 35
            d.Click("tbGain_Scroll")
            d.Click("btnCameraSave_Click")
            Assert.True(File.Exists(sFile))
            d.Control(Of TrackBar)("tbGain").Value = 70
            d.Click("tbGain_Scroll")
            Assert.Equal(7.0, Camera1.Settings.Gain)
            d.Click("btnCameraLoad_Click")
            Assert.Equal(3.5, Camera1.Settings.Gain)
            Assert.Equal(35, d.Control(Of TrackBar)("tbGain").Value)
        Finally
            If saved IsNot Nothing Then File.WriteAllBytes(sFile, saved) Else File.Delete(sFile)
        End Try
    End Sub

    <Fact>
    Public Sub Capture_SavesTheSnapshotInTheCalibrationFolder()
        d.ChooseCamera(1)
        d.Click("btnCapture_Click")
        Using bmp As New Bitmap(d.CalibrationFolder & "image.bmp")
            Assert.Equal(New Size(1280, 1024), bmp.Size)
        End Using
    End Sub

End Class
