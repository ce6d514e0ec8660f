Imports System.IO
Imports ZenmeLia.ModGlobal
Imports TaltaRio

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scale factor for the stored board image. The target bitmap and every tile drawn into it are
    ''' shrunk by this factor. For example, a 4000 x 3000 board becomes 1000 x 750 pixels. The two
    ''' slot measurements are divided by it before they are stored, which multiplies them by 4.
    ''' </summary>
    Private Const dBoardImageScale As Double = 0.25

    ''' <summary>
    ''' Turning X on enables the X limit checkbox and all nine jog buttons. Turning X off first
    ''' unchecks and sends the limit switches, then disables the jog buttons. The buttons follow
    ''' whichever motor checkbox changed last, not both of them. Motor power is applied for both
    ''' axes from the current checkbox states.
    ''' </summary>
    Private Sub chkXMotor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkXMotor.CheckedChanged
        Try
            If g_Prober Is Nothing Then Exit Sub
            ' Starts as ProberNone, so when the motor is being switched on, the power call below
            ' always runs.
            Dim oError As TaltaRio.Prober.ProberError = TaltaRio.Prober.ProberError.ProberNone
            chkXLimit.Enabled = chkXMotor.Checked
            If chkXMotor.Checked = False Then
                ' If the box was checked, unchecking it raises chkXLimit_CheckedChanged, which
                ' sends the limit state itself. The explicit SwitchXLimit call that follows sends
                ' it again and captures its error for the power step.
                chkXLimit.Checked = False
                oError = SwitchXLimit()
                btnBackCamera.Enabled = False
                btnBackLeftCamera.Enabled = False
                btnBackRightCamera.Enabled = False
                btnRightCamera.Enabled = False
                btnHomeCamera.Enabled = False
                btnLeftCamera.Enabled = False
                btnForwardCamera.Enabled = False
                btnForwardRightCamera.Enabled = False
                btnForwardLeftCamera.Enabled = False
            Else
                btnBackCamera.Enabled = True
                btnBackLeftCamera.Enabled = True
                btnBackRightCamera.Enabled = True
                btnRightCamera.Enabled = True
                btnHomeCamera.Enabled = True
                btnLeftCamera.Enabled = True
                btnForwardCamera.Enabled = True
                btnForwardRightCamera.Enabled = True
                btnForwardLeftCamera.Enabled = True
            End If
            ' Motor power is only sent if the limit switch update succeeded, so a limit error
            ' leaves the motor state unchanged. The X/Y pair is passed twice, matching the
            ' four-flag call.
            If oError = TaltaRio.Prober.ProberError.ProberNone Then
                oError = g_Prober.MotorPowerXYXY(chkXMotor.Checked, chkYMotor.Checked, chkXMotor.Checked, chkYMotor.Checked)
            End If
            If oError <> TaltaRio.Prober.ProberError.ProberNone Then
                ' The prober turns the error code into its own message text.
                DisplayMessage(g_Prober.ErrorMessage(oError), MsgBoxStyle.Information, "X Motor Power", True)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors chkXMotor_CheckedChanged for the Y axis: it enables or disables the Y limit checkbox
    ''' and the nine jog buttons, then powers both axes.
    ''' </summary>
    Private Sub chkYMotor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkYMotor.CheckedChanged
        Try
            If g_Prober Is Nothing Then Exit Sub
            Dim oError As TaltaRio.Prober.ProberError = TaltaRio.Prober.ProberError.ProberNone
            chkYLimit.Enabled = chkYMotor.Checked
            If chkYMotor.Checked = False Then
                ' Unchecking can raise chkYLimit_CheckedChanged, so the limit state may be sent
                ' twice before the motor power call.
                chkYLimit.Checked = False
                oError = SwitchYLimit()
                btnBackCamera.Enabled = False
                btnBackLeftCamera.Enabled = False
                btnBackRightCamera.Enabled = False
                btnRightCamera.Enabled = False
                btnHomeCamera.Enabled = False
                btnLeftCamera.Enabled = False
                btnForwardCamera.Enabled = False
                btnForwardRightCamera.Enabled = False
                btnForwardLeftCamera.Enabled = False
            Else
                btnBackCamera.Enabled = True
                btnBackLeftCamera.Enabled = True
                btnBackRightCamera.Enabled = True
                btnRightCamera.Enabled = True
                btnHomeCamera.Enabled = True
                btnLeftCamera.Enabled = True
                btnForwardCamera.Enabled = True
                btnForwardRightCamera.Enabled = True
                btnForwardLeftCamera.Enabled = True
            End If
            ' Skipped when switching the Y limit off failed.
            If oError = TaltaRio.Prober.ProberError.ProberNone Then
                oError = g_Prober.MotorPowerXYXY(chkXMotor.Checked, chkYMotor.Checked, chkXMotor.Checked, chkYMotor.Checked)
            End If
            If oError <> TaltaRio.Prober.ProberError.ProberNone Then
                DisplayMessage(g_Prober.ErrorMessage(oError), MsgBoxStyle.Information, "Y Motor Power", True)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the limit switch state whenever the X limit checkbox changes. This includes changes
    ''' made from code by chkXMotor_CheckedChanged.
    ''' </summary>
    Private Sub chkXLimit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkXLimit.CheckedChanged
        Try
            ' Reads as (g_Prober Is Nothing) = False, so the block runs only when a prober object
            ' exists.
            If g_Prober Is Nothing = False Then
                Dim oError As Prober.ProberError = SwitchXLimit()
                If oError <> TaltaRio.Prober.ProberError.ProberNone Then
                    DisplayMessage(g_Prober.ErrorMessage(oError), MsgBoxStyle.Information, "X Limit Switch", True)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends both X and Y limit checkbox states in one call, so it matches SwitchYLimit. On the
    ''' early exit or after a caught exception, the function returns the enum's default value.
    ''' </summary>
    Private Function SwitchXLimit() As Prober.ProberError
        Try
            If g_Prober Is Nothing Then Exit Function
            ' The X/Y pair is passed twice, with False as the last argument, matching the motor
            ' power call's layout.
            SwitchXLimit = g_Prober.LimitSwitchXYXY(chkXLimit.Checked, chkYLimit.Checked, chkXLimit.Checked, chkYLimit.Checked, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Mirrors chkXLimit_CheckedChanged for the Y limit checkbox.
    ''' </summary>
    Private Sub chkYLimit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkYLimit.CheckedChanged
        Try
            If g_Prober Is Nothing = False Then
                Dim oError As Prober.ProberError = SwitchYLimit()
                If oError <> TaltaRio.Prober.ProberError.ProberNone Then
                    DisplayMessage(g_Prober.ErrorMessage(oError), MsgBoxStyle.Information, "Y Limit Switch", True)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same call as SwitchXLimit. Both send the full pair of limit states, so either checkbox
    ''' change updates both axes.
    ''' </summary>
    Private Function SwitchYLimit() As Prober.ProberError
        Try
            If g_Prober Is Nothing Then Exit Function
            SwitchYLimit = g_Prober.LimitSwitchXYXY(chkXLimit.Checked, chkYLimit.Checked, chkXLimit.Checked, chkYLimit.Checked, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the slot choices from the hardware model in the defaults string, then selects the
    ''' current sequence's slot or a default. The handler is re-attached after the Catch, so a
    ''' caught exception does not leave it detached.
    ''' </summary>
    Private Sub LoadSlotInfo(ByVal cbo As ComboBox)
        Try
            RemoveHandler cboSlot.SelectedIndexChanged, AddressOf cboSlot_SelectedIndexChanged
            Dim drCurrent As DataRow = Nothing
            cbo.Items.Clear()
            ' With no prober, only "None" is offered and the list is locked.
            If g_Prober Is Nothing Then
                cbo.Items.Add("None")
                cbo.Enabled = False
                Exit Sub
            End If

            ' The defaults string is tab-separated, and its third field selects the slot list. A
            ' string with fewer than three fields throws here, and the Catch reports it.
            Dim arrDefault As String() = Split(g_Defaults.GetHardwareDefaults(), vbTab)
            Dim oSeperate As String = arrDefault(2)
            ' Models 1 and 2 offer None/Top/Middle/Bottom. Models 3, 5, 6 and 7 add Base. Model 4
            ' depends on the serial number. Model 8 offers None/Middle/Bottom/Base without
            ' touching Enabled. Model 9 offers only Middle. Any other value leaves the list empty.
            Select Case oSeperate
                Case "1"
                    cbo.Enabled = True
                    cbo.Items.Add("None")
                    cbo.Items.Add("Top")
                    cbo.Items.Add("Middle")
                    cbo.Items.Add("Bottom")
                Case "2"
                    cbo.Enabled = True
                    cbo.Items.Add("None")
                    cbo.Items.Add("Top")
                    cbo.Items.Add("Middle")
                    cbo.Items.Add("Bottom")
                Case "3"
                    cbo.Enabled = True
                    cbo.Items.Add("None")
                    cbo.Items.Add("Top")
                    cbo.Items.Add("Middle")
                    cbo.Items.Add("Bottom")
                    cbo.Items.Add("Base")
                Case "4"
                    cbo.Enabled = True
                    cbo.Items.Add("None")
                    ' Compared as exact strings. A serial number not in the lists below falls
                    ' through to the full four-slot list.
                    Dim strProberSN As String = Activation.GetProberSerialNumber()
                    If strProberSN = "599-01001" Then
                        cbo.Items.Add("Bottom")
                    ElseIf strProberSN = "599-01002" Then
                        cbo.Items.Add("Middle")
                        cbo.Items.Add("Bottom")
                    ElseIf strProberSN = "599-01003" Or strProberSN = "599-01004" Or strProberSN = "599-01005" Or _
                      strProberSN = "599-01006" Or strProberSN = "599-01007" Or strProberSN = "599-01008" Or _
                      strProberSN = "599-01010" Or strProberSN = "599-01011" Or strProberSN = "599-01012" Or _
                      strProberSN = "599-01013" Or strProberSN = "599-01014" Then
                        cbo.Items.Add("Top")
                        cbo.Items.Add("Middle")
                        cbo.Items.Add("Bottom")
                    Else
                        cbo.Items.Add("Top")
                        cbo.Items.Add("Middle")
                        cbo.Items.Add("Bottom")
                        cbo.Items.Add("Base")
                    End If
                Case "5"
                    cbo.Enabled = True
                    cbo.Items.Add("None")
                    cbo.Items.Add("Top")
                    cbo.Items.Add("Middle")
                    cbo.Items.Add("Bottom")
                    cbo.Items.Add("Base")
                Case "6"
                    cbo.Enabled = True
                    cbo.Items.Add("None")
                    cbo.Items.Add("Top")
                    cbo.Items.Add("Middle")
                    cbo.Items.Add("Bottom")
                    cbo.Items.Add("Base")
                Case "7"
                    cbo.Enabled = True
                    cbo.Items.Add("None")
                    cbo.Items.Add("Top")
                    cbo.Items.Add("Middle")
                    cbo.Items.Add("Bottom")
                    cbo.Items.Add("Base")
                ' This case does not set Enabled, so the list keeps whatever enabled state it
                ' already had.
                Case "8"
                    cbo.Items.Add("None")
                    cbo.Items.Add("Middle")
                    cbo.Items.Add("Bottom")
                    cbo.Items.Add("Base")
                ' "None" is not added, so model 9 always ends up with Middle, which matches the
                ' defaults chosen below.
                Case "9"
                    cbo.Items.Add("Middle")
            End Select
            ' With no sequence or no sequence id, there is no stored slot. Model 9 defaults to
            ' Middle and every other model to None.
            If g_Sequence Is Nothing OrElse g_Sequence.GetId() Is Nothing Then
                If arrDefault(2) = "9" Then
                    cbo.Text = "Middle"
                Else
                    cbo.Text = "None"
                End If
            Else
                ' Fills drCurrent by reference with the current sequence row. Its Slot column
                ' becomes the selection, and only on this path is the camera focus refreshed to
                ' match.
                g_Sequence.GetCurrentDataRow(drCurrent)
                If drCurrent Is Nothing = False Then
                    cbo.Text = ConvertToString(drCurrent("Slot"))
                    UpdateCameraFocus()
                Else
                    If arrDefault(2) = "9" Then
                        cbo.Text = "Middle"
                    Else
                        cbo.Text = "None"
                    End If
                End If
                drCurrent = Nothing
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
        AddHandler cboSlot.SelectedIndexChanged, AddressOf cboSlot_SelectedIndexChanged
    End Sub


    ''' <summary>
    ''' Scans the board with the camera in a serpentine raster starting at the back-right corner.
    ''' Each frame is placed into a full-size board canvas, the canvas is drawn at dBoardImageScale,
    ''' and the result is shown in picImage. The BMP bytes, the corners and the measurements are
    ''' then stored as the Top or Bottom picture of the current sequence. Returning early for any
    ''' reason stores nothing.
    ''' </summary>
    Public Sub CreateImage(ByVal FrontLeftX As Double, ByVal FrontLeftY As Double, ByVal BackRightX As Double, ByVal BackRightY As Double, ByVal XTravel As Double, ByVal YTravel As Double, ByVal NumOfPicInRow As Integer, ByVal NumOfPicInColumn As Integer, ByVal ImgWidth As Integer, ByVal ImgHeight As Integer, ByVal bTopSide As Boolean, ByRef picImage As PictureBox)
        ' Target canvas at quarter size. For example, ImgWidth 4000 and ImgHeight 3000 give a 1000
        ' x 750 bitmap.
        Dim bmpTarget As New Bitmap(ConvertToInteger(ImgWidth * dBoardImageScale), ConvertToInteger(ImgHeight * dBoardImageScale))
        Dim imgTemp, bmpImage As Bitmap

        imgTemp = Nothing
        bmpImage = Nothing
        Dim bToRight As Boolean = True
        Dim drPicture As DataRow = Nothing
        Dim dtPicture As DataTable = Nothing
        Dim drSequence As DataRow = Nothing
        Dim g As Graphics = Graphics.FromImage(bmpTarget)

        Dim lBmpSize As Integer
        Dim lIdx, lCol, lCount As Integer
        Dim bCancel As Boolean
        Dim lStatus As Integer
        Dim dTopMiddle As Double
        Dim dMiddleLastX, dMiddleLastY As Double
        Dim lLastX, lLastY As Integer
        Dim lPrevX, lPrevY As Integer

        Dim ms As New MemoryStream

        Try
            lPrevX = 0
            lPrevY = 0

            Dim lNewWidth As Integer = m_ImageSizeX
            Dim lNewHeight As Integer = m_ImageSizeY

            ' Z is moved to 0 before any XY travel. A failed move ends the routine, and the
            ' Finally block disposes the stream and the canvas.
            If MoveZ(0, True, True) = False Then Exit Sub
            If MoveXY(BackRightX, BackRightY, True, True, False, False, False, False) = False Then Exit Sub

            ' A first frame at the back-right corner supplies the camera's pixel size, which the
            ' stop spacing below depends on.
            GetCameraImage(imgTemp, lStatus, 0, False)
            Me.txtCameraStatus.Text = Hex(lStatus)

            dMiddleLastY = BackRightY
            ' Stage distance between stops is the per-pixel travel times the frame size. For
            ' example, XTravel 2.5 times a 640-pixel frame gives stops 1600 units apart.
            Dim dPicRight As Double = XTravel * imgTemp.Width
            Dim dPicDown As Double = YTravel * imgTemp.Height

            ' Despite the names, lLastY is the tile's horizontal pixel position in the full-size
            ' board, and lLastX is its vertical position. lLastY starts at the board's right edge
            ' and is decremented before each forward-row tile is drawn.
            lLastY = ImgWidth

            ' The sequence row is needed later for the slot and the picture key. Without it the
            ' routine ends after the first move, before scanning.
            If g_Sequence Is Nothing Then
                Exit Sub
            End If
            g_Sequence.GetCurrentDataRow(drSequence)

            If drSequence Is Nothing Then
                Exit Sub
            End If
            ' Stage X of each column. For example, BackRightX 10000 with 1600-unit steps and 3
            ' columns gives 10000, 11600 and 13200.
            Dim dMiddleX(NumOfPicInRow - 1) As Double
            For lIdx = 0 To NumOfPicInRow - 1
                dMiddleX(lIdx) = BackRightX + dPicRight * lIdx
            Next

            For lIdx = 0 To NumOfPicInColumn - 1
                For lCol = 0 To NumOfPicInRow - 1

                    bCancel = False
                    ' Pumps UI messages so a cancel request can be set. The routine checks it
                    ' before every stop and exits without storing anything.
                    Application.DoEvents()
                    If ConvertToBoolean(g_Dorrovel.CancelOp) Then Exit Sub

                    If bCancel = False Then
                        If bToRight Then
                            ' Forward rows visit the columns in increasing stage X. Only the third
                            ' frame at each stop is kept, and the first two are disposed. Each
                            ' tile lands lNewWidth further left in the board image.
                            If (MoveXY(dMiddleX(lCol), dMiddleLastY, True, True, False, False, False, False) = False) Then Exit Sub
                            GetCameraImage(imgTemp, lStatus, 0, False)
                            imgTemp.Dispose()
                            GetCameraImage(imgTemp, lStatus, 0, False)
                            imgTemp.Dispose()
                            GetCameraImage(imgTemp, lStatus, 0, False)
                            Me.txtCameraStatus.Text = Hex(lStatus)

                            lLastY = lLastY - lNewWidth
                        Else
                            ' Reverse rows walk the same column positions from last to first, so
                            ' the stage moves back without returning to the row start. Each tile
                            ' lands lNewWidth further right.
                            If (MoveXY(dMiddleX(NumOfPicInRow - lCol - 1), dMiddleLastY, True, True, False, False, False, False) = False) Then Exit Sub

                            GetCameraImage(imgTemp, lStatus, 0, False)
                            imgTemp.Dispose()
                            GetCameraImage(imgTemp, lStatus, 0, False)
                            imgTemp.Dispose()
                            GetCameraImage(imgTemp, lStatus, 0, False)
                            Me.txtCameraStatus.Text = Hex(lStatus)

                            lLastY = lLastY + lNewWidth
                        End If

                        ' Source crop within the frame. A negative lLastY means the tile overhangs
                        ' the board's left edge, so that many columns are cut from the frame's
                        ' left side. A negative lLastX cuts rows from the top in the same way.
                        Dim rect As Rectangle
                        If lLastY < 0 Then
                            If lLastX >= 0 Then
                                rect = New Rectangle(Math.Abs(lLastY), 0, lNewWidth + lLastY, lNewHeight)
                            Else
                                rect = New Rectangle(Math.Abs(lLastY), Math.Abs(lLastX), lNewWidth + lLastY, lNewHeight + lLastX)
                            End If
                        Else
                            If lLastX >= 0 Then
                                rect = New Rectangle(0, 0, lNewWidth, lNewHeight)
                            Else
                                rect = New Rectangle(0, Math.Abs(lLastX), lNewWidth, lNewHeight + lLastX)
                            End If
                        End If
                        ' A tile that lies wholly beyond the edge has zero width and is skipped.
                        ' The crop must lie inside the camera frame, so the tile size may not
                        ' exceed the frame size, or Bitmap.Clone throws.
                        If rect.Height > 0 And rect.Width > 0 Then
                            bmpImage = imgTemp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                            ' Destination in full-size board pixels. An overhanging tile starts at
                            ' x 0, otherwise it starts at (lLastY, lLastX). Example: ImgWidth
                            ' 2500, tile width 1000, 3 columns. The forward row lands at 1500, 500
                            ' and -500, so the third tile is cropped to 500 wide at x 0.
                            If lLastY < 0 Then
                                If lLastX >= 0 Then
                                    rect = New Rectangle(0, lLastX, lNewWidth + lLastY, lNewHeight)
                                Else
                                    rect = New Rectangle(0, 0, lNewWidth + lLastY, lNewHeight + lLastX)
                                End If
                            Else
                                If lLastX >= 0 Then
                                    rect = New Rectangle(lLastY, lLastX, lNewWidth, lNewHeight)
                                Else
                                    rect = New Rectangle(lLastY, 0, lNewWidth, lNewHeight + lLastX)
                                End If
                            End If
                            If rect.Height > 0 And rect.Width > 0 Then
                                ' Full-size coordinates are scaled into the quarter-size canvas.
                                ' For example, (500, 1000, 1000 x 800) becomes (125, 250, 250 x
                                ' 200). Parts below the canvas bottom are clipped by DrawImage.
                                Dim p As New Point(ConvertToInteger(ConvertToDouble(rect.Left) * dBoardImageScale), ConvertToInteger(ConvertToDouble(rect.Top) * dBoardImageScale))
                                rect.Location = p
                                rect.Height = ConvertToInteger(ConvertToDouble(rect.Height) * dBoardImageScale)
                                rect.Width = ConvertToInteger(ConvertToDouble(rect.Width) * dBoardImageScale)
                                g.DrawImage(bmpImage, rect)
                            End If
                            bmpImage.Dispose()
                        End If
                        rect = Nothing

                        imgTemp.Dispose()
                    End If

                    GC.Collect()
                Next

                ' A second message pump and cancel check once per row.
                g_Dorrovel.DoEvents(False)
                If ConvertToBoolean(g_Dorrovel.CancelOp) Then Exit Sub

                ' The next row moves one frame height in stage Y and one tile height down the
                ' image. Because lPrevY stays 0, lLastX grows by exactly lNewHeight per row.
                dMiddleLastY = dMiddleLastY + dPicDown
                lLastX = lLastX + lNewHeight - Math.Abs(lPrevY)

                ' Flips the scan direction. For a reverse row, lLastY restarts at ImgWidth minus
                ' (columns + 1) tile widths so that its increments retrace the forward positions.
                ' In the example, 2500 - 4000 = -1500 steps to -500, 500 and 1500, matching
                ' columns 2, 1 and 0.
                If bToRight Then
                    bToRight = False
                    lLastY = ImgWidth - lNewWidth * (NumOfPicInRow + 1)
                Else
                    bToRight = True
                    lLastY = ImgWidth
                End If
            Next
            ' The box shows its own copy: bmpTarget is disposed below, and the box still paints
            ' until the caller loads the stored picture (ClsBase.Dispose pumps messages).
            picImage.Image = New Bitmap(bmpTarget)
            picImage.Update()
            ' Encoded as BMP into the memory stream. The byte array taken from that stream is what
            ' gets stored in the picture row.
            bmpTarget.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp)
            bmpTarget.Dispose()
            GC.Collect()
            Dim arrBytes As Byte() = ms.ToArray()

            Dim dX1, dY1, dX2, dY2 As Double
            ' Fills the four stored alignment coordinates by reference. They are passed with the
            ' current alignment points for each corner before the corners are converted and
            ' stored.
            GetStoredAlignmentPoint(dX1, dY1, dX2, dY2)

            AlignXY(BackRightX, BackRightY, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, dX1, dY1, dX2, dY2, False)
            AlignXY(FrontLeftX, FrontLeftY, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, dX1, dY1, dX2, dY2, False)

            ' The slot picks a pair of values from the tab-separated g_Measurement: fields 0 and 1
            ' for Top, 2 and 3 for Middle, 4 and 5 for Bottom, 6 and 7 for Base. Any other slot,
            ' such as None, leaves both values at 0.
            Dim strSlot As String = ConvertToString(drSequence("Slot"))
            Select Case strSlot
                Case "Top"
                    dTopMiddle = ConvertToDouble(Split(g_Measurement, vbTab)(0))
                    dMiddleLastX = ConvertToDouble(Split(g_Measurement, vbTab)(1))
                Case "Middle"
                    dTopMiddle = ConvertToDouble(Split(g_Measurement, vbTab)(2))
                    dMiddleLastX = ConvertToDouble(Split(g_Measurement, vbTab)(3))
                Case "Bottom"
                    dTopMiddle = ConvertToDouble(Split(g_Measurement, vbTab)(4))
                    dMiddleLastX = ConvertToDouble(Split(g_Measurement, vbTab)(5))
                Case "Base"
                    dTopMiddle = ConvertToDouble(Split(g_Measurement, vbTab)(6))
                    dMiddleLastX = ConvertToDouble(Split(g_Measurement, vbTab)(7))
            End Select

            ' Table helper for SequencePictures keyed by PictureId. Each sequence keeps at most
            ' one row per side, selected by PictureSide and SeqId.
            Dim clsPicture As New ClsBase(gDatabaseObject, "SequencePictures", "PictureId")
            If clsPicture Is Nothing = False Then
                If bTopSide Then
                    ' The sequence id is appended straight into the query text.
                    If clsPicture.SetDataTable("SELECT * FROM SequencePictures WHERE PictureSide = 'Top' AND SeqId = " & g_Sequence.GetId()) Then
                        If clsPicture.GetDataTable(dtPicture) Then
                            If dtPicture Is Nothing = False Then
                                ' The column count sizes the value array. The array needs at least
                                ' 19 slots, because slot 18 holds the side. A smaller count makes
                                ' the assignments below throw, and the Catch reports it.
                                If clsPicture.GetColumnCount(lBmpSize) = False Then
                                    DisplayMessage("Error Sequence Picture", MsgBoxStyle.OkOnly, "Create Image", True)
                                End If
                                ' Slot 0 is left Nothing, as are slots 11 to 17. The stored
                                ' positions are converted from the current unit of measure to
                                ' microns.
                                Dim arrValues(lBmpSize - 1) As Object
                                arrValues(1) = g_Sequence.GetId()
                                arrValues(2) = arrBytes
                                arrValues(3) = ConvertToDouble(g_Dorrovel.ConvertUOM(BackRightX, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                arrValues(4) = ConvertToDouble(g_Dorrovel.ConvertUOM(BackRightY, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                ' The measurements are divided by the 0.25 scale before
                                ' conversion. For example, 12.5 becomes 50, which puts them in
                                ' full-size image units.
                                arrValues(5) = ConvertToDouble(g_Dorrovel.ConvertUOM(dTopMiddle / dBoardImageScale, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                arrValues(6) = ConvertToDouble(g_Dorrovel.ConvertUOM(dMiddleLastX / dBoardImageScale, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                arrValues(7) = ConvertToDouble(g_Dorrovel.ConvertUOM(FrontLeftX, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                arrValues(8) = ConvertToDouble(g_Dorrovel.ConvertUOM(FrontLeftY, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                arrValues(9) = ConvertToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                arrValues(10) = ConvertToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                arrValues(18) = "Top"
                                ' Exactly one existing row for this side is updated in place by
                                ' its PictureId. No rows, or more than one, leads to adding a new
                                ' row.
                                If dtPicture.Rows.Count = 1 Then
                                    drPicture = dtPicture.Rows(0)
                                    If clsPicture.UpdateDataRow(ConvertToString(drPicture("PictureId")), arrValues) = False Then
                                        DisplayMessage("Error Updating Picture", MsgBoxStyle.OkOnly, "Add Sequence", True)
                                        For lIdx = 0 To lBmpSize - 1
                                            arrValues(lIdx) = Nothing
                                        Next
                                        arrValues = New Object() {}
                                    End If
                                Else
                                    If clsPicture.AddDataRow(arrValues, lCount) = False Then
                                        DisplayMessage("Error Adding Picture", MsgBoxStyle.OkOnly, "Add Sequence", True)
                                    End If
                                    For lIdx = 0 To lBmpSize - 1
                                        arrValues(lIdx) = Nothing
                                    Next
                                    arrValues = New Object() {}
                                End If
                            End If
                        End If
                    End If
                Else
                    ' Same steps as the Top branch, keyed and labelled with PictureSide 'Bottom'.
                    If clsPicture.SetDataTable("SELECT * FROM SequencePictures WHERE PictureSide = 'Bottom' AND SeqId = " & g_Sequence.GetId()) Then
                        If clsPicture.GetDataTable(dtPicture) Then
                            If dtPicture Is Nothing = False Then
                                If clsPicture.GetColumnCount(lBmpSize) = False Then
                                    DisplayMessage("Error Sequence Picture", MsgBoxStyle.OkOnly, "Create Image", True)
                                End If
                                Dim arrValues(lBmpSize - 1) As Object
                                arrValues(1) = g_Sequence.GetId()
                                arrValues(2) = arrBytes
                                arrValues(3) = ConvertToDouble(g_Dorrovel.ConvertUOM(BackRightX, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                arrValues(4) = ConvertToDouble(g_Dorrovel.ConvertUOM(BackRightY, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                arrValues(5) = ConvertToDouble(g_Dorrovel.ConvertUOM(dTopMiddle / dBoardImageScale, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                arrValues(6) = ConvertToDouble(g_Dorrovel.ConvertUOM(dMiddleLastX / dBoardImageScale, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                arrValues(7) = ConvertToDouble(g_Dorrovel.ConvertUOM(FrontLeftX, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                arrValues(8) = ConvertToDouble(g_Dorrovel.ConvertUOM(FrontLeftY, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                arrValues(9) = ConvertToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                arrValues(10) = ConvertToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                arrValues(18) = "Bottom"
                                ' The same update-or-add rule as for the Top side applies to the
                                ' Bottom picture.
                                If dtPicture.Rows.Count = 1 Then
                                    drPicture = dtPicture.Rows(0)
                                    If clsPicture.UpdateDataRow(ConvertToString(drPicture("PictureId")), arrValues) = False Then
                                        DisplayMessage("Error Updating Picture", MsgBoxStyle.OkOnly, "Create Image", True)
                                        For lIdx = 0 To lBmpSize - 1
                                            arrValues(lIdx) = Nothing
                                        Next
                                        arrValues = New Object() {}
                                    End If
                                Else
                                    If clsPicture.AddDataRow(arrValues, lCount) = False Then
                                        DisplayMessage("Error Adding Picture", MsgBoxStyle.OkOnly, "Create Image", True)
                                    End If
                                    For lIdx = 0 To lBmpSize - 1
                                        arrValues(lIdx) = Nothing
                                    Next
                                    arrValues = New Object() {}
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' The Finally block disposes the stream, the canvas and the last frame again. Dispose
            ' can be called repeatedly on these objects.
            ms.Dispose()
            GC.Collect()

            clsPicture.Dispose(True, False)
        Catch ex As Exception
            ' Any failure is shown to the user. Rows already written stay written, and the Finally
            ' block still releases the bitmaps and the stream.
            DisplayException(ex)
        Finally
            If ms Is Nothing = False Then ms.Dispose()
            If bmpTarget Is Nothing = False Then bmpTarget.Dispose()
            If imgTemp Is Nothing = False Then imgTemp.Dispose()
        End Try
    End Sub

End Class
