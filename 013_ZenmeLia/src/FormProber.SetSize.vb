Imports STIMULUSLib
Imports STIMULUSCONTROLLib

Imports DorrovelAppRTCASS.RTCASS

Imports System.Runtime.Remoting

Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports DFK = DorrovelCamera.DorrovelCamera


Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns silently when g_Dorrovel is absent, so the button does nothing before the main
    ''' application object exists.
    ''' </summary>
    Private Sub btnCameraImage100Percent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCameraImage100Percent.Click
        Try
            If g_Dorrovel Is Nothing Then Return

            g_Dorrovel.AdjustProberPane(True)


        Catch ex As Exception
            DisplayException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' The camera position is returned through the ByRef arguments and not as a return value. On an
    ''' exception the message is displayed and the outputs keep whatever they held before.
    ''' </summary>
    Public Sub GetCameraPosition(ByVal dProbeX As Double, ByVal dProbeY As Double, ByRef dCameraX As Double, ByRef dCameraY As Double, ByVal dOffsetX As Double, ByVal dOffsetY As Double)
        Try
            'dProbeX and dProbeY are in the current uom,
            'convert positions to microns
            Dim dProbeX_Micron As Double
            Dim dProbeY_Micron As Double

            ' Both coordinates are passed through ConvertUOM with the current unit of measure and
            ' parsed back to Double, so the offsets are added to values in that converted scale.
            dProbeX_Micron = StringToDouble(g_Dorrovel.ConvertUOM(dProbeX, "Microns", g_Dorrovel.m_UnitOfMeasure))
            dProbeY_Micron = StringToDouble(g_Dorrovel.ConvertUOM(dProbeY, "Microns", g_Dorrovel.m_UnitOfMeasure))

            ' On a two-head prober only dCameraX is assigned, and dCameraY is left as the caller
            ' passed it. On a single-head prober both axes move.
            If IsTwoHeadProber() Then
                ' The choice of offset source depends only on XOffset, even for the Y axis. For
                ' example, with XOffset 0 and a caller offset of (500, 200), probe (1000, 2000)
                ' gives camera (1500, 2200), whatever YOffset holds.
                If m_XYZOffset.XOffset = 0 Then
                    dCameraX = dProbeX_Micron + dOffsetX
                Else
                    dCameraX = dProbeX_Micron + m_XYZOffset.XOffset
                End If
            Else
                If m_XYZOffset.XOffset = 0 Then
                    dCameraX = dProbeX_Micron + dOffsetX
                    dCameraY = dProbeY_Micron + dOffsetY
                Else
                    dCameraX = dProbeX_Micron + m_XYZOffset.XOffset
                    dCameraY = dProbeY_Micron + m_XYZOffset.YOffset
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Fills the travel box with the distance spanned by a group of pins when pin-spacing stepping
    ''' is on. It does nothing for groups of one, for missing components or for non-positive
    ''' spacing.
    ''' </summary>
    Private Sub cboGroup_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.SelectedValueChanged


        ' The prober defaults come back as one tab-separated string. Field 8 is the pin-spacing
        ' stepping flag, so a string with fewer than nine fields raises an exception that is
        ' caught and displayed.
        Dim sDefaults() As String = Split(g_Defaults.GetProberDefaults, vbTab)
        Dim drComponent As DataRow = Nothing
        Try
            If ConvertToBoolean(sDefaults(8)) Then  'Pin Spacing Stepping
                If ConvertToInteger(cboGroup.Text) > 1 Then
                    g_Component.GetCurrentDataRow(drComponent)

                    If Not drComponent Is Nothing Then
                        If ConvertToDouble(drComponent.Item("PinSpacing")) > 0 Then
                            ' Travel is (group size - 1) x pin spacing, the gap from the first pin
                            ' to the last. For example, a group of 4 at spacing 2.5 gives 3 x 2.5
                            ' = 7.5.
                            txtTravelTeach1.Text = ConvertToString(ConvertToDouble(ConvertToInteger(cboGroup.Text) - 1) * ConvertToDouble(drComponent.Item("PinSpacing")))
                        End If
                        ' The row reference is released once its spacing has been read.
                        drComponent = Nothing
                    End If
                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Records one alignment point (dX, dY) plus a camera snapshot under the name sAlignPoint.
    ''' Unknown names change nothing, but the chosen alignment set is still written back at the end.
    ''' </summary>
    Public Function SetAlignment(ByVal sAlignPoint As String, ByVal bAlign As Boolean, ByVal dX As Double, ByVal dY As Double) As Boolean
        'Set X,Y Offsets and Camera Status


        Try
            ' Called before any point is stored, so the registered offsets for the sequence are
            ' loaded first.
            GetRegOffsetForSequence(False)

            ' A working value taken from the alignment or realignment field. It is written back to
            ' the same field after the Select.
            Dim tAlignmentXY As AlignmentXY  'Alignment or Realignment

            If bAlign Then
                tAlignmentXY = m_AlignmentXY
            Else
                tAlignmentXY = m_RealignmentXY
            End If

            Select Case sAlignPoint
                Case "Z1 Camera"
                    Dim lStatus As Integer

                    ' The head points go to m_AlignHeadsXY whatever bAlign says. bAlign only
                    ' decides which set the "Alignment" cases update.
                    m_AlignHeadsXY.Align1X = dX
                    m_AlignHeadsXY.Align1Y = dY
                    ' Snapshots the current camera image into the point's image slot. lStatus is
                    ' received here but not displayed for head points.
                    GetCameraImageBytes(lStatus, m_AlignHeadsXY.Align1Img, -1)

                    ' The delta is computed only once the other head's point is also nonzero. X is
                    ' the sum of the two heads and Y their difference. For example, Z1 (100, 300)
                    ' and Z2 (40, 120) give a delta of (140, 180).
                    If m_AlignHeadsXY.Align2X <> 0 And m_AlignHeadsXY.Align2Y <> 0 Then
                        m_XYZOffsetDelta.XOffset = m_AlignHeadsXY.Align1X + m_AlignHeadsXY.Align2X
                        m_XYZOffsetDelta.YOffset = m_AlignHeadsXY.Align1Y - m_AlignHeadsXY.Align2Y
                        SetOffsetDeltas()
                    End If


                Case "Z2 Camera"
                    Dim lStatus As Integer

                    m_AlignHeadsXY.Align2X = dX
                    m_AlignHeadsXY.Align2Y = dY
                    GetCameraImageBytes(lStatus, m_AlignHeadsXY.Align2Img, -1)

                    ' Same rule as the Z1 case, so the delta is the same whichever head is
                    ' captured last.
                    If m_AlignHeadsXY.Align1X <> 0 And m_AlignHeadsXY.Align1Y <> 0 Then
                        m_XYZOffsetDelta.XOffset = m_AlignHeadsXY.Align1X + m_AlignHeadsXY.Align2X
                        m_XYZOffsetDelta.YOffset = m_AlignHeadsXY.Align1Y - m_AlignHeadsXY.Align2Y
                        SetOffsetDeltas()
                    End If

                Case "Alignment 1"
                    Dim lStatus As Integer

                    tAlignmentXY.Align1X = dX
                    tAlignmentXY.Align1Y = dY
                    GetCameraImageBytes(lStatus, tAlignmentXY.Align1Img, -1)
                    ' The camera status is shown in hexadecimal.
                    txtCameraStatus.Text = Hex(lStatus)

                    ' Here both coordinates of the other point must be strictly positive, unlike
                    ' the nonzero test used for the head points.
                    If tAlignmentXY.Align2X > 0 And tAlignmentXY.Align2Y > 0 Then
                        If bAlign Then
                            ' The station is marked aligned only for the main alignment set, and
                            ' only when the sequence already has a stored alignment. Realignment
                            ' never sets this indicator.
                            If SequenceHasStoredAlignment() Then
                                g_Dorrovel.IndicateAlignedOrNot(True)
                            End If
                        End If
                    End If
                Case "Alignment 2"
                    Dim lStatus As Integer

                    tAlignmentXY.Align2X = dX
                    tAlignmentXY.Align2Y = dY
                    GetCameraImageBytes(lStatus, tAlignmentXY.Align2Img, -1)
                    txtCameraStatus.Text = Hex(lStatus)

                    ' Mirror of the "Alignment 1" check with the roles of the two points swapped.
                    If tAlignmentXY.Align1X > 0 And tAlignmentXY.Align1Y > 0 Then
                        If bAlign Then
                            If SequenceHasStoredAlignment() Then
                                g_Dorrovel.IndicateAlignedOrNot(True)
                            End If
                        End If
                    End If
            End Select

            ' The write-back into the field chosen at the start makes the updated points visible
            ' to the rest of the form.
            If bAlign Then
                m_AlignmentXY = tAlignmentXY
            Else
                m_RealignmentXY = tAlignmentXY
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Reads both XY positions from the prober into the ByRef arguments. It returns True only when
    ''' the query reports NoError. It returns False when no prober exists, on any prober error and
    ''' on an exception.
    ''' </summary>
    Public Function QueryXY(ByRef dX1 As Double, ByRef dY1 As Double, ByRef dX2 As Double, ByRef dY2 As Double) As Boolean
        Dim eResult As TaltaRio.Prober.ProberError

        Try
            If g_Prober Is Nothing Then Return False

            eResult = g_Prober.QueryXYXY(dX1, dY1, dX2, dY2, False, -1, False)

            If eResult <> TaltaRio.Prober.ProberError.NoError Then
                Return False
            End If

            Return True

        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False
    End Function


    Private Sub chkTeachPinIncrement_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTeachPinIncrement.CheckedChanged
        Try
            ' A checked box disables the group-size controls, and any other state, including
            ' indeterminate, enables them.
            If chkTeachPinIncrement.CheckState = CheckState.Checked Then
                gbGroupSize.Enabled = False
            Else
                gbGroupSize.Enabled = True
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub picAlign_LoadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles picAlign.LoadCompleted
        Try
            ' Only a failed asynchronous image load is reported, including the stack trace in the
            ' message. Successful loads pass silently.
            If e.Error IsNot Nothing Then DisplayMessage("Load Complete Error: " & e.Error.Message & e.Error.StackTrace, MsgBoxStyle.OkOnly, "Align Image", True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a blue rectangle for the camera's field of view, scaled to the displayed image, then
    ''' draws the zoom label.
    ''' </summary>
    Private Sub picAlign_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picAlign.Paint
        Try
            ' Guards against paint events that carry no graphics object.
            If e Is Nothing Then Exit Sub
            If e.Graphics Is Nothing Then Exit Sub

            If picAlign.Image IsNot Nothing AndAlso g_OptHardware IsNot Nothing Then
                'Display Rectangle for Camera Width and Height taking into account the zoom of the bitmap  (picAlign.ClientSize.Width/picAlign.Image.Width)
                g_Dorrovel.SetStatusMessage("Display Camera Image Rectangle", False)

                Dim dZoom As Double, norect As New Rectangle
                ' The scale is client width over image width. For example, a 640-pixel-wide box
                ' showing a 1280-pixel image gives 0.5.
                dZoom = picAlign.ClientSize.Width / picAlign.Image.Width
                ' The rectangle is centred on the control. Hardware fields 12 and 13 supply width
                ' and height. With 640x480 control, fields 800 and 600, and zoom 0.5, the
                ' rectangle is 400x300 at (120, 90).
                norect.X = ConvertToInteger(ConvertToDouble(picAlign.Width) / 2) - ConvertToInteger(ConvertToDouble(g_OptHardware(12)) * dZoom / 2)
                norect.Y = ConvertToInteger(ConvertToDouble(picAlign.Height) / 2) - ConvertToInteger(ConvertToDouble(g_OptHardware(13)) * dZoom / 2)
                norect.Height = ConvertToInteger(ConvertToDouble(g_OptHardware(13)) * dZoom)
                norect.Width = ConvertToInteger(ConvertToDouble(g_OptHardware(12)) * dZoom)

                ' The rectangle is drawn only if it lies entirely inside the clip bounds. Its
                ' right and bottom edges must be strictly less than the clip width and height, so
                ' an oversized or off-centre rectangle is simply skipped.
                If norect.X >= 0 And norect.X < e.Graphics.ClipBounds.Width And norect.Y >= 0 And norect.Y < e.Graphics.ClipBounds.Height And norect.Width >= 0 And norect.Width + norect.X < e.Graphics.ClipBounds.Width And norect.Height >= 0 And norect.Height + norect.Y < e.Graphics.ClipBounds.Height Then
                    e.Graphics.DrawRectangle(Pens.Blue, norect)
                End If
                ' Clears the status text set at the start of the drawing.
                g_Dorrovel.SetStatusMessage("", False)
            End If

            ' The label background and zoom text are drawn even when no image is loaded.
            e.Graphics.FillRectangle(Brushes.LightGray, picAlign.ClientSize.Width - 50, 9, 40, SystemFonts.DefaultFont.Height + 2)
            e.Graphics.DrawString((m_CameraZoom.ToString & "X").PadRight(8), SystemFonts.DefaultFont, Brushes.Black, picAlign.ClientSize.Width - 40, 10)

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same field-of-view drawing as picAlign_Paint, applied to the realignment picture.
    ''' </summary>
    Private Sub picRealign_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picRealign.Paint
        Try
            If e Is Nothing Then Exit Sub
            If e.Graphics Is Nothing Then Exit Sub

            ' Nothing is drawn for the rectangle until an image is loaded and the hardware options
            ' exist.
            If picRealign.Image IsNot Nothing AndAlso g_OptHardware IsNot Nothing Then
                g_Dorrovel.SetStatusMessage("Display Camera Image Rectangle", False)

                Dim dZoom As Double, norect As New Rectangle
                ' The same width-ratio scale as in picAlign_Paint, using this picture's own image.
                dZoom = picRealign.ClientSize.Width / picRealign.Image.Width
                norect.X = ConvertToInteger(ConvertToDouble(picRealign.Width) / 2) - ConvertToInteger(ConvertToDouble(g_OptHardware(12)) * dZoom / 2)
                norect.Y = ConvertToInteger(ConvertToDouble(picRealign.Height) / 2) - ConvertToInteger(ConvertToDouble(g_OptHardware(13)) * dZoom / 2)
                norect.Height = ConvertToInteger(ConvertToDouble(g_OptHardware(13)) * dZoom)
                norect.Width = ConvertToInteger(ConvertToDouble(g_OptHardware(12)) * dZoom)

                ' Same full-containment test as picAlign_Paint before drawing.
                If norect.X >= 0 And norect.X < e.Graphics.ClipBounds.Width And norect.Y >= 0 And norect.Y < e.Graphics.ClipBounds.Height And norect.Width >= 0 And norect.Width + norect.X < e.Graphics.ClipBounds.Width And norect.Height >= 0 And norect.Height + norect.Y < e.Graphics.ClipBounds.Height Then
                    e.Graphics.DrawRectangle(Pens.Blue, norect)
                End If
                g_Dorrovel.SetStatusMessage("", False)
            End If

            ' The background box and the text are both positioned from picRealign's client width.
            e.Graphics.FillRectangle(Brushes.LightGray, picRealign.ClientSize.Width - 50, 9, 40, SystemFonts.DefaultFont.Height + 2)
            e.Graphics.DrawString((m_CameraZoom.ToString & "X").PadRight(8), SystemFonts.DefaultFont, Brushes.Black, picRealign.ClientSize.Width - 50, 10)

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the driver settings dialog for the camera chosen by the radio button, then stores the
    ''' camera's resulting focus and refreshes its image.
    ''' </summary>
    Private Sub btnDFKSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDFKSettings.Click
        Try
            Dim eResult As DFK.CameraError
            Dim lFocus As Integer

            ' The right-probe button selects g_Camera and the first focus slot (True). Otherwise
            ' g_Camera2 and the second slot are used.
            If rbCameraProbeRight.Checked Then
                eResult = g_Camera.ShowSettingsDialog()
                ' An error from the dialog is shown but does not stop the focus read and image
                ' refresh that follow.
                If eResult <> DFK.CameraError.NoError Then DisplayMessage(g_Camera.ErrorMessage(eResult), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Settings", True)

                eResult = g_Camera.GetFocus(lFocus)
                If eResult <> DFK.CameraError.NoError Then
                    DisplayMessage(g_Camera.ErrorMessage(eResult), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Get Focus", True)
                Else
                    ' Focus is saved only when it was read without error.
                    SetRegFocus(lFocus, True)
                End If

                ' Refreshes the image so the new settings show right away.
                DisplayCameraImage(True)
            Else
                ' Same steps as above for the second camera, storing focus with False.
                eResult = g_Camera2.ShowSettingsDialog()
                If eResult <> DFK.CameraError.NoError Then DisplayMessage(g_Camera2.ErrorMessage(eResult), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Settings", True)

                eResult = g_Camera2.GetFocus(lFocus)
                If eResult <> DFK.CameraError.NoError Then
                    DisplayMessage(g_Camera2.ErrorMessage(eResult), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Get Focus", True)
                Else
                    SetRegFocus(lFocus, False)
                End If

                DisplayCameraImage(False)
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Same flow as btnDFKSettings_Click, but it opens the camera's properties dialog instead of
    ''' the settings dialog.
    ''' </summary>
    Private Sub btnDFKProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDFKProperties.Click
        Try
            Dim eResult As DFK.CameraError
            Dim lFocus As Integer

            ' Camera and focus slot are chosen by the right-probe button, as in the settings
            ' handler.
            If rbCameraProbeRight.Checked Then
                eResult = g_Camera.ShowPropertiesDialog()
                If eResult <> DFK.CameraError.NoError Then DisplayMessage(g_Camera.ErrorMessage(eResult), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Properties", True)

                eResult = g_Camera.GetFocus(lFocus)
                If eResult <> DFK.CameraError.NoError Then
                    DisplayMessage(g_Camera.ErrorMessage(eResult), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Get Focus", True)
                Else
                    ' Focus is stored only when it was read without error.
                    SetRegFocus(lFocus, True)
                End If

                DisplayCameraImage(True)
            Else
                ' Second-camera branch, storing focus with False.
                eResult = g_Camera2.ShowPropertiesDialog()
                If eResult <> DFK.CameraError.NoError Then DisplayMessage(g_Camera2.ErrorMessage(eResult), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Properties", True)

                eResult = g_Camera2.GetFocus(lFocus)
                If eResult <> DFK.CameraError.NoError Then
                    DisplayMessage(g_Camera2.ErrorMessage(eResult), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Get Focus", True)
                Else
                    SetRegFocus(lFocus, False)
                End If

                DisplayCameraImage(False)
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Lets the user edit the full image width and height for the selected slot. It converts those
    ''' totals back into per-pixel sizes and stores them, then reloads the factors for that slot.
    ''' </summary>
    Private Sub btnSetSize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetSize.Click
        Dim sAuto As String = ""
        Dim sMen As String = ""
        Dim sImageDiameter As String = ""
        Dim bIs6x As Boolean, bHasNU As Boolean
        Dim ptType As TaltaRio.Prober.ProberType

        Try
            Dim fSize As New FormImageSize
            Dim bIsTop As Boolean

            Dim sUOM_Current() As String
            Dim sUOM_Factory() As String

            ' The top camera (g_Camera, g_Measurement, the sAuto factory list) is used when the
            ' right probe offset is selected or the prober has only one head. Otherwise the second
            ' camera set is used.
            If rbOffsetProbeRight.Checked = True Or IsTwoHeadProber() = False Then
                bIsTop = True
            Else
                bIsTop = False
            End If

            ' Without hardware options no dialog is shown at all.
            If g_OptHardware IsNot Nothing Then
                ' Hardware field 2 indexes the Prober names. Fields 3, 5, 29 and 34 add the
                ' variant details. If no case matches, ptType keeps its default enum value.
                Select Case Prober(ConvertToInteger(g_OptHardware(2)))
                    Case Prober(1)
                        ptType = TaltaRio.Prober.ProberType.SWManual
                    Case Prober(2)
                        ' For this type and for Prober(3) and Prober(6), the value 10 in field 5
                        ' chooses the "6" variant of the type.
                        If ConvertToInteger(g_OptHardware(5)) = 10 Then
                            ptType = TaltaRio.Prober.ProberType.SW6
                        Else
                            ptType = TaltaRio.Prober.ProberType.SW
                        End If
                    ' Prober(3) and Prober(6) map to the same types.
                    Case Prober(3)
                        If ConvertToInteger(g_OptHardware(5)) = 10 Then
                            ptType = TaltaRio.Prober.ProberType.Auto6
                        Else
                            ptType = TaltaRio.Prober.ProberType.Auto
                        End If
                    Case Prober(4)
                        ptType = TaltaRio.Prober.ProberType.Auto8
                    Case Prober(5)
                        ptType = TaltaRio.Prober.ProberType.SW8
                    Case Prober(6)
                        If ConvertToInteger(g_OptHardware(5)) = 10 Then
                            ptType = TaltaRio.Prober.ProberType.Auto6
                        Else
                            ptType = TaltaRio.Prober.ProberType.Auto
                        End If
                    Case Prober(7)
                        ptType = TaltaRio.Prober.ProberType.Prospector
                    Case Prober(8)
                        ptType = TaltaRio.Prober.ProberType.RAPID
                    Case Prober(9)
                        ptType = TaltaRio.Prober.ProberType.LumaVoltaics
                End Select

                bIs6x = g_OptHardware(29)
                ' Counts greater than 1 in field 3 set bHasNU.
                bHasNU = ConvertToInteger(g_OptHardware(opt.camera)) > 1
                sImageDiameter = g_OptHardware(34)

                ' After this call, sAuto and sMen are read as tab-separated per-pixel factory
                ' sizes for the top and second camera.
                g_Prober.GetImagePixelSizes(ptType, bIs6x, bHasNU, sAuto, sMen, sImageDiameter)

                ' Each slot k uses entries 2k (horizontal) and 2k+1 (vertical) of the
                ' tab-separated lists. Slot(0) uses 0/1 and Slot(3) uses 6/7. A slot text matching
                ' no case leaves the dialog fields unset.
                Select Case cboSlot.Text
                    Case Slot(0)
                        If bIsTop Then
                            ' The current sizes come from g_Measurement and the defaults from
                            ' sAuto, both split on tabs. A list with too few entries raises an
                            ' exception, which is caught and displayed.
                            sUOM_Current = g_Measurement.Split(vbTab)
                            sUOM_Factory = sAuto.Split(vbTab)

                            'get current image size in pixels
                            Dim iWidth As Integer, iHeight As Integer
                            ' Pixel counts are read from the live camera so each per-pixel size
                            ' becomes a full-image dimension.
                            g_Camera.GetImageSize(iWidth, iHeight)
                            'convert to microns, then to current uom and set in form

                            Dim sUOM_HorizontalFactoryDefault As String = g_Dorrovel.ConvertUOM(Val(sUOM_Current.GetValue(0)) * iWidth, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            ' Full width = per-pixel size x pixel count. For example, 2.5 x 1280 =
                            ' 3200. Val turns a non-numeric entry into 0.
                            fSize.sHorizontal = sUOM_HorizontalFactoryDefault

                            Dim sUOM_VerticalFactoryDefault As String = g_Dorrovel.ConvertUOM(Val(sUOM_Current.GetValue(1)) * iHeight, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sVertical = sUOM_VerticalFactoryDefault
                            ' The factory default width is shown beside the current one so the
                            ' user can restore it.
                            sUOM_HorizontalFactoryDefault = g_Dorrovel.ConvertUOM(Val(sUOM_Factory.GetValue(0)) * iWidth, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sHDefault = sUOM_HorizontalFactoryDefault

                            sUOM_VerticalFactoryDefault = g_Dorrovel.ConvertUOM(Val(sUOM_Factory.GetValue(1)) * iHeight, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sVDefault = sUOM_VerticalFactoryDefault
                        Else
                            ' Second-camera branch: uses g_Measurement2, the sMen factory list and
                            ' g_Camera2.
                            sUOM_Current = g_Measurement2.Split(vbTab)
                            sUOM_Factory = sMen.Split(vbTab)

                            'get current image size in pixels
                            Dim iWidth As Integer, iHeight As Integer
                            ' Pixel counts come from the second camera.
                            g_Camera2.GetImageSize(iWidth, iHeight)
                            'convert to microns, then to current uom and set in form

                            Dim sUOM_HorizontalFactoryDefault As String = g_Dorrovel.ConvertUOM(Val(sUOM_Current.GetValue(0)) * iWidth, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sHorizontal = sUOM_HorizontalFactoryDefault

                            Dim sUOM_VerticalFactoryDefault As String = g_Dorrovel.ConvertUOM(Val(sUOM_Current.GetValue(1)) * iHeight, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sVertical = sUOM_VerticalFactoryDefault
                            sUOM_HorizontalFactoryDefault = g_Dorrovel.ConvertUOM(Val(sUOM_Factory.GetValue(0)) * iWidth, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sHDefault = sUOM_HorizontalFactoryDefault
                            sUOM_VerticalFactoryDefault = g_Dorrovel.ConvertUOM(Val(sUOM_Factory.GetValue(1)) * iHeight, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sVDefault = sUOM_VerticalFactoryDefault
                        End If

                    Case Slot(1)
                        If bIsTop Then
                            ' Slot(1) reads entries 2 and 3.
                            sUOM_Current = g_Measurement.Split(vbTab)
                            sUOM_Factory = sAuto.Split(vbTab)

                            'get current image size in pixels
                            Dim iWidth As Integer, iHeight As Integer
                            ' Pixel counts come from the top camera for Slot(1).
                            g_Camera.GetImageSize(iWidth, iHeight)
                            'convert to microns, then to current uom and set in form

                            Dim sUOM_HorizontalFactoryDefault As String = g_Dorrovel.ConvertUOM(Val(sUOM_Current.GetValue(2)) * iWidth, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sHorizontal = sUOM_HorizontalFactoryDefault

                            Dim sUOM_VerticalFactoryDefault As String = g_Dorrovel.ConvertUOM(Val(sUOM_Current.GetValue(3)) * iHeight, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sVertical = sUOM_VerticalFactoryDefault
                            sUOM_HorizontalFactoryDefault = g_Dorrovel.ConvertUOM(Val(sUOM_Factory.GetValue(2)) * iWidth, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sHDefault = sUOM_HorizontalFactoryDefault

                            sUOM_VerticalFactoryDefault = g_Dorrovel.ConvertUOM(Val(sUOM_Factory.GetValue(3)) * iHeight, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sVDefault = sUOM_VerticalFactoryDefault
                        Else
                            ' Second-camera branch for Slot(1).
                            sUOM_Current = g_Measurement2.Split(vbTab)
                            sUOM_Factory = sMen.Split(vbTab)

                            'get current image size in pixels
                            Dim iWidth As Integer, iHeight As Integer
                            ' Pixel counts come from the second camera for Slot(1).
                            g_Camera2.GetImageSize(iWidth, iHeight)
                            'convert to microns, then to current uom and set in form

                            Dim sUOM_HorizontalFactoryDefault As String = g_Dorrovel.ConvertUOM(Val(sUOM_Current.GetValue(2)) * iWidth, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sHorizontal = sUOM_HorizontalFactoryDefault

                            Dim sUOM_VerticalFactoryDefault As String = g_Dorrovel.ConvertUOM(Val(sUOM_Current.GetValue(3)) * iHeight, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sVertical = sUOM_VerticalFactoryDefault
                            sUOM_HorizontalFactoryDefault = g_Dorrovel.ConvertUOM(Val(sUOM_Factory.GetValue(2)) * iWidth, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sHDefault = sUOM_HorizontalFactoryDefault

                            sUOM_VerticalFactoryDefault = g_Dorrovel.ConvertUOM(Val(sUOM_Factory.GetValue(3)) * iHeight, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sVDefault = sUOM_VerticalFactoryDefault
                        End If

                    Case Slot(2)
                        If bIsTop Then
                            ' Slot(2) reads entries 4 and 5.
                            sUOM_Current = g_Measurement.Split(vbTab)
                            sUOM_Factory = sAuto.Split(vbTab)

                            'get current image size in pixels
                            Dim iWidth As Integer, iHeight As Integer
                            ' Pixel counts come from the top camera for Slot(2).
                            g_Camera.GetImageSize(iWidth, iHeight)
                            'convert to microns, then to current uom and set in form
                            Dim sUOM_HorizontalFactoryDefault As String = g_Dorrovel.ConvertUOM(Val(sUOM_Current.GetValue(4)) * iWidth, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sHorizontal = sUOM_HorizontalFactoryDefault

                            Dim sUOM_VerticalFactoryDefault As String = g_Dorrovel.ConvertUOM(Val(sUOM_Current.GetValue(5)) * iHeight, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sVertical = sUOM_VerticalFactoryDefault

                            sUOM_HorizontalFactoryDefault = g_Dorrovel.ConvertUOM(Val(sUOM_Factory.GetValue(4)) * iWidth, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sHDefault = sUOM_HorizontalFactoryDefault

                            sUOM_VerticalFactoryDefault = g_Dorrovel.ConvertUOM(Val(sUOM_Factory.GetValue(5)) * iHeight, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sVDefault = sUOM_VerticalFactoryDefault
                        Else
                            ' Second-camera branch for Slot(2).
                            sUOM_Current = g_Measurement2.Split(vbTab)
                            sUOM_Factory = sMen.Split(vbTab)

                            'get current image size in pixels
                            Dim iWidth As Integer, iHeight As Integer
                            ' Pixel counts come from the second camera for Slot(2).
                            g_Camera2.GetImageSize(iWidth, iHeight)
                            'convert to microns, then to current uom and set in form
                            Dim sUOM_HorizontalFactoryDefault As String = g_Dorrovel.ConvertUOM(Val(sUOM_Current.GetValue(4)) * iWidth, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sHorizontal = sUOM_HorizontalFactoryDefault

                            Dim sUOM_VerticalFactoryDefault As String = g_Dorrovel.ConvertUOM(Val(sUOM_Current.GetValue(5)) * iHeight, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sVertical = sUOM_VerticalFactoryDefault

                            sUOM_HorizontalFactoryDefault = g_Dorrovel.ConvertUOM(Val(sUOM_Factory.GetValue(4)) * iWidth, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sHDefault = sUOM_HorizontalFactoryDefault

                            sUOM_VerticalFactoryDefault = g_Dorrovel.ConvertUOM(Val(sUOM_Factory.GetValue(5)) * iHeight, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sVDefault = sUOM_VerticalFactoryDefault
                        End If

                    Case Slot(3)
                        If bIsTop Then
                            ' Slot(3) reads entries 6 and 7.
                            sUOM_Current = g_Measurement.Split(vbTab)
                            sUOM_Factory = sAuto.Split(vbTab)

                            'get current image size in pixels
                            Dim iWidth As Integer, iHeight As Integer
                            ' Pixel counts come from the top camera for Slot(3).
                            g_Camera.GetImageSize(iWidth, iHeight)
                            'convert to microns, then to current uom and set in form
                            Dim sUOM_HorizontalFactoryDefault As String = g_Dorrovel.ConvertUOM(Val(sUOM_Current.GetValue(6)) * iWidth, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sHorizontal = sUOM_HorizontalFactoryDefault

                            Dim sUOM_VerticalFactoryDefault As String = g_Dorrovel.ConvertUOM(Val(sUOM_Current.GetValue(7)) * iHeight, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sVertical = sUOM_VerticalFactoryDefault

                            sUOM_HorizontalFactoryDefault = g_Dorrovel.ConvertUOM(Val(sUOM_Factory.GetValue(6)) * iWidth, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sHDefault = sUOM_HorizontalFactoryDefault

                            sUOM_VerticalFactoryDefault = g_Dorrovel.ConvertUOM(Val(sUOM_Factory.GetValue(7)) * iHeight, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sVDefault = sUOM_VerticalFactoryDefault
                        Else
                            ' Second-camera branch for Slot(3).
                            sUOM_Current = g_Measurement2.Split(vbTab)
                            sUOM_Factory = sMen.Split(vbTab)

                            'get current image size in pixels
                            Dim iWidth As Integer, iHeight As Integer
                            ' Pixel counts come from the second camera for Slot(3).
                            g_Camera2.GetImageSize(iWidth, iHeight)
                            'convert to microns, then to current uom and set in form
                            Dim sUOM_HorizontalFactoryDefault As String = g_Dorrovel.ConvertUOM(Val(sUOM_Current.GetValue(6)) * iWidth, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sHorizontal = sUOM_HorizontalFactoryDefault

                            Dim sUOM_VerticalFactoryDefault As String = g_Dorrovel.ConvertUOM(Val(sUOM_Current.GetValue(7)) * iHeight, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sVertical = sUOM_VerticalFactoryDefault

                            sUOM_HorizontalFactoryDefault = g_Dorrovel.ConvertUOM(Val(sUOM_Factory.GetValue(6)) * iWidth, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sHDefault = sUOM_HorizontalFactoryDefault

                            sUOM_VerticalFactoryDefault = g_Dorrovel.ConvertUOM(Val(sUOM_Factory.GetValue(7)) * iHeight, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            fSize.sVDefault = sUOM_VerticalFactoryDefault
                        End If

                End Select

                ' The dialog is modal, and only an OK result stores anything.
                Dim dr As DialogResult = fSize.ShowDialog

                If dr = Windows.Forms.DialogResult.OK Then
                    Dim iWidth As Integer, iHeight As Integer
                    If bIsTop Then
                        ' The image size is read again after the dialog, so the division uses the
                        ' camera's pixel counts at the moment of saving.
                        g_Camera.GetImageSize(iWidth, iHeight)
                    Else
                        g_Camera2.GetImageSize(iWidth, iHeight)
                    End If

                    ' The edited totals pass through ConvertUOM in the direction opposite to the
                    ' one used to fill the dialog.
                    Dim sUOM_Horizontal As String = g_Dorrovel.ConvertUOM(Val(fSize.sHorizontal), "Microns", g_Dorrovel.m_UnitOfMeasure)
                    Dim sUOM_Vertical As String = g_Dorrovel.ConvertUOM(Val(fSize.sVertical), "Microns", g_Dorrovel.m_UnitOfMeasure)
                    ' Per-pixel size = total / pixel count. For example, 3200 / 1280 = 2.5. These
                    ' are Double divisions, so a zero pixel count yields infinity or NaN text and
                    ' does not throw.
                    SetImagePixelSizes(bIsTop, cboSlot.Text, (Val(sUOM_Horizontal) / iWidth).ToString(), (Val(sUOM_Vertical) / iHeight).ToString())

                    ' Reloads the factors for the slot so the new pixel sizes take effect.
                    GetFactors(cboSlot.Text)
                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

End Class
