Imports System.Drawing.Color
Imports System.IO.Ports
Imports System.Threading
Imports ProberController
Imports System.IO
Imports System.Math

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the camera setup for the prober chosen in cboCamera. Each branch stops live video
    ''' and releases both cameras before opening new ones, so a camera is never opened twice. The
    ''' method always ends by calling the Z1 or Z2 activation routine for whichever radio button is
    ''' checked.
    ''' </summary>
    Private Sub cboCamera_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCamera.SelectedIndexChanged
        Dim iCount As Int32
        Dim error2 As DorrovelCamera.DorrovelCamera.CameraError
        Dim iError As Int32
        Dim iRotation As Int32
        Dim serials(0) As String
        Select Case cboCamera.SelectedIndex
            Case 0 ' interactive  DH1
                PicHort.Visible = True
                PicVert.Visible = True
                ' Live video is stopped before the cameras it may be showing are deactivated and
                ' closed.
                If Me.IcImagingControl1.LiveVideoRunning = True Then
                    Me.IcImagingControl1.LiveStop()
                End If
                ' The order is Deactivate, then Close, then Nothing. Clearing the field lets every
                ' later null test treat the slot as empty.
                If gCamera1 IsNot Nothing Then
                    gCamera1.Deactivate()
                    gCamera1.Close()
                    gCamera1 = Nothing
                End If
                If gCamera2 IsNot Nothing Then
                    gCamera2.Deactivate()
                    gCamera2.Close()
                    gCamera2 = Nothing
                End If
                ' The interactive camera is initialised with index 0. The error code is kept in
                ' error2 but is not shown in this branch.
                gCamera1 = New DorrovelCamera.DorrovelCamera(False)
                If gCamera1 Is Nothing Then
                    error2 = DorrovelCamera.DorrovelCamera.CameraError.icerror_unknown
                Else
                    error2 = gCamera1.Init(DorrovelCamera.DorrovelCamera.CameraType.icinteractive, Nothing, 0, 1160, 0, "")
                End If
            Case 1, 2 'autosquaring DH2 or AutoProber
                PicHort.Visible = True
                PicVert.Visible = True
                If Me.IcImagingControl1.LiveVideoRunning = True Then
                    Me.IcImagingControl1.LiveStop()
                End If
                If gCamera1 IsNot Nothing Then
                    gCamera1.Deactivate()
                    gCamera1.Close()
                    gCamera1 = Nothing
                End If
                If gCamera2 IsNot Nothing Then
                    gCamera2.Deactivate()
                    gCamera2.Close()
                    gCamera2 = Nothing
                End If
                ' Selections 1 and 2 add a rotate filter and pick device indices. They do not
                ' create HuntronCamera objects.
                gRotateFlipFilter = IcImagingControl1.FrameFilterCreate("Rotate Flip", "")
                If gRotateFlipFilter Is Nothing Then
                    MsgBox("Failed to create RotateFlipFilter")
                Else
                    IcImagingControl1.DeviceFrameFilters.Add(gRotateFlipFilter)
                End If
                ' The current angle is read, then overwritten, so rotation always ends at zero.
                If gRotateFlipFilter IsNot Nothing Then
                    iRotation = gRotateFlipFilter.GetIntParameter("Rotation Angle")
                    iRotation = 0
                    gRotateFlipFilter.SetIntParameter("Rotation Angle", iRotation)
                End If
                ' Zoom is reset before ResizeControls, and the form is then forced to a fixed
                ' size.
                giZoomFactor = 0
                ResizeControls()
                Me.Width = 1557
                Me.Height = 1003
                ' Each device's serial number is gathered while the devices whose Name starts with
                ' "D" fill giCamera1 first, then giCamera2. Any further matches are ignored.
                giCamera1 = -1
                giCamera2 = -1
                ReDim serials(IcImagingControl1.Devices.GetLength(0))
                For iCount = 0 To IcImagingControl1.Devices.GetLength(0) - 1
                    IcImagingControl1.Devices(iCount).GetSerialNumber(serials(iCount))
                    If (IcImagingControl1.Devices(iCount).Name.StartsWith("D")) Then
                        If giCamera1 = -1 Then
                            giCamera1 = iCount
                        Else
                            If giCamera2 = -1 Then
                                giCamera2 = iCount
                            End If
                        End If
                    End If
                Next
                ' With two matches, the device with the larger numeric serial becomes camera 1.
                ' For example, serials "12345" and "23456" end with giCamera1 on the 23456 device.
                ' Val yields 0 for text without a leading number.
                If giCamera2 <> -1 Then
                    If (Val(serials(giCamera1)) < Val(serials(giCamera2))) Then
                        iCount = giCamera1
                        giCamera1 = giCamera2
                        giCamera2 = iCount
                    End If
                End If
                ' Any argument other than 1 selects camera 2 and the Camera2.xml file. So the 0
                ' here loads camera 2, after camera 1 has been loaded.
                LoadCameraConfig(1)
                LoadCameraConfig(0)
            Case 3 ' autosquaring DH1
                ' Selection 3 opens needle cameras through HuntronCamera and hides the two
                ' auxiliary picture boxes.
                PicHort.Visible = False
                PicVert.Visible = False
                If Me.IcImagingControl1.LiveVideoRunning = True Then
                    Me.IcImagingControl1.LiveStop()
                End If
                If gCamera1 IsNot Nothing Then
                    gCamera1.Deactivate()
                    gCamera1.Close()
                    gCamera1 = Nothing
                End If
                If gCamera2 IsNot Nothing Then
                    gCamera2.Deactivate()
                    gCamera2.Close()
                    gCamera2 = Nothing
                End If
                gCamera1 = New DorrovelCamera.DorrovelCamera(False)
                If gCamera1 Is Nothing Then
                    error2 = DorrovelCamera.DorrovelCamera.CameraError.icerror_unknown
                    DisplayMessage("Camera 2 Init failure", MsgBoxStyle.OkOnly, Nothing)
                Else
                    ' Both icerror_ok and icerror_alreadyinitialized count as success.
                    ' LoadConfiguration is first called with an empty name before the saved file
                    ' is applied further down.
                    error2 = gCamera1.Init(DorrovelCamera.DorrovelCamera.CameraType.ictopneedle, Nothing, 0, 0, 0, Nothing)
                    If error2 = DorrovelCamera.DorrovelCamera.CameraError.icerror_ok Or error2 = DorrovelCamera.DorrovelCamera.CameraError.icerror_alreadyinitialized Then
                        gCamera1.LoadConfiguration("")
                        ' A second camera is opened on device index 1 only for the DH2 prober
                        ' type. The timer starts only if that camera also initialises; a
                        ' single-camera prober starts it at once.
                        If gProberType = ProberType.ptDH2 Then
                            gCamera2 = New DorrovelCamera.DorrovelCamera(False)
                            If gCamera2 Is Nothing Then
                                error2 = DorrovelCamera.DorrovelCamera.CameraError.icerror_unknown
                                DisplayMessage("Camera 2 Init failure", MsgBoxStyle.OkOnly, Nothing)
                            Else
                                error2 = gCamera2.Init(DorrovelCamera.DorrovelCamera.CameraType.ictopneedle, Nothing, 1, 0, 0, Nothing)
                                If error2 = DorrovelCamera.DorrovelCamera.CameraError.icerror_ok Or error2 = DorrovelCamera.DorrovelCamera.CameraError.icerror_alreadyinitialized Then
                                    gCamera2.LoadConfiguration("")
                                    Timer1.Enabled = True
                                    LoadCameraConfig(2)
                                Else
                                    DisplayMessage("Camera 2 Error: " + gCamera2.ErrorMessage(error2), MsgBoxStyle.OkOnly, Nothing)
                                End If
                            End If
                        Else
                            Timer1.Enabled = True
                        End If
                        ' Camera 1's saved settings load whenever camera 1 initialised, whether or
                        ' not camera 2 succeeded.
                        LoadCameraConfig(1)
                    Else
                        DisplayMessage("Camera 1 Error: " + gCamera1.ErrorMessage(error2), MsgBoxStyle.OkOnly, Nothing)
                    End If
                End If
                ' Selection 3 always ends with Z1 selected, so the Z1 activation below runs.
                rbZ1.Checked = True
        End Select

        ' Runs for every selection, after the cameras for that selection have been set up.
        If rbZ1.Checked = True Then
            ActivateZ1Camera()
        End If
        If rbZ2.Checked = True Then
            ActivateZ2Camera()
        End If
    End Sub

    ''' <summary>
    ''' Sends the slider value straight to the camera selected by the Z radio button. The label is
    ''' updated even when no camera exists. WinForms raises Scroll only for user moves, so values
    ''' set from code in SetCameraControls are not echoed back.
    ''' </summary>
    Private Sub tbFocus_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbFocus.Scroll
        Try
            Dim iFocus As Int32
            If rbZ1.Checked = True Then
                If gCamera1 IsNot Nothing Then
                    gCamera1.SetFocus(tbFocus.Value, iFocus)
                End If
            Else
                If gCamera2 IsNot Nothing Then
                    gCamera2.SetFocus(tbFocus.Value, iFocus)
                End If
            End If
            lblFocus.Text = tbFocus.Value.ToString
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes -1 as the focus value, then reads the second argument back as the resulting focus.
    ''' The camera field is not tested for Nothing; a failure ends in DisplayException.
    ''' </summary>
    Private Sub btnCameraAutoFocus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCameraAutoFocus.Click
        Try
            Dim iFocus As Int32
            If rbZ1.Checked = True Then
                gCamera1.SetFocus(-1, iFocus)
            Else
                gCamera2.SetFocus(-1, iFocus)
            End If
            ' The slider and label move only when the returned focus lies within the slider's
            ' range.
            If iFocus >= tbFocus.Minimum And iFocus <= tbFocus.Maximum Then
                tbFocus.Value = iFocus
                lblFocus.Text = iFocus.ToString
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The slider holds gain times ten, so a slider value of 25 sends a gain of 2.5. The label
    ''' shows the raw slider value.
    ''' </summary>
    Private Sub tbGain_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbGain.Scroll
        Try
            If rbZ1.Checked = True Then
                If gCamera1 IsNot Nothing Then
                    gCamera1.SetGain(tbGain.Value / 10)
                End If
            Else
                If gCamera2 IsNot Nothing Then
                    gCamera2.SetGain(tbGain.Value / 10)
                End If
            End If
            lblGain.Text = tbGain.Value.ToString
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a gain of -1 to the active camera, then reads dGain back to place the slider.
    ''' </summary>
    Private Sub btnGainAuto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGainAuto.Click
        Try
            Dim dGain As Double
            Dim iGain As Int32

            dGain = -1
            If rbZ1.Checked = True Then
                If gCamera1 IsNot Nothing Then
                    gCamera1.SetGain(dGain)
                End If
            Else
                If gCamera2 IsNot Nothing Then
                    gCamera2.SetGain(dGain)
                End If
            End If
            tbGain.Enabled = False
            ' The gain is scaled to slider units. For example, a read-back gain of 3.2 gives 32. A
            ' result outside the slider's range is shown as a message rather than applied.
            iGain = dGain * 10
            If iGain >= tbGain.Minimum And iGain <= tbGain.Maximum Then
                tbGain.Value = iGain
                lblGain.Text = iGain.ToString
            Else
                DisplayMessage("Invalid Gain: " + iGain.ToString + " " + dGain.ToString, MsgBoxStyle.OkOnly, Nothing)
            End If
            tbGain.Enabled = True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saturation is sent unscaled, matching the one-to-one mapping SetCameraControls uses when
    ''' reading it back.
    ''' </summary>
    Private Sub tbSaturation_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbSaturation.Scroll
        Try
            If rbZ1.Checked = True Then
                If gCamera1 IsNot Nothing Then
                    gCamera1.SetSaturation(tbSaturation.Value)
                End If
            Else
                If gCamera2 IsNot Nothing Then
                    gCamera2.SetSaturation(tbSaturation.Value)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The slider holds gamma times one hundred, so a slider value of 120 sends a gamma of 1.2.
    ''' </summary>
    Private Sub tbGamma_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbGamma.Scroll
        Try
            If rbZ1.Checked = True Then
                If gCamera1 IsNot Nothing Then
                    gCamera1.SetGamma(tbGamma.Value / 100)
                End If
            Else
                If gCamera2 IsNot Nothing Then
                    gCamera2.SetGamma(tbGamma.Value / 100)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' All three factors are passed as -1. They are not read back or shown afterwards.
    ''' </summary>
    Private Sub btnWhiteBalance_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnWhiteBalance.Click
        Try
            Dim dRedFactor As Double
            Dim dGreenFactor As Double
            Dim dBlueFactor As Double

            dRedFactor = -1
            dGreenFactor = -1
            dBlueFactor = -1
            If rbZ1.Checked = True Then
                If gCamera1 IsNot Nothing Then
                    gCamera1.SetWhiteBalance(dRedFactor, dGreenFactor, dBlueFactor)
                End If
            Else
                If gCamera2 IsNot Nothing Then
                    gCamera2.SetWhiteBalance(dRedFactor, dGreenFactor, dBlueFactor)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' There is no test for a missing camera here. Any exception is routed to DisplayException.
    ''' </summary>
    Private Sub chkGreyScale_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGreyScale.CheckedChanged
        Try
            If rbZ1.Checked = True Then
                gCamera1.SetGreyScale(chkGreyScale.Checked)
            Else
                gCamera2.SetGreyScale(chkGreyScale.Checked)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads gain, gamma, saturation, focus and exposure from the camera chosen by the Z radio
    ''' button and moves each slider to match. A value is applied only when its scaled form lies
    ''' within that slider's range. Camera errors are shown but do not stop the remaining reads.
    ''' </summary>
    Public Function SetCameraControls() As Boolean
        Try
            ' dValue1 is reused for every read. When no camera is present or a read fails, the
            ' range checks see whatever the previous read left in it, or zero at first.
            Dim dValue1 As Double
            Dim iValue As Int32
            Dim errorinfo As DorrovelCamera.DorrovelCamera.CameraError
            If rbZ1.Checked = True Then
                If (gCamera1 IsNot Nothing) Then
                    errorinfo = gCamera1.GetGain(dValue1)
                    If (errorinfo <> DorrovelCamera.DorrovelCamera.CameraError.icerror_ok) Then
                        DisplayMessage(gCamera1.ErrorMessage(errorinfo), MsgBoxStyle.Critical, "Set Camera Controls Gain")
                    End If
                End If

            Else
                If (gCamera2 IsNot Nothing) Then
                    errorinfo = gCamera2.GetGain(dValue1)
                    If (errorinfo <> DorrovelCamera.DorrovelCamera.CameraError.icerror_ok) Then
                        DisplayMessage(gCamera2.ErrorMessage(errorinfo), MsgBoxStyle.Critical, "Set Camera Controls Gain")
                    End If
                End If
            End If
            If Not tbGain Is Nothing Then
                ' For example, a gain of 2.5 becomes slider value 25. The slider is disabled while
                ' its Value is set and refreshed, then re-enabled.
                If CInt(dValue1 * 10) >= tbGain.Minimum And CInt(dValue1 * 10) <= tbGain.Maximum Then
                    tbGain.Enabled = False
                    tbGain.Value = CInt(dValue1 * 10)
                    tbGain.Update()
                    tbGain.Enabled = True
                End If
            End If

            If rbZ1.Checked = True Then
                If gCamera1 IsNot Nothing Then
                    errorinfo = gCamera1.GetGamma(dValue1)
                    If (errorinfo <> DorrovelCamera.DorrovelCamera.CameraError.icerror_ok) Then
                        DisplayMessage(gCamera1.ErrorMessage(errorinfo), MsgBoxStyle.Critical, "Set Camera Controls Gamma")
                    End If
                End If
            Else
                If gCamera2 IsNot Nothing Then
                    errorinfo = gCamera2.GetGamma(dValue1)
                    If (errorinfo <> DorrovelCamera.DorrovelCamera.CameraError.icerror_ok) Then
                        DisplayMessage(gCamera2.ErrorMessage(errorinfo), MsgBoxStyle.Critical, "Set Camera Controls Gamma")
                    End If
                End If
            End If

            If Not (tbGamma Is Nothing) Then
                If CInt(dValue1 * 100) >= tbGamma.Minimum And CInt(dValue1 * 100) <= tbGamma.Maximum Then
                    tbGamma.Enabled = False
                    tbGamma.Value = CInt(dValue1 * 100)
                    tbGamma.Update()
                    tbGamma.Enabled = True
                End If
            End If
            If rbZ1.Checked = True Then
                If gCamera1 IsNot Nothing Then
                    errorinfo = gCamera1.GetSaturation(dValue1)
                    If (errorinfo <> DorrovelCamera.DorrovelCamera.CameraError.icerror_ok) Then
                        DisplayMessage(gCamera1.ErrorMessage(errorinfo), MsgBoxStyle.Critical, "Set Camera Controls Saturation")
                    End If
                End If
            Else
                If gCamera2 IsNot Nothing Then
                    errorinfo = gCamera2.GetSaturation(dValue1)
                    If (errorinfo <> DorrovelCamera.DorrovelCamera.CameraError.icerror_ok) Then
                        DisplayMessage(gCamera2.ErrorMessage(errorinfo), MsgBoxStyle.Critical, "Set Camera Controls Saturation")
                    End If
                End If
            End If

            If Not tbSaturation Is Nothing Then
                If CInt(dValue1) >= tbSaturation.Minimum And CInt(dValue1) <= tbSaturation.Maximum Then
                    tbSaturation.Enabled = False
                    tbSaturation.Value = CInt(dValue1)
                    tbSaturation.Update()
                    tbSaturation.Enabled = True
                End If
            End If
            If rbZ1.Checked = True Then
                If gCamera1 IsNot Nothing Then
                    errorinfo = gCamera1.GetFocus(iValue)
                    If errorinfo <> DorrovelCamera.DorrovelCamera.CameraError.icerror_ok Then
                        DisplayMessage(gCamera1.ErrorMessage(errorinfo), MsgBoxStyle.Critical, "Set Camera Controls Focus")
                    End If
                End If
            Else
                If gCamera2 IsNot Nothing Then
                    errorinfo = gCamera2.GetFocus(iValue)
                    If errorinfo <> DorrovelCamera.DorrovelCamera.CameraError.icerror_ok Then
                        DisplayMessage(gCamera2.ErrorMessage(errorinfo), MsgBoxStyle.Critical, "Set Camera Controls Focus")
                    End If
                End If
            End If

            If Not tbFocus Is Nothing Then
                If iValue >= tbFocus.Minimum And iValue <= tbFocus.Maximum Then
                    tbFocus.Enabled = False
                    tbFocus.Value = iValue
                    tbFocus.Update()
                    tbFocus.Enabled = True
                End If
            End If
            If rbZ1.Checked = True Then
                If gCamera1 IsNot Nothing Then
                    errorinfo = gCamera1.GetExposure(dValue1)
                    If errorinfo <> DorrovelCamera.DorrovelCamera.CameraError.icerror_ok Then
                        DisplayMessage(gCamera1.ErrorMessage(errorinfo), MsgBoxStyle.Critical, "Set Camera Controls Exposure")
                    End If
                End If
            Else
                If gCamera2 IsNot Nothing Then
                    errorinfo = gCamera2.GetExposure(dValue1)
                    If errorinfo <> DorrovelCamera.DorrovelCamera.CameraError.icerror_ok Then
                        DisplayMessage(gCamera2.ErrorMessage(errorinfo), MsgBoxStyle.Critical, "Set Camera Controls Exposure")
                    End If
                End If
            End If

            ' Exposure is scaled by one hundred, so 0.5 becomes 50, before the range check.
            ' Implicit conversion to Int32 rounds to the nearest integer.
            iValue = dValue1 * 100
            If Not tbExposure Is Nothing Then
                If iValue >= tbExposure.Minimum And iValue <= tbExposure.Maximum Then
                    tbExposure.Enabled = False
                    tbExposure.Value = iValue
                    tbExposure.Update()
                    tbExposure.Enabled = True
                End If
            End If
            ' Returns True whenever no exception occurs, even if a getter reported an error.
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Loads Camera1.xml into gCamera1 when iCamera is 1, and Camera2.xml into gCamera2 for any
    ''' other value. It then refreshes the sliders. It returns False only when the documents folder
    ''' is unusable or an exception occurs.
    ''' </summary>
    Public Function LoadCameraConfig(iCamera As Int32) As Boolean
        Dim sFolder As String
        Dim sFilename As String
        Dim sFilename2 As String
        Dim tError As DorrovelCamera.DorrovelCamera.CameraError

        Try

            ' The Personal folder comes first. If it is empty, the code falls back to the user
            ' profile's Documents folder.
            sFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            If sFolder = "" Then
                sFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            End If
            If sFolder = "" Then
                sFolder = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
                If sFolder <> "" Then
                    sFolder = sFolder + "\Documents"
                    ' The Boards and Hardware subfolders are created only when the Corvex folder
                    ' itself was missing.
                    If Directory.Exists(sFolder + "\Corvex") = False Then
                        Directory.CreateDirectory(sFolder + "\Corvex")
                        If Directory.Exists(sFolder + "\Corvex\Boards") = False Then
                            Directory.CreateDirectory(sFolder + "\Corvex\Boards")
                        End If
                        If Directory.Exists(sFolder + "\Corvex\Hardware") = False Then
                            Directory.CreateDirectory(sFolder + "\Corvex\Hardware")
                        End If
                    End If
                End If
            End If

            ' An empty or missing folder stops the load with a message and a False result.
            If sFolder = "" Then
                DisplayMessage("My Documents folder is not available. Please right click on My Documents, select Properties and set a valid path.", MsgBoxStyle.Information, "Corvex ")
                Return False
            End If
            If Directory.Exists(sFolder) = False Then
                DisplayMessage("My Documents folder an invalid path. Please right click on My Documents, select Properties and set a valid path.", MsgBoxStyle.Information, "Corvex ")
                Return False
            End If
            ' A trailing separator is ensured before the Access DH2 file names are appended.
            If sFolder.Substring(sFolder.Length - 1) <> "\" Then
                sFolder = sFolder + "\"
            End If
            sFilename = sFolder + "\Access DH2\Camera1.xml"
            sFilename2 = sFolder + "\Access DH2\Camera2.xml"

            ' A missing camera for the chosen slot is skipped silently. The sliders are still
            ' refreshed.
            If iCamera = 1 Then
                If gCamera1 IsNot Nothing Then
                    tError = gCamera1.LoadConfiguration(sFilename)
                    If tError <> DorrovelCamera.DorrovelCamera.CameraError.icerror_ok Then
                        DisplayMessage(gCamera1.ErrorMessage(tError), MsgBoxStyle.Critical, "Settings")
                    End If
                End If
            Else
                If gCamera2 IsNot Nothing Then
                    tError = gCamera2.LoadConfiguration(sFilename2)
                    If tError <> DorrovelCamera.DorrovelCamera.CameraError.icerror_ok Then
                        DisplayMessage(gCamera2.ErrorMessage(tError), MsgBoxStyle.Critical, "Settings")
                    End If
                End If
            End If
            ' The sliders are refreshed from the camera chosen by the Z radio button, which need
            ' not be the camera just loaded.
            SetCameraControls()

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Reloads the saved file for the camera matching the Z radio button: 1 for Z1, otherwise 2.
    ''' </summary>
    Private Sub btnCameraLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCameraLoad.Click
        If rbZ1.Checked = True Then
            LoadCameraConfig(1)
        Else
            LoadCameraConfig(2)
        End If
    End Sub

    ''' <summary>
    ''' Writes the active camera's settings to Camera1.xml or Camera2.xml. It uses the same folder
    ''' resolution as LoadCameraConfig.
    ''' </summary>
    Private Sub btnCameraSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCameraSave.Click
        Try
            Dim tError As DorrovelCamera.DorrovelCamera.CameraError
            Dim sFolder As String
            Dim sFilename As String
            Dim sFilename2 As String

            sFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            If sFolder = "" Then
                sFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            End If
            If sFolder = "" Then
                sFolder = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
                If sFolder <> "" Then
                    sFolder = sFolder + "\Documents"
                    If Directory.Exists(sFolder + "\Corvex") = False Then
                        Directory.CreateDirectory(sFolder + "\Corvex")
                        If Directory.Exists(sFolder + "\Corvex\Boards") = False Then
                            Directory.CreateDirectory(sFolder + "\Corvex\Boards")
                        End If
                        If Directory.Exists(sFolder + "\Corvex\Hardware") = False Then
                            Directory.CreateDirectory(sFolder + "\Corvex\Hardware")
                        End If
                    End If
                End If
            End If
            ' These checks only show a message. The method then goes on to the save, and any
            ' resulting exception reaches DisplayException.
            If sFolder = "" Then
                DisplayMessage("My Documents folder is not available. Please right click on My Documents, select Properties and set a valid path.", MsgBoxStyle.Information, "Corvex ")
            End If
            If Directory.Exists(sFolder) = False Then
                DisplayMessage("My Documents folder an invalid path. Please right click on My Documents, select Properties and set a valid path.", MsgBoxStyle.Information, "Corvex ")
            End If
            If sFolder.Substring(sFolder.Length - 1) <> "\" Then
                sFolder = sFolder + "\"
            End If
            sFilename = sFolder + "\Access DH2\Camera1.xml"
            sFilename2 = sFolder + "\Access DH2\Camera2.xml"

            ' The camera is chosen by the Z radio button. The camera field is not tested for
            ' Nothing before saving.
            If rbZ1.Checked = True Then
                tError = gCamera1.SaveConfiguration(sFilename)
                If tError <> DorrovelCamera.DorrovelCamera.CameraError.icerror_ok Then
                    DisplayMessage(gCamera1.ErrorMessage(tError), MsgBoxStyle.Critical, "Settings")
                End If
            Else
                tError = gCamera2.SaveConfiguration(sFilename2)
                If tError <> DorrovelCamera.DorrovelCamera.CameraError.icerror_ok Then
                    DisplayMessage(gCamera2.ErrorMessage(tError), MsgBoxStyle.Critical, "Settings")
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Converts the cursor position over picImage into a calibrated offset and shows it in the two
    ''' labels.
    ''' </summary>
    Private Sub picImage_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseMove
        Dim iW As Int32
        Dim iH As Int32
        Dim iX As Int32
        Dim iY As Int32
        Dim iPosX As Int32
        Dim iPosY As Int32
        Try

            ' The labels are cleared first, so they stay blank when no image is loaded.
            lblMouseX.Text = ""
            lblMouseY.Text = ""

            If Not (e Is Nothing) Then
                If Not (picImage Is Nothing) Then
                    If Not (picImage.Image Is Nothing) Then

                        iW = e.X
                        iH = e.Y
                        ' With zoom zero, the origin is the image centre; X grows to the left and
                        ' Y grows downward. For example, on a 640x480 image, cursor (420,300)
                        ' gives iX=-100 and iY=60.
                        If giZoomFactor = 0 Then
                            iX = CInt(picImage.Image.Width / 2) - iW
                            iY = iH - CInt(picImage.Image.Height / 2)
                        Else
                            iX = picImage.Image.Width - iW
                            iY = iH - picImage.Image.Height
                        End If


                        ' The pixel offsets are scaled by the chosen calibration pair, and by half
                        ' of it when zoom is nonzero. For example, iX=-100 with gTopPixelX=0.5
                        ' shows -50. iPosX and iPosY start at zero, so the label shows only the
                        ' scaled offset.
                        If rbCalTop.Checked = True Then
                            If giZoomFactor = 0 Then
                                iPosX = iPosX + CInt(iX * gTopPixelX)
                                iPosY = iPosY + CInt(iY * gTopPixelY)
                            Else
                                iPosX = iPosX + CInt(iX * (gTopPixelX / 2))
                                iPosY = iPosY + CInt(iY * (gTopPixelY / 2))
                            End If
                        Else
                            If giZoomFactor = 0 Then
                                iPosX = iPosX + CInt(iX * gBasePixelX)
                                iPosY = iPosY + CInt(iY * gBasePixelY)
                            Else
                                iPosX = iPosX + CInt(iX * (gBasePixelX / 2))
                                iPosY = iPosY + CInt(iY * (gBasePixelY / 2))
                            End If
                        End If
                        lblMouseX.Text = (iPosX).ToString
                        lblMouseY.Text = (iPosY).ToString

                    End If
                End If
            End If
            ' Update repaints the labels immediately rather than waiting for the next paint cycle.
            lblMouseX.Update()
            lblMouseY.Update()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a red crosshair through the middle of the painted area whenever an image is present.
    ''' It can be semi-transparent and thicker, depending on the check boxes.
    ''' </summary>
    Private Sub picImage_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picImage.Paint
        Const iTransparentValue As Int32 = 70
        Try
            If e Is Nothing Then
                Return
            End If
            If e.Graphics Is Nothing Then
                Return
            End If

            If Not (picImage.Image Is Nothing) Then
                Dim c As Drawing.Color = Drawing.Color.Red
                ' An alpha of 70 out of 255 makes the line mostly see-through.
                If (cbTransparentLine.Checked) Then
                    ' Alpha * 255
                    c = Drawing.Color.FromArgb(iTransparentValue, c)
                End If
                Dim aPen As New Drawing.Pen(c)
                ' Non-numeric text in tbLineWidth makes CInt throw. The exception is caught below
                ' and shown through DisplayException.
                If (cbThickLine.Checked) Then
                    If tbLineWidth.Text <> "" Then
                        If CInt(tbLineWidth.Text) > 0 Then
                            aPen.Width = CInt(tbLineWidth.Text)
                        Else
                            aPen.Width = 1
                        End If
                    Else
                        aPen.Width = 1
                    End If
                Else
                    aPen.Width = 1
                End If
                ' Both lines are placed at half of the control's client size.
                ' For example, a 640x480 control puts the horizontal line at y=240 and the vertical
                ' line at x=320.
                e.Graphics.DrawLine(aPen, 0, CSng(picImage.ClientSize.Height / 2), CSng(picImage.ClientSize.Width - 1), CSng(picImage.ClientSize.Height / 2))
                e.Graphics.DrawLine(aPen, CSng(picImage.ClientSize.Width / 2), 0, CSng(picImage.ClientSize.Width / 2), CSng(picImage.ClientSize.Height - 1))
                ' The pen is disposed after each paint, since a new one is created every time.
                aPen.Dispose()
                aPen = Nothing
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

End Class
