Imports ZenmeLia.ModDeclarations
Imports ZenmeLia.ModGlobal
Imports ZenmeLia.ModRegistry
Imports ZenmeLia.ModCommand

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Releases every displayed and backing bitmap so the form holds no GDI+ images, for example
    ''' before new images are loaded. An exception at any step is shown and the remaining images are
    ''' left as they are.
    ''' </summary>
    Public Sub ImageClear()
        Try
            If m_sImage IsNot Nothing Then
                m_sImage.Close()
                m_sImage.Dispose()
                m_sImage = Nothing
            End If
            If m_bmpCameraImage IsNot Nothing Then
                m_bmpCameraImage.Dispose()
                m_bmpCameraImage = Nothing
            End If
            Dim bm As Image
            ' Each picture box is cleared before its old image is disposed, so the control is
            ' never left pointing at a disposed image, which would fail when it repaints.
            If picAlign.Image IsNot Nothing Then
                bm = picAlign.Image
                picAlign.Image = Nothing
                bm.Dispose()
            End If
            ' The backing bitmap is freed separately from the picture box image, and both are set
            ' to Nothing so that a repeated call does nothing.
            If m_bmpAlign IsNot Nothing Then
                m_bmpAlign.Dispose()
                m_bmpAlign = Nothing
            End If

            If picCamera.Image IsNot Nothing Then
                bm = picCamera.Image
                picCamera.Image = Nothing
                bm.Dispose()
            End If
            If m_bmpCamera IsNot Nothing Then
                m_bmpCamera.Dispose()
                m_bmpCamera = Nothing
            End If

            If picOffset.Image IsNot Nothing Then
                bm = picOffset.Image
                picOffset.Image = Nothing
                bm.Dispose()
            End If
            If m_bmpOffset IsNot Nothing Then
                m_bmpOffset.Dispose()
                m_bmpOffset = Nothing
            End If

            If picPanelize.Image IsNot Nothing Then
                bm = picPanelize.Image
                picPanelize.Image = Nothing
                bm.Dispose()
            End If
            If m_bmpPanelize IsNot Nothing Then
                m_bmpPanelize.Dispose()
                m_bmpPanelize = Nothing
            End If

            If picRealign.Image IsNot Nothing Then
                bm = picRealign.Image
                picRealign.Image = Nothing
                bm.Dispose()
            End If
            If m_bmpRealign IsNot Nothing Then
                m_bmpRealign.Dispose()
                m_bmpRealign = Nothing
            End If

            If picTeach.Image IsNot Nothing Then
                bm = picTeach.Image
                picTeach.Image = Nothing
                bm.Dispose()
            End If
            If m_bmpTeach IsNot Nothing Then
                m_bmpTeach.Dispose()
                m_bmpTeach = Nothing
            End If

            If picAcquire.Image IsNot Nothing Then
                bm = picAcquire.Image
                picAcquire.Image = Nothing
                bm.Dispose()
            End If
            If m_bmpAcquire IsNot Nothing Then
                m_bmpAcquire.Dispose()
                m_bmpAcquire = Nothing
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs autofocus on the camera picked on the offset tab, stores the focus for that side and
    ''' slot, then redraws that camera's image. Unlike the camera-tab handler, it does not check
    ''' whether the camera object exists; a SetFocus error is shown and nothing is saved.
    ''' </summary>
    Private Sub btnOffsetAutoFocus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOffsetAutoFocus.Click
        Try
            Dim err As DorrovelCamera.DorrovelCamera.CameraError
            Dim Focus As Integer
            If rbOffsetProbeRight.Checked Then
                ' Focus starts at 0; whatever it holds after this call is what SetRegFocus writes
                ' under the "Focus-" key.
                err = g_Camera.SetFocus(-1, Focus)
                If err Then DisplayMessage("Auto Focus Error: " & g_Camera.ErrorMessage(err), MsgBoxStyle.OkOnly, Nothing, True) : Exit Sub
                SetRegFocus(Focus, True)
                DisplayCameraImage(True)
            Else
                err = g_Camera2.SetFocus(-1, Focus)
                If err Then DisplayMessage("Auto Focus Error: " & g_Camera2.ErrorMessage(err), MsgBoxStyle.OkOnly, Nothing, True) : Exit Sub
                SetRegFocus(Focus, False)
                DisplayCameraImage(False)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Camera-tab autofocus: it stops at the first camera error without saving anything, and if the
    ''' chosen camera object is Nothing it skips straight to the trackbar update with Focus still 0.
    ''' </summary>
    Private Sub btnCameraAutoFocus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCameraAutoFocus.Click
        Try
            Dim err As DorrovelCamera.DorrovelCamera.CameraError
            Dim Focus As Integer
            If rbCameraProbeRight.Checked Then
                If g_Camera Is Nothing = False Then
                    err = g_Camera.SetFocus(-1, Focus)
                    ' A nonzero CameraError counts as failure, so the registry and the image are
                    ' left unchanged.
                    If err Then
                        DisplayMessage("Auto Focus Error: " & g_Camera.ErrorMessage(err), MsgBoxStyle.OkOnly, Nothing, True)
                        Exit Sub
                    End If
                    SetRegFocus(Focus, True)
                    DisplayCameraImage(True)
                End If
            Else
                If g_Camera2 Is Nothing = False Then
                    err = g_Camera2.SetFocus(-1, Focus)
                    If err Then
                        DisplayMessage("Auto Focus Error: " & g_Camera2.ErrorMessage(err), MsgBoxStyle.OkOnly, Nothing, True)
                        Exit Sub
                    End If
                    SetRegFocus(Focus, False)
                    DisplayCameraImage(False)
                End If
            End If
            ' The trackbar is disabled while its Value is set. If Focus is out of range, the
            ' trackbar is enabled again and the method exits here.
            tbFocus.Enabled = False
            ' A TrackBar throws if Value is set outside Minimum..Maximum, so the range is checked
            ' first. For example, with 0..1000 a focus of 1200 shows the message and the trackbar
            ' is left as it was.
            If Focus >= tbFocus.Minimum And Focus <= tbFocus.Maximum Then
                tbFocus.Value = Focus
            Else
                DisplayMessage("Invalid Focus: " & Focus.ToString & " " & Focus.ToString, MsgBoxStyle.OkOnly, Nothing, True)
                tbFocus.Enabled = True
                Exit Sub
            End If
            tbFocus.Enabled = True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the key "Focus-&lt;slot&gt;" for the right camera or "Focus2-&lt;slot&gt;" for the
    ''' left, under the prober type. For example, SlotMiddle with bZ1 False and iFocus 412 writes
    ''' "412" to "Focus2-Middle".
    ''' </summary>
    Public Sub SetRegFocus(ByVal iFocus As Integer, ByVal bZ1 As Boolean)
        'writes image1 focus to registry
        Try
            Dim ProberType As String
            Dim ProberSlot As TaltaRio.Prober.ProberSlot
            Dim SlotName As String

            ProberType = GetProberType()
            ProberSlot = GetProberSlot(True)

            ' These slot names must stay identical to those in GetRegFocus, or values stored here
            ' would never be found again. Unknown slot values share the single key suffix "Else".
            Select Case ProberSlot
                Case TaltaRio.Prober.ProberSlot.SlotNone
                    SlotName = "None"
                Case TaltaRio.Prober.ProberSlot.SlotTop
                    SlotName = "Top"
                Case TaltaRio.Prober.ProberSlot.SlotMiddle
                    SlotName = "Middle"
                Case TaltaRio.Prober.ProberSlot.SlotBottom
                    SlotName = "Bottom"
                Case TaltaRio.Prober.ProberSlot.SlotBase
                    SlotName = "Base"
                Case Else
                    SlotName = "Else"
            End Select

            If bZ1 Then
                SetRegKey("Focus-" & SlotName, iFocus.ToString, ProberType, Nothing)
            Else
                SetRegKey("Focus2-" & SlotName, iFocus.ToString, ProberType, Nothing)
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads back what SetRegFocus stored. iFocus goes in as the fallback, passed as text to
    ''' GetRegKey's second argument, and comes out as the converted registry value.
    ''' </summary>
    Public Sub GetRegFocus(ByRef iFocus As Integer, ByVal bZ1 As Boolean)
        'reads image1 focus from registry
        Try
            Dim ProberType As String
            Dim ProberSlot As TaltaRio.Prober.ProberSlot
            Dim SlotName As String
            ProberType = GetProberType()
            ProberSlot = GetProberSlot(True)

            ' Same mapping as in SetRegFocus; the two methods must be changed together.
            Select Case ProberSlot
                Case TaltaRio.Prober.ProberSlot.SlotNone
                    SlotName = "None"
                Case TaltaRio.Prober.ProberSlot.SlotTop
                    SlotName = "Top"
                Case TaltaRio.Prober.ProberSlot.SlotMiddle
                    SlotName = "Middle"
                Case TaltaRio.Prober.ProberSlot.SlotBottom
                    SlotName = "Bottom"
                Case TaltaRio.Prober.ProberSlot.SlotBase
                    SlotName = "Base"
                Case Else
                    SlotName = "Else"
            End Select
            ' For example, if UpdateCameraFocus passes 500 and "Focus-Top" holds "420", iFocus
            ' becomes 420. If the key is absent, the result depends on how GetRegKey uses the 500
            ' it was given.
            If bZ1 Then
                iFocus = ConvertToInteger(GetRegKey("Focus-" & SlotName, iFocus.ToString, ProberType, Nothing))
            Else
                iFocus = ConvertToInteger(GetRegKey("Focus2-" & SlotName, iFocus.ToString, ProberType, Nothing))
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the brightness to the prober's light control for the selected side and remembers it in
    ''' the registry only if the prober accepted it. On machines that are neither DH2 nor two-pin,
    ''' nothing happens.
    ''' </summary>
    Private Sub nudCameraBrightness_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudCameraBrightness.ValueChanged
        Try
            Dim err As TaltaRio.Prober.ProberError
            Dim ProberType As String = GetProberType()
            If g_Prober Is Nothing Then Exit Sub
            If g_Prober Is Nothing = False Then
                'front probes most have triple probes probelms
                '12.2009
                If IsDH2() Then
                    ' On DH2 the right side sets the first LightControl argument and the left side
                    ' the second, with -1 in the other position. The keys are "Brightness" and
                    ' "Brightness2" respectively.
                    If rbCameraProbeRight.Checked Then
                        err = g_Prober.LightControl(Convert.ToInt32(nudCameraBrightness.Value), -1)
                        If err Then Exit Sub
                        ' Saving after the error check means the registry never holds a level the
                        ' prober rejected.
                        SetRegKey("Brightness", DoubleToString(Convert.ToDouble(nudCameraBrightness.Value)), ProberType, Nothing)
                        DisplayCameraImage(True)
                    Else
                        err = g_Prober.LightControl(-1, Convert.ToInt32(nudCameraBrightness.Value))
                        If err Then Exit Sub
                        SetRegKey("Brightness2", DoubleToString(Convert.ToDouble(nudCameraBrightness.Value)), ProberType, Nothing)
                        DisplayCameraImage(False)
                    End If
                ElseIf IsTwoPin() Then
                    ' Two-pin machines always use the first light channel and the "Brightness"
                    ' key, whatever radio button is chosen.
                    err = g_Prober.LightControl(Convert.ToInt32(nudCameraBrightness.Value), -1)
                    If err Then Exit Sub
                    SetRegKey("Brightness", DoubleToString(Convert.ToDouble(nudCameraBrightness.Value)), ProberType, Nothing)
                    DisplayCameraImage(True)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears a prober stop only when the interlock state allows it, then homes XY and redisplays
    ''' the camera view of the active tab. It returns True only when the stop was cleared and homing
    ''' succeeded.
    ''' </summary>
    Public Function ClearStop() As Boolean
        Try
            If g_Prober Is Nothing Then Return False
            Dim err As TaltaRio.Prober.ProberError
            Dim bInterlock1 As Boolean
            Dim bInterlock2 As Boolean
            Dim bEMO As Boolean
            err = g_Prober.QueryDoorInterlockStop(bEMO, bInterlock1, bInterlock2)
            If err Then DisplayMessage(g_Prober.ErrorMessage(err), MsgBoxStyle.Critical, "Clear Stop", True) : Return False

            Dim b1, b2 As Boolean
            ' Clearing goes ahead when bInterlock2 is set, or when bEMO and bInterlock1 are both
            ' set. For example, bEMO True, bInterlock1 False and bInterlock2 False gives False for
            ' both, so it returns False without touching the prober.
            b1 = bInterlock2
            b2 = bEMO And bInterlock1

            If b1 = False And b2 = False Then Return False
            If g_Prober.ClearStop() = False Then Return False

            ' Alignment is discarded before homing, so any alignment made before the stop is not
            ' reused after the axes move home.
            ClearAlignment()

            ' XY homing must succeed before any probe is moved back into view. On failure the
            ' message is shown and the method returns False after the stop has already been
            ' cleared.
            err = g_Prober.InitXYHome()
            If err Then DisplayMessage(g_Prober.ErrorMessage(err), MsgBoxStyle.Critical, "Clear Stop", True) : Return False

            ' Which probe is shown again depends on the selected tab index. Indexes 3 and 8 only
            ' clear the image, and indexes without a Case, such as 4, fall through to the
            ' offset-tab handling below.
            Select Case TabControl.SelectedIndex
                Case 0
                    ' On index 0 the probe is redisplayed only in "Camera" mode; in any other mode
                    ' the image is just cleared.
                    If cboMode.Text <> "Camera" Then
                        ClearCameraImage()
                        Return True
                    End If
                    ' On new motor controllers the 200 ms pause comes before the probe change, so
                    ' the stage has settled before the image is taken.
                    If IsNewMotorController() Then System.Threading.Thread.Sleep(200) 'delay for more settling
                    If rbOffsetProbeLeft.Checked Then
                        ChangeProbeLeft(FormProber.Tabs.Offset, True, True)
                    Else
                        ChangeProbeRight(FormProber.Tabs.Offset, True, True)
                    End If
                    Return True
                Case 3
                    ClearCameraImage()
                    Return True
                Case 8
                    ClearCameraImage()
                    Return True
                Case 7
                    If IsNewMotorController() Then System.Threading.Thread.Sleep(200) 'delay for more settling
                    If rbOffsetProbeLeft.Checked Then
                        ChangeProbeLeft(FormProber.Tabs.Camera, True, False)
                    Else
                        ChangeProbeRight(FormProber.Tabs.Camera, True, True)
                    End If
                    Return True
                Case 2
                    If IsNewMotorController() Then System.Threading.Thread.Sleep(200) 'delay for more settling
                    ChangeProbeRight(FormProber.Tabs.Camera, True, True)
                    Return True
                Case 1
                    If IsNewMotorController() Then System.Threading.Thread.Sleep(200) 'delay for more settling
                    ' Index 1 uses the left probe only when the align combo shows exactly "Z2
                    ' Camera"; any other text selects the right probe. Index 5 does the same with
                    ' the realign combo.
                    If cboAlign.Text = "Z2 Camera" Then
                        ChangeProbeLeft(FormProber.Tabs.Camera, True, False)
                    Else
                        ChangeProbeRight(FormProber.Tabs.Camera, True, True)
                    End If
                    Return True
                Case 5
                    If IsNewMotorController() Then System.Threading.Thread.Sleep(200) 'delay for more settling
                    If cboRealign.Text = "Z2 Camera" Then
                        ChangeProbeLeft(FormProber.Tabs.Camera, True, False)
                    Else
                        ChangeProbeRight(FormProber.Tabs.Camera, True, True)
                    End If
                    Return True
                Case 6
                    If IsNewMotorController() Then System.Threading.Thread.Sleep(200) 'delay for more settling
                    ChangeProbeRight(FormProber.Tabs.Camera, True, True)
                    Return True
            End Select
            If IsNewMotorController() Then System.Threading.Thread.Sleep(200) 'delay for more settling
            If rbOffsetProbeLeft.Checked Then
                ChangeProbeLeft(FormProber.Tabs.Offset, True, True)
            Else
                ChangeProbeRight(FormProber.Tabs.Offset, True, True)
            End If
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Loads camera settings with the saved/factory prompt, then redraws the image. If a machine
    ''' reports both DH2 and two-pin, both blocks run.
    ''' </summary>
    Private Sub btnCameraLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCameraLoad.Click
        Try
            If IsDH2() Then
                If rbCameraProbeRight.Checked Then
                    LoadCameraConfig(ClientProbe1, True)
                    DisplayCameraImage(True)
                Else
                    LoadCameraConfig(ClientProbe2, True)
                    DisplayCameraImage(False)
                End If
            End If
            If IsTwoPin() Then
                LoadCameraConfig(ClientProbe1, True)
                DisplayCameraImage(True)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads camera settings from a file for DH2 (per camera) or two-pin machines. With bFactory
    ''' True the user's Yes picks the saved Camera1.xml/Camera2.xml and No picks the factory files
    ''' with the F suffix. Load errors are shown but the function still returns True; only an
    ''' exception returns False.
    ''' </summary>
    Public Function LoadCameraConfig(ByVal iCamera As Int32, Optional ByVal bFactory As Boolean = False) As Boolean
        Try
            Dim path As String
            Dim path2 As String
            Dim err As DorrovelCamera.DorrovelCamera.CameraError
            If IsDH2() Then
                If bFactory Then
                    If DisplayMessage("Click Yes to load Saved camera settings." & vbCrLf & "Click No to load Factory camera settings.", MsgBoxStyle.YesNo, "Camera Settings DH2", True) = MsgBoxResult.Yes Then
                        path = g_HardwareFilePath & "\Access DH2\Camera1.xml" 'load camera From network file
                        path2 = g_HardwareFilePath & "\Access DH2\Camera2.xml"
                    Else
                        path = g_HardwareFilePath & "\Access DH2\Camera1F.xml" 'load camera From network file
                        path2 = g_HardwareFilePath & "\Access DH2\Camera2F.xml"
                    End If
                Else
                    path = g_HardwareFilePath & "\Access DH2\Camera1.xml" 'load camera From network file
                    path2 = g_HardwareFilePath & "\Access DH2\Camera2.xml"
                End If
                ' Only the camera named by iCamera is loaded; any value other than ClientProbe1
                ' goes to g_Camera2.
                If iCamera = ClientProbe1 Then
                    If g_Camera Is Nothing = False Then
                        err = g_Camera.LoadConfiguration(path)
                        If err Then DisplayMessage(g_Camera.ErrorMessage(err), MsgBoxStyle.Critical, "Settings", True)
                    End If
                Else
                    If g_Camera2 Is Nothing = False Then
                        err = g_Camera2.LoadConfiguration(path2)
                        If err Then DisplayMessage(g_Camera2.ErrorMessage(err), MsgBoxStyle.Critical, "Settings", True)
                    End If
                End If
                ' SetCameraControls runs after the load, even when it failed, so the form's camera
                ' controls are refreshed.
                SetCameraControls()
            End If
            If IsTwoPin() Then
                If bFactory Then
                    If DisplayMessage("Click Yes to load Saved camera settings." & vbCrLf & "Click No to load Factory camera settings.", MsgBoxStyle.YesNo, "Camera Settings Access HF", True) = MsgBoxResult.Yes Then
                        path = g_HardwareFilePath & "\Access HF\Camera1.xml" 'load camera From network file
                    Else
                        path = g_HardwareFilePath & "\Access HF\Camera1F.xml" 'load camera From network file
                    End If
                Else
                    path = g_HardwareFilePath & "\Access HF\Camera1.xml" 'load camera From network file
                End If
                If g_Camera Is Nothing = False Then
                    If path.EndsWith("F.xml") Then
                        err = g_Camera.LoadConfiguration(path) 'factory file
                    Else
                        err = g_Camera.LoadConfiguration("") 'uses default directory
                    End If
                    If err Then DisplayMessage(g_Camera.ErrorMessage(err), MsgBoxStyle.Critical, "Settings", True)
                End If
                SetCameraControls()
            End If
            Return True
        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the current settings of the selected camera to the saved files that LoadCameraConfig
    ''' reads on Yes or when bFactory is False. The factory F files are never written here.
    ''' </summary>
    Private Sub btnCameraSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCameraSave.Click
        Try
            Dim path As String
            Dim path2 As String
            Dim err As DorrovelCamera.DorrovelCamera.CameraError
            If IsDH2() Then
                path = g_HardwareFilePath & "\Access DH2\Camera1.xml"
                path2 = g_HardwareFilePath & "\Access DH2\Camera2.xml"
                If rbCameraProbeRight.Checked Then
                    err = g_Camera.SaveConfiguration(path)
                    If err Then DisplayMessage(g_Camera.ErrorMessage(err), MsgBoxStyle.Critical, "Settings", True)
                Else
                    err = g_Camera2.SaveConfiguration(path2)
                    If err Then DisplayMessage(g_Camera2.ErrorMessage(err), MsgBoxStyle.Critical, "Settings", True)
                End If
            End If
            If IsTwoPin() Then
                err = g_Camera.SaveConfiguration("") 'uses default directory
                If err Then DisplayMessage(g_Camera.ErrorMessage(err), MsgBoxStyle.Critical, "Settings", True)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills s1 to s4 from the prober for the given controller. It returns False only when the
    ''' query reports an error; with no g_Dorrovel or g_Prober it returns True and leaves the strings
    ''' as they came in.
    ''' </summary>
    Public Function GetDigitalOutput(ByVal iController As Integer, ByRef s1 As String, ByRef s2 As String, ByRef s3 As String, ByRef s4 As String) As Boolean
        Try
            If g_Dorrovel Is Nothing = False Then
                If g_Prober Is Nothing = False Then
                    If g_Prober.QueryDigitalOutput(iController, s1, s2, s3, s4) Then Return False
                End If
            End If
            Return True
        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets up a short test on one probe side and reads the digital input. bShorted is reset to
    ''' False first, so it is True only when the input text begins with "N".
    ''' </summary>
    Public Function GetProbesShorted(ByVal bZ1 As Boolean, ByVal bProbesTouching As Boolean, ByRef bShorted As Boolean) As Boolean
        Try
            Dim s1 As String = ""
            bShorted = False
            If g_Dorrovel Is Nothing = False Then
                If g_Prober Is Nothing = False Then
                    ' bZ1 and Not bZ1 make sure exactly one of the two side arguments is set for
                    ' the test.
                    If g_Prober.TrackerConnection(False, bZ1, Not bZ1, False, False, False, False, True, bProbesTouching) Then Return False 'short test
                    If g_Prober.QueryDigitalInput(s1) Then Return False
                    ' An empty input string leaves bShorted False, and the function still returns
                    ' True.
                    If s1.Length > 0 Then
                        If s1.Substring(0, 1) = "N" Then 'no contact on x1 or x2, must be shorted(grounded)
                            bShorted = True
                        End If
                    End If
                End If
            End If
            Return True
        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Passes the LED state to the prober. It returns True when there is no prober, and False only
    ''' when the prober call reports an error.
    ''' </summary>
    Public Function LEDControl(ByVal bOn As Boolean) As Boolean
        Try
            If g_Dorrovel Is Nothing = False Then
                If g_Prober Is Nothing = False Then
                    If g_Prober.LEDControl(bOn) Then Return False
                End If
            End If
            Return True
        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Applies the focus stored in the registry to each DFKAF or Pixelink camera, falling back to
    ''' the starting value of 500, and then shows one of the focus values on the trackbar. The first
    ''' camera error stops the method and returns False.
    ''' </summary>
    Public Function UpdateCameraFocus() As Boolean
        Try
            Dim Focus As Integer
            Dim Focus2 As Integer
            Dim err As DorrovelCamera.DorrovelCamera.CameraError
            If IsDFKAF(ClientProbe1) Then
                If Not g_Camera Is Nothing Then
                    ' Focus is seeded with 500 before GetRegFocus, because GetRegFocus passes the
                    ' value in as the registry fallback.
                    Focus = 500
                    GetRegFocus(Focus, True)
                    err = g_Camera.SetFocus(Focus, Focus)
                    If err Then DisplayMessage(g_Camera.ErrorMessage(err), MsgBoxStyle.Critical, "Update Focus Camera 1", True) : Return False
                End If
            End If
            If IsDFKAF(ClientProbe2) Then
                If Not g_Camera2 Is Nothing Then
                    Focus2 = 500
                    GetRegFocus(Focus2, False)
                    err = g_Camera2.SetFocus(Focus2, Focus2)
                    If err Then DisplayMessage(g_Camera2.ErrorMessage(err), MsgBoxStyle.Critical, "Update Focus Camera 2", True) : Return False
                End If
            End If
            If IsPixelink(ClientProbe1) Then
                If Not g_Camera Is Nothing Then
                    Focus = 500
                    GetRegFocus(Focus, True)
                    err = g_Camera.SetFocus(Focus, Focus)
                    If err Then DisplayMessage(g_Camera.ErrorMessage(err), MsgBoxStyle.Critical, "Update Focus Camera 1", True) : Return False
                End If
            End If
            If IsPixelink(ClientProbe2) Then
                If Not g_Camera2 Is Nothing Then
                    Focus2 = 500
                    GetRegFocus(Focus2, False)
                    err = g_Camera2.SetFocus(Focus2, Focus2)
                    If err Then DisplayMessage(g_Camera2.ErrorMessage(err), MsgBoxStyle.Critical, "Update Focus Camera 2", True) : Return False
                End If
            End If
            ' The trackbar shows the side chosen by the radio button. For example, with Focus-Top
            ' 420 and Focus2-Top 380, right checked shows 420, otherwise 380. If the left camera
            ' is neither type, Focus2 stays 0.
            If rbCameraProbeRight.Checked Then
                Focus2 = Focus
            End If

            ' Out-of-range values are skipped silently here, unlike the autofocus handler, and the
            ' method still returns True.
            If Focus2 >= tbFocus.Minimum And Focus2 <= tbFocus.Maximum Then
                'data entry good
                tbFocus.Enabled = False
                tbFocus.Value = Focus2
                tbFocus.Update()
                tbFocus.Enabled = True
            End If
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
End Class
