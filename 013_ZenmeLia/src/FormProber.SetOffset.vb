#Region "Imports"
Imports ZenmeLia.ModGlobal
Imports System.IO
Imports System.Data
Imports System.IO.Ports
Imports ZenmeLia.FormTracker
Imports TaltaRio.Prober
#End Region

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form


#Region "Single Step"
    ''' <summary>
    ''' The button's caption is the toggle state. From "Stored &amp;Image", the stored or current
    ''' image is cropped and shown, and the caption becomes "Camera &amp;Image". From any other
    ''' caption, live camera view returns. The caption changes before an image is looked up, so the
    ''' next click goes back to live view even when nothing was found.
    ''' </summary>
    Private Sub ShowStoredAlignmentImage(sender As System.Object, e As System.EventArgs) Handles btnAlignStoredImg.Click
        Try
            Dim dRow As DataRow = Nothing
            Dim bImage As Byte() = Nothing
            ' Cleared first so that it ends True only if an image actually reaches picAlign.
            m_StoredImageMode = False
            LblStored.Text = "Stored"
            ' The & marks the access key, so the comparison must include it exactly.
            If (Me.btnAlignStoredImg.Text = "Stored &Image") Then
                ' With no current sequence row, the method returns before the caption or cursor
                ' change. Finally still resets Me.Cursor.
                g_Sequence.GetCurrentDataRow(dRow)
                If dRow Is Nothing Then Return
                g_Dorrovel.Cursor = Cursors.WaitCursor
                Me.btnAlignStoredImg.Text = "Camera &Image"
                Dim Top As Boolean
                If ConvertToString(dRow("Side")) = "Top" Then Top = True Else Top = False
                ' "Z1 Camera" shows the current Z2 image if there is one and otherwise the stored
                ' Z1 image. "Z2 Camera" mirrors this. LblStored names which source was used.
                Select Case cboAlign.Text

                    Case "Z1 Camera"
                        If m_AlignHeadsXY.Align2Img IsNot Nothing Then
                            bImage = m_AlignHeadsXY.Align2Img
                            LblStored.Text = "Current Z2"
                        ElseIf m_AlignStoredZ.Align1Img IsNot Nothing Then
                            bImage = ConvertToByteArray(m_AlignStoredZ.Align1Img)
                            LblStored.Text = "Stored Z1"
                        End If
                    Case "Z2 Camera"
                        If m_AlignHeadsXY.Align1Img IsNot Nothing Then
                            bImage = m_AlignHeadsXY.Align1Img
                            LblStored.Text = "Current Z1"
                        ElseIf m_AlignStoredZ.Align2Img IsNot Nothing Then
                            bImage = ConvertToByteArray(m_AlignStoredZ.Align2Img)
                            LblStored.Text = "Stored Z2"
                        End If
                    ' The alignment entries use only the stored XY images, and the label stays
                    ' "Stored".
                    Case "Alignment 1"
                        If m_AlignStoredXY.Align1Img IsNot Nothing Then
                            bImage = ConvertToByteArray(m_AlignStoredXY.Align1Img)
                        End If
                    Case "Alignment 2"
                        If m_AlignStoredXY.Align2Img IsNot Nothing Then
                            bImage = ConvertToByteArray(m_AlignStoredXY.Align2Img)
                        End If
                End Select

                ' If no source had an image, picAlign and the label are left as they were.
                If bImage IsNot Nothing Then
                    Dim ms As New System.IO.MemoryStream(bImage)

                    ' The image is detached from the PictureBox before disposal, so the control
                    ' never paints a disposed image.
                    If picAlign.Image IsNot Nothing Then
                        Dim img As Image
                        img = picAlign.Image
                        picAlign.Image = Nothing
                        img.Dispose()
                    End If
                    If m_bmpAlign IsNot Nothing Then m_bmpAlign.Dispose()
                    Dim bmpSource As New Bitmap(ms)
                    ' / yields Double, and the values are converted to Integer for the Rectangle.
                    ' Example: a 640x480 frame at zoom 2 gives X = 320 - 160 = 160, Y = 240 - 120
                    ' = 120, and a 320x240 crop. A zoom of 0 makes the sizes infinite, the
                    ' conversion throws, and the Catch block reports it.
                    Dim rectSource As New Rectangle(m_ImageSizeX / 2 - (m_ImageSizeX / m_CameraZoom) / 2, m_ImageSizeY / 2 - (m_ImageSizeY / m_CameraZoom) / 2, m_ImageSizeX / m_CameraZoom, m_ImageSizeY / m_CameraZoom)
                    ' If the crop runs past the decoded image, the whole source is used instead.
                    ' Example: a 640x480 crop at zoom 1 on a 320x240 source becomes (0,0,320,240).
                    ' The message reports the adjusted rectangle and the source height and width.
                    If ((rectSource.Height + rectSource.Y > bmpSource.Height) Or (rectSource.Width + rectSource.X > bmpSource.Width)) Then
                        rectSource.Height = bmpSource.Height
                        rectSource.Width = bmpSource.Width
                        rectSource.X = 0
                        rectSource.Y = 0
                        DisplayMessage("Image size adjusted (" + rectSource.X.ToString + "|" + rectSource.Y.ToString + "|" + rectSource.Height.ToString + "|" + rectSource.Width.ToString + "), Source image too small(" + bmpSource.Height.ToString + "|" + bmpSource.Width.ToString + ")", MsgBoxStyle.OkOnly, Nothing, True)
                    End If
                    ' Copies the region into a new 24bpp bitmap. bmpSource is disposed right
                    ' after, so m_bmpAlign is the only bitmap this method keeps.
                    m_bmpAlign = bmpSource.Clone(rectSource, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                    rectSource = Nothing

                    bmpSource.Dispose()

                    ' The label is brought to the front so that it overlays the picture.
                    picAlign.Image = m_bmpAlign
                    LblStored.Visible = True
                    LblStored.BringToFront()
                    m_StoredImageMode = True
                End If
                dRow = Nothing
            Else
                ' Live view uses camera 1 for "Z2 Camera" and camera 0 for every other entry. The
                ' returned status is shown in hex; for example, 255 shows as "FF".
                Dim iStatus As Integer
                Me.btnAlignStoredImg.Text = "Stored &Image"
                Select Case cboAlign.Text
                    Case "Z2 Camera"
                        Call DisplayCameraImage(Tabs.Align, iStatus, 1)
                    Case Else
                        Call DisplayCameraImage(Tabs.Align, iStatus, 0)
                End Select
                txtCameraStatus.Text = Hex(iStatus)
                LblStored.Visible = False
            End If
        Catch ex As Exception
            DisplayException(ex)
        Finally
            ' Also runs on the early Return above, so the form cursor is always restored.
            Me.Cursor = Cursors.Default
            g_Dorrovel.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Works like ShowStoredAlignmentImage but for the realign tab, with a different fallback
    ''' order. Here the caption switches to "Camera &amp;Image" only after an image is actually
    ''' shown, so a click that finds nothing leaves the button on "Stored &amp;Image".
    ''' </summary>
    Private Sub ShowStoredREalignmentImage(sender As System.Object, e As System.EventArgs) Handles btnRealignStoredImg.Click
        Try
            Dim dRow As DataRow = Nothing
            Dim bImage As Byte() = Nothing
            m_StoredImageMode = False
            lblRealignStored.Text = "Stored"
            If (Me.btnRealignStoredImg.Text = "Stored &Image") Then
                g_Sequence.GetCurrentDataRow(dRow)
                If dRow Is Nothing Then Return
                g_Dorrovel.Cursor = Cursors.WaitCursor
                Dim Top As Boolean
                If ConvertToString(dRow("Side")) = "Top" Then Top = True Else Top = False

                Select Case cboRealign.Text

                    ' Tries the current Z1 image, then the current Z2 image, then the stored Z1
                    ' image. The first one found wins.
                    Case "Z1 Camera"
                        If m_AlignHeadsXY.Align1Img IsNot Nothing Then
                            bImage = m_AlignHeadsXY.Align1Img
                            lblRealignStored.Text = "Current Z1"
                        ElseIf m_AlignHeadsXY.Align2Img IsNot Nothing Then
                            bImage = m_AlignHeadsXY.Align2Img
                            lblRealignStored.Text = "Current Z2"
                        ElseIf m_AlignStoredZ.Align1Img IsNot Nothing Then
                            bImage = ConvertToByteArray(m_AlignStoredZ.Align1Img)
                            lblRealignStored.Text = "Stored Z1"
                        End If
                    ' Tries the stored Z2 image first, then the current Z1 image. The label text
                    ' is set by each branch as written.
                    Case "Z2 Camera"
                        If m_AlignStoredZ.Align2Img IsNot Nothing Then
                            bImage = ConvertToByteArray(m_AlignStoredZ.Align2Img)
                            lblRealignStored.Text = "Stored Z2"
                        ElseIf m_AlignHeadsXY.Align1Img IsNot Nothing Then
                            bImage = m_AlignHeadsXY.Align1Img
                            lblRealignStored.Text = "Current Z1"
                        ElseIf m_AlignStoredZ.Align2Img IsNot Nothing Then
                            bImage = ConvertToByteArray(m_AlignStoredZ.Align2Img)
                            lblRealignStored.Text = "Stored Z2"
                        End If
                    Case "Alignment 1"
                        If m_AlignStoredXY.Align1Img IsNot Nothing Then
                            bImage = ConvertToByteArray(m_AlignStoredXY.Align1Img)
                        End If
                    Case "Alignment 2"
                        If m_AlignStoredXY.Align2Img IsNot Nothing Then
                            bImage = ConvertToByteArray(m_AlignStoredXY.Align2Img)
                        End If
                End Select

                If bImage IsNot Nothing Then
                    Dim ms As New System.IO.MemoryStream(bImage)

                    If picRealign.Image IsNot Nothing Then
                        Dim img As Image
                        img = picRealign.Image
                        picRealign.Image = Nothing
                        img.Dispose()
                    End If

                    If m_bmpRealign IsNot Nothing Then m_bmpRealign.Dispose()
                    Dim bmpSource As New Bitmap(ms)

                    ' Uses the same centred crop as the alignment tab. Example: 1280x960 at zoom 4
                    ' gives (480,360,320,240).
                    Dim rectSource As New Rectangle(m_ImageSizeX / 2 - (m_ImageSizeX / m_CameraZoom) / 2, m_ImageSizeY / 2 - (m_ImageSizeY / m_CameraZoom) / 2, m_ImageSizeX / m_CameraZoom, m_ImageSizeY / m_CameraZoom)
                    ' An oversized crop falls back to the full source image, as on the alignment
                    ' tab.
                    If ((rectSource.Height + rectSource.Y > bmpSource.Height) Or (rectSource.Width + rectSource.X > bmpSource.Width)) Then
                        rectSource.Height = bmpSource.Height
                        rectSource.Width = bmpSource.Width
                        rectSource.X = 0
                        rectSource.Y = 0
                        DisplayMessage("Image size adjusted (" + rectSource.X.ToString + "|" + rectSource.Y.ToString + "|" + rectSource.Height.ToString + "|" + rectSource.Width.ToString + "), Source image too small(" + bmpSource.Height.ToString + "|" + bmpSource.Width.ToString + ")", MsgBoxStyle.OkOnly, Nothing, True)
                    End If
                    m_bmpRealign = bmpSource.Clone(rectSource, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                    rectSource = Nothing

                    bmpSource.Dispose()

                    picRealign.Image = m_bmpRealign
                    ' The caption is flipped only here, after a successful display.
                    Me.btnRealignStoredImg.Text = "Camera &Image"
                    lblRealignStored.Visible = True
                    lblRealignStored.BringToFront()
                    m_StoredImageMode = True
                End If
                dRow = Nothing
            Else
                ' A Z2 camera selection goes live on camera 1. The status is shown in hex, as on
                ' the alignment tab.
                Dim iStatus As Integer
                Me.btnRealignStoredImg.Text = "Stored &Image"
                Select Case cboRealign.Text
                    Case "Z2 Camera"
                        Call DisplayCameraImage(Tabs.Realign, iStatus, 1)
                    Case Else
                        Call DisplayCameraImage(Tabs.Realign, iStatus, 0)
                End Select
                txtCameraStatus.Text = Hex(iStatus)
                lblRealignStored.Visible = False
            End If
        Catch ex As Exception
            DisplayException(ex)
        Finally
            Me.Cursor = Cursors.Default
            g_Dorrovel.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "Alignment"
    ''' <summary>
    ''' Returns m_HaveOffset unchanged.
    ''' </summary>
    Private Function HaveOffset() As Boolean
        Return m_HaveOffset
    End Function


    ''' <summary>
    ''' Switching between camera and probe mode moves the head so that the same board point sits
    ''' under the camera or the probe. Going to Camera mode saves the touch-down Z, raises Z to 0,
    ''' shows live video and moves to the recorded camera point or applies the offset. Going to
    ''' probe mode homes Z, moves to the recorded probe point or applies the inverse offset, then
    ''' lowers Z to the saved touch-down height.
    ''' </summary>
    Private Sub cboMode_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        ' The previous mode is captured before the combo text rewrites g_bCameraMode. It lets a
        ' reselection that keeps the same mode return early below.
        Dim OldMode As Boolean = g_bCameraMode
        Try
            Dim CurrPosXOffset As Double
            Dim CurrPosYOffset As Double
            Dim CurrPosXOffset2 As Double
            Dim CurrPosYOffset2 As Double
            Dim proberErr As ProberError
            Dim bmpPosition As Image
            Dim ProberSlot As ProberSlot
            Dim ZAtStart As Double
            Dim ZAtStart2 As Double

            ProberSlot = GetProberSlot(True)

            If g_Prober Is Nothing Then Return

            Dim MaxZ As Double = g_Prober.GetMaximumZTravelMicrons(ProberSlot)
            ' The Z1 image is disabled on every change. It is re-enabled only on the left-probe
            ' Camera path, after its moves succeed.
            Z1ImageEnable(False)
            m_StoredImageMode = False

            Select Case cboMode.Text
                Case "Camera"
                    g_bCameraMode = 1
                    chkOffsetLiveCamera.Enabled = True
                Case Else
                    g_bCameraMode = 0
                    chkOffsetLiveCamera.Enabled = False
            End Select

            ' For example, going from a probe entry to "<Select>" keeps mode 0, and nothing moves.
            If OldMode = g_bCameraMode Then
                Return
            End If

            ' In probe mode, the camera offset picture is cleared and the Z jog controls are
            ' enabled again.
            If g_bCameraMode = 0 Then
                If Not (picOffset.Image Is Nothing) Then
                    bmpPosition = picOffset.Image
                    picOffset.Image = Nothing
                    bmpPosition.Dispose()
                End If
                If Not (m_bmpOffset Is Nothing) Then m_bmpOffset.Dispose()
                picOffset.Refresh()
                cboZTravelOffset.Enabled = True 'enable this option back on the Probe tab for the offset
                btnZUpOffset.Enabled = True
                btnZDownOffset.Enabled = True
                btnZHomeOffset.Enabled = True
            Else
                cboZTravelOffset.Enabled = False 'disable this option back on the Probe tab for the offset
                btnZUpOffset.Enabled = False
                btnZDownOffset.Enabled = False
                btnZHomeOffset.Enabled = False

                ' The first argument receives the Z height, as in btnSetOffset_Click, so
                ' CurrPosYOffset holds Z here. That value becomes the touch-down height for the
                ' camera reported by GetCamera.
                GetZPosition(CurrPosYOffset, CurrPosXOffset, 0)
                If cboMode.Text <> "<Select>" Then 'do not go if just left selected
                    If GetCamera() = 0 Then
                        m_ZOffsetDown = StringToDouble(g_Dorrovel.ConvertUOM(CurrPosYOffset, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    Else
                        m_ZOffsetDown2 = StringToDouble(g_Dorrovel.ConvertUOM(CurrPosYOffset, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    End If
                End If

                ' Z is raised to 0 before the camera view appears. If the move fails, the method
                ' returns with g_bCameraMode already switched.
                If MoveZ(0, True, True) = False Then Return
                DisplayCameraImage(True)
            End If

            Dim x1 As Double
            Dim x2 As Double

            Dim y1 As Double

            'If the camera switched we need to convert the coordinates
            Dim y2 As Double

            ' Reads the XY of both heads. Any nonzero ProberError stops the move.
            proberErr = g_Prober.QueryXYXY(x1, y1, x2, y2, False, -1, False)
            If proberErr <> 0 Then Return

            Select Case cboMode.Text
                Case "Camera"
                    'Convert the offset coordinates
                    If rbOffsetProbeLeft.Checked = False Then
                        ' If either camera coordinate of the right probe is missing, the offset is
                        ' added to the head-1 position. Example: x1 = 10000 with XOffset 500 moves
                        ' to 10500.
                        CurrPosXOffset = x1
                        CurrPosYOffset = y1
                        If m_XYPosition.CameraX = 0 Or m_XYPosition.CameraY = 0 Then
                            If m_XYZOffset.XOffset <> 0 And m_XYZOffset.YOffset <> 0 Then
                                If MoveXY(CurrPosXOffset + m_XYZOffset.XOffset, CurrPosYOffset + m_XYZOffset.YOffset, True, True, False, True, False, False) = False Then Return
                            End If
                        Else
                            If MoveXY(m_XYPosition.CameraX, m_XYPosition.CameraY, True, True, False, True, False, False) = False Then Return
                        End If
                    Else
                        ' A recorded left-probe camera point is converted from head-2 to head-1
                        ' coordinates before the move. Without one, x2/y2 can be shifted by
                        ' m_XYZOffset2, with X subtracted and Y added.
                        If m_XYPosition2.CameraX = 0 Or m_XYPosition2.CameraY = 0 Then
                            If m_XYPosition.CameraX <> 0 And m_XYPosition.CameraY <> 0 Then
                                CurrPosXOffset = m_XYPosition.CameraX
                                CurrPosYOffset = m_XYPosition.CameraY
                                g_Prober.ConvertXY2ToXY1(CurrPosXOffset, CurrPosYOffset, False)
                                If MoveXY(CurrPosXOffset, CurrPosYOffset, True, True, False, True, False, False) = False Then Return
                            Else
                                If m_XYZOffset2.XOffset <> 0 And m_XYZOffset2.YOffset <> 0 Then
                                    CurrPosXOffset = x2
                                    CurrPosYOffset = y2
                                    If MoveXY(CurrPosXOffset - m_XYZOffset2.XOffset, CurrPosYOffset + m_XYZOffset2.YOffset, True, True, False, True, False, False) = False Then Return
                                End If
                            End If
                        Else
                            CurrPosXOffset = m_XYPosition2.CameraX
                            CurrPosYOffset = m_XYPosition2.CameraY
                            g_Prober.ConvertXY2ToXY1(CurrPosXOffset, CurrPosYOffset, False)
                            If MoveXY(CurrPosXOffset, CurrPosYOffset, True, True, False, True, False, False) = False Then Return
                        End If
                        Z1ImageEnable(True)
                    End If
                Case Else
                    ' Z is homed before the XY move. A failure is reported, but the switch
                    ' continues.
                    proberErr = g_Prober.InitZHome()
                    If proberErr <> 0 Then DisplayMessage(g_Prober.ErrorMessage(proberErr), MsgBoxStyle.OkOnly, "Change Mode Init Z Home", True)
                    ' This is the inverse of the camera path: the offset is subtracted. Example:
                    ' the camera at 10500 with XOffset 500 brings the probe back to 10000.
                    If rbOffsetProbeLeft.Checked = False Then
                        CurrPosXOffset = x1
                        CurrPosYOffset = y1
                        If m_XYPosition.ProberX <= 0 Or m_XYPosition.ProberY <= 0 Then
                            If m_XYZOffset.XOffset <> 0 And m_XYZOffset.YOffset <> 0 Then
                                MoveXY(CurrPosXOffset - m_XYZOffset.XOffset, CurrPosYOffset - m_XYZOffset.YOffset, True, True, False, True, False, False)
                            End If
                        Else
                            MoveXY(m_XYPosition.ProberX, m_XYPosition.ProberY, True, True, False, True, False, False)
                        End If
                    Else
                        ' A two-head prober starts from the head-2 position for the left probe.
                        ' Other probers start from head 1.
                        If IsTwoHeadProber() Then
                            CurrPosXOffset = x2
                            CurrPosYOffset = y2
                        Else
                            CurrPosXOffset = x1
                            CurrPosYOffset = y1
                        End If

                        ' Without a recorded left-probe point, X is offset by adding and Y by
                        ' subtracting, the reverse of the camera path's signs.
                        If m_XYPosition2.ProberX <= 0 Or m_XYPosition2.ProberY <= 0 Then
                            If m_XYZOffset2.XOffset <> 0 And m_XYZOffset2.YOffset <> 0 Then
                                If MoveXY(CurrPosXOffset + m_XYZOffset2.XOffset, CurrPosYOffset - m_XYZOffset2.YOffset, True, True, False, True, False, False) = False Then Return
                            End If
                        Else
                            CurrPosXOffset = m_XYPosition2.ProberX
                            CurrPosYOffset = m_XYPosition2.ProberY
                            ' A recorded left-probe point is converted to head-1 coordinates
                            ' before the move, as in Camera mode.
                            g_Prober.ConvertXY2ToXY1(CurrPosXOffset, CurrPosYOffset, False)
                            If MoveXY(CurrPosXOffset, CurrPosYOffset, True, True, False, True, False, False) = False Then Return
                        End If
                    End If
            End Select
            ' Only in probe mode, the saved touch-down height for the selected side is replayed. A
            ' stored zero skips the Z move.
            If g_bCameraMode = 0 Then
                If rbOffsetProbeLeft.Checked = False Then
                    If m_ZOffsetDown <> 0 Then If MoveZ(m_ZOffsetDown, True, False) = False Then Return
                Else
                    If m_ZOffsetDown2 <> 0 Then If MoveZ(m_ZOffsetDown2, True, False) = False Then Return
                End If
            End If
            ' On a two-pin prober, the offset-probe group is shown only for SelectedIndex 1.
            ' Otherwise the group is hidden and rbCameraProbeRight is checked. Single-pin probers
            ' hide the R radio buttons.
            If IsTwoPin() Then
                If cboMode.SelectedIndex <> 1 Then
                    gbOffsetProbe.Visible = False
                    Me.rbCameraProbeRight.Checked = True
                Else
                    gbOffsetProbe.Visible = True
                    Me.rbOffsetProbeLeftR.Visible = True
                    Me.rbOffsetProbeRightR.Visible = True
                End If
            Else
                rbOffsetProbeLeftR.Visible = False
                rbOffsetProbeRightR.Visible = False
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Records the current XY for the selected probe into the position fields used by
    ''' cboMode_SelectedIndexChanged. In probe mode it also records the touch-down Z. It enables
    ''' btnSaveOffset once enough positions exist.
    ''' </summary>
    Private Sub btnSetOffset_Click(sender As System.Object, e As System.EventArgs) Handles btnSetOffset.Click
        Dim iCam As Integer
        Dim CurrPosX1 As Double
        Dim CurrPosY1 As Double
        Dim CurrPosX2 As Double
        Dim CurrPosY2 As Double
        Dim CurrPosXOffset As Double
        Dim CurrPosYOffset As Double
        Dim CurrPosZOffset As Double


        Try
            If g_Prober Is Nothing Then Return
            g_Dorrovel.Cursor = Cursors.WaitCursor

            ' CurrPosZOffset receives the current Z. A value of 0 is taken to mean the probe has
            ' not been lowered.
            GetZPosition(CurrPosZOffset, CurrPosYOffset, 0)

            If Not g_Prober Is Nothing Then
                ' On a two-head prober, the left probe is recorded from the head-2 position and
                ' the right probe from head 1.
                If IsTwoHeadProber() Then
                    Dim x1 As Double
                    Dim y1 As Double
                    Dim x2 As Double
                    Dim y2 As Double
                    Dim proberErr As ProberError
                    proberErr = g_Prober.QueryXYXY(x1, y1, x2, y2, True, -1, False)
                    If proberErr <> 0 Then Return
                    If rbOffsetProbeLeft.Checked = False Then
                        CurrPosX1 = x1
                        CurrPosY1 = y1
                    Else
                        CurrPosX1 = x2
                        CurrPosY1 = y2
                    End If
                ElseIf IsTwoPin() Then
                    Dim x1 As Double
                    Dim y1 As Double
                    Dim x2 As Double
                    Dim y2 As Double
                    Dim proberErr As ProberError
                    proberErr = g_Prober.QueryXYXY(x1, y1, x2, y2, False, -1, False)
                    If proberErr <> 0 Then Return
                    CurrPosX1 = x1
                    CurrPosY1 = y1
                Else
                    ' A single-head prober reads XY directly and converts it from microns to the
                    ' current unit of measure.
                    GetXYPosition(CurrPosX1, CurrPosY1, CurrPosYOffset, True)
                    If Double.IsNaN(CurrPosX1) Then Return
                    CurrPosX1 = StringToDouble(g_Dorrovel.ConvertUOM(CurrPosX1, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    CurrPosY1 = StringToDouble(g_Dorrovel.ConvertUOM(CurrPosY1, "Microns", g_Dorrovel.m_UnitOfMeasure))
                End If
            Else
                CurrPosX1 = 0
                CurrPosY1 = 0
            End If

            Select Case cboMode.Text
                ' The right-probe camera point also captures the live camera bytes. The left-probe
                ' point goes to m_XYPosition2, except on two-pin probers, where it overwrites
                ' m_XYPosition.
                Case "Camera"
                    If rbOffsetProbeLeft.Checked = False Then
                        m_XYPosition.CameraX = CurrPosX1
                        m_XYPosition.CameraY = CurrPosY1
                        GetCameraImageBytes(iCam, m_OffsetZ1Image, -1)
                    Else
                        If IsTwoPin() Then
                            m_XYPosition.CameraX = CurrPosX1
                            m_XYPosition.CameraY = CurrPosY1
                        Else
                            m_XYPosition2.CameraX = CurrPosX1
                            m_XYPosition2.CameraY = CurrPosY1
                        End If
                    End If
                Case Else
                    ' Probe positions require a lowered probe. The early Return still runs the
                    ' Finally block.
                    If CurrPosZOffset = 0 Then
                        DisplayMessage("Move the Probe down until it just touches the board.", MsgBoxStyle.Information, "Set Offset", False)
                        g_Dorrovel.Cursor = Cursors.Default
                        Return
                    End If
                    ' The first checked radio button in this order decides which field receives
                    ' the position.
                    If rbOffsetProbeRight.Checked = True Then
                        m_XYPosition.ProberX = CurrPosX1
                        m_XYPosition.ProberY = CurrPosY1
                    ElseIf rbOffsetProbeLeft.Checked = True Then
                        m_XYPosition2.ProberX = CurrPosX1
                        m_XYPosition2.ProberY = CurrPosY1
                    ElseIf rbOffsetProbeRightR.Checked = True Then
                        m_XYPosition3.CameraX = CurrPosX1
                        m_XYPosition3.CameraY = CurrPosY1
                    ElseIf rbOffsetProbeLeftR.Checked = True Then
                        m_XYPosition3.ProberX = CurrPosX1
                        m_XYPosition3.ProberY = CurrPosY1
                    End If
            End Select

            If cboMode.Text <> "Camera" Then
                ' On two-head probers, the converted Z is stored for the camera reported by
                ' GetCamera. Other probers always use m_ZOffsetDown.
                CurrPosZOffset = StringToDouble(g_Dorrovel.ConvertUOM(CurrPosZOffset, "Microns", g_Dorrovel.m_UnitOfMeasure))
                If IsTwoHeadProber() Then
                    If GetCamera() = 0 Then
                        m_ZOffsetDown = CurrPosZOffset
                    Else
                        m_ZOffsetDown2 = CurrPosZOffset
                    End If
                Else
                    m_ZOffsetDown = CurrPosZOffset
                End If
            End If

            ' Two-head probers enable saving only once all eight camera and probe coordinates are
            ' nonzero. Other probers enable it after any completed set. Nothing here disables it
            ' again.
            If IsTwoHeadProber() Then 'If the Camera switched do not display X2,Y2 
                If m_XYPosition.CameraX <> 0 And m_XYPosition.CameraY <> 0 And m_XYPosition2.CameraX <> 0 And m_XYPosition2.CameraY <> 0 And m_XYPosition.ProberX <> 0 And m_XYPosition.ProberY <> 0 And m_XYPosition2.ProberX <> 0 And m_XYPosition2.ProberY <> 0 Then btnSaveOffset.Enabled = True
            Else
                btnSaveOffset.Enabled = True
            End If
        Catch ex As Exception
            DisplayException(ex)
        Finally
            g_Dorrovel.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Passes m_UnitOfMeasure and "Microns" in the reverse order from the calls that store
    ''' positions. When dx2 and dy2 are omitted, the second pair of boxes shows a converted 0.
    ''' </summary>
    Private Sub DisplayXYOffsets(dx As Double, dy As Double, Optional dx2 As Double = 0, Optional dy2 As Double = 0)
        Try
            txtXOffset.Text = g_Dorrovel.ConvertUOM(dx, g_Dorrovel.m_UnitOfMeasure, "Microns")
            txtYOffset.Text = g_Dorrovel.ConvertUOM(dy, g_Dorrovel.m_UnitOfMeasure, "Microns")
            txtXOffset2.Text = g_Dorrovel.ConvertUOM(dx2, g_Dorrovel.m_UnitOfMeasure, "Microns")
            txtYOffset2.Text = g_Dorrovel.ConvertUOM(dy2, g_Dorrovel.m_UnitOfMeasure, "Microns")
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The same Z value fills both Z offset boxes.
    ''' </summary>
    Private Sub DisplayZOffset(dz As Double)
        Try
            txtZOffset.Text = g_Dorrovel.ConvertUOM(dz, g_Dorrovel.m_UnitOfMeasure, "Microns")
            txtZOffset2.Text = g_Dorrovel.ConvertUOM(dz, g_Dorrovel.m_UnitOfMeasure, "Microns")
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the head-to-head offset boxes, using the same conversion argument order as
    ''' DisplayXYOffsets.
    ''' </summary>
    Private Sub DisplayDeltaOffsets(dx As Double, dy As Double, dz As Double)
        Try
            txtXHeadOffset.Text = g_Dorrovel.ConvertUOM(dx, g_Dorrovel.m_UnitOfMeasure, "Microns")
            txtYHeadOffset.Text = g_Dorrovel.ConvertUOM(dy, g_Dorrovel.m_UnitOfMeasure, "Microns")
            txtZHeadOffset.Text = g_Dorrovel.ConvertUOM(dz, g_Dorrovel.m_UnitOfMeasure, "Microns")
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region


End Class
