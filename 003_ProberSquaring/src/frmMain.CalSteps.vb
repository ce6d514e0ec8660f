Imports System.IO
Imports ProberController
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' used to communicate with the Prober controller

    ' flag to signify that the calibration data has been loaded

    ' flag to signify that the calibration process is running

    ' serial number of the instrument

    ' path of the Prober calibartion files

    ' camera object for the Z1 camera

    ' camera object for the Z2 camera

    '*****************************************************************************
    '*
    '   Procedure:      ProcessStep()
    '
    '*
    '   Description:    Process the calibration step currently selected.
    '
    '*****************************************************************************
    Private Function ProcessStep() As Boolean

        ' Runs one wizard step chosen by the radio buttons and returns True when the caller should
        ' immediately run the next step; False means stop and wait, either for the technician to
        ' press Continue or, after an error, for a fresh start.
        Try
            Dim bError As Boolean
            Dim bContinue As Boolean
            Dim iPlate As Integer
            Dim iStep As Integer
            Dim xResult As clsProberController.ErrorCode

            ' Both flags start False, so a step that sets neither stops the loop and leaves
            ' Continue enabled for the technician.
            bContinue = False
            bError = False

            ' get the plate and step currently selected
            If rbCalTop.Checked Then
                ' The plate number is derived from two independent radio groups, e.g. Base and Z2
                ' checked gives plate 4, which selects the BaseZ2 file names in steps 8 to 11.
                If rbCalZ1.Checked Then
                    iPlate = 1
                Else
                    iPlate = 2
                End If
            Else
                If rbCalZ1.Checked Then
                    iPlate = 3
                Else
                    iPlate = 4
                End If
            End If
            ' If no step button is checked iStep stays 0, no Case matches, and the method returns
            ' False with Continue enabled.
            If rbCal1.Checked Then
                iStep = 1
            ElseIf rbCal2.Checked Then
                iStep = 2
            ElseIf rbCal3.Checked Then
                iStep = 3
            ElseIf rbCal4.Checked Then
                iStep = 4
            ElseIf rbCal5.Checked Then
                iStep = 5
            ElseIf rbCal6.Checked Then
                iStep = 6
            ElseIf rbCal7.Checked Then
                iStep = 7
            ElseIf rbCal8.Checked Then
                iStep = 8
            ElseIf rbCal9.Checked Then
                iStep = 9
            ElseIf rbCal10.Checked Then
                iStep = 10
            ElseIf rbCal11.Checked Then
                iStep = 11
            End If

            ' Steps 1, 6, 7, 8, 9 and 10 check the following step themselves and can chain; steps
            ' 2 to 5 only give instructions and wait; step 11 moves to step 1 of the next plate.
            Select Case iStep
                Case 1
                    Select Case iPlate
                        Case 1
                            ' The top Z1 plate's standoff positions depend on the prober model;
                            ' any other model gets no message but the step still advances.
                            Select Case gProberType
                                Case ProberType.ptDH2
                                    DisplayMessage("Install tall standoffs at location " & _
                                                    "A3, A8, A13, F3, F8, F13." & vbNewLine & _
                                                    "Place plate on standoffs and lock down with thumb screws.", MsgBoxStyle.OkOnly, "Prober Calibration")
                                Case ProberType.ptHF
                                    DisplayMessage("Install tall standoffs at location " & _
                    "D6, D16, D26, N6, N16, N26, X6, X16, X26." & vbNewLine & _
                    "Place plate on standoffs and lock down with thumb screws.", MsgBoxStyle.OkOnly, "Prober Calibration")
                            End Select
                        Case 2
                            DisplayMessage("Install tall standoffs at location " & _
                "A3, A8, A13, F3, F8, F13." & vbNewLine & _
                "Place plate on standoffs and lock down with thumb screws.", MsgBoxStyle.OkOnly, "Prober Calibration")
                        Case 3
                            DisplayMessage("Install short standoffs at location " & _
                "A3, A8, A13, F3, F8, F13." & vbNewLine & _
                "Place plate on standoffs and lock down with thumb screws.", MsgBoxStyle.OkOnly, "Prober Calibration")
                        Case 4
                            DisplayMessage("Install short standoffs at location " & _
                "A3, A8, A13, F3, F8, F13." & vbNewLine & _
                "Place plate on standoffs and lock down with thumb screws.", MsgBoxStyle.OkOnly, "Prober Calibration")
                    End Select
                    ' Checking step 2 and returning True makes the caller's loop run step 2
                    ' straight after the technician closes the standoff message.
                    rbCal2.Checked = True
                    bContinue = True
                Case 2
                    Select Case iPlate
                        Case 1

                            ' Camera selection comes before the tab switch and message, so the
                            ' live view already shows the right camera while the message box is
                            ' open.
                            rbZ1.Checked = True
                            ' go to the image tab
                            tcMain.SelectTab(1)
                            DisplayMessage("Move the Z1 Camera over the glass scale.", MsgBoxStyle.OkOnly, "Prober Calibration")
                        Case 2

                            rbZ2.Checked = True
                            ' go to the image tab
                            tcMain.SelectTab(1)
                            DisplayMessage("Move the Z2 Camera over the glass scale.", MsgBoxStyle.OkOnly, "Prober Calibration")

                        Case 3

                            rbZ1.Checked = True
                            ' go to the image tab
                            tcMain.SelectTab(1)
                            DisplayMessage("Move the Z1 Camera over the glass scale.", MsgBoxStyle.OkOnly, "Prober Calibration")

                        Case 4

                            rbZ2.Checked = True
                            ' go to the image tab
                            tcMain.SelectTab(1)
                            DisplayMessage("Move the Z2 Camera over the glass scale.", MsgBoxStyle.OkOnly, "Prober Calibration")

                    End Select
                    ' Stopping here with bError False leaves Continue enabled; pressing it checks
                    ' step 3 and resumes the loop.
                    bContinue = False
                Case 3
                    Select Case iPlate
                        Case 1

                            rbZ1.Checked = True
                            ' Unlike steps 2, 4 and 5, this step shows tab 0 while the technician
                            ' adjusts the camera.
                            tcMain.SelectTab(0)
                            DisplayMessage("Adjust the Z1 Camera for best image." & vbNewLine & _
                                            "Place plate on standoffs and lock down with thumb screws.", MsgBoxStyle.OkOnly, "Prober Calibration")

                        Case 2

                            rbZ2.Checked = True
                            tcMain.SelectTab(0)
                            DisplayMessage("Adjust the Z2 Camera for best image." & vbNewLine & _
                                "Place plate on standoffs and lock down with thumb screws.", MsgBoxStyle.OkOnly, "Prober Calibration")
                        Case 3

                            rbZ1.Checked = True
                            tcMain.SelectTab(0)
                            DisplayMessage("Adjust the Z1 Camera for best image." & vbNewLine & _
                                "Place plate on standoffs and lock down with thumb screws.", MsgBoxStyle.OkOnly, "Prober Calibration")
                        Case 4

                            rbZ2.Checked = True
                            tcMain.SelectTab(0)
                            DisplayMessage("Adjust the Z2 Camera for best image." & vbNewLine & _
                                "Place plate on standoffs and lock down with thumb screws.", MsgBoxStyle.OkOnly, "Prober Calibration")
                    End Select

                    bContinue = False

                Case 4
                    Select Case iPlate
                        Case 1
                            rbZ1.Checked = True
                            ' go to the image tab
                            tcMain.SelectTab(1)
                            DisplayMessage("Move the Z1 camera " & _
                                "back and forth 400,000 over the back horizontal line." & vbNewLine & _
                                            "Adjusting the plate until the camera is in the " & _
                                        "same vertical location on the line at both positions.", MsgBoxStyle.OkOnly, "Prober Calibration")
                        Case 2
                            rbZ2.Checked = True
                            ' go to the image tab
                            tcMain.SelectTab(1)
                            DisplayMessage("Move the Z2 camera " & _
                                "back and forth 400,000 over the back horizontal line." & vbNewLine & _
                                            "Adjusting the plate until the camera is in the " & _
                                        "same vertical location on the line at both positions.", MsgBoxStyle.OkOnly, "Prober Calibration")
                        Case 3
                            rbZ1.Checked = True
                            ' go to the image tab
                            tcMain.SelectTab(1)
                            DisplayMessage("Move the Z1 camera " & _
                                "back and forth 400,000 over the back horizontal line." & vbNewLine & _
                                            "Adjusting the plate until the camera is in the " & _
                                        "same vertical location on the line at both positions.", MsgBoxStyle.OkOnly, "Prober Calibration")
                        Case 4
                            rbZ2.Checked = True
                            ' go to the image tab
                            tcMain.SelectTab(1)
                            DisplayMessage("Move the Z2 camera " & _
                                "back and forth 400,000 over the back horizontal line." & vbNewLine & _
                                            "Adjusting the plate until the camera is in the " & _
                                        "same vertical location on the line at both positions.", MsgBoxStyle.OkOnly, "Prober Calibration")
                    End Select
                    ' Returns without advancing the step; the technician repeats the adjustment as
                    ' needed and then presses Continue.
                    bContinue = False
                Case 5
                    Select Case iPlate
                        Case 1
                            rbZ1.Checked = True
                            ' go to the image tab
                            tcMain.SelectTab(1)
                            DisplayMessage("Move the Z1 camera " & _
                                            "perfectly centered over the back right crosshair.", MsgBoxStyle.OkOnly, "Prober Calibration")
                        Case 2
                            rbZ2.Checked = True
                            ' go to the image tab
                            tcMain.SelectTab(1)
                            DisplayMessage("Move the Z2 camera " & _
                                            "perfectly centered over the back right crosshair.", MsgBoxStyle.OkOnly, "Prober Calibration")
                        Case 3
                            rbZ1.Checked = True
                            ' go to the image tab
                            tcMain.SelectTab(1)
                            DisplayMessage("Move the Z1 camera " & _
                                            "perfectly centered over the back right crosshair.", MsgBoxStyle.OkOnly, "Prober Calibration")
                        Case 4
                            rbZ2.Checked = True
                            ' go to the image tab
                            tcMain.SelectTab(1)
                            DisplayMessage("Move the Z2 camera " & _
                                            "perfectly centered over the back right crosshair.", MsgBoxStyle.OkOnly, "Prober Calibration")
                    End Select
                    bContinue = False
                Case 6
                    ' Assumed successful unless CreateReferenceImage returns False; the call is
                    ' the same for all four plates.
                    bContinue = True
                    Select Case iPlate
                        Case 1
                            If Not CreateReferenceImage() Then
                                bContinue = False
                            End If
                        Case 2
                            If Not CreateReferenceImage() Then
                                bContinue = False
                            End If
                        Case 3
                            If Not CreateReferenceImage() Then
                                bContinue = False
                            End If
                        Case 4
                            If Not CreateReferenceImage() Then
                                bContinue = False
                            End If
                    End Select

                    ' Step 7 is checked even when the reference image fails; bContinue then stops
                    ' the loop and leaves Continue enabled.
                    rbCal7.Checked = True

                Case 7
                    Select Case iPlate
                        Case 1
                            rbZ1.Checked = True

                            ' gbCalRunning is raised and the controls disabled for the whole
                            ' CalPoints run, with only the cancel button live, so the technician
                            ' cannot change the step or plate mid-run.
                            gbCalRunning = True
                            EnableControls(False)
                            btnCancelCal.Enabled = True

                            ' Success chains into step 8; failure sets bError, which disables
                            ' Continue so the run must be restarted with the start button.
                            If CalPoints() Then
                                ' go to the next step immediately when done
                                bContinue = True
                            Else
                                MsgBox("Unable to Calibrate all points!")
                                bContinue = False
                                bError = True
                            End If
                            ' The controls are restored in the reverse order of the lock-out,
                            ' whatever CalPoints returned.
                            btnCancelCal.Enabled = False
                            EnableControls(True)
                            gbCalRunning = False
                        Case 2
                            rbZ2.Checked = True
                            gbCalRunning = True
                            EnableControls(False)
                            btnCancelCal.Enabled = True

                            If CalPoints() Then
                                ' go to the next step immediately when done
                                bContinue = True
                            Else
                                MsgBox("Unable to Calibrate all points!")
                                bContinue = False
                                bError = True
                            End If
                            btnCancelCal.Enabled = False
                            EnableControls(True)
                            gbCalRunning = False
                        Case 3
                            rbZ1.Checked = True

                            gbCalRunning = True
                            EnableControls(False)
                            btnCancelCal.Enabled = True

                            If CalPoints() Then
                                ' go to the next step immediately when done
                                bContinue = True
                            Else
                                MsgBox("Unable to Calibrate all points!")
                                bContinue = False
                                bError = True
                            End If
                            btnCancelCal.Enabled = False
                            EnableControls(True)
                            gbCalRunning = False
                        Case 4
                            rbZ2.Checked = True
                            gbCalRunning = True
                            EnableControls(False)
                            btnCancelCal.Enabled = True

                            If CalPoints() Then
                                ' go to the next step immediately when done
                                bContinue = True
                            Else
                                MsgBox("Unable to Calibrate all points!")
                                bContinue = False
                                bError = True
                            End If
                            btnCancelCal.Enabled = False
                            EnableControls(True)
                            gbCalRunning = False
                    End Select

                    ' Step 8 is checked before returning, so a successful calibration flows
                    ' straight into saving.
                    rbCal8.Checked = True
                Case 8
                    Select Case iPlate
                        Case 1
                            ' The file name is the serial number plus a plate suffix;
                            ' CalculateMiddleBottom later reads these same Top and Base names for
                            ' both cameras.
                            SaveCalData(gsSerialNumber & "-TopZ1Cal")
                        Case 2
                            SaveCalData(gsSerialNumber & "-TopZ2Cal")
                        Case 3
                            SaveCalData(gsSerialNumber & "-BaseZ1Cal")
                        Case 4
                            SaveCalData(gsSerialNumber & "-BaseZ2Cal")
                    End Select

                    rbCal9.Checked = True
                    bContinue = True
                Case 9
                    Select Case iPlate
                        Case 1
                            ' The name matches the one step 8 passed to SaveCalData for this
                            ' plate.
                            LoadCalData(gsSerialNumber & "-TopZ1Cal")
                        Case 2
                            LoadCalData(gsSerialNumber & "-TopZ2Cal")
                        Case 3
                            LoadCalData(gsSerialNumber & "-BaseZ1Cal")
                        Case 4
                            LoadCalData(gsSerialNumber & "-BaseZ2Cal")
                    End Select

                    rbCal10.Checked = True
                    bContinue = True
                ' Verification uses the same lock-out and cancel pattern as step 7, and a failure
                ' likewise disables Continue.
                Case 10
                    Select Case iPlate
                        Case 1
                            rbZ1.Checked = True
                            gbCalRunning = True
                            EnableControls(False)
                            btnCancelCal.Enabled = True

                            If VerifyCalPoints() Then
                                ' go to the next step immediately when done
                                bContinue = True
                            Else
                                MsgBox("Unable to Verify all points!")
                                bContinue = False
                                bError = True
                            End If
                            btnCancelCal.Enabled = False
                            EnableControls(True)
                            gbCalRunning = False
                        Case 2
                            rbZ2.Checked = True
                            gbCalRunning = True
                            EnableControls(False)
                            btnCancelCal.Enabled = True

                            If VerifyCalPoints() Then
                                ' go to the next step immediately when done
                                bContinue = True
                            Else
                                MsgBox("Unable to Verify all points!")
                                bContinue = False
                                bError = True
                            End If
                            btnCancelCal.Enabled = False
                            EnableControls(True)
                            gbCalRunning = False
                        Case 3
                            rbZ1.Checked = True
                            gbCalRunning = True
                            EnableControls(False)
                            btnCancelCal.Enabled = True

                            If VerifyCalPoints() Then
                                ' go to the next step immediately when done
                                bContinue = True
                            Else
                                MsgBox("Unable to Verify all points!")
                                bContinue = False
                                bError = True
                            End If
                            btnCancelCal.Enabled = False
                            EnableControls(True)
                            gbCalRunning = False
                        Case 4
                            rbZ2.Checked = True
                            gbCalRunning = True
                            EnableControls(False)
                            btnCancelCal.Enabled = True

                            If VerifyCalPoints() Then
                                ' go to the next step immediately when done
                                bContinue = True
                            Else
                                MsgBox("Unable to Verify all points!")
                                bContinue = False
                                bError = True
                            End If
                            btnCancelCal.Enabled = False
                            EnableControls(True)
                            gbCalRunning = False
                    End Select

                    rbCal11.Checked = True
                Case 11
                    Select Case iPlate
                        Case 1
                            ' Each plate's saved file is sent to the controller under a fixed
                            ' short name: to1cal.txt, to2cal.txt, ba1cal.txt or ba2cal.txt.
                            xResult = gProberController.SDWriteFile(CreateFilePath(gsSerialNumber & "-TopZ1Cal"), "to1cal.txt")
                            ' ErrSuccess and WarnEmptyCommand both count as success; any other
                            ' code only shows a message, and the wizard still moves on to the next
                            ' plate.
                            If (xResult <> clsProberController.ErrorCode.ErrSuccess) And _
                                (xResult <> clsProberController.ErrorCode.WarnEmptyCommand) Then
                                MsgBox("Cal File Write Failure")
                            End If

                            ' Selects Top Z2 step 1, so the next ProcessStep pass starts the
                            ' second plate.
                            rbCalZ2.Checked = True
                            rbCalTop.Checked = True
                            rbCal1.Checked = True
                            ' Only the DH2 model chains straight into plate 2; HF and any other
                            ' type stop with Continue disabled, so the next plate is begun from
                            ' the start button.
                            Select Case gProberType
                                Case ProberType.ptDH2
                                    bContinue = True
                                Case ProberType.ptHF
                                    bContinue = False
                                    bError = True
                                Case Else
                                    bContinue = False
                                    bError = True

                            End Select
                        Case 2
                            xResult = gProberController.SDWriteFile(CreateFilePath(gsSerialNumber & "-TopZ2Cal"), "to2cal.txt")
                            If (xResult <> clsProberController.ErrorCode.ErrSuccess) And _
                                (xResult <> clsProberController.ErrorCode.WarnEmptyCommand) Then
                                MsgBox("Cal File Write Failure")
                            End If

                            ' Plate 2 hands over to Base Z1, plate 3 to Base Z2, and plate 4 back
                            ' to Top Z1.
                            rbCalZ1.Checked = True
                            rbCalBase.Checked = True
                            rbCal1.Checked = True
                            bContinue = True
                        Case 3

                            xResult = gProberController.SDWriteFile(CreateFilePath(gsSerialNumber & "-BaseZ1Cal"), "ba1cal.txt")
                            If (xResult <> clsProberController.ErrorCode.ErrSuccess) And _
                                (xResult <> clsProberController.ErrorCode.WarnEmptyCommand) Then
                                MsgBox("Cal File Write Failure")
                            End If

                            rbCalZ2.Checked = True
                            rbCalBase.Checked = True
                            rbCal1.Checked = True
                            bContinue = True
                        Case 4
                            xResult = gProberController.SDWriteFile(CreateFilePath(gsSerialNumber & "-BaseZ2Cal"), "ba2cal.txt")
                            If (xResult <> clsProberController.ErrorCode.ErrSuccess) And _
                                (xResult <> clsProberController.ErrorCode.WarnEmptyCommand) Then
                                MsgBox("Cal File Write Failure")
                            End If

                            ' Calculate middle and bottom points
                            CalculateMiddleBottom()

                            rbCalZ1.Checked = True
                            rbCalTop.Checked = True
                            rbCal1.Checked = True
                            ' The full sequence is complete; the selection is reset to Top Z1 step
                            ' 1 and the loop stops with Continue disabled.
                            bContinue = False
                            bError = True
                    End Select

                    ' return to 0,0
                    MoveHome()

            End Select

            ' Continue is enabled only when the wizard is waiting on the technician; while
            ' chaining, the loop runs the next step itself, and after an error a restart is
            ' required.
            If ((Not bContinue) And (Not bError)) Then
                btnContinue.Enabled = True
            Else
                btnContinue.Enabled = False
            End If

            Return bContinue

        Catch ex As Exception
            ' An exception ends the loop without touching the Continue button, so it keeps
            ' whatever state it had before the step.
            DisplayException(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Every prompt carries the current time and the application version on two extra lines, so a
    ''' screenshot of any message shows when it appeared and which build showed it.
    ''' </summary>
    Public Function DisplayMessage(ByVal Prompt As String, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing) As MsgBoxResult
        Try


            DisplayMessage = MsgBox(Prompt + vbNewLine + _
            Now.ToString + vbNewLine + _
            "Prober Calibration Version " + Application.ProductVersion, Buttons, Title)

        Catch ex As Exception
            DisplayException(ex)

            ' If the message box itself throws, the exception is shown and Abort is returned,
            ' which no caller here acts on.
            DisplayMessage = MsgBoxResult.Abort
        End Try
    End Function
    ''' <summary>
    ''' Shows message, stack trace, time and version in one critical box; if even that fails, a
    ''' short box is shown and the form is closed.
    ''' </summary>
    Public Sub DisplayException(ByVal ex As Exception)

        Try
            MsgBox(ex.Message + vbNewLine + _
                    ex.StackTrace + vbNewLine + _
                    Now.ToString + vbNewLine + _
                    "Prober Calibration Version " + Application.ProductVersion, _
                    MsgBoxStyle.Critical, "Prober Calibration")
        Catch exMessage As Exception
            MsgBox(exMessage.Message + " Program Will Exit", MsgBoxStyle.Critical, "Error displaying Exception")
            Me.Close()
        End Try
    End Sub

    Private Sub btnStartCal_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnStartCal.Click

        Try
            ' Defaults the axis to X and the camera to Z1 when neither of a pair is checked.
            If Not rbX.Checked And Not rbY.Checked Then
                rbX.Checked = True
            End If

            If Not rbZ1.Checked And Not rbZ2.Checked Then
                rbZ1.Checked = True
            End If

            ' Lets the radio-button changes repaint before zooming and lighting are set.
            Application.DoEvents()

            ' ToggleZoom is called only while the button caption is "Zoom"; any other caption
            ' leaves the zoom state as it is.
            If btnZoom.Text = "Zoom" Then
                ToggleZoom()
            End If

            SetRingLight()
            ' The loop body runs before the condition, so the step currently checked always runs
            ' at least once; DoEvents before each pass lets the tab, radio and message changes of
            ' the previous step show.
            Do
                Application.DoEvents()
            Loop While ProcessStep()

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Advances the checked step by exactly one and resumes the loop, e.g. with rbCal4 checked it
    ''' checks rbCal5 and runs step 5.
    ''' </summary>
    Private Sub btnContinue_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnContinue.Click

        Try

            ' rbCal11 has no successor, so Continue on step 11 runs step 11 again.
            If rbCal1.Checked Then
                rbCal2.Checked = True
            ElseIf rbCal2.Checked Then
                rbCal3.Checked = True
            ElseIf rbCal3.Checked Then
                rbCal4.Checked = True
            ElseIf rbCal4.Checked Then
                rbCal5.Checked = True
            ElseIf rbCal5.Checked Then
                rbCal6.Checked = True
            ElseIf rbCal6.Checked Then
                rbCal7.Checked = True
            ElseIf rbCal7.Checked Then
                rbCal8.Checked = True
            ElseIf rbCal8.Checked Then
                rbCal9.Checked = True
            ElseIf rbCal9.Checked Then
                rbCal10.Checked = True
            ElseIf rbCal10.Checked Then
                rbCal11.Checked = True
            End If

            Do
                Application.DoEvents()
            Loop While ProcessStep()

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Derives two intermediate calibration sets from the Top and Base sets of each camera by
    ''' linear interpolation, one pass for Z1 and one for Z2.
    ''' </summary>
    Public Sub CalculateMiddleBottom()
        Dim sLineTop() As String
        Dim sLineBase() As String
        Dim sLineMiddle() As String
        Dim sLineBottom() As String
        Dim sInText1 As String
        Dim sInText2 As String
        Dim sOutText As String
        Dim sOutText2 As String
        Dim iLoopCount As Integer
        Dim iCount As Integer
        Dim swInFileTop As StreamReader = Nothing
        Dim swInFileBase As StreamReader = Nothing
        Dim swOutFileMiddle As StreamWriter = Nothing
        Dim swOutFileBottom As StreamWriter = Nothing

        Try
            ' Pass 0 handles the Z1 files and pass 1 the Z2 files; all four inputs must exist, or
            ' the StreamReader constructor throws and the remaining work is abandoned through
            ' DisplayException.
            For iLoopCount = 0 To 1
                If iLoopCount = 0 Then
                    swInFileTop = New StreamReader(CreateFilePath(gsSerialNumber & "-TopZ1Cal"))
                    swInFileBase = New StreamReader(CreateFilePath(gsSerialNumber & "-BaseZ1Cal"))
                    ' The StreamWriter constructor overwrites any existing Middle or Bottom file
                    ' rather than appending.
                    swOutFileMiddle = New StreamWriter(CreateFilePath(gsSerialNumber & "-MiddleZ1Cal"))
                    swOutFileBottom = New StreamWriter(CreateFilePath(gsSerialNumber & "-BottomZ1Cal"))
                Else
                    swInFileTop = New StreamReader(CreateFilePath(gsSerialNumber & "-TopZ2Cal"))
                    swInFileBase = New StreamReader(CreateFilePath(gsSerialNumber & "-BaseZ2Cal"))
                    swOutFileMiddle = New StreamWriter(CreateFilePath(gsSerialNumber & "-MiddleZ2Cal"))
                    swOutFileBottom = New StreamWriter(CreateFilePath(gsSerialNumber & "-BottomZ2Cal"))
                End If

                iCount = -2
                ' Lines are paired by position, and the loop ends when either file runs out, so
                ' extra lines in the longer file are ignored.
                While ((Not swInFileTop.EndOfStream) And (Not swInFileBase.EndOfStream))
                    sInText1 = swInFileTop.ReadLine()
                    sInText2 = swInFileBase.ReadLine()
                    iCount += 1
                    ' Fields are tab-separated; the Top line needs at least seven fields and the
                    ' Base line at least four, or indexing throws and the whole calculation stops.
                    sLineTop = sInText1.Split(vbTab)
                    sLineBase = sInText2.Split(vbTab)
                    ' The output arrays take the Top line's length; fields past index 6 are never
                    ' set, and String.Join writes those Nothing entries as empty strings.
                    ReDim sLineMiddle(sLineTop.Length - 1)
                    ReDim sLineBottom(sLineTop.Length - 1)

                    sLineMiddle(0) = sLineTop(0) ' handle
                    sLineMiddle(1) = sLineTop(1) ' coordinate ID
                    ' Middle X and Y lie 5/7 of the way from Base to Top, e.g. Base 30 and Top 100
                    ' give (100 - 30) / 7 * 5 + 30 = 80; Val reads non-numeric text as 0, and
                    ' CType rounds to the nearest integer.
                    sLineMiddle(2) = CType((Val(sLineTop(2)) - Val(sLineBase(2))) / 7 * 5 + Val(sLineBase(2)), Integer).ToString
                    sLineMiddle(3) = CType((Val(sLineTop(3)) - Val(sLineBase(3))) / 7 * 5 + Val(sLineBase(3)), Integer).ToString
                    sLineMiddle(4) = sLineTop(4) ' XGap
                    sLineMiddle(5) = sLineTop(5) ' YGap
                    sLineMiddle(6) = sLineTop(6) ' Z-Height

                    sLineBottom(0) = sLineTop(0) ' handle
                    sLineBottom(1) = sLineTop(1) ' coordinate ID
                    ' Bottom uses 2/7 of the span, e.g. Base 30 and Top 100 give 70 / 7 * 2 + 30 =
                    ' 50; Base 0 and Top 10 give 2.857, which rounds to 3.
                    sLineBottom(2) = CType((Val(sLineTop(2)) - Val(sLineBase(2))) / 7 * 2 + Val(sLineBase(2)), Integer).ToString
                    sLineBottom(3) = CType((Val(sLineTop(3)) - Val(sLineBase(3))) / 7 * 2 + Val(sLineBase(3)), Integer).ToString
                    sLineBottom(4) = sLineTop(4) ' XGap
                    sLineBottom(5) = sLineTop(5) ' YGap
                    sLineBottom(6) = sLineTop(6) ' Z-Height

                    ' Each output line keeps the Top line's tab layout, so the Middle and Bottom
                    ' files share its column order.
                    sOutText = String.Join(vbTab, sLineMiddle)
                    swOutFileMiddle.WriteLine(sOutText)

                    sOutText2 = String.Join(vbTab, sLineBottom)
                    swOutFileBottom.WriteLine(sOutText2)
                End While

                ' Set on each pass, so it is already True after the Z1 files even if the Z2 pass
                ' later fails.
                gbCalLoaded = True

                ' The files are closed at the end of each pass, and by the Finally block if a
                ' pass stops early; closing the writers is what flushes the buffered lines to disk.
                swInFileTop.Close()
                swInFileBase.Close()
                swOutFileMiddle.Close()
                swOutFileBottom.Close()
            Next

        Catch ex As Exception
            DisplayException(ex)
        Finally
            If swInFileTop IsNot Nothing Then swInFileTop.Close()
            If swInFileBase IsNot Nothing Then swInFileBase.Close()
            If swOutFileMiddle IsNot Nothing Then swOutFileMiddle.Close()
            If swOutFileBottom IsNot Nothing Then swOutFileBottom.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The folder and name are joined by plain concatenation, so gsProberCalibartionPath must
    ''' already end with a directory separator for the file to land inside that folder.
    ''' </summary>
    Private Function CreateFilePath(ByVal sFilename As String) As String
        Try
            Return gsProberCalibartionPath + sFilename
        Catch ex As Exception
            DisplayException(ex)
        End Try

        ' Reached only after an exception, giving callers an empty path.
        Return ""
    End Function


    ''' <summary>
    ''' Grabs one frame for the live view per tick, choosing the source by whether the imaging
    ''' control exists and has a valid device.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim sImage As System.Drawing.Bitmap
        Dim bStatus As Boolean
        Dim w As Integer
        Dim h As Integer

        Try
            ' The timer is stopped first so a slow grab cannot overlap the next tick; it is
            ' re-armed only on success, so a failed grab or an exception leaves the live view
            ' frozen.
            Timer1.Enabled = False

            If Not picImage Is Nothing Then
                sImage = Nothing

                ' With no imaging control, or one without a valid device, GetImage is called with
                ' zero width and height; only a valid device supplies its own image size.
                If IcImagingControl1 Is Nothing Then
                    If rbZ1.Checked Then
                        gCamera1.GetImageSize(w, h)
                    Else
                        gCamera2.GetImageSize(w, h)
                    End If

                    bStatus = GetImage(sImage, 0, 0, 0, 0)
                ElseIf IcImagingControl1.DeviceValid Then
                    bStatus = GetImage(sImage, 0, 0, IcImagingControl1.ImageWidth, IcImagingControl1.ImageHeight)
                Else
                    If rbZ1.Checked Then
                        gCamera1.GetImageSize(w, h)
                    Else
                        gCamera2.GetImageSize(w, h)
                    End If

                    bStatus = GetImage(sImage, 0, 0, 0, 0)
                End If
                ' The old frame is disposed before being replaced, so bitmaps do not pile up at
                ' the timer's rate; after a failed grab the picture box is left empty.
                If Not picImage.Image Is Nothing Then
                    picImage.Image.Dispose()
                    picImage.Image = Nothing
                End If

                If bStatus Then
                    picImage.Image = sImage
                    Timer1.Enabled = True
                Else
                    Timer1.Enabled = False
                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
End Class
