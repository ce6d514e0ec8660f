Imports TaltaRio

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

#Region "Position Cursor Align Functions"


    ''' <summary>
    ''' Maps the current probe position onto the stored sequence picture and moves the image cursor
    ''' there. The cursor stays put when there is no prober, no sequence or no image, when the
    ''' position query fails, or when SequenceIsAligned is False. The point goes through the
    ''' alignment transform, a slot shift, the picture's back-right corner and the pixel size,
    ''' ending in image pixels.
    ''' </summary>
    Private Sub MoveImageCursor()
        Try
            If g_Prober Is Nothing Then Exit Sub
            If g_Sequence Is Nothing Then Exit Sub
            If g_Dorrovel.IsImageLoaded = False Then Exit Sub

            Dim d1X As Double = 0
            Dim d1Y As Double = 0
            Dim d2X As Double = 0
            Dim d2Y As Double = 0

            Dim PinX As Double
            Dim PinY As Double
            Dim PinX1 As Double = 0
            Dim PinY1 As Double = 0
            Dim stageX As Double = 0
            Dim stageY As Double = 0

            Dim row As Data.DataRow = Nothing
            Dim dr As Data.DataRow = Nothing

            Dim PinXRight As Double
            Dim PinYRight As Double
            Dim PinXLeft As Double
            Dim PinYLeft As Double
            Dim iResX As Double
            Dim iResY As Double

            ' Fills PinX and PinY with the probe position. On failure the error is shown and the
            ' cursor does not move.
            Dim perr As Prober.ProberError = g_Prober.QueryXYXY(PinX, PinY, stageX, stageY, False, -1, False)
            If perr <> TaltaRio.Prober.ProberError.NoError Then
                DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.Critical, "Move Image Cursor", True)
            Else
                If SequenceIsAligned() Then
                    g_Sequence.GetCurrentDataRow(row)
                    If row Is Nothing Then Exit Sub

                    Dim sql As String
                    ' Any Side value other than "Top" selects the bottom picture.
                    If ConvertToString(row("Side")) = "Top" Then
                        sql = "SELECT * FROM SequencePictures WHERE PictureSide = 'Top' AND SeqId = " & g_Sequence.GetId
                    Else
                        sql = "SELECT * FROM SequencePictures WHERE PictureSide = 'Bottom' AND SeqId = " & g_Sequence.GetId
                    End If
                    Dim dt As New Data.DataTable()
                    g_SeqExternal.ExecuteQuery(sql, dt)
                    If dt.Rows.Count = 0 Then Exit Sub
                    ' Only the first matching picture row is read. Its corner coordinates and
                    ' pixel size are stored in microns and converted to the current unit, so the
                    ' later division by pixel size cancels the unit.
                    If Not dt Is Nothing Then
                        dr = dt.Rows(0)
                        PinXRight = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dr("BackRightX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        PinYRight = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dr("BackRightY")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        PinXLeft = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dr("LeftFrontX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        PinYLeft = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dr("LeftFrontY")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        iResX = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dr("PixelSizeX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        iResY = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dr("PixelSizeY")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    End If

                    Call GetStoredAlignmentPoint(d1X, d1Y, d2X, d2Y)
                    ' m_XYZOffset is read right after this call.
                    Call GetRegOffsetForSequence(False)

                    ' The offset comes off before AlignXY and goes back on after it, so the
                    ' transform acts on the point without the offset. AlignXY gets the current
                    ' points first and the stored points second, the reverse of
                    ' MoveXYWithAlignment. A two-head prober shifts only X.
                    If IsTwoHeadProber() Then
                        PinX = PinX - m_XYZOffset.XOffset
                        Call AlignXY(PinX, PinY, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, d1X, d1Y, d2X, d2Y, False)
                        PinX = PinX + m_XYZOffset.XOffset
                    Else
                        PinX = PinX - m_XYZOffset.XOffset : PinY = PinY - m_XYZOffset.YOffset
                        Call AlignXY(PinX, PinY, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, d1X, d1Y, d2X, d2Y, False)
                        PinX = PinX + m_XYZOffset.XOffset : PinY = PinY + m_XYZOffset.YOffset
                    End If

                    Dim iX As Integer, iY As Integer
                    g_Dorrovel.GetImageSize(iX, iY)

                    ' g_Measurement holds tab-separated pairs of X and Y factors, one pair per
                    ' slot: Top uses fields 0 and 1, Middle 2 and 3, Bottom 4 and 5, Base 6 and 7.
                    ' Any other slot leaves both factors at 0, so no shift is applied.
                    Dim sSlot As String = ConvertToString(row("Slot"))
                    Select Case sSlot
                        Case "Top"
                            PinX1 = ConvertToDouble(Split(g_Measurement, vbTab)(0))
                            PinY1 = ConvertToDouble(Split(g_Measurement, vbTab)(1))
                        Case "Middle"
                            PinX1 = ConvertToDouble(Split(g_Measurement, vbTab)(2))
                            PinY1 = ConvertToDouble(Split(g_Measurement, vbTab)(3))
                        Case "Bottom"
                            PinX1 = ConvertToDouble(Split(g_Measurement, vbTab)(4))
                            PinY1 = ConvertToDouble(Split(g_Measurement, vbTab)(5))
                        Case "Base"
                            PinX1 = ConvertToDouble(Split(g_Measurement, vbTab)(6))
                            PinY1 = ConvertToDouble(Split(g_Measurement, vbTab)(7))
                    End Select
                    ' Shifts by half the image size times the slot factor. For example,
                    ' m_ImageSizeX 640 with a factor of 1 adds 320.
                    PinX = PinX + ConvertToInteger(m_ImageSizeX / 2) * PinX1
                    PinY = PinY + ConvertToInteger(m_ImageSizeY / 2) * PinY1

                    ' Makes the point relative to the picture's back-right corner, then divides by
                    ' the pixel size to get pixels. For example, PinX 5000, PinXRight 1000 and
                    ' iResX 10 give pixel 400.
                    PinX = PinX - PinXRight
                    PinY = PinY - PinYRight

                    PinX = PinX / iResX
                    PinY = PinY / iResY

                    ' The pixel position is handed over together with the stored camera zoom.
                    g_Dorrovel.UpdateImageCursor(PinX, PinY, m_CameraZoom)

                    row = Nothing
                    dr = Nothing
                    dt = Nothing
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when all four stored coordinates and all four current coordinates are
    ''' strictly positive. A zero or negative value in either set makes it False, and
    ''' MoveImageCursor then leaves the cursor alone.
    ''' </summary>
    Public Function SequenceIsAligned() As Boolean
        Dim row As Data.DataRow = Nothing

        Try
            If m_AlignStoredXY.Align1X > 0 And m_AlignStoredXY.Align1Y > 0 And _
               m_AlignStoredXY.Align2X > 0 And m_AlignStoredXY.Align2Y > 0 Then
                If m_AlignmentXY.Align1X > 0 And m_AlignmentXY.Align1Y > 0 And _
                   m_AlignmentXY.Align2X > 0 And m_AlignmentXY.Align2Y > 0 Then
                    Return True
                End If
            End If

            row = Nothing
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Checks only the stored half of the test in SequenceIsAligned.
    ''' </summary>
    Private Function SequenceHasStoredAlignment() As Boolean
        Try
            If m_AlignStoredXY.Align1X > 0 And m_AlignStoredXY.Align1Y > 0 And _
               m_AlignStoredXY.Align2X > 0 And m_AlignStoredXY.Align2Y > 0 Then
                Return True
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the stored XY alignment points converted from microns to the current unit. If an
    ''' exception occurs, the message is shown and any outputs not yet set keep the caller's values.
    ''' </summary>
    Public Sub GetStoredAlignmentPoint(ByRef d1X As Double, ByRef d1Y As Double, ByRef d2X As Double, ByRef d2Y As Double)
        Try
            d1X = ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignStoredXY.Align1X, "Microns", g_Dorrovel.m_UnitOfMeasure))
            d1Y = ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignStoredXY.Align1Y, "Microns", g_Dorrovel.m_UnitOfMeasure))
            d2X = ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignStoredXY.Align2X, "Microns", g_Dorrovel.m_UnitOfMeasure))
            d2Y = ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignStoredXY.Align2Y, "Microns", g_Dorrovel.m_UnitOfMeasure))
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same conversion for the Z points, but with no handler, so exceptions reach the caller.
    ''' </summary>
    Private Sub GetStoredZAlignmentPoint(ByRef d1X As Double, ByRef d1Y As Double, ByRef d2X As Double, ByRef d2Y As Double)
        d1X = ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignStoredZ.Align1X, "Microns", g_Dorrovel.m_UnitOfMeasure))
        d1Y = ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignStoredZ.Align1Y, "Microns", g_Dorrovel.m_UnitOfMeasure))
        d2X = ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignStoredZ.Align2X, "Microns", g_Dorrovel.m_UnitOfMeasure))
        d2Y = ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignStoredZ.Align2Y, "Microns", g_Dorrovel.m_UnitOfMeasure))
    End Sub

    'Return true if Pin is on the same level as Slot
    Private Function MoveXYWithAlignment(ByVal PointX As Double, ByVal PointY As Double, ByVal bCameraPosition As Boolean, Optional ByVal bShowImage As Boolean = True) As Boolean
        ' Maps a point from the stored frame to the current one by passing the stored points to
        ' AlignXY first and the current points second. It then optionally adds the camera offset
        ' and moves, returning MoveXY's result.
        Dim d1X As Double, d1Y As Double, d2X As Double, d2Y As Double
        Try
            Call GetStoredAlignmentPoint(d1X, d1Y, d2X, d2Y)
            If GetCamera() = TaltaRio.Prober.WhichCamera.TopCamera Then
                Call AlignXY(PointX, PointY, d1X, d1Y, d2X, d2Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)
            Else
                Call AlignXY(PointX, PointY, d1X, d1Y, d2X, d2Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)
            End If

            ' The offset is added after the transform. A two-head prober adds only XOffset for the
            ' top camera and both offsets for any other camera; a single-head prober always adds
            ' both.
            If bCameraPosition Then
                If IsTwoHeadProber() Then
                    If GetCamera() = TaltaRio.Prober.WhichCamera.TopCamera Then
                        PointX = PointX + m_XYZOffset.XOffset
                    Else
                        PointX = PointX + m_XYZOffset.XOffset : PointY = PointY + m_XYZOffset.YOffset
                    End If
                Else
                    PointX = PointX + m_XYZOffset.XOffset : PointY = PointY + m_XYZOffset.YOffset
                End If
            End If
            Return MoveXY(PointX, PointY, bShowImage, True, False, True, False, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function


    ''' <summary>
    ''' ClearAlignment runs only on a Yes answer; any other answer leaves the points unchanged.
    ''' </summary>
    Private Sub btnAlignReset_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If DisplayMessage("All current alignment points will be set to 0, are you sure?", _
                              MsgBoxStyle.YesNo, False, True) = MsgBoxResult.Yes Then
                ClearAlignment()

            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
#End Region

#Region "Panelize"

    ''' <summary>
    ''' Owner-draws each tab header. The selected tab is filled with the active caption colours and
    ''' the others with the inactive ones, and the title is centred both ways in the tab rectangle.
    ''' Rectangles with zero width or height are not painted. The red starting colour is always
    ''' replaced before use.
    ''' </summary>
    Private Sub TabControl_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabControl.DrawItem
        Dim sf As Drawing.StringFormat = Nothing
        Dim bkBrush As SolidBrush = Nothing
        Dim txtBrush As SolidBrush = Nothing
        Try
            If sender Is Nothing Then Exit Sub
            If e Is Nothing Then Exit Sub

            sf = New Drawing.StringFormat
            If sf Is Nothing Then Exit Sub

            Dim tp As TabPage = TabControl.TabPages(e.Index)
            Dim tr As Rectangle = TabControl.GetTabRect(e.Index)
            bkBrush = New SolidBrush(Color.Red)
            txtBrush = New SolidBrush(Color.Black)

            If bkBrush Is Nothing Then Exit Sub
            If txtBrush Is Nothing Then Exit Sub

            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center

            Dim fnt As Font
            If e.Font Is Nothing Then Exit Sub
            fnt = e.Font

            ' Masks the Selected bit out of the state flags; any nonzero result counts as
            ' selected.
            If ConvertToBoolean(e.State And DrawItemState.Selected) Then
                bkBrush.Color = SystemColors.ActiveCaption
                txtBrush.Color = SystemColors.ActiveCaptionText
            Else
                bkBrush.Color = SystemColors.InactiveCaption
                txtBrush.Color = SystemColors.InactiveCaptionText
            End If

            If e.Graphics Is Nothing Then Exit Sub
            ' Both sides must be positive, so a collapsed tab gets no fill or text.
            If tr.Height > 0 And tr.Width > 0 Then
                e.Graphics.FillRectangle(bkBrush, tr)
                e.Graphics.DrawString(tp.Text, fnt, txtBrush, tr, sf)

                tr = Nothing
                e.Graphics.ResetTransform()
            End If

            bkBrush.Dispose()
            txtBrush.Dispose()
            sf.Dispose()

        Catch ex As Exception
            DisplayException(ex)
        Finally
            If bkBrush IsNot Nothing Then bkBrush.Dispose()
            If txtBrush IsNot Nothing Then txtBrush.Dispose()
            If sf IsNot Nothing Then sf.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Copies the displayed panel position into the current-origin boxes. Only the exact text "0"
    ''' is rejected, so "0.0" or an empty box passes here; ValidAddDistance later rejects empty
    ''' boxes.
    ''' </summary>
    Private Sub btnSetCurrentOrigin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetCurrentOrigin.Click
        Try
            If txtXPosPanel.Text = "0" Or txtYPosPanel.Text = "0" Then
                DisplayMessage("X and Y position cannot be 0.", MsgBoxStyle.Information, "Set Current Origin", True)
                Exit Sub
            Else
                txtCurrentOriginX.Text = txtXPosPanel.Text
                txtCurrentOriginY.Text = txtYPosPanel.Text
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works like btnSetCurrentOrigin_Click, but fills the add-origin boxes.
    ''' </summary>
    Private Sub btnSetAddOrigin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetAddOrigin.Click
        Try
            If txtXPosPanel.Text = "0" Or txtYPosPanel.Text = "0" Then
                DisplayMessage("X and Y position cannot be 0.", MsgBoxStyle.Information, "Set Add Origin", True)
                Exit Sub
            Else
                txtAddOriginX.Text = txtXPosPanel.Text
                txtAddOriginY.Text = txtYPosPanel.Text
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnCreateNewSeq_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreateNewSeq.Click
        Try
            ' Inputs are checked before the user is asked to confirm, so no prompt appears while
            ' origins or rotation are incomplete.
            If Not ValidAddDistance() Then
                DisplayMessage("Please verify Origin and/or rotation settings.", MsgBoxStyle.Information, "Panelize Sequence", False)
                Exit Sub
            End If

            If DisplayMessage("Creating a panel can take several minutes. Do you wish to continue?", _
                MsgBoxStyle.YesNo, "Panelize Sequence", False) = MsgBoxResult.No Then
                Exit Sub
            Else
                ' PanelizePinXYPosition and PanelizeAlignmentPoint read the origin boxes and the
                ' rotation. The boxes are cleared only after PanelizeSequence returns, which
                ' forces fresh origins for the next panel.
                m_InPanelizing = True
                g_Dorrovel.Cursor = Cursors.WaitCursor
                g_Dorrovel.PanelizeSequence()
                m_InPanelizing = False
                txtAddOriginX.Text = ""
                txtAddOriginY.Text = ""
                txtCurrentOriginX.Text = ""
                txtCurrentOriginY.Text = ""
                g_Dorrovel.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Requires all four origin boxes to be non-empty and a rotation other than the
    ''' "&lt;Select&gt;" placeholder. It does not check that the text is numeric.
    ''' </summary>
    Private Function ValidAddDistance() As Boolean
        Try
            If txtAddOriginX.Text = "" Or txtAddOriginY.Text = "" Or _
               txtCurrentOriginX.Text = "" Or txtCurrentOriginY.Text = "" Then
                Return False
            End If

            If cboRotation.Text = "<Select>" Then
                Return False
            End If

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Maps a point from the current panel to the added panel: the point's offset from the current
    ''' origin is rotated by the chosen angle and added to the add origin. At "90" with current
    ''' origin (100, 200), add origin (1000, 2000) and input (110, 230), OutX = 1000 + 30 = 1030 and
    ''' OutY = 2000 - 10 = 1990. Any other rotation text leaves OutX and OutY as the caller passed
    ''' them.
    ''' </summary>
    Public Sub PanelizePinXYPosition(ByVal InX As Double, ByVal InY As Double, ByRef OutX As Double, ByRef OutY As Double, ByVal bTestProbe As Boolean)

        Try
            Select Case cboRotation.Text
                Case "0"
                    OutX = StringToDouble(txtAddOriginX.Text) + (InX - StringToDouble(txtCurrentOriginX.Text))
                    OutY = StringToDouble(txtAddOriginY.Text) + (InY - StringToDouble(txtCurrentOriginY.Text))
                Case "90"
                    OutX = StringToDouble(txtAddOriginX.Text) + (InY - StringToDouble(txtCurrentOriginY.Text))
                    OutY = StringToDouble(txtAddOriginY.Text) - (InX - StringToDouble(txtCurrentOriginX.Text))
                Case "180"
                    OutX = StringToDouble(txtAddOriginX.Text) - (InX - StringToDouble(txtCurrentOriginX.Text))
                    OutY = StringToDouble(txtAddOriginY.Text) - (InY - StringToDouble(txtCurrentOriginY.Text))
                Case "270"
                    OutX = StringToDouble(txtAddOriginX.Text) - (InY - StringToDouble(txtCurrentOriginY.Text))
                    OutY = StringToDouble(txtAddOriginY.Text) + (InX - StringToDouble(txtCurrentOriginX.Text))
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same rotation mapping as PanelizePinXYPosition to both stored alignment points
    ''' after converting them from microns. The origin boxes must therefore hold values in the
    ''' current unit. At "180" with stored point (150, 260), current origin (100, 200) and add
    ''' origin (1000, 2000), the result is (950, 1940).
    ''' </summary>
    Public Sub PanelizeAlignmentPoint(ByRef addX1 As Double, ByRef addY1 As Double, ByRef addX2 As Double, ByRef addY2 As Double)
        Dim d1X As Double, d1Y As Double, d2X As Double, d2Y As Double
        Try
            Call GetStoredAlignmentPoint(d1X, d1Y, d2X, d2Y)
            Select Case cboRotation.Text
                Case "0"
                    addX1 = StringToDouble(txtAddOriginX.Text) + (d1X - StringToDouble(txtCurrentOriginX.Text))
                    addY1 = StringToDouble(txtAddOriginY.Text) + (d1Y - StringToDouble(txtCurrentOriginY.Text))
                    addX2 = StringToDouble(txtAddOriginX.Text) + (d2X - StringToDouble(txtCurrentOriginX.Text))
                    addY2 = StringToDouble(txtAddOriginY.Text) + (d2Y - StringToDouble(txtCurrentOriginY.Text))
                Case "90"
                    addX1 = StringToDouble(txtAddOriginX.Text) + (d1Y - StringToDouble(txtCurrentOriginY.Text))
                    addY1 = StringToDouble(txtAddOriginY.Text) - (d1X - StringToDouble(txtCurrentOriginX.Text))
                    addX2 = StringToDouble(txtAddOriginX.Text) + (d2Y - StringToDouble(txtCurrentOriginY.Text))
                    addY2 = StringToDouble(txtAddOriginY.Text) - (d2X - StringToDouble(txtCurrentOriginX.Text))
                Case "180"
                    addX1 = StringToDouble(txtAddOriginX.Text) - (d1X - StringToDouble(txtCurrentOriginX.Text))
                    addY1 = StringToDouble(txtAddOriginY.Text) - (d1Y - StringToDouble(txtCurrentOriginY.Text))
                    addX2 = StringToDouble(txtAddOriginX.Text) - (d2X - StringToDouble(txtCurrentOriginX.Text))
                    addY2 = StringToDouble(txtAddOriginY.Text) - (d2Y - StringToDouble(txtCurrentOriginY.Text))
                Case "270"
                    addX1 = StringToDouble(txtAddOriginX.Text) - (d1Y - StringToDouble(txtCurrentOriginY.Text))
                    addY1 = StringToDouble(txtAddOriginY.Text) + (d1X - StringToDouble(txtCurrentOriginX.Text))
                    addX2 = StringToDouble(txtAddOriginX.Text) - (d2Y - StringToDouble(txtCurrentOriginY.Text))
                    addY2 = StringToDouble(txtAddOriginY.Text) + (d2X - StringToDouble(txtCurrentOriginX.Text))
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region

#Region "Move XY"


    ''' <summary>
    ''' Switches Z motor power to match the checkbox. The Z move buttons and the limit checkbox are
    ''' enabled only while the motor is on. When turning the motor off, the limit switch is turned
    ''' off first, and motor power is sent only if that step returned NoError.
    ''' </summary>
    Private Sub chkZMotor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkZMotor.CheckedChanged

        Dim perr As TaltaRio.Prober.ProberError = TaltaRio.Prober.ProberError.NoError

        Try

            If g_Prober Is Nothing Then Exit Sub

            chkZLimit.Enabled = chkZMotor.Checked
            If chkZMotor.Checked = False Then
                ' If the limit box was checked, clearing it raises chkZLimit_CheckedChanged, so
                ' together with the next line the limit command can be sent twice.
                chkZLimit.Checked = False
                perr = SwitchZLimit()
                btnZUpProbe.Enabled = False
                btnZDownProbe.Enabled = False
                btnZHomeProbe.Enabled = False
            Else
                btnZUpProbe.Enabled = True
                btnZDownProbe.Enabled = True
                btnZHomeProbe.Enabled = True
            End If

            If perr = TaltaRio.Prober.ProberError.NoError Then
                ' Both motor arguments receive the same checked state.
                perr = g_Prober.MotorPowerZZ(chkZMotor.Checked, chkZMotor.Checked)
            End If
            If (perr <> TaltaRio.Prober.ProberError.NoError) Then
                DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.Information, "Z Motor Power", True)
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub chkZLimit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkZLimit.CheckedChanged
        Dim perr As TaltaRio.Prober.ProberError = TaltaRio.Prober.ProberError.NoError
        Try
            If g_Prober Is Nothing Then Exit Sub

            perr = SwitchZLimit()
            If (perr <> TaltaRio.Prober.ProberError.NoError) Then
                DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.Information, "Z Motor Limit", True)
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the limit checkbox state to both arguments of LimitSwitchZZ and returns the resulting
    ''' error code to the caller, which decides whether to show it.
    ''' </summary>
    Private Function SwitchZLimit() As Prober.ProberError
        Try
            If g_Prober Is Nothing Then Exit Function
            SwitchZLimit = g_Prober.LimitSwitchZZ(chkZLimit.Checked, chkZLimit.Checked)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

#End Region


End Class
