Imports System.Data.SqlClient
Imports System.IO
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports HWTracker
Imports Dorrovel.ACCESS
Imports Dorrovel.Kinesis
Imports Dorrovel.Camera
Imports HWUser
Imports Dorrovel.Main

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Redraws the Acquire spacing readout from the two stored Z1 and Z2 points alone, without the
    ''' cursor, so the label keeps a static value once the mouse leaves either guide line. Each
    ''' offset-corrected coordinate goes through ConvertUOM before the Euclidean distance is taken:
    ''' for Z1 at (100,200), Z2 at (400,600), zero offsets and an identity conversion, the result is
    ''' sqrt(300² + 400²) = 500.
    ''' </summary>
    Private Sub picAcquireHorizontalLine_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picAcquireHorizontalLine.MouseLeave, picAcquireVerticalLine.MouseLeave

        Try
            Dim distance As Double
            ' With no image loaded there is nothing to draw on, so the readout is left as it is.
            If picAcquire.Image Is Nothing Then Exit Sub

            ' A zero on any of the four coordinates counts as a point not yet set, and the spacing
            ' becomes 0 rather than a distance to the origin.
            If (m_dAcquireZ1X <> 0 And m_dAcquireZ1Y <> 0 And m_dAcquireZ2X <> 0 And m_dAcquireZ2Y <> 0) Then
                distance = Math.Sqrt(Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ2X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ1X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2) +
                            Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ2Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ1Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2))
            Else
                distance = 0
            End If

            Dim g As Graphics
            ' Draws straight onto the control surface rather than into the image, so the next
            ' repaint of picAcquire wipes the readout.
            g = picAcquire.CreateGraphics()
            ' Blanks a light grey box one pixel up and left of the text origin (10,10), so a
            ' shorter number does not leave digits from the last one showing.
            g.FillRectangle(System.Drawing.Brushes.LightGray, 9, 9, 100, System.Drawing.SystemFonts.DefaultFont.Height + 2)
            ' Green means strictly above the minimum spacing that g_Prober reports for the
            ' optXYCameraRecognition hardware option and strictly below 25000, both passed through
            ' the same ConvertUOM call; anything else, including the unset case of 0, is drawn
            ' red.
            If (distance > ConvertToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMinimumSpacing(g_OptHardware(OptHardware.optXYCameraRecognition)), g_Dorrovel.m_UnitOfMeasure, "Microns"))) And (distance < ConvertToDouble(g_Dorrovel.ConvertUOM(25000, g_Dorrovel.m_UnitOfMeasure, "Microns"))) Then
                ' CInt rounds to the nearest whole number and sends halves to the even one, so
                ' 500.5 shows as 500; PadRight(6) covers leftover width inside the grey box.
                g.DrawString("Spacing: " & CInt(distance).ToString.PadRight(6), System.Drawing.SystemFonts.DefaultFont, System.Drawing.Brushes.Green, 10, 10)
            Else
                g.DrawString("Spacing: " & CInt(distance).ToString.PadRight(6), System.Drawing.SystemFonts.DefaultFont, System.Drawing.Brushes.Red, 10, 10)
            End If
            g.Dispose()


        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Teach counterpart of the Acquire MouseLeave handler: the same stored-point distance from
    ''' m_dTeachZ1/Z2, drawn one row lower at (10,30) on picTeach.
    ''' </summary>
    Private Sub picTeachHorizontalLine_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picTeachHorizontalLine.MouseLeave, picTeachVerticalLine.MouseLeave

        Try
            Dim distance As Double
            If picTeach.Image Is Nothing Then Exit Sub

            ' The spacing readout applies only when IsTwoPin() holds; otherwise the handler draws
            ' nothing.
            If IsTwoPin() Then

                ' As on Acquire, a zero on any Teach coordinate means that point is unset, and the
                ' spacing shown is 0.
                If (m_dTeachZ1X <> 0 And m_dTeachZ1Y <> 0 And m_dTeachZ2X <> 0 And m_dTeachZ2Y <> 0) Then
                    distance = Math.Sqrt(Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ2X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ1X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2) +
                                Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ2Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ1Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2))
                Else
                    distance = 0
                End If

                Dim g As System.Drawing.Graphics
                g = picTeach.CreateGraphics()
                ' Row 29–30 keeps this box clear of anything drawn at row 10 on the same picture.
                g.FillRectangle(System.Drawing.Brushes.LightGray, 9, 29, 100, System.Drawing.SystemFonts.DefaultFont.Height + 2)
                If (distance > ConvertToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMinimumSpacing(g_OptHardware(OptHardware.optXYCameraRecognition)), g_Dorrovel.m_UnitOfMeasure, "Microns"))) And (distance < ConvertToDouble(g_Dorrovel.ConvertUOM(25000, g_Dorrovel.m_UnitOfMeasure, "Microns"))) Then
                    g.DrawString("Spacing: " & CInt(distance).ToString.PadRight(6), System.Drawing.SystemFonts.DefaultFont, System.Drawing.Brushes.Green, 10, 30)
                Else
                    g.DrawString("Spacing: " & CInt(distance).ToString.PadRight(6), System.Drawing.SystemFonts.DefaultFont, System.Drawing.Brushes.Red, 10, 30)
                End If
                g.Dispose()
            End If


        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' One handler for every tab's horizontal and vertical guide-line boxes. It turns the cursor
    ''' into an offset from the image centre, shows that offset through DisplayMouseXYPosition, and
    ''' on Acquire and Teach it also draws the live spacing between the cursor point and the other
    ''' probe's stored point.
    ''' </summary>
    Private Sub picLine_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
        picAcquireHorizontalLine.MouseMove, picAcquireVerticalLine.MouseMove, _
        picAlignHorizontalLine.MouseMove, picAlignVerticalLine.MouseMove, _
        picTeachHorizontalLine.MouseMove, picTeachVerticalLine.MouseMove, _
        picRealignHorizontalLine.MouseMove, picRealignVerticalLine.MouseMove, _
        picPanelHorizontalLine.MouseMove, picPanelVerticalLine.MouseMove, _
        picCameraHorizontalLine.MouseMove, picCameraVerticalLine.MouseMove, _
        picOffsetHorizontalLine.MouseMove, picOffsetVerticalLine.MouseMove

        ' These stay 0 on an axis the line box cannot measure, so the position readout shows 0 for
        ' that axis.
        Dim dMouseX As Double = 0
        Dim dMouseY As Double = 0
        Try

            Dim pb As PictureBox
            ' sender is the line box under the mouse; e.X and e.Y are in its coordinates, while
            ' the centre they are measured from comes from the tab's image box p.
            pb = sender
            If pb Is Nothing Then Exit Sub
            Dim nCamera As Integer = GetCamera()

            Dim p As PictureBox
            ' Picks the image box of the active tab; any tab not listed leaves the handler before
            ' anything is computed.
            Select Case TabControl.SelectedIndex
                Case Tabs.Acquire : p = picAcquire
                Case Tabs.Align : p = picAlign
                Case Tabs.Camera : p = picCamera
                Case Tabs.Offset : p = picOffset
                Case Tabs.Panelize : p = picPanelize
                Case Tabs.Realign : p = picRealign
                Case Tabs.Teach : p = picTeach
                Case Else : p = Nothing : Exit Sub
            End Select
            If p Is Nothing Then Exit Sub
            If p.Image Is Nothing Then Exit Sub

            ' Image pixels per client pixel, taken from widths only and applied to both axes: a
            ' 1280-wide image in a 640-wide box gives z = 2.
            Dim z As Double = p.Image.Width / p.ClientSize.Width

            ' A line box one pixel wide or less gives no X reading, and one pixel tall or less
            ' gives no Y reading; that axis offset is then set to 0.
            If pb.Width > 1 Then
                If nCamera = 0 Then
                    ' Camera 0 flips the X direction. With client width 640, z = 2 and e.X = 100,
                    ' camera 0 gives (320 − 100) × 2 = 440, and any other camera gives −440; each
                    ' camera has its own scale factor.
                    m_MouseX = (p.ClientSize.Width / 2 - e.X) * z
                    dMouseX = ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseX * m_XFactor, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                Else
                    m_MouseX = (e.X - p.ClientSize.Width / 2) * z
                    dMouseX = ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseX * m_XFactor2, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                End If

            Else
                m_MouseX = 0
            End If
            If pb.Height > 1 Then
                ' Y keeps the same direction for every camera: height 480, e.Y = 300 and z = 2
                ' give (300 − 240) × 2 = 120; only the scale factor differs between cameras.
                m_MouseY = (e.Y - p.ClientSize.Height / 2) * z
                If nCamera = 0 Then
                    dMouseY = ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseY * m_YFactor, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                Else
                    dMouseY = ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseY * m_YFactor2, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                End If
            Else
                m_MouseY = 0
            End If
            DisplayMouseXYPosition(dMouseX.ToString, dMouseY.ToString)


            ' The live spacing draws on the same grey boxes the MouseLeave handlers use, so the
            ' two readouts overwrite each other.
            Select Case TabControl.SelectedIndex

                Case Tabs.Acquire
                    ' With pnlAcquire disabled only the position readout updates.
                    If pnlAcquire.Enabled Then
                        Dim distance As Double

                        ' The cursor stands for the probe being placed, so it is measured against
                        ' the other probe's stored point: Z1 selected measures to Z2, otherwise to
                        ' Z1.
                        If rbAcquireZ1.Checked Then
                            If (m_dAcquireZ2X <> 0 And m_dAcquireZ2Y <> 0) Then
                                If nCamera = 0 Then
                                    ' The cursor's absolute position is its converted image offset
                                    ' plus the tab's X/Y position text box, compared with the
                                    ' stored point minus m_XYZOffset. A text box that
                                    ' ConvertToDouble cannot read shows up through the Catch.
                                    distance = Math.Sqrt(Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseX * m_XFactor, g_Dorrovel.m_UnitOfMeasure, "Microns")) + ConvertToDouble(m_TextBoxes(Tabs.Acquire).TextBoxXPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ2X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2) +
                                            Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseY * m_YFactor, g_Dorrovel.m_UnitOfMeasure, "Microns")) + ConvertToDouble(m_TextBoxes(Tabs.Acquire).TextBoxYPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ2Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2))
                                Else
                                    distance = Math.Sqrt(Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseX * m_XFactor2, g_Dorrovel.m_UnitOfMeasure, "Microns")) + ConvertToDouble(m_TextBoxes(Tabs.Acquire).TextBoxXPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ2X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2) +
                                            Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseY * m_YFactor2, g_Dorrovel.m_UnitOfMeasure, "Microns")) + ConvertToDouble(m_TextBoxes(Tabs.Acquire).TextBoxYPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ2Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2))
                                End If
                            Else
                                distance = 0
                            End If
                        Else
                            If (m_dAcquireZ1X <> 0 And m_dAcquireZ1Y <> 0) Then
                                If nCamera = 0 Then
                                    distance = Math.Sqrt(Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseX * m_XFactor, g_Dorrovel.m_UnitOfMeasure, "Microns")) + ConvertToDouble(m_TextBoxes(Tabs.Acquire).TextBoxXPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ1X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2) +
                                            Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseY * m_YFactor, g_Dorrovel.m_UnitOfMeasure, "Microns")) + ConvertToDouble(m_TextBoxes(Tabs.Acquire).TextBoxYPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ1Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2))
                                Else
                                    distance = Math.Sqrt(Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseX * m_XFactor2, g_Dorrovel.m_UnitOfMeasure, "Microns")) + ConvertToDouble(m_TextBoxes(Tabs.Acquire).TextBoxXPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ1X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2) +
                                            Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseY * m_YFactor2, g_Dorrovel.m_UnitOfMeasure, "Microns")) + ConvertToDouble(m_TextBoxes(Tabs.Acquire).TextBoxYPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ1Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2))
                                End If
                            Else
                                distance = 0
                            End If
                        End If
                        Dim g As Graphics
                        g = picAcquire.CreateGraphics()
                        g.FillRectangle(System.Drawing.Brushes.LightGray, 9, 9, 100, System.Drawing.SystemFonts.DefaultFont.Height + 2)
                        If (distance > ConvertToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMinimumSpacing(g_OptHardware(OptHardware.optXYCameraRecognition)), g_Dorrovel.m_UnitOfMeasure, "Microns"))) And (distance < ConvertToDouble(g_Dorrovel.ConvertUOM(25000, g_Dorrovel.m_UnitOfMeasure, "Microns"))) Then
                            ' PadRight(8) here against 6 in the MouseLeave handlers; both stay
                            ' inside the 100-pixel grey box.
                            g.DrawString("Spacing: " & CInt(distance).ToString.PadRight(8), System.Drawing.SystemFonts.DefaultFont, System.Drawing.Brushes.Green, 10, 10)
                        Else
                            g.DrawString("Spacing: " & CInt(distance).ToString.PadRight(8), System.Drawing.SystemFonts.DefaultFont, System.Drawing.Brushes.Red, 10, 10)
                        End If
                        g.Dispose()

                    End If

                Case Tabs.Teach
                    ' Teach shows live spacing only for two-pin parts, as its MouseLeave handler
                    ' does.
                    If IsTwoPin() Then
                        Dim distance As Double
                        ' Right probe selected measures to the stored Z2 point; otherwise to Z1.
                        If rbTeachProbeRight.Checked Then
                            If (m_dTeachZ2X <> 0 And m_dTeachZ2Y <> 0) Then
                                If nCamera = 0 Then
                                    distance = Math.Sqrt(Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseX * m_XFactor, g_Dorrovel.m_UnitOfMeasure, "Microns")) + ConvertToDouble(m_TextBoxes(Tabs.Teach).TextBoxXPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ2X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2) +
                                            Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseY * m_YFactor, g_Dorrovel.m_UnitOfMeasure, "Microns")) + ConvertToDouble(m_TextBoxes(Tabs.Teach).TextBoxYPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ2Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2))
                                Else
                                    distance = Math.Sqrt(Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseX * m_XFactor2, g_Dorrovel.m_UnitOfMeasure, "Microns")) + ConvertToDouble(m_TextBoxes(Tabs.Teach).TextBoxXPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ2X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2) +
                                            Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseY * m_YFactor2, g_Dorrovel.m_UnitOfMeasure, "Microns")) + ConvertToDouble(m_TextBoxes(Tabs.Teach).TextBoxYPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ2Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2))
                                End If
                            Else
                                distance = 0
                            End If
                        Else
                            If (m_dTeachZ1X <> 0 And m_dTeachZ1Y <> 0) Then
                                If nCamera = 0 Then
                                    distance = Math.Sqrt(Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseX * m_XFactor, g_Dorrovel.m_UnitOfMeasure, "Microns")) + ConvertToDouble(m_TextBoxes(Tabs.Teach).TextBoxXPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ1X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2) +
                                            Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseY * m_YFactor, g_Dorrovel.m_UnitOfMeasure, "Microns")) + ConvertToDouble(m_TextBoxes(Tabs.Teach).TextBoxYPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ1Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2))
                                Else
                                    distance = Math.Sqrt(Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseX * m_XFactor2, g_Dorrovel.m_UnitOfMeasure, "Microns")) + ConvertToDouble(m_TextBoxes(Tabs.Teach).TextBoxXPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ1X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2) +
                                            Math.Pow((ConvertToDouble(g_Dorrovel.ConvertUOM(m_MouseY * m_YFactor2, g_Dorrovel.m_UnitOfMeasure, "Microns")) + ConvertToDouble(m_TextBoxes(Tabs.Teach).TextBoxYPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ1Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))), 2))
                                End If
                            Else
                                distance = 0
                            End If
                        End If
                        Dim g As Graphics
                        g = picTeach.CreateGraphics()
                        g.FillRectangle(System.Drawing.Brushes.LightGray, 9, 29, 100, System.Drawing.SystemFonts.DefaultFont.Height + 2)
                        If (distance > ConvertToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMinimumSpacing(g_OptHardware(OptHardware.optXYCameraRecognition)), g_Dorrovel.m_UnitOfMeasure, "Microns"))) And (distance < ConvertToDouble(g_Dorrovel.ConvertUOM(25000, g_Dorrovel.m_UnitOfMeasure, "Microns"))) Then
                            g.DrawString("Spacing: " & CInt(distance).ToString.PadRight(8), System.Drawing.SystemFonts.DefaultFont, System.Drawing.Brushes.Green, 10, 30)
                        Else
                            g.DrawString("Spacing: " & CInt(distance).ToString.PadRight(8), System.Drawing.SystemFonts.DefaultFont, System.Drawing.Brushes.Red, 10, 30)
                        End If
                        g.Dispose()


                    End If

            End Select

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The three tracker check boxes each send the full current state of all seven switch boxes and
    ''' two fixed False flags, so whichever box changes, the whole connection set is sent again
    ''' rather than one switch.
    ''' </summary>
    Private Sub chkZ1Signal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkZ1Signal.CheckedChanged
        Try
            ' A change that fires while g_Prober is Nothing is not sent, and the hardware keeps
            ' its previous state until the next change.
            If (g_Prober IsNot Nothing) Then
                g_Prober.TrackerConnection(chkInternalTracker.Checked, chkChannelA.Checked, chkZ1Signal.Checked, chkPG.Checked, chkZ1PG.Checked, chkDMM.Checked, chkOSC.Checked, False, False)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub chkChannelA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkChannelA.CheckedChanged
        Try
            If (g_Prober IsNot Nothing) Then
                g_Prober.TrackerConnection(chkInternalTracker.Checked, chkChannelA.Checked, chkZ1Signal.Checked, chkPG.Checked, chkZ1PG.Checked, chkDMM.Checked, chkOSC.Checked, False, False)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    Private Sub chkInternalTracker_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInternalTracker.CheckedChanged

        Try
            If (g_Prober IsNot Nothing) Then
                g_Prober.TrackerConnection(chkInternalTracker.Checked, chkChannelA.Checked, chkZ1Signal.Checked, chkPG.Checked, chkZ1PG.Checked, chkDMM.Checked, chkOSC.Checked, False, False)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the current XYZ position, clears the pin-height choice back to "&lt;Select&gt;", and
    ''' reloads the component Z-up and pin data and both sequence Z heights, in that order, before
    ''' enabling both save buttons.
    ''' </summary>
    Private Sub rbTeachHeightBoth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbTeachHeightBoth.Click
        Try
            GetXYZPosition()
            cboPinHeight.Text = "<Select>"
            LoadComponentZUpAndPins()
            LoadSequenceZDown()
            LoadSequenceZUp()
            btnSaveSeqZUp.Enabled = True
            btnSaveSeqZDown.Enabled = True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only sets m_HideOnAlign to True; nothing here turns it off again.
    ''' </summary>
    Public Sub SetHideOnAlign()
        Try
            m_HideOnAlign = True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnTeach0SetNetPin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTeach0SetNetPin.Click
        Try
            'This routine will set the pin of the current component to 0
            Dim bTop As Boolean
            ' GetCurrentDataRow fills this in; it starts as Nothing so a failed lookup leaves the
            ' routine.
            Dim CurrentRow As DataRow = Nothing
            Dim SQLStatement As String

            If g_Sequence Is Nothing Then Exit Sub

            'Get the current sequence and check whether it is on the top side
            g_Sequence.GetCurrentDataRow(CurrentRow)
            If CurrentRow Is Nothing Then Exit Sub
            ' Only the exact text "Top" in the Side column selects TopPin; any other value,
            ' including an empty one, updates BottomPin.
            If ConvertToString(CurrentRow("Side")) = "Top" Then bTop = True Else bTop = False

            'Get the current component and use the NetId to set its pin number to 0
            If g_Component Is Nothing Then Exit Sub
            If bTop Then
                ' Every Components row whose CompNetId equals g_Component.GetId is changed, so all
                ' rows sharing that net id get pin 0 on the chosen side.
                SQLStatement = "UPDATE Components SET TopPin = " & 0 & " WHERE CompNetId = " & g_Component.GetId
            Else
                SQLStatement = "UPDATE Components SET BottomPin = " & 0 & " WHERE CompNetId = " & g_Component.GetId
            End If
            ' The grid is refreshed and the combo reset only after the update returns without
            ' throwing; a failed update goes to the Catch and leaves the display unchanged.
            g_Signature.ExecuteNonQuery(SQLStatement, False)

            'Inform the system of the change
            g_Dorrovel.TreeFormGridUpdate(1, False)
            cboPin.Text = "<Select>"
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one CRLF-separated text of every list line and puts it on the clipboard; with an
    ''' empty list the clipboard is left untouched.
    ''' </summary>
    Private Sub btnAutoAlignCopyInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAutoAlignCopyInfo.Click
        Try
            'This routine should copy the list box contents to the clipboard
            Dim iIndex As Integer
            Dim sLine As String = ""
            If lstAutoAlign.Items.Count > 0 Then
                For iIndex = 0 To lstAutoAlign.Items.Count - 1
                    ' Adds a blank line before items 5, 10, 15 and so on, giving groups of five
                    ' lines.
                    If iIndex Mod 5 = 0 And iIndex > 0 Then
                        'Empty line every 5 lines to make it easier to read results.
                        sLine = sLine & vbCrLf
                    End If
                    sLine = sLine & ConvertToString(lstAutoAlign.Items(iIndex)) & vbCrLf
                Next
                Clipboard.ContainsText()
                ' SetText replaces whatever text the clipboard held before.
                Clipboard.SetText(sLine)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    Private Sub btnOffsetZ1Image_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOffsetZ1Image.Click
        'This routine will show the stored Z1 image on the probe position camera tab.
        Try
            ' The button caption holds the mode: "Z1 &Image" shows the stored picture and changes
            ' the caption to "Z2 &Image", and any other caption reloads the live camera. If no
            ' stored Z1 bytes exist, nothing changes, including the caption.
            If btnOffsetZ1Image.Text = "Z1 &Image" Then
                Dim mem() As Byte = Nothing
                If m_OffsetZ1Image IsNot Nothing Then
                    mem = m_OffsetZ1Image
                End If

                If mem IsNot Nothing Then
                    Dim img As Image
                    ' The image is taken out of the picture box before it is disposed, so the box
                    ' never holds a disposed image.
                    If picOffset.Image IsNot Nothing Then
                        img = picOffset.Image
                        picOffset.Image = Nothing
                        img.Dispose()
                    End If
                    If m_bmpOffset IsNot Nothing Then m_bmpOffset.Dispose()
                    'Convert the image and paste the image into the picturebox
                    Dim ms As New MemoryStream(mem)
                    ' Decodes the stored bytes as a bitmap through the memory stream.
                    Dim bmp As New Bitmap(ms)

                    ' Centred crop sized to the zoom: a 1280×960 image at m_CameraZoom 2 gives X
                    ' 320, Y 240, width 640, height 480.
                    Dim rect As New Rectangle(CInt((m_ImageSizeX / 2) - (m_ImageSizeX / m_CameraZoom) / 2), _
                        CInt((m_ImageSizeY / 2) - (m_ImageSizeY / m_CameraZoom) / 2), _
                        CInt(m_ImageSizeX / m_CameraZoom), _
                        CInt(m_ImageSizeY / m_CameraZoom))
                    ' If the crop runs past the decoded bitmap on either axis, the whole bitmap is
                    ' used. The message then reports X and Y as 0, so it shows the whole-image
                    ' size, not the crop that was first asked for.
                    If rect.Height + rect.Y > bmp.Height Or rect.Width + rect.X > bmp.Width Then
                        rect.Height = bmp.Height
                        rect.Width = bmp.Width
                        rect.X = 0 : rect.Y = 0
                        DisplayMessage("Image size adjusted (" & rect.X.ToString & "|" & rect.Y.ToString & "|" & rect.Height.ToString & "|" & rect.Width.ToString & "), Source image too small(" & bmp.Height.ToString & "|" & bmp.Width.ToString & ")", MsgBoxStyle.OkOnly, Nothing, False)
                    End If

                    ' Clone copies the region into a new 24-bit bitmap, so the decoded bitmap can
                    ' be disposed right after while m_bmpOffset stays in use.
                    m_bmpOffset = bmp.Clone(rect, Imaging.PixelFormat.Format24bppRgb)
                    rect = Nothing
                    bmp.Dispose()
                    picOffset.Image = m_bmpOffset
                    btnOffsetZ1Image.Text = "Z2 &Image"
                    lblOffsetImageStored.Visible = True
                    lblOffsetImageStored.BringToFront()
                    ' m_StoredImageMode marks that picOffset shows the stored picture rather than
                    ' live camera frames.
                    m_StoredImageMode = True
                End If
            Else  'Time to reload the live image
                btnOffsetZ1Image.Text = "Z1 &Image"
                lblOffsetImageStored.Visible = False
                ' Starts at 0 and is sent to DisplayCameraImage; whatever it holds afterwards is
                ' written as hex into txtCameraStatus.
                Dim nCamera As Integer = 0
                ' The live view follows the probe choice: right probe shows camera Z2, otherwise
                ' Z1.
                If rbOffsetProbeRight.Checked Then
                    DisplayCameraImage(Tabs.Offset, nCamera, CameraIndex.Z2)
                Else
                    DisplayCameraImage(Tabs.Offset, nCamera, CameraIndex.Z1)
                End If
                txtCameraStatus.Text = Hex(nCamera)
                m_StoredImageMode = False
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enabling shows the stored-image button only on a two-head prober and leaves the "stored"
    ''' label as it is. Disabling hides both the button and the label on every prober.
    ''' </summary>
    Private Sub Z1ImageEnable(ByVal bEnable As Boolean)
        Try
            If bEnable Then
                If (IsTwoHeadProber()) Then
                    btnOffsetZ1Image.Visible = True
                End If
            Else
                btnOffsetZ1Image.Visible = False
                lblOffsetImageStored.Visible = False

            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

End Class
