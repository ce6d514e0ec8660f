Imports ProberController

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' In the digital branch the camera is switched to the Z2 device and the Lens/Focus control
    ''' interfaces are found. The function returns True only on the digital path with a valid
    ''' device; every other path, including the analog branch and any exception, reaches Return
    ''' False.
    ''' </summary>
    Private Function ActivateZ2Camera() As Boolean
        Dim cp As TIS.Imaging.VCDPropertyItem
        Dim pName As String
        Dim cName As String
        Dim rc As clsProberController.ErrorCode
        Dim seAutoRoiBottom As TIS.Imaging.VCDPropertyElement
        Dim seAutoRoiEnable As TIS.Imaging.VCDPropertyElement
        Dim seAutoRoiLeft As TIS.Imaging.VCDPropertyElement
        Dim seAutoRoiRight As TIS.Imaging.VCDPropertyElement
        Dim seAutoRoiTop As TIS.Imaging.VCDPropertyElement
        Dim seLensFocusOnePush As TIS.Imaging.VCDPropertyElement = Nothing
        Dim seLensFocusOnePushRunning As TIS.Imaging.VCDPropertyElement = Nothing
        Dim seValue As TIS.Imaging.VCDPropertyElement = Nothing
        seAutoRoiEnable = Nothing
        seAutoRoiLeft = Nothing
        seAutoRoiRight = Nothing
        seAutoRoiTop = Nothing
        seAutoRoiBottom = Nothing

        Try
            ' Resends both stored ring-light levels on every camera switch. A nonzero code only
            ' shows a message; activation carries on.
            rc = gProberController.PWMOutput(2, giRingLight1, giRingLight2, 0, 0)
            If rc <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(rc) & ControlChars.NewLine & _
                        "Ring Light", MsgBoxStyle.OkOnly, "Prober Squaring Error")
            End If
            ' Indexes 1 and 2 use the imaging control, and any other index, including -1 with
            ' nothing selected, uses the analog camera objects.
            Select Case cboCamera.SelectedIndex
                Case 1, 2
                    ' digital cameras
                    If IcImagingControl1.LiveVideoRunning Then
                        IcImagingControl1.LiveStop()
                    End If
                    ' giCamera2 is an index into the device list; an index out of range throws,
                    ' which the Catch reports before the function returns False.
                    IcImagingControl1.Device = IcImagingControl1.Devices(giCamera2).Name
                    gRotateFlipFilter.SetBoolParameter("Flip V", False)
                    gRotateFlipFilter.SetBoolParameter("Flip H", False)
                    If IcImagingControl1.DeviceValid Then
                        IcImagingControl1.LiveStart()
                        ' Visits every property in every category but acts only on the "Focus"
                        ' item of the "Lens" category; every other item is skipped.
                        For Each cName In IcImagingControl1.VCDPropertyItems.CategoryMap.Categories
                            For Each pName In IcImagingControl1.VCDPropertyItems.CategoryMap.ItemsInCategory(cName)
                                cp = IcImagingControl1.VCDPropertyItems.FindItem(pName)
                                If Not cp Is Nothing Then
                                    ' Articulate the interface for TIS.Imaging.VCDItem (base property)
                                    ' we use the standard categories and names to locate this
                                    If (cName = "Lens") And _
                                    (cp.Name = "Focus") Then
                                        ' Each element is looked up separately, and its interface
                                        ' is stored only when the camera exposes it.
                                        seLensFocusOnePush = cp.Elements.FindElement(TIS.Imaging.VCDIDs.VCDElement_OnePush)
                                        If Not seLensFocusOnePush Is Nothing Then
                                            bpLensFocusOnePush = seLensFocusOnePush.FindInterface(TIS.Imaging.VCDIDs.VCDInterface_Button)
                                        End If
                                        seLensFocusOnePushRunning = cp.Elements.FindElement(TIS.Imaging.VCDIDs.VCDElement_OnePushRunning)
                                        If Not seLensFocusOnePushRunning Is Nothing Then
                                            spLensFocusOnePushRunning = seLensFocusOnePushRunning.FindInterface(TIS.Imaging.VCDIDs.VCDInterface_Switch)
                                        End If
                                        seValue = cp.Elements.FindElement(TIS.Imaging.VCDIDs.VCDElement_Value)
                                        If Not seValue Is Nothing Then
                                            rpLensFocusValue = seValue.FindInterface(TIS.Imaging.VCDIDs.VCDInterface_Range)
                                        End If
                                        seAutoRoiEnable = cp.Elements.FindElement(TIS.Imaging.VCDIDs.VCDElement_AutoRoiEnable)
                                        If Not seAutoRoiEnable Is Nothing Then
                                            spLensFocusEnableRegionOfInterest = seAutoRoiEnable.FindInterface(TIS.Imaging.VCDIDs.VCDInterface_Switch)
                                        End If
                                        seAutoRoiLeft = cp.Elements.FindElement(TIS.Imaging.VCDIDs.VCDElement_AutoRoiLeft)
                                        If Not seAutoRoiLeft Is Nothing Then
                                            rpLensFocusLeft = seAutoRoiLeft.FindInterface(TIS.Imaging.VCDIDs.VCDInterface_Range)
                                        End If
                                        seAutoRoiRight = cp.Elements.FindElement(TIS.Imaging.VCDIDs.VCDElement_AutoRoiRight)
                                        If Not seAutoRoiRight Is Nothing Then
                                            rpLensFocusRight = seAutoRoiRight.FindInterface(TIS.Imaging.VCDIDs.VCDInterface_Range)
                                        End If
                                        seAutoRoiTop = cp.Elements.FindElement(TIS.Imaging.VCDIDs.VCDElement_AutoRoiTop)
                                        If Not seAutoRoiTop Is Nothing Then
                                            rpLensFocusTop = seAutoRoiTop.FindInterface(TIS.Imaging.VCDIDs.VCDInterface_Range)
                                        End If
                                        seAutoRoiBottom = cp.Elements.FindElement(TIS.Imaging.VCDIDs.VCDElement_AutoRoiBottom)
                                        If Not seAutoRoiBottom Is Nothing Then
                                            rpLensFocusBottom = seAutoRoiBottom.FindInterface(TIS.Imaging.VCDIDs.VCDInterface_Range)
                                        End If
                                    End If
                                End If
                            Next
                        Next
                        ' Jumps past the Return False so that True survives as the result.
                        ActivateZ2Camera = True
                        GoTo ActivateZ2CameraExit
                    End If
                ' Analog path: camera 1 is deactivated before camera 2 is activated, and either
                ' step is skipped when its object is Nothing.
                Case Else
                    If Not gCamera1 Is Nothing Then
                        gCamera1.Deactivate()
                    End If
                    If Not gCamera2 Is Nothing Then
                        gCamera2.Activate()
                    End If
            End Select

        Catch ex As Exception
            Call DisplayException(ex)
        End Try
        Return False
ActivateZ2CameraExit:
        Exit Function
    End Function
    Private Sub btnSetRingLight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSetRingLight.Click
        Try
            Call SetRingLight()
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Val reads only the leading number of the text, so "120abc" gives 120 and an empty box gives
    ''' 0. The Double it returns is rounded when stored in the Integer; for example, 12.5 becomes 12
    ''' by banker's rounding.
    ''' </summary>
    Private Sub SetRingLight()
        Dim rc As clsProberController.ErrorCode
        Try
            If rbZ1.Checked Then
                ' Only the head chosen by the radio buttons is updated. With neither checked, both
                ' values are simply resent unchanged.
                giRingLight1 = Val(txtRingLight.Text)
            ElseIf rbZ2.Checked Then
                giRingLight2 = Val(txtRingLight.Text)
            End If
            rc = gProberController.PWMOutput(2, giRingLight1, giRingLight2, 0, 0)
            If rc <> 0 Then
                MsgBox("Error: " & gProberController.ErrorMessage(rc) & ControlChars.NewLine & _
                        "Ring Light", MsgBoxStyle.OkOnly, "Prober Squaring Error")
            End If
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The burn-in runs on the UI thread until chkContinuous is unchecked. Live video or the analog
    ''' cameras are stopped for the run and restored when it ends.
    ''' </summary>
    Private Sub btnBurnIn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBurnIn.Click
        Try
            Timer1.Enabled = False
            ' Forces the loop condition True and repaints the box, so the user can see it and
            ' uncheck it to end the run.
            chkContinuous.CheckState = CheckState.Checked
            chkContinuous.Update()
            ' The same camera-index split as ActivateZ2Camera; digital live video is stopped here
            ' and restarted after the loop.
            Select Case cboCamera.SelectedIndex
                Case 1, 2   ' digital
                    If Not IcImagingControl1 Is Nothing Then
                        IcImagingControl1.LiveStop()
                    End If
                Case Else
                    If Not gCamera1 Is Nothing Then
                        gCamera1.Deactivate()
                    End If
                    If Not gCamera2 Is Nothing Then
                        gCamera2.Deactivate()
                    End If
            End Select

            Do While chkContinuous.CheckState = CheckState.Checked
                Call MoveHome()
                ' Each move by a distance is followed by the same distance negated, so every cycle
                ' ends where it began. DH2 runs the sequence with the second argument at 1 and
                ' then 2, HF only at 1. Any other prober type only repeats MoveHome.
                Select Case gProberType
                    Case ProberType.ptDH2
                        Call MoveHead(400000, 1, 1)
                        Call MoveHead(240000, 1, 2)
                        Call MoveHead(-400000, 1, 1)
                        Call MoveHead(-240000, 1, 2)
                        Call MoveHead(400000, 2, 1)
                        Call MoveHead(240000, 2, 2)
                        Call MoveHead(-400000, 2, 1)
                        Call MoveHead(-240000, 2, 2)
                    Case ProberType.ptHF
                        Call MoveHead(550000, 1, 1)
                        Call MoveHead(425000, 1, 2)
                        Call MoveHead(-550000, 1, 1)
                        Call MoveHead(-425000, 1, 2)
                End Select
                ' Lets pending clicks, including unchecking chkContinuous, be handled; without it
                ' the loop could never end.
                Application.DoEvents()
            Loop
            ' The analog camera that comes back is chosen from the radio buttons, not from the
            ' camera that was active before the run.
            Select Case cboCamera.SelectedIndex
                Case 1, 2   ' digital
                    IcImagingControl1.LiveStart()
                Case Else
                    If rbZ1.Checked Then
                        gCamera1.Activate()
                    End If
                    If rbZ2.Checked AndAlso Not gCamera2 Is Nothing Then
                        gCamera2.Activate()
                    End If
            End Select
            ' Re-enabled only on normal completion; an exception leaves Timer1 disabled.
            Timer1.Enabled = True
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The OK answer starts a run. gbCalRunning is set before CalPoints because its loops stop as
    ''' soon as the flag is False. CalPoints catches its own exceptions, so the controls are always
    ''' re-enabled afterwards.
    ''' </summary>
    Private Sub btnCal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCal.Click
        Try
            If MsgBox("Make XYXY Encoder resolutions are set to 1000000!", _
                MsgBoxStyle.OkCancel, "Calibration") = MsgBoxResult.Ok Then
                gbCalRunning = True
                Call EnableControls(False)
                btnCancelCal.Enabled = True
                ' The Boolean result is not used here; outcomes appear only as rows in lvCalData.
                Call CalPoints()
                btnCancelCal.Enabled = False
                Call EnableControls(True)
                gbCalRunning = False
            End If

        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Walks the grid with X outer and Y inner, aligns the camera on each pad and logs the first
    ''' pad's encoder position as the start. A failed move or encoder query aborts the run. A failed
    ''' alignment only logs an "AP" row and makes the result False.
    ''' </summary>
    Private Function CalPoints() As Boolean
        Dim iX As Integer
        Dim iY As Integer
        Dim lX As Integer
        Dim lY As Integer
        Dim lXOffset As Integer
        Dim lYOffset As Integer
        Dim bResult As Boolean
        Dim bFailure As Boolean
        Dim enX As Integer
        Dim enY As Integer
        Dim rc As clsProberController.ErrorCode
        Dim tsCal As TimeSpan
        Dim x As Integer
        Dim y As Integer

        Try
            bFailure = False
            ' Z1 reads encoders 0 and 1; any other selection reads 2 and 3.
            If rbZ1.Checked Then
                enX = 0
                enY = 1
            Else
                enX = 2
                enY = 3
            End If
            tcMain.SelectTab(tpCalData)
            lvCalData.Items.Clear()
            gStartTime = Now()
            ' With either count at zero or below no pad is visited, and the result is the initial
            ' False.
            For iX = 0 To giCalXCount - 1
                For iY = 0 To giCalYCount - 1
                    Application.DoEvents()
                    If Not gbCalRunning Then
                        ' Leaves only the Y loop; the outer check below then marks the result
                        ' False, and each remaining X pass exits on its first point.
                        Exit For
                    End If
                    ' The first pad is never moved to; alignment happens wherever the stage
                    ' already is.
                    If Not (iX = 0 And iY = 0) Then

                        ' Move X-Y positiom
                        x = giStartXLoc + iX * giCalGridSpacing
                        ' Because pad (0,0) replaced the start with a measured encoder reading,
                        ' every target is relative to where the first pad actually aligned.
                        y = giStartYLoc + iY * giCalGridSpacing
                        Select Case gProberType
                            Case ProberType.ptDH2
                                ' An absolute move. Success or the Z-up warning is accepted; any
                                ' other code aborts the whole run.
                                rc = gProberController.TravelPosition(True, enX, x, enY, y, -1, 0, -1, 0)
                                If rc <> 0 And rc <> clsProberController.ErrorCode.WarningZUpPreventedAxisMove Then
                                    AddCalData("TP" & iX.ToString, iY.ToString, "", "", "", Now.ToLongTimeString, "Failed")
                                    MsgBox("Position Move Failure")
                                    CalPoints = False
                                    GoTo CalPointsExit
                                End If
                            Case ProberType.ptHF
                                ' HF moves are relative: the current encoders are read and the
                                ' difference is travelled. For example, a target of 20000 with a
                                ' reading of 19800 moves 200.
                                rc = gProberController.EncoderQuery(0, lXOffset, 1, lYOffset, -1, 0, -1, 0)
                                If rc <> clsProberController.ErrorCode.Success Then
                                    AddCalData("TP" & iX.ToString, iY.ToString, "", "", "", Now.ToLongTimeString, "Failed")
                                    MsgBox("Position Move Failure")
                                    CalPoints = False
                                    GoTo CalPointsExit
                                End If
                                bResult = MoveHFDistance(x - lXOffset, y - lYOffset)
                                If Not bResult Then
                                    AddCalData("TP" & iX.ToString, iY.ToString, "", "", "", Now.ToLongTimeString, "Failed")
                                    MsgBox("Position Move Failure")
                                    CalPoints = False
                                    GoTo CalPointsExit
                                End If
                        End Select
                    End If

                    ' Auto align camera to pad
                    bResult = AutoAlignPoint(iX, iY, True, lX, lY, "")
                    If bResult Then
                        ' Only the first pad records an encoder reading. It becomes the start for
                        ' the later targets and is logged together with the spacing and the date.
                        If iX = 0 And iY = 0 Then
                            ' Read beginning encoder location for first position
                            rc = gProberController.EncoderQuery(enX, giStartXLoc, enY, giStartYLoc, -1, 0, -1, 0)
                            If rc <> 0 And rc <> clsProberController.ErrorCode.WarningZUpPreventedAxisMove Then
                                AddCalData("EQ" & iX.ToString, iY.ToString, "", "", "", Now.ToLongTimeString, "Failed")
                                MsgBox("Encoder Query Failure")
                                CalPoints = False
                                GoTo CalPointsExit
                            End If
                            AddCalData(iX.ToString, iY.ToString, giStartXLoc.ToString, giStartYLoc.ToString, _
                                giCalGridSpacing.ToString, giCalGridSpacing.ToString, Now.ToShortDateString)
                        End If
                    Else
                        ' An alignment failure does not stop the grid; it is remembered in
                        ' bFailure and turns the final result False.
                        AddCalData("AP" & iX.ToString, iY.ToString, "", "", "", "", "Failed")
                        bFailure = True
                    End If
                Next iY
                If Not gbCalRunning Then
                    bResult = False
                End If
            Next iX
            tsCal = Now - gStartTime
            If bFailure Then
                bResult = False
            End If
            ' Without failure or cancellation, this is the result of the last alignment call.
            CalPoints = bResult
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
        ' On an exception the function result was never assigned, so it returns False.
        Exit Function
CalPointsExit:
        CalPoints = False
    End Function


    ''' <summary>
    ''' Moves to the loaded start, re-reads it, and then visits the rows × columns grid using
    ''' positions from SetLocation, aligning on each pad and logging the result. The loops also stop
    ''' when gbCalRunning is False, so it must be True before the call for any pad to be checked.
    ''' </summary>
    Private Function VerifyCalPoints() As Boolean
        Dim bResult As Boolean
        Dim bFailure As Boolean
        Dim enX As Integer
        Dim enY As Integer
        Dim rc As clsProberController.ErrorCode
        Dim h As Integer
        Dim i As Integer
        Dim lStartX As Integer
        Dim lStartY As Integer
        Dim lX As Integer
        Dim lY As Integer
        Dim lDeltaX As Integer
        Dim lDeltaY As Integer
        Dim tsCal As TimeSpan
        Dim sDetail As String

        Try
            bFailure = False
            ' Returns before moving anything when no calibration is loaded.
            If Not gbCalLoaded Then
                MsgBox("Cal data not loaded!")
                VerifyCalPoints = False
                GoTo VerifyCalPointsExit
            End If

            If rbZ1.Checked Then
                enX = 0
                enY = 1
            Else
                enX = 2
                enY = 3
            End If

            tcMain.SelectTab(tpCalData)
            lvCalData.Items.Clear()
            gStartTime = Now()
            Select Case gProberType
                ' h and i are still 0 here, so a failure row is labelled "TP0" with column "0".
                Case ProberType.ptDH2
                    ' Read beginning encoder location for first position
                    rc = gProberController.TravelPosition(True, enX, giStartXLoc, enY, giStartYLoc, -1, 0, -1, 0)
                    If rc <> 0 And rc <> clsProberController.ErrorCode.WarningZUpPreventedAxisMove Then
                        AddCalData("TP" & h.ToString, i.ToString, "", "", "", Now.ToLongTimeString, "Failed")
                        MsgBox("Position Move Failure")
                        VerifyCalPoints = False
                        GoTo VerifyCalPointsExit
                    End If
                Case ProberType.ptHF
                    ' HF reaches the start by a relative move computed from encoders 0 and 1,
                    ' whatever head is selected.
                    rc = gProberController.EncoderQuery(0, lStartX, 1, lStartY, -1, 0, -1, 0)
                    If rc <> 0 Then
                        AddCalData("TP" & h.ToString, i.ToString, "", "", "", Now.ToLongTimeString, "Failed")
                        MsgBox("Position Move Failure")
                        VerifyCalPoints = False
                        GoTo VerifyCalPointsExit
                    End If
                    bResult = MoveHFDistance(giStartXLoc - lStartX, giStartYLoc - lStartY)
                    If Not bResult Then
                        AddCalData("TP" & h.ToString, i.ToString, "", "", "", Now.ToLongTimeString, "Failed")
                        MsgBox("Position Move Failure")
                        VerifyCalPoints = False
                        GoTo VerifyCalPointsExit
                    End If
            End Select

            ' These start at zero, and the final row records whatever the alignment calls leave in
            ' them.
            lDeltaX = 0
            lDeltaY = 0
            sDetail = ""

            ' Read beginning encoder location for first position
            AddCalData("CSL0", "0", giStartXLoc.ToString, giStartYLoc.ToString, "", Now.ToLongTimeString, "")
            ' The "CSL0" row above holds the loaded start. After this query the start holds the
            ' measured encoders, logged as "SL0", so the two rows can be compared.
            rc = gProberController.EncoderQuery(enX, giStartXLoc, enY, giStartYLoc, -1, 0, -1, 0)
            If rc <> 0 And rc <> clsProberController.ErrorCode.WarningZUpPreventedAxisMove Then
                MsgBox("Encoder Query Failure")
                VerifyCalPoints = False
                GoTo VerifyCalPointsExit
            End If
            AddCalData("SL0", "0", giStartXLoc.ToString, giStartYLoc.ToString, "", Now.ToLongTimeString, "")

            ' Val of an empty box is 0, which gives a 0 To -1 loop with no iterations; on DH2 the
            ' result then stays False.
            For h = 0 To Val(txtRows.Text) - 1
                For i = 0 To Val(txtColumns.Text) - 1
                    Application.DoEvents()
                    If Not gbCalRunning Then
                        Exit For
                    End If
                    ' The first pad is aligned without a move, since the stage was just sent to
                    ' the start.
                    If Not (h = 0 And i = 0) Then
                        ' Move X-Y positiom
                        If SetLocation(lX, lY, h, i, sDetail) Then
                            rc = gProberController.TravelPosition(True, enX, lX, enY, lY, -1, 0, -1, 0)
                            If rc <> 0 And rc <> clsProberController.ErrorCode.WarningZUpPreventedAxisMove Then
                                AddCalData("TP" & h.ToString, i.ToString, "", "", "", Now.ToLongTimeString, "Failed")
                                MsgBox("Position Move Failure")
                                VerifyCalPoints = False
                                GoTo VerifyCalPointsExit
                            End If
                        Else
                            ' When SetLocation fails no move is made, but the pad is still aligned
                            ' at the current position.
                            AddCalData("SL" & h.ToString, i.ToString, "", "", sDetail, Now.ToLongTimeString, "Failed")
                        End If
                    End If
                    ' Auto align camera to pad
                    bResult = AutoAlignPoint(h, i, False, lDeltaX, lDeltaY, sDetail)
                    If Not bResult Then
                        AddCalData("AP" & h.ToString, i.ToString, "", "", "", "", "Failed")
                        bFailure = True
                    End If
                Next i
                ' Cancellation marks the result False; the remaining rows each exit on their first
                ' column.
                If Not gbCalRunning Then
                    bResult = False
                End If
            Next h
            tsCal = Now - gStartTime
            ' The summary row uses whatever delta and detail values the last AutoAlignPoint call
            ' left.
            AddCalData("XDelta", "YDelta", lDeltaX.ToString, lDeltaY.ToString, sDetail, Now.ToLongTimeString, "")
            If bFailure Then
                bResult = False
            End If
            VerifyCalPoints = bResult
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
        ' After a caught exception the result was never assigned, so False is returned.
        Exit Function
VerifyCalPointsExit:
        VerifyCalPoints = False
    End Function
End Class
