Partial Module ModGlobal

    Public g_Dorrovel As frmDorrovel

    ''' <summary>
    ''' Package names read by fixed index. For DoublePH and unlisted models g_SetPackages reads
    ''' index 11, so the array needs at least twelve entries before it is called.
    ''' </summary>
    Public Package() As String
    ''' <summary>
    ''' InitCamera uses these entries both as the upper bound for the selected index and as the
    ''' labels it matches against. Entries 0 to 6 must differ in text for every case to be
    ''' reachable.
    ''' </summary>
    Public FrameGrabber() As String

    ''' <summary>
    ''' sCameraType is a numeric string that indexes FrameGrabber. The function returns True when
    ''' init succeeds, and also when it ends with CError_FileCorrupt, in which case a message is
    ''' shown and the cameras stay open. Any other error returns False with both cameras closed and
    ''' cleared. A non-numeric sCameraType makes CInt throw; the exception is caught, reported
    ''' through DisplayException, and also returns False. Only the FrameGrabber(1) case passes
    ''' swfpPanel on to Init.
    ''' </summary>
    Public Function InitCamera(ByVal sCameraType As String, ByVal bNI As Boolean, Optional ByRef swfpPanel As System.Windows.Forms.Panel = Nothing, Optional ByVal bStartup As Boolean = False) As Boolean
        Dim CamError As DorrovelCamera.DorrovelCamera.CameraError
        ' Tells the error reporting at the end which camera's ErrorMessage to read. It is set to 2
        ' just before the second camera is created, so any later error is read from g_Camera2.
        Dim CamNum As Integer = 1
        Try
            'before you Init get rid of what ever camera was initiated
            If Not g_Camera Is Nothing Then

                ' Every teardown in this function runs the same sequence: deactivate, close, then
                ' drop the reference. It is repeated for g_Camera2 and again in the failure
                ' branch.
                g_Camera.Deactivate()
                g_Camera.Close()
                g_Camera = Nothing

            End If

            If Not g_Camera2 Is Nothing Then

                g_Camera2.Deactivate()
                g_Camera2.Close()
                g_Camera2 = Nothing

            End If

            ' Only the upper bound is checked. Example with seven entries: "7" gives 7 < 7, which
            ' is false, so it goes to the Else branch as a creation failure; "3" selects
            ' FrameGrabber(3).
            If CInt(sCameraType) < FrameGrabber.Length Then
                ' Each case compares the selected entry's text with FrameGrabber(0),
                ' FrameGrabber(1) and so on in turn, and the first equal text wins. An index above
                ' 6 reaches Case Else unless its text repeats an earlier entry.
                Select Case FrameGrabber(CInt(sCameraType))
                    ' No camera is created here. CamError keeps its zero default, and the check at
                    ' the end compares that value with CError_No_Error.
                    Case FrameGrabber(0) 'Fake Camera

                    Case FrameGrabber(1) 'Magma DX/DXM/DXP/DX8

                        g_Camera = New DorrovelCamera.DorrovelCamera(bNI)

                        If g_Camera Is Nothing Then
                            CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_Creation_Failed
                        Else
                            ' This is the only Init call that receives swfpPanel; every other case
                            ' passes Nothing.
                            CamError = g_Camera.Init(DorrovelCamera.DorrovelCamera.CameraType.Magma_Digital, swfpPanel, 0, 1160, 0, "")
                        End If

                    Case FrameGrabber(2) 'Phantom 2cams

                        g_Camera = New DorrovelCamera.DorrovelCamera(bNI)

                        If g_Camera Is Nothing Then
                            CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_Creation_Failed
                        Else
                            CamError = g_Camera.Init(DorrovelCamera.DorrovelCamera.CameraType.Phantom_Digital, Nothing, 0, 1160, 0, "")

                            ' The second camera is set up when the first reports either no error
                            ' or CError_FileCorrupt. Its result overwrites CamError, so a
                            ' FileCorrupt from the first camera no longer shows once the second
                            ' succeeds, and any later error is reported as camera 2.
                            If CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_No_Error Or CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_FileCorrupt Then 'Possible Garbage configs store so both cams were not initiated. Try once more.
                                CamNum = 2
                                g_Camera2 = New DorrovelCamera.DorrovelCamera(bNI)
                                If g_Camera2 Is Nothing Then
                                    CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_Creation_Failed
                                Else
                                    ' Uses the same camera type as the first Init; the index
                                    ' argument is 1 where the first call passed 0.
                                    CamError = g_Camera2.Init(DorrovelCamera.DorrovelCamera.CameraType.Phantom_Digital, Nothing, 1, 1160, 0, "")
                                End If
                            End If
                        End If

                    Case FrameGrabber(3) 'Phantom 1 cam / Redlake

                        g_Camera = New DorrovelCamera.DorrovelCamera(bNI)

                        If g_Camera Is Nothing Then
                            CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_Creation_Failed
                        Else
                            CamError = g_Camera.Init(DorrovelCamera.DorrovelCamera.CameraType.Phantom_Digital, Nothing, 0, 1160, 0, "")
                        End If

                    Case FrameGrabber(4) 'Phantom V310 two cameras

                        g_Camera = New DorrovelCamera.DorrovelCamera(bNI)

                        If g_Camera Is Nothing Then
                            CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_Creation_Failed
                        Else
                            CamError = g_Camera.Init(DorrovelCamera.DorrovelCamera.CameraType.Phantom_V310, Nothing, 0, 0, 270, Nothing)

                            If CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_No_Error Or CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_FileCorrupt Then 'Possible Garbage configs store so both cams were not initiated. Try once more.
                                CamNum = 2
                                g_Camera2 = New DorrovelCamera.DorrovelCamera(bNI)
                                If g_Camera2 Is Nothing Then
                                    CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_Creation_Failed
                                Else
                                    ' Differs from the first camera's call in the index argument
                                    ' and in the fifth numeric argument.
                                    CamError = g_Camera2.Init(DorrovelCamera.DorrovelCamera.CameraType.Phantom_V310, Nothing, 1, 0, 90, Nothing)
                                End If
                            End If

                            ' Both configs are loaded whenever the form exists, whatever CamError
                            ' holds. That includes the case where the first Init failed and
                            ' g_Camera2 was never created. The failure branch at the end closes
                            ' the cameras only after this load has run.
                            If Not g_Dorrovel Is Nothing Then
                                g_Dorrovel.LoadCameraConfig(1) 'check it and load. don't add any script. and dont change camera config files of camera 2 are added.
                                g_Dorrovel.LoadCameraConfig(2) 'check it and load. don't add any script. and dont change camera config files of camera 2 are added.
                            End If

                        End If

                    Case FrameGrabber(5) 'Phantom V9.1 two cameras (The "Infinity" model, 8/31/09)

                        g_Camera = New DorrovelCamera.DorrovelCamera(bNI)

                        If g_Camera Is Nothing Then
                            CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_Creation_Failed
                        Else
                            ' Same two-camera pattern as FrameGrabber(4), with zeros for the
                            ' numeric arguments of both cameras apart from the index.
                            CamError = g_Camera.Init(DorrovelCamera.DorrovelCamera.CameraType.Phantom_V9_1, Nothing, 0, 0, 0, Nothing)

                            If CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_No_Error Or CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_FileCorrupt Then 'Possible Garbage configs store so both cams were not initiated. Try once more.
                                CamNum = 2
                                g_Camera2 = New DorrovelCamera.DorrovelCamera(bNI)
                                If g_Camera2 Is Nothing Then
                                    CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_Creation_Failed
                                Else
                                    CamError = g_Camera2.Init(DorrovelCamera.DorrovelCamera.CameraType.Phantom_V9_1, Nothing, 1, 0, 0, Nothing)
                                End If
                            End If

                            If Not g_Dorrovel Is Nothing Then
                                g_Dorrovel.LoadCameraConfig(1) 'check it and load. don't add any script. and dont change camera config files of camera 2 are added.
                                g_Dorrovel.LoadCameraConfig(2) 'check it and load. don't add any script. and dont change camera config files of camera 2 are added.
                            End If
                        End If

                    ' Single camera, initialised with the same camera type as FrameGrabber(5).
                    Case FrameGrabber(6) 'Phantom V12.1
                        g_Camera = New DorrovelCamera.DorrovelCamera(bNI)
                        If g_Camera Is Nothing Then
                            CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_Creation_Failed
                        Else
                            CamError = g_Camera.Init(DorrovelCamera.DorrovelCamera.CameraType.Phantom_V9_1, Nothing, 0, 0, 0, Nothing)
                            ' Any error, CError_FileCorrupt included, triggers exactly one retry
                            ' after a 10 second pause on the calling thread, and the retry's
                            ' result is final. If the call comes from the UI thread, the window
                            ' stops responding for that time.
                            If Not CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_No_Error Then
                                ' I was getting failures if the monitors are not set to a resolution of 1024x768
                                ' wait a little and try to initialize again
                                System.Threading.Thread.Sleep(10000)
                                CamError = g_Camera.Init(DorrovelCamera.DorrovelCamera.CameraType.Phantom_V9_1, Nothing, 0, 0, 0, Nothing)
                            End If
                        End If

                    Case Else
                        ' Reached when the selected entry's text matches none of FrameGrabber(0)
                        ' to FrameGrabber(6).
                        CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_Creation_Failed

                End Select
            Else
                CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_Creation_Failed
            End If

            ' CError_FileCorrupt is reported with a "Vision Error" title and then treated as
            ' success. Every other error is reported with an "Init Error" title and tears down
            ' both cameras. Both titles start with the selected FrameGrabber entry.
            If CamError <> DorrovelCamera.DorrovelCamera.CameraError.CError_No_Error Then
                If CamError = DorrovelCamera.DorrovelCamera.CameraError.CError_FileCorrupt Then
                    If CamNum = 1 Then
                        ' ErrorMessage is read from the camera that CamNum points at, so the text
                        ' comes from the object that produced the code.
                        DisplayMessage("Camera " & CamNum.ToString & "  " & g_Camera.ErrorMessage(CamError), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, FrameGrabber(CInt(sCameraType)) & " Vision Error", True)
                    Else
                        DisplayMessage("Camera " & CamNum.ToString & "  " & g_Camera2.ErrorMessage(CamError), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, FrameGrabber(CInt(sCameraType)) & " Vision Error", True)
                    End If
                    ' Returns with the cameras still open, so the caller gets True and a live
                    ' g_Camera even though a file was reported corrupt.
                    Return True
                End If

                If CamNum = 1 Then
                    DisplayMessage("Camera " & CamNum.ToString & "  " & g_Camera.ErrorMessage(CamError), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, FrameGrabber(CInt(sCameraType)) & " Init Error", True)
                Else
                    DisplayMessage("Camera " & CamNum.ToString & "  " & g_Camera2.ErrorMessage(CamError), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, FrameGrabber(CInt(sCameraType)) & " Init Error", True)
                End If
                ' Runs only after the message has been built from ErrorMessage, because the
                ' objects are closed and dropped here.
                If Not g_Camera Is Nothing Then

                    g_Camera.Deactivate()
                    g_Camera.Close()
                    g_Camera = Nothing

                End If

                If Not g_Camera2 Is Nothing Then

                    g_Camera2.Deactivate()
                    g_Camera2.Close()
                    g_Camera2 = Nothing

                End If
                ' Both globals are Nothing at this point.
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            ' Any exception ends here, whether from CInt, Init, LoadCameraConfig or Close. The
            ' references are then dropped below without calling Deactivate or Close.
            DisplayException(ex)
        End Try
        ' Reached only through the Catch, since both branches above return.
        g_Camera = Nothing
        g_Camera2 = Nothing
        Return False

    End Function

    ''' <summary>
    ''' Refills cbo with the packages allowed for g_HardwareUsed, in rising Package index order.
    ''' Combo positions are not Package indexes: for a Tracker model the ninth item is Package(11),
    ''' and for AutoTester_24 the only item is Package(8). The item text is therefore what
    ''' identifies a package.
    ''' </summary>
    Public Sub g_SetPackages(ByVal cbo As System.Windows.Forms.ComboBox)

        ' Clearing first keeps repeated calls from duplicating entries.
        cbo.Items.Clear()

        Select Case g_HardwareUsed
            Case HardwareUsed.AutoTester_24
                ' This model is offered a single package.
                cbo.Items.Add(Package(8))

            Case HardwareUsed.AutoTester_48
                cbo.Items.Add(Package(0))
                cbo.Items.Add(Package(1))
                cbo.Items.Add(Package(2))
                cbo.Items.Add(Package(3))
                cbo.Items.Add(Package(4))
                cbo.Items.Add(Package(5))
                cbo.Items.Add(Package(6))
                cbo.Items.Add(Package(7))
                cbo.Items.Add(Package(8))

            Case HardwareUsed.Probot
                ' Probot gets indexes 0 to 5 and 8.
                cbo.Items.Add(Package(0))
                cbo.Items.Add(Package(1))
                cbo.Items.Add(Package(2))
                cbo.Items.Add(Package(3))
                cbo.Items.Add(Package(4))
                cbo.Items.Add(Package(5))
                cbo.Items.Add(Package(8))

            Case HardwareUsed.DoublePH
                ' Same twelve entries as Case Else.
                cbo.Items.Add(Package(0))
                cbo.Items.Add(Package(1))
                cbo.Items.Add(Package(2))
                cbo.Items.Add(Package(3))
                cbo.Items.Add(Package(4))
                cbo.Items.Add(Package(5))
                cbo.Items.Add(Package(6))
                cbo.Items.Add(Package(7))
                cbo.Items.Add(Package(8))
                cbo.Items.Add(Package(9))
                cbo.Items.Add(Package(10))
                cbo.Items.Add(Package(11))

            Case HardwareUsed.Tracker_32
                ' All three Tracker models share this list: indexes 0 to 7 and 11, skipping 8 to
                ' 10.
                cbo.Items.Add(Package(0))
                cbo.Items.Add(Package(1))
                cbo.Items.Add(Package(2))
                cbo.Items.Add(Package(3))
                cbo.Items.Add(Package(4))
                cbo.Items.Add(Package(5))
                cbo.Items.Add(Package(6))
                cbo.Items.Add(Package(7))
                cbo.Items.Add(Package(11))

            Case HardwareUsed.Tracker_64
                cbo.Items.Add(Package(0))
                cbo.Items.Add(Package(1))
                cbo.Items.Add(Package(2))
                cbo.Items.Add(Package(3))
                cbo.Items.Add(Package(4))
                cbo.Items.Add(Package(5))
                cbo.Items.Add(Package(6))
                cbo.Items.Add(Package(7))
                cbo.Items.Add(Package(11))

            Case HardwareUsed.Tracker_2048
                cbo.Items.Add(Package(0))
                cbo.Items.Add(Package(1))
                cbo.Items.Add(Package(2))
                cbo.Items.Add(Package(3))
                cbo.Items.Add(Package(4))
                cbo.Items.Add(Package(5))
                cbo.Items.Add(Package(6))
                cbo.Items.Add(Package(7))
                cbo.Items.Add(Package(11))

            Case Else
                ' Also covers HardwareUsed.None and any value not listed, giving every package
                ' from 0 to 11.
                cbo.Items.Add(Package(0))
                cbo.Items.Add(Package(1))
                cbo.Items.Add(Package(2))
                cbo.Items.Add(Package(3))
                cbo.Items.Add(Package(4))
                cbo.Items.Add(Package(5))
                cbo.Items.Add(Package(6))
                cbo.Items.Add(Package(7))
                cbo.Items.Add(Package(8))
                cbo.Items.Add(Package(9))
                cbo.Items.Add(Package(10))
                cbo.Items.Add(Package(11))

        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds the pin-count list c for package pkg and forces c.Text into the allowed range. The
    ''' general limit comes from the module's g_HardwareUsed; only the Cable case reads
    ''' huHardwareUsed, which defaults to None. A pkg that matches no case leaves c empty and its
    ''' text untouched. Non-numeric text makes CInt throw after the list has been filled; the Catch
    ''' reports it and the text stays as it was.
    ''' </summary>
    Public Sub g_PackageSelected(ByVal pkg As String, ByVal c As ComboBox, Optional ByVal huHardwareUsed As HardwareUsed = HardwareUsed.None)


        Try
            Dim intMaxPinNum As Integer

            ' Probot allows 40, every other model 64. The Both, DIP, Front and SIP lists all scale
            ' with this value.
            If g_HardwareUsed = HardwareUsed.Probot Then
                intMaxPinNum = 40
            Else
                intMaxPinNum = 64
            End If

            c.Items.Clear()

            Select Case pkg
                Case "Both"
                    ' Even counts only. With a limit of 64 this gives 2, 4 … 64, thirty-two items;
                    ' on Probot it gives 2 … 40, twenty items.
                    For k As Integer = 2 To intMaxPinNum Step 2
                        c.Items.Add(k)
                    Next
                    If c.Text <> "" Then
                        ' Text outside the list, such as 15 (odd) or 66 (too high), is replaced by
                        ' 16. An even value inside the range is kept.
                        If CInt(c.Text) < 2 Or CInt(c.Text) > intMaxPinNum Or CInt(c.Text) Mod 2 <> 0 Then
                            c.Text = "16"
                        End If
                    Else
                        c.Text = "16"
                    End If

                Case "DIP"
                    ' Same list and fallback as Both.
                    For k As Integer = 2 To intMaxPinNum Step 2
                        c.Items.Add(k)
                    Next
                    If c.Text <> "" Then
                        If CInt(c.Text) < 2 Or CInt(c.Text) > intMaxPinNum Or CInt(c.Text) Mod 2 <> 0 Then
                            c.Text = "16"
                        End If
                    Else
                        c.Text = "16"
                    End If

                Case "Front"
                    ' Half the limit. intMaxPinNum / 2 is a Double (32.0, or 20.0 on Probot), and
                    ' CInt turns it into 32 or 20. The fallback here is the top of the range, not
                    ' 16.
                    For k As Integer = 1 To CInt(intMaxPinNum / 2)
                        c.Items.Add(k)
                    Next
                    If c.Text <> "" Then
                        If CInt(c.Text) < 1 Or CInt(c.Text) > CInt(intMaxPinNum / 2) Then
                            c.Text = CStr(CInt(intMaxPinNum / 2))
                        End If
                    Else
                        c.Text = CStr(CInt(intMaxPinNum / 2))
                    End If

                Case "Multi"
                    ' Fixed at 1 to 2048 whatever the hardware, with 44 as the default.
                    For k As Integer = 1 To 2048
                        c.Items.Add(k)
                    Next
                    If c.Text <> "" Then
                        If CInt(c.Text) < 1 Or CInt(c.Text) > 2048 Then
                            c.Text = "44"
                        End If
                    Else
                        c.Text = "44"
                    End If

                Case "Probe"
                    ' Probe, Switch and MultiSIP share this 1 to 2048 range with a default of 1.
                    For k As Integer = 1 To 2048
                        c.Items.Add(k)
                    Next
                    If c.Text <> "" Then
                        If CInt(c.Text) < 1 Or CInt(c.Text) > 2048 Then
                            c.Text = "1"
                        End If
                    Else
                        c.Text = "1"
                    End If

                Case "SIP"
                    ' Every count from 1 to the limit, odd ones included. Empty or out-of-range
                    ' text becomes the limit itself, for example 40 on Probot.
                    For k As Integer = 1 To intMaxPinNum
                        c.Items.Add(k)
                    Next
                    If c.Text <> "" Then
                        If CInt(c.Text) < 1 Or CInt(c.Text) > intMaxPinNum Then
                            c.Text = CStr(intMaxPinNum)
                        End If
                    Else
                        c.Text = CStr(intMaxPinNum)
                    End If

                Case "DIP 2X"
                    ' Only even counts 66 to 128 are listed, but the text check below tests only
                    ' the range, so a typed 67 is kept. The fallback is 128.
                    For k As Integer = 66 To 128 Step 2
                        c.Items.Add(k)
                    Next
                    If c.Text <> "" Then
                        If CInt(c.Text) < 66 Or CInt(c.Text) > 128 Then
                            c.Text = "128"
                        End If
                    Else
                        c.Text = "128"
                    End If

                Case "SIP 2X"
                    ' Every count from 65 to 128.
                    For k As Integer = 65 To 128
                        c.Items.Add(k)
                    Next
                    If c.Text <> "" Then
                        If CInt(c.Text) < 65 Or CInt(c.Text) > 128 Then
                            c.Text = "128"
                        End If
                    Else
                        c.Text = "128"
                    End If

                Case "Switch"
                    For k As Integer = 1 To 2048
                        c.Items.Add(k)
                    Next
                    If c.Text <> "" Then
                        If CInt(c.Text) < 1 Or CInt(c.Text) > 2048 Then
                            c.Text = "1"
                        End If
                    Else
                        c.Text = "1"
                    End If

                Case "MultiSIP"
                    For k As Integer = 1 To 2048
                        c.Items.Add(k)
                    Next
                    If c.Text <> "" Then
                        If CInt(c.Text) < 1 Or CInt(c.Text) > 2048 Then
                            c.Text = "1"
                        End If
                    Else
                        c.Text = "1"
                    End If

                Case "DIP II"
                    ' Even counts 66 to 1024. As with DIP 2X, the text is checked only against the
                    ' range.
                    For k As Integer = 66 To 1024 Step 2
                        c.Items.Add(k)
                    Next
                    If c.Text <> "" Then
                        If CInt(c.Text) < 66 Or CInt(c.Text) > 1024 Then
                            c.Text = "128"
                        End If
                    Else
                        c.Text = "128"
                    End If

                Case "SIP II"
                    For k As Integer = 65 To 1024
                        c.Items.Add(k)
                    Next
                    If c.Text <> "" Then
                        ' Out-of-range text becomes 128, while empty text becomes 65.
                        If CInt(c.Text) < 65 Or CInt(c.Text) > 1024 Then
                            c.Text = "128"
                        End If
                    Else
                        c.Text = "65"
                    End If

                Case "Cable"
                    Dim intMaxCableNum As Integer
                    ' Only Tracker_32 and Tracker_64, passed in through huHardwareUsed, cap cables
                    ' at 128. Tracker_2048, None and every other model get 2048.
                    If huHardwareUsed = HardwareUsed.Tracker_32 Or huHardwareUsed = HardwareUsed.Tracker_64 Then
                        intMaxCableNum = 128
                    Else
                        intMaxCableNum = 2048
                    End If
                    For k As Integer = 1 To intMaxCableNum
                        c.Items.Add(k)
                    Next
                    If c.Text <> "" Then
                        If CInt(c.Text) < 1 Or CInt(c.Text) > intMaxCableNum Then
                            c.Text = "1"
                        End If
                    Else
                        c.Text = "1"
                    End If

            End Select

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Checks a typed pin count against fixed limits for each package and returns True when it
    ''' fits. These limits never read g_HardwareUsed or a tracker model. A failing count shows
    ''' strError in an information box and returns False; an exception is reported through
    ''' DisplayException and also returns False.
    ''' </summary>
    Public Function ValidNumberOfPins(ByVal strPackage As String, ByVal NumOfPins As Integer) As Boolean
        Dim strError As String = Nothing
        Try
            Select Case strPackage
                Case "Both"
                    ' Example: 33 gives Mod 2 = 1 and fails, 0 fails the < 1 test, and 64 passes.
                    ' Together the tests accept even counts from 2 to 64, which matches the
                    ' message.
                    If (NumOfPins > 64) Or (NumOfPins Mod 2 = 1) Or (NumOfPins < 1) Then
                        strError = "Number of pins should be between 2 and 64 and cannot be an odd number."
                    Else
                        Return True
                    End If

                Case "DIP"
                    If (NumOfPins > 64) Or (NumOfPins Mod 2 = 1) Or (NumOfPins < 1) Then
                        strError = "Number of pins should be between 2 and 64 and cannot be an odd number."
                    Else
                        Return True
                    End If

                Case "Front"
                    ' Allows 1 to 32, the same range g_PackageSelected lists for Front when the
                    ' limit is 64.
                    If (NumOfPins > 32) Or (NumOfPins < 1) Then
                        strError = "Number of pins should be between 1 and 32."
                    Else
                        Return True
                    End If

                Case "Probe"
                    If (NumOfPins > 2048) Or (NumOfPins < 1) Then
                        strError = "Number of pins should be between 1 and 2048."
                    Else
                        Return True
                    End If

                Case "Multi"
                    If (NumOfPins > 2048) Or (NumOfPins < 1) Then
                        strError = "Number of pins should be between 1 and 2048."
                    Else
                        Return True
                    End If

                Case "SIP"
                    If (NumOfPins > 64) Or (NumOfPins < 1) Then
                        strError = "Number of pins should be between 1 and 64."
                    Else
                        Return True
                    End If

                Case "DIP 2X"
                    ' 67 fails the Mod test, while 66 and 128 pass. The lower bound here is 66
                    ' rather than 1.
                    If (NumOfPins > 128) Or (NumOfPins Mod 2 = 1) Or (NumOfPins < 66) Then
                        strError = "Number of pins should be between 66 and 128 and cannot be an odd number."
                    Else
                        Return True
                    End If

                Case "SIP 2X"
                    If (NumOfPins > 128) Or (NumOfPins < 65) Then
                        strError = "Number of pins should be between 65 and 128."
                    Else
                        Return True
                    End If

                Case "Switch"
                    If (NumOfPins > 2048) Or (NumOfPins < 1) Then
                        strError = "Number of pins should be between 1 and 2048."
                    Else
                        Return True
                    End If

                Case "MultiSIP"
                    If (NumOfPins > 2048) Or (NumOfPins < 1) Then
                        strError = "Number of pins should be between 1 and 2048."
                    Else
                        Return True
                    End If

                Case "DIP II"
                    ' Even counts from 66 to 1024; 1023 fails the Mod test.
                    If (NumOfPins > 1024) Or (NumOfPins Mod 2 = 1) Or (NumOfPins < 66) Then
                        strError = "Number of pins should be between 66 and 1024 and cannot be an odd number."
                    Else
                        Return True
                    End If

                Case "SIP II"
                    ' Odd counts are allowed here, so 65 through 1024 all pass.
                    If (NumOfPins > 1024) Or (NumOfPins < 65) Then
                        strError = "Number of pins should be between 65 and 1024."
                    Else
                        Return True
                    End If

                Case "Cable"
                    If (NumOfPins > 2048) Or (NumOfPins < 1) Then
                        strError = "Number of pins should be between 1 and 2048."
                    Else
                        Return True
                    End If

            End Select

            ' Display the error message
            DisplayMessage(strError, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Invalid Number of Pins", True)
            ' Reached after the message for any failing count. It is also reached for a package
            ' that no case names, in which case the message just above is shown with strError
            ' still Nothing.
            Return False

        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try
    End Function

End Module
