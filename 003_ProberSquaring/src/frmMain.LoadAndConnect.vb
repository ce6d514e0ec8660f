Option Explicit On

Imports System.IO
Imports System

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    '******************************************************************************
    'toggle the Lighting zoom back and forth
    Private Sub ToggleZoom()

        Dim tempPoint As Point
        Dim tempZoom As Double

        Try

            ' Indices 1 and 2 of cboCamera use the IcImagingControl1 live display; every other
            ' index only flips the flag and the button caption.
            Select Case cboCamera.SelectedIndex
                Case 1, 2                   'live Video cameras

                    ' From state 0 the display goes to a factor of 1 and the caption offers the
                    ' reverse action, so the button text always names the next action.
                    If giZoomFactor = 0 Then
                        giZoomFactor = 1
                        IcImagingControl1.LiveDisplayZoomFactor = giZoomFactor
                        btnZoom.Text = "UnZoom"
                    Else
                        giZoomFactor = 0
                        ' Fit-to-width scale: a client width of 640 with an output width of 1280
                        ' gives 0.5, so the whole frame fits across the control.
                        tempZoom = IcImagingControl1.ClientRectangle.Width / IcImagingControl1.LiveDisplayOutputWidth
                        IcImagingControl1.LiveDisplayZoomFactor = tempZoom
                        btnZoom.Text = "Zoom"
                    End If

                    ' Re-centres the display after the factor changes: with a display 800 wide in
                    ' a client 640 wide, X = -400 + 320 = -80, so the image centre lies on the
                    ' control centre.
                    tempPoint.X = CInt(-(IcImagingControl1.LiveDisplayWidth / 2)) + CInt(IcImagingControl1.ClientRectangle.Width / 2)
                    tempPoint.Y = CInt(-(IcImagingControl1.LiveDisplayHeight / 2)) + CInt(IcImagingControl1.ClientRectangle.Height / 2)
                    IcImagingControl1.LiveDisplayPosition = tempPoint

                Case Else
                    If giZoomFactor = 0 Then
                        giZoomFactor = 1
                        btnZoom.Text = "UnZoom"
                    Else
                        giZoomFactor = 0
                        btnZoom.Text = "Zoom"
                    End If
            End Select

        Catch ex As Exception

            DisplayException(ex)
        End Try

    End Sub

    '**********************************************************************************************
    'capture calibration images
    Private Sub btnCapture_Click(sender As System.Object, e As System.EventArgs) Handles btnCapture.Click

        Try
            Select Case cboCamera.SelectedIndex
                Case 1, 2
                    'snap and save image

                    IcImagingControl1.MemorySnapImage()
                    ' Every capture writes to the same fixed bitmap path and replaces the previous
                    ' file; other camera indices capture nothing.
                    IcImagingControl1.MemorySaveImage(gsProberCalibartionPath & "image.bmp")

                Case Else
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    '************************************************************************************
    'clean up, the events don't automatically get cleaned up when the form closes
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            ' Disabled first so that no Tick event runs while the video or cameras below are being
            ' released.
            Timer1.Enabled = False

            'stop live video
            Select Case cboCamera.SelectedIndex
                Case 1, 2
                    ' The guard keeps LiveStop from being called when live video was never
                    ' started.
                    If IcImagingControl1.LiveVideoRunning Then IcImagingControl1.LiveStop()

                Case Else
                    ' Each camera is deactivated, then closed, then cleared, and the Nothing
                    ' checks let a camera that was never created be skipped.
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
            End Select

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    '********************************************************************************
    'load the form
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim sDocsPath As String

        Try

            bImageCapture = False
            gbCalRunning = False

            ' Command() returns the whole argument string, so only exactly "/Mfg" (case and
            ' spacing included) turns manufacturing mode on; any extra argument turns it off.
            If Command() = "/Mfg" Then
                gbMfgMode = True
            Else
                gbMfgMode = False
            End If

            ' Outside manufacturing mode the user is shown a message and the form is asked to
            ' close.
            If gbMfgMode = False Then
                MsgBox("Contact Dorrovel technical Support for directed use of this program")
                Me.Close()
            End If

            sDocsPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
            If sDocsPath = "" Then sDocsPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

            ' The UserProfile fallback is the only branch that appends \Documents and creates the
            ' calibration subfolders.
            If sDocsPath = "" Then
                sDocsPath = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
                If sDocsPath <> "" Then
                    sDocsPath = sDocsPath & "\Documents"

                    If System.IO.Directory.Exists(sDocsPath & "\Dorrovel") = False Then
                        System.IO.Directory.CreateDirectory((sDocsPath & "\Dorrovel"))
                    End If
                    If System.IO.Directory.Exists(sDocsPath & "\Dorrovel\Prober Calibration") = False Then
                        System.IO.Directory.CreateDirectory((sDocsPath & "\Dorrovel\Prober Calibration"))
                        If System.IO.Directory.Exists(sDocsPath & "\Dorrovel\Prober Calibration") = False Then
                            MsgBox("Unable to Create Prober Calibration folder. Program will exit.")
                            Me.Close()
                        End If
                    End If
                End If
            End If

            ' An empty result after every fallback means no documents folder could be found, and
            ' the form is closed.
            If sDocsPath = "" Then
                DisplayMessage("My Documents folder is not available. Please right click on My Documents, select Properties and set a valid path.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Prober Calibration")
                Me.Close()
            End If

            ' A path that was returned but does not exist on disk is also rejected.
            If System.IO.Directory.Exists(sDocsPath) = False Then
                DisplayMessage("My Documents folder an invalid path. Please right click on My Documents, select Properties and set a valid path.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Prober Calibration")
                Me.Close()
            End If

            ' The reference and template bitmap paths below are built from this folder.
            gsProberCalibartionPath = Path.Combine(sDocsPath, "Dorrovel", "Prober Calibration") & Path.DirectorySeparatorChar
            Directory.CreateDirectory(gsProberCalibartionPath)

            gsReferencePath = gsProberCalibartionPath + "ReferenceCI.BMP"
            gsTemplatePath = gsProberCalibartionPath + "TemplateCI.BMP"

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    '*****************************************************************************************
    '    Resize the Controls
    '*****************************************************************************************
    Private Sub ResizeControls()

        Dim iAspect As Double
        Dim tempPoint As Point

        Try
            ' 480 / 640 = 0.75, the height-to-width ratio the video area is kept at.
            iAspect = 480 / 640     'ratio to keep real world constant circle shaped pixels

            Select Case cboCamera.SelectedIndex
                Case 1, 2               'live Video cameras
                    picImage.Visible = False

                    ' With a client area of 1000 x 600, (1000 - 120) * 0.75 = 660 exceeds 600, so
                    ' the height becomes 600 and the width CInt(600 / 0.75) - 1 = 799; with 1000 x
                    ' 800 the width becomes 880 and the height 661, leaving 120 pixels free at the
                    ' left.
                    IcImagingControl1.Visible = True
                    'size the Image control
                    If (Me.ClientRectangle.Width - 120) * iAspect > Me.ClientRectangle.Height Then
                        IcImagingControl1.Height = Me.ClientRectangle.Height
                        IcImagingControl1.Width = CInt(Me.ClientRectangle.Height / iAspect) - 1

                    Else
                        IcImagingControl1.Width = Me.ClientRectangle.Width - 120
                        IcImagingControl1.Height = CInt((Me.ClientRectangle.Width - 120) * iAspect) + 1
                    End If

                    'center it horizontally
                    IcImagingControl1.Left = Me.ClientRectangle.Width - IcImagingControl1.Width

                    'Size the Live Video
                    IcImagingControl1.LiveDisplayDefault = False
                    ' With LiveDisplayDefault turned off just above, the live display is given
                    ' exactly the control's client size before the zoom factor is applied.
                    IcImagingControl1.LiveDisplayHeight = IcImagingControl1.ClientRectangle.Height
                    IcImagingControl1.LiveDisplayWidth = IcImagingControl1.ClientRectangle.Width

                    IcImagingControl1.Update()

                    ' When the flag is nonzero the factor is 1 whether or not a device is valid;
                    ' otherwise the fit-to-width ratio is used only with a valid device, because
                    ' LiveDisplayOutputWidth is the divisor.
                    If giZoomFactor <> 0 Then
                        If IcImagingControl1.DeviceValid = True Then
                            IcImagingControl1.LiveDisplayZoomFactor = 1
                        Else
                            IcImagingControl1.LiveDisplayZoomFactor = 1
                        End If

                    Else
                        If IcImagingControl1.DeviceValid Then
                            IcImagingControl1.LiveDisplayZoomFactor = IcImagingControl1.ClientRectangle.Width / IcImagingControl1.LiveDisplayOutputWidth
                        Else
                            IcImagingControl1.LiveDisplayZoomFactor = 1
                        End If

                    End If

                    ' Same centring as in ToggleZoom. CInt rounds halves to even, so odd sizes can
                    ' shift the image by one pixel.
                    tempPoint.X = CInt(-(IcImagingControl1.LiveDisplayWidth / 2)) + CInt(IcImagingControl1.ClientRectangle.Width / 2)
                    tempPoint.Y = CInt(-(IcImagingControl1.LiveDisplayHeight / 2)) + CInt(IcImagingControl1.ClientRectangle.Height / 2)

                    IcImagingControl1.LiveDisplayPosition = tempPoint

                    ' The crosshair lines span the full height and width of the video control.
                    PicVert.Height = IcImagingControl1.Height
                    PicVert.Top = IcImagingControl1.Top
                    PicHort.Width = IcImagingControl1.Width
                    PicHort.Left = IcImagingControl1.Left

                    ' Places them on the midlines: for a control 880 wide at Left 120, the
                    ' vertical line sits at 120 + 440 = 560.
                    PicVert.Left = IcImagingControl1.Left + CInt(IcImagingControl1.Width / 2)
                    PicHort.Top = IcImagingControl1.Top + CInt(IcImagingControl1.Height / 2)

                    ' The tab control takes the remaining height, leaving 20 pixels plus the
                    ' button height, and both buttons sit 10 pixels below it.
                    tcMain.Height = Me.ClientRectangle.Height - btnCancelCal.Height - tcMain.Top - 20
                    btnCancelCal.Top = tcMain.Bottom + 10
                    btnContinue.Top = tcMain.Bottom + 10

                Case Else
                    If IcImagingControl1 IsNot Nothing Then
                        IcImagingControl1.Visible = False
                    End If
                    picImage.Visible = True
            End Select


        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub frmMain_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        Try
            ' ResizeControls already catches its own exceptions, so this handler only reports
            ' errors raised outside it.
            ResizeControls()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    '**********************************************************************************************
    'connect
    Private Function ProberConnect() As Boolean

        Dim err As ProberController.clsProberController.ErrorCode
        Dim base As Boolean
        Dim sModel As String

        Try
            'free the prober controller if it already exists
            If Not gProberController Is Nothing Then
                ' The previous controller is closed before a new one is created, so reconnecting
                ' does not leave two open handles.
                gProberController.Close()
                gProberController = Nothing
            End If

            'set up prober controller
            gProberController = New ProberController.clsProberController
            ' base is reset before Open, and the code reads it after the call; a True value there
            ' is reported as a missing boot loader.
            base = False
            err = gProberController.Open(0, base)

            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Prober Controller Open", , "Prober Squaring Error")
                gProberController = Nothing
                Return False
            End If

            'make sure the prober doesn't need boot loading
            If base Then
                ' Failures before ClearStop clear gProberController; failures after it return
                ' False but leave the controller assigned.
                MsgBox("Prober Controller Boot Loader Not Installed", , "Prober Squaring Error")
                gProberController.Close()
                gProberController = Nothing
                Return False
            End If

            'clear stop
            err = gProberController.ClearStop()
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Clear Stop", , "Prober Squaring Error")
                Return False
            End If

            'determine type of prober
            sModel = ""
            ' The return code of QueryModel is not checked, but sModel is preset to empty, so a
            ' failed query falls through to ProberType.None.
            gProberController.QueryModel(sModel)

            ' Each recognised model string selects the prober type, runs that model's motor setup
            ' (its Boolean result is ignored), and sets the model's pixel scale values.
            Select Case sModel
                Case "Access DH2"
                    gProberType = ProberType.ptDH2
                    ProberSetupDH2()
                    gTopPixelX = 39.22
                    gTopPixelY = 39.23
                    gBasePixelX = 63.9
                    gBasePixelY = 64.5
                Case "Access HF"
                    gProberType = ProberType.ptHF
                    ProberSetupHF()
                    gTopPixelX = 30.5859
                    gTopPixelY = 30.5208
                    gBasePixelX = 30.5859
                    gBasePixelY = 30.5208
                    ' This model has no Z2 or base calibration, so those options are disabled and
                    ' the top option is relabelled "Middle".
                    rbZ2.Enabled = False
                    rbCalZ2.Enabled = False
                    rbCalBase.Enabled = False
                    rbCalTop.Text = "Middle"
                ' An unrecognised model returns False without showing any message.
                Case Else
                    gProberType = ProberType.None
            End Select

            'bail out if this is a prober we can't calibrate
            If gProberType = ProberType.None Then Return False

            'get serial Number
            err = gProberController.QuerySerialNumber(gsSerialNumber)

            ' A connect returns True only after the model is recognised and the serial number has
            ' been read.
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Get Serial Number", , "Prober Squaring Error")
                Return False
            End If

            Return True

        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try

    End Function

    Private Function ProberSetupHF() As Boolean

        Dim err As ProberController.clsProberController.ErrorCode

        Try
            ' The setup runs in a fixed order (timeouts, limits, motor power, correction, encoder
            ' delays, accuracy, then homing axis 4). The first failing step returns False and the
            ' later steps never run, so the controller can be left partly configured.
            gProberController.SetTimeouts(40000, 40000)
            err = gProberController.ControllerTimeOuts(35000, 30000, 30000)
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Clear Stop", , "Prober Squaring Error")
                Return False
            End If

            ' Axes 0 and 1 get the same settings throughout; the error texts label them Z1 X and
            ' Z1 Y.
            err = gProberController.LimitEnable(0, False, False, True)
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Z1 X Limit Enable", , "Prober Squaring Error")
                Return False
            End If

            err = gProberController.LimitEnable(1, False, False, True)
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Z1 Y Limit Enable", , "Prober Squaring Error")
                Return False
            End If


            ' Motor power for axes 0 and 1 is switched on only after their limits have been
            ' configured.
            err = gProberController.MotorPower(0, True)
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Z1 X Motor Enable", , "Prober Squaring Error")
                Return False
            End If


            err = gProberController.MotorPower(1, True)
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Z1 Y Motor Enable", , "Prober Squaring Error")
                Return False
            End If


            'set correction steps
            err = gProberController.MotorCorrectionSteps(0, 40, 1, 40, -1, 0, -1, 0)
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Correction Steps", , "Prober Squaring Error")
                Return False
            End If

            'set encoder delay
            err = gProberController.EncoderFirstDelay(0, 1000)
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "First Encoder Delay", , "Prober Squaring Error")
                Return False
            End If

            err = gProberController.EncoderFirstDelay(1, 1000)
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "First Encoder Delay", , "Prober Squaring Error")
                Return False
            End If

            'set the encoder delay
            err = gProberController.EncoderDelay(0, 500)
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Encoder Delay", , "Prober Squaring Error")
                Return False
            End If

            err = gProberController.EncoderDelay(1, 500)
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Encoder Delay", , "Prober Squaring Error")
                Return False
            End If

            'set the accuracy value
            err = gProberController.MotorAccuracy(0, giAccuracy)
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Accuracy", , "Prober Squaring Error")
                Return False
            End If

            err = gProberController.MotorAccuracy(1, giAccuracy)
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Accuracy", , "Prober Squaring Error")
                Return False
            End If

            'speed up internal retries
            err = gProberController.MotorAccuracyInternal(0, 2)
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Internal Accuracy", , "Prober Squaring Error")
                Return False
            End If

            err = gProberController.MotorAccuracyInternal(1, 2)
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Internal Accuracy", , "Prober Squaring Error")
                Return False
            End If

            'home the axis so we can move to the saved home
            err = gProberController.MotorPower(4, True)
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Motor Power", , "Prober Squaring Error")
                Return False
            End If

            ' Axis 4 is powered on, then has only its first limit flag enabled, so the long travel
            ' that follows stops at that limit.
            err = gProberController.LimitEnable(4, True, False, False)
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Limit Enable", , "Prober Squaring Error")
                Return False
            End If

            ' 250000 is a travel distance meant to run the axis onto the enabled limit; the unused
            ' trailing axis slots are passed as -1 with a distance of 0.
            err = gProberController.TravelDistance(4, 250000, -1, 0, -1, 0, -1, 0)
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Travel Distance", , "Prober Squaring Error")
                Return False
            End If

            ' All limits on axis 4 are turned off again once it has reached the limit, before the
            ' move to the saved home.
            err = gProberController.LimitEnable(4, False, False, False)
            If err <> ProberController.clsProberController.ErrorCode.Success Then
                MsgBox("Error: " & gProberController.ErrorMessage(err) & vbCrLf & "Limit Enable", , "Prober Squaring Error")
                Return False
            End If

            'move to the home position
            MoveHome()

            ' MoveHome's result is not checked, so True here means only that every controller call
            ' above succeeded.
            Return True


        Catch ex As Exception
            DisplayException(ex)
        End Try

        ' Reached only after an exception has been displayed; every normal path has already
        ' returned.
        Return False

    End Function

End Class
