Imports DorrovelCamera.Camera
Imports VideoGrabberNET2J1
Imports DorrovelAlign.Align
Imports TaltaRio.Prober
Imports HWVDBConvert
Imports DorrovelAppDLL.CtrlAppM
Imports DorrovelAppRTCASS.CtrlAppM
Imports DevExpress.Utils
Imports DevExpress.XtraReports.UI
Imports DevExpress.Utils.Menu
Imports System.Drawing.Drawing2D
Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

#Region " Public Variables "
#End Region

#Region " Private Variables "
#End Region

#Region " Windows Form Designer generated code "

#End Region

#Region " Acquire Probe Page "

    ''' <summary>
    ''' Draws three things on the camera image: a cross showing where the current stage position
    ''' falls relative to the other probe's acquired point, a translucent red ellipse sized to twice
    ''' the minimum probe spacing at the image centre, and the zoom label. Every microns-to-pixels
    ''' conversion uses the pixel size of the slot selected in cboAcquireSlot.
    ''' </summary>
    Private Sub picAcquire_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picAcquire.Paint

        Dim blAcquirePosition As Boolean
        Dim colorBlendAcquire As Color
        Dim dCameraMicronXPP As Double
        Dim dCameraMicronYPP As Double
        Dim dMinimumSize As Double
        Dim imageScale As Double
        Dim dProbeX As Double
        Dim dProbeY As Double
        Dim eError As ProberError
        ' Alpha 70 out of 255, so the spacing ellipse covers the image at roughly a quarter
        ' opacity.
        Dim intAlphaBlend As Integer = 70
        Dim intBoxSize As Integer
        Dim ProbePixelY As Integer
        Dim ProbePixelX As Integer
        Dim intCircleX As Integer
        Dim intCircleY As Integer
        Dim pic As PictureBox
        Dim penCursor As Pen
        Dim prb As ProberType
        Dim strMeasurement() As String
        Dim rectAcquireCircle As Rectangle
        Dim strX As String
        Dim strY As String

        Try

            pic = sender

            ' With no sender or no image, nothing is drawn at all, including the zoom label.
            If pic Is Nothing Then Exit Sub
            If pic.Image Is Nothing Then Exit Sub

            intBoxSize = 15
            strX = ""
            strY = ""

            ' A failure here only shows a message. Painting still goes on with the measurement
            ' strings read below.
            blAcquirePosition = g_Prober.GetImagePixelSizes(prb, CBool(g_OptHardware(29)), (ModGlobal.ConvertToInteger(g_OptHardware(opt.camera)) > 1), strX, strY, g_OptHardware(34))
            If blAcquirePosition = False Then
                ModGlobal.DisplayMessage(g_Prober.ErrorMessage(eError), MsgBoxStyle.Critical, "Get Pixel Size", True)
            End If

            ' Camera 0 reads g_Measurement, and any other camera reads g_Measurement2. Both are
            ' tab-separated lists with an X and a Y micron-per-pixel value for each slot, in slot
            ' order.
            If GetCamera() = 0 Then
                strMeasurement = g_Measurement.Split(vbTab(0))
            Else
                strMeasurement = g_Measurement2.Split(vbTab(0))
            End If

            ' Slot(0) takes fields 0 and 1, and Slot(3) takes fields 6 and 7. Any other text gives
            ' 0, so the divisions below produce infinity, the CInt conversions throw, and the
            ' handler ends in the Catch. A measurement string with too few fields also throws on
            ' indexing.
            Select Case cboAcquireSlot.Text

                Case ModGlobal.Slot(0)
                    dCameraMicronXPP = Val(strMeasurement(0))
                    dCameraMicronYPP = Val(strMeasurement(1))

                Case ModGlobal.Slot(1)
                    dCameraMicronXPP = Val(strMeasurement(2))
                    dCameraMicronYPP = Val(strMeasurement(3))

                Case ModGlobal.Slot(2)
                    dCameraMicronXPP = Val(strMeasurement(4))
                    dCameraMicronYPP = Val(strMeasurement(5))

                Case ModGlobal.Slot(3)
                    dCameraMicronXPP = Val(strMeasurement(6))
                    dCameraMicronYPP = Val(strMeasurement(7))

                Case Else
                    dCameraMicronXPP = 0.0#
                    dCameraMicronYPP = 0.0#

            End Select

            ' Display scale taken from width alone and applied to both axes. For example, a
            ' 640-pixel-wide control showing a 1280-pixel image gives 0.5.
            imageScale = CType(pic.ClientSize.Width, Double) / CType(pic.Image.Width, Double)

            ' With probe 1 selected, an orange cross shows the live stage position relative to
            ' probe 2's acquired point. Otherwise a blue cross shows it relative to probe 1's
            ' point. Each arm extends intBoxSize (15) pixels from the centre.
            If rbAcquireZ1.Checked = True Then
                If m_dAcquireZ2X > 0 And m_dAcquireZ2Y > 0 Then

                    'gets current stage position
                    eError = g_Prober.QueryXY(dProbeX, dProbeY, False)
                    ' A query error shows a message, but the cross is still drawn from whatever
                    ' values QueryXY left in dProbeX and dProbeY.
                    If eError Then
                        ModGlobal.DisplayMessage(g_Prober.ErrorMessage(eError), MsgBoxStyle.Critical, "Draw Picture XY", True)
                    End If

                    penCursor = Pens.Orange
                    ' Image centre plus the stage offset converted to image pixels, then scaled to
                    ' the control and shifted by one. Y uses acquired minus current because image
                    ' Y grows downward. Example: width 1280, stage X 1050, acquired X 1000, 2
                    ' µm/px, scale 0.5 gives (640 + 25) × 0.5 − 1 = 331.5, drawn at 332.
                    dProbeX = (pic.Image.Width / 2 + (dProbeX - m_dAcquireZ2X) / dCameraMicronXPP) * imageScale - 1
                    dProbeY = (pic.Image.Height / 2 + (m_dAcquireZ2Y - dProbeY) / dCameraMicronYPP) * imageScale - 1
                    e.Graphics.DrawLine(penCursor, CInt(dProbeX), CInt(dProbeY) - intBoxSize, CInt(dProbeX), CInt(dProbeY) + intBoxSize)
                    e.Graphics.DrawLine(penCursor, CInt(dProbeX) - intBoxSize, CInt(dProbeY), CInt(dProbeX) + intBoxSize, CInt(dProbeY))

                    ' The status bar shows the cross position in control pixels next to the
                    ' acquired stage coordinates it is measured from.
                    g_Dorrovel.SetStatusMessage("Cursor dX:" & dProbeX.ToString & " dY:" & dProbeY.ToString & " aX:" & m_dAcquireZ2X.ToString & " aY:" & m_dAcquireZ2Y.ToString, False)
                End If
            Else
                If m_dAcquireZ1X > 0 And m_dAcquireZ1Y > 0 Then

                    'gets current stage position
                    eError = g_Prober.QueryXY(dProbeX, dProbeY, False)
                    If eError Then
                        ModGlobal.DisplayMessage(g_Prober.ErrorMessage(eError), MsgBoxStyle.Critical, "Draw Picture XY", True)
                    End If

                    penCursor = Pens.DeepSkyBlue
                    ' Same conversion as the probe 2 branch, measured from probe 1's acquired
                    ' point instead.
                    dProbeX = (pic.Image.Width / 2 + (dProbeX - m_dAcquireZ1X) / dCameraMicronXPP) * imageScale - 1
                    dProbeY = (pic.Image.Height / 2 + (m_dAcquireZ1Y - dProbeY) / dCameraMicronYPP) * imageScale - 1
                    e.Graphics.DrawLine(penCursor, CInt(dProbeX), CInt(dProbeY) - intBoxSize, CInt(dProbeX), CInt(dProbeY) + intBoxSize)
                    e.Graphics.DrawLine(penCursor, CInt(dProbeX) - intBoxSize, CInt(dProbeY), CInt(dProbeX) + intBoxSize, CInt(dProbeY))

                    g_Dorrovel.SetStatusMessage("Cursor dX:" & dProbeX.ToString & " dY:" & dProbeY.ToString & " aX:" & m_dAcquireZ1X.ToString & " aY:" & m_dAcquireZ1Y.ToString, False)
                End If
            End If


            '''''''''''''''''''''''''''''''''''''''''''' Draw shadedcircle ''''''''''''''''''''''''''''''''''''''''''''''''''''

            dMinimumSize = g_Prober.GetMinimumSpacing(CType(g_OptHardware(32), Integer))

            ' Ellipse size is twice the minimum spacing converted to image pixels, rounded, then
            ' scaled and rounded again. Example: spacing 50 µm at 2 µm/px gives 50 image pixels,
            ' and a scale of 0.5 makes that 25 control pixels.
            ProbePixelX = CInt((dMinimumSize * 2) / dCameraMicronXPP)
            ProbePixelY = CInt((dMinimumSize * 2) / dCameraMicronYPP)

            ProbePixelY = CInt(ProbePixelY * imageScale)
            ProbePixelX = CInt(ProbePixelX * imageScale)

            ' Top-left corner is the scaled image centre minus half the ellipse size, so the
            ' ellipse is centred on the image centre.
            intCircleX = CInt(pic.Image.Width / 2 * imageScale - CInt(ProbePixelX / 2))
            intCircleY = CInt(pic.Image.Height / 2 * imageScale - CInt(ProbePixelY / 2))

            rectAcquireCircle.X = intCircleX
            rectAcquireCircle.Y = intCircleY
            rectAcquireCircle.Height = ProbePixelY
            rectAcquireCircle.Width = ProbePixelX

            ' The ellipse is filled only when it lies entirely inside picAcquire's client area
            ' with a non-negative size. Otherwise its rectangle is reported in the status bar and
            ' nothing is shaded.
            If rectAcquireCircle.X >= 0 And rectAcquireCircle.X < picAcquire.ClientSize.Width And rectAcquireCircle.Y >= 0 And (rectAcquireCircle.Y < picAcquire.ClientSize.Height And rectAcquireCircle.Width >= 0 And rectAcquireCircle.Width + rectAcquireCircle.X <= picAcquire.ClientSize.Width And rectAcquireCircle.Height >= 0 And rectAcquireCircle.Height + rectAcquireCircle.Y <= picAcquire.ClientSize.Height) Then
                colorBlendAcquire = Color.Red
                colorBlendAcquire = Color.FromArgb(intAlphaBlend, colorBlendAcquire)
                Using brushAcquire As New SolidBrush(colorBlendAcquire)
                    e.Graphics.FillEllipse(brushAcquire, rectAcquireCircle)
                End Using
            Else
                g_Dorrovel.SetStatusMessage("Shading Invalid Size: " & rectAcquireCircle.X.ToString & "|" & rectAcquireCircle.Y.ToString & "|" & rectAcquireCircle.Width.ToString & "|" & rectAcquireCircle.Height.ToString, False)
            End If

            ' Light-grey box 40 pixels wide, starting 50 pixels from the right edge. The zoom text
            ' starts 10 pixels inside it.
            e.Graphics.FillRectangle(Brushes.LightGray, pic.ClientSize.Width - 50, 9, 40, SystemFonts.DefaultFont.Height + 2)
            e.Graphics.DrawString((m_CameraZoom.ToString & "X").PadRight(8), SystemFonts.DefaultFont, Brushes.Black, pic.ClientSize.Width - 40, 10)
        Catch ex As Exception
            ModGlobal.DisplayException(ex)
            ' Any drawing exception also clears g_ScanInProcess.
            g_ScanInProcess = False
        End Try

    End Sub

    ''' <summary>
    ''' Reads both probes' current Z into the Up pair that AcquireMove uses as the height for
    ''' lateral moves. On error the previous values may be left as they were.
    ''' </summary>
    Private Sub btnAcquireSetUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcquireSetUp.Click
        Try
            Dim eError As ProberError
            eError = g_Prober.QueryZZ(m_dAcquireZ1Up, m_dAcquireZ2Up, -1)
            If eError Then
                ModGlobal.DisplayMessage(g_Prober.ErrorMessage(eError), MsgBoxStyle.Critical, "Prober Get XYZ Position Z", True)
            End If
        Catch ex As Exception
            DisplayException(ex)
            g_ScanInProcess = False
        End Try
    End Sub

    ''' <summary>
    ''' Reads both probes' current Z into the Down pair that AcquireMove lowers to at the end of a
    ''' down move.
    ''' </summary>
    Private Sub btnAcquireSetDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcquireSetDown.Click
        Try
            Dim eError As ProberError
            eError = g_Prober.QueryZZ(m_dAcquireZ1Down, m_dAcquireZ2Down, -1)
            If eError Then
                ModGlobal.DisplayMessage(g_Prober.ErrorMessage(eError), MsgBoxStyle.Critical, "Prober Get XYZ Position Z", True)
            End If
        Catch ex As Exception
            DisplayException(ex)
            g_ScanInProcess = False
        End Try
    End Sub


    ''' <summary>
    ''' Zeroes both height pairs. After this, an up move in AcquireMove drives Z to 0, and a down
    ''' move lifts only when a probe sits below 0.
    ''' </summary>
    Private Sub btnAcquireResetZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcquireResetZ.Click
        Try
            m_dAcquireZ1Up = 0
            m_dAcquireZ2Up = 0
            m_dAcquireZ1Down = 0
            m_dAcquireZ2Down = 0
        Catch ex As Exception
            DisplayException(ex)
            g_ScanInProcess = False
        End Try
    End Sub

    ''' <summary>
    ''' On entering the probe tab, both Z axes go to 0 first, which the message calls Z home. Only
    ''' after that does the stage drive XY to the selected probe's acquired point, so the lateral
    ''' move happens with Z retracted.
    ''' </summary>
    Private Sub tcAcquire_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcAcquire.SelectedIndexChanged

        Dim eError As ProberError
        Dim slot As ProberSlot

        Try

            ' Tabs are matched by their Text, so two tabs with the same caption would both take
            ' the first matching branch.
            Select Case tcAcquire.SelectedTab.Text

                Case tabAcquireProbe.Text
                    slot = GetProberSlot(False)
                    eError = g_Prober.MoveZZPosition(0, 0, slot, False, False)
                    If eError Then ModGlobal.DisplayMessage(g_Prober.ErrorMessage(eError), MsgBoxStyle.OkOnly, "Acquire Position Z Home", True)

                    If rbAcquireZ2.Checked Then
                        eError = g_Prober.MoveXYPosition(m_dAcquireZ2X, m_dAcquireZ2Y)
                        If eError Then ModGlobal.DisplayMessage(g_Prober.ErrorMessage(eError), MsgBoxStyle.OkOnly, "Acquire Position XY", True)
                    Else
                        eError = g_Prober.MoveXYPosition(m_dAcquireZ1X, m_dAcquireZ1Y)
                        If eError Then ModGlobal.DisplayMessage(g_Prober.ErrorMessage(eError), MsgBoxStyle.OkOnly, "Acquire Position XY", True)
                    End If
                    panelAcquire.Visible = True
                    ChangeProbeRight(Tabs.Acquire, True, False)

                Case tabAcquireZ.Text
                    panelAcquire.Visible = False

                Case Else
                    panelAcquire.Visible = True

            End Select

        Catch ex As Exception
            DisplayException(ex)
            g_ScanInProcess = False
        End Try

    End Sub

#End Region

#Region " Offset Page "


    ''' <summary>
    ''' Resizes the prober pane through AdjustProberPane(True), and does nothing when g_Dorrovel is
    ''' Nothing.
    ''' </summary>
    Private Sub btnOffsetImage100Percent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOffsetImage100Percent.Click
        Try

            If g_Dorrovel Is Nothing Then Exit Sub

            g_Dorrovel.AdjustProberPane(True)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the probes to the acquire position calculated from both pins and the offsets.
    ''' </summary>
    ''' <param name="bUp">True to move up Z, False to move down Z.</param>
    ''' <param name="bNoZ">True to leave Z where it is.</param>
    ''' <returns>True if successful, otherwise False.</returns>
    Private Function AcquireMove(ByVal bUp As Boolean, Optional ByVal bNoZ As Boolean = False) As Boolean

        Dim dOffsetX As Double
        Dim dOffsetY As Double
        Dim eError As ProberError
        Dim slot As ProberSlot
        Dim dZZ1 As Double
        Dim dZZ2 As Double
        Dim dR As Double
        Dim dS As Double
        Dim strError As String

        Try

            ' When g_Prober is Nothing, no move is made and the function still returns True.
            If g_Prober Is Nothing = False Then

                strError = ""
                ' Combines both acquired probe points with every offset set to produce the XY
                ' target (dOffsetX, dOffsetY) and the R/S target (dR, dS). It also fills strError
                ' with diagnostic text.
                eError = g_Prober.CalculateTwoPinPosition(m_dAcquireZ1X, m_dAcquireZ1Y, m_dAcquireZ2X, m_dAcquireZ2Y, _
                                                        m_XYZOffset.XOffset, m_XYZOffset.YOffset, _
                                                        m_XYZOffset2.XOffset, m_XYZOffset2.YOffset, _
                                                        m_XYZOffsetDelta.XOffset, m_XYZOffsetDelta.YOffset, m_XYZOffsetDelta.ZOffset, _
                                                        m_P10Offset.XOffset, m_P10Offset.YOffset, m_P10Offset.ZOffset, m_P190Offset.XOffset, m_P190Offset.YOffset, m_P190Offset.ZOffset, _
                                                        m_P1180Offset.XOffset, m_P1180Offset.YOffset, m_P1180Offset.ZOffset, m_P1270Offset.XOffset, m_P1270Offset.YOffset, m_P1270Offset.ZOffset, _
                                                        m_P20Offset.XOffset, m_P20Offset.YOffset, m_P20Offset.ZOffset, m_P290Offset.XOffset, m_P290Offset.YOffset, m_P290Offset.ZOffset, _
                                                        m_P2180Offset.XOffset, m_P2180Offset.YOffset, m_P2180Offset.ZOffset, m_P2270Offset.XOffset, m_P2270Offset.YOffset, m_P2270Offset.ZOffset, _
                                                        dOffsetX, dOffsetY, dR, dS, strError)
                ' The diagnostic text is shown before the error check, so it appears even when the
                ' calculation fails.
                txtAcquireDebug.Text = strError


                If eError Then
                    DisplayMessage(g_Prober.ErrorMessage(eError), MsgBoxStyle.OkOnly, "Acquire Position", True)
                    Return False
                End If

                slot = GetProberSlot(False)

                ' Current Z is read before any move so that the down branch can tell whether
                ' either probe is below its Up height.
                eError = g_Prober.QueryZZ(dZZ1, dZZ2, -1)
                If eError Then
                    ModGlobal.DisplayMessage(g_Prober.ErrorMessage(eError), MsgBoxStyle.OkOnly, "Acquire Position", True)
                    Return False
                End If

                ' An up move always raises both probes to their Up heights, unless bNoZ is set. A
                ' down move raises them only when either probe is below its Up height. For
                ' example, with Z1 at 200 and Z1 Up at 500, both probes are raised, and probes
                ' already at or above Up stay where they are.
                If bUp Then
                    If bNoZ = False Then
                        eError = g_Prober.MoveZZPosition(m_dAcquireZ1Up, m_dAcquireZ2Up, slot, False, False)
                        If eError Then
                            ModGlobal.DisplayMessage(g_Prober.ErrorMessage(eError), MsgBoxStyle.OkOnly, "Acquire Position", True)
                            Return False
                        End If
                    End If
                Else
                    If bNoZ = False Then
                        If dZZ1 < m_dAcquireZ1Up Or dZZ2 < m_dAcquireZ2Up Then
                            eError = g_Prober.MoveZZPosition(m_dAcquireZ1Up, m_dAcquireZ2Up, slot, False, False)
                            If eError Then
                                ModGlobal.DisplayMessage(g_Prober.ErrorMessage(eError), MsgBoxStyle.OkOnly, "Acquire Position", True)
                                Return False
                            End If
                        End If
                    End If
                End If

                ' XY and then R/S are moved only after the Z step above, so lateral travel happens
                ' at the Up height. Any failure returns False without undoing the earlier moves.
                eError = g_Prober.MoveXYPosition(dOffsetX, dOffsetY)
                If eError Then
                    ModGlobal.DisplayMessage(g_Prober.ErrorMessage(eError), MsgBoxStyle.OkOnly, "Acquire Position", True)
                    Return False
                End If

                eError = g_Prober.MoveRSPosition(dR, dS)
                If eError Then
                    ModGlobal.DisplayMessage(g_Prober.ErrorMessage(eError), MsgBoxStyle.OkOnly, "Acquire Position", True)
                    Return False
                End If

                ' A down move finishes by lowering both probes to their Down heights after the
                ' lateral moves, then refreshing the displayed position with GetXYZPosition.
                If bUp = False Then
                    If bNoZ = False Then
                        eError = g_Prober.MoveZZPosition(m_dAcquireZ1Down, m_dAcquireZ2Down, slot, False, False)
                        If eError Then
                            ModGlobal.DisplayMessage(g_Prober.ErrorMessage(eError), MsgBoxStyle.OkOnly, "Acquire Position", True)
                            Return False
                        End If
                        GetXYZPosition()

                    End If
                End If

            End If

            Return True

        Catch ex As Exception
            ' After an exception the function reaches its end without a Return, so it yields the
            ' Boolean default, False.
            DisplayException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Copies the offset data box to the clipboard as text, replacing whatever the clipboard held.
    ''' </summary>
    Private Sub btnOffsetCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOffsetCopy.Click
        Try
            If Clipboard.ContainsText = True Then
            End If

            Clipboard.SetText(txtOffsetData.Text)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' save bitmap as Bitmap
    ''' </summary>
    Private Sub SaveOffsetImage(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim bmpFinal As Bitmap
        Dim g As Graphics
        Dim intTabIndex As Integer
        Dim picImage As Image
        Dim pic As PictureBox = Nothing
        Dim rectDestination As Rectangle
        Dim rectSource As Rectangle

        Try

            intTabIndex = TabControl.SelectedIndex
            If intTabIndex = 0 Then pic = picOffset
            If pic Is Nothing = False Then


                bmpFinal = New Bitmap(80, 80)
                ' The crop is drawn from a copy of the displayed image, so disposing the copy
                ' below leaves picOffset's image intact.
                picImage = New Bitmap(pic.Image)

                If bmpFinal Is Nothing Then Exit Sub

                g = Graphics.FromImage(bmpFinal)
                rectDestination = New Rectangle(0, 0, 80, 80)
                ' Source is the central 80 × 80 square. For example, a 640 × 480 image gives a
                ' source rectangle at (280, 200).
                rectSource = New Rectangle(CInt(picImage.Width / 2) - 40, CInt(picImage.Height / 2) - 40, 80, 80)
                g.DrawImage(picImage, rectDestination, rectSource, GraphicsUnit.Pixel)
                g.Dispose()

                picImage.Dispose()

                ' The dialog opens in the AutoOffset folder under the startup path and suggests
                ' OffsetPost2.bmp. DockWindows(True) is set before the dialog and
                ' DockWindows(False) is set on both exits.
                SaveFileDialog1.FileName = "CameraImage.bmp"
                SaveFileDialog1.InitialDirectory = Application.StartupPath & "\AutoOffset"
                SaveFileDialog1.FileName = "OffsetPost2.bmp"

                SaveFileDialog1.Filter = "Bitmap Files (*.bmp)|*.bmp"
                g_Dorrovel.DockWindows(True)
                If SaveFileDialog1.ShowDialog(btnAlignSave) <> Windows.Forms.DialogResult.OK Then
                    g_Dorrovel.DockWindows(False)
                    bmpFinal.Dispose()
                    Exit Sub
                Else
                    g_Dorrovel.DockWindows(False)
                End If

                ' Written in BMP format to the chosen path, whatever extension the user typed.
                bmpFinal.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Bmp)

                bmpFinal.Dispose()

            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Has an event-handler signature so it can be attached to an event, and only forwards to
    ''' OpenOffsetImage.
    ''' </summary>
    Private Sub ShowOffsetImage(ByVal sender As Object, ByVal e As System.EventArgs)
        OpenOffsetImage()
    End Sub

    ''' <summary>
    ''' display m_bmpOffsetSave
    ''' </summary>
    Private Sub DisplayOffsetImage()

        Dim rectCrop As Rectangle

        Try

            ' Centred crop of the full frame divided by the zoom. For example, 1280 × 960 at zoom
            ' 4 gives a 320 × 240 crop at (480, 360).
            rectCrop = New Rectangle(CInt((m_ImageSizeX / 2) - ((m_ImageSizeX / m_CameraZoom) / 2)), CInt((m_ImageSizeY / 2) - ((m_ImageSizeY / m_CameraZoom) / 2)), CInt((m_ImageSizeX / m_CameraZoom)), CInt((m_ImageSizeY / m_CameraZoom)))
            ' If the crop extends past m_bmpOffsetSave, the whole saved bitmap is shown instead.
            ' That happens when the picOffset-sized canvas is smaller than the zoomed frame.
            If rectCrop.Height + rectCrop.Y > m_bmpOffsetSave.Height Or _
                rectCrop.Width + rectCrop.X > m_bmpOffsetSave.Width Then
                rectCrop.Height = m_bmpOffsetSave.Height
                rectCrop.Width = m_bmpOffsetSave.Width
                rectCrop.X = 0
                rectCrop.Y = 0
            End If

            ' picOffset must already hold an image, because the old one is disposed before the new
            ' one is assigned. Clone returns a separate 24-bit bitmap, so m_bmpOffsetSave keeps
            ' its full extent for the next crop.
            picOffset.Image.Dispose()
            picOffset.Image = m_bmpOffsetSave.Clone(rectCrop, Drawing.Imaging.PixelFormat.Format24bppRgb)

            rectCrop = Nothing

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' open bitmap reference to m_bmpOffsetSave
    ''' </summary>
    Private Sub OpenOffsetImage()

        Dim bmpFinal As Bitmap
        Dim g As Graphics
        Dim intTabIndex As Integer
        Dim picImage As Image = Nothing
        Dim pic As PictureBox = Nothing
        Dim rectDestination As Rectangle

        Try

            ' pic is set only when TabControl is on index 0. On any other index, the Bitmap
            ' constructor below fails and the method ends in the Catch.
            intTabIndex = TabControl.SelectedIndex
            If intTabIndex = 0 Then pic = picOffset

            ' The dialog opens in the AutoOffset folder under the startup path and suggests
            ' OffsetPost1.bmp. DockWindows is handled as in SaveOffsetImage.
            OpenFileDialog1.FileName = "CameraImage.bmp"
            OpenFileDialog1.InitialDirectory = Application.StartupPath & "\AutoOffset"
            OpenFileDialog1.FileName = "OffsetPost1.bmp"

            OpenFileDialog1.Filter = "Bitmap Files (*.bmp)|*.bmp"
            g_Dorrovel.DockWindows(True)
            If OpenFileDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                g_Dorrovel.DockWindows(False)
                Exit Sub
            Else
                g_Dorrovel.DockWindows(False)
            End If
            picImage = Image.FromFile(OpenFileDialog1.FileName, True)

            If picImage Is Nothing = False Then

                bmpFinal = New Bitmap(pic.Width, pic.Height)

                g = Graphics.FromImage(bmpFinal)
                ' The loaded image is centred on a new canvas the size of picOffset. For example,
                ' a 320 × 240 image on a 640 × 480 canvas is drawn at (160, 120). A larger image
                ' gets negative offsets and its edges are clipped.
                rectDestination.X = CInt((bmpFinal.Width / 2) - (picImage.Width / 2))
                rectDestination.Y = (CInt((bmpFinal.Height / 2) - (picImage.Height / 2)))
                rectDestination.Width = picImage.Width
                rectDestination.Height = picImage.Height
                g.DrawImage(picImage, rectDestination)
                g.Dispose()

                ' A clone is kept so that the loaded image and the canvas can both be disposed
                ' here. Disposing the loaded image also releases the file that FromFile opened.
                If m_bmpOffsetSave Is Nothing = False Then m_bmpOffsetSave.Dispose()
                m_bmpOffsetSave = CType(bmpFinal.Clone, Bitmap)

                picImage.Dispose()
                bmpFinal.Dispose()

                ' The crop is shown before the displayed flag is set, and the flag is set only
                ' after the crop step returns.
                DisplayOffsetImage()
                m_OffsetImageDisplayed = True

            End If

        Catch ex As Exception
            If picImage Is Nothing = False Then picImage.Dispose()
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the diagnostic text that AcquireMove last wrote to txtAcquireDebug onto the
    ''' clipboard.
    ''' </summary>
    Private Sub btnAcquireCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcquireCopy.Click
        Try
            If Clipboard.ContainsText = True Then
            End If

            Clipboard.SetText(txtAcquireDebug.Text)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region

#Region " Keyboard Buttons "

    ''' <summary>
    ''' Any key release clears the shared Ctrl flag, even one that is not Ctrl.
    ''' </summary>
    Private Sub FormProber_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ModGlobal.gControlKeyDown = False
    End Sub
    ''' <summary>
    ''' The shared Ctrl flag mirrors whether Ctrl was held on each key press.
    ''' </summary>
    Private Sub FormProber_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Control Then
            ModGlobal.gControlKeyDown = True
        Else
            ModGlobal.gControlKeyDown = False
        End If

    End Sub

#Region " Paint "

    ''' <summary>
    ''' Draws the same zoom label as picAcquire_Paint. Unlike that handler, it draws even when no
    ''' image is loaded.
    ''' </summary>
    Private Sub picCamera_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picCamera.Paint

        e.Graphics.FillRectangle(Brushes.LightGray, picCamera.ClientSize.Width - 50, 9, 40, SystemFonts.DefaultFont.Height + 2)
        e.Graphics.DrawString((m_CameraZoom.ToString & "X").PadRight(8), SystemFonts.DefaultFont, Brushes.Black, picCamera.ClientSize.Width - 40, 10)

    End Sub

    Private Sub picOffset_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picOffset.Paint

        e.Graphics.FillRectangle(Brushes.LightGray, picOffset.ClientSize.Width - 50, 9, 40, SystemFonts.DefaultFont.Height + 2)
        e.Graphics.DrawString((m_CameraZoom.ToString & "X").PadRight(8), SystemFonts.DefaultFont, Brushes.Black, picOffset.ClientSize.Width - 40, 10)

    End Sub

    Private Sub picPanelize_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picPanelize.Paint

        e.Graphics.FillRectangle(Brushes.LightGray, picPanelize.ClientSize.Width - 50, 9, 40, SystemFonts.DefaultFont.Height + 2)
        e.Graphics.DrawString((m_CameraZoom.ToString & "X").PadRight(8), SystemFonts.DefaultFont, Brushes.Black, picPanelize.ClientSize.Width - 40, 10)

    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Refreshes the pin locations through GetPinLocations first, then acts only when a camera
    ''' exists. With probe 1 selected, it switches the probe view and moves XY to probe 1's acquired
    ''' point. Otherwise it just selects rbAcquireZ1 and makes no move here.
    ''' </summary>
    Private Sub btnAcquireFromPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcquireFromPin.Click
        Try

            GetPinLocations()

            m_bProbeChanging = True

            If g_Camera Is Nothing = False Then
                If rbAcquireZ1.Checked Then
                    ChangeProbeRight(Tabs.Acquire, True, False)
                    MoveXY(m_dAcquireZ1X, m_dAcquireZ1Y, True, True, False, True, False, True)
                Else
                    rbAcquireZ1.Checked = True
                End If
            End If

            m_bProbeChanging = False

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

End Class
