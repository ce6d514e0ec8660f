Imports TaltaRio.Prober
Imports Scripting

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Paints the overlays on the teach image in a fixed order. First comes the translucent
    ''' clearance rectangle, when option 11 is set. Then, for two-pin setups, the touchdown
    ''' crosshair and the minimum-spacing ellipse. The zoom label comes last. Any exception is
    ''' passed to DisplayException so that it does not escape the Paint event.
    ''' </summary>
    Private Sub picTeach_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picTeach.Paint
        ' Alpha of 70 out of 255 keeps the filled shapes translucent, so the camera image stays
        ' visible beneath them.
        Dim nOpacity As Integer = 70
        Dim eProber As ProberType
        Dim eError As ProberError
        Try
            If e Is Nothing Then Exit Sub
            If e.Graphics Is Nothing Then Exit Sub
            If picTeach.Image Is Nothing Then Exit Sub 'Need image before we can draw it
            If g_OptProber Is Nothing Then Exit Sub
            ' g_OptProber(11) is read below, so at least 12 entries are needed; a shorter array
            ' skips every overlay, the zoom label included.
            If g_OptProber.Length < 12 Then Exit Sub
            'Draw probe and clearance
            If g_Prober Is Nothing = False Then
                If g_OptHardware Is Nothing = False Then
                    ' The clearance rectangle is drawn only when option 11 converts to True; the
                    ' two-pin drawing further down does not depend on it.
                    If ConvertToBoolean(g_OptProber(11)) = True Then
                        Dim dX As Double = Nothing
                        Dim dY As Double = Nothing
                        Dim dZ As Double = Nothing
                        ' Fills dX, dY and dZ by reference. Below, dZ sets the rectangle width, dY
                        ' its height and dX an extra vertical offset.
                        g_Prober.GetProbeClearance(dX, dY, dZ)
                        'Compute pixel sizes
                        Dim nDirX, nDirY, nDirZ, nOffZ As Integer
                        ' Maps hardware option 2 to a ProberType and to sign multipliers. nDirX
                        ' places the rectangle left of centre (-1) or at it (0). nDirY gives the
                        ' sign of a fixed horizontal shift. nDirZ and nOffZ give the signs of the
                        ' vertical offsets. If nothing matches, eProber keeps its default and all
                        ' multipliers stay 0.
                        Select Case Prober(ConvertToInteger(g_OptHardware(2)))
                            Case Prober(1)
                                eProber = ProberType.P150
                                nDirX = -1
                                nDirY = -1
                                nDirZ = 0
                                nOffZ = -1
                            Case Prober(2)
                                ' Hardware option 5 equal to 10 selects the B variant; any other
                                ' value selects the plain type.
                                If ConvertToInteger(g_OptHardware(5)) = 10 Then eProber = ProberType.H150B Else eProber = ProberType.H150
                                nDirX = -1
                                nDirY = -1
                                nDirZ = 0
                                nOffZ = -1
                            Case Prober(3)
                                If ConvertToInteger(g_OptHardware(5)) = 10 Then eProber = ProberType.H150iprimeB Else eProber = ProberType.H150iprime
                                nDirX = -1
                                nDirY = -1
                                nDirZ = 0
                                nOffZ = -1
                            Case Prober(4)
                                eProber = ProberType.APA150
                                nDirX = -1
                                nDirY = -1
                                nDirZ = 0
                                nOffZ = -1
                            Case Prober(5)
                                eProber = ProberType.Optima
                                ' For this type the geometry also depends on which probe is being
                                ' taught; the checked case moves the rectangle onto the centre
                                ' line horizontally and upward vertically.
                                If rbTeachProbeRight.Checked Then
                                    nDirX = 0
                                    nDirY = 1
                                    nDirZ = -1
                                    nOffZ = 1
                                Else
                                    nDirX = -1
                                    nDirY = 1
                                    nDirZ = 0
                                    nOffZ = -1
                                End If
                            Case Prober(6)
                                If ConvertToInteger(g_OptHardware(5)) = 10 Then eProber = ProberType.H150iprimeB Else eProber = ProberType.H150iprime
                                nDirX = -1
                                nDirY = -1
                                nDirZ = 0
                                nOffZ = -1
                            Case Prober(7)
                                eProber = ProberType.Summit
                                If rbTeachProbeRight.Checked Then
                                    nDirX = 0
                                    nDirY = 1
                                    nDirZ = 0
                                    nOffZ = -1
                                Else
                                    nDirX = -1
                                    nDirY = 1
                                    nDirZ = 0
                                    nOffZ = -1
                                End If
                            Case Prober(8)
                                eProber = ProberType.S300
                                nDirX = 0
                                nDirY = 1
                                nDirZ = 0
                                nOffZ = -1
                            Case Prober(9)
                                eProber = ProberType.PMM8000
                                nDirX = -1
                                nDirY = 1
                                nDirZ = 0
                                nOffZ = -1
                        End Select

                        Dim strPixelSizeX As String = ""
                        Dim strPixelSizeY As String = ""
                        Dim bFlip As Boolean = g_OptHardware(29)
                        Dim bZoomLens As Boolean = IIf(ConvertToInteger(g_OptHardware(opt.camera)) > 1, True, False)
                        Dim strCameraDriver As String = g_OptHardware(34)
                        ' A camera name in option 3 that starts with "Pixelink" forces the driver
                        ' string to "Pixelink"; shorter names skip the Substring test because of
                        ' AndAlso.
                        If g_OptHardware(opt.camera).Length >= 8 AndAlso g_OptHardware(opt.camera).Substring(0, 8) = "Pixelink" Then
                            strCameraDriver = "Pixelink"
                        End If
                        g_Prober.GetImagePixelSizes(eProber, g_OptHardware(29), _
                                                IIf(ConvertToInteger(g_OptHardware(opt.camera)) > 1, True, False), _
                                                strPixelSizeX, strPixelSizeY, _
                                                strCameraDriver)


                        'Compute size of camera image
                        Dim strTemp() As String
                        ' GetCamera() returning 0 reads g_Measurement, anything else reads
                        ' g_Measurement2. In both, Slot(k) uses fields 2k and 2k+1 as pixel sizes,
                        ' for example fields 4 and 5 for Slot(2).
                        If GetCamera() = 0 Then
                            strTemp = g_Measurement.Split(CChar(ControlChars.Tab))
                        Else
                            strTemp = g_Measurement2.Split(CChar(ControlChars.Tab))
                        End If

                        Dim nOffsetX As Integer
                        Dim nOffsetY As Integer
                        Dim nOffsetZ As Integer
                        Dim nSlot As Integer
                        ' Each distance divided by the slot's pixel size gives image pixels; for
                        ' example dZ 500 over field 0 "2.5" gives a width of 200. Text matching no
                        ' slot exits the Sub, so the zoom label is not drawn either. Val returns 0
                        ' for non-numeric text, and CInt of the resulting infinity throws, which
                        ' the Catch reports.
                        Select Case cboSlot.Text
                            Case Slot(0)
                                nSlot = 0
                                nOffsetX = CInt(dZ / Val(strTemp(0)))
                                nOffsetY = CInt(dY / Val(strTemp(1)))
                                nOffsetZ = CInt(dX / Val(strTemp(1)))
                            Case Slot(1)
                                nSlot = 1
                                nOffsetX = CInt(dZ / Val(strTemp(2)))
                                nOffsetY = CInt(dY / Val(strTemp(3)))
                                nOffsetZ = CInt(dX / Val(strTemp(3)))
                            Case Slot(2)
                                nSlot = 2
                                nOffsetX = CInt(dZ / Val(strTemp(4)))
                                nOffsetY = CInt(dY / Val(strTemp(5)))
                                nOffsetZ = CInt(dX / Val(strTemp(5)))
                            Case Slot(3)
                                nSlot = 3
                                nOffsetX = CInt(dZ / Val(strTemp(6)))
                                nOffsetY = CInt(dY / Val(strTemp(7)))
                                nOffsetZ = CInt(dX / Val(strTemp(7)))
                            Case Else
                                Exit Sub
                        End Select

                        ' Converts image pixels to screen pixels by the width ratio, which is
                        ' applied to the vertical values too. For example, a 640-wide box over a
                        ' 1280-wide image gives 0.5, so a width of 200 becomes 100.
                        Dim n As Double = picTeach.ClientSize.Width / picTeach.Image.Width 'Zoom factor
                        nOffsetY = CInt(nOffsetY * n)
                        nOffsetX = CInt(nOffsetX * n)
                        nOffsetZ = CInt(nOffsetZ * n)
                        Dim rect As Rectangle
                        ' The rectangle starts at the control centre and moves horizontally by
                        ' nDirX times its width plus a fixed distance over the slot's pixel size,
                        ' scaled by n and signed by nDirY. The right probe subtracts that distance
                        ' using the slot's first field; the other probe adds it using its second.
                        If rbTeachProbeRight.Checked Then
                            rect.X = CInt(picTeach.Width / 2) + (nDirX * nOffsetX) - CInt(nDirY * (1270 / Val(strTemp(2 * nSlot)) * n))
                            rect.Y = CInt(picTeach.Height / 2) + (nDirZ * nOffsetY) + (nOffZ * nOffsetZ)
                            rect.Height = nOffsetY
                            rect.Width = nOffsetX
                        Else
                            rect.X = CInt(picTeach.Width / 2) + (nDirX * nOffsetX) + CInt(nDirY * (1270 / Val(strTemp(2 * nSlot + 1)) * n))
                            rect.Y = CInt(picTeach.Height / 2) + (nDirZ * nOffsetY) + (nOffZ * nOffsetZ)
                            rect.Height = nOffsetY
                            rect.Width = nOffsetX
                        End If
                        ' A negative X or Y is clamped to 0, and the lost part is taken from
                        ' nOffsetX or nOffsetY so the edge tests that follow use the trimmed
                        ' extent.
                        If rect.X < 0 Then nOffsetX += rect.X : rect.X = 0
                        If rect.Y < 0 Then nOffsetY += rect.Y : rect.Y = 0
                        ' An extent reaching the right or bottom clip edge is cut to end one pixel
                        ' inside it.
                        If rect.X + nOffsetX >= e.Graphics.ClipBounds.Width Then rect.Width = CInt(e.Graphics.ClipBounds.Width) - (rect.X + 1)
                        If rect.Y + nOffsetY >= e.Graphics.ClipBounds.Height Then rect.Height = CInt(e.Graphics.ClipBounds.Height) - (rect.Y + 1)
                        ' The rectangle is filled only if it lies wholly inside the clip bounds.
                        ' Otherwise its numbers go to the status bar and painting goes on.
                        If rect.X >= 0 AndAlso rect.X < e.Graphics.ClipBounds.Width AndAlso _
                           rect.Y >= 0 AndAlso rect.Y < e.Graphics.ClipBounds.Height AndAlso _
                           rect.Width >= 0 AndAlso rect.Width + rect.X <= e.Graphics.ClipBounds.Width AndAlso _
                           rect.Height >= 0 AndAlso rect.Height + rect.Y <= e.Graphics.ClipBounds.Height Then
                            Dim c As Color = Color.Orange
                            c = Color.FromArgb(nOpacity, c)
                            Using br As New SolidBrush(c)
                                e.Graphics.FillRectangle(br, rect)
                            End Using
                        Else
                            g_Dorrovel.SetStatusMessage("No Rectangle: " & rect.X.ToString & "|" & rect.Y.ToString & "|" & rect.Width.ToString & "|" & rect.Height.ToString, False)
                        End If
                    End If

                    'Draw indicator at touchdown point
                    If IsTwoPin() Then
                        ' Each crosshair arm reaches 15 pixels either side of the point, so a line
                        ' spans 31 pixels.
                        Dim nRadius As Integer = 15
                        Dim strPixelSizeX As String = ""
                        Dim strPixelSizeY As String = ""
                        ' A failed lookup only shows a message; the pixel sizes actually used come
                        ' from the measurement string below.
                        Dim bRet As Boolean = g_Prober.GetImagePixelSizes(eProber, g_OptHardware(29), _
                                                                          IIf(ConvertToInteger(g_OptHardware(opt.camera)) > 1, True, False), _
                                                                          strPixelSizeX, strPixelSizeY, _
                                                                          g_OptHardware(34))
                        If bRet = False Then
                            DisplayMessage(g_Prober.ErrorMessage(eError), Global.Microsoft.VisualBasic.MsgBoxStyle.Critical, "Get Pixel Size", True)
                        End If

                        'Compute size of camera image
                        Dim strTemp() As String
                        If GetCamera() = 0 Then
                            strTemp = g_Measurement.Split(CChar(ControlChars.Tab))
                        Else
                            strTemp = g_Measurement2.Split(CChar(ControlChars.Tab))
                        End If

                        Dim dPixelSizeX As Double
                        Dim dPixelSizeY As Double
                        ' Same slot-to-field mapping as the clearance code. An unmatched slot
                        ' leaves the sizes at 0, and the divisions below then give infinity or
                        ' NaN, which makes CInt throw into the Catch.
                        Select Case cboSlot.Text
                            Case Slot(0)
                                dPixelSizeX = Val(strTemp(0))
                                dPixelSizeY = Val(strTemp(1))
                            Case Slot(1)
                                dPixelSizeX = Val(strTemp(2))
                                dPixelSizeY = Val(strTemp(3))
                            Case Slot(2)
                                dPixelSizeX = Val(strTemp(4))
                                dPixelSizeY = Val(strTemp(5))
                            Case Slot(3)
                                dPixelSizeX = Val(strTemp(6))
                                dPixelSizeY = Val(strTemp(7))
                            Case Else
                                dPixelSizeX = 0
                                dPixelSizeY = 0
                        End Select

                        'Sets where probe is from current screen position.
                        If rbTeachProbeRight.Checked Then
                            ' The crosshair needs a taught point; while m_dTeachZ2X or m_dTeachZ2Y is 0 or
                            ' less, nothing is drawn for this probe.
                            If m_dTeachZ2X > 0 And m_dTeachZ2Y > 0 Then
                                Dim dX As Double = Nothing
                                Dim dY As Double = Nothing
                                ' Reads the current stage XY. On failure a message box appears,
                                ' but the crosshair is still drawn from whatever dX and dY hold.
                                eError = g_Prober.QueryXY(dX, dY, False)
                                If eError <> ProberError.Success Then
                                    DisplayMessage(g_Prober.ErrorMessage(eError), Global.Microsoft.VisualBasic.MsgBoxStyle.Critical, "Draw Picture XY", True)
                                End If
                                Dim p As Pen = System.Drawing.Pens.Orange
                                ' Image centre minus 2, plus the stage offset from the taught
                                ' point in pixels. Y uses taught minus current because image Y
                                ' grows downward. For example, width 1280, offset 50 and pixel
                                ' size 2.5 give 640 - 2 + 20 = 658. These coordinates are in image
                                ' pixels, then scaled to the screen by the zoom factor.
                                dX = ((picTeach.Image.Width / 2) - 2 + ((dX - m_dTeachZ2X) / dPixelSizeX)) * picTeach.ClientSize.Width / picTeach.Image.Width
                                dY = ((picTeach.Image.Height / 2) - 2 + ((m_dTeachZ2Y - dY) / dPixelSizeY)) * picTeach.ClientSize.Width / picTeach.Image.Width
                                e.Graphics.DrawLine(p, CInt(dX), CInt(dY) - nRadius, CInt(dX), CInt(dY) + nRadius)
                                e.Graphics.DrawLine(p, CInt(dX) - nRadius, CInt(dY), CInt(dX) + nRadius, CInt(dY))
                            End If
                        Else
                            If m_dTeachZ1X > 0 And m_dTeachZ1Y > 0 Then
                                Dim dX As Double = Nothing
                                Dim dY As Double = Nothing
                                eError = g_Prober.QueryXY(dX, dY, False)
                                If eError <> ProberError.Success Then
                                    DisplayMessage(g_Prober.ErrorMessage(eError), Global.Microsoft.VisualBasic.MsgBoxStyle.Critical, "Draw Picture XY", True)
                                End If
                                Dim p As Pen = System.Drawing.Pens.DeepSkyBlue
                                ' Same formula against the other taught point, drawn in
                                ' DeepSkyBlue so the two probes can be told apart.
                                dX = ((picTeach.Image.Width / 2) - 2 + ((dX - m_dTeachZ1X) / dPixelSizeX)) * picTeach.ClientSize.Width / picTeach.Image.Width
                                dY = ((picTeach.Image.Height / 2) - 2 + ((m_dTeachZ1Y - dY) / dPixelSizeY)) * picTeach.ClientSize.Width / picTeach.Image.Width
                                e.Graphics.DrawLine(p, CInt(dX), CInt(dY) - nRadius, CInt(dX), CInt(dY) + nRadius)
                                e.Graphics.DrawLine(p, CInt(dX) - nRadius, CInt(dY), CInt(dX) + nRadius, CInt(dY))
                            End If
                        End If

                        ' Minimum spacing for the tip setting in option 32. It acts as a radius,
                        ' so the ellipse spans twice that in pixels; for example 50 at 2.5 per
                        ' pixel gives 40, or 20 after a 0.5 zoom.
                        Dim nMinimumSpacings As Double = (g_Prober.GetMinimumSpacing(CInt(g_OptHardware(32))))
                        Dim nWidth As Integer = CInt(nMinimumSpacings * 2 / dPixelSizeX)
                        Dim nHeight As Integer = CInt(nMinimumSpacings * 2 / dPixelSizeY)

                        'Get percent of screen
                        Dim n As Double = picTeach.ClientSize.Width / picTeach.Image.Width 'Zoom factor
                        nHeight = CInt(nHeight * n)
                        nWidth = CInt(nWidth * n)
                        ' Centres the ellipse on the image centre scaled to the screen by
                        ' subtracting half its size.
                        Dim nX As Integer = CInt(picTeach.Image.Width / 2 * n) - CInt(nWidth / 2)    'upper left corner
                        Dim nY As Integer = CInt(picTeach.Image.Height / 2 * n) - CInt(nHeight / 2)
                        Dim rect As Rectangle
                        rect.X = nX
                        rect.Y = nY
                        rect.Height = nHeight
                        rect.Width = nWidth
                        ' Drawn only if it fits wholly in the client area; otherwise its numbers
                        ' go to the status bar.
                        If rect.X >= 0 AndAlso rect.X < picTeach.ClientSize.Width AndAlso _
                       rect.Y >= 0 AndAlso rect.Y < picTeach.ClientSize.Height AndAlso _
                       rect.Width >= 0 AndAlso rect.Width + rect.X <= picTeach.ClientSize.Width AndAlso _
                       rect.Height >= 0 AndAlso rect.Height + rect.Y <= picTeach.ClientSize.Height Then
                            Dim c As Color = Color.Red
                            c = Color.FromArgb(nOpacity, c)
                            Using br As New SolidBrush(c)
                                e.Graphics.FillEllipse(br, rect)
                            End Using
                        Else
                            g_Dorrovel.SetStatusMessage("Shading Invalid Size: " & rect.X.ToString & "|" & rect.Y.ToString & "|" & rect.Width.ToString & "|" & rect.Height.ToString, False)
                        End If
                    End If

                End If
            End If


            'Draw Zoom Text
            e.Graphics.FillRectangle(Brushes.LightGray, picTeach.ClientSize.Width - 50, 9, 40, System.Drawing.SystemFonts.DefaultFont.Height + 2)
            ' A light grey box 40 pixels wide, placed 50 pixels in from the right edge, with the
            ' zoom text 10 pixels in from the right edge; it is drawn on every paint that gets
            ' past the guards and the slot check.
            e.Graphics.DrawString((m_CameraZoom.ToString & "X").PadRight(8), SystemFonts.DefaultFont, Brushes.Black, CSng(picTeach.ClientSize.Width - 40), CSng(10))


        Catch ex As Exception
            ' Reports errors such as overflow from CInt on bad pixel sizes, so a failure does not
            ' escape the Paint event.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Requests automatic gain with -1 on the selected camera, then refreshes that camera's image.
    ''' </summary>
    Private Sub btnGainAuto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGainAuto.Click
        Try
            Dim dGain As Double = -1 'Auto
            If rbCameraProbeRight.Checked Then
                If g_Camera Is Nothing = False Then
                    g_Camera.SetGain(dGain)
                    DisplayCameraImage(True)
                End If
            Else
                If g_Camera2 Is Nothing = False Then
                    g_Camera2.SetGain(dGain)
                    DisplayCameraImage(False)
                End If
            End If
            tbGain.Enabled = False 'VB6 appears to move thumb back to our original location.
            ' -1 times 10 gives -10, which is placed on the slider only if its range includes it;
            ' otherwise a message shows both numbers.
            Dim nValue As Integer = CInt(dGain * 10)
            If nValue >= tbGain.Minimum And nValue <= tbGain.Maximum Then tbGain.Value = nValue Else DisplayMessage("Invalid Gain: " & nValue.ToString & " " & dGain.ToString, MsgBoxStyle.OkOnly, Nothing, True)
            tbGain.Enabled = True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Scroll fires for each step of a drag, so every step sends a new gain (Value / 10) and
    ''' repaints the camera image.
    ''' </summary>
    Private Sub tbGain_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles tbGain.Scroll
        Try
            If rbCameraProbeRight.Checked Then
                If g_Camera Is Nothing = False Then
                    g_Camera.SetGain(tbGain.Value / 10)
                    DisplayCameraImage(True)
                End If
            Else
                If g_Camera2 Is Nothing = False Then
                    g_Camera2.SetGain(tbGain.Value / 10)
                    DisplayCameraImage(False)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sending -1 for all three channels requests automatic white balance; no slider is changed.
    ''' </summary>
    Private Sub btnWhiteBalance_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnWhiteBalance.Click
        Try
            Dim dRed As Double = -1 'Auto
            Dim dGreen As Double = -1
            Dim dBlue As Double = -1
            If rbCameraProbeRight.Checked Then
                If g_Camera Is Nothing = False Then
                    g_Camera.SetWhiteBalance(dRed, dGreen, dBlue)
                    DisplayCameraImage(True)
                End If
            Else
                If g_Camera2 Is Nothing = False Then
                    g_Camera2.SetWhiteBalance(dRed, dGreen, dBlue)
                    DisplayCameraImage(False)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the slider value to the selected camera, stores it through SetRegFocus with the same
    ''' camera flag, then refreshes; a missing camera skips all three steps.
    ''' </summary>
    Private Sub tbFocus_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles tbFocus.Scroll
        Try
            Dim nPulses As Integer
            If rbCameraProbeRight.Checked Then
                If g_Camera Is Nothing = False Then
                    g_Camera.SetFocus(tbFocus.Value, nPulses)
                    SetRegFocus(tbFocus.Value, True)
                    DisplayCameraImage(True)
                End If
            Else
                If g_Camera2 Is Nothing = False Then
                    g_Camera2.SetFocus(tbFocus.Value, nPulses)
                    SetRegFocus(tbFocus.Value, False)
                    DisplayCameraImage(False)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saturation is sent as the raw slider value, with no scaling.
    ''' </summary>
    Private Sub tbSaturation_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles tbSaturation.Scroll
        Try

            If rbCameraProbeRight.Checked Then
                If g_Camera Is Nothing = False Then
                    g_Camera.SetSaturation(tbSaturation.Value)
                    DisplayCameraImage(True)
                End If
            Else
                If g_Camera2 Is Nothing = False Then
                    g_Camera2.SetSaturation(tbSaturation.Value)
                    DisplayCameraImage(False)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gamma is sent as Value / 100 to whichever camera rbCameraProbeRight selects.
    ''' </summary>
    Private Sub tbGamma_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles tbGamma.Scroll
        Try
            If rbCameraProbeRight.Checked Then
                If g_Camera Is Nothing = False Then
                    g_Camera.SetGamma(tbGamma.Value / 100)
                    DisplayCameraImage(True)
                End If
            Else
                If g_Camera2 Is Nothing = False Then
                    g_Camera2.SetGamma(tbGamma.Value / 100)
                    DisplayCameraImage(False)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other handlers this one has no Nothing check, so a missing camera throws a
    ''' NullReferenceException, which DisplayException reports.
    ''' </summary>
    Private Sub chkGreyScale_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkGreyScale.CheckedChanged
        Try
            If rbCameraProbeRight.Checked Then
                g_Camera.SetGreyScale(chkGreyScale.Checked)
                DisplayCameraImage(True)
            Else
                g_Camera2.SetGreyScale(chkGreyScale.Checked)
                DisplayCameraImage(False)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

End Class
