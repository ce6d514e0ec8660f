Imports System.Math
Imports System.IO
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Security
Imports System.Security.Permissions
Imports System.Windows.Forms
Imports System.Convert
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrintingLinks
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.Parameters

Partial Public Class FormProber
    Inherits Form

#Region "Global declarations"

#End Region

#Region "Camera"

    ''' <summary>
    ''' Captures one frame from camera 1 or 2 into bmpImage, optionally cropped to the centre by
    ''' m_CameraZoom, and returns True only when the cropped copy was made. A failing camera step
    ''' shows a message and returns False without touching m_Camera. The Catch, a missing g_Camera
    ''' or a cleared m_Camera instead reach the tail, which sets CameraStatus to 2 and clears
    ''' m_Camera.
    ''' </summary>
    Public Function GetCameraImage(ByRef bmpImage As Bitmap, ByRef CameraStatus As Integer, Optional ByVal iCameraNumber As Integer = 0, Optional ByVal bAllowZoom As Boolean = True) As Boolean
        Dim CameraType As DorrovelCamera.DorrovelCamera.CameraType
        Dim vHardwareDefaults() As String
        Dim CamError As DorrovelCamera.DorrovelCamera.CameraError
        Dim rectCropArea As Rectangle

        ' The defaults string is tab-separated, and field 3 is the one tested; an early False
        ' there leaves CameraStatus and m_Camera untouched. A string with fewer than four fields
        ' throws into the Catch, which sets status 2.
        Try
            'Get Hardware Defaults
            vHardwareDefaults = Split(g_Defaults.GetHardwareDefaults, vbTab)

            'If NO Camera Installed then
            If vHardwareDefaults(3) = "0" Then
                'Get out of Here
                Return False
            End If

            ' GetCameraType is read once here, and the same value drives both the camera 1 and
            ' camera 2 branches below.
            If (g_Camera IsNot Nothing) Then
                CameraType = g_Camera.GetCameraType
                If m_Camera Then
                    'Turn off other image
                    m_OffsetImageDisplayed = False

                    'Set-Up Bitmap for Camera Image
                    If bmpImage IsNot Nothing Then bmpImage.Dispose()
                    ' A fresh blank bitmap is allocated before any camera work. If a later step
                    ' fails, the caller receives this empty frame rather than its previous image.
                    bmpImage = New Bitmap(m_ImageSizeX, m_ImageSizeY)

                    'Set Up bitmap for Camera Image
                    If m_bmpCameraImage IsNot Nothing Then m_bmpCameraImage.Dispose()
                    m_bmpCameraImage = New Bitmap(m_ImageSizeX, m_ImageSizeY)

                    'Get Rid of any Existing Image
                    If m_sImage IsNot Nothing Then
                        m_sImage.Close()
                        m_sImage = Nothing
                    End If
                    m_sImage = New MemoryStream

                    If g_Dorrovel IsNot Nothing Then g_Dorrovel.SetStatusMessage("Setting Up Camera Image", False)

                    ' Camera number 0 selects camera 1. Any other number selects camera 2, but
                    ' only for the listed camera types on a two-head prober; otherwise the final
                    ' Else falls back to camera 1.
                    If iCameraNumber = 0 Then
                        ' For these camera types on a two-head prober, the other camera is
                        ' deactivated before this one is activated, so one head is active at a
                        ' time. A failed deactivation aborts before camera 1 is touched.
                        If (CameraType = DorrovelCamera.DorrovelCamera.CameraType.Cognex_Infinity Or CameraType = DorrovelCamera.DorrovelCamera.CameraType.Keyence Or CameraType = DorrovelCamera.DorrovelCamera.CameraType.Keyence_Analog_Camera) And IsTwoHeadProber() Then
                            If g_Dorrovel IsNot Nothing Then g_Dorrovel.SetStatusMessage("Deactivating Camera 2", False)
                            If g_Camera2 IsNot Nothing Then
                                CamError = g_Camera2.Deactivate()
                                If CamError <> 0 Then
                                    DisplayMessage("Deactivating Camera 2 - " & g_Camera2.ErrorMessage(CamError) & " Status: " & ConvertToString(CameraStatus), MsgBoxStyle.OkOnly, Nothing, True)
                                    Return False
                                End If
                            End If
                        End If

                        If g_Dorrovel IsNot Nothing Then g_Dorrovel.SetStatusMessage("Activating Camera 1", False)
                        If g_Camera IsNot Nothing Then
                            ' On single-head probers or other camera types, camera 2 is not
                            ' deactivated, but camera 1 is still activated on every capture.
                            CamError = g_Camera.Activate()
                            If CamError <> 0 Then
                                DisplayMessage("Activating Camera 1 - " & g_Camera.ErrorMessage(CamError) & " Status: " & ConvertToString(CameraStatus), MsgBoxStyle.OkOnly, Nothing, True)
                                Return False
                            End If
                            If g_Dorrovel IsNot Nothing Then g_Dorrovel.SetStatusMessage("Getting Camera 1 Image", False)
                            ' Grey scale is reapplied from the check box before GetImage, so the
                            ' frame reflects the box at the moment of the grab.
                            CamError = g_Camera.SetGreyScale(chkGreyScale.Checked)
                            ' The status line is cleared before CamError is checked, so any error
                            ' box appears with an empty status bar.
                            If g_Dorrovel IsNot Nothing Then g_Dorrovel.SetStatusMessage("", False)
                            If CamError <> 0 Then
                                DisplayMessage("Set Greyscale Camera 1 - " & g_Camera.ErrorMessage(CamError) & " Status: " & ConvertToString(CameraStatus), MsgBoxStyle.OkOnly, Nothing, True)
                                Return False
                            End If
                            ' GetImage gets the full-size m_bmpCameraImage and the fresh m_sImage.
                            ' CameraStatus is ByRef; its value is quoted in the error messages and
                            ' later shown in txtCameraStatus.
                            CamError = g_Camera.GetImage(0, 0, 1, m_bmpCameraImage, m_sImage, CameraStatus, g_BoardFilePath)
                            If g_Dorrovel IsNot Nothing Then g_Dorrovel.SetStatusMessage("", False)
                            If CamError <> 0 Then
                                DisplayMessage("Get Image Camera 1 - " & g_Camera.ErrorMessage(CamError) & " Status: " & ConvertToString(CameraStatus), MsgBoxStyle.OkOnly, Nothing, True)
                                Return False
                            End If
                        Else
                            DisplayMessage("Get Image Camera 1 - Camera not initialized", MsgBoxStyle.OkOnly, Nothing, True)
                            Return False
                        End If
                    Else
                        If (CameraType = DorrovelCamera.DorrovelCamera.CameraType.Cognex_Infinity Or CameraType = DorrovelCamera.DorrovelCamera.CameraType.Keyence Or CameraType = DorrovelCamera.DorrovelCamera.CameraType.Keyence_Analog_Camera) And IsTwoHeadProber() Then
                            If g_Dorrovel IsNot Nothing Then g_Dorrovel.SetStatusMessage("Deactivating Camera 1", False)
                            If g_Camera IsNot Nothing Then
                                ' Mirror of the camera 1 path: camera 1 is switched off first, and
                                ' a failure there stops before camera 2 is activated.
                                CamError = g_Camera.Deactivate()
                                If CamError <> 0 Then
                                    DisplayMessage("Deactivating Camera 1 - " & g_Camera.ErrorMessage(CamError) & " Status: " & ConvertToString(CameraStatus), MsgBoxStyle.OkOnly, Nothing, True)
                                    Return False
                                End If
                            End If

                            If g_Dorrovel IsNot Nothing Then g_Dorrovel.SetStatusMessage("Activating Camera 2", False)
                            If g_Camera2 IsNot Nothing Then
                                CamError = g_Camera2.Activate()
                                If CamError <> 0 Then
                                    DisplayMessage("Activating Camera 2 - " & g_Camera2.ErrorMessage(CamError) & " Status: " & ConvertToString(CameraStatus), MsgBoxStyle.OkOnly, Nothing, True)
                                    Return False
                                End If
                                If g_Dorrovel IsNot Nothing Then g_Dorrovel.SetStatusMessage("Getting Camera 2 Image", False)
                                CamError = g_Camera2.SetGreyScale(chkGreyScale.Checked)
                                If g_Dorrovel IsNot Nothing Then g_Dorrovel.SetStatusMessage("", False)
                                If CamError <> 0 Then
                                    DisplayMessage("Set Greyscale Camera 2 - " & g_Camera.ErrorMessage(CamError) & " Status: " & ConvertToString(CameraStatus), MsgBoxStyle.OkOnly, Nothing, True)
                                    Return False
                                End If

                                CamError = g_Camera2.GetImage(0, 0, 1, m_bmpCameraImage, m_sImage, CameraStatus, g_BoardFilePath)
                                If g_Dorrovel IsNot Nothing Then g_Dorrovel.SetStatusMessage("", False)
                                If CamError <> 0 Then
                                    DisplayMessage("Get Image Camera 2 - " & g_Camera2.ErrorMessage(CamError) & " Status: " & ConvertToString(CameraStatus), MsgBoxStyle.OkOnly, Nothing, True)
                                    Return False
                                End If
                            Else
                                DisplayMessage("Get Image Camera 2 - Camera not initialized", MsgBoxStyle.OkOnly, Nothing, True)
                                Return False
                            End If
                        Else
                            ' Fallback path: camera 2 was requested, but the prober is single-head
                            ' or the type is not one of the listed ones. Camera 1 is used without
                            ' being activated, and GetImage gets 2 instead of 1 as its third
                            ' argument.
                            If g_Dorrovel IsNot Nothing Then g_Dorrovel.SetStatusMessage("Getting Camera 1 Image", False)
                            CamError = g_Camera.SetGreyScale(chkGreyScale.Checked)
                            If g_Dorrovel IsNot Nothing Then g_Dorrovel.SetStatusMessage("", False)
                            If CamError <> 0 Then
                                DisplayMessage("Set Greyscale Camera 1 - " & g_Camera.ErrorMessage(CamError) & " Status: " & ConvertToString(CameraStatus), MsgBoxStyle.OkOnly, Nothing, True)
                                Return False
                            End If
                            CamError = g_Camera.GetImage(0, 0, 2, m_bmpCameraImage, m_sImage, CameraStatus, g_BoardFilePath)
                            If g_Dorrovel IsNot Nothing Then g_Dorrovel.SetStatusMessage("", False)
                            If CamError <> 0 Then
                                DisplayMessage("Get Camera 1 Image - " & g_Camera.ErrorMessage(CamError) & " Status: " & ConvertToString(CameraStatus), MsgBoxStyle.OkOnly, Nothing, True)
                                Return False
                            End If
                        End If
                    End If

                    ' Worked example with 640 x 480 and m_CameraZoom 2: width 640/2 = 320 and X =
                    ' 320 - 160 = 160, so the crop is (160, 120, 320, 240), the centre quarter.
                    ' With zoom 3, X = 320 - 106.67 rounds to 213. The division is floating point,
                    ' and results are rounded to Integer with ties to even.
                    If bAllowZoom Then
                        rectCropArea = New Rectangle(m_ImageSizeX / 2 - (m_ImageSizeX / m_CameraZoom) / 2, _
                                                    m_ImageSizeY / 2 - (m_ImageSizeY / m_CameraZoom) / 2, _
                                                    m_ImageSizeX / m_CameraZoom, _
                                                    m_ImageSizeY / m_CameraZoom)
                    Else
                        ' Without zoom the expressions reduce to (0, 0, m_ImageSizeX,
                        ' m_ImageSizeY), the whole configured frame.
                        rectCropArea = New Rectangle(m_ImageSizeX / 2 - m_ImageSizeX / 2, _
                                                    m_ImageSizeY / 2 - m_ImageSizeY / 2, _
                                                    m_ImageSizeX, _
                                                    m_ImageSizeY)
                    End If

                    ' When the delivered frame is smaller than the crop, the whole delivered frame
                    ' is used instead. For example, a 320 x 240 frame with an unzoomed 640 x 480
                    ' request becomes (0, 0, 320, 240). Only the far edges are tested; a crop that
                    ' fits is kept as computed.
                    If rectCropArea.Height + rectCropArea.Y > m_bmpCameraImage.Height Or rectCropArea.Width + rectCropArea.X > m_bmpCameraImage.Width Then
                        rectCropArea.Height = m_bmpCameraImage.Height
                        rectCropArea.Width = m_bmpCameraImage.Width
                        rectCropArea.X = 0
                        rectCropArea.Y = 0
                    End If

                    'Copy section of Camera Image to bmpImage
                    'MemoryStream can not be dynamically resized. 
                    'So we have to create a temporary bitmap with enough space assigned, 
                    'copy the image then put on screen.
                    If bmpImage IsNot Nothing Then bmpImage.Dispose()
                    bmpImage = m_bmpCameraImage.Clone(rectCropArea, Imaging.PixelFormat.Format24bppRgb)

                    'Done With Zoom Rectangle
                    rectCropArea = New Rectangle()

                    ' The clone has to be taken before this Dispose; afterwards only bmpImage
                    ' holds the pixels.
                    m_bmpCameraImage.Dispose()

                    Return True
                Else
                    ' Reached when m_Camera is False; execution then continues into the failure
                    ' tail below.
                    DisplayMessage("Camera not available. Check the camera and restart Workstation (m_Camera is Nothing).", MsgBoxStyle.OkOnly, Nothing, False)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' Shared failure tail for the Catch, a missing g_Camera and a cleared m_Camera. Callers
        ' see status 2, and later captures are blocked by the cleared m_Camera.
        CameraStatus = 2
        m_Camera = False
        Return False
    End Function

    ''' <summary>
    ''' Captures an uncropped frame (zoom off) and returns it BMP-encoded in baImageBytes. An
    ''' iCamera of -1 means the number comes from GetCamera().
    ''' </summary>
    Private Sub GetCameraImageBytes(ByRef CameraStatus As Integer, ByRef baImageBytes() As Byte, Optional ByVal iCamera As Integer = -1)
        Dim bmpImage As Bitmap
        Dim sImage As MemoryStream

        bmpImage = Nothing
        Try
            If iCamera = -1 Then iCamera = GetCamera()

            'Get the Camera Image
            'Copy the BitMap to the MemoryStream
            If GetCameraImage(bmpImage, CameraStatus, iCamera, False) AndAlso bmpImage IsNot Nothing Then
                ' Bytes are produced only when GetCameraImage reports a capture, so the blank
                ' frame left by a failed step is not encoded. If the capture fails,
                ' baImageBytes keeps whatever the caller passed in.
                sImage = New MemoryStream
                bmpImage.Save(sImage, Imaging.ImageFormat.Bmp)
                ' ToArray returns only the BMP data written, up to the stream's Length.
                baImageBytes = sImage.ToArray()
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the picture box of the given tab from camera iCameraNumber, whichever tab is on
    ''' screen. It returns True once g_Dorrovel exists and the pass completes, even if the panel was
    ''' disabled or the capture failed. It returns False when a display is already running,
    ''' g_Dorrovel is Nothing, the tab's picture box is Nothing, or an exception occurs.
    ''' </summary>
    Private Function DisplayCameraImage(ByVal tabIndex As Tabs, ByRef CameraStatus As Integer, ByVal iCameraNumber As Integer) As Boolean
        Dim bmpTemp As Image

        Try
            If m_DisplayingImage = False Then
                m_DisplayingImage = True

                If g_Dorrovel IsNot Nothing Then
                    ' A disabled tab or panel below skips the capture silently; only
                    ' txtCameraStatus is then rewritten, with the status the caller passed in.
                    g_Dorrovel.SetStatusMessage("Display Camera Image", False)

                    Select Case tabIndex
                        Case Tabs.Align
                            If pnlAlign.Enabled Then
                                If picAlign Is Nothing Then
                                    m_DisplayingImage = False
                                    Return False
                                End If
                                ' The old image is detached from the picture box before it is
                                ' disposed, so the box never paints a disposed bitmap; every case
                                ' below repeats this pattern.
                                If picAlign.Image IsNot Nothing Then
                                    bmpTemp = picAlign.Image
                                    picAlign.Image = Nothing
                                    bmpTemp.Dispose()
                                End If

                                ' When picAlign was last filled here, m_bmpAlign is the bitmap
                                ' just disposed, and GetCameraImage disposes it again before
                                ' allocating. Bitmap.Dispose accepts repeated calls.
                                GetCameraImage(m_bmpAlign, CameraStatus, iCameraNumber)
                                If m_bmpAlign IsNot Nothing Then picAlign.Image = m_bmpAlign

                                picAlign.Refresh()
                            End If

                        ' Offset and Align check their panels' Enabled, Acquire checks pnlAcquire,
                        ' and Teach, Realign, Panelize and Camera check their TabPage.
                        Case Tabs.Offset
                            If pnlOffset.Enabled Then
                                If picOffset Is Nothing Then
                                    m_DisplayingImage = False
                                    Return False
                                End If
                                If picOffset.Image IsNot Nothing Then
                                    bmpTemp = picOffset.Image
                                    picOffset.Image = Nothing
                                    bmpTemp.Dispose()
                                End If

                                GetCameraImage(m_bmpOffset, CameraStatus, iCameraNumber)
                                If m_bmpOffset IsNot Nothing Then picOffset.Image = m_bmpOffset

                                picOffset.Refresh()
                            End If

                        Case Tabs.Teach
                            If tabTeach.Enabled Then
                                If picTeach Is Nothing Then
                                    m_DisplayingImage = False
                                    Return False
                                End If
                                If picTeach.Image IsNot Nothing Then
                                    bmpTemp = picTeach.Image
                                    picTeach.Image = Nothing
                                    bmpTemp.Dispose()
                                End If

                                GetCameraImage(m_bmpTeach, CameraStatus, iCameraNumber)
                                If m_bmpTeach IsNot Nothing Then picTeach.Image = m_bmpTeach

                                picTeach.Refresh()
                            End If

                        Case Tabs.Realign
                            If tabRealign.Enabled Then
                                If picRealign Is Nothing Then
                                    m_DisplayingImage = False
                                    Return False
                                End If
                                If picRealign.Image IsNot Nothing Then
                                    bmpTemp = picRealign.Image
                                    picRealign.Image = Nothing
                                    bmpTemp.Dispose()
                                End If

                                GetCameraImage(m_bmpRealign, CameraStatus, iCameraNumber)
                                If m_bmpRealign IsNot Nothing Then picRealign.Image = m_bmpRealign

                                picRealign.Refresh()
                            End If

                        Case Tabs.Panelize
                            If tabPanelize.Enabled Then
                                If picPanelize Is Nothing Then
                                    m_DisplayingImage = False
                                    Return False
                                End If
                                If picPanelize.Image IsNot Nothing Then
                                    bmpTemp = picPanelize.Image
                                    picPanelize.Image = Nothing
                                    bmpTemp.Dispose()
                                End If

                                GetCameraImage(m_bmpPanelize, CameraStatus, iCameraNumber)
                                If m_bmpPanelize IsNot Nothing Then picPanelize.Image = m_bmpPanelize

                                picPanelize.Refresh()
                            End If

                        Case Tabs.Camera
                            If tabCamera.Enabled Then
                                If picCamera Is Nothing Then
                                    m_DisplayingImage = False
                                    Return False
                                End If
                                If picCamera.Image IsNot Nothing Then
                                    bmpTemp = picCamera.Image
                                    picCamera.Image = Nothing
                                    bmpTemp.Dispose()
                                End If

                                GetCameraImage(m_bmpCamera, CameraStatus, iCameraNumber)
                                If m_bmpCamera IsNot Nothing Then
                                    ' When no bitmap came back, the box is refreshed empty so the
                                    ' disposed frame is no longer shown.
                                    picCamera.Image = m_bmpCamera
                                Else
                                    picCamera.Refresh()
                                End If
                                picCamera.Refresh()
                            End If

                        Case Tabs.Acquire
                            If pnlAcquire.Enabled Then
                                If picAcquire Is Nothing Then
                                    m_DisplayingImage = False
                                    Return False
                                End If
                                If picAcquire.Image IsNot Nothing Then
                                    bmpTemp = picAcquire.Image
                                    picAcquire.Image = Nothing
                                    bmpTemp.Dispose()
                                End If

                                GetCameraImage(m_bmpAcquire, CameraStatus, iCameraNumber)
                                If m_bmpAcquire IsNot Nothing Then
                                    picAcquire.Image = m_bmpAcquire
                                Else
                                    picAcquire.Refresh()
                                End If

                                picAcquire.Refresh()
                            End If
                    End Select

                    ' Hex of the status. For example, 2 after a fall-through failure shows "2",
                    ' and 4096 shows "1000".
                    txtCameraStatus.Text = Hex(CameraStatus)
                    ' The flag is cleared on the success path as well as on each return and in the
                    ' Catch.
                    m_DisplayingImage = False
                    Return True
                End If
            End If

            m_DisplayingImage = False
            Return False
        Catch ex As Exception
            DisplayException(ex)
            m_DisplayingImage = False
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Refreshes whichever tab is selected, using GetCamera() for Z1 and camera number 1 otherwise.
    ''' Unlike the overload above, it does not need g_Dorrovel and returns nothing. It matches
    ''' TabControl.SelectedIndex against Tabs, so the Tabs values must follow the tab page order.
    ''' </summary>
    Public Sub DisplayCameraImage(Optional ByVal bZ1 As Boolean = True)
        Dim CameraStatus As Integer
        Dim bmpTemp As Image
        Dim iCameraNumber As Integer

        Try
            ' A call arriving while a display is running skips capture and status update entirely.
            If m_DisplayingImage = False Then
                m_DisplayingImage = True

                If bZ1 Then
                    ' With bZ1 False, camera number 1 is always requested. GetCameraImage treats
                    ' that as camera 2 only on a two-head prober with a listed camera type.
                    iCameraNumber = GetCamera()
                Else
                    iCameraNumber = 1
                End If

                Select Case TabControl.SelectedIndex
                    Case Tabs.Offset
                        If pnlOffset.Enabled Then
                            If picOffset Is Nothing Then
                                m_DisplayingImage = False
                                Exit Sub
                            End If
                            If picOffset.Image IsNot Nothing Then
                                bmpTemp = picOffset.Image
                                picOffset.Image = Nothing
                                bmpTemp.Dispose()
                            End If

                            ' The offset image was already cleared above, so in any mode other
                            ' than "Camera" the box is refreshed empty.
                            If cboMode.Text = "Camera" Then
                                GetCameraImage(m_bmpOffset, CameraStatus, iCameraNumber)
                                If m_bmpOffset IsNot Nothing Then picOffset.Image = m_bmpOffset
                            End If

                            picOffset.Refresh()
                        End If

                    Case Tabs.Camera
                        If tabCamera.Enabled Then
                            If picCamera Is Nothing Then
                                m_DisplayingImage = False
                                Exit Sub
                            End If
                            If picCamera.Image IsNot Nothing Then
                                bmpTemp = picCamera.Image
                                picCamera.Image = Nothing
                                bmpTemp.Dispose()
                            End If

                            GetCameraImage(m_bmpCamera, CameraStatus, iCameraNumber)
                            If m_bmpCamera IsNot Nothing Then picCamera.Image = m_bmpCamera

                            picCamera.Refresh()
                        End If

                    Case Tabs.Teach
                        If tabTeach.Enabled Then
                            If picTeach Is Nothing Then
                                m_DisplayingImage = False
                                Exit Sub
                            End If
                            If picTeach.Image IsNot Nothing Then
                                bmpTemp = picTeach.Image
                                picTeach.Image = Nothing
                                bmpTemp.Dispose()
                            End If

                            GetCameraImage(m_bmpTeach, CameraStatus, iCameraNumber)
                            If m_bmpTeach IsNot Nothing Then picTeach.Image = m_bmpTeach

                            picTeach.Refresh()
                        End If

                    Case Tabs.Align
                        If pnlAlign.Enabled Then
                            If picAlign Is Nothing Then
                                m_DisplayingImage = False
                                Exit Sub
                            End If
                            If picAlign.Image IsNot Nothing Then
                                bmpTemp = picAlign.Image
                                picAlign.Image = Nothing
                                bmpTemp.Dispose()
                            End If

                            GetCameraImage(m_bmpAlign, CameraStatus, iCameraNumber)
                            If m_bmpAlign IsNot Nothing Then picAlign.Image = m_bmpAlign

                            picAlign.Refresh()
                        End If

                    Case Tabs.Panelize
                        If tabPanelize.Enabled Then
                            If picPanelize Is Nothing Then
                                m_DisplayingImage = False
                                Exit Sub
                            End If
                            If picPanelize.Image IsNot Nothing Then
                                bmpTemp = picPanelize.Image
                                picPanelize.Image = Nothing
                                bmpTemp.Dispose()
                            End If

                            GetCameraImage(m_bmpPanelize, CameraStatus, iCameraNumber)
                            If m_bmpPanelize IsNot Nothing Then picPanelize.Image = m_bmpPanelize

                            picPanelize.Refresh()
                        End If

                    Case Tabs.Realign
                        If tabRealign.Enabled Then
                            If picRealign Is Nothing Then
                                m_DisplayingImage = False
                                Exit Sub
                            End If
                            If picRealign.Image IsNot Nothing Then
                                bmpTemp = picRealign.Image
                                picRealign.Image = Nothing
                                bmpTemp.Dispose()
                            End If

                            GetCameraImage(m_bmpRealign, CameraStatus, iCameraNumber)
                            If m_bmpRealign IsNot Nothing Then picRealign.Image = m_bmpRealign

                            picRealign.Refresh()
                        End If

                    Case Tabs.Acquire
                        If pnlAcquire.Enabled Then
                            If picAcquire Is Nothing Then
                                m_DisplayingImage = False
                                Exit Sub
                            End If
                            If picAcquire.Image IsNot Nothing Then
                                bmpTemp = picAcquire.Image
                                picAcquire.Image = Nothing
                                bmpTemp.Dispose()
                            End If

                            GetCameraImage(m_bmpAcquire, CameraStatus, iCameraNumber)
                            If m_bmpAcquire IsNot Nothing Then picAcquire.Image = m_bmpAcquire

                            picAcquire.Refresh()
                        End If

                End Select

                ' CameraStatus starts at 0 and is set only by GetCameraImage, so a pass that
                ' captured nothing shows "0".
                txtCameraStatus.Text = Hex(CameraStatus)
            End If

            m_DisplayingImage = False

        Catch ex As Exception
            DisplayException(ex)
        End Try

        ' Cleared again after the Catch so an exception cannot leave later captures blocked.
        m_DisplayingImage = False

    End Sub
#End Region


    ''' <summary>
    ''' Draws the Z1-to-Z2 spacing in microns onto picAcquire when the mouse leaves it. The text is
    ''' green when the spacing is strictly between the minimum spacing and the negated ZOffset of
    ''' m_XYZOffsetDelta, and red otherwise. It draws straight onto the control with CreateGraphics,
    ''' so the text is not retained, and the next Refresh or repaint erases it.
    ''' </summary>
    Private Sub picAcquire_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picAcquire.MouseLeave
        ' Worked example with microns as the unit and zero offsets: Z1 (1000, 2000) and Z2 (1300,
        ' 2400) give Sqrt(300^2 + 400^2) = 500.
        Dim dSpacing As Double 'Spacing between Z1 and Z2
        Dim grfx As Graphics

        Try
            ' With no image, nothing is drawn, and the unit conversions below are not run.
            If picAcquire.Image Is Nothing Then Exit Sub


            'Calculate Spacing from Z height Not From Chip Edge
            If (m_dAcquireZ1X <> 0 And m_dAcquireZ1Y <> 0 And m_dAcquireZ2X <> 0 And m_dAcquireZ2Y <> 0) Then
                'The Spacing between Z1 and Z2
                dSpacing = Sqrt((ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ2X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ1X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))) ^ 2 + (ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ2Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ1Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))) ^ 2)


            Else
                ' A coordinate left at 0 gives a spacing of 0, which is drawn green only if 0 lies
                ' strictly between the two limits.
                dSpacing = 0
            End If

            'Show Spacing
            grfx = picAcquire.CreateGraphics()
            ' The grey box starts one pixel left of and above the text at (10, 10) and is a font
            ' height plus 2 tall, so it blanks the previous value before the new one is drawn.
            grfx.FillRectangle(Brushes.LightGray, 9, 9, 100, SystemFonts.DefaultFont.Height + 2)
            ' Both bounds are exclusive and are converted to microns on every call. For example,
            ' with a minimum of 200, a ZOffset of -800 and a spacing of 500, 500 > 200 and 500 <
            ' 800, so the text is green; a spacing of exactly 800 is red.
            If dSpacing > ConvertToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMinimumSpacing(g_OptHardware(32)), g_Dorrovel.m_UnitOfMeasure, "Microns")) And dSpacing < ConvertToDouble(g_Dorrovel.ConvertUOM(-m_XYZOffsetDelta.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) Then
                ' CInt rounds to the nearest integer with ties to even, so 500.5 prints as 500 and
                ' 501.5 as 502. PadRight(8) pads the number with spaces to eight characters.
                grfx.DrawString("Spacing: " + CInt(dSpacing).ToString.PadRight(8), SystemFonts.DefaultFont, Brushes.Green, 10, 10)
            Else
                grfx.DrawString("Spacing: " + CInt(dSpacing).ToString.PadRight(8), SystemFonts.DefaultFont, Brushes.Red, 10, 10)
            End If
            grfx.Dispose()
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Same overlay as the acquire handler, using the teach coordinates, but drawn only on two-pin
    ''' probers and 20 pixels lower, at (10, 30). On single-pin probers nothing is drawn.
    ''' </summary>
    Private Sub picTeach_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picTeach.MouseLeave
        Dim dSpacing As Double 'Spacing between Z1 and Z2
        Dim grfx As Graphics

        Try
            If picTeach.Image Is Nothing Then Exit Sub

            If (IsTwoPin()) Then 'Only use second Z pin if it exists
                If (m_dTeachZ1X <> 0 And m_dTeachZ1Y <> 0 And m_dTeachZ2X <> 0 And m_dTeachZ2Y <> 0) Then
                    'Calculate Spacing from Z height Not From Chip Edge
                    'The Spacing between Z1 and Z2
                    dSpacing = Sqrt((ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ2X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ1X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))) ^ 2 + (ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ2Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ1Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))) ^ 2)

                Else
                    dSpacing = 0
                End If

                'Show Spacing

                grfx = picTeach.CreateGraphics()
                ' The grey box at (9, 29) is the acquire box shifted down 20 pixels, sitting one
                ' pixel outside the text at (10, 30).
                grfx.FillRectangle(Brushes.LightGray, 9, 29, 100, SystemFonts.DefaultFont.Height + 2)
                If dSpacing > ConvertToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMinimumSpacing(g_OptHardware(32)), g_Dorrovel.m_UnitOfMeasure, "Microns")) And dSpacing < ConvertToDouble(g_Dorrovel.ConvertUOM(-m_XYZOffsetDelta.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) Then
                    grfx.DrawString("Spacing: " + CInt(dSpacing).ToString.PadRight(8), SystemFonts.DefaultFont, Brushes.Green, 10, 30)
                Else
                    grfx.DrawString("Spacing: " + CInt(dSpacing).ToString.PadRight(8), SystemFonts.DefaultFont, Brushes.Red, 10, 30)
                End If
                grfx.Dispose()
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

End Class
